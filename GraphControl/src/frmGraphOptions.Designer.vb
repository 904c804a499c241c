<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtSubtitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnTitleFont As System.Windows.Forms.Button
    Friend WithEvents btnSubtitleFont As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSeriesName As System.Windows.Forms.TextBox
    Friend WithEvents chkShowSymbols As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowLines As System.Windows.Forms.CheckBox
    Friend WithEvents cboLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cboSymbolStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboSeriesStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cboGraphSeries As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents nudLineWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbLineColour As System.Windows.Forms.PictureBox
    Friend WithEvents txtAxisTitle As System.Windows.Forms.TextBox
    Friend WithEvents chkAxisAuto As System.Windows.Forms.CheckBox
    Friend WithEvents txtAxisTicks As System.Windows.Forms.TextBox
    Friend WithEvents txtAxisMin As System.Windows.Forms.TextBox
    Friend WithEvents txtAxisMax As System.Windows.Forms.TextBox
    Friend WithEvents cboAxis As System.Windows.Forms.ComboBox
    Friend WithEvents btnAxisTitleFont As System.Windows.Forms.Button
    Friend WithEvents chkAxisAutoTicks As System.Windows.Forms.CheckBox
    Friend WithEvents lblAxisTicks As System.Windows.Forms.Label
    Friend WithEvents lblAxisMin As System.Windows.Forms.Label
    Friend WithEvents lblAxisMax As System.Windows.Forms.Label
    Friend WithEvents nudSymbolLineWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbSymbolLineColour As System.Windows.Forms.PictureBox
    Friend WithEvents lblLineStyle As System.Windows.Forms.Label
    Friend WithEvents lblSymbolStyle As System.Windows.Forms.Label
    Friend WithEvents lblLineWidth As System.Windows.Forms.Label
    Friend WithEvents lblLineColour As System.Windows.Forms.Label
    Friend WithEvents lblSymbolLineWidth As System.Windows.Forms.Label
    Friend WithEvents lblSymbolLineColour As System.Windows.Forms.Label
    Friend WithEvents nudSymbolSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbSymbolFillColour As System.Windows.Forms.PictureBox
    Friend WithEvents lblSymbolSize As System.Windows.Forms.Label
    Friend WithEvents lblSymbolFillColour As System.Windows.Forms.Label
    Friend WithEvents chkTransparent As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvert As System.Windows.Forms.CheckBox
    Friend WithEvents btnAxisLabelFont As System.Windows.Forms.Button
    Friend WithEvents txtAxisLabels As System.Windows.Forms.TextBox
    Friend WithEvents lblAxisLabels As System.Windows.Forms.Label
    Friend WithEvents btnAxisMinDateSelect As System.Windows.Forms.Button
    Friend WithEvents btnAxisMaxDateSelect As System.Windows.Forms.Button
    Friend WithEvents chkAxisTitleFontAuto As System.Windows.Forms.CheckBox
    Friend WithEvents chkLabelFontAuto As System.Windows.Forms.CheckBox
    Friend WithEvents chkGraphSubTitleFontAuto As System.Windows.Forms.CheckBox
    Friend WithEvents chkGraphTitleFontAuto As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkGraphBorder As System.Windows.Forms.CheckBox
    Friend WithEvents pbGraphBackgroundColour As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnLegendFont As System.Windows.Forms.Button
    Friend WithEvents chkLegendAtSide As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowLegend As System.Windows.Forms.CheckBox
    Friend WithEvents chkLegendBorder As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnAxisMinDateSelect = New System.Windows.Forms.Button()
        Me.btnAxisMaxDateSelect = New System.Windows.Forms.Button()
        Me.chkAxisTitleFontAuto = New System.Windows.Forms.CheckBox()
        Me.chkLabelFontAuto = New System.Windows.Forms.CheckBox()
        Me.btnAxisLabelFont = New System.Windows.Forms.Button()
        Me.txtAxisLabels = New System.Windows.Forms.TextBox()
        Me.lblAxisLabels = New System.Windows.Forms.Label()
        Me.chkInvert = New System.Windows.Forms.CheckBox()
        Me.chkAxisAutoTicks = New System.Windows.Forms.CheckBox()
        Me.cboAxis = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnAxisTitleFont = New System.Windows.Forms.Button()
        Me.txtAxisTitle = New System.Windows.Forms.TextBox()
        Me.chkAxisAuto = New System.Windows.Forms.CheckBox()
        Me.txtAxisTicks = New System.Windows.Forms.TextBox()
        Me.lblAxisTicks = New System.Windows.Forms.Label()
        Me.txtAxisMin = New System.Windows.Forms.TextBox()
        Me.lblAxisMin = New System.Windows.Forms.Label()
        Me.txtAxisMax = New System.Windows.Forms.TextBox()
        Me.lblAxisMax = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pbGraphBackgroundColour = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkGraphBorder = New System.Windows.Forms.CheckBox()
        Me.chkGraphSubTitleFontAuto = New System.Windows.Forms.CheckBox()
        Me.chkGraphTitleFontAuto = New System.Windows.Forms.CheckBox()
        Me.btnSubtitleFont = New System.Windows.Forms.Button()
        Me.btnTitleFont = New System.Windows.Forms.Button()
        Me.txtSubtitle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkTransparent = New System.Windows.Forms.CheckBox()
        Me.nudSymbolSize = New System.Windows.Forms.NumericUpDown()
        Me.pbSymbolFillColour = New System.Windows.Forms.PictureBox()
        Me.lblSymbolSize = New System.Windows.Forms.Label()
        Me.lblSymbolFillColour = New System.Windows.Forms.Label()
        Me.nudLineWidth = New System.Windows.Forms.NumericUpDown()
        Me.nudSymbolLineWidth = New System.Windows.Forms.NumericUpDown()
        Me.pbLineColour = New System.Windows.Forms.PictureBox()
        Me.pbSymbolLineColour = New System.Windows.Forms.PictureBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboGraphSeries = New System.Windows.Forms.ComboBox()
        Me.cboSeriesStyle = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboLineStyle = New System.Windows.Forms.ComboBox()
        Me.lblLineStyle = New System.Windows.Forms.Label()
        Me.cboSymbolStyle = New System.Windows.Forms.ComboBox()
        Me.lblSymbolStyle = New System.Windows.Forms.Label()
        Me.chkShowLines = New System.Windows.Forms.CheckBox()
        Me.lblLineWidth = New System.Windows.Forms.Label()
        Me.lblLineColour = New System.Windows.Forms.Label()
        Me.chkShowSymbols = New System.Windows.Forms.CheckBox()
        Me.lblSymbolLineWidth = New System.Windows.Forms.Label()
        Me.lblSymbolLineColour = New System.Windows.Forms.Label()
        Me.txtSeriesName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkLegendBorder = New System.Windows.Forms.CheckBox()
        Me.btnLegendFont = New System.Windows.Forms.Button()
        Me.chkLegendAtSide = New System.Windows.Forms.CheckBox()
        Me.chkShowLegend = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.pbGraphBackgroundColour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudSymbolSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSymbolFillColour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSymbolLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLineColour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSymbolLineColour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(552, 408)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(472, 408)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnAxisMinDateSelect)
        Me.GroupBox1.Controls.Add(Me.btnAxisMaxDateSelect)
        Me.GroupBox1.Controls.Add(Me.chkAxisTitleFontAuto)
        Me.GroupBox1.Controls.Add(Me.chkLabelFontAuto)
        Me.GroupBox1.Controls.Add(Me.btnAxisLabelFont)
        Me.GroupBox1.Controls.Add(Me.txtAxisLabels)
        Me.GroupBox1.Controls.Add(Me.lblAxisLabels)
        Me.GroupBox1.Controls.Add(Me.chkInvert)
        Me.GroupBox1.Controls.Add(Me.chkAxisAutoTicks)
        Me.GroupBox1.Controls.Add(Me.cboAxis)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.btnAxisTitleFont)
        Me.GroupBox1.Controls.Add(Me.txtAxisTitle)
        Me.GroupBox1.Controls.Add(Me.chkAxisAuto)
        Me.GroupBox1.Controls.Add(Me.txtAxisTicks)
        Me.GroupBox1.Controls.Add(Me.lblAxisTicks)
        Me.GroupBox1.Controls.Add(Me.txtAxisMin)
        Me.GroupBox1.Controls.Add(Me.lblAxisMin)
        Me.GroupBox1.Controls.Add(Me.txtAxisMax)
        Me.GroupBox1.Controls.Add(Me.lblAxisMax)
        Me.GroupBox1.Location = New System.Drawing.Point(384, 120)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 280)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'btnAxisMinDateSelect
        '
        Me.btnAxisMinDateSelect.Location = New System.Drawing.Point(208, 136)
        Me.btnAxisMinDateSelect.Name = "btnAxisMinDateSelect"
        Me.btnAxisMinDateSelect.Size = New System.Drawing.Size(24, 23)
        Me.btnAxisMinDateSelect.TabIndex = 38
        Me.btnAxisMinDateSelect.Text = "..."
        '
        'btnAxisMaxDateSelect
        '
        Me.btnAxisMaxDateSelect.Location = New System.Drawing.Point(208, 112)
        Me.btnAxisMaxDateSelect.Name = "btnAxisMaxDateSelect"
        Me.btnAxisMaxDateSelect.Size = New System.Drawing.Size(24, 23)
        Me.btnAxisMaxDateSelect.TabIndex = 37
        Me.btnAxisMaxDateSelect.Text = "..."
        '
        'chkAxisTitleFontAuto
        '
        Me.chkAxisTitleFontAuto.Location = New System.Drawing.Point(40, 64)
        Me.chkAxisTitleFontAuto.Name = "chkAxisTitleFontAuto"
        Me.chkAxisTitleFontAuto.Size = New System.Drawing.Size(80, 16)
        Me.chkAxisTitleFontAuto.TabIndex = 36
        Me.chkAxisTitleFontAuto.Text = "Auto font?"
        '
        'chkLabelFontAuto
        '
        Me.chkLabelFontAuto.Location = New System.Drawing.Point(8, 232)
        Me.chkLabelFontAuto.Name = "chkLabelFontAuto"
        Me.chkLabelFontAuto.Size = New System.Drawing.Size(80, 16)
        Me.chkLabelFontAuto.TabIndex = 35
        Me.chkLabelFontAuto.Text = "Auto font?"
        '
        'btnAxisLabelFont
        '
        Me.btnAxisLabelFont.Location = New System.Drawing.Point(168, 232)
        Me.btnAxisLabelFont.Name = "btnAxisLabelFont"
        Me.btnAxisLabelFont.Size = New System.Drawing.Size(64, 20)
        Me.btnAxisLabelFont.TabIndex = 34
        Me.btnAxisLabelFont.Text = "Font..."
        '
        'txtAxisLabels
        '
        Me.txtAxisLabels.Location = New System.Drawing.Point(80, 208)
        Me.txtAxisLabels.Name = "txtAxisLabels"
        Me.txtAxisLabels.Size = New System.Drawing.Size(64, 20)
        Me.txtAxisLabels.TabIndex = 33
        '
        'lblAxisLabels
        '
        Me.lblAxisLabels.Location = New System.Drawing.Point(8, 208)
        Me.lblAxisLabels.Name = "lblAxisLabels"
        Me.lblAxisLabels.Size = New System.Drawing.Size(80, 16)
        Me.lblAxisLabels.TabIndex = 32
        Me.lblAxisLabels.Text = "Axis labels"
        '
        'chkInvert
        '
        Me.chkInvert.Location = New System.Drawing.Point(8, 256)
        Me.chkInvert.Name = "chkInvert"
        Me.chkInvert.Size = New System.Drawing.Size(144, 16)
        Me.chkInvert.TabIndex = 31
        Me.chkInvert.Text = "Invert axis?"
        '
        'chkAxisAutoTicks
        '
        Me.chkAxisAutoTicks.Location = New System.Drawing.Point(8, 160)
        Me.chkAxisAutoTicks.Name = "chkAxisAutoTicks"
        Me.chkAxisAutoTicks.Size = New System.Drawing.Size(136, 16)
        Me.chkAxisAutoTicks.TabIndex = 29
        Me.chkAxisAutoTicks.Text = "Auto ticks?"
        '
        'cboAxis
        '
        Me.cboAxis.Location = New System.Drawing.Point(8, 16)
        Me.cboAxis.Name = "cboAxis"
        Me.cboAxis.Size = New System.Drawing.Size(224, 21)
        Me.cboAxis.TabIndex = 28
        Me.cboAxis.Text = "ComboBox1"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 16)
        Me.Label20.TabIndex = 27
        Me.Label20.Text = "Title"
        '
        'btnAxisTitleFont
        '
        Me.btnAxisTitleFont.Location = New System.Drawing.Point(168, 64)
        Me.btnAxisTitleFont.Name = "btnAxisTitleFont"
        Me.btnAxisTitleFont.Size = New System.Drawing.Size(64, 20)
        Me.btnAxisTitleFont.TabIndex = 24
        Me.btnAxisTitleFont.Text = "Font..."
        '
        'txtAxisTitle
        '
        Me.txtAxisTitle.Location = New System.Drawing.Point(40, 40)
        Me.txtAxisTitle.Name = "txtAxisTitle"
        Me.txtAxisTitle.Size = New System.Drawing.Size(192, 20)
        Me.txtAxisTitle.TabIndex = 21
        '
        'chkAxisAuto
        '
        Me.chkAxisAuto.Location = New System.Drawing.Point(8, 88)
        Me.chkAxisAuto.Name = "chkAxisAuto"
        Me.chkAxisAuto.Size = New System.Drawing.Size(80, 16)
        Me.chkAxisAuto.TabIndex = 18
        Me.chkAxisAuto.Text = "Auto axis?"
        '
        'txtAxisTicks
        '
        Me.txtAxisTicks.Location = New System.Drawing.Point(80, 184)
        Me.txtAxisTicks.Name = "txtAxisTicks"
        Me.txtAxisTicks.Size = New System.Drawing.Size(64, 20)
        Me.txtAxisTicks.TabIndex = 5
        '
        'lblAxisTicks
        '
        Me.lblAxisTicks.Location = New System.Drawing.Point(8, 184)
        Me.lblAxisTicks.Name = "lblAxisTicks"
        Me.lblAxisTicks.Size = New System.Drawing.Size(80, 16)
        Me.lblAxisTicks.TabIndex = 4
        Me.lblAxisTicks.Text = "Axis ticks"
        '
        'txtAxisMin
        '
        Me.txtAxisMin.Location = New System.Drawing.Point(80, 136)
        Me.txtAxisMin.Name = "txtAxisMin"
        Me.txtAxisMin.Size = New System.Drawing.Size(120, 20)
        Me.txtAxisMin.TabIndex = 3
        '
        'lblAxisMin
        '
        Me.lblAxisMin.Location = New System.Drawing.Point(8, 136)
        Me.lblAxisMin.Name = "lblAxisMin"
        Me.lblAxisMin.Size = New System.Drawing.Size(64, 16)
        Me.lblAxisMin.TabIndex = 2
        Me.lblAxisMin.Text = "Axis min"
        '
        'txtAxisMax
        '
        Me.txtAxisMax.Location = New System.Drawing.Point(80, 112)
        Me.txtAxisMax.Name = "txtAxisMax"
        Me.txtAxisMax.Size = New System.Drawing.Size(120, 20)
        Me.txtAxisMax.TabIndex = 1
        '
        'lblAxisMax
        '
        Me.lblAxisMax.Location = New System.Drawing.Point(8, 112)
        Me.lblAxisMax.Name = "lblAxisMax"
        Me.lblAxisMax.Size = New System.Drawing.Size(64, 16)
        Me.lblAxisMax.TabIndex = 0
        Me.lblAxisMax.Text = "Axis max"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pbGraphBackgroundColour)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.chkGraphBorder)
        Me.GroupBox2.Controls.Add(Me.chkGraphSubTitleFontAuto)
        Me.GroupBox2.Controls.Add(Me.chkGraphTitleFontAuto)
        Me.GroupBox2.Controls.Add(Me.btnSubtitleFont)
        Me.GroupBox2.Controls.Add(Me.btnTitleFont)
        Me.GroupBox2.Controls.Add(Me.txtSubtitle)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtTitle)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(488, 120)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'pbGraphBackgroundColour
        '
        Me.pbGraphBackgroundColour.BackColor = System.Drawing.Color.Red
        Me.pbGraphBackgroundColour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbGraphBackgroundColour.Location = New System.Drawing.Point(224, 64)
        Me.pbGraphBackgroundColour.Name = "pbGraphBackgroundColour"
        Me.pbGraphBackgroundColour.Size = New System.Drawing.Size(16, 16)
        Me.pbGraphBackgroundColour.TabIndex = 31
        Me.pbGraphBackgroundColour.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(72, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Graph background colour"
        '
        'chkGraphBorder
        '
        Me.chkGraphBorder.Location = New System.Drawing.Point(72, 88)
        Me.chkGraphBorder.Name = "chkGraphBorder"
        Me.chkGraphBorder.Size = New System.Drawing.Size(144, 16)
        Me.chkGraphBorder.TabIndex = 21
        Me.chkGraphBorder.Text = "Graph border"
        '
        'chkGraphSubTitleFontAuto
        '
        Me.chkGraphSubTitleFontAuto.Location = New System.Drawing.Point(328, 40)
        Me.chkGraphSubTitleFontAuto.Name = "chkGraphSubTitleFontAuto"
        Me.chkGraphSubTitleFontAuto.Size = New System.Drawing.Size(80, 16)
        Me.chkGraphSubTitleFontAuto.TabIndex = 20
        Me.chkGraphSubTitleFontAuto.Text = "Auto font?"
        '
        'chkGraphTitleFontAuto
        '
        Me.chkGraphTitleFontAuto.Location = New System.Drawing.Point(328, 16)
        Me.chkGraphTitleFontAuto.Name = "chkGraphTitleFontAuto"
        Me.chkGraphTitleFontAuto.Size = New System.Drawing.Size(80, 16)
        Me.chkGraphTitleFontAuto.TabIndex = 19
        Me.chkGraphTitleFontAuto.Text = "Auto font?"
        '
        'btnSubtitleFont
        '
        Me.btnSubtitleFont.Location = New System.Drawing.Point(416, 40)
        Me.btnSubtitleFont.Name = "btnSubtitleFont"
        Me.btnSubtitleFont.Size = New System.Drawing.Size(64, 20)
        Me.btnSubtitleFont.TabIndex = 5
        Me.btnSubtitleFont.Text = "Font..."
        '
        'btnTitleFont
        '
        Me.btnTitleFont.Location = New System.Drawing.Point(416, 16)
        Me.btnTitleFont.Name = "btnTitleFont"
        Me.btnTitleFont.Size = New System.Drawing.Size(64, 20)
        Me.btnTitleFont.TabIndex = 4
        Me.btnTitleFont.Text = "Font..."
        '
        'txtSubtitle
        '
        Me.txtSubtitle.Location = New System.Drawing.Point(72, 40)
        Me.txtSubtitle.Name = "txtSubtitle"
        Me.txtSubtitle.Size = New System.Drawing.Size(248, 20)
        Me.txtSubtitle.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Subtitle"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(72, 16)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(248, 20)
        Me.txtTitle.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Graph title"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkTransparent)
        Me.GroupBox3.Controls.Add(Me.nudSymbolSize)
        Me.GroupBox3.Controls.Add(Me.pbSymbolFillColour)
        Me.GroupBox3.Controls.Add(Me.lblSymbolSize)
        Me.GroupBox3.Controls.Add(Me.lblSymbolFillColour)
        Me.GroupBox3.Controls.Add(Me.nudLineWidth)
        Me.GroupBox3.Controls.Add(Me.nudSymbolLineWidth)
        Me.GroupBox3.Controls.Add(Me.pbLineColour)
        Me.GroupBox3.Controls.Add(Me.pbSymbolLineColour)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.cboGraphSeries)
        Me.GroupBox3.Controls.Add(Me.cboSeriesStyle)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.cboLineStyle)
        Me.GroupBox3.Controls.Add(Me.lblLineStyle)
        Me.GroupBox3.Controls.Add(Me.cboSymbolStyle)
        Me.GroupBox3.Controls.Add(Me.lblSymbolStyle)
        Me.GroupBox3.Controls.Add(Me.chkShowLines)
        Me.GroupBox3.Controls.Add(Me.lblLineWidth)
        Me.GroupBox3.Controls.Add(Me.lblLineColour)
        Me.GroupBox3.Controls.Add(Me.chkShowSymbols)
        Me.GroupBox3.Controls.Add(Me.lblSymbolLineWidth)
        Me.GroupBox3.Controls.Add(Me.lblSymbolLineColour)
        Me.GroupBox3.Controls.Add(Me.txtSeriesName)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 120)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(368, 280)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'chkTransparent
        '
        Me.chkTransparent.Location = New System.Drawing.Point(8, 208)
        Me.chkTransparent.Name = "chkTransparent"
        Me.chkTransparent.Size = New System.Drawing.Size(136, 16)
        Me.chkTransparent.TabIndex = 31
        Me.chkTransparent.Text = "Transparent?"
        '
        'nudSymbolSize
        '
        Me.nudSymbolSize.DecimalPlaces = 1
        Me.nudSymbolSize.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudSymbolSize.Location = New System.Drawing.Point(104, 136)
        Me.nudSymbolSize.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSymbolSize.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudSymbolSize.Name = "nudSymbolSize"
        Me.nudSymbolSize.Size = New System.Drawing.Size(40, 20)
        Me.nudSymbolSize.TabIndex = 30
        Me.nudSymbolSize.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'pbSymbolFillColour
        '
        Me.pbSymbolFillColour.BackColor = System.Drawing.Color.Red
        Me.pbSymbolFillColour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbSymbolFillColour.Location = New System.Drawing.Point(104, 232)
        Me.pbSymbolFillColour.Name = "pbSymbolFillColour"
        Me.pbSymbolFillColour.Size = New System.Drawing.Size(16, 16)
        Me.pbSymbolFillColour.TabIndex = 29
        Me.pbSymbolFillColour.TabStop = False
        '
        'lblSymbolSize
        '
        Me.lblSymbolSize.Location = New System.Drawing.Point(8, 136)
        Me.lblSymbolSize.Name = "lblSymbolSize"
        Me.lblSymbolSize.Size = New System.Drawing.Size(64, 16)
        Me.lblSymbolSize.TabIndex = 28
        Me.lblSymbolSize.Text = "Symbol size"
        '
        'lblSymbolFillColour
        '
        Me.lblSymbolFillColour.Location = New System.Drawing.Point(8, 232)
        Me.lblSymbolFillColour.Name = "lblSymbolFillColour"
        Me.lblSymbolFillColour.Size = New System.Drawing.Size(96, 16)
        Me.lblSymbolFillColour.TabIndex = 27
        Me.lblSymbolFillColour.Text = "Symbol fill colour"
        '
        'nudLineWidth
        '
        Me.nudLineWidth.DecimalPlaces = 1
        Me.nudLineWidth.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudLineWidth.Location = New System.Drawing.Point(264, 160)
        Me.nudLineWidth.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudLineWidth.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudLineWidth.Name = "nudLineWidth"
        Me.nudLineWidth.Size = New System.Drawing.Size(40, 20)
        Me.nudLineWidth.TabIndex = 26
        Me.nudLineWidth.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'nudSymbolLineWidth
        '
        Me.nudSymbolLineWidth.DecimalPlaces = 1
        Me.nudSymbolLineWidth.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudSymbolLineWidth.Location = New System.Drawing.Point(104, 184)
        Me.nudSymbolLineWidth.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSymbolLineWidth.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudSymbolLineWidth.Name = "nudSymbolLineWidth"
        Me.nudSymbolLineWidth.Size = New System.Drawing.Size(40, 20)
        Me.nudSymbolLineWidth.TabIndex = 24
        Me.nudSymbolLineWidth.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'pbLineColour
        '
        Me.pbLineColour.BackColor = System.Drawing.Color.Red
        Me.pbLineColour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbLineColour.Location = New System.Drawing.Point(264, 136)
        Me.pbLineColour.Name = "pbLineColour"
        Me.pbLineColour.Size = New System.Drawing.Size(16, 16)
        Me.pbLineColour.TabIndex = 23
        Me.pbLineColour.TabStop = False
        '
        'pbSymbolLineColour
        '
        Me.pbSymbolLineColour.BackColor = System.Drawing.Color.Red
        Me.pbSymbolLineColour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbSymbolLineColour.Location = New System.Drawing.Point(104, 160)
        Me.pbSymbolLineColour.Name = "pbSymbolLineColour"
        Me.pbSymbolLineColour.Size = New System.Drawing.Size(16, 16)
        Me.pbSymbolLineColour.TabIndex = 22
        Me.pbSymbolLineColour.TabStop = False
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 23)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "Graph series"
        '
        'cboGraphSeries
        '
        Me.cboGraphSeries.Location = New System.Drawing.Point(104, 16)
        Me.cboGraphSeries.Name = "cboGraphSeries"
        Me.cboGraphSeries.Size = New System.Drawing.Size(256, 21)
        Me.cboGraphSeries.TabIndex = 20
        Me.cboGraphSeries.Text = "ComboBox1"
        '
        'cboSeriesStyle
        '
        Me.cboSeriesStyle.Location = New System.Drawing.Point(104, 64)
        Me.cboSeriesStyle.Name = "cboSeriesStyle"
        Me.cboSeriesStyle.Size = New System.Drawing.Size(80, 21)
        Me.cboSeriesStyle.TabIndex = 19
        Me.cboSeriesStyle.Text = "ComboBox7"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 64)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(72, 16)
        Me.Label23.TabIndex = 18
        Me.Label23.Text = "Series style"
        '
        'cboLineStyle
        '
        Me.cboLineStyle.Location = New System.Drawing.Point(264, 112)
        Me.cboLineStyle.Name = "cboLineStyle"
        Me.cboLineStyle.Size = New System.Drawing.Size(80, 21)
        Me.cboLineStyle.TabIndex = 17
        Me.cboLineStyle.Text = "ComboBox6"
        '
        'lblLineStyle
        '
        Me.lblLineStyle.Location = New System.Drawing.Point(192, 112)
        Me.lblLineStyle.Name = "lblLineStyle"
        Me.lblLineStyle.Size = New System.Drawing.Size(64, 16)
        Me.lblLineStyle.TabIndex = 16
        Me.lblLineStyle.Text = "Line style"
        '
        'cboSymbolStyle
        '
        Me.cboSymbolStyle.Location = New System.Drawing.Point(104, 112)
        Me.cboSymbolStyle.Name = "cboSymbolStyle"
        Me.cboSymbolStyle.Size = New System.Drawing.Size(80, 21)
        Me.cboSymbolStyle.TabIndex = 15
        Me.cboSymbolStyle.Text = "ComboBox7"
        '
        'lblSymbolStyle
        '
        Me.lblSymbolStyle.Location = New System.Drawing.Point(8, 112)
        Me.lblSymbolStyle.Name = "lblSymbolStyle"
        Me.lblSymbolStyle.Size = New System.Drawing.Size(72, 16)
        Me.lblSymbolStyle.TabIndex = 14
        Me.lblSymbolStyle.Text = "Symbol style"
        '
        'chkShowLines
        '
        Me.chkShowLines.Location = New System.Drawing.Point(192, 88)
        Me.chkShowLines.Name = "chkShowLines"
        Me.chkShowLines.Size = New System.Drawing.Size(104, 16)
        Me.chkShowLines.TabIndex = 13
        Me.chkShowLines.Text = "Show lines?"
        '
        'lblLineWidth
        '
        Me.lblLineWidth.Location = New System.Drawing.Point(192, 160)
        Me.lblLineWidth.Name = "lblLineWidth"
        Me.lblLineWidth.Size = New System.Drawing.Size(64, 16)
        Me.lblLineWidth.TabIndex = 10
        Me.lblLineWidth.Text = "Line width"
        '
        'lblLineColour
        '
        Me.lblLineColour.Location = New System.Drawing.Point(192, 136)
        Me.lblLineColour.Name = "lblLineColour"
        Me.lblLineColour.Size = New System.Drawing.Size(80, 16)
        Me.lblLineColour.TabIndex = 9
        Me.lblLineColour.Text = "Line colour"
        '
        'chkShowSymbols
        '
        Me.chkShowSymbols.Location = New System.Drawing.Point(8, 88)
        Me.chkShowSymbols.Name = "chkShowSymbols"
        Me.chkShowSymbols.Size = New System.Drawing.Size(120, 16)
        Me.chkShowSymbols.TabIndex = 8
        Me.chkShowSymbols.Text = "Show symbols?"
        '
        'lblSymbolLineWidth
        '
        Me.lblSymbolLineWidth.Location = New System.Drawing.Point(8, 184)
        Me.lblSymbolLineWidth.Name = "lblSymbolLineWidth"
        Me.lblSymbolLineWidth.Size = New System.Drawing.Size(112, 16)
        Me.lblSymbolLineWidth.TabIndex = 5
        Me.lblSymbolLineWidth.Text = "Symbol line width"
        '
        'lblSymbolLineColour
        '
        Me.lblSymbolLineColour.Location = New System.Drawing.Point(8, 160)
        Me.lblSymbolLineColour.Name = "lblSymbolLineColour"
        Me.lblSymbolLineColour.Size = New System.Drawing.Size(112, 16)
        Me.lblSymbolLineColour.TabIndex = 4
        Me.lblSymbolLineColour.Text = "Symbol line colour"
        '
        'txtSeriesName
        '
        Me.txtSeriesName.Location = New System.Drawing.Point(104, 40)
        Me.txtSeriesName.Name = "txtSeriesName"
        Me.txtSeriesName.Size = New System.Drawing.Size(256, 20)
        Me.txtSeriesName.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Name"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkLegendBorder)
        Me.GroupBox4.Controls.Add(Me.btnLegendFont)
        Me.GroupBox4.Controls.Add(Me.chkLegendAtSide)
        Me.GroupBox4.Controls.Add(Me.chkShowLegend)
        Me.GroupBox4.Location = New System.Drawing.Point(504, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(120, 120)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        '
        'chkLegendBorder
        '
        Me.chkLegendBorder.Location = New System.Drawing.Point(8, 66)
        Me.chkLegendBorder.Name = "chkLegendBorder"
        Me.chkLegendBorder.Size = New System.Drawing.Size(104, 18)
        Me.chkLegendBorder.TabIndex = 38
        Me.chkLegendBorder.Text = "Legend border?"
        '
        'btnLegendFont
        '
        Me.btnLegendFont.Location = New System.Drawing.Point(8, 90)
        Me.btnLegendFont.Name = "btnLegendFont"
        Me.btnLegendFont.Size = New System.Drawing.Size(64, 20)
        Me.btnLegendFont.TabIndex = 37
        Me.btnLegendFont.Text = "Font..."
        '
        'chkLegendAtSide
        '
        Me.chkLegendAtSide.Location = New System.Drawing.Point(8, 40)
        Me.chkLegendAtSide.Name = "chkLegendAtSide"
        Me.chkLegendAtSide.Size = New System.Drawing.Size(104, 18)
        Me.chkLegendAtSide.TabIndex = 36
        Me.chkLegendAtSide.Text = "Legend at side?"
        '
        'chkShowLegend
        '
        Me.chkShowLegend.Location = New System.Drawing.Point(8, 16)
        Me.chkShowLegend.Name = "chkShowLegend"
        Me.chkShowLegend.Size = New System.Drawing.Size(96, 18)
        Me.chkShowLegend.TabIndex = 35
        Me.chkShowLegend.Text = "Show legend?"
        '
        'frmGraphOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(634, 439)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGraphOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Graph Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.pbGraphBackgroundColour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudSymbolSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSymbolFillColour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSymbolLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLineColour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSymbolLineColour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
