Partial Class frmSt_Dist1
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナーで必要です。
		InitializeComponent()
        MdiParent = Main.g_frmMDIAnalysis
        Me.Show()
    End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバ
	'ーライドします。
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
	Public WithEvents txtDev As System.Windows.Forms.TextBox
	Public WithEvents txtVar As System.Windows.Forms.TextBox
	Public WithEvents txtMean As System.Windows.Forms.TextBox
	Public WithEvents cmdCL4 As System.Windows.Forms.Button
	Public WithEvents cmdCL3 As System.Windows.Forms.Button
	Public WithEvents cmdCL2 As System.Windows.Forms.Button
	Public WithEvents cmdCL1 As System.Windows.Forms.Button
	Public WithEvents cmdTptov As System.Windows.Forms.Button
	Public WithEvents cmdTvtop As System.Windows.Forms.Button
	Public WithEvents cmdFptov As System.Windows.Forms.Button
	Public WithEvents cmdFvtop As System.Windows.Forms.Button
	Public WithEvents cmdCptov As System.Windows.Forms.Button
	Public WithEvents cmdCvtop As System.Windows.Forms.Button
	Public WithEvents cmdNptov As System.Windows.Forms.Button
	Public WithEvents cmdNvtop As System.Windows.Forms.Button
	Public WithEvents txtPT2 As System.Windows.Forms.TextBox
	Public WithEvents txtDF2 As System.Windows.Forms.TextBox
	Public WithEvents txtDF1 As System.Windows.Forms.TextBox
	Public WithEvents txtDT As System.Windows.Forms.TextBox
	Public WithEvents txtDChi As System.Windows.Forms.TextBox
	Public WithEvents txtPT1 As System.Windows.Forms.TextBox
	Public WithEvents txtT As System.Windows.Forms.TextBox
	Public WithEvents txtPF As System.Windows.Forms.TextBox
	Public WithEvents txtF As System.Windows.Forms.TextBox
	Public WithEvents txtPChi As System.Windows.Forms.TextBox
	Public WithEvents txtChi As System.Windows.Forms.TextBox
	Public WithEvents txtPNorm2 As System.Windows.Forms.TextBox
	Public WithEvents txtPNorm1 As System.Windows.Forms.TextBox
	Public WithEvents txtNorm As System.Windows.Forms.TextBox
	Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Line3 As System.Windows.Forms.Label
    Public WithEvents Line2 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Dist1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtDev = New System.Windows.Forms.TextBox
        Me.txtVar = New System.Windows.Forms.TextBox
        Me.txtMean = New System.Windows.Forms.TextBox
        Me.cmdCL4 = New System.Windows.Forms.Button
        Me.cmdCL3 = New System.Windows.Forms.Button
        Me.cmdCL2 = New System.Windows.Forms.Button
        Me.cmdCL1 = New System.Windows.Forms.Button
        Me.cmdTptov = New System.Windows.Forms.Button
        Me.cmdTvtop = New System.Windows.Forms.Button
        Me.cmdFptov = New System.Windows.Forms.Button
        Me.cmdFvtop = New System.Windows.Forms.Button
        Me.cmdCptov = New System.Windows.Forms.Button
        Me.cmdCvtop = New System.Windows.Forms.Button
        Me.cmdNptov = New System.Windows.Forms.Button
        Me.cmdNvtop = New System.Windows.Forms.Button
        Me.txtPT2 = New System.Windows.Forms.TextBox
        Me.txtDF2 = New System.Windows.Forms.TextBox
        Me.txtDF1 = New System.Windows.Forms.TextBox
        Me.txtDT = New System.Windows.Forms.TextBox
        Me.txtDChi = New System.Windows.Forms.TextBox
        Me.txtPT1 = New System.Windows.Forms.TextBox
        Me.txtT = New System.Windows.Forms.TextBox
        Me.txtPF = New System.Windows.Forms.TextBox
        Me.txtF = New System.Windows.Forms.TextBox
        Me.txtPChi = New System.Windows.Forms.TextBox
        Me.txtChi = New System.Windows.Forms.TextBox
        Me.txtPNorm2 = New System.Windows.Forms.TextBox
        Me.txtPNorm1 = New System.Windows.Forms.TextBox
        Me.txtNorm = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Line3 = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtDev
        '
        Me.txtDev.AcceptsReturn = True
        Me.txtDev.BackColor = System.Drawing.SystemColors.Window
        Me.txtDev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDev.Location = New System.Drawing.Point(112, 103)
        Me.txtDev.MaxLength = 0
        Me.txtDev.Name = "txtDev"
        Me.txtDev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDev.Size = New System.Drawing.Size(49, 19)
        Me.txtDev.TabIndex = 3
        '
        'txtVar
        '
        Me.txtVar.AcceptsReturn = True
        Me.txtVar.BackColor = System.Drawing.SystemColors.Window
        Me.txtVar.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVar.Location = New System.Drawing.Point(112, 89)
        Me.txtVar.MaxLength = 0
        Me.txtVar.Name = "txtVar"
        Me.txtVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVar.Size = New System.Drawing.Size(49, 19)
        Me.txtVar.TabIndex = 2
        Me.txtVar.Text = "1"
        '
        'txtMean
        '
        Me.txtMean.AcceptsReturn = True
        Me.txtMean.BackColor = System.Drawing.SystemColors.Window
        Me.txtMean.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMean.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMean.Location = New System.Drawing.Point(112, 74)
        Me.txtMean.MaxLength = 0
        Me.txtMean.Name = "txtMean"
        Me.txtMean.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMean.Size = New System.Drawing.Size(49, 19)
        Me.txtMean.TabIndex = 1
        Me.txtMean.Text = "0"
        '
        'cmdCL4
        '
        Me.cmdCL4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCL4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCL4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCL4.Location = New System.Drawing.Point(344, 280)
        Me.cmdCL4.Name = "cmdCL4"
        Me.cmdCL4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCL4.Size = New System.Drawing.Size(41, 21)
        Me.cmdCL4.TabIndex = 28
        Me.cmdCL4.Text = "Clear"
        Me.cmdCL4.UseVisualStyleBackColor = False
        '
        'cmdCL3
        '
        Me.cmdCL3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCL3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCL3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCL3.Location = New System.Drawing.Point(344, 200)
        Me.cmdCL3.Name = "cmdCL3"
        Me.cmdCL3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCL3.Size = New System.Drawing.Size(41, 23)
        Me.cmdCL3.TabIndex = 21
        Me.cmdCL3.Text = "Clear"
        Me.cmdCL3.UseVisualStyleBackColor = False
        '
        'cmdCL2
        '
        Me.cmdCL2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCL2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCL2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCL2.Location = New System.Drawing.Point(344, 128)
        Me.cmdCL2.Name = "cmdCL2"
        Me.cmdCL2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCL2.Size = New System.Drawing.Size(41, 24)
        Me.cmdCL2.TabIndex = 14
        Me.cmdCL2.Text = "Clear"
        Me.cmdCL2.UseVisualStyleBackColor = False
        '
        'cmdCL1
        '
        Me.cmdCL1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCL1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCL1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCL1.Location = New System.Drawing.Point(344, 56)
        Me.cmdCL1.Name = "cmdCL1"
        Me.cmdCL1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCL1.Size = New System.Drawing.Size(41, 24)
        Me.cmdCL1.TabIndex = 8
        Me.cmdCL1.Text = "Clear"
        Me.cmdCL1.UseVisualStyleBackColor = False
        '
        'cmdTptov
        '
        Me.cmdTptov.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTptov.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTptov.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTptov.Location = New System.Drawing.Point(184, 304)
        Me.cmdTptov.Name = "cmdTptov"
        Me.cmdTptov.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTptov.Size = New System.Drawing.Size(33, 18)
        Me.cmdTptov.TabIndex = 25
        Me.cmdTptov.Text = "←"
        Me.cmdTptov.UseVisualStyleBackColor = False
        '
        'cmdTvtop
        '
        Me.cmdTvtop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTvtop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTvtop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTvtop.Location = New System.Drawing.Point(184, 280)
        Me.cmdTvtop.Name = "cmdTvtop"
        Me.cmdTvtop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTvtop.Size = New System.Drawing.Size(33, 19)
        Me.cmdTvtop.TabIndex = 24
        Me.cmdTvtop.Text = "→"
        Me.cmdTvtop.UseVisualStyleBackColor = False
        '
        'cmdFptov
        '
        Me.cmdFptov.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFptov.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFptov.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFptov.Location = New System.Drawing.Point(184, 224)
        Me.cmdFptov.Name = "cmdFptov"
        Me.cmdFptov.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFptov.Size = New System.Drawing.Size(33, 19)
        Me.cmdFptov.TabIndex = 19
        Me.cmdFptov.Text = "←"
        Me.cmdFptov.UseVisualStyleBackColor = False
        '
        'cmdFvtop
        '
        Me.cmdFvtop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFvtop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFvtop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFvtop.Location = New System.Drawing.Point(184, 200)
        Me.cmdFvtop.Name = "cmdFvtop"
        Me.cmdFvtop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFvtop.Size = New System.Drawing.Size(33, 19)
        Me.cmdFvtop.TabIndex = 18
        Me.cmdFvtop.Text = "→"
        Me.cmdFvtop.UseVisualStyleBackColor = False
        '
        'cmdCptov
        '
        Me.cmdCptov.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCptov.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCptov.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCptov.Location = New System.Drawing.Point(184, 155)
        Me.cmdCptov.Name = "cmdCptov"
        Me.cmdCptov.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCptov.Size = New System.Drawing.Size(33, 19)
        Me.cmdCptov.TabIndex = 12
        Me.cmdCptov.Text = "←"
        Me.cmdCptov.UseVisualStyleBackColor = False
        '
        'cmdCvtop
        '
        Me.cmdCvtop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCvtop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCvtop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCvtop.Location = New System.Drawing.Point(184, 133)
        Me.cmdCvtop.Name = "cmdCvtop"
        Me.cmdCvtop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCvtop.Size = New System.Drawing.Size(33, 19)
        Me.cmdCvtop.TabIndex = 11
        Me.cmdCvtop.Text = "→"
        Me.cmdCvtop.UseVisualStyleBackColor = False
        '
        'cmdNptov
        '
        Me.cmdNptov.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNptov.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNptov.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNptov.Location = New System.Drawing.Point(184, 74)
        Me.cmdNptov.Name = "cmdNptov"
        Me.cmdNptov.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNptov.Size = New System.Drawing.Size(33, 19)
        Me.cmdNptov.TabIndex = 5
        Me.cmdNptov.Text = "←"
        Me.cmdNptov.UseVisualStyleBackColor = False
        '
        'cmdNvtop
        '
        Me.cmdNvtop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNvtop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNvtop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNvtop.Location = New System.Drawing.Point(184, 52)
        Me.cmdNvtop.Name = "cmdNvtop"
        Me.cmdNvtop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNvtop.Size = New System.Drawing.Size(33, 19)
        Me.cmdNvtop.TabIndex = 4
        Me.cmdNvtop.Text = "→"
        Me.cmdNvtop.UseVisualStyleBackColor = False
        '
        'txtPT2
        '
        Me.txtPT2.AcceptsReturn = True
        Me.txtPT2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPT2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPT2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPT2.Location = New System.Drawing.Point(240, 296)
        Me.txtPT2.MaxLength = 0
        Me.txtPT2.Name = "txtPT2"
        Me.txtPT2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPT2.Size = New System.Drawing.Size(57, 19)
        Me.txtPT2.TabIndex = 27
        '
        'txtDF2
        '
        Me.txtDF2.AcceptsReturn = True
        Me.txtDF2.BackColor = System.Drawing.SystemColors.Window
        Me.txtDF2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDF2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDF2.Location = New System.Drawing.Point(128, 240)
        Me.txtDF2.MaxLength = 0
        Me.txtDF2.Name = "txtDF2"
        Me.txtDF2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDF2.Size = New System.Drawing.Size(33, 19)
        Me.txtDF2.TabIndex = 17
        '
        'txtDF1
        '
        Me.txtDF1.AcceptsReturn = True
        Me.txtDF1.BackColor = System.Drawing.SystemColors.Window
        Me.txtDF1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDF1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDF1.Location = New System.Drawing.Point(128, 224)
        Me.txtDF1.MaxLength = 0
        Me.txtDF1.Name = "txtDF1"
        Me.txtDF1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDF1.Size = New System.Drawing.Size(33, 19)
        Me.txtDF1.TabIndex = 16
        '
        'txtDT
        '
        Me.txtDT.AcceptsReturn = True
        Me.txtDT.BackColor = System.Drawing.SystemColors.Window
        Me.txtDT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDT.Location = New System.Drawing.Point(128, 304)
        Me.txtDT.MaxLength = 0
        Me.txtDT.Name = "txtDT"
        Me.txtDT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDT.Size = New System.Drawing.Size(33, 19)
        Me.txtDT.TabIndex = 23
        '
        'txtDChi
        '
        Me.txtDChi.AcceptsReturn = True
        Me.txtDChi.BackColor = System.Drawing.SystemColors.Window
        Me.txtDChi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDChi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDChi.Location = New System.Drawing.Point(128, 155)
        Me.txtDChi.MaxLength = 0
        Me.txtDChi.Name = "txtDChi"
        Me.txtDChi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDChi.Size = New System.Drawing.Size(33, 19)
        Me.txtDChi.TabIndex = 10
        '
        'txtPT1
        '
        Me.txtPT1.AcceptsReturn = True
        Me.txtPT1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPT1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPT1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPT1.Location = New System.Drawing.Point(240, 280)
        Me.txtPT1.MaxLength = 0
        Me.txtPT1.Name = "txtPT1"
        Me.txtPT1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPT1.Size = New System.Drawing.Size(57, 19)
        Me.txtPT1.TabIndex = 26
        '
        'txtT
        '
        Me.txtT.AcceptsReturn = True
        Me.txtT.BackColor = System.Drawing.SystemColors.Window
        Me.txtT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtT.Location = New System.Drawing.Point(96, 280)
        Me.txtT.MaxLength = 0
        Me.txtT.Name = "txtT"
        Me.txtT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtT.Size = New System.Drawing.Size(65, 19)
        Me.txtT.TabIndex = 22
        '
        'txtPF
        '
        Me.txtPF.AcceptsReturn = True
        Me.txtPF.BackColor = System.Drawing.SystemColors.Window
        Me.txtPF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPF.Location = New System.Drawing.Point(240, 200)
        Me.txtPF.MaxLength = 0
        Me.txtPF.Name = "txtPF"
        Me.txtPF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPF.Size = New System.Drawing.Size(57, 19)
        Me.txtPF.TabIndex = 20
        '
        'txtF
        '
        Me.txtF.AcceptsReturn = True
        Me.txtF.BackColor = System.Drawing.SystemColors.Window
        Me.txtF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtF.Location = New System.Drawing.Point(96, 200)
        Me.txtF.MaxLength = 0
        Me.txtF.Name = "txtF"
        Me.txtF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtF.Size = New System.Drawing.Size(65, 19)
        Me.txtF.TabIndex = 15
        '
        'txtPChi
        '
        Me.txtPChi.AcceptsReturn = True
        Me.txtPChi.BackColor = System.Drawing.SystemColors.Window
        Me.txtPChi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPChi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPChi.Location = New System.Drawing.Point(240, 133)
        Me.txtPChi.MaxLength = 0
        Me.txtPChi.Name = "txtPChi"
        Me.txtPChi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPChi.Size = New System.Drawing.Size(57, 19)
        Me.txtPChi.TabIndex = 13
        '
        'txtChi
        '
        Me.txtChi.AcceptsReturn = True
        Me.txtChi.BackColor = System.Drawing.SystemColors.Window
        Me.txtChi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtChi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtChi.Location = New System.Drawing.Point(96, 133)
        Me.txtChi.MaxLength = 0
        Me.txtChi.Name = "txtChi"
        Me.txtChi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtChi.Size = New System.Drawing.Size(65, 19)
        Me.txtChi.TabIndex = 9
        '
        'txtPNorm2
        '
        Me.txtPNorm2.AcceptsReturn = True
        Me.txtPNorm2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPNorm2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPNorm2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPNorm2.Location = New System.Drawing.Point(240, 74)
        Me.txtPNorm2.MaxLength = 0
        Me.txtPNorm2.Name = "txtPNorm2"
        Me.txtPNorm2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPNorm2.Size = New System.Drawing.Size(57, 19)
        Me.txtPNorm2.TabIndex = 7
        '
        'txtPNorm1
        '
        Me.txtPNorm1.AcceptsReturn = True
        Me.txtPNorm1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPNorm1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPNorm1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPNorm1.Location = New System.Drawing.Point(240, 52)
        Me.txtPNorm1.MaxLength = 0
        Me.txtPNorm1.Name = "txtPNorm1"
        Me.txtPNorm1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPNorm1.Size = New System.Drawing.Size(57, 19)
        Me.txtPNorm1.TabIndex = 6
        '
        'txtNorm
        '
        Me.txtNorm.AcceptsReturn = True
        Me.txtNorm.BackColor = System.Drawing.SystemColors.Window
        Me.txtNorm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNorm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNorm.Location = New System.Drawing.Point(96, 52)
        Me.txtNorm.MaxLength = 0
        Me.txtNorm.Name = "txtNorm"
        Me.txtNorm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNorm.Size = New System.Drawing.Size(65, 19)
        Me.txtNorm.TabIndex = 0
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(32, 103)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(72, 16)
        Me.Label20.TabIndex = 48
        Me.Label20.Text = "（標準偏差）"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(40, 89)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(41, 15)
        Me.Label19.TabIndex = 47
        Me.Label19.Text = "分散"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(40, 74)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(33, 16)
        Me.Label18.TabIndex = 46
        Me.Label18.Text = "平均"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(304, 200)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(32, 15)
        Me.Label17.TabIndex = 45
        Me.Label17.Text = "上側"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(304, 133)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 16)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "上側"
        '
        'Line3
        '
        Me.Line3.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line3.Location = New System.Drawing.Point(16, 264)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(384, 1)
        Me.Line3.TabIndex = 49
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line2.Location = New System.Drawing.Point(16, 184)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(376, 1)
        Me.Line2.TabIndex = 50
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(304, 280)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(32, 16)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "上側"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(304, 296)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "両側"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(304, 52)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(32, 15)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "上側"
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(16, 126)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(376, 1)
        Me.Line1.TabIndex = 51
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(72, 243)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(63, 16)
        Me.Label12.TabIndex = 40
        Me.Label12.Text = "自由度２"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(72, 227)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(65, 15)
        Me.Label11.TabIndex = 39
        Me.Label11.Text = "自由度１"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(74, 307)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(48, 16)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "自由度"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(70, 158)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "自由度"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(32, 280)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(41, 16)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "t 分布"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(32, 200)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(49, 15)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "F 分布"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(32, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(49, 16)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "χ2分布"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(304, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "両側"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(240, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(57, 15)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "確率"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(104, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(57, 15)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "値"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(32, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(57, 15)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "正規分布"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(113, 16)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "検定値と確率"
        '
        'frmSt_Dist1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(420, 342)
        Me.Controls.Add(Me.txtDev)
        Me.Controls.Add(Me.txtVar)
        Me.Controls.Add(Me.txtMean)
        Me.Controls.Add(Me.cmdCL4)
        Me.Controls.Add(Me.cmdCL3)
        Me.Controls.Add(Me.cmdCL2)
        Me.Controls.Add(Me.cmdCL1)
        Me.Controls.Add(Me.cmdTptov)
        Me.Controls.Add(Me.cmdTvtop)
        Me.Controls.Add(Me.cmdFptov)
        Me.Controls.Add(Me.cmdFvtop)
        Me.Controls.Add(Me.cmdCptov)
        Me.Controls.Add(Me.cmdCvtop)
        Me.Controls.Add(Me.cmdNptov)
        Me.Controls.Add(Me.cmdNvtop)
        Me.Controls.Add(Me.txtPT2)
        Me.Controls.Add(Me.txtDF2)
        Me.Controls.Add(Me.txtDF1)
        Me.Controls.Add(Me.txtDT)
        Me.Controls.Add(Me.txtDChi)
        Me.Controls.Add(Me.txtPT1)
        Me.Controls.Add(Me.txtT)
        Me.Controls.Add(Me.txtPF)
        Me.Controls.Add(Me.txtF)
        Me.Controls.Add(Me.txtPChi)
        Me.Controls.Add(Me.txtChi)
        Me.Controls.Add(Me.txtPNorm2)
        Me.Controls.Add(Me.txtPNorm1)
        Me.Controls.Add(Me.txtNorm)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Line3)
        Me.Controls.Add(Me.Line2)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Dist1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "正規分布と確率"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
