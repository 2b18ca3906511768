' TEMPORARY skeleton: replaced by frmMessage, frmMsgBox, frmMsgBoxNew, frmUSHistory, clsSettings (issue 5).
Public Class frmMessage
Inherits Form
End Class
Public Class frmMsgBox
Inherits Form
End Class
Public Class frmMsgBoxNew
Inherits Form
End Class
Public Class frmUSHistory
Inherits Form
End Class
Public Class clsSettings
End Class
