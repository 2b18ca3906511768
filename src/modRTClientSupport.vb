Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Reflection

''' <summary>
''' Holds the shared state for valuation-model support parameters and conditional auto trades.
''' initializeSupportFields must run first: hshModels and arrAutoTrades stay Nothing until it does,
''' and every lookup, list and copy routine here reads them. Excel data is read by
''' grabSupportFromExcel and grabAutoTradesFromExcel into 1-based object matrices, and every loop
''' skips their row 1. autoTrade and updateAutoTrade then write order state back to column F of the
''' auto sheet.
''' </summary>
Module modRTClientSupport
	
	' client support and autotrading functions
	
	Public hshModels As clsGARRERIAHashList 'each element is an arraylist of valid support field
    ''' <summary>
    ''' Holds the six lowercase action names. Matching through checkActionNames is exact and
    ''' case-sensitive, so "CashBuy" in the sheet is rejected.
    ''' </summary>
    Private arrAutoTrades As ArrayList ' contains all the allowed auto trades
    Public Const settingsFile As String = "rtSettings.txt"
    Public appStartupPath As String
	
    ''' <summary>
    ''' Serves as two caps. grabAutoTradesFromExcel cuts the sheet range to this many rows (the
    ''' header plus 200 trades), and autoTrade stops sending once iAutoTradesSent reaches one less. The
    ''' status label reports one less, 200, as the per-session limit.
    ''' </summary>
    Public nMaxAutoTradeRows As Integer = 201 ' maximum number of  auto trades
    ''' <summary>
    ''' Set to the sheet row of the order just sent. That row number becomes the label sent to the
    ''' server, and updateAutoTrade parses it back to find the row.
    ''' </summary>
    Private autoTradeID As Integer ' index for the auto trade structure
	
	Public exlSupportBook As Excel.Workbook
	Public exlSupportSheet As Excel.Worksheet
	''' <summary>
	''' Filled from the Range value of A1:D{iLastSupportRow}, so it is 1-based in both dimensions.
	''' Column 1 is the security name, 2 the field name and 3 the value, and row 1 is skipped as a
	''' header.
	''' </summary>
	Public mtrxSupportParam(,) As Object
	Public strSupportRange As String
	''' <summary>
	''' Zero means the support sheet has no rows, and grabSupportFromExcel and liveSupport then do
	''' nothing.
	''' </summary>
	Public iLastSupportRow As Integer
	Public exlAutoSheet As Excel.Worksheet
	''' <summary>
	''' Uses the same 1-based layout over columns A to F: ticker, action, comparator (&gt;= or
	''' &lt;=), limit quote, quantity, and a status cell. The status cell holds the sent row number
	''' or "executed".
	''' </summary>
	Public mtrxAutoTrade(,) As Object
	Public strAutoTradeRange As String
    Public iLastAutoTradeRow As Integer ' last row of auto trade
    ''' <summary>
    ''' Counts orders submitted this session. It is only incremented here, so the cap in autoTrade
    ''' applies across reloads of the sheet.
    ''' </summary>
    Public iAutoTradesSent As Integer = 0 ' number of auto trades sent
	
	Public nMaxLimitOrders As Integer
	
    ''' <summary>
    ''' Gates both autoTrade and updateAutoTrade. autoTrade clears it itself when the session cap is
    ''' reached or tradesLeft is zero.
    ''' </summary>
    Public boolAutotrade As Boolean = False 'no auto trades yet
    Public boolOverrideSupport As Boolean ' if true, overrides support values
    Public cExcel As New clsGARRERIAExcel
    Public mySettings As New clsSettings ' settings object
    Public tickData As clsGARRERIAHashList

	''' <summary>
	''' Builds both lookup tables from new objects, so calling it again replaces the earlier lists
	''' instead of appending to them.
	''' </summary>
	Public Sub initializeSupportFields()
        ' initializes the support model fields
        hshModels = New clsGARRERIAHashList

        'set up CAPM model
        Dim myList As ArrayList = New ArrayList
        myList.Add("RiskFreeRate")
        myList.Add("EquityPremium")
        hshModels.add("CAPM", myList)

        ' CAPM/Index Model
        myList = New ArrayList
        myList.Add("Beta")
        myList.Add("Volatility")
        myList.Add("RiskFreeRate")
        myList.Add("ExpectedReturn")
        myList.Add("TargetWeight")
        hshModels.add("CAPM/Index Model", myList)
        ' options/futures
        myList = New ArrayList
        myList.Add("RiskFreeRate")
        myList.Add("DivYield")
        myList.Add("Volatility")
        myList.Add("ForeignRate")
        myList.Add("StubRate")
        myList.Add("StorageCost")
        myList.Add("ConvYield")
        hshModels.add("Options/Futures", myList)
        'dividend model: 1 stage
        myList = New ArrayList
        myList.Add("DIV1_D")
        myList.Add("DIV1_G")
        myList.Add("DIV1_Ke")
        hshModels.add("Dividend Model: 1 Stage", myList)
        'dividend model: 2 stage
        myList = New ArrayList
        myList.Add("DIV2_D")
        myList.Add("DIV2_Y1")
        myList.Add("DIV2_G1")
        myList.Add("DIV2_G2")
        myList.Add("DIV2_Ke1")
        myList.Add("DIV2_Ke2")
        hshModels.add("Dividend Model: 2 Stage", myList)

        ' FCFE Model: 2 stage
        myList = New ArrayList
        myList.Add("FCFE2_FCFE")
        myList.Add("FCFE2_Y1")
        myList.Add("FCFE2_G1")
        myList.Add("FCFE2_G2")
        myList.Add("FCFE2_Ke1")
        myList.Add("FCFE2_Ke2")
        hshModels.add("FCFE Model: 2 Stage", myList)

        ' REBM fields
        myList = New ArrayList
        myList.Add("RE_BV")
        myList.Add("RE_D")
        myList.Add("RE_D1")
        myList.Add("RE_CEPS")
        myList.Add("RE_CEPS1")
        myList.Add("RE_CEPS2")
        myList.Add("RE_Y1")
        myList.Add("RE_G1")
        myList.Add("RE_G2")
        myList.Add("RE_Ke1")
        myList.Add("RE_Ke2")
        myList.Add("RE_PR")
        hshModels.add("Residual Earnings Model", myList)

        ' AEG fields
        myList = New ArrayList
        myList.Add("AEG_D")
        myList.Add("AEG_D1")
        myList.Add("AEG_CEPS")
        myList.Add("AEG_CEPS1")
        myList.Add("AEG_CEPS2")
        myList.Add("AEG_Y1")
        myList.Add("AEG_G1")
        myList.Add("AEG_G2")
        myList.Add("AEG_Ke1")
        myList.Add("AEG_Ke2")
        myList.Add("AEG_PR")
        hshModels.add("Abnormal Earnings Growth Model", myList)

        ' Altman model
        myList = New ArrayList
        myList.Add("ALT_TotalAssets")
        myList.Add("ALT_NetWC")
        myList.Add("ALT_RetEarn")
        myList.Add("ALT_EBIT")
        myList.Add("ALT_SEquity")
        myList.Add("ALT_TotLiab")
        myList.Add("ALT_Sales")
        hshModels.add("Altman Model", myList)

        ' Merton model
        myList = New ArrayList
        myList.Add("Merton_A")
        myList.Add("Merton_Vol")
        myList.Add("Merton_Debt")
        myList.Add("Merton_T")
        myList.Add("Merton_Rf")
        hshModels.add("Merton Model", myList)

        ' MCPM model
        myList = New ArrayList
        myList.Add("MCPM_Bond_Yield")
        myList.Add("MCPM_Div_Yield")
        myList.Add("MCPM_Volatility")
        myList.Add("MCPM_Term")
        hshModels.add("MCPM Model", myList)

        ' set up autotrade actions
        arrAutoTrades = New ArrayList
        ' These strings must match column B of the auto sheet exactly. They are also the values
        ' that the Select Case in autoTrade splits into buy-side and sell-side quotes.
        With arrAutoTrades
            .Add("cashbuy")
            .Add("cashsell")
            .Add("marginbuy")
            .Add("marginsell")
            .Add("shortsale")
            .Add("shortcover")
        End With
    End Sub

    ''' <summary>
    ''' ArrayList.Contains compares with String.Equals, so the check is exact and case-sensitive. It
    ''' fails with a null reference if initializeSupportFields has not run yet.
    ''' </summary>
    Public Function checkActionNames(ByVal strActionName As String) As Boolean
        'checks whether action name is allowed
        Return arrAutoTrades.Contains(strActionName)
    End Function

    ''' <summary>
    ''' Scans every model's list and returns True on the first hit, so a name is valid if any model
    ''' defines it. For example, "Volatility" passes through either CAPM/Index Model or
    ''' Options/Futures.
    ''' </summary>
    Public Function checkFieldName(ByVal strFieldName As String) As Boolean
        ' checks field name against valid support model field names
        For Each strModelName As String In hshModels.Keys
            Dim myList As ArrayList = hshModels.item(strModelName)
            If myList.Contains(strFieldName) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Walks the same lists as copyFieldNames, so a shared field is shown once per model;
    ''' RiskFreeRate appears three times.
    ''' </summary>
    Public Sub listFieldNames()
        ' lists all valid field names,just for reference purposes
        Dim s As New System.Text.StringBuilder
        For Each strModelName As String In hshModels.Keys
            Dim myList As ArrayList = hshModels.item(strModelName)
            For Each strFieldName As String In myList
                s.Append(strFieldName)
                s.Append(Environment.NewLine)
            Next
        Next
        MsgBox(s.ToString, MsgBoxStyle.Information, "Valid Support Fields")
    End Sub

    ''' <summary>
    ''' Takes one of two paths. A security whose secType is cTypeCurrency asks its own currency
    ''' object using only the model name. Any other security asks the object of its trading currency
    ''' and also passes its own name and type. The box is cleared only after these lookups succeed,
    ''' so an unknown name leaves the old entries in place.
    ''' </summary>
    Public Sub setModels(ByVal strSecName As String, ByVal cmbType As ComboBox)
        ' finds models that support this security and adds it to the combo box
        If securities(strSecName) Then
            Dim nSecType As Integer = CType(securities.item(strSecName), clsTraderSecurity).secType
            If nSecType = cTypeCurrency Then
                cmbType.Items.Clear()
                For Each strModelName As String In hshModels.Keys
                    If CType(currencies.item(strSecName), clsTraderCurrency).isSupportModel(strModelName) Then
                        cmbType.Items.Add(strModelName)
                        ' In this branch index 0 is set after each add, so the first model stays
                        ' selected, just as in the other branch.
                        If cmbType.Items.Count > 0 Then cmbType.SelectedIndex = 0
                    End If
                Next
            Else
                Dim strCurrency As String = CType(securities.item(strSecName), clsTraderSecurity).Currency
                If currencies(strCurrency) Then
                    cmbType.Items.Clear()
                    For Each strModelName As String In hshModels.Keys
                        If CType(currencies.item(strCurrency), clsTraderCurrency).isSupportModel(strSecName, nSecType, strModelName) Then
                            cmbType.Items.Add(strModelName)
                        End If
                    Next
                    If cmbType.Items.Count > 0 Then cmbType.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors setModels for fields: only the fields of the model that the relevant currency object
    ''' accepts are added as comboBoxItems, and the first is then selected. For a currency security,
    ''' the box is cleared only when the model is supported. For other securities it is cleared up
    ''' front, so an unknown currency or an unsupported model leaves it empty.
    ''' </summary>
    Public Sub setFields(ByVal strSecName As String, ByVal strModelName As String, ByVal cmbBox As ComboBox)
        ' finds fields that support this secname and model name and adds it to combo box/list box
        If securities(strSecName) Then
            Dim nSecType As Integer = CType(securities.item(strSecName), clsTraderSecurity).secType
            If nSecType = cTypeCurrency Then
                If CType(currencies.item(strSecName), clsTraderCurrency).isSupportModel(strModelName) Then
                    cmbBox.Items.Clear()
                    Dim myList As ArrayList = CType(hshModels.item(strModelName), ArrayList)
                    For Each strFieldName As String In myList
                        If CType(currencies.item(strSecName), clsTraderCurrency).isSupportField(strFieldName) Then
                            Dim myItem As comboBoxItems = New comboBoxItems
                            myItem.strItem = strFieldName
                            cmbBox.Items.Add(myItem)
                        End If
                    Next
                    ' Runs before the first item is selected, so parameterPopup works on the
                    ' freshly filled list.
                    CType(currencies.item(strSecName), clsTraderCurrency).parameterPopup(cmbBox)
                    If cmbBox.Items.Count > 0 Then cmbBox.SelectedIndex = 0
                End If
            Else
                Dim strCurrency As String = CType(securities.item(strSecName), clsTraderSecurity).Currency
                cmbBox.Items.Clear()
                If currencies(strCurrency) Then
                    If CType(currencies.item(strCurrency), clsTraderCurrency).isSupportModel(strSecName, nSecType, strModelName) Then
                        Dim myList As ArrayList = CType(hshModels.item(strModelName), ArrayList)
                        For Each strFieldName As String In myList
                            If CType(currencies.item(strCurrency), clsTraderCurrency).isSupportField(strSecName, nSecType, strFieldName) Then
                                Dim myItem As comboBoxItems = New comboBoxItems
                                myItem.strItem = strFieldName
                                cmbBox.Items.Add(myItem)
                            End If
                        Next
                        If cmbBox.Items.Count > 0 Then cmbBox.SelectedIndex = 0
                        ' Only the CAPM/Index Model path calls checkParameterPopup, and it runs
                        ' after index 0 has been selected.
                        If strModelName = "CAPM/Index Model" Then
                            CType(currencies.item(strCurrency), clsTraderCurrency).checkParameterPopup(strSecName, nSecType, cmbBox)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one name per line in the order of hshModels.Keys, so the text pastes into Excel as a
    ''' single column. Shared fields such as RiskFreeRate are repeated.
    ''' </summary>
    Public Sub copyFieldNames()
        Dim s As New System.Text.StringBuilder
        For Each strModelName As String In hshModels.Keys
            Dim myList As ArrayList = hshModels.item(strModelName)
            For Each strFieldName As String In myList
                s.Append(strFieldName)
                s.Append(Environment.NewLine)
            Next
        Next
        Clipboard.Clear()
        Clipboard.SetText(s.ToString)
        MsgBox("Field names copied to clipboard.  You can now paste them into Excel", MsgBoxStyle.Information, "Copy Support Fields")
    End Sub

    ''' <summary>
    ''' Uses the same one-per-line layout as listActionNames but sends it to the clipboard. The
    ''' exact, case-sensitive action strings can then be pasted into column B of the auto sheet.
    ''' </summary>
    Public Sub copyActionNames()
        Dim s As New System.Text.StringBuilder
        For i As Integer = 0 To arrAutoTrades.Count - 1
            s.Append(arrAutoTrades(i))
            s.Append(Environment.NewLine)
        Next
        Clipboard.Clear()
        Clipboard.SetText(s.ToString)
        MsgBox("Auto trade actions copied to clipboard.  You can now paste them into Excel", MsgBoxStyle.Information, "Copy Auto Trade Action Names")
    End Sub

    ''' <summary>
    ''' Copies column 1 of mtrxTickers for indices 2 up to its upper bound, keeping only entries
    ''' whose tickerDisplay value is positive. These are the same tickers that autoTrade will match.
    ''' </summary>
    Public Sub copyTickers()
        Dim s As New System.Text.StringBuilder
        Dim nMaxTickers As Integer = UBound(mtrxTickers)
        For iTicker As Integer = 2 To nMaxTickers
            If tickerDisplay(iTicker) > 0 Then
                s.Append(mtrxTickers(iTicker, 1))
                s.Append(Environment.NewLine)
            End If
        Next iTicker
        If s.Length = 0 Then Exit Sub
        Clipboard.Clear()
        Clipboard.SetText(s.ToString)
        MsgBox("Tickers copied to clipboard.  You can now paste them into Excel", _
               MsgBoxStyle.Information, "Copy Tickers")
    End Sub


    ''' <summary>
    ''' The guard treats a Nothing securities table as not logged in. The copied names are the keys
    ''' that column A of the support sheet must match.
    ''' </summary>
    Public Sub copySecurityNames()
        If securities Is Nothing Then
            MsgBox("You must be logged in before the security names can be copied")
            Exit Sub
        End If
        Dim s As New System.Text.StringBuilder
        Dim mySecurity As clsTraderSecurity
        For Each mySecurity In securities.values
            s.Append(mySecurity.secName)
            s.Append(Environment.NewLine)
        Next
        Clipboard.Clear()
        Clipboard.SetText(s.ToString)
        MsgBox("Security names copied to clipboard.  You can now paste them into Excel", _
               MsgBoxStyle.Information, "Copy Security Names")
    End Sub

    ''' <summary>
    ''' Checks one support row in a fixed order. An unknown security returns False. An unknown field
    ''' also returns False, whether or not the user chooses to see the list. A non-numeric value
    ''' only warns and still returns True, so the caller carries on, and an empty value passes with
    ''' no warning.
    ''' </summary>
    Public Function testSupport(ByVal secName As String, ByVal fieldName As String, _
                                ByVal strValue As String, ByVal iRow As Integer) As Boolean
        ' tests whether  field name is valid
        If Not securities(secName) Then
            MsgBox("The security name (column A) '" & secName & "' in row " & CStr(iRow) & _
                   " is not recognized; please check the spelling, correct it in Excel, and read in the worksheet again." & _
                   "  You can see valid security names by selecting 'View Security Definitions' in the Options menu.")
            testSupport = False
            Exit Function
        End If
        If Not checkFieldName(fieldName) Then
            If MsgBox("The field name  (column B)'" & fieldName & "' in row " & CStr(iRow) & _
                   " is not recognized; please check the spelling, correct it in Excel, and read in the worksheet again." & _
                   " Do you want to see a list of valid field names?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                testSupport = False
                Exit Function
            End If
            listFieldNames()
            testSupport = False
            Exit Function
        End If
        ' For example, "0.05" and "" pass silently, while "abc" raises the warning.
        If strValue <> "" AndAlso Not IsNumeric(strValue) Then
            MsgBox("The field value (column C) '" & strValue & _
                   "' in row " & CStr(iRow) & " is not numeric; please " & _
                   " correct it in Excel, and read in the worksheet again.")
        End If
        testSupport = True
    End Function
    ''' <summary>
    ''' Walks rows 2 to iLastSupportRow of the cached matrix and stops at the first row the function
    ''' overload rejects, so each run reports only the first bad name. It reads the matrix, not the
    ''' sheet, so the sheet must have been grabbed first.
    ''' </summary>
    Public Sub testSupport()
        ' make sure  the field and security names are correct
        Dim secName As String
        Dim fieldName As String
        Dim strValue As String
        If securities Is Nothing Then
            MsgBox("You have to log in before the parameters can be tested")
            Exit Sub
        End If
        For i As Integer = 2 To iLastSupportRow
            secName = myToString(mtrxSupportParam(i, 1))
            fieldName = myToString(mtrxSupportParam(i, 2))
            strValue = myToString(mtrxSupportParam(i, 3))
            ' Leaving here also skips the final no-errors message.
            If Not testSupport(secName, fieldName, strValue, i) Then Exit Sub
        Next i
        MsgBox("Test completed, no errors found")
    End Sub

    ''' <summary>
    ''' Reads columns A to D up to the last row in one Range.Value call. For example,
    ''' iLastSupportRow 25 gives "A1:D25" and a 25-by-4 matrix. A failed read leaves the previous
    ''' matrix in place and passes the error to the caller.
    ''' </summary>
    Public Sub grabSupportFromExcel()
        ' reads support parameters from Excel
        If iLastSupportRow = 0 Then Exit Sub
        Try
            strSupportRange = "A1:D" & CStr(iLastSupportRow)
            mtrxSupportParam = CType(exlSupportSheet.Range(strSupportRange).Value, Object(,))
        Catch e As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes support from the live sheet. It needs the checkbox ticked, a login, a known row
    ''' count, an earlier matrix and an open sheet, then re-reads the sheet and applies it. An error
    ''' unticks the checkbox, so later calls return at once.
    ''' </summary>
    Public Sub liveSupport()
        If Not frmClient.chkLiveSupport.Checked Then Exit Sub
        If securities Is Nothing Then Exit Sub
        If iLastSupportRow = 0 Then Exit Sub
        If mtrxSupportParam Is Nothing Then Exit Sub
        If exlSupportSheet Is Nothing Then Exit Sub
        Try
            grabSupportFromExcel()
            acceptSupport()
        Catch ex As Exception
            traderMsgBox("Error reading support from Excel; live updates have been disabled", Drawing.Color.Red)
            frmClient.chkLiveSupport.Checked = False
        End Try
    End Sub

    ''' <summary>
    ''' Does the same rebuild as acceptSupport but from a grid with Security, Field and Value
    ''' columns. Every security's support is cleared before any row is added, so a row removed from
    ''' the grid is dropped, not kept.
    ''' </summary>
    Public Sub acceptSupportParameters(ByVal dg As DataGridView)
        ' grabs support parameters from the screen
        Dim strFieldName As String
        Dim singValue As Single
        Dim strSecName As String
        Try
            For Each mySecurity As clsTraderSecurity In securities.values
                mySecurity.clearSupport()
            Next
            ' Rows with an unknown security are skipped. An exception stops the loop quietly,
            ' leaving the rows added so far and every other security cleared.
            For Each myRow As DataGridViewRow In dg.Rows
                strSecName = CStr(myRow.Cells("Security").Value)
                strFieldName = CStr(myRow.Cells("Field").Value)
                singValue = myToSingle(myRow.Cells("Value").Value)
                If securities(strSecName) Then
                    CType(securities.item(strSecName), clsTraderSecurity).addSupportItem(strFieldName, singValue)
                End If
            Next myRow
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces support rather than merging it: all securities are cleared first, then rows 2 to
    ''' iLastSupportRow are added. Field names are not checked here; testSupport is where they are
    ''' reported. Each value goes through myToSingle as it stands.
    ''' </summary>
    Public Sub acceptSupport()
        ' grabs support parameters from the xls file
        Dim strFieldName As String
        Dim singValue As Single
        Dim strSecName As String
        Try
            For Each mySecurity As clsTraderSecurity In securities.values
                mySecurity.clearSupport()
            Next
            For i As Integer = 2 To iLastSupportRow
                strSecName = myToString(mtrxSupportParam(i, 1))
                strFieldName = myToString(mtrxSupportParam(i, 2))
                singValue = myToSingle(mtrxSupportParam(i, 3))
                If securities(strSecName) Then
                    CType(securities.item(strSecName), clsTraderSecurity).addSupportItem(strFieldName, singValue)
                End If
            Next i
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads columns A to F up to the last row. A count above 200 is lowered in the shared variable
    ''' to nMaxAutoTradeRows. For example, 350 rows gives "A1:F201", and later loops also stop at
    ''' row 201. A failed read keeps the previous matrix.
    ''' </summary>
    Public Sub grabAutoTradesFromExcel()
        ' grabs auto trades from xls file
        If iLastAutoTradeRow = 0 Then Exit Sub
        If iLastAutoTradeRow > 200 Then iLastAutoTradeRow = nMaxAutoTradeRows
        Try
            strAutoTradeRange = "A1:F" & CStr(iLastAutoTradeRow)
            mtrxAutoTrade = CType(exlAutoSheet.Range(strAutoTradeRange).Value, Object(,))
        Catch e As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Validates every non-blank auto row against the ticker table, the action list, the comparator
    ''' and the numeric columns. An unknown ticker, or a declined offer to list the actions, ends
    ''' the test. A bad comparator or a non-numeric quote or quantity only warns and the loop
    ''' continues, so several messages can appear before the final one.
    ''' </summary>
    Public Sub testAutoTrades()
        ' test for validity of an autotrade command
        If securities Is Nothing Then
            MsgBox("You have to log in before the case can be tested")
            Exit Sub
        End If
        Dim nMaxTickers As Integer = UBound(mtrxTickers)
        For iAutoTradeRow As Integer = 2 To iLastAutoTradeRow
            Dim strTicker As String = myToString(mtrxAutoTrade(iAutoTradeRow, 1)).ToLower
            If strTicker = "" Then Continue For
            Dim iTicker As Integer
            ' Searches case-insensitively from index 2 and ignores tickerDisplay. When nothing
            ' matches, the For loop leaves iTicker at nMaxTickers + 1 (11 for a bound of 10),
            ' which the next test uses as the not-found signal.
            For iTicker = 2 To nMaxTickers
                If mtrxTickers(iTicker, 1).ToLower = strTicker Then Exit For
            Next iTicker
            If iTicker = nMaxTickers + 1 Then
                MsgBox("The ticker name (column A) '" & strTicker & "' in row " & CStr(iAutoTradeRow) & _
                       " is not recognized; please check the spelling, correct it in Excel, and read in the worksheet again.  " & _
                       "You can see valid tickers by selecting 'View Ticker Definitions' in the Options menu, and also copy the ticker names" & _
                       " to make sure the spelling is correct.")
                Exit Sub
            End If
            ' strTicker is reused to hold the text of each later column.
            strTicker = myToString(mtrxAutoTrade(iAutoTradeRow, 2))
            If Not checkActionNames(strTicker) Then
                If MsgBox("The auto trade order type (column B) '" & strTicker & "' in row " & _
                       CStr(iAutoTradeRow) & " is not recognized; please check the spelling, correct it in Excel, and read in the worksheet again." & _
                       " Do you want to see a list of valid actions?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
                ' After the list is shown, the rest of the row is still checked.
                listActionNames()
            End If
            strTicker = myToString(mtrxAutoTrade(iAutoTradeRow, 3))
            If strTicker <> ">=" And strTicker <> "<=" Then
                MsgBox("Column C '" & strTicker & "' in row " & CStr(iAutoTradeRow) & _
                       " must either contain >= or <= Please correct it in Excel, and read in the worksheet again.")
            End If
            strTicker = myToString(mtrxAutoTrade(iAutoTradeRow, 4))
            If strTicker <> "" AndAlso Not IsNumeric(strTicker) Then
                MsgBox("Column D '" & strTicker & "' in row " & CStr(iAutoTradeRow) & _
                       " is the quote and must be a number. Please " & _
                       "correct it in Excel, and read in the worksheet again.")
            End If
            strTicker = myToString(mtrxAutoTrade(iAutoTradeRow, 5))
            If strTicker <> "" AndAlso Not IsNumeric(strTicker) Then
                MsgBox("Column E '" & strTicker & "' in row " & CStr(iAutoTradeRow) & _
                        " is the quantity and must be a number. Please " & _
                        "correct it in Excel, and read in the worksheet again.")
            End If
        Next iAutoTradeRow
        MsgBox("Test completed, no errors found.  Please note that the set of valid orders vary by security, and only orders valid for a security " & _
               "will be transmitted")
    End Sub

    ''' <summary>
    ''' Shows the same text as copyActionNames, in a message box instead of on the clipboard.
    ''' </summary>
    Public Sub listActionNames()
        ' shows all allowed autotrade orders
        Dim s As New System.Text.StringBuilder
        For i As Integer = 0 To arrAutoTrades.Count - 1
            s.Append(arrAutoTrades(i))
            s.Append(Environment.NewLine)
        Next
        MsgBox(s.ToString, MsgBoxStyle.Information, "Valid Auto Trade Actions")
    End Sub


    ''' <summary>
    ''' Runs one pass over the auto sheet. It stops early if auto trading is off, no rows are
    ''' loaded, the session cap is reached or no trades are left; the last two cases also clear
    ''' boolAutotrade. Otherwise it re-reads the sheet and checks each row not marked "executed" or sent: it
    ''' finds the displayed ticker, asks a currency object whether the action is allowed, and
    ''' compares the market quote with the limit. It submits at most one order per row per pass.
    ''' </summary>
    Public Sub autoTrade()
        ' check for autotrades here
        If Not boolAutotrade Then Exit Sub
        If iLastAutoTradeRow = 0 Then Exit Sub
        ' Once iAutoTradesSent reaches 200, this check disables auto trading, and the label shows
        ' 200 as the limit.
        If iAutoTradesSent >= nMaxAutoTradeRows - 1 Then
            boolAutotrade = False
            frmClient.lblAutoTradeStatus.Text = "Maximum auto orders per session limit (" & CStr(nMaxAutoTradeRows - 1) & ") exceeded, auto trade is disabled"
            Exit Sub
        End If
        If tradesLeft = 0 Then
            boolAutotrade = False
            frmClient.lblAutoTradeStatus.Text = "You have no trades left today, auto trade is disabled"
            Exit Sub
        End If
        frmClient.lblAutoTradeStatus.Text = "Auto Trade Orders Sent: " & iAutoTradesSent.ToString & _
                "/" & (nMaxAutoTradeRows - 1).ToString
        ' Re-reading on every pass picks up edits made to the sheet, including status cells
        ' changed by hand.
        grabAutoTradesFromExcel()
        Dim nMaxTickers As Integer = UBound(mtrxTickers)
        For iAutoTradeRow As Integer = 2 To iLastAutoTradeRow
            Dim strTradeStatus As String = myToString(mtrxAutoTrade(iAutoTradeRow, 6)).ToLower
            ' The text "executed", in any letter case, or the row's own sent label makes a row be skipped.
            If strTradeStatus = "executed" OrElse strTradeStatus = CStr(iAutoTradeRow) Then Continue For
            Dim strTicker As String = myToString(mtrxAutoTrade(iAutoTradeRow, 1))
            'makes sure that this title is in the display list and is in the ticker table
            Dim strCurrency, strSecName, strActionName As String
            Dim iTicker As Integer
            Dim Qty, marketQuote As Single
            Dim bValidTrade As Boolean
            bValidTrade = False
            For iTicker = 2 To nMaxTickers
                ' Matching is case-insensitive and only displayed tickers qualify. Column 3 of the
                ' ticker row is the currency and column 2 the security. Every path inside a
                ' match leaves the loop, so only the first match counts.
                If tickerDisplay(iTicker) > 0 And mtrxTickers(iTicker, 1).ToLower = strTicker.ToLower Then
                    strCurrency = mtrxTickers(iTicker, 3)
                    strSecName = mtrxTickers(iTicker, 2)
                    strActionName = myToString(mtrxAutoTrade(iAutoTradeRow, 2))
                    'checks that this is a valid order
                    If currencies(strCurrency) And currencies(strSecName) Then
                        bValidTrade = CType(currencies.item(strSecName), clsTraderCurrency).checkValidAutoTradeOrder( _
                                       strActionName, strSecName)
                    ElseIf currencies(strCurrency) Then
                        bValidTrade = CType(currencies.item(strCurrency), clsTraderCurrency).checkValidAutoTradeOrder( _
                                        strActionName, strSecName)
                    End If
                    If Not bValidTrade Then Exit For
                    Dim strCompare As String = myToString(mtrxAutoTrade(iAutoTradeRow, 3))
                    Dim singQuote As Single
                    ' A blank or unparsable limit leaves singQuote at 0. A ">=" row then passes at
                    ' any non-negative quote, and a "<=" row passes only at zero or below.
                    Single.TryParse(CStr(mtrxAutoTrade(iAutoTradeRow, 4)), singQuote)
                    ' Buy-side actions read column 11 of the market data row, and sell-side
                    ' actions read column 9. Select Case matches exact case, so any other spelling
                    ' leaves the row unsent.
                    Select Case strActionName
                        Case "cashbuy", "marginbuy", "shortcover"
                            marketQuote = myToSingle(mtrxMktData(iTicker, 11))
                        Case "cashsell", "marginsell", "shortsale"
                            marketQuote = myToSingle(mtrxMktData(iTicker, 9))
                        Case Else
                            Exit For
                    End Select
                    ' A ">=" row sends when the market quote is at or above the limit: with a
                    ' limit of 50, a quote of 49.5 is skipped, while 50 or 50.2 sends. A "<=" row
                    ' is the mirror image. Any other comparator skips the row.
                    If strCompare = ">=" Then
                        If marketQuote < singQuote Then Exit For
                    ElseIf strCompare = "<=" Then
                        If marketQuote > singQuote Then Exit For
                    Else
                        Exit For
                    End If
                    ' An unparsable quantity becomes 0. It is formatted with four decimals in
                    ' serverCultureInfo, so 100 becomes 100.0000 where that culture uses a period.
                    Single.TryParse(CStr(mtrxAutoTrade(iAutoTradeRow, 5)), Qty)
                    ' Checks the cap a second time because the count rises during this pass.
                    If iAutoTradesSent >= nMaxAutoTradeRows - 1 Then Exit Sub
                    ' The row number doubles as the order label, so the server's later report can
                    ' be mapped back to the row by updateAutoTrade.
                    autoTradeID = iAutoTradeRow
                    submitAutoTradeOrder("auto " & strActionName, strTicker, Qty.ToString("F4", serverCultureInfo), CStr(autoTradeID))
                    ' Both the sheet cell and the cached matrix get the row number, so they agree
                    ' until the next re-read.
                    exlAutoSheet.Cells(iAutoTradeRow, 6).value = autoTradeID
                    mtrxAutoTrade(iAutoTradeRow, 6) = autoTradeID
                    iAutoTradesSent = iAutoTradesSent + 1
                    Exit For
                End If
            Next iTicker
        Next iAutoTradeRow
    End Sub

    ''' <summary>
    ''' Sends one message whose payload joins the ticker, order type, quantity text and label with
    ''' ChrW(28), the ASCII file separator. For example, a row-7 buy of 100 carries "auto cashbuy",
    ''' "100.0000" and "7". An empty order type sends nothing.
    ''' </summary>
    Private Sub submitAutoTradeOrder(ByVal strOrderType As String, _
                                ByVal strTicker As String, ByVal strOrderEntry As String, _
                               ByVal strOrderLabel As String)
        ' handles mechanics of submitting auto trade order
        If strOrderType = "" Then Exit Sub
        sendMessageToServer(strOrderType, strTicker & ChrW(28) & strOrderType & ChrW(28) & strOrderEntry _
                             & ChrW(28) & strOrderLabel, True)
    End Sub

    ''' <summary>
    ''' Receives the label of an executed order. A label of "manual" or a non-positive number is
    ''' ignored, and nothing happens while auto trading is off. A row label such as "7" marks row 7
    ''' as executed in both the matrix and the sheet, so later autoTrade passes skip it.
    ''' </summary>
    Public Sub updateAutoTrade(ByVal strOrderLabel As String)
        ' called to record that an order has been executed in the auto sheet
        If strOrderLabel = "manual" Then Exit Sub
        If Not boolAutotrade Then Exit Sub
        If exlAutoSheet Is Nothing Then Exit Sub
        If mtrxAutoTrade Is Nothing Then Exit Sub
        Dim iAutoTradeRow As Integer = myToInteger(strOrderLabel)
        If iAutoTradeRow <= 0 Then Exit Sub
        mtrxAutoTrade(iAutoTradeRow, 6) = "executed"
        exlAutoSheet.Cells(iAutoTradeRow, 6).value = "executed"
    End Sub

    ''' <summary>
    ''' Adds every security as a comboBoxItems entry, leaving out the one named myBaseCurrency when
    ''' boolBaseCurrency is False. If the result is empty, a message is shown instead of selecting,
    ''' since index 0 would be out of range.
    ''' </summary>
    Public Sub fillSecurityNames(ByVal cmbSecurity As ComboBox, _
                                ByVal boolBaseCurrency As Boolean)
        ' fills up security list
        cmbSecurity.Items.Clear()
        Dim mySecItem As comboBoxItems
        Dim mySecurity As clsTraderSecurity
        For Each mySecurity In securities.values
            mySecItem = New comboBoxItems
            mySecItem.strItem = mySecurity.secName
            If Not boolBaseCurrency Then
                If mySecurity.secName <> myBaseCurrency Then
                    cmbSecurity.Items.Add(mySecItem)
                End If
            Else
                cmbSecurity.Items.Add(mySecItem)
            End If
        Next mySecurity
        If cmbSecurity.Items.Count = 0 Then
            traderMsgBox("No securities found", Drawing.Color.Red)
        Else
            cmbSecurity.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Stores the ticker-table index in itemData so a selection can be mapped back to its
    ''' mtrxTickers row. Only displayed tickers are added, and nothing is preselected.
    ''' </summary>
    Public Sub fillTickers(ByVal cmbTickerResults As ComboBox)
        ' fills up ticker list
        cmbTickerResults.Items.Clear()
        Dim iTicker As Integer
        Dim maxTickers As Integer = UBound(mtrxTickers)
        Dim myItem As comboBoxItems
        For iTicker = 2 To maxTickers
            myItem = New comboBoxItems
            myItem.strItem = mtrxTickers(iTicker, 1)
            myItem.itemData = iTicker
            If tickerDisplay(iTicker) > 0 Then cmbTickerResults.Items.Add(myItem)
        Next iTicker
    End Sub

    ''' <summary>
    ''' Plots the tick data for the security named in the chart combo box text. It returns early
    ''' when tickData is Nothing or fails the check on that name.
    ''' </summary>
    Public Sub rePlotChart(ByVal pBox As PictureBox)
        If tickData Is Nothing Then Exit Sub
        Dim strSecName As String = frmClient.cmbSecChart.Text
        If Not tickData(strSecName) Then Exit Sub
        CType(tickData.item(strSecName), tickDataSet).plotIt(pBox)
    End Sub
End Module
