''' <summary>
''' The non-modal wait box of myMsgBox: lblMsgBox shows the text, and OK (or cmdOK.PerformClick from
''' code once the wait is over) only hides the window, so the same instance is shown again later.
''' </summary>
Public Class frmMsgBox

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Hide()
    End Sub
End Class
