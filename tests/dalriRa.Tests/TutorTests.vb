Imports System.Reflection

''' <summary>
''' The tutors and option analytics after a login to the trading-server stand-in, whose case has
''' two USD stocks (IBM, MSFT) and European options on IBM.
''' </summary>
Public Class TutorTests
    Inherits ServerFixture

    <Fact>
    Public Sub CapmTutorFromTheMenuNaiveDiversificationAndAClickOnTheFrontierWithoutShortSales()
        login("trader1", "pass1")
        Dim fc As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient
        GetType(ToolStripComboBox).GetMethod("OnDropDownClosed", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fc.cmbDiversModel, {EventArgs.Empty})
        Dim f As frmCAPMTutor = Application.OpenForms.OfType(Of frmCAPMTutor).Single
        f.rdAllStocks.Checked = True
        ' Two stocks give one sample size; the grid still has its label column.
        f.rdNaive.Checked = True
        f.cmdNaiveGo.PerformClick()
        ' Equal weights: 0.25 * (0.25^2 + 0.28^2) + 0.5 * 1.1 * 0.95 * 0.18^2 = 0.052154.
        Assert.Equal("0.2284", f.Grid1.get_TextMatrix(1, 1))

        f.rdEff.Checked = True
        f.rdEffNoSS.Checked = True
        f.cmdEffGo.PerformClick()
        Dim vols As IEnumerable(Of Double) = Enumerable.Range(2, 10).Select(Function(c) CDbl(f.Grid1.get_TextMatrix(2, c)))
        ChartTests.mouse(f.pBox, "OnMouseUp", 10, f.pBox.Height * 3 \ 4)
        Assert.Equal("Clicked", f.Grid1.get_TextMatrix(0, 1))
        Assert.InRange(CDbl(f.Grid1.get_TextMatrix(2, 1)), vols.Min, vols.Max)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub AmericanOptionAnalyticsPriceOnTheirOwnMaturityAndRate()
        login("trader1", "pass1")
        ' An American put of the case; the option calculator priced another American option last.
        Dim secRow As Integer = CType(securities.item("IBM Put 220"), clsTraderSecurity).secRow
        mtrxSecurity(secRow, 15) = cStrAmericanOption
        CalculatorTests.calculate(CalculatorTests.optionForm(True, True), "txtUnderlying", "50", "txtStrikePrice", "50", "txtInterestRate", "0.1",
                                  "txtVolatility", "0.25", "txtMaturity", "1", "txtDivYield", "0", "txtOptionPrice", "3")
        Dim cmb As New ComboBox
        CType(currencies.item("USD"), clsTraderCurrency).listOptions(cmb)
        Dim opt As clsTraderEquityOption = cmb.Items.Cast(Of clsTraderEquityOption).Single(Function(o) o.ToString = "IBM Put 220")

        Dim ref As New clsOpTrinomial
        ref.optionStyle = cAmericanOption : ref.optionType = cTypePutOption
        ref.underlyingPrice = opt.getUnderlyingPrice(colLast) : ref.strikePrice = 220
        ref.baseDate = myCDate(strServerTime, serverCultureInfo)
        ref.maturityDate = myCDate(mtrxSecurity(secRow, 13), serverCultureInfo)
        ref.riskFree = 0.03 : ref.divYld = 0.02 : ref.volatility = 0.25
        ref.initialize(50)
        Assert.Equal(ref.price(), opt.volExposure(False, {1.0F})(0), 3)
    End Sub
End Class
