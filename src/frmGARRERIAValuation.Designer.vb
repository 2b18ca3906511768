<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGARRERIAValuation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGARRERIAValuation))
        Me.Grid1 = New AxMSFlexGridLib.AxMSFlexGrid()
        Me.cmdCalculate = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.UserTipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyCalculationDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlwaysVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Grid2 = New AxMSFlexGridLib.AxMSFlexGrid()
        Me.cmbStocks = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkOneStage = New System.Windows.Forms.CheckBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Grid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid1
        '
        Me.Grid1.Location = New System.Drawing.Point(12, 88)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.OcxState = CType(resources.GetObject("Grid1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Grid1.Size = New System.Drawing.Size(323, 381)
        Me.Grid1.TabIndex = 0
        '
        'cmdCalculate
        '
        Me.cmdCalculate.Location = New System.Drawing.Point(341, 34)
        Me.cmdCalculate.Name = "cmdCalculate"
        Me.cmdCalculate.Size = New System.Drawing.Size(112, 21)
        Me.cmdCalculate.TabIndex = 6
        Me.cmdCalculate.Text = "Calculate"
        Me.cmdCalculate.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserTipToolStripMenuItem, Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.ParametersToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(605, 24)
        Me.MenuStrip1.TabIndex = 7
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
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CopyallToolStripMenuItem, Me.CopyCalculationDetailsToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'CopyallToolStripMenuItem
        '
        Me.CopyallToolStripMenuItem.Name = "CopyallToolStripMenuItem"
        Me.CopyallToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.CopyallToolStripMenuItem.Text = "Copy &all"
        '
        'CopyCalculationDetailsToolStripMenuItem
        '
        Me.CopyCalculationDetailsToolStripMenuItem.Name = "CopyCalculationDetailsToolStripMenuItem"
        Me.CopyCalculationDetailsToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.CopyCalculationDetailsToolStripMenuItem.Text = "Copy Calculation Details"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlwaysVisibleToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'AlwaysVisibleToolStripMenuItem
        '
        Me.AlwaysVisibleToolStripMenuItem.Name = "AlwaysVisibleToolStripMenuItem"
        Me.AlwaysVisibleToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.AlwaysVisibleToolStripMenuItem.Text = "Always Visible"
        '
        'ParametersToolStripMenuItem
        '
        Me.ParametersToolStripMenuItem.Name = "ParametersToolStripMenuItem"
        Me.ParametersToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.ParametersToolStripMenuItem.Text = "&Parameters"
        '
        'Grid2
        '
        Me.Grid2.Location = New System.Drawing.Point(341, 88)
        Me.Grid2.Name = "Grid2"
        Me.Grid2.OcxState = CType(resources.GetObject("Grid2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Grid2.Size = New System.Drawing.Size(199, 381)
        Me.Grid2.TabIndex = 8
        '
        'cmbStocks
        '
        Me.cmbStocks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStocks.FormattingEnabled = True
        Me.cmbStocks.Location = New System.Drawing.Point(100, 34)
        Me.cmbStocks.Name = "cmbStocks"
        Me.cmbStocks.Size = New System.Drawing.Size(224, 21)
        Me.cmbStocks.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Select Stock"
        '
        'chkOneStage
        '
        Me.chkOneStage.AutoSize = True
        Me.chkOneStage.Checked = True
        Me.chkOneStage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOneStage.Location = New System.Drawing.Point(102, 63)
        Me.chkOneStage.Name = "chkOneStage"
        Me.chkOneStage.Size = New System.Drawing.Size(109, 17)
        Me.chkOneStage.TabIndex = 33
        Me.chkOneStage.Text = "One Stage Model"
        Me.chkOneStage.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 536)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(605, 23)
        Me.lblStatus.TabIndex = 34
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmGARRERIAValuation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(605, 559)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.chkOneStage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbStocks)
        Me.Controls.Add(Me.Grid2)
        Me.Controls.Add(Me.cmdCalculate)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmGARRERIAValuation"
        Me.Text = "GARRERIA Valuation Tutor"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Grid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Grid1 As AxMSFlexGridLib.AxMSFlexGrid
    Friend WithEvents cmdCalculate As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Grid2 As AxMSFlexGridLib.AxMSFlexGrid
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyCalculationDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserTipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbStocks As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkOneStage As System.Windows.Forms.CheckBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
