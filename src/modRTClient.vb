Imports System.Drawing
Imports System.Math

''' <summary>
''' Holds the client's shared state and runs its exchange with the server. processQueue drains the
''' messages queued on cClientSocket and passes each to processServerMessage, which dispatches on
''' the header field and answers each login step by sending the next request through
''' sendMessageToServer. That chain runs from cultureinfo to schoolname, initialdisplay,
''' initialnassets, initialsecurities, initialtickers and initialmarketdata, and it fills
''' mtrxSecurity, mtrxTickers and mtrxMktData. initializeSecurities then builds the securities and
''' currencies lists from those matrices and sets boolInitialized, after which live ticker, market
''' data and position updates are accepted. Position strings reach the per-currency objects through
''' setPortfolio and deletePortfolio, and a batch that changed anything is redrawn once at the end
''' of processQueue.
''' </summary>
Module modRTClient

    ''' <summary>
    ''' Socket wrapper that carries all traffic. processQueue reads its queue through msgCount and
    ''' getMessage, sendMessageToServer writes through SendMessage, and the rejected-login and
    ''' badversion replies close it with disConnectFromServer.
    ''' </summary>
    Public cClientSocket As clsClientSocket
    Public myIPAddress As String

    Public defFont As Font
    ''' <summary>
    ''' Keyed by security name and rebuilt by initializeSecurities, with one clsTraderSecurity per
    ''' security that passed the case filter. setPortfolio, deletePortfolio and checkExpiration
    ''' return without doing anything for a name that is not in this list.
    ''' </summary>
    Public securities As clsGARRERIAHashList

    ''' <summary>
    ''' Keyed by currency name. Each clsTraderCurrency receives the non-currency securities quoted
    ''' in it through addSecurity in initializeSecurities, and receives position strings through
    ''' setPortfolio.
    ''' </summary>
    Public currencies As clsGARRERIAHashList

    ''' <summary>
    ''' Quote matrix sized by initialmarketdata and rewritten in place by each marketdata message.
    ''' initializeSecurities reads row 1 from column 15 onward for case names, and reads rows 2 and
    ''' up as tickers with the name in column 1. colBid, colAsk and colLast pick its price columns.
    ''' </summary>
    Public mtrxMktData(,) As String
    ''' <summary>
    ''' Resized together with mtrxMktData on each initialmarketdata message, but this module does
    ''' not fill it.
    ''' </summary>
    Public mtrxMktDataOld(,) As String
    ''' <summary>
    ''' Ticker matrix from initialtickers, updated in place by ticker messages. initializeSecurities
    ''' matches its columns 2 and 3 against security names and reads column 3 of a ticker row as
    ''' that security's currency. tickerDisplay is sized from mtrxMktData but is indexed with rows
    ''' of this matrix, so both matrices must keep matching row counts.
    ''' </summary>
    Public mtrxTickers(,) As String
    ''' <summary>
    ''' Security definitions. A row whose column 1 is filled is a type heading, and a row with only
    ''' column 2 filled is a security that belongs to the last heading. For a currency row, column 9
    ''' is read as the currency's stockBenchMark.
    ''' </summary>
    Public mtrxSecurity(,) As String
    Public mtrxDisplay(,) As String
    Public mtrxDisplayOld(,) As String
    Public mtrxSupport(,) As String

    ''' <summary>
    ''' Set while processQueue drains the socket. A second call that arrives while a batch is still
    ''' being handled returns at once, so messages are not handled out of order.
    ''' </summary>
    Public boolProcessing As Boolean = False
    ''' <summary>
    ''' Packet number (field 1) of the last plain message handled. A message carrying the same
    ''' number is dropped. Only the last number is stored, so only back-to-back repeats are caught.
    ''' </summary>
    Private lastPacketGot As Long = 0

    ''' <summary>
    ''' Changed only by the tradeallowed message, and only the exact text "yes" sets it.
    ''' </summary>
    Public boolTradeAllowed As Boolean = False

    ''' <summary>
    ''' Contract for one security's position and valuation: quantity, and price and quote read
    ''' through a column number, a position set from a server string or deleted, realized and
    ''' unrealized gain or loss, position value, checks against support fields and models,
    ''' auto-trade permission by order type, expiry, and a popup that fills a combo box with
    ''' parameters.
    ''' </summary>
    Public Interface ISecurityClass
        Function getQty() As Single
        Function getPrice(ByVal cMktDataCol As Integer) As Single
        Function getQuote(ByVal cMktDataCol As Integer) As Single
        Property secName() As String
        Sub setPortfolio(ByVal strPort As String)
        Sub deletePortfolio()
        Function gainLoss() As Single
        Function unrealizedGainLoss() As Single
        Function realizedGainLoss() As Single
        Function getPositionValue() As Single

        Function hasPosition() As Boolean
        Sub overrideSupport()
        Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        Function isSupportModel(ByVal strSecName As String, ByVal strModel As String) As Boolean
        Function allowableAutoTrade(ByVal strOrderType As String) As Boolean
        Function hasExpired() As Boolean

        Sub parameterPopup(ByVal cmbBox As ComboBox)
    End Interface
    ''' <summary>
    ''' Option pricing contract. Inputs are exposed as properties and results as price and the Greek
    ''' functions. impVol and impVolCalculator take an iteration limit and a tolerance.
    ''' </summary>
    Public Interface IOptionAnalytics
        Sub initialize(ByVal n As Integer)
        Sub calculateGreeks()
        Function price() As Single
        Function delta() As Single
        Function gamma() As Single
        Function theta() As Single
        Function vega() As Single

        Function impVol(ByVal nIterations As Integer, ByVal tolerance As Single) As Single
        Function impVolCalculator(ByVal nIterations As Integer, ByVal tolerance As Single) As Single

        Property optionStyle() As Integer       '1 = American, 0 = European
        Property optionType() As Integer
        Property optionPrice() As Single
        Property maturityDate() As Date
        Property maturity() As Single
        Property volatility() As Single
        Property strikePrice() As Single
        Property riskFree() As Single
        Property divYld() As Single
        Property underlyingPrice() As Single
        Property baseDate() As Date
    End Interface
    ''' <summary>
    ''' A VB array declared with upper bound 2, so it has three slots, 0 to 2.
    ''' </summary>
    Public optionCalculator(2) As IOptionAnalytics

    ''' <summary>
    ''' Counter advanced by getCurrencyColor. initializeSecurities resets it to 0, so the first
    ''' currency gets pie color 1, the second gets 2, and so on.
    ''' </summary>
    Public kColor As Integer
    Public kPieColor As Integer

    ''' <summary>
    ''' When set, the displaytype message also creates and shows the fSession window.
    ''' </summary>
    Public boolSessionModerator As Boolean = False
    ''' <summary>
    ''' An empty value means no suffix. traderDisplayName strips it from names, and it is tested for
    ''' "forex": by Contains when quotes are displayed, and by exact match in the decimal-formatting
    ''' overload of setGridTextColor.
    ''' </summary>
    Public caseSUFFIX As String = ""


    ''' <summary>
    ''' Last text passed to traderMsgBox. It is stored before the label is touched, so it is kept
    ''' even when the label update fails.
    ''' </summary>
    Public lastMessage As String = ""

    Public loginName As String

    ''' <summary>
    ''' False until initialmarketdata has built the securities. While it is false, ticker,
    ''' marketdata, portfolio and security-definition updates are ignored, and every sent or
    ''' received header is logged to frmConnLog.
    ''' </summary>
    Public boolInitialized As Boolean
    ''' <summary>
    ''' frmDisplay and frmDisplay1 are always created together, by quotedisplay or
    ''' initialmarketdata, so code that tests only frmDisplay for Nothing also uses frmDisplay1.
    ''' </summary>
    Public frmDisplay As frmSupport
    Public frmDisplay1 As frmSupport
    Public frmSecurities As frmSupport
    Public frmTickers As frmSupport
    Public frmSessionHistory As frmSupport
    Public frmAnalytics As frmSupport
    Public frmMktValues As frmPerformance

    Public fSession As frmSession

    Public frmConnLog As frmSupport
    ''' <summary>
    ''' Reset to 0 when initialportfolioend prepares the history windows.
    ''' </summary>
    Public nHistory As Integer

    ''' <summary>
    ''' One frmTraderHistory window per student, keyed by lower-cased name, so asking again for the
    ''' same student refills the window already open.
    ''' </summary>
    Public studentHistory As clsGARRERIAHashList

    ''' <summary>
    ''' Limit-order window. initialmarketdata hides it and drops the reference, so a new login
    ''' starts without one. The send book and limitorderentered messages skip it while it is
    ''' Nothing.
    ''' </summary>
    Public fLO As frmLimitOrder
    Public fPO As frmLimitOrder

    ''' <summary>
    ''' Text of the last time message. It is shown as the last-retrieved stamp on parameter and
    ''' order windows, and checkExpiration parses it with serverCultureInfo as the current date.
    ''' </summary>
    Public strServerTime As String

    ''' <summary>
    ''' Index of myBaseCurrency in cmbAnalyticCurrency, where item 0 is "Global". A value of 0
    ''' therefore means the base currency is not among the case's currencies.
    ''' </summary>
    Public iBaseCurrency As Integer
    ''' <summary>
    ''' Taken from the basecurr message, or else from the first currency security found by
    ''' initializeSecurities. initializeAll clears it.
    ''' </summary>
    Public myBaseCurrency As String
    ''' <summary>
    ''' Column numbers into mtrxMktData. initialmarketdata sets them to 2, 4 and 6, and a liveprice
    ''' value of "live" switches them to 9, 11 and 13.
    ''' </summary>
    Public colBid As Integer
    Public colAsk As Integer
    Public colLast As Integer
    ''' <summary>
    ''' Set by the quotedisplay message and read by initialmarketdata to choose the showDGQuotes
    ''' mode, so quotedisplay must arrive first to take effect.
    ''' </summary>
    Public boolDisplayQuotes As Boolean
    Public boolHideLast As Boolean = False
    Public boolShowAnalytics As Boolean = True
    Public boolSuppress As Boolean = False      'used to suppress browser like mailbox when on ETS server
    Public boolIncludeModerators As Boolean = True
    Public boolShowBidAsk As Boolean

    Public strCaseName As String

    ''' <summary>
    ''' caseNameCol is the mtrxMktData column whose row 1 holds strCaseName, and caseColumn is its
    ''' number counted from column 15, so column 15 gives case 1. When no column matches they stay
    ''' at 0 and 1.
    ''' </summary>
    Public caseNameCol As Integer
    Public caseColumn As Integer
    ''' <summary>
    ''' One entry per market-data row: a display position from 1 up, or -1 when the row is hidden.
    ''' fixTickerDisplay makes the positive positions distinct and keeps them within 1 to
    ''' nTickerDisplayed.
    ''' </summary>
    Public tickerDisplay() As Integer

    Public nTickerDisplayed As Integer

    ''' <summary>
    ''' One entry per mtrxSecurity row, heading or security, marking whether the row passed the case
    ''' filter in initializeSecurities.
    ''' </summary>
    Public boolSecurityDisplayed() As Boolean
    Public nSecurityDisplayed As Integer
    ''' <summary>
    ''' One entry per market-data row, set to True wherever initializeSecurities gives tickerDisplay
    ''' a positive value.
    ''' </summary>
    Public boolYahooDisplay() As Boolean
    '
    '   Support parameters
    '
    Public strAnnouncePage As String
    ''' <summary>
    ''' The model flags below are each set from their own support message, where any value other
    ''' than "no" turns the flag on.
    ''' </summary>
    Public boolLimitOrders As Boolean
    Public boolMCPMModel As Boolean
    Public boolIndexModel As Boolean
    Public boolDIV1Model As Boolean
    Public boolDIV2Model As Boolean
    Public boolFCFEModel As Boolean
    Public boolREModel As Boolean
    Public boolEGModel As Boolean
    Public boolMertonModel As Boolean
    Public boolAltmanModel As Boolean
    Public boolModerator As Boolean
    Public strDisplayType As String

    ''' <summary>
    ''' Excel application reference. quitProgram clears it before the process ends.
    ''' </summary>
    Public myExcel As Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Strips caseSUFFIX from a trader's name for display. For example, with caseSUFFIX "_X",
    ''' "trader1_x" becomes "trader1", but "trader1_X" is returned unchanged because the name is
    ''' compared with the lower-cased suffix.
    ''' </summary>
    Public Function traderDisplayName(ByVal strTrueName As String) As String
        If caseSUFFIX = "" Then
            Return strTrueName
        End If
        If strTrueName.EndsWith(caseSUFFIX.ToLower) Then
            ' The last caseSUFFIX.Length characters, where the lower-cased suffix sits, are
            ' removed.
            Return strTrueName.Remove(strTrueName.Length - caseSUFFIX.Length)
        Else
            Return strTrueName
        End If
    End Function
    ''' <summary>
    ''' Handles one message whose fields are separated by messageDelimiter: field 0 is the header,
    ''' field 1 the packet number, and the payload follows. Messages whose header starts with
    ''' "compressed_" take their own path. Any exception in either path ends the handling of that
    ''' message with no notice.
    ''' </summary>
    Public Sub processServerMessage(ByVal strServerMsg As String)
        If strServerMsg Is Nothing Then Exit Sub

        Dim s() As String
        Dim d As frmTraderHistory
        Try
            ' For compressed messages only the first two separators are located. Everything after
            ' the second one is the compressed payload, which may contain any characters.
            If strServerMsg.StartsWith("compressed_") Then
                Dim k As Integer = strServerMsg.IndexOf(messageDelimiter)
                Dim k2 As Integer = strServerMsg.IndexOf(messageDelimiter, k + 1)
                ' s is given four slots: header, packet number, and up to two payload parts.
                ReDim s(3)
                s(0) = strServerMsg.Substring(0, k)
                s(1) = strServerMsg.Substring(k + 1, k2 - k - 1)
                ' A compressed message is compared with the packet number recorded by the plain
                ' path below. For example, a compressed message numbered 42 that arrives right
                ' after plain message 42 is dropped.
                If lastPacketGot = myToInteger(s(1)) Then Exit Sub
                Select Case s(0)
                    Case "compressed_tradehistory"
                        traderMsgBox("History received, processing...", Color.Blue)
                        s(2) = strServerMsg.Substring(k2 + 1)
                        ' The payload runs to the end of the message, and its final character is
                        ' removed before it is passed to Decompress.
                        s(2) = s(2).Substring(0, s(2).Length - 1)
                        traderMsgBox("Decompressing " + s(2).Length.ToString + " bytes of history", Color.Navy)
                        s(2) = Decompress(s(2))
                        ' Decompress gives back an empty string when it fails. The user is then
                        ' asked to use the uncompressed download, and the history window is left
                        ' as it was.
                        If s(2) = "" Then
                            traderMsgBox("Error decompressing history; please download in (slower) uncompressed form", Color.Orange)
                            Exit Sub
                        End If
                        ' The history is loaded before the window is shown. A hidden window is
                        ' shown with frmClient as its owner, a minimized one is restored, and
                        ' Activate brings it to the front.
                        frmTraderHistory.setHistory(s(2))
                        If Not frmTraderHistory.Visible Then
                            frmTraderHistory.Show(frmClient)
                        ElseIf frmTraderHistory.WindowState = FormWindowState.Minimized Then
                            frmTraderHistory.WindowState = FormWindowState.Normal
                        End If
                        frmTraderHistory.Activate()
                        traderMsgBox("History received, processing complete", Color.Blue)

                    Case "compressed_studenthistory"
                        traderMsgBox("History received, processing...", Color.Blue)
                        ' Student histories carry one more field: s(2) is the student name, found
                        ' before the third separator, and s(3) is the compressed history after it.
                        Dim k3 As Integer = strServerMsg.IndexOf(messageDelimiter, k2 + 1)
                        s(2) = strServerMsg.Substring(k2 + 1, k3 - k2 - 1)
                        s(3) = strServerMsg.Substring(k3 + 1)
                        s(3) = s(3).Substring(0, s(3).Length - 1)
                        traderMsgBox("Decompressing " + s(3).Length.ToString + " bytes of history", Color.Navy)
                        s(3) = Decompress(s(3))
                        If s(3) = "" Then
                            traderMsgBox("Error decompressing history; please download in (slower) uncompressed form", Color.Orange)
                            Exit Sub
                        End If
                        If studentHistory Is Nothing Then studentHistory = New clsGARRERIAHashList
                        s(2) = s(2).ToLower
                        ' The hash list's default indexer is used as a presence test. A window is
                        ' created and registered the first time a student's history arrives, and
                        ' the same window is reused after that.
                        If studentHistory(s(2).ToLower) = False Then
                            d = New frmTraderHistory
                            studentHistory.add(s(2).ToLower, d)
                        Else
                            d = CType(studentHistory.item(s(2).ToLower), frmTraderHistory)
                        End If
                        d.Text = "History of : " + s(2)
                        ' Windows opened for a single student hide their refresh menu entry,
                        ' unlike the shared frmTraderHistory.
                        d.RefreshHistoryToolStripMenuItem.Visible = False
                        If Not d.Visible Then
                            d.Show(frmClient)
                        ElseIf d.WindowState = FormWindowState.Minimized Then
                            d.WindowState = FormWindowState.Normal
                        End If
                        ' The history is loaded once the window is shown: before, its report
                        ' button cannot be clicked, and its Load would clear boolHaveHistory.
                        d.setHistory(s(3))
                        d.Activate()
                        traderMsgBox("History received, processing complete", Color.Blue)

                    Case "compressed_allstudenthistory"
                        '
                        '   not used.  
                        '
                    Case "compressed_mvhistory"
                        traderMsgBox("Student Market Value History received, processing...", Color.Blue)
                        s(2) = strServerMsg.Substring(k2 + 1)
                        s(2) = s(2).Substring(0, s(2).Length - 1)
                        traderMsgBox("Decompressing " + s(2).Length.ToString + " bytes of history", Color.Navy)
                        s(2) = Decompress(s(2))
                        If s(2) = "" Then
                            traderMsgBox("Error decompressing history; please download in (slower) uncompressed form (see the Options menu)", Color.Orange)
                            Exit Sub
                        End If
                        frmModeratorHistory.setMVHistory(s(2))
                        If Not frmModeratorHistory.Visible Then
                            frmModeratorHistory.Show(frmClient)
                        ElseIf frmModeratorHistory.WindowState = FormWindowState.Minimized Then
                            frmModeratorHistory.WindowState = FormWindowState.Normal
                        End If
                        frmModeratorHistory.Activate()
                        traderMsgBox("History received, processing complete", Color.Blue)
                    Case "compressed_pricehistory"
                        traderMsgBox("Price History received, processing...", Color.Blue)
                        s(2) = strServerMsg.Substring(k2 + 1)
                        s(2) = s(2).Substring(0, s(2).Length - 1)
                        traderMsgBox("Decompressing " + s(2).Length.ToString + " bytes of history", Color.Navy)
                        s(2) = Decompress(s(2))
                        If s(2) = "" Then
                            traderMsgBox("Error decompressing price history", Color.Orange)
                            Exit Sub
                        End If
                        ' A new clsBaseHistory replaces the previous one, so earlier price history
                        ' is discarded, not merged.
                        priceHistoryData = New clsBaseHistory
                        priceHistoryData.setHistory(s(2))
                End Select
                ' Compressed messages never fall through to the plain dispatch below.
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        ' Plain messages are split on every separator, so s(2), s(3) and s(4) are the payload
        ' fields that the cases below read.
        s = Split(strServerMsg, messageDelimiter)
        If s Is Nothing Then
            Exit Sub
        End If

        ' During login each received header is logged, and sendMessageToServer logs each sent one,
        ' so the connection log shows the handshake in order.
        If Not boolInitialized Then frmConnLog.addConnectionItem("Received", s(0))
        Try
            ' Example: packets 41, 42, 42 handle the third as a duplicate and drop it, while 41,
            ' 42, 41 are all handled. A message with no field 1 throws here, and the catch below
            ' drops it.
            If lastPacketGot = myToInteger(s(1)) Then
                Exit Sub
            Else
                lastPacketGot = myToInteger(s(1))
            End If
            Select Case s(0)
                Case "time"
                    frmClient.lblTime.Text = "Server Time: " & s(2)
                    strServerTime = s(2)
                Case "sessionInfo"
                    ' The session cases hand their payloads to fSession, the window that the
                    ' displaytype case creates for session moderators.
                    fSession.sessionInformation(s(2), s(3))
                Case "sessionmessage"
                    fSession.sessionMessage(s(2))
                Case "sessionMMV"
                    fSession.sessionMMValues(s(2))
                Case "sessionMV"
                    fSession.sessionMVHistory(s(2))
                Case "sessionPosition"
                    fSession.sessionPosition(s(2))
                Case "sessionConnectedList"
                    fSession.sessionConnectedList(s(2))

                Case "mcpmsupport"
                    ' Each support flag is off only for "no" in any letter case. Any other value,
                    ' including an empty one, turns it on.
                    If s(2).ToLower = "no" Then
                        boolMCPMModel = False
                    Else
                        boolMCPMModel = True
                    End If
                Case "indexsupport"
                    If s(2).ToLower = "no" Then
                        boolIndexModel = False
                    Else
                        boolIndexModel = True
                    End If
                Case "div1support"
                    If s(2).ToLower = "no" Then
                        boolDIV1Model = False
                    Else
                        boolDIV1Model = True
                    End If
                Case "div2support"
                    If s(2).ToLower = "no" Then
                        boolDIV2Model = False
                    Else
                        boolDIV2Model = True
                    End If
                Case "fcfesupport"
                    If s(2).ToLower = "no" Then
                        boolFCFEModel = False
                    Else
                        boolFCFEModel = True
                    End If
                Case "acctegsupport"
                    If s(2).ToLower = "no" Then
                        boolEGModel = False
                    Else
                        boolEGModel = True
                    End If
                Case "acctresupport"
                    If s(2).ToLower = "no" Then
                        boolREModel = False
                    Else
                        boolREModel = True
                    End If
                Case "mertonsupport"
                    If s(2).ToLower = "no" Then
                        boolMertonModel = False
                    Else
                        boolMertonModel = True
                    End If
                Case "altmansupport"
                    If s(2).ToLower = "no" Then
                        boolAltmanModel = False
                    Else
                        boolAltmanModel = True
                    End If
                ' webcycle is accepted and needs no action.
                Case "webcycle"
                Case "capmtutor"
                    ' Both menu entries for this tutor are enabled or disabled together.
                    If s(2).ToLower = "no" Then
                        frmClient.mnuCAPMTutor.Enabled = False
                        frmClient.CAPMTutorToolStripMenuItem.Enabled = False
                    Else
                        frmClient.mnuCAPMTutor.Enabled = True
                        frmClient.CAPMTutorToolStripMenuItem.Enabled = True
                    End If
                Case "valtutor"
                    If s(2).ToLower = "no" Then
                        frmClient.DividendModelCalculatorToolStripMenuItem.Enabled = False
                        frmClient.FreeCashFlowToEquityModelToolStripMenuItem.Enabled = False
                    Else
                        frmClient.DividendModelCalculatorToolStripMenuItem.Enabled = True
                        frmClient.FreeCashFlowToEquityModelToolStripMenuItem.Enabled = True
                    End If
                Case "optiontutor"
                    If s(2).ToLower = "no" Then
                        frmClient.mnuOptionTutor.Enabled = False
                    Else
                        frmClient.mnuOptionTutor.Enabled = True
                    End If
                Case "bondtutor"
                    If s(2).ToLower = "no" Then
                        frmClient.mnuBondTutor.Enabled = False
                    Else
                        frmClient.mnuBondTutor.Enabled = True
                    End If
                Case "showanalytics"
                    ' Hiding analytics also collapses the right split panel, so the space is not
                    ' left empty.
                    If s(2).ToLower = "no" Then
                        boolShowAnalytics = False
                        frmClient.splitRight.Panel2Collapsed = True
                    Else
                        boolShowAnalytics = True
                        frmClient.splitRight.Panel2Collapsed = False
                    End If
                Case "hidelast"
                    If s(2).ToLower = "no" Then
                        boolHideLast = False
                    Else
                        boolHideLast = True
                    End If

                ' Handshake step: the case name must be stored before initialmarketdata, because
                ' initializeSecurities uses it to find the case column. The next step is requested
                ' at once.
                Case "schoolname"
                    strCaseName = s(2)
                    sendMessageToServer("initialdisplay", "null")
                Case "initialdisplay"   'displays trades for case specified at log in and which trader belongs to
                    ' Handshake step that only moves on to initialnassets.
                    sendMessageToServer("initialnassets", "null")
                Case "basecurr"
                    myBaseCurrency = s(2)
                Case "displaytype"
                    ' The display type is lower-cased before frmClient.setDisplay reads it.
                    ' Moderator sessions also get fSession, created on first use.
                    strDisplayType = s(2).ToLower
                    frmClient.setDisplay()
                    If boolSessionModerator Then
                        If fSession Is Nothing Then fSession = New frmSession
                        fSession.Show()
                        fSession.Refresh()
                    End If
                Case "support"
                    ' The support matrix is sized from the row and column counts in fields 2 and
                    ' 3, then filled from field 4.
                    ReDim mtrxSupport(myToInteger(s(2)), myToInteger(s(3)))
                    createMatrix(mtrxSupport, myToInteger(s(2)), myToInteger(s(3)), s(4))

                Case "initialnassets"
                    ' Handshake step that requests the security definitions.
                    traderMsgBox("Initializing", Color.Navy)
                    sendMessageToServer("initialsecurities", "null")
                Case "initialsecurities"
                    traderMsgBox("Receiving Security information", Color.Navy)
                    ' Fills mtrxSecurity and requests tickers. frmSecurities is configured but not
                    ' shown, and its search range covers columns 0 to 3.
                    ReDim mtrxSecurity(myToInteger(s(2)), myToInteger(s(3)))
                    createMatrix(mtrxSecurity, myToInteger(s(2)), myToInteger(s(3)), s(4))
                    sendMessageToServer("initialtickers", "null")
                    If frmSecurities Is Nothing Then frmSecurities = New frmSupport
                    With frmSecurities
                        .grdPortfolio.Visible = True
                        .grdPortfolio.Dock = DockStyle.Fill
                        .Text = "Security Definitions"
                        .setDblClick = False
                        .showMontageButton = False
                        .showLabel = False
                        .showLabel = False
                        .searchStart = 0
                        .searchEnd = 3
                    End With
                ' Later definition updates only replace mtrxSecurity. The securities and
                ' currencies lists built by initializeSecurities stay as they are, so the user is
                ' only told that new definitions exist.
                Case "securities", "security", "securitydef"
                    '
                    '   1/24/2010. The below handles the secondary logins.  IGNORE such updates unless I'm a trader 
                    '   who has logged in and is already initialized
                    If Not boolInitialized Then Exit Sub
                    ReDim mtrxSecurity(myToInteger(s(2)), myToInteger(s(3)))
                    createMatrix(mtrxSecurity, myToInteger(s(2)), myToInteger(s(3)), s(4))
                    traderMsgBox("Security definitions update received; please select 'View Security Definitions' from the options menu if you want to see it", Color.Blue)
                Case "initialtickers"

                    traderMsgBox("Receiving Quote information", Color.Navy)
                    ' Fills mtrxTickers and requests market data, the last request before the
                    ' client initializes. frmTickers is set up to open a trade on double click.
                    ReDim mtrxTickers(myToInteger(s(2)), myToInteger(s(3)))
                    createMatrix(mtrxTickers, myToInteger(s(2)), myToInteger(s(3)), s(4))
                    sendMessageToServer("initialmarketdata", "null")

                    If frmTickers Is Nothing Then frmTickers = New frmSupport
                    With frmTickers
                        .grdPortfolio.Visible = True
                        .grdPortfolio.Dock = DockStyle.Fill
                        .Text = "Ticker Definitions.  Double Click a ticker to trade it"
                        .setDblClick = True
                        .showMontageButton = False
                        .showLabel = False
                        .searchStart = 0
                        .searchEnd = 2
                    End With

                Case "quotedisplay"
                    If frmDisplay Is Nothing Then
                        frmDisplay = New frmSupport
                        frmDisplay1 = New frmSupport
                        frmDisplay.ToolTip1.SetToolTip(frmDisplay.grdPortfolio, "Double click on a ticker to trade")
                        frmDisplay1.ToolTip1.SetToolTip(frmDisplay1.grdPortfolio, "Double click on a ticker name to trade")
                    End If
                    ' The prices-and-quantities menu entry is hidden first, and only the "yes"
                    ' branch turns it back on, and only when the ticker window is being shown for
                    ' the first time and caseSUFFIX does not contain "forex".
                    frmClient.ViewPricesAndQuantities.Enabled = False
                    frmClient.ViewPricesAndQuantities.Visible = False

                    If s(2).ToLower = "yes" Then
                        boolDisplayQuotes = True
                        If Not frmDisplay.Visible Then
                            frmDisplay.Visible = True
                            frmDisplay.showMontageButton = False
                            frmDisplay1.showMontageButton = False

                            frmDisplay.showLabel = True
                            frmDisplay1.showLabel = True

                            frmClient.ViewPricesAndQuantities.Enabled = True
                            frmClient.ViewPricesAndQuantities.Visible = True

                            'used to be ok to have pirces and quantities; instructorcase released in 9/2012
                            'Defined circumstances when you should show pricese and quantities; show ButterflyInc case, not
                            'the fx ticker window if suff is forex

                            If caseSUFFIX.ToLower.Contains("forex") Then
                                frmClient.ViewPricesAndQuantities.Visible = False
                            End If

                            frmClient.DuplicateQuoteWindowToolStripMenuItem1.Visible = True
                        End If
                    ElseIf s(2).ToLower = "no" Then
                        boolDisplayQuotes = False
                        If Not frmDisplay.Visible Then
                            frmDisplay.Visible = True
                            frmDisplay.showMontageButton = False
                            frmDisplay1.showMontageButton = False
                            frmDisplay.showLabel = True
                            frmDisplay1.showLabel = True
                            frmDisplay.Label1.Text = "Click on a ticker to view quote"
                            frmDisplay1.Label1.Text = "Click on a ticker to view quote"
                        End If
                    ElseIf s(2).ToLower = "web" Then
                        boolDisplayQuotes = False
                        If Not frmYahooQuotes.Visible Then
                            frmYahooQuotes.Visible = True
                        End If
                        frmDisplay.showMontageButton = True
                        frmDisplay1.showMontageButton = True
                        frmDisplay.showLabel = True
                        frmDisplay1.showLabel = True
                        frmClient.DuplicateQuoteWindowToolStripMenuItem1.Visible = False
                    End If
                Case "ticker"
                    '
                    '   1/24/2010. The below handles the secondary logins.  IGNORE such updates unless I'm a trader 
                    '   who has logged in and is already initialized
                    If Not boolInitialized Then Exit Sub
                    ' Ticker updates are written into the existing mtrxTickers without resizing
                    ' it, so they rely on the size set by initialtickers.
                    createMatrix(mtrxTickers, myToInteger(s(2)), myToInteger(s(3)), s(4))
                Case "initialmarketdata"
                    ' The price columns are reset to 2, 4 and 6 here, so a liveprice message
                    ' handled before this point is overridden and must come after it to take
                    ' effect.
                    colBid = 2
                    colAsk = 4
                    colLast = 6
                    traderMsgBox("Receiving Quotes", Color.Navy)

                    ' Both market-data matrices take the incoming size. Only mtrxMktData is
                    ' filled.
                    ReDim mtrxMktData(myToInteger(s(2)), myToInteger(s(3)))
                    ReDim mtrxMktDataOld(myToInteger(s(2)), myToInteger(s(3)))
                    createMatrix(mtrxMktData, myToInteger(s(2)), myToInteger(s(3)), s(4))
                    ' Open limit-order and parked-order windows are hidden and dropped, so a new
                    ' login does not show orders from the previous one.
                    If fLO IsNot Nothing Then
                        fLO.Hide()
                        fLO = Nothing
                    End If
                    If fPO IsNot Nothing Then
                        fPO.Hide()
                        fPO = Nothing
                    End If

                    ' On the first login the ticker windows are created. On a later login every
                    ' window from the previous session is hidden instead, and a failure while
                    ' hiding is ignored.
                    If frmDisplay Is Nothing Then
                        frmDisplay = New frmSupport
                        frmDisplay1 = New frmSupport
                    Else
                        Try
                            If frmDisplay IsNot Nothing Then frmDisplay.Hide()
                            ' The check on frmDisplay also covers frmDisplay1, because both are
                            ' created together.
                            If frmDisplay IsNot Nothing Then frmDisplay1.Hide()
                            If frmTickers IsNot Nothing Then frmTickers.Hide()
                            If frmSecurities IsNot Nothing Then frmSecurities.Hide()
                            If frmSessionHistory IsNot Nothing Then frmSessionHistory.Hide()
                            If frmAnalytics IsNot Nothing Then frmAnalytics.Hide()
                            If frmMktValues IsNot Nothing Then frmMktValues.Hide()
                            frmTraderHistory.Hide()
                            frmYahooQuotes.Hide()
                        Catch ex As Exception
                        End Try
                    End If
                    ' initializeSecurities must finish before boolInitialized is set, so live
                    ' updates are only let through once the lists exist. The server is then told
                    ' that the client is ready.
                    initializeSecurities()
                    boolInitialized = True
                    sendMessageToServer("initialized", "null")

                    With frmDisplay
                        .Text = "Ticker Window.  Double click on a ticker to trade"
                        .grdPortfolio.Visible = True
                        .isQuoteWindow = True
                        .setDblClick = True
                        .searchStart = 0
                        ' 9999 covers every column, since grdFind clamps an end column past the
                        ' last one.
                        .searchEnd = 9999
                    End With
                    With frmDisplay1
                        .Text = "Ticker Window.  Double click on a ticker to trade"
                        .grdPortfolio.Visible = True
                        .isQuoteWindow = True
                        .setDblClick = True
                        .searchStart = 0
                        .searchEnd = 9999
                    End With

                    ' The quotedisplay setting picks the mode. With quotes off, only frmDisplay
                    ' gets the call and the duplicate-window menu entry is hidden.
                    If boolDisplayQuotes Then
                        frmDisplay.showDGQuotes(False)
                        frmDisplay1.showDGQuotes(False)
                    Else
                        frmDisplay.showDGQuotes(True)
                        frmClient.DuplicateQuoteWindowToolStripMenuItem1.Visible = False
                    End If
                    frmClient.updateMarketDisplayGrid()
                    frmDisplay.Show(frmClient)
                Case "marketdata"
                    '
                    '   1/24/2010. The below handles the secondary logins.  IGNORE such updates unless I'm a trader 
                    '   who has logged in and is already initialized
                    If Not boolInitialized Then Exit Sub
                    ' Market data is written into the existing matrix and the grid is refreshed.
                    ' boolRedisplay makes processQueue redraw positions and analytics once, at the
                    ' end of the batch.
                    createMatrix(mtrxMktData, myToInteger(s(2)), myToInteger(s(3)), s(4))
                    frmClient.updateMarketDisplayGrid()
                    boolRedisplay = True
                Case "initialportfolio"
                    traderMsgBox("Receiving Position information", Color.Navy)

                    ' Each initialportfolio message carries one security: its name in field 2 and
                    ' its position string in field 3.
                    setPortfolio(s(2), s(3))

                Case "initialportfolioend"
                    ' End of the initial positions: the server gets an acknowledgement, the
                    ' position view is drawn for the selected currency and item, and the portfolio
                    ' tab is selected. The session history and analytics windows are then prepared
                    ' but not shown.
                    sendMessageToServer("initialportfolioend", "null")
                    Dim cmbItem As comboBoxItems = CType(frmClient.cmbPosition.SelectedItem, comboBoxItems)
                    showPosition(frmClient.cmbPositionCurrency.Text, cmbItem.strItem)
                    frmClient.tabTrader.SelectTab("tabPortfolio")

                    If frmSessionHistory Is Nothing Then frmSessionHistory = New frmSupport
                    With frmSessionHistory
                        .Text = "Trade Confirmations/Session History"
                        .grdPortfolio.Visible = True
                        .grdPortfolio.Dock = DockStyle.Fill
                        .setDblClick = False
                        .showMontageButton = False
                        .showLabel = False
                        ' No fixed columns, four columns, and two rows: a header row and one empty
                        ' row for the first entry.
                        .grdPortfolio.FixedCols = 0
                        .grdPortfolio.Cols = 4
                        .grdPortfolio.set_TextMatrix(0, 0, "Time")
                        .grdPortfolio.set_TextMatrix(0, 1, "Activity")
                        .grdPortfolio.Rows = 2
                        .searchStart = 0
                        .searchEnd = 0
                    End With
                    If frmAnalytics Is Nothing Then frmAnalytics = New frmSupport
                    With frmAnalytics
                        .Text = "Analytic details"
                        .grdPortfolio.Visible = True
                        .grdPortfolio.Dock = DockStyle.Fill
                        .setDblClick = False
                        .showMontageButton = False
                        .showLabel = False
                        .grdPortfolio.FixedCols = 0
                        .grdPortfolio.Cols = 4
                        .grdPortfolio.set_TextMatrix(0, 0, "Name")
                        .grdPortfolio.set_TextMatrix(0, 1, "Activity")
                        .grdPortfolio.Rows = 2
                        .searchStart = 0
                        .searchEnd = 0
                    End With

                    nHistory = 0
                    With frmTraderHistory
                        .Text = "Trading History"
                        .grdHistory.Visible = True
                    End With
                ' Like deleteportfolio and portfolio, this clears boolDontResetTradeWindow, which
                ' processQueue sets to True before each batch. Any position change in the batch
                ' therefore lets the trade window reset.
                Case "sendportfolio"
                    traderMsgBox("Received portfolio update: " + s(2), Color.Navy)
                    setPortfolio(s(2), s(3))
                    boolRedisplay = True
                    '
                    '   The server tells me, following a trade, whether or not to clear 
                    '   the trade window variables
                    boolDontResetTradeWindow = False

                Case "deleteportfolio"
                    deletePortfolio(s(2))
                    boolRedisplay = True
                    '
                    '   The server tells me, following a trade, whether or not to clear 
                    '   the trade window variables
                    boolDontResetTradeWindow = False

                Case "portfolio"
                    '
                    '   This is Update position; or cleardata position
                    '
                    '   1/24/2010. The below handles the secondary logins.  IGNORE such updates unless I'm a trader 
                    '   who has logged in and is already initialized
                    If Not boolInitialized Then Exit Sub
                    setPortfolio(s(2), s(3))
                    boolRedisplay = True
                    '
                    '   The server tells me, following a trade, whether or not to clear 
                    '   the trade window variables
                    boolDontResetTradeWindow = False


                ' First step of the handshake seen here. serverCultureInfo is later used to read
                ' decimal separators and dates. An unknown culture name throws, the catch ends
                ' handling, and the schoolname request is never sent.
                Case "cultureinfo"
                    '
                    '   report the server culture info
                    '
                    serverCultureName = s(2)
                    serverCultureInfo = New Globalization.CultureInfo(serverCultureName)
                    sendMessageToServer("schoolname", "null")
                Case "tradeallowed"
                    ' Unlike the support flags, only the exact lower-case "yes" enables trading,
                    ' and any other value halts it.
                    If s(2) = "yes" Then
                        boolTradeAllowed = True
                        frmClient.lblTradeStatus.Text = "Connected to Server"
                        traderMsgBox("Connected to Server", Color.Navy)
                    Else
                        boolTradeAllowed = False
                        frmClient.lblTradeStatus.Text = "Trading is halted"
                        traderMsgBox("Market is Closed", Color.Navy)
                    End If
                    frmClient.Cursor = Cursors.Default
                    frmClient.lblConnected.Text = "Connected to server." + _
                        Environment.NewLine + _
                        "If you get disconnected, click Logout then login again." + _
                        Environment.NewLine + _
                        "To login to a different case, close and re-launch the GARRERIA Real Time Client"
                Case "badversion"
                    ' If the user answers Yes, the download page opens and quitProgram ends the
                    ' process. Otherwise the connection is closed and the client stays open.
                    If myMsgBoxNew("Incompatible version.  The server requires you to be running version " + s(2) + " and you are running version 4.0.0.4 Do you want to quit this application and go to the GARRERIA web site to find the correct version?", MsgBoxStyle.YesNo, "GARRERIA Real Time Client") = MsgBoxResult.Yes Then
                        Process.Start(strGARRERIAPath + "public/DiscusHTML/FTSRTLesson/rtftsarchive.htm")
                        quitProgram()
                    End If
                    cClientSocket.disConnectFromServer()
                ' Each rejected login closes the connection and re-enables the login button, name
                ' box and case list, so the user can correct the entry and try again.
                Case "invalidname"
                    myMsgBoxNew(s(2), "Invalid Trading Name")
                    cClientSocket.disConnectFromServer()
                    frmClient.cmdLogin.Text = cLangLogin
                    frmClient.cmdLogin.Enabled = True
                    frmClient.txtLoginName.Enabled = True
                    frmClient.cmbGARRERIACases.Enabled = True
                Case "invalidip"
                    myMsgBox(s(2))
                    cClientSocket.disConnectFromServer()
                    frmClient.cmdLogin.Text = cLangLogin
                    frmClient.cmdLogin.Enabled = True
                    frmClient.txtLoginName.Enabled = True
                    frmClient.cmbGARRERIACases.Enabled = True


                Case "invalidpassword"
                    myMsgBoxNew("The password is incorrect. Please re-enter the password in Case Sensitive form and login again", "Invalid password")
                    cClientSocket.disConnectFromServer()
                    frmClient.cmdLogin.Text = cLangLogin
                    frmClient.cmdLogin.Enabled = True
                    frmClient.txtLoginName.Enabled = True
                    frmClient.cmbGARRERIACases.Enabled = True
                Case "liveprice"
                    ' "live" and "delayed" select different price columns in mtrxMktData. Any
                    ' other value hides bid and ask and leaves the columns as they were.
                    If s(2).ToLower = "live" Then
                        boolShowBidAsk = True
                        colBid = 9
                        colAsk = 11
                        colLast = 13
                    ElseIf s(2).ToLower = "delayed" Then
                        boolShowBidAsk = True
                        colBid = 2
                        colAsk = 4
                        colLast = 6
                    Else
                        '
                        '   dont show bid and ask
                        boolShowBidAsk = False
                    End If
                Case "popupmessage"
                    ' Shown as a modal box through forceMsgBox, which minimizes the other windows
                    ' first.
                    forceMsgBox(s(2))
                Case "msgbox"
                    ' The prefix is compared without regard to letter case. An insufficient-cash
                    ' message also opens the help page in the trader browser tab before the modal
                    ' box. Any other message goes to the red status label.
                    If s(2).ToLower.StartsWith(cTextInsufficientCash.ToLower) Then

                        frmClient.browserTrader.Navigate(browserTranslate(strGARRERIAPath + "public/modules/ftsrt/textbook/insuffcash.htm"))
                        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
                        myMsgBoxNew(s(2) + Environment.NewLine + "Please see the help screen on the right to see how to resolve this", cTextInsufficientCash)
                    Else
                        traderMsgBox(s(2), Color.Red)
                    End If
                Case "publicmessage"
                    traderMsgBox(s(2), Color.Blue)
                Case "browsertop"
                    ' An empty page name is ignored, and boolSuppress keeps the top browser
                    ' closed.
                    If Not s(2) = "" Then
                        If Not boolSuppress Then
                            frmClient.browserTop.Navigate(s(2))
                            frmClient.displayTopBrowser()
                        End If
                    End If
                Case "announcepage"
                    strAnnouncePage = s(2)
                Case "tradeconfirm"
                    '   1/23/2010. Handled when the input data may be multiarrayed
                    tradeConfirmMessage(s)
                    '
                    '   The server tells me, following a trade, whether or not to clear 
                    '   the trade window variables
                    boolDontResetTradeWindow = False
                Case "tradesleft"
                    ' Stores the trades-left count sent by the server.
                    tradesLeft = myToInteger(s(2))
                Case "disconnect"
                    ' A disconnect from the server closes the socket and shows the not-connected
                    ' text.
                    cClientSocket.disConnectFromServer()
                    frmClient.lblConnected.Text = cLangNotConn
                Case "tradehistory"
                    traderMsgBox("History received, processing...", Color.Blue)
                    ' Uncompressed form of compressed_tradehistory, shown the same way.
                    frmTraderHistory.setHistory(s(2))
                    If Not frmTraderHistory.Visible Then
                        frmTraderHistory.Show(frmClient)
                    ElseIf frmTraderHistory.WindowState = FormWindowState.Minimized Then
                        frmTraderHistory.WindowState = FormWindowState.Normal
                    End If
                    frmTraderHistory.Activate()
                    traderMsgBox("History received, processing complete", Color.Blue)

                Case "studenthistory"
                    ' Uncompressed form of compressed_studenthistory: field 2 is the student and
                    ' field 3 the history, and the per-student window cache is shared with the
                    ' compressed path.
                    traderMsgBox("History received, processing...", Color.Blue)
                    If studentHistory Is Nothing Then studentHistory = New clsGARRERIAHashList
                    s(2) = s(2).ToLower
                    If studentHistory(s(2).ToLower) = False Then
                        d = New frmTraderHistory
                        studentHistory.add(s(2).ToLower, d)
                    Else
                        d = CType(studentHistory.item(s(2).ToLower), frmTraderHistory)
                    End If

                    d.Text = "History of : " & s(2)
                    d.RefreshHistoryToolStripMenuItem.Visible = False
                    If Not d.Visible Then
                        d.Show(frmClient)
                    ElseIf d.WindowState = FormWindowState.Minimized Then
                        d.WindowState = FormWindowState.Normal
                    End If
                    d.setHistory(s(3))
                    d.Activate()
                    traderMsgBox("History received, processing complete", Color.Blue)

                Case "mvhistory"
                    ' The moderator history window receives market-value history, trade activity
                    ' and student accounts, each from field 2.
                    frmModeratorHistory.setMVHistory(s(2))
                Case "tradeactivity"
                    traderMsgBox("Trade activity data received, processing...", Color.Blue)
                    frmModeratorHistory.setTradeActivity(s(2))
                Case "pricehistory"
                    priceHistoryData = New clsBaseHistory
                    priceHistoryData.setHistory(s(2))
                Case "studentaccounts"
                    frmModeratorHistory.setStudentAccounts(s(2))
                Case "sndsectpar"
                    ' The three parameter messages differ in the two flags passed to setHistory
                    ' and in the title shown. Only sndpar and sndmodpar stamp the last-retrieved
                    ' time.
                    frmSupportParam.setHistory(s(2), False, False)
                    frmClient.showParameterWindow("Student Parameters")
                    traderMsgBox("Student Analytical Support Parameters received", Color.Blue)
                Case "sndpar"
                    frmSupportParam.setHistory(s(2), True, True)
                    frmClient.showParameterWindow("Analytical Support Parameters")
                    traderMsgBox("Analytical Support Parameters received", Color.Blue)
                    frmSupportParam.lblLastRefresh.Text = "Last retrieved at: " + Environment.NewLine + strServerTime
                Case "sndmodpar"
                    frmSupportParam.setHistory(s(2), False, True)
                    frmClient.showParameterWindow("Instructors Support Parameters")
                    traderMsgBox("Instructors Support Parameters received", Color.Blue)
                    frmSupportParam.lblLastRefresh.Text = "Last retrieved at: " + Environment.NewLine + strServerTime
                Case "mktvalues", "mktvaluesNoMod"
                    ' Both performance headers fill the same frmMktValues window, created on first
                    ' use. getPerformanceReport shows that window again instead of asking the
                    ' server once it has data.
                    If frmMktValues Is Nothing Then frmMktValues = New frmPerformance
                    frmMktValues.showPerformanceReport(s(2))
                Case "maxautotrades"
                    ' Example: a value of 0 becomes 1 (the header row) and turns auto trading off,
                    ' so the message reports a maximum of 1. The count of auto trades sent is
                    ' reset whatever value arrives.
                    nMaxAutoTradeRows = myToInteger(s(2))
                    If nMaxAutoTradeRows = 0 Then
                        nMaxAutoTradeRows = 1                               '1 one row for header
                        boolAutotrade = False
                    End If
                    iAutoTradesSent = 0
                    traderMsgBox("The maximum number of auto trade orders per day is set to " + nMaxAutoTradeRows.ToString, Color.Blue)

                Case "maxlimitorders"
                    nMaxLimitOrders = myToInteger(s(2))
                Case "send book"
                    ' The book is shown only when the limit-order window exists, but the retrieved
                    ' message is shown in either case.
                    If fLO IsNot Nothing Then
                        fLO.lblLastRefresh.Text = "Last retrieved at: " + Environment.NewLine + strServerTime
                        fLO.showLimitOrders(s(2))
                    End If
                    traderMsgBox("Limit orders retrieved", Color.Blue)
                Case "limitorderentered"
                    If fLO IsNot Nothing Then
                        With fLO.lblStatus
                            .Text = s(2)
                            ' Each confirmation moves the status colour one step, from LightGreen
                            ' to Navy to Red and back to LightGreen, so two confirmations in a row
                            ' look different.
                            If .BackColor = Color.LightGreen Then
                                .BackColor = Color.Navy
                                .ForeColor = Color.White
                            ElseIf .BackColor = Color.Navy Then
                                .BackColor = Color.Red
                                .ForeColor = Color.White
                            Else
                                .BackColor = Color.LightGreen
                                .ForeColor = Color.Black
                            End If
                            .Refresh()
                        End With
                    End If
                Case "limitordersallowed"
                    ' The menu entry and the button for limit orders are enabled or disabled
                    ' together with the flag.
                    If s(2).ToLower = "no" Then
                        boolLimitOrders = False
                        frmClient.LimitOrdersToolStripMenuItem.Enabled = False
                        frmClient.btnLimitOrders.Enabled = False
                    Else
                        boolLimitOrders = True
                        frmClient.LimitOrdersToolStripMenuItem.Enabled = True
                        frmClient.btnLimitOrders.Enabled = True
                    End If

                Case "get_po"
                    ' Stamps the refresh time and lists the parked orders in fPO.
                    fPO.lblLastRefresh.Text = "Last retrieved at: " + Environment.NewLine + strServerTime
                    traderMsgBox("Parked orders received", Color.Blue)
                    fPO.showParkedOrders(s(2))
                Case "ping"
                    ' Ping replies go to frmClient, with separate handlers for the plain ping and
                    ' the trade ping.
                    frmClient.setPingGot(s(2))
                Case "pingTrade"
                    frmClient.setPingTradeGot(s(2))
                Case "delThist"
                    frmTraderHistory.deleteHistory()
                Case "delTparm"
                    frmSupportParam.deleteParam()
            End Select
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Hides last-trade prices when the case sets hidelast. For example, it returns "N/A" instead
    ''' of "12.5" while boolHideLast is True.
    ''' </summary>
    Public Function showLast(ByVal strLast As String) As String
        If boolHideLast Then
            Return "N/A"
        Else
            Return strLast
        End If
    End Function
    ''' <summary>
    ''' Asks for the report only while there is no report window or it has no data yet. The reply is
    ''' handled by the mktvalues case. Otherwise the cached window is shown and restored if
    ''' minimized.
    ''' </summary>
    Public Sub getPerformanceReport()
        If Not cClientSocket.getConnectedState() Then
            traderMsgBox("You have to login to get performance reports", Color.Red)
            Exit Sub
        End If
        ' The header and the body are both the request name, and mktvaluesNoMod is sent when
        ' moderators are to be left out.
        Dim s As String = "mktvalues"
        If Not boolIncludeModerators Then
            s = "mktvaluesNoMod"
        End If
        If frmMktValues Is Nothing OrElse Not frmMktValues.haveData Then
            sendMessageToServer(s, s)
        Else
            frmMktValues.Show()
            If frmMktValues.WindowState = FormWindowState.Minimized Then frmMktValues.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Requests new definitions. The reply is handled by the securities case, which only replaces
    ''' mtrxSecurity. An open definitions window is hidden first, so the user does not read stale
    ''' rows while waiting.
    ''' </summary>
    Public Sub getSecDefUpdate()
        If Not cClientSocket.getConnectedState() Then
            traderMsgBox("You have to login to view the security definitions", Color.Red)
            Exit Sub
        End If
        If frmSecurities.Visible Then
            frmSecurities.Hide()
            traderMsgBox("Please re-select 'View Security Definitions' from the Options menu in a few moments after the security definitions have been updated", Color.Blue)
        End If
        sendMessageToServer("securitydef", "securitydef")
    End Sub

    ''' <summary>
    ''' Drains every queued message in one pass, then redraws once if any message set boolRedisplay,
    ''' and shows the confirmation text if strTradeConfirmMessage was filled. The chart is replotted
    ''' after every batch, even one with no position changes.
    ''' </summary>
    Public Sub processQueue()
        Dim strServerMsg As String

        ' Re-entry guard: a call made while a batch is still running returns without touching the
        ' queue.
        If boolProcessing Then Exit Sub

        If cClientSocket.msgCount = 0 Then Exit Sub
        ' The per-batch flags are reset before the loop, so the checks after it reflect only this
        ' batch's messages.
        strTradeConfirmMessage = ""
        boolRedisplay = False
        '
        '   The server tells me, following a trade, whether or not to clear 
        '   the trade window variables
        boolDontResetTradeWindow = True
        ' The loop reads msgCount on every pass, so messages queued while the batch runs are
        ' handled in the same batch.
        Do While cClientSocket.msgCount > 0
            boolProcessing = True
            strServerMsg = cClientSocket.getMessage()
            processServerMessage(strServerMsg)
        Loop
        ' Positions and analytics are redrawn once per batch instead of once per message. Example:
        ' ten marketdata messages in one batch cause a single redraw.
        If boolRedisplay Then
            tickerSelected(True, False)
            ' The position view is redrawn only when the currency list is filled, which
            ' initializeSecurities does.
            If frmClient.cmbPositionCurrency.Items.Count > 0 Then
                Dim cmbItem As comboBoxItems = CType(frmClient.cmbPosition.SelectedItem, comboBoxItems)
                showPosition(frmClient.cmbPositionCurrency.Text, cmbItem.strItem)
            End If
            ' The analytics view is redrawn only when an item other than the first in cmbAnalytics
            ' is selected.
            If (frmClient.cmbAnalytics.SelectedIndex <> 0) Then
                Dim cmbItem As comboBoxItems = CType(frmClient.cmbAnalytics.SelectedItem, comboBoxItems)
                showAnalyticsMain(frmClient.cmbAnalyticCurrency.Text, cmbItem.strItem, cmbItem.itemData)
            End If
        End If
        If strTradeConfirmMessage <> "" Then
            traderMsgBox(strTradeConfirmMessage, clrTradeConfirmColor)
            ' After a trade confirmation the session history columns are resized, and the window
            ' is shown or restored.
            If frmSessionHistory IsNot Nothing Then
                frmClient.autoColwidth(frmSessionHistory.grdPortfolio)
                If Not frmSessionHistory.Visible Then
                    frmSessionHistory.Show(frmClient)
                ElseIf frmSessionHistory.WindowState = FormWindowState.Minimized Then
                    frmSessionHistory.WindowState = FormWindowState.Normal
                End If
            End If
        End If

        rePlotChart(frmClient.pBoxChart)
        ' Cleared last, so the next call can start a new batch.
        boolProcessing = False
    End Sub

    ''' <summary>
    ''' Builds the client's picture of the case from the three matrices. It chooses the displayed
    ''' tickers from the case column of mtrxMktData, keeps the securities whose names match a
    ''' displayed ticker, creates the currency objects and files every other security under its
    ''' currency, then fills the currency, model and chart combo boxes.
    ''' </summary>
    Private Sub initializeSecurities()

        setPieColors()

        If securities Is Nothing Then
            securities = New clsGARRERIAHashList
        Else
            securities.Clear()
        End If

        ' Reset so the currency colours start again from the first pie colour on each login.
        kColor = 0
        ' n and m are upper bounds, so there are rows 0 to n and columns 0 to m. tickerDisplay and
        ' boolYahooDisplay get one entry per market-data row.
        Dim n As Integer = UBound(mtrxMktData, 1)
        Dim m As Integer = UBound(mtrxMktData, 2)
        ReDim tickerDisplay(n)
        ReDim boolYahooDisplay(n)
        caseNameCol = 0
        caseColumn = 1
        '
        '   10/5/12.  Essential to connect a student to a case; must have the case name in second row (row 2)
        '   and must have it in row 1; otherwise the case will be defaulted to the first scenario of the case...bad.
        '   caseNameCol was initialized to 0; I forgot to initiaize caseColumn to 1; to control for this, Portfolio Org
        'is by def case 1; Case name column is essential; start at 15.
        '
        If m > 14 Then
            ' Case columns start at 15. Example: if strCaseName matches row 1 of column 17 (letter
            ' case ignored), caseNameCol is 17 and caseColumn is 3.
            For k As Integer = 15 To m
                If mtrxMktData(1, k).ToLower = strCaseName.ToLower Then
                    caseNameCol = k
                    caseColumn = k - 14
                    Exit For
                End If
            Next
        End If

        ' Rows 0 and 1 never hold tickers, so they are marked hidden.
        tickerDisplay(0) = -1
        tickerDisplay(1) = -1
        boolYahooDisplay(0) = False
        boolYahooDisplay(1) = False
        nTickerDisplayed = 0
        '
        '   10/24/2009. If First case is the global value case, then
        '   the assigned number for that case would require 14 columns
        '   and so the first Yahoo Case would always be left empty.  
        '   I therefore use the columns from the case name on.
        '
        '   1/9/2010 Revised assignment to above so that it begins with column 2 in the event of multiple cases

        '   Yeah, but what we really need in the TickerDisplayArray is the ticker row (MMTickersow) and the yahoo 
        'col, bot ticker display which is a list indexed by yahoo col and pointing to the relevant ticker.
        'So what do we change? TickersDisplay array is multi-purpose.  Used for: tickerDisplay.  Also used for Yahoo
        'Lets define a new array, yahooDisplay, which will only be used for yahoo.
        '

        '   initialize ticker
        '

        '   yahoo must be a Linked list also as we only want to add a new ticker (if more than one) if
        '   the user has requested it.  
        '
        tickData = New clsGARRERIAHashList
        ' "Global Value" is added to tickData first, and each displayed ticker is added after it,
        ' keyed by the ticker name in column 1.
        Dim d As New tickDataSet
        tickData.add("Global Value", d)
        ' With a case column, a ticker row is shown only when its cell is "yes", which gives
        ' position 1, or a positive number, which is used as its position. Example: cells "yes",
        ' "3", "" give positions 1, 3 and -1, and nTickerDisplayed 2.
        If caseNameCol > 0 Then
            For k As Integer = 2 To n
                '
                '   10/11/2012.  I revised the below to fix the issue of scaling.  I tested
                'it in February 2013 with the Butterfly Inc case when used in GARRERIA RT Scl and it works
                '
                tickerDisplay(k) = -1
                If mtrxMktData(k, caseNameCol).ToLower = "yes" Then
                    tickerDisplay(k) = 1
                    boolYahooDisplay(k) = True
                    nTickerDisplayed += 1
                    d = New tickDataSet
                    d.ticker = mtrxMktData(k, 1)
                    d.tickerRow = k
                    tickData.add(mtrxMktData(k, 1), d)

                ElseIf myToInteger(mtrxMktData(k, caseNameCol)) > 0 Then

                    tickerDisplay(k) = myToInteger(mtrxMktData(k, caseNameCol))
                    boolYahooDisplay(k) = True
                    nTickerDisplayed += 1
                    d = New tickDataSet
                    d.ticker = mtrxMktData(k, 1)
                    d.tickerRow = k
                    tickData.add(mtrxMktData(k, 1), d)
                End If
            Next
        Else
            ' Without a case column every ticker row is shown, in row order. Row 2 gets position
            ' 1, row 3 position 2, and so on.
            For k As Integer = 2 To n
                tickerDisplay(k) = k - 1
                boolYahooDisplay(k) = True

                d = New tickDataSet
                d.ticker = mtrxMktData(k, 1)
                d.tickerRow = k
                tickData.add(mtrxMktData(k, 1), d)
            Next

            ' Every row from 2 to n counts as displayed.
            nTickerDisplayed = n - 1
        End If
        '
        '   added this for when only one ticker is being monitored for when I revised
        ' the yahoo quotes to allow both the connected server to be the YAHOO server
        ' as well as a socket to a 3rd party yahoo provider
        '
        fixTickerDisplay(n)

        ' boolSecurityDisplayed gets one entry per definition row, with row 1 marked as displayed
        ' from the start.
        Dim nSecRows As Integer = UBound(mtrxSecurity, 1)
        ReDim boolSecurityDisplayed(nSecRows)
        boolSecurityDisplayed(0) = False
        boolSecurityDisplayed(1) = True
        nSecurityDisplayed = 0
        Dim cSec As Integer
        Dim i As Integer
        Dim secType As Integer
        Dim k_type As Integer

        Dim boolFound As Boolean
        Dim c As clsTraderCurrency
        Dim cmbItem As comboBoxItems
        Dim sec As clsTraderSecurity
        '
        '   we visualize a sceanrio where a subset of tickers and their dependent securities are
        '   selected by the instructor and then by the moderator.  In this case, the Currency
        '   selected must be included, even if no ticker is selected for that security.  Security
        '   definitions come in such that the first security in the definitions is always the base currency
        '   or what we select here to be the seurity.
        '
        For i = 1 To nSecRows

            ' secType and k_type are declared outside the loop, so they carry the last heading
            ' forward to the security rows below it. secType starts at 0, so security rows above
            ' the first heading are skipped.
            boolSecurityDisplayed(i) = False
            ' A heading whose type is not in strSecTypes sets secType to -1, which skips every
            ' security row up to the next known heading.
            If mtrxSecurity(i, 1) <> "" Then
                secType = -1
                For cSec = 1 To nSecTypes
                    If strSecTypes(cSec) = mtrxSecurity(i, 1) Then
                        secType = cSec
                        k_type = i
                        Exit For
                    End If
                Next

            ElseIf mtrxSecurity(i, 2) <> "" Then
                If secType > 0 Then
                    boolFound = False
                    ' With a case column, a security is kept only if a displayed ticker's column 2
                    ' or 3 in mtrxTickers equals its name, letter case ignored. Without one, every
                    ' security under a known heading is kept.
                    If caseNameCol > 0 Then
                        For k As Integer = 2 To n
                            If tickerDisplay(k) > 0 Then
                                If mtrxTickers(k, 2).ToLower = mtrxSecurity(i, 2).ToLower Then
                                    '
                                    '   has been selected for display
                                    boolFound = True
                                    Exit For
                                End If
                                If mtrxTickers(k, 3).ToLower = mtrxSecurity(i, 2).ToLower Then
                                    '
                                    '   has been selected for display
                                    boolFound = True
                                    Exit For
                                End If
                            End If
                        Next k
                    Else
                        boolFound = True
                    End If

                    ' The heading row is marked and counted once, when its first member is kept.
                    ' The member row is counted as well.
                    If boolFound Then
                        If Not boolSecurityDisplayed(k_type) Then
                            boolSecurityDisplayed(k_type) = True
                            nSecurityDisplayed += 1
                        End If
                        boolSecurityDisplayed(i) = True
                        nSecurityDisplayed += 1

                        sec = New clsTraderSecurity

                        sec.secName = mtrxSecurity(i, 2)
                        sec.secType = secType
                        sec.secRow = i

                        ' The security is filled in and setTickers is called before it is added to
                        ' the list, keyed by security name.
                        sec.setTickers()

                        securities.add(sec.secName, sec)
                        ' When no base currency is known yet, the first currency security kept
                        ' becomes the base.
                        If secType = cTypeCurrency And myBaseCurrency = "" Then
                            myBaseCurrency = sec.secName
                        End If

                    End If

                End If

            End If
        Next i

        If currencies Is Nothing Then
            currencies = New clsGARRERIAHashList
        Else
            currencies.Clear()
        End If
        '
        '   clear the displayGrid
        With frmClient
            ' The grids and combo boxes are cleared, and the two currency combos get "Global" as
            ' item 0 again, which is why iBaseCurrency 0 means Global.
            .grdDisplay.Clear()
            .grdSupport.Clear()
            .cmbAnalyticCurrency.Items.Clear()
            .cmbAnalyticCurrency.Items.Add("Global")
            .cmbPositionCurrency.Items.Clear()
            .cmbPositionCurrency.Items.Add("Global")
            .cmbAnalytics.Items.Clear()
            .ParametersToolStripMenuItem.Enabled = True
            .ReportsToolStripMenuItem.Enabled = True
            .QuotesToolStripMenuItem.Enabled = True
            .ChangePasswordToolStripMenuItem.Enabled = True
        End With
        frmClient.cmbDiversModel.Items.Clear()
        frmClient.cmbDivModel.Items.Clear()
        frmClient.cmbFCFModel.Items.Clear()

        ' bmCurrency is the first currency in the list's enumeration order, and it is the fallback
        ' base currency below.
        Dim bmCurrency As String = ""
        ' A currency is its own Currency. Each one gets the next pie colour, reads its benchmark
        ' from column 9 of its definition row, and is added to the currency and model combos.
        For Each sec In securities.values
            If sec.secType = cTypeCurrency Then
                c = New clsTraderCurrency()
                c.secName = sec.secName
                sec.Currency = c.secName
                '
                '   take the first one as the base case
                If bmCurrency = "" Then bmCurrency = sec.secName

                c.stockBenchMark = mtrxSecurity(sec.secRow, 9)
                '
                '   10/20/2011.  I need this to be initialized 'in this module' and can't depend on module = client's to initialize it
                sec.secColor = getCurrencyColor()

                currencies.add(c.secName, c)

                frmClient.cmbAnalyticCurrency.Items.Add(c.secName)
                frmClient.cmbPositionCurrency.Items.Add(c.secName)
                frmClient.cmbDiversModel.Items.Add(c.secName)
                frmClient.cmbDivModel.Items.Add(c.secName)
                frmClient.cmbFCFModel.Items.Add(c.secName)
            End If
        Next
        ' Each model combo starts on its first currency.
        frmClient.cmbDiversModel.SelectedIndex = 0
        frmClient.cmbDivModel.SelectedIndex = 0
        frmClient.cmbFCFModel.SelectedIndex = 0

        '
        '   get the base currency here based on the base currency returned from the server at log in
        iBaseCurrency = 0
        ' Example: for items "Global", "AAA", "BBB" and base "BBB", the result is 2. A base that
        ' is not in the list leaves 0.
        For cSec = 0 To frmClient.cmbAnalyticCurrency.Items.Count - 1
            If frmClient.cmbAnalyticCurrency.Items(cSec) = myBaseCurrency Then
                iBaseCurrency = cSec
                Exit For
            End If
        Next
        '
        '   If iBaseCurrency = 0, then RMB is not selected to be traded with this case
        '   and I must set myBaseCurrency equal to another currency;  I set it equal to 
        '   bmCurrency which is the first currency read in from the security def arrays.
        '   10/29/2011.
        '
        If iBaseCurrency <= 0 Then
            ' When the base currency was not found, the fallback is bmCurrency, while the index
            ' stays on Global.
            iBaseCurrency = 0
            myBaseCurrency = bmCurrency
        End If
        '
        '   Cycle through each security and add data elements.  Note I start with the SecRow.
        For Each sec In securities.values
            If Not sec.secType = cTypeCurrency Then
                ' The currency comes from column 3 of the security's ticker row. Each security
                ' takes its currency's colour, so all securities in one currency share a colour in
                ' charts.
                Dim secCur As String = mtrxTickers(sec.MMTickerRow, 3)
                c = CType(currencies.item(secCur), clsTraderCurrency)
                sec.Currency = c.secName
                sec.secColor = CType(securities.item(secCur), clsTraderSecurity).secColor
                Select Case sec.secType
                    ' Stocks, indices and ETFs are all filed under cTypeStock, and are told apart
                    ' by the isIndex and isETF flags. Every other type is filed under its own
                    ' type.
                    Case cTypeStock, cTypeIndex, cTypeETF
                        Dim s As clsTraderStock
                        '
                        '   By conventipn, a stock is held in the base currency (home market)
                        s = New clsTraderStock()
                        s.secName = sec.secName
                        If sec.secType = cTypeIndex Then
                            s.isIndex = True
                        Else
                            s.isIndex = False
                        End If
                        If sec.secType = cTypeETF Then
                            s.isETF = True
                        Else
                            s.isETF = False
                        End If

                        c.addSecurity(s.secName, cTypeStock, s)
                    Case cTypeEquityOption
                        Dim s As clsTraderEquityOption
                        s = New clsTraderEquityOption()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeEquityFuture
                        Dim s As clsTraderEquityFuture
                        s = New clsTraderEquityFuture()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeDepositFuture
                        Dim s As clsTraderDepositFuture
                        s = New clsTraderDepositFuture()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeFedFundFuture
                        Dim s As clsTraderFedFundFuture
                        s = New clsTraderFedFundFuture()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeBond
                        Dim s As clsTraderBond
                        s = New clsTraderBond()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeCurrencyFuture
                        Dim s As clsTraderCurrencyFuture
                        s = New clsTraderCurrencyFuture()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeCurrencyOption
                        Dim s As clsTraderCurrencyOption
                        s = New clsTraderCurrencyOption()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeCommodity

                        Dim s As clsTraderCommodity
                        s = New clsTraderCommodity()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeCommodityFuture
                        Dim s As clsTraderCommodityFuture
                        s = New clsTraderCommodityFuture()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                    Case cTypeCommodityOption
                        Dim s As clsTraderCommodityOption
                        s = New clsTraderCommodityOption()
                        s.secName = sec.secName
                        c.addSecurity(s.secName, sec.secType, s)
                End Select
            End If

        Next
        ' With at most two currencies the combos open on the base currency. With more they open on
        ' Global.
        If currencies.Count <= 2 Then
            frmClient.cmbAnalyticCurrency.SelectedIndex = iBaseCurrency
            frmClient.cmbPositionCurrency.SelectedIndex = iBaseCurrency
        Else
            frmClient.cmbAnalyticCurrency.SelectedIndex = 0
            frmClient.cmbPositionCurrency.SelectedIndex = 0
        End If

        ' The chart list starts with "Global Value" (item data 0), followed by each displayed
        ' ticker from row 2 of mtrxTickers. Each item keeps the ticker's row as item data and
        ' columns 3 and 2 as descriptor and label.
        frmClient.cmbSecChart.Items.Clear()
        cmbItem = New comboBoxItems()
        cmbItem.strItem = "Global Value"
        cmbItem.itemData = 0
        cmbItem.strDescriptor = ""
        cmbItem.strLabel = ""
        frmClient.cmbSecChart.Items.Add(cmbItem)

        i = UBound(mtrxTickers, 1)
        For cSec = 2 To i
            cmbItem = New comboBoxItems()
            cmbItem.strItem = mtrxTickers(cSec, 1)
            cmbItem.itemData = cSec
            cmbItem.strDescriptor = mtrxTickers(cSec, 3)
            cmbItem.strLabel = mtrxTickers(cSec, 2)
            ' tickerDisplay is indexed with an mtrxTickers row, which relies on both matrices
            ' having the same row count.
            If tickerDisplay(cSec) > 0 Then
                frmClient.cmbSecChart.Items.Add(cmbItem)
            End If
        Next cSec
        ' The first chart item, "Global Value", is selected.
        If frmClient.cmbSecChart.Items.Count > 0 Then
            frmClient.cmbSecChart.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Makes the positive display positions unique and numbered from 1 to nTickerDisplayed. It runs
    ''' right after the ticker loop in initializeSecurities. A first pass bumps duplicates up by
    ''' one. If a duplicate remains, a position exceeds nTickerDisplayed, or the count of positive
    ''' entries differs from it, every shown row is renumbered in row order.
    ''' </summary>
    Private Sub fixTickerDisplay(ByVal nTickers As Integer)
        Dim k As Integer
        Dim i As Integer
        ' Example: positions 1, 1, 1 become 1, 2, 2 while i is the first row, then 1, 2, 3 while i
        ' is the second row, which passes the check.
        For i = 1 To nTickers
            If tickerDisplay(i) > 0 Then
                For k = 1 To nTickers
                    If i <> k Then
                        If tickerDisplay(k) = tickerDisplay(i) Then
                            tickerDisplay(k) = tickerDisplay(i) + 1
                        End If
                    End If
                Next k
            End If
        Next i
        ' Example: positions 5 and 5 with nTickerDisplayed 2 become 5 and 6. Since 6 is above 2,
        ' the check fails and they are renumbered 1 and 2.
        Dim boolBad As Boolean = False
        Dim nTickers1 As Integer = 0
        For i = 1 To nTickers
            If tickerDisplay(i) > 0 Then
                nTickers1 += 1
                For k = 1 To nTickers
                    If i <> k Then
                        If tickerDisplay(k) = tickerDisplay(i) Then
                            boolBad = True
                            Exit For
                        End If
                    End If
                Next k
                If tickerDisplay(i) > nTickerDisplayed Then boolBad = True
            End If
            If boolBad Then Exit For
        Next i
        ' The count check also catches a positive entry that the position check missed.
        If nTickers1 <> nTickerDisplayed Then boolBad = True
        If boolBad Then
            k = 0
            For i = 1 To nTickers
                If tickerDisplay(i) > 0 Then
                    k += 1
                    tickerDisplay(i) = k
                End If
            Next i
        End If
    End Sub


    ''' <summary>
    ''' Removes a position: a currency clears its own position, and any other security is removed
    ''' from its currency's holdings. Unknown names, and securities whose currency is not in the
    ''' list, are ignored.
    ''' </summary>
    Private Sub deletePortfolio(ByVal strSecName As String)
        Dim sec As clsTraderSecurity
        Dim c As clsTraderCurrency

        If securities(strSecName) = False Then Exit Sub
        sec = CType(securities.item(strSecName), clsTraderSecurity)
        If sec.secType = cTypeCurrency Then
            c = CType(currencies.item(strSecName), clsTraderCurrency)
            c.deletePortfolio()
        ElseIf currencies(sec.Currency) Then
            c = CType(currencies.item(sec.Currency), clsTraderCurrency)
            c.deletePortfolio(sec)
        End If
    End Sub

    ''' <summary>
    ''' Routes a position string to the clsTraderCurrency setter that matches the security's type.
    ''' Names are trimmed first, and unknown names are ignored. Each branch checks that the owning
    ''' currency exists, so a security filed under a missing currency changes nothing.
    ''' </summary>
    Private Sub setPortfolio(ByVal strSecName As String, ByVal strPortString As String)
        Dim sec As clsTraderSecurity
        Dim c As clsTraderCurrency

        strSecName = strSecName.Trim
        If securities(strSecName) = False Then Exit Sub
        sec = CType(securities.item(strSecName), clsTraderSecurity)
        Select Case sec.secType
            Case cTypeCurrency
                If currencies(strSecName) Then
                    c = CType(currencies.item(strSecName), clsTraderCurrency)
                    c.setPortfolio(strPortString)
                End If
            ' Stocks, indices and ETFs share setStockPortfolio, matching how initializeSecurities
            ' filed them all under cTypeStock.
            Case cTypeStock, cTypeIndex, cTypeETF
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setStockPortfolio(strSecName, strPortString)
                End If
            Case cTypeEquityOption
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setEqOptPortfolio(strSecName, strPortString)
                End If
            Case cTypeEquityFuture
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setEqFutPortfolio(strSecName, strPortString)
                End If
            Case cTypeDepositFuture
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setDepositFutPortfolio(strSecName, strPortString)
                End If
            Case cTypeFedFundFuture
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setFedFundFutPortfolio(strSecName, strPortString)
                End If
            Case cTypeBond
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setBondPortfolio(strSecName, strPortString)
                End If
            Case cTypeCurrencyFuture
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setCurrencyFuturePortfolio(strSecName, strPortString)
                End If
            Case cTypeCurrencyOption
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setCurrencyOptionPortfolio(strSecName, strPortString)
                End If
            Case cTypeCommodity
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setCommodityPortfolio(strSecName, strPortString)
                End If
            Case cTypeCommodityFuture
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setCommodityFuturePortfolio(strSecName, strPortString)
                End If
            Case cTypeCommodityOption
                If currencies(sec.Currency) Then
                    c = CType(currencies.item(sec.Currency), clsTraderCurrency)
                    c.setCommodityOptionPortfolio(strSecName, strPortString)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' The counter is increased before use, so right after the reset in initializeSecurities the
    ''' first call returns getPieColor(1).
    ''' </summary>
    Private Function getCurrencyColor() As System.Drawing.Color
        kColor += 1
        Return getPieColor(kColor)
    End Function
    ''' <summary>
    ''' Writes a value with four decimals and colours the cell by its sign: Lime above zero, Red
    ''' below. Zero leaves the previous background. Selecting the cell through Row and Col is
    ''' required because CellBackColor applies to the grid's current cell, so the current cell moves
    ''' as a side effect.
    ''' </summary>
    Public Sub setGridTextColor(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal iRow As Integer, ByVal iCol As Integer, ByVal xValue As Single)

        grd.set_TextMatrix(iRow, iCol, FormatNumber(xValue, 4))
        grd.Row = iRow
        grd.Col = iCol
        If xValue > 0 Then
            grd.CellBackColor = Color.Lime

        ElseIf xValue < 0 Then
            grd.CellBackColor = Color.Red
        End If

    End Sub
    ''' <summary>
    ''' Writes xText with four decimals after reading it with myToDouble. The cell is coloured only
    ''' when xNew differs from a non-empty xOld. Example: old "10.5" and new "10.75" give Lime, and
    ''' identical strings leave the colour as it was.
    ''' </summary>
    Public Sub setGridTextColor(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal iRow As Integer, ByVal iCol As Integer, ByVal xText As String, ByVal xNew As String, ByVal xOld As String, ByVal ticker As String)
        '  1/24/2010:  Decimal Symbol Fix
        Dim d As Double = myToDouble(xText)
        xText = FormatNumber(d, 4)
        grd.set_TextMatrix(iRow, iCol, xText)
        If (Not xNew = xOld) And Not xOld = "" Then
            Dim newVal As Single = myToSingle(xNew)
            Dim oldVal As Single = myToSingle(xOld)

            grd.Row = iRow
            grd.Col = iCol
            If newVal > oldVal Then
                grd.CellBackColor = Color.Lime
            ElseIf newVal < oldVal Then
                grd.CellBackColor = Color.Red
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gives Lime for a rise, Red for a fall, and LightYellow when the strings differ but the
    ''' values are equal, as with "10" and "10.0". When the strings are equal or xOld is empty, no
    ''' Return runs, so the function yields the default Color value.
    ''' </summary>
    Public Function getMarketColor(ByVal xNew As String, ByVal xOld As String) As Color

        If (Not xNew = xOld) And Not xOld = "" Then
            Dim newVal As Single = myToSingle(xNew)
            Dim oldVal As Single = myToSingle(xOld)
            If newVal > oldVal Then
                Return Color.Lime
            ElseIf newVal < oldVal Then
                Return Color.Red
            Else
                Return Color.LightYellow
            End If
        End If
    End Function

    ''' <summary>
    ''' Shows the new value with as many decimals as the server text carries, then colours the cell
    ''' by its change from the old text. An empty xNew leaves the cell untouched.
    ''' </summary>
    Public Sub setGridTextColor(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal iRow As Integer, ByVal iCol As Integer, ByVal xNew As String, ByVal xOld As String, ByVal plusMinus As Integer, ByVal ticker As String)

        Dim xText As String
        Dim newVal As Single
        Dim strMark As String
        Dim numDec As Integer


        If xNew = "" Then Exit Sub

        newVal = myToSingle(xNew)
        ' Decimals are counted after the server culture's decimal separator. Example:
        ' "1.234567891" with "." has 9 decimals, which the cap lowers to 6, or to 4 when
        ' caseSUFFIX is exactly "forex" in any letter case.
        strMark = serverCultureInfo.NumberFormat.NumberDecimalSeparator
        If xNew.Contains(strMark) Then numDec = xNew.Substring(xNew.IndexOf(strMark) + 1).Length Else numDec = 0
        If numDec > 6 Then numDec = 6
        If caseSUFFIX.ToLower = "forex" Then
            If numDec > 4 Then numDec = 4
        End If
        'FormatNumber("123456789.0506", 3) --> 123,456,789.051
        xText = FormatNumber(newVal, numDec)
        ' The text is written before the colour check, so the cell shows the new value even when
        ' the old one is missing.
        grd.set_TextMatrix(iRow, iCol, xText)
        If (Not xNew = xOld) And Not xOld = "" Then

            ' Colouring needs both texts to be numeric. A non-numeric old value leaves the
            ' background as it was.
            If IsNumeric(xNew) And IsNumeric(xOld) Then
                grd.Row = iRow
                grd.Col = iCol
                Dim newV As Single = CSng(xNew)
                Dim oldV As Single = CSng(xOld)
                If newV > oldV Then
                    grd.CellBackColor = Color.Lime
                ElseIf newV < oldV Then
                    grd.CellBackColor = Color.Red
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the historical-data tips page in the trader browser tab and selects that tab.
    ''' </summary>
    Public Sub parentHelpBrowser(ByVal strURL As String)
        frmClient.browserTrader.Navigate(strGARRERIAPath + "public/modules/garreriaRT/UserTips/UserTips_HistoricalData.htm")
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
    End Sub
    ''' <summary>
    ''' Shrinks the label font from maxFont by 1% per step until the text, wrapped at the label
    ''' width and centred, fits the label's client height. It then takes a further 1% off as margin.
    ''' Example: text that fits at 20 points ends at 19.8.
    ''' </summary>
    Public Sub setMaxFontSize(ByVal maxFont As Integer, ByVal lbl As Label, ByVal strText As String)
        Dim objGraphics As Graphics
        Dim sizeText As SizeF
        Dim sizeBox As SizeF
        Dim fontX As Font
        Dim objBrush As Object
        Dim objStringFormat As Object
        Dim maximumFontSize As Single


        objGraphics = lbl.CreateGraphics
        '
        '   Using the .GetClicpBounds causes the pictureBox to scroll away and disappear.
        'WHY? 
        maximumFontSize = maxFont
        sizeBox = New SizeF(CSng(lbl.ClientSize.Width), CSng(lbl.ClientSize.Height))
        objBrush = New SolidBrush(lbl.ForeColor)

        objStringFormat = New StringFormat
        objStringFormat.Alignment = StringAlignment.Center
        objStringFormat.linealignment = StringAlignment.Center

        Dim strectF As New RectangleF(0, 0, CSng(lbl.Width), CSng(lbl.Height))

        ' A new font is measured on each pass, with the width limit set so that MeasureString
        ' wraps the text the way the label shows it.
        Do
            fontX = New Font(lbl.Font.FontFamily, maximumFontSize)
            sizeText = objGraphics.MeasureString(strText, fontX, lbl.Width, objStringFormat)
            fontX.Dispose()
            If sizeText.Height > sizeBox.Height Then
                maximumFontSize *= 0.99F
            End If

        Loop Until sizeText.Height <= sizeBox.Height
        maximumFontSize = 0.99F * maximumFontSize
        lbl.Font = New Font(lbl.Font.FontFamily, maximumFontSize)
        CType(objBrush, SolidBrush).Dispose()
        CType(objStringFormat, StringFormat).Dispose()
        objGraphics.Dispose()
    End Sub
    ''' <summary>
    ''' Shows a status line on frmClient in place of the top browser and the logo, and records the
    ''' time in logoTime. If updating the form throws, the text is shown in a modal box instead.
    ''' </summary>
    Public Sub traderMsgBox(ByVal strText As String, ByVal backColor As Color)
        lastMessage = strText
        Try
            frmClient.lblMsg.Text = strText
            If frmClient.browserTop.Visible Then frmClient.browserTop.Visible = False
            If frmClient.lblLogo.Visible Then frmClient.lblLogo.Visible = False
            frmClient.lblMsg.BackColor = backColor
            If Not frmClient.lblMsg.Visible Then frmClient.lblMsg.Visible = True
            frmClient.btnLogoClose.Visible = True
            frmClient.logoTime = Now
            frmClient.lblMsg.Refresh()
        Catch ex As Exception
            forceMsgBox(strText)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the timer, drops the Excel reference and closes the socket before End, which stops the
    ''' process at once without running form closing events.
    ''' </summary>
    Public Sub quitProgram()
        frmClient.Timer1.Enabled = False
        myExcel = Nothing
        cClientSocket.disConnectFromServer()
        End
    End Sub
    ''' <summary>
    ''' Prompts for search text, with the previous text filled in, and selects the first row that
    ''' contains it, letter case ignored. It returns the text so the caller can offer it next time,
    ''' or an empty string when the user cancels.
    ''' </summary>
    Public Function grdFind(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal colStart As Integer, ByVal colEnd As Integer, ByVal strOld As String) As String
        Dim i As Integer
        Dim k As Integer
        Dim strFound As String

        strFound = InputBox("Enter item you want to find ", "Find Security", strOld)

        ' Out-of-range columns are clamped. Example: on a five-column grid, start -3 becomes 0 and
        ' end 9999 becomes 4.
        If colStart < 0 Then colStart = 0
        If colStart > grd.Cols - 1 Then colStart = grd.Cols - 1
        If colEnd < 0 Then colEnd = 0
        If colEnd > grd.Cols - 1 Then colEnd = grd.Cols - 1

        If strFound = "" Then Return ""
        ' The search starts below the fixed rows, so header text never matches.
        For i = grd.FixedRows To grd.Rows - 1
            For k = colStart To colEnd
                If grd.get_TextMatrix(i, k).ToLower.Contains(strFound.ToLower) Then
                    ' The matching row is scrolled to the top and selected across all columns.
                    grd.TopRow = i
                    grd.Row = i
                    grd.RowSel = i
                    grd.Col = 0
                    grd.ColSel = grd.Cols - 1
                    Return strFound
                End If
            Next k
        Next i
        ' When nothing matches, the text is still returned, so the prompt can offer it again.
        traderMsgBox("No matching entry found", Color.Red)
        Return strFound

    End Function
    ''' <summary>
    ''' Selects every matching row of a DataGridView. Row headers must match the text exactly, while
    ''' cells in columns cStart to cEnd only need to contain it, letter case ignored in both.
    ''' </summary>
    Public Sub grdFind(ByVal grd As DataGridView, ByVal boolRowHeader As Boolean, ByVal cStart As Integer, ByVal cEnd As Integer)
        Dim strFound As String
        Dim r As DataGridViewRow
        Dim i As Integer
        strFound = InputBox("Enter item you want to find ", "Find Item", "")
        If strFound = "" Then Exit Sub
        strFound = strFound.ToLower
        grd.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grd.ClearSelection()
        ' The header pass runs before the column check, so a negative column still allows header
        ' matches.
        If boolRowHeader Then
            For Each r In grd.Rows
                If r.HeaderCell.Value.ToString.ToLower = strFound Then r.Selected = True
            Next
        End If
        ' A negative start or end column stops the search after the header pass. A column past the
        ' end is clamped to the last one.
        If cStart < 0 Or cEnd < 0 Then Exit Sub
        If cStart > grd.ColumnCount - 1 Then cStart = grd.ColumnCount - 1
        If cEnd > grd.ColumnCount - 1 Then cEnd = grd.ColumnCount - 1

        For Each r In grd.Rows
            For i = cStart To cEnd
                If r.Cells(i).Value IsNot Nothing AndAlso r.Cells(i).Value.ToString.ToLower.Contains(strFound.ToLower) = True Then
                    r.Selected = True
                End If
            Next
        Next
        ' The view scrolls to the first selected row, or reports that nothing matched.
        If grd.SelectedRows.Count = 0 Then
            traderMsgBox("No matching entry found", Color.Red)
        Else
            grd.FirstDisplayedScrollingRowIndex = grd.SelectedRows(0).Index
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the server time is later than the date in column iCol of the security's
    ''' definition row. Note that matDate holds the parsed server time and nowDate the parsed
    ''' maturity. Example: equal dates compare as 0 and give False. An unknown security also gives
    ''' False.
    ''' </summary>
    Public Function checkExpiration(ByVal strSecName As String, ByVal iCol As Integer) As Boolean
        Dim strMaturityDate As String
        Dim sec As clsTraderSecurity
        Dim matDate As Date
        Dim nowDate As Date


        If securities(strSecName) = False Then Return False
        sec = CType(securities.item(strSecName), clsTraderSecurity)
        strMaturityDate = myToString(mtrxSecurity(sec.secRow, iCol))
        ' Both texts are parsed with serverCultureInfo, so they must follow the server's date
        ' format.
        matDate = myCDate(strServerTime, serverCultureInfo)
        nowDate = myCDate(strMaturityDate, serverCultureInfo)
        If Date.Compare(matDate, nowDate) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Clearing the base currency lets initializeSecurities take the first currency security as the
    ''' base unless a basecurr message sets it first.
    ''' </summary>
    Public Sub initializeAll()
        myBaseCurrency = ""
    End Sub
    ''' <summary>
    ''' Minimizes every open window except frmclient (matched by Name) that is not already
    ''' minimized, shows a modal box with the given buttons, then restores each window to the state
    ''' recorded in the dictionary. It returns the button the user chose.
    ''' </summary>
    Public Function forceMsgBoxResult(ByVal strText As String, ByVal msStyle As MsgBoxStyle) As MsgBoxResult
        Dim f As Form
        Dim d As New Dictionary(Of Form, FormWindowState)

        ' The dictionary is filled before windows are minimized, and only windows that were not
        ' already minimized are recorded, so restoring does not un-minimize windows the user had
        ' minimized.
        For Each f In My.Application.OpenForms
            If Not (f.WindowState = FormWindowState.Minimized) And Not (f.Name.ToLower = "frmclient") Then
                d.Add(f, f.WindowState)
                f.WindowState = FormWindowState.Minimized
            End If
        Next

        forceMsgBoxResult = MsgBox(strText, msStyle, frmClient.Text)
        If d.Count > 0 Then
            For Each f In d.Keys
                f.WindowState = d.Item(f)
            Next
        End If
    End Function
    ''' <summary>
    ''' Same minimize, show and restore sequence as forceMsgBoxResult, with a single OK information
    ''' box and no result.
    ''' </summary>
    Public Sub forceMsgBox(ByVal strText As String)
        Dim f As Form
        Dim d As New Dictionary(Of Form, FormWindowState)

        For Each f In Application.OpenForms
            If Not (f.WindowState = FormWindowState.Minimized) And Not (f.Name.ToLower = "frmclient") Then
                d.Add(f, f.WindowState)
                f.WindowState = FormWindowState.Minimized
            End If
        Next
        MsgBox(strText, MsgBoxStyle.Information, frmClient.Text)
        If d.Count > 0 Then
            For Each f In d.Keys
                f.WindowState = d.Item(f)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Copies the modLanguage texts onto frmClient's tabs, labels, buttons and menu entries. Both
    ''' copies of each duplicated menu item are set, so the two menus stay in the same language.
    ''' </summary>
    Public Sub setLanguageTitles()
        With frmClient
            .tabLogin.Text = modLanguage.cLangLoginServer
            .tabTrade.Text = modLanguage.cLangTrade
            .tabPortfolio.Text = modLanguage.cLangAssetAlloc
            .Label2.Text = modLanguage.cLangIPserver
            .Label3.Text = modLanguage.cLangPortNum
            .Label1.Text = modLanguage.cLangTradName
            .Label5.Text = modLanguage.cLangPassword
            .cmdLogin.Text = modLanguage.cLangLogin
            .lblSecTraded.Text = modLanguage.cLangSectrade

            .cmdSearchTicker.Text = modLanguage.cLangSearch
            .chkSearchNames.Text = modLanguage.cLangSearchNames
            .cmdSubmitOrder.Text = modLanguage.cLangSubmit
            .Label6.Text = modLanguage.cLangTickDef
            .lblOrderEntry.Text = modLanguage.cLangOrder

            .OptionsToolStripMenuItem.Text = modLanguage.cLangOptions

            .ViewSecurityDefinitionsToolStripMenuItem.Text = modLanguage.cLangSecDef
            .ViewSecurityDefinitionsToolStripMenuItem1.Text = modLanguage.cLangSecDef
            .ViewTickerDefinitionsToolStripMenuItem.Text = modLanguage.cLangTickerDef
            .ViewTickerDefinitionsToolStripMenuItem1.Text = modLanguage.cLangTickerDef
            .ViewSessionHistoryToolStripMenuItem.Text = modLanguage.cLangSessionHis
            .ViewSessionHistoryToolStripMenuItem1.Text = modLanguage.cLangSessionHis
            .GetSecurityDefinitionsUpdateToolStripMenuItem.Text = modLanguage.cLangSecDefUpd
            .GetSecurityDefinitionsUpdateToolStripMenuItem1.Text = modLanguage.cLangSecDefUpd
            .ViewQuoteWindowToolStripMenuItem1.Text = modLanguage.cLangViewQuote
            .DuplicateQuoteWindowToolStripMenuItem1.Text = modLanguage.cLangDupQuote
            .WebQuoteWindowToolStripMenuItem.Text = modLanguage.cLangViewWeb
            .LimitOrdersToolStripMenuItem.Text = modLanguage.cLangLimitnStop
            .TradingHistoryAndReportsToolStripMenuItem.Text = modLanguage.cLangTradHis
            .PerformanceToolStripMenuItem.Text = modLanguage.cLangPeforHis
            .AnnouncementToolStripMenuItem.Text = modLanguage.cLangAnnounce
            .ShowLastTradeMessageToolStripMenuItem.Text = modLanguage.cLangTradesLeft
            .RealTimeTraderHelpToolStripMenuItem.Text = modLanguage.cLangHelp
            .AboutToolStripMenuItem.Text = modLanguage.cLangAbout
        End With
    End Sub
    ''' <summary>
    ''' Applies the modLanguage texts to a limit-order window. It does nothing for Nothing, so it
    ''' can be called before fLO or fPO exists.
    ''' </summary>
    Public Sub setLimitOrderLanguage(ByVal frm As frmLimitOrder)
        If frm Is Nothing Then Exit Sub
        With frm
            .Label1.Text = modLanguage.cLangTicker
            .lblPrice.Text = modLanguage.cLangPrice
            .Label3.Text = modLanguage.cLangQuantity
            .cmdFindTicker.Text = modLanguage.cLangFindMatch
            .cmdListTickers.Text = modLanguage.cLangListAllTickers
            .Label4.Text = modLanguage.cLangLimitStop
            .Label6.Text = modLanguage.cLangSelectorder
            .rdLimit.Text = modLanguage.cLangLimitOrder
            .rdStop.Text = modLanguage.cLangStopOrder
            .rdCashBuy.Text = modLanguage.cLangCashBuy
            .rdCashSell.Text = modLanguage.cLangCashSell
            .rdMarginBuy.Text = modLanguage.cLangMarginBuy
            .rdMarginSell.Text = modLanguage.cLangMarginSell
            .rdShortSell.Text = modLanguage.cLangShortsell
            .rdShortCover.Text = modLanguage.cLangShortCover
            .cmdNewOrder.Text = modLanguage.cLangSubmitNew
            .cmdDeleteExisting.Text = modLanguage.cLangDeleteexist
            .cmdModifyExisting.Text = modLanguage.cLangModifyexist
            .cmdDeleteAll.Text = modLanguage.cLangDeleteall
            .cmdRefresh.Text = modLanguage.cLangRetOrder
        End With
    End Sub
    ''' <summary>
    ''' During login the header is logged as "Sent", to pair with the "Received" entries in
    ''' processServerMessage. boolVerbose is passed through unchanged to the socket.
    ''' </summary>
    Public Sub sendMessageToServer(ByVal strHeader As String, ByVal strMessage As String, Optional ByVal boolVerbose As Boolean = True)
        If Not boolInitialized Then frmConnLog.addConnectionItem("Sent", strHeader)
        cClientSocket.SendMessage(strHeader, strMessage, boolVerbose)
    End Sub

    ''' <summary>
    ''' Applies one font to the client, then to the order windows if they exist, then to the other
    ''' windows inside the Try.
    ''' </summary>
    Public Sub setAllFonts(ByVal fnt As Font)

        frmClient.setFont(fnt)
        If fLO IsNot Nothing Then fLO.setFont(fnt)
        If fPO IsNot Nothing Then fPO.setFont(fnt)
        ' The first exception ends the method, so windows later in this list keep their old font.
        Try
            frmGARRERIAValuation.setFont(fnt)
            frmSupportParam.setFont(fnt)
            frmTraderHistory.setFont(fnt)
            frmSecurities.setFont(fnt)
            frmTickers.setFont(fnt)
            frmDisplay.setFont(fnt)
            frmSessionHistory.setFont(fnt)
            frmAnalytics.setFont(fnt)
            If frmMktValues IsNot Nothing Then frmMktValues.setFont(fnt)
            frmUSHistory.setFont(fnt)
        Catch ex As Exception
            Exit Sub
        End Try


    End Sub

End Module
