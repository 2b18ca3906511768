Imports System.IO
Imports System.Reflection

''' <summary>
''' The configuration web host and the support request mail, each through the program's own code
''' against its stand-in (stubs/WebHost, stubs/SmtpServer), started by the test. Each test keeps its
''' files, the settings file and Mono's certificate store in a temporary XDG_CONFIG_HOME folder.
''' </summary>
Public Class WebTests
    Implements IDisposable

    Private tmp As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private oldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private standIn As Process

    Public Sub New()
        Directory.CreateDirectory(tmp)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", tmp)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If standIn IsNot Nothing AndAlso Not standIn.HasExited Then standIn.Kill()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfig)
        Directory.Delete(tmp, True)
    End Sub

    ''' <summary>
    ''' Runs a program in the test folder to its end.
    ''' </summary>
    Private Sub run(ByVal exe As String, ByVal args As String)
        Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .WorkingDirectory = tmp}).WaitForExit()
    End Sub

    ''' <summary>
    ''' Starts the stand-in stubs/name in the test folder and returns its first output line, which
    ''' tells where it listens.
    ''' </summary>
    Private Function startStandIn(ByVal name As String, ByVal args As String) As String
        standIn = ServerFixture.startStandIn(name, args, tmp)
        Return standIn.StandardOutput.ReadLine()
    End Function

    <Fact>
    Public Sub CaseListReadAtStartAndPickedCaseFillsTheLogin()
        ' A served case list: the first line and a line of fewer than four fields are skipped.
        Dim dir As String = Path.Combine(tmp, "www", "public", "modules", "garreriaRT")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "rtClientv4.txt"), String.Join(Environment.NewLine,
            {"RTCLIENTINIT", "Case A#tradehost.example#5000#A", "Case X#3", "Case B#localhost#24600# B "}))
        Dim line As String = startStandIn("WebHost", """" & Path.Combine(tmp, "www") & """ 0")
        Directory.CreateDirectory(Path.Combine(tmp, "dalriRa"))
        File.WriteAllText(Path.Combine(tmp, "dalriRa", "settings.txt"), "webHost=" & line.Split(" "c).Last())

        Dim fc As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient
        ' frmClient_Load runs once a program: when another test has shown the window, it runs again.
        If frmConnLog Is Nothing Then
            fc.Show()
        Else
            GetType(frmClient).GetMethod("frmClient_Load", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fc, {fc, EventArgs.Empty})
        End If
        Assert.Equal({"Select a pre-specified server/trading case", "Case A", "Case B"},
                     fc.cmbGARRERIACases.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        ' The user's pick: the list's Click marks it, and the choice fills the login.
        fc.cmbGARRERIACases.Tag = "yes"
        fc.cmbGARRERIACases.SelectedIndex = 2
        Assert.Equal("localhost", fc.txtIPAddress.Text)
        Assert.Equal("24600", fc.txtPortNumber.Text)
        Assert.Equal("B", caseSUFFIX)
        fc.Hide()
    End Sub

    <Fact>
    Public Sub SupportRequestSentThroughTheSmtpStandIn()
        ' The certificate and its trust are made as stubs/start.sh makes them: the client checks
        ' the stand-in's certificate against Mono's store of this user (here the test's folder;
        ' Mono fixes that folder at the first TLS connection of the process, which this test makes).
        ' The client's SmtpClient uses the default port 25, so the stand-in listens there.
        run("openssl", "req -x509 -newkey rsa:2048 -nodes -days 1 -subj /CN=localhost -addext subjectAltName=DNS:localhost -keyout smtp.key -out smtp.crt")
        run("openssl", "pkcs12 -export -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -inkey smtp.key -in smtp.crt -out smtp.pfx")
        run("cert-sync", "--quiet --user smtp.crt")
        Assert.True(startStandIn("SmtpServer", "25 smtp.pfx mail")?.StartsWith("SMTP on"), "The SMTP stand-in could not listen on port 25")
        mySettings.smtpHost = "localhost"
        If cClientSocket Is Nothing Then cClientSocket = New clsClientSocket

        Global.dalriRa.My.MyProject.Forms.frmClient.SendSupportRequestToolStripMenuItem.PerformClick()
        Dim f As frmSupportRequest = Global.dalriRa.My.MyProject.Forms.frmSupportRequest
        f.txtName.Text = "Ann Trader"
        f.txtEmail.Text = "ann.trader@school.example"
        f.txtInstitution.Text = "State University"
        f.RichTextBox1.Text = "The quote window stays empty."
        f.txtTextRight.Text = GetType(frmSupportRequest).GetField("strRandom", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        ' The form's message boxes are modal: a timer running inside them notes and closes each.
        Dim boxes As New List(Of String)
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    If box.GetType().Name = "MessageBoxForm" Then boxes.Add(box.Text) : box.Close()
                                Next
                            End Sub
        tm.Start()
        f.Button1.PerformClick()
        tm.Stop()

        Assert.Equal({"GARRERIA Email Confirmation"}, boxes)
        Dim mail As String = File.ReadAllText(Directory.GetFiles(Path.Combine(tmp, "mail")).Single())
        Assert.Contains("Subject: GARRERIA Support Request", mail)
        Assert.Contains("The quote window stays empty." & vbCrLf & "Name: Ann Trader", mail)
        Assert.Contains("Email: ann.trader@school.example", mail)
    End Sub
End Class
