Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLimitOrder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLimitOrder))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbTickerResults = New System.Windows.Forms.ComboBox
        Me.cmdFindTicker = New System.Windows.Forms.Button
        Me.cmdListTickers = New System.Windows.Forms.Button
        Me.lblPrice = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.lblOrderID = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rdMktOrder = New System.Windows.Forms.RadioButton
        Me.rdTrailStop = New System.Windows.Forms.RadioButton
        Me.rdStop = New System.Windows.Forms.RadioButton
        Me.rdLimit = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rdShortCover = New System.Windows.Forms.RadioButton
        Me.rdMarginSell = New System.Windows.Forms.RadioButton
        Me.rdCashSell = New System.Windows.Forms.RadioButton
        Me.rdShortSell = New System.Windows.Forms.RadioButton
        Me.rdMarginBuy = New System.Windows.Forms.RadioButton
        Me.rdCashBuy = New System.Windows.Forms.RadioButton
        Me.cmdNewOrder = New System.Windows.Forms.Button
        Me.cmdDeleteExisting = New System.Windows.Forms.Button
        Me.cmdModifyExisting = New System.Windows.Forms.Button
        Me.cmdDeleteAll = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.lblLastRefresh = New System.Windows.Forms.Label
        Me.lblModifyOrders = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.lblLine = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlwaysVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UserTipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label5 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.dg1 = New System.Windows.Forms.DataGridView
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(3, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ticker"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbTickerResults
        '
        Me.cmbTickerResults.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbTickerResults.FormattingEnabled = True
        Me.cmbTickerResults.Location = New System.Drawing.Point(295, 27)
        Me.cmbTickerResults.Name = "cmbTickerResults"
        Me.cmbTickerResults.Size = New System.Drawing.Size(122, 21)
        Me.cmbTickerResults.TabIndex = 2
        '
        'cmdFindTicker
        '
        Me.cmdFindTicker.Location = New System.Drawing.Point(160, 27)
        Me.cmdFindTicker.Name = "cmdFindTicker"
        Me.cmdFindTicker.Size = New System.Drawing.Size(129, 23)
        Me.cmdFindTicker.TabIndex = 1
        Me.cmdFindTicker.Text = "Find Matching Tickers"
        Me.cmdFindTicker.UseVisualStyleBackColor = True
        '
        'cmdListTickers
        '
        Me.cmdListTickers.Location = New System.Drawing.Point(440, 27)
        Me.cmdListTickers.Name = "cmdListTickers"
        Me.cmdListTickers.Size = New System.Drawing.Size(85, 23)
        Me.cmdListTickers.TabIndex = 3
        Me.cmdListTickers.Text = "List all tickers"
        Me.cmdListTickers.UseVisualStyleBackColor = True
        '
        'lblPrice
        '
        Me.lblPrice.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPrice.Location = New System.Drawing.Point(3, 52)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(41, 20)
        Me.lblPrice.TabIndex = 4
        Me.lblPrice.Text = "Price"
        Me.lblPrice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(160, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Quantity"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPrice
        '
        Me.txtPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPrice.Location = New System.Drawing.Point(47, 52)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(104, 20)
        Me.txtPrice.TabIndex = 4
        '
        'txtQty
        '
        Me.txtQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtQty.Location = New System.Drawing.Point(218, 52)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(71, 20)
        Me.txtQty.TabIndex = 5
        '
        'lblOrderID
        '
        Me.lblOrderID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblOrderID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOrderID.Location = New System.Drawing.Point(440, 51)
        Me.lblOrderID.Name = "lblOrderID"
        Me.lblOrderID.Size = New System.Drawing.Size(85, 19)
        Me.lblOrderID.TabIndex = 8
        Me.lblOrderID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblOrderID, "This is the Order ID assigned to your order by the system; it only applies after y" & _
                "ou have submitted a new order. The order ID is displayed here to help youmodify/d" & _
                "elete previously entere orders.")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.rdMktOrder)
        Me.Panel1.Controls.Add(Me.rdTrailStop)
        Me.Panel1.Controls.Add(Me.rdStop)
        Me.Panel1.Controls.Add(Me.rdLimit)
        Me.Panel1.Location = New System.Drawing.Point(3, 93)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(179, 55)
        Me.Panel1.TabIndex = 9
        '
        'rdMktOrder
        '
        Me.rdMktOrder.AutoSize = True
        Me.rdMktOrder.Checked = True
        Me.rdMktOrder.Location = New System.Drawing.Point(5, 7)
        Me.rdMktOrder.Name = "rdMktOrder"
        Me.rdMktOrder.Size = New System.Drawing.Size(87, 17)
        Me.rdMktOrder.TabIndex = 10
        Me.rdMktOrder.TabStop = True
        Me.rdMktOrder.Text = "Market Order"
        Me.ToolTip1.SetToolTip(Me.rdMktOrder, "A limit buy order is executed when the ask falls below the price you specify; a l" & _
                "imit sell order is executed when the bid exceeds the price you specify")
        Me.rdMktOrder.UseVisualStyleBackColor = True
        '
        'rdTrailStop
        '
        Me.rdTrailStop.AutoSize = True
        Me.rdTrailStop.Location = New System.Drawing.Point(86, 29)
        Me.rdTrailStop.Name = "rdTrailStop"
        Me.rdTrailStop.Size = New System.Drawing.Size(84, 17)
        Me.rdTrailStop.TabIndex = 9
        Me.rdTrailStop.Text = "Trailing Stop"
        Me.ToolTip1.SetToolTip(Me.rdTrailStop, "A stop sell order is executed when the bid falls to the price you specify; a stop" & _
                " buy is executed when the ask rises to what you specify")
        Me.rdTrailStop.UseVisualStyleBackColor = True
        '
        'rdStop
        '
        Me.rdStop.AutoSize = True
        Me.rdStop.Location = New System.Drawing.Point(4, 29)
        Me.rdStop.Name = "rdStop"
        Me.rdStop.Size = New System.Drawing.Size(76, 17)
        Me.rdStop.TabIndex = 8
        Me.rdStop.Text = "Stop Order"
        Me.ToolTip1.SetToolTip(Me.rdStop, "A stop sell order is executed when the bid falls to the price you specify; a stop" & _
                " buy is executed when the ask rises to what you specify")
        Me.rdStop.UseVisualStyleBackColor = True
        '
        'rdLimit
        '
        Me.rdLimit.AutoSize = True
        Me.rdLimit.Checked = True
        Me.rdLimit.Location = New System.Drawing.Point(98, 7)
        Me.rdLimit.Name = "rdLimit"
        Me.rdLimit.Size = New System.Drawing.Size(75, 17)
        Me.rdLimit.TabIndex = 7
        Me.rdLimit.TabStop = True
        Me.rdLimit.Text = "Limit Order"
        Me.ToolTip1.SetToolTip(Me.rdLimit, "A limit buy order is executed when the ask falls below the price you specify; a l" & _
                "imit sell order is executed when the bid exceeds the price you specify")
        Me.rdLimit.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Controls.Add(Me.rdShortCover)
        Me.Panel2.Controls.Add(Me.rdMarginSell)
        Me.Panel2.Controls.Add(Me.rdCashSell)
        Me.Panel2.Controls.Add(Me.rdShortSell)
        Me.Panel2.Controls.Add(Me.rdMarginBuy)
        Me.Panel2.Controls.Add(Me.rdCashBuy)
        Me.Panel2.Location = New System.Drawing.Point(185, 93)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(244, 55)
        Me.Panel2.TabIndex = 10
        '
        'rdShortCover
        '
        Me.rdShortCover.Location = New System.Drawing.Point(157, 30)
        Me.rdShortCover.Name = "rdShortCover"
        Me.rdShortCover.Size = New System.Drawing.Size(81, 17)
        Me.rdShortCover.TabIndex = 14
        Me.rdShortCover.TabStop = True
        Me.rdShortCover.Text = "Short Cover"
        Me.ToolTip1.SetToolTip(Me.rdShortCover, "This is only executed if you have an existing short position")
        Me.rdShortCover.UseVisualStyleBackColor = True
        '
        'rdMarginSell
        '
        Me.rdMarginSell.AutoSize = True
        Me.rdMarginSell.Location = New System.Drawing.Point(76, 30)
        Me.rdMarginSell.Name = "rdMarginSell"
        Me.rdMarginSell.Size = New System.Drawing.Size(77, 17)
        Me.rdMarginSell.TabIndex = 12
        Me.rdMarginSell.TabStop = True
        Me.rdMarginSell.Text = "Margin Sell"
        Me.ToolTip1.SetToolTip(Me.rdMarginSell, "Except for futures, a margin sell can only be used to sell a previous position b" & _
                "ought on margin")
        Me.rdMarginSell.UseVisualStyleBackColor = True
        '
        'rdCashSell
        '
        Me.rdCashSell.AutoSize = True
        Me.rdCashSell.Location = New System.Drawing.Point(3, 30)
        Me.rdCashSell.Name = "rdCashSell"
        Me.rdCashSell.Size = New System.Drawing.Size(69, 17)
        Me.rdCashSell.TabIndex = 10
        Me.rdCashSell.TabStop = True
        Me.rdCashSell.Text = "Cash Sell"
        Me.ToolTip1.SetToolTip(Me.rdCashSell, "This is the sale of a previous cash purchase; it does not apply to futures")
        Me.rdCashSell.UseVisualStyleBackColor = True
        '
        'rdShortSell
        '
        Me.rdShortSell.AutoSize = True
        Me.rdShortSell.Location = New System.Drawing.Point(157, 7)
        Me.rdShortSell.Name = "rdShortSell"
        Me.rdShortSell.Size = New System.Drawing.Size(70, 17)
        Me.rdShortSell.TabIndex = 13
        Me.rdShortSell.TabStop = True
        Me.rdShortSell.Text = "Short Sell"
        Me.ToolTip1.SetToolTip(Me.rdShortSell, "This establishes a short position")
        Me.rdShortSell.UseVisualStyleBackColor = True
        '
        'rdMarginBuy
        '
        Me.rdMarginBuy.AutoSize = True
        Me.rdMarginBuy.Location = New System.Drawing.Point(76, 7)
        Me.rdMarginBuy.Name = "rdMarginBuy"
        Me.rdMarginBuy.Size = New System.Drawing.Size(78, 17)
        Me.rdMarginBuy.TabIndex = 11
        Me.rdMarginBuy.TabStop = True
        Me.rdMarginBuy.Text = "Margin Buy"
        Me.ToolTip1.SetToolTip(Me.rdMarginBuy, "This lets you buy on margin, if permitted")
        Me.rdMarginBuy.UseVisualStyleBackColor = True
        '
        'rdCashBuy
        '
        Me.rdCashBuy.AutoSize = True
        Me.rdCashBuy.Checked = True
        Me.rdCashBuy.Location = New System.Drawing.Point(3, 6)
        Me.rdCashBuy.Name = "rdCashBuy"
        Me.rdCashBuy.Size = New System.Drawing.Size(70, 17)
        Me.rdCashBuy.TabIndex = 9
        Me.rdCashBuy.TabStop = True
        Me.rdCashBuy.Text = "Cash Buy"
        Me.ToolTip1.SetToolTip(Me.rdCashBuy, "This order specifies that you buy a security with cash; this does not apply to fu" & _
                "tures")
        Me.rdCashBuy.UseVisualStyleBackColor = True
        '
        'cmdNewOrder
        '
        Me.cmdNewOrder.Location = New System.Drawing.Point(3, 152)
        Me.cmdNewOrder.Name = "cmdNewOrder"
        Me.cmdNewOrder.Size = New System.Drawing.Size(118, 23)
        Me.cmdNewOrder.TabIndex = 15
        Me.cmdNewOrder.Text = "Submit New Order"
        Me.ToolTip1.SetToolTip(Me.cmdNewOrder, "Enter the information above and click to submit a new order")
        Me.cmdNewOrder.UseVisualStyleBackColor = True
        '
        'cmdDeleteExisting
        '
        Me.cmdDeleteExisting.Location = New System.Drawing.Point(132, 152)
        Me.cmdDeleteExisting.Name = "cmdDeleteExisting"
        Me.cmdDeleteExisting.Size = New System.Drawing.Size(118, 23)
        Me.cmdDeleteExisting.TabIndex = 16
        Me.cmdDeleteExisting.Text = "Delete Existing Order"
        Me.ToolTip1.SetToolTip(Me.cmdDeleteExisting, "Retrieve your orders below, then double click the order to delete or modify it")
        Me.cmdDeleteExisting.UseVisualStyleBackColor = True
        '
        'cmdModifyExisting
        '
        Me.cmdModifyExisting.Location = New System.Drawing.Point(261, 152)
        Me.cmdModifyExisting.Name = "cmdModifyExisting"
        Me.cmdModifyExisting.Size = New System.Drawing.Size(118, 23)
        Me.cmdModifyExisting.TabIndex = 17
        Me.cmdModifyExisting.Text = "Modify Existing Order"
        Me.ToolTip1.SetToolTip(Me.cmdModifyExisting, "Retrieve your orders below, then double click the order to delete or modify it")
        Me.cmdModifyExisting.UseVisualStyleBackColor = True
        '
        'cmdDeleteAll
        '
        Me.cmdDeleteAll.Location = New System.Drawing.Point(390, 152)
        Me.cmdDeleteAll.Name = "cmdDeleteAll"
        Me.cmdDeleteAll.Size = New System.Drawing.Size(118, 23)
        Me.cmdDeleteAll.TabIndex = 18
        Me.cmdDeleteAll.Text = "Delete All Orders"
        Me.ToolTip1.SetToolTip(Me.cmdDeleteAll, "Remove all orders you have entered")
        Me.cmdDeleteAll.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefresh.Location = New System.Drawing.Point(250, 189)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(116, 23)
        Me.cmdRefresh.TabIndex = 19
        Me.cmdRefresh.Text = "Retrieve Orders"
        Me.ToolTip1.SetToolTip(Me.cmdRefresh, "Click to retrieve your orders.  This is refreshed manually, by clicking this butt" & _
                "on.  ")
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'lblLastRefresh
        '
        Me.lblLastRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblLastRefresh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastRefresh.Location = New System.Drawing.Point(368, 185)
        Me.lblLastRefresh.Name = "lblLastRefresh"
        Me.lblLastRefresh.Size = New System.Drawing.Size(157, 31)
        Me.lblLastRefresh.TabIndex = 17
        Me.lblLastRefresh.Text = "Last Retrieved At"
        Me.ToolTip1.SetToolTip(Me.lblLastRefresh, "This shows the last time at which you retrieved your list of orders")
        '
        'lblModifyOrders
        '
        Me.lblModifyOrders.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblModifyOrders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblModifyOrders.Location = New System.Drawing.Point(3, 185)
        Me.lblModifyOrders.Name = "lblModifyOrders"
        Me.lblModifyOrders.Size = New System.Drawing.Size(245, 31)
        Me.lblModifyOrders.TabIndex = 18
        '
        'txtTicker
        '
        Me.txtTicker.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTicker.Location = New System.Drawing.Point(47, 27)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.Size = New System.Drawing.Size(104, 20)
        Me.txtTicker.TabIndex = 0
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLine.Location = New System.Drawing.Point(0, 178)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(525, 3)
        Me.lblLine.TabIndex = 20
        Me.lblLine.Text = "Label4"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(295, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 19)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Limit/Stop Order ID"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.UserTipToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(527, 24)
        Me.MenuStrip1.TabIndex = 22
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CopyAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy Selection"
        '
        'CopyAllToolStripMenuItem
        '
        Me.CopyAllToolStripMenuItem.Name = "CopyAllToolStripMenuItem"
        Me.CopyAllToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.CopyAllToolStripMenuItem.Text = "Copy &All"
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
        'UserTipToolStripMenuItem
        '
        Me.UserTipToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.UserTipToolStripMenuItem.Image = CType(resources.GetObject("UserTipToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UserTipToolStripMenuItem.Name = "UserTipToolStripMenuItem"
        Me.UserTipToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.UserTipToolStripMenuItem.Text = "&User Tip"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Location = New System.Drawing.Point(435, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 55)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Note: For futures, only margin buy/sell are valid"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Location = New System.Drawing.Point(3, 73)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(522, 16)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Select the Order Type (Limit or Stop) and then one of the six Trade Types (Cash B" & _
            "uy, Margin Buy, etc.)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 424)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(527, 19)
        Me.lblStatus.TabIndex = 25
        Me.lblStatus.Text = "Status"
        '
        'dg1
        '
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg1.Location = New System.Drawing.Point(3, 219)
        Me.dg1.Name = "dg1"
        Me.dg1.Size = New System.Drawing.Size(279, 112)
        Me.dg1.TabIndex = 26
        '
        'frmLimitOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(527, 443)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.lblModifyOrders)
        Me.Controls.Add(Me.lblLastRefresh)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdDeleteAll)
        Me.Controls.Add(Me.cmdModifyExisting)
        Me.Controls.Add(Me.cmdDeleteExisting)
        Me.Controls.Add(Me.cmdNewOrder)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblOrderID)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblPrice)
        Me.Controls.Add(Me.cmdListTickers)
        Me.Controls.Add(Me.cmdFindTicker)
        Me.Controls.Add(Me.cmbTickerResults)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmLimitOrder"
        Me.Text = "Limit and Stop Orders"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbTickerResults As System.Windows.Forms.ComboBox
    Friend WithEvents cmdFindTicker As System.Windows.Forms.Button
    Friend WithEvents cmdListTickers As System.Windows.Forms.Button
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lblOrderID As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdStop As System.Windows.Forms.RadioButton
    Friend WithEvents rdLimit As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rdCashBuy As System.Windows.Forms.RadioButton
    Friend WithEvents rdShortCover As System.Windows.Forms.RadioButton
    Friend WithEvents rdMarginSell As System.Windows.Forms.RadioButton
    Friend WithEvents rdCashSell As System.Windows.Forms.RadioButton
    Friend WithEvents rdShortSell As System.Windows.Forms.RadioButton
    Friend WithEvents rdMarginBuy As System.Windows.Forms.RadioButton
    Friend WithEvents cmdNewOrder As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteExisting As System.Windows.Forms.Button
    Friend WithEvents cmdModifyExisting As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteAll As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents lblLastRefresh As System.Windows.Forms.Label
    Friend WithEvents lblModifyOrders As System.Windows.Forms.Label
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserTipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rdTrailStop As System.Windows.Forms.RadioButton
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents rdMktOrder As System.Windows.Forms.RadioButton
    Friend WithEvents dg1 As System.Windows.Forms.DataGridView
End Class
