Partial Class frmSt_Graph
#Region "Windows フォーム デザイナでサポートされているコード "
	'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
	Public WithEvents cmbGraph As System.Windows.Forms.ComboBox
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdGraph As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optDel2 As System.Windows.Forms.RadioButton
	Friend WithEvents cmdExplain As System.Windows.Forms.Button
	Friend WithEvents chkRCTrans As System.Windows.Forms.CheckBox
	Friend WithEvents txtLeftNo As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents optDel1 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Graph))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.optDel2 = New System.Windows.Forms.RadioButton
		Me.optDel1 = New System.Windows.Forms.RadioButton
		Me.cmbGraph = New System.Windows.Forms.ComboBox
		Me.cmdSet = New System.Windows.Forms.Button
		Me.cmdGraph = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmdExplain = New System.Windows.Forms.Button
		Me.chkRCTrans = New System.Windows.Forms.CheckBox
		Me.txtLeftNo = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.optDel2.BackColor = System.Drawing.SystemColors.Control
		Me.optDel2.Checked = True
		Me.optDel2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDel2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDel2.Location = New System.Drawing.Point(24, 77)
		Me.optDel2.Name = "optDel2"
		Me.optDel2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDel2.Size = New System.Drawing.Size(105, 16)
		Me.optDel2.TabIndex = 3
		Me.optDel2.TabStop = True
		Me.optDel2.Text = "欠損値除去あり"
		Me.optDel2.UseVisualStyleBackColor = False
		Me.optDel1.BackColor = System.Drawing.SystemColors.Control
		Me.optDel1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDel1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDel1.Location = New System.Drawing.Point(24, 54)
		Me.optDel1.Name = "optDel1"
		Me.optDel1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDel1.Size = New System.Drawing.Size(105, 16)
		Me.optDel1.TabIndex = 2
		Me.optDel1.Text = "欠損値除去なし"
		Me.optDel1.UseVisualStyleBackColor = False
		Me.cmbGraph.BackColor = System.Drawing.SystemColors.Window
		Me.cmbGraph.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbGraph.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbGraph.Location = New System.Drawing.Point(152, 73)
		Me.cmbGraph.Name = "cmbGraph"
		Me.cmbGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbGraph.Size = New System.Drawing.Size(145, 20)
		Me.cmbGraph.TabIndex = 4
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(232, 19)
		Me.cmdSet.Name = "cmdSet"
		Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSet.Size = New System.Drawing.Size(65, 23)
		Me.cmdSet.TabIndex = 0
		Me.cmdSet.Text = "変数選択"
		Me.cmdSet.UseVisualStyleBackColor = False
		Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGraph.Location = New System.Drawing.Point(211, 104)
		Me.cmdGraph.Name = "cmdGraph"
		Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGraph.Size = New System.Drawing.Size(86, 23)
		Me.cmdGraph.TabIndex = 1
		Me.cmdGraph.Text = "実　行"
		Me.cmdGraph.UseVisualStyleBackColor = False
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(152, 55)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(145, 15)
		Me.Label2.TabIndex = 6
		Me.Label2.Text = "グラフ選択 （系列は縦方向）"
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(24, 15)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(81, 15)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "グラフ描画"
		Me.cmdExplain.Location = New System.Drawing.Point(154, 19)
		Me.cmdExplain.Name = "cmdExplain"
		Me.cmdExplain.Size = New System.Drawing.Size(65, 23)
		Me.cmdExplain.TabIndex = 7
		Me.cmdExplain.Text = "解説"
		Me.cmdExplain.UseVisualStyleBackColor = True
		Me.chkRCTrans.AutoSize = True
		Me.chkRCTrans.Location = New System.Drawing.Point(24, 108)
		Me.chkRCTrans.Name = "chkRCTrans"
		Me.chkRCTrans.Size = New System.Drawing.Size(97, 16)
		Me.chkRCTrans.TabIndex = 8
		Me.chkRCTrans.Text = "グラフ行列交換"
		Me.chkRCTrans.UseVisualStyleBackColor = True
		Me.txtLeftNo.Location = New System.Drawing.Point(182, 106)
		Me.txtLeftNo.Name = "txtLeftNo"
		Me.txtLeftNo.Size = New System.Drawing.Size(24, 19)
		Me.txtLeftNo.TabIndex = 9
		Me.txtLeftNo.Text = "1"
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(138, 109)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(41, 12)
		Me.Label3.TabIndex = 10
		Me.Label3.Text = "左軸数"
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(316, 142)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.txtLeftNo)
		Me.Controls.Add(Me.chkRCTrans)
		Me.Controls.Add(Me.cmdExplain)
		Me.Controls.Add(Me.optDel2)
		Me.Controls.Add(Me.optDel1)
		Me.Controls.Add(Me.cmbGraph)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.cmdGraph)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSt_Graph"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "基本統計"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
