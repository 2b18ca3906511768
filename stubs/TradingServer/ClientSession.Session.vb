' Stand-in for the trading server: the requests of moderator reports and the session window.

''' <summary>
''' A moderator (Trader.isModerator) gets the other accounts, the history of one trader (as its
''' tradehistory), the Global Value rows of every trader and the others' trade activity, and may
''' reset the section. A session moderator runs a session: while it is ready (after sNew, sOld or
''' sessionDisc), paused or ended trading is halted; while it runs its traders (Trader.isTrader)
''' are marked to market each interval and the session moderators get the performance. The
''' session's views and resets cover its traders.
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
                If Not trader.isModerator Then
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
                ' Seven fields an account: name, password, access, market value group, case, real
                ' name, can trade; each field ends in US. Every account but the moderator's own, in
                ' the order of the accounts, which is also the order of the traders' columns in the
                ' reports (without the moderator's own).
                send(p(0), String.Concat(traders.Values.Where(Function(t) t IsNot trader).Select(Function(t) String.Join(US, {t.name, t.password,
                    t.displayType, "", settings("schoolname"), t.realName, If(tradingAllowed() And t.isTrader, "yes", "no")}) & US)))
            Case "studenthistory", "compressed_studenthistory"
                Dim t As Trader = Nothing
                If Not traders.TryGetValue(p(1).Trim, t) Then
                    send("msgbox", "The trading name " & p(1).Trim & " is not known to this server")
                    Return True
                End If
                send(p(0), t.name, If(p(0) = "studenthistory", t.historyXml(), compress(t.historyXml())))
            Case "mvhistory", "compressed_mvhistory"
                ' The Global Value rows of every trader, the moderators too.
                msg = Trader.rowsXml(traders.Values.SelectMany(Function(t) t.valueRows.Values.Where(Function(h) h.Security = "Global")))
                send(p(0), If(p(0) = "mvhistory", msg, compress(msg)))
            Case "tradeactivity"
                send(p(0), Trader.activityXml(traders.Values.Where(Function(t) t IsNot trader)))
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
                send(p(0), Trader.marksXml(traders.Values.Where(Function(t) t.isTrader)))
            Case "sessionPosition"
                ' security, trader, units for every position held.
                send(p(0), String.Concat(traders.Values.Where(Function(t) t.isTrader).SelectMany(Function(t) t.positions.Keys.
                    Where(Function(s) t.unitsHeld(s) <> 0).Select(Function(s) s & US & t.name & US & fmt(t.unitsHeld(s)) & US))))
            Case "sessionConnectedList"
                send(p(0), String.Concat(traders.Values.Where(Function(t) t.isTrader And t.session IsNot Nothing).Select(Function(t) t.name & US)))
        End Select
        Return True
    End Function

    ''' <summary>
    ''' name US value US for every trader of the session, at the live prices.
    ''' </summary>
    Private Shared Function sessionValues() As String
        Return String.Concat(traders.Values.Where(Function(t) t.isTrader).Select(Function(t) t.name & US & fmt(Math.Round(t.globalValue(), 2)) & US))
    End Function

    ''' <summary>
    ''' Every trader of the session gets a mark to market, all at one time.
    ''' </summary>
    Private Shared Sub markAll()
        Dim d As Date = Now
        For Each t As Trader In traders.Values.Where(Function(x) x.isTrader)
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
        Dim l As List(Of Trader) = traders.Values.Where(Function(t) t.isTrader And t.session IsNot Nothing).ToList
        For Each t As Trader In l
            t.session.send("disconnect")
            t.session.close()
        Next
        Return l.Count
    End Function

    ''' <summary>
    ''' Deletes every trader's history and marks and gives the traders of the session a new
    ''' account. Unless boolQuiet, those logged in have their history window cleared and their
    ''' positions sent again. Returns the number of accounts reset.
    ''' </summary>
    Private Shared Function resetSection(ByVal boolQuiet As Boolean) As Integer
        For Each t As Trader In traders.Values
            t.marks.Clear()
            t.valueRows.Clear()
            If Not t.isTrader Then Continue For
            Dim held As List(Of String) = t.resetAccount()
            If t.session Is Nothing OrElse boolQuiet Then Continue For
            t.session.send("delThist")
            For Each s As String In held
                If t.positions.ContainsKey(s) Then t.session.send("portfolio", s, t.positionString(s)) Else t.session.send("deleteportfolio", s)
            Next
        Next
        Return traders.Values.Where(Function(t) t.isTrader).Count
    End Function
End Class
