' Stands in for an application module (a tutor such as Valuation Tutor) that runApplicationWebClient
' downloads from the web host and starts; the start script serves this program under the module names.

Module ModuleApp
    ''' <summary>
    ''' Writes the arguments it was started with to a log beside the program (its name with .log),
    ''' then waits up to a minute for the text btnVTConnect puts on the clipboard ("rtvtdata", FS,
    ''' "tickerlist", FS, then ticker=price=qty items each ended by US) and logs its ticker items.
    ''' </summary>
    <STAThread>
    Sub Main(ByVal args As String())
        Dim logFile As String = IO.Path.ChangeExtension(Reflection.Assembly.GetEntryAssembly().Location, ".log")
        IO.File.AppendAllText(logFile, "started: " & String.Join(" ", args) & Environment.NewLine)
        For i As Integer = 1 To 120
            Try
                Dim s() As String = Split(Clipboard.GetText(), Chr(28))
                If s(0) = "rtvtdata" And UBound(s) >= 2 Then
                    IO.File.AppendAllText(logFile, s(1) & ": " & Replace(s(2), Chr(31), " ") & Environment.NewLine)
                    Exit For
                End If
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(500)
        Next
    End Sub
End Module
