#If Config <> "Demo" Then
Imports dalriRa.modRTClient
#End If
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class frmClient
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the startup sequence in a fixed order and logs each stage to frmConnLog: connectivity
    ''' and Excel checks, proxy choice, host path lookup, shared variables, the case list and then
    ''' the saved user settings. Any exception that reaches the outer Try shows the full exception
    ''' text, and End closes the application.
    ''' </summary>
    Private Sub frmClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctrl As Control

        Try
            ' A failure to switch the language is ignored, so startup goes on with whatever text
            ' the controls already have.
            changeLanguage("english")
        Catch ex As Exception

        End Try

        ' The connection log is created before anything else because every later stage calls
        ' addConnectionItem on it.
        frmConnLog = New frmSupport
        frmConnLog.setupConnLog()
        appStartupPath = Application.StartupPath
        browserSupport.ScriptErrorsSuppressed = True

        btnPopupSupport.Visible = False

        ' The trade and portfolio tabs stay blank and disabled, with their controls hidden, until
        ' setDisplay gives them captions and shows them again.
        tabTrader.TabPages("tabTrade").Text = ""
        tabTrader.TabPages("tabTrade").Enabled = False

        For Each ctrl In tabTrader.TabPages("tabTrade").Controls
            ctrl.Visible = False
        Next

        tabTrader.TabPages("tabPortfolio").Text = ""
        tabTrader.TabPages("tabPortfolio").Enabled = False

        Try
            frmConnLog.addConnectionItem("Internet", "Determining Internet Connection")
            lblInternet.Text = "Determining internet connection..."
            lblInternet.Refresh()
            ' Only a detected connection changes the label, so when no connection is found it
            ' keeps the "Determining" text.
            If Not isInternetConnected() Then
            Else
                lblInternet.Text = "Internet connection detected"
            End If

            frmConnLog.addConnectionItem("Excel", "Determining Excel Installed")
            Try
                Dim key As RegistryKey
                ' Excel counts as installed when the excel.application key exists under
                ' ClassesRoot. Any exception in this block is swallowed, so this check can never
                ' stop startup.
                key = Registry.ClassesRoot.OpenSubKey("excel.application")
                If key Is Nothing Then
                Else
                    lblInternet.Text = lblInternet.Text + Environment.NewLine + "Excel detected"
                End If
                key.Close()
            Catch ex As Exception
            End Try

            ' The label turns green whether or not an internet connection or Excel was found.
            lblInternet.BackColor = Color.LightGreen
            lblInternet.ForeColor = Color.Black
            lblInternet.Refresh()
            myProxy = New System.Net.WebProxy
            myProxy.UseDefaultCredentials = True
            myWebProxy = Nothing

            frmConnLog.addConnectionItem("Proxy", "Detecting Proxies")

            mySettings.read()   'mysettings is for this program only, we can use getGARRERIARegkeys
            ' Afterwards exactly one of myProxy and myWebProxy is set. It is the system proxy when
            ' IEProxy was saved, and otherwise a WebProxy using default credentials. The checkbox
            ' mirrors this choice, and cmdLogin_Click writes it back to the settings.
            If mySettings.IEProxy Then
                myProxy = Nothing
                myWebProxy = Net.WebRequest.GetSystemWebProxy
                chkIEProxy.CheckState = CheckState.Checked
            Else
                myWebProxy = Nothing
                myProxy = New System.Net.WebProxy
                myProxy.UseDefaultCredentials = True
                chkIEProxy.CheckState = CheckState.Unchecked
            End If

            frmConnLog.addConnectionItem("Configuration", "Getting Configuration")
            ' This wait message is closed by the cmdOK.PerformClick call once the path lookup has
            ' returned.
            myMsgBox("Getting configuration information, please wait....")

            ' The order of these items matters because mySettings.language stores a list index,
            ' which is restored further down. Inserting or reordering languages would shift every
            ' saved choice. Index 0 is the placeholder.
            cmbLanguage.Items.Clear()
            cmbLanguage.Items.Add("Select Language")
            cmbLanguage.Items.Add("English")
            cmbLanguage.Items.Add("Chinese")

            cmbLanguage.Items.Add("Dutch")
            cmbLanguage.Items.Add("French")
            cmbLanguage.Items.Add("German")
            cmbLanguage.Items.Add("Hindi")
            cmbLanguage.Items.Add("Japanese")

            cmbLanguage.Items.Add("Russian")
            cmbLanguage.Items.Add("Spanish")

            cmbLanguage.SelectedIndex = 0

            ' When getGARRERIAPath returns False, the fallback host becomes strGARRERIAPath. Every
            ' later download and page address is built on that value.
            If Not getGARRERIAPath(mySettings.webHost, "public/modules/garreriaRT/rtClientv4.txt", "RTCLIENTINIT") Then
                strGARRERIAPath = "http://www.tradernet.example/"
            End If
            frmMsgBox.cmdOK.PerformClick()

            frmConnLog.addConnectionItem("Initializing", "Initializing...")

            Call initializeCommonVariables()

            optionCalculator(cOpCalcBSOP) = New clsBSOP
            optionCalculator(cOpCalcTrino) = New clsOpTrinomial
            initializeSupportFields()

            txtIPAddress.Text = ""

            ' cClientSocket is created here, and both Timer1_Tick and cmdLogin_Click call it
            ' without checking for Nothing.
            cClientSocket = New clsClientSocket
            myIPAddress = cClientSocket.getLocalIPAddress()

            browserTrader.Navigate(browserTranslate(strGARRERIAPath + "public/modules/ftsrt/textbook/rtftsindex.htm"))
            browserTop.Visible = False
            lblLogo.Visible = True

            ' Timer1_Tick only auto-closes the logo when iDisplay is 2, so that behaviour is off
            ' at startup.
            iDisplay = cDisplayLogo
            ' This Graphics object is created once and reused by both column-width routines to
            ' measure text in pixels.
            gph = Me.CreateGraphics

            cmbGARRERIACases.Items.Clear()
            ' The Tag starts as "no" and becomes "yes" only when a saved server index is restored
            ' further down.
            cmbGARRERIACases.Tag = "no"

            ' The placeholder is always item 0, so real cases start at index 1.
            Dim tmpGARRERIAItem As New comboBoxItems
            tmpGARRERIAItem.strItem = "Select a pre-specified server/trading case"
            tmpGARRERIAItem.strExtraLabel = ""
            cmbGARRERIACases.Items.Add(tmpGARRERIAItem)

            frmConnLog.addConnectionItem("Case Data", "Downloading Case Information")
            Try
                ' The first line of the file is skipped because the loop starts at 1. Each later
                ' line is split on "#" and kept only if it has at least four fields. Field 0 is
                ' the text shown, and the whole line is kept in strExtraLabel. For example, "Case
                ' A#h#p#x" is listed as "Case A", while "a#b#c" has UBound 2 and is dropped. An
                ' empty trailing line is dropped the same way.
                Dim rtClientFile = GetPage(strGARRERIAPath + "public/modules/garreriaRT/rtClientv4.txt", Nothing, Nothing)
                If rtClientFile.Contains("RTCLIENTINIT") Then
                    Dim rtclientArray = Split(rtClientFile, Environment.NewLine)
                    Dim u As Integer = UBound(rtclientArray, 1)

                    ' u > 1 means the file has at least three lines; otherwise the list keeps only
                    ' the placeholder added earlier.
                    If u > 1 Then
                        cmbGARRERIACases.Items.Clear()
                        tmpGARRERIAItem.strItem = "Select a pre-specified server/trading case"
                        tmpGARRERIAItem.strExtraLabel = ""
                        cmbGARRERIACases.Items.Add(tmpGARRERIAItem)

                        Dim i As Integer
                        For i = 1 To u
                            Dim casesStr = Split(rtclientArray(i), "#")
                            If UBound(casesStr) >= 3 Then
                                ' A new object is made for each case so that the list items do not
                                ' all share one instance.
                                tmpGARRERIAItem = New comboBoxItems
                                tmpGARRERIAItem.strItem = casesStr(0)
                                tmpGARRERIAItem.strExtraLabel = rtclientArray(i)
                                cmbGARRERIACases.Items.Add(tmpGARRERIAItem)
                            End If
                        Next
                        traderMsgBox("GARRERIA Real Time Trader", Color.Navy)
                    End If
                End If

            Catch ex As Exception

            End Try

            ' The placeholder is selected first so that there is a valid selection even when no
            ' saved index is restored.
            cmbGARRERIACases.SelectedIndex = 0

            defFont = Nothing
            ' defFont comes from the settings. If reading or applying it fails, or it is Nothing,
            ' the form's font is used. autoColwidth measures text with this font.
            Try
                defFont = mySettings.defFont
                setFont(defFont)
            Catch ex As Exception
                defFont = Nothing
            End Try

            If defFont Is Nothing Then defFont = Me.Font

            Try
                Dim i As Integer
                i = mySettings.serverIndex
                ' A saved index is applied only while it is still within the current list. If the
                ' case file has shrunk since the save, the placeholder stays selected. An
                ' exception here skips the restores that follow it, such as the login ID and
                ' language.
                If i >= 0 And i < cmbGARRERIACases.Items.Count Then
                    cmbGARRERIACases.Tag = "yes"
                    cmbGARRERIACases.SelectedIndex = i
                End If

                txtLoginName.Text = mySettings.loginID

                i = mySettings.language
                If i >= 0 And i < cmbLanguage.Items.Count Then
                    cmbLanguage.SelectedIndex = i
                End If
            Catch ex As Exception

            End Try

            Me.Text = "GARRERIA Real Time Trader: Client. Version 4.0.0.4"

            boolAutotrade = False

            frmConnLog.addConnectionItem("Support", "Initializing Support")

            ' Limit orders are enabled in every build, but the valuation model flags below are set
            ' only outside the Demo configuration.
            boolLimitOrders = True ' Limit orders for all

