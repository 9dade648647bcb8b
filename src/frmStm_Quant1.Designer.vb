<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmStm_Quant1
#Region "Windows フォーム デザイナによって生成されたコード "
	'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents txtCat As System.Windows.Forms.TextBox
	Public WithEvents lblCat1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents cmdCorrel As System.Windows.Forms.Button
    Public WithEvents cmdTo01 As System.Windows.Forms.Button
    Public WithEvents cmdQuant1 As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdZan As System.Windows.Forms.Button
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optClass1 As System.Windows.Forms.RadioButton
    Public WithEvents optClass2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPredict As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Quant1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.optClass1 = New System.Windows.Forms.RadioButton
        Me.optClass2 = New System.Windows.Forms.RadioButton
        Me.txtCat = New System.Windows.Forms.TextBox
        Me.lblCat1 = New System.Windows.Forms.Label
        Me.cmdScat = New System.Windows.Forms.Button
        Me.cmdCorrel = New System.Windows.Forms.Button
        Me.cmdTo01 = New System.Windows.Forms.Button
        Me.cmdQuant1 = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdZan = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkTarget = New System.Windows.Forms.CheckBox
        Me.cmdPredict = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optClass1)
        Me.Frame1.Controls.Add(Me.optClass2)
        Me.Frame1.Controls.Add(Me.txtCat)
        Me.Frame1.Controls.Add(Me.lblCat1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(152, 64)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(208, 99)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        '
        'optClass1
        '
        Me.optClass1.BackColor = System.Drawing.SystemColors.Control
        Me.optClass1.Checked = True
        Me.optClass1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optClass1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClass1.Location = New System.Drawing.Point(16, 15)
        Me.optClass1.Name = "optClass1"
        Me.optClass1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optClass1.Size = New System.Drawing.Size(113, 15)
        Me.optClass1.TabIndex = 1
        Me.optClass1.TabStop = True
        Me.optClass1.Text = "分類名データから"
        Me.optClass1.UseVisualStyleBackColor = False
        '
        'optClass2
        '
        Me.optClass2.BackColor = System.Drawing.SystemColors.Control
        Me.optClass2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optClass2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClass2.Location = New System.Drawing.Point(16, 37)
        Me.optClass2.Name = "optClass2"
        Me.optClass2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optClass2.Size = New System.Drawing.Size(113, 16)
        Me.optClass2.TabIndex = 2
        Me.optClass2.TabStop = True
        Me.optClass2.Text = "0/1型データから"
        Me.optClass2.UseVisualStyleBackColor = False
        '
        'txtCat
        '
        Me.txtCat.AcceptsReturn = True
        Me.txtCat.BackColor = System.Drawing.SystemColors.Window
        Me.txtCat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCat.Enabled = False
        Me.txtCat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCat.Location = New System.Drawing.Point(33, 56)
        Me.txtCat.MaxLength = 0
        Me.txtCat.Name = "txtCat"
        Me.txtCat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCat.Size = New System.Drawing.Size(152, 19)
        Me.txtCat.TabIndex = 3
        '
        'lblCat1
        '
        Me.lblCat1.BackColor = System.Drawing.SystemColors.Control
        Me.lblCat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCat1.Enabled = False
        Me.lblCat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCat1.Location = New System.Drawing.Point(14, 78)
        Me.lblCat1.Name = "lblCat1"
        Me.lblCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCat1.Size = New System.Drawing.Size(188, 16)
        Me.lblCat1.TabIndex = 13
        Me.lblCat1.Text = "アイテム毎のカテゴリ数（カンマ区切り）"
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(24, 168)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(112, 24)
        Me.cmdScat.TabIndex = 8
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'cmdCorrel
        '
        Me.cmdCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCorrel.Location = New System.Drawing.Point(24, 108)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCorrel.Size = New System.Drawing.Size(112, 24)
        Me.cmdCorrel.TabIndex = 6
        Me.cmdCorrel.Text = "アイテム重要性"
        Me.cmdCorrel.UseVisualStyleBackColor = False
        '
        'cmdTo01
        '
        Me.cmdTo01.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTo01.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTo01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTo01.Location = New System.Drawing.Point(24, 48)
        Me.cmdTo01.Name = "cmdTo01"
        Me.cmdTo01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTo01.Size = New System.Drawing.Size(112, 24)
        Me.cmdTo01.TabIndex = 4
        Me.cmdTo01.Text = "0/1 型への変換"
        Me.cmdTo01.UseVisualStyleBackColor = False
        '
        'cmdQuant1
        '
        Me.cmdQuant1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuant1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuant1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuant1.Location = New System.Drawing.Point(24, 78)
        Me.cmdQuant1.Name = "cmdQuant1"
        Me.cmdQuant1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuant1.Size = New System.Drawing.Size(112, 24)
        Me.cmdQuant1.TabIndex = 5
        Me.cmdQuant1.Text = "数量化Ⅰ類"
        Me.cmdQuant1.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(279, 17)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(81, 24)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdZan
        '
        Me.cmdZan.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZan.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZan.Location = New System.Drawing.Point(24, 138)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZan.Size = New System.Drawing.Size(112, 24)
        Me.cmdZan.TabIndex = 7
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(240, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(129, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "目的変数を最初に選択"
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
        Me.Label1.Size = New System.Drawing.Size(89, 23)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "数量化Ⅰ類"
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(172, 173)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 48
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdPredict
        '
        Me.cmdPredict.Location = New System.Drawing.Point(270, 169)
        Me.cmdPredict.Name = "cmdPredict"
        Me.cmdPredict.Size = New System.Drawing.Size(90, 23)
        Me.cmdPredict.TabIndex = 47
        Me.cmdPredict.Text = "新データ予測"
        Me.cmdPredict.UseVisualStyleBackColor = True
        '
        'frmStm_Quant1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(378, 209)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdPredict)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.cmdTo01)
        Me.Controls.Add(Me.cmdQuant1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_Quant1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "多変量解析"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
