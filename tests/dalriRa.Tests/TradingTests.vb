''' <summary>
''' Logs in and trades through clsClientSocket and the client's own message handling
''' (processQueue) against the trading-server stand-in, which each test starts on a free port.
''' </summary>
Public Class TradingTests
    Inherits ServerFixture

    <Fact>
    Public Sub LoginEndsInitialized()
        login("trader1", "pass1")
        Assert.True(boolInitialized)
        Assert.True(boolTradeAllowed)
        Assert.Equal(1000000.0F, CType(currencies.item("USD"), clsTraderCurrency).getQty())
        ' The chart list offers every displayed ticker, the one in the first ticker row included.
        Dim f As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient
        Assert.Contains("EURUSD", f.cmbSecChart.Items.Cast(Of comboBoxItems).Select(Function(i) i.strItem))
    End Sub

    <Fact>
    Public Sub QuoteRefreshColoursChangedPricesInTheDuplicateTickerWindowToo()
        login("trader1", "pass1")
        ' A rise is lime and a fall red, against the prices the refresh before drew.
        Dim coloured = Function(grd As AxMSFlexGridLib.AxMSFlexGrid)
                           For r As Integer = 1 To grd.Rows - 1
                               For c As Integer = 1 To 4
                                   grd.Row = r : grd.Col = c
                                   If grd.CellBackColor = Color.Lime Or grd.CellBackColor = Color.Red Then Return True
                               Next
                           Next
                           Return False
                       End Function
        pump(Function() coloured(frmDisplay1.grdPortfolio))
        Assert.True(coloured(frmDisplay1.grdPortfolio))
    End Sub

    <Fact>
    Public Sub RunApplicationWithoutASelectedModuleAsksForOne()
        login("trader1", "pass1")
        Dim f As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient
        f.Show()
        f.tabBrowsers.SelectedTab = f.tabModules
        f.tvModules.SelectedNode = Nothing
        f.cmdRunApplication.PerformClick()
        Assert.Equal("Select the module to run", lastMessage)
    End Sub

    <Fact>
    Public Sub MarketOrderEndsInNewPosition()
        login("trader2", "pass2")
        Dim f As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient
        Dim usd As clsTraderCurrency = CType(currencies.item("USD"), clsTraderCurrency)
        ' A manual cash purchase as cmdSubmitOrder_Click hands it on: the ticker searched, the
        ' order type chosen from the list the search fills and the quantity typed.
        Assert.True(searchForTicker("IBM"))
        Dim buy As comboBoxItems = f.cmbOrderType.Items.Cast(Of comboBoxItems).First(Function(i) i.strDescriptor = "cashbuy")
        f.cmbOrderType.SelectedItem = buy
        f.txtOrderEntry.Text = "100"
        submitOrder("manual", "IBM", "100", buy)
        pump(Function() usd.getQty("IBM") = 100)
        Assert.Equal(100.0F, usd.getQty("IBM"))
        Assert.InRange(usd.getQty(), 1000000 - 100 * 240, 1000000 - 100 * 220)
        Assert.Equal(1, nHistory)
    End Sub

    <Fact>
    Public Sub ChosenTickerShowsItsSupportLinks()
        login("trader1", "pass1")
        Dim f As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient
        Assert.Equal("http://127.0.0.1:8080/support/announce.htm", strAnnouncePage)
        ' Choosing IBM fills the grid from its row of support.csv: a column a heading, a cell a link.
        Assert.True(searchForTicker("IBM"))
        Assert.Equal({"Quotes", "Company"}, f.dgvSupport.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.Equal({"Exchange", "Broker", "Bank"}, f.dgvSupport.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value))
        Assert.Equal("News", f.dgvSupport(1, 1).Value)
        Assert.Equal("http://127.0.0.1:8080/support/company.news.htm?s=IBM", f.dgvSupport(1, 1).Tag)
        Assert.Equal(2, f.tvWebSupport.Nodes.Count)
    End Sub

    <Fact>
    Public Sub TradingHistoryWithoutRowsShowsAnEmptyReport()
        login("trader2", "pass2")
        ' A history without rows, as a server sends it for a trader with no records at all.
        Dim f As frmTraderHistory = Global.dalriRa.My.MyProject.Forms.frmTraderHistory
        f.Show()
        f.setHistory("<NewDataSet></NewDataSet>")
        Assert.True(f.boolHaveHistory)
        Assert.Equal(0, f.grdHistory.RowCount)
        ' Later tests ask their own server for a history.
        f.deleteHistory()
    End Sub

    <Fact>
    Public Sub ChangedPasswordLeavesMainWindowUsable()
        login("trader1", "pass1")
        Dim f As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient
        Dim d As frmChangePassword = Global.dalriRa.My.MyProject.Forms.frmChangePassword
        ' A timer inside the dialog's modal loop fills it in and submits it.
        Dim tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                tm.Stop()
                                d.txtPwd1.Text = "pass9" : d.txtPwd2.Text = "pass9"
                                d.txtEmail.Text = "ann@school.example"
                                d.btnSubmit.PerformClick()
                            End Sub
        tm.Start()
        f.ChangePasswordToolStripMenuItem.PerformClick()
        pump(Function() f.lblMsg.Text = "Your password has been changed")
        Assert.Equal("Your password has been changed", f.lblMsg.Text)
        Assert.True(f.Enabled)
    End Sub
End Class
