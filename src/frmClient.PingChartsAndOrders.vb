Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.Net
Imports System.Net.Mail
Imports System.text


Partial Public Class frmClient
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a two-stage health check once the time in dtPing has passed. The first stage checks
    ''' that the server echoed the last ping token, and the second that the last dummy trade came
    ''' back. The tokens "anna" and "peter" alternate, so a late reply to an earlier round cannot
    ''' pass for the current one. dtPing is reset before the checks, so every status message shows
    ''' the next check time.
    ''' </summary>
    Private Sub checkPing()
        If Now > dtPing Then
            setPingFreq()
            ' pingGot is filled in by setPingGot when the server's reply arrives. A mismatch means
            ' the last token was never echoed, so the same token is sent again and the trade check
            ' is skipped for this round.
            If pingGot <> pingSent Then
                ' warn the user
                lblLogo.BackColor = Color.Red
                lblLogo.Text = "Ping not received from server, next check at " & dtPing.ToLongTimeString
                System.Media.SystemSounds.Beep.Play()
                System.Media.SystemSounds.Beep.Play()
                System.Media.SystemSounds.Beep.Play()

                modRTClient.sendMessageToServer("ping", pingSent, True)
                Exit Sub
            Else
                ' pingGot equals pingSent here, so the new token is the opposite of the one just
                ' confirmed. For example, "anna" was confirmed, so "peter" is sent next.
                If pingGot = "anna" Then
                    pingSent = "peter"
                Else
                    pingSent = "anna"
                End If

                lblLogo.BackColor = Color.Navy
                lblLogo.Text = "Ping Test OK, next check at " & dtPing.ToLongTimeString
                modRTClient.sendMessageToServer("ping", pingSent, True)
                'now, check that the ping trade is back....

                If pingTradeGot <> pingTradeSent Then
                    lblLogo.BackColor = Color.Red
                    lblLogo.Text = "Server is not processing trades, next check at " & dtPing.ToLongTimeString
                    System.Media.SystemSounds.Beep.Play()
                    System.Media.SystemSounds.Beep.Play()
                    System.Media.SystemSounds.Beep.Play()

                    ' Sends the same trade token again without flipping it, so a late echo still
                    ' satisfies the next check. The fields are ticker, the literal "pingtrade",
                    ' quantity "1" and token, separated by ChrW(28).
                    modRTClient.sendMessageToServer("pingTrade", pingTicker & ChrW(28) & "pingtrade" & ChrW(28) & "1" & ChrW(28) & pingTradeSent, True)

                Else
                    ' The trade echo matched, so the token is flipped in the same way as the ping
                    ' token and a fresh dummy trade is sent.
                    If pingTradeSent = "anna" Then
                        pingTradeSent = "peter"
                    Else
                        pingTradeSent = "anna"
                    End If

                    lblLogo.BackColor = Color.Navy
                    lblLogo.Text = "Trade test OK, next test at " & dtPing.ToLongTimeString
                    modRTClient.sendMessageToServer("pingTrade", pingTicker & ChrW(28) & "pingtrade" & ChrW(28) & "1" & ChrW(28) & pingTradeSent, True)

                    Exit Sub
                End If
            End If

        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Called with the token the server returned for a ping. checkPing compares it with pingSent on
    ''' the next round.
    ''' </summary>
    Public Sub setPingGot(ByVal strPingGot As String)
        pingGot = strPingGot
    End Sub

    ''' <summary>
    ''' Stores the token carried by the returned dummy trade. checkPing compares it with
    ''' pingTradeSent.
    ''' </summary>
    Public Sub setPingTradeGot(ByVal strPingTradeGot As String)
        pingTradeGot = strPingTradeGot
    End Sub

    ''' <summary>
    ''' The menu item's Checked state decides whether the ping test starts or stops. Stopping only
    ''' clears pingStart and changes the label.
    ''' </summary>
    Private Sub StartPingTestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartPingTestToolStripMenuItem.Click

        If Me.StartPingTestToolStripMenuItem.Checked Then
            ' Start the ping test
            pingSent = "anna"
            ' pingGot starts different from pingSent, so the first check fails unless the server
            ' actually replies.
            pingGot = "peter"
            If mtrxTickers Is Nothing Then
                MsgBox("Please login to the server first")
                Exit Sub
            End If
            ' The dummy trade uses the ticker at mtrxTickers(2, 1), so the first dimension must
            ' reach index 2.
            If mtrxTickers.GetUpperBound(0) < 2 Then
                MsgBox("There is no ticker with which to send a dummy trade")
                Exit Sub
            End If
            pingTicker = mtrxTickers(2, 1)
            pingTradeSent = "anna"
            pingTradeGot = "peter"
            ' Sends the first ping and the first dummy trade right away, so that replies can
            ' arrive before the first scheduled check.
            modRTClient.sendMessageToServer("ping", pingSent, True)
            modRTClient.sendMessageToServer("pingTrade", pingTicker & ChrW(28) & "pingtrade" & ChrW(28) & "1" & ChrW(28) & pingTradeSent, True)
            pingStart = True
            ' The first check is scheduled before the label is written, because the label shows
            ' dtPing.
            setPingFreq()
            iDisplay = cDisplayLogo
            browserTop.Visible = False
            lblLogo.Visible = True
            lblLogo.BackColor = Color.Navy
            lblLogo.Text = "Ping test started, next check at " & dtPing.ToLongTimeString
        Else
            pingStart = False
            lblLogo.Text = "Ping test stopped"
        End If
    End Sub

    ''' <summary>
    ''' Works out the next check time from the text of the frequency menu item, for example "30
    ''' Seconds" or "2 Minutes". The number is whatever comes before the first space. Text that
    ''' names neither seconds nor minutes falls back to three minutes.
    ''' </summary>
    Private Sub setPingFreq()
        Dim strFreq As String = SecondsToolStripMenuItem.Text.ToLower
        Dim iLoc As Integer

        If strFreq.Contains(" second") Then
            iLoc = strFreq.IndexOf(" ")
            ' For example, with "30 seconds", IndexOf(" ") is 2, the substring "30" is parsed into
            ' iLoc, and the next check is 30 seconds from now. iLoc is reused to hold the parsed
            ' number.
            If iLoc > 0 Then
                int32.TryParse(strFreq.Substring(0, iLoc), iLoc)
                dtPing = DateAdd(DateInterval.Second, iLoc, Now)
            Else
                dtPing = DateAdd(DateInterval.Second, 60, Now)
            End If
        ElseIf strFreq.Contains(" minute") Then
            iLoc = strFreq.IndexOf(" ")
            If iLoc > 0 Then
                int32.TryParse(strFreq.Substring(0, iLoc), iLoc)
                dtPing = DateAdd(DateInterval.Minute, iLoc, Now)
            Else
                dtPing = DateAdd(DateInterval.Minute, 1, Now)
            End If
        Else
            dtPing = DateAdd(DateInterval.Minute, 3, Now)
        End If
    End Sub

    ''' <summary>
    ''' Sends mMsg as a text by SMTP over SSL. It does nothing unless txtMsgPwd holds the expected
    ''' message password.
    ''' </summary>
    Private Sub sendGARRERIATextMessage(ByVal mMsg As String)

        If txtMsgPwd <> "<message-password>" Then Exit Sub

        ' Send a text message to GARRERIA
        Dim destmail, strFromEmail, strSubject, strSMTPHost
        destmail = "5555550100@sms.example"
        strFromEmail = Trim("helpdesk@mail.example")
        strSubject = Trim("RT Server Problem")
        strSMTPHost = Trim("smtp.gmail.com")


        Try
            ' Subject, sender and host are fixed, and only the body comes from mMsg. On success
            ' the sent text is echoed to the trader's message area.
            Using mymail As New MailMessage(strFromEmail, destmail, strSubject, mMsg)
                Using mySmtp As New SmtpClient(strSMTPHost)


                    Dim SMTPUserInfo As New System.Net.NetworkCredential("helpdesk@mail.example", mySettings.helpdeskMailPassword)
                    mySmtp.UseDefaultCredentials = False
                    mySmtp.Credentials = SMTPUserInfo
                    mySmtp.EnableSsl = True
                    mySmtp.Send(mymail)
                    traderMsgBox("Text to GARRERIA " & mMsg, Color.OrangeRed)
                End Using
            End Using

        Catch oEx As FormatException
            MessageBox.Show(oEx.StackTrace, oEx.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch oEx As SmtpException
            MessageBox.Show(oEx.StackTrace, oEx.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub



    ''' <summary>
    ''' Asks the server to resend the whole portfolio. It needs a live connection and loaded
    ''' currencies, and the user has to confirm.
    ''' </summary>
    Private Sub SynchronizePortfolioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchronizePortfolioToolStripMenuItem.Click

        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to refresh your portfolio", Color.Red)
            Exit Sub
        End If

        ' When currencies has not been filled yet, the handler returns quietly with no message.
        If currencies Is Nothing Then Exit Sub

        If MsgBox("You only need to refresh your portfolio if it has not been automatically updated.  " & _
                  "Click 'Yes' if you want to synchronize all your positions with the server", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            sendMessageToServer("sendportfolio", "sendportfolio", True)
        End If

    End Sub


    ''' <summary>
    ''' When frmSessionHistory is Nothing, this is taken to mean that no trade has been made this
    ''' session. Otherwise a hidden window is shown and a minimized one is restored.
    ''' </summary>
    Private Sub ViewSessionHistoryToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSessionHistoryToolStripMenuItem1.Click
        If frmSessionHistory Is Nothing Then
            traderMsgBox("You have not made any trades during this session", Color.Red)
        Else
            If Not frmSessionHistory.Visible Then
                frmSessionHistory.Show(Me)

            ElseIf frmSessionHistory.WindowState = FormWindowState.Minimized Then
                frmSessionHistory.WindowState = FormWindowState.Normal
            End If

        End If
    End Sub


    ''' <summary>
    ''' Exports the position summary grid to a sheet named "&lt;currency&gt;_&lt;position&gt;".
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click

        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login and create the report to export to Excel", Color.Red)
            Exit Sub
        End If

        ' The joined name is exactly "_" only when both combo boxes are empty. A choice in just
        ' one of them still exports.
        If cmbPositionCurrency.Text & "_" & cmbPosition.Text = "_" Then
            traderMsgBox("Please select a position summary report to export to Excel", Color.Red)
            Exit Sub
        Else
            ExportToExcel(cmbPositionCurrency.Text & "_" & cmbPosition.Text, grdDisplay)
        End If

    End Sub

    ''' <summary>
    ''' Writes grd into a worksheet of the first workbook of a shared Excel instance, kept in
    ''' myExcel. An existing sheet with the same name is overwritten if the user agrees. Otherwise a
    ''' new sheet is added. sheetName is passed through convertSheetName before it is compared, so
    ''' the lookup uses the converted form.
    ''' </summary>
    Private Sub ExportToExcel(ByVal sheetName As String, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        Dim objGARRERIAExcel As New clsGARRERIAExcel
        Dim ws As Excel.Worksheet
        Dim ex As Exception
        Try
            If myExcel Is Nothing Then myExcel = New Excel.ApplicationClass
            ' Put in a workbook if none
            Try
                If myExcel.Workbooks.Count = 0 Then myExcel.Workbooks.Add()
            Catch ex
                myExcel = New Excel.ApplicationClass
                If myExcel.Workbooks.Count = 0 Then myExcel.Workbooks.Add()
            End Try

            sheetName = objGARRERIAExcel.convertSheetName(sheetName)

            ' Only the first workbook is searched and written to, even when Excel has others open.
            For Each ws In myExcel.Workbooks(1).Worksheets
                If ws.Name = sheetName Then
                    ' Choosing No returns before the wait cursor is set, so the cursor needs no
                    ' reset on that path.
                    If MsgBox("The sheet " & sheetName & " already exists; do you want to overwrite the data?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    ' The cursor is reset before the early Exit Sub, because that path skips the
                    ' reset at the end of the method.
                    Me.Cursor = Cursors.WaitCursor
                    objGARRERIAExcel.exportDataGridViewToExcel(myExcel, ws, grd)
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            Next

            ' The sheet is not in there, so add it........
            ws = myExcel.Workbooks(1).Worksheets.Add()
            ws.Name = sheetName
            objGARRERIAExcel.exportDataGridViewToExcel(myExcel, ws, grd)

        Catch ex
            ' COM failures whose message contains this code get advice about Excel being busy with
            ' cell editing or a dialog. All other errors show their plain message.
            If ex.Message.Contains("80010001") Then
                MsgBox("Excel is busy.  Please make sure you are not editing a cell in Excel and that no dialog boxes are open, and try again.  The error message was: " & ex.Message, MsgBoxStyle.Critical)
            Else
                MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
            End If
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Exports the analytics grid, grdSupport, to a sheet named after the analytic currency and the
    ''' analytic.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem1.Click
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login and create the report to export to Excel", Color.Red)
            Exit Sub
        End If

        ' Index 0 of cmbAnalytics counts as no analytic selected.
        If cmbAnalytics.SelectedIndex = 0 Then
            traderMsgBox("Please select the analytics to export to Excel", Color.Red)
            Exit Sub
        Else
            ExportToExcel(cmbAnalyticCurrency.Text & "_" & cmbAnalytics.Text, grdSupport)
        End If
    End Sub


    ''' <summary>
    ''' Finds the pie slice under the mouse from the pixel colour at the click point. pieClickData
    ''' is keyed by the lowercase Color.Name, which is the hex ARGB string for colours that have no
    ''' name.
    ''' </summary>
    Private Sub pBoxPortfolio_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxPortfolio.MouseClick

        If pieClickData Is Nothing Then Exit Sub
        Dim bBitMap As Bitmap
        Dim bColor As Color
        Try
            ' The bitmap copy gives access to GetPixel. If there is no image, or the click is
            ' outside it, an exception is thrown and the catch below ignores it.
            bBitMap = New Bitmap(pBoxPortfolio.Image)
            bColor = bBitMap.GetPixel(e.X, e.Y)

            ' Determine whether the dictionary contains this specific key.
            If pieClickData.ContainsKey(bColor.Name.ToLower) Then
                ' Mono shows a tip only where the container of the control has a focused control,
                ' which the pie's split panel seldom has.
                ToolTip1.ShowAlways = True
                ToolTip1.SetToolTip(Me.pBoxPortfolio, pieClickData(bColor.Name.ToLower).ToString)
                Exit Sub
            End If

            ' A click on a colour with no entry, such as the background, clears the tooltip.
            ToolTip1.SetToolTip(Me.pBoxPortfolio, "")
        Catch ex As Exception
            Exit Sub
        End Try


    End Sub


    ''' <summary>
    ''' Column 0 of the clicked row holds the security name. Double-clicking jumps to that
    ''' security's ticker on the trade tab, then shows the selected analytic for it in frmAnalytics.
    ''' </summary>
    Private Sub grdSupport_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSupport.DblClick
        ' search for the ticker and select its line if found
        If securities Is Nothing Then Exit Sub

        Dim strSecurity As String = grdSupport.TextMatrix(grdSupport.Row, 0)

        If securities.Contains(strSecurity) Then
            Dim strMMTicker As String = CType(securities.Item(strSecurity), clsTraderSecurity).MMTicker

            ' search for the ticker and show it in the trade tab
            searchForTicker(strMMTicker)

            tabTrader.SelectTab(tabTrade.Name)

            ' The security's currency chooses which clsTraderCurrency produces the analytic
            ' details. An unknown currency stops the handler after the tab switch.
            Dim strCurricy As String = CType(securities.Item(strSecurity), clsTraderSecurity).Currency

            If Not currencies.Contains(strCurricy) Then Exit Sub
            ' Show the details of the selected analytic
            frmAnalytics.aSecName = strSecurity
            frmAnalytics.aCurrName = strCurricy
            frmAnalytics.aAnalytic = cmbAnalytics.Text

            CType(currencies.Item(strCurricy), clsTraderCurrency).showAnalyticDetails(cmbAnalytics.Text, strSecurity, frmAnalytics)

            ' Keeps the support parameter window's dropdown pointed at the same security and
            ' analytic, but only while that window is showing.
            If frmSupportParam.Visible Then
                frmSupportParam.setDropdown(strSecurity, cmbAnalytics.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as grdSupport_DblClick, but it only jumps to the ticker on the trade tab. No
    ''' analytics are shown.
    ''' </summary>
    Private Sub grdDisplay_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDisplay.DblClick
        ' search for the ticker and select its line if found
        If securities Is Nothing Then Exit Sub

        Dim strSecurity As String = grdDisplay.TextMatrix(grdDisplay.Row, 0)

        If securities.Contains(strSecurity) Then
            Dim strMMTicker As String = CType(securities.Item(strSecurity), clsTraderSecurity).MMTicker

            searchForTicker(strMMTicker)
            tabTrader.SelectTab(tabTrade.Name)

        End If
    End Sub


    ''' <summary>
    ''' Paints the label background from its BackColor to the colour getDarkColor returns for it.
    ''' Changing BackColor, as checkPing does, therefore changes both ends of the fill.
    ''' </summary>
    Private Sub lblMsg_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblMsg.Paint
        ' Draw the background
        paintLabelBackground(e, lblMsg, lblMsg.BackColor, getDarkColor(lblMsg.BackColor, 255))
    End Sub

    Private Sub lblLogo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblLogo.Paint
        ' Draw the background
        paintLabelBackground(e, lblLogo, lblLogo.BackColor, getDarkColor(lblLogo.BackColor, 255))
    End Sub

    ''' <summary>
    ''' Fills the login tab background with a white-to-light-gray paint.
    ''' </summary>
    Private Sub tabLogin_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles tabLogin.Paint
        ' Draw the background
        paintBackground(e, tabLogin, Color.White, Color.LightGray)
    End Sub

    ''' <summary>
    ''' Prepares and opens the support request form. Sender and recipient are chosen by
    ''' boolModerator, although both branches set the same values.
    ''' </summary>
    Private Sub SendSupportRequestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendSupportRequestToolStripMenuItem.Click
        frmSupportRequest.initialize()
        If boolModerator Then
            frmSupportRequest.mailTo = "helpdesk@mail.example"
            frmSupportRequest.mailFrom = "helpdesk@mail.example"
        Else
            frmSupportRequest.mailTo = "helpdesk@mail.example"
            frmSupportRequest.mailFrom = "helpdesk@mail.example"
        End If

        frmSupportRequest.Show()
    End Sub

    ''' <summary>
    ''' Once the address box is cleared, its masking is removed so that a newly typed address can be
    ''' seen.
    ''' </summary>
    Private Sub txtIPAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPAddress.TextChanged
        If txtIPAddress.Text = "" Then
            txtIPAddress.PasswordChar = ControlChars.NullChar
        End If

    End Sub

    ''' <summary>
    ''' Opens the option calculator only while connected. It shows the window if hidden and restores
    ''' it if minimized.
    ''' </summary>
    Private Sub OptionCalculatorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionCalculatorToolStripMenuItem.Click
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to use this tutor", Color.Red)
            Exit Sub
        End If

        If Not frmOPCalc.Visible Then
            frmOPCalc.Show(Me)
        ElseIf frmOPCalc.WindowState = FormWindowState.Minimized Then
            frmOPCalc.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Changing the security in the chart combo redraws the chart through plotChart.
    ''' </summary>
    Private Sub cmbSecChart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSecChart.SelectedIndexChanged
        plotChart()
    End Sub

    ''' <summary>
    ''' The zoom, thickness, dots and colour handlers all follow one pattern. Each looks up the
    ''' tickDataSet stored in tickData under the selected security, changes one setting, and redraws
    ''' into pBoxChart. Nothing happens if no data has been stored for that security.
    ''' </summary>
    Private Sub btnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click
        If tickData Is Nothing Then Exit Sub
        If Not tickData.Contains(cmbSecChart.Text) Then Exit Sub

        CType(tickData.Item(cmbSecChart.Text), tickDataSet).zoomIn()
        CType(tickData.Item(cmbSecChart.Text), tickDataSet).plotIt(pBoxChart)
    End Sub

    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.Click
        If tickData Is Nothing Then Exit Sub
        If Not tickData.Contains(cmbSecChart.Text) Then Exit Sub

        CType(tickData.Item(cmbSecChart.Text), tickDataSet).zoomOut()
        CType(tickData.Item(cmbSecChart.Text), tickDataSet).plotIt(pBoxChart)
    End Sub

    Private Sub btnThinner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThinner.Click
        If tickData Is Nothing Then Exit Sub
        If Not tickData.Contains(cmbSecChart.Text) Then Exit Sub

        CType(tickData.Item(cmbSecChart.Text), tickDataSet).thinner()
        CType(tickData.Item(cmbSecChart.Text), tickDataSet).plotIt(pBoxChart)
    End Sub

    Private Sub btnThicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThicker.Click
        If tickData Is Nothing Then Exit Sub
        If Not tickData.Contains(cmbSecChart.Text) Then Exit Sub

        CType(tickData.Item(cmbSecChart.Text), tickDataSet).thicker()
        CType(tickData.Item(cmbSecChart.Text), tickDataSet).plotIt(pBoxChart)
    End Sub

    Private Sub chkDrawDots_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDrawDots.CheckedChanged
        If tickData Is Nothing Then Exit Sub
        If Not tickData.Contains(cmbSecChart.Text) Then Exit Sub

        CType(tickData.Item(cmbSecChart.Text), tickDataSet).dots = chkDrawDots.Checked
        CType(tickData.Item(cmbSecChart.Text), tickDataSet).plotIt(pBoxChart)
    End Sub

    ''' <summary>
    ''' Stretches the line label across the tab and fills the space below it with the chart, leaving
    ''' a 2-pixel gap above and below.
    ''' </summary>
    Private Sub tabChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabChart.Resize
        lblChartLine.Left = 0
        lblChartLine.Width = tabChart.ClientSize.Width
        pBoxChart.Top = lblChartLine.Top + lblChartLine.Height + 2
        pBoxChart.Left = lblChartLine.Left
        pBoxChart.Width = lblChartLine.Width
        ' For example, with a 400-pixel client height and the chart top at 30, the chart is 400 -
        ' 30 - 2 = 368 pixels high.
        pBoxChart.Height = tabChart.ClientSize.Height - pBoxChart.Top - 2

    End Sub

    Private Sub btnChartBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChartBack.Click
        If tickData Is Nothing Then Exit Sub
        If Not tickData.Contains(cmbSecChart.Text) Then Exit Sub

        ' The colour dialog opens on the current background colour, and the chart is changed only
        ' if the user confirms.
        Dim MyDialog As New ColorDialog()
        ' Set the initial color to the chart's background color.
        MyDialog.Color = CType(tickData.Item(cmbSecChart.Text), tickDataSet).backcolor
        ' Update the chart if the user clicks Ok.
        If MyDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CType(tickData.Item(cmbSecChart.Text), tickDataSet).backcolor = MyDialog.Color
            CType(tickData.Item(cmbSecChart.Text), tickDataSet).plotIt(pBoxChart)
        End If
    End Sub

    Private Sub btnChartLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChartLine.Click
        If tickData Is Nothing Then Exit Sub
        If Not tickData.Contains(cmbSecChart.Text) Then Exit Sub

        Dim MyDialog As New ColorDialog()
        MyDialog.Color = CType(tickData.Item(cmbSecChart.Text), tickDataSet).backcolor
        ' Update the chart if the user clicks Ok.
        If MyDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The chosen line colour is also copied to lblPriceColor's text, so that the label
            ' matches the plotted line.
            CType(tickData.Item(cmbSecChart.Text), tickDataSet).lineColor = MyDialog.Color
            CType(tickData.Item(cmbSecChart.Text), tickDataSet).plotIt(pBoxChart)
            lblPriceColor.ForeColor = MyDialog.Color
        End If

    End Sub

    ''' <summary>
    ''' Copies line colour, background, dots and line width from the selected security's dataset to
    ''' every security listed in cmbSecChart that has tick data. Nothing is redrawn here.
    ''' </summary>
    Private Sub btnApplyToAllCharts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyToAllCharts.Click
        If tickData Is Nothing Then Exit Sub
        If MsgBox("This will apply the setting of this chart (colors, width, dots) to all charts.  " & _
                  "Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then


            ' The combo items are comboBoxItems, and strItem is the key used in tickData.
            Dim aComboItem As comboBoxItems
            For Each aComboItem In cmbSecChart.Items
                If tickData.Contains(aComboItem.strItem) Then
                    CType(tickData.Item(aComboItem.strItem), tickDataSet).lineColor = CType(tickData.Item(cmbSecChart.Text), tickDataSet).lineColor
                    CType(tickData.Item(aComboItem.strItem), tickDataSet).backcolor = CType(tickData.Item(cmbSecChart.Text), tickDataSet).backcolor
                    CType(tickData.Item(aComboItem.strItem), tickDataSet).dots = CType(tickData.Item(cmbSecChart.Text), tickDataSet).dots
                    CType(tickData.Item(aComboItem.strItem), tickDataSet).lineWidth = CType(tickData.Item(cmbSecChart.Text), tickDataSet).lineWidth
                End If
            Next
        End If


    End Sub

    Private Sub dgvSupport_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSupport.CellEnter


        ' when entering a cell on the analysis tab, check if a url is present
        ' if yes, view it in the browser
        Dim strURL As String
        ' Each cell's Tag can carry a URL. A value that is missing or not a string, or any other
        ' error, is ignored, so moving between cells never raises an error.
        Try
            strURL = dgvSupport.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag
            ' Only well-formed absolute URIs are opened, so relative or malformed text never
            ' reaches the browser.
            If System.Uri.IsWellFormedUriString(strURL, UriKind.Absolute) Then
                browserSupport.Navigate(strURL)
            End If
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Stops a running application
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' Stopping only sets the shared boolStop flag. Nothing is stopped directly here.
        boolStop = True
    End Sub

    ''' <summary>
    ''' Runs the selected application module via the web
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdRunApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRunApplication.Click

        ' run the selected application
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to run the modules", Color.Red)
            Exit Sub
        End If
        If tvModules.SelectedNode Is Nothing Then
            traderMsgBox("Select the module to run", Color.Red)
            Exit Sub
        End If

        ' Hands the status, re-download, file name, stop and progress controls to setControls
        ' before the run.
        setControls(lblStatus, chkDownLoadAgain, lblFileName, btnStop, ProgressBar1)

        Dim mCmd As String = ""
        ' The module to run is the text of the selected tree node, and boolModerator is passed
        ' along. mCmd is passed in empty.
        runApplicationWebClient(New String("q"c, 3) & "TdMp", tvModules.SelectedNode.Text, boolModerator, False, mCmd)

    End Sub

    Private Sub chkShowPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowPassword.CheckedChanged
        ' NullChar shows the password as plain text. Clearing the check box masks it again with
        ' "#".
        If chkShowPassword.Checked Then
            txtPassword.PasswordChar = ControlChars.NullChar
        Else
            txtPassword.PasswordChar = "#"
        End If
    End Sub

    ''' <summary>
    ''' Opens the limit order window, or brings it back if it is minimized.
    ''' </summary>
    Private Sub btnLimitOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimitOrders.Click
        showLimitOrders()
    End Sub

    ''' <summary>
    ''' Views or hides the window with trade quotes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnTradeQuotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTradeQuotes.Click
        ' Shows or hides the trade quote window through viewQuoteWindow, using frmDisplay.
        viewQuoteWindow(frmDisplay, True)
    End Sub

    ''' <summary>
    ''' presents the trading history window
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tradingHistory()
        ' Needs a live connection. The compressed history is requested only while frmTraderHistory
        ' reports that it has none, so repeated opening does not request it again.
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to receive your trading history", Color.Red)
            Exit Sub
        End If

        If Not frmTraderHistory.boolHaveHistory Then
            sendMessageToServer("compressed_tradehistory", "compressed_tradehistory", True)
            frmTraderHistory.lblLastHistory.Text = "History requested, please wait..."
            frmTraderHistory.lblLastHistory.BackColor = Color.Orange
            ' Refresh repaints the orange wait notice at once, because the window is shown and the
            ' handler is still running on the UI thread.
            frmTraderHistory.lblLastHistory.Refresh()

        End If

        If Not frmTraderHistory.Visible Then
            frmTraderHistory.Show(Me)
        ElseIf frmTraderHistory.WindowState = FormWindowState.Minimized Then
            frmTraderHistory.WindowState = FormWindowState.Normal
        End If
    End Sub


    ''' <summary>
    ''' Shows the limit order window, else, lists orders if the window is already open
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub showLimitOrders()
        ' The limit order window is created once and then reused. The order book is requested from
        ' the server only when the window is first created, and later openings show whatever the
        ' window already holds.
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to send/review limit orders", Color.Red)
            Exit Sub
        End If

        If fLO Is Nothing Then
            fLO = New frmLimitOrder
            setLimitOrderLanguage(fLO)
            ' setFormType(False) sets up the shared frmLimitOrder class for limit orders.
            ' showParkedOrders passes True for parked orders.
            fLO.setFormType(False)
            sendMessageToServer("send book", "send book", True)
            ' The note under the order list shows the daily limit from nMaxLimitOrders.
            fLO.lblModifyOrders.Text = "Click on the Order to modify or delete it" & System.Environment.NewLine & nMaxLimitOrders.ToString & " orders allowed per day"
        End If

        ' A minimized window is only restored. Otherwise it is shown if hidden, so an open window
        ' is never shown a second time.
        If fLO.WindowState = FormWindowState.Minimized Then
            fLO.WindowState = FormWindowState.Normal
        Else
            If Not fLO.Visible Then
                fLO.Show(Me)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Shows the parked order window, else, lists orders if the window is already open
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub showParkedOrders()
        ' Works like showLimitOrders, but for parked orders. It uses its own instance, fPO, and
        ' asks the server for parked orders with "get_po" on first creation.
        If Not cClientSocket.getConnectedState Then
            traderMsgBox("You have to login to send/review limit orders", Color.Red)
            Exit Sub
        End If

        If fPO Is Nothing Then
            fPO = New frmLimitOrder
            setLimitOrderLanguage(fPO)
            fPO.setFormType(True)

            sendMessageToServer("get_po", "get_po", True)
            fPO.lblModifyOrders.Text = "Click to modify or delete an existing parked order"
        End If

        If fPO.WindowState = FormWindowState.Minimized Then
            fPO.WindowState = FormWindowState.Normal
        Else
            If Not fPO.Visible Then
                fPO.Show(Me)
            End If
        End If

    End Sub

End Class
