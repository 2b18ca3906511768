Imports System.Reflection

''' <summary>
''' The limit-order and parked-order windows (frmLimitOrder), opened from frmClient's button and
''' menu after a login to the trading-server stand-in and driven through their own buttons.
''' </summary>
Public Class OrderTests
    Inherits ServerFixture

    ''' <summary>
    ''' A click on the grid row, as dg1_CellContentClick takes it: the row goes into the entry fields.
    ''' </summary>
    Private Sub pickRow(ByVal f As frmLimitOrder, ByVal row As Integer)
        GetType(frmLimitOrder).GetMethod("dg1_CellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.dg1, New DataGridViewCellEventArgs(1, row)})
    End Sub

    <Fact>
    Public Sub LimitOrdersEnteredDeletedAndModifiedOneFilledByTheMarket()
        login("trader1", "pass1")
        Dim usd As clsTraderCurrency = CType(currencies.item("USD"), clsTraderCurrency)
        Global.dalriRa.My.MyProject.Forms.frmClient.btnLimitOrders.PerformClick()
        Dim f As frmLimitOrder = fLO
        pump(Function() f.lblLastRefresh.Text.StartsWith("Last retrieved"))
        f.txtTicker.Text = "IBM" : f.rdLimit.Checked = True : f.rdCashBuy.Checked = True
        For Each q As String In {"10", "20"}
            f.txtPrice.Text = "1" : f.txtQty.Text = q
            f.cmdNewOrder.PerformClick()
            pump(Function() f.dg1.Rows.Count = CInt(q) \ 10)
        Next
        Assert.Equal("limit cashbuy", f.dg1("2", 1).Value)
        pickRow(f, 0)
        f.cmdDeleteExisting.PerformClick()
        pump(Function() f.dg1.Rows.Count = 1)
        Assert.Equal("20", f.dg1("4", 0).Value)
        ' Raised above the ask, the order is filled at the market on the next move of the quotes.
        pickRow(f, 0)
        f.txtPrice.Text = "1000" : f.txtQty.Text = "50"
        f.cmdModifyExisting.PerformClick()
        pump(Function() usd.getQty("IBM") = 50 And f.dg1.Rows.Count = 0)
        Assert.Equal(50.0F, usd.getQty("IBM"))
        Assert.Equal(0, f.dg1.Rows.Count)
        Assert.Contains("executed", f.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub ParkedOrdersListedDeletedAndSubmitted()
        login("trader2", "pass2")
        Dim usd As clsTraderCurrency = CType(currencies.item("USD"), clsTraderCurrency)
        Global.dalriRa.My.MyProject.Forms.frmClient.ParkedOrdersToolStripMenuItem.PerformClick()
        Dim f As frmLimitOrder = fPO
        pump(Function() f.lblLastRefresh.Text.StartsWith("Last retrieved"))
        f.txtTicker.Text = "IBM" : f.rdCashBuy.Checked = True : f.txtQty.Text = "10"
        f.rdMktOrder.Checked = True
        f.cmdNewOrder.PerformClick()
        pump(Function() f.dg1.Rows.Count = 1)
        f.rdLimit.Checked = True : f.txtPrice.Text = "1"
        f.cmdNewOrder.PerformClick()
        pump(Function() f.dg1.Rows.Count = 2)
        Assert.Equal("limit cashbuy", f.dg1("2", 1).Value)
        pickRow(f, 1)
        f.cmdDeleteExisting.PerformClick()
        pump(Function() f.dg1.Rows.Count = 1)
        Assert.Equal("cashbuy", f.dg1("2", 0).Value)
        ' The checked market order is sent as it is and filled.
        f.dg1("5", 0).Value = True
        f.rdMktOrder.Checked = True
        f.cmdModifyExisting.PerformClick()
        pump(Function() usd.getQty("IBM") = 10)
        Assert.Equal(10.0F, usd.getQty("IBM"))
    End Sub
End Class
