' TEMPORARY skeleton: replaced by stubs/Microsoft.Office.Interop.Excel (issue 13).
Namespace Global.Microsoft.Office.Interop.Excel
Public Class Worksheet
End Class
Public Class Workbook
End Class
Public Class Application
End Class
Public Class ApplicationClass
Inherits Application
End Class
Public Class Range
End Class
End Namespace
