Option Strict Off

Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.io
Imports System.Net
Imports System.Net.WebRequestMethods
Imports mshtml

Partial Public Class frmClient
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches between the system (IE) proxy and a WebProxy that has no address and uses default
    ''' credentials; only one of myProxy and myWebProxy is non-Nothing afterwards, and the choice is
    ''' saved at once.
    ''' </summary>
    Private Sub chkIEProxy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIEProxy.CheckedChanged
        If chkIEProxy.CheckState = CheckState.Checked Then
            myProxy = Nothing
            myWebProxy = WebRequest.GetSystemWebProxy()
            mySettings.IEProxy = True
        Else
            myWebProxy = Nothing
            myProxy = New WebProxy
            myProxy.UseDefaultCredentials = True
            mySettings.IEProxy = False
        End If
        mySettings.save()
    End Sub

    ''' <summary>
    ''' Resets the dialog's flag and fields before showing it modally, so an earlier submit cannot
    ''' be replayed; the server gets password and email joined by Chr(28) only if the dialog set
    ''' boolSubmit.
    ''' </summary>
    Private Sub ChangePasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangePasswordToolStripMenuItem.Click
        frmChangePassword.boolSubmit = False
        frmChangePassword.txtPwd1.Text = ""
        frmChangePassword.txtPwd2.Text = ""
        frmChangePassword.ShowDialog(Me)
        If frmChangePassword.boolSubmit = False Then Exit Sub
        sendMessageToServer("changepwd", frmChangePassword.strPassword & Chr(28) & frmChangePassword.strEmail, True)
    End Sub

    ''' <summary>
    ''' Pushes the current checkbox state into the selected tickDataSet and has it draw itself on
    ''' pBoxChart; the CAR and two-sigma handlers both call this, so each toggle redraws the chart.
    ''' </summary>
    Private Sub plotChart()
        If tickData Is Nothing Then Exit Sub
        ' tickData(key) is used here as a presence test, and .Item(key) below fetches the entry;
        ' with no entry for the selected text, nothing is drawn.
        If (Not tickData(cmbSecChart.Text)) Then Exit Sub
        Dim myTick As tickDataSet = tickData.Item(cmbSecChart.Text)
        Dim ticker, currency As String
        With myTick
            ' Columns 2 and 3 of the ticker's row in mtrxTickers give the security ticker and
            ' currency keys used for every later lookup.
            ticker = mtrxTickers(.tickerRow, 2)
            currency = mtrxTickers(.tickerRow, 3)
            ' CAR is allowed only when both the security and its currency are known and the
            ' security is a stock; otherwise the box is unchecked and disabled before its state is
            ' read below.
            If (securities(ticker) And currencies(currency)) Then
                Dim mySec As clsTraderSecurity = securities.Item(ticker)
                If mySec.secType = cTypeStock Then
                    chkPlotCar.Enabled = True
                Else
                    ' If the box was checked, unchecking it here fires chkPlotCar_CheckedChanged,
                    ' which calls plotChart again before this call finishes.
                    chkPlotCar.CheckState = CheckState.Unchecked
                    chkPlotCar.Enabled = False
                End If
            Else
                chkPlotCar.CheckState = CheckState.Unchecked
                chkPlotCar.Enabled = False
            End If
            If chkTwoSigma.CheckState = CheckState.Checked Then
                .boolPlotTwoSigma = True
            Else
                .boolPlotTwoSigma = False
            End If
            If chkPlotCar.CheckState = CheckState.Checked Then
                .boolPlotCAR = True
                ' The CAR inputs come from the currency: beta for this ticker, then
                ' overrideSupport runs before getEquityPremium is read, and the order is kept as
                ' written.
                .beta = currencies.Item(currency).getBeta(ticker)
                currencies.Item(currency).overrideSupport()
                .eqPrem = currencies.Item(currency).getEquityPremium
                Dim benchMark As String

                ' The benchmark is resolved in three hops: the currency's stockBenchMark key, then
                ' that security's MMTicker, then the tickData entry under that MMTicker.
                benchMark = currencies.Item(currency).stockBenchMark
                benchMark = securities.Item(benchMark).MMTicker
                .benchMark = tickData.Item(benchMark)
            Else
                .boolPlotCAR = False
                ' Columns 18 and 17 hold volatility and lambda; ewmaVar is squared from the value
                ' as read (0.25 gives 0.0625), and the floors of 0.2 and 0.1 replace only zero or
                ' negative vol and lambda.
                .vol = myToSingle(mtrxTickers(.tickerRow, 18))
                .ewmaVar = .vol * .vol
                If .vol <= 0 Then .vol = 0.2
                .lambda = myToSingle(mtrxTickers(.tickerRow, 17))
                If .lambda <= 0 Then .lambda = 0.1
            End If
            ' Any exception from plotIt is discarded, so the chart keeps its previous image and
            ' chkDrawDots is left as it was.
            Try
                .plotIt(pBoxChart)
                ' A plot that reports dots turns chkDrawDots on, but a plot without dots never
                ' turns it off here.
                If .dots = True Then chkDrawDots.CheckState = CheckState.Checked
            Catch ex As Exception

            End Try

        End With
    End Sub

    Private Sub chkPlotCar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPlotCar.CheckedChanged
        ' In CAR mode only one line is drawn, so the price, EWMA and band color labels are hidden
        ' and the two-sigma option is disabled.
        If chkPlotCar.CheckState = CheckState.Checked Then
            btnChartLine.Text = "Line Color"
            lblPriceColor.Visible = False
            lblEWMAColor.Visible = False
            lblBUPColor.Visible = False
            lblBDownColor.Visible = False
            chkTwoSigma.Enabled = False
        Else
            btnChartLine.Text = "Price Color"
            lblPriceColor.Visible = True
            lblEWMAColor.Visible = True
            ' The band color labels come back only if two-sigma is also checked, which matches the
            ' rule in chkTwoSigma_CheckedChanged.
            If chkTwoSigma.CheckState = CheckState.Checked Then
                lblBUPColor.Visible = True
                lblBDownColor.Visible = True
            End If
            chkTwoSigma.Enabled = True
        End If
        plotChart()
    End Sub

    Private Sub RunASessionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunASessionToolStripMenuItem.Click
        ' One frmSession instance is created on first use and reused afterwards; Show is called on
        ' every click.
        If fSession Is Nothing Then
            fSession = New frmSession()
        End If
        fSession.Show()
    End Sub

    Private Sub btnParamWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParamWindow.Click

        ' Support parameters are exchanged with the server, so the window is refused while the
        ' socket is disconnected.
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to send/review your analytical support parameters", Drawing.Color.Red)
            Exit Sub
        End If
        showParameterWindow("Analytical Support Parameters")
        ' Clears txtValue.Tag after showParameterWindow has returned.
        frmSupportParam.txtValue.Tag = ""
    End Sub

    ''' <summary>
    ''' Same layout as splitLeftTop_SplitterMoved: the grid fills Panel2 under ToolStrip1 with a
    ''' 2-pixel gap above and below, e.g. a 300-pixel panel with the toolstrip at 0 and 25 high
    ''' gives Top 27 and Height 271.
    ''' </summary>
    Private Sub splitLeft_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitLeft.SplitterMoved
        If splitLeftTop.Panel2.Controls.Contains(grdSupport) Then
            grdSupport.Top = ToolStrip1.Top + ToolStrip1.Height + 2
            grdSupport.Left = 0
            grdSupport.Width = splitLeftTop.Panel2.ClientRectangle.Width
            grdSupport.Height = splitLeftTop.Panel2.ClientRectangle.Height - grdSupport.Top - 2
        End If

    End Sub

    Private Sub splitLeftTop_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitLeftTop.SplitterMoved
        If splitLeftTop.Panel2.Controls.Contains(grdSupport) Then
            grdSupport.Top = ToolStrip1.Top + ToolStrip1.Height + 2
            grdSupport.Left = 0
            grdSupport.Width = splitLeftTop.Panel2.ClientRectangle.Width
            grdSupport.Height = splitLeftTop.Panel2.ClientRectangle.Height - grdSupport.Top - 2
        End If

    End Sub

    ''' <summary>
    ''' Each node's Tag holds its link; a Tag that is not an absolute, well-formed URI (including
    ''' Nothing) leaves the browser where it is.
    ''' </summary>
    Private Sub tvWebSupport_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvWebSupport.AfterSelect
        If tvWebSupport.SelectedNode IsNot Nothing Then
            Dim mnode As TreeNode = tvWebSupport.SelectedNode
            Dim s As String = mnode.Tag
            If Uri.IsWellFormedUriString(s, UriKind.Absolute) Then
                browserSupport.Navigate(s)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the item's state after the click: checked shows the links in dgvSupport above the
    ''' browser, and unchecked shows the tree beside it.
    ''' </summary>
    Private Sub HorizontalSupportLinksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HorizontalSupportLinksToolStripMenuItem.Click
        If HorizontalSupportLinksToolStripMenuItem.CheckState = CheckState.Checked Then
            tvWebSupport.Visible = False
            dgvSupport.Visible = True
            dgvSupport.Dock = DockStyle.Fill
            splitSupport.Orientation = Orientation.Horizontal
        Else
            tvWebSupport.Visible = True
            dgvSupport.Visible = False
            tvWebSupport.Dock = DockStyle.Fill
            splitSupport.Orientation = Orientation.Vertical
        End If
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Shows the most recent server message in frmMessage at the screen's top-left corner, with
        ' a placeholder text when none has arrived yet.
        If lastMessage = "" Then lastMessage = "No message received"
        frmMessage.Left = 0
        frmMessage.Top = 0
        frmMessage.Label1.Text = lastMessage
        frmMessage.Show()
    End Sub

    ''' <summary>
    ''' Adds a script to the page head that replaces window.alert with an empty function, so page
    ''' alerts show nothing; it needs a loaded document that has a head element.
    ''' </summary>
    Private Sub InjectAlertBlocker()
        Dim head As HtmlElement = browserSupport.Document.GetElementsByTagName("head")(0)
        Dim nscript As HtmlElement = browserSupport.Document.CreateElement("script")
        Dim script As IHTMLScriptElement = DirectCast(nscript.DomElement, IHTMLScriptElement)
        Dim alertBlocker As String = "window.alert = function () { }"
        script.text = alertBlocker
        head.AppendChild(nscript)
    End Sub

    Private Sub browserSupport_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles browserSupport.DocumentCompleted
        ' Sends two Escape keystrokes to whichever window has focus each time a document in the
        ' support browser finishes loading.
        SendKeys.Send("{ESC}")
        SendKeys.Send("{ESC}")
    End Sub

    Private Sub browserSupport_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles browserSupport.Navigated

    End Sub

    Private Sub browserSupport_NewWindow1(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles browserSupport.NewWindow
        ' Pop-up windows from the support browser are cancelled unless Allow Popups is checked.
        If AllowPopupsToolStripMenuItem.CheckState = CheckState.Unchecked Then e.Cancel = True
    End Sub

    Private Sub btnPopupSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPopupSupport.Click
        ' Opens the support browser's current address in a separate Internet Explorer process.
        Process.Start("IExplore.exe", browserSupport.Url.ToString)
    End Sub

    Private Sub TreasuryCalculatorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreasuryCalculatorToolStripMenuItem.Click
        ' The calculator is shown once, owned by this form; a later click only restores it from
        ' minimized and does not bring a normal window to the front.
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to use this tutor", Drawing.Color.Red)
            Exit Sub
        End If
        If frmTCalc.Visible Then
            If frmTCalc.WindowState = FormWindowState.Minimized Then
                frmTCalc.WindowState = FormWindowState.Normal
            End If
        Else
            frmTCalc.Show(Me)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the calculators, the history window opens without a login check, and it is restored
    ''' if it was minimized.
    ''' </summary>
    Private Sub HistoricalInterestRatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HistoricalInterestRatesToolStripMenuItem.Click
        frmUSHistory.Show()
        If frmUSHistory.WindowState = FormWindowState.Minimized Then frmUSHistory.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Each tutor entry passes the text of its own combo box as the second argument.
    ''' They run when the list closes: Mono raises no Click for a menu combo box.
    ''' </summary>
    Private Sub cmbFCFModel_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFCFModel.DropDownClosed
        showTutors("FCFEModel", cmbFCFModel.Text, "")
    End Sub

    Private Sub cmbDivModel_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDivModel.DropDownClosed
        showTutors("DivModel", cmbDivModel.Text, "")
    End Sub

    Private Sub cmbDiversModel_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDiversModel.DropDownClosed
        showTutors("CAPMTutor", cmbDiversModel.Text, "")
    End Sub

    Private Sub FuturesCalculatorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FuturesCalculatorToolStripMenuItem.Click
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to use this tutor", Drawing.Color.Red)
            Exit Sub
        End If
        If frmFutCalc.Visible Then
            If frmFutCalc.WindowState = FormWindowState.Minimized Then
                frmFutCalc.WindowState = FormWindowState.Normal
            End If
        Else
            frmFutCalc.Show(Me)
        End If

    End Sub

    Private Sub SuppressLogoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SuppressLogoToolStripMenuItem.Click
        ' This handler only ever sets suppression on, so the menu check cannot be cleared from
        ' here.
        boolSuppress = True
        SuppressLogoToolStripMenuItem.Checked = True
    End Sub

    Private Sub ShowConnectionLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowConnectionLogToolStripMenuItem.Click
        ' The connection log opens only when the typed text equals the fixed string; Cancel
        ' returns an empty string and, like any other mismatch, does nothing.
        Dim strPwd As String = InputBox("Please enter the GARRERIA tech support pasword", "Password required")
        If strPwd = "<TECH_SUPPORT_PASSWORD>" Then
            frmConnLog.dgQuotes.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            frmConnLog.Show()
        End If
    End Sub

    Private Sub chkTwoSigma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTwoSigma.CheckedChanged
        ' The upper and lower band color labels follow this box; the chart is then redrawn with
        ' the new band setting.
        If chkTwoSigma.CheckState = CheckState.Unchecked Then
            lblBUPColor.Visible = False
            lblBDownColor.Visible = False
        Else
            lblBUPColor.Visible = True
            lblBDownColor.Visible = True
        End If
        plotChart()
    End Sub

    Private Sub LimitAndStopOrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimitAndStopOrdersToolStripMenuItem.Click
        showLimitOrders()
    End Sub

    Private Sub ParkedOrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParkedOrdersToolStripMenuItem.Click
        showParkedOrders()
    End Sub

    Private Sub ChangeFontSizeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChangeFontSizeToolStripMenuItem.Click
        ' Font changes require a login; other open forms are minimized while the font dialog is up
        ' and restored afterwards.
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("Please login first", Drawing.Color.Red)
            Exit Sub
        End If

        Dim fd As New FontDialog
        With fd
            .ShowColor = False
            .ShowEffects = False
            .ShowApply = False
            ' Limits the dialog to sizes 8 through 26.
            .MaxSize = 26
            .MinSize = 8
        End With
        ' Remembers each other open form's WindowState, matched by Name, so it can be restored
        ' after the dialog whether the user confirms or cancels.
        Dim ols As New Dictionary(Of Form, Int32)
        Dim frm As Form
        For Each frm In Application.OpenForms
            If frm.Name <> Me.Name Then
                ols.Add(frm, frm.WindowState)
                frm.WindowState = FormWindowState.Minimized
            End If
        Next
        ' frmDisplay is minimized as well; it is restored by the loop below only if it was among
        ' the open forms recorded above.
        frmDisplay.WindowState = FormWindowState.Minimized
        ' The dialog starts from the display grid's font with bold and italic removed.
        fd.Font = New Font(grdDisplay.Font, FontStyle.Regular)
        If fd.ShowDialog = DialogResult.OK Then
            Call setAllFonts(fd.Font)
            defFont = fd.Font
            mySettings.defFont = defFont
            mySettings.save()
        End If
        ' Columns are re-fitted even on Cancel, before the saved window states are put back.
        Call resizeCols()
        For Each frm In ols.Keys
            frm.WindowState = ols.Item(frm)
        Next
    End Sub

    ''' <summary>
    ''' The other two grids get the font that grdDisplay reports after the assignment, not the
    ''' argument itself, so all three grids end up with the same font.
    ''' </summary>
    Public Overloads Sub setFont(ByVal fnt As System.Drawing.Font)
        grdDisplay.Font = fnt
        fnt = grdDisplay.Font
        grdTrade.Font = fnt
        grdSupport.Font = fnt
        Call resizeCols()
    End Sub

    Private Sub resizeCols()
        autoColwidth(grdDisplay)
        autoColwidth(grdTrade)
        autoColwidth(grdSupport)
    End Sub

    Private Sub ResizeColumnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResizeColumnsToolStripMenuItem.Click
        Call resizeCols()
    End Sub

    Private Sub TradersOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TradersOnlyToolStripMenuItem.Click
        ' haveData is cleared only when the mode really changes from everyone to traders only;
        ' choosing the same mode again leaves it set before the report is requested.
        If boolIncludeModerators And frmMktValues IsNot Nothing Then frmMktValues.haveData = False
        boolIncludeModerators = False
        getPerformanceReport()
    End Sub

    Private Sub EveryoneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EveryoneToolStripMenuItem.Click
        ' Same rule as the traders-only handler, for the switch from traders only to everyone.
        If Not boolIncludeModerators And frmMktValues IsNot Nothing Then frmMktValues.haveData = False
        boolIncludeModerators = True
        getPerformanceReport()
    End Sub

    Private Sub ViewPricesAndQuantities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewPricesAndQuantities.Click
        updateMarketDisplayGrid()
    End Sub

    Private Sub btnVTConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVTConnect.Click
        ' Sends stock prices to Valuation Tutor through the clipboard, so the clipboard is emptied
        ' first and is left empty when no stock is found.
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to and launch Valuation Tutor before you can connect to it", Drawing.Color.Red)
            Exit Sub
        End If
        Clipboard.Clear()
        Dim price As Single
        Dim qty As Single
        Dim mStr As String = ""
        ' Each stock adds MMTicker=price=qty with 4 and 2 decimals and a Chr(31) after it, e.g.
        ' price 12.5 and quantity 100 give "ABC=12.5000=100.00" for ticker ABC; securities of
        ' other types are skipped.
        For Each mySec As clsTraderSecurity In securities.values
            With mySec
                If .secType = cTypeStock Then
                    price = currencies.Item(.Currency).getSecurityPrice(cTypeStock, .secName, 13)
                    qty = currencies.Item(.Currency).getQty(.secName)
                    mStr &= .MMTicker & "=" & FormatNumber(price, 4) & "=" & FormatNumber(qty, 2) & Chr(31)
                End If
            End With
        Next
        If mStr <> "" Then
            Clipboard.Clear()
            ' The payload starts with two header fields, rtvtdata and tickerlist, each followed by
            ' Chr(28), and then the ticker list.
            Clipboard.SetText("rtvtdata" & Chr(28) & "tickerlist" & Chr(28) & mStr)
        End If
    End Sub

    Private Sub tabModules_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabModules.Resize
        ' Stretches the module tree to the bottom of the tab, leaving a 3-pixel margin, whenever
        ' the tab is resized.
        tvModules.Height = tabModules.ClientRectangle.Height - tvModules.Top - 3
    End Sub

    Private Sub btnLaunchVT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLaunchVT.Click
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to run Valuation Tutor", Drawing.Color.Red)
            Exit Sub
        End If
        ' The status label, re-download checkbox, file name label, stop button and progress bar
        ' are handed over before the download starts, so it can report progress through them.
        setControls(lblStatusVT, chkDownloadAgainVT, lblFileNameVT, btnStop, ProgressVT)
        Dim fName As String = ""
        ' The application name is put together from a repeated character and a fixed suffix, and
        ' is passed as the first argument with vtAppName and the moderator flag.
        Dim nameVT As String = StrDup(3, "q") & "TdMp"
        runApplicationWebClient(nameVT, vtAppName, boolModerator, False, fName)

    End Sub
End Class
