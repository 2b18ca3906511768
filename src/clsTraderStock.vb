''' <summary>
''' Per-stock trading and analysis logic on top of clsTraderStockBase. It fills the client's trade
''' grid and order-type list, the net-worth summary row, and the support form's valuation
''' worksheets. Every grid write below goes through set_TextMatrix(row, col, text) on an MSFlexGrid.
''' </summary>
Public Class clsTraderStock
    Inherits clsTraderStockBase

    ''' <summary>
    ''' Row indexes in the two-column trade grid built by setTradeWindow.
    ''' </summary>
    Private Const cGridMktValue As Integer = 1
    Private Const cGridCashQty As Integer = 2
    Private Const cGridCashMktVal As Integer = 3
    Private Const cGridMarginQty As Integer = 4
    Private Const cGridMarginMktVal As Integer = 5
    Private Const cGridMarginLoan As Integer = 6
    Private Const cGridMarginDeposit As Integer = 7
    Private Const cGridMarginEquity As Integer = 8
    Private Const cGridMarginPct As Integer = 9
    Private Const cGridShortQty As Integer = 10
    Private Const cGridShortQtyMktVal As Integer = 11
    ''' <summary>
    ''' The deposit row (12) sits above the cash-held row (13) in the grid, although the constants
    ''' are declared in the reverse order.
    ''' </summary>
    Private Const cGridShortQtyDeposit As Integer = 12
    Private Const cGridCashShortSales As Integer = 13
    Private Const cGridShortQtyEquity As Integer = 14
    Private Const cGridShortQtyPct As Integer = 15
    Private Const cGridDividends As Integer = 16
    Private Const cGridBuyVWAP As Integer = 17
    Private Const cGridSellVWAP As Integer = 18
    Private Const cGridBuyVolume As Integer = 19
    Private Const cGridSellVolume As Integer = 20
    Private Const cGridContSize As Integer = 21

    ''' <summary>
    ''' Copies the four stored option-pricing inputs (term, bond yield, dividend yield, volatility)
    ''' onto the supplied model; it computes nothing and returns nothing.
    ''' </summary>
    Public Sub setTutorMCPMParameters(ByVal cMCPM As mcpmModel)
        cMCPM.term = Me.myMCPM_Term
        cMCPM.bondYield = Me.myMCPM_Bond_Yield
        cMCPM.divYield = Me.myMCPM_Div_Yield
        cMCPM.volatility = Me.myMCPM_Volatility

    End Sub
    ''' <summary>
    ''' Loads this stock's stored dividend or FCFE inputs into the given model. The caller must set
    ''' boolFCFModel and boolOneStage before calling, because they pick which set of fields is
    ''' copied. Shares = 1 makes the model's results per-share figures.
    ''' </summary>
    Public Sub setTutorFCFParameters(ByVal cFCFModel As fcfModel)
        cFCFModel.Shares = 1

        ' These flags are cleared on every call, so a model reused after a book-value, EPS,
        ' derived-FCF or steady-state run starts from a plain dividend/FCFE setup.
        cFCFModel.boolBVModel = False
        cFCFModel.boolEPSModel = False

        cFCFModel.boolFCFModelDerived = False
        cFCFModel.boolFCFSteadyStateStage2 = False
        If cFCFModel.boolFCFModel = False Then
            ' Dividend branch: one-stage takes the DIV1 values; two-stage takes the DIV2 values,
            ' including the length of the first stage in Years1.
            If cFCFModel.boolOneStage = True Then
                With cFCFModel
                    .dividend = Me.myDIV1_D
                    .growthRate = Me.myDIV1_G
                    .discountRate = Me.myDIV1_Ke
                End With
            Else
                With cFCFModel
                    .dividend = Me.myDIV2_D
                    .GrowthRate1 = Me.myDIV2_G1
                    .GrowthRate2 = Me.myDIV2_G2
                    .DiscountRate1 = Me.myDIV2_Ke1
                    .DiscountRate2 = Me.myDIV2_Ke2
                    cFCFModel.Years1 = Me.myDIV2_Y1

                End With
            End If
        Else
            ' FCFE branch: the FCFE amount is written to both FCF and dividend, so the model sees
            ' the same cash flow whichever field it reads. The one-stage case reuses the stage-two
            ' growth and discount rates.
            If cFCFModel.boolOneStage = True Then
                cFCFModel.FCF = Me.myFCFE2_FCFE
                cFCFModel.dividend = Me.myFCFE2_FCFE
                cFCFModel.growthRate = Me.myFCFE2_G2
                cFCFModel.discountRate = Me.myFCFE2_Ke2

            Else
                cFCFModel.FCF = Me.myFCFE2_FCFE
                cFCFModel.dividend = Me.myFCFE2_FCFE
                cFCFModel.DiscountRate1 = Me.myFCFE2_Ke1
                cFCFModel.DiscountRate2 = Me.myFCFE2_Ke2
                cFCFModel.GrowthRate1 = Me.myFCFE2_G1
                cFCFModel.GrowthRate2 = Me.myFCFE2_G2
                cFCFModel.Years1 = Me.myFCFE2_Y1

            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows the Altman worksheet on the support form. Column 0 holds the input names, column 1 the
    ''' raw inputs, column 2 the ratio labels, column 3 the computed ratios and the Z-score, and
    ''' column 4 the weight text.
    ''' </summary>
    Private Sub AltmanDetails(ByVal frm As frmSupport)
        frm.Text = Me.myName
        Dim x1 As Single
        Dim x2 As Single
        Dim x3 As Single
        Dim x4 As Single
        Dim x5 As Single
        Dim zScore As Single
        ' calcAltman fills the five ratio locals and zScore through its arguments. They start at
        ' zero, so anything it leaves unset is shown as 0.0000.
        Me.calcAltman(zScore, x1, x2, x3, x4, x5)
        ' Redraw is off while the 8x5 grid is rebuilt so it repaints once, when Redraw is set back
        ' to True after the column widths are fitted.
        frm.grdPortfolio.Redraw = False
        With frm.grdPortfolio
            .Clear()
            .Rows = 8
            .Cols = 5
            .FixedRows = 1
            .FixedCols = 1
            .set_TextMatrix(0, 0, "Altman Model")
            .set_TextMatrix(1, 0, "Total Assets")
            .set_TextMatrix(2, 0, "Net Working Capital")
            .set_TextMatrix(3, 0, "Retained Earnings")
            .set_TextMatrix(4, 0, "EBIT")
            .set_TextMatrix(5, 0, "Shareholders Equity")
            .set_TextMatrix(6, 0, "Total Liabilities")
            .set_TextMatrix(7, 0, "Sales")
            .set_TextMatrix(1, 2, "x1")
            .set_TextMatrix(2, 2, "x2")
            .set_TextMatrix(3, 2, "x3")
            .set_TextMatrix(4, 2, "x4")
            .set_TextMatrix(5, 2, "x5")
            .set_TextMatrix(6, 2, "Z-Score")
            ' The weights are fixed display text only; the Z-score shown in row 6 comes from
            ' calcAltman, not from these strings.
            .set_TextMatrix(1, 4, "1.2")
            .set_TextMatrix(2, 4, "1.4")
            .set_TextMatrix(3, 4, "3.3")
            .set_TextMatrix(4, 4, "0.6")
            .set_TextMatrix(5, 4, "0.998")

            .set_TextMatrix(1, 1, FormatNumber(Me.myALT_TA, 4))
            .set_TextMatrix(2, 1, FormatNumber(Me.myALT_NWC, 4))
            .set_TextMatrix(3, 1, FormatNumber(Me.myALT_RE, 4))
            .set_TextMatrix(4, 1, FormatNumber(Me.myALT_EBIT, 4))
            .set_TextMatrix(5, 1, FormatNumber(Me.myALT_SE, 4))
            .set_TextMatrix(6, 1, FormatNumber(Me.myALT_TL, 4))
            .set_TextMatrix(7, 1, FormatNumber(Me.myALT_S, 4))
            .set_TextMatrix(1, 3, FormatNumber(x1, 4))
            .set_TextMatrix(2, 3, FormatNumber(x2, 4))
            .set_TextMatrix(3, 3, FormatNumber(x3, 4))
            .set_TextMatrix(4, 3, FormatNumber(x4, 4))
            .set_TextMatrix(5, 3, FormatNumber(x5, 4))
            .set_TextMatrix(6, 3, FormatNumber(zScore, 4))

        End With
        frmClient.autoColwidth(frm.grdPortfolio)
        frm.grdPortfolio.Redraw = True
        ' The form is shown, restored if it was minimized, and brought to the front so repeated
        ' requests reuse the same window.
        frm.Show()
        If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
        frm.BringToFront()

    End Sub
    ''' <summary>
    ''' Routes a menu caption to the matching worksheet builder by substring match. The first
    ''' matching test wins, and a caption matching none of them does nothing. Nothing is shown at
    ''' all unless myTradeAllowed is set.
    ''' </summary>
    Public Sub showAnalyticDetails(ByVal strAnalytic As String, ByVal frm As frmSupport, ByVal strCurrency As String)
        If Me.myTradeAllowed Then
            If strAnalytic.Contains("Abnormal Earnings Growth Model") Then
                Me.acctEGDetails(frm)
            ElseIf strAnalytic.Contains("Residual Earnings Model") Then
                Me.acctREDetails(frm)
            ElseIf strAnalytic.Contains("Altman Model") Then
                Me.AltmanDetails(frm)
            ElseIf strAnalytic.Contains("FCFE Model: 2 Stage") Then
                ' The Boolean picks the calculation: False builds the two-stage FCFE table, True
                ' the two-stage dividend table.
                Me.FCFEDIVDetails(frm, False)
            ElseIf strAnalytic.Contains("Dividend Model: 2 Stage") Then
                Me.FCFEDIVDetails(frm, True)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Copies a ready-made 2-D string table from calcDivModel2 or calcFCFEModel2 straight into the
    ''' grid, cell for cell, with no formatting of its own.
    ''' </summary>
    Private Sub FCFEDIVDetails(ByVal frm As frmSupport, ByVal boolDivModel As Boolean)
        frm.Text = Me.myName
        Dim i As Integer
        Dim j As Integer
        Dim maxRows As Integer
        Dim aOutput(,) As String
        If boolDivModel Then
            aOutput = Me.calcDivModel2()
        Else
            aOutput = Me.calcFCFEModel2()
        End If
        frm.Text = "Analytic Details: " & Me.myName
        frm.grdPortfolio.Redraw = False
        ' GetUpperBound returns the last index, so the grid needs maxRows + 1 rows. For example, a
        ' table dimensioned (9, 6) fills rows 0 to 9 and columns 0 to 6.
        maxRows = aOutput.GetUpperBound(0)
        Dim maxCols As Integer = aOutput.GetUpperBound(1)
        With frm.grdPortfolio
            .Clear()
            .Rows = maxRows + 1
            ' The column count comes from the table's width, so every column written by the loop
            ' below exists in the grid.
            .Cols = maxCols + 1
            .FixedRows = 1
            .FixedCols = 1
            For i = 0 To maxRows
                For j = 0 To maxCols
                    .set_TextMatrix(i, j, aOutput(i, j))
                Next
            Next
        End With
        frmClient.autoColwidth(frm.grdPortfolio)
        frm.grdPortfolio.Redraw = True
        frm.Show()
        If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
        frm.Focus()
    End Sub
    ''' <summary>
    ''' Builds the residual earnings worksheet. Year i goes in grid column i + 1, column 1 holds
    ''' year-0 book value and the single-value totals, and the arrays are indexed 0 to myRE_Y1.
    ''' </summary>
    Private Sub acctREDetails(ByVal frm As frmSupport)
        Dim xPV As Single
        Dim xBV() As Single
        Dim xContinuingValue As Single
        Dim xDPS() As Single
        Dim xEPS() As Single
        ' Arrays are sized to myRE_Y1 before the call because calculateREModel fills them in
        ' place. Index 0 is the opening book value, and years run 1 to myRE_Y1.
        ReDim xEPS(Me.myRE_Y1)
        ReDim xDPS(Me.myRE_Y1)
        ReDim xBV(Me.myRE_Y1)
        Dim i As Integer
        Dim xIntrinsicValue As Single
        Dim xPVCV As Single
        Dim xRE() As Single
        Dim xPVRE() As Single
        ReDim xRE(Me.myRE_Y1)
        ReDim xPVRE(Me.myRE_Y1)
        Me.calculateREModel(xEPS, xDPS, xBV, xRE, xPVRE, xPV, xContinuingValue, xPVCV, xIntrinsicValue)
        frm.Text = "Analytic Details: " & Me.myName
        frm.grdPortfolio.Redraw = False
        With frm.grdPortfolio
            .Clear()
            .Rows = 15
            .Cols = Me.myRE_Y1 + 2
            .FixedRows = 1
            .FixedCols = 1
            .set_TextMatrix(0, 0, "Residual Earnings Model")
            .set_TextMatrix(1, 0, "DPS")
            .set_TextMatrix(2, 0, "CEPS")
            .set_TextMatrix(3, 0, "Discount Rate (Ke)")
            .set_TextMatrix(4, 0, "Book Value")
            .set_TextMatrix(4, 1, FormatNumber(xBV(0), 4))
            .set_TextMatrix(5, 0, "Growth Rate of Book Value (%)")
            .set_TextMatrix(6, 0, "Residual Earnings")
            .set_TextMatrix(7, 0, "ROCE (%)")
            .set_TextMatrix(8, 0, "PV Residual Earnings(t)")
            .set_TextMatrix(9, 0, "PV of Residual Earnings")
            .set_TextMatrix(10, 0, "Continuing Value")
            .set_TextMatrix(11, 0, "Long Term Ke")
            .set_TextMatrix(12, 0, "PV of Continuing Value")
            .set_TextMatrix(13, 0, "Intrinsic Value")
            .set_TextMatrix(14, 0, "Expected Return")
            For i = 1 To Me.myRE_Y1
                .set_TextMatrix(0, i + 1, i.ToString())
                .set_TextMatrix(1, i + 1, FormatNumber(xDPS(i), 4))
                .set_TextMatrix(2, i + 1, FormatNumber(xEPS(i), 4))
                .set_TextMatrix(3, i + 1, FormatNumber(Me.myRE_Ke1, 4))
                .set_TextMatrix(4, i + 1, FormatNumber(xBV(i), 4))
                ' Book value growth compares each year with the one before it. For example, BV(0)
                ' = 10 and BV(1) = 11 give 100 * (11/10 - 1) = 10%.
                .set_TextMatrix(5, i + 1, FormatNumber(100 * (xBV(i) / xBV(i - 1) - 1), 4))
                .set_TextMatrix(6, i + 1, FormatNumber(xRE(i), 4))
                ' ROCE divides this year's earnings by the opening (prior-year) book value. For
                ' example, EPS 1.5 on BV(0) = 10 gives 15%.
                .set_TextMatrix(7, i + 1, FormatNumber(100 * xEPS(i) / xBV(i - 1), 4))
                .set_TextMatrix(8, i + 1, FormatNumber(xPVRE(i), 4))

            Next
            .set_TextMatrix(9, 1, FormatNumber(xPV, 4))
            .set_TextMatrix(10, 1, FormatNumber(xContinuingValue, 4))
            .set_TextMatrix(11, 1, FormatNumber(Me.myRE_Ke2, 4))
            .set_TextMatrix(12, 1, FormatNumber(xPVCV, 4))
            .set_TextMatrix(13, 1, FormatNumber(xIntrinsicValue, 4))
            ' xIntrinsicValue is reused here to hold the expected return, which solves the
            ' two-stage model for the rate that matches the current price. Its value is written to
            ' the grid above before being overwritten.
            xIntrinsicValue = Me.twoStageModelER(xDPS, Me.myRE_Y1, Me.myRE_G1, Me.myRE_G2, Me.getPrice(6))
            ' A result below -998 is the no-solution value, shown as N/A instead of a number.
            If xIntrinsicValue < -998 Then
                .set_TextMatrix(14, 1, "N/A")
            Else
                .set_TextMatrix(14, 1, FormatNumber(xIntrinsicValue, 4))
            End If

        End With
        frmClient.autoColwidth(frm.grdPortfolio)
        frm.grdPortfolio.Redraw = True
        frm.Show()
        If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
        frm.Focus()
    End Sub
    ''' <summary>
    ''' Builds the abnormal earnings growth worksheet. Per-year arrays run 0 to myEG_Y1, DPS and
    ''' CEPS are shown from year 1, and the AEG rows start at year 2 because each AEG figure needs
    ''' the prior year.
    ''' </summary>
    Private Sub acctEGDetails(ByVal frm As frmSupport)
        frm.Text = Me.myName

        Dim xPV As Single
        Dim xAEG() As Single
        Dim xVE As Single
        Dim xEPS() As Single
        Dim xDPS() As Single
        Dim xDivReinvested() As Single
        Dim xDivCum() As Single
        ReDim xEPS(Me.myEG_Y1)
        ReDim xDPS(Me.myEG_Y1)
        ReDim xDivReinvested(Me.myEG_Y1)
        ReDim xDivCum(Me.myEG_Y1)

        Dim i As Integer
        Dim xContinuingValue As Single
        Dim xIntrinsicValue As Single
        Dim xPVCV As Single
        Dim xNormEarn() As Single
        Dim xPVAEG() As Single
        ReDim xNormEarn(Me.myEG_Y1)
        ReDim xAEG(Me.myEG_Y1)
        ReDim xPVAEG(Me.myEG_Y1)
        ' calculateEGModel fills every array and scalar passed here. xVE is the value shown as
        ' earnings to be capitalized, and xIntrinsicValue is the model value before it is reused
        ' for the expected return.
        Me.calculateEGModel(xEPS, xDPS, xDivReinvested, xDivCum, xNormEarn, xAEG, xPVAEG, xContinuingValue, xPVCV, xPV, xVE, xIntrinsicValue)
        frm.Text = "Analytic Details: " & Me.myName
        frm.grdPortfolio.Redraw = False
        With frm.grdPortfolio
            .Clear()
            ' cGridDividends is 16, so the grid has rows 0 to 15, one for each label below, ending
            ' with Expected Return in row 15.
            .Rows = cGridDividends
            .Cols = Me.myEG_Y1 + 2
            .FixedRows = 1
            .FixedCols = 1

            .set_TextMatrix(0, 0, "Abnormal Earnings Growth Model")
            .set_TextMatrix(1, 0, "DPS")
            .set_TextMatrix(2, 0, "CEPS")
            .set_TextMatrix(3, 0, "Discount Rate (Ke)")

            .set_TextMatrix(4, 0, "DPS Reinvested at Ke")
            .set_TextMatrix(5, 0, "Cum Dividends")
            .set_TextMatrix(6, 0, "Normal Earnings")
            .set_TextMatrix(7, 0, "Abnormal Earnings Growth")
            .set_TextMatrix(8, 0, "PV of AEG(t)")
            .set_TextMatrix(9, 0, "PV of AEG")
            .set_TextMatrix(10, 0, "Continuing Value")
            .set_TextMatrix(11, 0, "Long Term Ke")
            .set_TextMatrix(12, 0, "PV of Continuing Value")
            .set_TextMatrix(13, 0, "Earnings to be capitalized")
            .set_TextMatrix(14, 0, "Intrinsic Value")
            .set_TextMatrix(15, 0, "Expected Return")

            For i = 1 To Me.myEG_Y1
                .set_TextMatrix(0, i + 1, i.ToString())
                .set_TextMatrix(1, i + 1, FormatNumber(xDPS(i), 4))
                .set_TextMatrix(2, i + 1, FormatNumber(xEPS(i), 4))
            Next

            ' Starts at year 2 to match egModelPV, which discounts AEG only from year 2 on. Year 1
            ' columns of rows 3 to 8 stay blank.
            For i = 2 To Me.myEG_Y1
                .set_TextMatrix(3, i + 1, FormatNumber(Me.myEG_Ke1, 4))

                .set_TextMatrix(4, i + 1, FormatNumber(xDivReinvested(i), 4))
                .set_TextMatrix(5, i + 1, FormatNumber(xDivCum(i), 4))
                .set_TextMatrix(6, i + 1, FormatNumber(xNormEarn(i), 4))
                .set_TextMatrix(7, i + 1, FormatNumber(xAEG(i), 4))
                .set_TextMatrix(8, i + 1, FormatNumber(xPVAEG(i), 4))

            Next
            .set_TextMatrix(9, 1, FormatNumber(xPV, 4))
            .set_TextMatrix(10, 1, FormatNumber(xContinuingValue, 4))
            .set_TextMatrix(11, 1, FormatNumber(Me.myEG_Ke2, 4))
            .set_TextMatrix(12, 1, FormatNumber(xPVCV, 4))
            .set_TextMatrix(13, 1, FormatNumber(xVE, 4))
            .set_TextMatrix(14, 1, FormatNumber(xIntrinsicValue, 4))
            ' Reuses xIntrinsicValue for the implied discount rate found by bisection on
            ' egModelPV. It gets -999 when the price cannot be matched inside the search range.
            xIntrinsicValue = Me.egModelER(xAEG, xEPS, Me.getPrice(6))
            If xIntrinsicValue < -998 Then
                ' cGridShortQtyPct equals 15, which is the Expected Return row in this worksheet.
                .set_TextMatrix(cGridShortQtyPct, 1, "N/A")
            Else
                .set_TextMatrix(cGridShortQtyPct, 1, FormatNumber(xIntrinsicValue, 4))
            End If
        End With
        frmClient.autoColwidth(frm.grdPortfolio)
        frm.grdPortfolio.Redraw = True
        frm.Show()
        If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
        frm.Focus()
    End Sub
    ''' <summary>
    ''' Solves for the discount rate at which egModelPV equals xPrice, using bisection. The bracket
    ''' runs from just above the long-term growth rate myEG_G2 to 100 times that rate. If both ends
    ''' give errors of the same sign, it returns -999 for no solution.
    ''' </summary>
    Private Function egModelER(ByVal aeg() As Single, ByVal e() As Single, ByVal xPrice As Single) As Single
        Dim i As Integer
        Dim xK1 As Single
        Dim xK2 As Single
        Dim xDiff1 As Single
        Dim xDiff2 As Single
        ' The small offset keeps r above G2, because egModelPV divides by r - G2 in the terminal
        ' value and r = G2 would divide by zero.
        xK1 = Me.myEG_G2 + 0.00001
        xDiff1 = Me.egModelPV(xK1, aeg, e) - xPrice
        If Math.Abs(xDiff1) < 0.00001 Then
            'this is the value of the stock at ER
            egModelER = xK1
            Exit Function
        End If
        xK2 = 100 * Me.myEG_G2
        xDiff2 = egModelPV(xK2, aeg, e) - xPrice

        ' A root lies between the ends only if the two errors have opposite signs; a product above
        ' zero means they do not.
        If xDiff2 * xDiff1 > 0 Then
            'they are of the same sign - no solution can be found
            egModelER = -999
            Exit Function
        End If
        If Math.Abs(xDiff2) < 0.00001 Then
            'this is the value of the stock at ER
            egModelER = xK2
            Exit Function
        End If
        Dim xMid As Single
        Dim xDiffMid As Single
        ' Each pass halves the bracket by replacing whichever end has the same error sign as the
        ' midpoint. After 25 passes the width is about 1/33,500,000 of the starting width.
        For i = 1 To 25
            xMid = 0.5 * (xK2 + xK1)

            xDiffMid = egModelPV(xMid, aeg, e) - xPrice
            If Math.Abs(xDiffMid) < 0.00001 Then
                'this is the value of the stock at ER
                Return xMid
            ElseIf xDiffMid > 0 And xDiff2 > 0 Then
                xK2 = xMid
                xDiff2 = xDiffMid
            ElseIf xDiffMid > 0 And xDiff1 > 0 Then
                xK1 = xMid
                xDiff1 = xDiffMid
            ElseIf xDiffMid < 0 And xDiff2 < 0 Then
                xK2 = xMid
                xDiff2 = xDiffMid

            ElseIf xDiffMid < 0 And xDiff1 < 0 Then
                xK1 = xMid
                xDiff1 = xDiffMid
            End If

        Next i

        ' If no midpoint comes within 0.00001 of the price, the last midpoint is returned as the
        ' approximate rate.
        Return xMid
    End Function
    ''' <summary>
    ''' Values one share under the AEG model at rate r. It discounts AEG for years 2 to myEG_Y1 by
    ''' (1+r)^(i-1), adds a growing-perpetuity terminal value at myEG_G2 discounted to the same
    ''' base, adds forward earnings e(1), and capitalizes the total by dividing by r. For example,
    ''' Y1=3, aeg(2)=0.1, aeg(3)=0.2, e(1)=1, r=0.1 and G2=0.03 give 0.2562 + 2.4321 + 1 = 3.6883,
    ''' so 36.883 per share.
    ''' </summary>
    Private Function egModelPV(ByVal r As Single, ByVal aeg() As Single, ByVal e() As Single) As Single
        Dim i As Integer
        Dim xPV As Single
        Dim xTV As Single
        Dim xPVTV As Single
        'Calculate the PV of the CFs in the extraordinary growth stage.

        xPV = 0
        For i = 2 To Me.myEG_Y1
            xPV = xPV + aeg(i) / (1 + r) ^ (i - 1)
        Next i

        ' The terminal value grows the last-year AEG by G2 and capitalizes it at r - G2. It is
        ' discounted by Y1 - 1 periods, the same base as the final explicit year.
        xTV = aeg(myEG_Y1) * (1 + Me.myEG_G2) / (r - Me.myEG_G2)
        xPVTV = xTV / (1 + r) ^ (Me.myEG_Y1 - 1)
        Dim valueOfEquity As Single = e(1) + xPV + xPVTV
        Dim ValueOfShare As Single = valueOfEquity / r
        Return ValueOfShare
    End Function

    ''' <summary>
    ''' Fills the two-column trade grid with this stock's position figures, then rebuilds the
    ''' order-type list. Each order choice carries an itemData value and an explanatory
    ''' strExtraLabel based on tradability, expiry and current holdings. Two early exits let callers
    ''' refresh only part of this.
    ''' </summary>
    Public Overridable Sub setTradeWindow(ByVal tickerRow As Integer, ByVal secRow As Integer, ByVal secColor As System.Drawing.Color, ByVal boolGridOnly As Boolean)
        With frmClient
            ' The order-entry tag and its tooltip are cleared first so a message from a previously
            ' selected security does not carry over.
            .lblOrderEntry.Tag = ""

            .ToolTip1.SetToolTip(frmClient.lblOrderEntry, frmClient.lblOrderEntry.Tag)

            With .grdTrade
                .Cols = 2
                .FixedRows = 0
                ' 22 rows cover rows 0 to 21, with the last being cGridContSize. Row 0 holds only
                ' the stock name in column 1.
                .Rows = 22
                .set_TextMatrix(0, 1, Me.myName)
                .set_TextMatrix(cGridMktValue, 0, "Position Value")
                .set_TextMatrix(cGridCashQty, 0, "Cash Purchases")
                .set_TextMatrix(cGridCashMktVal, 0, "Market Value")
                .set_TextMatrix(cGridMarginQty, 0, "Margin Purchases")
                .set_TextMatrix(cGridMarginMktVal, 0, " Market Value")
                .set_TextMatrix(cGridMarginLoan, 0, " Loan")
                .set_TextMatrix(cGridMarginDeposit, 0, " Deposit")
                .set_TextMatrix(cGridMarginEquity, 0, " Equity")
                .set_TextMatrix(cGridMarginPct, 0, " Percentage")
                .set_TextMatrix(cGridShortQty, 0, "Short Sales")
                .set_TextMatrix(cGridShortQtyMktVal, 0, " Market Value")
                .set_TextMatrix(cGridCashShortSales, 0, " Cash Held")
                .set_TextMatrix(cGridShortQtyDeposit, 0, " Deposit")
                .set_TextMatrix(cGridShortQtyEquity, 0, " Equity")
                .set_TextMatrix(cGridShortQtyPct, 0, " Percentage")
                .set_TextMatrix(cGridDividends, 0, "Div's Receivable")
                .set_TextMatrix(cGridBuyVWAP, 0, "Buy VWAP")
                .set_TextMatrix(cGridSellVWAP, 0, "Sell VWAP")
                .set_TextMatrix(cGridBuyVolume, 0, "Buy Volume")
                .set_TextMatrix(cGridSellVolume, 0, "Sell Volume")
                .set_TextMatrix(cGridContSize, 0, "Contract Size")
                ' MSFlexGrid colors one cell at a time through the current Row and Col, so column
                ' 0 is fixed and each row is selected in turn to apply secColor.
                .Col = 0
                Dim i As Integer
                For i = 0 To .Rows - 1
                    .Row = i
                    .CellBackColor = secColor
                Next
                .set_TextMatrix(cGridMktValue, 1, FormatNumber(Me.getPositionValue, 2))
                .set_TextMatrix(cGridCashQty, 1, FormatNumber(Me.myCashQty, 0))
                .set_TextMatrix(cGridCashMktVal, 1, FormatNumber(Me.mktValueCash, 2))
                .set_TextMatrix(cGridMarginQty, 1, FormatNumber(Me.myMarginQty, 0))
                .set_TextMatrix(cGridMarginMktVal, 1, FormatNumber(Me.mktValueMargin, 2))
                .set_TextMatrix(cGridMarginLoan, 1, FormatNumber(Me.myMarginLoan, 2))
                .set_TextMatrix(cGridMarginDeposit, 1, FormatNumber(Me.myMarginDeposit, 2))
                .set_TextMatrix(cGridMarginEquity, 1, FormatNumber(Me.marginEquity, 2))
                .set_TextMatrix(cGridMarginPct, 1, FormatNumber(Me.marginPct, 2))
                .set_TextMatrix(cGridShortQty, 1, FormatNumber(Me.myShortQty, 0))
                .set_TextMatrix(cGridShortQtyMktVal, 1, FormatNumber(Me.mktValueShort, 2))
                .set_TextMatrix(cGridShortQtyDeposit, 1, FormatNumber(Me.myShortDeposit, 2))
                .set_TextMatrix(cGridCashShortSales, 1, FormatNumber(Me.myShortCashHeld, 2))
                .set_TextMatrix(cGridShortQtyEquity, 1, FormatNumber(Me.shortEquity, 2))
                .set_TextMatrix(cGridShortQtyPct, 1, FormatNumber(Me.shortPct, 2))
                .set_TextMatrix(cGridDividends, 1, FormatNumber(Me.myDividends, 2))
                .set_TextMatrix(cGridBuyVWAP, 1, FormatNumber(Me.myBuyVWAP, 2))
                .set_TextMatrix(cGridSellVWAP, 1, FormatNumber(Me.mySellVWAP, 2))
                .set_TextMatrix(cGridBuyVolume, 1, FormatNumber(Me.myBuyVolume, 2))
                .set_TextMatrix(cGridSellVolume, 1, FormatNumber(Me.mySellVolume, 2))
                .set_TextMatrix(cGridContSize, 1, FormatNumber(Me.contractSize, 0))

            End With
        End With
        ' When this module flag is set, only the grid is refreshed and the order list and tooltip
        ' state stay as they are.
        If modRTAccountsTrade.boolDontResetTradeWindow Then Exit Sub
        Dim strTradable As String
        ' Column 4 of the ticker table holds the tradable flag. Lowercasing it first makes the
        ' "no" test case-insensitive.
        strTradable = modRTClient.mtrxTickers(tickerRow, 4).ToLower
        ' An Integer holding a Boolean-style value: -1 (VB True) when new positions are blocked, 0
        ' when allowed. It becomes the itemData of choices that open or add to a position.
        Dim boolAllowCreate As Integer
        Dim strExtra As String
        If strTradable = "no" Then
            frmClient.lblOrderEntry.Tag = "This cannot be traded"
            frmClient.ToolTip1.SetToolTip(frmClient.lblOrderEntry, frmClient.lblSecTraded.Text)

            boolAllowCreate = -1
            strExtra = "This security cannot be traded "
        Else
            boolAllowCreate = 0
            strExtra = ""
        End If
        ' The tradability message is set before this exit, so a grid-only refresh still updates
        ' the order-entry tag.
        If boolGridOnly Then Exit Sub
        frmClient.cmbOrderType.Items.Clear()
        Dim secItem As comboBoxItems
        secItem = New comboBoxItems()
        secItem.strItem = "Please select the trade..."
        secItem.strDescriptor = "selecttrade"
        frmClient.cmbOrderType.Items.Add(secItem)
        secItem = New comboBoxItems()
        secItem.strItem = cLangCashPurchase
        secItem.strDescriptor = "cashbuy"
        secItem.strLabel = cLangQtyBuy
        ' Expiry is checked before tradability, so a matured security shows the maturity message
        ' even when it is also untradable.
        If Me.hasExpired Then
            secItem.itemData = -1
            secItem.strExtraLabel = "This security has matured.  You can only close out existing positions"
        Else
            secItem.itemData = boolAllowCreate
            secItem.strExtraLabel = strExtra
        End If
        frmClient.cmbOrderType.Items.Add(secItem)
        secItem = New comboBoxItems()
        secItem.strItem = cLangCashSale
        secItem.strDescriptor = "cashsell"
        secItem.strLabel = cLangQtySell
        ' A cash sale needs an existing cash holding; with none, the choice gets -1 and a message
        ' pointing to short selling.
        If Me.myCashQty > 0 Then
            secItem.itemData = boolAllowCreate
            secItem.strExtraLabel = strExtra
        Else
            secItem.itemData = -1
            secItem.strExtraLabel = "You do not have any cash purchases to sell. If you want to short sell, please select 'Short Sale' as the trade type"
        End If
        frmClient.cmbOrderType.Items.Add(secItem)

        ' Column 8 of the security table holds the margin permission, read through getStrByCase
        ' for the current case name.
        strTradable = getStrByCase(modRTClient.mtrxSecurity(secRow, 8).ToLower, modRTClient.strCaseName.ToLower)
        secItem = New comboBoxItems()
        secItem.strItem = cLangMarginPurchase
        secItem.strDescriptor = "marginbuy"
        secItem.strLabel = cLangQtyBuy
        If strTradable = "no" Then
            secItem.itemData = -1
            secItem.strExtraLabel = "Margin trading is not allowed in this security"
        ElseIf Me.hasExpired Then
            secItem.itemData = -1
            secItem.strExtraLabel = "This security has matured.  You can only close out existing positions"
        Else
            secItem.itemData = boolAllowCreate
            secItem.strExtraLabel = strExtra
        End If
        frmClient.cmbOrderType.Items.Add(secItem)

        secItem = New comboBoxItems()
        secItem.strItem = cLangMarginSale
        secItem.strDescriptor = "marginsell"
        secItem.strLabel = cLangQtySell
        ' The margin sale reuses the margin permission, which is checked before the holding, so a
        ' disallowed security always shows the not-allowed message.
        If strTradable = "no" Then
            secItem.itemData = -1
            secItem.strExtraLabel = "Margin trading is not allowed in this security"
        ElseIf Me.myMarginQty > 0 Then
            secItem.itemData = boolAllowCreate
            secItem.strExtraLabel = strExtra
        Else
            secItem.itemData = -1
            secItem.strExtraLabel = "You do not have any margin purchases to sell."
        End If
        frmClient.cmbOrderType.Items.Add(secItem)

        ' strTradable is overwritten with the short-sale permission from column 5; both the short
        ' sale and the short cover choices test this value.
        strTradable = getStrByCase(modRTClient.mtrxSecurity(secRow, 5).ToLower, modRTClient.strCaseName.ToLower)
        secItem = New comboBoxItems()
        secItem.strItem = cLangShortsell
        secItem.strDescriptor = "shortsale"
        secItem.strLabel = cLangQtySell
        If strTradable.ToLower = "no" Then
            secItem.itemData = -1
            secItem.strExtraLabel = "Short sales are not permitted in this security"

        ElseIf Me.hasExpired Then
            secItem.itemData = -1
            secItem.strExtraLabel = "This security has matured. You can only close out existing positions"
        Else
            secItem.itemData = boolAllowCreate
            secItem.strExtraLabel = strExtra
        End If
        frmClient.cmbOrderType.Items.Add(secItem)
        secItem = New comboBoxItems()
        secItem.strItem = cLangShortCover
        secItem.strDescriptor = "shortcover"
        secItem.strLabel = cLangQtyBuy
        If strTradable = "no" Then
            secItem.itemData = -1
            secItem.strExtraLabel = "Short sales are not permitted in this security"
        ElseIf Me.myShortQty > 0 Then
            secItem.itemData = boolAllowCreate
            secItem.strExtraLabel = strExtra
        Else
            secItem.itemData = -1
            secItem.strExtraLabel = "You can only cover an existing short position."
        End If
        frmClient.cmbOrderType.Items.Add(secItem)
        ' The exercise choice is added only for option security types with a long cash or margin
        ' holding. It sets no itemData or extra label.
        Select Case CType(modRTClient.securities.item(Me.myName), clsTraderSecurity).secType
            Case cTypeEquityOption, cTypeCommodityOption, cTypeCurrencyOption
                If (Me.myCashQty > 0) Or (Me.myMarginQty > 0) Then
                    secItem = New comboBoxItems()
                    secItem.strItem = "Exercise Options"
                    secItem.strDescriptor = "exerciseoption"
                    secItem.strLabel = "Qty to Exercise"
                    frmClient.cmbOrderType.Items.Add(secItem)
                End If
        End Select


        ' After the Clear above nothing is selected, so this selects the placeholder "Please
        ' select the trade..." entry.
        If frmClient.cmbOrderType.SelectedIndex = -1 Then
            frmClient.cmbOrderType.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Writes the header row and a totals row (iHeaderRow + 1) for every holding in stocks, and
    ''' returns net worth, which is assets minus liabilities. It also adds this group's assets and
    ''' liabilities onto the caller's running xAssets and xLiab, so several groups can be totalled
    ''' across calls.
    ''' </summary>
    Public Overridable Function positionSummary(ByVal iHeaderRow As Integer, ByVal stocks As clsGARRERIAHashList, ByRef xAssets As Single, ByRef xLiab As Single) As Single
        ' Columns 1 to 12 are written, so at least 13 columns are needed; a wider grid is left as
        ' it is.
        If frmClient.grdDisplay.Cols < 13 Then
            frmClient.grdDisplay.Cols = 13
        End If
        With frmClient.grdDisplay
            .set_TextMatrix(iHeaderRow, 1, "Net Worth")
            .set_TextMatrix(iHeaderRow, 2, "Assets")
            .set_TextMatrix(iHeaderRow, 3, "Liabilities")
            .set_TextMatrix(iHeaderRow, 4, "% of Total")
            .set_TextMatrix(iHeaderRow, 5, "Cash Purchases")
            .set_TextMatrix(iHeaderRow, 6, "Margin Purchases")
            .set_TextMatrix(iHeaderRow, 7, "Margin Loan")
            .set_TextMatrix(iHeaderRow, 8, "Margin Deposit")
            .set_TextMatrix(iHeaderRow, 9, "Short Sales")
            .set_TextMatrix(iHeaderRow, 10, "Short Deposit")
            .set_TextMatrix(iHeaderRow, 11, "Short Cash Acct")
            .set_TextMatrix(iHeaderRow, 12, "Dividends")

        End With
        With stocks
            Dim iVariable As Object
            ' Index n holds the figure for grid column n; index 0 is unused. Index 1 is net worth,
            ' 2 assets, 3 liabilities, and 5 to 12 the per-column totals.
            Dim xMtrx(12) As Single
            Dim xShortQty As Single
            Dim xShortDeposit As Single
            Dim xShortCash As Single
            Dim xShortEquity As Single
            Dim xMVShort As Single
            Dim xMarginQty As Single
            Dim xMarginDeposit As Single
            Dim xMarginLoan As Single
            Dim xMarginEquity As Single
            Dim xMVMargin As Single

            For Each iVariable In .values
                ' Late-bound calls on each holding. The results come back through the arguments
                ' and are overwritten on every pass, so each pass sees only that holding's
                ' figures.
                iVariable.getShortInfo(xShortQty, xShortDeposit, xShortCash, xShortEquity, xMVShort)
                iVariable.getMarginInfo(xMarginQty, xMarginDeposit, xMarginLoan, xMarginEquity, xMVMargin)
                ' Cash-purchase value is what is left of the position value after removing short
                ' and margin equity. For example, 1000 - 200 - 300 = 500.
                xMtrx(5) = xMtrx(5) + iVariable.getPositionValue - xShortEquity - xMarginEquity
                xMtrx(6) = xMtrx(6) + xMVMargin
                xMtrx(7) = xMtrx(7) + xMarginLoan
                xMtrx(8) = xMtrx(8) + xMarginDeposit
                xMtrx(9) = xMtrx(9) + xMVShort
                xMtrx(10) = xMtrx(10) + xShortDeposit
                xMtrx(11) = xMtrx(11) + xShortCash
                xMtrx(12) = xMtrx(12) + iVariable.getDividends
            Next
            ' Assets are the cash value, margin market value, margin deposit, short deposit and
            ' short cash account. Liabilities are the margin loan plus the short market value.
            xMtrx(2) = xMtrx(2) + xMtrx(5) + xMtrx(6) + xMtrx(8) + xMtrx(10) + xMtrx(11)
            xMtrx(3) = xMtrx(3) + xMtrx(7) + xMtrx(9)
            ' A positive dividend total counts as an asset; otherwise the amount owed is added to
            ' the liabilities figure instead.
            If xMtrx(12) > 0 Then
                xMtrx(2) = xMtrx(2) + xMtrx(12)
            Else
                xMtrx(3) = xMtrx(3) - xMtrx(12)
            End If
            ' For example, assets of 1500 and liabilities of 400 give a net worth of 1100, which
            ' is also the return value.
            xMtrx(1) = xMtrx(2) - xMtrx(3)
            positionSummary = xMtrx(1)
            Dim xA As Single
            Dim xL As Single
            xA = xMtrx(2)
            xL = xMtrx(3)
            xAssets = xAssets + xA
            xLiab = xLiab + xL
            Dim j As Integer
            ' The totals row is written with two decimals, in the same column order as the headers
            ' above.
            For j = 1 To 12
                frmClient.grdDisplay.set_TextMatrix(iHeaderRow + 1, j, FormatNumber(xMtrx(j), 2))
            Next
        End With

    End Function
End Class
