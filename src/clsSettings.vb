Imports System.IO

''' <summary>
''' The user's own settings of this program, kept as key=value lines in settings.txt under the
''' user's application-data folder (~/.config/dalriRa on Linux). read loads whatever the file
''' holds and leaves the defaults for keys it lacks; save writes the current values back together
''' with any other keys read from the file. A new setting takes one line in read and one in save.
''' </summary>
Public Class clsSettings
    Public loginID As String = ""
    ''' <summary>
    ''' Index in the server/trading-case list; -1 until one has been saved.
    ''' </summary>
    Public serverIndex As Integer = -1
    ''' <summary>
    ''' Index in the language list; -1 until one has been saved.
    ''' </summary>
    Public language As Integer = -1
    Public IEProxy As Boolean = False
    ''' <summary>
    ''' Nothing until a font has been chosen.
    ''' </summary>
    Public defFont As Font = Nothing
    ''' <summary>
    ''' The configuration web host that frmClient_Load reads the cases from, ending with "/".
    ''' </summary>
    Public webHost As String = "http://www.tradermodules.example/"
    ''' <summary>
    ''' The mail server of the support requests.
    ''' </summary>
    Public smtpHost As String = "smtp.gmail.com"
    ''' <summary>
    ''' The passwords of the mail accounts that send the server-problem text, the support requests
    ''' and the alerts. They are kept here, not in the program, and are "" until set.
    ''' </summary>
    Public helpdeskMailPassword As String = ""
    Public supportMailPassword As String = ""
    Public alertsMailPassword As String = ""

    Private values As New Dictionary(Of String, String)

    Private Function fileName() As String
        Return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "dalriRa"), "settings.txt")
    End Function

    Public Sub read()
        values.Clear()
        If File.Exists(fileName()) Then
            For Each strLine As String In File.ReadAllLines(fileName())
                Dim i As Integer = strLine.IndexOf("=")
                If i > 0 Then values(strLine.Substring(0, i)) = strLine.Substring(i + 1)
            Next
        End If
        loginID = getValue("loginID", loginID)
        serverIndex = CInt(getValue("serverIndex", serverIndex))
        language = CInt(getValue("language", language))
        IEProxy = CBool(getValue("IEProxy", IEProxy))
        defFont = stringToFont(getValue("defFont", fontToString(defFont)))
        webHost = getValue("webHost", webHost)
        smtpHost = getValue("smtpHost", smtpHost)
        helpdeskMailPassword = getValue("helpdeskMailPassword", helpdeskMailPassword)
        supportMailPassword = getValue("supportMailPassword", supportMailPassword)
        alertsMailPassword = getValue("alertsMailPassword", alertsMailPassword)
    End Sub

    Public Sub save()
        values("loginID") = loginID
        values("serverIndex") = CStr(serverIndex)
        values("language") = CStr(language)
        values("IEProxy") = CStr(IEProxy)
        values("defFont") = fontToString(defFont)
        values("webHost") = webHost
        values("smtpHost") = smtpHost
        values("helpdeskMailPassword") = helpdeskMailPassword
        values("supportMailPassword") = supportMailPassword
        values("alertsMailPassword") = alertsMailPassword

        Directory.CreateDirectory(Path.GetDirectoryName(fileName()))
        File.WriteAllLines(fileName(), values.Select(Function(kv) kv.Key & "=" & kv.Value).ToArray())
    End Sub

    ''' <summary>
    ''' The value read for key, or defValue when the file had none.
    ''' </summary>
    Private Function getValue(ByVal key As String, ByVal defValue As String) As String
        If values.ContainsKey(key) Then Return values(key)
        Return defValue
    End Function

    ' A font is kept as the converter's invariant text, e.g. "Arial, 9pt, style=Bold"; "" is no font.
    Private Function fontToString(ByVal fnt As Font) As String
        If fnt Is Nothing Then Return ""
        Return New FontConverter().ConvertToInvariantString(fnt)
    End Function

    Private Function stringToFont(ByVal strFont As String) As Font
        If strFont = "" Then Return Nothing
        Return CType(New FontConverter().ConvertFromInvariantString(strFont), Font)
    End Function
End Class
