Imports System.Reflection

''' <summary>
''' The option and futures calculators driven as a user does: fill the boxes, press Calculate, read
''' the result labels. Expected values are the closed forms worked out by hand.
''' </summary>
Public Class CalculatorTests

    Private Shared Function ctl(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Fills the boxes given as name/text pairs, runs the form's Calculate handler and returns it.
    ''' </summary>
    Friend Shared Function calculate(ByVal f As Form, ByVal ParamArray boxes() As String) As Form
        For i As Integer = 0 To boxes.Length - 1 Step 2
            ctl(f, boxes(i)).Text = boxes(i + 1)
        Next
        f.GetType().GetMethod("cmdCalculate_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, EventArgs.Empty})
        Return f
    End Function

    ''' <summary>
    ''' The number after the caption of a result label, without a trailing %.
    ''' </summary>
    Private Shared Function num(ByVal f As Form, ByVal name As String) As Double
        Dim s As String = ctl(f, name).Text
        Return CDbl(s.Substring(s.IndexOf(":") + 1).Replace("%", ""))
    End Function

    ''' <summary>
    ''' A new option calculator with the calculators frmClient_Load installs and the given style
    ''' and type.
    ''' </summary>
    Friend Shared Function optionForm(ByVal american As Boolean, ByVal put As Boolean) As frmOPCalc
        optionCalculator(cOpCalcBSOP) = New clsBSOP
        optionCalculator(cOpCalcTrino) = New clsOpTrinomial
        Dim f As New frmOPCalc
        CType(ctl(f, "rdAmerican"), RadioButton).Checked = american
        CType(ctl(f, "rdEuropean"), RadioButton).Checked = Not american
        CType(ctl(f, "rdPut"), RadioButton).Checked = put
        CType(ctl(f, "rdCall"), RadioButton).Checked = Not put
        Return f
    End Function

    <Fact>
    Public Sub EuropeanCallPriceAndGreeks()
        ' S = K = 50, r = 0.1, vol = 0.25, T = 1: d1 = 0.525, d2 = 0.275.
        Dim f As Form = calculate(optionForm(False, False), "txtUnderlying", "50", "txtStrikePrice", "50", "txtInterestRate", "0.1",
                                  "txtVolatility", "0.25", "txtMaturity", "1", "txtDivYield", "0", "txtOptionPrice", "7")
        Assert.Equal(7.487895, num(f, "lblPrice"), 4)
        Assert.Equal(0.700208, num(f, "lblDelta"), 4)
        Assert.Equal(0.027806, num(f, "lblGamma"), 4)
        Assert.Equal(-4.924648, num(f, "lblTheta"), 3)
        Assert.Equal(17.379163, num(f, "lblVega"), 3)
    End Sub

    <Fact>
    Public Sub AmericanPutThroughTheTrinomial()
        ' A 2000-step binomial tree gives 3.2780; the European put is 2.7298. Pricing with the rate
        ' unset when the lattice is built would give about 3.44.
        Dim f As Form = calculate(optionForm(True, True), "txtUnderlying", "50", "txtStrikePrice", "50", "txtInterestRate", "0.1",
                                  "txtVolatility", "0.25", "txtMaturity", "1", "txtDivYield", "0", "txtOptionPrice", "3")
        Assert.InRange(num(f, "lblPrice"), 3.268, 3.288)
        Assert.InRange(num(f, "lblDelta"), -0.4, -0.37)
    End Sub

    <Fact>
    Public Sub EuropeanImpliedVolatility()
        ' A call at S 100, K 95, r 0.05, q 0.03, T 0.5 is worth 10 at a volatility of 0.2476283
        ' (by bisection on the closed form).
        Dim f As Form = optionForm(False, False)
        CType(ctl(f, "chkImpVol"), CheckBox).Checked = True
        calculate(f, "txtUnderlying", "100", "txtStrikePrice", "95", "txtInterestRate", "0.05", "txtVolatility", "0.3",
                  "txtMaturity", "0.5", "txtDivYield", "0.03", "txtOptionPrice", "10")
        Assert.Equal(0.247628, CDbl(ctl(f, "txtVolatility").Text), 5)
        Assert.Equal(10.0, num(f, "lblPrice"), 4)
    End Sub

    <Fact>
    Public Sub CommodityFutureCostOfCarry()
        ' S 50, r 0.05, convenience 0.02, storage 0.01, T 0.5: F = 50 exp(0.02) = 51.0101. A market
        ' price of 51 gives a carry of 2 ln(1.02) = 0.039605, so the implied rate is 4.9605%, the
        ' implied convenience yield 2.0395% and the implied storage cost 0.9605%.
        initializeCommonVariables()
        Dim f As New frmFutCalc
        Dim cmb As ComboBox = ctl(f, "cmbUndType")
        cmb.Items.Add(strSecNames(cTypeCommodityFuture))
        cmb.SelectedIndex = 0
        calculate(f, "txtUnderlying", "50", "txtInterestRate", "0.05", "txtDivYield", "0.02", "txtStorageCost", "0.01",
                  "txtMaturity", "0.5", "txtOptionPrice", "51")
        Assert.Equal(51.0101, num(f, "lblTheorVal"), 4)
        Assert.Equal(4.9605, num(f, "lblImpliedInt"), 4)
        Assert.StartsWith("Implied Convenience Yield:", ctl(f, "lblImpDiv").Text)
        Assert.Equal(2.0395, num(f, "lblImpDiv"), 4)
        Assert.Equal(0.9605, num(f, "lblImpStorage"), 4)
    End Sub

    <Fact>
    Public Sub TreasuryNoteCouponDaysAndAccrual()
        ' Coupons every six months back from a maturity on 31 August: the last one is 31 August
        ' 2025, 137 days before 15 January 2026, and the next 28 February 2026, 44 days after.
        serverCultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim f As New frmTCalc
        ctl(f, "dateNow").Text = "01/15/2026" : ctl(f, "dateFut").Text = "08/31/2030"
        GetType(frmTCalc).GetMethod("btnTBDates_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, EventArgs.Empty})
        Assert.Equal("137", ctl(f, "tnDaysLast").Text)
        Assert.Equal("44", ctl(f, "tnDaysNext").Text)
        ' Without days around the coupon there is no accrual period; the note is not priced.
        ctl(f, "tnDaysLast").Text = "" : ctl(f, "tnDaysNext").Text = ""
        ctl(f, "lblTNPrice").Text = ""
        GetType(frmTCalc).GetMethod("btnTNCalc_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, EventArgs.Empty})
        Assert.Equal("", ctl(f, "lblTNPrice").Text)
        Assert.Contains("days since last", ctl(f, "lblStatus").Text)
    End Sub

End Class
