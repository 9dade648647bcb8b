<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStm_Quant3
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
	Public WithEvents cmdScat As System.Windows.Forms.Button
	Public WithEvents cmdAxis As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdRScore As System.Windows.Forms.Button
	Public WithEvents cmdCScore As System.Windows.Forms.Button
	Public WithEvents cmdRWeight As System.Windows.Forms.Button
	Public WithEvents cmdCWeight As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Public WithEvents optScore2 As System.Windows.Forms.RadioButton
    Public WithEvents optScore1 As System.Windows.Forms.RadioButton
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタでは変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Quant3))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox()
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox()
        Me.cmdAxis = New System.Windows.Forms.Button()
        Me.optScore2 = New System.Windows.Forms.RadioButton()
        Me.optScore1 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdRScore = New System.Windows.Forms.Button()
        Me.cmdCScore = New System.Windows.Forms.Button()
        Me.cmdRWeight = New System.Windows.Forms.Button()
        Me.cmdCWeight = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdScat)
        Me.Frame1.Controls.Add(Me.cmbAxis1)
        Me.Frame1.Controls.Add(Me.cmbAxis2)
        Me.Frame1.Controls.Add(Me.cmdAxis)
        Me.Frame1.Controls.Add(Me.optScore2)
        Me.Frame1.Controls.Add(Me.optScore1)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 148)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(265, 108)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(160, 72)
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
        Me.cmbAxis1.Size = New System.Drawing.Size(97, 20)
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
        Me.cmbAxis2.Size = New System.Drawing.Size(97, 20)
        Me.cmbAxis2.TabIndex = 9
        '
        'cmdAxis
        '
        Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAxis.Location = New System.Drawing.Point(80, 72)
        Me.cmdAxis.Name = "cmdAxis"
        Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAxis.Size = New System.Drawing.Size(56, 22)
        Me.cmdAxis.TabIndex = 7
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
        '
        'optScore2
        '
        Me.optScore2.BackColor = System.Drawing.SystemColors.Control
        Me.optScore2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optScore2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optScore2.Location = New System.Drawing.Point(160, 40)
        Me.optScore2.Name = "optScore2"
        Me.optScore2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optScore2.Size = New System.Drawing.Size(73, 16)
        Me.optScore2.TabIndex = 6
        Me.optScore2.TabStop = True
        Me.optScore2.Text = "個体得点"
        Me.optScore2.UseVisualStyleBackColor = False
        '
        'optScore1
        '
        Me.optScore1.BackColor = System.Drawing.SystemColors.Control
        Me.optScore1.Checked = True
        Me.optScore1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optScore1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optScore1.Location = New System.Drawing.Point(160, 24)
        Me.optScore1.Name = "optScore1"
        Me.optScore1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optScore1.Size = New System.Drawing.Size(89, 16)
        Me.optScore1.TabIndex = 5
        Me.optScore1.TabStop = True
        Me.optScore1.Text = "カテゴリ得点"
        Me.optScore1.UseVisualStyleBackColor = False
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
        'cmdRScore
        '
        Me.cmdRScore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRScore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRScore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRScore.Location = New System.Drawing.Point(40, 111)
        Me.cmdRScore.Name = "cmdRScore"
        Me.cmdRScore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRScore.Size = New System.Drawing.Size(89, 23)
        Me.cmdRScore.TabIndex = 2
        Me.cmdRScore.Text = "個体得点"
        Me.cmdRScore.UseVisualStyleBackColor = False
        '
        'cmdCScore
        '
        Me.cmdCScore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCScore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCScore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCScore.Location = New System.Drawing.Point(168, 111)
        Me.cmdCScore.Name = "cmdCScore"
        Me.cmdCScore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCScore.Size = New System.Drawing.Size(89, 23)
        Me.cmdCScore.TabIndex = 4
        Me.cmdCScore.Text = "カテゴリ得点"
        Me.cmdCScore.UseVisualStyleBackColor = False
        '
        'cmdRWeight
        '
        Me.cmdRWeight.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRWeight.Location = New System.Drawing.Point(168, 81)
        Me.cmdRWeight.Name = "cmdRWeight"
        Me.cmdRWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRWeight.Size = New System.Drawing.Size(89, 23)
        Me.cmdRWeight.TabIndex = 3
        Me.cmdRWeight.Text = "個体ウェイト"
        Me.cmdRWeight.UseVisualStyleBackColor = False
        '
        'cmdCWeight
        '
        Me.cmdCWeight.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCWeight.Location = New System.Drawing.Point(40, 81)
        Me.cmdCWeight.Name = "cmdCWeight"
        Me.cmdCWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCWeight.Size = New System.Drawing.Size(89, 23)
        Me.cmdCWeight.TabIndex = 1
        Me.cmdCWeight.Text = "カテゴリウェイト"
        Me.cmdCWeight.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(208, 15)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(24, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(193, 15)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "0/1データ形式からの入力です。"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(97, 23)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "数量化Ⅲ類"
        '
        'frmStm_Quant3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(298, 271)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdRScore)
        Me.Controls.Add(Me.cmdCScore)
        Me.Controls.Add(Me.cmdRWeight)
        Me.Controls.Add(Me.cmdCWeight)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_Quant3"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "多変量解析"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
