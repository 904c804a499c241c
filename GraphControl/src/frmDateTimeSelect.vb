Option Strict On
Option Explicit On

''' <summary>
''' Modal date and time picker for the Min and Max of a date axis in frmGraphOptions.
''' </summary>
Public Class frmDateTimeSelect

    Private mCancelled As Boolean = True

    ''' <summary>
    ''' Shows the form at the given date; on OK the picked date and time go back into the argument.
    ''' </summary>
    ''' <returns>True after OK, False after Cancel</returns>
    Public Function LoadForm(ByRef selectedDateTime As Date) As Boolean
        If selectedDateTime >= dtpDateTime.MinDate And selectedDateTime <= dtpDateTime.MaxDate Then
            dtpDateTime.Value = selectedDateTime
        End If
        Me.ShowDialog()
        If Not mCancelled Then
            selectedDateTime = dtpDateTime.Value
        End If
        Return Not mCancelled
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        mCancelled = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        mCancelled = True
        Me.Close()
    End Sub

End Class
