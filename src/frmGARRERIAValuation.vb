''' <summary>
''' Lets the user pick a tradable, non-index stock, loads that stock's valuation inputs into Grid1
''' through a new fcfModel, and on Calculate has the model write results to Grid1 and details to
''' Grid2. initialize must run first: it fills the stock list and sets boolInitialized, which gates
''' the handlers that rebuild the grid. setupGrid reads boolDivModel, but setModelType rebuilds the
''' grid only through the checkbox change it may cause. Grid1 editing is handled by hand in the key
''' events, with oldtext holding a cell's starting text and newtext what has been typed since.
''' </summary>
Public Class frmGARRERIAValuation
    Public boolInitialized As Boolean
    Public boolDivModel As Boolean

    Private cFCFmodel As fcfModel
    Private stockNames As clsGARRERIAHashList
    Private oldtext As String
    Private newtext As String

    Public Sub initialize( _
                            ByVal stocks As clsGARRERIAHashList, _
                            ByVal strStockName As String)

        Dim stock As clsTraderStock
        Dim idx As Integer

        stockNames = stocks
        cmbStocks.Items.Clear()
        ' Every stock gets setSecurityParameters(0), even those left out of the list; idx stays 0
        ' when no name matches, so the first listed stock is selected.
        For Each stock In stockNames.values
            stock.setSecurityParameters(0)
            If stock.tradeAllowed And Not (stock.isIndex) Then cmbStocks.Items.Add(stock.secName)
            If stock.tradeAllowed And Not (stock.isIndex) And stock.secName = strStockName Then idx = cmbStocks.Items.Count - 1
        Next

        ' The flag is set before SelectedIndex is assigned, so the resulting SelectedIndexChanged
        ' event gets past its guard and builds the grid.
        boolInitialized = True
        If cmbStocks.Items.Count > 0 Then
            cmbStocks.SelectedIndex = idx
        End If
    End Sub
    Public Sub setModelType(ByVal strModel As String)
        ' The match ignores case and looks for a substring, so "Dividend" or "DIV" both select the
        ' dividend model.
        If strModel.ToLower.Contains("div") Then
            boolDivModel = True
            chkOneStage.Enabled = True
            If chkOneStage.CheckState = CheckState.Checked Then
                Me.Text = "One Stage Dividend Model (Constant Growth Model)"
            Else
                Me.Text = "Two Stage Dividend Model"
            End If
        Else
            boolDivModel = False
            ' FCFE is forced to two stages; unchecking fires CheckedChanged, which rebuilds the
            ' grid once initialized, and the check below then always takes the two-stage title.
            chkOneStage.CheckState = CheckState.Unchecked
            chkOneStage.Enabled = False
            If chkOneStage.CheckState = CheckState.Checked Then
                Me.Text = "One Stage FCFE Model"
            Else
                Me.Text = "Two Stage FCFE Model"
            End If
        End If


    End Sub
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Call GridCTRLc(Grid1)
    End Sub


    Private Sub CopyallToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyallToolStripMenuItem.Click
        Call GridCopyAll(Grid1)
    End Sub

    Private Sub cmdCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalculate.Click
        Try


            Dim i As Integer

            ' Blank or non-numeric value cells become "0" before calculating, so "abc" is shown
            ' and used as 0.
            For i = 0 To (Grid1.Rows - 1)
                If Grid1.TextMatrix(i, 1) = "" Then
                    Grid1.TextMatrix(i, 1) = "0"
                Else
                    If Not IsNumeric(Grid1.TextMatrix(i, 1)) Then
                        Grid1.TextMatrix(i, 1) = "0"
                    End If
                End If
            Next

            ' The flags are set again because the checkbox or model type may have changed since
            ' setupGrid built the model; any exception in this block ends the calculation and shows
            ' its message.
            If chkOneStage.CheckState = CheckState.Checked Then cFCFmodel.boolOneStage = True Else cFCFmodel.boolOneStage = False
            If boolDivModel Then cFCFmodel.boolFCFModel = False Else cFCFmodel.boolFCFModel = True

            cFCFmodel.calculateDivModel(Me, Grid1, Grid2)

            gridColWidth(Me, Grid1)
            gridColWidth(Me, Grid2)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try


    End Sub

    Private Sub frmGARRERIAValuation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing only hides the form, so the same instance and its state are reused when it is
        ' shown again.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmGARRERIAValuation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Grids fill the space above the status label with a 2 pixel margin: at the designed size,
        ' 559 - 23 - 88 - 2 = 446.
        Grid1.Height = Me.ClientRectangle.Height - lblStatus.Height - Grid1.Top - 2
        Grid2.Height = Grid1.Height
        Grid2.Width = Me.ClientRectangle.Width - Grid2.Left - 2

    End Sub
    Private Sub cmbStocks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStocks.SelectedIndexChanged
        If boolInitialized = False Then Exit Sub
        Call setupGrid()
    End Sub
    Private Sub frmGARRERIAValuation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        oldtext = ""
        newtext = ""
        Me.TopMost = True
        AlwaysVisibleToolStripMenuItem.Checked = True
    End Sub
    Public Sub setFont(ByVal fnt As Font)

        Grid1.Font = fnt
        Grid2.Font = fnt
        Call gridColWidth(Me, fnt, Grid1)
        Call gridColWidth(Me, fnt, Grid2)
    End Sub
    Private Sub setupGrid()
        If stockNames Is Nothing Then Exit Sub
        If stockNames.Count = 0 Then Exit Sub
        If Not stockNames(cmbStocks.Text) Then Exit Sub

        Try
            ' A new model is built for each selection or model change, so inputs and results from
            ' the previous stock are dropped.
            cFCFmodel = New fcfModel
            Dim stock As clsTraderStock
            stock = stockNames.item(cmbStocks.Text)
            If boolDivModel Then cFCFmodel.boolFCFModel = False Else cFCFmodel.boolFCFModel = True

            If chkOneStage.CheckState = CheckState.Checked Then cFCFmodel.boolOneStage = True Else cFCFmodel.boolOneStage = False

            cFCFmodel.price = stock.getPrice(13)

            ' The stock fills in the model's parameters, and then showFields writes them to Grid1.
            stock.setTutorFCFParameters(cFCFmodel)
            cFCFmodel.showFields(Grid1)

            Call gridColWidth(Me, Grid1)
        Catch ex As Exception
            cFCFmodel = Nothing
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try

    End Sub

    Private Sub AlwaysVisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysVisibleToolStripMenuItem.Click
        If AlwaysVisibleToolStripMenuItem.Checked = False Then
            AlwaysVisibleToolStripMenuItem.Checked = True
            Me.TopMost = True
        Else
            AlwaysVisibleToolStripMenuItem.Checked = False
            Me.TopMost = False
        End If
    End Sub
    Private Sub Grid1_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.ClickEvent
        ' Entering a cell records its text for Escape and clears newtext, so the first typed key
        ' replaces the old value instead of appending.
        oldtext = Grid1.Text
        newtext = ""

    End Sub
    Private Sub Grid1_KeyDownEvent(ByVal sender As Object, ByVal e As AxMSFlexGridLib.DMSFlexGridEvents_KeyDownEvent) Handles Grid1.KeyDownEvent
        Dim shift As Integer = e.shift
        Dim KeyCode As Integer = e.keyCode

        ' Plain Del (keycode 46 with no Shift, Ctrl or Alt) sets the cell to "0".
        If shift = 0 And KeyCode = 46 Then ' Del
            Grid1.Text = "0"
            newtext = ""
        End If

    End Sub
    Private Sub Grid1_KeyPressEvent(ByVal sender As Object, ByVal e As AxMSFlexGridLib.DMSFlexGridEvents_KeyPressEvent) Handles Grid1.KeyPressEvent
        ' Column 0 holds the labels and cannot be edited.
        If Grid1.Col = 0 Then Exit Sub

        If e.keyAscii = 8 Then 'BackSpace
            ' Backspace only removes characters typed since entering the cell; with none typed,
            ' the old text stays.
            If Len(newtext) = 0 Then Exit Sub
            If Len(newtext) = 1 Then
                newtext = ""
                Grid1.Text = newtext
            Else
                newtext = newtext.Substring(0, newtext.Length - 1)
                Grid1.Text = newtext
            End If

        ElseIf e.keyAscii = 27 Then 'Escape
            ' Escape restores the text the cell had when it was entered.
            newtext = oldtext
            Grid1.Text = newtext

        ElseIf e.keyAscii >= 32 And e.keyAscii <= 125 Then 'everything else
            ' Printable keys 32 to 125 are appended, so typing "7" into a cell showing "0.05"
            ' gives "7".
            newtext = newtext & Chr(e.keyAscii)
            Grid1.Text = newtext
        End If

    End Sub

    Private Sub Grid1_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.RowColChange
        oldtext = Grid1.Text
        newtext = ""
    End Sub

    Private Sub CopyCalculationDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyCalculationDetailsToolStripMenuItem.Click
        Call GridCopyAll(Grid2)
    End Sub

    Private Sub UserTipToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserTipToolStripMenuItem.Click
        Dim strURL As String

        ' The help page opens in the client's trader browser tab, not in a separate window.
        strURL = strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_Valuation.htm"
        My.Forms.frmClient.browserTrader.Navigate(strURL)
        My.Forms.frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
    End Sub
    Public Sub resetParameters()
        Dim stock As clsTraderStock

        ' Refreshes every stock's parameters and then rebuilds the grid for the current selection;
        ' initialize must have set stockNames first.
        For Each stock In stockNames.values

            stock.setSecurityParameters(0)
        Next
        Call setupGrid()

    End Sub

    Private Sub ParametersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParametersToolStripMenuItem.Click
        My.Forms.frmClient.showParameterWindow("Analytical Support Parameters")
    End Sub

    Private Sub chkOneStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOneStage.CheckedChanged
        ' Checkbox changes made before initialize are ignored, because there is no stock list yet.
        If boolInitialized = False Then Exit Sub
        setupGrid()

    End Sub
End Class
