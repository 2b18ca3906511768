' Stand-in for the trading server's trader accounts: what the session window and the moderator's
' reports read of each trader besides the history of Trader.Reports.vb: the marks to
' market taken while a session runs, the units held, the trade activity and a new account.
Imports System.Data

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
    ''' The value and the benchmark at the live prices, marked with time d.
    ''' </summary>
    Public Function markAt(ByVal d As Date) As ValueMark
        Return New ValueMark With {.Time = d, .Value = Math.Round(globalValue(), 2), .Bench = Math.Round(benchmark(), 2)}
    End Function

    ''' <summary>
    ''' Units held: cash and margin less short, the signed contracts of a future, net cash of a
    ''' currency.
    ''' </summary>
    Public Function unitsHeld(ByVal strSec As String) As Double
        Dim p() As Double = positions(strSec), r As Integer = secRow(strSec)
        If secType(r) = "Currency" Then Return p(1) - p(3)
        If secType(r).EndsWith("Future") Then Return p(1)
        Return p(1) + p(2) - p(7)
    End Function

    ''' <summary>
    ''' Back to a new trader's cash and credit, with no trades, orders, history or marks. Returns
    ''' the names of the positions held before.
    ''' </summary>
    Public Function resetAccount() As List(Of String)
        Dim held As List(Of String) = positions.Keys.ToList
        positions.Clear()
        trades.Clear()
        tradeNumbers.Clear()
        valueRows.Clear()
        marks.Clear()
        book.Clear()
        parked.Clear()
        For Each c As String In currencyNames()
            position(c)(1) = num(settings("cash." & c))
            position(c)(4) = num(settings("credit." & c))
        Next
        Return held
    End Function

    ''' <summary>
    ''' The session's marks of the traders as the client's sessionMV reads them: Trader, Price (the
    ''' benchmark) and Quantity (the value), numbered in time order.
    ''' </summary>
    Public Shared Function marksXml(ByVal l As IEnumerable(Of Trader)) As String
        Dim rows As List(Of HistoryRow) = l.SelectMany(Function(t) t.marks.Select(Function(m) New HistoryRow With {.Time = m.Time,
            .Security = "Global", .Action = "Value", .Trader = t.name, .Price = m.Bench, .Quantity = m.Value})).OrderBy(Function(h) h.Time).ToList
        For i As Integer = 0 To rows.Count - 1
            rows(i).RecordNumber = i + 1
        Next
        Return rowsXml(rows)
    End Function

    ''' <summary>
    ''' Trades of each trader, all and per security traded, as "number of trades/units traded".
    ''' </summary>
    Public Shared Function activityXml(ByVal l As IEnumerable(Of Trader)) As String
        Dim secs As List(Of String) = l.SelectMany(Function(t) t.trades.Select(Function(x) x.Security)).Distinct.ToList
        Dim tb As DataTable = newTable({"Trader", "Real Name", "All Securities"}.Concat(secs).ToArray)
        Dim act As Func(Of IEnumerable(Of TradeRecord), String) = Function(x) x.Count & "/" & fmt(x.Sum(Function(y) y.Quantity))
        For Each t As Trader In l
            tb.Rows.Add({t.name, t.realName, act(t.trades)}.Concat(secs.Select(Function(s) act(t.trades.Where(Function(x) x.Security = s)))).ToArray)
        Next
        Return tableXml(tb)
    End Function
End Class
