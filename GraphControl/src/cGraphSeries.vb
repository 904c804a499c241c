''' <summary>
''' Class cGraphSeries
''' One series of a cGraph: its data and how it is drawn. A new series is drawn as a solid black
''' line on the Y1 axis.
''' </summary>
''' <remarks></remarks>
Public Class cGraphSeries

#Region "Series Member Variables"

    ''' <summary>
    ''' Holds one series for cGraph as three ArrayLists read together by index (X dates, numeric X
    ''' values, Y values), plus how it is drawn: axis, bar or line style, dash, colours, widths,
    ''' symbol shape and size, and whether it is plotted at all. The class only stores values.
    ''' Nothing here checks that the three lists have equal lengths, limits widths or sizes, or
    ''' draws anything. ToString returns the name, so any list or combo box holding series shows
    ''' them by name.
    ''' </summary>
    Private mSeriesName As String = ""

    ' X values as OLE Automation dates, X values as numbers, and the Y values, index by index
    Private mSeriesXDates As ArrayList
    ''' <summary>
    ''' None of the three lists is created here; each stays Nothing until a caller assigns it, so
    ''' callers must set them before reading.
    ''' </summary>
    Private mSeriesXData2 As ArrayList
    Private mSeriesYData As ArrayList

    ''' <summary>
    ''' Selects the Y axis whose range scales the Y values; in the tests a Y2 series moves to Y1
    ''' once the Y1 series is removed.
    ''' </summary>
    Private mSeriesYAxis As YAxisSetting = YAxisSetting.Y1
    Private mSeriesDrawStyle As SeriesStyle = SeriesStyle.Line
    ''' <summary>
    ''' When False the series keeps its data but is left out of the plot; the legend test shows it
    ''' is left out of the legend as well.
    ''' </summary>
    Private mPlotSeries As Boolean = True
    ''' <summary>
    ''' False until set; the tests set it on series whose X values are dates, and adding one undated
    ''' series turns the graph's date X axis off.
    ''' </summary>
    Private mHasDateData As Boolean

    ' line
    Private mShowLines As Boolean = True
    ''' <summary>
    ''' Dash pattern of the connecting line only; symbol outlines have their own colour and width
    ''' below.
    ''' </summary>
    Private mSeriesLineStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Private mLineColour As Color = Color.Black
    Private mLineWidth As Single = 1

    ' symbols
    Private mShowSymbols As Boolean
    ''' <summary>
    ''' Symbols are off by default, so the symbol settings that follow show nothing until
    ''' ShowSymbols is True.
    ''' </summary>
    Private mSeriesSymbolStyle As SymbolStyle = SymbolStyle.Circle
    Private mSymbolLineColour As Color = Color.Black
    Private mSymbolLineWidth As Single = 1
    ''' <summary>
    ''' The options form can store Color.Transparent here, which leaves only the outline drawn.
    ''' </summary>
    Private mSymbolFillColour As Color = Color.White
    ''' <summary>
    ''' In units of cGraph.SymbolSizeScaleFactor.
    ''' </summary>
    Private mSymbolSize As Single = 1

#End Region

#Region "Series Public Methods"

    ''' <summary>
    '''   The series name, as listed in frmGraphOptions
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mSeriesName
    End Function

#End Region

#Region "Series Properties"

    Public Property SeriesName() As String
        Get
            Return mSeriesName
        End Get
        Set(ByVal value As String)
            mSeriesName = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored list itself, not a copy, so adding to or clearing the returned
    ''' list changes this series' data directly.
    ''' </summary>
    Public Property SeriesXDates() As ArrayList
        Get
            Return mSeriesXDates
        End Get
        Set(ByVal value As ArrayList)
            mSeriesXDates = value
        End Set
    End Property

    Public Property SeriesXData2() As ArrayList
        Get
            Return mSeriesXData2
        End Get
        Set(ByVal value As ArrayList)
            mSeriesXData2 = value
        End Set
    End Property

    ''' <summary>
    ''' Same sharing rule as the X lists: the list object is stored and returned as it is.
    ''' </summary>
    Public Property SeriesYData() As ArrayList
        Get
            Return mSeriesYData
        End Get
        Set(ByVal value As ArrayList)
            mSeriesYData = value
        End Set
    End Property

    Public Property SeriesYAxis() As YAxisSetting
        Get
            Return mSeriesYAxis
        End Get
        Set(ByVal value As YAxisSetting)
            mSeriesYAxis = value
        End Set
    End Property

    Public Property SeriesDrawStyle() As SeriesStyle
        Get
            Return mSeriesDrawStyle
        End Get
        Set(ByVal value As SeriesStyle)
            mSeriesDrawStyle = value
        End Set
    End Property

    Public Property SeriesLineStyle() As Drawing2D.DashStyle
        Get
            Return mSeriesLineStyle
        End Get
        Set(ByVal value As Drawing2D.DashStyle)
            mSeriesLineStyle = value
        End Set
    End Property

    Public Property SeriesSymbolStyle() As SymbolStyle
        Get
            Return mSeriesSymbolStyle
        End Get
        Set(ByVal value As SymbolStyle)
            mSeriesSymbolStyle = value
        End Set
    End Property

    Public Property PlotSeries() As Boolean
        Get
            Return mPlotSeries
        End Get
        Set(ByVal value As Boolean)
            mPlotSeries = value
        End Set
    End Property

    Public Property HasDateData() As Boolean
        Get
            Return mHasDateData
        End Get
        Set(ByVal value As Boolean)
            mHasDateData = value
        End Set
    End Property

    Public Property ShowLines() As Boolean
        Get
            Return mShowLines
        End Get
        Set(ByVal value As Boolean)
            mShowLines = value
        End Set
    End Property

    Public Property ShowSymbols() As Boolean
        Get
            Return mShowSymbols
        End Get
        Set(ByVal value As Boolean)
            mShowSymbols = value
        End Set
    End Property

    Public Property LineColour() As Color
        Get
            Return mLineColour
        End Get
        Set(ByVal value As Color)
            mLineColour = value
        End Set
    End Property

    Public Property LineWidth() As Single
        Get
            Return mLineWidth
        End Get
        Set(ByVal value As Single)
            mLineWidth = value
        End Set
    End Property

    Public Property SymbolLineColour() As Color
        Get
            Return mSymbolLineColour
        End Get
        Set(ByVal value As Color)
            mSymbolLineColour = value
        End Set
    End Property

    Public Property SymbolLineWidth() As Single
        Get
            Return mSymbolLineWidth
        End Get
        Set(ByVal value As Single)
            mSymbolLineWidth = value
        End Set
    End Property

    Public Property SymbolFillColour() As Color
        Get
            Return mSymbolFillColour
        End Get
        Set(ByVal value As Color)
            mSymbolFillColour = value
        End Set
    End Property

    Public Property SymbolSize() As Single
        Get
            Return mSymbolSize
        End Get
        Set(ByVal value As Single)
            mSymbolSize = value
        End Set
    End Property

#End Region

End Class
