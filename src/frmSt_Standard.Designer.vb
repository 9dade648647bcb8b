<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSt_Standard
#Region "Windows フォーム デザイナによって生成されたコード "

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Standard))
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmdSet = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.txtStdev = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.rdStandard2 = New System.Windows.Forms.RadioButton
		Me.txtMean = New System.Windows.Forms.TextBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.rdStandard1 = New System.Windows.Forms.RadioButton
		Me.cmdRun = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.Location = New System.Drawing.Point(16, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(96, 16)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "データ標準化"
		'
		'cmdSet
		'
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(190, 19)
		Me.cmdSet.Name = "cmdSet"
		Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSet.Size = New System.Drawing.Size(73, 23)
		Me.cmdSet.TabIndex = 0
		Me.cmdSet.Text = "変数選択"
		Me.cmdSet.UseVisualStyleBackColor = False
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.txtStdev)
		Me.GroupBox1.Controls.Add(Me.Label3)
		Me.GroupBox1.Controls.Add(Me.rdStandard2)
		Me.GroupBox1.Controls.Add(Me.txtMean)
		Me.GroupBox1.Controls.Add(Me.Label2)
		Me.GroupBox1.Controls.Add(Me.rdStandard1)
		Me.GroupBox1.Location = New System.Drawing.Point(16, 48)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(262, 73)
		Me.GroupBox1.TabIndex = 2
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "標準化の指定"
		'
		'txtStdev
		'
		Me.txtStdev.Location = New System.Drawing.Point(191, 45)
		Me.txtStdev.Name = "txtStdev"
		Me.txtStdev.Size = New System.Drawing.Size(56, 19)
		Me.txtStdev.TabIndex = 4
		Me.txtStdev.Text = "1"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(135, 48)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(56, 16)
		Me.Label3.TabIndex = 8
		Me.Label3.Text = "標準偏差"
		'
		'rdStandard2
		'
		Me.rdStandard2.Location = New System.Drawing.Point(16, 46)
		Me.rdStandard2.Name = "rdStandard2"
		Me.rdStandard2.Size = New System.Drawing.Size(112, 16)
		Me.rdStandard2.TabIndex = 2
		Me.rdStandard2.Text = "分散利用"
		'
		'txtMean
		'
		Me.txtMean.Location = New System.Drawing.Point(191, 21)
		Me.txtMean.Name = "txtMean"
		Me.txtMean.Size = New System.Drawing.Size(56, 19)
		Me.txtMean.TabIndex = 3
		Me.txtMean.Text = "0"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(144, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(32, 16)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "平均"
		'
		'rdStandard1
		'
		Me.rdStandard1.Checked = True
		Me.rdStandard1.Location = New System.Drawing.Point(16, 24)
		Me.rdStandard1.Name = "rdStandard1"
		Me.rdStandard1.Size = New System.Drawing.Size(112, 16)
		Me.rdStandard1.TabIndex = 1
		Me.rdStandard1.TabStop = True
		Me.rdStandard1.Text = "不偏分散利用"
		'
		'cmdRun
		'
		Me.cmdRun.Location = New System.Drawing.Point(191, 127)
		Me.cmdRun.Name = "cmdRun"
		Me.cmdRun.Size = New System.Drawing.Size(72, 24)
		Me.cmdRun.TabIndex = 7
		Me.cmdRun.Text = "実行"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(30, 168)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(248, 18)
		Me.Label4.TabIndex = 5
		Me.Label4.Text = "注）欠損値除去のデフォルトはレコード単位です。"
		'
		'frmSt_Standard
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.ClientSize = New System.Drawing.Size(298, 195)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.cmdRun)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmSt_Standard"
		Me.Text = "基本統計"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer 'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents cmdRun As System.Windows.Forms.Button
	Friend WithEvents rdStandard1 As System.Windows.Forms.RadioButton
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtMean As System.Windows.Forms.TextBox
	Friend WithEvents rdStandard2 As System.Windows.Forms.RadioButton
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents txtStdev As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
#End Region
End Class
