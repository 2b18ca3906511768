<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOPCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOPCalc))
        Me.cmdCalculate = New System.Windows.Forms.Button
        Me.lblPrice = New System.Windows.Forms.Label
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblDelta = New System.Windows.Forms.Label
        Me.lblGamma = New System.Windows.Forms.Label
        Me.lblVega = New System.Windows.Forms.Label
        Me.lblTheta = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtUnderlying = New System.Windows.Forms.TextBox
        Me.txtVolatility = New System.Windows.Forms.TextBox
        Me.txtInterestRate = New System.Windows.Forms.TextBox
        Me.txtMaturity = New System.Windows.Forms.TextBox
        Me.txtStrikePrice = New System.Windows.Forms.TextBox
        Me.txtDivYield = New System.Windows.Forms.TextBox
        Me.txtOptionPrice = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdCall = New System.Windows.Forms.RadioButton
        Me.rdPut = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdAmerican = New System.Windows.Forms.RadioButton
        Me.rdEuropean = New System.Windows.Forms.RadioButton
        Me.chkImpVol = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmbCurrency = New System.Windows.Forms.ComboBox
        Me.cmbOption = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCalculate
        '
        Me.cmdCalculate.Location = New System.Drawing.Point(7, 80)
        Me.cmdCalculate.Name = "cmdCalculate"
        Me.cmdCalculate.Size = New System.Drawing.Size(86, 24)
        Me.cmdCalculate.TabIndex = 0
        Me.cmdCalculate.Text = "Calculate"
        Me.cmdCalculate.UseVisualStyleBackColor = True
        '
        'lblPrice
        '
        Me.lblPrice.BackColor = System.Drawing.Color.LightGray
        Me.lblPrice.Location = New System.Drawing.Point(95, 82)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(185, 20)
        Me.lblPrice.TabIndex = 1
        Me.lblPrice.Text = "Calculated Value"
        Me.lblPrice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDate
        '
        Me.txtDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtDate.Location = New System.Drawing.Point(282, 82)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(82, 20)
        Me.txtDate.TabIndex = 2
        Me.txtDate.Text = "Date"
        Me.txtDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 21)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Delta"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(98, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 21)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Gamma"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(189, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 21)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Vega"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(280, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 21)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Theta"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDelta
        '
        Me.lblDelta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDelta.Location = New System.Drawing.Point(7, 135)
        Me.lblDelta.Name = "lblDelta"
        Me.lblDelta.Size = New System.Drawing.Size(82, 21)
        Me.lblDelta.TabIndex = 7
        Me.lblDelta.Text = "Delta"
        Me.lblDelta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGamma
        '
        Me.lblGamma.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGamma.Location = New System.Drawing.Point(98, 135)
        Me.lblGamma.Name = "lblGamma"
        Me.lblGamma.Size = New System.Drawing.Size(82, 21)
        Me.lblGamma.TabIndex = 8
        Me.lblGamma.Text = "Gamma"
        Me.lblGamma.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVega
        '
        Me.lblVega.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVega.Location = New System.Drawing.Point(189, 135)
        Me.lblVega.Name = "lblVega"
        Me.lblVega.Size = New System.Drawing.Size(82, 21)
        Me.lblVega.TabIndex = 9
        Me.lblVega.Text = "Vega"
        Me.lblVega.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTheta
        '
        Me.lblTheta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTheta.Location = New System.Drawing.Point(282, 135)
        Me.lblTheta.Name = "lblTheta"
        Me.lblTheta.Size = New System.Drawing.Size(82, 21)
        Me.lblTheta.TabIndex = 10
        Me.lblTheta.Text = "Theta"
        Me.lblTheta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Location = New System.Drawing.Point(7, 171)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(111, 21)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Underlying Price"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Location = New System.Drawing.Point(7, 197)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(111, 21)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Volatility"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Location = New System.Drawing.Point(7, 223)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 21)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Interest Rate"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Location = New System.Drawing.Point(7, 249)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(111, 21)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Maturity"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.Location = New System.Drawing.Point(7, 275)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(111, 21)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Strike Price"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Location = New System.Drawing.Point(7, 301)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(111, 21)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Dividend Yield"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Location = New System.Drawing.Point(7, 327)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(111, 21)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "Market Option Price"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtUnderlying
        '
        Me.txtUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtUnderlying.Location = New System.Drawing.Point(124, 171)
        Me.txtUnderlying.Name = "txtUnderlying"
        Me.txtUnderlying.Size = New System.Drawing.Size(85, 20)
        Me.txtUnderlying.TabIndex = 19
        '
        'txtVolatility
        '
        Me.txtVolatility.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtVolatility.Location = New System.Drawing.Point(124, 195)
        Me.txtVolatility.Name = "txtVolatility"
        Me.txtVolatility.Size = New System.Drawing.Size(85, 20)
        Me.txtVolatility.TabIndex = 20
        '
        'txtInterestRate
        '
        Me.txtInterestRate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtInterestRate.Location = New System.Drawing.Point(124, 221)
        Me.txtInterestRate.Name = "txtInterestRate"
        Me.txtInterestRate.Size = New System.Drawing.Size(85, 20)
        Me.txtInterestRate.TabIndex = 21
        '
        'txtMaturity
        '
        Me.txtMaturity.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMaturity.Location = New System.Drawing.Point(124, 249)
        Me.txtMaturity.Name = "txtMaturity"
        Me.txtMaturity.Size = New System.Drawing.Size(85, 20)
        Me.txtMaturity.TabIndex = 22
        '
        'txtStrikePrice
        '
        Me.txtStrikePrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtStrikePrice.Location = New System.Drawing.Point(124, 275)
        Me.txtStrikePrice.Name = "txtStrikePrice"
        Me.txtStrikePrice.Size = New System.Drawing.Size(85, 20)
        Me.txtStrikePrice.TabIndex = 23
        '
        'txtDivYield
        '
        Me.txtDivYield.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtDivYield.Location = New System.Drawing.Point(124, 301)
        Me.txtDivYield.Name = "txtDivYield"
        Me.txtDivYield.Size = New System.Drawing.Size(85, 20)
        Me.txtDivYield.TabIndex = 24
        '
        'txtOptionPrice
        '
        Me.txtOptionPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtOptionPrice.Location = New System.Drawing.Point(124, 327)
        Me.txtOptionPrice.Name = "txtOptionPrice"
        Me.txtOptionPrice.Size = New System.Drawing.Size(85, 20)
        Me.txtOptionPrice.TabIndex = 25
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdCall)
        Me.GroupBox1.Controls.Add(Me.rdPut)
        Me.GroupBox1.Location = New System.Drawing.Point(220, 171)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(142, 73)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        '
        'rdCall
        '
        Me.rdCall.AutoSize = True
        Me.rdCall.Checked = True
        Me.rdCall.Location = New System.Drawing.Point(10, 39)
        Me.rdCall.Name = "rdCall"
        Me.rdCall.Size = New System.Drawing.Size(76, 17)
        Me.rdCall.TabIndex = 1
        Me.rdCall.TabStop = True
        Me.rdCall.Text = "Call Option"
        Me.rdCall.UseVisualStyleBackColor = True
        '
        'rdPut
        '
        Me.rdPut.AutoSize = True
        Me.rdPut.Location = New System.Drawing.Point(10, 16)
        Me.rdPut.Name = "rdPut"
        Me.rdPut.Size = New System.Drawing.Size(75, 17)
        Me.rdPut.TabIndex = 0
        Me.rdPut.Text = "Put Option"
        Me.rdPut.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdAmerican)
        Me.GroupBox2.Controls.Add(Me.rdEuropean)
        Me.GroupBox2.Location = New System.Drawing.Point(220, 250)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(144, 73)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        '
        'rdAmerican
        '
        Me.rdAmerican.AutoSize = True
        Me.rdAmerican.Location = New System.Drawing.Point(10, 42)
        Me.rdAmerican.Name = "rdAmerican"
        Me.rdAmerican.Size = New System.Drawing.Size(103, 17)
        Me.rdAmerican.TabIndex = 3
        Me.rdAmerican.Text = "American Option"
        Me.rdAmerican.UseVisualStyleBackColor = True
        '
        'rdEuropean
        '
        Me.rdEuropean.AutoSize = True
        Me.rdEuropean.Checked = True
        Me.rdEuropean.Location = New System.Drawing.Point(10, 19)
        Me.rdEuropean.Name = "rdEuropean"
        Me.rdEuropean.Size = New System.Drawing.Size(105, 17)
        Me.rdEuropean.TabIndex = 2
        Me.rdEuropean.TabStop = True
        Me.rdEuropean.Text = "European Option"
        Me.rdEuropean.UseVisualStyleBackColor = True
        '
        'chkImpVol
        '
        Me.chkImpVol.AutoSize = True
        Me.chkImpVol.Location = New System.Drawing.Point(232, 329)
        Me.chkImpVol.Name = "chkImpVol"
        Me.chkImpVol.Size = New System.Drawing.Size(100, 17)
        Me.chkImpVol.TabIndex = 0
        Me.chkImpVol.Text = "Implied Volatility"
        Me.chkImpVol.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Red
        Me.Label18.Location = New System.Drawing.Point(4, 72)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(378, 5)
        Me.Label18.TabIndex = 30
        Me.Label18.Visible = False
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(2, 161)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(378, 5)
        Me.Label19.TabIndex = 31
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmbOption)
        Me.GroupBox3.Controls.Add(Me.cmbCurrency)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(375, 63)
        Me.GroupBox3.TabIndex = 32
        Me.GroupBox3.TabStop = False
        '
        'cmbCurrency
        '
        Me.cmbCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurrency.FormattingEnabled = True
        Me.cmbCurrency.Location = New System.Drawing.Point(119, 10)
        Me.cmbCurrency.Name = "cmbCurrency"
        Me.cmbCurrency.Size = New System.Drawing.Size(142, 21)
        Me.cmbCurrency.TabIndex = 0
        '
        'cmbOption
        '
        Me.cmbOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOption.FormattingEnabled = True
        Me.cmbOption.Location = New System.Drawing.Point(7, 36)
        Me.cmbOption.Name = "cmbOption"
        Me.cmbOption.Size = New System.Drawing.Size(362, 21)
        Me.cmbOption.TabIndex = 1
        '
        'frmOPCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(388, 357)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.chkImpVol)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtOptionPrice)
        Me.Controls.Add(Me.txtDivYield)
        Me.Controls.Add(Me.txtStrikePrice)
        Me.Controls.Add(Me.txtMaturity)
        Me.Controls.Add(Me.txtInterestRate)
        Me.Controls.Add(Me.txtVolatility)
        Me.Controls.Add(Me.txtUnderlying)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblTheta)
        Me.Controls.Add(Me.lblVega)
        Me.Controls.Add(Me.lblGamma)
        Me.Controls.Add(Me.lblDelta)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.lblPrice)
        Me.Controls.Add(Me.cmdCalculate)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOPCalc"
        Me.Text = "Option Calculator"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCalculate As System.Windows.Forms.Button
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblDelta As System.Windows.Forms.Label
    Friend WithEvents lblGamma As System.Windows.Forms.Label
    Friend WithEvents lblVega As System.Windows.Forms.Label
    Friend WithEvents lblTheta As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtUnderlying As System.Windows.Forms.TextBox
    Friend WithEvents txtVolatility As System.Windows.Forms.TextBox
    Friend WithEvents txtInterestRate As System.Windows.Forms.TextBox
    Friend WithEvents txtMaturity As System.Windows.Forms.TextBox
    Friend WithEvents txtStrikePrice As System.Windows.Forms.TextBox
    Friend WithEvents txtDivYield As System.Windows.Forms.TextBox
    Friend WithEvents txtOptionPrice As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdCall As System.Windows.Forms.RadioButton
    Friend WithEvents rdPut As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdAmerican As System.Windows.Forms.RadioButton
    Friend WithEvents rdEuropean As System.Windows.Forms.RadioButton
    Friend WithEvents chkImpVol As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbOption As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCurrency As System.Windows.Forms.ComboBox
End Class
