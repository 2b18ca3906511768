Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Partial Module modRTAccountsTrade


    ''' <summary>
    ''' Holds the simulated benchmark returns used by showEquityDerivVar, filled once at indices 1
    ''' to nSimSteps and reused by every later call; index 0 is never written.
    ''' </summary>
    Private simBenchReturns() As Double
    ''' <summary>
    ''' Step length used in the return model, set to 0.004 on the first simulation run; it scales
    ''' both the drift terms and the risk-free term.
    ''' </summary>
    Private stepYears As Single
    ''' <summary>
    ''' Square root of stepYears, used to scale the random shock in each generated benchmark return.
    ''' </summary>
    Private sqrtStep As Single
    ''' <summary>
    ''' Busy flag for showEquityDerivVar: set True before the simulation starts and cleared after
    ''' the Try block, so a second call made while one is running returns at once.
    ''' </summary>
    Private boolVarBusy As Boolean
    ''' <summary>
    ''' Number of simulation steps; zero until the first run, which sets it to 500 and builds simBenchReturns, so
    ''' later runs skip the setup.
    ''' </summary>
    Private nSimSteps As Integer

    ''' <summary>
    ''' Sizes the benchmark future hedge from the weighted beta of the stock positions, lays out the
    ''' support grid, and writes one row per equity future. Nothing is written unless the benchmark
    ''' is found among the stocks with a positive getPrice(13) value.
    ''' </summary>
    Public Sub showEquityFutHedge(ByVal cCurrency As clsTraderCurrency, ByVal stocks As clsGARRERIAHashList, ByVal eqFuts As clsGARRERIAHashList)

        Dim strBench As String
        Dim iStockWeightsTotal As Double
        Dim portBeta As Double
        Dim undBeta As Single
        Dim cStock As clsTraderStock
        Dim bmPrice As Double
        Dim cEqFut As clsTraderEquityFuture
        Dim iEqFutRow, i As Integer
        Dim undPrice As Single
        Dim contractSize As Single

        ' The currency's benchmark name is the key used for every benchmark lookup below.
        strBench = cCurrency.stockBenchMark

        ' Work proceeds only when stocks(strBench) evaluates true, which guards the
        ' stocks.item(strBench) lookup on the next line.
        If stocks(strBench) Then
            ' bmPrice is the benchmark's getPrice(13) value, the index level that the contract
            ' count is divided by.
            bmPrice = CType(stocks.item(strBench), clsTraderStock).getPrice(13)

            ' A zero or negative level would make the hedge division below meaningless, so in that
            ' case the grid is not touched at all.
            If bmPrice > 0 Then

                'first, get the stock position values and weights and average weight
                iStockWeightsTotal = 0
                portBeta = 0
                ' First pass totals position values; the weights in the second pass need the full
                ' total before any of them can be formed.
                For Each cStock In stocks.values
                    iStockWeightsTotal = iStockWeightsTotal + cStock.getPositionValue()
                Next

                'now, get the weighted beta for the stock portfolio
                If iStockWeightsTotal > 0 Then

                    For Each cStock In stocks.values

                        'setting and calculating position values
                        cStock.setSecurityParameters(0)
                        ' Weight is the stock's share of the total, e.g. positions of 600 and 400
                        ' give weights of 0.6 and 0.4.
                        cStock.weight = cStock.getPositionValue() / iStockWeightsTotal
                        ' Weighted portfolio beta: with betas 1.0 and 1.5 on those weights, portBeta
                        ' = 0.6 + 0.6 = 1.2.
                        portBeta = portBeta + (cStock.beta * cStock.weight)

                    Next

                Else 'if the equity position is zero for this particular currency

                    ' With no stock value the weights are zeroed, so portBeta stays 0 and every
                    ' computed hedge below comes out as 0.
                    For Each cStock In stocks.values

                        cStock.setSecurityParameters(0)
                        cStock.weight = 0
                        portBeta = portBeta + (cStock.beta * cStock.weight)

                    Next
                End If

                'Now, write the values of the benchmark and the stock portfolio to the grid
                With frmClient.grdSupport

                    ' The grid is cleared and resized on every call; rows 0 to 3 hold the summary
                    ' and the header, and one row follows for each future.
                    .Clear()
                    ' eqFuts.Count is read here before the Nothing test further down, so this line
                    ' needs a non-Nothing list.
                    .Rows = 4 + eqFuts.Count
                    .Cols = 6
                    .set_TextMatrix(0, 1, "Value")
                    .set_TextMatrix(0, 2, "Beta")
                    .set_TextMatrix(1, 0, strBench)
                    .set_TextMatrix(2, 0, "Equity Portfolio")
                    .set_TextMatrix(1, 1, FormatNumber(bmPrice, 2, TriState.True, TriState.True, TriState.True))
                    .set_TextMatrix(2, 1, FormatNumber(iStockWeightsTotal, 2, TriState.True, TriState.True, TriState.True))
                    .set_TextMatrix(2, 2, FormatNumber(portBeta, 4, TriState.True, TriState.True, TriState.True))

                    .set_TextMatrix(3, 1, "Underlying Index")
                    .set_TextMatrix(3, 2, "Index Value")
                    .set_TextMatrix(3, 3, "Index Beta")
                    .set_TextMatrix(3, 4, "Contracts to hedge")
                    .set_TextMatrix(3, 5, "Contract Size")

                    ' Highlights every column of row 3, the futures header row.
                    .Row = 3
                    For i = 0 To .Cols - 1
                        .Col = i

                        .CellBackColor = System.Drawing.Color.Yellow
                    Next


                    'Now, write the equity futures to the grid, first check to see if equity futures is there
                    If Not eqFuts Is Nothing AndAlso eqFuts.Count > 0 Then

                        ' Future rows start at 4 because the counter is incremented before each
                        ' write.
                        iEqFutRow = 3
                        For Each cEqFut In eqFuts.values
                            'set values for the future and increment counter
                            cEqFut.setSecurityParameters(0)
                            iEqFutRow = iEqFutRow + 1

                            ' we want output for all, regardless of how large the position is

                            .set_TextMatrix(iEqFutRow, 0, cEqFut.secName)
                            .set_TextMatrix(iEqFutRow, 1, cEqFut.underlyingAsset)

                            ' The underlying's getPrice(13) value is shown as the index value;
                            ' an underlying not present in stocks shows as 0.
                            If stocks(cEqFut.underlyingAsset) Then
                                undPrice = CType(stocks.item(cEqFut.underlyingAsset), clsTraderStock).getPrice(13)
                            Else
                                undPrice = 0
                            End If

                            .set_TextMatrix(iEqFutRow, 2, FormatNumber(undPrice, 4))
                            ' Contract size comes from the future's ticker row; zero or less
                            ' leaves the hedge column as N/A.
                            contractSize = getContractSize(cEqFut.getTickerRow())
                            .set_TextMatrix(iEqFutRow, 5, FormatNumber(contractSize, 2, TriState.True, TriState.False, TriState.True))

                            ' Checking for a positive size keeps the division on the next lines
                            ' from dividing by zero.
                            If contractSize > 0 Then

                                If cEqFut.underlyingAsset = strBench Then
                                    ' Contracts = value × beta / (size × index level), e.g.
                                    ' 1,000,000 × 1.2 / (50 × 4000) = 6, shown negated as -6.0000
                                    ' because the hedge is a short position.
                                    contractSize = iStockWeightsTotal * portBeta / (contractSize * bmPrice)
                                    .set_TextMatrix(iEqFutRow, 4, FormatNumber((-contractSize), 4, TriState.True, TriState.False, TriState.True))
                                    .set_TextMatrix(iEqFutRow, 3, "1.0000")
                                Else
                                    If stocks(cEqFut.underlyingAsset) Then
                                        ' undBeta takes the underlying stock's beta; if the
                                        ' underlying is not in stocks, columns 3 and 4 stay blank
                                        ' for this row.
                                        undBeta = CType(stocks.item(cEqFut.underlyingAsset), clsTraderStock).beta

                                        ' A zero beta would divide by zero in the rescaling, so it
                                        ' is shown as 0.0000 with N/A contracts.
                                        If undBeta <> 0 Then
                                            contractSize = iStockWeightsTotal * portBeta / (contractSize * bmPrice)
                                            ' The benchmark-based count is divided by the
                                            ' underlying's beta, e.g. 6 / 1.5 = 4 contracts, shown
                                            ' as -4.0000.
                                            contractSize = contractSize / undBeta
                                            .set_TextMatrix(iEqFutRow, 3, FormatNumber(undBeta, 4, TriState.True, TriState.False, TriState.True))
                                            .set_TextMatrix(iEqFutRow, 4, FormatNumber(-contractSize, 4, TriState.True, TriState.False, TriState.True))
                                        Else
                                            .set_TextMatrix(iEqFutRow, 3, "0.0000")
                                            writeNA(frmClient.grdSupport, iEqFutRow, 4)
                                        End If
                                    End If
                                End If
                            Else
                                ' Non-positive contract size: only the contracts column is set to
                                ' N/A, while the size column still shows the value.
                                writeNA(frmClient.grdSupport, iEqFutRow, 4)
                            End If
                        Next
                    End If
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works like showEquityFutHedge but also measures the futures book: it totals stock and
    ''' futures exposure, blends their betas by each book's share of the combined value, and writes
    ''' three summary rows before the per-future hedge rows. The hedge formula then reuses the
    ''' blended stock share rather than the stock value.
    ''' </summary>
    Public Sub showEquityFutHedgeNew(ByVal cCurrency As clsTraderCurrency, ByVal stocks As clsGARRERIAHashList, ByVal eqFuts As clsGARRERIAHashList)

        Dim strBench As String
        Dim iStockWeightsTotal As Double
        Dim futBeta, iFutWeightsTotal, stockBeta As Double
        Dim undBeta As Single
        Dim cStock As clsTraderStock
        Dim bmPrice As Double
        Dim cEqFut As clsTraderEquityFuture
        Dim iEqFutRow, i As Integer
        Dim undPrice As Single
        Dim contractSize As Single
        Dim futUndBeta As Double

        strBench = cCurrency.stockBenchMark

        If stocks(strBench) Then
            bmPrice = CType(stocks.item(strBench), clsTraderStock).getPrice(13)

            If bmPrice > 0 Then

                'first, get the stock position values and weights and average weight
                iStockWeightsTotal = 0
                stockBeta = 0
                For Each cStock In stocks.values
                    ' The total uses absolute lastValue, but the beta sum below uses the signed
                    ' value, so short stocks lower the weighted beta: long 600 at beta 1.0 and
                    ' short 400 at beta 1.5 give a total of 1000 and a beta of 0.6 - 0.6 = 0.
                    iStockWeightsTotal = iStockWeightsTotal + System.Math.Abs(cStock.lastValue)
                Next

                'now, get the weighted beta for the stock portfolio
                If iStockWeightsTotal > 0 Then

                    For Each cStock In stocks.values

                        'setting and calculating position values
                        cStock.setSecurityParameters(0)
                        ' stockBeta accumulates the stock book's weighted beta; it stays 0 when the
                        ' stock total is 0.
                        stockBeta = stockBeta + (cStock.beta * cStock.lastValue / iStockWeightsTotal)
                    Next
                End If

                'now, get the value and weighted beta for the futures portfolio
                iFutWeightsTotal = 0
                futBeta = 0
                ' Futures exposure is the sum of |getPrice(13) × quantity|, after each future's
                ' parameters are refreshed.
                For Each cEqFut In eqFuts.values
                    cEqFut.setSecurityParameters(0)
                    iFutWeightsTotal = iFutWeightsTotal + System.Math.Abs(cEqFut.getPrice(13) * cEqFut.getQty)
                Next
                If iFutWeightsTotal > 0 Then
                    For Each cEqFut In eqFuts.values
                        ' A future whose underlying is found in stocks uses that stock's beta; any
                        ' other counts with a beta of 1.
                        If stocks(cEqFut.underlyingAsset) Then
                            futUndBeta = CType(stocks.item(cEqFut.underlyingAsset), clsTraderStock).beta
                        Else
                            futUndBeta = 1
                        End If
                        ' Signed exposure over the absolute total, so short futures subtract from
                        ' the futures beta in the same way as short stocks.
                        futBeta = futBeta + futUndBeta * cEqFut.getPrice(13) * cEqFut.getQty / iFutWeightsTotal
                    Next
                End If

                'Now, write the values of the benchmark and the portfolios to the grid
                With frmClient.grdSupport

                    .Clear()
                    ' Rows 0 to 4 are summary rows, row 5 is the header, row 6 is highlighted, and
                    ' futures fill rows 7 onward.
                    .Rows = 7 + eqFuts.Count
                    .Cols = 6
                    .set_TextMatrix(0, 1, "Last Value")
                    .set_TextMatrix(0, 2, "Beta")
                    .set_TextMatrix(1, 0, strBench)
                    .set_TextMatrix(1, 1, FormatNumber(bmPrice, 2, TriState.True, TriState.True, TriState.True))
                    .set_TextMatrix(2, 0, "Stock Portfolio")
                    .set_TextMatrix(2, 1, FormatNumber(iStockWeightsTotal, 2, TriState.True, TriState.True, TriState.True))
                    .set_TextMatrix(2, 2, FormatNumber(stockBeta, 4, TriState.True, TriState.True, TriState.True))
                    .set_TextMatrix(3, 0, "Futures Portfolio")
                    .set_TextMatrix(3, 1, FormatNumber(iFutWeightsTotal, 2, TriState.True, TriState.True, TriState.True))
                    .set_TextMatrix(3, 2, FormatNumber(futBeta, 4, TriState.True, TriState.True, TriState.True))
                    .set_TextMatrix(4, 0, "Stock and Futures Portfolio")
                    .set_TextMatrix(4, 1, FormatNumber(iStockWeightsTotal + iFutWeightsTotal, 2, TriState.True, TriState.True, TriState.True))
                    ' Both totals are sums of absolute values, so the combined value is zero only
                    ' when both books are empty; that case shows N/A.
                    If System.Math.Abs(iStockWeightsTotal + iFutWeightsTotal) <> 0 Then
                        ' From here iStockWeightsTotal holds the stock share of the combined
                        ' value, e.g. 1000 of 1500 gives 0.6667, with the futures share 0.3333 on
                        ' the next line.
                        iStockWeightsTotal = System.Math.Abs(iStockWeightsTotal) / System.Math.Abs(iStockWeightsTotal + iFutWeightsTotal)
                        iFutWeightsTotal = 1 - iStockWeightsTotal
                        ' Blended beta = stock beta × stock share + futures beta × futures share.
                        .set_TextMatrix(4, 2, FormatNumber(stockBeta * iStockWeightsTotal + futBeta * iFutWeightsTotal, 4, TriState.True, TriState.True, TriState.True))
                    Else
                        .set_TextMatrix(4, 2, "N/A")
                    End If

                    .set_TextMatrix(5, 1, "Underlying Index")
                    .set_TextMatrix(5, 2, "Index Value")
                    .set_TextMatrix(5, 3, "Index Beta")
                    .set_TextMatrix(5, 4, "Contracts to hedge")
                    .set_TextMatrix(5, 5, "Contract Size")

                    ' Highlights row 6, the row after the header, which is also the row just
                    ' before the first future.
                    .Row = 6
                    For i = 0 To .Cols - 1
                        .Col = i

                        .CellBackColor = System.Drawing.Color.Yellow
                    Next


                    'Now, write the equity futures to the grid, first check to see if equity futures is there
                    If Not eqFuts Is Nothing AndAlso eqFuts.Count > 0 Then

                        ' The counter is incremented before use, so the first future is written to
                        ' row 7.
                        iEqFutRow = 6
                        For Each cEqFut In eqFuts.values
                            'increment counter
                            iEqFutRow = iEqFutRow + 1

                            ' we want output for all, regardless of how large the position is

                            .set_TextMatrix(iEqFutRow, 0, cEqFut.secName)
                            .set_TextMatrix(iEqFutRow, 1, cEqFut.underlyingAsset)

                            If stocks(cEqFut.underlyingAsset) Then
                                undPrice = CType(stocks.item(cEqFut.underlyingAsset), clsTraderStock).getPrice(13)
                            Else
                                undPrice = 0
                            End If

                            .set_TextMatrix(iEqFutRow, 2, FormatNumber(undPrice, 4))
                            contractSize = getContractSize(cEqFut.getTickerRow())
                            .set_TextMatrix(iEqFutRow, 5, FormatNumber(contractSize, 2, TriState.True, TriState.False, TriState.True))

                            If contractSize > 0 Then

                                If cEqFut.underlyingAsset = strBench Then
                                    ' iStockWeightsTotal here is the share from the summary step
                                    ' when the combined total was nonzero, so the count is share ×
                                    ' stockBeta / (size × index level).
                                    contractSize = iStockWeightsTotal * stockBeta / (contractSize * bmPrice)
                                    .set_TextMatrix(iEqFutRow, 4, FormatNumber((-contractSize), 4, TriState.True, TriState.False, TriState.True))
                                    .set_TextMatrix(iEqFutRow, 3, "1.0000")
                                Else
                                    If stocks(cEqFut.underlyingAsset) Then
                                        undBeta = CType(stocks.item(cEqFut.underlyingAsset), clsTraderStock).beta

                                        ' A zero beta for the underlying is shown as 0.0000 with
                                        ' N/A contracts, which avoids dividing by zero.
                                        If undBeta <> 0 Then

                                            contractSize = iStockWeightsTotal * stockBeta / (contractSize * bmPrice)
                                            contractSize = contractSize / undBeta

                                            .set_TextMatrix(iEqFutRow, 3, FormatNumber(undBeta, 4, TriState.True, TriState.False, TriState.True))
                                            .set_TextMatrix(iEqFutRow, 4, FormatNumber(-contractSize, 4, TriState.True, TriState.False, TriState.True))
                                        Else
                                            .set_TextMatrix(iEqFutRow, 3, "0.0000")
                                            writeNA(frmClient.grdSupport, iEqFutRow, 4)
                                        End If
                                    End If
                                End If
                            Else
                                writeNA(frmClient.grdSupport, iEqFutRow, 4)
                            End If
                        Next
                    End If
                End With
            End If
        End If

    End Sub


    ''' <summary>
    ''' Runs a Monte Carlo of one-step profit and loss for stocks, equity options and futures,
    ''' driven by a shared series of simulated benchmark returns held in module fields. Each step
    ''' moves every stock price from its beta, then values options and futures against the moved
    ''' stocks, and sums the results per class and in total. The sorted sums give the 95% and 99%
    ''' figures, and per-security lists give the same figures for each held security.
    ''' </summary>
    Public Sub showEquityDerivVar(ByVal cCurrency As clsTraderCurrency, ByVal stocks As clsGARRERIAHashList, ByVal eqOpts As clsGARRERIAHashList, _
                                           ByVal eqFuts As clsGARRERIAHashList)

        'skip if a calculation is already running
        If boolVarBusy Then
            ' Returns before any state changes, so an early exit never clears boolVarBusy for the call that
            ' is still running.
            Exit Sub
        End If

        Dim secCollection As Hashtable
        Dim i, j As Integer

        Dim r As Single
        Dim rf As Single

        Dim cEqOpt As clsTraderEquityOption
        Dim cEqFut As clsTraderEquityFuture

        Dim cStock As clsTraderStock

        Dim vCollect As ArrayList


        Try

            Dim vReturnOnPos As Single

            Dim iPointInArray, iSize, iRow As Integer

            Dim vTotals95(), vStocks95(), vStocksCallPuts95(), vFutsTrp95() As Single

            Dim strBench As String
            Dim stockVols As Single

            strBench = cCurrency.stockBenchMark

            ' Without the benchmark there is no volatility or expected return to drive the
            ' simulation, so the grid is left as it was.
            If Not stocks(strBench) Then
                Exit Sub
            End If

            With frmClient.grdSupport
                .Clear()
                ' Rows is set before FixedRows so that seven fixed rows still leave one scrolling
                ' row; the security rows are added later.
                .Rows = 8
                .FixedRows = 7
                .Cols = 3
                .FixedCols = 1

                .set_TextMatrix(0, 0, "Daily VaR")
                .set_TextMatrix(1, 0, "Portfolio")
                .set_TextMatrix(2, 0, "Stocks")
                .set_TextMatrix(3, 0, "Equity Options")
                .set_TextMatrix(4, 0, "Equity Futures")

            End With


            ' The benchmark's parameters are refreshed before its vol and ER are read.
            CType(stocks.item(strBench), clsTraderStock).setSecurityParameters(0)


            stockVols = CType(stocks.item(strBench), clsTraderStock).vol

            r = CType(stocks.item(strBench), clsTraderStock).ER


            ' Setup runs only once, so the benchmark series keeps the r and stockVols from the
            ' first call even if they change later.
            If nSimSteps = 0 Then
                Randomize() 'to start up random number
                nSimSteps = 500
                stepYears = 0.004
                sqrtStep = Math.Sqrt(stepYears)
                ReDim simBenchReturns(nSimSteps)
                For j = 1 To nSimSteps
                    ' Each benchmark return is drift r × stepYears plus a normRand draw scaled by vol ×
                    ' √stepYears.
                    simBenchReturns(j) = r * stepYears + normRand() * stockVols * sqrtStep
                Next
                boolVarBusy = False
            End If

            ' Set only after all early exits, and cleared again after the Try block.
            boolVarBusy = True

            secCollection = New Hashtable
            'reset the returns for all the stuff from the last time through
            ReDim vStocks95(nSimSteps)
            ' Every result array is reallocated on each call, so nothing carries over from an
            ' earlier run.
            ReDim vStocksCallPuts95(nSimSteps)
            ReDim vFutsTrp95(nSimSteps)
            ReDim vTotals95(nSimSteps)

            rf = cCurrency.getRiskFree

            ' Each security gets an empty list keyed by secName; Hashtable.Add throws on a
            ' duplicate name across all three classes, which the Catch reports.
            For Each cStock In stocks.values

                cStock.setSecurityParameters(0)
                ' p1 fixes the starting price for every step, so each step is an independent move
                ' from the same level.
                cStock.p1 = cStock.getPrice(13)
                vCollect = New ArrayList
                secCollection.Add(cStock.secName, vCollect)

            Next

            If Not eqOpts Is Nothing Then

                For Each cEqOpt In eqOpts.values

                    ' Option analytics are computed once, before the loop that calls
                    ' deltaGammaVal.
                    cEqOpt.calcAnalytics(True)
                    vCollect = New ArrayList
                    secCollection.Add(cEqOpt.secName, vCollect)
                Next

            End If


            If Not eqFuts Is Nothing Then


                For Each cEqFut In eqFuts.values
                    cEqFut.setSecurityParameters(0)
                    vCollect = New ArrayList
                    secCollection.Add(cEqFut.secName, vCollect)
                Next

            End If


            'For each step, get a price relative, then compute the return of each position, recording the results
            For i = 1 To nSimSteps


                ' Each step's sums are reset before accumulating.
                vStocks95(i) = 0
                vStocksCallPuts95(i) = 0
                vFutsTrp95(i) = 0
                vTotals95(i) = 0

                For Each cStock In stocks.values

                    ' One-factor move, e.g. p1 100, rf 0.05, stepYears 0.004, beta 1.2 and simBenchReturns(i) 0.0102:
                    ' 100 × (1 + 0.0002 + 1.2 × 0.01) = 101.22.
                    cStock.p2 = cStock.p1 * (1 + rf * stepYears + cStock.beta * (simBenchReturns(i) - rf * stepYears))
                    ' Position profit is the price change times quantity, e.g. 1.22 × 10 = 12.2.
                    vReturnOnPos = (cStock.p2 - cStock.p1) * cStock.getQty()
                    CType(secCollection(cStock.secName), ArrayList).Add(vReturnOnPos)

                    vStocks95(i) = vStocks95(i) + vReturnOnPos

                Next

                ' The stock sum goes into the total before options and futures are added on top.
                vTotals95(i) = vTotals95(i) + vStocks95(i)


                If Not eqOpts Is Nothing Then

                    For Each cEqOpt In eqOpts.values

                        ' Options are valued after the stock loop, so the underlying passed in
                        ' already carries this step's p2.
                        cStock = CType(stocks.item(cEqOpt.strUnderlying), clsTraderStock)

                        vReturnOnPos = cEqOpt.deltaGammaVal(cStock)
                        vStocksCallPuts95(i) = vStocksCallPuts95(i) + vReturnOnPos
                        CType(secCollection(cEqOpt.secName), ArrayList).Add(vReturnOnPos)

                    Next

                    vTotals95(i) = vTotals95(i) + vStocksCallPuts95(i)
                End If

                If Not eqFuts Is Nothing Then

                    For Each cEqFut In eqFuts.values

                        ' Futures are valued from the whole stock list after the stock prices have
                        ' moved for this step.
                        vReturnOnPos = cEqFut.varPrice(stocks)
                        vFutsTrp95(i) = vFutsTrp95(i) + vReturnOnPos
                        CType(secCollection(cEqFut.secName), ArrayList).Add(vReturnOnPos)

                    Next

                    vTotals95(i) = vTotals95(i) + vFutsTrp95(i)
                End If
            Next


            'now, sort the arrays, then try to get the various numbers

            Array.Sort(vStocks95)
            Array.Sort(vStocksCallPuts95)
            Array.Sort(vFutsTrp95)
            ' Ascending sort puts the largest losses at the low indices.
            Array.Sort(vTotals95)

            ' CInt(500 × 0.05) = 25 picks the 95% point; the sign is dropped so a loss shows as a
            ' positive figure.
            iPointInArray = CInt(nSimSteps * 0.05)
            frmClient.grdSupport.set_TextMatrix(0, 1, "95%")
            frmClient.grdSupport.set_TextMatrix(1, 1, FormatNumber(Math.Abs(vTotals95(iPointInArray)), 2, TriState.True, TriState.True, TriState.True))
            frmClient.grdSupport.set_TextMatrix(2, 1, FormatNumber(Math.Abs(vStocks95(iPointInArray)), 2, TriState.True, TriState.True, TriState.True))
            frmClient.grdSupport.set_TextMatrix(3, 1, FormatNumber(Math.Abs(vStocksCallPuts95(iPointInArray)), 2, TriState.True, TriState.True, TriState.True))
            frmClient.grdSupport.set_TextMatrix(4, 1, FormatNumber(Math.Abs(vFutsTrp95(iPointInArray)), 2, TriState.True, TriState.True, TriState.True))

            ' CInt(500 × 0.01) = 5 picks the 99% point from the same sorted arrays.
            iPointInArray = CInt(nSimSteps * 0.01)
            frmClient.grdSupport.set_TextMatrix(0, 2, "99%")
            frmClient.grdSupport.set_TextMatrix(1, 2, FormatNumber(Math.Abs(vTotals95(iPointInArray)), 2, TriState.True, TriState.True, TriState.True))
            frmClient.grdSupport.set_TextMatrix(2, 2, FormatNumber(Math.Abs(vStocks95(iPointInArray)), 2, TriState.True, TriState.True, TriState.True))
            frmClient.grdSupport.set_TextMatrix(3, 2, FormatNumber(Math.Abs(vStocksCallPuts95(iPointInArray)), 2, TriState.True, TriState.True, TriState.True))
            frmClient.grdSupport.set_TextMatrix(4, 2, FormatNumber(Math.Abs(vFutsTrp95(iPointInArray)), 2, TriState.True, TriState.True, TriState.True))

            'count the number of individual securities, resize the grid
            iSize = stocks.Count
            ' Both Nothing checks keep the row count in line with the loops that follow.
            If Not eqOpts Is Nothing Then
                iSize = iSize + eqOpts.Count
            End If
            If Not eqFuts Is Nothing Then
                iSize = iSize + eqFuts.Count
            End If

            ' Grows the grid from 8 rows by one per security; only held securities fill rows, so
            ' any extra rows stay blank.
            frmClient.grdSupport.Rows = frmClient.grdSupport.Rows + iSize
            frmClient.grdSupport.set_TextMatrix(6, 0, "Individual Securities")
            frmClient.grdSupport.set_TextMatrix(6, 1, "95% Var")
            frmClient.grdSupport.set_TextMatrix(6, 2, "99% VaR")

            ' Security rows start at 7, since the counter is incremented before each write.
            iRow = 6

            For Each cStock In stocks.values

                ' Securities without a position are skipped, though their returns were still
                ' simulated.
                If cStock.hasPosition Then
                    ' Each list holds nSimSteps results; after an ascending sort, indices 25 and 5 give
                    ' the same 95% and 99% points used for the totals.
                    CType(secCollection(cStock.secName), ArrayList).Sort()
                    iRow = iRow + 1
                    frmClient.grdSupport.set_TextMatrix(iRow, 0, cStock.secName)
                    iPointInArray = CInt(nSimSteps * 0.05)
                    ' CSng unboxes the Single stored when the return was added to the list.
                    vReturnOnPos = CSng(CType(secCollection(cStock.secName), ArrayList)(iPointInArray))
                    vReturnOnPos = Math.Abs(vReturnOnPos)
                    frmClient.grdSupport.set_TextMatrix(iRow, 1, FormatNumber(vReturnOnPos, 2, TriState.True, TriState.True, TriState.True))
                    iPointInArray = CInt(nSimSteps * 0.01)
                    vReturnOnPos = CSng(CType(secCollection(cStock.secName), ArrayList)(iPointInArray))
                    vReturnOnPos = Math.Abs(vReturnOnPos)
                    frmClient.grdSupport.set_TextMatrix(iRow, 2, FormatNumber(vReturnOnPos, 2, TriState.True, TriState.True, TriState.True))
                End If
            Next

            If Not eqOpts Is Nothing Then

                For Each cEqOpt In eqOpts.values

                    ' Held options are reported with the same sort and index points as the stocks.
                    If cEqOpt.hasPosition Then
                        CType(secCollection(cEqOpt.secName), ArrayList).Sort()
                        iRow = iRow + 1
                        frmClient.grdSupport.set_TextMatrix(iRow, 0, cEqOpt.secName)
                        iPointInArray = CInt(nSimSteps * 0.05)
                        vReturnOnPos = CSng(CType(secCollection(cEqOpt.secName), ArrayList)(iPointInArray))
                        vReturnOnPos = Math.Abs(vReturnOnPos)
                        frmClient.grdSupport.set_TextMatrix(iRow, 1, FormatNumber(vReturnOnPos, 2, TriState.True, TriState.True, TriState.True))
                        iPointInArray = CInt(nSimSteps * 0.01)
                        vReturnOnPos = CSng(CType(secCollection(cEqOpt.secName), ArrayList)(iPointInArray))
                        vReturnOnPos = Math.Abs(vReturnOnPos)
                        frmClient.grdSupport.set_TextMatrix(iRow, 2, FormatNumber(vReturnOnPos, 2, TriState.True, TriState.True, TriState.True))
                    End If
                Next
            End If

            If Not eqFuts Is Nothing Then

                For Each cEqFut In eqFuts.values

                    ' Held futures follow the same pattern and are written after the options.
                    If cEqFut.hasPosition Then
                        CType(secCollection(cEqFut.secName), ArrayList).Sort()
                        iRow = iRow + 1
                        frmClient.grdSupport.set_TextMatrix(iRow, 0, cEqFut.secName)
                        iPointInArray = CInt(nSimSteps * 0.05)
                        vReturnOnPos = CSng(CType(secCollection(cEqFut.secName), ArrayList)(iPointInArray))
                        vReturnOnPos = Math.Abs(vReturnOnPos)
                        frmClient.grdSupport.set_TextMatrix(iRow, 1, FormatNumber(vReturnOnPos, 2, TriState.True, TriState.True, TriState.True))

                        iPointInArray = CInt(nSimSteps * 0.01)
                        vReturnOnPos = CSng(CType(secCollection(cEqFut.secName), ArrayList)(iPointInArray))
                        vReturnOnPos = Math.Abs(vReturnOnPos)
                        frmClient.grdSupport.set_TextMatrix(iRow, 2, FormatNumber(vReturnOnPos, 2, TriState.True, TriState.True, TriState.True))
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception shows the full error text and then falls through, so boolVarBusy is still
            ' cleared below.
            traderMsgBox("Error in Equity Derivatives Var.  Please report this to GARRERIA at support@example.com. The error is: " & ex.ToString, System.Drawing.Color.LightSkyBlue)
        End Try

        ' Clearing the flag here, after the Try block, lets the next call run whether this one
        ' finished or failed.
        boolVarBusy = False

    End Sub

End Module
