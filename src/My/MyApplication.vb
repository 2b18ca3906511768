Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The application framework raises this for exceptions that no handler caught. The user is
        ''' first offered the detailed error, and the exit question comes only if that offer is
        ''' declined.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs) Handles Me.UnhandledException
            If MsgBox("An error has occurred.   At startup, this usually occurs if some files are missing or are not registered on your computer.  Do you want to see the detailed error?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' The Yes branch shows the stack trace but never sets ExitApplication, so whether
                ' the program exits stays as the framework set it.
                MsgBox(e.Exception.StackTrace & Environment.NewLine & Environment.NewLine & Environment.NewLine & "Please contact helpdesk@example.com for help and describe the detailed error message", MsgBoxStyle.OkOnly)
            ElseIf MsgBox("Do you want to exit?  If the error is not critical, the program may continue normally.  For help, please contact helpdesk@example.com", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' The user chose to exit after declining the details.
                e.ExitApplication = True
            Else
                ' Answering No keeps the application running after the exception.
                e.ExitApplication = False
            End If
        End Sub

        ''' <summary>
        ''' Saves the resource at the given address to strFileName using WebClient and reports the
        ''' result in a message box. Returns True only when DownloadFile did not throw, and the
        ''' whole exception text is shown otherwise.
        ''' </summary>
        Private Function DownLoadFile(ByVal strFileName As String, ByVal myStringWebResource As String) As Boolean
            Dim myWebClient As New System.Net.WebClient()
            Try
                myWebClient.DownloadFile(myStringWebResource, strFileName)
                MsgBox("Successfully Downloaded file from " & myStringWebResource, MsgBoxStyle.OkOnly)
                DownLoadFile = True
            Catch ex As Exception
                MsgBox("Error in file download: " & ex.ToString(), MsgBoxStyle.OkOnly)
                DownLoadFile = False
            Finally
                myWebClient.Dispose()
            End Try
        End Function

        Private Sub DisplayCOMComponents()
            Dim clsid As String
            ' Scans every CLSID subkey under HKEY_CLASSES_ROOT for a registered server path.
            Dim regClsid As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("CLSID")
            Dim progName As String
            Dim regKey, serverKey As Microsoft.Win32.RegistryKey
            Dim serverPath As String
            For Each clsid In regClsid.GetSubKeyNames()
                regKey = regClsid.OpenSubKey(clsid)
                progName = CStr(regKey.GetValue(""))
                ' Looks for an in-process server first and falls back to a local server when that
                ' subkey is absent.
                serverKey = regKey.OpenSubKey("InprocServer32")
                If serverKey Is Nothing Then
                    serverKey = regKey.OpenSubKey("LocalServer32")
                End If
                If serverKey IsNot Nothing Then
                    serverPath = CStr(serverKey.GetValue(""))
                    ' Matches case-insensitively through ToLower. Or evaluates both sides, but the
                    ' AndAlso checks before it ensure that neither string is Nothing.
                    If progName IsNot Nothing AndAlso serverPath IsNot Nothing AndAlso (progName.ToLower().Contains("msflxgrd.ocx") Or serverPath.ToLower().Contains("msflxgrd.ocx")) Then
                        ' Each match is shown. Answering No closes the open keys and ends the
                        ' scan, and Yes moves on to the next CLSID.
                        If MsgBox(progName & " " & clsid & " -> " & serverPath, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            serverKey.Close()
                            regKey.Close()
                            regClsid.Close()
                            Exit Sub
                        End If
                    End If
                    serverKey.Close()
                End If
                regKey.Close()
            Next
            regClsid.Close()
        End Sub

    End Class

End Namespace
