Partial Class frmSt_Q2
#Region "Windows フォーム デザイナーで生成されたコード "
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
	Public WithEvents cmdPrimary As System.Windows.Forms.Button
	Public WithEvents txtPop As System.Windows.Forms.TextBox
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdRank As System.Windows.Forms.Button
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents optData2 As System.Windows.Forms.RadioButton
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Q2))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdPrimary = New System.Windows.Forms.Button
		Me.txtPop = New System.Windows.Forms.TextBox
		Me.cmdTest = New System.Windows.Forms.Button
		Me.cmdSet = New System.Windows.Forms.Button
		Me.cmdRank = New System.Windows.Forms.Button
		Me.optData1 = New System.Windows.Forms.RadioButton
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.optData2 = New System.Windows.Forms.RadioButton
		Me.SuspendLayout()
		'
		'cmdPrimary
		'
		Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrimary.Location = New System.Drawing.Point(16, 134)
		Me.cmdPrimary.Name = "cmdPrimary"
		Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrimary.Size = New System.Drawing.Size(105, 23)
		Me.cmdPrimary.TabIndex = 14
		Me.cmdPrimary.Text = "データの集計"
		Me.cmdPrimary.UseVisualStyleBackColor = False
		'
		'txtPop
		'
		Me.txtPop.AcceptsReturn = True
		Me.txtPop.BackColor = System.Drawing.SystemColors.Window
		Me.txtPop.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPop.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPop.Location = New System.Drawing.Point(272, 48)
		Me.txtPop.MaxLength = 0
		Me.txtPop.Name = "txtPop"
		Me.txtPop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPop.Size = New System.Drawing.Size(89, 19)
		Me.txtPop.TabIndex = 1
		'
		'cmdTest
		'
		Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest.Location = New System.Drawing.Point(256, 134)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(105, 23)
		Me.cmdTest.TabIndex = 7
		Me.cmdTest.Text = "検定"
		Me.cmdTest.UseVisualStyleBackColor = False
		'
		'cmdSet
		'
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(288, 11)
		Me.cmdSet.Name = "cmdSet"
		Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSet.Size = New System.Drawing.Size(73, 23)
		Me.cmdSet.TabIndex = 0
		Me.cmdSet.Text = "変数選択"
		Me.cmdSet.UseVisualStyleBackColor = False
		'
		'cmdRank
		'
		Me.cmdRank.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRank.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRank.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRank.Location = New System.Drawing.Point(136, 134)
		Me.cmdRank.Name = "cmdRank"
		Me.cmdRank.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRank.Size = New System.Drawing.Size(105, 23)
		Me.cmdRank.TabIndex = 6
		Me.cmdRank.Text = "順位和の計算"
		Me.cmdRank.UseVisualStyleBackColor = False
		'
		'optData1
		'
		Me.optData1.BackColor = System.Drawing.SystemColors.Control
		Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData1.Location = New System.Drawing.Point(24, 48)
		Me.optData1.Name = "optData1"
		Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData1.Size = New System.Drawing.Size(104, 16)
		Me.optData1.TabIndex = 2
		Me.optData1.Text = "先頭列で群分け"
		Me.optData1.UseVisualStyleBackColor = False
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(40, 103)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(281, 16)
		Me.Label9.TabIndex = 13
		Me.Label9.Text = "z>0, z<0 でデータを２群に分けます。"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(224, 48)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(57, 15)
		Me.Label7.TabIndex = 12
		Me.Label7.Text = "指定値"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(40, 87)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(297, 15)
		Me.Label5.TabIndex = 11
		Me.Label5.Text = "z = x - m として、0 を除いて |z| の小さい順に順位を付け、"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(225, 16)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "Wilcoxon の符号付順位和検定"
		'
		'optData2
		'
		Me.optData2.Checked = True
		Me.optData2.Location = New System.Drawing.Point(24, 68)
		Me.optData2.Name = "optData2"
		Me.optData2.Size = New System.Drawing.Size(96, 16)
		Me.optData2.TabIndex = 15
		Me.optData2.TabStop = True
		Me.optData2.Text = "群別データから"
		'
		'frmSt_Q2
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(378, 178)
		Me.Controls.Add(Me.optData2)
		Me.Controls.Add(Me.cmdPrimary)
		Me.Controls.Add(Me.txtPop)
		Me.Controls.Add(Me.cmdTest)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.cmdRank)
		Me.Controls.Add(Me.optData1)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(2, 21)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSt_Q2"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "基本統計（量的データの検定）"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
