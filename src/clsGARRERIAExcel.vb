Imports System.Text
Imports System.Runtime.InteropServices
Imports garreriaAgency.garreriaExcelCommon
Imports garreriaAgency.garreriaCommon
Imports System.IO

''' <summary>
''' Connects the client to Excel workbooks and moves data between sheets and delimited message
''' strings. Workbooks are found either by opening a file in a new Excel instance or by scanning the
''' COM Running Object Table. Each workbook is stored in the one-based array wBooks, and its name is
''' listed in a combobox in the same order, so setBook can turn a combobox selection back into a
''' workbook. The read methods build text with a fixed layout: the row count and column count, each
''' followed by ChrW(28), then every cell prefixed by ChrW(31); the font string uses ChrW(31) and
''' "|" the same way. Read failures are reported through sendErrorReport, which limits how many
''' reports go out per 24 hours.
''' </summary>
Public Class clsGARRERIAExcel
    ''' <summary>
    ''' One-based store filled by openExcelFromFile and getExcelObject; slot 0 is never filled, so
    ''' combobox index i always corresponds to wBooks(i + 1).
    ''' </summary>
    Private wBooks() As Microsoft.Office.Interop.Excel.Workbook
    'Count of workbooks opened
    Private nBooks As Integer
    'Time of the last error report sent
    Private dtLastSent As Date = Now
    ''' <summary>
    ''' Reports sent in the current 24-hour window; the value 25 means the final notice has gone out
    ''' and sending is stopped.
    ''' </summary>
    Private nSent As Integer = 0
    'Opens a workbook from a file
    'Returns True if successful, False if not
    Public Function openExcelFromFile(ByVal filePath As String, ByRef exlCombo As ComboBox) As Boolean
        Dim exApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim wb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Try
            ' Each call starts a separate Excel instance rather than reusing a running one.
            exApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            'Open a visible instance of Excel
            exApp.Visible = True
            wb = exApp.Workbooks.Open(filePath)
            nBooks = nBooks + 1

            'The Excel documents are held in a global array of documents in this class.
            'They are also loaded into a combobox in an Excel form so that the user
            'can specify which Excel document to read from.
            ReDim Preserve wBooks(nBooks)
            exApp.Visible = True
            wBooks(nBooks) = wb
            exlCombo.Items.Add(wBooks(nBooks).Name)
            ' Always selects the first entry, not the workbook just opened, so setBook returns
            ' wBooks(1) until the user picks another item.
            exlCombo.SelectedIndex = 0
            openExcelFromFile = True
        Catch ex As Exception
            ' Any failure is shown to the user and reported as False instead of being passed to
            ' the caller.
            MsgBox(ex.Message)
            If exApp IsNot Nothing AndAlso wb Is Nothing Then
                exApp.Quit()
                If Marshal.IsComObject(exApp) Then Marshal.ReleaseComObject(exApp)
            End If
            openExcelFromFile = False
        End Try
    End Function

    Public Function excelResponding() As Boolean
        Dim i, n As Integer
        Dim myProcs() As Process

        ' Checks every running Excel process, not just the one holding a workbook from wBooks.
        myProcs = Process.GetProcessesByName("excel")
        ' UBound of an empty process array is -1, which means no Excel is running.
        n = UBound(myProcs)
        If n = -1 Then
            excelResponding = False
        Else
            For i = 0 To n
                ' A single hung Excel process makes the whole check fail, even if other Excel
                ' processes are responding.
                If Not myProcs(i).Responding Then
                    excelResponding = False
                    Exit Function
                End If
            Next i
            excelResponding = True
        End If
    End Function

    'Returns COM-visible (non-add-in) Excel objects in the Running Object Table in a combobox
    'from which one can be selected in code.
    Public Function getExcelObject(ByRef exlCombo As ComboBox) As Boolean
        Dim fetched As Integer
        Dim Mons() As System.Runtime.InteropServices.ComTypes.IMoniker
        Dim ctptr As System.Runtime.InteropServices.ComTypes.IEnumMoniker
        Dim rtptr As System.Runtime.InteropServices.ComTypes.IRunningObjectTable

        rtptr = Nothing
        ctptr = Nothing
        'Enumerate the running object table
        Try
            Win32API.GetRunningObjectTable(0, rtptr)
        Catch ex As DllNotFoundException
            ' Without ole32 (not Windows) there is no running object table, so no running Excel
            ' is found and the caller offers to open a file.
            Return False
        End Try
        ' The enumerator hands back one moniker per registered COM object; Reset starts the walk
        ' from the first entry.
        rtptr.EnumRunning(ctptr)
        ctptr.Reset()

        ReDim Mons(1)
        ' Resetting the count and clearing the combobox together rebuilds wBooks from index 1,
        ' which keeps the combobox and array aligned.
        nBooks = 0
        'Clear the combobox that holds names of the COM-visible Excel objects
        exlCombo.Items.Clear()

        ' Next returns 0 while it still fetches a moniker, and only Mons(0) is filled because one
        ' item is requested per call.
        While (ctptr.Next(1, Mons, fetched) = 0)
            'Add to the combobox any COM-visible Excel object
            'Reference:  http://support.microsoft.com/kb/238412 
            Dim ctx As System.Runtime.InteropServices.ComTypes.IBindCtx

            Win32API.CreateBindCtx(0, ctx)

            Dim o_displayName As String
            Dim result As Object

            ' The display name is the text shown in the combobox and is also used to filter out
            ' entries.
            Mons(0).GetDisplayName(ctx, Nothing, o_displayName)

            result = Nothing
            ' The object comes straight from the table, so it is the live workbook and not a copy.
            rtptr.GetObject(Mons(0), result)

            Try
                'Add a workbook of Microsoft Excel to exlCombo
                Dim m As String = result.parent.name.ToString
                ' Keeps the object only if its parent's name contains "Microsoft Excel". It
                ' rejects display names that contain "XLA" in any letter case, which excludes
                ' add-ins, and names that contain "!{".
                If InStr(result.parent.name, "Microsoft Excel") > 0 AndAlso (InStr(o_displayName.ToUpper, "XLA") = 0 And InStr(o_displayName, "!{") = 0) Then
                    nBooks = nBooks + 1
                    ReDim Preserve wBooks(nBooks)
                    wBooks(nBooks) = result
                    exlCombo.Items.Add(o_displayName)
                End If
            Catch ex As Exception
            End Try
        End While

        ' When nothing matches, the combobox is left empty and no selection is made.
        If nBooks = 0 Then Return False
        exlCombo.SelectedIndex = 0
        Return True
    End Function

    'Given a selected list item from the combobox, pick the appropriate
    'Excel object from the global array
    Public Function setBook(ByVal cmbBooks As ComboBox) As Microsoft.Office.Interop.Excel.Workbook
        Dim iItem As Integer

        ' With an empty combobox there is nothing to map, so Nothing is returned rather than
        ' indexing wBooks.
        If cmbBooks.Items.Count = 0 Then
            Return Nothing
        End If

        iItem = cmbBooks.SelectedIndex
        ' When nothing is selected (SelectedIndex -1), the first workbook is used.
        If iItem < 0 Then iItem = 0
        Return wBooks(iItem + 1)
    End Function

    'makes a column letter from a column number
    Public Function columnLetter(ByVal columnNumber As Integer) As String
        ' Only columns 1 to 255 are handled. Outside that range the result is an empty string, and
        ' any address built from it will make Range fail.
        If columnNumber >= 256 Or columnNumber < 1 Then
            Return ""
        End If
        If columnNumber > 26 Then
            ' Two-letter case: 28 gives (27 \ 26) + 64 = 65 "A" and (27 Mod 26) + 65 = 66 "B", so
            ' "AB". The number 52 gives "AZ" and 255 gives "IU".
            Return Chr((columnNumber - 1) \ 26 + 64) & Chr((columnNumber - 1) Mod 26 + 65)
        Else
            Return Chr(columnNumber + 64)
        End If
    End Function

    Public Function getFontStringFromExcel(ByVal objExcelSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                           ByVal strExcelRange As String, ByRef strText As String) As Boolean
        'Retrieves a table of strings with information on interior and font from Excel
        Dim objRange As Microsoft.Office.Interop.Excel.Range
        Dim r, co, col, row As Integer
        Dim ct As StringBuilder

        ' A missing sheet returns False and leaves strText exactly as the caller passed it.
        If objExcelSheet Is Nothing Then Exit Function
        strText = ""
        Try
            objRange = objExcelSheet.Range(strExcelRange)
            row = objRange.Rows.Count
            col = objRange.Columns.Count
            ct = New StringBuilder()
            For r = 1 To row
                For co = 1 To col
                    ' Each cell starts with ChrW(31) and has five "|"-terminated fields: color
                    ' index, size, bold, italic, font name. Because of the leading separator,
                    ' splitting the string gives an empty first element, and setFontFromString
                    ' skips that element.
                    ct.Append(ChrW(31))
                    ' Cells are read one at a time through COM, so the cost grows with the number
                    ' of cells in the range.
                    ct.Append(myToString(objRange.Cells(r, co).interior.colorindex))
                    ct.Append("|")
                    ct.Append(myToString(objRange.Cells(r, co).font.size))
                    ct.Append("|")
                    ct.Append(myToString(objRange.Cells(r, co).font.bold))
                    ct.Append("|")
                    ct.Append(myToString(objRange.Cells(r, co).font.italic))
                    ct.Append("|")
                    ct.Append(myToString(objRange.Cells(r, co).font.name))
                    ct.Append("|")
                Next co
            Next r
            strText = ct.ToString
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    'Changes a sheet name in an Excel workbook into a name allowed by Excel
    Public Function convertSheetName(ByVal sheetName As String) As String
        ' Replaces eight characters with "_" and keeps only the first 30 characters. For example,
        ' "Q1:Rates/USD" becomes "Q1_Rates_USD".
        sheetName = sheetName.Replace(":", "_")
        sheetName = sheetName.Replace("\", "_")
        sheetName = sheetName.Replace("/", "_")
        sheetName = sheetName.Replace("?", "_")
        sheetName = sheetName.Replace("*", "_")
        sheetName = sheetName.Replace("[", "_")
        sheetName = sheetName.Replace("]", "_")
        sheetName = sheetName.Replace("&", "_")
        If sheetName.Length > 30 Then
            sheetName = sheetName.Substring(0, 30)
        End If
        Return sheetName
    End Function

    'Puts the contents of a grid with a TextMatrix into an Excel worksheet wSheet in the active workbook in application wapp
    Public Sub exportDataGridViewToExcel(ByVal wapp As Microsoft.Office.Interop.Excel.Application, _
                                         ByVal wSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                         ByVal grd As Object)
        Dim c, r As Integer
        Dim mtrx(,) As Object
        Dim excelRng As String
        Try
            ' The grid is late-bound; it only needs Rows, Cols and TextMatrix. Row 0 holds the
            ' headers, so the matrix has exactly the grid's size.
            ReDim mtrx(grd.Rows - 1, grd.Cols - 1)
            For c = 0 To grd.Cols - 1
                mtrx(0, c) = grd.TextMatrix(0, c)
            Next
            ' The top-left header is replaced by the export date.
            mtrx(0, 0) = "As of " & Now.ToShortDateString
            For r = 1 To grd.Rows - 1
                For c = 0 To grd.Cols - 1
                    mtrx(r, c) = grd.TextMatrix(r, c)
                Next
            Next
            ' The target range starts at A1 and has the same shape as the matrix, so a single
            ' Value assignment writes every cell.
            excelRng = "A1:" & exlColLetter(grd.Cols) & grd.Rows.ToString

            wSheet.Range(excelRng).Value = mtrx
            wapp.Visible = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' This runs outside the Try, so it still happens after a failed write.
        wSheet.UsedRange.EntireColumn.AutoFit()
        wapp.UserControl = True
    End Sub

    Public Function excelRange(ByVal startRow As Integer, ByVal startCol As String, _
                               ByVal lastRow As Integer, ByVal lastCol As String) As String
        ' Builds an A1-style address from its parts; for example, excelRange(2, "B", 10, "D")
        ' gives "B2:D10".
        Return startCol & startRow.ToString & ":" & lastCol & lastRow.ToString
    End Function

    'Puts the contents of a data grid view into an Excel worksheet wSheet in the active workbook in application wapp
    Public Sub exportDataGridViewToExcel(ByVal wapp As Microsoft.Office.Interop.Excel.Application, _
                                         ByVal wSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                         ByVal grd As DataGridView)
        Dim dgvCell As DataGridViewCell
        Dim c, r As Integer
        Dim mtrx(,) As Object
        Dim dgvRow As DataGridViewRow
        Dim excelRng As String
        Try
            ' One extra row holds the column headers, so data row r goes into matrix row r + 1.
            ReDim mtrx(grd.Rows.Count, grd.Columns.Count - 1)
            For c = 0 To grd.Columns.Count - 1
                mtrx(0, c) = grd.Columns(c).HeaderText
            Next
            mtrx(0, 0) = "As of " & Now.ToShortDateString
            For r = 0 To grd.Rows.Count - 1
                dgvRow = grd.Rows(r)
                For c = 0 To dgvRow.Cells.Count - 1
                    dgvCell = dgvRow.Cells(c)
                    ' Cells with no value stay Nothing in the matrix and are written to Excel as
                    ' blank cells.
                    If Not dgvCell.Value Is Nothing Then
                        mtrx(r + 1, c) = dgvCell.Value.ToString
                    End If
                Next
            Next
            ' The row count is the number of data rows plus one for the header row, which matches
            ' the matrix height.
            excelRng = "A1:" & exlColLetter(grd.Columns.Count) & (grd.Rows.Count + 1).ToString

            wSheet.Range(excelRng).Value = mtrx
            wapp.Visible = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        wSheet.UsedRange.EntireColumn.AutoFit()
        wapp.UserControl = True
    End Sub

    'Puts the contents of formatting information strFont into Excel range strExcelRange
    Public Sub setFontFromString(ByVal objExcelSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                 ByVal strExcelRange As String, ByVal strFont As String)
        'Retrieves a table of strings with information on interior and font from Excel and puts it on the Excel range given by strExcelRange
        Dim objRange As Microsoft.Office.Interop.Excel.Range
        Dim row, co, r, c, cLastByte, curByte As Integer
        Dim strParts() As String, strFonts() As String

        If objExcelSheet Is Nothing Then Exit Sub
        Try
            objRange = objExcelSheet.Range(strExcelRange)
            row = objRange.Rows.Count
            co = objRange.Columns.Count
            ' The input must use the layout from getFontStringFromExcel. A 2 by 2 range gives five
            ' elements, the first one empty, so cLastByte is 4.
            strFonts = Split(strFont, ChrW(31))
            cLastByte = UBound(strFonts)
            curByte = 0
            For r = 1 To row
                For c = 1 To co
                    ' Cells are filled in row-major order from element 1. If the string has fewer
                    ' entries than the range has cells, the method stops and leaves the remaining
                    ' cells unchanged.
                    curByte = curByte + 1
                    If curByte > cLastByte Then Exit Sub
                    strParts = Split(strFonts(curByte), "|")
                    'actual formatting stuff
                    objRange.Cells(r, c).interior.colorindex = myToInteger(strParts(0))
                    objRange.Cells(r, c).font.size = myToDouble(strParts(1))
                    ' Any value other than "false", in any letter case, sets bold, including an
                    ' empty field.
                    If myToString(strParts(2).ToLower) = "false" Then
                        objRange.Cells(r, c).font.bold = False
                    Else
                        objRange.Cells(r, c).font.bold = True
                    End If
                    If myToString(strParts(3).ToLower) = "false" Then
                        objRange.Cells(r, c).font.italic = False
                    Else
                        objRange.Cells(r, c).font.italic = True
                    End If
                    objRange.Cells(r, c).font.name = myToString(strParts(4))
                Next c
            Next r
            ' Any exception, such as a cell entry with fewer than five fields, is ignored; cells
            ' written before it keep their new format.
            objRange.EntireColumn.AutoFit()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same message layout as getMessageStringMatrixFromExcel from a matrix that is
    ''' already in memory, and returns an empty string on any failure.
    ''' </summary>
    Public Function mtrxToString(ByVal mtrx(,) As Object) As String
        'Converts a matrix to a string 
        Dim r, c, nr, nc As Integer
        Dim ct As New StringBuilder()

        Try
            'get the number of rows and columns
            nr = UBound(mtrx, 1)
            nc = UBound(mtrx, 2)

            ct.Append(nr)
            ct.Append(ChrW(28))
            ct.Append(nc)
            ct.Append(ChrW(28))
            'go through the rows
            For r = 1 To nr
                'step through the columns
                For c = 1 To nc
                    ct.Append(ChrW(31))
                    ct.Append(myToString(mtrx(r, c)))
                Next c
            Next r

            Return ct.ToString()
            'if error return null string
        Catch
            Return ""
        End Try
    End Function

    Public Sub resetErrorReport()
        'Reset the counter of messages sent
        nSent = 0
    End Sub
    'Send an error report if the system appears to be in a continuous loop in this module
    Private Sub sendErrorReport(ByVal strHeader As String, ByVal msgText As String, Optional ByVal msgMail As String = "")
        ' The alternate message text defaults to the main text.
        If msgMail = "" Then
            msgMail = msgText
        End If
        ' The 24 hours are measured from the last send, because each report updates dtLastSent.
        If Now.Subtract(dtLastSent).TotalHours < 24 Then
            ' Starting from 0, the ElseIf branch sends 24 reports and moves nSent to 24. The 25th
            ' call sends only the final notice and sets 25, after which nothing is sent until 24
            ' hours have passed or resetErrorReport is called.
            If nSent = 24 Then
                'Send message; futher messages in the next 24 hours will not be sent
                nSent = 25
                dtLastSent = Now
                ' The counter and timestamp change even when boolGARRERIA is False and nothing is
                ' sent.
                If boolGARRERIA Then sendGARRERIAWebText(False, "Last error message; no more will be sent until system is reset", strHeader)
            ElseIf nSent < 25 Then
                'Send message, increment count
                nSent = nSent + 1
                dtLastSent = Now
                If boolGARRERIA Then sendGARRERIAWebText(False, msgMail, strHeader)
            Else
                'Don't send anything
            End If
        Else
            'More than 24 hours since this message was sent; reset outgoing message counter
            nSent = 1
            dtLastSent = Now
            If boolGARRERIA Then sendGARRERIAWebText(False, msgMail, strHeader)
        End If
    End Sub

    'Puts the contents of a range of cells into a message string and returns the matrix read from Excel
    Public Function getMessageStringMatrixFromExcel(ByVal strIPAddress As String, ByVal objExcelSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                          ByVal strExcelRange As String, _
                                          ByRef strText As String, ByRef mtrx(,) As Object, _
                                          ByVal boolReportError As Boolean, ByVal strDataType As String) As Boolean
        'Returns a message string as before and the matrix obtained from Excel
        If objExcelSheet Is Nothing Then Exit Function
        ' Holds its value across calls on the same instance and counts consecutive RPC rejection
        ' errors; a successful read sets it back to 0.
        Static intEx As Integer = 0
        Dim r, c, nr, nc As Integer
        Dim ct As StringBuilder
        'Do not report errors delivery if running in debug mode in Visual Studio
        If Debugger.IsAttached Then boolReportError = False

        Try
            ' Stops before touching COM if any Excel process is hung, so the client is not blocked
            ' on an unresponsive server.
            If Not excelResponding() Then
                If boolReportError Then
                    sendErrorReport("RT Server Report " & strIPAddress, " Excel not responding on server, accessing " & strDataType)
                End If
                getMessageStringMatrixFromExcel = False
                Exit Function
            End If
            Dim cellValues As Object
            If strExcelRange = "" Then
                ' An empty range string means the whole used range of the sheet is read.
                cellValues = objExcelSheet.UsedRange().Value()
            Else
                cellValues = objExcelSheet.Range(strExcelRange).Value
            End If
            If TypeOf cellValues Is Object(,) Then
                mtrx = DirectCast(cellValues, Object(,))
            Else
                mtrx = DirectCast(Array.CreateInstance(GetType(Object), New Integer() {1, 1}, New Integer() {1, 1}), Object(,))
                mtrx(1, 1) = cellValues
            End If
            intEx = 0
        Catch ex As Exception
            If boolReportError Then
                'RPC_E_CALL_REJECTED probably occurs in the first three errors
                ' and should be ignored.  A report is sent after the 3rd occurrence
                If (Not ex.Message.Contains("RPC_E_CALL_REJECTED")) And (Not ex.Message.Contains("RPC_E_SYS_CALL_FAILED")) Then
                    sendErrorReport("RT Server Report" & strIPAddress, "Excel error on server", "Error Message: " & ex.Message)
                Else
                    intEx += 1
                    If intEx >= 3 Then
                        sendErrorReport("RT Server Report" & strIPAddress, "Excel error on server", "Error Message: " & ex.Message)
                        intEx = 0
                    End If
                End If
            End If
            ' mtrx may still hold what the caller passed in; the return value is the only sign
            ' that the read failed.
            getMessageStringMatrixFromExcel = False
            Exit Function
        End Try
        'Create the message string from mtrx
        ct = New StringBuilder()
        Try
            'get the number of rows and columns
            nr = UBound(mtrx, 1)
            nc = UBound(mtrx, 2)

            ct.Append(nr)
            ct.Append(ChrW(28))
            ct.Append(nc)
            ct.Append(ChrW(28))
            'go through the rows
            For r = 1 To nr
                'step through the columns
                For c = 1 To nc
                    ct.Append(ChrW(31))
                    'Take care of null values in Excel
                    excelNALastFix(mtrx, r, c, strDataType)
                    ct.Append(myToString(mtrx(r, c)))
                Next c
            Next r

            strText = ct.ToString()
            getMessageStringMatrixFromExcel = True
            'if error return null string
        Catch
            strText = ""
            getMessageStringMatrixFromExcel = False
        End Try
    End Function

    'Passes a two-dimensional matrix to an Excel spreadsheet starting at firstRow and firstCol
    Public Function putMatrixInExcelNew(ByVal objExcelSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                     ByVal firstRow As Integer, ByVal firstCol As Integer, ByVal mtrx(,) As Object) As Boolean
        Dim nc, nr As Integer

        nr = UBound(mtrx, 1)
        nc = UBound(mtrx, 2)
        ' Accepts both zero-based and one-based matrices. A zero-based matrix with upper bounds 2
        ' and 3 gives 3 rows and 4 columns; a one-based matrix from Excel with bounds 3 and 4
        ' keeps those counts.
        If mtrx.GetLowerBound(0) = 0 Then
            nr += 1
        End If
        If mtrx.GetLowerBound(1) = 0 Then
            nc += 1
        End If
        Try
            ' The start cell is built from columnLetter, so firstCol 2 with firstRow 5 gives "B5".
            ' A column outside 1 to 255 gives an invalid address, and the method returns False.
            objExcelSheet.Range(columnLetter(firstCol) & firstRow).Resize(nr, nc).Value = mtrx
            putMatrixInExcelNew = True
        Catch ex As Exception
            'Do not report any silly error that won't matter
            putMatrixInExcelNew = False
        End Try
    End Function

    'Legacy method for putting RT matrix in an Excel workbook
    Public Function putMatrixInExcel(ByVal objExcelSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                     ByVal firstRow As Integer, ByVal firstCol As Integer, ByVal mtrx(,) As Object) As Boolean
        Dim nc, nr As Integer

        ' Always adds one to each upper bound, which gives exact dimensions only for a zero-based
        ' matrix. A one-based matrix with bounds 3 and 4 gets a 4 by 5 target.
        nr = 1 + UBound(mtrx, 1)
        nc = 1 + UBound(mtrx, 2)
        Try
            objExcelSheet.Range(columnLetter(firstCol) & firstRow).Resize(nr, nc).Value = mtrx
            putMatrixInExcel = True
        Catch ex As Exception
            'Do not report any silly error that won't matter
            putMatrixInExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Declarations from ole32 that getExcelObject uses to walk the Running Object Table.
    ''' </summary>
    Private Class Win32API
        <DllImport("ole32.dll", EntryPoint:="GetRunningObjectTable")> _
        Public Shared Function GetRunningObjectTable(ByVal reserved As Int32, <Out()> ByRef prot As System.Runtime.InteropServices.ComTypes.IRunningObjectTable) As Int32
        End Function
        ''' <summary>
        ''' Supplies the bind context that IMoniker.GetDisplayName needs in order to return a
        ''' moniker's display name.
        ''' </summary>
        <DllImport("ole32.dll", EntryPoint:="CreateBindCtx")> _
        Public Shared Function CreateBindCtx(ByVal reserved As Int32, <Out()> ByRef ppbc As System.Runtime.InteropServices.ComTypes.IBindCtx) As Int32
        End Function
    End Class
End Class
