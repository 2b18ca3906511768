' Stands in for Microsoft Excel (its interop assembly): an Application owns a list of workbooks,
' and a workbook is a folder holding one CSV file a sheet. There is no window; Visible and
' UserControl are kept only so callers can set them.
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' One Excel session: its open workbooks.
    ''' </summary>
    Public Class Application
        Public Property Visible As Boolean
        Public Property UserControl As Boolean
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>
        ''' Ends the session: its workbooks are closed.
        ''' </summary>
        Public Sub Quit()
            Workbooks.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' The creatable class of Application (New ApplicationClass starts a session).
    ''' </summary>
    Public Class ApplicationClass
        Inherits Application
    End Class

    ''' <summary>
    ''' The workbooks open in one session, indexed from 1.
    ''' </summary>
    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly lstBooks As New List(Of Workbook)

        Public ReadOnly Property Count As Integer
            Get
                Return lstBooks.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
            Get
                Return lstBooks(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' Makes a new folder BookN under the root folder (environment variable EXCEL_BOOKS_DIR,
        ''' else ExcelBooks in the user's home/documents folder) with one empty sheet, Sheet1.
        ''' </summary>
        Public Function Add() As Workbook
            Dim strRoot As String = Environment.GetEnvironmentVariable("EXCEL_BOOKS_DIR")
            If String.IsNullOrEmpty(strRoot) Then strRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "ExcelBooks")
            Dim n As Integer = 0
            Do
                n += 1
            Loop While Directory.Exists(Path.Combine(strRoot, "Book" & n))
            Dim strFolder As String = Directory.CreateDirectory(Path.Combine(strRoot, "Book" & n)).FullName
            File.WriteAllText(Path.Combine(strFolder, "Sheet1.csv"), "")
            Return Open(strFolder)
        End Function

        ''' <summary>
        ''' Opens the workbook folder Filename, or the folder holding the file Filename (a file
        ''' dialog can only pick files). A workbook has at least one sheet.
        ''' </summary>
        Public Function Open(ByVal Filename As String) As Workbook
            Dim strFolder As String = If(File.Exists(Filename), Path.GetDirectoryName(Path.GetFullPath(Filename)), Filename)
            If Not Directory.Exists(strFolder) Then Throw New FileNotFoundException("'" & Filename & "' could not be found.")
            Dim wb As New Workbook(Path.GetFullPath(strFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar))
            If wb.Worksheets.Count = 0 Then Throw New IOException("'" & Filename & "' is not a workbook: its folder holds no sheets (CSV files).")
            lstBooks.Add(wb)
            Return wb
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstBooks.GetEnumerator
        End Function

        Friend Sub Clear()
            lstBooks.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' A workbook folder; its name is the folder name.
    ''' </summary>
    Public Class Workbook
        Private ReadOnly strFolder As String

        Friend Sub New(ByVal folder As String)
            strFolder = folder
            Worksheets = New Sheets(folder)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(strFolder)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
    End Class

    ''' <summary>
    ''' The sheets of a workbook, indexed from 1: the CSV files found in the folder when it was
    ''' opened, in name order, then the sheets added since.
    ''' </summary>
    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly strFolder As String
        Private ReadOnly lstSheets As New List(Of Worksheet)

        Friend Sub New(ByVal folder As String)
            strFolder = folder
            Dim files() As String = Directory.GetFiles(folder, "*.csv")
            Array.Sort(files, StringComparer.OrdinalIgnoreCase)
            For Each f As String In files
                If Path.GetExtension(f).ToLowerInvariant = ".csv" Then lstSheets.Add(New Worksheet(f))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return lstSheets.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns Object, as Excel does, so callers may read members late-bound.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Return lstSheets(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' Adds an empty sheet SheetN (a new empty file SheetN.csv).
        ''' </summary>
        Public Function Add() As Object
            Dim n As Integer = 0
            Do
                n += 1
            Loop While File.Exists(Path.Combine(strFolder, "Sheet" & n & ".csv"))
            Dim ws As New Worksheet(Path.Combine(strFolder, "Sheet" & n & ".csv"))
            lstSheets.Add(ws)
            Return ws
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstSheets.GetEnumerator
        End Function
    End Class
End Namespace
