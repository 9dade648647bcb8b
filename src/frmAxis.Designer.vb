Partial Class frmAxis
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
        ShowDialog()
	End Sub
	'フォームは、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    Public WithEvents cmdRep As System.Windows.Forms.Button
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents cmdClear2 As System.Windows.Forms.Button
    Public WithEvents cmdClear1 As System.Windows.Forms.Button
    Public WithEvents txtMes2 As System.Windows.Forms.TextBox
    Public WithEvents txtMax2 As System.Windows.Forms.TextBox
    Public WithEvents txtMin2 As System.Windows.Forms.TextBox
    Public WithEvents txtMes1 As System.Windows.Forms.TextBox
    Public WithEvents txtMax1 As System.Windows.Forms.TextBox
    Public WithEvents txtMin1 As System.Windows.Forms.TextBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    Public WithEvents lblAxis2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbLR As System.Windows.Forms.ComboBox
    Friend WithEvents chkXLabel As System.Windows.Forms.CheckBox
    Friend WithEvents chkYLabel As System.Windows.Forms.CheckBox
    Public WithEvents lblAxis1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAxis))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClear2 = New System.Windows.Forms.Button
        Me.cmdClear1 = New System.Windows.Forms.Button
        Me.cmdRep = New System.Windows.Forms.Button
        Me.txtMes2 = New System.Windows.Forms.TextBox
        Me.txtMax2 = New System.Windows.Forms.TextBox
        Me.txtMin2 = New System.Windows.Forms.TextBox
        Me.txtMes1 = New System.Windows.Forms.TextBox
        Me.txtMax1 = New System.Windows.Forms.TextBox
        Me.txtMin1 = New System.Windows.Forms.TextBox
        Me.lblAxis2 = New System.Windows.Forms.Label
        Me.lblAxis1 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbLR = New System.Windows.Forms.ComboBox
        Me.chkXLabel = New System.Windows.Forms.CheckBox
        Me.chkYLabel = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        Me.cmdClear2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear2.Location = New System.Drawing.Point(272, 53)
        Me.cmdClear2.Name = "cmdClear2"
        Me.cmdClear2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear2.Size = New System.Drawing.Size(41, 24)
        Me.cmdClear2.TabIndex = 14
        Me.cmdClear2.Text = "Clear"
        Me.cmdClear2.UseVisualStyleBackColor = False
        '
        'cmdClear1
        '
        Me.cmdClear1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear1.Location = New System.Drawing.Point(272, 29)
        Me.cmdClear1.Name = "cmdClear1"
        Me.cmdClear1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear1.Size = New System.Drawing.Size(41, 24)
        Me.cmdClear1.TabIndex = 13
        Me.cmdClear1.Text = "Clear"
        Me.cmdClear1.UseVisualStyleBackColor = False
        '
        'cmdRep
        '
        Me.cmdRep.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRep.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRep.Location = New System.Drawing.Point(383, 43)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRep.Size = New System.Drawing.Size(78, 26)
        Me.cmdRep.TabIndex = 12
        Me.cmdRep.Text = "再描画"
        Me.cmdRep.UseVisualStyleBackColor = False
        '
        'txtMes2
        '
        Me.txtMes2.AcceptsReturn = True
        Me.txtMes2.BackColor = System.Drawing.SystemColors.Window
        Me.txtMes2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMes2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMes2.Location = New System.Drawing.Point(200, 56)
        Me.txtMes2.MaxLength = 0
        Me.txtMes2.Name = "txtMes2"
        Me.txtMes2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMes2.Size = New System.Drawing.Size(57, 19)
        Me.txtMes2.TabIndex = 6
        '
        'txtMax2
        '
        Me.txtMax2.AcceptsReturn = True
        Me.txtMax2.BackColor = System.Drawing.SystemColors.Window
        Me.txtMax2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMax2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMax2.Location = New System.Drawing.Point(128, 56)
        Me.txtMax2.MaxLength = 0
        Me.txtMax2.Name = "txtMax2"
        Me.txtMax2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMax2.Size = New System.Drawing.Size(57, 19)
        Me.txtMax2.TabIndex = 5
        '
        'txtMin2
        '
        Me.txtMin2.AcceptsReturn = True
        Me.txtMin2.BackColor = System.Drawing.SystemColors.Window
        Me.txtMin2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMin2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMin2.Location = New System.Drawing.Point(56, 56)
        Me.txtMin2.MaxLength = 0
        Me.txtMin2.Name = "txtMin2"
        Me.txtMin2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMin2.Size = New System.Drawing.Size(57, 19)
        Me.txtMin2.TabIndex = 4
        '
        'txtMes1
        '
        Me.txtMes1.AcceptsReturn = True
        Me.txtMes1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMes1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMes1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMes1.Location = New System.Drawing.Point(200, 32)
        Me.txtMes1.MaxLength = 0
        Me.txtMes1.Name = "txtMes1"
        Me.txtMes1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMes1.Size = New System.Drawing.Size(57, 19)
        Me.txtMes1.TabIndex = 3
        '
        'txtMax1
        '
        Me.txtMax1.AcceptsReturn = True
        Me.txtMax1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMax1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMax1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMax1.Location = New System.Drawing.Point(128, 32)
        Me.txtMax1.MaxLength = 0
        Me.txtMax1.Name = "txtMax1"
        Me.txtMax1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMax1.Size = New System.Drawing.Size(57, 19)
        Me.txtMax1.TabIndex = 2
        '
        'txtMin1
        '
        Me.txtMin1.AcceptsReturn = True
        Me.txtMin1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMin1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMin1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMin1.Location = New System.Drawing.Point(56, 32)
        Me.txtMin1.MaxLength = 0
        Me.txtMin1.Name = "txtMin1"
        Me.txtMin1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMin1.Size = New System.Drawing.Size(57, 19)
        Me.txtMin1.TabIndex = 1
        '
        'lblAxis2
        '
        Me.lblAxis2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis2.Location = New System.Drawing.Point(16, 56)
        Me.lblAxis2.Name = "lblAxis2"
        Me.lblAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis2.Size = New System.Drawing.Size(32, 15)
        Me.lblAxis2.TabIndex = 11
        Me.lblAxis2.Text = "y 軸"
        '
        'lblAxis1
        '
        Me.lblAxis1.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis1.Location = New System.Drawing.Point(16, 32)
        Me.lblAxis1.Name = "lblAxis1"
        Me.lblAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis1.Size = New System.Drawing.Size(32, 16)
        Me.lblAxis1.TabIndex = 10
        Me.lblAxis1.Text = "x 軸"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(200, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(57, 15)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "目盛間隔"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(128, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(33, 15)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "上限"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(56, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(40, 15)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "下限"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(73, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 12)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "注） y軸が対数表示のときは常用対数値で指定（1000→3）。"
        '
        'cmbLR
        '
        Me.cmbLR.FormattingEnabled = True
        Me.cmbLR.Location = New System.Drawing.Point(18, 74)
        Me.cmbLR.Name = "cmbLR"
        Me.cmbLR.Size = New System.Drawing.Size(36, 20)
        Me.cmbLR.TabIndex = 16
        Me.cmbLR.Text = "左"
        '
        'chkXLabel
        '
        Me.chkXLabel.AutoSize = True
        Me.chkXLabel.Location = New System.Drawing.Point(317, 34)
        Me.chkXLabel.Name = "chkXLabel"
        Me.chkXLabel.Size = New System.Drawing.Size(60, 16)
        Me.chkXLabel.TabIndex = 17
        Me.chkXLabel.Text = "非表示"
        Me.chkXLabel.UseVisualStyleBackColor = True
        '
        'chkYLabel
        '
        Me.chkYLabel.AutoSize = True
        Me.chkYLabel.Location = New System.Drawing.Point(317, 58)
        Me.chkYLabel.Name = "chkYLabel"
        Me.chkYLabel.Size = New System.Drawing.Size(60, 16)
        Me.chkYLabel.TabIndex = 18
        Me.chkYLabel.Text = "非表示"
        Me.chkYLabel.UseVisualStyleBackColor = True
        '
        'frmAxis
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(476, 122)
        Me.Controls.Add(Me.chkYLabel)
        Me.Controls.Add(Me.chkXLabel)
        Me.Controls.Add(Me.cmbLR)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdClear2)
        Me.Controls.Add(Me.cmdClear1)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.txtMes2)
        Me.Controls.Add(Me.txtMax2)
        Me.Controls.Add(Me.txtMin2)
        Me.Controls.Add(Me.txtMes1)
        Me.Controls.Add(Me.txtMax1)
        Me.Controls.Add(Me.txtMin1)
        Me.Controls.Add(Me.lblAxis2)
        Me.Controls.Add(Me.lblAxis1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAxis"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "グラフ軸設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
