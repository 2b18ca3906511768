''' <summary>
''' Names shared by the whole client: the security types, their names and server headings, the
''' option constants and small helpers that read the ticker table.
''' </summary>
Public Module modRTCommon

    ''' <summary>
    ''' A security type is the index of its server heading in strSecTypes. The order is fixed by the
    ''' position summary, which writes cash to row 1 and then one block a type in this order.
    ''' </summary>
    Public Const cTypeCurrency As Integer = 1
    Public Const cTypeStock As Integer = 2
    Public Const cTypeEquityOption As Integer = 3
    Public Const cTypeEquityFuture As Integer = 4
    Public Const cTypeDepositFuture As Integer = 5
    Public Const cTypeFedFundFuture As Integer = 6
    Public Const cTypeBond As Integer = 7
    Public Const cTypeCurrencyFuture As Integer = 8
    Public Const cTypeCurrencyOption As Integer = 9
    Public Const cTypeCommodity As Integer = 10
    Public Const cTypeCommodityFuture As Integer = 11
    Public Const cTypeCommodityOption As Integer = 12
    Public Const cTypeIndex As Integer = 13
    Public Const cTypeETF As Integer = 14
    Public Const nSecTypes As Integer = 14

    Public Const cTypeCallOption As Integer = 1
    Public Const cTypePutOption As Integer = -1
    '1 = American, 0 = European
    Public Const cEuropeanOption As Integer = 0
    Public Const cAmericanOption As Integer = 1
    ' Slots of optionCalculator.
    Public Const cOpCalcBSOP As Integer = 1
    Public Const cOpCalcTrino As Integer = 2
    ' Option style (security column 15) and type (column 16) as the server writes them.
    Public Const cStrEuropeanOption As String = "European"
    Public Const cStrAmericanOption As String = "American"
    Public Const cStrPutOption As String = "Put"
    Public Const cStrCallOption As String = "Call"
    ' Start of the server's msgbox text when a buy is larger than the cash, and the dialog title.
    Public Const cTextInsufficientCash As String = "Insufficient cash"
    ' True only on the server side, which sends the alert mails; the client never does.
    Public Const boolGARRERIA As Boolean = False

    ' Columns of mtrxTickers that hold the contract multiplier and the quote multiplier.
    Private Const cColContractSize As Integer = 5
    Private Const cColQuoteDivider As Integer = 6

    ''' <summary>
    ''' Columns of a security definition row of the futures.
    ''' </summary>
    Public Enum securityColumnEnum
        ulySecurity = 7
        expiration = 9
        riskFreeRate = 10
        divYield = 11
        convention = 12
    End Enum

    ''' <summary>
    ''' strSecNames are the names shown in the position and analytics lists, strSecTypes the
    ''' headings of column 1 of the security definitions and strSecDescription the text of the
    ''' quote grid when a ticker has no description. Index 0 is not used.
    ''' </summary>
    Public strSecNames(nSecTypes) As String
    Public strSecTypes(nSecTypes) As String
    Public strSecDescription(nSecTypes) As String

    Public Sub initializeCommonVariables()
        strSecNames = New String() {"", "Cash", "Stocks", "Equity Options", "Equity Futures", "Deposit Futures", "Fed Fund Futures", "Bonds", _
            "Currency Futures", "Currency Options", "Commodities", "Commodity Futures", "Commodity Options", "Indices", "ETFs"}
        strSecTypes = New String() {"", "Currency", "Stock", "EquityOption", "EquityFuture", "DepositFuture", "FedFundFuture", "Bond", _
            "CurrencyFuture", "CurrencyOption", "Commodity", "CommodityFuture", "CommodityOption", "Index", "ETF"}
        strSecDescription = New String() {"", "Currency", "Stock", "Option on a stock", "Future on a stock index", "Deposit future", "Fed funds future", "Bond", _
            "Currency future", "Currency option", "Commodity", "Commodity future", "Commodity option", "Index", "Exchange traded fund"}
    End Sub

    ''' <summary>
    ''' The number of units one contract of the ticker row stands for; 1 when the row or the cell
    ''' gives none.
    ''' </summary>
    Public Function getContractSize(ByVal tickerRow As Integer) As Single
        Return getTickerMultiplier(tickerRow, cColContractSize)
    End Function

    ''' <summary>
    ''' The factor that turns the quote of the ticker row into the price of the underlying; 1 when
    ''' the row or the cell gives none.
    ''' </summary>
    Public Function getQuoteDivider(ByVal tickerRow As Integer) As Single
        Return getTickerMultiplier(tickerRow, cColQuoteDivider)
    End Function

    Private Function getTickerMultiplier(ByVal tickerRow As Integer, ByVal col As Integer) As Single
        Dim x As Single
        If mtrxTickers Is Nothing Then Return 1
        If tickerRow < 1 Or tickerRow > UBound(mtrxTickers, 1) Or col > UBound(mtrxTickers, 2) Then Return 1
        x = myToSingle(mtrxTickers(tickerRow, col))
        If x <= 0 Then Return 1
        Return x
    End Function

    ''' <summary>
    ''' A definition cell may hold one value for all cases or slash-separated values, one a case in
    ''' the order of the case columns. Picks this case's value, or the first when there are fewer.
    ''' </summary>
    Public Function getStrByCase(ByVal strValue As String, ByVal strCase As String) As String
        Dim strSplit() As String
        If strValue Is Nothing Then Return ""
        strSplit = Split(strValue, "/")
        If caseColumn >= 1 And UBound(strSplit) >= caseColumn - 1 Then Return strSplit(caseColumn - 1).Trim
        Return strSplit(0).Trim
    End Function

    ''' <summary>
    ''' The ticker row that quotes currency cur against the base currency, or 0 when there is none.
    ''' A row with cur in column 2 and the base in column 3 is taken first.
    ''' </summary>
    Public Function getBaseMMTickerRow(ByVal baseCur As String, ByVal cur As String) As Integer
        Dim R As Integer, rowTicker As Integer
        If mtrxTickers Is Nothing Then Return 0
        For R = 1 To UBound(mtrxTickers, 1)
            If (mtrxTickers(R, 3) = baseCur) And (mtrxTickers(R, 2) = cur) Then
                Return R
            ElseIf (mtrxTickers(R, 3) = cur) And (mtrxTickers(R, 2) = baseCur) Then
                rowTicker = R
            End If
        Next R
        Return rowTicker
    End Function

    ''' <summary>
    ''' A standard normal draw by the Box-Muller method on Rnd, so that Randomize seeds it.
    ''' </summary>
    Public Function normRand() As Double
        Dim u1 As Double, u2 As Double
        Do
            u1 = Rnd()
        Loop While u1 <= 0
        u2 = Rnd()
        Return Math.Sqrt(-2 * Math.Log(u1)) * Math.Cos(2 * Math.PI * u2)
    End Function

End Module
