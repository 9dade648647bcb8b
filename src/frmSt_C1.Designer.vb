<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSt_C1
#Region "Windows フォーム デザイナーによって生成されたコード "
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
	Public WithEvents cmdEqual As System.Windows.Forms.Button
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents cmdCont As System.Windows.Forms.Button
	Public WithEvents txtProb As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	Public WithEvents cmdEProb As System.Windows.Forms.Button
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_C1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdEqual = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdTest = New System.Windows.Forms.Button
        Me.cmdCont = New System.Windows.Forms.Button
        Me.txtProb = New System.Windows.Forms.TextBox
        Me.optData2 = New System.Windows.Forms.RadioButton
        Me.optData1 = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdEProb = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdEqual
        '
        Me.cmdEqual.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEqual.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEqual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEqual.Location = New System.Drawing.Point(272, 136)
        Me.cmdEqual.Name = "cmdEqual"
        Me.cmdEqual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEqual.Size = New System.Drawing.Size(56, 23)
        Me.cmdEqual.TabIndex = 11
        Me.cmdEqual.Text = "等確率"
        Me.cmdEqual.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(336, 136)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(56, 23)
        Me.cmdClear.TabIndex = 3
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(288, 22)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 6
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(272, 176)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(120, 23)
        Me.cmdTest.TabIndex = 5
        Me.cmdTest.Text = "検定"
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'cmdCont
        '
        Me.cmdCont.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCont.Location = New System.Drawing.Point(141, 176)
        Me.cmdCont.Name = "cmdCont"
        Me.cmdCont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCont.Size = New System.Drawing.Size(120, 23)
        Me.cmdCont.TabIndex = 4
        Me.cmdCont.Text = "分割表の作成"
        Me.cmdCont.UseVisualStyleBackColor = False
        '
        'txtProb
        '
        Me.txtProb.AcceptsReturn = True
        Me.txtProb.BackColor = System.Drawing.SystemColors.Window
        Me.txtProb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProb.Location = New System.Drawing.Point(88, 112)
        Me.txtProb.MaxLength = 0
        Me.txtProb.Name = "txtProb"
        Me.txtProb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProb.Size = New System.Drawing.Size(304, 19)
        Me.txtProb.TabIndex = 2
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(24, 72)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(321, 16)
        Me.optData2.TabIndex = 1
        Me.optData2.TabStop = True
        Me.optData2.Text = "１次元分割表（縦並び）から （分割表に合計は不要です。）"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(24, 48)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(89, 16)
        Me.optData1.TabIndex = 0
        Me.optData1.TabStop = True
        Me.optData1.Text = "データから"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(72, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "（理論確率）"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(96, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(176, 16)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "例： 0.5,0.2,0.3 または 2/3,1/3 等"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(96, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(138, 16)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "カンマ区切りで入力します。"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(57, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "指定比率"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(192, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "適合度検定（比率の検定）"
        '
        'cmdEProb
        '
        Me.cmdEProb.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEProb.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEProb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEProb.Location = New System.Drawing.Point(272, 207)
        Me.cmdEProb.Name = "cmdEProb"
        Me.cmdEProb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEProb.Size = New System.Drawing.Size(120, 23)
        Me.cmdEProb.TabIndex = 13
        Me.cmdEProb.Text = "2項分布確率検定"
        Me.cmdEProb.UseVisualStyleBackColor = False
        '
        'frmSt_C1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(412, 246)
        Me.Controls.Add(Me.cmdEProb)
        Me.Controls.Add(Me.cmdEqual)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdCont)
        Me.Controls.Add(Me.txtProb)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_C1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計（質的データの検定）"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
