<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKSIM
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
	Public WithEvents txtIval As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents frameGraph As System.Windows.Forms.GroupBox
	Public WithEvents txtScale As System.Windows.Forms.TextBox
	Public WithEvents txtDt As System.Windows.Forms.TextBox
	Public WithEvents txtPeriod As System.Windows.Forms.TextBox
	Public WithEvents cmdRun As System.Windows.Forms.Button
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents cmdSet As System.Windows.Forms.Button
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKSIM))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdSet = New System.Windows.Forms.Button
		Me.frameGraph = New System.Windows.Forms.GroupBox
		Me.txtIval = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.txtScale = New System.Windows.Forms.TextBox
		Me.txtDt = New System.Windows.Forms.TextBox
		Me.txtPeriod = New System.Windows.Forms.TextBox
		Me.cmdRun = New System.Windows.Forms.Button
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.frameGraph.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdSet
		'
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(248, 15)
		Me.cmdSet.Name = "cmdSet"
		Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSet.Size = New System.Drawing.Size(72, 23)
		Me.cmdSet.TabIndex = 5
		Me.cmdSet.Text = "変数選択"
		Me.cmdSet.UseVisualStyleBackColor = False
		'
		'frameGraph
		'
		Me.frameGraph.BackColor = System.Drawing.SystemColors.Control
		Me.frameGraph.Controls.Add(Me.txtIval)
		Me.frameGraph.Controls.Add(Me.Label4)
		Me.frameGraph.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.frameGraph.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frameGraph.Location = New System.Drawing.Point(24, 89)
		Me.frameGraph.Name = "frameGraph"
		Me.frameGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frameGraph.Size = New System.Drawing.Size(184, 52)
		Me.frameGraph.TabIndex = 9
		Me.frameGraph.TabStop = False
		Me.frameGraph.Text = "グラフ"
		'
		'txtIval
		'
		Me.txtIval.AcceptsReturn = True
		Me.txtIval.BackColor = System.Drawing.SystemColors.Window
		Me.txtIval.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtIval.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtIval.Location = New System.Drawing.Point(88, 24)
		Me.txtIval.MaxLength = 0
		Me.txtIval.Name = "txtIval"
		Me.txtIval.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtIval.Size = New System.Drawing.Size(73, 17)
		Me.txtIval.TabIndex = 3
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(8, 22)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(72, 16)
		Me.Label4.TabIndex = 10
		Me.Label4.Text = "データ間隔"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtScale
		'
		Me.txtScale.AcceptsReturn = True
		Me.txtScale.BackColor = System.Drawing.SystemColors.Window
		Me.txtScale.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtScale.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtScale.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtScale.Location = New System.Drawing.Point(264, 59)
		Me.txtScale.MaxLength = 0
		Me.txtScale.Name = "txtScale"
		Me.txtScale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtScale.Size = New System.Drawing.Size(57, 18)
		Me.txtScale.TabIndex = 2
		Me.txtScale.Text = "0.1"
		'
		'txtDt
		'
		Me.txtDt.AcceptsReturn = True
		Me.txtDt.BackColor = System.Drawing.SystemColors.Window
		Me.txtDt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtDt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDt.Location = New System.Drawing.Point(152, 59)
		Me.txtDt.MaxLength = 0
		Me.txtDt.Name = "txtDt"
		Me.txtDt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDt.Size = New System.Drawing.Size(57, 18)
		Me.txtDt.TabIndex = 1
		Me.txtDt.Text = "0.5"
		'
		'txtPeriod
		'
		Me.txtPeriod.AcceptsReturn = True
		Me.txtPeriod.BackColor = System.Drawing.SystemColors.Window
		Me.txtPeriod.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPeriod.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtPeriod.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPeriod.Location = New System.Drawing.Point(56, 59)
		Me.txtPeriod.MaxLength = 0
		Me.txtPeriod.Name = "txtPeriod"
		Me.txtPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPeriod.Size = New System.Drawing.Size(57, 17)
		Me.txtPeriod.TabIndex = 0
		Me.txtPeriod.Text = "10"
		'
		'cmdRun
		'
		Me.cmdRun.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRun.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRun.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRun.Location = New System.Drawing.Point(248, 103)
		Me.cmdRun.Name = "cmdRun"
		Me.cmdRun.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRun.Size = New System.Drawing.Size(73, 23)
		Me.cmdRun.TabIndex = 4
		Me.cmdRun.Text = "実行"
		Me.cmdRun.UseVisualStyleBackColor = False
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(16, 7)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(57, 31)
		Me.Label5.TabIndex = 11
		Me.Label5.Text = "KSIM"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label3.Location = New System.Drawing.Point(224, 59)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(33, 16)
		Me.Label3.TabIndex = 8
		Me.Label3.Text = "scale"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label2.Location = New System.Drawing.Point(128, 59)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(17, 16)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "dt"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Location = New System.Drawing.Point(16, 59)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(33, 16)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "期間"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmKSIM
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(342, 159)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.frameGraph)
		Me.Controls.Add(Me.txtScale)
		Me.Controls.Add(Me.txtDt)
		Me.Controls.Add(Me.txtPeriod)
		Me.Controls.Add(Me.cmdRun)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(108, 150)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmKSIM"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "社会システム分析"
		Me.frameGraph.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
