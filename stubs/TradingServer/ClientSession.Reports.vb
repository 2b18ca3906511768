' Stand-in for the trading server: the requests of trading history, performance, price history and parameters.
Imports System.IO
Imports System.IO.Compression

Partial Public Class ClientSession
    ''' <summary>
    ''' Handles the request if it is one of these; False leaves it to the others. Histories go back
    ''' under the request's header, compressed when it starts with compressed_. Parameter changes
    ''' are not answered: the client asks for sndpar after each.
    ''' </summary>
    Private Function handleReports(ByVal p() As String) As Boolean
        Select Case p(0)
            Case "tradehistory", "compressed_tradehistory"
                reply(p(0), trader.historyXml())
            Case "pricehistory", "compressed_pricehistory"
                reply(p(0), Trader.priceHistoryXml())
            Case "mktvalues", "mktvaluesNoMod"
                ' name US value US … for everyone, or for the plain traders only.
                send(p(0), String.Concat(traders.Values.Where(Function(t) p(0) = "mktvalues" OrElse t.isTrader).Select(Function(t) t.name & US & fmt(Math.Round(t.globalValue, 2)) & US)))
            Case "sndpar"
                send(p(0), Trader.paramXml(trader.params, False))
            Case "sndmodpar", "sndsectpar"
                ' The moderators' parameters, or those of the traders of the section.
                send(p(0), Trader.paramXml(traders.Values.Where(Function(t) If(p(0) = "sndmodpar", t.isModerator, t.isTrader)).SelectMany(Function(t) t.params), True))
            Case "newpar"
                ' security, field, value, …
                trader.setParam(p(1), p(2), num(p(3)))
            Case "modpar"
                ' record number, value, …
                For Each x As ParamRecord In trader.params.Where(Function(q) q.RecordNumber.ToString = p(1).Trim)
                    x.Value = num(p(2))
                Next
            Case "delpar"
                trader.params.RemoveAll(Function(q) q.RecordNumber.ToString = p(1).Trim)
            Case "clrpar"
                trader.params.Clear()
            Case "delsecparam"
                If Not trader.isModerator Then
                    send("msgbox", "Only a moderator can delete the parameters of the section")
                    Return True
                End If
                For Each t As Trader In traders.Values
                    t.params.Clear()
                    If t.session IsNot Nothing Then t.session.send("delTparm")
                Next
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Sends the XML, for a compressed_ header as base64 of its gzip as the client's Decompress
    ''' reads it.
    ''' </summary>
    Private Sub reply(ByVal strHeader As String, ByVal strXml As String)
        If strHeader.StartsWith("compressed_") Then strXml = compress(strXml)
        send(strHeader, strXml)
    End Sub

    ''' <summary>
    ''' Base64 of the gzip of the text, as the client's Decompress reads a compressed_ payload.
    ''' </summary>
    Private Shared Function compress(ByVal s As String) As String
        Dim ms As New MemoryStream
        Using z As New GZipStream(ms, CompressionMode.Compress)
            Dim b() As Byte = Text.Encoding.UTF8.GetBytes(s)
            z.Write(b, 0, b.Length)
        End Using
        Return Convert.ToBase64String(ms.ToArray)
    End Function
End Class
