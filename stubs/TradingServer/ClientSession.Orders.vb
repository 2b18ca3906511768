' Stand-in for the trading server: the requests of limit, stop and trail orders and parked orders.

Partial Public Class ClientSession
    ''' <summary>
    ''' Handles the request if it is one of these; False leaves it to the others. Fields of a new
    ''' order: ticker, type, price US quantity; modify and delete add the order ID; submit_po sends
    ''' ticker, type[/price], quantity; del_po the record number.
    ''' </summary>
    Private Function handleOrders(ByVal p() As String) As Boolean
        Select Case p(0)
            Case "limit cashbuy", "limit cashsell", "limit marginbuy", "limit marginsell", "limit shortsale", "limit shortcover",
                 "stop cashbuy", "stop cashsell", "stop marginbuy", "stop marginsell", "stop shortsale", "stop shortcover",
                 "trail cashsell", "trail marginsell", "trail shortcover"
                sendOrderBook(trader.enterOrder(p(1), p(0), p(3)))
            Case "modify order"
                sendOrderBook(trader.modifyOrder(p(4), p(3)))
            Case "delete order"
                sendOrderBook(trader.deleteOrder(p(4)))
            Case "clear limit orders"
                trader.book.Clear()
                sendOrderBook("All your orders have been deleted")
            Case "send book"
                send("send book", trader.bookString)
            Case "submit_po"
                Dim err As String = trader.parkOrder(p(1), p(2), p(3))
                If err <> "" Then send("msgbox", err)
            Case "get_po"
                send("get_po", trader.parkedXML)
            Case "del_po"
                trader.parked.RemoveAll(Function(o) o.RecordNumber.ToString = p(1).Trim)
            Case "clear_po"
                trader.parked.Clear()
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Sends limitorderentered with the text, then the book.
    ''' </summary>
    Private Sub sendOrderBook(ByVal strText As String)
        send("limitorderentered", strText)
        send("send book", trader.bookString)
    End Sub

    ''' <summary>
    ''' Fills a crossed order through the market-order request, as if the trader had sent it; a
    ''' refusal comes as its msgbox.
    ''' </summary>
    Public Sub fillOrder(ByVal o As LimitOrder)
        Dim n As Integer = trader.trades.Count
        marketOrder({o.action, o.Ticker, o.action, fmt(o.Qty), "manual"})
        sendOrderBook("Order " & o.ID & If(trader.trades.Count > n, " executed: ", " could not be filled: ") & o.ToString)
    End Sub
End Class
