<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupportParam
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupportParam))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.UserTipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.PasteAndSubmitValuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SubmitValuesReadInInExcelLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopySecurityNamesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyFieldNamesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlwaysVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutofitColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RetrieveModeratorParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSecParam = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelSecParam = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblLastRefresh = New System.Windows.Forms.Label
        Me.cmdDeleteAll = New System.Windows.Forms.Button
        Me.cmdModifyExisting = New System.Windows.Forms.Button
        Me.cmdDeleteExisting = New System.Windows.Forms.Button
        Me.cmdNewOrder = New System.Windows.Forms.Button
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.btnRetrieve = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSearch = New System.Windows.Forms.Button
        Me.cmbSecurity = New System.Windows.Forms.ComboBox
        Me.btnAll = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbField = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblModifyOrders = New System.Windows.Forms.Label
        Me.lblLine = New System.Windows.Forms.Label
        Me.chkUseMyParam = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.DataGrid1 = New System.Windows.Forms.DataGridView
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbParamType = New System.Windows.Forms.ComboBox
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserTipToolStripMenuItem, Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(537, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'UserTipToolStripMenuItem
        '
        Me.UserTipToolStripMenuItem.Image = CType(resources.GetObject("UserTipToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UserTipToolStripMenuItem.Name = "UserTipToolStripMenuItem"
        Me.UserTipToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.UserTipToolStripMenuItem.Text = "&User Tip"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CopyAllToolStripMenuItem, Me.ExportToExcelToolStripMenuItem, Me.ToolStripSeparator1, Me.PasteAndSubmitValuesToolStripMenuItem, Me.SubmitValuesReadInInExcelLinkToolStripMenuItem, Me.CopySecurityNamesToolStripMenuItem, Me.CopyFieldNamesToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy Selection"
        '
        'CopyAllToolStripMenuItem
        '
        Me.CopyAllToolStripMenuItem.Name = "CopyAllToolStripMenuItem"
        Me.CopyAllToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.CopyAllToolStripMenuItem.Text = "Copy &All"
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(265, 6)
        '
        'PasteAndSubmitValuesToolStripMenuItem
        '
        Me.PasteAndSubmitValuesToolStripMenuItem.Name = "PasteAndSubmitValuesToolStripMenuItem"
        Me.PasteAndSubmitValuesToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.PasteAndSubmitValuesToolStripMenuItem.Text = "&Paste and Submit Values"
        '
        'SubmitValuesReadInInExcelLinkToolStripMenuItem
        '
        Me.SubmitValuesReadInInExcelLinkToolStripMenuItem.Name = "SubmitValuesReadInInExcelLinkToolStripMenuItem"
        Me.SubmitValuesReadInInExcelLinkToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.SubmitValuesReadInInExcelLinkToolStripMenuItem.Text = "Submit Values Obtained in Excel Link"
        '
        'CopySecurityNamesToolStripMenuItem
        '
        Me.CopySecurityNamesToolStripMenuItem.Name = "CopySecurityNamesToolStripMenuItem"
        Me.CopySecurityNamesToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.CopySecurityNamesToolStripMenuItem.Text = "Copy &Security Names"
        '
        'CopyFieldNamesToolStripMenuItem
        '
        Me.CopyFieldNamesToolStripMenuItem.Name = "CopyFieldNamesToolStripMenuItem"
        Me.CopyFieldNamesToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.CopyFieldNamesToolStripMenuItem.Text = "Copy &Field Names"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlwaysVisibleToolStripMenuItem, Me.AutofitColumnsToolStripMenuItem, Me.RetrieveModeratorParametersToolStripMenuItem, Me.mnuSecParam, Me.mnuDelSecParam})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'AlwaysVisibleToolStripMenuItem
        '
        Me.AlwaysVisibleToolStripMenuItem.Name = "AlwaysVisibleToolStripMenuItem"
        Me.AlwaysVisibleToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.AlwaysVisibleToolStripMenuItem.Text = "Always &Visible"
        '
        'AutofitColumnsToolStripMenuItem
        '
        Me.AutofitColumnsToolStripMenuItem.Name = "AutofitColumnsToolStripMenuItem"
        Me.AutofitColumnsToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.AutofitColumnsToolStripMenuItem.Text = "Auto&fit Columns"
        '
        'RetrieveModeratorParametersToolStripMenuItem
        '
        Me.RetrieveModeratorParametersToolStripMenuItem.Name = "RetrieveModeratorParametersToolStripMenuItem"
        Me.RetrieveModeratorParametersToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.RetrieveModeratorParametersToolStripMenuItem.Text = "Retrieve Instructors Parameters"
        '
        'mnuSecParam
        '
        Me.mnuSecParam.Name = "mnuSecParam"
        Me.mnuSecParam.Size = New System.Drawing.Size(237, 22)
        Me.mnuSecParam.Text = "Retrieve Section Parameters"
        '
        'mnuDelSecParam
        '
        Me.mnuDelSecParam.Name = "mnuDelSecParam"
        Me.mnuDelSecParam.Size = New System.Drawing.Size(237, 22)
        Me.mnuDelSecParam.Text = "Delete Section Parameters"
        '
        'lblLastRefresh
        '
        Me.lblLastRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblLastRefresh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastRefresh.Location = New System.Drawing.Point(390, 119)
        Me.lblLastRefresh.Name = "lblLastRefresh"
        Me.lblLastRefresh.Size = New System.Drawing.Size(138, 42)
        Me.lblLastRefresh.TabIndex = 21
        Me.lblLastRefresh.Text = "Last Retrieved At"
        Me.ToolTip1.SetToolTip(Me.lblLastRefresh, "This shows the last time at which you retrieved your list of orders")
        '
        'cmdDeleteAll
        '
        Me.cmdDeleteAll.Location = New System.Drawing.Point(390, 164)
        Me.cmdDeleteAll.Name = "cmdDeleteAll"
        Me.cmdDeleteAll.Size = New System.Drawing.Size(108, 23)
        Me.cmdDeleteAll.TabIndex = 26
        Me.cmdDeleteAll.Text = "Delete All"
        Me.ToolTip1.SetToolTip(Me.cmdDeleteAll, "Delete all the values you have submitted")
        Me.cmdDeleteAll.UseVisualStyleBackColor = True
        '
        'cmdModifyExisting
        '
        Me.cmdModifyExisting.Enabled = False
        Me.cmdModifyExisting.Location = New System.Drawing.Point(145, 164)
        Me.cmdModifyExisting.Name = "cmdModifyExisting"
        Me.cmdModifyExisting.Size = New System.Drawing.Size(127, 23)
        Me.cmdModifyExisting.TabIndex = 25
        Me.cmdModifyExisting.Text = "Modify Existing Entry"
        Me.ToolTip1.SetToolTip(Me.cmdModifyExisting, "Modify the value previously submitted")
        Me.cmdModifyExisting.UseVisualStyleBackColor = True
        '
        'cmdDeleteExisting
        '
        Me.cmdDeleteExisting.Enabled = False
        Me.cmdDeleteExisting.Location = New System.Drawing.Point(13, 164)
        Me.cmdDeleteExisting.Name = "cmdDeleteExisting"
        Me.cmdDeleteExisting.Size = New System.Drawing.Size(127, 23)
        Me.cmdDeleteExisting.TabIndex = 24
        Me.cmdDeleteExisting.Text = "Delete Existing Value"
        Me.ToolTip1.SetToolTip(Me.cmdDeleteExisting, "Delete a value you have submitted")
        Me.cmdDeleteExisting.UseVisualStyleBackColor = True
        '
        'cmdNewOrder
        '
        Me.cmdNewOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNewOrder.Location = New System.Drawing.Point(424, 60)
        Me.cmdNewOrder.Name = "cmdNewOrder"
        Me.cmdNewOrder.Size = New System.Drawing.Size(102, 48)
        Me.cmdNewOrder.TabIndex = 23
        Me.cmdNewOrder.Text = "Submit Value"
        Me.ToolTip1.SetToolTip(Me.cmdNewOrder, "Submit a value with which to override the default parameters in the analytical su" & _
                "pport")
        Me.cmdNewOrder.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtValue.Location = New System.Drawing.Point(317, 84)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(101, 20)
        Me.txtValue.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtValue, "Enter the value for the field you have selected")
        '
        'btnRetrieve
        '
        Me.btnRetrieve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRetrieve.Location = New System.Drawing.Point(277, 127)
        Me.btnRetrieve.Name = "btnRetrieve"
        Me.btnRetrieve.Size = New System.Drawing.Size(109, 31)
        Me.btnRetrieve.TabIndex = 12
        Me.btnRetrieve.Text = "Retrieve My Entries"
        Me.ToolTip1.SetToolTip(Me.btnRetrieve, "Retrieve the values submitted")
        Me.btnRetrieve.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(11, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 19)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Security"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(389, 36)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(67, 22)
        Me.btnSearch.TabIndex = 5
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'cmbSecurity
        '
        Me.cmbSecurity.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbSecurity.FormattingEnabled = True
        Me.cmbSecurity.Location = New System.Drawing.Point(99, 36)
        Me.cmbSecurity.Name = "cmbSecurity"
        Me.cmbSecurity.Size = New System.Drawing.Size(287, 21)
        Me.cmbSecurity.TabIndex = 6
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(459, 36)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(67, 22)
        Me.btnAll.TabIndex = 7
        Me.btnAll.Text = "List All"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(11, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Parameter Field"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbField
        '
        Me.cmbField.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField.FormattingEnabled = True
        Me.cmbField.Location = New System.Drawing.Point(99, 84)
        Me.cmbField.Name = "cmbField"
        Me.cmbField.Size = New System.Drawing.Size(200, 21)
        Me.cmbField.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(317, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 19)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "New Value"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblModifyOrders
        '
        Me.lblModifyOrders.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblModifyOrders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblModifyOrders.Location = New System.Drawing.Point(14, 119)
        Me.lblModifyOrders.Name = "lblModifyOrders"
        Me.lblModifyOrders.Size = New System.Drawing.Size(257, 42)
        Me.lblModifyOrders.TabIndex = 19
        Me.lblModifyOrders.Text = "To modify or delete a value, select a row by double-clicking. it.  If the table is" & _
            " not up to date, you can manually retrieve the values ---->"
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLine.Location = New System.Drawing.Point(0, 113)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(525, 3)
        Me.lblLine.TabIndex = 22
        Me.lblLine.Text = "Label4"
        '
        'chkUseMyParam
        '
        Me.chkUseMyParam.AutoSize = True
        Me.chkUseMyParam.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chkUseMyParam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseMyParam.Location = New System.Drawing.Point(146, 190)
        Me.chkUseMyParam.Name = "chkUseMyParam"
        Me.chkUseMyParam.Size = New System.Drawing.Size(261, 17)
        Me.chkUseMyParam.TabIndex = 27
        Me.chkUseMyParam.Text = "Use these values in my analytical support"
        Me.chkUseMyParam.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(277, 164)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 23)
        Me.btnCancel.TabIndex = 28
        Me.btnCancel.Text = "Cancel Selection"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'DataGrid1
        '
        Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid1.Location = New System.Drawing.Point(13, 211)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(430, 195)
        Me.DataGrid1.TabIndex = 29
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(11, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 19)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Parameter Type"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbParamType
        '
        Me.cmbParamType.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbParamType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParamType.FormattingEnabled = True
        Me.cmbParamType.Location = New System.Drawing.Point(99, 60)
        Me.cmbParamType.Name = "cmbParamType"
        Me.cmbParamType.Size = New System.Drawing.Size(200, 21)
        Me.cmbParamType.TabIndex = 31
        '
        'frmSupportParam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 417)
        Me.Controls.Add(Me.cmbParamType)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkUseMyParam)
        Me.Controls.Add(Me.cmdDeleteAll)
        Me.Controls.Add(Me.cmdModifyExisting)
        Me.Controls.Add(Me.cmdDeleteExisting)
        Me.Controls.Add(Me.cmdNewOrder)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.lblLastRefresh)
        Me.Controls.Add(Me.lblModifyOrders)
        Me.Controls.Add(Me.btnRetrieve)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbField)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.cmbSecurity)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmSupportParam"
        Me.Text = "Analytical Support Parameters"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents cmbSecurity As System.Windows.Forms.ComboBox
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbField As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents btnRetrieve As System.Windows.Forms.Button
    Friend WithEvents lblModifyOrders As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblLastRefresh As System.Windows.Forms.Label
    Friend WithEvents cmdDeleteAll As System.Windows.Forms.Button
    Friend WithEvents cmdModifyExisting As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteExisting As System.Windows.Forms.Button
    Friend WithEvents cmdNewOrder As System.Windows.Forms.Button
    Friend WithEvents chkUseMyParam As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents UserTipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents AutofitColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasteAndSubmitValuesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmitValuesReadInInExcelLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopySecurityNamesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFieldNamesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbParamType As System.Windows.Forms.ComboBox
    Friend WithEvents RetrieveModeratorParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSecParam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelSecParam As System.Windows.Forms.ToolStripMenuItem
End Class