#If Config <> "Demo" Then
            boolMCPMModel = True
            boolIndexModel = True
            boolFCFEModel = True
            boolDIV1Model = True
            boolDIV2Model = True
            boolREModel = True
            boolEGModel = True
            boolMertonModel = True
            boolAltmanModel = True
#End If
            ' These menus stay disabled after startup.
            ParametersToolStripMenuItem.Enabled = False
            LimitOrdersToolStripMenuItem.Enabled = False
            ReportsToolStripMenuItem.Enabled = False
            QuotesToolStripMenuItem.Enabled = False
            ChangePasswordToolStripMenuItem.Enabled = False
            SecondsToolStripMenuItem.SelectedItem = "3 Minutes"

            StartPingTestToolStripMenuItem.Visible = False ' Hide ping test
            StartPingTestToolStripMenuItem.Checked = False 'NOTE: on this version, do not test client ping
            SetPingFrequencyToolStripMenuItem.Visible = False

            frmConnLog.addConnectionItem("Startup", "Complete")
        Catch ex As Exception
            ' Any unexpected startup error is shown in full, and End terminates the process
            ' without further cleanup.
            MsgBox("Error in loading main window: " & ex.ToString)
            End
        End Try


    End Sub

    ''' <summary>
    ''' Shows the tabs that were hidden at load time, sets the moderator flags and menus from
    ''' strDisplayType, and then rebuilds the module tree from a downloaded list in ini format.
    ''' Panel1MinSize keeps the ticker box fully inside the left panel.
    ''' </summary>
    Public Sub setDisplay()
        Dim ctrl As Control

        splitTrade.Panel1MinSize = txtTicker.Left + txtTicker.Width + 1

        'trading page
        tabTrader.TabPages("tabTrade").Text = "Trade Securities"
        tabTrader.TabPages("tabTrade").Enabled = True

        For Each ctrl In tabTrader.TabPages("tabTrade").Controls
            ctrl.Visible = True
        Next

        tabTrader.TabPages("tabPortfolio").Text = "Asset Allocation"
        tabTrader.TabPages("tabPortfolio").Enabled = True

        ' This Case compares case-sensitively against "display", unlike the lowercase comparisons
        ' below. A value such as "Display" therefore takes the Case Else layout.
        Select Case strDisplayType
            Case "display"
                HistoryOfAllStudentsToolStripMenuItem.Visible = False
                RunASessionToolStripMenuItem.Visible = False
                splitLeft.Panel2Collapsed = True  'hide console view
                ' The display role collapses the console, and its top panel keeps at least 75% of
                ' the height; other roles keep 25%.
                splitLeftTop.Panel2MinSize = splitLeftTop.Height * 0.75
                If frmDisplay IsNot Nothing Then
                    frmDisplay.Hide()
                    frmDisplay1.Hide()
                End If
            Case Else
                splitLeft.Panel2Collapsed = False
                splitLeftTop.Panel2MinSize = splitLeftTop.Height * 0.25
        End Select
        ' Role rules: moderator shows history only; sessionmoderator also shows session running;
        ' osfts shows history and the ping menus, but unchecked. Any other value, including
        ' "display", hides all of these and clears both moderator flags. pingStart is cleared in
        ' the last two branches.
        If strDisplayType.ToLower = "moderator" Then
            HistoryOfAllStudentsToolStripMenuItem.Visible = True
            RunASessionToolStripMenuItem.Visible = False
            boolModerator = True
            boolSessionModerator = False
        ElseIf strDisplayType.ToLower = "sessionmoderator" Then
            HistoryOfAllStudentsToolStripMenuItem.Visible = True
            RunASessionToolStripMenuItem.Visible = True
            boolModerator = True
            boolSessionModerator = True
        ElseIf strDisplayType.ToLower = "osfts" Then
            HistoryOfAllStudentsToolStripMenuItem.Visible = True
            StartPingTestToolStripMenuItem.Visible = True ' Show ping test
            StartPingTestToolStripMenuItem.Checked = False 'NOTE: on this version, do not do ping test
            SetPingFrequencyToolStripMenuItem.Visible = True
            pingStart = False
            boolModerator = True
            boolSessionModerator = False
        Else
            HistoryOfAllStudentsToolStripMenuItem.Visible = False
            RunASessionToolStripMenuItem.Visible = False
            StartPingTestToolStripMenuItem.Visible = False ' Hide ping test
            StartPingTestToolStripMenuItem.Checked = False 'NOTE: on this version, do not do ping test
            SetPingFrequencyToolStripMenuItem.Visible = False
            pingStart = False
            boolModerator = False
            boolSessionModerator = False
        End If
        ' This is called after the flags are set so that the parameter form sees the current
        ' moderator state.
        frmSupportParam.SetModeratorMenu()

        Dim strSM As String
        ' Each line containing "name=" starts a section, and the following non-empty lines become
        ' its entries. A section is stored when the next name line appears, and the last one after
        ' the loop. For example, "name=A", "type=student", "name=B", "x" gives A with
        ' ["type=student"] and B with ["x"].
        strSM = downloadTextFile(garreriaCommon.strGARRERIAPath & "public/modules/garreriaSystemManager/garreriaSystemManager2009.txt", Nothing, Nothing)
        Dim strArr As String()
        strArr = Split(strSM, Environment.NewLine)
        Dim arSMList As ArrayList
        arSMList = Nothing
        Dim strName As String
        strName = ""
        Dim u As Integer = strArr.GetUpperBound(0)
        Dim i As Integer
        For i = 0 To u
            If strArr(i).ToLower.Contains("name=") Then
                If strName <> "" And Not arSMList Is Nothing Then
                    ' A section is added only when iniFile(strName) is false, so the first section
                    ' with a given name is the one kept.
                    If Not iniFile(strName) Then iniFile.add(strName, arSMList)
                End If
                strName = grabIniElement(strArr(i))
                arSMList = New ArrayList
            ElseIf strArr(i) <> "" Then
                arSMList.Add(strArr(i))
            End If
        Next
        ' An empty list (no download) has no section to store.
        If strName <> "" And Not iniFile(strName) Then iniFile.add(strName, arSMList)

        tvModules.Nodes.Clear()
        ' vtAppName is cleared on every call so that the launch buttons reflect only the list just
        ' loaded.
        vtAppName = ""
        For Each strName In iniFile
            ' Modules of student type are listed for every role, except those rejected by
            ' isValidModule or named "free cash flow". Modules of osfts type are listed only for
            ' the osfts role, and those also exclude names containing "valuation".
            If searchIniItem(strName, "student", "type", iniFile) <> "" Then
                If isValidModule(strName) Then
                    If Not strName.ToLower.Contains("free cash flow") Then 'For the time being to remove fcfe module.
                        tvModules.Nodes.Add(strName)
                    End If
                End If
            End If
            If searchIniItem(strName, "osfts", "type", iniFile) <> "" And strDisplayType.ToLower = "osfts" Then
                If isValidModule(strName) Then
                    If Not strName.ToLower.Contains("valuation") And Not strName.ToLower.Contains("free cash flow") Then
                        tvModules.Nodes.Add(strName)
                    End If
                End If
            End If

            ' When several names match, the last one wins. A non-empty vtAppName enables both
            ' launch buttons below.
            If strName.ToLower.Contains("valuation tutor") And strName.ToLower.Contains("64 bit") Then
                vtAppName = strName
            End If
        Next
        If tvModules.Nodes.Count > 0 Then tvModules.SelectedNode = tvModules.Nodes(0)
        If vtAppName <> "" Then
            btnLaunchVT.Enabled = True
            btnVTConnect.Enabled = True
        Else
            btnLaunchVT.Enabled = False
            btnVTConnect.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rejects a name that is empty or contains any of the listed substrings, ignoring case. For
    ''' example, "Stock Market Game" fails on "market", while "Bond Pricing" passes.
    ''' </summary>
    Private Function isValidModule(ByVal strName As String) As Boolean
        If strName = "" Then Return False
        strName = strName.ToLower()
        If strName.Contains("trader") Or strName.Contains("market") Then Return False
        If strName.Contains("garreria real time") Or strName.Contains("interactive") Then Return False
        If strName.Contains("experiment") Or strName.Contains("utility") Then Return False
        If strName.Contains("server") Or strName.Contains("end of applications") Then Return False
        If strName.Contains("-------") Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Walks every process that has a main window title and kills each one whose title starts with
    ''' "message from web", ignoring case.
    ''' </summary>
    Private Sub checkBrowserPopups()

        Dim arProcess As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses()

        Dim str1 As String
        str1 = ""

        For Each proc As System.Diagnostics.Process In arProcess
            If proc.MainWindowTitle <> String.Empty Then

                str1 = str1 & Environment.NewLine & proc.MainWindowTitle

                If proc.MainWindowTitle.ToLower.StartsWith("message from web") Then
                    proc.Kill()
                End If

            End If
        Next


    End Sub
    ''' <summary>
    ''' With the 300 ms interval set at login, this drains the message queue and optionally checks
    ''' ping on every tick. The static v is initialized on the first tick, and it limits liveSupport
    ''' and autoTrade to at most once per second.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Static v As DateTime = Now

        Try
            processQueue()
            If pingStart Then checkPing()

            ' On a lost connection the timer disables itself and returns early. It starts again
            ' only when cmdLogin_Click connects successfully.
            If Not cClientSocket.getConnectedState() Then

                ' Display the lost connection message
                lblLogo.BackColor = Color.Red
                boolTradeAllowed = False
                lblLogo.Visible = True
                browserTop.Visible = False

                lblLogo.Text = "The connection to the server has been lost.  You will have to login again when server allows connections"
                lblConnected.Text = "Not Connected to Server"

                ' Hide forms if visible
                If Not frmDisplay Is Nothing Then frmDisplay.Hide()
                If Not frmDisplay1 Is Nothing Then frmDisplay1.Hide()
                If Not frmSecurities Is Nothing Then frmSecurities.Hide()
                If Not frmTickers Is Nothing Then frmTickers.Hide()
                If Not frmSessionHistory Is Nothing Then frmSessionHistory.Hide()

                lblMsg.Visible = False
                lblLogo.Visible = True

                tabTrader.SelectTab("tabLogin")

                ' Disable the Timer
                Timer1.Enabled = False

                pingStart = False
                Return
            End If

            ' While iDisplay is 2 and the top browser is hidden, the logo is closed through
            ' btnLogoClose at most every 5 seconds, and logoTime restarts the wait.
            If iDisplay = cDisplayBrowser And browserTop.Visible = False Then
                If Now.Subtract(logoTime).TotalSeconds >= 5 Then
                    btnLogoClose.PerformClick()
                    logoTime = Now()
                End If
            End If

            'live support
            If Now.Subtract(v).TotalSeconds >= 1 Then
                liveSupport()
                autoTrade()
                v = Now()
            End If
        Catch ex As Exception
            ' The exception message goes to the red logo label. The timer keeps running, so a
            ' persistent error shows again on every tick.
            lblLogo.BackColor = Color.Red
            lblLogo.Visible = True
            browserTop.Visible = False
            lblLogo.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' The button caption decides the action: cLangLogin connects, and any other caption
    ''' disconnects. Each validation failure shows a colored message and exits before anything
    ''' changes.
    ''' </summary>
    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Dim ipAddress As String, tmpStr As String, msg As String
        Dim res As MsgBoxResult

        If txtIPAddress.Text = "" Then
            traderMsgBox("Please enter the server's IP address, or select a pre-specified server/trading case", Color.Red)
            cmbGARRERIACases.DroppedDown = True
            Exit Sub
        End If

        If txtPortNumber.Text = "" Then
            traderMsgBox("Please enter the server's port number; the default port number is 23566", Color.Orange)
            Exit Sub
        End If

        If Not IsNumeric(txtPortNumber.Text) Then
            traderMsgBox("The port number must be a positive number", Color.Orange)
            Exit Sub
        End If

        If txtLoginName.Text = "" Then
            traderMsgBox("Please enter your trading name", Color.Tomato)
            Exit Sub
        End If

        ipAddress = txtIPAddress.Text


        ' pingStart is cleared before both the connect path and the disconnect path.
        pingStart = False

