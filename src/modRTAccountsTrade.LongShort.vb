Partial Module modRTAccountsTrade

    Public Sub showLongShort(ByVal stocks As clsGARRERIAHashList)

        ' A null or empty list leaves the grid untouched, so its earlier contents stay on screen.
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub

        ' Unassigned Single locals start at zero in Visual Basic, so every running total below
        ' begins from nothing.
        Dim shortBeta As Single, longBeta As Single, totalroworder As Integer
        Dim totalLongValue As Single, totalLongPerformance As Single, totalLongTotalCost As Single
        Dim totalShortValue As Single, totalShortPerformance As Single, totalShortTotalCost As Single
        Dim stock As clsTraderStock, j As Integer
        Dim preQty As Single

        totalroworder = 0

        ' The first pass resets each non-index security's weight. It then adds value, gain (value
        ' minus cost) and cost to the long or short side by the sign of its quantity. A zero
        ' quantity adds to neither side but is still counted for a grid row.
        For Each stock In stocks.values
            If stock.isIndex = False Then
                ' The quantity is read before setSecurityParameters(0) runs, and only this earlier
                ' reading picks the side for the totals.
                preQty = stock.getQty
                stock.setSecurityParameters(0)
                stock.rawWeight = 0
                If preQty > 0 Then
                    totalLongValue = totalLongValue + stock.lastValue
                    totalLongPerformance = totalLongPerformance + stock.lastValue - stock.totalCost
                    totalLongTotalCost = totalLongTotalCost + stock.totalCost
                ElseIf preQty < 0 Then
                    totalShortValue = totalShortValue + stock.lastValue
                    totalShortPerformance = totalShortPerformance + stock.lastValue - stock.totalCost
                    totalShortTotalCost = totalShortTotalCost + stock.totalCost
                End If
                totalroworder = totalroworder + 1
            End If
        Next stock

        ' A weight is the security's share of its side's value, so long weights sum to 1 and
        ' longBeta is the value-weighted beta. For example, values 60 and 40 with betas 1.2 and
        ' 0.8 give 0.6*1.2 + 0.4*0.8 = 1.04. The loop is skipped when there is no long value,
        ' which also avoids dividing by zero.
        If totalLongValue > 0 Then
            For Each stock In stocks.values
                If stock.isIndex = False And stock.getQty > 0 Then
                    stock.rawWeight = stock.lastValue / totalLongValue
                    longBeta = longBeta + stock.rawWeight * stock.beta
                End If
            Next stock
        End If
        ' Short values total below zero here, so dividing a negative value by a negative total
        ' gives a positive weight. Subtracting weight times beta makes the short beta negative,
        ' and the Net row adds it to the long beta.
        If totalShortValue < 0 Then
            For Each stock In stocks.values
                If stock.isIndex = False And stock.getQty < 0 Then
                    stock.rawWeight = stock.lastValue / totalShortValue
                    shortBeta = shortBeta - stock.rawWeight * stock.beta
                End If
            Next stock
        End If
        With frmClient.grdSupport
            .Clear()
            ' Four fixed rows hold the header and the Longs, Shorts and Net totals. One row
            ' follows for each non-index security counted in the first pass, which matches the
            ' detail loop that starts at row 4.
            .Rows = totalroworder + 4
            .Cols = 7
            .FixedRows = 4
            .set_TextMatrix(0, 0, "")
            .set_TextMatrix(0, 1, "Position")
            .set_TextMatrix(0, 2, "Value")
            .set_TextMatrix(0, 3, "Beta")
            .set_TextMatrix(0, 4, "Gain/Loss")
            .set_TextMatrix(0, 5, "Total Cost")
            .set_TextMatrix(0, 6, "Return")

            .set_TextMatrix(1, 0, "Longs")
            .set_TextMatrix(1, 2, FormatNumber(totalLongValue, 2))
            .set_TextMatrix(1, 3, FormatNumber(longBeta, 4))
            .set_TextMatrix(1, 4, FormatNumber(totalLongPerformance, 4))
            .set_TextMatrix(1, 5, FormatNumber(totalLongTotalCost, 4))
            ' The return is gain over cost, shown as N/A instead of dividing by zero.
            If totalLongTotalCost <> 0 Then
                .set_TextMatrix(1, 6, FormatNumber(totalLongPerformance / totalLongTotalCost, 4))
            Else
                .set_TextMatrix(1, 6, "N/A")
            End If

            .set_TextMatrix(2, 0, "Shorts")
            .set_TextMatrix(2, 2, FormatNumber(totalShortValue, 2))
            .set_TextMatrix(2, 3, FormatNumber(shortBeta, 4))
            .set_TextMatrix(2, 4, FormatNumber(totalShortPerformance, 4))
            .set_TextMatrix(2, 5, FormatNumber(totalShortTotalCost, 4))
            If totalShortTotalCost <> 0 Then
                ' Dividing by the absolute cost keeps the return's sign equal to the gain's sign
                ' when the short cost is negative.
                .set_TextMatrix(2, 6, FormatNumber(totalShortPerformance / Math.Abs(totalShortTotalCost), 4))
            Else
                .set_TextMatrix(2, 6, "N/A")
            End If

            .set_TextMatrix(3, 0, "Net")
            .set_TextMatrix(3, 2, FormatNumber(totalLongValue + totalShortValue, 2))
            .set_TextMatrix(3, 3, FormatNumber(longBeta + shortBeta, 4))
            .set_TextMatrix(3, 4, FormatNumber(totalLongPerformance + totalShortPerformance, 4))
            .set_TextMatrix(3, 5, FormatNumber(totalLongTotalCost + totalShortTotalCost, 4))
            ' The net return divides combined gain by gross cost. A long gain of 10 on cost 100
            ' plus a short gain of 5 on cost -50 gives 15/150 = 0.1.
            If totalLongTotalCost + Math.Abs(totalShortTotalCost) <> 0 Then
                .set_TextMatrix(3, 6, FormatNumber((totalLongPerformance + totalShortPerformance) / (totalLongTotalCost + Math.Abs(totalShortTotalCost)), 4))
            Else
                .set_TextMatrix(3, 6, "N/A")
            End If

            j = 4
            For Each stock In stocks.values
                If stock.isIndex = False Then
                    .set_TextMatrix(j, 0, stock.secName)
                    ' The TriState arguments keep a leading zero, show negatives with a minus sign
                    ' instead of parentheses, and group digits.
                    .set_TextMatrix(j, 1, FormatNumber(stock.getQty, 0, TriState.True, TriState.False, TriState.True))
                    .set_TextMatrix(j, 2, FormatNumber(stock.lastValue, 2, TriState.True, TriState.False, TriState.True))
                    .set_TextMatrix(j, 3, FormatNumber(stock.beta, 4, TriState.True, TriState.False, TriState.True))
                    .set_TextMatrix(j, 4, FormatNumber(stock.lastValue - stock.totalCost, 2, TriState.True, TriState.False, TriState.True))
                    .set_TextMatrix(j, 5, FormatNumber(stock.totalCost, 2, TriState.True, TriState.False, TriState.True))
                    ' A zero cost leaves the return cell blank, while the summary rows show N/A.
                    If stock.totalCost <> 0 Then
                        .set_TextMatrix(j, 6, FormatNumber((stock.lastValue - stock.totalCost) / Math.Abs(stock.totalCost), 4, TriState.True, TriState.False, TriState.True))
                    Else
                        .set_TextMatrix(j, 6, "")

                    End If
                    j = j + 1
                End If
            Next stock

        End With

    End Sub

End Module
