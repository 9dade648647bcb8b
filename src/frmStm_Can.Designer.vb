Partial Class frmStm_Can
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmdCanData As System.Windows.Forms.Button
	Public WithEvents cmdGraph As System.Windows.Forms.Button
	Public WithEvents cmdCanCorr As System.Windows.Forms.Button
	Public WithEvents cmdCovar As System.Windows.Forms.Button
	Public WithEvents cmdCorrel As System.Windows.Forms.Button
	Public WithEvents txtNo As System.Windows.Forms.TextBox
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optModel1 As System.Windows.Forms.RadioButton
	Public WithEvents optModel2 As System.Windows.Forms.RadioButton
	Public WithEvents optData3 As System.Windows.Forms.RadioButton
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Friend WithEvents cmdCanload As System.Windows.Forms.Button
	Friend WithEvents cmdCrsload As System.Windows.Forms.Button
	Friend WithEvents cmbCan As System.Windows.Forms.ComboBox
	Friend WithEvents cmdAxis As System.Windows.Forms.Button
	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Can))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.Frame2 = New System.Windows.Forms.GroupBox
Me.optModel1 = New System.Windows.Forms.RadioButton
Me.optModel2 = New System.Windows.Forms.RadioButton
Me.optData3 = New System.Windows.Forms.RadioButton
Me.cmdCanData = New System.Windows.Forms.Button
Me.cmdGraph = New System.Windows.Forms.Button
Me.cmdCanCorr = New System.Windows.Forms.Button
Me.optData1 = New System.Windows.Forms.RadioButton
Me.optData2 = New System.Windows.Forms.RadioButton
Me.cmdCovar = New System.Windows.Forms.Button
Me.cmdCorrel = New System.Windows.Forms.Button
Me.txtNo = New System.Windows.Forms.TextBox
Me.cmdSet = New System.Windows.Forms.Button
Me.Label4 = New System.Windows.Forms.Label
Me.Label1 = New System.Windows.Forms.Label
Me.cmdCanload = New System.Windows.Forms.Button
Me.cmdCrsload = New System.Windows.Forms.Button
Me.cmbCan = New System.Windows.Forms.ComboBox
Me.cmdAxis = New System.Windows.Forms.Button
Me.Frame2.SuspendLayout()
Me.SuspendLayout()
'
'Frame2
'
Me.Frame2.BackColor = System.Drawing.SystemColors.Control
Me.Frame2.Controls.Add(Me.optModel1)
Me.Frame2.Controls.Add(Me.optModel2)
Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame2.Location = New System.Drawing.Point(16, 144)
Me.Frame2.Name = "Frame2"
Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Frame2.Size = New System.Drawing.Size(152, 56)
Me.Frame2.TabIndex = 13
Me.Frame2.TabStop = false
Me.Frame2.Text = "モデル"
'
'optModel1
'
Me.optModel1.BackColor = System.Drawing.SystemColors.Control
Me.optModel1.Cursor = System.Windows.Forms.Cursors.Default
Me.optModel1.ForeColor = System.Drawing.SystemColors.ControlText
Me.optModel1.Location = New System.Drawing.Point(16, 16)
Me.optModel1.Name = "optModel1"
Me.optModel1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.optModel1.Size = New System.Drawing.Size(89, 16)
Me.optModel1.TabIndex = 15
Me.optModel1.Text = "共分散行列"
Me.optModel1.UseVisualStyleBackColor = false
'
'optModel2
'
Me.optModel2.BackColor = System.Drawing.SystemColors.Control
Me.optModel2.Checked = true
Me.optModel2.Cursor = System.Windows.Forms.Cursors.Default
Me.optModel2.ForeColor = System.Drawing.SystemColors.ControlText
Me.optModel2.Location = New System.Drawing.Point(16, 32)
Me.optModel2.Name = "optModel2"
Me.optModel2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.optModel2.Size = New System.Drawing.Size(128, 16)
Me.optModel2.TabIndex = 14
Me.optModel2.TabStop = true
Me.optModel2.Text = "相関行列（標準化）"
Me.optModel2.UseVisualStyleBackColor = false
'
'optData3
'
Me.optData3.BackColor = System.Drawing.SystemColors.Control
Me.optData3.Cursor = System.Windows.Forms.Cursors.Default
Me.optData3.ForeColor = System.Drawing.SystemColors.ControlText
Me.optData3.Location = New System.Drawing.Point(24, 80)
Me.optData3.Name = "optData3"
Me.optData3.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.optData3.Size = New System.Drawing.Size(113, 16)
Me.optData3.TabIndex = 12
Me.optData3.TabStop = true
Me.optData3.Text = "相関行列から"
Me.optData3.UseVisualStyleBackColor = false
'
'cmdCanData
'
Me.cmdCanData.BackColor = System.Drawing.SystemColors.Control
Me.cmdCanData.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCanData.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCanData.Location = New System.Drawing.Point(184, 120)
Me.cmdCanData.Name = "cmdCanData"
Me.cmdCanData.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCanData.Size = New System.Drawing.Size(88, 24)
Me.cmdCanData.TabIndex = 11
Me.cmdCanData.Text = "正準変数値"
Me.cmdCanData.UseVisualStyleBackColor = false
'
'cmdGraph
'
Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdGraph.Location = New System.Drawing.Point(184, 152)
Me.cmdGraph.Name = "cmdGraph"
Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdGraph.Size = New System.Drawing.Size(88, 23)
Me.cmdGraph.TabIndex = 9
Me.cmdGraph.Text = "正準散布図"
Me.cmdGraph.UseVisualStyleBackColor = false
'
'cmdCanCorr
'
Me.cmdCanCorr.BackColor = System.Drawing.SystemColors.Control
Me.cmdCanCorr.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCanCorr.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCanCorr.Location = New System.Drawing.Point(184, 88)
Me.cmdCanCorr.Name = "cmdCanCorr"
Me.cmdCanCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCanCorr.Size = New System.Drawing.Size(88, 24)
Me.cmdCanCorr.TabIndex = 7
Me.cmdCanCorr.Text = "正準相関分析"
Me.cmdCanCorr.UseVisualStyleBackColor = false
'
'optData1
'
Me.optData1.BackColor = System.Drawing.SystemColors.Control
Me.optData1.Checked = true
Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
Me.optData1.Location = New System.Drawing.Point(24, 48)
Me.optData1.Name = "optData1"
Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.optData1.Size = New System.Drawing.Size(81, 16)
Me.optData1.TabIndex = 6
Me.optData1.TabStop = true
Me.optData1.Text = "データから"
Me.optData1.UseVisualStyleBackColor = false
'
'optData2
'
Me.optData2.BackColor = System.Drawing.SystemColors.Control
Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
Me.optData2.Location = New System.Drawing.Point(24, 64)
Me.optData2.Name = "optData2"
Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.optData2.Size = New System.Drawing.Size(105, 16)
Me.optData2.TabIndex = 5
Me.optData2.TabStop = true
Me.optData2.Text = "共分散行列から"
Me.optData2.UseVisualStyleBackColor = false
'
'cmdCovar
'
Me.cmdCovar.BackColor = System.Drawing.SystemColors.Control
Me.cmdCovar.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCovar.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCovar.Location = New System.Drawing.Point(184, 56)
Me.cmdCovar.Name = "cmdCovar"
Me.cmdCovar.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCovar.Size = New System.Drawing.Size(88, 23)
Me.cmdCovar.TabIndex = 4
Me.cmdCovar.Text = "共分散行列"
Me.cmdCovar.UseVisualStyleBackColor = false
'
'cmdCorrel
'
Me.cmdCorrel.BackColor = System.Drawing.SystemColors.Control
Me.cmdCorrel.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCorrel.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCorrel.Location = New System.Drawing.Point(288, 56)
Me.cmdCorrel.Name = "cmdCorrel"
Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCorrel.Size = New System.Drawing.Size(88, 23)
Me.cmdCorrel.TabIndex = 3
Me.cmdCorrel.Text = "相関行列"
Me.cmdCorrel.UseVisualStyleBackColor = false
'
'txtNo
'
Me.txtNo.AcceptsReturn = true
Me.txtNo.BackColor = System.Drawing.SystemColors.Window
Me.txtNo.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtNo.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtNo.Location = New System.Drawing.Point(104, 112)
Me.txtNo.MaxLength = 0
Me.txtNo.Name = "txtNo"
Me.txtNo.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtNo.Size = New System.Drawing.Size(40, 16)
Me.txtNo.TabIndex = 2
'
'cmdSet
'
Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdSet.Location = New System.Drawing.Point(312, 16)
Me.cmdSet.Name = "cmdSet"
Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdSet.Size = New System.Drawing.Size(64, 23)
Me.cmdSet.TabIndex = 0
Me.cmdSet.Text = "変数選択"
Me.cmdSet.UseVisualStyleBackColor = false
'
'Label4
'
Me.Label4.BackColor = System.Drawing.SystemColors.Control
Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label4.Location = New System.Drawing.Point(24, 112)
Me.Label4.Name = "Label4"
Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label4.Size = New System.Drawing.Size(72, 15)
Me.Label4.TabIndex = 8
Me.Label4.Text = "第１変数の数"
Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
'
'Label1
'
Me.Label1.BackColor = System.Drawing.SystemColors.Control
Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(16, 15)
Me.Label1.Name = "Label1"
Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label1.Size = New System.Drawing.Size(105, 23)
Me.Label1.TabIndex = 1
Me.Label1.Text = "正準相関分析"
'
'cmdCanload
'
Me.cmdCanload.Location = New System.Drawing.Point(288, 88)
Me.cmdCanload.Name = "cmdCanload"
Me.cmdCanload.Size = New System.Drawing.Size(88, 24)
Me.cmdCanload.TabIndex = 14
Me.cmdCanload.Text = "正準負荷量"
'
'cmdCrsload
'
Me.cmdCrsload.Location = New System.Drawing.Point(288, 120)
Me.cmdCrsload.Name = "cmdCrsload"
Me.cmdCrsload.Size = New System.Drawing.Size(88, 24)
Me.cmdCrsload.TabIndex = 15
Me.cmdCrsload.Text = "交差負荷量"
'
'cmbCan
'
Me.cmbCan.Location = New System.Drawing.Point(288, 152)
Me.cmbCan.Name = "cmbCan"
Me.cmbCan.Size = New System.Drawing.Size(88, 20)
Me.cmbCan.TabIndex = 16
Me.cmbCan.Text = "正準量1"
'
'cmdAxis
'
Me.cmdAxis.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdAxis.Location = New System.Drawing.Point(336, 176)
Me.cmdAxis.Name = "cmdAxis"
Me.cmdAxis.Size = New System.Drawing.Size(40, 24)
Me.cmdAxis.TabIndex = 17
Me.cmdAxis.Text = "設定"
'
'frmStm_Can
'
Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
Me.BackColor = System.Drawing.SystemColors.Control
Me.ClientSize = New System.Drawing.Size(394, 215)
Me.Controls.Add(Me.cmdAxis)
Me.Controls.Add(Me.cmbCan)
Me.Controls.Add(Me.cmdCrsload)
Me.Controls.Add(Me.cmdCanload)
Me.Controls.Add(Me.Frame2)
Me.Controls.Add(Me.optData3)
Me.Controls.Add(Me.cmdCanData)
Me.Controls.Add(Me.cmdGraph)
Me.Controls.Add(Me.cmdCanCorr)
Me.Controls.Add(Me.optData1)
Me.Controls.Add(Me.optData2)
Me.Controls.Add(Me.cmdCovar)
Me.Controls.Add(Me.cmdCorrel)
Me.Controls.Add(Me.txtNo)
Me.Controls.Add(Me.cmdSet)
Me.Controls.Add(Me.Label4)
Me.Controls.Add(Me.Label1)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
Me.Location = New System.Drawing.Point(3, 22)
Me.MaximizeBox = false
Me.MinimizeBox = false
Me.Name = "frmStm_Can"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = false
Me.Text = "多変量解析"
Me.Frame2.ResumeLayout(false)
Me.ResumeLayout(false)

End Sub
#End Region 
End Class
