Option Strict Off
Option Explicit On
Partial Friend Class frmStm_Reg
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Reg))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdNorm = New System.Windows.Forms.Button()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmdVar = New System.Windows.Forms.Button()
        Me.cmdZan = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdCorrel = New System.Windows.Forms.Button()
        Me.cmdReg = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDW = New System.Windows.Forms.CheckBox()
        Me.chkAIC = New System.Windows.Forms.CheckBox()
        Me.txtFin = New System.Windows.Forms.TextBox()
        Me.txtFout = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.rdbFval = New System.Windows.Forms.RadioButton()
        Me.rdbPin = New System.Windows.Forms.RadioButton()
        Me.cmdVarSet = New System.Windows.Forms.Button()
        Me.txtPin = New System.Windows.Forms.TextBox()
        Me.txtPout = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.cmbSelect = New System.Windows.Forms.ComboBox()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnMDep = New System.Windows.Forms.Button()
        Me.chkNeqVar = New System.Windows.Forms.CheckBox()
        Me.cmdScatFunc = New System.Windows.Forms.Button()
        Me.cmdREdit = New System.Windows.Forms.Button()
        Me.cmdRTest = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkTarget = New System.Windows.Forms.CheckBox()
        Me.cmdPredict = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdNorm
        '
        Me.cmdNorm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNorm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNorm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNorm.Location = New System.Drawing.Point(21, 92)
        Me.cmdNorm.Name = "cmdNorm"
        Me.cmdNorm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNorm.Size = New System.Drawing.Size(112, 24)
        Me.cmdNorm.TabIndex = 1
        Me.cmdNorm.Text = "集計・正規性"
        Me.cmdNorm.UseVisualStyleBackColor = False
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(167, 185)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(112, 24)
        Me.cmdScat.TabIndex = 6
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'cmdVar
        '
        Me.cmdVar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVar.Location = New System.Drawing.Point(167, 127)
        Me.cmdVar.Name = "cmdVar"
        Me.cmdVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVar.Size = New System.Drawing.Size(112, 24)
        Me.cmdVar.TabIndex = 4
        Me.cmdVar.Text = "分散分析表"
        Me.cmdVar.UseVisualStyleBackColor = False
        '
        'cmdZan
        '
        Me.cmdZan.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZan.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZan.Location = New System.Drawing.Point(168, 156)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZan.Size = New System.Drawing.Size(112, 24)
        Me.cmdZan.TabIndex = 5
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(198, 20)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(81, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdCorrel
        '
        Me.cmdCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCorrel.Location = New System.Drawing.Point(167, 92)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCorrel.Size = New System.Drawing.Size(112, 24)
        Me.cmdCorrel.TabIndex = 2
        Me.cmdCorrel.Text = "相関行列"
        Me.cmdCorrel.UseVisualStyleBackColor = False
        '
        'cmdReg
        '
        Me.cmdReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReg.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReg.Location = New System.Drawing.Point(21, 127)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReg.Size = New System.Drawing.Size(112, 24)
        Me.cmdReg.TabIndex = 3
        Me.cmdReg.Text = "重回帰分析"
        Me.cmdReg.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(89, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "重回帰分析"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(191, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "目的変数を最初に"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDW)
        Me.GroupBox1.Controls.Add(Me.chkAIC)
        Me.GroupBox1.Controls.Add(Me.txtFin)
        Me.GroupBox1.Controls.Add(Me.txtFout)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.rdbFval)
        Me.GroupBox1.Controls.Add(Me.rdbPin)
        Me.GroupBox1.Controls.Add(Me.cmdVarSet)
        Me.GroupBox1.Controls.Add(Me.txtPin)
        Me.GroupBox1.Controls.Add(Me.txtPout)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmdSelect)
        Me.GroupBox1.Controls.Add(Me.cmbSelect)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 216)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(258, 104)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "変数自動選択"
        '
        'chkDW
        '
        Me.chkDW.AutoSize = True
        Me.chkDW.Location = New System.Drawing.Point(203, 76)
        Me.chkDW.Name = "chkDW"
        Me.chkDW.Size = New System.Drawing.Size(53, 16)
        Me.chkDW.TabIndex = 15
        Me.chkDW.Text = "DW比"
        Me.chkDW.UseVisualStyleBackColor = True
        '
        'chkAIC
        '
        Me.chkAIC.AutoSize = True
        Me.chkAIC.Location = New System.Drawing.Point(203, 55)
        Me.chkAIC.Name = "chkAIC"
        Me.chkAIC.Size = New System.Drawing.Size(43, 16)
        Me.chkAIC.TabIndex = 14
        Me.chkAIC.Text = "AIC"
        Me.chkAIC.UseVisualStyleBackColor = True
        '
        'txtFin
        '
        Me.txtFin.Location = New System.Drawing.Point(54, 73)
        Me.txtFin.Name = "txtFin"
        Me.txtFin.Size = New System.Drawing.Size(41, 19)
        Me.txtFin.TabIndex = 13
        Me.txtFin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFout
        '
        Me.txtFout.Location = New System.Drawing.Point(144, 73)
        Me.txtFout.Name = "txtFout"
        Me.txtFout.Size = New System.Drawing.Size(41, 19)
        Me.txtFout.TabIndex = 12
        Me.txtFout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(110, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 12)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Fout"
        '
        'rdbFval
        '
        Me.rdbFval.AutoSize = True
        Me.rdbFval.Location = New System.Drawing.Point(11, 75)
        Me.rdbFval.Name = "rdbFval"
        Me.rdbFval.Size = New System.Drawing.Size(39, 16)
        Me.rdbFval.TabIndex = 9
        Me.rdbFval.Text = "Fin"
        Me.rdbFval.UseVisualStyleBackColor = True
        '
        'rdbPin
        '
        Me.rdbPin.AutoSize = True
        Me.rdbPin.Checked = True
        Me.rdbPin.Location = New System.Drawing.Point(11, 55)
        Me.rdbPin.Name = "rdbPin"
        Me.rdbPin.Size = New System.Drawing.Size(39, 16)
        Me.rdbPin.TabIndex = 8
        Me.rdbPin.TabStop = True
        Me.rdbPin.Text = "Pin"
        Me.rdbPin.UseVisualStyleBackColor = True
        '
        'cmdVarSet
        '
        Me.cmdVarSet.Location = New System.Drawing.Point(183, 16)
        Me.cmdVarSet.Name = "cmdVarSet"
        Me.cmdVarSet.Size = New System.Drawing.Size(59, 23)
        Me.cmdVarSet.TabIndex = 7
        Me.cmdVarSet.Text = "設定"
        Me.cmdVarSet.UseVisualStyleBackColor = True
        '
        'txtPin
        '
        Me.txtPin.Location = New System.Drawing.Point(54, 53)
        Me.txtPin.Name = "txtPin"
        Me.txtPin.Size = New System.Drawing.Size(41, 19)
        Me.txtPin.TabIndex = 6
        Me.txtPin.Text = "0.05"
        Me.txtPin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPout
        '
        Me.txtPout.Location = New System.Drawing.Point(144, 53)
        Me.txtPout.Name = "txtPout"
        Me.txtPout.Size = New System.Drawing.Size(41, 19)
        Me.txtPout.TabIndex = 5
        Me.txtPout.Text = "0.10"
        Me.txtPout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(110, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Pout"
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(118, 16)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(59, 23)
        Me.cmdSelect.TabIndex = 1
        Me.cmdSelect.Text = "選択"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'cmbSelect
        '
        Me.cmbSelect.FormattingEnabled = True
        Me.cmbSelect.Location = New System.Drawing.Point(14, 17)
        Me.cmbSelect.Name = "cmbSelect"
        Me.cmbSelect.Size = New System.Drawing.Size(96, 20)
        Me.cmbSelect.TabIndex = 0
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Location = New System.Drawing.Point(19, 41)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(103, 16)
        Me.rdbData1.TabIndex = 16
        Me.rdbData1.Text = "先頭列で群分け"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Checked = True
        Me.rdbData2.Location = New System.Drawing.Point(19, 63)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(141, 16)
        Me.rdbData2.TabIndex = 17
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "群別（通常の１群）データ"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(192, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(87, 16)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "選択して下さい。"
        '
        'BtnMDep
        '
        Me.BtnMDep.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMDep.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnMDep.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnMDep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnMDep.Location = New System.Drawing.Point(21, 185)
        Me.BtnMDep.Name = "BtnMDep"
        Me.BtnMDep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnMDep.Size = New System.Drawing.Size(112, 24)
        Me.BtnMDep.TabIndex = 19
        Me.BtnMDep.Text = "多重共線性について"
        Me.BtnMDep.UseVisualStyleBackColor = False
        '
        'chkNeqVar
        '
        Me.chkNeqVar.AutoSize = True
        Me.chkNeqVar.Location = New System.Drawing.Point(26, 157)
        Me.chkNeqVar.Name = "chkNeqVar"
        Me.chkNeqVar.Size = New System.Drawing.Size(108, 16)
        Me.chkNeqVar.TabIndex = 36
        Me.chkNeqVar.Text = "不均一分散誤差"
        Me.chkNeqVar.UseVisualStyleBackColor = True
        '
        'cmdScatFunc
        '
        Me.cmdScatFunc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScatFunc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScatFunc.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdScatFunc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScatFunc.Location = New System.Drawing.Point(206, 328)
        Me.cmdScatFunc.Name = "cmdScatFunc"
        Me.cmdScatFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScatFunc.Size = New System.Drawing.Size(75, 24)
        Me.cmdScatFunc.TabIndex = 39
        Me.cmdScatFunc.Text = "予測曲線"
        Me.cmdScatFunc.UseVisualStyleBackColor = False
        '
        'cmdREdit
        '
        Me.cmdREdit.Location = New System.Drawing.Point(23, 329)
        Me.cmdREdit.Name = "cmdREdit"
        Me.cmdREdit.Size = New System.Drawing.Size(88, 23)
        Me.cmdREdit.TabIndex = 41
        Me.cmdREdit.Text = "結合仮説編集"
        Me.cmdREdit.UseVisualStyleBackColor = True
        '
        'cmdRTest
        '
        Me.cmdRTest.Location = New System.Drawing.Point(114, 329)
        Me.cmdRTest.Name = "cmdRTest"
        Me.cmdRTest.Size = New System.Drawing.Size(88, 23)
        Me.cmdRTest.TabIndex = 42
        Me.cmdRTest.Text = "結合仮説検定"
        Me.cmdRTest.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(25, 445)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(185, 12)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "注）@で始まる行名は予測データです。"
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(91, 364)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 46
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdPredict
        '
        Me.cmdPredict.Location = New System.Drawing.Point(189, 360)
        Me.cmdPredict.Name = "cmdPredict"
        Me.cmdPredict.Size = New System.Drawing.Size(90, 23)
        Me.cmdPredict.TabIndex = 45
        Me.cmdPredict.Text = "新データ予測"
        Me.cmdPredict.UseVisualStyleBackColor = True
        '
        'frmStm_Reg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(302, 402)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdPredict)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdRTest)
        Me.Controls.Add(Me.cmdREdit)
        Me.Controls.Add(Me.cmdScatFunc)
        Me.Controls.Add(Me.chkNeqVar)
        Me.Controls.Add(Me.BtnMDep)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdNorm)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdVar)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_Reg"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "多変量解析"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
	'************************************************
	'
	'   単回帰のために追加する変数やサブルーチンなど
	'************************************************
	Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrel.Click
		' Any runtime error jumps to L1, which shows whatever g_message holds at that moment.
		On Error GoTo L1
		' This default message is what L1 shows unless a later step replaces it; set_correl, for
		' example, replaces it with its own message when it fails.
		g_message = "処理できません。"
		Dim col2 As Integer
		Dim c As Integer
		Dim d As Integer
		Dim col1 As Integer
		Dim i As Integer
		Dim datasum As Double
		Dim covsum As Double
		Dim pat() As Integer
		Dim mean(,) As Double
		Dim mean2(,,) As Double
		Dim corr(,,) As Double
		Dim flg As Integer
		Dim row As Integer

		If rdbData1.Checked = True Then    '先頭列で項目
			' The first column only names the group, so at least two data columns must remain
			' beside it.
			If gs_pvarnumber < 3 Then
				g_message = "変数を３つ以上選んで下さい。"
				GoTo L1
			End If
			'項目別相関
			flg = 1
			' stat_makedata takes the layout mode in flg and returns 1 on failure.
			flg = stat_makedata(flg)
			If flg = 1 Then GoTo L1

			' Both group loops and the size of every array below depend on category, so it must be
			' set before col2 is derived.
			category = gs_category
			' Columns are stored as one block per group; for example, 9 columns in 3 groups gives
			' 3 columns per group.
			col2 = gs_varnumber \ category

			ReDim pat(category - 1)
			For d = 0 To category - 1
				' The group size is taken from the first column of its block, so all columns in a
				' group are assumed to have that many records.
				pat(d) = gs_recnumber(d * col2)
			Next 

			' Each group's mean divides by that group's own record count pat(d), not by a shared
			' count.
			ReDim mean(category - 1, col2 - 1)
			For d = 0 To category - 1
				For row = 0 To col2 - 1 : datasum = 0 : For c = 0 To pat(d) - 1
						datasum = datasum + gs_data(c, d * col2 + row)
					Next : mean(d, row) = datasum / (pat(d)) : Next
			Next 

			ReDim mean2(category - 1, col2 - 1, col2 - 1)
			ReDim corr(category - 1, col2 - 1, col2 - 1)

			' Each covariance is computed as mean of products minus product of means, dividing by
			' n rather than n-1. For example, x = 1, 2, 3 gives 14/3 - 4 = 2/3. The divisor
			' cancels when these values are turned into correlations.
			For d = 0 To category - 1
				For row = 0 To col2 - 1 : For col1 = 0 To col2 - 1 : covsum = 0 : For i = 0 To pat(d) - 1
							covsum = covsum + gs_data(i, d * col2 + row) * gs_data(i, d * col2 + col1)
						Next : mean2(d, row, col1) = covsum / (pat(d)) - mean(d, row) * mean(d, col1) : Next : Next
			Next 

			For d = 0 To category - 1
				For row = 0 To col2 - 1 : For col1 = 0 To col2 - 1
						' The diagonal entries of mean2 hold each column's variance, so this
						' divides the covariance by the product of standard deviations.
						corr(d, row, col1) = mean2(d, row, col1) / ((mean2(d, row, row) * mean2(d, col1, col1)) ^ 0.5)
					Next : Next
			Next 

			' Each group uses one heading row plus col2 rows; for example, 3 groups of 3 gives 12
			' rows after the name row.
			g_resgridrow = (col2 + 1) * category
			g_resgridcol = col2
			g_resgridcaption = "相関係数"
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)

			For row = 0 To col2 - 1
				' Index 0 of gs_orgname is skipped, because the first chosen column is the
				' grouping column and is not a data column.
				g_resgriddata(0, row + 1) = gs_orgname(row + 1)
			Next 

			For d = 0 To category - 1
				' Each group's heading row is at d*(col2+1)+1, with its variable rows right after
				' it. For example, with col2 = 3, group 0 uses rows 1 to 4 and group 1 starts at
				' row 5.
				g_resgriddata(d * (col2 + 1) + 1, 0) = "群 " & gs_catname1(d)
				For row = 0 To col2 - 1
					g_resgriddata(d * (col2 + 1) + row + 2, 0) = gs_orgname(row + 1)
				Next 
				For row = 0 To col2 - 1 : For col1 = 0 To col2 - 1
						If row = col1 Then : g_resgriddata(d * (col2 + 1) + row + 2, col1 + 1) = Format(1, "")
						End If
						g_resgriddata(d * (col2 + 1) + row + 2, col1 + 1) = Format(corr(d, row, col1), "")
					Next : Next
			Next 

		Else '通常の相関行列
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			' Mode 4 is the flag passed for the ordinary layout, where every selected column is a
			' variable.
			flg = 4
			flg = stat_makedata(flg)
			If flg = 1 Then GoTo L1

			' These class-level arrays are sized fresh on each run. set_covar fills covar, and
			' set_correl then fills rcorrel and pcorrel from it.
			ReDim covar(gs_varnumber - 1, gs_varnumber - 1)
			ReDim rcorrel(gs_varnumber - 1, gs_varnumber - 1)
			ReDim pcorrel(gs_varnumber - 1, gs_varnumber - 1)

			For row = 0 To gs_varnumber - 1
				For col1 = 0 To gs_varnumber - 1
					flg = set_covar(row, col1)
					If flg = 1 Then GoTo L1
				Next 
			Next 

			' This runs after all covariances are set, because set_correl reads the diagonal
			' entries covar(row,row) and covar(col,col).
			For row = 0 To gs_varnumber - 1
				For col1 = 0 To gs_varnumber - 1
					flg = set_correl(row, col1)
					If flg = 1 Then GoTo L1
				Next 
			Next 


			' Row 0 and column 0 hold the variable names, so the grid has one row and one column
			' per variable after them.
			g_resgridrow = gs_varnumber
			g_resgridcol = gs_varnumber
			g_resgridcaption = "相関係数"
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)

			For row = 1 To gs_varnumber
				g_resgriddata(0, row) = gs_varname(row - 1)
				g_resgriddata(row, 0) = gs_varname(row - 1)
			Next 

			For row = 1 To gs_varnumber
				For col1 = 1 To gs_varnumber
					If row = col1 Then : g_resgriddata(row, col1) = Format(1, "")
					End If
					g_resgriddata(row, col1) = Format(rcorrel(row - 1, col1 - 1), "")
				Next 
			Next 

		End If
		If IsNothing(g_frmResultGrid) = False Then
			' Only one result window is kept open at a time.
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		' The data area starting at row 1 and column 1 is given the format string "0.000", which
		' leaves the name row and name column as they are.
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
	Private Function set_correl(ByRef row As Integer, ByRef col As Integer) As Integer
		On Error GoTo L0
		Dim recnumber As Integer
		Dim x As Double
		Dim d As Double
		Dim mean As Double

		' The count of the first column is used as n for every pair, so all columns are taken to
		' have the same number of records.
		recnumber = gs_recnumber(0)
		x = covar(row, col) / ((covar(row, row) * covar(col, col)) ^ 0.5)
		If row = col Then
			'同一変数同士であれば0
			d = 0  'dにt値を返す
			mean = 0  'meanにp値を返す
		Else
			' t = r·√(n-2)/√(1-r²) with n-2 degrees of freedom; for example, r=0.6 and n=27 give
			' 0.6·5/0.8 = 3.75.
			d = x * ((recnumber - 2) ^ 0.5) / ((1 - x ^ 2) ^ 0.5)
			' pt_dist receives the degrees of freedom and the t value, and its result is stored as
			' the p value.
			mean = pt_dist(recnumber - 2, d)
		End If
		' The callers run this for every (row, col) pair, so both halves of the symmetric matrices
		' get filled.
		rcorrel(row, col) = x
		pcorrel(row, col) = mean

		set_correl = 0
		Exit Function

