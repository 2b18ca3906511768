<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModeratorHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModeratorHistory))
        Me.grdModerator = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblOnDate = New System.Windows.Forms.Label
        Me.cmbDate = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnPerformanceHistory = New System.Windows.Forms.Button
        Me.btnTradeActivity = New System.Windows.Forms.Button
        Me.btnExportExcel = New System.Windows.Forms.Button
        Me.btnGenerateReport = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbReport = New System.Windows.Forms.ComboBox
        Me.cmbTraders = New System.Windows.Forms.ComboBox
        Me.btnGetData = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblStatus2 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripCompressed = New System.Windows.Forms.ToolStripMenuItem
        Me.AlwaysVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoFitColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelHist = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PerformanceHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TradeActivityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StudentAccountInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tabModerator = New System.Windows.Forms.TabControl
        Me.tabTable = New System.Windows.Forms.TabPage
        Me.tabGraph = New System.Windows.Forms.TabPage
        Me.splitPlot = New System.Windows.Forms.SplitContainer
        Me.pBoxGraph = New System.Windows.Forms.PictureBox
        Me.grdPlot = New System.Windows.Forms.DataGridView
        Me.tsPlot = New System.Windows.Forms.ToolStrip
        Me.tsMenuPlot = New System.Windows.Forms.ToolStripComboBox
        Me.tsMenuPlot2 = New System.Windows.Forms.ToolStripComboBox
        Me.btnPlot = New System.Windows.Forms.ToolStripButton
        Me.btnCopyImage = New System.Windows.Forms.ToolStripButton
        Me.btnCopyGrid = New System.Windows.Forms.ToolStripButton
        Me.chkIgnoreMe = New System.Windows.Forms.CheckBox
        CType(Me.grdModerator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.tabModerator.SuspendLayout()
        Me.tabTable.SuspendLayout()
        Me.tabGraph.SuspendLayout()
        Me.splitPlot.Panel1.SuspendLayout()
        Me.splitPlot.Panel2.SuspendLayout()
        Me.splitPlot.SuspendLayout()
        CType(Me.pBoxGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsPlot.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdModerator
        '
        Me.grdModerator.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdModerator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdModerator.Location = New System.Drawing.Point(3, 3)
        Me.grdModerator.Name = "grdModerator"
        Me.grdModerator.Size = New System.Drawing.Size(773, 221)
        Me.grdModerator.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIgnoreMe)
        Me.GroupBox1.Controls.Add(Me.lblOnDate)
        Me.GroupBox1.Controls.Add(Me.cmbDate)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnPerformanceHistory)
        Me.GroupBox1.Controls.Add(Me.btnTradeActivity)
        Me.GroupBox1.Controls.Add(Me.btnExportExcel)
        Me.GroupBox1.Controls.Add(Me.btnGenerateReport)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbReport)
        Me.GroupBox1.Controls.Add(Me.cmbTraders)
        Me.GroupBox1.Controls.Add(Me.btnGetData)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 30)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(787, 137)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'lblOnDate
        '
        Me.lblOnDate.Location = New System.Drawing.Point(190, 109)
        Me.lblOnDate.Name = "lblOnDate"
        Me.lblOnDate.Size = New System.Drawing.Size(136, 20)
        Me.lblOnDate.TabIndex = 24
        Me.lblOnDate.Text = "On Date"
        Me.lblOnDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbDate
        '
        Me.cmbDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDate.FormattingEnabled = True
        Me.cmbDate.Location = New System.Drawing.Point(337, 109)
        Me.cmbDate.Name = "cmbDate"
        Me.cmbDate.Size = New System.Drawing.Size(136, 21)
        Me.cmbDate.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(479, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(8, 120)
        Me.Label3.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(7, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(466, 29)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Click the data to download.  Then select the report from the dropdown and click """ & _
            "Generate Report"""
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPerformanceHistory
        '
        Me.btnPerformanceHistory.Location = New System.Drawing.Point(6, 48)
        Me.btnPerformanceHistory.Name = "btnPerformanceHistory"
        Me.btnPerformanceHistory.Size = New System.Drawing.Size(178, 24)
        Me.btnPerformanceHistory.TabIndex = 20
        Me.btnPerformanceHistory.Text = "Download Performance History"
        Me.btnPerformanceHistory.UseVisualStyleBackColor = True
        '
        'btnTradeActivity
        '
        Me.btnTradeActivity.Location = New System.Drawing.Point(7, 79)
        Me.btnTradeActivity.Name = "btnTradeActivity"
        Me.btnTradeActivity.Size = New System.Drawing.Size(177, 24)
        Me.btnTradeActivity.TabIndex = 19
        Me.btnTradeActivity.Text = "Download Trade Activity History"
        Me.btnTradeActivity.UseVisualStyleBackColor = True
        '
        'btnExportExcel
        '
        Me.btnExportExcel.Enabled = False
        Me.btnExportExcel.Location = New System.Drawing.Point(337, 79)
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Size = New System.Drawing.Size(136, 24)
        Me.btnExportExcel.TabIndex = 18
        Me.btnExportExcel.Text = "Export Table to Excel"
        Me.btnExportExcel.UseVisualStyleBackColor = True
        '
        'btnGenerateReport
        '
        Me.btnGenerateReport.Enabled = False
        Me.btnGenerateReport.Location = New System.Drawing.Point(190, 79)
        Me.btnGenerateReport.Name = "btnGenerateReport"
        Me.btnGenerateReport.Size = New System.Drawing.Size(141, 24)
        Me.btnGenerateReport.TabIndex = 17
        Me.btnGenerateReport.Text = "Generate Report"
        Me.btnGenerateReport.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(493, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(284, 42)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "You can also see the detailed history of any student;  select the student name a" & _
            "nd download the student's history; each student's history will appear in a new w" & _
            "indow"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbReport
        '
        Me.cmbReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReport.FormattingEnabled = True
        Me.cmbReport.Location = New System.Drawing.Point(190, 48)
        Me.cmbReport.Name = "cmbReport"
        Me.cmbReport.Size = New System.Drawing.Size(283, 21)
        Me.cmbReport.TabIndex = 3
        '
        'cmbTraders
        '
        Me.cmbTraders.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTraders.FormattingEnabled = True
        Me.cmbTraders.Location = New System.Drawing.Point(493, 69)
        Me.cmbTraders.Name = "cmbTraders"
        Me.cmbTraders.Size = New System.Drawing.Size(284, 21)
        Me.cmbTraders.TabIndex = 15
        '
        'btnGetData
        '
        Me.btnGetData.Location = New System.Drawing.Point(493, 99)
        Me.btnGetData.Name = "btnGetData"
        Me.btnGetData.Size = New System.Drawing.Size(284, 24)
        Me.btnGetData.TabIndex = 6
        Me.btnGetData.Text = "Download History of Student"
        Me.btnGetData.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(18, 170)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(423, 24)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "Status"
        '
        'lblStatus2
        '
        Me.lblStatus2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus2.Location = New System.Drawing.Point(447, 170)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(355, 24)
        Me.lblStatus2.TabIndex = 3
        Me.lblStatus2.Text = "Status"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.RefreshHistoryToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(814, 24)
        Me.MenuStrip1.TabIndex = 4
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
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripCompressed, Me.AlwaysVisibleToolStripMenuItem, Me.AutoFitColumnsToolStripMenuItem, Me.mnuDelHist})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'ToolStripCompressed
        '
        Me.ToolStripCompressed.Checked = True
        Me.ToolStripCompressed.CheckOnClick = True
        Me.ToolStripCompressed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripCompressed.Name = "ToolStripCompressed"
        Me.ToolStripCompressed.Size = New System.Drawing.Size(270, 22)
        Me.ToolStripCompressed.Text = "Request History in &Compressed Form"
        '
        'AlwaysVisibleToolStripMenuItem
        '
        Me.AlwaysVisibleToolStripMenuItem.CheckOnClick = True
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
        'mnuDelHist
        '
        Me.mnuDelHist.Name = "mnuDelHist"
        Me.mnuDelHist.Size = New System.Drawing.Size(270, 22)
        Me.mnuDelHist.Text = "Delete History and Reset Positions"
        Me.mnuDelHist.Visible = False
        '
        'RefreshHistoryToolStripMenuItem
        '
        Me.RefreshHistoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PerformanceHistoryToolStripMenuItem, Me.TradeActivityToolStripMenuItem, Me.StudentAccountInformationToolStripMenuItem})
        Me.RefreshHistoryToolStripMenuItem.Name = "RefreshHistoryToolStripMenuItem"
        Me.RefreshHistoryToolStripMenuItem.Size = New System.Drawing.Size(99, 20)
        Me.RefreshHistoryToolStripMenuItem.Text = "&Refresh History"
        '
        'PerformanceHistoryToolStripMenuItem
        '
        Me.PerformanceHistoryToolStripMenuItem.Name = "PerformanceHistoryToolStripMenuItem"
        Me.PerformanceHistoryToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.PerformanceHistoryToolStripMenuItem.Text = "&Performance History"
        '
        'TradeActivityToolStripMenuItem
        '
        Me.TradeActivityToolStripMenuItem.Name = "TradeActivityToolStripMenuItem"
        Me.TradeActivityToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.TradeActivityToolStripMenuItem.Text = "&Trade Activity"
        '
        'StudentAccountInformationToolStripMenuItem
        '
        Me.StudentAccountInformationToolStripMenuItem.Name = "StudentAccountInformationToolStripMenuItem"
        Me.StudentAccountInformationToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.StudentAccountInformationToolStripMenuItem.Text = "Student &Account Information"
        '
        'tabModerator
        '
        Me.tabModerator.Controls.Add(Me.tabTable)
        Me.tabModerator.Controls.Add(Me.tabGraph)
        Me.tabModerator.Location = New System.Drawing.Point(15, 197)
        Me.tabModerator.Name = "tabModerator"
        Me.tabModerator.SelectedIndex = 0
        Me.tabModerator.Size = New System.Drawing.Size(787, 253)
        Me.tabModerator.TabIndex = 5
        '
        'tabTable
        '
        Me.tabTable.Controls.Add(Me.grdModerator)
        Me.tabTable.Location = New System.Drawing.Point(4, 22)
        Me.tabTable.Name = "tabTable"
        Me.tabTable.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTable.Size = New System.Drawing.Size(779, 227)
        Me.tabTable.TabIndex = 0
        Me.tabTable.Text = "Table"
        Me.tabTable.UseVisualStyleBackColor = True
        '
        'tabGraph
        '
        Me.tabGraph.Controls.Add(Me.splitPlot)
        Me.tabGraph.Controls.Add(Me.tsPlot)
        Me.tabGraph.Location = New System.Drawing.Point(4, 22)
        Me.tabGraph.Name = "tabGraph"
        Me.tabGraph.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGraph.Size = New System.Drawing.Size(779, 227)
        Me.tabGraph.TabIndex = 1
        Me.tabGraph.Text = "Graph"
        Me.tabGraph.UseVisualStyleBackColor = True
        '
        'splitPlot
        '
        Me.splitPlot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splitPlot.Location = New System.Drawing.Point(36, 151)
        Me.splitPlot.Name = "splitPlot"
        '
        'splitPlot.Panel1
        '
        Me.splitPlot.Panel1.Controls.Add(Me.pBoxGraph)
        '
        'splitPlot.Panel2
        '
        Me.splitPlot.Panel2.Controls.Add(Me.grdPlot)
        Me.splitPlot.Size = New System.Drawing.Size(438, 63)
        Me.splitPlot.SplitterDistance = 340
        Me.splitPlot.TabIndex = 4
        '
        'pBoxGraph
        '
        Me.pBoxGraph.BackColor = System.Drawing.Color.Transparent
        Me.pBoxGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pBoxGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pBoxGraph.Location = New System.Drawing.Point(0, 0)
        Me.pBoxGraph.Name = "pBoxGraph"
        Me.pBoxGraph.Size = New System.Drawing.Size(336, 59)
        Me.pBoxGraph.TabIndex = 0
        Me.pBoxGraph.TabStop = False
        '
        'grdPlot
        '
        Me.grdPlot.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPlot.Location = New System.Drawing.Point(0, 0)
        Me.grdPlot.Name = "grdPlot"
        Me.grdPlot.Size = New System.Drawing.Size(90, 59)
        Me.grdPlot.TabIndex = 2
        '
        'tsPlot
        '
        Me.tsPlot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsMenuPlot, Me.tsMenuPlot2, Me.btnPlot, Me.btnCopyImage, Me.btnCopyGrid})
        Me.tsPlot.Location = New System.Drawing.Point(3, 3)
        Me.tsPlot.Name = "tsPlot"
        Me.tsPlot.Size = New System.Drawing.Size(666, 25)
        Me.tsPlot.TabIndex = 3
        Me.tsPlot.Text = "ToolStrip1"
        Me.tsPlot.Visible = False
        '
        'tsMenuPlot
        '
        Me.tsMenuPlot.AutoSize = False
        Me.tsMenuPlot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsMenuPlot.Name = "tsMenuPlot"
        Me.tsMenuPlot.Size = New System.Drawing.Size(200, 23)
        '
        'tsMenuPlot2
        '
        Me.tsMenuPlot2.AutoSize = False
        Me.tsMenuPlot2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsMenuPlot2.Name = "tsMenuPlot2"
        Me.tsMenuPlot2.Size = New System.Drawing.Size(121, 23)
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
        'chkIgnoreMe
        '
        Me.chkIgnoreMe.AutoSize = True
        Me.chkIgnoreMe.Checked = True
        Me.chkIgnoreMe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoreMe.Location = New System.Drawing.Point(7, 109)
        Me.chkIgnoreMe.Name = "chkIgnoreMe"
        Me.chkIgnoreMe.Size = New System.Drawing.Size(144, 17)
        Me.chkIgnoreMe.TabIndex = 25
        Me.chkIgnoreMe.Text = "Exclude My Performance"
        Me.chkIgnoreMe.UseVisualStyleBackColor = True
        '
        'frmModeratorHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(814, 462)
        Me.Controls.Add(Me.tabModerator)
        Me.Controls.Add(Me.lblStatus2)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmModeratorHistory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Instructor Reports"
        CType(Me.grdModerator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tabModerator.ResumeLayout(False)
        Me.tabTable.ResumeLayout(False)
        Me.tabGraph.ResumeLayout(False)
        Me.tabGraph.PerformLayout()
        Me.splitPlot.Panel1.ResumeLayout(False)
        Me.splitPlot.Panel2.ResumeLayout(False)
        Me.splitPlot.ResumeLayout(False)
        CType(Me.pBoxGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsPlot.ResumeLayout(False)
        Me.tsPlot.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdModerator As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnGetData As System.Windows.Forms.Button
    Friend WithEvents cmbTraders As System.Windows.Forms.ComboBox
    Friend WithEvents cmbReport As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnGenerateReport As System.Windows.Forms.Button
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripCompressed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoFitColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExportExcel As System.Windows.Forms.Button
    Friend WithEvents tabModerator As System.Windows.Forms.TabControl
    Friend WithEvents tabTable As System.Windows.Forms.TabPage
    Friend WithEvents tabGraph As System.Windows.Forms.TabPage
    Friend WithEvents pBoxGraph As System.Windows.Forms.PictureBox
    Friend WithEvents grdPlot As System.Windows.Forms.DataGridView
    Friend WithEvents tsPlot As System.Windows.Forms.ToolStrip
    Friend WithEvents tsMenuPlot As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsMenuPlot2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnPlot As System.Windows.Forms.ToolStripButton
    Friend WithEvents splitPlot As System.Windows.Forms.SplitContainer
    Friend WithEvents btnCopyImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopyGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTradeActivity As System.Windows.Forms.Button
    Friend WithEvents btnPerformanceHistory As System.Windows.Forms.Button
    Friend WithEvents PerformanceHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TradeActivityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StudentAccountInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents mnuDelHist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbDate As System.Windows.Forms.ComboBox
    Friend WithEvents lblOnDate As System.Windows.Forms.Label
    Friend WithEvents chkIgnoreMe As System.Windows.Forms.CheckBox
End Class
