' Renders a legend for a cGraph into a bitmap shown in PictureBox1. LoadForm stores the graph,
' sets the margin fractions and then draws, so drawing depends on both. DrawLegend splits the
' space inside the margins into equal rows, one per series with PlotSeries set, and draws a line
' or box sample beside each name.
Option Strict On
Option Explicit On 

Public Class frmLegend

    Private mGraph As cGraph
    ''' <summary>
    ''' Margins are fractions of the picture size, not pixels.
    ''' </summary>
    Private mTop As Double, mBottom As Double, mLeft As Double, mRight As Double


    Public Sub LoadForm(ByRef grp As cGraph)

        mGraph = grp
        Initialise()
        DrawLegend()

    End Sub

    Private Sub Initialise()

        mTop = 0.2
        mBottom = 0.1
        mLeft = 0.05
        mRight = 0.05

    End Sub

    Private Sub ClearLegend()

    End Sub

    ''' <summary>
    ''' One row for each plotted series inside the margins: a sample of its line (a box for a bar
    ''' series) and its name.
    ''' </summary>
    Private Sub DrawLegend()

        Dim bmp As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(PictureBox1.BackColor)
        Dim left As Single = CSng(mLeft * bmp.Width)
        ' The sample takes a quarter of the width inside the margins; the name starts 1.2 sample
        ' widths from the left margin, leaving a gap.
        Dim sampleWidth As Single = CSng((1 - mLeft - mRight) * bmp.Width / 4)
        Dim rows As Integer = mGraph.GraphSeries.Cast(Of cGraphSeries).Count(Function(s) s.PlotSeries)
        ' Math.Max avoids dividing by zero when no series is plotted; e.g. height 200 and three
        ' rows give 0.7*200/3, about 46.7 pixels each.
        Dim rowHeight As Single = CSng((1 - mTop - mBottom) * bmp.Height / Math.Max(rows, 1))
        Dim rowTop As Single = CSng(mTop * bmp.Height)

        For Each sr As cGraphSeries In mGraph.GraphSeries
            If sr.PlotSeries Then
                Dim pen As New Pen(sr.LineColour, sr.LineWidth) With {.DashStyle = sr.SeriesLineStyle}
                If sr.SeriesDrawStyle = SeriesStyle.Bar Then
                    g.DrawRectangle(pen, left, rowTop + rowHeight / 4, sampleWidth, rowHeight / 2)
                Else
                    g.DrawLine(pen, left, rowTop + rowHeight / 2, left + sampleWidth, rowTop + rowHeight / 2)
                End If
                Dim textSize As SizeF = g.MeasureString(sr.SeriesName, Me.Font)
                g.DrawString(sr.SeriesName, Me.Font, Brushes.Black, left + sampleWidth * 1.2F, rowTop + (rowHeight - textSize.Height) / 2)
                ' Rows advance only for plotted series, matching the count used for rowHeight.
                rowTop += rowHeight
            End If
        Next

        g.Dispose()
        PictureBox1.Image = bmp

    End Sub

End Class
