Imports System.Math
Imports System.Convert
''' <summary>
''' Option terms come from this security's row in mtrxSecurity: column 11 is the underlying, 13 the
''' maturity date, 14 the maturity hour, 15 the style, 16 put or call, 17 the risk-free rate, 18 the
''' volatility, 19 the strike and 20 the dividend yield. Prices come from mtrxMktData at colLast.
''' calcAnalytics fills the cached fields that showAnalytics1 and deltaGammaVal read, so it must run
''' before them.
''' </summary>
Public Class clsTraderEquityOptionBase
  Inherits clsTraderStock

    '******** fields to store some of the greeks
#Region "Variables"
    ''' <summary>
    ''' Cleared at the start of calcAnalytics and set only after the greeks are copied out.
    ''' showAnalytics1 checks it so it never shows values from a failed or partial run.
    ''' </summary>
    Private boolHaveAnalytics As Boolean
  ''' <summary>
  ''' Option last price, underlying price and implied volatility from the latest calcAnalytics or
  ''' volExposure run. xImpVol of zero or below is shown as "N/A".
  ''' </summary>
  Private xPrice, xSpot, xImpVol as Single
  ''' <summary>
  ''' Exercise value at the current spot. For a call it is max(spot - strike, 0), so spot 52 and
  ''' strike 50 give 2. A put at the same prices gives 0.
  ''' </summary>
  Private intrinsicValue As Single
  Private matDate As Date
  Public strUnderlying As String
  ''' <summary>
  ''' Copied from the calculator at the end of calcAnalytics. An early return there does not reset
  ''' them, so earlier values stay in place.
  ''' </summary>
  Public delta, gamma, theta, vega As Single
  ''' <summary>
  ''' Contract size from getContractSize on the option's own ticker row. It multiplies every
  ''' per-unit figure in deltaGammaVal and getContractQty, and stays 0 until an analytics run sets
  ''' it.
  ''' </summary>
  Private xSize As Single
    ''' <summary>
    ''' Column values for volatility, dividend yield and risk-free rate, each passed through
    ''' overrideSupport before use. myCalcPrice is the model price at the stored volatility, not at
    ''' the implied volatility.
    ''' </summary>
    Friend myOptVol As Single
    Friend myDivYld As Single
    Friend myRiskFree As Single
    Friend myCalcPrice As Single
    Friend myOptionStyle As Integer
    Friend myOptionType As Integer
    Friend myStrike As Single
    ''' <summary>
    ''' Read from column 14 and set only by setSecurityParameters. Nothing in this class uses it for
    ''' pricing.
    ''' </summary>
    Friend myMatHour As Integer
#End Region


  ' ************************* para1 = true for implied   volatility
    Public Function volExposure(ByVal boolImpVol As Boolean, ByVal pctVol As Single()) As Single()
        ' Returns one option price per entry of pctVol, each priced at a base volatility times
        ' that factor. The base is the stored column-18 volatility when boolImpVol is False, or
        ' the implied volatility of the last price when it is True.
        Dim i As Integer
        Dim tkrRow As Integer
        Dim optType As Integer
        Dim numPoints As Integer
        ' UBound gives the last index, so volSim has the same length as pctVol. For {0.9, 1.0,
        ' 1.1}, numPoints is 2 and volSim holds three prices. An empty pctVol gives -1, an empty
        ' volSim and no loop passes.
        numPoints = UBound(pctVol)
        Dim volSim(numPoints) As Single

        ' Every exit before the pricing loops returns volSim still filled with zeros. Missing data
        ' therefore shows up as zero prices rather than as an error.
        If Not securities(myName) Then Return volSim

        ' determine security's market data ticker row
        Dim s As clsTraderSecurity
        s = securities.Item(myName)
        ' A ticker row of 0 or below means the option has no market data row, so it has no price
        ' to work from.
        If s.MMTickerRow > 0 Then
            ' get the option's last price
            xPrice = myToSingle(mtrxMktData(s.MMTickerRow, colLast))
            ' determine the option contract size
            xSize = getContractSize(s.MMTickerRow)
        Else
            ' return if we don't have a valid option market data row
            Return volSim
        End If
        ' make sure this option is in our security matrix
        If s.secRow <= 0 Then Return volSim

        ' get the option underlying and make sure it has data
        strUnderlying = myToString(mtrxSecurity(s.secRow, 11))
        If Not securities(strUnderlying) Then Return volSim
        ' The underlying must be registered and have its own market data row before its price can
        ' be read.
        tkrRow = CType(securities.Item(strUnderlying), clsTraderSecurity).MMTickerRow
        If tkrRow <= 0 Then Return volSim

        ' get the underlying price
        xSpot = getUnderlyingPrice(tkrRow, colLast, s.MMTickerRow, strUnderlying)

        Dim style As String
        style = myToString(mtrxSecurity(s.secRow, 15))
        ' Only a case-insensitive match on the European label selects the cOpCalcBSOP calculator.
        ' Any other text, blank included, gets the cOpCalcTrino calculator priced as American.
        If style.ToLower = cStrEuropeanOption.ToLower Then
            optType = cOpCalcBSOP
            optionCalculator(optType).optionStyle = cEuropeanOption
        Else
            optType = cOpCalcTrino
            optionCalculator(optType).optionStyle = cAmericanOption
        End If

        ' assign option parameters to the calculator
        optionCalculator(optType).underlyingPrice = xSpot
        optionCalculator(optType).optionPrice = xPrice
        Dim xStrike As Single
        xStrike = myToSingle(mtrxSecurity(s.secRow, 19))
        style = myToString(mtrxSecurity(s.secRow, 16))
        If style.ToLower = cStrPutOption.ToLower Then
            optionCalculator(optType).optionType = cTypePutOption
            ' Put exercise value, for example strike 50 and spot 46 give 4.
            intrinsicValue = Math.Max(-xSpot + xStrike, 0)
        Else
            optionCalculator(optType).optionType = cTypeCallOption
            intrinsicValue = Math.Max(xSpot - xStrike, 0)
        End If
        style = myToString(mtrxSecurity(s.secRow, 13))
        ' The maturity text is parsed with the server culture, and the base date is the server's
        ' time string. Time to maturity is therefore measured on the server clock. An unparseable
        ' maturity ends the method with zeros.
        If myIsDate(style, serverCultureInfo) Then
            matDate = myCDate(style, serverCultureInfo)
            optionCalculator(optType).baseDate = myCDate(strServerTime, serverCultureInfo)
            optionCalculator(optType).maturityDate = matDate
        Else
            Return volSim
        End If

        ' Option is expired if maturity is less than zero
        If optionCalculator(optType).maturity < 0 Then Return volSim

        optionCalculator(optType).strikePrice = xStrike
        myRiskFree = myToSingle(mtrxSecurity(s.secRow, 17))
        ' getDivYield also stores its result in myDivYld, so this assignment and that side effect
        ' agree.
        myDivYld = getDivYield(s.secRow)
        myOptVol = myToSingle(mtrxSecurity(s.secRow, 18))

        ' Runs after the column values are read and before they are handed to the calculator.
        ' Whatever values the fields hold after this call are the ones priced.
        overrideSupport()
        optionCalculator(optType).riskFree = myRiskFree
        optionCalculator(optType).initialize(50)
        optionCalculator(optType).divYld = myDivYld

        ' securities with 0 volatility will have a use calculator error
        If myOptVol < 0.000001 Then myOptVol = 0.001

        ' Each point scales the base volatility, for example myOptVol 0.25 with factor 1.2 prices
        ' at 0.30. Because volatility is reassigned on every pass, no point depends on the one
        ' before it.
        If boolImpVol = False Then
            For i = 0 To numPoints
                optionCalculator(optType).volatility = myOptVol * pctVol(i)
                volSim(i) = optionCalculator(optType).price()
            Next i
        Else
            ' get implied volatility to start with
            optionCalculator(optType).volatility = myOptVol
            ' Solved from the option price set above, with the calculator's volatility set to
            ' myOptVol just before the call. A result of zero or below falls back to myOptVol, so
            ' the scenarios are still priced.
            xImpVol = optionCalculator(optType).impVol(15, 0.0001)
            If xImpVol <= 0 Then xImpVol = myOptVol

            For i = 0 To numPoints
                optionCalculator(optType).volatility = xImpVol * pctVol(i)
                volSim(i) = optionCalculator(optType).price()
            Next i
    End If
    Return volSim
  End Function


  ''' <summary>
  ''' Loads the static option terms (strike, put/call, style, rates, volatility and maturity hour)
  ''' without touching market data or the calculator. These feed getStrike, getPutCall, getAmerEuro
  ''' and the other getters.
  ''' </summary>
  Public Overrides Sub setSecurityParameters(ByVal secRow As Integer)
        If Not securities(Me.myName) Then
            Return
        End If

    ' The incoming secRow is replaced by the row registered for this security, so the argument
    ' value itself is never used.
    secRow = CType(securities.Item(Me.myName), clsTraderSecurity).secRow
    strUnderlying = myToString(mtrxSecurity(secRow, 11))
    myStrike = myToSingle(mtrxSecurity(secRow, 19))
    Dim putCall As String
    putCall = myToString(mtrxSecurity(secRow, 16))
    If putCall.ToLower = cStrPutOption.ToLower Then
      myOptionType = cTypePutOption
    Else
      myOptionType = cTypeCallOption
    End If
    putCall = myToString(mtrxSecurity(secRow, 15))
    ' Same rule as in pricing: only the European label gives cEuropeanOption, and everything else
    ' is American.
    If putCall.ToLower = cStrEuropeanOption.ToLower Then
      myOptionStyle = cEuropeanOption
    Else
      myOptionStyle = cAmericanOption
    End If
    myRiskFree = myToSingle(mtrxSecurity(secRow, 17))
        myDivYld = getDivYield(secRow)
        myOptVol = myToSingle(mtrxSecurity(secRow, 18))
    myMatHour = myToInteger(mtrxSecurity(secRow, 14))
    overrideSupport()
  End Sub

  ' ******************* return last price ***********************
  Public Function getLast() As Single
    Dim tkrRow As Integer
    ' Reads the option's own last price. It does no registration or row check first, unlike the
    ' analytics methods.
    tkrRow = (CType(securities.Item(myName), clsTraderSecurity)).MMTickerRow
      Return myToSingle(mtrxMktData(tkrRow, colLast))
  End Function

    ' ******************* ANALYTICS **************************************
    Public Overridable Sub calcAnalytics(ByVal boolImpVol As Boolean)
        Dim primarySec As String
        Dim optType As Integer
        Dim tkrRow, numPoints As Integer
        Dim style As String

        ' Cleared first so that every early return below leaves showAnalytics1 showing only the
        ' name.
        boolHaveAnalytics = False

        If Not securities(myName) Then Return

        ' determine security's market data ticker row
        Dim s As clsTraderSecurity
        s = securities.Item(myName)
        If s.MMTickerRow > 0 Then
            ' get the option's last price
            xPrice = myToSingle(mtrxMktData(s.MMTickerRow, colLast))
            ' determine the option contract size
            xSize = getContractSize(s.MMTickerRow)
        Else
            ' return if we don't have a valid option market data row
            Return
        End If

        ' make sure this option is in our security matrix
        If s.secRow <= 0 Then Return

        ' get the option underlying and make sure it has data
        strUnderlying = myToString(mtrxSecurity(s.secRow, 11))
        If Not securities(strUnderlying) Then Return
        tkrRow = CType(securities.Item(strUnderlying), clsTraderSecurity).MMTickerRow
        If tkrRow <= 0 Then Return

        ' get the underlying price
        xSpot = getUnderlyingPrice(tkrRow, colLast, s.MMTickerRow, strUnderlying)

        style = myToString(mtrxSecurity(s.secRow, 15))
        If style.ToLower = cStrEuropeanOption.ToLower Then
            optType = cOpCalcBSOP
            optionCalculator(optType).optionStyle = cEuropeanOption
        Else
            optType = cOpCalcTrino
            optionCalculator(optType).optionStyle = cAmericanOption
        End If
        ' The calculator setup follows the same order as volExposure: style, prices, type, dates,
        ' strike, rates, initialize and volatility.

        ' assign option parameters to the calculator
        optionCalculator(optType).underlyingPrice = xSpot
        optionCalculator(optType).optionPrice = xPrice
        Dim xStrike As Single
        xStrike = myToSingle(mtrxSecurity(s.secRow, 19))
        style = myToString(mtrxSecurity(s.secRow, 16))
        If style.ToLower = cStrPutOption.ToLower Then
            optionCalculator(optType).optionType = cTypePutOption
            intrinsicValue = Math.Max(-xSpot + xStrike, 0)
        Else
            optionCalculator(optType).optionType = cTypeCallOption
            intrinsicValue = Math.Max(xSpot - xStrike, 0)
        End If
        style = myToString(mtrxSecurity(s.secRow, 13))
        If myIsDate(style, serverCultureInfo) Then
            matDate = myCDate(style, serverCultureInfo)
            optionCalculator(optType).baseDate = myCDate(strServerTime, serverCultureInfo)
            optionCalculator(optType).maturityDate = matDate
        Else
            Return
        End If

        ' Return if the option is expired 
        If optionCalculator(optType).maturity < 0 Then Return

        optionCalculator(optType).strikePrice = xStrike
        myRiskFree = myToSingle(mtrxSecurity(s.secRow, 17))
        myDivYld = getDivYield(s.secRow)
        myOptVol = myToSingle(mtrxSecurity(s.secRow, 18))

        overrideSupport()
        optionCalculator(optType).riskFree = myRiskFree
        optionCalculator(optType).initialize(50)
        optionCalculator(optType).divYld = myDivYld
        ' The 0.01 floor keeps the price and implied-volatility search from starting at zero
        ' volatility.
        optionCalculator(optType).volatility = myOptVol
        ' securities with 0 volatility will have a use calculator error
        If optionCalculator(optType).volatility <= 0.0000001 Then optionCalculator(optType).volatility = 0.01

        ' ******************* start vol exposure ****************
        myCalcPrice = optionCalculator(optType).price()
        ' Implied volatility is always solved and kept for display. The greeks use it only when it
        ' is positive and boolImpVol is True. Otherwise they are computed at the stored
        ' volatility, even when xImpVol is valid.
        xImpVol = optionCalculator(optType).impVol(15, 0.0001)
        If xImpVol > 0 And boolImpVol Then
            optionCalculator(optType).volatility = xImpVol
            optionCalculator(optType).calculateGreeks()
        Else
            ' securities with 0 volatility will have a use calculator error
            optionCalculator(optType).volatility = myOptVol
            If optionCalculator(optType).volatility <= 0.0000001 Then optionCalculator(optType).volatility = 0.01
            optionCalculator(optType).calculateGreeks()
        End If

        ' Copied into fields so that deltaGammaVal and showAnalytics1 can use them without
        ' repricing.
        delta = optionCalculator(optType).delta()
        gamma = optionCalculator(optType).gamma()
        vega = optionCalculator(optType).vega()
        theta = optionCalculator(optType).theta()
        boolHaveAnalytics = True
    End Sub

    ''' <summary>
    ''' Second-order estimate of the position's value change when the underlying moves from
    ''' cStock.p1 to cStock.p2. For delta 0.5, gamma 0.04 and a move of 2, the per-unit change is
    ''' 0.5*2 + 0.5*0.04*4 = 1.08. With size 100 and 10 contracts that gives 1080. A flat position
    ''' returns 0.
    ''' </summary>
    Public Function deltaGammaVal(ByVal cStock As clsTraderStock) As Single
        Dim i, curPos As Single
        Dim XX, YY As Single

        curPos = getQty()
        If curPos <> 0 Then
            XX = cStock.p1
            YY = cStock.p2
            XX = CType(delta * (YY - XX) + 0.5 * gamma * (YY - XX) ^ 2, Single)
            i = XX * xSize * curPos
        Else
            i = 0
        End If
        Return i
    End Function

    ''' <summary>
    ''' Builds a 20-entry display row from the fields cached by calcAnalytics, without repricing.
    ''' Entries 0 to 19 are: name, last, spot, quantity, implied volatility, volatility, model
    ''' price, delta, gamma, vega, theta, size, intrinsic value, time value, style, put/call,
    ''' strike, maturity, risk-free rate and dividend yield. Entries that are not reached stay
    ''' Nothing.
    ''' </summary>
    Public Overridable Function showAnalytics1() As String()
        'Variables
        '------------------------------------------------
        Dim summString(19) As String
        'Logic
        '------------------------------------------------
        summString(0) = myName
        If Not securities(myName) Then Return summString

        ' Without a completed calcAnalytics run only the name is filled.
        If Not boolHaveAnalytics Then Return summString
        ' determine security's market data ticker row
        Dim s As clsTraderSecurity
        s = securities.Item(myName)
        summString(1) = showLast(FormatNumber(xPrice, 2, TriState.True, TriState.False, TriState.True))
        If s.secRow <= 0 Then Return summString

        summString(2) = showLast(FormatNumber(xSpot, 2, TriState.True, TriState.False, TriState.True))
        Dim style As String
        Dim xStrike As Single
        xStrike = myToSingle(mtrxSecurity(s.secRow, 19))
        style = myToString(mtrxSecurity(s.secRow, 15))
        If style.ToLower = cStrEuropeanOption.ToLower Then
            summString(14) = cStrEuropeanOption
        Else
            summString(14) = cStrAmericanOption
        End If
        summString(3) = FormatNumber(getQty(), 0, TriState.True, TriState.False, TriState.True)
        summString(5) = FormatNumber(myOptVol, 4, TriState.True, TriState.False, TriState.True)
        summString(6) = FormatNumber(myCalcPrice, 4, TriState.True, TriState.False, TriState.True)
        summString(11) = FormatNumber(xSize, 0, TriState.True, TriState.False, TriState.True)


        '  3rd position in daily screen
        style = myToString(mtrxSecurity(s.secRow, 16))
        If style.ToLower = cStrPutOption.ToLower Then
            summString(12) = FormatNumber(intrinsicValue, 2, TriState.True, TriState.False, TriState.True)
            ' Time value is last price minus intrinsic value, for example 3.10 - 2 = 1.10. It goes
            ' negative when the last price is below intrinsic value.
            summString(13) = FormatNumber(xPrice - intrinsicValue, 2, TriState.True, TriState.False, TriState.True)
            summString(15) = cStrPutOption
        Else
            summString(12) = FormatNumber(intrinsicValue, 2, TriState.True, TriState.False, TriState.True)
            summString(13) = FormatNumber(xPrice - intrinsicValue, 2, TriState.True, TriState.False, TriState.True)
            summString(15) = cStrCallOption
        End If

        ' The greeks are shown in both branches because calcAnalytics computed them at the stored
        ' volatility when no implied volatility was found. Only the implied-volatility cell
        ' differs.
        If xImpVol > 0 Then
            summString(4) = FormatNumber(xImpVol, 4, TriState.True, TriState.False, TriState.True)
            summString(7) = FormatNumber(delta, 4, TriState.True, TriState.False, TriState.True)
            summString(8) = FormatNumber(gamma, 4, TriState.True, TriState.False, TriState.True)
            summString(9) = FormatNumber(vega, 4, TriState.True, TriState.False, TriState.True)
            summString(10) = FormatNumber(theta, 4, TriState.True, TriState.False, TriState.True)
        Else
            summString(4) = "N/A"
            summString(7) = FormatNumber(delta, 4, TriState.True, TriState.False, TriState.True)
            summString(8) = FormatNumber(gamma, 4, TriState.True, TriState.False, TriState.True)
            summString(9) = FormatNumber(vega, 4, TriState.True, TriState.False, TriState.True)
            summString(10) = FormatNumber(theta, 4, TriState.True, TriState.False, TriState.True)
        End If
        summString(16) = FormatNumber(xStrike, 4, TriState.True, TriState.False, TriState.True)
        ' Formatted in the current culture, while parsing used the server culture.
        summString(17) = matDate.ToShortDateString
        summString(18) = FormatNumber(myRiskFree, 4, TriState.True, TriState.False, TriState.True)
        summString(19) = FormatNumber(myDivYld, 4, TriState.True, TriState.False, TriState.True)

        Return summString
    End Function


    Public Function getContractQty() As Single
        ' Net position in underlying units: size times (cash + margin - short). For example 100 *
        ' (5 + 0 - 2) = 300. It uses xSize from the latest analytics run.
        Return xSize * (myCashQty + myMarginQty - myShortQty)
    End Function

    '******************************* Orginal Show Analytics Function ************************
    Public Overridable Function showAnalytics() As String()
        'Variables
        '------------------------------------------------
        Dim summString(15) As String
        ' Builds a 16-entry row by repricing directly rather than reading cached greeks. It still
        ' overwrites strUnderlying, intrinsicValue and the rate and volatility fields. Entries 0
        ' to 15 are: name, last, spot, intrinsic value, time value, delta, gamma, vega, theta,
        ' implied volatility, style, put/call, strike, maturity, risk-free rate and dividend
        ' yield.
        Dim tkrRow, secRow, optType As Integer
        Dim primarySec As String
        Dim style As String
        Dim xLast, curPrice As Single
        'Logic

        '------------------------------------------------
        summString(0) = myName
        If Not securities(myName) Then Return summString

        ' determine security's market data ticker row
        Dim s As clsTraderSecurity
        s = securities.Item(myName)
        If (s.MMTickerRow) > 0 Then
            xLast = myToSingle(mtrxMktData(s.MMTickerRow, colLast))
            summString(1) = showLast(FormatNumber(xLast, 2, TriState.True, TriState.False, TriState.True))
        Else
            Return summString
        End If

        ' make sure this option is in our security matrix
        If s.secRow <= 0 Then
            Return summString
        End If

        ' get the option underlying and make sure it has data
        strUnderlying = myToString(mtrxSecurity(s.secRow, 11))
        If Not securities(strUnderlying) Then Return summString
        tkrRow = CType(securities.Item(strUnderlying), clsTraderSecurity).MMTickerRow
        If tkrRow <= 0 Then
            Return summString
        End If

        ' get the underlying price
        curPrice = getUnderlyingPrice(tkrRow, colLast, s.MMTickerRow, strUnderlying)
        summString(2) = showLast(FormatNumber(curPrice, 2, TriState.True, TriState.False, TriState.True))

        style = myToString(mtrxSecurity(s.secRow, 15))
        If style.ToLower = cStrEuropeanOption.ToLower Then
            optType = cOpCalcBSOP
            optionCalculator(optType).optionStyle = cEuropeanOption
            summString(10) = cStrEuropeanOption
        Else
            optType = cOpCalcTrino
            optionCalculator(optType).optionStyle = cAmericanOption
            summString(10) = cStrAmericanOption
        End If

        ' assign option parameters to the calculator
        optionCalculator(optType).underlyingPrice = curPrice
        optionCalculator(optType).optionPrice = xLast
        Dim xStrike As Single
        xStrike = myToSingle(mtrxSecurity(s.secRow, 19))
        style = myToString(mtrxSecurity(s.secRow, 16))
        If style.ToLower = cStrPutOption.ToLower Then
            optionCalculator(optType).optionType = cTypePutOption
            intrinsicValue = Math.Max(-curPrice + xStrike, 0)
            summString(3) = FormatNumber(intrinsicValue, 2, TriState.True, TriState.False, TriState.True)
            summString(4) = FormatNumber(xLast - intrinsicValue, 2, TriState.True, TriState.False, TriState.True)
            summString(11) = cStrPutOption
        Else
            optionCalculator(optType).optionType = cTypeCallOption
            intrinsicValue = Math.Max(curPrice - xStrike, 0)
            summString(3) = FormatNumber(intrinsicValue, 2, TriState.True, TriState.False, TriState.True)
            summString(4) = FormatNumber(xLast - intrinsicValue, 2, TriState.True, TriState.False, TriState.True)
            summString(11) = cStrCallOption
        End If

        style = myToString(mtrxSecurity(s.secRow, 13))
        ' The base date is set before the maturity is parsed, and no expiry test follows, so an
        ' expired option is still priced here.
        optionCalculator(optType).baseDate = myCDate(strServerTime, serverCultureInfo)
        If myIsDate(style, serverCultureInfo) Then
            optionCalculator(optType).maturityDate = myCDate(style, serverCultureInfo)
        Else
            Return summString
        End If
        optionCalculator(optType).strikePrice = xStrike
        myRiskFree = myToSingle(mtrxSecurity(s.secRow, 17))
        myDivYld = getDivYield(s.secRow)
        myOptVol = myToSingle(mtrxSecurity(s.secRow, 18))

        overrideSupport()
        optionCalculator(optType).riskFree = myRiskFree
        optionCalculator(optType).initialize(50)
        optionCalculator(optType).divYld = myDivYld
        optionCalculator(optType).volatility = myOptVol
        ' securities with 0 volatility will have a use calculator error
        If optionCalculator(optType).volatility <= 0.0000001 Then optionCalculator(optType).volatility = 0.01

        ' get implied volatility
        curPrice = optionCalculator(optType).impVol(15, 0.0001)
        ' From here curPrice holds the implied volatility, not the underlying price.
        If curPrice > 0 Then
            summString(9) = FormatNumber(curPrice, 4, TriState.True, TriState.False, TriState.True)
            optionCalculator(optType).volatility = curPrice
            optionCalculator(optType).calculateGreeks()
            summString(5) = FormatNumber(optionCalculator(optType).delta(), 4, TriState.True, TriState.False, TriState.True)
            summString(6) = FormatNumber(optionCalculator(optType).gamma(), 4, TriState.True, TriState.False, TriState.True)
            summString(8) = FormatNumber(optionCalculator(optType).theta(), 4, TriState.True, TriState.False, TriState.True)
            summString(7) = FormatNumber(optionCalculator(optType).vega(), 4, TriState.True, TriState.False, TriState.True)
        Else
            summString(9) = "N/A"
            ' Column 18 is read directly, so any replacement overrideSupport made to myOptVol does
            ' not apply to these greeks.
            optionCalculator(optType).volatility = myToSingle(mtrxSecurity(s.secRow, 18))
            ' securities with 0 volatility will have a use calculator error
            If optionCalculator(optType).volatility <= 0.0000001 Then optionCalculator(optType).volatility = 0.01
            optionCalculator(optType).calculateGreeks()
            summString(5) = FormatNumber(optionCalculator(optType).delta(), 4, TriState.True, TriState.False, TriState.True)
            summString(6) = FormatNumber(optionCalculator(optType).gamma(), 4, TriState.True, TriState.False, TriState.True)
            summString(8) = FormatNumber(optionCalculator(optType).theta(), 4, TriState.True, TriState.False, TriState.True)
            summString(7) = FormatNumber(optionCalculator(optType).vega(), 4, TriState.True, TriState.False, TriState.True)
        End If
        summString(12) = FormatNumber(xStrike, 4, TriState.True, TriState.False, TriState.True)
        summString(13) = optionCalculator(optType).maturityDate.ToShortDateString
        ' Read back from the calculator, so these show the values actually used for pricing.
        summString(14) = FormatNumber(optionCalculator(optType).riskFree, 4, TriState.True, TriState.False, TriState.True)
        summString(15) = FormatNumber(optionCalculator(optType).divYld, 4, TriState.True, TriState.False, TriState.True)
        Return summString
    End Function

    ''' <summary>
    ''' Case-sensitive and exact: only "Options/Futures" is accepted.
    ''' </summary>
    Public Overrides Function isSupportModel(ByVal strSecName As String, ByVal strModel As String) As Boolean
        If strModel = "Options/Futures" Then Return True
        Return False
    End Function

    ''' <summary>
    ''' These three names are the same ones overrideSupport asks for, which limits overrides to
    ''' volatility, risk-free rate and dividend yield.
    ''' </summary>
    Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        Select Case strField
            Case "Volatility" : Return True
            Case "RiskFreeRate" : Return True
            Case "DivYield" : Return True
        End Select
        Return False
    End Function

    Public Overrides Sub overrideSupport()
        If Not securities(myName) Then Exit Sub

        ' Each call names a field and passes the matching cached value, which is why callers read
        ' the fields only after this runs.
        Dim s As clsTraderSecurity = CType(securities.Item(myName), clsTraderSecurity)
        s.getSupportItem("Volatility", myOptVol)
        s.getSupportItem("RiskFreeRate", myRiskFree)
        s.getSupportItem("DivYield", myDivYld)
    End Sub

    ' ******************************* return the underlying security's market data ticker ************************
    Public Function getUnderlyingPrice(ByVal colLast As Integer) As Single
        ' Returns the underlying's raw last price from the given column, without the quote
        ' divider. It returns 0 when the underlying is unregistered or has no ticker row.
        Dim tkrRow, secRow As Integer
        Dim strCurName As String

        secRow = (CType(securities.Item(myName), clsTraderSecurity)).secRow
        strCurName = myToString(mtrxSecurity(secRow, 11))
        If Not securities(strCurName) Then Return 0
        tkrRow = (CType(securities.Item(strCurName), clsTraderSecurity)).MMTickerRow
        If tkrRow <= 0 Then Return 0
        Return myToSingle(mtrxMktData(tkrRow, colLast))
    End Function

    Public Overridable Function getUnderlyingPrice(ByVal iULast As Integer, ByVal colLast As Integer, ByVal tkrRow As Integer, ByVal strCurName As String) As Single
        ' iULast is the underlying's ticker row, and tkrRow is the option's row, whose quote
        ' divider scales the price.
        Return myToSingle(mtrxMktData(iULast, colLast)) * getQuoteDivider(tkrRow)
    End Function

    Public Overridable Function getDivYield(ByVal secRow As Object) As Single
        ' Column 20, also cached in myDivYld for getDividendYield. Subclasses may override where
        ' the yield comes from.
        myDivYld = myToSingle(mtrxSecurity(secRow, 20))
        Return myDivYld
    End Function

    Public Function getDividendYield() As Single
        Return myDivYld
    End Function



    Public Overridable Function getMaturityDate() As Object
        Dim strDate As String
        strDate = myToString(mtrxSecurity((CType(securities.Item(Me.myName), clsTraderSecurity)).secRow, 13))
        ' A parseable maturity returns a Date and updates matDate. Otherwise the method returns a
        ' short date string three months from local now, so callers get either type through
        ' Object.
        If myIsDate(strDate, serverCultureInfo) Then
            matDate = myCDate(strDate, serverCultureInfo)
            Return matDate
        Else
            Dim dateStr25 As Date
            dateStr25 = Now
            Return dateStr25.AddMonths(3).ToShortDateString()
        End If
    End Function

    ''' <summary>
    ''' These getters return cached values without reading the matrices. They reflect the last
    ''' setSecurityParameters or analytics run, or 0 before either.
    ''' </summary>
    Public Function getVolatility() As Single
        Return myOptVol
    End Function

    Public Function getRiskFree() As Single
        Return myRiskFree
    End Function

    Public Function getPutCall() As Integer
        Return myOptionType
    End Function

    Public Function getAmerEuro() As Integer
        Return myOptionStyle
    End Function

    Public Function getStrike() As Single
        Return myStrike
    End Function

    Public Overrides Function hasExpired() As Boolean
        ' Passes column 13, the maturity column, to the expiry check.
        Return checkExpiration(myName, 13)
    End Function

End Class
