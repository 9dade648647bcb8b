<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMCMC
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtNo = New System.Windows.Forms.TextBox()
        Me.txtStart = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.txtFormat = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmbVar = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmdOutput = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDist = New System.Windows.Forms.TextBox()
        Me.txtStdev1 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtStPoint = New System.Windows.Forms.TextBox()
        Me.cmdStat = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtStdev2 = New System.Windows.Forms.TextBox()
        Me.chkDisc = New System.Windows.Forms.CheckBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.cmdEValue = New System.Windows.Forms.Button()
        Me.cmdDisp = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cmdHistgram = New System.Windows.Forms.Button()
        Me.cmbSample = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtParam2 = New System.Windows.Forms.TextBox()
        Me.txtParam1 = New System.Windows.Forms.TextBox()
        Me.lblParam2 = New System.Windows.Forms.Label()
        Me.lblParam1 = New System.Windows.Forms.Label()
        Me.txtDx = New System.Windows.Forms.TextBox()
        Me.txtDy = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.rdbMH = New System.Windows.Forms.RadioButton()
        Me.rdbHMC = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtEps = New System.Windows.Forms.TextBox()
        Me.txtLmax = New System.Windows.Forms.TextBox()
        Me.chkInit = New System.Windows.Forms.CheckBox()
        Me.txtInit1 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtInit2 = New System.Windows.Forms.TextBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCLimit = New System.Windows.Forms.TextBox()
        Me.cmdCLimit = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkOrder = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtNo
        '
        Me.txtNo.Location = New System.Drawing.Point(92, 67)
        Me.txtNo.Name = "txtNo"
        Me.txtNo.Size = New System.Drawing.Size(56, 19)
        Me.txtNo.TabIndex = 46
        Me.txtNo.Text = "10000"
        '
        'txtStart
        '
        Me.txtStart.Location = New System.Drawing.Point(92, 51)
        Me.txtStart.Name = "txtStart"
        Me.txtStart.Size = New System.Drawing.Size(56, 19)
        Me.txtStart.TabIndex = 45
        Me.txtStart.Text = "1"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(36, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "個数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(28, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "開始行"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSeed
        '
        Me.txtSeed.AcceptsReturn = True
        Me.txtSeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtSeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSeed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSeed.Location = New System.Drawing.Point(92, 91)
        Me.txtSeed.MaxLength = 0
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSeed.Size = New System.Drawing.Size(56, 19)
        Me.txtSeed.TabIndex = 47
        Me.txtSeed.Text = "1"
        '
        'txtFormat
        '
        Me.txtFormat.AcceptsReturn = True
        Me.txtFormat.BackColor = System.Drawing.SystemColors.Window
        Me.txtFormat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFormat.Location = New System.Drawing.Point(92, 110)
        Me.txtFormat.MaxLength = 0
        Me.txtFormat.Name = "txtFormat"
        Me.txtFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFormat.Size = New System.Drawing.Size(56, 19)
        Me.txtFormat.TabIndex = 48
        Me.txtFormat.Text = "3"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(43, 94)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(33, 16)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "Seed"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(5, 113)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(72, 15)
        Me.Label5.TabIndex = 50
        Me.Label5.Text = "少数点桁数"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(159, 23)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "MCMC乱数生成"
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(328, 50)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(41, 20)
        Me.cmdReset.TabIndex = 55
        Me.cmdReset.Text = "更新"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmbVar
        '
        Me.cmbVar.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbVar.Location = New System.Drawing.Point(219, 50)
        Me.cmbVar.Name = "cmbVar"
        Me.cmbVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbVar.Size = New System.Drawing.Size(103, 20)
        Me.cmbVar.TabIndex = 54
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(168, 53)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(45, 15)
        Me.Label20.TabIndex = 58
        Me.Label20.Text = "出力列"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(204, 74)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(165, 12)
        Me.Label15.TabIndex = 57
        Me.Label15.Text = "範囲をあらかじめ指定して下さい。"
        '
        'cmdOutput
        '
        Me.cmdOutput.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOutput.Location = New System.Drawing.Point(210, 373)
        Me.cmdOutput.Name = "cmdOutput"
        Me.cmdOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOutput.Size = New System.Drawing.Size(162, 23)
        Me.cmdOutput.TabIndex = 56
        Me.cmdOutput.Text = "乱数グリッド出力"
        Me.cmdOutput.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 257)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 12)
        Me.Label2.TabIndex = 59
        Me.Label2.Text = "密度関数 z="
        '
        'txtDist
        '
        Me.txtDist.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDist.Location = New System.Drawing.Point(92, 252)
        Me.txtDist.Name = "txtDist"
        Me.txtDist.Size = New System.Drawing.Size(279, 22)
        Me.txtDist.TabIndex = 60
        Me.txtDist.Text = "1/6*exp(-abs(x)/3)"
        '
        'txtStdev1
        '
        Me.txtStdev1.AcceptsReturn = True
        Me.txtStdev1.BackColor = System.Drawing.SystemColors.Window
        Me.txtStdev1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStdev1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStdev1.Location = New System.Drawing.Point(45, 21)
        Me.txtStdev1.MaxLength = 0
        Me.txtStdev1.Name = "txtStdev1"
        Me.txtStdev1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStdev1.Size = New System.Drawing.Size(30, 19)
        Me.txtStdev1.TabIndex = 66
        Me.txtStdev1.Text = "1"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 12)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "x偏差"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(168, 94)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 12)
        Me.Label9.TabIndex = 67
        Me.Label9.Text = "初期棄却数"
        '
        'txtStPoint
        '
        Me.txtStPoint.AcceptsReturn = True
        Me.txtStPoint.BackColor = System.Drawing.SystemColors.Window
        Me.txtStPoint.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStPoint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStPoint.Location = New System.Drawing.Point(248, 91)
        Me.txtStPoint.MaxLength = 0
        Me.txtStPoint.Name = "txtStPoint"
        Me.txtStPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStPoint.Size = New System.Drawing.Size(56, 19)
        Me.txtStPoint.TabIndex = 68
        Me.txtStPoint.Text = "1000"
        '
        'cmdStat
        '
        Me.cmdStat.Location = New System.Drawing.Point(293, 347)
        Me.cmdStat.Name = "cmdStat"
        Me.cmdStat.Size = New System.Drawing.Size(79, 23)
        Me.cmdStat.TabIndex = 77
        Me.cmdStat.Text = "理論統計量"
        Me.cmdStat.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtStdev1)
        Me.GroupBox2.Controls.Add(Me.txtStdev2)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 166)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(168, 48)
        Me.GroupBox2.TabIndex = 79
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "提案正規分布（酔歩連鎖）"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(87, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(35, 12)
        Me.Label21.TabIndex = 69
        Me.Label21.Text = "y偏差"
        '
        'txtStdev2
        '
        Me.txtStdev2.AcceptsReturn = True
        Me.txtStdev2.BackColor = System.Drawing.SystemColors.Window
        Me.txtStdev2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStdev2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStdev2.Location = New System.Drawing.Point(126, 21)
        Me.txtStdev2.MaxLength = 0
        Me.txtStdev2.Name = "txtStdev2"
        Me.txtStdev2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStdev2.Size = New System.Drawing.Size(30, 19)
        Me.txtStdev2.TabIndex = 70
        Me.txtStdev2.Text = "1"
        '
        'chkDisc
        '
        Me.chkDisc.AutoSize = True
        Me.chkDisc.Location = New System.Drawing.Point(323, 281)
        Me.chkDisc.Name = "chkDisc"
        Me.chkDisc.Size = New System.Drawing.Size(48, 16)
        Me.chkDisc.TabIndex = 71
        Me.chkDisc.Text = "離散"
        Me.chkDisc.UseVisualStyleBackColor = True
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(102, 349)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(46, 19)
        Me.txtMaxy.TabIndex = 95
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(18, 352)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(25, 15)
        Me.Label16.TabIndex = 97
        Me.Label16.Text = "y軸"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(49, 323)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(46, 19)
        Me.txtMinx.TabIndex = 91
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(102, 323)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(46, 19)
        Me.txtMaxx.TabIndex = 90
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(49, 308)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(32, 16)
        Me.Label17.TabIndex = 94
        Me.Label17.Text = "下限"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(102, 308)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(32, 16)
        Me.Label18.TabIndex = 93
        Me.Label18.Text = "上限"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(18, 326)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(25, 15)
        Me.Label19.TabIndex = 92
        Me.Label19.Text = "x軸"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(49, 349)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(46, 19)
        Me.txtMiny.TabIndex = 96
        '
        'cmdEValue
        '
        Me.cmdEValue.Location = New System.Drawing.Point(210, 321)
        Me.cmdEValue.Name = "cmdEValue"
        Me.cmdEValue.Size = New System.Drawing.Size(78, 23)
        Me.cmdEValue.TabIndex = 98
        Me.cmdEValue.Text = "乱数範囲"
        Me.cmdEValue.UseVisualStyleBackColor = True
        '
        'cmdDisp
        '
        Me.cmdDisp.Location = New System.Drawing.Point(209, 347)
        Me.cmdDisp.Name = "cmdDisp"
        Me.cmdDisp.Size = New System.Drawing.Size(79, 23)
        Me.cmdDisp.TabIndex = 99
        Me.cmdDisp.Text = "描画"
        Me.cmdDisp.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(277, 229)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(95, 12)
        Me.Label22.TabIndex = 100
        Me.Label22.Text = "変数：x または x, y"
        '
        'cmdHistgram
        '
        Me.cmdHistgram.Location = New System.Drawing.Point(293, 321)
        Me.cmdHistgram.Name = "cmdHistgram"
        Me.cmdHistgram.Size = New System.Drawing.Size(79, 23)
        Me.cmdHistgram.TabIndex = 102
        Me.cmdHistgram.Text = "ヒストグラム"
        Me.cmdHistgram.UseVisualStyleBackColor = True
        '
        'cmbSample
        '
        Me.cmbSample.FormattingEnabled = True
        Me.cmbSample.Location = New System.Drawing.Point(92, 224)
        Me.cmbSample.Name = "cmbSample"
        Me.cmbSample.Size = New System.Drawing.Size(175, 20)
        Me.cmbSample.TabIndex = 78
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(64, 227)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 103
        Me.Label24.Text = "例"
        '
        'txtParam2
        '
        Me.txtParam2.Location = New System.Drawing.Point(268, 279)
        Me.txtParam2.Name = "txtParam2"
        Me.txtParam2.Size = New System.Drawing.Size(40, 19)
        Me.txtParam2.TabIndex = 122
        '
        'txtParam1
        '
        Me.txtParam1.Location = New System.Drawing.Point(152, 279)
        Me.txtParam1.Name = "txtParam1"
        Me.txtParam1.Size = New System.Drawing.Size(41, 19)
        Me.txtParam1.TabIndex = 121
        '
        'lblParam2
        '
        Me.lblParam2.AutoSize = True
        Me.lblParam2.Location = New System.Drawing.Point(207, 282)
        Me.lblParam2.Name = "lblParam2"
        Me.lblParam2.Size = New System.Drawing.Size(57, 12)
        Me.lblParam2.TabIndex = 120
        Me.lblParam2.Text = "パラメータ２"
        '
        'lblParam1
        '
        Me.lblParam1.AutoSize = True
        Me.lblParam1.Location = New System.Drawing.Point(91, 282)
        Me.lblParam1.Name = "lblParam1"
        Me.lblParam1.Size = New System.Drawing.Size(57, 12)
        Me.lblParam1.TabIndex = 119
        Me.lblParam1.Text = "パラメータ１"
        '
        'txtDx
        '
        Me.txtDx.Location = New System.Drawing.Point(156, 323)
        Me.txtDx.Name = "txtDx"
        Me.txtDx.Size = New System.Drawing.Size(46, 19)
        Me.txtDx.TabIndex = 124
        '
        'txtDy
        '
        Me.txtDy.Location = New System.Drawing.Point(156, 349)
        Me.txtDy.Name = "txtDy"
        Me.txtDy.Size = New System.Drawing.Size(46, 19)
        Me.txtDy.TabIndex = 125
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(157, 308)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 126
        Me.Label3.Text = "分割幅"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(28, 407)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(170, 12)
        Me.Label13.TabIndex = 127
        Me.Label13.Text = "注）乱数≧0 の場合は密度関数に"
        '
        'rdbMH
        '
        Me.rdbMH.AutoSize = True
        Me.rdbMH.Checked = True
        Me.rdbMH.Location = New System.Drawing.Point(20, 144)
        Me.rdbMH.Name = "rdbMH"
        Me.rdbMH.Size = New System.Drawing.Size(143, 16)
        Me.rdbMH.TabIndex = 128
        Me.rdbMH.TabStop = True
        Me.rdbMH.Text = "Metropolis-Hastings 法"
        Me.rdbMH.UseVisualStyleBackColor = True
        '
        'rdbHMC
        '
        Me.rdbHMC.AutoSize = True
        Me.rdbHMC.Location = New System.Drawing.Point(206, 144)
        Me.rdbHMC.Name = "rdbHMC"
        Me.rdbHMC.Size = New System.Drawing.Size(116, 16)
        Me.rdbHMC.TabIndex = 129
        Me.rdbHMC.Text = "Hamiltonian MC法"
        Me.rdbHMC.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtEps)
        Me.GroupBox1.Controls.Add(Me.txtLmax)
        Me.GroupBox1.Location = New System.Drawing.Point(206, 166)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(159, 48)
        Me.GroupBox1.TabIndex = 130
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "変動ε, 回数L"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(87, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 12)
        Me.Label11.TabIndex = 69
        Me.Label11.Text = "L"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 12)
        Me.Label12.TabIndex = 65
        Me.Label12.Text = "ε"
        '
        'txtEps
        '
        Me.txtEps.AcceptsReturn = True
        Me.txtEps.BackColor = System.Drawing.SystemColors.Window
        Me.txtEps.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEps.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEps.Location = New System.Drawing.Point(25, 21)
        Me.txtEps.MaxLength = 0
        Me.txtEps.Name = "txtEps"
        Me.txtEps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEps.Size = New System.Drawing.Size(49, 19)
        Me.txtEps.TabIndex = 66
        Me.txtEps.Text = "0.2"
        '
        'txtLmax
        '
        Me.txtLmax.AcceptsReturn = True
        Me.txtLmax.BackColor = System.Drawing.SystemColors.Window
        Me.txtLmax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLmax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLmax.Location = New System.Drawing.Point(104, 21)
        Me.txtLmax.MaxLength = 0
        Me.txtLmax.Name = "txtLmax"
        Me.txtLmax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLmax.Size = New System.Drawing.Size(41, 19)
        Me.txtLmax.TabIndex = 70
        Me.txtLmax.Text = "10"
        '
        'chkInit
        '
        Me.chkInit.AutoSize = True
        Me.chkInit.Location = New System.Drawing.Point(170, 116)
        Me.chkInit.Name = "chkInit"
        Me.chkInit.Size = New System.Drawing.Size(94, 16)
        Me.chkInit.TabIndex = 131
        Me.chkInit.Text = "初期値設定 x"
        Me.chkInit.UseVisualStyleBackColor = True
        '
        'txtInit1
        '
        Me.txtInit1.AcceptsReturn = True
        Me.txtInit1.BackColor = System.Drawing.SystemColors.Window
        Me.txtInit1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInit1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInit1.Location = New System.Drawing.Point(266, 113)
        Me.txtInit1.MaxLength = 0
        Me.txtInit1.Name = "txtInit1"
        Me.txtInit1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInit1.Size = New System.Drawing.Size(36, 19)
        Me.txtInit1.TabIndex = 132
        Me.txtInit1.Text = "0.5"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(308, 116)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(11, 12)
        Me.Label14.TabIndex = 133
        Me.Label14.Text = "y"
        '
        'txtInit2
        '
        Me.txtInit2.AcceptsReturn = True
        Me.txtInit2.BackColor = System.Drawing.SystemColors.Window
        Me.txtInit2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInit2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInit2.Location = New System.Drawing.Point(323, 114)
        Me.txtInit2.MaxLength = 0
        Me.txtInit2.Name = "txtInit2"
        Me.txtInit2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInit2.Size = New System.Drawing.Size(36, 19)
        Me.txtInit2.TabIndex = 134
        Me.txtInit2.Text = "0.5"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(156, 373)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(46, 23)
        Me.cmdClear.TabIndex = 135
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(250, 407)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 138
        Me.Label10.Text = "個"
        '
        'txtCLimit
        '
        Me.txtCLimit.AcceptsReturn = True
        Me.txtCLimit.BackColor = System.Drawing.SystemColors.Window
        Me.txtCLimit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCLimit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCLimit.Location = New System.Drawing.Point(210, 404)
        Me.txtCLimit.MaxLength = 0
        Me.txtCLimit.Name = "txtCLimit"
        Me.txtCLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCLimit.Size = New System.Drawing.Size(37, 19)
        Me.txtCLimit.TabIndex = 137
        Me.txtCLimit.Text = "1"
        '
        'cmdCLimit
        '
        Me.cmdCLimit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCLimit.Location = New System.Drawing.Point(278, 402)
        Me.cmdCLimit.Name = "cmdCLimit"
        Me.cmdCLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCLimit.Size = New System.Drawing.Size(93, 23)
        Me.cmdCLimit.TabIndex = 136
        Me.cmdCLimit.Text = "中心極限定理"
        Me.cmdCLimit.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(47, 423)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(121, 12)
        Me.Label23.TabIndex = 139
        Me.Label23.Text = "theta(x)をかけて下さい。"
        '
        'chkOrder
        '
        Me.chkOrder.AutoSize = True
        Me.chkOrder.Location = New System.Drawing.Point(293, 427)
        Me.chkOrder.Name = "chkOrder"
        Me.chkOrder.Size = New System.Drawing.Size(82, 16)
        Me.chkOrder.TabIndex = 140
        Me.chkOrder.Text = "縦横逆並び"
        Me.chkOrder.UseVisualStyleBackColor = True
        '
        'frmMCMC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 454)
        Me.Controls.Add(Me.chkOrder)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtCLimit)
        Me.Controls.Add(Me.cmdCLimit)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.txtInit2)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtInit1)
        Me.Controls.Add(Me.chkInit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.rdbHMC)
        Me.Controls.Add(Me.rdbMH)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDy)
        Me.Controls.Add(Me.txtDx)
        Me.Controls.Add(Me.txtParam2)
        Me.Controls.Add(Me.txtParam1)
        Me.Controls.Add(Me.lblParam2)
        Me.Controls.Add(Me.lblParam1)
        Me.Controls.Add(Me.chkDisc)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.cmbSample)
        Me.Controls.Add(Me.cmdHistgram)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.cmdDisp)
        Me.Controls.Add(Me.cmdEValue)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdStat)
        Me.Controls.Add(Me.txtStPoint)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtDist)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmbVar)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.txtNo)
        Me.Controls.Add(Me.txtStart)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.txtFormat)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMCMC"
        Me.Text = "基本統計"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtNo As System.Windows.Forms.TextBox
    Friend WithEvents txtStart As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtSeed As System.Windows.Forms.TextBox
    Public WithEvents txtFormat As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmbVar As System.Windows.Forms.ComboBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents cmdOutput As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDist As System.Windows.Forms.TextBox
    Public WithEvents txtStdev1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtStPoint As System.Windows.Forms.TextBox
    Friend WithEvents cmdStat As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Friend WithEvents cmdEValue As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents txtStdev2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdDisp As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cmdHistgram As System.Windows.Forms.Button
    Friend WithEvents cmbSample As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents chkDisc As System.Windows.Forms.CheckBox
    Friend WithEvents txtParam2 As System.Windows.Forms.TextBox
    Friend WithEvents txtParam1 As System.Windows.Forms.TextBox
    Friend WithEvents lblParam2 As System.Windows.Forms.Label
    Friend WithEvents lblParam1 As System.Windows.Forms.Label
    Friend WithEvents txtDx As System.Windows.Forms.TextBox
    Friend WithEvents txtDy As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents rdbMH As System.Windows.Forms.RadioButton
    Friend WithEvents rdbHMC As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents txtEps As System.Windows.Forms.TextBox
    Public WithEvents txtLmax As System.Windows.Forms.TextBox
    Friend WithEvents chkInit As System.Windows.Forms.CheckBox
    Public WithEvents txtInit1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents txtInit2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtCLimit As System.Windows.Forms.TextBox
    Public WithEvents cmdCLimit As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkOrder As System.Windows.Forms.CheckBox
End Class
