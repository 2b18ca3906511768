Option Strict Off
Option Explicit On

Imports System.Collections
Imports System.Windows.Forms

''' <summary>
''' Builds every report grid from the session records in sourceData.dataArray, each a DataRow with
''' Date, Time, Security, Action, Price, Quantity, Quote, Trader, PortfolioString and RecordNumber
''' columns. Each builder clears the DataGridView, adds its own columns and fills rows by walking
''' the records in the collection's enumeration order, so the row order of every report follows that
''' order. The shared collections and matrices it uses (securities, currencies, mtrxTickers,
''' mtrxMktData, tickData) are only read here.
''' </summary>
Public Class clsHistoryReports
    Inherits clsBaseHistory

    ''' <summary>
    ''' Report identifiers stored as itemData on the report combo items by loadItems and matched in
    ''' reportSelected and reportSelectedChanged. Several of these values also serve elsewhere as
    ''' plain integers: array bounds, PortfolioString field indexes and grid cell indexes in the
    ''' replay, P/L and performance code. Renumbering one therefore also changes those sizes and
    ''' positions.
    ''' </summary>
    Const cAllHistory As Integer = 0
    Const cMktValue As Integer = 1
    Const cPLSecurity As Integer = 2
    Const cPLAll As Integer = 3
    Const cReplaySecurity As Integer = 4
    Const cLimitOrder As Integer = 5
    Const cDailyMktValue As Integer = 6
    Const cTransactionCost As Integer = 7
    Const cMVSecurity As Integer = 8
    Const cPrices As Integer = 9
    Const cPerformance As Integer = 10
    Const cPositionSummary As Integer = 11
    Const cVaRExcessions As Integer = 12
    Const cMarginActivity As Integer = 13
    Const cMarginSecurity As Integer = 14
    Const cAllTrades As Integer = 15
    Const cPositionValues As Integer = 16


    ''' <summary>
    ''' Returns True only when the selected report is the price report and the ticker box names a
    ''' known ticker. That ticker's security (column 2 of its mtrxTickers row) and currency (column
    ''' 3) must both be registered, and the security's type must be stock, index or ETF. Every other
    ''' path, including an empty ticker box, returns False.
    ''' </summary>
    Public Function isStock(ByVal cmbReport As System.Windows.Forms.ComboBox, ByVal cmbTicker As ToolStripComboBox) As Boolean
        'here check whether currently selected ticker is classified as a stock, index or etf.
        Dim cItem As comboBoxItems = cmbReport.SelectedItem
        If cItem.itemData <> cPrices Then Return False
        If cmbTicker.Text = "" Or Not tickerExists(cmbTicker.Text) Then Return False
        ' tickerRow links the tick data to its row in mtrxTickers, which holds the security and
        ' currency names read next.
        Dim tickDT As tickDataSet = tickData.item(cmbTicker.Text)
        Dim strSecurity As String = mtrxTickers(tickDT.tickerRow, 2)
        Dim strCurrency As String = mtrxTickers(tickDT.tickerRow, 3)
        ' securities(...) and currencies(...) are used as true/false tests, so the item lookups
        ' below run only for names present in both collections.
        If securities(strSecurity) And currencies(strCurrency) Then
            If CType(securities.item(strSecurity), clsTraderSecurity).secType = cTypeStock Then
                Return True
            ElseIf CType(securities.item(strSecurity), clsTraderSecurity).secType = cTypeIndex Then
                Return True
            ElseIf CType(securities.item(strSecurity), clsTraderSecurity).secType = cTypeETF Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shows the security label and picker only for the reports that read cmbSecurity.Text in
    ''' reportSelected: per-security P&amp;L, replay, margin activity and market value. Every other
    ''' report hides them, and those reports ignore the picker's value.
    ''' </summary>
    Public Sub reportSelectedChanged(ByVal cItem As comboBoxItems, ByVal lblSecurity As System.Windows.Forms.Label, ByVal cmbSecurity As System.Windows.Forms.ComboBox)
        If cItem.itemData = cPLSecurity Or cItem.itemData = cReplaySecurity Or cItem.itemData = cMarginSecurity Then
            lblSecurity.Visible = True
            cmbSecurity.Visible = True
        ElseIf cItem.itemData = cMVSecurity Then
            lblSecurity.Visible = True
            cmbSecurity.Visible = True
        Else
            lblSecurity.Visible = False
            cmbSecurity.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Clears any existing columns, reduces the Global value series to end-of-day points and hands
    ''' it to showAllHistoryFiltered, which lays out the grid.
    ''' </summary>
    Private Sub showAllHistory(ByVal grdHistory As System.Windows.Forms.DataGridView)
        If grdHistory IsNot Nothing Then
            If grdHistory.ColumnCount > 0 Then
                grdHistory.Columns.Clear()
            End If
        End If

        ' Selects records with Security "Global" and Action "Value", taking Quantity as the value.
        ' createEndOfDayHistory runs before the series is used at end-of-day level, the same order
        ' every report here keeps.
        Dim col As priceHistory = getIndividualHistory("Global", "Value", "Quantity")
        col.createEndOfDayHistory()
        showAllHistoryFiltered(grdHistory, col)

    End Sub
    ''' <summary>
    ''' Dispatches on the report id in cItem.itemData to the builder that rebuilds grdHistory.
    ''' Returns True only for the end-of-day market value and price reports, the two that also
    ''' receive tsCombo, and False for everything else. A Nothing item exits before any grid change.
    ''' Per-security reports do nothing when cmbSecurity.Text is not a registered security, leaving
    ''' the previous grid in place.
    ''' </summary>
    Public Function reportSelected(ByVal cItem As comboBoxItems, ByVal grdHistory As DataGridView, ByVal cmbSecurity As ComboBox, ByVal tsCombo As ToolStripComboBox, ByVal lblFIFO As Label) As Boolean
        If cItem Is Nothing Then Exit Function
        ' The FIFO label is hidden first and shown again only by the two P&L reports, so it never
        ' stays visible over another report.
        lblFIFO.Visible = False
        Dim needsDayStart As Boolean = False
        Select Case cItem.itemData
            Case cAllHistory
                ' Rows.Add and Rows.Clear are not allowed on a data-bound DataGridView, so the
                ' data source is cleared first. Every builder below repeats the same three steps
                ' in this order.
                grdHistory.DataSource = Nothing
                grdHistory.Columns.Clear()
                grdHistory.Rows.Clear()
                showAllHistory(grdHistory)
            Case cReplaySecurity
                If securities(cmbSecurity.Text) Then
                    ' The variable name is bracketed because cType is also a language keyword. The
                    ' security type chooses the replay layout: currencies show cash and credit
                    ' figures, stock-like types show cash, margin, short and volume figures, and
                    ' futures show position and obligation. A type outside these lists produces no
                    ' grid.
                    Dim [cType] As Integer = CType(securities.item(cmbSecurity.Text), clsTraderSecurity).secType
                    Select Case [cType]
                        Case cTypeCurrency

                            replayCurrencyHistory(cmbSecurity.Text, grdHistory)

                        Case cTypeStock, cTypeBond, cTypeEquityOption, cTypeCurrencyOption, cTypeCommodity, cTypeCommodityOption, cTypeIndex, cTypeETF

                            replayStockHistory(cmbSecurity.Text, grdHistory)

                        Case cTypeEquityFuture, cTypeDepositFuture, cTypeFedFundFuture, cTypeCurrencyFuture, cTypeCommodityFuture

                            replayFuturesHistory(cmbSecurity.Text, grdHistory)

                    End Select

                End If

            Case cPLSecurity

                If securities(cmbSecurity.Text) Then
                    ' The upper bound cPositionSummary - 1 is 10, giving the 11 cells (0 to 10)
                    ' that profitLoss writes for each row, from Date through RecordNumber.
                    Dim paramList(cPositionSummary - 1) As String
                    Dim strSecName As String = cmbSecurity.Text
                    Dim price As Single
                    Dim unRealized As Single

                    ' price and unRealized are filled by reference but not read here. Passing True
                    ' makes profitLoss rebuild grdHistory as a trade-by-trade FIFO report with
                    ' summary rows at the end.
                    profitLoss(strSecName, paramList, price, unRealized, True, grdHistory)
                    lblFIFO.Visible = True
                End If

            Case cPLAll
                profitLossAll(grdHistory)
                lblFIFO.Visible = True
            Case cLimitOrder
                showLimitOrderHistory(grdHistory)

            Case cAllTrades
                showAllTrades(grdHistory)

            Case cMktValue
                showMktValueHistory(grdHistory)

            Case cDailyMktValue
                showDailyMktValue1(grdHistory, tsCombo)
                needsDayStart = True

            Case cTransactionCost
                transactionCostHistory(grdHistory)

            Case cMVSecurity
                If securities(cmbSecurity.Text) Then

                    mktValueHistory(cmbSecurity.Text, grdHistory)
                End If
            Case cPrices
                showPriceHistory(grdHistory, tsCombo)
                needsDayStart = True
            Case cPerformance
                showPerformance(grdHistory)

            Case cPositionSummary
                dailyPositionSummary(grdHistory)

            Case cPositionValues
                dailyPositionValue(grdHistory)

            Case cVaRExcessions
                showVaRExcessions(grdHistory)
            Case cMarginActivity
                showMarginActivity(grdHistory)
            Case cMarginSecurity
                If securities(cmbSecurity.Text) Then
                    Me.showMarginActivity(cmbSecurity.Text, grdHistory)
                End If

        End Select

        ' The first column (Date, Trader, Security or the row titles, depending on the report) is
        ' frozen so it stays in view when wide reports scroll sideways. Both autosize calls fit
        ' every column to its widest cell, headers included. A history without rows has no columns.
        If grdHistory.ColumnCount > 0 Then grdHistory.Columns(0).Frozen = True
        grdHistory.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        grdHistory.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        Return needsDayStart

    End Function
    ''' <summary>
    ''' Collects distinct Trader values in first-seen order. ArrayList.Contains is a linear scan, so
    ''' time grows with records times traders.
    ''' </summary>
    Private Function getTraderNames() As ArrayList
        Dim aList As New ArrayList
        For Each de As DictionaryEntry In sourceData.dataArray
            Dim row As DataRow = de.Value
            If Not aList.Contains(row.Item("Trader")) Then
                aList.Add(row.Item("Trader"))
            End If
        Next
        Return aList
    End Function
    ''' <summary>
    ''' Builds a priceHistory from records that match the action and security exactly and the trader
    ''' without regard to case, both sides being lower-cased. Each match adds its Date, the
    ''' requested field and RecordNumber. With Option Strict Off, the tolower call on the untyped
    ''' cell is resolved at run time.
    ''' </summary>
    Private Function getIndividualHistory(ByVal traderName As String, ByVal strSecName As String, ByVal strActionValue As String, ByVal strFieldName As String) As priceHistory
        Dim row As DataRow
        Dim col As priceHistory = New priceHistory
        col.initialize()

        traderName = traderName.ToLower

        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If row.Item("Action") = strActionValue And _
                row.Item("Security") = strSecName And _
                row.Item("Trader").tolower = traderName Then
                col.addItem(row.Item("Date"), row.Item(strFieldName), row.Item("RecordNumber"))
            End If
        Next
        Return col
    End Function

    ''' <summary>
    ''' Same selection without the trader filter, so records of every trader for that security and
    ''' action go into one series.
    ''' </summary>
    Private Function getIndividualHistory(ByVal strSecName As String, ByVal strActionValue As String, ByVal strFieldName As String) As priceHistory
        Dim row As DataRow
        Dim col As priceHistory = New priceHistory
        col.initialize()

        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If row.Item("Action") = strActionValue And _
                row.Item("Security") = strSecName Then
                col.addItem(row.Item("Date"), row.Item(strFieldName), row.Item("RecordNumber"))
            End If
        Next
        Return col
    End Function


    ''' <summary>
    ''' One grid row per Market Value record of the security, in record order, with Quantity holding
    ''' the value. FormatNumber uses 2 decimals, a leading digit, parentheses for negatives and
    ''' digit grouping. So -1234.5 shows as (1,234.50) under a culture that groups with commas.
    ''' </summary>
    Private Sub mktValueHistory(ByVal strSecName As String, ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim paramList(3) As String
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Value", "Value")
        grdHistory.Columns.Add("RecordNumber", "Record Number")
        Dim floatValue As Single
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value

            If row.Item("Action") = "Market Value" And _
                row.Item("Security") = strSecName Then
                paramList(0) = row.Item("Date")
                paramList(1) = row.Item("Time")
                floatValue = myToSingle(row.Item("Quantity"))
                paramList(2) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)
                paramList(3) = row.Item("RecordNumber")
                grdHistory.Rows.Add(paramList)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Lists every record whose Action contains "margin" or "short" in any case, across all
    ''' securities. This takes in plain, auto, limit, stop and trail variants such as marginbuy,
    ''' shortsale and shortcover. The column keyed Currency receives the record's Security value.
    ''' </summary>
    Private Sub showMarginActivity(ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim paramList(6) As String
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Currency", "Currency")
        grdHistory.Columns.Add("Order", "Action")
        grdHistory.Columns.Add("Price", "Price")
        grdHistory.Columns.Add("Quantity", "Amount")
        grdHistory.Columns.Add("RecordNumber", "Record Number")
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value

            If row.Item("Action").ToString.ToLower.Contains("margin") Or row.Item("Action").ToString.ToLower.Contains("short") Then

                paramList(0) = row.Item("Date")
                paramList(1) = row.Item("Time")
                paramList(2) = row.Item("Security")
                paramList(3) = row.Item("Action")
                paramList(4) = row.Item("Price")
                paramList(5) = row.Item("Quantity")
                paramList(6) = row.Item("RecordNumber")
                grdHistory.Rows.Add(paramList)

            End If
        Next

    End Sub

    ''' <summary>
    ''' Same filter as the overload above, applied only to records of strSecName. The security test
    ''' runs first, so the action text is examined only for that security.
    ''' </summary>
    Private Sub showMarginActivity(ByVal strSecName As String, ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim paramList(6) As String
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Currency", "Currency")
        grdHistory.Columns.Add("Order", "Action")
        grdHistory.Columns.Add("Price", "Price")
        grdHistory.Columns.Add("Quantity", "Amount")
        grdHistory.Columns.Add("RecordNumber", "Record Number")
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value

            If row.Item("Security") = strSecName Then
                If row.Item("Action").ToString.ToLower.Contains("margin") Or row.Item("Action").ToString.ToLower.Contains("short") Then

                    paramList(0) = row.Item("Date")
                    paramList(1) = row.Item("Time")
                    paramList(2) = row.Item("Security")
                    paramList(3) = row.Item("Action")
                    paramList(4) = row.Item("Price")
                    paramList(5) = row.Item("Quantity")
                    paramList(6) = row.Item("RecordNumber")
                    grdHistory.Rows.Add(paramList)

                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Matches actions containing "transactioncost" in any case. The amount shown is the record's
    ''' Quantity, passed through unformatted.
    ''' </summary>
    Private Sub transactionCostHistory(ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim paramList(5) As String
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Currency", "Currency")
        grdHistory.Columns.Add("Order", "Action")
        grdHistory.Columns.Add("Quantity", "Amount")
        grdHistory.Columns.Add("RecordNumber", "Record Number")
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value

            If row.Item("Action").ToString.ToLower.Contains("transactioncost") Then

                paramList(0) = row.Item("Date")
                paramList(1) = row.Item("Time")
                paramList(2) = row.Item("Security")
                paramList(3) = row.Item("Action")
                paramList(4) = row.Item("Quantity")
                paramList(5) = row.Item("RecordNumber")
                grdHistory.Rows.Add(paramList)

            End If
        Next

    End Sub
    ''' <summary>
    ''' Lists any action containing limit, stop or trail, in any case. Order records and fills
    ''' tagged with those prefixes, such as "limit cashbuy" or "trail cashsell", therefore appear
    ''' together.
    ''' </summary>
    Private Sub showLimitOrderHistory(ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim paramList(6) As String
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Ticker", "Ticker")
        grdHistory.Columns.Add("Order", "Order")
        grdHistory.Columns.Add("Price", "Price")
        grdHistory.Columns.Add("Quantity", "Quantity")
        grdHistory.Columns.Add("RecordNumber", "Record Number")

        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If row.Item("Action").ToString.ToLower.Contains("limit") Or row.Item("Action").ToString.ToLower.Contains("stop") Or row.Item("Action").ToString.ToLower.Contains("trail") Then
                paramList(0) = row.Item("Date")
                paramList(1) = row.Item("Time")
                paramList(2) = row.Item("Security")
                paramList(3) = row.Item("Action")
                paramList(4) = row.Item("Price")
                paramList(5) = row.Item("Quantity")
                paramList(6) = row.Item("RecordNumber")
                grdHistory.Rows.Add(paramList)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Lists every record whose Security is "Global", whatever its action, with the trader in the
    ''' first column. paramList(cReplaySecurity) has upper bound 4, giving the five cells for the
    ''' five columns.
    ''' </summary>
    Private Sub showMktValueHistory(ByVal grdHistory As DataGridView)

        Dim row As DataRow
        Dim paramList(cReplaySecurity) As String
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Trader", "Trader")
        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Value", "Value")
        grdHistory.Columns.Add("RecordNumber", "Record Number")

        Dim floatValue As Single
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value

            If row.Item("Security") = "Global" Then
                paramList(0) = row.Item("Trader")
                paramList(1) = row.Item("Date")
                paramList(2) = row.Item("Time")
                ' CType converts the untyped cell straight to Single. The value is then shown with
                ' 2 decimals, grouping and parentheses for negatives.
                floatValue = CType(row.Item("Quantity"), Single)
                paramList(3) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)
                paramList(4) = row.Item("RecordNumber")
                grdHistory.Rows.Add(paramList)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Computes portfolio and benchmark statistics from day-to-day returns of the Global value
    ''' series (Quantity) and the Global price series (Price). Each return is today over yesterday
    ''' minus one, or 0 when yesterday is not positive. Averages, variances, alpha, tracking error
    ''' and covariance are accumulated in one pass, then divided by the number of returns. With
    ''' values 100, 110 and 99, the returns are 0.10 and -0.10, the average is 0 and the volatility
    ''' is sqrt(0.01) = 0.1.
    ''' </summary>
    Private Sub showPerformance(ByVal grdHistory As DataGridView)
        Dim combineDiv() As Object
        Dim covPort As Double

        Dim aList As New ArrayList
        Dim values As priceHistory = getIndividualHistory("Global", "Value", "Quantity")
        Dim prices As priceHistory = getIndividualHistory("Global", "Value", "Price")
        values.createEndOfDayHistory()

        Dim curValue As Double
        Dim curPrice As Double

        Dim strRows() As String
        Dim arrReturn() As Double
        ' Return arrays have one slot per end-of-day point. Slot 0 is never written because the
        ' first point has no prior day, so the loops start at 1.
        Dim bmkReturn(values.endOfDayCount - 1) As Double
        Dim mktValue As Double
        Dim bmkValue As Double

        Dim avgReturn, avgBMK As Double
        Dim volReturn, volBMK As Double
        Dim alpha As Double
        Dim trackError As Double


        ReDim arrReturn(values.endOfDayCount - 1)
        ReDim combineDiv(values.endOfDayCount - 1)

        mktValue = values.endOfDayValue(0)

        If prices IsNot Nothing Then
            prices.createEndOfDayHistory()
            ' The benchmark's starting level is the price matched to the portfolio's first
            ' end-of-day date, so benchmark returns line up day for day with portfolio returns.
            ' The row index goes as the second argument, as in every such call here.
            bmkValue = prices.getNearestEndOfDayValue(values.endOfDayDate(0), 0)

        End If


        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Titles", "")
        grdHistory.Columns.Add("Portfolio", "Portfolio")
        grdHistory.Columns.Add("Benchmark", "Benchmark")


        Dim i As Integer

        For i = 1 To values.endOfDayCount - 1
            curValue = values.endOfDayValue(i)
            If mktValue > 0 Then
                ' Example: yesterday 200 and today 210 give 210 / 200 - 1 = 0.05. A non-positive
                ' previous value gives 0 rather than a division by zero or a sign-flipped return.
                arrReturn(i) = curValue / mktValue - 1
            Else
                arrReturn(i) = 0
            End If
            mktValue = curValue
            avgReturn += arrReturn(i)
            volReturn += arrReturn(i) * arrReturn(i)

            If prices IsNot Nothing Then

                curPrice = prices.getNearestEndOfDayValue(values.endOfDayDate(i), i)
                If bmkValue > 0 Then
                    bmkReturn(i) = curPrice / bmkValue - 1
                Else
                    bmkReturn(i) = 0
                End If
                bmkValue = curPrice
                ' The day's excess return feeds alpha (its mean) and tracking error (its
                ' variance). The product of both returns feeds the covariance used for beta.
                combineDiv(i) = arrReturn(i) - bmkReturn(i)
                avgBMK += bmkReturn(i)
                volBMK += bmkReturn(i) * bmkReturn(i)
                alpha += combineDiv(i)
                trackError += combineDiv(i) * combineDiv(i)
                covPort += arrReturn(i) * bmkReturn(i)

            End If

        Next
        ' With fewer than two end-of-day points there are no returns. Skipping the division leaves
        ' every statistic at 0, so the volatility-based rows show N/A.
        If values.endOfDayCount - 1 > 0 Then
            avgReturn /= (values.endOfDayCount - 1)
            avgBMK /= (values.endOfDayCount - 1)
            alpha /= (values.endOfDayCount - 1)
            ' Variances use the mean of squares minus the square of the mean, dividing by the
            ' count of returns rather than count minus one. Rounding can leave a tiny negative,
            ' which the > 0 tests below turn into N/A instead of taking the square root of a
            ' negative number.
            volReturn = volReturn / (values.endOfDayCount - 1) - avgReturn * avgReturn
            volBMK = volBMK / (values.endOfDayCount - 1) - avgBMK * avgBMK
            trackError = trackError / (values.endOfDayCount - 1) - alpha * alpha
            covPort = covPort / (values.endOfDayCount - 1) - avgReturn * avgBMK
        End If

        ' strRows is one three-cell array reused for every row: title, portfolio value and
        ' benchmark value. Rows.Add copies the values into new cells, so changing strRows
        ' afterwards does not alter rows already added.
        strRows = New String(2) {}
        strRows(0) = "Average Return"
        strRows(1) = FormatNumber(avgReturn, 8, TriState.True, TriState.False, TriState.True)
        strRows(2) = FormatNumber(avgBMK, 8, TriState.True, TriState.False, TriState.True)
        grdHistory.Rows.Add(strRows)

        strRows(0) = "Volatility"
        If volReturn > 0 Then
            strRows(1) = FormatNumber(Math.Sqrt(volReturn), 8, TriState.True, TriState.False, TriState.True)
        Else
            strRows(1) = "N/A"
        End If
        If volBMK > 0 Then
            strRows(2) = FormatNumber(Math.Sqrt(volBMK), 8, TriState.True, TriState.False, TriState.True)
        Else
            strRows(2) = "N/A"
        End If
        grdHistory.Rows.Add(strRows)


        strRows(0) = "Alpha"
        strRows(1) = FormatNumber(alpha, 8, TriState.True, TriState.False, TriState.True)
        strRows(2) = ""
        grdHistory.Rows.Add(strRows)

        strRows(0) = "Tracking Error"
        If trackError > 0 Then
            strRows(1) = FormatNumber(Math.Sqrt(trackError), 8, TriState.True, TriState.False, TriState.True)
        Else
            strRows(1) = "N/A"
        End If
        strRows(2) = ""
        grdHistory.Rows.Add(strRows)


        ' The base currency's risk-free rate divided by 360 gives a per-day rate comparable with
        ' the daily returns. For example, a rate of 0.036 becomes 0.0001.
        Dim rRiskFree As Double = CType(currencies.item(myBaseCurrency), clsTraderCurrency).getRiskFree / 360

        strRows(0) = "Risk Free Rate"
        strRows(1) = FormatNumber(rRiskFree, 8)
        strRows(2) = ""
        grdHistory.Rows.Add(strRows)


        strRows(0) = "Sharpe Ratio"
        If volReturn > 0 Then
            ' Sharpe ratio is the mean daily return above the daily risk-free rate per unit of
            ' daily volatility. With mean 0.0011, risk-free rate 0.0001 and volatility 0.01, it is
            ' 0.1.
            strRows(1) = FormatNumber((avgReturn - rRiskFree) / Math.Sqrt(volReturn), 8, TriState.True, TriState.False, TriState.True)
        Else
            strRows(1) = "N/A"
        End If
        If volBMK > 0 Then
            strRows(2) = FormatNumber((avgBMK - rRiskFree) / Math.Sqrt(volBMK), 8, TriState.True, TriState.False, TriState.True)
        Else
            strRows(2) = "N/A"
        End If
        grdHistory.Rows.Add(strRows)

        Dim perfBeta As Double
        strRows(0) = "Beta"
        If volBMK > 0 Then
            ' Beta is the covariance of portfolio and benchmark returns divided by the benchmark
            ' variance. The benchmark measured against itself has beta 1, which is written
            ' directly.
            perfBeta = covPort / volBMK
            strRows(1) = FormatNumber(perfBeta, 8, TriState.True, TriState.False, TriState.True)
            strRows(2) = "1"
        Else
            strRows(1) = "N/A"
            strRows(2) = "N/A"
        End If
        grdHistory.Rows.Add(strRows)

        strRows(0) = "Treynor"
        If volBMK > 0 Then
            ' Treynor divides the mean excess return by beta. With the benchmark's beta of 1, its
            ' own figure reduces to avgBMK - rRiskFree.
            strRows(1) = FormatNumber((avgReturn - rRiskFree) / perfBeta, 8, TriState.True, TriState.False, TriState.True)
            strRows(2) = FormatNumber(avgBMK - rRiskFree, 8, TriState.True, TriState.False, TriState.True)
        Else
            strRows(1) = "N/A"
            strRows(2) = "N/A"
        End If
        grdHistory.Rows.Add(strRows)


        strRows(0) = "Daily VaR (%)"
        If volReturn > 0 Then
            ' Daily VaR as a fraction of value is 1.65 daily standard deviations, the one-sided
            ' 95% point of the normal distribution. A volatility of 0.02 gives 0.033.
            strRows(1) = FormatNumber(1.65 * System.Math.Sqrt(volReturn), 8, TriState.True, TriState.False, TriState.True)
        Else
            strRows(1) = "N/A"
        End If
        If volBMK > 0 Then
            strRows(2) = FormatNumber(1.65 * System.Math.Sqrt(volBMK), 8, TriState.True, TriState.False, TriState.True)
        Else
            strRows(2) = "N/A"
        End If
        grdHistory.Rows.Add(strRows)

    End Sub

#Region "Marking Book Items to Market"

    ''' <summary>
    ''' Tabulates Market Value records into one column per security and one row per distinct date.
    ''' Dates are collected in first-seen order across all Market Value records. Each registered
    ''' security gets a priceHistory of Quantity values keyed by date and record number, created on
    ''' its first record. After all records are read, each history is reduced to end-of-day points,
    ''' and every date row takes each security's value through getNearestEndOfDayValue.
    ''' </summary>
    Private Sub dailyPositionValue(ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim aList As New ArrayList
        Dim securityList As New ArrayList
        Dim paramList() As String
        Dim floatValue As Single
        Dim lngRecordNumber As Long
        Dim strPortfolio As String
        Dim i, j As Integer

        aList = New ArrayList

        Dim secHash As New clsGARRERIAHashList
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            ' Only Market Value records count. A date is kept even when its security is not
            ' registered, so a date row can exist with no registered security valued on it.
            If row.Item("Action") = "Market Value" Then
                If Not aList.Contains(row.Item("Date")) Then
                    aList.Add(row.Item("Date"))
                End If
                If securities(row.Item("Security")) Then
                    ' secHash(...) acts as a true/false test for an existing history. The Else
                    ' branch creates the history and appends the security to securityList, which
                    ' fixes the column order.
                    If secHash(row.Item("Security")) Then
                        lngRecordNumber = Long.Parse(CStr(row.Item("RecordNumber")))
                        floatValue = myToSingle(row.Item("Quantity"))
                        ' DataRow column lookup ignores case when no exact match exists, so
                        ' "security" reads the same Security column as elsewhere.
                        CType(secHash.item(row.Item("security")), priceHistory).addItem(row.Item("Date"), floatValue, lngRecordNumber)

                    Else
                        Dim col As priceHistory = New priceHistory

                        col.initialize()
                        strPortfolio = row.Item("PortfolioString")

                        lngRecordNumber = Long.Parse(CStr(row.Item("RecordNumber")))
                        floatValue = myToSingle(row.Item("Quantity"))
                        col.addItem(row.Item("Date"), floatValue, lngRecordNumber)

                        secHash.add(row.Item("Security"), col)
                        securityList.Add(row.Item("Security"))

                    End If

                End If

            End If
        Next


        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        grdHistory.Columns.Add("Date", "Date")

        For j = 0 To securityList.Count - 1
            grdHistory.Columns.Add(securityList.Item(j), securityList.Item(j))
            CType(secHash.item(securityList.Item(j)), priceHistory).createEndOfDayHistory()
        Next

        ' ReDim gives securities.Count + 1 cells: the date plus one for every registered security.
        ' That is enough because securityList holds only registered securities. The array is
        ' reused for each date row, and cells beyond securityList stay empty.
        ReDim paramList(securities.Count)
        For i = 0 To aList.Count - 1
            paramList(0) = aList.Item(i)
            For j = 0 To securityList.Count - 1
                paramList(1 + j) = CType(secHash.item(securityList.Item(j)), priceHistory).getNearestEndOfDayValue(aList.Item(i), i)
            Next
            grdHistory.Rows.Add(paramList)
        Next

        secHash = Nothing

    End Sub


    ''' <summary>
    ''' Same layout as dailyPositionValue, but each cell holds the quantity held rather than the
    ''' market value. Each record's PortfolioString is loaded into a helper of the security's class
    ''' (currency, stock-like or futures) and read back through getQty. The three helpers are
    ''' created once and reused, with each setPortfolio call replacing the previous record's state.
    ''' </summary>
    Private Sub dailyPositionSummary(ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim aList As New ArrayList
        Dim securityList As New ArrayList
        Dim paramList() As String
        Dim xQty As Single
        Dim tmpCurrency As clsTraderCurrency
        Dim tmpStock As clsTraderStock
        Dim tmpFuture As clsTraderEquityFuture
        Dim i, j As Integer

        tmpCurrency = New clsTraderCurrency
        tmpStock = New clsTraderStock
        tmpFuture = New clsTraderEquityFuture

        aList = New ArrayList

        Dim secHash As New clsGARRERIAHashList
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If row.Item("Action") = "Market Value" Then
                If Not aList.Contains(row.Item("Date")) Then
                    aList.Add(row.Item("Date"))
                End If
                If securities(row.Item("Security")) Then
                    If secHash(row.Item("Security")) Then
                        Dim secType As Integer
                        Dim strPortfolio As String = row.Item("PortfolioString")
                        secType = CType(securities.item(row.Item("Security")), clsTraderSecurity).secType
                        Select Case secType
                            Case cTypeCurrency
                                tmpCurrency.setPortfolio(strPortfolio)
                                xQty = tmpCurrency.getQty()
                            Case cTypeStock, cTypeBond, cTypeEquityOption, cTypeCurrencyOption, cTypeCommodity, cTypeCommodityOption, cTypeIndex, cTypeETF
                                tmpStock.setPortfolio(strPortfolio)
                                xQty = tmpStock.getQty()
                            Case cTypeEquityFuture, cTypeDepositFuture, cTypeFedFundFuture, cTypeCurrencyFuture, cTypeCommodityFuture 'futures assets
                                tmpFuture.setPortfolio(strPortfolio)
                                xQty = tmpFuture.getQty()
                        End Select

                        ' Both branches compute the quantity the same way. This branch appends to
                        ' the history created on the security's first record.
                        Dim col As priceHistory = CType(secHash.item(row.Item("security")), priceHistory)

                        Dim lngRecordNumber As Long = Long.Parse(CStr(row.Item("RecordNumber")))

                        col.addItem(row.Item("Date"), xQty, lngRecordNumber)

                    Else
                        Dim col As priceHistory

                        col = New priceHistory
                        col.initialize()
                        Dim strPortfolio As String = row.Item("PortfolioString")
                        Dim secType As Integer
                        secType = CType(securities.item(row.Item("Security")), clsTraderSecurity).secType
                        Select Case secType
                            Case cTypeCurrency
                                tmpCurrency.setPortfolio(strPortfolio)
                                xQty = tmpCurrency.getQty()
                            Case cTypeStock, cTypeBond, cTypeEquityOption, cTypeCurrencyOption, cTypeCommodity, cTypeCommodityOption, cTypeIndex, cTypeETF
                                tmpStock.setPortfolio(strPortfolio)
                                xQty = tmpStock.getQty()
                            Case cTypeEquityFuture, cTypeDepositFuture, cTypeFedFundFuture, cTypeCurrencyFuture, cTypeCommodityFuture 'futures assets
                                tmpFuture.setPortfolio(strPortfolio)
                                xQty = tmpFuture.getQty()
                        End Select
                        Dim lngRecordNumber As Long = Long.Parse(CStr(row.Item("RecordNumber")))
                        col.addItem(row.Item("Date"), xQty, lngRecordNumber)

                        secHash.add(row.Item("Security"), col)
                        securityList.Add(row.Item("Security"))

                    End If

                End If

            End If
        Next

        ' Grid construction mirrors dailyPositionValue: a Date column, then one column per
        ' security in first-seen order. Each history is reduced to end-of-day points before the
        ' date rows are filled.
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        grdHistory.Columns.Add("Date", "Date")

        For j = 0 To securityList.Count - 1
            grdHistory.Columns.Add(securityList.Item(j), securityList.Item(j))
            CType(secHash.item(securityList.Item(j)), priceHistory).createEndOfDayHistory()
        Next

        ReDim paramList(securities.Count)
        For i = 0 To aList.Count - 1
            paramList(0) = aList.Item(i)
            For j = 0 To securityList.Count - 1
                paramList(1 + j) = CType(secHash.item(securityList.Item(j)), priceHistory).getNearestEndOfDayValue(aList.Item(i), i)
            Next
            grdHistory.Rows.Add(paramList)
        Next

        secHash = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Back-tests a 1.65-sigma daily VaR on Global value returns using an expanding window.
    ''' Volatility is the population standard deviation of all returns up to the previous day. A day
    ''' counts as an excession when its return falls below -1.65 times that volatility. The first
    ''' grid row appears at the sixth return, once five returns give a volatility; from then on,
    ''' each day is tested against the window ending the day before, shown as Volatility(t-1).
    ''' </summary>
    Private Sub showVaRExcessions(ByVal grdhistory As DataGridView)
        Dim aList As New ArrayList
        Dim paramList(5) As String
        Dim curValue As Single

        Dim values As priceHistory = getIndividualHistory("Global", "Value", "Quantity")

        Dim prices As priceHistory = getIndividualHistory("Global", "Value", "Price")

        Dim arrReturn() As Single
        Dim cumuReturn, cumuVol As Single
        Dim lastReturn As Single
        Dim lastReturnCount As Integer
        Dim avgReturn As Single
        Dim sdVol As Single

        Dim curExcession As Integer

        grdhistory.DataSource = Nothing
        grdhistory.Columns.Clear()
        grdhistory.Rows.Clear()

        grdhistory.Columns.Add("Date", "Date")
        grdhistory.Columns.Add("Return", "Return ")
        grdhistory.Columns.Add("Volatility", "Volatility(t-1)")
        grdhistory.Columns.Add("VaR", "-VaR")
        grdhistory.Columns.Add("Excession", "Excessions")
        grdhistory.Columns.Add("Frequency", "Frequency (%)")

        values.createEndOfDayHistory()
        prices.createEndOfDayHistory()

        ReDim arrReturn(values.endOfDayCount - 1)

        ' lastReturn holds the previous day's value, not a return. lastReturnCount starts at
        ' endOfDayCount - 1, which no loop index minus one can reach, so no row is written until
        ' the block at the end of the loop first sets it.
        lastReturn = values.endOfDayValue(0)
        lastReturnCount = values.endOfDayCount - 1

        Dim i As Integer
        For i = 1 To values.endOfDayCount - 1
            curValue = values.endOfDayValue(i)
            If lastReturn > 0 Then
                arrReturn(i) = curValue / lastReturn - 1
            Else
                arrReturn(i) = 0
            End If
            cumuReturn += arrReturn(i)
            cumuVol += arrReturn(i) * arrReturn(i)
            lastReturn = curValue
            ' A row is written only when the window was last updated at the previous index. Since
            ' the update runs for every index from 5 on, rows appear for each index from 6 to the
            ' end.
            If lastReturnCount = i - 1 Then
                paramList(0) = values.endOfDayDate(i)
                paramList(1) = FormatNumber(arrReturn(i), 4, TriState.True, TriState.False, TriState.True)
                If sdVol > 0 Then
                    paramList(2) = FormatNumber(sdVol, 4, TriState.True, TriState.False, TriState.True)
                    paramList(3) = FormatNumber(-1.65 * sdVol, 4, TriState.True, TriState.False, TriState.True)
                    ' Example: a volatility of 0.02 sets the threshold at -0.033. A return of
                    ' -0.04 is an excession; -0.03 is not.
                    If arrReturn(i) < -1.65 * sdVol Then
                        curExcession += 1
                    End If
                    paramList(4) = FormatNumber(curExcession, 0)
                    If i > 5 Then
                        ' i - 5 is the number of days tested so far, the first tested day being
                        ' index 6. With 2 excessions at index 25, the frequency is 2 × 100 / 20 =
                        ' 10.00%.
                        paramList(5) = FormatNumber(curExcession * 100 / (i - 5), 2)
                    End If

                Else
                    paramList(2) = "N/A"
                    paramList(3) = "N/A"
                    paramList(4) = "N/A"
                    paramList(5) = "N/A"
                End If
                grdhistory.Rows.Add(paramList)
            End If

            ' From the fifth return on, the mean and variance cover returns 1 to i, so the next
            ' day is judged against a window that excludes it. A non-positive variance fails the >
            ' 0 tests, and the next row shows N/A.
            If i >= 5 Then
                avgReturn = cumuReturn / i
                sdVol = cumuVol / i - avgReturn * avgReturn
                If sdVol > 0 Then
                    sdVol = Math.Sqrt(sdVol)
                End If
                lastReturnCount = i
            End If
        Next


    End Sub
    ''' <summary>
    ''' Lists the Global value series day by day beside its benchmark: level, daily return,
    ''' benchmark level, benchmark return and the difference of the two returns. The first row holds
    ''' only the starting value and benchmark level because no return exists yet. The column order
    ''' (date 0, value 1, return 2, benchmark 3, benchmark return 4) is what plot reads. The plot
    ''' choices loaded into tsCombo at the end are the strings plot matches.
    ''' </summary>
    Private Sub showDailyMktValue1(ByVal grdHistory As DataGridView, ByVal tsCombo As ToolStripComboBox)
        Dim aList As New ArrayList
        Dim paramList(5) As String

        Dim values As priceHistory = getIndividualHistory("Global", "Value", "Quantity")

        Dim prices As priceHistory = getIndividualHistory("Global", "Value", "Price")


        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Value", "Value")
        grdHistory.Columns.Add("Return", "Return ")
        grdHistory.Columns.Add("Benchmark", "Benchmark")
        grdHistory.Columns.Add("Benchmark Return", "Benchmark Return ")
        grdHistory.Columns.Add("Alpha", "Alpha ")

        values.createEndOfDayHistory()
        prices.createEndOfDayHistory()

        Dim curValue, curPrice, lngValue, lngPrice As Double
        Dim arrReturn() As Double
        Dim arrMktReturn() As Double
        ReDim arrReturn(values.endOfDayCount - 1)
        ReDim arrMktReturn(values.endOfDayCount - 1)
        Dim arrAlpha() As Object
        ReDim arrAlpha(values.endOfDayCount - 1)

        Dim i As Integer

        lngValue = values.endOfDayValue(0)

        If prices IsNot Nothing Then
            lngPrice = prices.getNearestEndOfDayValue(values.endOfDayDate(0), 0)
        End If
        paramList(0) = values.getDate(0)
        ' The starting row shows raw unformatted numbers and leaves the return cells empty. Later
        ' rows format levels with 2 decimals and returns with 8.
        paramList(1) = CType(lngValue, String)
        paramList(3) = CType(lngPrice, String)
        grdHistory.Rows.Add(paramList)

        For i = 1 To values.endOfDayCount - 1
            curValue = values.endOfDayValue(i)
            If lngValue > 0 Then
                arrReturn(i) = curValue / lngValue - 1
            Else
                arrReturn(i) = 0
            End If
            lngValue = curValue


            If prices IsNot Nothing Then

                curPrice = prices.getNearestEndOfDayValue(values.endOfDayDate(i), i)
                If lngPrice > 0 Then
                    arrMktReturn(i) = curPrice / lngPrice - 1
                Else
                    arrMktReturn(i) = 0
                End If
                lngPrice = curPrice
                ' Alpha here is the plain daily difference of returns: 0.012 against a benchmark's
                ' 0.010 gives 0.002.
                arrAlpha(i) = arrReturn(i) - arrMktReturn(i)
            End If
            paramList(0) = values.endOfDayDate(i)
            paramList(1) = FormatNumber(lngValue, 2, TriState.True, TriState.False, TriState.True)
            paramList(2) = FormatNumber(arrReturn(i), 8, TriState.True, TriState.False, TriState.True)
            paramList(3) = FormatNumber(lngPrice, 2, TriState.True, TriState.False, TriState.True)
            paramList(4) = FormatNumber(arrMktReturn(i), 8, TriState.True, TriState.False, TriState.True)
            paramList(5) = FormatNumber(arrAlpha(i), 8, TriState.True, TriState.False, TriState.True)
            grdHistory.Rows.Add(paramList)

        Next
        ' The first entry is a prompt that matches no case in plot, so selecting index 0 draws
        ' nothing. The other two texts must stay identical to the Case strings in plot.
        tsCombo.Items.Clear()
        tsCombo.Items.Add("Select what to plot...")
        tsCombo.Items.Add("Daily Market Value and Benchmark")
        tsCombo.Items.Add("Daily Returns and Benchmark")
        tsCombo.SelectedIndex = 0
    End Sub

    'plot function to be called and used by history form. plot is done on pb with grid as base
    Public Sub plot(ByVal strPlotType As String, ByVal dgvSource As DataGridView, ByVal pbox As PictureBox, ByVal dgvPlot As System.Windows.Forms.DataGridView, ByVal cReport As comboBoxItems)
        'dim the lineGraph object to use for this plot
        Dim lnGraph As New newLineGraph
        ' Draws chosen grid columns into pbox, using dgvPlot as the base grid, after clearing its
        ' Tag. For the price report, the plot type is a column header of dgvSource, and that
        ' single column is drawn against column 0. Otherwise, the plot type is one of the texts
        ' loaded by showDailyMktValue1, and two columns are drawn together. Texts that match no
        ' branch return without drawing.
        dgvPlot.Tag = ""

        lnGraph.showDots = True
        lnGraph.lineWidth = 3

        Dim c As Integer
        If cReport.itemData = cPrices Then
            'in prices the first line be the security itself and not the market value. the column number may change during runtime. 
            Dim securityColumn As Integer = -1

            ' The security column is found by header text because the price grid's column
            ' positions can change. No match ends the call.
            For c = 0 To dgvSource.Columns.Count - 1
                If strPlotType = dgvSource.Columns(c).HeaderText Then
                    securityColumn = c
                    Exit For
                End If
            Next

            If securityColumn = -1 Then Exit Sub

            lnGraph.compareLines = False 'set graph type


            'setting the appearance
            lnGraph.setColors(Color.Gainsboro, Color.Red, Color.SeaGreen)
            lnGraph.setColumnTitles(dgvSource.Columns(securityColumn).HeaderText)
            lnGraph.setValues(dgvSource, 0, securityColumn)

            lnGraph.DrawOneLine(pbox, dgvPlot, 2, True)
            Exit Sub
        End If
        Select Case strPlotType
            Case "Daily Market Value and Benchmark"
                lnGraph.compareLines = False 'set graph type


                'setting the appearance
                lnGraph.setColors(Color.Gainsboro, Color.Red, Color.SeaGreen)
                ' Columns 1 and 3 are the value and benchmark levels laid out by
                ' showDailyMktValue1, with column 0 supplying the dates.
                lnGraph.setColumnTitles(dgvSource.Columns(1).HeaderText, dgvSource.Columns(3).HeaderText)
                lnGraph.setValues(dgvSource, 0, 1, 3)
                lnGraph.DrawTwoLine(pbox, dgvPlot, 2)
            Case "Compare Market Value To Benchmark"

            Case "Daily Returns and Benchmark"
                lnGraph.compareLines = False 'set graph type

                'setting the appearance
                lnGraph.setColors(Color.Gainsboro, Color.Red, Color.SeaGreen)
                ' Columns 2 and 4 are the portfolio and benchmark daily returns from the same
                ' grid.
                lnGraph.setColumnTitles(dgvSource.Columns(2).HeaderText, dgvSource.Columns(4).HeaderText)
                lnGraph.setValues(dgvSource, 0, 2, 4)
                lnGraph.DrawTwoLine(pbox, dgvPlot, cReplaySecurity)
            Case "Compare Daily Returns To Benchmark"

        End Select

    End Sub


#Region "Replay History"

    ''' <summary>
    ''' Replays every record of a currency, whatever its action, showing the amount and the cash
    ''' figures stored in the record's PortfolioString. Fields are split on ChrW(31). Fields 1, 3
    ''' and 4 fill cash position, cash borrowed and credit remaining, but only when the split yields
    ''' at least 16 fields (upper bound at least cAllTrades, 15).
    ''' </summary>
    Private Sub replayCurrencyHistory(ByVal strSecName As String, ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim paramList(7) As String
        Dim strPortfolio As String
        Dim strStocks() As String
        Dim floatValue As Single

        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        ' Putting the security name in the top-left header cell labels the grid, since the rows
        ' themselves do not name the security.
        grdHistory.TopLeftHeaderCell.Value = strSecName

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Action", "Action")
        grdHistory.Columns.Add("Amount", "Amount")
        grdHistory.Columns.Add("Cash Position", "Cash Position")
        grdHistory.Columns.Add("Cash Borrowed", "Cash Borrowed")
        grdHistory.Columns.Add("Credit Remaining", "Credit Remaining")
        grdHistory.Columns.Add("RecordNumber", "Record Number")
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If row.Item("Security") = strSecName Then
                paramList(0) = row.Item("Date")
                paramList(1) = row.Item("Time")
                paramList(2) = row.Item("Action")
                floatValue = CType(row.Item("Quantity"), Single)
                paramList(3) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)

                strPortfolio = row.Item("PortfolioString")
                strStocks = Strings.Split(strPortfolio, ChrW(31))

                If UBound(strStocks) >= cAllTrades Then
                    paramList(4) = FormatNumber(myToSingle(strStocks(1)), 2, TriState.True, TriState.True, TriState.True)
                    paramList(5) = FormatNumber(myToSingle(strStocks(3)), 2, TriState.True, TriState.True, TriState.True)
                    paramList(6) = FormatNumber(myToSingle(strStocks(4)), 2, TriState.True, TriState.True, TriState.True)
                Else
                    paramList(4) = ""
                    paramList(5) = ""
                    paramList(6) = ""
                End If
                paramList(7) = row.Item("RecordNumber")
                grdHistory.Rows.Add(paramList)

            End If
        Next

    End Sub

    ''' <summary>
    ''' Replays the trading records of a stock-like security, skipping Market Value records
    ''' (compared without case). It unpacks each record's PortfolioString into position, financing
    ''' and volume columns. The string is split on ChrW(31) and used only when its upper bound is at
    ''' least cAllTrades (15).
    ''' </summary>
    Private Sub replayStockHistory(ByVal strSecName As String, ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim strPortfolio As String
        Dim strStocks() As String
        Dim floatValue As Single

        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        grdHistory.TopLeftHeaderCell.Value = strSecName
        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Action", "Action")
        grdHistory.Columns.Add("Price", "Price")
        grdHistory.Columns.Add("Quantity", "Quantity")
        grdHistory.Columns.Add("Cash Purchases", "Cash Purchases")
        grdHistory.Columns.Add("Margin Purchases", "Margin Purchases")
        grdHistory.Columns.Add(" Loan", " Loan")
        grdHistory.Columns.Add(" Deposit", " Deposit")
        grdHistory.Columns.Add("Short Sales", "Short Sales")
        grdHistory.Columns.Add(" Cash Held", " Cash Held")
        grdHistory.Columns.Add(" Deposit", " Deposit")
        grdHistory.Columns.Add("Buy Volume", "Buy Volume")
        grdHistory.Columns.Add("Buy VWAP", "Buy VWAP")
        grdHistory.Columns.Add("Sell Volume", "Sell Volume")
        grdHistory.Columns.Add("Sell VWAP", "Sell VWAP")

        ' The column name is the text "10", from CStr(cPerformance); its header is what users see.
        grdHistory.Columns.Add(CStr(cPerformance), "Div's Receivable")
        grdHistory.Columns.Add("RecordNumber", "Record Number")

        Dim intCount As Integer = 0
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If row.Item("Security") = strSecName Then
                ' A fresh 18-cell array per row (indexes 0 to 17) matches the 18 columns added
                ' above, so nothing carries over between records.
                Dim paramList1(17) As String
                paramList1(0) = row.Item("Date")
                paramList1(1) = row.Item("Time")
                paramList1(2) = row.Item("Action")
                paramList1(3) = row.Item("Price")
                paramList1(4) = row.Item("Quantity")
                If paramList1(2).ToLower <> "market value" Then
                    strPortfolio = row.Item("PortfolioString")
                    strStocks = Strings.Split(strPortfolio, ChrW(31))

                    If UBound(strStocks) >= cAllTrades Then


                        ' Field-to-column map, given as numbers because the report constants
                        ' double as indexes here. Fields 1 and 2 go as whole numbers to columns 5
                        ' and 6. Fields 3 and 4 go with 2 decimals to 7 and 8. Field 7 goes whole
                        ' to 9, and fields 8 and 9 to 10 and 11. Field 14 goes whole to 12, field
                        ' 12 to 13, field 15 whole to 14, field 13 to 15 and field 10 to 16.
                        floatValue = myToInteger(strStocks(1))
                        paramList1(5) = FormatNumber(floatValue, 0)
                        floatValue = myToInteger(strStocks(2))
                        paramList1(6) = FormatNumber(floatValue, 0)

                        floatValue = myToSingle(strStocks(3))
                        paramList1(7) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)
                        floatValue = myToSingle(strStocks(4))
                        paramList1(8) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)

                        floatValue = myToInteger(strStocks(7))
                        paramList1(9) = FormatNumber(floatValue, 0)
                        floatValue = myToSingle(strStocks(8))
                        paramList1(cPerformance) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)
                        floatValue = myToSingle(strStocks(9))
                        paramList1(cPositionSummary) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)
                        floatValue = myToInteger(strStocks(cMarginSecurity))
                        paramList1(cVaRExcessions) = FormatNumber(floatValue, 0)
                        floatValue = myToSingle(strStocks(cVaRExcessions))
                        paramList1(cMarginActivity) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)
                        floatValue = myToInteger(strStocks(cAllTrades))
                        paramList1(cMarginSecurity) = FormatNumber(floatValue, 0)
                        floatValue = myToSingle(strStocks(cMarginActivity))
                        paramList1(cAllTrades) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)

                        floatValue = myToSingle(strStocks(cPerformance))
                        paramList1(cPositionValues) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)

                    End If
                    paramList1(17) = row.Item("RecordNumber")
                    grdHistory.Rows.Add(paramList1)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same replay for futures types, with a 13-cell row (upper bound cMarginActivity - 1 = 12)
    ''' matching the 13 columns. Field 1 goes as a whole number to Position (5), and fields 2 and 3
    ''' with 2 decimals to 6 and 7. Field 14 goes whole to 8, field 12 to 9, field 15 whole to 10
    ''' and field 13 to 11. RecordNumber goes to 12.
    ''' </summary>
    Private Sub replayFuturesHistory(ByVal strSecName As String, ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim strPortfolio As String
        Dim strStocks() As String
        Dim floatValue As Single

        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.TopLeftHeaderCell.Value = strSecName
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Action", "Action")
        grdHistory.Columns.Add("Price", "Price")
        grdHistory.Columns.Add("Quantity", "Quantity")
        grdHistory.Columns.Add("Position", "Position")
        grdHistory.Columns.Add("Futures Obligation", "Futures Obligation")

        grdHistory.Columns.Add("Margin Deposit", "Margin Deposit")

        grdHistory.Columns.Add("Buy Volume", "Buy Volume")
        grdHistory.Columns.Add("Buy VWAP", "Buy VWAP")
        grdHistory.Columns.Add("Sell Volume", "Sell Volume")
        grdHistory.Columns.Add("Sell VWAP", "Sell VWAP")
        grdHistory.Columns.Add("RecordNumber", "Record Number")

        Dim intCount As Integer = 0
        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If row.Item("Security") = strSecName Then
                Dim paramList1(cMarginActivity - 1) As String
                paramList1(0) = row.Item("Date")
                paramList1(1) = row.Item("Time")
                paramList1(2) = row.Item("Action")
                paramList1(3) = row.Item("Price")
                paramList1(4) = row.Item("Quantity")
                If paramList1(2).ToLower <> "market value" Then
                    strPortfolio = row.Item("PortfolioString")
                    strStocks = Strings.Split(strPortfolio, ChrW(31))

                    If UBound(strStocks) >= cAllTrades Then

                        floatValue = myToInteger(strStocks(1))
                        paramList1(5) = FormatNumber(floatValue, 0)

                        floatValue = myToSingle(strStocks(2))
                        paramList1(6) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)
                        floatValue = myToSingle(strStocks(3))
                        paramList1(7) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)

                        floatValue = myToInteger(strStocks(cMarginSecurity))
                        paramList1(8) = FormatNumber(floatValue, 0)

                        floatValue = myToSingle(strStocks(cVaRExcessions))
                        paramList1(9) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)

                        floatValue = myToInteger(strStocks(cAllTrades))
                        paramList1(cPerformance) = FormatNumber(floatValue, 0)
                        floatValue = myToSingle(strStocks(cMarginActivity))
                        paramList1(cPositionSummary) = FormatNumber(floatValue, 2, TriState.True, TriState.True, TriState.True)
                    End If
                    paramList1(cVaRExcessions) = row.Item("RecordNumber")
                    grdHistory.Rows.Add(paramList1)

                End If
            End If
        Next

    End Sub

