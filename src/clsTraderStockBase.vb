Option Strict Off
Option Explicit On

''' <summary>
''' Holds one security's model inputs, its cash, margin and short holdings and its trade statistics,
''' and implements modRTClient.ISecurityClass. setSecurityParameters fills the inputs from the
''' security matrix and then lets overrideSupport replace them, so it must run before any valuation
''' function. Each valuation function returns a string array of formatted figures, with the security
''' name in slot 0. An index returns little more than its name, and sometimes its price.
''' </summary>
Public Class clsTraderStockBase
    Implements modRTClient.ISecurityClass

    ''' <summary>
    ''' Key used for every securities lookup in this class. If the name has no entry, the price and
    ''' position functions return 0 and setSecurityParameters changes nothing.
    ''' </summary>
    Friend myName As String
    ''' <summary>
    ''' Cash, margin and short quantities combine as cash + margin - short wherever a net holding is
    ''' needed (lastValue, previousValue, getQty), so a short position lowers the net figure.
    ''' </summary>
    Friend myCashQty As Integer
    Friend myMarginQty As Integer
    ''' <summary>
    ''' Margin deposit and loan enter marginEquity as quantity × price - loan + deposit in
    ''' getPositionValue.
    ''' </summary>
    Friend myMarginDeposit As Single
    Friend myMarginLoan As Single
    ''' <summary>
    ''' Short quantity, cash held and deposit give shortEquity as cash held + deposit - quantity ×
    ''' price in getPositionValue.
    ''' </summary>
    Friend myShortQty As Integer
    Friend myShortCashHeld As Single
    Friend myShortDeposit As Single
    ''' <summary>
    ''' Stored by setPortfolio and returned by getDividends; no valuation here reads it.
    ''' </summary>
    Friend myDividends As Single
    ''' <summary>
    ''' Buy and sell VWAPs and volumes drive realizedGainLoss, unrealizedGainLoss and totalCost.
    ''' They are separate from the quantity fields, which feed lastValue.
    ''' </summary>
    Friend myBuyVWAP As Single
    Friend mySellVWAP As Single
    Friend myBuyVolume As Single
    Friend mySellVolume As Single
    ''' <summary>
    ''' Market values, equities and percentages are written only by getPositionValue. They stay
    ''' stale until it runs again, which is why getShortInfo and getMarginInfo call it first.
    ''' </summary>
    Friend mktValueCash As Single
    Friend mktValueMargin As Single
    Friend mktValueShort As Single
    Friend shortEquity As Single
    Friend marginEquity As Single
    Friend shortPct As Single
    Friend marginPct As Single
    ''' <summary>
    ''' Weights are set and read through the optimizer properties; nothing else in this class
    ''' changes them.
    ''' </summary>
    Friend myWeight As Single
    Friend myRawWeight As Single
    Friend myOptWeightSS As Single
    Friend myOptWeightNoSS As Single
    Friend myTradeAllowed As Boolean
    ''' <summary>
    ''' Beta, volatility and expected return come from columns 11-13 of the security row. myER is
    ''' also the fallback result of MCPMModel.
    ''' </summary>
    Friend myBeta As Single
    Friend myVol As Single
    Friend myER, mySharpe As Single
    Friend myMM As Single
    ''' <summary>
    ''' Last expected return worked out by MCPMModel. It equals myER whenever the model inputs can't
    ''' be used.
    ''' </summary>
    Friend myMCPMER As Single
    Friend myCAPMEr As Single
    ''' <summary>
    ''' One-stage dividend inputs: current dividend, growth and discount rate (columns 14-16).
    ''' </summary>
    Friend myDIV1_D As Single
    Friend myDIV1_G As Single
    Friend myDIV1_Ke As Single
    ''' <summary>
    ''' Two-stage dividend inputs. Y1 is the stage-one length in whole years and sizes the arrays in
    ''' calcDivModel2, so setSecurityParameters raises it to 5 when it is zero or negative.
    ''' </summary>
    Friend myDIV2_D As Single
    Friend myDIV2_Y1 As Integer
    Friend myDIV2_G1 As Single
    Friend myDIV2_G2, myDIV2_Ke1, myDIV2_Ke2 As Single
    ''' <summary>
    ''' Two-stage FCFE inputs, laid out like the dividend set (columns 23-28). Y1 is defaulted the
    ''' same way.
    ''' </summary>
    Friend myFCFE2_FCFE As Single
    Friend myFCFE2_Y1 As Integer
    Friend myFCFE2_G1, myFCFE2_G2, myFCFE2_Ke1, myFCFE2_Ke2 As Single
    ''' <summary>
    ''' Residual-earnings inputs: book value, dividends, current and forecast EPS, stage length,
    ''' growth, discount rates and payout ratio (columns 29-40).
    ''' </summary>
    Friend myRE_BV As Single
    Friend myRE_D As Single
    Friend myRE_D1 As Single
    Friend myRE_CEPS As Single
    Friend myRE_CEPS1 As Single
    Friend myRE_CEPS2 As Single
    Friend myRE_Y1 As Integer
    Friend myRE_G1, myRE_G2, myRE_Ke1, myRE_Ke2 As Single
    Friend myRE_PR As Single
    ''' <summary>
    ''' Abnormal-earnings-growth inputs, with the same layout as the residual-earnings set (columns
    ''' 41-51). Their support keys use the AEG_ prefix.
    ''' </summary>
    Friend myEG_D As Single
    Friend myEG_D1 As Single
    Friend myEG_CEPS As Single
    Friend myEG_CEPS1 As Single
    Friend myEG_CEPS2 As Single
    Friend myEG_Y1 As Integer
    Friend myEG_G1, myEG_G2, myEG_Ke1, myEG_Ke2 As Single
    Friend myEG_PR As Single
    ''' <summary>
    ''' Merton inputs are assets, asset volatility, debt, term and risk-free rate. MCPM inputs are
    ''' bond yield, dividend yield, volatility and term. Altman inputs are the balance-sheet and
    ''' income figures its ratios divide.
    ''' </summary>
    Friend myMerton_A, myMerton_Vol, myMerton_Debt, myMerton_T, myMerton_Rf As Single
    Friend myMCPM_Bond_Yield, myMCPM_Div_Yield, myMCPM_Volatility, myMCPM_Term As Single
    Friend myALT_TA, myALT_NWC, myALT_RE, myALT_EBIT, myALT_SE, myALT_TL, myALT_S As Single
    Friend myTargetWeight As Single
    ''' <summary>
    ''' Cached result of getPositionValue, refreshed by deletePortfolio, setPortfolio, getShortInfo
    ''' and getMarginInfo.
    ''' </summary>
    Friend mktValue As Single
    Public p1, p2 As Single
    Private Shared supportFields As List(Of String)
    ''' <summary>
    ''' Either flag makes hasFundamentals False. amIanIndex also makes each model function return
    ''' early.
    ''' </summary>
    Private amIanIndex As Boolean
    Private amIanETF As Boolean
    ''' <summary>
    ''' Returning the name lets the object show as its name wherever it is turned into text, such as
    ''' a combo box.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return myName
    End Function
#Region "Contract Params"

    ''' <summary>
    ''' False for ETFs and indexes. This gates the fundamental load in setSecurityParameters and
    ''' every model and field check past CAPM/beta in isSupportModel and isSupportField.
    ''' </summary>
    Public ReadOnly Property hasFundamentals() As Boolean
        Get
            If amIanETF Or amIanIndex Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public Property isETF() As Boolean
        Get
            Return amIanETF
        End Get
        Set(ByVal Value As Boolean)
            amIanETF = Value
        End Set
    End Property
    Public Property isIndex() As Boolean
        Get
            Return amIanIndex
        End Get
        Set(ByVal Value As Boolean)
            amIanIndex = Value
        End Set
    End Property
    Public ReadOnly Property beta() As Single
        Get
            beta = myBeta
        End Get
    End Property
    Public ReadOnly Property targetWeight() As Single
        Get
            targetWeight = myTargetWeight
        End Get
    End Property
    Public ReadOnly Property vol() As Single
        Get
            vol = myVol
        End Get
    End Property
    ''' <summary>
    ''' Writable so callers can replace the expected return. MCPMModel copies this value when its
    ''' own inputs are unusable.
    ''' </summary>
    Public Property ER() As Single
        Get
            ER = myER
        End Get
        Set(ByVal Value As Single)
            myER = Value
        End Set
    End Property
#End Region
#Region "Optimizer Variables"
    Public Property optWeightNoSS() As Single
        Get
            optWeightNoSS = myOptWeightNoSS
        End Get
        Set(ByVal Value As Single)
            myOptWeightNoSS = Value
        End Set
    End Property
    Public Property optWeightSS() As Single
        Get
            optWeightSS = myOptWeightSS
        End Get
        Set(ByVal Value As Single)
            myOptWeightSS = Value
        End Set
    End Property
    ''' <summary>
    ''' Typed Object, so under Option Strict Off the setter converts the value to Single at run
    ''' time. A value that can't be converted raises a cast error there.
    ''' </summary>
    Public Property rawWeight() As Object
        Get
            rawWeight = myRawWeight
        End Get
        Set(ByVal value As Object)
            myRawWeight = value
        End Set
    End Property
    Public Property weight() As Single
        Get
            weight = myWeight
        End Get
        Set(ByVal Value As Single)
            myWeight = Value
        End Set
    End Property
#End Region
#Region "IContract - defines Contract Params"
    ''' <summary>
    ''' Setting the name changes the securities key used by every lookup, so the object then reads a
    ''' different row.
    ''' </summary>
    Public Property secName() As String Implements modRTClient.ISecurityClass.secName
        Get
            secName = myName
        End Get
        Set(ByVal Value As String)
            myName = Value
        End Set
    End Property
    Public Property tradeAllowed() As Boolean
        Get
            tradeAllowed = myTradeAllowed
        End Get
        Set(ByVal Value As Boolean)
            myTradeAllowed = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Loads parameters in a fixed order: beta, volatility and expected return; the trade-allowed
    ''' flag from the ticker table; fundamentals from columns 14-67; then support overrides and the
    ''' stage-length defaults. The row is taken from the securities entry for myName.
    ''' </summary>
    Public Overridable Sub setSecurityParameters(ByVal secRow As Integer)
        Dim strCaseSplit() As String
        Dim strCaseLower As String
        Dim mySecurity As clsTraderSecurity
        ' The default member serves as an existence test before item fetches the entry. A missing
        ' name leaves every field as it was.
        If securities(myName) = True Then
            mySecurity = securities.item(myName)

            myBeta = myToSingle(mtrxSecurity(mySecurity.secRow, 11))
            myVol = myToSingle(mtrxSecurity(mySecurity.secRow, 12))
            myER = myToSingle(mtrxSecurity(mySecurity.secRow, 13))
            ' Starts disallowed, so a security with no ticker row can't trade.
            myTradeAllowed = False
            If mySecurity.MMTickerRow > 0 Then
                ' Column 4 of the ticker table holds slash-separated flags, one per case, chosen
                ' by caseColumn. For "yes/no/yes" with caseColumn 2, the entry is "no" and trading
                ' is disallowed. With caseColumn 5, UBound is 2 < 4, so the first entry "yes"
                ' applies. The text is lowercased first so "No" matches. Any entry other than
                ' "no", including an empty one, allows trading.
                strCaseLower = mtrxTickers(mySecurity.MMTickerRow, 4).ToLower
                strCaseSplit = Split(strCaseLower, "/")
                If UBound(strCaseSplit) >= caseColumn - 1 Then
                    If strCaseSplit(caseColumn - 1) = "no" Then
                        myTradeAllowed = False
                    Else
                        myTradeAllowed = True
                    End If
                Else
                    If strCaseSplit(0) = "no" Then
                        myTradeAllowed = False
                    Else
                        myTradeAllowed = True
                    End If
                End If
            End If

            ' ETFs and indexes get only the support overrides. Their fundamentals and stage-length
            ' defaults are left untouched.
            If Me.hasFundamentals = False Then
                overrideSupport()
                Exit Sub
            End If
            Try
                ' Columns follow a fixed order that isSupportField's names mirror. Year fields are
                ' Integer, so the Single from myToSingle is rounded on assignment.
                myDIV1_D = myToSingle(mtrxSecurity(mySecurity.secRow, 14))
                myDIV1_G = myToSingle(mtrxSecurity(mySecurity.secRow, 15))
                myDIV1_Ke = myToSingle(mtrxSecurity(mySecurity.secRow, 16))

                myDIV2_D = myToSingle(mtrxSecurity(mySecurity.secRow, 17))
                myDIV2_Y1 = myToSingle(mtrxSecurity(mySecurity.secRow, 18))
                myDIV2_G1 = myToSingle(mtrxSecurity(mySecurity.secRow, 19))
                myDIV2_G2 = myToSingle(mtrxSecurity(mySecurity.secRow, 20))
                myDIV2_Ke1 = myToSingle(mtrxSecurity(mySecurity.secRow, 21))
                myDIV2_Ke2 = myToSingle(mtrxSecurity(mySecurity.secRow, 22))


                myFCFE2_FCFE = myToSingle(mtrxSecurity(mySecurity.secRow, 23))
                myFCFE2_Y1 = myToSingle(mtrxSecurity(mySecurity.secRow, 24))
                myFCFE2_G1 = myToSingle(mtrxSecurity(mySecurity.secRow, 25))
                myFCFE2_G2 = myToSingle(mtrxSecurity(mySecurity.secRow, 26))
                myFCFE2_Ke1 = myToSingle(mtrxSecurity(mySecurity.secRow, 27))
                myFCFE2_Ke2 = myToSingle(mtrxSecurity(mySecurity.secRow, 28))

                myRE_BV = myToSingle(mtrxSecurity(mySecurity.secRow, 29))
                myRE_D = myToSingle(mtrxSecurity(mySecurity.secRow, 30))
                myRE_D1 = myToSingle(mtrxSecurity(mySecurity.secRow, 31))
                myRE_CEPS = myToSingle(mtrxSecurity(mySecurity.secRow, 32))
                myRE_CEPS1 = myToSingle(mtrxSecurity(mySecurity.secRow, 33))
                myRE_CEPS2 = myToSingle(mtrxSecurity(mySecurity.secRow, 34))
                myRE_Y1 = myToSingle(mtrxSecurity(mySecurity.secRow, 35))
                myRE_G1 = myToSingle(mtrxSecurity(mySecurity.secRow, 36))
                myRE_G2 = myToSingle(mtrxSecurity(mySecurity.secRow, 37))
                myRE_Ke1 = myToSingle(mtrxSecurity(mySecurity.secRow, 38))
                myRE_Ke2 = myToSingle(mtrxSecurity(mySecurity.secRow, 39))
                myRE_PR = myToSingle(mtrxSecurity(mySecurity.secRow, 40))

                myEG_D = myToSingle(mtrxSecurity(mySecurity.secRow, 41))
                myEG_D1 = myToSingle(mtrxSecurity(mySecurity.secRow, 42))
                myEG_CEPS = myToSingle(mtrxSecurity(mySecurity.secRow, 43))
                myEG_CEPS1 = myToSingle(mtrxSecurity(mySecurity.secRow, 44))
                myEG_CEPS2 = myToSingle(mtrxSecurity(mySecurity.secRow, 45))
                myEG_Y1 = myToSingle(mtrxSecurity(mySecurity.secRow, 46))
                myEG_G1 = myToSingle(mtrxSecurity(mySecurity.secRow, 47))
                myEG_G2 = myToSingle(mtrxSecurity(mySecurity.secRow, 48))
                myEG_Ke1 = myToSingle(mtrxSecurity(mySecurity.secRow, 49))
                myEG_Ke2 = myToSingle(mtrxSecurity(mySecurity.secRow, 50))
                myEG_PR = myToSingle(mtrxSecurity(mySecurity.secRow, 51))
                myMerton_A = myToSingle(mtrxSecurity(mySecurity.secRow, 52))
                myMerton_Vol = myToSingle(mtrxSecurity(mySecurity.secRow, 53))
                myMerton_Debt = myToSingle(mtrxSecurity(mySecurity.secRow, 54))
                myMerton_T = myToSingle(mtrxSecurity(mySecurity.secRow, 55))
                myMerton_Rf = myToSingle(mtrxSecurity(mySecurity.secRow, 56))

                myMCPM_Bond_Yield = myToSingle(mtrxSecurity(mySecurity.secRow, 57))
                myMCPM_Div_Yield = myToSingle(mtrxSecurity(mySecurity.secRow, 58))
                myMCPM_Volatility = myToSingle(mtrxSecurity(mySecurity.secRow, 59))
                myMCPM_Term = myToSingle(mtrxSecurity(mySecurity.secRow, 60))

                myALT_TA = myToSingle(mtrxSecurity(mySecurity.secRow, 61))
                myALT_NWC = myToSingle(mtrxSecurity(mySecurity.secRow, 62))
                myALT_RE = myToSingle(mtrxSecurity(mySecurity.secRow, 63))
                myALT_EBIT = myToSingle(mtrxSecurity(mySecurity.secRow, 64))
                myALT_SE = myToSingle(mtrxSecurity(mySecurity.secRow, 65))
                myALT_TL = myToSingle(mtrxSecurity(mySecurity.secRow, 66))
                myALT_S = myToSingle(mtrxSecurity(mySecurity.secRow, 67))
            Catch ex As Exception

            End Try
            ' Runs after the matrix load so any support value takes precedence over the matrix
            ' figure.
            overrideSupport()
            ' Applied after the overrides, so an override of zero or less still becomes 5. The
            ' array-based models size their arrays from these lengths. myMerton_T gets the same
            ' default, which keeps MertonModel from returning early on a zero term.
            If myDIV2_Y1 <= 0 Then myDIV2_Y1 = 5
            If myEG_Y1 <= 0 Then myEG_Y1 = 5
            If myFCFE2_Y1 <= 0 Then myFCFE2_Y1 = 5
            If myRE_Y1 <= 0 Then myRE_Y1 = 5
            If myMerton_T <= 0 Then myMerton_T = 5

        End If
    End Sub
    ''' <summary>
    ''' Infers an expected return from a put priced through clsBSOP. The strike is the price grown
    ''' at the bond-minus-dividend yield over the term. The put's share of the price is spread over
    ''' the bond annuity factor, and the bond yield is added. Example: yield 0.05, term 10, annuity
    ''' factor 1/0.05 - 1/(0.05 × 1.05^10) ≈ 20 - 12.28 = 7.72; put/price 0.10 gives 0.10/7.72 +
    ''' 0.05 ≈ 0.063. Slots: 1 price, 2 return, 3 put value, 4-7 inputs.
    ''' </summary>
    Public Function MCPMModel() As String()
        Dim MCPMs As New clsBSOP
        Dim d As Single
        Dim asExp As Boolean = False
        Dim MCPMData(7) As String
        ' Column 13 of the market data times the contract size. It is 0 when the security has no
        ' entry or ticker row, which sends the model to the fallback below.
        Dim mktPrice As Single = getPrice(13)

        If amIanIndex = True Then
            MCPMData(0) = myName
            MCPMData(1) = FormatNumber(mktPrice, 2)
            Return MCPMData
        End If
        ' A zero price or any non-positive yield, term or volatility falls back to myER. Slots 2
        ' and 3 then show N/A rather than the fallback.
        If mktPrice = 0 Then
            myMCPMER = myER
        ElseIf myMCPM_Bond_Yield <= 0 Or myMCPM_Term <= 0 Or myMCPM_Volatility <= 0 Then
            myMCPMER = myER
        Else
            d = myMCPM_Bond_Yield - myMCPM_Div_Yield
            ' A dividend yield above the bond yield is clamped so the strike never falls below the
            ' market price.
            If d < 0 Then d = 0
            MCPMs.strikePrice = mktPrice * (1 + d) ^ myMCPM_Term
            MCPMs.underlyingPrice = mktPrice
            MCPMs.riskFree = myMCPM_Bond_Yield
            MCPMs.maturity = myMCPM_Term
            MCPMs.volatility = myMCPM_Volatility
            MCPMs.optionType = cTypePutOption
            MCPMs.divYld = myMCPM_Div_Yield
            ' d is reused to hold the put price, which slot 3 reports.
            d = MCPMs.price()
            Dim dblTemp1 As Single = d / mktPrice
            ' 1/y minus 1/(y(1+y)^T) is the present value of a level payment of 1 for T years at
            ' yield y.
            Dim dblBondPV As Single = 1 / myMCPM_Bond_Yield
            Dim dblD As Single = myMCPM_Bond_Yield * (1 + myMCPM_Bond_Yield) ^ myMCPM_Term
            dblD = 1 / dblD
            ' Guards the division. A non-positive factor falls back to myER.
            If dblBondPV - dblD > 0 Then
                myMCPMER = dblTemp1 / (dblBondPV - dblD)
                myMCPMER = myMCPMER + myMCPM_Bond_Yield
                asExp = True
            Else
                myMCPMER = myER
            End If
        End If
        MCPMData(0) = myName
        If asExp = True Then
            MCPMData(2) = FormatNumber(myMCPMER, 4)
            MCPMData(3) = FormatNumber(d, 4)
        Else
            MCPMData(2) = "N/A"
            MCPMData(3) = "N/A"
        End If

        MCPMData(1) = FormatNumber(mktPrice, 2)
        MCPMData(4) = FormatNumber(myMCPM_Bond_Yield, 4)
        MCPMData(5) = FormatNumber(myMCPM_Div_Yield, 4)
        MCPMData(6) = FormatNumber(myMCPM_Volatility, 4)
        MCPMData(7) = FormatNumber(myMCPM_Term, 2)
        Return MCPMData
    End Function
#Region "DIV 1 Model"
    ''' <summary>
    ''' Constant-growth dividend value. The multiplier is (1+g)/(ke-g), and the value is D times it.
    ''' Example: D 2, g 0.04, ke 0.09 gives multiplier 20.8 and value 41.6. At price 50, slot 3 is
    ''' (50-41.6)×100/50 = 16.8%, slot 6 is 0.04 + 1.04×2/50 = 0.0816, and slot 5 is 50/20.8 ≈
    ''' 2.404, the dividend the price implies.
    ''' </summary>
    Public Function Div1Model() As String()
        Dim mktPrice, iDiv, ptyMetr, DPV As Single
        Dim myDiv() As String
        ReDim myDiv(8)
        myDiv(0) = myName
        ' An index gets only its name; every other slot stays Nothing.
        If amIanIndex Then Return myDiv
        mktPrice = getPrice(13)
        ptyMetr = (1 + myDIV1_G) / (myDIV1_Ke - myDIV1_G)
        iDiv = myDIV1_D * ptyMetr
        ' Slots 3 and 6 divide by the price, so they show N/A when it is zero or negative.
        If mktPrice > 0 Then
            DPV = (mktPrice - iDiv) * 100 / mktPrice
            myDiv(3) = FormatNumber(DPV, 2, TriState.True, TriState.False, TriState.True) & "%"
            myDiv(6) = FormatNumber(myDIV1_G + (1 + myDIV1_G) * myDIV1_D / mktPrice, 2)
        Else
            myDiv(3) = " N/A"
            myDiv(6) = " N/A"
        End If
        myDiv(1) = FormatNumber(mktPrice, 2)
        myDiv(2) = FormatNumber(iDiv, 2)
        myDiv(4) = FormatNumber(myDIV1_D, 3)
        myDiv(5) = FormatNumber(mktPrice / ptyMetr, 3, TriState.True, TriState.False, TriState.True)
        myDiv(7) = FormatNumber(myDIV1_G, 4)
        myDiv(8) = FormatNumber(myDIV1_Ke, 4)
        Return myDiv
    End Function
#End Region
#Region "Abnormal Earnings Growth Model"
    ''' <summary>
    ''' Fills the caller's arrays in place; they are reference types, so ByVal still lets the method
    ''' write them. It needs myEG_Y1 &gt;= 2 because eps(1) and eps(2) are set directly. EPS grows
    ''' at G1 after year 2. Dividends after year 1 are EPS × payout. AEG(i) = eps(i) + ke×d(i-1) -
    ''' (1+ke)×eps(i-1), discounted to year 1. The intrinsic value is capitalised as (eps1 + PV AEG
    ''' + PV CV)/ke.
    ''' </summary>
    Friend Sub calculateEGModel(ByVal eps() As Single, ByVal d() As Single, ByVal dpske() As Single, ByVal cd() As Single, ByVal ne() As Single, _
    ByVal aeg() As Single, ByVal pvaegT() As Single, ByRef cv As Single, ByRef pvcv As Single, ByRef pvaeg As Single, _
    ByRef ce As Single, ByRef iv As Single)

        Dim i As Integer
        eps(1) = myEG_CEPS1
        eps(2) = myEG_CEPS2
        For i = 3 To myEG_Y1
            eps(i) = eps(i - 1) * (1 + myEG_G1)
        Next
        d(1) = myEG_D1
        For i = 2 To myEG_Y1
            d(i) = eps(i) * myEG_PR
        Next
        pvaeg = 0
        ' Example: eps1 2, eps2 2.2, D1 0.8, ke 0.1. At i = 2, cum-dividend earnings are 2.2 +
        ' 0.08 = 2.28, normal earnings 2×1.1 = 2.2, AEG 0.08 and PV 0.08/1.1 ≈ 0.0727. The loop
        ' starts at 2 because AEG needs the prior year.
        For i = 2 To myEG_Y1
            dpske(i) = d(i - 1) * myEG_Ke1
            cd(i) = eps(i) + dpske(i)
            ne(i) = eps(i - 1) * (1 + myEG_Ke1)
            aeg(i) = cd(i) - ne(i)
            pvaegT(i) = aeg(i) / (1 + myEG_Ke1) ^ (i - 1)
            pvaeg = pvaeg + pvaegT(i)
        Next
        ' Continuing value grows the last AEG at G2 and capitalises it at Ke2 - G2. It is
        ' discounted Y1-1 years because all values sit at year 1.
        cv = aeg(myEG_Y1) * (1 + myEG_G2) / (myEG_Ke2 - myEG_G2)
        pvcv = cv / (1 + myEG_Ke1) ^ (myEG_Y1 - 1)
        ce = eps(1) + pvaeg + pvcv
        iv = ce / myEG_Ke1
    End Sub
    ''' <summary>
    ''' Sizes the work arrays 0..myEG_Y1, then reports intrinsic value (slot 2), price minus value
    ''' (slot 3), trailing and forward P/E (4, 6) and their growth-adjusted ratios (5, 7), followed
    ''' by the inputs.
    ''' </summary>
    Public Function acctEGModel() As String()
        Dim egData(17) As String
        Dim mktPrice As Single
        Dim temp As Single
        Dim pvaeg, cv, pvcv, ce, iv As Single
        egData(0) = myName
        If amIanIndex = True Then
            Return egData
        End If
        mktPrice = getPrice(13)
        egData(1) = FormatNumber(mktPrice, 2)
        Dim eps(myEG_Y1) As Single
        Dim d(myEG_Y1) As Single
        Dim dpske(myEG_Y1) As Single
        Dim cd(myEG_Y1) As Single
        Dim ne(myEG_Y1) As Single
        Dim aeg(myEG_Y1) As Single
        Dim pvaegT(myEG_Y1) As Single

        calculateEGModel(eps, d, dpske, cd, ne, aeg, pvaegT, cv, pvcv, pvaeg, ce, iv)
        egData(2) = FormatNumber(iv, 4)
        egData(3) = FormatNumber(mktPrice - iv, 4)
        ' Example: price 40, CEPS 2 and CEPS1 2.2 give P/E 20. Growth is 10 percentage points, so
        ' slot 5 is 20/10 = 2. Slot 7 repeats this one year forward with CEPS2.
        temp = mktPrice / myEG_CEPS
        egData(4) = FormatNumber(temp, 4)
        temp = temp / (100 * (myEG_CEPS1 / myEG_CEPS - 1))
        egData(5) = FormatNumber(temp, 4)
        temp = mktPrice / myEG_CEPS1
        egData(6) = FormatNumber(temp, 4)
        temp = temp / (100 * (myEG_CEPS2 / myEG_CEPS1 - 1))
        egData(7) = FormatNumber(temp, 4)
        egData(8) = FormatNumber(myEG_CEPS, 4)
        egData(9) = FormatNumber(myEG_CEPS1, 4)
        egData(10) = FormatNumber(myEG_CEPS2, 4)
        egData(11) = FormatNumber(myEG_Y1, 4)
        egData(12) = FormatNumber(myEG_G1, 4)
        egData(13) = FormatNumber(myEG_G2, 4)
        egData(14) = FormatNumber(myEG_Ke1, 4)
        egData(15) = FormatNumber(myEG_Ke2, 4)
        egData(16) = FormatNumber(myEG_D1, 4)
        egData(17) = FormatNumber(myEG_PR, 4)
        Return egData
    End Function
#End Region
#Region "Portfolio Code"
    ''' <summary>
    ''' Clears every holding and trade statistic, then refreshes mktValue so the derived equity and
    ''' percentage fields match an empty position.
    ''' </summary>
    Public Sub deletePortfolio() Implements modRTClient.ISecurityClass.deletePortfolio
        myCashQty = 0
        myMarginQty = 0
        myMarginDeposit = 0
        myMarginLoan = 0
        myShortQty = 0
        myShortCashHeld = 0
        myShortDeposit = 0
        myDividends = 0
        myBuyVWAP = 0
        mySellVWAP = 0
        myBuyVolume = 0
        mySellVolume = 0
        mktValue = getPositionValue()
    End Sub
    ''' <summary>
    ''' Expects fields separated by ChrW(31), at least 16 of them. A shorter record is ignored and
    ''' leaves the position unchanged. Fields 0, 5, 6 and 11 are skipped, and the rest map by
    ''' position to the quantities, deposits, loan, dividends and VWAP statistics. The final
    ''' getPositionValue call refreshes the derived values.
    ''' </summary>
    Public Sub setPortfolio(ByVal strPortfolio As String) Implements modRTClient.ISecurityClass.setPortfolio
        Dim strPositionVars() As String
        Dim strPortfolioSplit As String

        strPortfolioSplit = strPortfolio
        strPositionVars = Split(strPortfolioSplit, ChrW(31))
        If UBound(strPositionVars) < 15 Then Exit Sub


        myCashQty = myToInteger(strPositionVars(1))
        myMarginQty = myToInteger(strPositionVars(2))
        myMarginDeposit = myToSingle(strPositionVars(3))
        myMarginLoan = myToSingle(strPositionVars(4))
        myShortQty = myToInteger(strPositionVars(7))
        myShortCashHeld = myToSingle(strPositionVars(8))
        myShortDeposit = myToSingle(strPositionVars(9))
        myDividends = myToSingle(strPositionVars(10))
        myBuyVWAP = myToSingle(strPositionVars(12))
        mySellVWAP = myToSingle(strPositionVars(13))
        myBuyVolume = myToSingle(strPositionVars(14))
        mySellVolume = myToSingle(strPositionVars(15))
        mktValue = getPositionValue()
    End Sub
    ''' <summary>
    ''' Net quantity times the last price. It returns 0 when the name or ticker row is missing,
    ''' because the function value is never set on those paths.
    ''' </summary>
    Public Function lastValue() As Single
        Dim mySecurity As clsTraderSecurity
        Dim lastPrice As Single
        If securities(myName) = True Then
            mySecurity = securities.item(myName)
            Dim mmTkrRow As Integer
            mmTkrRow = mySecurity.MMTickerRow
            If mmTkrRow > 0 Then
                lastPrice = getPrice(colLast)
                lastValue = lastPrice * (myCashQty + myMarginQty - myShortQty)
            End If
        Else
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Scales the raw market-data column by the contract size, treating a size of 0 or less as 1.
    ''' Example: quote 2.5 with size 100 gives 250. It returns 0 with no entry or ticker row. The
    ''' valuation models and position values all go through this method.
    ''' </summary>
    Public Overridable Function getPrice(ByVal cMktDataCol As Integer) As Single Implements modRTClient.ISecurityClass.getPrice
        Dim mySecurity As clsTraderSecurity
        If securities(myName) = True Then
            mySecurity = securities.item(myName)
            If mySecurity.MMTickerRow > 0 Then

                Dim temp As Single
                temp = myToSingle(mtrxMktData(mySecurity.MMTickerRow, cMktDataCol))
                Dim lCMult As Single
                lCMult = getContractSize(mySecurity.MMTickerRow)
                If lCMult <= 0 Then
                    lCMult = 1

                End If

                getPrice = temp * lCMult
            End If
        End If

    End Function
    ''' <summary>
    ''' Unlike getPrice, this passes a non-positive size through unchanged. It gives 1 when the name
    ''' has no entry.
    ''' </summary>
    Friend Function contractSize() As Integer
        If securities(myName) = True Then
            Dim mySecurity As clsTraderSecurity
            mySecurity = securities.item(myName)
            contractSize = getContractSize(mySecurity.MMTickerRow)
        Else
            contractSize = 1
        End If
    End Function
    ''' <summary>
    ''' Same column read as getPrice but without the contract-size scaling.
    ''' </summary>
    Public Overridable Function getQuote(ByVal cMktDataCol As Integer) As Single Implements modRTClient.ISecurityClass.getQuote
        Dim mySecurity As clsTraderSecurity
        If securities(myName) = True Then
            mySecurity = securities.item(myName)
            If mySecurity.MMTickerRow > 0 Then

                Dim temp As Single
                temp = myToSingle(mtrxMktData(mySecurity.MMTickerRow, cMktDataCol))
                getQuote = temp
            End If
        End If

    End Function

    ''' <summary>
    ''' Values the unmatched volume against the last price. Example: buys 100 at 10, sells 40 at 12,
    ''' last 11 gives 60 × (11-10) = 60. When sells exceed buys, the excess is valued as (sell VWAP
    ''' - last).
    ''' </summary>
    Public Function unrealizedGainLoss() As Single Implements modRTClient.ISecurityClass.unrealizedGainLoss
        Dim myCurrentPrice As Single
        If myBuyVolume >= mySellVolume Then
            myCurrentPrice = getPrice(colLast)
            unrealizedGainLoss = (myBuyVolume - mySellVolume) * (myCurrentPrice - myBuyVWAP)
        Else
            unrealizedGainLoss = (mySellVolume - myBuyVolume) * (mySellVWAP - getPrice(colLast))
        End If
    End Function
    ''' <summary>
    ''' Matched volume is the smaller of buy and sell volume, priced at the VWAP spread. In the
    ''' example above this is 40 × (12-10) = 80.
    ''' </summary>
    Public Function realizedGainLoss() As Single Implements modRTClient.ISecurityClass.realizedGainLoss
        If myBuyVolume >= mySellVolume Then
            realizedGainLoss = (mySellVWAP - myBuyVWAP) * mySellVolume
        Else
            realizedGainLoss = (mySellVWAP - myBuyVWAP) * (myBuyVolume)
        End If
    End Function
    ''' <summary>
    ''' Current holding value minus net cash spent. With 60 shares held in the example: 660 - (1000
    ''' - 480) = 140, which is realized 80 plus unrealized 60. The two agree only while the quantity
    ''' fields match buy volume minus sell volume.
    ''' </summary>
    Public Function gainLoss() As Single Implements modRTClient.ISecurityClass.gainLoss

        gainLoss = lastValue() - totalCost()
    End Function
    ''' <summary>
    ''' Buy cost minus sell proceeds, both taken at their VWAPs.
    ''' </summary>
    Public Function totalCost() As Single
        totalCost = myBuyVWAP * myBuyVolume - mySellVWAP * mySellVolume
    End Function
    ''' <summary>
    ''' Same as lastValue but prices with market-data column 8 instead of colLast.
    ''' </summary>
    Public Function previousValue() As Single
        Dim mySecurity As clsTraderSecurity
        Dim lastPrice As Single
        If securities(myName) = True Then
            mySecurity = securities.item(myName)
            Dim mmTkrRow As Integer
            mmTkrRow = mySecurity.MMTickerRow
            If mmTkrRow > 0 Then
                lastPrice = getPrice(8)
                previousValue = lastPrice * (myCashQty + myMarginQty - myShortQty)
            End If
        Else
            Exit Function
        End If
    End Function
    Public Function getQty() As Single Implements modRTClient.ISecurityClass.getQty
        getQty = myCashQty + myMarginQty - myShortQty
    End Function
    ''' <summary>
    ''' Any nonzero quantity counts, including negative values.
    ''' </summary>
    Public Function hasPosition() As Boolean Implements modRTClient.ISecurityClass.hasPosition
        If myCashQty = 0 And myMarginQty = 0 And myShortQty = 0 Then
            hasPosition = False
        Else
            hasPosition = True
        End If
    End Function
    Public Function getDividends() As Single
        getDividends = myDividends
    End Function
    ''' <summary>
    ''' Recomputes position values first so the equity and value returned reflect the current last
    ''' price rather than the previous refresh.
    ''' </summary>
    Public Sub getShortInfo(ByRef sQty As Single, ByRef sDeposit As Single, ByRef sCash As Single, ByRef sEquity As Single, ByRef sValue As Single)
        mktValue = getPositionValue()
        sQty = myShortQty
        sDeposit = myShortDeposit
        sCash = myShortCashHeld
        sEquity = shortEquity
        sValue = mktValueShort
    End Sub
    ''' <summary>
    ''' Refreshes like getShortInfo, so mEquity and mVal use the latest price.
    ''' </summary>
    Public Sub getMarginInfo(ByRef mQty As Single, ByRef mDeposit As Single, ByRef mLoan As Single, ByRef mEquity As Single, ByRef mVal As Single)
        mktValue = getPositionValue()
        mQty = myMarginQty
        mDeposit = myMarginDeposit
        mLoan = myMarginLoan
        mEquity = marginEquity
        mVal = mktValueMargin
    End Sub
    Public Sub getVWAPInfo(ByRef bVWAP As Single, ByRef bVol As Single, ByRef sVWAP As Single, ByRef sVol As Single)
        bVWAP = myBuyVWAP
        bVol = myBuyVolume
        sVWAP = mySellVWAP
        sVol = mySellVolume
    End Sub
    ''' <summary>
    ''' Two decimals with a leading digit, no parentheses for negatives and grouped digits. 1234.5
    ''' shows as 1,234.50, with separators set by the current culture.
    ''' </summary>
    Public ReadOnly Property positionValueString() As String
        Get
            positionValueString = FormatNumber(getPositionValue, 2, TriState.True, TriState.False, TriState.True)
        End Get
    End Property
    ''' <summary>
    ''' Sums cash value, short equity and margin equity. Example: short 100 at 20 with 2500 cash
    ''' held and 1250 deposit gives 1750 equity and pct 1750/2000 = 0.875. Margin 50 at 20 with a
    ''' 600 loan and no deposit gives 400 equity and pct 0.4. Without an entry or ticker row it
    ''' returns 0 and leaves the derived fields unchanged.
    ''' </summary>
    Public Function getPositionValue() As Single Implements modRTClient.ISecurityClass.getPositionValue
        Dim mySecurity As clsTraderSecurity
        If securities(myName) = True Then
            mySecurity = securities.item(myName)
            Dim mmTkrRow As Integer
            mmTkrRow = mySecurity.MMTickerRow
            If mmTkrRow > 0 Then
                Dim lastPrice As Single
                lastPrice = getPrice(colLast)
                mktValueCash = myCashQty * lastPrice
                mktValueMargin = myMarginQty * lastPrice
                mktValueShort = myShortQty * lastPrice
                shortEquity = myShortCashHeld + myShortDeposit - myShortQty * lastPrice
                shortPct = myShortQty * lastPrice
                ' The equity ratio is set only when the exposure is positive. A zero or negative
                ' exposure gives 0 instead of a division.
                If shortPct > 0 Then
                    shortPct = shortEquity / shortPct
                Else : shortPct = 0
                End If
                marginEquity = myMarginQty * lastPrice - myMarginLoan _
                     + myMarginDeposit
                marginPct = myMarginQty * lastPrice
                If marginPct > 0 Then
                    marginPct = marginEquity / marginPct
                Else : marginPct = 0
                End If
                getPositionValue = mktValueCash + shortEquity + marginEquity
            End If
        Else
            Exit Function
        End If
    End Function
#End Region
    ''' <summary>
    ''' Residual-earnings value on clean-surplus book value: bv(i) = bv(i-1) + eps - d. Residual
    ''' earnings are eps - ke × opening book, discounted i years. The continuing value grows the
    ''' last residual at G2 over Ke2 - G2 and is discounted Y1 years. Example: book 10, eps1 1.5, D1
    ''' 0.5, ke 0.1 gives residual 0.5, PV 0.4545 and closing book 11. It needs myRE_Y1 &gt;= 2.
    ''' </summary>
    Friend Sub calculateREModel(ByVal eps() As Single, ByVal d() As Single, ByVal bv() As Single, ByVal re() As Single, ByVal repv() As Single, ByRef abVal As Single, ByRef cVal As Single, ByRef pvCval As Single, ByRef iv As Single)
        Dim i As Integer
        bv(0) = myRE_BV
        eps(1) = myRE_CEPS1
        eps(2) = myRE_CEPS2
        For i = 3 To myRE_Y1
            eps(i) = eps(i - 1) * (1 + myRE_G1)
        Next
        abVal = 0
        d(1) = myRE_D1
        For i = 2 To myRE_Y1
            d(i) = eps(i) * myRE_PR
        Next
        For i = 1 To myRE_Y1
            bv(i) = bv(i - 1) + eps(i) - d(i)
            re(i) = eps(i) - bv(i - 1) * myRE_Ke1
            repv(i) = re(i) / (1 + myRE_Ke1) ^ i
            abVal = abVal + repv(i)
        Next
        cVal = re(myRE_Y1) * (1 + myRE_G2) / (myRE_Ke2 - myRE_G2)
        pvCval = cVal / (1 + myRE_Ke1) ^ myRE_Y1
        iv = abVal + pvCval + myRE_BV
    End Sub
    ''' <summary>
    ''' Sizes the arrays 0..myRE_Y1 and reports the PV of residual earnings (slot 2), PV of
    ''' continuing value (3), intrinsic value (4), premium over book (5) and price minus value (6),
    ''' then the inputs.
    ''' </summary>
    Public Function acctREModel() As String()
        Dim reData(15) As String
        Dim bookVal(), repv() As Single
        Dim mktPrice, abV, cV, pvCV, iv As Single
        Dim eps(), d(), re() As Single
        reData(0) = myName
        If amIanIndex = True Then
            Return reData
        End If
        mktPrice = getPrice(13)
        reData(1) = FormatNumber(mktPrice, 2)
        ReDim bookVal(myRE_Y1), repv(myRE_Y1)
        ReDim eps(myRE_Y1), d(myRE_Y1), re(myRE_Y1)
        calculateREModel(eps, d, bookVal, re, repv, abV, cV, pvCV, iv)
        reData(2) = FormatNumber(abV, 2)
        reData(3) = FormatNumber(pvCV, 2)
        reData(4) = FormatNumber(iv, 2)
        reData(5) = FormatNumber(abV + pvCV, 2)
        reData(6) = FormatNumber(mktPrice - (abV + pvCV + myRE_BV), 2)
        reData(7) = FormatNumber(myRE_BV, 2)
        reData(8) = FormatNumber(myRE_CEPS1, 2)
        reData(9) = FormatNumber(myRE_CEPS2, 2)
        reData(10) = FormatNumber(myRE_Y1, 0)
        reData(11) = FormatNumber(myRE_G1, 4)
        reData(12) = FormatNumber(myRE_G2, 4)
        reData(13) = FormatNumber(myRE_Ke1, 4)
        reData(14) = FormatNumber(myRE_Ke2, 4)
        reData(15) = FormatNumber(myRE_PR, 4)
        Return reData
    End Function
#Region " 2 Stage Models"
    ''' <summary>
    ''' Builds a display grid with 13 rows and Y1+2 columns. Column 0 holds labels, column 1 the
    ''' current dividend and the summary figures, and columns 2..Y1+1 one year each. Example: D0 1,
    ''' G1 0.1, Ke1 0.1 makes every year's PV exactly 1, so part A equals Y1.
    ''' </summary>
    Friend Function calcDivModel2() As String(,)
        Dim myDivD(myDIV2_Y1), pvIV, pvCV, iv As Single
        Dim myDIVModel(12, myDIV2_Y1 + 1) As String
        Dim i As Integer
        myDIVModel(0, 0) = "Dividend Model: 2 Stage"

        myDIVModel(1, 0) = "Dividend"
        myDIVModel(2, 0) = "Stage 1 Growth Rate"
        myDIVModel(3, 0) = "Discount Rate(ke)"
        myDIVModel(4, 0) = "PV Stage 1 Dividend"
        myDIVModel(5, 0) = "A. Sum PV of Stage 1 Dividend"
        myDIVModel(6, 0) = "Stage 2 Growth Rate"
        myDIVModel(7, 0) = "Stage 2 ke"
        myDIVModel(8, 0) = "FV (End of Stage 1) Continuing Value "
        myDIVModel(9, 0) = "B. PV Continuing Value"
        myDIVModel(10, 0) = "Intrinsic Value = A+B"
        myDIVModel(11, 0) = "Stock Price"
        myDIVModel(12, 0) = "Expected Return"
        myDIVModel(1, 1) = FormatNumber(myDIV2_D, 4)
        Dim divNow As Single
        Dim pvD As Single
        divNow = myDIV2_D
        Dim PVAtStartYear As Single

        PVAtStartYear = 1
        Dim pvDiv As Single

        pvIV = 0
        For i = 1 To myDIV2_Y1
            myDIVModel(0, 1 + i) = i.ToString
            divNow = divNow * (1 + myDIV2_G1)
            myDivD(i) = divNow
            ' The compound discount factor grows each pass, so year i is divided by (1+Ke1)^i
            ' without recomputing the power.
            PVAtStartYear = PVAtStartYear * (1 + myDIV2_Ke1)
            myDIVModel(1, 1 + i) = FormatNumber(divNow, 4)
            myDIVModel(2, 1 + i) = FormatNumber(myDIV2_G1, 4)
            myDIVModel(3, 1 + i) = FormatNumber(myDIV2_Ke1, 4)

            pvDiv = divNow / PVAtStartYear
            pvIV = pvIV + pvDiv


            myDIVModel(4, 1 + i) = FormatNumber(pvDiv, 4)
        Next


        myDIVModel(5, 1) = FormatNumber(pvIV, 4)
        ' No digit count is given here, so these two use the regional default number of decimals.
        myDIVModel(6, 1) = FormatNumber(myDIV2_G2)
        myDIVModel(7, 1) = FormatNumber(myDIV2_Ke2)


        ' The continuing value uses the last stage-one dividend grown once at G2 over Ke2 - G2,
        ' then is discounted Y1 years at the stage-one rate.
        pvCV = myDivD(myDIV2_Y1) * (1 + myDIV2_G2) / (myDIV2_Ke2 - myDIV2_G2)
        myDIVModel(8, 1) = FormatNumber(pvCV, 4)
        pvCV = pvCV / (1 + myDIV2_Ke1) ^ myDIV2_Y1
        myDIVModel(9, 1) = FormatNumber(pvCV, 4)
        iv = pvIV + pvCV
        myDIVModel(10, 1) = FormatNumber(iv, 4)
        myDIVModel(11, 1) = FormatNumber(Me.getPrice(13), 4)
        ' Solves for the single rate that prices the projected dividends at the market price. The
        ' -999 sentinel becomes N/A.
        pvD = twoStageModelER(myDivD, myDIV2_Y1, myDIV2_G1, myDIV2_G2, Me.getPrice(13))
        If pvD < -998 Then
            myDIVModel(12, 1) = "N/A"
        Else
            myDIVModel(12, 1) = FormatNumber(pvD, 4)
        End If

        Return myDIVModel
    End Function
    ''' <summary>
    ''' Same grid as calcDivModel2 built from the FCFE inputs. divNow and pvDiv hold FCFE figures
    ''' here.
    ''' </summary>
    Friend Function calcFCFEModel2() As String(,)
        Dim myFCFED(myFCFE2_Y1), pvIV, pvCV, iv As Single
        Dim myFCFEModel(12, myFCFE2_Y1 + 1) As String
        Dim i As Integer
        myFCFEModel(0, 0) = "FCFE Model: 2 Stage"

        myFCFEModel(1, 0) = "FCFE"
        myFCFEModel(2, 0) = "Stage 1 Growth Rate"
        myFCFEModel(3, 0) = "Discount Rate(ke)"
        myFCFEModel(4, 0) = "PV Stage 1 FCFE"
        myFCFEModel(5, 0) = "A. Sum PV of Stage 1 FCFE"
        myFCFEModel(6, 0) = "Stage 2 Growth Rate"
        myFCFEModel(7, 0) = "Stage 2 ke"
        myFCFEModel(8, 0) = "FV (End of Stage 1) Continuing Value "
        myFCFEModel(9, 0) = "B. PV Continuing Value"
        myFCFEModel(10, 0) = "Intrinsic Value = A+B"
        myFCFEModel(11, 0) = "Stock Price"
        myFCFEModel(12, 0) = "Expected Return"
        myFCFEModel(1, 1) = FormatNumber(myFCFE2_FCFE, 4)
        Dim divNow As Single
        Dim pvD As Single
        divNow = myFCFE2_FCFE
        Dim PVAtStartYear As Single

        PVAtStartYear = 1
        Dim pvDiv As Single

        pvIV = 0
        For i = 1 To myFCFE2_Y1
            myFCFEModel(0, 1 + i) = i.ToString
            divNow = divNow * (1 + myFCFE2_G1)
            myFCFED(i) = divNow
            PVAtStartYear = PVAtStartYear * (1 + myFCFE2_Ke1)
            myFCFEModel(1, 1 + i) = FormatNumber(divNow, 4)
            myFCFEModel(2, 1 + i) = FormatNumber(myFCFE2_G1, 4)
            myFCFEModel(3, 1 + i) = FormatNumber(myFCFE2_Ke1, 4)

            pvDiv = divNow / PVAtStartYear
            pvIV = pvIV + pvDiv


            myFCFEModel(4, 1 + i) = FormatNumber(pvDiv, 4)
        Next


        myFCFEModel(5, 1) = FormatNumber(pvIV, 4)
        myFCFEModel(6, 1) = FormatNumber(myFCFE2_G2)
        myFCFEModel(7, 1) = FormatNumber(myFCFE2_Ke2)


        pvCV = myFCFED(myFCFE2_Y1) * (1 + myFCFE2_G2) / (myFCFE2_Ke2 - myFCFE2_G2)
        myFCFEModel(8, 1) = FormatNumber(pvCV, 4)
        pvCV = pvCV / (1 + myFCFE2_Ke1) ^ myFCFE2_Y1
        myFCFEModel(9, 1) = FormatNumber(pvCV, 4)
        iv = pvIV + pvCV
        myFCFEModel(10, 1) = FormatNumber(iv, 4)
        myFCFEModel(11, 1) = FormatNumber(Me.getPrice(13), 4)
        pvD = twoStageModelER(myFCFED, myFCFE2_Y1, myFCFE2_G1, myFCFE2_G2, Me.getPrice(13))
        If pvD < -998 Then
            myFCFEModel(12, 1) = "N/A"
        Else
            myFCFEModel(12, 1) = FormatNumber(pvD, 4)
        End If

        Return myFCFEModel
    End Function
    ''' <summary>
    ''' Solves for each stage-two input in turn, holding the others fixed, so the two-stage PV
    ''' equals the price. Slots: 1 G1, 2 G2, 3 Ke1, 4 Ke2, 5 implied dividend. PV scales linearly
    ''' with the dividend, so a PV of 40 from D 1 at price 50 implies 1.25. Everything is N/A unless
    ''' the dividend is positive.
    ''' </summary>
    Public Function DIV2Implieds() As String()
        Dim myDMI(11) As String
        Dim mktPrice As Double
        Dim myFV As Double

        myDMI(0) = myName
        If amIanIndex = True Then
            Return myDMI
        End If
        mktPrice = getPrice(13)
        If myDIV2_D > 0 Then
            myDMI(1) = FormatNumber(growth1(myDIV2_G1, myDIV2_G2, myDIV2_Y1, myDIV2_Ke1, myDIV2_Ke2, mktPrice, myDIV2_D), 4)
            myDMI(2) = FormatNumber(growth2(myDIV2_G1, myDIV2_G2, myDIV2_Y1, myDIV2_Ke1, myDIV2_Ke2, mktPrice, myDIV2_D), 4)
            myDMI(3) = FormatNumber(disc1(myDIV2_G1, myDIV2_G2, myDIV2_Y1, myDIV2_Ke1, myDIV2_Ke2, mktPrice, myDIV2_D), 4)
            myDMI(4) = FormatNumber(disc2(myDIV2_G1, myDIV2_G2, myDIV2_Y1, myDIV2_Ke1, myDIV2_Ke2, mktPrice, myDIV2_D), 4)
            myFV = twoStagePV(myDIV2_G1, myDIV2_G2, myDIV2_Y1, myDIV2_Ke1, myDIV2_Ke2, myDIV2_D)
            myFV = (mktPrice / myFV) * myDIV2_D
            myDMI(5) = FormatNumber(myFV, 4)
        Else
            myDMI(1) = "N/A"
            myDMI(2) = "N/A"
            myDMI(3) = "N/A"
            myDMI(4) = "N/A"
            myDMI(5) = "N/A"
        End If
        myDMI(6) = FormatNumber(myDIV2_D, 4)
        myDMI(7) = FormatNumber(myDIV2_G1, 4)
        myDMI(8) = FormatNumber(myDIV2_G2, 4)
        myDMI(9) = FormatNumber(myDIV2_Y1, 4)
        myDMI(10) = FormatNumber(myDIV2_Ke1, 4)
        myDMI(11) = FormatNumber(myDIV2_Ke2, 4)
        Return myDMI
    End Function
    ''' <summary>
    ''' Finds the stage-one growth that matches price p. It first steps in 0.005 increments, up to
    ''' 5000 times, until PV crosses p, which sets a bracket. It then bisects 25 times and returns
    ''' the last midpoint. If no crossing is found, both bracket ends stay 0 and the result is 0.
    ''' </summary>
    Private Function growth1(ByVal g1 As Double, ByVal g2 As Double, ByVal y1 As Double, ByVal d1 As Double, ByVal d2 As Double, ByVal p As Double, ByVal myDIV2_D As Double) As Double

        Dim v1, v2, v3, v4 As Double
        Dim i As Integer
        Dim fv, fv1, fv2 As Double
        Dim epsilon As Double
        Dim mean As Double
        epsilon = 0.005 'Convergence Criterion
        v3 = g1
        fv = twoStagePV(v3, g2, y1, d1, d2, myDIV2_D)
        If fv <= p Then
            ' PV rises with growth, so a PV at or below the price means the root lies above g1.
            For i = 1 To 5000
                v3 = v3 + epsilon
                fv = twoStagePV(v3, g2, y1, d1, d2, myDIV2_D)
                If fv > p Then
                    v2 = v3
                    v1 = g1
                    fv2 = fv - p
                    fv1 = twoStagePV(v1, g2, y1, d1, d2, myDIV2_D) - p
                    Exit For
                End If
            Next
        Else
            For i = 1 To 5000
                v3 = v3 - epsilon
                fv = twoStagePV(v3, g2, y1, d1, d2, myDIV2_D)
                If fv < p Then
                    v1 = v3
                    v2 = g1
                    fv1 = fv - p
                    fv2 = twoStagePV(v2, g2, y1, d1, d2, myDIV2_D) - p
                    Exit For
                End If
            Next
        End If
        ' Each pass replaces whichever end has a residual of the same sign as the midpoint's,
        ' keeping the root between them. Twenty-five halvings of a 0.005 bracket leave a width
        ' near 1.5e-10.
        For i = 1 To 25
            v3 = 0.5 * (v2 + v1)
            v4 = twoStagePV(v3, g2, y1, d1, d2, myDIV2_D) - p
            If v4 > 0 And fv2 > 0 Then
                v2 = v3
                fv2 = v4
            ElseIf v4 > 0 And fv1 > 0 Then
                v1 = v3
                fv1 = v4
            ElseIf v4 < 0 And fv2 < 0 Then
                v2 = v3
                fv2 = v4
            ElseIf v4 < 0 And fv1 < 0 Then
                v1 = v3
                fv1 = v4
            End If
        Next

        mean = v3
        growth1 = mean
    End Function
    Private Function twoStagePV(ByVal g1 As Double, ByVal g2 As Double, ByVal y1 As Double, ByVal d1 As Double, ByVal d2 As Double, ByVal myDIV2_D As Double) As Double

        'This routine will calculate the present value of a firm with
        '2 growth stages.
        'Parameters:
        ' g1 - Growth Rate in First Stage
        ' g2 - Growth Rate in Second Stage (after y1)
        ' y1 - Length of First Growth Stage (years)
        ' d1 - Expected Return in First Stage
        ' d2 - Expected Return in Second Stage (after y1)
        ' myDIV2_D - Value of Dividend Just Paid (t=0)

        Dim k() As Double
        Dim period As Integer
        Dim dSN, pvTotN As Single

        ' 	Calculate present value of dividends for t=1 to y1
        '		PVDiv=PVDiv+D(t)/[(1+d1)^t]
        Dim fy1 As Integer
        ' Truncates the stage length for the array and loop. The terminal discount uses the
        ' untruncated y1, which is the same for the whole numbers callers pass. Example: D0 1, g1
        ' = d1 = 0.1 and y1 5 give 5 from stage one. With g2 0.03 and d2 0.08, the terminal adds
        ' 1.03/0.05 = 20.6, for 25.6.
        fy1 = Fix(y1)
        ReDim k(fy1)
        pvTotN = 0
        k(0) = myDIV2_D
        For period = 1 To fy1
            k(period) = k(period - 1) * (1 + g1)
            pvTotN = pvTotN + k(period) / ((1 + d1) ^ period)
        Next

        ' 	Calculate Terminal Dividend at end of Stage 1
        '		TV=D(y1)(1+g2)/(d2-g2)
        '       Convert to present value
        dSN = k(fy1) * (1 + g2)
        dSN = dSN / (d2 - g2)
        dSN = dSN / (1 + d1) ^ (y1)

        ' 	Add terminal value to total present value
        twoStagePV = pvTotN + dSN
    End Function
    ''' <summary>
    ''' Closed-form stage-two growth. ct is the terminal multiple: (price - stage-one PV) carried
    ''' forward y1 years, divided by the last stage-one dividend. Solving ct = (1+g2)/(d2-g2) gives
    ''' (ct×d2 - 1)/(1+ct). Example: ct 20.6 and d2 0.08 give 0.648/21.6 = 0.03.
    ''' </summary>
    Private Function growth2(ByVal g1 As Double, ByVal g2 As Double, ByVal y1 As Double, ByVal d1 As Double, ByVal d2 As Double, ByVal p As Double, ByVal myDIV2_D As Double) As Double

        Dim k() As Double
        Dim ct As Single
        Dim np, fy1 As Integer
        Dim sDiv As Single
        fy1 = Fix(y1)
        ReDim k(fy1)
        sDiv = 0
        k(0) = myDIV2_D
        For np = 1 To fy1
            k(np) = k(np - 1) * (1 + g1)
            sDiv = sDiv + k(np) / ((1 + d1) ^ np)
        Next

        ct = p - sDiv
        ct = ct * (1 + d1) ^ y1
        ct = ct / k(fy1)

        growth2 = (ct * d2 - 1) / (1 + ct)
    End Function
    ''' <summary>
    ''' Same bracket-then-bisect search as growth1 but over the stage-one discount rate. PV falls as
    ''' the rate rises, so the step direction is reversed: a PV at or above p searches upward.
    ''' </summary>
    Private Function disc1(ByVal g1 As Double, ByVal g2 As Double, ByVal y1 As Double, ByVal d1 As Double, ByVal d2 As Double, ByVal p As Double, ByVal myDIV2_D As Double) As Double

        Dim v1, v2, v3, v4 As Double
        Dim i As Integer
        Dim fv, fv1, fv2 As Double
        Dim epsilon As Double
        Dim mean As Double
        epsilon = 0.005
        v3 = d1
        fv = twoStagePV(g1, g2, y1, v3, d2, myDIV2_D)
        If fv >= p Then
            For i = 1 To 5000
                v3 = v3 + epsilon
                fv = twoStagePV(g1, g2, y1, v3, d2, myDIV2_D)
                If fv < p Then
                    v2 = v3
                    v1 = d1
                    fv2 = fv - p
                    fv1 = twoStagePV(g1, g2, y1, v1, d2, myDIV2_D) - p
                    Exit For
                End If
            Next
        Else
            For i = 1 To 5000
                v3 = v3 - epsilon
                fv = twoStagePV(g1, g2, y1, v3, d2, myDIV2_D)
                If fv >= p Then
                    v1 = v3
                    v2 = d1
                    fv1 = fv - p
                    fv2 = twoStagePV(g1, g2, y1, v2, d2, myDIV2_D) - p
                    Exit For
                End If
            Next
        End If
        For i = 1 To 25
            v3 = 0.5 * (v2 + v1)
            v4 = twoStagePV(g1, g2, y1, v3, d2, myDIV2_D) - p
            If v4 > 0 And fv2 > 0 Then
                v2 = v3
                fv2 = v4
            ElseIf v4 > 0 And fv1 > 0 Then
                v1 = v3
                fv1 = v4
            ElseIf v4 < 0 And fv2 < 0 Then
                v2 = v3
                fv2 = v4
            ElseIf v4 < 0 And fv1 < 0 Then
                v1 = v3
                fv1 = v4
            End If
        Next

        mean = v3
        disc1 = mean
    End Function
    ''' <summary>
    ''' Same terminal multiple as growth2, solved for the stage-two rate: g2 + (1+g2)/ct. Example:
    ''' ct 20.6 and g2 0.03 give 0.03 + 1.03/20.6 = 0.08.
    ''' </summary>
    Private Function disc2(ByVal g1 As Double, ByVal g2 As Double, ByVal y1 As Double, ByVal d1 As Double, ByVal d2 As Double, ByVal p As Double, ByVal myDIV2_D As Double) As Double

        Dim k() As Double
        Dim ct As Single
        Dim np, fy1 As Integer
        Dim sDiv As Single
        fy1 = Fix(y1)
        ReDim k(fy1)
        sDiv = 0
        k(0) = myDIV2_D
        For np = 1 To fy1
            k(np) = k(np - 1) * (1 + g1)
            sDiv = sDiv + k(np) / ((1 + d1) ^ np)
        Next

        ct = p - sDiv
        ct = ct * (1 + d1) ^ y1
        ct = ct / k(fy1)

        disc2 = (1 + g2 + ct * g2) / ct
    End Function
#End Region
    ''' <summary>
    ''' Closed-form two-stage value for either the dividend inputs (True) or the FCFE inputs. Slots:
    ''' 1 price, 2 value, 3 % gap, 4 base cash flow, 5 base implied by price, 6 expected return,
    ''' 7-11 inputs. Example: five years with g1 = k1 = 0.1 and g2 0.03, k2 0.08 give factors 5 and
    ''' 20.6. A base of 2 is then worth 51.2.
    ''' </summary>
    Public Function FCFmodel2(ByVal boolDivModel As Boolean) As String()
        Dim myFCFData(11) As String
        Dim mktPrice, myPV As Single
        Dim myFCF, myROR, fcfK1, fcfK2, g1, g2 As Single
        Dim mktVal As Single
        Dim fcfY1 As Integer
        myFCFData(0) = myName
        If amIanIndex = True Then
            Return myFCFData
        End If
        If boolDivModel = True Then
            myFCF = myDIV2_D
            fcfK1 = myDIV2_Ke1
            fcfK2 = myDIV2_Ke2
            g1 = myDIV2_G1
            g2 = myDIV2_G2
            fcfY1 = myDIV2_Y1
        Else
            myFCF = myFCFE2_FCFE
            fcfK1 = myFCFE2_Ke1
            fcfK2 = myFCFE2_Ke2
            g1 = myFCFE2_G1
            g2 = myFCFE2_G2
            fcfY1 = myFCFE2_Y1
        End If
        mktPrice = getPrice(13)

        ' The growing-annuity factor for fcfY1 payments per unit of base cash flow. When the rate
        ' equals the growth, every discounted payment is 1, so the factor is just the year count.
        myPV = (1 + g1) * (1 + fcfK1) ^ fcfY1 - (1 + g1) ^ (fcfY1 + 1)
        If fcfK1 <> g1 Then
            myPV = myPV / (fcfK1 - g1)
            myPV = myPV / (1 + fcfK1) ^ fcfY1
        Else
            myPV = fcfY1
        End If
        Dim dblLv6 As Single
        ' Terminal factor: the base grown through stage one and once at g2, capitalised at fcfK2 -
        ' g2. When they are equal, the undiscounted factor is set to 1.
        dblLv6 = (1 + g1) ^ fcfY1 * (1 + g2)
        If fcfK2 <> g2 Then
            dblLv6 = dblLv6 / (fcfK2 - g2)
        Else
            dblLv6 = 1
        End If
        dblLv6 = dblLv6 / (1 + fcfK1) ^ fcfY1
        mktVal = myFCF * (myPV + dblLv6)

        ' The search uses only the growth rates and the price. The discount inputs don't enter the
        ' expected return.
        myROR = calcFCFExpReturn2(mktPrice, myFCF, fcfY1, g1, g2)

        myFCFData(1) = FormatNumber(mktPrice, 2)
        myFCFData(2) = FormatNumber(mktVal, 2)
        If mktPrice > 0 Then
            myFCFData(3) = FormatNumber((mktPrice - mktVal) * 100 / mktPrice, 2, TriState.True, TriState.False, TriState.True) & "%"
            Dim mktMetric As Single
            mktMetric = mktPrice / (myPV + dblLv6)
            myFCFData(5) = FormatNumber(mktMetric, 3, TriState.True, TriState.False, TriState.True)
        Else
            myFCFData(3) = "N/A"
            myFCFData(5) = "N/A"
        End If
        myFCFData(4) = FormatNumber(myFCF, 3)
        If myROR < -998 Then
            myFCFData(6) = "N/A"
        Else
            myFCFData(6) = FormatNumber(myROR, 4)
        End If
        ' Stage-one inputs are shown only when a first stage exists. Otherwise slots 7-9 stay
        ' Nothing.
        If fcfY1 > 0 Then
            myFCFData(7) = FormatNumber(g1, 4)
            myFCFData(8) = FormatNumber(fcfY1, 0)
            myFCFData(9) = FormatNumber(fcfK1, 4)
        End If
        myFCFData(10) = FormatNumber(g2, 4)
        myFCFData(11) = FormatNumber(fcfK2, 4)

        Return myFCFData
    End Function
    ''' <summary>
    ''' Discounts the caller's projected cash flows and a terminal value at one rate r for both
    ''' stages. The terminal is d(y1) grown at g2 over r - g2.
    ''' </summary>
    Private Function twoStageModelERPV(ByVal d() As Single, ByVal y1 As Integer, ByVal g1 As Single, ByVal g2 As Single, ByVal r As Single) As Single

        Dim i As Integer
        Dim f1, f2 As Single
        f1 = 0
        For i = 1 To y1
            f1 = f1 + d(i) / (1 + r) ^ i
        Next
        f2 = d(y1) * (1 + g2)
        f2 = f2 / (r - g2)
        f2 = f2 / (1 + r) ^ y1
        twoStageModelERPV = f1 + f2
    End Function
    Friend Function twoStageModelER(ByVal d() As Single, ByVal y1 As Integer, ByVal g1 As Single, ByVal g2 As Single, ByVal p As Single) As Single
        'returns the expected return for a two-stage dividend model
        'y1 - number of years in stage one
        'g1 - Growth rate in stage one
        'g2 - Growth rate in stage two
        'p - Market Price
        Dim i As Integer
        Dim r, r1, v, v1, v2 As Single
        Dim small As Double = 0.00001
        Dim large As Single

        ' The lower bracket sits just above g2 so the terminal denominator r - g2 stays positive.
        ' The upper bracket is 100 × g2; for g2 0.03 the search covers 0.03001 to 3.
        r1 = g2 + 0.00001
        v1 = twoStageModelERPV(d, y1, g1, g2, r1) - p
        If Math.Abs(v1) < small Then
            twoStageModelER = r1
            Exit Function
        End If
        large = 100 * g2
        v2 = twoStageModelERPV(d, y1, g1, g2, large) - p
        ' Equal signs at both ends mean no bracketed root. The -999 sentinel is what the callers
        ' test for N/A.
        If v2 * v1 > 0 Then
            twoStageModelER = -999
            Exit Function
        End If
        If Math.Abs(v2) < small Then
            twoStageModelER = large
            Exit Function
        End If

        ' Twenty-five halvings narrow the 0.03001-3 example to about 9e-8. If the residual never
        ' drops below the tolerance, the last midpoint is returned.
        For i = 1 To 25
            r = 0.5 * (large + r1)
            v = twoStageModelERPV(d, y1, g1, g2, r) - p
            If Math.Abs(v) < small Then
                twoStageModelER = r
                Exit Function
            End If
            If v > 0 And v2 > 0 Then
                large = r
                v2 = v
            ElseIf v > 0 And v1 > 0 Then
                r1 = r
                v1 = v
            ElseIf v < 0 And v2 < 0 Then
                large = r
                v2 = v
            ElseIf v < 0 And v1 < 0 Then
                r1 = r
                v1 = v
            End If
        Next
        twoStageModelER = r
    End Function
    Public Function twoStageFCFE_EG() As Single
        'This routine will calculate the expected return for a security
        'with two growth stages using the two stage EG model.
        'Values used:
        ' y1 - Length of First Growth Stage (years)
        ' d1 - Expected Return in First Stage
        ' d2 - Expected Return in Second Stage (after y1)

        Dim x1, x1min, p As Single
        Dim fm1, fm2, P1max As Single
        Dim t, ir1, ir2 As Single
        Dim y1 As Single
        Dim g1, d1, d2 As Single


        p = getPrice(13)

        g1 = 1
        y1 = myFCFE2_Y1
        d1 = myFCFE2_Ke1
        d2 = myFCFE2_Ke2

        fm1 = 0 ' ((fm1 There was no fm1 input since the cash flow is cash flow to equity.
        fm2 = 0



        ' The search brackets a rate between 0.00001 and just under the smaller discount rate. It
        ' returns -999 when the residuals at both ends share a sign. Otherwise it halves up to 100
        ' times, keeping the end whose residual has the opposite sign.
        If g1 <= 0 Then g1 = 1
        x1min = 0.00001
        P1max = d1 * 0.9999
        If d2 < d1 Then P1max = d2 * 0.9999
        fm1 = fm1 / g1
        fm2 = fm2 / g1
        t = twoStage(fm1, x1min, d1, y1, x1min, d1, fm2) - p
        ir1 = twoStage(fm1, P1max, d2, y1, P1max, d2, fm2) - p
        If t * ir1 > 0 Then
            twoStageFCFE_EG = -999
            Exit Function
        End If


        Dim i As Integer
        For i = 1 To 100
            x1 = 0.5 * (x1min + P1max)
            ir2 = twoStage(fm1, x1, d1, y1, x1, d2, fm2) - p
            If Math.Abs(ir2) < 0.00001 Then
                Exit For
            End If
            If t * ir2 > 0 Then
                t = ir2
                x1min = x1
            Else
                ir1 = ir2
                P1max = x1
            End If
        Next

        twoStageFCFE_EG = x1
    End Function

    ''' <summary>
    ''' Constant-growth value of f. Growth equal to the discount rate is nudged to 0.999 × d to
    ''' avoid dividing by zero. Example: f 1 with g = d = 0.1 becomes 1.0999/0.0001 = 10999.
    ''' </summary>
    Private Function oneStage(ByVal f As Single, ByVal g As Single, ByVal d As Single) As Single
        Dim rtn As Single

        If d = g Then
            g = d * 0.999
        End If
        rtn = f * (1 + g) / (d - g)
        oneStage = rtn

    End Function
    ''' <summary>
    ''' The stage-one annuity factor times f, plus the terminal value discounted T1 years. The
    ''' terminal starts from f2 when it is nonzero and from f otherwise, grown through stage one.
    ''' </summary>
    Private Function twoStage(ByVal f As Single, ByVal g1 As Single, ByVal d1 As Single, ByVal T1 As Single, ByVal g2 As Single, ByVal d2 As Single, ByVal f2 As Single) As Single
        Dim stage1, stage2, fv As Single
        If f2 = 0 Then
            fv = f * (1 + g1) ^ T1
        Else
            fv = f2 * (1 + g1) ^ T1
        End If
        stage2 = oneStage(fv, g2, d2)
        stage2 = stage2 / (1 + d1) ^ T1
        If d1 = g1 Then g1 = d1 * 0.999
        stage1 = (1 + g1) / (d1 - g1)
        stage1 = stage1 - (1 + g1) ^ (T1 + 1) / ((d1 - g1) * (1 + d1) ^ T1)
        twoStage = stage1 * f + stage2

    End Function
    Private Function getFCFPV2(ByVal xExpRet As Single, ByVal xFCF As Single, ByVal y1 As Integer, ByVal g1 As Single, ByVal g2 As Single) As Single
        'Function to retrieve a PV of cash flows
        Dim i As Integer, stPV, cp, rtn As Single
        ' cp holds the running discount factor, so the terminal value reuses the year-y1 factor.
        ' xFCF is ByVal, so the caller's figure is unchanged.
        stPV = 0
        cp = 1
        For i = 1 To y1
            xFCF = xFCF * (1 + g1)
            cp = cp / (1 + xExpRet)
            stPV = stPV + xFCF * cp
        Next
        xFCF = xFCF * cp * (1 + g2) / (xExpRet - g2)
        stPV = stPV + xFCF
        rtn = stPV
        getFCFPV2 = rtn

    End Function
    Private Function calcFCFExpReturn2(ByVal xPrice As Single, ByVal xFCF As Single, ByVal y1 As Integer, ByVal g1 As Single, ByVal g2 As Single) As Single
        'This function will return the expected return with FCF growth rates of 
        'g1 for the first y1 years, then the terminal constant growth rate of g2.

        Dim i As Integer
        Dim r1, r2, rt, rt1, rt2 As Single
        Dim R As Single

        ' Same bracket-and-bisect search as twoStageModelER, with the same 0.00001 tolerance and
        ' -999 sentinel, applied to getFCFPV2.
        r1 = g2 + 0.00001
        rt1 = getFCFPV2(r1, xFCF, y1, g1, g2) - xPrice
        If Math.Abs(rt1) < 0.00001 Then
            calcFCFExpReturn2 = r1
            Exit Function
        End If
        r2 = 100 * g2
        rt2 = getFCFPV2(r2, xFCF, y1, g1, g2) - xPrice
        If rt2 * rt1 > 0 Then
            calcFCFExpReturn2 = -999
            Exit Function
        End If

        If Math.Abs(rt2) < 0.00001 Then
            calcFCFExpReturn2 = r2
            Exit Function
        End If
        For i = 1 To 25
            R = 0.5 * (r2 + r1)
            rt = getFCFPV2(R, xFCF, y1, g1, g2) - xPrice
            If Math.Abs(rt) < 0.00001 Then
                calcFCFExpReturn2 = R
                Exit Function
            End If
            If rt > 0 And rt2 > 0 Then
                r2 = R
                rt2 = rt
            ElseIf rt > 0 And rt1 > 0 Then
                r1 = R
                rt1 = rt
            ElseIf rt < 0 And rt2 < 0 Then
                r2 = R
                rt2 = rt
            ElseIf rt < 0 And rt1 < 0 Then
                r1 = R
                rt1 = rt
            End If
        Next
        calcFCFExpReturn2 = R

    End Function
    ''' <summary>
    ''' The CAPM/index model is offered for every security. The others need fundamentals and their
    ''' global switch.
    ''' </summary>
    Public Overridable Function isSupportModel(ByVal strSecName As String, ByVal strModel As String) As Boolean Implements modRTClient.ISecurityClass.isSupportModel

        Select Case strModel
            Case "CAPM/Index Model"
                Return True
        End Select
        If Me.hasFundamentals = False Then Return False
        Select Case strModel
            Case "Dividend Model: 1 Stage"
                If boolDIV1Model Then Return True
                Return False
            Case "Dividend Model: 1 Stage"
                If boolDIV1Model Then Return True
                Return False
            Case "Dividend Model: 2 Stage"
                If boolDIV2Model Then Return True
                Return False
            Case "FCFE Model: 2 Stage"
                If boolFCFEModel Then Return True
                Return False
            Case "Residual Earnings Model"
                If boolREModel Then Return True
                Return False
            Case "Abnormal Earnings Growth Model"
                If boolEGModel Then Return True
                Return False
            Case "Merton Model"
                If boolMertonModel Then Return True
                Return False
            Case "Altman Model"
                If boolAltmanModel Then Return True
                Return False
            Case "MCPM Model"
                If boolMCPMModel Then Return True
                Return False
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Adds two entries with itemData -999 whose descriptions send the user to the currency-level
    ''' CAPM parameters rather than a per-stock field.
    ''' </summary>
    Public Overridable Sub parameterPopup(ByVal cmbBox As System.Windows.Forms.ComboBox) Implements modRTClient.ISecurityClass.parameterPopup
        Dim myComboItem As New comboBoxItems
        myComboItem.strItem = "EquityPremium"
        myComboItem.itemData = -999
        myComboItem.strDescriptor = "The equity premium affects all stocks of a given currency.  To change this, select the currency in which the stock is traded from the dropdown next to Security, select 'CAPM' in the dropdown next to Parameter Type, select 'EquityPremium' in the dropdown next to Parameter Field.  Then, enter the value for the equity premium in textbox below New Value and click Submit."

        cmbBox.Items.Add(myComboItem)
        myComboItem = New comboBoxItems
        myComboItem.strItem = "RiskFreeRate"
        myComboItem.itemData = -999
        myComboItem.strDescriptor = "The risk free affects all stocks of a given currency.  To change this, select the currency in which the stock is traded from the dropdown next to Security, select 'CAPM' in the dropdown next to Parameter Type, select 'RiskFreeRate' in the dropdown next to Parameter Field.  Then, enter the value for the erisk free rate in textbox below New Value and click Submit."

        cmbBox.Items.Add(myComboItem)
    End Sub
    ''' <summary>
    ''' These names are the keys overrideSupport reads. Beta, volatility and expected return apply
    ''' even to ETFs and indexes. Every other name, TargetWeight included, needs fundamentals.
    ''' </summary>
    Public Overridable Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean Implements modRTClient.ISecurityClass.isSupportField
        Select Case strField
            Case "Beta"
                Return True
            Case "Volatility"
                Return True
            Case "ExpectedReturn"
                Return True
        End Select
        If Me.hasFundamentals = False Then Return False
        Select Case strField
            Case "DIV1_D"
                Return True

            Case "DIV1_G"
                Return True
            Case "DIV1_Ke"
                Return True
            Case "DIV2_D"
                Return True
            Case "DIV2_Y1"
                Return True
            Case "DIV2_G1"
                Return True
            Case "DIV2_G2"
                Return True
            Case "DIV2_Ke1"
                Return True
            Case "DIV2_Ke2"
                Return True
            Case "FCFE2_FCFE"
                Return True
            Case "FCFE2_Y1"
                Return True
            Case "FCFE2_G1"
                Return True
            Case "FCFE2_G2"
                Return True
            Case "FCFE2_Ke1"
                Return True
            Case "FCFE2_Ke2"
                Return True
            Case "RE_BV"
                Return True
            Case "RE_D"
                Return True
            Case "RE_D1"
                Return True
            Case "RE_CEPS"
                Return True
            Case "RE_CEPS1"
                Return True
            Case "RE_CEPS2"
                Return True
            Case "RE_Y1"
                Return True
            Case "RE_G1"
                Return True
            Case "RE_G2"
                Return True
            Case "RE_Ke1"
                Return True
            Case "RE_Ke2"
                Return True
            Case "RE_PR"
                Return True
            Case "AEG_D"
                Return True
            Case "AEG_D1"
                Return True
            Case "AEG_CEPS"
                Return True
            Case "AEG_CEPS1"
                Return True
            Case "AEG_CEPS2"
                Return True
            Case "AEG_Y1"
                Return True
            Case "AEG_G1"
                Return True
            Case "AEG_G2"
                Return True
            Case "AEG_Ke1"
                Return True
            Case "AEG_Ke2"
                Return True
            Case "AEG_PR"
                Return True
            Case "Merton_A"
                Return True
            Case "Merton_Vol"
                Return True
            Case "Merton_Debt"
                Return True
            Case "Merton_T"
                Return True
            Case "Merton_Rf"
                Return True
            Case "MCPM_Bond_Yield"
                Return True
            Case "MCPM_Div_Yield"
                Return True
            Case "MCPM_Volatility"
                Return True
            Case "MCPM_Term"
                Return True
            Case "ALT_TotalAssets"
                Return True
            Case "ALT_NetWC"
                Return True
            Case "ALT_RetEarn"
                Return True
            Case "ALT_EBIT"
                Return True
            Case "ALT_SEquity"
                Return True
            Case "ALT_TotLiab"
                Return True
            Case "ALT_Sales"
                Return True
            Case "TargetWeight"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Pulls each supported field by the same key isSupportField lists. The AEG_ keys feed the
    ''' myEG_ fields and the ALT_ keys feed the abbreviated myALT_ fields. setSecurityParameters
    ''' calls it after the matrix load and before the stage-length defaults.
    ''' </summary>
    Public Overridable Sub overrideSupport() Implements modRTClient.ISecurityClass.overrideSupport
        Dim mySecurity As clsTraderSecurity
        If securities(myName) = True Then
            mySecurity = securities.item(myName)
            mySecurity.getSupportItem("Beta", myBeta)
            mySecurity.getSupportItem("Volatility", myVol)
            mySecurity.getSupportItem("ExpectedReturn", myER)
            mySecurity.getSupportItem("TargetWeight", myTargetWeight)


            mySecurity.getSupportItem("DIV1_D", myDIV1_D)
            mySecurity.getSupportItem("DIV1_G", myDIV1_G)
            mySecurity.getSupportItem("DIV1_Ke", myDIV1_Ke)
            mySecurity.getSupportItem("DIV2_D", myDIV2_D)
            mySecurity.getSupportItem("DIV2_Y1", myDIV2_Y1)
            mySecurity.getSupportItem("DIV2_G1", myDIV2_G1)
            mySecurity.getSupportItem("DIV2_G2", myDIV2_G2)
            mySecurity.getSupportItem("DIV2_Ke1", myDIV2_Ke1)
            mySecurity.getSupportItem("DIV2_Ke2", myDIV2_Ke2)
            mySecurity.getSupportItem("FCFE2_FCFE", myFCFE2_FCFE)
            mySecurity.getSupportItem("FCFE2_Y1", myFCFE2_Y1)
            mySecurity.getSupportItem("FCFE2_G1", myFCFE2_G1)
            mySecurity.getSupportItem("FCFE2_G2", myFCFE2_G2)
            mySecurity.getSupportItem("FCFE2_Ke1", myFCFE2_Ke1)
            mySecurity.getSupportItem("FCFE2_Ke2", myFCFE2_Ke2)
            mySecurity.getSupportItem("RE_BV", myRE_BV)
            mySecurity.getSupportItem("RE_D", myRE_D)
            mySecurity.getSupportItem("RE_D1", myRE_D1)
            mySecurity.getSupportItem("RE_CEPS", myRE_CEPS)
            mySecurity.getSupportItem("RE_CEPS1", myRE_CEPS1)
            mySecurity.getSupportItem("RE_CEPS2", myRE_CEPS2)
            mySecurity.getSupportItem("RE_Y1", myRE_Y1)
            mySecurity.getSupportItem("RE_G1", myRE_G1)
            mySecurity.getSupportItem("RE_G2", myRE_G2)
            mySecurity.getSupportItem("RE_Ke1", myRE_Ke1)
            mySecurity.getSupportItem("RE_Ke2", myRE_Ke2)
            mySecurity.getSupportItem("RE_PR", myRE_PR)
            mySecurity.getSupportItem("AEG_D", myEG_D)
            mySecurity.getSupportItem("AEG_D1", myEG_D1)
            mySecurity.getSupportItem("AEG_CEPS", myEG_CEPS)
            mySecurity.getSupportItem("AEG_CEPS1", myEG_CEPS1)
            mySecurity.getSupportItem("AEG_CEPS2", myEG_CEPS2)
            mySecurity.getSupportItem("AEG_Y1", myEG_Y1)
            mySecurity.getSupportItem("AEG_G1", myEG_G1)
            mySecurity.getSupportItem("AEG_G2", myEG_G2)
            mySecurity.getSupportItem("AEG_Ke1", myEG_Ke1)
            mySecurity.getSupportItem("AEG_Ke2", myEG_Ke2)
            mySecurity.getSupportItem("AEG_PR", myEG_PR)
            mySecurity.getSupportItem("Merton_A", myMerton_A)
            mySecurity.getSupportItem("Merton_Vol", myMerton_Vol)
            mySecurity.getSupportItem("Merton_Debt", myMerton_Debt)
            mySecurity.getSupportItem("Merton_T", myMerton_T)
            mySecurity.getSupportItem("Merton_Rf", myMerton_Rf)
            mySecurity.getSupportItem("MCPM_Bond_Yield", myMCPM_Bond_Yield)
            mySecurity.getSupportItem("MCPM_Div_Yield", myMCPM_Div_Yield)
            mySecurity.getSupportItem("MCPM_Volatility", myMCPM_Volatility)
            mySecurity.getSupportItem("MCPM_Term", myMCPM_Term)
            mySecurity.getSupportItem("ALT_TotalAssets", myALT_TA)
            mySecurity.getSupportItem("ALT_NetWC", myALT_NWC)
            mySecurity.getSupportItem("ALT_RetEarn", myALT_RE)
            mySecurity.getSupportItem("ALT_EBIT", myALT_EBIT)
            mySecurity.getSupportItem("ALT_SEquity", myALT_SE)
            mySecurity.getSupportItem("ALT_TotLiab", myALT_TL)
            mySecurity.getSupportItem("ALT_Sales", myALT_S)
        End If

    End Sub
    ''' <summary>
    ''' Opening trades (cash buy, margin buy, short sale) are always allowed. Each closing trade
    ''' needs a positive quantity in the matching holding. Any other type string returns False.
    ''' </summary>
    Public Function allowableAutoTrade(ByVal strTradeType As String) As Boolean Implements modRTClient.ISecurityClass.allowableAutoTrade
        Select Case strTradeType
            Case "cashbuy"
                Return True
            Case "marginbuy"
                Return True
            Case "shortcover"
                If myShortQty > 0 Then
                    Return True
                Else
                    Return False
                End If
            Case "cashsell"
                If myCashQty > 0 Then
                    Return True
                Else
                    Return False
                End If
            Case "marginsell"
                If myMarginQty > 0 Then
                    Return True
                Else
                    Return False
                End If
            Case "shortsale"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Reports the z-score in slot 2 and the seven raw inputs in slots 3-9. The ratios from
    ''' calcAltman are computed but not placed in the array.
    ''' </summary>
    Public Function AltmanModel() As String()
        Dim myAltman(9) As String
        Dim mktPrice As Single
        Dim x1, x2, x3, x4, x5 As Single
        myAltman(0) = myName
        If amIanIndex = True Then
            Return myAltman
        End If
        mktPrice = getPrice(13)
        myAltman(1) = FormatNumber(mktPrice, 2)
        Dim zScore As Single
        calcAltman(zScore, x1, x2, x3, x4, x5)
        myAltman(2) = FormatNumber(zScore, 4)
        myAltman(3) = FormatNumber(myALT_TA, 4)
        myAltman(4) = FormatNumber(myALT_NWC, 4)
        myAltman(5) = FormatNumber(myALT_RE, 4)
        myAltman(6) = FormatNumber(myALT_EBIT, 4)
        myAltman(7) = FormatNumber(myALT_SE, 4)
        myAltman(8) = FormatNumber(myALT_TL, 4)
        myAltman(9) = FormatNumber(myALT_S, 4)

        Return myAltman

    End Function
    ''' <summary>
    ''' Each ratio divides by total assets except x4, equity over liabilities. Example: TA 100, NWC
    ''' 20, RE 30, EBIT 10, SE 60, TL 40, sales 120 give ratios 0.2, 0.3, 0.1, 1.5 and 1.2. The
    ''' z-score is then 0.24 + 0.42 + 0.33 + 0.9 + 1.1988 = 3.0888.
    ''' </summary>
    Public Sub calcAltman(ByRef z As Single, ByRef x1 As Single, ByRef x2 As Single, ByRef x3 As Single, ByRef x4 As Single, ByRef x5 As Single)
        x1 = myALT_NWC / myALT_TA
        x2 = myALT_RE / myALT_TA
        x3 = myALT_EBIT / myALT_TA
        x4 = myALT_SE / myALT_TL
        x5 = myALT_S / myALT_TA
        z = 1.2 * x1
        z = z + 1.4 * x2
        z = z + 3.3 * x3
        z = z + 0.6 * x4
        z = z + 0.999 * x5
    End Sub
    ''' <summary>
    ''' Values equity as an option on firm assets with a strike equal to debt over the term, with no
    ''' dividend yield. Slots: 2 option value, 3 % gap from price, 4 implied rate, 5 equity
    ''' volatility, 6-10 inputs. Zero or negative debt or term stops after the price.
    ''' </summary>
    Public Function MertonModel() As String()
        Dim MertonOption As New clsBSOP
        Dim optionDef As Single
        Dim optionVol As Single
        Dim MertonStuff(10) As String
        Dim stockPrice As Single
        Dim optionPrice As Single
        MertonStuff(0) = myName
        If amIanIndex = True Then
            Return MertonStuff
        End If
        stockPrice = getPrice(13)
        MertonStuff(1) = FormatNumber(stockPrice, 2)
        If myMerton_Debt <= 0 Or myMerton_T <= 0 Then Return MertonStuff
        MertonOption.maturity = myMerton_T
        MertonOption.underlyingPrice = myMerton_A
        MertonOption.volatility = myMerton_Vol
        MertonOption.strikePrice = myMerton_Debt
        MertonOption.riskFree = myMerton_Rf
        MertonOption.divYld = 0
        optionPrice = MertonOption.price()
        MertonStuff(2) = FormatNumber(optionPrice, 2)
        If stockPrice > 0 Then
            MertonStuff(3) = FormatNumber((stockPrice - optionPrice) * 100 / stockPrice, 2, TriState.True, TriState.False, TriState.True) & "%"
            ' The rate is (1/T) × ln(option value / price) plus the risk-free rate.
            optionDef = (1 / myMerton_T) * Math.Log(optionPrice / stockPrice) + myMerton_Rf
            MertonStuff(4) = FormatNumber(optionDef, 4)
        Else
            MertonStuff(3) = "N/A"
            MertonStuff(4) = "N/A"
        End If
        If optionPrice > 0 Then
            ' Scales asset volatility by delta and the asset-to-equity ratio. Example: volatility
            ' 0.2, delta 0.9, assets 100 and option value 40 give 0.45.
            optionVol = myMerton_Vol * MertonOption.delta()
            optionVol = optionVol * myMerton_A / optionPrice
            MertonStuff(5) = FormatNumber(optionVol, 4)
        Else
            MertonStuff(5) = "N/A"
        End If
        MertonStuff(6) = FormatNumber(myMerton_A, 2)
        MertonStuff(7) = FormatNumber(myMerton_Vol, 4)
        MertonStuff(8) = FormatNumber(myMerton_Debt, 2)
        MertonStuff(9) = FormatNumber(myMerton_T, 2)
        MertonStuff(10) = FormatNumber(myMerton_Rf, 4)
        Return MertonStuff
    End Function
    ''' <summary>
    ''' Stock positions never expire here. Derived security types can override this.
    ''' </summary>
    Public Overridable Function hasExpired() As Boolean Implements modRTClient.ISecurityClass.hasExpired
        Return False
    End Function
End Class
