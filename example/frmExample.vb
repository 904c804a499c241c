Imports System.Globalization
Imports System.IO
Imports Adapter
Imports DDF2013
Imports GraphControl

''' <summary>
''' The example program: a design rainfall from the depth grid in ddf.csv and an editable observed
''' copy of it, shown in a ctrlTSGrid and, under it, in a graph.
''' </summary>
Public Class frmExample
    Inherits Form

    Private ReadOnly mCalc As New DDF2013MatrixCalc
    Private ReadOnly mRainfall As RainfallDataSet
    Private ReadOnly mObserved As DataSeries
    ''' <summary>
    ''' These are Public so that the tests can reach the grid, label, picture box and graph.
    ''' </summary>
    Public ReadOnly Grid As New Grid.ctrlTSGrid With {.Dock = DockStyle.Top, .Height = 260}
    Public ReadOnly lblResult As New Label With {.AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}
    Public ReadOnly pbGraph As New PictureBox With {.Dock = DockStyle.Fill}
    Public ReadOnly Graph As New cGraph
    Private ReadOnly mSeriesGraph As New cDataSeriesGraph With {.Graph = Graph}

    Public Shared Sub Main(ByVal args As String())
        ' An optional first argument sets the return period, read in the invariant culture, and
        ' 100 years is the default.
        Dim returnPeriod As Double = If(args.Length > 0, Double.Parse(args(0), CultureInfo.InvariantCulture), 100)
        Application.Run(New frmExample(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ddf.csv"), returnPeriod))
    End Sub

    Public Sub New(ByVal ddfFile As String, ByVal returnPeriod As Double)
        mRainfall = ReadRainfall(ddfFile)
        Dim design As New DataSeries("Design rainfall", SeriesDataOrigin.Design, SeriesType.Rainfall, Date.Today, 1)
        Dim depths As New List(Of Double)
        Dim previous As Double = 0
        ' DepthFromMatrix gives the depth accumulated by each hour, and successive differences
        ' turn these into hourly depths. For example, 10 then 16 gives 10 and 6, so the series
        ' sums to the depth at the longest duration. The last key is the longest because the
        ' dictionary is sorted.
        For hour As Integer = 1 To CInt(mRainfall.Depths.Keys.Last())
            Dim depth As Double = mCalc.DepthFromMatrix(mRainfall, hour, returnPeriod)
            depths.Add(depth - previous)
            previous = depth
        Next
        design.PopulateDataSeriesFrom(depths)
        ' The observed series is a separate DataSeries holding the same values, and it is the one
        ' the user edits.
        mObserved = New DataSeries("Observed rainfall", SeriesDataOrigin.Observed, SeriesType.Rainfall, Date.Today, 1)
        mObserved.PopulateDataSeriesFrom(depths)

        Text = String.Format("Design rainfall, {0} year return period", returnPeriod)
        Size = New Size(720, 640)
        Dim btnApply As New Button With {.Text = "Apply edits", .AutoSize = True}
        AddHandler btnApply.Click, AddressOf ApplyEdits
        Dim btnOptions As New Button With {.Text = "Graph options…", .AutoSize = True}
        AddHandler btnOptions.Click, AddressOf ShowGraphOptions
        Dim btnLegend As New Button With {.Text = "Legend…", .AutoSize = True}
        AddHandler btnLegend.Click, AddressOf ShowLegend
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32, .WrapContents = False}
        bar.Controls.AddRange(New Control() {btnApply, btnOptions, btnLegend, lblResult})
        ' Docking is laid out starting from the control added last, so the bar goes to the very
        ' top and the grid under it. The picture box, added first, fills the rest.
        Controls.Add(pbGraph)
        Controls.Add(Grid)
        Controls.Add(bar)

        Grid.AddDataSeries(design)
        Grid.AddDataSeries(mObserved)
        Grid.UnbindTable()
        ' Both format arguments come from Precision, and the grid chooses between them by series
        ' type.
        Grid.UpdateTable(Precision.GRID_AND_REPORT_FORMAT, Precision.GRID_AND_REPORT_FORMAT_PLOTSCALE_FLOW)
        Grid.BindTable()

        ' the graph's defaults; DrawGraph gives it the picture box's bitmap
        Graph.Initialise(New Bitmap(1, 1))
        Graph.GraphTitle = Text
        mSeriesGraph.Initialise()
        mSeriesGraph.AddSeries(design)
        mSeriesGraph.AddSeries(mObserved)
        ' Each resize and the first load draw the graph anew at the picture box's size.
        AddHandler pbGraph.Resize, Sub() DrawGraph()
        AddHandler Load, Sub() DrawGraph()
    End Sub

    ''' <summary>
    ''' Draws the graph again at the size of its picture box, with the axis ranges worked out anew.
    ''' </summary>
    Public Sub DrawGraph()
        ' A Bitmap can't have a zero size, so nothing is drawn while the box has no area.
        If pbGraph.Width < 1 Or pbGraph.Height < 1 Then Return
        Dim bmp As New Bitmap(pbGraph.Width, pbGraph.Height)
        ' The axis ranges are recalculated before redrawing so that they fit edited data, such as
        ' a larger observed peak.
        Graph.CalculateAutoInfo()
        Graph.Redraw(bmp)
        pbGraph.Image = bmp
    End Sub

    ''' <summary>
    ''' First row: return periods; each further row: a duration in hours, then its depths.
    ''' </summary>
    Public Shared Function ReadRainfall(ByVal file As String) As RainfallDataSet
        ' Blank lines are skipped, and every cell is parsed in the invariant culture, so a cell
        ' that is not a number makes Double.Parse throw.
        Dim rows = System.IO.File.ReadAllLines(file).Where(Function(l) l.Trim() <> "").
            Select(Function(l) l.Split(","c).Select(Function(c) Double.Parse(c, CultureInfo.InvariantCulture)).ToArray()).ToList()
        Dim data As New RainfallDataSet With {.ReturnPeriods = rows(0), .Depths = New SortedDictionary(Of Double, Double())}
        For Each row In rows.Skip(1)
            ' The first cell, the duration, becomes the key. Add throws on a repeated duration.
            data.Depths.Add(row(0), row.Skip(1).ToArray())
        Next
        Return data
    End Function

    Public Sub ApplyEdits(ByVal sender As Object, ByVal e As EventArgs)
        ' The table is written to the series first, so that negatives become 0, and the grid is
        ' refreshed to show this. Only then are the graph and the return period worked out from
        ' the edited values.
        Grid.MapTableToData()
        Grid.Refresh()
        mSeriesGraph.UpdateDataSeries(mObserved.Name, mObserved)
        DrawGraph()
        Try
            ' Duration counts whole steps, so 24 hourly values are looked up as a 24-hour total.
            Dim years As Double = mCalc.ReturnPeriodFromMatrix(mRainfall, mObserved.Duration, mObserved.TotalValue, 0, 0)
            lblResult.Text = String.Format("Observed {0:0.0} mm in {1} hours: {2:0.#} year return period", mObserved.TotalValue, mObserved.Duration, years)
        Catch ex As RainfallException
            ' The RainfallException message is shown in the label in place of a result.
            lblResult.Text = ex.Message
        End Try
    End Sub

    Public Sub ShowGraphOptions(ByVal sender As Object, ByVal e As EventArgs)
        Using options As New frmGraphOptions
            ' The graph is redrawn only when LoadForm reports that the options changed.
            If options.LoadForm(Graph) Then DrawGraph()
        End Using
    End Sub

    Public Sub ShowLegend(ByVal sender As Object, ByVal e As EventArgs)
        Dim legend As New frmLegend
        legend.LoadForm(Graph)
        ' The legend opens modeless and owned by this form, so it stays above it.
        legend.Show(Me)
    End Sub
End Class
