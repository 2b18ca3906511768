Option Strict Off
Option Explicit On

Partial Module modRTAccountsTrade

    'Friend objects used in global analytics
    Friend cDraw As New clsDraw
    ''' <summary>
    ''' Stores the trade count from field 6 of the last trade confirmation. It is overwritten on
    ''' every confirmation, never decremented here.
    ''' </summary>
    Friend tradesLeft As Integer
    ''' <summary>
    ''' Set together with clrTradeConfirmColor by tradeConfirmMessage. The pair always holds the
    ''' latest confirmation text and its navy colour.
    ''' </summary>
    Friend strTradeConfirmMessage As String
    Friend clrTradeConfirmColor As System.Drawing.Color
    ''' <summary>
    ''' Chooses where tickerSelected takes the first support link from: True uses the first child of
    ''' the first tree node, False uses the top-left cell of dgvSupport.
    ''' </summary>
    Friend boolVerticalSupport As Boolean = True
    Friend boolRedisplay As Boolean

    Friend boolSupportURL As Boolean
    Friend pieClickData As Hashtable
    Private pHistory As clsGARRERIAHashList

    Private returnsCalculated As Boolean = False
    Private historyMessageSent As Boolean = False
    Private dateList As ArrayList
    Private retHistory As clsGARRERIAHashList

    ''' <summary>
    ''' Row cursor shared by both showGlobalALL overloads. The parameterless one resets it to 0, and
    ''' the overload with parameters advances it once per row it writes, so the reset must come
    ''' before any rows are appended.
    ''' </summary>
    Private iRowGlobalAll As Integer

    ''' <summary>
    ''' value2 picks the route. "Textbook" opens one of three tutorial texts in the trader browser
    ''' and switches to its tab; an unrecognised value1 there does nothing. Any other value2 is
    ''' treated as a currency name, and value1 and the stock name are passed to that currency's
    ''' showTutor.
    ''' </summary>
    Friend Sub showTutors(ByVal value1 As String, ByVal value2 As String, ByVal strStockName As String)


        Select Case value2

            Case "Textbook"
                Select Case value1
                    Case "CAPMTutor"
                        frmClient.browserTrader.Navigate("http://tutorials.example/public/texts/capmtutor/capmcont.htm")
                        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
                    Case "BondTutor"
                        frmClient.browserTrader.Navigate("http://tutorials.example/public/texts/bondtutor/eappcont.htm")
                        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
                    Case "OptionTutor"
                        frmClient.browserTrader.Navigate("http://tutorials.example/public/texts/optiontutor/optutcontents.htm")
                        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
                End Select
            Case Else
                ' Both guards let a missing or empty currency collection end the call quietly
                ' before any lookup.
                If currencies Is Nothing Then Exit Sub
                If currencies.Count = 0 Then Exit Sub
                Dim xCurr As clsTraderCurrency
                ' A currency name that is not in the collection is ignored.
                If currencies.containsKey(value2) Then
                    xCurr = currencies.item(value2)
                    xCurr.showTutor(value1, strStockName)
                End If
        End Select

    End Sub

    Friend Sub resetCapmTutor(ByVal strCurrName As String)

        Dim xCurr As clsTraderCurrency

        ' Forwards the reset to the named currency; a name that is not present is a no-op.
        If currencies.containsKey(strCurrName) Then
            xCurr = currencies.item(strCurrName)
            xCurr.resetCAPMTutor()
        End If

    End Sub

    ''' <summary>
    ''' value1 is a currency name or "Global"; value2 is the analytics choice. The static locals
    ''' below keep their values between calls for the whole session.
    ''' </summary>
    Friend Sub showAnalyticsMain(ByVal value1 As String, ByVal value2 As String, ByVal itemType As Integer)
        ' Remembers the last analytics choice so that selecting the same covariance table again
        ' does not rebuild the grid.
        Static strPrevDetails As String = ""
        ' Each warning counter lets its message show at most twice. After that the matching guard
        ' stops warning and the call falls through.
        Static nChoiceWarning As Integer
        Static nSelectionWarning As Integer

        Dim xcurr As clsTraderCurrency

        If boolShowAnalytics = False Then Exit Sub

        If value1 = "" Or value2 = "" Then Exit Sub
        If currencies Is Nothing Then Exit Sub

        If value1 = "Global" And value2 = "Cross Rates" Then
            showCrossRates()
            Exit Sub
        End If

        ' Once two warnings have been shown, a "Global" request falls through and does something
        ' only if "Global" is also a key of currencies.
        If value1 = "Global" And nChoiceWarning < 2 Then
            traderMsgBox("Analytics are available by currency.  To access them, please select a currency in the dropdown just to the left", Drawing.Color.Orange)
            nChoiceWarning = nChoiceWarning + 1
            Exit Sub
        End If
        If value2 = "Select Analytics" And nSelectionWarning < 2 Then

            traderMsgBox("Please select the analytics you want displayed", Drawing.Color.Orange)
            nSelectionWarning = nSelectionWarning + 1
            Exit Sub
        End If

        ' After the second selection warning, the placeholder choice exits silently.
        If value2 = "Select Analytics" Then Exit Sub

        Try

            If currencies.containsKey(value1) Then
                ' Both strings are lowercased, so the match ignores case. A choice ending in
                ' "(CAPM)" does not end with plain "Covariances and Returns", so the two checks
                ' are separate: repeating either variant exits, but switching between them
                ' redraws.
                If strPrevDetails.ToLower.EndsWith("Covariances and Returns (CAPM)".ToLower) And value2.ToLower.EndsWith("Covariances and Returns (CAPM)".ToLower) Then Exit Sub
                If strPrevDetails.ToLower.EndsWith("Covariances and Returns".ToLower) And value2.ToLower.EndsWith("Covariances and Returns".ToLower) Then Exit Sub
                ' The choice is recorded before the grid is rebuilt, and is cleared again if
                ' drawing later fails.
                strPrevDetails = value2
                Dim xRow As Integer, xCol As Integer, xRowSel As Integer, xColSel As Integer
                ' The selection is saved before Clear so it can be put back after the currency
                ' refills the grid. Redraw is off so the partial refill is not painted.
                With frmClient.grdSupport
                    xRow = .Row
                    xCol = .Col
                    xRowSel = .RowSel
                    xColSel = .ColSel
                    .Redraw = False
                    .Clear()
                End With
                xcurr = currencies.item(value1)
                ' The currency fills grdSupport itself; this module only sizes the columns and
                ' restores the selection afterwards.
                xcurr.showAnalytics(value2, itemType)

                'show grid and table
                frmClient.autoColwidth(frmClient.grdSupport)

                With frmClient.grdSupport
                    Dim nRowsPanel As Integer = .Rows
                    Dim nColsPanel As Integer = .Cols
                    ' The old selection is restored only if all four indices still fit the new
                    ' grid. For example, a saved Row 8 in a refilled 5-row grid leaves the
                    ' selection wherever the refill put it.
                    If xRow <= nRowsPanel - 1 And xRowSel <= nRowsPanel - 1 Then
                        If xCol <= nColsPanel - 1 And xColSel <= nColsPanel - 1 Then
                            .Row = xRow : .Col = xCol : .RowSel = xRowSel : .ColSel = xColSel
                        End If
                    End If
                    .Redraw = True
                End With 'frmClient.grdSupport

            End If

        Catch e As Exception
            strPrevDetails = ""
            frmClient.grdSupport.Redraw = True
            traderMsgBox("Error in analytics.  Please report this to student-support@mail.example.  The error message is: " + e.Message, Drawing.Color.Red)
        End Try

    End Sub

    ''' <summary>
    ''' Sizes the grid and writes the header row, then asks each currency to show its "allglobal"
    ''' position. Rows are appended by the overload below through the shared iRowGlobalAll cursor.
    ''' </summary>
    Private Sub showGlobalALL()
        Dim xCurrency As clsTraderCurrency

        'display global portfolio
        frmClient.grdDisplay.Rows = 1 + currencies.Count
        frmClient.grdDisplay.Cols = 7
        frmClient.grdDisplay.set_TextMatrix(0, 1, "Security")
        frmClient.grdDisplay.set_TextMatrix(0, 2, "Value")
        frmClient.grdDisplay.set_TextMatrix(0, 3, myBaseCurrency)
        frmClient.grdDisplay.set_TextMatrix(0, 4, "Realized P/L")
        frmClient.grdDisplay.set_TextMatrix(0, 5, "Unrealized P/L")
        frmClient.grdDisplay.set_TextMatrix(0, 6, "Total P/L in " & myBaseCurrency)
        ' Reset to 0 so the first appended row lands on row 1, below the header.
        iRowGlobalAll = 0

        For Each xCurrency In currencies.values
            xCurrency.showPosition("allglobal")
        Next

    End Sub

    ''' <summary>
    ''' Appends one cash row for the currency, then one row per held security. Cash in base currency
    ''' is posValue * xRate: 1000 at a rate of 0.75 shows 750.00. The cash row's P/L columns are
    ''' written as passed, while each security row's P/L values are multiplied by xRate.
    ''' </summary>
    Friend Sub showGlobalALL(ByVal strCurrName As String, ByVal posValue As Single, ByVal cashGainLoss As Single, ByVal realized As Single, ByVal unrealized As Single, ByVal xRate As Single, ByVal portfolio() As clsGARRERIAHashList)
        Dim tmpBackcolor As System.Drawing.Color
        Dim dblPrice As Single

        iRowGlobalAll = iRowGlobalAll + 1
        ' Grows the grid one row at a time whenever the cursor passes the last row.
        If frmClient.grdDisplay.Rows <= iRowGlobalAll Then frmClient.grdDisplay.Rows = iRowGlobalAll + 1
        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 0, strCurrName)
        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 1, "Cash")
        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 2, FormatNumber(posValue, 2))
        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 3, FormatNumber(posValue * xRate, 2))
        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 4, FormatNumber(realized, 2))
        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 5, FormatNumber(unrealized, 2))
        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 6, FormatNumber(cashGainLoss, 2))
        ' The colour comes from the currency's own entry in securities, so the currency name must
        ' also be a key there.
        tmpBackcolor = DirectCast(securities.item(strCurrName), clsTraderSecurity).secColor
        frmClient.grdDisplay.Row = iRowGlobalAll : frmClient.grdDisplay.Col = 0
        frmClient.grdDisplay.CellBackColor = tmpBackcolor


        Dim secCounter, nSecTypes As Integer
        Dim xSec As ISecurityClass

        ' Without a portfolio, only the cash row is written.
        If portfolio Is Nothing Then Exit Sub
        nSecTypes = modRTCommon.nSecTypes
        ' Portfolio slots are read from 1 to nSecTypes; slot 0 is never read.
        For secCounter = 1 To nSecTypes
            If portfolio(secCounter) IsNot Nothing Then
                For Each xSec In portfolio(secCounter).values
                    ' Securities without a position are skipped, so only holdings get rows.
                    If xSec.hasPosition Then
                        iRowGlobalAll = iRowGlobalAll + 1
                        If frmClient.grdDisplay.Rows <= iRowGlobalAll Then frmClient.grdDisplay.Rows = iRowGlobalAll + 1
                        ' Column 0 stays blank on security rows, so only the cash row shows the
                        ' currency name above its holdings.
                        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 0, "")
                        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 1, xSec.secName)
                        ' dblPrice holds the local-currency value first and is then reused for the
                        ' base-currency value.
                        dblPrice = xSec.getPositionValue
                        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 2, FormatNumber(dblPrice, 2))
                        dblPrice = dblPrice * xRate
                        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 3, FormatNumber(dblPrice, 2))
                        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 4, FormatNumber(xSec.realizedGainLoss * xRate, 2))
                        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 5, FormatNumber(xSec.unrealizedGainLoss * xRate, 2))
                        frmClient.grdDisplay.set_TextMatrix(iRowGlobalAll, 6, FormatNumber(xSec.gainLoss * xRate, 2))
                    End If
                Next
            End If
        Next


    End Sub

    ''' <summary>
    ''' value1 is "Global" or a currency name; value2 is the view. The global total is computed and
    ''' published before any view is drawn.
    ''' </summary>
    Friend Sub showPosition(ByVal value1 As String, ByVal value2 As String)
        Dim xColor As System.Drawing.Color
        Dim xCurr As clsTraderCurrency
        Dim intRowSelected As Integer, intColSelected As Integer, globalRowSel As Integer, globalColSel As Integer
        Dim globalValue As Double = 0, totValue As Double, unitValue As Double

        If value1 = "" Or value2 = "" Then Exit Sub
        If currencies Is Nothing Then Exit Sub

        ' Sums each currency's total converted to base. For example, 1000.00 and 500.00 in base
        ' give a global value of 1500.00.
        For Each xCurr In currencies.values
            totValue = xCurr.getTotalValue
            globalValue += xCurr.getBasePositionValue(totValue)
        Next

        If tickData IsNot Nothing Then
            If tickData.containsKey("Global Value") Then
                ' A tick is added only for a positive total, so zero or negative values are not
                ' charted.
                If globalValue > 0.0# Then
                    CType(tickData.item("Global Value"), tickDataSet).addTick("", "", FormatNumber(globalValue, 2))
                End If
            End If
        End If
        ' The label is updated whatever view is chosen.
        frmClient.lblGlobalValue.Text = "Global Value: " & FormatNumber(globalValue, 2, True, True, True)

        With frmClient.grdDisplay

            .Redraw = False
            ' The selection is saved before Clear so it can be restored at the end.
            intRowSelected = .Row : intColSelected = .Col : globalRowSel = .RowSel : globalColSel = .ColSel
            .Redraw = False
            .Clear()
        End With

        ' Row 0 holds headers, row 1 the global total, and rows 2 onward one row per currency, so
        ' 3 currencies give 5 rows.
        If value1 = "Global" And value2 = "Summary" Then
            frmClient.grdDisplay.Rows = 2 + currencies.Count
            frmClient.grdDisplay.Cols = 3
            frmClient.grdDisplay.set_TextMatrix(1, 0, "Global Value")
            frmClient.grdDisplay.set_TextMatrix(1, 1, "")
            frmClient.grdDisplay.set_TextMatrix(1, 2, FormatNumber(globalValue, 2, True, True, True))
            frmClient.grdDisplay.set_TextMatrix(0, 0, "Currency")
            frmClient.grdDisplay.set_TextMatrix(0, 1, "Value")
            frmClient.grdDisplay.set_TextMatrix(0, 2, myBaseCurrency)
            Dim rows As Integer = 2, secCounter As Integer = 0

            ' The pie is sized to the currency count, and slices are numbered from 1 by
            ' secCounter.
            cDraw.initializePie(currencies.Count)

            For Each xCurr In currencies.values
                frmClient.grdDisplay.set_TextMatrix(rows, 0, xCurr.secName)
                xColor = DirectCast(securities.item(xCurr.secName), clsTraderSecurity).secColor
                frmClient.grdDisplay.Row = rows : frmClient.grdDisplay.Col = 0
                frmClient.grdDisplay.CellBackColor = xColor

                unitValue = xCurr.getTotalValue
                frmClient.grdDisplay.set_TextMatrix(rows, 1, FormatNumber(unitValue, 2))
                'base price
                unitValue = xCurr.getBasePositionValue(unitValue)
                frmClient.grdDisplay.set_TextMatrix(rows, 2, FormatNumber(unitValue, 2))

                secCounter = secCounter + 1

                ' Slices use base-currency values, so their sizes compare directly across
                ' currencies.
                cDraw.setPieDataColor(secCounter, unitValue, xColor, xCurr.secName)
                rows = rows + 1
            Next

            cDraw.drawPie(frmClient.pBoxPortfolio)

        ElseIf value1 = "Global" And value2 = "All" Then
            ' Fills the same pie data, but the grid is built by showGlobalALL. Any exception is
            ' caught with no message, which can leave the grid partly filled and the pie undrawn.
            Try
                Dim secCounter As Integer = 0

                cDraw.initializePie(currencies.Count)

                For Each xCurr In currencies.values
                    unitValue = xCurr.getTotalValue
                    'base price
                    unitValue = xCurr.getBasePositionValue(unitValue)
                    secCounter = secCounter + 1
                    xColor = DirectCast(securities.item(xCurr.secName), clsTraderSecurity).secColor
                    cDraw.setPieDataColor(secCounter, unitValue, xColor, xCurr.secName)
                Next

                showGlobalALL()

                cDraw.drawPie(frmClient.pBoxPortfolio)
            Catch ex As Exception

            End Try
        Else
            ' Any other value1 is taken as a currency name. An unknown name leaves the cleared
            ' grid empty.
            If currencies.containsKey(value1) Then
                xCurr = currencies.item(value1)
                xCurr.showPosition(value2)
            End If
        End If

        frmClient.autoColwidth(frmClient.grdDisplay)

        With frmClient.grdDisplay
            Dim r As Integer, c As Integer
            r = .Rows : c = .Cols
            ' Restores the selection under the same fit rule as in showAnalyticsMain, then turns
            ' redraw back on.
            If intRowSelected <= r - 1 And globalRowSel <= r - 1 Then
                If intColSelected <= c - 1 And globalColSel <= c - 1 Then
                    .Row = intRowSelected : .Col = intColSelected : .RowSel = globalRowSel : .ColSel = globalColSel
                End If
            End If

            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Returns False without searching when the ticker table is absent. Otherwise it runs a typed
    ''' search, which also repopulates cmbTickerResults and shows a message on no match.
    ''' </summary>
    Friend Function tickerExists(ByVal strTicker As String) As Boolean
        If mtrxTickers Is Nothing Then Exit Function
        tickerExists = searchForTicker(strTicker, False)
    End Function

    ''' <summary>
    ''' Runs two passes over mtrxTickers: exact matches first, then case-insensitive substring
    ''' matches. Every match adds the ticker from column 1, tagged with its row.
    ''' </summary>
    Friend Function searchForTicker(ByVal strTicker As String, Optional ByVal webClick As Boolean = False) As Boolean
        Dim k As Integer, itemType As Integer
        'the whole idea is to capture the matches from the exact ones
        Dim foundList() As Integer, nTickers As Integer
        Dim xitem As comboBoxItems
        Dim val As String
        'three items on the combo box , symbol, description and item data
        If mtrxTickers Is Nothing Then Exit Function
        If strTicker = "" Then
            traderMsgBox("Please enter part or all of a ticker or security name", Drawing.Color.Red)
            Exit Function
        End If

        frmClient.cmbTickerResults.Items.Clear()
        ' Searches rows 2 through the upper bound of the first dimension; rows 0 and 1 are never
        ' compared.
        nTickers = UBound(mtrxTickers, 1)
        ' A web click compares column 13, a checked names box compares column 2, and otherwise
        ' column 1 is compared. The list always shows column 1.
        If webClick Then
            itemType = 13
        ElseIf frmClient.chkSearchNames.CheckState = CheckState.Checked Then
            itemType = 2
        Else
            itemType = 1
        End If

        ' foundList marks the exact matches so the second pass does not add them again.
        ReDim foundList(nTickers)
        For k = 2 To nTickers
            val = mtrxTickers(k, itemType)
            ' The exact pass is case-sensitive and skips rows whose tickerDisplay is not positive.
            If val = strTicker And tickerDisplay(k) > 0 Then
                xitem = New comboBoxItems
                xitem.strItem = mtrxTickers(k, 1)
                xitem.itemData = k
                frmClient.cmbTickerResults.Items.Add(xitem)
                foundList(k) = 1
            Else
                foundList(k) = 0
            End If
        Next k
        ' Lowercasing changes only the local copy. Searching "AB" lists an exact "AB" first and
        ' then rows containing "ab" in any case, such as "XABC".
        strTicker = strTicker.ToLower
        For k = 2 To nTickers
            val = mtrxTickers(k, itemType)
            val = val.ToLower
            If InStr(val, strTicker) > 0 And tickerDisplay(k) > 0 And foundList(k) = 0 Then
                xitem = New comboBoxItems
                xitem.strItem = mtrxTickers(k, 1)
                xitem.itemData = k
                frmClient.cmbTickerResults.Items.Add(xitem)
            End If
        Next
        ' With no matches it returns False; only typed searches show the message.
        If frmClient.cmbTickerResults.Items.Count = 0 Then
            If webClick = False Then
                traderMsgBox("No matching ticker found; please note that tickers are case sensitive", Drawing.Color.Red)
                Exit Function
            Else
                Exit Function
            End If
        End If
        ' Selects the first item, which is an exact match whenever one exists.
        frmClient.cmbTickerResults.SelectedIndex = 0

        searchForTicker = True
    End Function

    ''' <summary>
    ''' Reads fields 2 through 7 of strMsg, so the array needs at least 8 elements. The numeric
    ''' fields go through myToSingle and myToInteger.
    ''' </summary>
    Friend Sub tradeConfirmMessage(ByVal strMsg() As String)
        Dim xPrice As Single, xQty As Single
        Dim confirmMsg, xsecName, xtradeAction As String, xTradesLeft As Integer

        xsecName = strMsg(2).ToUpper
        xtradeAction = strMsg(3)
        xPrice = myToSingle(strMsg(4))
        xQty = myToSingle(strMsg(5))
        xTradesLeft = myToInteger(strMsg(6))
        tradesLeft = xTradesLeft

        ' Field 7 is passed unchanged to updateAutoTrade.
        updateAutoTrade(strMsg(7))

        confirmMsg = xsecName & " of " & xQty & " of " & xtradeAction
        confirmMsg = confirmMsg & " at " & FormatNumber(xPrice, 4)

        strTradeConfirmMessage = "Trade Confirmation: " & confirmMsg
        clrTradeConfirmColor = Drawing.Color.Navy
        'Update history.
        nHistory = nHistory + 1
        frmSessionHistory.grdPortfolio.Rows = nHistory + 1
        frmSessionHistory.grdPortfolio.set_TextMatrix(nHistory, 0, strServerTime)
        frmSessionHistory.grdPortfolio.set_TextMatrix(nHistory, 1, confirmMsg)
        frmSessionHistory.grdPortfolio.set_TextMatrix(nHistory, 2, "Trades left today: " & xTradesLeft)
    End Sub

    ''' <summary>
    ''' The checks run in order, and each one can end the call. Empty form fields and a trading halt
    ''' come first, then ticker validity, then the bid/ask check. The order is sent only if all of
    ''' them pass.
    ''' </summary>
    Friend Sub submitOrder(ByVal strOrderLabel As String, ByVal ticker As String, ByVal orderEntry As String, ByVal orderItem As comboBoxItems)
        If frmClient.cmbOrderType.Text = "" Then Exit Sub
        If frmClient.txtOrderEntry.Text = "" Then Exit Sub
        If frmClient.cmbTickerResults.Text = "" Then Exit Sub

        If boolTradeAllowed = False Then
            traderMsgBox("Trading is halted", System.Drawing.Color.Red)
            Exit Sub
        End If

        ' tickerExists reruns the search, so cmbTickerResults is repopulated before the order goes
        ' out.
        If tickerExists(ticker) = False Then
            traderMsgBox("The entered ticker is not valid.  Please note that tickers are case sensitive", System.Drawing.Color.Red)
            Exit Sub
        End If

        ' checkBidAsk looks the ticker up in tickData, so the ticker must also be a key there.
        If checkBidAsk(ticker) = False Then
            Exit Sub
        End If

        Dim message, orderType As String
        Dim messageType As String

        Dim itemData As Integer = orderItem.itemData
        ' An itemData of -1 marks an item that cannot be ordered; its strExtraLabel is shown as
        ' the error.
        If itemData = -1 Then
            traderMsgBox(orderItem.strExtraLabel, System.Drawing.Color.Red)
            Exit Sub
        End If
        orderType = orderItem.strDescriptor
        If orderType = "" Then
            Exit Sub
        End If

        messageType = orderType
        ' The fields are joined with ChrW(28), the ASCII file separator, in the order ticker,
        ' order type, entry, label. The order type also serves as the message type.
        message = ticker & ChrW(28) & orderType & ChrW(28) & orderEntry & ChrW(28) & strOrderLabel

        Call sendMessageToServer(messageType, message, True)

        ' The ticker is a clickable entry only if it passed the earlier checks; this message tells
        ' the user to wait for the confirmation.
        message = "Order submitted: " & orderType & " of " & orderEntry & " of " & ticker _
                & ". Please wait for the order confirmation, this can take between 2 and 30 seconds"

        traderMsgBox(message, Drawing.Color.Plum)

    End Sub

    ''' <summary>
    ''' Finds the ticker's row through tickData and reads the security name from column 2.
    ''' Currencies always pass. Bonds take bid and ask from getPrice(9) and getPrice(11), and other
    ''' types from mtrxMktData columns 9 and 11.
    ''' </summary>
    Private Function checkBidAsk(ByVal strTicker As String) As Boolean

        Dim nTickerRow As Integer
        Dim strSecName As String
        Dim askString As String
        Dim xbond As clsTraderBond
        Dim bid, ask As Single

        nTickerRow = CType(tickData.item(strTicker), tickDataSet).tickerRow
        strSecName = mtrxTickers(nTickerRow, 2)
        askString = mtrxTickers(nTickerRow, 3)

        ' A security name not found in securities passes with no price check.
        If securities.containsKey(strSecName) Then
            Select Case DirectCast(securities.item(strSecName), clsTraderSecurity).secType
                Case modRTCommon.cTypeCurrency
                    checkBidAsk = True
                    Exit Function
                Case modRTCommon.cTypeBond
                    xbond = New clsTraderBond : xbond.secName = strSecName
                    bid = xbond.getPrice(9)
                    ask = xbond.getPrice(11)
                    ' Only a strictly crossed quote blocks the order: bid 10.5 against ask 10.4
                    ' returns False, while equal prices pass.
                    If bid > ask Then
                        traderMsgBox("The bid is greater than the ask on the data feed, so trade is temporarily suspended.  This usually only occurs before market open or after market close, for example on the ASX.  Please try again during regular trading hours of the exchange where this security is traded", Drawing.Color.Red)
                        Return False
                    End If
                Case Else
                    bid = myToSingle(mtrxMktData(nTickerRow, 9))
                    ask = myToSingle(mtrxMktData(nTickerRow, 11))
                    If bid > ask Then
                        traderMsgBox("The bid is greater than the ask on the data feed, so trade is temporarily suspended.  This usually only occurs before market open or after market close, for example on the ASX.  Please try again during regular trading hours of the exchange where this security is traded", Drawing.Color.Red)
                        Return False
                    End If
            End Select
        End If

        Return True

    End Function

End Module
