Partial Class frmSt_Q1
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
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
    Public WithEvents txtStdev As System.Windows.Forms.TextBox
    Public WithEvents txtPop As System.Windows.Forms.TextBox
    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdPrimary As System.Windows.Forms.Button
    Public WithEvents txtNo As System.Windows.Forms.TextBox
    Public WithEvents txtMean As System.Windows.Forms.TextBox
    Public WithEvents txtVar As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblVar As System.Windows.Forms.Label
    Public WithEvents lblNo As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblMean As System.Windows.Forms.Label
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents optData3 As System.Windows.Forms.RadioButton
    Friend WithEvents optData2 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Q1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtStdev = New System.Windows.Forms.TextBox
        Me.txtPop = New System.Windows.Forms.TextBox
        Me.cmdTest = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdPrimary = New System.Windows.Forms.Button
        Me.optData3 = New System.Windows.Forms.RadioButton
        Me.optData1 = New System.Windows.Forms.RadioButton
        Me.txtNo = New System.Windows.Forms.TextBox
        Me.txtMean = New System.Windows.Forms.TextBox
        Me.txtVar = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblVar = New System.Windows.Forms.Label
        Me.lblNo = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblMean = New System.Windows.Forms.Label
        Me.optData2 = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'txtStdev
        '
        Me.txtStdev.AcceptsReturn = True
        Me.txtStdev.BackColor = System.Drawing.SystemColors.Window
        Me.txtStdev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStdev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStdev.Location = New System.Drawing.Point(265, 120)
        Me.txtStdev.MaxLength = 0
        Me.txtStdev.Name = "txtStdev"
        Me.txtStdev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStdev.Size = New System.Drawing.Size(65, 19)
        Me.txtStdev.TabIndex = 16
        '
        'txtPop
        '
        Me.txtPop.AcceptsReturn = True
        Me.txtPop.BackColor = System.Drawing.SystemColors.Window
        Me.txtPop.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPop.Location = New System.Drawing.Point(240, 69)
        Me.txtPop.MaxLength = 0
        Me.txtPop.Name = "txtPop"
        Me.txtPop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPop.Size = New System.Drawing.Size(89, 19)
        Me.txtPop.TabIndex = 3
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(184, 152)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(96, 23)
        Me.cmdTest.TabIndex = 8
        Me.cmdTest.Text = "検定"
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(256, 20)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdPrimary
        '
        Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrimary.Location = New System.Drawing.Point(64, 152)
        Me.cmdPrimary.Name = "cmdPrimary"
        Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrimary.Size = New System.Drawing.Size(104, 23)
        Me.cmdPrimary.TabIndex = 7
        Me.cmdPrimary.Text = "データの集計"
        Me.cmdPrimary.UseVisualStyleBackColor = False
        '
        'optData3
        '
        Me.optData3.BackColor = System.Drawing.SystemColors.Control
        Me.optData3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData3.Location = New System.Drawing.Point(24, 72)
        Me.optData3.Name = "optData3"
        Me.optData3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData3.Size = New System.Drawing.Size(89, 16)
        Me.optData3.TabIndex = 2
        Me.optData3.Text = "集計から"
        Me.optData3.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(24, 40)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(104, 16)
        Me.optData1.TabIndex = 1
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'txtNo
        '
        Me.txtNo.AcceptsReturn = True
        Me.txtNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNo.Location = New System.Drawing.Point(32, 120)
        Me.txtNo.MaxLength = 0
        Me.txtNo.Name = "txtNo"
        Me.txtNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNo.Size = New System.Drawing.Size(57, 19)
        Me.txtNo.TabIndex = 4
        '
        'txtMean
        '
        Me.txtMean.AcceptsReturn = True
        Me.txtMean.BackColor = System.Drawing.SystemColors.Window
        Me.txtMean.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMean.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMean.Location = New System.Drawing.Point(104, 120)
        Me.txtMean.MaxLength = 0
        Me.txtMean.Name = "txtMean"
        Me.txtMean.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMean.Size = New System.Drawing.Size(65, 19)
        Me.txtMean.TabIndex = 5
        '
        'txtVar
        '
        Me.txtVar.AcceptsReturn = True
        Me.txtVar.BackColor = System.Drawing.SystemColors.Window
        Me.txtVar.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVar.Location = New System.Drawing.Point(184, 120)
        Me.txtVar.MaxLength = 0
        Me.txtVar.Name = "txtVar"
        Me.txtVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVar.Size = New System.Drawing.Size(65, 19)
        Me.txtVar.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(334, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(9, 15)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = ")"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(254, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(9, 15)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "("
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(184, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(49, 15)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "指定値"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblVar
        '
        Me.lblVar.BackColor = System.Drawing.SystemColors.Control
        Me.lblVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVar.Location = New System.Drawing.Point(200, 104)
        Me.lblVar.Name = "lblVar"
        Me.lblVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVar.Size = New System.Drawing.Size(120, 16)
        Me.lblVar.TabIndex = 12
        Me.lblVar.Text = "不偏分散（標準偏差）"
        '
        'lblNo
        '
        Me.lblNo.BackColor = System.Drawing.SystemColors.Control
        Me.lblNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNo.Location = New System.Drawing.Point(40, 104)
        Me.lblNo.Name = "lblNo"
        Me.lblNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNo.Size = New System.Drawing.Size(49, 16)
        Me.lblNo.TabIndex = 11
        Me.lblNo.Text = "データ数"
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
        Me.Label1.Size = New System.Drawing.Size(121, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "母平均の t 検定"
        '
        'lblMean
        '
        Me.lblMean.BackColor = System.Drawing.SystemColors.Control
        Me.lblMean.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMean.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMean.Location = New System.Drawing.Point(128, 104)
        Me.lblMean.Name = "lblMean"
        Me.lblMean.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMean.Size = New System.Drawing.Size(41, 16)
        Me.lblMean.TabIndex = 9
        Me.lblMean.Text = "平均"
        '
        'optData2
        '
        Me.optData2.Checked = True
        Me.optData2.Location = New System.Drawing.Point(24, 56)
        Me.optData2.Name = "optData2"
        Me.optData2.Size = New System.Drawing.Size(96, 16)
        Me.optData2.TabIndex = 17
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから"
        '
        'frmSt_Q1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(351, 192)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.txtStdev)
        Me.Controls.Add(Me.txtPop)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdPrimary)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.txtNo)
        Me.Controls.Add(Me.txtMean)
        Me.Controls.Add(Me.txtVar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblVar)
        Me.Controls.Add(Me.lblNo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblMean)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Q1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計（量的データの検定）"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
