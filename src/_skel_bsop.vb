' TEMPORARY skeleton: replaced by clsBSOP.vb (issue 11).
Public Class clsBSOP
End Class
