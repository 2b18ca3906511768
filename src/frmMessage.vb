''' <summary>
''' A plain window that shows a multi-line text in Label1: the About text, the last server message,
''' or connection progress. Callers fill Label1 and show, move or hide the window themselves.
''' </summary>
Public Class frmMessage

End Class
