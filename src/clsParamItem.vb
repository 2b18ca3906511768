''' <summary>
''' One parked order of the server's get_po reply, as the parked-order list reads it.
''' </summary>
Public Class clsParamItem
    Public Property Trader As String
    Public Property RealName As String
    Public Property LastDate As String
    Public Property LastTime As String
    Public Property Security As String
    Public Property Field As String
    Public Property LastValue1 As String
    Public Property LastValue2 As String
    Public Property Status As String
    Public Property LastValue As String
    Public Property RecordNumber As String
    Public Property enabled As Boolean
End Class
