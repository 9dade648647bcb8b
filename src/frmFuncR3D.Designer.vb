<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuncR3D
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
        Me.chkStColor = New System.Windows.Forms.CheckBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.txtMin1 = New System.Windows.Forms.TextBox()
        Me.txtMax1 = New System.Windows.Forms.TextBox()
        Me.lblAxis2 = New System.Windows.Forms.Label()
        Me.txtDiv1 = New System.Windows.Forms.TextBox()
        Me.txtMaxr = New System.Windows.Forms.TextBox()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.txtMin2 = New System.Windows.Forms.TextBox()
        Me.txtMax2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblAxis1 = New System.Windows.Forms.Label()
        Me.lblAxis3 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.txtDiv2 = New System.Windows.Forms.TextBox()
        Me.lblCoord1 = New System.Windows.Forms.Label()
        Me.lblCoord2 = New System.Windows.Forms.Label()
        Me.lblCoord3 = New System.Windows.Forms.Label()
        Me.cmbSample = New System.Windows.Forms.ComboBox()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.txtAddCopy = New System.Windows.Forms.Button()
        Me.cmdToGrid = New System.Windows.Forms.Button()
        Me.cmdFromGrid = New System.Windows.Forms.Button()
        Me.txtDot = New System.Windows.Forms.TextBox()
        Me.txtTrial = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmdImpFunc = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtMont = New System.Windows.Forms.TextBox()
        Me.txtRadius = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.txtMinz = New System.Windows.Forms.TextBox()
        Me.txtMaxz = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.pgbRun = New System.Windows.Forms.ProgressBar()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmdMont = New System.Windows.Forms.Button()
        Me.chkZAxis = New System.Windows.Forms.CheckBox()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdbCoord3 = New System.Windows.Forms.RadioButton()
        Me.rdbCoord2 = New System.Windows.Forms.RadioButton()
        Me.rdbCoord1 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdAnim = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmbUV = New System.Windows.Forms.ComboBox()
        Me.cmdImpFunc2 = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkStColor
        '
        Me.chkStColor.AutoSize = True
        Me.chkStColor.Checked = True
        Me.chkStColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStColor.Location = New System.Drawing.Point(299, 52)
        Me.chkStColor.Name = "chkStColor"
        Me.chkStColor.Size = New System.Drawing.Size(60, 16)
        Me.chkStColor.TabIndex = 112
        Me.chkStColor.Text = "標準色"
        Me.chkStColor.UseVisualStyleBackColor = True
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(371, 48)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(56, 23)
        Me.cmdColor.TabIndex = 108
        Me.cmdColor.Text = "色設定"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'txtMin1
        '
        Me.txtMin1.AcceptsReturn = True
        Me.txtMin1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMin1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMin1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMin1.Location = New System.Drawing.Point(71, 69)
        Me.txtMin1.MaxLength = 0
        Me.txtMin1.Name = "txtMin1"
        Me.txtMin1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMin1.Size = New System.Drawing.Size(57, 19)
        Me.txtMin1.TabIndex = 102
        Me.txtMin1.Text = "0"
        '
        'txtMax1
        '
        Me.txtMax1.AcceptsReturn = True
        Me.txtMax1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMax1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMax1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMax1.Location = New System.Drawing.Point(136, 70)
        Me.txtMax1.MaxLength = 0
        Me.txtMax1.Name = "txtMax1"
        Me.txtMax1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMax1.Size = New System.Drawing.Size(57, 19)
        Me.txtMax1.TabIndex = 101
        Me.txtMax1.Text = "pi"
        '
        'lblAxis2
        '
        Me.lblAxis2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis2.Location = New System.Drawing.Point(22, 72)
        Me.lblAxis2.Name = "lblAxis2"
        Me.lblAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis2.Size = New System.Drawing.Size(52, 15)
        Me.lblAxis2.TabIndex = 103
        Me.lblAxis2.Text = "u 変数"
        '
        'txtDiv1
        '
        Me.txtDiv1.AcceptsReturn = True
        Me.txtDiv1.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv1.Location = New System.Drawing.Point(204, 70)
        Me.txtDiv1.MaxLength = 0
        Me.txtDiv1.Name = "txtDiv1"
        Me.txtDiv1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv1.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv1.TabIndex = 100
        Me.txtDiv1.Text = "30"
        '
        'txtMaxr
        '
        Me.txtMaxr.AcceptsReturn = True
        Me.txtMaxr.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxr.Location = New System.Drawing.Point(208, 163)
        Me.txtMaxr.MaxLength = 0
        Me.txtMaxr.Name = "txtMaxr"
        Me.txtMaxr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxr.Size = New System.Drawing.Size(45, 19)
        Me.txtMaxr.TabIndex = 86
        Me.txtMaxr.Text = "1000"
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(294, 161)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(133, 23)
        Me.cmdGraph.TabIndex = 0
        Me.cmdGraph.Text = "グラフ描画"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'txtMin2
        '
        Me.txtMin2.AcceptsReturn = True
        Me.txtMin2.BackColor = System.Drawing.SystemColors.Window
        Me.txtMin2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMin2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMin2.Location = New System.Drawing.Point(71, 96)
        Me.txtMin2.MaxLength = 0
        Me.txtMin2.Name = "txtMin2"
        Me.txtMin2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMin2.Size = New System.Drawing.Size(57, 19)
        Me.txtMin2.TabIndex = 84
        Me.txtMin2.Text = "0"
        '
        'txtMax2
        '
        Me.txtMax2.AcceptsReturn = True
        Me.txtMax2.BackColor = System.Drawing.SystemColors.Window
        Me.txtMax2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMax2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMax2.Location = New System.Drawing.Point(136, 96)
        Me.txtMax2.MaxLength = 0
        Me.txtMax2.Name = "txtMax2"
        Me.txtMax2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMax2.Size = New System.Drawing.Size(57, 19)
        Me.txtMax2.TabIndex = 83
        Me.txtMax2.Text = "2*pi"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(202, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(49, 16)
        Me.Label7.TabIndex = 99
        Me.Label7.Text = "分割数"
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
        Me.Label1.Size = New System.Drawing.Size(197, 19)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "３次元パラメータ表示関数"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(69, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 93
        Me.Label9.Text = "下限"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(136, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 92
        Me.Label10.Text = "上限"
        '
        'lblAxis1
        '
        Me.lblAxis1.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis1.Location = New System.Drawing.Point(157, 166)
        Me.lblAxis1.Name = "lblAxis1"
        Me.lblAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis1.Size = New System.Drawing.Size(52, 15)
        Me.lblAxis1.TabIndex = 91
        Me.lblAxis1.Text = "描画 r <"
        '
        'lblAxis3
        '
        Me.lblAxis3.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis3.Location = New System.Drawing.Point(22, 99)
        Me.lblAxis3.Name = "lblAxis3"
        Me.lblAxis3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis3.Size = New System.Drawing.Size(52, 15)
        Me.lblAxis3.TabIndex = 90
        Me.lblAxis3.Text = "v 変数"
        '
        'txtDiv2
        '
        Me.txtDiv2.AcceptsReturn = True
        Me.txtDiv2.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv2.Location = New System.Drawing.Point(204, 96)
        Me.txtDiv2.MaxLength = 0
        Me.txtDiv2.Name = "txtDiv2"
        Me.txtDiv2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv2.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv2.TabIndex = 125
        Me.txtDiv2.Text = "60"
        '
        'lblCoord1
        '
        Me.lblCoord1.AutoSize = True
        Me.lblCoord1.Location = New System.Drawing.Point(8, 199)
        Me.lblCoord1.Name = "lblCoord1"
        Me.lblCoord1.Size = New System.Drawing.Size(21, 12)
        Me.lblCoord1.TabIndex = 127
        Me.lblCoord1.Text = "x ="
        '
        'lblCoord2
        '
        Me.lblCoord2.AutoSize = True
        Me.lblCoord2.Location = New System.Drawing.Point(8, 216)
        Me.lblCoord2.Name = "lblCoord2"
        Me.lblCoord2.Size = New System.Drawing.Size(21, 12)
        Me.lblCoord2.TabIndex = 128
        Me.lblCoord2.Text = "y ="
        '
        'lblCoord3
        '
        Me.lblCoord3.AutoSize = True
        Me.lblCoord3.Location = New System.Drawing.Point(9, 233)
        Me.lblCoord3.Name = "lblCoord3"
        Me.lblCoord3.Size = New System.Drawing.Size(20, 12)
        Me.lblCoord3.TabIndex = 131
        Me.lblCoord3.Text = "z ="
        '
        'cmbSample
        '
        Me.cmbSample.FormattingEnabled = True
        Me.cmbSample.Location = New System.Drawing.Point(96, 128)
        Me.cmbSample.Name = "cmbSample"
        Me.cmbSample.Size = New System.Drawing.Size(167, 20)
        Me.cmbSample.TabIndex = 133
        '
        'txtFunc
        '
        Me.txtFunc.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.Location = New System.Drawing.Point(46, 193)
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunc.Size = New System.Drawing.Size(381, 115)
        Me.txtFunc.TabIndex = 134
        Me.txtFunc.WordWrap = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(45, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 12)
        Me.Label4.TabIndex = 136
        Me.Label4.Text = "サンプル"
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(116, 349)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(65, 23)
        Me.cmdCopy.TabIndex = 137
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(184, 349)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(65, 23)
        Me.cmdPaste.TabIndex = 138
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'txtAddCopy
        '
        Me.txtAddCopy.Location = New System.Drawing.Point(47, 349)
        Me.txtAddCopy.Name = "txtAddCopy"
        Me.txtAddCopy.Size = New System.Drawing.Size(65, 23)
        Me.txtAddCopy.TabIndex = 140
        Me.txtAddCopy.Text = "全コピー"
        Me.txtAddCopy.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(294, 349)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(65, 23)
        Me.cmdToGrid.TabIndex = 141
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(362, 349)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(65, 23)
        Me.cmdFromGrid.TabIndex = 142
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'txtDot
        '
        Me.txtDot.Location = New System.Drawing.Point(175, 435)
        Me.txtDot.Name = "txtDot"
        Me.txtDot.Size = New System.Drawing.Size(49, 19)
        Me.txtDot.TabIndex = 153
        Me.txtDot.Text = "2000"
        '
        'txtTrial
        '
        Me.txtTrial.Location = New System.Drawing.Point(73, 435)
        Me.txtTrial.Name = "txtTrial"
        Me.txtTrial.Size = New System.Drawing.Size(49, 19)
        Me.txtTrial.TabIndex = 152
        Me.txtTrial.Text = "10000"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(128, 438)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 12)
        Me.Label18.TabIndex = 151
        Me.Label18.Text = "ドット数"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(29, 438)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(41, 12)
        Me.Label17.TabIndex = 150
        Me.Label17.Text = "実行数"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 491)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(190, 12)
        Me.Label11.TabIndex = 149
        Me.Label11.Text = "f(x,y,z)=0 等の形式で入力して下さい。"
        '
        'cmdImpFunc
        '
        Me.cmdImpFunc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImpFunc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImpFunc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImpFunc.Location = New System.Drawing.Point(348, 533)
        Me.cmdImpFunc.Name = "cmdImpFunc"
        Me.cmdImpFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImpFunc.Size = New System.Drawing.Size(79, 23)
        Me.cmdImpFunc.TabIndex = 148
        Me.cmdImpFunc.Text = "陰関数描画"
        Me.cmdImpFunc.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(29, 396)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(129, 12)
        Me.Label19.TabIndex = 147
        Me.Label19.Text = "陰関数描画+泡描画(^_^)"
        '
        'txtMont
        '
        Me.txtMont.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMont.Location = New System.Drawing.Point(24, 459)
        Me.txtMont.Name = "txtMont"
        Me.txtMont.Size = New System.Drawing.Size(403, 22)
        Me.txtMont.TabIndex = 146
        Me.txtMont.Text = "x*y*z-sin(x^2+y^2+z^2)=0"
        '
        'txtRadius
        '
        Me.txtRadius.Location = New System.Drawing.Point(280, 435)
        Me.txtRadius.Name = "txtRadius"
        Me.txtRadius.Size = New System.Drawing.Size(30, 19)
        Me.txtRadius.TabIndex = 155
        Me.txtRadius.Text = "0.2"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(233, 438)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(41, 12)
        Me.Label20.TabIndex = 154
        Me.Label20.Text = "泡半径"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(150, 411)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(32, 19)
        Me.txtMiny.TabIndex = 166
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(203, 411)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(26, 19)
        Me.txtMaxy.TabIndex = 165
        Me.txtMaxy.Text = "3"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(137, 413)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(16, 15)
        Me.Label6.TabIndex = 167
        Me.Label6.Text = "y"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(43, 411)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(30, 19)
        Me.txtMinx.TabIndex = 159
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(96, 411)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(26, 19)
        Me.txtMaxx.TabIndex = 158
        Me.txtMaxx.Text = "3"
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(257, 411)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(32, 19)
        Me.txtMinz.TabIndex = 157
        Me.txtMinz.Text = "-3"
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(310, 411)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(26, 19)
        Me.txtMaxz.TabIndex = 156
        Me.txtMaxz.Text = "3"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(29, 414)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(16, 15)
        Me.Label23.TabIndex = 162
        Me.Label23.Text = "x"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(241, 415)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(10, 15)
        Me.Label25.TabIndex = 161
        Me.Label25.Text = "z"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(79, 413)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 12)
        Me.Label3.TabIndex = 168
        Me.Label3.Text = "-"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(186, 414)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(11, 12)
        Me.Label24.TabIndex = 169
        Me.Label24.Text = "-"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(293, 414)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(11, 12)
        Me.Label26.TabIndex = 170
        Me.Label26.Text = "-"
        '
        'pgbRun
        '
        Me.pgbRun.Location = New System.Drawing.Point(24, 515)
        Me.pgbRun.Name = "pgbRun"
        Me.pgbRun.Size = New System.Drawing.Size(403, 14)
        Me.pgbRun.TabIndex = 171
        '
        'txtDiv
        '
        Me.txtDiv.AcceptsReturn = True
        Me.txtDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv.Location = New System.Drawing.Point(388, 435)
        Me.txtDiv.MaxLength = 0
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv.TabIndex = 173
        Me.txtDiv.Text = "30"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(339, 438)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(47, 16)
        Me.Label16.TabIndex = 172
        Me.Label16.Text = "分割数"
        '
        'cmdMont
        '
        Me.cmdMont.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMont.Location = New System.Drawing.Point(370, 486)
        Me.cmdMont.Name = "cmdMont"
        Me.cmdMont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMont.Size = New System.Drawing.Size(57, 23)
        Me.cmdMont.TabIndex = 174
        Me.cmdMont.Text = "泡描画"
        Me.cmdMont.UseVisualStyleBackColor = False
        '
        'chkZAxis
        '
        Me.chkZAxis.AutoSize = True
        Me.chkZAxis.Location = New System.Drawing.Point(362, 413)
        Me.chkZAxis.Name = "chkZAxis"
        Me.chkZAxis.Size = New System.Drawing.Size(65, 16)
        Me.chkZAxis.TabIndex = 175
        Me.chkZAxis.Text = "z軸方向"
        Me.chkZAxis.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplain.Location = New System.Drawing.Point(362, 15)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplain.Size = New System.Drawing.Size(65, 23)
        Me.cmdExplain.TabIndex = 177
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbCoord3)
        Me.GroupBox2.Controls.Add(Me.rdbCoord2)
        Me.GroupBox2.Controls.Add(Me.rdbCoord1)
        Me.GroupBox2.Location = New System.Drawing.Point(294, 79)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(133, 73)
        Me.GroupBox2.TabIndex = 179
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "座標系"
        '
        'rdbCoord3
        '
        Me.rdbCoord3.AutoSize = True
        Me.rdbCoord3.Location = New System.Drawing.Point(13, 52)
        Me.rdbCoord3.Name = "rdbCoord3"
        Me.rdbCoord3.Size = New System.Drawing.Size(103, 16)
        Me.rdbCoord3.TabIndex = 2
        Me.rdbCoord3.Text = "極座標（r,θ,Φ）"
        Me.rdbCoord3.UseVisualStyleBackColor = True
        '
        'rdbCoord2
        '
        Me.rdbCoord2.AutoSize = True
        Me.rdbCoord2.Location = New System.Drawing.Point(13, 35)
        Me.rdbCoord2.Name = "rdbCoord2"
        Me.rdbCoord2.Size = New System.Drawing.Size(108, 16)
        Me.rdbCoord2.TabIndex = 1
        Me.rdbCoord2.Text = "円柱座標（r,θ,z）"
        Me.rdbCoord2.UseVisualStyleBackColor = True
        '
        'rdbCoord1
        '
        Me.rdbCoord1.AutoSize = True
        Me.rdbCoord1.Checked = True
        Me.rdbCoord1.Location = New System.Drawing.Point(13, 18)
        Me.rdbCoord1.Name = "rdbCoord1"
        Me.rdbCoord1.Size = New System.Drawing.Size(104, 16)
        Me.rdbCoord1.TabIndex = 0
        Me.rdbCoord1.TabStop = True
        Me.rdbCoord1.Text = "直交座標（x,y,z）"
        Me.rdbCoord1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(45, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(115, 15)
        Me.Label5.TabIndex = 96
        Me.Label5.Text = "変数名は u, v です。"
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(263, 320)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(77, 23)
        Me.cmdStop.TabIndex = 254
        Me.cmdStop.Text = "停止/再開"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(117, 325)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 253
        Me.Label2.Text = "倍"
        '
        'txtSpeed
        '
        Me.txtSpeed.AcceptsReturn = True
        Me.txtSpeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtSpeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSpeed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSpeed.Location = New System.Drawing.Point(83, 322)
        Me.txtSpeed.MaxLength = 0
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSpeed.Size = New System.Drawing.Size(31, 19)
        Me.txtSpeed.TabIndex = 252
        Me.txtSpeed.Text = "1"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(48, 325)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 251
        Me.Label8.Text = "速度"
        '
        'cmdAnim
        '
        Me.cmdAnim.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAnim.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAnim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAnim.Location = New System.Drawing.Point(346, 320)
        Me.cmdAnim.Name = "cmdAnim"
        Me.cmdAnim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAnim.Size = New System.Drawing.Size(81, 23)
        Me.cmdAnim.TabIndex = 250
        Me.cmdAnim.Text = "簡易動画"
        Me.cmdAnim.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        '
        'cmbUV
        '
        Me.cmbUV.FormattingEnabled = True
        Me.cmbUV.Location = New System.Drawing.Point(175, 322)
        Me.cmbUV.Name = "cmbUV"
        Me.cmbUV.Size = New System.Drawing.Size(68, 20)
        Me.cmbUV.TabIndex = 255
        '
        'cmdImpFunc2
        '
        Me.cmdImpFunc2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImpFunc2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImpFunc2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImpFunc2.Location = New System.Drawing.Point(278, 486)
        Me.cmdImpFunc2.Name = "cmdImpFunc2"
        Me.cmdImpFunc2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImpFunc2.Size = New System.Drawing.Size(81, 23)
        Me.cmdImpFunc2.TabIndex = 256
        Me.cmdImpFunc2.Text = "陰関数描画"
        Me.cmdImpFunc2.UseVisualStyleBackColor = False
        '
        'frmFuncR3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 384)
        Me.Controls.Add(Me.cmdImpFunc2)
        Me.Controls.Add(Me.cmbUV)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdAnim)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtMaxr)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.chkZAxis)
        Me.Controls.Add(Me.cmdMont)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.pgbRun)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMinz)
        Me.Controls.Add(Me.txtMaxz)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.txtRadius)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtDot)
        Me.Controls.Add(Me.txtTrial)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.cmdImpFunc)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtMont)
        Me.Controls.Add(Me.cmdFromGrid)
        Me.Controls.Add(Me.cmdToGrid)
        Me.Controls.Add(Me.txtAddCopy)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.cmbSample)
        Me.Controls.Add(Me.lblCoord3)
        Me.Controls.Add(Me.lblCoord2)
        Me.Controls.Add(Me.lblCoord1)
        Me.Controls.Add(Me.txtDiv2)
        Me.Controls.Add(Me.chkStColor)
        Me.Controls.Add(Me.cmdColor)
        Me.Controls.Add(Me.txtMin1)
        Me.Controls.Add(Me.txtMax1)
        Me.Controls.Add(Me.lblAxis2)
        Me.Controls.Add(Me.txtDiv1)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.txtMin2)
        Me.Controls.Add(Me.txtMax2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblAxis1)
        Me.Controls.Add(Me.lblAxis3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFuncR3D"
        Me.Text = "グラフ"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkStColor As System.Windows.Forms.CheckBox
    Friend WithEvents cmdColor As System.Windows.Forms.Button
    Public WithEvents txtMin1 As System.Windows.Forms.TextBox
    Public WithEvents txtMax1 As System.Windows.Forms.TextBox
    Public WithEvents lblAxis2 As System.Windows.Forms.Label
    Public WithEvents txtDiv1 As System.Windows.Forms.TextBox
    Public WithEvents txtMaxr As System.Windows.Forms.TextBox
    Public WithEvents cmdGraph As System.Windows.Forms.Button
    Public WithEvents txtMin2 As System.Windows.Forms.TextBox
    Public WithEvents txtMax2 As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents lblAxis1 As System.Windows.Forms.Label
    Public WithEvents lblAxis3 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Public WithEvents txtDiv2 As System.Windows.Forms.TextBox
    Friend WithEvents lblCoord1 As System.Windows.Forms.Label
    Friend WithEvents lblCoord2 As System.Windows.Forms.Label
    Friend WithEvents lblCoord3 As System.Windows.Forms.Label
    Friend WithEvents cmbSample As System.Windows.Forms.ComboBox
    Friend WithEvents txtFunc As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents txtAddCopy As System.Windows.Forms.Button
    Friend WithEvents cmdToGrid As System.Windows.Forms.Button
    Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
    Friend WithEvents txtDot As System.Windows.Forms.TextBox
    Friend WithEvents txtTrial As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents cmdImpFunc As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtMont As System.Windows.Forms.TextBox
    Friend WithEvents txtRadius As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMinz As System.Windows.Forms.TextBox
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents pgbRun As System.Windows.Forms.ProgressBar
    Public WithEvents txtDiv As System.Windows.Forms.TextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents cmdMont As System.Windows.Forms.Button
    Friend WithEvents chkZAxis As System.Windows.Forms.CheckBox
    Public WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbCoord3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCoord2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCoord1 As System.Windows.Forms.RadioButton
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents cmdAnim As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmbUV As System.Windows.Forms.ComboBox
    Public WithEvents cmdImpFunc2 As System.Windows.Forms.Button
End Class
