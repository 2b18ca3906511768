<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmYahooQuotes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmYahooQuotes))
        Me.browserYahoo = New System.Windows.Forms.WebBrowser
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.CopyTickersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyYahooTickersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.AlwaysOnTopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnMontage = New System.Windows.Forms.ToolStripDropDownButton
        Me.SelectTickersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowMontageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnLock = New System.Windows.Forms.ToolStripButton
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton
        Me.YahooFinanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YahooLoginPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YahooPortfolioPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnFileOpen = New System.Windows.Forms.ToolStripButton
        Me.btnLeft = New System.Windows.Forms.ToolStripButton
        Me.btnRight = New System.Windows.Forms.ToolStripButton
        Me.txtYahooURL = New System.Windows.Forms.ToolStripTextBox
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton
        Me.btnStop = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'browserYahoo
        '
        Me.browserYahoo.Location = New System.Drawing.Point(72, 159)
        Me.browserYahoo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browserYahoo.Name = "browserYahoo"
        Me.browserYahoo.ScriptErrorsSuppressed = True
        Me.browserYahoo.Size = New System.Drawing.Size(143, 198)
        Me.browserYahoo.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripDropDownButton1, Me.btnMontage, Me.btnLock, Me.ToolStripDropDownButton2, Me.btnFileOpen, Me.btnLeft, Me.btnRight, Me.txtYahooURL, Me.btnRefresh, Me.btnStop})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(731, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(70, 22)
        Me.ToolStripButton1.Text = "User Tip"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyTickersToolStripMenuItem, Me.CopyYahooTickersToolStripMenuItem, Me.ToolStripSeparator1, Me.AlwaysOnTopToolStripMenuItem, Me.CloseToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripDropDownButton1.Text = "&Edit"
        Me.ToolStripDropDownButton1.ToolTipText = "Options"
        '
        'CopyTickersToolStripMenuItem
        '
        Me.CopyTickersToolStripMenuItem.Name = "CopyTickersToolStripMenuItem"
        Me.CopyTickersToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CopyTickersToolStripMenuItem.Text = "Copy &Case Tickers"
        '
        'CopyYahooTickersToolStripMenuItem
        '
        Me.CopyYahooTickersToolStripMenuItem.Name = "CopyYahooTickersToolStripMenuItem"
        Me.CopyYahooTickersToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CopyYahooTickersToolStripMenuItem.Text = "Copy &Yahoo Tickers"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(176, 6)
        '
        'AlwaysOnTopToolStripMenuItem
        '
        Me.AlwaysOnTopToolStripMenuItem.Name = "AlwaysOnTopToolStripMenuItem"
        Me.AlwaysOnTopToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AlwaysOnTopToolStripMenuItem.Text = "&Always Visible"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CloseToolStripMenuItem.Text = "C&lose"
        '
        'btnMontage
        '
        Me.btnMontage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMontage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectTickersToolStripMenuItem, Me.ShowMontageToolStripMenuItem})
        Me.btnMontage.Image = CType(resources.GetObject("btnMontage.Image"), System.Drawing.Image)
        Me.btnMontage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMontage.Name = "btnMontage"
        Me.btnMontage.Size = New System.Drawing.Size(68, 22)
        Me.btnMontage.Text = "Montage"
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
        'btnLock
        '
        Me.btnLock.AutoSize = False
        Me.btnLock.CheckOnClick = True
        Me.btnLock.Image = CType(resources.GetObject("btnLock.Image"), System.Drawing.Image)
        Me.btnLock.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLock.Name = "btnLock"
        Me.btnLock.Size = New System.Drawing.Size(125, 22)
        Me.btnLock.Text = "Browse"
        Me.btnLock.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLock.ToolTipText = "Lock the browser and prevent clicks from navigating away from the displayed page"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YahooFinanceToolStripMenuItem, Me.YahooLoginPageToolStripMenuItem, Me.YahooPortfolioPageToolStripMenuItem})
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButton2.Text = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.ToolTipText = "Bookmarks"
        '
        'YahooFinanceToolStripMenuItem
        '
        Me.YahooFinanceToolStripMenuItem.Name = "YahooFinanceToolStripMenuItem"
        Me.YahooFinanceToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.YahooFinanceToolStripMenuItem.Text = "Yahoo Finance"
        '
        'YahooLoginPageToolStripMenuItem
        '
        Me.YahooLoginPageToolStripMenuItem.Name = "YahooLoginPageToolStripMenuItem"
        Me.YahooLoginPageToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.YahooLoginPageToolStripMenuItem.Text = "Yahoo Finance Login"
        '
        'YahooPortfolioPageToolStripMenuItem
        '
        Me.YahooPortfolioPageToolStripMenuItem.Name = "YahooPortfolioPageToolStripMenuItem"
        Me.YahooPortfolioPageToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.YahooPortfolioPageToolStripMenuItem.Text = "Yahoo Edit Portfolio"
        '
        'btnFileOpen
        '
        Me.btnFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileOpen.Image = CType(resources.GetObject("btnFileOpen.Image"), System.Drawing.Image)
        Me.btnFileOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFileOpen.Name = "btnFileOpen"
        Me.btnFileOpen.Size = New System.Drawing.Size(23, 22)
        Me.btnFileOpen.Text = "Open File"
        Me.btnFileOpen.ToolTipText = "Open a file in browser"
        '
        'btnLeft
        '
        Me.btnLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLeft.Image = CType(resources.GetObject("btnLeft.Image"), System.Drawing.Image)
        Me.btnLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(23, 22)
        Me.btnLeft.Text = "ToolStripButton1"
        Me.btnLeft.ToolTipText = "Back"
        '
        'btnRight
        '
        Me.btnRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRight.Image = CType(resources.GetObject("btnRight.Image"), System.Drawing.Image)
        Me.btnRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(23, 22)
        Me.btnRight.Text = "ToolStripButton2"
        Me.btnRight.ToolTipText = "Forward"
        '
        'txtYahooURL
        '
        Me.txtYahooURL.AutoSize = False
        Me.txtYahooURL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtYahooURL.Name = "txtYahooURL"
        Me.txtYahooURL.Size = New System.Drawing.Size(200, 25)
        Me.txtYahooURL.ToolTipText = "Type in URL and press Enter"
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(23, 22)
        Me.btnRefresh.Text = "ToolStripButton4"
        Me.btnRefresh.ToolTipText = "Refresh"
        '
        'btnStop
        '
        Me.btnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStop.Image = CType(resources.GetObject("btnStop.Image"), System.Drawing.Image)
        Me.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(23, 22)
        Me.btnStop.Text = "ToolStripButton3"
        Me.btnStop.ToolTipText = "Stop"
        '
        'frmYahooQuotes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(731, 692)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.browserYahoo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmYahooQuotes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Web Quote Window"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents browserYahoo As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CopyTickersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnLock As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents AlwaysOnTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtYahooURL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnFileOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents YahooFinanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YahooLoginPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YahooPortfolioPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMontage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SelectTickersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowMontageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyYahooTickersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
