' Shows a set of time series side by side in a DataGrid, lets the user edit observed values,
' copies selected rows and exports all rows to CSV. Series are kept in an ArrayList.
' MapDataToTable rebuilds a DataTable and a matching table style from them, Bind and Unbind attach
' and detach both, and MapTableToData copies edited cells back into the series' points. After
' AddDataSeries nothing changes on screen until UnbindTable, UpdateTable and BindTable run in that
' order; the delete methods do all three themselves. Flags set during the rebuild decide whether
' Time or Date is shown, and the copy, export, tooltip and write-back code all read them, so the
' FixedDates window must stay unchanged between a rebuild and MapTableToData.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Text
Imports System.IO
''==============================================================================
''[ctrlTSGrid.vb]
''
''Description:    Time series grid display
''Dependencies:   none
''Libraries:
''Extern refs:    none
''==============================================================================
''' <summary>
''' Grid over a DataTable with columns Interval, Time and Date, then one Double column per series
''' named after the series. Interval never gets a column style, so the grid never shows it.
''' </summary>
Public Class ctrlTSGrid

#Region " Variables "
    ''' <summary>
    ''' Re-raised from the inner grid, so hosts can track the current cell without reaching into dg.
    ''' </summary>
    Public Event CurrentCellChanged(e As EventArgs)
    ''' <summary>
    ''' Used both for the Date column style and for the text written into each row's Date cell.
    ''' </summary>
    Private gDateTimeFormat As String = "dd-MMM-yyyy HH:mm"
    ''' <summary>
    ''' Holds Adapter.ISeries objects, accessed late bound. It stays Nothing until AddDataSeries,
    ''' ClearDataSeries or the DataSeries property sets it, and MapDataToTable reads Count without a
    ''' check.
    ''' </summary>
    Private arrDataSeries As ArrayList
    ''' <summary>
    ''' Replaced by each MapDataToTable and ClearDataSeries, so the grid shows whichever instance
    ''' the last Bind attached.
    ''' </summary>
    Private dtData As New DataTable
    Private mGridTableStyle As DataGridTableStyle ' the data grid table style
    Private mTxtBoxCol As DataGridTextBoxColumn ' a column style
    ''' <summary>
    ''' Set by MapDataToTable: False when any series has Design origin, or when start dates differ
    ''' and FixedDates is off.
    ''' </summary>
    Private mblnShowDates As Boolean ' if show all dates true
    ''' <summary>
    ''' Read again by MapTableToData to map rows back to points by date instead of by position.
    ''' </summary>
    Private mblnFixedDateRows As Boolean ' if rows step from StartDate by the series' time step
    ''' <summary>
    ''' Read only by the next MapDataToTable and MapTableToData; setting it does not rebuild the
    ''' table.
    ''' </summary>
    Private mFixedDates As Boolean
    Private mStartDate As Date ' if fixed dates this is start date
    Private mEndDate As Date ' if fixed dates this is end date
    ''' <summary>
    ''' Format strings for WaterLevel and Flow columns, applied only at the next rebuild.
    ''' </summary>
    Private mSeriesPrecision As String
    Private mSeriesPrecisionFlow As String

    Private Const CSV_FILE_FILTER As String = "CSV files (*.csv)|*.csv"
#End Region

#Region " Construction "
    ''' --------------------------------------------------------------------------------
    ''' <Description>
    ''' Constructor method
    ''' </Description>
    ''' --------------------------------------------------------------------------------
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This is needed to set the height of the grid prior to paint
        Me.dg.Height = Me.Height
        Me.dg.Width = Me.Width

    End Sub
