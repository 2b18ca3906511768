Option Strict Off
Option Explicit On

''' <summary>
''' Deposit-future variant of the equity future: the quote is read as 100 minus an annual rate, and
''' prices, stub-rate analytics and expiry are worked out from the security and market-data
''' matrices.
''' </summary>
Public Class clsTraderDepositFuture
	Inherits clsTraderEquityFuture

	''' <summary>
	''' Starts as the raw stub rate from column 7 of the security matrix, but showAnalytics replaces
	''' it with the combined annualized rate, so its meaning depends on which method ran last.
	''' </summary>
	Friend myStubRate As Single
	''' <summary>
	''' Deposit term in days. It is 90 when the security is not in the list, or when column 9
	''' converts to zero.
	''' </summary>
	Friend myTerm As Integer

	''' <summary>
	''' The argument is never read. When the security is missing only the term is reset; when its
	''' row is not positive, no field changes.
	''' </summary>
	Public Overrides Sub setSecurityParameters(ByVal dummyRow As Integer)
		Dim row, mmTickerRow As Integer
		If securities(myName) Then
			row = CType(securities.item(myName), clsTraderSecurity).secRow : mmTickerRow = CType(securities.item(myName), clsTraderSecurity).MMTickerRow
		Else
			myTerm = 90 : Exit Sub
		End If

		If row > 0 Then
			myTerm = myToInteger(mtrxSecurity(row, 9))
			myStubRate = myToSingle(mtrxSecurity(row, 7))
			mySize = getContractSize(mmTickerRow)
			strMaturity = mtrxSecurity(row, 8)
			If myTerm = 0 Then myTerm = 90
		End If
	End Sub

	''' <summary>
	''' Values the position at the term-adjusted price from market-data column 13, then adds the
	''' futures obligation.
	''' </summary>
	Public Overrides Function unrealizedGainLoss() As Single
		Dim xPrice As Single

		xPrice = Me.getPrice(13)
		unrealizedGainLoss = Me.myQtyPosition * xPrice + myFutObligation
	End Function

	''' <summary>
	''' Turns a quote into a price for one contract. For example, a quote of 95 with a 90-day term
	''' gives 100 - 5*90/360 = 98.75, which is 0.9875 times the size. Returns 0 when the security or
	''' its ticker row is not found.
	''' </summary>
	Public Overrides Function getPrice(ByVal cMktDataCol As Integer) As Single
		Dim xPrice As Single
		Dim obj As clsTraderSecurity

		If securities(myName) Then
			obj = securities.item(myName)
			If obj.MMTickerRow > 0 Then
				xPrice = myToSingle(mtrxMktData(obj.MMTickerRow, cMktDataCol))
				'alter by the term of the future: show the price of the deposit if it were to earn
				'interest over the term of the future.
				xPrice = 100# - (100# - xPrice) * (myTerm / 360#)
				xPrice = xPrice / 100#
				xPrice = xPrice * CDbl(mySize)
				getPrice = xPrice : Exit Function
			End If
		End If
	End Function

	Public Overrides Function showAnalytics() As String()
		Dim strData(5) As String
		Dim dblDaysToExp As Single
		Dim obj As clsTraderSecurity

		strData(0) = myName
		' Arrays are references, so each early Exit Function returns this same array holding only
		' the fields filled so far.
		showAnalytics = strData

		If securities(myName) Then
			obj = securities.item(myName)
			If obj.MMTickerRow > 0 Then
				Dim strTemp As String
				Dim xMid As Single
				xMid = myToSingle(mtrxMktData(obj.MMTickerRow, colLast))
				strData(1) = showLast(FormatNumber(xMid, 3, TriState.True, TriState.False, TriState.True))
				If obj.secRow <= 0 Then Exit Function
				strData(2) = FormatNumber(100! - xMid, 3, TriState.True, TriState.False, TriState.True)
				strTemp = myToString(mtrxSecurity(obj.secRow, 8))
				If myIsDate(strTemp, serverCultureInfo) And myIsDate(strServerTime, serverCultureInfo) Then
					dblDaysToExp = DateDiff(DateInterval.Day, myCDate(strTemp, serverCultureInfo), myCDate(strServerTime, serverCultureInfo))
					' The absolute value makes the day count positive either way; a past maturity
					' is caught next, and the name is replaced with "expired".
					dblDaysToExp = Math.Abs(dblDaysToExp)
				Else : Exit Function
				End If
				'If the day has expired, exit function '
				If myCDate(strTemp, serverCultureInfo) < myCDate(strServerTime, serverCultureInfo) Then strData(0) = "expired" : Exit Function
				strData(3) = FormatDateTime(myCDate(strTemp, serverCultureInfo), DateFormat.ShortDate)
				Dim dblTerm As Integer
				dblTerm = myToInteger(mtrxSecurity(obj.secRow, 9))
				myStubRate = myToSingle(mtrxSecurity(obj.secRow, 7))
				' Pushes the raw stub rate to the support item before myStubRate is overwritten
				' below.
				Call Me.overrideSupport()
				strData(4) = FormatNumber(myStubRate * 100!, 3, TriState.True, TriState.False, TriState.True)
				xMid = (100! - xMid) / 100!
				' Compounds the stub to expiry with the futures rate over the term. For example,
				' stub 0.04 over 30 days with a quote of 95 over 90 days gives 1.003333*1.0125 - 1
				' = 0.015875, and 0.015875*360/120 = 0.047625.
				myStubRate = (1! + (myStubRate * dblDaysToExp / 360!)) * (1! + (xMid * dblTerm / 360!))
				myStubRate = myStubRate - 1!
				' Avoids division by zero when both day counts are zero.
				If dblDaysToExp + dblTerm > 0 Then
					myStubRate = (myStubRate * 360!) / (dblDaysToExp + dblTerm)
					strData(5) = FormatNumber(myStubRate * 100!, 3, TriState.True, TriState.False, TriState.True)
				Else : strData(5) = "N/A"
				End If
				showAnalytics = strData
			End If
		End If
	End Function

	''' <summary>
	''' Only "StubRate" is a support field, whatever the security name.
	''' </summary>
	Public Overrides Function isSupportField(ByVal strSecName As String, ByVal strField As String) As Boolean
		Select Case strField
			Case "StubRate" : isSupportField = True
			Case Else : isSupportField = False
		End Select
	End Function

	Public Overrides Sub overrideSupport()
		'Changes support pages to account for the override'
		Dim obj As clsTraderSecurity
		If securities(myName) Then
			obj = securities.item(myName)
			Call obj.getSupportItem("StubRate", myStubRate)
		End If
	End Sub

	''' <summary>
	''' Column 8 is the maturity column that setSecurityParameters reads as well.
	''' </summary>
	Public Overrides Function hasExpired() As Boolean
		hasExpired = checkExpiration(myName, 8)
	End Function



End Class
