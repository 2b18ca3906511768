''' <summary>
''' Reports are built in two cached stages. calcMVHistory fills mvHistory and dateList from
''' sourceData, then calcReturns turns mvHistory into retHistory. Every show routine reads those
''' three together with strBenchMark and rebuilds the grid from scratch. Row 0 of every per-student
''' grid is the benchmark, and the other keys follow in retHistory enumeration order, which
''' createRanks relies on.
''' </summary>
Friend Class clsModeratorReports
Inherits clsBaseHistory

    'report selection keys

    Public cMV As String = "Daily Market Values"
    ''' <summary>
    ''' Each of these strings is both a combo box item added by addItems and a Select Case key in
    ''' reportSelected. Changing a text therefore changes what is shown and what is matched
    ''' together.
    ''' </summary>
    Public cPerf As String = "Performance Summary"
    Private cRet As String = "Daily Returns"
    Private cAlpha As String = "Daily Alphas"
    Private cExcess As String = "Daily VaR Excessions"

    'private member variables
    Private mvHistory As clsGARRERIAHashList
    Private retHistory As clsGARRERIAHashList
    ''' <summary>
    ''' Distinct dates from the logged-in trader's own rows, in the order they appear in sourceData.
    ''' Index 0 is the base day for returns.
    ''' </summary>
    Private dateList As ArrayList
    ''' <summary>
    ''' Key of the benchmark series in both mvHistory and retHistory. It is set in calcMVHistory.
    ''' </summary>
    Private strBenchMark As String


    ''' <summary>
    ''' Adds the report names in display order, with the performance summary first.
    ''' </summary>
    Public Sub addItems(ByVal cmbBox As ComboBox)
        cmbBox.Items.Add(cPerf)
        cmbBox.Items.Add(cMV)
        cmbBox.Items.Add(cRet)
        cmbBox.Items.Add(cAlpha)
        cmbBox.Items.Add(cExcess)
    End Sub
    ''' <summary>
    ''' Fills the date picker from dateList and preselects the last entry, so reports default to the
    ''' latest date until another is chosen.
    ''' </summary>
    Private Sub addDates(ByVal cmbBox As ComboBox)
        Dim I As Integer
        cmbBox.Items.Clear()
        For I = 0 To dateList.Count - 1
            cmbBox.Items.Add(dateList.Item(I))
        Next
        If cmbBox.Items.Count > 0 Then cmbBox.SelectedIndex = cmbBox.Items.Count - 1
    End Sub
    ''' <summary>
    ''' Forces a market value rebuild, because mvHistory is cleared before calcMVHistory replaces
    ''' it, and then repopulates the date picker. The label colour shows which stage is running.
    ''' </summary>
    Public Sub processHistory(ByVal lbl As Label, ByVal cmbDate As ComboBox, _
                                ByVal boolIgnoreMe As Boolean)
        mvHistory = Nothing
        lbl.Text = "Calculating daily market values"
        lbl.BackColor = Color.LemonChiffon
        lbl.Refresh()
        calcMVHistory(loginName, loginName & caseSUFFIX.ToLower, boolIgnoreMe)
        addDates(cmbDate)
    End Sub
    ''' <summary>
    ''' Builds market values and then returns only when they are missing, in that order because
    ''' calcReturns reads mvHistory and dateList. boolRecalc forces both rebuilds. Returns True only
    ''' for the market value and performance reports, which also load chart choices into tsCombo.
    ''' The other reports, and an empty history, return False.
    ''' </summary>
    Public Function reportSelected(ByVal lbl As Label, ByVal strReport As String, ByVal grdHistory As DataGridView, _
                        ByVal tsCombo As ToolStripComboBox, ByVal cmbDate As ComboBox, _
                        ByVal boolIgnoreMe As Boolean, ByVal boolRecalc As Boolean) As Boolean
        If (mvHistory Is Nothing) Or boolRecalc Then
            lbl.Text = "Calculating daily market values"
            lbl.BackColor = Color.LemonChiffon
            lbl.Refresh()
            calcMVHistory(loginName, loginName & caseSUFFIX.ToLower, boolIgnoreMe)
            addDates(cmbDate)
        End If
        If (retHistory Is Nothing) Or boolRecalc Then
            lbl.Text = "Calculating daily returns"
            lbl.BackColor = Color.LawnGreen
            lbl.Refresh()
            calcReturns()
        End If
        ' Every report indexes dateList.Count - 1, so with no dates it stops here.
        If dateList Is Nothing OrElse dateList.Count = 0 Then
            MsgBox("There is no history to create any reports")
            Return False
        End If
        Select Case strReport
            Case Is = cMV
                showMVHistory(grdHistory, cmbDate.Text)
                tsCombo.Items.Clear()
                tsCombo.Items.Add("Selected Student vs Benchmark")
                tsCombo.Items.Add("Compare Student to Benchmark")
                Return True
            Case Is = cPerf
                showPerformance(lbl, grdHistory, cmbDate.Text)
                tsCombo.Items.Clear()
                tsCombo.Items.Add("Market Values by Trader")
                tsCombo.Items.Add("Sharpe Ratios by Trader")
                Return True
            Case Is = cRet
                showReturnHistory(grdHistory, cmbDate.Text)
            Case Is = cAlpha
                showAlphaHistory(grdHistory, cmbDate.Text)
            Case Is = cExcess
                showVarExcessions(grdHistory, cmbDate.Text)
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Counts the days on which a series lost more than 1.65 standard deviations, using a standard
    ''' deviation built only from earlier returns. Example with 7 dates: returns 1 to 5 set std and
    ''' J = 5. At I = 6, J = I - 1, so return 6 is tested against -1.65 * std and sumCheck becomes
    ''' 1. K is then 0 or 1, giving 0% or 100%.
    ''' </summary>
    Private Sub showVarExcessionRow(ByVal strKey As String, ByVal grdHistory As DataGridView, ByVal onDate As String)
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim strRowData(2) As String
        If strKey = strBenchMark Then
            strRowData(0) = "Benchmark"
        Else
            strRowData(0) = strKey
        End If
        ' An empty date means the latest date in the history.
        If onDate Is Nothing OrElse onDate = "" Then
            onDate = dateList.Item(dateList.Count - 1)
        End If
        Dim std As Single
        Dim avgReturn As Single
        Dim ret As Single
        Dim benchRet As Single
        Dim sumRet As Single = 0.0
        Dim sumSqRet As Single = 0.0
        Dim sumCheck As Integer
        ' J starts at the last index, so no day is tested until the first five returns have set
        ' std and moved J.
        J = dateList.Count - 1
        K = 0

        For I = 1 To dateList.Count - 1
            If myCDate(dateList.Item(I), serverCultureInfo) <= myCDate(onDate, serverCultureInfo) Then
                ret = CType(retHistory.Item(strKey), priceHistory).getValue(I)
                sumRet += ret
                sumSqRet += ret * ret
                If retHistory(strBenchMark) Then benchRet = CType(retHistory.Item(strBenchMark), priceHistory).getValue(I)
                ' J = I - 1 holds only when the previous day refreshed std. The current return is
                ' therefore tested before it is folded into the statistics.
                If (J = I - 1) Then
                    If ret < -1.65 * std Then K = K + 1
                    sumCheck = sumCheck + 1
                End If
                ' From the fifth return on, std is the population standard deviation of all
                ' returns so far, taken as E[r²] - E[r]². The square root is taken only when that
                ' value is positive.
                If I >= 5 Then
                    avgReturn = sumRet / I
                    std = sumSqRet / I - avgReturn * avgReturn
                    If std > 0.0 Then std = CSng(Math.Sqrt(std))
                    J = I
                End If
            End If
        Next
        ' Column 1 holds the count and column 2 the percentage of tested days that were
        ' excessions.
        strRowData(1) = FormatNumber(K, 0, TriState.True, TriState.False, TriState.True)

        If sumCheck > 0 Then
            strRowData(2) = FormatNumber(K * 100 / sumCheck, 2, TriState.True, TriState.False, TriState.True)
        Else
            strRowData(2) = "N/A"
        End If
        grdHistory.Rows.Add(strRowData)
    End Sub
    Private Sub showVarExcessions(ByVal grdHistory As DataGridView, ByVal onDate As String)
        ' Six returns need seven dates. With fewer, no day would ever reach the excession test.
        If dateList.Count - 1 <= 5 Then
            MsgBox("At least 6 daily returns are needed top calculate the VaR excessions.  The current history only has " & (dateList.Count - 1).ToString & " returns")
            Exit Sub
        End If
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        grdHistory.Columns.Add("Student", "")
        grdHistory.Columns.Add("Excessions", "Excessions")
        grdHistory.Columns.Add("Frequency", "Frequency (%)")
        ' The benchmark is added first so it sits in row 0, and every other key follows.
        showVarExcessionRow(strBenchMark, grdHistory, onDate)
        Dim strKey As String
        For Each strKey In retHistory.Keys
            If Not strKey = strBenchMark Then
                showVarExcessionRow(strKey, grdHistory, onDate)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Computes one summary row from the daily returns up to onDate. It derives the mean, the
    ''' population variance, the mean excess over the benchmark with its variance, and the
    ''' covariance with the benchmark. Each second moment is E[xy] - E[x]E[y] over dCount days. Cell
    ''' indexes match the columns created in showPerformance.
    ''' </summary>
    Private Sub showPerformanceRow(ByVal strKey As String, ByVal grdhistory As DataGridView, ByVal onDate As String)
        Dim avgTSRet As Double
        Dim avgBMRet As Double
        Dim varTSRet As Double
        Dim varBMRet As Double
        Dim varTSBMRet As Double
        Dim sumExcess As Double = 0.0
        Dim sumSq As Double = 0.0
        Dim sumBM As Double = 0.0
        Dim sumTS As Double = 0.0
        Dim sumSqBM As Double = 0.0
        Dim sumSqTS As Double = 0.0
        Dim cProd As Double = 0.0
        Dim I As Integer
        Dim strRowData(15) As String
        Dim ret As Single
        Dim benchRet As Single
        Dim riskFree As Single
        Dim dCount As Integer = 0
        If strKey = strBenchMark Then
            strRowData(0) = "Benchmark"
        Else
            strRowData(0) = traderDisplayName(strKey)
        End If
        If onDate Is Nothing OrElse onDate = "" Then
            onDate = dateList.Item(dateList.Count - 1)
        End If
        ' The market value shown is the end-of-day value nearest onDate.
        strRowData(1) = CStr(CType(mvHistory.Item(strKey), priceHistory).getNearestEndOfDayValue(onDate, dateList.Count - 1))
        ' Index 0 is the zero placeholder from calcReturns, so the loop starts at 1.
        For I = 1 To dateList.Count - 1
            If myCDate(dateList.Item(I), serverCultureInfo) <= myCDate(onDate, serverCultureInfo) Then
                dCount = dCount + 1
                ret = CType(retHistory.Item(strKey), priceHistory).getValue(I)
                sumTS = sumTS + ret
                sumSqTS = sumSqTS + (ret * ret)
                ' Excess, benchmark and cross sums grow only when a benchmark return series
                ' exists.
                If retHistory(strBenchMark) Then
                    benchRet = CType(retHistory.Item(strBenchMark), priceHistory).getValue(I)
                    sumExcess = sumExcess + ret - benchRet
                    sumSq = sumSq + ((ret - benchRet) * (ret - benchRet))
                    sumBM = sumBM + benchRet
                    sumSqBM = sumSqBM + (benchRet * benchRet)
                    cProd = cProd + ret * benchRet
                End If
            End If
        Next

        ' If no day falls on or before onDate, all statistics stay zero and the ratio cells show
        ' N/A.
        If dCount > 0 Then
            avgTSRet = sumTS / dCount
            sumExcess = sumExcess / dCount
            avgBMRet = sumBM / dCount
            varTSRet = sumSqTS / dCount - avgTSRet * avgTSRet
            varTSBMRet = sumSq / dCount - sumExcess * sumExcess
            varBMRet = sumSqBM / dCount - avgBMRet * avgBMRet
            ' cProd now holds the covariance of trader and benchmark returns.
            cProd = cProd / dCount - avgTSRet * avgBMRet
        End If
        ' The currency's risk-free rate is divided by 360 to put it on the same per-day scale as
        ' the returns.
        riskFree = CType(currencies.Item(myBaseCurrency), clsTraderCurrency).getRiskFree / 360
        ' sharpe ratio
        If varTSRet > 0.0 Then
            ' Sharpe = (mean - riskFree) / std. For example, mean 0.002, riskFree 0.0001 and std
            ' 0.01 give 0.19. Column 8 is 1.65 standard deviations, the daily VaR as a fraction.
            strRowData(2) = FormatNumber((avgTSRet - riskFree) / (System.Math.Sqrt(varTSRet)), 5, TriState.True, TriState.False, TriState.True)
            strRowData(8) = FormatNumber(1.65 * (System.Math.Sqrt(varTSRet)), 5, TriState.True, TriState.False, TriState.True)
        Else
            strRowData(2) = "N/A"
            strRowData(8) = "N/A"
        End If

        ' Average Return
        strRowData(3) = FormatNumber(avgTSRet, 5, TriState.True, TriState.False, TriState.True)

        ' Volatility - Stdev of returns 
        If varTSRet > 0.0 Then
            strRowData(4) = FormatNumber(System.Math.Sqrt(varTSRet), 5, TriState.True, TriState.False, TriState.True)
        Else
            strRowData(4) = "N/A"
        End If

        ' excess return
        strRowData(5) = FormatNumber(sumExcess, 5, TriState.True, TriState.False, TriState.True)

        ' tracking error
        If varTSBMRet > 0.0 Then
            ' Tracking error is the standard deviation of daily excess returns. The information
            ' ratio is mean excess divided by tracking error, for example 0.001 / 0.005 = 0.2.
            strRowData(6) = FormatNumber(System.Math.Sqrt(varTSBMRet), 5, TriState.True, TriState.False, TriState.True)
            strRowData(7) = FormatNumber(sumExcess / (System.Math.Sqrt(varTSBMRet)), 5, TriState.True, TriState.False, TriState.True)
        Else
            strRowData(6) = "N/A"
            strRowData(7) = "N/A"
        End If

        ' Beta is the covariance divided by the benchmark variance, and Treynor = (mean -
        ' riskFree) / beta. When the benchmark variance is not positive, cell 13 is left empty.
        If varBMRet > 0.0 Then
            Dim beta As Double = cProd / varBMRet
            strRowData(13) = FormatNumber((avgTSRet - riskFree) / beta, 5, TriState.True, TriState.False, TriState.True)
        End If

        grdhistory.Rows.Add(strRowData)

    End Sub
    ''' <summary>
    ''' Creates the 15 columns whose positions showPerformanceRow and createRanks use by number.
    ''' These are 1 market value, 2 Sharpe, 7 information ratio, 8 VaR and 13 Treynor, with ranks in
    ''' 9 to 12 and 14.
    ''' </summary>
    Private Sub showPerformance(ByVal lbl As Label, ByVal grdHistory As DataGridView, ByVal onDate As String)
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        grdHistory.Columns.Add("Student", "")
        grdHistory.Columns.Add("Market Value", "Market Value")
        grdHistory.Columns.Add("Sharpe Ratio", "Sharpe Ratio")
        grdHistory.Columns.Add("Avg Return", "Avg Return")
        grdHistory.Columns.Add("Volatility", "Volatility")
        grdHistory.Columns.Add("Alpha", "Alpha")
        grdHistory.Columns.Add("Tracking Error", "Tracking Error")
        grdHistory.Columns.Add("Information Ratio", "Information Ratio")
        grdHistory.Columns.Add("Daily VAR %", "Daily VAR %")
        grdHistory.Columns.Add("Rank (Sharpe Ratio)", "Rank (Sharpe Ratio)")
        grdHistory.Columns.Add("Rank (Info Ratio)", "Rank (Info Ratio)")
        grdHistory.Columns.Add("Rank (Market Value)", "Rank (Market Value)")
        grdHistory.Columns.Add("Rank (Daily VAR)", "Rank (Daily VAR)")
        grdHistory.Columns.Add("Treynor Ratio", "Treynor Ratio")
        grdHistory.Columns.Add("Rank (Treynor)", "Rank (Treynor)")
        showPerformanceRow(strBenchMark, grdHistory, onDate)
        lbl.Text = "Calculating performance measures"
        lbl.BackColor = Color.Lavender
        lbl.Refresh()
        Dim strKey As String
        For Each strKey In retHistory.Keys
            If Not strKey = strBenchMark Then
                showPerformanceRow(strKey, grdHistory, onDate)
            End If
        Next
        lbl.Text = "Calculating ranks"
        lbl.BackColor = Color.PaleTurquoise
        lbl.Refresh()
        createRanks(lbl, grdHistory)
    End Sub
    ''' <summary>
    ''' Ranks each student row against every student row, itself included, and skips benchmark row
    ''' 0. Each rank starts at retHistory.Keys.Count and drops by one for every row whose value it
    ''' equals or beats. Example with three students whose Sharpe ratios are 0.5, 0.2 and 0.1, and a
    ''' Count of 4: 0.5 gets 1, 0.2 gets 2, and 0.1, which only ties itself, gets 3. Ties share the
    ''' better rank.
    ''' </summary>
    Private Sub createRanks(ByVal lbl As Label, ByVal grdHistory As DataGridView)
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim I1 As Integer
        Dim sngVal As Single
        Dim nextVal As Single

        ' Rows 1 to Count - 1 are taken to be the student rows, which matches the grid when the
        ' benchmark is one of the retHistory keys.
        For J = 1 To retHistory.Keys.Count - 1 'exclude benchmark for ranking
            grdHistory.Rows(J).Cells(9).Value = retHistory.Keys.Count
            grdHistory.Rows(J).Cells(10).Value = retHistory.Keys.Count
            grdHistory.Rows(J).Cells(11).Value = retHistory.Keys.Count
            grdHistory.Rows(J).Cells(12).Value = retHistory.Keys.Count
            grdHistory.Rows(J).Cells(14).Value = retHistory.Keys.Count
            ' Every tenth row updates the label with a changing colour to show progress.
            If J Mod 10 = 0 Then                               'show progress
                lbl.Text = "Ranking " & grdHistory.Rows(J).Cells(0).Value
                lbl.BackColor = getPieColor(J)
                lbl.Refresh()
            End If
            For I = 1 To retHistory.Keys.Count - 1
                K = 2 'start with sharpe ratio 
                I1 = 9    'start at sharpe column
                ' Cell values are formatted strings or N/A, so they go through myToSingle before
                ' being compared.
                sngVal = myToSingle(grdHistory.Rows(J).Cells(K).Value)
                nextVal = myToSingle(grdHistory.Rows(I).Cells(K).Value)
                If sngVal >= nextVal Then grdHistory.Rows(J).Cells(I1).Value = grdHistory.Rows(J).Cells(I1).Value - 1
                K = 7     'information ratio
                I1 = 10    'start at information ratio ranked
                sngVal = myToSingle(grdHistory.Rows(J).Cells(K).Value)
                nextVal = myToSingle(grdHistory.Rows(I).Cells(K).Value)
                If sngVal >= nextVal Then grdHistory.Rows(J).Cells(I1).Value = grdHistory.Rows(J).Cells(I1).Value - 1
                K = 1     'market Value 
                I1 = 11    'start at first market value ranked
                sngVal = myToSingle(grdHistory.Rows(J).Cells(K).Value)
                nextVal = myToSingle(grdHistory.Rows(I).Cells(K).Value)
                If sngVal >= nextVal Then grdHistory.Rows(J).Cells(I1).Value = grdHistory.Rows(J).Cells(I1).Value - 1
                K = 8     'daily VaR
                I1 = 12    'daily VaR ranked
                sngVal = myToSingle(grdHistory.Rows(J).Cells(K).Value)
                nextVal = myToSingle(grdHistory.Rows(I).Cells(K).Value)
                ' For VaR a smaller value ranks better, so the comparison is reversed.
                If sngVal <= nextVal Then grdHistory.Rows(J).Cells(I1).Value = grdHistory.Rows(J).Cells(I1).Value - 1
                K = 13  ' treynor ratio
                I1 = 14 ' treynor rank
                sngVal = myToSingle(grdHistory.Rows(J).Cells(K).Value)
                nextVal = myToSingle(grdHistory.Rows(I).Cells(K).Value)
                If sngVal >= nextVal Then grdHistory.Rows(J).Cells(I1).Value = grdHistory.Rows(J).Cells(I1).Value - 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds retHistory from mvHistory. Entry 0 is a zero for the first date. Each later return
    ''' is today's end-of-day value divided by the previous day's, minus 1, so 100 followed by 105
    ''' gives 0.05. A zero previous value gives an infinite return, which the return and alpha grids
    ''' show as N/A.
    ''' </summary>
    Private Sub calcReturns()
        retHistory = New clsGARRERIAHashList
        If dateList.Count = 0 Then Exit Sub
        Dim JJ As Integer
        Dim previousVal As Single
        Dim currentVal As Single
        Dim currentItem As priceHistory
        Dim retItem As priceHistory
        Dim strKey As String
        For Each strKey In mvHistory.Keys
            retItem = New priceHistory
            retItem.initialize()
            retItem.addItem(dateList.Item(0), "0", "0")
            currentItem = mvHistory.Item(strKey)
            ' The previous value is seeded from the base day, so the first real return is for
            ' dateList index 1.
            previousVal = currentItem.getNearestEndOfDayValue(dateList.Item(0), 0)
            For JJ = 1 To dateList.Count - 1
                currentVal = currentItem.getNearestEndOfDayValue(dateList.Item(JJ), JJ)
                retItem.addItem(dateList.Item(JJ), CStr(currentVal / previousVal - 1), "0")
                previousVal = currentVal
            Next
            retHistory.add(strKey, retItem)
        Next
    End Sub
    ''' <summary>
    ''' Alpha here is a student's daily return minus the benchmark's. There is one row per date
    ''' after the first, up to onDate, and one column per student.
    ''' </summary>
    Private Sub showAlphaHistory(ByVal grdHistory As DataGridView, ByVal onDate As String)
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        If onDate Is Nothing OrElse onDate = "" Then
            onDate = dateList.Item(dateList.Count - 1)
        End If
        grdHistory.Columns.Add("Date", "Date")
        Dim I As Integer
        Dim K As Integer
        For Each strKey As String In retHistory.Keys
            If Not strKey = strBenchMark Then
                grdHistory.Columns.Add(strKey, traderDisplayName(strKey))
            End If
        Next
        ' K restarts at 0 on each date and walks the same key order as the header loop, so each
        ' value lands under its student.
        Dim strRow(retHistory.Keys.Count) As String

        Dim retBM As Single
        Dim currRet As Single
        For I = 1 To dateList.Count - 1
            If myCDate(dateList.Item(I), serverCultureInfo) <= myCDate(onDate, serverCultureInfo) Then
                strRow(0) = dateList.Item(I)

                K = 0
                If retHistory(strBenchMark) Then retBM = CType(retHistory.Item(strBenchMark), priceHistory).getValue(I)
                For Each strKey As String In retHistory.Keys
                    If Not strKey = strBenchMark Then
                        K = K + 1
                        currRet = CType(retHistory.Item(strKey), priceHistory).getValue(I)
                        If Single.IsInfinity(currRet) Then
                            strRow(K) = "N/A"
                        Else
                            strRow(K) = FormatNumber(currRet - retBM, 4, TriState.True, TriState.False, TriState.True)
                        End If
                    End If
                Next
                grdHistory.Rows.Add(strRow)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Lists every date after the first. Column 1 is the benchmark, and student columns follow in
    ''' the same key order as the headers above.
    ''' </summary>
    Private Sub showReturnHistory(ByVal grdHistory As DataGridView, ByVal onDate As String)
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Benchmark", "Benchmark")
        Dim I As Integer
        Dim J As Integer
        For Each strKey As String In retHistory.Keys
            If Not strKey = strBenchMark Then
                grdHistory.Columns.Add(strKey, traderDisplayName(strKey))
            End If
        Next
        Dim strRow(retHistory.Keys.Count + 1) As String
        For I = 1 To dateList.Count - 1
            strRow(0) = dateList.Item(I)
            If retHistory(strBenchMark) Then
                strRow(1) = CStr(CType(retHistory.Item(strBenchMark), priceHistory).getValue(I))
            Else
                strRow(1) = "N/A"
            End If
            J = 1
            Dim currRet As Single
            For Each strKey As String In retHistory.Keys
                If Not strKey = strBenchMark Then
                    J = J + 1
                    currRet = CType(retHistory.Item(strKey), priceHistory).getValue(I)
                    If Single.IsInfinity(currRet) Then
                        strRow(J) = "N/A"
                    Else
                        strRow(J) = FormatNumber(currRet, 4, TriState.True, TriState.False, TriState.True)
                    End If
                End If
            Next
            grdHistory.Rows.Add(strRow)
        Next
    End Sub

    ''' <summary>
    ''' Starts at index 0, since market values exist on the base day too, and keeps only dates on or
    ''' before onDate.
    ''' </summary>
    Private Sub showMVHistory(ByVal grdHistory As DataGridView, ByVal onDate As String)
        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()
        grdHistory.Columns.Add("Date", "Date")
        grdHistory.Columns.Add("Benchmark", "Benchmark")
        Dim I As Integer
        Dim J As Integer
        For Each strKey As String In mvHistory.Keys
            If Not strKey = strBenchMark Then
                grdHistory.Columns.Add(strKey, traderDisplayName(strKey))
            End If
        Next
        Dim strRow(mvHistory.Keys.Count + 1) As String
        For I = 0 To dateList.Count - 1
            If myCDate(dateList.Item(I), serverCultureInfo) <= myCDate(onDate, serverCultureInfo) Then
                strRow(0) = dateList.Item(I)
                If mvHistory(strBenchMark) Then
                    strRow(1) = CStr(CType(mvHistory.Item(strBenchMark), priceHistory).getNearestEndOfDayValue(dateList.Item(I), I))
                Else
                    strRow(1) = "N/A"
                End If
                J = 1
                For Each strKey As String In mvHistory.Keys
                    If Not strKey = strBenchMark Then
                        J = J + 1
                        strRow(J) = CStr(CType(mvHistory.Item(strKey), priceHistory).getNearestEndOfDayValue(dateList.Item(I), I))
                    End If
                Next
                grdHistory.Rows.Add(strRow)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resolves the benchmark key first, replacing the currency's benchmark with its MMTicker when
    ''' that name is a known security. It then rebuilds dateList and one value series per trader,
    ''' plus one for the benchmark.
    ''' </summary>
    Private Sub calcMVHistory(ByVal myName As String, ByVal myName1 As String, ByVal boolIgnoreMe As Boolean)

        strBenchMark = CType(currencies.Item(myBaseCurrency), clsTraderCurrency).myStockBenchMark
        If securities(strBenchMark) Then
            strBenchMark = CType(securities.Item(strBenchMark), clsTraderSecurity).MMTicker
        End If
        mvHistory = New clsGARRERIAHashList
        dateList = New ArrayList
        myName = myName.ToLower
        myName1 = myName1.ToLower
        Dim dr As DataRow
        Dim mvItem As priceHistory
        Dim strKey As String
        ' Walks every source row once. Dates come only from rows of myName or myName1, compared in
        ' lower case, so the date axis follows the logged-in trader's own history.
        For Each DE As DictionaryEntry In sourceData.dataArray
            dr = CType(DE.Value, DataRow)
            If Not dateList.Contains(dr.Item("date")) Then
                If dr.Item("Trader").tolower = myName Then
                    dateList.Add(dr.Item("Date"))
                ElseIf dr.Item("Trader").tolower = myName1 Then
                    dateList.Add(dr.Item("Date"))
                End If
            End If
            ' Global/Value rows carry a trader's total value in Quantity and the benchmark level
            ' in Price. Both are recorded against the row's RecordNumber.
            If dr.Item("Security") = "Global" And dr.Item("Action") = "Value" Then
                ' When boolIgnoreMe is set, the logged-in trader's own value rows are left out of
                ' the student series.
                If ((Not boolIgnoreMe) Or (boolIgnoreMe And _
                    (dr.Item("Trader").tolower <> myName) And _
                    (dr.Item("Trader").tolower <> myName1))) Then
                    If mvHistory(CStr(dr.Item("Trader"))) Then
                        mvItem = CType(mvHistory.Item(CStr(dr.Item("Trader"))), priceHistory)
                        mvItem.addItem(CStr(dr.Item("Date")), CStr(dr.Item("Quantity")), CStr(dr.Item("RecordNumber")))
                    Else
                        mvItem = New priceHistory
                        mvItem.initialize()
                        mvItem.addItem(CStr(dr.Item("Date")), CStr(dr.Item("Quantity")), CStr(dr.Item("RecordNumber")))
                        mvHistory.add(CStr(dr.Item("Trader")), mvItem)
                    End If
                End If
                ' The benchmark takes a point from every Global/Value row, including rows whose
                ' trader was ignored above.
                If mvHistory(strBenchMark) Then
                    mvItem = CType(mvHistory.Item(strBenchMark), priceHistory)
                    mvItem.addItem(CStr(dr.Item("Date")), CStr(dr.Item("Price")), CStr(dr.Item("RecordNumber")))
                Else
                    mvItem = New priceHistory
                    mvItem.initialize()
                    mvItem.addItem(CStr(dr.Item("Date")), CStr(dr.Item("Price")), CStr(dr.Item("RecordNumber")))
                    mvHistory.add(strBenchMark, mvItem)
                End If
            End If
        Next
        ' Each series is finalised with createEndOfDayHistory only after all of its points have
        ' been added.
        For Each strKey In mvHistory.Keys
            mvItem = CType(mvHistory.Item(strKey), priceHistory)
            mvItem.createEndOfDayHistory()
        Next
    End Sub

End Class
