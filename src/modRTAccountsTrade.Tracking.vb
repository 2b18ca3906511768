Option Strict Off
Option Explicit On

Partial Module modRTAccountsTrade

    Public Sub showTracking(ByVal stocks As clsGARRERIAHashList, ByVal myStockBenchMark As String, ByVal rf As Single)

        ' Static, so the colour persists between calls. Each message flips it between SlateBlue
        ' and SeaGreen, so a repeated message looks different from the previous one.
        Static mMsgColor As Color

        Dim myStock As clsTraderStock
        Dim myBv As Single
        Dim nrow As Integer
        Dim totalValue As Single, totalWeight As Single
        Dim secondStock As clsTraderStock
        Dim ER As Single, x As Single, y As Single
        Dim beta As Single
        Dim weight1 As Single, weight2 As Single
        Dim cov As Single
        Dim qty As Single, price As Single, temp As Single

        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub

        ' Also static, so the how-to hint below is shown at most twice for the life of the program
        ' and then suppressed.
        Static trackingMessageCount As Integer = 0

        ' The guidance runs only when the user has not ticked to use their own parameters, and it
        ' never stops the grid from being drawn.
        If Not frmSupportParam.chkUseMyParam.Checked Then
            If Not frmSupportParam.Visible Then frmClient.showParameterWindow("")
            If frmSupportParam.WindowState = FormWindowState.Minimized Then frmSupportParam.WindowState = FormWindowState.Normal
            If Not frmSupportParam.boolTrackingParamRetrieved Then
                If mMsgColor = Color.SlateBlue Then
                    mMsgColor = Color.SeaGreen
                Else
                    mMsgColor = Color.SlateBlue
                End If
                traderMsgBox("Tracking requires setting the portfolio weights in the Parameters window and then using these values.  Your parameters are being retrieved", mMsgColor)
                ' Asks the server for the stored parameters and clears txtValue.Tag. The target
                ' weights used below are whatever the stocks already hold at this call.
                sendMessageToServer("sndpar", "sndpar", True)
                frmSupportParam.txtValue.Tag = ""
            ElseIf trackingMessageCount < 2 Then
                If mMsgColor = Color.SlateBlue Then
                    mMsgColor = Color.SeaGreen
                Else
                    mMsgColor = Color.SlateBlue
                End If
                traderMsgBox("Tracking requires setting the portfolio weights in the Parameters window and then using these parameters. To enter a target weight, select the stock, select 'CAPM/Index Model', select 'TargetWeight' enter the value, submit value", mMsgColor)
                trackingMessageCount = trackingMessageCount + 1
            End If
        End If

        totalValue = 0
        totalWeight = 0

        ' totalValue adds the lastValue of every stock, index and untradeable ones included, so
        ' the raw weights of the tradeable rows can sum to less than 1.
        For Each myStock In stocks.values
            myStock.setSecurityParameters(0)
            If myStock.tradeAllowed And Not myStock.isIndex Then
                totalWeight = totalWeight + 1
            End If
            totalValue = totalValue + myStock.lastValue
        Next
        ' With no tradeable stocks the count is forced to 1, so the reciprocal below never divides
        ' by zero. totalWeight ends as 1/n, e.g. 4 stocks give 0.25.
        If totalWeight = 0 Then
            totalWeight = 1
        End If
        totalWeight = 1 / totalWeight

        For Each myStock In stocks.values
            If myStock.tradeAllowed And Not myStock.isIndex Then
                If totalValue > 0 Then
                    myStock.weight = myStock.lastValue / totalValue
                Else
                    myStock.weight = 0
                End If
            End If
        Next


        ' Assumes the benchmark name is a key in stocks. myBv becomes the benchmark variance, so a
        ' volatility of 0.2 gives 0.04.
        myBv = CType(stocks.item(myStockBenchMark), clsTraderStock).vol
        myBv = myBv * myBv
        ER = CType(stocks.item(myStockBenchMark), clsTraderStock).ER

        frmClient.grdSupport.Clear()
        ' Four fixed rows (summary header, actual row, target row, column header), plus one row
        ' per stock and two spare. Only tradeable non-index stocks get a row, so the remaining
        ' rows stay blank.
        frmClient.grdSupport.Rows = stocks.Count + 6
        frmClient.grdSupport.Cols = 12
        frmClient.grdSupport.FixedRows = 4
        frmClient.grdSupport.Row = 0

        For nrow = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = nrow
            frmClient.grdSupport.CellBackColor = System.Drawing.Color.Yellow
        Next nrow
        frmClient.grdSupport.Row = 3
        For nrow = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = nrow
            frmClient.grdSupport.CellBackColor = System.Drawing.Color.Aqua
        Next nrow
        nrow = 3
        frmClient.grdSupport.TextMatrix(nrow, 0) = "Name"
        frmClient.grdSupport.TextMatrix(nrow, 1) = "Position"
        frmClient.grdSupport.TextMatrix(nrow, 2) = "Last"
        frmClient.grdSupport.TextMatrix(nrow, 3) = "Beta"
        frmClient.grdSupport.TextMatrix(nrow, 4) = "Volatility"
        frmClient.grdSupport.TextMatrix(nrow, 5) = "Exp Return"
        frmClient.grdSupport.TextMatrix(nrow, 6) = "Raw Weight"
        frmClient.grdSupport.TextMatrix(nrow, 7) = "Target Weight"
        frmClient.grdSupport.TextMatrix(nrow, 8) = "Implied Trade"


        beta = 0
        weight1 = 0
        cov = 0
        x = 0
        weight2 = 0
        y = 0
        nrow = 3
        ' A single pass fills each stock row and accumulates the portfolio sums: beta and weight1
        ' from actual weights, x and weight2 from target weights, and cov and y as the matching
        ' variances.
        For Each myStock In stocks.values
            If myStock.tradeAllowed And Not myStock.isIndex Then
                nrow = nrow + 1
                frmClient.grdSupport.TextMatrix(nrow, 0) = myStock.secName
                qty = myStock.getQty
                frmClient.grdSupport.TextMatrix(nrow, 1) = FormatNumber(qty, 0)
                price = myStock.getPrice(13)
                frmClient.grdSupport.TextMatrix(nrow, 2) = showLast(FormatNumber(price, 2))
                ' Without a positive total value the weight is set to 0, which also removes the
                ' stock from the variance sums below.
                If totalValue > 0 Then
                    temp = myStock.lastValue
                    myStock.weight = temp / totalValue
                    frmClient.grdSupport.TextMatrix(nrow, 6) = FormatNumber(myStock.weight, 5)
                    If price > 0 Then
                        ' Shares needed to reach the target less shares held. A target of 0.25 of
                        ' 10000 at price 50 is 50 shares; holding 30 gives +20, a buy, and a
                        ' negative result is a sale.
                        temp = myStock.targetWeight * totalValue / price
                        temp = temp - qty
                        frmClient.grdSupport.TextMatrix(nrow, 8) = FormatNumber(temp, 4)
                    Else
                        frmClient.grdSupport.TextMatrix(nrow, 8) = ""
                    End If

                Else
                    writeNA(frmClient.grdSupport, nrow, 6)
                    myStock.weight = 0
                    frmClient.grdSupport.TextMatrix(nrow, 8) = ""
                End If
                ' Beta, volatility, return and target weight are shown and summed only when
                ' securities.item for the name is true, but the variance terms below are added
                ' either way.
                If securities(myStock.secName) Then

                    frmClient.grdSupport.TextMatrix(nrow, 3) = FormatNumber(myStock.beta, 4)
                    frmClient.grdSupport.TextMatrix(nrow, 4) = FormatNumber(myStock.vol, 4)
                    frmClient.grdSupport.TextMatrix(nrow, 5) = FormatNumber(myStock.ER, 4)

                    If myStock.tradeAllowed And Not myStock.isIndex Then
                        frmClient.grdSupport.TextMatrix(nrow, 7) = FormatNumber(myStock.targetWeight, 5)
                        beta = beta + myStock.beta * myStock.weight
                        weight1 = weight1 + myStock.ER * myStock.weight
                        x = x + myStock.beta * myStock.targetWeight
                        weight2 = weight2 + myStock.ER * myStock.targetWeight
                    End If
                End If
                ' Systematic part of the variance, the sum of wi·wj·βi·βj·σm² over every pair. The
                ' inner loop walks all stocks, not only tradeable ones, using whatever weight and
                ' targetWeight they carry.
                For Each secondStock In stocks.values
                    cov = cov + myStock.weight * secondStock.weight * myStock.beta * secondStock.beta * myBv
                    y = y + myStock.targetWeight * secondStock.targetWeight * myStock.beta * secondStock.beta * myBv
                Next secondStock
                'add the effect of specific risk of the stock
                temp = myStock.vol * myStock.vol - myStock.beta * myStock.beta * myBv
                ' Specific variance is total variance minus βi²σm². Vol 0.3, beta 1.2 and σm² 0.04
                ' give 0.09 − 0.0576 = 0.0324, and a non-positive result is skipped.
                If temp > 0 Then
                    cov = cov + myStock.weight * myStock.weight * temp
                    y = y + myStock.targetWeight * myStock.targetWeight * temp
                End If
            End If
        Next myStock
        ' Square roots turn the variances into volatilities. A zero or negative sum becomes 0,
        ' which makes the Sharpe and M2 cells show NA.
        If cov > 0 Then
            cov = CSng(Math.Sqrt(cov))
        Else
            cov = 0
        End If
        If y > 0 Then
            y = CSng(Math.Sqrt(y))
        Else
            y = 0
        End If

        frmClient.grdSupport.TextMatrix(1, 0) = "Position (Raw)"
        frmClient.grdSupport.TextMatrix(2, 0) = "Target Position"
        frmClient.grdSupport.TextMatrix(0, 2) = "Value"
        frmClient.grdSupport.TextMatrix(0, 3) = "Beta"
        frmClient.grdSupport.TextMatrix(0, 4) = "Volatility"
        frmClient.grdSupport.TextMatrix(0, 5) = "Exp Return"
        frmClient.grdSupport.TextMatrix(0, 6) = "Sharpe"
        frmClient.grdSupport.TextMatrix(0, 7) = "Treynor"
        frmClient.grdSupport.TextMatrix(0, 8) = "Jensen"
        frmClient.grdSupport.TextMatrix(0, 9) = "M2"

        frmClient.grdSupport.TextMatrix(1, 2) = FormatNumber(totalValue, 2)
        frmClient.grdSupport.TextMatrix(1, 3) = FormatNumber(beta, 4)
        frmClient.grdSupport.TextMatrix(1, 4) = FormatNumber(cov, 4)
        frmClient.grdSupport.TextMatrix(1, 5) = FormatNumber(weight1, 4)
        frmClient.grdSupport.TextMatrix(2, 3) = FormatNumber(x, 4)
        frmClient.grdSupport.TextMatrix(2, 4) = FormatNumber(y, 4)
        frmClient.grdSupport.TextMatrix(2, 5) = FormatNumber(weight2, 4)

        If totalValue > 0 Then
            frmClient.grdSupport.TextMatrix(0, 10) = "95% VaR"
            frmClient.grdSupport.TextMatrix(0, 11) = "99% VaR"
            ' Daily VaR: 1.65 and 2.33 are the one-tailed normal quantiles for 95% and 99%, and
            ' dividing by √250 scales an annual volatility to one trading day. A value of 10000 at
            ' volatility 0.2 gives 10000·1.65·0.2/15.81 ≈ 20.87.
            frmClient.grdSupport.TextMatrix(1, 10) = FormatNumber(totalValue * 1.65 * cov / Math.Sqrt(250), 2)
            frmClient.grdSupport.TextMatrix(1, 11) = FormatNumber(totalValue * 2.33 * cov / Math.Sqrt(250), 2)
            frmClient.grdSupport.TextMatrix(2, 10) = FormatNumber(totalValue * 1.65 * y / Math.Sqrt(250), 2)
            frmClient.grdSupport.TextMatrix(2, 11) = FormatNumber(totalValue * 2.33 * y / Math.Sqrt(250), 2)
        Else
            ' With no value held, the actual row is zero and the target row is given per unit of
            ' value instead.
            frmClient.grdSupport.TextMatrix(0, 10) = "95% VaR Per $"
            frmClient.grdSupport.TextMatrix(0, 11) = "99% VaR Per $"
            frmClient.grdSupport.TextMatrix(1, 10) = "0.0000"
            frmClient.grdSupport.TextMatrix(1, 11) = "0.0000"
            frmClient.grdSupport.TextMatrix(2, 10) = FormatNumber(1.65 * y / Math.Sqrt(250), 4)
            frmClient.grdSupport.TextMatrix(2, 11) = FormatNumber(2.33 * y / Math.Sqrt(250), 4)
        End If
        If cov > 0 Then
            ' Sharpe divides the excess return over rf by volatility, and Treynor below divides it
            ' by beta. Each shows NA when its divisor is not positive.
            frmClient.grdSupport.TextMatrix(1, 6) = FormatNumber((weight1 - rf) / cov, 4)
        Else
            writeNA(frmClient.grdSupport, 1, 6)
        End If
        If y > 0 Then
            frmClient.grdSupport.TextMatrix(2, 6) = FormatNumber((weight2 - rf) / y, 4)
        Else
            writeNA(frmClient.grdSupport, 2, 6)
        End If
        If beta > 0 Then
            frmClient.grdSupport.TextMatrix(1, 7) = FormatNumber((weight1 - rf) / beta, 4)
        Else
            writeNA(frmClient.grdSupport, 1, 7)
        End If
        If x > 0 Then
            frmClient.grdSupport.TextMatrix(2, 7) = FormatNumber((weight2 - rf) / x, 4)
        Else
            writeNA(frmClient.grdSupport, 2, 7)
        End If

        frmClient.grdSupport.TextMatrix(1, 8) = FormatNumber(weight1 - (1 - beta) * rf - beta * ER, 4)
        frmClient.grdSupport.TextMatrix(2, 8) = FormatNumber(weight2 - (1 - x) * rf - x * ER, 4)
        ' myBv still holds the benchmark variance from above, so it is reloaded as plain
        ' volatility before the M2 cells.
        myBv = CType(stocks.item(myStockBenchMark), clsTraderStock).vol
        If cov > 0 AndAlso myBv > 0 Then
            ' totalValue is reused as scratch here, which works only because the VaR cells that
            ' need the portfolio value are already written.
            totalValue = myBv / cov * (weight1 - rf) + rf
            frmClient.grdSupport.TextMatrix(1, 9) = FormatNumber(totalValue, 4)
        Else
            writeNA(frmClient.grdSupport, 1, 9)
        End If
        If y > 0 AndAlso myBv > 0 Then
            totalValue = myBv / y * (weight2 - rf) + rf
            frmClient.grdSupport.TextMatrix(2, 9) = FormatNumber(totalValue, 4)
        Else
            writeNA(frmClient.grdSupport, 2, 9)
        End If
    End Sub

End Module
