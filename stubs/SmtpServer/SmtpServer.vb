' Stands in for the mail server that frmSupportRequest.sendGARRERIAEmail sends through (smtp.gmail.com):
' a small SMTP server on this machine with STARTTLS, that takes AUTH without checking the credentials
' (they belong to a sign-in service) and keeps each message it receives as a file.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates

Module SmtpServer
    ''' <summary>
    ''' Usage: SmtpServer.exe port certificate.pfx mailFolder. Serves one connection after another on
    ''' the loopback address and writes each command (not the AUTH answers) to the console.
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim cert As New X509Certificate2(args(1), "")
        Directory.CreateDirectory(args(2))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SMTP on 127.0.0.1:" & args(0) & ", messages to " & Path.GetFullPath(args(2)))
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    serve(client.GetStream(), cert, args(2))
                Catch ex As Exception
                    Console.WriteLine("Session ended: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    ''' <summary>
    ''' Runs one SMTP session. EHLO offers STARTTLS before the switch to TLS and AUTH LOGIN/PLAIN
    ''' after it; DATA is read up to the line holding a single dot, with the leading dot of
    ''' dot-stuffed lines taken off, and saved as a .eml file named by the time received.
    ''' </summary>
    Private Sub serve(ByVal stream As Stream, ByVal cert As X509Certificate2, ByVal folder As String)
        Dim reader As New StreamReader(stream)
        Dim writer As New StreamWriter(stream) With {.NewLine = vbCrLf, .AutoFlush = True}
        Dim tls As Boolean = False
        writer.WriteLine("220 localhost ESMTP")
        Do
            Dim line As String = reader.ReadLine()
            If line Is Nothing Then Exit Do
            Dim cmd As String = line.ToUpper()
            Console.WriteLine(If(cmd.StartsWith("AUTH"), Left(line, 10), line))
            If cmd.StartsWith("EHLO") Or cmd.StartsWith("HELO") Then
                writer.WriteLine("250-localhost")
                writer.WriteLine(If(tls, "250-AUTH LOGIN PLAIN", "250-STARTTLS"))
                writer.WriteLine("250 8BITMIME")
            ElseIf cmd = "STARTTLS" Then
                writer.WriteLine("220 Ready to start TLS")
                Dim ssl As New SslStream(stream)
                ssl.AuthenticateAsServer(cert)
                reader = New StreamReader(ssl)
                writer = New StreamWriter(ssl) With {.NewLine = vbCrLf, .AutoFlush = True}
                tls = True
            ElseIf cmd = "AUTH LOGIN" Then
                writer.WriteLine("334 VXNlcm5hbWU6")
                reader.ReadLine()
                writer.WriteLine("334 UGFzc3dvcmQ6")
                reader.ReadLine()
                writer.WriteLine("235 Accepted")
            ElseIf cmd.StartsWith("AUTH PLAIN") Then
                If cmd.Trim() = "AUTH PLAIN" Then
                    writer.WriteLine("334 ")
                    reader.ReadLine()
                End If
                writer.WriteLine("235 Accepted")
            ElseIf cmd = "DATA" Then
                writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                Dim msg As New Text.StringBuilder
                line = reader.ReadLine()
                Do Until line = "."
                    msg.Append(If(line.StartsWith("."), line.Substring(1), line) & vbCrLf)
                    line = reader.ReadLine()
                Loop
                Dim fileName As String = Path.Combine(folder, Now.ToString("yyyyMMdd-HHmmss-fff") & ".eml")
                File.WriteAllText(fileName, msg.ToString())
                writer.WriteLine("250 Queued as " & Path.GetFileName(fileName))
            ElseIf cmd = "QUIT" Then
                writer.WriteLine("221 Bye")
                Exit Do
            ElseIf cmd.StartsWith("MAIL") Or cmd.StartsWith("RCPT") Or cmd = "RSET" Or cmd = "NOOP" Then
                writer.WriteLine("250 OK")
            Else
                writer.WriteLine("502 Command not implemented")
            End If
        Loop
    End Sub
End Module