L0: 
		g_message = "相関とその検定に問題があります。(set_correl)"
		set_correl = 1
	End Function
	''' <summary>
	''' Computes the mean and the n-1 variance of one column of gs_data over gs_recnumber(0) rows,
	''' and stores them in gs_mean and gs_var. It returns 0 on success and 1 after an error.
	''' </summary>
	Private Function set_mean(ByRef col As Integer) As Integer
		On Error GoTo L0
		Dim row As Integer
		Dim recnumber As Integer
		Dim datasum As Double
		Dim datasum2 As Double
		Dim mean As Double
		Dim var As Double

		recnumber = gs_recnumber(0)

		datasum = 0 : datasum2 = 0
		' Both the sum and the sum of squares are built in one pass over the rows.
		For row = 0 To recnumber - 1
			datasum = datasum + gs_data(row, col) : datasum2 = datasum2 + gs_data(row, col) ^ 2
		Next 
		mean = datasum / recnumber
		' (Σx² - n·mean²)/(n-1); for example, data 1, 2, 3 gives 14/2 - 4·3/2 = 1.
		var = datasum2 / (recnumber - 1) - (mean ^ 2) * (recnumber) / (recnumber - 1)
		gs_mean(col) = mean
		gs_var(col) = var
		set_mean = 0
		Exit Function
L0: 
		g_message = "平均と分散の計算に問題があります。"
		set_mean = 1

	End Function
End Class
