<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPerformance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerformance))
        Me.dg = New System.Windows.Forms.DataGridView
        Me.splitPlot = New System.Windows.Forms.SplitContainer
        Me.pBoxPlot = New System.Windows.Forms.PictureBox
        Me.grdPlot = New System.Windows.Forms.DataGridView
        Me.lblStatus = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyPictureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyValuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitPlot.Panel1.SuspendLayout()
        Me.splitPlot.Panel2.SuspendLayout()
        Me.splitPlot.SuspendLayout()
        CType(Me.pBoxPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Dock = System.Windows.Forms.DockStyle.Top
        Me.dg.Location = New System.Drawing.Point(0, 24)
        Me.dg.Name = "dg"
        Me.dg.Size = New System.Drawing.Size(513, 61)
        Me.dg.TabIndex = 0
        '
        'splitPlot
        '
        Me.splitPlot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splitPlot.Location = New System.Drawing.Point(100, 138)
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
        Me.splitPlot.TabIndex = 3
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
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStatus.Location = New System.Drawing.Point(0, 85)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(513, 17)
        Me.lblStatus.TabIndex = 4
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.RefreshToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(513, 24)
        Me.MenuStrip1.TabIndex = 5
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
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.CloseToolStripMenuItem.Text = "&Close"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyPictureToolStripMenuItem, Me.CopyValuesToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyPictureToolStripMenuItem
        '
        Me.CopyPictureToolStripMenuItem.Image = CType(resources.GetObject("CopyPictureToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyPictureToolStripMenuItem.Name = "CopyPictureToolStripMenuItem"
        Me.CopyPictureToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CopyPictureToolStripMenuItem.Text = "Copy &Picture"
        '
        'CopyValuesToolStripMenuItem
        '
        Me.CopyValuesToolStripMenuItem.Image = CType(resources.GetObject("CopyValuesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyValuesToolStripMenuItem.Name = "CopyValuesToolStripMenuItem"
        Me.CopyValuesToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CopyValuesToolStripMenuItem.Text = "Copy &Values"
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.RefreshToolStripMenuItem.Text = "&Refresh"
        '
        'frmPerformance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(513, 432)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.splitPlot)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmPerformance"
        Me.Text = "Performance Report"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitPlot.Panel1.ResumeLayout(False)
        Me.splitPlot.Panel2.ResumeLayout(False)
        Me.splitPlot.ResumeLayout(False)
        CType(Me.pBoxPlot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents splitPlot As System.Windows.Forms.SplitContainer
    Friend WithEvents pBoxPlot As System.Windows.Forms.PictureBox
    Friend WithEvents grdPlot As System.Windows.Forms.DataGridView
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyPictureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyValuesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
