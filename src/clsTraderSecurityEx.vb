Option Strict Off
Option Explicit On
''' <summary>
''' Currency future analytics. It extends the equity future with a price inversion and computes fair
''' value, implied underlying, implied risk-free rate and implied foreign rate under each compounding
''' basis.
''' </summary>
Public Class clsTraderCurrencyFuture
    Inherits clsTraderEquityFuture

    ''' <summary>
    ''' Takes the inherited underlying price and inverts it only when column 2 of the underlying's
    ''' mtrxTickers row equals strCurName. It then scales the result by the quote divider of tkrRow,
    ''' the future's own row. For example, a base price of 0.8 with a matching name becomes 1.25
    ''' before scaling. A zero or negative price is not inverted and goes straight to the scaling.
    ''' </summary>
    Public Overrides Function getUnderlyingPrice(ByVal iULast As Integer, ByVal colLast As Integer, ByVal tkrRow As Integer, ByVal strCurName As String) As Single
        Dim fUnderlyingPrice As Single = MyBase.getUnderlyingPrice(iULast, colLast, tkrRow, strCurName)

        If CStr(mtrxTickers(iULast, 2)) = strCurName Then
            If fUnderlyingPrice > 0 Then
                fUnderlyingPrice = 1 / fUnderlyingPrice
            End If
        End If

        'Added to fix divider (29 may 2006)
        fUnderlyingPrice = fUnderlyingPrice * getQuoteDivider(tkrRow)

        getUnderlyingPrice = fUnderlyingPrice
    End Function

    ''' <summary>
    ''' The answer depends only on strField, since strSecName is never read. These three names are
    ''' exactly the fields that overrideSupport asks getSupportItem for.
    ''' </summary>
    Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        'For Currency Futures = override previous supporting fields
        Select Case strField
            Case "RiskFreeRate"
                Return True
            Case "DivYield"
                Return True
            Case "ForeignRate"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' showAnalytics calls this after loading the rates from mtrxSecurity, so any value that
    ''' getSupportItem supplies is applied on top of the market values. Nothing is read when
    ''' securities(myName) is False.
    ''' </summary>
    Public Overrides Sub overrideSupport()
        If securities(myName) Then
            With DirectCast(securities.item(myName), clsTraderSecurity)
                .getSupportItem("RiskFreeRate", myRiskFree)
                .getSupportItem("DivYield", myDivYld)
                ' Both DivYield and ForeignRate are read into myDivYld, and ForeignRate is read
                ' last.
                .getSupportItem("ForeignRate", myDivYld)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fills an eleven-slot array: 0 is the name (or "expired"), 1 the basis, 2 the last price, 3
    ''' the underlying price, 4 the underlying minus the future, 5 and 6 the rates as percentages,
    ''' and 7 to 10 the computed values. Each early exit returns the array with only the slots
    ''' filled so far. The remaining slots are left Nothing.
    ''' </summary>
    Public Overrides Function showAnalytics() As String()
        Dim mySecClass As clsTraderSecurity
        Dim i As Integer
        ' An upper bound of 10 gives indexes 0 to 10, which matches the last write to
        ' sAnalytics(10).
        Dim sAnalytics(10) As String
        sAnalytics(0) = myName
        ' An unregistered name returns at once with only slot 0 set.
        If Not securities(myName) Then
            showAnalytics = sAnalytics
            Exit Function
        End If
        mySecClass = DirectCast(securities.item(myName), clsTraderSecurity)

        Dim strBasis As String
        Dim strSecKeyName As String
        With mySecClass

            Dim myDayDiff As Single
            Dim myFwd As Single
            Dim myImpliedUL As Single
            Dim myImpliedForeignRate As Single
            Dim myImpliedRiskFree As Single
            Dim myAnnualizedRet As Single
            Dim fLast As Single

            ' A ticker row of zero or less means there is no market data, so only the name is
            ' returned.
            If .MMTickerRow > 0 Then
                ' The future's last price is scaled by the same divider that getUnderlyingPrice
                ' applies, so fLast and fULast are compared on one scale.
                fLast = myToSingle(mtrxMktData(.MMTickerRow, colLast)) *
                getQuoteDivider(.MMTickerRow)
                sAnalytics(2) = showLast(FormatNumber(fLast, 4, TriState.True, TriState.False, TriState.True))
            Else
                'do nothing
                showAnalytics = sAnalytics
                Exit Function
            End If

            ' Columns of the secRow used below: 7 is the underlying key, 9 the maturity, 10 the
            ' risk-free rate, 11 the dividend yield and 12 the basis string.
            If .secRow > 0 Then
                strBasis = myToString(mtrxSecurity(.secRow, 12))
                sAnalytics(1) = strBasis
                strSecKeyName = myToString(mtrxSecurity(.secRow, 7))

                ' The underlying must be registered in securities and have a positive ticker row.
                ' Otherwise only the name, basis and last price are returned.
                If securities(strSecKeyName) Then
                    i = DirectCast(securities.item(strSecKeyName), clsTraderSecurity).MMTickerRow
                Else
                    'do nothing
                    showAnalytics = sAnalytics
                    Exit Function
                End If

                If i <= 0 Then
                    showAnalytics = sAnalytics
                    Exit Function
                End If

                ' The underlying's row is used for the price, while the future's own row
                ' .MMTickerRow selects the divider.
                Dim fULast As Single = getUnderlyingPrice(i, colLast, .MMTickerRow, strSecKeyName)

                sAnalytics(3) = showLast(FormatNumber(fULast, 4, TriState.True, TriState.False, TriState.True))
                ' This is underlying minus future, so a future priced above the underlying shows a
                ' negative number.
                sAnalytics(4) = FormatNumber(fULast - fLast, 4)

                ' Rates are decimal fractions, so 0.05 is displayed as 5.0000%.
                myRiskFree = myToSingle(mtrxSecurity(.secRow, 10))
                myDivYld = myToSingle(mtrxSecurity(.secRow, 11))

                'override! check for non-market values
                overrideSupport()

                ' The percentage slots are written after overrideSupport, so they show the
                ' overridden values when there are any.
                sAnalytics(5) = FormatNumber(myRiskFree * 100, 4) & "%"
                sAnalytics(6) = FormatNumber(myDivYld * 100, 4) & "%"
                'difference in days

                strMaturity = myToString(mtrxSecurity(.secRow, 9))

                ' Both the maturity and the server time must parse with serverCultureInfo.
                ' Otherwise the function returns before any pricing.
                If myIsDate(strMaturity, serverCultureInfo) And _
                myIsDate(strServerTime, serverCultureInfo) Then
                    ' Math.Abs makes the count unsigned whatever the argument order. A maturity 90
                    ' days after the server time gives -90, which is stored as 90. Expiry is
                    ' decided separately below.
                    myDayDiff = DateDiff(DateInterval.Day, myCDate(strMaturity, serverCultureInfo), _
                    myCDate(strServerTime, serverCultureInfo), FirstDayOfWeek.Sunday)
                    myDayDiff = Math.Abs(myDayDiff)
                Else
                    'do nothing
                    showAnalytics = sAnalytics
                    Exit Function
                End If

                ' A maturity before the server time replaces slot 0 with "expired" and skips the
                ' pricing. A maturity on the server date itself continues, with myDayDiff equal to
                ' 0.
                If myIsDate(strMaturity, serverCultureInfo) AndAlso myIsDate(strMaturity, serverCultureInfo) AndAlso myCDate(strMaturity, serverCultureInfo) < myCDate(strServerTime, serverCultureInfo) Then
                    sAnalytics(0) = "expired"
                    showAnalytics = sAnalytics
                    Exit Function
                End If

                ' Each basis does three things. It grows the underlying at the risk-free rate less
                ' the dividend yield to get myFwd. It discounts the future by the same factor to
                ' get myImpliedUL. It inverts that growth from the observed ratio fLast/fULast to get
                ' myAnnualizedRet. An unmatched basis leaves all four values at 0, so slots 7 to 10
                ' show zero.
                Select Case strBasis
                    Case "Actual/360"
                        ' Simple interest. With fULast 1.25, rates 0.05 and 0.03 and 90 days: 1.25
                        ' * (1 + 0.02 * 90 / 360) = 1.25625.
                        myFwd = fULast * (1 + (myRiskFree - myDivYld) * myDayDiff / 360)
                        myImpliedUL = fLast / (1 + (myRiskFree - myDivYld) * myDayDiff / 360)
                        ' Guards the divisions. With zero days or no underlying price, the implied
                        ' return and implied rates stay 0.
                        If fULast > 0 And myDayDiff > 0 Then
                            ' Example: fLast 1.26, fULast 1.25 and 90 days give (1.008 - 1) * 4 =
                            ' 0.032. The implied risk-free rate is then 0.032 + 0.03 = 0.062, and the
                            ' implied foreign rate 0.05 - 0.032 = 0.018.
                            myAnnualizedRet = ((fLast / fULast) - 1) * (360 / myDayDiff)
                            myImpliedRiskFree = myAnnualizedRet + myDivYld
                            myImpliedForeignRate = myRiskFree - myAnnualizedRet
                        End If
                    Case "Actual/365"
                        myFwd = fULast * (1 + (myRiskFree - myDivYld) * myDayDiff / 365)
                        myImpliedUL = fLast / (1 + (myRiskFree - myDivYld) * myDayDiff / 365)
                        If fULast > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = ((fLast / fULast) - 1) * (365 / myDayDiff)
                            myImpliedRiskFree = myAnnualizedRet + myDivYld
                            myImpliedForeignRate = myRiskFree - myAnnualizedRet
                        End If
                    Case "Daily"
                        ' The growth factor must be positive before a fractional power is taken.
                        ' Otherwise myFwd and myImpliedUL stay 0.
                        If (1 + (myRiskFree - myDivYld) / 365) > 0 Then
                            myFwd = fULast * (1 + (myRiskFree - myDivYld) / 365) ^ myDayDiff
                            myImpliedUL = fLast / (1 + (myRiskFree - myDivYld) / 365) ^ myDayDiff
                        End If
                        If fLast > 0 And fULast > 0 And myDayDiff > 0 Then
                            ' Undoes the daily compounding. A ratio of 1.008 over 90 days gives
                            ' 1.008^(1/90), about 1.0000885, so the annualised rate is about
                            ' 0.0000885 * 365, roughly 0.0323.
                            myAnnualizedRet = fLast / fULast
                            myAnnualizedRet = myAnnualizedRet ^ (1 / myDayDiff)
                            myAnnualizedRet = (myAnnualizedRet - 1) * 365
                            myImpliedRiskFree = myAnnualizedRet + myDivYld
                            myImpliedForeignRate = myRiskFree - myAnnualizedRet
                        End If
                    Case "Weekly"
                        If (1 + (myRiskFree - myDivYld) / 52) > 0 Then
                            ' Same pattern, with the day count turned into a number of 7-day
                            ' periods and the rate split over 52 periods.
                            myFwd = fULast * (1 + (myRiskFree - myDivYld) / 52) ^ (myDayDiff / 7)
                            myImpliedUL = fLast / (1 + (myRiskFree - myDivYld) / 52) ^ (myDayDiff / 7)
                        End If
                        If fLast > 0 And fULast > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = fLast / fULast
                            ' The exponent 7 / myDayDiff is the reciprocal of the myDayDiff / 7
                            ' used for myFwd, so this recovers the per-period growth.
                            myAnnualizedRet = myAnnualizedRet ^ (7 / myDayDiff)
                            myAnnualizedRet = (myAnnualizedRet - 1) * 52
                            myImpliedRiskFree = myAnnualizedRet + myDivYld
                            myImpliedForeignRate = myRiskFree - myAnnualizedRet
                        End If
                    Case "Monthly"
                        If (1 + (myRiskFree - myDivYld) / 12) > 0 Then
                            ' Same pattern, with a period length of 30.41667 days and the rate
                            ' split over 12 periods.
                            myFwd = fULast * (1 + (myRiskFree - myDivYld) / 12) ^ (myDayDiff / 30.41667)
                            myImpliedUL = fLast / (1 + (myRiskFree - myDivYld) / 12) ^ (myDayDiff / 30.41667)
                        End If
                        If fLast > 0 And fULast > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = fLast / fULast
                            ' The exponent is the reciprocal of the one in myFwd. The per-period
                            ' excess is then scaled by 12.
                            myAnnualizedRet = myAnnualizedRet ^ (30.41667 / myDayDiff)
                            myAnnualizedRet = (myAnnualizedRet - 1) * 12
                            myImpliedRiskFree = myAnnualizedRet + myDivYld
                            myImpliedForeignRate = myRiskFree - myAnnualizedRet
                        End If
                    Case "Quarterly"
                        If (1 + (myRiskFree - myDivYld) / 4) > 0 Then
                            ' Same pattern, with a period length of 91.25 days and the rate split
                            ' over 4 periods.
                            myFwd = fULast * (1 + (myRiskFree - myDivYld) / 4) ^ (myDayDiff / 91.25)
                            myImpliedUL = fLast / (1 + (myRiskFree - myDivYld) / 4) ^ (myDayDiff / 91.25)
                        End If
                        If fLast > 0 And fULast > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = fLast / fULast
                            ' The exponent is the reciprocal of the one in myFwd. The per-period
                            ' excess is then scaled by 4.
                            myAnnualizedRet = myAnnualizedRet ^ (91.25 / myDayDiff)
                            myAnnualizedRet = (myAnnualizedRet - 1) * 4
                            myImpliedRiskFree = myAnnualizedRet + myDivYld
                            myImpliedForeignRate = myRiskFree - myAnnualizedRet
                        End If
                    Case "Annual"
                        If (1 + (myRiskFree - myDivYld)) > 0 Then
                            ' One compounding period per 365 days, with the whole rate applied in
                            ' each period.
                            myFwd = fULast * (1 + (myRiskFree - myDivYld)) ^ (myDayDiff / 365)
                            myImpliedUL = fLast / (1 + (myRiskFree - myDivYld)) ^ (myDayDiff / 365)
                        End If
                        If fLast > 0 And fULast > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = fLast / fULast
                            myAnnualizedRet = myAnnualizedRet ^ (365 / myDayDiff)
                            ' No multiplier is needed because the period and the rate both span a
                            ' single year.
                            myAnnualizedRet = myAnnualizedRet - 1
                            myImpliedRiskFree = myAnnualizedRet + myDivYld
                            myImpliedForeignRate = myRiskFree - myAnnualizedRet
                        End If
                    Case "Continuous"
                        ' Exponential growth. With 1.25, a 0.02 spread and 90 days: 1.25 *
                        ' exp(0.0049315), about 1.25618.
                        myFwd = fULast * Math.Exp((myRiskFree - myDivYld) * myDayDiff / 365)
                        myImpliedUL = fLast / Math.Exp((myRiskFree - myDivYld) * myDayDiff / 365)
                        If fLast > 0 And fULast > 0 And myDayDiff > 0 Then
                            ' With a ratio of 1.008 over 90 days: ln(1.008), about 0.007968, times
                            ' 365 / 90 gives about 0.0323.
                            myAnnualizedRet = Math.Log(fLast / fULast) * (365 / myDayDiff)
                            myImpliedRiskFree = myAnnualizedRet + myDivYld
                            myImpliedForeignRate = myRiskFree - myAnnualizedRet
                        End If
                End Select
                ' Four decimals with a leading digit and group separators. Slots 9 and 10 are
                ' shown as percentages.
                sAnalytics(7) = FormatNumber(myFwd, 4, TriState.True, TriState.False, TriState.True)
                sAnalytics(8) = FormatNumber(myImpliedUL, 4, TriState.True, TriState.False, TriState.True)
                sAnalytics(9) = FormatNumber(myImpliedRiskFree * 100, 4, TriState.True, TriState.False, TriState.True) & "%"
                sAnalytics(10) = FormatNumber(myImpliedForeignRate * 100, 4, TriState.True, TriState.False, TriState.True) & "%"
            End If
        End With
        showAnalytics = sAnalytics
    End Function
