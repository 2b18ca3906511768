Imports Excel = Microsoft.Office.Interop.Excel
Imports dalriRa.modRTClient

''' <summary>
''' Shows a trader's history as chosen reports, with all parsing, report building and plotting done
''' by a clsHistoryReports object held in cHistReport. setHistory creates that object, lets it fill
''' the report and security combos, loads the XML history and then clicks btnReport to show the
''' first report. The refresh menu only sends a request to the server and clears boolInitialized, so
''' combo changes do not rebuild reports until setHistory runs again. The value returned by
''' reportSelected is kept in enableGraph, which unlocks the Graph tab and automatic replotting on
''' resize. Closing only hides the form, so the same instance and its state are reused.
''' </summary>
Public Class frmTraderHistory

    ''' <summary>
    ''' Created in setHistory and dropped by deleteHistory; every report, selection and plot handler
    ''' goes through it.
    ''' </summary>
    Dim cHistReport As clsHistoryReports
    Public boolHaveHistory As Boolean
    Private enableGraph As Boolean = False
    ''' <summary>
    ''' Stays False while the combos are being filled, so their selection events do not generate
    ''' reports too early; it is also cleared while a refreshed history is awaited.
    ''' </summary>
    Private boolInitialized As Boolean = False

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' Header text is always included, so pasted cells keep their column names; only the
        ' currently selected cells are copied.
        grdHistory.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.Clear()
        Clipboard.SetDataObject(grdHistory.GetClipboardContent())
    End Sub
    Public Sub deleteHistory()
        Try
            ' cmbSecurity is left as it is, and any exception raised while clearing is ignored.
            boolHaveHistory = False
            boolInitialized = False
            enableGraph = False

            grdHistory.Columns.Clear()
            cmbReport.Items.Clear()
            cHistReport = Nothing
        Catch ex As Exception
        End Try

    End Sub
    Public Sub setHistory(ByVal strXMLHistory As String)
        boolInitialized = False
        cHistReport = New clsHistoryReports
        ' The combos are filled before boolInitialized is set, so their change events at this
        ' stage do not click btnReport.
        cHistReport.loadItems(cmbReport, cmbSecurity)
        cHistReport.setHistory(strXMLHistory, lblLastHistory, grdHistory, False)
        boolHaveHistory = True
        boolInitialized = True
        ' Produces the first report once the flags are set.
        btnReport.PerformClick()
    End Sub

    Private Sub frmTraderHistory_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the close keeps the form and its loaded history, so it can be shown again and
        ' can still receive setHistory while hidden.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Public Sub setFont(ByVal fnt As Font)

        ' Columns are resized after each font change so that text is not cut off at the new size.
        grdHistory.Font = fnt
        grdHistory.AutoResizeColumns()
        grdPlot.Font = fnt
        grdPlot.AutoResizeColumns()
    End Sub

    Private Sub frmTraderHistory_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        tabStudent.Left = 0
        tabStudent.Width = ClientSize.Width - 3
        ' The tab control fills the client area below its fixed top, leaving a 5 pixel margin at
        ' the bottom.
        tabStudent.Height = ClientSize.Height - tabStudent.Top - 5
        lblLastHistory.Left = 0
        lblLastHistory.Width = ClientSize.Width - 3
    End Sub

    Private Sub frmTraderHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initializeDataGridView(grdHistory, False)
        initializeDataGridView(grdPlot, False)
        Me.TopMost = True
        AlwaysVisibleToolStripMenuItem.Checked = True
        boolHaveHistory = False
        tsPlot.Visible = True
        enableGraph = False
        tabStudent.SelectTab("tabTable")
        ' An empty Graph caption marks plotting as unavailable until a report enables it.
        tabGraph.Text = ""
        setFont(defFont)
    End Sub

    Private Sub cmbReport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReport.SelectedIndexChanged
        Dim comboBoxItem As comboBoxItems = CType(cmbReport.SelectedItem, comboBoxItems)
        ' The report object decides, for the chosen report, how lblSecurity and cmbSecurity are
        ' set up.
        cHistReport.reportSelectedChanged(comboBoxItem, lblSecurity, cmbSecurity)
        If boolInitialized Then
            btnReport.PerformClick()
        End If
    End Sub

    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        Try
            Dim comboBoxItem As comboBoxItems = CType(cmbReport.SelectedItem, comboBoxItems)
            Me.Cursor = Cursors.WaitCursor
            ' Fills the history grid, the security choices, the plot list in tsCombo and lblFIFO,
            ' and returns whether the report can be plotted.
            enableGraph = cHistReport.reportSelected(comboBoxItem, grdHistory, cmbSecurity, tsCombo, lblFIFO)
            tabStudent.SelectTab("tabTable")
            If Not enableGraph Then
                tabGraph.Text = ""
            Else
                tabGraph.Text = "Graph"
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, Nothing)
        End Try

        ' Repeated here so the cursor is also restored when an exception skips the reset inside
        ' the Try.
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' The help page opens in the main client's trader browser, not in this form.
        frmClient.browserTrader.Navigate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Reports.htm")
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")

    End Sub

    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem.Click
        grdHistory.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.Clear()
        grdHistory.SelectAll()
        Clipboard.SetDataObject(grdHistory.GetClipboardContent())
    End Sub

    Private Sub AlwaysVisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysVisibleToolStripMenuItem.Click
        ' The item does not check itself on click, so the check mark and TopMost are toggled by
        ' hand.
        If Not AlwaysVisibleToolStripMenuItem.Checked Then
            AlwaysVisibleToolStripMenuItem.Checked = True
            Me.TopMost = True
        Else
            AlwaysVisibleToolStripMenuItem.Checked = False
            Me.TopMost = False
        End If
    End Sub

    Private Sub AutoFitColumnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoFitColumnsToolStripMenuItem.Click
        ' Only the cells currently displayed are measured, so widths may not fit rows scrolled out
        ' of view.
        grdHistory.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
    End Sub

    Private Sub RefreshHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshHistoryToolStripMenuItem.Click
        boolInitialized = False
        lblLastHistory.BackColor = Color.Red
        lblLastHistory.ForeColor = Color.White
        lblLastHistory.Text = "This can take a few seconds, please wait..."
        ' Compressed is checked by default, so the compressed request is the usual one.
        If chkCompressed.Checked Then
            sendMessageToServer("compressed_tradehistory", "compressed_tradehistory", True)
        Else
            sendMessageToServer("tradehistory", "tradehistory", True)
        End If

    End Sub

    Private Sub btnExportExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportExcel.Click
        Dim cExcel As New clsGARRERIAExcel
        Dim oSheet As Excel.Worksheet
        Dim sheetName As String

        Try
            ' The Excel instance is shared and reused, so repeated exports add sheets to the same
            ' first workbook.
            If myExcel Is Nothing Then
                myExcel = New Excel.ApplicationClass
            End If

            If myExcel.Workbooks.Count = 0 Then
                myExcel.Workbooks.Add()
            End If

            ' ensure that the sheet name is valid, does not include special characters
            ' and is not too long
            sheetName = cmbReport.Text
            ' For example, report text "Trades (select security)" with security "ABC" becomes
            ' "Trades  ABC" before convertSheetName cleans it.
            If cmbSecurity.Visible Then
                sheetName = sheetName.Replace("(select security)", " ")
                sheetName &= cmbSecurity.Text
            End If

            sheetName = cExcel.convertSheetName(sheetName)

            ' ensure the sheet name has not already been used
            For Each oSheet In myExcel.Workbooks(1).Worksheets
                ' A match means this report was already exported; after confirmation its sheet is
                ' overwritten in place rather than adding a new one.
                If oSheet.Name = sheetName Then
                    ' we have found this sheet!

                    If MsgBox("The sheet " & sheetName & " already exists; do you want to overwrite the data?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Exit Sub
                    End If

                    Cursor = Cursors.WaitCursor

                    cExcel.exportDataGridViewToExcel(myExcel, oSheet, Me.grdHistory)

                    ' Reset here because Exit Sub skips the reset at the end of the handler.
                    Me.Cursor = Cursors.Arrow

                    Exit Sub
                End If
            Next

            ' create the sheet where we will write this data

            oSheet = CType(myExcel.Workbooks(1).Worksheets.Add(), Excel.Worksheet)
            ' The new sheet is named before export so a later export of the same report finds it
            ' in the loop above.
            oSheet.Name = sheetName
            Me.Cursor = Cursors.WaitCursor
            cExcel.exportDataGridViewToExcel(myExcel, oSheet, Me.grdHistory)

        Catch ex As Exception
            ' Calls rejected while Excel is in edit mode or showing a dialog produce this code in
            ' the message, so the user gets advice instead of the bare error.
            If ex.Message.Contains("80010001") Then
                MsgBox("Excel is busy.  Please make sure you are not editing a cell in Excel and that no dialog boxes are open, and try again.  The system error message was: " & ex.Message, MsgBoxStyle.Critical, Nothing)
            Else
                MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, Nothing)
            End If
        End Try

        Me.Cursor = Cursors.Arrow

    End Sub

    Private Sub tabStudent_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabStudent.Selecting
        ' Blocks switching to the Graph tab while the current report cannot be plotted.
        If (Not enableGraph And e.TabPage.Name = "tabGraph") Then
            e.Cancel = True
        End If
    End Sub

    Private Sub tabGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabGraph.Resize
        splitPlot.Left = 0
        ' The split panel sits just below the plot toolstrip and fills the rest of the tab.
        splitPlot.Top = tsPlot.Height + 1
        splitPlot.Width = tabGraph.ClientRectangle.Width - 1
        splitPlot.Height = tabGraph.ClientSize.Height - splitPlot.Top - 3
        ' Replots so the image is redrawn at the new size; a zero height picture box is skipped.
        If enableGraph And pBoxPlot.Height > 0 Then
            btnPlot.PerformClick()
        End If
    End Sub

    Private Sub btnCopyImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyImage.Click
        Try
            Clipboard.Clear()
            ' With no plot drawn the image is Nothing, and the resulting exception is shown in the
            ' message box.
            Clipboard.SetImage(pBoxPlot.Image)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, Nothing)
        End Try

    End Sub

    Private Sub btnCopyGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyGrid.Click
        Try
            grdPlot.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.Clear()
            ' All of the plot's value grid is selected first, so the copy does not depend on what
            ' the user selected.
            grdPlot.SelectAll()
            Clipboard.SetDataObject(grdPlot.GetClipboardContent())
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, Nothing)
        End Try

    End Sub

    Private Sub btnPlot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlot.Click
        Dim periodName As String = tsCombo.Text
        ' The placeholder entry means nothing has been chosen yet, so only a red prompt is shown.
        If periodName = "Please select what to plot..." Then
            lblLastHistory.BackColor = Color.Red
            lblLastHistory.ForeColor = Color.White
            lblLastHistory.Text = "Please select the graph and click plot"
            lblLastHistory.Refresh()
            Exit Sub
        Else
            Try
                ' Plots from the history grid and the current report, drawing into pBoxPlot and
                ' listing the plotted values in grdPlot.
                cHistReport.plot(tsCombo.Text, grdHistory, pBoxPlot, grdPlot, CType(cmbReport.SelectedItem, comboBoxItems))
            Catch ex As Exception
                lblLastHistory.BackColor = Color.Red
                lblLastHistory.ForeColor = Color.White
                lblLastHistory.Text = "Plotting error: " & ex.Message
                lblLastHistory.Refresh()
            End Try
        End If

    End Sub

    Private Sub cmbSecurity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSecurity.SelectedIndexChanged
        ' A new security choice rebuilds the report at once, but only after a history has been
        ' loaded.
        If boolInitialized Then
            btnReport.PerformClick()
        End If
    End Sub
End Class
