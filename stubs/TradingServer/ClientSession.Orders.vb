' Stand-in for the trading server: the requests of limit, stop and trail orders and parked orders (issue 8).

Partial Public Class ClientSession
    ''' <summary>
    ''' Handles the request if it is one of these; False leaves it to the others.
    ''' </summary>
    Private Function handleOrders(ByVal p() As String) As Boolean
        Return False
    End Function
End Class
