''' <summary>
''' A keyed list that keeps its entries in the order they were first added. Adding a key that is
''' present replaces its value in place. The default property tells whether a key is present, and
''' item gives the value, or Nothing for a missing key. For Each over the list yields its keys.
''' </summary>
Public Class clsGARRERIAHashList
    Implements IEnumerable

    Private hValues As New Dictionary(Of Object, Object)
    Private keyList As New List(Of Object)

    Public Sub add(ByVal key As Object, ByVal value As Object)
        If Not hValues.ContainsKey(key) Then keyList.Add(key)
        hValues(key) = value
    End Sub

    Default Public ReadOnly Property hasItem(ByVal key As Object) As Boolean
        Get
            If key Is Nothing Then Return False
            Return hValues.ContainsKey(key)
        End Get
    End Property

    Public ReadOnly Property item(ByVal key As Object) As Object
        Get
            Dim value As Object = Nothing
            If key Is Nothing Then Return Nothing
            hValues.TryGetValue(key, value)
            Return value
        End Get
    End Property

    Public Function Contains(ByVal key As Object) As Boolean
        Return hasItem(key)
    End Function

    Public Function containsKey(ByVal key As Object) As Boolean
        Return hasItem(key)
    End Function

    Public Function itemExists(ByVal key As Object) As Boolean
        Return hasItem(key)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return keyList.Count
        End Get
    End Property

    ''' <summary>
    ''' Copies of the keys and of the values, in the order the keys were first added.
    ''' </summary>
    Public ReadOnly Property Keys() As ICollection
        Get
            Return New ArrayList(keyList)
        End Get
    End Property

    Public ReadOnly Property values() As ICollection
        Get
            Dim valueList As New ArrayList(keyList.Count)
            For Each key As Object In keyList
                valueList.Add(hValues(key))
            Next
            Return valueList
        End Get
    End Property

    Public Sub Clear()
        hValues.Clear()
        keyList.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Keys.GetEnumerator()
    End Function

End Class
