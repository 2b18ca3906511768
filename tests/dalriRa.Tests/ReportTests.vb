Imports System.IO
Imports System.Reflection

''' <summary>
''' Trading history, the performance report, the back-test's price history and the parameter window
''' as the program's menus and windows ask for them, with the answers going through the client's own
''' message handling from the trading-server stand-in. The stand-in runs a copy of its case whose
''' days last one second, so a few seconds give several end-of-day rows.
''' </summary>
Public Class ReportTests
    Inherits ServerFixture

    Private Const FS As String = ChrW(28)
    Private fc As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient

    Public Sub New()
        MyBase.New(shortDays())
    End Sub

    ''' <summary>
    ''' A copy of the stand-in's data folder with one-second case days and quick ticks (later lines
    ''' of case.txt override earlier ones).
    ''' </summary>
    Private Shared Function shortDays() As String
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until Directory.Exists(Path.Combine(d.FullName, "stubs", "TradingServer", "data"))
            d = d.Parent
        Loop
        Dim dir As String = Path.Combine(Path.GetTempPath(), "reporttests")
        Directory.CreateDirectory(dir)
        For Each f As String In Directory.GetFiles(Path.Combine(d.FullName, "stubs", "TradingServer", "data"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)), True)
        Next
        File.AppendAllText(Path.Combine(dir, "case.txt"), "tickseconds=0.2" & vbLf & "dayseconds=1" & vbLf)
        Return dir
    End Function

    ''' <summary>
    ''' Keeps handling messages for the given time, so that more case days pass.
    ''' </summary>
    Private Sub wait(ByVal seconds As Double)
        Dim t0 As Date = Now
        pump(Function() (Now - t0).TotalSeconds > seconds)
    End Sub

    <Fact>
    Public Sub TradingHistoryListsTheFillAndPlotsEndOfDayValues()
        login("trader1", "pass1")
        sendMessageToServer("cashbuy", "IBM" & FS & "cashbuy" & FS & "100" & FS & "manual")
        pump(Function() CType(currencies.item("USD"), clsTraderCurrency).getQty("IBM") = 100)
        wait(2.5)
        Dim f As frmTraderHistory = Global.dalriRa.My.MyProject.Forms.frmTraderHistory
        fc.TradingHistoryAndReportsToolStripMenuItem.PerformClick()
        pump(Function() f.boolHaveHistory)

        ' All History lists the fill; End of Day Market Values has a row a case day and plots it.
        Assert.Contains(f.grdHistory.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("Action").Value) = "cashbuy" And CStr(r.Cells("Security").Value) = "IBM")
        f.cmbReport.SelectedIndex = 2
        Assert.Equal("Value", f.grdHistory.Columns(1).Name)
        Assert.InRange(f.grdHistory.RowCount, 3, 10)
        f.tsCombo.SelectedIndex = 1
        f.btnPlot.PerformClick()
        Assert.Equal(f.grdHistory.RowCount, f.grdPlot.RowCount)
        Assert.NotNull(f.pBoxPlot.Image)
    End Sub

    <Fact>
    Public Sub ProfitAndLossOfAllSecuritiesShowsTheCumulativeRealizedAmount()
        login("trader1", "pass1")
        Dim usd As clsTraderCurrency = CType(currencies.item("USD"), clsTraderCurrency)
        For Each t As String() In {({"cashbuy", "100", "100"}), ({"cashsell", "50", "50"}), ({"cashsell", "50", "0"})}
            sendMessageToServer(t(0), "IBM" & FS & t(0) & FS & t(1) & FS & "manual")
            pump(Function() usd.getQty("IBM") = CSng(t(2)))
        Next
        Dim f As frmTraderHistory = Global.dalriRa.My.MyProject.Forms.frmTraderHistory
        ' The window may still hold a history of an earlier test's server; this session asks anew.
        f.boolHaveHistory = False
        fc.TradingHistoryAndReportsToolStripMenuItem.PerformClick()
        pump(Function() f.boolHaveHistory)
        ' The report of IBM alone ends with the cumulative realized P/L of both sales.
        f.cmbReport.SelectedIndex = 4
        f.cmbSecurity.SelectedItem = f.cmbSecurity.Items.Cast(Of Object).First(Function(i) i.ToString = "IBM")
        f.btnReport.PerformClick()
        Dim last As DataGridViewRow = f.grdHistory.Rows.Cast(Of DataGridViewRow).Last(Function(r) CStr(r.Cells("Action").Value) = "cashsell")
        Dim strCumulative As String = CStr(last.Cells("Cumulative P/L").Value)
        Assert.NotEqual(strCumulative, CStr(last.Cells("Realized P/L").Value))
        ' Its summary gives IBM's last quote.
        Assert.NotEqual(0.0, CDbl(f.grdHistory.Rows.Cast(Of DataGridViewRow).Last(Function(r) Not r.IsNewRow).Cells("Quote").Value))
        f.cmbReport.SelectedIndex = 3
        f.btnReport.PerformClick()
        Dim ibm As DataGridViewRow = f.grdHistory.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Security").Value) = "IBM")
        Assert.Equal(strCumulative, CStr(ibm.Cells("Realized P/L").Value))
    End Sub

    <Fact>
    Public Sub PerformanceOfTradersOnlyOrOfEveryone()
        login("trader2", "pass2")
        fc.TradersOnlyToolStripMenuItem.PerformClick()
        pump(Function() frmMktValues IsNot Nothing AndAlso frmMktValues.haveData)
        Dim names = Function() frmMktValues.grdPlot.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray
        ' The own row is named, the other trader is numbered; moderators and the display are left out.
        Assert.Equal({"Trader 1", "trader2"}, names())
        fc.EveryoneToolStripMenuItem.PerformClick()
        pump(Function() frmMktValues.haveData)
        Assert.Equal(6, names().Length)
    End Sub

    <Fact>
    Public Sub BacktestRunsOnThePriceHistoryServed()
        login("trader1", "pass1")
        wait(5)
        fc.cmbAnalyticCurrency.SelectedItem = "USD"
        Dim item As comboBoxItems = fc.cmbAnalytics.Items.Cast(Of comboBoxItems).First(Function(i) i.strItem.EndsWith("Backtest Portfolio"))
        ' The first run asks for the price history; the user runs it again once it has come.
        fc.cmbAnalytics.SelectedItem = item
        pump(Function() priceHistoryData IsNot Nothing)
        fc.cmbAnalytics.SelectedIndex = 0
        fc.cmbAnalytics.SelectedItem = item
        Assert.Equal("Date", fc.grdSupport.TextMatrix(6, 0))
        ' One row a return period between the case days of the served quotes.
        Assert.InRange(fc.grdSupport.Rows, 12, 30)
        Date.Parse(fc.grdSupport.TextMatrix(7, 0), serverCultureInfo)
    End Sub

    <Fact>
    Public Sub ParameterWindowAddsModifiesUsesAndDeletesValues()
        login("trader1", "pass1")
        Dim p As frmSupportParam = Global.dalriRa.My.MyProject.Forms.frmSupportParam
        fc.ParametersToolStripMenuItem.PerformClick()
        pump(Function() p.boolTrackingParamRetrieved)
        Dim value = Function(strSec As String) p.DataGrid1.Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells("Security").Value) = strSec).Select(Function(r) CStr(r.Cells("Value").Value)).FirstOrDefault

        p.pasteInValues(String.Join(Environment.NewLine, {"IBM" & vbTab & "Beta" & vbTab & "1.25", "USD" & vbTab & "RiskFreeRate" & vbTab & "0.04", ""}))
        pump(Function() p.DataGrid1.RowCount = 2)
        p.pasteInValues("IBM" & vbTab & "Beta" & vbTab & "1.3")
        pump(Function() value("IBM") = "1.3")
        Assert.Equal("0.04", value("USD"))

        p.chkUseMyParam.Checked = True
        Dim beta As Single
        CType(securities.item("IBM"), clsTraderSecurity).getSupportItem("Beta", beta)
        Assert.Equal(1.3F, beta)

        ' A click on the row chooses it for Delete.
        Dim row As Integer = p.DataGrid1.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Security").Value) = "IBM").Index
        p.DataGrid1.CurrentCell = p.DataGrid1(0, row)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.DataGrid1, New Object() {New DataGridViewCellEventArgs(0, row)})
        p.cmdDeleteExisting.PerformClick()
        pump(Function() p.DataGrid1.RowCount = 1)
        Assert.Null(value("IBM"))
    End Sub
End Class
