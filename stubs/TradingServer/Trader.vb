' Stand-in for the trading server's trader accounts: one trader's login data, positions, trades
' filled and trades left, and the market orders that change them.
Imports System.Globalization

''' <summary>
''' One account of accounts.csv and its state while the server runs. A position is kept as the
''' numbers of the client's position string (fields 1 to 15; field 0 is the name):
''' currency 1 cash, 3 borrowed, 4 credit left, 5/6 buy/sell VWAP, 7/8 buy/sell volume;
''' stock, index, option, bond 1 cash qty, 2 margin qty, 3 margin deposit, 4 margin loan, 7 short
''' qty, 8 short proceeds held, 9 short deposit, 10 dividends, 12/13 buy/sell VWAP, 14/15 volumes;
''' future 1 qty, 2 obligation (minus the signed cost of the open contracts), 3 margin deposit,
''' 4 realized gain, 5 initial margin, 6 margin calls, 12-15 VWAPs and volumes.
''' A margin purchase is lent in full (loan = cost) against a deposit of marginrate times the cost.
''' VWAPs are per unit (quote times contract size), volumes in units.
''' </summary>
Partial Public Class Trader
    Public name As String
    Public password As String
    Public displayType As String
    Public realName As String
    ''' <summary>
    ''' The connection the trader is logged in on, or Nothing.
    ''' </summary>
    Public session As ClientSession
    Public positions As New Dictionary(Of String, Double())
    Public trades As New List(Of TradeRecord)
    Private myTradesLeft As Integer
    Private myTradeDay As Date

    Public Sub New(ByVal strName As String, ByVal strPassword As String, ByVal strDisplayType As String, ByVal strRealName As String)
        name = strName : password = strPassword : displayType = strDisplayType : realName = strRealName
        For Each c As String In currencyNames()
            position(c)(1) = num(settings("cash." & c))
            position(c)(4) = num(settings("credit." & c))
        Next
    End Sub

    ''' <summary>
    ''' The position in the security, created empty on first use.
    ''' </summary>
    Public Function position(ByVal strSec As String) As Double()
        If Not positions.ContainsKey(strSec) Then positions(strSec) = New Double(15) {}
        Return positions(strSec)
    End Function

    Public Function positionString(ByVal strSec As String) As String
        Return strSec & US & String.Join(US, position(strSec).Skip(1).Select(Function(x) fmt(x)))
    End Function

    ''' <summary>
    ''' Trades left today; the count starts again at tradesperday each day.
    ''' </summary>
    Public Function tradesLeft() As Integer
        If myTradeDay <> Today Then
            myTradeDay = Today
            myTradesLeft = CInt(settings("tradesperday"))
        End If
        Return myTradesLeft
    End Function

    ''' <summary>
    ''' Fills a market order at the live bid (column 9) or ask (11) of the ticker and returns "", or
    ''' returns why it is refused. price gets the quote filled, qty the quantity, and changed the
    ''' names of the positions that changed. The order is worked on copies of the positions, and a
    ''' result that leaves less than no cash in a currency is refused as insufficient cash.
    ''' </summary>
    Public Function marketOrder(ByVal strTicker As String, ByVal strAction As String, ByVal strQty As String,
                                ByRef price As Double, ByRef qty As Double, ByVal changed As List(Of String)) As String
        Dim k As Integer = tickerRow(strTicker)
        If k = 0 Then Return "The ticker " & strTicker & " does not exist"
        If mtrxTickers(k, 4).ToLower = "no" Then Return "The ticker " & strTicker & " cannot be traded"
        If Not Double.TryParse(strQty, NumberStyles.Any, culture, qty) OrElse qty <= 0 Then Return "Please enter a positive quantity"
        If tradesLeft() <= 0 Then Return "You have no trades left today"
        Dim strSec As String = mtrxTickers(k, 2), strCur As String = mtrxTickers(k, 3)
        Dim r As Integer = secRow(strSec)
        Dim bid As Double = num(mtrxMktData(k, 9)), ask As Double = num(mtrxMktData(k, 11))
        Dim p() As Double = CType(position(strSec).Clone, Double())
        Dim c() As Double = CType(position(strCur).Clone, Double())
        Dim err As String
        If secType(r) = "Currency" Then
            err = currencyFill(strSec, strCur, p, c, strAction, qty, bid, ask, price)
        Else
            If qty <> Math.Floor(qty) Then Return "Please enter a whole number of units"
            price = If(strAction = "cashbuy" Or strAction = "marginbuy" Or strAction = "shortcover", ask, bid)
            If secType(r) = "EquityFuture" Then
                err = futureFill(p, c, strAction, qty, unitPrice(k, price))
            ElseIf strAction = "exerciseoption" And secType(r) = "EquityOption" Then
                ' Cash settled: the options held for cash, then on margin, are sold at their
                ' intrinsic value.
                price = Math.Max(If(mtrxSecurity(r, 16).ToLower = "put", -1, 1) * (underlyingLast(mtrxSecurity(r, 11)) - num(mtrxSecurity(r, 19))), 0)
                Dim qCash As Double = Math.Min(qty, p(1))
                err = If(qty > p(1) + p(2), "You can only exercise the " & fmt(p(1) + p(2)) & " options that you hold", "")
                If err = "" And qCash > 0 Then err = stockFill(p, c, "cashsell", qCash, unitPrice(k, price), r)
                If err = "" And qty > qCash Then err = stockFill(p, c, "marginsell", qty - qCash, unitPrice(k, price), r)
            Else
                err = stockFill(p, c, strAction, qty, unitPrice(k, price), r)
            End If
        End If
        If err <> "" Then Return err
        For Each x As Object() In {New Object() {strSec, p}, New Object() {strCur, c}}
            Dim old() As Double = position(CStr(x(0))), nw() As Double = CType(x(1), Double())
            If currencyNames.Contains(CStr(x(0))) AndAlso nw(1) < 0 AndAlso nw(1) < old(1) Then
                Return cTextInsufficientCash & ": this order needs " & (old(1) - nw(1)).ToString("N2", culture) & " " & CStr(x(0)) &
                    " and you have " & old(1).ToString("N2", culture) & " " & CStr(x(0))
            End If
        Next
        positions(strSec) = p
        positions(strCur) = c
        changed.Add(strSec)
        If strCur <> strSec Then changed.Add(strCur)
        myTradesLeft -= 1
        trades.Add(New TradeRecord With {.Time = Now, .Security = strSec, .Ticker = strTicker, .Action = strAction,
            .Price = price, .Quantity = qty, .Last = num(mtrxMktData(k, 13)), .PortfolioString = positionString(strSec)})
        Return ""
    End Function

    ''' <summary>
    ''' Stock, index, option and bond orders on position p, paid from cash position c, at unit
    ''' price u.
    ''' </summary>
    Private Function stockFill(ByVal p() As Double, ByVal c() As Double, ByVal strAction As String, ByVal q As Double, ByVal u As Double, ByVal r As Integer) As String
        Dim v As Double = q * u, m As Double = num(settings("marginrate")), f As Double
        Select Case strAction
            Case "cashbuy"
                c(1) -= v : p(1) += q
            Case "cashsell"
                If q > p(1) Then Return "You can only sell the " & fmt(p(1)) & " units that you bought for cash"
                c(1) += v : p(1) -= q
            Case "marginbuy", "marginsell"
                If mtrxSecurity(r, 8).ToLower = "no" Then Return "Margin trading is not allowed in " & mtrxSecurity(r, 2)
                If strAction = "marginbuy" Then
                    c(1) -= m * v : p(2) += q : p(3) += m * v : p(4) += v
                Else
                    If q > p(2) Then Return "You can only sell the " & fmt(p(2)) & " units that you bought on margin"
                    f = q / p(2)
                    c(1) += v - f * p(4) + f * p(3) : p(3) -= f * p(3) : p(4) -= f * p(4) : p(2) -= q
                End If
            Case "shortsale", "shortcover"
                If mtrxSecurity(r, 5).ToLower = "no" Then Return "Short sales are not permitted in " & mtrxSecurity(r, 2)
                If strAction = "shortsale" Then
                    c(1) -= m * v : p(7) += q : p(8) += v : p(9) += m * v
                Else
                    If q > p(7) Then Return "You can only cover the " & fmt(p(7)) & " units that you sold short"
                    f = q / p(7)
                    c(1) += f * (p(8) + p(9)) - v : p(8) -= f * p(8) : p(9) -= f * p(9) : p(7) -= q
                End If
            Case Else
                Return "The order " & strAction & " cannot be used for " & mtrxSecurity(r, 2)
        End Select
        addVWAP(p, If(strAction = "cashbuy" Or strAction = "marginbuy" Or strAction = "shortcover", 12, 13), q, u)
        Return ""
    End Function

    ''' <summary>
    ''' Futures orders: marginbuy and marginsell change the signed quantity. Contracts that close
    ''' an open position realize their gain into cash; the deposit is reset to marginrate times the
    ''' open contracts' value at unit price u.
    ''' </summary>
    Private Function futureFill(ByVal p() As Double, ByVal c() As Double, ByVal strAction As String, ByVal q As Double, ByVal u As Double) As String
        If strAction <> "marginbuy" And strAction <> "marginsell" Then Return "Futures are traded with margin buy and margin sell orders"
        Dim dq As Double = If(strAction = "marginbuy", q, -q), s As Integer = Math.Sign(p(1)), gain As Double = 0
        If s <> 0 And s <> Math.Sign(dq) Then
            Dim qClose As Double = Math.Min(q, Math.Abs(p(1)))
            Dim share As Double = p(2) * qClose / Math.Abs(p(1))
            gain = share + s * qClose * u
            p(2) -= share : p(1) -= s * qClose : dq += s * qClose
        End If
        p(2) -= dq * u : p(1) += dq : p(4) += gain
        Dim deposit As Double = num(settings("marginrate")) * Math.Abs(p(1)) * u
        c(1) += gain + p(3) - deposit
        p(3) = deposit : p(5) = deposit
        addVWAP(p, If(strAction = "marginbuy", 12, 13), q, u)
        Return ""
    End Function

    ''' <summary>
    ''' Orders on a currency pair, where p is the pair's first currency (tickers column 2) and c
    ''' the second, whose price in the first the pair quotes: buying the first currency sells the
    ''' second at the bid, selling it buys the second at the ask. borrow/pay use p's credit line,
    ''' borrowother/paycreditother c's.
    ''' </summary>
    Private Function currencyFill(ByVal strSec As String, ByVal strCur As String, ByVal p() As Double, ByVal c() As Double, ByVal strAction As String, ByVal q As Double, ByVal bid As Double, ByVal ask As Double, ByRef price As Double) As String
        Select Case strAction
            Case "cashbuy", "cashsell"
                ' VWAPs are kept in the base currency, as the client values currencies: bp is the
                ' first currency's price in it, price times bp the second's.
                price = If(strAction = "cashbuy", bid, ask)
                Dim s As Integer = If(strAction = "cashbuy", 1, -1)
                Dim bp As Double = If(strCur = settings("basecurr"), 1 / price, basePrice(strSec))
                p(1) += s * q : c(1) -= s * q / price
                addVWAP(p, If(s = 1, 5, 6), q, bp)
                addVWAP(c, If(s = 1, 6, 5), q / price, price * bp)
            Case "borrowcredit", "borrowother"
                Dim b() As Double = If(strAction = "borrowcredit", p, c)
                If q > b(4) Then Return "Your credit line has only " & b(4).ToString("N2", culture) & " left"
                b(1) += q : b(3) += q : b(4) -= q
            Case "paycredit", "paycreditother"
                Dim b() As Double = If(strAction = "paycredit", p, c)
                If q > b(3) Then Return "You have borrowed only " & b(3).ToString("N2", culture)
                b(1) -= q : b(3) -= q : b(4) += q
            Case Else
                Return "The order " & strAction & " cannot be used for a currency"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Adds q units at u to the VWAP in field i and the volume two fields on.
    ''' </summary>
    Private Sub addVWAP(ByVal p() As Double, ByVal i As Integer, ByVal q As Double, ByVal u As Double)
        p(i) = (p(i) * p(i + 2) + q * u) / (p(i + 2) + q)
        p(i + 2) += q
    End Sub
End Class

''' <summary>
''' One trade the server filled, with the trader's position string after it.
''' </summary>
Public Class TradeRecord
    Public Time As Date
    Public Security, Ticker, Action As String
    Public Price, Quantity, Last As Double
    Public PortfolioString As String
End Class
