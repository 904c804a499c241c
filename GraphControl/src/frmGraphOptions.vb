' Shows a modal dialog that edits a cGraph: its titles, background, legend, the drawing of each
' series and its three axes. Values are copied from the graph into the controls and back again.
' LoadForm fills the lists and the graph-level fields. Selecting index 0 in the series and axis
' combos runs their change handlers, which load the first series and the X axis. Each handler
' first saves the form into the series or axis it is leaving (mGraphSeries, mAxis), and OK runs
' GetFormToData for the one still on screen. mInitialising holds back the date-axis recalculation
' while controls are being filled, and mCancelled carries the OK/Cancel result back to the caller.
Option Explicit On

Public Class frmGraphOptions
#Region "new data type"
    ''' <summary>
    ''' Returns True only when the dialog was closed with OK. The lists must be filled before
    ''' GetDataToForm sets SelectedIndex, because that selection runs
    ''' cboGraphSeries_SelectedIndexChanged, which assigns SelectedItem on the style combos.
    ''' </summary>
    Public Function LoadForm(ByVal graph As cGraph) As Boolean
        mGraph = graph
        ' Raised while the controls are filled, so that setting chkInvert.Checked during loading
        ' does not run the save-and-recalculate path in chkInvert_CheckedChanged.
        mInitialising = True
        ' set up GUI
        InitialiseLists()
        InitialiseChecks()
        GetDataToForm()
        mInitialising = False
        ' True after OK only; Cancel and the close box leave mCancelled set.
        mCancelled = True
        ' Blocks until btnOK, btnCancel or the close box closes the form; only btnOK clears
        ' mCancelled.
        Me.ShowDialog()
        Return Not mCancelled
    End Function

    ''' <summary>
    ''' Hands back the graph the form has been editing, the same object EditedGraph returns.
    ''' </summary>
    Public Sub UnloadForm(ByRef graph As cGraph)
        graph = mGraph
    End Sub

    ''' <summary>
    ''' initialise the list boxes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialiseLists()
        ' The combos hold the enum values themselves rather than text, so GetSeriesDataToForm can
        ' select by value and GetFormToSeriesData can cast SelectedItem straight back. Item order
        ' is the display order.
        With cboSeriesStyle
            .Items.Clear()
            .Items.Add(SeriesStyle.Bar)
            .Items.Add(SeriesStyle.Line)
        End With
        With cboSymbolStyle
            .Items.Clear()
            .Items.Add(SymbolStyle.Circle)
            .Items.Add(SymbolStyle.Square)
            .Items.Add(SymbolStyle.Triangle)
            .Items.Add(SymbolStyle.Diamond)
            .Items.Add(SymbolStyle.Dash)
            .Items.Add(SymbolStyle.TriangleInv)
            .Items.Add(SymbolStyle.DashDown)
        End With
        With cboLineStyle
            .Items.Clear()
            .Items.Add(Drawing2D.DashStyle.Solid)
            .Items.Add(Drawing2D.DashStyle.Dot)
            .Items.Add(Drawing2D.DashStyle.Dash)
            .Items.Add(Drawing2D.DashStyle.DashDot)
            .Items.Add(Drawing2D.DashStyle.DashDotDot)
        End With
    End Sub

    ''' <summary>
    ''' initialise all check boxes to true
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialiseChecks()
        Dim ctrl As Object
        ' Me.Controls holds only the form's direct children; controls placed inside containers are
        ' not visited.
        For Each ctrl In Me.Controls
            If TypeOf ctrl Is ComboBox Then
                ctrl.checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads only the graph-level fields directly. Series and axis fields are loaded indirectly,
    ''' through the SelectedIndex assignments below and the handlers they fire.
    ''' </summary>
    Private Sub GetDataToForm()
        'get graph data
        With mGraph
            'title and background - always on
            Me.txtTitle.Text = .GraphTitle
            Me.chkGraphTitleFontAuto.Checked = .GraphTitleAutoFont
            Me.txtSubtitle.Text = .GraphSubTitle
            Me.chkGraphSubTitleFontAuto.Checked = .GraphSubTitleAutoFont
            Me.pbGraphBackgroundColour.BackColor = .BackgroundColour
            Me.chkGraphBorder.Checked = .GraphBorder
            Me.chkShowLegend.Checked = .ShowLegend
            Me.chkLegendAtSide.Checked = .LegendAtSide
            Me.chkLegendBorder.Checked = .LegendBorder

            'series
            Dim ss As cGraphSeries
            ' Each entry is the series' ToString text. Position i in the combo stands for
            ' mGraph.GraphSeries(i), so the list must be built in GraphSeries order.
            Me.cboGraphSeries.Items.Clear()
            For Each ss In .GraphSeries
                Me.cboGraphSeries.Items.Add(ss.ToString)
            Next
            'set combo to first item in list
            If Me.cboGraphSeries.Items.Count <> 0 Then
                ' Fires cboGraphSeries_SelectedIndexChanged. mGraphSeries is still Nothing at this
                ' point, so nothing is saved, and series 0 is loaded. With no series there is no
                ' selection, and mGraphSeries stays Nothing.
                Me.cboGraphSeries.SelectedIndex = 0
            End If

            'axes
            Me.cboAxis.Items.Clear()
            ' The item order fixes the indexes used in cboAxis_SelectedIndexChanged: 0 is X, 1 is
            ' Y1, 2 is Y2.
            Me.cboAxis.Items.Add("X Axis")
            Me.cboAxis.Items.Add("Y1 Axis")
            Me.cboAxis.Items.Add("Y2 Axis")
            ' Fires cboAxis_SelectedIndexChanged, which loads the X axis into the form because
            ' mAxis is still Nothing.
            Me.cboAxis.SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Writes the graph-level fields, then only the series and axis currently on screen. The others
    ''' were already saved when the combos moved away from them.
    ''' </summary>
    Private Sub GetFormToData()
        'transfer from form to graph
        With mGraph
            'graph data
            .GraphTitle = Me.txtTitle.Text
            .GraphTitleAutoFont = Me.chkGraphTitleFontAuto.Checked
            .GraphSubTitle = Me.txtSubtitle.Text
            .GraphSubTitleAutoFont = Me.chkGraphSubTitleFontAuto.Checked
            .BackgroundColour = Me.pbGraphBackgroundColour.BackColor
            .GraphBorder = Me.chkGraphBorder.Checked
            .ShowLegend = Me.chkShowLegend.Checked
            .LegendAtSide = Me.chkLegendAtSide.Checked
            .LegendBorder = Me.chkLegendBorder.Checked

            'series data, when there is a series
            If Not mGraphSeries Is Nothing Then Me.GetFormToSeriesData()
            'axes
            Me.GetFormToAxisData()
        End With 'graph
    End Sub

    ''' <summary>
    ''' Reads mGraphSeries, so it must only run after a series has been selected.
    ''' </summary>
    Private Sub GetSeriesDataToForm()
        'copy series data from mGraphSeries to form.
        With mGraphSeries
            Me.txtSeriesName.Text = .SeriesName
            Me.cboSeriesStyle.SelectedItem = .SeriesDrawStyle
            Me.chkShowSymbols.Checked = .ShowSymbols
            Me.cboSymbolStyle.SelectedItem = .SeriesSymbolStyle
            Me.pbSymbolLineColour.BackColor = .SymbolLineColour
            ' NumericUpDown.Value throws ArgumentOutOfRangeException if the value lies outside the
            ' control's Minimum..Maximum, so series widths and sizes must fall within the ranges
            ' set on these controls.
            Me.nudSymbolLineWidth.Value = CDec(.SymbolLineWidth)
            ' Transparency is detected by comparing hash codes with Color.Transparent. The result
            ' only sets chkTransparent; the picture box still receives the stored colour.
            If .SymbolFillColour.GetHashCode = Color.Transparent.GetHashCode Then
                Me.chkTransparent.Checked = True
            Else
                Me.chkTransparent.Checked = False
            End If
            Me.pbSymbolFillColour.BackColor = .SymbolFillColour
            Me.nudSymbolSize.Value = CDec(.SymbolSize)
            Me.chkShowLines.Checked = .ShowLines
            Me.nudLineWidth.Value = CDec(.LineWidth)
            Me.pbLineColour.BackColor = .LineColour
            Me.cboLineStyle.SelectedItem = .SeriesLineStyle
        End With
    End Sub

    ''' <summary>
    ''' Writes into whichever series mGraphSeries refers to, so callers run it before mGraphSeries
    ''' is switched to another series.
    ''' </summary>
    Private Sub GetFormToSeriesData()
        With mGraphSeries
            .SeriesName = Me.txtSeriesName.Text
            .SeriesDrawStyle = CType(Me.cboSeriesStyle.SelectedItem, SeriesStyle)
            .ShowSymbols = Me.chkShowSymbols.Checked
            .SeriesSymbolStyle = CType(Me.cboSymbolStyle.SelectedItem, SymbolStyle)
            .SymbolLineColour = Me.pbSymbolLineColour.BackColor
            .SymbolLineWidth = CType(Me.nudSymbolLineWidth.Value, Single)
            ' A checked chkTransparent overrides the picture box, and the series gets
            ' Color.Transparent whatever colour is shown.
            If Me.chkTransparent.Checked Then
                .SymbolFillColour = Color.Transparent
            Else
                .SymbolFillColour = Me.pbSymbolFillColour.BackColor
            End If
            .SymbolSize = CType(Me.nudSymbolSize.Value, Single)
            .ShowLines = Me.chkShowLines.Checked
            .LineWidth = CType(Me.nudLineWidth.Value, Single)
            .LineColour = Me.pbLineColour.BackColor
            .SeriesLineStyle = CType(Me.cboLineStyle.SelectedItem, System.Drawing.Drawing2D.DashStyle)
        End With
    End Sub

    ''' <summary>
    ''' transfer axis data to form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetAxisDataToForm()
        'XAxis, Y1Axis and Y2Axis share all of the properties here
        'their default values have been set appropriately in the
        'cGraph.New() constructor
        Dim dateformatstring As String

        'set the check box first - this will set the enabling of the text boxes
        Me.chkAxisAuto.Checked = CBool(mAxis.AutoAxis)
        ' mAxis is an Object, so the X axis is told apart from the Y axes by comparing runtime
        ' types with mGraph.XAxis.
        If mAxis.GetType Is mGraph.XAxis.GetType Then
            'set tick and labelling
            If CBool(mAxis.DateAxis) Then
                Me.btnAxisMaxDateSelect.Visible = True
                Me.btnAxisMinDateSelect.Visible = True
                If mAxis.DateScale = XAxisDateScale.Hours Then
                    dateformatstring = "dd-MMM-yyyy HH:mm"
                Else
                    dateformatstring = "dd-MMM-yyyy"
                End If
                ' Date axes keep Max and Min as OLE Automation date numbers. For example, 1.5 is
                ' 31-Dec-1899 at noon, shown as "31-Dec-1899 12:00" with the Hours scale and
                ' "31-Dec-1899" otherwise.
                Me.txtAxisMax.Text = Format(Date.FromOADate(CDbl(mAxis.Max)), dateformatstring)
                Me.txtAxisMin.Text = Format(Date.FromOADate(CDbl(mAxis.Min)), dateformatstring)
                Me.lblAxisTicks.Text = "Tick every..."
                Me.lblAxisLabels.Text = "Label every..."
                Me.txtAxisTicks.Text = CStr(mAxis.TickEvery)
                Me.txtAxisLabels.Text = CStr(mAxis.LabelEvery)
            Else
                Me.btnAxisMaxDateSelect.Visible = False
                Me.btnAxisMinDateSelect.Visible = False
                Me.txtAxisMax.Text = CStr(mAxis.Max)
                Me.txtAxisMin.Text = CStr(mAxis.Min)
                Me.txtAxisTicks.Text = CStr(mAxis.NumTicks)
                Me.txtAxisLabels.Text = CStr(mAxis.NumLabels)
                Me.lblAxisTicks.Text = "Ticks"
                Me.lblAxisLabels.Text = "Labels"
            End If

            'if any series has no date data, a date axis can't be set
            For Each series As cGraphSeries In mGraph.GraphSeries
                ' This loop can only disable chkInvert. It is enabled again in the Y-axis branch
                ' below.
                If Not series.HasDateData Then
                    Me.chkInvert.Enabled = False
                End If
            Next

            'date axis checkbox
            Me.chkInvert.Checked = CBool(mAxis.DateAxis)
            ' On the X axis chkInvert doubles as the date-axis switch; its value is saved to
            ' DateAxis at the end of GetFormToAxisData.
            Me.chkInvert.Text = "Date axis?"
        Else
            'not the x axis then
            Me.btnAxisMaxDateSelect.Visible = False
            Me.btnAxisMinDateSelect.Visible = False
            Me.txtAxisMax.Text = CStr(mAxis.Max)
            Me.txtAxisMin.Text = CStr(mAxis.Min)
            Me.txtAxisTicks.Text = CStr(mAxis.NumTicks)
            Me.txtAxisLabels.Text = CStr(mAxis.NumLabels)
            Me.lblAxisTicks.Text = "Ticks"
            Me.lblAxisLabels.Text = "Labels"
            'invert is available for y axes
            Me.chkInvert.Visible = True
            ' Re-enables the box that the X-axis branch may have disabled for series without date
            ' data.
            Me.chkInvert.Enabled = True
            Me.chkInvert.Checked = CBool(mAxis.Invert)
            Me.chkInvert.Text = "Invert axis?"
        End If

        'axis options
        Me.txtAxisTitle.Text = CStr(mAxis.AxisTitle)
        ' These options are shared by all three axes, so they are loaded after either branch.
        Me.chkAxisAutoTicks.Checked = CBool(mAxis.AutoTicks)
        Me.chkAxisTitleFontAuto.Checked = CBool(mAxis.TitleAutoFont)
        Me.chkLabelFontAuto.Checked = CBool(mAxis.LabelAutoFont)
    End Sub

    ''' <summary>
    ''' transfer axis data to graph
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetFormToAxisData()
        ' The mode is taken from the axis's stored DateAxis, not from chkInvert. The text boxes
        ' are therefore read in the format they were loaded in, even when the box has just been
        ' toggled.
        Dim dateAxis As Boolean = False

        If mAxis.GetType Is mGraph.XAxis.GetType Then
            If CBool(mAxis.DateAxis) Then
                dateAxis = True
            End If
        End If

        ' Saved before the Try, so it is kept even when parsing the numbers below fails.
        mAxis.AutoAxis = Me.chkAxisAuto.Checked

        ' Only InvalidCastException is caught; it stops at the first bad box, and the font and
        ' title options after End Try are still saved.
        Try
            If dateAxis Then
                ' Text that IsDate rejects leaves Max or Min unchanged instead of raising.
                If IsDate(Me.txtAxisMax.Text) Then
                    ' Converts back to an OLE Automation number. For example, "31-Dec-1899 12:00"
                    ' becomes 1.5.
                    mAxis.Max = CDate(Me.txtAxisMax.Text).ToOADate
                End If
                If IsDate(Me.txtAxisMin.Text) Then
                    mAxis.Min = CDate(Me.txtAxisMin.Text).ToOADate
                End If
                'set tick types
                If Me.chkAxisAutoTicks.Checked Then
                    mAxis.AutoTicks = True
                Else
                    mAxis.AutoTicks = False
                    ' CInt raises InvalidCastException on non-numeric text, which the Catch below
                    ' reports; a bad ticks entry also leaves LabelEvery unsaved.
                    mAxis.TickEvery = CInt(Me.txtAxisTicks.Text)
                    mAxis.LabelEvery = CInt(Me.txtAxisLabels.Text)
                End If

            Else
                ' CDbl and CInt raise InvalidCastException on text that is not a number. It is
                ' reported below, and that box and the ones after it are not saved. CInt rounds to
                ' even, so "2.5" gives 2 and "3.5" gives 4.
                mAxis.Max = CDbl(Me.txtAxisMax.Text)
                mAxis.Min = CDbl(Me.txtAxisMin.Text)
                If Me.chkAxisAutoTicks.Checked Then
                    mAxis.AutoTicks = True
                Else
                    mAxis.AutoTicks = False
                    mAxis.NumTicks = CInt(Me.txtAxisTicks.Text)
                    mAxis.NumLabels = CInt(Me.txtAxisLabels.Text)
                End If

                'invert
                If mAxis.GetType Is mGraph.Y1Axis.GetType Then
                    ' Compares runtime types only, so this matches any axis whose type is the same
                    ' as Y1Axis's.
                    mAxis.Invert = Me.chkInvert.Checked
                End If
            End If
        Catch ex As InvalidCastException
            ' The message is shown, and the dialog carries on with the values saved so far.
            MessageBox.Show(ex.Message, Me.Text)
        End Try

        'set axis options
        mAxis.AxisTitle = Me.txtAxisTitle.Text
        mAxis.TitleAutoFont = Me.chkAxisTitleFontAuto.Checked
        mAxis.LabelAutoFont = Me.chkLabelFontAuto.Checked

        'date axis
        If mAxis.GetType Is mGraph.XAxis.GetType Then
            ' Written last, so a toggled date-axis box only changes how the axis is read and shown
            ' on the next load.
            mAxis.DateAxis = Me.chkInvert.Checked
        End If
    End Sub

#End Region

#Region "declarations"

    ''' <summary>
    ''' The graph being edited. Graph-level fields reach it on OK, but font buttons and the series
    ''' and axis handlers write into it while the dialog is open.
    ''' </summary>
    Private mGraph As cGraph
    Private mCancelled As Boolean
    ''' <summary>
    ''' The series currently shown in the series controls, or Nothing before the first selection or
    ''' when the graph has no series.
    ''' </summary>
    Private mGraphSeries As cGraphSeries
    ''' <summary>
    ''' Holds an X or Y axis object and is accessed late-bound, so its members are resolved at run
    ''' time.
    ''' </summary>
    Private mAxis As Object
    ''' <summary>
    ''' True while controls are being filled from data, so that change events do not write the form
    ''' back into the graph.
    ''' </summary>
    Private mInitialising As Boolean

#End Region

#Region "windows controls"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.  DO NOT modify
        'the following line of code using the code editor.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Saves the form into the graph before clearing mCancelled and closing, so LoadForm reports
    ''' success only after the data has been saved.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'get data back from form
        Me.GetFormToData()
        mCancelled = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only flags the result. Changes already written into mGraph by the font buttons or by
    ''' switching series or axes are not undone here.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        mCancelled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' some graph feature selected from combo on form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboGraphSeries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGraphSeries.SelectedIndexChanged
        ' The new index is read first, while mGraphSeries still refers to the series being left,
        ' so that series' edits are saved before the switch.
        Dim selected As Integer = Me.cboGraphSeries.SelectedIndex
        'set current settings into series object
        If Not mGraphSeries Is Nothing Then
            Me.GetFormToSeriesData()
        End If

        ' SelectedIndex is -1 when the list is emptied or nothing is selected; then the form keeps
        ' its current series values.
        If selected >= 0 Then
            'get the series object with this index
            mGraphSeries = mGraph.GraphSeries(selected)
            'get series data from new series object
            Me.GetSeriesDataToForm()
        End If
    End Sub

    ''' <summary>
    ''' Opens at the current colour, and only OK changes it. The picture box BackColor is the value
    ''' GetFormToSeriesData later reads.
    ''' </summary>
    Private Sub pbSymbolFillColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSymbolFillColour.Click
        Dim dlg As New ColorDialog
        dlg.AnyColor = True
        dlg.Color = Me.pbSymbolFillColour.BackColor
        dlg.AllowFullOpen = True
        dlg.FullOpen = False
        dlg.SolidColorOnly = False
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.pbSymbolFillColour.BackColor = dlg.Color
        End If
    End Sub

    ''' <summary>
    ''' Reports the same flag LoadForm uses for its return value; it is True until OK is pressed.
    ''' </summary>
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return mCancelled
        End Get
    End Property

    ''' <summary>
    ''' Returns the graph held by the form, including any edits made through this dialog.
    ''' </summary>
    Public ReadOnly Property EditedGraph() As cGraph
        Get
            Return mGraph
        End Get
    End Property

    ''' <summary>
    ''' Saves the form into the axis being left and stores that object back into the matching slot
    ''' of mGraph, then loads the newly selected axis.
    ''' </summary>
    Private Sub cboAxis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAxis.SelectedIndexChanged
        Dim selection As Integer = Me.cboAxis.SelectedIndex

        If Not mAxis Is Nothing Then
            'get axis data from form
            Me.GetFormToAxisData()
            'and copy back into mGraph
            If mAxis.GetType Is mGraph.XAxis.GetType Then
                ' The X axis is matched by runtime type. The Y axes are told apart by AxisPosition
                ' because they share the same handling.
                mGraph.XAxis = CType(mAxis, cXAxis)
            ElseIf mAxis.AxisPosition = YAxisSetting.Y1 Then
                mGraph.Y1Axis = CType(mAxis, cYAxis)
            ElseIf mAxis.AxisPosition = YAxisSetting.Y2 Then
                mGraph.Y2Axis = CType(mAxis, cYAxis)
            End If
        End If

        ' Nothing is selected when the list is cleared; then no new axis is loaded and mAxis keeps
        ' the one just saved.
        If Not Me.cboAxis.SelectedItem Is Nothing Then
            'get data for new axis from mGraph
            If selection = 0 Then
                mAxis = mGraph.XAxis
            ElseIf selection = 1 Then
                mAxis = mGraph.Y1Axis
            ElseIf selection = 2 Then
                mAxis = mGraph.Y2Axis
            End If
            'then copy to form; setting chkInvert while loading must not save the form into the axis
            mInitialising = True
            Me.GetAxisDataToForm()
            mInitialising = False
        End If
    End Sub

    ''' <summary>
    ''' Min and Max are only editable when the axis is not automatic. This handler also runs when
    ''' GetAxisDataToForm sets the box, so each loaded axis gets the right enabling.
    ''' </summary>
    Private Sub chkAxisAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAxisAuto.CheckedChanged
        'Enable or disable lblAxisMin and lblAxisMax and
        'corresponding textboxes

        If Me.chkAxisAuto.Checked Then
            Me.lblAxisMax.Enabled = False
            Me.txtAxisMax.Enabled = False
            Me.lblAxisMin.Enabled = False
            Me.txtAxisMin.Enabled = False
        Else
            Me.lblAxisMax.Enabled = True
            Me.txtAxisMax.Enabled = True
            Me.lblAxisMin.Enabled = True
            Me.txtAxisMin.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The labels box follows the ticks box because both count fields are saved only when automatic
    ''' ticks are off.
    ''' </summary>
    Private Sub chkAxisAutoTicks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAxisAutoTicks.CheckedChanged
        'Enable or disable lblAxisTicks and corresponding textboxes
        If Me.chkAxisAutoTicks.Checked Then
            Me.lblAxisTicks.Enabled = False
            Me.txtAxisTicks.Enabled = False
            Me.txtAxisLabels.Enabled = False
        Else
            Me.lblAxisTicks.Enabled = True
            Me.txtAxisTicks.Enabled = True
            Me.txtAxisLabels.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables every symbol control together with chkShowSymbols, so symbol settings
    ''' can only be edited while symbols are shown.
    ''' </summary>
    Private Sub chkShowSymbols_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowSymbols.CheckedChanged
        'Enable or disable the controls from lblSymbolStyle to nudSymbolSize
        If Me.chkShowSymbols.Checked Then
            Me.lblSymbolStyle.Enabled = True
            Me.cboSymbolStyle.Enabled = True
            Me.lblSymbolLineColour.Enabled = True
            Me.pbSymbolLineColour.Enabled = True
            Me.lblSymbolLineWidth.Enabled = True
            Me.nudSymbolLineWidth.Enabled = True
            Me.lblSymbolFillColour.Enabled = True
            Me.pbSymbolFillColour.Enabled = True
            Me.lblSymbolSize.Enabled = True
            Me.nudSymbolSize.Enabled = True
        Else
            Me.lblSymbolStyle.Enabled = False
            Me.cboSymbolStyle.Enabled = False
            Me.lblSymbolLineColour.Enabled = False
            Me.pbSymbolLineColour.Enabled = False
            Me.lblSymbolLineWidth.Enabled = False
            Me.nudSymbolLineWidth.Enabled = False
            Me.lblSymbolFillColour.Enabled = False
            Me.pbSymbolFillColour.Enabled = False
            Me.lblSymbolSize.Enabled = False
            Me.nudSymbolSize.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables every line control together with chkShowLines, so line settings can only
    ''' be edited while lines are shown.
    ''' </summary>
    Private Sub chkShowLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowLines.CheckedChanged
        'Enable or disable the controls from lblLineStyle to nudLineWidth
        If Me.chkShowLines.Checked Then
            Me.lblLineStyle.Enabled = True
            Me.cboLineStyle.Enabled = True
            Me.lblLineColour.Enabled = True
            Me.pbLineColour.Enabled = True
            Me.lblLineWidth.Enabled = True
            Me.nudLineWidth.Enabled = True
        Else
            Me.lblLineStyle.Enabled = False
            Me.cboLineStyle.Enabled = False
            Me.lblLineColour.Enabled = False
            Me.pbLineColour.Enabled = False
            Me.lblLineWidth.Enabled = False
            Me.nudLineWidth.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the fill colour: only OK changes the picture box, which GetFormToSeriesData
    ''' reads.
    ''' </summary>
    Private Sub pbSymbolLineColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSymbolLineColour.Click
        Dim dlg As New ColorDialog
        dlg.AnyColor = True
        dlg.Color = Me.pbSymbolLineColour.BackColor
        dlg.AllowFullOpen = True
        dlg.FullOpen = False
        dlg.SolidColorOnly = False
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.pbSymbolLineColour.BackColor = dlg.Color
        End If
    End Sub

    ''' <summary>
    ''' The chosen colour is held in pbLineColour until GetFormToSeriesData copies it to LineColour.
    ''' </summary>
    Private Sub pbLineColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLineColour.Click
        Dim dlg As New ColorDialog
        dlg.AnyColor = True
        dlg.Color = Me.pbLineColour.BackColor
        dlg.AllowFullOpen = True
        dlg.FullOpen = False
        dlg.SolidColorOnly = False
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.pbLineColour.BackColor = dlg.Color
        End If
    End Sub

    ''' <summary>
    ''' Writes the font straight into mGraph, not through a control, so the change happens at once
    ''' rather than on OK.
    ''' </summary>
    Private Sub btnTitleFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTitleFont.Click
        Dim dlg As New FontDialog

        dlg.Font = mGraph.GraphTitleFont
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mGraph.GraphTitleFont = dlg.Font
        End If
    End Sub

    Private Sub btnSubtitleFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubtitleFont.Click
        Dim dlg As New FontDialog

        dlg.Font = mGraph.GraphSubTitleFont
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mGraph.GraphSubTitleFont = dlg.Font
        End If
    End Sub

    ''' <summary>
    ''' Writes to mAxis at once, so the font applies to whichever axis is currently selected.
    ''' </summary>
    Private Sub btnAxisTitleFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAxisTitleFont.Click
        Dim dlg As New FontDialog

        dlg.Font = mAxis.TitleFont
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mAxis.TitleFont = dlg.Font
        End If
    End Sub

    Private Sub btnAxisTickFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dlg As New FontDialog

        dlg.Font = mAxis.LabelFont
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mAxis.LabelFont = dlg.Font
        End If
    End Sub

    ''' <summary>
    ''' A transparent fill makes the fill colour picker irrelevant, so it is disabled while the box
    ''' is checked.
    ''' </summary>
    Private Sub chkTransparent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTransparent.CheckedChanged
        If Me.chkTransparent.Checked Then
            Me.pbSymbolFillColour.Enabled = False
            Me.lblSymbolFillColour.Enabled = False
        Else
            Me.pbSymbolFillColour.Enabled = True
            Me.lblSymbolFillColour.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Acts only on the X axis, where the box is the date-axis switch; on Y axes the invert value
    ''' waits for GetFormToAxisData.
    ''' </summary>
    Private Sub chkInvert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvert.CheckedChanged
        If mAxis.GetType Is mGraph.XAxis.GetType Then
            'changing date axis
            'date axis assumes an auto axis - this will set
            'appropriate maxima and minima
            If Not mInitialising Then
                ' Order matters. The form is saved first, in the old mode, and the new DateAxis is
                ' written last. Then the axis is forced to automatic, so
                ' CalculateXAxisMaxMinAndTicks can choose limits suited to the new mode before the
                ' form is reloaded in that mode's format.
                Me.GetFormToAxisData()
                mAxis.AutoAxis = True
                mGraph.CalculateXAxisMaxMinAndTicks()
                ' Reloading sets chkInvert.Checked to the value it already has, so this handler is
                ' not raised again.
                Me.GetAxisDataToForm()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A manual font is only chosen when automatic sizing is off, so the button is enabled only
    ''' then.
    ''' </summary>
    Private Sub chkAxisTitleFontAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAxisTitleFontAuto.CheckedChanged
        If Me.chkAxisTitleFontAuto.Checked Then
            Me.btnAxisTitleFont.Enabled = False
        Else
            Me.btnAxisTitleFont.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The label font button is enabled only when automatic label fonts are off.
    ''' </summary>
    Private Sub chkLabelFontAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLabelFontAuto.CheckedChanged
        If Me.chkLabelFontAuto.Checked Then
            Me.btnAxisLabelFont.Enabled = False
        Else
            Me.btnAxisLabelFont.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The graph title font button is enabled only when automatic title fonts are off.
    ''' </summary>
    Private Sub chkGraphTitleFontAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGraphTitleFontAuto.CheckedChanged
        If Me.chkGraphTitleFontAuto.Checked Then
            Me.btnTitleFont.Enabled = False
        Else
            Me.btnTitleFont.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The subtitle font button is enabled only when automatic subtitle fonts are off.
    ''' </summary>
    Private Sub chkGraphSubTitleFontAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGraphSubTitleFontAuto.CheckedChanged
        If Me.chkGraphSubTitleFontAuto.Checked Then
            Me.btnSubtitleFont.Enabled = False
        Else
            Me.btnSubtitleFont.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Writes LabelFont on the current axis at once, not on OK.
    ''' </summary>
    Private Sub btnAxisLabelFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAxisLabelFont.Click
        Dim dlg As New FontDialog

        dlg.Font = mAxis.LabelFont
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mAxis.LabelFont = dlg.Font
        End If
    End Sub

    ''' <summary>
    ''' The legend font is rebuilt at the stored maximum size, so the dialog opens at that size; the
    ''' chosen size then becomes the new maximum. For example, an 8pt font with a maximum of 12
    ''' opens at 12, and picking 10 sets both to 10. The rebuild happens even if the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub btnLegendFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLegendFont.Click
        Dim dlg As New FontDialog

        'set maximum font size
        mGraph.LegendFont = New Font(mGraph.LegendFont.FontFamily, mGraph.LegendMaximumFontSize, mGraph.LegendFont.Style)
        'and font to be shown in dialog
        dlg.Font = mGraph.LegendFont
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'font may be resized internally
            mGraph.LegendFont = dlg.Font
            'but set max font size from this selection
            mGraph.LegendMaximumFontSize = dlg.Font.Size
        End If
    End Sub

    Private Sub btnAxisMaxDateSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAxisMaxDateSelect.Click
        Dim selectedDateTime As Date
        'use frmDateTimeSelect to get data
        If IsDate(Me.txtAxisMax.Text) Then
            ' If the box does not hold a date, selectedDateTime keeps the Date default value.
            selectedDateTime = CDate(Me.txtAxisMax.Text)
        End If
        Dim dlg As New frmDateTimeSelect
        ' Centres the picker on the button's position. For example, a button Left of 300 and a
        ' dialog Width of 200 give Left 200.
        dlg.Left = CInt(Me.btnAxisMaxDateSelect.Left - dlg.Width / 2)
        dlg.Top = CInt(Me.btnAxisMaxDateSelect.Top - dlg.Height / 2)
        If dlg.LoadForm(selectedDateTime) Then
            Dim dateformatstring As String
            ' Uses the same two formats as GetAxisDataToForm, so the text can be parsed by IsDate
            ' and CDate when the form is saved.
            If mAxis.DateScale = XAxisDateScale.Hours Then
                dateformatstring = "dd-MMM-yyyy HH:mm"
            Else
                dateformatstring = "dd-MMM-yyyy"
            End If
            Me.txtAxisMax.Text = Format(selectedDateTime, dateformatstring)

        End If
    End Sub

    ''' <summary>
    ''' Same flow as the maximum button, applied to txtAxisMin.
    ''' </summary>
    Private Sub btnAxisMinDateSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAxisMinDateSelect.Click
        Dim selectedDateTime As Date
        'use frmDateTimeSelect to get data
        If IsDate(Me.txtAxisMin.Text) Then
            selectedDateTime = CDate(Me.txtAxisMin.Text)
        End If
        Dim dlg As New frmDateTimeSelect
        dlg.Left = CInt(Me.btnAxisMinDateSelect.Left - dlg.Width / 2)
        dlg.Top = CInt(Me.btnAxisMinDateSelect.Top - dlg.Height / 2)
        If dlg.LoadForm(selectedDateTime) Then
            Dim dateformatstring As String
            If mAxis.DateScale = XAxisDateScale.Hours Then
                dateformatstring = "dd-MMM-yyyy HH:mm"
            Else
                dateformatstring = "dd-MMM-yyyy"
            End If
            Me.txtAxisMin.Text = Format(selectedDateTime, dateformatstring)

        End If
    End Sub

    ''' <summary>
    ''' The chosen colour stays in the picture box until GetFormToData copies it to
    ''' BackgroundColour.
    ''' </summary>
    Private Sub pbGraphBackgroundColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbGraphBackgroundColour.Click
        Dim dlg As New ColorDialog
        dlg.AnyColor = True
        dlg.Color = Me.pbGraphBackgroundColour.BackColor
        dlg.AllowFullOpen = True
        dlg.FullOpen = False
        dlg.SolidColorOnly = False
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.pbGraphBackgroundColour.BackColor = dlg.Color
        End If
    End Sub

#End Region

End Class