#End Region
    ''' --------------------------------------------------------------------------------
    ''' <Description>
    ''' Adds a new ISeries object to the arraylist
    ''' </Description>
    ''' --------------------------------------------------------------------------------
    Public Sub AddDataSeries(ByVal dataSeries As Adapter.ISeries)
        If arrDataSeries Is Nothing Then
            arrDataSeries = New ArrayList
        End If
        arrDataSeries.Add(dataSeries)
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <Description>
    ''' Removes a ISeries object from the arraylist
    ''' </Description>
    ''' --------------------------------------------------------------------------------
    Public Sub DeleteDataSeries(ByVal index As Integer)

        arrDataSeries.Remove(arrDataSeries(index))

        ' Unbinding first leaves the style collection empty for Bind; the rebuild reuses the
        ' precision strings from the last UpdateTable.
        Unbind()
        MapDataToTable()
        Bind()


    End Sub


    ''' --------------------------------------------------------------------------------
    ''' <Description>
    ''' Deletes all data series that have a matching name
    ''' </Description>
    ''' --------------------------------------------------------------------------------
    Public Sub DeleteDataSeries(ByVal name As String)

        ' Walks backwards so RemoveAt does not shift entries still to be checked; every series
        ' with the name goes, and a name with no match still rebuilds.
        For i As Integer = arrDataSeries.Count - 1 To 0 Step -1
            Dim ds As Adapter.ISeries = CType(arrDataSeries(i), Adapter.ISeries)
            If ds.Name = name Then
                arrDataSeries.RemoveAt(i)

            End If
        Next

        Unbind()
        MapDataToTable()
        Bind()


    End Sub

    Public Sub ClearDataSeries()
        ' Leaves the grid detached: the new empty table is not shown until BindTable, and
        ' mGridTableStyle keeps the old style until the next rebuild.
        Unbind()

        arrDataSeries = New ArrayList
        dtData = New DataTable

    End Sub


    Public Sub UnbindTable()
        Unbind()

    End Sub


    ''' <summary>
    ''' Rebuilds only dtData and the style; the grid keeps the previous table until BindTable, with
    ''' UnbindTable first so the new style replaces the old one.
    ''' </summary>
    Public Sub UpdateTable(ByVal seriesPrecision As String, ByVal seriesPrecisionFlow As String)


        'Set Series Precision
        mSeriesPrecision = seriesPrecision
        mSeriesPrecisionFlow = seriesPrecisionFlow

        MapDataToTable()
    End Sub

    Public Sub BindTable()
        Bind()

    End Sub

    ''' <summary>
    ''' A new table and style are built each time, so the bound grid is untouched until Bind swaps
    ''' them in. With no series, the table has just its three fixed columns and no rows, since
    ''' intMaxList stays 0 and the zero time step rules out fixed rows.
    ''' </summary>
    Private Sub MapDataToTable()
        dtData = New DataTable
        dtData.TableName = "tsGridTable"
        dtData.Columns.Clear()

        mGridTableStyle = New DataGridTableStyle
        mGridTableStyle.MappingName = "tsGridTable"

        Dim dataSeries As Adapter.ISeries

        Dim blnAllSeriesHaveSameStartDate As Boolean = True
        Dim blnAllSeriesHaveSameTimeStep As Boolean = True
        Dim dStartDate As Date
        Dim dTimeStep As Double
        Dim intMaxList As Integer
        Dim intDecimalPlaces As Integer


        mblnShowDates = True

        If Not arrDataSeries.Count = 0 Then
            ' The first series is the reference; any series whose start date or time step differs
            ' clears the matching flag.
            dStartDate = CDate(arrDataSeries(0).StartDate)
            dTimeStep = CDbl(arrDataSeries(0).Timestep)

            For Each dataSeries In arrDataSeries
                If dataSeries.StartDate <> dStartDate Then blnAllSeriesHaveSameStartDate = False
                If dataSeries.Timestep <> dTimeStep Then blnAllSeriesHaveSameTimeStep = False
                If Not dataSeries.List Is Nothing Then
                    ' intMaxList ends as the longest list; a series with no list counts as empty.
                    If dataSeries.List.Count > intMaxList Then intMaxList = dataSeries.List.Count

                End If
                ' A single Design series hides dates for the whole grid.
                If dataSeries.Origin = Adapter.SeriesDataOrigin.Design Then
                    mblnShowDates = False
                End If

                'Get the number of decimal places
                Dim strNumber As String = CStr(dataSeries.Timestep)
                ' Counts characters after the decimal point, e.g. Timestep 0.25 gives "0.25",
                ' length 4 minus position 2, so 2. With no point InStr returns 0 and the whole
                ' length counts, so a step of 1 gives 1. Each series overwrites the count, so the
                ' last one decides.
                intDecimalPlaces = (Len(strNumber) - InStr(strNumber, ".", CompareMethod.Binary))

            Next

            ' Dates stay shown when all series start together, or when FixedDates gives the rows a
            ' common date range.
            If Not blnAllSeriesHaveSameStartDate And Not mFixedDates Then
                mblnShowDates = False
            End If
        End If

        Dim timeFormat As String = ""
        ' E.g. 2 places build "0.00"; 0 places leave the format empty.
        If intDecimalPlaces <> 0 Then timeFormat = "0."

        For i = 1 To intDecimalPlaces

            timeFormat += "0"
        Next

        Dim dc As DataColumn

        ' Interval holds the 1-based row number and never gets a style.
        dc = New DataColumn
        dc.ColumnName = "Interval"
        dc.DataType = Type.GetType("System.Int32")
        dc.ReadOnly = True
        dtData.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Time"
        dc.DataType = Type.GetType("System.String")
        dc.ReadOnly = True
        dtData.Columns.Add(dc)
        ' Only one of Time and Date gets a style, chosen by mblnShowDates; DelimitedData,
        ' ColumnHeaders and dg_MouseHover all rely on this column layout.
        If Not mblnShowDates Then

            mTxtBoxCol = New DataGridTextBoxColumn
            With mTxtBoxCol
                .MappingName = "Time"
                .Format = timeFormat
                .HeaderText = dc.ColumnName
            End With
            mGridTableStyle.GridColumnStyles.Add(mTxtBoxCol)
        End If


        dc = New DataColumn
        dc.ColumnName = "Date"
        dc.DataType = Type.GetType("System.DateTime")
        dc.ReadOnly = True
        dtData.Columns.Add(dc)
        'If raw data show dates


        If mblnShowDates Then
            mTxtBoxCol = New DataGridTextBoxColumn
            With mTxtBoxCol
                .MappingName = "Date"
                .Format = gDateTimeFormat
                .HeaderText = dc.ColumnName
                .Width = 120
            End With
            mGridTableStyle.GridColumnStyles.Add(mTxtBoxCol)

        End If

        For Each dataSeries In arrDataSeries

            dc = New DataColumn
            ' The series name is also the lookup key for writing back, so names must be unique:
            ' the column collection rejects a duplicate name.
            dc.ColumnName = dataSeries.Name
            dc.DataType = Type.GetType("System.Double")

            ' Only Observed columns are writable, matching MapTableToData, which writes back
            ' only those series.
            If dataSeries.Origin = Adapter.SeriesDataOrigin.Observed Then
                dc.ReadOnly = False
            Else
                dc.ReadOnly = True
            End If

            dtData.Columns.Add(dc)

            mTxtBoxCol = New DataGridTextBoxColumn
            With mTxtBoxCol
                .MappingName = dc.ColumnName
                ''Datagridview precision column formatting

                If dataSeries.SeriesType = Adapter.SeriesType.WaterLevel Then
                    ''Stage Format
                    .Format = mSeriesPrecision
                ElseIf dataSeries.SeriesType = Adapter.SeriesType.Flow Then
                    ''Flow Format
                    .Format = mSeriesPrecisionFlow

                Else
                    ''Default Format
                    .Format = "0.00"
                End If
                .HeaderText = dc.ColumnName
                .Width = -1
            End With
            mGridTableStyle.GridColumnStyles.Add(mTxtBoxCol)
        Next

        ' Rows step by date only when FixedDates is on and all series share one positive time
        ' step; otherwise rows follow list positions.
        mblnFixedDateRows = mFixedDates And blnAllSeriesHaveSameTimeStep And dTimeStep > 0
        If mblnFixedDateRows Then
            'Start with fixed dates
            Dim intMaxIntervals As Integer = CInt(DateDiff(DateInterval.Hour, mStartDate, mEndDate) / dTimeStep)

            For index = 0 To intMaxIntervals
                Dim dRowDate As Date = DateAdd(DateInterval.Hour, index * dTimeStep, mStartDate)

                Dim dr As DataRow
                dr = dtData.NewRow
                dr("Interval") = index + 1

                ' dataSeries is the loop variable left by the column loop, i.e. the last series;
                ' in this branch every series has the same step.
                dr("Time") = HoursToHHMMSS(index * dataSeries.Timestep)

                If mblnShowDates Then
                    dr("Date") = Format(dRowDate, gDateTimeFormat)
                End If
                For Each dataSeries In arrDataSeries
                    ' Cells outside a series' range stay 0, so a 0 can mean either no data or a
                    ' real zero.
                    dr.Item(dataSeries.Name) = 0
                    'Check array and return value
                    If Not dataSeries.List Is Nothing Then
                        ' Both ends of the series' range are inclusive.
                        If dRowDate >= dataSeries.StartDate And dRowDate <= dataSeries.EndDate Then
                            dr.Item(dataSeries.Name) = dataSeries.GetDataValue(dRowDate)
                        End If
                    End If
                Next
                dtData.Rows.Add(dr)

            Next
        Else
            ' Without fixed rows there is one row per list position, up to the longest list.
            For index = 0 To intMaxList - 1



                Dim dr As DataRow
                dr = dtData.NewRow
                dr("Interval") = index + 1
                ' Time uses the last series' step, so with mixed steps it matches only that
                ' series.
                dr("Time") = HoursToHHMMSS(index * dataSeries.Timestep)

                For Each dataSeries In arrDataSeries
                    dr.Item(dataSeries.Name) = 0
                    If Not dataSeries.List Is Nothing Then
                        If index < dataSeries.List.Count Then

                            ' Bounds are inclusive, as in the fixed-date branch.
                            If Not mFixedDates Or (dataSeries.List(index).DateTime >= mStartDate And dataSeries.List(index).DateTime <= mEndDate) Then

                                dr.Item(dataSeries.Name) = dataSeries.List(index).Value
                                If mblnShowDates Then
                                    ' Each series with a point here overwrites Date, so the last
                                    ' such series decides; a row with no point leaves Date empty.
                                    dr("Date") = Format(dataSeries.List(index).DateTime, gDateTimeFormat)
                                End If
                            End If
                        End If
                    End If
                Next
                dtData.Rows.Add(dr)


            Next
        End If

    End Sub

    '''--------------------------------------------------------------------------------
    ''' <Description>
    ''' Map the current table values back to the attached series
    ''' </Description>
    '''--------------------------------------------------------------------------------
    Public Sub MapTableToData()
        If Not dtData Is Nothing Then
            Dim index As Integer
            Dim dr As DataRow
            Dim dataSeries As Adapter.ISeries



            ' A fixed date row is written to the point at its date, any other row i to List(i). A
            ' row that showed no point of a series writes nothing back to it.
            For index = 0 To dtData.Rows.Count - 1
                dr = dtData.Rows(index)
                For Each dataSeries In arrDataSeries
                    If dataSeries.Origin = Adapter.SeriesDataOrigin.Observed Then
                        Dim i As Integer = index
                        ' Recomputes the row's date exactly as MapDataToTable did, since all steps
                        ' are equal in this mode, and looks up the point by that date.
                        If mblnFixedDateRows Then i = dataSeries.GetIndexOfDate(DateAdd(DateInterval.Hour, index * dataSeries.Timestep, mStartDate))
                        ' List must be set for every Observed series, because Count is read here
                        ' without a check.
                        If i < 0 Or i >= dataSeries.List.Count Then Continue For
                        ' The same window test as in MapDataToTable, so cells that were left at 0
                        ' there are not written into points outside the window.
                        If Not mblnFixedDateRows And mFixedDates And (dataSeries.List(i).DateTime < mStartDate Or dataSeries.List(i).DateTime > mEndDate) Then Continue For
                        'Need to check for Negative numbers or a cleared cell
                        If IsDBNull(dr(dataSeries.Name)) OrElse dr(dataSeries.Name) < 0 Then
                            dr(dataSeries.Name) = 0
                        End If
                        dataSeries.List(i).Value = CDbl(dr(dataSeries.Name))
                    End If
                Next
            Next

        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <Description>
    ''' Unbinds the table 
    ''' </Description>
    ''' --------------------------------------------------------------------------------
    Private Sub Unbind()
        ' Styles are cleared as well so the next Bind adds its style to an empty collection.
        dg.DataSource = Nothing
        dg.TableStyles.Clear()
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <Description>
    ''' Binds the table
    ''' </Description>
    ''' --------------------------------------------------------------------------------
    Private Sub Bind()
        ' The style's mapping name equals the table name, so the grid uses the styled column list;
        ' without a style every column, Interval included, would show.
        dg.DataSource = dtData
        If Not mGridTableStyle Is Nothing Then
            dg.TableStyles.Add(mGridTableStyle)
        End If
    End Sub

#Region " Properties "
    ''' <summary>
    ''' The getter hands out the same list instance, and the setter swaps the list without
    ''' rebuilding; either change shows only after the next rebuild.
    ''' </summary>
    Property DataSeries() As ArrayList
        Get
            DataSeries = arrDataSeries
        End Get
        Set(ByVal varData As ArrayList)
            arrDataSeries = varData
        End Set
    End Property

    Property FixedDates() As Boolean
        Get
            Return mFixedDates
        End Get
        Set(ByVal varData As Boolean)
            mFixedDates = varData
        End Set
    End Property

    Property StartDate() As DateTime
        Get
            Return mStartDate
        End Get
        Set(ByVal varData As DateTime)
            mStartDate = varData
        End Set
    End Property

    Property EndDate() As DateTime
        Get
            Return mEndDate
        End Get
        Set(ByVal varData As DateTime)
            mEndDate = varData
        End Set
    End Property
#End Region
#Region " Event Handlers "
    Private Sub ctrlTSGrid_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Keeps the grid filling the control, as the constructor does at start.
        Me.dg.Height = Me.Height
        Me.dg.Width = Me.Width
    End Sub

    Private Sub dg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles dg.Click
        ' Forwards grid clicks as the control's own Click event.
        OnClick(e)
    End Sub

    Private Sub dg_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dg.CurrentCellChanged
        RaiseEvent CurrentCellChanged(e)
    End Sub
    Private Sub SelectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllToolStripMenuItem.Click
        ' The menu is hidden before the possibly long row-by-row selection.
        mnuContext.Hide()
        SelectAll()
    End Sub

    Private Sub SelectAll()
        ' Selects every row counted from dtData, taking grid row i to be table row i.
        For i As Integer = 0 To dtData.Rows.Count - 1
            dg.Select(i)
        Next
    End Sub

    Private Sub dg_MouseUp(sender As Object, e As MouseEventArgs) Handles dg.MouseUp
        ' Only the right button opens the menu, at the click point within the grid.
        If e.Button = MouseButtons.Right Then
            mnuContext.Show(dg, e.Location)
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click

        ' Copies the header plus the selected rows, tab-delimited, for pasting into a spreadsheet.
        Clipboard.SetText(DelimitedData(True, vbTab))

    End Sub

    Private Function DelimitedData(selectedOnly As Boolean, Optional delimiter As String = ",") As String

        Dim sb As New StringBuilder

        sb.AppendLine(String.Join(delimiter, ColumnHeaders))

        Dim fields As New List(Of Object)

        For i = 0 To dtData.Rows.Count - 1
            Dim col As Integer = 0
            fields.Clear()
            ' With selectedOnly False every row is written, selected or not.
            If Not selectedOnly Or dg.IsSelected(i) Then

                For j = 0 To dtData.Columns.Count - 1

                    ' The same visibility rules as ColumnHeaders and the style set, so fields line
                    ' up with headers.
                    Dim hiddenInTimeView As Boolean = Not mblnShowDates And (dtData.Columns(j).ColumnName.Equals("Date") Or dtData.Columns(j).ColumnName.Equals("Interval"))
                    Dim hiddenInDateView As Boolean = mblnShowDates And (dtData.Columns(j).ColumnName.Equals("Time") Or dtData.Columns(j).ColumnName.Equals("Interval"))

                    If hiddenInTimeView Or hiddenInDateView Then Continue For

                    ' col counts visible columns only, so it indexes grid columns while j indexes
                    ' table columns; e.g. in time view j = 1 (Time) is col 0 and j = 3 is col 1.
                    fields.Add(dg(New DataGridCell(i, col)).ToString())
                    col += 1

                Next
                sb.AppendLine(String.Join(delimiter, fields))
            End If
        Next

        Return sb.ToString()

    End Function

    Private Function ColumnHeaders() As List(Of String)

        Dim headers As New List(Of String)

        For Each col As DataColumn In dtData.Columns

            Dim hiddenInTimeView As Boolean = Not mblnShowDates And (col.ColumnName.Equals("Date") Or col.ColumnName.Equals("Interval"))
            Dim hiddenInDateView As Boolean = mblnShowDates And (col.ColumnName.Equals("Time") Or col.ColumnName.Equals("Interval"))

            If hiddenInTimeView Or hiddenInDateView Then Continue For

            ' Caption falls back to ColumnName when unset; the replace turns e.g. "m³/s" into
            ' "m3/s".
            headers.Add(col.Caption.Replace("³", "3"))

        Next

        Return headers

    End Function

    Private Sub mnuContext_Opening(sender As Object, e As CancelEventArgs) Handles mnuContext.Opening

        Dim hasSelection As Boolean = False

        ' Copy is enabled only when some row is selected; Select all and Export stay enabled.
        For i = 0 To dtData.Rows.Count - 1
            If dg.IsSelected(i) Then
                hasSelection = True
                Exit For
            End If
        Next

        CopyToolStripMenuItem.Enabled = hasSelection

    End Sub

    Private Sub ExportToCSVToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToCSVToolStripMenuItem.Click

        SaveFileDialog.Filter = CSV_FILE_FILTER

        Try

            ' All rows go out comma-delimited, and WriteAllText replaces any existing file.
            If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                'Do Export
                File.WriteAllText(SaveFileDialog.FileName, DelimitedData(False))

            End If

        Catch ex As Exception
            ' Any failure from the dialog or the write is shown to the user and not rethrown.
            MessageBox.Show(ex.Message, "Error creating CSV file")
        End Try
    End Sub


    Private Sub dg_MouseHover(sender As Object, e As EventArgs) Handles dg.MouseHover
        ' Mouse coordinates are taken relative to this control and passed to the grid's hit test.
        Dim p As Point = Me.PointToClient(MousePosition)
        Dim iX As Integer = p.X
        Dim iY As Integer = p.Y
        Dim hitTestInfo As DataGrid.HitTestInfo = dg.HitTest(iX, iY)
        'HitTestInfo.Column -1 is the row only
        Dim idx As Integer = hitTestInfo.Column
        ' A column with no row is taken as a header hit; anything else hides the tooltip.
        If (idx > -1) And (hitTestInfo.Row = -1) Then
            'Determine if first column is a date or an Interval
            If mblnShowDates = False Then
                'Does not show interval/Date column
                If idx = 0 Then
                    ' Grid columns count only styled ones. In time view grid 0 is Time (table 1)
                    ' and grid k ≥ 1 is table k + 2; in date view grid k is table k + 2, e.g. grid
                    ' 0 is Date (table 2).
                    idx = 1
                Else
                    idx += 2

                End If
            Else
                'Does not show interval/Time column
                idx += 2
            End If
            ' Shows the full column name, which a narrow header may cut off.
            ToolTip1.Show(dtData.Columns(idx).ColumnName, dg, New System.Drawing.Point(iX, iY))

        Else
            ToolTip1.Hide(dg)

        End If
    End Sub

    Private Sub dg_MouseLeave(sender As Object, e As EventArgs) Handles dg.MouseLeave
        ToolTip1.Hide(dg)
    End Sub

    Private Sub dg_MouseDown(sender As Object, e As MouseEventArgs) Handles dg.MouseDown

        Dim p As Point = PointToClient(MousePosition)

        Dim hitTestInfo As DataGrid.HitTestInfo = dg.HitTest(p.X, p.Y)

        ' A hit on neither a row nor a column selects all rows.
        If hitTestInfo.Column = -1 And hitTestInfo.Row = -1 Then
            SelectAll()
        End If

    End Sub

    ''' <summary>
    ''' Days are folded into the hours, e.g. 26.5 hours gives TotalHours 26.5, Int gives 26 and the
    ''' result is "26:30:00"; fractions of a second are dropped.
    ''' </summary>
    Private Function HoursToHHMMSS(ByVal hours As Double) As String

        ' Note: There will be no days in the output and the result is rounded down

        Dim intHours As Integer
        Dim intMinutes As Integer
        Dim intSeconds As Integer
        Dim ts As TimeSpan
        ts = TimeSpan.FromHours(hours)
        intHours = CInt(Int(ts.TotalHours))
        intMinutes = ts.Minutes
        intSeconds = ts.Seconds
        Return intHours.ToString("D2") + ":" + intMinutes.ToString("D2") + ":" + intSeconds.ToString("D2")
    End Function
#End Region

End Class
