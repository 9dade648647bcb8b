<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStrCat
#Region "Windows Form Designer generated code "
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
	Public WithEvents txtCalc As System.Windows.Forms.TextBox
	Public WithEvents cmdOutput As System.Windows.Forms.Button
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents cmbVarName As System.Windows.Forms.ComboBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents cmdClear As System.Windows.Forms.Button
	Friend WithEvents cmdReset As System.Windows.Forms.Button
	Public WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents chkNullCheck As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStrCat))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtCalc = New System.Windows.Forms.TextBox
		Me.cmdOutput = New System.Windows.Forms.Button
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.cmbVarName = New System.Windows.Forms.ComboBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.cmdClear = New System.Windows.Forms.Button
		Me.chkNullCheck = New System.Windows.Forms.CheckBox
		Me.cmdReset = New System.Windows.Forms.Button
		Me.Label6 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'txtCalc
		'
		Me.txtCalc.AcceptsReturn = True
		Me.txtCalc.BackColor = System.Drawing.SystemColors.Window
		Me.txtCalc.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCalc.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCalc.Location = New System.Drawing.Point(71, 102)
		Me.txtCalc.MaxLength = 0
		Me.txtCalc.Name = "txtCalc"
		Me.txtCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCalc.Size = New System.Drawing.Size(313, 19)
		Me.txtCalc.TabIndex = 4
		'
		'cmdOutput
		'
		Me.cmdOutput.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOutput.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOutput.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOutput.Location = New System.Drawing.Point(303, 33)
		Me.cmdOutput.Name = "cmdOutput"
		Me.cmdOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOutput.Size = New System.Drawing.Size(81, 23)
		Me.cmdOutput.TabIndex = 5
		Me.cmdOutput.Text = "実行"
		Me.cmdOutput.UseVisualStyleBackColor = False
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(77, 63)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(254, 16)
		Me.Label5.TabIndex = 4
		Me.Label5.Text = "'変数名' または 'var列番号' で変数を指定します。"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(77, 47)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(161, 16)
		Me.Label4.TabIndex = 8
		Me.Label4.Text = "例　'科目名'('var2')　etc."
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
		Me.Label1.Size = New System.Drawing.Size(97, 15)
		Me.Label1.TabIndex = 7
		Me.Label1.Text = "文字列結合"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(23, 102)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(41, 16)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "表式 ="
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cmbVarName
		'
		Me.cmbVarName.FormattingEnabled = True
		Me.cmbVarName.Location = New System.Drawing.Point(94, 129)
		Me.cmbVarName.Name = "cmbVarName"
		Me.cmbVarName.Size = New System.Drawing.Size(134, 20)
		Me.cmbVarName.TabIndex = 53
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(23, 132)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(65, 12)
		Me.Label3.TabIndex = 54
		Me.Label3.Text = "変数名代入"
		'
		'cmdClear
		'
		Me.cmdClear.Location = New System.Drawing.Point(342, 82)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.Size = New System.Drawing.Size(42, 20)
		Me.cmdClear.TabIndex = 55
		Me.cmdClear.Text = "Clear"
		Me.cmdClear.UseVisualStyleBackColor = False
		'
		'chkNullCheck
		'
		Me.chkNullCheck.AutoSize = True
		Me.chkNullCheck.Checked = True
		Me.chkNullCheck.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkNullCheck.Location = New System.Drawing.Point(308, 131)
		Me.chkNullCheck.Name = "chkNullCheck"
		Me.chkNullCheck.Size = New System.Drawing.Size(76, 16)
		Me.chkNullCheck.TabIndex = 56
		Me.chkNullCheck.Text = "空欄のまま"
		Me.chkNullCheck.UseVisualStyleBackColor = True
		'
		'cmdReset
		'
		Me.cmdReset.Location = New System.Drawing.Point(244, 127)
		Me.cmdReset.Name = "cmdReset"
		Me.cmdReset.Size = New System.Drawing.Size(47, 23)
		Me.cmdReset.TabIndex = 57
		Me.cmdReset.Text = "更新"
		Me.cmdReset.UseVisualStyleBackColor = True
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(77, 81)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(239, 16)
		Me.Label6.TabIndex = 58
		Me.Label6.Text = "注）数値をカンマで区切ると数値と認識されます。"
		'
		'frmStrCat
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(408, 167)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.cmdReset)
		Me.Controls.Add(Me.chkNullCheck)
		Me.Controls.Add(Me.cmdClear)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.cmbVarName)
		Me.Controls.Add(Me.txtCalc)
		Me.Controls.Add(Me.cmdOutput)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmStrCat"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "ツール"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
