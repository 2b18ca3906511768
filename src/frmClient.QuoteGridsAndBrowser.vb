Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class frmClient
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds a quote grid in the compact layout: ticker, bid, ask, last, previous, change, two
    ''' ticker fields and an optional third. The grid row for ticker i comes from tickerDisplay(i);
    ''' zero or less means the ticker is hidden. The current and last-drawn values go to
    ''' setGridTextColor. With boolStoreOld, the grid drawn last in a refresh then stores the drawn
    ''' values in mtrxMktDataOld for the next refresh and adds the tick.
    ''' </summary>
    Private Sub updateMktDataGridSimple(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal boolStoreOld As Boolean)
        grd.Redraw = False
        Dim nCurrentCellRow, nCurrentCellCol, nCurrentCellRowSel, nCurrentCellColSel As Integer
        With grd
            ' The cursor and selection are saved before Clear and the resize, so they can be put
            ' back at the end if they still fit.
            nCurrentCellRow = .Row
            nCurrentCellCol = .Col
            nCurrentCellRowSel = .RowSel
            nCurrentCellColSel = .ColSel

            .Redraw = False
            .Clear()
        End With
        Dim i, j, l As Integer
        Dim shTextWidth, shMaxWidth As Integer
        Dim mc As Integer
        Dim plossPct As Single

        ' mc is the last ticker index in mtrxMktData. l, the upper bound of the ticker matrix's
        ' second dimension, decides whether ticker field 15 exists.
        mc = UBound(mtrxMktData)
        l = UBound(mtrxTickers, 2)
        ' Row 0 is the header, so the grid needs one row per displayed ticker plus one;
        ' tickerDisplay values are expected to run from 1 to nTickerDisplayed.
        grd.Rows = nTickerDisplayed + 1

        ' The ninth column is added only when mtrxTickers has a field 15 to show in it.
        If l >= 15 Then
            grd.Cols = 9
        Else
            grd.Cols = 8
        End If
        grd.FixedCols = 0
        j = 0
        ' Clear wiped all text, so only these five headers are rewritten; the header cells of
        ' columns 0 and 6 to 8 stay empty.
        grd.TextMatrix(j, 1) = cLangBid
        grd.TextMatrix(j, 2) = cLangAsk
        grd.TextMatrix(j, 3) = cLangLast
        grd.TextMatrix(j, 4) = cLangPrevious
        grd.TextMatrix(j, 5) = cLangChange

        ' Columns of mtrxMktData used here: 1 ticker, 2 bid, 4 ask, 6 last, 8 previous. The odd
        ' columns hold quantities and appear only in the full layout.
        For i = 1 To mc
            If tickerDisplay(i) > 0 Then
                Try
                    j = tickerDisplay(i)
                    grd.TextMatrix(j, 0) = mtrxMktData(i, 1)
                    ' Each price cell gets its current value, the value drawn last time, a side
                    ' flag (-1 bid, 1 ask, 0 last and previous) and the ticker.
                    setGridTextColor(grd, j, 1, mtrxMktData(i, 2), mtrxMktDataOld(i, 2), -1, mtrxMktData(i, 1))
                    setGridTextColor(grd, j, 2, mtrxMktData(i, 4), mtrxMktDataOld(i, 4), 1, mtrxMktData(i, 1))
                    setGridTextColor(grd, j, 3, mtrxMktData(i, 6), mtrxMktDataOld(i, 6), 0, mtrxMktData(i, 1))
                    setGridTextColor(grd, j, 4, mtrxMktData(i, 8), mtrxMktDataOld(i, 8), 0, mtrxMktData(i, 1))

                    grd.TextMatrix(j, 6) = mtrxTickers(i, 2)
                    grd.TextMatrix(j, 7) = mtrxTickers(i, 3)
                    If l >= 15 Then
                        grd.TextMatrix(j, 8) = mtrxTickers(i, 15)
                    End If

                    ' Change is last minus previous: last 101.5 and previous 100 give 1.5. It goes
                    ' through the shorter setGridTextColor overload with no old value.
                    plossPct = myToSingle(mtrxMktData(i, 6)) - myToSingle(mtrxMktData(i, 8))
                    setGridTextColor(grd, j, 5, plossPct)
                    ' The current prices become the old prices only after they are drawn. Moving
                    ' this above the setGridTextColor calls would make every cell compare a value
                    ' with itself, and so would storing them before the second grid is drawn.
                    If boolStoreOld Then
                        mtrxMktDataOld(i, 2) = mtrxMktData(i, 2)
                        mtrxMktDataOld(i, 4) = mtrxMktData(i, 4)
                        mtrxMktDataOld(i, 6) = mtrxMktData(i, 6)
                        mtrxMktDataOld(i, 8) = mtrxMktData(i, 8)

                        ' Only tickers that tickData reports an entry for get their bid, ask and
                        ' last appended to their tickDataSet.
                        If tickData(mtrxMktData(i, 1)) = True Then
                            CType(tickData.Item(mtrxMktData(i, 1)), tickDataSet).addTick(mtrxMktData(i, 2), mtrxMktData(i, 4), mtrxMktData(i, 6))
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        Next i

        ' Each column is sized to its widest text, measured in pixels with a minimum of 10, plus
        ' 1, then converted to twips because ColWidth is in twips. A widest text of 57 px gives 58
        ' px, which is 870 twips at 15 twips per pixel.
        For j = 0 To grd.Cols - 1
            shMaxWidth = 10
            For i = 0 To grd.Rows - 1
                Dim size As SizeF = gph.MeasureString(grd.TextMatrix(i, j), grd.Font)
                shTextWidth = size.Width
                If shMaxWidth < shTextWidth Then shMaxWidth = shTextWidth
            Next i
            shMaxWidth = shMaxWidth + 1
            shMaxWidth = shMaxWidth * VB6.TwipsPerPixelX
            grd.ColWidth(j) = shMaxWidth
        Next j

        With grd
            ' The saved cursor and selection are restored only if all four indices are still
            ' inside the resized grid; otherwise the grid keeps the position it has after the
            ' rebuild.
            If nCurrentCellRow <= .Rows - 1 And _
               nCurrentCellRowSel <= .Rows - 1 And _
               nCurrentCellCol <= .Cols - 1 And _
               nCurrentCellColSel <= .Cols - 1 Then
                .Row = nCurrentCellRow
                .Col = nCurrentCellCol
                .RowSel = nCurrentCellRowSel
                .ColSel = nCurrentCellColSel
            End If
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Same procedure as updateMktDataGridSimple in the wide layout: each price is followed by its
    ''' quantity, then previous and change, then the ticker fields in columns 9 to 11. Quantities
    ''' from the odd columns of mtrxMktData are written as plain text without the old-value
    ''' comparison.
    ''' </summary>
    Private Sub updateMktDataGridFull(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal boolStoreOld As Boolean)
        grd.Redraw = False

        Dim nCurrentCellRow, nCurrentCellCol, nCurrentCellRowSel, nCurrentCellColSel As Integer
        With grd
            nCurrentCellRow = .Row
            nCurrentCellCol = .Col
            nCurrentCellRowSel = .RowSel
            nCurrentCellColSel = .ColSel

            .Redraw = False
            .Clear()
        End With
        Dim i, j, l As Integer
        Dim shTextWidth, shMaxWidth As Integer
        Dim mc As Integer
        Dim plossPct As Single

        mc = UBound(mtrxMktData)
        l = UBound(mtrxTickers, 2)
        grd.Rows = nTickerDisplayed + 1

        If l >= 15 Then
            ' Twelve columns when ticker field 15 exists, eleven otherwise, as in the compact
            ' layout.
            grd.Cols = 12
        Else
            grd.Cols = 11
        End If
        grd.FixedCols = 0
        j = 0
        grd.TextMatrix(j, 1) = cLangBid
        grd.TextMatrix(j, 2) = cLangBid & " " & cLangQuantity
        grd.TextMatrix(j, 3) = cLangAsk
        grd.TextMatrix(j, 4) = cLangAsk & " " & cLangQuantity
        grd.TextMatrix(j, 5) = cLangLast
        grd.TextMatrix(j, 6) = cLangLast & " " & cLangQuantity
        grd.TextMatrix(j, 7) = cLangPrevious
        grd.TextMatrix(j, 8) = cLangChange
        For i = 1 To mc
            If tickerDisplay(i) > 0 Then
                Try
                    j = tickerDisplay(i)
                    grd.TextMatrix(j, 0) = mtrxMktData(i, 1)
                    setGridTextColor(grd, j, 1, mtrxMktData(i, 2), mtrxMktDataOld(i, 2), -1, mtrxMktData(i, 1))
                    grd.TextMatrix(j, 2) = mtrxMktData(i, 3)
                    setGridTextColor(grd, j, 3, mtrxMktData(i, 4), mtrxMktDataOld(i, 4), 1, mtrxMktData(i, 1))
                    grd.TextMatrix(j, 4) = mtrxMktData(i, 5)
                    setGridTextColor(grd, j, 5, mtrxMktData(i, 6), mtrxMktDataOld(i, 6), 0, mtrxMktData(i, 1))
                    grd.TextMatrix(j, 6) = mtrxMktData(i, 7)
                    setGridTextColor(grd, j, 7, mtrxMktData(i, 8), mtrxMktDataOld(i, 8), 0, mtrxMktData(i, 1))

                    ' Change is still column 6 minus column 8 of the data (last minus previous);
                    ' in this layout it is drawn in grid column 8.
                    plossPct = myToSingle(mtrxMktData(i, 6)) - myToSingle(mtrxMktData(i, 8))
                    setGridTextColor(grd, j, 8, plossPct)
                    grd.TextMatrix(j, 9) = mtrxTickers(i, 2)
                    grd.TextMatrix(j, 10) = mtrxTickers(i, 3)
                    If l >= 15 Then
                        grd.TextMatrix(j, 11) = mtrxTickers(i, 15)
                    End If
                    If boolStoreOld Then
                        mtrxMktDataOld(i, 2) = mtrxMktData(i, 2)
                        mtrxMktDataOld(i, 4) = mtrxMktData(i, 4)
                        mtrxMktDataOld(i, 6) = mtrxMktData(i, 6)
                        mtrxMktDataOld(i, 8) = mtrxMktData(i, 8)

                        If tickData(mtrxMktData(i, 1)) = True Then
                            CType(tickData.Item(mtrxMktData(i, 1)), tickDataSet).addTick(mtrxMktData(i, 2), mtrxMktData(i, 4), mtrxMktData(i, 6))
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        Next i

        ' Same width rule as the compact layout: widest text in pixels, at least 10, plus 1,
        ' converted to twips.
        For j = 0 To grd.Cols - 1
            shMaxWidth = 10
            For i = 0 To grd.Rows - 1
                Dim size As SizeF = gph.MeasureString(grd.TextMatrix(i, j), grd.Font)
                shTextWidth = size.Width
                If shMaxWidth < shTextWidth Then shMaxWidth = shTextWidth
            Next i
            shMaxWidth = shMaxWidth + 1
            shMaxWidth = shMaxWidth * VB6.TwipsPerPixelX
            grd.ColWidth(j) = shMaxWidth
        Next j

        With grd
            If nCurrentCellRow <= .Rows - 1 And _
               nCurrentCellRowSel <= .Rows - 1 And _
               nCurrentCellCol <= .Cols - 1 And _
               nCurrentCellColSel <= .Cols - 1 Then
                .Row = nCurrentCellRow
                .Col = nCurrentCellCol
                .RowSel = nCurrentCellRowSel
                .ColSel = nCurrentCellColSel
            End If
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Entry point for a quote refresh. When boolDisplayQuotes is False the quotes go to the web
    ''' view of frmDisplay. Otherwise both frmDisplay and frmDisplay1 grids are rebuilt, in full
    ''' layout when ViewPricesAndQuantities is checked and compact layout when it is not.
    ''' </summary>
    Sub updateMarketDisplayGrid()
        If boolDisplayQuotes = False Then
            frmDisplay.updateWebQuote()
        Else
            If ViewPricesAndQuantities.Checked = False Then
                updateMktDataGridSimple(frmDisplay.grdPortfolio, False)
                updateMktDataGridSimple(frmDisplay1.grdPortfolio, True)
            Else
                updateMktDataGridFull(frmDisplay.grdPortfolio, False)
                updateMktDataGridFull(frmDisplay1.grdPortfolio, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the URL to the browser on the selected tab. An empty URL, or any tab other than
    ''' support or trader, returns before the URL list is touched. With boolAddToList the URL is
    ''' shown in the combo box and added to its list if no item has the same text.
    ''' </summary>
    Public Sub NavigateBrowser(ByVal strURL As String, ByVal boolAddToList As Boolean)
        If strURL = "" Then Exit Sub
        Try
            If tabBrowsers.SelectedTab Is tabSupportBrowser Then
                browserSupport.Navigate(strURL)
            ElseIf tabBrowsers.SelectedTab Is tabTraderBrowser Then
                browserTrader.Navigate(strURL)
            Else
                Exit Sub
            End If

            If boolAddToList = True Then
                toolCmbURL.Text = strURL
                'if url is not in list, add it
                Dim i As Integer
                ' If a match is found, Exit For leaves i below Count; if not, the loop ends with i
                ' equal to Count. With three items and no match, i ends at 3 and the URL is added.
                ' An empty list also gives i = 0 = Count, so the URL is added.
                For i = 0 To toolCmbURL.Items.Count - 1
                    If toolCmbURL.Items(i).ToString = strURL Then Exit For
                Next
                If i = toolCmbURL.Items.Count Then toolCmbURL.Items.Add(strURL)
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Back, forward and stop act only on the browser of the selected tab; with any other tab
    ''' selected these buttons do nothing.
    ''' </summary>
    Private Sub toolBtnLeftArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolBtnLeftArrow.Click
        If tabBrowsers.SelectedTab Is tabSupportBrowser Then
            browserSupport.GoBack()
        ElseIf tabBrowsers.SelectedTab Is tabTraderBrowser Then
            browserTrader.GoBack()
        End If
    End Sub
    Private Sub toolBtnRightArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolBtnRightArrow.Click
        If tabBrowsers.SelectedTab Is tabSupportBrowser Then
            browserSupport.GoForward()
        ElseIf tabBrowsers.SelectedTab Is tabTraderBrowser Then
            browserTrader.GoForward()
        End If
    End Sub
    Private Sub toolBtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolBtnStop.Click
        If tabBrowsers.SelectedTab Is tabSupportBrowser Then
            browserSupport.Stop()
        ElseIf tabBrowsers.SelectedTab Is tabTraderBrowser Then
            browserTrader.Stop()
        End If
    End Sub
    ''' <summary>
    ''' Cancelling NewWindow keeps pages in browserTop from opening separate browser windows.
    ''' </summary>
    Private Sub browserTop_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles browserTop.NewWindow
        e.Cancel = True
    End Sub
    Private Sub browserRight_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Rebuilds the analytics dropdown for the chosen currency. Index 0 is always the "Select
    ''' Analytics" prompt. A named currency that currencies reports an entry for has its
    ''' clsTraderCurrency add its analytic items. "Global" adds a cross-rates item only when more
    ''' than one currency is loaded.
    ''' </summary>
    Private Sub cmbAnalyticCurrency_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAnalyticCurrency.SelectedIndexChanged
        'initialize  the cmbAnalytics dropdown
        cmbAnalytics.Items.Clear()
        Dim itm As New comboBoxItems
        itm.strItem = "Select Analytics"
        itm.itemData = 0
        cmbAnalytics.Items.Add(itm)

        Dim currencyName As String
        If cmbAnalyticCurrency.Text <> "Global" Then
            currencyName = cmbAnalyticCurrency.Text
            If currencies(currencyName) = True Then
                CType(currencies.item(currencyName), clsTraderCurrency).addAnalyticItems()
            End If
        Else
            If currencies.Count > 1 Then
                itm = New comboBoxItems
                itm.strItem = "Cross Rates"
                itm.itemData = 0
                cmbAnalytics.Items.Add(itm)
            End If
        End If
        ' With only the prompt present, the dropdown is locked on it. Otherwise the first real
        ' item, index 1, is selected, which raises this combo's own selection change.
        If cmbAnalytics.Items.Count = 1 Then
            cmbAnalytics.SelectedIndex = 0
            cmbAnalytics.Enabled = False
        Else
            cmbAnalytics.Enabled = True
            cmbAnalytics.SelectedIndex = 1
        End If
    End Sub



    Private Sub cmdSearchTicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearchTicker.Click
        searchForTicker(txtTicker.Text, False)
    End Sub

    Private Sub cmbTickerResults_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTickerResults.SelectedIndexChanged
        ' The flag is cleared before tickerSelected runs, so picking a ticker from the results
        ' always goes through the normal trade-window reset path.
        boolDontResetTradeWindow = False
        tickerSelected(False, True)
    End Sub

    ''' <summary>
    ''' Pressing Enter in the ticker box runs the same search as the search button.
    ''' </summary>
    Private Sub txtTicker_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyUp
        If e.KeyCode = Keys.Enter Then
            searchForTicker(txtTicker.Text, False)
        End If
    End Sub
    ''' <summary>
    ''' Besides the browser on the selected tab, browserTop is refreshed on every click.
    ''' </summary>
    Private Sub toolBtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolBtnRefresh.Click
        If tabBrowsers.SelectedTab Is tabSupportBrowser Then
            browserSupport.Refresh()
        ElseIf tabBrowsers.SelectedTab Is tabTraderBrowser Then
            browserTrader.Refresh()
        End If
        browserTop.Refresh()
    End Sub

    ''' <summary>
    ''' Guard order for a manual order: a trade type must be selected, the quantity must convert to
    ''' a nonzero number, the selected item must be a comboBoxItems, and it must not be the
    ''' "selecttrade" prompt. Only then does submitOrder receive the source "manual", the ticker
    ''' text from the results combo and the quantity as typed.
    ''' </summary>
    Private Sub cmdSubmitOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmitOrder.Click
        'this is where all checks are made
        If cmbOrderType.SelectedIndex = -1 Then
            myMsgBoxNew("Please select the trade.  Note that this dropdown now gets reset after any trade or change of ticker to prevent inadvertent trading", "Select Trade")
            Exit Sub
        End If

        Dim ticker As String
        Dim strQuantity As String
        Dim oi As comboBoxItems
        ticker = cmbTickerResults.Text
        strQuantity = txtOrderEntry.Text
        ' A quantity that converts to 0, such as "0", stops the order with a red message. Whatever
        ' the text, the raw string is what is passed on, not the converted number.
        If myToDouble(strQuantity) = 0 Then
            traderMsgBox("Please enter a valid quantity", Color.Red)
            Exit Sub
        End If
        ' If the selected item cannot be cast, oi becomes Nothing and the order is dropped without
        ' a message.
        Try
            oi = cmbOrderType.SelectedItem
        Catch ex As Exception
            oi = Nothing
        End Try

        If oi Is Nothing Then Exit Sub
        ' The prompt entry of the order-type list has descriptor "selecttrade"; it can be
        ' selected, so it is rejected here as well as by the index check.
        If oi.strDescriptor = "selecttrade" Then
            myMsgBoxNew("Please select the trade.  Note that this dropdown gets reset after any trade or change of ticker to be traded", "select Trade")
            Exit Sub
        End If

        submitOrder("manual", ticker, strQuantity, oi)

    End Sub
    Private Sub toolCmbURL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles toolCmbURL.KeyUp
        ' Keys.Enter and Keys.Return have the same value, so either test matches the Enter key.
        ' URLs typed here are also added to the list.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            NavigateBrowser(toolCmbURL.Text, True)
        End If
    End Sub

    Private Sub cmbOrderType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOrderType.SelectedIndexChanged
        ' The quantity label follows the selected order type, using that item's strLabel.
        lblOrderEntry.Text = CType(cmbOrderType.SelectedItem, comboBoxItems).strLabel
    End Sub

    Private Sub ViewMenuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewMenuToolStripMenuItem.Click
        MenuStrip2.Visible = True
    End Sub

    Private Sub HideMenuBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideMenuBarToolStripMenuItem.Click
        MenuStrip2.Visible = False

    End Sub


    ''' <summary>
    ''' Shows a quote window owned by this form, or restores it if it is minimized. The
    ''' not-logged-in message is only a warning: the method goes on and shows the window anyway.
    ''' </summary>
    Private Sub viewQuoteWindow(ByVal frm As Form, ByVal boolQuoteWindow As Boolean)
        If cClientSocket.getConnectedState = False Then
            traderMsgBox("You have to login to view quotes", Color.Red)
        End If
        If frm Is Nothing Then Exit Sub
        If frm.Visible = False Then
            frm.Show(Me)
        Else
            If frm.WindowState = FormWindowState.Minimized Then
                frm.WindowState = FormWindowState.Normal
            End If
        End If

    End Sub
    ''' <summary>
    ''' Closing the message banner hides it and its close button, and brings back browserTop or
    ''' lblLogo depending on iDisplay.
    ''' </summary>
    Private Sub btnLogoClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogoClose.Click
        If iDisplay = cDisplayBrowser Then
            browserTop.Visible = True
        Else
            lblLogo.Visible = True
        End If
        lblMsg.Visible = False
        btnLogoClose.Visible = False
    End Sub

    ''' <summary>
    ''' Fills frmSecurities' grid with only the securities flagged in boolSecurityDisplayed, packed
    ''' into consecutive grid rows from 0. Flags on 1 and 3 put them in rows 0 and 1. Matrix field j
    ''' goes to grid column j - 1.
    ''' </summary>
    Private Sub viewSecurityDefinitionsGrid()

        If cClientSocket.getConnectedState = False Then
            traderMsgBox("You have to login to view the security definitions", Color.Red)
        End If
        If mtrxSecurity Is Nothing Then Exit Sub
        frmSecurities.grdPortfolio.Redraw = False
        Dim icount As Integer = UBound(mtrxSecurity, 1)
        Dim i As Integer
        frmSecurities.grdPortfolio.Rows = nSecurityDisplayed + 1
        Dim j, shMaxWidth, shTextWidth As Integer
        j = UBound(mtrxSecurity, 2)
        ' The grid gets one column per field of the matrix's second dimension, fields 1 to j, so
        ' the grid's zero-based columns line up with the one-based fields.
        frmSecurities.grdPortfolio.Cols = j
        ' The loop's end value is read once from j before j is reset to 1, so reusing the variable
        ' still loops over every field.
        For j = 1 To j
            shMaxWidth = 0
            i = 0
            For i2 As Integer = 1 To icount
                If boolSecurityDisplayed(i2) = True Then
                    frmSecurities.grdPortfolio.TextMatrix(i, j - 1) = mtrxSecurity(i2, j)
                    shTextWidth = gph.MeasureString(mtrxSecurity(i2, j), frmSecurities.grdPortfolio.Font).Width
                    If shMaxWidth < shTextWidth Then shMaxWidth = shTextWidth
                    i = i + 1
                End If
            Next i2
            ' A column whose shown values are all empty keeps its previous width. There is no +1
            ' padding here, unlike the quote grids.
            If shMaxWidth > 0 Then
                shMaxWidth = shMaxWidth * VB6.TwipsPerPixelX
                frmSecurities.grdPortfolio.ColWidth(j - 1) = shMaxWidth
            End If
        Next j
        frmSecurities.grdPortfolio.Redraw = True
        ' The window is hidden and then shown again with this form as owner, so it reappears with
        ' the refreshed grid whether it was open, closed or minimized.
        frmSecurities.Visible = False
        frmSecurities.Show(Me)
        If frmSecurities.WindowState = FormWindowState.Minimized Then
            frmSecurities.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub ViewSecurityDefinitionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSecurityDefinitionsToolStripMenuItem.Click
        viewSecurityDefinitionsGrid()
    End Sub

    ''' <summary>
    ''' Fills frmTickers' grid from mtrxSupport using the ticker display flags, so support row i2 is
    ''' treated as belonging to ticker i2. Row 1 is always included along with every row whose
    ''' ticker has a display row.
    ''' </summary>
    Private Sub viewSupportURLS()

        If cClientSocket.getConnectedState = False Then
            traderMsgBox("You have to login to view the ticker definitions", Color.Red)
        End If
        If mtrxSupport Is Nothing Then Exit Sub
        frmTickers.grdPortfolio.Redraw = False
        Dim icount As Integer = UBound(mtrxSupport, 1)
        Dim i As Integer
        ' The +1 row holds matrix row 1, which is copied even though its tickerDisplay value is
        ' not checked.
        frmTickers.grdPortfolio.Rows = nTickerDisplayed + 1 'tickerDisplay(tickercount)=-1 means that it is not displayed
        Dim j, shMaxWidth, shTextWidth As Integer
        j = UBound(mtrxSupport, 2)
        frmTickers.grdPortfolio.Cols = j
        For j = 1 To j
            shMaxWidth = 0
            i = 0
            For i2 As Integer = 1 To icount
                If tickerDisplay(i2) > 0 Or i2 = 1 Then
                    frmTickers.grdPortfolio.TextMatrix(i, j - 1) = mtrxSupport(i2, j)
                    shTextWidth = gph.MeasureString(mtrxSupport(i2, j), frmTickers.grdPortfolio.Font).Width
                    If shMaxWidth < shTextWidth Then shMaxWidth = shTextWidth
                    i = i + 1
                End If
            Next i2
            If shMaxWidth > 0 Then
                shMaxWidth = shMaxWidth * VB6.TwipsPerPixelX
                frmTickers.grdPortfolio.ColWidth(j - 1) = shMaxWidth
            End If
        Next j
        frmTickers.grdPortfolio.Redraw = True
        frmTickers.Visible = False
        frmTickers.Show(Me)
        If frmTickers.WindowState = FormWindowState.Minimized Then
            frmTickers.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Same fill as viewSupportURLS, but from mtrxTickers and capped at 15 fields. A matrix with 20
    ''' fields shows fields 1 to 15 in grid columns 0 to 14.
    ''' </summary>
    Private Sub viewTickerDefinitionsGrid()

        If cClientSocket.getConnectedState = False Then
            traderMsgBox("You have to login to view the ticker definitions", Color.Red)
        End If
        If mtrxTickers Is Nothing Then Exit Sub
        frmTickers.grdPortfolio.Redraw = False
        Dim icount As Integer = UBound(mtrxTickers, 1)
        Dim i As Integer
        frmTickers.grdPortfolio.Rows = nTickerDisplayed + 1 'tickerDisplay(tickercount)=-1 means that it is not displayed
        Dim j, shMaxWidth, shTextWidth As Integer
        j = UBound(mtrxTickers, 2)
        If j > 15 Then j = 15
        frmTickers.grdPortfolio.Cols = j
        For j = 1 To j
            shMaxWidth = 0
            i = 0
            For i2 As Integer = 1 To icount
                ' Matrix row 1 always goes into grid row 0, followed by the displayed tickers in
                ' index order.
                If tickerDisplay(i2) > 0 Or i2 = 1 Then
                    frmTickers.grdPortfolio.TextMatrix(i, j - 1) = mtrxTickers(i2, j)
                    shTextWidth = gph.MeasureString(mtrxTickers(i2, j), frmTickers.grdPortfolio.Font).Width
                    If shMaxWidth < shTextWidth Then shMaxWidth = shTextWidth
                    i = i + 1
                End If
            Next i2
            If shMaxWidth > 0 Then
                shMaxWidth = shMaxWidth * VB6.TwipsPerPixelX
                frmTickers.grdPortfolio.ColWidth(j - 1) = shMaxWidth
            End If
        Next j
        frmTickers.grdPortfolio.Redraw = True
        frmTickers.Visible = False
        frmTickers.Show(Me)
        If frmTickers.WindowState = FormWindowState.Minimized Then
            frmTickers.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub ViewTickerDefinitionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewTickerDefinitionsToolStripMenuItem.Click
        viewTickerDefinitionsGrid()
    End Sub

    Private Sub ViewSecurityDefinitionsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSecurityDefinitionsToolStripMenuItem1.Click
        viewSecurityDefinitionsGrid()
    End Sub

    Private Sub ViewTickerDefinitionsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewTickerDefinitionsToolStripMenuItem1.Click
        viewTickerDefinitionsGrid()
    End Sub

    ''' <summary>
    ''' Enter moves through the login fields: IP address, then port, then login name, then password.
    ''' Enter in the password box clicks the login button.
    ''' </summary>
    Private Sub txtPassword_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyUp
        If e.KeyCode = Keys.Enter Then
            cmdLogin.PerformClick()
        End If
    End Sub

    Private Sub txtLoginName_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLoginName.KeyUp
        If e.KeyCode = Keys.Enter Then
            txtPassword.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Only while a debugger is attached, double-clicking the address field fills it with the local
    ''' IP address, shows its text and fills in fixed login values.
    ''' </summary>
    Private Sub txtIPAddress_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIPAddress.DoubleClick
        If System.Diagnostics.Debugger.IsAttached = True Then
            txtIPAddress.Text = cClientSocket.getLocalIPAddress()
            txtIPAddress.PasswordChar = ""
            txtLoginName.Text = "demo_user"
            txtPassword.Text = "YOUR_PASSWORD"
        End If
    End Sub

    Private Sub txtIPAddress_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIPAddress.KeyUp
        If e.KeyCode = Keys.Enter Then
            txtPortNumber.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Digits and control characters such as Backspace pass; any other typed character is discarded
    ''' and a notice is shown. Only keystrokes are filtered here, so text that reaches the box by
    ''' other means is not checked.
    ''' </summary>
    Private Sub txtPortNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPortNumber.KeyPress
        If Char.IsControl(e.KeyChar) = False And Char.IsDigit(e.KeyChar) = False Then
            e.Handled = True
            traderMsgBox("The port number consists of integers only", Color.RosyBrown)
        End If
    End Sub

    Private Sub txtPortNumber_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPortNumber.KeyUp
        If e.KeyCode = Keys.Enter Then
            txtLoginName.Focus()
        End If
    End Sub

    Private Sub ViewSessionHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSessionHistoryToolStripMenuItem.Click
        ' A frmSessionHistory that is Nothing is reported as no trades this session. Otherwise the
        ' window is shown owned by this form, or restored if it is minimized.
        If frmSessionHistory Is Nothing Then
            traderMsgBox("You have not made any trades during this session", Color.Red)
        Else
            If frmSessionHistory.Visible = False Then
                frmSessionHistory.Show(Me)
            Else
                If frmSessionHistory.WindowState = FormWindowState.Minimized Then
                    frmSessionHistory.WindowState = FormWindowState.Normal
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Lays out Panel2 on every resize. grdDisplay sits 2 px below ToolStrip2 and fills the panel
    ''' less 5 px of width and ToolStrip2's height plus 10 px. A 400 px high panel with a 25 px
    ''' strip gives a grid 365 px high.
    ''' </summary>
    Private Sub splitLeftTop_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles splitLeftTop.Resize
        btnLogoClose.Left = 0
        btnLogoClose.Top = 0
        grdDisplay.Top = ToolStrip2.Top + ToolStrip2.Height + 2
        grdDisplay.Left = 0
        grdDisplay.Width = splitLeftTop.Panel2.ClientRectangle.Width - 5
        grdDisplay.Height = splitLeftTop.Panel2.ClientRectangle.Height - ToolStrip2.Height - 10
        'the tabled listing alternates between tickers and supports.  re-position it
        If splitLeftTop.Panel2.Controls.Contains(grdSupport) Then
            grdSupport.Top = ToolStrip1.Top + ToolStrip1.Height + 2
            grdSupport.Left = 0
            grdSupport.Width = splitLeftTop.Panel2.ClientRectangle.Width
            grdSupport.Height = splitLeftTop.Panel2.ClientRectangle.Height - grdSupport.Top - 2
        End If
    End Sub

End Class
