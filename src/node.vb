''' <summary>
''' Holds a string payload, five references to other node instances and two Boolean flags. None of
''' the members links, checks or updates any other, so the calling code alone decides any tree shape
''' and what each link and flag means.
''' </summary>
Public Class node
    Dim pData As String
    Dim pBL As node
    Dim pBE As node
    Dim pAbove As node
    Dim pTL As node
    Dim pTE As node
    Dim pBT As Boolean
    Dim pTT As Boolean

    ''' <summary>
    ''' Every property here is a bare get and set over its backing field, with no validation. The
    ''' link properties start as Nothing and the two flags start as False until something assigns
    ''' them.
    ''' </summary>
    Property Data() As String
        Get
            Return pData
        End Get
        Set(ByVal Value As String)
            pData = Value
        End Set
    End Property

    Property BL() As node
        Get
            Return pBL
        End Get
        Set(ByVal Value As node)
            pBL = Value
        End Set
    End Property

    Property BE() As node
        Get
            Return pBE
        End Get
        Set(ByVal Value As node)
            pBE = Value
        End Set
    End Property

    Property Above() As node
        Get
            Return pAbove
        End Get
        Set(ByVal Value As node)
            pAbove = Value
        End Set
    End Property

    Property BT() As Boolean
        Get
            Return pBT
        End Get
        Set(ByVal Value As Boolean)
            pBT = Value
        End Set

    End Property

    Property TL() As node
        Get
            Return pTL
        End Get
        Set(ByVal Value As node)
            pTL = Value
        End Set
    End Property

    Property TE() As node
        Get
            Return pTE
        End Get
        Set(ByVal Value As node)
            pTE = Value
        End Set
    End Property

    Property TT() As Boolean
        Get
            Return pTT
        End Get
        Set(ByVal Value As Boolean)
            pTT = Value
        End Set
    End Property

End Class
