Partial Class frmSt_C3
#Region "Windows フォーム デザイナで生成されたコード "
	Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = Main.g_frmMDIAnalysis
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
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdCont As System.Windows.Forms.Button
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents cmdKappa As System.Windows.Forms.Button
	Friend WithEvents cmdOdds As System.Windows.Forms.Button
	Friend WithEvents cmdETest As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cmbWeight As System.Windows.Forms.ComboBox
	Friend WithEvents cmdCochran As System.Windows.Forms.Button
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更可能です。 
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_C3))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdSet = New System.Windows.Forms.Button
		Me.optData1 = New System.Windows.Forms.RadioButton
		Me.optData2 = New System.Windows.Forms.RadioButton
		Me.cmdCont = New System.Windows.Forms.Button
		Me.cmdTest = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.cmdKappa = New System.Windows.Forms.Button
		Me.cmdOdds = New System.Windows.Forms.Button
		Me.cmdETest = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmbWeight = New System.Windows.Forms.ComboBox
		Me.cmdCochran = New System.Windows.Forms.Button
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(211, 28)
		Me.cmdSet.Name = "cmdSet"
		Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSet.Size = New System.Drawing.Size(73, 23)
		Me.cmdSet.TabIndex = 4
		Me.cmdSet.Text = "変数選択"
		Me.cmdSet.UseVisualStyleBackColor = False
		Me.optData1.BackColor = System.Drawing.SystemColors.Control
		Me.optData1.Checked = True
		Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData1.Location = New System.Drawing.Point(24, 50)
		Me.optData1.Name = "optData1"
		Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData1.Size = New System.Drawing.Size(128, 16)
		Me.optData1.TabIndex = 0
		Me.optData1.TabStop = True
		Me.optData1.Text = "対応のあるデータから"
		Me.optData1.UseVisualStyleBackColor = False
		Me.optData2.BackColor = System.Drawing.SystemColors.Control
		Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData2.Location = New System.Drawing.Point(24, 70)
		Me.optData2.Name = "optData2"
		Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData2.Size = New System.Drawing.Size(110, 16)
		Me.optData2.TabIndex = 1
		Me.optData2.TabStop = True
		Me.optData2.Text = "２次元分割表から"
		Me.optData2.UseVisualStyleBackColor = False
		Me.cmdCont.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCont.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCont.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCont.Location = New System.Drawing.Point(164, 84)
		Me.cmdCont.Name = "cmdCont"
		Me.cmdCont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCont.Size = New System.Drawing.Size(119, 23)
		Me.cmdCont.TabIndex = 2
		Me.cmdCont.Text = "分割表の作成"
		Me.cmdCont.UseVisualStyleBackColor = False
		Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest.Location = New System.Drawing.Point(27, 113)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(121, 23)
		Me.cmdTest.TabIndex = 3
		Me.cmdTest.Text = "マクネマー検定"
		Me.cmdTest.UseVisualStyleBackColor = False
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label2.Location = New System.Drawing.Point(21, 19)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(155, 16)
		Me.Label2.TabIndex = 6
		Me.Label2.Text = "対応のある比率の検定"
		Me.cmdKappa.Location = New System.Drawing.Point(164, 175)
		Me.cmdKappa.Name = "cmdKappa"
		Me.cmdKappa.Size = New System.Drawing.Size(120, 23)
		Me.cmdKappa.TabIndex = 7
		Me.cmdKappa.Text = "κ（カッパ）係数"
		Me.cmdKappa.UseVisualStyleBackColor = True
		Me.cmdOdds.Location = New System.Drawing.Point(28, 146)
		Me.cmdOdds.Name = "cmdOdds"
		Me.cmdOdds.Size = New System.Drawing.Size(120, 23)
		Me.cmdOdds.TabIndex = 8
		Me.cmdOdds.Text = "オッズ比推定"
		Me.cmdOdds.UseVisualStyleBackColor = True
		Me.cmdETest.Location = New System.Drawing.Point(163, 146)
		Me.cmdETest.Name = "cmdETest"
		Me.cmdETest.Size = New System.Drawing.Size(120, 23)
		Me.cmdETest.TabIndex = 9
		Me.cmdETest.Text = "正確確率検定"
		Me.cmdETest.UseVisualStyleBackColor = True
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(54, 180)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(28, 12)
		Me.Label1.TabIndex = 10
		Me.Label1.Text = "重み"
		Me.cmbWeight.FormattingEnabled = True
		Me.cmbWeight.Location = New System.Drawing.Point(88, 175)
		Me.cmbWeight.Name = "cmbWeight"
		Me.cmbWeight.Size = New System.Drawing.Size(59, 20)
		Me.cmbWeight.TabIndex = 11
		Me.cmdCochran.Location = New System.Drawing.Point(164, 113)
		Me.cmdCochran.Name = "cmdCochran"
		Me.cmdCochran.Size = New System.Drawing.Size(120, 23)
		Me.cmdCochran.TabIndex = 12
		Me.cmdCochran.Text = "コクランのQ検定"
		Me.cmdCochran.UseVisualStyleBackColor = True
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(35, 89)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(120, 12)
		Me.Label3.TabIndex = 13
		Me.Label3.Text = "（分割表に合計は不要）"
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(29, 212)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(252, 12)
		Me.Label4.TabIndex = 14
		Me.Label4.Text = "注）コクランのQ検定では2変数以上選択して下さい。"
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(309, 242)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.cmdCochran)
		Me.Controls.Add(Me.cmbWeight)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.cmdETest)
		Me.Controls.Add(Me.cmdOdds)
		Me.Controls.Add(Me.cmdKappa)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.optData1)
		Me.Controls.Add(Me.optData2)
		Me.Controls.Add(Me.cmdCont)
		Me.Controls.Add(Me.cmdTest)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(2, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSt_C3"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "基本統計（質的データの検定）"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
