Imports System.Text.RegularExpressions

''' <summary>
''' Results go back through public fields, not a return value, and the caller reads them once the
''' form hides itself.
''' </summary>
Public Class frmChangePassword

    ''' <summary>
    ''' True only after a submit that passed every check; Cancel sets it False, and no other code
    ''' here changes it.
    ''' </summary>
    Public boolSubmit As Boolean
    ''' <summary>
    ''' Set together with strEmail only on a successful submit, so after Cancel both keep whatever
    ''' they held before.
    ''' </summary>
    Public strPassword As String
    Public strEmail As String

    'compare the two passwords, then do a regex on the email address and submit if fine
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click

        Dim strRegex As String

        'blank passwords
        If txtPwd1.Text = "" Or txtPwd2.Text = "" Then
            lblStatus.Text = "Please enter a password"
            lblStatus.BackColor = Color.Orange
            lblStatus.ForeColor = Color.Navy
            Exit Sub
        End If

        'they don't match
        If txtPwd1.Text <> txtPwd2.Text Then
            lblStatus.Text = "Please the same password in both fields"
            lblStatus.BackColor = Color.Orange
            lblStatus.ForeColor = Color.Navy
            Exit Sub
        End If

        'basic email check
        If txtEmail.Text.Contains("@") = False Or txtEmail.Text.Contains(".") = False Then
            lblStatus.BackColor = Color.Orange
            lblStatus.ForeColor = Color.Navy
            lblStatus.Text = "Please enter a valid email address in case you forget your password."
            Exit Sub
        End If

        'regex email check
        strRegex = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"

        If Regex.IsMatch(txtEmail.Text, strRegex) = False Then
            lblStatus.BackColor = Color.Orange
            lblStatus.ForeColor = Color.Navy
            lblStatus.Text = "Please enter a valid email address"
            Exit Sub
        End If

        'valid password and email address
        boolSubmit = True
        strPassword = txtPwd1.Text
        strEmail = txtEmail.Text
        ' Ending the dialog through DialogResult hides it without disposing it, so the caller can
        ' still read the public fields (a plain Hide leaves the owner disabled under Mono).
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub chkShowPwd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowPwd.CheckedChanged
        'show or hide password characters
        If chkShowPwd.CheckState = CheckState.Checked Then
            txtPwd1.PasswordChar = ""
            txtPwd2.PasswordChar = ""
        Else
            ' Restores the same mask character that the designer sets at start.
            txtPwd1.PasswordChar = "#"
            txtPwd2.PasswordChar = "#"
        End If
    End Sub

    'cancel
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        boolSubmit = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
