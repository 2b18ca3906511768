Option Strict Off
Option Explicit On

Imports AxMSFlexGridLib

Partial Module modRTAccountsTrade
	
	'markowitz parameters
	Public priceHistoryData As clsBaseHistory

    ''' <summary>
    ''' Fills grdSupport with a single-index portfolio summary. Weights come from current values.
    ''' Expected return is CAPM (rf + beta * eqPrem) when boolCAPM is True, otherwise each stock's
    ''' ER. Off-diagonal covariances are beta1 * beta2 * market variance, and the grid also shows
    ''' total variance and volatility. Only stocks that are tradeAllowed and not isIndex take part,
    ''' and the benchmark must be a key in stocks.
    ''' </summary>
    Public Sub showMarkowitz(ByVal stocks As clsGARRERIAHashList, ByVal myStockBenchMark As String, ByVal rf As Single, ByVal eqPrem As Single, ByVal boolCAPM As Boolean)
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub

        Dim stock1 As clsTraderStock
        Dim stock12 As clsTraderStock
        Dim numberOfStocksUsed As Single
        Dim howMany As Integer
        Dim i As Integer
        Dim marketVar As Single

        Dim totalValue As Single = 0
        Dim expRet As Single = 0
        Dim var As Single = 0
        Dim sumOfWeights As Single = 0
        Dim unSystRisk As Single

        'count stocks and compute total account value
        For Each stock1 In stocks.values
            ' Every stock goes through setSecurityParameters(0) before its vol, beta, ER or
            ' lastValue are read below.
            stock1.setSecurityParameters(0)
            If stock1.tradeAllowed And Not stock1.isIndex Then
                numberOfStocksUsed = numberOfStocksUsed + 1
                totalValue = totalValue + stock1.lastValue
            End If
        Next stock1
        ' With no eligible stock there is nothing to weight, so the grid is left as it was.
        If numberOfStocksUsed = 0 Then Exit Sub

        ' Market variance is the benchmark's vol squared, e.g. vol 0.2 gives 0.04.
        marketVar = CType(stocks.item(myStockBenchMark), clsTraderStock).vol
        marketVar = marketVar * marketVar

        For Each stock1 In stocks.values
            If stock1.tradeAllowed And Not stock1.isIndex Then
                If totalValue > 0 Then stock1.weight = stock1.lastValue / totalValue Else stock1.weight = 0
            End If
        Next stock1
		
		frmClient.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim g As AxMSFlexGrid = frmClient.grdSupport
        ' Repainting is suspended while cells are filled and switched back on at the end with
        ' Redraw = True.
        g.Redraw = False
		g.Clear()
		' Rows 0-5 hold the summary and headers, and each stock gets one row from row 6 on. The
		' covariance matrix takes columns 3 onward, one per stock in the same order.
		g.Rows = numberOfStocksUsed + 6
		g.Cols = 3 + numberOfStocksUsed
        ' Keeps at least five columns so the volatility value and the Covariance Matrix label at
        ' column 3 exist even with one stock.
        If g.Cols < 5 Then g.Cols = 5
        g.FixedRows = 6
        g.FixedCols = 1
        g.TextMatrix(1, 0) = "Portfolio Exp Return"
        g.TextMatrix(2, 0) = "Portfolio Variance"
        g.TextMatrix(2, 2) = "Portfolio Volatility"
		g.TextMatrix(3, 0) = "Target(Benchmark) Return"
		g.TextMatrix(4, 0) = "Sum of Weights"
		g.TextMatrix(4, 3) = "Covariance Matrix"
		g.Col = 1
        For i = 1 To 4
            g.Row = i
            g.CellBackColor = System.Drawing.Color.NavajoWhite
        Next i
		g.Col = 3
		g.Row = 2
        g.CellBackColor = System.Drawing.Color.NavajoWhite

		g.TextMatrix(5, 0) = "Name"
		g.TextMatrix(5, 1) = "Raw Weight"
		g.TextMatrix(5, 2) = "Expected Return"
		g.Row = 5
        For i = 0 To g.Cols - 1
            g.Col = i
            g.CellBackColor = System.Drawing.Color.Aqua
        Next i
		g = Nothing
		
		' howMany is the 1-based position of stock1 among eligible stocks, giving its row 5 +
		' howMany and its matrix column 2 + howMany.
		howMany = 1
		For Each stock1 In stocks.values
            If stock1.tradeAllowed And Not stock1.isIndex Then

				frmClient.grdSupport.TextMatrix(5, 2 + howMany) = stock1.secName
                frmClient.grdSupport.TextMatrix(5 + howMany, 0) = stock1.secName
                If totalValue > 0 Then
                    ' Weight is the share of total value, e.g. values 300 and 100 give 0.75 and
                    ' 0.25. With rf 0.02, beta 1.5 and eqPrem 0.05, the CAPM return 0.095 at
                    ' weight 0.75 adds 0.07125 to expRet.
                    stock1.weight = stock1.lastValue / totalValue
                    frmClient.grdSupport.TextMatrix(5 + howMany, 1) = FormatNumber(stock1.weight, 4)
                    If boolCAPM = True Then
                        expRet = expRet + stock1.weight * (rf + stock1.beta * eqPrem)
                    Else
                        expRet = expRet + stock1.weight * stock1.ER
                    End If
                    sumOfWeights = sumOfWeights + stock1.weight
                Else
                    ' When total value is not positive, every weight becomes 0, so no stock adds
                    ' to expected return or variance.
                    frmClient.grdSupport.TextMatrix(5 + howMany, 1) = "0"
                    stock1.weight = 0
                End If
                If boolCAPM = True Then
                    frmClient.grdSupport.TextMatrix(5 + howMany, 2) = FormatNumber(rf + stock1.beta * eqPrem, 4)
                Else
                    frmClient.grdSupport.TextMatrix(5 + howMany, 2) = FormatNumber(stock1.ER, 4)
                End If
                ' stockNumber12 is the position of stock12 among eligible stocks; the inner loop
                ' walks the same list with the same filter, so its positions line up with howMany.
                Dim stockNumber12 As Integer = 1
				For Each stock12 In stocks.values
                    If stock12.tradeAllowed And Not stock12.isIndex Then
                        'cell independent of stock1
                        var = var + stock1.weight * stock1.beta * stock12.weight * stock12.beta * marketVar
                        ' Stocks are matched by secName; the diagonal cell shows the stock's own
                        ' vol squared, or N/A when vol is not positive.
                        If stock12.secName = stock1.secName Then 'var=Cov(r1,r1)
                            If stock1.vol > 0 Then
                                frmClient.grdSupport.TextMatrix(5 + howMany, 2 + howMany) = FormatNumber(stock1.vol * stock1.vol, 4)
                            Else
                                writeNA(frmClient.grdSupport, (5 + howMany), (2 + howMany))
                            End If
                            stockNumber12 = stockNumber12 + 1
                        Else 'var=Cov(r1,r2)
                            ' Each off-diagonal covariance is written to both mirrored cells, and
                            ' since every pair is visited twice the same value is written again.
                            frmClient.grdSupport.TextMatrix(5 + howMany, 2 + stockNumber12) = FormatNumber(stock1.beta * stock12.beta * marketVar, 4)
                            frmClient.grdSupport.TextMatrix(5 + stockNumber12, 2 + howMany) = FormatNumber(stock1.beta * stock12.beta * marketVar, 4)
                            stockNumber12 = stockNumber12 + 1
                        End If
                    End If
                Next stock12
                'variance should be independent of which stock 12 is selected
                unSystRisk = stock1.vol * stock1.vol - stock1.beta * stock1.beta * marketVar
                If unSystRisk > 0 Then
                    var = var + stock1.weight * stock1.weight * unSystRisk
                Else
                    ' When the residual is not positive, var gets weight squared times beta
                    ' squared times marketVar instead. The diagonal cell is then overwritten with
                    ' twice beta squared times marketVar, e.g. 0.08 for beta 1 and marketVar 0.04.
                    unSystRisk = stock1.beta * stock1.beta * marketVar * 2
                    var = var + stock1.weight * stock1.weight * stock1.beta * stock1.beta * marketVar
                    frmClient.grdSupport.TextMatrix(5 + howMany, 2 + howMany) = FormatNumber(unSystRisk, 4)
                End If
                howMany = howMany + 1
            End If
		Next stock1
		
		With frmClient.grdSupport
			.TextMatrix(1, 1) = FormatNumber(expRet, 5)
			.TextMatrix(2, 1) = FormatNumber(var, 5)
			' The square root is taken only for positive variance; otherwise the volatility cell
			' shows N/A.
			If var > 0 Then
				.TextMatrix(2, 3) = FormatNumber(System.Math.Sqrt(var), 5)
			Else
				writeNA(frmClient.grdSupport, 2, 3)
			End If
			' The target row always shows the benchmark's ER, whatever boolCAPM is.
			.TextMatrix(3, 1) = FormatNumber(CType(stocks.item(myStockBenchMark), clsTraderStock).ER, 4)
			.TextMatrix(4, 1) = FormatNumber(sumOfWeights, 5)
			.Redraw = True
		End With
		
		frmClient.Cursor = System.Windows.Forms.Cursors.Arrow
	End Sub

	'back test test on historical data
    Public Sub backTest(ByVal stocks As clsGARRERIAHashList, ByVal myStockBenchMark As String, ByVal rf As Single)
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub

		Dim var As Single
		Dim expRet As Single
		Dim marketVar As Single
		Dim marketRet As Single
		Dim singInd As clsSingleIndex
		Dim stock1 As clsTraderStock
		Dim avgRet As Single
        Dim avgRetSS As Single
        Dim avgRetNoSS As Single
		Dim avgRetEqW As Single
		Dim varRet As Single
		Dim varRetSS As Single
        Dim varRetNoSS As Single
        Dim varRetEqW As Single
        Dim varRetMarket As Single
		Dim ret As Single
        Dim retSS As Single
        Dim retNoSS As Single
        Dim retEqW As Single
        Dim retPort As Single
        Dim howMany As Integer
		Dim j As Integer
		Dim numberOfStocksUsed As Single
        Dim totalValue As Single = 0
		
		'count stocks and compute total account value
        For Each stock1 In stocks.values
            stock1.setSecurityParameters(0)
            If stock1.tradeAllowed And Not stock1.isIndex Then
                numberOfStocksUsed = numberOfStocksUsed + 1
                ' weight holds the position value here, not a fraction; it is divided by
                ' totalValue when actual returns are summed, e.g. positions 600 and 400 give 0.6
                ' and 0.4.
                stock1.weight = stock1.getPositionValue
                totalValue = totalValue + stock1.weight
            End If
        Next stock1
		
		If numberOfStocksUsed = 0 Then
			traderMsgBox("No traded stocks to backtest", Drawing.Color.Orange)
			Exit Sub
		End If
		If myStockBenchMark = "" Then
			traderMsgBox("Unable to compute single index model; the stock benchmark has not been specified", Drawing.Color.Red)
			Exit Sub
		End If
		If Not stocks(myStockBenchMark) Then
			traderMsgBox("Unable to compute single index model; the stock benchmark is incorrectly specified", Drawing.Color.Red)
			Exit Sub
		End If
		
		' This call only requests the compressed price history and resets returnsCalculated so the
		' series are rebuilt from the new data; the user must run backTest again once it arrives.
		If Not historyMessageSent Then
            sendMessageToServer("compressed_pricehistory", "compressed_pricehistory", True)
			traderMsgBox("Please wait to receive the history of returns", Drawing.Color.Navy)
			returnsCalculated = False
            historyMessageSent = True
			Exit Sub
		End If
		
        ' Until the history has arrived there is nothing to work on, so the call ends without a
        ' message.
        If priceHistoryData Is Nothing Then
            'backtest was called before market history was received
            Exit Sub
        End If

		If Not returnsCalculated Then
			Dim ar As ArrayList
			pHistory = New clsGARRERIAHashList
			dateList = New ArrayList
			retHistory = New clsGARRERIAHashList
			' Find common dates of price history
            ar = New ArrayList
			priceHistoryData.getPriceHistory(pHistory, dateList, ar)
		
			Dim ph, ph2 As priceHistory
			Dim lastPrice As Single
			Dim newPr As Single
			Dim newTicker As String
			Dim i2 As Integer
            For Each stock1 In stocks.values
                ' Series are built for tradeAllowed stocks and also for the benchmark, even when
                ' it is an index, because the Benchmark row needs its returns.
                If stock1.tradeAllowed Or stock1.secName = myStockBenchMark Then
                    ph2 = New priceHistory
                    ph2.initialize()
                    ' The base date gets return 0 so every series has an entry for each date in
                    ' dateList.
                    ph2.addItem(dateList(0), CStr(0), CStr(0))
                    ' Price histories are keyed by the security's MMTicker, while return series
                    ' are keyed by secName.
                    newTicker = CType(securities.item(stock1.secName), clsTraderSecurity).MMTicker
                    ph = CType(pHistory.item(newTicker), priceHistory)
                    ph.createEndOfDayHistory()
                    lastPrice = ph.getNearestEndOfDayValue(dateList(0), 0)
                    For i2 = 1 To dateList.Count - 1
                        newPr = ph.getNearestEndOfDayValue(dateList(i2), i2)
                        ' Simple return from consecutive end-of-day prices, e.g. 50 then 55 gives
                        ' 55/50 - 1 = 0.1; a non-positive previous price gives 0 instead of
                        ' dividing by it.
                        If lastPrice > 0 Then
                            ph2.addItem(dateList(i2), CStr(newPr / lastPrice - 1), CStr(0))
                        Else
                            ph2.addItem(dateList(i2), CStr(0), CStr(0))
                        End If
                        ' The previous price advances every step, even when the return was forced
                        ' to 0.
                        lastPrice = newPr
                    Next
                    ph2.createEndOfDayHistory()
                    'returns history
                    retHistory.add(stock1.secName, ph2)
                End If
			Next stock1
			
			returnsCalculated = True
		End If
		
		' Fewer than five dates leave fewer than four return periods. The check runs after the
		' series are cached, so a later call reuses them.
		If dateList.Count < 5 Then
            traderMsgBox("Too few observations to calculate statistics; a minimum of 5 days is required", Drawing.Color.Orchid)
			Exit Sub
		End If
		
        'compute weights and diversify
		marketVar = CType(stocks.item(myStockBenchMark), clsTraderStock).vol
		marketVar = marketVar * marketVar
        singInd = New clsSingleIndex
        ' calcWeights gets the risk-free rate and benchmark variance; the return loop then reads
        ' optWeightSS and optWeightNoSS from each stock after this call.
        singInd.calcWeights(stocks, rf, marketVar, 0, False)

        frmClient.grdSupport.Clear()
        ' Rows 1-5 hold summary statistics per portfolio, row 6 the column headers, and one row
        ' per return period follows from row 7.
        frmClient.grdSupport.Rows = dateList.Count + 7
        frmClient.grdSupport.Cols = 1 + 5
        frmClient.grdSupport.FixedRows = 7
        frmClient.grdSupport.Row = 0
        For j = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = System.Drawing.Color.Yellow
        Next j
        frmClient.grdSupport.Row = 6
        For j = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = j
            frmClient.grdSupport.CellBackColor = System.Drawing.Color.Aqua
        Next j

        writeString(frmClient.grdSupport, 1, 0, "Actual")
        writeString(frmClient.grdSupport, 2, 0, "Weight* (SS)")
        writeString(frmClient.grdSupport, 3, 0, "Weight* (no SS)")
        writeString(frmClient.grdSupport, 4, 0, "Eq Weighted")
        writeString(frmClient.grdSupport, 5, 0, "Benchmark")

        writeString(frmClient.grdSupport, 0, 1, "Average Return")
        writeString(frmClient.grdSupport, 0, 2, "Volatility")
        writeString(frmClient.grdSupport, 0, 3, "Sharpe Ratio")
        howMany = 6
        writeString(frmClient.grdSupport, howMany, 0, "Date")
        writeString(frmClient.grdSupport, howMany, 1, "Actual")
        writeString(frmClient.grdSupport, howMany, 2, "Weight* (SS)")
        writeString(frmClient.grdSupport, howMany, 3, "Weight* (no SS)")
        writeString(frmClient.grdSupport, howMany, 4, "Eq Weighted")
        writeString(frmClient.grdSupport, howMany, 5, "Benchmark")
        ' howMany is incremented before each write, so the first date lands on row 7.
        howMany = 6

        'compute average
        For j = 1 To dateList.Count - 1
            retSS = 0 : retEqW = 0 : retNoSS = 0 : retPort = 0

            For Each stock1 In stocks.values
                ' If total position value is not positive every stock is skipped, so all four
                ' portfolio returns stay 0 for that date.
                If stock1.tradeAllowed And Not stock1.isIndex And totalValue > 0 Then
                    ret = CType(retHistory.item(stock1.secName), priceHistory).getNearestEndOfDayValue(dateList(j), j)
                    retPort = retPort + stock1.weight / totalValue * ret
                    retSS = retSS + stock1.optWeightSS * ret
                    retNoSS = retNoSS + stock1.optWeightNoSS * ret
                    ' Equal weighting gives each eligible stock 1/numberOfStocksUsed, e.g. 0.25
                    ' with four stocks.
                    retEqW = retEqW + 1.0 / numberOfStocksUsed * ret
                End If
            Next stock1

            avgRet = avgRet + retPort
            avgRetSS = avgRetSS + retSS
            avgRetNoSS = avgRetNoSS + retNoSS
            avgRetEqW = avgRetEqW + retEqW

            ' ret now holds the benchmark return, which is what the Benchmark column and the
            ' market sums use.
            ret = CType(retHistory.item(myStockBenchMark), priceHistory).getNearestEndOfDayValue(dateList(j), j)
            marketRet = marketRet + ret

            howMany = howMany + 1
            writeString(frmClient.grdSupport, howMany, 0, CStr(dateList(j)))
            writeString(frmClient.grdSupport, howMany, 1, FormatNumber(retPort, 5))
            writeString(frmClient.grdSupport, howMany, 2, FormatNumber(retSS, 5))
            writeString(frmClient.grdSupport, howMany, 3, FormatNumber(retNoSS, 5))
            writeString(frmClient.grdSupport, howMany, 4, FormatNumber(retEqW, 5))
            writeString(frmClient.grdSupport, howMany, 5, FormatNumber(ret, 5))

            ' Sums of squared returns give each variance later as mean of squares minus square of
            ' mean.
            varRetEqW = varRetEqW + retEqW ^ 2
            varRet = varRet + retPort ^ 2
            varRetSS = varRetSS + retSS ^ 2
            varRetNoSS = varRetNoSS + retNoSS ^ 2
            varRetMarket = varRetMarket + ret ^ 2
        Next

        ' Averages divide by dateList.Count - 1, the number of return periods.
        avgRet = avgRet / (dateList.Count - 1)
        avgRetSS = avgRetSS / (dateList.Count - 1)
        avgRetNoSS = avgRetNoSS / (dateList.Count - 1)
        avgRetEqW = avgRetEqW / (dateList.Count - 1)
        marketRet = marketRet / (dateList.Count - 1)

        ' Population variance, e.g. returns 0.01 and 0.03 have mean 0.02 and mean square 0.0005,
        ' so variance is 0.0005 - 0.0004 = 0.0001.
        varRet = varRet / (dateList.Count - 1) - avgRet * avgRet
        varRetSS = varRetSS / (dateList.Count - 1) - avgRetSS * avgRetSS
        varRetNoSS = varRetNoSS / (dateList.Count - 1) - avgRetNoSS * avgRetNoSS
        varRetEqW = varRetEqW / (dateList.Count - 1) - avgRetEqW * avgRetEqW
        varRetMarket = varRetMarket / (dateList.Count - 1) - marketRet * marketRet

        ' rf is divided by 360 before it is subtracted from the per-period average returns in each
        ' Sharpe ratio, e.g. 0.036 becomes 0.0001.
        rf = rf / 360

        writeString(frmClient.grdSupport, 1, 1, FormatNumber(avgRet, 5))
        writeString(frmClient.grdSupport, 2, 1, FormatNumber(avgRetSS, 5))
        writeString(frmClient.grdSupport, 3, 1, FormatNumber(avgRetNoSS, 5))
        writeString(frmClient.grdSupport, 4, 1, FormatNumber(avgRetEqW, 5))
        writeString(frmClient.grdSupport, 5, 1, FormatNumber(marketRet, 5))

        j = 1
        ' Volatility and Sharpe ratio are written only for positive variance. Zero, or a slightly
        ' negative result of the subtraction, shows N/A instead of dividing by zero or taking a
        ' negative square root. For example, avgRet 0.002, rf 0.0001 and variance 0.0001 give
        ' volatility 0.01 and Sharpe 0.19.
        If varRet > 0 Then
            writeString(frmClient.grdSupport, j, 2, FormatNumber(System.Math.Sqrt(varRet), 4))
            writeString(frmClient.grdSupport, j, 3, FormatNumber((avgRet - rf) / System.Math.Sqrt(varRet), 4))
        Else
            writeNA(frmClient.grdSupport, j, 2)
            writeNA(frmClient.grdSupport, j, 3)
        End If
        ' The same pattern follows for the SS, no-SS, equal-weighted and benchmark rows, with j
        ' stepping through rows 2 to 5.
        j = j + 1
        If varRetSS > 0 Then
            writeString(frmClient.grdSupport, j, 2, FormatNumber(System.Math.Sqrt(varRetSS), 4))
            writeString(frmClient.grdSupport, j, 3, FormatNumber((avgRetSS - rf) / System.Math.Sqrt(varRetSS), 4))
        Else
            writeNA(frmClient.grdSupport, j, 2)
            writeNA(frmClient.grdSupport, j, 3)
        End If
        j = j + 1
        If varRetNoSS > 0 Then
            writeString(frmClient.grdSupport, j, 2, FormatNumber(System.Math.Sqrt(varRetNoSS), 4))
            writeString(frmClient.grdSupport, j, 3, FormatNumber((avgRetNoSS - rf) / System.Math.Sqrt(varRetNoSS), 4))
        Else
            writeNA(frmClient.grdSupport, j, 2)
            writeNA(frmClient.grdSupport, j, 3)
        End If
        j = j + 1
        If varRetEqW > 0 Then
            writeString(frmClient.grdSupport, j, 2, FormatNumber(System.Math.Sqrt(varRetEqW), 4))
            writeString(frmClient.grdSupport, j, 3, FormatNumber((avgRetEqW - rf) / System.Math.Sqrt(varRetEqW), 4))
        Else
            writeNA(frmClient.grdSupport, j, 2)
            writeNA(frmClient.grdSupport, j, 3)
        End If
        j = j + 1
        If varRetMarket > 0 Then
            writeString(frmClient.grdSupport, j, 2, FormatNumber(System.Math.Sqrt(varRetMarket), 4))
            writeString(frmClient.grdSupport, j, 3, FormatNumber((marketRet - rf) / System.Math.Sqrt(varRetMarket), 4))
        Else
            writeNA(frmClient.grdSupport, j, 2)
            writeNA(frmClient.grdSupport, j, 3)
        End If

    End Sub

End Module
