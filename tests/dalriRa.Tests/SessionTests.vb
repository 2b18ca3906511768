Imports System.Diagnostics
Imports System.IO
Imports System.Threading

''' <summary>
''' The moderator's reports and the session window, through the menus and windows of the program
''' and its own handling (processQueue) of the answers of the trading-server stand-in, which each
''' test starts on a free port.
''' </summary>
Public Class SessionTests
    Implements IDisposable

    Private server As New StandInServer

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
    End Sub

    <Fact>
    Public Sub ModeratorReportsShowEveryStudent()
        server.login("trader1", "pass1")
        sendMessageToServer("cashbuy", "IBM" & ChrW(28) & "cashbuy" & ChrW(28) & "100" & ChrW(28) & "manual")
        server.pump(Function() CType(currencies.item("USD"), clsTraderCurrency).getQty("IBM") = 100)
        server.login("moderator", "modpass")
        Global.dalriRa.My.MyProject.Forms.frmClient.HistoryOfAllStudentsToolStripMenuItem.PerformClick()
        With Global.dalriRa.My.MyProject.Forms.frmModeratorHistory
            server.pump(Function() .boolAccountInfo)
            .btnPerformanceHistory.PerformClick()
            server.pump(Function() .cmbReport.Items.Contains("Performance Summary"))
            .cmbReport.SelectedItem = "Performance Summary"
            .btnGenerateReport.PerformClick()
            ' Row 0 is the benchmark, then the students in the order of the student list.
            Assert.Equal({"Benchmark", "trader1", "trader2", "osfts", "display"}, Enumerable.Range(0, 5).Select(Function(i) CStr(.grdModerator(0, i).Value)))
            ' trader1's cash less the 100 IBM bought, plus their value.
            Assert.Equal("1000000", .grdModerator(1, 2).Value)
            Assert.InRange(CDbl(.grdModerator(1, 1).Value), 999000, 1001000)
            .cmbTraders.SelectedItem = "trader1"
            .btnGetData.PerformClick()
        End With
        server.pump(Function() studentHistory IsNot Nothing AndAlso studentHistory("trader1"))
        Dim d As frmTraderHistory = CType(studentHistory.item("trader1"), frmTraderHistory)
        server.pump(Function() d.grdHistory.RowCount > 0)
        Assert.Equal("cashbuy", d.grdHistory("Action", 0).Value)
    End Sub

    <Fact>
    Public Sub SessionPausesTradingAndShowsValues()
        server.login("session", "sesspass")
        Assert.NotNull(fSession)
        ' The commands as the window's buttons send them.
        sendMessageToServer("sNew", "sNew")
        sendMessageToServer("sStart", "sStart")
        ' Start marks every trader to market and sends the students' performance.
        server.pump(Function() fSession.grdPlot.RowCount = 4)
        Assert.Equal("trader1", fSession.grdPlot(0, 0).Value)
        sendMessageToServer("sPause", "sPause")
        server.pump(Function() Not boolTradeAllowed)
        Assert.Equal("Trading is paused", fSession.lblSession.Text)
        sendMessageToServer("sessionMV", "sessionMV")
        server.pump(Function() fSession.dgMV.RowCount = 1)
        Assert.Equal({"Date", "Time", "Benchmark", "trader1", "trader2", "osfts", "display"}, fSession.dgMV.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
        Assert.Equal("1000000", fSession.dgMV("trader2", 0).Value)
    End Sub
End Class

''' <summary>
''' The trading-server stand-in on a free port, and a login to it as cmdLogin_Click makes one.
''' </summary>
Public Class StandInServer
    Implements IDisposable

    Private server As Process
    Private port As Integer

    Public Sub New()
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until Directory.Exists(Path.Combine(d.FullName, "stubs", "TradingServer"))
            d = d.Parent
        Loop
        ' The program's start (frmClient_Load), then the configuration host it finds: the
        ' web-host stand-in's files.
        Global.dalriRa.My.MyProject.Forms.frmClient.Show()
        strGARRERIAPath = New Uri(Path.Combine(d.FullName, "stubs", "WebHost", "www")).AbsoluteUri & "/"
        Dim dir As String = Path.Combine(d.FullName, "stubs", "TradingServer")
        Dim exe As String = Path.Combine(dir, "bin", "Debug", "net48", "TradingServer.exe")
        If Not File.Exists(exe) Then Process.Start("dotnet", "build """ & dir & """").WaitForExit()
        Dim psi As New ProcessStartInfo(exe, "0")
        If Type.GetType("Mono.Runtime") IsNot Nothing Then psi = New ProcessStartInfo("mono", """" & exe & """ 0")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        server = Process.Start(psi)
        ' The stand-in's first line is "listening on 127.0.0.1:port".
        port = CInt(server.StandardOutput.ReadLine().Split(":"c).Last())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If cClientSocket IsNot Nothing Then cClientSocket.disConnectFromServer()
        server.Kill()
        server.Dispose()
    End Sub

    ''' <summary>
    ''' Ends any earlier login, connects and drains the queue until the handshake is done.
    ''' </summary>
    Public Sub login(ByVal strName As String, ByVal strPassword As String)
        If cClientSocket IsNot Nothing Then cClientSocket.disConnectFromServer()
        initializeCommonVariables()
        cClientSocket = New clsClientSocket
        Assert.Equal("", cClientSocket.connectToServer("127.0.0.1", port, strName & ChrW(28) & strPassword & ChrW(28) & "4.0.0.4" & ChrW(28) & caseSUFFIX, True))
        loginName = strName
        initializeAll()
        cClientSocket.initializeMessagequeue()
        boolInitialized = False
        boolTradeAllowed = False
        pump(Function() boolTradeAllowed)
    End Sub

    ''' <summary>
    ''' Handles the server's messages until done is True or 20 seconds have passed.
    ''' </summary>
    Public Sub pump(ByVal done As Func(Of Boolean))
        Dim t0 As Date = Now
        Do Until done() OrElse (Now - t0).TotalSeconds > 20
            processQueue()
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
    End Sub
End Class
