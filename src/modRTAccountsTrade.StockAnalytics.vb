Option Strict Off
Option Explicit On

Partial Module modRTAccountsTrade
	
	''' <summary>
	''' Builds the single-index analytics table in frmClient.grdSupport for every stock in the list,
	''' measured against the benchmark stock named by myStockBenchMark, which must itself be in the
	''' list. A first pass totals position values and last values and counts the tradeable non-index
	''' stocks. clsSingleIndex.calcWeights is then run on the same list, and a second pass writes
	''' one row per stock from row 8 on. That pass also stores weight and rawWeight back onto each
	''' stock and accumulates beta and expected return, and a third pass, once every weight is set,
	''' sums single-index variance for five weighting schemes; they fill summary rows 1 to 6, with the benchmark itself as row 5. With
	''' boolCAPM set, expected returns are rf + beta*eqPrem instead of each stock's ER, and two
	''' extra columns show rf and eqPrem.
	''' </summary>
	Public Sub showStockAnalytics(ByVal stocks As clsGARRERIAHashList, ByVal myStockBenchMark As String, ByVal rf As Single, ByVal eqPrem As Single, ByVal boolCAPM As Boolean)
        '---------------------------------------------------------------------------------
        'this sub displays the single index model analytics for the
        'selection of stocks
        '---------------------------------------------------------------------------------
        Dim iR As Integer
        Dim iC As Integer

        Dim r As Single

        ' Holds the market-value-weighted portfolio variance while the loop runs; after the loop
        ' it is replaced by its square root, so from then on it is a volatility.
        Dim varWgtSquared As Single
        Dim bmVariance As Single
        Dim bmVol As Single

        Dim v As Single
        Dim ertemp As Single

        Dim fxTypeStock As clsTraderStock
        Dim fxTypeStockTMP As clsTraderStock

        ' Column indexes for the per-stock table. Without CAPM, expected return and volatility sit
        ' in columns 4 and 5. colRF and colEP share those indexes but are only written when
        ' boolCAPM is set, and in that case every other column moves right by two.
        Dim colER As Integer
        Dim colRF As Integer
        Dim colEP As Integer
        Dim colVol As Integer
        Dim colW As Integer
        Dim colRawW As Integer
        Dim colW_SS As Integer
        Dim colW_noSS As Integer
        Dim colSS As Integer
        Dim colM2 As Integer

        Dim singleIndex As clsSingleIndex
        Dim totalValue As Single
        Dim totalRawValue As Single
        ' The sumSqrd* accumulators follow the same pattern as varWgtSquared, one for each of the
        ' raw, optimal SS, optimal no-SS and equal-weight schemes: each sums a variance and is
        ' later replaced by its square root.
        Dim sumSqrdSiVol As Single
        Dim sumSqrdSiOptVolSS As Single
        Dim sumSqrdSiOptVolNoSS As Single
        Dim sumSqrdSiEqVol As Single
        ' Starts as a count of tradeable non-index stocks and is then turned into its reciprocal,
        ' the equal weight for each such stock.
        Dim stockCnt As Single

        Dim tER As Single
        Dim sumBetas As Single
        Dim sumBetasSS As Single
        Dim sumBetasNOSS As Single
        Dim sumBetasEQ As Single
        Dim sumBetasRaw As Single
        Dim sumExpReturns As Single
        Dim sumExpReturnsSS As Single
        Dim sumExpReturnsNOSS As Single
        Dim sumExpReturnsEQ As Single
        Dim sumExpReturnsRaw As Single
        Dim tStr(7) As String


        ' A missing or empty list leaves the grid untouched and shows no message.
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub

        colER = 4
        colVol = 5
        colW = 6
        colRawW = 7
        colW_SS = 8
        colW_noSS = 9
        colSS = 10
        colM2 = 11
        colRF = 4
        colEP = 5

        If boolCAPM Then
            colER = 6
            colVol = 7
            colW = 8
            colRawW = 9
            colW_SS = 10
            colW_noSS = 11
            colSS = 12
            colM2 = 13
        End If

        'determine total value of stocks
        totalValue = 0
        totalRawValue = 0
        stockCnt = 0
        ' The totals include every stock in the list, including index and non-tradeable entries,
        ' so the benchmark's own value is part of totalValue and totalRawValue.
        For	Each fxTypeStock In stocks.values
            fxTypeStock.setSecurityParameters(0)
            If (fxTypeStock.tradeAllowed And Not fxTypeStock.isIndex) Then
                stockCnt = stockCnt + 1
            End If
            totalValue = totalValue + fxTypeStock.getPositionValue
            totalRawValue = totalRawValue + fxTypeStock.lastValue
        Next fxTypeStock
        ' This guards the reciprocal against division by zero. With 4 eligible stocks each equal
        ' weight is 0.25; with none, stockCnt stays 1, but no stock then passes the eligibility
        ' tests that use it.
        If stockCnt = 0 Then stockCnt = 1
        stockCnt = 1 / stockCnt

        ' The benchmark checks run after the totalling pass, so setSecurityParameters has already
        ' been called on every stock even when the routine stops here. Both failures are reported
        ' in red and leave the grid as it was.
        If myStockBenchMark = "" Then
            traderMsgBox("Unable to compute single index model; the stock benchmark has not been specified", System.Drawing.Color.Red)
            Exit Sub
        End If

        If Not stocks.itemExists(myStockBenchMark) Then
            traderMsgBox("Unable to compute single index model; the stock benchmark is incorrectly specified", System.Drawing.Color.Red)
            Exit Sub
        End If

        'Set benchmark variance
        bmVol = CType(stocks.item(myStockBenchMark), clsTraderStock).vol
        ' Benchmark variance is the benchmark stock's vol squared; for example a vol of 0.15 gives
        ' 0.0225. It scales every beta-product term of the variance sums below.
        bmVariance = bmVol
        bmVariance = bmVariance * bmVariance
        ' tER is the benchmark's expected return, used for the benchmark row and in Jensen's
        ' alpha. Under CAPM it is eqPrem + rf, which is what rf + beta*eqPrem gives for beta 1.
        tER = CType(stocks.item(myStockBenchMark), clsTraderStock).ER
        If boolCAPM Then
            tER = eqPrem + rf
        End If

        singleIndex = New clsSingleIndex
        ' Called once, before any row is written; the stock loop below then reads each stock's
        ' optWeightSS and optWeightNoSS.
        singleIndex.calcWeights(stocks, rf, bmVariance, eqPrem, boolCAPM)

        frmClient.grdSupport.Clear()
        ' Rows 0 to 7 are fixed: row 0 holds the summary headers, rows 1 to 6 the summary schemes
        ' and row 7 the per-stock headers, so stock rows start at 8. The column count works out to
        ' 14 whether or not CAPM is used, because colM2 is at most 13.
        frmClient.grdSupport.Rows = stocks.Count + 8
        frmClient.grdSupport.Cols = System.Math.Max(colM2, 14)
        frmClient.grdSupport.FixedRows = 8
        ' Setting Row and then Col selects a single cell, so CellBackColor colours one cell per
        ' step; this loop colours the whole of row 0 yellow and the next colours row 7 aqua.
        frmClient.grdSupport.Row = 0

        'colour titles
        For iC = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = iC
            frmClient.grdSupport.CellBackColor = System.Drawing.Color.Yellow
        Next iC

        frmClient.grdSupport.Row = 7
        For iC = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = iC
            frmClient.grdSupport.CellBackColor = System.Drawing.Color.Aqua
        Next iC

        'title row
        iR = 7
        writeString(frmClient.grdSupport, iR, 0, "Name")
        writeString(frmClient.grdSupport, iR, 1, "Benchmark")
        writeString(frmClient.grdSupport, iR, 2, "Value")
        writeString(frmClient.grdSupport, iR, 3, "Beta")
        writeString(frmClient.grdSupport, iR, colER, "Exp Return")
        If boolCAPM Then
            writeString(frmClient.grdSupport, iR, colRF, "Risk Free Rate")
            writeString(frmClient.grdSupport, iR, colEP, "Equity Premium")
        End If
        writeString(frmClient.grdSupport, iR, colVol, "Volatility")
        writeString(frmClient.grdSupport, iR, colW, "Weight")
        writeString(frmClient.grdSupport, iR, colRawW, "Raw Weight")
        writeString(frmClient.grdSupport, iR, colW_SS, "Weight* (SS)")
        writeString(frmClient.grdSupport, iR, colW_noSS, "Weight* (no SS)")
        writeString(frmClient.grdSupport, iR, colSS, "Sharpe Ratio")
        writeString(frmClient.grdSupport, iR, colM2, "M Squared")

        ' All accumulators are reset here, before the per-stock loop that adds into them.
        sumBetas = 0
        sumExpReturns = 0
        varWgtSquared = 0
        sumBetasSS = 0
        sumExpReturnsSS = 0
        sumSqrdSiOptVolSS = 0
        sumBetasNOSS = 0
        sumExpReturnsNOSS = 0
        sumSqrdSiOptVolNoSS = 0
        sumBetasEQ = 0
        sumExpReturnsEQ = 0
        sumSqrdSiEqVol = 0
        sumBetasRaw = 0
        sumExpReturnsRaw = 0
        sumSqrdSiVol = 0

        ' iR starts at the header row 7, so the first stock is written to row 8, in the list's
        ' enumeration order.
        For Each fxTypeStock In stocks.values
            iR = iR + 1
            writeString(frmClient.grdSupport, iR, 0, fxTypeStock.secName)
            writeString(frmClient.grdSupport, iR, 1, myStockBenchMark)
            r = fxTypeStock.getPositionValue
            writeString(frmClient.grdSupport, iR, 2, FormatNumber(r, 2))
            ' The weight is the stock's share of total position value and is stored on the stock,
            ' because the variance loop below reads it for every pair. With a zero or negative
            ' total, every weight is forced to 0 and shown as N/A.
            If totalValue > 0 Then
                fxTypeStock.weight = r / totalValue
                writeString(frmClient.grdSupport, iR, colW, FormatNumber(fxTypeStock.weight, 4))
            Else
                writeNA(frmClient.grdSupport, iR, colW)
                fxTypeStock.weight = 0
            End If
            ' The raw weight uses lastValue and is only computed for tradeable stocks. A
            ' non-tradeable stock gets a blank cell while the total is positive, and its rawWeight
            ' is not assigned in this branch.
            If totalRawValue > 0 And fxTypeStock.tradeAllowed Then
                fxTypeStock.rawWeight = fxTypeStock.lastValue / totalRawValue
                writeString(frmClient.grdSupport, iR, colRawW, FormatNumber(fxTypeStock.rawWeight, 4))
            ElseIf totalRawValue <= 0 Then
                writeNA(frmClient.grdSupport, iR, colRawW)
                fxTypeStock.rawWeight = 0
            Else
                writeString(frmClient.grdSupport, iR, colRawW, " ")
            End If
            ' Stocks missing from the securities collection get no beta, volatility, return,
            ' Sharpe or M² cells and add nothing to the beta and return sums, but they still take
            ' part in the variance loop below.
            If Not securities.itemExists(fxTypeStock.secName) Then
                'do nothing
            Else
                'display data
                writeString(frmClient.grdSupport, iR, 3, FormatNumber(fxTypeStock.Beta, 4))
                writeString(frmClient.grdSupport, iR, colVol, FormatNumber(fxTypeStock.vol, 4))
                ' CAPM return example: rf 0.03, beta 1.2 and eqPrem 0.05 give 0.03 + 1.2*0.05 =
                ' 0.09.
                If boolCAPM Then
                    ertemp = rf + fxTypeStock.Beta * eqPrem
                Else
                    ertemp = fxTypeStock.ER
                End If
                writeString(frmClient.grdSupport, iR, colER, FormatNumber(ertemp, 4))
                If boolCAPM Then
                    writeString(frmClient.grdSupport, iR, colRF, FormatNumber(rf, 4))
                    writeString(frmClient.grdSupport, iR, colEP, FormatNumber(eqPrem, 4))
                End If
                ' Only tradeable non-index stocks contribute to the portfolio beta and return
                ' sums, so the benchmark row in the list never adds to them.
                If fxTypeStock.tradeAllowed And Not fxTypeStock.isIndex Then
                    writeString(frmClient.grdSupport, iR, colW_SS, FormatNumber(fxTypeStock.optWeightSS, 4))
                    writeString(frmClient.grdSupport, iR, colW_noSS, FormatNumber(fxTypeStock.optWeightNoSS, 4))
                    ' Sharpe ratio is excess return over the stock's own vol, for example (0.09 -
                    ' 0.03) / 0.2 = 0.3. A zero vol shows 0 rather than dividing.
                    v = ertemp - rf
                    If fxTypeStock.vol > 0 Then
                        v = v / fxTypeStock.vol
                    Else
                        v = 0
                    End If

                    writeString(frmClient.grdSupport, iR, colSS, FormatNumber(v, 4))
                    ' M² rescales the Sharpe ratio to the benchmark's vol and adds back rf; with
                    ' Sharpe 0.3, bmVol 0.15 and rf 0.03 it is 0.3*0.15 + 0.03 = 0.075.
                    v = ertemp - rf
                    If fxTypeStock.vol > 0 Then
                        v = (v * bmVol / fxTypeStock.vol + rf)
                    Else
                        v = 0
                    End If

                    writeString(frmClient.grdSupport, iR, colM2, FormatNumber(v, 4))
                    ' Portfolio beta and return are weight-weighted sums, one set per scheme; the
                    ' equal-weight scheme uses stockCnt, the reciprocal, as every stock's weight.
                    sumBetas = sumBetas + fxTypeStock.Beta * fxTypeStock.weight
                    sumBetasRaw = sumBetasRaw + fxTypeStock.Beta * fxTypeStock.rawWeight
                    sumBetasSS = sumBetasSS + fxTypeStock.Beta * fxTypeStock.optWeightSS
                    sumBetasNOSS = sumBetasNOSS + fxTypeStock.Beta * fxTypeStock.optWeightNoSS
                    sumBetasEQ = sumBetasEQ + fxTypeStock.Beta * stockCnt
                    sumExpReturns = sumExpReturns + ertemp * fxTypeStock.weight
                    sumExpReturnsRaw = sumExpReturnsRaw + ertemp * fxTypeStock.rawWeight
                    sumExpReturnsSS = sumExpReturnsSS + ertemp * fxTypeStock.optWeightSS
                    sumExpReturnsNOSS = sumExpReturnsNOSS + ertemp * fxTypeStock.optWeightNoSS
                    sumExpReturnsEQ = sumExpReturnsEQ + ertemp * stockCnt
                End If
            End If

        Next fxTypeStock

        For Each fxTypeStock In stocks.values
            'compute kf vol
            For Each fxTypeStockTMP In stocks.values
                ' This is the systematic part of single-index variance,
                ' w_i*w_j*beta_i*beta_j*benchmark variance, summed over every ordered pair,
                ' including each stock with itself. The inner loop makes the pass quadratic in the
                ' number of stocks.
                varWgtSquared = varWgtSquared + fxTypeStock.weight * fxTypeStockTMP.weight * fxTypeStock.Beta * fxTypeStockTMP.Beta * bmVariance
                sumSqrdSiVol = sumSqrdSiVol + fxTypeStock.rawWeight * fxTypeStockTMP.rawWeight * fxTypeStock.Beta * fxTypeStockTMP.Beta * bmVariance
                sumSqrdSiOptVolSS = sumSqrdSiOptVolSS + fxTypeStock.optWeightSS * fxTypeStockTMP.optWeightSS * fxTypeStock.Beta * fxTypeStockTMP.Beta * bmVariance
                sumSqrdSiOptVolNoSS = sumSqrdSiOptVolNoSS + fxTypeStock.optWeightNoSS * fxTypeStockTMP.optWeightNoSS * fxTypeStock.Beta * fxTypeStockTMP.Beta * bmVariance
                ' The equal-weight sum only takes pairs in which both stocks are tradeable and not
                ' an index, which matches the count behind stockCnt.
                If fxTypeStock.tradeAllowed And Not fxTypeStock.isIndex And fxTypeStockTMP.tradeAllowed And Not fxTypeStockTMP.isIndex Then
                    sumSqrdSiEqVol = sumSqrdSiEqVol + fxTypeStock.Beta * fxTypeStockTMP.Beta * stockCnt * stockCnt * bmVariance
                End If
            Next fxTypeStockTMP

            ' Residual variance is the stock's total variance minus its market part; for example
            ' vol 0.25, beta 1.2 and benchmark variance 0.0225 give 0.0625 - 0.0324 = 0.0301. Only
            ' a positive residual is added, each time weighted by the square of the scheme's
            ' weight.
            r = fxTypeStock.vol * fxTypeStock.vol - fxTypeStock.Beta * fxTypeStock.Beta * bmVariance
            If r > 0 Then
                varWgtSquared = varWgtSquared + fxTypeStock.weight * fxTypeStock.weight * r
                sumSqrdSiVol = sumSqrdSiVol + fxTypeStock.rawWeight * fxTypeStock.rawWeight * r
                sumSqrdSiOptVolSS = sumSqrdSiOptVolSS + fxTypeStock.optWeightSS * fxTypeStock.optWeightSS * r
                sumSqrdSiOptVolNoSS = sumSqrdSiOptVolNoSS + fxTypeStock.optWeightNoSS * fxTypeStock.optWeightNoSS * r
                If fxTypeStock.tradeAllowed And Not fxTypeStock.isIndex Then
                    sumSqrdSiEqVol = sumSqrdSiEqVol + stockCnt * stockCnt * r
                End If
            End If

        Next fxTypeStock

        ' Each variance becomes a volatility here. A non-positive sum gives 0, which the Sharpe
        ' and M² blocks below then show as N/A.
        If varWgtSquared > 0 Then
            varWgtSquared = System.Math.Sqrt(varWgtSquared)
        Else
            varWgtSquared = 0
        End If
        If sumSqrdSiVol > 0 Then
            sumSqrdSiVol = System.Math.Sqrt(sumSqrdSiVol)
        Else
            sumSqrdSiVol = 0
        End If
        If sumSqrdSiOptVolSS > 0 Then
            sumSqrdSiOptVolSS = System.Math.Sqrt(sumSqrdSiOptVolSS)
        Else
            sumSqrdSiOptVolSS = 0
        End If
        If sumSqrdSiOptVolNoSS > 0 Then
            sumSqrdSiOptVolNoSS = System.Math.Sqrt(sumSqrdSiOptVolNoSS)
        Else
            sumSqrdSiOptVolNoSS = 0
        End If
        If sumSqrdSiEqVol > 0 Then
            sumSqrdSiEqVol = System.Math.Sqrt(sumSqrdSiEqVol)
        Else
            sumSqrdSiEqVol = 0
        End If

        ' Summary rows are: 1 the actual position by market value, 2 and 3 the two optimal
        ' weightings, 4 equal weights, 5 the benchmark and 6 the position by raw weights.
        writeString(frmClient.grdSupport, 1, 0, "Overall Position")
        writeString(frmClient.grdSupport, 2, 0, "Weight* (SS)")
        writeString(frmClient.grdSupport, 3, 0, "Weight* (no SS)")
        writeString(frmClient.grdSupport, 4, 0, "Eq Weighted")
        writeString(frmClient.grdSupport, 5, 0, "Benchmark")
        writeString(frmClient.grdSupport, 6, 0, "Position (Raw)")

        ' The summary columns differ from the per-stock ones: 2 value, 3 beta, 4 expected return,
        ' 5 volatility, 6 Sharpe, 7 Treynor, 8 Jensen, 9 M², and 10 and 11 for VaR.
        writeString(frmClient.grdSupport, 0, 2, "Value")
        writeString(frmClient.grdSupport, 0, 3, "Beta")
        writeString(frmClient.grdSupport, 0, 5, "Volatility")
        writeString(frmClient.grdSupport, 0, 4, "Exp Return")
        writeString(frmClient.grdSupport, 0, 6, "Sharpe")
        writeString(frmClient.grdSupport, 0, 7, "Treynor")
        writeString(frmClient.grdSupport, 0, 8, "Jensen")
        writeString(frmClient.grdSupport, 0, 9, "M2")

        ' Only the overall row gets a value; the other schemes leave column 2 empty.
        writeString(frmClient.grdSupport, 1, 2, FormatNumber(totalValue, 2))
        writeString(frmClient.grdSupport, 1, 3, FormatNumber(sumBetas, 4))
        writeString(frmClient.grdSupport, 1, 5, FormatNumber(varWgtSquared, 4))
        writeString(frmClient.grdSupport, 1, 4, FormatNumber(sumExpReturns, 4))

        writeString(frmClient.grdSupport, 2, 3, FormatNumber(sumBetasSS, 4))
        writeString(frmClient.grdSupport, 2, 5, FormatNumber(sumSqrdSiOptVolSS, 4))
        writeString(frmClient.grdSupport, 2, 4, FormatNumber(sumExpReturnsSS, 4))

        writeString(frmClient.grdSupport, 3, 3, FormatNumber(sumBetasNOSS, 4))
        writeString(frmClient.grdSupport, 3, 5, FormatNumber(sumSqrdSiOptVolNoSS, 4))
        writeString(frmClient.grdSupport, 3, 4, FormatNumber(sumExpReturnsNOSS, 4))

        writeString(frmClient.grdSupport, 4, 3, FormatNumber(sumBetasEQ, 4))
        writeString(frmClient.grdSupport, 4, 5, FormatNumber(sumSqrdSiEqVol, 4))
        writeString(frmClient.grdSupport, 4, 4, FormatNumber(sumExpReturnsEQ, 4))

        ' The benchmark row is fixed at beta 1 with the benchmark's own vol and tER.
        writeString(frmClient.grdSupport, 5, 3, FormatNumber(1, 4))
        writeString(frmClient.grdSupport, 5, 5, FormatNumber(System.Math.Sqrt(bmVariance), 4))
        writeString(frmClient.grdSupport, 5, 4, FormatNumber(tER, 4))

        writeString(frmClient.grdSupport, 6, 3, FormatNumber(sumBetasRaw, 4))
        writeString(frmClient.grdSupport, 6, 5, FormatNumber(sumSqrdSiVol, 4))
        writeString(frmClient.grdSupport, 6, 4, FormatNumber(sumExpReturnsRaw, 4))

        ' With a positive total value, VaR is shown in money; otherwise it is shown per unit of
        ' value.
        If totalValue > 0 Then
            writeString(frmClient.grdSupport, 0, 10, "95% VaR")
            writeString(frmClient.grdSupport, 0, 11, "99% VaR")
            ' VaR is value * z * vol / sqrt(250), using z of 1.65 for 95% and 2.33 for 99%. For
            ' example 1,000,000 * 1.65 * 0.2 / 15.811 gives about 20,871.
            writeString(frmClient.grdSupport, 1, 10, FormatNumber(totalValue * 1.65 * varWgtSquared / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 1, 11, FormatNumber(totalValue * 2.33 * varWgtSquared / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 2, 10, FormatNumber(totalValue * 1.65 * sumSqrdSiOptVolSS / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 2, 11, FormatNumber(totalValue * 2.33 * sumSqrdSiOptVolSS / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 3, 10, FormatNumber(totalValue * 1.65 * sumSqrdSiOptVolNoSS / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 3, 11, FormatNumber(totalValue * 2.33 * sumSqrdSiOptVolNoSS / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 4, 10, FormatNumber(totalValue * 1.65 * sumSqrdSiEqVol / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 4, 11, FormatNumber(totalValue * 2.33 * sumSqrdSiEqVol / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 5, 10, FormatNumber(totalValue * 1.65 * Math.Sqrt(bmVariance) / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 5, 11, FormatNumber(totalValue * 2.33 * Math.Sqrt(bmVariance) / Math.Sqrt(250), 2))
            ' The raw row is scaled by totalRawValue rather than totalValue, matching the
            ' lastValue-based weights behind sumSqrdSiVol.
            writeString(frmClient.grdSupport, 6, 10, FormatNumber(totalRawValue * 1.65 * sumSqrdSiVol / Math.Sqrt(250), 2))
            writeString(frmClient.grdSupport, 6, 11, FormatNumber(totalRawValue * 2.33 * sumSqrdSiVol / Math.Sqrt(250), 2))

        Else
            ' Row 1 is fixed at zero here, because every market-value weight was set to 0 above.
            writeString(frmClient.grdSupport, 0, 10, "95% VaR Per $")
            writeString(frmClient.grdSupport, 0, 11, "99% VaR Per $")
            writeString(frmClient.grdSupport, 1, 10, "0.0000")
            writeString(frmClient.grdSupport, 1, 11, "0.0000")
            writeString(frmClient.grdSupport, 2, 10, FormatNumber(1.65 * sumSqrdSiOptVolSS / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 2, 11, FormatNumber(2.33 * sumSqrdSiOptVolSS / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 3, 10, FormatNumber(1.65 * sumSqrdSiOptVolNoSS / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 3, 11, FormatNumber(2.33 * sumSqrdSiOptVolNoSS / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 4, 10, FormatNumber(1.65 * sumSqrdSiEqVol / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 4, 11, FormatNumber(2.33 * sumSqrdSiEqVol / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 5, 10, FormatNumber(1.65 * Math.Sqrt(bmVariance) / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 5, 11, FormatNumber(2.33 * Math.Sqrt(bmVariance) / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 6, 10, FormatNumber(1.65 * sumSqrdSiVol / Math.Sqrt(250), 4))
            writeString(frmClient.grdSupport, 6, 11, FormatNumber(2.33 * sumSqrdSiVol / Math.Sqrt(250), 4))
        End If

        ' Portfolio Sharpe ratio is (scheme return - rf) / scheme volatility, with N/A whenever
        ' the volatility came out as 0.
        If varWgtSquared > 0 Then
            writeString(frmClient.grdSupport, 1, 6, FormatNumber((sumExpReturns - rf) / varWgtSquared, 4))
        Else
            writeString(frmClient.grdSupport, 1, 6, "N/A")
        End If
        If sumSqrdSiOptVolSS > 0 Then
            writeString(frmClient.grdSupport, 2, 6, FormatNumber((sumExpReturnsSS - rf) / sumSqrdSiOptVolSS, 4))
        Else
            writeString(frmClient.grdSupport, 2, 6, "N/A")
        End If
        If sumSqrdSiOptVolNoSS > 0 Then
            writeString(frmClient.grdSupport, 3, 6, FormatNumber((sumExpReturnsNOSS - rf) / sumSqrdSiOptVolNoSS, 4))
        Else
            writeString(frmClient.grdSupport, 3, 6, "N/A")
        End If
        If sumSqrdSiEqVol > 0 Then
            writeString(frmClient.grdSupport, 4, 6, FormatNumber((sumExpReturnsEQ - rf) / sumSqrdSiEqVol, 4))
        Else
            writeString(frmClient.grdSupport, 4, 6, "N/A")
        End If
        ' The benchmark's Sharpe ratio uses its own vol, the square root of bmVariance, and tER.
        If bmVariance > 0 Then
            writeString(frmClient.grdSupport, 5, 6, FormatNumber((tER - rf) / Math.Sqrt(bmVariance), 4))
        Else
            writeString(frmClient.grdSupport, 5, 6, "N/A")
        End If
        If sumSqrdSiVol > 0 Then
            writeString(frmClient.grdSupport, 6, 6, FormatNumber((sumExpReturnsRaw - rf) / sumSqrdSiVol, 4))
        Else
            writeString(frmClient.grdSupport, 6, 6, "N/A")
        End If



        ' Treynor ratio is excess return over beta and is only computed for a positive beta; a
        ' zero or negative beta shows N/A.
        If sumBetas > 0 Then
            writeString(frmClient.grdSupport, 1, 7, FormatNumber((sumExpReturns - rf) / sumBetas, 4))
        Else
            writeString(frmClient.grdSupport, 1, 7, "N/A")
        End If
        If sumBetasSS > 0 Then
            writeString(frmClient.grdSupport, 2, 7, FormatNumber((sumExpReturnsSS - rf) / sumBetasSS, 4))
        Else
            writeString(frmClient.grdSupport, 2, 7, "N/A")
        End If
        If sumBetasNOSS > 0 Then
            writeString(frmClient.grdSupport, 3, 7, FormatNumber((sumExpReturnsNOSS - rf) / sumBetasNOSS, 4))
        Else
            writeString(frmClient.grdSupport, 3, 7, "N/A")
        End If
        If sumBetasEQ > 0 Then
            writeString(frmClient.grdSupport, 4, 7, FormatNumber((sumExpReturnsEQ - rf) / sumBetasEQ, 4))
        Else
            writeString(frmClient.grdSupport, 4, 7, "N/A")
        End If
        ' The benchmark's beta is 1 by definition, so its Treynor ratio is simply tER - rf.
        writeString(frmClient.grdSupport, 5, 7, FormatNumber((tER - rf) / 1, 4))
        If sumBetasRaw > 0 Then
            writeString(frmClient.grdSupport, 6, 7, FormatNumber((sumExpReturnsRaw - rf) / sumBetasRaw, 4))
        Else
            writeString(frmClient.grdSupport, 6, 7, "N/A")
        End If

        '---------------------------------------------------------------------
        'Compute Jensen's alpha
        '---------------------------------------------------------------------

        writeString(frmClient.grdSupport, 1, 8, FormatNumber((sumExpReturns - (rf + sumBetas * (tER - rf))), 4))
        ' Jensen's alpha is scheme return minus rf + beta*(tER - rf). For example return 0.08, rf
        ' 0.03, beta 1.1 and tER 0.07 give 0.08 - 0.074 = 0.006.
        writeString(frmClient.grdSupport, 2, 8, FormatNumber((sumExpReturnsSS - (rf + sumBetasSS * (tER - rf))), 4))
        writeString(frmClient.grdSupport, 3, 8, FormatNumber((sumExpReturnsNOSS - (rf + sumBetasNOSS * (tER - rf))), 4))
        writeString(frmClient.grdSupport, 4, 8, FormatNumber((sumExpReturnsEQ - (rf + sumBetasEQ * (tER - rf))), 4))
        ' For the benchmark this reduces to tER - tER, so the cell always shows 0.
        writeString(frmClient.grdSupport, 5, 8, FormatNumber((tER - (rf + 1 * (tER - rf))), 4))
        writeString(frmClient.grdSupport, 6, 8, FormatNumber((sumExpReturnsRaw - (rf + sumBetasRaw * (tER - rf))), 4))

        '-------------------------------------------------------------------------
        'write M2
        '-------------------------------------------------------------------------
        bmVol = CType(stocks.item(myStockBenchMark), clsTraderStock).vol
        ' bmVol is read again from the benchmark stock. M² is bmVol / scheme volatility * (scheme
        ' return - rf) + rf, and needs both volatilities to be positive.
        If varWgtSquared > 0 AndAlso bmVol > 0 Then
            v = bmVol / varWgtSquared * (sumExpReturns - rf) + rf
            writeString(frmClient.grdSupport, 1, 9, FormatNumber(v, 4))
        Else
            writeString(frmClient.grdSupport, 1, 9, "N/A")
        End If
        If sumSqrdSiOptVolSS > 0 AndAlso bmVol > 0 Then
            v = bmVol / sumSqrdSiOptVolSS * (sumExpReturnsSS - rf) + rf
            writeString(frmClient.grdSupport, 2, 9, FormatNumber(v, 4))
        Else
            writeString(frmClient.grdSupport, 2, 9, "N/A")
        End If
        If sumSqrdSiOptVolNoSS > 0 AndAlso bmVol > 0 Then
            v = bmVol / sumSqrdSiOptVolNoSS * (sumExpReturnsNOSS - rf) + rf
            writeString(frmClient.grdSupport, 3, 9, FormatNumber(v, 4))
        Else
            writeString(frmClient.grdSupport, 3, 9, "N/A")
        End If
        If sumSqrdSiEqVol > 0 AndAlso bmVol > 0 Then
            v = bmVol / sumSqrdSiEqVol * (sumExpReturnsEQ - rf) + rf
            writeString(frmClient.grdSupport, 4, 9, FormatNumber(v, 4))
        Else
            writeString(frmClient.grdSupport, 4, 9, "N/A")
        End If
        If bmVol > 0 Then
            ' For the benchmark the ratio bmVol/bmVol is 1, so its M² equals tER.
            v = bmVol / bmVol * (tER - rf) + rf
            writeString(frmClient.grdSupport, 5, 9, FormatNumber(v, 4))
        Else
            writeString(frmClient.grdSupport, 5, 9, "N/A")
        End If
        If sumSqrdSiVol > 0 AndAlso bmVol > 0 Then
            v = bmVol / sumSqrdSiVol * (sumExpReturnsRaw - rf) + rf
            writeString(frmClient.grdSupport, 6, 9, FormatNumber(v, 4))
        Else
            writeString(frmClient.grdSupport, 6, 9, "N/A")
        End If

    End Sub
End Module
