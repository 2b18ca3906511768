''' <summary>
''' Orders record numbers by their numeric value, so that "9" comes before "10" whether the keys
''' are strings read from XML or integers.
''' </summary>
Public Class Int32ComparerClass
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return Convert.ToInt32(x).CompareTo(Convert.ToInt32(y))
    End Function
End Class
