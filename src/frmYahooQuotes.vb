Imports mshtml.HTMLDocument
Imports System.Text

Public Class frmYahooQuotes

    ''' <summary>
    ''' Set by createMontage. While true, every completed page load turns the lock off again.
    ''' </summary>
    Public boolWebMontage As Boolean
    ''' <summary>
    ''' Getter reads the lock button's checked state. Setter also updates the button label and
    ''' back/forward buttons. Setting Checked from code does not raise btnLock.Click, so the setter
    ''' repeats those UI updates itself.
    ''' </summary>
    Public Property lockBrowser() As Boolean
        Get
            Return btnLock.Checked
        End Get
        Set(ByVal value As Boolean)
            btnLock.Checked = value     'if value = true then it locks
            If btnLock.Checked Then
                btnLock.Text = "Trade"
                btnLeft.Enabled = False
                btnRight.Enabled = False
            Else
                btnLock.Text = "Browse"
                btnLeft.Enabled = True
                btnRight.Enabled = True
            End If

        End Set
    End Property

    ''' <summary>
    ''' Public entry point for loading a page from outside this form. Like every navigation here, it
    ''' is cancelled in browserYahoo_Navigating while the lock is on.
    ''' </summary>
    Public Sub navigateTo(ByVal strURL As String)
        browserYahoo.Navigate(strURL)

    End Sub
    ''' <summary>
    ''' Cancelling the close and hiding the form keeps this instance alive. The loaded page, lock
    ''' state and montage flag are still there when it is shown again.
    ''' </summary>
    Private Sub frmYahooQuotes_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()               'we never want to get rid of this window, since a lot of info is there and is expensive to setup
            e.Cancel = True
        End If
    End Sub

    Private Sub frmYahooQuotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first page loads when the form loads. If the lock is already on by then,
        ' browserYahoo_Navigating cancels this load.
        browserYahoo.Navigate("http://finance.yahoo.com")

    End Sub

    ''' <summary>
    ''' The browser is not docked, so it is positioned by hand below the tool strip. With the
    ''' designer's 731x692 client area and 25-pixel strip it gets Top 35, Width 721 and Height 642.
    ''' </summary>
    Private Sub frmYahooQuotes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        browserYahoo.Top = ToolStrip1.Top + ToolStrip1.Height + 10
        browserYahoo.Left = 0
        browserYahoo.Width = Me.ClientSize.Width - 10
        browserYahoo.Height = Me.ClientSize.Height - 50

    End Sub

    ''' <summary>
    ''' Attached to every link on each loaded page by browserYahoo_DocumentCompleted. It relies on
    ''' the clicked link being the document's ActiveElement. Because it runs on click and not on
    ''' navigation, it still fires when the lock cancels the navigation.
    ''' </summary>
    Private Sub browserQuotesOnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim element As HtmlElement
        Dim strHref As String
        Dim lTarget As Integer
        Dim strTarget As String
        ' Clicks that arrive while a page is still loading are ignored.
        If browserYahoo.ReadyState <> WebBrowserReadyState.Complete Then Exit Sub
        element = browserYahoo.Document.ActiveElement
        strHref = element.GetAttribute("href")
        If InStr(strHref, "http://finance.yahoo.com/q") > 0 Then           'means we clicked on a ticker, could be options, key statistics, etc. not important
            'http://finance.yahoo.com/q?s=A%5eB%5ec    the format of our target

            lTarget = strHref.LastIndexOf("q?s=")                ' we look for the LAST occurence, in case there is either 302(and 303/etc. if moved) we do not want that
            If lTarget <= 0 Then Exit Sub
            If strHref.Length - (lTarget + 3) <= 0 Then Exit Sub
            strTarget = strHref.Substring(lTarget + 4)
            ' Only the caret escape is decoded; any other percent-escapes stay in the ticker text.
            strTarget = strTarget.Replace("%5E", "^")       'convert to ticker properties (unicode & stuff)
            strTarget = strTarget.Replace("%5e", "^")       'either way replace
            ' The ticker is written into the main form's ticker box before the lookup, and the
            ' lookup reads it back from there.
            frmClient.txtTicker.Text = strTarget
            boolDontResetTradeWindow = False
            ' A ticker that is found switches the main form to the trade tab. An unknown one opens
            ' the clicked page in the support browser tab.
            If searchForTicker(frmClient.txtTicker.Text, True) Then         'we compare case unsensative if we pick up the ticker from the web screen, not a problem there
                frmClient.tabTrader.SelectTab("tabTrade")
            Else
                frmClient.browserSupport.Navigate(strHref)
                frmClient.tabBrowsers.SelectTab("tabSupportBrowser")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each load produces a new document, so the click handler is attached again to all of its
    ''' links.
    ''' </summary>
    Private Sub browserYahoo_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles browserYahoo.DocumentCompleted
        Dim element As HtmlElement
        Dim elements As HtmlElementCollection
        Dim BadEx As Exception
        Try
            If browserYahoo.ReadyState = WebBrowserReadyState.Complete Then
                elements = browserYahoo.Document.Links
                For Each element In elements
                    element.AttachEventHandler("onclick", AddressOf browserQuotesOnClick)
                Next
                ' In montage mode the lock is turned off after each completed load.
                If boolWebMontage Then lockBrowser = False
            End If
        Catch BadEx

        End Try
        ' The two Escape keystrokes go to whichever window has focus. They are sent after every
        ' DocumentCompleted, including when the Try block above threw.
        SendKeys.Send("{ESC}")
        SendKeys.Send("{ESC}")

    End Sub

    Private Sub browserYahoo_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles browserYahoo.Navigating
        ' Every navigation is cancelled while locked. That covers clicked links and also this
        ' form's own Navigate calls from bookmarks, the URL box, file open and navigateTo.
        ' createMontage therefore unlocks before navigating.
        If btnLock.Checked Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Runs after CheckOnClick has already toggled Checked, so the branch reflects the new state.
    ''' </summary>
    Private Sub btnLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLock.Click
        If btnLock.Checked Then
            btnLock.Text = "Trade"
            btnLeft.Enabled = False
            btnRight.Enabled = False
        Else
            btnLock.Text = "Browse"
            btnLeft.Enabled = True
            btnRight.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Back and forward are also disabled while locked; this check repeats that guard.
    ''' </summary>
    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        If Not btnLock.Checked Then browserYahoo.GoBack()

    End Sub

    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        If Not btnLock.Checked Then browserYahoo.GoForward()

    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        browserYahoo.Stop()

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        browserYahoo.Refresh()

    End Sub

    ''' <summary>
    ''' Copies the column 1 text of every row from 3 up to the upper bound whose tickerDisplay value
    ''' is positive. Each entry is followed by a comma. For example, displayed rows holding "AA" and
    ''' "BB" give "AA,BB,".
    ''' </summary>
    Private Sub CopyTickersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyTickersToolStripMenuItem.Click
        ' copies all displayed tickers to the clipboard, this way we can mass build portfolios on yahoo, as well as paste tickers into any other program
        ' UBound(tickers) will give us the latest ticker, just scroll 1 to UBound adding all displayed tickers to the format. This is easy to port to Excel to next components of the available data
        ' if we ever decide export to another client or exchange format
        If mtrxTickers Is Nothing Then
            traderMsgBox("Ticker definitions have not yet been received from the server", Color.Red)
            Exit Sub
        End If
        Dim idx As Integer
        Dim lMaxTicker As Integer = UBound(mtrxTickers)
        ' When there is no ticker row, nothing is copied and the clipboard is left unchanged.
        If lMaxTicker < 2 Then Exit Sub
        Dim strBuffer As StringBuilder = New StringBuilder
        For idx = 2 To lMaxTicker
            If tickerDisplay(idx) > 0 Then
                strBuffer = strBuffer.Append(mtrxTickers(idx, 1))       'do not use yahoo with this one, actually it removes the wrong final character when we display yahoo
                strBuffer = strBuffer.Append(",")                                      'we need to add a comma in the end and use the split command in VB
            End If
        Next idx
        If strBuffer.Length = 0 Then Exit Sub
        Clipboard.Clear()
        Clipboard.SetText(strBuffer.ToString)


    End Sub
    ''' <summary>
    ''' Flips TopMost and the menu check mark together so they always match.
    ''' </summary>
    Private Sub AlwaysOnTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysOnTopToolStripMenuItem.Click
        If Not AlwaysOnTopToolStripMenuItem.Checked Then
            AlwaysOnTopToolStripMenuItem.Checked = True
            Me.TopMost = True
            Exit Sub
        End If
        AlwaysOnTopToolStripMenuItem.Checked = False
        Me.TopMost = False
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Hide()
    End Sub
    'THe following code allows file open to point to a folder in the viewing window. We actually do not need it, but lets have a saple
    Private Sub btnFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileOpen.Click
        ' The chosen file is opened inside the web browser. Like any navigation here, it does not
        ' load while the lock is on.
        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Filter = "xls files (*.xls)|*.xls|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            browserYahoo.Navigate(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter navigates to the text exactly as typed. This path does not check the lock, so
    ''' while locked browserYahoo_Navigating drops the load without a message.
    ''' </summary>
    Private Sub txtYahooURL_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtYahooURL.KeyUp
        Dim strURL As String

        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Return Then
            strURL = txtYahooURL.Text
            browserYahoo.Navigate(strURL)

        End If
    End Sub

    ''' <summary>
    ''' The three bookmark handlers check the lock first and tell the user why nothing happens,
    ''' instead of letting Navigating cancel silently.
    ''' </summary>
    Private Sub YahooFinanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YahooFinanceToolStripMenuItem.Click
        If Not btnLock.Checked Then
            browserYahoo.Navigate("http://finance.yahoo.com")

        Else
            MsgBox("You cannot navigate away when trading tickers (the browser is locked)")
        End If

    End Sub

    Private Sub YahooLoginPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YahooLoginPageToolStripMenuItem.Click
        If Not btnLock.Checked Then
            browserYahoo.Navigate("http://finance.yahoo.com/p?k=pf_1")
        Else
            MsgBox("You cannot navigate away when trading tickers (the browser is locked)")
        End If

    End Sub

    Private Sub YahooPortfolioPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YahooPortfolioPageToolStripMenuItem.Click
        If Not btnLock.Checked Then
            browserYahoo.Navigate("http://edit.finance.yahoo.com/x6?.acctid=&.portkey=pf_1&.done=pf")
        Else
            MsgBox("You cannot navigate away when trading tickers (the browser is locked)")
        End If
    End Sub

    ''' <summary>
    ''' The user tip page is opened on the main form's trader browser tab, at a path under
    ''' strGARRERIAPath.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        frmClient.browserTrader.Navigate(strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_WebQuotes.htm")
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")

    End Sub


    ''' <summary>
    ''' Ticker selection needs a live server connection. The list is refreshed before the selection
    ''' form is shown and put on top.
    ''' </summary>
    Private Sub SelectTickersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectTickersToolStripMenuItem.Click
        If Not cClientSocket.getConnectedState() Then
            traderMsgBox("You have to login to select tickers", Color.Red)
            Exit Sub
        End If
        frmSelectTickers.refreshTickers()
        frmSelectTickers.Show()
        frmSelectTickers.TopMost = True

    End Sub

    Private Sub ShowMontageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMontageToolStripMenuItem.Click
        createMontage()

    End Sub
    ''' <summary>
    ''' Builds a comma-separated list from column 13 of every row from 3 up whose boolYahooDisplay
    ''' flag is set. It then loads the multi-quote page for that list. Rows holding "IBM" and "MSFT"
    ''' give a URL ending "s=IBM,MSFT,".
    ''' </summary>
    Public Sub createMontage()
        If mtrxTickers Is Nothing Then
            traderMsgBox("Ticker definitions have not yet been received from the server", Color.Red)
            Exit Sub
        End If
        Dim idx As Integer
        Dim lMaxTicker As Integer = UBound(mtrxTickers)
        If lMaxTicker < 2 Then Exit Sub
        Dim strBuffer As StringBuilder = New StringBuilder
        For idx = 2 To lMaxTicker
            If boolYahooDisplay(idx) Then
                strBuffer = strBuffer.Append(mtrxTickers(idx, 13))
                strBuffer = strBuffer.Append(",")                                      'we need to add a comma in the end and use the split command in VB
            End If
        Next idx
        ' Must come before navigateTo, or browserYahoo_Navigating would cancel the montage load.
        ' Setting boolWebMontage makes later loads unlock as well.
        lockBrowser = False
        boolWebMontage = True
        navigateTo("http://finance.yahoo.com/q/cq?d=v1&s=" & strBuffer.ToString)
        ' Forces the window on top, visible and restored so the montage can be seen after it is
        ' requested from elsewhere.
        If Not AlwaysOnTopToolStripMenuItem.Checked Then
            AlwaysOnTopToolStripMenuItem.Checked = True
            Me.TopMost = True
        End If
        If Not Me.Visible Then
            Me.Show()
        End If
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Reads TopMost directly. Setting it sets TopMost and the check of the Always Visible menu
    ''' item to the value, keeping the item in step with the window.
    ''' </summary>
    Public Property onTop() As Boolean
        Get
            Return Me.TopMost
        End Get
        Set(ByVal value As Boolean)
            Me.TopMost = value
            AlwaysOnTopToolStripMenuItem.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Same selection as the case ticker copy, using tickerDisplay, but it takes column 13. That is
    ''' the column createMontage puts into the quote URL.
    ''' </summary>
    Private Sub CopyYahooTickersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyYahooTickersToolStripMenuItem.Click
        ' copies all displayed tickers to the clipboard, this way we can mass build portfolios on yahoo, as well as paste tickers into any other program
        ' UBound(tickers) will give us the latest ticker, just scroll 1 to UBound adding all displayed tickers to the format. This is easy to port to Excel to next components of the available data
        ' if we ever decide export to another client or exchange format
        If mtrxTickers Is Nothing Then
            traderMsgBox("Ticker definitions have not yet been received from the server", Color.Red)
            Exit Sub
        End If
        Dim idx As Integer
        Dim lMaxTicker As Integer = UBound(mtrxTickers)
        If lMaxTicker < 2 Then Exit Sub
        Dim strBuffer As StringBuilder = New StringBuilder
        For idx = 2 To lMaxTicker
            If tickerDisplay(idx) > 0 Then
                strBuffer = strBuffer.Append(mtrxTickers(idx, 13))
                strBuffer = strBuffer.Append(",")                                      'we need to add a comma in the end and use the split command in VB
            End If
        Next idx
        If strBuffer.Length = 0 Then Exit Sub
        Clipboard.Clear()
        Clipboard.SetText(strBuffer.ToString)

    End Sub

End Class
