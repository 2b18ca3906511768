Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' The client's TCP connection to the trading server. Every message on the wire, in both
''' directions, is framed as messageStart + text + messageEnd (garreriaCommon): the client first
''' sends the login string, then header + messageDelimiter + body for each request. A reader thread
''' strips the framing and queues each server message in arrival order; processQueue drains the
''' queue through msgCount and getMessage on Timer1. The queue stays closed from connectToServer
''' until initializeMessagequeue, so the messages that arrive meanwhile wait in it, in order, until
''' the client has reset its state for the new login.
''' </summary>
Public Class clsClientSocket
    Private myClient As TcpClient
    Private myQueue As New Queue(Of String)
    Private boolQueueOpen As Boolean = False
    Private boolConnected As Boolean = False
    Private myWriteLock As New Object

    ''' <summary>
    ''' Drops any earlier connection, connects to strIPAddress:iPort and starts the reader thread.
    ''' With boolSendLogin the login string goes out as the first message; the server answers it
    ''' with cultureinfo or a refusal. Returns "" on success, otherwise the error text.
    ''' </summary>
    Public Function connectToServer(ByVal strIPAddress As String, ByVal iPort As Integer, ByVal strLogin As String, ByVal boolSendLogin As Boolean) As String
        disConnectFromServer()
        SyncLock myQueue
            myQueue.Clear()
            boolQueueOpen = False
        End SyncLock
        Try
            myClient = New TcpClient
            myClient.Connect(strIPAddress, iPort)
            boolConnected = True
            Dim t As New Thread(AddressOf readMessages)
            t.IsBackground = True
            t.Start(myClient)
            If boolSendLogin Then writeFrame(strLogin)
        Catch ex As Exception
            disConnectFromServer()
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Closes the connection. Calling it again, or without a connection, does nothing.
    ''' </summary>
    Public Sub disConnectFromServer()
        boolConnected = False
        If myClient IsNot Nothing Then
            Try
                myClient.Close()
            Catch ex As Exception
            End Try
            myClient = Nothing
        End If
    End Sub

    ''' <summary>
    ''' True from a successful connectToServer until either side closes the connection.
    ''' </summary>
    Public Function getConnectedState() As Boolean
        Return boolConnected
    End Function

    ''' <summary>
    ''' The first IPv4 address of this machine, or the loopback address when none is found.
    ''' </summary>
    Public Function getLocalIPAddress() As String
        Try
            For Each ip As IPAddress In Dns.GetHostEntry(Dns.GetHostName()).AddressList
                If ip.AddressFamily = AddressFamily.InterNetwork Then Return ip.ToString
            Next
        Catch ex As Exception
        End Try
        Return IPAddress.Loopback.ToString
    End Function

    ''' <summary>
    ''' Opens the queue to msgCount and getMessage. Messages received since connectToServer are
    ''' kept and come out first.
    ''' </summary>
    Public Sub initializeMessagequeue()
        SyncLock myQueue
            boolQueueOpen = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Messages waiting in the queue; 0 while the queue is closed.
    ''' </summary>
    Public Function msgCount() As Integer
        SyncLock myQueue
            If Not boolQueueOpen Then Return 0
            Return myQueue.Count
        End SyncLock
    End Function

    ''' <summary>
    ''' The oldest queued message without its framing, or Nothing when there is none.
    ''' </summary>
    Public Function getMessage() As String
        SyncLock myQueue
            If Not boolQueueOpen OrElse myQueue.Count = 0 Then Return Nothing
            Return myQueue.Dequeue()
        End SyncLock
    End Function

    ''' <summary>
    ''' Sends header + messageDelimiter + message as one framed message. With boolVerbose a send
    ''' that cannot be made is reported on the status line.
    ''' </summary>
    Public Sub SendMessage(ByVal strHeader As String, ByVal strMessage As String, ByVal boolVerbose As Boolean)
        Try
            If Not boolConnected Then Throw New InvalidOperationException("not connected")
            writeFrame(strHeader & messageDelimiter & strMessage)
        Catch ex As Exception
            If boolVerbose Then traderMsgBox("Could not send " & strHeader & " to the server (" & ex.Message & "); please login again", Color.Red)
        End Try
    End Sub

    Private Sub writeFrame(ByVal strText As String)
        Dim b() As Byte = Encoding.UTF8.GetBytes(messageStart & strText & messageEnd)
        SyncLock myWriteLock
            myClient.GetStream().Write(b, 0, b.Length)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs on its own thread for one connection: decodes the UTF-8 stream, cuts it at each
    ''' messageEnd and queues the text after the last messageStart before it. Text outside a frame
    ''' is dropped. Once a newer connection has replaced this one, nothing more is queued and the
    ''' end of the stream no longer counts as a lost connection.
    ''' </summary>
    Private Sub readMessages(ByVal objClient As Object)
        Dim tcp As TcpClient = CType(objClient, TcpClient)
        Dim dec As Decoder = Encoding.UTF8.GetDecoder()
        Dim b(8191) As Byte
        Dim c(Encoding.UTF8.GetMaxCharCount(b.Length)) As Char
        Dim strPending As String = ""
        Dim n, iEnd, iStart As Integer
        Try
            Do
                n = tcp.GetStream().Read(b, 0, b.Length)
                If n <= 0 Then Exit Do
                strPending &= New String(c, 0, dec.GetChars(b, 0, n, c, 0))
                iEnd = strPending.IndexOf(messageEnd, StringComparison.Ordinal)
                Do While iEnd >= 0
                    iStart = strPending.LastIndexOf(messageStart, iEnd, StringComparison.Ordinal)
                    If iStart >= 0 Then
                        SyncLock myQueue
                            If tcp Is myClient Then myQueue.Enqueue(strPending.Substring(iStart + 1, iEnd - iStart - 1))
                        End SyncLock
                    End If
                    strPending = strPending.Substring(iEnd + 1)
                    iEnd = strPending.IndexOf(messageEnd, StringComparison.Ordinal)
                Loop
            Loop
        Catch ex As Exception
        End Try
        If tcp Is myClient Then boolConnected = False
    End Sub
End Class
