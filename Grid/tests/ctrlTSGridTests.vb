Imports System.IO
Imports System.Reflection
Imports Adapter
Imports Example
Imports Xunit

Public Class ctrlTSGridTests
    Implements IDisposable

    ''' <summary>
    ''' Placing the form manually at the screen origin makes the screen positions used for the
    ''' header tooltip predictable.
    ''' </summary>
    Private ReadOnly mForm As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0), .Size = New Size(600, 400)}
    Private ReadOnly mGrid As New ctrlTSGrid With {.Dock = DockStyle.Fill}
    Private ReadOnly mStart As New Date(2020, 3, 1)

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own shown form and empty
    ''' grid, and Dispose closes them.
    ''' </summary>
    Public Sub New()
        mForm.Controls.Add(mGrid)
        mForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mForm.Dispose()
    End Sub

    Private Function Series(ByVal name As String, ByVal origin As SeriesDataOrigin, ByVal type As SeriesType, ByVal start As Date, ParamArray values As Double()) As DataSeries
        ' Every helper series has a one-hour step and date data.
        Dim s As New DataSeries(name, origin, type, start, 1) With {.HasDateData = True}
        s.PopulateDataSeriesFrom(values.ToList())
        Return s
    End Function

    Private ReadOnly Property Dg As DataGrid
        Get
            ' The grid's inner DataGrid is reached by its control name.
            Return CType(mGrid.Controls("dg"), DataGrid)
        End Get
    End Property

    Private ReadOnly Property Table As DataTable
        Get
            Return CType(Dg.DataSource, DataTable)
        End Get
    End Property

    Private Function Styles() As List(Of DataGridColumnStyle)
        Return Dg.TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle).ToList()
    End Function

    ''' <summary>
    ''' Series are added first, then the table is unbound, rebuilt with the two format strings and
    ''' bound again, in the same order frmExample uses.
    ''' </summary>
    Private Sub Show(ParamArray series As ISeries())
        For Each s In series
            mGrid.AddDataSeries(s)
        Next
        mGrid.UnbindTable()
        mGrid.UpdateTable("0.0", "0.000")
        mGrid.BindTable()
    End Sub

    <Fact>
    Public Sub ShowsDatesAndFormatsBySeriesType()
        Show(Series("Flow", SeriesDataOrigin.Observed, SeriesType.Flow, mStart, 1.5, 2.5, 3.5),
             Series("Level", SeriesDataOrigin.Modelled, SeriesType.WaterLevel, mStart, 4, 5),
             Series("Rain", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 6))

        Assert.Equal({"Date", "Flow", "Level", "Rain"}, Styles().Select(Function(c) c.MappingName))
        ' Flow takes the second format, "0.000", and the water level takes the first, "0.0".
        ' Rainfall gets "0.00", which is neither argument.
        Assert.Equal({"0.000", "0.0", "0.00"}, Styles().Skip(1).Select(Function(c) CType(c, DataGridTextBoxColumn).Format))
        Assert.Equal(3, Table.Rows.Count)
        Assert.Equal(mStart.AddHours(2), Table.Rows(2)("Date"))
        Assert.Equal(3.5, Table.Rows(2)("Flow"))
        ' Level has only two values, so its third row shows 0.
        Assert.Equal(0.0, Table.Rows(2)("Level"))
    End Sub

    <Fact>
    Public Sub ShowsElapsedTimeForADesignSeriesOrDifferentStarts()
        Show(Series("Design", SeriesDataOrigin.Design, SeriesType.Rainfall, mStart, 1, 2, 3),
             Series("Rain", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 4, 5, 6))
        Assert.Equal({"Time", "Design", "Rain"}, Styles().Select(Function(c) c.MappingName))
        ' Time is text in hh:mm:ss form: row 2 of an hourly table is two hours in.
        Assert.Equal("02:00:00", Table.Rows(2)("Time"))

        mGrid.ClearDataSeries()
        Show(Series("A", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 1),
             Series("B", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart.AddDays(1), 2))
        Assert.Equal("Time", Styles()(0).MappingName)
    End Sub

    <Fact>
    Public Sub FixedDatesSetTheRows()
        ' Half-hour steps: the rows step by a fraction of an hour.
        Dim a As New DataSeries("A", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 0.5) With {.HasDateData = True}
        a.PopulateDataSeriesFrom({1.0, 2}.ToList())
        Dim b As New DataSeries("B", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart.AddHours(0.5), 0.5) With {.HasDateData = True}
        b.PopulateDataSeriesFrom({5.0}.ToList())
        mGrid.FixedDates = True
        ' The fixed range runs from half an hour before A's start to 1.5 hours after it. At a
        ' half-hour step, that is the 5 rows checked below.
        mGrid.StartDate = mStart.AddHours(-0.5)
        mGrid.EndDate = mStart.AddHours(1.5)
        Show(a, b)

        Assert.Equal("Date", Styles()(0).MappingName)
        Assert.Equal({-0.5, 0, 0.5, 1, 1.5}.Select(Function(h) mStart.AddHours(h)),
                     Table.Rows.Cast(Of DataRow).Select(Function(r) CDate(r("Date"))))
        ' A's points at hours 0 and 0.5 fill rows 1 and 2, while B's single point at 0.5 fills row
        ' 2. Every other cell shows 0.
        Assert.Equal({0.0, 1, 2, 0, 0}, Table.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("A"))))
        Assert.Equal({0.0, 0, 5, 0, 0}, Table.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("B"))))

        ' An edit goes to the point at the row's date, and rows without a point write nothing.
        Table.Rows(2)("B") = 6
        mGrid.MapTableToData()
        Assert.Equal({1.0, 2}, a.ValueList)
        ' A keeps its two values, although its table column also holds zeros in the rows where it
        ' has no point.
        Assert.Equal({6.0}, b.ValueList)

        mGrid.DeleteDataSeries("B")
        mGrid.DeleteDataSeries(0)
        ' Deleting B by name and then A by index leaves no series, and so an empty table.
        Assert.Equal(0, Table.Rows.Count)
    End Sub

    <Fact>
    Public Sub DeletesSeriesByIndexAndByNameAndClears()
        Show(Series("A", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 1),
             Series("B", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 2),
             Series("C", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 3))
        ' Deleting by index counts series in the order they were added, so index 0 is A.
        mGrid.DeleteDataSeries(0)
        Assert.Equal({"Date", "B", "C"}, Styles().Select(Function(c) c.MappingName))
        mGrid.DeleteDataSeries("B")
        Assert.Equal({"Date", "C"}, Styles().Select(Function(c) c.MappingName))
        Assert.Equal(3.0, Table.Rows(0)("C"))
        mGrid.ClearDataSeries()
        ' Clearing unbinds the grid as well as emptying its series list.
        Assert.Null(Dg.DataSource)
        Assert.Empty(mGrid.DataSeries)
    End Sub

    <Fact>
    Public Sub WritesEditedObservedValuesBackAndNegativesBecomeZero()
        Dim observed = Series("Rain", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 1, 2, 3)
        Dim modelled = Series("Flow", SeriesDataOrigin.Modelled, SeriesType.Flow, mStart, 4, 5, 6)
        Show(observed, modelled)
        ' Only observed series can be edited, so the modelled Flow column is read only.
        Assert.True(Table.Columns("Flow").ReadOnly)
        Table.Rows(0)("Rain") = -3
        ' Both a negative value and DBNull are expected to be written back as 0.
        Table.Rows(2)("Rain") = DBNull.Value
        ' Typed into the grid: the observed column takes the edit, the modelled one does not.
        For Each column In {1, 2}
            Dim style = CType(Styles()(column), DataGridTextBoxColumn)
            Dg.BeginEdit(style, 1)
            style.TextBox.Text = "7.5"
            Dg.EndEdit(style, 1, False)
        Next

        mGrid.MapTableToData()

        ' The result is -3 → 0, typed 7.5 kept, and DBNull → 0. The modelled series keeps its 5
        ' despite the typed text.
        Assert.Equal({0.0, 7.5, 0}, observed.ValueList)
        ' The zeroed value is written back into the table too, not only into the series.
        Assert.Equal(0.0, Table.Rows(0)("Rain"))
        Assert.Equal({4.0, 5, 6}, modelled.ValueList)
    End Sub

    Private Function MenuItem(ByVal name As String) As ToolStripItem
        Return mGrid.mnuContext.Items(name)
    End Function

    <Fact>
    Public Sub CopyPutsTheSelectedRowsOnTheClipboard()
        ' Before any table is built the menu opens, with Copy disabled.
        mGrid.mnuContext.Show(mGrid, Point.Empty)
        Assert.False(MenuItem("CopyToolStripMenuItem").Enabled)
        mGrid.mnuContext.Close()

        Show(Series("A", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 1, 2, 3))
        mGrid.mnuContext.Show(mGrid, Point.Empty)
        Assert.False(MenuItem("CopyToolStripMenuItem").Enabled)
        mGrid.mnuContext.Close()

        ' Rows 0 and 2 are selected, so row 1 must be left out of the copy.
        Dg.Select(0)
        Dg.Select(2)
        mGrid.mnuContext.Show(mGrid, Point.Empty)
        Assert.True(MenuItem("CopyToolStripMenuItem").Enabled)
        MenuItem("CopyToolStripMenuItem").PerformClick()

        Dim lines = Clipboard.GetText().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' The clipboard holds a header line and then one tab-separated line for each selected row,
        ' with each date in Date.ToString form.
        Assert.Equal({"Date" & vbTab & "A", mStart.ToString() & vbTab & "1", mStart.AddHours(2).ToString() & vbTab & "3"}, lines)

        MenuItem("SelectAllToolStripMenuItem").PerformClick()
        Assert.True(Enumerable.Range(0, 3).All(Function(i) Dg.IsSelected(i)))
    End Sub

    ''' <summary>
    ''' Answers each modal save dialog with the file name and closes any other dialog, whose title
    ''' it keeps.
    ''' </summary>
    Private Function AnswerDialogs(ByVal fileName As String, ByVal seen As List(Of String)) As Timer
        ' A WinForms Timer ticks through the message loop, which keeps running while a modal
        ' dialog is open, so the handler can answer the dialog the menu click opened.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                ' The dialog is taken to be the last visible open form other than the test form.
                Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot mForm AndAlso f.Visible)
                If dialog Is Nothing Then Return
                ' A save dialog is recognised by its Save button, and the file name goes into its
                ' editable combo box.
                Dim save = Descendants(dialog).OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Save")
                If save IsNot Nothing Then
                    Descendants(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                    save.PerformClick()
                Else
                    ' Any other dialog, such as a message box, has its title recorded and is
                    ' closed, so the click that opened it returns.
                    seen.Add(dialog.Text)
                    dialog.Close()
                End If
            End Sub
        timer.Start()
        ' Callers dispose the timer with Using once the click returns, which stops it.
        Return timer
    End Function

    Private Shared Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        ' Depth first, with each control listed before its own children.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) Descendants(c).Prepend(c))
    End Function

    <Fact>
    Public Sub ExportWritesEveryRowToTheChosenFile()
        Show(Series("Design", SeriesDataOrigin.Design, SeriesType.Rainfall, mStart, 1, 2))
        Dim file = Path.Combine(Path.GetTempPath(), "ctrlTSGridExport.csv")
        ' An earlier run's file is removed first, so the assertion reads this run's output.
        System.IO.File.Delete(file)
        Dim seen As New List(Of String)
        Using AnswerDialogs(file, seen)
            MenuItem("ExportToCSVToolStripMenuItem").PerformClick()
        End Using
        ' A design series exports with the Time column, with fields separated by commas.
        Assert.Equal({"Time,Design", "00:00:00,1", "01:00:00,2"}, System.IO.File.ReadAllLines(file))
        Assert.Empty(seen)

        ' A path beneath an existing file can't be created, so the export shows the "Error
        ' creating CSV file" dialog.
        Using AnswerDialogs(Path.Combine(file, "inside.csv"), seen)
            MenuItem("ExportToCSVToolStripMenuItem").PerformClick()
        End Using
        Assert.Equal({"Error creating CSV file"}, seen)
    End Sub

    <Fact>
    Public Sub RaisesCellChangesAndClicksAndShowsHeaderTips()
        Show(Series("Rain", SeriesDataOrigin.Observed, SeriesType.Rainfall, mStart, 1, 2))
        Dim changed As Integer, clicked As Integer
        ' The grid's CurrentCellChanged handler takes only the event arguments.
        AddHandler mGrid.CurrentCellChanged, Sub(e) changed += 1
        AddHandler mGrid.Click, Sub(s, e) clicked += 1
        Dg.CurrentCell = New DataGridCell(1, 1)
        Assert.Equal(1, changed)
        ' OnClick is protected, so it is invoked by reflection on the inner DataGrid. The test
        ' expects the outer grid to raise its own Click in turn.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dg, {EventArgs.Empty})
        Assert.Equal(1, clicked)

        Dim header = Dg.GetCellBounds(0, 1)
        ' Five pixels above the top of row 0, column 1 is the header of the Rain column.
        Cursor.Position = mGrid.PointToScreen(New Point(header.X + 5, header.Y - 5))
        ' DoEvents lets the grid see the cursor move before the hover is raised.
        Application.DoEvents()
        GetType(Control).GetMethod("OnMouseHover", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dg, {EventArgs.Empty})
        ' The tooltip and its window are private, so they are read by reflection to check the text
        ' shown.
        Dim tip = CType(mGrid.GetType().GetField("_ToolTip1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(mGrid), ToolTip)
        Dim window = CType(GetType(ToolTip).GetField("tooltip_window", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tip), Control)
        Assert.True(window.Visible)
        Assert.Equal("Rain", window.Text)
    End Sub
End Class
