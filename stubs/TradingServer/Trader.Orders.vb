' Stand-in for the trading server's order book and parked orders of a trader: the limit, stop and
' trailing-stop orders that wait for the quotes to cross them, and the orders parked for later.
Imports System.Globalization

''' <summary>
''' Each trader has a book of resting orders and a list of parked ones. A resting order is filled
''' like a market order (Trader.marketOrder) once the live quotes cross it; a parked order only
''' waits until the trader submits it.
''' </summary>
Partial Public Class Trader
    Public book As New List(Of LimitOrder)
    Public parked As New List(Of ParkedOrder)
    ''' <summary>
    ''' Order IDs and parked record numbers, unique across all traders.
    ''' </summary>
    Private Shared lastOrderID As Integer = 0
    Private myOrdersEntered As Integer
    Private myOrderDay As Date

    ''' <summary>
    ''' Puts a "limit X", "stop X" or "trail X" order into the book and returns its text for
    ''' limitorderentered. strParams is price US quantity; for a trailing stop the price is the
    ''' trail. At most maxlimitorders orders are entered a day.
    ''' </summary>
    Public Function enterOrder(ByVal strTicker As String, ByVal strType As String, ByVal strParams As String) As String
        If myOrderDay <> Today Then
            myOrderDay = Today
            myOrdersEntered = 0
        End If
        If myOrdersEntered >= CInt(settings("maxlimitorders")) Then Return "You have entered the " & settings("maxlimitorders") & " orders allowed per day"
        Dim o As New LimitOrder With {.Ticker = strTicker, .Type = strType}
        Dim err As String = o.setParams(strParams)
        If err <> "" Then Return err
        lastOrderID += 1
        o.ID = lastOrderID
        o.Ref = o.quote()
        book.Add(o)
        myOrdersEntered += 1
        Return "Order " & o.ID & " entered: " & o.ToString
    End Function

    ''' <summary>
    ''' Sets a new price and quantity on order strID and returns the text for limitorderentered.
    ''' </summary>
    Public Function modifyOrder(ByVal strID As String, ByVal strParams As String) As String
        Dim o As LimitOrder = book.Find(Function(x) x.ID.ToString = strID.Trim)
        If o Is Nothing Then Return "Order " & strID & " is not in your book"
        Dim err As String = o.setParams(strParams)
        Return If(err <> "", err, "Order " & o.ID & " modified: " & o.ToString)
    End Function

    Public Function deleteOrder(ByVal strID As String) As String
        If book.RemoveAll(Function(x) x.ID.ToString = strID.Trim) = 0 Then Return "Order " & strID & " is not in your book"
        Return "Order " & strID & " deleted"
    End Function

    ''' <summary>
    ''' The book as the client's "send book" list: US before each field, five fields an order.
    ''' </summary>
    Public Function bookString() As String
        Return String.Concat(book.Select(Function(o) US & o.ID & US & o.Ticker & US & o.Type & US & fmt(o.Price) & US & fmt(o.Qty)))
    End Function

    ''' <summary>
    ''' Called under gate after the market moves: every resting order that the live quotes cross
    ''' leaves the book and is filled at the market, with the trader told if logged in; none while a
    ''' session halts trading.
    ''' </summary>
    Public Shared Sub fillCrossedOrders()
        If Not ClientSession.tradingAllowed() Then Return
        For Each t As Trader In traders.Values
            For Each o As LimitOrder In t.book.ToArray
                If o.crossed() Then
                    t.book.Remove(o)
                    Dim n As Integer = t.trades.Count
                    If t.session IsNot Nothing Then
                        t.session.fillOrder(o)
                    Else
                        t.marketOrder(o.Ticker, o.action, fmt(o.Qty), 0, 0, New List(Of String))
                    End If
                    ' The history names the order type, e.g. "limit cashbuy".
                    If t.trades.Count > n Then t.trades(n).Action = o.Type
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Parks an order: Field is the type, with "/price" for a limit, stop or trail order.
    ''' </summary>
    Public Function parkOrder(ByVal strTicker As String, ByVal strField As String, ByVal strQty As String) As String
        If tickerRow(strTicker) = 0 Then Return "The ticker " & strTicker & " does not exist"
        If num(strQty) <= 0 Then Return "Please enter a positive quantity"
        lastOrderID += 1
        parked.Add(New ParkedOrder With {.RecordNumber = lastOrderID, .Time = Now, .Security = strTicker, .Field = strField, .Value = strQty})
        Return ""
    End Function

    ''' <summary>
    ''' The parked orders as DataSet XML: one Table element an order.
    ''' </summary>
    Public Function parkedXML() As String
        Dim e As Func(Of String, String, String) = Function(n, v) "<" & n & ">" & System.Security.SecurityElement.Escape(v) & "</" & n & ">"
        Return "<NewDataSet>" & String.Concat(parked.Select(Function(o) "<Table>" & e("Trader", name) & e("RealName", realName) &
            e("Date", o.Time.ToString("d", culture)) & e("Time", o.Time.ToString("T", culture)) & e("Security", o.Security) &
            e("Field", o.Field) & e("Status", "parkedorder") & e("Value", o.Value) & e("RecordNumber", o.RecordNumber.ToString) & "</Table>")) & "</NewDataSet>"
    End Function
