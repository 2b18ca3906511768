<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSession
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSession))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblPerfTime = New System.Windows.Forms.Label
        Me.btnPositions = New System.Windows.Forms.Button
        Me.btnMVHistory = New System.Windows.Forms.Button
        Me.btnMM = New System.Windows.Forms.Button
        Me.cmbMM = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSession = New System.Windows.Forms.Label
        Me.btnEnd = New System.Windows.Forms.Button
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnPause = New System.Windows.Forms.Button
        Me.btnStartOld = New System.Windows.Forms.Button
        Me.btnStartNew = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rdSharpe = New System.Windows.Forms.RadioButton
        Me.rdMktVal = New System.Windows.Forms.RadioButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tbPerformance = New System.Windows.Forms.TabPage
        Me.splitPlot = New System.Windows.Forms.SplitContainer
        Me.pBoxPlot = New System.Windows.Forms.PictureBox
        Me.grdPlot = New System.Windows.Forms.DataGridView
        Me.tbMktVal = New System.Windows.Forms.TabPage
        Me.pnlMktVal = New System.Windows.Forms.Panel
        Me.dgMV = New System.Windows.Forms.DataGridView
        Me.tbPosition = New System.Windows.Forms.TabPage
        Me.dgPosition = New System.Windows.Forms.DataGridView
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemConnectedOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.AlwaysVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.DisconnectTradersOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshPerformanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshListOfConnectedTradersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbPerformance.SuspendLayout()
        Me.splitPlot.Panel1.SuspendLayout()
        Me.splitPlot.Panel2.SuspendLayout()
        Me.splitPlot.SuspendLayout()
        CType(Me.pBoxPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbMktVal.SuspendLayout()
        Me.pnlMktVal.SuspendLayout()
        CType(Me.dgMV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbPosition.SuspendLayout()
        CType(Me.dgPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblPerfTime)
        Me.Panel1.Controls.Add(Me.btnPositions)
        Me.Panel1.Controls.Add(Me.btnMVHistory)
        Me.Panel1.Controls.Add(Me.btnMM)
        Me.Panel1.Controls.Add(Me.cmbMM)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblSession)
        Me.Panel1.Controls.Add(Me.btnEnd)
        Me.Panel1.Controls.Add(Me.btnStart)
        Me.Panel1.Controls.Add(Me.btnPause)
        Me.Panel1.Controls.Add(Me.btnStartOld)
        Me.Panel1.Controls.Add(Me.btnStartNew)
        Me.Panel1.Location = New System.Drawing.Point(12, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(572, 117)
        Me.Panel1.TabIndex = 0
        '
        'lblPerfTime
        '
        Me.lblPerfTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPerfTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPerfTime.Location = New System.Drawing.Point(351, 91)
        Me.lblPerfTime.Name = "lblPerfTime"
        Me.lblPerfTime.Size = New System.Drawing.Size(208, 18)
        Me.lblPerfTime.TabIndex = 11
        '
        'btnPositions
        '
        Me.btnPositions.Enabled = False
        Me.btnPositions.Location = New System.Drawing.Point(186, 89)
        Me.btnPositions.Name = "btnPositions"
        Me.btnPositions.Size = New System.Drawing.Size(157, 21)
        Me.btnPositions.TabIndex = 10
        Me.btnPositions.Text = "Request Positions"
        Me.ToolTip1.SetToolTip(Me.btnPositions, "Click to see the current position of every trader in the session")
        Me.btnPositions.UseVisualStyleBackColor = True
        '
        'btnMVHistory
        '
        Me.btnMVHistory.Enabled = False
        Me.btnMVHistory.Location = New System.Drawing.Point(9, 89)
        Me.btnMVHistory.Name = "btnMVHistory"
        Me.btnMVHistory.Size = New System.Drawing.Size(171, 21)
        Me.btnMVHistory.TabIndex = 1
        Me.btnMVHistory.Text = "Request Market Value History"
        Me.ToolTip1.SetToolTip(Me.btnMVHistory, "Click to obtain the mark-to-market values for the duration of the sesison")
        Me.btnMVHistory.UseVisualStyleBackColor = True
        '
        'btnMM
        '
        Me.btnMM.Location = New System.Drawing.Point(268, 6)
        Me.btnMM.Name = "btnMM"
        Me.btnMM.Size = New System.Drawing.Size(103, 21)
        Me.btnMM.TabIndex = 9
        Me.btnMM.Text = "Submit"
        Me.ToolTip1.SetToolTip(Me.btnMM, "You must set this before any session can be started")
        Me.btnMM.UseVisualStyleBackColor = True
        '
        'cmbMM
        '
        Me.cmbMM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMM.FormattingEnabled = True
        Me.cmbMM.Location = New System.Drawing.Point(165, 6)
        Me.cmbMM.Name = "cmbMM"
        Me.cmbMM.Size = New System.Drawing.Size(97, 21)
        Me.cmbMM.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(153, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Mark to Market every (minutes)"
        '
        'lblSession
        '
        Me.lblSession.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSession.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSession.Location = New System.Drawing.Point(10, 60)
        Me.lblSession.Name = "lblSession"
        Me.lblSession.Size = New System.Drawing.Size(550, 26)
        Me.lblSession.TabIndex = 6
        Me.lblSession.Text = "Session Status"
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(453, 32)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(103, 21)
        Me.btnEnd.TabIndex = 5
        Me.btnEnd.Text = "End Session for All"
        Me.ToolTip1.SetToolTip(Me.btnEnd, "End the session; this will disconnect all traders")
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(233, 32)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(103, 21)
        Me.btnStart.TabIndex = 4
        Me.btnStart.Text = "Start"
        Me.ToolTip1.SetToolTip(Me.btnStart, "Permit trading")
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnPause
        '
        Me.btnPause.Location = New System.Drawing.Point(345, 32)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(103, 21)
        Me.btnPause.TabIndex = 2
        Me.btnPause.Text = "Pause"
        Me.ToolTip1.SetToolTip(Me.btnPause, "Pause/resume trading")
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'btnStartOld
        '
        Me.btnStartOld.Location = New System.Drawing.Point(121, 32)
        Me.btnStartOld.Name = "btnStartOld"
        Me.btnStartOld.Size = New System.Drawing.Size(103, 21)
        Me.btnStartOld.TabIndex = 1
        Me.btnStartOld.Text = "Previous Session"
        Me.ToolTip1.SetToolTip(Me.btnStartOld, "This will resume a previous session")
        Me.btnStartOld.UseVisualStyleBackColor = True
        '
        'btnStartNew
        '
        Me.btnStartNew.Location = New System.Drawing.Point(12, 32)
        Me.btnStartNew.Name = "btnStartNew"
        Me.btnStartNew.Size = New System.Drawing.Size(103, 21)
        Me.btnStartNew.TabIndex = 0
        Me.btnStartNew.Text = "New Session"
        Me.ToolTip1.SetToolTip(Me.btnStartNew, "A new session will delete all the history and reset everyone to their initial pos" & _
                "itions for this session")
        Me.btnStartNew.UseVisualStyleBackColor = True
        '
        'rdSharpe
        '
        Me.rdSharpe.AutoSize = True
        Me.rdSharpe.Location = New System.Drawing.Point(261, 5)
        Me.rdSharpe.Name = "rdSharpe"
        Me.rdSharpe.Size = New System.Drawing.Size(118, 17)
        Me.rdSharpe.TabIndex = 1
        Me.rdSharpe.Text = "View Sharpe Ratios"
        Me.ToolTip1.SetToolTip(Me.rdSharpe, "Sharpe Ratio")
        Me.rdSharpe.UseVisualStyleBackColor = True
        '
        'rdMktVal
        '
        Me.rdMktVal.AutoSize = True
        Me.rdMktVal.Checked = True
        Me.rdMktVal.Location = New System.Drawing.Point(127, 5)
        Me.rdMktVal.Name = "rdMktVal"
        Me.rdMktVal.Size = New System.Drawing.Size(119, 17)
        Me.rdMktVal.TabIndex = 0
        Me.rdMktVal.TabStop = True
        Me.rdMktVal.Text = "View Market Values"
        Me.ToolTip1.SetToolTip(Me.rdMktVal, "Historical Market Values")
        Me.rdMktVal.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbPerformance)
        Me.TabControl1.Controls.Add(Me.tbMktVal)
        Me.TabControl1.Controls.Add(Me.tbPosition)
        Me.TabControl1.Location = New System.Drawing.Point(12, 155)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(562, 298)
        Me.TabControl1.TabIndex = 1
        '
        'tbPerformance
        '
        Me.tbPerformance.Controls.Add(Me.splitPlot)
        Me.tbPerformance.Location = New System.Drawing.Point(4, 22)
        Me.tbPerformance.Name = "tbPerformance"
        Me.tbPerformance.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPerformance.Size = New System.Drawing.Size(554, 272)
        Me.tbPerformance.TabIndex = 2
        Me.tbPerformance.Text = "Performance"
        Me.tbPerformance.UseVisualStyleBackColor = True
        '
        'splitPlot
        '
        Me.splitPlot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splitPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitPlot.Location = New System.Drawing.Point(3, 3)
        Me.splitPlot.Name = "splitPlot"
        '
        'splitPlot.Panel1
        '
        Me.splitPlot.Panel1.Controls.Add(Me.pBoxPlot)
        '
        'splitPlot.Panel2
        '
        Me.splitPlot.Panel2.Controls.Add(Me.grdPlot)
        Me.splitPlot.Size = New System.Drawing.Size(548, 266)
        Me.splitPlot.SplitterDistance = 411
        Me.splitPlot.TabIndex = 4
        '
        'pBoxPlot
        '
        Me.pBoxPlot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pBoxPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pBoxPlot.Location = New System.Drawing.Point(0, 0)
        Me.pBoxPlot.Name = "pBoxPlot"
        Me.pBoxPlot.Size = New System.Drawing.Size(407, 262)
        Me.pBoxPlot.TabIndex = 1
        Me.pBoxPlot.TabStop = False
        '
        'grdPlot
        '
        Me.grdPlot.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPlot.Location = New System.Drawing.Point(0, 0)
        Me.grdPlot.Name = "grdPlot"
        Me.grdPlot.Size = New System.Drawing.Size(129, 262)
        Me.grdPlot.TabIndex = 0
        '
        'tbMktVal
        '
        Me.tbMktVal.Controls.Add(Me.pnlMktVal)
        Me.tbMktVal.Controls.Add(Me.dgMV)
        Me.tbMktVal.Location = New System.Drawing.Point(4, 22)
        Me.tbMktVal.Name = "tbMktVal"
        Me.tbMktVal.Padding = New System.Windows.Forms.Padding(3)
        Me.tbMktVal.Size = New System.Drawing.Size(554, 272)
        Me.tbMktVal.TabIndex = 0
        Me.tbMktVal.Text = "Market Value History"
        Me.tbMktVal.UseVisualStyleBackColor = True
        '
        'pnlMktVal
        '
        Me.pnlMktVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMktVal.Controls.Add(Me.rdSharpe)
        Me.pnlMktVal.Controls.Add(Me.rdMktVal)
        Me.pnlMktVal.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMktVal.Location = New System.Drawing.Point(3, 3)
        Me.pnlMktVal.Name = "pnlMktVal"
        Me.pnlMktVal.Size = New System.Drawing.Size(548, 29)
        Me.pnlMktVal.TabIndex = 1
        '
        'dgMV
        '
        Me.dgMV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgMV.Location = New System.Drawing.Point(3, 68)
        Me.dgMV.Name = "dgMV"
        Me.dgMV.Size = New System.Drawing.Size(548, 201)
        Me.dgMV.TabIndex = 0
        '
        'tbPosition
        '
        Me.tbPosition.Controls.Add(Me.dgPosition)
        Me.tbPosition.Location = New System.Drawing.Point(4, 22)
        Me.tbPosition.Name = "tbPosition"
        Me.tbPosition.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPosition.Size = New System.Drawing.Size(554, 272)
        Me.tbPosition.TabIndex = 1
        Me.tbPosition.Text = "Positions"
        Me.tbPosition.UseVisualStyleBackColor = True
        '
        'dgPosition
        '
        Me.dgPosition.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgPosition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgPosition.Location = New System.Drawing.Point(3, 3)
        Me.dgPosition.Name = "dgPosition"
        Me.dgPosition.Size = New System.Drawing.Size(548, 266)
        Me.dgPosition.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(608, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CloseToolStripMenuItem.Text = "Close&"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.ExportToExcelToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "&Export to Excel"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemConnectedOnly, Me.AlwaysVisibleToolStripMenuItem, Me.ToolStripSeparator1, Me.DisconnectTradersOnlyToolStripMenuItem, Me.RefreshPerformanceToolStripMenuItem, Me.RefreshListOfConnectedTradersToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'ToolStripMenuItemConnectedOnly
        '
        Me.ToolStripMenuItemConnectedOnly.CheckOnClick = True
        Me.ToolStripMenuItemConnectedOnly.Name = "ToolStripMenuItemConnectedOnly"
        Me.ToolStripMenuItemConnectedOnly.Size = New System.Drawing.Size(289, 22)
        Me.ToolStripMenuItemConnectedOnly.Text = "Rank Connected Traders Only"
        '
        'AlwaysVisibleToolStripMenuItem
        '
        Me.AlwaysVisibleToolStripMenuItem.Checked = True
        Me.AlwaysVisibleToolStripMenuItem.CheckOnClick = True
        Me.AlwaysVisibleToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AlwaysVisibleToolStripMenuItem.Name = "AlwaysVisibleToolStripMenuItem"
        Me.AlwaysVisibleToolStripMenuItem.Size = New System.Drawing.Size(289, 22)
        Me.AlwaysVisibleToolStripMenuItem.Text = "&Always Visible"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(286, 6)
        '
        'DisconnectTradersOnlyToolStripMenuItem
        '
        Me.DisconnectTradersOnlyToolStripMenuItem.Name = "DisconnectTradersOnlyToolStripMenuItem"
        Me.DisconnectTradersOnlyToolStripMenuItem.Size = New System.Drawing.Size(289, 22)
        Me.DisconnectTradersOnlyToolStripMenuItem.Text = "End Session but Disconnect Traders Only"
        '
        'RefreshPerformanceToolStripMenuItem
        '
        Me.RefreshPerformanceToolStripMenuItem.Name = "RefreshPerformanceToolStripMenuItem"
        Me.RefreshPerformanceToolStripMenuItem.Size = New System.Drawing.Size(289, 22)
        Me.RefreshPerformanceToolStripMenuItem.Text = "Refresh Performance"
        '
        'RefreshListOfConnectedTradersToolStripMenuItem
        '
        Me.RefreshListOfConnectedTradersToolStripMenuItem.Name = "RefreshListOfConnectedTradersToolStripMenuItem"
        Me.RefreshListOfConnectedTradersToolStripMenuItem.Size = New System.Drawing.Size(289, 22)
        Me.RefreshListOfConnectedTradersToolStripMenuItem.Text = "Refresh List of Connected Traders"
        '
        'frmSession
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 491)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSession"
        Me.Text = "Run a Session"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tbPerformance.ResumeLayout(False)
        Me.splitPlot.Panel1.ResumeLayout(False)
        Me.splitPlot.Panel2.ResumeLayout(False)
        Me.splitPlot.ResumeLayout(False)
        CType(Me.pBoxPlot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbMktVal.ResumeLayout(False)
        Me.pnlMktVal.ResumeLayout(False)
        Me.pnlMktVal.PerformLayout()
        CType(Me.dgMV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbPosition.ResumeLayout(False)
        CType(Me.dgPosition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnStartOld As System.Windows.Forms.Button
    Friend WithEvents btnStartNew As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents lblSession As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmbMM As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnMM As System.Windows.Forms.Button
    Friend WithEvents btnMVHistory As System.Windows.Forms.Button
    Friend WithEvents btnPositions As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbMktVal As System.Windows.Forms.TabPage
    Friend WithEvents dgMV As System.Windows.Forms.DataGridView
    Friend WithEvents tbPosition As System.Windows.Forms.TabPage
    Friend WithEvents tbPerformance As System.Windows.Forms.TabPage
    Friend WithEvents splitPlot As System.Windows.Forms.SplitContainer
    Friend WithEvents pBoxPlot As System.Windows.Forms.PictureBox
    Friend WithEvents grdPlot As System.Windows.Forms.DataGridView
    Friend WithEvents lblPerfTime As System.Windows.Forms.Label
    Friend WithEvents dgPosition As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlMktVal As System.Windows.Forms.Panel
    Friend WithEvents rdSharpe As System.Windows.Forms.RadioButton
    Friend WithEvents rdMktVal As System.Windows.Forms.RadioButton
    Friend WithEvents DisconnectTradersOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshPerformanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshListOfConnectedTradersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemConnectedOnly As System.Windows.Forms.ToolStripMenuItem

End Class
