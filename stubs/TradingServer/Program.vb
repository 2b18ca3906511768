' Stand-in for the game's trading server that the client logs in to: a console program serving
' one trading case from plain data files to clients on 127.0.0.1.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' TradingServer.exe [port] [data folder]. Port 23566 and the data folder next to the program by
''' default; port 0 takes a free port. The first line written is "listening on 127.0.0.1:port".
''' Every tickseconds the quotes move and each initialized client gets time and marketdata.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 23566)
        loadCase(If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("listening on {0}", listener.LocalEndpoint)
        Console.WriteLine("case {0}, accounts: {1}", settings("schoolname"), String.Join(", ", traders.Keys))
        Dim market As New Thread(AddressOf runMarket)
        market.IsBackground = True
        market.Start()
        Do
            Dim t As New Thread(AddressOf New ClientSession(listener.AcceptTcpClient()).run)
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    Private Sub runMarket()
        Do
            Thread.Sleep(CInt(num(settings("tickseconds")) * 1000))
            SyncLock gate
                moveMarket()
                For Each t As Trader In traders.Values
                    t.recordValues()
                Next
                For Each s As ClientSession In ClientSession.sessions.ToArray
                    If s.boolLive Then
                        s.send("time", serverTime())
                        s.sendMatrix("marketdata", mtrxMktData)
                    End If
                Next
                Trader.fillCrossedOrders()
            End SyncLock
        Loop
    End Sub
End Module
