' Stand-in for the mshtml (HTML document object model) interop library: only the script element
' interface the program names.
Namespace mshtml
    ''' <summary>
    ''' A script element of an HTML document; text is the script source.
    ''' </summary>
    Public Interface IHTMLScriptElement
        Property text As String
    End Interface
End Namespace
