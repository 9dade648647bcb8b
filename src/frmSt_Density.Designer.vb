Partial Class frmSt_Density
#Region "Windows フォーム デザイナによって生成されたコード "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdDisp As System.Windows.Forms.Button
	Public WithEvents txtMaxx As System.Windows.Forms.TextBox
	Public WithEvents txtMinx As System.Windows.Forms.TextBox
	Public WithEvents txtDiv As System.Windows.Forms.TextBox
	Public WithEvents txtInit As System.Windows.Forms.TextBox
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents optGraph2 As System.Windows.Forms.RadioButton
	Friend WithEvents cmbSample As System.Windows.Forms.ComboBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents lblParam1 As System.Windows.Forms.Label
	Friend WithEvents lblParam2 As System.Windows.Forms.Label
	Friend WithEvents txtParam1 As System.Windows.Forms.TextBox
	Friend WithEvents txtParam2 As System.Windows.Forms.TextBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents txtDist As System.Windows.Forms.TextBox
	Public WithEvents txtDivx As System.Windows.Forms.TextBox
	Friend WithEvents chkDisc As System.Windows.Forms.CheckBox
	Friend WithEvents lblRange As System.Windows.Forms.Label
	Public WithEvents optGraph1 As System.Windows.Forms.RadioButton
	'注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Density))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdDisp = New System.Windows.Forms.Button()
		Me.optGraph2 = New System.Windows.Forms.RadioButton()
		Me.optGraph1 = New System.Windows.Forms.RadioButton()
		Me.txtMaxx = New System.Windows.Forms.TextBox()
		Me.txtMinx = New System.Windows.Forms.TextBox()
		Me.txtDiv = New System.Windows.Forms.TextBox()
		Me.txtInit = New System.Windows.Forms.TextBox()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.cmbSample = New System.Windows.Forms.ComboBox()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.lblParam1 = New System.Windows.Forms.Label()
		Me.lblParam2 = New System.Windows.Forms.Label()
		Me.txtParam1 = New System.Windows.Forms.TextBox()
		Me.txtParam2 = New System.Windows.Forms.TextBox()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.txtDist = New System.Windows.Forms.TextBox()
		Me.txtDivx = New System.Windows.Forms.TextBox()
		Me.chkDisc = New System.Windows.Forms.CheckBox()
		Me.lblRange = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdDisp
		'
		Me.cmdDisp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDisp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDisp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDisp.Location = New System.Drawing.Point(247, 202)
		Me.cmdDisp.Name = "cmdDisp"
		Me.cmdDisp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDisp.Size = New System.Drawing.Size(110, 24)
		Me.cmdDisp.TabIndex = 39
		Me.cmdDisp.Text = "描画"
		Me.cmdDisp.UseVisualStyleBackColor = False
		'
		'optGraph2
		'
		Me.optGraph2.BackColor = System.Drawing.SystemColors.Control
		Me.optGraph2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optGraph2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optGraph2.Location = New System.Drawing.Point(178, 206)
		Me.optGraph2.Name = "optGraph2"
		Me.optGraph2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optGraph2.Size = New System.Drawing.Size(49, 16)
		Me.optGraph2.TabIndex = 6
		Me.optGraph2.TabStop = True
		Me.optGraph2.Text = "追加"
		Me.optGraph2.UseVisualStyleBackColor = False
		'
		'optGraph1
		'
		Me.optGraph1.BackColor = System.Drawing.SystemColors.Control
		Me.optGraph1.Checked = True
		Me.optGraph1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optGraph1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optGraph1.Location = New System.Drawing.Point(122, 206)
		Me.optGraph1.Name = "optGraph1"
		Me.optGraph1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optGraph1.Size = New System.Drawing.Size(49, 16)
		Me.optGraph1.TabIndex = 5
		Me.optGraph1.TabStop = True
		Me.optGraph1.Text = "新規"
		Me.optGraph1.UseVisualStyleBackColor = False
		'
		'txtMaxx
		'
		Me.txtMaxx.AcceptsReturn = True
		Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
		Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMaxx.Location = New System.Drawing.Point(136, 76)
		Me.txtMaxx.MaxLength = 0
		Me.txtMaxx.Name = "txtMaxx"
		Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
		Me.txtMaxx.TabIndex = 3
		'
		'txtMinx
		'
		Me.txtMinx.AcceptsReturn = True
		Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
		Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMinx.Location = New System.Drawing.Point(64, 76)
		Me.txtMinx.MaxLength = 0
		Me.txtMinx.Name = "txtMinx"
		Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMinx.Size = New System.Drawing.Size(57, 19)
		Me.txtMinx.TabIndex = 2
		'
		'txtDiv
		'
		Me.txtDiv.AcceptsReturn = True
		Me.txtDiv.BackColor = System.Drawing.SystemColors.Window
		Me.txtDiv.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDiv.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDiv.Location = New System.Drawing.Point(292, 22)
		Me.txtDiv.MaxLength = 0
		Me.txtDiv.Name = "txtDiv"
		Me.txtDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDiv.Size = New System.Drawing.Size(49, 19)
		Me.txtDiv.TabIndex = 1
		Me.txtDiv.Text = "100"
		'
		'txtInit
		'
		Me.txtInit.AcceptsReturn = True
		Me.txtInit.BackColor = System.Drawing.SystemColors.Window
		Me.txtInit.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtInit.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtInit.Location = New System.Drawing.Point(288, 76)
		Me.txtInit.MaxLength = 0
		Me.txtInit.Name = "txtInit"
		Me.txtInit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtInit.Size = New System.Drawing.Size(57, 19)
		Me.txtInit.TabIndex = 0
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(16, 79)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(32, 16)
		Me.Label12.TabIndex = 16
		Me.Label12.Text = "x 軸"
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(208, 60)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(57, 16)
		Me.Label11.TabIndex = 15
		Me.Label11.Text = "目盛間隔"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(136, 60)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(33, 16)
		Me.Label10.TabIndex = 14
		Me.Label10.Text = "上限"
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(64, 60)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(33, 16)
		Me.Label9.TabIndex = 13
		Me.Label9.Text = "下限"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(17, 21)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(168, 15)
		Me.Label1.TabIndex = 12
		Me.Label1.Text = "密度・分布関数グラフ"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(214, 25)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(72, 16)
		Me.Label7.TabIndex = 11
		Me.Label7.Text = "区間分割数"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(288, 60)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(57, 16)
		Me.Label8.TabIndex = 10
		Me.Label8.Text = "目盛下限"
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(272, 76)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(17, 23)
		Me.Label17.TabIndex = 9
		Me.Label17.Text = "（"
		Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label18
		'
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(344, 76)
		Me.Label18.Name = "Label18"
		Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label18.Size = New System.Drawing.Size(17, 23)
		Me.Label18.TabIndex = 8
		Me.Label18.Text = "）"
		Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cmbSample
		'
		Me.cmbSample.FormattingEnabled = True
		Me.cmbSample.Location = New System.Drawing.Point(87, 122)
		Me.cmbSample.Name = "cmbSample"
		Me.cmbSample.Size = New System.Drawing.Size(128, 20)
		Me.cmbSample.TabIndex = 107
		'
		'Label13
		'
		Me.Label13.AutoSize = True
		Me.Label13.Location = New System.Drawing.Point(18, 125)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(63, 12)
		Me.Label13.TabIndex = 108
		Me.Label13.Text = "分布の選択"
		'
		'lblParam1
		'
		Me.lblParam1.AutoSize = True
		Me.lblParam1.Location = New System.Drawing.Point(230, 107)
		Me.lblParam1.Name = "lblParam1"
		Me.lblParam1.Size = New System.Drawing.Size(42, 12)
		Me.lblParam1.TabIndex = 109
		Me.lblParam1.Text = "param1"
		'
		'lblParam2
		'
		Me.lblParam2.AutoSize = True
		Me.lblParam2.Location = New System.Drawing.Point(289, 107)
		Me.lblParam2.Name = "lblParam2"
		Me.lblParam2.Size = New System.Drawing.Size(42, 12)
		Me.lblParam2.TabIndex = 110
		Me.lblParam2.Text = "param2"
		'
		'txtParam1
		'
		Me.txtParam1.Location = New System.Drawing.Point(227, 123)
		Me.txtParam1.Name = "txtParam1"
		Me.txtParam1.Size = New System.Drawing.Size(50, 19)
		Me.txtParam1.TabIndex = 111
		'
		'txtParam2
		'
		Me.txtParam2.Location = New System.Drawing.Point(291, 123)
		Me.txtParam2.Name = "txtParam2"
		Me.txtParam2.Size = New System.Drawing.Size(50, 19)
		Me.txtParam2.TabIndex = 112
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.Location = New System.Drawing.Point(18, 176)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(83, 12)
		Me.Label14.TabIndex = 113
		Me.Label14.Text = "密度・分布関数"
		'
		'txtDist
		'
		Me.txtDist.Location = New System.Drawing.Point(107, 173)
		Me.txtDist.Name = "txtDist"
		Me.txtDist.Size = New System.Drawing.Size(250, 19)
		Me.txtDist.TabIndex = 114
		'
		'txtDivx
		'
		Me.txtDivx.AcceptsReturn = True
		Me.txtDivx.BackColor = System.Drawing.SystemColors.Window
		Me.txtDivx.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDivx.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDivx.Location = New System.Drawing.Point(208, 76)
		Me.txtDivx.MaxLength = 0
		Me.txtDivx.Name = "txtDivx"
		Me.txtDivx.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDivx.Size = New System.Drawing.Size(57, 19)
		Me.txtDivx.TabIndex = 115
		'
		'chkDisc
		'
		Me.chkDisc.AutoSize = True
		Me.chkDisc.Location = New System.Drawing.Point(87, 150)
		Me.chkDisc.Name = "chkDisc"
		Me.chkDisc.Size = New System.Drawing.Size(48, 16)
		Me.chkDisc.TabIndex = 116
		Me.chkDisc.Text = "離散"
		Me.chkDisc.UseVisualStyleBackColor = True
		'
		'lblRange
		'
		Me.lblRange.AutoSize = True
		Me.lblRange.Location = New System.Drawing.Point(156, 151)
		Me.lblRange.Name = "lblRange"
		Me.lblRange.Size = New System.Drawing.Size(29, 12)
		Me.lblRange.TabIndex = 123
		Me.lblRange.Text = "範囲"
		'
		'frmSt_Density
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(379, 244)
		Me.Controls.Add(Me.lblRange)
		Me.Controls.Add(Me.chkDisc)
		Me.Controls.Add(Me.txtDivx)
		Me.Controls.Add(Me.txtDist)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.txtParam2)
		Me.Controls.Add(Me.txtParam1)
		Me.Controls.Add(Me.lblParam2)
		Me.Controls.Add(Me.lblParam1)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.cmbSample)
		Me.Controls.Add(Me.cmdDisp)
		Me.Controls.Add(Me.optGraph2)
		Me.Controls.Add(Me.optGraph1)
		Me.Controls.Add(Me.txtMaxx)
		Me.Controls.Add(Me.txtMinx)
		Me.Controls.Add(Me.txtDiv)
		Me.Controls.Add(Me.txtInit)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label17)
		Me.Controls.Add(Me.Label18)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSt_Density"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "正規分布と確率"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