#If Config <> "Demo" Then
        ' Outside Demo builds a trailing space prompts the user, and Yes trims both ends. With No,
        ' the trailing space survives, because the LTrim below removes only leading spaces.
        If txtLoginName.Text.EndsWith(" ") Then
            msg = "There is a space at the end of your trading name.  This sometimes happens with a copy paste of a trading name; do you want to remove it?"
            res = MsgBox(msg, MsgBoxStyle.YesNo)
            If res = MsgBoxResult.Yes Then
                loginName = txtLoginName.Text.Trim()
                txtLoginName.Text = loginName
            End If
        End If
#End If
        loginName = LTrim(txtLoginName.Text)
        ' Replace swaps every "*" in the name, not just the final one. With caseSUFFIX "X", "bob*"
        ' becomes "bobX" and "a*b*" becomes "aXbX".
        If loginName.EndsWith("*") Then
            loginName = loginName.Replace("*", caseSUFFIX)
        End If


        If cmdLogin.Text = cLangLogin Then

            ' Second step is to connect to the server
            lblConnected.BackColor = Color.Orange
            lblConnected.Text = "Connecting..If the server is not accepting connections, this can take a while.  If it takes longer than 30 seconds, end the program from the Task Manager"

            Me.Cursor = Cursors.WaitCursor
            lblConnected.Refresh()

            ' Name, trimmed password, client version and suffix are joined with Chr(28)
            ' separators. An empty return from connectToServer means success; any other text is
            ' shown to the user as the failure message.
            tmpStr = loginName & Chr(28) & txtPassword.Text.Trim() & Chr(28) & "4.0.0.4" & Chr(28) & caseSUFFIX
            tmpStr = cClientSocket.connectToServer(ipAddress, myToInteger(txtPortNumber.Text), tmpStr, True)

            If tmpStr = "" Then
                cmdLogin.Text = cLangLogout
                Timer1.Interval = 300

                Timer1.Enabled = True
                lblConnected.Text = "Connected; please wait until your position is initialized"

                ' initializeAll runs before the message queue is initialized.
                initializeAll()

                cClientSocket.initializeMessagequeue()

                ' Save the stuff in the settings file
                Try
                    ' Settings are saved only after a successful connection, and a failed save is
                    ' ignored so that it cannot undo the login.
                    mySettings.loginID = txtLoginName.Text
                    mySettings.serverIndex = cmbGARRERIACases.SelectedIndex
                    mySettings.language = cmbLanguage.SelectedIndex
                    If chkIEProxy.CheckState = CheckState.Checked Then
                        mySettings.IEProxy = True
                    Else
                        mySettings.IEProxy = False
                    End If
                    mySettings.save()
                Catch ex As Exception

                End Try

                ' kColor is reset to index 0, and boolInitialized starts False at every new login.
                kColor = 0 'this will be used as index for "color cell based on real time quotes "
                boolInitialized = False
                cmdLogin.Enabled = True
                lblLogo.Text = "GARRERIA Real Time Trader"
                lblLogo.BackColor = Color.Navy

                mnuTutors.Enabled = True
                txtLoginName.Enabled = False
            Else
                'not allow connections, please start later
                browserTrader.Navigate(browserTranslate(strGARRERIAPath + "public/modules/garreriaRT/rtdown.htm"))
                tabBrowsers.SelectTab("tabTraderBrowser")

                MsgBox(tmpStr)

                lblConnected.BackColor = Color.Transparent
                lblConnected.Text = cLangNotConn
                lblConnected.Refresh()
                Timer1.Enabled = False
                txtLoginName.Enabled = True

            End If
            Me.Cursor = Cursors.Arrow
        Else
            'disconnnect from server
            Timer1.Enabled = False

            cClientSocket.disConnectFromServer()

            cmdLogin.Text = cLangLogin
            cmdLogin.Enabled = True
            lblConnected.BackColor = Color.Transparent
            lblConnected.Text = cLangNotConn
            lblConnected.Refresh()
            txtLoginName.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sizes each column to its widest cell. The cell is measured in pixels with defFont, plus 1,
    ''' converted to twips, and 10 twips are added. For example, a widest cell of 59.4 px gives 60,
    ''' which at 15 twips per pixel becomes 910. Columns whose widest text is 3 px or less keep
    ''' their current width.
    ''' </summary>
    Public Sub autoColwidth(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        Dim c As Integer
        Dim iMax As Integer, iTmp As Integer, maxC As Integer
        maxC = grd.Rows - 1
        c = grd.Cols - 1
        For col As Integer = 0 To c
            iMax = 0
            For row As Integer = 0 To maxC
                iTmp = gph.MeasureString(grd.get_TextMatrix(row, col), defFont).Width + 1
                If iTmp > iMax Then iMax = iTmp
            Next
            If iMax > 3 Then
                iMax = iMax * TwipsPerPixelX()
                grd.set_ColWidth(col, iMax + 10)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The DataGridView overload ignores its argument and delegates to frmSupport.updateWebQuote.
    ''' </summary>
    Private Sub updateMktDataGridWebQuotes(ByVal dg As System.Windows.Forms.DataGridView)
        Call frmSupport.updateWebQuote()
    End Sub

    ''' <summary>
    ''' Rebuilds a four-column grid with one row per displayed ticker, plus header row 0. Each
    ''' ticker with tickerDisplay(i) &gt; 0 goes to that row number. Column 0 is colored by
    ''' setGridTextColor from the new and old values in field 6, and the old value is then updated
    ''' for the next comparison.
    ''' </summary>
    Private Sub updateMktDataGridWebQuotes(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
        Dim i As Integer, j As Integer, x As Integer, y As Integer, z As Integer
        Dim iMax As Integer, iTmp As Integer
        Dim s As String
        Dim strArr() As String
        ' Redraw is off during the rebuild, and the last line turns it back on so the grid
        ' repaints once.
        grd.Redraw = False
        grd.Clear()
        x = UBound(mtrxMktData, 1)
        grd.Rows = nTickerDisplayed + 1
        z = 4
        grd.Cols = z
        grd.FixedCols = 0

        y = 0
        grd.set_TextMatrix(y, 1, "Quote from")
        grd.set_TextMatrix(y, 2, "Quote from")
        grd.set_TextMatrix(y, 3, "Quote from")

        'definitely need to dimension mtrxSupport
        Dim kMax As Integer

        ' Capping kMax at 8 reads support fields 4, 6 and 8 at most, which fit grid columns 1 to
        ' 3. When mtrxSupport is Nothing, only column 0 is filled.
        If mtrxSupport IsNot Nothing Then
            kMax = UBound(mtrxSupport, 2)

            If kMax > 8 Then kMax = 8
        End If

        For i = 1 To x
            If tickerDisplay(i) > 0 Then
                y = tickerDisplay(i)
                j = 0
                setGridTextColor(grd, y, 0, mtrxMktData(i, 1), mtrxMktData(i, 6), mtrxMktDataOld(i, 6), "")
                mtrxMktDataOld(i, 6) = mtrxMktData(i, 6)

                If mtrxSupport IsNot Nothing Then
                    For z = 4 To kMax Step 2
                        s = myToString(mtrxSupport(i, z))
                        If s <> "" Then
                            ' Text with at least two dots is replaced by its second piece, and
                            ' anything else is cut to 30 characters. For example, "a.b.c" shows
                            ' "b", while "x.y" is kept whole.
                            strArr = Split(s, ".")
                            If UBound(strArr, 1) > 1 Then
                                s = strArr(1)
                            Else
                                iMax = Math.Min(s.Length, 30)
                                s = s.Substring(0, iMax)
                            End If
                            ' j counts only non-empty fields, so the values pack to the left; an
                            ' empty field 4 puts field 6 in column 1.
                            j = j + 1
                            grd.set_TextMatrix(y, j, s)
                        End If
                    Next
                End If
            End If
        Next

        'go through each column and set to width to difference between maximum string width for that column and default column width

        For j = 0 To grd.Cols - 1
            ' Each width starts at 10 px, so every column gets at least 10 times TwipsPerPixelX.
            ' This pass measures in the grid font and adds no padding. For example, a widest cell
            ' of 42.7 px rounds to 43 and becomes 645 twips at 15 twips per pixel.
            iMax = 10
            For i = 0 To grd.Rows - 1
                iTmp = gph.MeasureString(grd.get_TextMatrix(i, j), grd.Font).Width
                If iMax < iTmp Then iMax = iTmp
            Next
            If iMax > 0 Then
                iMax = iMax * TwipsPerPixelX()
                grd.set_ColWidth(j, iMax)
            End If
        Next
        grd.Redraw = True
    End Sub
End Class
