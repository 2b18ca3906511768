Imports Excel = Microsoft.Office.Interop.Excel

Partial Module modRTAccountsTrade

#Region "Accounts Valuation Models"

    ''' <summary>
    ''' Fills the support grid with one row per stock that has fundamentals, using the 18 strings
    ''' returned by acctEGModel. Row 0 is a yellow header naming each column, so the order of the
    ''' labels below has to match the order of the returned strings.
    ''' </summary>
    Public Sub showAcctEGModel(ByVal stocks As clsGARRERIAHashList)

        ' Both exits leave the grid untouched. Returning on an empty list also keeps Rows at 2 or
        ' more, which FixedRows = 1 needs, since a flex grid must keep at least one scrolling row
        ' beyond its fixed ones.
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub
        ' Room is made for every stock plus the header even though only stocks with fundamentals
        ' are written below; for example, 5 stocks give 6 rows.
        frmClient.grdSupport.Rows = stocks.Count + 1
        frmClient.grdSupport.Cols = 18
        frmClient.grdSupport.FixedRows = 1
        ' CellBackColor acts on the current cell, so the row is held at 0 while the loop moves Col
        ' across each header cell to paint it.
        frmClient.grdSupport.Row = 0
        Dim c As Integer = 0
        For c = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = c
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next
        Dim stk As clsTraderStock
        Dim r As Integer = 0
        Dim t As Integer
        Dim model() As String
        ' r is still 0 here, so all labels go into the fixed header row.
        frmClient.grdSupport.TextMatrix(r, 0) = "Name"
        frmClient.grdSupport.TextMatrix(r, 1) = "Mkt Price"
        frmClient.grdSupport.TextMatrix(r, 2) = "Intrinsic Value"
        frmClient.grdSupport.TextMatrix(r, 3) = "Over/Under"
        frmClient.grdSupport.TextMatrix(r, 4) = "P/E Ratio"
        frmClient.grdSupport.TextMatrix(r, 5) = "PEG Ratio"
        frmClient.grdSupport.TextMatrix(r, 6) = "Leading P/E Ratio"
        frmClient.grdSupport.TextMatrix(r, 7) = "Forward PEG Ratio"

        frmClient.grdSupport.TextMatrix(r, 8) = "CEPS"
        frmClient.grdSupport.TextMatrix(r, 9) = "CEPS 1"
        frmClient.grdSupport.TextMatrix(r, 10) = "CEPS 2"

        frmClient.grdSupport.TextMatrix(r, 11) = "Years 1"
        frmClient.grdSupport.TextMatrix(r, 12) = "Abnormal Growth"
        frmClient.grdSupport.TextMatrix(r, 13) = "Normal Growth"
        frmClient.grdSupport.TextMatrix(r, 14) = "Ke 1"
        frmClient.grdSupport.TextMatrix(r, 15) = "Normal Ke "
        frmClient.grdSupport.TextMatrix(r, 16) = "Dividend 1"
        frmClient.grdSupport.TextMatrix(r, 17) = "Payout Ratio"

        ' r only advances for stocks with fundamentals, so their rows are packed without gaps in
        ' the list's iteration order. With 5 stocks of which 3 qualify, rows 1 to 3 are filled and
        ' rows 4 and 5 are not written by this loop.
        For Each stk In stocks.values
            If stk.hasFundamentals Then
                ' Called on each stock right before its model is computed, with the same argument
                ' 0 in every routine of this module.
                stk.setSecurityParameters(0)
                r = r + 1
                ReDim model(17)
                ' The loop below reads indices 0 to 17, so acctEGModel must return at least 18
                ' elements or the indexer throws. The array created by the ReDim above is replaced
                ' by this assignment.
                model = stk.acctEGModel()
                ' Column t takes element t, so a cell's meaning depends only on its position in
                ' the returned array.
                For t = 0 To 17
                    frmClient.grdSupport.TextMatrix(r, t) = model(t)
                Next t
            End If
        Next
    End Sub


    ''' <summary>
    ''' Same layout and flow as showAcctEGModel, but with the 16 strings from acctREModel. These put
    ''' the present values of abnormal earnings and continuing value ahead of intrinsic value,
    ''' premium over book and the inputs.
    ''' </summary>
    Public Sub showAcctREModel(ByVal stocks As clsGARRERIAHashList)
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub
        frmClient.grdSupport.Rows = stocks.Count + 1
        frmClient.grdSupport.Cols = 16
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim c As Integer
        For c = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = c
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next
        Dim stk As clsTraderStock
        Dim r As Integer = 0
        Dim t As Integer
        Dim model() As String
        frmClient.grdSupport.TextMatrix(r, 0) = "Name"
        frmClient.grdSupport.TextMatrix(r, 1) = "Mkt Price"
        frmClient.grdSupport.TextMatrix(r, 2) = "PV Abnormal Earnings"
        frmClient.grdSupport.TextMatrix(r, 3) = "PV Continuing Value"
        frmClient.grdSupport.TextMatrix(r, 4) = "Intrinsic Value"
        frmClient.grdSupport.TextMatrix(r, 5) = "Premium over Book"
        frmClient.grdSupport.TextMatrix(r, 6) = "Over/Under"
        frmClient.grdSupport.TextMatrix(r, 7) = "Book Value"
        frmClient.grdSupport.TextMatrix(r, 8) = "CEPS 1"
        frmClient.grdSupport.TextMatrix(r, 9) = "CEPS 2"
        frmClient.grdSupport.TextMatrix(r, 10) = "Years 1"
        frmClient.grdSupport.TextMatrix(r, 11) = "Abnormal Growth"
        frmClient.grdSupport.TextMatrix(r, 12) = "Normal Growth"
        frmClient.grdSupport.TextMatrix(r, 13) = "Ke 1"
        frmClient.grdSupport.TextMatrix(r, 14) = "Normal Ke "
        frmClient.grdSupport.TextMatrix(r, 15) = "PayoutRatio"
        For Each stk In stocks.values
            If stk.hasFundamentals Then
                stk.setSecurityParameters(0)
                r = r + 1
                ReDim model(15)
                ' Needs at least 16 elements, indices 0 to 15, to match the 16 columns.
                model = stk.acctREModel()
                For t = 0 To 15
                    frmClient.grdSupport.TextMatrix(r, t) = model(t)
                Next t
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow for the one-stage dividend model, with nine columns filled from Div1Model. They
    ''' pair the dividend with the implied dividend and add the expected return, growth and
    ''' discount.
    ''' </summary>
    Public Sub showStockDiv1Model(ByVal stocks As clsGARRERIAHashList)
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub
        frmClient.grdSupport.Rows = stocks.Count + 1
        frmClient.grdSupport.Cols = 9
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim c As Integer
        For c = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = c
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next
        Dim stk As clsTraderStock
        Dim r As Integer = 0
        Dim t As Integer
        Dim model() As String
        frmClient.grdSupport.TextMatrix(r, 0) = "Name"
        frmClient.grdSupport.TextMatrix(r, 1) = "Mkt Price"
        frmClient.grdSupport.TextMatrix(r, 2) = "Intrinsic Val"
        frmClient.grdSupport.TextMatrix(r, 3) = "Over/Under"
        frmClient.grdSupport.TextMatrix(r, 4) = "Dividend"
        frmClient.grdSupport.TextMatrix(r, 5) = "Implied Div"
        frmClient.grdSupport.TextMatrix(r, 6) = "Exp Ret"
        frmClient.grdSupport.TextMatrix(r, 7) = "Growth"
        frmClient.grdSupport.TextMatrix(r, 8) = "Discount"
        For Each stk In stocks.values
            If stk.hasFundamentals Then
                stk.setSecurityParameters(0)
                r = r + 1
                ReDim model(8)
                ' Indices 0 to 8 are read, so Div1Model must return at least 9 elements.
                model = stk.Div1Model()
                For t = 0 To 8
                    frmClient.grdSupport.TextMatrix(r, t) = model(t)
                Next t
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow for the Z-score, with ten columns showing the score beside the balance-sheet and
    ''' income figures listed with it.
    ''' </summary>
    Public Sub showStockAltmanModel(ByVal stocks As clsGARRERIAHashList)
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub
        frmClient.grdSupport.Rows = stocks.Count + 1
        frmClient.grdSupport.Cols = 10
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim c As Integer
        For c = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = c
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next
        Dim stk As clsTraderStock
        Dim r As Integer = 0
        Dim t As Integer
        Dim model() As String
        frmClient.grdSupport.TextMatrix(r, 0) = "Name"
        frmClient.grdSupport.TextMatrix(r, 1) = "Mkt Price"
        frmClient.grdSupport.TextMatrix(r, 2) = "Z-Score"
        frmClient.grdSupport.TextMatrix(r, 3) = "Total Assets"
        frmClient.grdSupport.TextMatrix(r, 4) = "Net Work Capital"
        frmClient.grdSupport.TextMatrix(r, 5) = "Retained Earnings"
        frmClient.grdSupport.TextMatrix(r, 6) = "EBIT"
        frmClient.grdSupport.TextMatrix(r, 7) = "Shareholders Equity"
        frmClient.grdSupport.TextMatrix(r, 8) = "Total Liabilities"
        frmClient.grdSupport.TextMatrix(r, 9) = "Sales"
        For Each stk In stocks.values
            If stk.hasFundamentals Then
                stk.setSecurityParameters(0)
                r = r + 1
                ' ReDim gives 11 slots, but only columns 0 to 9 exist and are written. AltmanModel
                ' therefore needs to return at least 10 elements, and any element beyond index 9
                ' is not shown.
                ReDim model(10)
                model = stk.AltmanModel()
                For t = 0 To 9
                    frmClient.grdSupport.TextMatrix(r, t) = model(t)
                Next t
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow for the structural credit model, with eleven columns from MertonModel. They show
    ''' value against market price alongside expected return, implied equity volatility, assets,
    ''' asset volatility, debt, debt maturity and the risk-free rate.
    ''' </summary>
    Public Sub showStockMertonModel(ByVal stocks As clsGARRERIAHashList)
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub
        frmClient.grdSupport.Rows = stocks.Count + 1
        frmClient.grdSupport.Cols = 11
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim c As Integer
        For c = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = c
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next
        Dim stk As clsTraderStock
        Dim r As Integer = 0
        Dim t As Integer
        Dim model() As String
        frmClient.grdSupport.TextMatrix(r, 0) = "Name"
        frmClient.grdSupport.TextMatrix(r, 1) = "Mkt Price"
        frmClient.grdSupport.TextMatrix(r, 2) = "Value"
        frmClient.grdSupport.TextMatrix(r, 3) = "Over/Under"
        frmClient.grdSupport.TextMatrix(r, 4) = "Expected Return"
        frmClient.grdSupport.TextMatrix(r, 5) = "Implied Equity Vol"
        frmClient.grdSupport.TextMatrix(r, 6) = "Assets"
        frmClient.grdSupport.TextMatrix(r, 7) = "Asset Vol"
        frmClient.grdSupport.TextMatrix(r, 8) = "Debt"
        frmClient.grdSupport.TextMatrix(r, 9) = "Debt Maturity"
        frmClient.grdSupport.TextMatrix(r, 10) = "Risk Free Rate"
        For Each stk In stocks.values()
            If stk.hasFundamentals Then
                stk.setSecurityParameters(0)
                r = r + 1
                ReDim model(10)
                model = stk.MertonModel()
                ' Indices 0 to 10 are read, so MertonModel must return at least 11 elements.
                For t = 0 To 10
                    frmClient.grdSupport.TextMatrix(r, t) = model(t)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow for the implied values of the two-stage model, but unlike the other routines there
    ''' is no market price column. Columns 1 to 5 hold implied figures, and columns 6 to 11 hold the
    ''' stock's dividend, growth, years and discount inputs.
    ''' </summary>
    Public Sub showStock2StageImplied(ByVal stocks As clsGARRERIAHashList)
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub
        frmClient.grdSupport.Rows = stocks.Count + 1
        frmClient.grdSupport.Cols = 12
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim c As Integer
        For c = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = c
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next
        Dim stk As clsTraderStock
        Dim r As Integer = 0
        Dim t As Integer
        Dim model() As String
        frmClient.grdSupport.TextMatrix(r, 0) = "Name"
        frmClient.grdSupport.TextMatrix(r, 1) = "Implied G1"
        frmClient.grdSupport.TextMatrix(r, 2) = "Implied G2"
        frmClient.grdSupport.TextMatrix(r, 3) = "Implied D1"
        frmClient.grdSupport.TextMatrix(r, 4) = "Implied D2"
        frmClient.grdSupport.TextMatrix(r, 5) = "Implied Div"
        frmClient.grdSupport.TextMatrix(r, 6) = "Div"
        frmClient.grdSupport.TextMatrix(r, 7) = "Growth 1"
        frmClient.grdSupport.TextMatrix(r, 8) = "Growth 2"
        frmClient.grdSupport.TextMatrix(r, 9) = "Years 1"
        frmClient.grdSupport.TextMatrix(r, 10) = "Disc 1 (ke1)"
        frmClient.grdSupport.TextMatrix(r, 11) = "Disc 2 (ke2)"
        For Each stk In stocks.values
            If stk.hasFundamentals Then
                stk.setSecurityParameters(0)
                r = r + 1
                ReDim model(11)
                ' DIV2Implieds must return at least 12 elements for columns 0 to 11.
                model = stk.DIV2Implieds()
                For t = 0 To 11
                    frmClient.grdSupport.TextMatrix(r, t) = model(t)
                Next t
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the two-stage model on either dividends or free cash flow to equity. boolDivModel
    ''' picks the labels for columns 4 and 5 and is also passed to FCFmodel2, so the headers and the
    ''' values follow the same choice.
    ''' </summary>
    Public Sub showStock2StageModel(ByVal stocks As clsGARRERIAHashList, ByVal boolDivModel As Boolean)
        If stocks Is Nothing Then Exit Sub
        If stocks.Count = 0 Then Exit Sub
        frmClient.grdSupport.Rows = stocks.Count + 1
        frmClient.grdSupport.Cols = 12
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim c As Integer
        For c = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = c
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next
        Dim stk As clsTraderStock
        Dim r As Integer = 0
        Dim t As Integer
        Dim model() As String
        frmClient.grdSupport.TextMatrix(r, 0) = "Name"
        frmClient.grdSupport.TextMatrix(r, 1) = "Mkt Price"
        frmClient.grdSupport.TextMatrix(r, 2) = "Intrinsic Val"
        frmClient.grdSupport.TextMatrix(r, 3) = "Over/Under"
        ' Only columns 4 and 5 change with the flag; every other label is shared by both variants.
        If boolDivModel Then
            frmClient.grdSupport.TextMatrix(r, 4) = "Dividend"
            frmClient.grdSupport.TextMatrix(r, 5) = "Implied Div"
        Else
            frmClient.grdSupport.TextMatrix(r, 4) = "FCFE"
            frmClient.grdSupport.TextMatrix(r, 5) = "Implied FCFE"
        End If
        frmClient.grdSupport.TextMatrix(r, 6) = "Exp Ret"
        frmClient.grdSupport.TextMatrix(r, 7) = "Growth 1"
        frmClient.grdSupport.TextMatrix(r, 8) = "Years 1"
        frmClient.grdSupport.TextMatrix(r, 9) = "Disc 1"
        frmClient.grdSupport.TextMatrix(r, 10) = "Growth 2"
        frmClient.grdSupport.TextMatrix(r, 11) = "Disc 2"
        For Each stk In stocks.values
            If stk.hasFundamentals Then
                stk.setSecurityParameters(0)
                r = r + 1
                ReDim model(11)
                ' The flag used for the header choice is passed here too, so the figures in
                ' columns 4 and 5 match their labels. At least 12 elements must come back for
                ' columns 0 to 11.
                model = stk.FCFmodel2(boolDivModel)
                For t = 0 To 11
                    frmClient.grdSupport.TextMatrix(r, t) = model(t)
                Next
            End If
        Next
    End Sub

#End Region

End Module 'modRTAccountsTrade
