''' <summary>
''' Administrator's session console: buttons send command headers to the server through sendCommand,
''' and the public session methods take the server's Chr(31)-separated or XML replies and turn them
''' into the performance bar graph with ranks, the market value or Sharpe grid, and the positions
''' grid. The enabled buttons form a client-side sequence: submit the mark-to-market interval, then
''' choose a new or previous session, then Start, then Pause/Resume or End. Parsed data is kept in
''' fields so that resizing, tab changes and option toggles can redraw without asking the server
''' again.
''' </summary>
Public Class frmSession
    ''' <summary>
    ''' Command headers; each button sends its header as both the header and the body of the
    ''' message, except the interval command, whose body is the number of minutes.
    ''' </summary>
    Private Const cHeaderSessionNew As String = "sNew"
    Private Const cHeaderSessionOld As String = "sOld"
    Private Const cHeaderSessionStart As String = "sStart"
    Private Const cHeaderSessionPause As String = "sPause"
    Private Const cHeaderSessionResume As String = "sResume"
    Private Const cHeaderSessionEnd As String = "sEnd"
    Private Const cHeaderSessionMMInt As String = "sMMInt"

    ''' <summary>
    ''' Fields of the last performance string, alternating trader name and value.
    ''' </summary>
    Private strV() As String
    ''' <summary>
    ''' UBound of strV, which is one less than the number of fields.
    ''' </summary>
    Private N As Integer        'number of values returned from the server
    ''' <summary>
    ''' Trader count from the last performance report; zero means nothing has been plotted, and the
    ''' plotting, ranking and resize paths all check it.
    ''' </summary>
    Private nT As Integer       'number of traders
    ''' <summary>
    ''' Index in xValues/strNames of the logged-in user's entry; it keeps its old value when a
    ''' report does not contain that user.
    ''' </summary>
    Private myNumber As Integer 'my own number in the array
    ''' <summary>
    ''' xValues and strNames are parallel arrays indexed by trader position in the performance
    ''' string.
    ''' </summary>
    Private xValues() As Single 'perf values
    Private strNames() As String 'strNames
    ''' <summary>
    ''' History rows keyed by RecordNumber, so that iterating the list visits records in
    ''' RecordNumber order; both history views read from it.
    ''' </summary>
    Private dSource As SortedList  'will be a data source for the grid
    ''' <summary>
    ''' Indexed [row, column] with the same column numbers as the history grid: 2 holds the
    ''' benchmark price and 3 onward hold traders; columns 0 and 1 are never written.
    ''' </summary>
    Private mvDataTable(,) As Single 'array that stores market values
    ''' <summary>
    ''' Maps a name to its column in the history grid and mvDataTable; Benchmark is always 2 and
    ''' traders get 3, 4, ... in order of first appearance.
    ''' </summary>
    Private traderList As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Number of distinct (date, time) rows in the history; the Sharpe view needs at least 3.
    ''' </summary>
    Private nRows As Integer        'number of rows in the MV matrix
    ''' <summary>
    ''' Date -&gt; (Time -&gt; row index); row numbers are handed out in the order each date/time
    ''' pair first appears in the sorted records.
    ''' </summary>
    Private dateRow As New Dictionary(Of String, Dictionary(Of String, Integer))
    ''' <summary>
    ''' Raw Chr(31)-separated list as received; until the first list arrives it is Nothing, which
    ''' VB's "=" treats as equal to "".
    ''' </summary>
    Private myConnectedList As String = ""  'list of connected traders

    ''' <summary>
    ''' Cancels the close and hides the form instead, so the form object and all parsed data stay
    ''' alive and can be shown again.
    ''' </summary>
    Private Sub frmSession_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'don't close this form; just hide it
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' All session controls start disabled; the interval Submit button is the only way forward, and
    ''' it enables New/Previous Session.
    ''' </summary>
    Private Sub frmSession_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'set up the environment

        btnPause.Text = "Pause Trading"
        btnStart.Enabled = False
        btnPause.Enabled = False
        btnEnd.Enabled = False
        btnStartNew.Enabled = False
        btnStartOld.Enabled = False
        btnMVHistory.Enabled = False
        btnPositions.Enabled = False
        rdSharpe.Enabled = False
        rdMktVal.Enabled = False

        ' strItem and strLabel carry two forms of each interval; strLabel is always the number of
        ' minutes, which is sent to the server and used in the Sharpe calculation.
        With cmbMM.Items
            .Clear()
            Dim i As New comboBoxItems
            i.strItem = "5 min"
            i.strLabel = "5"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "10 min"
            i.strLabel = "10"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "15 min"
            i.strLabel = "15"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "20 min"
            i.strLabel = "20"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "30 min"
            i.strLabel = "30"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "1 hour"
            i.strLabel = "60"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "2 hours"
            i.strLabel = "120"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "4 hours"
            i.strLabel = "240"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "6 hours"
            i.strLabel = "360"
            .Add(i)

            i = New comboBoxItems
            i.strItem = "12 hours"
            i.strLabel = "720"
            .Add(i)
        End With
        ' Index 1 selects the 10-minute entry as the default.
        cmbMM.SelectedIndex = 1
        ' Matches the Always Visible menu item, which is checked by default.
        Me.TopMost = True
        initializeDataGridView(dgMV, False)
        initializeDataGridView(grdPlot, False)
        initializeDataGridView(dgPosition, False)
    End Sub
    ''' <summary>
    ''' Switching the back colour on every call makes a new message noticeable even when its text
    ''' matches the previous one; Refresh repaints at once, before the handler returns.
    ''' </summary>
    Public Sub sessionMessage(ByVal strMsg As String)
        lblSession.Text = strMsg
        If lblSession.BackColor = Color.LightGreen Then
            lblSession.BackColor = Color.LightCyan
        Else
            lblSession.BackColor = Color.LightGreen
        End If
        lblSession.Refresh()
    End Sub
    ''' <summary>
    ''' Parses and plots the performance string, then stamps the label with the server time kept in
    ''' strServerTime.
    ''' </summary>
    Public Sub sessionMMValues(ByVal mmValues As String)
        'performance -- graphics
        showPerformanceReport(mmValues)
        lblPerfTime.Text = "Performance at: " & strServerTime
        If lblPerfTime.BackColor = Color.LightGreen Then
            lblPerfTime.BackColor = Color.Cyan
        Else
            lblPerfTime.BackColor = Color.LightGreen
        End If
        lblPerfTime.Refresh()

        sessionMessage("Performance received")
    End Sub
    ''' <summary>
    ''' Expects a table with RecordNumber, Trader, Date, Time, Price and Quantity columns. ReadXml
    ''' errors and a duplicate RecordNumber (SortedList.Add throws on duplicate keys) are not caught
    ''' here and propagate to the caller.
    ''' </summary>
    Public Sub sessionMVHistory(ByVal strXML As String)
        'Shows the mark-to-market history for all traders
        Dim dR As DataRow
        Dim dS As New DataSet
        traderMsgBox("Formatting history.. please wait", Color.Orange)

        Dim dDate As Dictionary(Of String, Integer)
        Dim nR As Integer
        Dim nC As Integer

        Dim strRead As New System.IO.StringReader(strXML)
        Dim XmlReader As New Xml.XmlTextReader(strRead)

        dS.ReadXml(XmlReader)
        If dS.Tables.Count = 0 OrElse dS.Tables(0).Rows.Count = 0 Then
            traderMsgBox("No history is available as yet; please wait until the next mark-to-market", Color.Red)
            Exit Sub
        End If

        '1. sort
        dSource = New SortedList(New Int32ComparerClass())
        ' The comparer passed to the list sets the sort order of the RecordNumber keys.
        For Each dR In dS.Tables(0).Rows
            dSource.Add(dR.Item("RecordNumber"), dR)
        Next
        dS = Nothing

        '2. initialize variables
        dateRow = New Dictionary(Of String, Dictionary(Of String, Integer))()
        traderList = New Dictionary(Of String, Integer)()


        'the first row is for total value.  Easier than dealing with benchmark
        nR = 0
        nC = 0
        ' Column 2 is reserved for Benchmark (Date and Time take 0 and 1), so trader columns start
        ' at 3.
        traderList.Add("Benchmark", 2)
        nC = 3

        'loop through all records
        For Each de As DictionaryEntry In dSource
            dR = CType(de.Value, DataRow)
            'populate the trader list
            If Not traderList.ContainsKey(dR.Item("Trader")) Then
                traderList.Add(dR.Item("Trader"), nC)
                nC += 1
            End If

            'populate the date-time dictionary
            If Not dateRow.ContainsKey(dR.Item("Date")) Then
                dDate = New Dictionary(Of String, Integer)()
                dDate.Add(dR.Item("Time"), nR)
                nR = nR + 1
                dateRow.Add(dR.Item("Date"), dDate)
            Else
                dDate = dateRow(dR.Item("Date"))
                If Not dDate.ContainsKey(dR.Item("Time")) Then
                    dDate.Add(dR.Item("Time"), nR)
                    nR = nR + 1
                End If
            End If
        Next

        'copy information to the grid
        nRows = nR
        ' If rdMktVal is already checked, setting Checked raises no event, so the grid is built by
        ' the explicit call below; if it was unchecked, its handler builds the grid as well.
        rdMktVal.Enabled = True
        rdMktVal.Checked = True
        rdSharpe.Enabled = True
        showMktValueHistory()

        traderMsgBox("History processing complete", Color.Navy)
        sessionMessage("History processing complete")
    End Sub
    ''' <summary>
    ''' Fills dgMV and mvDataTable from dSource using the column and row maps built by
    ''' sessionMVHistory; it does nothing until a history has been received.
    ''' </summary>
    Private Sub showMktValueHistory()
        'actually copy the values of the mkt value history into a grid
        If nRows = 0 Or traderList Is Nothing Then Exit Sub
        ' VB upper bounds, so the array has one spare row and column beyond what is indexed.
        ReDim mvDataTable(nRows, 2 + traderList.Keys.Count)

        'this routine assumes the dataSource is sorted properly
        Dim dDate As Dictionary(Of String, Integer)
        Dim dR As DataRow
        Dim nR As Integer
        Dim nC As Integer
        Dim strMyName As String
        Dim strT As String

        dgMV.Columns.Clear()
        dgMV.Columns.Add("Date", "Date")
        dgMV.Columns.Add("Time", "Time")
        ' Grid columns are added in the order traderList's keys enumerate, so grid column n must
        ' line up with the traderList value n used below.
        For Each strT In traderList.Keys
            dgMV.Columns.Add(strT, strT)
        Next
        dgMV.Rows.Add(nRows)

        strMyName = loginName & caseSUFFIX.ToLower()

        'loop through all records
        For Each dR In dSource.Values
            'populate the trader list
            nC = traderList(dR.Item("Trader"))
            ' Each record goes to the row of its (date, time) pair and to its trader's column;
            ' cells with no record stay empty in the grid and 0 in mvDataTable.
            dDate = dateRow(dR.Item("Date"))
            nR = dDate(dR.Item("Time"))
            dgMV(nC, nR).Value = dR.Item("Quantity")
            mvDataTable(nR, nC) = myToSingle(dR.Item("Quantity"))
            ' Date, Time and the benchmark Price of a row are taken from the first record seen for
            ' that row; later records for the same row only add their trader's Quantity.
            If dgMV(0, nR).Value Is Nothing Then
                dgMV(0, nR).Value = dR.Item("Date")
                dgMV(1, nR).Value = dR.Item("Time")
                dgMV(2, nR).Value = dR.Item("Price")
                mvDataTable(nR, 2) = myToSingle(dR.Item("Price"))
            End If
        Next

        dgMV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        TabControl1.SelectedTab = tbMktVal
    End Sub
    ''' <summary>
    ''' Rebuilds dgMV as a statistics table with a header column followed by one column per
    ''' traderList key, so a name at traderList column nC appears in grid column nC - 1. It reads
    ''' mvDataTable, which is filled only by showMktValueHistory.
    ''' </summary>
    Private Sub showSharpeRatios()
        ' The averages below are taken over the nRows - 1 returns; at least 3 rows are required.
        If nRows < 3 Then
            traderMsgBox("Insufficient history to compute Sharpe ratios", Color.Red)
            lblSession.Text = "Insufficient history to compute Sharpe ratios"
            Exit Sub
        End If

        'Compute sharpe ratios
        'ideally this is done on the server
        Dim rFree As Single = currencies.item(myBaseCurrency).getRiskFree()
        Dim item As comboBoxItems = cmbMM.SelectedItem
        Dim MMinterval As Integer = myToInteger(item.strLabel)
        ' Minutes divided by minutes in a 360-day year; for 10 minutes: 10 / 518400 ≈ 0.0000193,
        ' which scales the annual risk-free rate to one interval.
        Dim rF_MMInterval As Single = CDbl(MMinterval) / 60 / 24 / 360

        'initialize the headers
        Dim strT As String
        With dgMV
            .Columns.Clear()
            .Columns.Add("headers", "")
            For Each strT In traderList.Keys
                .Columns.Add(strT, strT)
            Next

            .Rows.Add(11)
            .Rows(0).Cells(0).Value = "Number of Returns"
            .Rows(1).Cells(0).Value = "Average Return"
            .Rows(2).Cells(0).Value = "Variance"
            .Rows(3).Cells(0).Value = "Volatility"
            .Rows(4).Cells(0).Value = "Avg Return/Volatility"
            .Rows(5).Cells(0).Value = "Risk free rate (annual)"
            .Rows(6).Cells(0).Value = "Risk free rate (MM Frequency)"
            .Rows(7).Cells(0).Value = "Sharpe Ratio"
            .Rows(8).Cells(0).Value = "Rank"
            .Rows(9).Cells(0).Value = "Market Value"
            .Rows(10).Cells(0).Value = "Rank"
        End With

        'main loop
        Dim nC As Integer
        Dim nR As Integer
        Dim v1 As Single
        Dim v2 As Single
        Dim t As Single
        Dim sharpe() As Single
        Dim r() As Integer
        Dim rMV() As Integer

        ' Sharpe and rank arrays use index nC - 2, so Benchmark sits at 0 and the first trader at
        ' 1; sizing by Count leaves room for the highest index.
        ReDim sharpe(traderList.Count)
        ReDim r(traderList.Count)
        ReDim rMV(traderList.Count)
        For Each strT In traderList.Keys
            'data cell for header
            v1 = 0
            v2 = 0
            nC = traderList(strT)

            'loop over actual values
            For nR = 1 To nRows - 1
                If mvDataTable(nR - 1, nC) > 0 Then
                    t = mvDataTable(nR, nC) / mvDataTable(nR - 1, nC) - 1
                    v1 = v1 + t
                    v2 = v2 + t * t
                End If
            Next

            dgMV.Rows(0).Cells(nC - 1).Value = FormatNumber(nRows - 1, 0)  'number of returns

            'compute and print
            v1 = v1 / (nRows - 1)
            v2 = v2 / (nRows - 1) - v1 * v1

            'print values
            dgMV.Rows(1).Cells(nC - 1).Value = FormatNumber(v1, 6)  'average return
            dgMV.Rows(2).Cells(nC - 1).Value = FormatNumber(v2, 9) 'variance

            If v2 > 0 Then
                dgMV.Rows(3).Cells(nC - 1).Value = FormatNumber(System.Math.Sqrt(v2), 6)        'volatility
                dgMV.Rows(4).Cells(nC - 1).Value = FormatNumber(v1 / System.Math.Sqrt(v2), 6)   'v/v
            Else
                dgMV.Rows(3).Cells(nC - 1).Value = "N/A"
                dgMV.Rows(4).Cells(nC - 1).Value = "N/A"
            End If
            dgMV.Rows(5).Cells(nC - 1).Value = FormatNumber(rFree, 6)
            dgMV.Rows(6).Cells(nC - 1).Value = FormatNumber(rFree * rF_MMInterval, 9)
            ' Sharpe = (mean return - per-interval risk-free rate) / volatility; with no positive
            ' variance it is set to 0 and its cell is left blank.
            If v2 > 0 Then
                'pricing kernel -- model averaging
                sharpe(nC - 2) = (v1 - rFree * rF_MMInterval) / System.Math.Sqrt(v2)
                dgMV.Rows(7).Cells(nC - 1).Value = FormatNumber(sharpe(nC - 2), 6)
            Else
                sharpe(nC - 2) = 0
            End If  'v2 < 0

        Next

        'ranks
        Dim nD As Integer
        Dim strT2 As String
        ' Benchmark (column 2) gets no ranks. Each trader starts at the trader count and loses one
        ' for each other trader it equals or beats, so ties share the better rank: Sharpe values
        ' 0.5, 0.3, 0.3 give ranks 1, 2, 2.
        For Each strT In traderList.Keys
            nC = traderList(strT)
            If nC <> 2 Then
                r(nC - 2) = traderList.Keys.Count - 1
                rMV(nC - 2) = traderList.Keys.Count - 1
                For Each strT2 In traderList.Keys
                    nD = traderList(strT2)
                    If strT <> strT2 And nD <> 2 Then
                        If sharpe(nC - 2) >= sharpe(nD - 2) Then
                            r(nC - 2) = r(nC - 2) - 1 'rank in decending order.
                        End If
                        ' Market value ranks compare the last history row only.
                        If mvDataTable(nRows - 1, nC) >= mvDataTable(nRows - 1, nD) Then
                            rMV(nC - 2) = rMV(nC - 2) - 1 'rank in decending order.
                        End If

                    End If  'If strT <> strT2
                Next
                dgMV.Rows(8).Cells(nC - 1).Value = FormatNumber(r(nC - 2), 0)
                dgMV.Rows(10).Cells(nC - 1).Value = FormatNumber(rMV(nC - 2), 0)
            End If
            dgMV.Rows(9).Cells(nC - 1).Value = FormatNumber(mvDataTable(nRows - 1, nC), 2)
        Next

        dgMV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub
    ''' <summary>
    ''' Expects name, Chr(31), value, Chr(31), ... N &lt; 1 means fewer than two fields, so there is
    ''' no complete pair.
    ''' </summary>
    Private Sub showPerformanceReport(ByVal strMV As String)
        'if the button can be clicked, the following are true:
        'i) session is active
        'ii) traders could be connected or disconnected
        If strMV = "" Then Exit Sub
        '1.  figure out the number of items
        Dim i As Integer
        Dim k As Integer
        Dim iMax As Integer
        Dim myValue As Single
        strV = Split(strMV, Chr(31))
        N = UBound(strV)
        If N < 1 Then
            Exit Sub
        End If

        'make space for the data to be entered
        nT = (N + 1) \ 2
        ReDim xValues(nT)
        ReDim strNames(nT)
        k = 0

        For i = 0 To N - 1 Step 2
            strNames(k) = strV(i)
            xValues(k) = myToSingle(strV(i + 1))
            ' The user's own entry is matched case-insensitively, with or without caseSUFFIX.
            If strV(i).ToLower = loginName.ToLower Or strV(i).ToLower = loginName.ToLower & (caseSUFFIX).ToLower Then
                myNumber = k
                myValue = xValues(k)
            End If
            k = k + 1
        Next

        'compute the number of traders who scored better than I did
        Dim vMin As Single
        Dim vMax As Single
        Dim vMean As Single
        vMin = xValues(0)
        vMax = vMin
        vMean = 0
        iMax = 0
        For i = 0 To nT - 1
            If xValues(i) < vMin Then
                vMin = xValues(i)
            End If
            If xValues(i) > vMax Then
                vMax = xValues(i)
            End If
            vMean = vMean + xValues(i)
            If xValues(i) > myValue Then
                iMax = iMax + 1
            End If
        Next
        vMean = vMean / nT

        plotPerformance()
    End Sub

    ''' <summary>
    ''' Redraws the bar graph from the stored xValues/strNames without asking the server, which is
    ''' why resize and splitter moves can call it.
    ''' </summary>
    Private Sub plotPerformance()
        If nT = 0 Then Exit Sub
        Dim b As newBarGraph
        Dim i As Integer
        Try
            b = New newBarGraph
            ' The mouse handler ignores clicks while this Tag is empty, so it is cleared before
            ' each redraw.
            grdPlot.Tag = ""

            b.initialize()
            For i = 0 To nT - 1
                b.addSlice(xValues(i), getPieColor(i), strNames(i))
            Next
            b.DrawVerticalBar(pBoxPlot, grdPlot)

            ' Ranking writes into grdPlot rows 0..nT-1, so it runs only after the grid has been
            ' passed to the drawing call; any exception from either step is reduced to one
            ' message.
            rankSessionTraders()

        Catch ex As Exception
            traderMsgBox("Error in plotting performance", Color.Orange)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the Rank column of grdPlot; it is called after plotting, when a connected list
    ''' arrives, and when the connected-only option is toggled.
    ''' </summary>
    Private Sub rankSessionTraders()
        If nT = 0 Then Exit Sub
        Dim i As Integer
        If Not grdPlot.Columns.Contains("Rank") Then
            grdPlot.Columns.Add("Rank", "Rank")
        End If

        Dim r() As Integer = New Integer(nT - 1) {}
        Dim k As Integer
        Dim j As Integer
        ' k is the rank a trader would get if it beat nobody: nT normally, or the number of
        ' non-empty names in the connected list. Example: "A␟B␟" splits into A, B and an empty
        ' string, giving k = 2.
        If ToolStripMenuItemConnectedOnly.CheckState = CheckState.Checked Then
            'if myConnectedList = "", then nothing has been recieved as yet
            If myConnectedList = "" Then
                k = nT
            Else
                Dim strConnList() As String = myConnectedList.Split(Chr(31))
                If strConnList.Length = 0 Then
                    'no trders are connected
                    k = nT
                Else
                    k = 0
                    For j = 0 To strConnList.GetUpperBound(0)
                        If strConnList(j) <> "" Then
                            k = k + 1
                        End If
                    Next
                End If
            End If
        Else
            k = nT
        End If

        ' Each trader starts at k and loses one for every other trader it equals or beats: values
        ' 100, 90, 90 give ranks 1, 2, 2 when all are counted.
        For i = 0 To nT - 1
            r(i) = k
            For j = 0 To nT - 1
                If xValues(i) >= xValues(j) And i <> j Then
                    'Ranking is against everyone or connected traders only
                    If ToolStripMenuItemConnectedOnly.CheckState = CheckState.Checked Then
                        ' Whole entries of the list count, so a name within another's is not taken.
                        If myConnectedList.Split(Chr(31)).Contains(strNames(i)) And myConnectedList.Split(Chr(31)).Contains(strNames(j)) Then
                            r(i) = r(i) - 1 'rank in decending order.
                        End If
                    Else
                        r(i) = r(i) - 1 'rank in decending order.
                    End If
                End If
            Next j

            ' In connected-only mode, traders missing from the list get a blank rank instead of a
            ' number.
            If ToolStripMenuItemConnectedOnly.CheckState = CheckState.Checked Then
                'if the trader is connected, put the rank
                If myConnectedList.Split(Chr(31)).Contains(strNames(i)) Then
                    grdPlot("Rank", i).Value = r(i)
                Else
                    grdPlot("Rank", i).Value = ""
                End If
            Else
                'print everyone
                grdPlot("Rank", i).Value = r(i)
            End If
        Next i

    End Sub
    '
    Private Sub pBoxPlot_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pBoxPlot.MouseLeave
        ' Clears the trader details that a click on the graph put into lblSession.
        lblSession.Text = ""
        lblSession.BackColor = Color.LightYellow
    End Sub
    Private Sub pBoxPlot_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxPlot.MouseUp
        lblSession.Text = ""
        lblSession.BackColor = Color.LightYellow
    End Sub

    ''' <summary>
    ''' Exits when no graph has been drawn or the picture box is under 20 pixels wide.
    ''' </summary>
    Private Sub pBoxPlot_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxPlot.MouseDown
        If grdPlot.Tag = "" Then Exit Sub
        If pBoxPlot.Width < 20 Then Exit Sub

        Dim i As Integer
        ' For each grdPlot row, column 1's Tag is read as an x position and column 0's Tag as a
        ' row index. Every row whose position the click reaches overwrites the label, so the last
        ' matching row in grid order is what remains shown.
        For i = 0 To grdPlot.RowCount - 1
            Dim P As Single = myToSingle(grdPlot(1, i).Tag)
            If P > 0 And e.X >= P Then
                Dim j As Integer
                j = myToInteger(grdPlot(0, i).Tag)
                lblSession.Text = "Trader: " & grdPlot(0, j).Value & " Value: " & grdPlot(1, j).Value
                lblSession.BackColor = grdPlot(1, j).Style.BackColor
                ' White text on dark bar colours (gray intensity below 128) and black on light
                ' ones keep the label readable.
                Dim gr As Single = getGrayIntensity(lblSession.BackColor)
                If gr < 128 Then
                    lblSession.ForeColor = Color.White
                Else
                    lblSession.ForeColor = Color.Black
                End If

                lblSession.Refresh()
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Expects security, trader, shares triples joined by Chr(31); a string with no separator at
    ''' all is treated as having no positions.
    ''' </summary>
    Public Sub sessionPosition(ByVal strPosition As String)
        If strPosition.Length = 0 OrElse strPosition.Contains(Chr(31)) = False Then
            traderMsgBox("No positions available", Color.Red)
            Exit Sub
        End If

        'Format the position data and put it into the grid
        Dim tempItem As comboBoxItems
        Dim secList As New Dictionary(Of String, List(Of comboBoxItems))
        Dim allTraders As New ArrayList

        Dim myList As List(Of comboBoxItems)
        Dim sA() As String
        Dim ub As Integer
        Dim j As Integer
        sA = Split(strPosition, Chr(31))
        ' A trailing separator leaves an empty last element, which is excluded. Example:
        ' "S1␟T1␟100␟S1␟T2␟50␟" has 7 elements, ub = 5 and triples start at 0 and 3.
        If strPosition.EndsWith(Chr(31)) Then
            ub = sA.Length - 2
        Else
            ub = sA.Length - 1
        End If
        For i As Integer = 0 To ub Step 3
            ' Only triples whose first field passes the securities check are kept; the others are
            ' skipped without a message.
            If securities(sA(i)) Then
                ' Groups entries by security; both branches store the same item and differ only in
                ' whether the security's list already exists.
                If secList.ContainsKey(sA(i)) Then
                    myList = secList(sA(i))
                    tempItem = New comboBoxItems()
                    tempItem.strItem = sA(i + 1) 'trader's name
                    tempItem.strLabel = sA(i + 2) 'shares
                    myList.Add(tempItem)
                    If Not allTraders.Contains(sA(i + 1)) Then
                        allTraders.Add(sA(i + 1))
                    End If
                Else
                    myList = New List(Of comboBoxItems)
                    tempItem = New comboBoxItems()
                    tempItem.strItem = sA(i + 1) 'trader's name
                    tempItem.strLabel = sA(i + 2) 'shares
                    myList.Add(tempItem)
                    secList.Add(sA(i), myList)
                    If Not allTraders.Contains(sA(i + 1)) Then
                        allTraders.Add(sA(i + 1))
                    End If
                End If
            End If
        Next

        'Put all headers in
        Dim strT As String
        dgPosition.Columns.Clear()
        dgPosition.Columns.Add("Security", "")
        dgPosition.Columns("Security").Frozen = True
        ' One column per trader in order of first appearance, named by the trader so that cells
        ' below can be addressed by name.
        For Each strT In allTraders
            dgPosition.Columns.Add(strT, strT)
        Next

        'put all rows in
        dgPosition.Rows.Add(secList.Count)
        j = 0
        For Each strT In secList.Keys
            dgPosition.Rows(j).Cells("Security").Value = strT
            myList = secList(strT)
            ' A trader with no entry for a security leaves that cell empty; a repeated
            ' security/trader pair overwrites the earlier value.
            For Each tempItem In myList
                dgPosition.Rows(j).Cells(tempItem.strItem).Value = tempItem.strLabel
            Next
            j = j + 1
        Next
        dgPosition.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        TabControl1.SelectedTab = tbPosition
        sessionMessage("Positions received")
    End Sub
    Public Sub sessionInformation(ByVal strHeader As String, ByVal strInfo As String)
        'not being used at present
    End Sub
    ''' <summary>
    ''' Stores the list for later rankings and re-ranks at once only when the Performance tab is
    ''' showing and the connected-only option is checked.
    ''' </summary>
    Public Sub sessionConnectedList(ByVal strConnList As String)
        'Put the latest connected list
        myConnectedList = strConnList

        'Rank traders if that is checked
        If TabControl1.SelectedTab Is tbPerformance Then
            If ToolStripMenuItemConnectedOnly.CheckState = CheckState.Checked Then
                rankSessionTraders()
            End If
        End If
        sessionMessage("Connected trader list received")
    End Sub

    ''' <summary>
    ''' Nothing waits for a reply; lblSession keeps this text until something else, such as
    ''' sessionMessage, replaces it.
    ''' </summary>
    Private Sub sendCommand(ByVal strHeader As String, ByVal strMessage As String)
        sendMessageToServer(strHeader, strMessage, True)
        lblSession.Text = "Please wait for the confirming message"
        lblSession.Refresh()
    End Sub
    ''' <summary>
    ''' After confirmation, enables the controls for a running session; Pause stays disabled until
    ''' Start is clicked. Buttons change as soon as the command is sent, whatever the server then
    ''' does.
    ''' </summary>
    Private Sub btnStartNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartNew.Click
        If MsgBox("This will delete all prior history and reset all positions. All traders will be disconnected if they are logged in (so they can start with fresh positions). Do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub


        sendCommand(cHeaderSessionNew, cHeaderSessionNew)
        btnStart.Enabled = True
        btnStartNew.Enabled = False
        btnStartOld.Enabled = False
        btnPause.Enabled = False
        btnEnd.Enabled = True
        btnMVHistory.Enabled = True
        btnPositions.Enabled = True

    End Sub

    ''' <summary>
    ''' Same button changes as a new session, but the command asks to keep the prior history and
    ''' positions.
    ''' </summary>
    Private Sub btnStartOld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartOld.Click
        If MsgBox("This will retain all prior history and positions.  Do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        sendCommand(cHeaderSessionOld, cHeaderSessionOld)
        btnStart.Enabled = True
        btnStartNew.Enabled = False
        btnStartOld.Enabled = False
        btnPause.Enabled = False
        btnEnd.Enabled = True
        btnMVHistory.Enabled = True
        btnPositions.Enabled = True
    End Sub

    ''' <summary>
    ''' Start is one-way here; afterwards only Pause/Resume toggles until the session is ended or
    ''' restarted from the menu.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        sendCommand(cHeaderSessionStart, cHeaderSessionStart)
        btnPause.Enabled = True
        btnStart.Enabled = False

    End Sub

    ''' <summary>
    ''' The button's own text holds the pause state and must match the "Pause Trading" string set in
    ''' Load, or the toggle will send the wrong command.
    ''' </summary>
    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPause.Click
        If btnPause.Text = "Pause Trading" Then
            sendCommand(cHeaderSessionPause, cHeaderSessionPause)
            btnPause.Text = "Resume Trading"
        Else
            sendCommand(cHeaderSessionResume, cHeaderSessionResume)
            btnPause.Text = "Pause Trading"
        End If
    End Sub

    ''' <summary>
    ''' Only sends the command; no button states change here.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        If MsgBox("This will disconnect all traders and end the session.  Do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        sendCommand(cHeaderSessionEnd, cHeaderSessionEnd)
    End Sub

    ''' <summary>
    ''' Sends the chosen interval in minutes. Because it enables New/Previous Session and disables
    ''' Start, submitting the interval is required before any session starts, and submitting it
    ''' again disables Start.
    ''' </summary>
    Private Sub btnMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMM.Click
        Dim i As comboBoxItems
        i = cmbMM.SelectedItem
        sendCommand(cHeaderSessionMMInt, i.strLabel)

        btnStartNew.Enabled = True
        btnStartOld.Enabled = True
        btnStart.Enabled = False
    End Sub

    Private Sub btnMVHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMVHistory.Click
        sendCommand("sessionMV", "sessionMV")
    End Sub

    ''' <summary>
    ''' The tab control is stretched to fill the client area below the button panel, then the
    ''' history grid and bar graph are re-laid out for the new size.
    ''' </summary>
    Private Sub frmSession_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        With TabControl1
            .Left = Panel1.Left
            .Width = Me.ClientRectangle.Width - .Left - 5
            .Height = Me.ClientRectangle.Height - .Top - 3
        End With 'TabControl1

        resizeMVGrid()

        If nT > 0 Then plotPerformance()
    End Sub

    Private Sub splitPlot_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitPlot.SplitterMoved
        If nT > 0 Then plotPerformance()
    End Sub

    Private Sub btnPositions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPositions.Click
        sendCommand("sessionPosition", "sessionPosition")
        'show number of shares for every security for every trader
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Copies whichever grid belongs to the selected tab; the history tab copies dgMV in whichever
    ''' view it currently shows.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Select Case TabControl1.SelectedTab.Name
            Case tbMktVal.Name
                dataGridCopyAll(dgMV)
            Case tbPerformance.Name
                dataGridCopyAll(grdPlot)
            Case tbPosition.Name
                dataGridCopyAll(dgPosition)
        End Select
    End Sub

    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        Select Case TabControl1.SelectedTab.Name
            Case tbMktVal.Name
                ' The sheet name follows the radio button, because dgMV holds either the history
                ' or the Sharpe table.
                If rdMktVal.Checked = True Then
                    ExportExcel("Session History", dgMV)
                Else
                    ExportExcel("Session Sharpe Ratio", dgMV)
                End If
            Case tbPerformance.Name
                ExportExcel("Session Performance", grdPlot)

            Case tbPosition.Name
                ExportExcel("Session Positions", dgPosition)

        End Select
    End Sub
    ''' <summary>
    ''' Exports a grid to a sheet of the first workbook in the shared myExcel instance, starting
    ''' Excel and a workbook only when needed, so repeated exports reuse one Excel session.
    ''' </summary>
    Private Sub ExportExcel(ByVal sheetName As String, _
    ByVal dg As DataGridView)
        Dim Sheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim saveSheet As New clsGARRERIAExcel
        Try

            'Start Excel if there is no reference to it yet
            If myExcel Is Nothing Then myExcel = New Microsoft.Office.Interop.Excel.ApplicationClass
            'Add a workbook if not already present
            If myExcel.Workbooks.Count = 0 Then myExcel.Workbooks.Add()

            ' The existing-sheet check below compares against the converted name, so the same name
            ' conversion must be applied before the search.
            sheetName = saveSheet.convertSheetName(sheetName)

            For Each Sheet In myExcel.Workbooks.Item(1).Worksheets
                If Sheet.Name = sheetName Then
                    ' An existing sheet of that name is overwritten only after a Yes; a No leaves
                    ' the workbook unchanged.
                    If MsgBox("The sheet " & sheetName & " already exists; do you want to overwrite the data?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    Me.Cursor = Cursors.WaitCursor
                    saveSheet.exportDataGridViewToExcel(myExcel, Sheet, dg)
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            Next Sheet

            'if we are here, sheetname does not exist
            Sheet = myExcel.Workbooks.Item(1).Worksheets.Add
            Sheet.Name = sheetName
            Me.Cursor = Cursors.WaitCursor
            saveSheet.exportDataGridViewToExcel(myExcel, Sheet, dg)

        Catch ex As Exception
            ' An error text containing this code gets the busy-Excel advice; every other error
            ' shows its raw message.
            If ex.Message.Contains("80010001") Then
                MsgBox("Excel is busy.  Please make sure you are not editing a cell in Excel and that no dialog boxes are open, and try again.  The system error message was: " & ex.Message, MsgBoxStyle.Critical)
            Else
                MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
            End If
        End Try
        ' Restores the cursor after the new-sheet export and after an error.
        Me.Cursor = Cursors.Arrow

    End Sub


    ''' <summary>
    ''' TopMost follows the item's checked state.
    ''' </summary>
    Private Sub AlwaysVisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysVisibleToolStripMenuItem.Click
        If AlwaysVisibleToolStripMenuItem.Checked = False Then
            Me.TopMost = False
        Else
            Me.TopMost = True
        End If

    End Sub

    Private Sub TabControl1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.Resize
        resizeMVGrid()
    End Sub

    ''' <summary>
    ''' dgMV is not docked, so it is placed by hand just below the top-docked radio-button panel and
    ''' fills the rest of the tab.
    ''' </summary>
    Private Sub resizeMVGrid()
        'resize the market value grid
        With dgMV
            .Top = pnlMktVal.Top + pnlMktVal.Height + 1
            .Left = 0
            .Width = tbMktVal.ClientRectangle.Width
            .Height = tbMktVal.ClientRectangle.Height - .Top
        End With
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when the button is unchecked; only the checked case rebuilds the
    ''' grid, but the cursor is reset in both cases.
    ''' </summary>
    Private Sub rdSharpe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSharpe.CheckedChanged
        If rdSharpe.Checked Then
            Me.Cursor = Cursors.WaitCursor
            Try
                showSharpeRatios()
                resizeMVGrid()
            Catch ex As Exception
                MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Rebuilds the history view from the stored dSource, without asking the server again.
    ''' </summary>
    Private Sub rdMktVal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdMktVal.CheckedChanged
        If rdMktVal.Checked Then
            Me.Cursor = Cursors.WaitCursor
            Try
                showMktValueHistory()
                resizeMVGrid()
            Catch ex As Exception
                MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Re-enables Start so trading can be started again afterwards.
    ''' </summary>
    Private Sub DisconnectTradersOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisconnectTradersOnlyToolStripMenuItem.Click
        sendCommand("sessionDisc", "sessionDisc")
        btnStart.Enabled = True

    End Sub

    Private Sub RefreshPerformanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshPerformanceToolStripMenuItem.Click
        sendCommand("sessionMMV", "sessionMMV")
    End Sub

    Private Sub RefreshListOfConnectedTradersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshListOfConnectedTradersToolStripMenuItem.Click
        sendCommand("sessionConnectedList", "sessionConnectedList")
        sessionMessage("Connected trader list requested")
    End Sub

    ''' <summary>
    ''' When the option has just been checked and no list has arrived yet, the list is requested and
    ''' ranking waits for sessionConnectedList. Otherwise, in either check state, the Performance
    ''' tab is shown and ranks are recomputed, which restores ranks that were blanked while the
    ''' option was on.
    ''' </summary>
    Private Sub ToolStripMenuItemConnectedOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemConnectedOnly.Click
        If ToolStripMenuItemConnectedOnly.CheckState = CheckState.Checked AndAlso myConnectedList = "" Then
            sendCommand("sessionConnectedList", "sessionConnectedList")
            sessionMessage("Connected trader list requested")
            Exit Sub
        ElseIf nT = 0 Then
            MsgBox("Performance is not available.  Please either click Start or request performance from the options menu", MsgBoxStyle.Information)
        Else
            TabControl1.SelectedTab = tbPerformance
            rankSessionTraders()
        End If
    End Sub
End Class 'frmSession
