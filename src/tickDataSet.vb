Imports System.Drawing.Drawing2D
Imports System.Math

Public Class tickDataSet
    ''' <summary>
    ''' Shared by every instance and recomputed in each constructor from the three constants below.
    ''' Every tickDataSet, including a benchMark, therefore has the same buffer length, which is 15
    ''' * 4 * 2 = 120 with these values.
    ''' </summary>
    Private Shared nPoints As Integer
    Private Shared nMinutes As Integer = 15
    Private Shared nFrequency As Integer = 4
    Private Shared nPeriods As Integer = 2

    ''' <summary>
    ''' Parallel buffers indexed from 1: slot i of myTimes, myPrices, ma, bUp and bDown all describe
    ''' the same stored tick. Slot 0 only seeds the average or serves as the drawing lead-in.
    ''' </summary>
    Dim myTimes() As Date
    Dim myPrices() As Single
    ''' <summary>
    ''' Rebuilt by plotIt on every call with either raw prices or the cumulative excess return. The
    ''' drawing routines read this series and never myPrices directly.
    ''' </summary>
    Dim myPlotValues() As Single
    ''' <summary>
    ''' nextTick is the slot the next accepted price goes into, so nextTick - 1 ticks are stored.
    ''' nSeconds is the minimum spacing between accepted ticks.
    ''' </summary>
    Dim nextTick, nSeconds As Integer
    ''' <summary>
    ''' Half the buffer; when the buffer fills, the newer half is moved down into this many slots.
    ''' </summary>
    Dim nHalfWay As Integer

    Private myCAPMER As Single
    Private myTicker As String
    Private myTickerRow As Integer

    Dim bkColor As Color = Color.Black
    Dim drawDots As Boolean = True
    Dim penWidth As Integer = 3
    Dim color1 As Color = Color.Yellow

    ''' <summary>
    ''' Multiplies the lowest plotted value, while 2 - scaleFactor multiplies the highest. With
    ''' 0.99, a range of 100 to 110 is padded out to 99 to 111.1.
    ''' </summary>
    Dim scaleFactor As Single = 0.99

    ''' <summary>
    ''' Makes plotValuesMA draw both bands and widen the value range so the bands fit inside it.
    ''' </summary>
    Public boolPlotTwoSigma As Boolean
    ''' <summary>
    ''' When set, plotIt draws the cumulative excess return against benchMark instead of prices, so
    ''' benchMark and beta must be assigned first.
    ''' </summary>
    Public boolPlotCAR As Boolean

    Public eqPrem, beta As Single
    ''' <summary>
    ''' plotIt reads this at the same slot indices as this instance. It must hold at least as many
    ''' ticks, taken at the same pace, for each return to line up in time.
    ''' </summary>
    Public benchMark As tickDataSet

    ' EWMA parameters
    Public vol, lambda As Single
    ''' <summary>
    ''' ma is the exponentially weighted average of price; bUp and bDown are price plus and minus
    ''' two standard deviations taken from ewmaVar.
    ''' </summary>
    Private ma(), bUp(), bDown() As Single
    ''' <summary>
    ''' Set to 0.04 in the constructor and only read in this class. The bands therefore sit 2 *
    ''' Sqrt(0.04) = 0.4 either side of the price unless a caller changes it.
    ''' </summary>
    Public ewmaVar As Single

    Public Property tickerRow() As Integer
        Get
            tickerRow = myTickerRow
        End Get
        Set(ByVal newRow As Integer)
            myTickerRow = newRow
        End Set
    End Property

    Public WriteOnly Property CAPMER() As Single
        Set(ByVal newCAPMER As Single)
            myCAPMER = newCAPMER
        End Set
    End Property

    Public WriteOnly Property ticker() As String
        Set(ByVal newTicker As String)
            myTicker = newTicker
        End Set
    End Property

    Public Property lineWidth() As Integer
        Get
            lineWidth = penWidth
        End Get
        Set(ByVal newWidth As Integer)
            penWidth = newWidth
        End Set
    End Property
    Public Property backcolor() As Color
        Get
            backcolor = bkColor
        End Get
        Set(ByVal newColor As Color)
            bkColor = newColor
        End Set
    End Property
    Public Property lineColor() As Color
        Get
            lineColor = color1
        End Get
        Set(ByVal newColor As Color)
            color1 = newColor
        End Set
    End Property
    Public Property dots() As Boolean
        Get
            dots = drawDots
        End Get
        Set(ByVal newDrawDots As Boolean)
            drawDots = newDrawDots
        End Set
    End Property

    ''' <summary>
    ''' Raising scaleFactor toward 1 shrinks the padding around the data, so the chart looks zoomed
    ''' in. Each step moves it by 0.001 and no limit is applied here.
    ''' </summary>
    Public Sub zoomIn()
        scaleFactor += 0.001
    End Sub
    Public Sub zoomOut()
        scaleFactor -= 0.001
    End Sub
    ''' <summary>
    ''' Keeps the pen at least 1 pixel wide.
    ''' </summary>
    Public Sub thinner()
        penWidth -= 1
        If (penWidth < 1) Then
            penWidth = 1
        End If
    End Sub
    ''' <summary>
    ''' Caps the pen at 5 pixels.
    ''' </summary>
    Public Sub thicker()
        penWidth += 1
        If (penWidth > 5) Then
            penWidth = 5
        End If
    End Sub
    ''' <summary>
    ''' With the defaults, nPoints is 120, nHalfWay is 60 and nSeconds is 60 / 4 = 15, so the buffer
    ''' holds 30 minutes at one tick per 15 seconds. The arrays span index 0 to nPoints and storage
    ''' starts at 1.
    ''' </summary>
    Public Sub New()
        nPoints = nMinutes * nFrequency * nPeriods
        nHalfWay = CInt(nPoints / 2)
        ReDim myTimes(nPoints)
        ReDim myPrices(nPoints)
        ReDim ma(nPoints)
        ReDim bUp(nPoints)
        ReDim bDown(nPoints)
        nextTick = 1
        nSeconds = CInt(60 / nFrequency)
        ' Each new price gets 10 percent weight in the moving average.
        lambda = 0.1
        ewmaVar = 0.04
    End Sub

    ''' <summary>
    ''' Stores a price only when enough time has passed since the last stored one; calls that arrive
    ''' sooner change nothing. Only strLast is converted and kept.
    ''' </summary>
    Public Sub addTick(ByVal strBid As String, ByVal strAsk As String, ByVal strLast As String)
        Dim tickTime As Date

        tickTime = Now

        ' The first tick seeds the average with the price itself, including ma(0), so the first
        ' average equals the first price.
        If (nextTick = 1) Then
            myTimes(nextTick) = tickTime
            myPrices(nextTick) = myToSingle(strLast)
            ma(0) = myPrices(nextTick)
            ma(nextTick) = myPrices(nextTick)
            bUp(nextTick) = myPrices(nextTick) + 2 * Sqrt(ewmaVar)
            bDown(nextTick) = myPrices(nextTick) - 2 * Sqrt(ewmaVar)
            nextTick += 1
        Else

            ' Reads the total seconds of the TimeSpan since the previous stored tick. With
            ' nSeconds 15, a call 20 seconds later is stored and one 10 seconds later is ignored.
            If (tickTime.Subtract((myTimes(nextTick - 1))).TotalSeconds >= nSeconds) Then
                myTimes(nextTick) = tickTime
                myPrices(nextTick) = myToSingle(strLast)
                ' Exponential average: with lambda 0.1, a previous average of 100 and a new price
                ' of 101 give 0.1 * 101 + 0.9 * 100 = 100.1.
                ma(nextTick) = lambda * myPrices(nextTick) + (1.0F - lambda) * ma(nextTick - 1)
                ' The bands are centred on the current price, not on ma.
                bUp(nextTick) = myPrices(nextTick) + 2 * Sqrt(ewmaVar)
                bDown(nextTick) = myPrices(nextTick) - 2 * Sqrt(ewmaVar)

                nextTick += 1
                ' Filling slot nPoints leaves nextTick at nPoints + 1, past the last array index,
                ' so the buffer is compacted before the next tick arrives.
                If (nextTick > nPoints) Then
                    ' need to shift everything down
                    For i As Integer = 1 To nHalfWay
                        myTimes(i) = myTimes(nHalfWay + i)
                        myTimes(nHalfWay + i) = myTimes(0)
                        myPrices(i) = myPrices(nHalfWay + i)
                        myPrices(nHalfWay + i) = 0
                        ma(i) = ma(nHalfWay + i)
                        ma(nHalfWay + i) = 0
                        bUp(i) = bUp(nHalfWay + i)
                        bUp(nHalfWay + i) = 0
                        bDown(i) = bDown(nHalfWay + i)
                        bDown(nHalfWay + i) = 0
                        nextTick = nHalfWay + 1
                    Next
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills myPlotValues for slots 1 to nextTick - 1 and hands off to the matching drawing
    ''' routine. At least one addTick must come first so slot 1 holds data.
    ''' </summary>
    Public Sub plotIt(ByVal pBox As PictureBox)
        ReDim myPlotValues(nextTick)

        If Not boolPlotCAR Then
            For i As Integer = 1 To nextTick - 1
                myPlotValues(i) = myPrices(i)
            Next
            plotValuesMA(pBox)
        Else
            ' Cumulative excess return: a running sum of the stock's simple return minus beta
            ' times the benchmark's simple return. For example, stock 100 to 101 and benchmark 200
            ' to 202 with beta 1.2 add 0.01 - 1.2 * 0.01 = -0.002.
            myPlotValues(1) = 0.0
            For i As Integer = 2 To nextTick - 1
                ' A zero previous price in either series, such as a cleared slot, would be a
                ' division by zero. In that case the running total is carried forward unchanged.
                If (myPrices(i - 1) <> 0) And (benchMark.myPrices(i - 1) <> 0) Then
                    myPlotValues(i) = myPlotValues(i - 1) + _
                    (myPrices(i) / myPrices(i - 1) - 1.0F) - _
                    (beta * (((benchMark.myPrices(i) / benchMark.myPrices(i - 1)) - 1.0F)))
                Else
                    myPlotValues(i) = myPlotValues(i - 1)
                End If

            Next
            plotValues(pBox)
        End If

    End Sub

    ''' <summary>
    ''' Draws prices, the moving average and optionally the bands into a new bitmap the size of
    ''' pbox, then assigns it to pbox.Image. The margins, gridlines and label spacing are all
    ''' derived from text measurements before any data is drawn.
    ''' </summary>
    Private Sub plotValuesMA(ByVal pbox As PictureBox)

        Dim textWidth, textHeight As Integer

        Dim leftBorder As Integer = 35
        Dim rightBorder As Integer = 15
        Dim bottomBorder As Integer = 35
        Dim topBorder As Integer = 10

        Dim graphBox As Rectangle

        Dim valueRange, deltaValue As Single
        Dim valueBottom As Single
        Dim plotWidth, plotHeight As Integer

        Dim addAt As Integer

        Dim fGridLine As Single

        Dim nDecimals = 4


        Dim bmp As System.Drawing.Bitmap
        Dim g As Graphics

        ' Graphics objects / brushes and labels
        Dim b1 As SolidBrush
        Dim sPen As Pen
        Dim gPen As Pen
        Dim redPen As Pen
        Dim maDotPen, upDotPen, downDotPen As Pen

        Dim pen1 As Pen
        Dim fBrush As SolidBrush
        Dim gBrush As SolidBrush
        Dim rBrush As SolidBrush

        Using cg As Graphics = pbox.CreateGraphics
            bmp = New System.Drawing.Bitmap(pbox.Width, pbox.Height, cg)
        End Using
        g = Graphics.FromImage(bmp)

        g.SmoothingMode = SmoothingMode.HighQuality
        g.Clear(Color.LightYellow)

        Dim f As New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)

        Dim tickVals As New PointF
        ' X holds the running minimum and Y the running maximum here, not coordinates.
        tickVals.X = myPlotValues(1)
        tickVals.Y = myPlotValues(1)


        For i As Integer = 1 To nextTick - 1
            If myPlotValues(i) < tickVals.X Then tickVals.X = myPlotValues(i)
            If myPlotValues(i) > tickVals.Y Then tickVals.Y = myPlotValues(i)
            If ma(i) < tickVals.X Then tickVals.X = ma(i)
            If ma(i) > tickVals.Y Then tickVals.Y = ma(i)
            If Me.boolPlotTwoSigma = True Then
                If bUp(i) < tickVals.X Then tickVals.X = bUp(i)
                If bUp(i) > tickVals.Y Then tickVals.Y = bUp(i)
                If bDown(i) < tickVals.X Then tickVals.X = bDown(i)
                If bDown(i) > tickVals.Y Then tickVals.Y = bDown(i)
            End If

        Next

        tickVals.X -= Abs(tickVals.X) * (1.0F - scaleFactor)
        tickVals.Y += Abs(tickVals.Y) * (1.0F - scaleFactor)

        ' A series that is all zero keeps both bounds at 0 and gets a range of 0.1 around the
        ' maximum. This keeps the later divisions by the range away from zero.
        If tickVals.Y <= tickVals.X Then
            tickVals.X = tickVals.Y - 0.05
            tickVals.Y = tickVals.Y + 0.05
        End If

        Dim labelHeight As Integer
        Dim labelWidth As Single
        ' The top value label sets both the label height and the left margin, which is ten pixels
        ' wider than that label.
        labelHeight = CInt(g.MeasureString(FormatNumber(tickVals.Y, nDecimals), f).Height)
        leftBorder = CInt(g.MeasureString(FormatNumber(tickVals.Y, nDecimals), f).Width + 10)

        plotWidth = pbox.Width - (leftBorder + rightBorder)

        Dim newFormat1 As New StringFormat(StringFormatFlags.DirectionVertical)

        textHeight = bottomBorder

        ' Measures all nPoints time slots, including unfilled ones, and grows the bottom margin to
        ' fit the tallest vertical time label plus 2 pixels.
        For i As Integer = 1 To nPoints Step 1
            labelWidth = g.MeasureString(myTimes(i).ToString("HH:mm:ss"), f, pbox.Height, newFormat1).Height
            If labelWidth > textHeight Then
                textHeight = CInt(labelWidth)
            End If
        Next

        If bottomBorder <= textHeight + 2 Then
            bottomBorder = textHeight + 2
        End If

        ' Horizontal thickness of one vertical time label, used below to space the time labels so
        ' they do not overlap.
        textWidth = CInt(g.MeasureString(myTimes(1).ToString("HH:mm:ss"), f, pbox.Height, newFormat1).Width)

        pen1 = New Pen(Color.Gray, 2)
        ' Frame: left axis, bottom and top lines extended 5 pixels left as tick stubs, then the
        ' right edge.
        g.DrawLine(pen1, leftBorder, pbox.Height - bottomBorder, leftBorder, topBorder)
        g.DrawLine(pen1, leftBorder - 5, pbox.Height - bottomBorder, pbox.Width - rightBorder, pbox.Height - bottomBorder)
        g.DrawLine(pen1, leftBorder - 5, topBorder, pbox.Width - rightBorder, topBorder)
        g.DrawLine(pen1, pbox.Width - rightBorder, pbox.Height - bottomBorder, pbox.Width - rightBorder, topBorder)

        plotHeight = pbox.Height - (bottomBorder + topBorder)
        graphBox = New Rectangle(leftBorder + 1, topBorder + 1, plotWidth - 1, plotHeight - 1)

        ' Here we fill in the background.
        b1 = New SolidBrush(Me.bkColor)
        g.FillRectangle(b1, graphBox)

        ' Roughly one gridline per four label heights. A plot 260 pixels high with 13-pixel labels
        ' gives deltaValue 20, addAt 5 bands and a gridline every 52 pixels. The plot must be tall
        ' enough that addAt is not 0.
        deltaValue = plotHeight / labelHeight
        addAt = CInt(deltaValue / 4)

        sPen = New Pen(Color.DarkGray, 1)
        sPen.DashStyle = Drawing2D.DashStyle.Dash

        fGridLine = plotHeight / addAt

        ' Value step per band. The minimum and maximum are labelled at the bottom and top edges,
        ' and the loop below labels the inner gridlines upward from minimum plus one step.
        valueBottom = (tickVals.Y - tickVals.X) / addAt
        valueRange = valueBottom
        fBrush = New SolidBrush(Color.Black)

        labelWidth = g.MeasureString(FormatNumber(tickVals.X, nDecimals), f, pbox.Height).Width
        g.DrawString(FormatNumber(tickVals.X, nDecimals), f, fBrush, leftBorder - labelWidth - 5, pbox.Height - bottomBorder - labelHeight / 2)
        labelWidth = g.MeasureString(FormatNumber(tickVals.Y, nDecimals), f, pbox.Height).Width
        g.DrawString(FormatNumber(tickVals.Y, nDecimals), f, fBrush, leftBorder - labelWidth - 5, topBorder - labelHeight / 2)

        valueRange = tickVals.X + valueBottom

        ' now put up the time
        For i As Integer = 1 To addAt - 1
            g.DrawLine(Pens.Black, leftBorder - 5, pbox.Height - bottomBorder - i * fGridLine, leftBorder, pbox.Height - bottomBorder - i * fGridLine)
            g.DrawLine(sPen, leftBorder + 1, pbox.Height - bottomBorder - i * fGridLine, pbox.Width - rightBorder, _
               pbox.Height - bottomBorder - i * fGridLine)
            labelWidth = g.MeasureString(FormatNumber(valueRange, nDecimals), f, pbox.Height).Width
            g.DrawString(FormatNumber(valueRange, nDecimals), f, fBrush, leftBorder - labelWidth - 5, pbox.Height - bottomBorder - i * fGridLine - labelHeight / 2)
            valueRange += valueBottom
        Next

        Dim shifts(nPoints) As Single
        Dim spacePerPixel As Single
        ' Point i sits at leftBorder + i * plotWidth / nPoints. Slot nPoints therefore lands on
        ' the right border, and x positions do not depend on how many ticks are stored.
        spacePerPixel = plotWidth / nPoints
        shifts(0) = leftBorder

        For i As Integer = 1 To nPoints
            shifts(i) = shifts(i - 1) + spacePerPixel
        Next

        Dim pixelPerText As Single
        Dim addLabelAt As Integer

        pixelPerText = plotWidth / textWidth
        ' Time labels go on every addLabelAt-th point: enough points to clear one label's width,
        ' plus two. With 12-pixel labels and 5 pixels per point, that is every 2 + CInt(2.4) = 4th
        ' point.
        addLabelAt = 2 + CInt(textWidth / spacePerPixel)

        For i As Integer = 1 To nextTick - 1 Step addLabelAt
            g.DrawLine(sPen, shifts(i), pbox.Height - bottomBorder, shifts(i), topBorder)
            g.DrawString(myTimes(i).ToString("HH:mm:ss"), f, fBrush, shifts(i), pbox.Height - bottomBorder + 2, newFormat1)
        Next

        pen1.Dispose()
        pen1 = New Pen(color1)
        pen1.Width = Me.penWidth


        redPen = New Pen(Color.Red)
        redPen.Width = Me.penWidth
        Dim bupPen As Pen = New Pen(Color.Cyan)
        bupPen.Width = Me.penWidth
        Dim bdPen As Pen = New Pen(Color.LightGreen)
        bdPen.Width = Me.penWidth

        ' Without dots, the outline pens take the background colour at width 1; the fill ellipses
        ' below still use the series colours.
        If drawDots = False Then
            gPen = New Pen(Me.bkColor)
            gPen.Width = 1
            maDotPen = New Pen(Me.bkColor)
            maDotPen.Width = 1
            upDotPen = New Pen(Me.bkColor)
            upDotPen.Width = 1
            downDotPen = New Pen(Me.bkColor)
            downDotPen.Width = 1
        Else
            gPen = New Pen(color1)
            gPen.Width = Me.penWidth
            maDotPen = New Pen(Color.Red)
            maDotPen.Width = Me.penWidth
            upDotPen = New Pen(Color.Cyan)
            upDotPen.Width = Me.penWidth
            downDotPen = New Pen(Color.LightGreen)
            downDotPen.Width = Me.penWidth
        End If

        gBrush = New SolidBrush(color1)
        rBrush = New SolidBrush(Color.Red)
        Dim bUpBrush As SolidBrush = New SolidBrush(Color.Cyan)
        Dim bDownBrush As Object = New SolidBrush(Color.LightGreen)

        Dim factor, offSet As Single

        ' factor is negative, so larger values get smaller y. y = topBorder + factor * (value -
        ' maximum) puts the maximum on topBorder and the minimum plotHeight below it.
        factor = plotHeight / (tickVals.X - tickVals.Y)
        offSet = topBorder - factor * tickVals.Y

        ' Copying slot 1 into slot 0 makes each first segment a flat lead-in from the left axis at
        ' shifts(0) to the first point.
        myPlotValues(0) = myPlotValues(1)
        ma(0) = ma(1)
        bUp(0) = bUp(1)
        bDown(0) = bDown(1)

        ' Per point, the average is drawn first, then the bands, then the price, so the price line
        ' ends up on top.
        For i As Integer = 1 To nextTick - 1
            g.DrawEllipse(maDotPen, shifts(i) - pen1.Width / 2, offSet + factor * ma(i) - pen1.Width / 2, pen1.Width, pen1.Width)
            g.FillEllipse(rBrush, shifts(i) - pen1.Width / 2, offSet + factor * ma(i) - pen1.Width / 2, pen1.Width, pen1.Width)
            g.DrawLine(redPen, shifts(i - 1), offSet + factor * ma(i - 1), shifts(i), offSet + factor * ma(i))
            If boolPlotTwoSigma Then
                g.DrawEllipse(upDotPen, shifts(i) - pen1.Width / 2, offSet + factor * bUp(i) - pen1.Width / 2, pen1.Width, pen1.Width)
                g.FillEllipse(bUpBrush, shifts(i) - pen1.Width / 2, offSet + factor * bUp(i) - pen1.Width / 2, pen1.Width, pen1.Width)
                g.DrawLine(bupPen, shifts(i - 1), offSet + factor * bUp(i - 1), shifts(i), offSet + factor * bUp(i))
                g.DrawEllipse(downDotPen, shifts(i) - pen1.Width / 2, offSet + factor * bDown(i) - pen1.Width / 2, pen1.Width, pen1.Width)
                g.FillEllipse(bDownBrush, shifts(i) - pen1.Width / 2, offSet + factor * bDown(i) - pen1.Width / 2, pen1.Width, pen1.Width)
                g.DrawLine(bdPen, shifts(i - 1), offSet + factor * bDown(i - 1), shifts(i), offSet + factor * bDown(i))
            End If
            g.DrawEllipse(gPen, shifts(i) - pen1.Width / 2, offSet + factor * myPlotValues(i) - pen1.Width / 2, pen1.Width, pen1.Width)
            g.FillEllipse(gBrush, shifts(i) - pen1.Width / 2, offSet + factor * myPlotValues(i) - pen1.Width / 2, pen1.Width, pen1.Width)
            g.DrawLine(pen1, shifts(i - 1), offSet + factor * myPlotValues(i - 1), shifts(i), offSet + factor * myPlotValues(i))
        Next

        ' The bitmap is handed to the picture box for display, and the one it replaces is
        ' disposed along with the drawing objects.
        Dim oldImage As Image = pbox.Image
        pbox.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
        g.Dispose()
        f.Dispose()
        newFormat1.Dispose()
        pen1.Dispose()
        redPen.Dispose()
        bupPen.Dispose()
        bdPen.Dispose()
        gPen.Dispose()
        maDotPen.Dispose()
        upDotPen.Dispose()
        downDotPen.Dispose()
        sPen.Dispose()
        b1.Dispose()
        fBrush.Dispose()
        gBrush.Dispose()
        rBrush.Dispose()
        bUpBrush.Dispose()
        DirectCast(bDownBrush, IDisposable).Dispose()
    End Sub

    ''' <summary>
    ''' Same layout steps as plotValuesMA, but for myPlotValues alone, as used for the excess-return
    ''' chart. The value range comes from that series only.
    ''' </summary>
    Private Sub plotValues(ByVal pbox As PictureBox)

        Dim textWidth, textHeight As Integer

        Dim leftBorder As Integer = 35
        Dim rightBorder As Integer = 15
        Dim bottomBorder As Integer = 35
        Dim topBorder As Integer = 10

        Dim graphBox As Rectangle

        Dim valueRange, deltaValue As Single
        Dim valueBottom As Single
        Dim plotWidth, plotHeight As Integer

        Dim addAt As Integer

        Dim fGridLine As Single

        Dim nDecimals = 4


        Dim bmp As System.Drawing.Bitmap
        Dim g As Graphics

        ' Graphics objects / brushes and labels
        Dim b1 As SolidBrush
        Dim sPen As Pen
        Dim gPen As Pen

        Dim pen1 As Pen
        Dim fBrush As SolidBrush
        Dim gBrush As SolidBrush

        Using cg As Graphics = pbox.CreateGraphics
            bmp = New System.Drawing.Bitmap(pbox.Width, pbox.Height, cg)
        End Using
        g = Graphics.FromImage(bmp)

        g.SmoothingMode = SmoothingMode.HighQuality
        g.Clear(Color.LightYellow)

        Dim f As New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)

        Dim tickVals As New PointF
        tickVals.X = myPlotValues(1)
        tickVals.Y = myPlotValues(1)


        For i As Integer = 1 To nextTick - 1
            If myPlotValues(i) < tickVals.X Then tickVals.X = myPlotValues(i)
            If myPlotValues(i) > tickVals.Y Then tickVals.Y = myPlotValues(i)

        Next

        tickVals.X -= Abs(tickVals.X) * (1.0F - scaleFactor)
        tickVals.Y += Abs(tickVals.Y) * (1.0F - scaleFactor)

        ' A CAR series that is still all zero scales to 0 for both bounds, so it lands here and is
        ' drawn on a range of -0.05 to 0.05.
        If tickVals.Y <= tickVals.X Then
            tickVals.X = CSng(tickVals.Y - 0.05)
            tickVals.Y = CSng(tickVals.Y + 0.05)
        End If

        Dim labelHeight As Integer
        Dim labelWidth As Single
        labelHeight = CInt(g.MeasureString(FormatNumber(tickVals.Y, nDecimals), f).Height)
        leftBorder = CInt(g.MeasureString(FormatNumber(tickVals.Y, nDecimals), f).Width + 10)

        plotWidth = pbox.Width - (leftBorder + rightBorder)

        Dim newFormat1 As New StringFormat(StringFormatFlags.DirectionVertical)

        textHeight = bottomBorder

        For i As Integer = 1 To nPoints Step 1
            labelWidth = g.MeasureString(myTimes(i).ToString("HH:mm:ss"), f, pbox.Height, newFormat1).Height
            If labelWidth > textHeight Then
                textHeight = CInt(labelWidth)
            End If
        Next

        If bottomBorder <= textHeight + 2 Then
            bottomBorder = textHeight + 2
        End If

        textWidth = CInt(g.MeasureString(myTimes(1).ToString("HH:mm:ss"), f, pbox.Height, newFormat1).Width)

        pen1 = New Pen(Color.Gray, 2)
        g.DrawLine(pen1, leftBorder, pbox.Height - bottomBorder, leftBorder, topBorder)
        g.DrawLine(pen1, leftBorder - 5, pbox.Height - bottomBorder, pbox.Width - rightBorder, pbox.Height - bottomBorder)
        g.DrawLine(pen1, leftBorder - 5, topBorder, pbox.Width - rightBorder, topBorder)
        g.DrawLine(pen1, pbox.Width - rightBorder, pbox.Height - bottomBorder, pbox.Width - rightBorder, topBorder)

        plotHeight = pbox.Height - (bottomBorder + topBorder)
        graphBox = New Rectangle(leftBorder + 1, topBorder + 1, plotWidth - 1, plotHeight - 1)

        ' Here we fill in the background.
        b1 = New SolidBrush(Me.bkColor)
        g.FillRectangle(b1, graphBox)

        ' The gridline count follows the same rule as the price chart: about one band per four
        ' label heights.
        deltaValue = plotHeight / labelHeight
        addAt = CInt(deltaValue / 4)

        sPen = New Pen(Color.DarkGray, 1)
        sPen.DashStyle = Drawing2D.DashStyle.Dash

        fGridLine = plotHeight / addAt

        valueBottom = (tickVals.Y - tickVals.X) / addAt
        valueRange = valueBottom
        fBrush = New SolidBrush(Color.Black)

        labelWidth = g.MeasureString(FormatNumber(tickVals.X, nDecimals), f, pbox.Height).Width
        g.DrawString(FormatNumber(tickVals.X, nDecimals), f, fBrush, leftBorder - labelWidth - 5, pbox.Height - bottomBorder - labelHeight / 2)
        labelWidth = g.MeasureString(FormatNumber(tickVals.Y, nDecimals), f, pbox.Height).Width
        g.DrawString(FormatNumber(tickVals.Y, nDecimals), f, fBrush, leftBorder - labelWidth - 5, topBorder - labelHeight / 2)

        valueRange = tickVals.X + valueBottom

        ' now put up the time
        For i As Integer = 1 To addAt - 1
            g.DrawLine(Pens.Black, leftBorder - 5, pbox.Height - bottomBorder - i * fGridLine, leftBorder, pbox.Height - bottomBorder - i * fGridLine)
            g.DrawLine(sPen, leftBorder + 1, pbox.Height - bottomBorder - i * fGridLine, pbox.Width - rightBorder, _
               pbox.Height - bottomBorder - i * fGridLine)
            labelWidth = g.MeasureString(FormatNumber(valueRange, nDecimals), f, pbox.Height).Width
            g.DrawString(FormatNumber(valueRange, nDecimals), f, fBrush, leftBorder - labelWidth - 5, pbox.Height - bottomBorder - i * fGridLine - labelHeight / 2)
            valueRange += valueBottom
        Next

        Dim shifts(nPoints) As Single
        Dim spacePerPixel As Single
        ' The x spacing is again fixed by nPoints, so the excess-return line grows from left to
        ' right as ticks accumulate.
        spacePerPixel = plotWidth / nPoints
        shifts(0) = leftBorder

        For i As Integer = 1 To nPoints
            shifts(i) = shifts(i - 1) + spacePerPixel
        Next

        Dim pixelPerText As Single
        Dim addLabelAt As Integer

        pixelPerText = plotWidth / textWidth
        addLabelAt = 2 + CInt(textWidth / spacePerPixel)

        ' Time labels come from this instance's myTimes, not from the benchmark's.
        For i As Integer = 1 To nextTick - 1 Step addLabelAt
            g.DrawLine(sPen, shifts(i), pbox.Height - bottomBorder, shifts(i), topBorder)
            g.DrawString(myTimes(i).ToString("HH:mm:ss"), f, fBrush, shifts(i), pbox.Height - bottomBorder + 2, newFormat1)
        Next

        pen1.Dispose()
        pen1 = New Pen(color1)
        pen1.Width = Me.penWidth

        If drawDots = False Then
            gPen = New Pen(Me.bkColor)
            gPen.Width = 1
        Else
            gPen = New Pen(color1)
            gPen.Width = Me.penWidth
        End If

        gBrush = New SolidBrush(color1)

        Dim factor, offSet As Single

        factor = plotHeight / (tickVals.X - tickVals.Y)
        offSet = topBorder - factor * tickVals.Y

        ' Same flat lead-in from the left axis to the first point.
        myPlotValues(0) = myPlotValues(1)

        For i As Integer = 1 To nextTick - 1
            g.DrawEllipse(gPen, shifts(i) - pen1.Width / 2, offSet + factor * myPlotValues(i) - pen1.Width / 2, pen1.Width, pen1.Width)
            g.FillEllipse(gBrush, shifts(i) - pen1.Width / 2, offSet + factor * myPlotValues(i) - pen1.Width / 2, pen1.Width, pen1.Width)
            g.DrawLine(pen1, shifts(i - 1), offSet + factor * myPlotValues(i - 1), shifts(i), offSet + factor * myPlotValues(i))
        Next

        Dim oldImage As Image = pbox.Image
        pbox.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
        g.Dispose()
        f.Dispose()
        newFormat1.Dispose()
        pen1.Dispose()
        gPen.Dispose()
        sPen.Dispose()
        b1.Dispose()
        fBrush.Dispose()
        gBrush.Dispose()
    End Sub
End Class
