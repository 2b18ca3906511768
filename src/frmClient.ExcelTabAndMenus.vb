Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports dalriRa.garreriaCommon
Imports dalriRa.garreriaCommon1
Imports dalriRa.garreriaExcelCommon
Imports dalriRa.modLanguage
Imports dalriRa.frmClient
Imports dalriRa.modRTAccountsTrade
Imports dalriRa.modRTClient


Partial Public Class frmClient
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Builds the About text line by line and shows it in the shared frmMessage form. The build
	''' date is read from the linker timestamp of the running executable rather than from file
	''' dates, and the year is taken from the clock at the moment the item is clicked.
	''' </summary>
	Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim strMsg As String
        strMsg = Application.ProductName & Environment.NewLine & "(C) " & Now.Year.ToString & " " & Application.CompanyName
        strMsg = strMsg & Environment.NewLine & "Build Date: " & RetrieveLinkerTimestamp(Application.ExecutablePath).ToString("yyyy/MM/dd HH:mm:ss")
        strMsg = strMsg & Environment.NewLine & "Regional Setting " & System.Globalization.CultureInfo.CurrentCulture.ToString
        strMsg = strMsg & Environment.NewLine & "Version: " & "4.0.0.4"
        ' Shows the base path that every help-page URL in this form is built from, so a wrong
        ' configuration source shows up here first.
        strMsg = strMsg & Environment.NewLine & "Configuration received from " & garreriaCommon.strGARRERIAPath & Environment.NewLine
        strMsg = strMsg & Environment.NewLine & "This computer program is protected by copyright law and international treaties. Any reproduction or unauthorized distribution of this program or any portion of it is strictly prohibited"

        With frmMessage
            .Label1.Text = strMsg
            .Show()
            ' Position is set after Show, so the message form opens at the top-left corner of the
            ' screen.
            .Left = 0
            .Top = 0
        End With

    End Sub

	''' <summary>
	''' Each help handler builds its address from strGARRERIAPath, passes it through
	''' browserTranslate, navigates browserTrader and then brings the trader browser tab to the
	''' front so the page is in view.
	''' </summary>
	Private Sub RealTimeTraderHelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RealTimeTraderHelpToolStripMenuItem.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/ftsrt/textbook/rtftsindex.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub CopySelectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopySelectionToolStripMenuItem.Click
		GridCTRLc(grdSupport)
	End Sub
	
	Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem.Click
		GridCopyAll(grdSupport)
	End Sub
	
	''' <summary>
	''' Rebuilds the position list for the chosen currency: three fixed entries first, then, for a
	''' currency other than "Global", the positions that the currency object adds itself.
	''' </summary>
	Private Sub cmbPositionCurrency_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPositionCurrency.SelectedIndexChanged
        Dim strCurrency As String
        ' Each entry gets its own comboBoxItems instance, because Items.Add keeps the object it is
        ' given; reusing one object would leave every row showing the last text set.
        Dim item1 As New comboBoxItems

        With cmbPosition.Items
            .Clear()
            ' Index 0 is a prompt that cmbPosition_SelectedIndexChanged ignores, so it must stay
            ' first.
            item1.strItem = "Select Position to View"
            item1.itemData = -1
            cmbPosition.Items.Add(item1)

            item1 = New comboBoxItems

            item1.strItem = "Summary"
            item1.itemData = 0
            cmbPosition.Items.Add(item1)

            item1 = New comboBoxItems

            item1.strItem = "All"
            item1.itemData = 0
            cmbPosition.Items.Add(item1)

            If cmbPositionCurrency.Text <> "Global" Then
                strCurrency = cmbPositionCurrency.Text
                If modRTClient.currencies(strCurrency) Then
                    Dim objCurrency As clsTraderCurrency
                    objCurrency = modRTClient.currencies.item(strCurrency)
                    ' addPositionItems appends after the three fixed rows, so indexes 0 to 2 keep
                    ' the same meaning for every currency.
                    Call objCurrency.addPositionItems()
                End If
                ' Selecting index 2 ("All") fires cmbPosition_SelectedIndexChanged, which calls
                ' showPosition with "All" for the currency now in the box.
                cmbPosition.SelectedIndex = 2
            Else
                cmbPosition.SelectedIndex = 2
            End If

        End With

	End Sub
	
	''' <summary>
	''' Fits grdSupport below the toolbar with a 2-pixel gap and fills the rest of Panel2, but only
	''' while the grid sits in that panel. For example, a toolbar at top 0 and height 25 puts the
	''' grid at top 27, with a height 29 less than the panel's client height.
	''' </summary>
	Private Sub splitRight_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles splitRight.Resize
		If splitRight.Panel2.Controls.Contains(grdSupport) Then
			With grdSupport
				.Top = ToolStrip1.Top + ToolStrip1.Height + 2
				.Left = 0
				.Width = splitRight.Panel2.ClientRectangle.Width
				.Height = splitRight.Panel2.ClientRectangle.Height - .Top - 2
			End With
		End If
	End Sub
	
	''' <summary>
	''' Index 0 is the prompt row; any other selection passes the analytics currency, the item's
	''' label and its itemData on to showAnalyticsMain.
	''' </summary>
	Private Sub cmbAnalytics_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAnalytics.SelectedIndexChanged
        Dim itemAnalytics As comboBoxItems

        If cmbAnalytics.SelectedIndex = 0 Then Exit Sub

        itemAnalytics = cmbAnalytics.SelectedItem
        Call showAnalyticsMain(cmbAnalyticCurrency.Text, itemAnalytics.strItem, itemAnalytics.itemData)
	End Sub
	
	Private Sub browserTrader_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles browserTrader.NewWindow
	End Sub
	
	''' <summary>
	''' Runs the same layout when the splitter is dragged, since moving the splitter changes
	''' Panel2's size.
	''' </summary>
	Private Sub splitRight_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitRight.SplitterMoved
		If splitRight.Panel2.Controls.Contains(grdSupport) Then
			With grdSupport
				.Top = ToolStrip2.Top + ToolStrip2.Height + 2
				.Left = 0
				.Width = splitRight.Panel2.ClientRectangle.Width
				.Height = splitRight.Panel2.ClientRectangle.Height - .Top - 2
			End With
		End If
	End Sub
	
	Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/ftsrt/textbook/rtftsindex.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	
	''' <summary>
	''' The pop-up button acts only on the support browser, so it is shown only while that tab is
	''' selected.
	''' </summary>
	Private Sub tabBrowsers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabBrowsers.SelectedIndexChanged
		If tabBrowsers.SelectedTab Is tabSupportBrowser Then
			btnPopupSupport.Visible = True
		Else
			btnPopupSupport.Visible = False
		End If
		
	End Sub
	
	''' <summary>
	''' Reads the daily limits from module-level counters and shows them together in one message;
	''' nothing is sent to the server.
	''' </summary>
	Private Sub ShowLastTradeMessageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowLastTradeMessageToolStripMenuItem.Click
        Dim strMessage As String
        strMessage = "Trades left today: " & modRTAccountsTrade.tradesLeft.ToString & Environment.NewLine
        strMessage = strMessage & "Limit Orders Allowed per day: " & modRTClientSupport.nMaxLimitOrders.ToString & Environment.NewLine
        strMessage = strMessage & "Max Auto Trades per day: " & modRTClientSupport.nMaxAutoTradeRows.ToString

        myMsgBox(strMessage)

    End Sub
	
	Private Sub GetSecurityDefinitionsUpdateToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GetSecurityDefinitionsUpdateToolStripMenuItem1.Click
		getSecDefUpdate()
	End Sub
	
	Private Sub GetSecurityDefinitionsUpdateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GetSecurityDefinitionsUpdateToolStripMenuItem.Click
		modRTClient.getSecDefUpdate()
	End Sub
	
	''' <summary>
	''' grdFind is given an empty search string and a start at row 0, column 0 of grdSupport.
	''' </summary>
	Private Sub FindToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindToolStripMenuItem1.Click
        Dim strFind As String

        strFind = ""
        Call grdFind(grdSupport, 0, 0, strFind)
	End Sub
	
	Private Sub GARRERIAHomePageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GARRERIAHomePageToolStripMenuItem.Click
		browserTrader.Navigate(modLanguage.browserTranslate("http://www.tradersite.example"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub HelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/ftsrt/textbook/rtftsindex.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	''' <summary>
	''' First asks cExcel to list workbooks from an Excel instance already in memory; only if that
	''' fails does the user get the option to open a workbook file.
	''' </summary>
	Private Sub cmdFindExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFindExcel.Click
        Dim blnExcelLocated As Boolean
        Dim ofdExcel As OpenFileDialog

        blnExcelLocated = modRTClientSupport.cExcel.getExcelObject(cmbExcel)
        If Not blnExcelLocated Then
            If MsgBox("Unable to locate Excel in memory; do you want to locate the file on your computer?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ofdExcel = New OpenFileDialog()

                With ofdExcel
                    .Filter = "xls files (*.xls)|*.xls|All files (*.*)|*.*"
                    .DefaultExt = ".xls"
                    .Title = "Find Excel Workbook"
                    .FileName = ""
                    ' Index 2 is the "All files" filter, so the dialog opens listing every file
                    ' type rather than only .xls.
                    .FilterIndex = 2
                    .ShowDialog()

                    ' The dialog result is not checked; a cancelled dialog leaves FileName empty,
                    ' and that is what ends the handler here.
                    If .FileName = "" Then Exit Sub
                    Call modRTClientSupport.cExcel.openExcelFromFile(.FileName, cmbExcel)

                    ' Selecting the first workbook raises cmbExcel_SelectedIndexChanged, which
                    ' loads that workbook's sheet names.
                    If cmbExcel.Items.Count > 0 Then cmbExcel.SelectedIndex = 0

                End With

            End If

        End If

	End Sub
	
	
	''' <summary>
	''' Makes the chosen workbook the shared exlSupportBook and lists its sheets in both sheet
	''' boxes, one for support parameters and one for auto trades. Everything later in the Excel
	''' flow reads from this module-level book.
	''' </summary>
	Private Sub cmbExcel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExcel.SelectedIndexChanged
        Dim intSheet As Integer

        modRTClientSupport.exlSupportBook = modRTClientSupport.cExcel.setBook(cmbExcel)

        If modRTClientSupport.exlSupportBook Is Nothing Then Exit Sub

        cmbSheets.Items.Clear()
        cmbAutoSheets.Items.Clear()

        ' Excel worksheet collections are indexed from 1, so the loop runs from 1 to Count.
        For intSheet = 1 To modRTClientSupport.exlSupportBook.Worksheets.Count
            cmbSheets.Items.Add(modRTClientSupport.exlSupportBook.Worksheets.Item(intSheet).name)
            cmbAutoSheets.Items.Add(modRTClientSupport.exlSupportBook.Worksheets.Item(intSheet).name)
        Next

        ' Setting index 0 in each box fires its SelectedIndexChanged handler, so exlSupportSheet
        ' and exlAutoSheet both point at the first sheet before either read button is enabled.
        cmbSheets.SelectedIndex = 0
        cmbAutoSheets.SelectedIndex = 0

        cmdReadSupport.Enabled = True
        cmdReadAutoTrades.Enabled = True

	End Sub
	
	''' <summary>
	''' Finds the sheet whose name matches the box text and stores it as exlSupportSheet; with no
	''' match the sheet chosen before stays in place.
	''' </summary>
	Private Sub cmbSheets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSheets.SelectedIndexChanged
        Dim intSheet As Integer

        If modRTClientSupport.exlSupportBook Is Nothing Then Exit Sub
        For intSheet = 1 To modRTClientSupport.exlSupportBook.Worksheets.Count
            If cmbSheets.Text = modRTClientSupport.exlSupportBook.Worksheets.Item(intSheet).name Then
                modRTClientSupport.exlSupportSheet = modRTClientSupport.exlSupportBook.Worksheets.Item(intSheet)
                Exit Sub
            End If
        Next

	End Sub
	
	''' <summary>
	''' Finds the last used row of column A on the support sheet and loads the parameters from
	''' there. A result above 5000 is treated as no data: the row count is reset to 0 and nothing is
	''' read.
	''' </summary>
	Private Sub cmdReadSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReadSupport.Click
		modRTClientSupport.iLastSupportRow = getExlLastRow(modRTClientSupport.exlSupportSheet, "A")
		
		If modRTClientSupport.iLastSupportRow > 5000 Then
			MsgBox("No data found in the first 5000 rows of Column A")
			modRTClientSupport.iLastSupportRow = 0
			Exit Sub
		End If
		
		Call modRTClientSupport.grabSupportFromExcel()
		
		' Test, accept and clear become available only after a read, because they work on what
		' grabSupportFromExcel loaded.
		cmdTestSupport.Enabled = True
		cmdAcceptSupport.Enabled = True
		cmdClearSupport.Enabled = True
		
	End Sub
	
	Private Sub cmdTestSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTestSupport.Click
		Call modRTClientSupport.testSupport()
	End Sub
	
	''' <summary>
	''' Applies the Excel parameters loaded by the read step. It needs a login, because the security
	''' list it works on exists only then.
	''' </summary>
	Private Sub cmdAcceptSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAcceptSupport.Click
        Dim objSecurity As clsTraderSecurity

        If modRTClient.securities Is Nothing Then
            MsgBox("You have to log in before any parameters can be specified")
            Exit Sub
        End If

        ' Excel and database parameters are not used together: if the user agrees, the database
        ' option is switched off and every security's current support values are cleared before
        ' the Excel ones are accepted.
        If frmSupportParam.chkUseMyParam.Checked Then
            If MsgBox("You cannot simultaneously use support parameters from Excel and from the database.  Do you want to stop using the parameters from the database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                frmSupportParam.chkUseMyParam.Checked = False
                For Each objSecurity In modRTClient.securities.Values
                    Call objSecurity.clearSupport()
                Next
            End If
        End If

        ' Answering No at the prompt leaves the database checkbox as it was; the code still goes
        ' on to accept the Excel parameters.
        modRTClientSupport.acceptSupport()
        chkLiveSupport.Enabled = True
        ' boolOverrideSupport marks that Excel parameters are now in force; cmdClearSupport sets
        ' it back to False.
        modRTClientSupport.boolOverrideSupport = True

	End Sub
	
	''' <summary>
	''' Undoes the Excel parameters: clears each security's support values when logged in, drops the
	''' loaded matrix, and disables the buttons that need it until the next read.
	''' </summary>
	Private Sub cmdClearSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearSupport.Click
        Dim objSecurity As clsTraderSecurity

        If Not modRTClient.securities Is Nothing Then
            For Each objSecurity In modRTClient.securities.Values
                Call objSecurity.clearSupport()
            Next
        End If

        modRTClientSupport.mtrxSupportParam = Nothing

        cmdTestSupport.Enabled = False
        cmdAcceptSupport.Enabled = False
        cmdClearSupport.Enabled = False
        modRTClientSupport.boolOverrideSupport = False

	End Sub
	
	Private Sub cmdListSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdListSupport.Click
		modRTClientSupport.listFieldNames()
	End Sub
	
	Private Sub cmdCopySupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopySupport.Click
		modRTClientSupport.copyFieldNames()
	End Sub
	
	''' <summary>
	''' The security list exists only after login, so copying names without it is refused with a
	''' message.
	''' </summary>
	Private Sub cmdCopySecNames_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopySecNames.Click
		If modRTClient.securities Is Nothing Then
			MsgBox("You must be logged in before you can copy the security names")
			Exit Sub
		End If
		Call modRTClientSupport.copySecurityNames()
	End Sub
	
	''' <summary>
	''' Same name lookup as for the support sheet, but it sets exlAutoSheet, so auto trades and
	''' support parameters may come from different sheets of the same workbook.
	''' </summary>
	Private Sub cmbAutoSheets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAutoSheets.SelectedIndexChanged
        Dim intSheet As Integer

        If modRTClientSupport.exlSupportBook Is Nothing Then Exit Sub

        For intSheet = 1 To modRTClientSupport.exlSupportBook.Worksheets.Count
            If cmbAutoSheets.Text = modRTClientSupport.exlSupportBook.Worksheets.Item(intSheet).name Then
                modRTClientSupport.exlAutoSheet = modRTClientSupport.exlSupportBook.Worksheets.Item(intSheet)
                Exit Sub
            End If
        Next
	End Sub
	
	''' <summary>
	''' Reads the auto-trade rows from exlAutoSheet. A last row beyond nMaxAutoTradeRows is rejected
	''' and the count reset to 0.
	''' </summary>
	Private Sub cmdReadAutoTrades_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReadAutoTrades.Click
        modRTClientSupport.iLastAutoTradeRow = getExlLastRow(modRTClientSupport.exlAutoSheet, "A")

        If modRTClientSupport.iLastAutoTradeRow > modRTClientSupport.nMaxAutoTradeRows Then
            MsgBox("No data found in the first 200 rows of Column A")
            modRTClientSupport.iLastAutoTradeRow = 0
            Exit Sub
        Else
            ' Within the limit, the detected last row is replaced by nMaxAutoTradeRows, so
            ' grabAutoTradesFromExcel always works over that fixed number of rows.
            modRTClientSupport.iLastAutoTradeRow = modRTClientSupport.nMaxAutoTradeRows
        End If
        Call modRTClientSupport.grabAutoTradesFromExcel()

        cmdTestAutoTrades.Enabled = True
        cmdEnableAutoTrades.Enabled = True
        cmdCancelAutoTrades.Enabled = True
	End Sub
	
	Private Sub cmdTestAutoTrades_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTestAutoTrades.Click
		Call modRTClientSupport.testAutoTrades()
	End Sub
	
	''' <summary>
	''' Enabling only sets the module flag and the status label; the loaded rows are left as they
	''' are.
	''' </summary>
	Private Sub cmdEnableAutoTrades_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEnableAutoTrades.Click
		modRTClientSupport.boolAutotrade = True
		lblAutoTradeStatus.Text = "Auto Trades Enabled"
	End Sub
	
	Private Sub cmdCancelAutoTrades_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelAutoTrades.Click
		modRTClientSupport.boolAutotrade = False
		lblAutoTradeStatus.Text = "Auto Trades Disabled"
	End Sub
	
	Private Sub cmdListActions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdListActions.Click
		modRTClientSupport.listActionNames()
		
	End Sub
	
	Private Sub cmdCopyActions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopyActions.Click
		modRTClientSupport.copyActionNames()
	End Sub
	
	Private Sub cmdCopyTickers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopyTickers.Click
		If modRTClient.securities Is Nothing Then
			MsgBox("You must be logged in before you can copy the tickers")
			Exit Sub
		End If
		modRTClientSupport.copyTickers()
	End Sub
	
	Private Sub LimitOrdersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimitOrdersToolStripMenuItem.Click
		
	End Sub
	
	''' <summary>
	''' Shows the announcement page only when the server-supplied address is non-empty; otherwise it
	''' tells the user there is none.
	''' </summary>
	Private Sub AnnouncementToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnnouncementToolStripMenuItem.Click
		If modRTClient.strAnnouncePage <> "" Then
			browserTrader.Navigate(modLanguage.browserTranslate(modRTClient.strAnnouncePage))
			tabBrowsers.SelectTab("tabTraderBrowser")
		Else
			MsgBox("There is no web page with announcements", MsgBoxStyle.Information)
		End If
	End Sub
	
	''' <summary>
	''' Each tutor item calls showTutors with its own tutor name and the same "Textbook" argument
	''' and empty third argument.
	''' </summary>
	Private Sub mnuCAPMTutor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCAPMTutor.Click
		Call showTutors("CAPMTutor", "Textbook", "")
	End Sub
	
	Private Sub mnuOptionTutor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOptionTutor.Click
		Call showTutors("OptionTutor", "Textbook", "")
	End Sub
	
	Private Sub mnuBondTutor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuBondTutor.Click
		Call showTutors("BondTutor", "Textbook", "")
	End Sub
	
	''' <summary>
	''' Fills the connection fields from the selected case. The item's strExtraLabel is split on
	''' "#", and at least four pieces are needed: piece 1 is the address, piece 2 the port and piece
	''' 3 the case suffix. For example, "x#host#5000# A " gives address "host", port "5000" and
	''' suffix "A".
	''' </summary>
	Private Sub autoLogin()
        Dim item As comboBoxItems
        Dim strPieces As String()

        ' The suffix is cleared first, so a case with fewer than four pieces leaves no suffix from
        ' an earlier selection.
        modRTClient.caseSUFFIX = ""

        item = cmbGARRERIACases.SelectedItem
        strPieces = VB.Split(item.strExtraLabel, "#")
        If UBound(strPieces) >= 3 Then
            ' The address box is masked with "#" characters, so the server address is not shown on
            ' screen.
            txtIPAddress.PasswordChar = "#"
            txtIPAddress.Text = strPieces(1)
            txtPortNumber.Text = strPieces(2)
            ' The status colour flips between light coral and green-yellow on each selection, so a
            ' new choice is visibly marked even when the text stays the same.
            If ((lblConnected.BackColor.Equals(Color.LightCoral))) Then
                lblConnected.BackColor = Color.GreenYellow
            Else
                lblConnected.BackColor = Color.LightCoral
            End If
            lblConnected.Text = "Click LOGIN to connect when you are ready"
            modRTClient.caseSUFFIX = strPieces(3).Trim
            ' Items whose label starts with "-----" keep their port and suffix but have the
            ' address emptied.
            If item.strItem.StartsWith("-----") Then txtIPAddress.Text = ""
        End If

	End Sub
	
	''' <summary>
	''' The tag records that the user has opened the list, so selection changes made in code before
	''' that do not run autoLogin.
	''' </summary>
	Private Sub cmbGARRERIACases_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGARRERIACases.Click
		cmbGARRERIACases.Tag = "yes"
	End Sub
	
	Private Sub cmbGARRERIACases_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGARRERIACases.SelectedIndexChanged
		' The logout caption on the login button means a session is open; the case cannot be
		' switched until the user logs out.
		If cmdLogin.Text = modLanguage.cLangLogout Then
			modRTClient.traderMsgBox("You have to log out before you can select a new case", Color.OrangeRed)
			Exit Sub
		End If
		' With Option Strict Off the untyped Tag is compared late-bound; a Tag still Nothing
		' compares as an empty string and is false.
		If cmbGARRERIACases.Tag = "yes" Then autoLogin()
	End Sub
	
	''' <summary>
	''' Opens the parameter window only while the socket reports a connection, since opening it may
	''' send a request to the server.
	''' </summary>
	Private Sub ParametersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParametersToolStripMenuItem.Click
		If Not modRTClient.cClientSocket.getConnectedState Then
			modRTClient.traderMsgBox("You have to login to send/review your analytical support parameters", Color.Red)
			Exit Sub
		End If
		With frmSupportParam
			showParameterWindow("Analytical Support Parameters")
			With .txtValue
				.Tag = ""
			End With
		End With
	End Sub
	
	''' <summary>
	''' Brings frmSupportParam forward. A minimized window is only restored; a hidden one first
	''' sends an "sndpar" request to the server and is then shown as owned by this form. A window
	''' already open sends nothing, and Activate runs in every case.
	''' </summary>
	Public Sub showParameterWindow(ByVal strFormTitle As String)
		If strFormTitle <> "" Then frmSupportParam.Text = strFormTitle
		
		With frmSupportParam
			If .WindowState = FormWindowState.Minimized Then
				.WindowState = FormWindowState.Normal
			ElseIf Not .Visible Then 
				Call modRTClient.sendMessageToServer("sndpar", "sndpar", True)
				.Show(Me)
			End If
			.Activate()
		End With
		
	End Sub
	
	''' <summary>
	''' Index 0 is the prompt; other items pass only their label and the position currency to
	''' showPosition, not their itemData.
	''' </summary>
	Private Sub cmbPosition_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPosition.SelectedIndexChanged
        Dim itemPosition As comboBoxItems

        If cmbPosition.SelectedIndex = 0 Then Exit Sub

        itemPosition = cmbPosition.SelectedItem
        Call showPosition(cmbPositionCurrency.Text, itemPosition.strItem)
	End Sub
	
	''' <summary>
	''' Shows, as a tooltip, how the typed quantity reads in the server's number format. The tooltip
	''' is changed only when the text is not empty and the current culture is not the same object as
	''' serverCultureInfo.
	''' </summary>
	Private Sub txtOrderEntry_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOrderEntry.TextChanged
        Dim intVal As Integer

        If txtOrderEntry.Text <> "" Then
            If Not System.Globalization.CultureInfo.CurrentCulture Is serverCultureInfo Then

                ' TryParse uses the local culture; if the text is not a whole number the tooltip
                ' says so instead of showing the server format.
                If Integer.TryParse(txtOrderEntry.Text, intVal) Then
                    ToolTip1.SetToolTip(txtOrderEntry, "The server will interpret this as " & intVal.ToString("N", serverCultureInfo))
                Else
                    ToolTip1.SetToolTip(txtOrderEntry, "This is not an integer")
                End If
            End If
        End If
	End Sub
	
	Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
		GridCTRLc(grdTrade)
	End Sub
	
	Private Sub CopyAllToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem1.Click
		GridCopyAll(grdTrade)
	End Sub
	
	Private Sub tabTrade_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles tabTrade.Paint
		
	End Sub
	
	''' <summary>
	''' Places splitTrade 2 pixels below ToolStrip3 and fills the tab's remaining client height, 2
	''' pixels narrower than the tab.
	''' </summary>
	Private Sub tabTrade_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabTrade.Resize
		
		splitTrade.Top = ToolStrip3.Top + ToolStrip3.Height + 2
		splitTrade.Width = tabTrade.Width - 2
		splitTrade.Height = tabTrade.ClientRectangle.Height - ToolStrip3.Height - ToolStrip3.Top - 2
	End Sub
	
	Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Trade.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub btnUserTip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUserTip.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Login.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub ToolStripButton2_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Analytics.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub UserTipToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserTipToolStripMenuItem.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Main.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Browsers.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_AutoTrade.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_AsIf.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
		browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Positions.htm"))
		tabBrowsers.SelectTab("tabTraderBrowser")
	End Sub
	
	Private Sub ToolStripMenuItem7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
		GridCTRLc(grdDisplay)
	End Sub
	
	Private Sub ToolStripMenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
		GridCopyAll(grdDisplay)
	End Sub
	
	Private Sub ToolStripMenuItem9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        Dim strFind As String

        strFind = ""
        Call grdFind(grdDisplay, 0, 0, strFind)
	End Sub
	
	''' <summary>
	''' Index 0 is not a language choice. After changeLanguage has run, the help index is built
	''' again through browserTranslate and shown in the trader tab.
	''' </summary>
	Private Sub cmbLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLanguage.SelectedIndexChanged
		
		If cmbLanguage.SelectedIndex > 0 Then
			changeLanguage(cmbLanguage.Text)
			browserTrader.Navigate(modLanguage.browserTranslate(garreriaCommon.strGARRERIAPath & "public/modules/ftsrt/textbook/rtftsindex.htm"))
			tabBrowsers.SelectTab("tabTraderBrowser")
		End If
		
	End Sub
	
	''' <summary>
	''' Both quote items call the same viewQuoteWindow, on the main display form or on its
	''' duplicate.
	''' </summary>
	Private Sub ViewQuoteWindowToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewQuoteWindowToolStripMenuItem1.Click
		viewQuoteWindow(modRTClient.frmDisplay, True)
	End Sub
	
	Private Sub DuplicateQuoteWindowToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DuplicateQuoteWindowToolStripMenuItem1.Click
		viewQuoteWindow(modRTClient.frmDisplay1, True)
	End Sub
	
	''' <summary>
	''' Shows the web quote form, restores it if minimized and sets its onTop property.
	''' </summary>
	Private Sub WebQuoteWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebQuoteWindowToolStripMenuItem.Click
		frmYahooQuotes.Show()
		frmYahooQuotes.WindowState = System.Windows.Forms.FormWindowState.Normal
		frmYahooQuotes.onTop = True
	End Sub
	
	Private Sub TradingHistoryAndReportsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TradingHistoryAndReportsToolStripMenuItem.Click
		tradingHistory()
	End Sub
	
	''' <summary>
	''' Opens the moderator history window. Each click sends a "studentaccounts" request for as long
	''' as boolAccountInfo is False, and the status label shows that the reply is awaited.
	''' </summary>
	Private Sub HistoryOfAllStudentsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HistoryOfAllStudentsToolStripMenuItem.Click
		If Not modRTClient.cClientSocket.getConnectedState Then
			modRTClient.traderMsgBox("You have to login to receive reports", Color.Red)
			Exit Sub
		End If
		If Not frmModeratorHistory.boolAccountInfo Then
			Call modRTClient.sendMessageToServer("studentaccounts", "studentaccounts", True)
			frmModeratorHistory.lblStatus.Text = "Awaiting student account information"
		End If
		With frmModeratorHistory
			' A hidden window is shown as owned by this form, and a minimized one is restored; one
			' already open on screen is left alone.
			If Not .Visible Then
				.Show(Me)
			ElseIf .WindowState = FormWindowState.Minimized Then 
                    .WindowState = FormWindowState.Normal
            End If
		End With
	End Sub
	
	''' <summary>
	''' Keeps the two detach options in step. Setting DetachSupportBrowser.Checked here raises no
	''' Click, and the Click handler's own change comes back here and finds the two equal, so the
	''' pair cannot loop.
	''' </summary>
	Private Sub DetachSupportBrowserFromQuoteWindow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetachSupportBrowserFromQuoteWindow.CheckedChanged
		With Me
			If .DetachSupportBrowser.Checked <> .DetachSupportBrowserFromQuoteWindow.Checked Then .DetachSupportBrowser.Checked = .DetachSupportBrowserFromQuoteWindow.Checked
		End With
	End Sub
	
	''' <summary>
	''' Click fires only on user action, so this copies the user's choice to the other control and
	''' the check above ends the round trip.
	''' </summary>
	Private Sub DetachSupportBrowser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetachSupportBrowser.Click
		With Me
			If .DetachSupportBrowser.Checked <> .DetachSupportBrowserFromQuoteWindow.Checked Then .DetachSupportBrowserFromQuoteWindow.Checked = .DetachSupportBrowser.Checked
		End With
	End Sub
End Class
