Option Strict Off
Option Explicit On
Imports AxMSFlexGridLib.AxMSFlexGrid
Imports System.Math
Partial Public Class frmClient
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Builds the main window: the menu bar and browser bar on top, the banner, positions grid and
    ''' login/trade/allocation tabs on the left, and the browser tabs over the analytics grid on the
    ''' right. Controls that code positions on resize get only a starting size here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewSecurityDefinitionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewTickerDefinitionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GetSecurityDefinitionsUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeFontSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResizeColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangePasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SuppressLogoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ShowConnectionLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.StartPingTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetPingFrequencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SecondsToolStripMenuItem = New System.Windows.Forms.ToolStripComboBox
        Me.QuotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewQuoteWindowToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DuplicateQuoteWindowToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.WebQuoteWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ViewPricesAndQuantities = New System.Windows.Forms.ToolStripMenuItem
        Me.DetachSupportBrowserFromQuoteWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.LimitOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LimitAndStopOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParkedOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TradingHistoryAndReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PerformanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TradersOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EveryoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HistoryOfAllStudentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewSessionHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowLastTradeMessageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.SynchronizePortfolioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RunASessionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTutors = New System.Windows.Forms.ToolStripMenuItem
        Me.TextbooksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCAPMTutor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionTutor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBondTutor = New System.Windows.Forms.ToolStripMenuItem
        Me.TutorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CAPMTutorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbDiversModel = New System.Windows.Forms.ToolStripComboBox
        Me.DividendModelCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbDivModel = New System.Windows.Forms.ToolStripComboBox
        Me.FreeCashFlowToEquityModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbFCFModel = New System.Windows.Forms.ToolStripComboBox
        Me.OptionCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TreasuryCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FuturesCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HistoricalInterestRatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.RealTimeTraderHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UserTipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AnnouncementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.SendSupportRequestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTop = New System.Windows.Forms.ToolStrip
        Me.toolBtnLeftArrow = New System.Windows.Forms.ToolStripButton
        Me.toolBtnRightArrow = New System.Windows.Forms.ToolStripButton
        Me.toolBtnStop = New System.Windows.Forms.ToolStripButton
        Me.toolBtnRefresh = New System.Windows.Forms.ToolStripButton
        Me.toolCmbURL = New System.Windows.Forms.ToolStripComboBox
        Me.btnPopupSupport = New System.Windows.Forms.ToolStripButton
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.ViewMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HideMenuBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ViewSecurityDefinitionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewTickerDefinitionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.GetSecurityDefinitionsUpdateToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewSessionHistoryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton
        Me.GARRERIAHomePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.HorizontalSupportLinksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AllowPopupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DetachSupportBrowser = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.btnHelp = New System.Windows.Forms.ToolStripButton
        Me.lblTime = New System.Windows.Forms.ToolStripLabel
        Me.lblTradeStatus = New System.Windows.Forms.ToolStripLabel
        Me.splitMain = New System.Windows.Forms.SplitContainer
        Me.splitLeft = New System.Windows.Forms.SplitContainer
        Me.splitLeftTop = New System.Windows.Forms.SplitContainer
        Me.btnLogoClose = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.lblLogo = New System.Windows.Forms.Label
        Me.browserTop = New System.Windows.Forms.WebBrowser
        Me.grdDisplay = New AxMSFlexGridLib.AxMSFlexGrid
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.cmbPositionCurrency = New System.Windows.Forms.ToolStripComboBox
        Me.cmbPosition = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripDropDownButton5 = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnPositionHistory = New System.Windows.Forms.ToolStripButton
        Me.lblGlobalValue = New System.Windows.Forms.ToolStripLabel
        Me.tabTrader = New System.Windows.Forms.TabControl
        Me.tabLogin = New System.Windows.Forms.TabPage
        Me.tabTrade = New System.Windows.Forms.TabPage
        Me.tabPortfolio = New System.Windows.Forms.TabPage
        Me.cmbGARRERIACases = New System.Windows.Forms.ComboBox
        Me.cmbLanguage = New System.Windows.Forms.ComboBox
        Me.btnUserTip = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIPAddress = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPortNumber = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLoginName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.chkShowPassword = New System.Windows.Forms.CheckBox
        Me.cmdLogin = New System.Windows.Forms.Button
        Me.lblConnected = New System.Windows.Forms.Label
        Me.chkIEProxy = New System.Windows.Forms.CheckBox
        Me.lblInternet = New System.Windows.Forms.Label
        Me.splitTrade = New System.Windows.Forms.SplitContainer
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripDropDownButton4 = New System.Windows.Forms.ToolStripDropDownButton
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.btnLimitOrders = New System.Windows.Forms.ToolStripButton
        Me.btnTradeQuotes = New System.Windows.Forms.ToolStripButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.cmdSearchTicker = New System.Windows.Forms.Button
        Me.chkSearchNames = New System.Windows.Forms.CheckBox
        Me.cmbTickerResults = New System.Windows.Forms.ComboBox
        Me.lblSecTraded = New System.Windows.Forms.Label
        Me.lblBid = New System.Windows.Forms.Label
        Me.lblAsk = New System.Windows.Forms.Label
        Me.cmbOrderType = New System.Windows.Forms.ComboBox
        Me.lblOrderEntry = New System.Windows.Forms.Label
        Me.txtOrderEntry = New System.Windows.Forms.TextBox
        Me.cmdSubmitOrder = New System.Windows.Forms.Button
        Me.grdTrade = New AxMSFlexGridLib.AxMSFlexGrid
        Me.pBoxPortfolio = New System.Windows.Forms.PictureBox
        Me.splitRight = New System.Windows.Forms.SplitContainer
        Me.tabBrowsers = New System.Windows.Forms.TabControl
        Me.tabTraderBrowser = New System.Windows.Forms.TabPage
        Me.tabSupportBrowser = New System.Windows.Forms.TabPage
        Me.tabChart = New System.Windows.Forms.TabPage
        Me.tabExcel = New System.Windows.Forms.TabPage
        Me.tabModules = New System.Windows.Forms.TabPage
        Me.tabVT = New System.Windows.Forms.TabPage
        Me.browserTrader = New System.Windows.Forms.WebBrowser
        Me.splitSupport = New System.Windows.Forms.SplitContainer
        Me.tvWebSupport = New System.Windows.Forms.TreeView
        Me.dgvSupport = New System.Windows.Forms.DataGridView
        Me.browserSupport = New System.Windows.Forms.WebBrowser
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmbSecChart = New System.Windows.Forms.ComboBox
        Me.btnZoomIn = New System.Windows.Forms.Button
        Me.btnZoomOut = New System.Windows.Forms.Button
        Me.btnThinner = New System.Windows.Forms.Button
        Me.btnThicker = New System.Windows.Forms.Button
        Me.chkDrawDots = New System.Windows.Forms.CheckBox
        Me.btnChartLine = New System.Windows.Forms.Button
        Me.btnChartBack = New System.Windows.Forms.Button
        Me.btnApplyToAllCharts = New System.Windows.Forms.Button
        Me.chkPlotCar = New System.Windows.Forms.CheckBox
        Me.chkTwoSigma = New System.Windows.Forms.CheckBox
        Me.lblPriceColor = New System.Windows.Forms.Label
        Me.lblEWMAColor = New System.Windows.Forms.Label
        Me.lblBUPColor = New System.Windows.Forms.Label
        Me.lblBDownColor = New System.Windows.Forms.Label
        Me.lblChartLine = New System.Windows.Forms.Label
        Me.pBoxChart = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.cmdFindExcel = New System.Windows.Forms.Button
        Me.cmbExcel = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbSheets = New System.Windows.Forms.ComboBox
        Me.cmdReadSupport = New System.Windows.Forms.Button
        Me.cmdTestSupport = New System.Windows.Forms.Button
        Me.cmdAcceptSupport = New System.Windows.Forms.Button
        Me.cmdClearSupport = New System.Windows.Forms.Button
        Me.chkLiveSupport = New System.Windows.Forms.CheckBox
        Me.cmdListSupport = New System.Windows.Forms.Button
        Me.cmdCopySupport = New System.Windows.Forms.Button
        Me.cmdCopySecNames = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbAutoSheets = New System.Windows.Forms.ComboBox
        Me.cmdReadAutoTrades = New System.Windows.Forms.Button
        Me.cmdTestAutoTrades = New System.Windows.Forms.Button
        Me.cmdEnableAutoTrades = New System.Windows.Forms.Button
        Me.cmdCancelAutoTrades = New System.Windows.Forms.Button
        Me.lblAutoTradeStatus = New System.Windows.Forms.Label
        Me.cmdListActions = New System.Windows.Forms.Button
        Me.cmdCopyActions = New System.Windows.Forms.Button
        Me.cmdCopyTickers = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.tvModules = New System.Windows.Forms.TreeView
        Me.cmdRunApplication = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.chkDownLoadAgain = New System.Windows.Forms.CheckBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnLaunchVT = New System.Windows.Forms.Button
        Me.btnVTConnect = New System.Windows.Forms.Button
        Me.chkDownloadAgainVT = New System.Windows.Forms.CheckBox
        Me.lblFileNameVT = New System.Windows.Forms.Label
        Me.ProgressVT = New System.Windows.Forms.ProgressBar
        Me.lblStatusVT = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.grdSupport = New AxMSFlexGridLib.AxMSFlexGrid
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.cmbAnalyticCurrency = New System.Windows.Forms.ToolStripComboBox
        Me.cmbAnalytics = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton
        Me.CopySelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FindToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToExcelToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.btnParamWindow = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip2.SuspendLayout()
        Me.ToolStripTop.SuspendLayout()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.splitLeft.Panel1.SuspendLayout()
        Me.splitLeft.Panel2.SuspendLayout()
        Me.splitLeft.SuspendLayout()
        Me.splitLeftTop.Panel1.SuspendLayout()
        Me.splitLeftTop.Panel2.SuspendLayout()
        Me.splitLeftTop.SuspendLayout()
        CType(Me.grdDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.tabTrader.SuspendLayout()
        Me.tabLogin.SuspendLayout()
        Me.tabTrade.SuspendLayout()
        Me.tabPortfolio.SuspendLayout()
        Me.splitTrade.Panel1.SuspendLayout()
        Me.splitTrade.Panel2.SuspendLayout()
        Me.splitTrade.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.grdTrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pBoxPortfolio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitRight.Panel1.SuspendLayout()
        Me.splitRight.Panel2.SuspendLayout()
        Me.splitRight.SuspendLayout()
        Me.tabBrowsers.SuspendLayout()
        Me.tabTraderBrowser.SuspendLayout()
        Me.tabSupportBrowser.SuspendLayout()
        Me.tabChart.SuspendLayout()
        Me.tabExcel.SuspendLayout()
        Me.tabModules.SuspendLayout()
        Me.tabVT.SuspendLayout()
        Me.splitSupport.Panel1.SuspendLayout()
        Me.splitSupport.Panel2.SuspendLayout()
        Me.splitSupport.SuspendLayout()
        CType(Me.dgvSupport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pBoxChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSupport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'MenuStrip2
        '
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.QuotesToolStripMenuItem, Me.LimitOrdersToolStripMenuItem, Me.ParametersToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.mnuTutors, Me.HelpToolStripMenu})
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(1080, 24)
        Me.MenuStrip2.TabIndex = 0
        Me.MenuStrip2.Text = "MenuStrip2"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewSecurityDefinitionsToolStripMenuItem, Me.ViewTickerDefinitionsToolStripMenuItem, Me.GetSecurityDefinitionsUpdateToolStripMenuItem, Me.ChangeFontSizeToolStripMenuItem, Me.ResizeColumnsToolStripMenuItem, Me.ChangePasswordToolStripMenuItem, Me.SuppressLogoToolStripMenuItem, Me.ToolStripSeparator6, Me.ShowConnectionLogToolStripMenuItem, Me.ToolStripSeparator5, Me.StartPingTestToolStripMenuItem, Me.SetPingFrequencyToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'ViewSecurityDefinitionsToolStripMenuItem
        '
        Me.ViewSecurityDefinitionsToolStripMenuItem.Name = "ViewSecurityDefinitionsToolStripMenuItem"
        Me.ViewSecurityDefinitionsToolStripMenuItem.Text = "View Security Definitions"
        '
        'ViewTickerDefinitionsToolStripMenuItem
        '
        Me.ViewTickerDefinitionsToolStripMenuItem.Name = "ViewTickerDefinitionsToolStripMenuItem"
        Me.ViewTickerDefinitionsToolStripMenuItem.Text = "View Ticker Defintions"
        '
        'GetSecurityDefinitionsUpdateToolStripMenuItem
        '
        Me.GetSecurityDefinitionsUpdateToolStripMenuItem.Name = "GetSecurityDefinitionsUpdateToolStripMenuItem"
        Me.GetSecurityDefinitionsUpdateToolStripMenuItem.Text = "Get Security Definitions Update"
        '
        'ChangeFontSizeToolStripMenuItem
        '
        Me.ChangeFontSizeToolStripMenuItem.Name = "ChangeFontSizeToolStripMenuItem"
        Me.ChangeFontSizeToolStripMenuItem.Text = "Change Font Size..."
        '
        'ResizeColumnsToolStripMenuItem
        '
        Me.ResizeColumnsToolStripMenuItem.Name = "ResizeColumnsToolStripMenuItem"
        Me.ResizeColumnsToolStripMenuItem.Text = "Resize Columns"
        '
        'ChangePasswordToolStripMenuItem
        '
        Me.ChangePasswordToolStripMenuItem.Enabled = False
        Me.ChangePasswordToolStripMenuItem.Name = "ChangePasswordToolStripMenuItem"
        Me.ChangePasswordToolStripMenuItem.Text = "Change Password..."
        '
        'SuppressLogoToolStripMenuItem
        '
        Me.SuppressLogoToolStripMenuItem.Name = "SuppressLogoToolStripMenuItem"
        Me.SuppressLogoToolStripMenuItem.Text = "Suppress Logo Pages"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'ShowConnectionLogToolStripMenuItem
        '
        Me.ShowConnectionLogToolStripMenuItem.Name = "ShowConnectionLogToolStripMenuItem"
        Me.ShowConnectionLogToolStripMenuItem.Text = "Show Connection Log..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'StartPingTestToolStripMenuItem
        '
        Me.StartPingTestToolStripMenuItem.CheckOnClick = True
        Me.StartPingTestToolStripMenuItem.Name = "StartPingTestToolStripMenuItem"
        Me.StartPingTestToolStripMenuItem.Text = "Start Ping Test"
        Me.StartPingTestToolStripMenuItem.Visible = False
        '
        'SetPingFrequencyToolStripMenuItem
        '
        Me.SetPingFrequencyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SecondsToolStripMenuItem})
        Me.SetPingFrequencyToolStripMenuItem.Name = "SetPingFrequencyToolStripMenuItem"
        Me.SetPingFrequencyToolStripMenuItem.Text = "Set Ping Frequency"
        Me.SetPingFrequencyToolStripMenuItem.Visible = False
        '
        'SecondsToolStripMenuItem
        '
        Me.SecondsToolStripMenuItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondsToolStripMenuItem.Items.AddRange(New Object() {"15 Seconds", "30 Seconds", "1 Minute", "3 Minutes", "5 Minutes", "10 Minutes"})
        Me.SecondsToolStripMenuItem.Name = "SecondsToolStripMenuItem"
        Me.SecondsToolStripMenuItem.Size = New System.Drawing.Size(121, 25)
        '
        'QuotesToolStripMenuItem
        '
        Me.QuotesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewQuoteWindowToolStripMenuItem1, Me.DuplicateQuoteWindowToolStripMenuItem1, Me.WebQuoteWindowToolStripMenuItem, Me.ToolStripSeparator1, Me.ViewPricesAndQuantities, Me.DetachSupportBrowserFromQuoteWindow})
        Me.QuotesToolStripMenuItem.Enabled = False
        Me.QuotesToolStripMenuItem.Name = "QuotesToolStripMenuItem"
        Me.QuotesToolStripMenuItem.Text = "&Quotes"
        '
        'ViewQuoteWindowToolStripMenuItem1
        '
        Me.ViewQuoteWindowToolStripMenuItem1.Name = "ViewQuoteWindowToolStripMenuItem1"
        Me.ViewQuoteWindowToolStripMenuItem1.Text = "View Ticker Window"
        '
        'DuplicateQuoteWindowToolStripMenuItem1
        '
        Me.DuplicateQuoteWindowToolStripMenuItem1.Name = "DuplicateQuoteWindowToolStripMenuItem1"
        Me.DuplicateQuoteWindowToolStripMenuItem1.Text = "...Duplicate Ticker Window"
        '
        'WebQuoteWindowToolStripMenuItem
        '
        Me.WebQuoteWindowToolStripMenuItem.Name = "WebQuoteWindowToolStripMenuItem"
        Me.WebQuoteWindowToolStripMenuItem.Text = "View Web Quote Window"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ViewPricesAndQuantities
        '
        Me.ViewPricesAndQuantities.CheckOnClick = True
        Me.ViewPricesAndQuantities.Enabled = False
        Me.ViewPricesAndQuantities.Name = "ViewPricesAndQuantities"
        Me.ViewPricesAndQuantities.Text = "View Prices and Quantities"
        Me.ViewPricesAndQuantities.Visible = False
        '
        'DetachSupportBrowserFromQuoteWindow
        '
        Me.DetachSupportBrowserFromQuoteWindow.CheckOnClick = True
        Me.DetachSupportBrowserFromQuoteWindow.Name = "DetachSupportBrowserFromQuoteWindow"
        Me.DetachSupportBrowserFromQuoteWindow.Text = "Detach Support Browser from Ticker Window"
        '
        'LimitOrdersToolStripMenuItem
        '
        Me.LimitOrdersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimitAndStopOrdersToolStripMenuItem, Me.ParkedOrdersToolStripMenuItem})
        Me.LimitOrdersToolStripMenuItem.Enabled = False
        Me.LimitOrdersToolStripMenuItem.Name = "LimitOrdersToolStripMenuItem"
        Me.LimitOrdersToolStripMenuItem.Text = "&Limit and Stop Orders"
        '
        'LimitAndStopOrdersToolStripMenuItem
        '
        Me.LimitAndStopOrdersToolStripMenuItem.Name = "LimitAndStopOrdersToolStripMenuItem"
        Me.LimitAndStopOrdersToolStripMenuItem.Text = "Limit and Stop Orders..."
        '
        'ParkedOrdersToolStripMenuItem
        '
        Me.ParkedOrdersToolStripMenuItem.Name = "ParkedOrdersToolStripMenuItem"
        Me.ParkedOrdersToolStripMenuItem.Text = "Parked Orders..."
        '
        'ParametersToolStripMenuItem
        '
        Me.ParametersToolStripMenuItem.Enabled = False
        Me.ParametersToolStripMenuItem.Name = "ParametersToolStripMenuItem"
        Me.ParametersToolStripMenuItem.Text = "&Parameters"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TradingHistoryAndReportsToolStripMenuItem, Me.PerformanceToolStripMenuItem, Me.HistoryOfAllStudentsToolStripMenuItem, Me.ViewSessionHistoryToolStripMenuItem, Me.ShowLastTradeMessageToolStripMenuItem, Me.ToolStripSeparator2, Me.SynchronizePortfolioToolStripMenuItem, Me.RunASessionToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Enabled = False
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Text = "&Reports"
        '
        'TradingHistoryAndReportsToolStripMenuItem
        '
        Me.TradingHistoryAndReportsToolStripMenuItem.Name = "TradingHistoryAndReportsToolStripMenuItem"
        Me.TradingHistoryAndReportsToolStripMenuItem.Text = "Get Trading History and Reports"
        '
        'PerformanceToolStripMenuItem
        '
        Me.PerformanceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TradersOnlyToolStripMenuItem, Me.EveryoneToolStripMenuItem})
        Me.PerformanceToolStripMenuItem.Name = "PerformanceToolStripMenuItem"
        Me.PerformanceToolStripMenuItem.Text = "Get Performance Report"
        '
        'TradersOnlyToolStripMenuItem
        '
        Me.TradersOnlyToolStripMenuItem.Name = "TradersOnlyToolStripMenuItem"
        Me.TradersOnlyToolStripMenuItem.Text = "Traders Only"
        '
        'EveryoneToolStripMenuItem
        '
        Me.EveryoneToolStripMenuItem.Name = "EveryoneToolStripMenuItem"
        Me.EveryoneToolStripMenuItem.Text = "Everyone"
        '
        'HistoryOfAllStudentsToolStripMenuItem
        '
        Me.HistoryOfAllStudentsToolStripMenuItem.Name = "HistoryOfAllStudentsToolStripMenuItem"
        Me.HistoryOfAllStudentsToolStripMenuItem.Text = "History of All Students"
        Me.HistoryOfAllStudentsToolStripMenuItem.Visible = False
        '
        'ViewSessionHistoryToolStripMenuItem
        '
        Me.ViewSessionHistoryToolStripMenuItem.Name = "ViewSessionHistoryToolStripMenuItem"
        Me.ViewSessionHistoryToolStripMenuItem.Text = "View Trade Confirmations"
        '
        'ShowLastTradeMessageToolStripMenuItem
        '
        Me.ShowLastTradeMessageToolStripMenuItem.Name = "ShowLastTradeMessageToolStripMenuItem"
        Me.ShowLastTradeMessageToolStripMenuItem.Text = "Trades Left"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'SynchronizePortfolioToolStripMenuItem
        '
        Me.SynchronizePortfolioToolStripMenuItem.Name = "SynchronizePortfolioToolStripMenuItem"
        Me.SynchronizePortfolioToolStripMenuItem.Text = "Synchronize Portfolio"
        '
        'RunASessionToolStripMenuItem
        '
        Me.RunASessionToolStripMenuItem.Name = "RunASessionToolStripMenuItem"
        Me.RunASessionToolStripMenuItem.Text = "Run a Session..."
        Me.RunASessionToolStripMenuItem.Visible = False
        '
        'mnuTutors
        '
        Me.mnuTutors.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TextbooksToolStripMenuItem, Me.TutorsToolStripMenuItem})
        Me.mnuTutors.Enabled = False
        Me.mnuTutors.Name = "mnuTutors"
        Me.mnuTutors.Text = "&Tutors"
        '
        'TextbooksToolStripMenuItem
        '
        Me.TextbooksToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCAPMTutor, Me.mnuOptionTutor, Me.mnuBondTutor})
        Me.TextbooksToolStripMenuItem.Name = "TextbooksToolStripMenuItem"
        Me.TextbooksToolStripMenuItem.Text = "Textbooks"
        '
        'mnuCAPMTutor
        '
        Me.mnuCAPMTutor.Name = "mnuCAPMTutor"
        Me.mnuCAPMTutor.Text = "CAPM"
        '
        'mnuOptionTutor
        '
        Me.mnuOptionTutor.Name = "mnuOptionTutor"
        Me.mnuOptionTutor.Text = "Options"
        '
        'mnuBondTutor
        '
        Me.mnuBondTutor.Name = "mnuBondTutor"
        Me.mnuBondTutor.Text = "Bonds"
        '
        'TutorsToolStripMenuItem
        '
        Me.TutorsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CAPMTutorToolStripMenuItem, Me.DividendModelCalculatorToolStripMenuItem, Me.FreeCashFlowToEquityModelToolStripMenuItem, Me.OptionCalculatorToolStripMenuItem, Me.TreasuryCalculatorToolStripMenuItem, Me.FuturesCalculatorToolStripMenuItem, Me.HistoricalInterestRatesToolStripMenuItem})
        Me.TutorsToolStripMenuItem.Name = "TutorsToolStripMenuItem"
        Me.TutorsToolStripMenuItem.Text = "Tutors and Calculators"
        '
        'CAPMTutorToolStripMenuItem
        '
        Me.CAPMTutorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbDiversModel})
        Me.CAPMTutorToolStripMenuItem.Name = "CAPMTutorToolStripMenuItem"
        Me.CAPMTutorToolStripMenuItem.Text = "CAPM Tutor"
        '
        'cmbDiversModel
        '
        Me.cmbDiversModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDiversModel.Name = "cmbDiversModel"
        Me.cmbDiversModel.Size = New System.Drawing.Size(121, 25)
        '
        'DividendModelCalculatorToolStripMenuItem
        '
        Me.DividendModelCalculatorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbDivModel})
        Me.DividendModelCalculatorToolStripMenuItem.Name = "DividendModelCalculatorToolStripMenuItem"
        Me.DividendModelCalculatorToolStripMenuItem.Text = "Dividend Model Calculator"
        '
        'cmbDivModel
        '
        Me.cmbDivModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDivModel.Name = "cmbDivModel"
        Me.cmbDivModel.Size = New System.Drawing.Size(121, 25)
        '
        'FreeCashFlowToEquityModelToolStripMenuItem
        '
        Me.FreeCashFlowToEquityModelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbFCFModel})
        Me.FreeCashFlowToEquityModelToolStripMenuItem.Name = "FreeCashFlowToEquityModelToolStripMenuItem"
        Me.FreeCashFlowToEquityModelToolStripMenuItem.Text = "Free Cash Flow to Equity Model"
        '
        'cmbFCFModel
        '
        Me.cmbFCFModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFCFModel.Name = "cmbFCFModel"
        Me.cmbFCFModel.Size = New System.Drawing.Size(121, 25)
        '
        'OptionCalculatorToolStripMenuItem
        '
        Me.OptionCalculatorToolStripMenuItem.Name = "OptionCalculatorToolStripMenuItem"
        Me.OptionCalculatorToolStripMenuItem.Text = "Option Calculator"
        '
        'TreasuryCalculatorToolStripMenuItem
        '
        Me.TreasuryCalculatorToolStripMenuItem.Name = "TreasuryCalculatorToolStripMenuItem"
        Me.TreasuryCalculatorToolStripMenuItem.Text = "Treasury Calculator"
        '
        'FuturesCalculatorToolStripMenuItem
        '
        Me.FuturesCalculatorToolStripMenuItem.Name = "FuturesCalculatorToolStripMenuItem"
        Me.FuturesCalculatorToolStripMenuItem.Text = "Futures Calculator"
        '
        'HistoricalInterestRatesToolStripMenuItem
        '
        Me.HistoricalInterestRatesToolStripMenuItem.Name = "HistoricalInterestRatesToolStripMenuItem"
        Me.HistoricalInterestRatesToolStripMenuItem.Text = "Historical Interest Rates"
        '
        'HelpToolStripMenu
        '
        Me.HelpToolStripMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RealTimeTraderHelpToolStripMenuItem, Me.UserTipToolStripMenuItem, Me.AnnouncementToolStripMenuItem, Me.ToolStripMenuItem2, Me.SendSupportRequestToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenu.Name = "HelpToolStripMenu"
        Me.HelpToolStripMenu.Text = "&Help"
        '
        'RealTimeTraderHelpToolStripMenuItem
        '
        Me.RealTimeTraderHelpToolStripMenuItem.Name = "RealTimeTraderHelpToolStripMenuItem"
        Me.RealTimeTraderHelpToolStripMenuItem.Text = "Help"
        '
        'UserTipToolStripMenuItem
        '
        Me.UserTipToolStripMenuItem.Name = "UserTipToolStripMenuItem"
        Me.UserTipToolStripMenuItem.Text = "User Tip"
        '
        'AnnouncementToolStripMenuItem
        '
        Me.AnnouncementToolStripMenuItem.Name = "AnnouncementToolStripMenuItem"
        Me.AnnouncementToolStripMenuItem.Text = "Announcement"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "Last Message"
        '
        'SendSupportRequestToolStripMenuItem
        '
        Me.SendSupportRequestToolStripMenuItem.Name = "SendSupportRequestToolStripMenuItem"
        Me.SendSupportRequestToolStripMenuItem.Text = "Send Support Request..."
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolStripTop
        '
        Me.ToolStripTop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolBtnLeftArrow, Me.toolBtnRightArrow, Me.toolBtnStop, Me.toolBtnRefresh, Me.toolCmbURL, Me.btnPopupSupport, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton3, Me.ToolStripButton4, Me.btnHelp, Me.lblTime, Me.lblTradeStatus})
        Me.ToolStripTop.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripTop.Name = "ToolStripTop"
        Me.ToolStripTop.Size = New System.Drawing.Size(1080, 25)
        Me.ToolStripTop.TabIndex = 1
        Me.ToolStripTop.Text = "ToolStripTop"
        '
        'toolBtnLeftArrow
        '
        Me.toolBtnLeftArrow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolBtnLeftArrow.Name = "toolBtnLeftArrow"
        Me.toolBtnLeftArrow.Text = "< Back"
        '
        'toolBtnRightArrow
        '
        Me.toolBtnRightArrow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolBtnRightArrow.Name = "toolBtnRightArrow"
        Me.toolBtnRightArrow.Text = "Forward >"
        '
        'toolBtnStop
        '
        Me.toolBtnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolBtnStop.Name = "toolBtnStop"
        Me.toolBtnStop.Text = "Stop"
        '
        'toolBtnRefresh
        '
        Me.toolBtnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolBtnRefresh.Name = "toolBtnRefresh"
        Me.toolBtnRefresh.Text = "Refresh"
        '
        'toolCmbURL
        '
        Me.toolCmbURL.Name = "toolCmbURL"
        Me.toolCmbURL.Size = New System.Drawing.Size(260, 25)
        Me.toolCmbURL.ToolTipText = "Type an address and press Enter"
        '
        'btnPopupSupport
        '
        Me.btnPopupSupport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPopupSupport.Name = "btnPopupSupport"
        Me.btnPopupSupport.Text = "Pop Out"
        Me.btnPopupSupport.ToolTipText = "Open this page in Internet Explorer"
        Me.btnPopupSupport.Visible = False
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewMenuToolStripMenuItem, Me.HideMenuBarToolStripMenuItem, Me.ToolStripMenuItem1, Me.ViewSecurityDefinitionsToolStripMenuItem1, Me.ViewTickerDefinitionsToolStripMenuItem1, Me.GetSecurityDefinitionsUpdateToolStripMenuItem1, Me.ViewSessionHistoryToolStripMenuItem1})
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Text = "View"
        '
        'ViewMenuToolStripMenuItem
        '
        Me.ViewMenuToolStripMenuItem.Name = "ViewMenuToolStripMenuItem"
        Me.ViewMenuToolStripMenuItem.Text = "Show Menu Bar"
        '
        'HideMenuBarToolStripMenuItem
        '
        Me.HideMenuBarToolStripMenuItem.Name = "HideMenuBarToolStripMenuItem"
        Me.HideMenuBarToolStripMenuItem.Text = "Hide Menu Bar"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'ViewSecurityDefinitionsToolStripMenuItem1
        '
        Me.ViewSecurityDefinitionsToolStripMenuItem1.Name = "ViewSecurityDefinitionsToolStripMenuItem1"
        Me.ViewSecurityDefinitionsToolStripMenuItem1.Text = "View Security Definitions"
        '
        'ViewTickerDefinitionsToolStripMenuItem1
        '
        Me.ViewTickerDefinitionsToolStripMenuItem1.Name = "ViewTickerDefinitionsToolStripMenuItem1"
        Me.ViewTickerDefinitionsToolStripMenuItem1.Text = "View Ticker Defintions"
        '
        'GetSecurityDefinitionsUpdateToolStripMenuItem1
        '
        Me.GetSecurityDefinitionsUpdateToolStripMenuItem1.Name = "GetSecurityDefinitionsUpdateToolStripMenuItem1"
        Me.GetSecurityDefinitionsUpdateToolStripMenuItem1.Text = "Get Security Definitions Update"
        '
        'ViewSessionHistoryToolStripMenuItem1
        '
        Me.ViewSessionHistoryToolStripMenuItem1.Name = "ViewSessionHistoryToolStripMenuItem1"
        Me.ViewSessionHistoryToolStripMenuItem1.Text = "View Trade Confirmations"
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GARRERIAHomePageToolStripMenuItem, Me.ToolStripSeparator4, Me.HelpToolStripMenuItem, Me.ToolStripSeparator3, Me.HorizontalSupportLinksToolStripMenuItem, Me.AllowPopupsToolStripMenuItem, Me.DetachSupportBrowser})
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        Me.ToolStripDropDownButton3.Text = "Browser"
        '
        'GARRERIAHomePageToolStripMenuItem
        '
        Me.GARRERIAHomePageToolStripMenuItem.Name = "GARRERIAHomePageToolStripMenuItem"
        Me.GARRERIAHomePageToolStripMenuItem.Text = "GARRERIA Home Page"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'HorizontalSupportLinksToolStripMenuItem
        '
        Me.HorizontalSupportLinksToolStripMenuItem.CheckOnClick = True
        Me.HorizontalSupportLinksToolStripMenuItem.Name = "HorizontalSupportLinksToolStripMenuItem"
        Me.HorizontalSupportLinksToolStripMenuItem.Text = "Horizontal Support Links"
        '
        'AllowPopupsToolStripMenuItem
        '
        Me.AllowPopupsToolStripMenuItem.CheckOnClick = True
        Me.AllowPopupsToolStripMenuItem.Name = "AllowPopupsToolStripMenuItem"
        Me.AllowPopupsToolStripMenuItem.Text = "Allow Popups"
        '
        'DetachSupportBrowser
        '
        Me.DetachSupportBrowser.CheckOnClick = True
        Me.DetachSupportBrowser.Name = "DetachSupportBrowser"
        Me.DetachSupportBrowser.Text = "Detach Support Browser from Ticker Window"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Text = "User Tip"
        '
        'btnHelp
        '
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Text = "Help"
        '
        'lblTime
        '
        Me.lblTime.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Text = ""
        '
        'lblTradeStatus
        '
        Me.lblTradeStatus.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblTradeStatus.Name = "lblTradeStatus"
        Me.lblTradeStatus.Text = ""
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.Location = New System.Drawing.Point(0, 49)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.splitLeft)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.splitRight)
        Me.splitMain.Size = New System.Drawing.Size(1080, 651)
        Me.splitMain.SplitterDistance = 540
        Me.splitMain.TabIndex = 2
        '
        'splitLeft
        '
        Me.splitLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitLeft.Location = New System.Drawing.Point(0, 0)
        Me.splitLeft.Name = "splitLeft"
        Me.splitLeft.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitLeft.Panel1
        '
        Me.splitLeft.Panel1.Controls.Add(Me.splitLeftTop)
        '
        'splitLeft.Panel2
        '
        Me.splitLeft.Panel2.Controls.Add(Me.tabTrader)
        Me.splitLeft.Size = New System.Drawing.Size(540, 651)
        Me.splitLeft.SplitterDistance = 270
        Me.splitLeft.TabIndex = 0
        '
        'splitLeftTop
        '
        Me.splitLeftTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitLeftTop.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitLeftTop.Location = New System.Drawing.Point(0, 0)
        Me.splitLeftTop.Name = "splitLeftTop"
        Me.splitLeftTop.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitLeftTop.Panel1
        '
        Me.splitLeftTop.Panel1.Controls.Add(Me.btnLogoClose)
        Me.splitLeftTop.Panel1.Controls.Add(Me.lblMsg)
        Me.splitLeftTop.Panel1.Controls.Add(Me.lblLogo)
        Me.splitLeftTop.Panel1.Controls.Add(Me.browserTop)
        '
        'splitLeftTop.Panel2
        '
        Me.splitLeftTop.Panel2.Controls.Add(Me.grdDisplay)
        Me.splitLeftTop.Panel2.Controls.Add(Me.ToolStrip2)
        Me.splitLeftTop.Size = New System.Drawing.Size(540, 270)
        Me.splitLeftTop.SplitterDistance = 70
        Me.splitLeftTop.TabIndex = 0
        '
        'btnLogoClose
        '
        Me.btnLogoClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogoClose.Location = New System.Drawing.Point(0, 0)
        Me.btnLogoClose.Name = "btnLogoClose"
        Me.btnLogoClose.Size = New System.Drawing.Size(22, 22)
        Me.btnLogoClose.TabIndex = 0
        Me.btnLogoClose.Text = "X"
        Me.btnLogoClose.UseVisualStyleBackColor = True
        Me.btnLogoClose.Visible = False
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Navy
        Me.lblMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.Color.White
        Me.lblMsg.Location = New System.Drawing.Point(0, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(540, 70)
        Me.lblMsg.TabIndex = 1
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMsg.Visible = False
        '
        'lblLogo
        '
        Me.lblLogo.BackColor = System.Drawing.Color.Navy
        Me.lblLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogo.ForeColor = System.Drawing.Color.White
        Me.lblLogo.Location = New System.Drawing.Point(0, 0)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Size = New System.Drawing.Size(540, 70)
        Me.lblLogo.TabIndex = 2
        Me.lblLogo.Text = "GARRERIA Real Time Trader"
        Me.lblLogo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'browserTop
        '
        Me.browserTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browserTop.Location = New System.Drawing.Point(0, 0)
        Me.browserTop.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browserTop.Name = "browserTop"
        Me.browserTop.Size = New System.Drawing.Size(540, 70)
        Me.browserTop.TabIndex = 3
        Me.browserTop.Visible = False
        '
        'grdDisplay
        '
        Me.grdDisplay.Location = New System.Drawing.Point(0, 27)
        Me.grdDisplay.Name = "grdDisplay"
        Me.grdDisplay.Size = New System.Drawing.Size(535, 161)
        Me.grdDisplay.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton5, Me.cmbPositionCurrency, Me.cmbPosition, Me.ToolStripDropDownButton5, Me.btnPositionHistory, Me.lblGlobalValue})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(540, 25)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Text = "User Tip"
        '
        'cmbPositionCurrency
        '
        Me.cmbPositionCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPositionCurrency.Name = "cmbPositionCurrency"
        Me.cmbPositionCurrency.Size = New System.Drawing.Size(90, 25)
        Me.cmbPositionCurrency.ToolTipText = "Currency"
        '
        'cmbPosition
        '
        Me.cmbPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPosition.Name = "cmbPosition"
        Me.cmbPosition.Size = New System.Drawing.Size(140, 25)
        Me.cmbPosition.ToolTipText = "Positions to show"
        '
        'ToolStripDropDownButton5
        '
        Me.ToolStripDropDownButton5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ExportToExcelToolStripMenuItem})
        Me.ToolStripDropDownButton5.Name = "ToolStripDropDownButton5"
        Me.ToolStripDropDownButton5.Text = "Edit"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Text = "Copy Selection"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Text = "Copy All"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Text = "Find"
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'btnPositionHistory
        '
        Me.btnPositionHistory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPositionHistory.Name = "btnPositionHistory"
        Me.btnPositionHistory.Text = "History"
        Me.btnPositionHistory.Visible = False
        '
        'lblGlobalValue
        '
        Me.lblGlobalValue.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblGlobalValue.Name = "lblGlobalValue"
        Me.lblGlobalValue.Text = "Global Value:"
        '
        'tabTrader
        '
        Me.tabTrader.Controls.Add(Me.tabLogin)
        Me.tabTrader.Controls.Add(Me.tabTrade)
        Me.tabTrader.Controls.Add(Me.tabPortfolio)
        Me.tabTrader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabTrader.Location = New System.Drawing.Point(0, 0)
        Me.tabTrader.Name = "tabTrader"
        Me.tabTrader.SelectedIndex = 0
        Me.tabTrader.Size = New System.Drawing.Size(540, 377)
        Me.tabTrader.TabIndex = 0
        '
        'tabLogin
        '
        Me.tabLogin.Controls.Add(Me.cmbGARRERIACases)
        Me.tabLogin.Controls.Add(Me.cmbLanguage)
        Me.tabLogin.Controls.Add(Me.btnUserTip)
        Me.tabLogin.Controls.Add(Me.Label2)
        Me.tabLogin.Controls.Add(Me.txtIPAddress)
        Me.tabLogin.Controls.Add(Me.Label3)
        Me.tabLogin.Controls.Add(Me.txtPortNumber)
        Me.tabLogin.Controls.Add(Me.Label1)
        Me.tabLogin.Controls.Add(Me.txtLoginName)
        Me.tabLogin.Controls.Add(Me.Label5)
        Me.tabLogin.Controls.Add(Me.txtPassword)
        Me.tabLogin.Controls.Add(Me.chkShowPassword)
        Me.tabLogin.Controls.Add(Me.cmdLogin)
        Me.tabLogin.Controls.Add(Me.lblConnected)
        Me.tabLogin.Controls.Add(Me.chkIEProxy)
        Me.tabLogin.Controls.Add(Me.lblInternet)
        Me.tabLogin.Location = New System.Drawing.Point(4, 22)
        Me.tabLogin.Name = "tabLogin"
        Me.tabLogin.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLogin.Size = New System.Drawing.Size(532, 351)
        Me.tabLogin.TabIndex = 0
        Me.tabLogin.Text = "Login to Server"
        Me.tabLogin.UseVisualStyleBackColor = True
        '
        'tabTrade
        '
        Me.tabTrade.Controls.Add(Me.splitTrade)
        Me.tabTrade.Controls.Add(Me.ToolStrip3)
        Me.tabTrade.Location = New System.Drawing.Point(4, 22)
        Me.tabTrade.Name = "tabTrade"
        Me.tabTrade.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTrade.Size = New System.Drawing.Size(532, 351)
        Me.tabTrade.TabIndex = 1
        Me.tabTrade.Text = "Trade Securities"
        Me.tabTrade.UseVisualStyleBackColor = True
        '
        'tabPortfolio
        '
        Me.tabPortfolio.Controls.Add(Me.pBoxPortfolio)
        Me.tabPortfolio.Location = New System.Drawing.Point(4, 22)
        Me.tabPortfolio.Name = "tabPortfolio"
        Me.tabPortfolio.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPortfolio.Size = New System.Drawing.Size(532, 351)
        Me.tabPortfolio.TabIndex = 2
        Me.tabPortfolio.Text = "Asset Allocation"
        Me.tabPortfolio.UseVisualStyleBackColor = True
        '
        'cmbGARRERIACases
        '
        Me.cmbGARRERIACases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGARRERIACases.FormattingEnabled = True
        Me.cmbGARRERIACases.Location = New System.Drawing.Point(12, 12)
        Me.cmbGARRERIACases.Name = "cmbGARRERIACases"
        Me.cmbGARRERIACases.Size = New System.Drawing.Size(300, 21)
        Me.cmbGARRERIACases.TabIndex = 0
        '
        'cmbLanguage
        '
        Me.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguage.FormattingEnabled = True
        Me.cmbLanguage.Location = New System.Drawing.Point(320, 12)
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.Size = New System.Drawing.Size(120, 21)
        Me.cmbLanguage.TabIndex = 1
        '
        'btnUserTip
        '
        Me.btnUserTip.Location = New System.Drawing.Point(448, 11)
        Me.btnUserTip.Name = "btnUserTip"
        Me.btnUserTip.Size = New System.Drawing.Size(75, 23)
        Me.btnUserTip.TabIndex = 2
        Me.btnUserTip.Text = "User Tip"
        Me.btnUserTip.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(12, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "IP Address of Server"
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(150, 46)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(160, 20)
        Me.txtIPAddress.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Port Number"
        '
        'txtPortNumber
        '
        Me.txtPortNumber.Location = New System.Drawing.Point(150, 72)
        Me.txtPortNumber.Name = "txtPortNumber"
        Me.txtPortNumber.Size = New System.Drawing.Size(160, 20)
        Me.txtPortNumber.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Trading Name"
        '
        'txtLoginName
        '
        Me.txtLoginName.Location = New System.Drawing.Point(150, 98)
        Me.txtLoginName.Name = "txtLoginName"
        Me.txtLoginName.Size = New System.Drawing.Size(160, 20)
        Me.txtLoginName.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(150, 124)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(35)
        Me.txtPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtPassword.TabIndex = 10
        '
        'chkShowPassword
        '
        Me.chkShowPassword.AutoSize = True
        Me.chkShowPassword.BackColor = System.Drawing.Color.Transparent
        Me.chkShowPassword.Location = New System.Drawing.Point(318, 126)
        Me.chkShowPassword.Name = "chkShowPassword"
        Me.chkShowPassword.Size = New System.Drawing.Size(98, 17)
        Me.chkShowPassword.TabIndex = 11
        Me.chkShowPassword.Text = "Show Password"
        Me.chkShowPassword.UseVisualStyleBackColor = True
        '
        'cmdLogin
        '
        Me.cmdLogin.Location = New System.Drawing.Point(150, 152)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.Size = New System.Drawing.Size(90, 25)
        Me.cmdLogin.TabIndex = 12
        Me.cmdLogin.Text = "Login"
        Me.cmdLogin.UseVisualStyleBackColor = True
        '
        'lblConnected
        '
        Me.lblConnected.BackColor = System.Drawing.Color.Transparent
        Me.lblConnected.Location = New System.Drawing.Point(12, 188)
        Me.lblConnected.Name = "lblConnected"
        Me.lblConnected.Size = New System.Drawing.Size(516, 42)
        Me.lblConnected.TabIndex = 13
        Me.lblConnected.Text = "Not Connected"
        '
        'chkIEProxy
        '
        Me.chkIEProxy.AutoSize = True
        Me.chkIEProxy.BackColor = System.Drawing.Color.Transparent
        Me.chkIEProxy.Location = New System.Drawing.Point(12, 240)
        Me.chkIEProxy.Name = "chkIEProxy"
        Me.chkIEProxy.Size = New System.Drawing.Size(236, 17)
        Me.chkIEProxy.TabIndex = 14
        Me.chkIEProxy.Text = "Use Internet Explorer proxy settings"
        Me.chkIEProxy.UseVisualStyleBackColor = True
        '
        'lblInternet
        '
        Me.lblInternet.BackColor = System.Drawing.Color.Transparent
        Me.lblInternet.Location = New System.Drawing.Point(12, 264)
        Me.lblInternet.Name = "lblInternet"
        Me.lblInternet.Size = New System.Drawing.Size(300, 32)
        Me.lblInternet.TabIndex = 15
        Me.lblInternet.Text = ""
        '
        'splitTrade
        '
        Me.splitTrade.Location = New System.Drawing.Point(1, 30)
        Me.splitTrade.Name = "splitTrade"
        '
        'splitTrade.Panel1
        '
        Me.splitTrade.Panel1.Controls.Add(Me.Label6)
        Me.splitTrade.Panel1.Controls.Add(Me.txtTicker)
        Me.splitTrade.Panel1.Controls.Add(Me.cmdSearchTicker)
        Me.splitTrade.Panel1.Controls.Add(Me.chkSearchNames)
        Me.splitTrade.Panel1.Controls.Add(Me.cmbTickerResults)
        Me.splitTrade.Panel1.Controls.Add(Me.lblSecTraded)
        Me.splitTrade.Panel1.Controls.Add(Me.lblBid)
        Me.splitTrade.Panel1.Controls.Add(Me.lblAsk)
        Me.splitTrade.Panel1.Controls.Add(Me.cmbOrderType)
        Me.splitTrade.Panel1.Controls.Add(Me.lblOrderEntry)
        Me.splitTrade.Panel1.Controls.Add(Me.txtOrderEntry)
        Me.splitTrade.Panel1.Controls.Add(Me.cmdSubmitOrder)
        '
        'splitTrade.Panel2
        '
        Me.splitTrade.Panel2.Controls.Add(Me.grdTrade)
        Me.splitTrade.Size = New System.Drawing.Size(530, 319)
        Me.splitTrade.SplitterDistance = 262
        Me.splitTrade.TabIndex = 1
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton3, Me.ToolStripDropDownButton4, Me.btnLimitOrders, Me.btnTradeQuotes})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(526, 25)
        Me.ToolStrip3.TabIndex = 1
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Text = "User Tip"
        '
        'ToolStripDropDownButton4
        '
        Me.ToolStripDropDownButton4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CopyAllToolStripMenuItem1})
        Me.ToolStripDropDownButton4.Name = "ToolStripDropDownButton4"
        Me.ToolStripDropDownButton4.Text = "Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Text = "Copy Selection"
        '
        'CopyAllToolStripMenuItem1
        '
        Me.CopyAllToolStripMenuItem1.Name = "CopyAllToolStripMenuItem1"
        Me.CopyAllToolStripMenuItem1.Text = "Copy All"
        '
        'btnLimitOrders
        '
        Me.btnLimitOrders.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLimitOrders.Name = "btnLimitOrders"
        Me.btnLimitOrders.Text = "Limit Orders"
        '
        'btnTradeQuotes
        '
        Me.btnTradeQuotes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTradeQuotes.Name = "btnTradeQuotes"
        Me.btnTradeQuotes.Text = "Ticker Window"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(254, 42)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Enter part of a ticker name and click Search, or double click on the ticker in the Quote or the Ticker Definition"
        '
        'txtTicker
        '
        Me.txtTicker.Location = New System.Drawing.Point(3, 50)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.Size = New System.Drawing.Size(160, 20)
        Me.txtTicker.TabIndex = 1
        '
        'cmdSearchTicker
        '
        Me.cmdSearchTicker.Location = New System.Drawing.Point(169, 48)
        Me.cmdSearchTicker.Name = "cmdSearchTicker"
        Me.cmdSearchTicker.Size = New System.Drawing.Size(88, 23)
        Me.cmdSearchTicker.TabIndex = 2
        Me.cmdSearchTicker.Text = "Search "
        Me.cmdSearchTicker.UseVisualStyleBackColor = True
        '
        'chkSearchNames
        '
        Me.chkSearchNames.AutoSize = True
        Me.chkSearchNames.Location = New System.Drawing.Point(3, 74)
        Me.chkSearchNames.Name = "chkSearchNames"
        Me.chkSearchNames.Size = New System.Drawing.Size(92, 17)
        Me.chkSearchNames.TabIndex = 3
        Me.chkSearchNames.Text = "Search Names"
        Me.chkSearchNames.UseVisualStyleBackColor = True
        '
        'cmbTickerResults
        '
        Me.cmbTickerResults.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTickerResults.FormattingEnabled = True
        Me.cmbTickerResults.Location = New System.Drawing.Point(3, 96)
        Me.cmbTickerResults.Name = "cmbTickerResults"
        Me.cmbTickerResults.Size = New System.Drawing.Size(254, 21)
        Me.cmbTickerResults.TabIndex = 4
        '
        'lblSecTraded
        '
        Me.lblSecTraded.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSecTraded.Location = New System.Drawing.Point(3, 124)
        Me.lblSecTraded.Name = "lblSecTraded"
        Me.lblSecTraded.Size = New System.Drawing.Size(254, 20)
        Me.lblSecTraded.TabIndex = 5
        Me.lblSecTraded.Text = "Security to be Traded"
        Me.lblSecTraded.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBid
        '
        Me.lblBid.Location = New System.Drawing.Point(3, 150)
        Me.lblBid.Name = "lblBid"
        Me.lblBid.Size = New System.Drawing.Size(124, 17)
        Me.lblBid.TabIndex = 6
        Me.lblBid.Text = "Bid"
        '
        'lblAsk
        '
        Me.lblAsk.Location = New System.Drawing.Point(133, 150)
        Me.lblAsk.Name = "lblAsk"
        Me.lblAsk.Size = New System.Drawing.Size(124, 17)
        Me.lblAsk.TabIndex = 7
        Me.lblAsk.Text = "Ask"
        '
        'cmbOrderType
        '
        Me.cmbOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrderType.FormattingEnabled = True
        Me.cmbOrderType.Location = New System.Drawing.Point(3, 172)
        Me.cmbOrderType.Name = "cmbOrderType"
        Me.cmbOrderType.Size = New System.Drawing.Size(254, 21)
        Me.cmbOrderType.TabIndex = 8
        '
        'lblOrderEntry
        '
        Me.lblOrderEntry.Location = New System.Drawing.Point(3, 200)
        Me.lblOrderEntry.Name = "lblOrderEntry"
        Me.lblOrderEntry.Size = New System.Drawing.Size(254, 17)
        Me.lblOrderEntry.TabIndex = 9
        Me.lblOrderEntry.Text = "Order Entry"
        '
        'txtOrderEntry
        '
        Me.txtOrderEntry.Location = New System.Drawing.Point(3, 220)
        Me.txtOrderEntry.Name = "txtOrderEntry"
        Me.txtOrderEntry.Size = New System.Drawing.Size(124, 20)
        Me.txtOrderEntry.TabIndex = 10
        '
        'cmdSubmitOrder
        '
        Me.cmdSubmitOrder.Location = New System.Drawing.Point(133, 218)
        Me.cmdSubmitOrder.Name = "cmdSubmitOrder"
        Me.cmdSubmitOrder.Size = New System.Drawing.Size(124, 25)
        Me.cmdSubmitOrder.TabIndex = 11
        Me.cmdSubmitOrder.Text = "Submit Order"
        Me.cmdSubmitOrder.UseVisualStyleBackColor = True
        '
        'grdTrade
        '
        Me.grdTrade.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTrade.Location = New System.Drawing.Point(0, 0)
        Me.grdTrade.Name = "grdTrade"
        Me.grdTrade.Size = New System.Drawing.Size(264, 319)
        Me.grdTrade.TabIndex = 0
        '
        'pBoxPortfolio
        '
        Me.pBoxPortfolio.BackColor = System.Drawing.Color.White
        Me.pBoxPortfolio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pBoxPortfolio.Location = New System.Drawing.Point(3, 3)
        Me.pBoxPortfolio.Name = "pBoxPortfolio"
        Me.pBoxPortfolio.Size = New System.Drawing.Size(526, 345)
        Me.pBoxPortfolio.TabIndex = 0
        Me.pBoxPortfolio.TabStop = False
        '
        'splitRight
        '
        Me.splitRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRight.Location = New System.Drawing.Point(0, 0)
        Me.splitRight.Name = "splitRight"
        Me.splitRight.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitRight.Panel1
        '
        Me.splitRight.Panel1.Controls.Add(Me.tabBrowsers)
        '
        'splitRight.Panel2
        '
        Me.splitRight.Panel2.Controls.Add(Me.grdSupport)
        Me.splitRight.Panel2.Controls.Add(Me.ToolStrip1)
        Me.splitRight.Size = New System.Drawing.Size(536, 651)
        Me.splitRight.SplitterDistance = 430
        Me.splitRight.TabIndex = 0
        '
        'tabBrowsers
        '
        Me.tabBrowsers.Controls.Add(Me.tabTraderBrowser)
        Me.tabBrowsers.Controls.Add(Me.tabSupportBrowser)
        Me.tabBrowsers.Controls.Add(Me.tabChart)
        Me.tabBrowsers.Controls.Add(Me.tabExcel)
        Me.tabBrowsers.Controls.Add(Me.tabModules)
        Me.tabBrowsers.Controls.Add(Me.tabVT)
        Me.tabBrowsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabBrowsers.Location = New System.Drawing.Point(0, 0)
        Me.tabBrowsers.Name = "tabBrowsers"
        Me.tabBrowsers.SelectedIndex = 0
        Me.tabBrowsers.Size = New System.Drawing.Size(536, 430)
        Me.tabBrowsers.TabIndex = 0
        '
        'tabTraderBrowser
        '
        Me.tabTraderBrowser.Controls.Add(Me.browserTrader)
        Me.tabTraderBrowser.Location = New System.Drawing.Point(4, 22)
        Me.tabTraderBrowser.Name = "tabTraderBrowser"
        Me.tabTraderBrowser.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTraderBrowser.Size = New System.Drawing.Size(528, 404)
        Me.tabTraderBrowser.TabIndex = 0
        Me.tabTraderBrowser.Text = "Browser"
        Me.tabTraderBrowser.UseVisualStyleBackColor = True
        '
        'tabSupportBrowser
        '
        Me.tabSupportBrowser.Controls.Add(Me.splitSupport)
        Me.tabSupportBrowser.Location = New System.Drawing.Point(4, 22)
        Me.tabSupportBrowser.Name = "tabSupportBrowser"
        Me.tabSupportBrowser.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSupportBrowser.Size = New System.Drawing.Size(528, 404)
        Me.tabSupportBrowser.TabIndex = 1
        Me.tabSupportBrowser.Text = "Support"
        Me.tabSupportBrowser.UseVisualStyleBackColor = True
        '
        'tabChart
        '
        Me.tabChart.Controls.Add(Me.Label11)
        Me.tabChart.Controls.Add(Me.cmbSecChart)
        Me.tabChart.Controls.Add(Me.btnZoomIn)
        Me.tabChart.Controls.Add(Me.btnZoomOut)
        Me.tabChart.Controls.Add(Me.btnThinner)
        Me.tabChart.Controls.Add(Me.btnThicker)
        Me.tabChart.Controls.Add(Me.chkDrawDots)
        Me.tabChart.Controls.Add(Me.btnChartLine)
        Me.tabChart.Controls.Add(Me.btnChartBack)
        Me.tabChart.Controls.Add(Me.btnApplyToAllCharts)
        Me.tabChart.Controls.Add(Me.chkPlotCar)
        Me.tabChart.Controls.Add(Me.chkTwoSigma)
        Me.tabChart.Controls.Add(Me.lblPriceColor)
        Me.tabChart.Controls.Add(Me.lblEWMAColor)
        Me.tabChart.Controls.Add(Me.lblBUPColor)
        Me.tabChart.Controls.Add(Me.lblBDownColor)
        Me.tabChart.Controls.Add(Me.lblChartLine)
        Me.tabChart.Controls.Add(Me.pBoxChart)
        Me.tabChart.Location = New System.Drawing.Point(4, 22)
        Me.tabChart.Name = "tabChart"
        Me.tabChart.Padding = New System.Windows.Forms.Padding(3)
        Me.tabChart.Size = New System.Drawing.Size(528, 404)
        Me.tabChart.TabIndex = 2
        Me.tabChart.Text = "Chart"
        Me.tabChart.UseVisualStyleBackColor = True
        '
        'tabExcel
        '
        Me.tabExcel.Controls.Add(Me.Label8)
        Me.tabExcel.Controls.Add(Me.Button2)
        Me.tabExcel.Controls.Add(Me.cmdFindExcel)
        Me.tabExcel.Controls.Add(Me.cmbExcel)
        Me.tabExcel.Controls.Add(Me.Label4)
        Me.tabExcel.Controls.Add(Me.cmbSheets)
        Me.tabExcel.Controls.Add(Me.cmdReadSupport)
        Me.tabExcel.Controls.Add(Me.cmdTestSupport)
        Me.tabExcel.Controls.Add(Me.cmdAcceptSupport)
        Me.tabExcel.Controls.Add(Me.cmdClearSupport)
        Me.tabExcel.Controls.Add(Me.chkLiveSupport)
        Me.tabExcel.Controls.Add(Me.cmdListSupport)
        Me.tabExcel.Controls.Add(Me.cmdCopySupport)
        Me.tabExcel.Controls.Add(Me.cmdCopySecNames)
        Me.tabExcel.Controls.Add(Me.Label9)
        Me.tabExcel.Controls.Add(Me.Button1)
        Me.tabExcel.Controls.Add(Me.Label7)
        Me.tabExcel.Controls.Add(Me.cmbAutoSheets)
        Me.tabExcel.Controls.Add(Me.cmdReadAutoTrades)
        Me.tabExcel.Controls.Add(Me.cmdTestAutoTrades)
        Me.tabExcel.Controls.Add(Me.cmdEnableAutoTrades)
        Me.tabExcel.Controls.Add(Me.cmdCancelAutoTrades)
        Me.tabExcel.Controls.Add(Me.lblAutoTradeStatus)
        Me.tabExcel.Controls.Add(Me.cmdListActions)
        Me.tabExcel.Controls.Add(Me.cmdCopyActions)
        Me.tabExcel.Controls.Add(Me.cmdCopyTickers)
        Me.tabExcel.Controls.Add(Me.Label10)
        Me.tabExcel.Location = New System.Drawing.Point(4, 22)
        Me.tabExcel.Name = "tabExcel"
        Me.tabExcel.Padding = New System.Windows.Forms.Padding(3)
        Me.tabExcel.Size = New System.Drawing.Size(528, 404)
        Me.tabExcel.TabIndex = 3
        Me.tabExcel.Text = "Excel"
        Me.tabExcel.UseVisualStyleBackColor = True
        '
        'tabModules
        '
        Me.tabModules.Controls.Add(Me.Label12)
        Me.tabModules.Controls.Add(Me.tvModules)
        Me.tabModules.Controls.Add(Me.cmdRunApplication)
        Me.tabModules.Controls.Add(Me.btnStop)
        Me.tabModules.Controls.Add(Me.chkDownLoadAgain)
        Me.tabModules.Controls.Add(Me.lblFileName)
        Me.tabModules.Controls.Add(Me.ProgressBar1)
        Me.tabModules.Controls.Add(Me.lblStatus)
        Me.tabModules.Controls.Add(Me.PictureBox1)
        Me.tabModules.Location = New System.Drawing.Point(4, 22)
        Me.tabModules.Name = "tabModules"
        Me.tabModules.Padding = New System.Windows.Forms.Padding(3)
        Me.tabModules.Size = New System.Drawing.Size(528, 404)
        Me.tabModules.TabIndex = 4
        Me.tabModules.Text = "Modules"
        Me.tabModules.UseVisualStyleBackColor = True
        '
        'tabVT
        '
        Me.tabVT.Controls.Add(Me.Label13)
        Me.tabVT.Controls.Add(Me.Label14)
        Me.tabVT.Controls.Add(Me.Label15)
        Me.tabVT.Controls.Add(Me.Label16)
        Me.tabVT.Controls.Add(Me.Label17)
        Me.tabVT.Controls.Add(Me.btnLaunchVT)
        Me.tabVT.Controls.Add(Me.btnVTConnect)
        Me.tabVT.Controls.Add(Me.chkDownloadAgainVT)
        Me.tabVT.Controls.Add(Me.lblFileNameVT)
        Me.tabVT.Controls.Add(Me.ProgressVT)
        Me.tabVT.Controls.Add(Me.lblStatusVT)
        Me.tabVT.Controls.Add(Me.PictureBox2)
        Me.tabVT.Location = New System.Drawing.Point(4, 22)
        Me.tabVT.Name = "tabVT"
        Me.tabVT.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVT.Size = New System.Drawing.Size(528, 404)
        Me.tabVT.TabIndex = 5
        Me.tabVT.Text = "Valuation Tutor"
        Me.tabVT.UseVisualStyleBackColor = True
        '
        'browserTrader
        '
        Me.browserTrader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browserTrader.Location = New System.Drawing.Point(3, 3)
        Me.browserTrader.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browserTrader.Name = "browserTrader"
        Me.browserTrader.Size = New System.Drawing.Size(522, 398)
        Me.browserTrader.TabIndex = 0
        '
        'splitSupport
        '
        Me.splitSupport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitSupport.Location = New System.Drawing.Point(3, 3)
        Me.splitSupport.Name = "splitSupport"
        '
        'splitSupport.Panel1
        '
        Me.splitSupport.Panel1.Controls.Add(Me.tvWebSupport)
        Me.splitSupport.Panel1.Controls.Add(Me.dgvSupport)
        '
        'splitSupport.Panel2
        '
        Me.splitSupport.Panel2.Controls.Add(Me.browserSupport)
        Me.splitSupport.Size = New System.Drawing.Size(522, 398)
        Me.splitSupport.SplitterDistance = 180
        Me.splitSupport.TabIndex = 0
        '
        'tvWebSupport
        '
        Me.tvWebSupport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvWebSupport.Location = New System.Drawing.Point(0, 0)
        Me.tvWebSupport.Name = "tvWebSupport"
        Me.tvWebSupport.Size = New System.Drawing.Size(180, 398)
        Me.tvWebSupport.TabIndex = 0
        '
        'dgvSupport
        '
        Me.dgvSupport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSupport.Location = New System.Drawing.Point(0, 0)
        Me.dgvSupport.Name = "dgvSupport"
        Me.dgvSupport.Size = New System.Drawing.Size(180, 398)
        Me.dgvSupport.TabIndex = 1
        Me.dgvSupport.Visible = False
        '
        'browserSupport
        '
        Me.browserSupport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browserSupport.Location = New System.Drawing.Point(0, 0)
        Me.browserSupport.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browserSupport.Name = "browserSupport"
        Me.browserSupport.Size = New System.Drawing.Size(338, 398)
        Me.browserSupport.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Security"
        '
        'cmbSecChart
        '
        Me.cmbSecChart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSecChart.FormattingEnabled = True
        Me.cmbSecChart.Location = New System.Drawing.Point(55, 4)
        Me.cmbSecChart.Name = "cmbSecChart"
        Me.cmbSecChart.Size = New System.Drawing.Size(130, 21)
        Me.cmbSecChart.TabIndex = 1
        '
        'btnZoomIn
        '
        Me.btnZoomIn.Location = New System.Drawing.Point(190, 3)
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.Size = New System.Drawing.Size(60, 23)
        Me.btnZoomIn.TabIndex = 2
        Me.btnZoomIn.Text = "Zoom In"
        Me.btnZoomIn.UseVisualStyleBackColor = True
        '
        'btnZoomOut
        '
        Me.btnZoomOut.Location = New System.Drawing.Point(253, 3)
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.Size = New System.Drawing.Size(65, 23)
        Me.btnZoomOut.TabIndex = 3
        Me.btnZoomOut.Text = "Zoom Out"
        Me.btnZoomOut.UseVisualStyleBackColor = True
        '
        'btnThinner
        '
        Me.btnThinner.Location = New System.Drawing.Point(321, 3)
        Me.btnThinner.Name = "btnThinner"
        Me.btnThinner.Size = New System.Drawing.Size(55, 23)
        Me.btnThinner.TabIndex = 4
        Me.btnThinner.Text = "Thinner"
        Me.btnThinner.UseVisualStyleBackColor = True
        '
        'btnThicker
        '
        Me.btnThicker.Location = New System.Drawing.Point(379, 3)
        Me.btnThicker.Name = "btnThicker"
        Me.btnThicker.Size = New System.Drawing.Size(55, 23)
        Me.btnThicker.TabIndex = 5
        Me.btnThicker.Text = "Thicker"
        Me.btnThicker.UseVisualStyleBackColor = True
        '
        'chkDrawDots
        '
        Me.chkDrawDots.AutoSize = True
        Me.chkDrawDots.Location = New System.Drawing.Point(440, 6)
        Me.chkDrawDots.Name = "chkDrawDots"
        Me.chkDrawDots.Size = New System.Drawing.Size(44, 17)
        Me.chkDrawDots.TabIndex = 6
        Me.chkDrawDots.Text = "Dots"
        Me.chkDrawDots.UseVisualStyleBackColor = True
        '
        'btnChartLine
        '
        Me.btnChartLine.Location = New System.Drawing.Point(3, 30)
        Me.btnChartLine.Name = "btnChartLine"
        Me.btnChartLine.Size = New System.Drawing.Size(72, 23)
        Me.btnChartLine.TabIndex = 7
        Me.btnChartLine.Text = "Price Color"
        Me.btnChartLine.UseVisualStyleBackColor = True
        '
        'btnChartBack
        '
        Me.btnChartBack.Location = New System.Drawing.Point(78, 30)
        Me.btnChartBack.Name = "btnChartBack"
        Me.btnChartBack.Size = New System.Drawing.Size(78, 23)
        Me.btnChartBack.TabIndex = 8
        Me.btnChartBack.Text = "Background"
        Me.btnChartBack.UseVisualStyleBackColor = True
        '
        'btnApplyToAllCharts
        '
        Me.btnApplyToAllCharts.Location = New System.Drawing.Point(159, 30)
        Me.btnApplyToAllCharts.Name = "btnApplyToAllCharts"
        Me.btnApplyToAllCharts.Size = New System.Drawing.Size(72, 23)
        Me.btnApplyToAllCharts.TabIndex = 9
        Me.btnApplyToAllCharts.Text = "Apply to All"
        Me.btnApplyToAllCharts.UseVisualStyleBackColor = True
        '
        'chkPlotCar
        '
        Me.chkPlotCar.AutoSize = True
        Me.chkPlotCar.Location = New System.Drawing.Point(236, 33)
        Me.chkPlotCar.Name = "chkPlotCar"
        Me.chkPlotCar.Size = New System.Drawing.Size(68, 17)
        Me.chkPlotCar.TabIndex = 10
        Me.chkPlotCar.Text = "Plot CAR"
        Me.chkPlotCar.UseVisualStyleBackColor = True
        '
        'chkTwoSigma
        '
        Me.chkTwoSigma.AutoSize = True
        Me.chkTwoSigma.Location = New System.Drawing.Point(310, 33)
        Me.chkTwoSigma.Name = "chkTwoSigma"
        Me.chkTwoSigma.Size = New System.Drawing.Size(62, 17)
        Me.chkTwoSigma.TabIndex = 11
        Me.chkTwoSigma.Text = "2 Sigma"
        Me.chkTwoSigma.UseVisualStyleBackColor = True
        '
        'lblPriceColor
        '
        Me.lblPriceColor.BackColor = System.Drawing.Color.Black
        Me.lblPriceColor.ForeColor = System.Drawing.Color.Yellow
        Me.lblPriceColor.Location = New System.Drawing.Point(376, 33)
        Me.lblPriceColor.Name = "lblPriceColor"
        Me.lblPriceColor.Size = New System.Drawing.Size(36, 17)
        Me.lblPriceColor.TabIndex = 12
        Me.lblPriceColor.Text = "Price"
        Me.lblPriceColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEWMAColor
        '
        Me.lblEWMAColor.BackColor = System.Drawing.Color.Black
        Me.lblEWMAColor.ForeColor = System.Drawing.Color.Red
        Me.lblEWMAColor.Location = New System.Drawing.Point(414, 33)
        Me.lblEWMAColor.Name = "lblEWMAColor"
        Me.lblEWMAColor.Size = New System.Drawing.Size(36, 17)
        Me.lblEWMAColor.TabIndex = 13
        Me.lblEWMAColor.Text = "EWMA"
        Me.lblEWMAColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBUPColor
        '
        Me.lblBUPColor.BackColor = System.Drawing.Color.Black
        Me.lblBUPColor.ForeColor = System.Drawing.Color.Cyan
        Me.lblBUPColor.Location = New System.Drawing.Point(452, 33)
        Me.lblBUPColor.Name = "lblBUPColor"
        Me.lblBUPColor.Size = New System.Drawing.Size(36, 17)
        Me.lblBUPColor.TabIndex = 14
        Me.lblBUPColor.Text = "Upper"
        Me.lblBUPColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBUPColor.Visible = False
        '
        'lblBDownColor
        '
        Me.lblBDownColor.BackColor = System.Drawing.Color.Black
        Me.lblBDownColor.ForeColor = System.Drawing.Color.LightGreen
        Me.lblBDownColor.Location = New System.Drawing.Point(490, 33)
        Me.lblBDownColor.Name = "lblBDownColor"
        Me.lblBDownColor.Size = New System.Drawing.Size(36, 17)
        Me.lblBDownColor.TabIndex = 15
        Me.lblBDownColor.Text = "Lower"
        Me.lblBDownColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBDownColor.Visible = False
        '
        'lblChartLine
        '
        Me.lblChartLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChartLine.Location = New System.Drawing.Point(0, 57)
        Me.lblChartLine.Name = "lblChartLine"
        Me.lblChartLine.Size = New System.Drawing.Size(528, 2)
        Me.lblChartLine.TabIndex = 16
        Me.lblChartLine.Text = ""
        '
        'pBoxChart
        '
        Me.pBoxChart.BackColor = System.Drawing.Color.Black
        Me.pBoxChart.Location = New System.Drawing.Point(0, 61)
        Me.pBoxChart.Name = "pBoxChart"
        Me.pBoxChart.Size = New System.Drawing.Size(528, 341)
        Me.pBoxChart.TabIndex = 17
        Me.pBoxChart.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(239, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Support parameters from an Excel worksheet"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(420, 24)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "User Tip"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cmdFindExcel
        '
        Me.cmdFindExcel.Location = New System.Drawing.Point(6, 24)
        Me.cmdFindExcel.Name = "cmdFindExcel"
        Me.cmdFindExcel.Size = New System.Drawing.Size(120, 23)
        Me.cmdFindExcel.TabIndex = 2
        Me.cmdFindExcel.Text = "Find Excel"
        Me.cmdFindExcel.UseVisualStyleBackColor = True
        '
        'cmbExcel
        '
        Me.cmbExcel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExcel.FormattingEnabled = True
        Me.cmbExcel.Location = New System.Drawing.Point(132, 25)
        Me.cmbExcel.Name = "cmbExcel"
        Me.cmbExcel.Size = New System.Drawing.Size(280, 21)
        Me.cmbExcel.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Select input worksheet"
        '
        'cmbSheets
        '
        Me.cmbSheets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSheets.FormattingEnabled = True
        Me.cmbSheets.Location = New System.Drawing.Point(160, 53)
        Me.cmbSheets.Name = "cmbSheets"
        Me.cmbSheets.Size = New System.Drawing.Size(252, 21)
        Me.cmbSheets.TabIndex = 5
        '
        'cmdReadSupport
        '
        Me.cmdReadSupport.Enabled = False
        Me.cmdReadSupport.Location = New System.Drawing.Point(6, 80)
        Me.cmdReadSupport.Name = "cmdReadSupport"
        Me.cmdReadSupport.Size = New System.Drawing.Size(120, 23)
        Me.cmdReadSupport.TabIndex = 6
        Me.cmdReadSupport.Text = "Read inputs"
        Me.cmdReadSupport.UseVisualStyleBackColor = True
        '
        'cmdTestSupport
        '
        Me.cmdTestSupport.Enabled = False
        Me.cmdTestSupport.Location = New System.Drawing.Point(128, 80)
        Me.cmdTestSupport.Name = "cmdTestSupport"
        Me.cmdTestSupport.Size = New System.Drawing.Size(120, 23)
        Me.cmdTestSupport.TabIndex = 7
        Me.cmdTestSupport.Text = "Test inputs"
        Me.cmdTestSupport.UseVisualStyleBackColor = True
        '
        'cmdAcceptSupport
        '
        Me.cmdAcceptSupport.Enabled = False
        Me.cmdAcceptSupport.Location = New System.Drawing.Point(250, 80)
        Me.cmdAcceptSupport.Name = "cmdAcceptSupport"
        Me.cmdAcceptSupport.Size = New System.Drawing.Size(120, 23)
        Me.cmdAcceptSupport.TabIndex = 8
        Me.cmdAcceptSupport.Text = "Accept inputs"
        Me.cmdAcceptSupport.UseVisualStyleBackColor = True
        '
        'cmdClearSupport
        '
        Me.cmdClearSupport.Enabled = False
        Me.cmdClearSupport.Location = New System.Drawing.Point(372, 80)
        Me.cmdClearSupport.Name = "cmdClearSupport"
        Me.cmdClearSupport.Size = New System.Drawing.Size(120, 23)
        Me.cmdClearSupport.TabIndex = 9
        Me.cmdClearSupport.Text = "Clear inputs"
        Me.cmdClearSupport.UseVisualStyleBackColor = True
        '
        'chkLiveSupport
        '
        Me.chkLiveSupport.AutoSize = True
        Me.chkLiveSupport.Enabled = False
        Me.chkLiveSupport.Location = New System.Drawing.Point(6, 112)
        Me.chkLiveSupport.Name = "chkLiveSupport"
        Me.chkLiveSupport.Size = New System.Drawing.Size(74, 17)
        Me.chkLiveSupport.TabIndex = 10
        Me.chkLiveSupport.Text = "Live link"
        Me.chkLiveSupport.UseVisualStyleBackColor = True
        '
        'cmdListSupport
        '
        Me.cmdListSupport.Location = New System.Drawing.Point(128, 108)
        Me.cmdListSupport.Name = "cmdListSupport"
        Me.cmdListSupport.Size = New System.Drawing.Size(120, 23)
        Me.cmdListSupport.TabIndex = 11
        Me.cmdListSupport.Text = "List Field names"
        Me.cmdListSupport.UseVisualStyleBackColor = True
        '
        'cmdCopySupport
        '
        Me.cmdCopySupport.Location = New System.Drawing.Point(250, 108)
        Me.cmdCopySupport.Name = "cmdCopySupport"
        Me.cmdCopySupport.Size = New System.Drawing.Size(120, 23)
        Me.cmdCopySupport.TabIndex = 12
        Me.cmdCopySupport.Text = "Copy field names"
        Me.cmdCopySupport.UseVisualStyleBackColor = True
        '
        'cmdCopySecNames
        '
        Me.cmdCopySecNames.Location = New System.Drawing.Point(372, 108)
        Me.cmdCopySecNames.Name = "cmdCopySecNames"
        Me.cmdCopySecNames.Size = New System.Drawing.Size(120, 23)
        Me.cmdCopySecNames.TabIndex = 13
        Me.cmdCopySecNames.Text = "Copy security names"
        Me.cmdCopySecNames.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 150)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Auto trades from an Excel worksheet"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(420, 168)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "User Tip"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 174)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(149, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Select autotrade worksheet"
        '
        'cmbAutoSheets
        '
        Me.cmbAutoSheets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoSheets.FormattingEnabled = True
        Me.cmbAutoSheets.Location = New System.Drawing.Point(160, 171)
        Me.cmbAutoSheets.Name = "cmbAutoSheets"
        Me.cmbAutoSheets.Size = New System.Drawing.Size(252, 21)
        Me.cmbAutoSheets.TabIndex = 17
        '
        'cmdReadAutoTrades
        '
        Me.cmdReadAutoTrades.Enabled = False
        Me.cmdReadAutoTrades.Location = New System.Drawing.Point(6, 198)
        Me.cmdReadAutoTrades.Name = "cmdReadAutoTrades"
        Me.cmdReadAutoTrades.Size = New System.Drawing.Size(120, 23)
        Me.cmdReadAutoTrades.TabIndex = 18
        Me.cmdReadAutoTrades.Text = "Read orders"
        Me.cmdReadAutoTrades.UseVisualStyleBackColor = True
        '
        'cmdTestAutoTrades
        '
        Me.cmdTestAutoTrades.Enabled = False
        Me.cmdTestAutoTrades.Location = New System.Drawing.Point(128, 198)
        Me.cmdTestAutoTrades.Name = "cmdTestAutoTrades"
        Me.cmdTestAutoTrades.Size = New System.Drawing.Size(120, 23)
        Me.cmdTestAutoTrades.TabIndex = 19
        Me.cmdTestAutoTrades.Text = "Test orders"
        Me.cmdTestAutoTrades.UseVisualStyleBackColor = True
        '
        'cmdEnableAutoTrades
        '
        Me.cmdEnableAutoTrades.Enabled = False
        Me.cmdEnableAutoTrades.Location = New System.Drawing.Point(250, 198)
        Me.cmdEnableAutoTrades.Name = "cmdEnableAutoTrades"
        Me.cmdEnableAutoTrades.Size = New System.Drawing.Size(120, 23)
        Me.cmdEnableAutoTrades.TabIndex = 20
        Me.cmdEnableAutoTrades.Text = "Enable autotrade"
        Me.cmdEnableAutoTrades.UseVisualStyleBackColor = True
        '
        'cmdCancelAutoTrades
        '
        Me.cmdCancelAutoTrades.Enabled = False
        Me.cmdCancelAutoTrades.Location = New System.Drawing.Point(372, 198)
        Me.cmdCancelAutoTrades.Name = "cmdCancelAutoTrades"
        Me.cmdCancelAutoTrades.Size = New System.Drawing.Size(120, 23)
        Me.cmdCancelAutoTrades.TabIndex = 21
        Me.cmdCancelAutoTrades.Text = "Disable autotrade"
        Me.cmdCancelAutoTrades.UseVisualStyleBackColor = True
        '
        'lblAutoTradeStatus
        '
        Me.lblAutoTradeStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAutoTradeStatus.Location = New System.Drawing.Point(6, 228)
        Me.lblAutoTradeStatus.Name = "lblAutoTradeStatus"
        Me.lblAutoTradeStatus.Size = New System.Drawing.Size(486, 17)
        Me.lblAutoTradeStatus.TabIndex = 22
        Me.lblAutoTradeStatus.Text = "Auto Trades Disabled"
        '
        'cmdListActions
        '
        Me.cmdListActions.Location = New System.Drawing.Point(6, 252)
        Me.cmdListActions.Name = "cmdListActions"
        Me.cmdListActions.Size = New System.Drawing.Size(120, 23)
        Me.cmdListActions.TabIndex = 23
        Me.cmdListActions.Text = "List valid actions"
        Me.cmdListActions.UseVisualStyleBackColor = True
        '
        'cmdCopyActions
        '
        Me.cmdCopyActions.Location = New System.Drawing.Point(128, 252)
        Me.cmdCopyActions.Name = "cmdCopyActions"
        Me.cmdCopyActions.Size = New System.Drawing.Size(120, 23)
        Me.cmdCopyActions.TabIndex = 24
        Me.cmdCopyActions.Text = "Copy valid actions"
        Me.cmdCopyActions.UseVisualStyleBackColor = True
        '
        'cmdCopyTickers
        '
        Me.cmdCopyTickers.Location = New System.Drawing.Point(250, 252)
        Me.cmdCopyTickers.Name = "cmdCopyTickers"
        Me.cmdCopyTickers.Size = New System.Drawing.Size(120, 23)
        Me.cmdCopyTickers.TabIndex = 25
        Me.cmdCopyTickers.Text = "Copy ticker names"
        Me.cmdCopyTickers.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 290)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(486, 30)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "Open the workbook in Excel (or locate its file), pick the worksheets, then read and test the inputs before accepting them or enabling auto trades."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(233, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Select a module and click Run Application"
        '
        'tvModules
        '
        Me.tvModules.HideSelection = False
        Me.tvModules.Location = New System.Drawing.Point(6, 24)
        Me.tvModules.Name = "tvModules"
        Me.tvModules.Size = New System.Drawing.Size(220, 377)
        Me.tvModules.TabIndex = 1
        '
        'cmdRunApplication
        '
        Me.cmdRunApplication.Location = New System.Drawing.Point(234, 24)
        Me.cmdRunApplication.Name = "cmdRunApplication"
        Me.cmdRunApplication.Size = New System.Drawing.Size(120, 23)
        Me.cmdRunApplication.TabIndex = 2
        Me.cmdRunApplication.Text = "Run Application"
        Me.cmdRunApplication.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(360, 24)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStop.TabIndex = 3
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'chkDownLoadAgain
        '
        Me.chkDownLoadAgain.AutoSize = True
        Me.chkDownLoadAgain.Location = New System.Drawing.Point(234, 55)
        Me.chkDownLoadAgain.Name = "chkDownLoadAgain"
        Me.chkDownLoadAgain.Size = New System.Drawing.Size(104, 17)
        Me.chkDownLoadAgain.TabIndex = 4
        Me.chkDownLoadAgain.Text = "Download again"
        Me.chkDownLoadAgain.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.Location = New System.Drawing.Point(234, 80)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(288, 17)
        Me.lblFileName.TabIndex = 5
        Me.lblFileName.Text = ""
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(234, 100)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(288, 18)
        Me.ProgressBar1.TabIndex = 6
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(234, 124)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(288, 40)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = ""
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(234, 172)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 100)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Valuation Tutor"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 30)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(334, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "1. Launch Valuation Tutor; it is downloaded the first time."
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 50)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(429, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "2. Connect copies the prices and quantities of your stocks to the clipboard."
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 70)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(323, 13)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "3. In Valuation Tutor, paste them to value your holdings."
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 90)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(440, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Both buttons are available after login when the server offers Valuation Tutor."
        '
        'btnLaunchVT
        '
        Me.btnLaunchVT.Enabled = False
        Me.btnLaunchVT.Location = New System.Drawing.Point(6, 116)
        Me.btnLaunchVT.Name = "btnLaunchVT"
        Me.btnLaunchVT.Size = New System.Drawing.Size(160, 23)
        Me.btnLaunchVT.TabIndex = 5
        Me.btnLaunchVT.Text = "Launch Valuation Tutor"
        Me.btnLaunchVT.UseVisualStyleBackColor = True
        '
        'btnVTConnect
        '
        Me.btnVTConnect.Enabled = False
        Me.btnVTConnect.Location = New System.Drawing.Point(172, 116)
        Me.btnVTConnect.Name = "btnVTConnect"
        Me.btnVTConnect.Size = New System.Drawing.Size(160, 23)
        Me.btnVTConnect.TabIndex = 6
        Me.btnVTConnect.Text = "Connect"
        Me.btnVTConnect.UseVisualStyleBackColor = True
        '
        'chkDownloadAgainVT
        '
        Me.chkDownloadAgainVT.AutoSize = True
        Me.chkDownloadAgainVT.Location = New System.Drawing.Point(6, 148)
        Me.chkDownloadAgainVT.Name = "chkDownloadAgainVT"
        Me.chkDownloadAgainVT.Size = New System.Drawing.Size(104, 17)
        Me.chkDownloadAgainVT.TabIndex = 7
        Me.chkDownloadAgainVT.Text = "Download again"
        Me.chkDownloadAgainVT.UseVisualStyleBackColor = True
        '
        'lblFileNameVT
        '
        Me.lblFileNameVT.Location = New System.Drawing.Point(6, 172)
        Me.lblFileNameVT.Name = "lblFileNameVT"
        Me.lblFileNameVT.Size = New System.Drawing.Size(420, 17)
        Me.lblFileNameVT.TabIndex = 8
        Me.lblFileNameVT.Text = ""
        '
        'ProgressVT
        '
        Me.ProgressVT.Location = New System.Drawing.Point(6, 192)
        Me.ProgressVT.Name = "ProgressVT"
        Me.ProgressVT.Size = New System.Drawing.Size(420, 18)
        Me.ProgressVT.TabIndex = 9
        '
        'lblStatusVT
        '
        Me.lblStatusVT.Location = New System.Drawing.Point(6, 216)
        Me.lblStatusVT.Name = "lblStatusVT"
        Me.lblStatusVT.Size = New System.Drawing.Size(420, 40)
        Me.lblStatusVT.TabIndex = 10
        Me.lblStatusVT.Text = ""
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(6, 264)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(100, 100)
        Me.PictureBox2.TabIndex = 11
        Me.PictureBox2.TabStop = False
        '
        'grdSupport
        '
        Me.grdSupport.Location = New System.Drawing.Point(0, 27)
        Me.grdSupport.Name = "grdSupport"
        Me.grdSupport.Size = New System.Drawing.Size(536, 186)
        Me.grdSupport.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.cmbAnalyticCurrency, Me.cmbAnalytics, Me.ToolStripDropDownButton2, Me.btnParamWindow})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(536, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "User Tip"
        '
        'cmbAnalyticCurrency
        '
        Me.cmbAnalyticCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalyticCurrency.Name = "cmbAnalyticCurrency"
        Me.cmbAnalyticCurrency.Size = New System.Drawing.Size(90, 25)
        Me.cmbAnalyticCurrency.ToolTipText = "Currency"
        '
        'cmbAnalytics
        '
        Me.cmbAnalytics.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalytics.Name = "cmbAnalytics"
        Me.cmbAnalytics.Size = New System.Drawing.Size(200, 25)
        Me.cmbAnalytics.ToolTipText = "Analytics to show"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopySelectionToolStripMenuItem, Me.CopyAllToolStripMenuItem, Me.FindToolStripMenuItem1, Me.ExportToExcelToolStripMenuItem1})
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Text = "Edit"
        '
        'CopySelectionToolStripMenuItem
        '
        Me.CopySelectionToolStripMenuItem.Name = "CopySelectionToolStripMenuItem"
        Me.CopySelectionToolStripMenuItem.Text = "Copy Selection"
        '
        'CopyAllToolStripMenuItem
        '
        Me.CopyAllToolStripMenuItem.Name = "CopyAllToolStripMenuItem"
        Me.CopyAllToolStripMenuItem.Text = "Copy All"
        '
        'FindToolStripMenuItem1
        '
        Me.FindToolStripMenuItem1.Name = "FindToolStripMenuItem1"
        Me.FindToolStripMenuItem1.Text = "Find"
        '
        'ExportToExcelToolStripMenuItem1
        '
        Me.ExportToExcelToolStripMenuItem1.Name = "ExportToExcelToolStripMenuItem1"
        Me.ExportToExcelToolStripMenuItem1.Text = "Export to Excel"
        '
        'btnParamWindow
        '
        Me.btnParamWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnParamWindow.Name = "btnParamWindow"
        Me.btnParamWindow.Text = "Parameters"
        '
        'frmClient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1080, 700)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.ToolStripTop)
        Me.Controls.Add(Me.MenuStrip2)
        Me.MainMenuStrip = Me.MenuStrip2
        Me.Name = "frmClient"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GARRERIA Real Time Trader: Client"
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.ToolStripTop.ResumeLayout(False)
        Me.ToolStripTop.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel1.PerformLayout()
        Me.splitMain.Panel2.ResumeLayout(False)
        Me.splitMain.Panel2.PerformLayout()
        Me.splitMain.ResumeLayout(False)
        Me.splitLeft.Panel1.ResumeLayout(False)
        Me.splitLeft.Panel1.PerformLayout()
        Me.splitLeft.Panel2.ResumeLayout(False)
        Me.splitLeft.Panel2.PerformLayout()
        Me.splitLeft.ResumeLayout(False)
        Me.splitLeftTop.Panel1.ResumeLayout(False)
        Me.splitLeftTop.Panel1.PerformLayout()
        Me.splitLeftTop.Panel2.ResumeLayout(False)
        Me.splitLeftTop.Panel2.PerformLayout()
        Me.splitLeftTop.ResumeLayout(False)
        CType(Me.grdDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.tabTrader.ResumeLayout(False)
        Me.tabTrader.PerformLayout()
        Me.tabLogin.ResumeLayout(False)
        Me.tabLogin.PerformLayout()
        Me.tabTrade.ResumeLayout(False)
        Me.tabTrade.PerformLayout()
        Me.tabPortfolio.ResumeLayout(False)
        Me.tabPortfolio.PerformLayout()
        Me.splitTrade.Panel1.ResumeLayout(False)
        Me.splitTrade.Panel1.PerformLayout()
        Me.splitTrade.Panel2.ResumeLayout(False)
        Me.splitTrade.Panel2.PerformLayout()
        Me.splitTrade.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        CType(Me.grdTrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pBoxPortfolio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitRight.Panel1.ResumeLayout(False)
        Me.splitRight.Panel1.PerformLayout()
        Me.splitRight.Panel2.ResumeLayout(False)
        Me.splitRight.Panel2.PerformLayout()
        Me.splitRight.ResumeLayout(False)
        Me.tabBrowsers.ResumeLayout(False)
        Me.tabBrowsers.PerformLayout()
        Me.tabTraderBrowser.ResumeLayout(False)
        Me.tabTraderBrowser.PerformLayout()
        Me.tabSupportBrowser.ResumeLayout(False)
        Me.tabSupportBrowser.PerformLayout()
        Me.tabChart.ResumeLayout(False)
        Me.tabChart.PerformLayout()
        Me.tabExcel.ResumeLayout(False)
        Me.tabExcel.PerformLayout()
        Me.tabModules.ResumeLayout(False)
        Me.tabModules.PerformLayout()
        Me.tabVT.ResumeLayout(False)
        Me.tabVT.PerformLayout()
        Me.splitSupport.Panel1.ResumeLayout(False)
        Me.splitSupport.Panel1.PerformLayout()
        Me.splitSupport.Panel2.ResumeLayout(False)
        Me.splitSupport.Panel2.PerformLayout()
        Me.splitSupport.ResumeLayout(False)
        CType(Me.dgvSupport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pBoxChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSupport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
