Imports System.Diagnostics
Imports System.IO
Imports System.Threading

''' <summary>
''' Base of the test classes that log in to the trading-server stand-in: each test starts its own
''' stand-in on a free port and stops it afterwards. login connects as cmdLogin_Click does, and
''' pump runs the client's own message handling (processQueue).
''' </summary>
Public MustInherit Class ServerFixture
    Implements IDisposable

    Private server As Process
    Protected port As Integer

    Public Sub New()
        Me.New("")
    End Sub

    ''' <summary>
    ''' Starts the stand-in on the case in strDataFolder, or on its own data folder for "".
    ''' </summary>
    Protected Sub New(ByVal strDataFolder As String)
        server = startStandIn("TradingServer", "0" & If(strDataFolder = "", "", " """ & strDataFolder & """"), "")
        ' The stand-in's first line is "listening on 127.0.0.1:port".
        port = CInt(server.StandardOutput.ReadLine().Split(":"c).Last())
    End Sub

    ''' <summary>
    ''' Starts the built stand-in stubs/name (through mono under Mono) in the folder workDir, or the
    ''' test's own for "", with its output redirected.
    ''' </summary>
    Friend Shared Function startStandIn(ByVal name As String, ByVal args As String, ByVal workDir As String) As Process
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until Directory.Exists(Path.Combine(d.FullName, "stubs", name))
            d = d.Parent
        Loop
        Dim exe As String = Path.Combine(d.FullName, "stubs", name, "bin", "Debug", "net48", name & ".exe")
        Dim psi As New ProcessStartInfo(exe, args)
        If Type.GetType("Mono.Runtime") IsNot Nothing Then psi = New ProcessStartInfo("mono", """" & exe & """ " & args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        If workDir <> "" Then psi.WorkingDirectory = workDir
        Return Process.Start(psi)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If cClientSocket IsNot Nothing Then cClientSocket.disConnectFromServer()
        server.Kill()
        server.Dispose()
    End Sub

    ''' <summary>
    ''' Connects as cmdLogin_Click does and drains the queue until the server allows trading.
    ''' </summary>
    Protected Sub login(ByVal strName As String, ByVal strPassword As String)
        ' The program's start: frmClient_Load creates the connection log, the calculators and
        ' the drawing state that the handshake uses.
        If frmConnLog Is Nothing Then Global.dalriRa.My.MyProject.Forms.frmClient.Show()
        initializeCommonVariables()
        loginName = strName
        cClientSocket = New clsClientSocket
        Assert.Equal("", cClientSocket.connectToServer("127.0.0.1", port, strName & ChrW(28) & strPassword & ChrW(28) & "4.0.0.4" & ChrW(28) & caseSUFFIX, True))
        initializeAll()
        cClientSocket.initializeMessagequeue()
        boolInitialized = False
        boolTradeAllowed = False
        pump(Function() boolTradeAllowed)
    End Sub

    ''' <summary>
    ''' Handles the server's messages until done or 20 seconds have passed.
    ''' </summary>
    Protected Sub pump(ByVal done As Func(Of Boolean))
        Dim t0 As Date = Now
        Do Until done() OrElse (Now - t0).TotalSeconds > 20
            processQueue()
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
    End Sub
End Class
