<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCalc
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
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCalc))
    Me.lblStatus = New System.Windows.Forms.Label()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
    Me.MenuItemUserTip = New System.Windows.Forms.ToolStripMenuItem()
    Me.tbTCalc = New System.Windows.Forms.TabPage()
    Me.GroupBox3 = New System.Windows.Forms.GroupBox()
    Me.Label22 = New System.Windows.Forms.Label()
    Me.lblTNPrice = New System.Windows.Forms.Label()
    Me.Label20 = New System.Windows.Forms.Label()
    Me.lblTNYTM = New System.Windows.Forms.Label()
    Me.lblTNQuote = New System.Windows.Forms.Label()
    Me.Label17 = New System.Windows.Forms.Label()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.tnQuote = New System.Windows.Forms.TextBox()
    Me.tnDays = New System.Windows.Forms.TextBox()
    Me.tnFace = New System.Windows.Forms.TextBox()
    Me.btnTNCalc = New System.Windows.Forms.Button()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.tnTick = New System.Windows.Forms.TextBox()
    Me.Label23 = New System.Windows.Forms.Label()
    Me.tnCoupon = New System.Windows.Forms.TextBox()
    Me.Label24 = New System.Windows.Forms.Label()
    Me.tnDaysLast = New System.Windows.Forms.TextBox()
    Me.Label25 = New System.Windows.Forms.Label()
    Me.tnDaysNext = New System.Windows.Forms.TextBox()
    Me.btnTNCopy = New System.Windows.Forms.Button()
    Me.chkPriceYield = New System.Windows.Forms.CheckBox()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.lblZCPrice = New System.Windows.Forms.Label()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.lblZCYTM = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.zcQuote = New System.Windows.Forms.TextBox()
    Me.zcDays = New System.Windows.Forms.TextBox()
    Me.zcFace = New System.Windows.Forms.TextBox()
    Me.btnZCalc = New System.Windows.Forms.Button()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.zcTick = New System.Windows.Forms.TextBox()
    Me.btnZCCopy = New System.Windows.Forms.Button()
    Me.GroupBox4 = New System.Windows.Forms.GroupBox()
    Me.Label31 = New System.Windows.Forms.Label()
    Me.lblNdays = New System.Windows.Forms.Label()
    Me.Label29 = New System.Windows.Forms.Label()
    Me.Label28 = New System.Windows.Forms.Label()
    Me.dateNow = New System.Windows.Forms.TextBox()
    Me.dateFut = New System.Windows.Forms.TextBox()
    Me.btnDateCalc = New System.Windows.Forms.Button()
    Me.btnTBDates = New System.Windows.Forms.Button()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.lblTBPrice = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.lblTBBEY = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.lblTBYTM = New System.Windows.Forms.Label()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.tbDisc = New System.Windows.Forms.TextBox()
    Me.tbDays = New System.Windows.Forms.TextBox()
    Me.tbFace = New System.Windows.Forms.TextBox()
    Me.btnTBCalc = New System.Windows.Forms.Button()
    Me.btnTBCopy = New System.Windows.Forms.Button()
    Me.tabControl1 = New System.Windows.Forms.TabControl()
    Me.MenuStrip1.SuspendLayout()
    Me.tbTCalc.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox4.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.tabControl1.SuspendLayout()
    Me.SuspendLayout()
    '
    'lblStatus
    '
    Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.lblStatus.Location = New System.Drawing.Point(0, 492)
    Me.lblStatus.Name = "lblStatus"
    Me.lblStatus.Size = New System.Drawing.Size(487, 28)
    Me.lblStatus.TabIndex = 1
    Me.lblStatus.Text = "Status"
    Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'MenuStrip1
    '
    Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemUserTip})
    Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
    Me.MenuStrip1.Name = "MenuStrip1"
    Me.MenuStrip1.Size = New System.Drawing.Size(487, 24)
    Me.MenuStrip1.TabIndex = 5
    Me.MenuStrip1.Text = "MenuStrip1"
    '
    'MenuItemUserTip
    '
    Me.MenuItemUserTip.Image = CType(resources.GetObject("MenuItemUserTip.Image"), System.Drawing.Image)
    Me.MenuItemUserTip.Name = "MenuItemUserTip"
    Me.MenuItemUserTip.Size = New System.Drawing.Size(78, 20)
    Me.MenuItemUserTip.Text = "&User Tip"
    '
    'tbTCalc
    '
    Me.tbTCalc.BackColor = System.Drawing.Color.Silver
    Me.tbTCalc.Controls.Add(Me.GroupBox1)
    Me.tbTCalc.Controls.Add(Me.GroupBox4)
    Me.tbTCalc.Controls.Add(Me.GroupBox2)
    Me.tbTCalc.Controls.Add(Me.GroupBox3)
    Me.tbTCalc.Location = New System.Drawing.Point(4, 22)
    Me.tbTCalc.Name = "tbTCalc"
    Me.tbTCalc.Padding = New System.Windows.Forms.Padding(3)
    Me.tbTCalc.Size = New System.Drawing.Size(470, 434)
    Me.tbTCalc.TabIndex = 1
    Me.tbTCalc.Text = "Treasury Calculator"
    '
    'GroupBox3
    '
    Me.GroupBox3.BackColor = System.Drawing.Color.Silver
    Me.GroupBox3.Controls.Add(Me.chkPriceYield)
    Me.GroupBox3.Controls.Add(Me.btnTNCopy)
    Me.GroupBox3.Controls.Add(Me.tnDaysNext)
    Me.GroupBox3.Controls.Add(Me.Label25)
    Me.GroupBox3.Controls.Add(Me.tnDaysLast)
    Me.GroupBox3.Controls.Add(Me.Label24)
    Me.GroupBox3.Controls.Add(Me.tnCoupon)
    Me.GroupBox3.Controls.Add(Me.Label23)
    Me.GroupBox3.Controls.Add(Me.tnTick)
    Me.GroupBox3.Controls.Add(Me.Label13)
    Me.GroupBox3.Controls.Add(Me.btnTNCalc)
    Me.GroupBox3.Controls.Add(Me.tnFace)
    Me.GroupBox3.Controls.Add(Me.tnDays)
    Me.GroupBox3.Controls.Add(Me.tnQuote)
    Me.GroupBox3.Controls.Add(Me.Label16)
    Me.GroupBox3.Controls.Add(Me.Label17)
    Me.GroupBox3.Controls.Add(Me.lblTNQuote)
    Me.GroupBox3.Controls.Add(Me.lblTNYTM)
    Me.GroupBox3.Controls.Add(Me.Label20)
    Me.GroupBox3.Controls.Add(Me.lblTNPrice)
    Me.GroupBox3.Controls.Add(Me.Label22)
    Me.GroupBox3.Location = New System.Drawing.Point(214, 6)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(248, 287)
    Me.GroupBox3.TabIndex = 3
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "Treasury Bond/Note/Strip"
    '
    'Label22
    '
    Me.Label22.BackColor = System.Drawing.Color.Silver
    Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label22.Location = New System.Drawing.Point(6, 21)
    Me.Label22.Name = "Label22"
    Me.Label22.Size = New System.Drawing.Size(129, 24)
    Me.Label22.TabIndex = 0
    Me.Label22.Text = "Price"
    Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblTNPrice
    '
    Me.lblTNPrice.BackColor = System.Drawing.Color.Silver
    Me.lblTNPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblTNPrice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblTNPrice.Location = New System.Drawing.Point(138, 20)
    Me.lblTNPrice.Name = "lblTNPrice"
    Me.lblTNPrice.Size = New System.Drawing.Size(91, 24)
    Me.lblTNPrice.TabIndex = 1
    Me.lblTNPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label20
    '
    Me.Label20.BackColor = System.Drawing.Color.Silver
    Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label20.Location = New System.Drawing.Point(6, 45)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(129, 24)
    Me.Label20.TabIndex = 4
    Me.Label20.Text = "Semi Annual YTM"
    Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblTNYTM
    '
    Me.lblTNYTM.BackColor = System.Drawing.Color.Silver
    Me.lblTNYTM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblTNYTM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblTNYTM.Location = New System.Drawing.Point(138, 45)
    Me.lblTNYTM.Name = "lblTNYTM"
    Me.lblTNYTM.Size = New System.Drawing.Size(91, 24)
    Me.lblTNYTM.TabIndex = 5
    Me.lblTNYTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'lblTNQuote
    '
    Me.lblTNQuote.BackColor = System.Drawing.Color.Silver
    Me.lblTNQuote.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblTNQuote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblTNQuote.Location = New System.Drawing.Point(6, 69)
    Me.lblTNQuote.Name = "lblTNQuote"
    Me.lblTNQuote.Size = New System.Drawing.Size(129, 24)
    Me.lblTNQuote.TabIndex = 6
    Me.lblTNQuote.Text = "Quoted Price"
    Me.lblTNQuote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label17
    '
    Me.Label17.BackColor = System.Drawing.Color.Silver
    Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label17.Location = New System.Drawing.Point(6, 93)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(129, 24)
    Me.Label17.TabIndex = 7
    Me.Label17.Text = "Days to Maturity"
    Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label16
    '
    Me.Label16.BackColor = System.Drawing.Color.Silver
    Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label16.Location = New System.Drawing.Point(6, 117)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(129, 24)
    Me.Label16.TabIndex = 8
    Me.Label16.Text = "Face Value"
    Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'tnQuote
    '
    Me.tnQuote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tnQuote.Location = New System.Drawing.Point(138, 71)
    Me.tnQuote.Name = "tnQuote"
    Me.tnQuote.Size = New System.Drawing.Size(91, 20)
    Me.tnQuote.TabIndex = 9
    Me.tnQuote.Text = "106.18"
    Me.tnQuote.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'tnDays
    '
    Me.tnDays.AllowDrop = True
    Me.tnDays.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tnDays.Location = New System.Drawing.Point(138, 95)
    Me.tnDays.Name = "tnDays"
    Me.tnDays.Size = New System.Drawing.Size(91, 20)
    Me.tnDays.TabIndex = 10
    Me.tnDays.Text = "1182"
    Me.tnDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'tnFace
    '
    Me.tnFace.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tnFace.Location = New System.Drawing.Point(138, 119)
    Me.tnFace.Name = "tnFace"
    Me.tnFace.Size = New System.Drawing.Size(91, 20)
    Me.tnFace.TabIndex = 11
    Me.tnFace.Text = "100"
    Me.tnFace.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'btnTNCalc
    '
    Me.btnTNCalc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnTNCalc.Location = New System.Drawing.Point(41, 258)
    Me.btnTNCalc.Name = "btnTNCalc"
    Me.btnTNCalc.Size = New System.Drawing.Size(91, 25)
    Me.btnTNCalc.TabIndex = 12
    Me.btnTNCalc.Text = "Calculate"
    Me.btnTNCalc.UseVisualStyleBackColor = True
    '
    'Label13
    '
    Me.Label13.BackColor = System.Drawing.Color.Silver
    Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label13.Location = New System.Drawing.Point(6, 141)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(129, 24)
    Me.Label13.TabIndex = 13
    Me.Label13.Text = "Tick Size"
    Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'tnTick
    '
    Me.tnTick.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tnTick.Location = New System.Drawing.Point(138, 143)
    Me.tnTick.Name = "tnTick"
    Me.tnTick.Size = New System.Drawing.Size(91, 20)
    Me.tnTick.TabIndex = 14
    Me.tnTick.Text = "32"
    Me.tnTick.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label23
    '
    Me.Label23.BackColor = System.Drawing.Color.Silver
    Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label23.Location = New System.Drawing.Point(6, 165)
    Me.Label23.Name = "Label23"
    Me.Label23.Size = New System.Drawing.Size(129, 24)
    Me.Label23.TabIndex = 15
    Me.Label23.Text = "Coupon Rate"
    Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'tnCoupon
    '
    Me.tnCoupon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tnCoupon.Location = New System.Drawing.Point(138, 167)
    Me.tnCoupon.Name = "tnCoupon"
    Me.tnCoupon.Size = New System.Drawing.Size(91, 20)
    Me.tnCoupon.TabIndex = 16
    Me.tnCoupon.Text = "8.5"
    Me.tnCoupon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label24
    '
    Me.Label24.BackColor = System.Drawing.Color.Silver
    Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label24.Location = New System.Drawing.Point(6, 189)
    Me.Label24.Name = "Label24"
    Me.Label24.Size = New System.Drawing.Size(129, 24)
    Me.Label24.TabIndex = 15
    Me.Label24.Text = "Days from Last Coupon"
    Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'tnDaysLast
    '
    Me.tnDaysLast.AllowDrop = True
    Me.tnDaysLast.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tnDaysLast.Location = New System.Drawing.Point(138, 191)
    Me.tnDaysLast.Name = "tnDaysLast"
    Me.tnDaysLast.Size = New System.Drawing.Size(91, 20)
    Me.tnDaysLast.TabIndex = 16
    Me.tnDaysLast.Text = "94"
    Me.tnDaysLast.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label25
    '
    Me.Label25.BackColor = System.Drawing.Color.Silver
    Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label25.Location = New System.Drawing.Point(6, 213)
    Me.Label25.Name = "Label25"
    Me.Label25.Size = New System.Drawing.Size(129, 24)
    Me.Label25.TabIndex = 17
    Me.Label25.Text = "Days to Next Coupon"
    Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'tnDaysNext
    '
    Me.tnDaysNext.AllowDrop = True
    Me.tnDaysNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tnDaysNext.Location = New System.Drawing.Point(138, 215)
    Me.tnDaysNext.Name = "tnDaysNext"
    Me.tnDaysNext.Size = New System.Drawing.Size(91, 20)
    Me.tnDaysNext.TabIndex = 18
    Me.tnDaysNext.Text = "87"
    Me.tnDaysNext.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'btnTNCopy
    '
    Me.btnTNCopy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnTNCopy.Location = New System.Drawing.Point(138, 258)
    Me.btnTNCopy.Name = "btnTNCopy"
    Me.btnTNCopy.Size = New System.Drawing.Size(91, 25)
    Me.btnTNCopy.TabIndex = 19
    Me.btnTNCopy.Text = "Copy"
    Me.btnTNCopy.UseVisualStyleBackColor = True
    '
    'chkPriceYield
    '
    Me.chkPriceYield.Checked = True
    Me.chkPriceYield.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkPriceYield.ForeColor = System.Drawing.Color.Blue
    Me.chkPriceYield.Location = New System.Drawing.Point(82, 241)
    Me.chkPriceYield.Name = "chkPriceYield"
    Me.chkPriceYield.Size = New System.Drawing.Size(85, 17)
    Me.chkPriceYield.TabIndex = 20
    Me.chkPriceYield.Text = "Price Quote"
    Me.chkPriceYield.UseVisualStyleBackColor = True
    '
    'GroupBox2
    '
    Me.GroupBox2.BackColor = System.Drawing.Color.Silver
    Me.GroupBox2.Controls.Add(Me.btnZCCopy)
    Me.GroupBox2.Controls.Add(Me.zcTick)
    Me.GroupBox2.Controls.Add(Me.Label12)
    Me.GroupBox2.Controls.Add(Me.btnZCalc)
    Me.GroupBox2.Controls.Add(Me.zcFace)
    Me.GroupBox2.Controls.Add(Me.zcDays)
    Me.GroupBox2.Controls.Add(Me.zcQuote)
    Me.GroupBox2.Controls.Add(Me.Label2)
    Me.GroupBox2.Controls.Add(Me.Label3)
    Me.GroupBox2.Controls.Add(Me.Label5)
    Me.GroupBox2.Controls.Add(Me.lblZCYTM)
    Me.GroupBox2.Controls.Add(Me.Label11)
    Me.GroupBox2.Controls.Add(Me.lblZCPrice)
    Me.GroupBox2.Controls.Add(Me.Label15)
    Me.GroupBox2.Location = New System.Drawing.Point(6, 219)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(202, 210)
    Me.GroupBox2.TabIndex = 2
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Zero Coupon Bond"
    '
    'Label15
    '
    Me.Label15.BackColor = System.Drawing.Color.Silver
    Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label15.Location = New System.Drawing.Point(6, 21)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(90, 24)
    Me.Label15.TabIndex = 0
    Me.Label15.Text = "Price"
    Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblZCPrice
    '
    Me.lblZCPrice.BackColor = System.Drawing.Color.Silver
    Me.lblZCPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblZCPrice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblZCPrice.Location = New System.Drawing.Point(99, 21)
    Me.lblZCPrice.Name = "lblZCPrice"
    Me.lblZCPrice.Size = New System.Drawing.Size(91, 24)
    Me.lblZCPrice.TabIndex = 1
    Me.lblZCPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label11
    '
    Me.Label11.BackColor = System.Drawing.Color.Silver
    Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label11.Location = New System.Drawing.Point(6, 45)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(90, 24)
    Me.Label11.TabIndex = 4
    Me.Label11.Text = "Yield to Maturity"
    Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblZCYTM
    '
    Me.lblZCYTM.BackColor = System.Drawing.Color.Silver
    Me.lblZCYTM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblZCYTM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblZCYTM.Location = New System.Drawing.Point(99, 45)
    Me.lblZCYTM.Name = "lblZCYTM"
    Me.lblZCYTM.Size = New System.Drawing.Size(91, 24)
    Me.lblZCYTM.TabIndex = 5
    Me.lblZCYTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label5
    '
    Me.Label5.BackColor = System.Drawing.Color.Silver
    Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label5.Location = New System.Drawing.Point(6, 80)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(90, 24)
    Me.Label5.TabIndex = 6
    Me.Label5.Text = "Quoted Price"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.Color.Silver
    Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label3.Location = New System.Drawing.Point(6, 104)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(90, 24)
    Me.Label3.TabIndex = 7
    Me.Label3.Text = "Days to Maturity"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.Color.Silver
    Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label2.Location = New System.Drawing.Point(6, 128)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(90, 24)
    Me.Label2.TabIndex = 8
    Me.Label2.Text = "Face Value"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'zcQuote
    '
    Me.zcQuote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.zcQuote.Location = New System.Drawing.Point(99, 82)
    Me.zcQuote.Name = "zcQuote"
    Me.zcQuote.Size = New System.Drawing.Size(91, 20)
    Me.zcQuote.TabIndex = 9
    Me.zcQuote.Text = "99.24"
    Me.zcQuote.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'zcDays
    '
    Me.zcDays.AllowDrop = True
    Me.zcDays.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.zcDays.Location = New System.Drawing.Point(99, 106)
    Me.zcDays.Name = "zcDays"
    Me.zcDays.Size = New System.Drawing.Size(91, 20)
    Me.zcDays.TabIndex = 10
    Me.zcDays.Text = "24"
    Me.zcDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'zcFace
    '
    Me.zcFace.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.zcFace.Location = New System.Drawing.Point(99, 130)
    Me.zcFace.Name = "zcFace"
    Me.zcFace.Size = New System.Drawing.Size(91, 20)
    Me.zcFace.TabIndex = 11
    Me.zcFace.Text = "100"
    Me.zcFace.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'btnZCalc
    '
    Me.btnZCalc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnZCalc.Location = New System.Drawing.Point(6, 179)
    Me.btnZCalc.Name = "btnZCalc"
    Me.btnZCalc.Size = New System.Drawing.Size(91, 25)
    Me.btnZCalc.TabIndex = 12
    Me.btnZCalc.Text = "Calculate"
    Me.btnZCalc.UseVisualStyleBackColor = True
    '
    'Label12
    '
    Me.Label12.BackColor = System.Drawing.Color.Silver
    Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label12.Location = New System.Drawing.Point(6, 152)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(90, 24)
    Me.Label12.TabIndex = 13
    Me.Label12.Text = "Tick Size"
    Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'zcTick
    '
    Me.zcTick.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.zcTick.Location = New System.Drawing.Point(99, 154)
    Me.zcTick.Name = "zcTick"
    Me.zcTick.Size = New System.Drawing.Size(91, 20)
    Me.zcTick.TabIndex = 14
    Me.zcTick.Text = "32"
    Me.zcTick.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'btnZCCopy
    '
    Me.btnZCCopy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnZCCopy.Location = New System.Drawing.Point(99, 179)
    Me.btnZCCopy.Name = "btnZCCopy"
    Me.btnZCCopy.Size = New System.Drawing.Size(91, 25)
    Me.btnZCCopy.TabIndex = 20
    Me.btnZCCopy.Text = "Copy"
    Me.btnZCCopy.UseVisualStyleBackColor = True
    '
    'GroupBox4
    '
    Me.GroupBox4.BackColor = System.Drawing.Color.Silver
    Me.GroupBox4.Controls.Add(Me.btnTBDates)
    Me.GroupBox4.Controls.Add(Me.btnDateCalc)
    Me.GroupBox4.Controls.Add(Me.dateFut)
    Me.GroupBox4.Controls.Add(Me.dateNow)
    Me.GroupBox4.Controls.Add(Me.Label28)
    Me.GroupBox4.Controls.Add(Me.Label29)
    Me.GroupBox4.Controls.Add(Me.lblNdays)
    Me.GroupBox4.Controls.Add(Me.Label31)
    Me.GroupBox4.Location = New System.Drawing.Point(214, 305)
    Me.GroupBox4.Name = "GroupBox4"
    Me.GroupBox4.Size = New System.Drawing.Size(248, 124)
    Me.GroupBox4.TabIndex = 4
    Me.GroupBox4.TabStop = False
    Me.GroupBox4.Text = "Date Calculator"
    '
    'Label31
    '
    Me.Label31.BackColor = System.Drawing.Color.Silver
    Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label31.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label31.Location = New System.Drawing.Point(6, 70)
    Me.Label31.Name = "Label31"
    Me.Label31.Size = New System.Drawing.Size(129, 24)
    Me.Label31.TabIndex = 4
    Me.Label31.Text = "Days"
    Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblNdays
    '
    Me.lblNdays.BackColor = System.Drawing.Color.Silver
    Me.lblNdays.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblNdays.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblNdays.Location = New System.Drawing.Point(138, 70)
    Me.lblNdays.Name = "lblNdays"
    Me.lblNdays.Size = New System.Drawing.Size(91, 24)
    Me.lblNdays.TabIndex = 5
    Me.lblNdays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label29
    '
    Me.Label29.BackColor = System.Drawing.Color.Silver
    Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label29.Location = New System.Drawing.Point(6, 16)
    Me.Label29.Name = "Label29"
    Me.Label29.Size = New System.Drawing.Size(129, 24)
    Me.Label29.TabIndex = 6
    Me.Label29.Text = "Today"
    Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label28
    '
    Me.Label28.BackColor = System.Drawing.Color.Silver
    Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label28.Location = New System.Drawing.Point(6, 40)
    Me.Label28.Name = "Label28"
    Me.Label28.Size = New System.Drawing.Size(129, 24)
    Me.Label28.TabIndex = 7
    Me.Label28.Text = "Future Date"
    Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'dateNow
    '
    Me.dateNow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.dateNow.Location = New System.Drawing.Point(138, 19)
    Me.dateNow.Name = "dateNow"
    Me.dateNow.Size = New System.Drawing.Size(91, 20)
    Me.dateNow.TabIndex = 9
    Me.dateNow.Text = "4.1"
    Me.dateNow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'dateFut
    '
    Me.dateFut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.dateFut.Location = New System.Drawing.Point(138, 42)
    Me.dateFut.Name = "dateFut"
    Me.dateFut.Size = New System.Drawing.Size(91, 20)
    Me.dateFut.TabIndex = 10
    Me.dateFut.Text = "91"
    Me.dateFut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'btnDateCalc
    '
    Me.btnDateCalc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnDateCalc.Location = New System.Drawing.Point(43, 97)
    Me.btnDateCalc.Name = "btnDateCalc"
    Me.btnDateCalc.Size = New System.Drawing.Size(91, 25)
    Me.btnDateCalc.TabIndex = 12
    Me.btnDateCalc.Text = "Calculate"
    Me.btnDateCalc.UseVisualStyleBackColor = True
    '
    'btnTBDates
    '
    Me.btnTBDates.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnTBDates.Location = New System.Drawing.Point(138, 97)
    Me.btnTBDates.Name = "btnTBDates"
    Me.btnTBDates.Size = New System.Drawing.Size(91, 25)
    Me.btnTBDates.TabIndex = 13
    Me.btnTBDates.Text = "T-Bond Dates"
    Me.btnTBDates.UseVisualStyleBackColor = True
    '
    'GroupBox1
    '
    Me.GroupBox1.BackColor = System.Drawing.Color.Silver
    Me.GroupBox1.Controls.Add(Me.btnTBCopy)
    Me.GroupBox1.Controls.Add(Me.btnTBCalc)
    Me.GroupBox1.Controls.Add(Me.tbFace)
    Me.GroupBox1.Controls.Add(Me.tbDays)
    Me.GroupBox1.Controls.Add(Me.tbDisc)
    Me.GroupBox1.Controls.Add(Me.Label7)
    Me.GroupBox1.Controls.Add(Me.Label8)
    Me.GroupBox1.Controls.Add(Me.Label9)
    Me.GroupBox1.Controls.Add(Me.lblTBYTM)
    Me.GroupBox1.Controls.Add(Me.Label6)
    Me.GroupBox1.Controls.Add(Me.lblTBBEY)
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Controls.Add(Me.lblTBPrice)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(202, 210)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Treasury Bill"
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.Color.Silver
    Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label1.Location = New System.Drawing.Point(6, 21)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(90, 24)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Price"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblTBPrice
    '
    Me.lblTBPrice.BackColor = System.Drawing.Color.Silver
    Me.lblTBPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblTBPrice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblTBPrice.Location = New System.Drawing.Point(99, 21)
    Me.lblTBPrice.Name = "lblTBPrice"
    Me.lblTBPrice.Size = New System.Drawing.Size(91, 24)
    Me.lblTBPrice.TabIndex = 1
    Me.lblTBPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.Color.Silver
    Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label4.Location = New System.Drawing.Point(6, 45)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(90, 24)
    Me.Label4.TabIndex = 2
    Me.Label4.Text = "Yield (BEY)"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblTBBEY
    '
    Me.lblTBBEY.BackColor = System.Drawing.Color.Silver
    Me.lblTBBEY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblTBBEY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblTBBEY.Location = New System.Drawing.Point(99, 45)
    Me.lblTBBEY.Name = "lblTBBEY"
    Me.lblTBBEY.Size = New System.Drawing.Size(91, 24)
    Me.lblTBBEY.TabIndex = 3
    Me.lblTBBEY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.Color.Silver
    Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label6.Location = New System.Drawing.Point(6, 69)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(90, 24)
    Me.Label6.TabIndex = 4
    Me.Label6.Text = "Yield to Maturity"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblTBYTM
    '
    Me.lblTBYTM.BackColor = System.Drawing.Color.Silver
    Me.lblTBYTM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblTBYTM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblTBYTM.Location = New System.Drawing.Point(99, 69)
    Me.lblTBYTM.Name = "lblTBYTM"
    Me.lblTBYTM.Size = New System.Drawing.Size(91, 24)
    Me.lblTBYTM.TabIndex = 5
    Me.lblTBYTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label9
    '
    Me.Label9.BackColor = System.Drawing.Color.Silver
    Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label9.Location = New System.Drawing.Point(6, 102)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(90, 24)
    Me.Label9.TabIndex = 6
    Me.Label9.Text = "Discount Yield"
    Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label8
    '
    Me.Label8.BackColor = System.Drawing.Color.Silver
    Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label8.Location = New System.Drawing.Point(6, 126)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(90, 24)
    Me.Label8.TabIndex = 7
    Me.Label8.Text = "Days to Maturity"
    Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.Color.Silver
    Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label7.Location = New System.Drawing.Point(6, 150)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(90, 24)
    Me.Label7.TabIndex = 8
    Me.Label7.Text = "Face Value"
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'tbDisc
    '
    Me.tbDisc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tbDisc.Location = New System.Drawing.Point(99, 104)
    Me.tbDisc.Name = "tbDisc"
    Me.tbDisc.Size = New System.Drawing.Size(91, 20)
    Me.tbDisc.TabIndex = 9
    Me.tbDisc.Text = "4.1"
    Me.tbDisc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'tbDays
    '
    Me.tbDays.AllowDrop = True
    Me.tbDays.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tbDays.Location = New System.Drawing.Point(99, 128)
    Me.tbDays.Name = "tbDays"
    Me.tbDays.Size = New System.Drawing.Size(91, 20)
    Me.tbDays.TabIndex = 10
    Me.tbDays.Text = "91"
    Me.tbDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'tbFace
    '
    Me.tbFace.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.tbFace.Location = New System.Drawing.Point(99, 154)
    Me.tbFace.Name = "tbFace"
    Me.tbFace.Size = New System.Drawing.Size(91, 20)
    Me.tbFace.TabIndex = 11
    Me.tbFace.Text = "100"
    Me.tbFace.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'btnTBCalc
    '
    Me.btnTBCalc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnTBCalc.Location = New System.Drawing.Point(6, 177)
    Me.btnTBCalc.Name = "btnTBCalc"
    Me.btnTBCalc.Size = New System.Drawing.Size(91, 25)
    Me.btnTBCalc.TabIndex = 12
    Me.btnTBCalc.Text = "Calculate"
    Me.btnTBCalc.UseVisualStyleBackColor = True
    '
    'btnTBCopy
    '
    Me.btnTBCopy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnTBCopy.Location = New System.Drawing.Point(99, 177)
    Me.btnTBCopy.Name = "btnTBCopy"
    Me.btnTBCopy.Size = New System.Drawing.Size(91, 25)
    Me.btnTBCopy.TabIndex = 13
    Me.btnTBCopy.Text = "Copy"
    Me.btnTBCopy.UseVisualStyleBackColor = True
    '
    'tabControl1
    '
    Me.tabControl1.Controls.Add(Me.tbTCalc)
    Me.tabControl1.Location = New System.Drawing.Point(3, 27)
    Me.tabControl1.Name = "tabControl1"
    Me.tabControl1.SelectedIndex = 0
    Me.tabControl1.Size = New System.Drawing.Size(478, 460)
    Me.tabControl1.TabIndex = 6
    '
    'frmTCalc
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Silver
    Me.ClientSize = New System.Drawing.Size(487, 520)
    Me.Controls.Add(Me.tabControl1)
    Me.Controls.Add(Me.lblStatus)
    Me.Controls.Add(Me.MenuStrip1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MainMenuStrip = Me.MenuStrip1
    Me.Name = "frmTCalc"
    Me.Text = "Treasury Calculator"
    Me.MenuStrip1.ResumeLayout(False)
    Me.MenuStrip1.PerformLayout()
    Me.tbTCalc.ResumeLayout(False)
    Me.GroupBox3.ResumeLayout(False)
    Me.GroupBox3.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.GroupBox4.ResumeLayout(False)
    Me.GroupBox4.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.tabControl1.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblStatus As System.Windows.Forms.Label 'general status display messages
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
  Friend WithEvents MenuItemUserTip As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents tbTCalc As System.Windows.Forms.TabPage
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents btnTBCopy As System.Windows.Forms.Button
  Friend WithEvents btnTBCalc As System.Windows.Forms.Button
  Friend WithEvents tbFace As System.Windows.Forms.TextBox
  Friend WithEvents tbDays As System.Windows.Forms.TextBox
  Friend WithEvents tbDisc As System.Windows.Forms.TextBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents lblTBYTM As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents lblTBBEY As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents lblTBPrice As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
  Friend WithEvents btnTBDates As System.Windows.Forms.Button
  Friend WithEvents btnDateCalc As System.Windows.Forms.Button
  Friend WithEvents dateFut As System.Windows.Forms.TextBox
  Friend WithEvents dateNow As System.Windows.Forms.TextBox
  Friend WithEvents Label28 As System.Windows.Forms.Label
  Friend WithEvents Label29 As System.Windows.Forms.Label
  Friend WithEvents lblNdays As System.Windows.Forms.Label
  Friend WithEvents Label31 As System.Windows.Forms.Label
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents btnZCCopy As System.Windows.Forms.Button
  Friend WithEvents zcTick As System.Windows.Forms.TextBox
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents btnZCalc As System.Windows.Forms.Button
  Friend WithEvents zcFace As System.Windows.Forms.TextBox
  Friend WithEvents zcDays As System.Windows.Forms.TextBox
  Friend WithEvents zcQuote As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents lblZCYTM As System.Windows.Forms.Label
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents lblZCPrice As System.Windows.Forms.Label
  Friend WithEvents Label15 As System.Windows.Forms.Label
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents chkPriceYield As System.Windows.Forms.CheckBox
  Friend WithEvents btnTNCopy As System.Windows.Forms.Button
  Friend WithEvents tnDaysNext As System.Windows.Forms.TextBox
  Friend WithEvents Label25 As System.Windows.Forms.Label
  Friend WithEvents tnDaysLast As System.Windows.Forms.TextBox
  Friend WithEvents Label24 As System.Windows.Forms.Label
  Friend WithEvents tnCoupon As System.Windows.Forms.TextBox
  Friend WithEvents Label23 As System.Windows.Forms.Label
  Friend WithEvents tnTick As System.Windows.Forms.TextBox
  Friend WithEvents Label13 As System.Windows.Forms.Label
  Friend WithEvents btnTNCalc As System.Windows.Forms.Button
  Friend WithEvents tnFace As System.Windows.Forms.TextBox
  Friend WithEvents tnDays As System.Windows.Forms.TextBox
  Friend WithEvents tnQuote As System.Windows.Forms.TextBox
  Friend WithEvents Label16 As System.Windows.Forms.Label
  Friend WithEvents Label17 As System.Windows.Forms.Label
  Friend WithEvents lblTNQuote As System.Windows.Forms.Label
  Friend WithEvents lblTNYTM As System.Windows.Forms.Label
  Friend WithEvents Label20 As System.Windows.Forms.Label
  Friend WithEvents lblTNPrice As System.Windows.Forms.Label
  Friend WithEvents Label22 As System.Windows.Forms.Label
  Friend WithEvents tabControl1 As System.Windows.Forms.TabControl
End Class
