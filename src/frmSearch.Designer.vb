Partial Friend Class frmSearch
#Region "Windows フォーム デザイナで生成されたコード "
	Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		MyBase.Show()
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
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtSearch As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents optSearch2 As System.Windows.Forms.RadioButton
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents cmdNext As System.Windows.Forms.Button
	Friend WithEvents optMode3 As System.Windows.Forms.RadioButton
	Friend WithEvents optMode2 As System.Windows.Forms.RadioButton
	Friend WithEvents optMode1 As System.Windows.Forms.RadioButton
	Friend WithEvents txtNWild As System.Windows.Forms.TextBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents txtWild As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents chkRowName As System.Windows.Forms.CheckBox
	Friend WithEvents optMode4 As System.Windows.Forms.RadioButton
	Public WithEvents optSearch1 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.optMode3 = New System.Windows.Forms.RadioButton()
		Me.optMode2 = New System.Windows.Forms.RadioButton()
		Me.optMode1 = New System.Windows.Forms.RadioButton()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.optSearch2 = New System.Windows.Forms.RadioButton()
		Me.optSearch1 = New System.Windows.Forms.RadioButton()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.txtSearch = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.cmdNext = New System.Windows.Forms.Button()
		Me.txtNWild = New System.Windows.Forms.TextBox()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.txtWild = New System.Windows.Forms.TextBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.chkRowName = New System.Windows.Forms.CheckBox()
		Me.optMode4 = New System.Windows.Forms.RadioButton()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.optMode4)
		Me.Frame2.Controls.Add(Me.optMode3)
		Me.Frame2.Controls.Add(Me.optMode2)
		Me.Frame2.Controls.Add(Me.optMode1)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(144, 48)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(127, 99)
		Me.Frame2.TabIndex = 11
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "検索条件"
		'
		'optMode3
		'
		Me.optMode3.AutoSize = True
		Me.optMode3.Location = New System.Drawing.Point(8, 54)
		Me.optMode3.Name = "optMode3"
		Me.optMode3.Size = New System.Drawing.Size(112, 16)
		Me.optMode3.TabIndex = 15
		Me.optMode3.Text = "非数値(カンマ除く)"
		Me.optMode3.UseVisualStyleBackColor = True
		'
		'optMode2
		'
		Me.optMode2.AutoSize = True
		Me.optMode2.Location = New System.Drawing.Point(8, 35)
		Me.optMode2.Name = "optMode2"
		Me.optMode2.Size = New System.Drawing.Size(117, 16)
		Me.optMode2.TabIndex = 14
		Me.optMode2.Text = "部分文字列の一致"
		Me.optMode2.UseVisualStyleBackColor = True
		'
		'optMode1
		'
		Me.optMode1.AutoSize = True
		Me.optMode1.Checked = True
		Me.optMode1.Location = New System.Drawing.Point(8, 16)
		Me.optMode1.Name = "optMode1"
		Me.optMode1.Size = New System.Drawing.Size(105, 16)
		Me.optMode1.TabIndex = 14
		Me.optMode1.TabStop = True
		Me.optMode1.Text = "全文字列の一致"
		Me.optMode1.UseVisualStyleBackColor = True
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.optSearch2)
		Me.Frame1.Controls.Add(Me.optSearch1)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(19, 48)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(113, 57)
		Me.Frame1.TabIndex = 8
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "検索方向"
		'
		'optSearch2
		'
		Me.optSearch2.BackColor = System.Drawing.SystemColors.Control
		Me.optSearch2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSearch2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSearch2.Location = New System.Drawing.Point(16, 32)
		Me.optSearch2.Name = "optSearch2"
		Me.optSearch2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSearch2.Size = New System.Drawing.Size(97, 24)
		Me.optSearch2.TabIndex = 4
		Me.optSearch2.TabStop = True
		Me.optSearch2.Text = "上方レコードへ"
		Me.optSearch2.UseVisualStyleBackColor = False
		'
		'optSearch1
		'
		Me.optSearch1.BackColor = System.Drawing.SystemColors.Control
		Me.optSearch1.Checked = True
		Me.optSearch1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSearch1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSearch1.Location = New System.Drawing.Point(16, 16)
		Me.optSearch1.Name = "optSearch1"
		Me.optSearch1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSearch1.Size = New System.Drawing.Size(97, 16)
		Me.optSearch1.TabIndex = 3
		Me.optSearch1.TabStop = True
		Me.optSearch1.Text = "下方レコードへ"
		Me.optSearch1.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(144, 16)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(57, 23)
		Me.cmdOK.TabIndex = 7
		Me.cmdOK.Text = "検索"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'txtSearch
		'
		Me.txtSearch.AcceptsReturn = True
		Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
		Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSearch.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSearch.Location = New System.Drawing.Point(99, 187)
		Me.txtSearch.MaxLength = 0
		Me.txtSearch.Name = "txtSearch"
		Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSearch.Size = New System.Drawing.Size(150, 19)
		Me.txtSearch.TabIndex = 2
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
		Me.Label2.TabIndex = 6
		Me.Label2.Text = "検索"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(31, 189)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(63, 16)
		Me.Label3.TabIndex = 5
		Me.Label3.Text = "検索文字列"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(21, 219)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(270, 12)
		Me.Label4.TabIndex = 12
		Me.Label4.Text = "範囲を指定し、最初に「検索」ボタンをクリックして下さい。"
		'
		'cmdNext
		'
		Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNext.Location = New System.Drawing.Point(214, 16)
		Me.cmdNext.Name = "cmdNext"
		Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNext.Size = New System.Drawing.Size(57, 22)
		Me.cmdNext.TabIndex = 13
		Me.cmdNext.Text = "次へ"
		Me.cmdNext.UseVisualStyleBackColor = False
		'
		'txtNWild
		'
		Me.txtNWild.Location = New System.Drawing.Point(187, 158)
		Me.txtNWild.Name = "txtNWild"
		Me.txtNWild.Size = New System.Drawing.Size(27, 19)
		Me.txtNWild.TabIndex = 40
		Me.txtNWild.Text = "100"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(138, 160)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(53, 12)
		Me.Label7.TabIndex = 39
		Me.Label7.Text = "文字数≦"
		'
		'txtWild
		'
		Me.txtWild.Location = New System.Drawing.Point(99, 158)
		Me.txtWild.Name = "txtWild"
		Me.txtWild.Size = New System.Drawing.Size(35, 19)
		Me.txtWild.TabIndex = 38
		Me.txtWild.Text = "*"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(33, 160)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(70, 12)
		Me.Label6.TabIndex = 37
		Me.Label6.Text = "ワイルドカード"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(21, 237)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(167, 12)
		Me.Label5.TabIndex = 41
		Me.Label5.Text = "ワイルドカードは１回だけ使えます。"
		'
		'chkRowName
		'
		Me.chkRowName.AutoSize = True
		Me.chkRowName.Location = New System.Drawing.Point(35, 110)
		Me.chkRowName.Name = "chkRowName"
		Me.chkRowName.Size = New System.Drawing.Size(72, 16)
		Me.chkRowName.TabIndex = 42
		Me.chkRowName.Text = "行名検索"
		Me.chkRowName.UseVisualStyleBackColor = True
		'
		'optMode4
		'
		Me.optMode4.AutoSize = True
		Me.optMode4.Location = New System.Drawing.Point(8, 74)
		Me.optMode4.Name = "optMode4"
		Me.optMode4.Size = New System.Drawing.Size(71, 16)
		Me.optMode4.TabIndex = 16
		Me.optMode4.TabStop = True
		Me.optMode4.Text = "全角数値"
		Me.optMode4.UseVisualStyleBackColor = True
		'
		'frmSearch
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(300, 264)
		Me.Controls.Add(Me.chkRowName)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.txtNWild)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.txtWild)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.cmdNext)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.txtSearch)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSearch"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "ツール"
		Me.Frame2.ResumeLayout(False)
		Me.Frame2.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
