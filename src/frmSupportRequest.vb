Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Text.RegularExpressions
Public Class frmSupportRequest
    ''' <summary>
    ''' Holds the current five-character security code; initialize and drawRandomString replace it,
    ''' and Button1_Click compares the typed answer with it exactly, so case and any extra space or
    ''' newline cause a mismatch.
    ''' </summary>
    Private strRandom As String
    Private mTo As String = ""
    Private mFrom As String = ""
    ''' <summary>
    ''' Setting the recipient also writes it into the status bar, so the bar shows the address until
    ''' a send starts.
    ''' </summary>
    Public Property mailTo() As String
        Get
            mailTo = mTo
        End Get
        Set(ByVal value As String)
            mTo = value
            lblStatus.Text = "E-mail will be sent to " & mTo
        End Set
    End Property
    Public Property mailFrom() As String
        Get
            mailFrom = mFrom
        End Get
        Set(ByVal value As String)
            mFrom = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False without trying to send when either address is empty, since Exit Function
    ''' leaves the Boolean at its default; every caught failure shows its own message box before
    ''' returning False, so the caller's error box follows a second one.
    ''' </summary>
    Private Function sendGARRERIAEmail(ByVal mMsg As String, ByVal mSubject As String) As Boolean
        If mFrom = "" Or mTo = "" Then
            Exit Function
        End If
        Dim mSMTPserver = Trim(mySettings.smtpHost)
        Try
            Using msg As New System.Net.Mail.MailMessage(mFrom, mTo, mSubject, mMsg)
                Using smtp As New System.Net.Mail.SmtpClient(mSMTPserver)
                    Dim nc As System.Net.NetworkCredential
                    If mTo.ToLower().Contains("helpdeskuser") Then
                        nc = New System.Net.NetworkCredential("<SMTP_USERNAME>", mySettings.supportMailPassword)
                    Else
                        nc = New System.Net.NetworkCredential("<SMTP_USERNAME>", mySettings.supportMailPassword)
                    End If
                    smtp.UseDefaultCredentials = False
                    smtp.Credentials = nc
                    ' The mail server is contacted over SSL with explicit credentials rather than the
                    ' Windows login.
                    smtp.EnableSsl = True
                    smtp.Send(msg)
                End Using
            End Using
        Catch FormatEx As System.FormatException
            MessageBox.Show("Error sending mail (format): " & FormatEx.Message, FormatEx.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch SmtpEx As System.Net.Mail.SmtpException
            MessageBox.Show("Error sending mail (SMTP): " & SmtpEx.Message, SmtpEx.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            MessageBox.Show("Error sending mail: " & ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Sets the phone text, then picks a proxy for the WebClient: an existing myProxy first, then
    ''' myWebProxy, otherwise a new default-credential proxy stored in myProxy so later loads reuse
    ''' it.
    ''' </summary>
    Private Sub frmSupportRequest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "For immediate support:" & Environment.NewLine & "US clients: call 1-800-555-0100" & Environment.NewLine & "International clients: call +1-555-555-0199 "
        Dim properties As System.Net.NetworkInformation.IPGlobalProperties = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
        Dim wc As New System.Net.WebClient
        If Not myProxy Is Nothing Then
            wc.Proxy = myProxy
        ElseIf Not myWebProxy Is Nothing Then
            wc.Proxy = myWebProxy
        Else
            myProxy = New System.Net.WebProxy
            myProxy.UseDefaultCredentials = True
            wc.Proxy = myProxy
        End If
        ' The shown IP comes from cClientSocket, not from the WebClient, and this label text is
        ' later copied into the mail body.
        lblIPAddress.Text = cClientSocket.getLocalIPAddress()
        wc.Dispose()
    End Sub
    ''' <summary>
    ''' Compiles the pattern on each call and replaces every match, not only the first.
    ''' </summary>
    Public Function RegExpReplace(ByVal Str As String, ByVal strPattern As String, ByVal strReplacement As String) As String
        Dim RegEx As New Regex(strPattern)
        RegExpReplace = RegEx.Replace(Str, strReplacement)
    End Function

    ''' <summary>
    ''' Renders slanted text into a new bitmap sized to the picture box; the transforms are appended
    ''' in order: shift to (x,y), rotate, stretch y, rotate back, shift back.
    ''' </summary>
    Private Sub DrawAngledText(ByVal pBox As PictureBox, ByVal the_font As Font, ByVal the_brush As Brush, ByVal txt As String, ByVal x As Integer, ByVal y As Integer, ByVal angle_degrees As Single, ByVal y_scale As Single)
        Dim bm As New Bitmap(pBox.Width, pBox.Height)
        Dim gr As Graphics = Graphics.FromImage(bm)
        gr.SmoothingMode = SmoothingMode.HighQuality

        ' Translate to the origin of other transformations.
        gr.TranslateTransform(-x, -y, MatrixOrder.Append)

        gr.RotateTransform(angle_degrees, MatrixOrder.Append)
        Dim angle_radians As Double = angle_degrees * 3.141592653589793 / 180.0
        ' Scale in y.
        gr.ScaleTransform(1.0, y_scale, MatrixOrder.Append)
        ' Unrotates by the angle the stretched baseline ends at, so horizontal lines stay
        ' horizontal and the text is sheared, not tilted; for 45 degrees and y_scale 2, atan(2·tan
        ' 45°) ≈ 63.43°, giving a baseline about 1.58 times longer.
        angle_radians = Math.Atan(y_scale * Math.Tan(angle_radians))
        angle_degrees = angle_radians * 180.0 / 3.141592653589793
        gr.RotateTransform(-angle_degrees, MatrixOrder.Append)
        gr.TranslateTransform(x, y, MatrixOrder.Append)
        gr.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
        gr.DrawString(txt, the_font, the_brush, x, y)
        Dim oldImage As Image = pBox.Image
        pBox.Image = bm
        If oldImage IsNot Nothing Then oldImage.Dispose()
        gr.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the text upright, with no transform, and replaces the picture box image.
    ''' </summary>
    Public Sub drawText(ByVal pBox As PictureBox, ByVal strDraw As String, ByVal brsh As Brush, ByVal fnt As Font, _
      ByVal x As Single, ByVal y As Single)
        'Draws a string strDraw using brush brsh and font fnt at origin at x,y
        Dim objBMP As New Bitmap(pBox.Width, pBox.Height)
        Dim objGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(objBMP)
        objGraphics.SmoothingMode = SmoothingMode.HighQuality
        objGraphics.DrawString(strDraw, fnt, brsh, x, y)
        Dim oldImage As Image = pBox.Image
        pBox.Image = objBMP
        If oldImage IsNot Nothing Then oldImage.Dispose()
        objGraphics.Dispose()
    End Sub
    ''' <summary>
    ''' Resets the dialog for a new request: clears the answer box, draws a new code upright and
    ''' makes the optional fields visible again.
    ''' </summary>
    Public Sub initialize()
        txtTextRight.Text = ""
        strRandom = RandomString(5)
        Dim strTemp As String = ""
        ' Puts a space after each character for display, so the user must type the code without
        ' the spaces; RandomString must return at least five characters or Substring throws.
        For lp As Integer = 0 To 4
            strTemp = strTemp & strRandom.Substring(lp, 1) & " "
        Next
        drawText(pbox, strTemp, System.Drawing.Brushes.Black, lblTextRight.Font, 0, 0)
        lblName.Text = "Your Name"
        lblIP.Visible = True
        lblIPAddress.Visible = True
        lblEmail.Visible = True
        txtEmail.Visible = True
        lblInstitution.Visible = True
        txtInstitution.Visible = True
        lblTextRight.Visible = True
        txtTextRight.Visible = True
        pbox.Visible = True
        Me.Text = "Support Request"
    End Sub
    ''' <summary>
    ''' Checks run in order (name, rough e-mail test, security code, strict e-mail pattern) and each
    ''' failure stops the send.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If txtName.Text = "" Then
            MsgBox("Please enter your name")
            Exit Sub
        End If
        If Not txtEmail.Text.Contains("@") Or Not txtEmail.Text.Contains(".") Then
            MsgBox("Please enter a valid email address; the response will be sent to your email address")
            Exit Sub
        End If
        If Not strRandom = txtTextRight.Text Then
            MsgBox("Please enter the characters shown to the right of the security check exactly as shown")
            Exit Sub
        End If
        If Not Regex.IsMatch(txtEmail.Text, "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$") Then
            MsgBox("Please enter a valid email address")
            Exit Sub
        End If
        Dim mSubject As String
        mSubject = "GARRERIA Support Request"
        Dim mMsg
        mMsg = RichTextBox1.Text
        Dim strPattern As String
        ' A negated character class: runs of characters outside the listed set are removed, so a
        ' message made only of such characters, or an empty one, becomes empty and is rejected
        ' below.
        strPattern = "[^A-Za-z 0-9 \r\n\.,\?'""!@#\$%\^&\*\(\)-_=\+;:<>\/\\\|\}\{\[\]`~]*"
        mMsg = RegExpReplace(mMsg, strPattern, "")
        If mMsg = "" Then
            MsgBox("Only standard characters are allowed in the message; please enter your message again")
            Exit Sub
        End If
        lblStatus.Text = "Sending email, please wait...."
        lblStatus.Refresh()
        ' The cursor is set back to an arrow after both the success and failure paths.
        Me.Cursor = Cursors.WaitCursor
        ' Name, IP and e-mail are appended after filtering, so they are sent as typed.
        mMsg = mMsg & Environment.NewLine & "Name: " & txtName.Text
        mMsg = mMsg & Environment.NewLine & "IP Address: " & lblIPAddress.Text
        mMsg = mMsg & Environment.NewLine & "Email: " & txtEmail.Text
        If sendGARRERIAEmail(mMsg, mSubject) Then
            MessageBox.Show("Message sent", "GARRERIA Email Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Hide()
        Else
            MessageBox.Show("Error in sending email", "Unable to send email", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Hides rather than closes, so the form and its field values stay in memory for the next
    ''' showing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Makes a new code and draws it sheared either way at random; strRandom changes with each
    ''' redraw, so an answer typed before the redraw no longer matches.
    ''' </summary>
    Private Sub drawRandomString()
        strRandom = RandomString(5)
        Dim strTemp As String = ""
        For lp As Integer = 0 To 4
            strTemp = strTemp & strRandom.Substring(lp, 1) & " "
        Next
        Dim iAngle As Integer
        Dim ran As New Random
        If (ran.NextDouble > 0.5) Then
            iAngle = -45
        Else
            iAngle = 45
        End If
        DrawAngledText(pbox, lblTextRight.Font, Brushes.Black, strTemp, 5, 0, iAngle, 2.0)
    End Sub
    ''' <summary>
    ''' Every keystroke in the name, e-mail or institution box redraws the code, so the code must be
    ''' answered after those fields are filled.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        drawRandomString()
    End Sub
    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        drawRandomString()
    End Sub
    Private Sub txtInstitution_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInstitution.TextChanged
        drawRandomString()
    End Sub
End Class
