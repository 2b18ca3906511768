Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module modRTAccountsTrade

    ''' <summary>
    ''' Fills the support grid with one row per option holding the option's value at each volatility
    ''' multiplier, plus a row that sums those values across the position. Row 0 holds the shift
    ''' headers, row 1 the totals and rows 2 onward the options, so the grid keeps one spare row at
    ''' the bottom.
    ''' </summary>
    Public Sub showEqOptVolExposure(ByVal eqOpts As clsGARRERIAHashList, ByVal stocks As clsGARRERIAHashList, ByVal boolImpVol As Boolean)
        If eqOpts Is Nothing Then Exit Sub
        If eqOpts.Count = 0 Then Exit Sub
        Dim equityOption As clsTraderEquityOption
        Dim j, i As Integer
        ' Multipliers applied to volatility. 1.0 is the unshifted case, so the middle column shows
        ' current values. The header shows each as a percentage: 0.75 becomes "75.00%".
        Dim percentage() As Single = {0.5, 0.75, 0.9, 0.95, 0.99, 1.0, 1.01, 1.05, 1.1, 1.33, 2.0}
        Dim upper As Integer
        Dim volExposure(), contractExposure() As Single

        upper = UBound(percentage)
        ' Only contractExposure relies on this ReDim, because it starts each column's sum at zero.
        ' volExposure is replaced by the array each option returns.
        ReDim volExposure(upper)
        ReDim contractExposure(upper)

        frmClient.grdSupport.Rows = 3 + eqOpts.Count
        ' Column 0 holds labels, and each of the 11 multipliers gets its own column, giving 12
        ' columns in all.
        frmClient.grdSupport.Cols = upper + 2
        ' Row is fixed at 1 before the loop, so the yellow background lands on the Position row,
        ' one cell per column.
        frmClient.grdSupport.Row = 1

        frmClient.grdSupport.set_TextMatrix(0, 0, "Vol Shift")
        frmClient.grdSupport.set_TextMatrix(1, 0, "Position")
        For j = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next j
        For j = 0 To upper
            frmClient.grdSupport.set_TextMatrix(0, j + 1, VB.FormatNumber(percentage(j) * 100, 2) & "%")
        Next j
        i = 2
        For Each equityOption In eqOpts.values
            frmClient.grdSupport.set_TextMatrix(i, 0, equityOption.secName)
            ' The returned array is read at indices 0 to upper, so it must hold at least as many
            ' entries as percentage.
            volExposure = equityOption.volExposure(boolImpVol, percentage)
            For j = 0 To upper
                frmClient.grdSupport.set_TextMatrix(i, j + 1, VB.FormatNumber(volExposure(j), 3))
                ' Position total per shift is the sum of value times contract quantity. For
                ' example, values 2.5 and 1.0 at 100% with quantities 10 and -5 give 25 - 5 = 20.
                contractExposure(j) = contractExposure(j) + volExposure(j) * equityOption.getContractQty
            Next j
            i = i + 1
        Next equityOption
        For j = 0 To upper
            frmClient.grdSupport.set_TextMatrix(1, j + 1, VB.FormatNumber(contractExposure(j), 3))
        Next j

    End Sub

    ''' <summary>
    ''' Shows per-option analytics under a header block whose row 1 carries beta-weighted portfolio
    ''' Delta, Gamma, Vega and Theta. Those totals cover held stocks, equity futures and options.
    ''' stocks and eqFuts are walked with no Nothing check, so both must be real lists.
    ''' </summary>
    Public Sub showEqOptAnalyticsPortfolio(ByVal eqOpts As clsGARRERIAHashList, ByVal stocks As clsGARRERIAHashList, _
                                           ByVal eqFuts As clsGARRERIAHashList, ByVal boolImpVol As Boolean)
        If eqOpts Is Nothing Then Exit Sub
        If eqOpts.Count = 0 Then Exit Sub
        Dim equityOption As clsTraderEquityOption
        Dim j, i, k As Integer
        Dim beta, portDelta, portGamma, portVega, portTheta As Single
        Dim equityVol As String
        Dim contractQty As Single
        Dim stk, eqFut As String
        Dim analytics1() As String

        frmClient.grdSupport.Rows = 3 + eqOpts.Count
        frmClient.grdSupport.Cols = 20
        ' Three fixed rows: Greek headers in row 0, beta-weighted totals in row 1 and column
        ' headers in row 2. Option rows therefore start at row 3.
        frmClient.grdSupport.FixedRows = 3


        i = 0
        ' k starts one row short because it is incremented before each option row is written, so
        ' the first option lands on row 3. With 3 + eqOpts.Count rows, the last option fills the
        ' final row exactly.
        k = 2
        frmClient.grdSupport.set_TextMatrix(i, 1, "Delta")
        frmClient.grdSupport.set_TextMatrix(i, 2, "Gamma")
        frmClient.grdSupport.set_TextMatrix(i, 3, "Vega")
        frmClient.grdSupport.set_TextMatrix(i, 4, "Theta")

        frmClient.grdSupport.Row = i
        For j = 0 To 6
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next j

        equityVol = "User "
        If boolImpVol = True Then
            equityVol = "Implied "
        End If
        i = 2
        frmClient.grdSupport.set_TextMatrix(i, 1, "Mkt Price")
        frmClient.grdSupport.set_TextMatrix(i, 2, "Underlying")
        frmClient.grdSupport.set_TextMatrix(i, 3, "Contracts")
        frmClient.grdSupport.set_TextMatrix(i, 4, "Imp Vol")
        frmClient.grdSupport.set_TextMatrix(i, 5, "User Vol")
        frmClient.grdSupport.set_TextMatrix(i, 6, "User Price")
        frmClient.grdSupport.set_TextMatrix(i, 7, equityVol & "Delta")
        frmClient.grdSupport.set_TextMatrix(i, 8, equityVol & "Gamma")
        frmClient.grdSupport.set_TextMatrix(i, 9, equityVol & "Vega")
        frmClient.grdSupport.set_TextMatrix(i, 10, equityVol & "Theta")
        frmClient.grdSupport.set_TextMatrix(i, 11, "Size")
        frmClient.grdSupport.set_TextMatrix(i, 12, "Intrinsic Val")
        frmClient.grdSupport.set_TextMatrix(i, 13, "Time Prem")
        frmClient.grdSupport.set_TextMatrix(i, 14, "Style")
        frmClient.grdSupport.set_TextMatrix(i, 15, "Type")
        frmClient.grdSupport.set_TextMatrix(i, 16, "Strike")
        frmClient.grdSupport.set_TextMatrix(i, 17, "Maturity")
        frmClient.grdSupport.set_TextMatrix(i, 18, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(i, 19, "Div Yld")

        frmClient.grdSupport.Row = i
        For j = 0 To 19
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = Color.Cyan
        Next j

        portDelta = 0
        portGamma = 0
        portVega = 0
        portTheta = 0
        For Each stk In stocks.Keys
            ' Parameters are refreshed before beta is read. Each share counts as one unit of
            ' delta, so 100 shares at beta 1.2 add 120.
            CType(stocks.item(stk), clsTraderStock).setSecurityParameters(0)
            beta = CType(stocks.item(stk), clsTraderStock).beta
            portDelta = portDelta + beta * CType(stocks.item(stk), clsTraderStock).getQty
        Next stk
        For Each eqFut In eqFuts.Keys
            contractQty = CType(eqFuts.item(eqFut), clsTraderEquityFuture).getContractQty
            ' Futures with no contracts are skipped before their parameters are refreshed.
            If contractQty = 0 Then GoTo nextIter
            CType(eqFuts.item(eqFut), clsTraderEquityFuture).setSecurityParameters(0)
            stk = CType(eqFuts.item(eqFut), clsTraderEquityFuture).underlyingAsset
            If stocks.ContainsKey(stk) Then
                beta = CType(stocks.item(stk), clsTraderStock).beta
            Else
                ' An underlying that is not among the held stocks is weighted with beta 1.
                beta = 1
            End If
            ' A future adds its contract quantity times beta to delta and contributes nothing to
            ' Gamma, Vega or Theta.
            portDelta = portDelta + beta * contractQty
nextIter:
        Next eqFut

        For Each equityOption In eqOpts.values
            ' Greeks must be recalculated for the chosen volatility before showAnalytics1 and the
            ' delta/gamma/vega/theta reads below. All four read the values computed here.
            equityOption.calcAnalytics(boolImpVol)
            ReDim analytics1(19)
            ' The ReDim above is discarded by this assignment. The loop reads indices 0 to 19, so
            ' the returned array must have 20 entries.
            analytics1 = equityOption.showAnalytics1()
            k = k + 1
            For j = 0 To 19
                frmClient.grdSupport.set_TextMatrix(k, j, analytics1(j))
            Next j
            contractQty = equityOption.getContractQty
            ' Every option gets its display row, but those with zero contracts are left out of the
            ' totals.
            If contractQty = 0 Then GoTo nextIter1
            stk = equityOption.strUnderlying
            If stocks.ContainsKey(stk) Then
                beta = CType(stocks.item(stk), clsTraderStock).beta
            Else
                beta = 1
            End If
            ' Each Greek is weighted by beta and contract quantity. For example, beta 1.5, 10
            ' contracts and delta 0.4 add 6 to portfolio delta.
            portDelta = portDelta + beta * contractQty * equityOption.delta
            portGamma = portGamma + beta * contractQty * equityOption.gamma
            portVega = portVega + beta * contractQty * equityOption.vega
            portTheta = portTheta + beta * contractQty * equityOption.theta
nextIter1:
        Next equityOption
        frmClient.grdSupport.set_TextMatrix(1, 0, "Beta Weighted")
        frmClient.grdSupport.set_TextMatrix(1, 1, VB.FormatNumber(portDelta, 4))
        frmClient.grdSupport.set_TextMatrix(1, 2, VB.FormatNumber(portGamma, 4))
        frmClient.grdSupport.set_TextMatrix(1, 3, VB.FormatNumber(portVega, 4))
        frmClient.grdSupport.set_TextMatrix(1, 4, VB.FormatNumber(portTheta, 4))


    End Sub
    ''' <summary>
    ''' Shows per-underlying position Greeks, their beta-weighted totals and then the per-option
    ''' analytics table. A first pass recalculates every option and collects the distinct
    ''' underlyings in first-seen order. Those underlyings size the upper block, and the options
    ''' table starts right below it. Futures are not included here.
    ''' </summary>
    Public Sub showEqOptAnalytics(ByVal eqOpts As clsGARRERIAHashList, ByVal stocks As clsGARRERIAHashList, ByVal boolImpVol As Boolean)
        If eqOpts Is Nothing Then Exit Sub

        If eqOpts.Count = 0 Then Exit Sub
        Dim equityOption As clsTraderEquityOption
        Dim stkList As New ArrayList
        Dim i, j, k As Integer
        Dim analytics1() As String
        Dim qty, beta, totPortDelta, totPortGamma, totPortVega, totPortTheta As Single
        Dim portGamma, portVega, portTheta, contractQty As Single
        Dim equityVol, stk As String
        For Each equityOption In eqOpts.values
            equityOption.calcAnalytics(boolImpVol)
            ' The empty-list branch gives the same result as the Contains test. Either way each
            ' underlying is added once.
            If stkList.Count = 0 Then
                stkList.Add(equityOption.strUnderlying)
            Else
                If stkList.Contains(equityOption.strUnderlying) = False Then stkList.Add(equityOption.strUnderlying)
            End If
        Next equityOption

        ' Layout: header row 0, one row per distinct underlying, the Beta-Weighted row, a
        ' column-header row, then one row per option. This adds up to exactly the row count set
        ' here.
        frmClient.grdSupport.Rows = stkList.Count + 3 + eqOpts.Count
        frmClient.grdSupport.Cols = 20
        frmClient.grdSupport.FixedRows = 1
        i = 0
        frmClient.grdSupport.set_TextMatrix(i, 0, "Underlying")
        frmClient.grdSupport.set_TextMatrix(i, 1, "Position")
        frmClient.grdSupport.set_TextMatrix(i, 2, "Beta")
        frmClient.grdSupport.set_TextMatrix(i, 3, "Port Delta")
        frmClient.grdSupport.set_TextMatrix(i, 4, "Port Gamma")
        frmClient.grdSupport.set_TextMatrix(i, 5, "Port Vega")
        frmClient.grdSupport.set_TextMatrix(i, 6, "Port Theta")
        frmClient.grdSupport.Row = i
        For j = 0 To 6
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next j

        totPortDelta = 0
        totPortGamma = 0
        totPortVega = 0
        totPortTheta = 0
        For Each stk In stkList
            ' Underlyings that are not held stocks get no row and add nothing to the totals. Their
            ' rows stay blank at the end of the block, because i advances only for held stocks.
            If stocks.ContainsKey(stk) = True Then
                ' Parameters are refreshed before the stock's quantity and beta are read.
                CType(stocks.item(stk), clsTraderStock).setSecurityParameters(0)
                i = i + 1
                frmClient.grdSupport.set_TextMatrix(i, 0, stk)
                qty = CType(stocks.item(stk), clsTraderStock).getQty
                j = CType(securities.item(stk), clsTraderSecurity).secRow
                beta = CType(stocks.item(stk), clsTraderStock).beta
                frmClient.grdSupport.set_TextMatrix(i, 1, VB.FormatNumber(qty, 0))
                frmClient.grdSupport.set_TextMatrix(i, 2, VB.FormatNumber(beta, 2))
                ' These sums restart for each underlying. qty starts as the share count, so Port
                ' Delta is the shares plus the options' delta.
                portGamma = 0
                portVega = 0
                portTheta = 0

                For Each equityOption In eqOpts.values
                    If equityOption.strUnderlying = stk Then
                        contractQty = equityOption.getContractQty
                        If Not contractQty = 0 Then
                            ' For example, 100 shares plus 5 contracts at delta 0.5 give 102.5.
                            qty = qty + contractQty * equityOption.delta
                            portGamma = portGamma + contractQty * equityOption.gamma
                            portVega = portVega + contractQty * equityOption.vega
                            portTheta = portTheta + contractQty * equityOption.theta
                        End If
                    End If
                Next equityOption
                frmClient.grdSupport.set_TextMatrix(i, 3, VB.FormatNumber(qty, 4))
                frmClient.grdSupport.set_TextMatrix(i, 4, VB.FormatNumber(portGamma, 4))
                frmClient.grdSupport.set_TextMatrix(i, 5, VB.FormatNumber(portVega, 4))
                frmClient.grdSupport.set_TextMatrix(i, 6, VB.FormatNumber(portTheta, 4))
                ' The per-underlying row is shown unweighted, and beta is applied only to the
                ' totals. In the example above, beta 1.2 turns 102.5 into 123.
                totPortDelta = totPortDelta + beta * qty
                totPortGamma = totPortGamma + beta * portGamma
                totPortVega = totPortVega + beta * portVega
                totPortTheta = totPortTheta + beta * portTheta
            End If
        Next stk
        ' The Beta-Weighted row is placed after every listed underlying, including those that got
        ' no row, so it does not move when some underlyings are not held stocks.
        i = stkList.Count + 1
        frmClient.grdSupport.set_TextMatrix(i, 0, "Beta-Weighted")
        frmClient.grdSupport.Row = i
        For j = 0 To 6
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = Color.Orange
        Next j
        frmClient.grdSupport.set_TextMatrix(i, 3, VB.FormatNumber(totPortDelta, 4))
        frmClient.grdSupport.set_TextMatrix(i, 4, VB.FormatNumber(totPortGamma, 4))
        frmClient.grdSupport.set_TextMatrix(i, 5, VB.FormatNumber(totPortVega, 4))
        frmClient.grdSupport.set_TextMatrix(i, 6, VB.FormatNumber(totPortTheta, 4))

        equityVol = "User "
        If boolImpVol = True Then
            equityVol = "Implied "
        End If
        i = stkList.Count + 2
        frmClient.grdSupport.set_TextMatrix(i, 1, "Mkt Price")
        frmClient.grdSupport.set_TextMatrix(i, 2, "Underlying")
        frmClient.grdSupport.set_TextMatrix(i, 3, "Contracts")
        frmClient.grdSupport.set_TextMatrix(i, 4, "Imp Vol")
        frmClient.grdSupport.set_TextMatrix(i, 5, "User Vol")
        frmClient.grdSupport.set_TextMatrix(i, 6, "User Price")
        frmClient.grdSupport.set_TextMatrix(i, 7, equityVol & "Delta")
        frmClient.grdSupport.set_TextMatrix(i, 8, equityVol & "Gamma")
        frmClient.grdSupport.set_TextMatrix(i, 9, equityVol & "Vega")
        frmClient.grdSupport.set_TextMatrix(i, 10, equityVol & "Theta")
        frmClient.grdSupport.set_TextMatrix(i, 11, "Size")
        frmClient.grdSupport.set_TextMatrix(i, 12, "Intrinsic Val")
        frmClient.grdSupport.set_TextMatrix(i, 13, "Time Prem")
        frmClient.grdSupport.set_TextMatrix(i, 14, "Style")
        frmClient.grdSupport.set_TextMatrix(i, 15, "Type")
        frmClient.grdSupport.set_TextMatrix(i, 16, "Strike")
        frmClient.grdSupport.set_TextMatrix(i, 17, "Maturity")
        frmClient.grdSupport.set_TextMatrix(i, 18, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(i, 19, "Div Yld")

        frmClient.grdSupport.Row = i
        For j = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = Color.Aqua
        Next j

        For Each equityOption In eqOpts.values
            i = i + 1
            ReDim analytics1(19)
            ' The Greeks were computed in the first loop, so this only formats them. The array
            ' must have 20 entries, one per column.
            analytics1 = equityOption.showAnalytics1()
            For k = 0 To 19
                frmClient.grdSupport.set_TextMatrix(i, k, analytics1(k))
            Next k
        Next equityOption

    End Sub


    ''' <summary>
    ''' Lists analytics for currency futures that have not expired, in two header rows: group labels
    ''' in row 0 and column names in row 1. Expired contracts are skipped, and the grid is then
    ''' shrunk to the rows actually written.
    ''' </summary>
    Public Sub showCurrFutAnalytics(ByVal currFuts As clsGARRERIAHashList)
        If currFuts Is Nothing Then Exit Sub
        If currFuts.Count = 0 Then Exit Sub

        Dim currFut As clsTraderCurrencyFuture
        Dim analytics() As String
        Dim j, i As Integer

        ' Sized for every future at first. The final row count is set after expired ones are
        ' dropped.
        frmClient.grdSupport.Rows = 2 + currFuts.Count
        frmClient.grdSupport.Cols = 11
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        For j = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next j
        frmClient.grdSupport.set_TextMatrix(0, 1, "Inputs")
        frmClient.grdSupport.set_TextMatrix(1, 1, "Convention")
        frmClient.grdSupport.set_TextMatrix(1, 2, "Mkt Price")
        frmClient.grdSupport.set_TextMatrix(1, 4, "Basis")
        frmClient.grdSupport.set_TextMatrix(1, 3, "Underlying")
        frmClient.grdSupport.set_TextMatrix(1, 5, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(1, 6, "Foreign Rate")
        frmClient.grdSupport.set_TextMatrix(0, 7, "Implied")
        frmClient.grdSupport.set_TextMatrix(1, 7, "Price")
        frmClient.grdSupport.set_TextMatrix(1, 8, "Underlying")
        frmClient.grdSupport.set_TextMatrix(1, 9, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(1, 10, "Foreign Rate")
        i = 1
        For Each currFut In currFuts.values
            ReDim analytics(10)
            ' Parameters are refreshed before the analytics strings are built.
            currFut.setSecurityParameters(0)
            ' The array is read at indices 0 to 10, so it must have 11 entries, one per column.
            analytics = currFut.showAnalytics()
            ' An expired contract is signalled by the first entry and gets no row, so i does not
            ' advance.
            If analytics(0) = "expired" Then GoTo nextIter
            i += 1
            For j = 0 To 10
                frmClient.grdSupport.set_TextMatrix(i, j, analytics(j))
            Next j
nextIter:
        Next currFut
        ' i is the last row written. For example, 4 futures with 1 expired fill rows 2 to 4 and
        ' leave 5 rows. If every future is expired, only the 2 header rows remain.
        frmClient.grdSupport.Rows = i + 1

    End Sub


End Module
