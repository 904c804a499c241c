Imports System.IO
Imports Example
Imports Xunit

' WinForms runs on one thread: the test classes take turns.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ExampleTests
    <Fact>
    Public Sub ShowsTheRainfallsInTheGridAndGraphAndTheReturnPeriodOfTheEditedObservedRainfall()
        ' The grid depths for the 100-year return period are read from ddf.csv in the test's
        ' output folder.
        Using form As New frmExample(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ddf.csv"), 100)
            form.Show()
            Dim table = CType(CType(form.Grid.Controls("dg"), DataGrid).DataSource, DataTable)
            ' There is one row per hour up to the longest duration in ddf.csv. The rows hold
            ' hourly increments, so they sum to the 24-hour depth.
            Assert.Equal(24, table.Rows.Count)
            Assert.Equal(100.4, table.Rows.Cast(Of DataRow).Sum(Function(r) CDbl(r("Design rainfall"))), 6)

            form.ApplyEdits(Nothing, EventArgs.Empty)
            ' The observed copy starts equal to the design rainfall, so it gives back the 100-year
            ' return period.
            Assert.EndsWith(": 100 year return period", form.lblResult.Text)

            ' 500 mm in the first hour takes the total beyond the depth grid, and the
            ' RainfallException message is shown instead.
            table.Rows(0)("Observed rainfall") = 500
            form.ApplyEdits(Nothing, EventArgs.Empty)
            Assert.Contains("lies outside the range", form.lblResult.Text)
            ' the graph under the grid is drawn again from the edited series
            Assert.NotNull(form.pbGraph.Image)
            Assert.Equal(500.0, form.Graph.Y1Axis.Max)
        End Using
    End Sub
End Class
