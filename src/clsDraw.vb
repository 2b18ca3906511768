Imports System.Drawing.Drawing2D

''' <summary>
''' Draws the portfolio pie of the main window and the XY plots of the CAPM tutor. The pie is set
''' up with initializePie, one setPieDataColor per slot and drawPie, which also fills
''' modRTAccountsTrade.pieClickData for the click tooltip. A plot is set up with
''' initializePlotData and setPlotPoint, then drawn with plotPoints or plotLine on a drawScale.
''' </summary>
Public Class clsDraw
    ''' <summary>
    ''' Pie slots 0 to n. A slot that is never set keeps the value 0 and, like zero and negative
    ''' values, gets no slice.
    ''' </summary>
    Private pieValues() As Single
    Private pieColors() As Color
    Private pieLabels() As String
    ''' <summary>
    ''' Plot points in setPlotPoint order: X is the horizontal value and Y the vertical one.
    ''' </summary>
    Private plotData As New List(Of PointF)
    Private plotColors As New List(Of Color)
    Private rnd As New Random

    Public Function randomColor() As Color
        Return Color.FromArgb(255, rnd.Next(256), rnd.Next(256), rnd.Next(256))
    End Function

    ''' <summary>
    ''' Makes slots 0 to n, so callers can number slices from 1 or by a type constant up to n.
    ''' </summary>
    Public Sub initializePie(ByVal n As Integer)
        ReDim pieValues(n), pieColors(n), pieLabels(n)
    End Sub

    Public Sub setPieDataColor(ByVal index As Integer, ByVal value As Single, ByVal clr As Color, ByVal label As String)
        pieValues(index) = value
        pieColors(index) = clr
        pieLabels(index) = label
    End Sub

    ''' <summary>
    ''' Draws the positive slots as slices in slot order, clockwise from three o'clock, in a circle
    ''' centred in pbox, and keys each slice's tooltip text ("label: value (percent %)") by the
    ''' lower-case hex name of its colour. The slices are filled opaque, with no smoothing and
    ''' replacing the pixels, so a pixel read back from the picture names its slice's key.
    ''' </summary>
    Public Sub drawPie(ByVal pbox As PictureBox)
        Dim i As Integer, total As Single, startAngle As Single, sweep As Single, clr As Color
        pieClickData = New Hashtable
        For i = 0 To UBound(pieValues)
            If pieValues(i) > 0 Then total += pieValues(i)
        Next
        Dim bmp As New Bitmap(Math.Max(1, pbox.ClientSize.Width), Math.Max(1, pbox.ClientSize.Height))
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(pbox.BackColor)
        g.SmoothingMode = SmoothingMode.None
        g.CompositingMode = CompositingMode.SourceCopy
        Dim d As Integer = Math.Min(bmp.Width, bmp.Height) - 10
        If total > 0 And d > 0 Then
            Dim rect As New Rectangle((bmp.Width - d) \ 2, (bmp.Height - d) \ 2, d, d)
            For i = 0 To UBound(pieValues)
                If pieValues(i) > 0 Then
                    clr = Color.FromArgb(255, pieColors(i))
                    sweep = 360 * pieValues(i) / total
                    Using b As New SolidBrush(clr)
                        g.FillPie(b, rect, startAngle, sweep)
                    End Using
                    startAngle += sweep
                    pieClickData(Color.FromArgb(clr.ToArgb).Name.ToLower) = pieLabels(i) & ": " & FormatNumber(pieValues(i), 2) & " (" & FormatNumber(pieValues(i) * 100 / total, 2) & " %)"
                End If
            Next
        End If
        g.Dispose()
        pbox.Image = bmp
    End Sub

    Public Sub initializePlotData()
        plotData.Clear()
        plotColors.Clear()
    End Sub

    ''' <summary>
    ''' The vertical value comes first and the horizontal one second.
    ''' </summary>
    Public Sub setPlotPoint(ByVal yValue As Single, ByVal xValue As Single, ByVal clr As Color)
        plotData.Add(New PointF(xValue, yValue))
        plotColors.Add(clr)
    End Sub

    ''' <summary>
    ''' Draws each point as a dot of its own colour with a black rim.
    ''' </summary>
    Public Sub plotPoints(ByVal pbox As PictureBox, ByVal dScale As drawScale, ByVal clearFirst As Boolean, ByVal scaleFixed As Boolean)
        Dim g As Graphics = startPlot(pbox, dScale, clearFirst, scaleFixed)
        Dim x As Single, y As Single
        For i As Integer = 0 To plotData.Count - 1
            x = dScale.xPixel(plotData(i).X) : y = dScale.yPixel(plotData(i).Y)
            Using b As New SolidBrush(plotColors(i))
                g.FillEllipse(b, x - 4, y - 4, 8, 8)
            End Using
            g.DrawEllipse(Pens.Black, x - 4, y - 4, 8, 8)
        Next
        g.Dispose()
        pbox.Invalidate()
    End Sub

    ''' <summary>
    ''' Joins the points in setPlotPoint order with a line in the scale's colour.
    ''' </summary>
    Public Sub plotLine(ByVal pbox As PictureBox, ByVal dScale As drawScale, ByVal clearFirst As Boolean, ByVal scaleFixed As Boolean)
        Dim g As Graphics = startPlot(pbox, dScale, clearFirst, scaleFixed)
        Dim p(plotData.Count - 1) As PointF
        For i As Integer = 0 To plotData.Count - 1
            p(i) = New PointF(dScale.xPixel(plotData(i).X), dScale.yPixel(plotData(i).Y))
        Next
        If p.Length > 1 Then
            Using pn As New Pen(dScale.clr, 2)
                g.DrawLines(pn, p)
            End Using
        End If
        g.Dispose()
        pbox.Invalidate()
    End Sub

    ''' <summary>
    ''' Starts a new picture of pbox's size with a quarter grid when clearFirst is set or pbox has
    ''' no picture, first widening the scale, unless it is fixed, to take in every point with a 5 %
    ''' margin. Otherwise draws on the picture there, on the scale as it is, so the new points lie
    ''' on the same axes as the old ones. Maps the scale to the picture's size.
    ''' </summary>
    Private Function startPlot(ByVal pbox As PictureBox, ByVal dScale As drawScale, ByVal clearFirst As Boolean, ByVal scaleFixed As Boolean) As Graphics
        Dim g As Graphics
        With dScale
            If clearFirst Or pbox.Image Is Nothing Then
                For Each p As PointF In plotData
                    If scaleFixed Then Exit For
                    If p.X < .xMin Then .xMin = p.X - (.xMax - p.X) * 0.05
                    If p.X > .xMax Then .xMax = p.X + (p.X - .xMin) * 0.05
                    If p.Y < .yMin Then .yMin = p.Y - (.yMax - p.Y) * 0.05
                    If p.Y > .yMax Then .yMax = p.Y + (p.Y - .yMin) * 0.05
                Next
                pbox.Image = New Bitmap(Math.Max(1, pbox.ClientSize.Width), Math.Max(1, pbox.ClientSize.Height))
                g = Graphics.FromImage(pbox.Image)
                g.Clear(pbox.BackColor)
                Dim w As Integer = pbox.Image.Width, h As Integer = pbox.Image.Height
                Using pn As New Pen(ControlPaint.Light(pbox.BackColor))
                    For i As Integer = 1 To 3
                        g.DrawLine(pn, w * i \ 4, 0, w * i \ 4, h)
                        g.DrawLine(pn, 0, h * i \ 4, w, h * i \ 4)
                    Next
                End Using
            Else
                g = Graphics.FromImage(pbox.Image)
            End If
            .calcXAxis(pbox.Image.Width)
            .calcYAxis(pbox.Image.Height)
        End With
        g.SmoothingMode = SmoothingMode.AntiAlias
        Return g
    End Function
End Class
