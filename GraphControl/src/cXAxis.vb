''' <summary>
''' Class cXAxis
''' The X axis of a cGraph: numbers, or OLE Automation dates on a date axis
''' </summary>
''' <remarks></remarks>
Public Class cXAxis
    Inherits cAxis

#Region "X Axis Member Variables"

    Private mDateAxis As Boolean = True
    Private mDateScale As XAxisDateScale = XAxisDateScale.Days
    ' on a date axis, a tick at every TickEvery-th and a label at every LabelEvery-th unit
    Private mTickEvery As Integer = 1
    Private mLabelEvery As Integer = 1

    ' the most labels a date axis gets from automatic ticks
    Private Const MAX_DATE_LABELS As Integer = 12

#End Region

#Region "X Axis Public Methods"

    ''' <summary>
    '''   Set the range from the data: a tidy range for numbers, e.g. 0 to 25 for 0 to 24; a date
    '''   range is aligned to its scale by CalculateDateScale.
    ''' </summary>
    ''' <param name="max">largest data value</param>
    ''' <param name="min">smallest data value</param>
    Public Sub CalculateMaxMin(ByVal max As Double, ByVal min As Double)
        If mDateAxis Then
            mMin = min
            mMax = max
        Else
            SetTidyRange(max, min)
        End If
        CalculateTicks()
    End Sub

    ''' <summary>
    '''   Automatic tick and label counts of a numeric axis: cGraph.DrawXAxisTicksAndLabels spaces
    '''   them by the largest power of ten not above Max, so they run from Min to Max at that step
    ''' </summary>
    Public Sub CalculateTicks()
        If mAutoTicks And Not mDateAxis Then
            mNumTicks = CInt(Math.Floor((mMax - mMin) / PowerOfTen(mMax) + 0.000001)) + 1
            mNumLabels = mNumTicks
        End If
    End Sub

    ''' <summary>
    '''   Choose the date scale from the span of the data and align the range to whole units of it
    ''' </summary>
    ''' <param name="max">largest data value (OLE Automation date)</param>
    ''' <param name="min">smallest data value (OLE Automation date)</param>
    Public Sub CalculateDateScale(ByVal max As Double, ByVal min As Double)
        mDateScale = ScaleForSpan(max - min)
        Dim lastStart As Date = StartOfUnit(Date.FromOADate(max))
        mMin = StartOfUnit(Date.FromOADate(min)).ToOADate
        If lastStart.ToOADate < max Then lastStart = DateAdd(ScaleInterval(), 1, lastStart)
        mMax = lastStart.ToOADate
        CalculateDateTicks()
    End Sub

    ''' <summary>
    '''   Choose the date scale from the span of the axis as it is
    ''' </summary>
    Public Sub CalculateDateScale()
        mDateScale = ScaleForSpan(mMax - mMin)
        CalculateDateTicks()
    End Sub

#End Region

#Region "X Axis Private Methods"

    ''' <summary>
    '''   Hours up to 3 days, days up to 3 months, months up to 3 years, then years
    ''' </summary>
    Private Shared Function ScaleForSpan(ByVal days As Double) As XAxisDateScale
        If days <= 3 Then Return XAxisDateScale.Hours
        If days <= 92 Then Return XAxisDateScale.Days
        If days <= 1096 Then Return XAxisDateScale.Months
        Return XAxisDateScale.Years
    End Function

    Private Function ScaleInterval() As DateInterval
        Select Case mDateScale
            Case XAxisDateScale.Hours
                Return DateInterval.Hour
            Case XAxisDateScale.Days
                Return DateInterval.Day
            Case XAxisDateScale.Months
                Return DateInterval.Month
            Case Else
                Return DateInterval.Year
        End Select
    End Function

    Private Function StartOfUnit(ByVal d As Date) As Date
        Select Case mDateScale
            Case XAxisDateScale.Hours
                Return New Date(d.Year, d.Month, d.Day, d.Hour, 0, 0)
            Case XAxisDateScale.Days
                Return d.Date
            Case XAxisDateScale.Months
                Return New Date(d.Year, d.Month, 1)
            Case Else
                Return New Date(d.Year, 1, 1)
        End Select
    End Function

    ''' <summary>
    '''   With automatic ticks, at most MAX_DATE_LABELS labels, and a tick at every unit unless
    '''   there are more than a hundred
    ''' </summary>
    Private Sub CalculateDateTicks()
        If mAutoTicks Then
            Dim units As Long = DateDiff(ScaleInterval(), Date.FromOADate(mMin), Date.FromOADate(mMax))
            mLabelEvery = CInt(Math.Max(1, Math.Ceiling(units / MAX_DATE_LABELS)))
            mTickEvery = If(units <= 100, 1, mLabelEvery)
        End If
    End Sub

#End Region

#Region "X Axis Properties"

    Public Property DateAxis() As Boolean
        Get
            Return mDateAxis
        End Get
        Set(ByVal value As Boolean)
            mDateAxis = value
        End Set
    End Property

    Public Property DateScale() As XAxisDateScale
        Get
            Return mDateScale
        End Get
        Set(ByVal value As XAxisDateScale)
            mDateScale = value
        End Set
    End Property

    Public Property TickEvery() As Integer
        Get
            Return mTickEvery
        End Get
        Set(ByVal value As Integer)
            mTickEvery = value
        End Set
    End Property

    Public Property LabelEvery() As Integer
        Get
            Return mLabelEvery
        End Get
        Set(ByVal value As Integer)
            mLabelEvery = value
        End Set
    End Property

#End Region

End Class
