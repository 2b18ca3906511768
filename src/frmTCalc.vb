''' <summary>
''' Each calculator group reads its text boxes when its button is clicked and writes its results to
''' read-only labels. Every handler reports success or a validation error through lblStatus, so
''' nothing is kept between clicks except what sits in the controls.
''' </summary>
Public Class frmTCalc

  Private Sub btnTBCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTBCalc.Click
    'calculate T-Bill value from face, discount rate and days to maturity 
    'enter discount rate in pct (5% = enter 5) and out in bey and yld pct
    Dim sDiscRate, sFace, sPrice As Single
    Dim nDays As Integer
    Dim yBEY, yYTM As Single
    ' Face is checked before days, so when both are invalid only the face message appears; the
    ' discount rate itself is never range-checked.
    sFace = myToSingle(tbFace.Text)
    If sFace <= 0 Then
      setlabeltext(lblStatus, "Invalid face value, it must be a positive number", Color.Red, Color.Yellow)
      Exit Sub
    End If
    sDiscRate = myToSingle(tbDisc.Text)
    nDays = myToInteger(tbDays.Text)
    ' Days must be positive because they divide both yield formulas below.
    If nDays <= 0 Then
      setlabeltext(lblStatus, "Invalid entry for days to maturity, it must be a positive integer", Color.Red, Color.Yellow)
      Exit Sub
    End If
    ' The rate is entered in percent on a 360-day basis, hence the 36000 divisor; the defaults
    ' 4.1, 91 days and face 100 give (1 - 373.1/36000) * 100, about 98.9636.
    sPrice = (1 - (sDiscRate * nDays) / 36000) * sFace 'disc in 360 days, price is out in dollars per 100 
    lblTBPrice.Text = FormatNumber(sPrice, 4, TriState.True, TriState.True, TriState.False)
    ' Bond-equivalent yield puts the same dollar discount on a 365-day year over the price paid;
    ' the defaults give about 1.0364 * 365 / (91 * 98.9636), roughly 0.0420, shown as 4.2005.
    yBEY = (sFace - sPrice) * 365 / (nDays * sPrice)
    lblTBBEY.Text = FormatNumber(yBEY * 100, 4, TriState.True, TriState.True, TriState.False)
    ' Compounds daily: the per-day growth factor (face/price)^(1/days) minus one, times 365; the
    ' defaults give about 4.18 percent, slightly below the bond-equivalent figure.
    yYTM = 365 * ((sFace / sPrice) ^ (1 / nDays) - 1)
    lblTBYTM.Text = FormatNumber(yYTM * 100, 4, TriState.True, TriState.True, TriState.False)
    setlabeltext(lblStatus, "Treasury Bill calculation complete", Color.LightGreen, Color.Black)
  End Sub

  Private Sub frmTCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'initialize text boxes
    dateNow.Text = myCDate(Now.ToShortDateString, serverCultureInfo)
    dateFut.Text = myCDate(DateAdd(DateInterval.Year, 10, Now).ToShortDateString, serverCultureInfo)
  End Sub

  Private Sub btnZCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZCalc.Click
    Dim nDays, nTick As Integer
    Dim sFace, sPrice As Single
    Dim strParams() As String
    Dim cParamValue() As Char
    Dim nVal1, nVal2 As Integer

    ' Tick size is validated first because it is the divisor of the fractional part of the quote
    ' below.
    nTick = myToInteger(zcTick.Text)
    If nTick <= 0 Then
      setlabeltext(lblStatus, "Invalid tick size entry, it must be a positive integer", Color.Red, Color.Yellow)
      Exit Sub
    End If
    nDays = myToInteger(zcDays.Text)
    If nDays <= 0 Then
      setlabeltext(lblStatus, "Invalid entry for days to maturity, it must be a positive integer", Color.Red, Color.Yellow)
      Exit Sub
    End If
    sFace = myToSingle(zcFace.Text)
    If sFace <= 0 Then
      setlabeltext(lblStatus, "Invalid face value, it must be a positive number", Color.Red, Color.Yellow)
      Exit Sub
    End If
    ' Splitting on space, dash or dot makes "99.24", "99-24" and "99 24" all give whole part 99
    ' and 24 ticks; a quote with no separator has no second element, and the index error lands in
    ' the Catch.
    cParamValue = New Char() {" "c, "-"c, "."c}
    Try
      strParams = zcQuote.Text.Split(cParamValue)
      nVal1 = myToInteger(strParams(0))
      nVal2 = myToInteger(strParams(1))
      ' VB's / is floating division, so 24/32 adds 0.75 and the default quote prices at 99.75; a
      ' tick count above nTick is not rejected and simply adds more than one point.
      sPrice = nVal1 + nVal2 / nTick
      lblZCPrice.Text = FormatNumber(sPrice, 4, TriState.True, TriState.True, TriState.False)
      ' Same daily-compounded formula as the T-Bill yield; face 100 and price 99.75 over 24 days
      ' give about 3.81 percent.
      Dim yYTM As Single = 365 * ((sFace / sPrice) ^ (1 / nDays) - 1)
      lblZCYTM.Text = FormatNumber(yYTM * 100, 4, TriState.True, TriState.True, TriState.False)
      setlabeltext(lblStatus, "Zero coupon calculation complete", Color.LightGreen, Color.Black)
    Catch ex As Exception
      'an invalid zero coupon quote value is entered
      setlabeltext(lblStatus, "Error parsing zero coupon quote: " & ex.Message, Color.Red, Color.White)
    End Try
  End Sub

  Private Sub btnTBDates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTBDates.Click
    'first calculate date difference, and default days to maturity
    If Not calcDates() Then Exit Sub
    tnDays.Text = lblNdays.Text
    'now calculate days from last coupon and to next coupon (coupon every 6 months)
    Dim dateStart, dateEnd, dateTest As Date
    Dim nSteps As Integer = 0
    dateStart = myCDate(dateNow.Text, serverCultureInfo)
    dateEnd = myCDate(dateFut.Text, serverCultureInfo)
    ' Coupons are taken to fall every six months, counted back from maturity; the walk stops at
    ' the first coupon date whose previous coupon is on or before today. With maturity exactly ten
    ' years from today, that coupon is six months ahead, the last coupon is today itself, and
    ' tnDaysLast shows 0.
    dateTest = dateEnd
    Do
      ' Each coupon date is counted from maturity itself, so a clamp to the end of a shorter
      ' month does not carry into later steps.
      Dim dateMinus6Mon As Date = DateAdd(DateInterval.Month, -6 * (nSteps + 1), dateEnd)
      If dateMinus6Mon <= dateStart Then
        tnDaysNext.Text = (DateDiff(DateInterval.Day, dateStart, dateTest)).ToString
        ToolTip1.SetToolTip(tnDaysNext, dateTest.ToShortDateString)
        'now move back to previous coupon
        dateTest = dateMinus6Mon
        tnDaysLast.Text = (DateDiff(DateInterval.Day, dateTest, dateStart)).ToString
        ToolTip1.SetToolTip(tnDaysLast, dateTest.ToShortDateString)
        Exit Do
      End If
      nSteps += 1
      dateTest = DateAdd(DateInterval.Month, -6 * nSteps, dateEnd)
    Loop
  End Sub

  Private Sub btnDateCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDateCalc.Click
    calcDates()
  End Sub

  ''' <summary>
  ''' Shared by both date buttons; it returns True only when both texts parse and the future date is
  ''' strictly later, and every False path has already put a red message in lblStatus.
  ''' </summary>
  Private Function calcDates() As Boolean
    'calculate the number of days from current date to a future date
    'insert result in label lblNdays
    Dim dateToday, dateFuture As Date
    Try
      If myIsDate(dateNow.Text, serverCultureInfo) Then
        dateToday = myCDate(dateNow.Text, serverCultureInfo)
      Else
        setlabeltext(lblStatus, "Invalid Today date", Color.Red, Color.White)
        Return False
      End If
      If myIsDate(dateFut.Text, serverCultureInfo) Then
        dateFuture = myCDate(dateFut.Text, serverCultureInfo)
      Else
        setlabeltext(lblStatus, "Invalid Future Date", Color.Red, Color.White)
        Return False
      End If
      'check that the future date is greater than today
      If dateFuture <= dateToday Then
        setlabeltext(lblStatus, "The Future Date must be greater than the Today date", Color.Red, Color.White)
        Return False
      End If
      ' lblNdays is written only on success, so after a failed check it still holds the previous
      ' count.
      lblNdays.Text = (DateDiff(DateInterval.Day, dateToday, dateFuture)).ToString
    Catch ex As Exception
      setlabeltext(lblStatus, "Error parsing dates: " & ex.Message, Color.Red, Color.White)
      Return False
    End Try
    Return True

  End Function

  Private Sub btnTNCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTNCalc.Click
    ' n is coupons per year; it sets both the coupon amount cpn*face/n and the step of the
    ' counting loop.
    Dim n As Integer = 2       'semi annual
    Dim nTick, c1 As Integer
    Dim nFace, cpn As Single
    Dim nNext, nLast As Integer
    Dim currentPrice As Single

    'accrued interest since last coupon
    Dim accrued As Single

    nTick = myToInteger(tnTick.Text)
    nLast = myToInteger(tnDaysLast.Text)
    nNext = myToInteger(tnDaysNext.Text)
    cpn = myToSingle(tnCoupon.Text) / 100
    nFace = myToSingle(tnFace.Text)
    If nLast + nNext <= 0 Then
      setlabeltext(lblStatus, "Invalid entries for days since last and days to next coupon, their sum must be positive", Color.Red, Color.Yellow)
      Exit Sub
    End If
    ' Linear accrual over the current coupon period: coupon 8.5, face 100, 94 days since and 87
    ' days to next give 4.25 * 94/181, about 2.2072. Zero in both day boxes is rejected above.
    accrued = cpn * nFace / n * (nLast / (nLast + nNext))

    ' Store future dates and cashflows here
    Dim dateCash As Date
    Dim dateIter As Date
    Dim dtmCoupons() As Date
    Dim dblAmount() As Single
    Dim cumDays() As Single

    ' Counts cash flows. The first coupon is nNext days from now, and each further step of about
    ' 182.5 days that stays on or before maturity (tnDays from now) adds one. With 87 days to next
    ' and 500 to maturity, steps land near 269 and 452, the next passes 500, and c1 is 3.
    dateIter = DateAdd(DateInterval.Day, nNext, Now)
    dateCash = DateAdd(DateInterval.Day, myToInteger(tnDays.Text), Now)

    c1 = 1
    Do
      dateIter = DateAdd(DateInterval.Day, 365 / n, dateIter)   'semi annual

      If dateIter > dateCash Then Exit Do
      c1 += 1

    Loop

    ' Arrays get c1+1 slots and are used from index 1, which matches bondPV's 1-based loop; index
    ' 0 stays empty.
    ReDim dtmCoupons(c1)
    ReDim dblAmount(c1)
    ReDim cumDays(c1)

    dtmCoupons(1) = DateAdd(DateInterval.Day, nNext, Now)
    dblAmount(1) = cpn * nFace / n
    cumDays(1) = DateDiff(DateInterval.Day, Now, dtmCoupons(1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 365

    ' Every flow is one coupon payment, and the face is added only to the final one, e.g. 4.25,
    ' 4.25, 104.25 for three flows.
    If c1 = 1 Then
      dblAmount(1) = dblAmount(1) + nFace
    Else
      Dim c2 As Integer
      For c2 = 2 To c1
        dtmCoupons(c2) = DateAdd(DateInterval.Month, 12 / n, dtmCoupons(c2 - 1))   'semi annual
        dblAmount(c2) = dblAmount(c2 - 1)
        cumDays(c2) = cumDays(c2 - 1) + DateDiff(DateInterval.Day, dtmCoupons(c2 - 1), dtmCoupons(c2), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 365

      Next c2
      dblAmount(c1) = dblAmount(c1) + nFace

    End If
    If chkPriceYield.CheckState = CheckState.Checked Then
      'solve for yield
      Dim nCurrentPrice As Single = myToSingle(tnQuote.Text)   'get price
      'get price portion beyond 32nds
      Dim nCleanPrice As Single = Fix(nCurrentPrice) + 100 * (nCurrentPrice - Fix(nCurrentPrice)) / nTick
      ' Scales the quote to the face and adds accrued interest, so the defaults give about 2.2072
      ' + 106.5625 = 108.7697, the price the yield solver must match.
      currentPrice = accrued + nFace / 100.0 * nCleanPrice
      ' The yield label shows bondYTM times 100 to five decimals, so the solver's -999 no-solution
      ' result appears as a large negative number.
      lblTNPrice.Text = FormatNumber(currentPrice, 4, TriState.True, TriState.True, TriState.False)   'display price
      'get ytm (semi annual)
      lblTNYTM.Text = FormatNumber(bondYTM(currentPrice, c1, dblAmount, nNext, nLast, 2) * 100, 5, TriState.True, TriState.True, TriState.False)

    Else
      'solve for price
      Dim nQuote As Single = myToSingle(tnQuote.Text)
      ' In this mode the quote is a yield in percent, converted to a decimal and discounted
      ' directly; the yield label then just echoes the entered text.
      currentPrice = bondPV(nQuote / 100, c1, dblAmount, nNext, nLast, 2)

      lblTNPrice.Text = FormatNumber(currentPrice, 4, TriState.True, TriState.True, TriState.False)   'display price
      'display quote
      lblTNYTM.Text = tnQuote.Text

    End If

  End Sub

  ''' <summary>
  ''' Bisection on yield between 0.000001 and 0.9999. bondPV falls as the yield rises, so a price
  ''' outside the PV range at those two ends gives no sign change, and the function returns -999.
  ''' </summary>
  Private Function bondYTM(ByVal xPrice As Single, ByVal nflows As Integer, ByVal cashFlows() As Single, ByVal dNext As Integer, ByVal dLast As Integer, ByVal cFreq As Integer) As Double
    Dim c1 As Integer
    Dim ymin, ymax, ymid, ysum1, ysum2, ysum, xTest As Double
    ymin = 0.000001
    ysum1 = bondPV(ymin, nflows, cashFlows, dNext, dLast, cFreq) - xPrice
    ymax = 0.9999
    ysum2 = bondPV(ymax, nflows, cashFlows, dNext, dLast, cFreq) - xPrice

    xTest = ysum1 * ysum2
    If xTest > 0 Then Return -999

    ' Each pass halves the bracket, keeping the half whose ends still differ in sign, and stops
    ' early once PV is within 0.000001 of the price. After 25 passes the bracket is about
    ' 0.9999/2^25, roughly 3e-8 wide, and the last midpoint is returned.
    For c1 = 1 To 25
      ymid = (ymin + ymax) * 0.5
      ysum = bondPV(ymid, nflows, cashFlows, dNext, dLast, cFreq) - xPrice
      If (Math.Abs(ysum) < 0.000001) Then Return ymid
      xTest = ysum1 * ysum
      If xTest > 0 Then
        ysum1 = ysum
        ymin = ymid
      Else
        ysum2 = ysum
        ymax = ymid
      End If
    Next c1
    Return ymid

  End Function

  ''' <summary>
  ''' Discounts each flow back to the next coupon date at half the yield per period, then pulls the
  ''' total back over the fraction dNext/(dNext+dPrevious) of a period at yld/cFreq; every caller
  ''' here passes cFreq 2, so both rates match.
  ''' </summary>
  Private Function bondPV(ByVal yld As Double, ByVal nflows As Integer, ByVal cashFlows() As Single, ByVal dNext As Integer, ByVal dPrevious As Integer, ByVal cFreq As Integer) As Double
    'dNext is days before next coupon, dPrevious is days after last coupon
    Dim daysInterval As Integer = dNext + dPrevious

    Dim c1 As Integer
    Dim pv As Double = 0
    For c1 = 1 To nflows
      pv = pv + cashFlows(c1) / (1 + yld / 2) ^ (c1 - 1)
    Next c1
    ' With yield 0.05, flows 4.25, 4.25, 104.25 and 87 and 94 days, the sum is about 107.62 and
    ' the fractional discount 1.025^(87/181) is about 1.0119, giving roughly 106.35.
    pv = pv / ((1 + yld / cFreq) ^ (dNext / daysInterval))

    Return pv
  End Function

  Private Sub btnTBCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTBCopy.Click
    ' Each line holds a caption, a tab and the label's current text, so values are copied exactly
    ' as formatted and are blank if Calculate has not run.
    Dim strCopy As String = "T-Bill Price" & vbTab & lblTBPrice.Text & Environment.NewLine
    strCopy = strCopy & "T-Bill BEY" & vbTab & lblTBBEY.Text & Environment.NewLine
    strCopy = strCopy & "T-Bill Yield" & vbTab & lblTBYTM.Text
    Windows.Forms.Clipboard.Clear()
    Windows.Forms.Clipboard.SetText(strCopy)
  End Sub

  Private Sub btnZCCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZCCopy.Click
    ' Same tab-separated layout as the T-Bill copy, on two lines.
    Dim strCopy As String = "Zero Coupon Price" & vbTab & lblZCPrice.Text & Environment.NewLine
    strCopy = strCopy & "Zero Coupon Yield" & vbTab & lblZCYTM.Text
    Windows.Forms.Clipboard.Clear()
    Windows.Forms.Clipboard.SetText(strCopy)
  End Sub

  Private Sub btnTNCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTNCopy.Click
    Dim strCopy As String = "Treasury Note Price" & vbTab & lblTNPrice.Text & Environment.NewLine
    strCopy = strCopy & "Treasury Note Yield" & vbTab & lblTNYTM.Text
    Windows.Forms.Clipboard.Clear()
    Windows.Forms.Clipboard.SetText(strCopy)
  End Sub

  ''' <summary>
  ''' Only the first tab has a help page. It opens in frmClient's browserTrader, and that form's
  ''' browser tab is then brought to the front.
  ''' </summary>
  Private Sub MenuItemUserTip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemUserTip.Click
    'open html file for first tab
    If tabControl1.SelectedIndex = 0 Then
      With frmClient
        .browserTrader.Navigate(strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_TCalc.htm")
        .tabBrowsers.SelectedTab = .tabTraderBrowser
      End With
    End If
  End Sub

  Private Sub lblNdays_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblNdays.MouseDown
    ' Starting a copy drag on mouse down lets the day count be dropped into any day box that has
    ' AllowDrop set.
    lblNdays.DoDragDrop(lblNdays.Text, DragDropEffects.Copy)
  End Sub

  Private Sub tbDays_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tbDays.DragDrop
    If e.Data.GetDataPresent(DataFormats.Text) Then
      ' A drop replaces the box's whole text with whatever text was dragged, from this form or
      ' elsewhere; it is checked as a number only when Calculate runs.
      tbDays.Text = e.Data.GetData(DataFormats.Text).ToString
    End If
  End Sub

  Private Sub tbDays_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tbDays.DragEnter
    If e.Data.GetDataPresent(DataFormats.Text) Then
      ' If Effect is not set, the cursor shows no-drop and DragDrop never fires, so only text data
      ' is accepted.
      e.Effect = DragDropEffects.Copy
    End If
  End Sub

  ''' <summary>
  ''' Mirrors the tbDays pair for the zero-coupon days box.
  ''' </summary>
  Private Sub zcDays_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles zcDays.DragDrop
    If e.Data.GetDataPresent(DataFormats.Text) Then
      zcDays.Text = e.Data.GetData(DataFormats.Text).ToString
    End If
  End Sub

  Private Sub zcDays_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles zcDays.DragEnter
    If e.Data.GetDataPresent(DataFormats.Text) Then
      e.Effect = DragDropEffects.Copy
    End If
  End Sub

  Private Sub chkPriceYield_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPriceYield.CheckedChanged
    ' The caption follows the same check state that btnTNCalc reads to choose between solving for
    ' yield and solving for price.
    If chkPriceYield.CheckState = CheckState.Checked Then
      lblTNQuote.Text = "Quoted Price"
    Else
      lblTNQuote.Text = "Quoted Yield"
    End If
  End Sub

  ''' <summary>
  ''' Writes the message to lblStatus in red and returns False, so a Boolean check can report and
  ''' fail in one statement.
  ''' </summary>
  Private Function errMsg(ByVal strErrMsg As String) As Boolean
    setlabeltext(lblStatus, strErrMsg, Color.Red, Color.White)
    Return False
  End Function

  ''' <summary>
  ''' The three note day boxes share this drop pattern, so a count from lblNdays can fill days to
  ''' maturity, days since the last coupon or days to the next coupon.
  ''' </summary>
  Private Sub tnDays_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tnDays.DragDrop
    If e.Data.GetDataPresent(DataFormats.Text) Then
      tnDays.Text = e.Data.GetData(DataFormats.Text).ToString
    End If
  End Sub

  Private Sub tnDays_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tnDays.DragEnter
    If e.Data.GetDataPresent(DataFormats.Text) Then
      e.Effect = DragDropEffects.Copy
    End If
  End Sub

  Private Sub tnDaysLast_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tnDaysLast.DragDrop
    If e.Data.GetDataPresent(DataFormats.Text) Then
      tnDaysLast.Text = e.Data.GetData(DataFormats.Text).ToString
    End If
  End Sub

  Private Sub tnDaysLast_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tnDaysLast.DragEnter
    If e.Data.GetDataPresent(DataFormats.Text) Then
      e.Effect = DragDropEffects.Copy
    End If
  End Sub

  Private Sub tnDaysNext_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tnDaysNext.DragDrop
    If e.Data.GetDataPresent(DataFormats.Text) Then
      tnDaysNext.Text = e.Data.GetData(DataFormats.Text).ToString
    End If
  End Sub

  Private Sub tnDaysNext_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tnDaysNext.DragEnter
    If e.Data.GetDataPresent(DataFormats.Text) Then
      e.Effect = DragDropEffects.Copy
    End If
  End Sub

End Class
