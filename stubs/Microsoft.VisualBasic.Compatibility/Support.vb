' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6): only the
' screen-measure function the program calls.
Namespace Microsoft.VisualBasic.Compatibility.VB6
    ''' <summary>
    ''' Screen measures of the VB6 support module.
    ''' </summary>
    Public Module Support
        ''' <summary>
        ''' Twips in one horizontal screen pixel: 1440 twips an inch at 96 pixels an inch.
        ''' </summary>
        Public Function TwipsPerPixelX() As Single
            Return 15
        End Function
    End Module
End Namespace
