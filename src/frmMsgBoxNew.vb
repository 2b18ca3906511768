''' <summary>
''' The modal box of myMsgBoxNew. The caller sets the text, colours and which of Yes/No or OK are
''' visible, shows it with ShowDialog and then reads mResult, which the clicked button sets before
''' the box closes; closing it any other way leaves the 0 the caller put there.
''' </summary>
Public Class frmMsgBoxNew
    Public mResult As MsgBoxResult

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        mResult = MsgBoxResult.Yes
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        mResult = MsgBoxResult.No
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        mResult = MsgBoxResult.Ok
        Me.Close()
    End Sub
End Class
