''' <summary>
''' Shows the listed securities in a grid and keeps the user's marks there until Done copies them
''' into the shared boolYahooDisplay flags and rebuilds the overview through
''' frmYahooQuotes.createMontage. The grid is empty until refreshTickers runs. refreshTickers adds
''' one row per matrix entry whose tickerDisplay value is positive and stores that entry's matrix
''' index in a hidden column, which Done uses to map each row back to its flag. A row counts as
''' marked only when its Selected cell holds exactly "Yes". Clicks, Select All, Select None and
''' loading a file all just rewrite that cell, and Save and Load exchange the marked symbols as a
''' "#"-separated text file.
''' </summary>
Public Class frmSelectTickers

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        'show the User Tip
        frmClient.browserTrader.Navigate(strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_SelectTickers.htm")
        ' The help page loads in the client's trader browser, so that tab is brought forward to
        ' make it visible.
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")

    End Sub

    Private Sub frmSelectTickers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialize the DataGridView.
        initializeDataGridView(Me.DataGrid1, False)
        Me.DataGrid1.AllowUserToAddRows = False
        ' Cells cannot be edited by the user, so the selection changes only through the click and
        ' menu handlers below.
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.BackgroundColor = Color.LightYellow
    End Sub
    Public Sub refreshTickers()
        Dim strTicker As String
        Dim indx As Integer
        Dim intrIdx As Integer
        Dim nRows As Integer
        Dim row(5) As Object


        ' The grid is rebuilt from scratch each time, so Reset discards any marks not yet applied
        ' with Done.
        Me.DataGrid1.DataSource = Nothing
        Me.DataGrid1.Columns.Clear()
        Me.DataGrid1.Rows.Clear()

        Me.DataGrid1.Columns.Add("Ticker", "Ticker")
        Me.DataGrid1.Columns.Add("Yahoo Ticker", "Yahoo Ticker")
        Me.DataGrid1.Columns.Add("Selected", "Selected")
        Me.DataGrid1.Columns.Add("Security", "Security")
        Me.DataGrid1.Columns.Add("Currency", "Currency")
        Me.DataGrid1.Columns.Add("Index", "Index")


        ' The loop starts at 1 because matrix row 0 is not used. Entries whose tickerDisplay value
        ' is not positive get no grid row.
        For i = 1 To UBound(mtrxTickers, 1)
            If tickerDisplay(i) > 0 Then

                ' The same row array is reused for every entry, and all six slots are overwritten
                ' before each Rows.Add.
                row(0) = myToString(mtrxTickers(i, 1))
                row(1) = myToString(mtrxTickers(i, 13))
                row(3) = myToString(mtrxTickers(i, 2))
                row(4) = myToString(mtrxTickers(i, 3))
                If boolYahooDisplay(i) = True Then
                    row(2) = "Yes"
                Else
                    row(2) = "No"
                End If
                ' The matrix index is kept as text in the hidden Index column. For example, entry
                ' 7 stores "7", and Done converts it back to find boolYahooDisplay(7).
                row(5) = CStr(i)
                Me.DataGrid1.Rows.Add(row)

            End If
        Next i
        'hide the index column 
        Me.DataGrid1.Columns("Index").Visible = False

    End Sub

    Private Sub DataGrid1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellClick
        Dim intActiveRow As Integer
        Dim intActiveCol As Integer
        Dim msglog As String
        Dim cellValue As String


        'handle single-click on selection cell
        intActiveRow = e.RowIndex
        intActiveCol = e.ColumnIndex
        ' Column 2 is Selected. Any value other than "Yes", including the "No" written by
        ' refreshTickers, toggles to "Yes", and "Yes" toggles to an empty string.
        If intActiveRow >= 0 AndAlso intActiveCol = 2 Then
            cellValue = CStr(Me.DataGrid1.Rows(intActiveRow).Cells(intActiveCol).Value)
            If cellValue = "Yes" Then
                Me.DataGrid1.Rows(intActiveRow).Cells(intActiveCol).Value = ""
            Else
                Me.DataGrid1.Rows(intActiveRow).Cells(intActiveCol).Value = "Yes"
            End If
        End If
    End Sub


    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        Dim i As Integer

        For i = 0 To Me.DataGrid1.Rows.Count - 1
            Me.DataGrid1.Rows(i).Cells(2).Value = "Yes"
        Next i
    End Sub

    Private Sub SelectNoneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectNoneToolStripMenuItem.Click
        Dim i As Integer

        For i = 0 To Me.DataGrid1.Rows.Count - 1
            ' An empty string counts as unselected, just like "No".
            Me.DataGrid1.Rows(i).Cells(2).Value = ""
        Next i

    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim indx As Integer
        Dim intrIdx As Integer
        Dim cellValue As String

        'set all flags to 0
        For i = 1 To UBound(mtrxTickers, 1)
            ' Every flag is cleared first, so entries without a grid row end up unselected.
            boolYahooDisplay(i) = False
        Next i

        'loop through datagrid and all rows with selection yes
        For i = 0 To DataGrid1.Rows.Count - 1
            cellValue = CStr(DataGrid1.Rows(i).Cells(2).Value)
            If cellValue = "Yes" Then
                'save selection in boolYahooDidplay
                intrIdx = CInt(DataGrid1.Rows(i).Cells(5).Value)
                ' The hidden Index value links the row to its matrix entry, so sorting or
                ' filtering the grid does not break the mapping.
                boolYahooDisplay(intrIdx) = True
            End If
        Next i

        'hide the window
        Me.Hide()
        'show the montage
        frmYahooQuotes.createMontage()

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        refreshTickers()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        ' The form is hidden without writing the flags, so the marks stay in the grid but do not
        ' reach the overview.
        Me.Hide()
    End Sub

    Private Sub tsbSaveTickers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSaveTickers.Click
        Dim ticker As String
        Dim intF As Integer
        Dim nTickers As Integer
        Dim intI As Integer

        'show a save file dialog
        Dim dlg As New SaveFileDialog()
        With dlg
            .DefaultExt = ".txt"
            .Filter = "Text File (*.txt)|*.txt|All files|*.*"
            .OverwritePrompt = True
            .Title = "Save Selected Tickers"
        End With

        If dlg.ShowDialog() = DialogResult.Cancel Then Exit Sub

        ticker = ""
        nTickers = UBound(mtrxTickers, 1)

        For i = 0 To DataGrid1.Rows.Count - 1
            If DataGrid1.Rows(i).Cells(2).Value = "Yes" Then
                ' A "#" follows every marked symbol. For example, marking ABC and XYZ writes
                ' "ABC#XYZ#", and marking nothing writes an empty file.
                ticker = ticker & DataGrid1.Rows(i).Cells(0).Value & "#"
            End If
        Next i

        ' Passing False overwrites an existing file rather than appending to it.
        Dim objWriter As New System.IO.StreamWriter(dlg.FileName, False)
        objWriter.Write(ticker)
        objWriter.Close()

        ticker = ""

    End Sub

    Private Sub tsbOpenTickers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpenTickers.Click
        Dim intI As Integer
        Dim intJ As Integer
        Dim tickers As String
        Dim ubnd As Integer

        Dim dlg As New OpenFileDialog()
        With dlg
            .DefaultExt = ".txt"
            .Filter = "Text File (*.txt)|*.txt|All files|*.*"
            .Title = "Open File With Tickers"
            .FileName = ""
        End With

        If dlg.ShowDialog() = DialogResult.Cancel Then Exit Sub

        Dim objReader As System.IO.TextReader = System.IO.File.OpenText(dlg.FileName)
        tickers = objReader.ReadToEnd()
        objReader.Close()


        ' Split on the trailing "#" also yields an empty last element. For example, "ABC#XYZ#"
        ' becomes {"ABC", "XYZ", ""}.
        Dim arrCurrTickers() As String = Split(tickers, "#")
        ubnd = arrCurrTickers.GetUpperBound(0)

        'unselect all the tickers in the grid
        For intI = 0 To DataGrid1.Rows.Count - 1
            ' Each row is cleared before matching, so rows whose symbol is absent from the file
            ' end up unmarked.
            DataGrid1.Rows(intI).Cells(2).Value = ""

            'now loop through the arrCurrTickers and mark Yes ticker is in list
            For intJ = 0 To ubnd
                ' A row is marked when its Ticker cell equals any element of the list exactly.
                ' Symbols in the file with no matching row are ignored.
                If arrCurrTickers(intJ) = DataGrid1.Rows(intI).Cells(0).Value Then
                    DataGrid1.Rows(intI).Cells(2).Value = "Yes"
                End If
            Next intJ
        Next intI


    End Sub

End Class
