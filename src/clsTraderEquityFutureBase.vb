''' <summary>
''' Keeps one futures position's quantity, running term value, margin and gain or loss. Prices come
''' from the shared market-data matrix, scaled by contract size. Contract terms come from the
''' security matrix. setSecurityParameters and showAnalytics turn the risk-free rate minus the
''' dividend yield into a carry factor for the security's rate convention.
''' </summary>
Public Class clsTraderEquityFutureBase
    Implements modRTClient.ISecurityClass

    Friend myName As String
    ''' <summary>
    ''' Contracts held, read from field 1 of the portfolio record; any nonzero value counts as a
    ''' position in hasPosition.
    ''' </summary>
    Friend myQtyPosition As Single
    ''' <summary>
    ''' Running term value from field 2 of the portfolio record; unrealizedGainLoss adds it to the
    ''' marked value of the quantity.
    ''' </summary>
    Friend myFutObligation As Single
    ''' <summary>
    ''' Reported as the whole position value by getPositionValue, so the value shown is the deposit
    ''' rather than quantity times price.
    ''' </summary>
    Friend myMarginDeposit As Single
    ''' <summary>
    ''' Realized gain or loss, read from field 4; gainLoss adds the unrealized part to it.
    ''' </summary>
    Friend myGainLoss As Single
    Friend myInitMargin As Single
    Friend myMarginCalls As Single

    Friend myBuyVWAP As Single
    Friend mySellVWAP As Single
    Friend myBuyVolume As Single
    Friend mySellVolume As Single
    Friend myRiskFree As Single
    Friend myDivYld As Single
    ''' <summary>
    ''' Snapshot of getPositionValue, refreshed only by deletePortfolio and setPortfolio.
    ''' </summary>
    Friend mktValue As Single
    ''' <summary>
    ''' Absolute day count between expiration and server time, set by setSecurityParameters.
    ''' </summary>
    Friend myDays As Integer
    Friend myConvention As String
    ''' <summary>
    ''' Carry growth factor for myDays under myConvention; it keeps its previous value when either
    ''' date fails to parse.
    ''' </summary>
    Friend myMultiplier As Single
    Friend myUnderlying As String
    ''' <summary>
    ''' Contract size, refreshed as a side effect of getPrice and setSecurityParameters.
    ''' </summary>
    Friend mySize As Integer
    Friend strMaturity As String

    ReadOnly Property underlyingAsset() As String
        Get
            underlyingAsset = myUnderlying
        End Get
    End Property

    Property secName() As String Implements modRTClient.ISecurityClass.secName
        Get
            secName = myName
        End Get
        Set(ByVal Value As String)
            myName = Value
        End Set
    End Property

    ReadOnly Property positionValueString() As String
        Get
            ' Two decimals, leading zero, minus sign for negatives and grouped digits, so 1234.5
            ' shows as 1,234.50 under an en-US culture.
            positionValueString = FormatNumber(getPositionValue, 2, TriState.True, TriState.False, TriState.True)
        End Get
    End Property

    Function getPositionValue() As Single Implements modRTClient.ISecurityClass.getPositionValue

        getPositionValue = myMarginDeposit

    End Function

    Function buyVWAP() As Single

        buyVWAP = myBuyVWAP

    End Function

    Function sellVWAP() As Single

        sellVWAP = mySellVWAP

    End Function

    Function buyVolume() As Single

        buyVolume = myBuyVolume

    End Function

    Function sellVolume() As Single

        sellVolume = mySellVolume

    End Function

    Function futObligation() As Single

        futObligation = myFutObligation

    End Function

    Sub deletePortfolio() Implements modRTClient.ISecurityClass.deletePortfolio

        myQtyPosition = 0
        myFutObligation = 0
        myMarginDeposit = 0
        myInitMargin = 0
        myMarginCalls = 0
        myGainLoss = 0
        myBuyVWAP = 0
        mySellVWAP = 0
        myBuyVolume = 0
        mySellVolume = 0
        ' Runs after the deposit is cleared, so the snapshot becomes 0.
        mktValue = getPositionValue

    End Sub

    Sub setPortfolio(ByVal strPortfolio As String) Implements modRTClient.ISecurityClass.setPortfolio
        Dim strP() As String

        '(secName, qty, runningTermValue, marginDepositValue, gainLoss, initMargin, marginCalls)
        strP = Split(strPortfolio, ChrW(31))


        ' Use the open values if they exist in the portfolio dataset
        If UBound(strP) < 15 Then Exit Sub

        ' The quantity is parsed as an integer and then stored in a Single.
        myQtyPosition = myToInteger(strP(1))
        myFutObligation = myToSingle(strP(2))
        myMarginDeposit = myToSingle(strP(3))
        myInitMargin = myToSingle(strP(5))
        myMarginCalls = myToSingle(strP(6))
        myGainLoss = myToSingle(strP(4))

        ' Fields 12 to 15 hold the buy and sell VWAPs and volumes used by totalCost.
        myBuyVWAP = myToSingle(strP(12))
        mySellVWAP = myToSingle(strP(13))
        myBuyVolume = myToSingle(strP(14))
        mySellVolume = myToSingle(strP(15))

        mktValue = getPositionValue

    End Sub

    Overridable Function unrealizedGainLoss() As Single Implements modRTClient.ISecurityClass.unrealizedGainLoss

        ' getPrice returns quote times contract size, or 0 when the ticker is unknown. For
        ' example, with 2 contracts, a column-13 quote of 50, size 100 and a term value of -9800,
        ' the result is 2*5000-9800 = 200. With an unknown ticker, only the term value remains.
        unrealizedGainLoss = myQtyPosition * getPrice(13) + myFutObligation
    End Function


    Function gainLoss() As Single Implements modRTClient.ISecurityClass.gainLoss

        ' Total gain or loss is the stored realized part plus the mark-to-market part.
        gainLoss = myGainLoss + unrealizedGainLoss()

    End Function

    Function realizedGainLoss() As Single Implements modRTClient.ISecurityClass.realizedGainLoss

        realizedGainLoss = myGainLoss

    End Function

    ReadOnly Property multiplier() As Single
        Get
            multiplier = myMultiplier
        End Get
    End Property

    ReadOnly Property convention() As String
        Get
            convention = myConvention
        End Get
    End Property

    Function hasPosition() As Boolean Implements modRTClient.ISecurityClass.hasPosition

        ' The Single converts to True for any nonzero quantity, fractions included; otherwise the
        ' function returns the default False.
        If myQtyPosition Then hasPosition = True

    End Function

    Function getQty() As Single Implements modRTClient.ISecurityClass.getQty

        getQty = myQtyPosition

    End Function

    Function marginDeposit() As Single

        marginDeposit = myMarginDeposit

    End Function

    Overridable Function getPrice(ByVal cMktDataCol As Integer) As Single Implements modRTClient.ISecurityClass.getPrice

        Dim f As Single
        Dim iMMTkrRow As Integer

        ' Returns 0 unless the securities lookup for myName succeeds and its ticker row is
        ' positive.
        If securities(myName) Then
            iMMTkrRow = CType(securities.Item(myName), clsTraderSecurity).MMTickerRow
            If iMMTkrRow > 0 Then
                f = myToSingle(mtrxMktData(iMMTkrRow, cMktDataCol))
                mySize = getContractSize(iMMTkrRow)
                ' Per-contract price: for example, a quote of 12.5 with size 100 gives 1250. The
                ' size is also cached in mySize.
                getPrice = f * mySize
            End If
        End If

    End Function

    Function totalCost() As Single

        ' Net cost is buy notional minus sell notional: buying 10 at 5 and selling 4 at 6 gives
        ' 50-24 = 26.
        totalCost = myBuyVWAP * myBuyVolume - mySellVWAP * mySellVolume

    End Function

    Function getTickerRow() As Integer

        ' Returns 0 when myName is not in securities.
        If securities(myName) Then getTickerRow = CType(securities.Item(myName), clsTraderSecurity).MMTickerRow

    End Function

    Friend Function contractSize() As Integer ' get the tkrRow for this option

        Dim MMTickerRow As Integer

        If securities(myName) Then
            MMTickerRow = CType(securities.Item(myName), clsTraderSecurity).MMTickerRow
            contractSize = getContractSize(MMTickerRow)

        Else
            ' A security that is not found is treated as a contract size of 1.
            contractSize = 1

        End If

    End Function

    ''' <summary>
    ''' The parameter is not used; the security row comes from the securities entry for myName.
    ''' </summary>
    Overridable Sub setSecurityParameters(ByVal dummyRow As Integer)
        Dim secRow As Integer
        Dim MMTickerRow As Integer

        If securities(myName) Then
            secRow = CType(securities.Item(myName), clsTraderSecurity).secRow
            MMTickerRow = CType(securities.Item(myName), clsTraderSecurity).MMTickerRow
            ' Without a security row, nothing is assigned, so the earlier convention, rates and
            ' multiplier stay in place.
            If secRow <= 0 Then Exit Sub

            myUnderlying = mtrxSecurity(secRow, securityColumnEnum.ulySecurity)
            myConvention = mtrxSecurity(secRow, securityColumnEnum.convention)
            myRiskFree = myToSingle(mtrxSecurity(secRow, securityColumnEnum.riskFreeRate))
            myDivYld = myToSingle(mtrxSecurity(secRow, securityColumnEnum.divYield))

            mySize = getContractSize(MMTickerRow)
            strMaturity = mtrxSecurity(secRow, securityColumnEnum.expiration)

            If myIsDate(strMaturity, serverCultureInfo) And myIsDate(strServerTime, serverCultureInfo) Then
                ' DateDiff runs from maturity to server time, which is negative before expiry.
                ' Math.Abs turns it into a distance, so a contract 30 days past expiry gets the
                ' same count as one 30 days ahead.
                myDays = DateDiff(DateInterval.Day, myCDate(strMaturity, serverCultureInfo), myCDate(strServerTime, serverCultureInfo))
                myDays = Math.Abs(myDays)
                ' The factor is the growth of 1 at the carry rate (risk-free minus dividend yield)
                ' over myDays. For example, with Actual/365, rates of 0.05 and 0.02 and 73 days,
                ' it is 1 + 0.03*73/365 = 1.006; Continuous gives exp(0.006), about 1.006018.
                Select Case myConvention
                    Case "Actual/360"
                        myMultiplier = 1 + (myRiskFree - myDivYld) * myDays / 360
                    Case "Actual/365"
                        myMultiplier = 1 + (myRiskFree - myDivYld) * myDays / 365
                    Case "Daily"
                        myMultiplier = (1 + (myRiskFree - myDivYld) / 365) ^ myDays
                    Case "Weekly"
                        myMultiplier = (1 + (myRiskFree - myDivYld) / 52) ^ (myDays / 7)
                    Case "Monthly"
                        ' 30.41667 is 365/12 days per monthly period, and 91.25 below is 365/4
                        ' days per quarter.
                        myMultiplier = (1 + (myRiskFree - myDivYld) / 12) ^ (myDays / 30.41667)
                    Case "Quarterly"
                        myMultiplier = (1 + (myRiskFree - myDivYld) / 4) ^ (myDays / 91.25)
                    Case "Annual"
                        myMultiplier = (1 + (myRiskFree - myDivYld)) ^ (myDays / 365)
                    Case "Continuous"
                        myMultiplier = Math.Exp((myRiskFree - myDivYld) * myDays / 365)
                    Case Else
                        ' An unknown or empty convention falls back to simple Actual/365 interest.
                        myMultiplier = 1 + (myRiskFree - myDivYld) * myDays / 365
                End Select
            End If
        End If

    End Sub

    Overridable Function getUnderlyingPrice(ByVal iULast As Integer, ByVal colLast As Integer, ByVal tkrRow As Integer,
                                            ByVal strCurName As String) As Single
        ' The base version returns the underlying's raw last price from row iULast; tkrRow and
        ' strCurName are unused here and exist for overrides.
        getUnderlyingPrice = myToSingle(mtrxMktData(iULast, colLast))
    End Function

    Overridable Function isSupportModel(ByVal strSecName As String, ByVal strModel As String) As Boolean Implements modRTClient.ISecurityClass.isSupportModel

        ' Only the model name "Options/Futures" is supported; any other name returns False.
        If strModel = "Options/Futures" Then isSupportModel = True

    End Function

    Overridable Sub parameterPopup(ByVal cmbBox As System.Windows.Forms.ComboBox) Implements modRTClient.ISecurityClass.parameterPopup


    End Sub

    Overridable Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean Implements modRTClient.ISecurityClass.isSupportField

        Select Case strField
            ' These are the same names that overrideSupport passes to getSupportItem.
            Case "RiskFreeRate", "DivYield"
                isSupportField = True
        End Select

    End Function

    Overridable Sub overrideSupport() Implements modRTClient.ISecurityClass.overrideSupport

        If securities(myName) Then
            With CType(securities.Item(myName), clsTraderSecurity)
                ' showAnalytics calls this right after reloading both rates from the security
                ' matrix, so any change made here shows up in its rate columns and calculations.
                .getSupportItem("RiskFreeRate", myRiskFree)
                .getSupportItem("DivYield", myDivYld)
            End With
        End If

    End Sub

    Function allowableAutoTrade(ByVal strTradeType As String) As Boolean Implements modRTClient.ISecurityClass.allowableAutoTrade

        Select Case strTradeType
            ' Only margin buys and sells may be auto-traded; every other trade type returns False.
            Case "marginbuy", "marginsell"
                allowableAutoTrade = True
        End Select

    End Function

    Overridable Function getQuote(ByVal cMktDataCol As Integer) As Single Implements modRTClient.ISecurityClass.getQuote

        Dim f As Single
        Dim iMMTkrRow As Integer

        If securities(myName) Then
            iMMTkrRow = CType(securities.Item(myName), clsTraderSecurity).MMTickerRow
            If iMMTkrRow > 0 Then
                f = myToSingle(mtrxMktData(iMMTkrRow, cMktDataCol))
                ' Unlike getPrice, the quote is not multiplied by contract size.
                getQuote = f
            End If
        End If

    End Function

    Overridable Function hasExpired() As Boolean Implements modRTClient.ISecurityClass.hasExpired

        ' The check is delegated to checkExpiration on this security's expiration column.
        hasExpired = checkExpiration(myName, securityColumnEnum.expiration)

    End Function

    'Added Underlying last... calculations
    Overridable Function showAnalytics() As String()

        Dim daysToExp As Single
        Dim ULTkrRow As Integer
        Dim strULName As String
        ' Twelve slots, indices 0 to 11; an early return leaves the slots not yet reached as
        ' Nothing.
        Dim aryReturn(11) As String
        Dim strMD As String
        Dim mySLast As Single
        Dim myULLast As Single
        Dim myFwd As Single
        Dim myImpliedUL As Single
        Dim myAnnualizedRet As Single
        Dim myImpliedRiskFree As Single
        Dim myImpliedDivYld As Single

        '0 SecurityName
        '1 Convention
        '2 Last
        '3 Underlying Last
        '4 Actual Diff
        '5 Risk free rate
        '6 Dividend Yield
        '7 Forward
        '8 Implied Underlying
        '9 Implied Risk Free Rate
        '10 Implied Dividend Yield
        '11 Expiration Date
        aryReturn(0) = myName
        ' For an unknown security, only the name slot is filled.
        If Not securities(myName) Then Return aryReturn

        Dim oTSec As clsTraderSecurity

        oTSec = securities.Item(myName)

        If oTSec.MMTickerRow > 0 Then
            ' The contract's last price is used unscaled, unlike getPrice.
            mySLast = myToSingle(mtrxMktData(oTSec.MMTickerRow, colLast))
            aryReturn(2) = showLast(FormatNumber(mySLast, 4, TriState.True, TriState.False, TriState.True))
        Else
            Return aryReturn
        End If

        If oTSec.secRow <= 0 Then Return aryReturn
        strMD = myToString(mtrxSecurity(oTSec.secRow, securityColumnEnum.convention))
        aryReturn(1) = strMD

        strULName = myToString(mtrxSecurity(oTSec.secRow, securityColumnEnum.ulySecurity))
        If Not securities(strULName) Then Return aryReturn

        ULTkrRow = CType(securities.Item(strULName), clsTraderSecurity).MMTickerRow
        If ULTkrRow <= 0 Then Return aryReturn

        ' The underlying price goes through the overridable hook, so subclasses can adjust it
        ' using the contract row and underlying name.
        myULLast = getUnderlyingPrice(ULTkrRow, colLast, oTSec.MMTickerRow, strULName)
        aryReturn(3) = showLast(FormatNumber(myULLast, 4, TriState.True, TriState.False, TriState.True))
        ' The basis is underlying minus contract, for example 100.5 - 101.2 = -0.7000.
        aryReturn(4) = FormatNumber(myULLast - mySLast, NumDigitsAfterDecimal:=4, UseParensForNegativeNumbers:=TriState.UseDefault, GroupDigits:=TriState.UseDefault)

        ' Both rates are reloaded from the table on every call, which overwrites the values
        ' setSecurityParameters stored.
        myRiskFree = myToSingle(mtrxSecurity(oTSec.secRow, securityColumnEnum.riskFreeRate))
        myDivYld = myToSingle(mtrxSecurity(oTSec.secRow, securityColumnEnum.divYield))

        overrideSupport()


        aryReturn(5) = FormatNumber(myRiskFree * 100, 4, UseParensForNegativeNumbers:=TriState.UseDefault, GroupDigits:=TriState.UseDefault) & "%"
        aryReturn(6) = FormatNumber(myDivYld * 100, 4, UseParensForNegativeNumbers:=TriState.UseDefault, GroupDigits:=TriState.UseDefault) & "%"

        strMaturity = myToString(mtrxSecurity(oTSec.secRow, securityColumnEnum.expiration))
        If myIsDate(strMaturity, serverCultureInfo) And myIsDate(strServerTime, serverCultureInfo) Then
            ' This uses the same absolute day count as setSecurityParameters.
            daysToExp = DateDiff(DateInterval.Day, myCDate(strMaturity, serverCultureInfo), myCDate(strServerTime, serverCultureInfo))
            daysToExp = Math.Abs(daysToExp)
        Else
            Return aryReturn
        End If

        aryReturn(11) = myCDate(strMaturity, serverCultureInfo).ToShortDateString

        ' Past expiry, the name slot becomes "expired" and the analytics are skipped; slots 1 to 6
        ' and 11 are already filled.
        If myIsDate(strMaturity, serverCultureInfo) AndAlso myIsDate(strMaturity, serverCultureInfo) AndAlso myCDate(strMaturity, serverCultureInfo) < myCDate(strServerTime, serverCultureInfo) Then
            aryReturn(0) = "expired"
            Return aryReturn
        End If

        'CALCULATE FORWARD, DISCOUNT FACTOR... etc.
        Select Case strMD
            Case "Actual/360"
                myFwd = myULLast * (1 + ((myRiskFree - myDivYld) * daysToExp / 360))
                myImpliedUL = mySLast / (1 + ((myRiskFree - myDivYld) * daysToExp / 360))
                ' The guard avoids dividing by a zero price or zero days. For example, a last of
                ' 101, an underlying of 100 and 90 days give (1.01-1)*(360/90) = 0.04.
                If myULLast > 0 And daysToExp > 0 Then
                    myAnnualizedRet = ((mySLast / myULLast) - 1) * (360 / daysToExp)
                    myImpliedRiskFree = myAnnualizedRet + myDivYld
                    myImpliedDivYld = myRiskFree - myAnnualizedRet
                End If
            Case "Actual/365"
                myFwd = myULLast * (1 + ((myRiskFree - myDivYld) * daysToExp / 365))
                myImpliedUL = mySLast / (1 + ((myRiskFree - myDivYld) * daysToExp / 365))
                If myULLast > 0 And daysToExp > 0 Then
                    myAnnualizedRet = ((mySLast / myULLast) - 1) * (365 / daysToExp)
                    myImpliedRiskFree = myAnnualizedRet + myDivYld
                    myImpliedDivYld = myRiskFree - myAnnualizedRet
                End If
            Case "Daily"
                ' When the per-period growth is not positive, the fractional power is skipped, so
                ' the forward and implied underlying stay 0.
                If 1 + ((myRiskFree - myDivYld) / 365) > 0 Then
                    myFwd = myULLast * ((1 + ((myRiskFree - myDivYld) / 365)) ^ daysToExp)
                    myImpliedUL = mySLast / ((1 + ((myRiskFree - myDivYld) / 365)) ^ daysToExp)
                End If
                If mySLast > 0 And myULLast > 0 And daysToExp > 0 Then
                    ' The ratio is de-compounded per day, then scaled to a year. For example, a
                    ' ratio of 1.01 over 365 days gives (1.01^(1/365)-1)*365, about 0.00995.
                    myAnnualizedRet = mySLast / myULLast
                    myAnnualizedRet = myAnnualizedRet ^ (1 / daysToExp)
                    myAnnualizedRet = (myAnnualizedRet - 1) * 365
                    myImpliedRiskFree = myAnnualizedRet + myDivYld
                    myImpliedDivYld = myRiskFree - myAnnualizedRet
                End If
            Case "Weekly"
                If 1 + ((myRiskFree - myDivYld) / 52) > 0 Then
                    myFwd = myULLast * ((1 + ((myRiskFree - myDivYld) / 52)) ^ (daysToExp / 7))
                    myImpliedUL = mySLast / ((1 + ((myRiskFree - myDivYld) / 52)) ^ (daysToExp / 7))
                End If
                If mySLast > 0 And myULLast > 0 And daysToExp > 0 Then
                    myAnnualizedRet = mySLast / myULLast
                    myAnnualizedRet = myAnnualizedRet ^ (7 / daysToExp)
                    myAnnualizedRet = (myAnnualizedRet - 1) * 52
                    myImpliedRiskFree = myAnnualizedRet + myDivYld
                    myImpliedDivYld = myRiskFree - myAnnualizedRet
                End If
            Case "Monthly"
                If 1 + ((myRiskFree - myDivYld) / 12) > 0 Then
                    myFwd = myULLast * ((1 + ((myRiskFree - myDivYld) / 12)) ^ (daysToExp / 30.41667))
                    myImpliedUL = mySLast / ((1 + ((myRiskFree - myDivYld) / 12)) ^ (daysToExp / 30.41667))
                End If
                If mySLast > 0 And myULLast > 0 And daysToExp > 0 Then
                    myAnnualizedRet = mySLast / myULLast
                    myAnnualizedRet = myAnnualizedRet ^ (30.41667 / daysToExp)
                    myAnnualizedRet = (myAnnualizedRet - 1) * 12
                    myImpliedRiskFree = myAnnualizedRet + myDivYld
                    myImpliedDivYld = myRiskFree - myAnnualizedRet
                End If
            Case "Quarterly"
                If 1 + ((myRiskFree - myDivYld) / 4) > 0 Then
                    myFwd = myULLast * ((1 + ((myRiskFree - myDivYld) / 4)) ^ (daysToExp / 91.25))
                    myImpliedUL = mySLast / ((1 + ((myRiskFree - myDivYld) / 4)) ^ (daysToExp / 91.25))
                End If
                If mySLast > 0 And myULLast > 0 And daysToExp > 0 Then
                    myAnnualizedRet = mySLast / myULLast
                    myAnnualizedRet = myAnnualizedRet ^ (91.25 / daysToExp)
                    myAnnualizedRet = (myAnnualizedRet - 1) * 4
                    myImpliedRiskFree = myAnnualizedRet + myDivYld
                    myImpliedDivYld = myRiskFree - myAnnualizedRet
                End If
            Case "Annual"
                If 1 + ((myRiskFree - myDivYld)) > 0 Then
                    myFwd = myULLast * ((1 + ((myRiskFree - myDivYld))) ^ (daysToExp / 365))
                    myImpliedUL = mySLast / ((1 + ((myRiskFree - myDivYld))) ^ (daysToExp / 365))
                End If
                If mySLast > 0 And myULLast > 0 And daysToExp > 0 Then
                    myAnnualizedRet = mySLast / myULLast
                    myAnnualizedRet = myAnnualizedRet ^ (365 / daysToExp)
                    ' Annual compounding needs no rescaling after subtracting 1: a ratio of 1.01
                    ' over 365 days gives exactly 0.01.
                    myAnnualizedRet = myAnnualizedRet - 1
                    myImpliedRiskFree = myAnnualizedRet + myDivYld
                    myImpliedDivYld = myRiskFree - myAnnualizedRet
                End If
            Case "Continuous"
                myFwd = myULLast * System.Math.Exp((myRiskFree - myDivYld) * daysToExp / 365)
                myImpliedUL = mySLast / Math.Exp((myRiskFree - myDivYld) * daysToExp / 365)
                If mySLast > 0 And myULLast > 0 And daysToExp > 0 Then
                    ' Continuous uses the log of the ratio: ln(1.01)*365/365 is about 0.00995.
                    myAnnualizedRet = Math.Log((mySLast) / myULLast) * (365 / daysToExp)
                    myImpliedRiskFree = myAnnualizedRet + myDivYld
                    myImpliedDivYld = myRiskFree - myAnnualizedRet
                End If
        End Select
        ' Four decimals, negatives in parentheses, no grouping.
        aryReturn(7) = FormatNumber(myFwd, NumDigitsAfterDecimal:=4, UseParensForNegativeNumbers:=TriState.True, GroupDigits:=TriState.False, IncludeLeadingDigit:=TriState.True)
        aryReturn(8) = FormatNumber(myImpliedUL, NumDigitsAfterDecimal:=4, UseParensForNegativeNumbers:=TriState.True, GroupDigits:=TriState.False, IncludeLeadingDigit:=TriState.True)
        ' Rates are shown as percentages by multiplying by 100.
        aryReturn(9) = FormatNumber(myImpliedRiskFree * 100, NumDigitsAfterDecimal:=4, UseParensForNegativeNumbers:=TriState.True, GroupDigits:=TriState.False, IncludeLeadingDigit:=TriState.True) & "%"
        aryReturn(10) = FormatNumber(myImpliedDivYld * 100, NumDigitsAfterDecimal:=4, UseParensForNegativeNumbers:=TriState.True, GroupDigits:=TriState.False, IncludeLeadingDigit:=TriState.True) & "%"
        showAnalytics = aryReturn

    End Function

End Class