#End Region

#Region "P/L Report"

    ''' <summary>
    ''' One summary row per registered security that appears in the records, in order of first
    ''' appearance. For each, profitLoss runs its full FIFO pass without touching the grid. It
    ''' returns the current price and unrealized P/L by reference, and the cells of the last record
    ''' it processed through the shared paramListInner array.
    ''' </summary>
    Private Sub profitLossAll(ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim paramList(5) As String
        Dim aList As New ArrayList
        Dim price, unRealized As Single
        Dim paramListInner() As String

        With grdHistory
            .DataSource = Nothing
            .Columns.Clear()
            .Rows.Clear()

            .Columns.Add("Security", "Security")
            .Columns.Add("Price", "Price")
            .Columns.Add("Position", "Position")
            .Columns.Add("Realized P/L", "Realized P/L in " & myBaseCurrency)
            .Columns.Add("UnRealized P/L", "UnRealized P/L (FIFO)")
            .Columns.Add("FIFO VWAP", "FIFO VWAP in " & myBaseCurrency)

        End With

        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If securities(row.Item("Security")) Then
                If aList Is Nothing OrElse Not aList.Contains(row.Item("Security")) Then
                    ' A fresh 11-cell array per security, because profitLoss writes its row cells
                    ' into it. A reused array would keep the previous security's text for a
                    ' security with no trades.
                    ReDim paramListInner(cPositionSummary - 1)
                    profitLoss(row.Item("Security"), paramListInner, price, unRealized, False, grdHistory)

                    paramList(0) = row.Item("Security")
                    paramList(1) = FormatNumber(price, 4, TriState.True, TriState.False, TriState.False)
                    ' Cell 8 is the running position after the last trade, and cell 9 (cPrices) is
                    ' the FIFO VWAP of the lots still open.
                    paramList(2) = paramListInner(8)
                    paramList(3) = paramListInner(7)
                    paramList(4) = FormatNumber(unRealized, 2, TriState.True, TriState.False, TriState.False)
                    paramList(5) = paramListInner(cPrices)
                    grdHistory.Rows.Add(paramList)
                    ' Adding the security to aList after its row ensures each security is
                    ' summarised once, however many records it has.
                    aList.Add(row.Item("Security"))
                End If


            End If

        Next

    End Sub


    ''' <summary>
    ''' Lists the records whose action is one of the buy or sell names also recognised by
    ''' profitLoss, so this list and the P/L report see the same trades. Select Case compares
    ''' case-sensitively under the default Option Compare Binary, so "Buy" and "buy" differ.
    ''' </summary>
    Private Sub showAllTrades(ByVal grdHistory As DataGridView)
        Dim row As DataRow
        Dim flag As Boolean
        Dim paramList(6) As String
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Time", "Time")
        grdHistory.Columns.Add("Ticker", "Ticker")
        grdHistory.Columns.Add("Order", "Order")
        grdHistory.Columns.Add("Price", "Price")
        grdHistory.Columns.Add("Quantity", "Quantity")
        grdHistory.Columns.Add("RecordNumber", "Record Number")

        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            flag = False
            Select Case row.Item("Action")
                Case "cashbuy", "marginbuy", "shortcover", "auto cashbuy", "auto marginbuy", "auto shortcover",
                      "limit cashbuy", "limit marginbuy", "limit shortcover", "stop cashbuy", "stop marginbuy", "stop shortcover", "trail shortcover"
                    flag = True
                Case "marginsell", "shortsale", "cashsell", "auto marginsell", "auto shortsale", "auto cashsell",
                     "limit cashsell", "limit marginsell", "limit shortsale", "stop cashsell", "stop marginsell", "stop shortsale", "trail cashsell", "trail marginsell", "exerciseoption"
                    flag = True
                Case "Buy"
                    flag = True
                Case "Sell"
                    flag = True
            End Select

            If flag Then
                paramList(0) = row.Item("Date")
                paramList(1) = row.Item("Time")
                paramList(2) = row.Item("Security")
                paramList(3) = row.Item("Action")
                paramList(4) = row.Item("Price")
                paramList(5) = row.Item("Quantity")
                paramList(6) = row.Item("RecordNumber")
                grdHistory.Rows.Add(paramList)
            End If
        Next

    End Sub

    'this method calulate the value and returnsa pl report for a given currencies in the currency capital - usd
    'grid history is required to print the pl report. the strParamlist is used as a parameter list to communicate between this form and
    'parent object. only price and unrealized p/l are returned because sometimes all we want to know is the current security price in usd
    'and the story is built outside. boolwritegrid is false when the pl report is not required and inaddition to values only return is needed.

    Private Sub profitLoss(ByVal strSecName As String, ByVal paramlist() As String, ByRef price As Single, ByRef unRealized As Single, ByVal boolWriteGrid As Boolean, ByVal grdHistory As DataGridView)
        ' Prices the security in the base currency, then replays its buy and sell records through
        ' a FIFO lot list. This gives realized P/L per trade, the running position and the average
        ' price of open lots, and finally unrealized P/L = position × (price − FIFO VWAP).
        ' paramlist must hold at least 11 cells, and the caller sees the cells of the last record
        ' processed. With boolWriteGrid True, the grid gets one row per trade or dividend plus the
        ' summary rows.
        Dim row As DataRow
        Dim cumuRealized As Single
        Dim currentSecurity As clsTraderSecurity = CType(securities.item(strSecName), clsTraderSecurity)
        Dim quantityChange As Integer
        Dim action As String
        Dim index As Integer
        Dim fifoArray() As tradeItem
        Dim ptrTrade As Integer
        Dim cumuQty As Single
        Dim fifoVWAP As Single
        Dim excessQty As Single
        Dim tradeRealized As Single
        Dim cumuCount As Integer
        Dim boolUpdateRec As Boolean
        Dim lastPrice As Single
        Dim lngGridRow As Integer
        Dim contractSize As Single
        Dim rowTicker As Integer
        Dim R As Integer


        ' Currency pricing: the base currency is worth 1. For another currency, mtrxTickers rows 1
        ' onward are searched for a pair of this currency and the base currency. A row listing
        ' this currency in column 2 and the base in column 3 ends the search; the reverse pairing
        ' is taken but can still be replaced by a later match. Without any match, the security's
        ' own ticker row is used.
        If currentSecurity.secType = cTypeCurrency Then
            If currentSecurity.secName = myBaseCurrency Then
                price = 1

            Else
                rowTicker = currentSecurity.MMTickerRow
                For R = 1 To UBound(mtrxTickers)
                    If (mtrxTickers(R, 3) = myBaseCurrency) And (mtrxTickers(R, 2) = strSecName) Then
                        rowTicker = (R)
                        Exit For
                    ElseIf (mtrxTickers(R, 3) = strSecName) And (mtrxTickers(R, 2) = myBaseCurrency) Then
                        rowTicker = R
                    End If
                Next R

                lastPrice = myToSingle(mtrxMktData(rowTicker, colLast))
                price = lastPrice
                ' When column 2 of the chosen row is this currency, the quote is inverted before
                ' use, so a last price of 1.25 becomes 0.8. A zero or negative quote is left as
                ' is.
                If price > 0 AndAlso mtrxTickers(rowTicker, 2) = strSecName Then price = 1 / price

            End If
        Else
            ' Other securities are priced by their own currency's object when that currency is
            ' registered. Otherwise the price comes straight from the market-data cell at column
            ' cMarginActivity of the ticker row, scaled by contract size, so 2.5 with size 100
            ' gives 250. The last quote itself is shown as "Last".
            lastPrice = myToSingle(mtrxMktData(currentSecurity.MMTickerRow, colLast))
            If currencies(currentSecurity.Currency) Then
                price = CType(currencies.item(currentSecurity.Currency), clsTraderCurrency).getSecurityPrice(currentSecurity.secType, currentSecurity.secName, cMarginActivity)
            Else
                price = myToSingle(mtrxMktData(currentSecurity.MMTickerRow, cMarginActivity))
                contractSize = getContractSize(currentSecurity.MMTickerRow)
                price = price * contractSize

            End If
        End If

        'initializing the grid if needs to be printed out.
        If boolWriteGrid Then
            With grdHistory

                .DataSource = Nothing
                .Columns.Clear()
                .TopLeftHeaderCell.Value = strSecName
                .Rows.Clear()

                .Columns.Add("Date", "Date")
                .Columns.Add("Time", "Time")
                .Columns.Add("Action", "Action")
                .Columns.Add("Quote", "Quote")
                ' Currency reports label the price in the base currency and the quantity in the
                ' currency itself.
                If currentSecurity.secType = cTypeCurrency Then
                    .Columns.Add("Price", "Quote in " & myBaseCurrency)
                Else
                    .Columns.Add("Price", "Price")
                End If
                If currentSecurity.secType = cTypeCurrency Then
                    .Columns.Add("Quantity", "Quantity of " & strSecName)
                Else
                    .Columns.Add("Quantity", "Quantity")
                End If

                .Columns.Add("Realized P/L", "Realized P/L in " & myBaseCurrency)
                .Columns.Add("Cumulative P/L", "Cumulative Realized P/L")
                .Columns.Add("Position", "Cumulative Position in " & strSecName)
                .Columns.Add("FIFO VWAP", "FIFO VWAP in " & myBaseCurrency)
                .Columns.Add("RecordNumber", "Record Number")
            End With
        End If

        ' The cumulative figures, FIFO list, position and VWAP start empty for each call. Records
        ' of other securities are skipped.
        cumuRealized = 0
        cumuCount = 0

        For Each de As DictionaryEntry In sourceData.dataArray
            row = de.Value
            If row.Item("Security") = currentSecurity.secName Then

                'we are adjusting the quantity into signed form. positive for buy, negative for sell.
                action = row.Item("Action")
                boolUpdateRec = False
                ' Buy-side names give multiplier +1 and sell-side names -1, turning Quantity into
                ' a signed change. Matching is exact and case-sensitive. ExDiv rows realise Price
                ' × Quantity as income without touching lots. Portfolio, PayInterest and
                ' BorrowingInterest records are passed over.
                Select Case action
                    Case "cashbuy", "marginbuy", "shortcover", "auto cashbuy", "auto marginbuy", "auto shortcover",
                         "limit cashbuy", "limit marginbuy", "limit shortcover", "stop cashbuy", "stop marginbuy", "stop shortcover", "trail shortcover"
                        boolUpdateRec = True
                        quantityChange = 1
                    Case "marginsell", "shortsale", "cashsell", "auto marginsell", "auto shortsale", "auto cashsell",
                         "limit cashsell", "limit marginsell", "limit shortsale", "stop cashsell", "stop marginsell", "stop shortsale", "trail cashsell", "trail marginsell", "exerciseoption"
                        boolUpdateRec = True
                        quantityChange = -1
                    Case "Buy"
                        boolUpdateRec = True
                        quantityChange = 1
                    Case "Sell"
                        boolUpdateRec = True
                        quantityChange = -1
                    Case "ExDiv"
                        paramlist(0) = row.Item("Date")
                        paramlist(1) = row.Item("Time")
                        paramlist(2) = row.Item("Action")
                        paramlist(3) = row.Item("Quote")
                        paramlist(4) = FormatNumber(myToSingle(row.Item("Price")), 4, TriState.True, TriState.False, TriState.False)
                        paramlist(5) = FormatNumber(myToSingle(row.Item("Quantity")), 0)
                        ' Example: a dividend of 0.5 on 200 shares realises 100, which is added to
                        ' the cumulative P/L. The position and VWAP cells show the figures from
                        ' the latest trade.
                        tradeRealized = myToSingle(row.Item("Price")) * myToSingle(row.Item("Quantity"))
                        paramlist(6) = FormatNumber(tradeRealized, 2, TriState.True, TriState.False, TriState.False)
                        cumuRealized += tradeRealized
                        paramlist(7) = FormatNumber(cumuRealized, 2, TriState.True, TriState.False, TriState.False)
                        paramlist(8) = FormatNumber(cumuQty, 2)
                        paramlist(9) = FormatNumber(fifoVWAP, 2, TriState.True, TriState.False, TriState.False)
                        paramlist(10) = row.Item("RecordNumber")
                        If boolWriteGrid Then grdHistory.Rows.Add(paramlist)

                    Case "Portfolio", "PayInterest"
                    Case "BorrowingInterest"
                End Select


                If boolUpdateRec Then
                    tradeRealized = 0
                    cumuCount += 1

                    ' fifoArray is 1-based: each trade grows it by one with its contents kept, so
                    ' index 0 is never used and lots are held oldest first.
                    ReDim Preserve fifoArray(cumuCount)
                    fifoArray(cumuCount) = New tradeItem
                    fifoArray(cumuCount).p = myToSingle(row.Item("Price"))
                    fifoArray(cumuCount).q = myToSingle(row.Item("Quantity")) * quantityChange
                    fifoArray(cumuCount).qLeft = fifoArray(cumuCount).q

                    ' A sell closes long lots oldest first, using up each lot's remaining quantity
                    ' until the sell is covered and realising (sell price − lot price) per unit.
                    ' Example: buy 100 at 10, buy 50 at 12, then sell 120 at 15. The sell uses all
                    ' of lot 1 for 500 and 20 of lot 2 for 60, realising 560 and leaving 30 at 12.
                    If fifoArray(cumuCount).q < 0 Then
                        excessQty = fifoArray(cumuCount).q
                        For index = 1 To cumuCount - 1
                            If fifoArray(index).qLeft > 0 Then
                                If (fifoArray(index).qLeft + excessQty) >= 0 Then
                                    fifoArray(index).qLeft += excessQty
                                    tradeRealized += (fifoArray(cumuCount).p - fifoArray(index).p) * Math.Abs(excessQty)
                                    cumuRealized += (fifoArray(cumuCount).p - fifoArray(index).p) * Math.Abs(excessQty)
                                    excessQty = 0
                                    Exit For
                                Else
                                    excessQty += fifoArray(index).qLeft
                                    tradeRealized += (fifoArray(cumuCount).p - fifoArray(index).p) * Math.Abs(fifoArray(index).qLeft)
                                    cumuRealized += (fifoArray(cumuCount).p - fifoArray(index).p) * Math.Abs(fifoArray(index).qLeft)
                                    fifoArray(index).qLeft = 0
                                End If
                            End If
                        Next

                        ' Whatever the earlier long lots could not cover stays on the sell's own
                        ' lot as a negative remainder. This opens a short position for later buys
                        ' to close.
                        fifoArray(cumuCount).qLeft = excessQty

                    ElseIf fifoArray(cumuCount).q > 0 Then
                        excessQty = fifoArray(cumuCount).q
                        For index = 1 To cumuCount - 1
                            If fifoArray(index).qLeft < 0 Then
                                If (fifoArray(index).qLeft + excessQty) <= 0 Then
                                    fifoArray(index).qLeft += excessQty
                                    tradeRealized += (fifoArray(index).p - fifoArray(cumuCount).p) * Math.Abs(excessQty)
                                    cumuRealized += (fifoArray(index).p - fifoArray(cumuCount).p) * Math.Abs(excessQty)
                                    excessQty = 0
                                    Exit For
                                Else
                                    excessQty += fifoArray(index).qLeft
                                    tradeRealized += (fifoArray(index).p - fifoArray(cumuCount).p) * Math.Abs(fifoArray(index).qLeft)
                                    cumuRealized += (fifoArray(index).p - fifoArray(cumuCount).p) * Math.Abs(fifoArray(index).qLeft)
                                    fifoArray(index).qLeft = 0
                                End If
                            End If
                        Next
                        fifoArray(cumuCount).qLeft = excessQty

                    End If
                    ' Position and FIFO VWAP are recomputed from all remaining lots after every
                    ' trade, with VWAP = Σ(qLeft × p) / Σ qLeft. Open lots always share one sign,
                    ' so a short position also gets a positive VWAP. With every lot closed, both
                    ' sums are 0.
                    fifoVWAP = 0
                    cumuQty = 0
                    For ptrTrade = 1 To cumuCount
                        fifoVWAP += fifoArray(ptrTrade).qLeft * fifoArray(ptrTrade).p
                        cumuQty += fifoArray(ptrTrade).qLeft
                    Next

                    If cumuQty <> 0 Then fifoVWAP = fifoVWAP / cumuQty

                    paramlist(0) = row.Item("Date")
                    paramlist(1) = row.Item("Time")
                    paramlist(2) = row.Item("Action")
                    paramlist(3) = row.Item("Quote")
                    ' Quantity is shown unsigned, as recorded; the signed effect appears in the
                    ' position column.
                    paramlist(4) = FormatNumber(myToSingle(row.Item("Price")), 5, TriState.True, TriState.False, TriState.False)
                    paramlist(5) = FormatNumber(myToSingle(row.Item("Quantity")), 0)
                    paramlist(6) = FormatNumber(tradeRealized, 4, TriState.True, TriState.False, TriState.False)
                    paramlist(7) = FormatNumber(cumuRealized, 4, TriState.True, TriState.False, TriState.False)
                    paramlist(8) = FormatNumber(cumuQty, 2)
                    paramlist(9) = FormatNumber(fifoVWAP, 5, TriState.True, TriState.False, TriState.False)
                    paramlist(10) = row.Item("RecordNumber")
                    If boolWriteGrid Then grdHistory.Rows.Add(paramlist)

                End If

            End If
        Next

        ' Unrealized P/L marks the open position to the current price. A position of 30 with VWAP
        ' 12 and price 14 gives 30 × (14 − 12) = 60. For a short, the negative position makes a
        ' price fall count as a gain.
        unRealized = cumuQty * (price - fifoVWAP)

        If (boolWriteGrid) Then
            ' The summary starts with an empty gray row as a separator, followed by a label row
            ' and a value row.
            lngGridRow = grdHistory.Rows.Add()
            grdHistory.Rows(lngGridRow).DefaultCellStyle.BackColor = System.Drawing.Color.LightGray

            paramlist(0) = ""
            paramlist(1) = ""
            paramlist(2) = ""
            paramlist(3) = "Last"
            paramlist(4) = "Last in " & myBaseCurrency
            paramlist(5) = ""
            paramlist(6) = "Realized P/L in " & myBaseCurrency
            paramlist(7) = "Unrealized P/L (FIFO)"
            paramlist(8) = ""
            paramlist(9) = ""
            ' With Option Strict Off, the string cell plus 1 is added as a number, so the summary
            ' rows continue the record numbering one past the previous row.
            paramlist(10) = myToLong(paramlist(10) + 1)
            grdHistory.Rows.Add(paramlist)

            paramlist(0) = ""
            paramlist(1) = ""
            paramlist(2) = ""
            paramlist(3) = FormatNumber(lastPrice, 5, TriState.True, TriState.False, TriState.True)
            paramlist(4) = FormatNumber(price, 5, TriState.True, TriState.False, TriState.True)
            paramlist(5) = ""
            paramlist(6) = FormatNumber(cumuRealized, 4, TriState.True, TriState.False, TriState.True)
            paramlist(7) = FormatNumber(unRealized, 4, TriState.True, TriState.False, TriState.True)
            paramlist(8) = ""
            paramlist(9) = ""
            paramlist(10) = myToLong(paramlist(10) + 1)
            grdHistory.Rows.Add(paramlist)

        End If

    End Sub

#End Region

#Region "combobox logic and initialization at start of the report"

    ''' <summary>
    ''' Fills the report combo with display text and the matching report id, in the order users see
    ''' them. The security combo gets every registered security except the base currency. Choosing
    ''' index 0 at the end selects All History and raises the combo's SelectedIndexChanged event, so
    ''' any handler runs during loading.
    ''' </summary>
    Public Sub loadItems(ByVal cmbReport As System.Windows.Forms.ComboBox, ByVal cmbSecurity As System.Windows.Forms.ComboBox)

        Dim cItem As comboBoxItems

        cmbReport.Items.Clear()

        cItem = New comboBoxItems
        cItem.strItem = "All History"
        cItem.itemData = cAllHistory
        cmbReport.Items.Add(cItem)

        cItem = New comboBoxItems
        cItem.strItem = "Performance Report"
        cItem.itemData = cPerformance
        cmbReport.Items.Add(cItem)

        'market value reports
        cItem = New comboBoxItems
        cItem.strItem = "End of Day Market Values"
        cItem.itemData = cDailyMktValue
        cmbReport.Items.Add(cItem)

        'P/L reports
        cItem = New comboBoxItems
        cItem.strItem = "P&L Report of All Securities"
        cItem.itemData = cPLAll
        cmbReport.Items.Add(cItem)

        cItem = New comboBoxItems
        cItem.strItem = "P&L Report of (select security)"
        cItem.itemData = cPLSecurity
        cmbReport.Items.Add(cItem)
        cItem = New comboBoxItems

        cItem.strItem = "Daily Position Summary"
        cItem.itemData = cPositionSummary
        cmbReport.Items.Add(cItem)
        cItem = New comboBoxItems

        cItem.strItem = "Daily Position Values"
        cItem.itemData = cPositionValues
        cmbReport.Items.Add(cItem)

        'others
        cItem = New comboBoxItems
        cItem.strItem = "History of (select security)"
        cItem.itemData = cReplaySecurity
        cmbReport.Items.Add(cItem)

        cItem = New comboBoxItems
        cItem.strItem = "Market Value Report of (select security)"
        cItem.itemData = cMVSecurity
        cmbReport.Items.Add(cItem)

        cItem = New comboBoxItems
        cItem.strItem = "All Trades"
        cItem.itemData = cAllTrades
        cmbReport.Items.Add(cItem)

        cItem = New comboBoxItems
        cItem.strItem = "History of Limit Orders"
        cItem.itemData = cLimitOrder
        cmbReport.Items.Add(cItem)


        cItem = New comboBoxItems
        cItem.strItem = "History of Transaction Costs Paid"
        cItem.itemData = cTransactionCost
        cmbReport.Items.Add(cItem)


        cItem = New comboBoxItems
        cItem.strItem = "All Margin/Short Sale Activity"
        cItem.itemData = cMarginActivity
        cmbReport.Items.Add(cItem)

        cItem = New comboBoxItems
        cItem.strItem = "Margin/Short Activity of (Select Security)"
        cItem.itemData = cMarginSecurity
        cmbReport.Items.Add(cItem)


        cItem = New comboBoxItems
        cItem.strItem = "VaR Excessions"
        cItem.itemData = cVaRExcessions
        cmbReport.Items.Add(cItem)

        Dim security As clsTraderSecurity
        cmbSecurity.Items.Clear()
        For Each security In securities.values
            cItem = New comboBoxItems
            cItem.strItem = security.secName
            ' Only strItem is set on security entries. cmbSecurity.Text later supplies the name
            ' that reportSelected looks up in securities.
            If security.secName <> myBaseCurrency Then
                cmbSecurity.Items.Add(cItem)
            End If
        Next

        ' The first security is selected only when one exists, since setting index 0 on an empty
        ' list would throw.
        If cmbSecurity.Items.Count > 0 Then cmbSecurity.SelectedIndex = 0
        cmbSecurity.Visible = True
        cmbReport.SelectedIndex = 0

    End Sub

    'The following structure stores all trades so that FIFO can work.
    Friend Structure tradeItem
        ''' <summary>
        ''' Signed quantity of the trade: positive for buys, negative for sells.
        ''' </summary>
        Friend q As Single
        ''' <summary>
        ''' Part of q not yet matched against opposite lots. It moves toward 0 as later trades close
        ''' it, and its sum over all lots is the position.
        ''' </summary>
        Friend qLeft As Single
        ''' <summary>
        ''' Trade price, used for realized P/L and for the FIFO VWAP of what is left open.
        ''' </summary>
        Friend p As Single
    End Structure

#End Region

End Class
