Imports Microsoft.Office.Interop
''' <summary>
''' Lets the user keep a list of numeric overrides on the server, one per security and field. Every
''' change goes out through sendMessageToServer (newpar, modpar, delpar, clrpar) and is followed at
''' once by an sndpar request, and setHistory later rebuilds the grid from the XML list. The grid is
''' the local copy the other methods read: fieldExists looks up record numbers in it, and a row
''' click loads it into the entry controls and stores its record number in txtValue.Tag.
''' acceptSupportParameters also passes the grid to the analytics. checkEntries must succeed before
''' a single value is sent, because it parses the typed number into the shared result field, while
''' bulk input from the clipboard or the Excel-link matrix is validated line by line before anything
''' is sent.
''' </summary>
Public Class frmSupportParam
    ''' <summary>
    ''' Holds the table parsed from the latest XML given to setHistory; it is replaced whole on
    ''' every call.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' Sorted view over the first table of ds; this is what DataGrid1 is bound to.
    ''' </summary>
    Dim dv As DataView
    ''' <summary>
    ''' Number parsed from txtValue by checkEntries; the submit and modify paths format this field,
    ''' so checkEntries must succeed first or an earlier value is sent.
    ''' </summary>
    Dim result As Single
    ''' <summary>
    ''' Set after any change is sent and cleared only when setHistory loads fresh data, so it marks
    ''' the grid as possibly behind the server.
    ''' </summary>
    Dim boolChanged As Boolean = False
    ''' <summary>
    ''' Becomes True once setHistory has run; nothing here sets it back.
    ''' </summary>
    Public boolTrackingParamRetrieved As Boolean
    ''' <summary>
    ''' Set by setHistory from the server's reply; setButtons reads it to enable or disable every
    ''' editing control.
    ''' </summary>
    Private boolAllowChanges As Boolean
    ''' <summary>
    ''' Also set by setHistory; when False, setButtons unchecks and disables chkUseMyParam.
    ''' </summary>
    Private boolAllowUseInAnalytics As Boolean
    Private allowedChars As String = "abcdefghijklmnopqrstuvwxyz.ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"   'characters allowed in the comments names

    ''' <summary>
    ''' Toggles the check mark and TopMost together, so the menu always shows whether the window
    ''' floats above the others.
    ''' </summary>
    Private Sub AlwaysVisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysVisibleToolStripMenuItem.Click
        If Not Me.AlwaysVisibleToolStripMenuItem.Checked Then
            Me.AlwaysVisibleToolStripMenuItem.Checked = True
            Me.TopMost = True
        Else
            Me.AlwaysVisibleToolStripMenuItem.Checked = False
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Runs for the Ctrl+C shortcut the designer assigns to this menu item as well as for a menu
    ''' click.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Call dataGridCtrlC(Me.DataGrid1)
    End Sub

    ''' <summary>
    ''' Clears every value on the server, then asks for the list again so the grid can show the now
    ''' empty set.
    ''' </summary>
    Private Sub cmdDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAll.Click
        'deletes all orders
        If mtrxTickers Is Nothing Then
            Call traderMsgBox("You must first log in to the server", System.Drawing.Color.Red)
            Exit Sub
        End If

        ' Answering No leaves before anything is sent; only Yes continues.
        If MsgBox("This will remove All your parameter values from the system; this cannot be undone.  Are you sure you want to do this", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Call sendMessageToServer("clrpar", "clrpar", True)
        ' Set between the two messages so the grid counts as outdated until setHistory loads the
        ' new list.
        boolChanged = True
        Call sendMessageToServer("sndpar", "sndpar", True)
    End Sub


    ''' <summary>
    ''' Only requests the list; nothing here touches the grid, which setHistory reloads from the
    ''' returned XML.
    ''' </summary>
    Private Sub btnRetrieve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieve.Click

        If mtrxTickers Is Nothing Then
            Call traderMsgBox("You must first log in to the server", System.Drawing.Color.Red)
            Exit Sub
        End If
        'retrieves orders
        Call sendMessageToServer("sndpar", "sndpar", True)
        ' Clears the selected record number, because the refreshed list may no longer hold that
        ' record.
        Me.txtValue.Tag = ""
    End Sub
    ''' <summary>
    ''' Checks security, field and value in that order and stops at the first failure with a
    ''' message. On success result holds the parsed number, e.g. "2.5" leaves result = 2.5 under a
    ''' culture that uses a dot.
    ''' </summary>
    Private Function checkEntries() As Boolean
        If mtrxSecurity Is Nothing Then
            Call traderMsgBox("You must first log in to the server", System.Drawing.Color.Red)
            Return False
        End If

        'this function checks that all the entries are valid
        If Me.cmbSecurity.Text = "" OrElse Not securities(Me.cmbSecurity.Text) Then
            MsgBox("Unrecognized security name", MsgBoxStyle.Information)
            Return False
        End If
        If Me.cmbField.Text = "" OrElse Not checkFieldName(Me.cmbField.Text) Then
            MsgBox("Unrecognized field name", MsgBoxStyle.Information)
            Return False
        End If
        ' Single.TryParse uses the current culture, so the text is read the local way and only
        ' formatted for the server when sent.
        If Me.txtValue.Text = "" OrElse Not Single.TryParse(Me.txtValue.Text, Me.result) Then
            MsgBox("Invalid value; it must be a number", MsgBoxStyle.Information)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Case-insensitive lookup of a security and field pair in the grid, used by the bulk paths to
    ''' choose between newpar and modpar. It returns the first match's RecordNumber, or an empty
    ''' string when nothing matches or the grid is empty. Hidden parked rows are scanned too,
    ''' because Rows includes invisible rows.
    ''' </summary>
    Private Function fieldExists(ByVal strSecName As String, ByVal strFieldName As String) As String
        'returns the recordnumber if the field exists
        'otherwise returns an empty string
        Dim row As DataGridViewRow
        Dim strSec As String
        Dim strParam As String
        For Each row In Me.DataGrid1.Rows
            strSec = row.Cells.Item("Security").Value
            strParam = row.Cells.Item("Field").Value
            ' Both sides are lowered, so "ABC" and "Beta" match a row holding "abc" and "BETA".
            If strSec.ToLower = strSecName.ToLower And strParam.ToLower = strFieldName.ToLower Then
                Return (row.Cells.Item("RecordNumber").Value)
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Overload for the single-entry submit: it looks for the pair in the combos and, on a match,
    ''' offers to modify it. It returns True whenever a match is found, whether the user declines,
    ''' the entries fail or the modify is sent, so the caller must not send newpar after True.
    ''' </summary>
    Private Function fieldExists() As Boolean
        'checks all fields in the data grid
        'if you find you already have an entry for this field, you either modify it, or you cancel
        'the new order
        Dim row As DataGridViewRow
        Dim strSec As String
        Dim strParam As String
        Dim strMsg As String
        For Each row In Me.DataGrid1.Rows
            strSec = row.Cells.Item("Security").Value
            strParam = row.Cells.Item("Field").Value
            If strSec.ToLower = Me.cmbSecurity.Text.ToLower And strParam.ToLower = cmbField.Text.ToLower Then
                'want to highlight that row:
                Me.DataGrid1.Item("Security", row.Index).Style.BackColor = Color.Orange
                If MsgBox("You already have an entry for: " & strSec & " Field: " & strParam & ".  Do you want to modify this value?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Return True
                Else
                    ' The orange highlight is turned back to light yellow only on the Yes path; on
                    ' No it stays until the grid is bound again.
                    Me.DataGrid1.Item("Security", row.Index).Style.BackColor = Color.LightYellow

                    'check entries is valid
                    If Not checkEntries() Then Return True
                    ' The record number passes through txtValue.Tag as in the modify button path
                    ' and is cleared right after sending.
                    Me.txtValue.Tag = row.Cells.Item("RecordNumber").Value
                    ' The modpar message is the record number, then the value twice, separated by
                    ' Chr(28) and ending with a space. With record 17 and 2.5, and a server
                    ' culture that uses a dot, the fields are 17, 2.5000, 2.5000 and a blank.
                    strMsg = Me.txtValue.Tag & Chr(28) & result.ToString("F4", serverCultureInfo) & Chr(28) & result.ToString("F4", serverCultureInfo) & Chr(28) & " "
                    Call sendMessageToServer("modpar", strMsg, True)
                    Me.txtValue.Tag = ""
                    boolChanged = True
                    Call sendMessageToServer("sndpar", "sndpar", True)
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Single-entry submit: it validates the entries, turns into a modify if the pair already
    ''' exists, and otherwise sends newpar and asks for the refreshed list.
    ''' </summary>
    Private Sub cmdNewOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewOrder.Click
        'submits a new order
        Dim strMsg As String
        'check if the entry is actually an entry:
        If Not checkEntries() Then Exit Sub
        ' fieldExists returns True when it has handled or cancelled the entry, so a pair already
        ' in the grid is never sent as a new record.
        If fieldExists() Then Exit Sub
        ' newpar fields are separated by Chr(28), with the security and field names first. The
        ' value is always written with F4 in serverCultureInfo, so the server sees one decimal
        ' style whatever the local culture.
        strMsg = Me.cmbSecurity.Text & Chr(28)
        strMsg = strMsg & Me.cmbField.Text & Chr(28)
        If "4.0.0.4".EndsWith("5") Then
            strMsg = strMsg & "param" & Chr(28)
        Else
            strMsg = strMsg & result.ToString("F4", serverCultureInfo) & Chr(28)
        End If
        strMsg = strMsg & result.ToString("F4", serverCultureInfo) & Chr(28) & " "
        Call sendMessageToServer("newpar", strMsg, True)
        Me.txtValue.Tag = ""
        ' The grid counts as outdated until the reply to the following sndpar is loaded.
        boolChanged = True
        'force server to send back the system's copy before we delete
        Call sendMessageToServer("sndpar", "sndpar", True)
    End Sub

    ''' <summary>
    ''' Narrows cmbSecurity to securities whose names contain the typed text, ignoring case, with an
    ''' exact name placed first. Selecting index 0 at the end fires
    ''' cmbSecurity_SelectedIndexChanged, which reloads the parameter types for that security.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        'searches for trading names with the value in the combobox:
        'present list of all the trading names
        Dim strText As String
        Dim comboSec As comboBoxItems
        Dim obj As clsTraderSecurity

        If mtrxTickers Is Nothing Then
            Call traderMsgBox("You must first log in to the server", System.Drawing.Color.Red)
            Exit Sub
        End If
        strText = Me.cmbSecurity.Text
        If strText = "" Then
            Call traderMsgBox("Please enter part or all of a ticker", System.Drawing.Color.Red)
            Exit Sub
        End If
        ' The combo is emptied before searching, so a search with no match leaves it blank.
        Call cmbSecurity.Items.Clear()
        If securities(strText) Then
            Call cmbSecurity.Items.Clear()
            comboSec = New comboBoxItems()
            comboSec.strItem = strText
            Call cmbSecurity.Items.Add(comboSec)
        End If
        ' Lowering both sides makes "ab" match "XABY".
        strText = strText.ToLower
        For Each obj In securities.values
            If obj.secName.ToLower.Contains(strText) Then
                comboSec = New comboBoxItems()
                comboSec.strItem = obj.secName
                Call cmbSecurity.Items.Add(comboSec)
            End If
        Next
        If cmbSecurity.Items.Count = 0 Then
            Call traderMsgBox("No matching securities found", System.Drawing.Color.Red)
            Exit Sub
        Else
            cmbSecurity.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Closing only hides the form, so this instance and its grid survive and setHistory can still
    ''' update them while hidden.
    ''' </summary>
    Private Sub frmSupportParam_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'restrict action on form closing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Unchecks the use box, empties the grid, passes the empty grid to the analytics and redraws
    ''' them. When the box was checked, unchecking it first fires chkUseMyParam_CheckedChanged,
    ''' which clears boolOverrideSupport and redraws once already.
    ''' </summary>
    Public Sub deleteParam()
        'deletes all the parameters
        Me.chkUseMyParam.Checked = False
        Me.DataGrid1.DataSource = Nothing
        Me.DataGrid1.Rows.Clear()
        Call acceptSupportParameters(Me.DataGrid1)
        Call reshowAnalytics()
    End Sub
    ''' <summary>
    ''' Only mnuSecParam follows boolModerator; mnuDelSecParam is hidden in both branches.
    ''' </summary>
    Public Sub SetModeratorMenu()
        'sets whether the user can see moderator type options, depending on whether you are a 
        'moderator or not
        If Not boolModerator Then
            Me.mnuSecParam.Visible = False
            Me.mnuDelSecParam.Visible = False
        Else
            Me.mnuSecParam.Visible = True
            Me.mnuDelSecParam.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Columns are resized after the font change so cell text is not cut off.
    ''' </summary>
    Public Sub setFont(ByVal fnt As Font)
        Me.DataGrid1.Font = fnt
        Me.DataGrid1.AutoResizeColumns()
    End Sub
    ''' <summary>
    ''' initializeDataGridView runs before any data is bound. PerformClick fills cmbSecurity through
    ''' btnAll_Click, which shows the login message instead when securities is not loaded yet.
    ''' </summary>
    Private Sub frmSupportParam_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call initializeDataGridView(Me.DataGrid1, False)
        Call Me.btnAll.PerformClick()
        If Not boolModerator Then
            Me.mnuSecParam.Visible = False
            Me.mnuDelSecParam.Visible = False
        End If
        Call setFont(defFont)
    End Sub

    ''' <summary>
    ''' securities being Nothing is taken to mean the user is not logged in; otherwise
    ''' fillSecurityNames loads the combo.
    ''' </summary>
    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        If securities Is Nothing Then
            Call traderMsgBox("You must first log in to the server", System.Drawing.Color.Red)
            Exit Sub
        End If
        Call fillSecurityNames(Me.cmbSecurity, True)
    End Sub
    ''' <summary>
    ''' Applies the two permission flags from setHistory. The buttons and both bulk submit menus
    ''' follow boolAllowChanges alone, so Modify and Delete can be enabled with no row selected.
    ''' Those handlers then rely on their empty txtValue.Tag check.
    ''' </summary>
    Private Sub setButtons()
        If Not Me.boolAllowChanges Then
            Me.PasteAndSubmitValuesToolStripMenuItem.Enabled = False
            Me.SubmitValuesReadInInExcelLinkToolStripMenuItem.Enabled = False
            Me.cmdDeleteAll.Enabled = False
            Me.cmdModifyExisting.Enabled = False
            Me.cmdNewOrder.Enabled = False
            Me.cmdDeleteExisting.Enabled = False
            Me.cmdNewOrder.Enabled = False
        Else
            Me.PasteAndSubmitValuesToolStripMenuItem.Enabled = True
            Me.SubmitValuesReadInInExcelLinkToolStripMenuItem.Enabled = True
            Me.cmdDeleteAll.Enabled = True
            Me.cmdModifyExisting.Enabled = True
            Me.cmdNewOrder.Enabled = True
            Me.cmdDeleteExisting.Enabled = True
            Me.cmdNewOrder.Enabled = True
        End If
        If Me.boolAllowUseInAnalytics Then
            Me.chkUseMyParam.Enabled = True
        Else
            ' Setting CheckState to Unchecked fires chkUseMyParam_CheckedChanged when the box was
            ' checked, which clears boolOverrideSupport.
            Me.chkUseMyParam.CheckState = CheckState.Unchecked
            Me.chkUseMyParam.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the XML list and the two permission flags. The DataSource is detached
    ''' before the new DataSet is read. The XML must supply Status and RecordNumber columns, or the
    ''' lines that hide them fail. When the XML yields no table, the grid stays unbound and only the
    ''' use box is cleared.
    ''' </summary>
    Public Sub setHistory(ByVal strXMLHistory As String, ByVal boolAllowChange As Boolean, ByVal boolAllowUse As Boolean)
        Dim row As DataGridViewRow
        'resets the dataset
        'fires when returning supporting parameters
        'in xml format
        Me.boolAllowChanges = boolAllowChange 'whether to allow you to change parameters
        Me.boolAllowUseInAnalytics = boolAllowUse
        Call setButtons()
        Me.DataGrid1.DataSource = Nothing
        ds = New DataSet
        Dim stream As New System.IO.StringReader(strXMLHistory)
        Dim xmlRdr As New Xml.XmlTextReader(stream)
        ' ReadXml infers the table layout from the XML, so the column names come straight from the
        ' element names in the server's reply.
        ds.ReadXml(xmlRdr)

        'sorts list by record number:
        If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
            dv = New DataView(ds.Tables(0))
            dv = ds.Tables(0).DefaultView
            ' The sort is applied to the view before binding, so rows show in RecordNumber order.
            dv.Sort = "RecordNumber"
            Me.DataGrid1.DataSource = dv
            Me.DataGrid1.Columns.Item("Status").Visible = False
            Me.DataGrid1.Columns.Item("RecordNumber").Visible = False
            ' Rows whose hidden Status is parkedorder stay in the data, so fieldExists still finds
            ' them, but they are not shown.
            For Each row In Me.DataGrid1.Rows
                If row.Cells.Item("Status").Value.ToString.ToLower = "parkedorder" Then
                    row.Visible = False
                End If
            Next

            Me.boolChanged = False
            'only at this point can you set boolchanged to false, otherwise spurious messages
            'are returned
            'if refresh button clicked with autosend = true, changes parameters automatically:
            If boolOverrideSupport Then
                ' While overrides are on, newly loaded values are applied to the analytics at
                ' once, so the displayed support follows the latest list.
                Call acceptSupportParameters(Me.DataGrid1)
                Call reshowAnalytics()
            End If
        ElseIf ds IsNot Nothing AndAlso ds.Tables.Count = 0 Then
            'deleted all the parameters:
            Me.chkUseMyParam.Checked = False
        End If
        Me.boolTrackingParamRetrieved = True
    End Sub

    ''' <summary>
    ''' Stretches the grid to the right and bottom edges and keeps its top fixed below the entry
    ''' controls. A 537 by 417 client area with a top of 211 gives a grid 534 wide and 201 high.
    ''' </summary>
    Private Sub frmSupportParam_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.DataGrid1.Left = 0
        Me.DataGrid1.Width = Me.ClientSize.Width - 3
        Me.DataGrid1.Height = Me.ClientSize.Height - Me.DataGrid1.Top - 5
    End Sub

    ''' <summary>
    ''' A row must be chosen first: txtValue.Tag holds its record number, set by
    ''' DataGrid1_CellClick and emptied after each send or cancel.
    ''' </summary>
    Private Sub cmdModifyExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModifyExisting.Click
        Dim strMsg As String  'modifies an exisiting order
        If Me.txtValue.Tag = "" Then
            MsgBox("Please click on the row you want to modify", MsgBoxStyle.Information)
            Exit Sub
        End If

        'check entries is valid
        If Not checkEntries() Then Exit Sub

        ' Same modpar layout as in fieldExists: the record number, then the value twice, separated
        ' by Chr(28).
        strMsg = Me.txtValue.Tag & Chr(28) & result.ToString("F4", serverCultureInfo) & Chr(28) & result.ToString("F4", serverCultureInfo) & Chr(28) & " "
        Call sendMessageToServer("modpar", strMsg, True)
        Me.txtValue.Tag = ""
        boolChanged = True
        'force server to send back the system's copy before we delete
        Call sendMessageToServer("sndpar", "sndpar", True)
        ' Both buttons are disabled again because the selection has been used up.
        Me.cmdDeleteExisting.Enabled = False
        Me.cmdModifyExisting.Enabled = False
    End Sub

    ''' <summary>
    ''' Only the record number goes out with delpar, yet checkEntries must still pass, so the combos
    ''' and value box must hold valid data.
    ''' </summary>
    Private Sub cmdDeleteExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteExisting.Click
        'deletes an existing order
        If Me.txtValue.Tag = "" Then
            MsgBox("Please click on the row you want to delete", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The row's own values were loaded into the controls by DataGrid1_CellClick, so they
        ' normally pass unless the user has edited them.
        If Not checkEntries() Then Exit Sub

        Call sendMessageToServer("delpar", Me.txtValue.Tag, True)
        Me.txtValue.Tag = ""
        boolChanged = True
        'force server to send back the system's copy before we delete
        Call sendMessageToServer("sndpar", "sndpar", True)
        Me.cmdDeleteExisting.Enabled = False
        Me.cmdModifyExisting.Enabled = False
    End Sub

    ''' <summary>
    ''' Fires on every change of the box, including when setButtons or deleteParam uncheck it.
    ''' Checking passes the grid to acceptSupportParameters and sets the shared boolOverrideSupport
    ''' that setHistory reads. Unchecking only clears that flag. Either way the analytics are
    ''' redrawn.
    ''' </summary>
    Private Sub chkUseMyParam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseMyParam.CheckedChanged
        ' The prompt asks the user to toggle the box again once the list has come back, because
        ' the rows applied below are those already in the grid.
        If chkUseMyParam.Checked Then
            If Me.boolChanged AndAlso MsgBox("You have changed entries since you last retrieved them; do you want to retrieve the refreshed entries?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Call sendMessageToServer("sndpar", "sndpar", True)
                Me.txtValue.Tag = ""
                MsgBox("Please check or uncheck 'use these values...' again after retrieval is complete", MsgBoxStyle.Information)
            End If

            Call acceptSupportParameters(Me.DataGrid1)
            boolOverrideSupport = True
        Else
            boolOverrideSupport = False
        End If
        Call reshowAnalytics()
    End Sub

    ''' <summary>
    ''' Recomputes every view that depends on the support parameters: the main analytics display
    ''' when an analytic other than index 0 is selected, each currency's tutor data, and the
    ''' detailed analytics window if it is visible with both a security and a currency set.
    ''' </summary>
    Private Sub reshowAnalytics()
        Dim analyticComboBoxItem As comboBoxItems
        Dim obj As clsTraderCurrency

        'if we are changing the parameters over which the support is calculated
        'make sure that it is recalculated:
        If frmClient.cmbAnalytics.SelectedIndex <> 0 Then
            analyticComboBoxItem = CType(frmClient.cmbAnalytics.SelectedItem, comboBoxItems)
            Call showAnalyticsMain(frmClient.cmbAnalyticCurrency.Text, analyticComboBoxItem.strItem, analyticComboBoxItem.itemData)
        End If

        For Each obj In currencies.values
            obj.resetCAPMTutor()
            obj.resetValTutor()
        Next
        If Not frmAnalytics Is Nothing AndAlso frmAnalytics.Visible AndAlso frmAnalytics.aSecName <> "" And frmAnalytics.aCurrName <> "" Then
            'reset that anlytic window if it is being displayed:
            CType(currencies.item(frmAnalytics.aCurrName), clsTraderCurrency).showAnalyticDetails(frmAnalytics.aAnalytic, frmAnalytics.aSecName, frmAnalytics)
        End If
    End Sub

    ''' <summary>
    ''' Presets the form for one security and analytic: the security combo is cut to that one name,
    ''' and the first parameter type whose name occurs in strAnalytic is selected. A security that
    ''' securities does not know leaves the form unchanged.
    ''' </summary>
    Public Sub setDropdown(ByVal strSec As String, ByVal strAnalytic As String)
        Dim compSec As comboBoxItems
        Dim strParam As String
        If Not securities(strSec) Then Exit Sub

        cmbSecurity.Items.Clear()
        compSec = New comboBoxItems
        compSec.strItem = strSec
        Call cmbSecurity.Items.Add(compSec)
        ' Setting index 0 already runs setModels through cmbSecurity_SelectedIndexChanged; the
        ' explicit call below repeats it for the same security.
        cmbSecurity.SelectedIndex = 0
        Call setModels(cmbSecurity.Text, cmbParamType)
        ' Contains is case-sensitive, and selecting a type fires
        ' cmbParamType_SelectedIndexChanged, which fills cmbField.
        For Each strParam In cmbParamType.Items
            If strAnalytic.Contains(strParam) Then
                Me.cmbParamType.SelectedItem = strParam
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops the selected record number so Modify and Delete cannot act on it.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.txtValue.Tag = ""
        Me.cmdDeleteExisting.Enabled = False
        Me.cmdModifyExisting.Enabled = False
    End Sub

    ''' <summary>
    ''' Only updates the tooltip; checkEntries parses the value again on submit. The local result
    ''' hides the field of the same name, so typing never changes the value that will be sent.
    ''' </summary>
    Private Sub txtValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        'checks that the number is numeric
        Dim result As Single
        If txtValue.Text = "" Then Exit Sub
        'put a tooltip to show how you will interpret this number
        If System.Globalization.CultureInfo.CurrentCulture Is serverCultureInfo Then
            'do nothing
        ElseIf Not Single.TryParse(txtValue.Text, result) Then
            ToolTip1.SetToolTip(txtValue, "This is not a number")
        Else
            ' F4 shows the parsed number with four decimals as the server culture writes it, e.g.
            ' 2.5 becomes 2.5000 when that culture uses a dot.
            ToolTip1.SetToolTip(txtValue, "The server will interpret this as " & result.ToString("F4", serverCultureInfo))
        End If
    End Sub

    ''' <summary>
    ''' Any change of security reloads the parameter types offered for it.
    ''' </summary>
    Private Sub cmbSecurity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSecurity.SelectedIndexChanged
        'sets the parameter fields to those appropriate for the model
        Call setModels(Me.cmbSecurity.Text, Me.cmbParamType)
    End Sub

    ''' <summary>
    ''' Opens the help page in the main client's browser tab and switches to that tab.
    ''' </summary>
    Private Sub UserTipToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserTipToolStripMenuItem.Click
        'open the appropriate user tip file
        frmClient.browserTrader.Navigate(strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Parameters.htm")
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
    End Sub

    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem.Click
        Call dataGridCopyAll(Me.DataGrid1)
    End Sub

    ''' <summary>
    ''' Copies the clicked row into the entry controls and keeps its RecordNumber in txtValue.Tag
    ''' for Modify and Delete. The order matters: selecting the security reloads the parameter
    ''' types, and selecting a type reloads cmbField through setFields. Only after that can the
    ''' field be matched in cmbField.
    ''' </summary>
    Private Sub DataGrid1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellClick
        'want to match security, field and value to controls so that you ca modify or delete this value

        'if double click on a cell, display the security, parameter field and field value in values fields
        Dim row As Integer
        Dim arrModels As ArrayList
        Dim key As String
        Dim model As String
        Dim strField As String
        Dim compSec As comboBoxItems

        'if haven't selected a row, don't do anything:
        If Me.DataGrid1.CurrentRow Is Nothing Then Exit Sub
        row = Me.DataGrid1.CurrentRow.Index
        'deselect everything else:
        Me.cmbSecurity.Items.Clear()
        compSec = New comboBoxItems()
        compSec.strItem = Me.DataGrid1.Item("Security", row).Value
        Me.cmbSecurity.Items.Add(compSec)
        ' Fires cmbSecurity_SelectedIndexChanged, so cmbParamType is refilled for this security
        ' before the model search below.
        Me.cmbSecurity.SelectedIndex = 0
        Me.txtValue.Text = Me.DataGrid1.Item("Value", row).Value
        Me.txtValue.Tag = Me.DataGrid1.Item("RecordNumber", row).Value
        Me.cmdDeleteExisting.Enabled = True
        Me.cmdModifyExisting.Enabled = True

        ' Searches every model list in hshModels for the row's field, adding a type to the combo
        ' before selecting it if the combo lacks it. Exit For leaves only the inner loop, so if
        ' several types list the field, the last key enumerated stays selected.
        For Each key In hshModels.Keys
            arrModels = hshModels.Item(key)
            For Each model In arrModels
                If model = Me.DataGrid1.Item("Field", row).Value Then
                    If Not Me.cmbParamType.Items.Contains(key) Then
                        Call cmbParamType.Items.Add(key)
                    End If
                    Me.cmbParamType.SelectedItem = key
                    Exit For
                End If
            Next
        Next
        ' Exact, case-sensitive match against the items setFields just loaded; with no match
        ' cmbField keeps whatever selection setFields left.
        For Each compSec In cmbField.Items
            strField = compSec.strItem
            If strField = Me.DataGrid1.Item("Field", row).Value Then
                cmbField.SelectedItem = compSec
                Exit For
            End If
        Next
        ' Applying the permissions last disables the Modify and Delete buttons enabled above when
        ' changes are not allowed.
        Call setButtons()

    End Sub

    Private Sub AutofitColumnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutofitColumnsToolStripMenuItem.Click
        Me.DataGrid1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
    End Sub

    Private Sub ExcelLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'opens the excel tab browser::
        frmClient.tabBrowsers.SelectTab("tabExcel")
    End Sub

    ''' <summary>
    ''' Clipboard text is expected as spreadsheet rows of tab-separated cells; an empty clipboard
    ''' stops before any parsing.
    ''' </summary>
    Private Sub PasteAndSubmitValuesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteAndSubmitValuesToolStripMenuItem.Click
        Dim strPaste As String = Clipboard.GetText
        If strPaste = "" Then
            MsgBox("There was nothing to paste; please copy the information from a spreadsheet, in the format SecurityName,FieldName,FieldValue and try again")
            Exit Sub
        End If
        Call pasteInValues(strPaste)
    End Sub
    ''' <summary>
    ''' Bulk submit in two passes. Every non-empty line is checked first, so one bad line stops the
    ''' batch before any message is sent. The second pass sends newpar for pairs not yet in the grid
    ''' and modpar with the existing record number otherwise, then asks once for the refreshed list.
    ''' </summary>
    Public Sub pasteInValues(ByVal strPaste As String)
        Dim lngIndex As Integer
        Dim lngUbound As Integer
        Dim strRows() As String
        Dim intNumberOfFields As Integer
        Dim strFields() As String
        Dim strMsg As String
        Dim strRecNumOrNoModel As String
        Dim strMarketValueStatus As String
        Dim singMarketValue As Single

        ' Lines are split on Environment.NewLine; blank lines, such as the one after a trailing
        ' line break, are skipped in both passes.
        strRows = Split(strPaste, System.Environment.NewLine)
        lngUbound = UBound(strRows)  'number of lines in the Excel file
        intNumberOfFields = 3 'four fields: security name, field name, field value, comment
        'first loop: we test whether there are any errors on the server side
        For lngIndex = 0 To lngUbound
            If strRows(lngIndex) <> "" Then
                strFields = Split(strRows(lngIndex), vbTab)
                ' A UBound of 2 means each line must split into exactly three tab-separated cells,
                ' used as security, field and value.
                If UBound(strFields) <> 2 Then
                    MsgBox("Error in pasting the data in row : " & strRows(lngIndex) & ".  Each row must have exactly four fields: SecurityName,FieldName,FieldValue,Comment and this must be repeated for the number of parameters you are entering")
                    Exit Sub
                End If
                ' testSupport gets a line number counted from 1, so the first line is reported as
                ' 1.
                If Not testSupport(strFields(0), strFields(1), strFields(2), lngIndex + 1) Then Exit Sub
            End If
        Next

        'second loop: if there is no error then we send the parameters
        For lngIndex = 0 To lngUbound
            If strRows(lngIndex) <> "" Then
                strFields = Split(strRows(lngIndex), vbTab)
                ' Matching uses the grid as last retrieved, so pairs sent by earlier lines of the
                ' same paste are not seen.
                strRecNumOrNoModel = fieldExists(strFields(0), strFields(1))
                singMarketValue = myToSingle(strFields(2))
                strMarketValueStatus = "param"
                If strRecNumOrNoModel = "" Then
                    strMsg = strFields(0) & Chr(28)
                    strMsg = strMsg & strFields(1) & Chr(28)
                    If "4.0.0.4".EndsWith("5") Then
                        strMsg = strMsg & strMarketValueStatus & Chr(28)
                    End If
                    strMsg = strMsg & singMarketValue.ToString("F4", serverCultureInfo) & Chr(28) & " "
                    Call sendMessageToServer("newpar", strMsg, True)

                Else
                    ' For a modify, the third modpar field carries the status text param.
                    strMsg = strRecNumOrNoModel & Chr(28) & singMarketValue.ToString("F4", serverCultureInfo) & Chr(28) & strMarketValueStatus & Chr(28) & " "
                    Call sendMessageToServer("modpar", strMsg, True)
                End If
            End If
        Next
        Me.txtValue.Tag = ""
        boolChanged = True
        'force server to send back the system's copy before we delete
        Call sendMessageToServer("sndpar", "sndpar", True)

    End Sub

    ''' <summary>
    ''' Same two-pass submit as pasteInValues, reading from the two-dimensional mtrxSupportParam
    ''' filled by the Excel link. Its columns are security, field, value, and a fourth cell that
    ''' becomes the third modpar field.
    ''' </summary>
    Private Sub SubmitValuesReadInInExcelLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubmitValuesReadInInExcelLinkToolStripMenuItem.Click
        Dim lngRows As Integer
        Dim lngRowsMin As Integer
        Dim lngRowsMax As Integer
        Dim lngColsMin As Integer
        Dim lngColsMax As Integer
        Dim strRecordNum As String
        Dim strMarketValueStatus As String
        Dim singMarketVal As Single
        Dim strMsg As String

        If mtrxSupportParam Is Nothing Then
            MsgBox("No parameters were read in in the Excel Link")
            Exit Sub
        End If
        strMarketValueStatus = "param"
        Try
            ' LBound and UBound on dimension 2 throw when the matrix is not two-dimensional, and
            ' the catch reports that as an invalid set.
            lngRowsMin = LBound(mtrxSupportParam, 1)
            lngRowsMax = UBound(mtrxSupportParam, 1)
            lngColsMin = LBound(mtrxSupportParam, 2)
            lngColsMax = UBound(mtrxSupportParam, 2)
        Catch ex As Exception
            MsgBox("Please read in the parameters again from the Excel link; the current set is not valid")
            Exit Sub
        End Try
        ' Exactly four columns are required, e.g. bounds 1 to 4; the loops index from lngColsMin,
        ' so arrays starting at 0 or 1 both work.
        If lngColsMax <> lngColsMin + 3 Then
            MsgBox("Please read in the parameters again from the Excel link; the current set is not valid")
            Exit Sub
        End If

        'first loop: we test whether there are any errors on the server side
        For lngRows = lngRowsMin To lngRowsMax
            ' The row is passed as its own array index, so the reported numbers follow the
            ' matrix's lower bound instead of always starting at 1.
            If Not testSupport(mtrxSupportParam(lngRows, lngColsMin), mtrxSupportParam(lngRows, lngColsMin + 1), mtrxSupportParam(lngRows, lngColsMin + 2), lngRows) Then
                Exit Sub
            End If
        Next

        For lngRows = lngRowsMin To lngRowsMax
            strRecordNum = fieldExists(mtrxSupportParam(lngRows, lngColsMin), mtrxSupportParam(lngRows, lngColsMin + 1))
            singMarketVal = myToSingle(mtrxSupportParam(lngRows, lngColsMin + 2))
            If strRecordNum = "" Then
                strMsg = mtrxSupportParam(lngRows, lngColsMin) & Chr(28)
                strMsg = strMsg & mtrxSupportParam(lngRows, lngColsMin + 1) & Chr(28)
                If "4.0.0.4".EndsWith("5") Then
                    strMsg = strMsg & strMarketValueStatus & Chr(28)
                End If
                strMsg = strMsg & singMarketVal.ToString("F4", serverCultureInfo) & Chr(28) & " "
                Call sendMessageToServer("newpar", strMsg, True)
            Else
                strMsg = strRecordNum & Chr(28) & singMarketVal.ToString("F4", serverCultureInfo) & Chr(28) & mtrxSupportParam(lngRows, lngColsMin + 3) & Chr(28) & " "
                Call sendMessageToServer("modpar", strMsg, True)
            End If
        Next
        Me.txtValue.Tag = ""
        boolChanged = True
        'force server to send back the system's copy before we delete
        Call sendMessageToServer("sndpar", "sndpar", True)

    End Sub


    ''' <summary>
    ''' copySecurityNames relies on securities, so a missing list is reported as not logged in.
    ''' </summary>
    Private Sub CopySecurityNamesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopySecurityNamesToolStripMenuItem.Click
        If securities Is Nothing Then
            MsgBox("You must be logged in before you can copy the security names")
            Exit Sub
        End If
        Call copySecurityNames()
    End Sub

    Private Sub CopyFieldNamesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyFieldNamesToolStripMenuItem.Click
        Call copyFieldNames()
    End Sub

    ''' <summary>
    ''' Refills cmbField with the fields of the chosen type for the current security.
    ''' </summary>
    Private Sub cmbParamType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbParamType.SelectedIndexChanged
        Call setFields(Me.cmbSecurity.Text, Me.cmbParamType.Text, Me.cmbField)
    End Sub

    ''' <summary>
    ''' Sends sndmodpar and, like the other retrieve requests, clears the selection because its
    ''' record number may not exist in the list that comes back.
    ''' </summary>
    Private Sub RetrieveModeratorParametersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetrieveModeratorParametersToolStripMenuItem.Click
        'retrieves the parameters of all <moderator1> clients
        If mtrxTickers Is Nothing Then
            Call traderMsgBox("You must first log in to the server", System.Drawing.Color.Red)
            Exit Sub
        End If
        Call sendMessageToServer("sndmodpar", "sndmodpar", True)
        Me.txtValue.Tag = ""
    End Sub

    ''' <summary>
    ''' Fields tagged with itemData -999 are informational entries. Choosing one highlights the
    ''' labels and value box, shows the item's strDescriptor, then moves the selection back to the
    ''' first field.
    ''' </summary>
    Private Sub cmbField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbField.SelectedIndexChanged
        'next to the underlying sensitivities the record number of the arraylist is flagged with -999
        Dim comp As comboBoxItems
        Dim oldLabelColor As System.Drawing.Color
        Dim oldTextColor As System.Drawing.Color
        If Me.cmbField.SelectedIndex < 0 Then Exit Sub
        comp = Me.cmbField.SelectedItem
        If comp.itemData = -999 Then
            'force some text to appear:
            oldLabelColor = Me.Label1.BackColor
            oldTextColor = Me.txtValue.BackColor
            'officially there is no option to change the three point volatilities
            Me.Label1.BackColor = System.Drawing.Color.Fuchsia
            Me.Label2.BackColor = System.Drawing.Color.Fuchsia
            Me.Label3.BackColor = System.Drawing.Color.Fuchsia
            Me.Label4.BackColor = System.Drawing.Color.Fuchsia
            Me.txtValue.BackColor = System.Drawing.Color.OrangeRed

            MsgBox(comp.strDescriptor, MsgBoxStyle.OkOnly, "GARRERIA Real Time Parameters")
            ' Resetting the index fires this handler again for the first item before the colours
            ' are restored.
            Me.cmbField.SelectedIndex = 0
            Me.Label1.BackColor = oldLabelColor
            Me.Label2.BackColor = oldLabelColor
            Me.Label3.BackColor = oldLabelColor
            Me.Label4.BackColor = oldLabelColor
            Me.txtValue.BackColor = oldTextColor
        End If
    End Sub

    ''' <summary>
    ''' Requests the section's parameter list and clears the selected record number, as the other
    ''' retrieve requests do.
    ''' </summary>
    Private Sub mnuSecParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSecParam.Click
        If mtrxTickers Is Nothing Then
            Call traderMsgBox("You must first log in to the server", System.Drawing.Color.Red)
            Exit Sub
        End If

        Call sendMessageToServer("sndsectpar", "sndsectpar", True)
        Me.txtValue.Tag = ""
    End Sub
    ''' <summary>
    ''' Writes the grid to a worksheet named after the window title in the first workbook of the
    ''' shared myExcel instance, starting Excel and adding a workbook when needed. An existing sheet
    ''' with that name is overwritten only after confirmation; otherwise a new sheet is added.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        Dim clsF As New clsGARRERIAExcel
        Dim strSheetName As String
        Dim sheetWorksheet As Excel.Worksheet
        Dim ex As Exception
        Try
            If myExcel Is Nothing Then
                myExcel = New Excel.Application
            End If
            If myExcel.Workbooks.Count = 0 Then
                Call myExcel.Workbooks.Add()
            End If

            ' The converted caption is used both to look for an existing sheet and to name a new
            ' one.
            strSheetName = clsF.convertSheetName(Me.Text)
            For Each sheetWorksheet In myExcel.Workbooks.Item(1).Worksheets
                If sheetWorksheet.Name = strSheetName Then
                    If MsgBox("The sheet " & strSheetName & " already exists; do you want to overwrite the data?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        Me.Cursor = Cursors.WaitCursor
                        Call clsF.exportDataGridViewToExcel(myExcel, sheetWorksheet, Me.DataGrid1)
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                End If
            Next
            'if not found, then add new sheet:
            sheetWorksheet = myExcel.Workbooks.Item(1).Worksheets.Add()
            sheetWorksheet.Name = strSheetName
            Me.Cursor = Cursors.WaitCursor
            Call clsF.exportDataGridViewToExcel(myExcel, sheetWorksheet, Me.DataGrid1)
        Catch ex
            ' An error whose message contains this code is reported as Excel being busy with a
            ' cell edit or a dialog; other errors are shown as they are.
            If ex.Message.Contains("80010001") Then
                MsgBox("Excel is busy.  Please make sure you are not editing a cell in Excel and that no dialog boxes are open, and try again.  The system error message was: " & ex.Message, MsgBoxStyle.Critical)
            Else
                MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
            End If
        End Try
        ' Restores the cursor after both success and failure; the overwrite path restores it
        ' itself before leaving early.
        Me.Cursor = Cursors.Arrow
    End Sub
    Private Function screenComment(ByVal txtComment As String) As String
        Dim chrIndividual As Char
        Dim lngIndex As Integer
        For lngIndex = 0 To txtComment.Length - 1
            chrIndividual = Convert.ToChar(txtComment.Substring(lngIndex, 1))
            If allowedChars.IndexOf(chrIndividual) = -1 Then
                txtComment = txtComment.Replace(chrIndividual, " ")
            End If
        Next
        Return txtComment
    End Function

    Private Sub txtComment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If allowedChars.IndexOf(e.KeyChar) = -1 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Removes the parameters of the whole section after a forced confirmation; any answer other
    ''' than Yes cancels.
    ''' </summary>
    Private Sub mnuDelSecParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelSecParam.Click
        If mtrxTickers Is Nothing Then
            Call traderMsgBox("You must first log in to the server", System.Drawing.Color.Red)
            Exit Sub
        End If
        If forceMsgBoxResult("This will delete all the parameters entered by everyone in the section.  This action cannot be undone.  Are you sure?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Call sendMessageToServer("delsecparam", "delsecparam", True)
        Me.txtValue.Tag = ""


    End Sub
End Class
