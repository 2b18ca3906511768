''' <summary>
''' Bond and Treasury-bill position: setSecurityParameters builds the cash-flow schedule from a
''' security row, and showAnalytics rebuilds it and then prices it through getPrice, bondYTM, bondPV
''' and durationConvexity.
''' </summary>
Public Class clsTraderBond
    Inherits clsTraderStock

    Private strMat As String 'maturity
    Private coupon As Single
    Private coupFreq As Integer
    Private faceValue As Single
    Private tickSize As Integer
    Private myType As String

    ''' <summary>
    ''' dateFlows, timeFlows and cashFlows run in parallel and are 1-based; index 0 is allocated by
    ''' ReDim but never filled, and nFlows is the last valid index.
    ''' </summary>
    Private nFlows As Integer
    Private dateFlows() As Date
    Private timeFlows() As Single
    Private cashFlows() As Single
    Private prevCoupon As String
    Private nextCoupon As String

    ''' <summary>
    ''' These public results are overwritten on each showAnalytics call; the dollar values are in
    ''' the same units as the price passed in.
    ''' </summary>
    Public duration As Single
    Public convexity As Single
    Public YTM As Single
    Public dollarDuration As Single
    Public dollarConvexity As Single

    Private cBondPrice As clsBondPriceQuote = New clsBondPriceQuote()

    ''' <summary>
    ''' Returns 0 when the security is not in the collection or has no market-data row; otherwise
    ''' the raw market value and contract size are converted by clsBondPriceQuote.
    ''' </summary>
    Public Overrides Function getPrice(ByVal cMktDataCol As Integer) As Single
        Dim xPrice As Single
        Dim contractSize As Single

        If securities(myName) Then
            With CType(securities.item(myName), clsTraderSecurity)
                If .MMTickerRow > 0 Then
                    xPrice = myToSingle(mtrxMktData(.MMTickerRow, cMktDataCol))

                    contractSize = getContractSize(.MMTickerRow)

                    Return cBondPrice.bondPrice(xPrice, contractSize, .secRow, mtrxSecurity)
                End If
            End With
        End If

        Return 0
    End Function

    Public Overrides Sub setSecurityParameters(ByVal exlRow As Integer)
        myType = myToString(mtrxSecurity(exlRow, 11)).ToLower

        strMat = myToString(mtrxSecurity(exlRow, 12)) 'maturity

        prevCoupon = myToString(mtrxSecurity(exlRow, 17))
        nextCoupon = myToString(mtrxSecurity(exlRow, 18))

        ' tickSize is read here but not used by any code in this class.
        tickSize = myToInteger(mtrxSecurity(exlRow, 16))
        coupon = myToSingle(mtrxSecurity(exlRow, 13))
        coupFreq = myToInteger(mtrxSecurity(exlRow, 14))
        ' A missing, zero or negative frequency falls back to 2 payments a year.
        If coupFreq <= 0 Then coupFreq = 2

        faceValue = myToSingle(mtrxSecurity(exlRow, 15))

        Dim strDate As String
        Dim j As Integer
        ' Any type other than tbill or bond leaves nFlows and the arrays as they were before this
        ' call.
        Select Case myType
            Case "TBill".ToLower
                nFlows = 1
                ReDim dateFlows(nFlows)
                ReDim cashFlows(nFlows)
                ReDim timeFlows(nFlows)
                cashFlows(1) = faceValue
                dateFlows(1) = myCDate(strMat, serverCultureInfo)
                ' Times are in years, counted as days from the current server time divided by 365,
                ' so past dates give negative times.
                timeFlows(1) = DateDiff(DateInterval.Day, myCDate(strServerTime, serverCultureInfo), dateFlows(1)) / 365

            Case "Bond".ToLower
                strDate = myCDate(nextCoupon, serverCultureInfo).ToString
                ' This counts coupon dates from nextCoupon to maturity, inclusive; for example,
                ' with coupFreq 2 and maturity 18 months after nextCoupon, it steps +6, +12, +18
                ' and stops at +24, giving nFlows = 4.
                nFlows = 1
                Do
                    strDate = DateAdd("m", 12 / coupFreq, strDate)
                    If DateValue(strDate) > DateValue(myCDate(strMat, serverCultureInfo)) Then Exit Do
                    nFlows = nFlows + 1
                Loop
                ReDim dateFlows(nFlows)
                ReDim cashFlows(nFlows)
                ReDim timeFlows(nFlows)
                dateFlows(1) = myCDate(nextCoupon, serverCultureInfo)
                ' Every coupon is coupon * faceValue / coupFreq; for example, 0.05 * 100 / 2 =
                ' 2.5, and the last flow adds the face value to give 102.5.
                cashFlows(1) = coupon * faceValue / coupFreq
                timeFlows(1) = DateDiff(DateInterval.Day, myCDate(strServerTime, serverCultureInfo), dateFlows(1)) / 365
                If nFlows = 1 Then
                    cashFlows(1) = cashFlows(1) + faceValue
                Else
                    For j = 2 To nFlows
                        dateFlows(j) = DateAdd(DateInterval.Month, (j - 1) * 12 / coupFreq, dateFlows(1))
                        cashFlows(j) = cashFlows(j - 1)
                        ' Each time adds the actual day gap from the previous date, so uneven
                        ' month lengths carry into the schedule.
                        timeFlows(j) = timeFlows(j - 1) + _
                            DateDiff(DateInterval.Day, dateFlows(j - 1), dateFlows(j)) / 365
                    Next
                    cashFlows(nFlows) = cashFlows(nFlows) + faceValue
                End If
        End Select
    End Sub

    Public Function showAnalytics() As String()
        Dim Output(8) As String
        Output(0) = myName
        If Not securities(myName) Then
            Return Output
        End If

        With CType(securities.item(myName), clsTraderSecurity)
            ' Parameters are reloaded on every call so that times to each flow track the current
            ' server time.
            setSecurityParameters(.secRow)
            If nFlows = 0 Then
                Return Output
            End If

            ' A next coupon or maturity already in the past returns only the name and nothing
            ' else.
            If timeFlows(1) < 0 Then Return Output

            ' Output slots: 0 name, 1 price, 2 quantity, 3 YTM in percent, 4 duration, 5
            ' convexity, 6 dollar duration, 7 dollar convexity, 8 quote.
            Output(2) = FormatNumber(getQty, 2)
            If .MMTickerRow > 0 Then
                Dim xPrice As Single = getPrice(colLast)

                Dim xQuote As Single = getQuote(colLast)

                Output(1) = FormatNumber(xPrice, 4, True, True, True)

                'compute YTM, given price:
                YTM = bondYTM(xPrice)
                ' The -999 sentinel from bondYTM fails this test and shows N/A.
                If YTM > 0 Then
                    Output(3) = FormatNumber(YTM * (100), 4, True, True, True)

                    'format duration, convexity, dollarduration and dollar convexity.
                    durationConvexity(xPrice)
                    Output(4) = FormatNumber(duration, 4, True, True, True)
                    Output(5) = FormatNumber(convexity, 4, True, True, True)
                    Output(6) = FormatNumber(dollarDuration, 4, True, True, True)
                    Output(7) = FormatNumber(dollarConvexity, 4, True, True, True)
                Else
                    Output(3) = "N/A"
                    Output(4) = "N/A"
                    Output(5) = "N/A"
                    Output(6) = "N/A"
                    Output(7) = "N/A"
                End If

                Output(8) = FormatNumber(xQuote, 4, True, True, True)
            End If
        End With

        Return Output
    End Function

    ''' <summary>
    ''' Bisection on the continuously compounded yield between 0.000001 and 0.9999; because bondPV
    ''' falls as yield rises, a root exists only if the price lies between the two end values.
    ''' </summary>
    Private Function bondYTM(ByVal xPrice As Single) As Double
        Dim i As Integer
        Dim a As Double, x As Double

        Const TOL As Double = 0.000001
        Const MAXITER As Integer = 25

        Dim fOld As Double
        Dim fNew As Double

        Dim xOld As Double
        Dim xNew As Double

        xOld = TOL
        fOld = bondPV(xOld) - xPrice
        xNew = 0.9999
        fNew = bondPV(xNew) - xPrice

        'check that xPrice is in the range of closed interval between [xOld, xNew]
        'otherwise, set yield to be -999.
        If fOld * fNew > 0 Then Return -999

        ' Each pass halves the bracket, so 25 passes narrow it to about 3e-8; if the tolerance is
        ' never met, the last midpoint is returned.
        For i = 1 To MAXITER
            x = 0.5 * (xOld + xNew)
            a = bondPV(x) - xPrice
            If Math.Abs(a) < TOL Then Return x

            If fOld * a > 0 Then
                fOld = a
                xOld = x
            Else
                fNew = a
                xNew = x
            End If
        Next

        Return x
    End Function

    ''' <summary>
    ''' Sums each cash flow discounted by exp(-yld * t), with t in years from timeFlows.
    ''' </summary>
    Private Function bondPV(ByVal yld As Double) As Double
        Dim j As Integer

        bondPV = 0
        For j = 1 To nFlows
            bondPV = bondPV + cashFlows(j) * Math.Exp(-yld * timeFlows(j))
        Next
    End Function

    ''' <summary>
    ''' The bond branch reads the YTM field, so bondYTM must run first.
    ''' </summary>
    Private Sub durationConvexity(ByVal xPrice As Single)
        Dim j As Integer
        Dim c As Single

        duration = 0
        convexity = 0

        If myType = "TBill".ToLower Then
            ' A single payment under continuous compounding has duration equal to its time t and
            ' convexity t squared.
            duration = timeFlows(nFlows)
            convexity = timeFlows(nFlows) * timeFlows(nFlows)

            dollarDuration = duration * xPrice
            dollarConvexity = convexity * xPrice

        ElseIf myType = "Bond".ToLower Then
            If YTM < 0 Then Exit Sub

            dollarDuration = 0
            dollarConvexity = 0
            For j = 1 To nFlows
                ' c is the time-weighted discounted flow; the sums of c and of c * t give the
                ' dollar values, and dividing them by the price gives duration and convexity.
                c = timeFlows(j) * cashFlows(j) * Math.Exp(-YTM * timeFlows(j))

                dollarDuration = dollarDuration + c
                dollarConvexity = dollarConvexity + c * timeFlows(j)
            Next

            duration = dollarDuration / xPrice
            convexity = dollarConvexity / xPrice
        End If
    End Sub

    Public Overrides Function isSupportModel(ByVal strSecName As String, ByVal strModel As String) As Boolean
        Return False 'not supported.
    End Function

    Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        Return False 'not supported yet.
    End Function

    Public Overrides Sub overrideSupport()
        'not supported yet.
    End Sub

    Public Overrides Function hasExpired() As Boolean
        ' The 12 passed here matches the column that setSecurityParameters reads as maturity.
        Return checkExpiration(myName, 12) 'years
    End Function
End Class
