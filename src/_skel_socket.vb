' TEMPORARY skeleton: replaced by clsClientSocket.vb (issue 7).
Public Class clsClientSocket
End Class
