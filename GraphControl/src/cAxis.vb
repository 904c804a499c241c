''' <summary>
''' Class cAxis
''' What the X and Y axes of a cGraph share: range, ticks, labels and title.
''' </summary>
''' <remarks></remarks>
Public Class cAxis

#Region "Axis Member Variables"

    Protected mMin As Double = 0
    Protected mMax As Double = 1
    Protected mAutoAxis As Boolean = True
    Protected mAutoTicks As Boolean = True
    Protected mNumTicks As Integer = 2
    Protected mNumLabels As Integer = 2

    ' title
    Private mAxisTitle As String = ""
    Private mTitleFont As Font = New Font("Arial", 10)
    Private mTitleColour As Color = Color.Black
    Private mTitleAutoFont As Boolean = True

    ' labels
    Private mLabelFont As Font = New Font("Arial", 8)
    Private mLabelColour As Color = Color.Black
    Private mLabelAutoFont As Boolean = True
    Private mShowLabels As Boolean = True
    Private mShowTicks As Boolean = True

#End Region

#Region "Axis Protected Methods"

    ''' <summary>
    '''   The largest power of ten not above the value, e.g. 100 for 350 and 0.1 for 0.5
    ''' </summary>
    Protected Shared Function PowerOfTen(ByVal value As Double) As Double
        Return Math.Pow(10, Math.Floor(Math.Log10(value)))
    End Function

    ''' <summary>
    '''   Set a range that holds the data, in whole steps of 1, 2 or 5 times a power of ten that
    '''   give about five intervals
    ''' </summary>
    ''' <param name="max">largest data value</param>
    ''' <param name="min">smallest data value</param>
    ''' <returns>the step</returns>
    ''' <remarks>Data 0 to 33 gives steps of 10 and a range of 0 to 40</remarks>
    Protected Function SetTidyRange(ByVal max As Double, ByVal min As Double) As Double
        Dim range As Double = max - min
        If range <= 0 Then range = Math.Abs(max)
        If range = 0 Then range = 1
        Dim power As Double = PowerOfTen(range / 5)
        Dim stepSize As Double = 10 * power
        For Each factor As Double In {1, 2, 5}
            If factor * power >= range / 5 Then
                stepSize = factor * power
                Exit For
            End If
        Next
        mMin = Math.Floor(min / stepSize) * stepSize
        mMax = Math.Ceiling(max / stepSize) * stepSize
        If mMax = mMin Then mMax = mMin + stepSize
        Return stepSize
    End Function

#End Region

#Region "Axis Properties"

    Public Property Min() As Double
        Get
            Return mMin
        End Get
        Set(ByVal value As Double)
            mMin = value
        End Set
    End Property

    Public Property Max() As Double
        Get
            Return mMax
        End Get
        Set(ByVal value As Double)
            mMax = value
        End Set
    End Property

    ''' <summary>
    '''   The range follows the data
    ''' </summary>
    Public Property AutoAxis() As Boolean
        Get
            Return mAutoAxis
        End Get
        Set(ByVal value As Boolean)
            mAutoAxis = value
        End Set
    End Property

    ''' <summary>
    '''   The tick and label counts (or intervals on a date axis) follow the range
    ''' </summary>
    Public Property AutoTicks() As Boolean
        Get
            Return mAutoTicks
        End Get
        Set(ByVal value As Boolean)
            mAutoTicks = value
        End Set
    End Property

    Public Property NumTicks() As Integer
        Get
            Return mNumTicks
        End Get
        Set(ByVal value As Integer)
            mNumTicks = value
        End Set
    End Property

    Public Property NumLabels() As Integer
        Get
            Return mNumLabels
        End Get
        Set(ByVal value As Integer)
            mNumLabels = value
        End Set
    End Property

    Public Property AxisTitle() As String
        Get
            Return mAxisTitle
        End Get
        Set(ByVal value As String)
            mAxisTitle = value
        End Set
    End Property

    Public Property TitleFont() As Font
        Get
            Return mTitleFont
        End Get
        Set(ByVal value As Font)
            mTitleFont = value
        End Set
    End Property

    Public Property TitleColour() As Color
        Get
            Return mTitleColour
        End Get
        Set(ByVal value As Color)
            mTitleColour = value
        End Set
    End Property

    Public Property TitleAutoFont() As Boolean
        Get
            Return mTitleAutoFont
        End Get
        Set(ByVal value As Boolean)
            mTitleAutoFont = value
        End Set
    End Property

    Public Property LabelFont() As Font
        Get
            Return mLabelFont
        End Get
        Set(ByVal value As Font)
            mLabelFont = value
        End Set
    End Property

    Public Property LabelColour() As Color
        Get
            Return mLabelColour
        End Get
        Set(ByVal value As Color)
            mLabelColour = value
        End Set
    End Property

    Public Property LabelAutoFont() As Boolean
        Get
            Return mLabelAutoFont
        End Get
        Set(ByVal value As Boolean)
            mLabelAutoFont = value
        End Set
    End Property

    Public Property ShowLabels() As Boolean
        Get
            Return mShowLabels
        End Get
        Set(ByVal value As Boolean)
            mShowLabels = value
        End Set
    End Property

    Public Property ShowTicks() As Boolean
        Get
            Return mShowTicks
        End Get
        Set(ByVal value As Boolean)
            mShowTicks = value
        End Set
    End Property

#End Region

End Class
