Partial Class frmSt_CBase
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
	Public WithEvents chkName As System.Windows.Forms.CheckBox
	Public WithEvents cmbVar As System.Windows.Forms.ComboBox
	Public WithEvents cmdRead As System.Windows.Forms.Button
	Public WithEvents cmbGraph As System.Windows.Forms.ComboBox
	Public WithEvents cmdGraph As System.Windows.Forms.Button
	Public WithEvents cmdCont As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents chkConnect As System.Windows.Forms.CheckBox
	Friend WithEvents chkPercent As System.Windows.Forms.CheckBox
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_CBase))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkName = New System.Windows.Forms.CheckBox()
        Me.cmbVar = New System.Windows.Forms.ComboBox()
        Me.cmdRead = New System.Windows.Forms.Button()
        Me.cmbGraph = New System.Windows.Forms.ComboBox()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.cmdCont = New System.Windows.Forms.Button()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkPercent = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkConnect = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkName
        '
        Me.chkName.BackColor = System.Drawing.SystemColors.Control
        Me.chkName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkName.Location = New System.Drawing.Point(26, 136)
        Me.chkName.Name = "chkName"
        Me.chkName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkName.Size = New System.Drawing.Size(120, 16)
        Me.chkName.TabIndex = 10
        Me.chkName.Text = "項目・凡例名維持"
        Me.chkName.UseVisualStyleBackColor = False
        '
        'cmbVar
        '
        Me.cmbVar.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbVar.Location = New System.Drawing.Point(90, 193)
        Me.cmbVar.Name = "cmbVar"
        Me.cmbVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbVar.Size = New System.Drawing.Size(129, 20)
        Me.cmbVar.TabIndex = 8
        '
        'cmdRead
        '
        Me.cmdRead.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRead.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRead.Location = New System.Drawing.Point(225, 191)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRead.Size = New System.Drawing.Size(40, 23)
        Me.cmdRead.TabIndex = 7
        Me.cmdRead.Text = "読込"
        Me.cmdRead.UseVisualStyleBackColor = False
        '
        'cmbGraph
        '
        Me.cmbGraph.BackColor = System.Drawing.SystemColors.Window
        Me.cmbGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbGraph.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbGraph.Location = New System.Drawing.Point(26, 155)
        Me.cmbGraph.Name = "cmbGraph"
        Me.cmbGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbGraph.Size = New System.Drawing.Size(137, 20)
        Me.cmbGraph.TabIndex = 6
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(178, 152)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(97, 23)
        Me.cmdGraph.TabIndex = 5
        Me.cmdGraph.Text = "分割表グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = False
        '
        'cmdCont
        '
        Me.cmdCont.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCont.Location = New System.Drawing.Point(178, 102)
        Me.cmdCont.Name = "cmdCont"
        Me.cmdCont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCont.Size = New System.Drawing.Size(97, 23)
        Me.cmdCont.TabIndex = 4
        Me.cmdCont.Text = "分割表の作成"
        Me.cmdCont.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(27, 56)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(257, 20)
        Me.optData1.TabIndex = 3
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け/対応のあるデータから（通常）"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(27, 76)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(94, 22)
        Me.optData2.TabIndex = 2
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(200, 15)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(137, 16)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "質的データの集計"
        '
        'chkPercent
        '
        Me.chkPercent.AutoSize = True
        Me.chkPercent.Location = New System.Drawing.Point(118, 106)
        Me.chkPercent.Name = "chkPercent"
        Me.chkPercent.Size = New System.Drawing.Size(60, 16)
        Me.chkPercent.TabIndex = 12
        Me.chkPercent.Text = "％表示"
        Me.chkPercent.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 196)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 12)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "群分け集計"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 218)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 12)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "円グラフなど分けて表示する際に利用します。"
        '
        'chkConnect
        '
        Me.chkConnect.AutoSize = True
        Me.chkConnect.Location = New System.Drawing.Point(127, 80)
        Me.chkConnect.Name = "chkConnect"
        Me.chkConnect.Size = New System.Drawing.Size(48, 16)
        Me.chkConnect.TabIndex = 15
        Me.chkConnect.Text = "結合"
        Me.chkConnect.UseVisualStyleBackColor = True
        '
        'frmSt_CBase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(296, 254)
        Me.Controls.Add(Me.chkConnect)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkPercent)
        Me.Controls.Add(Me.chkName)
        Me.Controls.Add(Me.cmbVar)
        Me.Controls.Add(Me.cmdRead)
        Me.Controls.Add(Me.cmbGraph)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdCont)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label5)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(62, 111)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_CBase"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
