' TEMPORARY skeleton: replaced by clsDraw.vb, drawScale.vb, newLineGraph.vb, newBarGraph.vb (issue 12).
Public Class drawScale
End Class
Public Class clsDraw
End Class
Public Class newLineGraph
End Class
Public Class newBarGraph
End Class
