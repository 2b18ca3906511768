' Stand-in for the trading server: the requests of moderator reports and the session window (issue 10).
Imports System.IO
Imports System.IO.Compression
Imports System.Text

''' <summary>
''' The students are the traders who are not moderators or session moderators. A moderator (display
''' type moderator, sessionmoderator or osfts) gets the student accounts, the history of one trader,
''' the Global Value rows of every trader and the students' trade activity, and may reset the
''' section. A session moderator runs a session: while it is ready (after sNew, sOld or
''' sessionDisc), paused or ended trading is halted; while it runs every trader is marked to market
''' each interval and the session moderators get the performance. The session's views and resets
''' cover the students.
''' </summary>
Partial Public Class ClientSession
    ''' <summary>
    ''' "" (no session: trading allowed), "ready", "running", "paused" or "ended".
    ''' </summary>
    Private Shared sessionState As String = ""
    Private Shared mmMinutes As Double = 10
    Private Shared markTimer As Threading.Timer

    ''' <summary>
    ''' Whether orders may be filled now.
    ''' </summary>
    Public Shared Function tradingAllowed() As Boolean
        Return sessionState = "" Or sessionState = "running"
    End Function

    ''' <summary>
    ''' Handles the request if it is one of these; False leaves it to the others.
    ''' </summary>
    Private Function handleSession(ByVal p() As String) As Boolean
        Dim msg As String
        Select Case p(0)
            Case "studentaccounts", "studenthistory", "compressed_studenthistory", "mvhistory", "compressed_mvhistory", "tradeactivity", "delsechist"
                If Not (trader.isModerator Or trader.displayType = "osfts") Then
                    send("msgbox", "Only a moderator can see the history of all students")
                    Return True
                End If
            Case "sNew", "sOld", "sStart", "sPause", "sResume", "sEnd", "sMMInt", "sessionDisc", "sessionMV", "sessionPosition", "sessionMMV", "sessionConnectedList"
                If trader.displayType <> "sessionmoderator" Then
                    send("msgbox", "Only a session moderator can run a session")
                    Return True
                End If
            Case Else
                Return False
        End Select
        Select Case p(0)
            Case "studentaccounts"
                ' Seven fields a student: name, password, access, market value group, case, real
                ' name, can trade; each field ends in US.
                send(p(0), String.Concat(traders.Values.Where(Function(t) Not t.isModerator).Select(Function(t) String.Join(US, {t.name, t.password, t.displayType, "",
                    settings("schoolname"), t.realName, If(tradingAllowed(), "yes", "no")}) & US)))
            Case "studenthistory", "compressed_studenthistory"
                Dim t As Trader = Nothing
                If Not traders.TryGetValue(p(1).Trim, t) Then
                    send("msgbox", "The trading name " & p(1).Trim & " is not known to this server")
                    Return True
                End If
                msg = sessionXml({"Date", "Time", "Security", "Action", "Price", "Quantity", "Quote", "Trader", "PortfolioString"}, t.historyRows())
                send(p(0), t.name, If(p(0) = "studenthistory", msg, sessionZip(msg)))
            Case "mvhistory", "compressed_mvhistory"
                ' The session's marks of every trader, then every trader's value now, one trader
                ' after the other: the students in the order of studentaccounts, whose columns the
                ' client's student list must match, then the moderators.
                Dim l As List(Of Trader) = traders.Values.OrderBy(Function(t) t.isModerator).ToList
                Dim d As Date = Now
                Dim cur As List(Of ValueMark) = l.Select(Function(t) t.markAt(d)).ToList
                msg = sessionXml({"Date", "Time", "Security", "Action", "Price", "Quantity", "Trader"}, l.Select(Function(t, i) t.marks.Concat({cur(i)}).
                    Select(Function(m) New Object() {m, t.name})).SelectMany(Function(x) x).OrderBy(Function(x) CType(x(0), ValueMark).Time).
                    Select(Function(x) valueRow(CType(x(0), ValueMark), {"Global", "Value", fmt(CType(x(0), ValueMark).Bench), fmt(CType(x(0), ValueMark).Value), CStr(x(1))})))
                send(p(0), If(p(0) = "mvhistory", msg, sessionZip(msg)))
            Case "tradeactivity"
                ' Per student and per security traded: number of trades / units traded.
                Dim secs As List(Of String) = traders.Values.SelectMany(Function(t) t.trades.Select(Function(x) x.Security)).Distinct.ToList
                Dim act As Func(Of IEnumerable(Of TradeRecord), String) = Function(l) l.Count & "/" & fmt(l.Sum(Function(x) x.Quantity))
                send(p(0), sessionXml({"Trader", "Real Name", "All Securities"}.Concat(secs).ToArray, traders.Values.Where(Function(t) Not t.isModerator).Select(Function(t) New String() {t.name, t.realName, act(t.trades)}.
                    Concat(secs.Select(Function(s) act(t.trades.Where(Function(x) x.Security = s)))).ToArray), False))
            Case "delsechist"
                send("msgbox", "The history was deleted and the initial positions restored for " & resetSection(False) & " traders")
            Case "sMMInt"
                If num(p(1)) <= 0 Then
                    send("sessionmessage", "The mark-to-market interval must be a number of minutes")
                    Return True
                End If
                mmMinutes = num(p(1))
                If markTimer IsNot Nothing Then markTimer.Change(CInt(mmMinutes * 60000), CInt(mmMinutes * 60000))
                send("sessionmessage", "Traders will be marked to market every " & fmt(mmMinutes) & " minutes")
            Case "sNew"
                setSession("ready")
                msg = resetSection(True) & " traders' history deleted and positions reset; "
                send("sessionmessage", "New session: " & msg & disconnectTraders() & " traders disconnected. Click Start to allow trading")
            Case "sOld"
                setSession("ready")
                send("sessionmessage", "The previous session's history and positions are kept. Click Start to allow trading")
            Case "sStart"
                setSession("running")
                markAll()
                send("sessionMMV", sessionValues())
                send("sessionmessage", "Session started: trading is allowed")
            Case "sPause", "sResume"
                If sessionState <> If(p(0) = "sPause", "running", "paused") Then
                    send("sessionmessage", "The session is not " & If(p(0) = "sPause", "running", "paused"))
                Else
                    setSession(If(p(0) = "sPause", "paused", "running"))
                    send("sessionmessage", If(p(0) = "sPause", "Trading is paused", "Trading is resumed"))
                End If
            Case "sEnd", "sessionDisc"
                If sessionState = "running" Or sessionState = "paused" Then markAll()
                setSession(If(p(0) = "sEnd", "ended", "ready"))
                msg = disconnectTraders() & " traders disconnected"
                If p(0) = "sEnd" Then send("sessionMMV", sessionValues())
                send("sessionmessage", If(p(0) = "sEnd", "Session ended; " & msg, msg & "; click Start to allow trading again"))
            Case "sessionMMV"
                send(p(0), sessionValues())
            Case "sessionMV"
                send(p(0), sessionXml({"Date", "Time", "Trader", "Price", "Quantity"}, traders.Values.Where(Function(t) Not t.isModerator).
                    SelectMany(Function(t) t.marks.Select(Function(m) New Object() {m, t.name})).OrderBy(Function(x) CType(x(0), ValueMark).Time).
                    Select(Function(x) valueRow(CType(x(0), ValueMark), {CStr(x(1)), fmt(CType(x(0), ValueMark).Bench), fmt(CType(x(0), ValueMark).Value)}))))
            Case "sessionPosition"
                ' security, trader, units for every position held.
                send(p(0), String.Concat(traders.Values.Where(Function(t) Not t.isModerator).SelectMany(Function(t) t.positions.Keys.
                    Where(Function(s) t.unitsHeld(s) <> 0).Select(Function(s) s & US & t.name & US & fmt(t.unitsHeld(s)) & US))))
            Case "sessionConnectedList"
                send(p(0), String.Concat(traders.Values.Where(Function(t) Not t.isModerator And t.session IsNot Nothing).Select(Function(t) t.name & US)))
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Date and Time of the mark followed by the cells.
    ''' </summary>
    Private Shared Function valueRow(ByVal m As ValueMark, ByVal cells() As String) As String()
        Return {m.Time.ToString("d", culture), m.Time.ToString("T", culture)}.Concat(cells).ToArray
    End Function

    ''' <summary>
    ''' name US value US for every trader of the session, at the live prices.
    ''' </summary>
    Private Shared Function sessionValues() As String
        Return String.Concat(traders.Values.Where(Function(t) Not t.isModerator).Select(Function(t) t.name & US & fmt(t.markAt(Now).Value) & US))
    End Function

    ''' <summary>
    ''' Every trader, moderators too, gets a mark to market, all at one time.
    ''' </summary>
    Private Shared Sub markAll()
        Dim d As Date = Now
        For Each t As Trader In traders.Values
            t.marks.Add(t.markAt(d))
        Next
    End Sub

    ''' <summary>
    ''' Sets the session state: the marks run every mmMinutes while the session runs or is paused,
    ''' and every client is told whether trading is allowed.
    ''' </summary>
    Private Shared Sub setSession(ByVal strState As String)
        sessionState = strState
        If markTimer IsNot Nothing Then markTimer.Dispose()
        markTimer = Nothing
        If strState = "running" Or strState = "paused" Then markTimer = New Threading.Timer(AddressOf markTick, Nothing, CInt(mmMinutes * 60000), CInt(mmMinutes * 60000))
        For Each s As ClientSession In sessions.ToArray
            If s.boolLive Then s.send("tradeallowed", If(tradingAllowed(), "yes", "no"))
        Next
    End Sub

    ''' <summary>
    ''' One mark to market of the session; the session moderators get the performance.
    ''' </summary>
    Private Shared Sub markTick(ByVal state As Object)
        SyncLock gate
            If sessionState <> "running" And sessionState <> "paused" Then Return
            markAll()
            For Each s As ClientSession In sessions.ToArray
                If s.boolLive AndAlso s.trader.displayType = "sessionmoderator" Then s.send("sessionMMV", sessionValues())
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Disconnects the traders of the session who are logged in and returns how many.
    ''' </summary>
    Private Shared Function disconnectTraders() As Integer
        Dim l As List(Of Trader) = traders.Values.Where(Function(t) Not t.isModerator And t.session IsNot Nothing).ToList
        For Each t As Trader In l
            t.session.send("disconnect")
            t.session.close()
        Next
        Return l.Count
    End Function

    ''' <summary>
    ''' Deletes every trader's marks and gives the students a new account. Unless boolQuiet, those
    ''' logged in have their history window cleared and their positions sent again. Returns the
    ''' number of accounts reset.
    ''' </summary>
    Private Shared Function resetSection(ByVal boolQuiet As Boolean) As Integer
        For Each t As Trader In traders.Values
            t.marks.Clear()
            If t.isModerator Then Continue For
            Dim held As List(Of String) = t.resetAccount()
            If t.session Is Nothing OrElse boolQuiet Then Continue For
            t.session.send("delThist")
            For Each s As String In held
                If t.positions.ContainsKey(s) Then t.session.send("portfolio", s, t.positionString(s)) Else t.session.send("deleteportfolio", s)
            Next
        Next
        Return traders.Values.Where(Function(t) Not t.isModerator).Count
    End Function

    ''' <summary>
    ''' The rows as the XML of a DataSet's first table, with RecordNumber 1, 2, ... added unless
    ''' boolNumber is False; names are encoded as XML names and US as a character reference.
    ''' </summary>
    Private Shared Function sessionXml(ByVal heads() As String, ByVal rows As IEnumerable(Of String()), Optional ByVal boolNumber As Boolean = True) As String
        Dim sb As New StringBuilder("<NewDataSet>"), n As Integer = 0
        For Each r As String() In rows
            n += 1
            sb.Append("<Table>")
            For j As Integer = 0 To If(boolNumber, heads.Length, heads.Length - 1)
                Dim h As String = If(j < heads.Length, Xml.XmlConvert.EncodeName(heads(j)), "RecordNumber")
                sb.Append("<" & h & ">").Append(If(j < heads.Length, r(j), n.ToString).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace(US, "&#31;")).Append("</" & h & ">")
            Next
            sb.Append("</Table>")
        Next
        Return sb.Append("</NewDataSet>").ToString
    End Function

    ''' <summary>
    ''' base64 of the gzip of the text, which the client's Decompress reverses.
    ''' </summary>
    Private Shared Function sessionZip(ByVal s As String) As String
        Dim ms As New MemoryStream
        Using z As New GZipStream(ms, CompressionMode.Compress)
            Dim b() As Byte = Encoding.UTF8.GetBytes(s)
            z.Write(b, 0, b.Length)
        End Using
        Return Convert.ToBase64String(ms.ToArray)
    End Function
End Class
