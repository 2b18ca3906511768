Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Public Class clsTraderEquityFuture
	Inherits clsTraderEquityFutureBase

    ''' <summary>
    ''' Row indexes of the trade-window grid.
    ''' </summary>
    Private Const cGridMktValue = 1
    Private Const cGridQtyPosition = 2
    Private Const cGridFutObligation = 3
    Private Const cGridMarginDeposit = 4
    Private Const cGridMarginPct = 5
    Private Const cGridGainLoss = 6
    Private Const cGridInitMargin = 7
    Private Const cGridMarginCalls = 8
    Private Const cGridBuyVWAP = 9
    Private Const cGridSellVWAP = 10
    Private Const cGridBuyVolume = 11
    Private Const cGridSellVolume = 12
    Private Const cGridContSize = 13
    Private Const cGridExpDate = 14

	''' <summary>
	''' Returns 0 when the underlying is not in the stock list. Otherwise it returns p2 minus p1,
	''' scaled by the multiplier, the contract size and the quantity held.
	''' </summary>
	Public Function varPrice(ByVal stocks As clsGARRERIAHashList) As Single 'Returns the variance between the price of the underlying equity
		Dim xPrice1 As Single
		If stocks(myUnderlying) Then
			xPrice1 = CType(stocks.item(myUnderlying), clsTraderStock).p1
			xPrice1 = CType(stocks.item(myUnderlying), clsTraderStock).p2 - xPrice1
			varPrice = xPrice1 * myMultiplier * mySize * myQtyPosition
		End If
	End Function

	''' <summary>
	''' Refreshes mySize as a side effect and returns the held quantity times the contract size.
	''' Returns 0 when the security or its ticker row is missing.
	''' </summary>
	Public Function getContractQty() As Single

		Dim obj As clsTraderSecurity
		If securities(myName) Then
			obj = securities.item(myName)
			If obj.MMTickerRow > 0 Then
				mySize = getContractSize(obj.MMTickerRow)
				getContractQty = myQtyPosition * mySize : Exit Function
			End If
		End If
	End Function

	Public Overridable Sub setTradeWindow(ByVal tickerRow As Integer, ByVal secRow As Integer, ByVal secColor As System.Drawing.Color, ByVal boolGridOnly As Boolean)
		Dim myComboItem As comboBoxItems
		Dim iTrade As Integer
		Dim varTradable As String
		Dim strLabel As String
		Dim ndx As Integer

		' Runs first so that overrides, such as the deposit future's, load size, term and maturity
		' before the grid shows them.
		Call setSecurityParameters(0)
        With frmClient
            .lblOrderEntry.Tag = ""
            .ToolTip1.SetToolTip(.lblOrderEntry, .lblOrderEntry.Tag)
        End With

        With frmClient.grdTrade
            Dim marginPct As Single
            ' Column 0 holds labels and column 1 holds values. Row 0 carries the security name and
            ' rows 1 to 14 the figures.
            .Cols = 2
            .FixedRows = 0
            .Rows = 15
            .set_TextMatrix(0, 1, myName)
            .set_TextMatrix(cGridMktValue, 0, "Position Value")
            .set_TextMatrix(cGridQtyPosition, 0, "Position")
            .set_TextMatrix(cGridFutObligation, 0, "Futures Obligation")
            .set_TextMatrix(cGridMarginDeposit, 0, "Margin Deposit")
            .set_TextMatrix(cGridMarginPct, 0, "Percentage")
            .set_TextMatrix(cGridGainLoss, 0, "Gain/Loss")
            .set_TextMatrix(cGridInitMargin, 0, "Init. Margin Posted")
            .set_TextMatrix(cGridMarginCalls, 0, "Margin Calls")
            .set_TextMatrix(cGridBuyVWAP, 0, "Buy VWAP")
            .set_TextMatrix(cGridSellVWAP, 0, "Sell VWAP")
            .set_TextMatrix(cGridBuyVolume, 0, "Buy Volume")
            .set_TextMatrix(cGridSellVolume, 0, "Sell Volume")
            .set_TextMatrix(cGridContSize, 0, "Contract Size")
            .set_TextMatrix(cGridExpDate, 0, "Maturity Date")

            .Col = 0
            For ndx = 0 To .Rows - 1
                .Row = ndx : .CellBackColor = secColor
            Next
            .set_TextMatrix(cGridMktValue, 1, FormatNumber(getPositionValue, 2))
            .set_TextMatrix(cGridQtyPosition, 1, FormatNumber(myQtyPosition, 0))
            .set_TextMatrix(cGridFutObligation, 1, FormatNumber(myFutObligation, 2))
            .set_TextMatrix(cGridMarginDeposit, 1, FormatNumber(myMarginDeposit, 2))
            ' A zero obligation shows 0 instead of dividing by zero. For example, a deposit of
            ' 5,000 against an obligation of -50,000 gives 0.1, shown as 10.00.
            If myFutObligation <> 0 Then
                marginPct = myMarginDeposit / Math.Abs(myFutObligation)
            Else
                marginPct = 0
            End If
            .set_TextMatrix(cGridMarginPct, 1, FormatNumber(marginPct * 100, 2))
            .set_TextMatrix(cGridGainLoss, 1, FormatNumber(myGainLoss, 2))
            .set_TextMatrix(cGridInitMargin, 1, FormatNumber(myInitMargin, 2))
            .set_TextMatrix(cGridMarginCalls, 1, FormatNumber(myMarginCalls, 2))
            .set_TextMatrix(cGridBuyVWAP, 1, FormatNumber(myBuyVWAP, 2))
            .set_TextMatrix(cGridSellVWAP, 1, FormatNumber(mySellVWAP, 2))
            .set_TextMatrix(cGridBuyVolume, 1, FormatNumber(myBuyVolume, 2))
            .set_TextMatrix(cGridSellVolume, 1, FormatNumber(mySellVolume, 2))
            .set_TextMatrix(cGridContSize, 1, FormatNumber(contractSize, 0))
            .set_TextMatrix(cGridExpDate, 1, myCDate(strMaturity, serverCultureInfo).ToShortDateString)
        End With
        ' The grid is always refreshed, but this flag leaves the tradability tooltip and the order
        ' list untouched.
        If boolDontResetTradeWindow Then Exit Sub
        ' A "no" in column 4 of the tickers matrix, in any letter case, marks the security
        ' untradable. The -1 then goes into every order item's itemData.
        varTradable = mtrxTickers(tickerRow, 4).ToLower
        If varTradable = "no" Then
            iTrade = -1
            strLabel = "This security cannot be traded "
            frmClient.lblOrderEntry.Tag = "This cannot be traded"
            frmClient.ToolTip1.SetToolTip(frmClient.lblOrderEntry, frmClient.lblOrderEntry.Tag)
        Else
            iTrade = 0
            strLabel = ""
        End If
        ' The tradability tooltip has been set by now; only the order-type list is skipped.
        If boolGridOnly Then Exit Sub
        frmClient.cmbOrderType.Items.Clear()
        myComboItem = New comboBoxItems
        myComboItem.strItem = "Please select the trade..."
        myComboItem.strDescriptor = "selecttrade"
        frmClient.cmbOrderType.Items.Add(myComboItem)
        myComboItem = New comboBoxItems
        myComboItem.strItem = cLangBuyOnMargin
        myComboItem.strDescriptor = "marginbuy"
        myComboItem.strLabel = cLangQtyBuy
        ' After maturity, buying stays enabled only for a short position (quantity below 0), so it
        ' can only close that position.
        If Me.hasExpired Then
            If myQtyPosition >= 0 Then
                myComboItem.itemData = -1 : myComboItem.strExtraLabel = "This security has matured.  You can only close out existing positions"
            Else
                myComboItem.itemData = iTrade : myComboItem.strExtraLabel = strLabel
            End If
        Else
            myComboItem.itemData = iTrade : myComboItem.strExtraLabel = strLabel
        End If
        frmClient.cmbOrderType.Items.Add(myComboItem)
        myComboItem = New comboBoxItems
        myComboItem.strItem = cLangSellOnMargin
        myComboItem.strDescriptor = "marginsell"
        myComboItem.strLabel = cLangQtySell
        ' Mirrors the buy case: after maturity, selling stays enabled only while the position is
        ' long.
        If Me.hasExpired Then
            If myQtyPosition <= 0 Then
                myComboItem.itemData = -1 : myComboItem.strExtraLabel = "This security has matured.  You can only close out existing positions"
            Else
                myComboItem.itemData = iTrade : myComboItem.strExtraLabel = strLabel
            End If
        Else
            myComboItem.itemData = iTrade : myComboItem.strExtraLabel = strLabel
        End If
        frmClient.cmbOrderType.Items.Add(myComboItem)
        ' Falls back to the placeholder item when nothing is selected.
        If frmClient.cmbOrderType.SelectedIndex = -1 Then frmClient.cmbOrderType.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Each value in eqFuts is late-bound (Option Strict Off) and must expose getPositionValue,
    ''' marginDeposit, futObligation and gainLoss. Labels go in the header row and totals in the row
    ''' below, while xAssets and xLiab are added to rather than replaced, so they build up across
    ''' calls. Nothing is written under "% of total" here.
    ''' </summary>
    Public Function positionSummary(ByVal iHeaderRow As Integer, ByVal eqFuts As clsGARRERIAHashList, ByRef xAssets As Single, ByRef xLiab As Single) As Single
        'fills the position summary table as they apply to this group of futures and returns the aggregate market value of all the futures
        Dim myPosition As Object
        Dim xTotalMV, xTotalAssets, xTotalLiab, xGainLoss, xTotalMargin As Single

        If frmClient.grdDisplay.Cols < 7 Then frmClient.grdDisplay.Cols = 7
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow, 1, "Net Worth")
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow, 2, "Assets")
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow, 3, "Liabilities")
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow, 4, "% of total")
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow, 5, "Margin Deposit")
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow, 6, "Gains/Losses")

        xTotalMV = 0 : xTotalAssets = 0 : xTotalLiab = 0 : xGainLoss = 0 : xTotalMargin = 0
        For Each myPosition In eqFuts.values
            xTotalMV = xTotalMV + myPosition.getPositionValue
            ' Assets are the margin deposit minus the obligation, and liabilities are the
            ' obligation, so each pair nets to the deposit. For example, a deposit of 5,000 and an
            ' obligation of -50,000 give assets of 55,000 and liabilities of -50,000.
            xTotalAssets = xTotalAssets + myPosition.marginDeposit - myPosition.futObligation
            xTotalLiab = xTotalLiab + myPosition.futObligation
            xGainLoss = xGainLoss + myPosition.gainLoss
            xTotalMargin = xTotalMargin + myPosition.marginDeposit
        Next

        frmClient.grdDisplay.set_TextMatrix(iHeaderRow + 1, 1, FormatNumber(xTotalMV, 2))
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow + 1, 2, FormatNumber(xTotalAssets, 2))
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow + 1, 3, FormatNumber(xTotalLiab, 2))
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow + 1, 5, FormatNumber(xTotalMargin, 2))
        frmClient.grdDisplay.set_TextMatrix(iHeaderRow + 1, 6, FormatNumber(xGainLoss, 2))
        xAssets = xAssets + xTotalAssets : xLiab = xLiab + xTotalLiab
        positionSummary = xTotalMV

    End Function

End Class
