Partial Class frmDataOutput
#Region "Windows フォーム デザイナで生成されたコード "
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtDx As System.Windows.Forms.TextBox
	Public WithEvents txtDStart As System.Windows.Forms.TextBox
	Public WithEvents txtData As System.Windows.Forms.TextBox
	Public WithEvents cmdEqual As System.Windows.Forms.Button
	Public WithEvents txtProb As System.Windows.Forms.TextBox
	Public WithEvents txtDivdata As System.Windows.Forms.TextBox
	Public WithEvents txtSeed As System.Windows.Forms.TextBox
	Public WithEvents cmdOutput As System.Windows.Forms.Button
	Public WithEvents txtFormat As System.Windows.Forms.TextBox
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	'注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataOutput))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtDx = New System.Windows.Forms.TextBox
		Me.txtDStart = New System.Windows.Forms.TextBox
		Me.optData2 = New System.Windows.Forms.RadioButton
		Me.txtData = New System.Windows.Forms.TextBox
		Me.optData1 = New System.Windows.Forms.RadioButton
		Me.cmdEqual = New System.Windows.Forms.Button
		Me.txtProb = New System.Windows.Forms.TextBox
		Me.txtDivdata = New System.Windows.Forms.TextBox
		Me.optData3 = New System.Windows.Forms.RadioButton
		Me.txtSeed = New System.Windows.Forms.TextBox
		Me.cmdOutput = New System.Windows.Forms.Button
		Me.txtFormat = New System.Windows.Forms.TextBox
		Me.Label17 = New System.Windows.Forms.Label
		Me.Label16 = New System.Windows.Forms.Label
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.rdbDist2 = New System.Windows.Forms.RadioButton
		Me.txtMean1 = New System.Windows.Forms.TextBox
		Me.txtStdev1 = New System.Windows.Forms.TextBox
		Me.txtMean2 = New System.Windows.Forms.TextBox
		Me.txtStdev2 = New System.Windows.Forms.TextBox
		Me.txtCorrel = New System.Windows.Forms.TextBox
		Me.Label27 = New System.Windows.Forms.Label
		Me.cmbSample = New System.Windows.Forms.ComboBox
		Me.lblParam2 = New System.Windows.Forms.Label
		Me.lblParam1 = New System.Windows.Forms.Label
		Me.txtParam2 = New System.Windows.Forms.TextBox
		Me.txtParam1 = New System.Windows.Forms.TextBox
		Me.rdbDist1 = New System.Windows.Forms.RadioButton
		Me.cmdCLimit = New System.Windows.Forms.Button
		Me.txtCLimit = New System.Windows.Forms.TextBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.cmdStat = New System.Windows.Forms.Button
		Me.txtDist = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label14 = New System.Windows.Forms.Label
		Me.Label19 = New System.Windows.Forms.Label
		Me.cmdDensity = New System.Windows.Forms.Button
		Me.cmdComm1 = New System.Windows.Forms.Button
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label18 = New System.Windows.Forms.Label
		Me.chkRange = New System.Windows.Forms.CheckBox
		Me.SuspendLayout()
		'
		'txtDx
		'
		Me.txtDx.AcceptsReturn = True
		Me.txtDx.BackColor = System.Drawing.SystemColors.Window
		Me.txtDx.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDx.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDx.Location = New System.Drawing.Point(91, 182)
		Me.txtDx.MaxLength = 0
		Me.txtDx.Name = "txtDx"
		Me.txtDx.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDx.Size = New System.Drawing.Size(65, 19)
		Me.txtDx.TabIndex = 11
		Me.txtDx.Text = "1"
		'
		'txtDStart
		'
		Me.txtDStart.AcceptsReturn = True
		Me.txtDStart.BackColor = System.Drawing.SystemColors.Window
		Me.txtDStart.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDStart.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDStart.Location = New System.Drawing.Point(91, 161)
		Me.txtDStart.MaxLength = 0
		Me.txtDStart.Name = "txtDStart"
		Me.txtDStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDStart.Size = New System.Drawing.Size(65, 19)
		Me.txtDStart.TabIndex = 10
		Me.txtDStart.Text = "0"
		'
		'optData2
		'
		Me.optData2.BackColor = System.Drawing.SystemColors.Control
		Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData2.Location = New System.Drawing.Point(19, 143)
		Me.optData2.Name = "optData2"
		Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData2.Size = New System.Drawing.Size(113, 16)
		Me.optData2.TabIndex = 9
		Me.optData2.TabStop = True
		Me.optData2.Text = "単調増加･減少"
		Me.optData2.UseVisualStyleBackColor = False
		'
		'txtData
		'
		Me.txtData.AcceptsReturn = True
		Me.txtData.BackColor = System.Drawing.SystemColors.Window
		Me.txtData.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtData.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtData.Location = New System.Drawing.Point(90, 118)
		Me.txtData.MaxLength = 0
		Me.txtData.Name = "txtData"
		Me.txtData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtData.Size = New System.Drawing.Size(66, 19)
		Me.txtData.TabIndex = 8
		Me.txtData.Text = "1"
		'
		'optData1
		'
		Me.optData1.BackColor = System.Drawing.SystemColors.Control
		Me.optData1.Checked = True
		Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData1.Location = New System.Drawing.Point(19, 117)
		Me.optData1.Name = "optData1"
		Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData1.Size = New System.Drawing.Size(65, 24)
		Me.optData1.TabIndex = 7
		Me.optData1.TabStop = True
		Me.optData1.Text = "同一値"
		Me.optData1.UseVisualStyleBackColor = False
		'
		'cmdEqual
		'
		Me.cmdEqual.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEqual.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEqual.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEqual.Location = New System.Drawing.Point(296, 183)
		Me.cmdEqual.Name = "cmdEqual"
		Me.cmdEqual.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEqual.Size = New System.Drawing.Size(58, 23)
		Me.cmdEqual.TabIndex = 15
		Me.cmdEqual.Text = "等確率"
		Me.cmdEqual.UseVisualStyleBackColor = False
		'
		'txtProb
		'
		Me.txtProb.AcceptsReturn = True
		Me.txtProb.BackColor = System.Drawing.SystemColors.Window
		Me.txtProb.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtProb.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtProb.Location = New System.Drawing.Point(250, 162)
		Me.txtProb.MaxLength = 0
		Me.txtProb.Name = "txtProb"
		Me.txtProb.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtProb.Size = New System.Drawing.Size(104, 19)
		Me.txtProb.TabIndex = 14
		'
		'txtDivdata
		'
		Me.txtDivdata.AcceptsReturn = True
		Me.txtDivdata.BackColor = System.Drawing.SystemColors.Window
		Me.txtDivdata.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDivdata.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDivdata.Location = New System.Drawing.Point(250, 142)
		Me.txtDivdata.MaxLength = 0
		Me.txtDivdata.Name = "txtDivdata"
		Me.txtDivdata.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDivdata.Size = New System.Drawing.Size(104, 19)
		Me.txtDivdata.TabIndex = 13
		'
		'optData3
		'
		Me.optData3.BackColor = System.Drawing.SystemColors.Control
		Me.optData3.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData3.Location = New System.Drawing.Point(178, 120)
		Me.optData3.Name = "optData3"
		Me.optData3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData3.Size = New System.Drawing.Size(73, 16)
		Me.optData3.TabIndex = 12
		Me.optData3.TabStop = True
		Me.optData3.Text = "多項乱数"
		Me.optData3.UseVisualStyleBackColor = False
		'
		'txtSeed
		'
		Me.txtSeed.AcceptsReturn = True
		Me.txtSeed.BackColor = System.Drawing.SystemColors.Window
		Me.txtSeed.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSeed.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSeed.Location = New System.Drawing.Point(92, 58)
		Me.txtSeed.MaxLength = 0
		Me.txtSeed.Name = "txtSeed"
		Me.txtSeed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSeed.Size = New System.Drawing.Size(37, 19)
		Me.txtSeed.TabIndex = 2
		Me.txtSeed.Text = "1"
		'
		'cmdOutput
		'
		Me.cmdOutput.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOutput.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOutput.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOutput.Location = New System.Drawing.Point(192, 77)
		Me.cmdOutput.Name = "cmdOutput"
		Me.cmdOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOutput.Size = New System.Drawing.Size(161, 23)
		Me.cmdOutput.TabIndex = 6
		Me.cmdOutput.Text = "データ出力"
		Me.cmdOutput.UseVisualStyleBackColor = False
		'
		'txtFormat
		'
		Me.txtFormat.AcceptsReturn = True
		Me.txtFormat.BackColor = System.Drawing.SystemColors.Window
		Me.txtFormat.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFormat.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFormat.Location = New System.Drawing.Point(92, 79)
		Me.txtFormat.MaxLength = 0
		Me.txtFormat.Name = "txtFormat"
		Me.txtFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFormat.Size = New System.Drawing.Size(37, 19)
		Me.txtFormat.TabIndex = 3
		Me.txtFormat.Text = "0"
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(27, 186)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(48, 16)
		Me.Label17.TabIndex = 39
		Me.Label17.Text = "増加幅"
		Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(27, 165)
		Me.Label16.Name = "Label16"
		Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label16.Size = New System.Drawing.Size(48, 15)
		Me.Label16.TabIndex = 38
		Me.Label16.Text = "初期値"
		Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(200, 188)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(96, 16)
		Me.Label13.TabIndex = 35
		Me.Label13.Text = "カンマ区切り入力"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(178, 166)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(57, 15)
		Me.Label3.TabIndex = 33
		Me.Label3.Text = "確率"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(186, 143)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(48, 15)
		Me.Label2.TabIndex = 32
		Me.Label2.Text = "出力値"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(27, 61)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(55, 16)
		Me.Label6.TabIndex = 26
		Me.Label6.Text = "乱数Seed"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(22, 82)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(60, 15)
		Me.Label5.TabIndex = 25
		Me.Label5.Text = "少数桁数"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'rdbDist2
		'
		Me.rdbDist2.AutoSize = True
		Me.rdbDist2.Location = New System.Drawing.Point(178, 214)
		Me.rdbDist2.Name = "rdbDist2"
		Me.rdbDist2.Size = New System.Drawing.Size(103, 16)
		Me.rdbDist2.TabIndex = 53
		Me.rdbDist2.TabStop = True
		Me.rdbDist2.Text = "２変量正規分布"
		Me.rdbDist2.UseVisualStyleBackColor = True
		'
		'txtMean1
		'
		Me.txtMean1.AcceptsReturn = True
		Me.txtMean1.BackColor = System.Drawing.SystemColors.Window
		Me.txtMean1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMean1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMean1.Location = New System.Drawing.Point(231, 236)
		Me.txtMean1.MaxLength = 0
		Me.txtMean1.Name = "txtMean1"
		Me.txtMean1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMean1.Size = New System.Drawing.Size(34, 19)
		Me.txtMean1.TabIndex = 59
		Me.txtMean1.Text = "50"
		'
		'txtStdev1
		'
		Me.txtStdev1.AcceptsReturn = True
		Me.txtStdev1.BackColor = System.Drawing.SystemColors.Window
		Me.txtStdev1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStdev1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStdev1.Location = New System.Drawing.Point(231, 257)
		Me.txtStdev1.MaxLength = 0
		Me.txtStdev1.Name = "txtStdev1"
		Me.txtStdev1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStdev1.Size = New System.Drawing.Size(34, 19)
		Me.txtStdev1.TabIndex = 60
		Me.txtStdev1.Text = "5"
		'
		'txtMean2
		'
		Me.txtMean2.AcceptsReturn = True
		Me.txtMean2.BackColor = System.Drawing.SystemColors.Window
		Me.txtMean2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMean2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMean2.Location = New System.Drawing.Point(318, 236)
		Me.txtMean2.MaxLength = 0
		Me.txtMean2.Name = "txtMean2"
		Me.txtMean2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMean2.Size = New System.Drawing.Size(34, 19)
		Me.txtMean2.TabIndex = 63
		Me.txtMean2.Text = "100"
		'
		'txtStdev2
		'
		Me.txtStdev2.AcceptsReturn = True
		Me.txtStdev2.BackColor = System.Drawing.SystemColors.Window
		Me.txtStdev2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStdev2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStdev2.Location = New System.Drawing.Point(318, 257)
		Me.txtStdev2.MaxLength = 0
		Me.txtStdev2.Name = "txtStdev2"
		Me.txtStdev2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStdev2.Size = New System.Drawing.Size(34, 19)
		Me.txtStdev2.TabIndex = 64
		Me.txtStdev2.Text = "10"
		'
		'txtCorrel
		'
		Me.txtCorrel.AcceptsReturn = True
		Me.txtCorrel.BackColor = System.Drawing.SystemColors.Window
		Me.txtCorrel.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCorrel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCorrel.Location = New System.Drawing.Point(318, 278)
		Me.txtCorrel.MaxLength = 0
		Me.txtCorrel.Name = "txtCorrel"
		Me.txtCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCorrel.Size = New System.Drawing.Size(34, 19)
		Me.txtCorrel.TabIndex = 67
		Me.txtCorrel.Text = "0.5"
		'
		'Label27
		'
		Me.Label27.AutoSize = True
		Me.Label27.Location = New System.Drawing.Point(22, 306)
		Me.Label27.Name = "Label27"
		Me.Label27.Size = New System.Drawing.Size(53, 12)
		Me.Label27.TabIndex = 83
		Me.Label27.Text = "密度関数"
		'
		'cmbSample
		'
		Me.cmbSample.FormattingEnabled = True
		Me.cmbSample.Location = New System.Drawing.Point(20, 231)
		Me.cmbSample.Name = "cmbSample"
		Me.cmbSample.Size = New System.Drawing.Size(132, 20)
		Me.cmbSample.TabIndex = 108
		'
		'lblParam2
		'
		Me.lblParam2.BackColor = System.Drawing.SystemColors.Control
		Me.lblParam2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblParam2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblParam2.Location = New System.Drawing.Point(29, 277)
		Me.lblParam2.Name = "lblParam2"
		Me.lblParam2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblParam2.Size = New System.Drawing.Size(67, 15)
		Me.lblParam2.TabIndex = 111
		Me.lblParam2.Text = "標準偏差"
		Me.lblParam2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblParam1
		'
		Me.lblParam1.BackColor = System.Drawing.SystemColors.Control
		Me.lblParam1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblParam1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblParam1.Location = New System.Drawing.Point(25, 255)
		Me.lblParam1.Name = "lblParam1"
		Me.lblParam1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblParam1.Size = New System.Drawing.Size(69, 15)
		Me.lblParam1.TabIndex = 112
		Me.lblParam1.Text = "平均"
		Me.lblParam1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtParam2
		'
		Me.txtParam2.AcceptsReturn = True
		Me.txtParam2.BackColor = System.Drawing.SystemColors.Window
		Me.txtParam2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtParam2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtParam2.Location = New System.Drawing.Point(104, 274)
		Me.txtParam2.MaxLength = 0
		Me.txtParam2.Name = "txtParam2"
		Me.txtParam2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtParam2.Size = New System.Drawing.Size(48, 19)
		Me.txtParam2.TabIndex = 110
		'
		'txtParam1
		'
		Me.txtParam1.AcceptsReturn = True
		Me.txtParam1.BackColor = System.Drawing.SystemColors.Window
		Me.txtParam1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtParam1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtParam1.Location = New System.Drawing.Point(104, 253)
		Me.txtParam1.MaxLength = 0
		Me.txtParam1.Name = "txtParam1"
		Me.txtParam1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtParam1.Size = New System.Drawing.Size(48, 19)
		Me.txtParam1.TabIndex = 109
		'
		'rdbDist1
		'
		Me.rdbDist1.BackColor = System.Drawing.SystemColors.Control
		Me.rdbDist1.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdbDist1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdbDist1.Location = New System.Drawing.Point(20, 212)
		Me.rdbDist1.Name = "rdbDist1"
		Me.rdbDist1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdbDist1.Size = New System.Drawing.Size(82, 16)
		Me.rdbDist1.TabIndex = 113
		Me.rdbDist1.TabStop = True
		Me.rdbDist1.Text = "１変量分布"
		Me.rdbDist1.UseVisualStyleBackColor = False
		'
		'cmdCLimit
		'
		Me.cmdCLimit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCLimit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCLimit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCLimit.Location = New System.Drawing.Point(202, 330)
		Me.cmdCLimit.Name = "cmdCLimit"
		Me.cmdCLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCLimit.Size = New System.Drawing.Size(87, 23)
		Me.cmdCLimit.TabIndex = 115
		Me.cmdCLimit.Text = "中心極限定理"
		Me.cmdCLimit.UseVisualStyleBackColor = False
		'
		'txtCLimit
		'
		Me.txtCLimit.AcceptsReturn = True
		Me.txtCLimit.BackColor = System.Drawing.SystemColors.Window
		Me.txtCLimit.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCLimit.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCLimit.Location = New System.Drawing.Point(296, 332)
		Me.txtCLimit.MaxLength = 0
		Me.txtCLimit.Name = "txtCLimit"
		Me.txtCLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCLimit.Size = New System.Drawing.Size(37, 19)
		Me.txtCLimit.TabIndex = 116
		Me.txtCLimit.Text = "1"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(335, 333)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(17, 12)
		Me.Label8.TabIndex = 117
		Me.Label8.Text = "個"
		'
		'cmdStat
		'
		Me.cmdStat.BackColor = System.Drawing.SystemColors.Control
		Me.cmdStat.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdStat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdStat.Location = New System.Drawing.Point(24, 330)
		Me.cmdStat.Name = "cmdStat"
		Me.cmdStat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdStat.Size = New System.Drawing.Size(78, 23)
		Me.cmdStat.TabIndex = 118
		Me.cmdStat.Text = "理論統計量"
		Me.cmdStat.UseVisualStyleBackColor = False
		'
		'txtDist
		'
		Me.txtDist.Location = New System.Drawing.Point(81, 303)
		Me.txtDist.Name = "txtDist"
		Me.txtDist.Size = New System.Drawing.Size(270, 19)
		Me.txtDist.TabIndex = 119
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.Location = New System.Drawing.Point(190, 239)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(37, 12)
		Me.Label9.TabIndex = 120
		Me.Label9.Text = "平均１"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.Location = New System.Drawing.Point(190, 260)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(37, 12)
		Me.Label10.TabIndex = 121
		Me.Label10.Text = "偏差１"
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.Location = New System.Drawing.Point(279, 239)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(37, 12)
		Me.Label11.TabIndex = 122
		Me.Label11.Text = "平均２"
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.Location = New System.Drawing.Point(279, 260)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(37, 12)
		Me.Label14.TabIndex = 123
		Me.Label14.Text = "偏差２"
		'
		'Label19
		'
		Me.Label19.AutoSize = True
		Me.Label19.Location = New System.Drawing.Point(279, 280)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(29, 12)
		Me.Label19.TabIndex = 124
		Me.Label19.Text = "相関"
		'
		'cmdDensity
		'
		Me.cmdDensity.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDensity.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDensity.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDensity.Location = New System.Drawing.Point(108, 330)
		Me.cmdDensity.Name = "cmdDensity"
		Me.cmdDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDensity.Size = New System.Drawing.Size(78, 23)
		Me.cmdDensity.TabIndex = 125
		Me.cmdDensity.Text = "密度関数"
		Me.cmdDensity.UseVisualStyleBackColor = False
		'
		'cmdComm1
		'
		Me.cmdComm1.BackColor = System.Drawing.SystemColors.Control
		Me.cmdComm1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdComm1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdComm1.Location = New System.Drawing.Point(296, 115)
		Me.cmdComm1.Name = "cmdComm1"
		Me.cmdComm1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdComm1.Size = New System.Drawing.Size(58, 23)
		Me.cmdComm1.TabIndex = 126
		Me.cmdComm1.Text = "入力法"
		Me.cmdComm1.UseVisualStyleBackColor = False
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.Location = New System.Drawing.Point(44, 362)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(285, 12)
		Me.Label12.TabIndex = 127
		Me.Label12.Text = "密度関数の参照には、1変量、2変量分布をお使い下さい。"
		'
		'Label18
		'
		Me.Label18.AutoSize = True
		Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label18.Location = New System.Drawing.Point(19, 25)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(77, 16)
		Me.Label18.TabIndex = 128
		Me.Label18.Text = "データ生成"
		'
		'chkRange
		'
		Me.chkRange.AutoSize = True
		Me.chkRange.Location = New System.Drawing.Point(255, 55)
		Me.chkRange.Name = "chkRange"
		Me.chkRange.Size = New System.Drawing.Size(96, 16)
		Me.chkRange.TabIndex = 129
		Me.chkRange.Text = "出力範囲指定"
		Me.chkRange.UseVisualStyleBackColor = True
		'
		'frmDataOutput
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(379, 392)
		Me.Controls.Add(Me.chkRange)
		Me.Controls.Add(Me.Label18)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.cmdComm1)
		Me.Controls.Add(Me.cmdDensity)
		Me.Controls.Add(Me.Label19)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.txtDist)
		Me.Controls.Add(Me.cmdStat)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.txtCLimit)
		Me.Controls.Add(Me.cmdCLimit)
		Me.Controls.Add(Me.rdbDist1)
		Me.Controls.Add(Me.lblParam2)
		Me.Controls.Add(Me.lblParam1)
		Me.Controls.Add(Me.txtParam2)
		Me.Controls.Add(Me.txtParam1)
		Me.Controls.Add(Me.cmbSample)
		Me.Controls.Add(Me.Label27)
		Me.Controls.Add(Me.txtCorrel)
		Me.Controls.Add(Me.txtMean2)
		Me.Controls.Add(Me.txtStdev2)
		Me.Controls.Add(Me.txtDx)
		Me.Controls.Add(Me.txtDStart)
		Me.Controls.Add(Me.optData2)
		Me.Controls.Add(Me.txtData)
		Me.Controls.Add(Me.txtMean1)
		Me.Controls.Add(Me.optData1)
		Me.Controls.Add(Me.cmdEqual)
		Me.Controls.Add(Me.txtStdev1)
		Me.Controls.Add(Me.txtProb)
		Me.Controls.Add(Me.txtDivdata)
		Me.Controls.Add(Me.optData3)
		Me.Controls.Add(Me.txtSeed)
		Me.Controls.Add(Me.cmdOutput)
		Me.Controls.Add(Me.txtFormat)
		Me.Controls.Add(Me.rdbDist2)
		Me.Controls.Add(Me.Label17)
		Me.Controls.Add(Me.Label16)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDataOutput"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "ツール"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	Public WithEvents optData3 As System.Windows.Forms.RadioButton
	Friend WithEvents rdbDist2 As System.Windows.Forms.RadioButton
	Public WithEvents txtMean1 As System.Windows.Forms.TextBox
	Public WithEvents txtStdev1 As System.Windows.Forms.TextBox
	Public WithEvents txtMean2 As System.Windows.Forms.TextBox
	Public WithEvents txtStdev2 As System.Windows.Forms.TextBox
	Public WithEvents txtCorrel As System.Windows.Forms.TextBox
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents cmbSample As System.Windows.Forms.ComboBox
	Public WithEvents lblParam2 As System.Windows.Forms.Label
	Public WithEvents lblParam1 As System.Windows.Forms.Label
	Public WithEvents txtParam2 As System.Windows.Forms.TextBox
	Public WithEvents txtParam1 As System.Windows.Forms.TextBox
	Public WithEvents rdbDist1 As System.Windows.Forms.RadioButton
	Public WithEvents cmdCLimit As System.Windows.Forms.Button
	Public WithEvents txtCLimit As System.Windows.Forms.TextBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents cmdStat As System.Windows.Forms.Button
	Friend WithEvents txtDist As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents cmdDensity As System.Windows.Forms.Button
	Public WithEvents cmdComm1 As System.Windows.Forms.Button
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents chkRange As System.Windows.Forms.CheckBox
#End Region 
End Class
