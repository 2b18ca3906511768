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
    End Sub

    <Fact>
    Public Sub MarketOrderEndsInNewPosition()
        login("trader2", "pass2")
        Dim usd As clsTraderCurrency = CType(currencies.item("USD"), clsTraderCurrency)
        ' The message submitOrder sends for a manual cash purchase.
        sendMessageToServer("cashbuy", "IBM" & ChrW(28) & "cashbuy" & ChrW(28) & "100" & ChrW(28) & "manual")
        pump(Function() usd.getQty("IBM") = 100)
        Assert.Equal(100.0F, usd.getQty("IBM"))
        Assert.InRange(usd.getQty(), 1000000 - 100 * 240, 1000000 - 100 * 220)
    End Sub
End Class
