''' <summary>
''' Prices one securities-matrix row by its type: bills by a 360-day discount to maturity, bonds by
''' converting a fractional quote and adding coupon accrued since the last payment.
''' </summary>
Public Class clsBondPriceQuote

    ' function to return the price of the instrument.
    Public Function bondPrice(ByVal xQuote As Single, ByVal xSize As Single, _
        ByVal exlRow As Integer, _
        ByVal mtrxSec(,) As Object) As Single

        Dim dbleVal As Double
        Dim dtMature As Date
        Dim strType As String
        Dim sngCpn As Single
        Dim iFreq As Integer
        Dim dBase As Single
        Dim iDay As Long
        Dim dtNext As Date
        Dim dtLast As Date
        Dim iDays0 As Integer
        Dim idays1 As Integer
        Dim baseday As Integer
        Dim accrud As Single

        dtMature = myCDate(mtrxSec(exlRow, 12).ToString, serverCultureInfo)
        ' Type is lowercased so it matches the lowered Case labels.
        strType = myToString(mtrxSec(exlRow, 11)).ToLower
        sngCpn = myToSingle(mtrxSec(exlRow, 13))
        iFreq = myToInteger(mtrxSec(exlRow, 14))
        dBase = myToSingle(mtrxSec(exlRow, 15))
        ' The passed size is replaced, so the result is always for one unit.
        xSize = 1

        Select Case strType
            Case "TBill".ToLower
                iDay = DateDiff(DateInterval.Day, Now, dtMature)
                dbleVal = xQuote / 100
                ' Quote 5 with 90 days left and base 100 gives 100*(1-0.25*0.05)=98.75.
                dbleVal = dBase * (1 - iDay / 360 * dbleVal)
                dbleVal = dbleVal * xSize
                Return myToSingle(dbleVal)

            Case "Bond".ToLower
                dtLast = myCDate(mtrxSec(exlRow, 17).ToString, serverCultureInfo)
                dtNext = myCDate(mtrxSec(exlRow, 18).ToString, serverCultureInfo)
                baseday = myToInteger(mtrxSec(exlRow, 16))
                If dtMature < Now Then
                    ' Past maturity, a full period's coupon is accrued.
                    accrud = sngCpn * dBase / iFreq
                Else
                    iDays0 = DateDiff(DateInterval.Day, dtLast, Now)
                    idays1 = DateDiff(DateInterval.Day, Now, dtNext)
                    ' Accrual is the period coupon times the share of the period elapsed.
                    accrud = sngCpn * dBase / iFreq * (iDays0 / (iDays0 + idays1))
                End If

                ' Digits after the point count in units of 1/baseday: quote 99.16 with baseday 32
                ' gives 99.5.
                dbleVal = Fix(xQuote) + 100 * (xQuote - Fix(xQuote)) / baseday
                dbleVal = accrud + (dBase / 100.0 * dbleVal)
                dbleVal = dbleVal * xSize
                Return myToSingle(dbleVal)

        End Select

        ' Any other type prices at zero.
        Return 0
    End Function

End Class
