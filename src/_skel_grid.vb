' TEMPORARY skeleton: replaced by stubs/AxMSFlexGridLib, stubs/Compatibility and stubs/mshtml (issue 3).
Namespace Global.AxMSFlexGridLib
Public Class AxMSFlexGrid
Inherits Control
Public Event DblClick As EventHandler
Public Event RowColChange As EventHandler
Public Event ClickEvent As EventHandler
Public Event MouseUpEvent As EventHandler
Public Event MouseDownEvent As EventHandler
Public Event KeyPressEvent As EventHandler
Public Event KeyDownEvent As EventHandler
End Class
Public Class DMSFlexGridEvents_MouseUpEvent
Inherits EventArgs
End Class
Public Class DMSFlexGridEvents_MouseDownEvent
Inherits EventArgs
End Class
Public Class DMSFlexGridEvents_KeyPressEvent
Inherits EventArgs
End Class
Public Class DMSFlexGridEvents_KeyDownEvent
Inherits EventArgs
End Class
End Namespace
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
End Namespace
Namespace Global.mshtml
End Namespace
