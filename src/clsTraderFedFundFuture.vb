Public Class clsTraderFedFundFuture
    Inherits clsTraderDepositFuture

    ''' <summary>
    ''' Element 0 holds the name or "expired", 1 the formatted last value, 2 that value taken from
    ''' 100, 3 the stub rate, 4 and 5 dates, and 6 and 7 percentages from 0 to 100 ("." without a
    ''' price).
    ''' </summary>
    Public Overrides Function showAnalytics() As String()
        Dim finalArray(7) As String
        Dim secObject As clsTraderSecurity

        finalArray(0) = myName
        ' Exits when no security is stored under myName, returning only element 0 filled and the
        ' rest Nothing.
        If Not securities(myName) Then
            showAnalytics = finalArray
            Exit Function
        End If

        secObject = securities.Item(myName)
        Dim tmpF As Single
        ' Without a ticker row tmpF stays 0 and element 2 stays Nothing.
        If secObject.MMTickerRow > 0 Then
            tmpF = myToSingle(mtrxMktData(secObject.MMTickerRow, colLast))
            finalArray(1) = showLast(FormatNumber(tmpF, 2, TriState.True, TriState.False, TriState.True))
            finalArray(2) = FormatNumber(100 - tmpF, 2, TriState.True, TriState.False, TriState.True)
        Else
            finalArray(1) = "."
        End If

        If secObject.secRow > 0 Then
            'expiry date field
            Dim strDate As String = myToString(mtrxSecurity(secObject.secRow, 8))
            finalArray(4) = strDate

            'transform the rate to the price (assuming futures price is 100 - yield)
            Dim boolPrice As Boolean = tmpF > 0
            If tmpF > 0 Then tmpF = 100 - tmpF

            If myIsDate(strDate, serverCultureInfo) Then
                If myIsDate(strDate, serverCultureInfo) Then
                    ' An expiry earlier than server time replaces the name in element 0 with
                    ' "expired"; otherwise the date is reformatted as a short date.
                    If DateTime.Compare(myCDate(strDate, serverCultureInfo), myCDate(strServerTime, serverCultureInfo)) < 0 Then
                        finalArray(0) = "expired"
                    Else
                        finalArray(4) = FormatDateTime(myCDate(strDate, serverCultureInfo), DateFormat.ShortDate)
                    End If
                End If
            End If
            finalArray(5) = FormatDateTime(myCDate(myToString(mtrxSecurity(secObject.secRow, 10)), serverCultureInfo), DateFormat.ShortDate)
            ' Column 7 scaled by 100, e.g. 0.045 gives 4.5, then overrideSupport may swap in a
            ' manual stub rate before it is shown and used below.
            myStubRate = myToSingle(mtrxSecurity(secObject.secRow, 7)) * 100
            overrideSupport()

            finalArray(3) = FormatNumber(myStubRate, 2, TriState.True, TriState.False, TriState.True)

            'current price minus implied price
            Dim f1 As Single
            ' With tmpF 4.75 and stub 4.50 the gap is 0.25, one full 0.25 step, giving 100.00; a
            ' gap of 0.10 gives 40.00, and the result is clamped to 0 through 1.
            f1 = tmpF - myStubRate
            f1 = f1 / 0.25
            If f1 > 1 Then f1 = 1
            If f1 < 0 Then f1 = 0
            finalArray(6) = FormatNumber(f1 * 100, 2, TriState.True, TriState.True, TriState.True)

            f1 = tmpF - myStubRate
            ' The negative divisor mirrors the step above, so at most one of elements 6 and 7 is
            ' above zero.
            f1 = f1 / -0.25
            If f1 > 1 Then f1 = 1
            If f1 < 0 Then f1 = 0
            finalArray(7) = FormatNumber(f1 * 100, 2, TriState.True, TriState.True, TriState.True)
            ' Without a price there is no gap to show.
            If Not boolPrice Then
                finalArray(6) = "."
                finalArray(7) = "."
            End If
        Else
            finalArray(4) = "."
            finalArray(5) = "."
            finalArray(3) = "."
            finalArray(6) = "."
            finalArray(7) = "."
        End If
        showAnalytics = finalArray
    End Function

    ''' <summary>
    ''' Only "StubRate" counts, whatever the security name, matching the key overrideSupport reads.
    ''' </summary>
    Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
        Select Case strField
            Case "StubRate"
                isSupportField = True
                Exit Function
        End Select

        isSupportField = False
    End Function

    Public Overrides Sub overrideSupport()
        'override stub rate if we are updating it manually
        Dim secObject As clsTraderSecurity
        If securities(myName) Then
            secObject = securities.Item(myName)
            ' myStubRate is passed ByRef and is changed only when an override for "StubRate" is
            ' stored and overriding is switched on.
            secObject.getSupportItem("StubRate", myStubRate)
        End If
    End Sub

    Public Overrides Function hasExpired() As Boolean
        ' Column 8 is the same expiry column that showAnalytics reads and formats.
        hasExpired = checkExpiration(myName, 8)
    End Function

End Class
