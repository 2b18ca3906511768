Imports System.Drawing.Drawing2D

''' <summary>
''' A line chart of one or two columns of a grid against its date column. Set showDots,
''' lineWidth, compareLines, the colours and the titles, read the grid with setValues, then draw
''' with DrawOneLine or DrawTwoLine, which also write the plotted values into the plot grid.
''' </summary>
Public Class newLineGraph
    Public showDots As Boolean
    Public lineWidth As Integer = 1
    ''' <summary>
    ''' When set, DrawTwoLine rebases each line to 1 at its first non-zero value, so a market value
    ''' and an index level are compared as growth on one axis.
    ''' </summary>
    Public compareLines As Boolean
    Private backColor As Color = Color.White
    Private lineColors() As Color = {Color.Red, Color.SeaGreen}
    Private titles() As String = {"", ""}
    Private xTitle As String = ""
    ''' <summary>
    ''' One entry per source row: the date text and each line's value, Single.NaN where the cell is
    ''' empty, "N/A" or otherwise not a number.
    ''' </summary>
    Private xText As New List(Of String)
    Private yValues() As List(Of Single) = {New List(Of Single), New List(Of Single)}

    Public Sub setColors(ByVal back As Color, ByVal line1 As Color, ByVal line2 As Color)
        backColor = back
        lineColors = New Color() {line1, line2}
    End Sub

    Public Sub setColumnTitles(ByVal t1 As String, Optional ByVal t2 As String = "")
        titles = New String() {t1, t2}
    End Sub

    ''' <summary>
    ''' Reads every row of dgv: the text of column xCol, and the numbers of y1Col and y2Col, which
    ''' may be formatted as "1,234.56" or "(1.00)".
    ''' </summary>
    Public Sub setValues(ByVal dgv As DataGridView, ByVal xCol As Integer, ByVal y1Col As Integer, Optional ByVal y2Col As Integer = -1)
        Dim d As Double
        xTitle = dgv.Columns(xCol).HeaderText
        xText.Clear() : yValues(0).Clear() : yValues(1).Clear()
        For Each r As DataGridViewRow In dgv.Rows
            If Not r.IsNewRow Then
                xText.Add(CStr(r.Cells(xCol).Value))
                For k As Integer = 0 To 1
                    Dim c As Integer = If(k = 0, y1Col, y2Col)
                    If c >= 0 AndAlso Double.TryParse(CStr(r.Cells(c).Value), Globalization.NumberStyles.Any, serverCultureInfo, d) Then
                        yValues(k).Add(CSng(d))
                    Else
                        yValues(k).Add(Single.NaN)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws the first line. With fitRange the value axis spans only the data; without it, the
    ''' axis also takes in zero.
    ''' </summary>
    Public Sub DrawOneLine(ByVal pbox As PictureBox, ByVal dgvPlot As DataGridView, ByVal decimals As Integer, ByVal fitRange As Boolean)
        drawLines(pbox, dgvPlot, decimals, 1, fitRange)
    End Sub

    Public Sub DrawTwoLine(ByVal pbox As PictureBox, ByVal dgvPlot As DataGridView, ByVal decimals As Integer)
        drawLines(pbox, dgvPlot, decimals, 2, True)
    End Sub

    ''' <summary>
    ''' Grid step for about n steps over range: 1, 2 or 5 times a power of ten.
    ''' </summary>
    Friend Shared Function niceStep(ByVal range As Double, ByVal n As Integer) As Double
        If range <= 0 Then Return 1
        Dim raw As Double = range / n, mag As Double = 10 ^ Math.Floor(Math.Log10(raw))
        raw /= mag
        Return If(raw <= 1, 1, If(raw <= 2, 2, If(raw <= 5, 5, 10))) * mag
    End Function

    ''' <summary>
    ''' Draws nLines lines into a new picture of pbox's size: titles across the top, dates along
    ''' the bottom, grid lines with values on the left. Two lines whose value ranges do not overlap
    ''' (a market value and an index level) get an axis each, the second on the right in its
    ''' line's colour; otherwise they share the left one. Missing values leave a gap. dgvPlot is
    ''' rebuilt with the date and the plotted values, one row per point, and gets the hit-test
    ''' tags: Item(1, i).Tag is the pixel where the stretch of point i starts (halfway from the
    ''' previous point, always above 0), Item(0, i).Tag the row i, and dgvPlot.Tag is set.
    ''' </summary>
    Private Sub drawLines(ByVal pbox As PictureBox, ByVal dgvPlot As DataGridView, ByVal decimals As Integer, ByVal nLines As Integer, ByVal fitRange As Boolean)
        Dim i As Integer, k As Integer, n As Integer = xText.Count
        Dim y(nLines - 1)() As Single, lo(1) As Single, hi(1) As Single
        For k = 0 To nLines - 1
            y(k) = yValues(k).ToArray
            Dim base As Single = Single.NaN
            If compareLines Then
                For i = 0 To n - 1
                    If Single.IsNaN(base) And y(k)(i) <> 0 Then base = y(k)(i)
                    y(k)(i) /= base
                Next
            End If
            lo(k) = Single.MaxValue : hi(k) = Single.MinValue
            For i = 0 To n - 1
                If Not Single.IsNaN(y(k)(i)) Then lo(k) = Math.Min(lo(k), y(k)(i)) : hi(k) = Math.Max(hi(k), y(k)(i))
            Next
            If lo(k) > hi(k) Then lo(k) = 0 : hi(k) = 1
            If Not fitRange Then lo(k) = Math.Min(lo(k), 0) : hi(k) = Math.Max(hi(k), 0)
        Next
        Dim axes As Integer = 1
        If nLines = 2 AndAlso (hi(0) < lo(1) Or hi(1) < lo(0)) Then
            axes = 2
        ElseIf nLines = 2 Then
            lo(0) = Math.Min(lo(0), lo(1)) : hi(0) = Math.Max(hi(0), hi(1)) : lo(1) = lo(0) : hi(1) = hi(0)
        End If

        Dim bmp As New Bitmap(Math.Max(1, pbox.ClientSize.Width), Math.Max(1, pbox.ClientSize.Height))
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim f As Font = pbox.Font, fh As Single = f.GetHeight(g)
        g.Clear(backColor)
        g.SmoothingMode = SmoothingMode.AntiAlias

        ' Each axis gets a 5 % pad and grid steps; its widest label sets the margin on its side.
        Dim stp(1) As Double, margin() As Single = {0, 10}
        For k = 0 To axes - 1
            Dim pad As Single = If(hi(k) > lo(k), (hi(k) - lo(k)) * 0.05F, Math.Max(Math.Abs(hi(k)) * 0.05F, 1))
            lo(k) -= pad : hi(k) += pad
            stp(k) = niceStep(hi(k) - lo(k), 5)
            margin(k) = Math.Max(g.MeasureString(FormatNumber(lo(k), decimals), f).Width, g.MeasureString(FormatNumber(hi(k), decimals), f).Width) + 6
        Next
        If axes = 1 Then lo(1) = lo(0) : hi(1) = hi(0)
        Dim top As Single = fh + 8, plotH As Single = bmp.Height - top - fh - 6
        Dim left As Single = margin(0), plotW As Single = bmp.Width - left - margin(1)
        Dim sfRight As New StringFormat With {.Alignment = StringAlignment.Far}
        For k = 0 To axes - 1
            Using pn As New Pen(ControlPaint.Dark(backColor, 0.1F)), b As New SolidBrush(If(axes = 1, Color.Black, lineColors(k)))
                For v As Double = Math.Ceiling(lo(k) / stp(k)) * stp(k) To hi(k) Step stp(k)
                    Dim py As Single = top + CSng((hi(k) - v) * plotH / (hi(k) - lo(k)))
                    If k = 0 Then g.DrawLine(pn, left, py, left + plotW, py)
                    g.DrawString(FormatNumber(v, decimals), f, b, If(k = 0, left - 3, bmp.Width - 3), py - fh / 2, sfRight)
                Next
            End Using
        Next
        g.DrawRectangle(Pens.Gray, left, top, plotW, plotH)

        ' Points are spread evenly; dates are written under every step-th point so they do not run
        ' into each other.
        Dim px(n - 1) As Single, dx As Single = If(n > 1, plotW / (n - 1), 0)
        Dim dateStep As Integer = 1, widest As Single = 1
        For i = 0 To n - 1
            px(i) = If(n > 1, left + i * dx, left + plotW / 2)
            widest = Math.Max(widest, g.MeasureString(xText(i), f).Width)
        Next
        If dx > 0 Then dateStep = Math.Max(1, CInt(Math.Ceiling((widest + 10) / dx)))
        Dim sfCentre As New StringFormat With {.Alignment = StringAlignment.Center}
        For i = 0 To n - 1 Step dateStep
            g.DrawLine(Pens.Gray, px(i), top + plotH, px(i), top + plotH + 3)
            g.DrawString(xText(i), f, Brushes.Black, Math.Min(Math.Max(px(i), widest / 2), bmp.Width - widest / 2), top + plotH + 3, sfCentre)
        Next

        Dim dot As Single = lineWidth + 4, tx As Single = left
        For k = 0 To nLines - 1
            Using pn As New Pen(lineColors(k), lineWidth), b As New SolidBrush(lineColors(k))
                Dim py(n - 1) As Single
                For i = 0 To n - 1
                    py(i) = top + (hi(k) - y(k)(i)) * plotH / (hi(k) - lo(k))
                    If i > 0 AndAlso Not Single.IsNaN(y(k)(i)) AndAlso Not Single.IsNaN(y(k)(i - 1)) Then g.DrawLine(pn, px(i - 1), py(i - 1), px(i), py(i))
                Next
                For i = 0 To n - 1
                    If showDots And dx >= 3 * dot And Not Single.IsNaN(y(k)(i)) Then g.FillEllipse(b, px(i) - dot / 2, py(i) - dot / 2, dot, dot)
                Next
                ' The legend: a swatch and the title, one after the other across the top.
                g.FillRectangle(b, tx, 4 + fh / 2 - 2, 16, 4)
                g.DrawString(titles(k), f, Brushes.Black, tx + 20, 4)
                tx += 40 + g.MeasureString(titles(k), f).Width
            End Using
        Next
        g.Dispose()
        pbox.Image = bmp

        With dgvPlot
            .Columns.Clear()
            .Columns.Add("x", xTitle)
            For k = 0 To nLines - 1
                .Columns.Add("y" & k, titles(k))
            Next
            For i = 0 To n - 1
                Dim r As Integer = .Rows.Add()
                .Item(0, r).Value = xText(i)
                .Item(0, r).Tag = r
                For k = 0 To nLines - 1
                    .Item(k + 1, r).Value = If(Single.IsNaN(y(k)(i)), "N/A", FormatNumber(y(k)(i), decimals))
                    .Item(k + 1, r).Style.BackColor = lineColors(k)
                    If getGrayIntensity(lineColors(k)) < 128 Then .Item(k + 1, r).Style.ForeColor = Color.White
                Next
                .Item(1, r).Tag = CInt(Math.Max(1, If(i = 0, left, px(i) - dx / 2)))
            Next
            .Tag = "lines"
        End With
    End Sub
End Class
