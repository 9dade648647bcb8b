<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuncR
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
        Me.components = New System.ComponentModel.Container()
        Me.txtUDiv = New System.Windows.Forms.TextBox()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.txtMesx = New System.Windows.Forms.TextBox()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.txtMesy = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtMinu = New System.Windows.Forms.TextBox()
        Me.txtMaxu = New System.Windows.Forms.TextBox()
        Me.lblAxis2 = New System.Windows.Forms.Label()
        Me.lblCoord2 = New System.Windows.Forms.Label()
        Me.lblCoord1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.txtMont = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmdMont = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkKeisen = New System.Windows.Forms.CheckBox()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.cmdAnim = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.rdbCoord1 = New System.Windows.Forms.RadioButton()
        Me.rdbCoord2 = New System.Windows.Forms.RadioButton()
        Me.chkIntegral = New System.Windows.Forms.CheckBox()
        Me.cmd10 = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtTangent = New System.Windows.Forms.TextBox()
        Me.cmdTangent = New System.Windows.Forms.Button()
        Me.txtU = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtTPoint = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdTSet = New System.Windows.Forms.Button()
        Me.chkNofunc = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'txtUDiv
        '
        Me.txtUDiv.AcceptsReturn = True
        Me.txtUDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtUDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUDiv.Location = New System.Drawing.Point(258, 119)
        Me.txtUDiv.MaxLength = 0
        Me.txtUDiv.Name = "txtUDiv"
        Me.txtUDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUDiv.Size = New System.Drawing.Size(47, 19)
        Me.txtUDiv.TabIndex = 36
        Me.txtUDiv.Text = "100"
        '
        'txtFunc
        '
        Me.txtFunc.AcceptsReturn = True
        Me.txtFunc.BackColor = System.Drawing.SystemColors.Window
        Me.txtFunc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFunc.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFunc.Location = New System.Drawing.Point(48, 175)
        Me.txtFunc.MaxLength = 0
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunc.Size = New System.Drawing.Size(280, 96)
        Me.txtFunc.TabIndex = 37
        Me.txtFunc.Text = "3*cos(u)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2*sin(u)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.txtFunc.WordWrap = False
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(60, 68)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 29
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(127, 68)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 30
        Me.txtMaxx.Text = "3"
        '
        'txtMesx
        '
        Me.txtMesx.AcceptsReturn = True
        Me.txtMesx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesx.Location = New System.Drawing.Point(195, 68)
        Me.txtMesx.MaxLength = 0
        Me.txtMesx.Name = "txtMesx"
        Me.txtMesx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesx.Size = New System.Drawing.Size(46, 19)
        Me.txtMesx.TabIndex = 31
        Me.txtMesx.Text = "1"
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(212, 146)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(116, 23)
        Me.cmdGraph.TabIndex = 39
        Me.cmdGraph.Text = "グラフ描画"
        Me.cmdGraph.UseVisualStyleBackColor = False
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
        Me.txtMiny.TabIndex = 32
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(127, 90)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxy.TabIndex = 33
        Me.txtMaxy.Text = "3"
        '
        'txtMesy
        '
        Me.txtMesy.AcceptsReturn = True
        Me.txtMesy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesy.Location = New System.Drawing.Point(195, 90)
        Me.txtMesy.MaxLength = 0
        Me.txtMesy.Name = "txtMesy"
        Me.txtMesy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesy.Size = New System.Drawing.Size(46, 19)
        Me.txtMesy.TabIndex = 34
        Me.txtMesy.Text = "1"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(195, 122)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(59, 16)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "u 分割数"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(194, 15)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "２次元パラメータ表示関数"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(60, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "下限"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(127, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "上限"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(195, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(57, 16)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "目盛間隔"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(12, 71)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(32, 15)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "x 軸"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(12, 93)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "y 軸"
        '
        'txtMinu
        '
        Me.txtMinu.AcceptsReturn = True
        Me.txtMinu.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinu.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinu.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinu.Location = New System.Drawing.Point(60, 119)
        Me.txtMinu.MaxLength = 0
        Me.txtMinu.Name = "txtMinu"
        Me.txtMinu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinu.Size = New System.Drawing.Size(57, 19)
        Me.txtMinu.TabIndex = 105
        Me.txtMinu.Text = "0"
        '
        'txtMaxu
        '
        Me.txtMaxu.AcceptsReturn = True
        Me.txtMaxu.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxu.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxu.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxu.Location = New System.Drawing.Point(127, 119)
        Me.txtMaxu.MaxLength = 0
        Me.txtMaxu.Name = "txtMaxu"
        Me.txtMaxu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxu.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxu.TabIndex = 104
        Me.txtMaxu.Text = "2*pi"
        '
        'lblAxis2
        '
        Me.lblAxis2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis2.Location = New System.Drawing.Point(13, 122)
        Me.lblAxis2.Name = "lblAxis2"
        Me.lblAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis2.Size = New System.Drawing.Size(52, 15)
        Me.lblAxis2.TabIndex = 106
        Me.lblAxis2.Text = "u 変数"
        '
        'lblCoord2
        '
        Me.lblCoord2.AutoSize = True
        Me.lblCoord2.Location = New System.Drawing.Point(19, 194)
        Me.lblCoord2.Name = "lblCoord2"
        Me.lblCoord2.Size = New System.Drawing.Size(21, 12)
        Me.lblCoord2.TabIndex = 130
        Me.lblCoord2.Text = "y ="
        '
        'lblCoord1
        '
        Me.lblCoord1.AutoSize = True
        Me.lblCoord1.Location = New System.Drawing.Point(19, 178)
        Me.lblCoord1.Name = "lblCoord1"
        Me.lblCoord1.Size = New System.Drawing.Size(21, 12)
        Me.lblCoord1.TabIndex = 129
        Me.lblCoord1.Text = "x ="
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(50, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(104, 15)
        Me.Label5.TabIndex = 131
        Me.Label5.Text = "変数名は u です。"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(250, 90)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(38, 23)
        Me.cmdClear.TabIndex = 136
        Me.cmdClear.Text = "±3"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'txtMont
        '
        Me.txtMont.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMont.Location = New System.Drawing.Point(23, 415)
        Me.txtMont.Name = "txtMont"
        Me.txtMont.Size = New System.Drawing.Size(305, 22)
        Me.txtMont.TabIndex = 138
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(21, 396)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 12)
        Me.Label15.TabIndex = 139
        Me.Label15.Text = "陰関数描画"
        '
        'cmdMont
        '
        Me.cmdMont.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMont.Location = New System.Drawing.Point(271, 443)
        Me.cmdMont.Name = "cmdMont"
        Me.cmdMont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMont.Size = New System.Drawing.Size(57, 23)
        Me.cmdMont.TabIndex = 140
        Me.cmdMont.Text = "描画"
        Me.cmdMont.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(26, 443)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(183, 12)
        Me.Label16.TabIndex = 141
        Me.Label16.Text = "f(x,y)=0 等の形式で入力して下さい。"
        '
        'txtDiv
        '
        Me.txtDiv.AcceptsReturn = True
        Me.txtDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv.Location = New System.Drawing.Point(279, 393)
        Me.txtDiv.MaxLength = 0
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv.Size = New System.Drawing.Size(49, 19)
        Me.txtDiv.TabIndex = 142
        Me.txtDiv.Text = "100"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(235, 396)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(49, 16)
        Me.Label17.TabIndex = 143
        Me.Label17.Text = "分割数"
        '
        'chkKeisen
        '
        Me.chkKeisen.AutoSize = True
        Me.chkKeisen.Checked = True
        Me.chkKeisen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeisen.Location = New System.Drawing.Point(88, 313)
        Me.chkKeisen.Name = "chkKeisen"
        Me.chkKeisen.Size = New System.Drawing.Size(48, 16)
        Me.chkKeisen.TabIndex = 144
        Me.chkKeisen.Text = "罫線"
        Me.chkKeisen.UseVisualStyleBackColor = True
        '
        'chkColor
        '
        Me.chkColor.AutoSize = True
        Me.chkColor.Checked = True
        Me.chkColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColor.Location = New System.Drawing.Point(27, 313)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(58, 16)
        Me.chkColor.TabIndex = 145
        Me.chkColor.Text = "色分け"
        Me.chkColor.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplain.Location = New System.Drawing.Point(262, 15)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplain.Size = New System.Drawing.Size(67, 23)
        Me.cmdExplain.TabIndex = 146
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = False
        '
        'cmdAnim
        '
        Me.cmdAnim.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAnim.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAnim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAnim.Location = New System.Drawing.Point(254, 281)
        Me.cmdAnim.Name = "cmdAnim"
        Me.cmdAnim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAnim.Size = New System.Drawing.Size(74, 23)
        Me.cmdAnim.TabIndex = 147
        Me.cmdAnim.Text = "簡易動画"
        Me.cmdAnim.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(46, 286)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 148
        Me.Label3.Text = "速度"
        '
        'txtSpeed
        '
        Me.txtSpeed.AcceptsReturn = True
        Me.txtSpeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtSpeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSpeed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSpeed.Location = New System.Drawing.Point(81, 283)
        Me.txtSpeed.MaxLength = 0
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSpeed.Size = New System.Drawing.Size(31, 19)
        Me.txtSpeed.TabIndex = 149
        Me.txtSpeed.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(115, 286)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 150
        Me.Label4.Text = "倍"
        '
        'Timer1
        '
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(174, 281)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(74, 23)
        Me.cmdStop.TabIndex = 249
        Me.cmdStop.Text = "停止/再開"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'rdbCoord1
        '
        Me.rdbCoord1.AutoSize = True
        Me.rdbCoord1.Checked = True
        Me.rdbCoord1.Location = New System.Drawing.Point(258, 48)
        Me.rdbCoord1.Name = "rdbCoord1"
        Me.rdbCoord1.Size = New System.Drawing.Size(71, 16)
        Me.rdbCoord1.TabIndex = 251
        Me.rdbCoord1.TabStop = True
        Me.rdbCoord1.Text = "直交座標"
        Me.rdbCoord1.UseVisualStyleBackColor = True
        '
        'rdbCoord2
        '
        Me.rdbCoord2.AutoSize = True
        Me.rdbCoord2.Location = New System.Drawing.Point(258, 69)
        Me.rdbCoord2.Name = "rdbCoord2"
        Me.rdbCoord2.Size = New System.Drawing.Size(59, 16)
        Me.rdbCoord2.TabIndex = 252
        Me.rdbCoord2.Text = "極座標"
        Me.rdbCoord2.UseVisualStyleBackColor = True
        '
        'chkIntegral
        '
        Me.chkIntegral.AutoSize = True
        Me.chkIntegral.Location = New System.Drawing.Point(27, 357)
        Me.chkIntegral.Name = "chkIntegral"
        Me.chkIntegral.Size = New System.Drawing.Size(127, 16)
        Me.chkIntegral.TabIndex = 253
        Me.chkIntegral.Text = "原点を結ぶ積分領域"
        Me.chkIntegral.UseVisualStyleBackColor = True
        '
        'cmd10
        '
        Me.cmd10.Location = New System.Drawing.Point(290, 90)
        Me.cmd10.Name = "cmd10"
        Me.cmd10.Size = New System.Drawing.Size(38, 23)
        Me.cmd10.TabIndex = 254
        Me.cmd10.Text = "±10"
        Me.cmd10.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(172, 358)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 12)
        Me.Label23.TabIndex = 259
        Me.Label23.Text = "y ="
        '
        'txtTangent
        '
        Me.txtTangent.Location = New System.Drawing.Point(201, 355)
        Me.txtTangent.Name = "txtTangent"
        Me.txtTangent.Size = New System.Drawing.Size(127, 19)
        Me.txtTangent.TabIndex = 257
        '
        'cmdTangent
        '
        Me.cmdTangent.Location = New System.Drawing.Point(212, 307)
        Me.cmdTangent.Name = "cmdTangent"
        Me.cmdTangent.Size = New System.Drawing.Size(55, 22)
        Me.cmdTangent.TabIndex = 256
        Me.cmdTangent.Text = "接線"
        Me.cmdTangent.UseVisualStyleBackColor = True
        '
        'txtU
        '
        Me.txtU.Location = New System.Drawing.Point(166, 310)
        Me.txtU.Name = "txtU"
        Me.txtU.Size = New System.Drawing.Size(40, 19)
        Me.txtU.TabIndex = 255
        Me.txtU.Text = "1"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(144, 312)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(17, 12)
        Me.Label21.TabIndex = 258
        Me.Label21.Text = "u :"
        '
        'txtTPoint
        '
        Me.txtTPoint.AcceptsReturn = True
        Me.txtTPoint.BackColor = System.Drawing.SystemColors.Window
        Me.txtTPoint.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTPoint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTPoint.Location = New System.Drawing.Point(201, 333)
        Me.txtTPoint.MaxLength = 0
        Me.txtTPoint.Name = "txtTPoint"
        Me.txtTPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTPoint.Size = New System.Drawing.Size(128, 19)
        Me.txtTPoint.TabIndex = 260
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(166, 336)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 261
        Me.Label2.Text = "接点"
        '
        'cmdTSet
        '
        Me.cmdTSet.Location = New System.Drawing.Point(273, 307)
        Me.cmdTSet.Name = "cmdTSet"
        Me.cmdTSet.Size = New System.Drawing.Size(55, 22)
        Me.cmdTSet.TabIndex = 262
        Me.cmdTSet.Text = "追加"
        Me.cmdTSet.UseVisualStyleBackColor = True
        '
        'chkNofunc
        '
        Me.chkNofunc.AutoSize = True
        Me.chkNofunc.Location = New System.Drawing.Point(27, 336)
        Me.chkNofunc.Name = "chkNofunc"
        Me.chkNofunc.Size = New System.Drawing.Size(84, 16)
        Me.chkNofunc.TabIndex = 263
        Me.chkNofunc.Text = "関数非表示"
        Me.chkNofunc.UseVisualStyleBackColor = True
        '
        'frmFuncR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 389)
        Me.Controls.Add(Me.chkNofunc)
        Me.Controls.Add(Me.cmdTSet)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTPoint)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.txtTangent)
        Me.Controls.Add(Me.cmdTangent)
        Me.Controls.Add(Me.txtU)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.cmd10)
        Me.Controls.Add(Me.chkIntegral)
        Me.Controls.Add(Me.rdbCoord2)
        Me.Controls.Add(Me.rdbCoord1)
        Me.Controls.Add(Me.txtUDiv)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdAnim)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.chkColor)
        Me.Controls.Add(Me.chkKeisen)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.cmdMont)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtMont)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.lblCoord2)
        Me.Controls.Add(Me.lblCoord1)
        Me.Controls.Add(Me.txtMinu)
        Me.Controls.Add(Me.txtMaxu)
        Me.Controls.Add(Me.lblAxis2)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMesx)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.txtMesy)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFuncR"
        Me.Text = "グラフ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtUDiv As System.Windows.Forms.TextBox
    Public WithEvents txtFunc As System.Windows.Forms.TextBox
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMesx As System.Windows.Forms.TextBox
    Public WithEvents cmdGraph As System.Windows.Forms.Button
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents txtMesy As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents txtMinu As System.Windows.Forms.TextBox
    Public WithEvents txtMaxu As System.Windows.Forms.TextBox
    Public WithEvents lblAxis2 As System.Windows.Forms.Label
    Friend WithEvents lblCoord2 As System.Windows.Forms.Label
    Friend WithEvents lblCoord1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents txtMont As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents cmdMont As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents txtDiv As System.Windows.Forms.TextBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents chkKeisen As System.Windows.Forms.CheckBox
    Friend WithEvents chkColor As System.Windows.Forms.CheckBox
    Public WithEvents cmdExplain As System.Windows.Forms.Button
    Public WithEvents cmdAnim As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents rdbCoord1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCoord2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkIntegral As System.Windows.Forms.CheckBox
    Friend WithEvents cmd10 As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtTangent As System.Windows.Forms.TextBox
    Friend WithEvents cmdTangent As System.Windows.Forms.Button
    Friend WithEvents txtU As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents txtTPoint As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdTSet As System.Windows.Forms.Button
    Friend WithEvents chkNofunc As System.Windows.Forms.CheckBox
End Class
