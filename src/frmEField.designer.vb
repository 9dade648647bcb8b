Partial Class frmEField
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtVMes = New System.Windows.Forms.TextBox
        Me.txtVMin = New System.Windows.Forms.TextBox
        Me.txtNV = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtMiny = New System.Windows.Forms.TextBox
        Me.txtMaxy = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtMinx = New System.Windows.Forms.TextBox
        Me.txtMaxx = New System.Windows.Forms.TextBox
        Me.txtMinz = New System.Windows.Forms.TextBox
        Me.txtMaxz = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmdELine = New System.Windows.Forms.Button
        Me.cmdPotential = New System.Windows.Forms.Button
        Me.cmdInput = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtNFib = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtQRadius = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDs = New System.Windows.Forms.TextBox
        Me.txtDiv = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtNChain = New System.Windows.Forms.TextBox
        Me.txtRDiv = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.cmdMPExp = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtDim = New System.Windows.Forms.TextBox
        Me.cmdCheck = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdRedraw = New System.Windows.Forms.Button
        Me.lblTime = New System.Windows.Forms.Label
        Me.chkCPotential = New System.Windows.Forms.CheckBox
        Me.txtNdiv = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtParam4 = New System.Windows.Forms.TextBox
        Me.chkL2L = New System.Windows.Forms.CheckBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtParam3 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtParam2 = New System.Windows.Forms.TextBox
        Me.chkM2M = New System.Windows.Forms.CheckBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtParam1 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtHier = New System.Windows.Forms.TextBox
        Me.pgbRun = New System.Windows.Forms.ProgressBar
        Me.Label15 = New System.Windows.Forms.Label
        Me.cmdFMM = New System.Windows.Forms.Button
        Me.cmdTree = New System.Windows.Forms.Button
        Me.cmdEField = New System.Windows.Forms.Button
        Me.txtMag = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.cmdRep = New System.Windows.Forms.Button
        Me.chkTurbo = New System.Windows.Forms.CheckBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "電荷と電場"
        '
        'txtVMes
        '
        Me.txtVMes.AcceptsReturn = True
        Me.txtVMes.BackColor = System.Drawing.SystemColors.Window
        Me.txtVMes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVMes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVMes.Location = New System.Drawing.Point(248, 86)
        Me.txtVMes.MaxLength = 0
        Me.txtVMes.Name = "txtVMes"
        Me.txtVMes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVMes.Size = New System.Drawing.Size(45, 19)
        Me.txtVMes.TabIndex = 108
        Me.txtVMes.Text = "0"
        '
        'txtVMin
        '
        Me.txtVMin.AcceptsReturn = True
        Me.txtVMin.BackColor = System.Drawing.SystemColors.Window
        Me.txtVMin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVMin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVMin.Location = New System.Drawing.Point(248, 64)
        Me.txtVMin.MaxLength = 0
        Me.txtVMin.Name = "txtVMin"
        Me.txtVMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVMin.Size = New System.Drawing.Size(45, 19)
        Me.txtVMin.TabIndex = 105
        Me.txtVMin.Text = "100"
        '
        'txtNV
        '
        Me.txtNV.AcceptsReturn = True
        Me.txtNV.BackColor = System.Drawing.SystemColors.Window
        Me.txtNV.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNV.Location = New System.Drawing.Point(248, 108)
        Me.txtNV.MaxLength = 0
        Me.txtNV.Name = "txtNV"
        Me.txtNV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNV.Size = New System.Drawing.Size(45, 19)
        Me.txtNV.TabIndex = 104
        Me.txtNV.Text = "1"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(232, 49)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(57, 16)
        Me.Label22.TabIndex = 107
        Me.Label22.Text = "電位表示"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(60, 90)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(57, 19)
        Me.txtMiny.TabIndex = 102
        Me.txtMiny.Text = "-10"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(123, 90)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxy.TabIndex = 101
        Me.txtMaxy.Text = "10"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(22, 92)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(32, 15)
        Me.Label20.TabIndex = 103
        Me.Label20.Text = "y 軸"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(60, 64)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 95
        Me.txtMinx.Text = "-10"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(123, 64)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 94
        Me.txtMaxx.Text = "10"
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(60, 116)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(57, 19)
        Me.txtMinz.TabIndex = 93
        Me.txtMinz.Text = "-10"
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(123, 116)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxz.TabIndex = 92
        Me.txtMaxz.Text = "10"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(60, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 100
        Me.Label9.Text = "下限"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(123, 49)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 99
        Me.Label10.Text = "上限"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(22, 67)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(32, 15)
        Me.Label12.TabIndex = 98
        Me.Label12.Text = "x 軸"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(22, 120)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 97
        Me.Label13.Text = "z 軸"
        '
        'cmdELine
        '
        Me.cmdELine.Location = New System.Drawing.Point(24, 152)
        Me.cmdELine.Name = "cmdELine"
        Me.cmdELine.Size = New System.Drawing.Size(75, 23)
        Me.cmdELine.TabIndex = 113
        Me.cmdELine.Text = "電気力線"
        Me.cmdELine.UseVisualStyleBackColor = True
        '
        'cmdPotential
        '
        Me.cmdPotential.Location = New System.Drawing.Point(152, 18)
        Me.cmdPotential.Name = "cmdPotential"
        Me.cmdPotential.Size = New System.Drawing.Size(107, 23)
        Me.cmdPotential.TabIndex = 114
        Me.cmdPotential.Text = "厳密計算"
        Me.cmdPotential.UseVisualStyleBackColor = True
        '
        'cmdInput
        '
        Me.cmdInput.Location = New System.Drawing.Point(230, 17)
        Me.cmdInput.Name = "cmdInput"
        Me.cmdInput.Size = New System.Drawing.Size(63, 23)
        Me.cmdInput.TabIndex = 115
        Me.cmdInput.Text = "入力形式"
        Me.cmdInput.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 191)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 116
        Me.Label2.Text = "単位電荷当"
        '
        'txtNFib
        '
        Me.txtNFib.Location = New System.Drawing.Point(93, 188)
        Me.txtNFib.Name = "txtNFib"
        Me.txtNFib.Size = New System.Drawing.Size(39, 19)
        Me.txtNFib.TabIndex = 117
        Me.txtNFib.Text = "12"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(191, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 120
        Me.Label4.Text = "電荷半径"
        '
        'txtQRadius
        '
        Me.txtQRadius.Location = New System.Drawing.Point(248, 197)
        Me.txtQRadius.Name = "txtQRadius"
        Me.txtQRadius.Size = New System.Drawing.Size(45, 19)
        Me.txtQRadius.TabIndex = 121
        Me.txtQRadius.Text = "0.5"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(34, 237)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 122
        Me.Label5.Text = "微小区間"
        '
        'txtDs
        '
        Me.txtDs.Location = New System.Drawing.Point(93, 234)
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(39, 19)
        Me.txtDs.TabIndex = 123
        Me.txtDs.Text = "0.1"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(248, 130)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(45, 19)
        Me.txtDiv.TabIndex = 125
        Me.txtDiv.Text = "40"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(212, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 124
        Me.Label6.Text = "分割"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(212, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 126
        Me.Label7.Text = "開始"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(212, 89)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 127
        Me.Label8.Text = "幅"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(212, 111)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 128
        Me.Label11.Text = "枚数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(138, 191)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 129
        Me.Label3.Text = "本"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(34, 214)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 12)
        Me.Label14.TabIndex = 130
        Me.Label14.Text = "最大連鎖"
        '
        'txtNChain
        '
        Me.txtNChain.Location = New System.Drawing.Point(93, 211)
        Me.txtNChain.Name = "txtNChain"
        Me.txtNChain.Size = New System.Drawing.Size(39, 19)
        Me.txtNChain.TabIndex = 131
        Me.txtNChain.Text = "200"
        '
        'txtRDiv
        '
        Me.txtRDiv.Location = New System.Drawing.Point(248, 153)
        Me.txtRDiv.Name = "txtRDiv"
        Me.txtRDiv.Size = New System.Drawing.Size(45, 19)
        Me.txtRDiv.TabIndex = 136
        Me.txtRDiv.Text = "2"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(191, 156)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 12)
        Me.Label16.TabIndex = 135
        Me.Label16.Text = "表示間隔"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(37, 495)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(249, 12)
        Me.Label17.TabIndex = 137
        Me.Label17.Text = "注）電荷は10^(-6)クーロンを単位として入力します。"
        '
        'cmdMPExp
        '
        Me.cmdMPExp.Location = New System.Drawing.Point(152, 42)
        Me.cmdMPExp.Name = "cmdMPExp"
        Me.cmdMPExp.Size = New System.Drawing.Size(107, 23)
        Me.cmdMPExp.TabIndex = 138
        Me.cmdMPExp.Text = "多重極展開"
        Me.cmdMPExp.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(10, 68)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 12)
        Me.Label18.TabIndex = 139
        Me.Label18.Text = "多重極次数"
        '
        'txtDim
        '
        Me.txtDim.Location = New System.Drawing.Point(81, 65)
        Me.txtDim.Name = "txtDim"
        Me.txtDim.Size = New System.Drawing.Size(27, 19)
        Me.txtDim.TabIndex = 140
        Me.txtDim.Text = "3"
        '
        'cmdCheck
        '
        Me.cmdCheck.Location = New System.Drawing.Point(230, 232)
        Me.cmdCheck.Name = "cmdCheck"
        Me.cmdCheck.Size = New System.Drawing.Size(63, 23)
        Me.cmdCheck.TabIndex = 141
        Me.cmdCheck.Text = "端点電位"
        Me.cmdCheck.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.chkTurbo)
        Me.GroupBox1.Controls.Add(Me.cmdRedraw)
        Me.GroupBox1.Controls.Add(Me.lblTime)
        Me.GroupBox1.Controls.Add(Me.chkCPotential)
        Me.GroupBox1.Controls.Add(Me.txtNdiv)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.txtParam4)
        Me.GroupBox1.Controls.Add(Me.chkL2L)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.txtParam3)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.txtParam2)
        Me.GroupBox1.Controls.Add(Me.chkM2M)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txtParam1)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.txtHier)
        Me.GroupBox1.Controls.Add(Me.pgbRun)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.cmdFMM)
        Me.GroupBox1.Controls.Add(Me.cmdTree)
        Me.GroupBox1.Controls.Add(Me.txtDim)
        Me.GroupBox1.Controls.Add(Me.cmdPotential)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.cmdMPExp)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 261)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(269, 222)
        Me.GroupBox1.TabIndex = 142
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "等電位面"
        '
        'cmdRedraw
        '
        Me.cmdRedraw.Location = New System.Drawing.Point(206, 160)
        Me.cmdRedraw.Name = "cmdRedraw"
        Me.cmdRedraw.Size = New System.Drawing.Size(53, 23)
        Me.cmdRedraw.TabIndex = 252
        Me.cmdRedraw.Text = "再描画"
        Me.cmdRedraw.UseVisualStyleBackColor = True
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(209, 194)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(11, 12)
        Me.lblTime.TabIndex = 251
        Me.lblTime.Text = "0"
        '
        'chkCPotential
        '
        Me.chkCPotential.AutoSize = True
        Me.chkCPotential.Location = New System.Drawing.Point(157, 139)
        Me.chkCPotential.Name = "chkCPotential"
        Me.chkCPotential.Size = New System.Drawing.Size(96, 16)
        Me.chkCPotential.TabIndex = 250
        Me.chkCPotential.Text = "電荷位置電位"
        Me.chkCPotential.UseVisualStyleBackColor = True
        '
        'txtNdiv
        '
        Me.txtNdiv.Location = New System.Drawing.Point(81, 42)
        Me.txtNdiv.Name = "txtNdiv"
        Me.txtNdiv.Size = New System.Drawing.Size(27, 19)
        Me.txtNdiv.TabIndex = 249
        Me.txtNdiv.Text = "2"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(16, 45)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(59, 12)
        Me.Label27.TabIndex = 248
        Me.Label27.Text = "分割（2-3）"
        '
        'txtParam4
        '
        Me.txtParam4.Location = New System.Drawing.Point(105, 164)
        Me.txtParam4.Name = "txtParam4"
        Me.txtParam4.Size = New System.Drawing.Size(28, 19)
        Me.txtParam4.TabIndex = 247
        Me.txtParam4.Text = "1.5"
        '
        'chkL2L
        '
        Me.chkL2L.AutoSize = True
        Me.chkL2L.Checked = True
        Me.chkL2L.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkL2L.Location = New System.Drawing.Point(210, 118)
        Me.chkL2L.Name = "chkL2L"
        Me.chkL2L.Size = New System.Drawing.Size(42, 16)
        Me.chkL2L.TabIndex = 144
        Me.chkL2L.Text = "L2L"
        Me.chkL2L.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(76, 167)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(23, 12)
        Me.Label26.TabIndex = 246
        Me.Label26.Text = "4層"
        '
        'txtParam3
        '
        Me.txtParam3.Location = New System.Drawing.Point(39, 164)
        Me.txtParam3.Name = "txtParam3"
        Me.txtParam3.Size = New System.Drawing.Size(28, 19)
        Me.txtParam3.TabIndex = 245
        Me.txtParam3.Text = "1.5"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 167)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(23, 12)
        Me.Label25.TabIndex = 244
        Me.Label25.Text = "3層"
        '
        'txtParam2
        '
        Me.txtParam2.Location = New System.Drawing.Point(105, 141)
        Me.txtParam2.Name = "txtParam2"
        Me.txtParam2.Size = New System.Drawing.Size(28, 19)
        Me.txtParam2.TabIndex = 243
        Me.txtParam2.Text = "2"
        '
        'chkM2M
        '
        Me.chkM2M.AutoSize = True
        Me.chkM2M.Checked = True
        Me.chkM2M.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkM2M.Location = New System.Drawing.Point(157, 118)
        Me.chkM2M.Name = "chkM2M"
        Me.chkM2M.Size = New System.Drawing.Size(48, 16)
        Me.chkM2M.TabIndex = 143
        Me.chkM2M.Text = "M2M"
        Me.chkM2M.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(76, 144)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(23, 12)
        Me.Label24.TabIndex = 242
        Me.Label24.Text = "2層"
        '
        'txtParam1
        '
        Me.txtParam1.Location = New System.Drawing.Point(39, 141)
        Me.txtParam1.Name = "txtParam1"
        Me.txtParam1.Size = New System.Drawing.Size(28, 19)
        Me.txtParam1.TabIndex = 240
        Me.txtParam1.Text = "3"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(10, 144)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(23, 12)
        Me.Label23.TabIndex = 240
        Me.Label23.Text = "1層"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 126)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(97, 12)
        Me.Label21.TabIndex = 240
        Me.Label21.Text = "近傍決定パラメータ"
        '
        'txtHier
        '
        Me.txtHier.Location = New System.Drawing.Point(81, 20)
        Me.txtHier.Name = "txtHier"
        Me.txtHier.Size = New System.Drawing.Size(27, 19)
        Me.txtHier.TabIndex = 241
        Me.txtHier.Text = "3"
        '
        'pgbRun
        '
        Me.pgbRun.Location = New System.Drawing.Point(12, 190)
        Me.pgbRun.Name = "pgbRun"
        Me.pgbRun.Size = New System.Drawing.Size(191, 16)
        Me.pgbRun.TabIndex = 145
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(16, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(59, 12)
        Me.Label15.TabIndex = 240
        Me.Label15.Text = "階層（2-4）"
        '
        'cmdFMM
        '
        Me.cmdFMM.Location = New System.Drawing.Point(152, 89)
        Me.cmdFMM.Name = "cmdFMM"
        Me.cmdFMM.Size = New System.Drawing.Size(107, 23)
        Me.cmdFMM.TabIndex = 142
        Me.cmdFMM.Text = "ＦＭＭ"
        Me.cmdFMM.UseVisualStyleBackColor = True
        '
        'cmdTree
        '
        Me.cmdTree.Location = New System.Drawing.Point(152, 66)
        Me.cmdTree.Name = "cmdTree"
        Me.cmdTree.Size = New System.Drawing.Size(107, 23)
        Me.cmdTree.TabIndex = 141
        Me.cmdTree.Text = "ツリー法"
        Me.cmdTree.UseVisualStyleBackColor = True
        '
        'cmdEField
        '
        Me.cmdEField.Location = New System.Drawing.Point(105, 152)
        Me.cmdEField.Name = "cmdEField"
        Me.cmdEField.Size = New System.Drawing.Size(75, 23)
        Me.cmdEField.TabIndex = 143
        Me.cmdEField.Text = "電場"
        Me.cmdEField.UseVisualStyleBackColor = True
        '
        'txtMag
        '
        Me.txtMag.AcceptsReturn = True
        Me.txtMag.BackColor = System.Drawing.SystemColors.Window
        Me.txtMag.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMag.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMag.Location = New System.Drawing.Point(248, 175)
        Me.txtMag.MaxLength = 0
        Me.txtMag.Name = "txtMag"
        Me.txtMag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMag.Size = New System.Drawing.Size(45, 19)
        Me.txtMag.TabIndex = 239
        Me.txtMag.Text = "8,8,8"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(191, 178)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 12)
        Me.Label19.TabIndex = 238
        Me.Label19.Text = "電場表示"
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(164, 17)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(63, 23)
        Me.cmdRep.TabIndex = 240
        Me.cmdRep.Text = "解説"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'chkTurbo
        '
        Me.chkTurbo.AutoSize = True
        Me.chkTurbo.Location = New System.Drawing.Point(12, 88)
        Me.chkTurbo.Name = "chkTurbo"
        Me.chkTurbo.Size = New System.Drawing.Size(60, 16)
        Me.chkTurbo.TabIndex = 241
        Me.chkTurbo.Text = "高速化"
        Me.chkTurbo.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(13, 107)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(107, 12)
        Me.Label28.TabIndex = 241
        Me.Label28.Text = "（次数≦3, 階層≦3）"
        '
        'frmEField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(317, 520)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.txtMag)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.cmdEField)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCheck)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtRDiv)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtNChain)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtDs)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtQRadius)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtNFib)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdInput)
        Me.Controls.Add(Me.cmdELine)
        Me.Controls.Add(Me.txtVMes)
        Me.Controls.Add(Me.txtVMin)
        Me.Controls.Add(Me.txtNV)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMinz)
        Me.Controls.Add(Me.txtMaxz)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmEField"
        Me.Text = "物理シミュレーション"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
