#Region "  ver 2.2.x Imports 	"
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

#End Region

''' <summary>
''' Serves as the ticker window, showing the FlexGrid or a DataGridView of web quotes at the same
''' place, and also as the connection log. Closing only hides it, so its grids and settings persist
''' between showings.
''' </summary>
Public Class frmSupport
    ''' <summary>
    ''' Set through setDblClick; when True, a double click or left-button release on the FlexGrid,
    ''' and entering any dgQuotes cell, opens a quote for that row's ticker.
    ''' </summary>
    Private boolDblClickQuote As Boolean = False
    ''' <summary>
    ''' Only stored and returned through isQuoteWindow; nothing in this class reads it.
    ''' </summary>
    Private boolQuoteWindow As Boolean = False
    ''' <summary>
    ''' Handed to grdFind on each Find, so a search position is kept between Find calls.
    ''' </summary>
    Public searchStart As Integer
    Public searchEnd As Integer

    ''' <summary>
    ''' Holds the text returned by the FlexGrid form of grdFind, so the next Find on that grid
    ''' starts from the last search.
    ''' </summary>
    Private searchString As String
    Public aSecName As String
    Public aCurrName As String
    Public aAnalytic As String
    ''' <summary>
    ''' These constants are both the column names used to address cells and the header texts that
    ''' CellEnter and CellMouseMove switch on. The Chart and Quote image columns get only a header
    ''' text, so those handlers find them by header alone; renaming a header here changes which
    ''' branch runs.
    ''' </summary>
    Private Const qTicker As String = "Ticker"
    Private Const qSecurity As String = "Security"
    Private Const qChart As String = "Chart"
    Private Const qQuote As String = "Quote"
    Private Const qCurrency As String = "Currency"
    Private Const qDescription As String = "Description"
    Private Const qSpread As String = "Bid-Ask Spread"
    Private Const qBidSpread As String = "Last-Bid"
    Private Const qAskSpread As String = "Ask-Last"

    ''' <summary>
    ''' Hiding the label moves the grid up to the label's own Top so the grid fills the gap; showing
    ''' it puts the grid one pixel below the label. Top must be set before resizeMe, because
    ''' resizeMe works out the grid height from Top.
    ''' </summary>
    Public Property showLabel() As Boolean
        Get
            Return Label1.Visible
        End Get
        Set(ByVal value As Boolean)
            Label1.Visible = value
            MenuItemUserTip.Visible = value
            If Not value Then
                grdPortfolio.Top = Label1.Top
            Else
                grdPortfolio.Top = Label1.Top + Label1.Height + 1
            End If
            resizeMe()
        End Set
    End Property
    Public Property showMontageButton() As Boolean
        Get
            Return mnuWebMontage.Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then
                mnuWebMontage.Visible = True
            Else
                mnuWebMontage.Visible = False
            End If
        End Set
    End Property

    Public Property isQuoteWindow() As Boolean
        Get
            Return boolQuoteWindow
        End Get
        Set(ByVal value As Boolean)
            boolQuoteWindow = value
        End Set
    End Property

    Public Property setDblClick() As Boolean
        Get
            Return boolDblClickQuote
        End Get
        Set(ByVal value As Boolean)
            boolDblClickQuote = value
        End Set
    End Property

    ''' <summary>
    ''' Hides rather than closes, then gives focus back to the main client window.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Hide()
        frmClient.Activate()
    End Sub
    ''' <summary>
    ''' Copies from whichever grid is showing; dgQuotes is checked first, and the FlexGrid is used
    ''' only when dgQuotes is hidden.
    ''' </summary>
    Private Sub CopySelectionCTRLCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopySelectionCTRLCToolStripMenuItem.Click
        If dgQuotes.Visible Then
            dataGridCtrlC(dgQuotes)
        Else
            GridCTRLc(grdPortfolio)
        End If
    End Sub

    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem.Click
        If dgQuotes.Visible Then
            dataGridCopyAll(dgQuotes)
        Else
            GridCopyAll(grdPortfolio)
        End If
    End Sub
    ''' <summary>
    ''' Cancelling the close keeps the form from being disposed, so it can be shown again with its
    ''' data; the result is the same as the Close menu item.
    ''' </summary>
    Private Sub frmSupport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
            frmClient.Activate()
        End If
    End Sub

    ''' <summary>
    ''' The three Opacity items set 0.5, 0.75 and 1.0; nothing here saves or restores the choice.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        Me.Opacity = 0.5
    End Sub
    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Me.Opacity = 0.75
    End Sub
    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        Me.Opacity = 1.0
    End Sub

    Private Sub grdPortfolio_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdPortfolio.DblClick

        If boolDblClickQuote Then
            quoteDblClick(grdPortfolio)
        End If
    End Sub

    ''' <summary>
    ''' Acts only on the left button (button code 1) and when the dbl-click flag is set. Row 0 is
    ''' skipped because it is the header row; otherwise the ticker in column 0 and the clicked
    ''' column go to supportClickNew, and any exception is swallowed so a failed click does nothing.
    ''' </summary>
    Private Sub grdPortfolio_MouseUpEvent(ByVal sender As Object, ByVal e As AxMSFlexGridLib.DMSFlexGridEvents_MouseUpEvent) Handles grdPortfolio.MouseUpEvent
        If boolDblClickQuote And e.button = 1 Then
            If grdPortfolio.Row = 0 Then
                Exit Sub
            End If

            Try
                supportClickNew(grdPortfolio.TextMatrix(grdPortfolio.Row, 0), grdPortfolio.Col)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' On dgQuotes the grdFind result is discarded; on the FlexGrid the returned search text is
    ''' kept for the next call.
    ''' </summary>
    Private Sub FindToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindToolStripMenuItem.Click
        If dgQuotes.Visible Then
            grdFind(dgQuotes, False, searchStart, searchEnd)
        Else
            searchString = grdFind(grdPortfolio, searchStart, searchEnd, searchString)
        End If
    End Sub

    ''' <summary>
    ''' Builds the page address from the strGARRERIAPath prefix, loads it in the main client's trader
    ''' browser and then brings that tab forward.
    ''' </summary>
    Private Sub MenuItemUserTip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemUserTip.Click
        frmClient.browserTrader.Navigate(strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_QuoteWindow.htm")
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
    End Sub

    Private Sub frmSupport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        resizeMe()
    End Sub

    ''' <summary>
    ''' Refuses to open ticker selection unless the client socket is connected. The list is
    ''' refreshed before Show so the user never sees stale entries, and TopMost is set afterwards so
    ''' it stays above this window, which is itself topmost.
    ''' </summary>
    Private Sub SelectTickersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectTickersToolStripMenuItem.Click
        If Not cClientSocket.getConnectedState() Then
            traderMsgBox("You have to login to select tickers", Color.Red)
            Exit Sub
        End If

        frmSelectTickers.refreshTickers()
        frmSelectTickers.Show()
        frmSelectTickers.TopMost = True
    End Sub

    Private Sub ShowMontageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMontageToolStripMenuItem.Click
        frmYahooQuotes.createMontage()
    End Sub
    ''' <summary>
    ''' Both grids share one size because they sit at the same spot and only one is visible at a
    ''' time. Example: a 509x454 client area with grid Top 53 gives 506 wide and 454 - 53 - 2 = 399
    ''' high.
    ''' </summary>
    Private Sub resizeMe()
        grdPortfolio.Width = Me.ClientSize.Width - 3
        grdPortfolio.Height = Me.ClientSize.Height - grdPortfolio.Top - 2
        dgQuotes.Width = grdPortfolio.Width
        dgQuotes.Height = grdPortfolio.Height
    End Sub
    ''' <summary>
    ''' Stacks menu, label and grid one pixel apart: a 24-high menu at 0 puts the label at 25, and a
    ''' 27-high label puts the grid at 53. dgQuotes is placed on the grid's corner so the two can be
    ''' swapped by visibility alone.
    ''' </summary>
    Private Sub frmSupport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grdPortfolio.Left = 0
        Label1.Left = 0
        Label1.Top = MenuStrip1.Top + MenuStrip1.Height + 1
        grdPortfolio.Top = Label1.Top + Label1.Height + 1
        With dgQuotes
            .Left = grdPortfolio.Left
            .Top = grdPortfolio.Top
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(255, 255, 192)
        End With
        Me.TopMost = True
        setFont(defFont)
    End Sub
    ''' <summary>
    ''' dgQuotes resizes its own columns for the new font; the FlexGrid widths are set by
    ''' gridColWidth from the font.
    ''' </summary>
    Public Sub setFont(ByVal fnt As Font)
        With dgQuotes
            .Font = fnt
            .AutoResizeColumns()
        End With
        With grdPortfolio
            .Font = fnt
            gridColWidth(Me, fnt, grdPortfolio)

        End With
    End Sub

    ''' <summary>
    ''' Autofits each grid only while it is visible, so the hidden one keeps its widths.
    ''' </summary>
    Private Sub AutofitColumnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutofitColumnsToolStripMenuItem.Click
        If grdPortfolio.Visible Then
            frmClient.autoColwidth(grdPortfolio)
        End If
        If dgQuotes.Visible Then
            dgQuotes.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End If
    End Sub
    ''' <summary>
    ''' True swaps to dgQuotes, rebuilds its columns and rows and rewrites the title and the label
    ''' text and colour. False only swaps visibility and the title, leaving the label as it was.
    ''' </summary>
    Public Sub showDGQuotes(ByVal boolOn As Boolean)
        If boolOn Then
            grdPortfolio.Visible = False
            dgQuotes.Visible = True
            initializeDataGridView(dgQuotes, False)
            setupWebQuoteDisplay()
            Me.Text = "Ticker Window"
            Label1.Text = "Click on a Quote icon to get quotes and trade" & Environment.NewLine & _
            "Click on Chart icon to see a real time chart"
            Label1.TextAlign = ContentAlignment.TopCenter
            Label1.BackColor = Color.AliceBlue
        Else
            grdPortfolio.Visible = True
            dgQuotes.Visible = False
            Me.Text = "Ticker Window.  Double click on a Ticker to trade"
        End If
    End Sub
    ''' <summary>
    ''' Column order is Ticker, Name, Chart icon, Quote icon, Currency, Description, Spread. One
    ''' empty row is added per ticker whose tickerDisplay is above zero, from index 1;
    ''' updateWebQuote later writes to row tickerDisplay(i) - 1, so those values must run from 1 to
    ''' the row count without repeats.
    ''' </summary>
    Private Sub setupWebQuoteDisplay()
        dgQuotes.Columns.Clear()
        dgQuotes.Columns.Add(qTicker, qTicker)
        dgQuotes.Columns.Add(qSecurity, "Name")

        Dim wbColumn As New DataGridViewImageColumn
        wbColumn.HeaderText = qChart
        wbColumn.Image = Me.ImageList1.Images(0)
        wbColumn.ImageLayout = DataGridViewImageCellLayout.Normal
        dgQuotes.Columns.Add(wbColumn)

        wbColumn = New DataGridViewImageColumn
        wbColumn.HeaderText = qQuote
        wbColumn.Image = Me.ImageList1.Images(1)
        wbColumn.ImageLayout = DataGridViewImageCellLayout.Normal
        dgQuotes.Columns.Add(wbColumn)

        dgQuotes.Columns.Add(qCurrency, qCurrency)
        dgQuotes.Columns.Add(qDescription, qDescription)
        dgQuotes.Columns.Add(qSpread, qSpread)
        Dim i As Integer
        For i = 1 To UBound(mtrxTickers)
            If tickerDisplay(i) > 0 Then
                dgQuotes.Rows.Add()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Refreshes every displayed row from the market data arrays, colouring cells by price movement
    ''' and filling the spread, and feeds the tick history of every ticker whose tick data exists,
    ''' whether displayed or not.
    ''' </summary>
    Public Sub updateWebQuote()

        grdPortfolio.Visible = False
        dgQuotes.Visible = True
        Me.Text = "Ticker Window"

        Dim i As Integer, intRow As Integer, rnd As New Random()
        Dim sngCurrBid As Single
        Dim dblSpreadBid As Single, dblSpreadAsk As Single
        Dim sngCurrAsk As Single, intDecimals As Integer, sngCurrMid As Single
        'update the display
        Randomize()
        For i = 1 To UBound(mtrxTickers)
            If tickerDisplay(i) > 0 Then
                ' tickerDisplay holds a 1-based row number; a value of 3 writes to row index 2.
                intRow = tickerDisplay(i) - 1
                dgQuotes.Rows(intRow).Cells(qTicker).Value = mtrxMktData(i, 1)
                sngCurrMid = myToSingle(mtrxMktData(i, 6))
                intDecimals = getDecimalPlaces(mtrxMktData(i, 6))

                ' The Name cell compares market column 6 with column 8: 101.5 against 100 turns it
                ' lime, a lower value red, and an equal one the default pale yellow.
                dblSpreadBid = sngCurrMid - myToSingle(mtrxMktData(i, 8))
                If dblSpreadBid > 0 Then
                    dgQuotes.Rows(intRow).Cells(qSecurity).Style.BackColor = Color.Lime
                ElseIf dblSpreadBid < 0 Then
                    dgQuotes.Rows(intRow).Cells(qSecurity).Style.BackColor = Color.Red
                Else : dgQuotes.Rows(intRow).Cells(qSecurity).Style.BackColor = Color.FromArgb(255, 255, 192)
                End If

                ' The Ticker cell compares column 6 with the value saved on the previous update;
                ' the current value is stored only after the comparison, so each call colours
                ' against the one before.
                dblSpreadBid = sngCurrMid - myToSingle(mtrxMktDataOld(i, 6))
                If dblSpreadBid > 0 Then
                    dgQuotes.Rows(intRow).Cells(qTicker).Style.BackColor = Color.Lime
                ElseIf dblSpreadBid < 0 Then
                    dgQuotes.Rows(intRow).Cells(qTicker).Style.BackColor = Color.Red
                Else : dgQuotes.Rows(intRow).Cells(qTicker).Style.BackColor = Color.FromArgb(255, 255, 192)
                End If

                dblSpreadBid = sngCurrMid - myToSingle(mtrxMktDataOld(i, 6))
                mtrxMktDataOld(i, 6) = mtrxMktData(i, 6)

                dgQuotes.Rows(intRow).Cells(qSecurity).Value = mtrxTickers(i, 2)
                dgQuotes.Rows(intRow).Cells(qCurrency).Value = mtrxTickers(i, 3)
                ' A non-blank text in ticker column 15 wins; otherwise the security type's
                ' description is looked up. If the lookup throws the cell is blanked, and if
                ' securities returns False the cell keeps its previous value.
                If mtrxTickers(i, 15).Trim <> "" Then
                    dgQuotes.Rows(intRow).Cells(qDescription).Value = mtrxTickers(i, 15)
                Else
                    Try
                        If securities(mtrxTickers(i, 2)) Then
                            Dim tempcode As Integer = securities.item(mtrxTickers(i, 2)).secType
                            dgQuotes.Rows(intRow).Cells(qDescription).Value = strSecDescription(tempcode)
                        End If
                    Catch ex As Exception
                        dgQuotes.Rows(intRow).Cells(qDescription).Value = ""
                    End Try
                End If

                ' Spread is market column 11 minus column 9, shown to four decimals: 1.2350 -
                ' 1.2340 shows 0.0010, and a negative result shows Crossed. A conversion failure
                ' leaves the previous spread in the cell.
                Try
                    sngCurrAsk = myToSingle(mtrxMktData(i, 11))
                    sngCurrBid = myToSingle(mtrxMktData(i, 9))
                    dblSpreadAsk = sngCurrAsk - sngCurrBid
                    If dblSpreadAsk >= 0 Then
                        dgQuotes.Rows(intRow).Cells(qSpread).Value = FormatNumber(dblSpreadAsk, 4)
                    Else : dgQuotes.Rows(intRow).Cells(qSpread).Value = "Crossed"
                    End If

                Catch ex As Exception

                End Try
            End If
            ' Sits outside the display check, so tick history grows for hidden tickers too.
            If tickData(mtrxMktData(i, 1)) Then
                tickData.item(mtrxMktData(i, 1)).addTick(mtrxMktData(i, 2), mtrxMktData(i, 4), mtrxMktData(i, 6))
            End If
        Next

        ' Columns are fitted once, after all rows are filled, rather than per cell.
        dgQuotes.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        dgQuotes.Refresh()
    End Sub
    ''' <summary>
    ''' Counts the digits after the first server-culture decimal separator, capped at 6. With "." as
    ''' the separator, "1.23456789" gives 8 capped to 6, and "100" gives 0.
    ''' </summary>
    Private Function getDecimalPlaces(ByVal xNew As String) As Integer

        Dim y As String = serverCultureInfo.NumberFormat.NumberDecimalSeparator
        Dim intDecimal As Integer

        If xNew.Contains(y) Then
            intDecimal = xNew.Substring(xNew.IndexOf(y) + 1).Length
        Else
            intDecimal = 0
        End If

        If intDecimal > 6 Then
            intDecimal = 6
        End If

        Return intDecimal
    End Function
    ''' <summary>
    ''' Runs whenever a cell becomes current, by mouse or keyboard. With the dbl-click flag set, a
    ''' quote opens for the row's ticker before the column is even checked. The Chart column selects
    ''' the matching item in the client's chart combo and shows the chart tab; if no item matches,
    ''' the selection is unchanged but the tab still switches.
    ''' </summary>
    Private Sub dgQuotes_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgQuotes.CellEnter
        Dim strHeader As String
        Dim strTicker As String
        Dim cmbItem As comboBoxItems
        Dim strChart As String
        Dim strQuote As String
        If boolDblClickQuote Then
            strTicker = CType(dgQuotes.Rows(e.RowIndex).Cells(qTicker).Value, String)
            quoteDblClick(strTicker)
        End If
        If (e.ColumnIndex < 0) Then
            Exit Sub
        End If
        strHeader = dgQuotes.Columns(e.ColumnIndex).HeaderText
        Select Case strHeader
            Case qTicker

            Case qSecurity
            Case qChart
                strChart = CType(dgQuotes.Rows(e.RowIndex).Cells(qTicker).Value, String)
                For Each cmbItem In frmClient.cmbSecChart.Items
                    If cmbItem.strItem = strChart Then
                        frmClient.cmbSecChart.SelectedItem = cmbItem
                        Exit For
                    End If
                Next cmbItem
                frmClient.tabBrowsers.SelectTab("tabChart")
            Case qQuote

                strQuote = CType(dgQuotes.Rows(e.RowIndex).Cells(qTicker).Value, String)
                quoteDblClick(strQuote)

            Case qCurrency
            Case qDescription
        End Select
    End Sub
    ''' <summary>
    ''' Sets the tooltip from the column under the mouse; a hit outside any row returns -1 and
    ''' leaves the tooltip as it is.
    ''' </summary>
    Private Sub dgQuotes_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgQuotes.CellMouseMove
        Dim intRow As Integer, intCol As Integer
        Dim strHeader As String
        intRow = dgQuotes.HitTest(e.X, e.Y).RowIndex
        If intRow = -1 Then
            Exit Sub
        End If
        intCol = dgQuotes.HitTest(e.X, e.Y).ColumnIndex
        strHeader = dgQuotes.Columns(intCol).HeaderText
        Select Case strHeader
            Case qTicker
                ToolTip1.SetToolTip(dgQuotes, "")
            Case qSecurity
                ToolTip1.SetToolTip(dgQuotes, "")
            Case qChart
                ToolTip1.SetToolTip(dgQuotes, "Click to see a real time chart")
            Case qQuote
                ToolTip1.SetToolTip(dgQuotes, "Click to see a quote ")
            Case qCurrency
                ToolTip1.SetToolTip(dgQuotes, "")
            Case qDescription
                ToolTip1.SetToolTip(dgQuotes, "")

        End Select
    End Sub
    Private Sub dgQuotes_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgQuotes.CellPainting

    End Sub
    ''' <summary>
    ''' Reads Checked after CheckOnClick has toggled it, so TopMost follows the tick; the item
    ''' starts checked, matching the TopMost set in Load.
    ''' </summary>
    Private Sub AlwaysOnTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysOnTopToolStripMenuItem.Click
        If Me.AlwaysOnTopToolStripMenuItem.Checked Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Switches frmConnLog into log mode: no label or montage menu, dgQuotes shown with four
    ''' columns, and the operating system and .NET runtime versions as its first rows. The columns
    ''' are added before addConnectionItem is called, so its empty-columns check does not call back
    ''' here.
    ''' </summary>
    Public Sub setupConnLog()
        frmConnLog.isQuoteWindow = False
        frmConnLog.showLabel = False
        frmConnLog.showMontageButton = False
        frmConnLog.Text = "Connection log"
        initializeDataGridView(dgQuotes, False)
        frmConnLog.grdPortfolio.Visible = False
        frmConnLog.dgQuotes.Visible = True
        dgQuotes.Columns.Clear()
        dgQuotes.Columns.Add("servertime", "Server Time")
        dgQuotes.Columns.Add("time", "Local Time")
        dgQuotes.Columns.Add("header", "Activity")
        dgQuotes.Columns.Add("Log", "Value")
        addConnectionItem("Operating system", Environment.OSVersion.ToString)
        addConnectionItem(".Net Version", System.Runtime.InteropServices.RuntimeEnvironment.GetSystemVersion)
    End Sub

    ''' <summary>
    ''' Builds the log on first use if no columns exist yet. Each row holds the server time string,
    ''' the local time with milliseconds (for example 14:03:07:042), the activity and its value.
    ''' </summary>
    Public Sub addConnectionItem(ByVal strHeader As String, ByVal strItem As String)
        If dgQuotes.Columns.Count = 0 Then
            setupConnLog()
        End If

        Dim avalues As New List(Of String)(4)
        avalues.Add(strServerTime)
        avalues.Add(Now.ToString("HH:mm:ss:fff"))
        avalues.Add(strHeader)
        avalues.Add(strItem)
        dgQuotes.Rows.Add(avalues.ToArray)

    End Sub

End Class
