Imports System.Xml

''' <summary>
''' Requests student accounts, performance history, trade activity and single-student history from
''' the server through sendMessageToServer; the replies come back through the public setters
''' setStudentAccounts, setMVHistory and setTradeActivity. Account information must arrive first,
''' because boolAccountInfo gates both download buttons and the account string fills the student
''' dropdown that the history request and the plot menus read. Once market value history is
''' processed into a clsModeratorReports, Generate Report fills grdModerator and reports whether the
''' Graph tab may open; the plot toolbar then draws from the grid's current contents. Closing only
''' hides the form, so the downloaded data and the report object stay alive between uses.
''' </summary>
Public Class frmModeratorHistory
    ''' <summary>
    ''' Replaced by a new instance on every setMVHistory call; stays Nothing until the first history
    ''' arrives, and Generate Report does nothing for history reports until then.
    ''' </summary>
    Dim cHistReport As clsModeratorReports
    ''' <summary>
    ''' Despite the name, this is a flat string of fields separated by Chr(31), seven fields per
    ''' student, kept so the account report can be rebuilt on demand.
    ''' </summary>
    Dim xmlAccountInfo As String
    ''' <summary>
    ''' Set from reportSelected's result; while False the Graph tab cannot be selected and resizing
    ''' does not replot.
    ''' </summary>
    Dim enableGraph As Boolean
    Public boolAccountInfo As Boolean
    ''' <summary>
    ''' Cached trade activity; the Download button reuses it, while the Refresh menu item always
    ''' sends a new request.
    ''' </summary>
    Dim cActivityReport As DataSet
    ''' <summary>
    ''' Set when the exclusion checkbox changes and cleared after the next report, so only that one
    ''' report is asked to recalculate.
    ''' </summary>
    Dim boolReCalc As Boolean

    Private Sub btnGetData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetData.Click
        Dim trx As String

        trx = cmbTraders.Text
        ' Index 0 is the "Select Student" placeholder that Load and showStudentAccounts always put
        ' first.
        If trx = "" Or cmbTraders.SelectedIndex = 0 Then
            MsgBox("Please select a student from the dropdown.  If no names appear, please click the Refresh History menu")
            Exit Sub
        End If

        ' Earlier windows are looked up by the lower-cased name, so names that differ only in case
        ' share one entry.
        If Not studentHistory Is Nothing Then
            If studentHistory(trx.ToLower) Then
                ' No reuses the existing window, showing it if hidden or restoring it to Normal
                ' otherwise; Yes falls through and requests the history again.
                If MsgBox("You have already downloaded the history of " & trx & " Click Yes to download the history again, No to view the previously downloaded history", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    If Not CType(studentHistory.item(trx.ToLower), frmTraderHistory).Visible Then
                        CType(studentHistory.item(trx.ToLower), frmTraderHistory).Show()
                    Else
                        CType(studentHistory.item(trx.ToLower), frmTraderHistory).WindowState = FormWindowState.Normal
                    End If
                    Exit Sub
                End If
            End If
        End If

        ' The menu option only chooses which request name is sent; the student name is the payload
        ' either way.
        If ToolStripCompressed.CheckState = CheckState.Checked Then
            sendMessageToServer("compressed_studenthistory", trx, True)
        Else
            sendMessageToServer("studenthistory", trx, True)
        End If
        ' The reply arrives later by another path; this handler only sends the request.
        lblStatus2.Text = "History request sent, please wait until it appears"
    End Sub

    Private Sub frmModeratorHistory_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling the close keeps this instance and all its fields, so reopening the form shows
        ' the last data without downloading again.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Public Sub setFont(ByVal fnt As Font)
        ' Only the main grid takes the font; columns are resized afterwards so text is not clipped
        ' at the new size.
        grdModerator.Font = fnt
        grdModerator.AutoResizeColumns()
    End Sub

    Private Sub frmModeratorHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both dropdowns get a placeholder at index 0, which btnGetData, the trader selection
        ' handler and populateSecondMenu all skip.
        cmbTraders.Items.Clear()
        cmbTraders.Items.Add("Select Student")
        cmbTraders.SelectedIndex = 0

        cmbReport.Items.Clear()
        cmbReport.Items.Add("Select Report")
        cmbReport.SelectedIndex = 0
        ' Stays disabled until account information or market value history has been received.
        cmbReport.Enabled = False

        initializeDataGridView(grdModerator, False)
        initializeDataGridView(grdPlot, False)
        AlwaysVisibleToolStripMenuItem.Checked = True
        enableGraph = False
        ' An empty caption hides the Graph tab's label until a graphable report sets it to
        ' "Graph".
        tabGraph.Text = ""
        tsPlot.Visible = True

        setFont(defFont)
    End Sub

    Public Sub setTradeActivity(ByVal strActHist As String)
        Dim cSR As System.IO.StringReader
        Dim cXR As XmlTextReader

        cSR = New System.IO.StringReader(strActHist)
        cXR = New XmlTextReader(cSR)
        ' With no resolver the reader does not fetch external resources the XML refers to.
        cXR.XmlResolver = Nothing
        cActivityReport = New DataSet
        cActivityReport.ReadXml(cXR)
        tabModerator.SelectTab("tabTable")
        ' Clearing columns first drops the unbound columns the account report adds, so only the
        ' table's own columns show.
        grdModerator.Columns.Clear()
        grdModerator.DataSource = cActivityReport.Tables(0)
        lblStatus2.Text = "Trade activity shown in format #Transactions/Volume Traded"
        lblStatus2.BackColor = Color.Cyan
    End Sub

    Public Sub setMVHistory(ByVal strMVHist As String)
        cmbReport.Enabled = True
        lblStatus2.Text = "Market value history received"
        ' Resets the orange "requesting" color to the normal status color.
        lblStatus2.BackColor = lblStatus.BackColor
        lblStatus2.Refresh()
        ' A fresh object each time, so reports always reflect the latest history and nothing is
        ' carried over from the previous download.
        cHistReport = New clsModeratorReports
        ' lblStatus is hidden during parsing while lblStatus2 is passed in to show progress.
        lblStatus.Visible = False
        cHistReport.setHistory(strMVHist, lblStatus2, grdModerator, True)
        lblStatus.Visible = True

        ' The report names are added only once; the presence of cHistReport.cMV in the list marks
        ' that they are already there.
        If Not cmbReport.Items.Contains(cHistReport.cMV) Then
            cHistReport.addItems(cmbReport)
        End If

        ' The date dropdown and the exclusion setting are passed in so the processed history
        ' matches the current UI choices.
        cHistReport.processHistory(lblStatus2, cmbDate, chkIgnoreMe.Checked)
        btnGenerateReport.Enabled = True
        btnExportExcel.Enabled = True
        lblStatus2.Text = "Market value history processing complete"
        lblStatus2.Refresh()
    End Sub

    Public Sub setStudentAccounts(ByVal strAccountString As String)
        ' Added once, so repeated account downloads do not duplicate the entry.
        If Not cmbReport.Items.Contains("Student Account Information") Then
            cmbReport.Items.Add("Student Account Information")
        End If
        cmbReport.Enabled = True
        xmlAccountInfo = strAccountString
        lblStatus.Text = "Student account information received"
        boolAccountInfo = True
        ' False rebuilds only the student dropdown and leaves whatever the grid currently shows.
        showStudentAccounts(False)
        btnGenerateReport.Enabled = True

    End Sub

    Private Sub showStudentAccounts(ByVal boolShow As Boolean)
        Dim lngAccountRows, lngRowIndex As Integer
        ' aCurrentTrader holds one record of seven fields and is reused for every student; each
        ' Rows.Add takes the values present at the time of the call.
        Dim aAccountRows(), aCurrentTrader(6) As String

        ' Every field of every student is one element, in order: name, password, access type,
        ' market value group, case, real name, can trade.
        aAccountRows = Split(xmlAccountInfo, Chr(31))

        If boolShow Then
            With grdModerator
                ' The grid may still be bound to trade activity; the binding is removed before
                ' unbound columns and rows are added.
                .DataSource = Nothing
                .Columns.Clear()
                .Rows.Clear()
                .Columns.Add(0, "Trading Name")
                .Columns.Add(1, "Password")
                .Columns.Add(2, "Access Type")
                .Columns.Add(3, "Mkt Value Group")
                .Columns.Add(4, "Case")
                .Columns.Add(5, "Real Name")
                .Columns.Add(6, "Can Trade")
            End With
        End If

        lngRowIndex = 0
        ' With, for example, 14 elements the upper bound is 13; the first record reads elements 0
        ' to 6 and leaves the index at 7.
        lngAccountRows = aAccountRows.GetUpperBound(0)

        ' Rebuilt from scratch on each call, with the placeholder restored at index 0, so names
        ' never pile up.
        cmbTraders.Items.Clear()
        cmbTraders.Items.Add("Select Student")
        cmbTraders.SelectedIndex = 0

        Do
            ' The grid gets the display form of the name, but the dropdown gets the raw field,
            ' which is what btnGetData sends and keys windows by.
            aCurrentTrader(0) = (traderDisplayName(aAccountRows(lngRowIndex)))
            cmbTraders.Items.Add(aAccountRows(lngRowIndex))
            lngRowIndex = lngRowIndex + 1
            ' Every step checks the bound, so a short final record ends the loop instead of
            ' reading past the array.
            If lngRowIndex > lngAccountRows Then GoTo ReturnToSub
            aCurrentTrader(1) = aAccountRows(lngRowIndex)
            lngRowIndex = lngRowIndex + 1
            If lngRowIndex > lngAccountRows Then GoTo ReturnToSub
            aCurrentTrader(2) = aAccountRows(lngRowIndex)
            lngRowIndex = lngRowIndex + 1
            If lngRowIndex > lngAccountRows Then GoTo ReturnToSub
            aCurrentTrader(3) = aAccountRows(lngRowIndex)
            lngRowIndex = lngRowIndex + 1
            If lngRowIndex > lngAccountRows Then GoTo ReturnToSub
            aCurrentTrader(4) = aAccountRows(lngRowIndex)
            lngRowIndex = lngRowIndex + 1
            If lngRowIndex > lngAccountRows Then GoTo ReturnToSub
            aCurrentTrader(5) = aAccountRows(lngRowIndex)

            lngRowIndex = lngRowIndex + 1
            If lngRowIndex > lngAccountRows Then GoTo ReturnToSub
            aCurrentTrader(6) = aAccountRows(lngRowIndex)
            lngRowIndex = lngRowIndex + 1

            ' A row is added once all seven fields were read, also for the last record.
            If boolShow Then grdModerator.Rows.Add(aCurrentTrader)
            If lngRowIndex > lngAccountRows Then GoTo ReturnToSub
        Loop

ReturnToSub:
    End Sub


    Private Sub btnGenerateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateReport.Click
        Try
            tabModerator.SelectTab("tabTable") ' selects the appropriate tab

            ' The account report is built locally and needs no performance history.
            If cmbReport.Text = "Student Account Information" Then
                showStudentAccounts(True)
                Exit Sub
            End If

            If cHistReport Is Nothing Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            ' reportSelected fills the grid and the plot menu and returns whether this report can
            ' be graphed; boolReCalc tells it the exclusion setting changed since the last report.
            enableGraph = cHistReport.reportSelected(lblStatus, cmbReport.Text, grdModerator, tsMenuPlot, cmbDate, chkIgnoreMe.Checked, boolReCalc)
            boolReCalc = False
            If Not enableGraph Then
                tabGraph.Text = ""
            Else
                tabGraph.Text = "Graph"
                ' Setting index 0 fires the menu's change handler, but when the index is already 0
                ' no event fires, so the explicit click ensures the plot is drawn.
                tsMenuPlot.SelectedIndex = 0
                btnPlot.PerformClick() ' display the plot

            End If
            lblStatus.Text = "Viewing: " & cmbReport.Text
            lblStatus.BackColor = Color.LightYellow
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' The cursor is reset after the Try block because an exception skips the reset inside
            ' it.
            MsgBox("An error has occured.  This can happen if there is insufficient history to calculate performance.  The application error is: " & ex.Message, MsgBoxStyle.Critical)
        End Try

        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub frmModeratorHistory_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        tabModerator.Left = 0
        ' The tab control fills the width and the height below its top edge, leaving a small
        ' margin.
        tabModerator.Width = Me.ClientSize.Width - 3
        tabModerator.Height = Me.ClientSize.Height - tabModerator.Top - 5


        lblStatus.Left = 0
        lblStatus2.Top = lblStatus.Top
        ' lblStatus2 sits directly to the right of lblStatus on the same row.
        lblStatus2.Left = lblStatus.Left + lblStatus.Width + 1

    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' The tips page opens in the main window's browser tab, which is then brought forward.
        frmClient.browserTrader.Navigate(strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_ModReports.htm")
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
    End Sub

    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem.Click
        ' Header text is always included so a paste into a spreadsheet keeps the column names.
        grdModerator.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.Clear()
        ' Selecting all changes the user's selection in the grid as a side effect.
        grdModerator.SelectAll()
        Clipboard.SetDataObject(grdModerator.GetClipboardContent())

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        grdModerator.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.Clear()
        ' Copies only the cells currently selected, with headers.
        Clipboard.SetDataObject(grdModerator.GetClipboardContent())

    End Sub

    Private Sub AlwaysVisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysVisibleToolStripMenuItem.Click
        ' CheckOnClick has already toggled the check mark, so TopMost follows its new state.
        If Not AlwaysVisibleToolStripMenuItem.Checked Then
            Me.TopMost = False
        Else
            Me.TopMost = True
        End If
    End Sub

    Private Sub AutoFitColumnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoFitColumnsToolStripMenuItem.Click
        ' Widths use only the displayed cells, so rows scrolled out of view do not affect them.
        grdModerator.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
    End Sub

    Private Sub btnExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportExcel.Click
        Dim sheetName As String
        Dim cSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim mySheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim cImageExcel As New clsGARRERIAExcel
        Dim ex As Exception

        Try
            ' myExcel is shared and reused, so every export goes into the first workbook of one
            ' Excel instance.
            If myExcel Is Nothing Then
                myExcel = New Microsoft.Office.Interop.Excel.ApplicationClass
            End If
            If myExcel.Workbooks.Count = 0 Then
                myExcel.Workbooks.Add()
            End If
            ' The report name is converted before use, and that converted name is what existing
            ' sheets are compared against.
            sheetName = cImageExcel.convertSheetName(cmbReport.Text)
            For Each mySheet In myExcel.Workbooks(1).Worksheets
                If mySheet.Name = sheetName Then
                    If MsgBox("The sheet " & sheetName & " already exists; do you want to overwrite the data?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        Me.Cursor = Cursors.WaitCursor
                        ' Overwrite exports into the existing sheet instead of adding a new one.
                        cImageExcel.exportDataGridViewToExcel(myExcel, mySheet, grdModerator)
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                End If
            Next

            ' A new sheet is added only when no sheet of that name was found.
            cSheet = myExcel.Workbooks(1).Worksheets.Add()
            cSheet.Name = sheetName
            Me.Cursor = Cursors.WaitCursor

            cImageExcel.exportDataGridViewToExcel(myExcel, cSheet, grdModerator)

        Catch ex
            ' A message containing this code is treated as Excel being busy, and the user is told
            ' to finish editing and close dialogs there.
            If ex.Message.Contains("80010001") Then
                MsgBox("Excel is busy.  Please make sure you are not editing a cell in Excel and that no dialog boxes are open, and try again.  " & _
                       "The system error message was: " & ex.Message, MsgBoxStyle.Critical)
            Else
                MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
            End If
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub cmbTraders_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTraders.SelectedIndexChanged
        ' The placeholder leaves the caption as it was.
        If cmbTraders.SelectedIndex > 0 Then btnGetData.Text = "Download History of " & cmbTraders.Text
    End Sub

    Private Sub tabModerator_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabModerator.Selecting
        ' Cancelling the selection keeps the Graph tab closed until a graphable report has been
        ' generated.
        If Not enableGraph And e.TabPage.Name = "tabGraph" Then
            e.Cancel = True
        End If
    End Sub

    Private Sub plotMktValuesByTrader()
        Dim bg As New newBarGraph
        Dim i As Integer

        ' The mouse handler ignores clicks while the Tag is empty, so clearing it stops hit
        ' testing against the previous plot.
        grdPlot.Tag = ""
        bg.initialize()

        ' Starts at row 1, so grid row 0 is never plotted; column 1 gives the bar value and column
        ' 0 its label, and the row index picks the color.
        For i = 1 To grdModerator.Rows.Count - 1
            bg.addSlice(myToSingle(grdModerator.Item(1, i).Value), getPieColor(i), CStr(grdModerator.Item(0, i).Value))
        Next

        bg.DrawVerticalBar(pBoxGraph, grdPlot)

    End Sub

    Private Sub plotSharpeRatiosByTrader()
        Dim bg As New newBarGraph
        Dim i As Integer

        grdPlot.Tag = ""

        bg.initialize()
        For i = 1 To grdModerator.Rows.Count - 1
            ' Same as the market value chart but takes the value from column 2.
            bg.addSlice(myToSingle(grdModerator.Item(2, i).Value), getPieColor(i), CStr(grdModerator.Item(0, i).Value))
        Next

        bg.DrawVerticalBar(pBoxGraph, grdPlot)

    End Sub


    Private Sub tabGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabGraph.Resize
        splitPlot.Left = 0
        ' The split container sits just below the toolbar and fills the rest of the tab.
        splitPlot.Top = tsPlot.Height + 1
        splitPlot.Width = tabGraph.ClientRectangle.Width - 1
        splitPlot.Height = tabGraph.ClientSize.Height - splitPlot.Top - 3

        ' The plot is redrawn at the new size only when a graphable report is shown and the
        ' picture box has height.
        If enableGraph And pBoxGraph.Height > 0 Then btnPlot.PerformClick()

    End Sub

    Private Sub pBoxGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxGraph.MouseDown
        Dim i, iRowIndex As Integer
        Dim sngLineLeft As Single
        Dim z As Single

        If grdPlot.Tag = "" Then Exit Sub
        ' Very narrow boxes are ignored so clicks on a collapsed graph do nothing.
        If pBoxGraph.Width < 20 Then Exit Sub

        With grdPlot
            ' Column 1's Tag holds a left x position and column 0's Tag a row index; the loop
            ' never exits early, so the last match wins. With lefts 10, 50 and 90, a click at X =
            ' 60 matches the first two rows and shows the second.
            For i = 0 To .RowCount - 1
                sngLineLeft = myToSingle(grdPlot.Item(1, i).Tag)
                If sngLineLeft > 0 And e.X >= sngLineLeft Then ' this point has been found
                    iRowIndex = myToInteger(grdPlot.Item(0, i).Tag)
                    lblStatus.Text = grdPlot.Item(0, iRowIndex).Value & " " & grdPlot.Item(1, iRowIndex).Value
                    lblStatus.BackColor = grdPlot.Item(1, iRowIndex).Style.BackColor
                    z = getGrayIntensity(lblStatus.BackColor)

                    ' 128 is the midpoint of the 0 to 255 gray scale, so darker backgrounds get
                    ' white text.
                    If z < 128 Then ' these colors are on average, darker than gray, so they need a white font
                        lblStatus.ForeColor = Color.White
                    Else
                        lblStatus.ForeColor = Color.Black
                    End If
                    lblStatus.Refresh()
                End If
            Next
        End With

    End Sub

    Private Sub pBoxGraph_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pBoxGraph.MouseLeave
        ' The status line is cleared when the pointer leaves or the button is released, so it only
        ' shows while the button is held.
        lblStatus.Text = ""
        lblStatus.BackColor = Color.LightYellow
    End Sub

    Private Sub pBoxGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxGraph.MouseUp
        lblStatus.Text = ""
        lblStatus.BackColor = Color.LightYellow
    End Sub

    Private Sub studentVsBenchmark()
        ' compare one student to the benchmark
        Dim myLineCanvas As newLineGraph

        If tsMenuPlot2.SelectedIndex < 0 Then
            MsgBox("Please first generate a report, then select a student from the dropdown with student names", MsgBoxStyle.Critical)
            Exit Sub
        End If

        grdPlot.Tag = ""

        'plot graph of valued portfolio versus time
        myLineCanvas = New newLineGraph
        myLineCanvas.lineWidth = 3

        myLineCanvas.compareLines = False

        myLineCanvas.setColors(Color.Gainsboro, Color.Red, Color.SeaGreen)
        myLineCanvas.showDots = True
        ' Column 0 is the x axis, column 1 the benchmark, and the student's column is the dropdown
        ' index plus 2, so the dropdown order must match the grid's columns from column 2 on.
        myLineCanvas.setColumnTitles(grdModerator.Columns(1).HeaderText, grdModerator.Columns(tsMenuPlot2.SelectedIndex + 2).HeaderText)
        myLineCanvas.setValues(grdModerator, 0, 1, (tsMenuPlot2.SelectedIndex) + 2)
        myLineCanvas.DrawTwoLine(pBoxGraph, grdPlot, 2)

    End Sub

    Private Sub compareStudentToBenchMark()
        Dim myLineCanvas As newLineGraph

        If tsMenuPlot2.SelectedIndex < 0 Then
            MsgBox("Please first generate a report, then select a student from the dropdown with student names", MsgBoxStyle.Critical)
            Exit Sub
        End If

        grdPlot.Tag = ""

        'plot graph of valued portfolio versus time
        myLineCanvas = New newLineGraph
        myLineCanvas.lineWidth = 3

        ' Same inputs as studentVsBenchmark, but with comparison on, other colors and a different
        ' mode passed to DrawTwoLine.
        myLineCanvas.compareLines = True

        myLineCanvas.setColors(Color.Gainsboro, Color.OrangeRed, Color.Teal)
        myLineCanvas.showDots = True
        myLineCanvas.setColumnTitles(grdModerator.Columns(1).HeaderText, grdModerator.Columns(tsMenuPlot2.SelectedIndex + 2).HeaderText)
        myLineCanvas.setValues(grdModerator, 0, 1, (tsMenuPlot2.SelectedIndex) + 2)
        myLineCanvas.DrawTwoLine(pBoxGraph, grdPlot, 4)
    End Sub

    Private Sub btnPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlot.Click
        Dim ex As Exception

        lblStatus.Text = ""
        lblStatus.BackColor = Color.LightYellow
        lblStatus.Refresh()
        ' The student dropdown is hidden for every plot and shown again only by populateSecondMenu
        ' for the two student plots.
        tsMenuPlot2.Visible = False ' initially show no menu
        Try
            ' The text must match the menu item exactly; any other item draws nothing.
            Select Case tsMenuPlot.Text
                Case "Market Values by Trader"
                    plotMktValuesByTrader()
                Case "Sharpe Ratios by Trader"
                    plotSharpeRatiosByTrader()
                Case "Selected Student vs Benchmark"
                    populateSecondMenu()
                    ' With no students listed there is no column to compare, so nothing is drawn.
                    If tsMenuPlot2.Items.Count = 0 Then Exit Sub
                    studentVsBenchmark()
                Case "Compare Student to Benchmark"
                    populateSecondMenu()
                    If tsMenuPlot2.Items.Count = 0 Then Exit Sub
                    compareStudentToBenchMark()
            End Select
        Catch ex
            ' Plot errors go to the status line instead of a message box.
            lblStatus.Text = "Plotting Error: " & ex.Message
            lblStatus.Refresh()
        End Try
    End Sub

    Private Sub populateSecondMenu()
        Dim i As Integer

        ' Shown before the count check because btnPlot hides it on every plot.
        tsMenuPlot2.Visible = True

        ' The list is rebuilt only when its size differs from the student count without the
        ' placeholder, so the current selection survives replots.
        If tsMenuPlot2.Items.Count = cmbTraders.Items.Count - 1 Then Exit Sub
        tsMenuPlot2.Items.Clear()

        For i = 1 To cmbTraders.Items.Count - 1 ' get the 2nd item onwards
            tsMenuPlot2.Items.Add(cmbTraders.Items(i))
        Next
        ' Selecting the first student fires the change handler, which replots because the menu is
        ' now visible.
        If tsMenuPlot2.Items.Count > 0 Then tsMenuPlot2.SelectedIndex = 0
    End Sub

    Private Sub tsMenuPlot2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsMenuPlot2.SelectedIndexChanged
        ' Changes while the menu is hidden, as for the bar charts, do not replot.
        If tsMenuPlot2.Visible Then btnPlot.PerformClick()
    End Sub

    Private Sub tsMenuPlot_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsMenuPlot.SelectedIndexChanged
        btnPlot.PerformClick()
    End Sub

    Private Sub btnCopyGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyGrid.Click
        Try
            grdPlot.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.Clear()
            grdPlot.SelectAll()
            Clipboard.SetDataObject(grdPlot.GetClipboardContent())
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnCopyImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyImage.Click
        Try
            Clipboard.Clear()
            ' An empty picture box makes SetImage fail, and that error is shown in the message
            ' box.
            Clipboard.SetImage(pBoxGraph.Image)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnTradeActivity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTradeActivity.Click
        If Not boolAccountInfo Then
            MsgBox("Trade Activity cannot be retrieved until the student account information has been received.  If this does not come in automatically, you can request it from the Refresh History menu", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Cached activity is shown without a new request; the Refresh menu item is the way to
        ' fetch it again.
        If cActivityReport Is Nothing Then
            sendMessageToServer("tradeactivity", "tradeactivity", True)
            lblStatus2.Text = "Requesting trade activity information, please wait"
            lblStatus2.BackColor = Color.Orange
        Else
            tabModerator.SelectTab("tabTable")
            grdModerator.Columns.Clear()
            grdModerator.DataSource = cActivityReport.Tables(0)
            lblStatus2.Text = "Trade activity shown in format #Transactions/Volume Traded"
            lblStatus2.BackColor = Color.Cyan

        End If
    End Sub

    Private Sub btnPerformanceHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerformanceHistory.Click
        If Not boolAccountInfo Then
            MsgBox("Performance history cannot be retrieved until the student account information has been received.  If this does not come in automatically, you can request it from the Refresh History menu", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Always requests the compressed form, whatever the menu option says, and disables the
        ' button so the request is not repeated.
        sendMessageToServer("compressed_mvhistory", "compressed_mvhistory", True)
        lblStatus2.Text = "Requesting performance history, please wait"
        lblStatus2.BackColor = Color.Orange
        btnPerformanceHistory.Enabled = False
    End Sub

    Private Sub PerformanceHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PerformanceHistoryToolStripMenuItem.Click
        ' Unlike the download button, this follows the compressed option.
        If ToolStripCompressed.CheckState = CheckState.Checked Then
            sendMessageToServer("compressed_mvhistory", "compressed_mvhistory", True)
        Else
            sendMessageToServer("mvhistory", "mvhistory", True)
        End If
        lblStatus2.Text = "Requesting performance history, please wait"
        lblStatus2.BackColor = Color.Orange
    End Sub

    Private Sub TradeActivityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TradeActivityToolStripMenuItem.Click
        sendMessageToServer("tradeactivity", "tradeactivity", True)
        lblStatus2.Text = "Requesting trade activity information, please wait"
        lblStatus2.BackColor = Color.Orange
    End Sub


    Private Sub StudentAccountInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentAccountInformationToolStripMenuItem.Click
        ' The reply comes back through setStudentAccounts.
        sendMessageToServer("studentaccounts", "studentaccounts", True)
        lblStatus.Text = "Requesting student account information"
    End Sub

    Private Sub mnuDelHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelHist.Click
        ' The item is hidden in the designer; when shown, the request is sent only after an
        ' explicit Yes.
        If forceMsgBoxResult("This will delete all the history and reset the initial position of everyone in the section.  This action cannot be undone.  Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            sendMessageToServer("delsechist", "delsechist", True)
        End If
    End Sub

    Private Sub chkIgnoreMe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreMe.CheckedChanged
        ' The flag is consumed by the next Generate Report, so the new setting takes effect only
        ' then.
        boolReCalc = True
    End Sub
End Class
