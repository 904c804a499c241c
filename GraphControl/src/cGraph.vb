Imports Adapter.extensions

''' <summary>
''' Class cGraph
''' This class defines the properties and methods which provide the interface
''' to the graph control
''' </summary>
''' <remarks></remarks>
Public Class cGraph

#Region "Graph Member Variables"

    Private mBackgroundColour As System.Drawing.Color

    'graph border
    Private mGraphBorder As Boolean

    ' graph title
    Private mGraphTitle As String
    Private mGraphTitleAutoFont As Boolean
    Private mGraphTitleFont As Font
    Private mGraphTitleColour As System.Drawing.Color

    ' graph sub-title
    Private mGraphSubTitle As String
    Private mGraphSubTitleAutoFont As Boolean
    Private mGraphSubTitleFont As Font
    Private mGraphSubTitleColour As Color

    'Axes
    Private mY1Axis As cYAxis
    Private mY2Axis As cYAxis
    Private mXAxis As cXAxis

    'Series
    Private mGraphSeries As ArrayList
    ''' <summary>
    ''' Pixels per unit of a series' SymbolSize.
    ''' </summary>
    Private mSymbolSizeScaleFactor As Double

    'Legend
    Private mShowLegend As Boolean
    Private mLegendAtSide As Boolean
    ''' <summary>
    ''' Holds the names of the plotted series and is rebuilt by every DrawLegend.
    ''' </summary>
    Private mLegendInfo As ArrayList
    Private mLegendFont As Font
    Private mLegendMaximumFontSize As Single
    Private mLegendTextColour As System.Drawing.Color
    Private mLegendBorder As Boolean

    ''' <summary>
    ''' These are border sizes in pixels measured from each bitmap edge. The plot is mGraphWidth by
    ''' mGraphHeight, starting at (mGraphLeft, mGraphTop).
    ''' </summary>
    Private mGraphLeft As Integer ' The point at which the graph starts
    Private mGraphRight As Integer ' The point at which the graph ends (right)
    Private mGraphTop As Integer ' The point at which the graph starts
    Private mGraphBottom As Integer ' The point at which the graph ends (bottom)
    Private mGraphWidth As Integer
    Private mGraphHeight As Integer
    Private mLegendLeft As Integer
    Private mLegendTop As Integer
    Private mLegendWidth As Integer
    Private mLegendHeight As Integer
    Private mY1AxisTickWidth As Integer
    Private mY2AxisTickWidth As Integer
    Private mXAxisTickWidth As Integer

    ''' <summary>
    ''' These are fractions of the bitmap size; SetBorders resets them on every call.
    ''' </summary>
    Private mGraphBorderLeft As Double = 0.15
    Private mGraphBorderRight As Double = 0.15
    Private mGraphBorderTop As Double = 0.15
    Private mGraphBorderBottom As Double = 0.15

    ''' <summary>
    ''' The size is in points, as for every Font built here without a unit.
    ''' </summary>
    Private mMinimumFontSize As Single = 4.0

    ''' <summary>
    ''' Set by Initialise and Redraw.
    ''' </summary>
    Private mGraphics As Graphics


#End Region

#Region "Graph Constructor"

    ''' <summary>
    '''   Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Create axes
        mXAxis = New cXAxis
        mY1Axis = New cYAxis
        ' CalculateYAxisMaxMin matches series to an axis by this position tag, so an axis assigned
        ' through Y1Axis or Y2Axis needs the matching AxisPosition.
        mY1Axis.AxisPosition = YAxisSetting.Y1
        mY2Axis = New cYAxis
        mY2Axis.AxisPosition = YAxisSetting.Y2
        ' Create series collection
        mGraphSeries = New ArrayList

    End Sub

#End Region

#Region "Graph Public Methods"

    ''' <summary>
    '''   Initialize graph ready for drawing
    ''' </summary>
    ''' <param name="bmp"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Initialise(ByRef bmp As Bitmap)
        ' Set up graph area
        mGraphics = Graphics.FromImage(bmp) ' assign drawing surface
        mGraphics.Flush() ' clear the drawing surface
        ' SetBorders needs to know the size of the fonts, which are only sized later
        ' this is solved by measuring with the minimum font size at first.
        SetDefaults()
        SetBorders(bmp)
    End Sub

    ''' <summary>
    '''   Redraw graph, when it is resized
    ''' </summary>
    ''' <param name="bmp">image bitmap returned from windows forms graph control</param>
    ''' <remarks></remarks>
    Public Overridable Sub Redraw(ByRef bmp As Bitmap)
        ' Axis ranges are not recomputed here; they come from the last CalculateAutoInfo or from
        ' manual settings. Fonts are resized, because Draw calls SetScales.
        If Not mGraphics Is Nothing Then mGraphics.Dispose()
        mGraphics = Graphics.FromImage(bmp) ' assign drawing surface
        mGraphics.Flush() ' clear the drawing surface
        SetBorders(bmp)
        Draw()
    End Sub

    ''' <summary>
    '''   Set the size of the Graph, axes, sub and series titles
    ''' </summary>
    ''' <param name="bmp"></param>
    ''' <remarks></remarks>
    Public Overridable Sub SetBorders(ByVal bmp As Bitmap)
        ' Fill the background colour
        Dim myBackgroundbrush As Brush = New SolidBrush(mBackgroundColour)
        ' Painting the background here is what erases the previous drawing before each redraw;
        ' Flush in Initialise and Redraw does not erase anything.
        mGraphics.FillRectangle(myBackgroundbrush, 0, 0, bmp.Width, bmp.Height)
        ' Set borders for legend or no legend
        '--------------------------------------------------------------------------
        If mShowLegend Then ' reduce graph borders to allow room for legend
            ' The fractions are of the bitmap size. A side legend reserves 40 percent on the right
            ' and a legend below reserves 30 percent at the bottom; every other side keeps 15
            ' percent.
            If mLegendAtSide Then
                mGraphBorderLeft = 0.15
                mGraphBorderRight = 0.4
                mGraphBorderTop = 0.15
                mGraphBorderBottom = 0.15
            Else
                mGraphBorderLeft = 0.15
                mGraphBorderRight = 0.15
                mGraphBorderTop = 0.15
                mGraphBorderBottom = 0.3
            End If
        Else
            'No legend
            mGraphBorderLeft = 0.15
            mGraphBorderRight = 0.15
            mGraphBorderTop = 0.15
            mGraphBorderBottom = 0.15
        End If

        'These are the borders from the edge of the bitmap to the actual graph plot area
        '--------------------------------------------------------------------------
        mGraphLeft = CInt(mGraphBorderLeft * bmp.Width) ' The point at which the graph starts
        mGraphRight = CInt(mGraphBorderLeft * bmp.Width) ' The point at which the graph ends (right)
        mGraphTop = CInt(mGraphBorderTop * bmp.Height) ' The point at which the graph starts
        mGraphBottom = CInt(mGraphBorderTop * bmp.Height) ' The point at which the graph ends (bottom)

        'first cut the titles and labels in 1/2 to see if they fit...
        '---------------------------------------------------------------------
        ' if main title won't fit in top border enlarge border
        Dim myFont As New Font("Arial", mMinimumFontSize, FontStyle.Bold)
        Dim mySize As SizeF = mGraphics.MeasureString(mGraphTitle, myFont)
        If mySize.Height > mGraphTop / 2 Then
            mGraphTop = CInt(2 * mySize.Height)
        End If
        mySize = mGraphics.MeasureString(mGraphSubTitle, myFont)
        If mySize.Height > mGraphTop / 2 Then
            mGraphTop = CInt(2 * mySize.Height)
        End If
        ' if y1 axis main title won't fit in left border enlarge border
        mySize = mGraphics.MeasureString(mY1Axis.AxisTitle, myFont)
        If mySize.Height > mGraphLeft / 2 Then
            mGraphLeft = CInt(2 * mySize.Height)
        End If
        ' check whether y1 axis label will fit
        mySize = mGraphics.MeasureString(Format(mY1Axis.Max, "0.0"), myFont)
        If mySize.Width > mGraphLeft / 2 Then
            mGraphLeft = CInt(2 * mySize.Width)

        End If
        ' if y2 axis main title won't fit in right border enlarge border
        mySize = mGraphics.MeasureString(mY2Axis.AxisTitle, myFont)
        If mySize.Height > mGraphRight / 2 Then
            mGraphRight = CInt(2 * mySize.Height)
        End If
        ' check whether y2 axis label will fit
        mySize = mGraphics.MeasureString(Format(mY2Axis.Max, "0.0"), myFont)
        If mySize.Width > mGraphRight / 2 Then
            mGraphRight = CInt(2 * mySize.Width)
        End If
        ' if x axis main title won't fit in bottom border enlarge border
        mySize = mGraphics.MeasureString(mXAxis.AxisTitle, myFont)
        If mySize.Height > mGraphBottom / 2 Then
            mGraphBottom = CInt(2 * mySize.Height)
        End If
        ' check whether x axis label will fit
        mySize = mGraphics.MeasureString(Format(mXAxis.Max, "0"), myFont)
        If mySize.Height > mGraphBottom / 2 Then
            mGraphBottom = CInt(2 * mySize.Height)
        End If
        ' Now work out how big the graph area is 
        mGraphWidth = CInt(bmp.Width - (mGraphBorderLeft * bmp.Width) - (mGraphBorderRight * bmp.Width))
        mGraphHeight = CInt(bmp.Height - (mGraphBorderTop * bmp.Height) - (mGraphBorderBottom * bmp.Height))

        'Now work out how big the legend area is
        '--------------------------------------------------------------------------
        ' distribute the legend - at the side
        If mShowLegend = True Then
            ' Look for custom legend at side
            If mLegendAtSide = True Then
                ' set absolute left border of legend
                mLegendLeft = mGraphLeft + mGraphWidth + mGraphRight
                ' restrict legend width to end of full graph width not just the graph
                mLegendLeft = CInt(mLegendLeft + (0.05 * (bmp.Width - mLegendLeft)))
                mLegendWidth = CInt(bmp.Width - (1.1 * (mGraphLeft + mGraphWidth + mGraphRight)))
                mLegendTop = CInt(mGraphBorderTop * bmp.Height)
                mLegendHeight = CInt((1 - mGraphBorderTop - mGraphBorderBottom) * bmp.Height)
            Else
                ' distribute the legend UNDER the graph
                mLegendLeft = CInt(mGraphWidth / 20)
                mLegendWidth = CInt(0.9 * bmp.Width)
                ' A date axis puts a second label row at half the bottom border, so, as with an X
                ' title, the legend starts below the whole border. Otherwise it starts halfway
                ' down the border.
                If mXAxis.AxisTitle <> "" Or mXAxis.DateAxis = True Then
                    mLegendTop = mGraphTop + mGraphHeight + mGraphBottom
                Else
                    mLegendTop = CInt(mGraphTop + mGraphHeight + (mGraphBottom / 2))
                End If
                ' The height is taken before mLegendTop is moved, so the legend gets 90 percent of
                ' the space below its start, with a 5 percent gap above and below.
                mLegendHeight = CInt(0.9 * (bmp.Height - mLegendTop))
                mLegendTop = CInt(mLegendTop + (0.05 * (bmp.Height - mLegendTop)))

            End If
        End If

    End Sub

    ''' <summary>
    '''   Set scales for drawing graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub SetScales()
        ' Series Settings
        ' This defines the size of a standard symbol, it is agreed fixed for any size of WinForm graph
        mSymbolSizeScaleFactor = mGraphWidth / 100

        ' Axis Setting
        ' To fix ticks and labels at the size of a standard 100 pixel width
        mXAxisTickWidth = CInt(mGraphWidth / 100)
        mY1AxisTickWidth = CInt(mGraphWidth / 100)
        mY2AxisTickWidth = CInt(mGraphWidth / 100)

        '********************************************
        '****** SET FONT SIZES FOR ALL SECTIONS *****
        '********************************************

        ' Each section tests whether a given font size will fit, if so the
        ' font size is then incremented by one and tested again.
        Dim u As Long
        Dim mySize As SizeF, subTitleArea As SizeF, myFont As Font
        Dim n As Integer

        Dim stringFormat As New StringFormat
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center
        stringFormat.FormatFlags = StringFormatFlags.FitBlackBox

        ' The title font is sized first, because every later loop is capped at
        ' mGraphTitleFont.Size. The subtitle is capped two points lower.
        If mGraphTitleAutoFont = True Then
            mGraphTitleFont = New Font(mGraphTitleFont.FontFamily, mMinimumFontSize, mGraphTitleFont.Style)
            ' There is no Exit For, so every size from the minimum to 30 is tried and the last one
            ' that fits wins. The title must fit in the upper half of the top border and across
            ' the left border, plot and right border together.
            For u = mMinimumFontSize To 30
                myFont = New Font(mGraphTitleFont.FontFamily, u, mGraphTitleFont.Style)
                mySize = mGraphics.MeasureString(mGraphTitle, myFont)
                If mySize.Height < mGraphTop / 2 And _
                               mySize.Width < mGraphLeft + mGraphWidth + mGraphRight Then
                    mGraphTitleFont = myFont
                End If
            Next
        End If

        ' subtitle font size

        If mGraphSubTitleAutoFont = True Then
            ' set available area for sub title
            If mShowLegend = True And mLegendAtSide = True Then
                ' there is a side legend so redesign 'printable' area
                subTitleArea = New SizeF(CSng(mGraphWidth + mLegendWidth), CSng(mGraphTop / 2))
            Else
                ' no legend at side
                ' redesign 'printable' area
                subTitleArea = New SizeF(CSng(mGraphWidth), CSng(mGraphTop / 2))
            End If
            mGraphSubTitleFont = New Font(mGraphSubTitleFont.FontFamily, mMinimumFontSize, mGraphSubTitleFont.Style)
            ' The loop exits at the first size that overflows and keeps the last one that fitted.
            ' If the title stayed at the minimum, the upper bound is below the start, and the
            ' subtitle keeps the minimum size set just above.
            For u = mMinimumFontSize To CLng(mGraphTitleFont.Size - 2)
                myFont = New Font(mGraphSubTitleFont.FontFamily, u, mGraphSubTitleFont.Style)
                ' Measuring inside the layout area lets the text wrap, so a subtitle too long
                ' for one line shows up as extra height.
                mySize = mGraphics.MeasureString(mGraphSubTitle, myFont, subTitleArea, stringFormat)
                If mySize.Height < subTitleArea.Height And mySize.Width < subTitleArea.Width Then
                    mGraphSubTitleFont = myFont
                Else : Exit For
                End If
            Next
        End If
        If mY1Axis.TitleAutoFont = True Then
            mY1Axis.TitleFont = New Font(mY1Axis.TitleFont.FontFamily, mMinimumFontSize, mY1Axis.TitleFont.Style)
            ' The Y1 title is drawn rotated, so its height must fit in half the left border and
            ' its width in the plot height.
            For u = mMinimumFontSize To CLng(mGraphTitleFont.Size)
                myFont = New Font(mY1Axis.TitleFont.FontFamily, u, mY1Axis.TitleFont.Style)
                mySize = mGraphics.MeasureString(mY1Axis.AxisTitle, myFont)
                If mySize.Height < mGraphLeft / 2 And _
                               mySize.Width < mGraphHeight Then
                    mY1Axis.TitleFont = myFont
                End If
            Next
        End If
        If mY1Axis.LabelAutoFont = True Then
            mY1Axis.LabelFont = New Font(mY1Axis.LabelFont.FontFamily, mMinimumFontSize, mY1Axis.LabelFont.Style)
            For u = mMinimumFontSize To CLng(mGraphTitleFont.Size)
                myFont = New Font(mY1Axis.LabelFont.FontFamily, u, mY1Axis.LabelFont.Style)
                ' Labels are drawn with two significant digits, but this fit test measures Max
                ' formatted with two decimals.
                mySize = mGraphics.MeasureString(Format(mY1Axis.Max, "0.00"), myFont)
                If mySize.Width < mGraphLeft / 2 Then
                    mY1Axis.LabelFont = myFont
                End If
            Next
        End If
        If mY2Axis.TitleAutoFont = True Then
            mY2Axis.TitleFont = New Font(mY2Axis.TitleFont.FontFamily, mMinimumFontSize, mY2Axis.TitleFont.Style)
            For u = mMinimumFontSize To mGraphTitleFont.Size
                myFont = New Font(mY2Axis.TitleFont.FontFamily, u, mY2Axis.TitleFont.Style)
                mySize = mGraphics.MeasureString(mY2Axis.AxisTitle, myFont)
                If mySize.Height < mGraphRight / 2 And _
                               mySize.Width < mGraphHeight Then
                    mY2Axis.TitleFont = myFont
                End If
            Next
        End If
        If mY2Axis.LabelAutoFont = True Then
            mY2Axis.LabelFont = New Font(mY2Axis.LabelFont.FontFamily, mMinimumFontSize, mY2Axis.LabelFont.Style)
            For u = mMinimumFontSize To mGraphTitleFont.Size
                myFont = New Font(mY2Axis.LabelFont.FontFamily, u, mY2Axis.LabelFont.Style)
                mySize = mGraphics.MeasureString(Format(mY2Axis.Max, "0.00"), myFont)
                If mySize.Width < mGraphRight / 2 Then
                    mY2Axis.LabelFont = myFont
                End If
            Next
        End If
        If mXAxis.TitleAutoFont = True Then
            mXAxis.TitleFont = New Font(mXAxis.TitleFont.FontFamily, mMinimumFontSize, mXAxis.TitleFont.Style)
            For u = mMinimumFontSize To mGraphTitleFont.Size
                myFont = New Font(mXAxis.TitleFont.FontFamily, u, mXAxis.TitleFont.Style)
                mySize = mGraphics.MeasureString(mXAxis.AxisTitle, myFont)
                If mySize.Height < mGraphBottom / 2 And mySize.Width < mGraphWidth Then
                    mXAxis.TitleFont = myFont
                End If
            Next
        End If
        ' x axis label font size
        If mXAxis.LabelAutoFont = True Then
            mXAxis.LabelFont = New Font(mXAxis.LabelFont.FontFamily, mMinimumFontSize, mXAxis.LabelFont.Style)
            For u = mMinimumFontSize To mGraphTitleFont.Size
                myFont = New Font(mXAxis.LabelFont.FontFamily, u, mXAxis.LabelFont.Style)
                ' On a date axis the labels share the width: n units lie in the range and one in
                ' every LabelEvery is labelled. Each label must therefore be narrower than the
                ' plot width divided by n / LabelEvery. A 30-day range with LabelEvery 2 on a
                ' 600-pixel plot allows 40 pixels per label. A range shorter than one unit makes n
                ' 0 and removes the width limit. The height limit is a quarter of the bottom
                ' border because date labels use two rows there.
                If (mXAxis.DateAxis = True) Then
                    If (mXAxis.DateScale = XAxisDateScale.Hours) Then
                        ' A fixed sample string in each scale's label format is measured in place
                        ' of the real labels.
                        mySize = mGraphics.MeasureString("23:00", myFont)
                        n = DateDiff(DateInterval.Hour, Date.FromOADate(mXAxis.Min), Date.FromOADate(mXAxis.Max))
                    ElseIf ((mXAxis.DateScale = XAxisDateScale.Days)) Then
                        mySize = mGraphics.MeasureString("28", myFont)
                        n = DateDiff(DateInterval.Day, Date.FromOADate(mXAxis.Min), Date.FromOADate(mXAxis.Max))
                    ElseIf ((mXAxis.DateScale = XAxisDateScale.Months)) Then
                        mySize = mGraphics.MeasureString("Jan", myFont)
                        n = DateDiff(DateInterval.Month, Date.FromOADate(mXAxis.Min), Date.FromOADate(mXAxis.Max))
                    ElseIf mXAxis.DateScale = XAxisDateScale.Years Then
                        mySize = mGraphics.MeasureString("2000", myFont)
                        n = DateDiff(DateInterval.Year, Date.FromOADate(mXAxis.Min), Date.FromOADate(mXAxis.Max))
                    End If
                    If (mySize.Height < mGraphBottom / 4 And mySize.Width < (mGraphWidth / (n / mXAxis.LabelEvery))) Then
                        mXAxis.LabelFont = myFont
                    End If
                Else
                    mySize = mGraphics.MeasureString(Format(mXAxis.Max, "0"), myFont)
                    If mySize.Height < mGraphBottom / 2 Then
                        mXAxis.LabelFont = myFont
                    End If
                End If

            Next
            ' The X label font is never left larger than the Y1 label font.
            If mXAxis.LabelFont.Size > mY1Axis.LabelFont.Size Then
                mXAxis.LabelFont = New Font(mXAxis.LabelFont.FontFamily, mY1Axis.LabelFont.Size, mXAxis.LabelFont.Style)
            End If
        End If
    End Sub

    ''' <summary>
    '''   Reset defaults after the deserialisation of WinForms graph control
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub SetDefaults()
        ' Factory settings for the graph, the axes and the legend
        '---------------------------------------------------------------------
        ' Graph
        mGraphTitleAutoFont = True
        mGraphTitleFont = New Font("Arial", 12)
        mGraphTitleColour = System.Drawing.Color.Black
        mGraphSubTitleAutoFont = True
        mGraphSubTitleFont = New Font("Arial", 10)
        mGraphSubTitleColour = Color.Black

        mGraphBorder = True
        mBackgroundColour = System.Drawing.Color.White
        ' XAxis
        mXAxis.AutoAxis = True
        mXAxis.TitleAutoFont = True
        mXAxis.AutoTicks = True
        mXAxis.LabelAutoFont = True
        mXAxis.ShowLabels = True
        mXAxis.ShowTicks = True

        ' Y1Axis
        mY1Axis.AutoAxis = True
        mY1Axis.TitleAutoFont = True
        mY1Axis.AutoTicks = True
        mY1Axis.LabelAutoFont = True
        mY1Axis.ShowLabels = True
        mY1Axis.ShowTicks = True

        'Y2Axis
        mY2Axis.AutoAxis = True
        mY2Axis.TitleAutoFont = True
        mY2Axis.AutoTicks = True
        mY2Axis.LabelAutoFont = True
        mY2Axis.ShowLabels = True
        mY2Axis.ShowTicks = True

        'Legend
        mShowLegend = True
        mLegendAtSide = False

        mLegendTextColour = System.Drawing.Color.Black
        mLegendFont = New Font("Arial", 20, FontStyle.Bold)
        mLegendMaximumFontSize = 20

    End Sub

    ''' <summary>
    '''   Calculate max/min for x-axis to resize Graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub CalculateXAxisMaxMinAndTicks()
        ' Finds extremities of X data for whole series
        Dim graphSeries As cGraphSeries
        Dim intervals As ArrayList
        Dim minX As Double = System.Double.MaxValue
        Dim maxX As Double = System.Double.MinValue
        Dim i As Integer
        ' iterate through the series
        For Each graphSeries In mGraphSeries
            ' Only plotted series count towards the range.
            If graphSeries.PlotSeries Then
                ' get available X data
                If mXAxis.DateAxis Then
                    intervals = graphSeries.SeriesXDates
                Else
                    intervals = graphSeries.SeriesXData2
                End If

                ' if there is X data
                If Not intervals Is Nothing Then
                    ' find whether it has the greatest range
                    For i = 0 To intervals.Count - 1
                        ' minX keeps the smallest X and maxX the largest.
                        If intervals.Item(i) < minX Then
                            minX = intervals.Item(i)
                        End If

                        If intervals.Item(i) >= maxX Then
                            maxX = intervals.Item(i)
                            ' For bar series the stored largest value is one unit above the X that
                            ' set it, so a later X must reach that raised value to replace it. X
                            ' values 5 then 5.5 in a bar series leave 6.
                            If graphSeries.SeriesDrawStyle = SeriesStyle.Bar Then
                                'This is for the histogram case
                                maxX += 1
                            End If
                        End If

                    Next
                End If
            End If
        Next
        ' With no plotted X data the largest becomes 1 and the smallest 0.
        If maxX = System.Double.MinValue And minX = System.Double.MaxValue Then
            maxX = 1.0
            minX = 0.0
        End If
        ' CalculateTicks runs against the axis range as it stands before CalculateMaxMin below
        ' updates it.
        mXAxis.CalculateTicks()
        If mXAxis.AutoAxis = True Then
            ' calculate axis extremities from data range
            mXAxis.CalculateMaxMin(maxX, minX)
            ' When the axis is automatic, the date scale is chosen from the data range; a manual
            ' axis calls the overload without data extremes.
            If mXAxis.DateAxis Then
                mXAxis.CalculateDateScale(maxX, minX)
            End If
        Else
            If mXAxis.DateAxis Then
                mXAxis.CalculateDateScale()
            End If
        End If
    End Sub

    ''' <summary>
    '''   Calculate axis range
    ''' </summary>
    ''' <param name="axis"></param>
    ''' <remarks></remarks>
    Public Overridable Sub CalculateYAxisMaxMin(ByVal axis As cYAxis)
        ' Finds extremities of Y data for whole series
        Dim currentSeries As cGraphSeries
        Dim ydata, xdata As ArrayList
        ' iterate through the series on this axis
        Dim maxy As Double = System.Double.MinValue
        Dim miny As Double = System.Double.MaxValue
        Dim i As Integer
        For Each currentSeries In mGraphSeries
            If currentSeries.PlotSeries = True Then
                ' Only plotted series on this axis count.
                If currentSeries.SeriesYAxis = axis.AxisPosition Then
                    ' get available X & Y data and if it is the maximum so far
                    ydata = currentSeries.SeriesYData
                    If mXAxis.DateAxis Then
                        xdata = currentSeries.SeriesXDates
                    Else
                        xdata = currentSeries.SeriesXData2
                    End If
                    ' Y values are read by the X index, so each Y list must hold at least as many
                    ' items as its X list. Points whose X lies outside the current X axis range
                    ' are ignored, so the X range must be settled first.
                    If Not xdata Is Nothing Then
                        For i = 0 To xdata.Count - 1
                            If xdata.Item(i) >= mXAxis.Min And xdata.Item(i) <= mXAxis.Max Then
                                If ydata.Item(i) < miny Then
                                    miny = ydata.Item(i)
                                End If 'min y
                                If ydata.Item(i) > maxy Then
                                    maxy = ydata.Item(i)
                                End If 'max y
                            End If
                        Next
                    End If
                End If
            End If
        Next                                 ' next series

        ' An all-zero series would give a zero-height range, so the top is lifted to 1.
        If maxy = 0 And miny = 0 Then
            maxy = 1.0
        End If
        ' When no point qualifies the seeds stay untouched, and the range becomes 0 to 1.
        If maxy = System.Double.MinValue And miny = System.Double.MaxValue Then
            maxy = 1.0
            miny = 0.0
        End If

        ' A manual axis keeps its own Min and Max.
        If axis.AutoAxis Then
            ' calculate axis extremities from data range
            axis.CalculateMaxMinAndTicks(maxy, miny)
        End If

    End Sub

    ''' <summary>
    '''   Calculate ticks and labels
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub CalculateAutoInfo()
        ' X comes first because both Y scans only count points inside the X range computed here.
        CalculateXAxisMaxMinAndTicks()
        CalculateYAxisMaxMin(mY1Axis)
        CalculateYAxisMaxMin(mY2Axis)

    End Sub

    ''' <summary>
    '''   Draw the graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub Draw()
        ' SetScales must run before anything is drawn, because tick lengths, the symbol scale and
        ' all automatic fonts depend on the current plot size.
        Call SetScales()

        Dim ydata, xdata As ArrayList
        Dim points() As PointF
        Dim linePen As Pen
        Dim fillBrush As Brush
        Dim axis As cYAxis
        Dim currentSeries As cGraphSeries

        ' iterate through the series
        For Each currentSeries In mGraphSeries
            ' Series are drawn first and in list order, so later series overlay earlier ones.
            ' Axes, legend, titles and border are then painted over the data.
            If currentSeries.PlotSeries = True Then
                ' get available X & Y data
                ydata = currentSeries.SeriesYData
                If mXAxis.DateAxis Then
                    xdata = currentSeries.SeriesXDates
                Else
                    xdata = currentSeries.SeriesXData2
                End If

                ' if the Y axis is 1 or 2
                If currentSeries.SeriesYAxis = YAxisSetting.Y1 Then
                    ' Any axis setting other than Y1 plots against the Y2 axis.
                    axis = mY1Axis
                Else
                    axis = mY2Axis
                End If

                ' A series with no point in the X range leaves points empty and draws no line.
                points = Nothing
                ' if the series is a line or a bar series
                If currentSeries.SeriesDrawStyle = SeriesStyle.Line Then

                    ' if we want to draw the line
                    If currentSeries.ShowLines = True Then
                        ' put the y data into the points
                        DrawLine(ydata, xdata, axis, points)
                        If Not points Is Nothing Then
                            ' set up pen & draw it
                            SetPen(linePen, currentSeries.LineColour, currentSeries.LineWidth, currentSeries.SeriesLineStyle)
                            mGraphics.DrawLines(linePen, points)
                        End If
                    End If

                    ' if we want the symbols
                    If currentSeries.ShowSymbols = True Then
                        SetPen(linePen, currentSeries.SymbolLineColour, currentSeries.SymbolLineWidth, Drawing2D.DashStyle.Solid)
                        ' The same pen and brush outline and fill every symbol of this series.
                        fillBrush = New SolidBrush(currentSeries.SymbolFillColour)
                        DrawLinePoints(ydata, xdata, axis, currentSeries.SeriesSymbolStyle, currentSeries.SymbolSize, linePen, fillBrush)
                    End If
                ElseIf currentSeries.SeriesDrawStyle = SeriesStyle.Bar Then
                    ' if we want to draw the line
                    If currentSeries.ShowLines = True Then
                        ' put the Y data into the points
                        DrawHist(ydata, xdata, axis, points)
                        If Not points Is Nothing Then
                            ' Set up pen and draw it
                            SetPen(linePen, currentSeries.LineColour, currentSeries.LineWidth, currentSeries.SeriesLineStyle)
                            mGraphics.DrawLines(linePen, points)
                        End If
                    End If

                    ' if we want the symbols
                    If currentSeries.ShowSymbols = True Then
                        SetPen(linePen, currentSeries.SymbolLineColour, currentSeries.SymbolLineWidth, Drawing2D.DashStyle.Solid)
                        fillBrush = New SolidBrush(currentSeries.SymbolFillColour)
                        DrawHistPoints(ydata, xdata, axis, currentSeries.SeriesSymbolStyle, currentSeries.SymbolSize, linePen, fillBrush)
                    End If
                End If
            End If
        Next
        ' now draw the axes
        DrawXAxis()
        DrawY1Axis()
        DrawY2Axis()

        ' draw the legend
        If mShowLegend = True Then
            DrawLegend()
        End If

        'draw the graph, subtitle and axes titles
        DrawTitles()

        'draw border
        DrawBorder()

    End Sub

    ''' <summary>
    '''   Draw the X-Axis
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawXAxis()
        Dim AxisPoints(1) As PointF
        Dim axisPen As Pen
        ' Draw the axis and labels

        ' Draw the axis
        SetPen(axisPen, Color.Black, 1, Drawing2D.DashStyle.Solid)
        ' The X axis line sits at Y1 value 0. ScaleYPoint clamps, so when 0 is outside the Y1
        ' range the line lies on the plot edge for Y1 Min or Max, whichever is nearer zero.
        AxisPoints(0).X = ScaleXPoint(mXAxis.Min)
        AxisPoints(0).Y = ScaleYPoint(0, mY1Axis)
        AxisPoints(1).X = ScaleXPoint(mXAxis.Max)
        AxisPoints(1).Y = ScaleYPoint(0, mY1Axis)

        mGraphics.DrawLine(axisPen, AxisPoints(0), AxisPoints(1))

        ' now draw the ticks
        DrawXAxisTicksAndLabels()

    End Sub

    ''' <summary>
    '''   Draw the Y1-Axis
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawY1Axis()
        Dim axisPoints(1) As PointF
        Dim axisPen As Pen

        ' Draw the axis and labels
        ' draw the real axis line 
        SetPen(axisPen, Color.Black, 1, Drawing2D.DashStyle.Solid)
        axisPoints(0).X = mGraphLeft
        axisPoints(0).Y = mGraphTop + mGraphHeight
        axisPoints(1).X = mGraphLeft
        axisPoints(1).Y = mGraphTop
        mGraphics.DrawLine(axisPen, axisPoints(0), axisPoints(1))

        ' axis numbers and ticks
        Dim stringformat As StringFormat
        stringformat = New StringFormat()
        stringformat.Alignment = StringAlignment.Far
        ' Ticks stick out to the left of the axis. The label box runs from half the left border to
        ' just short of the ticks and is right-aligned, so labels end at the ticks. A 120-pixel
        ' border with 6-pixel ticks gives a box from 60 to 114.
        DrawYAxisTicks(mY1Axis, mGraphLeft - mY1AxisTickWidth, mY1AxisTickWidth)
        DrawYAxisLabels(mY1Axis, mGraphLeft / 2, (mGraphLeft / 2) - mY1AxisTickWidth, stringformat)
    End Sub

    ''' <summary>
    '''   Draw the Y2-Axis
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawY2Axis()
        Dim axisPoints(1) As PointF
        Dim axisPen As Pen
        Dim y2Present As Boolean = False
        Dim currentSeries As cGraphSeries
        ' The Y2 axis appears when any series, plotted or not, is assigned to Y2.
        For Each currentSeries In mGraphSeries
            If (currentSeries.SeriesYAxis = YAxisSetting.Y2) Then
                y2Present = True
            End If
        Next
        If y2Present = True Then
            ' Draw the axis and labels
            ' draw the real axis line
            SetPen(axisPen, Color.Black, 1, Drawing2D.DashStyle.Solid)
            axisPoints(0).X = mGraphLeft + mGraphWidth
            axisPoints(0).Y = mGraphTop + mGraphHeight
            axisPoints(1).X = mGraphLeft + mGraphWidth
            axisPoints(1).Y = mGraphTop
            mGraphics.DrawLine(axisPen, axisPoints(0), axisPoints(1))

            'axis numbers and ticks
            Dim stringformat As StringFormat
            stringformat = New StringFormat()
            stringformat.Alignment = StringAlignment.Near
            ' Ticks stick out to the right of the plot's right edge, and labels start just past
            ' them, left-aligned.
            DrawYAxisTicks(mY2Axis, mGraphLeft + mGraphWidth, mY2AxisTickWidth)
            DrawYAxisLabels(mY2Axis, mGraphLeft + mGraphWidth + mY2AxisTickWidth, (mGraphRight / 2) - mY2AxisTickWidth, stringformat)
        End If
    End Sub

    ''' <summary>
    '''   Draw the tick and labels for the X-Axis
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawXAxisTicksAndLabels()
        Dim axisTicks(1) As PointF
        Dim axisPen As Pen
        SetPen(axisPen, Color.Black, 1, Drawing2D.DashStyle.Solid)
        Dim TickSpacing As Double
        Dim TickInterval As DateInterval
        Dim LabelFormat As String
        Dim FirstBoundary As DateTime
        If (mXAxis.DateAxis = False) Then
            Dim LabelSpacing As Double
            Dim n As Integer
            Dim LabelVal As String
            Dim labelInterval As Double
            Dim LabelSize As SizeF
            Dim tickSize As Double
            If mXAxis.AutoTicks Then
                ' tickSize is the largest power of ten not above Max. Max 350 gives Log10 2.54,
                ' which CInt rounds to 3, and the resulting 1000 is cut to 100. Max 120 gives 100
                ' directly, and Max 0.5 gives 0.1. Max must be positive for this to give a finite
                ' step.
                tickSize = System.Math.Pow(10, CInt(System.Math.Log10(mXAxis.Max)))
                If System.Math.Log10(mXAxis.Max) < CLng(System.Math.Log10(mXAxis.Max)) Then
                    tickSize = tickSize / 10
                End If
                ' Only the spacing follows tickSize; the loops below still draw NumTicks ticks and
                ' NumLabels labels. For Min 0, Max 350 and a 700-pixel plot the spacing is 700 /
                ' 3.5 = 200 pixels.
                TickSpacing = mGraphWidth / ((mXAxis.Max - mXAxis.Min) / tickSize)
                LabelSpacing = mGraphWidth / ((mXAxis.Max - mXAxis.Min) / tickSize)
                labelInterval = tickSize
            Else
                ' set tick spacing to the number of divisions we need
                TickSpacing = mGraphWidth / (mXAxis.NumTicks - 1)
                LabelSpacing = mGraphWidth / (mXAxis.NumLabels - 1)
                labelInterval = (mXAxis.Max - mXAxis.Min) / (mXAxis.NumLabels - 1)
            End If
            ' draw 'normal' ticks
            For n = 0 To mXAxis.NumTicks - 1
                axisTicks(0).Y = mGraphTop + mGraphHeight
                axisTicks(0).X = mGraphLeft + (n * TickSpacing)
                axisTicks(1).Y = (mGraphTop + mGraphHeight) + mXAxisTickWidth
                axisTicks(1).X = mGraphLeft + (n * TickSpacing)
                mGraphics.DrawLines(axisPen, axisTicks)
            Next
            For n = 0 To mXAxis.NumLabels - 1
                LabelVal = Format(mXAxis.Min + (labelInterval * n), "0")
                LabelSize = mGraphics.MeasureString(LabelVal, mXAxis.LabelFont)
                mGraphics.DrawString(LabelVal, mXAxis.LabelFont, New SolidBrush(mXAxis.LabelColour), mGraphLeft + (LabelSpacing * n) - (LabelSize.Width / 2), (mGraphTop + mGraphHeight) + (mGraphBottom / 4) - (LabelSize.Height / 2))
            Next
        Else ' The Date based case
            Dim DateStart As Date = Date.FromOADate(mXAxis.Min) ' starter date
            Dim DateEnd As Date = Date.FromOADate(mXAxis.Max) ' end date
            Select Case mXAxis.DateScale
                Case XAxisDateScale.Years
                    TickInterval = DateInterval.Year
                    LabelFormat = "yyyy"
                    FirstBoundary = New DateTime(DateStart.Year, 1, 1, 0, 0, 0)

                Case XAxisDateScale.Months
                    TickInterval = DateInterval.Month
                    LabelFormat = "MMM"
                    FirstBoundary = New DateTime(DateStart.Year, DateStart.Month, 1, 0, 0, 0)
                Case XAxisDateScale.Days
                    TickInterval = DateInterval.Day
                    LabelFormat = "dd"
                    FirstBoundary = New DateTime(DateStart.Year, DateStart.Month, DateStart.Day, 0, 0, 0)
                Case XAxisDateScale.Hours
                    TickInterval = DateInterval.Hour
                    LabelFormat = "HH:mm"
                    FirstBoundary = New DateTime(DateStart.Year, DateStart.Month, DateStart.Day, DateStart.Hour, 0, 0)
            End Select
            Dim i As Integer
            'Date Ticks and labels first pass
            Dim dnDate As Date
            Dim dnLongDate As Double
            Dim dnLongDateNext As Double
            Dim labelText As String
            Dim textSize As SizeF
            ' FirstBoundary is snapped back to the start of the unit containing Min, so the first
            ' boundary may lie before the range. The loop runs to the number of unit boundaries
            ' between FirstBoundary and DateEnd.
            For i = 0 To (DateDiff(TickInterval, FirstBoundary, DateEnd))
                dnDate = DateAdd(TickInterval, i, FirstBoundary)
                dnLongDate = dnDate.ToOADate
                dnLongDateNext = DateAdd(TickInterval, i + 1, FirstBoundary).ToOADate
                ' Ticks fall on unit boundaries counted from FirstBoundary. Only every TickEvery-th
                ' boundary that lies inside the axis range gets one.
                If (i Mod mXAxis.TickEvery = 0) AndAlso ((dnLongDate >= mXAxis.Min) And (dnLongDate <= mXAxis.Max)) Then
                    axisTicks(0).Y = (mGraphTop + mGraphHeight)
                    axisTicks(0).X = ScaleXPoint(dnLongDate)
                    axisTicks(1).Y = (mGraphTop + mGraphHeight) + mXAxisTickWidth
                    axisTicks(1).X = ScaleXPoint(dnLongDate)
                    mGraphics.DrawLines(axisPen, axisTicks)
                End If
                ' Hour labels sit on their boundary. Coarser labels are centred over the unit they
                ' name and are drawn only when that unit's midpoint lies in range. On a day scale
                ' starting at noon on the 3rd, the 3rd's midpoint is exactly Min, so its label is
                ' drawn over the visible half-day, because ScaleXPoint clamps the left edge.
                If ((i Mod mXAxis.LabelEvery = 0)) Then
                    If (TickInterval = DateInterval.Hour) Then
                        If (dnLongDate >= mXAxis.Min) And (dnLongDate <= mXAxis.Max) Then
                            labelText = Format(dnDate, LabelFormat)
                            textSize = mGraphics.MeasureString(labelText, mXAxis.LabelFont)
                            mGraphics.DrawString(labelText, mXAxis.LabelFont, New SolidBrush(mXAxis.LabelColour), ScaleXPoint(dnLongDate) - (textSize.Width / 2), (mGraphTop + mGraphHeight) + (mGraphBottom / 4) - (textSize.Height / 2))
                        End If
                    ElseIf ((dnLongDate + dnLongDateNext) / 2 >= mXAxis.Min) And ((dnLongDate + dnLongDateNext) / 2 <= mXAxis.Max) Then
                        labelText = Format(dnDate, LabelFormat)
                        textSize = mGraphics.MeasureString(labelText, mXAxis.LabelFont)
                        mGraphics.DrawString(labelText, mXAxis.LabelFont, New SolidBrush(mXAxis.LabelColour), (ScaleXPoint(dnLongDate) + ScaleXPoint(dnLongDateNext)) / 2 - (textSize.Width / 2), (mGraphTop + mGraphHeight) + (mGraphBottom / 4) - (textSize.Height / 2))
                    End If
                End If
            Next
            ' second pass, the next larger unit
            Select Case (TickInterval)
                Case DateInterval.Day
                    TickInterval = DateInterval.Month
                    LabelFormat = "MMM-yyyy"
                    FirstBoundary = New DateTime(DateStart.Year, DateStart.Month, 1, 0, 0, 0)
                Case DateInterval.Month
                    TickInterval = DateInterval.Year
                    LabelFormat = "yyyy"
                    FirstBoundary = New DateTime(DateStart.Year, 1, 1, 0, 0, 0)
                Case DateInterval.Hour
                    TickInterval = DateInterval.Day
                    LabelFormat = "dd-MMM-yyyy"
                    FirstBoundary = New DateTime(DateStart.Year, DateStart.Month, DateStart.Day, 0, 0, 0)
            End Select

            ' The second pass marks the next larger unit on a lower row, half the bottom border
            ' down instead of a quarter, with ticks twice as long. A year scale has no larger unit
            ' and skips it.
            If mXAxis.DateScale <> XAxisDateScale.Years Then
                ' The extra iteration covers the partial unit running past DateEnd. Each unit's
                ' ends are clamped to the axis range, so ticks for boundaries outside it land on
                ' the plot edge and the label is centred over the visible part. A day scale from
                ' 20 January to 10 February centres the January label over 20 to 31 January and
                ' the February label over 1 to 10 February.
                For i = 0 To DateDiff(TickInterval, FirstBoundary, DateEnd) + 1
                    dnDate = DateAdd(TickInterval, i, FirstBoundary)
                    dnLongDate = dnDate.ToOADate
                    dnLongDateNext = DateAdd(TickInterval, i + 1, FirstBoundary).ToOADate
                    If (dnLongDate < mXAxis.Min) Then
                        dnLongDate = mXAxis.Min
                    End If
                    If (dnLongDateNext > mXAxis.Max) Then
                        dnLongDateNext = mXAxis.Max
                    End If
                    axisTicks(0).Y = (mGraphTop + mGraphHeight)
                    axisTicks(0).X = ScaleXPoint(dnLongDate)
                    axisTicks(1).Y = (mGraphTop + mGraphHeight) + mXAxisTickWidth * 2
                    axisTicks(1).X = ScaleXPoint(dnLongDate)
                    mGraphics.DrawLines(axisPen, axisTicks)
                    If ((dnLongDate + dnLongDateNext) / 2 >= mXAxis.Min) And ((dnLongDate + dnLongDateNext) / 2 <= mXAxis.Max) Then
                        labelText = Format(dnDate, LabelFormat)
                        textSize = mGraphics.MeasureString(labelText, mXAxis.LabelFont)
                        mGraphics.DrawString(labelText, mXAxis.LabelFont, New SolidBrush(mXAxis.LabelColour), (ScaleXPoint(dnLongDate) + ScaleXPoint(dnLongDateNext)) / 2 - (textSize.Width / 2), (mGraphTop + mGraphHeight) + (mGraphBottom / 2) - (textSize.Height / 2))
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    '''   Draw the axis ticks
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawXAxisTicks()
        Dim axisTicks(1) As PointF
        Dim axisPen As Pen

        SetPen(axisPen, Color.Black, 1, Drawing2D.DashStyle.Solid)

        If mXAxis.DateAxis = False Then
            Dim TickSpacing As Double = mGraphWidth / (mXAxis.NumTicks - 1)
            Dim n As Integer

            For n = 0 To mXAxis.NumTicks - 1
                axisTicks(0).Y = mGraphTop + mGraphHeight
                axisTicks(0).X = mGraphLeft + (n * TickSpacing)
                axisTicks(1).Y = (mGraphTop + mGraphHeight) + mXAxisTickWidth
                axisTicks(1).X = mGraphLeft + (n * TickSpacing)
                mGraphics.DrawLines(axisPen, axisTicks)
            Next

        Else    'Date based
            Dim startDate As Date = Date.FromOADate(mXAxis.Min)
            Dim endDate As Date = Date.FromOADate(mXAxis.Max)
            Dim tickDate As Date
            Dim tickLongDate As Double
            Dim i As Integer
            If mXAxis.DateScale = XAxisDateScale.Years Then
                ' Years
                For i = startDate.Year To endDate.Year
                    ' "01/01/" reads as 1 January whether the culture puts the day or the month
                    ' first.
                    tickDate = CDate("01/01/" & i)
                    tickLongDate = tickDate.ToOADate
                    If tickLongDate >= mXAxis.Min And tickLongDate <= mXAxis.Max Then
                        axisTicks(0).Y = mGraphTop + mGraphHeight
                        axisTicks(0).X = ScaleXPoint(tickLongDate)
                        axisTicks(1).Y = (mGraphTop + mGraphHeight) + mXAxisTickWidth
                        axisTicks(1).X = ScaleXPoint(tickLongDate)
                        mGraphics.DrawLines(axisPen, axisTicks)
                    End If
                Next
            ElseIf mXAxis.DateScale = XAxisDateScale.Months Then
                ' Months
                Dim firstBoundary As Date = New Date(startDate.Year, startDate.Month, 1, 0, 0, 0)
                ' Boundaries start at the first of Min's month, so the first one may precede Min
                ' and is then skipped by the range test.
                Dim maxMonths As Integer = DateDiff(DateInterval.Month, firstBoundary, endDate)
                For i = 0 To maxMonths
                    tickDate = DateAdd(DateInterval.Month, i, firstBoundary)
                    tickLongDate = tickDate.ToOADate
                    If tickLongDate >= mXAxis.Min And tickLongDate <= mXAxis.Max Then
                        axisTicks(0).Y = mGraphTop + mGraphHeight
                        axisTicks(0).X = ScaleXPoint(tickLongDate)
                        axisTicks(1).Y = (mGraphTop + mGraphHeight) + mXAxisTickWidth
                        axisTicks(1).X = ScaleXPoint(tickLongDate)
                        mGraphics.DrawLines(axisPen, axisTicks)
                    End If
                Next
            ElseIf mXAxis.DateScale = XAxisDateScale.Days Then
                ' Days
                Dim firstBoundary As Date = New Date(startDate.Year, startDate.Month, startDate.Day, 0, 0, 0)
                Dim maxDays As Integer = DateDiff(DateInterval.Day, firstBoundary, endDate)
                For i = 0 To maxDays
                    tickDate = DateAdd(DateInterval.Day, i, firstBoundary)
                    tickLongDate = tickDate.ToOADate
                    If tickLongDate >= mXAxis.Min And tickLongDate <= mXAxis.Max Then
                        axisTicks(0).Y = mGraphTop + mGraphHeight
                        axisTicks(0).X = ScaleXPoint(tickLongDate)
                        axisTicks(1).Y = (mGraphTop + mGraphHeight) + mXAxisTickWidth
                        axisTicks(1).X = ScaleXPoint(tickLongDate)
                        mGraphics.DrawLines(axisPen, axisTicks)
                    End If
                Next
            ElseIf mXAxis.DateScale = XAxisDateScale.Hours Then
                ' Hours
                Dim firstBoundary As Date = New Date(startDate.Year, startDate.Month, startDate.Day, startDate.Hour, 0, 0)
                Dim maxHours As Integer = DateDiff(DateInterval.Hour, firstBoundary, endDate)
                For i = 0 To maxHours
                    tickDate = DateAdd(DateInterval.Hour, i, firstBoundary)
                    tickLongDate = tickDate.ToOADate
                    If tickLongDate >= mXAxis.Min And tickLongDate <= mXAxis.Max Then
                        axisTicks(0).Y = mGraphTop + mGraphHeight
                        axisTicks(0).X = ScaleXPoint(tickLongDate)
                        axisTicks(1).Y = (mGraphTop + mGraphHeight) + mXAxisTickWidth
                        axisTicks(1).X = ScaleXPoint(tickLongDate)
                        mGraphics.DrawLines(axisPen, axisTicks)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    '''   Draw the x-axis labels
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawXAxisLabels()
        Dim axisTicks(1) As PointF

        Dim TickSpacing As Double = mGraphWidth / (mXAxis.NumTicks - 1)
        Dim n As Integer
        Dim LabelVal As String
        Dim labelInterval As Double
        Dim LabelSize As SizeF

        ' set label interval to the number of divisions we need
        labelInterval = (mXAxis.Max - mXAxis.Min) / (mXAxis.NumTicks - 1)

        ' Deal with labels
        For n = 0 To mXAxis.NumTicks - 1
            LabelVal = Format(mXAxis.Min + (labelInterval * n), "0")

            LabelSize = mGraphics.MeasureString(LabelVal, mXAxis.LabelFont)
            mGraphics.DrawString(LabelVal, mXAxis.LabelFont, New SolidBrush(mXAxis.LabelColour), mGraphLeft + (TickSpacing * n) - (LabelSize.Width / 2), (mGraphTop + mGraphHeight) + (mGraphBottom / 4) - (LabelSize.Height / 2))
        Next

    End Sub

    ''' <summary>
    '''   Draw the ticks of the y-axis specify an axis object, position to start the
    '''   ticks (pixels) and the width of the ticks (pixels)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawYAxisTicks(ByVal axis As cYAxis, ByVal tickStart As Integer, ByVal tickWidth As Integer)
        Dim TickSpacing As Double
        Dim i As Integer
        Dim axisTicks(1) As PointF

        ' Tick Spacing for y axis - top to bottom
        ' only give tickSpacing to a linear case
        If Not axis.Log Then
            ' On a linear axis TickSpacing is in data units: Min 0, Max 10 and 6 ticks give a step
            ' of 2. A log axis leaves it at 0.
            TickSpacing = (axis.Max - axis.Min) / (axis.NumTicks - 1)
        End If


        ' Draw y-axis ticks
        Dim axisPen As Pen
        SetPen(axisPen, Color.Black, 1, Drawing2D.DashStyle.Solid)
        For i = 0 To axis.NumTicks - 1
            ' set tick start and end points
            If axis.Log Then
                axisTicks(0).X = tickStart
                axisTicks(0).Y = mGraphTop + mGraphHeight - (i * TickSpacing)
                axisTicks(1).X = tickStart + tickWidth
                axisTicks(1).Y = mGraphTop + mGraphHeight - (i * TickSpacing)
            Else
                axisTicks(0).X = tickStart
                ' Ticks go through ScaleYPoint, so they follow Invert.
                axisTicks(0).Y = ScaleYPoint(axis.Min + (i * TickSpacing), axis)
                axisTicks(1).X = tickStart + tickWidth
                axisTicks(1).Y = ScaleYPoint(axis.Min + (i * TickSpacing), axis)
            End If
            mGraphics.DrawLines(axisPen, axisTicks)
        Next

    End Sub

    ''' <summary>
    '''   Draw y axis labels specify an axis object, position to draw the label
    '''   (pixels) and the width available for the labels (pixels) 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawYAxisLabels(ByVal axis As cYAxis, ByVal labelStart As Double, ByVal labelWidth As Double, ByVal labelFormat As StringFormat)
        Dim TickSpacing As Double
        Dim i As Integer
        Dim axisTicks(1) As PointF

        ' y axis labels (numbers)

        ' Tick Spacing for y axis - top to bottom
        ' only give tickSpacing to a linear case
        If Not axis.Log Then
            TickSpacing = (axis.Max - axis.Min) / (axis.NumTicks - 1)
        End If


        ' iterate over ticks
        For i = 0 To axis.NumTicks - 1
            ' calculate numbers and size
            If Not axis.Log Then
                Dim labelVal As String = DoubleExtensions.RoundToSignificantDigits(axis.Min + (i * TickSpacing), Adapter.Precision.GRAPH_AXIS_SIGNIFICANT_DIGITS)
                Dim labelSize As SizeF = mGraphics.MeasureString(labelVal, axis.LabelFont)
                Dim labelTop As Double = ScaleYPoint(axis.Min + (i * TickSpacing), axis) - (labelSize.Height / 2)
                Dim labelRect As RectangleF = New RectangleF(labelStart, labelTop, labelWidth, labelSize.Height)

                ' draw the label
                mGraphics.DrawString(labelVal, axis.LabelFont, New SolidBrush(axis.LabelColour), labelRect, labelFormat)
            End If
        Next

    End Sub

    ''' <summary>
    '''  Draw the legend, size it if necessary and draw border if necessary
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawLegend()
        Dim graphSeries As cGraphSeries
        Dim linePen As Pen
        Dim fillBrush As Brush

        Dim i, n As Long
        Dim charactersFitted, linesFilled As Long
        Dim itemNum As Integer = 0

        mLegendInfo = New ArrayList()
        'setting the size of the legend item (pixels)
        Dim itemWidth As Single ' width of the row used to display legend item
        Dim itemHeight As Single ' height of the row used to display legend item

        'working out how much space is available for th legend items
        'we need TWO sizes, the length and height of the area in which the string
        'can be displayed - lsStringArea - and the length and height actually taken
        'up by the string - mySize
        Dim lsStringArea As SizeF ' size of boxes to draw legend text in
        Dim mySize As SizeF ' size of legend text

        Dim axisLineLeft, axisLineWidth, axisLineHeight, symbolLabelLeft, symbolLabelWidth, height As Single
        Dim axisLineTop, symbolLabelTop As Single
        Dim labelFont As Font

        Dim LegendBox As RectangleF ' section of legend in which to draw text
        Dim legendFormat As StringFormat ' format/alignment of legend text

        ' collect the names of the plotted series
        For i = 0 To mGraphSeries.Count - 1
            ' Only plotted series get an entry; itemNum counts them and sizes the rows.
            graphSeries = CType(mGraphSeries.Item(i), cGraphSeries)
            If (graphSeries.PlotSeries = True) Then
                itemNum += 1
                mLegendInfo.Add(graphSeries.SeriesName)
            End If
        Next

        ' Formatting - used to determine how to fit the legend into its bounding box
        legendFormat = New StringFormat
        legendFormat.Alignment = StringAlignment.Near
        legendFormat.LineAlignment = StringAlignment.Center
        legendFormat.FormatFlags = StringFormatFlags.FitBlackBox

        ' default axis line and label positions
        axisLineLeft = mLegendLeft
        ' In the default layout the marker column is 20 percent of the legend width from its left
        ' edge, and the text starts at 25 percent and takes the remaining 75.
        axisLineWidth = mLegendWidth / 5
        axisLineHeight = mLegendWidth / 15
        symbolLabelLeft = mLegendLeft + (mLegendWidth / 4)
        symbolLabelWidth = 0.75 * mLegendWidth

        ' if we are drawing the legend at the side of the graph
        If mLegendAtSide = True Then

            ' determine where the axis symbol and line will be drawn
            ' we will slightly inset them from the edge of the legend
            axisLineLeft = mLegendLeft + (mLegendWidth / 50)
            ' The marker is inset from the legend edge by 2 percent of the legend width.
            axisLineWidth = mLegendWidth / 5
            axisLineHeight = mLegendWidth / 15
            'labels start at 25% of legends
            symbolLabelLeft = mLegendLeft + (mLegendWidth / 4)
            'labels take 75% of the legend width
            symbolLabelWidth = 0.75 * mLegendWidth

            ' set the length and height available for each legend string
            itemWidth = symbolLabelWidth
            ' Each series gets an equal slice of the legend height. With nothing plotted, itemNum
            ' is 0, the slice is infinite and no rows are drawn.
            itemHeight = mLegendHeight / itemNum
            lsStringArea = New SizeF(itemWidth, itemHeight)
            mLegendFont = New Font(mLegendFont.FontFamily, mMinimumFontSize, mLegendFont.Style)

            ' Resetting the Legend font size.
            For i = CLng(mMinimumFontSize) To CLng(mLegendMaximumFontSize)
                ' create a candidate font of increasing size
                labelFont = New Font(mLegendFont.FontFamily, i, mLegendFont.Style)
                ' see if current string area will be big enough to accomodate this font
                Dim pass As Boolean = True
                For n = 0 To mLegendInfo.Count - 1
                    mySize = mGraphics.MeasureString(CStr(mLegendInfo.Item(n)), labelFont, lsStringArea, legendFormat)
                    ' if the current font size is greater than the height of the legend row or
                    ' greater than the width of the row, we are too big...
                    If (mySize.Height >= itemHeight) Or (mySize.Width >= itemWidth) Then
                        pass = False
                    End If
                Next
                ' set the font to be our new font (we have already checked that we are able 
                ' to display all items)
                If (pass = True) Then
                    mLegendFont = labelFont
                Else : Exit For
                End If
            Next


            ' draw a row for each label
            For i = 0 To mLegendInfo.Count - 1
                ' find the series matching this label
                For Each graphSeries In mGraphSeries
                    ' The names came from mGraphSeries, so a match always exists. With duplicate
                    ' names, every entry takes the first series' line and symbol.
                    If graphSeries.SeriesName = mLegendInfo.Item(i) Then Exit For
                Next

                ' the real box in which to draw legend
                LegendBox = New RectangleF(symbolLabelLeft, mLegendTop + (i * (mLegendHeight / itemNum)), _
                                symbolLabelWidth, CSng(mLegendHeight / itemNum))

                mGraphics.DrawString(CStr(mLegendInfo.Item(i)), mLegendFont, New SolidBrush(mLegendTextColour), LegendBox, legendFormat)
                mySize = mGraphics.MeasureString(CStr(mLegendInfo.Item(i)), mLegendFont, lsStringArea, legendFormat, charactersFitted, linesFilled)

                ' for a bar chart draw a box in place of the axis line

                If graphSeries.SeriesDrawStyle = SeriesStyle.Bar Then
                    If graphSeries.ShowLines = True Then

                        ' Five points, the last repeating the first, close the outline, since
                        ' DrawLines does not close a figure.
                        Dim rect(4) As PointF

                        rect(0).X = axisLineLeft
                        rect(0).Y = LegendBox.Top + (LegendBox.Height / 2) - (axisLineHeight / 2)

                        rect(1).X = axisLineLeft + axisLineWidth
                        rect(1).Y = LegendBox.Top + (LegendBox.Height / 2) - (axisLineHeight / 2)

                        rect(2).X = axisLineLeft + axisLineWidth
                        rect(2).Y = LegendBox.Top + (LegendBox.Height / 2) + (axisLineHeight / 2)

                        rect(3).X = axisLineLeft
                        rect(3).Y = LegendBox.Top + (LegendBox.Height / 2) + (axisLineHeight / 2)

                        rect(4).X = axisLineLeft
                        rect(4).Y = LegendBox.Top + (LegendBox.Height / 2) - (axisLineHeight / 2)

                        SetPen(linePen, graphSeries.LineColour, graphSeries.LineWidth, graphSeries.SeriesLineStyle)
                        mGraphics.DrawLines(linePen, rect)

                    End If

                Else
                    ' if the series has got lines, put a line in the place of the axis symbol
                    ' inset at the start of the text

                    If graphSeries.ShowLines = True Then

                        Dim axisPoints(1) As PointF
                        axisPoints(0).X = axisLineLeft
                        axisPoints(0).Y = LegendBox.Top + (LegendBox.Height / 2)
                        axisPoints(1).X = axisLineLeft + axisLineWidth
                        axisPoints(1).Y = LegendBox.Top + (LegendBox.Height / 2)
                        SetPen(linePen, graphSeries.LineColour, graphSeries.LineWidth, graphSeries.SeriesLineStyle)
                        mGraphics.DrawLines(linePen, axisPoints)

                    End If

                    If graphSeries.ShowSymbols = True Then
                        ' The legend symbol is SymbolSize times mSymbolSizeScaleFactor, the same
                        ' size as on the plot.
                        SetPen(linePen, graphSeries.SymbolLineColour, graphSeries.SymbolLineWidth, Drawing2D.DashStyle.Solid)
                        fillBrush = New SolidBrush(graphSeries.SymbolFillColour)
                        ' Place symbol in central position of axis line
                        DrawSymbol(linePen, fillBrush, axisLineLeft + (axisLineWidth / 2), LegendBox.Top + (LegendBox.Height / 2), graphSeries.SeriesSymbolStyle, CSng(graphSeries.SymbolSize * mSymbolSizeScaleFactor))
                    End If
                End If
            Next

        Else 'legend underneath the graph

            ' maximum of 3 items in each legend row
            Dim optYRows As Long ' optimum number of legend rows to Position
            ' There are at most three items per row: 7 items need 3 rows and 6 need 2.
            If itemNum Mod 3 = 0 Then
                optYRows = CLng(itemNum / 3)
            Else
                optYRows = (itemNum \ 3) + 1
            End If

            ' set size of axis line and of the text area of each item
            If itemNum < 3 Then
                ' With fewer than 3 items each one takes an equal share of the width; otherwise
                ' each of three columns gets a third. Within a slot the marker takes 20 percent
                ' and the text 75.
                axisLineWidth = 0.2 * (mLegendWidth / itemNum)
                symbolLabelWidth = 0.75 * (mLegendWidth / itemNum)

            Else
                axisLineWidth = 0.2 * (mLegendWidth / 3)
                symbolLabelWidth = 0.75 * (mLegendWidth / 3)

            End If

            ' The bar marker is a third as tall as the line is wide, but never taller than a row.
            If axisLineWidth / 3 > mLegendHeight / (optYRows) Then
                axisLineHeight = mLegendHeight / optYRows
            Else
                axisLineHeight = axisLineWidth / 3
            End If
            height = mLegendHeight / optYRows
            ' Set normal height of String in Rectangle
            itemWidth = 0.95 * symbolLabelWidth
            itemHeight = 0.9 * height

            ' Determining size of legend items to be drawn.
            ' we know the length of a legend row in pixels, we know the text length we want to put in it
            ' lets put the text up, at a size which will fit in the rectangle using string drawing methods
            lsStringArea = New SizeF(itemWidth, itemHeight)


            mLegendFont = New Font(mLegendFont.FontFamily, mMinimumFontSize, mLegendFont.Style)

            ' Resetting the Legend font size.
            For i = CLng(mMinimumFontSize) To CLng(mLegendMaximumFontSize)
                ' create a candidate font of increasing size
                labelFont = New Font(mLegendFont.FontFamily, i, mLegendFont.Style)
                ' see if current string area will be big enough to accomodate this font
                Dim pass As Boolean = True
                For n = 0 To mLegendInfo.Count - 1
                    mySize = mGraphics.MeasureString(CStr(mLegendInfo.Item(n)), labelFont, lsStringArea, legendFormat)
                    ' if the current font size is greater than the height of the legend row or
                    ' greater than the width of the item, we are too big...
                    If (mySize.Height >= itemHeight) Or (mySize.Width >= itemWidth) Then
                        pass = False
                    End If
                Next
                ' set the font to be our new font (we have already checked that we are able 
                ' to display all items)
                If (pass = True) Then
                    mLegendFont = labelFont
                Else : Exit For
                End If
            Next

            ' draw an item for each label
            For i = 0 To mLegendInfo.Count - 1
                ' find the series matching this label
                For Each graphSeries In mGraphSeries
                    If graphSeries.SeriesName = mLegendInfo.Item(i) Then Exit For
                Next


                ' now set the position of this particular item
                If itemNum < 3 Then
                    ' With fewer than 3 items all sit on one row. Otherwise item i goes to column
                    ' i Mod 3 and row i \ 3, with the marker inset by 2 percent of a column. Seven
                    ' items on a 900-pixel legend put item 4 in column 1, row 1, with its marker
                    ' 306 pixels and its text 375 pixels from the legend's left edge.
                    axisLineLeft = mLegendLeft + (i * (mLegendWidth / itemNum))
                    symbolLabelLeft = mLegendLeft + ((i + 0.25) * (mLegendWidth / itemNum))
                    axisLineTop = mLegendTop
                    symbolLabelTop = mLegendTop
                Else

                    axisLineLeft = mLegendLeft + ((0.02 + (i Mod 3)) * (mLegendWidth / 3))
                    symbolLabelLeft = mLegendLeft + ((i Mod 3 + 0.25) * (mLegendWidth / 3))
                    axisLineTop = mLegendTop + ((i \ 3) * (mLegendHeight / (optYRows)))
                    symbolLabelTop = mLegendTop + ((i \ 3) * (mLegendHeight / (optYRows)))
                End If

                ' the real box in which to draw legend
                LegendBox = New RectangleF(symbolLabelLeft, symbolLabelTop, symbolLabelWidth, height)

                ' now draw the legend text
                If (graphSeries.ShowLines = True Or graphSeries.ShowSymbols = True) Then
                    mGraphics.DrawString(CStr(mLegendInfo.Item(i)), mLegendFont, New SolidBrush(mLegendTextColour), LegendBox, legendFormat)
                End If


                ' for a bar chart draw a box in place of the axis line

                If graphSeries.SeriesDrawStyle = SeriesStyle.Bar Then
                    If graphSeries.ShowLines = True Then

                        Dim rect(4) As PointF

                        rect(0).X = axisLineLeft
                        rect(0).Y = axisLineTop + (height / 2) - (axisLineHeight / 2)

                        rect(1).X = axisLineLeft + axisLineWidth
                        rect(1).Y = axisLineTop + (height / 2) - (axisLineHeight / 2)

                        rect(2).X = axisLineLeft + axisLineWidth
                        rect(2).Y = axisLineTop + (height / 2) + (axisLineHeight / 2)

                        rect(3).X = axisLineLeft
                        rect(3).Y = axisLineTop + (height / 2) + (axisLineHeight / 2)

                        rect(4).X = axisLineLeft
                        rect(4).Y = axisLineTop + (height / 2) - (axisLineHeight / 2)

                        SetPen(linePen, graphSeries.LineColour, graphSeries.LineWidth, graphSeries.SeriesLineStyle)
                        mGraphics.DrawLines(linePen, rect)

                    End If

                Else
                    ' if the series has got lines, put a line in the place of the axis symbol
                    ' inset at the start of the text
                    If graphSeries.ShowLines = True Then
                        Dim axisPoints(1) As PointF
                        axisPoints(0).X = axisLineLeft
                        axisPoints(0).Y = axisLineTop + (height / 2)
                        axisPoints(1).X = axisLineLeft + axisLineWidth
                        axisPoints(1).Y = axisLineTop + (height / 2)
                        SetPen(linePen, graphSeries.LineColour, graphSeries.LineWidth, graphSeries.SeriesLineStyle)
                        mGraphics.DrawLines(linePen, axisPoints)

                    End If

                    If graphSeries.ShowSymbols = True Then
                        SetPen(linePen, graphSeries.SymbolLineColour, graphSeries.SymbolLineWidth, Drawing2D.DashStyle.Solid)
                        fillBrush = New SolidBrush(graphSeries.SymbolFillColour)
                        ' Place symbol in central position of axis line
                        DrawSymbol(linePen, fillBrush, axisLineLeft + (axisLineWidth / 2), axisLineTop + (height / 2), graphSeries.SeriesSymbolStyle, CSng(graphSeries.SymbolSize * mSymbolSizeScaleFactor))
                    End If
                End If

            Next
        End If

        'draw a border around the legend if required
        If mLegendBorder = True Then
            ' This is a closed outline around the legend area set in SetBorders.
            Dim border(4) As PointF
            border(0).X = mLegendLeft
            border(0).Y = mLegendTop
            border(1).X = mLegendLeft + mLegendWidth
            border(1).Y = mLegendTop
            border(2).X = mLegendLeft + mLegendWidth
            border(2).Y = mLegendTop + mLegendHeight
            border(3).X = mLegendLeft
            border(3).Y = mLegendTop + mLegendHeight
            border(4).X = mLegendLeft
            border(4).Y = mLegendTop
            SetPen(linePen, Color.Black, 1, Drawing2D.DashStyle.Solid)
            mGraphics.DrawLines(linePen, border)
        End If
    End Sub

    ''' <summary>
    '''   Draw the titles for the graph, including title, subtitle and axes
    '''   titles
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawTitles()
        Dim titleBox, subTitleBox As RectangleF ' section of graph in which to draw title/subtitle text
        Dim stringFormat As StringFormat ' format/alignment of title texts

        stringFormat = New StringFormat
        stringFormat.Alignment = StringAlignment.Center


        ' Graph Title
        If mShowLegend = True And mLegendAtSide = True Then
            titleBox = New RectangleF(0, 0, CSng(mGraphLeft + mGraphWidth + mGraphRight + mLegendWidth), CSng(mGraphTop / 2))
            mGraphics.DrawString(mGraphTitle, mGraphTitleFont, New SolidBrush(mGraphTitleColour), titleBox, stringFormat)
        Else
            titleBox = New RectangleF(0, 0, CSng(mGraphLeft + mGraphWidth + mGraphRight), CSng(mGraphTop / 2))
            mGraphics.DrawString(mGraphTitle, mGraphTitleFont, New SolidBrush(mGraphTitleColour), titleBox, stringFormat)
        End If

        '' Graph Sub title
        If mShowLegend = True And mLegendAtSide = True Then
            subTitleBox = New RectangleF(mGraphLeft, mGraphTop / 2, CSng(mGraphWidth + mLegendWidth), CSng(mGraphTop / 2))
            mGraphics.DrawString(mGraphSubTitle, mGraphSubTitleFont, New SolidBrush(mGraphSubTitleColour), subTitleBox, stringFormat)
        Else
            subTitleBox = New RectangleF(mGraphLeft, mGraphTop / 2, mGraphWidth, CSng(mGraphTop / 2))
            mGraphics.DrawString(mGraphSubTitle, mGraphSubTitleFont, New SolidBrush(mGraphSubTitleColour), subTitleBox, stringFormat)
        End If

        ' create a rectangle for a Y-axis title
        Dim y1TitleBox, y2TitleBox As RectangleF ' section of graph in which to draw title texts
        ' RotateTransform turns about the bitmap origin. The box is therefore passed through
        ' RotateRectangle with the same 270 degrees before drawing in the rotated frame, and
        ' ResetTransform follows so later drawing is unrotated.
        y1TitleBox = New RectangleF(0, mGraphTop + mGraphHeight, mGraphHeight, mGraphLeft / 2)
        y1TitleBox = GraphicCalcs.RotateRectangle(y1TitleBox, GraphicCalcs.DegreesToRadians(270))
        mGraphics.RotateTransform(270) ' 270 degrees
        mGraphics.DrawString(mY1Axis.AxisTitle, mY1Axis.TitleFont, New SolidBrush(mY1Axis.TitleColour), y1TitleBox, stringFormat)
        mGraphics.ResetTransform()

        ' create a rectangle for a Y-axis title
        y2TitleBox = New RectangleF(mGraphLeft + mGraphWidth + (mGraphRight / 2), mGraphTop + mGraphHeight, mGraphHeight, mGraphRight / 2)
        y2TitleBox = GraphicCalcs.RotateRectangle(y2TitleBox, GraphicCalcs.DegreesToRadians(270))
        mGraphics.RotateTransform(270) ' 270 degrees
        mGraphics.DrawString(mY2Axis.AxisTitle, mY2Axis.TitleFont, New SolidBrush(mY2Axis.TitleColour), y2TitleBox, stringFormat)
        mGraphics.ResetTransform()

        ' create a box to draw the X-axis title within
        Dim xTitleBox As RectangleF ' section of graph in which to draw title texts
        ' The X title sits in the lower half of the bottom border, below the label row.
        xTitleBox = New RectangleF(mGraphLeft, (mGraphTop + mGraphHeight) + (mGraphBottom / 2), mGraphWidth, mGraphBottom / 2)
        mGraphics.DrawString(mXAxis.AxisTitle, mXAxis.TitleFont, New SolidBrush(mXAxis.TitleColour), xTitleBox, stringFormat)

    End Sub


    ''' <summary>
    '''   Draw the border if it should be drawn
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawBorder()
        Dim linePen As Pen
        SetPen(linePen, Color.Black, 1, Drawing2D.DashStyle.Solid)
        If mGraphBorder = True Then mGraphics.DrawRectangle(linePen, mGraphLeft, mGraphTop, mGraphWidth, mGraphHeight)
    End Sub

    ''' <summary>
    '''   Draw a series as a histogram
    ''' </summary>
    ''' <param name="arrY"></param>
    ''' <param name="arrX"></param>
    ''' <param name="axis"></param>
    ''' <param name="points"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DrawHist(ByVal arrY As ArrayList, ByVal arrX As ArrayList, ByVal axis As cYAxis, ByRef points() As System.Drawing.PointF)
        Dim i As Integer
        Dim startIndex As Integer = 0
        Dim endIndex As Integer = 0


        ' if there is X data available
        If (Not arrX Is Nothing) Then

            ' get min and max x values which should be drawn
            ' ie those which lie in the current X range
            For i = 0 To arrX.Count - 1
                ' X values must be ascending. startIndex ends one past the last X below Min, and
                ' endIndex at the last X not above Max.
                If arrX.Item(i) < mXAxis.Min Then startIndex = i + 1
                If arrX.Item(i) <= mXAxis.Max Then endIndex = i
            Next

            Dim CurPoint As Integer

            ' set curpoint to -1
            CurPoint = -1

            ' if we have a point to draw
            If startIndex < arrX.Count Then
                ' if the X range min is not at the start of the x data (bar needs to start on
                ' the graph edge and end in the centre of the next bar)
                If arrX.Item(startIndex) <> mXAxis.Min AndAlso startIndex <> 0 Then
                    ' increase points (resize array)
                    ReDim Preserve points(2)

                    ' When Min falls inside a bar, that bar is drawn from the left plot edge using
                    ' the previous Y.
                    points(0).X = ScaleXPoint(mXAxis.Min)
                    points(0).Y = ScaleYPoint(arrY.Item(startIndex - 1), axis)

                    points(1).X = ScaleXPoint(arrX.Item(startIndex))
                    points(1).Y = ScaleYPoint(arrY.Item(startIndex - 1), axis)

                    points(2).X = ScaleXPoint(arrX.Item(startIndex))
                    points(2).Y = ScaleYPoint(0.0, axis)

                    ' increment the data item count (0 based)
                    CurPoint = 2

                End If

                ' add the data points

                For i = startIndex To endIndex - 1

                    ' increase the size of the array to hold the extra data
                    If i <= arrY.Count Then
                        ' Each bar adds three points: top-left at its X, top-right at the next X,
                        ' then down to zero. X 0, 10, 20 with Y 5, 8, 3 on a 0 to 30 axis gives
                        ' (0,5) (10,5) (10,0) (10,8) (20,8) (20,0), and the last bar adds (20,3)
                        ' (30,3) (30,0).
                        ReDim Preserve points(CurPoint + 3)

                        ' go get x and y values
                        points(CurPoint + 1).X = ScaleXPoint(arrX.Item(i))
                        points(CurPoint + 1).Y = ScaleYPoint(arrY.Item(i), axis)

                        points(CurPoint + 2).X = ScaleXPoint(arrX.Item(i + 1))
                        points(CurPoint + 2).Y = ScaleYPoint(arrY.Item(i), axis)

                        points(CurPoint + 3).X = ScaleXPoint(arrX.Item(i + 1))
                        points(CurPoint + 3).Y = ScaleYPoint(0.0, axis)

                        ' increment data count
                        CurPoint = CurPoint + 3

                    End If

                Next

                ' bar must end in the same place as start of next one 
                ' if this is the last bar then typically end at the end of the graph 
                If arrX.Item(endIndex) <= mXAxis.Max Then
                    ' resize the array to include the last data point
                    ReDim Preserve points(CurPoint + 3)

                    ' put the data in
                    points(CurPoint + 1).X = ScaleXPoint(arrX.Item(endIndex))
                    ' The last bar is as wide as the gap before it. A single point has no gap, so
                    ' its bar runs to the axis Max.
                    points(CurPoint + 1).Y = ScaleYPoint(arrY.Item(endIndex), axis)

                    If endIndex <> 0 Then
                        ' otherwise, normal end of line case
                        points(CurPoint + 2).X = ScaleXPoint(arrX.Item(endIndex) + (arrX.Item(endIndex) - arrX.Item(endIndex - 1)))
                        points(CurPoint + 2).Y = ScaleYPoint(arrY.Item(endIndex), axis)

                        points(CurPoint + 3).X = ScaleXPoint(arrX.Item(endIndex) + (arrX.Item(endIndex) - arrX.Item(endIndex - 1)))
                        points(CurPoint + 3).Y = ScaleYPoint(0.0, axis)
                    Else
                        ' only one point, so draw the bar to the axis max
                        points(CurPoint + 2).X = ScaleXPoint(mXAxis.Max)
                        points(CurPoint + 2).Y = ScaleYPoint(arrY.Item(endIndex), axis)

                        points(CurPoint + 3).X = ScaleXPoint(mXAxis.Max)
                        points(CurPoint + 3).Y = ScaleYPoint(0.0, axis)
                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    '''   Draw a series as a line
    ''' </summary>
    ''' <param name="arrY"></param>
    ''' <param name="arrX"></param>
    ''' <param name="axis"></param>
    ''' <param name="points"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DrawLine(ByVal arrY As ArrayList, ByVal arrX As ArrayList, ByVal axis As cYAxis, ByRef points() As System.Drawing.PointF)

        Dim i As Integer
        Dim startIndex As Integer = 0
        Dim endIndex As Integer = 0
        Dim itemCount As Integer = 0

        ' if there is X data available
        If (Not arrX Is Nothing) Then

            ' get min and max x values which should be drawn
            ' ie those which lie in the current X range
            For i = 0 To arrX.Count - 1
                itemCount += 1
                ' X values must be ascending for these indices to bound the visible points.
                If arrX.Item(i) < mXAxis.Min Then
                    startIndex = i + 1
                    itemCount -= 1
                End If
                If arrX.Item(i) <= mXAxis.Max Then
                    endIndex = i
                    itemCount -= 1
                End If
            Next

            Dim CurPoint As Integer

            ' set curpoint to -1
            CurPoint = -1

            ' if we have a point to draw
            If startIndex < arrX.Count Then
                ' if the X range min is not at the start of the x data (line needs to start on
                ' the graph edge and end in the centre of the next line)
                If arrX.Item(startIndex) <> mXAxis.Min AndAlso startIndex <> 0 Then
                    ' increase points (resize array)
                    ReDim Preserve points(0)

                    ' The left-edge point takes the mean of the two neighbouring Y values,
                    ' wherever Min falls between their X values: neighbours 4 and 10 give 7. The
                    ' right-edge point below is built the same way.
                    points(0).X = ScaleXPoint(mXAxis.Min)
                    points(0).Y = ScaleYPoint(arrY.Item(startIndex - 1) + _
                                    ((arrY.Item(startIndex) - arrY.Item(startIndex - 1)) / 2), axis)

                    ' increment the data item count (0 based)
                    CurPoint = 0

                End If

                If Not (startIndex = 0 And endIndex = 0) Then
                    ' add the data points

                    For i = startIndex To endIndex

                        ' increase the size of the array to hold the extra data
                        If i <= arrY.Count Then
                            ' Points inside the range are joined in index order.
                            ReDim Preserve points(CurPoint + 1)

                            ' go get x and y values
                            points(CurPoint + 1).X = ScaleXPoint(arrX.Item(i))
                            points(CurPoint + 1).Y = ScaleYPoint(arrY.Item(i), axis)

                            ' increment data count
                            CurPoint = CurPoint + 1

                        End If

                    Next
                End If
                ' line must end in the middle of the last interval and the edge of the plot area 
                If arrX.Item(endIndex) < mXAxis.Max And endIndex < arrY.Count - 1 Then
                    ' resize the array to include the last data point
                    ReDim Preserve points(CurPoint + 1)

                    ' put the data in
                    points(CurPoint + 1).X = ScaleXPoint(mXAxis.Max)
                    points(CurPoint + 1).Y = ScaleYPoint(arrY.Item(endIndex) + _
                                    ((arrY.Item(endIndex + 1) - arrY.Item(endIndex)) / 2), axis)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    '''   Draw Symbols for a series specify the X-Data, Y-Data, Y-Axis to draw the
    '''   series, Symbol, symbol Size, and Line pen and fill brush
    ''' </summary>
    ''' <param name="arrY"></param>
    ''' <param name="arrX"></param>
    ''' <param name="axis"></param>
    ''' <param name="symbolStyle"></param>
    ''' <param name="symbolSize"></param>
    ''' <param name="linePen"></param>
    ''' <param name="fillBrush"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DrawHistPoints(ByVal arrY As ArrayList, ByVal arrX As ArrayList, ByVal axis As cYAxis, ByVal symbolStyle As SymbolStyle, ByVal symbolSize As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        Dim i As Integer = 0
        Dim LineX, LineY As Double

        ' draw the symbol for each point
        ' which lies in the current X range
        For i = 0 To arrY.Count - 1
            ' Symbols sit at the middle of their bar. The last bar uses the gap before it, as
            ' DrawHist does.
            If (arrX.Item(i) >= mXAxis.Min And arrX.Item(i) <= mXAxis.Max) Then
                ' draw the symbol in the middle of the histogram bar
                If i = arrY.Count - 1 Then
                    ' this is the last bar, so use the width of the previous bar; a single bar
                    ' runs to the axis Max, as in DrawHist
                    If i = 0 Then
                        LineX = ScaleXPoint(arrX.Item(i) + ((mXAxis.Max - arrX.Item(i)) / 2))
                    Else
                        LineX = ScaleXPoint(arrX.Item(i) + ((arrX.Item(i) - arrX.Item(i - 1)) / 2))
                    End If
                    LineY = ScaleYPoint(arrY.Item(i), axis)

                    ' draw the symbol
                    DrawSymbol(linePen, fillBrush, CSng(LineX), CSng(LineY), symbolStyle, CSng(symbolSize * mSymbolSizeScaleFactor))

                Else
                    ' A bar whose midpoint passes Max gets no symbol.
                    If arrX.Item(i) + ((arrX.Item(i + 1) - arrX.Item(i)) / 2) <= mXAxis.Max Then
                        LineX = ScaleXPoint(arrX.Item(i) + ((arrX.Item(i + 1) - arrX.Item(i)) / 2))
                        LineY = ScaleYPoint(arrY.Item(i), axis)

                        ' draw the symbol
                        DrawSymbol(linePen, fillBrush, CSng(LineX), CSng(LineY), symbolStyle, CSng(symbolSize * mSymbolSizeScaleFactor))
                    End If
                End If

            End If
        Next

    End Sub
    Public Overridable Sub DrawLinePoints(ByVal arrY As ArrayList, ByVal arrX As ArrayList, ByVal axis As cYAxis, ByVal symbolStyle As SymbolStyle, ByVal SymbolSize As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        Dim i As Integer
        Dim lineX, lineY As Double

        ' draw the symbol for each point
        ' which lies in the current X range
        For i = 0 To arrY.Count - 1
            ' Symbols are drawn only for points inside the X range, at the data position itself.
            If (arrX.Item(i) >= mXAxis.Min And arrX.Item(i) <= mXAxis.Max) Then
                lineX = ScaleXPoint(arrX.Item(i))
                lineY = ScaleYPoint(arrY.Item(i), axis)

                ' draw the symbol
                DrawSymbol(linePen, fillBrush, CSng(lineX), CSng(lineY), symbolStyle, CSng(SymbolSize * mSymbolSizeScaleFactor))
            End If
        Next

    End Sub

    ''' <summary>
    '''  draw a symbol using the supplied line and fill brushes
    '''  specify pen for symbol outline, brush for the symbol fill, position of the
    '''  symbol (pixles), a style and size of symbol
    ''' </summary>
    ''' <param name="linePen"></param>
    ''' <param name="fillBrush"></param>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <param name="style"></param>
    ''' <param name="size"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DrawSymbol(ByVal linePen As Pen, ByVal fillBrush As Brush, ByVal x As Single, ByVal y As Single, ByVal style As SymbolStyle, ByVal size As Single)
        ' Styles outside these cases draw nothing.
        Select Case style

            ' draw a circle (ellipse really)
            Case SymbolStyle.Circle
                DrawCircle(x, y, size, linePen, fillBrush)

                ' draw a square
            Case SymbolStyle.Square
                DrawSquare(x, y, size, linePen, fillBrush)

                ' draw an upward pointing triangle
            Case SymbolStyle.Triangle
                DrawTriangle(x, y, size, linePen, fillBrush)

                ' draw a diamond
            Case SymbolStyle.Diamond
                DrawDiamond(x, y, size, linePen, fillBrush)

                ' draw a dash (horizontal line)
            Case SymbolStyle.Dash
                DrawDash(x, y, size, linePen, fillBrush)

                ' draw a downward pointing triangle
            Case SymbolStyle.TriangleInv
                DrawTriangleInv(x, y, size, linePen, fillBrush)

                ' draw a vertical dash
            Case SymbolStyle.DashDown
                DrawDashDown(x, y, size, linePen, fillBrush)

        End Select

    End Sub

    Public Overridable Sub DrawCircle(ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        ' The outline is drawn first, so the fill is painted over its inner side.
        mGraphics.DrawEllipse(linePen, x - (size / 2), y - (size / 2), size, size)
        mGraphics.FillEllipse(fillBrush, x - (size / 2), y - (size / 2), size, size)
    End Sub

    Public Overridable Sub DrawSquare(ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        mGraphics.DrawRectangle(linePen, x - (size / 2), y - (size / 2), size, size)
        mGraphics.FillRectangle(fillBrush, x - (size / 2), y - (size / 2), size, size)
    End Sub

    Public Overridable Sub DrawTriangle(ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        Dim triangle(2) As PointF
        triangle(0).X = x
        triangle(0).Y = y - (size / 2)
        triangle(1).X = x - (size / 2)
        triangle(1).Y = y + (size / 2)
        triangle(2).X = x + (size / 2)
        triangle(2).Y = y + (size / 2)

        mGraphics.DrawPolygon(linePen, triangle)
        mGraphics.FillPolygon(fillBrush, triangle)
    End Sub

    Public Overridable Sub DrawDiamond(ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        Dim diamond(3) As PointF

        diamond(0).X = x
        diamond(0).Y = y - (size / 2)

        diamond(1).X = x - (size / 2)
        diamond(1).Y = y

        diamond(2).X = x
        diamond(2).Y = y + (size / 2)

        diamond(3).X = x + (size / 2)
        diamond(3).Y = y
        mGraphics.DrawPolygon(linePen, diamond)
        mGraphics.FillPolygon(fillBrush, diamond)
    End Sub

    Public Overridable Sub DrawDash(ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        mGraphics.DrawLine(linePen, x - (size / 2), y, x + (size / 2), y)
    End Sub

    Public Overridable Sub DrawTriangleInv(ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        Dim triangle(2) As PointF

        triangle(0).X = x
        triangle(0).Y = y + (size / 2)

        triangle(1).X = x - (size / 2)
        triangle(1).Y = y - (size / 2)

        triangle(2).X = x + (size / 2)
        triangle(2).Y = y - (size / 2)

        mGraphics.DrawPolygon(linePen, triangle)
        mGraphics.FillPolygon(fillBrush, triangle)
    End Sub

    Public Overridable Sub DrawDashDown(ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal linePen As Pen, ByVal fillBrush As Brush)
        mGraphics.DrawLine(linePen, x, y - (size / 2), x, y + (size / 2))
    End Sub

    Public Overridable Sub DrawText(ByVal text As String, ByVal textFont As Font, ByVal textBrush As Brush, ByVal x As Single, ByVal y As Single)
        mGraphics.DrawString(text, textFont, textBrush, x, y)
    End Sub

    ''' <summary>
    '''   Sweep a vertical line down the graph to display the last position selected
    '''   on another graph
    ''' </summary>
    ''' <param name="linePen"></param>
    ''' <param name="x"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DrawVerticalLine(ByVal linePen As Pen, ByVal x As Single)
        ' The line spans exactly the plot height; x is in pixels.
        mGraphics.DrawLine(linePen, x, mGraphTop, x, mGraphTop + mGraphHeight)
    End Sub

    ''' <summary>
    '''   Sweep a horizontal line across the graph to display the last position
    '''   selected on another graph
    ''' </summary>
    ''' <param name="linePen"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DrawHorizontalLine(ByVal linePen As Pen, ByVal y As Single)
        mGraphics.DrawLine(linePen, mGraphLeft, y, mGraphLeft + mGraphWidth, y)

    End Sub

    ''' <summary>
    '''   Set up a pen with the parameters specified
    ''' </summary>
    ''' <param name="myPen"></param>
    ''' <param name="myColour"></param>
    ''' <param name="width"></param>
    ''' <param name="dashstyle"></param>
    ''' <remarks></remarks>
    Public Overridable Sub SetPen(ByRef myPen As Pen, ByVal myColour As System.Drawing.Color, ByVal width As Double, ByVal dashstyle As System.Drawing.Drawing2D.DashStyle)
        ' A new Pen is made on every call and handed back through myPen.
        myPen = New Pen(myColour)
        myPen.Width = CSng(width)
        myPen.DashStyle = dashstyle
    End Sub

    ''' <summary>
    '''   Translate value to X coordinates
    ''' </summary>
    ''' <param name="dblDataVal"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScaleXPoint(ByVal dblDataVal As Double) As Double
        ' if the data is out of the x range, return the max or min
        If (dblDataVal < mXAxis.Min) Then
            ' Out-of-range values are clamped, so nothing is placed outside the plot horizontally.
            ' Max must differ from Min. With Min 0, Max 100, a 120-pixel left border and a
            ' 600-pixel width, 25 maps to 120 + 25 × 600 / 100 = 270.
            dblDataVal = mXAxis.Min
        ElseIf (dblDataVal > mXAxis.Max) Then
            dblDataVal = mXAxis.Max
        End If
        Return mGraphLeft + ((dblDataVal - mXAxis.Min) * mGraphWidth / (mXAxis.Max - mXAxis.Min))


    End Function

    ''' <summary>
    '''   Translate value to Y coordinates
    ''' </summary>
    ''' <param name="axis"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ScaleYPoint(ByVal dblDataVal As Double, ByVal axis As cYAxis) As Double
        ' if the data is out of the y range, return the limiting range
        If (dblDataVal < axis.Min) Then
            dblDataVal = axis.Min
        ElseIf (dblDataVal > axis.Max) Then
            dblDataVal = axis.Max
        End If

        ' If graph should be displayed with y-axis inverted
        ' it must have the minimum at the top
        '-----------------------------------------
        If axis.Log = True Then

            If axis.Invert = True Then
                Return (0)
            Else
                Return (0)
            End If

        Else
            ' Screen Y grows downwards, so normally Min is at the bottom and Invert puts it at the
            ' top. With Min 0, Max 50, top 90 and height 420, the value 10 maps to 510 − 84 = 426
            ' normally and 174 inverted.
            If axis.Invert = True Then
                Return mGraphTop + ((dblDataVal - axis.Min) * mGraphHeight / (axis.Max - axis.Min))
            Else
                Return (mGraphTop + mGraphHeight) - ((dblDataVal - axis.Min) * mGraphHeight / (axis.Max - axis.Min))
            End If
        End If

    End Function

    ''' <summary>
    '''   Translate screen position as point to y1 value
    ''' </summary>
    ''' <param name="y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ReturnY1DataAtPoint(ByVal y As Integer) As Double
        ' This inverts ScaleYPoint's non-inverted mapping, without clamping. y at mGraphTop gives
        ' Max and y at mGraphTop + mGraphHeight gives Min; points outside the plot give values
        ' outside the range.
        Return mY1Axis.Min + ((mY1Axis.Max - mY1Axis.Min) * (mGraphHeight - y + mGraphTop) / mGraphHeight)
    End Function

    ''' <summary>
    '''   Translate screen position as point to y2 value
    ''' </summary>
    ''' <param name="y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ReturnY2DataAtPoint(ByVal y As Integer) As Double
        Return mY2Axis.Min + ((mY2Axis.Max - mY2Axis.Min) * (mGraphHeight - y + mGraphTop) / mGraphHeight)
    End Function

    ''' <summary>
    '''   Translate screen position as point to x value
    ''' </summary>
    ''' <param name="x"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ReturnXDataAtPoint(ByVal x As Integer) As Double
        ' This inverts ScaleXPoint without clamping: with the numbers above, x 270 gives 25.
        Return mXAxis.Min + ((mXAxis.Max - mXAxis.Min) * (x - mGraphLeft) / mGraphWidth)
    End Function

    ''' <summary>
    '''   Translate screen position as point to nearest data point sensitive to val
    '''   was leaned towards
    ''' </summary>
    ''' <param name="x"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ReturnNearestXIntervalAtPoint(ByVal x As Double, ByVal seriesNum As Integer) As Integer
        Dim graphSeries As cGraphSeries
        Dim xdata As ArrayList
        Dim i As Integer

        Dim retVal As Integer

        ' get the correct series
        graphSeries = CType(mGraphSeries.Item(seriesNum), cGraphSeries)

        ' get the x data, cos we have to find the interval at a given point
        If (mXAxis.DateAxis) Then
            ' The X list must be ascending and non-empty.
            xdata = graphSeries.SeriesXDates
        Else
            xdata = graphSeries.SeriesXData2
        End If

        'check if x is lower than lowest x
        If x <= xdata.Item(0) Then
            ' A value at or beyond either end returns that end's index, and a tie between
            ' neighbours goes to the lower index. With X 0, 10, 20, x 5 gives 0 and x 6 gives 1.
            retVal = 0
        ElseIf x >= xdata.Item(xdata.Count - 1) Then
            retVal = xdata.Count - 1
        Else
            ' if it is inbetween two, establish which one it is nearest
            ' and decide which path to follow from there
            For i = 0 To xdata.Count - 2
                If xdata.Item(i) <= x And xdata.Item(i + 1) >= x Then
                    ' if this step is nearest the item
                    If x - xdata.Item(i) <= xdata.Item(i + 1) - x Then
                        retVal = i
                        Exit For
                        ' if the next item is nearer
                    Else
                        retVal = i + 1
                        Exit For
                    End If
                End If

            Next

        End If

        ' return the nearest interval
        Return retVal
    End Function

    ''' <summary>
    '''   Return y data at given x value specify x index of required y
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="seriesNum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ReturnYValueAtXInterval(ByVal x As Integer, ByVal seriesNum As Integer) As Double
        Dim retVal As Double

        Dim graphSeries As cGraphSeries
        graphSeries = CType(mGraphSeries.Item(seriesNum), cGraphSeries)
        ' An index outside the Y list returns 0.
        If x >= 0 And x <= graphSeries.SeriesYData.Count - 1 Then
            retVal = graphSeries.SeriesYData.Item(x)
        End If

        Return retVal

    End Function

    Public Overridable Function ReturnYValueAtXValue(ByVal x As Double, ByVal seriesNum As Integer) As Double
        ' The nearest X index is used directly as the Y index.
        Return ReturnYValueAtXInterval(ReturnNearestXIntervalAtPoint(x, seriesNum), seriesNum)
    End Function

#End Region

#Region "Graph Properties"
    Public Overridable Property GraphSeries(ByVal index As Integer) As cGraphSeries
        Get
            ' The ArrayList indexer throws for an index outside the list.
            Return CType(mGraphSeries.Item(index), cGraphSeries)
        End Get
        Set(ByVal Value As cGraphSeries)
            mGraphSeries.Item(index) = Value

        End Set
    End Property

    Public Overridable Property GraphSeries(ByVal name As String) As cGraphSeries
        Get
            ' This returns the first series with the name, or Nothing when none matches.
            Dim retVal As cGraphSeries
            Dim currentSeries As cGraphSeries
            For Each currentSeries In mGraphSeries
                If currentSeries.SeriesName = name Then
                    retVal = currentSeries
                    Exit For
                End If

            Next currentSeries
            Return retVal
        End Get
        Set(ByVal m_GraphSeries As cGraphSeries)
            For Each c_graphSeries As cGraphSeries In mGraphSeries
                If c_graphSeries.SeriesName = name Then
                End If
            Next
        End Set
    End Property

    ''' <summary>
    '''   Return the entire series collection
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property GraphSeries() As ArrayList
        Get
            Return mGraphSeries
        End Get
        Set(ByVal m_GraphSeries As ArrayList)
            ' The graph keeps this list itself rather than a copy, so series the caller adds later
            ' are drawn.
            mGraphSeries = m_GraphSeries
        End Set
    End Property

    ''' <summary>
    '''   Background Colour (colour of background bitmap)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property BackgroundColour() As System.Drawing.Color
        Get
            Return mBackgroundColour
        End Get
        Set(ByVal m_BackgroundColour As System.Drawing.Color)
            mBackgroundColour = m_BackgroundColour
        End Set
    End Property

    ''' <summary>
    '''   Draw graph border 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property GraphBorder() As Boolean
        Get
            Return mGraphBorder
        End Get
        Set(ByVal m_GraphBorder As Boolean)
            mGraphBorder = m_GraphBorder
        End Set
    End Property

    Public Overridable Property GraphTitle() As String
        Get
            Return mGraphTitle
        End Get
        Set(ByVal m_GraphTitle As String)
            mGraphTitle = m_GraphTitle
        End Set
    End Property

    Public Overridable Property GraphTitleAutoFont() As Boolean
        Get
            Return mGraphTitleAutoFont
        End Get
        Set(ByVal m_GraphTitleAutoFont As Boolean)
            ' When true, SetScales replaces the title font's size on every draw and keeps its
            ' family and style.
            mGraphTitleAutoFont = m_GraphTitleAutoFont
        End Set
    End Property

    Public Overridable Property GraphTitleFont() As System.Drawing.Font
        Get
            Return mGraphTitleFont
        End Get
        Set(ByVal m_GraphTitleFont As System.Drawing.Font)
            mGraphTitleFont = m_GraphTitleFont
        End Set
    End Property

    Public Overridable Property GraphTitleColour() As System.Drawing.Color
        Get
            Return mGraphTitleColour
        End Get
        Set(ByVal m_GraphTitleColour As System.Drawing.Color)
            mGraphTitleColour = m_GraphTitleColour
        End Set
    End Property

    Public Overridable Property GraphSubTitle() As String
        Get
            Return mGraphSubTitle
        End Get
        Set(ByVal m_GraphSubTitle As String)
            mGraphSubTitle = m_GraphSubTitle
        End Set
    End Property
    Public Overridable Property GraphSubTitleAutoFont() As Boolean
        Get
            Return mGraphSubTitleAutoFont
        End Get
        Set(ByVal m_GraphSubTitleAutoFont As Boolean)
            mGraphSubTitleAutoFont = m_GraphSubTitleAutoFont
        End Set
    End Property

    Public Overridable Property GraphSubTitleFont() As System.Drawing.Font
        Get
            Return mGraphSubTitleFont
        End Get
        Set(ByVal m_GraphSubTitleFont As System.Drawing.Font)
            mGraphSubTitleFont = m_GraphSubTitleFont
        End Set
    End Property

    Public Overridable Property GraphSubTitleColour() As System.Drawing.Color
        Get
            Return mGraphSubTitleColour
        End Get
        Set(ByVal m_GraphSubTitleColour As System.Drawing.Color)
            mGraphSubTitleColour = m_GraphSubTitleColour
        End Set
    End Property



    ''' <summary>
    '''   Specifies whether the legend should be drawn
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Property ShowLegend() As Boolean
        Get
            Return mShowLegend
        End Get
        Set(ByVal m_ShowLegend As Boolean)
            mShowLegend = m_ShowLegend
        End Set
    End Property

    ''' <summary>
    '''   set whether the legend is drawn at the side of the graph
    '''   (otherwise it is drawn under the graph
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property LegendAtSide() As Boolean
        Get
            Return mLegendAtSide

        End Get
        Set(ByVal m_LegendAtSide As Boolean)
            mLegendAtSide = m_LegendAtSide
        End Set
    End Property

    ''' <summary>
    '''   set whether to draw a border around the legend
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property LegendBorder() As Boolean
        Get
            Return mLegendBorder

        End Get
        Set(ByVal m_LegendBorder As Boolean)
            mLegendBorder = m_LegendBorder
        End Set
    End Property
    ''' <summary>
    '''   set the font to display the legend in
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property LegendFont() As System.Drawing.Font
        Get
            ' DrawLegend always replaces this font's size and keeps only its family and style.
            Return mLegendFont
        End Get
        Set(ByVal m_LegendFont As System.Drawing.Font)
            mLegendFont = m_LegendFont
        End Set
    End Property

    ''' <summary>
    '''   set the maximum font size to display the legend in
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property LegendMaximumFontSize() As Single
        Get
            ' This is the upper bound of the legend font search.
            Return mLegendMaximumFontSize
        End Get
        Set(ByVal m_LegendMaximumFontSize As Single)
            mLegendMaximumFontSize = m_LegendMaximumFontSize
        End Set
    End Property

    ''' <summary>
    '''   return the y1 axis model
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Y1Axis() As cYAxis
        Get
            Return mY1Axis
        End Get
        Set(ByVal m_Y1Axis As cYAxis)
            mY1Axis = m_Y1Axis
        End Set
    End Property

    ''' <summary>
    '''   return the y2 axis model
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Y2Axis() As cYAxis
        Get
            Return mY2Axis
        End Get
        Set(ByVal m_Y2Axis As cYAxis)
            mY2Axis = m_Y2Axis
        End Set
    End Property

    ''' <summary>
    '''   Return the x axis model
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property XAxis() As cXAxis
        Get
            Return mXAxis
        End Get
        Set(ByVal m_XAxis As cXAxis)
            mXAxis = m_XAxis
        End Set
    End Property

    ''' <summary>
    '''   Scales the size of the symbols as a percentage of the graph size
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property SymbolSizeScaleFactor() As Single
        Get
            ' SetScales overwrites this with mGraphWidth / 100 on every Draw, so a value set here
            ' lasts only until the next draw.
            Return mSymbolSizeScaleFactor
        End Get
        Set(ByVal m_SymbolSizeScaleFactor As Single)
            mSymbolSizeScaleFactor = m_SymbolSizeScaleFactor
        End Set
    End Property

    ''' <summary>
    '''   The minimum font size (for labels/legends)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property MinimumFontSize() As Single
        Get
            ' This is the starting size, in points, for every automatic font and for the
            ' measurements in SetBorders.
            Return mMinimumFontSize
        End Get
        Set(ByVal m_MinimumFontSize As Single)
            mMinimumFontSize = m_MinimumFontSize
        End Set
    End Property


#End Region

End Class
