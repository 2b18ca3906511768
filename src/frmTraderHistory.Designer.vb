<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTraderHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTraderHistory))
        Me.grdHistory = New System.Windows.Forms.DataGridView
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.chkCompressed = New System.Windows.Forms.ToolStripMenuItem
        Me.AlwaysVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoFitColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbReport = New System.Windows.Forms.ComboBox
        Me.cmbSecurity = New System.Windows.Forms.ComboBox
        Me.btnReport = New System.Windows.Forms.Button
        Me.lblSecurity = New System.Windows.Forms.Label
        Me.lblLastHistory = New System.Windows.Forms.Label
        Me.btnExportExcel = New System.Windows.Forms.Button
        Me.tabStudent = New System.Windows.Forms.TabControl
        Me.tabTable = New System.Windows.Forms.TabPage
        Me.tabGraph = New System.Windows.Forms.TabPage
        Me.tsPlot = New System.Windows.Forms.ToolStrip
        Me.tsCombo = New System.Windows.Forms.ToolStripComboBox
        Me.btnPlot = New System.Windows.Forms.ToolStripButton
        Me.btnPlotCAR = New System.Windows.Forms.ToolStripButton
        Me.btnCopyImage = New System.Windows.Forms.ToolStripButton
        Me.btnCopyGrid = New System.Windows.Forms.ToolStripButton
        Me.splitPlot = New System.Windows.Forms.SplitContainer
        Me.pBoxPlot = New System.Windows.Forms.PictureBox
        Me.grdPlot = New System.Windows.Forms.DataGridView
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblFIFO = New System.Windows.Forms.Label
        CType(Me.grdHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.tabStudent.SuspendLayout()
        Me.tabTable.SuspendLayout()
        Me.tabGraph.SuspendLayout()
        Me.tsPlot.SuspendLayout()
        Me.splitPlot.Panel1.SuspendLayout()
        Me.splitPlot.Panel2.SuspendLayout()
        Me.splitPlot.SuspendLayout()
        CType(Me.pBoxPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdHistory
        '
        Me.grdHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdHistory.Location = New System.Drawing.Point(3, 3)
        Me.grdHistory.Name = "grdHistory"
        Me.grdHistory.Size = New System.Drawing.Size(574, 288)
        Me.grdHistory.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.grdHistory, "Double click on a security name to see the history for only that security; click " & _
                "on a column header to sort the display")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.RefreshHistoryToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(605, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(78, 20)
        Me.ToolStripMenuItem1.Text = "User Tip"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyAllToolStripMenuItem, Me.CopyToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyAllToolStripMenuItem
        '
        Me.CopyAllToolStripMenuItem.Name = "CopyAllToolStripMenuItem"
        Me.CopyAllToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.CopyAllToolStripMenuItem.Text = "Copy &All"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy Selection"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.chkCompressed, Me.AlwaysVisibleToolStripMenuItem, Me.AutoFitColumnsToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'chkCompressed
        '
        Me.chkCompressed.Checked = True
        Me.chkCompressed.CheckOnClick = True
        Me.chkCompressed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCompressed.Name = "chkCompressed"
        Me.chkCompressed.Size = New System.Drawing.Size(270, 22)
        Me.chkCompressed.Text = "Request History in &Compressed Form"
        '
        'AlwaysVisibleToolStripMenuItem
        '
        Me.AlwaysVisibleToolStripMenuItem.Name = "AlwaysVisibleToolStripMenuItem"
        Me.AlwaysVisibleToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.AlwaysVisibleToolStripMenuItem.Text = "&Always Visible"
        '
        'AutoFitColumnsToolStripMenuItem
        '
        Me.AutoFitColumnsToolStripMenuItem.Name = "AutoFitColumnsToolStripMenuItem"
        Me.AutoFitColumnsToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.AutoFitColumnsToolStripMenuItem.Text = "Auto&Fit Columns"
        '
        'RefreshHistoryToolStripMenuItem
        '
        Me.RefreshHistoryToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RefreshHistoryToolStripMenuItem.Name = "RefreshHistoryToolStripMenuItem"
        Me.RefreshHistoryToolStripMenuItem.Size = New System.Drawing.Size(99, 20)
        Me.RefreshHistoryToolStripMenuItem.Text = "&Refresh History"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Select Report"
        '
        'cmbReport
        '
        Me.cmbReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReport.FormattingEnabled = True
        Me.cmbReport.Location = New System.Drawing.Point(96, 27)
        Me.cmbReport.Name = "cmbReport"
        Me.cmbReport.Size = New System.Drawing.Size(352, 21)
        Me.cmbReport.TabIndex = 7
        '
        'cmbSecurity
        '
        Me.cmbSecurity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSecurity.FormattingEnabled = True
        Me.cmbSecurity.Location = New System.Drawing.Point(96, 53)
        Me.cmbSecurity.Name = "cmbSecurity"
        Me.cmbSecurity.Size = New System.Drawing.Size(352, 21)
        Me.cmbSecurity.TabIndex = 8
        '
        'btnReport
        '
        Me.btnReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReport.Location = New System.Drawing.Point(454, 27)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(146, 23)
        Me.btnReport.TabIndex = 9
        Me.btnReport.Text = "Generate Report"
        Me.btnReport.UseVisualStyleBackColor = True
        '
        'lblSecurity
        '
        Me.lblSecurity.AutoSize = True
        Me.lblSecurity.Location = New System.Drawing.Point(12, 58)
        Me.lblSecurity.Name = "lblSecurity"
        Me.lblSecurity.Size = New System.Drawing.Size(78, 13)
        Me.lblSecurity.TabIndex = 10
        Me.lblSecurity.Text = "Select Security"
        '
        'lblLastHistory
        '
        Me.lblLastHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblLastHistory.Location = New System.Drawing.Point(12, 117)
        Me.lblLastHistory.Name = "lblLastHistory"
        Me.lblLastHistory.Size = New System.Drawing.Size(588, 20)
        Me.lblLastHistory.TabIndex = 11
        Me.lblLastHistory.Text = "Status"
        '
        'btnExportExcel
        '
        Me.btnExportExcel.Location = New System.Drawing.Point(454, 53)
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Size = New System.Drawing.Size(146, 23)
        Me.btnExportExcel.TabIndex = 12
        Me.btnExportExcel.Text = "Export Table to Excel"
        Me.btnExportExcel.UseVisualStyleBackColor = True
        '
        'tabStudent
        '
        Me.tabStudent.Controls.Add(Me.tabTable)
        Me.tabStudent.Controls.Add(Me.tabGraph)
        Me.tabStudent.Location = New System.Drawing.Point(12, 140)
        Me.tabStudent.Name = "tabStudent"
        Me.tabStudent.SelectedIndex = 0
        Me.tabStudent.Size = New System.Drawing.Size(588, 320)
        Me.tabStudent.TabIndex = 13
        '
        'tabTable
        '
        Me.tabTable.Controls.Add(Me.grdHistory)
        Me.tabTable.Location = New System.Drawing.Point(4, 22)
        Me.tabTable.Name = "tabTable"
        Me.tabTable.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTable.Size = New System.Drawing.Size(580, 294)
        Me.tabTable.TabIndex = 0
        Me.tabTable.Text = "Table"
        Me.tabTable.UseVisualStyleBackColor = True
        '
        'tabGraph
        '
        Me.tabGraph.Controls.Add(Me.tsPlot)
        Me.tabGraph.Controls.Add(Me.splitPlot)
        Me.tabGraph.Location = New System.Drawing.Point(4, 22)
        Me.tabGraph.Name = "tabGraph"
        Me.tabGraph.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGraph.Size = New System.Drawing.Size(602, 294)
        Me.tabGraph.TabIndex = 1
        Me.tabGraph.Text = "Graphs"
        Me.tabGraph.UseVisualStyleBackColor = True
        '
        'tsPlot
        '
        Me.tsPlot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCombo, Me.btnPlot, Me.btnPlotCAR, Me.btnCopyImage, Me.btnCopyGrid})
        Me.tsPlot.Location = New System.Drawing.Point(3, 3)
        Me.tsPlot.Name = "tsPlot"
        Me.tsPlot.Size = New System.Drawing.Size(596, 25)
        Me.tsPlot.TabIndex = 0
        Me.tsPlot.Text = "tsGraph"
        '
        'tsCombo
        '
        Me.tsCombo.AutoSize = False
        Me.tsCombo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsCombo.Name = "tsCombo"
        Me.tsCombo.Size = New System.Drawing.Size(300, 23)
        '
        'btnPlot
        '
        Me.btnPlot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPlot.Image = CType(resources.GetObject("btnPlot.Image"), System.Drawing.Image)
        Me.btnPlot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPlot.Name = "btnPlot"
        Me.btnPlot.Size = New System.Drawing.Size(32, 22)
        Me.btnPlot.Text = "Plot"
        '
        'btnPlotCAR
        '
        Me.btnPlotCAR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPlotCAR.Image = CType(resources.GetObject("btnPlotCAR.Image"), System.Drawing.Image)
        Me.btnPlotCAR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPlotCAR.Name = "btnPlotCAR"
        Me.btnPlotCAR.Size = New System.Drawing.Size(58, 22)
        Me.btnPlotCAR.Text = "Plot CAR"
        Me.btnPlotCAR.Visible = False
        '
        'btnCopyImage
        '
        Me.btnCopyImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopyImage.Image = CType(resources.GetObject("btnCopyImage.Image"), System.Drawing.Image)
        Me.btnCopyImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopyImage.Name = "btnCopyImage"
        Me.btnCopyImage.Size = New System.Drawing.Size(23, 22)
        Me.btnCopyImage.Text = "Copy Image"
        Me.btnCopyImage.ToolTipText = "Copy Image"
        '
        'btnCopyGrid
        '
        Me.btnCopyGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopyGrid.Image = CType(resources.GetObject("btnCopyGrid.Image"), System.Drawing.Image)
        Me.btnCopyGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopyGrid.Name = "btnCopyGrid"
        Me.btnCopyGrid.Size = New System.Drawing.Size(23, 22)
        Me.btnCopyGrid.Text = "Copy Values"
        '
        'splitPlot
        '
        Me.splitPlot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splitPlot.Location = New System.Drawing.Point(38, 72)
        Me.splitPlot.Name = "splitPlot"
        '
        'splitPlot.Panel1
        '
        Me.splitPlot.Panel1.Controls.Add(Me.pBoxPlot)
        '
        'splitPlot.Panel2
        '
        Me.splitPlot.Panel2.Controls.Add(Me.grdPlot)
        Me.splitPlot.Size = New System.Drawing.Size(312, 157)
        Me.splitPlot.SplitterDistance = 234
        Me.splitPlot.TabIndex = 2
        '
        'pBoxPlot
        '
        Me.pBoxPlot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pBoxPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pBoxPlot.Location = New System.Drawing.Point(0, 0)
        Me.pBoxPlot.Name = "pBoxPlot"
        Me.pBoxPlot.Size = New System.Drawing.Size(230, 153)
        Me.pBoxPlot.TabIndex = 1
        Me.pBoxPlot.TabStop = False
        '
        'grdPlot
        '
        Me.grdPlot.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPlot.Location = New System.Drawing.Point(0, 0)
        Me.grdPlot.Name = "grdPlot"
        Me.grdPlot.Size = New System.Drawing.Size(70, 153)
        Me.grdPlot.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(12, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(285, 39)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "The history is not refreshed in real time.  If you make a trade or want to recalcu" & _
            "late profits and losses, please Refesh History and then Generate Report. "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFIFO
        '
        Me.lblFIFO.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblFIFO.Location = New System.Drawing.Point(303, 76)
        Me.lblFIFO.Name = "lblFIFO"
        Me.lblFIFO.Size = New System.Drawing.Size(297, 39)
        Me.lblFIFO.TabIndex = 15
        Me.lblFIFO.Text = "FIFO VWAP is the volume-weighted average price calculated assuming that the first " & _
            "thing bought is the first thing sold and vice versa"
        Me.lblFIFO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmTraderHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(605, 465)
        Me.Controls.Add(Me.lblFIFO)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tabStudent)
        Me.Controls.Add(Me.btnExportExcel)
        Me.Controls.Add(Me.lblLastHistory)
        Me.Controls.Add(Me.lblSecurity)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.cmbSecurity)
        Me.Controls.Add(Me.cmbReport)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTraderHistory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trading History"
        CType(Me.grdHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tabStudent.ResumeLayout(False)
        Me.tabTable.ResumeLayout(False)
        Me.tabGraph.ResumeLayout(False)
        Me.tabGraph.PerformLayout()
        Me.tsPlot.ResumeLayout(False)
        Me.tsPlot.PerformLayout()
        Me.splitPlot.Panel1.ResumeLayout(False)
        Me.splitPlot.Panel2.ResumeLayout(False)
        Me.splitPlot.ResumeLayout(False)
        CType(Me.pBoxPlot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdHistory As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbReport As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSecurity As System.Windows.Forms.ComboBox
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents lblSecurity As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLastHistory As System.Windows.Forms.Label
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoFitColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkCompressed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExportExcel As System.Windows.Forms.Button
    Friend WithEvents tabStudent As System.Windows.Forms.TabControl
    Friend WithEvents tabTable As System.Windows.Forms.TabPage
    Friend WithEvents tabGraph As System.Windows.Forms.TabPage
    Friend WithEvents tsPlot As System.Windows.Forms.ToolStrip
    Friend WithEvents tsCombo As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents pBoxPlot As System.Windows.Forms.PictureBox
    Friend WithEvents splitPlot As System.Windows.Forms.SplitContainer
    Friend WithEvents grdPlot As System.Windows.Forms.DataGridView
    Friend WithEvents btnCopyImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopyGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPlot As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPlotCAR As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFIFO As System.Windows.Forms.Label
End Class
