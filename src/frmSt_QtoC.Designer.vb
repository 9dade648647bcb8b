<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSt_QtoC
#Region "Windows フォーム デザイナによって生成されたコード "

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmdSet = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.rdbEqual = New System.Windows.Forms.RadioButton
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtInit = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.txtDx = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.rdbClass = New System.Windows.Forms.RadioButton
		Me.txtClass = New System.Windows.Forms.TextBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.optEq1 = New System.Windows.Forms.RadioButton
		Me.optEq2 = New System.Windows.Forms.RadioButton
		Me.cmdRun = New System.Windows.Forms.Button
		Me.Label6 = New System.Windows.Forms.Label
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.Location = New System.Drawing.Point(16, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(120, 16)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "量から質変換"
		'
		'cmdSet
		'
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(222, 13)
		Me.cmdSet.Name = "cmdSet"
		Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSet.Size = New System.Drawing.Size(73, 23)
		Me.cmdSet.TabIndex = 1
		Me.cmdSet.Text = "変数選択"
		Me.cmdSet.UseVisualStyleBackColor = False
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.rdbEqual)
		Me.GroupBox1.Controls.Add(Me.Label2)
		Me.GroupBox1.Controls.Add(Me.txtInit)
		Me.GroupBox1.Controls.Add(Me.Label3)
		Me.GroupBox1.Controls.Add(Me.txtDx)
		Me.GroupBox1.Controls.Add(Me.Label4)
		Me.GroupBox1.Controls.Add(Me.rdbClass)
		Me.GroupBox1.Controls.Add(Me.txtClass)
		Me.GroupBox1.Controls.Add(Me.Label5)
		Me.GroupBox1.Location = New System.Drawing.Point(16, 44)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(280, 132)
		Me.GroupBox1.TabIndex = 2
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "階級の指定"
		'
		'rdbEqual
		'
		Me.rdbEqual.Checked = True
		Me.rdbEqual.Location = New System.Drawing.Point(12, 20)
		Me.rdbEqual.Name = "rdbEqual"
		Me.rdbEqual.Size = New System.Drawing.Size(90, 16)
		Me.rdbEqual.TabIndex = 0
		Me.rdbEqual.TabStop = True
		Me.rdbEqual.Text = "等間隔"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(30, 45)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(44, 16)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "初期値"
		'
		'txtInit
		'
		Me.txtInit.Location = New System.Drawing.Point(76, 42)
		Me.txtInit.Name = "txtInit"
		Me.txtInit.Size = New System.Drawing.Size(56, 19)
		Me.txtInit.TabIndex = 2
		Me.txtInit.Text = ""
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(146, 45)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(44, 16)
		Me.Label3.TabIndex = 3
		Me.Label3.Text = "階級幅"
		'
		'txtDx
		'
		Me.txtDx.Location = New System.Drawing.Point(192, 42)
		Me.txtDx.Name = "txtDx"
		Me.txtDx.Size = New System.Drawing.Size(56, 19)
		Me.txtDx.TabIndex = 4
		Me.txtDx.Text = ""
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(30, 66)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(230, 16)
		Me.Label4.TabIndex = 5
		Me.Label4.Text = "（空欄は自動）"
		'
		'rdbClass
		'
		Me.rdbClass.Location = New System.Drawing.Point(12, 86)
		Me.rdbClass.Name = "rdbClass"
		Me.rdbClass.Size = New System.Drawing.Size(90, 16)
		Me.rdbClass.TabIndex = 6
		Me.rdbClass.Text = "区切り値"
		'
		'txtClass
		'
		Me.txtClass.Location = New System.Drawing.Point(104, 84)
		Me.txtClass.Name = "txtClass"
		Me.txtClass.Size = New System.Drawing.Size(144, 19)
		Me.txtClass.TabIndex = 7
		Me.txtClass.Text = ""
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(30, 108)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(240, 16)
		Me.Label5.TabIndex = 8
		Me.Label5.Text = "カンマ区切りで小さい順に　例：10,20,30"
		'
		'optEq1
		'
		Me.optEq1.Checked = True
		Me.optEq1.Location = New System.Drawing.Point(28, 186)
		Me.optEq1.Name = "optEq1"
		Me.optEq1.Size = New System.Drawing.Size(80, 16)
		Me.optEq1.TabIndex = 3
		Me.optEq1.TabStop = True
		Me.optEq1.Text = "a<=x<b"
		'
		'optEq2
		'
		Me.optEq2.Location = New System.Drawing.Point(112, 186)
		Me.optEq2.Name = "optEq2"
		Me.optEq2.Size = New System.Drawing.Size(80, 16)
		Me.optEq2.TabIndex = 4
		Me.optEq2.Text = "a<x<=b"
		'
		'cmdRun
		'
		Me.cmdRun.Location = New System.Drawing.Point(223, 182)
		Me.cmdRun.Name = "cmdRun"
		Me.cmdRun.Size = New System.Drawing.Size(72, 24)
		Me.cmdRun.TabIndex = 5
		Me.cmdRun.Text = "実行"
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(28, 214)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(268, 18)
		Me.Label6.TabIndex = 6
		Me.Label6.Text = "注）欠損値は空白のまま残ります。"
		'
		'frmSt_QtoC
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.ClientSize = New System.Drawing.Size(314, 240)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.cmdRun)
		Me.Controls.Add(Me.optEq2)
		Me.Controls.Add(Me.optEq1)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmSt_QtoC"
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
	Friend WithEvents rdbEqual As System.Windows.Forms.RadioButton
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtInit As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents txtDx As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents rdbClass As System.Windows.Forms.RadioButton
	Friend WithEvents txtClass As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents optEq1 As System.Windows.Forms.RadioButton
	Friend WithEvents optEq2 As System.Windows.Forms.RadioButton
	Friend WithEvents cmdRun As System.Windows.Forms.Button
	Friend WithEvents Label6 As System.Windows.Forms.Label
#End Region
End Class
