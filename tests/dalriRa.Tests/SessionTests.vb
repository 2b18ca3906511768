Imports System.Reflection

''' <summary>
''' The moderator's reports and the session window, through the menus and windows of the program
''' and its own handling of the answers of the trading-server stand-in.
''' </summary>
Public Class SessionTests
    Inherits ServerFixture

    <Fact>
    Public Sub ModeratorReportsShowEveryStudent()
        login("trader1", "pass1")
        sendMessageToServer("cashbuy", "IBM" & ChrW(28) & "cashbuy" & ChrW(28) & "100" & ChrW(28) & "manual")
        pump(Function() CType(currencies.item("USD"), clsTraderCurrency).getQty("IBM") = 100)
        login("moderator", "modpass")
        Global.dalriRa.My.MyProject.Forms.frmClient.HistoryOfAllStudentsToolStripMenuItem.PerformClick()
        With Global.dalriRa.My.MyProject.Forms.frmModeratorHistory
            pump(Function() .boolAccountInfo)
            ' The server records the values at each tick of its market, which ends with the time.
            Dim t0 As String = strServerTime
            pump(Function() strServerTime <> t0)
            .btnPerformanceHistory.PerformClick()
            pump(Function() .cmbReport.Items.Contains("Performance Summary"))
            .cmbReport.SelectedItem = "Performance Summary"
            .btnGenerateReport.PerformClick()
            ' Row 0 is the benchmark, then the other accounts in the order of the student list,
            ' which the student plots rely on.
            Assert.Equal("Benchmark", .grdModerator(0, 0).Value)
            Assert.Equal({"trader1", "trader2", "session", "osfts", "display"}, Enumerable.Range(1, 5).Select(Function(i) .cmbTraders.Items(i)))
            Assert.Equal(Enumerable.Range(1, 5).Select(Function(i) .cmbTraders.Items(i)), Enumerable.Range(1, 5).Select(Function(i) .grdModerator(0, i).Value))
            ' trader1's cash less the 100 IBM bought, plus their value.
            Assert.Equal("1000000", .grdModerator(1, 2).Value)
            Assert.InRange(CDbl(.grdModerator(1, 1).Value), 999000, 1001000)
            .cmbTraders.SelectedItem = "trader1"
            .btnGetData.PerformClick()
        End With
        pump(Function() studentHistory IsNot Nothing AndAlso studentHistory("trader1"))
        Dim d As frmTraderHistory = CType(studentHistory.item("trader1"), frmTraderHistory)
        pump(Function() d.grdHistory.RowCount > 0)
        Assert.Equal("cashbuy", d.grdHistory("Action", 0).Value)
        ' A list whose last field has no separator after it still shows its last student.
        With Global.dalriRa.My.MyProject.Forms.frmModeratorHistory
            .setStudentAccounts(String.Join(ChrW(31), {"ann", "pw", "student", "", "Case", "Ann", "yes", "bob", "pw", "student", "", "Case", "Bob", "no"}))
            .cmbReport.SelectedItem = "Student Account Information"
            .btnGenerateReport.PerformClick()
            Assert.Equal({"Ann", "Bob"}, .grdModerator.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(5).Value))
        End With
    End Sub

    <Fact>
    Public Sub PerformanceRanksOnlyTheConnectedTradersWhenAsked()
        login("session", "sesspass")
        Dim show = Sub(strMV As String) GetType(frmSession).GetMethod("showPerformanceReport", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fSession, {strMV})
        ' Ranking connected traders only asks for their list; a report that comes first is
        ' plotted, here one without a separator after its last value.
        fSession.ToolStripMenuItemConnectedOnly.PerformClick()
        lastMessage = ""
        show(String.Join(ChrW(31), {"trader1", "5", "trader10", "3", "trader2", "4"}))
        Assert.Equal("", lastMessage)
        Assert.Equal({"trader1", "trader10", "trader2"}, fSession.grdPlot.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value))
        ' Only trader10 is connected: trader1, whose name lies within trader10's, gets no rank.
        fSession.TabControl1.SelectedTab = fSession.tbPerformance
        fSession.sessionConnectedList("trader10" & ChrW(31))
        Assert.Equal({"", "1", ""}, fSession.grdPlot.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Rank").Value)))
    End Sub

    <Fact>
    Public Sub SessionPausesTradingAndShowsValues()
        login("session", "sesspass")
        Assert.NotNull(fSession)
        ' The commands as the window's buttons send them; marks every 3 seconds, as quick as the
        ' market moves.
        sendMessageToServer("sMMInt", "0.05")
        sendMessageToServer("sNew", "sNew")
        sendMessageToServer("sStart", "sStart")
        ' Start marks the traders to market and sends their performance.
        pump(Function() fSession.grdPlot.RowCount = 2)
        Assert.Equal("trader1", fSession.grdPlot(0, 0).Value)
        Dim t0 As Date = Now
        pump(Function() (Now - t0).TotalSeconds > 10)
        sendMessageToServer("sPause", "sPause")
        pump(Function() Not boolTradeAllowed)
        Assert.Equal("Trading is paused", fSession.lblSession.Text)
        sendMessageToServer("sessionMV", "sessionMV")
        pump(Function() fSession.dgMV.RowCount >= 4)
        Assert.Equal({"Date", "Time", "Benchmark", "trader1", "trader2"}, fSession.dgMV.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
        Assert.Equal("1000000", fSession.dgMV("trader2", 0).Value)
        ' View Sharpe Ratios: the mean of the benchmark's returns and their mean square less the
        ' squared mean, over the values shown.
        Dim mv() As Double = Enumerable.Range(0, fSession.dgMV.RowCount).Select(Function(i) CDbl(fSession.dgMV("Benchmark", i).Value)).ToArray
        Dim r() As Double = Enumerable.Range(1, mv.Length - 1).Select(Function(i) mv(i) / mv(i - 1) - 1).ToArray
        fSession.rdSharpe.Checked = True
        Assert.Equal(CStr(r.Length), fSession.dgMV("Benchmark", 0).Value)
        Assert.InRange(CDbl(fSession.dgMV("Benchmark", 1).Value) - r.Average, -0.000001, 0.000001)
        Assert.InRange(CDbl(fSession.dgMV("Benchmark", 2).Value) - (r.Average(Function(x) x * x) - r.Average ^ 2), -0.000000001, 0.000000001)
    End Sub
End Class
