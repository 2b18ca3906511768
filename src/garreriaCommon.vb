' Shared helpers for a WinForms program: culture-aware number parsing that falls back to zero, a
' palette of chart colours that grows on demand, web helpers that fetch pages or text and choose
' which of two hosts becomes the global base path, SMTP mail and text alerts, GZip-plus-Base64
' string compression, gradient painting and grid setup. State shared between calls lives in module
' fields. serverCultureInfo drives all four myTo* parsers, strGARRERIAPath is written by the path
' routines, and pieColors is built lazily by getPieColor, which only appends to it. Many helpers
' swallow exceptions and return an empty string, zero or False instead of throwing.
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Net.Mail
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO.Compression
Imports System.Security.Cryptography

Module garreriaCommon

    ''' <summary>
    ''' Custom numeric format with group separators, at least one integer digit and exactly four
    ''' decimals, so 1234.5 formats as 1,234.5000 under an invariant culture.
    ''' </summary>
    Public Const strFourDecimal As String = "###,###,###,##0.0000"
    Public Const strTwoDecimal As String = "###,###,###,##0.00"
    Public Const strZeroDecimal As String = "###,###,###,##0"


    ''' <summary>
    ''' The four delimiters are the ASCII control characters FS, GS, RS and US, which cannot collide
    ''' with typed text; createMatrix splits on Chr(31), the same character as quoteDelimiter.
    ''' </summary>
    Public Const messageDelimiter As String = Chr(28)
    Public Const messageStart As String = Chr(29)
    Public Const messageEnd As String = Chr(30)
    Public Const quoteDelimiter As String = Chr(31)
    Public Const fontDelimiter As String = "|"

    Public serverCultureName As String
    ''' <summary>
    ''' Format provider passed to every myTo* parser; while it is Nothing, TryParse falls back to
    ''' the current thread culture.
    ''' </summary>
    Public serverCultureInfo As System.Globalization.CultureInfo
    ''' <summary>
    ''' Base address of the chosen host, assigned by getGARRERIAPath and both setGARRERIAPath
    ''' overloads.
    ''' </summary>
    Public strGARRERIAPath As String

    Public Const boolRespectCulture As Boolean = True

    ''' <summary>
    ''' Lazily filled by setPieColors and extended by getPieColor; entries are only appended there,
    ''' so a given index keeps the same colour once assigned.
    ''' </summary>
    Private pieColors As ArrayList

    ''' <summary>
    ''' Builds 26 named colours and then appends the complement of each, giving 52 entries where
    ''' entry k + 26 is the RGB inverse of entry k. Calling it again discards any colours
    ''' getPieColor has added since.
    ''' </summary>
    Public Sub setPieColors()

        pieColors = New ArrayList

        pieColors.Add(Color.BlueViolet)
        pieColors.Add(Color.LawnGreen)
        pieColors.Add(Color.LightBlue)
        pieColors.Add(Color.Yellow)
        pieColors.Add(Color.DeepPink)
        pieColors.Add(Color.Cyan)
        pieColors.Add(Color.MediumOrchid)
        pieColors.Add(Color.MediumSlateBlue)
        pieColors.Add(Color.Gold)
        pieColors.Add(Color.Crimson)
        pieColors.Add(Color.Coral)
        pieColors.Add(Color.SeaGreen)
        pieColors.Add(Color.IndianRed)
        pieColors.Add(Color.Olive)
        pieColors.Add(Color.Magenta)
        pieColors.Add(Color.Orange)
        pieColors.Add(Color.Teal)
        pieColors.Add(Color.MediumSeaGreen)
        pieColors.Add(Color.Tomato)
        pieColors.Add(Color.RoyalBlue)
        pieColors.Add(Color.OrangeRed)
        pieColors.Add(Color.Sienna)
        pieColors.Add(Color.Yellow)
        pieColors.Add(Color.MediumVioletRed)
        pieColors.Add(Color.LightSeaGreen)
        pieColors.Add(Color.Salmon)
        
        ' Complements are collected in a separate list first because adding to pieColors while
        ' enumerating it would throw.
        Dim bAlt As New ArrayList
        Dim b As Color

        For Each b In pieColors
            bAlt.Add(getComplementaryColor(b))
        Next b

        For Each b In bAlt
            pieColors.Add(b)
        Next b

        bAlt = Nothing

    End Sub

    ''' <summary>
    ''' Returns a stable colour for a series index, growing the palette as needed. The first 52
    ''' indices come from setPieColors. Beyond that, unused KnownColor values are appended, and
    ''' after those an RGB grid with a step of 5 per channel. iColor must be non-negative, because
    ''' Item is called on it directly.
    ''' </summary>
    Public Function getPieColor(ByVal iColor As Integer) As Color

        If pieColors Is Nothing Then setPieColors()

        If iColor > pieColors.Count - 1 Then
            ' Only KnownColor values not already present are added, so duplicates with the base
            ' palette are skipped while indices stay contiguous.
            For Each kc As KnownColor In [Enum].GetValues(GetType(KnownColor))
                Dim nextColor As Color = Color.FromKnownColor(kc)
                If Not pieColors.Contains(nextColor) Then
                    pieColors.Add(nextColor)
                End If
                If pieColors.Count - 1 >= iColor Then Exit For
            Next kc
        End If

        Dim b As Integer
        Dim c As Integer
        Dim bColor As Color

        If iColor > pieColors.Count - 1 Then
            ' Each channel takes the 52 values 0, 5, …, 255, with full alpha, and only colours not
            ' yet present are added.
            For a As Integer = 0 To 255 Step 5
                For b = 0 To 255 Step 5
                    For c = 0 To 255 Step 5
                        bColor = Color.FromArgb(255, a, b, c)
                        If pieColors.Contains(bColor) = False Then
                            pieColors.Add(bColor)
                            If pieColors.Count - 1 >= iColor Then Exit For
                        End If
                    Next c
                Next b
            Next a
        End If

        Return pieColors.Item(iColor)

    End Function

    ''' <summary>
    ''' Compares only the calendar date, so two values on the same day at different times are equal.
    ''' </summary>
    Public Function datesEqual(ByVal d1 As Date, ByVal d2 As Date) As Boolean
        If d1.Year = d2.Year And d1.Month = d2.Month And d1.Day = d2.Day Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function myToString(ByVal xData As Object) As String

        If IsNothing(xData) Then
            Return ""
        Else
            Return xData.ToString
        End If

    End Function

    ''' <summary>
    ''' Compares year, then month, then day, ignoring time. Equal calendar days pass every test and
    ''' fall out of the function, which then returns the Boolean default False.
    ''' </summary>
    Public Function firstDateBigger(ByVal d1 As Date, ByVal d2 As Date) As Boolean
        If d1.Year > d2.Year Then Return True
        If d1.Year < d2.Year Then Return False
        If d1.Month > d2.Month Then Return True
        If d1.Month < d2.Month Then Return False
        If d1.Day > d2.Day Then Return True
        If d1.Day < d2.Day Then Return False
    End Function

    ''' <summary>
    ''' Strips any directory and extension, then does a case-insensitive substring match against
    ''' every running process name. Passing C:\bin\calc.exe therefore also matches a process named
    ''' calculator.
    ''' </summary>
    Public Function isRunning1(ByVal strProcessName As String) As Boolean

        Dim myProcesses() As System.Diagnostics.Process
        myProcesses = System.Diagnostics.Process.GetProcesses()
        strProcessName = IO.Path.GetFileName(strProcessName)
        strProcessName = IO.Path.GetFileNameWithoutExtension(strProcessName)
        Dim myProcess As System.Diagnostics.Process
        For Each myProcess In myProcesses
            If myProcess.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                Return True
            End If
        Next myProcess
        Return False

    End Function

    ''' <summary>
    ''' Fills a 1-based n by m array row by row from a Chr(31)-separated string. Field 0 is skipped,
    ''' so the data must begin with a separator. For example, n = 2 and m = 2 over "␟a␟b␟c␟d" give
    ''' (1,1)=a, (1,2)=b, (2,1)=c and (2,2)=d. mtrx must already be dimensioned to at least (n, m).
    ''' </summary>
    Public Sub createMatrix(ByVal mtrx As String(,), ByVal n As Integer, ByVal m As Integer, ByVal strExcelData As String)

        Dim xstr As String = strExcelData
        Dim Strings() As String = xstr.Split(Chr(31))
        ' Pads a short split result up to index n*m, so missing trailing cells become Nothing
        ' instead of raising an index error.
        If UBound(Strings) < n * m Then
            ReDim Preserve Strings(n * m)
        End If
        Dim a As Integer, b As Integer, k As Integer
        k = 1
        For a = 1 To n
            For b = 1 To m
                mtrx(a, b) = Strings(k)
                k = k + 1
            Next b
        Next a
    End Sub

    ''' <summary>
    ''' Sets strGARRERIAPath to defPath before any check, then fetches defPath &amp; defFileName and
    ''' reports whether the page contains defContent. GetPage returns an empty string on failure, so
    ''' an unreachable host yields False. With no network, the function falls through to the Boolean
    ''' default False, but the path is still set.
    ''' </summary>
    Public Function getGARRERIAPath(ByVal defPath As String, ByVal defFileName As String, ByVal defContent As String) As Boolean
        strGARRERIAPath = defPath
        If My.Computer.Network.IsAvailable Then
            Try
                Dim page As String = GetPage(defPath & defFileName)
                If page.Contains(defContent) Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Modal OK-only box on a green label; the form is shown centred and topmost.
    ''' </summary>
    Public Sub myMsgBoxNew(ByVal strText As String, ByVal strTitle As String)

        Dim myForm As New frmMsgBoxNew
        With myForm
            .Text = strTitle
            .Label1.Text = strText
            .btnYes.Visible = False
            .btnNo.Visible = False
            .btnOK.Visible = True
            .mResult = 0
            .Label1.BackColor = Color.LightGreen
            .Label1.ForeColor = Color.Black
            .TopMost = True
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Modal box whose colours and buttons follow the style, returning the form's mResult. Critical
    ''' gives red with yellow text, YesNo gives black with yellow text and Yes/No buttons, and other
    ''' styles keep the green OK layout. Select Case tests the whole value, so a combined style such
    ''' as YesNo Or Critical matches no case and shows the plain OK box.
    ''' </summary>
    Public Function myMsgBoxNew(ByVal strText As String, ByVal m As MsgBoxStyle, ByVal strTitle As String) As MsgBoxResult
        Dim myForm As New frmMsgBoxNew
        Dim t As MsgBoxResult

        With myForm
            .Text = strTitle
            .Label1.Text = strText
            .btnYes.Visible = False
            .btnNo.Visible = False
            .btnOK.Visible = True
            .Label1.BackColor = Color.LightGreen
            .Label1.ForeColor = Color.Black
            .mResult = 0
        End With

        Select Case m
            Case MsgBoxStyle.Critical
                With myForm
                    .Label1.BackColor = Color.Red
                    .Label1.ForeColor = Color.Yellow
                End With
            Case MsgBoxStyle.Information
                With myForm
                End With
            Case MsgBoxStyle.YesNo
                With myForm
                    .Label1.BackColor = Color.Black
                    .Label1.ForeColor = Color.Yellow
                    .btnOK.Visible = False
                    .btnYes.Visible = True
                    .btnNo.Visible = True
                End With
        End Select

        myForm.TopMost = True
        myForm.StartPosition = FormStartPosition.CenterScreen
        myForm.ShowDialog()
        t = myForm.mResult

        myForm = Nothing
        Return t

    End Function

    ''' <summary>
    ''' With the network up, tries the primary host and then the backup host, keeping the first that
    ''' returns non-empty content, and falls back to the primary address if both fail. The label is
    ''' refreshed before each blocking download so the user sees which host is being tried. With no
    ''' network, strGARRERIAPath is left unchanged.
    ''' </summary>
    Public Sub setGARRERIAPath(ByVal frmMsg As frmMessage)

        If My.Computer.Network.IsAvailable Then
            frmMsg.Show()
            Try
                frmMsg.Label1.Text = "Connecting to primary-host.example ..."
                frmMsg.Label1.Refresh()
                If downloadTextFile("http://www.primary-host.example") <> "" Then
                    strGARRERIAPath = "http://www.primary-host.example/"
                    frmMsg.Hide()
                    Exit Sub
                End If
            Catch ex As System.Exception
            End Try

            Try
                frmMsg.Label1.Text = "Unable to connect to primary-host.example, connecting to backup-host.example ..."
                frmMsg.Label1.Refresh()
                If downloadTextFile("http://www.backup-host.example") <> "" Then
                    strGARRERIAPath = "http://www.backup-host.example/"
                    frmMsg.Hide()
                    Exit Sub
                End If
            Catch ex As Exception
            End Try

            frmMsg.Hide()
            strGARRERIAPath = "http://www.primary-host.example/"
        End If

    End Sub

    ''' <summary>
    ''' Silent variant that sets the primary address first and switches to the backup only when a
    ''' ping times out after 1000 ms or throws. With no network, the primary address is kept.
    ''' </summary>
    Public Sub setGARRERIAPath()

        strGARRERIAPath = "http://www.primary-host.example/"
        If My.Computer.Network.IsAvailable Then
            Try
                If My.Computer.Network.Ping("www.primary-host.example", 1000) = False Then
                    strGARRERIAPath = "http://www.backup-host.example/"
                    Exit Sub
                End If

            Catch ex As Exception
                strGARRERIAPath = "http://www.backup-host.example/"
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Proxy precedence is the explicit WebProxy, then the IWebProxy, and otherwise a new
    ''' address-less WebProxy that sends the logged-on user's default credentials. Any failure, from
    ''' a bad URL to a network or HTTP error, is swallowed and gives an empty string.
    ''' </summary>
    Public Function GetPage(ByVal pageUrl As String, Optional ByVal myProxy As WebProxy = Nothing, Optional ByVal myWebProxy As IWebProxy = Nothing) As String

        Dim result As String = ""
        Try

            Dim FWR1 As HttpWebRequest = CType(WebRequest.Create(pageUrl), HttpWebRequest)
            If Not (myProxy Is Nothing) Then
                FWR1.Proxy = myProxy
            ElseIf Not (myWebProxy Is Nothing) Then
                FWR1.Proxy = myWebProxy
            Else
                myProxy = New WebProxy
                myProxy.UseDefaultCredentials = True
                FWR1.Proxy = myProxy
            End If
            Dim hwrp As HttpWebResponse = CType(FWR1.GetResponse(), HttpWebResponse)
            Using reader As New StreamReader(hwrp.GetResponseStream())
                result = reader.ReadToEnd()
            End Using
        Catch ex As Exception
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Singleline lets the dot span newlines, and the greedy inner group runs to the last closing
    ''' body tag. For "&lt;html&gt;&lt;body a=1&gt;x&lt;/body&gt;&lt;/html&gt;" the result is "x".
    ''' When no body element matches, the page comes back unchanged.
    ''' </summary>
    Public Function ExtractBody(ByVal page As String) As String
        Return Regex.Replace(page, ".*<body[^>]*>(.*)</body>.*", "$1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    End Function

    ''' <summary>
    ''' Uses the same proxy precedence as GetPage and always decodes the bytes as UTF-8, whatever
    ''' charset the server declares. Every failure returns an empty string, and setGARRERIAPath
    ''' relies on that as its "not reachable" signal.
    ''' </summary>
    Public Function downloadTextFile(ByVal strAddress As String, Optional ByVal myProxy As WebProxy = Nothing, Optional ByVal myWebProxy As IWebProxy = Nothing) As String

        Dim myWebClient As New System.Net.WebClient
        Try
            If Not (myProxy Is Nothing) Then
                myWebClient.Proxy = myProxy
            ElseIf Not (myWebProxy Is Nothing) Then
                myWebClient.Proxy = myWebProxy
            Else
                myProxy = New WebProxy
                myProxy.UseDefaultCredentials = True
                myWebClient.Proxy = myProxy
            End If
            Dim s As String
            s = System.Text.Encoding.UTF8.GetString(myWebClient.DownloadData(strAddress))
            myWebClient.Dispose()
            Return s
        Catch ex As Exception
            Return ""
        Finally
            myWebClient.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Tries three parses in order: serverCultureInfo, then the invariant culture, then VB
    ''' IsNumeric/CDbl. Nothing or unparsable text gives 0. NumberStyles.Any accepts grouping,
    ''' currency and exponent forms. For example, "1.234,5" parses to 1234.5 under a German server
    ''' culture, while "1,234.5" fails there and succeeds on the invariant pass.
    ''' </summary>
    Public Function myToDouble(ByVal xData As Object) As Double
        Dim myStyles As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Any

        If IsNothing(xData) Then
            Return 0
        End If

        Dim calcVal As Double = 0
        Dim parsed As Boolean = Double.TryParse(CStr(xData), myStyles, serverCultureInfo, calcVal)
        If parsed Then
            Return calcVal
        Else
            'Try using the invariant culture
            parsed = Double.TryParse(CStr(xData), myStyles, System.Globalization.CultureInfo.InvariantCulture, calcVal)
            If parsed Then
                Return calcVal
            Else
                If IsNumeric(xData) Then
                    Return CDbl(xData)
                Else
                    Return 0

                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Single parse with serverCultureInfo and no invariant fallback; unparsable or out-of-range
    ''' text gives 0. A decimal point is accepted only with zero fraction digits, so "12.0" gives 12
    ''' and "12.5" gives 0.
    ''' </summary>
    Public Function myToLong(ByVal xData As Object) As Long
        Dim myStyles As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Any

        If IsNothing(xData) Then
            Return 0
        End If

        Dim calcVal As Long = 0
        Dim parsed As Boolean = Long.TryParse(CStr(xData), myStyles, serverCultureInfo, calcVal)
        If parsed Then
            Return calcVal
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Parses as Double with serverCultureInfo and narrows the result to Single on return; failure
    ''' gives 0.
    ''' </summary>
    Public Function myToSingle(ByVal xData As Object) As Single
        Dim myStyles As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Any

        If IsNothing(xData) Then
            Return 0
        End If

        Dim calcVal As Double = 0
        Dim parsed As Boolean = Double.TryParse(CStr(xData), myStyles, serverCultureInfo, calcVal)
        If parsed Then
            Return calcVal
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same rules as myToLong but limited to the Integer range; overflowing text gives 0.
    ''' </summary>
    Public Function myToInteger(ByVal xData As Object) As Integer
        Dim myStyles As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Any

        If IsNothing(xData) Then
            Return 0
        End If

        Dim calcVal As Integer = 0
        Dim parsed As Boolean = Integer.TryParse(CStr(xData), myStyles, serverCultureInfo, calcVal)
        If parsed Then
            Return calcVal
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Each character is 65 plus floor(26 × r), with r in [0, 1), so only the uppercase letters A
    ''' to Z appear. A size of 0 or less gives an empty string.
    ''' </summary>
    Public Function RandomString(ByVal size As Integer) As String
        Dim builder As New System.Text.StringBuilder()
        Dim ch As Char
        Dim i As Integer
        Dim r As New Random
        For i = 0 To size - 1
            ch = Convert.ToChar(Convert.ToInt32(Math.Floor(26 * r.NextDouble() + 65)))
            builder.Append(ch)
        Next

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Counts overlapping matches by sliding a window of Len(Chars) over every start position, so
    ''' nOccur("aaa", "aa") is 2. StrComp mode 0 compares binary, which is case-sensitive, and mode
    ''' 1 compares text. An empty source exits early and returns 0.
    ''' </summary>
    Public Function nOccur(ByVal OrigString As String, _
   ByVal Chars As String, Optional ByVal CaseSensitive As Boolean = False) As Integer

        Dim n As Integer, i As Integer, m As Integer, j As Integer, _
        ByteComp As Byte, sCurrent As String
        Select Case OrigString
            Case ""
                Exit Function
            Case Else
                m = Len(OrigString)
        End Select
        j = Len(Chars)
        ' Last start position at which a full-length window still fits; when Chars is longer than
        ' the source, this is below 1 and the loop does not run.
        i = m - j + 1
        ByteComp = IIf(CaseSensitive = True, 0, 1)
        For i = 1 To i
            sCurrent = Mid(OrigString, i, j)
            If StrComp(sCurrent, Chars, ByteComp) = 0 Then
                n = n + 1
            End If
        Next
        nOccur = n

    End Function

    ''' <summary>
    ''' Only a case-insensitive "no" maps to "no"; any other value, Nothing included, yields "yes".
    ''' </summary>
    Public Function setNoYes(ByVal xData As Object) As String
        If myToString(xData).ToLower = "no" Then
            Return "no"
        Else
            Return "yes"
        End If
    End Function

    ''' <summary>
    ''' Same rule as setNoYes: only a case-insensitive "no" gives False.
    ''' </summary>
    Public Function setTrueFalse(ByVal xData As Object) As Boolean
        If myToString(xData).ToLower = "no" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the link time from a PE image. The DOS header stores the PE header offset at byte 60.
    ''' The timestamp sits 8 bytes past that offset, after the 4-byte signature and two 2-byte
    ''' fields. It counts seconds since 1970 UTC. Only the first 2048 bytes are read, so the header
    ''' must lie within them.
    ''' </summary>
    Public Function RetrieveLinkerTimestamp(ByVal filePath As String) As DateTime
        Dim c_PeHeaderOffset As Integer = 60
        Dim c_LinkerTimestampOffset As Integer = 8
        Dim b(2047) As Byte
        Dim s As Stream = Nothing

        Try
            s = New FileStream(filePath, FileMode.Open, FileAccess.Read)
            s.Read(b, 0, 2048)
        Finally
            If (s IsNot Nothing) Then
                s.Close()
            End If
        End Try

        Dim i As Integer = BitConverter.ToInt32(b, c_PeHeaderOffset)
        Dim secondsSince1970 As Integer = BitConverter.ToInt32(b, i + c_LinkerTimestampOffset)
        Dim dt As New DateTime(1970, 1, 1, 0, 0, 0)
        dt = dt.AddSeconds(secondsSince1970)
        ' Converts to local time by adding the whole-hour UTC offset for that date; any minutes in
        ' the offset are dropped.
        dt = dt.AddHours(TimeZone.CurrentTimeZone.GetUtcOffset(dt).Hours)

        Return dt
    End Function

    ''' <summary>
    ''' Configures a read-only, non-editable grid with centred, non-wrapping cells and columns and
    ''' rows sized to their displayed content.
    ''' </summary>
    Public Sub initializeDataGridView(ByVal DataGrid1 As DataGridView, ByVal boolRowHeaders As Boolean)

        With DataGrid1
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .ReadOnly = True
            .AllowUserToDeleteRows = False
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .BackgroundColor = Color.LightYellow
            .RowHeadersVisible = boolRowHeaders
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            .ScrollBars = ScrollBars.Both

            .RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
            ' Under Mono the resize throws while no row header is displayed (an empty or hidden
            ' grid); the width then stays as it was.
            Try
                .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders)
            Catch ex As ArgumentOutOfRangeException
            End Try

        End With

    End Sub

    ''' <summary>
    ''' Returns the text before the first zChr and, through ByRef, removes that text and the
    ''' delimiter from zTxt. For example, zTxt "ab,cd" with "," returns "ab" and leaves "cd". A
    ''' trailing delimiter leaves zTxt empty. With no delimiter, the whole text is returned and zTxt
    ''' is unchanged. A delimiter at position 1 returns an empty string and also leaves zTxt
    ''' unchanged.
    ''' </summary>
    Public Function StripToChar(ByRef zTxt As String, ByVal zChr As String) As String
        Dim zPos As Integer

        Dim zVar As Integer = Len(zChr)

        zPos = InStr(zTxt, zChr)

        Select Case zPos

            Case 0
                StripToChar = zTxt

            Case 1
                StripToChar = ""

            Case Else
                StripToChar = Left(zTxt, zPos - 1)

                If zPos + zVar - 1 >= Len(zTxt) Then
                    zTxt = ""
                Else
                    zTxt = Right(zTxt, Len(zTxt) - (zPos + zVar - 1))
                End If

        End Select
    End Function

    ''' <summary>
    ''' Parses with the given culture; on failure the function falls through and returns the Date
    ''' default, midnight on 1 January 0001.
    ''' </summary>
    Public Function myCDate(ByVal strDate As String, ByVal cInfo As System.Globalization.CultureInfo) As Date
        Try

            Dim dt As Date = Date.Parse(strDate, cInfo)
            Return dt
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the text parses as a date under cInfo with default styles.
    ''' </summary>
    Public Function myIsDate(ByVal strDate As String, ByVal cInfo As System.Globalization.CultureInfo) As Boolean

        Try
            Dim dt As Date
            If Date.TryParse(strDate, cInfo, Globalization.DateTimeStyles.None, dt) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub addDGColumnSimple(ByVal colName As String, ByVal dg As Windows.Forms.DataGridView)
        dg.Columns.Add(colName, colName)
    End Sub

    ''' <summary>
    ''' Returns an empty string for an accepted code and an error message otherwise. Only characters
    ''' 2 to 5 are read. They must be pairwise distinct, and each must appear in some codeSet entry,
    ''' whose index becomes a digit. Characters 2 and 3 form a month and characters 4 and 5 form a
    ''' year offset from 2000. The code passes until that month ends: for example, indices 1, 2, 3
    ''' and 0 give month 12 of 2030.
    ''' </summary>
    Public Function checkAuthenticationCode(ByVal strText As String) As String

        If strText.Length < 7 Then Return "Invalid authentication code; the code must have at least 7 characters"
        Dim a As Integer, b As Integer, c As Integer, d As Integer, e As Integer, f As Integer, g As Integer, h As Integer
        Dim codeSet(9) As String
        codeSet(0) = "hM2"
        codeSet(1) = "AqD"
        codeSet(2) = "bTN"
        codeSet(3) = "9rx"
        codeSet(4) = "a4Q"
        codeSet(5) = "wmy"
        codeSet(6) = "d6Z"
        codeSet(7) = "7pH"
        codeSet(8) = "gY8"
        codeSet(9) = "3cX"

        ' Rejects any repeated character among positions 2 to 5.
        For a = 2 To 5
            For h = 2 To 5
                If a <> h Then
                    If strText.Substring(a, 1) = strText.Substring(h, 1) Then Return "Invalid authentication code.  Please contact GARRERIA to obtain a valid code"
                End If
            Next h
        Next a

        b = -1 : c = -1 : d = -1 : e = -1
        ' A character found in several entries takes the highest matching index, because later
        ' matches overwrite earlier ones. An index left at -1 means the character is in no entry.
        For a = 0 To 9
            If codeSet(a).Contains(strText.Substring(2, 1)) Then
                b = a
            End If
            If codeSet(a).Contains(strText.Substring(3, 1)) Then
                c = a
            End If
            If codeSet(a).Contains(strText.Substring(4, 1)) Then
                d = a
            End If
            If codeSet(a).Contains(strText.Substring(5, 1)) Then
                e = a
            End If

        Next a

        If b < 0 Or c < 0 Then Return "Invalid authentication code.  Please contact GARRERIA to obtain a valid code"
        If d < 0 Or e < 0 Then Return "Invalid authentication code.  Please contact GARRERIA to obtain a valid code"

        f = b * 10 + c
        g = 2000 + d * 10 + e
        ' Rejects a year already past, or the current year with a month already past; the current
        ' month itself is still accepted.
        If g < Now.Year Then Return "Invalid authentication code.  Please contact GARRERIA to obtain a valid code"
        If g = Now.Year And f < Now.Month Then Return "Invalid authentication code.  Please contact GARRERIA to obtain a valid code"

        Return ""

    End Function

    ''' <summary>
    ''' Copies the current selection, header row included, to the clipboard.
    ''' </summary>
    Public Sub dataGridCtrlC(ByVal dg As DataGridView)

        dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.Clear()
        Clipboard.SetDataObject(dg.GetClipboardContent())

    End Sub

    ''' <summary>
    ''' Selects every cell before copying, so the grid's selection stays changed afterwards.
    ''' </summary>
    Public Sub dataGridCopyAll(ByVal dg As DataGridView)

        dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.Clear()
        dg.SelectAll()
        Clipboard.SetDataObject(dg.GetClipboardContent())

    End Sub

    ''' <summary>
    ''' Round trip is UTF-8 bytes, then GZip, then Base64 text; Decompress reverses each step.
    ''' strToCompress must not be Nothing, because its Length is read before the Try. Any failure
    ''' inside the Try leaves the empty-string result.
    ''' </summary>
    Public Function Compress(ByVal strToCompress As String) As String
        ' Compresses the string parameter passed to the function
        ' and returns the compressed string to the caller
        Compress = System.String.Empty

        ' Input string must not be empty
        If strToCompress.Length = 0 Then
            Return System.String.Empty
        End If

        Try
            'Take the sent string and stuff it in a byte array
            Dim byt1 As Byte() = System.Text.Encoding.UTF8.GetBytes(strToCompress)

            'Create a memory stream object for compression
            Dim stream As New System.IO.MemoryStream

            Dim gzStream As New System.IO.Compression.GZipStream(stream, IO.Compression.CompressionMode.Compress)

            'Take the memory stream object and send it to the GZip
            'stream object for compression
            gzStream.Write(byt1, 0, byt1.Length)
            ' The GZip stream must be closed before ToArray so its final block and trailer are
            ' flushed; without this the output is truncated and cannot be decompressed.
            ' MemoryStream.ToArray still works after the stream is closed.
            gzStream.Close()

            'Create a temp byte array of the memory stream and then
            'use that array as a source to create our compressed string
            Dim arrByte As Byte() = stream.ToArray
            Compress = System.Convert.ToBase64String(arrByte)
            stream.Close()
            gzStream.Dispose()
            stream.Dispose()

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Base64-decodes, gunzips and decodes the bytes as UTF-8. Invalid Base64 or non-GZip input is
    ''' swallowed, and since nothing is appended until decompression completes, such input returns
    ''' an empty string.
    ''' </summary>
    Public Function Decompress(ByVal strToDecompress As String) As String
        ' Decompresses the string value passed and returns the decompressed
        ' string to the caller
        Decompress = System.String.Empty
        Dim result As New StringBuilder()

        ' Input string must not be empty
        If strToDecompress.Length = 0 Then
            Return System.String.Empty
        End If

        Try

            Dim byteInput As Byte()
            Dim i As Integer
            ' Take our encoded string and convert it to a byte array
            byteInput = Convert.FromBase64String(strToDecompress)

            ' Create a stream out of our byte array
            Dim streamInput As New System.IO.MemoryStream(byteInput)

            'Send our in-memory stream to the GZipStream object for
            'decompression

            Dim zipStream As System.IO.Compression.GZipStream = _
            New System.IO.Compression.GZipStream(streamInput, CompressionMode.Decompress)

            '  Because we don't know the decompressed length of the
            '  in-memory stream, we need to copy the bits one byte
            '  at a time.

            streamInput.Position = 0

            Dim outStream As New System.IO.MemoryStream
            i = 0
            ' ReadByte returns -1 at end of stream, which ends the loop; every other value is a
            ' byte from 0 to 255.
            Do While i > -1
                i = zipStream.ReadByte
                If i > -1 Then _
                    outStream.WriteByte(CByte(i))
            Loop
            result.Append(System.Text.Encoding.UTF8.GetString(outStream.ToArray()))
            outStream.Dispose()

            zipStream.Dispose()
            streamInput.Dispose()

        Catch ex As Exception
        End Try
        Return result.ToString()
    End Function

    ''' <summary>
    ''' Adds d to each channel and clamps at 255, so (250, 100, 0) with d = 10 becomes (255, 110,
    ''' 10). Alpha is reset to opaque.
    ''' </summary>
    Public Function getLightColor(ByVal c As Color, ByVal d As Byte) As Color
        Dim red As Byte = 255
        Dim grn As Byte = 255
        Dim blu As Byte = 255
        If (CInt(c.R) + d <= 255) Then red = (CInt(c.R) + d)
        If (CInt(c.G) + d <= 255) Then grn = (CInt(c.G) + d)
        If (CInt(c.B) + d <= 255) Then blu = (CInt(c.B) + d)
        Dim r As Color
        r = Color.FromArgb(red, grn, blu)
        Return r
    End Function

    ''' <summary>
    ''' Subtracts d from each channel and clamps at 0, so (5, 100, 20) with d = 20 becomes (0, 80,
    ''' 0). Alpha is reset to opaque.
    ''' </summary>
    Public Function getDarkColor(ByVal c As Color, ByVal d As Byte) As Color
        Dim red As Byte = 0
        Dim grn As Byte = 0
        Dim blu As Byte = 0
        If (c.R > d) Then red = (c.R - d)
        If (c.G > d) Then grn = (c.G - d)
        If (c.B > d) Then blu = (c.B - d)
        Dim r As Color
        r = Color.FromArgb(red, grn, blu)
        Return r
    End Function

    ''' <summary>
    ''' Inverts each RGB channel, so (255, 0, 128) becomes (0, 255, 127); alpha is reset to opaque.
    ''' setPieColors uses this to double the palette.
    ''' </summary>
    Public Function getComplementaryColor(ByVal clr As Color) As Color

        Dim red As Byte = clr.R
        Dim grn As Byte = clr.G
        Dim blu As Byte = clr.B

        Dim r As Color
        r = Color.FromArgb(255 - red, 255 - grn, 255 - blu)
        Return r

    End Function

    ''' <summary>
    ''' Perceived brightness from 0 to 255 using the luma weights 0.3, 0.59 and 0.11; for example,
    ''' pure red gives 76.5.
    ''' </summary>
    Public Function getGrayIntensity(ByVal clr As Color) As Single

        Dim red As Byte = clr.R
        Dim grn As Byte = clr.G
        Dim blu As Byte = clr.B

        getGrayIntensity = 0.3 * red + 0.59 * grn + 0.11 * blu

    End Function

    ''' <summary>
    ''' Fills the label with a top-to-bottom gradient and draws its text centred both ways in
    ''' ForeColor. brh, sf and rct1 are late-bound Objects, so this compiles only with Option Strict
    ''' Off. Any drawing error is swallowed, leaving the label unpainted for that pass.
    ''' </summary>
    Public Sub paintLabelBackgroundV(ByVal e As PaintEventArgs, ByVal ctrl As Label, ByVal clr1 As Color, ByVal clr2 As Color)

        Try
            Dim rct As New Rectangle(0, 0, ctrl.Width, ctrl.Height)
            Dim br As New System.Drawing.Drawing2D.LinearGradientBrush(rct, clr1, clr2, Drawing2D.LinearGradientMode.Vertical)

            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            g.FillRectangle(br, New Rectangle(0, 0, CInt(ctrl.Width), CInt(ctrl.Height)))
            Dim brh As Object = New SolidBrush(CType(ctrl.ForeColor, Color))
            Dim sf As Object = New StringFormat()

            sf.Alignment = StringAlignment.Center
            sf.linealignment = StringAlignment.Center

            Dim rct1 As Object = New System.Drawing.RectangleF(0, 0, CSng(ctrl.Width), CSng(ctrl.Height))
            e.Graphics.DrawString(ctrl.Text, ctrl.Font, brh, rct1, sf)
            br.Dispose()
            brh.Dispose()
            sf.Dispose()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Gradient fill only, top to bottom, with no text; errors are swallowed.
    ''' </summary>
    Public Sub paintBackground(ByVal e As PaintEventArgs, ByVal ctrl As Control, ByVal clr1 As Color, ByVal clr2 As Color)
        Try
            Dim rct As New Rectangle(0, 0, ctrl.Width, ctrl.Height)
            Dim br As New System.Drawing.Drawing2D.LinearGradientBrush(rct, clr1, clr2, Drawing2D.LinearGradientMode.Vertical)

            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            g.FillRectangle(br, New Rectangle(0, 0, CInt(ctrl.Width), CInt(ctrl.Height)))
            br.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Left-to-right gradient with the text centred horizontally. The top of the text is placed at
    ''' half the height minus half the font height, so a 30-pixel label with a 14-pixel font draws
    ''' at y = 8.
    ''' </summary>
    Public Sub paintLabelBackground(ByVal e As PaintEventArgs, ByVal ctrl As Label, ByVal clr1 As Color, ByVal clr2 As Color)
        Try
            Dim rct As New Rectangle(0, 0, ctrl.Width, ctrl.Height)
            Dim br As New System.Drawing.Drawing2D.LinearGradientBrush(rct, clr1, clr2, Drawing2D.LinearGradientMode.Horizontal)

            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            g.FillRectangle(br, New Rectangle(0, 0, CInt(ctrl.Width), CInt(ctrl.Height)))
            Dim brh As Object = New SolidBrush(CType(ctrl.ForeColor, Color))
            Dim sf As Object = New StringFormat()

            sf.Alignment = StringAlignment.Center

            Dim rct1 As Object = New System.Drawing.RectangleF(0, CSng(ctrl.Height / 2 - ctrl.Font.Height / 2), CSng(ctrl.Width), CSng(ctrl.Height))
            e.Graphics.DrawString(ctrl.Text, ctrl.Font, brh, rct1, sf)
            br.Dispose()
            brh.Dispose()
            sf.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends one message over SSL SMTP using credentials from mySettings and attaches attachFile
    ''' only if that file exists. The default recipient is the sender's own address. Each failure
    ''' returns False and, when boolVerbose is set, shows a message box naming the error kind. True
    ''' is reached only when Send did not throw.
    ''' </summary>
    Public Function sendFTSWEBemail(ByVal boolVerbose As Boolean, ByVal mMsg As String, ByVal mSubject As String, Optional ByVal mTo As String = "alerts@mailer.example", Optional ByVal attachFile As String = "") As Boolean

        Dim mFrom = Trim("alerts@mailer.example")
        Dim mSMTP = Trim("smtp.gmail.com")

        Dim msg As MailMessage = Nothing
        Dim client As SmtpClient = Nothing
        Try

            msg = New MailMessage(mFrom, mTo, mSubject, mMsg)
            If attachFile <> "" AndAlso IO.File.Exists(attachFile) Then
                Dim attachment As Attachment = New Attachment(attachFile)
                msg.Attachments.Add(attachment)
            End If
            client = New SmtpClient(mSMTP)
            Dim n As New NetworkCredential("alerts@mailer.example", mySettings.alertsMailPassword)
            client.UseDefaultCredentials = False
            client.Credentials = n
            client.EnableSsl = True
            client.Send(msg)
        Catch f As System.FormatException
            If boolVerbose Then
                MessageBox.Show("Error sending mail (format): " & f.Message, f.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        Catch s As System.Net.Mail.SmtpException
            If boolVerbose Then
                MessageBox.Show("Error sending mail (SMTP): " & s.Message, s.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        Catch ex As Exception
            If boolVerbose Then
                MessageBox.Show("Error sending mail: " & ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        Finally
            ' Attachments are disposed with the message so the attached file's handle is released
            ' even after a failed send.
            If msg IsNot Nothing Then
                msg.Attachments.Dispose()
                msg.Dispose()
            End If
            If client IsNot Nothing Then client.Dispose()
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Sends nothing and returns False unless boolGARRERIA is set. Otherwise it sends to two fixed
    ''' recipients. The call sits on the left of a non-short-circuit And, so the second send runs
    ''' even after the first fails. The result is True only if both succeed.
    ''' </summary>
    Public Function sendGARRERIAWebText(ByVal boolVerbose As Boolean, ByVal mMsg As String, ByVal mSubject As String) As Boolean

        Dim boolSent As Boolean = boolGARRERIA
        If boolGARRERIA Then
            boolSent = sendFTSWEBText1(boolVerbose, mMsg, mSubject, "5550100100@messaging.sprintpcs.com") And boolSent
        End If

        If boolGARRERIA Then
            boolSent = sendFTSWEBText1(boolVerbose, mMsg, mSubject, "5550100101@messaging.sprintpcs.com") And boolSent
        End If

        Return boolSent
    End Function

    ''' <summary>
    ''' Same send and error handling as sendFTSWEBemail, with no attachment; Using disposes the
    ''' client and message on every path.
    ''' </summary>
    Public Function sendFTSWEBText1(ByVal boolVerbose As Boolean, ByVal mMsg As String, ByVal mSubject As String, ByVal mTo As String) As Boolean

        Dim mFrom = Trim("alerts@mailer.example")
        Dim mSMTP = Trim("smtp.gmail.com")

        Try

            Using msg As New MailMessage(mFrom, mTo, mSubject, mMsg)
                Using client As New SmtpClient(mSMTP)
                    Dim n As New NetworkCredential("alerts@mailer.example", mySettings.alertsMailPassword)
                    client.UseDefaultCredentials = False
                    client.Credentials = n
                    client.EnableSsl = True
                    client.Send(msg)
                End Using
            End Using
        Catch f As System.FormatException
            If boolVerbose Then
                MessageBox.Show("Error sending mail (format): " & f.Message, f.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        Catch s As System.Net.Mail.SmtpException
            If boolVerbose Then
                MessageBox.Show("Error sending mail (SMTP): " & s.Message, s.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        Catch ex As Exception
            If boolVerbose Then
                MessageBox.Show("Error sending mail: " & ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Replaces a cell that parses below -2.14E+09 with 0 and marks the case by setting sngTemp to
    ''' -1. For market data in column 13 past the first row, a marked cell is filled from column 8,
    ''' then 9, then 11, each used only while the value so far reads as 0. A cell that genuinely
    ''' holds -1 also triggers this fallback. mtrx must support late-bound (i, j) indexing.
    ''' </summary>
    Public Sub excelNALastFix(ByVal mtrx As Object, ByVal i As Integer, ByVal j As Integer, ByVal strDataType As String)

        Dim sngTemp As Single

        sngTemp = myToSingle(mtrx(i, j))
        If sngTemp < CSng(-2.14E+09) Then
            mtrx(i, j) = 0
            sngTemp = -1
        End If

        'if current datum is void or negative, try different column'

        If strDataType = "marketdata" And j = 13 And i > 1 Then
            If sngTemp = -1 Then
                mtrx(i, j) = mtrx(i, 8)
                sngTemp = myToSingle(mtrx(i, j))
                If sngTemp = 0 Then
                    mtrx(i, j) = mtrx(i, 9)
                    sngTemp = myToSingle(mtrx(i, j))
                End If
                If sngTemp = 0 Then
                    mtrx(i, j) = mtrx(i, 11)
                    sngTemp = myToSingle(mtrx(i, j))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Any response from the primary host within 3 seconds counts as connected; a timeout or any
    ''' error gives False. The response is closed to release the connection.
    ''' </summary>
    Public Function isInternetConnected() As Boolean

            Dim ipAddress As System.Uri = New System.Uri("http://www.primary-host.example/")
            Dim updateRequest As System.Net.WebRequest = System.Net.WebRequest.Create(ipAddress)
            updateRequest.Timeout = 3000
            Try
                Dim ipResponse As System.Net.WebResponse = updateRequest.GetResponse()
                ipResponse.Close()
                updateRequest = Nothing
                Return True
            Catch ex As Exception
                updateRequest = Nothing
                Return False
            End Try

    End Function


    ''' <summary>
    ''' Refresh forces an immediate repaint, so the new text and colours appear even while the
    ''' caller keeps the UI thread busy.
    ''' </summary>
    Public Sub setlabeltext(ByVal lbl As Windows.Forms.Label, ByVal strText As String, ByVal backColor As System.Drawing.Color, ByVal foreColor As Color)
        With lbl
            .Text = strText
            .BackColor = backColor
            .ForeColor = foreColor
            .Refresh()
        End With
    End Sub

End Module
