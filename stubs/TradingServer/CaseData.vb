' Stand-in for the trading server's case: the accounts, settings, security definitions, tickers and
' quotes of one trading case, read from the data folder, and the quotes that the server moves.
Imports System.Globalization
Imports System.IO

''' <summary>
''' The case that the stand-in serves. mtrxSecurity, mtrxTickers, mtrxSupport and mtrxMktData have
''' the client's layout (1-based; row 1 of the tickers, the support links and the market data is a
''' heading row, and support and market data row k is ticker row k). The numbers behind the quotes
''' live in lastPrice and the other per-row arrays.
''' gate guards all of this state and every trader's.
''' </summary>
Public Module CaseData
    Public Const FS As String = ChrW(28)
    Public Const US As String = ChrW(31)
    ''' <summary>
    ''' The client opens its insufficient-cash dialog for a msgbox that starts with this text.
    ''' </summary>
    Public Const cTextInsufficientCash As String = "Insufficient cash"
    Public ReadOnly gate As New Object
    Public settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public culture As CultureInfo
    Public traders As New Dictionary(Of String, Trader)(StringComparer.OrdinalIgnoreCase)
    Public mtrxSecurity(,) As String
    Public mtrxTickers(,) As String
    Public mtrxSupport(,) As String
    Public mtrxMktData(,) As String
    ''' <summary>
    ''' Every quote served: one entry a ticker each time the market moves.
    ''' </summary>
    Public quotesServed As New List(Of ServedQuote)

    Private lastPrice() As Double
    Private halfSpread() As Double
    Private nDecimals() As Integer
    ''' <summary>
    ''' Options and futures follow their underlying: their price is modelPrice times this factor,
    ''' which makes the model meet the case's opening quote. 0 for tickers that move on their own.
    ''' </summary>
    Private modelFactor() As Double
    Private rnd As New Random

    ''' <summary>
    ''' Reads case.txt, accounts.csv, securities.csv, tickers.csv, support.csv and marketdata.csv.
    ''' Numbers in the files are written with "."; dates, and all cells that go to the client as they
    ''' are, in the case's culture.
    ''' </summary>
    Public Sub loadCase(ByVal folder As String)
        For Each line As String In dataLines(folder, "case.txt")
            Dim i As Integer = line.IndexOf("="c)
            If i > 0 Then settings(line.Substring(0, i).Trim) = line.Substring(i + 1).Trim
        Next
        culture = New CultureInfo(settings("culture"))
        mtrxSecurity = readMatrix(folder, "securities.csv")
        mtrxTickers = readMatrix(folder, "tickers.csv")
        mtrxSupport = readMatrix(folder, "support.csv")
        setCouponDates()
        For Each f As String() In dataLines(folder, "accounts.csv").Select(Function(s) s.Split(","c))
            traders(f(0).Trim) = New Trader(f(0).Trim, f(1).Trim, f(2).Trim.ToLower, f(3).Trim)
        Next

        Dim quotes As Dictionary(Of String, String()) = dataLines(folder, "marketdata.csv").Select(Function(s) s.Split(","c)).ToDictionary(Function(f) f(0).Trim)
        Dim n As Integer = UBound(mtrxTickers, 1)
        ReDim mtrxMktData(n, 14), lastPrice(n), halfSpread(n), nDecimals(n), modelFactor(n)
        Dim heads() As String = ("Ticker,Bid,Bid size,Ask,Ask size,Last,Last size,Close,Live bid,Live bid size," &
            "Live ask,Live ask size,Live last,Live last size").Split(","c)
        For j As Integer = 1 To 14
            mtrxMktData(1, j) = heads(j - 1)
        Next
        For k As Integer = 2 To n
            Dim q() As String = quotes(mtrxTickers(k, 1))
            Dim x(7) As Double
            For j As Integer = 1 To 7
                x(j) = Double.Parse(q(j), CultureInfo.InvariantCulture)
            Next
            mtrxMktData(k, 1) = mtrxTickers(k, 1)
            lastPrice(k) = x(5)
            halfSpread(k) = (x(3) - x(1)) / 2 / x(5)
            nDecimals(k) = Math.Max(2, If(q(5).Contains("."), q(5).Trim.Length - q(5).Trim.IndexOf("."c) - 1, 0))
            ' The opening quotes become the delayed ones. Sizes stay as the case gives them; the
            ' previous close is written with the quotes' decimals.
            For j As Integer = 1 To 5 Step 2
                mtrxMktData(k, j + 8) = q(j).Trim
            Next
            For Each j As Integer In {3, 5, 7}
                mtrxMktData(k, j) = fmt(x(j - 1))
                mtrxMktData(k, j + 7) = mtrxMktData(k, j)
            Next
            mtrxMktData(k, 8) = x(7).ToString("F" & nDecimals(k), culture)
        Next
        For k As Integer = 2 To n
            Dim y As Double = modelPrice(k)
            If y > 0 Then modelFactor(k) = lastPrice(k) / y
        Next
        writeQuotes()
    End Sub

    Public Function fmt(ByVal x As Double) As String
        Return x.ToString("0.########", culture)
    End Function

    Public Function serverTime() As String
        Return Now.ToString(culture)
    End Function

    ''' <summary>
    ''' Moves every ticker one step: a random walk with the ticker's volatility (tickers column 18)
    ''' over tickseconds of a 6.5-hour trading day, or the model price for options and futures.
    ''' </summary>
    Public Sub moveMarket()
        Dim dt As Double = CDbl(settings("tickseconds")) / (252 * 6.5 * 3600)
        For k As Integer = 2 To UBound(lastPrice)
            If modelFactor(k) = 0 Then lastPrice(k) *= Math.Exp(num(mtrxTickers(k, 18)) * Math.Sqrt(dt) * normal())
        Next
        For k As Integer = 2 To UBound(lastPrice)
            If modelFactor(k) > 0 Then lastPrice(k) = modelPrice(k) * modelFactor(k)
        Next
        writeQuotes()
    End Sub

    ''' <summary>
    ''' Writes the prices into the market data: the live bid, ask and last (columns 9, 11, 13) keep
    ''' the case's relative spread around lastPrice, and the delayed columns 2, 4 and 6 get the live
    ''' ones of the step before.
    ''' </summary>
    Private Sub writeQuotes()
        For k As Integer = 2 To UBound(lastPrice)
            For j As Integer = 2 To 6 Step 2
                mtrxMktData(k, j) = mtrxMktData(k, j + 7)
            Next
            Dim d As Integer = nDecimals(k)
            mtrxMktData(k, 9) = Math.Round(lastPrice(k) * (1 - halfSpread(k)), d).ToString("F" & d, culture)
            mtrxMktData(k, 11) = Math.Round(lastPrice(k) * (1 + halfSpread(k)), d).ToString("F" & d, culture)
            mtrxMktData(k, 13) = Math.Round(lastPrice(k), d).ToString("F" & d, culture)
            quotesServed.Add(New ServedQuote With {.Time = Now, .Ticker = mtrxMktData(k, 1),
                .Bid = num(mtrxMktData(k, 9)), .Ask = num(mtrxMktData(k, 11)), .Last = num(mtrxMktData(k, 13))})
        Next
    End Sub

    ''' <summary>
    ''' The underlying's last price for a future, the Black-Scholes value for an option, 0 for other
    ''' tickers.
    ''' </summary>
    Private Function modelPrice(ByVal k As Integer) As Double
        Dim r As Integer = secRow(mtrxTickers(k, 2))
        If r = 0 Then Return 0
        Select Case secType(r)
            Case "EquityFuture"
                Return underlyingLast(mtrxSecurity(r, 7))
            Case "EquityOption"
                Dim s As Double = underlyingLast(mtrxSecurity(r, 11)), x As Double = num(mtrxSecurity(r, 19))
                Dim t As Double = (Date.Parse(mtrxSecurity(r, 13), culture) - Now).TotalDays / 365
                Dim c As Integer = If(mtrxSecurity(r, 16).ToLower = "put", -1, 1)
                If t <= 0 Or s <= 0 Then Return Math.Max(c * (s - x), 0)
                Dim v As Double = Math.Max(num(mtrxSecurity(r, 18)), 0.001)
                Dim d1 As Double = (Math.Log(s / x) + (num(mtrxSecurity(r, 17)) - num(mtrxSecurity(r, 20)) + v * v / 2) * t) / (v * Math.Sqrt(t))
                Return c * (s * Math.Exp(-num(mtrxSecurity(r, 20)) * t) * cnd(c * d1) - x * Math.Exp(-num(mtrxSecurity(r, 17)) * t) * cnd(c * (d1 - v * Math.Sqrt(t))))
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Live last price of the ticker of security strName (its column 4).
    ''' </summary>
    Public Function underlyingLast(ByVal strName As String) As Double
        Dim r As Integer = secRow(strName)
        If r = 0 Then Return 0
        Dim k As Integer = tickerRow(mtrxSecurity(r, 4))
        If k < 2 Then Return 0
        Return lastPrice(k)
    End Function

    ''' <summary>
    ''' Cumulative standard normal (Abramowitz and Stegun 26.2.17).
    ''' </summary>
    Private Function cnd(ByVal x As Double) As Double
        Dim t As Double = 1 / (1 + 0.2316419 * Math.Abs(x))
        Dim y As Double = 1 - Math.Exp(-x * x / 2) / Math.Sqrt(2 * Math.PI) * t * (0.31938153 + t * (-0.356563782 + t * (1.781477937 + t * (-1.821255978 + t * 1.330274429))))
        Return If(x >= 0, y, 1 - y)
    End Function

    Private Function normal() As Double
        Return Math.Sqrt(-2 * Math.Log(1 - rnd.NextDouble())) * Math.Cos(2 * Math.PI * rnd.NextDouble())
    End Function

    ''' <summary>
    ''' The amount one unit costs at quote x, as the client values it: a bond is priced from its
    ''' quote (in 1/base parts after the point) plus the coupon accrued since the last coupon date;
    ''' anything else is the quote times the contract size (tickers column 5).
    ''' </summary>
    Public Function unitPrice(ByVal k As Integer, ByVal x As Double) As Double
        Dim r As Integer = secRow(mtrxTickers(k, 2))
        If r > 0 AndAlso secType(r) = "Bond" Then
            Dim face As Double = num(mtrxSecurity(r, 15)), cpn As Double = num(mtrxSecurity(r, 13)) * face / Math.Max(num(mtrxSecurity(r, 14)), 1)
            Dim dLast As Date = Date.Parse(mtrxSecurity(r, 17), culture), dNext As Date = Date.Parse(mtrxSecurity(r, 18), culture)
            Dim d0 As Long = DateDiff(DateInterval.Day, dLast, Now), d1 As Long = DateDiff(DateInterval.Day, Now, dNext)
            Dim accrued As Double = If(Date.Parse(mtrxSecurity(r, 12), culture) < Now, cpn, cpn * d0 / (d0 + d1))
            Return accrued + face / 100 * (Fix(x) + 100 * (x - Fix(x)) / num(mtrxSecurity(r, 16)))
        End If
        Return x * Math.Max(num(mtrxTickers(k, 5)), 1)
    End Function

    ''' <summary>
    ''' Fills columns 17 and 18 of each bond with the coupon dates around today, stepping back from
    ''' the maturity (12) by 12 / coupons a year (14) months.
    ''' </summary>
    Private Sub setCouponDates()
        For r As Integer = 1 To UBound(mtrxSecurity, 1)
            If mtrxSecurity(r, 2) <> "" AndAlso secType(r) = "Bond" Then
                Dim m As Integer = 12 \ Math.Max(CInt(num(mtrxSecurity(r, 14))), 1)
                Dim d As Date = Date.Parse(mtrxSecurity(r, 12), culture)
                Do While d.AddMonths(-m) > Today
                    d = d.AddMonths(-m)
                Loop
                mtrxSecurity(r, 17) = d.AddMonths(-m).ToString("d", culture)
                mtrxSecurity(r, 18) = d.ToString("d", culture)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The currency's last price in the base currency, from the pair of the two as the client
    ''' reads it (column 2 per unit of column 3); 1 for the base currency or without a pair.
    ''' </summary>
    Public Function basePrice(ByVal strCur As String) As Double
        Dim b As String = settings("basecurr")
        If strCur = b Then Return 1
        For k As Integer = 2 To UBound(mtrxTickers, 1)
            If mtrxTickers(k, 2) = b And mtrxTickers(k, 3) = strCur Then Return lastPrice(k)
            If mtrxTickers(k, 2) = strCur And mtrxTickers(k, 3) = b Then Return 1 / lastPrice(k)
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Row of the ticker in mtrxTickers and mtrxMktData, or 0.
    ''' </summary>
    Public Function tickerRow(ByVal strTicker As String) As Integer
        For k As Integer = 2 To UBound(mtrxTickers, 1)
            If mtrxTickers(k, 1) = strTicker Then Return k
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Row of the security in mtrxSecurity, or 0.
    ''' </summary>
    Public Function secRow(ByVal strName As String) As Integer
        For r As Integer = 1 To UBound(mtrxSecurity, 1)
            If mtrxSecurity(r, 1) = "" AndAlso mtrxSecurity(r, 2) = strName Then Return r
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The heading (column 1) above security row r, e.g. "Currency", "Stock" or "Bond".
    ''' </summary>
    Public Function secType(ByVal r As Integer) As String
        For i As Integer = r To 1 Step -1
            If mtrxSecurity(i, 1) <> "" Then Return mtrxSecurity(i, 1)
        Next
        Return ""
    End Function

    Public Function currencyNames() As List(Of String)
        Dim l As New List(Of String)
        For r As Integer = 1 To UBound(mtrxSecurity, 1)
            If mtrxSecurity(r, 2) <> "" AndAlso secType(r) = "Currency" Then l.Add(mtrxSecurity(r, 2))
        Next
        Return l
    End Function

    ''' <summary>
    ''' A number in the case's culture; "" or text gives 0.
    ''' </summary>
    Public Function num(ByVal s As String) As Double
        Dim x As Double
        Double.TryParse(s, NumberStyles.Any, culture, x)
        Return x
    End Function

    Private Function dataLines(ByVal folder As String, ByVal strFile As String) As List(Of String)
        Return File.ReadAllLines(Path.Combine(folder, strFile)).Where(Function(s) s.Trim <> "" AndAlso Not s.StartsWith("#")).ToList
    End Function

    ''' <summary>
    ''' A CSV file as a 1-based matrix as wide as its longest row; missing cells are "".
    ''' </summary>
    Private Function readMatrix(ByVal folder As String, ByVal strFile As String) As String(,)
        Dim rows As List(Of String()) = dataLines(folder, strFile).Select(Function(s) s.Split(","c)).ToList
        Dim m(rows.Count, rows.Max(Function(f) f.Length)) As String
        For i As Integer = 1 To rows.Count
            For j As Integer = 1 To UBound(m, 2)
                m(i, j) = If(j <= rows(i - 1).Length, rows(i - 1)(j - 1).Trim, "")
            Next
        Next
        Return m
    End Function
End Module

''' <summary>
''' One quote the server served.
''' </summary>
Public Class ServedQuote
    Public Time As Date
    Public Ticker As String
    Public Bid, Ask, Last As Double
End Class
