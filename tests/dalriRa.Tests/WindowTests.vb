Imports System.IO

''' <summary>
''' The user's settings file and the modal message box. Run under Mono with a display (xvfb-run):
''' the settings file goes to XDG_CONFIG_HOME, which the test points at a temporary folder.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub SettingsSavedAreReadBack()
        Dim oldConfig = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim tmp = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", tmp)
        Try
            Dim fnt As New Font("Arial", 9.5!, FontStyle.Bold)
            Dim s As New clsSettings
            s.read()
            s.loginID = "trader7" : s.serverIndex = 3 : s.language = 2 : s.IEProxy = True : s.defFont = fnt
            s.save()

            Dim r As New clsSettings
            r.read()
            Assert.Equal("trader7", r.loginID)
            Assert.Equal(3, r.serverIndex)
            Assert.Equal(2, r.language)
            Assert.True(r.IEProxy)
            Assert.Equal(fnt.Name, r.defFont.Name)
            Assert.Equal(9.5!, r.defFont.Size)
            Assert.True(r.defFont.Bold)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfig)
            If Directory.Exists(tmp) Then Directory.Delete(tmp, True)
        End Try
    End Sub

    <Fact>
    Public Sub YesNoBoxAnsweredYes()
        ' A timer running inside the modal loop presses Yes on the box once it is up.
        Dim okShown As Boolean = True
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                tm.Stop()
                                Dim box As Form = Nothing
                                For Each f As Form In Application.OpenForms
                                    If TypeOf f Is frmMsgBoxNew Then box = f
                                Next
                                okShown = box.Controls("btnOK").Visible
                                CType(box.Controls("btnYes"), Button).PerformClick()
                            End Sub
        tm.Start()
        Dim result = myMsgBoxNew("Quit now?", MsgBoxStyle.YesNo, "Test")

        Assert.Equal(MsgBoxResult.Yes, result)
        Assert.False(okShown)
    End Sub
End Class
