<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSumCalc
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSum = New System.Windows.Forms.Label()
        Me.txtLast1 = New System.Windows.Forms.TextBox()
        Me.txtInit1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtForm1 = New System.Windows.Forms.TextBox()
        Me.cmdResult1 = New System.Windows.Forms.Button()
        Me.cmdGraph1 = New System.Windows.Forms.Button()
        Me.cmdCL = New System.Windows.Forms.Button()
        Me.txtMink = New System.Windows.Forms.TextBox()
        Me.txtMaxk = New System.Windows.Forms.TextBox()
        Me.txtMesk = New System.Windows.Forms.TextBox()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.txtMesy = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDot = New System.Windows.Forms.TextBox()
        Me.chkDivColor = New System.Windows.Forms.CheckBox()
        Me.rdbSigma = New System.Windows.Forms.RadioButton()
        Me.rdbPi = New System.Windows.Forms.RadioButton()
        Me.chkPrime = New System.Windows.Forms.CheckBox()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.lblXVal = New System.Windows.Forms.Label()
        Me.txtXVal = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtConst = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.txtMesx = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbFixk = New System.Windows.Forms.RadioButton()
        Me.lblKVal = New System.Windows.Forms.Label()
        Me.rdbFixx = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "和・積計算"
        '
        'lblSum
        '
        Me.lblSum.AutoSize = True
        Me.lblSum.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSum.Location = New System.Drawing.Point(81, 76)
        Me.lblSum.Name = "lblSum"
        Me.lblSum.Size = New System.Drawing.Size(47, 33)
        Me.lblSum.TabIndex = 1
        Me.lblSum.Text = "∑"
        '
        'txtLast1
        '
        Me.txtLast1.Location = New System.Drawing.Point(87, 56)
        Me.txtLast1.Name = "txtLast1"
        Me.txtLast1.Size = New System.Drawing.Size(49, 19)
        Me.txtLast1.TabIndex = 2
        Me.txtLast1.Text = "50"
        '
        'txtInit1
        '
        Me.txtInit1.Location = New System.Drawing.Point(87, 110)
        Me.txtInit1.Name = "txtInit1"
        Me.txtInit1.Size = New System.Drawing.Size(49, 19)
        Me.txtInit1.TabIndex = 1
        Me.txtInit1.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(67, 113)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "k="
        '
        'txtForm1
        '
        Me.txtForm1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtForm1.Location = New System.Drawing.Point(123, 82)
        Me.txtForm1.Name = "txtForm1"
        Me.txtForm1.Size = New System.Drawing.Size(220, 22)
        Me.txtForm1.TabIndex = 3
        Me.txtForm1.Text = "0.5^k"
        '
        'cmdResult1
        '
        Me.cmdResult1.Location = New System.Drawing.Point(217, 141)
        Me.cmdResult1.Name = "cmdResult1"
        Me.cmdResult1.Size = New System.Drawing.Size(126, 23)
        Me.cmdResult1.TabIndex = 4
        Me.cmdResult1.Text = "結果"
        Me.cmdResult1.UseVisualStyleBackColor = True
        '
        'cmdGraph1
        '
        Me.cmdGraph1.Location = New System.Drawing.Point(217, 170)
        Me.cmdGraph1.Name = "cmdGraph1"
        Me.cmdGraph1.Size = New System.Drawing.Size(126, 23)
        Me.cmdGraph1.TabIndex = 5
        Me.cmdGraph1.Text = "グラフ"
        Me.cmdGraph1.UseVisualStyleBackColor = True
        '
        'cmdCL
        '
        Me.cmdCL.Location = New System.Drawing.Point(294, 269)
        Me.cmdCL.Name = "cmdCL"
        Me.cmdCL.Size = New System.Drawing.Size(49, 22)
        Me.cmdCL.TabIndex = 126
        Me.cmdCL.Text = "CL"
        Me.cmdCL.UseVisualStyleBackColor = True
        '
        'txtMink
        '
        Me.txtMink.AcceptsReturn = True
        Me.txtMink.BackColor = System.Drawing.SystemColors.Window
        Me.txtMink.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMink.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMink.Location = New System.Drawing.Point(71, 223)
        Me.txtMink.MaxLength = 0
        Me.txtMink.Name = "txtMink"
        Me.txtMink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMink.Size = New System.Drawing.Size(57, 19)
        Me.txtMink.TabIndex = 108
        Me.txtMink.Text = "0"
        '
        'txtMaxk
        '
        Me.txtMaxk.AcceptsReturn = True
        Me.txtMaxk.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxk.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxk.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxk.Location = New System.Drawing.Point(143, 223)
        Me.txtMaxk.MaxLength = 0
        Me.txtMaxk.Name = "txtMaxk"
        Me.txtMaxk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxk.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxk.TabIndex = 109
        Me.txtMaxk.Text = "n"
        '
        'txtMesk
        '
        Me.txtMesk.AcceptsReturn = True
        Me.txtMesk.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesk.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesk.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesk.Location = New System.Drawing.Point(215, 223)
        Me.txtMesk.MaxLength = 0
        Me.txtMesk.Name = "txtMesk"
        Me.txtMesk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesk.Size = New System.Drawing.Size(57, 19)
        Me.txtMesk.TabIndex = 110
        Me.txtMesk.Text = "5"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(71, 271)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(57, 19)
        Me.txtMiny.TabIndex = 111
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(143, 271)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxy.TabIndex = 112
        '
        'txtMesy
        '
        Me.txtMesy.AcceptsReturn = True
        Me.txtMesy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesy.Location = New System.Drawing.Point(215, 271)
        Me.txtMesy.MaxLength = 0
        Me.txtMesy.Name = "txtMesy"
        Me.txtMesy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesy.Size = New System.Drawing.Size(57, 19)
        Me.txtMesy.TabIndex = 113
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(71, 208)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 121
        Me.Label9.Text = "下限"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(143, 208)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 120
        Me.Label10.Text = "上限"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(215, 208)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(57, 16)
        Me.Label11.TabIndex = 119
        Me.Label11.Text = "目盛間隔"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(23, 226)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(32, 15)
        Me.Label12.TabIndex = 118
        Me.Label12.Text = "k 軸"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(23, 274)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 117
        Me.Label13.Text = "y 軸"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(55, 271)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(17, 23)
        Me.Label14.TabIndex = 116
        Me.Label14.Text = "（"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(271, 271)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(17, 23)
        Me.Label15.TabIndex = 115
        Me.Label15.Text = "）"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFunc
        '
        Me.txtFunc.AcceptsReturn = True
        Me.txtFunc.BackColor = System.Drawing.SystemColors.Window
        Me.txtFunc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFunc.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFunc.Location = New System.Drawing.Point(52, 325)
        Me.txtFunc.MaxLength = 0
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunc.Size = New System.Drawing.Size(291, 61)
        Me.txtFunc.TabIndex = 134
        Me.txtFunc.Text = "1"
        Me.txtFunc.WordWrap = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(12, 331)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(32, 19)
        Me.Label6.TabIndex = 135
        Me.Label6.Text = "y ="
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(57, 306)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 12)
        Me.Label7.TabIndex = 136
        Me.Label7.Text = "同時描画グラフ （n, x が利用可）"
        '
        'txtDot
        '
        Me.txtDot.AcceptsReturn = True
        Me.txtDot.BackColor = System.Drawing.SystemColors.Window
        Me.txtDot.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDot.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDot.Location = New System.Drawing.Point(294, 223)
        Me.txtDot.MaxLength = 0
        Me.txtDot.Name = "txtDot"
        Me.txtDot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDot.Size = New System.Drawing.Size(49, 19)
        Me.txtDot.TabIndex = 137
        Me.txtDot.Text = "1"
        '
        'chkDivColor
        '
        Me.chkDivColor.AutoSize = True
        Me.chkDivColor.Checked = True
        Me.chkDivColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDivColor.Location = New System.Drawing.Point(285, 305)
        Me.chkDivColor.Name = "chkDivColor"
        Me.chkDivColor.Size = New System.Drawing.Size(58, 16)
        Me.chkDivColor.TabIndex = 139
        Me.chkDivColor.Text = "色分け"
        Me.chkDivColor.UseVisualStyleBackColor = True
        '
        'rdbSigma
        '
        Me.rdbSigma.AutoSize = True
        Me.rdbSigma.Checked = True
        Me.rdbSigma.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbSigma.Location = New System.Drawing.Point(169, 54)
        Me.rdbSigma.Name = "rdbSigma"
        Me.rdbSigma.Size = New System.Drawing.Size(42, 20)
        Me.rdbSigma.TabIndex = 140
        Me.rdbSigma.TabStop = True
        Me.rdbSigma.Text = "∑"
        Me.rdbSigma.UseVisualStyleBackColor = True
        '
        'rdbPi
        '
        Me.rdbPi.AutoSize = True
        Me.rdbPi.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbPi.Location = New System.Drawing.Point(217, 54)
        Me.rdbPi.Name = "rdbPi"
        Me.rdbPi.Size = New System.Drawing.Size(42, 20)
        Me.rdbPi.TabIndex = 141
        Me.rdbPi.Text = "Π"
        Me.rdbPi.UseVisualStyleBackColor = True
        '
        'chkPrime
        '
        Me.chkPrime.AutoSize = True
        Me.chkPrime.Location = New System.Drawing.Point(271, 56)
        Me.chkPrime.Name = "chkPrime"
        Me.chkPrime.Size = New System.Drawing.Size(72, 16)
        Me.chkPrime.TabIndex = 142
        Me.chkPrime.Text = "素数計算"
        Me.chkPrime.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(264, 18)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(79, 23)
        Me.cmdExplain.TabIndex = 143
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'lblXVal
        '
        Me.lblXVal.AutoSize = True
        Me.lblXVal.ForeColor = System.Drawing.Color.Red
        Me.lblXVal.Location = New System.Drawing.Point(69, 15)
        Me.lblXVal.Name = "lblXVal"
        Me.lblXVal.Size = New System.Drawing.Size(21, 12)
        Me.lblXVal.TabIndex = 144
        Me.lblXVal.Text = "x ="
        '
        'txtXVal
        '
        Me.txtXVal.Location = New System.Drawing.Point(98, 12)
        Me.txtXVal.Name = "txtXVal"
        Me.txtXVal.Size = New System.Drawing.Size(52, 19)
        Me.txtXVal.TabIndex = 145
        Me.txtXVal.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(64, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 12)
        Me.Label4.TabIndex = 146
        Me.Label4.Text = "n ="
        '
        'txtConst
        '
        Me.txtConst.Location = New System.Drawing.Point(29, 85)
        Me.txtConst.Name = "txtConst"
        Me.txtConst.Size = New System.Drawing.Size(56, 19)
        Me.txtConst.TabIndex = 147
        Me.txtConst.Text = "1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(246, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 12)
        Me.Label5.TabIndex = 148
        Me.Label5.Text = "（k, n, x が利用可）"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(71, 246)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 149
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(143, 246)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 150
        Me.txtMaxx.Text = "3"
        '
        'txtMesx
        '
        Me.txtMesx.AcceptsReturn = True
        Me.txtMesx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesx.Location = New System.Drawing.Point(215, 246)
        Me.txtMesx.MaxLength = 0
        Me.txtMesx.Name = "txtMesx"
        Me.txtMesx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesx.Size = New System.Drawing.Size(57, 19)
        Me.txtMesx.TabIndex = 151
        Me.txtMesx.Text = "1"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(23, 249)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(32, 15)
        Me.Label8.TabIndex = 152
        Me.Label8.Text = "x 軸"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbFixk)
        Me.GroupBox1.Controls.Add(Me.lblKVal)
        Me.GroupBox1.Controls.Add(Me.rdbFixx)
        Me.GroupBox1.Controls.Add(Me.lblXVal)
        Me.GroupBox1.Controls.Add(Me.txtXVal)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 135)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 60)
        Me.GroupBox1.TabIndex = 154
        Me.GroupBox1.TabStop = False
        '
        'rdbFixk
        '
        Me.rdbFixk.AutoSize = True
        Me.rdbFixk.Location = New System.Drawing.Point(6, 35)
        Me.rdbFixk.Name = "rdbFixk"
        Me.rdbFixk.Size = New System.Drawing.Size(57, 16)
        Me.rdbFixk.TabIndex = 158
        Me.rdbFixk.Text = "x 変化"
        Me.rdbFixk.UseVisualStyleBackColor = True
        '
        'lblKVal
        '
        Me.lblKVal.AutoSize = True
        Me.lblKVal.ForeColor = System.Drawing.Color.Red
        Me.lblKVal.Location = New System.Drawing.Point(69, 37)
        Me.lblKVal.Name = "lblKVal"
        Me.lblKVal.Size = New System.Drawing.Size(85, 12)
        Me.lblKVal.TabIndex = 156
        Me.lblKVal.Text = "k は最大値固定"
        '
        'rdbFixx
        '
        Me.rdbFixx.AutoSize = True
        Me.rdbFixx.Checked = True
        Me.rdbFixx.Location = New System.Drawing.Point(6, 13)
        Me.rdbFixx.Name = "rdbFixx"
        Me.rdbFixx.Size = New System.Drawing.Size(57, 16)
        Me.rdbFixx.TabIndex = 155
        Me.rdbFixx.TabStop = True
        Me.rdbFixx.Text = "k 変化"
        Me.rdbFixx.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(290, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 155
        Me.Label2.Text = "ドット間隔"
        '
        'frmSumCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(370, 405)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMesx)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtConst)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.chkPrime)
        Me.Controls.Add(Me.rdbPi)
        Me.Controls.Add(Me.rdbSigma)
        Me.Controls.Add(Me.chkDivColor)
        Me.Controls.Add(Me.txtDot)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdCL)
        Me.Controls.Add(Me.txtMink)
        Me.Controls.Add(Me.txtMaxk)
        Me.Controls.Add(Me.txtMesk)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.txtMesy)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmdGraph1)
        Me.Controls.Add(Me.cmdResult1)
        Me.Controls.Add(Me.txtForm1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtInit1)
        Me.Controls.Add(Me.txtLast1)
        Me.Controls.Add(Me.lblSum)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSumCalc"
        Me.Text = "数学"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSum As System.Windows.Forms.Label
    Friend WithEvents txtLast1 As System.Windows.Forms.TextBox
    Friend WithEvents txtInit1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtForm1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdResult1 As System.Windows.Forms.Button
    Friend WithEvents cmdGraph1 As System.Windows.Forms.Button
    Friend WithEvents cmdCL As System.Windows.Forms.Button
    Public WithEvents txtMink As System.Windows.Forms.TextBox
    Public WithEvents txtMaxk As System.Windows.Forms.TextBox
    Public WithEvents txtMesk As System.Windows.Forms.TextBox
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents txtMesy As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents txtFunc As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtDot As System.Windows.Forms.TextBox
    Friend WithEvents chkDivColor As System.Windows.Forms.CheckBox
    Friend WithEvents rdbSigma As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPi As System.Windows.Forms.RadioButton
    Friend WithEvents chkPrime As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents lblXVal As System.Windows.Forms.Label
    Friend WithEvents txtXVal As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtConst As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMesx As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbFixk As System.Windows.Forms.RadioButton
    Friend WithEvents lblKVal As System.Windows.Forms.Label
    Friend WithEvents rdbFixx As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
