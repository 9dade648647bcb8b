Partial Class frmSt_C2
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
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
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	Public WithEvents cmdFisher As System.Windows.Forms.Button
	Public WithEvents cmdRes As System.Windows.Forms.Button
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_C2))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.optData2 = New System.Windows.Forms.RadioButton
		Me.cmdSet = New System.Windows.Forms.Button
		Me.optData1 = New System.Windows.Forms.RadioButton
		Me.optData3 = New System.Windows.Forms.RadioButton
		Me.cmdCont = New System.Windows.Forms.Button
		Me.cmdTest = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmdFisher = New System.Windows.Forms.Button
		Me.cmdRes = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.cmdOdds = New System.Windows.Forms.Button
		Me.optData4 = New System.Windows.Forms.RadioButton
		Me.Label3 = New System.Windows.Forms.Label
		Me.txtKVal = New System.Windows.Forms.TextBox
		Me.SuspendLayout()
		Me.optData2.BackColor = System.Drawing.SystemColors.Control
		Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData2.Location = New System.Drawing.Point(24, 72)
		Me.optData2.Name = "optData2"
		Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData2.Size = New System.Drawing.Size(97, 16)
		Me.optData2.TabIndex = 6
		Me.optData2.TabStop = True
		Me.optData2.Text = "群別データから"
		Me.optData2.UseVisualStyleBackColor = False
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(224, 24)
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
		Me.optData1.Location = New System.Drawing.Point(24, 48)
		Me.optData1.Name = "optData1"
		Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData1.Size = New System.Drawing.Size(185, 16)
		Me.optData1.TabIndex = 0
		Me.optData1.TabStop = True
		Me.optData1.Text = "先頭列で群分け （通常はこちら）"
		Me.optData1.UseVisualStyleBackColor = False
		Me.optData3.BackColor = System.Drawing.SystemColors.Control
		Me.optData3.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData3.Location = New System.Drawing.Point(24, 96)
		Me.optData3.Name = "optData3"
		Me.optData3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData3.Size = New System.Drawing.Size(273, 16)
		Me.optData3.TabIndex = 1
		Me.optData3.TabStop = True
		Me.optData3.Text = "２次元分割表から （分割表に合計は不要です。）"
		Me.optData3.UseVisualStyleBackColor = False
		Me.cmdCont.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCont.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCont.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCont.Location = New System.Drawing.Point(34, 148)
		Me.cmdCont.Name = "cmdCont"
		Me.cmdCont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCont.Size = New System.Drawing.Size(121, 23)
		Me.cmdCont.TabIndex = 2
		Me.cmdCont.Text = "分割表の作成"
		Me.cmdCont.UseVisualStyleBackColor = False
		Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest.Location = New System.Drawing.Point(170, 148)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(121, 23)
		Me.cmdTest.TabIndex = 3
		Me.cmdTest.Text = "検定"
		Me.cmdTest.UseVisualStyleBackColor = False
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 7)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(65, 16)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "χ2検定"
		Me.cmdFisher.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFisher.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFisher.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFisher.Location = New System.Drawing.Point(170, 177)
		Me.cmdFisher.Name = "cmdFisher"
		Me.cmdFisher.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFisher.Size = New System.Drawing.Size(121, 23)
		Me.cmdFisher.TabIndex = 7
		Me.cmdFisher.Text = "Fisher正確確率検定"
		Me.cmdFisher.UseVisualStyleBackColor = False
		Me.cmdRes.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRes.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRes.Location = New System.Drawing.Point(34, 177)
		Me.cmdRes.Name = "cmdRes"
		Me.cmdRes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRes.Size = New System.Drawing.Size(121, 23)
		Me.cmdRes.TabIndex = 8
		Me.cmdRes.Text = "残差分析"
		Me.cmdRes.UseVisualStyleBackColor = False
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(43, 203)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(102, 12)
		Me.Label2.TabIndex = 9
		Me.Label2.Text = "χ2検定の後に実行"
		Me.cmdOdds.Location = New System.Drawing.Point(170, 206)
		Me.cmdOdds.Name = "cmdOdds"
		Me.cmdOdds.Size = New System.Drawing.Size(121, 23)
		Me.cmdOdds.TabIndex = 10
		Me.cmdOdds.Text = "オッズ比推定"
		Me.cmdOdds.UseVisualStyleBackColor = True
		Me.optData4.AutoSize = True
		Me.optData4.Location = New System.Drawing.Point(24, 118)
		Me.optData4.Name = "optData4"
		Me.optData4.Size = New System.Drawing.Size(196, 16)
		Me.optData4.TabIndex = 11
		Me.optData4.TabStop = True
		Me.optData4.Text = "m×k 連結分割表から （特殊用途）"
		Me.optData4.UseVisualStyleBackColor = True
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(226, 120)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(17, 12)
		Me.Label3.TabIndex = 12
		Me.Label3.Text = "k="
		Me.txtKVal.Location = New System.Drawing.Point(247, 118)
		Me.txtKVal.Name = "txtKVal"
		Me.txtKVal.Size = New System.Drawing.Size(28, 19)
		Me.txtKVal.TabIndex = 13
		Me.txtKVal.Text = "2"
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(317, 243)
		Me.Controls.Add(Me.txtKVal)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.optData4)
		Me.Controls.Add(Me.cmdOdds)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.cmdRes)
		Me.Controls.Add(Me.cmdFisher)
		Me.Controls.Add(Me.optData2)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.optData1)
		Me.Controls.Add(Me.optData3)
		Me.Controls.Add(Me.cmdCont)
		Me.Controls.Add(Me.cmdTest)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(2, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSt_C2"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "基本統計（質的データの検定）"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdOdds As System.Windows.Forms.Button
    Friend WithEvents optData4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtKVal As System.Windows.Forms.TextBox
    Public WithEvents optData3 As System.Windows.Forms.RadioButton
#End Region
End Class
