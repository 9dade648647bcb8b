Partial Class frmReplace
#Region "Windows フォーム デザイナによって生成されたコード "
	Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		MdiParent = Main.g_frmMDIAnalysis
		Me.Show()
	End Sub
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents optMode2 As System.Windows.Forms.RadioButton
	Public WithEvents optMode1 As System.Windows.Forms.RadioButton
	Public WithEvents txtRep2 As System.Windows.Forms.TextBox
	Public WithEvents txtRep1 As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents txtWild As System.Windows.Forms.TextBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents txtNWild As System.Windows.Forms.TextBox
	Friend WithEvents chkZentoHan As System.Windows.Forms.CheckBox
	Friend WithEvents chkDelSpace As System.Windows.Forms.CheckBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReplace))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.optMode2 = New System.Windows.Forms.RadioButton
		Me.optMode1 = New System.Windows.Forms.RadioButton
		Me.txtRep2 = New System.Windows.Forms.TextBox
		Me.txtRep1 = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.txtWild = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.txtNWild = New System.Windows.Forms.TextBox
		Me.chkZentoHan = New System.Windows.Forms.CheckBox
		Me.chkDelSpace = New System.Windows.Forms.CheckBox
		Me.SuspendLayout()
		'
		'optMode2
		'
		Me.optMode2.BackColor = System.Drawing.SystemColors.Control
		Me.optMode2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMode2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMode2.Location = New System.Drawing.Point(16, 64)
		Me.optMode2.Name = "optMode2"
		Me.optMode2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMode2.Size = New System.Drawing.Size(121, 16)
		Me.optMode2.TabIndex = 5
		Me.optMode2.TabStop = True
		Me.optMode2.Text = "部分文字列の一致"
		Me.optMode2.UseVisualStyleBackColor = False
		'
		'optMode1
		'
		Me.optMode1.BackColor = System.Drawing.SystemColors.Control
		Me.optMode1.Checked = True
		Me.optMode1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMode1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMode1.Location = New System.Drawing.Point(16, 48)
		Me.optMode1.Name = "optMode1"
		Me.optMode1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMode1.Size = New System.Drawing.Size(129, 16)
		Me.optMode1.TabIndex = 4
		Me.optMode1.TabStop = True
		Me.optMode1.Text = "全文字列の一致"
		Me.optMode1.UseVisualStyleBackColor = False
		'
		'txtRep2
		'
		Me.txtRep2.AcceptsReturn = True
		Me.txtRep2.BackColor = System.Drawing.SystemColors.Window
		Me.txtRep2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRep2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRep2.Location = New System.Drawing.Point(72, 143)
		Me.txtRep2.MaxLength = 0
		Me.txtRep2.Name = "txtRep2"
		Me.txtRep2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRep2.Size = New System.Drawing.Size(136, 19)
		Me.txtRep2.TabIndex = 3
		'
		'txtRep1
		'
		Me.txtRep1.AcceptsReturn = True
		Me.txtRep1.BackColor = System.Drawing.SystemColors.Window
		Me.txtRep1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRep1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRep1.Location = New System.Drawing.Point(72, 118)
		Me.txtRep1.MaxLength = 0
		Me.txtRep1.Name = "txtRep1"
		Me.txtRep1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRep1.Size = New System.Drawing.Size(136, 19)
		Me.txtRep1.TabIndex = 2
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(144, 19)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(64, 23)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "実行"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(16, 143)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(48, 16)
		Me.Label4.TabIndex = 7
		Me.Label4.Text = "置換後"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 118)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(48, 16)
		Me.Label3.TabIndex = 4
		Me.Label3.Text = "置換前"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(16, 15)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(49, 15)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "置換"
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(28, 208)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(169, 16)
		Me.Label1.TabIndex = 31
		Me.Label1.Text = "範囲をあらかじめ指定して下さい。"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(27, 224)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(184, 12)
		Me.Label5.TabIndex = 32
		Me.Label5.Text = "置換前ワイルドカードは１回使えます。"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(16, 94)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(70, 12)
		Me.Label6.TabIndex = 33
		Me.Label6.Text = "ワイルドカード"
		'
		'txtWild
		'
		Me.txtWild.Location = New System.Drawing.Point(82, 92)
		Me.txtWild.Name = "txtWild"
		Me.txtWild.Size = New System.Drawing.Size(35, 19)
		Me.txtWild.TabIndex = 34
		Me.txtWild.Text = "*"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(121, 94)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(53, 12)
		Me.Label7.TabIndex = 35
		Me.Label7.Text = "文字数≦"
		'
		'txtNWild
		'
		Me.txtNWild.Location = New System.Drawing.Point(171, 92)
		Me.txtNWild.Name = "txtNWild"
		Me.txtNWild.Size = New System.Drawing.Size(37, 19)
		Me.txtNWild.TabIndex = 36
		Me.txtNWild.Text = "100"
		'
		'chkZentoHan
		'
		Me.chkZentoHan.AutoSize = True
		Me.chkZentoHan.Location = New System.Drawing.Point(72, 186)
		Me.chkZentoHan.Name = "chkZentoHan"
		Me.chkZentoHan.Size = New System.Drawing.Size(108, 16)
		Me.chkZentoHan.TabIndex = 37
		Me.chkZentoHan.Text = "全数字→半数字"
		Me.chkZentoHan.UseVisualStyleBackColor = True
		'
		'chkDelSpace
		'
		Me.chkDelSpace.AutoSize = True
		Me.chkDelSpace.Location = New System.Drawing.Point(72, 168)
		Me.chkDelSpace.Name = "chkDelSpace"
		Me.chkDelSpace.Size = New System.Drawing.Size(96, 16)
		Me.chkDelSpace.TabIndex = 38
		Me.chkDelSpace.Text = "全半空白除去"
		Me.chkDelSpace.UseVisualStyleBackColor = True
		'
		'frmReplace
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(223, 250)
		Me.Controls.Add(Me.chkDelSpace)
		Me.Controls.Add(Me.chkZentoHan)
		Me.Controls.Add(Me.txtNWild)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.txtWild)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.optMode2)
		Me.Controls.Add(Me.optMode1)
		Me.Controls.Add(Me.txtRep2)
		Me.Controls.Add(Me.txtRep1)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmReplace"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "ツール"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
