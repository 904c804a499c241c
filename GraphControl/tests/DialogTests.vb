Imports Xunit

' WinForms runs on one thread: the test classes take turns.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the graph's dialogs as a user would: each test attaches a handler to a form's Shown
''' event, sets controls found by name, presses OK or Cancel, and then checks what LoadForm wrote
''' back into the graph. Because ShowDialog blocks the caller, nested modal dialogs (date picker,
''' colour and font dialogs, message box) are answered by WinForms timers that poll
''' Application.OpenForms from inside the dialog's message loop. The constructor builds a graph with
''' two three-point series on a numeric X axis and computes its automatic axes before any form reads
''' them.
''' </summary>
Public Class DialogTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts from its own freshly built
    ''' graph.
    ''' </summary>
    Private ReadOnly mGraph As New cGraph

    Public Sub New()
        ' The graph gets its drawing surface before series are added or axes calculated.
        mGraph.Initialise(New Bitmap(600, 400))
        mGraph.XAxis.DateAxis = False
        For Each s In {cGraphTests.Series("Red", Color.Red, {0, 24, 48}, {1, 3, 2}), cGraphTests.Series("Blue", Color.Blue, {0, 24, 48}, {2, 1, 4})}
            ' Marks the data as dated so the date X axis can be switched on later by the options
            ' form or the date test.
            s.HasDateData = True
            mGraph.GraphSeries.Add(s)
        Next
        ' Fills in the automatic axis ranges and ticks from both series, so the forms open on
        ' computed values.
        mGraph.CalculateAutoInfo()
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        ' The search goes through nested containers (second argument True) and takes the first
        ' match; a missing name gives an empty array and indexing it throws.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Picks the date in the next frmDateTimeSelect and presses OK, or Cancel when there is no date.</summary>
    Private Shared Function AnswerDateTimeSelect(ByVal picked As Date?) As Timer
        ' A Tick handler runs on the UI thread while the modal dialog pumps messages, which is
        ' what lets it answer a dialog that ShowDialog is blocking on.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.OfType(Of frmDateTimeSelect).FirstOrDefault(Function(f) f.Visible)
                ' Ticks before the picker is visible simply return, so polling goes on until the
                ' dialog appears.
                If dialog Is Nothing Then Return
                ' Stopped before answering so later ticks cannot answer the same or a following
                ' dialog a second time.
                timer.Stop()
                If picked.HasValue Then
                    Find(Of DateTimePicker)(dialog, "dtpDateTime").Value = picked.Value
                    Find(Of Button)(dialog, "btnOK").PerformClick()
                Else
                    ' Cancel leaves the caller's date unchanged, because LoadForm copies the
                    ' picker value back only after OK.
                    Find(Of Button)(dialog, "btnCancel").PerformClick()
                End If
            End Sub
        timer.Start()
        ' Returned so the caller can dispose it with Using once the button click that opened the
        ' dialog has returned.
        Return timer
    End Function

    <Fact>
    Public Sub GraphOptionsWritesBackTheEditedSettingsOnOK()
        ' Assigned inside the Shown handler and read only after LoadForm returns, which happens
        ' once the form has closed.
        Dim dateText, numberText As String
        ' Captured before editing, to show that fields nobody touched keep their values.
        Dim xTitle = mGraph.XAxis.AxisTitle, y1Labels = mGraph.Y1Axis.NumLabels
        Dim options As New frmGraphOptions
        AddHandler options.Shown,
            Sub()
                Find(Of TextBox)(options, "txtTitle").Text = "New title"
                Find(Of TextBox)(options, "txtSubtitle").Text = "New subtitle"
                Find(Of PictureBox)(options, "pbGraphBackgroundColour").BackColor = Color.LightYellow
                Find(Of CheckBox)(options, "chkGraphBorder").Checked = False
                Find(Of CheckBox)(options, "chkLegendAtSide").Checked = True
                Find(Of CheckBox)(options, "chkLegendBorder").Checked = True

                Find(Of ComboBox)(options, "cboSeriesStyle").SelectedItem = SeriesStyle.Bar
                Find(Of NumericUpDown)(options, "nudLineWidth").Value = 2.5D
                Find(Of ComboBox)(options, "cboLineStyle").SelectedItem = Drawing2D.DashStyle.Dash
                Find(Of CheckBox)(options, "chkShowSymbols").Checked = True
                Find(Of CheckBox)(options, "chkTransparent").Checked = True
                ' The edits above apply to the first series; switching to the second series and
                ' renaming it must keep them, as the assertions on series 0 and 1 check.
                Find(Of ComboBox)(options, "cboGraphSeries").SelectedIndex = 1
                Find(Of TextBox)(options, "txtSeriesName").Text = "Renamed"

                ' The chkInvert box is held as dateAxis; with the X axis selected, checking it
                ' shows Max as a date and unchecking it as a number.
                Dim dateAxis = Find(Of CheckBox)(options, "chkInvert")
                dateAxis.Checked = True
                dateText = Find(Of TextBox)(options, "txtAxisMax").Text
                dateAxis.Checked = False
                numberText = Find(Of TextBox)(options, "txtAxisMax").Text
                ' Left checked, so the X axis ends as a date axis.
                dateAxis.Checked = True

                ' Index 1 is the Y1 axis and index 2 the Y2 axis, matching the assertions below.
                Find(Of ComboBox)(options, "cboAxis").SelectedIndex = 1
                ' Automatic range and ticks are turned off so the typed Max, Min and tick count
                ' are kept rather than recalculated.
                Find(Of CheckBox)(options, "chkAxisAuto").Checked = False
                Find(Of TextBox)(options, "txtAxisMax").Text = "100"
                Find(Of TextBox)(options, "txtAxisMin").Text = "-10"
                Find(Of CheckBox)(options, "chkAxisAutoTicks").Checked = False
                Find(Of TextBox)(options, "txtAxisTicks").Text = "12"
                Find(Of TextBox)(options, "txtAxisTitle").Text = "Y1 title"
                Find(Of CheckBox)(options, "chkInvert").Checked = True
                Find(Of ComboBox)(options, "cboAxis").SelectedIndex = 2
                Find(Of TextBox)(options, "txtAxisTitle").Text = "Y2 title"
                ' back to the date X axis from a Y axis that is not inverted
                Find(Of ComboBox)(options, "cboAxis").SelectedIndex = 0
                Find(Of Button)(options, "btnOK").PerformClick()
            End Sub

        ' True means the form closed through OK and copied its settings into the graph.
        Assert.True(options.LoadForm(mGraph))

        Assert.Equal({"New title", "New subtitle"}, {mGraph.GraphTitle, mGraph.GraphSubTitle})
        Assert.Equal(Color.LightYellow, mGraph.BackgroundColour)
        Assert.Equal({False, True, True}, {mGraph.GraphBorder, mGraph.LegendAtSide, mGraph.LegendBorder})
        Dim first = mGraph.GraphSeries(0)
        Assert.Equal(SeriesStyle.Bar, first.SeriesDrawStyle)
        Assert.Equal(2.5F, first.LineWidth)
        Assert.Equal(Drawing2D.DashStyle.Dash, first.SeriesLineStyle)
        Assert.True(first.ShowSymbols)
        ' The transparent check box maps to a transparent symbol fill, not to the line colour.
        Assert.Equal(Color.Transparent, first.SymbolFillColour)
        Assert.Equal("Renamed", mGraph.GraphSeries(1).SeriesName)

        ' the first series is now a bar series, whose largest X counts one day further
        Assert.Equal("04-Jan-2020 00:00", dateText)
        Assert.Equal("50", numberText)
        Assert.True(mGraph.XAxis.DateAxis)
        ' The stored Max is the start of 4 January 2020 as an OLE Automation date, the same
        ' instant the text box showed.
        Assert.Equal(New Date(2020, 1, 4).ToOADate(), mGraph.XAxis.Max)
        Assert.Equal({False, False, True}, {mGraph.Y1Axis.AutoAxis, mGraph.Y1Axis.AutoTicks, mGraph.Y1Axis.Invert})
        ' NumLabels was never edited, so it must still equal the value captured before the form
        ' opened.
        Assert.Equal({100.0, -10, 12, y1Labels}, {mGraph.Y1Axis.Max, mGraph.Y1Axis.Min, mGraph.Y1Axis.NumTicks, mGraph.Y1Axis.NumLabels})
        Assert.Equal({xTitle, "Y1 title", "Y2 title"}, {mGraph.XAxis.AxisTitle, mGraph.Y1Axis.AxisTitle, mGraph.Y2Axis.AxisTitle})
    End Sub

    Private Shared Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        ' Depth first, with each control placed before its own children, so dialog buttons nested
        ' in panels are found.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) Descendants(c).Prepend(c))
    End Function

    ''' <summary>Presses OK in the next colour or font dialog, after the setup, and hands the dialog on.</summary>
    Private Shared Function AnswerCommonDialog(ByVal setup As Action(Of CommonDialog), ByVal answered As List(Of CommonDialog)) As Timer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' The most recently opened visible form other than the options form is taken as
                ' the colour or font dialog window.
                Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso TypeOf f IsNot frmGraphOptions)
                If dialog Is Nothing Then Return
                timer.Stop()
                ' Reads the window's non-public instance field named owner to reach the
                ' CommonDialog behind it; if no such field exists GetField returns Nothing and the
                ' call throws.
                Dim owner = CType(dialog.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), CommonDialog)
                ' The setup runs before OK, so a value it sets, such as the colour, is what the
                ' dialog returns.
                setup(owner)
                answered.Add(owner)
                ' The button is matched by its text, so this expects the dialog to show an English
                ' OK button.
                Descendants(dialog).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            End Sub
        timer.Start()
        Return timer
    End Function

    <Fact>
    Public Sub FontsAndColoursComeFromTheirDialogs()
        Dim answered As New List(Of CommonDialog)
        Dim options As New frmGraphOptions
        AddHandler options.Shown,
            Sub()
                Using AnswerCommonDialog(Sub(d) CType(d, ColorDialog).Color = Color.Red, answered)
                    ' PictureBox has no PerformClick, so the protected OnClick is invoked by
                    ' reflection to raise Click as a mouse click would.
                    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of PictureBox)(options, "pbLineColour"), {EventArgs.Empty})
                End Using
                Find(Of CheckBox)(options, "chkGraphTitleFontAuto").Checked = False
                ' A setup that does nothing returns the font the dialog opened with.
                Using AnswerCommonDialog(Sub(d) Return, answered)
                    Find(Of Button)(options, "btnTitleFont").PerformClick()
                End Using
                Find(Of Button)(options, "btnOK").PerformClick()
            End Sub

        Assert.True(options.LoadForm(mGraph))

        Assert.Equal(Color.Red.ToArgb(), mGraph.GraphSeries(0).LineColour.ToArgb())
        Assert.False(mGraph.GraphTitleAutoFont)
        ' answered holds the colour dialog first and the font dialog second, so index 1 is the
        ' font dialog whose font the graph must now use.
        Assert.Equal(CType(answered(1), FontDialog).Font, mGraph.GraphTitleFont)
    End Sub

    <Fact>
    Public Sub GraphOptionsKeepsTheGraphOnCancel()
        ' A known title set before opening gives Cancel something to preserve.
        mGraph.GraphTitle = "Title"
        Dim options As New frmGraphOptions
        AddHandler options.Shown,
            Sub()
                Find(Of TextBox)(options, "txtTitle").Text = "New title"
                Find(Of Button)(options, "btnCancel").PerformClick()
            End Sub
        ' False means Cancel; the new text typed into txtTitle must not reach the graph.
        Assert.False(options.LoadForm(mGraph))
        Assert.Equal("Title", mGraph.GraphTitle)
    End Sub

    <Fact>
    Public Sub GraphOptionsReportsAnAxisBoxThatHoldsNoNumber()
        ' a graph with no series
        Dim empty As New cGraph
        empty.Initialise(New Bitmap(600, 400))
        ' Y1's Max is saved so the test can show that the rejected text changes nothing.
        Dim max = empty.Y1Axis.Max
        Dim reported As New List(Of String)
        Dim options As New frmGraphOptions
        AddHandler options.Shown,
            Sub()
                Find(Of ComboBox)(options, "cboAxis").SelectedIndex = 1
                Find(Of CheckBox)(options, "chkAxisAuto").Checked = False
                Find(Of TextBox)(options, "txtAxisMax").Text = "ten"
                ' The timer must run before OK is pressed, because the message box it closes is
                ' modal and PerformClick does not return until it goes.
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        Dim message = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f IsNot options)
                        If message Is Nothing Then Return
                        timer.Stop()
                        ' The caption of the message box is recorded; the assertion expects the
                        ' form's own title there.
                        reported.Add(message.Text)
                        message.Close()
                    End Sub
                timer.Start()
                Find(Of Button)(options, "btnOK").PerformClick()
                ' Disposed once PerformClick has returned, that is, after the message box was
                ' closed.
                timer.Dispose()
            End Sub

        ' The form still closes through OK: the unchecked Auto box is stored, while the text that
        ' is not a number leaves Max unchanged.
        Assert.True(options.LoadForm(empty))

        Assert.Equal({"Graph Options"}, reported)
        Assert.False(empty.Y1Axis.AutoAxis)
        Assert.Equal(max, empty.Y1Axis.Max)
    End Sub

    <Fact>
    Public Sub DateButtonsPutThePickedDateIntoMinAndMax()
        mGraph.XAxis.DateAxis = True
        ' Recalculated with the date axis on, so X Min and Max hold dates before the form opens.
        mGraph.CalculateAutoInfo()
        Dim picked As New Date(2020, 1, 2, 6, 0, 0)
        Dim options As New frmGraphOptions
        AddHandler options.Shown,
            Sub()
                Find(Of CheckBox)(options, "chkAxisAuto").Checked = False
                Using AnswerDateTimeSelect(picked)
                    Find(Of Button)(options, "btnAxisMinDateSelect").PerformClick()
                End Using
                ' Cancelling the Max picker keeps the Max the graph had already computed.
                Using AnswerDateTimeSelect(Nothing)
                    Find(Of Button)(options, "btnAxisMaxDateSelect").PerformClick()
                End Using
                Find(Of Button)(options, "btnOK").PerformClick()
            End Sub

        Assert.True(options.LoadForm(mGraph))

        ' The range from 06:00 on 2 January to midnight on 3 January spans 0.75 days, which is
        ' within three days, so the scale is Hours.
        Assert.Equal(XAxisDateScale.Hours, mGraph.XAxis.DateScale)
        Assert.Equal(picked.ToOADate(), mGraph.XAxis.Min)
        Assert.Equal(New Date(2020, 1, 3).ToOADate(), mGraph.XAxis.Max)
    End Sub

    <Fact>
    Public Sub LegendDrawsEachPlottedSeries()
        ' The red series is hidden, so only blue may appear in the legend image.
        mGraph.GraphSeries(0).PlotSeries = False
        Dim legend As New frmLegend
        legend.LoadForm(mGraph)
        Dim image = CType(Find(Of PictureBox)(legend, "PictureBox1").Image, Bitmap)
        Dim all As New Rectangle(0, 0, image.Width, image.Height)
        ' More than 20 blue pixels is taken as evidence that the blue series' entry was drawn.
        Assert.True(cGraphTests.CountColour(image, Color.Blue, all) > 20)
        Assert.Equal(0, cGraphTests.CountColour(image, Color.Red, all))
    End Sub
End Class
