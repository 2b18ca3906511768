Imports System.Collections.Generic
Imports dalriRa.modRTClient
Imports System.Data

''' <summary>
''' Holds one security's price ticks in arrival order and builds from them a list with one closing
''' tick per distinct date string; initialize must run before addItem, while every reader returns 0
''' or an empty string when the lists were never created.
''' </summary>
Public Class priceHistory
    ''' <summary>
    ''' Every tick passed to addItem, in the order added; the same date may appear many times.
    ''' </summary>
    Private myHistory As ArrayList
    ''' <summary>
    ''' One item per distinct date, filled only by createEndOfDayHistory and replaced on each call.
    ''' </summary>
    Private myEndOfDayHistory As ArrayList

    ''' <summary>
    ''' One tick: the date exactly as received, the price, and the record number that decides which
    ''' tick of a day came last.
    ''' </summary>
    Friend Class priceHistoryItem
        Friend strDate As String
        Friend price As Single
        Friend recNum As Long
    End Class

    Public Sub initialize()
        myHistory = New ArrayList
        myEndOfDayHistory = New ArrayList
    End Sub


    ''' <summary>
    ''' Price and record number arrive as text and are converted here, so the stored values are
    ''' whatever myToSingle and myToLong make of them.
    ''' </summary>
    Public Sub addItem(ByVal sDate As String, ByVal p As String, ByVal rNum As String)
        Dim tmp As New priceHistoryItem
        tmp.price = myToSingle(p)
        tmp.strDate = sDate
        tmp.recNum = myToLong(rNum)
        myHistory.Add(tmp)
    End Sub


    ''' <summary>
    ''' Picks, among ticks whose date string matches exactly, the one with the highest record
    ''' number; equal record numbers keep the earlier tick, and no match gives Nothing.
    ''' </summary>
    Private Function getLastItem(ByVal sDate As String) As priceHistoryItem
        Dim tmp As priceHistoryItem, I As Integer
        Dim tmpLast As priceHistoryItem
        Dim lastValue As Long = -1

        If myHistory Is Nothing Then
            Return Nothing
        End If


        If myHistory.Count = 0 Then
            Return Nothing
        End If

        tmpLast = Nothing
        For I = 0 To myHistory.Count - 1
            tmp = myHistory.Item(I)
            ' Dates are compared as strings, so the same day written in two formats counts as two
            ' dates.
            If tmp.strDate = sDate Then
                ' For example, ticks (d1, 10, rec 5), (d1, 11, rec 3) and (d1, 12, rec 7) give the
                ' item priced 12.
                If lastValue = -1 Then
                    tmpLast = tmp
                    lastValue = tmp.recNum
                ElseIf tmp.recNum > lastValue Then
                    tmpLast = tmp
                    lastValue = tmp.recNum
                End If
            End If
        Next

        Return tmpLast

    End Function

    ''' <summary>
    ''' Uses the same rule as getLastItem but returns the price, so a date with no ticks and a real
    ''' closing price of 0 both give 0.
    ''' </summary>
    Public Function getLastValue(ByVal sDate As String) As Single
        Dim tmp As priceHistoryItem, I As Integer
        Dim rVal As Single = 0.0F
        Dim lastValue As Long = -1

        If myHistory Is Nothing Then
            getLastValue = 0
            Exit Function
        End If


        If myHistory.Count = 0 Then
            getLastValue = 0
            Exit Function
        End If


        For I = 0 To myHistory.Count - 1
            tmp = myHistory.Item(I)
            If tmp.strDate = sDate Then
                If lastValue = -1 Then
                    rVal = tmp.price
                    lastValue = tmp.recNum
                ElseIf tmp.recNum > lastValue Then
                    rVal = tmp.price
                    lastValue = tmp.recNum
                End If
            End If
        Next

        getLastValue = rVal

    End Function

    Public Function count() As Integer

        If myHistory Is Nothing Then
            count = 0
            Exit Function
        End If
        count = myHistory.Count
    End Function

    ''' <summary>
    ''' Indexes the raw tick list, not the end-of-day list; an out-of-range index gives an empty
    ''' string.
    ''' </summary>
    Public Function getDate(ByVal itemNumber As Integer) As String
        Dim tmp As priceHistoryItem


        If myHistory Is Nothing Then
            getDate = ""
            Exit Function
        End If

        If itemNumber >= 0 And itemNumber < myHistory.Count Then
            tmp = myHistory.Item(itemNumber)
            getDate = tmp.strDate
        Else
            getDate = ""
        End If

    End Function

    Public Function getValue(ByVal itemNumber As Integer) As Single
        Dim tmp As priceHistoryItem

        If myHistory Is Nothing Then
            getValue = (0.0F)
            Exit Function
        End If


        If itemNumber >= 0 And itemNumber < myHistory.Count Then
            tmp = myHistory.Item(itemNumber)
            getValue = tmp.price
        Else
            getValue = 0.0F
        End If
    End Function

    ''' <summary>
    ''' Builds the end-of-day list in order of each date's first appearance, not in sorted date
    ''' order.
    ''' </summary>
    Public Sub createEndOfDayHistory()
        Dim tmp As priceHistoryItem, I As Integer
        Dim aryDates As ArrayList

        If myHistory Is Nothing Then
            Exit Sub
        End If

        ' Collects the distinct dates with a linear Contains check, so the cost grows with ticks
        ' times dates.
        aryDates = New ArrayList
        For Each tmp In myHistory
            If Not aryDates.Contains(tmp.strDate) Then
                aryDates.Add(tmp.strDate)
            End If
        Next

        myEndOfDayHistory = New ArrayList
        For I = 0 To aryDates.Count - 1
            ' Each date came from myHistory, so getLastItem always finds a match here and no entry
            ' is Nothing.
            myEndOfDayHistory.Add(getLastItem(aryDates.Item(I)))
        Next
    End Sub

    Public Function endOfDayCount() As Integer
        If myEndOfDayHistory Is Nothing Then
            endOfDayCount = 0
            Exit Function
        End If
        endOfDayCount = myEndOfDayHistory.Count
    End Function

    Public Function endOfDayDate(ByVal itemNumber As Integer) As String

        If myEndOfDayHistory Is Nothing Then
            endOfDayDate = ""
            Exit Function
        End If

        If itemNumber >= 0 And itemNumber < myEndOfDayHistory.Count Then
            endOfDayDate = DirectCast(myEndOfDayHistory.Item(itemNumber), priceHistoryItem).strDate
        Else
            endOfDayDate = ""
        End If

    End Function

    Public Function endOfDayValue(ByVal itemNumber As Integer) As Single
        If myEndOfDayHistory Is Nothing Then
            endOfDayValue = 0
            Exit Function
        End If

        If itemNumber >= 0 And itemNumber < myEndOfDayHistory.Count Then
            endOfDayValue = DirectCast(myEndOfDayHistory.Item(itemNumber), priceHistoryItem).price
        Else
            endOfDayValue = 0.0F
        End If
    End Function

    ''' <summary>
    ''' Returns the end-of-day price for sDate, or else the price of the latest earlier date;
    ''' itemNumber is only a position to try first.
    ''' </summary>
    Public Function getNearestEndOfDayValue(ByVal sDate As String, ByVal itemNumber As Integer) As Single
        getNearestEndOfDayValue = 0
        If myEndOfDayHistory Is Nothing Then
            Exit Function
        End If
        If myEndOfDayHistory.Count = 0 Then
            Exit Function
        End If
        ' Fast path: if the entry at itemNumber has exactly this date string, its price is used
        ' without parsing any dates.
        If itemNumber >= 0 And itemNumber < myEndOfDayHistory.Count Then
            If DirectCast(myEndOfDayHistory.Item(itemNumber), priceHistoryItem).strDate = sDate Then
                getNearestEndOfDayValue = DirectCast(myEndOfDayHistory.Item(itemNumber), priceHistoryItem).price
                Exit Function
            End If
        End If
        ' Starting from entry 0 means a date earlier than every entry returns the first entry's
        ' price instead of 0.
        Dim tmpCurrent As priceHistoryItem = DirectCast(myEndOfDayHistory.Item(0), priceHistoryItem), tmp As priceHistoryItem
        For Each tmp In myEndOfDayHistory
            ' Dates are parsed with the server culture; the scan stops at the first later date, so
            ' it gives the right answer only when entries are in ascending date order.
            If myCDate(tmp.strDate, serverCultureInfo) <= myCDate(sDate, serverCultureInfo) Then
                tmpCurrent = tmp
            ElseIf myCDate(tmp.strDate, serverCultureInfo) > myCDate(sDate, serverCultureInfo) Then
                getNearestEndOfDayValue = tmpCurrent.price
                Exit Function
            End If
        Next
        ' Reached when no later date exists: with closes of 10, 20 and 30 on the 1st, 3rd and 5th,
        ' asking for the 4th gives 20 and the 9th gives 30.
        getNearestEndOfDayValue = tmpCurrent.price

    End Function
End Class

''' <summary>
''' Holds the server's history rows, keyed by record number and limited to securities that pass the
''' securities/tickData check or are named Global.
''' </summary>
Public Class clsHistoryDataSet

    ''' <summary>
    ''' Keys are RecordNumber values and values are the DataRows; the key order set by
    ''' Int32ComparerClass is the order every later pass over the rows follows.
    ''' </summary>
    Public dataArray As SortedList

    ''' <summary>
    ''' Applies the same security filter again to rows already loaded, so a change in what
    ''' securities or tickData accept takes effect without reparsing.
    ''' </summary>
    Public Sub filterSecNames()
        Dim dEntry As DictionaryEntry, dRow As DataRow, recNum As Integer
        Dim itemsToRemove As ArrayList


        If dataArray Is Nothing Then
            Exit Sub
        End If

        ' Keys are gathered first and removed afterwards because removing from a SortedList inside
        ' its own For Each would break the enumeration.
        itemsToRemove = New ArrayList

        For Each dEntry In dataArray
            dRow = dEntry.Value
            If Not securities(dRow("Security")) And Not tickData(dRow("Security")) And (dRow("Security") <> "Global") Then
                itemsToRemove.Add(dRow("RecordNumber"))
            End If
        Next

        For Each recNum In itemsToRemove
            dataArray.Remove(recNum)
        Next

    End Sub


    ''' <summary>
    ''' Replaces dataArray completely; rows with a non-numeric record number are skipped and, for a
    ''' repeated record number, only the first row is kept.
    ''' </summary>
    Public Sub assignData(ByVal dTable As DataTable, ByVal lbl As System.Windows.Forms.Label)
        Dim dr As DataRow
        dataArray = New SortedList(New Int32ComparerClass)
        For Each dr In dTable.Rows
            If IsNumeric(dr("Recordnumber")) Then
                If Not dataArray.ContainsKey(dr("RecordNumber")) Then
                    If securities(dr("Security")) Or tickData(dr("Security")) Or (dr("Security") = "Global") Then
                        dataArray.Add(dr("RecordNumber"), dr)
                    End If
                End If
            End If
        Next
    End Sub
End Class

''' <summary>
''' Turns a history XML string into a DataSet, keeps its first table in sourceData, and builds
''' per-security price series and grids from it; a setHistory overload must run before the other
''' methods.
''' </summary>
Public Class clsBaseHistory
    Private ds As DataSet
    Public sourceData As clsHistoryDataSet

    ''' <summary>
    ''' All three ByRef arguments are replaced with new objects, so anything the caller passed in is
    ''' discarded.
    ''' </summary>
    Public Sub getPriceHistory(ByRef pHistory As clsGARRERIAHashList, ByRef dateList As ArrayList, ByRef secNames As ArrayList)
        Dim dr As DataRow, dEntry As DictionaryEntry

        pHistory = New clsGARRERIAHashList
        dateList = New ArrayList
        secNames = New ArrayList

        For Each dEntry In sourceData.dataArray
            dr = dEntry.Value
            ' Only rows whose Action is Last become price points; other actions add no dates or
            ' securities.
            If dr("Action") = "Last" Then
                If Not dateList.Contains(dr("Date")) Then
                    dateList.Add(dr("Date"))
                End If

                ' A security's priceHistory is created and initialized on its first row, and
                ' secNames records securities in the order they first appear.
                If pHistory(dr("Security")) Then
                    DirectCast(pHistory.item(dr("security")), priceHistory).addItem(dr("Date"), dr("Price"), dr("RecordNumber"))
                Else
                    Dim tmp As priceHistory
                    tmp = New priceHistory
                    tmp.initialize()
                    tmp.addItem(dr("Date"), dr("Price"), dr("RecordNumber"))
                    pHistory.add(dr("Security"), tmp)
                    secNames.Add(dr("Security"))
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds the grid as one Date column plus one column per security, one row per distinct
    ''' date.
    ''' </summary>
    Public Sub showPriceHistory(ByVal grdHistory As DataGridView, ByVal tsCombo As ToolStripComboBox)
        Dim pH As New clsGARRERIAHashList, datesList As New ArrayList, secNames As New ArrayList, I As Integer, J As Integer, tmpVals() As String

        getPriceHistory(pH, datesList, secNames)

        grdHistory.DataSource = Nothing
        grdHistory.Columns.Clear()
        grdHistory.Rows.Clear()

        grdHistory.Columns.Add("Date", "Date")

        tsCombo.Items.Clear()
        ' The placeholder takes index 0, so security names start at index 1 in the same order as
        ' the grid columns after Date.
        tsCombo.Items.Add("Select what to plot...")
        For I = 0 To secNames.Count - 1
            grdHistory.Columns.Add(secNames.Item(I), secNames.Item(I))
            ' Each security's end-of-day list must be built here, before the row loop reads it
            ' through getNearestEndOfDayValue.
            DirectCast(pH.item(secNames.Item(I)), priceHistory).createEndOfDayHistory()
            tsCombo.Items.Add(secNames.Item(I))
        Next
        tsCombo.SelectedIndex = 0



        ReDim tmpVals(secNames.Count)
        For I = 0 To datesList.Count - 1
            tmpVals(0) = datesList.Item(I)
            For J = 0 To secNames.Count - 1
                tmpVals(J + 1) = DirectCast(pH.item(secNames.Item(J)), priceHistory).getNearestEndOfDayValue(datesList.Item(I), I)
            Next
            grdHistory.Rows.Add(tmpVals)
        Next

        pH = Nothing
    End Sub

    ''' <summary>
    ''' Parses the XML, loads only the first table into sourceData, and reports each stage through
    ''' traderMsgBox.
    ''' </summary>
    Public Sub setHistory(ByVal strXMLHistory As String)
        Dim xmlStrReader As System.IO.StringReader
        Dim xmlReader As System.Xml.XmlTextReader


        ds = New DataSet
        traderMsgBox("Formatting history.. please wait", System.Drawing.Color.Orange)
        xmlStrReader = New System.IO.StringReader(strXMLHistory)
        xmlReader = New System.Xml.XmlTextReader(xmlStrReader)
        ' With no resolver, external resources that the XML refers to are not fetched while
        ' reading.
        xmlReader.XmlResolver = Nothing
        ds.ReadXml(xmlReader)
        If ds.Tables.Count = 0 Then ds.Tables.Add()
        sourceData = New clsHistoryDataSet
        traderMsgBox("Sorting history...please wait", System.Drawing.Color.Sienna)
        sourceData.assignData(ds.Tables(0), frmMsgBox.lblMsgBox)
        traderMsgBox("History processing complete", System.Drawing.Color.Navy)

    End Sub

    ''' <summary>
    ''' Does the same parse and load as the other overload but reports progress on the given label
    ''' and can bind the raw table to a grid.
    ''' </summary>
    Public Sub setHistory(ByVal strXMLHistory As String, ByVal lblLastHistory As System.Windows.Forms.Label, ByVal grdHistory As DataGridView, ByVal boolDisplay As Boolean)
        Dim xmlStrReader As System.IO.StringReader
        Dim xmlReader As System.Xml.XmlTextReader


        lblLastHistory.BackColor = Color.LightYellow
        lblLastHistory.ForeColor = Color.Black
        ds = New DataSet
        lblLastHistory.Text = "Formatting history.. please wait"
        lblLastHistory.BackColor = System.Drawing.Color.Cyan
        ' Each Refresh repaints the label at once, because the parsing that follows runs on the
        ' same thread and no paint messages are handled until it ends.
        lblLastHistory.Refresh()
        xmlStrReader = New System.IO.StringReader(strXMLHistory)
        xmlReader = New System.Xml.XmlTextReader(xmlStrReader)
        xmlReader.XmlResolver = Nothing
        ds.ReadXml(xmlReader)
        If ds.Tables.Count = 0 Then ds.Tables.Add()
        sourceData = New clsHistoryDataSet
        lblLastHistory.Text = "Sorting history...please wait, processing " + CStr(ds.Tables(0).Rows.Count) + " rows"
        lblLastHistory.BackColor = System.Drawing.Color.Red
        lblLastHistory.Refresh()
        sourceData.assignData(ds.Tables(0), lblLastHistory)
        lblLastHistory.Text = "Filtering history...please wait, processing " + CStr(ds.Tables(0).Rows.Count) + " rows"
        lblLastHistory.BackColor = System.Drawing.Color.Orange
        lblLastHistory.Refresh()
        If boolDisplay Then
            lblLastHistory.Text = "Creating history table...please wait, processing " + CStr(ds.Tables(0).Rows.Count) + " rows"
            lblLastHistory.Refresh()
            ' Old columns are cleared before binding so the grid generates columns from the new
            ' table's schema.
            If grdHistory.ColumnCount > 0 Then
                grdHistory.Columns.Clear()
            End If
            grdHistory.DataSource = ds.Tables(0)
            grdHistory.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
        End If
        lblLastHistory.Text = "Last retrieved at: " + strServerTime
        lblLastHistory.BackColor = Color.LightYellow
        lblLastHistory.Refresh()

    End Sub

    ''' <summary>
    ''' Shows the loaded table without rows whose Trader is Market, or all rows if none remain.
    ''' </summary>
    Public Sub showAllHistoryFiltered(ByVal grdHistory As System.Windows.Forms.DataGridView, mvHistory As priceHistory)
        Dim tmpDt As DataTable, dr As DataRow
        ' Clone copies only the schema, so the rows that pass the filter are imported one by one.
        tmpDt = ds.Tables(0).Clone
        If ds.Tables(0).Columns.Contains("Trader") Then
            For Each dr In ds.Tables(0).Select("Trader <> 'Market'")
                tmpDt.ImportRow(dr)
            Next
        End If
        If tmpDt Is Nothing OrElse tmpDt.Rows.Count = 0 Then
            tmpDt = ds.Tables(0).Copy
        End If
        grdHistory.DataSource = tmpDt
    End Sub

End Class
