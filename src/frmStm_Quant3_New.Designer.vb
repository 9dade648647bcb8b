<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStm_Quant3_New
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

	'Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Quant3_New))
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.rdbWeight2 = New System.Windows.Forms.RadioButton()
		Me.rdbWeight1 = New System.Windows.Forms.RadioButton()
		Me.chkWeight = New System.Windows.Forms.CheckBox()
		Me.chkRev2 = New System.Windows.Forms.CheckBox()
		Me.chkRev1 = New System.Windows.Forms.CheckBox()
		Me.cmdScat = New System.Windows.Forms.Button()
		Me.cmbAxis1 = New System.Windows.Forms.ComboBox()
		Me.cmbAxis2 = New System.Windows.Forms.ComboBox()
		Me.cmdAxis = New System.Windows.Forms.Button()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.cmdRWeight = New System.Windows.Forms.Button()
		Me.cmdCWeight = New System.Windows.Forms.Button()
		Me.cmdSet = New System.Windows.Forms.Button()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.cmdIValue = New System.Windows.Forms.Button()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.rdbWeight2)
		Me.Frame1.Controls.Add(Me.rdbWeight1)
		Me.Frame1.Controls.Add(Me.chkWeight)
		Me.Frame1.Controls.Add(Me.chkRev2)
		Me.Frame1.Controls.Add(Me.chkRev1)
		Me.Frame1.Controls.Add(Me.cmdScat)
		Me.Frame1.Controls.Add(Me.cmbAxis1)
		Me.Frame1.Controls.Add(Me.cmbAxis2)
		Me.Frame1.Controls.Add(Me.cmdAxis)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(14, 128)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(293, 120)
		Me.Frame1.TabIndex = 21
		Me.Frame1.TabStop = False
		'
		'rdbWeight2
		'
		Me.rdbWeight2.AutoSize = True
		Me.rdbWeight2.Location = New System.Drawing.Point(190, 47)
		Me.rdbWeight2.Name = "rdbWeight2"
		Me.rdbWeight2.Size = New System.Drawing.Size(80, 16)
		Me.rdbWeight2.TabIndex = 20
		Me.rdbWeight2.Text = "個体ウェイト"
		Me.rdbWeight2.UseVisualStyleBackColor = True
		'
		'rdbWeight1
		'
		Me.rdbWeight1.AutoSize = True
		Me.rdbWeight1.Checked = True
		Me.rdbWeight1.Location = New System.Drawing.Point(190, 26)
		Me.rdbWeight1.Name = "rdbWeight1"
		Me.rdbWeight1.Size = New System.Drawing.Size(90, 16)
		Me.rdbWeight1.TabIndex = 19
		Me.rdbWeight1.TabStop = True
		Me.rdbWeight1.Text = "カテゴリウェイト"
		Me.rdbWeight1.UseVisualStyleBackColor = True
		'
		'chkWeight
		'
		Me.chkWeight.AutoSize = True
		Me.chkWeight.Checked = True
		Me.chkWeight.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkWeight.Location = New System.Drawing.Point(40, 83)
		Me.chkWeight.Name = "chkWeight"
		Me.chkWeight.Size = New System.Drawing.Size(71, 16)
		Me.chkWeight.TabIndex = 18
		Me.chkWeight.Text = "相関重み"
		Me.chkWeight.UseVisualStyleBackColor = True
		'
		'chkRev2
		'
		Me.chkRev2.AutoSize = True
		Me.chkRev2.Location = New System.Drawing.Point(136, 48)
		Me.chkRev2.Name = "chkRev2"
		Me.chkRev2.Size = New System.Drawing.Size(48, 16)
		Me.chkRev2.TabIndex = 17
		Me.chkRev2.Text = "反転"
		Me.chkRev2.UseVisualStyleBackColor = True
		'
		'chkRev1
		'
		Me.chkRev1.AutoSize = True
		Me.chkRev1.Location = New System.Drawing.Point(136, 26)
		Me.chkRev1.Name = "chkRev1"
		Me.chkRev1.Size = New System.Drawing.Size(48, 16)
		Me.chkRev1.TabIndex = 16
		Me.chkRev1.Text = "反転"
		Me.chkRev1.UseVisualStyleBackColor = True
		'
		'cmdScat
		'
		Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
		Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdScat.Location = New System.Drawing.Point(174, 79)
		Me.cmdScat.Name = "cmdScat"
		Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdScat.Size = New System.Drawing.Size(89, 23)
		Me.cmdScat.TabIndex = 10
		Me.cmdScat.Text = "散布図"
		Me.cmdScat.UseVisualStyleBackColor = False
		'
		'cmbAxis1
		'
		Me.cmbAxis1.BackColor = System.Drawing.SystemColors.Window
		Me.cmbAxis1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbAxis1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbAxis1.Location = New System.Drawing.Point(40, 22)
		Me.cmbAxis1.Name = "cmbAxis1"
		Me.cmbAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbAxis1.Size = New System.Drawing.Size(83, 20)
		Me.cmbAxis1.TabIndex = 8
		'
		'cmbAxis2
		'
		Me.cmbAxis2.BackColor = System.Drawing.SystemColors.Window
		Me.cmbAxis2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbAxis2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbAxis2.Location = New System.Drawing.Point(40, 44)
		Me.cmbAxis2.Name = "cmbAxis2"
		Me.cmbAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbAxis2.Size = New System.Drawing.Size(83, 20)
		Me.cmbAxis2.TabIndex = 9
		'
		'cmdAxis
		'
		Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAxis.Location = New System.Drawing.Point(112, 79)
		Me.cmdAxis.Name = "cmdAxis"
		Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAxis.Size = New System.Drawing.Size(56, 23)
		Me.cmdAxis.TabIndex = 7
		Me.cmdAxis.Text = "軸設定"
		Me.cmdAxis.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(16, 22)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(25, 16)
		Me.Label2.TabIndex = 13
		Me.Label2.Text = "x軸"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 44)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(25, 16)
		Me.Label3.TabIndex = 12
		Me.Label3.Text = "y軸"
		'
		'cmdRWeight
		'
		Me.cmdRWeight.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRWeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRWeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRWeight.Location = New System.Drawing.Point(164, 92)
		Me.cmdRWeight.Name = "cmdRWeight"
		Me.cmdRWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRWeight.Size = New System.Drawing.Size(113, 23)
		Me.cmdRWeight.TabIndex = 19
		Me.cmdRWeight.Text = "個体ウェイト"
		Me.cmdRWeight.UseVisualStyleBackColor = False
		'
		'cmdCWeight
		'
		Me.cmdCWeight.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCWeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCWeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCWeight.Location = New System.Drawing.Point(36, 92)
		Me.cmdCWeight.Name = "cmdCWeight"
		Me.cmdCWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCWeight.Size = New System.Drawing.Size(113, 23)
		Me.cmdCWeight.TabIndex = 17
		Me.cmdCWeight.Text = "カテゴリウェイト"
		Me.cmdCWeight.UseVisualStyleBackColor = False
		'
		'cmdSet
		'
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(204, 20)
		Me.cmdSet.Name = "cmdSet"
		Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSet.Size = New System.Drawing.Size(73, 23)
		Me.cmdSet.TabIndex = 16
		Me.cmdSet.Text = "変数選択"
		Me.cmdSet.UseVisualStyleBackColor = False
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(34, 63)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(129, 14)
		Me.Label4.TabIndex = 23
		Me.Label4.Text = "データは基本 0/1 です。"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(12, 20)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(97, 23)
		Me.Label1.TabIndex = 22
		Me.Label1.Text = "数量化Ⅲ類"
		'
		'cmdIValue
		'
		Me.cmdIValue.Location = New System.Drawing.Point(164, 58)
		Me.cmdIValue.Name = "cmdIValue"
		Me.cmdIValue.Size = New System.Drawing.Size(113, 23)
		Me.cmdIValue.TabIndex = 24
		Me.cmdIValue.Text = "固有値・寄与率"
		Me.cmdIValue.UseVisualStyleBackColor = True
		'
		'frmStm_Quant3_New
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(319, 262)
		Me.Controls.Add(Me.cmdIValue)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdRWeight)
		Me.Controls.Add(Me.cmdCWeight)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmStm_Quant3_New"
		Me.Text = "多変量解析"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdScat As System.Windows.Forms.Button
	Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
	Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
	Public WithEvents cmdAxis As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents cmdRWeight As System.Windows.Forms.Button
	Public WithEvents cmdCWeight As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents chkRev2 As System.Windows.Forms.CheckBox
	Friend WithEvents chkRev1 As System.Windows.Forms.CheckBox
	Friend WithEvents chkWeight As System.Windows.Forms.CheckBox
	Friend WithEvents rdbWeight2 As System.Windows.Forms.RadioButton
	Friend WithEvents rdbWeight1 As System.Windows.Forms.RadioButton
	Friend WithEvents cmdIValue As System.Windows.Forms.Button
#End Region
End Class
