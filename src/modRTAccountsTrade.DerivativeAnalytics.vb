Partial Module modRTAccountsTrade

#Region "Module Level Variables"
#End Region

#Region "C Module Variables"

#End Region

#Region "Types"

#End Region

#Region "Security Analytics"
    ''' <summary>
    ''' Rebuilds grdSupport as a table with one row per commodity option, each filled from the
    ''' string array returned by that option's showAnalytics; a Nothing or empty list returns at
    ''' once and leaves the grid as it was.
    ''' </summary>
    Public Sub showCommOptAnalytics(ByVal commOpts As clsGARRERIAHashList)
        If commOpts Is Nothing Then
            Exit Sub
        End If
        If commOpts.Count = 0 Then
            Exit Sub
        End If

        ' Sizes the grid with one spare row (3 options gives 5 rows); the real count is set after
        ' the loop.
        frmClient.grdSupport.Rows = 2 + commOpts.Count
        frmClient.grdSupport.Cols = 16
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim col As Integer
        Dim row As Integer
        Dim opt As clsTraderCommodityOption
        Dim values() As String
        ' CellBackColor affects only the current cell, so Row is fixed at 0 and Col is stepped
        ' across to colour the whole header row yellow.
        For col = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = col
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next col
        frmClient.grdSupport.set_TextMatrix(0, 1, "Mkt Price")
        frmClient.grdSupport.set_TextMatrix(0, 2, "Underlying")
        frmClient.grdSupport.set_TextMatrix(0, 3, "Intrinsic Val")
        frmClient.grdSupport.set_TextMatrix(0, 4, "Time Prem")
        frmClient.grdSupport.set_TextMatrix(0, 5, "Delta")
        frmClient.grdSupport.set_TextMatrix(0, 6, "Gamma")
        frmClient.grdSupport.set_TextMatrix(0, 7, "Vega")
        frmClient.grdSupport.set_TextMatrix(0, 8, "Theta")
        frmClient.grdSupport.set_TextMatrix(0, 9, "Imp Vol")
        frmClient.grdSupport.set_TextMatrix(0, 10, "Style")
        frmClient.grdSupport.set_TextMatrix(0, 11, "Type")
        frmClient.grdSupport.set_TextMatrix(0, 12, "Strike")
        frmClient.grdSupport.set_TextMatrix(0, 13, "Maturity")
        frmClient.grdSupport.set_TextMatrix(0, 14, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(0, 15, "Conv Yld")
        row = 0
        ' Data rows follow the enumeration order of the list's values, starting at row 1 under the
        ' single header row.
        For Each opt In commOpts.values
            row = row + 1
            ReDim values(15)
            values = opt.showAnalytics()
            ' Copies values(0) through values(15) into columns 0 to 15 of the current row.
            For col = 0 To 15
                frmClient.grdSupport.set_TextMatrix(row, col, values(col))
            Next col
        Next
        ' Trims the grid to the header plus the rows written: with 3 options, row ends at 3 and
        ' Rows becomes 4.
        frmClient.grdSupport.Rows = row + 1

    End Sub
    ''' <summary>
    ''' Same layout as showCommOptAnalytics with the last header reading "For Rate"; the 3 options
    ''' in the example give 4 rows once the grid is trimmed.
    ''' </summary>
    Public Sub showCurrOptAnalytics(ByVal currOpts As clsGARRERIAHashList)
        If currOpts Is Nothing Then
            Exit Sub
        End If
        If currOpts.Count = 0 Then
            Exit Sub
        End If

        frmClient.grdSupport.Rows = 2 + currOpts.Count
        frmClient.grdSupport.Cols = 16
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim col As Integer
        Dim row As Integer
        Dim opt As clsTraderCurrencyOption
        Dim values() As String
        For col = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = col
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next col
        frmClient.grdSupport.set_TextMatrix(0, 1, "Mkt Price")
        frmClient.grdSupport.set_TextMatrix(0, 2, "Underlying")
        frmClient.grdSupport.set_TextMatrix(0, 3, "Intrinsic Val")
        frmClient.grdSupport.set_TextMatrix(0, 4, "Time Prem")
        frmClient.grdSupport.set_TextMatrix(0, 5, "Delta")
        frmClient.grdSupport.set_TextMatrix(0, 6, "Gamma")
        frmClient.grdSupport.set_TextMatrix(0, 7, "Vega")
        frmClient.grdSupport.set_TextMatrix(0, 8, "Theta")
        frmClient.grdSupport.set_TextMatrix(0, 9, "Imp Vol")
        frmClient.grdSupport.set_TextMatrix(0, 10, "Style")
        frmClient.grdSupport.set_TextMatrix(0, 11, "Type")
        frmClient.grdSupport.set_TextMatrix(0, 12, "Strike")
        frmClient.grdSupport.set_TextMatrix(0, 13, "Maturity")
        frmClient.grdSupport.set_TextMatrix(0, 14, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(0, 15, "For Rate")
        row = 0
        For Each opt In currOpts.values
            row = row + 1
            ReDim values(15)
            values = opt.showAnalytics()
            ' Writes all 16 columns, so showAnalytics here must return at least 16 entries or the
            ' index throws.
            For col = 0 To 15
                frmClient.grdSupport.set_TextMatrix(row, col, values(col))
            Next col
        Next
        frmClient.grdSupport.Rows = row + 1

    End Sub

    ''' <summary>
    ''' Shows equity futures under a two-line heading: row 0 labels the "Actual" and "Implied"
    ''' column groups, and row 1 labels the individual columns.
    ''' </summary>
    Public Sub showEqFutAnalytics(ByVal eqFuts As clsGARRERIAHashList)
        If eqFuts Is Nothing Then
            Exit Sub
        End If
        If eqFuts.Count = 0 Then
            Exit Sub
        End If

        ' FixedRows is 1, so only row 0 is held fixed; row 1 holds the second heading line and
        ' scrolls with the data.
        frmClient.grdSupport.Rows = 2 + eqFuts.Count
        frmClient.grdSupport.Cols = 12
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim col As Integer
        Dim row As Integer
        Dim fut As clsTraderEquityFuture
        Dim values() As String
        For col = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = col
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next col
        frmClient.grdSupport.set_TextMatrix(0, 2, "Actual")
        frmClient.grdSupport.set_TextMatrix(1, 1, "Convention")
        frmClient.grdSupport.set_TextMatrix(1, 2, "Mkt Price")
        frmClient.grdSupport.set_TextMatrix(1, 3, "Underlying")
        frmClient.grdSupport.set_TextMatrix(1, 4, "Basis")
        frmClient.grdSupport.set_TextMatrix(1, 5, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(1, 6, "Div Yield")
        frmClient.grdSupport.set_TextMatrix(0, 7, "Implied")
        frmClient.grdSupport.set_TextMatrix(1, 7, "Price")
        frmClient.grdSupport.set_TextMatrix(1, 8, "Underlying")
        frmClient.grdSupport.set_TextMatrix(1, 9, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(1, 10, "Div Yield")
        frmClient.grdSupport.set_TextMatrix(1, 11, "Maturity")

        ' Starts at 1 because rows 0 and 1 are headings; each shown future is written at row 2 or
        ' below.
        row = 1
        For Each fut In eqFuts.values
            ReDim values(11)
            ' Sets each future's parameters with argument 0 before asking for its analytics, so
            ' the values reflect that setting.
            fut.setSecurityParameters(0)
            values = fut.showAnalytics()
            ' A future whose first value is "expired" is skipped and takes no row. With 3 futures
            ' and 1 expired, row ends at 3 and Rows becomes 4, giving 2 heading rows and 2 data
            ' rows.
            If values(0) <> "expired" Then
                row = row + 1
                For col = 0 To 11
                    frmClient.grdSupport.set_TextMatrix(row, col, values(col))
                Next col
            End If
        Next
        frmClient.grdSupport.Rows = row + 1

    End Sub
    ''' <summary>
    ''' Same two-line heading scheme as the equity futures, with storage and convenience yield
    ''' columns. Every future takes a row, because no "expired" check is made here.
    ''' </summary>
    Public Sub showCommFutAnalytics(ByVal commFuts As clsGARRERIAHashList)
        If commFuts Is Nothing Then
            Exit Sub
        End If
        If commFuts.Count = 0 Then
            Exit Sub
        End If

        frmClient.grdSupport.Rows = 2 + commFuts.Count
        frmClient.grdSupport.Cols = 12
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim col As Integer
        Dim row As Integer
        Dim fut As clsTraderCommodityFuture
        Dim values() As String
        For col = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = col
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next col
        frmClient.grdSupport.set_TextMatrix(1, 1, "Convention")
        frmClient.grdSupport.set_TextMatrix(0, 2, "Actual")
        frmClient.grdSupport.set_TextMatrix(1, 2, "Mkt Price")
        frmClient.grdSupport.set_TextMatrix(1, 3, "Underlying")
        frmClient.grdSupport.set_TextMatrix(1, 4, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(1, 5, "Conv. Yld")
        frmClient.grdSupport.set_TextMatrix(1, 6, "Storage")
        frmClient.grdSupport.set_TextMatrix(0, 7, "Implied")
        frmClient.grdSupport.set_TextMatrix(1, 7, "Price")
        frmClient.grdSupport.set_TextMatrix(1, 8, "Underlying")
        frmClient.grdSupport.set_TextMatrix(1, 9, "Risk Free")
        frmClient.grdSupport.set_TextMatrix(1, 10, "Conv Yield")
        frmClient.grdSupport.set_TextMatrix(1, 11, "Storage")

        ' As with equity futures, data starts at row 2 beneath the two heading rows.
        row = 1
        For Each fut In commFuts.values
            row = row + 1
            ReDim values(11)
            fut.setSecurityParameters(0)
            values = fut.showAnalytics()
            For col = 0 To 11
                frmClient.grdSupport.set_TextMatrix(row, col, values(col))
            Next col
        Next
        frmClient.grdSupport.Rows = row + 1

    End Sub

    ''' <summary>
    ''' Lists deposit futures under a single header row of 6 columns and drops the ones whose first
    ''' analytics value is "expired".
    ''' </summary>
    Public Sub showDepositFutAnalytics(ByVal depositFuts As clsGARRERIAHashList)
        If depositFuts Is Nothing Then
            Exit Sub
        End If
        If depositFuts.Count = 0 Then
            Exit Sub
        End If

        frmClient.grdSupport.Rows = 2 + depositFuts.Count
        frmClient.grdSupport.Cols = 6
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim col As Integer
        Dim row As Integer
        Dim fut As clsTraderDepositFuture
        Dim values() As String

        For col = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = col
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next col
        frmClient.grdSupport.set_TextMatrix(0, 1, "Quote")
        frmClient.grdSupport.set_TextMatrix(0, 2, "Fwd Rate")
        frmClient.grdSupport.set_TextMatrix(0, 3, "Maturity")
        frmClient.grdSupport.set_TextMatrix(0, 4, "Stub Rate")
        frmClient.grdSupport.set_TextMatrix(0, 5, "Implied Rate")

        ' A single heading row here, so the first kept future lands on row 1.
        row = 0
        For Each fut In depositFuts.values
            ReDim values(5)
            fut.setSecurityParameters(0)
            values = fut.showAnalytics()
            ' The row counter advances only for kept futures, so expired entries leave no gaps and
            ' the final Rows matches the number shown.
            If values(0) <> "expired" Then
                row = row + 1
                For col = 0 To 5
                    frmClient.grdSupport.set_TextMatrix(row, col, values(col))
                Next col
            End If
        Next
        frmClient.grdSupport.Rows = row + 1
    End Sub
    ''' <summary>
    ''' Lists fed fund futures in 8 columns, including FOMC meeting and ±25bp probability columns,
    ''' and skips those reported as "expired" in the same way as showDepositFutAnalytics.
    ''' </summary>
    Public Sub showFedFundFutAnalytics(ByVal fedFundFuts As clsGARRERIAHashList)
        If fedFundFuts Is Nothing Then
            Exit Sub
        End If
        If fedFundFuts.Count = 0 Then
            Exit Sub
        End If

        frmClient.grdSupport.Rows = 2 + fedFundFuts.Count
        frmClient.grdSupport.Cols = 8
        frmClient.grdSupport.FixedRows = 1
        frmClient.grdSupport.Row = 0
        Dim col As Integer
        Dim row As Integer
        Dim fut As clsTraderFedFundFuture
        Dim values() As String
        For col = 0 To frmClient.grdSupport.Cols - 1
            frmClient.grdSupport.Col = col
            frmClient.grdSupport.CellBackColor = Color.Yellow
        Next col
        frmClient.grdSupport.set_TextMatrix(0, 1, "Quote")
        frmClient.grdSupport.set_TextMatrix(0, 2, "Fwd Rate")
        frmClient.grdSupport.set_TextMatrix(0, 3, "Stub Rate")
        frmClient.grdSupport.set_TextMatrix(0, 4, "Maturity")
        frmClient.grdSupport.set_TextMatrix(0, 5, "FOMC Meeting")
        frmClient.grdSupport.set_TextMatrix(0, 6, "Prob +25bp")
        frmClient.grdSupport.set_TextMatrix(0, 7, "Prob -25bp")

        row = 0
        For Each fut In fedFundFuts.values
            ReDim values(7)
            fut.setSecurityParameters(0)
            values = fut.showAnalytics()
            ' Same skip rule as deposit futures: a first value of "expired" drops the future and
            ' leaves no gap.
            If values(0) <> "expired" Then
                row = row + 1
                For col = 0 To 7
                    frmClient.grdSupport.set_TextMatrix(row, col, values(col))
                Next col
            End If
        Next
        frmClient.grdSupport.Rows = row + 1
    End Sub

#End Region

#Region "Portfolio Positions"

    ''' <summary>
    ''' Writes a block into grdDisplay starting at iRowStart: a header row, then one row per equity
    ''' future that has a position. It updates the caller's iRowStart, grdRows and grdCols so later
    ''' blocks can be stacked below it, and draws a pie of the position values into pBoxPortfolio
    ''' when boolPie is set.
    ''' </summary>
    Public Sub showEquityFuturesPosition(ByVal eqFuts As clsGARRERIAHashList, ByRef iRowStart As Integer, ByRef grdRows As Integer, ByRef grdCols As Integer, _
    ByVal boolPie As Boolean, ByVal strHeader As String, ByVal clr As Color)
        If eqFuts Is Nothing Then
            Exit Sub
        End If
        If eqFuts.Count = 0 Then
            Exit Sub
        End If

        ' Grows the grid only when the caller's tracked row count is short of header plus one row
        ' per future. The check uses grdRows, not the grid's own Rows, so the caller must keep the
        ' two in step.
        If grdRows < iRowStart + 1 + eqFuts.Count Then
            frmClient.grdDisplay.Rows = iRowStart + 1 + eqFuts.Count
            grdRows = iRowStart + 1 + eqFuts.Count
        End If
        ' Columns are only ever widened to 9 and never narrowed, so wider blocks placed earlier
        ' keep their columns.
        If frmClient.grdDisplay.Cols < 9 Then
            frmClient.grdDisplay.Cols = 9
            grdCols = 9
        End If
        Dim fut As clsTraderEquityFuture
        Dim row, col As Integer
        Dim position As Integer
        Dim value, totalValue As Single
        row = iRowStart
        frmClient.grdDisplay.set_TextMatrix(row, 0, strHeader)
        ' In pie mode the header cell keeps its colour, because each data row's name cell gets its
        ' own pie slice colour instead.
        If boolPie = False Then
            frmClient.grdDisplay.Row = row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = clr
        End If

        frmClient.grdDisplay.set_TextMatrix(row, 1, "Position")
        frmClient.grdDisplay.set_TextMatrix(row, 2, "Value")
        frmClient.grdDisplay.set_TextMatrix(row, 3, "Marked Gain/Loss")
        frmClient.grdDisplay.set_TextMatrix(row, 4, "Unmarked Gain/Loss")
        frmClient.grdDisplay.set_TextMatrix(row, 5, "Buy VWAP")
        frmClient.grdDisplay.set_TextMatrix(row, 6, "Sell VWAP")
        frmClient.grdDisplay.set_TextMatrix(row, 7, "Buy Volume")
        frmClient.grdDisplay.set_TextMatrix(row, 8, "Sell Volume")
        Dim rowcnt As Integer = 0
        totalValue = 0
        ' The pie is sized by the whole list count, while slices are set only for futures with a
        ' position, numbered from 1 by rowcnt.
        If boolPie Then
            cDraw.initializePie(eqFuts.Count)
        End If
        For Each fut In eqFuts.values
            ' Futures without a position are skipped entirely and take no grid row.
            If fut.hasPosition Then
                fut.setSecurityParameters(0)
                position = CInt(fut.getQty)
                row = row + 1
                frmClient.grdDisplay.set_TextMatrix(row, 0, fut.secName)
                frmClient.grdDisplay.set_TextMatrix(row, 1, FormatNumber(position, 0))
                value = fut.getPositionValue()
                frmClient.grdDisplay.set_TextMatrix(row, 2, FormatNumber(value, 2))
                ' Slice colour comes from getPieColor by slice number, and the same colour is
                ' painted on the row's name cell so the grid acts as the pie legend. clr is passed
                ' ByVal, so overwriting it here does not change the caller's value.
                If boolPie Then
                    rowcnt = rowcnt + 1
                    clr = getPieColor(rowcnt)
                    cDraw.setPieDataColor(rowcnt, value, clr, fut.secName)
                    frmClient.grdDisplay.Row = row
                    frmClient.grdDisplay.Col = 0
                    frmClient.grdDisplay.CellBackColor = clr
                End If
                totalValue = totalValue + value
                frmClient.grdDisplay.set_TextMatrix(row, 3, FormatNumber(fut.gainLoss, 2))
                frmClient.grdDisplay.Row = row
                frmClient.grdDisplay.Col = 3
                ' Zero or positive gain/loss shows on light green, negative on orange; Row was set
                ' just above and stays set for column 4 too.
                If fut.gainLoss >= 0 Then
                    frmClient.grdDisplay.CellBackColor = Color.LightGreen
                Else
                    frmClient.grdDisplay.CellBackColor = Color.Orange
                End If

                frmClient.grdDisplay.set_TextMatrix(row, 4, FormatNumber(fut.unrealizedGainLoss, 2))
                frmClient.grdDisplay.Col = 4
                If fut.unrealizedGainLoss >= 0 Then
                    frmClient.grdDisplay.CellBackColor = Color.LightGreen
                Else
                    frmClient.grdDisplay.CellBackColor = Color.Orange
                End If
                frmClient.grdDisplay.set_TextMatrix(row, 5, FormatNumber(fut.buyVWAP, 2))
                frmClient.grdDisplay.set_TextMatrix(row, 6, FormatNumber(fut.sellVWAP, 2))
                frmClient.grdDisplay.set_TextMatrix(row, 7, FormatNumber(fut.buyVolume, 2))
                frmClient.grdDisplay.set_TextMatrix(row, 8, FormatNumber(fut.sellVolume, 2))
            End If
        Next
        ' Sets the grid to end right after the last data row. Example: iRowStart 5 with two
        ' positioned futures fills rows 5 to 7, so grdRows and Rows become 8.
        grdRows = row + 1
        frmClient.grdDisplay.Rows = grdRows
        ' Points the next block one row past the grid's end (9 in the example), leaving a blank
        ' separator row. The next call's size check then grows the grid to reach it.
        iRowStart = grdRows + 1

        ' The pie is drawn only after every slice has been set in the loop above.
        If boolPie Then
            cDraw.drawPie(frmClient.pBoxPortfolio)
        End If
    End Sub

#End Region

End Module
