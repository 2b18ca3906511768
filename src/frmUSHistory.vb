''' <summary>
''' The Historical Interest Rates window of the Tutors menu: a table of dates and interest rates
''' that the user types in (nothing in the program supplies rates). Closing only hides the window,
''' so the rows stay for the rest of the session; User Tip opens the historical-data tips page.
''' </summary>
Public Class frmUSHistory

    Private Sub frmUSHistory_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub frmUSHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setFont(defFont)
    End Sub

    Public Sub setFont(ByVal fnt As Font)
        grdRates.Font = fnt
    End Sub

    Private Sub tsbUserTip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbUserTip.Click
        parentHelpBrowser("")
    End Sub
End Class