End Class

''' <summary>
''' Currency option over the equity option base. Only the price inversion and the override fields
''' change.
''' </summary>
Public Class clsTraderCurrencyOption
    Inherits clsTraderEquityOptionBase

    ''' <summary>
    ''' Inversion happens here when column 2 differs from strCurName, which is the opposite test to
    ''' clsTraderCurrencyFuture. A base price of 0.8 under a different name becomes 1.25 before the
    ''' divider is applied.
    ''' </summary>
    Public Overrides Function getUnderlyingPrice(ByVal iULast As Integer, ByVal colLast As Integer, ByVal tkrRow As Integer, ByVal strCurName As String) As Single
        Dim fUnderlyingPrice As Single = MyBase.getUnderlyingPrice(iULast, colLast, tkrRow, strCurName)
        If CStr(mtrxTickers(iULast, 2)) <> strCurName Then
            If fUnderlyingPrice > 0 Then
                fUnderlyingPrice = 1 / fUnderlyingPrice
            End If
        End If

        'Added to fix divider (29 may 2006)
        fUnderlyingPrice = fUnderlyingPrice * getQuoteDivider(tkrRow)

        getUnderlyingPrice = fUnderlyingPrice
    End Function

    ''' <summary>
    ''' Four override fields, with volatility added. The result depends only on strField.
    ''' </summary>
    Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        'For Currency Option = override previous supporting fields
        Select Case strField
            Case "Volatility"
                Return True
            Case "RiskFreeRate"
                Return True
            Case "ForeignRate"
                Return True
            Case "DivYield"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' ForeignRate and DivYield are both read into myDivYld, with DivYield read last here. The
    ''' future's class uses the opposite order.
    ''' </summary>
    Public Overrides Sub overrideSupport()
        'override option VOLATILITY
        'override RISK FREE
        If securities(myName) Then
            With DirectCast(securities.item(myName), clsTraderSecurity)
                .getSupportItem("Volatility", myVol)
                .getSupportItem("RiskFreeRate", myRiskFree)

                .getSupportItem("ForeignRate", myDivYld)
                .getSupportItem("DivYield", myDivYld)
            End With
        End If
    End Sub
