Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The Excel jobs (support parameters, auto trades, export) through the program's own Excel code,
''' against workbook folders (one CSV file a sheet) made in a temp folder.
''' </summary>
Public Class ExcelTests
    Implements IDisposable
    Private ReadOnly strDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        serverCultureInfo = CultureInfo.InvariantCulture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        boolAutotrade = False
        boolOverrideSupport = False
        Directory.Delete(strDir, True)
    End Sub

    ''' <summary>
    ''' Writes a one-sheet workbook and opens it as cmdFindExcel and cmbExcel do, giving the sheet.
    ''' </summary>
    Private Function openSheet(ByVal sheetName As String, ByVal csv As String) As Excel.Worksheet
        File.WriteAllText(Path.Combine(strDir, sheetName & ".csv"), csv)
        Dim cmb As New ComboBox
        Dim cx As New clsGARRERIAExcel
        Assert.True(cx.openExcelFromFile(Path.Combine(strDir, sheetName & ".csv"), cmb))
        exlSupportBook = cx.setBook(cmb)
        Return exlSupportBook.Worksheets.Item(1)
    End Function

    <Fact>
    Public Sub SupportParametersReadAcceptedAndLiveReachTheSecurity()
        initializeSupportFields()
        Dim ibm As New clsTraderSecurity
        ibm.secName = "IBM"
        securities = New clsGARRERIAHashList
        securities.add("IBM", ibm)
        exlSupportSheet = openSheet("Support", "Security,Field,Value,Comment" & vbCrLf & "IBM,Beta,1.2," & vbCrLf)
        iLastSupportRow = getExlLastRow(exlSupportSheet, "A")
        grabSupportFromExcel()
        acceptSupport()
        boolOverrideSupport = True
        Dim beta As Single = 1
        ibm.getSupportItem("Beta", beta)
        Assert.Equal(1.2F, beta)
        ' An edit of the sheet reaches the security on the next live pass.
        Global.dalriRa.My.MyProject.Forms.frmClient.chkLiveSupport.Checked = True
        Threading.Thread.Sleep(50)
        File.WriteAllText(Path.Combine(strDir, "Support.csv"), "Security,Field,Value,Comment" & vbCrLf & "IBM,Beta,1.5," & vbCrLf)
        liveSupport()
        ibm.getSupportItem("Beta", beta)
        Assert.Equal(1.5F, beta)
    End Sub

    <Fact>
    Public Sub AutoTradeSendsTheCrossedRowAndConfirmationMarksItExecuted()
        Dim strFile As String = Path.Combine(strDir, "Auto.csv")
        exlAutoSheet = openSheet("Auto", "Ticker,Action,Compare,Quote,Qty,Status" & vbCrLf & "EUR,cashbuy,<=,1.5,100," & vbCrLf & "EUR,cashbuy,<=,1.0,100," & vbCrLf)
        ' One displayed ticker, a currency whose ask (column 11) is 1.2: only row 2 crosses.
        ReDim mtrxTickers(2, 3)
        mtrxTickers(2, 1) = "EUR" : mtrxTickers(2, 2) = "EUR" : mtrxTickers(2, 3) = "EUR"
        tickerDisplay = {0, 0, 1}
        ReDim mtrxMktData(2, 11)
        mtrxMktData(2, 11) = "1.2"
        Dim eur As New clsTraderCurrency
        eur.secName = "EUR"
        currencies = New clsGARRERIAHashList
        currencies.add("EUR", eur)
        tradesLeft = 10
        boolInitialized = True
        ' A listener on this machine takes the order in place of the trading server.
        Dim server As New TcpListener(IPAddress.Loopback, 0)
        server.Start()
        cClientSocket = New clsClientSocket
        cClientSocket.connectToServer(IPAddress.Loopback.ToString, CType(server.LocalEndpoint, IPEndPoint).Port, "", True)
        Dim stream As NetworkStream = server.AcceptTcpClient().GetStream()
        iLastAutoTradeRow = nMaxAutoTradeRows
        grabAutoTradesFromExcel()
        iAutoTradesSent = 0
        boolAutotrade = True
        autoTrade()
        Dim strSent As String = ""
        Dim buf(4095) As Byte
        Dim dtEnd As Date = Now.AddSeconds(5)
        stream.ReadTimeout = 5000
        Do While Not strSent.Contains("EUR" & ChrW(28) & "auto cashbuy" & ChrW(28) & "100.0000" & ChrW(28) & "2") AndAlso Now < dtEnd
            strSent &= Text.Encoding.UTF8.GetString(buf, 0, stream.Read(buf, 0, buf.Length))
        Loop
        server.Stop()
        Assert.Contains("EUR" & ChrW(28) & "auto cashbuy" & ChrW(28) & "100.0000" & ChrW(28) & "2", strSent)
        Assert.Equal(1, iAutoTradesSent)
        Assert.EndsWith(",2", File.ReadAllLines(strFile)(1))
        Assert.EndsWith(",", File.ReadAllLines(strFile)(2))
        ' A pass before the confirmation does not send the row again.
        autoTrade()
        Assert.Equal(1, iAutoTradesSent)
        ' The confirmation carries the row number back; the row is then skipped.
        updateAutoTrade("2")
        Assert.EndsWith(",executed", File.ReadAllLines(strFile)(1))
        autoTrade()
        Assert.Equal(1, iAutoTradesSent)
    End Sub

    <Fact>
    Public Sub ExportPutsTheGridInAWorkbookFolder()
        Environment.SetEnvironmentVariable("EXCEL_BOOKS_DIR", strDir)
        Dim app As Excel.Application = New Excel.ApplicationClass
        app.Workbooks.Add()
        Dim ws As Excel.Worksheet = app.Workbooks(1).Worksheets.Add()
        ws.Name = "Trades"
        Dim grd As New DataGridView
        grd.AllowUserToAddRows = False
        grd.Columns.Add("Security", "Security")
        grd.Columns.Add("Qty", "Qty")
        grd.Rows.Add("IBM", "100")
        Call New clsGARRERIAExcel().exportDataGridViewToExcel(app, ws, grd)
        Dim lines() As String = File.ReadAllLines(Path.Combine(strDir, app.Workbooks(1).Name, "Trades.csv"))
        Assert.StartsWith("As of ", lines(0))
        Assert.EndsWith(",Qty", lines(0))
        Assert.Equal("IBM,100", lines(1))
    End Sub
End Class
