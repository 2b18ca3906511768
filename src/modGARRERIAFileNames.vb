' Launches a server-hosted application: it looks up the application's entries in the shared
' iniFile list, resolves a local folder, checks whether the program is already running, downloads
' each listed file from the server's module folder unless a same-sized local copy exists, and then
' starts the executable with the caller's auth code. Progress and status are shown in form
' controls that setControls stores, so setControls must be called before runApplicationWebClient.
' getRTCases separately reads a remote text list into rtCases. The proxy fields are reused by
' later downloads once one has been chosen or created.
Option Strict Off
Option Explicit On
Imports mshtml
Imports System.IO
Imports System.Net
Imports System.Reflection

Module modGARRERIAFileNames
    Public Const systemManagerFile As String = "public/modules/garreriaSystemManager/garreriaSystemManager2009.txt"
    Public Const rtFileName As String = "public/modules/garreriaRT/rtClientv4.txt"
    Public Const systemManagerPwdFile As String = "public/modules/garreriaSystemManager/modpwd.txt"
    Public Const dataServerFile As String = "public/modules/garreriaSystemManager/garreriaDataServer.txt"
    Public Const rtIPFilename As String = "/public/modules/garreriaRT/rtIP.txt"
    ''' <summary>
    ''' Results of isRunning: the program is not running or was killed, the user wants another copy,
    ''' or the user declined.
    ''' </summary>
    Public Const cNotRunning As Integer = 1
    Public Const cRunCopy As Integer = 2
    Public Const cDontRunCopy As Integer = 3
    
    ''' <summary>
    ''' Cleared at the start of each download run and polled inside the download loop; it is public
    ''' so code that runs during DoEvents can stop the run.
    ''' </summary>
    Public boolStop As Boolean
    Public boolExeDownloaded As Boolean
    Private lblstatus As Label
    Private chkDownLoadAgain As CheckBox
    Private lblFileName As Label
    Private btnStop As Button
    Private ProgressBar1 As ProgressBar
    ''' <summary>
    ''' Keyed by application name; each key maps to an ArrayList of text lines such as a subfolder,
    ''' an exe and other file entries.
    ''' </summary>
    Public iniFile As New clsGARRERIAHashList
    Public myProxy As System.Net.WebProxy
    Public myWebProxy As System.Net.IWebProxy
    Public rtCases As List(Of comboBoxItems)
  
    ''' <summary>
    ''' Appends to rtCases without clearing it, so a second call adds the same entries again. Any
    ''' exception leaves the list as it was before the failing line.
    ''' </summary>
    Public Sub getRTCases()
        If rtCases Is Nothing Then
            rtCases = New List(Of comboBoxItems)
        End If

        Try

            Dim tFile As String
            Dim s() As String
            Dim i As Integer
            Dim spl() As String
            Dim co As comboBoxItems
            tFile = garreriaCommon.GetPage(garreriaCommon.strGARRERIAPath & modGARRERIAFileNames.rtFileName, Nothing, Nothing)
            ' The page is used only if it contains the marker text. Otherwise rtCases stays
            ' unchanged.
            If tFile.Contains("RTCLIENTINIT") Then

                s = Split(tFile, Environment.NewLine)

                i = UBound(s)
                If i > 1 Then
                    For x As Integer = 1 To i

                        spl = Split(s(x), "#")
                        ' A line needs at least four "#" fields. For example, "A1 # x # y # Case
                        ' A" gives item "A1" and label "Case A".
                        If UBound(spl) >= 3 Then
                            co = New comboBoxItems
                            co.strItem = spl(0).Trim
                            co.strLabel = spl(3).Trim
                            rtCases.Add(co)
                        End If
                    Next
                End If
            End If
           
        Catch ex As Exception

        End Try

    End Sub
    
    Public Sub setControls(ByVal lStatus As Label, ByVal cDownLoadAgain As CheckBox, ByVal lFileName As Label, ByVal bStop As Button, ByVal PBar As ProgressBar)
        lblstatus = lStatus
        chkDownLoadAgain = cDownLoadAgain
        lblFileName = lFileName
        btnStop = bStop
        ProgressBar1 = PBar
    End Sub
    ''' <summary>
    ''' Returns the text between the first and second "=". For example, "exe=app.exe" gives
    ''' "app.exe", and "a=b=c" gives "b". A line without "=" comes back unchanged.
    ''' </summary>
    Public Function grabIniElement(ByVal strLine As String) As String
        Dim s() As String
        If strLine.Contains("=") Then
            s = Split(strLine, "=")
            If s.GetUpperBound(0) >= 1 Then
                Return s(1)
            Else
                Return strLine
            End If
        Else
            Return strLine
        End If

    End Function

    ''' <summary>
    ''' The first line of the named list that contains both strSearch and strKey, ignoring case,
    ''' wins. The line is lowercased before extraction, so the returned value is lowercase. An
    ''' unknown name or no match gives "".
    ''' </summary>
    Public Function searchIniItem(ByVal strName As String, ByVal strSearch As String, ByVal strKey As String, ByVal iniFile As clsGARRERIAHashList) As String
        If iniFile.Contains(strName) Then
            Dim a As ArrayList = iniFile.item(strName)
            Dim s As String
            For x As Integer = 0 To a.Count - 1
                s = CStr(a.Item(x)).ToLower
                If s.Contains(strSearch.ToLower) And s.Contains(strKey.ToLower) Then
                    Return grabIniElement(s)
                End If
            Next
        End If
        Return ""
    End Function
    ''' <summary>
    ''' The result comes back through strTempPath. When a download.ini exists beside the executable,
    ''' its first line replaces the system temp folder as the base. A backslash is added only on
    ''' that branch.
    ''' </summary>
    Public Sub createTempPath(ByVal strFolderName As String, ByRef strTempPath As String)
        Dim strAppPath As String

        strAppPath = Path.GetDirectoryName(Application.ExecutablePath)
        If strAppPath.EndsWith("\") = False Then
            strAppPath = strAppPath & "\"
        End If

        If File.Exists(strAppPath & "download.ini") = False Then
            strTempPath = Path.GetTempPath & strFolderName
        Else
            Dim tr As System.IO.StreamReader
            tr = System.IO.File.OpenText(strAppPath & "download.ini")
            strTempPath = tr.ReadLine
            tr.Close()
            If strTempPath.EndsWith("\") = False Then
                strTempPath = strTempPath & "\"
            End If
            strTempPath = strTempPath & strFolderName
        End If

        ' Creates the folder on first use so that later downloads can write into it.
        If Directory.Exists(strTempPath) = False Then
            Directory.CreateDirectory(strTempPath)
        End If

    End Sub
    Public Function isRunning(ByVal strProcessName As String, ByVal boolModerator As Boolean, ByVal boolOSFTS As Boolean) As Integer
        ' Inside a terminal-server session the process check is skipped and the program is always
        ' treated as not running.
        If SystemInformation.TerminalServerSession = True Then
            Return cNotRunning
        End If

        Dim p As System.Diagnostics.Process
        Dim ps() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses
        ' A full path such as "C:\x\App.exe" is reduced to "App" before comparison.
        strProcessName = System.IO.Path.GetFileName(strProcessName)
        strProcessName = System.IO.Path.GetFileNameWithoutExtension(strProcessName)

        For Each p In ps
            ' Mono reads a process's name only when it is asked for, which throws for a process that
            ' has ended since the list was taken; such a process is passed over.
            Dim strName As String
            Try
                strName = p.ProcessName
            Catch ex As InvalidOperationException
                Continue For
            End Try
            ' This is a case-insensitive substring match, so "App" also matches a process named
            ' "MyAppHelper". The first matching process decides the result.
            If strName.ToLower.Contains(strProcessName.ToLower) Then
                If MsgBox(strProcessName & " is already running.  Do you want to terminate it and run it again?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    p.Kill()
                    Return cNotRunning
                Else
                    ' A second copy is offered only to moderators or when boolOSFTS is set.
                    ' Everyone else gets cDontRunCopy.
                    If boolModerator = True Or boolOSFTS = True Then
                        If MsgBox(strProcessName & " is already running.  Do you want to run another copy?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            Return cRunCopy
                        Else
                            Return cDontRunCopy
                        End If
                    Else
                        Return cDontRunCopy
                    End If
                End If
            End If
        Next
        Return cNotRunning

    End Function
    ''' <summary>
    ''' Returns True only when an executable was started. Cancelling, declining, a failed exe
    ''' download or a missing exe entry all return False.
    ''' </summary>
    Public Function runApplicationWebClient(ByVal authCode As String, ByVal appName As String, ByVal boolModerator As Boolean, ByVal boolOSFTS As Boolean, ByVal strTempPath As String) As Boolean

        Dim exeName As String = ""
        Dim strSubFolder As String = ""
        Dim a As ArrayList
        Dim files As ArrayList = New ArrayList
        Dim s As String
        Dim runState As Integer

        a = iniFile.item(appName)
        If a Is Nothing Then
            Return False
        End If

        ' Entries are handled in list order. A subfolder entry must come before the exe entry,
        ' because the run-copy check looks in strTempPath. The ".exe" test comes before the
        ' "file=" test, so "file=x.exe" is treated as the executable.
        For x As Integer = 0 To a.Count - 1
            s = CStr(a.Item(x))
            If s.ToLower.Contains("subfolder") Then
                strSubFolder = grabIniElement(s)
                createTempPath(strSubFolder, strTempPath)
            ElseIf s.ToLower.Contains(".exe") Then
                exeName = grabIniElement(s)
                files.Add(exeName)
                runState = isRunning(exeName, boolModerator, boolOSFTS)
                If runState = cDontRunCopy Then
                    Return False
                ElseIf runState = cRunCopy Then
                    If System.IO.File.Exists(strTempPath & "\" & System.IO.Path.GetFileName(exeName)) Then
                        System.Diagnostics.Process.Start(strTempPath & "\" & System.IO.Path.GetFileName(exeName), authCode)
                        Return True
                    End If
                End If
            ElseIf s.ToLower.Contains("file=") Then
                files.Add(grabIniElement(s))
            End If
        Next

        If files.Count > 0 And exeName <> "" Then
            boolStop = False
            boolExeDownloaded = False
            Dim p As Integer = 0
            ' boolStop was cleared just above, so this block always runs.
            If Not boolStop Then
                Dim file As String
                Dim localFile As String
                Dim webFile As String
                For Each file In files
                    p += 1
                    lblstatus.Text = "Checking ... " & file
                    lblstatus.Refresh()
                    localFile = "\" & System.IO.Path.GetFileName(file)
                    localFile = strTempPath & localFile.Replace("\\", "\")
                    ' With subfolder "rt" and file "rt.exe", the server URL becomes
                    ' strGARRERIAPath & "/public/modules/rt/rt.exe". A doubled slash inside this
                    ' part collapses to one.
                    webFile = "/public/modules/" & strSubFolder & "/" & file
                    webFile = garreriaCommon.strGARRERIAPath & webFile.Replace("//", "/")
                    ' The Tag keeps the "File p of n" prefix that DownloadProgress puts in front
                    ' of each progress message.
                    lblFileName.Tag = "File " & p & " of " & files.Count.ToString
                    lblFileName.Refresh()

                    Dim download As Boolean = True
                    Dim boolFailed As Boolean = False
                    ' The download is skipped when the local file's length equals the server's
                    ' reported ContentLength. A one-second request timeout, or any error, forces a
                    ' fresh download instead.
                    If System.IO.File.Exists(localFile) And (chkDownLoadAgain.Checked = False) Then
                        Dim request As System.Net.HttpWebRequest = Nothing
                        Dim response As System.Net.HttpWebResponse = Nothing
                        Try

                            request = System.Net.WebRequest.Create(New System.Uri(webFile))
                            request.Timeout = 1000
                            response = request.GetResponse()
                            Dim liveFileSize As Long = response.ContentLength
                            Dim fi As System.IO.FileInfo = New FileInfo(localFile)
                            Dim myFileSize As Long = fi.Length
                            If myFileSize = liveFileSize Then
                                download = False
                            End If
                            response.Close()
                            request = Nothing
                        Catch ee As Exception
                            download = True
                            response = Nothing
                            request = Nothing
                        End Try

                    End If

                    If download = True Then
                        lblFileName.Visible = True
                        ProgressBar1.Visible = True
                        btnStop.Visible = True
                        btnStop.Focus()
                        Dim webclient As WebClient = New WebClient

                        ' If no proxy was set, one is created with default credentials. It is kept
                        ' in myProxy, so later downloads in this run and later calls reuse it.
                        If myProxy IsNot Nothing Then
                            webclient.Proxy = CType(myProxy, System.Net.IWebProxy)
                        ElseIf myWebProxy IsNot Nothing Then
                            webclient.Proxy = CType(myWebProxy, System.Net.IWebProxy)
                        Else
                            myProxy = New System.Net.WebProxy
                            myProxy.UseDefaultCredentials = True
                            webclient.Proxy = CType(myProxy, System.Net.IWebProxy)
                        End If
                        AddHandler webclient.DownloadProgressChanged, AddressOf DownloadProgress
                        Try
                            Dim downloadTask As System.Threading.Tasks.Task = webclient.DownloadFileTaskAsync(New System.Uri(webFile), localFile)
                            ' Pumping messages keeps the form responsive and lets the Stop button
                            ' act. A stop cancels the whole run at once, and any files not yet
                            ' handled are left as they are.
                            Do Until downloadTask.IsCompleted
                                System.Windows.Forms.Application.DoEvents()
                                If boolStop = True Then
                                    webclient.CancelAsync()
                                    ProgressBar1.Value = 0
                                    lblFileName.Text = ""
                                    lblstatus.Text = "Download cancelled"
                                    lblFileName.Visible = False
                                    ProgressBar1.Visible = False
                                    btnStop.Visible = False
                                    Return False
                                End If
                            Loop
                            ' A failed download ends the task with its error instead of throwing.
                            If downloadTask.IsFaulted Then Throw New WebException(downloadTask.Exception.InnerException.Message, downloadTask.Exception.InnerException)

                        Catch e As WebException
                            ' A failed file does not end the loop. The remaining files are still
                            ' processed, but only an exe that did not fail counts for launching.
                            boolFailed = True
                            MsgBox("Unable to download : " & localFile & ".  If the program does not launch, please go to www.productsite.example or www.downloadsite.example", MsgBoxStyle.Information)
                        Finally
                            webclient.Dispose()
                        End Try
                    End If
                    ' A skipped download also counts, so a same-sized local exe is still launched.
                    If file = exeName And Not boolFailed Then
                        boolExeDownloaded = True
                    End If
                Next

                lblstatus.Text = "Executing application.."
                If boolExeDownloaded Then
                    Try
                        ' A fresh launch passes " rtclient" after the auth code, unlike the
                        ' run-copy launch above.
                        System.Diagnostics.Process.Start(strTempPath & "\" & System.IO.Path.GetFileName(exeName), authCode & " rtclient")
                        runApplicationWebClient = True
                    Catch e As WebException
                        MsgBox("Network error: " & e.Message & " Unable to run the application.  Please try again, or go to www.productsite.example or www.downloadsite.example", MsgBoxStyle.Information)
                    Catch ex As Exception
                        MsgBox("Error: " & ex.Message & " Unable to run the application.  Please try again, or go to www.productsite.example or www.downloadsite.example", MsgBoxStyle.Information)
                    End Try
                Else
                    MsgBox("Unable to run the application.  Please try again, or go to www.productsite.example or www.downloadsite.example", MsgBoxStyle.Information)
                End If


            End If
        Else
            ' This is reached when the entries name no exe. appName has its dots removed for
            ' display.
            MsgBox("Please select one of the " & appName.Replace(".", ""))
        End If

        ' Every path that gets this far hides the progress controls and clears the status label.
        lblFileName.Visible = False
        ProgressBar1.Visible = False
        btnStop.Visible = False
        lblstatus.Text = ""
    End Function

    Private Sub DownloadProgress(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        ' Sizes are whole kilobytes. For example, 1,536,000 bytes received shows as 1500 KB.
        lblFileName.Text = lblFileName.Tag & ": " & CStr(CInt(e.BytesReceived / 1024)) & " of " & CStr(CInt(e.TotalBytesToReceive / 1024)) & " KB, " & CStr(e.ProgressPercentage) & "%"
        lblFileName.Refresh()
        ProgressBar1.Value = e.ProgressPercentage
    End Sub
End Module
