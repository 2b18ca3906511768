' Stand-in for the trading server: the requests of trading history, performance, price history and parameters (issue 9).

Partial Public Class ClientSession
    ''' <summary>
    ''' Handles the request if it is one of these; False leaves it to the others.
    ''' </summary>
    Private Function handleReports(ByVal p() As String) As Boolean
        Return False
    End Function
End Class