End Class

''' <summary>
''' A resting order. Type is "limit", "stop" or "trail" and the action, e.g. "limit cashbuy".
''' Ref is the best quote since a trailing stop was entered, which the stop trails by Price.
''' </summary>
Public Class LimitOrder
    Public ID As Integer
    Public Ticker, Type As String
    Public Price, Qty, Ref As Double

    Public Function action() As String
        Return Type.Substring(Type.IndexOf(" "c) + 1)
    End Function

    ''' <summary>
    ''' Buy orders (cashbuy, marginbuy, shortcover) are filled at the ask, the others at the bid.
    ''' </summary>
    Public Function isBuy() As Boolean
        Return action() = "cashbuy" Or action() = "marginbuy" Or action() = "shortcover"
    End Function

    ''' <summary>
    ''' The live quote the order is filled at, 0 for an unknown ticker: a currency pair is bought
    ''' at the bid and sold at the ask (Trader.currencyFill).
    ''' </summary>
    Public Function quote() As Double
        Dim k As Integer = tickerRow(Ticker)
        If k = 0 Then Return 0
        Return num(mtrxMktData(k, If(isBuy() Xor secType(secRow(mtrxTickers(k, 2))) = "Currency", 11, 9)))
    End Function

    ''' <summary>
    ''' Reads price US quantity and returns "", or why they are refused.
    ''' </summary>
    Public Function setParams(ByVal strParams As String) As String
        Dim f() As String = strParams.Split(US(0))
        Dim p, q As Double
        Dim k As Integer = tickerRow(Ticker)
        If k = 0 Then Return "The ticker " & Ticker & " does not exist"
        If mtrxTickers(k, 4).ToLower = "no" Then Return "The ticker " & Ticker & " cannot be traded"
        If f.Length < 2 OrElse Not Double.TryParse(f(0), NumberStyles.Any, culture, p) OrElse p <= 0 Then Return "Please enter a positive limit/stop price"
        If Not Double.TryParse(f(1), NumberStyles.Any, culture, q) OrElse q <= 0 Then Return "Please enter a positive quantity"
        Price = p : Qty = q
        Return ""
    End Function

    ''' <summary>
    ''' True when the live quote crosses the order: a limit buy at or below its price, a limit sell
    ''' at or above it, a stop the other way round; a trailing sell once the bid falls Price below
    ''' its highest since entry, a trailing cover once the ask rises Price above its lowest.
    ''' </summary>
    Public Function crossed() As Boolean
        Dim x As Double = quote()
        If x <= 0 Then Return False
        Select Case Type.Split(" "c)(0)
            Case "limit"
                Return If(isBuy(), x <= Price, x >= Price)
            Case "stop"
                Return If(isBuy(), x >= Price, x <= Price)
            Case Else
                Ref = If(isBuy(), Math.Min(Ref, x), Math.Max(Ref, x))
                Return If(isBuy(), x >= Ref + Price, x <= Ref - Price)
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Type & " " & fmt(Qty) & " " & Ticker & " at " & fmt(Price)
    End Function
End Class

''' <summary>
''' A parked order; Field is the order type, with "/price" unless it is a market order.
''' </summary>
Public Class ParkedOrder
    Public RecordNumber As Integer
    Public Time As Date
    Public Security, Field, Value As String
End Class
