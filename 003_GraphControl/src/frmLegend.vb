Option Strict On
Option Explicit On 

Public Class frmLegend

    ''' <summary>
    ''' LoadForm sets this before DrawLegend runs, since DrawLegend walks its GraphSeries.
    ''' </summary>
    Private mGraph As cGraph
    Private mTop As Double, mBottom As Double, mLeft As Double, mRight As Double


    Public Sub LoadForm(ByRef grp As cGraph)

        mGraph = grp
        ' Margins are set before drawing so DrawLegend sees them.
        Initialise()
        DrawLegend()

    End Sub

    Private Sub Initialise()

        mTop = 0.2
        mBottom = 0.1
        mLeft = 0.05
        mRight = 0.05

    End Sub

    Private Sub ClearLegend()

    End Sub

    Private Sub DrawLegend()

        For Each sr As cGraphSeries In mGraph.GraphSeries
        Next

    End Sub

End Class
