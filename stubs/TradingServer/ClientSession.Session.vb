' Stand-in for the trading server: the requests of moderator reports and the session window (issue 10).

Partial Public Class ClientSession
    ''' <summary>
    ''' Handles the request if it is one of these; False leaves it to the others.
    ''' </summary>
    Private Function handleSession(ByVal p() As String) As Boolean
        Return False
    End Function
End Class
