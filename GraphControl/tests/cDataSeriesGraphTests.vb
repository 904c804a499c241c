Imports Adapter
Imports Example
Imports Xunit

''' <summary>
''' Tests cDataSeriesGraph, which copies DataSeries objects into a cGraph. The tests check the Y
''' axis and axis title chosen for each series type, bar drawing for rainfall, date X values that
''' step one hour per point from the series start, and how updating, removing and clearing series
''' change the graph. They also check that the T0 and BF0 lines and the recession points appear only
''' after DrawLineAndPoints. Each test starts from a new 600 by 400 bitmap and graph, and pixels are
''' counted by colour to show what was drawn.
''' </summary>
Public Class cDataSeriesGraphTests
    Private ReadOnly mStart As New Date(2020, 5, 1)
    Private ReadOnly mBitmap As New Bitmap(600, 400)
    Private ReadOnly mGraph As New cGraph
    ''' <summary>
    ''' The adapter holds the graph, and its Initialise runs only after the graph has its bitmap.
    ''' </summary>
    Private ReadOnly mSeriesGraph As New cDataSeriesGraph With {.Graph = mGraph}

    Public Sub New()
        mGraph.Initialise(mBitmap)
        mSeriesGraph.Initialise()
    End Sub

    Private Function Series(ByVal name As String, ByVal type As SeriesType, ParamArray values As Double()) As DataSeries
        ' Dated series make the graph use a date X axis; the undated case below turns this off.
        Dim s As New DataSeries(name, SeriesDataOrigin.Observed, type, mStart, 1) With {.HasDateData = True}
        s.PopulateDataSeriesFrom(values.ToList())
        Return s
    End Function

    <Fact>
    Public Sub ShowsRainfallOnY1AndFlowOnY2AndKeepsTheSeriesUpToDate()
        mSeriesGraph.AddSeries(Series("Rain", SeriesType.Rainfall, 2, 5, 3, 1))
        mSeriesGraph.AddSeries(Series("Flow", SeriesType.Flow, 10, 20, 40, 30))

        Assert.Equal("Rainfall (mm)", mGraph.Y1Axis.AxisTitle)
        Assert.Equal("Flow (cumecs)", mGraph.Y2Axis.AxisTitle)
        Dim rain = mGraph.GraphSeries("Rain"), flow = mGraph.GraphSeries("Flow")
        Assert.Equal({SeriesStyle.Bar, SeriesStyle.Line}, {rain.SeriesDrawStyle, flow.SeriesDrawStyle})
        Assert.Equal({YAxisSetting.Y1, YAxisSetting.Y2}, {rain.SeriesYAxis, flow.SeriesYAxis})
        ' Index 3 is three hours after the start, so each value is one hour apart.
        Assert.Equal(mStart.AddHours(3).ToOADate(), flow.SeriesXDates(3))
        Assert.Equal(Color.Blue, flow.LineColour)

        mSeriesGraph.DrawGraph()
        Assert.True(mGraph.XAxis.DateAxis)
        ' Blue pixels near the third flow point, placed at 40 on the Y2 scale, show that the flow
        ' line was drawn against Y2.
        Assert.True(cGraphTests.CountColour(mBitmap, Color.Blue, cGraphTests.Around(mGraph.ScaleXPoint(flow.SeriesXDates(2)), mGraph.ScaleYPoint(40, mGraph.Y2Axis))) > 0)

        ' Updating by index replaces both the data and the name, so the old name is gone.
        mSeriesGraph.UpdateDataSeries(1, Series("Flow 2", SeriesType.Flow, 1, 2))
        Assert.Equal({1.0, 2}, mGraph.GraphSeries(1).SeriesYData.Cast(Of Double))
        Assert.True(mSeriesGraph.SeriesExists("Flow 2"))
        Assert.False(mSeriesGraph.SeriesExists("Flow"))
        ' Updating by name keeps the name Rain; the replacement's own name is not used.
        mSeriesGraph.UpdateDataSeries("Rain", Series("ignored", SeriesType.Rainfall, 7))
        Assert.Equal({7.0}, mGraph.GraphSeries("Rain").SeriesYData.Cast(Of Double))

        ' With the rainfall series removed, flow moves to Y1 and takes its title, leaving Y2
        ' untitled.
        mSeriesGraph.RemoveGraphSeries(0)
        Assert.Equal("Flow (cumecs)", mGraph.Y1Axis.AxisTitle)
        Assert.Equal("", mGraph.Y2Axis.AxisTitle)
        Assert.Equal(YAxisSetting.Y1, mGraph.GraphSeries(0).SeriesYAxis)

        Dim undated = Series("Undated", SeriesType.Flow, 1)
        undated.HasDateData = False
        mSeriesGraph.AddSeries(undated)
        ' A single undated series is enough to switch the X axis out of date mode.
        Assert.False(mGraph.XAxis.DateAxis)
        mSeriesGraph.ClearSeries()
        Assert.Empty(mGraph.GraphSeries)
    End Sub

    ''' <summary>
    ''' In these cases rainfall stays on Y1, evaporation and water level settle on Y1 when paired
    ''' with flow, and soil moisture goes to Y2 without a title.
    ''' </summary>
    <Theory>
    <InlineData(SeriesType.Rainfall, SeriesType.Evaporation, "Rainfall (mm)", "PE (mm)", YAxisSetting.Y2)>
    <InlineData(SeriesType.Flow, SeriesType.Evaporation, "PE (mm)", "Flow (cumecs)", YAxisSetting.Y1)>
    <InlineData(SeriesType.Rainfall, SeriesType.SoilMoisture, "Rainfall (mm)", "", YAxisSetting.Y2)>
    <InlineData(SeriesType.WaterLevel, SeriesType.Evaporation, "Water level (m)", "PE (mm)", YAxisSetting.Y1)>
    Public Sub AxisTitlesAndAxesFollowTheSeriesTypes(ByVal first As SeriesType, ByVal second As SeriesType, ByVal y1Title As String, ByVal y2Title As String, ByVal secondAxis As YAxisSetting)
        mSeriesGraph.AddSeries(Series("A", first, 1))
        mSeriesGraph.AddSeries(Series("B", second, 2))
        Assert.Equal({y1Title, y2Title}, {mGraph.Y1Axis.AxisTitle, mGraph.Y2Axis.AxisTitle})
        Assert.Equal(secondAxis, mGraph.GraphSeries(1).SeriesYAxis)
    End Sub

    <Fact>
    Public Sub DrawsTheT0AndBF0LinesAndTheRecessionPointsInRange()
        mSeriesGraph.AddSeries(Series("Rain", SeriesType.Rainfall, 2, 5, 3, 1, 0))
        mSeriesGraph.AddSeries(Series("Flow", SeriesType.Flow, 10, 20, 40, 30, 20))
        ' T0 is the X index of the vertical line, here the second point; BF0 is a flow value on
        ' the Y2 scale.
        mSeriesGraph.T0Line = 1
        mSeriesGraph.BF0Line = 15
        mSeriesGraph.BaseflowRecessionPoint1 = New PointF(3, 30)
        mSeriesGraph.BaseflowRecessionPoint2 = New PointF(4, 20)
        mSeriesGraph.DrawGraph()
        Dim x = Function(i As Integer) mGraph.ScaleXPoint(mGraph.GraphSeries(1).SeriesXDates(i))
        Dim top = CInt(mGraph.ScaleYPoint(mGraph.Y2Axis.Max, mGraph.Y2Axis)), bottom = CInt(mGraph.ScaleYPoint(mGraph.Y2Axis.Min, mGraph.Y2Axis))
        Dim t0Column As New Rectangle(CInt(x(1)) - 1, top, 3, bottom - top)
        Dim bf0Row As New Rectangle(CInt(x(0)), CInt(mGraph.ScaleYPoint(15, mGraph.Y2Axis)) - 1, CInt(x(4) - x(0)), 3)
        ' DrawGraph alone draws no dark blue in the T0 column; the lines come only from
        ' DrawLineAndPoints.
        Assert.Equal(0, cGraphTests.CountColour(mBitmap, Color.DarkBlue, t0Column))

        mSeriesGraph.DrawLineAndPoints()

        Assert.True(cGraphTests.CountColour(mBitmap, Color.DarkBlue, t0Column) > 20)
        Assert.True(cGraphTests.CountColour(mBitmap, Color.DarkBlue, bf0Row) > 20)
        For Each p In {New PointF(3, 30), New PointF(4, 20)}
            ' Each recession point, given as an X index and a flow value, must show red within 12
            ' pixels of its position.
            Assert.True(cGraphTests.CountColour(mBitmap, Color.Red, cGraphTests.Around(x(CInt(p.X)), mGraph.ScaleYPoint(p.Y, mGraph.Y2Axis), 12)) > 4)
        Next

        Dim before = cGraphTests.CountColour(mBitmap, Color.DarkBlue, New Rectangle(0, 0, 600, 400))
        mSeriesGraph.BF0Line = 1000
        ' A BF0 value far above the Y2 range adds no dark blue, and redrawing the T0 line over
        ' itself leaves the count unchanged.
        mSeriesGraph.DrawLineAndPoints()
        Assert.Equal(before, cGraphTests.CountColour(mBitmap, Color.DarkBlue, New Rectangle(0, 0, 600, 400)))
    End Sub
End Class
