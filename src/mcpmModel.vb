''' <summary>
''' Holds five valuation inputs, shows them in an input grid, and computes a cost of equity from
''' whatever values the user leaves in that grid. showMCPM must run before calcMCPM, because it
''' records the grid's row count in lastrow, which calcMCPM uses to place the result row. calcMCPM
''' reads the inputs back from column 1 and calls getMCPMER, which also stores minreturn, strike and
''' putValue in fields. showCalcMCPMModel then lists these intermediate values in a second grid.
''' </summary>
Public Class mcpmModel
	Private Const cPrice As Integer = 0
	Private Const cDivYield As Integer = 1
	Private Const cBondYield As Integer = 2
	Private Const cTerm As Integer = 3
	Private Const cVolatility As Integer = 4
	Private Const cTextPrice As String = "Market Price"
	Private Const cTextDivYield As String = "Dividend Yield"
	Private Const cTextBondYield As String = "Bond Yield"
	Private Const cTextTerm As String = "Bond Maturity"
	Private Const cTextVolatility As String = "Volatility"
	''' <summary>
	''' minreturn, strike and putValue are set only as side effects of getMCPMER and are read later
	''' by showCalcMCPMModel.
	''' </summary>
	Private myPrice, myDivYield, myBondYield, myVolatility, myTerm, myER, strike, minreturn, putValue As Single
	''' <summary>
	''' Because calcMCPM sizes the grid to lastrow + 1, repeated calculations overwrite the same
	''' result row instead of adding rows.
	''' </summary>
	Private lastrow As Integer

	Public WriteOnly Property price() As Single
		Set(ByVal Value As Single)
			myPrice = Value
		End Set
	End Property
	Public WriteOnly Property divYield() As Single
		Set(ByVal Value As Single)
			myDivYield = Value
		End Set
	End Property
	Public WriteOnly Property bondYield() As Single
		Set(ByVal Value As Single)
			myBondYield = Value
		End Set
	End Property
	Public WriteOnly Property volatility() As Single
		Set(ByVal Value As Single)
			myVolatility = Value
		End Set
	End Property
	Public WriteOnly Property term() As Single
		Set(ByVal Value As Single)
			myTerm = Value
		End Set
	End Property

	Public Sub showMCPM(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)
		grd.Redraw = False
		grd.Clear()
		grd.Cols = 2
		grd.Rows = 5
		grd.set_TextMatrix(cPrice, 0, cTextPrice)
		grd.set_TextMatrix(cDivYield, 0, cTextDivYield)
		grd.set_TextMatrix(cBondYield, 0, cTextBondYield)
		grd.set_TextMatrix(cTerm, 0, cTextTerm)
		grd.set_TextMatrix(cVolatility, 0, cTextVolatility)

		grd.set_TextMatrix(cPrice, 1, FormatNumber(myPrice, 2, TriState.True, TriState.True, TriState.True))
		grd.set_TextMatrix(cDivYield, 1, FormatNumber(myDivYield, 4, TriState.True, TriState.True, TriState.True))
		grd.set_TextMatrix(cBondYield, 1, FormatNumber(myBondYield, 4, TriState.True, TriState.True, TriState.True))
		grd.set_TextMatrix(cTerm, 1, FormatNumber(myTerm, 2, TriState.True, TriState.True, TriState.True))
		grd.set_TextMatrix(cVolatility, 1, FormatNumber(myVolatility, 4, TriState.True, TriState.True, TriState.True))

		grd.Redraw = True

		' With five input rows this is 5, so the result goes in row index 5.
		lastrow = grd.Rows

	End Sub

	Public Function getMCPMER(ByVal Price As Single, ByVal DivYield As Single, ByVal BondYield As Single, ByVal Term As Single, ByVal Volatility As Single) As Single
		' Menu Macro to find cost of capital MCPM model
		Dim OpMod As New clsBSOP

		' Floored at zero. With the defaults, 0.0542 - 0.0244 = 0.0298.
		minreturn = BondYield - DivYield
		If minreturn < 0 Then
			minreturn = 0
		End If

		' This compounds the price at the minimum return over the term. With the defaults, 29.3 *
		' 1.0298^5 ≈ 29.3 * 1.1582 ≈ 33.93.
		strike = Price * (1 + minreturn) ^ Term

		OpMod.maturity = Term
		' -1 selects the put that the model values.
		OpMod.optionType = -1
		OpMod.underlyingPrice = Price
		OpMod.volatility = Volatility
		OpMod.riskFree = BondYield
		OpMod.divYld = DivYield
		OpMod.strikePrice = strike

		putValue = OpMod.price()

		Dim dr, br, brc, er As Single
		' The put premium is expressed as a fraction of the share price.
		dr = putValue / Price
		br = 1 / BondYield
		' br - brc equals (1 - (1 + y)^-T) / y, the present value of 1 per year for T years. For y
		' = 0.0542 and T = 5 that is about 4.28, so dividing by it spreads the premium into an
		' annual rate.
		brc = BondYield * (1 + BondYield) ^ Term
		brc = 1 / brc
		If br - brc > 0 Then
			er = dr / (br - brc)
			er = er + BondYield
		Else
			' -999 is a sentinel that calcMCPM checks to show N/A.
			er = -999
		End If
		getMCPMER = er
	End Function

	Public Sub calcMCPM(ByVal frmFCFCalc As System.Windows.Forms.Form, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal grdCalc As AxMSFlexGridLib.AxMSFlexGrid)
		' If a cell's text is not numeric, CSng throws, and nothing below runs.
		myPrice = CSng(grd.get_TextMatrix(cPrice, 1))
		myDivYield = CSng(grd.get_TextMatrix(cDivYield, 1))
		myBondYield = CSng(grd.get_TextMatrix(cBondYield, 1))
		myTerm = CSng(grd.get_TextMatrix(cTerm, 1))
		myVolatility = CSng(grd.get_TextMatrix(cVolatility, 1))

		myER = getMCPMER(myPrice, myDivYield, myBondYield, myTerm, myVolatility)

		' This relies on lastrow having been set by showMCPM.
		grd.Rows = lastrow + 1
		grd.set_TextMatrix(grd.Rows - 1, 0, "Cost of Equity Capital")
		If myER <> -999 Then
			grd.set_TextMatrix(grd.Rows - 1, 1, FormatNumber(myER, 4, TriState.True, TriState.True, TriState.True))
		Else
			grd.set_TextMatrix(grd.Rows - 1, 1, "N/A")   'Caution: do not change text, it is tested for in the main form
		End If
		' The result cell is selected first so that CellBackColor colours only that cell.
		grd.Col = 1
		grd.Row = grd.Rows - 1
		grd.CellBackColor = System.Drawing.Color.Cyan

		' This runs after getMCPMER so the details grid shows the fields that call just updated.
		showCalcMCPMModel(frmFCFCalc, grdCalc)
	End Sub

	Private Sub showCalcMCPMModel(ByVal frmFCFCalc As System.Windows.Forms.Form, ByVal grdCalc As AxMSFlexGridLib.AxMSFlexGrid)
		frmFCFCalc.Text = "Calculation Details: MCPM Model"

		grdCalc.Redraw = False
		grdCalc.Clear()

		grdCalc.Cols = 2
		grdCalc.Rows = 8
		' With no fixed rows, the first detail line is not styled as a header. The fixed column
		' keeps the labels apart from the values.
		grdCalc.FixedRows = 0
		grdCalc.FixedCols = 1

		grdCalc.set_TextMatrix(0, 0, cTextBondYield)
		grdCalc.set_TextMatrix(1, 0, cTextTerm)
		grdCalc.set_TextMatrix(2, 0, cTextDivYield)
		grdCalc.set_TextMatrix(3, 0, "Minimum Return")
		grdCalc.set_TextMatrix(4, 0, cTextPrice)
		grdCalc.set_TextMatrix(5, 0, "Strike Price")
		grdCalc.set_TextMatrix(6, 0, "Put Value")
		grdCalc.set_TextMatrix(7, 0, "Implied Expected Return")

		grdCalc.set_TextMatrix(0, 1, FormatNumber(myBondYield, 4, TriState.True, TriState.True, TriState.True))
		grdCalc.set_TextMatrix(1, 1, FormatNumber(myTerm, 2, TriState.True, TriState.True, TriState.True))
		grdCalc.set_TextMatrix(2, 1, FormatNumber(myDivYield, 4, TriState.True, TriState.True, TriState.True))
		grdCalc.set_TextMatrix(3, 1, FormatNumber(minreturn, 4, TriState.True, TriState.True, TriState.True))
		grdCalc.set_TextMatrix(4, 1, FormatNumber(myPrice, 4, TriState.True, TriState.True, TriState.True))
		grdCalc.set_TextMatrix(5, 1, FormatNumber(strike, 4, TriState.True, TriState.True, TriState.True))
		grdCalc.set_TextMatrix(6, 1, FormatNumber(putValue, 4, TriState.True, TriState.True, TriState.True))
		' Unlike the input grid, a -999 result appears here as a number.
		grdCalc.set_TextMatrix(7, 1, FormatNumber(myER, 4, TriState.True, TriState.True, TriState.True))

		grdCalc.Redraw = True
	End Sub

	Public Sub New()

		' These defaults are what showMCPM displays before the user edits anything.
		myPrice = 29.3
		myDivYield = 0.0244
		myBondYield = 0.0542
		myVolatility = 0.35
		myTerm = 5

	End Sub

End Class
