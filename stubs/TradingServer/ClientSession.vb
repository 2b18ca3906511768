' Stand-in for the trading server's side of one client connection: the login, the handshake and
' the client's requests, framed and laid out as the client's clsClientSocket and
' processServerMessage expect.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' One connected client. Messages travel as ChrW(29) + text + ChrW(30) in UTF-8. The first
''' message is the login string (name, password, version, suffix); each later one is a header and
''' its fields. Each server message is header, packet number, fields, all ending in FS; packet
''' numbers rise across all connections, so the client never sees the same number twice in a row.
''' </summary>
Partial Public Class ClientSession
    ''' <summary>
    ''' Every open connection; changed under gate.
    ''' </summary>
    Public Shared sessions As New List(Of ClientSession)
    Private Shared lastPacket As Long = 0
    Private myClient As TcpClient
    Private myWriteLock As New Object
    Public trader As Trader
    ''' <summary>
    ''' Set when the client has sent initialized: it then gets time and marketdata.
    ''' </summary>
    Public boolLive As Boolean = False

    Public Sub New(ByVal c As TcpClient)
        myClient = c
    End Sub

    ''' <summary>
    ''' Reads and handles the client's messages until the connection ends.
    ''' </summary>
    Public Sub run()
        SyncLock gate
            sessions.Add(Me)
        End SyncLock
        Dim dec As Decoder = Encoding.UTF8.GetDecoder()
        Dim b(8191) As Byte
        Dim c(Encoding.UTF8.GetMaxCharCount(b.Length)) As Char
        Dim strPending As String = "", n, iEnd, iStart As Integer
        Try
            Do
                n = myClient.GetStream().Read(b, 0, b.Length)
                If n <= 0 Then Exit Do
                strPending &= New String(c, 0, dec.GetChars(b, 0, n, c, 0))
                iEnd = strPending.IndexOf(ChrW(30))
                Do While iEnd >= 0
                    iStart = strPending.LastIndexOf(ChrW(29), iEnd)
                    If iStart >= 0 Then
                        Dim strMsg As String = strPending.Substring(iStart + 1, iEnd - iStart - 1)
                        SyncLock gate
                            Try
                                handle(strMsg.Split(ChrW(28)))
                            Catch ex As Exception
                                Console.WriteLine("{0}: {1} failed: {2}", If(trader Is Nothing, "login", trader.name), strMsg.Split(ChrW(28))(0), ex.Message)
                            End Try
                        End SyncLock
                    End If
                    strPending = strPending.Substring(iEnd + 1)
                    iEnd = strPending.IndexOf(ChrW(30))
                Loop
            Loop
        Catch ex As Exception
        End Try
        SyncLock gate
            close()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sends header FS packet FS fields FS.
    ''' </summary>
    Public Sub send(ByVal strHeader As String, ByVal ParamArray fields() As String)
        Dim b() As Byte = Encoding.UTF8.GetBytes(ChrW(29) & strHeader & FS & Interlocked.Increment(lastPacket) & FS &
                                                 String.Join(FS, fields) & FS & ChrW(30))
        Try
            SyncLock myWriteLock
                myClient.GetStream().Write(b, 0, b.Length)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends a matrix as n FS m FS cells: US before each cell, row by row from (1,1).
    ''' </summary>
    Public Sub sendMatrix(ByVal strHeader As String, ByVal m(,) As String)
        Dim sb As New StringBuilder
        For i As Integer = 1 To UBound(m, 1)
            For j As Integer = 1 To UBound(m, 2)
                sb.Append(US).Append(m(i, j))
            Next
        Next
        send(strHeader, UBound(m, 1).ToString, UBound(m, 2).ToString, sb.ToString)
    End Sub

    ''' <summary>
    ''' Closes the connection and logs the trader out; called under gate.
    ''' </summary>
    Public Sub close()
        boolLive = False
        sessions.Remove(Me)
        If trader IsNot Nothing AndAlso trader.session Is Me Then
            trader.session = Nothing
            Console.WriteLine("{0} logged out", trader.name)
        End If
        Try
            myClient.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The login string: a wrong version, an unknown name or a wrong password is answered and the
    ''' connection closed. A trader already logged in elsewhere has the older connection sent
    ''' disconnect and closed. A good login starts the handshake with cultureinfo.
    ''' </summary>
    Private Sub login(ByVal p() As String)
        Dim t As Trader = Nothing
        If p.Length < 3 OrElse p(2) <> settings("version") Then
            send("badversion", settings("version"))
        ElseIf Not traders.TryGetValue(p(0).Trim, t) Then
            send("invalidname", "The trading name " & p(0).Trim & " is not known to this server")
        ElseIf p(1) <> t.password Then
            send("invalidpassword", "Invalid password")
        Else
            If t.session IsNot Nothing Then
                t.session.send("disconnect")
                t.session.close()
            End If
            trader = t
            t.session = Me
            Console.WriteLine("{0} logged in", t.name)
            send("cultureinfo", culture.Name)
            Return
        End If
        Console.WriteLine("login refused: {0}", p(0))
        close()
    End Sub

    Private Sub handle(ByVal p() As String)
        If trader Is Nothing Then
            login(p)
            Return
        End If
        Select Case p(0)
            Case "schoolname"
                send("displaytype", trader.displayType)
                For Each s As String In {"quotedisplay", "basecurr", "limitordersallowed", "maxlimitorders", "maxautotrades"}
                    send(s, settings(s))
                Next
                If settings.ContainsKey("announcepage") Then send("announcepage", settings("announcepage"))
                send("time", serverTime())
                send("schoolname", settings("schoolname"))
            Case "initialdisplay"
                send(p(0), settings("schoolname"))
            Case "initialnassets"
                send(p(0), Enumerable.Range(1, UBound(mtrxSecurity, 1)).Count(Function(r) mtrxSecurity(r, 1) = "" And mtrxSecurity(r, 2) <> "").ToString)
            Case "initialsecurities", "securitydef"
                sendMatrix(p(0), mtrxSecurity)
            Case "initialtickers"
                sendMatrix(p(0), mtrxTickers)
                sendMatrix("support", mtrxSupport)
            Case "initialmarketdata"
                sendMatrix(p(0), mtrxMktData)
            Case "initialized"
                boolLive = True
                send("liveprice", settings("liveprice"))
                For Each s As String In trader.positions.Keys
                    send("initialportfolio", s, trader.positionString(s))
                Next
                send("initialportfolioend")
            Case "initialportfolioend"
                send("tradeallowed", If(tradingAllowed(), "yes", "no"))
                send("tradesleft", trader.tradesLeft.ToString)
            Case "sendportfolio"
                For Each s As String In trader.positions.Keys
                    send("sendportfolio", s, trader.positionString(s))
                Next
            Case "changepwd"
                If p(1).Trim = "" Then
                    send("msgbox", "The new password is empty, so the password was not changed")
                Else
                    trader.password = p(1).Trim
                    send("msgbox", "Your password has been changed")
                End If
            Case "ping"
                send("ping", p(1))
            Case "pingTrade"
                send("pingTrade", p(4))
            Case "disconnect"
                close()
            Case "cashbuy", "cashsell", "marginbuy", "marginsell", "shortsale", "shortcover", "exerciseoption",
                 "borrowcredit", "paycredit", "borrowother", "paycreditother", "auto cashbuy", "auto cashsell",
                 "auto marginbuy", "auto marginsell", "auto shortsale", "auto shortcover"
                marketOrder(p)
            Case Else
                If Not (handleOrders(p) OrElse handleReports(p) OrElse handleSession(p)) Then
                    Console.WriteLine("{0}: no handler for {1}", trader.name, p(0))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Fields: ticker, order type, quantity, label ("manual" or the auto-trade sheet row). Answers
    ''' tradeconfirm and the changed portfolio strings, or the reason in a msgbox.
    ''' </summary>
    Private Sub marketOrder(ByVal p() As String)
        Dim price, qty As Double
        Dim changed As New List(Of String)
        Dim err As String = If(tradingAllowed(), "", "Trading is halted")
        If err = "" Then err = trader.marketOrder(p(1), p(0).Replace("auto ", ""), p(3), price, qty, changed)
        If err <> "" Then
            send("msgbox", err)
            Return
        End If
        Console.WriteLine("{0}: {1} {2} {3} at {4}", trader.name, p(0), fmt(qty), p(1), fmt(price))
        send("tradeconfirm", p(1), p(0), fmt(price), fmt(qty), trader.tradesLeft.ToString, p(4))
        For Each s As String In changed
            send("portfolio", s, trader.positionString(s))
        Next
    End Sub
End Class
