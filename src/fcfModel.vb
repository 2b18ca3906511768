Imports System.Math

''' <summary>
''' Values a share from inputs typed into a two-column grid. showFields lays out label and value
''' rows for the current mode flags and stores each input's row number in a c* field.
''' calculateDivModel later reads those same rows back into the my* fields. It then computes the
''' value, the implied return and the implied growth, appends result rows, and fills a second grid
''' with a step-by-step table. Layout and reading share the c* row numbers, so the flags must not
''' change between the two calls unless showFields runs again.
''' </summary>
Public Class fcfModel

    ''' <summary>
    ''' These are column 0 labels for the input rows. The derived free cash flow labels that begin
    ''' with a space are the component lines that add up to the derived total.
    ''' </summary>
    Private Const cTextFCF As String = "Free Cash Flow"
    Private Const cTextShares As String = "Number of Shares"
    Private Const cTextNetIncome As String = "Net Income"
    Private Const cTextDepAmort As String = " Add Depreciation and Amortization"
    Private Const cTextPrincipal As String = " Add Change in Principal Amounts"
    Private Const cTextFixed As String = " Less Increase in Capital Investments"
    Private Const cTextWorkCap As String = " Less Increase in Working Capital"
    Private Const cTextGrossCF As String = "Gross Cash Flow"
    Private Const cTextDFCF As String = "Derived Free Cash Flow"


    ''' <summary>
    ''' These are highlight colours: clrCAPM marks CAPM input rows and clrMCPM marks the four MCPM
    ''' input rows.
    ''' </summary>
    Dim clrCAPM As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 128, 0)
    Dim clrMCPM As System.Drawing.Color = System.Drawing.Color.LightGreen
    Dim clrCalculate As System.Drawing.Color = System.Drawing.Color.Cyan

    ''' <summary>
    ''' These hold the current input values. The constructor seeds them and the WriteOnly properties
    ''' can replace some. calculateDivModel then overwrites most of them with whatever the grid
    ''' holds, so the next showFields displays the last values used.
    ''' </summary>
    Dim myFCF As Single
    Dim myShares As Single
    Dim myNetIncome As Single
    Dim myDepAmort As Single
    Dim myPrincipal As Single
    Dim myFixed As Single
    Dim myWorkCap As Single
    Dim myGCF As Single
    Dim myDerivedFCF As Single

    ''' <summary>
    ''' These are row indices in the input grid. The show* layout functions assign them, and
    ''' calculateDivModel and its helpers read them. Each stays at zero, which is the price row,
    ''' until the layout that owns it has run.
    ''' </summary>
    Dim cShares As Integer
    Dim cFCF As Integer
    Dim cNetIncome As Integer
    Dim cDepAmort As Integer
    Dim cPrincipal As Integer
    Dim cFixed As Integer
    Dim cWorkCap As Integer
    Dim cGCF As Integer

    Private Const cTextPrice As String = "Market Price"
    Private Const cTextDividend As String = "Annual Dividend"
    Private Const cTextGrowthRate As String = "Growth Rate"
    Private Const cTextDiscountRate As String = "Discount Rate"
    Private Const cTextBeta As String = "Beta"
    Private Const cTextEquityPrem As String = "Equity Premium"
    Private Const cTextRiskFree As String = "Risk Free Rate"

    Dim cEPS As Integer
    Dim cPayout As Integer
    Private Const cTextEPS As String = "Earnings Per Share"
    Private Const cTextPayout As String = "Dividend Payout Ratio"
    Dim myEPS As Single
    Dim myPayout As Single

    Dim cBV As Integer
    Dim cROE As Integer
    Private Const cTextBV As String = "Book Value of Equity"
    Private Const cTextROE As String = "Return on Equity"
    Dim myBV As Single
    Dim myROE As Single


    Private Const cTextGrowthRate1 As String = "Stage 1 Growth Rate"
    Private Const cTextGrowthRate2 As String = "Stage 2 Growth Rate"
    Private Const cTextDiscountRate1 As String = "Stage 1 Discount Rate"
    Private Const cTextDiscountRate2 As String = "Stage 2 Discount Rate"
    Private Const cTextYears1 As String = "Years in Stage 1"
    Private Const cTextRiskFree1 As String = "Stage 1 Risk Free Rate"
    Private Const cTextBeta1 As String = "Stage 1 Beta"
    Private Const cTextEquityPrem1 As String = "Stage 1 Equity Premium"
    Private Const cTextRiskFree2 As String = "Stage 2 Risk Free Rate"
    Private Const cTextBeta2 As String = "Stage 2 Beta"
    Private Const cTextEquityPrem2 As String = "Stage 2 Equity Premium"

    ''' <summary>
    ''' The MCPM input rows come in three sets: unsuffixed for the one-stage model, and 1 and 2 for
    ''' the two stages. Only the set used by the current layout gets assigned.
    ''' </summary>
    Dim cDivYield As Integer
    Dim cBondYield As Integer
    Dim cTerm As Integer
    Dim cVolatility As Integer
    Private Const cTextDivYield As String = "Dividend Yield"
    Private Const cTextBondYield As String = "Bond Yield"
    Private Const cTextTerm As String = "Bond Maturity"
    Private Const cTextVolatility As String = "Volatility"

    Dim cDivYield1 As Integer
    Dim cBondYield1 As Integer
    Dim cTerm1 As Integer
    Dim cVolatility1 As Integer
    Private Const cTextDivYield1 As String = "Stage 1 Dividend Yield"
    Private Const cTextBondYield1 As String = "Stage 1 Bond Yield"
    Private Const cTextTerm1 As String = "Stage 1 Bond Maturity"
    Private Const cTextVolatility1 As String = "Stage 1 Volatility"

    Dim cDivYield2 As Integer
    Dim cBondYield2 As Integer
    Dim cTerm2 As Integer
    Dim cVolatility2 As Integer
    Private Const cTextDivYield2 As String = "Stage 2 Dividend Yield"
    Private Const cTextBondYield2 As String = "Stage 2 Bond Yield"
    Private Const cTextTerm2 As String = "Stage 2 Bond Maturity"
    Private Const cTextVolatility2 As String = "Stage 2 Volatility"

    Dim myDivYield As Single
    Dim myBondYield As Single
    Dim myTerm As Single
    Dim myVolatility As Single

    Dim myDivYield1 As Single
    Dim myBondYield1 As Single
    Dim myTerm1 As Single
    Dim myVolatility1 As Single

    Dim myDivYield2 As Single
    Dim myBondYield2 As Single
    Dim myTerm2 As Single
    Dim myVolatility2 As Single


    ''' <summary>
    ''' These are the rows for price and the single-stage inputs. cPrice is always 0 and cGrowthRate
    ''' is 1 in the one-stage layout; the others follow the order in which the layout writes them.
    ''' </summary>
    Dim cPrice As Integer
    Dim cDividend As Integer
    Dim cGrowthRate As Integer
    Dim cDiscountRate As Integer
    Dim cBeta As Integer
    Dim cEquityPrem As Integer
    Dim cRiskFree As Integer

    ''' <summary>
    ''' These are the two-stage rows. The two growth rates and the years sit at fixed rows 1 to 3,
    ''' and the stage 1 discount rows always come before the stage 2 rows.
    ''' </summary>
    Dim cGrowthRate1 As Integer
    Dim cDiscountRate1 As Integer
    Dim cGrowthRate2 As Integer
    Dim cDiscountRate2 As Integer
    Dim cYears1 As Integer
    Dim cRiskFree1 As Integer
    Dim cBeta1 As Integer
    Dim cEquityPrem1 As Integer
    Dim cRiskFree2 As Integer
    Dim cBeta2 As Integer
    Dim cEquityPrem2 As Integer

    ''' <summary>
    ''' lastRow is the grid's row count right after showFields. It marks where calculateDivModel
    ''' starts writing its result rows.
    ''' </summary>
    Dim lastRow As Integer
    Dim myPrice As Single
    Dim myDividend As Single
    Dim myGrowthRate As Single
    Dim myDiscountRate As Single
    Dim myBeta As Single
    Dim myEquityPrem As Single
    Dim myRiskFree As Single

    Dim myGrowthRate1 As Single
    Dim myGrowthRate2 As Single
    Dim myDiscountRate1 As Single
    Dim myDiscountRate2 As Single
    Dim myYears1 As Integer
    Dim myBeta1 As Single
    Dim myBeta2 As Single
    Dim myEquityPrem1 As Single
    Dim myEquityPrem2 As Single
    Dim myRiskFree1 As Single
    Dim myRiskFree2 As Single

    ''' <summary>
    ''' These hold the results of the latest calculation: value, implied expected return and implied
    ''' growth. The ratio rows read them only after calculateDivModel has set them.
    ''' </summary>
    Dim myValue As Single
    Dim myER As Single
    Dim myEG As Single

    ''' <summary>
    ''' These flags select the model. getDividend and the layout code test the two FCF flags first,
    ''' then EPS, then book value, so an FCF flag overrides the others. With none set, the plain
    ''' dividend inputs are used.
    ''' </summary>
    Public boolEPSModel As Boolean
    Public boolBVModel As Boolean
    Public boolFCFModel As Boolean
    Public boolFCFModelDerived As Boolean
    Public boolFCFSteadyStateStage2 As Boolean

    ''' <summary>
    ''' This flag chooses between the single-growth layout and calculation and the two-stage ones.
    ''' showFields and calculateDivModel must see the same value.
    ''' </summary>
    Public boolOneStage As Boolean

    ''' <summary>
    ''' These flags choose the discount-rate source. For stage 1 and the one-stage model, CAPM is
    ''' tested before MCPM, and a fixed rate is used when neither is set. The stage 2 layout tests
    ''' CAPM, then MCPM, then the beta-of-one variant. getStage2DiscountRate tests CAPM, then
    ''' beta-of-one, then MCPM. The two orders agree only when at most one stage 2 flag is true.
    ''' </summary>
    Public boolUseCapmStage1 As Boolean
    Public boolUseCapmStage2 As Boolean
    Public boolUseCapmStage2Beta1 As Boolean
    Public boolUseMCPMStage1 As Boolean
    Public boolUseMCPMStage2 As Boolean

    ''' <summary>
    ''' Seeds every input with a default so the first showFields has values to display. The stage 1
    ''' and stage 2 beta, risk-free rate and premium start as copies of the single-stage values. The
    ''' dividend yield, bond yield, maturity and volatility start identical across all three sets.
    ''' </summary>
    Public Sub New()
        myPrice = 120
        myDividend = 4.5
        myGrowthRate = 0.05
        myBeta = 1.12
        myEquityPrem = 0.06
        myRiskFree = 0.04
        myDiscountRate = 0.1065
        myYears1 = 10
        myGrowthRate1 = 0.08
        myGrowthRate2 = 0.05
        myDiscountRate1 = 0.11
        myDiscountRate2 = 0.1
        myBeta1 = myBeta
        myBeta2 = myBeta
        myRiskFree1 = myRiskFree
        myRiskFree2 = myRiskFree
        myEquityPrem1 = myEquityPrem
        myEquityPrem2 = myEquityPrem
        myDivYield = 0.0244
        myBondYield = 0.0542
        myVolatility = 0.35
        myTerm = 5
        myDivYield1 = 0.0244
        myBondYield1 = 0.0542
        myVolatility1 = 0.35
        myTerm1 = 5
        myDivYield2 = 0.0244
        myBondYield2 = 0.0542
        myVolatility2 = 0.35
        myTerm2 = 5
        myFCF = 8523
        myShares = 1360
        myNetIncome = 9867
        myDepAmort = 5052
        myPrincipal = 781.5
        myFixed = 6305
        myWorkCap = 872
        myEPS = 10
        myPayout = 0.4
        myBV = 25
        myROE = 0.1
        boolOneStage = True
        boolUseCapmStage1 = False
        boolUseCapmStage2 = False
        boolUseCapmStage2Beta1 = False
    End Sub

    ''' <summary>
    ''' These setters only change the stored value that the next showFields writes into the grid,
    ''' and none of them checks its input. Any value the grid supplies is read again from the grid
    ''' on each calculation.
    ''' </summary>
    Public WriteOnly Property price() As Single
        Set(ByVal Value As Single)
            myPrice = Value
        End Set
    End Property
    Public WriteOnly Property dividend() As Single
        Set(ByVal Value As Single)
            myDividend = Value
        End Set
    End Property
    Public WriteOnly Property growthRate() As Single
        Set(ByVal Value As Single)
            myGrowthRate = Value
        End Set
    End Property
    Public WriteOnly Property discountRate() As Single
        Set(ByVal Value As Single)
            myDiscountRate = Value
        End Set
    End Property
    Public WriteOnly Property FCF() As Single
        Set(ByVal Value As Single)
            myFCF = Value
        End Set
    End Property

    Public WriteOnly Property Shares() As Single
        Set(ByVal Value As Single)
            myShares = Value
        End Set
    End Property

    Public WriteOnly Property GrowthRate1() As Single
        Set(ByVal Value As Single)
            myGrowthRate1 = Value
        End Set
    End Property

    Public WriteOnly Property GrowthRate2() As Single
        Set(ByVal Value As Single)
            myGrowthRate2 = Value
        End Set
    End Property

    Public WriteOnly Property DiscountRate1() As Single
        Set(ByVal Value As Single)
            myDiscountRate1 = Value
        End Set
    End Property

    Public WriteOnly Property DiscountRate2() As Single
        Set(ByVal Value As Single)
            myDiscountRate2 = Value
        End Set
    End Property


    Public WriteOnly Property Years1() As Integer
        Set(ByVal Value As Integer)
            myYears1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the base-year cash flow that the valuation grows, read from the rows laid out by the
    ''' matching show* function. The FCF flags take priority over EPS and book value. Each grid read
    ''' converts the cell text to Single implicitly, so text that is not a number raises an
    ''' exception that this class does not catch.
    ''' </summary>
    Private Function getDividend(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Single


        Dim dividend As Single

        If Not boolFCFModel And Not boolFCFModelDerived Then
            '          not FCF Model

            If Not boolEPSModel And Not boolBVModel Then

                '            div method
                dividend = grd.TextMatrix(cDividend, 1)
            ElseIf boolEPSModel Then
                '           EPS method
                myEPS = grd.TextMatrix(cEPS, 1)
                myPayout = grd.TextMatrix(cPayout, 1)
                ' EPS times payout: 10 and 0.4 give a dividend of 4.
                dividend = myEPS * myPayout
            ElseIf boolBVModel Then
                myBV = grd.TextMatrix(cBV, 1)
                myROE = grd.TextMatrix(cROE, 1)
                myPayout = grd.TextMatrix(cPayout, 1)
                ' Book value times return on equity times payout: 25, 0.1 and 0.4 give 1.0. myROE
                ' and myPayout are kept for the implied PBV ratio computed later.
                dividend = myBV * myROE * myPayout
            End If


        ElseIf boolFCFModel Then
            '      FCF model

            myFCF = grd.TextMatrix(cFCF, 1)
            ' The free cash flow total is used directly as the cash flow to value. getShares
            ' supplies the share count that the per-share results divide by.
            dividend = myFCF

        ElseIf boolFCFModelDerived Then
            ' Each component is read back into its field. myNetIncome stays set so that getDiv2
            ' can use it afterward.
            myNetIncome = grd.TextMatrix(cNetIncome, 1)
            myDepAmort = grd.TextMatrix(cDepAmort, 1)
            myFixed = grd.TextMatrix(cFixed, 1)
            myWorkCap = CSng(grd.TextMatrix(cWorkCap, 1))
            myPrincipal = grd.TextMatrix(cPrincipal, 1)

            ' Gross cash flow is net income plus depreciation and amortisation; with the defaults,
            ' 9867 + 5052 = 14919.
            myGCF = myNetIncome
            myGCF += myDepAmort

            ' Derived FCF adds the principal change and subtracts the capital investment and
            ' working capital increases: 14919 + 781.5 − 6305 − 872 = 8523.5.
            myDerivedFCF = myGCF + myPrincipal
            myDerivedFCF -= myFixed
            myDerivedFCF -= myWorkCap

            dividend = myDerivedFCF
            ' Both computed figures are written back into their rows with four decimals, so the
            ' highlighted output cells show the values just used.
            grd.TextMatrix(cFCF, 1) = FormatNumber(myDerivedFCF, 4, TriState.True, TriState.True, TriState.True)
            grd.TextMatrix(cGCF, 1) = FormatNumber(myGCF, 4, TriState.True, TriState.True, TriState.True)

        End If
        Return dividend
    End Function

    ''' <summary>
    ''' The dividend and FCF layouts read their shares row; the EPS and book value layouts have
    ''' none, so they use a count of 1.
    ''' </summary>
    Private Function getShares(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Single
        Dim shares As Single
        If Not boolFCFModel And Not boolFCFModelDerived Then
            ' div method
            If boolEPSModel Or boolBVModel Then shares = 1 Else shares = grd.TextMatrix(cShares, 1)
        ElseIf boolFCFModel Then
            ' FCF Model
            shares = grd.TextMatrix(cShares, 1)
        ElseIf boolFCFModelDerived Then
            shares = grd.TextMatrix(cShares, 1)
        End If
        ' Any count at or below zero becomes 1, so the later divisions by share count never divide
        ' by zero. Those divisions are the implied price and the per-share flows in the implied
        ' return and growth.
        If shares <= 0 Then
            shares = 1
        End If
        Return shares
    End Function


    ''' <summary>
    ''' Returns the alternative cash flow passed as f2 to the two-stage implied return and implied
    ''' growth searches. It is non-zero only for the derived FCF model with boolFCFSteadyStateStage2
    ''' set. In that case it is the net income from the latest getDividend call, so getDiv2 must run
    ''' after getDividend. Zero tells twoStage to grow the ordinary cash flow into stage 2 instead.
    ''' </summary>
    Private Function getDiv2() As Single
        Dim div2 As Single
        If Not boolFCFModel And Not boolFCFModelDerived Then
            ' div method
            div2 = 0
        ElseIf boolFCFModel Then
            ' FCF Model
            div2 = 0
        ElseIf boolFCFModelDerived Then
            If boolFCFSteadyStateStage2 Then
                div2 = myNetIncome
            Else
                div2 = 0
            End If
        End If
        Return div2
    End Function

    ''' <summary>
    ''' Paints column icol from startRow to endRow inclusive by moving the grid's current cell,
    ''' because CellBackColor applies to the current cell. It leaves Row and Col on the last cell
    ''' painted, and paints nothing when startRow is greater than endRow.
    ''' </summary>
    Private Sub highlightCells(ByVal startRow As Integer, ByVal endRow As Integer, ByVal icol As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal clr As System.Drawing.Color)

        Dim iRow As Int32
        grd.Col = icol
        For iRow = startRow To endRow
            grd.Row = iRow
            grd.CellBackColor = clr
        Next

    End Sub


    ''' <summary>
    ''' Runs a full valuation from the grid's current contents. showFields must have run with the
    ''' same flags, because every read uses the row numbers and lastRow it recorded. Price is read
    ''' first because the MCPM rate takes it as an argument. getDividend runs before getDiv2 because
    ''' getDiv2 uses the net income that getDividend stores.
    ''' </summary>
    Public Sub calculateDivModel(ByVal frmFCFCalc As System.Windows.Forms.Form, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal grdCalc As AxMSFlexGridLib.AxMSFlexGrid)
        '          each stage not FCF model


        Dim mcpmModel As mcpmModel
        Dim dividend As Single  ' or FCF
        Dim div2 As Single
        Dim discRate1 As Single
        Dim discRate2 As Single

        myPrice = grd.TextMatrix(cPrice, 1)

        dividend = getDividend(grd)
        myShares = getShares(grd)
        div2 = getDiv2()

        If boolOneStage Then
            '         one stage
            myGrowthRate = grd.TextMatrix(cGrowthRate, 1)

            If boolUseCapmStage1 Then
                myBeta = grd.TextMatrix(cBeta, 1)
                myEquityPrem = grd.TextMatrix(cEquityPrem, 1)
                myRiskFree = grd.TextMatrix(cRiskFree, 1)
                ' The CAPM rate is risk-free plus beta times premium: 0.04 + 1.12 × 0.06 = 0.1072.
                discRate1 = myRiskFree + myBeta * myEquityPrem

            ElseIf boolUseMCPMStage1 Then
                mcpmModel = New mcpmModel
                myDivYield = grd.TextMatrix(cDivYield, 1)
                myBondYield = grd.TextMatrix(cBondYield, 1)
                myTerm = grd.TextMatrix(cTerm, 1)
                myVolatility = grd.TextMatrix(cVolatility, 1)

                ' The MCPM rate comes from mcpmModel, computed from the price and the four market
                ' inputs, and is used unchanged as the discount rate.
                discRate1 = mcpmModel.getMCPMER(myPrice, myDivYield, myBondYield, myTerm, myVolatility)


            Else
                myDiscountRate = grd.TextMatrix(cDiscountRate, 1)
                discRate1 = myDiscountRate

            End If

            ' With the defaults (4.5, 0.05, 0.1065), oneStage gives 4.725 / 0.0565 ≈ 83.63.
            ' oneStageER and oneStageEG compare the cash flow with price times share count rather
            ' than with price alone.
            myValue = oneStage(dividend, myGrowthRate, discRate1)
            myER = oneStageER(myPrice, myShares, dividend, myGrowthRate)
            myEG = oneStageEG(myPrice, myShares, dividend, discRate1)
            showCalcOneStageModel(frmFCFCalc, discRate1, grdCalc)

        Else
            '      two stage


            myGrowthRate1 = grd.TextMatrix(cGrowthRate1, 1)
            myGrowthRate2 = grd.TextMatrix(cGrowthRate2, 1)
            ' Int rounds the years entry down, so 10.7 becomes 10.
            myYears1 = Int(grd.TextMatrix(cYears1, 1))

            If boolUseCapmStage1 Then
                myBeta1 = grd.TextMatrix(cBeta1, 1)
                myEquityPrem1 = grd.TextMatrix(cEquityPrem1, 1)
                myRiskFree1 = grd.TextMatrix(cRiskFree1, 1)
                discRate1 = myRiskFree1 + myBeta1 * myEquityPrem1

                ' The stage 2 rate is chosen by its own flags, independently of how stage 1 was
                ' set.
                discRate2 = getStage2DiscountRate(grd)

            ElseIf boolUseMCPMStage1 Then
                mcpmModel = New mcpmModel
                myDivYield1 = grd.TextMatrix(cDivYield1, 1)
                myBondYield1 = grd.TextMatrix(cBondYield1, 1)
                myTerm1 = grd.TextMatrix(cTerm1, 1)
                myVolatility1 = grd.TextMatrix(cVolatility1, 1)

                discRate1 = mcpmModel.getMCPMER(myPrice, myDivYield1, myBondYield1, myTerm1, myVolatility1)
                discRate2 = getStage2DiscountRate(grd)

            Else
                myDiscountRate1 = grd.TextMatrix(cDiscountRate1, 1)
                discRate1 = myDiscountRate1
                discRate2 = getStage2DiscountRate(grd)


            End If


            ' twoStage receives 0 as its last argument, so the value grows the first-year cash
            ' flow into stage 2. The implied return and growth searches receive div2 instead.
            myValue = twoStage(dividend, myGrowthRate1, discRate1, myYears1, myGrowthRate2, discRate2, 0)
            myER = twoStageER(myPrice, myShares, dividend, myGrowthRate1, myYears1, myGrowthRate2, div2)
            myEG = twoStageEG(myPrice, myShares, dividend, discRate1, myYears1, discRate2, div2)
            showCalcTwoStageModel(frmFCFCalc, discRate1, discRate2, div2, grdCalc)
        End If

        ' Setting Rows to lastRow + 3 drops any result and ratio rows left by an earlier run
        ' before the three result rows are written, so repeated calculations don't stack rows.
        grd.Rows = lastRow + 3
        grd.TextMatrix(grd.Rows - 3, 0) = "Calculated Value"
        grd.TextMatrix(grd.Rows - 2, 0) = "Implied Expected Return"
        grd.TextMatrix(grd.Rows - 1, 0) = "Implied Growth Rate"
        grd.TextMatrix(grd.Rows - 3, 1) = FormatNumber(myValue, 2, TriState.True, TriState.True, TriState.True)
        grd.TextMatrix(grd.Rows - 2, 1) = FormatNumber(myER, 4, TriState.True, TriState.True, TriState.True)
        grd.TextMatrix(grd.Rows - 1, 1) = FormatNumber(myEG, 4, TriState.True, TriState.True, TriState.True)

        highlightCells(grd.Rows - 3, grd.Rows - 1, 1, grd, System.Drawing.Color.Cyan)

        ' Ratio rows are appended below the results. FCF wins over EPS and EPS over book value,
        ' matching getDividend.
        If boolFCFModel Or boolFCFModelDerived Then
            showFCFModelExtraCalcs(grd)
        ElseIf boolEPSModel Then
            showEPSModelExtraCalcs(grd)
        ElseIf boolBVModel Then
            showBVModelExtraCalcs(grd)
        End If

    End Sub

    ''' <summary>
    ''' PBV is price over the book value read by getDividend; a book value of zero shows N/A.
    ''' </summary>
    Private Sub showBVModelExtraCalcs(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        grd.Rows = grd.Rows + 1
        grd.TextMatrix(grd.Rows - 1, 0) = "PBV Ratio"
        If myBV <> 0 Then
            grd.TextMatrix(grd.Rows - 1, 1) = FormatNumber(myPrice / myBV, 4, TriState.True, TriState.True, TriState.True)
        Else
            grd.TextMatrix(grd.Rows - 1, 1) = "N/A"
        End If
        highlightCells(grd.Rows - 1, grd.Rows - 1, 1, grd, System.Drawing.Color.Cyan)


        grd.Rows = grd.Rows + 1
        grd.TextMatrix(grd.Rows - 1, 0) = "Implied PBV Ratio"
        ' Implied PBV is ROE × payout × (1 + g) / (r − g), using the implied return and growth.
        ' ROE 0.1, payout 0.4, g 0.05 and r 0.1 give 0.04 × 1.05 / 0.05 = 0.84. When r equals g
        ' the cell shows N/A instead of dividing by zero.
        If (myER - myEG) <> 0 Then
            Dim value As Single = myROE * myPayout * (1 + myEG) / (myER - myEG)

            grd.TextMatrix(grd.Rows - 1, 1) = FormatNumber(value, 4, TriState.True, TriState.True, TriState.True)
        Else
            grd.TextMatrix(grd.Rows - 1, 1) = "N/A"
        End If
        highlightCells(grd.Rows - 1, grd.Rows - 1, 1, grd, System.Drawing.Color.Cyan)

    End Sub

    ''' <summary>
    ''' This is value over share count, and getShares keeps the count at least 1, so no zero check
    ''' is needed. A value of 1,360,000 over 1360 shares shows 1000.
    ''' </summary>
    Private Sub showFCFModelExtraCalcs(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        '  show implied price
        grd.Rows = grd.Rows + 1
        grd.TextMatrix(grd.Rows - 1, 0) = "Implied Price"
        grd.TextMatrix(grd.Rows - 1, 1) = FormatNumber(myValue / myShares, 4, TriState.True, TriState.True, TriState.True)
        highlightCells(grd.Rows - 1, grd.Rows - 1, 1, grd, System.Drawing.Color.Cyan)
    End Sub

    ''' <summary>
    ''' The implied ratios use the market price and the calculated ones use the model value. Each
    ''' divides by EPS, and PEG also by implied growth, showing N/A when a divisor is zero. PEG
    ''' takes growth as a fraction, so a P/E of 12 with growth 0.05 gives 240.
    ''' </summary>
    Private Sub showEPSModelExtraCalcs(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        '  show implied PE
        grd.Rows = grd.Rows + 1
        grd.TextMatrix(grd.Rows - 1, 0) = "Implied P/E Ratio"
        If myEPS <> 0 Then
            grd.TextMatrix(grd.Rows - 1, 1) = FormatNumber(myPrice / myEPS, 4, TriState.True, TriState.True, TriState.True)
        Else
            grd.TextMatrix(grd.Rows - 1, 1) = "N/A"
        End If
        highlightCells(grd.Rows - 1, grd.Rows - 1, 1, grd, System.Drawing.Color.Cyan)

        '  show calculated PE
        grd.Rows = grd.Rows + 1
        grd.TextMatrix(grd.Rows - 1, 0) = "Calculated P/E Ratio"

        If myEPS <> 0 Then

            grd.TextMatrix(grd.Rows - 1, 1) = FormatNumber(myValue / myEPS, 4, TriState.True, TriState.True, TriState.True)
        Else
            grd.TextMatrix(grd.Rows - 1, 1) = "N/A"
        End If

        highlightCells(grd.Rows - 1, grd.Rows - 1, 1, grd, System.Drawing.Color.Cyan)


        '  show implied PEG
        grd.Rows = grd.Rows + 1
        grd.TextMatrix(grd.Rows - 1, 0) = "Implied PEG Ratio"
        If myEPS <> 0 And myEG <> 0 Then

            grd.TextMatrix(grd.Rows - 1, 1) = FormatNumber(myPrice / myEPS / myEG, 4, TriState.True, TriState.True, TriState.True)
        Else
            grd.TextMatrix(grd.Rows - 1, 1) = "N/A"
        End If

        highlightCells(grd.Rows - 1, grd.Rows - 1, 1, grd, System.Drawing.Color.Cyan)


        '  show calculated PEG
        grd.Rows = grd.Rows + 1
        grd.TextMatrix(grd.Rows - 1, 0) = "Calculated PEG Ratio"

        If myEPS <> 0 And myEG <> 0 Then

            grd.TextMatrix(grd.Rows - 1, 1) = FormatNumber(myValue / myEPS / myEG, 4, TriState.True, TriState.True, TriState.True)
        Else
            grd.TextMatrix(grd.Rows - 1, 1) = "N/A"
        End If
        highlightCells(grd.Rows - 1, grd.Rows - 1, 1, grd, System.Drawing.Color.Cyan)


    End Sub

    ''' <summary>
    ''' Lays out the one-stage inputs: price at row 0, growth at row 1, then the discount block and
    ''' the cash flow block. Each show* helper receives the last row used, writes the rows after it,
    ''' stores their indices in c* fields and returns the last row it wrote. Rows starts at 50 so
    ''' the writes fit, then is cut to the last used row plus one. For a fixed rate with the
    ''' dividend model that means rows 0 to 4 and Rows = 5.
    ''' </summary>
    Private Sub showOneStageModel(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        '       solving for value of shares

        '       write out numbers that user can enter 
        grd.Cols = 2
        grd.Rows = 50

        cPrice = 0
        grd.TextMatrix(cPrice, 0) = cTextPrice
        grd.TextMatrix(cPrice, 1) = FormatNumber(myPrice, 2, TriState.True, TriState.True, TriState.True)


        cGrowthRate = 1
        grd.TextMatrix(cGrowthRate, 0) = cTextGrowthRate
        grd.TextMatrix(cGrowthRate, 1) = FormatNumber(myGrowthRate, 4, TriState.True, TriState.True, TriState.True)

        Dim row As Integer

        row = 1
        If boolUseCapmStage1 Then
            row = showCAPMOneStage(row, grd)
        ElseIf boolUseMCPMStage1 Then
            row = showMCPMOneStage(row, grd)
        Else
            row = row + 1
            cDiscountRate = row
            grd.TextMatrix(cDiscountRate, 0) = cTextDiscountRate
            grd.TextMatrix(cDiscountRate, 1) = FormatNumber(myDiscountRate, 4, TriState.True, TriState.True, TriState.True)
        End If


        If Not boolFCFModel And Not boolFCFModelDerived Then
            If Not boolEPSModel And Not boolBVModel Then
                '            div method
                row = showDivModel(row, grd)
                grd.Rows = row + 1

            ElseIf boolEPSModel Then
                '           EPS method
                row = showEPSModel(row, grd)
                grd.Rows = row + 1

            ElseIf boolBVModel Then
                row = showBVModel(row, grd)
                grd.Rows = row + 1
            End If
        Else
            row = showFCFModel(row, grd)
            grd.Rows = row + 1
        End If

    End Sub

    ''' <summary>
    ''' Uses the same scheme as the one-stage layout, with rows 0 to 3 fixed for price, both growth
    ''' rates and years. The stage 1 discount block follows, then the stage 2 block, then the cash
    ''' flow block. With CAPM in stage 1, a fixed rate in stage 2 and the dividend model, the blocks
    ''' take rows 4–6, 7 and 8–9, giving Rows = 10.
    ''' </summary>
    Private Sub showTwoStageModel(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)

        grd.Cols = 2
        grd.Rows = 50

        cPrice = 0
        grd.TextMatrix(cPrice, 0) = cTextPrice
        grd.TextMatrix(cPrice, 1) = FormatNumber(myPrice, 2, TriState.True, TriState.True, TriState.True)

        cGrowthRate1 = 1
        grd.TextMatrix(cGrowthRate1, 0) = cTextGrowthRate1
        grd.TextMatrix(cGrowthRate1, 1) = FormatNumber(myGrowthRate1, 4, TriState.True, TriState.True, TriState.True)

        cGrowthRate2 = 2
        grd.TextMatrix(cGrowthRate2, 0) = cTextGrowthRate2
        grd.TextMatrix(cGrowthRate2, 1) = FormatNumber(myGrowthRate2, 4, TriState.True, TriState.True, TriState.True)

        cYears1 = 3
        grd.TextMatrix(cYears1, 0) = cTextYears1
        grd.TextMatrix(cYears1, 1) = FormatNumber(myYears1, 0, TriState.True, TriState.True, TriState.True)

        Dim row As Integer
        row = 3
        If boolUseCapmStage1 Then
            row = showCAPMStage1(row, grd)
        ElseIf boolUseMCPMStage1 Then
            row = showMCPMStage1(row, grd)
        Else
            row = row + 1
            cDiscountRate1 = row
            grd.TextMatrix(cDiscountRate1, 0) = cTextDiscountRate1
            grd.TextMatrix(cDiscountRate1, 1) = FormatNumber(myDiscountRate1, 4, TriState.True, TriState.True, TriState.True)
        End If

        If boolUseCapmStage2 Then
            row = showCAPMStage2(row, grd)
        ElseIf boolUseMCPMStage2 Then
            row = showMCPMStage2(row, grd)
        ElseIf boolUseCapmStage2Beta1 Then
            row = showCAPMStage2B1(row, grd)
        Else
            row = row + 1
            cDiscountRate2 = row
            grd.TextMatrix(cDiscountRate2, 0) = cTextDiscountRate2
            grd.TextMatrix(cDiscountRate2, 1) = FormatNumber(myDiscountRate2, 4, TriState.True, TriState.True, TriState.True)
        End If
        If Not boolFCFModel And Not boolFCFModelDerived Then
            If Not boolEPSModel And Not boolBVModel Then
                '            div method
                row = showDivModel(row, grd)
                grd.Rows = row + 1
            ElseIf boolEPSModel Then
                '           EPS method
                row = showEPSModel(row, grd)
                grd.Rows = row + 1

            ElseIf boolBVModel Then
                row = showBVModel(row, grd)
                grd.Rows = row + 1
            End If
        Else
            '      FCF model
            row = showFCFModel(row, grd)
            grd.Rows = row + 1
        End If
    End Sub

    ''' <summary>
    ''' Writes the share count with no decimals and then the annual dividend after grdRow, and
    ''' returns the dividend row.
    ''' </summary>
    Private Function showDivModel(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer
        grdRow = grdRow + 1
        cShares = grdRow
        grd.TextMatrix(cShares, 0) = cTextShares
        grd.TextMatrix(cShares, 1) = FormatNumber(myShares, 0, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cDividend = grdRow
        grd.TextMatrix(cDividend, 0) = cTextDividend
        grd.TextMatrix(cDividend, 1) = FormatNumber(myDividend, 4, TriState.True, TriState.True, TriState.True)

        showDivModel = grdRow
    End Function

    ''' <summary>
    ''' Writes the EPS and payout rows after grdRow and returns the payout row. getDividend reads
    ''' from cEPS and cPayout.
    ''' </summary>
    Private Function showEPSModel(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer

        grdRow = grdRow + 1
        cEPS = grdRow
        grd.TextMatrix(cEPS, 0) = cTextEPS
        grd.TextMatrix(cEPS, 1) = FormatNumber(myEPS, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cPayout = grdRow
        grd.TextMatrix(cPayout, 0) = cTextPayout
        grd.TextMatrix(cPayout, 1) = FormatNumber(myPayout, 4, TriState.True, TriState.True, TriState.True)

        showEPSModel = grdRow
    End Function

    ''' <summary>
    ''' Writes book value, ROE and payout in that order. cPayout is shared with the EPS layout, so
    ''' it points to whichever of the two layouts ran last.
    ''' </summary>
    Private Function showBVModel(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer

        grdRow = grdRow + 1
        cBV = grdRow
        grd.TextMatrix(cBV, 0) = cTextBV
        grd.TextMatrix(cBV, 1) = FormatNumber(myBV, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cROE = grdRow
        grd.TextMatrix(cROE, 0) = cTextROE
        grd.TextMatrix(cROE, 1) = FormatNumber(myROE, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cPayout = grdRow
        grd.TextMatrix(cPayout, 0) = cTextPayout
        grd.TextMatrix(cPayout, 1) = FormatNumber(myPayout, 4, TriState.True, TriState.True, TriState.True)

        showBVModel = grdRow
    End Function

    ''' <summary>
    ''' Plain FCF mode writes the shares row and the FCF total. Derived mode first reserves eight
    ''' consecutive rows in display order: shares, net income, depreciation, gross cash flow,
    ''' working capital, capital investment, principal and derived FCF. It then writes the labels
    ''' and inputs. The gross and derived rows get labels and a light blue highlight but no value,
    ''' because getDividend fills them during calculation. With neither flag set, the row is
    ''' returned unchanged.
    ''' </summary>
    Private Function showFCFModel(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer


        If boolFCFModel Then

            grdRow = grdRow + 1
            cShares = grdRow
            grd.TextMatrix(cShares, 0) = cTextShares
            grd.TextMatrix(cShares, 1) = FormatNumber(myShares, 0, TriState.True, TriState.True, TriState.True)

            grdRow = grdRow + 1
            cFCF = grdRow
            grd.TextMatrix(cFCF, 0) = cTextFCF
            grd.TextMatrix(cFCF, 1) = FormatNumber(myFCF, 4, TriState.True, TriState.True, TriState.True)
        ElseIf boolFCFModelDerived Then
            grdRow = grdRow + 1
            cShares = grdRow
            grdRow = grdRow + 1
            cNetIncome = grdRow
            grdRow = grdRow + 1
            cDepAmort = grdRow
            grdRow = grdRow + 1
            cGCF = grdRow
            grdRow = grdRow + 1
            cWorkCap = grdRow
            grdRow = grdRow + 1
            cFixed = grdRow
            grdRow = grdRow + 1
            cPrincipal = grdRow
            grdRow = grdRow + 1
            cFCF = grdRow

            grd.TextMatrix(cShares, 0) = cTextShares
            grd.TextMatrix(cShares, 1) = FormatNumber(myShares, 0, TriState.True, TriState.True, TriState.True)
            grd.TextMatrix(cNetIncome, 0) = cTextNetIncome
            grd.TextMatrix(cDepAmort, 0) = cTextDepAmort
            grd.TextMatrix(cGCF, 0) = cTextGrossCF
            grd.TextMatrix(cFCF, 0) = cTextDFCF
            grd.TextMatrix(cPrincipal, 0) = cTextPrincipal
            grd.TextMatrix(cFixed, 0) = cTextFixed
            grd.TextMatrix(cWorkCap, 0) = cTextWorkCap

            grd.TextMatrix(cNetIncome, 1) = FormatNumber(myNetIncome, 2, TriState.True, TriState.True, TriState.True)
            grd.TextMatrix(cDepAmort, 1) = FormatNumber(myDepAmort, 2, TriState.True, TriState.True, TriState.True)
            grd.TextMatrix(cPrincipal, 1) = FormatNumber(myPrincipal, 2, TriState.True, TriState.True, TriState.True)
            grd.TextMatrix(cFixed, 1) = FormatNumber(myFixed, 2, TriState.True, TriState.True, TriState.True)
            grd.TextMatrix(cWorkCap, 1) = FormatNumber(myWorkCap, 2, TriState.True, TriState.True, TriState.True)
            Me.highlightCells(cGCF, cGCF, 1, grd, System.Drawing.Color.FromArgb(135, 206, 250))
            Me.highlightCells(cFCF, cFCF, 1, grd, System.Drawing.Color.FromArgb(135, 206, 250))

        End If
        showFCFModel = grdRow
    End Function

    ''' <summary>
    ''' Writes the four market inputs in consecutive rows, with maturity shown to three decimals.
    ''' The highlight range from dividend yield to volatility relies on these rows being contiguous.
    ''' </summary>
    Private Function showMCPMOneStage(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer

        grdRow = grdRow + 1
        cDivYield = grdRow
        grd.TextMatrix(cDivYield, 0) = cTextDivYield
        grd.TextMatrix(cDivYield, 1) = FormatNumber(myDivYield, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cBondYield = grdRow
        grd.TextMatrix(cBondYield, 0) = cTextBondYield
        grd.TextMatrix(cBondYield, 1) = FormatNumber(myBondYield, 4, TriState.True, TriState.True, TriState.True)


        grdRow = grdRow + 1
        cTerm = grdRow
        grd.TextMatrix(cTerm, 0) = cTextTerm
        grd.TextMatrix(cTerm, 1) = FormatNumber(myTerm, 3, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cVolatility = grdRow
        grd.TextMatrix(cVolatility, 0) = cTextVolatility
        grd.TextMatrix(cVolatility, 1) = FormatNumber(myVolatility, 4, TriState.True, TriState.True, TriState.True)


        highlightCells(cDivYield, cVolatility, 1, grd, Me.clrMCPM)

        showMCPMOneStage = grdRow
    End Function


    ''' <summary>
    ''' This is the stage 1 copy of the same four rows, read back by the two-stage MCPM branch of
    ''' calculateDivModel.
    ''' </summary>
    Private Function showMCPMStage1(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer

        grdRow = grdRow + 1
        cDivYield1 = grdRow
        grd.TextMatrix(cDivYield1, 0) = cTextDivYield1
        grd.TextMatrix(cDivYield1, 1) = FormatNumber(myDivYield1, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cBondYield1 = grdRow
        grd.TextMatrix(cBondYield1, 0) = cTextBondYield1
        grd.TextMatrix(cBondYield1, 1) = FormatNumber(myBondYield1, 4, TriState.True, TriState.True, TriState.True)


        grdRow = grdRow + 1
        cTerm1 = grdRow
        grd.TextMatrix(cTerm1, 0) = cTextTerm1
        grd.TextMatrix(cTerm1, 1) = FormatNumber(myTerm1, 3, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cVolatility1 = grdRow
        grd.TextMatrix(cVolatility1, 0) = cTextVolatility1
        grd.TextMatrix(cVolatility1, 1) = FormatNumber(myVolatility1, 4, TriState.True, TriState.True, TriState.True)

        highlightCells(cDivYield1, cVolatility1, 1, grd, Me.clrMCPM)

        showMCPMStage1 = grdRow
    End Function

    ''' <summary>
    ''' This is the stage 2 copy of the four rows, read back by getStage2DiscountRate when
    ''' boolUseMCPMStage2 is chosen.
    ''' </summary>
    Private Function showMCPMStage2(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer

        grdRow = grdRow + 1
        cDivYield2 = grdRow
        grd.TextMatrix(cDivYield2, 0) = cTextDivYield2
        grd.TextMatrix(cDivYield2, 1) = FormatNumber(myDivYield2, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cBondYield2 = grdRow
        grd.TextMatrix(cBondYield2, 0) = cTextBondYield2
        grd.TextMatrix(cBondYield2, 1) = FormatNumber(myBondYield2, 4, TriState.True, TriState.True, TriState.True)


        grdRow = grdRow + 1
        cTerm2 = grdRow
        grd.TextMatrix(cTerm2, 0) = cTextTerm2
        grd.TextMatrix(cTerm2, 1) = FormatNumber(myTerm2, 3, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cVolatility2 = grdRow
        grd.TextMatrix(cVolatility2, 0) = cTextVolatility2
        grd.TextMatrix(cVolatility2, 1) = FormatNumber(myVolatility2, 4, TriState.True, TriState.True, TriState.True)

        highlightCells(cDivYield2, cVolatility2, 1, grd, Me.clrMCPM)

        showMCPMStage2 = grdRow
    End Function

    ''' <summary>
    ''' Writes beta, premium and risk-free rate in consecutive rows. The highlight range from cBeta
    ''' to cRiskFree depends on this order.
    ''' </summary>
    Private Function showCAPMOneStage(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer
        grdRow = grdRow + 1
        cBeta = grdRow
        grd.TextMatrix(cBeta, 0) = cTextBeta
        grd.TextMatrix(cBeta, 1) = FormatNumber(myBeta, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cEquityPrem = grdRow
        grd.TextMatrix(cEquityPrem, 0) = cTextEquityPrem
        grd.TextMatrix(cEquityPrem, 1) = FormatNumber(myEquityPrem, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cRiskFree = grdRow
        grd.TextMatrix(cRiskFree, 0) = cTextRiskFree
        grd.TextMatrix(cRiskFree, 1) = FormatNumber(myRiskFree, 4, TriState.True, TriState.True, TriState.True)

        highlightCells(cBeta, cRiskFree, 1, grd, Me.clrCAPM)

        showCAPMOneStage = grdRow

    End Function

    ''' <summary>
    ''' These are the stage 1 CAPM rows, read by the two-stage CAPM branch of calculateDivModel.
    ''' </summary>
    Private Function showCAPMStage1(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer

        grdRow = grdRow + 1
        cBeta1 = grdRow
        grd.TextMatrix(cBeta1, 0) = cTextBeta1
        grd.TextMatrix(cBeta1, 1) = FormatNumber(myBeta1, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cEquityPrem1 = grdRow
        grd.TextMatrix(cEquityPrem1, 0) = cTextEquityPrem1
        grd.TextMatrix(cEquityPrem1, 1) = FormatNumber(myEquityPrem1, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cRiskFree1 = grdRow
        grd.TextMatrix(cRiskFree1, 0) = cTextRiskFree1
        grd.TextMatrix(cRiskFree1, 1) = FormatNumber(myRiskFree1, 4, TriState.True, TriState.True, TriState.True)

        highlightCells(cBeta1, cRiskFree1, 1, grd, Me.clrCAPM)

        showCAPMStage1 = grdRow

    End Function

    ''' <summary>
    ''' These are the stage 2 CAPM rows, read by getStage2DiscountRate when boolUseCapmStage2 is
    ''' set.
    ''' </summary>
    Private Function showCAPMStage2(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer
        grdRow = grdRow + 1
        cBeta2 = grdRow
        grd.TextMatrix(cBeta2, 0) = cTextBeta2
        grd.TextMatrix(cBeta2, 1) = FormatNumber(myBeta2, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cEquityPrem2 = grdRow
        grd.TextMatrix(cEquityPrem2, 0) = cTextEquityPrem2
        grd.TextMatrix(cEquityPrem2, 1) = FormatNumber(myEquityPrem2, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cRiskFree2 = grdRow
        grd.TextMatrix(cRiskFree2, 0) = cTextRiskFree2
        grd.TextMatrix(cRiskFree2, 1) = FormatNumber(myRiskFree2, 4, TriState.True, TriState.True, TriState.True)

        highlightCells(cBeta2, cRiskFree2, 1, grd, Me.clrCAPM)

        showCAPMStage2 = grdRow

    End Function

    ''' <summary>
    ''' In the beta-of-one variant only the premium and risk-free rows are written.
    ''' getStage2DiscountRate adds them without a beta, so 0.04 + 0.06 gives 0.10.
    ''' </summary>
    Private Function showCAPMStage2B1(ByVal grdRow As Integer, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid) As Integer

        grdRow = grdRow + 1
        cEquityPrem2 = grdRow
        grd.TextMatrix(cEquityPrem2, 0) = cTextEquityPrem2
        grd.TextMatrix(cEquityPrem2, 1) = FormatNumber(myEquityPrem2, 4, TriState.True, TriState.True, TriState.True)

        grdRow = grdRow + 1
        cRiskFree2 = grdRow
        grd.TextMatrix(cRiskFree2, 0) = cTextRiskFree2
        grd.TextMatrix(cRiskFree2, 1) = FormatNumber(myRiskFree2, 4, TriState.True, TriState.True, TriState.True)

        highlightCells(cEquityPrem2, cRiskFree2, 1, grd, Me.clrCAPM)

        showCAPMStage2B1 = grdRow

    End Function

    ''' <summary>
    ''' Builds the two-stage detail table in a string array a(row, column), then copies it to
    ''' grdCalc in one pass with redraw off. Column 0 holds labels and column 1 the summary figures.
    ''' Columns 2 to n + 1 each hold one stage 1 year, so the grid gets n + 2 columns and 13 rows.
    ''' </summary>
    Private Sub showCalcTwoStageModel(ByVal frmFCFCalc As System.Windows.Forms.Form, ByVal discrate1 As Single, ByVal discRate2 As Single, ByVal div2 As Single, ByVal grdCalc As AxMSFlexGridLib.AxMSFlexGrid)

        Dim yr As Integer
        Dim j As Integer
        Dim pv As Single
        Dim dividend As Single
        Dim discFact As Single
        Dim n As Integer
        Dim g1 As Single
        Dim g2 As Single
        Dim d1 As Single
        Dim d2 As Single

        n = myYears1
        g1 = myGrowthRate1
        g2 = myGrowthRate2
        d1 = discrate1
        d2 = discRate2

        Dim a(12, n + 1) As String

        If Not boolFCFModel Then
            frmFCFCalc.Text = "Calculation Details: Two Stage Dividend Model"
            dividend = myDividend
            a(0, 0) = "2 Stage Dividend Model"
            a(1, 0) = "Dividend"
            a(4, 0) = "PV Stage 1 Dividend"
            a(5, 0) = "A. Sum PV of Stage 1 Dividend"
        Else
            frmFCFCalc.Text = "Calculation Details: Two Stage FCFE Model"
            dividend = myFCF
            a(0, 0) = "2 Stage Free Cash Flow Model"
            a(1, 0) = "FCFE"
            a(4, 0) = "PV Stage 1 FCFE"
            a(5, 0) = "A. Sum PV of Stage 1 FCFE"
        End If

        a(2, 0) = cTextGrowthRate1
        a(3, 0) = "Discount Rate(ke)"
        a(6, 0) = cTextGrowthRate2
        a(7, 0) = "Stage 2 ke"
        a(8, 0) = "FV (End of Stage 1) Continuing Value "
        a(9, 0) = "B. PV Continuing Value"
        a(10, 0) = "Intrinsic Value = A+B"
        a(11, 0) = "Stock Price"
        a(12, 0) = "Expected Return"

        a(1, 1) = FormatNumber(dividend, 4)

        Dim divs(n) As Single
        Dim div As Single

        div = dividend
        discFact = 1
        Dim total2 As Single

        total2 = 0
        ' Each year grows the cash flow by g1, compounds the discount factor by (1 + d1), then
        ' discounts. With 1, 0.1 and 0.2, year 1 is 1.1 / 1.2 ≈ 0.9167. divs keeps each year's
        ' flow for the continuing value.
        For yr = 1 To n
            a(0, 1 + yr) = yr.ToString
            div = div * (1 + g1)
            divs(yr) = div
            discFact = discFact * (1 + d1)
            a(1, 1 + yr) = FormatNumber(div, 4)
            a(2, 1 + yr) = FormatNumber(g1, 4)
            a(3, 1 + yr) = FormatNumber(d1, 4)
            pv = div / discFact
            total2 = total2 + pv
            a(4, 1 + yr) = FormatNumber(pv, 4)
        Next yr

        a(5, 1) = FormatNumber(total2, 4)
        a(6, 1) = FormatNumber(g2, 4)
        a(7, 1) = FormatNumber(d2, 4)
        Dim value2 As Single

        ' The continuing value at the end of stage 1 is the last stage 1 flow grown once more at
        ' g2, over (d2 − g2), then discounted over n years at d1. With the example inputs, 1.1 ×
        ' 1.05 / 0.05 = 23.1 and 23.1 / 1.2 = 19.25, so A + B ≈ 20.17, the same result twoStage
        ' gives. With n = 0 the loop does not run and divs(0) is 0, so the continuing value is 0.
        value2 = (divs(n) * (1 + g2)) / (d2 - g2)

        a(8, 1) = FormatNumber(value2, 4)
        value2 = value2 / (1 + d1) ^ n

        a(9, 1) = FormatNumber(value2, 4)
        a(10, 1) = FormatNumber(value2 + total2, 4)
        a(11, 1) = FormatNumber(myPrice, 4)

        ' The expected return uses a share count of 1 and no alternative stage 2 flow. A result
        ' below −998 is the −999 no-bracket value and shows as N/A.
        div = twoStageER(myPrice, 1, dividend, g1, n, g2, 0)

        If div < -998 Then
            a(12, 1) = "N/A"
        Else
            a(12, 1) = FormatNumber(div, 4)
        End If


        ' Redraw stays off while every cell is copied, and the grid is resized to the array's size
        ' so that each a(row, col) has a cell.
        With grdCalc
            .Redraw = False
            .Cols = n + 2
            .Rows = 13

            For yr = 0 To 12
                For j = 0 To n + 1
                    .TextMatrix(yr, j) = a(yr, j)
                Next
            Next

            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Writes a year-by-year table. Rows 1 to myYears1 grow the dividend and discount it at the
    ''' stage 1 rates, and 20 stage 2 rows then continue from the end of stage 1. Rows is sized to 1
    ''' + myYears1 + 20 so that the last stage 2 row fits.
    ''' </summary>
    Private Sub showCalcTwoStageModel_Old(ByVal frmFCFCalc As System.Windows.Forms.Form, ByVal discrate1 As Single, ByVal discRate2 As Single, ByVal div2 As Single, ByVal grdCalc As AxMSFlexGridLib.AxMSFlexGrid)

        grdCalc.Redraw = False

        grdCalc.Clear()
        grdCalc.Cols = 6
        grdCalc.Rows = 1 + myYears1 + 20
        grdCalc.FixedRows = 1
        grdCalc.FixedCols = 0
        If Not boolFCFModel And Not boolFCFModelDerived Then
            frmFCFCalc.Text = "Calculation Details: Two Stage Dividend Model"
            grdCalc.TextMatrix(0, 3) = "Dividend"
        Else
            frmFCFCalc.Text = "Calculation Details: Two Stage FCF Model"
            grdCalc.TextMatrix(0, 3) = cTextFCF
        End If
        grdCalc.TextMatrix(0, 0) = "Year"
        grdCalc.TextMatrix(0, 1) = cTextGrowthRate
        grdCalc.TextMatrix(0, 2) = cTextDiscountRate

        grdCalc.TextMatrix(0, 4) = "Discount Factor"

        grdCalc.TextMatrix(0, 5) = "Present Value"

        Dim yr As Integer
        Dim discFact As Single
        Dim vDiv As Single
        Dim pv As Single

        For yr = 1 To myYears1
            vDiv = myDividend * ((1 + myGrowthRate1) ^ yr)
            discFact = 1 / (1 + myDiscountRate1) ^ yr
            pv = vDiv * discFact
            grdCalc.TextMatrix(yr, 0) = yr
            grdCalc.TextMatrix(yr, 1) = FormatNumber(myGrowthRate1, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(yr, 2) = FormatNumber(discrate1, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(yr, 3) = FormatNumber(vDiv, 2, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(yr, 4) = FormatNumber(discFact, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(yr, 5) = FormatNumber(pv, 2, TriState.True, TriState.True, TriState.True)
        Next yr

        ' A zero div2 falls back to the stored dividend as the base grown into stage 2.
        If div2 = 0 Then
            div2 = myDividend
        End If

        ' The first stage 2 row, myYears1 + 1, is highlighted across all six columns.
        For yr = 0 To (grdCalc.Cols - 1)
            highlightCells(myYears1 + 1, myYears1 + 1, yr, grdCalc, System.Drawing.Color.FromArgb(255, 128, 0))
        Next

        For yr = 1 To 20
            ' Stage 2 year yr compounds growth and discounting over myYears1 years at the stage 1
            ' rates and yr more years at the stage 2 rates.
            vDiv = div2 * (1 + myGrowthRate1) ^ myYears1
            vDiv = vDiv * (1 + myGrowthRate2) ^ yr
            discFact = 1 / (1 + myDiscountRate1) ^ myYears1
            discFact = discFact / (1 + myDiscountRate2) ^ yr
            pv = vDiv * discFact
            grdCalc.TextMatrix(myYears1 + yr, 0) = myYears1 + yr
            grdCalc.TextMatrix(myYears1 + yr, 1) = FormatNumber(myGrowthRate2, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(myYears1 + yr, 2) = FormatNumber(discRate2, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(myYears1 + yr, 3) = FormatNumber(vDiv, 2, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(myYears1 + yr, 4) = FormatNumber(discFact, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(myYears1 + yr, 5) = FormatNumber(pv, 2, TriState.True, TriState.True, TriState.True)
        Next yr

        grdCalc.Redraw = True

    End Sub

    ''' <summary>
    ''' Shows the single-growth formula as eight label and value rows. The defaults give 4.5 × 1.05
    ''' = 4.725 and ke − g = 0.1065 − 0.05 = 0.0565, for a present value ≈ 83.63. The expected
    ''' return is 4.725 / 120 + 0.05 ≈ 0.0894, with a share count of 1.
    ''' </summary>
    Private Sub showCalcOneStageModel(ByVal frmFCFCalc As System.Windows.Forms.Form, ByVal discRate As Single, ByVal grdCalc As AxMSFlexGridLib.AxMSFlexGrid)
        grdCalc.Redraw = False

        grdCalc.Clear()
        grdCalc.Cols = 2
        grdCalc.Rows = 8
        grdCalc.FixedRows = 1
        grdCalc.FixedCols = 0

        If Not boolFCFModel And Not boolFCFModelDerived Then
            frmFCFCalc.Text = "Calculation Details: One Stage Dividend Model"
            grdCalc.TextMatrix(0, 0) = "1 Stage Dividend Model"
            grdCalc.TextMatrix(1, 0) = "Dividend"
        Else
            frmFCFCalc.Text = "Calculation Details: One Stage FCF Model"
            grdCalc.TextMatrix(0, 0) = "1 Stage FCFE Model"
            grdCalc.TextMatrix(1, 0) = "FCFE"

        End If

        Dim dividend As Single
        dividend = myDividend
        ' Only plain FCF mode shows the FCF figure; every other mode shows the stored dividend.
        If boolFCFModel Then
            dividend = myFCF
        End If

        grdCalc.TextMatrix(2, 0) = "Perpetual Growth Rate (g)"
        grdCalc.TextMatrix(3, 0) = "Discount Rate (ke)"
        grdCalc.TextMatrix(4, 0) = "One period ahead dividend d(1+g)"
        grdCalc.TextMatrix(5, 0) = "ke-g"
        grdCalc.TextMatrix(6, 0) = "Present Value=d(1+g)/(ke-g)"
        grdCalc.TextMatrix(7, 0) = "Expected Return"


        grdCalc.TextMatrix(1, 1) = FormatNumber(dividend, 4, TriState.True, TriState.True, TriState.True)

        grdCalc.TextMatrix(2, 1) = FormatNumber(myGrowthRate, 4, TriState.True, TriState.True, TriState.True)
        grdCalc.TextMatrix(3, 1) = FormatNumber(discRate, 4, TriState.True, TriState.True, TriState.True)
        grdCalc.TextMatrix(4, 1) = FormatNumber(dividend * (1 + myGrowthRate), 4, TriState.True, TriState.True, TriState.True)
        grdCalc.TextMatrix(5, 1) = FormatNumber(discRate - myGrowthRate, 4, TriState.True, TriState.True, TriState.True)
        grdCalc.TextMatrix(6, 1) = FormatNumber(dividend * (1 + myGrowthRate) / (discRate - myGrowthRate), 2, TriState.True, TriState.True, TriState.True)

        grdCalc.TextMatrix(7, 1) = FormatNumber(oneStageER(myPrice, 1, dividend, myGrowthRate), 4, TriState.True, TriState.True, TriState.True)


        grdCalc.Redraw = True
    End Sub

    ''' <summary>
    ''' Writes twenty yearly rows of the growing dividend, each discounted by its own compounded
    ''' factor 1 / (1 + rate)^year, under a fixed header row.
    ''' </summary>
    Private Sub showCalcOneStageModel_old(ByVal frmFCFCalc As System.Windows.Forms.Form, ByVal discRate As Single, ByVal grdCalc As AxMSFlexGridLib.AxMSFlexGrid)
        grdCalc.Redraw = False

        grdCalc.Clear()
        '   want 21 rows (1+ 20 years)
        grdCalc.Cols = 6
        grdCalc.Rows = 21
        grdCalc.FixedRows = 1
        grdCalc.FixedCols = 0

        If Not boolFCFModel And Not boolFCFModelDerived Then
            frmFCFCalc.Text = "Calculation Details: One Stage Dividend Model"
            grdCalc.TextMatrix(0, 3) = "Dividend"
        Else
            frmFCFCalc.Text = "Calculation Details: One Stage FCF Model"
            grdCalc.TextMatrix(0, 3) = cTextFCF
        End If
        grdCalc.TextMatrix(0, 0) = "Year"
        grdCalc.TextMatrix(0, 1) = cTextGrowthRate
        grdCalc.TextMatrix(0, 2) = cTextDiscountRate

        grdCalc.TextMatrix(0, 4) = "Discount Factor"

        grdCalc.TextMatrix(0, 5) = "Present Value"

        Dim yr As Integer
        Dim discFact As Single
        Dim vDiv As Single
        Dim pv As Single

        For yr = 1 To 20
            vDiv = myDividend * (1 + myGrowthRate) ^ yr
            discFact = 1 / (1 + myDiscountRate) ^ yr
            pv = vDiv * discFact
            grdCalc.TextMatrix(yr, 0) = yr
            grdCalc.TextMatrix(yr, 1) = FormatNumber(myGrowthRate, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(yr, 2) = FormatNumber(discRate, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(yr, 3) = FormatNumber(vDiv, 2, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(yr, 4) = FormatNumber(discFact, 4, TriState.True, TriState.True, TriState.True)
            grdCalc.TextMatrix(yr, 5) = FormatNumber(pv, 2, TriState.True, TriState.True, TriState.True)
        Next yr

        grdCalc.Redraw = True
    End Sub

    ''' <summary>
    ''' Clears the input grid's text and lays out the rows for the current flags, with redraw off.
    ''' The row count afterwards becomes lastRow, where calculateDivModel puts its results. Call it
    ''' again after any change to the flags.
    ''' </summary>
    Public Sub showFields(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        grd.Redraw = False
        grd.Clear()
        If boolOneStage Then
            '         one stage
            showOneStageModel(grd)

        Else
            '      two stage
            showTwoStageModel(grd)

        End If
        lastRow = grd.Rows
        grd.Redraw = True

    End Sub

    ''' <summary>
    ''' Reads the stage 2 rows picked by the stage 2 flags and returns the rate. It is declared
    ''' without As, so it returns Object, which callers convert back to Single. CAPM uses risk-free
    ''' plus beta times premium, and the beta-of-one variant adds the premium to the risk-free rate.
    ''' </summary>
    Private Function getStage2DiscountRate(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        Dim mcpmModel As mcpmModel = New mcpmModel
        Dim discRate2 As Single

        If boolUseCapmStage2 Then
            '            show extra fields for stage 2 CAPM

            myBeta2 = grd.TextMatrix(cBeta2, 1)
            myEquityPrem2 = grd.TextMatrix(cEquityPrem2, 1)
            myRiskFree2 = grd.TextMatrix(cRiskFree2, 1)
            discRate2 = myRiskFree2 + myBeta2 * myEquityPrem2

        ElseIf boolUseCapmStage2Beta1 Then
            '            show extra fields for stage 2 CAPM assuming beta = 1

            myEquityPrem2 = grd.TextMatrix(cEquityPrem2, 1)
            myRiskFree2 = grd.TextMatrix(cRiskFree2, 1)
            discRate2 = myRiskFree2 + myEquityPrem2


        ElseIf boolUseMCPMStage2 Then
            '            show extra fields for stage 2 MCPM
            myDivYield2 = grd.TextMatrix(cDivYield2, 1)
            myBondYield2 = grd.TextMatrix(cBondYield2, 1)
            myTerm2 = grd.TextMatrix(cTerm2, 1)
            myVolatility2 = grd.TextMatrix(cVolatility2, 1)
            discRate2 = mcpmModel.getMCPMER(myPrice, myDivYield2, myBondYield2, myTerm2, myVolatility2)

        Else
            myDiscountRate2 = grd.TextMatrix(cDiscountRate2, 1)
            discRate2 = myDiscountRate2

        End If
        getStage2DiscountRate = discRate2
    End Function

    ''' <summary>
    ''' Computes the constant-growth value: next period's cash flow f(1 + g) over (d − g). When d
    ''' equals g, growth is nudged to 0.999 d so the division is defined. For example, d = g = 0.1
    ''' makes g 0.0999, and f = 4.5 gives 4.5 × 1.0999 / 0.0001 ≈ 49,496. A g above d is not
    ''' adjusted and gives a negative value.
    ''' </summary>
    Function oneStage(ByVal f As Single, ByVal g As Single, ByVal d As Single) As Single

        If d = g Then
            g = d * 0.999
        End If

        Dim value As Single
        value = f * (1 + g) / (d - g)

        oneStage = value

    End Function

    ''' <summary>
    ''' Computes the two-stage value: the stage 1 flows f(1 + g1)^t for t = 1 to T1, discounted at
    ''' d1, plus a constant-growth continuing value at the end of stage 1. A non-zero f2 replaces f
    ''' as the base grown to the start of stage 2. The continuing value from oneStage is discounted
    ''' over T1 years at d1.
    ''' </summary>
    Function twoStage(ByVal f As Single, ByVal g1 As Single, ByVal d1 As Single, ByVal T1 As Single, ByVal g2 As Single, ByVal d2 As Single, ByVal f2 As Single) As Single

        Dim value As Single
        Dim pv1 As Single
        Dim pv2 As Single
        Dim factor As Single
        If f2 = 0 Then
            value = f * ((1 + g1) ^ T1)
        Else
            value = f2 * ((1 + g1) ^ T1)
        End If
        value = oneStage(value, g2, d2)
        value = value / ((1 + d1) ^ T1)
        ' The equal-rate nudge comes after the continuing value is computed, so it only affects
        ' the stage 1 annuity factor.
        If d1 = g1 Then
            g1 = d1 * 0.999
        End If
        ' This is the growing-annuity factor (1 + g1)/(d1 − g1) × [1 − ((1 + g1)/(1 + d1))^T1].
        ' With T1 = 1, g1 = 0.1 and d1 = 0.2 it is 11 − 10.0833 = 0.9167, which equals 1.1 / 1.2.
        factor = (1 + g1) / (d1 - g1)
        factor = factor - ((1 + g1) ^ (T1 + 1)) / ((d1 - g1) * (1 + d1) ^ T1)
        pv1 = factor * f
        pv2 = value + pv1

        twoStage = pv2

    End Function

    ''' <summary>
    ''' Solves the constant-growth formula p = f(1 + g)/(r − g) for g, giving g = (pr − f)/(p + f).
    ''' Price is scaled by the share count so that f can be a company total. Price 120, one share, r
    ''' 0.1065 and f 4.5 give (12.78 − 4.5)/124.5 ≈ 0.0665. A share count at or below zero becomes
    ''' 1.
    ''' </summary>
    Function oneStageEG(ByVal p As Single, ByVal n As Single, ByVal f As Single, ByVal r As Single) As Single

        If n <= 0 Then
            n = 1
        End If
        Dim value As Single

        value = n * p * r - f
        value = value / (n * p + f)

        oneStageEG = value

    End Function
    ''' <summary>
    ''' Solves the same formula for r, giving r = f(1 + g)/(np) + g. With f 4.5, g 0.05 and one
    ''' share at 120, r = 4.725/120 + 0.05 ≈ 0.0894.
    ''' </summary>
    Function oneStageER(ByVal p As Single, ByVal n As Single, ByVal f As Single, ByVal g As Single) As Single

        If n <= 0 Then
            n = 1
        End If
        Dim value As Single
        value = f * (1 + g) / (n * p) + g

        oneStageER = value

    End Function


    ''' <summary>
    ''' Uses bisection to find the single discount rate, applied to both stages, at which twoStage
    ''' on per-share flows equals the price. The lower bound sits 0.0001 above the smaller of g1 and
    ''' g2. The upper bound is 100 × g1, or 3 × g2 when g2 is larger, so g1 0.08 and g2 0.05 bracket
    ''' 0.0501 to 8. If the price gap has the same sign at both ends, there is no bracket and −999
    ''' is returned.
    ''' </summary>
    Function twoStageER(ByVal p As Single, ByVal n As Single, ByVal f As Single, ByVal g1 As Single, ByVal T1 As Single, ByVal g2 As Single, ByVal f2 As Single) As Single

        If n <= 0 Then
            n = 1
        End If
        Dim u As Integer
        Dim rLow As Single
        rLow = g2 + 0.0001
        If g1 < g2 Then
            rLow = g1 + 0.0001
        End If
        Dim rHigh As Single
        rHigh = 100 * g1
        If g2 > g1 Then
            rHigh = 3 * g2
        End If
        ' Dividing both flows by the share count turns company totals into per-share figures that
        ' can be compared with the price.
        f = f / n
        f2 = f2 / n
        Dim v1 As Single

        v1 = twoStage(f, g1, rLow, T1, g2, rLow, f2) - p
        Dim v2 As Single
        v2 = twoStage(f, g1, rHigh, T1, g2, rHigh, f2) - p
        Dim midpt As Single
        Dim vMid As Single
        If v1 * v2 > 0 Then
            twoStageER = -999
            Exit Function
        End If

        ' Halves the bracket up to 100 times, stopping when the gap falls under 0.00001. When the
        ' midpoint's gap has the same sign as v1 it replaces the lower end, and otherwise the
        ' upper end. If the limit is reached, the last midpoint is returned.
        For u = 1 To 100
            midpt = 0.5 * (rLow + rHigh)
            vMid = twoStage(f, g1, midpt, T1, g2, midpt, f2) - p
            If Abs(vMid) < 0.00001 Then
                Exit For
            End If
            If v1 * vMid > 0 Then
                v1 = vMid
                rLow = midpt
            Else
                v2 = vMid
                rHigh = midpt
            End If
        Next u

        twoStageER = midpt

    End Function

    ''' <summary>
    ''' Uses bisection to find a single growth rate, applied to both stages, at which twoStage with
    ''' the given discount rates equals the price. The bracket runs from 0.00001 up to 0.9999 of the
    ''' smaller discount rate, keeping growth below both rates so the continuing value's denominator
    ''' stays positive. With r1 0.11 and r2 0.10 the bracket is 0.00001 to 0.09999. No sign change
    ''' across the bracket returns −999.
    ''' </summary>
    Function twoStageEG(ByVal p As Single, ByVal n As Single, ByVal f As Single, ByVal r1 As Single, ByVal T1 As Single, ByVal r2 As Single, ByVal f2 As Single) As Single

        If n <= 0 Then
            n = 1
        End If
        Dim u As Integer
        Dim g1b As Single = 0.00001
        Dim g1a As Single = r1 * 0.9999
        If r2 < r1 Then
            g1a = r2 * 0.9999
        End If
        f = f / n
        f2 = f2 / n
        Dim v1 As Single

        v1 = twoStage(f, g1b, r1, T1, g1b, r2, f2) - p
        Dim v2 As Single
        v2 = twoStage(f, g1a, r1, T1, g1a, r2, f2) - p
        Dim midpt As Single
        Dim mid As Single
        If v1 * v2 > 0 Then
            twoStageEG = -999
            Exit Function
        End If

        ' This is the same halving loop as in twoStageER, with the same 0.00001 tolerance and
        ' 100-step limit, moving the growth bound instead of the rate.
        For u = 1 To 100
            midpt = 0.5 * (g1b + g1a)
            mid = twoStage(f, midpt, r1, T1, midpt, r2, f2) - p
            If Abs(mid) < 0.00001 Then
                Exit For
            End If
            If v1 * mid > 0 Then
                v1 = mid
                g1b = midpt
            Else
                v2 = mid
                g1a = midpt
            End If
        Next u

        twoStageEG = midpt

    End Function
End Class
