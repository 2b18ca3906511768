''' <summary>
''' Load fills the type and currency lists. Picking a currency fills cmbFut, and picking a future
''' fills the yield box. cmbUndType relabels the fields that Calculate then reads.
''' </summary>
Public Class frmFutCalc
    Private Sub frmFutCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim curr As String
        With cmbUndType
            'cmbUndtype now has the underlying types, in string form
            .Items.Clear()
            .Items.Add(strSecNames(cTypeEquityFuture))
            .Items.Add(strSecNames(cTypeCommodityFuture))
            .Items.Add(strSecNames(cTypeCurrencyFuture))
            ' Setting SelectedIndex raises cmbUndType_SelectedIndexChanged, so the labels are set
            ' for the equity type before the form is shown.
            .SelectedIndex = 0
        End With
        'Fill currencies
        ' The futures have no ToString of their own: the list shows each by its name.
        cmbFut.DisplayMember = "secName"
        cmbCurrency.Items.Clear()
        For Each curr In currencies.Keys
            cmbCurrency.Items.Add(curr)
        Next
        ' This raises cmbCurrency_SelectedIndexChanged, which fills cmbFut for the first currency;
        ' index 0 throws if currencies has no keys.
        cmbCurrency.SelectedIndex = 0

    End Sub

    Private Sub cmbUndType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUndType.SelectedIndexChanged
        'Set the appropriate parameters for the selected type
        lblStorageCost.Enabled = True
        txtStorageCost.Enabled = True
        lblDivYld.Text = "Dividend Yield"
        lblStorageCost.Text = "Storage Cost"
        lblImpStorage.Text = "Implied Storage Cost"
        lblImpDiv.Text = "Implied Dividend Yield"
        'It is wrong to call the CURRENT underlying a SPOT in future contracts.
        'Set the security name, interest and dividend fields
        Select Case cmbUndType.Text
            Case strSecNames(cTypeEquityFuture) 'Equity future
                lblStorageCost.Text = ""
                txtStorageCost.Enabled = False
            Case strSecNames(cTypeCommodityFuture)
                'Maintain S0 but use Divs as "Convenience yield"
                lblStorageCost.Enabled = True
                txtStorageCost.Enabled = True
                lblDivYld.Text = "Convenience Yield"
                lblImpDiv.Text = "Implied Convenience Yield"
            Case strSecNames(cTypeCurrencyFuture)
                'Maintain S0 but rename they intereste rate to "domestic interest rate"
                'And make the "dividend estrimate" the foreign rate"
                lblStorageCost.Enabled = False
                txtStorageCost.Enabled = False
                lblDivYld.Text = "Foreign Interest Rate"
                lblImpDiv.Text = "Implied Foreign Rate"
        End Select

    End Sub

    Private Sub cmdCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalculate.Click
        Dim underlying, interestRate, dividendYield, storageCost, maturity As Single
        'Make sure all data is available
        ' Maturity either a number or a date in current format
        If IsNumeric(txtMaturity.Text) Then
            maturity = myToSingle(txtMaturity.Text)
        ElseIf IsDate(txtMaturity.Text) Then
            ' Days between that date and now, divided by 365 and made absolute, so past and future
            ' dates both give positive years; a date 73 days away gives 0.2.
            maturity = Math.Abs(DateDiff(DateInterval.Day, myCDate(txtMaturity.Text, serverCultureInfo), myCDate(Now, serverCultureInfo)) / 365)
        Else
            MsgBox("Invalid maturity; it must be a number or a date", MsgBoxStyle.Information)
            Exit Sub
        End If
        underlying = myToSingle(txtUnderlying.Text)
        interestRate = myToSingle(txtInterestRate.Text)
        dividendYield = myToSingle(txtDivYield.Text)
        storageCost = myToSingle(txtStorageCost.Text)
        ' Only commodity futures keep a storage cost; for other types it is forced to 0 even if
        ' the disabled box still holds text.
        If cmbUndType.Text <> strSecNames(cTypeCommodityFuture) Then storageCost = 0

        ' Cost of carry compounded continuously over the maturity in years, as the futures
        ' analytics do for the "Continuous" basis: F = S * exp((rate + storage - yield) * T),
        ' where the yield is the dividend, convenience or foreign rate of the selected type.
        showResult(lblTheorVal, FormatNumber(underlying * Math.Exp((interestRate + storageCost - dividendYield) * maturity), 4))

        ' The market price gives the carry rate ln(F/S)/T, and from it each of the rate, the yield
        ' and the storage cost with the other two as typed. For example S 50, F 51 and T 0.5 give
        ' a carry of 0.0396, so with yield 0.02 and storage 0.01 the implied rate is 0.0496.
        Dim futPrice As Single = myToSingle(txtOptionPrice.Text)
        Dim carry As Double
        If futPrice > 0 And underlying > 0 And maturity > 0 Then
            carry = Math.Log(futPrice / underlying) / maturity
            showResult(lblImpliedInt, FormatNumber((carry + dividendYield - storageCost) * 100, 4) & "%")
            showResult(lblImpDiv, FormatNumber((interestRate + storageCost - carry) * 100, 4) & "%")
            If cmbUndType.Text = strSecNames(cTypeCommodityFuture) Then
                showResult(lblImpStorage, FormatNumber((carry + dividendYield - interestRate) * 100, 4) & "%")
            Else
                showResult(lblImpStorage, "N/A")
            End If
        Else
            showResult(lblImpliedInt, "N/A")
            showResult(lblImpDiv, "N/A")
            showResult(lblImpStorage, "N/A")
        End If
    End Sub

    ''' <summary>
    ''' Writes a result after the caption of its label, the text before any ":", so calculating
    ''' again replaces the old result, e.g. "Implied Interest Rate: 4.9605%".
    ''' </summary>
    Private Sub showResult(ByVal lbl As Label, ByVal strValue As String)
        lbl.Text = Split(lbl.Text, ":")(0) & ": " & strValue
    End Sub

    Private Sub cmbFut_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFut.SelectedIndexChanged
        'New future selected. Fill all the data -in theory
        Dim aSec As clsTraderEquityFuture = Nothing, aSecCF As clsTraderCommodityFuture = Nothing, aSecCurrF As clsTraderCurrencyFuture = Nothing
        'Get th selected future
        If TypeOf cmbFut.SelectedItem Is clsTraderEquityFuture Then
            ' Only equity futures fill a field here; commodity and currency selections leave the
            ' text boxes as they were.
            aSec = cmbFut.SelectedItem
            'Equity
            aSec.setSecurityParameters(0)
            txtDivYield.Text = aSec.myDivYld
        End If


    End Sub

    Private Sub cmbCurrency_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCurrency.SelectedIndexChanged
        Dim curr As String
        ' Cleared first so the previous currency's futures don't remain; if the currency check
        ' fails, the list stays empty.
        cmbFut.Items.Clear()
        'Populate the FX futures from the selected currency
        curr = cmbCurrency.Text
        'Make sure the currency exists 
        If currencies(curr) Then
            DirectCast(currencies.Item(curr), clsTraderCurrency).listFutures(cmbFut)
            ' Selecting the first future raises cmbFut_SelectedIndexChanged, which fills the yield
            ' box when that future is an equity future.
            If cmbFut.Items.Count > 0 Then cmbFut.SelectedIndex = 0
        End If
    End Sub

End Class
