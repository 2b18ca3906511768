imports Microsoft.office.interop
''' <summary>
''' Excel worksheet helpers that find the last used row or column and convert between column numbers
''' and letters, with A counted as 1. exlColLetter and getExlLastCol handle one or two letters.
''' exlColumnLetter also covers three letters up to column 16384 and returns an empty string outside
''' 1 to 16384.
''' </summary>
Module garreriaExcelCommon

    Public Function getExlLastRow(ByVal exlSheet As Excel.Worksheet, ByVal strCol As String) As Integer
        If strCol = "" Then
            getExlLastRow = exlSheet.UsedRange.Row + exlSheet.UsedRange.Rows.Count - 1
        Else
            ' Starts at row 65000 of the given column and moves up to the last non-empty cell, as
            ' Ctrl+Up does, so data below row 65000 is not seen.
            getExlLastRow = exlSheet.Range(strCol & "65000").End(Excel.XlDirection.xlUp).Row
        End If
    End Function
    Public Function getExlLastCol(ByVal exlSheet As Excel.Worksheet) As String

        Dim intCol As Integer

        intCol = exlSheet.UsedRange.Column + exlSheet.UsedRange.Columns.Count - 1
        If intCol > 26 Then
            getExlLastCol = Chr(Int((intCol - 1) / 26) + 64) & Chr(((intCol - 1) Mod 26) + 65)
        Else
            getExlLastCol = Chr(intCol + 64)
        End If

    End Function
    Public Function exlColNumber(ByVal strCol As String) As Integer
        strCol = UCase(strCol)
        If Len(strCol) = 0 Then
            ' An empty name maps to column 1; names of three or more letters fall through and
            ' return 0.
            exlColNumber = 1
        ElseIf Len(strCol) = 1 Then
            exlColNumber = Asc(strCol) - 64     '1=A,2=B...
        ElseIf Len(strCol) = 2 Then
            Dim x, y As Integer
            x = Asc(strCol.Substring(0, 1))
            y = Asc(strCol.Substring(1, 1))
            ' For example, AB gives (65-64)*26 + (66-64) = 28.
            x = (x - 64) * 26 : y = y - 64
            exlColNumber = x + y
        End If

    End Function
    Public Function exlColLetter(ByVal colNum As Integer) As String
        If colNum > 26 Then
            ' Int of a real division gives the first letter: 28 gives Chr(1+64)=A and Chr(1+65)=B,
            ' so AB; 52 gives AZ.
            exlColLetter = Chr(Int((colNum - 1) / 26) + 64) & Chr(((colNum - 1) Mod 26) + 65)
        Else
            exlColLetter = Chr(colNum + 64)
        End If

    End Function
    'Use Column Number to get Column Letter.
    Public Function exlColumnLetter(ByVal ColumnNumber As Int32) As String

        If ColumnNumber <= 0 Then
            Return ""
        End If

        '.COLUMNS : 16384........Max Column Number
        If ColumnNumber > 16384 Then
            Return ""
        End If

        ' Subtracting 26 and 676 skips the one- and two-letter names; for example, 703 gives AAA
        ' and 16384 gives XFD.
        If ColumnNumber > 702 Then
            'ColumnNumber = 703 ... 16384
            Return Chr(Int((ColumnNumber - 1 - 26 - 676) / 676) Mod 676 + 65) & _
                    Chr(Int((ColumnNumber - 1 - 26) / 26) Mod 26 + 65) & _
                    Chr(((ColumnNumber - 1) Mod 26) + 65)
        ElseIf ColumnNumber > 26 Then
            'ColumnNumber = 27 ... 702
            Return Chr(Int((ColumnNumber - 1) / 26) + 64) & Chr(((ColumnNumber - 1) Mod 26) + 65)
        Else
            'ColumnNumber = 1 ... 26
            Return Chr(ColumnNumber + 64)
        End If

    End Function
End Module
