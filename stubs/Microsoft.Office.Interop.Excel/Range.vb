' Stands in for Microsoft Excel (its interop assembly): a range is a rectangle of cells of one
' worksheet; reading Value reads the sheet's CSV file (again, if it changed), writing Value writes
' it through to the file.
Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' A block of nRows by nCols cells whose top-left cell is (row, column) of a sheet.
    ''' </summary>
    Public Class Range
        Private ReadOnly objSheet As Worksheet
        Private ReadOnly iRow, iCol, nRows, nCols As Integer
        'What Count counts: 0 cells, 1 rows, 2 columns
        Private ReadOnly iKind As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal col As Integer, ByVal rows As Integer, ByVal cols As Integer, Optional ByVal kind As Integer = 0)
            objSheet = sheet
            iRow = row
            iCol = col
            nRows = rows
            nCols = cols
            iKind = kind
        End Sub

        ''' <summary>
        ''' The one cell at (RowIndex, ColumnIndex) counted from this range's top-left cell, or the
        ''' RowIndex-th cell counted along the rows. Returns Object, as Excel does.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                If ColumnIndex Is Nothing Then
                    Dim i As Integer = CInt(RowIndex) - 1
                    Return New Range(objSheet, iRow + i \ nCols, iCol + i Mod nCols, 1, 1)
                End If
                Return New Range(objSheet, iRow + CInt(RowIndex) - 1, iCol + CInt(ColumnIndex) - 1, 1, 1)
            End Get
        End Property

        ''' <summary>
        ''' One cell's value, or for several cells an Object(1 To rows, 1 To columns). Setting a
        ''' 2-D array fills the range from its top-left (any lower bounds); setting anything else
        ''' puts that value in every cell. The sheet's file is rewritten at once.
        ''' </summary>
        Public Property Value As Object
            Get
                objSheet.refresh()
                If nRows = 1 AndAlso nCols = 1 Then Return objSheet.getCell(iRow, iCol)
                Dim a As Array = Array.CreateInstance(GetType(Object), {nRows, nCols}, {1, 1})
                For r As Integer = 1 To nRows
                    For c As Integer = 1 To nCols
                        a.SetValue(objSheet.getCell(iRow + r - 1, iCol + c - 1), r, c)
                    Next
                Next
                Return a
            End Get
            Set(ByVal v As Object)
                objSheet.refresh()
                Dim a As Array = TryCast(v, Array)
                For r As Integer = 0 To nRows - 1
                    For c As Integer = 0 To nCols - 1
                        If a Is Nothing Then
                            objSheet.setCell(iRow + r, iCol + c, v)
                        ElseIf r < a.GetLength(0) AndAlso c < a.GetLength(1) Then
                            objSheet.setCell(iRow + r, iCol + c, a.GetValue(r + a.GetLowerBound(0), c + a.GetLowerBound(1)))
                        End If
                    Next
                Next
                objSheet.save()
            End Set
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return iRow
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return iCol
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(iKind = 1, nRows, If(iKind = 2, nCols, nRows * nCols))
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(objSheet, iRow, iCol, nRows, nCols, 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(objSheet, iRow, iCol, nRows, nCols, 2)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(objSheet, iRow, iCol, nRows, nCols)
            End Get
        End Property

        Public ReadOnly Property Resize(ByVal RowSize As Integer, ByVal ColumnSize As Integer) As Range
            Get
                Return New Range(objSheet, iRow, iCol, RowSize, ColumnSize)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(objSheet, 1, iCol, Worksheet.maxRows, nCols)
            End Get
        End Property

        ''' <summary>
        ''' The cell Ctrl+arrow reaches from the top-left cell: the end of the block of filled
        ''' cells it stands in, else the next filled cell, else the edge of the sheet.
        ''' </summary>
        Public ReadOnly Property [End](ByVal Direction As XlDirection) As Range
            Get
                objSheet.refresh()
                Dim dr As Integer = If(Direction = XlDirection.xlUp, -1, If(Direction = XlDirection.xlDown, 1, 0))
                Dim dc As Integer = If(Direction = XlDirection.xlToLeft, -1, If(Direction = XlDirection.xlToRight, 1, 0))
                Dim r As Integer = iRow, c As Integer = iCol
                Dim bBlock As Boolean = filled(r, c) AndAlso filled(r + dr, c + dc)
                Do While r + dr >= 1 AndAlso c + dc >= 1 AndAlso r + dr <= Worksheet.maxRows AndAlso c + dc <= Worksheet.maxCols
                    If bBlock AndAlso Not filled(r + dr, c + dc) Then Exit Do
                    r += dr
                    c += dc
                    If Not bBlock AndAlso filled(r, c) Then Exit Do
                Loop
                Return New Range(objSheet, r, c, 1, 1)
            End Get
        End Property

        Private Function filled(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return r >= 1 AndAlso c >= 1 AndAlso objSheet.getCell(r, c) IsNot Nothing
        End Function

        ''' <summary>
        ''' Column widths are not kept in a CSV file, so there is nothing to fit.
        ''' </summary>
        Public Sub AutoFit()
        End Sub
    End Class

    Public Enum XlDirection
        xlUp = -4162
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
    End Enum
End Namespace
