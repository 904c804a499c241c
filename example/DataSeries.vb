Imports Adapter

''' <summary>
''' The example's series: values at a fixed time step from StartDate. Members are Public, since the
''' grid reads some of them late bound.
''' </summary>
Public Class DataSeries
    Implements ISeries

    ''' <summary>
    ''' The points are kept in time order. PopulateDataSeriesFrom replaces the whole list.
    ''' </summary>
    Private mList As New List(Of SeriesValue)

    Public Sub New(ByVal name As String, ByVal origin As SeriesDataOrigin, ByVal seriesType As SeriesType, ByVal startDate As DateTime, ByVal timestepHours As Double)
        Me.Name = name
        Me.Origin = origin
        Me.SeriesType = seriesType
        Me.StartDate = startDate
        Me.Timestep = timestepHours
    End Sub

    Public ReadOnly Property Origin As SeriesDataOrigin Implements ISeries.Origin
    Public ReadOnly Property SeriesType As SeriesType Implements ISeries.SeriesType
    Public Property HasDateData As Boolean Implements ISeries.HasDateData
    Public Property Name As String Implements ISeries.Name
    Public Property SeriesComment As String Implements ISeries.SeriesComment
    Public Property StartDate As DateTime Implements ISeries.StartDate
    Public Property EndDate As DateTime Implements ISeries.EndDate
    Public Property Duration As Double Implements ISeries.Duration

    ''' <summary>
    ''' List returns the live list, while ValueList returns a new copy of the values each time.
    ''' </summary>
    Public ReadOnly Property List As List(Of SeriesValue) Implements ISeries.List
        Get
            Return mList
        End Get
    End Property

    Public ReadOnly Property ValueList As List(Of Double) Implements ISeries.ValueList
        Get
            Return mList.Select(Function(v) v.Value).ToList()
        End Get
    End Property

    Public ReadOnly Property PeakValue As Double Implements ISeries.PeakValue
        Get
            ' An empty series gives a peak of 0 rather than letting Max throw.
            Return If(mList.Count = 0, 0, mList.Max(Function(v) v.Value))
        End Get
    End Property

    Public ReadOnly Property TotalValue As Double Implements ISeries.TotalValue
        Get
            Return mList.Sum(Function(v) v.Value)
        End Get
    End Property

    ''' <summary>Time step in hours.</summary>
    Public Property Timestep As Double Implements ISeries.Timestep

    ''' <summary>Time step in seconds.</summary>
    Public Property Interval As Integer Implements ISeries.Interval
        Get
            ' A time step of 0.5 hours gives 1800 seconds, and setting 900 seconds gives 0.25
            ' hours.
            Return CInt(Timestep * 3600)
        End Get
        Set(ByVal value As Integer)
            Timestep = value / 3600
        End Set
    End Property

    Public Sub PopulateDataSeriesFrom(ByVal valueList As List(Of Double)) Implements ISeries.PopulateDataSeriesFrom
        ' Value i is dated StartDate + i × Timestep, so with a 0.5-hour step the fourth value (i =
        ' 3) falls 1.5 hours after the start.
        mList = valueList.Select(Function(v, i) New SeriesValue With {.DateTime = StartDate.AddHours(i * Timestep), .Value = v}).ToList()
        SetEnd()
    End Sub

    Public Function GetIndexOfDate(ByVal dt As DateTime) As Integer Implements ISeries.GetIndexOfDate
        ' Dates must match exactly. No match gives -1, which the index overload turns into 0.
        Return mList.FindIndex(Function(v) v.DateTime = dt)
    End Function

    Public Function GetDataValue(ByVal dt As DateTime) As Double Implements ISeries.GetDataValue
        Return GetDataValue(GetIndexOfDate(dt))
    End Function

    Public Function GetDataValue(ByVal index As Integer) As Double Implements ISeries.GetDataValue
        ' Any index outside the list, including -1, reads as 0.
        Return If(index >= 0 AndAlso index < mList.Count, mList(index).Value, 0)
    End Function

    Public Sub Truncate(ByVal lastIndex As Integer) Implements ISeries.Truncate
        ' Points 0 to lastIndex are kept, so 5 points with lastIndex 2 keep 3. lastIndex must be
        ' below Count, and -1 empties the list.
        mList.RemoveRange(lastIndex + 1, mList.Count - lastIndex - 1)
        SetEnd()
    End Sub

    Private Sub SetEnd()
        ' EndDate is the time of the last point, while Duration counts every point as a whole
        ' step. For 24 hourly points, EndDate is 23 hours after the start and Duration is 24.
        EndDate = StartDate.AddHours((mList.Count - 1) * Timestep)
        Duration = mList.Count * Timestep
    End Sub
End Class
