<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupport))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuItemUserTip = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopySelectionCTRLCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlwaysOnTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlwaysOnTopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransparencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutofitColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWebMontage = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectTickersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowMontageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdPortfolio = New AxMSFlexGridLib.AxMSFlexGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dgQuotes = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.grdPortfolio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgQuotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemUserTip, Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.mnuAlwaysOnTop, Me.mnuWebMontage})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(509, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MenuItemUserTip
        '
        Me.MenuItemUserTip.Image = CType(resources.GetObject("MenuItemUserTip.Image"), System.Drawing.Image)
        Me.MenuItemUserTip.Name = "MenuItemUserTip"
        Me.MenuItemUserTip.Size = New System.Drawing.Size(78, 20)
        Me.MenuItemUserTip.Text = "&User Tip"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem.Text = "C&lose"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopySelectionCTRLCToolStripMenuItem, Me.CopyAllToolStripMenuItem, Me.FindToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopySelectionCTRLCToolStripMenuItem
        '
        Me.CopySelectionCTRLCToolStripMenuItem.Name = "CopySelectionCTRLCToolStripMenuItem"
        Me.CopySelectionCTRLCToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.CopySelectionCTRLCToolStripMenuItem.Text = "Copy Selection"
        '
        'CopyAllToolStripMenuItem
        '
        Me.CopyAllToolStripMenuItem.Name = "CopyAllToolStripMenuItem"
        Me.CopyAllToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.CopyAllToolStripMenuItem.Text = "Copy All"
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.FindToolStripMenuItem.Text = "Find"
        '
        'mnuAlwaysOnTop
        '
        Me.mnuAlwaysOnTop.CheckOnClick = True
        Me.mnuAlwaysOnTop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlwaysOnTopToolStripMenuItem, Me.TransparencyToolStripMenuItem, Me.AutofitColumnsToolStripMenuItem})
        Me.mnuAlwaysOnTop.Name = "mnuAlwaysOnTop"
        Me.mnuAlwaysOnTop.Size = New System.Drawing.Size(61, 20)
        Me.mnuAlwaysOnTop.Text = "&Options"
        '
        'AlwaysOnTopToolStripMenuItem
        '
        Me.AlwaysOnTopToolStripMenuItem.Checked = True
        Me.AlwaysOnTopToolStripMenuItem.CheckOnClick = True
        Me.AlwaysOnTopToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AlwaysOnTopToolStripMenuItem.Name = "AlwaysOnTopToolStripMenuItem"
        Me.AlwaysOnTopToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.AlwaysOnTopToolStripMenuItem.Text = "&Always Visible"
        '
        'TransparencyToolStripMenuItem
        '
        Me.TransparencyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.TransparencyToolStripMenuItem.Name = "TransparencyToolStripMenuItem"
        Me.TransparencyToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.TransparencyToolStripMenuItem.Text = "&Opacity"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem2.Text = "50%"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem3.Text = "75%"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem4.Text = "100%"
        '
        'AutofitColumnsToolStripMenuItem
        '
        Me.AutofitColumnsToolStripMenuItem.Name = "AutofitColumnsToolStripMenuItem"
        Me.AutofitColumnsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.AutofitColumnsToolStripMenuItem.Text = "Autofit Columns"
        '
        'mnuWebMontage
        '
        Me.mnuWebMontage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectTickersToolStripMenuItem, Me.ShowMontageToolStripMenuItem})
        Me.mnuWebMontage.Name = "mnuWebMontage"
        Me.mnuWebMontage.Size = New System.Drawing.Size(94, 20)
        Me.mnuWebMontage.Text = "Web Montage"
        '
        'SelectTickersToolStripMenuItem
        '
        Me.SelectTickersToolStripMenuItem.Name = "SelectTickersToolStripMenuItem"
        Me.SelectTickersToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.SelectTickersToolStripMenuItem.Text = "Select Tickers"
        '
        'ShowMontageToolStripMenuItem
        '
        Me.ShowMontageToolStripMenuItem.Name = "ShowMontageToolStripMenuItem"
        Me.ShowMontageToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ShowMontageToolStripMenuItem.Text = "Show Montage"
        '
        'grdPortfolio
        '
        Me.grdPortfolio.Location = New System.Drawing.Point(0, 54)
        Me.grdPortfolio.Name = "grdPortfolio"
        Me.grdPortfolio.OcxState = CType(resources.GetObject("grdPortfolio.OcxState"), System.Windows.Forms.AxHost.State)
        Me.grdPortfolio.Size = New System.Drawing.Size(353, 85)
        Me.grdPortfolio.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(329, 27)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Note: Indicative Quotes Only.  All settlement is at real-time prices at the serve" & _
            "r."
        '
        'dgQuotes
        '
        Me.dgQuotes.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgQuotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgQuotes.Location = New System.Drawing.Point(12, 145)
        Me.dgQuotes.Name = "dgQuotes"
        Me.dgQuotes.Size = New System.Drawing.Size(303, 83)
        Me.dgQuotes.TabIndex = 4
        Me.dgQuotes.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "redchart.png")
        Me.ImageList1.Images.SetKeyName(1, "blueChart.png")
        Me.ImageList1.Images.SetKeyName(2, "blueChart64.jpg")
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(357, 187)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(97, 90)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'frmSupport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(509, 454)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.dgQuotes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grdPortfolio)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(200, 100)
        Me.Name = "frmSupport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ticker Window.  Double Click ticker to trade"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.grdPortfolio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgQuotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopySelectionCTRLCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlwaysOnTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransparencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdPortfolio As AxMSFlexGridLib.AxMSFlexGrid
    Friend WithEvents MenuItemUserTip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysOnTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuWebMontage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectTickersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowMontageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutofitColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dgQuotes As System.Windows.Forms.DataGridView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
