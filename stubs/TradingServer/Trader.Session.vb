' Stand-in for the trading server's trader accounts: what the moderator reports and the session
' window read of each trader (issue 10): the value of all positions, the marks to market taken
' while a session runs, and the history records of one trader.

''' <summary>
''' A trader's value in the base currency at one moment, with the benchmark's level then.
''' </summary>
Public Class ValueMark
    Public Time As Date
    Public Value, Bench As Double
End Class

Partial Public Class Trader
    ''' <summary>
    ''' The marks to market of the session, oldest first; a new session clears them.
    ''' </summary>
    Public marks As New List(Of ValueMark)

    ''' <summary>
    ''' Moderators and session moderators run the reports and sessions and take no part in them.
    ''' </summary>
    Public Function isModerator() As Boolean
        Return displayType = "moderator" Or displayType = "sessionmoderator"
    End Function

    ''' <summary>
    ''' The value at the live prices, marked with time d: every position's value turned into the
    ''' base currency at its currency's quote.
    ''' </summary>
    Public Function markAt(ByVal d As Date) As ValueMark
        Dim total As Double = 0, strCur As String = ""
        For Each s As String In positions.Keys
            total += positionValue(s, strCur) * baseRate(strCur)
        Next
        ' The benchmark is the base currency's benchmark stock (column 9) at its live last.
        Dim kb As Integer = tickerRow(mtrxSecurity(secRow(mtrxSecurity(secRow(settings("basecurr")), 9)), 4))
        Return New ValueMark With {.Time = d, .Value = Math.Round(total, 2), .Bench = If(kb < 2, 0, num(mtrxMktData(kb, 13)))}
    End Function

    ''' <summary>
    ''' The value of one position in its currency (which strCur gets), as the client sums it: net
    ''' cash of a currency; cash and margin units at the live last less the margin loan plus the
    ''' deposit, plus the short proceeds held and deposit less the short units' value; for a future
    ''' the deposit plus the open gain.
    ''' </summary>
    Public Function positionValue(ByVal strSec As String, ByRef strCur As String) As Double
        Dim p() As Double = positions(strSec), r As Integer = secRow(strSec)
        strCur = strSec
        If secType(r) = "Currency" Then Return p(1) - p(3)
        Dim k As Integer = tickerRow(mtrxSecurity(r, 4))
        If k < 2 Then Return 0
        Dim u As Double = unitPrice(k, num(mtrxMktData(k, 13)))
        strCur = mtrxTickers(k, 3)
        If secType(r) = "EquityFuture" Then Return p(3) + p(1) * u + p(2)
        Return (p(1) + p(2)) * u - p(4) + p(3) + p(8) + p(9) - p(7) * u
    End Function

    ''' <summary>
    ''' Base-currency units per unit of the currency, from the last of its market-maker ticker
    ''' (column 4), which quotes tickers column 2 per unit of column 3.
    ''' </summary>
    Private Function baseRate(ByVal strCur As String) As Double
        If strCur = settings("basecurr") Then Return 1
        Dim k As Integer = tickerRow(mtrxSecurity(secRow(strCur), 4))
        If k < 2 OrElse num(mtrxMktData(k, 13)) <= 0 Then Return 0
        Return If(mtrxTickers(k, 2) = strCur, 1 / num(mtrxMktData(k, 13)), num(mtrxMktData(k, 13)))
    End Function

    ''' <summary>
    ''' Units held: cash and margin less short, the signed contracts of a future, net cash of a
    ''' currency.
    ''' </summary>
    Public Function unitsHeld(ByVal strSec As String) As Double
        Dim p() As Double = positions(strSec), r As Integer = secRow(strSec)
        If secType(r) = "Currency" Then Return p(1) - p(3)
        If secType(r) = "EquityFuture" Then Return p(1)
        Return p(1) + p(2) - p(7)
    End Function

    ''' <summary>
    ''' Back to a new trader's cash and credit, with no trades and no marks. Returns the names of
    ''' the positions held before.
    ''' </summary>
    Public Function resetAccount() As List(Of String)
        Dim held As List(Of String) = positions.Keys.ToList
        positions.Clear()
        trades.Clear()
        marks.Clear()
        For Each c As String In currencyNames()
            position(c)(1) = num(settings("cash." & c))
            position(c)(4) = num(settings("credit." & c))
        Next
        Return held
    End Function

    ''' <summary>
    ''' The trader's history records, oldest first, as cells Date, Time, Security, Action, Price,
    ''' Quantity, Quote, Trader, PortfolioString: each trade (Quote is its ticker) and each mark
    ''' (Global, Value: the value in Quantity, the benchmark in Price), then a mark and a Market
    ''' Value record of each position now.
    ''' </summary>
    Public Function historyRows() As List(Of String())
        Dim l As New List(Of Object())
        For Each x As TradeRecord In trades
            l.Add({x.Time, x.Security, x.Action, fmt(x.Price), fmt(x.Quantity), x.Ticker, x.PortfolioString})
        Next
        Dim m As ValueMark = markAt(Now)
        For Each x As ValueMark In marks.Concat({m})
            l.Add({x.Time, "Global", "Value", fmt(x.Bench), fmt(x.Value), "", ""})
        Next
        For Each s As String In positions.Keys
            Dim k As Integer = tickerRow(mtrxSecurity(secRow(s), 4)), strCur As String = ""
            l.Add({m.Time, s, "Market Value", If(k < 2, "", mtrxMktData(k, 13)), fmt(Math.Round(positionValue(s, strCur), 2)), mtrxSecurity(secRow(s), 4), positionString(s)})
        Next
        Return l.OrderBy(Function(x) CDate(x(0))).Select(Function(x) New String() {CDate(x(0)).ToString("d", culture), CDate(x(0)).ToString("T", culture),
            CStr(x(1)), CStr(x(2)), CStr(x(3)), CStr(x(4)), CStr(x(5)), name, CStr(x(6))}).ToList
    End Function
End Class
