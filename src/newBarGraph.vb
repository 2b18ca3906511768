Imports System.Drawing.Drawing2D

''' <summary>
''' A vertical bar chart: initialize, one addSlice per bar, then DrawVerticalBar. Bars stand on a
''' zero line, up for positive values and down for negative ones, left to right in addSlice
''' order. The plot grid gets one row per bar in the same order, which the forms' click handlers
''' read through the cell tags.
''' </summary>
Public Class newBarGraph
    Private values As New List(Of Single)
    Private colors As New List(Of Color)
    Private labels As New List(Of String)

    Public Sub initialize()
        values.Clear()
        colors.Clear()
        labels.Clear()
    End Sub

    Public Sub addSlice(ByVal value As Single, ByVal clr As Color, ByVal label As String)
        values.Add(value)
        colors.Add(clr)
        labels.Add(label)
    End Sub

    ''' <summary>
    ''' Draws the bars into a new picture of pbox's size, with value grid lines on the left, each
    ''' value at its bar's end and each label under the chart, written upright or, when too wide for
    ''' its bar, turned on its side. dgvPlot is rebuilt with the label in column 0 and the value in
    ''' column 1, whose back colour is the bar's colour. The hit-test tags: Item(1, i).Tag is the
    ''' left pixel of bar i (always above 0), Item(0, i).Tag the row i, and dgvPlot.Tag is set.
    ''' Values below 10 in size are shown with 4 decimals, larger ones with 2.
    ''' </summary>
    Public Sub DrawVerticalBar(ByVal pbox As PictureBox, ByVal dgvPlot As DataGridView)
        Dim i As Integer, n As Integer = values.Count
        Dim vMin As Single = 0, vMax As Single = 0, decimals As Integer = 2
        For i = 0 To n - 1
            vMin = Math.Min(vMin, values(i)) : vMax = Math.Max(vMax, values(i))
        Next
        If Math.Max(-vMin, vMax) < 10 Then decimals = 4
        If vMax = vMin Then vMax = 1

        Dim bmp As New Bitmap(Math.Max(1, pbox.ClientSize.Width), Math.Max(1, pbox.ClientSize.Height))
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim f As Font = pbox.Font
        g.Clear(pbox.BackColor)
        g.SmoothingMode = SmoothingMode.AntiAlias

        ' Grid steps and their labels fix the left margin; the widest label fixes the bottom band.
        Dim stp As Double = newLineGraph.niceStep(vMax - vMin, 5)
        Dim v As Double, fh As Single = f.GetHeight(g), left As Single = 0, bottom As Single = 0
        For v = Math.Ceiling(vMin / stp) * stp To vMax + stp / 1000 Step stp
            left = Math.Max(left, g.MeasureString(FormatNumber(v, decimals), f).Width)
        Next
        left += 6
        Dim slot As Single = (bmp.Width - left - 10) / Math.Max(1, n)
        Dim upright As Boolean = True
        For i = 0 To n - 1
            bottom = Math.Max(bottom, g.MeasureString(labels(i), f).Width)
        Next
        If bottom > slot Then upright = False Else bottom = fh
        bottom = Math.Min(bottom + 6, bmp.Height / 3)
        Dim top As Single = fh + 4, plotH As Single = bmp.Height - top - bottom - If(vMin < 0, fh, 0)
        Dim factor As Single = plotH / (vMax - vMin)
        Dim zeroY As Single = top + vMax * factor

        Using pn As New Pen(ControlPaint.Dark(pbox.BackColor, 0.1F))
            For v = Math.Ceiling(vMin / stp) * stp To vMax + stp / 1000 Step stp
                Dim y As Single = zeroY - CSng(v) * factor
                g.DrawLine(pn, left, y, bmp.Width - 10, y)
                g.DrawString(FormatNumber(v, decimals), f, Brushes.Black, left - 3, y - fh / 2, New StringFormat With {.Alignment = StringAlignment.Far})
            Next
        End Using

        With dgvPlot
            .Columns.Clear()
            .Columns.Add("Name", "Name")
            .Columns.Add("Value", "Value")
            Dim sfCentre As New StringFormat With {.Alignment = StringAlignment.Center}
            Dim sfSide As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter}
            For i = 0 To n - 1
                Dim x As Single = left + i * slot + slot * 0.1F, w As Single = Math.Max(1, slot * 0.8F)
                Dim h As Single = values(i) * factor
                Dim txt As String = FormatNumber(values(i), decimals)
                Using b As New SolidBrush(colors(i))
                    g.FillRectangle(b, x, Math.Min(zeroY, zeroY - h), w, Math.Abs(h))
                End Using
                g.DrawRectangle(Pens.Black, x, Math.Min(zeroY, zeroY - h), w, Math.Abs(h))
                If g.MeasureString(txt, f).Width <= slot Then
                    g.DrawString(txt, f, Brushes.Black, x + w / 2, If(h >= 0, zeroY - h - fh, zeroY - h), sfCentre)
                End If
                If upright Then
                    g.DrawString(labels(i), f, Brushes.Black, x + w / 2, bmp.Height - bottom + 3, sfCentre)
                Else
                    g.TranslateTransform(x + w / 2 + fh / 2, bmp.Height - bottom + 3)
                    g.RotateTransform(90)
                    g.DrawString(labels(i), f, Brushes.Black, New RectangleF(0, 0, bottom - 3, fh + 2), sfSide)
                    g.ResetTransform()
                End If

                Dim r As Integer = .Rows.Add(labels(i), txt)
                .Item(0, r).Tag = r
                .Item(1, r).Tag = CInt(Math.Max(1, x))
                .Item(1, r).Style.BackColor = colors(i)
                If getGrayIntensity(colors(i)) < 128 Then .Item(1, r).Style.ForeColor = Color.White
            Next
            .Tag = "bars"
        End With
        g.DrawLine(Pens.Black, left, zeroY, bmp.Width - 10, zeroY)
        g.Dispose()
        pbox.Image = bmp
    End Sub
End Class
