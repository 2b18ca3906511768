<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFutCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFutCalc))
        Me.cmbFut = New System.Windows.Forms.ComboBox
        Me.cmbCurrency = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblStorageCost = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblDivYld = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtDivYield = New System.Windows.Forms.TextBox
        Me.txtInterestRate = New System.Windows.Forms.TextBox
        Me.txtUnderlying = New System.Windows.Forms.TextBox
        Me.txtStorageCost = New System.Windows.Forms.TextBox
        Me.txtMaturity = New System.Windows.Forms.TextBox
        Me.lblTheorVal = New System.Windows.Forms.Label
        Me.cmdCalculate = New System.Windows.Forms.Button
        Me.txtOptionPrice = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.lblImpliedInt = New System.Windows.Forms.Label
        Me.lblImpDiv = New System.Windows.Forms.Label
        Me.lblImpStorage = New System.Windows.Forms.Label
        Me.cmbUndType = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'cmbFut
        '
        Me.cmbFut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFut.FormattingEnabled = True
        Me.cmbFut.Location = New System.Drawing.Point(16, 29)
        Me.cmbFut.Name = "cmbFut"
        Me.cmbFut.Size = New System.Drawing.Size(221, 21)
        Me.cmbFut.TabIndex = 32
        '
        'cmbCurrency
        '
        Me.cmbCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurrency.FormattingEnabled = True
        Me.cmbCurrency.Location = New System.Drawing.Point(54, 2)
        Me.cmbCurrency.Name = "cmbCurrency"
        Me.cmbCurrency.Size = New System.Drawing.Size(142, 21)
        Me.cmbCurrency.TabIndex = 31
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Red
        Me.Label18.Location = New System.Drawing.Point(13, 58)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(224, 5)
        Me.Label18.TabIndex = 33
        Me.Label18.Visible = False
        '
        'lblStorageCost
        '
        Me.lblStorageCost.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStorageCost.Location = New System.Drawing.Point(12, 215)
        Me.lblStorageCost.Name = "lblStorageCost"
        Me.lblStorageCost.Size = New System.Drawing.Size(130, 21)
        Me.lblStorageCost.TabIndex = 38
        Me.lblStorageCost.Text = "Storage Cost"
        Me.lblStorageCost.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Location = New System.Drawing.Point(12, 189)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(130, 21)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "Maturity"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDivYld
        '
        Me.lblDivYld.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDivYld.Location = New System.Drawing.Point(12, 163)
        Me.lblDivYld.Name = "lblDivYld"
        Me.lblDivYld.Size = New System.Drawing.Size(130, 21)
        Me.lblDivYld.TabIndex = 36
        Me.lblDivYld.Text = "Dividend Yield"
        Me.lblDivYld.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Location = New System.Drawing.Point(12, 137)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(130, 21)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Interest Rate"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Location = New System.Drawing.Point(12, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(130, 21)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Underlying Price (Spot)"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDivYield
        '
        Me.txtDivYield.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtDivYield.Location = New System.Drawing.Point(148, 163)
        Me.txtDivYield.Name = "txtDivYield"
        Me.txtDivYield.Size = New System.Drawing.Size(85, 20)
        Me.txtDivYield.TabIndex = 41
        '
        'txtInterestRate
        '
        Me.txtInterestRate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtInterestRate.Location = New System.Drawing.Point(148, 137)
        Me.txtInterestRate.Name = "txtInterestRate"
        Me.txtInterestRate.Size = New System.Drawing.Size(85, 20)
        Me.txtInterestRate.TabIndex = 40
        '
        'txtUnderlying
        '
        Me.txtUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtUnderlying.Location = New System.Drawing.Point(148, 111)
        Me.txtUnderlying.Name = "txtUnderlying"
        Me.txtUnderlying.Size = New System.Drawing.Size(85, 20)
        Me.txtUnderlying.TabIndex = 39
        '
        'txtStorageCost
        '
        Me.txtStorageCost.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtStorageCost.Location = New System.Drawing.Point(148, 215)
        Me.txtStorageCost.Name = "txtStorageCost"
        Me.txtStorageCost.Size = New System.Drawing.Size(85, 20)
        Me.txtStorageCost.TabIndex = 43
        '
        'txtMaturity
        '
        Me.txtMaturity.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMaturity.Location = New System.Drawing.Point(148, 189)
        Me.txtMaturity.Name = "txtMaturity"
        Me.txtMaturity.Size = New System.Drawing.Size(85, 20)
        Me.txtMaturity.TabIndex = 42
        '
        'lblTheorVal
        '
        Me.lblTheorVal.BackColor = System.Drawing.Color.LightGray
        Me.lblTheorVal.Location = New System.Drawing.Point(9, 298)
        Me.lblTheorVal.Name = "lblTheorVal"
        Me.lblTheorVal.Size = New System.Drawing.Size(224, 20)
        Me.lblTheorVal.TabIndex = 45
        Me.lblTheorVal.Text = "Theoretical Price"
        Me.lblTheorVal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdCalculate
        '
        Me.cmdCalculate.Location = New System.Drawing.Point(78, 267)
        Me.cmdCalculate.Name = "cmdCalculate"
        Me.cmdCalculate.Size = New System.Drawing.Size(86, 24)
        Me.cmdCalculate.TabIndex = 44
        Me.cmdCalculate.Text = "Calculate"
        Me.cmdCalculate.UseVisualStyleBackColor = True
        '
        'txtOptionPrice
        '
        Me.txtOptionPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtOptionPrice.Location = New System.Drawing.Point(148, 241)
        Me.txtOptionPrice.Name = "txtOptionPrice"
        Me.txtOptionPrice.Size = New System.Drawing.Size(85, 20)
        Me.txtOptionPrice.TabIndex = 47
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Location = New System.Drawing.Point(12, 241)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(130, 21)
        Me.Label16.TabIndex = 46
        Me.Label16.Text = "Market Futures Price"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblImpliedInt
        '
        Me.lblImpliedInt.BackColor = System.Drawing.Color.LightGray
        Me.lblImpliedInt.Location = New System.Drawing.Point(9, 325)
        Me.lblImpliedInt.Name = "lblImpliedInt"
        Me.lblImpliedInt.Size = New System.Drawing.Size(224, 20)
        Me.lblImpliedInt.TabIndex = 48
        Me.lblImpliedInt.Text = "Implied Interest Rate"
        Me.lblImpliedInt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblImpDiv
        '
        Me.lblImpDiv.BackColor = System.Drawing.Color.LightGray
        Me.lblImpDiv.Location = New System.Drawing.Point(9, 352)
        Me.lblImpDiv.Name = "lblImpDiv"
        Me.lblImpDiv.Size = New System.Drawing.Size(224, 20)
        Me.lblImpDiv.TabIndex = 49
        Me.lblImpDiv.Text = "Implied Dividend Yield"
        Me.lblImpDiv.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblImpStorage
        '
        Me.lblImpStorage.BackColor = System.Drawing.Color.LightGray
        Me.lblImpStorage.Location = New System.Drawing.Point(9, 379)
        Me.lblImpStorage.Name = "lblImpStorage"
        Me.lblImpStorage.Size = New System.Drawing.Size(224, 20)
        Me.lblImpStorage.TabIndex = 50
        Me.lblImpStorage.Text = "Implied Storage Cost"
        Me.lblImpStorage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbUndType
        '
        Me.cmbUndType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUndType.FormattingEnabled = True
        Me.cmbUndType.Location = New System.Drawing.Point(16, 71)
        Me.cmbUndType.Name = "cmbUndType"
        Me.cmbUndType.Size = New System.Drawing.Size(212, 21)
        Me.cmbUndType.TabIndex = 51
        '
        'frmFutCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(250, 411)
        Me.Controls.Add(Me.cmbUndType)
        Me.Controls.Add(Me.lblImpStorage)
        Me.Controls.Add(Me.lblImpDiv)
        Me.Controls.Add(Me.lblImpliedInt)
        Me.Controls.Add(Me.txtOptionPrice)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.lblTheorVal)
        Me.Controls.Add(Me.cmdCalculate)
        Me.Controls.Add(Me.txtStorageCost)
        Me.Controls.Add(Me.txtMaturity)
        Me.Controls.Add(Me.txtDivYield)
        Me.Controls.Add(Me.txtInterestRate)
        Me.Controls.Add(Me.txtUnderlying)
        Me.Controls.Add(Me.lblStorageCost)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblDivYld)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmbFut)
        Me.Controls.Add(Me.cmbCurrency)
        Me.Controls.Add(Me.Label18)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFutCalc"
        Me.Text = "Futures Calculator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbFut As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblStorageCost As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblDivYld As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtDivYield As System.Windows.Forms.TextBox
    Friend WithEvents txtInterestRate As System.Windows.Forms.TextBox
    Friend WithEvents txtUnderlying As System.Windows.Forms.TextBox
    Friend WithEvents txtStorageCost As System.Windows.Forms.TextBox
    Friend WithEvents txtMaturity As System.Windows.Forms.TextBox
    Friend WithEvents lblTheorVal As System.Windows.Forms.Label
    Friend WithEvents cmdCalculate As System.Windows.Forms.Button
    Friend WithEvents txtOptionPrice As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblImpliedInt As System.Windows.Forms.Label
    Friend WithEvents lblImpDiv As System.Windows.Forms.Label
    Friend WithEvents lblImpStorage As System.Windows.Forms.Label
    Friend WithEvents cmbUndType As System.Windows.Forms.ComboBox
End Class
