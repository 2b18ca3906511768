Imports System.Diagnostics
Imports System.IO
Imports System.Threading

''' <summary>
''' Logs in and trades through clsClientSocket and the client's own message handling
''' (processQueue) against the trading-server stand-in, which each test starts on a free port.
''' </summary>
Public Class TradingTests
    Implements IDisposable

    Private server As Process
    Private port As Integer

    Public Sub New()
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until Directory.Exists(Path.Combine(d.FullName, "stubs", "TradingServer"))
            d = d.Parent
        Loop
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
    ''' Connects as cmdLogin_Click does and drains the queue until the server allows trading.
    ''' </summary>
    Private Sub login(ByVal strName As String, ByVal strPassword As String)
        initializeCommonVariables()
        cClientSocket = New clsClientSocket
        Assert.Equal("", cClientSocket.connectToServer("127.0.0.1", port, strName & ChrW(28) & strPassword & ChrW(28) & "4.0.0.4" & ChrW(28) & caseSUFFIX, True))
        initializeAll()
        cClientSocket.initializeMessagequeue()
        boolInitialized = False
        boolTradeAllowed = False
        pump(Function() boolTradeAllowed)
    End Sub

    Private Sub pump(ByVal done As Func(Of Boolean))
        Dim t0 As Date = Now
        Do Until done() OrElse (Now - t0).TotalSeconds > 20
            processQueue()
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
    End Sub

    <Fact>
    Public Sub LoginEndsInitialized()
        login("trader1", "pass1")
        Assert.True(boolInitialized)
        Assert.True(boolTradeAllowed)
        Assert.Equal(1000000.0F, CType(currencies.item("USD"), clsTraderCurrency).getQty())
    End Sub

    <Fact>
    Public Sub MarketOrderEndsInNewPosition()
        login("trader2", "pass2")
        Dim usd As clsTraderCurrency = CType(currencies.item("USD"), clsTraderCurrency)
        ' The message submitOrder sends for a manual cash purchase.
        sendMessageToServer("cashbuy", "IBM" & ChrW(28) & "cashbuy" & ChrW(28) & "100" & ChrW(28) & "manual")
        pump(Function() usd.getQty("IBM") = 100)
        Assert.Equal(100.0F, usd.getQty("IBM"))
        Assert.InRange(usd.getQty(), 1000000 - 100 * 240, 1000000 - 100 * 220)
    End Sub
End Class
