<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCAPMTutor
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCAPMTutor))
        Me.pBox = New System.Windows.Forms.PictureBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.UserTipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlwaysVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenParameterWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResetParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Grid1 = New AxMSFlexGridLib.AxMSFlexGrid
        Me.cmdClearDisplay = New System.Windows.Forms.Button
        Me.chkClearPlot = New System.Windows.Forms.CheckBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.txtXRight = New System.Windows.Forms.TextBox
        Me.txtXLeft = New System.Windows.Forms.TextBox
        Me.txtYBottom = New System.Windows.Forms.TextBox
        Me.txtYTop = New System.Windows.Forms.TextBox
        Me.chkManualScale = New System.Windows.Forms.CheckBox
        Me.cmdDefaultScale = New System.Windows.Forms.Button
        Me.chkNaiveRandom = New System.Windows.Forms.CheckBox
        Me.cmdNaiveGo = New System.Windows.Forms.Button
        Me.rdNaiveOne = New System.Windows.Forms.RadioButton
        Me.rdIndivCovar = New System.Windows.Forms.RadioButton
        Me.rdIndivSML = New System.Windows.Forms.RadioButton
        Me.cmdIndivGo = New System.Windows.Forms.Button
        Me.rdIndivRR = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdManual = New System.Windows.Forms.RadioButton
        Me.cmbNrandom = New System.Windows.Forms.ComboBox
        Me.rdRandom = New System.Windows.Forms.RadioButton
        Me.rdAllStocks = New System.Windows.Forms.RadioButton
        Me.grpSubject = New System.Windows.Forms.GroupBox
        Me.rdEff = New System.Windows.Forms.RadioButton
        Me.rdNaive = New System.Windows.Forms.RadioButton
        Me.rdIndiv = New System.Windows.Forms.RadioButton
        Me.grpSelectStocks = New System.Windows.Forms.GroupBox
        Me.cmdStocksSelectedCancel = New System.Windows.Forms.Button
        Me.cmdStocksSelected = New System.Windows.Forms.Button
        Me.cmdClearSelections = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.grpEffOptions = New System.Windows.Forms.GroupBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.rdLinesDots = New System.Windows.Forms.RadioButton
        Me.rdDotsOnly = New System.Windows.Forms.RadioButton
        Me.grpNaive = New System.Windows.Forms.GroupBox
        Me.btnAll = New System.Windows.Forms.Button
        Me.cmdNaiveRestart = New System.Windows.Forms.Button
        Me.rdNaivePlotSelection = New System.Windows.Forms.RadioButton
        Me.grpIndiv = New System.Windows.Forms.GroupBox
        Me.chkCorr = New System.Windows.Forms.CheckBox
        Me.grpEff = New System.Windows.Forms.GroupBox
        Me.cmdEffCancel = New System.Windows.Forms.Button
        Me.cmdEffGo = New System.Windows.Forms.Button
        Me.chkEffNewSample = New System.Windows.Forms.CheckBox
        Me.rdEffSS = New System.Windows.Forms.RadioButton
        Me.rdEffNoSS = New System.Windows.Forms.RadioButton
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lblXAxis = New System.Windows.Forms.Label
        Me.lblYAxis = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkCAPMReturns = New System.Windows.Forms.CheckBox
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.grpSubject.SuspendLayout()
        Me.grpSelectStocks.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.grpEffOptions.SuspendLayout()
        Me.grpNaive.SuspendLayout()
        Me.grpIndiv.SuspendLayout()
        Me.grpEff.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pBox
        '
        Me.pBox.BackColor = System.Drawing.Color.Gray
        Me.pBox.Location = New System.Drawing.Point(54, 0)
        Me.pBox.Name = "pBox"
        Me.pBox.Size = New System.Drawing.Size(405, 271)
        Me.pBox.TabIndex = 0
        Me.pBox.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserTipToolStripMenuItem, Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.ParametersToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(934, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'UserTipToolStripMenuItem
        '
        Me.UserTipToolStripMenuItem.Image = CType(resources.GetObject("UserTipToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UserTipToolStripMenuItem.Name = "UserTipToolStripMenuItem"
        Me.UserTipToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.UserTipToolStripMenuItem.Text = "&User Tip"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CopyAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'CopyAllToolStripMenuItem
        '
        Me.CopyAllToolStripMenuItem.Name = "CopyAllToolStripMenuItem"
        Me.CopyAllToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.CopyAllToolStripMenuItem.Text = "Copy &All"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlwaysVisibleToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'AlwaysVisibleToolStripMenuItem
        '
        Me.AlwaysVisibleToolStripMenuItem.Name = "AlwaysVisibleToolStripMenuItem"
        Me.AlwaysVisibleToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AlwaysVisibleToolStripMenuItem.Text = "Always Visible"
        '
        'ParametersToolStripMenuItem
        '
        Me.ParametersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenParameterWindowToolStripMenuItem, Me.ResetParametersToolStripMenuItem})
        Me.ParametersToolStripMenuItem.Name = "ParametersToolStripMenuItem"
        Me.ParametersToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.ParametersToolStripMenuItem.Text = "&Parameters"
        '
        'OpenParameterWindowToolStripMenuItem
        '
        Me.OpenParameterWindowToolStripMenuItem.Name = "OpenParameterWindowToolStripMenuItem"
        Me.OpenParameterWindowToolStripMenuItem.Size = New System.Drawing.Size(307, 22)
        Me.OpenParameterWindowToolStripMenuItem.Text = "Open Parameter Window"
        '
        'ResetParametersToolStripMenuItem
        '
        Me.ResetParametersToolStripMenuItem.Name = "ResetParametersToolStripMenuItem"
        Me.ResetParametersToolStripMenuItem.Size = New System.Drawing.Size(307, 22)
        Me.ResetParametersToolStripMenuItem.Text = "Update Parameters from Parameter Window"
        '
        'Grid1
        '
        Me.Grid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid1.Location = New System.Drawing.Point(0, 0)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.OcxState = CType(resources.GetObject("Grid1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Grid1.Size = New System.Drawing.Size(467, 246)
        Me.Grid1.TabIndex = 2
        '
        'cmdClearDisplay
        '
        Me.cmdClearDisplay.Location = New System.Drawing.Point(3, 43)
        Me.cmdClearDisplay.Name = "cmdClearDisplay"
        Me.cmdClearDisplay.Size = New System.Drawing.Size(66, 22)
        Me.cmdClearDisplay.TabIndex = 11
        Me.cmdClearDisplay.Text = "Clear Plot"
        Me.cmdClearDisplay.UseVisualStyleBackColor = True
        '
        'chkClearPlot
        '
        Me.chkClearPlot.AutoSize = True
        Me.chkClearPlot.Location = New System.Drawing.Point(70, 47)
        Me.chkClearPlot.Name = "chkClearPlot"
        Me.chkClearPlot.Size = New System.Drawing.Size(122, 17)
        Me.chkClearPlot.TabIndex = 15
        Me.chkClearPlot.Text = "Clear Before Plotting"
        Me.chkClearPlot.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.LightCoral
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Location = New System.Drawing.Point(10, 343)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(201, 37)
        Me.lblStatus.TabIndex = 25
        Me.lblStatus.Text = "Status"
        '
        'txtXRight
        '
        Me.txtXRight.Location = New System.Drawing.Point(409, 276)
        Me.txtXRight.Name = "txtXRight"
        Me.txtXRight.Size = New System.Drawing.Size(50, 20)
        Me.txtXRight.TabIndex = 26
        '
        'txtXLeft
        '
        Me.txtXLeft.Location = New System.Drawing.Point(54, 275)
        Me.txtXLeft.Name = "txtXLeft"
        Me.txtXLeft.Size = New System.Drawing.Size(50, 20)
        Me.txtXLeft.TabIndex = 27
        '
        'txtYBottom
        '
        Me.txtYBottom.Location = New System.Drawing.Point(0, 252)
        Me.txtYBottom.Name = "txtYBottom"
        Me.txtYBottom.Size = New System.Drawing.Size(50, 20)
        Me.txtYBottom.TabIndex = 28
        '
        'txtYTop
        '
        Me.txtYTop.Location = New System.Drawing.Point(0, 0)
        Me.txtYTop.Name = "txtYTop"
        Me.txtYTop.Size = New System.Drawing.Size(50, 20)
        Me.txtYTop.TabIndex = 29
        '
        'chkManualScale
        '
        Me.chkManualScale.AutoSize = True
        Me.chkManualScale.Location = New System.Drawing.Point(14, 96)
        Me.chkManualScale.Name = "chkManualScale"
        Me.chkManualScale.Size = New System.Drawing.Size(121, 17)
        Me.chkManualScale.TabIndex = 30
        Me.chkManualScale.Text = "Use Depicted Scale"
        Me.chkManualScale.UseVisualStyleBackColor = True
        '
        'cmdDefaultScale
        '
        Me.cmdDefaultScale.Location = New System.Drawing.Point(39, 70)
        Me.cmdDefaultScale.Name = "cmdDefaultScale"
        Me.cmdDefaultScale.Size = New System.Drawing.Size(116, 20)
        Me.cmdDefaultScale.TabIndex = 31
        Me.cmdDefaultScale.Text = "Set Default Scale"
        Me.cmdDefaultScale.UseVisualStyleBackColor = True
        '
        'chkNaiveRandom
        '
        Me.chkNaiveRandom.Enabled = False
        Me.chkNaiveRandom.Location = New System.Drawing.Point(6, 63)
        Me.chkNaiveRandom.Name = "chkNaiveRandom"
        Me.chkNaiveRandom.Size = New System.Drawing.Size(182, 17)
        Me.chkNaiveRandom.TabIndex = 4
        Me.chkNaiveRandom.Text = "Randomize the number of stocks"
        Me.chkNaiveRandom.UseVisualStyleBackColor = True
        '
        'cmdNaiveGo
        '
        Me.cmdNaiveGo.Location = New System.Drawing.Point(6, 86)
        Me.cmdNaiveGo.Name = "cmdNaiveGo"
        Me.cmdNaiveGo.Size = New System.Drawing.Size(61, 22)
        Me.cmdNaiveGo.TabIndex = 3
        Me.cmdNaiveGo.Text = "Go"
        Me.cmdNaiveGo.UseVisualStyleBackColor = True
        '
        'rdNaiveOne
        '
        Me.rdNaiveOne.Checked = True
        Me.rdNaiveOne.Location = New System.Drawing.Point(6, 40)
        Me.rdNaiveOne.Name = "rdNaiveOne"
        Me.rdNaiveOne.Size = New System.Drawing.Size(161, 17)
        Me.rdNaiveOne.TabIndex = 0
        Me.rdNaiveOne.TabStop = True
        Me.rdNaiveOne.Text = "Plot Random Selection"
        Me.rdNaiveOne.UseVisualStyleBackColor = True
        '
        'rdIndivCovar
        '
        Me.rdIndivCovar.AutoSize = True
        Me.rdIndivCovar.Location = New System.Drawing.Point(6, 63)
        Me.rdIndivCovar.Name = "rdIndivCovar"
        Me.rdIndivCovar.Size = New System.Drawing.Size(140, 17)
        Me.rdIndivCovar.TabIndex = 5
        Me.rdIndivCovar.Text = "Show Covariance Matrix"
        Me.rdIndivCovar.UseVisualStyleBackColor = True
        '
        'rdIndivSML
        '
        Me.rdIndivSML.AutoSize = True
        Me.rdIndivSML.Location = New System.Drawing.Point(6, 40)
        Me.rdIndivSML.Name = "rdIndivSML"
        Me.rdIndivSML.Size = New System.Drawing.Size(122, 17)
        Me.rdIndivSML.TabIndex = 4
        Me.rdIndivSML.Text = "Security Market Line"
        Me.rdIndivSML.UseVisualStyleBackColor = True
        '
        'cmdIndivGo
        '
        Me.cmdIndivGo.Location = New System.Drawing.Point(96, 82)
        Me.cmdIndivGo.Name = "cmdIndivGo"
        Me.cmdIndivGo.Size = New System.Drawing.Size(78, 22)
        Me.cmdIndivGo.TabIndex = 3
        Me.cmdIndivGo.Text = "Go"
        Me.cmdIndivGo.UseVisualStyleBackColor = True
        '
        'rdIndivRR
        '
        Me.rdIndivRR.AutoSize = True
        Me.rdIndivRR.Checked = True
        Me.rdIndivRR.Location = New System.Drawing.Point(6, 19)
        Me.rdIndivRR.Name = "rdIndivRR"
        Me.rdIndivRR.Size = New System.Drawing.Size(102, 17)
        Me.rdIndivRR.TabIndex = 0
        Me.rdIndivRR.TabStop = True
        Me.rdIndivRR.Text = "Plot Risk Return"
        Me.rdIndivRR.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdManual)
        Me.GroupBox1.Controls.Add(Me.cmbNrandom)
        Me.GroupBox1.Controls.Add(Me.rdRandom)
        Me.GroupBox1.Controls.Add(Me.rdAllStocks)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(201, 92)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the stocks to use"
        '
        'rdManual
        '
        Me.rdManual.AutoSize = True
        Me.rdManual.Location = New System.Drawing.Point(6, 63)
        Me.rdManual.Name = "rdManual"
        Me.rdManual.Size = New System.Drawing.Size(127, 17)
        Me.rdManual.TabIndex = 20
        Me.rdManual.Text = "Pick Stocks Manually"
        Me.rdManual.UseVisualStyleBackColor = True
        '
        'cmbNrandom
        '
        Me.cmbNrandom.FormattingEnabled = True
        Me.cmbNrandom.Location = New System.Drawing.Point(117, 36)
        Me.cmbNrandom.Name = "cmbNrandom"
        Me.cmbNrandom.Size = New System.Drawing.Size(58, 21)
        Me.cmbNrandom.TabIndex = 19
        '
        'rdRandom
        '
        Me.rdRandom.AutoSize = True
        Me.rdRandom.Checked = True
        Me.rdRandom.Location = New System.Drawing.Point(6, 40)
        Me.rdRandom.Name = "rdRandom"
        Me.rdRandom.Size = New System.Drawing.Size(105, 17)
        Me.rdRandom.TabIndex = 18
        Me.rdRandom.TabStop = True
        Me.rdRandom.Text = "Randomly Select"
        Me.rdRandom.UseVisualStyleBackColor = True
        '
        'rdAllStocks
        '
        Me.rdAllStocks.AutoSize = True
        Me.rdAllStocks.Location = New System.Drawing.Point(6, 19)
        Me.rdAllStocks.Name = "rdAllStocks"
        Me.rdAllStocks.Size = New System.Drawing.Size(94, 17)
        Me.rdAllStocks.TabIndex = 1
        Me.rdAllStocks.Text = "Use All Stocks"
        Me.rdAllStocks.UseVisualStyleBackColor = True
        '
        'grpSubject
        '
        Me.grpSubject.Controls.Add(Me.rdEff)
        Me.grpSubject.Controls.Add(Me.rdNaive)
        Me.grpSubject.Controls.Add(Me.rdIndiv)
        Me.grpSubject.Location = New System.Drawing.Point(10, 124)
        Me.grpSubject.Name = "grpSubject"
        Me.grpSubject.Size = New System.Drawing.Size(201, 92)
        Me.grpSubject.TabIndex = 42
        Me.grpSubject.TabStop = False
        Me.grpSubject.Text = "Select what you want to study"
        '
        'rdEff
        '
        Me.rdEff.AutoSize = True
        Me.rdEff.Location = New System.Drawing.Point(11, 67)
        Me.rdEff.Name = "rdEff"
        Me.rdEff.Size = New System.Drawing.Size(106, 17)
        Me.rdEff.TabIndex = 2
        Me.rdEff.Text = "Efficient Frontiers"
        Me.rdEff.UseVisualStyleBackColor = True
        '
        'rdNaive
        '
        Me.rdNaive.AutoSize = True
        Me.rdNaive.Location = New System.Drawing.Point(11, 44)
        Me.rdNaive.Name = "rdNaive"
        Me.rdNaive.Size = New System.Drawing.Size(122, 17)
        Me.rdNaive.TabIndex = 1
        Me.rdNaive.Text = "Naive Diversification"
        Me.rdNaive.UseVisualStyleBackColor = True
        '
        'rdIndiv
        '
        Me.rdIndiv.AutoSize = True
        Me.rdIndiv.Checked = True
        Me.rdIndiv.Location = New System.Drawing.Point(11, 20)
        Me.rdIndiv.Name = "rdIndiv"
        Me.rdIndiv.Size = New System.Drawing.Size(119, 17)
        Me.rdIndiv.TabIndex = 0
        Me.rdIndiv.TabStop = True
        Me.rdIndiv.Text = "Individual Securities"
        Me.rdIndiv.UseVisualStyleBackColor = True
        '
        'grpSelectStocks
        '
        Me.grpSelectStocks.Controls.Add(Me.cmdStocksSelectedCancel)
        Me.grpSelectStocks.Controls.Add(Me.cmdStocksSelected)
        Me.grpSelectStocks.Controls.Add(Me.cmdClearSelections)
        Me.grpSelectStocks.Controls.Add(Me.cmdSelectAll)
        Me.grpSelectStocks.Controls.Add(Me.Label1)
        Me.grpSelectStocks.ForeColor = System.Drawing.Color.Teal
        Me.grpSelectStocks.Location = New System.Drawing.Point(217, 46)
        Me.grpSelectStocks.Name = "grpSelectStocks"
        Me.grpSelectStocks.Size = New System.Drawing.Size(194, 114)
        Me.grpSelectStocks.TabIndex = 44
        Me.grpSelectStocks.TabStop = False
        Me.grpSelectStocks.Text = "Manually Select Stocks"
        '
        'cmdStocksSelectedCancel
        '
        Me.cmdStocksSelectedCancel.Location = New System.Drawing.Point(98, 84)
        Me.cmdStocksSelectedCancel.Name = "cmdStocksSelectedCancel"
        Me.cmdStocksSelectedCancel.Size = New System.Drawing.Size(78, 21)
        Me.cmdStocksSelectedCancel.TabIndex = 4
        Me.cmdStocksSelectedCancel.Text = "Cancel"
        Me.cmdStocksSelectedCancel.UseVisualStyleBackColor = True
        '
        'cmdStocksSelected
        '
        Me.cmdStocksSelected.Location = New System.Drawing.Point(14, 84)
        Me.cmdStocksSelected.Name = "cmdStocksSelected"
        Me.cmdStocksSelected.Size = New System.Drawing.Size(78, 21)
        Me.cmdStocksSelected.TabIndex = 3
        Me.cmdStocksSelected.Text = "Done"
        Me.cmdStocksSelected.UseVisualStyleBackColor = True
        '
        'cmdClearSelections
        '
        Me.cmdClearSelections.Location = New System.Drawing.Point(98, 57)
        Me.cmdClearSelections.Name = "cmdClearSelections"
        Me.cmdClearSelections.Size = New System.Drawing.Size(78, 21)
        Me.cmdClearSelections.TabIndex = 2
        Me.cmdClearSelections.Text = "Clear All"
        Me.cmdClearSelections.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(14, 57)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(78, 21)
        Me.cmdSelectAll.TabIndex = 1
        Me.cmdSelectAll.Text = "Select All"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Click on the names of the stocks to select/deselect"
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.chkCAPMReturns)
        Me.grpOptions.Controls.Add(Me.cmdDefaultScale)
        Me.grpOptions.Controls.Add(Me.grpEffOptions)
        Me.grpOptions.Controls.Add(Me.chkClearPlot)
        Me.grpOptions.Controls.Add(Me.cmdClearDisplay)
        Me.grpOptions.Controls.Add(Me.chkManualScale)
        Me.grpOptions.ForeColor = System.Drawing.Color.DarkBlue
        Me.grpOptions.Location = New System.Drawing.Point(10, 383)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(201, 219)
        Me.grpOptions.TabIndex = 45
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'grpEffOptions
        '
        Me.grpEffOptions.Controls.Add(Me.RadioButton1)
        Me.grpEffOptions.Controls.Add(Me.rdLinesDots)
        Me.grpEffOptions.Controls.Add(Me.rdDotsOnly)
        Me.grpEffOptions.Location = New System.Drawing.Point(11, 116)
        Me.grpEffOptions.Name = "grpEffOptions"
        Me.grpEffOptions.Size = New System.Drawing.Size(137, 94)
        Me.grpEffOptions.TabIndex = 35
        Me.grpEffOptions.TabStop = False
        Me.grpEffOptions.Text = "Efficient Frontier"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 65)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(95, 17)
        Me.RadioButton1.TabIndex = 34
        Me.RadioButton1.Text = "Plot Lines Only"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'rdLinesDots
        '
        Me.rdLinesDots.AutoSize = True
        Me.rdLinesDots.Checked = True
        Me.rdLinesDots.Location = New System.Drawing.Point(6, 19)
        Me.rdLinesDots.Name = "rdLinesDots"
        Me.rdLinesDots.Size = New System.Drawing.Size(117, 17)
        Me.rdLinesDots.TabIndex = 32
        Me.rdLinesDots.TabStop = True
        Me.rdLinesDots.Text = "Plot Lines and Dots"
        Me.rdLinesDots.UseVisualStyleBackColor = True
        '
        'rdDotsOnly
        '
        Me.rdDotsOnly.AutoSize = True
        Me.rdDotsOnly.Location = New System.Drawing.Point(6, 42)
        Me.rdDotsOnly.Name = "rdDotsOnly"
        Me.rdDotsOnly.Size = New System.Drawing.Size(92, 17)
        Me.rdDotsOnly.TabIndex = 33
        Me.rdDotsOnly.Text = "Plot Dots Only"
        Me.rdDotsOnly.UseVisualStyleBackColor = True
        '
        'grpNaive
        '
        Me.grpNaive.Controls.Add(Me.btnAll)
        Me.grpNaive.Controls.Add(Me.cmdNaiveRestart)
        Me.grpNaive.Controls.Add(Me.rdNaivePlotSelection)
        Me.grpNaive.Controls.Add(Me.cmdNaiveGo)
        Me.grpNaive.Controls.Add(Me.chkNaiveRandom)
        Me.grpNaive.Controls.Add(Me.rdNaiveOne)
        Me.grpNaive.ForeColor = System.Drawing.Color.BlueViolet
        Me.grpNaive.Location = New System.Drawing.Point(10, 221)
        Me.grpNaive.Name = "grpNaive"
        Me.grpNaive.Size = New System.Drawing.Size(201, 114)
        Me.grpNaive.TabIndex = 46
        Me.grpNaive.TabStop = False
        Me.grpNaive.Text = "Naive Diversification"
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(70, 86)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(61, 22)
        Me.btnAll.TabIndex = 7
        Me.btnAll.Text = "All"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'cmdNaiveRestart
        '
        Me.cmdNaiveRestart.Location = New System.Drawing.Point(134, 86)
        Me.cmdNaiveRestart.Name = "cmdNaiveRestart"
        Me.cmdNaiveRestart.Size = New System.Drawing.Size(61, 22)
        Me.cmdNaiveRestart.TabIndex = 6
        Me.cmdNaiveRestart.Text = "Restart"
        Me.cmdNaiveRestart.UseVisualStyleBackColor = True
        '
        'rdNaivePlotSelection
        '
        Me.rdNaivePlotSelection.AutoSize = True
        Me.rdNaivePlotSelection.Location = New System.Drawing.Point(6, 17)
        Me.rdNaivePlotSelection.Name = "rdNaivePlotSelection"
        Me.rdNaivePlotSelection.Size = New System.Drawing.Size(90, 17)
        Me.rdNaivePlotSelection.TabIndex = 5
        Me.rdNaivePlotSelection.Text = "Plot Selection"
        Me.rdNaivePlotSelection.UseVisualStyleBackColor = True
        '
        'grpIndiv
        '
        Me.grpIndiv.Controls.Add(Me.chkCorr)
        Me.grpIndiv.Controls.Add(Me.cmdIndivGo)
        Me.grpIndiv.Controls.Add(Me.rdIndivCovar)
        Me.grpIndiv.Controls.Add(Me.rdIndivRR)
        Me.grpIndiv.Controls.Add(Me.rdIndivSML)
        Me.grpIndiv.ForeColor = System.Drawing.Color.Fuchsia
        Me.grpIndiv.Location = New System.Drawing.Point(237, 288)
        Me.grpIndiv.Name = "grpIndiv"
        Me.grpIndiv.Size = New System.Drawing.Size(194, 114)
        Me.grpIndiv.TabIndex = 47
        Me.grpIndiv.TabStop = False
        Me.grpIndiv.Text = "Individual Securities"
        '
        'chkCorr
        '
        Me.chkCorr.AutoSize = True
        Me.chkCorr.Enabled = False
        Me.chkCorr.Location = New System.Drawing.Point(6, 86)
        Me.chkCorr.Name = "chkCorr"
        Me.chkCorr.Size = New System.Drawing.Size(81, 17)
        Me.chkCorr.TabIndex = 6
        Me.chkCorr.Text = "Correlations"
        Me.chkCorr.UseVisualStyleBackColor = True
        '
        'grpEff
        '
        Me.grpEff.Controls.Add(Me.cmdEffCancel)
        Me.grpEff.Controls.Add(Me.cmdEffGo)
        Me.grpEff.Controls.Add(Me.chkEffNewSample)
        Me.grpEff.Controls.Add(Me.rdEffSS)
        Me.grpEff.Controls.Add(Me.rdEffNoSS)
        Me.grpEff.ForeColor = System.Drawing.Color.Crimson
        Me.grpEff.Location = New System.Drawing.Point(231, 168)
        Me.grpEff.Name = "grpEff"
        Me.grpEff.Size = New System.Drawing.Size(194, 114)
        Me.grpEff.TabIndex = 48
        Me.grpEff.TabStop = False
        Me.grpEff.Text = "Efficient Frontiers"
        '
        'cmdEffCancel
        '
        Me.cmdEffCancel.Enabled = False
        Me.cmdEffCancel.Location = New System.Drawing.Point(102, 82)
        Me.cmdEffCancel.Name = "cmdEffCancel"
        Me.cmdEffCancel.Size = New System.Drawing.Size(75, 22)
        Me.cmdEffCancel.TabIndex = 4
        Me.cmdEffCancel.Text = "Stop"
        Me.cmdEffCancel.UseVisualStyleBackColor = True
        '
        'cmdEffGo
        '
        Me.cmdEffGo.Location = New System.Drawing.Point(18, 82)
        Me.cmdEffGo.Name = "cmdEffGo"
        Me.cmdEffGo.Size = New System.Drawing.Size(75, 22)
        Me.cmdEffGo.TabIndex = 2
        Me.cmdEffGo.Text = "Go"
        Me.cmdEffGo.UseVisualStyleBackColor = True
        '
        'chkEffNewSample
        '
        Me.chkEffNewSample.AutoSize = True
        Me.chkEffNewSample.Location = New System.Drawing.Point(6, 61)
        Me.chkEffNewSample.Name = "chkEffNewSample"
        Me.chkEffNewSample.Size = New System.Drawing.Size(163, 17)
        Me.chkEffNewSample.TabIndex = 3
        Me.chkEffNewSample.Text = "Create a new random sample"
        Me.chkEffNewSample.UseVisualStyleBackColor = True
        '
        'rdEffSS
        '
        Me.rdEffSS.AutoSize = True
        Me.rdEffSS.Checked = True
        Me.rdEffSS.Location = New System.Drawing.Point(6, 19)
        Me.rdEffSS.Name = "rdEffSS"
        Me.rdEffSS.Size = New System.Drawing.Size(119, 17)
        Me.rdEffSS.TabIndex = 0
        Me.rdEffSS.TabStop = True
        Me.rdEffSS.Text = "Short Sales Allowed"
        Me.rdEffSS.UseVisualStyleBackColor = True
        '
        'rdEffNoSS
        '
        Me.rdEffNoSS.AutoSize = True
        Me.rdEffNoSS.Location = New System.Drawing.Point(6, 40)
        Me.rdEffNoSS.Name = "rdEffNoSS"
        Me.rdEffNoSS.Size = New System.Drawing.Size(139, 17)
        Me.rdEffNoSS.TabIndex = 1
        Me.rdEffNoSS.Text = "Short Sales Not Allowed"
        Me.rdEffNoSS.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Location = New System.Drawing.Point(454, 27)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblXAxis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblYAxis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pBox)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtYTop)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtYBottom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtXLeft)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtXRight)
        Me.SplitContainer1.Panel1MinSize = 50
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Grid1)
        Me.SplitContainer1.Size = New System.Drawing.Size(471, 557)
        Me.SplitContainer1.SplitterDistance = 303
        Me.SplitContainer1.TabIndex = 50
        '
        'lblXAxis
        '
        Me.lblXAxis.AutoSize = True
        Me.lblXAxis.Location = New System.Drawing.Point(210, 280)
        Me.lblXAxis.Name = "lblXAxis"
        Me.lblXAxis.Size = New System.Drawing.Size(35, 13)
        Me.lblXAxis.TabIndex = 31
        Me.lblXAxis.Text = "X axis"
        '
        'lblYAxis
        '
        Me.lblYAxis.Location = New System.Drawing.Point(36, 59)
        Me.lblYAxis.Name = "lblYAxis"
        Me.lblYAxis.Size = New System.Drawing.Size(12, 158)
        Me.lblYAxis.TabIndex = 30
        Me.lblYAxis.Text = "Y axis"
        Me.lblYAxis.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkCAPMReturns
        '
        Me.chkCAPMReturns.AutoSize = True
        Me.chkCAPMReturns.Location = New System.Drawing.Point(31, 19)
        Me.chkCAPMReturns.Name = "chkCAPMReturns"
        Me.chkCAPMReturns.Size = New System.Drawing.Size(144, 17)
        Me.chkCAPMReturns.TabIndex = 36
        Me.chkCAPMReturns.Text = "CAPM Expected Returns"
        Me.chkCAPMReturns.UseVisualStyleBackColor = True
        '
        'frmCAPMTutor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 607)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.grpEff)
        Me.Controls.Add(Me.grpIndiv)
        Me.Controls.Add(Me.grpNaive)
        Me.Controls.Add(Me.grpSelectStocks)
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.grpSubject)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmCAPMTutor"
        Me.Text = "GARRERIA CAPM Tutor"
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpSubject.ResumeLayout(False)
        Me.grpSubject.PerformLayout()
        Me.grpSelectStocks.ResumeLayout(False)
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.grpEffOptions.ResumeLayout(False)
        Me.grpEffOptions.PerformLayout()
        Me.grpNaive.ResumeLayout(False)
        Me.grpNaive.PerformLayout()
        Me.grpIndiv.ResumeLayout(False)
        Me.grpIndiv.PerformLayout()
        Me.grpEff.ResumeLayout(False)
        Me.grpEff.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pBox As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Grid1 As AxMSFlexGridLib.AxMSFlexGrid
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdClearDisplay As System.Windows.Forms.Button
    Friend WithEvents chkClearPlot As System.Windows.Forms.CheckBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents txtXRight As System.Windows.Forms.TextBox
    Friend WithEvents txtXLeft As System.Windows.Forms.TextBox
    Friend WithEvents txtYBottom As System.Windows.Forms.TextBox
    Friend WithEvents txtYTop As System.Windows.Forms.TextBox
    Friend WithEvents chkManualScale As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDefaultScale As System.Windows.Forms.Button
    Friend WithEvents cmdNaiveGo As System.Windows.Forms.Button
    Friend WithEvents rdNaiveOne As System.Windows.Forms.RadioButton
    Friend WithEvents rdIndivSML As System.Windows.Forms.RadioButton
    Friend WithEvents cmdIndivGo As System.Windows.Forms.Button
    Friend WithEvents rdIndivRR As System.Windows.Forms.RadioButton
    Friend WithEvents rdIndivCovar As System.Windows.Forms.RadioButton
    Friend WithEvents chkNaiveRandom As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdManual As System.Windows.Forms.RadioButton
    Friend WithEvents cmbNrandom As System.Windows.Forms.ComboBox
    Friend WithEvents rdRandom As System.Windows.Forms.RadioButton
    Friend WithEvents rdAllStocks As System.Windows.Forms.RadioButton
    Friend WithEvents grpSubject As System.Windows.Forms.GroupBox
    Friend WithEvents rdEff As System.Windows.Forms.RadioButton
    Friend WithEvents rdNaive As System.Windows.Forms.RadioButton
    Friend WithEvents rdIndiv As System.Windows.Forms.RadioButton
    Friend WithEvents grpSelectStocks As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClearSelections As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdStocksSelected As System.Windows.Forms.Button
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents grpNaive As System.Windows.Forms.GroupBox
    Friend WithEvents grpIndiv As System.Windows.Forms.GroupBox
    Friend WithEvents grpEff As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEffGo As System.Windows.Forms.Button
    Friend WithEvents chkEffNewSample As System.Windows.Forms.CheckBox
    Friend WithEvents rdEffSS As System.Windows.Forms.RadioButton
    Friend WithEvents rdEffNoSS As System.Windows.Forms.RadioButton
    Friend WithEvents cmdStocksSelectedCancel As System.Windows.Forms.Button
    Friend WithEvents rdNaivePlotSelection As System.Windows.Forms.RadioButton
    Friend WithEvents rdDotsOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rdLinesDots As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdEffCancel As System.Windows.Forms.Button
    Friend WithEvents grpEffOptions As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdNaiveRestart As System.Windows.Forms.Button
    Friend WithEvents chkCorr As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblYAxis As System.Windows.Forms.Label
    Friend WithEvents lblXAxis As System.Windows.Forms.Label
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserTipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenParameterWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents chkCAPMReturns As System.Windows.Forms.CheckBox
End Class
