Partial Class frmFunc
    Inherits System.Windows.Forms.Form
#Region "Windows Form デザイナで生成されたコード "
	'Form は dispose をオーバーライドして、コンポーネント リストをクリーンアップします。
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows Form デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtInit As System.Windows.Forms.TextBox
	Public WithEvents txtDiv As System.Windows.Forms.TextBox
	Public WithEvents txtFunc As System.Windows.Forms.TextBox
	Public WithEvents txtMinx As System.Windows.Forms.TextBox
	Public WithEvents txtMaxx As System.Windows.Forms.TextBox
	Public WithEvents txtMesx As System.Windows.Forms.TextBox
	Public WithEvents cmdGraph As System.Windows.Forms.Button
	Public WithEvents txtMiny As System.Windows.Forms.TextBox
	Public WithEvents txtMaxy As System.Windows.Forms.TextBox
	Public WithEvents txtMesy As System.Windows.Forms.TextBox
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents txtX As System.Windows.Forms.TextBox
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents txtLoop As System.Windows.Forms.TextBox
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents cmdExtValue As System.Windows.Forms.Button
	Friend WithEvents cmdTangent As System.Windows.Forms.Button
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents txtTangent As System.Windows.Forms.TextBox
	Friend WithEvents cmdXValue As System.Windows.Forms.Button
	Friend WithEvents cmdCurve As System.Windows.Forms.Button
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents cmdClear As System.Windows.Forms.Button
	Friend WithEvents chkKeisen As System.Windows.Forms.CheckBox
	Friend WithEvents chkNofunc As System.Windows.Forms.CheckBox
	Friend WithEvents chkColor As System.Windows.Forms.CheckBox
	Friend WithEvents chkIntegral As System.Windows.Forms.CheckBox
	Friend WithEvents cmdTSet As System.Windows.Forms.Button
	Friend WithEvents txtY As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents txtIMin1 As System.Windows.Forms.TextBox
	Friend WithEvents txtIMax1 As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents cmdYValue As System.Windows.Forms.Button
	Friend WithEvents cmdCL As System.Windows.Forms.Button
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents txtIMax2 As System.Windows.Forms.TextBox
	Friend WithEvents txtIMin2 As System.Windows.Forms.TextBox
	Friend WithEvents chkPorland As System.Windows.Forms.CheckBox
	'メモ: 以下のプロシージャは Windows Form デザイナで必要です
	'Windows Form デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFunc))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtInit = New System.Windows.Forms.TextBox()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.txtMesx = New System.Windows.Forms.TextBox()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.txtMesy = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtLoop = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cmdExtValue = New System.Windows.Forms.Button()
        Me.cmdTangent = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtTangent = New System.Windows.Forms.TextBox()
        Me.cmdXValue = New System.Windows.Forms.Button()
        Me.cmdCurve = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.chkKeisen = New System.Windows.Forms.CheckBox()
        Me.chkNofunc = New System.Windows.Forms.CheckBox()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.chkPorland = New System.Windows.Forms.CheckBox()
        Me.chkIntegral = New System.Windows.Forms.CheckBox()
        Me.cmdTSet = New System.Windows.Forms.Button()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIMin1 = New System.Windows.Forms.TextBox()
        Me.txtIMax1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdYValue = New System.Windows.Forms.Button()
        Me.cmdCL = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtIMax2 = New System.Windows.Forms.TextBox()
        Me.txtIMin2 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtInit
        '
        Me.txtInit.AcceptsReturn = True
        Me.txtInit.BackColor = System.Drawing.SystemColors.Window
        Me.txtInit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInit.Location = New System.Drawing.Point(296, 61)
        Me.txtInit.MaxLength = 0
        Me.txtInit.Name = "txtInit"
        Me.txtInit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInit.Size = New System.Drawing.Size(57, 19)
        Me.txtInit.TabIndex = 6
        '
        'txtDiv
        '
        Me.txtDiv.AcceptsReturn = True
        Me.txtDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv.Location = New System.Drawing.Point(316, 16)
        Me.txtDiv.MaxLength = 0
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv.Size = New System.Drawing.Size(49, 19)
        Me.txtDiv.TabIndex = 7
        Me.txtDiv.Text = "1000"
        '
        'txtFunc
        '
        Me.txtFunc.AcceptsReturn = True
        Me.txtFunc.BackColor = System.Drawing.SystemColors.Window
        Me.txtFunc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFunc.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFunc.Location = New System.Drawing.Point(66, 116)
        Me.txtFunc.MaxLength = 0
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunc.Size = New System.Drawing.Size(299, 92)
        Me.txtFunc.TabIndex = 8
        Me.txtFunc.Text = "x^2-3"
        Me.txtFunc.WordWrap = False
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(64, 61)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 0
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(136, 61)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 1
        Me.txtMaxx.Text = "3"
        '
        'txtMesx
        '
        Me.txtMesx.AcceptsReturn = True
        Me.txtMesx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesx.Location = New System.Drawing.Point(208, 61)
        Me.txtMesx.MaxLength = 0
        Me.txtMesx.Name = "txtMesx"
        Me.txtMesx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesx.Size = New System.Drawing.Size(57, 19)
        Me.txtMesx.TabIndex = 2
        Me.txtMesx.Text = "1"
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(281, 218)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(85, 23)
        Me.cmdGraph.TabIndex = 9
        Me.cmdGraph.Text = "グラフ描画"
        Me.cmdGraph.UseVisualStyleBackColor = False
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(64, 83)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(57, 19)
        Me.txtMiny.TabIndex = 3
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(136, 83)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxy.TabIndex = 4
        '
        'txtMesy
        '
        Me.txtMesy.AcceptsReturn = True
        Me.txtMesy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesy.Location = New System.Drawing.Point(208, 83)
        Me.txtMesy.MaxLength = 0
        Me.txtMesy.Name = "txtMesy"
        Me.txtMesy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesy.Size = New System.Drawing.Size(57, 19)
        Me.txtMesy.TabIndex = 5
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(352, 61)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(17, 23)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "）"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(280, 61)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(17, 23)
        Me.Label17.TabIndex = 27
        Me.Label17.Text = "（"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(296, 46)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(57, 16)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "目盛下限"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(262, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "分割数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(26, 122)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(32, 19)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "y ="
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(138, 15)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "１変数関数グラフ"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(64, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "下限"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(136, 46)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "上限"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(208, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(57, 16)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "目盛間隔"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(16, 60)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(32, 15)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "x 軸"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(16, 83)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "y 軸"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(48, 83)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(17, 23)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "（"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(264, 83)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(17, 23)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "）"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(148, 304)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(51, 19)
        Me.txtX.TabIndex = 13
        Me.txtX.Text = "1"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(128, 307)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(17, 12)
        Me.Label21.TabIndex = 82
        Me.Label21.Text = "x :"
        '
        'txtLoop
        '
        Me.txtLoop.Location = New System.Drawing.Point(326, 249)
        Me.txtLoop.Name = "txtLoop"
        Me.txtLoop.Size = New System.Drawing.Size(39, 19)
        Me.txtLoop.TabIndex = 10
        Me.txtLoop.Text = "100"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(266, 252)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(54, 16)
        Me.Label22.TabIndex = 80
        Me.Label22.Text = "反復回数"
        '
        'cmdExtValue
        '
        Me.cmdExtValue.Location = New System.Drawing.Point(260, 274)
        Me.cmdExtValue.Name = "cmdExtValue"
        Me.cmdExtValue.Size = New System.Drawing.Size(50, 22)
        Me.cmdExtValue.TabIndex = 11
        Me.cmdExtValue.Text = "極値"
        Me.cmdExtValue.UseVisualStyleBackColor = True
        '
        'cmdTangent
        '
        Me.cmdTangent.Location = New System.Drawing.Point(218, 302)
        Me.cmdTangent.Name = "cmdTangent"
        Me.cmdTangent.Size = New System.Drawing.Size(67, 22)
        Me.cmdTangent.TabIndex = 14
        Me.cmdTangent.Text = "接線"
        Me.cmdTangent.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(205, 331)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 12)
        Me.Label23.TabIndex = 88
        Me.Label23.Text = "y ="
        '
        'txtTangent
        '
        Me.txtTangent.Location = New System.Drawing.Point(230, 328)
        Me.txtTangent.Name = "txtTangent"
        Me.txtTangent.Size = New System.Drawing.Size(135, 19)
        Me.txtTangent.TabIndex = 15
        '
        'cmdXValue
        '
        Me.cmdXValue.Location = New System.Drawing.Point(204, 274)
        Me.cmdXValue.Name = "cmdXValue"
        Me.cmdXValue.Size = New System.Drawing.Size(50, 22)
        Me.cmdXValue.TabIndex = 12
        Me.cmdXValue.Text = "x切片"
        Me.cmdXValue.UseVisualStyleBackColor = True
        '
        'cmdCurve
        '
        Me.cmdCurve.Location = New System.Drawing.Point(316, 274)
        Me.cmdCurve.Name = "cmdCurve"
        Me.cmdCurve.Size = New System.Drawing.Size(49, 22)
        Me.cmdCurve.TabIndex = 89
        Me.cmdCurve.Text = "変曲点"
        Me.cmdCurve.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(148, 252)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(78, 12)
        Me.Label20.TabIndex = 90
        Me.Label20.Text = "先頭式について"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(328, 84)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(37, 22)
        Me.cmdClear.TabIndex = 93
        Me.cmdClear.Text = "±3"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'chkKeisen
        '
        Me.chkKeisen.AutoSize = True
        Me.chkKeisen.Checked = True
        Me.chkKeisen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeisen.Location = New System.Drawing.Point(90, 244)
        Me.chkKeisen.Name = "chkKeisen"
        Me.chkKeisen.Size = New System.Drawing.Size(48, 16)
        Me.chkKeisen.TabIndex = 94
        Me.chkKeisen.Text = "罫線"
        Me.chkKeisen.UseVisualStyleBackColor = True
        '
        'chkNofunc
        '
        Me.chkNofunc.AutoSize = True
        Me.chkNofunc.Location = New System.Drawing.Point(28, 266)
        Me.chkNofunc.Name = "chkNofunc"
        Me.chkNofunc.Size = New System.Drawing.Size(84, 16)
        Me.chkNofunc.TabIndex = 95
        Me.chkNofunc.Text = "関数非表示"
        Me.chkNofunc.UseVisualStyleBackColor = True
        '
        'chkColor
        '
        Me.chkColor.AutoSize = True
        Me.chkColor.Checked = True
        Me.chkColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColor.Location = New System.Drawing.Point(28, 244)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(58, 16)
        Me.chkColor.TabIndex = 97
        Me.chkColor.Text = "色分け"
        Me.chkColor.UseVisualStyleBackColor = True
        '
        'chkPorland
        '
        Me.chkPorland.AutoSize = True
        Me.chkPorland.Location = New System.Drawing.Point(29, 222)
        Me.chkPorland.Name = "chkPorland"
        Me.chkPorland.Size = New System.Drawing.Size(100, 16)
        Me.chkPorland.TabIndex = 98
        Me.chkPorland.Text = "逆ポーランドから"
        Me.chkPorland.UseVisualStyleBackColor = True
        '
        'chkIntegral
        '
        Me.chkIntegral.AutoSize = True
        Me.chkIntegral.Location = New System.Drawing.Point(28, 288)
        Me.chkIntegral.Name = "chkIntegral"
        Me.chkIntegral.Size = New System.Drawing.Size(72, 16)
        Me.chkIntegral.TabIndex = 99
        Me.chkIntegral.Text = "積分領域"
        Me.chkIntegral.UseVisualStyleBackColor = True
        '
        'cmdTSet
        '
        Me.cmdTSet.Location = New System.Drawing.Point(298, 302)
        Me.cmdTSet.Name = "cmdTSet"
        Me.cmdTSet.Size = New System.Drawing.Size(67, 22)
        Me.cmdTSet.TabIndex = 100
        Me.cmdTSet.Text = "追加"
        Me.cmdTSet.UseVisualStyleBackColor = True
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(148, 328)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(51, 19)
        Me.txtY.TabIndex = 101
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(128, 331)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "y :"
        '
        'txtIMin1
        '
        Me.txtIMin1.Location = New System.Drawing.Point(29, 306)
        Me.txtIMin1.Name = "txtIMin1"
        Me.txtIMin1.Size = New System.Drawing.Size(37, 19)
        Me.txtIMin1.TabIndex = 103
        '
        'txtIMax1
        '
        Me.txtIMax1.Location = New System.Drawing.Point(80, 306)
        Me.txtIMax1.Name = "txtIMax1"
        Me.txtIMax1.Size = New System.Drawing.Size(37, 19)
        Me.txtIMax1.TabIndex = 104
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(68, 309)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(11, 12)
        Me.Label6.TabIndex = 105
        Me.Label6.Text = "-"
        '
        'cmdYValue
        '
        Me.cmdYValue.Location = New System.Drawing.Point(148, 274)
        Me.cmdYValue.Name = "cmdYValue"
        Me.cmdYValue.Size = New System.Drawing.Size(50, 22)
        Me.cmdYValue.TabIndex = 106
        Me.cmdYValue.Text = "y切片"
        Me.cmdYValue.UseVisualStyleBackColor = True
        '
        'cmdCL
        '
        Me.cmdCL.Location = New System.Drawing.Point(287, 84)
        Me.cmdCL.Name = "cmdCL"
        Me.cmdCL.Size = New System.Drawing.Size(37, 22)
        Me.cmdCL.TabIndex = 107
        Me.cmdCL.Text = "CL"
        Me.cmdCL.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(213, 223)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 12)
        Me.Label5.TabIndex = 109
        Me.Label5.Text = "例 x^2+x-1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(149, 223)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 12)
        Me.Label4.TabIndex = 110
        Me.Label4.Text = "変数名は x"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(68, 331)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(11, 12)
        Me.Label16.TabIndex = 113
        Me.Label16.Text = "-"
        '
        'txtIMax2
        '
        Me.txtIMax2.Location = New System.Drawing.Point(80, 328)
        Me.txtIMax2.Name = "txtIMax2"
        Me.txtIMax2.Size = New System.Drawing.Size(37, 19)
        Me.txtIMax2.TabIndex = 112
        '
        'txtIMin2
        '
        Me.txtIMin2.Location = New System.Drawing.Point(29, 328)
        Me.txtIMin2.Name = "txtIMin2"
        Me.txtIMin2.Size = New System.Drawing.Size(37, 19)
        Me.txtIMin2.TabIndex = 111
        '
        'frmFunc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(388, 363)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtIMax2)
        Me.Controls.Add(Me.txtIMin2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdCL)
        Me.Controls.Add(Me.cmdYValue)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtIMax1)
        Me.Controls.Add(Me.txtIMin1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtY)
        Me.Controls.Add(Me.cmdTSet)
        Me.Controls.Add(Me.chkIntegral)
        Me.Controls.Add(Me.chkPorland)
        Me.Controls.Add(Me.chkColor)
        Me.Controls.Add(Me.chkNofunc)
        Me.Controls.Add(Me.chkKeisen)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.cmdCurve)
        Me.Controls.Add(Me.cmdXValue)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.txtTangent)
        Me.Controls.Add(Me.cmdTangent)
        Me.Controls.Add(Me.txtX)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.txtLoop)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.cmdExtValue)
        Me.Controls.Add(Me.txtInit)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMesx)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.txtMesy)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFunc"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "グラフ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
#End Region 
End Class
