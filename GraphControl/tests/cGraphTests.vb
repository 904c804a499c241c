Imports Xunit

Public Class cGraphTests

    ''' <summary>
    ''' Makes a series that can be drawn on either kind of X axis. SeriesXData2 holds the X values
    ''' as numbers. SeriesXDates holds the same values read as hours after 1 Jan 2020 and stored as
    ''' OLE Automation dates (days). For example, x = 36 becomes 2020-01-02 12:00, which is 43832.5.
    ''' </summary>
    Friend Shared Function Series(ByVal name As String, ByVal colour As Color, ByVal xs As Double(), ByVal ys As Double()) As cGraphSeries
        Return New cGraphSeries With {.SeriesName = name, .LineColour = colour, .LineWidth = 3,
            .SeriesXData2 = New ArrayList(xs), .SeriesXDates = New ArrayList(xs.Select(Function(x) New Date(2020, 1, 1).AddHours(x).ToOADate()).ToArray()),
            .SeriesYData = New ArrayList(ys)}
    End Function

    ''' <summary>How many pixels of the colour lie in the rectangle.</summary>
    Friend Shared Function CountColour(ByVal bmp As Bitmap, ByVal colour As Color, ByVal area As Rectangle) As Integer
        ' Clipping to the bitmap keeps GetPixel within bounds when a probe square runs off the
        ' image; an area wholly outside becomes empty and counts zero.
        area.Intersect(New Rectangle(0, 0, bmp.Width, bmp.Height))
        Dim count As Integer
        For x = area.Left To area.Right - 1
            For y = area.Top To area.Bottom - 1
                ' ARGB values are compared because Color equality also compares names, and
                ' GetPixel returns an unnamed colour.
                If bmp.GetPixel(x, y).ToArgb() = colour.ToArgb() Then count += 1
            Next
        Next
        Return count
    End Function

    ''' <summary>
    ''' A square of side 2*size+1 centred on the point rounded by CInt. With the default size of 2,
    ''' (100.6, 50.2) gives the 5x5 rectangle at (99, 48), which is 25 pixels.
    ''' </summary>
    Friend Shared Function Around(ByVal x As Double, ByVal y As Double, Optional ByVal size As Integer = 2) As Rectangle
        Return New Rectangle(CInt(x) - size, CInt(y) - size, 2 * size + 1, 2 * size + 1)
    End Function

    ''' <summary>
    ''' Three series on a numeric X axis: a red line and blue bars on Y1, and orange square symbols
    ''' on Y2. The axes are worked out from the added series before the graph is drawn.
    ''' </summary>
    Private Shared Function NumericGraph(ByVal bmp As Bitmap) As cGraph
        Dim graph As New cGraph
        graph.Initialise(bmp)
        graph.XAxis.DateAxis = False
        graph.GraphTitle = "Title"
        graph.GraphSubTitle = "Sub-title"
        graph.XAxis.AxisTitle = "Hours"
        graph.GraphSeries.Add(Series("Line", Color.Red, {0, 2, 4, 6, 8}, {10, 30, 20, 40, 25}))
        Dim bars = Series("Bars", Color.Blue, {0, 2, 4, 6, 8}, {5, 8, 3, 9, 4})
        bars.SeriesDrawStyle = SeriesStyle.Bar
        graph.GraphSeries.Add(bars)
        Dim y2 = Series("Y2", Color.Green, {1, 3, 5, 7}, {0.2, 0.5, 0.1, 0.3})
        y2.SeriesYAxis = YAxisSetting.Y2
        y2.ShowSymbols = True
        y2.SymbolLineColour = Color.Orange
        y2.SymbolFillColour = Color.Orange
        y2.SymbolSize = 2
        y2.SeriesSymbolStyle = SymbolStyle.Square
        graph.GraphSeries.Add(y2)
        graph.CalculateAutoInfo()
        graph.Draw()
        Return graph
    End Function

    <Fact>
    Public Sub DrawsLineBarAndSymbolSeriesOnBothYAxes()
        Dim bmp As New Bitmap(600, 400)
        Dim graph = NumericGraph(bmp)

        ' The red line peaks at (6, 40), so some red must lie within two pixels of that spot.
        Assert.True(CountColour(bmp, Color.Red, Around(graph.ScaleXPoint(6), graph.ScaleYPoint(40, graph.Y1Axis))) > 0)
        ' The bar for x = 6 has height 9. The test expects blue at x = 7, since a bar reaches one
        ' unit past its X value.
        Assert.True(CountColour(bmp, Color.Blue, Around(graph.ScaleXPoint(7), graph.ScaleYPoint(9, graph.Y1Axis))) > 0)
        ' More than 4 of the 25 pixels must be orange, so a filled symbol is wanted, not just a
        ' line crossing the spot.
        Assert.True(CountColour(bmp, Color.Orange, Around(graph.ScaleXPoint(3), graph.ScaleYPoint(0.5, graph.Y2Axis))) > 4)
        ' Screen Y grows downward, so plotTop, the pixel row of the Y1 maximum, is smaller than
        ' plotBottom.
        Dim plotTop = CInt(graph.ScaleYPoint(graph.Y1Axis.Max, graph.Y1Axis))
        Dim plotBottom = CInt(graph.ScaleYPoint(graph.Y1Axis.Min, graph.Y1Axis))
        ' the legend is under the graph, with a sample of each series
        Assert.True(CountColour(bmp, Color.Red, New Rectangle(0, plotBottom + 20, 600, 400)) > 10)
        ' Black pixels above the plot are expected to come from the title and sub-title.
        Assert.True(CountColour(bmp, Color.Black, New Rectangle(0, 0, 600, plotTop)) > 10)

        Dim larger As New Bitmap(800, 500)
        graph.LegendAtSide = True
        ' Redraw takes the larger bitmap, and later ScaleXPoint calls map onto that bitmap's
        ' layout.
        graph.Redraw(larger)
        Dim plotRight = CInt(graph.ScaleXPoint(graph.XAxis.Max))
        Assert.True(CountColour(larger, Color.Red, Around(graph.ScaleXPoint(6), graph.ScaleYPoint(40, graph.Y1Axis))) > 0)
        ' With LegendAtSide, the blue bar sample is expected to the right of the plot. The
        ' rectangle runs past the bitmap, and CountColour clips it.
        Assert.True(CountColour(larger, Color.Blue, New Rectangle(plotRight + 60, 0, 800, 500)) > 10)

        ' A single bar shown by its symbol alone, named in the legend; a line with no point in the
        ' X range draws nothing, even after another line.
        Dim edge As New Bitmap(600, 400)
        ' A fresh graph with X and Y1 maxima fixed at 10, so that points can fall outside the X
        ' range.
        graph = New cGraph
        graph.Initialise(edge)
        graph.XAxis.DateAxis = False
        graph.XAxis.AutoAxis = False
        graph.XAxis.Max = 10
        graph.Y1Axis.AutoAxis = False
        graph.Y1Axis.Max = 10
        Dim lone = Series("Single", Color.Blue, {2}, {5})
        lone.SeriesDrawStyle = SeriesStyle.Bar
        lone.ShowLines = False
        lone.ShowSymbols = True
        lone.SymbolLineColour = Color.Orange
        lone.SymbolFillColour = Color.Orange
        lone.SymbolSize = 2
        graph.GraphSeries.Add(lone)
        graph.GraphSeries.Add(Series("Line", Color.Red, {0, 10}, {1, 1}))
        ' Every point of this series has X at or beyond 20, past the fixed X maximum of 10.
        graph.GraphSeries.Add(Series("Off", Color.Magenta, {20, 30}, {1, 2}))
        graph.CalculateAutoInfo()
        graph.Draw()
        plotTop = CInt(graph.ScaleYPoint(graph.Y1Axis.Max, graph.Y1Axis))
        plotBottom = CInt(graph.ScaleYPoint(graph.Y1Axis.Min, graph.Y1Axis))
        ' The lone bar's data lie at (2, 5), but the test looks for its orange symbol around x =
        ' 6, y = 5.
        Assert.True(CountColour(edge, Color.Orange, Around(graph.ScaleXPoint(6), graph.ScaleYPoint(5, graph.Y1Axis))) > 4)
        ' The band between plotTop and plotBottom spans the plot's full height. It must hold no
        ' magenta, even though the red line is drawn just before.
        Assert.Equal(0, CountColour(edge, Color.Magenta, New Rectangle(0, plotTop, 600, plotBottom - plotTop)))
        ' Black legend text is expected at least 40 pixels below the plot, in the left third of
        ' the bitmap.
        Assert.True(CountColour(edge, Color.Black, New Rectangle(0, plotBottom + 40, 200, 400)) > 10)
    End Sub

    <Fact>
    Public Sub AutomaticAxesHoldTheDataInTidySteps()
        Dim graph = NumericGraph(New Bitmap(600, 400))
        ' bars reach one unit past their last X value
        Assert.Equal({0.0, 10}, {graph.XAxis.Min, graph.XAxis.Max})
        ' The bars' data end at x = 8, so they reach 9, and the axis is taken on to the tidy value
        ' of 10.
        Assert.Equal(2, graph.XAxis.NumTicks)
        Assert.Equal({0.0, 40, 5}, {graph.Y1Axis.Min, graph.Y1Axis.Max, graph.Y1Axis.NumTicks})
        ' Y2 does not start at zero: its minimum follows the data minimum of 0.1.
        Assert.Equal({0.1, 0.5, 5}, {graph.Y2Axis.Min, graph.Y2Axis.Max, graph.Y2Axis.NumTicks})

        Dim axis As New cXAxis With {.DateAxis = False}
        ' The first argument is the data maximum and the second the minimum. Here 350 and 20 give
        ' 0 to 400 in 5 ticks.
        axis.CalculateMaxMin(350, 20)
        Assert.Equal({0.0, 400, 5}, {axis.Min, axis.Max, axis.NumTicks})
        axis.AutoTicks = False
        ' With AutoTicks off, the range still rounds out, from 0.45 and 0.02 to 0 to 0.5.
        axis.CalculateMaxMin(0.45, 0.02)
        Assert.Equal({0.0, 0.5, 5}, {axis.Min, axis.Max, axis.NumTicks})

        Dim y As New cYAxis
        ' All-negative data (-3 down to -17) give a range of -20 to 0, keeping zero as the top.
        y.CalculateMaxMinAndTicks(-3, -17)
        Assert.Equal({-20.0, 0, 5}, {y.Min, y.Max, y.NumTicks})
        ' Equal maximum and minimum must still give a range with width, one that holds 7 and ends
        ' above it.
        y.CalculateMaxMinAndTicks(7, 7)
        Assert.True(y.Min <= 7 And y.Max > 7)
    End Sub

    ''' <summary>
    ''' Spans of 40 hours, 30 days, 365 days and 3650 days should pick the hour, day, month and year
    ''' scales.
    ''' </summary>
    <Theory>
    <InlineData(40, XAxisDateScale.Hours)>
    <InlineData(24 * 30, XAxisDateScale.Days)>
    <InlineData(24 * 365, XAxisDateScale.Months)>
    <InlineData(24 * 3650, XAxisDateScale.Years)>
    Public Sub DateAxisScaleFollowsTheSpan(ByVal hours As Integer, ByVal scale As XAxisDateScale)
        Dim bmp As New Bitmap(600, 400)
        Dim graph As New cGraph
        graph.Initialise(bmp)
        ' DateAxis is left at its default here, and the assertions read X in OLE Automation days.
        ' The midpoint hours / 2 uses Double division.
        graph.GraphSeries.Add(Series("Dates", Color.Red, {0, hours / 2, hours}, {1, 3, 2}))
        graph.CalculateAutoInfo()
        graph.Draw()

        Assert.Equal(scale, graph.XAxis.DateScale)
        Dim first = New Date(2020, 1, 1).ToOADate()
        ' OLE Automation dates count days, so the last point lies hours / 24 days after the first.
        Assert.True(graph.XAxis.Min <= first And graph.XAxis.Max >= first + hours / 24)
        Assert.InRange(graph.XAxis.LabelEvery, 1, 100)
        ' The middle point, with Y = 3, lies hours / 48 days after the start.
        Assert.True(CountColour(bmp, Color.Red, Around(graph.ScaleXPoint(first + hours / 48), graph.ScaleYPoint(3, graph.Y1Axis))) > 0)
    End Sub

    <Fact>
    Public Sub LooksUpDataFromScreenPoints()
        Dim graph = NumericGraph(New Bitmap(600, 400))
        ' The last argument of Assert.Equal is a count of decimal places. This pixel round trip
        ' only needs to hold to one place.
        Assert.Equal(4, graph.ReturnXDataAtPoint(CInt(graph.ScaleXPoint(4))), 1)
        Assert.Equal(20, graph.ReturnY1DataAtPoint(CInt(graph.ScaleYPoint(20, graph.Y1Axis))), 0)
        Assert.Equal(0.3, graph.ReturnY2DataAtPoint(CInt(graph.ScaleYPoint(0.3, graph.Y2Axis))), 1)
        ' The values returned are indices into series 0's X values {0, 2, 4, 6, 8}. 4.9 is nearest
        ' 4, at index 2, and 5.1 is nearest 6, at index 3.
        Assert.Equal(2, graph.ReturnNearestXIntervalAtPoint(4.9, 0))
        Assert.Equal(3, graph.ReturnNearestXIntervalAtPoint(5.1, 0))
        ' Points outside the data give the first or last index, never one out of range.
        Assert.Equal(0, graph.ReturnNearestXIntervalAtPoint(-1, 0))
        Assert.Equal(4, graph.ReturnNearestXIntervalAtPoint(99, 0))
        ' The expected 40 is the value at x = 6; linear interpolation toward 25 at x = 8 would
        ' give 37.
        Assert.Equal(40.0, graph.ReturnYValueAtXValue(6.4, 0))
    End Sub
End Class
