''' <summary>
''' An entry of a combo box: strItem is the text the box shows, itemData the value behind it (a
''' ticker row, a security type, a flag), and the labels and descriptor are extra texts the
''' callers read back when the entry is chosen.
''' </summary>
Public Class comboBoxItems
    Public strItem As String = ""
    Public itemData As Object
    Public strLabel As String = ""
    Public strExtraLabel As String = ""
    Public strDescriptor As String = ""

    Public Overrides Function ToString() As String
        Return strItem
    End Function
End Class
