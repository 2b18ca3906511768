' Stand-in for the trading server's records behind the reports: each trader's history (trades,
' end-of-day market values), the price history of the served quotes, and the support parameters
' each trader keeps on the server.
Imports System.Data
Imports System.IO

''' <summary>
''' The history and parameters of a trader. History rows have the client's layout (Date, Time,
''' Security, Action, Price, Quantity, Quote, Trader, PortfolioString, RecordNumber): a trade is
''' its order type with Quote the quote filled, Price the value of one unit (in the security's
''' currency; for a currency, in the base currency), Quantity the units and PortfolioString the
''' position after it; "Market Value" rows hold a position's value in its own currency in
''' Quantity; "Global"/"Value" rows the trader's total value in the base currency in Quantity and
''' the benchmark's last price in Price. recordValues keeps one Market Value row per held security
''' and one Global Value row per case day, each replaced with a new record number at every tick,
''' so the row of a past day is its value at the day's last tick. Record numbers rise across all
''' traders, so rows of several traders can go into one list (as mvhistory needs).
''' </summary>
Partial Public Class Trader
    Private Shared lastRecord As Long = 0
    Private tradeNumbers As New Dictionary(Of TradeRecord, Long)
    ''' <summary>
    ''' Market Value and Global Value rows, keyed by case date and security.
    ''' </summary>
    Public valueRows As New Dictionary(Of String, HistoryRow)
    Public params As New List(Of ParamRecord)

    ''' <summary>
    ''' The accounts the client treats as moderators: moderator, sessionmoderator, osfts.
    ''' </summary>
    Public Function isModerator() As Boolean
        Return {"moderator", "sessionmoderator", "osfts"}.Contains(displayType)
    End Function

    ''' <summary>
    ''' Plain traders: neither a moderator nor a quote display. mktvaluesNoMod lists only these.
    ''' </summary>
    Public Function isTrader() As Boolean
        Return Not isModerator() And displayType <> "display"
    End Function

    ''' <summary>
    ''' The case date of a moment: with dayseconds set, a case day lasts that many seconds from
    ''' the first quote served, counted from that day's date; otherwise the calendar date.
    ''' </summary>
    Public Shared Function caseDate(ByVal t As Date) As String
        Dim d As Date = t.Date
        If settings.ContainsKey("dayseconds") Then
            d = quotesServed(0).Time.Date.AddDays(Math.Floor((t - quotesServed(0).Time).TotalSeconds / num(settings("dayseconds"))))
        End If
        Return d.ToString("d", culture)
    End Function

    ''' <summary>
    ''' The value of one unit of the currency in the base currency: 1 for the base, the live last
    ''' of the pair of the two (inverted when the pair's column 2 is this currency), 1 without a pair.
    ''' </summary>
    Public Shared Function basePrice(ByVal strCur As String) As Double
        Dim b As String = settings("basecurr")
        If strCur = b Then Return 1
        For k As Integer = 2 To UBound(mtrxTickers, 1)
            If (mtrxTickers(k, 2) = strCur And mtrxTickers(k, 3) = b) Or (mtrxTickers(k, 2) = b And mtrxTickers(k, 3) = strCur) Then
                Dim x As Double = num(mtrxMktData(k, 13))
                Return If(mtrxTickers(k, 2) = strCur And x > 0, 1 / x, x)
            End If
        Next
        Return 1
    End Function

    ''' <summary>
    ''' The currency a security is valued in: itself for a currency, else its ticker's column 3.
    ''' </summary>
    Public Shared Function currencyOf(ByVal strSec As String) As String
        Dim r As Integer = secRow(strSec)
        If secType(r) = "Currency" Then Return strSec
        Dim k As Integer = tickerRow(mtrxSecurity(r, 4))
        Return If(k > 1, mtrxTickers(k, 3), settings("basecurr"))
    End Function

    ''' <summary>
    ''' The position's value in its own currency at the live last, as the client values it: net
    ''' cash for a currency; deposit plus open gain for a future; else cash holding plus margin
    ''' equity (holding - loan + deposit) plus short equity (proceeds + deposit - holding).
    ''' </summary>
    Public Function marketValue(ByVal strSec As String) As Double
        Dim p() As Double = position(strSec), r As Integer = secRow(strSec)
        If secType(r) = "Currency" Then Return p(1) - p(3)
        Dim k As Integer = tickerRow(mtrxSecurity(r, 4))
        If k < 2 Then Return 0
        Dim u As Double = unitPrice(k, num(mtrxMktData(k, 13)))
        If secType(r).EndsWith("Future") Then Return p(3) + p(1) * u + p(2)
        Return p(1) * u + p(2) * u - p(4) + p(3) + p(8) + p(9) - p(7) * u
    End Function

    ''' <summary>
    ''' The trader's total value in the base currency.
    ''' </summary>
    Public Function globalValue() As Double
        Return positions.Keys.Sum(Function(s) marketValue(s) * basePrice(currencyOf(s)))
    End Function

    ''' <summary>
    ''' The live last of the base currency's benchmark (its column 9), or 0.
    ''' </summary>
    Public Shared Function benchmark() As Double
        Dim r As Integer = secRow(settings("basecurr"))
        Return If(r > 0, underlyingLast(mtrxSecurity(r, 9)), 0)
    End Function

    ''' <summary>
    ''' Called at each tick under gate: puts today's Market Value row of every position and the
    ''' Global Value row in place of the ones of the same case day. Trades made since the last call
    ''' are numbered first, so record numbers follow time.
    ''' </summary>
    Public Sub recordValues()
        numberTrades()
        Dim t As Date = Now
        For Each s As String In positions.Keys
            putValue(New HistoryRow With {.Time = t, .Security = s, .Action = "Market Value", .Quantity = marketValue(s), .PortfolioString = positionString(s)})
        Next
        putValue(New HistoryRow With {.Time = t, .Security = "Global", .Action = "Value", .Quantity = globalValue(), .Price = benchmark()})
    End Sub

    Private Sub putValue(ByVal h As HistoryRow)
        lastRecord += 1
        h.RecordNumber = lastRecord
        h.Trader = name
        valueRows(caseDate(h.Time) & "|" & h.Security) = h
    End Sub

    Private Sub numberTrades()
        For Each tr As TradeRecord In trades
            If Not tradeNumbers.ContainsKey(tr) Then
                lastRecord += 1
                tradeNumbers(tr) = lastRecord
            End If
        Next
    End Sub

    ''' <summary>
    ''' The trader's trades and value rows.
    ''' </summary>
    Public Function historyRows() As List(Of HistoryRow)
        numberTrades()
        Dim l As List(Of HistoryRow) = trades.Select(Function(tr) tradeRow(tr)).ToList
        l.AddRange(valueRows.Values)
        Return l
    End Function

    ''' <summary>
    ''' The trader's history as the client's tradehistory and studenthistory read it.
    ''' </summary>
    Public Function historyXml() As String
        Return rowsXml(historyRows())
    End Function

    Private Function tradeRow(ByVal tr As TradeRecord) As HistoryRow
        Dim k As Integer = tickerRow(tr.Ticker), u As Double
        If secType(secRow(tr.Security)) = "Currency" Then
            ' The pair quotes column 2 (the security bought or sold) per unit of column 3.
            u = If(tr.Security = settings("basecurr"), 1, basePrice(mtrxTickers(k, 3)) / tr.Price)
        Else
            u = unitPrice(k, tr.Price)
        End If
        Return New HistoryRow With {.RecordNumber = tradeNumbers(tr), .Time = tr.Time, .Security = tr.Security, .Action = tr.Action,
            .Price = u, .Quantity = tr.Quantity, .Quote = fmt(tr.Price), .Trader = name, .PortfolioString = tr.PortfolioString}
    End Function

    ''' <summary>
    ''' The last quote of each ticker on each case day, as "Last" rows of trader Market numbered
    ''' in the order served: the client's pricehistory.
    ''' </summary>
    Public Shared Function priceHistoryXml() As String
        Return rowsXml(quotesServed.Select(Function(q, i) New HistoryRow With {.RecordNumber = i + 1, .Time = q.Time, .Security = q.Ticker,
            .Action = "Last", .Price = q.Last, .Trader = "Market"}).GroupBy(Function(h) caseDate(h.Time) & "|" & h.Security).Select(Function(g) g.Last))
    End Function

    ''' <summary>
    ''' Rows in record-number order as the XML of a DataSet with one table, the form the client's
    ''' DataSet.ReadXml reads (the US separators of the position strings become character
    ''' references).
    ''' </summary>
    Public Shared Function rowsXml(ByVal rows As IEnumerable(Of HistoryRow)) As String
        Dim t As DataTable = newTable("Date", "Time", "Security", "Action", "Price", "Quantity", "Quote", "Trader", "PortfolioString", "RecordNumber")
        For Each h As HistoryRow In rows.OrderBy(Function(x) x.RecordNumber)
            t.Rows.Add(caseDate(h.Time), h.Time.ToString("T", culture), h.Security, h.Action, fmt(h.Price), fmt(h.Quantity), h.Quote, h.Trader, h.PortfolioString, h.RecordNumber.ToString)
        Next
        Return tableXml(t)
    End Function

    ''' <summary>
    ''' Parameters as the client's sndpar, sndmodpar and sndsectpar read them; the lists of other
    ''' traders also name the Trader. No rows give an empty DataSet, which the client reads as
    ''' all parameters deleted.
    ''' </summary>
    Public Shared Function paramXml(ByVal l As IEnumerable(Of ParamRecord), ByVal boolTrader As Boolean) As String
        Dim t As DataTable = newTable("Trader", "Security", "Field", "Value", "Status", "RecordNumber")
        For Each x As ParamRecord In l
            t.Rows.Add(x.Trader, x.Security, x.Field, fmt(x.Value), x.Status, x.RecordNumber.ToString)
        Next
        If Not boolTrader Then t.Columns.Remove("Trader")
        Return tableXml(t)
    End Function

    ''' <summary>
    ''' Adds a parameter, or sets the value of the trader's parameter of the same security and
    ''' field.
    ''' </summary>
    Public Sub setParam(ByVal strSec As String, ByVal strField As String, ByVal x As Double)
        Dim p As ParamRecord = params.FirstOrDefault(Function(q) q.Security.ToLower = strSec.ToLower And q.Field.ToLower = strField.ToLower)
        If p Is Nothing Then
            lastRecord += 1
            p = New ParamRecord With {.Trader = name, .Security = strSec, .Field = strField, .Status = "param", .RecordNumber = lastRecord}
            params.Add(p)
        End If
        p.Value = x
    End Sub

    Private Shared Function newTable(ByVal ParamArray cols() As String) As DataTable
        Dim t As New DataTable("Table")
        For Each c As String In cols
            t.Columns.Add(c)
        Next
        Return t
    End Function

    Private Shared Function tableXml(ByVal t As DataTable) As String
        Dim ds As New DataSet
        ds.Tables.Add(t)
        Dim w As New StringWriter
        ds.WriteXml(w)
        Return w.ToString
    End Function
End Class

''' <summary>
''' One history row; Date is the case date of Time.
''' </summary>
Public Class HistoryRow
    Public RecordNumber As Long
    Public Time As Date
    Public Security, Action, Trader As String
    Public Price, Quantity As Double
    Public Quote As String = "", PortfolioString As String = ""
End Class

''' <summary>
''' One support parameter a trader keeps on the server.
''' </summary>
Public Class ParamRecord
    Public Trader, Security, Field, Status As String
    Public Value As Double
    Public RecordNumber As Long
End Class
