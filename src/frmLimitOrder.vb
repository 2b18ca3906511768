Imports System.Globalization
Imports System.Windows
Imports System.Windows.Forms

Public Class frmLimitOrder
    ''' <summary>
    ''' Column names are the strings "0" through "5", not header text. setupLODG creates the columns
    ''' under these names, and every cell lookup, such as dg1(cTickerCol, row) or
    ''' dgr.Cells(cSelectCol), goes through them. Changing a value here therefore only stays
    ''' consistent if setupLODG is rebuilt with it.
    ''' </summary>
    Private Const cOrderIDCol As String = "0"
    Private Const cTickerCol As String = "1"
    Private Const cOrderTypeCol As String = "2"
    Private Const cPriceCol As String = "3"
    Private Const cQtyCol As String = "4"
    Private Const cSelectCol As String = "5"

    ''' <summary>
    ''' setFormType sets this. cmdNewOrder_Click, cmdModifyExisting_Click, cmdDeleteExisting_Click,
    ''' cmdDeleteAll_Click, cmdRefresh_Click and getOrderType all branch on it, so one form class
    ''' serves both the limit/stop book and the parked-order list.
    ''' </summary>
    Public boolParkedOrders As Boolean = False  ' this switches the functionality between limit orders and parked orders

    Private Sub cmdFindTicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindTicker.Click

        ' mtrxTickers stays Nothing until the ticker table is loaded, so its absence is treated as
        ' not logged in.
        If mtrxTickers Is Nothing Then
            traderMsgBox("You must first log in to the server", Color.Red)
            Return
        End If

        Dim tcbi As comboBoxItems
        Dim intRows, intReturnRow As Integer

        Dim strTic As String = txtTicker.Text
        ' Both the search text and each ticker are lowercased, so matching ignores case.
        strTic = strTic.ToLower

        If strTic = "" Then
            traderMsgBox("Please enter part or all of a ticker", Color.Red)
            Return
        End If

        ' Results from any earlier search are discarded before the new list is built.
        cmbTickerResults.Items.Clear()

        intRows = UBound(mtrxTickers, 1)

        Dim strLoTic As String
        ' The first pass adds only exact matches and starts at row 2 of the ticker matrix. Column
        ' 1 holds the ticker, and rows whose tickerDisplay value is not positive are skipped.
        ' Because exact matches are added first, selecting index 0 below picks the exact ticker
        ' when one exists.
        For intReturnRow = 2 To intRows
            strLoTic = mtrxTickers(intReturnRow, 1)
            strLoTic = strLoTic.ToLower
            If strLoTic = strTic And tickerDisplay(intReturnRow) > 0 Then
                tcbi = New comboBoxItems
                tcbi.strItem = mtrxTickers(intReturnRow, 1)
                ' itemData keeps the matrix row index, so a chosen combo entry can be traced back
                ' to its row in mtrxTickers.
                tcbi.itemData = intReturnRow
                Me.cmbTickerResults.Items.Add(tcbi)
            End If
        Next

        For intReturnRow = 2 To intRows
            strLoTic = mtrxTickers(intReturnRow, 1)
            strLoTic = strLoTic.ToLower
            ' InStr returns a 1-based position, so any value above zero means the search text
            ' appears somewhere in the ticker. For example, "ab" matches "cab"; the exact "ab" was
            ' already added by the first pass.
            If InStr(strLoTic, strTic) > 0 And strLoTic <> strTic And tickerDisplay(intReturnRow) > 0 Then
                tcbi = New comboBoxItems
                tcbi.strItem = mtrxTickers(intReturnRow, 1)
                tcbi.itemData = intReturnRow
                Me.cmbTickerResults.Items.Add(tcbi)

            End If
        Next
        If Me.cmbTickerResults.Items.Count = 0 Then
            traderMsgBox("No matching ticker(s) found", Color.Red)
        Else
            ' Setting SelectedIndex raises cmbTickerResults_SelectedIndexChanged. That copies the
            ' chosen ticker into txtTicker and clears lblOrderID.
            Me.cmbTickerResults.SelectedIndex = 0

        End If
    End Sub

    Private Sub frmLimitOrder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the close keeps this instance alive and only hides it. The grid contents,
        ' chosen mode and field values are still there when the form is shown again.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub frmLimitOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setFont(defFont)

    End Sub

    Public Sub setFont(ByVal fnt As Font)
        ' After a font change the columns are resized so their widths fit the new text size.
        dg1.Font = fnt
        dg1.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' This rebuilds the grid from scratch: five read-only text columns and an editable check-box
    ''' column. setFormType calls it before touching dg1.Columns(cSelectCol), because that column
    ''' does not exist until this runs.
    ''' </summary>
    Private Sub setupLODG()
        With dg1
            .AllowUserToAddRows = False ' don't allow user to add rows
            .AllowUserToResizeRows = False ' don't allow user to resize rows vertically
            .AllowUserToDeleteRows = False ' don't allow user to delete rows
            .BackgroundColor = Color.LightYellow
            .RowHeadersVisible = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            .ScrollBars = ScrollBars.Both
            .RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
            ' Under Mono the resize throws while no row header is displayed; the width then stays.
            Try
                .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders)
            Catch ex As ArgumentOutOfRangeException
            End Try

        End With

        dg1.Columns.Clear()
        dg1.Columns.Add(cOrderIDCol, "OrderID")
        dg1.Columns(cOrderIDCol).ReadOnly = True
        dg1.Columns.Add(cTickerCol, "Ticker")
        dg1.Columns(cTickerCol).ReadOnly = True
        dg1.Columns.Add(cOrderTypeCol, "OrderType")
        dg1.Columns(cOrderTypeCol).ReadOnly = True
        dg1.Columns.Add(cPriceCol, "Price")
        dg1.Columns(cPriceCol).ReadOnly = True
        dg1.Columns.Add(cQtyCol, "Quantity")
        dg1.Columns(cQtyCol).ReadOnly = True
        Dim chk As New DataGridViewCheckBoxColumn
        chk.HeaderText = "Select"
        chk.Name = cSelectCol
        chk.ReadOnly = False
        dg1.Columns.Add(chk)

        ' Freezing column 0 keeps the OrderID visible while the grid is scrolled sideways.
        dg1.Columns(0).Frozen = True

    End Sub

    ''' <summary>
    ''' This must be called once before the form is used. It creates the grid columns and fixes the
    ''' mode for later button clicks. Parked mode relabels the buttons so that "Modify" becomes
    ''' "Submit Selected".
    ''' </summary>
    Public Sub setFormType(ByVal boolParked As Boolean)
        setupLODG()
        If boolParked = True Then
            boolParkedOrders = True
            Me.Text = "Parked Orders"
            Me.cmdNewOrder.Text = "Add Order"
            Me.cmdModifyExisting.Text = "Submit Selected"
        Else
            ' need to remove market order option
            rdMktOrder.Visible = False
            ' This centres the Limit option in the panel. With the designer sizes (panel 179,
            ' radio 75), (179 - 75) / 2 places it at 52.
            rdLimit.Left = (Panel1.Width - rdLimit.Width) / 2

            ' Limit/stop mode has no batch submit, so the selection check boxes are hidden.
            dg1.Columns(cSelectCol).Visible = False

            Me.Text = "Limit and Stop Orders"
        End If
    End Sub

    Private Sub cmdListTickers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListTickers.Click

        If mtrxTickers Is Nothing Then
            traderMsgBox("You must first log in to the server", Color.Red)
            Return
        End If

        ' fillTickers fills the combo with the full ticker list, in contrast to the filtered
        ' search in cmdFindTicker_Click.
        fillTickers(Me.cmbTickerResults)
        If Me.cmbTickerResults.Items.Count = 0 Then
            traderMsgBox("No ticker(s) found", Color.Red)
        Else
            Me.cmbTickerResults.SelectedIndex = 0

        End If
    End Sub

    ''' <summary>
    ''' On success the ticker is returned in the matrix's own casing, and txtTicker is rewritten to
    ''' that casing. On failure the user is shown a message.
    ''' </summary>
    Private Function checkValidTicker() As String
        ' check if there is a valid ticker
        ' return "" if no valid ticker; otherwise, return ticker
        If mtrxTickers Is Nothing Then
            traderMsgBox("You must first log in to the server", Color.Red)
            Return False
        End If

        Dim strTic As String = Me.txtTicker.Text
        If strTic = "" Then
            traderMsgBox("Please enter/select a valid ticker", Color.Red)
            Return ""
        End If
        strTic = strTic.ToLower
        Dim i As Integer = UBound(mtrxTickers, 1)
        For row = 1 To i
            ' The comparison is case-insensitive because both sides are lowercased.
            If myToString(mtrxTickers(row, 1).ToLower = strTic) Then
                txtTicker.Text = mtrxTickers(row, 1)
                strTic = txtTicker.Text
                Return strTic
            End If
        Next
        traderMsgBox(strTic & " is not a valid ticker.  Please enter/select a valid ticker", Color.Red)
        Return ""

    End Function

    Private Function checkValidOrder(ByVal strOrderType As String, ByVal strTicker As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' This builds a new limit, stop or trailing order. The fields are ticker, order type and
    ''' parameters, separated by ChrW(28). Price and quantity inside the parameter field are
    ''' separated by ChrW(31). The order type string itself is used as the message type.
    ''' </summary>
    Private Sub sendLimitOrder()
        Dim strTic As String = checkValidTicker()
        If strTic = "" Then Return
        Dim strType As String = getOrderType()
        If strType = "" Then Return
        Dim decQty, decPrice As Decimal

        ' now check quantity
        Decimal.TryParse(txtQty.Text, decQty)
        ' A failed TryParse leaves the value at 0, so text that is not a number is rejected by the
        ' same positive check.
        If decQty <= 0 Then
            traderMsgBox("Please enter a positive quantity", Color.Red)
            Return
        End If

        Decimal.TryParse(txtPrice.Text, decPrice)
        If decPrice <= 0 Then
            traderMsgBox("Please enter a positive limit/stop price", Color.Red)
            Return
        End If

        ' Both numbers are written with four decimals in serverCultureInfo, so the server reads
        ' them the same way whatever the user's locale. For example, price 12.5 and quantity 100
        ' give "12.5000", ChrW(31), "100.0000" when the server culture uses a period.
        Dim strParams As String = decPrice.ToString("F4", serverCultureInfo) & ChrW(31) & decQty.ToString("F4", serverCultureInfo)

        sendMessageToServer(strType, strTic & ChrW(28) & strType & ChrW(28) & strParams & ChrW(28), True)

    End Sub

    ''' <summary>
    ''' For a parked order the price is appended to the order type after "/", for example "limit
    ''' cashbuy/12.5000". A market parked order carries the bare type, such as "cashbuy".
    ''' showParkedOrders splits on that "/" to tell the two apart.
    ''' </summary>
    Private Sub addParkedOrder()
        If Not boolTradeAllowed Then
            traderMsgBox("Trading is halted", Color.Red)
            Return
        End If
        Dim strTic As String = checkValidTicker()
        If strTic = "" Then Return
        Dim strType As String = getOrderType()
        If strType = "" Then Return
        Dim dblPrice, dblQty As Double

        dblQty = myToDouble(txtQty.Text)
        If dblQty <= 0 Then
            traderMsgBox("Please enter a positive quantity", Color.Red)
            Return
        End If

        Dim strPrice As String

        If rdMktOrder.Checked = False Then
            dblPrice = myToDouble(txtPrice.Text)
            If dblPrice <= 0 Then
                traderMsgBox("Please enter a positive limit/stop price or trail amount", Color.Red)
                Return
            End If
            strPrice = "/" & dblPrice.ToString("F4", serverCultureInfo)


        Else
            strPrice = ""
        End If

        ' After submitting, a get_po request is sent so the parked list can be refreshed with the
        ' new order.
        sendMessageToServer("submit_po", strTic & ChrW(28) & strType & strPrice & ChrW(28) & dblQty.ToString("F4", serverCultureInfo) & ChrW(28), True)
        'send get_po
        sendMessageToServer("get_po", "get_po", True)
    End Sub


    Private Sub cmdNewOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewOrder.Click

        If mtrxTickers Is Nothing Then
            traderMsgBox("You must first log in to the server", Color.Red)
            Return
        End If

        If Not boolTradeAllowed Then
            traderMsgBox("Trading is halted", Color.Red)
            Return
        End If

        ' The mode flag decides whether the order goes straight to the book or into the parked
        ' list.
        If boolParkedOrders = False Then
            sendLimitOrder()
        Else
            addParkedOrder()
        End If

    End Sub


    ''' <summary>
    ''' This changes the price and quantity of the order whose ID is in lblOrderID, which
    ''' dg1_CellContentClick fills. The ticker is taken from txtTicker as it stands, and the order
    ''' ID travels as a fourth field after the trailing ChrW(28).
    ''' </summary>
    Private Sub modifyLimitOrder()
        ' modify an existing limit order
        ' must have a limit order (not market order)

        Dim decPrice, decQty As Decimal

        Decimal.TryParse(txtPrice.Text, decPrice)
        If decPrice <= 0 Then
            traderMsgBox("Please enter a positive limit/stop price", Color.Red)
            Return
        End If

        Decimal.TryParse(txtQty.Text, decQty)
        If decQty <= 0 Then
            traderMsgBox("Please enter a positive quantity", Color.Red)
            Return
        End If

        Dim strParams As String = decPrice.ToString("F4", serverCultureInfo) & ChrW(31) & decQty.ToString("F4", serverCultureInfo)
        sendMessageToServer("modify order", txtTicker.Text & ChrW(28) & "modify order" & ChrW(28) & strParams & ChrW(28) _
                            & lblOrderID.Text, True)

    End Sub

    ' this submits all selected orders to the server for parked orders
    Private Sub submitSelectedParkedOrders()
        If Not boolTradeAllowed Then
            traderMsgBox("Trading is halted", Color.Red)
            Return
        End If

        ' With no rows there is nothing to send and no message is shown.
        If dg1.Rows.Count = 0 Then
            Return
        End If


        Dim ChkCell As DataGridViewCheckBoxCell
        Dim dgr As DataGridViewRow
        Dim intCounter As Integer = 0
        Dim strOrderLabel As String
        Dim strParams As String
        Dim strOrderType As String
        ' Each checked row is sent as its own message. A check box that was never touched has a
        ' Value of Nothing, so it is tested before the comparison with True.
        For Each dgr In dg1.Rows
            ChkCell = dgr.Cells(cSelectCol)
            If Not ChkCell.Value Is Nothing Then
                If ChkCell.Value = True Then
                    ' Each row's own type, shown by an empty price cell for market rows, decides
                    ' the parameter format. Market sends only the quantity plus
                    ' a "manual" fourth field. Otherwise it sends price ChrW(31) quantity and an
                    ' empty fourth field.
                    If String.IsNullOrEmpty(CStr(dgr.Cells(cPriceCol).Value)) Then
                        strParams = dgr.Cells(cQtyCol).Value
                        strOrderLabel = "manual"

                    Else
                        strParams = dgr.Cells(cPriceCol).Value & ChrW(31) & dgr.Cells(cQtyCol).Value
                        strOrderLabel = ""
                    End If
                    
                    ' The OrderType cell becomes both the message type and the second field, while
                    ' the ticker itself comes from cTickerCol.
                    strOrderType = dgr.Cells(cOrderTypeCol).Value
                    sendMessageToServer(strOrderType, dgr.Cells(cTickerCol).Value & ChrW(28) & strOrderType & ChrW(28) _
                                        & strParams & ChrW(28) & strOrderLabel, True)
                    intCounter += 1
                End If
            End If
        Next

        ' The confirmation message appears only if at least one row was checked and sent.
        If intCounter > 0 Then
            traderMsgBox("Orders submitted. Please wait for confirmations, this can take a few seconds", Color.Green)
        End If
    End Sub

    Private Sub cmdModifyExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModifyExisting.Click

        If mtrxTickers Is Nothing Then
            traderMsgBox("You must first log in to the server", Color.Red)
            Return
        End If

        ' Even in parked mode, where submission uses the check boxes, a row must first have been
        ' clicked so that lblOrderID is filled.
        If lblOrderID.Text = "" Then
            traderMsgBox("Please retrieve your orders, and double click on the order to select it. Then you can delete or modify the order", Color.Red)
            Return
        End If

        If Not boolTradeAllowed Then
            traderMsgBox("Trading is halted", Color.Red)
            Return
        End If

        If boolParkedOrders = False Then
            modifyLimitOrder()
        Else
            submitSelectedParkedOrders()
        End If

    End Sub

    ' this shows open parked orders
    Public Sub showParkedOrders(ByVal parkedOrderXML As String)

        ' Existing rows are cleared first, so the grid always shows just the latest reply.
        dg1.Rows.Clear()
        Dim paramItem As clsParamItem
        Dim paramItemList As New List(Of clsParamItem)

        Dim strAr(), strAr2() As String

        ' The reply is XML whose "Table" elements each describe one order. XDocument.Parse throws
        ' if the text is not well-formed XML.
        Dim doc As XDocument = XDocument.Parse(parkedOrderXML)

        strAr = New String(4) {}

        For Each row In doc.Descendants("Table")

            paramItem = New clsParamItem()
            With paramItem
                .Trader = row.Element("Trader").Value
                .RealName = row.Element("RealName").Value
                .LastDate = row.Element("Date").Value
                .LastTime = row.Element("Time").Value
                .Security = row.Element("Security").Value
                .Field = row.Element("Field").Value
                ' The "/" must appear after the first character. For example, "limit
                ' cashbuy/12.5000" splits into type "limit cashbuy" and price "12.5000", shown as
                ' a Limit order. A Field with no "/" is treated as Market with an empty price.
                If .Field.Contains("/") AndAlso (.Field.IndexOf("/") > 0) Then
                    ' parked order limit order: the delimiter is /
                    strAr2 = Split(.Field, "/")
                    .Field = strAr2(0)
                    .LastValue1 = strAr2(1)
                    .LastValue2 = "Limit"
                Else
                    .LastValue1 = ""
                    .LastValue2 = "Market"
                End If
                .Status = row.Element("Status").Value
                .LastValue = row.Element("Value").Value ' i.e., quantity
                .RecordNumber = row.Element("RecordNumber").Value
                .enabled = False
            End With

            If paramItem.Status.ToLower = "parkedorder" Then
                paramItemList.Add(paramItem)
            End If

            ' The grid columns receive RecordNumber as the order ID, then Security, type, price
            ' and quantity. That is the order dg1_CellContentClick reads them back in.
            strAr(0) = paramItem.RecordNumber
            strAr(1) = paramItem.Security
            strAr(2) = paramItem.Field
            strAr(3) = paramItem.LastValue1
            strAr(4) = paramItem.LastValue
            dg1.Rows.Add(strAr)
        Next

        dg1.AutoResizeColumns()

    End Sub


    ' this shows open limit/stop orders
    Public Sub showLimitOrders(ByVal strOrderMsg As String)

        ' The message is a flat ChrW(31)-separated list. Element 0 is skipped, and every following
        ' run of five fields (ID, ticker, type, price, quantity) forms one row.
        Dim strAr() As String = Split(strOrderMsg, ChrW(31))
        Dim intNum As Integer = strAr.GetUpperBound(0)
        Dim strNextRow() As String
        Dim col, row As Integer

        dg1.Rows.Clear()
        ' Fewer than five elements after the first means there is no complete row to show.
        If intNum < 4 Then Return
        ReDim strNextRow(4)

        Try
            ' For example, 11 elements (upper bound 10) give passes at 1 and 6, producing rows
            ' from fields 1–5 and 6–10. If a trailing group is short, the index error ends the
            ' loop in the Catch, and the rows already added stay.
            For row = 1 To intNum - 1 Step 5
                For col = 0 To 4
                    strNextRow(col) = strAr(row + col)
                Next
                dg1.Rows.Add(strNextRow)
            Next
            dg1.AutoResizeColumns()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This maps the two radio groups to the server's order-type string. It returns "" after
    ''' showing a message when the combination is incomplete, and callers stop on "".
    ''' </summary>
    Private Function getOrderType() As String
        ' returns a valid order type
        ' if no order type is selected, returns ""

        If boolParkedOrders = True AndAlso rdMktOrder.Checked = True Then
            If rdCashBuy.Checked Then
                Return "cashbuy"
            ElseIf rdCashSell.Checked Then
                Return "cashsell"
            ElseIf rdMarginBuy.Checked Then
                Return "marginbuy"
            ElseIf rdMarginSell.Checked Then
                Return "marginsell"
            ElseIf rdShortSell.Checked Then
                Return "shortsale"
            ElseIf rdShortCover.Checked Then
                Return "shortcover"
            Else
                traderMsgBox("Please select the order type", Color.Red)
                Return ""
            End If
        ElseIf rdLimit.Checked Then
            If rdCashBuy.Checked Then
                Return "limit cashbuy"
            ElseIf rdCashSell.Checked Then
                Return "limit cashsell"
            ElseIf rdMarginBuy.Checked Then
                Return "limit marginbuy"
            ElseIf rdMarginSell.Checked Then
                Return "limit marginsell"
            ElseIf rdShortSell.Checked Then
                Return "limit shortsale"
            ElseIf rdShortCover.Checked Then
                Return "limit shortcover"
            Else
                traderMsgBox("Please select the order type", Color.Red)
                Return ""
            End If
        ElseIf rdStop.Checked Then
            If rdCashBuy.Checked Then
                Return "stop cashbuy"
            ElseIf rdCashSell.Checked Then
                Return "stop cashsell"
            ElseIf rdMarginBuy.Checked Then
                Return "stop marginbuy"
            ElseIf rdMarginSell.Checked Then
                Return "stop marginsell"
            ElseIf rdShortSell.Checked Then
                Return "stop shortsale"
            ElseIf rdShortCover.Checked Then
                Return "stop shortcover"
            Else
                traderMsgBox("Please select the order type", Color.Red)
                Return ""
            End If
        ElseIf rdTrailStop.Checked Then
            If rdCashSell.Checked Then
                Return "trail cashsell"
            ElseIf rdMarginSell.Checked Then
                Return "trail marginsell"
            ElseIf rdShortCover.Checked Then
                Return "trail shortcover"
            Else
                traderMsgBox("Please select one of cash sell, margin sell, short cover", Color.Red)
                Return ""
            End If
        Else
            traderMsgBox("Please select either a stop order or a limit order", Color.Red)
            Return ""
        End If
    End Function


    Private Sub frmLimitOrder_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The grid and divider only follow the window when it stays at least 100 pixels wider than
        ' the grid's left edge.
        If Me.ClientSize.Width > dg1.Left + 100 Then
            dg1.Width = Me.ClientSize.Width - 10
            lblLine.Width = Me.ClientSize.Width
        End If

        If Me.ClientSize.Height > dg1.Top + 100 Then
            ' The grid fills the space down to the status bar. With the designer sizes, 443 - 219
            ' - 19 - 5 gives a height of 200.
            dg1.Height = Me.ClientSize.Height - dg1.Top - lblStatus.Height - 5
        End If

    End Sub


    Private Sub cmbTickerResults_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTickerResults.SelectedIndexChanged
        txtTicker.Text = cmbTickerResults.Text
        ' Choosing a new ticker detaches the form from any order picked earlier, so a later modify
        ' or delete cannot reuse the old ID.
        lblOrderID.Text = ""
    End Sub

    Private Sub cmdDeleteExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteExisting.Click
        If lblOrderID.Text = "" Then
            traderMsgBox("Please retrieve your orders, and double click on the order to select it. Then you can delete or modify the order", Color.Red)
            Return
        End If

        If boolParkedOrders = False Then
            ' A limit/stop delete sends an empty parameter field (two adjacent ChrW(28)) followed
            ' by the order ID.
            sendMessageToServer("delete order", txtTicker.Text & ChrW(28) & "delete order" & ChrW(28) & ChrW(28) & _
                            lblOrderID.Text, True)
        Else
            ' A parked delete sends only the record number, then requests the refreshed parked
            ' list.
            sendMessageToServer("del_po", lblOrderID.Text, True)
            'send get_po
            sendMessageToServer("get_po", "get_po", True)
        End If
    End Sub

    Private Sub cmdDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAll.Click

        If mtrxTickers Is Nothing Then
            traderMsgBox("You must first log in to the server", Color.Red)
            Return
        End If

        ' Answering No cancels before anything is sent.
        If MsgBox("This will remove ALL your orders; this cannot be undone.  Are you sure you want to do this", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return

        If boolParkedOrders = False Then
            sendMessageToServer("clear limit orders", "clear limit orders", True)
        Else
            ' The clear_po message carries the same payload text as the limit-order clear, and
            ' get_po follows so the list can be refilled.
            sendMessageToServer("clear_po", "clear limit orders", True) 'send get_po
            sendMessageToServer("get_po", "get_po", True)
        End If
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click

        If mtrxTickers Is Nothing Then
            traderMsgBox("You must first log in to the server", Color.Red)
            Return
        End If

        ' This only sends the request. The grid changes solely when showParkedOrders or
        ' showLimitOrders is called.
        If boolParkedOrders = True Then
            sendMessageToServer("get_po", "get_po", True)
        Else
            sendMessageToServer("send book", "send book", True)
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        dataGridCtrlC(dg1)
    End Sub

    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem.Click
        dataGridCopyAll(dg1)
    End Sub

    Private Sub AlwaysVisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysVisibleToolStripMenuItem.Click
        ' The menu item's check mark is toggled by hand and kept in step with TopMost.
        If AlwaysVisibleToolStripMenuItem.Checked = False Then
            AlwaysVisibleToolStripMenuItem.Checked = True
            Me.TopMost = True
        Else
            AlwaysVisibleToolStripMenuItem.Checked = False
            Me.TopMost = False
        End If
    End Sub

    Private Sub txtPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        If txtPrice.Text = "" Then Return
        ' The tooltip preview is skipped when the current culture is the very same object as
        ' serverCultureInfo. This is a reference comparison, not a comparison of settings.
        If CultureInfo.CurrentCulture Is serverCultureInfo Then Return

        Dim decPrice As Decimal

        ' The text is parsed in the user's culture and echoed in the server's culture with four
        ' decimals. This shows how sendLimitOrder will format it, for example "12,5" in a
        ' comma-decimal locale becoming 12.5.
        If Decimal.TryParse(txtPrice.Text, decPrice) = False Then
            ToolTip1.SetToolTip(txtPrice, "This is not a number")
            Return
        End If

        ToolTip1.SetToolTip(txtPrice, "The server will interpret this as " & decPrice.ToString("F4", serverCultureInfo))

    End Sub

    Private Sub txtQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQty.TextChanged

        If txtQty.Text = "" Then Return
        If CultureInfo.CurrentCulture Is serverCultureInfo Then Return

        Dim intQty As Integer

        ' The quantity preview requires a whole number, although the order methods parse
        ' quantities as decimal numbers. The "N" format adds group separators and decimals in the server's
        ' style.
        If Integer.TryParse(txtQty.Text, intQty) = False Then
            ToolTip1.SetToolTip(txtQty, "This is not an integer")
            Return
        End If

        ToolTip1.SetToolTip(txtQty, "The server will interpret this as " & intQty.ToString("N", serverCultureInfo))
    End Sub

    Private Sub UserTipToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserTipToolStripMenuItem.Click
        frmClient.browserTrader.Navigate(strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_LimitOrder.htm")
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
    End Sub

    Private Sub rdTrailStop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdTrailStop.CheckedChanged
        ' trailing stop has only two trade types: Cash Sell and Margin Sell; also supports short cover

        If rdTrailStop.Checked = True Then ' trailing stop order has no limit or stop price; rather it has a trail
            lblPrice.Text = "Trail"
            lblPrice.Refresh()
            rdShortSell.Enabled = False
            rdShortSell.Checked = False
            rdMarginBuy.Enabled = False
            rdMarginBuy.Checked = False
            rdCashBuy.Enabled = False
            rdCashBuy.Checked = False
        Else
            ' Leaving trailing stop re-enables the options but does not re-check any of them.
            lblPrice.Text = "Price"
            rdShortSell.Enabled = True
            rdMarginBuy.Enabled = True
            rdCashBuy.Enabled = True
            lblPrice.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Clicking a cell copies that row into the entry fields and sets lblOrderID, which modify and
    ''' delete require. Only "limit ..." and "stop ..." types restore the radio buttons. Trail and
    ''' bare market types match no case and leave them unchanged.
    ''' </summary>
    Private Sub dg1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellContentClick
        Dim selRow As Integer = e.RowIndex
        If selRow < 0 Then Return
        txtTicker.Text = dg1(cTickerCol, selRow).Value
        txtPrice.Text = dg1(cPriceCol, selRow).Value
        txtQty.Text = dg1(cQtyCol, selRow).Value
        lblOrderID.Text = dg1(cOrderIDCol, selRow).Value
        Dim strOrderType As String = dg1(cOrderTypeCol, selRow).Value
        Select Case strOrderType
            Case "limit cashbuy"
                rdLimit.Checked = True
                rdCashBuy.Checked = True
            Case "limit cashsell"
                rdLimit.Checked = True
                rdCashSell.Checked = True
            Case "limit marginbuy"
                rdLimit.Checked = True
                rdMarginBuy.Checked = True
            Case "limit marginsell"
                rdLimit.Checked = True
                rdMarginSell.Checked = True
            Case "limit shortsale"
                rdLimit.Checked = True
                rdShortSell.Checked = True
            Case "limit shortcover"
                rdLimit.Checked = True
                rdShortCover.Checked = True
            Case "stop cashbuy"
                rdStop.Checked = True
                rdCashBuy.Checked = True
            Case "stop cashsell"
                rdStop.Checked = True
                rdCashSell.Checked = True
            Case "stop marginbuy"
                rdStop.Checked = True
                rdMarginBuy.Checked = True
            Case "stop marginsell"
                rdStop.Checked = True
                rdMarginSell.Checked = True
            Case "stop shortsale"
                rdStop.Checked = True
                rdShortSell.Checked = True
            Case "stop shortcover"
                rdStop.Checked = True
                rdShortCover.Checked = True
        End Select
    End Sub
End Class
