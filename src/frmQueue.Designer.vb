<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQueue
#Region "Windows フォーム デザイナーで生成されたコード "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQueue))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtQinit = New System.Windows.Forms.TextBox
		Me.txtQmax = New System.Windows.Forms.TextBox
		Me.chkQmax = New System.Windows.Forms.CheckBox
		Me.cmdRun = New System.Windows.Forms.Button
		Me.txtDiv = New System.Windows.Forms.TextBox
		Me.txtFreq = New System.Windows.Forms.TextBox
		Me.txtInterval = New System.Windows.Forms.TextBox
		Me.txtWin = New System.Windows.Forms.TextBox
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.txtErlang2 = New System.Windows.Forms.TextBox
		Me.rdService3 = New System.Windows.Forms.RadioButton
		Me.rdService2 = New System.Windows.Forms.RadioButton
		Me.rdService1 = New System.Windows.Forms.RadioButton
		Me.txtService = New System.Windows.Forms.TextBox
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.txtErlang1 = New System.Windows.Forms.TextBox
		Me.rdArrival3 = New System.Windows.Forms.RadioButton
		Me.rdArrival2 = New System.Windows.Forms.RadioButton
		Me.rdArrival1 = New System.Windows.Forms.RadioButton
		Me.txtArrival = New System.Windows.Forms.TextBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.txtSeed = New System.Windows.Forms.TextBox
		Me.prgRun = New System.Windows.Forms.ProgressBar
		Me.Label11 = New System.Windows.Forms.Label
		Me.chkSeed = New System.Windows.Forms.CheckBox
		Me.Label12 = New System.Windows.Forms.Label
		Me.txtRatio1 = New System.Windows.Forms.TextBox
		Me.Label13 = New System.Windows.Forms.Label
		Me.txtRatio2 = New System.Windows.Forms.TextBox
		Me.chkWin = New System.Windows.Forms.CheckBox
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.chkSim = New System.Windows.Forms.CheckBox
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.cmdGraph = New System.Windows.Forms.Button
		Me.cmbGDiv = New System.Windows.Forms.ComboBox
		Me.Label14 = New System.Windows.Forms.Label
		Me.rdGraph = New System.Windows.Forms.RadioButton
		Me.rdGraph2 = New System.Windows.Forms.RadioButton
		Me.rdGraph1 = New System.Windows.Forms.RadioButton
		Me.Label15 = New System.Windows.Forms.Label
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtQinit
		'
		Me.txtQinit.AcceptsReturn = True
		Me.txtQinit.BackColor = System.Drawing.SystemColors.Window
		Me.txtQinit.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtQinit.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtQinit.Location = New System.Drawing.Point(120, 100)
		Me.txtQinit.MaxLength = 0
		Me.txtQinit.Name = "txtQinit"
		Me.txtQinit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtQinit.Size = New System.Drawing.Size(33, 19)
		Me.txtQinit.TabIndex = 2
		Me.txtQinit.Text = "0"
		'
		'txtQmax
		'
		Me.txtQmax.AcceptsReturn = True
		Me.txtQmax.BackColor = System.Drawing.SystemColors.Window
		Me.txtQmax.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtQmax.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtQmax.Location = New System.Drawing.Point(141, 162)
		Me.txtQmax.MaxLength = 0
		Me.txtQmax.Name = "txtQmax"
		Me.txtQmax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtQmax.Size = New System.Drawing.Size(34, 19)
		Me.txtQmax.TabIndex = 5
		'
		'chkQmax
		'
		Me.chkQmax.BackColor = System.Drawing.SystemColors.Control
		Me.chkQmax.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkQmax.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkQmax.Location = New System.Drawing.Point(24, 160)
		Me.chkQmax.Name = "chkQmax"
		Me.chkQmax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkQmax.Size = New System.Drawing.Size(120, 24)
		Me.chkQmax.TabIndex = 4
		Me.chkQmax.Text = "待ち行列長さ制限"
		Me.chkQmax.UseVisualStyleBackColor = False
		'
		'cmdRun
		'
		Me.cmdRun.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRun.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRun.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRun.Location = New System.Drawing.Point(392, 52)
		Me.cmdRun.Name = "cmdRun"
		Me.cmdRun.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRun.Size = New System.Drawing.Size(64, 24)
		Me.cmdRun.TabIndex = 15
		Me.cmdRun.Text = "実行"
		Me.cmdRun.UseVisualStyleBackColor = False
		'
		'txtDiv
		'
		Me.txtDiv.AcceptsReturn = True
		Me.txtDiv.BackColor = System.Drawing.SystemColors.Window
		Me.txtDiv.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDiv.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDiv.Location = New System.Drawing.Point(233, 213)
		Me.txtDiv.MaxLength = 0
		Me.txtDiv.Name = "txtDiv"
		Me.txtDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDiv.Size = New System.Drawing.Size(33, 19)
		Me.txtDiv.TabIndex = 8
		Me.txtDiv.Text = "100"
		'
		'txtFreq
		'
		Me.txtFreq.AcceptsReturn = True
		Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
		Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFreq.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFreq.Location = New System.Drawing.Point(75, 237)
		Me.txtFreq.MaxLength = 0
		Me.txtFreq.Name = "txtFreq"
		Me.txtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFreq.Size = New System.Drawing.Size(40, 19)
		Me.txtFreq.TabIndex = 7
		Me.txtFreq.Text = "100"
		'
		'txtInterval
		'
		Me.txtInterval.AcceptsReturn = True
		Me.txtInterval.BackColor = System.Drawing.SystemColors.Window
		Me.txtInterval.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtInterval.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtInterval.Location = New System.Drawing.Point(75, 213)
		Me.txtInterval.MaxLength = 0
		Me.txtInterval.Name = "txtInterval"
		Me.txtInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtInterval.Size = New System.Drawing.Size(40, 19)
		Me.txtInterval.TabIndex = 6
		Me.txtInterval.Text = "100"
		'
		'txtWin
		'
		Me.txtWin.AcceptsReturn = True
		Me.txtWin.BackColor = System.Drawing.SystemColors.Window
		Me.txtWin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWin.Location = New System.Drawing.Point(120, 120)
		Me.txtWin.MaxLength = 0
		Me.txtWin.Name = "txtWin"
		Me.txtWin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWin.Size = New System.Drawing.Size(33, 19)
		Me.txtWin.TabIndex = 3
		Me.txtWin.Text = "1"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.txtErlang2)
		Me.Frame2.Controls.Add(Me.rdService3)
		Me.Frame2.Controls.Add(Me.rdService2)
		Me.Frame2.Controls.Add(Me.rdService1)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(322, 88)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(134, 72)
		Me.Frame2.TabIndex = 20
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "サービス分布"
		'
		'txtErlang2
		'
		Me.txtErlang2.AcceptsReturn = True
		Me.txtErlang2.BackColor = System.Drawing.SystemColors.Window
		Me.txtErlang2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtErlang2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtErlang2.Location = New System.Drawing.Point(88, 47)
		Me.txtErlang2.MaxLength = 0
		Me.txtErlang2.Name = "txtErlang2"
		Me.txtErlang2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtErlang2.Size = New System.Drawing.Size(32, 19)
		Me.txtErlang2.TabIndex = 14
		'
		'rdService3
		'
		Me.rdService3.BackColor = System.Drawing.SystemColors.Control
		Me.rdService3.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdService3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdService3.Location = New System.Drawing.Point(16, 49)
		Me.rdService3.Name = "rdService3"
		Me.rdService3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdService3.Size = New System.Drawing.Size(73, 16)
		Me.rdService3.TabIndex = 13
		Me.rdService3.TabStop = True
		Me.rdService3.Text = "E: アーラン"
		Me.rdService3.UseVisualStyleBackColor = False
		'
		'rdService2
		'
		Me.rdService2.BackColor = System.Drawing.SystemColors.Control
		Me.rdService2.Checked = True
		Me.rdService2.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdService2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdService2.Location = New System.Drawing.Point(16, 32)
		Me.rdService2.Name = "rdService2"
		Me.rdService2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdService2.Size = New System.Drawing.Size(114, 16)
		Me.rdService2.TabIndex = 12
		Me.rdService2.TabStop = True
		Me.rdService2.Text = "M: 指数（ポアソン）"
		Me.rdService2.UseVisualStyleBackColor = False
		'
		'rdService1
		'
		Me.rdService1.BackColor = System.Drawing.SystemColors.Control
		Me.rdService1.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdService1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdService1.Location = New System.Drawing.Point(16, 15)
		Me.rdService1.Name = "rdService1"
		Me.rdService1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdService1.Size = New System.Drawing.Size(81, 15)
		Me.rdService1.TabIndex = 11
		Me.rdService1.TabStop = True
		Me.rdService1.Text = "D: 確定"
		Me.rdService1.UseVisualStyleBackColor = False
		'
		'txtService
		'
		Me.txtService.AcceptsReturn = True
		Me.txtService.BackColor = System.Drawing.SystemColors.Window
		Me.txtService.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtService.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtService.Location = New System.Drawing.Point(120, 77)
		Me.txtService.MaxLength = 0
		Me.txtService.Name = "txtService"
		Me.txtService.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtService.Size = New System.Drawing.Size(33, 19)
		Me.txtService.TabIndex = 1
		Me.txtService.Text = "4"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.txtErlang1)
		Me.Frame1.Controls.Add(Me.rdArrival3)
		Me.Frame1.Controls.Add(Me.rdArrival2)
		Me.Frame1.Controls.Add(Me.rdArrival1)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(184, 88)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(134, 72)
		Me.Frame1.TabIndex = 19
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "到着分布"
		'
		'txtErlang1
		'
		Me.txtErlang1.Location = New System.Drawing.Point(88, 48)
		Me.txtErlang1.Name = "txtErlang1"
		Me.txtErlang1.Size = New System.Drawing.Size(32, 19)
		Me.txtErlang1.TabIndex = 12
		'
		'rdArrival3
		'
		Me.rdArrival3.Location = New System.Drawing.Point(16, 48)
		Me.rdArrival3.Name = "rdArrival3"
		Me.rdArrival3.Size = New System.Drawing.Size(81, 19)
		Me.rdArrival3.TabIndex = 11
		Me.rdArrival3.Text = "E: アーラン"
		'
		'rdArrival2
		'
		Me.rdArrival2.BackColor = System.Drawing.SystemColors.Control
		Me.rdArrival2.Checked = True
		Me.rdArrival2.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdArrival2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdArrival2.Location = New System.Drawing.Point(16, 32)
		Me.rdArrival2.Name = "rdArrival2"
		Me.rdArrival2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdArrival2.Size = New System.Drawing.Size(114, 16)
		Me.rdArrival2.TabIndex = 10
		Me.rdArrival2.TabStop = True
		Me.rdArrival2.Text = "M: ポアソン（指数）"
		Me.rdArrival2.UseVisualStyleBackColor = False
		'
		'rdArrival1
		'
		Me.rdArrival1.BackColor = System.Drawing.SystemColors.Control
		Me.rdArrival1.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdArrival1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdArrival1.Location = New System.Drawing.Point(16, 15)
		Me.rdArrival1.Name = "rdArrival1"
		Me.rdArrival1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdArrival1.Size = New System.Drawing.Size(81, 15)
		Me.rdArrival1.TabIndex = 9
		Me.rdArrival1.TabStop = True
		Me.rdArrival1.Text = "D: 確定"
		Me.rdArrival1.UseVisualStyleBackColor = False
		'
		'txtArrival
		'
		Me.txtArrival.AcceptsReturn = True
		Me.txtArrival.BackColor = System.Drawing.SystemColors.Window
		Me.txtArrival.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtArrival.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtArrival.Location = New System.Drawing.Point(120, 54)
		Me.txtArrival.MaxLength = 0
		Me.txtArrival.Name = "txtArrival"
		Me.txtArrival.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtArrival.Size = New System.Drawing.Size(33, 19)
		Me.txtArrival.TabIndex = 0
		Me.txtArrival.Text = "3"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(8, 15)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(184, 23)
		Me.Label8.TabIndex = 26
		Me.Label8.Text = "待ち行列シミュレータ"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(24, 104)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(81, 15)
		Me.Label3.TabIndex = 25
		Me.Label3.Text = "初期滞在数"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(131, 216)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(96, 16)
		Me.Label7.TabIndex = 24
		Me.Label7.Text = "時間当たり分割数"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(19, 240)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(57, 16)
		Me.Label6.TabIndex = 23
		Me.Label6.Text = "実行回数"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(19, 216)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(57, 16)
		Me.Label5.TabIndex = 22
		Me.Label5.Text = "実行時間"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(24, 128)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(73, 16)
		Me.Label4.TabIndex = 21
		Me.Label4.Text = "窓口の数"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(24, 80)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(81, 16)
		Me.Label2.TabIndex = 18
		Me.Label2.Text = "平均サービス数"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(24, 56)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(80, 23)
		Me.Label1.TabIndex = 17
		Me.Label1.Text = "平均到着数"
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(131, 240)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(32, 16)
		Me.Label10.TabIndex = 28
		Me.Label10.Text = "Seed"
		'
		'txtSeed
		'
		Me.txtSeed.Location = New System.Drawing.Point(165, 237)
		Me.txtSeed.Name = "txtSeed"
		Me.txtSeed.Size = New System.Drawing.Size(32, 19)
		Me.txtSeed.TabIndex = 29
		Me.txtSeed.Text = "1"
		'
		'prgRun
		'
		Me.prgRun.Location = New System.Drawing.Point(83, 304)
		Me.prgRun.Name = "prgRun"
		Me.prgRun.Size = New System.Drawing.Size(373, 16)
		Me.prgRun.TabIndex = 30
		'
		'Label11
		'
		Me.Label11.Location = New System.Drawing.Point(19, 304)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(56, 16)
		Me.Label11.TabIndex = 31
		Me.Label11.Text = "進行状況"
		'
		'chkSeed
		'
		Me.chkSeed.Location = New System.Drawing.Point(203, 240)
		Me.chkSeed.Name = "chkSeed"
		Me.chkSeed.Size = New System.Drawing.Size(48, 16)
		Me.chkSeed.TabIndex = 32
		Me.chkSeed.Text = "自動"
		'
		'Label12
		'
		Me.Label12.Location = New System.Drawing.Point(19, 272)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(88, 16)
		Me.Label12.TabIndex = 33
		Me.Label12.Text = "確率調整 到着"
		'
		'txtRatio1
		'
		Me.txtRatio1.Location = New System.Drawing.Point(109, 269)
		Me.txtRatio1.Name = "txtRatio1"
		Me.txtRatio1.Size = New System.Drawing.Size(40, 19)
		Me.txtRatio1.TabIndex = 34
		Me.txtRatio1.Text = "1"
		'
		'Label13
		'
		Me.Label13.Location = New System.Drawing.Point(155, 272)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(48, 16)
		Me.Label13.TabIndex = 35
		Me.Label13.Text = "サービス"
		'
		'txtRatio2
		'
		Me.txtRatio2.Location = New System.Drawing.Point(203, 269)
		Me.txtRatio2.Name = "txtRatio2"
		Me.txtRatio2.Size = New System.Drawing.Size(40, 19)
		Me.txtRatio2.TabIndex = 36
		Me.txtRatio2.Text = "0.98"
		'
		'chkWin
		'
		Me.chkWin.Location = New System.Drawing.Point(40, 144)
		Me.chkWin.Name = "chkWin"
		Me.chkWin.Size = New System.Drawing.Size(64, 16)
		Me.chkWin.TabIndex = 39
		Me.chkWin.Text = "複数列"
		'
		'cmdHelp
		'
		Me.cmdHelp.Location = New System.Drawing.Point(322, 52)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.Size = New System.Drawing.Size(64, 24)
		Me.cmdHelp.TabIndex = 40
		Me.cmdHelp.Text = "入力書式"
		'
		'chkSim
		'
		Me.chkSim.Location = New System.Drawing.Point(200, 54)
		Me.chkSim.Name = "chkSim"
		Me.chkSim.Size = New System.Drawing.Size(85, 24)
		Me.chkSim.TabIndex = 41
		Me.chkSim.Text = "ファイルから"
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.cmdGraph)
		Me.GroupBox1.Controls.Add(Me.cmbGDiv)
		Me.GroupBox1.Controls.Add(Me.Label14)
		Me.GroupBox1.Controls.Add(Me.rdGraph)
		Me.GroupBox1.Controls.Add(Me.rdGraph2)
		Me.GroupBox1.Controls.Add(Me.rdGraph1)
		Me.GroupBox1.Location = New System.Drawing.Point(280, 184)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(176, 104)
		Me.GroupBox1.TabIndex = 44
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "グラフ描画"
		'
		'cmdGraph
		'
		Me.cmdGraph.Location = New System.Drawing.Point(104, 24)
		Me.cmdGraph.Name = "cmdGraph"
		Me.cmdGraph.Size = New System.Drawing.Size(56, 24)
		Me.cmdGraph.TabIndex = 46
		Me.cmdGraph.Text = "再描画"
		'
		'cmbGDiv
		'
		Me.cmbGDiv.Location = New System.Drawing.Point(72, 68)
		Me.cmbGDiv.Name = "cmbGDiv"
		Me.cmbGDiv.Size = New System.Drawing.Size(88, 20)
		Me.cmbGDiv.TabIndex = 45
		Me.cmbGDiv.Text = "分割数"
		'
		'Label14
		'
		Me.Label14.Location = New System.Drawing.Point(16, 72)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(56, 16)
		Me.Label14.TabIndex = 44
		Me.Label14.Text = "表示間隔"
		'
		'rdGraph
		'
		Me.rdGraph.Location = New System.Drawing.Point(16, 48)
		Me.rdGraph.Name = "rdGraph"
		Me.rdGraph.Size = New System.Drawing.Size(72, 16)
		Me.rdGraph.TabIndex = 2
		Me.rdGraph.Text = "サービス数"
		'
		'rdGraph2
		'
		Me.rdGraph2.Location = New System.Drawing.Point(16, 32)
		Me.rdGraph2.Name = "rdGraph2"
		Me.rdGraph2.Size = New System.Drawing.Size(72, 16)
		Me.rdGraph2.TabIndex = 1
		Me.rdGraph2.Text = "滞在数"
		'
		'rdGraph1
		'
		Me.rdGraph1.Checked = True
		Me.rdGraph1.Location = New System.Drawing.Point(16, 16)
		Me.rdGraph1.Name = "rdGraph1"
		Me.rdGraph1.Size = New System.Drawing.Size(72, 16)
		Me.rdGraph1.TabIndex = 0
		Me.rdGraph1.TabStop = True
		Me.rdGraph1.Text = "待ち数"
		'
		'Label15
		'
		Me.Label15.Location = New System.Drawing.Point(38, 187)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(216, 16)
		Me.Label15.TabIndex = 45
		Me.Label15.Text = "（１列当りの待ち数，滞在数ではありません）"
		'
		'frmQueue
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(479, 334)
		Me.Controls.Add(Me.txtQmax)
		Me.Controls.Add(Me.txtRatio2)
		Me.Controls.Add(Me.txtSeed)
		Me.Controls.Add(Me.txtRatio1)
		Me.Controls.Add(Me.txtFreq)
		Me.Controls.Add(Me.txtInterval)
		Me.Controls.Add(Me.txtDiv)
		Me.Controls.Add(Me.Label15)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.chkSim)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.chkWin)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.chkSeed)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.prgRun)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.txtQinit)
		Me.Controls.Add(Me.chkQmax)
		Me.Controls.Add(Me.cmdRun)
		Me.Controls.Add(Me.txtWin)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.txtService)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.txtArrival)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(10, 35)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmQueue"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "数学・ＯＲ"
		Me.Frame2.ResumeLayout(False)
		Me.Frame2.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtWin As System.Windows.Forms.TextBox
    Public WithEvents rdService3 As System.Windows.Forms.RadioButton
    Public WithEvents rdService2 As System.Windows.Forms.RadioButton
    Public WithEvents rdService1 As System.Windows.Forms.RadioButton
    Public WithEvents txtService As System.Windows.Forms.TextBox
    Public WithEvents rdArrival2 As System.Windows.Forms.RadioButton
    Public WithEvents rdArrival1 As System.Windows.Forms.RadioButton
    Public WithEvents txtArrival As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Public WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents prgRun As System.Windows.Forms.ProgressBar
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents txtQinit As System.Windows.Forms.TextBox
    Public WithEvents txtQmax As System.Windows.Forms.TextBox
    Public WithEvents chkQmax As System.Windows.Forms.CheckBox
    Public WithEvents txtFreq As System.Windows.Forms.TextBox
    Public WithEvents txtInterval As System.Windows.Forms.TextBox
    Public WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Public WithEvents txtErlang2 As System.Windows.Forms.TextBox
    Friend WithEvents rdArrival3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtRatio1 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtRatio2 As System.Windows.Forms.TextBox
    Friend WithEvents chkWin As System.Windows.Forms.CheckBox
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents txtErlang1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbGDiv As System.Windows.Forms.ComboBox
    Friend WithEvents rdGraph1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdGraph2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdGraph As System.Windows.Forms.RadioButton
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkSim As System.Windows.Forms.CheckBox
#End Region 
End Class
