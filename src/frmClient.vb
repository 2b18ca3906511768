Imports System.Net.NetworkInformation
Imports System.Math
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Threading
Imports System.Security
Imports Microsoft.Win32
Partial Public Class frmClient
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Owns the form's non-control components. Disposing this container disposes every component
    ''' added to it, so a component created with it needs no separate cleanup.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtOrderEntry As System.Windows.Forms.TextBox
    Friend WithEvents lblOrderEntry As System.Windows.Forms.Label
    Friend WithEvents lblAsk As System.Windows.Forms.Label
    Friend WithEvents lblBid As System.Windows.Forms.Label
    Friend WithEvents cmbTickerResults As System.Windows.Forms.ComboBox
    Friend WithEvents chkSearchNames As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSearchTicker As System.Windows.Forms.Button
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is an ActiveX wrapper around MSFlexGrid, as are grdSupport and grdDisplay. The control
    ''' must be registered on the machine, or creating the form fails with a COM error. It is usable
    ''' only from the STA UI thread.
    ''' </summary>
    Friend WithEvents grdTrade As AxMSFlexGridLib.AxMSFlexGrid
    Friend WithEvents ShowLastTradeMessageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GetSecurityDefinitionsUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetSecurityDefinitionsUpdateToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents GARRERIAHomePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabExcel As System.Windows.Forms.TabPage
    Friend WithEvents cmdFindExcel As System.Windows.Forms.Button
    Friend WithEvents cmbExcel As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSheets As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdReadSupport As System.Windows.Forms.Button
    Friend WithEvents cmdClearSupport As System.Windows.Forms.Button
    Friend WithEvents cmdAcceptSupport As System.Windows.Forms.Button
    Friend WithEvents cmdTestSupport As System.Windows.Forms.Button
    Friend WithEvents cmdCopySupport As System.Windows.Forms.Button
    Friend WithEvents cmdListSupport As System.Windows.Forms.Button
    Friend WithEvents cmdCopySecNames As System.Windows.Forms.Button
    Friend WithEvents chkLiveSupport As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbAutoSheets As System.Windows.Forms.ComboBox
    Friend WithEvents cmdEnableAutoTrades As System.Windows.Forms.Button
    Friend WithEvents cmdTestAutoTrades As System.Windows.Forms.Button
    Friend WithEvents cmdReadAutoTrades As System.Windows.Forms.Button
    Friend WithEvents cmdCancelAutoTrades As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblAutoTradeStatus As System.Windows.Forms.Label
    Friend WithEvents cmdCopyTickers As System.Windows.Forms.Button
    Friend WithEvents cmdCopyActions As System.Windows.Forms.Button
    Friend WithEvents cmdListActions As System.Windows.Forms.Button
    Friend WithEvents LimitOrdersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnouncementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTutors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextbooksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TutorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCAPMTutor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendSupportRequestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabChart As System.Windows.Forms.TabPage
    Friend WithEvents cmbSecChart As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Anything drawn on a PictureBox through a Graphics from CreateGraphics is erased at the next
    ''' repaint. Only drawing into its Image, or drawing during its Paint event, survives resizing
    ''' or being covered by another window.
    ''' </summary>
    Friend WithEvents pBoxChart As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnZoomOut As System.Windows.Forms.Button
    Friend WithEvents btnZoomIn As System.Windows.Forms.Button
    Friend WithEvents chkDrawDots As System.Windows.Forms.CheckBox
    Friend WithEvents btnThicker As System.Windows.Forms.Button
    Friend WithEvents btnThinner As System.Windows.Forms.Button
    Friend WithEvents lblChartLine As System.Windows.Forms.Label
    Friend WithEvents btnChartLine As System.Windows.Forms.Button
    Friend WithEvents btnChartBack As System.Windows.Forms.Button
    Friend WithEvents btnApplyToAllCharts As System.Windows.Forms.Button
    Friend WithEvents dgvSupport As System.Windows.Forms.DataGridView
    Friend WithEvents splitSupport As System.Windows.Forms.SplitContainer
    Friend WithEvents browserSupport As System.Windows.Forms.WebBrowser
    Friend WithEvents tabModules As System.Windows.Forms.TabPage
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    ''' <summary>
    ''' A ProgressBar rejects a Value outside Minimum to Maximum with ArgumentOutOfRangeException.
    ''' With the default range of 0 to 100, setting 100 is accepted and 101 throws, so computed
    ''' progress, here or in ProgressVT, must be clamped into range first.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Two parallel sets of file label, progress bar, status label and re-download check box exist.
    ''' This set is lblFileName, ProgressBar1, lblStatus and chkDownLoadAgain; the other is
    ''' lblFileNameVT, ProgressVT, lblStatusVT and chkDownloadAgainVT. Updating one set leaves the
    ''' other unchanged.
    ''' </summary>
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkDownLoadAgain As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRunApplication As System.Windows.Forms.Button
    Friend WithEvents btnLimitOrders As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnTradeQuotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPositionHistory As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkIEProxy As System.Windows.Forms.CheckBox
    Friend WithEvents ChangePasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkPlotCar As System.Windows.Forms.CheckBox
    Friend WithEvents RunASessionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnParamWindow As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabLogin As System.Windows.Forms.TabPage
    Friend WithEvents chkShowPassword As System.Windows.Forms.CheckBox
    Friend WithEvents cmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents btnUserTip As System.Windows.Forms.Button
    Friend WithEvents cmbGARRERIACases As System.Windows.Forms.ComboBox
    Friend WithEvents lblConnected As System.Windows.Forms.Label
    Friend WithEvents cmdLogin As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' The port is held as text. Integer.Parse on it throws for empty or non-numeric input, and a
    ''' network port number must lie between 0 and 65535, so a value such as 70000 parses but cannot
    ''' be used.
    ''' </summary>
    Friend WithEvents txtPortNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLoginName As System.Windows.Forms.TextBox
    Friend WithEvents tvWebSupport As System.Windows.Forms.TreeView
    Friend WithEvents HorizontalSupportLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblInternet As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AllowPopupsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPopupSupport As System.Windows.Forms.ToolStripButton
    Friend WithEvents TreasuryCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoricalInterestRatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DividendModelCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FreeCashFlowToEquityModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbDiversModel As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cmbFCFModel As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cmbDivModel As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents FuturesCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SuppressLogoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowConnectionLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblBDownColor As System.Windows.Forms.Label
    Friend WithEvents lblBUPColor As System.Windows.Forms.Label
    Friend WithEvents lblEWMAColor As System.Windows.Forms.Label
    Friend WithEvents lblPriceColor As System.Windows.Forms.Label
    Friend WithEvents chkTwoSigma As System.Windows.Forms.CheckBox
    Friend WithEvents LimitAndStopOrdersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParkedOrdersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeFontSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResizeColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TradersOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EveryoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdDisplay As AxMSFlexGridLib.AxMSFlexGrid
    Friend WithEvents btnVTConnect As System.Windows.Forms.Button
    Friend WithEvents tvModules As System.Windows.Forms.TreeView
    Friend WithEvents browserTrader As System.Windows.Forms.WebBrowser
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnLaunchVT As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblFileNameVT As System.Windows.Forms.Label
    Friend WithEvents ProgressVT As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatusVT As System.Windows.Forms.Label
    Friend WithEvents chkDownloadAgainVT As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label

    ''' <summary>
    ''' A Graphics object wraps a GDI drawing surface and implements IDisposable. One obtained from
    ''' a control stays valid only while that control's handle exists, and its drawing is lost when
    ''' the control repaints.
    ''' </summary>
    Dim gph As Graphics
    ''' <summary>
    ''' A Const without an As clause takes its type from its literal, so both codes are Integer and
    ''' compare directly with Integer fields such as iDisplay.
    ''' </summary>
    Const cDisplayLogo = 1
    Const cDisplayBrowser = 2
    ''' <summary>
    ''' Until code assigns it, this holds 0, which matches neither cDisplayLogo (1) nor
    ''' cDisplayBrowser (2). A test against either constant is therefore False at first.
    ''' </summary>
    Dim iDisplay As Integer
    ''' <summary>
    ''' Public, so other forms can read or set it. An unassigned DateTime equals DateTime.MinValue,
    ''' so an elapsed time measured from it before assignment would be enormous rather than zero.
    ''' </summary>
    Public logoTime As DateTime
    ''' <summary>
    ''' This starts as Nothing. After the form it refers to is closed, the field still holds the
    ''' object, so IsDisposed, not a Nothing check alone, tells whether the instance can be shown
    ''' again.
    ''' </summary>
    Dim fYahoo As frmYahooQuotes
    ''' <summary>
    ''' Declared as frmSupport, whatever its name suggests. Like fYahoo, it starts as Nothing and
    ''' keeps pointing at a closed form until reassigned.
    ''' </summary>
    Dim fQuote As frmSupport
    ''' <summary>
    ''' It starts as DateTime.MinValue. Subtracting it from Now before it is set gives a span of
    ''' roughly two thousand years, not a ping duration.
    ''' </summary>
    Dim dtPing As DateTime
    ''' <summary>
    ''' This and the following ping strings start as Nothing. A member call such as Length or Trim
    ''' on one throws NullReferenceException until it is assigned, while the &amp; operator treats
    ''' Nothing as no text.
    ''' </summary>
    Dim pingSent As String          ' text of most recent ping
    Dim pingGot As String           ' text of what we got back
    Dim pingTradeSent As String        ' text of ping in the trade tab
    Dim pingTradeGot As String       ' text of trade ping returned
    Dim pingTicker As String       ' text of ticker ping returned
    Dim txtMsgPwd As String      ' holds the text of a msgbox for password entries
    Dim vtAppName As String         'name of the Vt application to be displayed

End Class
