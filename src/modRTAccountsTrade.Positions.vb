Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module modRTAccountsTrade

    ''' <summary>
    ''' Writes one section of the main grid: a header row at iRowStart, then one row per stock that
    ''' has a position. The ByRef arguments report back where the grid ends, so the caller can stack
    ''' several sections one after another.
    ''' </summary>
    Sub showStocksPosition(ByVal stocks As clsGARRERIAHashList, ByRef iRowStart As Integer, _
    ByRef grdRows As Integer, ByRef grdCols As Integer, _
    ByVal boolPie As Boolean, ByVal strHeader As String, _
    ByVal clr As System.Drawing.Color)

        ' A missing or empty list writes nothing and leaves iRowStart, grdRows and grdCols
        ' unchanged.
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub

        ' Grows the grid only, never shrinks it, so there is room for the header plus every stock
        ' in the list. For example, iRowStart 4 with 5 stocks needs at least 10 rows.
        If grdRows < iRowStart + 1 + stocks.Count Then
            frmClient.grdDisplay.Rows = iRowStart + 1 + stocks.Count
            grdRows = iRowStart + 1 + stocks.Count
        End If

        ' Thirty columns hold the header label column 0 and the data columns 1 to 29.
        If grdCols < 30 Then
            frmClient.grdDisplay.Cols = 30
            grdCols = 30
        End If
        Dim iRow As Integer
        Dim Stock As clsTraderStock
        Dim dMarMV As Single, iQty As Integer
        Dim index As Integer
        Dim sngPrice As Single, sngPreviousPrice As Single
        Dim sngPositionValue As Single, sngPreviousValue As Single
        Dim dMarQty As Single, dMarEquity As Single, dMarLoan As Single, dMarDeposit As Single
        Dim dCashHeld As Single, dShortQty As Single, dShortEquity As Single
        Dim dShortMV As Single
        Dim dShortDeposit As Single
        Dim sngVWAPBuy As Single
        Dim sngVWAPSell As Single
        Dim lBuyVolume As Single
        Dim lSellVolume As Single
        Dim sngTotalCost As Single
        ' Sum of getPositionValue over the shown stocks, used later to turn each value into a
        ' percentage weight.
        Dim sngTotalValue As Single = 0.0#

        iRow = iRowStart

        frmClient.grdDisplay.set_TextMatrix(iRow, 0, strHeader)
        ' In pie mode the header cell keeps its colour, because clr is reused below as a per-row
        ' legend colour.
        If boolPie = False Then
            frmClient.grdDisplay.Row = iRow
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = clr
        End If
        frmClient.grdDisplay.set_TextMatrix(iRow, 1, "Position")
        frmClient.grdDisplay.set_TextMatrix(iRow, 2, "Last")
        frmClient.grdDisplay.set_TextMatrix(iRow, 3, "Last Value")
        frmClient.grdDisplay.set_TextMatrix(iRow, 4, "Weight")
        frmClient.grdDisplay.set_TextMatrix(iRow, 5, "Avg Cost")
        frmClient.grdDisplay.set_TextMatrix(iRow, 6, "Total Cost")
        frmClient.grdDisplay.set_TextMatrix(iRow, 7, "Gain/Loss")
        frmClient.grdDisplay.set_TextMatrix(iRow, 8, "Gain/Loss %")
        frmClient.grdDisplay.set_TextMatrix(iRow, 9, "Previous Price")
        frmClient.grdDisplay.set_TextMatrix(iRow, 10, "Change")
        frmClient.grdDisplay.set_TextMatrix(iRow, 11, "% Change")
        frmClient.grdDisplay.set_TextMatrix(iRow, 12, "Today's Gain/Loss")
        frmClient.grdDisplay.set_TextMatrix(iRow, 13, "Cash Qty")
        frmClient.grdDisplay.set_TextMatrix(iRow, 14, "Margin Qty")
        frmClient.grdDisplay.set_TextMatrix(iRow, 15, "Margin Deposit")
        frmClient.grdDisplay.set_TextMatrix(iRow, 16, "Margin Loan")
        frmClient.grdDisplay.set_TextMatrix(iRow, 17, "Margin Equity")
        frmClient.grdDisplay.set_TextMatrix(iRow, 18, "Margin Mkt Value")
        frmClient.grdDisplay.set_TextMatrix(iRow, 19, "Short Qty")
        frmClient.grdDisplay.set_TextMatrix(iRow, 20, "Short Deposit")
        frmClient.grdDisplay.set_TextMatrix(iRow, 21, "Short Cash Held")
        frmClient.grdDisplay.set_TextMatrix(iRow, 22, "Short Equity")
        frmClient.grdDisplay.set_TextMatrix(iRow, 23, "Short Mkt Value")
        frmClient.grdDisplay.set_TextMatrix(iRow, 24, "Dividends")
        frmClient.grdDisplay.set_TextMatrix(iRow, 25, "Net Value")
        frmClient.grdDisplay.set_TextMatrix(iRow, 26, "Buy VWAP")
        frmClient.grdDisplay.set_TextMatrix(iRow, 27, "Buy Volume")
        frmClient.grdDisplay.set_TextMatrix(iRow, 28, "Sell VWAP")
        frmClient.grdDisplay.set_TextMatrix(iRow, 29, "Sell Volume")
        If boolPie = True Then
            ' Sized by the whole list, but only stocks with a position get pie slots, numbered
            ' from 1.
            cDraw.initializePie(stocks.Count)
        End If
        iRow = iRowStart
        index = 0
        ' Only stocks with a position get a row, so grid rows stay contiguous even when some
        ' stocks in the list are skipped.
        For Each Stock In stocks.values()
            If Stock.hasPosition() Then
                iQty = Stock.getQty()
                iRow = iRow + 1

                frmClient.grdDisplay.set_TextMatrix(iRow, 0, Stock.secName)
                frmClient.grdDisplay.set_TextMatrix(iRow, 1, FormatNumber(iQty, 0))
                sngPrice = Stock.getPrice(modRTClient.colLast)
                frmClient.grdDisplay.set_TextMatrix(iRow, 2, modRTClient.showLast(FormatNumber(sngPrice, 2)))
                sngPositionValue = Stock.getPositionValue()
                If boolPie Then
                    index = index + 1
                    ' Each row's first cell takes the same colour as its pie slice, so the grid
                    ' doubles as the chart legend.
                    clr = garreriaCommon.getPieColor(index)
                    cDraw.setPieDataColor(index, sngPositionValue, clr, Stock.secName)
                    frmClient.grdDisplay.Row = iRow
                    frmClient.grdDisplay.Col = 0
                    frmClient.grdDisplay.CellBackColor = clr
                End If

                ' The weight total and the pie both use getPositionValue; the variable is then
                ' reused for lastValue, which drives the Last Value, gain/loss and today's
                ' columns.
                sngTotalValue = sngTotalValue + sngPositionValue
                sngPositionValue = Stock.lastValue()
                frmClient.grdDisplay.set_TextMatrix(iRow, 3, FormatNumber(sngPositionValue, 2))

                sngPreviousPrice = Stock.getPrice(8)

                sngTotalCost = Stock.totalCost()
                ' Average cost is total cost divided by quantity, for example 1500 / 100 = 15.00;
                ' a zero quantity shows the helper's not-available marker instead.
                If iQty <> 0 Then
                    frmClient.grdDisplay.set_TextMatrix(iRow, 5, FormatNumber(sngTotalCost / iQty, 2))
                Else
                    garreriaCommon1.writeNA(frmClient.grdDisplay, iRow, 5)
                End If
                frmClient.grdDisplay.set_TextMatrix(iRow, 6, FormatNumber(sngTotalCost, 2))

                frmClient.grdDisplay.set_TextMatrix(iRow, 7, FormatNumber(sngPositionValue - sngTotalCost, 2))
                frmClient.grdDisplay.Row = iRow
                frmClient.grdDisplay.Col = 7
                ' A gain of exactly zero is coloured green, like a gain.
                If sngPositionValue - sngTotalCost >= 0.0# Then
                    frmClient.grdDisplay.CellBackColor = Drawing.Color.LightGreen
                Else
                    frmClient.grdDisplay.CellBackColor = Drawing.Color.Orange
                End If
                ' Dividing by the absolute cost keeps the percentage's sign equal to the gain's
                ' sign even when the cost is negative. For example, value 1100 and cost 1000 give
                ' 10.00, and value 900 and cost -1000 give 190.00. A zero cost leaves the cell
                ' unwritten.
                If sngTotalCost <> 0.0# Then
                    frmClient.grdDisplay.set_TextMatrix(iRow, 8, FormatNumber((sngPositionValue - sngTotalCost) * 100 / Math.Abs(sngTotalCost), 2))
                End If
                frmClient.grdDisplay.set_TextMatrix(iRow, 9, FormatNumber(sngPreviousPrice, 2))

                sngPreviousValue = Stock.previousValue()
                frmClient.grdDisplay.set_TextMatrix(iRow, 10, FormatNumber(sngPrice - sngPreviousPrice, 2))
                ' The percent change is written only for a positive previous price, which avoids
                ' dividing by zero.
                If sngPreviousPrice > 0.0# Then
                    frmClient.grdDisplay.set_TextMatrix(iRow, 11, FormatNumber((sngPrice - sngPreviousPrice) * 100 / sngPreviousPrice, 2))
                End If
                frmClient.grdDisplay.set_TextMatrix(iRow, 12, FormatNumber(sngPositionValue - sngPreviousValue, 2))

                ' These three calls fill the local variables through their arguments. Their
                ' results overwrite the values left by the previous stock, so every column below
                ' is always rewritten for each row.
                Stock.getMarginInfo(dMarQty, dMarDeposit, dMarLoan, dMarEquity, dMarMV)
                Stock.getShortInfo(dShortQty, dShortDeposit, dCashHeld, dShortEquity, dShortMV)
                Stock.getVWAPInfo(sngVWAPBuy, lBuyVolume, sngVWAPSell, lSellVolume)

                ' Cash quantity is total quantity minus margin quantity plus short quantity. For
                ' example, 100 - 40 + 0 = 60.
                frmClient.grdDisplay.set_TextMatrix(iRow, 13, FormatNumber(Stock.getQty() - dMarQty + dShortQty, 0))
                frmClient.grdDisplay.set_TextMatrix(iRow, 14, FormatNumber(dMarQty, 0))
                frmClient.grdDisplay.set_TextMatrix(iRow, 15, FormatNumber(dMarDeposit, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 16, FormatNumber(dMarLoan, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 17, FormatNumber(dMarEquity, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 18, FormatNumber(dMarMV, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 19, FormatNumber(dShortQty, 0))
                frmClient.grdDisplay.set_TextMatrix(iRow, 20, FormatNumber(dShortDeposit, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 21, FormatNumber(dCashHeld, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 22, FormatNumber(dShortEquity, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 23, FormatNumber(dShortMV, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 24, FormatNumber(Stock.getDividends(), 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 25, FormatNumber(Stock.getPositionValue(), 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 26, FormatNumber(sngVWAPBuy, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 27, FormatNumber(lBuyVolume, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 28, FormatNumber(sngVWAPSell, 2))
                frmClient.grdDisplay.set_TextMatrix(iRow, 29, FormatNumber(lSellVolume, 2))
            End If
        Next
        ' This second pass must walk the list in the same order and with the same hasPosition test
        ' as the first pass, so that iRow lands on the same rows. If the total is not positive, no
        ' weights are written, and every stock's weight field keeps whatever it held before.
        If sngTotalValue > 0.0# Then
            iRow = iRowStart
            For Each Stock In stocks.values()
                If Stock.hasPosition() Then
                    ' Weight is the stock's share of the summed position values. For example, 250
                    ' out of a total of 1000 gives 0.25, shown as 25.00.
                    Stock.weight = Stock.getPositionValue / sngTotalValue
                    iRow = iRow + 1
                    frmClient.grdDisplay.set_TextMatrix(iRow, 4, FormatNumber(Stock.weight * 100.0F, 2))
                Else
                    Stock.weight = 0.0#
                End If
            Next
        End If
        ' Trims the grid to the last row written, then leaves one blank row before the next
        ' section. For example, with iRowStart 0 and two shown stocks, rows 0 to 2 are used,
        ' grdRows becomes 3 and iRowStart becomes 4.
        grdRows = iRow + 1
        frmClient.grdDisplay.Rows = grdRows
        iRowStart = grdRows + 1
        If boolPie = True Then
            ' The pie is drawn only after every slice has been set in the loop above.
            cDraw.drawPie(frmClient.pBoxPortfolio)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the support grid as a square table with one row and one column per currency, both
    ''' in the same iteration order. Each cell holds the row currency's base price divided by the
    ''' column currency's base price.
    ''' </summary>
    Private Sub showCrossRates()
        Dim Currency As clsTraderCurrency, Currency2 As clsTraderCurrency
        Dim col As Integer, row As Integer, fxBase As String, fxCross As String
        With frmClient.grdSupport
            ' Redraw stays off while the cells are filled and is turned back on at the end.
            .Redraw = False
            .Clear()
            .FixedRows = 1
            .FixedCols = 1
            .Rows = currencies.Count + 1
            .Cols = currencies.Count + 1
        End With
        col = 1
        For Each Currency In currencies.values()
            frmClient.grdSupport.set_TextMatrix(col, 0, Currency.secName)
            frmClient.grdSupport.set_TextMatrix(0, col, Currency.secName)
            ' fxBase and fxCross are strings. With Option Strict Off, the comparison and the
            ' division convert them to numbers.
            fxBase = Currency.getBasePrice()
            ' A currency whose base price is zero keeps an empty column, because Clear has already
            ' blanked its cells.
            If fxBase <> 0.0# Then
                row = 1
                For Each Currency2 In currencies.values()
                    fxCross = Currency2.getBasePrice()
                    ' For example, base prices of 1.2 for the row currency and 0.8 for the column
                    ' currency give 1.5000. The diagonal is always 1.0000.
                    fxCross = fxCross / fxBase
                    ' The value is shown with four decimals, a leading zero and group separators,
                    ' and without parentheses for negative numbers.
                    frmClient.grdSupport.set_TextMatrix(row, col, FormatNumber(fxCross, 4, TriState.True, TriState.False, TriState.True))
                    row = row + 1
                Next
            End If
            col = col + 1
        Next
        frmClient.autoColwidth(frmClient.grdSupport)
        frmClient.grdSupport.Redraw = True
    End Sub

End Module
