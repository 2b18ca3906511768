Public Class clsTraderSecurity
    Private mySecName As String
    Private mySecType As Integer
    Private mySecurityRow As Integer
    Private myMMTicker As String
    ''' <summary>
    ''' Set by setTickers to the row in mtrxTickers whose first column equals myMMTicker; it stays 0
    ''' until a match is found, and callers treat only values above 0 as a real row.
    ''' </summary>
    Private myMMTickerRow As Integer 'row on mtrxTickers
    Private myMMCurrency As String

    Private myColor As System.Drawing.Color

#Region "support"
    'stores changeable support
    Private mySupport As Hashtable
    'clear support
    Public Sub clearSupport()
        ' Dropping the whole table means getSupportItem returns without touching the caller's
        ' value until a new item is added.
        mySupport = Nothing
    End Sub
    'add item to hash table
    Public Sub addSupportItem(ByVal strItemName As String, ByVal itemValue As Single)
        ' Empty names and names rejected by checkFieldName are ignored silently, so no error
        ' reaches the caller.
        If strItemName = "" Then Exit Sub
        If Not checkFieldName(strItemName) Then Exit Sub

        If mySupport Is Nothing Then
            mySupport = New Hashtable
            mySupport.Add(strItemName, itemValue)
        Else
            ' A name already present has its old value replaced, so the last value added for a
            ' field wins.
            If mySupport.ContainsKey(strItemName) Then
                mySupport.Remove(strItemName)
                mySupport.Add(strItemName, itemValue)
            Else
                mySupport.Add(strItemName, itemValue)
            End If
        End If

    End Sub
    'use in the timer event to override future adjustments
    Public Sub getSupportItem(ByVal strItemName As String, ByRef xItem As Single)

        ' xItem is ByRef: the caller passes its computed value and it is replaced only when
        ' overriding is on and a value is stored, e.g. a computed 4.50 becomes a stored 4.75,
        ' otherwise it stays 4.50.
        If Not boolOverrideSupport Then Exit Sub 'clear everytime off

        If mySupport Is Nothing Then
            Exit Sub
        Else
            If mySupport.ContainsKey(strItemName) Then
                xItem = CSng(mySupport.Item(strItemName))
            End If
        End If

    End Sub
#End Region

    Public Property secColor() As System.Drawing.Color
        Get
            secColor = myColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            myColor = Value
        End Set
    End Property
    Public Property MMTickerRow() As Integer
        Get
            MMTickerRow = myMMTickerRow
        End Get
        Set(ByVal Value As Integer)
            myMMTickerRow = Value
        End Set
    End Property
    Public Property MMTicker() As String
        Get
            MMTicker = myMMTicker
        End Get
        Set(ByVal Value As String)
            myMMTicker = Value
        End Set
    End Property
    Public Property Currency() As String
        Get
            Currency = myMMCurrency
        End Get
        Set(ByVal Value As String)
            myMMCurrency = Value
        End Set
    End Property

    Public Property secName() As String
        Get
            secName = mySecName
        End Get
        Set(ByVal Value As String)
            mySecName = Value
        End Set
    End Property

    Public Property secType() As Integer
        Get
            secType = mySecType
        End Get
        Set(ByVal Value As Integer)
            mySecType = Value
        End Set
    End Property

    Public Property secRow() As Integer
        Get
            secRow = mySecurityRow
        End Get
        Set(ByVal Value As Integer)
            mySecurityRow = Value
        End Set
    End Property

    'should work this out just once before displaying the screen
    Public Sub setTickers()
        Dim ix As Integer
        'get the MM ticker
        myMMTicker = mtrxSecurity(mySecurityRow, 4)

        'get the row for the ticker
        For ix = 1 To UBound(mtrxTickers, 1)
            If mtrxTickers(ix, 1) = myMMTicker Then
                myMMTickerRow = ix
            End If
        Next ix

    End Sub

End Class
