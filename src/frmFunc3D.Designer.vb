<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFunc3D
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public WithEvents txtDiv As System.Windows.Forms.TextBox
    Public WithEvents txtFunc As System.Windows.Forms.TextBox
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents cmdGraph As System.Windows.Forms.Button
    Public WithEvents txtMinz As System.Windows.Forms.TextBox
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    '変更するには、Windows フォーム デザイナを使用してください。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtDiv = New System.Windows.Forms.TextBox
        Me.txtFunc = New System.Windows.Forms.TextBox
        Me.txtMinx = New System.Windows.Forms.TextBox
        Me.txtMaxx = New System.Windows.Forms.TextBox
        Me.cmdGraph = New System.Windows.Forms.Button
        Me.txtMinz = New System.Windows.Forms.TextBox
        Me.txtMaxz = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtMiny = New System.Windows.Forms.TextBox
        Me.txtMaxy = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmdExtValue = New System.Windows.Forms.Button
        Me.cmdColor = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.txtLoop = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkStColor = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtX = New System.Windows.Forms.TextBox
        Me.txtY = New System.Windows.Forms.TextBox
        Me.cmdTangent = New System.Windows.Forms.Button
        Me.txtTangent = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtYnd = New System.Windows.Forms.TextBox
        Me.txtXnd = New System.Windows.Forms.TextBox
        Me.txtZnd = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.chkPorland = New System.Windows.Forms.CheckBox
        Me.chkIntegral = New System.Windows.Forms.CheckBox
        Me.txtZ = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.cmdCL = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtDiv
        '
        Me.txtDiv.AcceptsReturn = True
        Me.txtDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv.Location = New System.Drawing.Point(383, 39)
        Me.txtDiv.MaxLength = 0
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv.Size = New System.Drawing.Size(40, 19)
        Me.txtDiv.TabIndex = 53
        Me.txtDiv.Text = "30"
        '
        'txtFunc
        '
        Me.txtFunc.AcceptsReturn = True
        Me.txtFunc.BackColor = System.Drawing.SystemColors.Window
        Me.txtFunc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFunc.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFunc.Location = New System.Drawing.Point(76, 156)
        Me.txtFunc.MaxLength = 0
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunc.Size = New System.Drawing.Size(349, 84)
        Me.txtFunc.TabIndex = 46
        Me.txtFunc.Text = "sin(x)+cos(y)"
        Me.txtFunc.WordWrap = False
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(76, 60)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 37
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(139, 60)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 36
        Me.txtMaxx.Text = "3"
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(305, 116)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(120, 23)
        Me.cmdGraph.TabIndex = 34
        Me.cmdGraph.Text = "グラフ描画"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(76, 112)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(57, 19)
        Me.txtMinz.TabIndex = 31
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(139, 112)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxz.TabIndex = 30
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(305, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "区間分割数"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(41, 162)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(28, 15)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "z ="
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(47, 266)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(165, 15)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "変数名は x, y を使って下さい。"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(136, 19)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "２変数関数グラフ"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(76, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "下限"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(139, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "上限"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(28, 63)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(32, 15)
        Me.Label12.TabIndex = 41
        Me.Label12.Text = "x 軸"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(28, 116)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 40
        Me.Label13.Text = "z 軸"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(60, 112)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(17, 23)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "（"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(30, 249)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(182, 13)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "例　1/(2*pi)*(exp(-(x^2+y^2)/2)"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(76, 86)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(57, 19)
        Me.txtMiny.TabIndex = 60
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(139, 86)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxy.TabIndex = 59
        Me.txtMaxy.Text = "3"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(28, 88)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(32, 15)
        Me.Label20.TabIndex = 61
        Me.Label20.Text = "y 軸"
        '
        'cmdExtValue
        '
        Me.cmdExtValue.Location = New System.Drawing.Point(352, 255)
        Me.cmdExtValue.Name = "cmdExtValue"
        Me.cmdExtValue.Size = New System.Drawing.Size(73, 22)
        Me.cmdExtValue.TabIndex = 68
        Me.cmdExtValue.Text = "極値"
        Me.cmdExtValue.UseVisualStyleBackColor = True
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(305, 61)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(56, 23)
        Me.cmdColor.TabIndex = 69
        Me.cmdColor.Text = "色設定"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'txtLoop
        '
        Me.txtLoop.Location = New System.Drawing.Point(307, 258)
        Me.txtLoop.Name = "txtLoop"
        Me.txtLoop.Size = New System.Drawing.Size(39, 19)
        Me.txtLoop.TabIndex = 72
        Me.txtLoop.Text = "100"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(247, 261)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 16)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "反復回数"
        '
        'chkStColor
        '
        Me.chkStColor.AutoSize = True
        Me.chkStColor.Checked = True
        Me.chkStColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStColor.Location = New System.Drawing.Point(367, 65)
        Me.chkStColor.Name = "chkStColor"
        Me.chkStColor.Size = New System.Drawing.Size(60, 16)
        Me.chkStColor.TabIndex = 73
        Me.chkStColor.Text = "標準色"
        Me.chkStColor.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(151, 289)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 12)
        Me.Label16.TabIndex = 75
        Me.Label16.Text = "x :"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(224, 289)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(17, 12)
        Me.Label17.TabIndex = 76
        Me.Label17.Text = "y :"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(172, 286)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(45, 19)
        Me.txtX.TabIndex = 77
        Me.txtX.Text = "0"
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(245, 286)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(45, 19)
        Me.txtY.TabIndex = 78
        Me.txtY.Text = "0"
        '
        'cmdTangent
        '
        Me.cmdTangent.Location = New System.Drawing.Point(296, 283)
        Me.cmdTangent.Name = "cmdTangent"
        Me.cmdTangent.Size = New System.Drawing.Size(63, 22)
        Me.cmdTangent.TabIndex = 79
        Me.cmdTangent.Text = "接平面"
        Me.cmdTangent.UseVisualStyleBackColor = True
        '
        'txtTangent
        '
        Me.txtTangent.Location = New System.Drawing.Point(252, 310)
        Me.txtTangent.Name = "txtTangent"
        Me.txtTangent.Size = New System.Drawing.Size(173, 19)
        Me.txtTangent.TabIndex = 80
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(226, 313)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(20, 12)
        Me.Label18.TabIndex = 81
        Me.Label18.Text = "z ="
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(30, 136)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(195, 12)
        Me.Label19.TabIndex = 82
        Me.Label19.Text = "範囲指定の場合は範囲内の描画です。"
        '
        'txtYnd
        '
        Me.txtYnd.AcceptsReturn = True
        Me.txtYnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtYnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtYnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYnd.Location = New System.Drawing.Point(222, 86)
        Me.txtYnd.MaxLength = 0
        Me.txtYnd.Name = "txtYnd"
        Me.txtYnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtYnd.Size = New System.Drawing.Size(57, 19)
        Me.txtYnd.TabIndex = 87
        '
        'txtXnd
        '
        Me.txtXnd.AcceptsReturn = True
        Me.txtXnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtXnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXnd.Location = New System.Drawing.Point(222, 60)
        Me.txtXnd.MaxLength = 0
        Me.txtXnd.Name = "txtXnd"
        Me.txtXnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXnd.Size = New System.Drawing.Size(57, 19)
        Me.txtXnd.TabIndex = 84
        '
        'txtZnd
        '
        Me.txtZnd.AcceptsReturn = True
        Me.txtZnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtZnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZnd.Location = New System.Drawing.Point(222, 112)
        Me.txtZnd.MaxLength = 0
        Me.txtZnd.Name = "txtZnd"
        Me.txtZnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZnd.Size = New System.Drawing.Size(57, 19)
        Me.txtZnd.TabIndex = 83
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(222, 45)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(57, 16)
        Me.Label22.TabIndex = 86
        Me.Label22.Text = "分割数"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(285, 112)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(17, 23)
        Me.Label23.TabIndex = 85
        Me.Label23.Text = "）"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(202, 58)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(17, 23)
        Me.Label15.TabIndex = 88
        Me.Label15.Text = "（"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(202, 87)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(17, 23)
        Me.Label24.TabIndex = 89
        Me.Label24.Text = "（"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(285, 60)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(17, 23)
        Me.Label25.TabIndex = 90
        Me.Label25.Text = "）"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(285, 86)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(17, 23)
        Me.Label26.TabIndex = 91
        Me.Label26.Text = "）"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(367, 89)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(56, 22)
        Me.cmdClear.TabIndex = 93
        Me.cmdClear.Text = "±3"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'chkPorland
        '
        Me.chkPorland.AutoSize = True
        Me.chkPorland.Location = New System.Drawing.Point(30, 290)
        Me.chkPorland.Name = "chkPorland"
        Me.chkPorland.Size = New System.Drawing.Size(100, 16)
        Me.chkPorland.TabIndex = 95
        Me.chkPorland.Text = "逆ポーランドから"
        Me.chkPorland.UseVisualStyleBackColor = True
        '
        'chkIntegral
        '
        Me.chkIntegral.AutoSize = True
        Me.chkIntegral.Location = New System.Drawing.Point(30, 312)
        Me.chkIntegral.Name = "chkIntegral"
        Me.chkIntegral.Size = New System.Drawing.Size(72, 16)
        Me.chkIntegral.TabIndex = 96
        Me.chkIntegral.Text = "積分領域"
        Me.chkIntegral.UseVisualStyleBackColor = True
        '
        'txtZ
        '
        Me.txtZ.Location = New System.Drawing.Point(172, 310)
        Me.txtZ.Name = "txtZ"
        Me.txtZ.Size = New System.Drawing.Size(45, 19)
        Me.txtZ.TabIndex = 98
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(151, 313)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 12)
        Me.Label3.TabIndex = 97
        Me.Label3.Text = "z :"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(362, 283)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(63, 22)
        Me.Button1.TabIndex = 99
        Me.Button1.Text = "追加"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cmdCL
        '
        Me.cmdCL.Location = New System.Drawing.Point(305, 89)
        Me.cmdCL.Name = "cmdCL"
        Me.cmdCL.Size = New System.Drawing.Size(56, 22)
        Me.cmdCL.TabIndex = 100
        Me.cmdCL.Text = "CL"
        Me.cmdCL.UseVisualStyleBackColor = True
        '
        'frmFunc3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(451, 342)
        Me.Controls.Add(Me.cmdCL)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtZ)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkIntegral)
        Me.Controls.Add(Me.chkPorland)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtYnd)
        Me.Controls.Add(Me.txtXnd)
        Me.Controls.Add(Me.txtZnd)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtTangent)
        Me.Controls.Add(Me.cmdTangent)
        Me.Controls.Add(Me.txtY)
        Me.Controls.Add(Me.txtX)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.chkStColor)
        Me.Controls.Add(Me.txtLoop)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdColor)
        Me.Controls.Add(Me.cmdExtValue)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.txtMinz)
        Me.Controls.Add(Me.txtMaxz)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFunc3D"
        Me.Text = "グラフ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmdExtValue As System.Windows.Forms.Button
    Friend WithEvents cmdColor As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents txtLoop As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkStColor As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents cmdTangent As System.Windows.Forms.Button
    Friend WithEvents txtTangent As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents txtYnd As System.Windows.Forms.TextBox
    Public WithEvents txtXnd As System.Windows.Forms.TextBox
    Public WithEvents txtZnd As System.Windows.Forms.TextBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents chkPorland As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntegral As System.Windows.Forms.CheckBox
    Friend WithEvents txtZ As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdCL As System.Windows.Forms.Button
#End Region
End Class
