''' <summary>
''' Class cYAxis
''' A Y axis of a cGraph, on the left (Y1) or on the right (Y2)
''' </summary>
''' <remarks></remarks>
Public Class cYAxis
    Inherits cAxis

#Region "Y Axis Member Variables"

    Private mAxisPosition As YAxisSetting = YAxisSetting.Y1
    Private mInvert As Boolean
    Private mLog As Boolean

#End Region

#Region "Y Axis Public Methods"

    ''' <summary>
    '''   Set a tidy range that holds the data and, with automatic ticks, one tick at each of its
    '''   steps, so that the tick labels are round numbers
    ''' </summary>
    ''' <param name="max">largest data value</param>
    ''' <param name="min">smallest data value</param>
    Public Sub CalculateMaxMinAndTicks(ByVal max As Double, ByVal min As Double)
        Dim stepSize As Double = SetTidyRange(max, min)
        If mAutoTicks Then
            mNumTicks = CInt(Math.Round((mMax - mMin) / stepSize)) + 1
        End If
    End Sub

#End Region

#Region "Y Axis Properties"

    Public Property AxisPosition() As YAxisSetting
        Get
            Return mAxisPosition
        End Get
        Set(ByVal value As YAxisSetting)
            mAxisPosition = value
        End Set
    End Property

    ''' <summary>
    '''   Minimum at the top
    ''' </summary>
    Public Property Invert() As Boolean
        Get
            Return mInvert
        End Get
        Set(ByVal value As Boolean)
            mInvert = value
        End Set
    End Property

    Public Property Log() As Boolean
        Get
            Return mLog
        End Get
        Set(ByVal value As Boolean)
            mLog = value
        End Set
    End Property

#End Region

End Class
