Partial Class frmIOAnalysis
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		'NOTE: 以下のプロシージャは Windows フォーム デザイナで必要です。
		'Windows フォーム デザイナを使用して変更できます。  
		'コード エディタを使って変更しないでください。
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIOAnalysis))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPage = New System.Windows.Forms.TextBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.cmdDChange = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtFuture = New System.Windows.Forms.TextBox
        Me.cmdForecast = New System.Windows.Forms.Button
        Me.cmdFactor = New System.Windows.Forms.Button
        Me.txtPage2 = New System.Windows.Forms.TextBox
        Me.cmdFMGraph = New System.Windows.Forms.Button
        Me.cmdFMatrix = New System.Windows.Forms.Button
        Me.cmdRSVector = New System.Windows.Forms.Button
        Me.txtRange = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkTrans = New System.Windows.Forms.CheckBox
        Me.txtVImport = New System.Windows.Forms.TextBox
        Me.cmdTotalIndex = New System.Windows.Forms.Button
        Me.cmdValInduceIndex = New System.Windows.Forms.Button
        Me.cmdImpInduceIndex = New System.Windows.Forms.Button
        Me.frameMatrix = New System.Windows.Forms.GroupBox
        Me.optLeontief2 = New System.Windows.Forms.RadioButton
        Me.optLeontief1 = New System.Windows.Forms.RadioButton
        Me.cmdImpIndex = New System.Windows.Forms.Button
        Me.txtExport = New System.Windows.Forms.TextBox
        Me.cmdVMatrix = New System.Windows.Forms.Button
        Me.cmdImpInduce = New System.Windows.Forms.Button
        Me.cmdValInduce = New System.Windows.Forms.Button
        Me.cmdDepend = New System.Windows.Forms.Button
        Me.cmdInduceIndex = New System.Windows.Forms.Button
        Me.cmdInduce = New System.Windows.Forms.Button
        Me.cmdLinkage = New System.Windows.Forms.Button
        Me.cmdDispersion = New System.Windows.Forms.Button
        Me.txtError = New System.Windows.Forms.TextBox
        Me.frameMode = New System.Windows.Forms.GroupBox
        Me.optTotal1 = New System.Windows.Forms.RadioButton
        Me.optTotal3 = New System.Windows.Forms.RadioButton
        Me.optTotal2 = New System.Windows.Forms.RadioButton
        Me.cmdLGraph = New System.Windows.Forms.Button
        Me.cmdIGraph = New System.Windows.Forms.Button
        Me.cmdLMatrix = New System.Windows.Forms.Button
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.txtImport = New System.Windows.Forms.TextBox
        Me.txtDomDemand = New System.Windows.Forms.TextBox
        Me.txtIndustry = New System.Windows.Forms.TextBox
        Me.cmdIMatrix = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.txtUnit = New System.Windows.Forms.TextBox
        Me.cmdUSGraph = New System.Windows.Forms.Button
        Me.cmdUStructure = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdExpand = New System.Windows.Forms.Button
        Me.Frame3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.frameMatrix.SuspendLayout()
        Me.frameMode.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPage
        '
        Me.txtPage.AcceptsReturn = True
        Me.txtPage.BackColor = System.Drawing.SystemColors.Window
        Me.txtPage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPage.Location = New System.Drawing.Point(542, 22)
        Me.txtPage.MaxLength = 0
        Me.txtPage.Name = "txtPage"
        Me.txtPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPage.Size = New System.Drawing.Size(49, 19)
        Me.txtPage.TabIndex = 7
        Me.txtPage.Text = "1"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.cmdDChange)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(192, 318)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(105, 45)
        Me.Frame3.TabIndex = 55
        Me.Frame3.TabStop = False
        '
        'cmdDChange
        '
        Me.cmdDChange.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDChange.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDChange.Location = New System.Drawing.Point(8, 15)
        Me.cmdDChange.Name = "cmdDChange"
        Me.cmdDChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDChange.Size = New System.Drawing.Size(89, 23)
        Me.cmdDChange.TabIndex = 33
        Me.cmdDChange.Text = "生産額変化"
        Me.cmdDChange.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtFuture)
        Me.Frame1.Controls.Add(Me.cmdForecast)
        Me.Frame1.Controls.Add(Me.cmdFactor)
        Me.Frame1.Controls.Add(Me.txtPage2)
        Me.Frame1.Controls.Add(Me.cmdFMGraph)
        Me.Frame1.Controls.Add(Me.cmdFMatrix)
        Me.Frame1.Controls.Add(Me.cmdRSVector)
        Me.Frame1.Controls.Add(Me.txtRange)
        Me.Frame1.Controls.Add(Me.Label14)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(462, 52)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(209, 244)
        Me.Frame1.TabIndex = 47
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "２時点比較"
        '
        'txtFuture
        '
        Me.txtFuture.AcceptsReturn = True
        Me.txtFuture.BackColor = System.Drawing.SystemColors.Window
        Me.txtFuture.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFuture.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFuture.Location = New System.Drawing.Point(104, 148)
        Me.txtFuture.MaxLength = 0
        Me.txtFuture.Name = "txtFuture"
        Me.txtFuture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFuture.Size = New System.Drawing.Size(41, 19)
        Me.txtFuture.TabIndex = 36
        '
        'cmdForecast
        '
        Me.cmdForecast.BackColor = System.Drawing.SystemColors.Control
        Me.cmdForecast.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdForecast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdForecast.Location = New System.Drawing.Point(24, 199)
        Me.cmdForecast.Name = "cmdForecast"
        Me.cmdForecast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdForecast.Size = New System.Drawing.Size(113, 23)
        Me.cmdForecast.TabIndex = 61
        Me.cmdForecast.Text = "（生産量予測）"
        Me.cmdForecast.UseVisualStyleBackColor = False
        '
        'cmdFactor
        '
        Me.cmdFactor.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFactor.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFactor.Location = New System.Drawing.Point(16, 52)
        Me.cmdFactor.Name = "cmdFactor"
        Me.cmdFactor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFactor.Size = New System.Drawing.Size(153, 23)
        Me.cmdFactor.TabIndex = 60
        Me.cmdFactor.Text = "製造量変化の要因分析"
        Me.cmdFactor.UseVisualStyleBackColor = False
        '
        'txtPage2
        '
        Me.txtPage2.AcceptsReturn = True
        Me.txtPage2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPage2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPage2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPage2.Location = New System.Drawing.Point(80, 22)
        Me.txtPage2.MaxLength = 0
        Me.txtPage2.Name = "txtPage2"
        Me.txtPage2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPage2.Size = New System.Drawing.Size(41, 19)
        Me.txtPage2.TabIndex = 34
        '
        'cmdFMGraph
        '
        Me.cmdFMGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFMGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFMGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFMGraph.Location = New System.Drawing.Point(136, 170)
        Me.cmdFMGraph.Name = "cmdFMGraph"
        Me.cmdFMGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFMGraph.Size = New System.Drawing.Size(49, 23)
        Me.cmdFMGraph.TabIndex = 52
        Me.cmdFMGraph.Text = "グラフ"
        Me.cmdFMGraph.UseVisualStyleBackColor = False
        '
        'cmdFMatrix
        '
        Me.cmdFMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFMatrix.Location = New System.Drawing.Point(24, 170)
        Me.cmdFMatrix.Name = "cmdFMatrix"
        Me.cmdFMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFMatrix.Size = New System.Drawing.Size(113, 23)
        Me.cmdFMatrix.TabIndex = 51
        Me.cmdFMatrix.Text = "予測投入係数表"
        Me.cmdFMatrix.UseVisualStyleBackColor = False
        '
        'cmdRSVector
        '
        Me.cmdRSVector.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRSVector.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRSVector.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRSVector.Location = New System.Drawing.Point(24, 111)
        Me.cmdRSVector.Name = "cmdRSVector"
        Me.cmdRSVector.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRSVector.Size = New System.Drawing.Size(145, 23)
        Me.cmdRSVector.TabIndex = 49
        Me.cmdRSVector.Text = "代替・加工度変化 (R/S)"
        Me.cmdRSVector.UseVisualStyleBackColor = False
        '
        'txtRange
        '
        Me.txtRange.AcceptsReturn = True
        Me.txtRange.BackColor = System.Drawing.SystemColors.Window
        Me.txtRange.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRange.Location = New System.Drawing.Point(96, 89)
        Me.txtRange.MaxLength = 0
        Me.txtRange.Name = "txtRange"
        Me.txtRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRange.Size = New System.Drawing.Size(41, 19)
        Me.txtRange.TabIndex = 35
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(16, 89)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(41, 15)
        Me.Label14.TabIndex = 59
        Me.Label14.Text = "RAS法"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(24, 148)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(86, 15)
        Me.Label12.TabIndex = 57
        Me.Label12.Text = "比較ページより"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(8, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(65, 16)
        Me.Label11.TabIndex = 56
        Me.Label11.Text = "比較ページ"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(144, 148)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(56, 15)
        Me.Label10.TabIndex = 50
        Me.Label10.Text = "年後予測"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(56, 89)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 15)
        Me.Label9.TabIndex = 48
        Me.Label9.Text = "間隔"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkTrans
        '
        Me.chkTrans.BackColor = System.Drawing.SystemColors.Control
        Me.chkTrans.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTrans.Enabled = False
        Me.chkTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTrans.Location = New System.Drawing.Point(16, 273)
        Me.chkTrans.Name = "chkTrans"
        Me.chkTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTrans.Size = New System.Drawing.Size(169, 31)
        Me.chkTrans.TabIndex = 11
        Me.chkTrans.Text = "非競争輸入型を競争輸入型に変換して計算する"
        Me.chkTrans.UseVisualStyleBackColor = False
        '
        'txtVImport
        '
        Me.txtVImport.AcceptsReturn = True
        Me.txtVImport.BackColor = System.Drawing.SystemColors.Window
        Me.txtVImport.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVImport.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVImport.Location = New System.Drawing.Point(128, 126)
        Me.txtVImport.MaxLength = 0
        Me.txtVImport.Name = "txtVImport"
        Me.txtVImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVImport.Size = New System.Drawing.Size(49, 19)
        Me.txtVImport.TabIndex = 4
        '
        'cmdTotalIndex
        '
        Me.cmdTotalIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTotalIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTotalIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTotalIndex.Location = New System.Drawing.Point(192, 244)
        Me.cmdTotalIndex.Name = "cmdTotalIndex"
        Me.cmdTotalIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTotalIndex.Size = New System.Drawing.Size(144, 23)
        Me.cmdTotalIndex.TabIndex = 29
        Me.cmdTotalIndex.Text = "総合輸入・付加価値係数"
        Me.cmdTotalIndex.UseVisualStyleBackColor = False
        '
        'cmdValInduceIndex
        '
        Me.cmdValInduceIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdValInduceIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdValInduceIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdValInduceIndex.Location = New System.Drawing.Point(296, 214)
        Me.cmdValInduceIndex.Name = "cmdValInduceIndex"
        Me.cmdValInduceIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdValInduceIndex.Size = New System.Drawing.Size(113, 23)
        Me.cmdValInduceIndex.TabIndex = 28
        Me.cmdValInduceIndex.Text = "付加価値誘発係数"
        Me.cmdValInduceIndex.UseVisualStyleBackColor = False
        '
        'cmdImpInduceIndex
        '
        Me.cmdImpInduceIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImpInduceIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImpInduceIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImpInduceIndex.Location = New System.Drawing.Point(296, 185)
        Me.cmdImpInduceIndex.Name = "cmdImpInduceIndex"
        Me.cmdImpInduceIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImpInduceIndex.Size = New System.Drawing.Size(113, 23)
        Me.cmdImpInduceIndex.TabIndex = 26
        Me.cmdImpInduceIndex.Text = "輸入誘発係数"
        Me.cmdImpInduceIndex.UseVisualStyleBackColor = False
        '
        'frameMatrix
        '
        Me.frameMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.frameMatrix.Controls.Add(Me.optLeontief2)
        Me.frameMatrix.Controls.Add(Me.optLeontief1)
        Me.frameMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameMatrix.Location = New System.Drawing.Point(16, 310)
        Me.frameMatrix.Name = "frameMatrix"
        Me.frameMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameMatrix.Size = New System.Drawing.Size(137, 53)
        Me.frameMatrix.TabIndex = 45
        Me.frameMatrix.TabStop = False
        Me.frameMatrix.Text = "逆行列"
        '
        'optLeontief2
        '
        Me.optLeontief2.BackColor = System.Drawing.SystemColors.Control
        Me.optLeontief2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLeontief2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLeontief2.Location = New System.Drawing.Point(16, 32)
        Me.optLeontief2.Name = "optLeontief2"
        Me.optLeontief2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLeontief2.Size = New System.Drawing.Size(113, 16)
        Me.optLeontief2.TabIndex = 13
        Me.optLeontief2.TabStop = True
        Me.optLeontief2.Text = "(I-(I-M)A)逆行列"
        Me.optLeontief2.UseVisualStyleBackColor = False
        '
        'optLeontief1
        '
        Me.optLeontief1.BackColor = System.Drawing.SystemColors.Control
        Me.optLeontief1.Checked = True
        Me.optLeontief1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLeontief1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLeontief1.Location = New System.Drawing.Point(16, 16)
        Me.optLeontief1.Name = "optLeontief1"
        Me.optLeontief1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLeontief1.Size = New System.Drawing.Size(89, 16)
        Me.optLeontief1.TabIndex = 12
        Me.optLeontief1.TabStop = True
        Me.optLeontief1.Text = "(I-A)逆行列"
        Me.optLeontief1.UseVisualStyleBackColor = False
        '
        'cmdImpIndex
        '
        Me.cmdImpIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImpIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImpIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImpIndex.Location = New System.Drawing.Point(296, 44)
        Me.cmdImpIndex.Name = "cmdImpIndex"
        Me.cmdImpIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImpIndex.Size = New System.Drawing.Size(105, 23)
        Me.cmdImpIndex.TabIndex = 17
        Me.cmdImpIndex.Text = "輸入係数表"
        Me.cmdImpIndex.UseVisualStyleBackColor = False
        '
        'txtExport
        '
        Me.txtExport.AcceptsReturn = True
        Me.txtExport.BackColor = System.Drawing.SystemColors.Window
        Me.txtExport.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExport.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExport.Location = New System.Drawing.Point(128, 81)
        Me.txtExport.MaxLength = 0
        Me.txtExport.Name = "txtExport"
        Me.txtExport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExport.Size = New System.Drawing.Size(49, 19)
        Me.txtExport.TabIndex = 2
        '
        'cmdVMatrix
        '
        Me.cmdVMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVMatrix.Location = New System.Drawing.Point(192, 44)
        Me.cmdVMatrix.Name = "cmdVMatrix"
        Me.cmdVMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVMatrix.Size = New System.Drawing.Size(105, 23)
        Me.cmdVMatrix.TabIndex = 16
        Me.cmdVMatrix.Text = "付加価値係数表"
        Me.cmdVMatrix.UseVisualStyleBackColor = False
        '
        'cmdImpInduce
        '
        Me.cmdImpInduce.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImpInduce.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImpInduce.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImpInduce.Location = New System.Drawing.Point(192, 185)
        Me.cmdImpInduce.Name = "cmdImpInduce"
        Me.cmdImpInduce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImpInduce.Size = New System.Drawing.Size(105, 23)
        Me.cmdImpInduce.TabIndex = 25
        Me.cmdImpInduce.Text = "輸入誘発額"
        Me.cmdImpInduce.UseVisualStyleBackColor = False
        '
        'cmdValInduce
        '
        Me.cmdValInduce.BackColor = System.Drawing.SystemColors.Control
        Me.cmdValInduce.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdValInduce.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdValInduce.Location = New System.Drawing.Point(192, 214)
        Me.cmdValInduce.Name = "cmdValInduce"
        Me.cmdValInduce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdValInduce.Size = New System.Drawing.Size(105, 23)
        Me.cmdValInduce.TabIndex = 27
        Me.cmdValInduce.Text = "付加価値誘発額"
        Me.cmdValInduce.UseVisualStyleBackColor = False
        '
        'cmdDepend
        '
        Me.cmdDepend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDepend.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDepend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDepend.Location = New System.Drawing.Point(192, 155)
        Me.cmdDepend.Name = "cmdDepend"
        Me.cmdDepend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDepend.Size = New System.Drawing.Size(105, 23)
        Me.cmdDepend.TabIndex = 24
        Me.cmdDepend.Text = "最終需要依存度"
        Me.cmdDepend.UseVisualStyleBackColor = False
        '
        'cmdInduceIndex
        '
        Me.cmdInduceIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInduceIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInduceIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInduceIndex.Location = New System.Drawing.Point(296, 133)
        Me.cmdInduceIndex.Name = "cmdInduceIndex"
        Me.cmdInduceIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInduceIndex.Size = New System.Drawing.Size(113, 23)
        Me.cmdInduceIndex.TabIndex = 23
        Me.cmdInduceIndex.Text = "生産誘発係数"
        Me.cmdInduceIndex.UseVisualStyleBackColor = False
        '
        'cmdInduce
        '
        Me.cmdInduce.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInduce.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInduce.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInduce.Location = New System.Drawing.Point(192, 133)
        Me.cmdInduce.Name = "cmdInduce"
        Me.cmdInduce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInduce.Size = New System.Drawing.Size(105, 23)
        Me.cmdInduce.TabIndex = 22
        Me.cmdInduce.Text = "生産誘発額"
        Me.cmdInduce.UseVisualStyleBackColor = False
        '
        'cmdLinkage
        '
        Me.cmdLinkage.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLinkage.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLinkage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLinkage.Location = New System.Drawing.Point(312, 103)
        Me.cmdLinkage.Name = "cmdLinkage"
        Me.cmdLinkage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLinkage.Size = New System.Drawing.Size(121, 23)
        Me.cmdLinkage.TabIndex = 21
        Me.cmdLinkage.Text = "前方・後方連関指標"
        Me.cmdLinkage.UseVisualStyleBackColor = False
        '
        'cmdDispersion
        '
        Me.cmdDispersion.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDispersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDispersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDispersion.Location = New System.Drawing.Point(192, 103)
        Me.cmdDispersion.Name = "cmdDispersion"
        Me.cmdDispersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDispersion.Size = New System.Drawing.Size(121, 23)
        Me.cmdDispersion.TabIndex = 20
        Me.cmdDispersion.Text = "影響力・感応度係数"
        Me.cmdDispersion.UseVisualStyleBackColor = False
        '
        'txtError
        '
        Me.txtError.AcceptsReturn = True
        Me.txtError.BackColor = System.Drawing.SystemColors.Window
        Me.txtError.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtError.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtError.Location = New System.Drawing.Point(128, 170)
        Me.txtError.MaxLength = 0
        Me.txtError.Name = "txtError"
        Me.txtError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtError.Size = New System.Drawing.Size(49, 19)
        Me.txtError.TabIndex = 6
        '
        'frameMode
        '
        Me.frameMode.BackColor = System.Drawing.SystemColors.Control
        Me.frameMode.Controls.Add(Me.optTotal1)
        Me.frameMode.Controls.Add(Me.optTotal3)
        Me.frameMode.Controls.Add(Me.optTotal2)
        Me.frameMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameMode.Location = New System.Drawing.Point(16, 199)
        Me.frameMode.Name = "frameMode"
        Me.frameMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameMode.Size = New System.Drawing.Size(137, 68)
        Me.frameMode.TabIndex = 42
        Me.frameMode.TabStop = False
        Me.frameMode.Text = "輸入の取扱い"
        '
        'optTotal1
        '
        Me.optTotal1.BackColor = System.Drawing.SystemColors.Control
        Me.optTotal1.Checked = True
        Me.optTotal1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTotal1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTotal1.Location = New System.Drawing.Point(16, 16)
        Me.optTotal1.Name = "optTotal1"
        Me.optTotal1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTotal1.Size = New System.Drawing.Size(97, 16)
        Me.optTotal1.TabIndex = 8
        Me.optTotal1.TabStop = True
        Me.optTotal1.Text = "競争輸入型"
        Me.optTotal1.UseVisualStyleBackColor = False
        '
        'optTotal3
        '
        Me.optTotal3.BackColor = System.Drawing.SystemColors.Control
        Me.optTotal3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTotal3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTotal3.Location = New System.Drawing.Point(16, 48)
        Me.optTotal3.Name = "optTotal3"
        Me.optTotal3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTotal3.Size = New System.Drawing.Size(105, 16)
        Me.optTotal3.TabIndex = 10
        Me.optTotal3.TabStop = True
        Me.optTotal3.Text = "混合型"
        Me.optTotal3.UseVisualStyleBackColor = False
        '
        'optTotal2
        '
        Me.optTotal2.BackColor = System.Drawing.SystemColors.Control
        Me.optTotal2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTotal2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTotal2.Location = New System.Drawing.Point(16, 32)
        Me.optTotal2.Name = "optTotal2"
        Me.optTotal2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTotal2.Size = New System.Drawing.Size(97, 16)
        Me.optTotal2.TabIndex = 9
        Me.optTotal2.TabStop = True
        Me.optTotal2.Text = "非競争輸入型"
        Me.optTotal2.UseVisualStyleBackColor = False
        '
        'cmdLGraph
        '
        Me.cmdLGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLGraph.Location = New System.Drawing.Point(296, 74)
        Me.cmdLGraph.Name = "cmdLGraph"
        Me.cmdLGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLGraph.Size = New System.Drawing.Size(49, 23)
        Me.cmdLGraph.TabIndex = 19
        Me.cmdLGraph.Text = "グラフ"
        Me.cmdLGraph.UseVisualStyleBackColor = False
        '
        'cmdIGraph
        '
        Me.cmdIGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIGraph.Location = New System.Drawing.Point(296, 15)
        Me.cmdIGraph.Name = "cmdIGraph"
        Me.cmdIGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIGraph.Size = New System.Drawing.Size(49, 23)
        Me.cmdIGraph.TabIndex = 15
        Me.cmdIGraph.Text = "グラフ"
        Me.cmdIGraph.UseVisualStyleBackColor = False
        '
        'cmdLMatrix
        '
        Me.cmdLMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLMatrix.Location = New System.Drawing.Point(192, 74)
        Me.cmdLMatrix.Name = "cmdLMatrix"
        Me.cmdLMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLMatrix.Size = New System.Drawing.Size(105, 23)
        Me.cmdLMatrix.TabIndex = 18
        Me.cmdLMatrix.Text = "Leontief逆行列"
        Me.cmdLMatrix.UseVisualStyleBackColor = False
        '
        'txtValue
        '
        Me.txtValue.AcceptsReturn = True
        Me.txtValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtValue.Location = New System.Drawing.Point(128, 148)
        Me.txtValue.MaxLength = 0
        Me.txtValue.Name = "txtValue"
        Me.txtValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtValue.Size = New System.Drawing.Size(49, 19)
        Me.txtValue.TabIndex = 5
        '
        'txtImport
        '
        Me.txtImport.AcceptsReturn = True
        Me.txtImport.BackColor = System.Drawing.SystemColors.Window
        Me.txtImport.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtImport.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtImport.Location = New System.Drawing.Point(128, 103)
        Me.txtImport.MaxLength = 0
        Me.txtImport.Name = "txtImport"
        Me.txtImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtImport.Size = New System.Drawing.Size(49, 19)
        Me.txtImport.TabIndex = 3
        '
        'txtDomDemand
        '
        Me.txtDomDemand.AcceptsReturn = True
        Me.txtDomDemand.BackColor = System.Drawing.SystemColors.Window
        Me.txtDomDemand.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDomDemand.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDomDemand.Location = New System.Drawing.Point(128, 59)
        Me.txtDomDemand.MaxLength = 0
        Me.txtDomDemand.Name = "txtDomDemand"
        Me.txtDomDemand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDomDemand.Size = New System.Drawing.Size(49, 19)
        Me.txtDomDemand.TabIndex = 1
        '
        'txtIndustry
        '
        Me.txtIndustry.AcceptsReturn = True
        Me.txtIndustry.BackColor = System.Drawing.SystemColors.Window
        Me.txtIndustry.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIndustry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIndustry.Location = New System.Drawing.Point(128, 37)
        Me.txtIndustry.MaxLength = 0
        Me.txtIndustry.Name = "txtIndustry"
        Me.txtIndustry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIndustry.Size = New System.Drawing.Size(49, 19)
        Me.txtIndustry.TabIndex = 0
        '
        'cmdIMatrix
        '
        Me.cmdIMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIMatrix.Location = New System.Drawing.Point(192, 15)
        Me.cmdIMatrix.Name = "cmdIMatrix"
        Me.cmdIMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIMatrix.Size = New System.Drawing.Size(105, 23)
        Me.cmdIMatrix.TabIndex = 14
        Me.cmdIMatrix.Text = "投入係数表"
        Me.cmdIMatrix.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtUnit)
        Me.Frame2.Controls.Add(Me.cmdUSGraph)
        Me.Frame2.Controls.Add(Me.cmdUStructure)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(192, 273)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(217, 45)
        Me.Frame2.TabIndex = 53
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "単位構造"
        '
        'txtUnit
        '
        Me.txtUnit.AcceptsReturn = True
        Me.txtUnit.BackColor = System.Drawing.SystemColors.Window
        Me.txtUnit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUnit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUnit.Location = New System.Drawing.Point(64, 15)
        Me.txtUnit.MaxLength = 0
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUnit.Size = New System.Drawing.Size(41, 19)
        Me.txtUnit.TabIndex = 30
        '
        'cmdUSGraph
        '
        Me.cmdUSGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUSGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUSGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUSGraph.Location = New System.Drawing.Point(160, 15)
        Me.cmdUSGraph.Name = "cmdUSGraph"
        Me.cmdUSGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUSGraph.Size = New System.Drawing.Size(49, 23)
        Me.cmdUSGraph.TabIndex = 32
        Me.cmdUSGraph.Text = "グラフ"
        Me.cmdUSGraph.UseVisualStyleBackColor = False
        '
        'cmdUStructure
        '
        Me.cmdUStructure.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUStructure.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUStructure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUStructure.Location = New System.Drawing.Point(112, 15)
        Me.cmdUStructure.Name = "cmdUStructure"
        Me.cmdUStructure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUStructure.Size = New System.Drawing.Size(49, 23)
        Me.cmdUStructure.TabIndex = 31
        Me.cmdUStructure.Text = "表"
        Me.cmdUStructure.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(58, 15)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "産業選択"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(24, 7)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(121, 23)
        Me.Label15.TabIndex = 62
        Me.Label15.Text = "産業連関分析"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(462, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(65, 16)
        Me.Label13.TabIndex = 58
        Me.Label13.Text = "基準ページ"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 126)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(105, 15)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "非競争輸入項目数"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(16, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(97, 16)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "輸出項目数"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(16, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(97, 16)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "誤差項目数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(40, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(73, 16)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "輸入項目数"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 148)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(103, 15)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "粗付加価値項目数"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(97, 16)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "国内需要項目数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(56, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(57, 16)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "産業数"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdExpand
        '
        Me.cmdExpand.Location = New System.Drawing.Point(358, 15)
        Me.cmdExpand.Name = "cmdExpand"
        Me.cmdExpand.Size = New System.Drawing.Size(75, 23)
        Me.cmdExpand.TabIndex = 63
        Me.cmdExpand.Text = "拡張メニュー"
        Me.cmdExpand.UseVisualStyleBackColor = True
        '
        'frmIOAnalysis
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(688, 380)
        Me.Controls.Add(Me.cmdExpand)
        Me.Controls.Add(Me.txtPage)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.chkTrans)
        Me.Controls.Add(Me.txtVImport)
        Me.Controls.Add(Me.cmdTotalIndex)
        Me.Controls.Add(Me.cmdValInduceIndex)
        Me.Controls.Add(Me.cmdImpInduceIndex)
        Me.Controls.Add(Me.frameMatrix)
        Me.Controls.Add(Me.cmdImpIndex)
        Me.Controls.Add(Me.txtExport)
        Me.Controls.Add(Me.cmdVMatrix)
        Me.Controls.Add(Me.cmdImpInduce)
        Me.Controls.Add(Me.cmdValInduce)
        Me.Controls.Add(Me.cmdDepend)
        Me.Controls.Add(Me.cmdInduceIndex)
        Me.Controls.Add(Me.cmdInduce)
        Me.Controls.Add(Me.cmdLinkage)
        Me.Controls.Add(Me.cmdDispersion)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.frameMode)
        Me.Controls.Add(Me.cmdLGraph)
        Me.Controls.Add(Me.cmdIGraph)
        Me.Controls.Add(Me.cmdLMatrix)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.txtImport)
        Me.Controls.Add(Me.txtDomDemand)
        Me.Controls.Add(Me.txtIndustry)
        Me.Controls.Add(Me.cmdIMatrix)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(127, 107)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIOAnalysis"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "社会システム分析"
        Me.Frame3.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.frameMatrix.ResumeLayout(False)
        Me.frameMode.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
