<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupportRequest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupportRequest))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblEmail = New System.Windows.Forms.Label
        Me.lblInstitution = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtInstitution = New System.Windows.Forms.TextBox
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblIP = New System.Windows.Forms.Label
        Me.lblIPAddress = New System.Windows.Forms.Label
        Me.pbox = New System.Windows.Forms.PictureBox
        Me.txtTextRight = New System.Windows.Forms.TextBox
        Me.lblTextRight = New System.Windows.Forms.Label
        CType(Me.pbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 42)
        Me.Label1.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblName.Location = New System.Drawing.Point(15, 57)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(99, 20)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Your Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEmail
        '
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblEmail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEmail.Location = New System.Drawing.Point(15, 105)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(99, 20)
        Me.lblEmail.TabIndex = 3
        Me.lblEmail.Text = "E-mail"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInstitution
        '
        Me.lblInstitution.BackColor = System.Drawing.Color.Transparent
        Me.lblInstitution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstitution.Location = New System.Drawing.Point(15, 129)
        Me.lblInstitution.Name = "lblInstitution"
        Me.lblInstitution.Size = New System.Drawing.Size(99, 20)
        Me.lblInstitution.TabIndex = 4
        Me.lblInstitution.Text = "Institution"
        Me.lblInstitution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(123, 57)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(222, 20)
        Me.txtName.TabIndex = 5
        Me.txtName.WordWrap = False
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(123, 105)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(222, 20)
        Me.txtEmail.TabIndex = 7
        Me.txtEmail.WordWrap = False
        '
        'txtInstitution
        '
        Me.txtInstitution.Location = New System.Drawing.Point(123, 129)
        Me.txtInstitution.Name = "txtInstitution"
        Me.txtInstitution.Size = New System.Drawing.Size(222, 20)
        Me.txtInstitution.TabIndex = 8
        Me.txtInstitution.WordWrap = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(12, 208)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(330, 176)
        Me.RichTextBox1.TabIndex = 11
        Me.RichTextBox1.Text = ""
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(55, 390)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(116, 25)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Submit"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(177, 390)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(116, 25)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 418)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(368, 31)
        Me.lblStatus.TabIndex = 14
        Me.lblStatus.Text = "Status"
        '
        'lblIP
        '
        Me.lblIP.BackColor = System.Drawing.Color.Transparent
        Me.lblIP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIP.Location = New System.Drawing.Point(15, 81)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(99, 20)
        Me.lblIP.TabIndex = 2
        Me.lblIP.Text = "You IP Address"
        Me.lblIP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIPAddress
        '
        Me.lblIPAddress.Location = New System.Drawing.Point(123, 82)
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(222, 20)
        Me.lblIPAddress.TabIndex = 15
        Me.lblIPAddress.Text = "IP Address"
        Me.lblIPAddress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbox
        '
        Me.pbox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox.Location = New System.Drawing.Point(241, 166)
        Me.pbox.Name = "pbox"
        Me.pbox.Size = New System.Drawing.Size(101, 23)
        Me.pbox.TabIndex = 18
        Me.pbox.TabStop = False
        '
        'txtTextRight
        '
        Me.txtTextRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTextRight.Location = New System.Drawing.Point(161, 164)
        Me.txtTextRight.Multiline = True
        Me.txtTextRight.Name = "txtTextRight"
        Me.txtTextRight.Size = New System.Drawing.Size(74, 25)
        Me.txtTextRight.TabIndex = 16
        Me.txtTextRight.WordWrap = False
        '
        'lblTextRight
        '
        Me.lblTextRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextRight.Location = New System.Drawing.Point(12, 152)
        Me.lblTextRight.Name = "lblTextRight"
        Me.lblTextRight.Size = New System.Drawing.Size(143, 43)
        Me.lblTextRight.TabIndex = 17
        Me.lblTextRight.Text = "Security check: enter the characters shown to the right"
        Me.lblTextRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSupportRequest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 449)
        Me.Controls.Add(Me.pbox)
        Me.Controls.Add(Me.txtTextRight)
        Me.Controls.Add(Me.lblTextRight)
        Me.Controls.Add(Me.lblIPAddress)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.txtInstitution)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblInstitution)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblIP)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSupportRequest"
        Me.Text = "Support"
        CType(Me.pbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblInstitution As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtInstitution As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents lblIPAddress As System.Windows.Forms.Label
    Friend WithEvents pbox As System.Windows.Forms.PictureBox
    Friend WithEvents txtTextRight As System.Windows.Forms.TextBox
    Friend WithEvents lblTextRight As System.Windows.Forms.Label
End Class