End Class

''' <summary>
''' Commodity spot with no overrides or models. Both queries return False and overrideSupport does
''' nothing, so the inherited values are left unchanged.
''' </summary>
Public Class clsTraderCommodity
    Inherits clsTraderStock

    Public Overrides Sub overrideSupport()
    End Sub
    Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        Return False
    End Function

    Public Overrides Function isSupportModel(ByVal strSecName As String, ByVal strModel As String) As Boolean
        Return False
    End Function

End Class

''' <summary>
''' Commodity future analytics. Storage cost is added to the growth rate, and the class can fall
''' back to another contract when the underlying named in the data is not registered.
''' </summary>
Public Class clsTraderCommodityFuture
    Inherits clsTraderEquityFuture
    ''' <summary>
    ''' Key used when column 7's underlying is not registered in securities. An empty string turns
    ''' this fallback off.
    ''' </summary>
    Public shortestMaturity As String
    ''' <summary>
    ''' Storage cost rate. It is loaded from column 14, may be replaced by overrideSupport, and is
    ''' added to the growth rate in every basis.
    ''' </summary>
    Private myStorageCost As Single

    ''' <summary>
    ''' Fills twelve slots: 0 name, 1 basis, 2 last, 3 underlying, 4 to 6 rates, 7 forward, 8 implied
    ''' underlying, 9 implied risk-free rate, 10 implied convenience yield and 11 implied storage cost. Unlike the currency future, the last price
    ''' is not scaled by a divider, and prices show two decimals.
    ''' </summary>
    Public Overrides Function showAnalytics() As String()
        Dim mySecClass As clsTraderSecurity
        Dim sAnalytics(11) As String
        Dim myDayDiff As Single

        sAnalytics(0) = myName
        If Not securities(myName) Then
            showAnalytics = sAnalytics
            Exit Function
        End If
        mySecClass = DirectCast(securities.item(myName), clsTraderSecurity)

#If DEBUG Then
                ' In debug builds, boolHideLast is cleared before the showLast calls below.
                boolHideLast = False
#End If

        With mySecClass
            Dim fLast As Single
            If .MMTickerRow > 0 Then
                ' Raw last price from the market data, with no divider applied.
                fLast = myToSingle(mtrxMktData(.MMTickerRow, colLast))
                sAnalytics(2) = showLast(FormatNumber(fLast, 2, TriState.True, TriState.False, TriState.True))
            Else
                'do nothing
                showAnalytics = sAnalytics
                Exit Function
            End If

            If .secRow > 0 Then
                Dim strBasis As String
                strBasis = myToString(mtrxSecurity(.secRow, 12))
                sAnalytics(1) = strBasis

                Dim strSecKeyName As String
                strSecKeyName = myToString(mtrxSecurity(.secRow, 7))
#If DEBUG Then
                strSecKeyName = "hnone"
#End If

                Dim iUnderLastRow As Integer
                ' The underlying is chosen in this order: the key from column 7 if registered,
                ' then shortestMaturity if it is non-empty, otherwise exit. Either source must
                ' have a positive ticker row.
                If securities(strSecKeyName) Then
                    iUnderLastRow = DirectCast(securities.item(strSecKeyName), clsTraderSecurity).MMTickerRow
                    If iUnderLastRow <= 0 Then
                        showAnalytics = sAnalytics
                        Exit Function
                    End If
                ElseIf shortestMaturity <> "" Then
                    iUnderLastRow = DirectCast(securities.item(shortestMaturity), clsTraderSecurity).MMTickerRow
                    If iUnderLastRow <= 0 Then
                        showAnalytics = sAnalytics
                        Exit Function
                    End If
                Else
                    'do nothing
                    showAnalytics = sAnalytics
                    Exit Function
                End If
                ' Row 0 and an empty name are passed to the inherited getUnderlyingPrice, which
                ' this class does not override.
                Dim fUnderlyingPrice As Single = getUnderlyingPrice(iUnderLastRow, colLast, 0, "")

                sAnalytics(3) = showLast(FormatNumber(fUnderlyingPrice, 2, TriState.True, TriState.False, TriState.True))
                ' Rates come from columns 10, 11 and 14 of the security row before overrideSupport
                ' may replace them.
                myRiskFree = myToSingle(mtrxSecurity(.secRow, 10))
                myDivYld = myToSingle(mtrxSecurity(.secRow, 11))
                myStorageCost = myToSingle(mtrxSecurity(.secRow, 14))

                'override! check for non-market values
                Call overrideSupport()

                sAnalytics(4) = FormatNumber(myRiskFree * 100, 4) & "%"
                sAnalytics(5) = FormatNumber(myDivYld * 100, 4) & "%"
                sAnalytics(6) = FormatNumber(myStorageCost * 100, 4) & "%"

                'difference in days
                strMaturity = myToString(mtrxSecurity(.secRow, 9))
                Dim myMaturity As Date

                ' Both dates must parse with serverCultureInfo. The day count is then made
                ' unsigned, as in the currency future.
                If myIsDate(strMaturity, serverCultureInfo) And myIsDate(strServerTime, serverCultureInfo) Then
                    myMaturity = myCDate(strMaturity, serverCultureInfo)
                    myDayDiff = DateDiff(DateInterval.Day, myCDate(strMaturity, serverCultureInfo), myCDate(strServerTime, serverCultureInfo), FirstDayOfWeek.Sunday)
                    myDayDiff = Math.Abs(myDayDiff)
                Else
                    'do nothing
                    showAnalytics = sAnalytics
                    Exit Function
                End If

                ' An expired contract returns without marking slot 0, unlike the currency future.
                ' A maturity on the same day continues with myDayDiff equal to 0.
                If myMaturity < myCDate(strServerTime, serverCultureInfo) Then
                    showAnalytics = sAnalytics
                    Exit Function
                End If

                Dim myFwd As Single
                Dim myImpliedUL As Single
                Dim myImpliedStorage As Single
                Dim myImpliedRiskFree As Single
                Dim myAnnualizedRet As Single
                Dim myImpliedConvYield As Single

                ' The growth rate here is the risk-free rate plus storage less the yield. myAnnualizedRet
                ' is the rate implied by fLast/fUnderlyingPrice. An unmatched basis returns
                ' before slots 7 to 11 are written.
                Select Case strBasis
                    Case "Actual/360"
                        ' Example: underlying 50, risk-free 0.05, storage 0.01, yield 0.02 and 180
                        ' days give 50 * (1 + 0.04 * 180 / 360) = 51.
                        myFwd = fUnderlyingPrice *
                        (1 + (myRiskFree + myStorageCost - myDivYld) * _
                        myDayDiff / 360)

                        ' myImpliedUL is computed only when the simple-interest divisor is non-zero.
                        ' Otherwise it stays 0.
                        If (1 + (myRiskFree + myStorageCost - myDivYld) * myDayDiff / 360) <> 0 Then myImpliedUL = fLast / _
                        (1 + (myRiskFree + myStorageCost - myDivYld) * _
                        myDayDiff / 360)

                        ' With fLast 51, fUnderlyingPrice 50 and 180 days: (1.02 - 1) * 2 =
                        ' 0.04. With zero days or no underlying price, myAnnualizedRet stays 0.
                        If fUnderlyingPrice > 0 And myDayDiff > 0 Then myAnnualizedRet = ((fLast / fUnderlyingPrice) - 1) * (360 / myDayDiff)
                    Case "Actual/365"
                        myFwd = fUnderlyingPrice * (1 + (myRiskFree + myStorageCost - myDivYld) * myDayDiff / 365)

                        If (1 + (myRiskFree + myStorageCost - myDivYld) * myDayDiff / 365) <> 0 Then myImpliedUL = fLast / (1 + (myRiskFree + myStorageCost - myDivYld) * myDayDiff / 365)

                        If fUnderlyingPrice > 0 And myDayDiff > 0 Then myAnnualizedRet = ((fLast / fUnderlyingPrice) - 1) * (365 / myDayDiff)
                    Case "Daily"
                        ' myFwd and myImpliedUL are set only when 1 + (risk-free - yield) / 365 is
                        ' positive. Otherwise both stay 0.
                        If (1 + (myRiskFree - myDivYld) / 365) > 0 Then
                            myFwd = fUnderlyingPrice * (1 + (myRiskFree + myStorageCost - myDivYld) / 365) ^ myDayDiff
                            myImpliedUL = fLast / (1 + (myRiskFree + myStorageCost - myDivYld) / 365) ^ myDayDiff
                        End If
                        If fLast > 0 And fUnderlyingPrice > 0 And myDayDiff > 0 Then
                            ' Inverts daily compounding from the price ratio, then annualises over
                            ' 365 days.
                            myAnnualizedRet = fLast / fUnderlyingPrice
                            myAnnualizedRet = myAnnualizedRet ^ (1 / myDayDiff)
                            myAnnualizedRet = (myAnnualizedRet - 1) * 365
                        End If
                    Case "Weekly"
                        If (1 + (myRiskFree - myDivYld) / 52) > 0 Then
                            myFwd = fUnderlyingPrice * (1 + (myRiskFree + myStorageCost - myDivYld) / 52) ^ (myDayDiff / 7)
                            myImpliedUL = fLast / (1 + (myRiskFree + myStorageCost - myDivYld) / 52) ^ (myDayDiff / 7)
                        End If
                        If fLast > 0 And fUnderlyingPrice > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = fLast / fUnderlyingPrice
                            ' The exponent is the reciprocal of the myDayDiff / 7 used for myFwd.
                            myAnnualizedRet = myAnnualizedRet ^ (7 / myDayDiff)
                            myAnnualizedRet = (myAnnualizedRet - 1) * 52
                        End If
                    Case "Monthly"
                        If (1 + (myRiskFree - myDivYld) / 12) > 0 Then
                            myFwd = fUnderlyingPrice * (1 + (myRiskFree + myStorageCost - myDivYld) / 12) ^ (myDayDiff / 30.41667)
                            myImpliedUL = fLast / (1 + (myRiskFree + myStorageCost - myDivYld) / 12) ^ (myDayDiff / 30.41667)
                        End If
                        If fLast > 0 And fUnderlyingPrice > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = fLast / fUnderlyingPrice
                            ' The exponent is the reciprocal of the myDayDiff / 30.41667 used for
                            ' myFwd. The per-period excess is then scaled by 12.
                            myAnnualizedRet = myAnnualizedRet ^ (30.41667 / myDayDiff)
                            myAnnualizedRet = (myAnnualizedRet - 1) * 12
                        End If
                    Case "Quarterly"
                        If (1 + (myRiskFree - myDivYld) / 4) > 0 Then
                            myFwd = fUnderlyingPrice * (1 + (myRiskFree + myStorageCost - myDivYld) / 4) ^ (myDayDiff / 91.25)
                            myImpliedUL = fLast / (1 + (myRiskFree + myStorageCost - myDivYld) / 4) ^ (myDayDiff / 91.25)
                        End If
                        If fLast > 0 And fUnderlyingPrice > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = fLast / fUnderlyingPrice
                            ' The exponent is the reciprocal of the myDayDiff / 91.25 used for
                            ' myFwd. The per-period excess is then scaled by 4.
                            myAnnualizedRet = myAnnualizedRet ^ (91.25 / myDayDiff)
                            myAnnualizedRet = (myAnnualizedRet - 1) * 4
                        End If
                    Case "Annual"
                        If (1 + (myRiskFree - myDivYld)) > 0 Then
                            myFwd = fUnderlyingPrice * (1 + (myRiskFree + myStorageCost - myDivYld)) ^ (myDayDiff / 365)
                            myImpliedUL = fLast / (1 + (myRiskFree + myStorageCost - myDivYld)) ^ (myDayDiff / 365)
                        End If
                        If fLast > 0 And fUnderlyingPrice > 0 And myDayDiff > 0 Then
                            myAnnualizedRet = fLast / fUnderlyingPrice
                            ' A single period per 365 days, so the excess over 1 is already the
                            ' rate.
                            myAnnualizedRet = myAnnualizedRet ^ (365 / myDayDiff)
                            myAnnualizedRet = myAnnualizedRet - 1
                        End If
                    Case "Continuous"
                        myFwd = fUnderlyingPrice * Math.Exp((myRiskFree + myStorageCost - myDivYld) * myDayDiff / 365)
                        myImpliedUL = fLast / Math.Exp((myRiskFree + myStorageCost - myDivYld) * myDayDiff / 365)
                        ' With a ratio of 51/50 over 180 days: ln(1.02), about 0.019803, times 365
                        ' / 180 gives about 0.0402.
                        If fLast > 0 And fUnderlyingPrice > 0 And myDayDiff > 0 Then myAnnualizedRet = Math.Log(fLast / fUnderlyingPrice) * (365 / myDayDiff)
                    Case Else
                        showAnalytics = sAnalytics
                        Exit Function
                End Select
                ' All three values are built from myAnnualizedRet and the rates. With myAnnualizedRet
                ' 0.04, yield 0.02, storage 0.01 and risk-free 0.05, the implied risk-free rate is 0.05,
                ' the implied convenience yield 0.02 and the implied storage cost 0.01. When
                ' myAnnualizedRet stays 0, they still come out non-zero from the rates alone.
                myImpliedRiskFree = myAnnualizedRet + myDivYld - myStorageCost
                myImpliedConvYield = myRiskFree + myStorageCost - myAnnualizedRet
                myImpliedStorage = myAnnualizedRet + myDivYld - myRiskFree

                ' The forward and implied underlying are shown with two decimals. The three rates in slots 9 to 11 are
                ' shown as percentages with four decimals.
                sAnalytics(7) = FormatNumber(myFwd, 2, TriState.True, TriState.False, TriState.True)
                sAnalytics(8) = FormatNumber(myImpliedUL, 2, TriState.True, TriState.False, TriState.True)
                sAnalytics(9) = FormatNumber(myImpliedRiskFree * 100, 4, TriState.True, TriState.False, TriState.True) & "%"
                sAnalytics(10) = FormatNumber(myImpliedConvYield * 100, 4, TriState.True, TriState.False, TriState.True) & "%"
                sAnalytics(11) = FormatNumber(myImpliedStorage * 100, 4, TriState.True, TriState.False, TriState.True) & "%"

            End If
        End With
        showAnalytics = sAnalytics
    End Function

    ''' <summary>
    ''' The answer depends only on strField. ConvYield is the name under which the yield field can
    ''' be overridden.
    ''' </summary>
    Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        'override supporting fields
        Select Case strField
            Case "RiskFreeRate"
                Return True
            Case "StorageCost"
                Return True
            Case "ConvYield"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' ConvYield is read into myDivYld, so slot 5 and every formula use the overridden yield when
    ''' getSupportItem supplies one.
    ''' </summary>
    Public Overrides Sub overrideSupport()
        If securities(myName) Then
            With DirectCast(securities.item(myName), clsTraderSecurity)
                .getSupportItem("RiskFreeRate", myRiskFree)
                .getSupportItem("StorageCost", myStorageCost)
                .getSupportItem("ConvYield", myDivYld)
            End With
        End If
    End Sub
End Class

''' <summary>
''' Commodity option. Storage cost reduces the dividend yield, both in the market data and in
''' overrides.
''' </summary>
Public Class clsTraderCommodityOption
    Inherits clsTraderEquityOptionBase
    Private myStorageCost As Single

    ''' <summary>
    ''' Returns the base yield minus column 21 of the same security row. For example, 0.04 less 0.01
    ''' gives 0.03.
    ''' </summary>
    Public Overrides Function getDivYield(ByVal secRow As Object) As Single
        Dim fDividend As Single = MyBase.getDivYield(secRow)
        fDividend = fDividend - myToSingle(mtrxSecurity(CInt(secRow), 21))
        getDivYield = fDividend
    End Function

    ''' <summary>
    ''' Four override fields. The result depends only on strField.
    ''' </summary>
    Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        'For Commodity Option = override previous spprting fields
        Select Case strField
            Case "Volatility"
                Return True
            Case "RiskFreeRate"
                Return True
            Case "ConvYield"
                Return True
            Case "StorageCost"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Reads the overrides and then nets the yield. The subtraction assumes both reads have already
    ''' run, so the order of the lines matters.
    ''' </summary>
    Public Overrides Sub overrideSupport()
        If securities(myName) Then
            With DirectCast(securities.item(myName), clsTraderSecurity)
                .getSupportItem("Volatility", myVol)
                .getSupportItem("RiskFreeRate", myRiskFree)
                .getSupportItem("ConvYield", myDivYld)
                .getSupportItem("StorageCost", myStorageCost)
                ' Runs whenever the name is registered, on whatever myDivYld and myStorageCost
                ' hold after the reads. For example, 0.04 and 0.01 leave 0.03.
                myDivYld = myDivYld - myStorageCost
            End With
        End If
    End Sub

End Class
