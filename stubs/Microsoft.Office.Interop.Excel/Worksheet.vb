' Stands in for Microsoft Excel (its interop assembly): a worksheet is one CSV file (UTF-8,
' RFC 4180, invariant culture) named after the sheet. Every write goes straight to the file, and
' the file is read again whenever it has changed on disk since it was last read or written.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' One sheet: its cells, held as rows of values (Double for numbers, String for other text,
    ''' Nothing for empty cells).
    ''' </summary>
    Public Class Worksheet
        Friend Const maxRows As Integer = 1048576
        Friend Const maxCols As Integer = 16384
        Private strFile As String
        Private lstRows As New List(Of Object())
        Private dtStamp As Date
        Private lngLength As Long

        ''' <summary>
        ''' Opens the CSV file, making an empty one if there is none.
        ''' </summary>
        Friend Sub New(ByVal file As String)
            strFile = file
            If IO.File.Exists(file) Then refresh() Else save()
        End Sub

        ''' <summary>
        ''' The sheet name is the file name; setting it renames the file.
        ''' </summary>
        Public Property Name As String
            Get
                Return Path.GetFileNameWithoutExtension(strFile)
            End Get
            Set(ByVal v As String)
                Dim strNew As String = Path.Combine(Path.GetDirectoryName(strFile), v & ".csv")
                If strNew = strFile Then Exit Property
                File.Move(strFile, strNew)
                strFile = strNew
            End Set
        End Property

        ''' <summary>
        ''' The cells given by an address such as "A1:D25" or "A65000", or by two corner cells.
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim parts() As String = (CStr(Cell1) & If(Cell2 Is Nothing, "", ":" & CStr(Cell2))).Split(":"c)
                Dim a() As Integer = cellOf(parts(0)), b() As Integer = cellOf(parts(parts.Length - 1))
                Return New Range(Me, Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Abs(b(0) - a(0)) + 1, Math.Abs(b(1) - a(1)) + 1)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, maxRows, maxCols)
            End Get
        End Property

        ''' <summary>
        ''' From A1 to the last row and column holding a value (A1 alone on an empty sheet).
        ''' </summary>
        Public ReadOnly Property UsedRange As Range
            Get
                refresh()
                Dim nr As Integer = 1, nc As Integer = 1
                For r As Integer = 1 To lstRows.Count
                    For c As Integer = 1 To lstRows(r - 1).Length
                        If lstRows(r - 1)(c - 1) IsNot Nothing Then nr = r : nc = Math.Max(nc, c)
                    Next
                Next
                Return New Range(Me, 1, 1, nr, nc)
            End Get
        End Property

        ''' <summary>
        ''' Turns "B5" or "$B$5" into {row, column}.
        ''' </summary>
        Private Shared Function cellOf(ByVal strCell As String) As Integer()
            Dim m As Match = Regex.Match(strCell.Replace("$", "").Trim.ToUpperInvariant, "^([A-Z]{1,3})([0-9]{1,7})$")
            If Not m.Success Then Throw New ArgumentException("'" & strCell & "' is not a cell address.")
            Dim c As Integer = 0
            For Each ch As Char In m.Groups(1).Value
                c = c * 26 + AscW(ch) - 64
            Next
            Return {CInt(m.Groups(2).Value), c}
        End Function

        Friend Function getCell(ByVal r As Integer, ByVal c As Integer) As Object
            If r > lstRows.Count OrElse c > lstRows(r - 1).Length Then Return Nothing
            Return lstRows(r - 1)(c - 1)
        End Function

        ''' <summary>
        ''' Stores a value as Excel would after typing its text: numbers become Double, empty
        ''' text becomes an empty cell.
        ''' </summary>
        Friend Sub setCell(ByVal r As Integer, ByVal c As Integer, ByVal v As Object)
            v = parse(Convert.ToString(v, CultureInfo.InvariantCulture))
            If v Is Nothing AndAlso getCell(r, c) Is Nothing Then Exit Sub
            While lstRows.Count < r
                lstRows.Add(New Object() {})
            End While
            Dim a() As Object = lstRows(r - 1)
            If a.Length < c Then ReDim Preserve a(c - 1) : lstRows(r - 1) = a
            a(c - 1) = v
        End Sub

        ''' <summary>
        ''' Reads the file again if it changed on disk since the last read or write.
        ''' </summary>
        Friend Sub refresh()
            Dim fi As New FileInfo(strFile)
            If Not fi.Exists OrElse (fi.LastWriteTimeUtc = dtStamp AndAlso fi.Length = lngLength) Then Exit Sub
            lstRows = parseCsv(File.ReadAllText(strFile, Encoding.UTF8))
            dtStamp = fi.LastWriteTimeUtc
            lngLength = fi.Length
        End Sub

        ''' <summary>
        ''' Writes all cells to the file through a temporary file, so readers never see half a
        ''' sheet.
        ''' </summary>
        Friend Sub save()
            Dim sb As New StringBuilder
            For Each a() As Object In lstRows
                For c As Integer = 0 To a.Length - 1
                    Dim s As String = Convert.ToString(a(c), CultureInfo.InvariantCulture)
                    If s.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then s = """" & s.Replace("""", """""") & """"
                    sb.Append(If(c = 0, "", ",")).Append(s)
                Next
                sb.Append(vbCrLf)
            Next
            File.WriteAllText(strFile & "~", sb.ToString, New UTF8Encoding(False))
            If File.Exists(strFile) Then File.Delete(strFile)
            File.Move(strFile & "~", strFile)
            Dim fi As New FileInfo(strFile)
            dtStamp = fi.LastWriteTimeUtc
            lngLength = fi.Length
        End Sub

        Private Shared Function parse(ByVal s As String) As Object
            Dim d As Double
            If s = "" Then Return Nothing
            If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
            Return s
        End Function

        ''' <summary>
        ''' Splits CSV text into rows of values; quoted fields may hold commas, quotes and line
        ''' breaks.
        ''' </summary>
        Private Shared Function parseCsv(ByVal text As String) As List(Of Object())
            Dim lstResult As New List(Of Object())
            Dim lstFields As New List(Of Object)
            Dim sb As New StringBuilder
            Dim bQuoted As Boolean = False
            Dim i As Integer = 0
            While i < text.Length
                Dim ch As Char = text(i)
                If bQuoted Then
                    If ch <> """"c Then
                        sb.Append(ch)
                    ElseIf i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                        sb.Append(ch)
                        i += 1
                    Else
                        bQuoted = False
                    End If
                ElseIf ch = """"c Then
                    bQuoted = True
                ElseIf ch = ","c Then
                    lstFields.Add(parse(sb.ToString))
                    sb.Clear()
                ElseIf ch = ControlChars.Cr OrElse ch = ControlChars.Lf Then
                    If ch = ControlChars.Cr AndAlso i + 1 < text.Length AndAlso text(i + 1) = ControlChars.Lf Then i += 1
                    lstFields.Add(parse(sb.ToString))
                    sb.Clear()
                    lstResult.Add(lstFields.ToArray)
                    lstFields.Clear()
                Else
                    sb.Append(ch)
                End If
                i += 1
            End While
            If sb.Length > 0 OrElse lstFields.Count > 0 Then
                lstFields.Add(parse(sb.ToString))
                lstResult.Add(lstFields.ToArray)
            End If
            Return lstResult
        End Function
    End Class
End Namespace
