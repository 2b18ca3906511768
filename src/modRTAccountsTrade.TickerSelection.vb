Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports dalriRa.modRTOptionsUtilities
Module modRTAccountsTrade

    ''' <summary>
    ''' Passed unchanged to setTradeWindow when a ticker is selected. Both quoteDblClick overloads
    ''' set it to False before they search, so a ticker picked from a quote grid always passes
    ''' False.
    ''' </summary>
    Public boolDontResetTradeWindow As Boolean



    ''' <summary>
    ''' Builds a two-level tree from one row of mtrxSupport, where column 1 holds the ticker and
    ''' later columns hold headings, labels and URLs. A cell that is not a URL and is followed by
    ''' another non-URL starts a new heading. A non-URL followed by a URL is a link label, and that
    ''' URL becomes the node's Tag. URL cells themselves match neither case and are skipped. For
    ''' example, Filings, 10-K, URL, News, Feed, URL gives Filings with child 10-K and News with
    ''' child Feed.
    ''' </summary>
    Private Sub setupSupportLinks(ByVal tv As System.Windows.Forms.TreeView, ByVal iTickerRow As Integer)


        Dim dictNodes As Dictionary(Of String, List(Of TreeNode))
        Dim AliasNodeList As List(Of TreeNode)
        Dim AliasNode, TickerNode As TreeNode
        Dim strReferenceName As String
        Dim iCol As Integer
        Dim iMaxNodes As Integer
        ' Cleared before the guards below, so a missing matrix or an out-of-range row leaves the
        ' tree empty rather than showing the previous ticker.
        tv.Nodes.Clear()

        Dim TickerRowUB As Integer

        If mtrxSupport Is Nothing Then
            Exit Sub
        End If
        TickerRowUB = UBound(mtrxSupport, 1)


        If iTickerRow > TickerRowUB Then
            Exit Sub
        End If
        Try


            dictNodes = New Dictionary(Of String, List(Of TreeNode))
            strReferenceName = ""

            iMaxNodes = 0


            ' The loop stops one column short of the upper bound because each step also reads
            ' column iCol + 1. It ends early at the first empty cell, so links after a gap are
            ' never read.
            For iCol = 2 To UBound(mtrxSupport, 2) - 1
                If mtrxSupport(iTickerRow, iCol) = "" Then Exit For


                If Not Uri.IsWellFormedUriString(mtrxSupport(iTickerRow, iCol), UriKind.Absolute) Then
                    If Not Uri.IsWellFormedUriString(mtrxSupport(iTickerRow, iCol + 1), UriKind.Absolute) Then
                        AliasNodeList = New List(Of TreeNode)
                        strReferenceName = mtrxSupport(iTickerRow, iCol)
                        ' A repeated heading gets its column number appended; a second News
                        ' heading at column 9 becomes News_9, which keeps the dictionary keys
                        ' unique.
                        If dictNodes.ContainsKey(strReferenceName) Then
                            strReferenceName = strReferenceName & "_" & iCol
                        End If

                        dictNodes.Add(strReferenceName, AliasNodeList)


                    ElseIf dictNodes.ContainsKey(strReferenceName) Then

                        ' Labels attach to the most recently added heading, which strReferenceName
                        ' still holds from an earlier step of this loop.
                        AliasNodeList = dictNodes(strReferenceName)
                        TickerNode = New TreeNode
                        TickerNode.Text = Trim(mtrxSupport(iTickerRow, iCol))
                        TickerNode.Tag = mtrxSupport(iTickerRow, iCol + 1)
                        AliasNodeList.Add(TickerNode)
                        If AliasNodeList.Count > iMaxNodes Then
                            iMaxNodes = AliasNodeList.Count
                        End If
                    End If
                End If
            Next iCol



            ' Each heading becomes a top-level node with its labels as children, in the order they
            ' were found in the row.
            For Each strReferenceName In dictNodes.Keys
                AliasNodeList = dictNodes(strReferenceName)
                AliasNode = New TreeNode

                AliasNode.Text = strReferenceName
                For Each TickerNode In AliasNodeList
                    AliasNode.Nodes.Add(TickerNode)
                Next TickerNode
                tv.Nodes.Add(AliasNode)
            Next strReferenceName
        Catch ex As Exception
        End Try


    End Sub


    ''' <summary>
    ''' Linear scan from row 1 that compares column 1 of each row with the ticker text. It returns 0
    ''' when nothing matches, and callers treat anything above 0 as found. mtrxSupport must not be
    ''' Nothing here, because GetUpperBound is called on it directly.
    ''' </summary>
    Private Function getSupportRow(ByVal strTicker As String) As Integer

        Dim iRow As Integer
        Dim iUB As Integer

        iUB = mtrxSupport.GetUpperBound(0)

        For iRow = 1 To iUB
            If myToString(mtrxSupport(iRow, 1)) = strTicker Then
                getSupportRow = iRow
                Exit Function
            End If
        Next iRow

        getSupportRow = 0
    End Function


    ''' <summary>
    ''' Runs after a ticker is chosen in cmbTickerResults. The selected item's itemData is the row
    ''' shared by mtrxTickers and mtrxMktData. Unless boolGridOnly is set or the support browser is
    ''' detached, it fills the support tree and grid and opens the first link. It then shows bid and
    ''' ask, sets up the trade window from the ticker's currencies, and can change the label colour.
    ''' </summary>
    Public Sub tickerSelected(ByVal boolGridOnly As Boolean, ByVal reColor As Boolean)

        Dim strTicker, strTradeCurr, strSecCurr As String
        Dim iRow, iTickerRow, iCol As Integer

        If securities Is Nothing Then Exit Sub
        If currencies Is Nothing Then Exit Sub
        strTicker = frmClient.cmbTickerResults.Text
        If strTicker = "" Then Exit Sub
        If frmClient.cmbTickerResults.SelectedItem Is Nothing Then
            Exit Sub
        End If

        iTickerRow = CType(frmClient.cmbTickerResults.SelectedItem, comboBoxItems).itemData

        If iTickerRow > 0 Then
            ' Support rows are found by ticker text through getSupportRow, because the combo's row
            ' number indexes mtrxTickers and not mtrxSupport.
            If (boolGridOnly = False) AndAlso ((mtrxSupport Is Nothing) = False And frmClient.DetachSupportBrowserFromQuoteWindow.Checked = False) Then
                iRow = getSupportRow(strTicker)

                If iRow > 0 Then
                    Try

                        setupSupportLinks(frmClient.tvWebSupport, iRow)

                        Dim cbHashTable As New clsGARRERIAHashList
                        Dim listColumn As ArrayList
                        Dim cbItem As comboBoxItems
                        Dim strReferenceName As String

                        strReferenceName = ""

                        Dim iMaxRows As Integer = 0


                        ' Repeats the heading and label parse from setupSupportLinks, but collects
                        ' comboBoxItems so the grid can be built. strItem holds the label and
                        ' strLabel holds the URL.
                        For iCol = 2 To UBound(mtrxSupport, 2) - 1
                            If mtrxSupport(iRow, iCol) = "" Then Exit For


                            If Not Uri.IsWellFormedUriString(mtrxSupport(iRow, iCol), UriKind.Absolute) Then
                                If Not Uri.IsWellFormedUriString(mtrxSupport(iRow, iCol + 1), UriKind.Absolute) Then
                                    listColumn = New ArrayList
                                    strReferenceName = mtrxSupport(iRow, iCol)
                                    If cbHashTable(strReferenceName) Then
                                        strReferenceName = strReferenceName & "_" & iCol
                                    End If

                                    cbHashTable.add(strReferenceName, listColumn)


                                ElseIf cbHashTable(strReferenceName) Then

                                    listColumn = cbHashTable.Item(strReferenceName)
                                    cbItem = New comboBoxItems
                                    cbItem.strItem = Trim(mtrxSupport(iRow, iCol))
                                    cbItem.strLabel = mtrxSupport(iRow, iCol + 1)
                                    listColumn.Add(cbItem)
                                    If listColumn.Count > iMaxRows Then
                                        iMaxRows = listColumn.Count
                                    End If
                                End If
                            End If
                        Next iCol

                        ' Columns are cleared and rebuilt on every selection, one per heading.
                        ' Sorting is programmatic only, so clicking a header does not reorder the
                        ' links.
                        With frmClient.dgvSupport
                            .Columns.Clear()
                            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                            .SelectionMode = DataGridViewSelectionMode.CellSelect
                            .RowHeadersVisible = False
                            .EditMode = DataGridViewEditMode.EditProgrammatically
                            .AutoGenerateColumns = False
                            .AllowUserToAddRows = False
                            .AllowUserToResizeRows = False
                            .ReadOnly = True

                            For Each strReferenceName In cbHashTable.Keys
                                .Columns.Add(strReferenceName, strReferenceName)
                            Next
                            For iCol = 0 To .Columns.Count - 1

                                .Columns(iCol).SortMode = DataGridViewColumnSortMode.Programmatic

                                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                            Next
                        End With

                        With frmClient
                            Dim dgvRow As DataGridViewRow
                            ' The grid gets as many rows as the longest heading has links. If
                            ' Filings has 3 links and News has 1, there are 3 rows and the News
                            ' column is blank in rows 2 and 3.
                            For iCol = 1 To iMaxRows
                                dgvRow = New DataGridViewRow
                                dgvRow.CreateCells(.dgvSupport)
                                .dgvSupport.Rows.Add(dgvRow)
                            Next iCol
                            Dim iColCell As Integer = 0

                            Dim cListColumn As ArrayList
                            For Each strReferenceName In cbHashTable.Keys
                                cListColumn = cbHashTable.Item(strReferenceName)

                                For iCol = 0 To cListColumn.Count - 1
                                    cbItem = cListColumn(iCol)
                                    ' Each cell shows the label and keeps the URL in Tag. Clicking
                                    ' a cell needs only the Tag, with no new parse of the matrix.
                                    .dgvSupport.Rows(iCol).Cells(iColCell).Value = cbItem.strItem
                                    .dgvSupport.Rows(iCol).Cells(iColCell).Tag = cbItem.strLabel
                                Next iCol
                                iColCell = iColCell + 1

                            Next


                        End With

                    Catch ex As Exception
                    End Try

                End If

                Try


                    ' Tab page 1 is renamed to the ticker before the support tab is selected by
                    ' name.
                    frmClient.tabBrowsers.TabPages(1).Text = strTicker
                    frmClient.tabBrowsers.SelectTab("tabSupportBrowser")

                    Dim tvNode As TreeNode
                    Dim link As String

                    If boolVerticalSupport Then

                        ' An empty tree or grid makes this index throw. The Catch below then skips
                        ' navigation, and the rest of the method still runs.
                        tvNode = frmClient.tvWebSupport.Nodes(0)

                        If tvNode.Nodes.Count > 0 Then

                            link = CStr(tvNode.Nodes(0).Tag)
                            ' The link is checked again before Navigate, so a Tag that is not an
                            ' absolute URL leaves the browser where it was.
                            If Uri.IsWellFormedUriString(link, System.UriKind.Absolute) Then
                                frmClient.browserSupport.Navigate(link)
                            End If
                        End If
                    Else

                        frmClient.dgvSupport.CurrentCell = frmClient.dgvSupport.Rows(0).Cells(0)
                        link = CStr(frmClient.dgvSupport.Rows(0).Cells(0).Tag)

                        If Uri.IsWellFormedUriString(link, System.UriKind.Absolute) Then
                            frmClient.browserSupport.Navigate(link)
                        End If
                    End If

                Catch ex As Exception

                End Try
            End If

            ' Column 2 of mtrxTickers gives the trade currency and column 3 gives the security
            ' currency. Both are used as keys into currencies below.
            strTradeCurr = mtrxTickers(iTickerRow, 2)
            strSecCurr = mtrxTickers(iTickerRow, 3)

            ' Bid and ask come from the same row of mtrxMktData. They appear only when quotes are
            ' displayed and bid/ask display is on; otherwise the labels are hidden and hold
            ' placeholder text.
            If boolDisplayQuotes And boolShowBidAsk Then
                frmClient.lblBid.Text = cLangBid & ": " & mtrxMktData(iTickerRow, colBid)
                frmClient.lblAsk.Text = cLangAsk & ": " & mtrxMktData(iTickerRow, colAsk)

                frmClient.lblBid.Visible = True
                frmClient.lblAsk.Visible = True
            Else
                frmClient.lblBid.Text = "Bid not shown"
                frmClient.lblAsk.Text = "Ask not shown"
                frmClient.lblBid.Visible = False
                frmClient.lblAsk.Visible = False
            End If

            ' When both currencies are known, the trade-currency object builds the trade window
            ' and the label reads "X per Y". When only the security currency is known, that object
            ' builds it with a shorter label. When the security currency is unknown, the trade
            ' grid is left as it was.
            If currencies(strSecCurr) And currencies(strTradeCurr) Then
                frmClient.grdTrade.Clear()

                ' Redraw stays off while setTradeWindow and autoColwidth fill the grid, so the
                ' grid repaints once when it is turned back on.
                frmClient.grdTrade.Redraw = False
                frmClient.lblSecTraded.Text = "The ticker " & strTicker & " is " & strTradeCurr & " per " & strSecCurr
                CType(currencies.item(strTradeCurr), clsTraderCurrency).setTradeWindow(iTickerRow, strTradeCurr, boolDontResetTradeWindow)
                frmClient.autoColwidth(frmClient.grdTrade)
                frmClient.grdTrade.Redraw = True

                ' The tooltip copies the label so the full ticker and currency text can still be
                ' read if the label is cut off.
                frmClient.ToolTip1.SetToolTip(frmClient.lblOrderEntry, frmClient.lblSecTraded.Text)
            ElseIf currencies(strSecCurr) Then
                frmClient.grdTrade.Clear()

                frmClient.grdTrade.Redraw = False
                frmClient.lblSecTraded.Text = strTradeCurr & " in " & strSecCurr
                CType(currencies.item(strSecCurr), clsTraderCurrency).setTradeWindow(iTickerRow, strTradeCurr, boolDontResetTradeWindow)
                frmClient.autoColwidth(frmClient.grdTrade)
                frmClient.grdTrade.Redraw = True
                frmClient.ToolTip1.SetToolTip(frmClient.lblOrderEntry, frmClient.lblSecTraded.Text)

            End If

            ' Each reselection moves the label through LightCyan, LightCoral, LightGreen and
            ' LightSteelBlue, then back to LightCyan. Any other colour starts the cycle at
            ' LightCyan. Refresh repaints the label at once.
            If reColor Then
                If frmClient.lblSecTraded.BackColor = Color.LightCyan Then
                    frmClient.lblSecTraded.BackColor = Color.LightCoral
                ElseIf frmClient.lblSecTraded.BackColor = Color.LightCoral Then
                    frmClient.lblSecTraded.BackColor = Color.LightGreen
                ElseIf frmClient.lblSecTraded.BackColor = Color.LightGreen Then
                    frmClient.lblSecTraded.BackColor = Color.LightSteelBlue
                Else
                    frmClient.lblSecTraded.BackColor = Color.LightCyan
                End If
                frmClient.lblSecTraded.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the iCol-th absolute URL in the ticker's support row, counting URL cells only from
    ''' column 1, so iCol = 2 opens the second URL. Nothing happens when quotes are displayed, when
    ''' iCol is 0, or when the ticker is unknown.
    ''' </summary>
    Public Sub supportClickNew(ByVal strTicker As String, ByVal iCol As Integer)
        Dim iRow, iColUB As Integer
        Dim iLinkCol As Integer
        Dim strLink As String
        Dim strURL As String
        Dim iNumCol As Integer

        If boolDisplayQuotes Then Exit Sub
        If mtrxTickers Is Nothing Then Exit Sub
        If iCol = 0 Then Exit Sub
        If Not tickerExists(strTicker) Then Exit Sub
        iRow = UBound(mtrxSupport, 1)
        iColUB = UBound(mtrxSupport, 2)

        ' The upper bound is read once when the loop starts, so reusing iRow as both limit and
        ' counter still scans every row up to UBound.
        For iRow = 1 To iRow
            strLink = myToString(mtrxSupport(iRow, 1))
            If strTicker = strLink Then

                iNumCol = 0
                For iLinkCol = 1 To iColUB

                    If Uri.IsWellFormedUriString(mtrxSupport(iRow, iLinkCol), UriKind.Absolute) Then
                        iNumCol = iNumCol + 1
                        If iNumCol = iCol Then
                            strURL = myToString(mtrxSupport(iRow, iLinkCol))
                            frmClient.browserSupport.Navigate(strURL)
                            frmClient.tabBrowsers.SelectTab("tabSupportBrowser")
                            Exit Sub
                        End If
                    End If
                Next iLinkCol

            End If

        Next iRow

    End Sub

    ''' <summary>
    ''' Copies the ticker into the search box, clears the name-search option and searches with
    ''' False. It then selects the trade tab. boolDontResetTradeWindow is cleared first, so the
    ''' trade window set up for the new ticker gets False.
    ''' </summary>
    Public Sub quoteDblClick(ByVal tkr As String)
        If Not boolInitialized Then Exit Sub

        boolDontResetTradeWindow = False
        frmClient.txtTicker.Text = tkr
        If frmClient.chkSearchNames.Checked Then
            frmClient.chkSearchNames.Checked = False
        End If
        searchForTicker(frmClient.txtTicker.Text, False)
        frmClient.tabTrader.SelectTab("tabTrade")
    End Sub

    ''' <summary>
    ''' Same steps as the string overload, with the ticker taken from column 0 of the grid's current
    ''' row.
    ''' </summary>
    Public Sub quoteDblClick(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        If Not boolInitialized Then Exit Sub

        boolDontResetTradeWindow = False
        frmClient.txtTicker.Text = grd.TextMatrix(grd.Row, 0)
        If frmClient.chkSearchNames.Checked Then
            frmClient.chkSearchNames.Checked = False
        End If

        searchForTicker(frmClient.txtTicker.Text, False)
        frmClient.tabTrader.SelectTab("tabTrade")


    End Sub
    ''' <summary>
    ''' Fills grdSupport with a header row, a Portfolio totals row at row 1, an empty row 2, and one
    ''' row per bond from row 3. The grid is first sized to 4 + count rows and finally trimmed to 3
    ''' + count.
    ''' </summary>
    Public Sub showBondAnalytics(ByVal bonds As clsGARRERIAHashList)
        Dim bond As clsTraderBond
        Dim Pos As Integer
        Dim iRow, iCol As Integer
        Dim arrAnalytics() As String
        Dim sv As Single = 0
        Dim S1 As Single
        Dim V1 As Single
        Dim Mv As Single
        Dim MC As Single
        Dim ny As Single

        If bonds Is Nothing Then Exit Sub
        If bonds.Count = 0 Then Exit Sub
        V1 = 0
        MC = 0
        S1 = 0

        With frmClient.grdSupport
            .Rows = 4 + bonds.Count
            .Cols = 9
            .FixedRows = 1
            .Row = 0

            For iCol = 0 To .Cols - 1
                .Col = iCol
                .CellBackColor = Color.Yellow
            Next iCol
            iCol = 0
            .TextMatrix(iCol, 1) = "Value"
            .TextMatrix(iCol, 2) = "Position"
            .TextMatrix(iCol, 3) = "YTM"
            .TextMatrix(iCol, 4) = "Duration"
            .TextMatrix(iCol, 5) = "Convexity"
            .TextMatrix(iCol, 6) = "$ Duration"
            .TextMatrix(iCol, 7) = "$ Convexity"
            .TextMatrix(iCol, 8) = "Quote"


            .TextMatrix(1, 0) = "Portfolio"


            iRow = 2

            ' Each bond's showAnalytics supplies nine cells, indexes 0 to 8. Column 2 is then
            ' replaced by the quantity, converted by CInt and shown with two decimals.
            For Each bond In bonds.values
                iRow = iRow + 1

                ReDim arrAnalytics(8)
                arrAnalytics = bond.showAnalytics()
                For iCol = 0 To 8

                    .TextMatrix(iRow, iCol) = arrAnalytics(iCol)
                Next

                Pos = CInt(bond.getQty())
                .TextMatrix(iRow, 2) = FormatNumber(Pos, 2)
                ' Pos weights the dollar duration, dollar convexity and yield sums. Mv adds each
                ' bond's getPositionValue instead.
                Mv = Mv + bond.getPositionValue()
                S1 = S1 + (Pos * bond.dollarDuration)
                MC = MC + (Pos * bond.dollarConvexity)
                ny = ny + (bond.YTM * Pos * bond.dollarDuration)
            Next bond
            .TextMatrix(1, 1) = FormatNumber(Mv, 2, True, False, True)
            .TextMatrix(1, 6) = FormatNumber(S1, 2, True, False, True)
            .TextMatrix(1, 7) = FormatNumber(MC, 2, True, False, True)
            ' A zero market value leaves duration and convexity as N/A, so the division is never
            ' done by zero.
            If Mv Then

                ' Duration is the summed dollar duration divided by market value. Convexity is the
                ' summed dollar convexity divided by market value.
                sv = S1 / Mv
                .TextMatrix(1, 4) = FormatNumber(sv, 2, True, False, True)
                V1 = (MC / Mv)


                .TextMatrix(1, 5) = FormatNumber(V1, 2, True, False, True)
            Else
                writeNA(frmClient.grdSupport, 1, 4)
                writeNA(frmClient.grdSupport, 1, 5)
            End If

            If S1 Then
                ' The yield is weighted by each bond's dollar duration and shown as a percentage.
                ' With positions 10 and 20, dollar durations 5 and 2, and YTMs 0.04 and 0.06, S1 =
                ' 90 and ny = 4.4. That gives 4.4 / 90 ≈ 0.0489, shown as 4.89.
                ny = ny / S1

                .TextMatrix(1, 3) = FormatNumber(ny * 100, 2)
            Else
                writeNA(frmClient.grdSupport, 1, 3)
            End If
            .Rows = iRow + 1
        End With


    End Sub

    ''' <summary>
    ''' Puts one grdSupport row per stock that has fundamentals, under a yellow header of eight
    ''' model columns. The grid is sized for every stock, so stocks without fundamentals leave blank
    ''' rows at the bottom.
    ''' </summary>
    Public Sub showStockMCPM(ByVal stocks As clsGARRERIAHashList)
        Dim arrModel() As String

        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub
        With frmClient.grdSupport
            .Rows = 1 + stocks.Count
            .Cols = 8
            .FixedRows = 1
            .Row = 0
            Dim stock As clsTraderStock
            Dim iCol, iRow As Integer
            Dim arr2() As String


            For iCol = 0 To .Cols - 1
                .Col = iCol
                .CellBackColor = Color.Yellow
            Next iCol
            iCol = 0
            .TextMatrix(iCol, 0) = "Name"
            .TextMatrix(iCol, 1) = "Mkt Price"
            .TextMatrix(iCol, 2) = "Cost of Capital"
            .TextMatrix(iCol, 3) = "Put Value"
            .TextMatrix(iCol, 4) = "Bond Yield"
            .TextMatrix(iCol, 5) = "Div Yield"
            .TextMatrix(iCol, 6) = "Volatility"
            .TextMatrix(iCol, 7) = "Term"

            ReDim arrModel(7)

            For Each stock In stocks.values
                If stock.hasFundamentals Then

                    ' setSecurityParameters(0) is called on each stock just before its MCPMModel
                    ' row is read.
                    stock.setSecurityParameters(0)

                    ' In this loop iCol counts grid rows and iRow counts the eight columns. The
                    ' counter starts from the header row, so the first qualifying stock lands on
                    ' row 1.
                    iCol = iCol + 1
                    ReDim arr2(7)
                    arr2 = stock.MCPMModel()
                    For iRow = 0 To 7
                        .TextMatrix(iCol, iRow) = arr2(iRow)
                    Next
                End If
            Next stock
        End With
    End Sub



End Module
