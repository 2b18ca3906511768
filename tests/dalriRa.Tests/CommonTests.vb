''' <summary>
''' The shared types of modRTCommon and the keyed list, through the history code that rests on
''' them: price history rows kept for known securities, in numeric record-number order.
''' </summary>
Public Class CommonTests
    <Fact>
    Public Sub PriceHistoryKeepsKnownSecuritiesInRecordNumberOrder()
        Dim oldSecurities = securities, oldTicks = tickData
        securities = New clsGARRERIAHashList
        securities.add("IBM", Nothing)
        tickData = New clsGARRERIAHashList
        Dim row As Func(Of String, String, String, String) = Function(sec, price, rec) "<Table><Date>1/2/2026</Date><Security>" & sec &
            "</Security><Action>Last</Action><Price>" & price & "</Price><RecordNumber>" & rec & "</RecordNumber></Table>"
        Try
            Dim h As New clsBaseHistory
            h.setHistory("<NewDataSet>" & row("IBM", "12", "10") & row("IBM", "11", "9") & row("XYZ", "5", "8") & row("IBM", "1", "x") & "</NewDataSet>")
            Dim pHistory As clsGARRERIAHashList = Nothing, dates As ArrayList = Nothing, names As ArrayList = Nothing
            h.getPriceHistory(pHistory, dates, names)
            Assert.Equal({"IBM"}, names.Cast(Of String))
            Dim ibm As priceHistory = pHistory.item("IBM")
            Assert.Equal(2, ibm.count())
            Assert.Equal({11.0F, 12.0F}, {ibm.getValue(0), ibm.getValue(1)})
        Finally
            securities = oldSecurities : tickData = oldTicks
        End Try
    End Sub
End Class
