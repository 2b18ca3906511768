Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports dalriRa.garreria.Utilities.CalculationUtilities
Imports dalriRa.oleDate


''' <summary>
''' Adds the strike, expiration date and expiration hour to the trade window grid shown by the base
''' class.
''' </summary>
Public Class clsTraderEquityOption
	Inherits clsTraderEquityOptionBase
	
	
	Overrides Sub  setTradeWindow(ByVal tickerRow As Integer, ByVal secRow As Integer, ByVal secColor As System.Drawing.Color, ByVal boolGridOnly As Boolean)
		
		' The base grid is built first; setSecurityParameters then refreshes the contract terms
		' used below.
		MyBase.setTradeWindow(tickerRow, secRow, secColor, boolGridOnly)
		MyBase.setSecurityParameters(0)
		Dim myRow As Integer
		Dim i As Integer
		
		With frmClient.grdTrade
			myRow = .Rows
			' Three rows are appended after whatever rows the base setup left.
			.Rows = .Rows + 3
			.set_TextMatrix(myRow, 0, "Strike Price")
			.set_TextMatrix(myRow, 1, FormatNumber(myStrike, 2))
			
			myRow = myRow + 1
			.set_TextMatrix(myRow, 0, "Expiration Date")
			.set_TextMatrix(myRow, 1, getMaturityDate.ToShortDateString)
			
			myRow = myRow + 1
			.set_TextMatrix(myRow, 0, "Expiration Hour")
			' Hour 0 shows as Midnight, 1 to 11 as AM, 12 as Noon, and later hours subtract 12: 15
			' shows as 3PM.
			If myMatHour = 0 Then
				.set_TextMatrix(myRow, 1, "Midnight")
			ElseIf myMatHour < 12 Then 
				.set_TextMatrix(myRow, 1, myMatHour.ToString & "AM")
			ElseIf myMatHour = "12" Then 
				.set_TextMatrix(myRow, 1, "Noon")
			Else
				.set_TextMatrix(myRow, 1, (myMatHour - 12).ToString & "PM")
			End If
			
			' Column 0 of every grid row, base rows included, is painted with the security color.
			.Col = 0
			For i = 0 To .Rows - 1
				.Row = i
				.CellBackColor = secColor
			Next 
		End With
	End Sub
End Class
