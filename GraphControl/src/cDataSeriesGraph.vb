' Builds and maintains a two-Y-axis time-series chart on a cGraph that callers supply through the
' Graph property. AddSeries, UpdateDataSeries, RemoveGraphSeries and ClearSeries each change
' mGraph.GraphSeries and the parallel mTypes list in step. SetGraphAxes reads mTypes to set the
' axis titles and put each plotted series on Y1 or Y2. DrawGraph recomputes the axes and renders
' the chart. DrawLineAndPoints then overlays the recession points and the T0 and BF0 markers,
' using the axis ranges that drawing left behind.
Imports System.Drawing
Imports Adapter

Public Class cDataSeriesGraph
    Private mGraph As cGraph
    ''' <summary>
    ''' Holds one SeriesType per entry in mGraph.GraphSeries, in the same order; SetGraphAxes
    ''' matches the two by position, so every add, remove or clear must touch both.
    ''' </summary>
    Private mTypes As New ArrayList
    ''' <summary>
    ''' X is used as a position in the second series' X values and Y as a value on the Y2 scale; a
    ''' point at (0, 0) counts as empty and is not drawn.
    ''' </summary>
    Private mBFR1 As PointF, mBFR2 As PointF
    Private mBF0Val As Double
    ''' <summary>
    ''' A position in the X values, like the X of the recession points; Double.MinValue means no T0
    ''' line.
    ''' </summary>
    Private mT0Line As Double

    ''' <summary>
    ''' Both markers start at the Double.MinValue sentinel, so nothing is overlaid until a caller
    ''' sets them.
    ''' </summary>
    Public Sub New()
        mT0Line = Double.MinValue
        mBF0Val = Double.MinValue
    End Sub

    ''' <summary>
    ''' Needs Graph to be set first; it turns on automatic ranges and ticks for all three axes and
    ''' starts a fresh type list.
    ''' </summary>
    Public Sub Initialise()
        With mGraph
            .Y1Axis.AutoAxis = True
            .Y1Axis.AutoTicks = True
            .Y2Axis.AutoAxis = True
            .Y2Axis.AutoTicks = True
            .XAxis.AutoAxis = True
            .XAxis.AutoTicks = True
            .GraphBorder = True
        End With
        mTypes = New ArrayList
    End Sub

    ''' <summary>
    ''' Builds a cGraphSeries from the source series and appends it to the graph and to mTypes.
    ''' Colour and dash pattern come from how many series the graph already holds.
    ''' </summary>
    Public Sub AddSeries(ByVal series As ISeries)
        Dim graphSeries As New cGraphSeries
        With graphSeries
            .SeriesName = series.Name
            ' With no List, the series is added with no data arrays but still gets a style, a type
            ' and an axis.
            If Not series.List Is Nothing Then
                Dim tempYList As List(Of Double) = series.ValueList
                Dim tempXList As New ArrayList
                Dim tempX2List As New ArrayList
                Dim startDate As DateTime = series.StartDate

                ' Makes two X arrays per value: OLE Automation dates stepped by Interval seconds,
                ' and elapsed time as index times Timestep. With Interval 900 and Timestep 0.25,
                ' the second point is 15 minutes after StartDate (an OA step of 900/86400 ≈
                ' 0.0104) and 0.25 on the elapsed scale.
                For i As Integer = 0 To tempYList.Count - 1
                    tempXList.Add(startDate.ToOADate)
                    startDate = DateAdd(DateInterval.Second, series.Interval, startDate)
                    tempX2List.Add(i * series.Timestep)
                Next

                .SeriesYData = New ArrayList(tempYList)
                .SeriesXDates = tempXList
                .SeriesXData2 = tempX2List
            End If

            Select Case series.SeriesType
                Case SeriesType.Rainfall, SeriesType.AntecedentRainfall
                    .SeriesDrawStyle = SeriesStyle.Bar
                Case Else
                    .SeriesDrawStyle = SeriesStyle.Line
            End Select

            .HasDateData = series.HasDateData

            Dim countSeries As Integer = mGraph.GraphSeries.Count
            Dim lineStyleIndex As Integer = 0

            .SeriesLineStyle = Drawing2D.DashStyle.Solid
            ' Each full group of six existing series moves to the next dash pattern, and the
            ' remainder picks the colour. With 8 series already present there is one pass (Dash),
            ' and the remainder 2 gives LightGreen. With 13 there are two passes (Dot), and the
            ' remainder 1 gives Blue. From the fifth pass on, no case matches, so DashDotDot
            ' stays.
            While countSeries >= 6
                countSeries -= 6
                Select Case lineStyleIndex
                    Case 0
                        .SeriesLineStyle = Drawing2D.DashStyle.Dash
                    Case 1
                        .SeriesLineStyle = Drawing2D.DashStyle.Dot
                    Case 2
                        .SeriesLineStyle = Drawing2D.DashStyle.DashDot
                    Case 3
                        .SeriesLineStyle = Drawing2D.DashStyle.DashDotDot
                End Select
                lineStyleIndex += 1
            End While
            Select Case countSeries
                Case 0
                    .LineColour = Color.Black
                Case 1
                    .LineColour = Color.Blue
                Case 2
                    .LineColour = Color.LightGreen
                Case 3
                    .LineColour = Color.Brown
                Case 4
                    .LineColour = Color.Red
                Case 5
                    .LineColour = Color.Orange
            End Select
            .PlotSeries = True
        End With
        mGraph.GraphSeries.Add(graphSeries)
        mTypes.Add(series.SeriesType)

        ' One series without dates is enough to switch the X axis off date mode, and nothing in
        ' this class switches it back on.
        If graphSeries.HasDateData = False Then
            mGraph.XAxis.DateAxis = False
        End If

        SetGraphAxes()
    End Sub

    ''' <summary>
    ''' The index addresses both lists, so it must be valid for the graph's series and for mTypes.
    ''' </summary>
    Public Sub RemoveGraphSeries(ByVal index As Integer)
        mGraph.GraphSeries.RemoveAt(index)
        mTypes.RemoveAt(index)

        SetGraphAxes()
    End Sub

    ''' <summary>
    ''' Replaces the data, name and type of the series at a position. Axis titles and assignment are
    ''' not recomputed until SetGraphAxes runs again, for example through DrawGraph.
    ''' </summary>
    Public Sub UpdateDataSeries(ByVal index As Integer, ByVal series As ISeries)
        Dim graphSeries As cGraphSeries = mGraph.GraphSeries(index)
        graphSeries.SeriesName = series.Name
        UpdateGraphSeries(graphSeries, series)

        mTypes(index) = series.SeriesType
    End Sub

    ''' <summary>
    ''' Unlike the index overload, this keeps the existing series name. The position found by
    ''' IndexOf keeps mTypes in step with the graph's list.
    ''' </summary>
    Public Sub UpdateDataSeries(ByVal name As String, ByVal series As ISeries)
        Dim graphSeries As cGraphSeries = mGraph.GraphSeries(name)
        Dim graphIndex As Integer = mGraph.GraphSeries.IndexOf(graphSeries)

        UpdateGraphSeries(graphSeries, series)

        mTypes(graphIndex) = series.SeriesType
    End Sub

    ''' <summary>
    ''' Rebuilds the three data arrays the same way AddSeries does, but leaves draw style, colour
    ''' and line style unchanged. HasDateData is only refreshed when the source has a List.
    ''' </summary>
    Private Sub UpdateGraphSeries(ByVal graphSeries As cGraphSeries, ByVal series As ISeries)
        With graphSeries
            If Not series.List Is Nothing Then
                Dim tempYList As New ArrayList(series.ValueList)
                Dim tempXList As New ArrayList
                Dim tempX2List As New ArrayList
                Dim startDate As DateTime = series.StartDate

                For i As Integer = 0 To tempYList.Count - 1
                    tempXList.Add(startDate.ToOADate)
                    startDate = DateAdd(DateInterval.Second, series.Interval, startDate)
                    tempX2List.Add(i * series.Timestep)
                Next

                .SeriesYData = tempYList
                .SeriesXDates = tempXList
                .SeriesXData2 = tempX2List

                .HasDateData = series.HasDateData
            End If
        End With
    End Sub

    ''' <summary>
    ''' Linear scan that stops at the first series whose name equals seriesName.
    ''' </summary>
    Public Function SeriesExists(ByVal seriesName As String) As Boolean
        Dim exists As Boolean = False
        For Each graphSeries As cGraphSeries In mGraph.GraphSeries
            If graphSeries.SeriesName = seriesName Then
                exists = True
                Exit For
            End If
        Next
        Return exists
    End Function

    Public Sub ClearSeries()
        mGraph.GraphSeries.Clear()
        mTypes.Clear()
    End Sub

    ''' <summary>
    ''' Derives the axis titles and each series' Y axis from the set of series types present.
    ''' Rainfall and antecedent rainfall always go on Y1. Flow moves to Y2 whenever rainfall, PE or
    ''' soil moisture series exist.
    ''' </summary>
    Private Sub SetGraphAxes()
        Dim graphSeries As cGraphSeries
        Dim rainfall As Boolean = False
        Dim soilMoisture As Boolean = False
        Dim antecedentRainfall As Boolean = False
        Dim PE As Boolean = False
        Dim Flow As Boolean = False
        Dim Level As Boolean = False

        ' Reduces the type list to presence flags, so duplicate series of one type count once.
        ' Types not named here set no flag.
        For Each s As SeriesType In mTypes
            Select Case s
                Case SeriesType.Rainfall : rainfall = True
                Case SeriesType.Flow : Flow = True
                Case SeriesType.AntecedentRainfall : antecedentRainfall = True
                Case SeriesType.Evaporation : PE = True
                Case SeriesType.SoilMoisture : soilMoisture = True
                Case SeriesType.WaterLevel : Level = True
            End Select
        Next

        Dim y1Title As String = ""
        Dim y2Title As String = ""

        With mGraph
            'Y axis title
            If Flow = True Then
                If rainfall = True Or antecedentRainfall = True Then
                    y2Title = "Flow (cumecs)"
                    If PE = False And Level = False Then
                        y1Title = "Rainfall (mm)"
                    ElseIf PE = True And Level = False Then
                        y1Title = "Rainfall \ PE (mm)"
                    ElseIf PE = False And Level = True Then
                        y1Title = "Rainfall (mm) \ Water level (m)"
                    ElseIf PE = True And Level = True Then
                        y1Title = "Rainfall \ PE (mm) \ Water level (m)"
                    End If
                Else
                    If PE = False And soilMoisture = False Then
                        y1Title = "Flow (cumecs)"
                        y2Title = ""
                    Else
                        y2Title = "Flow (cumecs)"
                        If PE = True And Level = False Then
                            y1Title = "PE (mm)"
                        ElseIf PE = False And Level = True Then
                            y1Title = "Water level (m)"
                        ElseIf PE = True And Level = True Then
                            y1Title = "Water level (m) \ PE (mm)"
                        End If
                    End If
                End If
            Else
                ' Without flow, rainfall keeps Y1 and PE or water level take the Y2 title. With
                ' Rainfall and WaterLevel, Y1 reads "Rainfall (mm)" and Y2 "Water level (m)".
                If rainfall = True Or antecedentRainfall = True Then
                    y1Title = "Rainfall (mm)"
                    If PE = False And Level = False Then
                        y2Title = ""
                    ElseIf PE = True And Level = False Then
                        y2Title = "PE (mm)"
                    ElseIf PE = False And Level = True Then
                        y2Title = "Water level (m)"
                    ElseIf PE = True And Level = True Then
                        y2Title = "Water level (m) \ PE (mm)"
                    End If
                Else
                    If PE = False And Level = False Then
                        y1Title = ""
                        y2Title = ""
                    ElseIf PE = True And Level = False Then
                        y1Title = "PE (mm)"
                    ElseIf PE = False And Level = True Then
                        y1Title = "Water level (m)"
                    ElseIf PE = True And Level = True Then
                        y1Title = "Water level (m)"
                        y2Title = "PE (mm)"
                    End If
                End If
            End If
            .Y1Axis.AxisTitle = y1Title
            .Y2Axis.AxisTitle = y2Title
        End With

        'Series assignment
        Dim index As Integer = 0
        ' Walks the graph's series with a running index into mTypes. Water level series and any
        ' other unmatched type keep whatever SeriesYAxis they already had.
        For Each graphSeries In mGraph.GraphSeries
            Select Case mTypes(index)
                Case SeriesType.Rainfall, SeriesType.AntecedentRainfall
                    graphSeries.SeriesYAxis = YAxisSetting.Y1
                    y1Title = ""
                Case SeriesType.Flow
                    If rainfall = True Or antecedentRainfall = True Or PE = True Or soilMoisture = True Then
                        graphSeries.SeriesYAxis = YAxisSetting.Y2 'secondary axis
                    Else
                        graphSeries.SeriesYAxis = YAxisSetting.Y1 'primary axis
                    End If
                Case SeriesType.Evaporation
                    ' PE moves to Y2 only when there is no flow and rainfall or soil moisture occupy Y1.
                    ' With flow present, PE stays on Y1 next to rainfall.
                    If (rainfall = True Or antecedentRainfall = True Or soilMoisture = True) And Flow = False Then
                        graphSeries.SeriesYAxis = YAxisSetting.Y2 'secondary axis
                    Else
                        graphSeries.SeriesYAxis = YAxisSetting.Y1 'primary axis
                    End If
                Case SeriesType.SoilMoisture
                    If (rainfall = True Or antecedentRainfall = True) And Flow = False Then
                        graphSeries.SeriesYAxis = YAxisSetting.Y2 'secondary axis
                    Else
                        graphSeries.SeriesYAxis = YAxisSetting.Y1 'primary axis
                    End If
            End Select
            index += 1
        Next
    End Sub

    ''' <summary>
    ''' Axis assignment runs before the range calculations so they work from the current
    ''' series-to-axis split. The X range, then both Y ranges, are computed before Draw renders.
    ''' </summary>
    Public Sub DrawGraph()
        SetGraphAxes()
        mGraph.CalculateXAxisMaxMinAndTicks()
        mGraph.CalculateYAxisMaxMin(mGraph.Y1Axis)
        mGraph.CalculateYAxisMaxMin(mGraph.Y2Axis)
        mGraph.Draw()
    End Sub

    ''' <summary>
    ''' Overlays markers on the last drawn chart. It reads the axis Min and Max values, so it
    ''' belongs after DrawGraph, and it needs at least two series because X positions come from the
    ''' second one.
    ''' </summary>
    Public Sub DrawLineAndPoints()
        'Draw line
        Dim pen As New Pen(Color.Red, 2)
        Dim brush As Brush = New SolidBrush(Color.Transparent)
        Dim graphArray As ArrayList
        ' Chooses dates or elapsed times to match the mode of the X axis, so the marker positions
        ' use the same scale as the plotted data.
        If mGraph.XAxis.DateAxis Then
            graphArray = mGraph.GraphSeries(1).SeriesXDates
        Else
            graphArray = mGraph.GraphSeries(1).SeriesXData2
        End If

        'If mBFR1 And mBFR2 are within scale then plot them
        If Not mBFR1.IsEmpty _
                AndAlso (graphArray.Item(mBFR1.X) >= mGraph.XAxis.Min _
                And graphArray.Item(mBFR1.X) <= mGraph.XAxis.Max _
                And mBFR1.Y >= mGraph.Y2Axis.Min _
                And mBFR1.Y <= mGraph.Y2Axis.Max) Then

            mGraph.DrawSymbol(pen, brush,
                              mGraph.ScaleXPoint(graphArray.Item(mBFR1.X)),
                              mGraph.ScaleYPoint(mBFR1.Y, mGraph.Y2Axis),
                              SymbolStyle.Circle,
                              3 * mGraph.SymbolSizeScaleFactor)
        End If

        If Not mBFR2.IsEmpty _
                AndAlso (graphArray.Item(mBFR2.X) >= mGraph.XAxis.Min _
                And graphArray.Item(mBFR2.X) <= mGraph.XAxis.Max _
                And mBFR2.Y >= mGraph.Y2Axis.Min _
                And mBFR2.Y <= mGraph.Y2Axis.Max) Then

            mGraph.DrawSymbol(pen, brush,
                              mGraph.ScaleXPoint(graphArray.Item(mBFR2.X)),
                              mGraph.ScaleYPoint(mBFR2.Y, mGraph.Y2Axis),
                              SymbolStyle.Circle,
                              3 * mGraph.SymbolSizeScaleFactor)
        End If

        'Draw the T0 line if exists
        If mT0Line <> Double.MinValue AndAlso (graphArray.Item(mT0Line) >= mGraph.XAxis.Min _
                And graphArray.Item(mT0Line) <= mGraph.XAxis.Max) Then
            ' The previous pen and brush are disposed before being replaced, so each GDI object is
            ' released once. The final pair is disposed at the end.
            pen.Dispose() : brush.Dispose()
            pen = New Pen(Color.DarkBlue, 2)
            pen.DashStyle = Drawing2D.DashStyle.Dot
            brush = New SolidBrush(mGraph.XAxis.LabelColour)
            mGraph.DrawVerticalLine(pen, mGraph.ScaleXPoint(graphArray.Item(mT0Line)))
            mGraph.DrawText("T0", mGraph.XAxis.LabelFont, brush,
                                     mGraph.ScaleXPoint(graphArray.Item(mT0Line)),
                                     mGraph.ScaleYPoint(mGraph.Y1Axis.Min, mGraph.Y1Axis))
        End If

        'Draw the BF0 line if exists
        If mBF0Val <> Double.MinValue _
                AndAlso (mBF0Val >= mGraph.Y2Axis.Min And mBF0Val <= mGraph.Y2Axis.Max) Then
            pen.Dispose() : brush.Dispose()
            pen = New Pen(Color.DarkBlue, 2)
            pen.DashStyle = Drawing2D.DashStyle.Dot
            brush = New SolidBrush(Color.Gray)
            mGraph.DrawHorizontalLine(pen, mGraph.ScaleYPoint(mBF0Val, mGraph.Y2Axis))
            mGraph.DrawText("BF0", mGraph.Y2Axis.LabelFont, brush,
                            mGraph.ScaleXPoint(mGraph.XAxis.Max),
                            mGraph.ScaleYPoint(mBF0Val, mGraph.Y2Axis))
        End If
        pen.Dispose() : brush.Dispose()
    End Sub

    ''' <summary>
    ''' Must be assigned before any other member is used, since every method works through mGraph.
    ''' </summary>
    Public Property Graph() As cGraph
        Get
            Return mGraph
        End Get
        Set(ByVal value As cGraph)
            mGraph = value
        End Set
    End Property

    Public Property BaseflowRecessionPoint1() As PointF
        Get
            Return mBFR1
        End Get
        Set(ByVal value As PointF)
            mBFR1 = value
        End Set
    End Property

    Public Property BaseflowRecessionPoint2() As PointF
        Get
            Return mBFR2
        End Get
        Set(ByVal value As PointF)
            mBFR2 = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Double.MinValue again hides the BF0 line.
    ''' </summary>
    Public Property BF0Line() As Double
        Get
            Return mBF0Val
        End Get
        Set(ByVal value As Double)
            mBF0Val = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Double.MinValue again hides the T0 line. Any other value is used as a position in
    ''' the X values, not as a date or time.
    ''' </summary>
    Public Property T0Line() As Double
        Get
            Return mT0Line
        End Get
        Set(ByVal value As Double)
            mT0Line = value
        End Set
    End Property
End Class
