Partial Class frmStm_Disc
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		'作成元は Windows フォーム デザイナで使用されます。
		components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Disc))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdNorm = New System.Windows.Forms.Button()
        Me.txtGroup = New System.Windows.Forms.TextBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.optLoss2 = New System.Windows.Forms.RadioButton()
        Me.optLoss1 = New System.Windows.Forms.RadioButton()
        Me.txtLoss = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.optProb1 = New System.Windows.Forms.RadioButton()
        Me.txtProb = New System.Windows.Forms.TextBox()
        Me.optProb3 = New System.Windows.Forms.RadioButton()
        Me.optProb2 = New System.Windows.Forms.RadioButton()
        Me.cmdScore1 = New System.Windows.Forms.Button()
        Me.cmdDisc1 = New System.Windows.Forms.Button()
        Me.cmdCovartest = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cmdScore3 = New System.Windows.Forms.Button()
        Me.cmdDisc3 = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdCDisc = New System.Windows.Forms.Button()
        Me.cmdCScore = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkStandard = New System.Windows.Forms.CheckBox()
        Me.chkRevy = New System.Windows.Forms.CheckBox()
        Me.chkRevx = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtStd = New System.Windows.Forms.TextBox()
        Me.cmdAxis = New System.Windows.Forms.Button()
        Me.optScat2 = New System.Windows.Forms.RadioButton()
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox()
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox()
        Me.optScat1 = New System.Windows.Forms.RadioButton()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkTarget = New System.Windows.Forms.CheckBox()
        Me.cmdNewPredict = New System.Windows.Forms.Button()
        Me.Frame3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdNorm
        '
        Me.cmdNorm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNorm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNorm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNorm.Location = New System.Drawing.Point(229, 60)
        Me.cmdNorm.Name = "cmdNorm"
        Me.cmdNorm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNorm.Size = New System.Drawing.Size(104, 23)
        Me.cmdNorm.TabIndex = 11
        Me.cmdNorm.Text = "正規性の検定"
        Me.cmdNorm.UseVisualStyleBackColor = False
        '
        'txtGroup
        '
        Me.txtGroup.AcceptsReturn = True
        Me.txtGroup.BackColor = System.Drawing.SystemColors.Window
        Me.txtGroup.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGroup.Location = New System.Drawing.Point(137, 67)
        Me.txtGroup.MaxLength = 0
        Me.txtGroup.Name = "txtGroup"
        Me.txtGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGroup.Size = New System.Drawing.Size(41, 19)
        Me.txtGroup.TabIndex = 3
        Me.txtGroup.Text = "2"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.optLoss2)
        Me.Frame3.Controls.Add(Me.optLoss1)
        Me.Frame3.Controls.Add(Me.txtLoss)
        Me.Frame3.Controls.Add(Me.Label9)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(24, 197)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(184, 97)
        Me.Frame3.TabIndex = 20
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "誤判別損失"
        '
        'optLoss2
        '
        Me.optLoss2.BackColor = System.Drawing.SystemColors.Control
        Me.optLoss2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLoss2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLoss2.Location = New System.Drawing.Point(16, 32)
        Me.optLoss2.Name = "optLoss2"
        Me.optLoss2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLoss2.Size = New System.Drawing.Size(144, 16)
        Me.optLoss2.TabIndex = 9
        Me.optLoss2.TabStop = True
        Me.optLoss2.Text = "指定する （カンマ区切り）"
        Me.optLoss2.UseVisualStyleBackColor = False
        '
        'optLoss1
        '
        Me.optLoss1.BackColor = System.Drawing.SystemColors.Control
        Me.optLoss1.Checked = True
        Me.optLoss1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLoss1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLoss1.Location = New System.Drawing.Point(16, 15)
        Me.optLoss1.Name = "optLoss1"
        Me.optLoss1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLoss1.Size = New System.Drawing.Size(97, 15)
        Me.optLoss1.TabIndex = 8
        Me.optLoss1.TabStop = True
        Me.optLoss1.Text = "各群 1 とする"
        Me.optLoss1.UseVisualStyleBackColor = False
        '
        'txtLoss
        '
        Me.txtLoss.AcceptsReturn = True
        Me.txtLoss.BackColor = System.Drawing.SystemColors.Window
        Me.txtLoss.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLoss.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLoss.Location = New System.Drawing.Point(32, 48)
        Me.txtLoss.MaxLength = 0
        Me.txtLoss.Name = "txtLoss"
        Me.txtLoss.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLoss.Size = New System.Drawing.Size(120, 19)
        Me.txtLoss.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(24, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(153, 16)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "各群を他群と誤判別する損失"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optProb1)
        Me.Frame1.Controls.Add(Me.txtProb)
        Me.Frame1.Controls.Add(Me.optProb3)
        Me.Frame1.Controls.Add(Me.optProb2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(24, 94)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(184, 94)
        Me.Frame1.TabIndex = 19
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "生起確率"
        '
        'optProb1
        '
        Me.optProb1.BackColor = System.Drawing.SystemColors.Control
        Me.optProb1.Checked = True
        Me.optProb1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optProb1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProb1.Location = New System.Drawing.Point(16, 15)
        Me.optProb1.Name = "optProb1"
        Me.optProb1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optProb1.Size = New System.Drawing.Size(81, 16)
        Me.optProb1.TabIndex = 4
        Me.optProb1.TabStop = True
        Me.optProb1.Text = "各群同じ"
        Me.optProb1.UseVisualStyleBackColor = False
        '
        'txtProb
        '
        Me.txtProb.AcceptsReturn = True
        Me.txtProb.BackColor = System.Drawing.SystemColors.Window
        Me.txtProb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProb.Location = New System.Drawing.Point(32, 66)
        Me.txtProb.MaxLength = 0
        Me.txtProb.Name = "txtProb"
        Me.txtProb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProb.Size = New System.Drawing.Size(120, 19)
        Me.txtProb.TabIndex = 7
        '
        'optProb3
        '
        Me.optProb3.BackColor = System.Drawing.SystemColors.Control
        Me.optProb3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optProb3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProb3.Location = New System.Drawing.Point(16, 47)
        Me.optProb3.Name = "optProb3"
        Me.optProb3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optProb3.Size = New System.Drawing.Size(144, 16)
        Me.optProb3.TabIndex = 6
        Me.optProb3.Text = "指定する （カンマ区切り）"
        Me.optProb3.UseVisualStyleBackColor = False
        '
        'optProb2
        '
        Me.optProb2.BackColor = System.Drawing.SystemColors.Control
        Me.optProb2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optProb2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProb2.Location = New System.Drawing.Point(16, 31)
        Me.optProb2.Name = "optProb2"
        Me.optProb2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optProb2.Size = New System.Drawing.Size(105, 15)
        Me.optProb2.TabIndex = 5
        Me.optProb2.Text = "データ数から"
        Me.optProb2.UseVisualStyleBackColor = False
        '
        'cmdScore1
        '
        Me.cmdScore1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScore1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScore1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScore1.Location = New System.Drawing.Point(13, 44)
        Me.cmdScore1.Name = "cmdScore1"
        Me.cmdScore1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScore1.Size = New System.Drawing.Size(79, 23)
        Me.cmdScore1.TabIndex = 14
        Me.cmdScore1.Text = "判別得点"
        Me.cmdScore1.UseVisualStyleBackColor = False
        '
        'cmdDisc1
        '
        Me.cmdDisc1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDisc1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDisc1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDisc1.Location = New System.Drawing.Point(13, 15)
        Me.cmdDisc1.Name = "cmdDisc1"
        Me.cmdDisc1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDisc1.Size = New System.Drawing.Size(79, 23)
        Me.cmdDisc1.TabIndex = 13
        Me.cmdDisc1.Text = "判別分析"
        Me.cmdDisc1.UseVisualStyleBackColor = False
        '
        'cmdCovartest
        '
        Me.cmdCovartest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCovartest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCovartest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCovartest.Location = New System.Drawing.Point(339, 60)
        Me.cmdCovartest.Name = "cmdCovartest"
        Me.cmdCovartest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCovartest.Size = New System.Drawing.Size(104, 23)
        Me.cmdCovartest.TabIndex = 12
        Me.cmdCovartest.Text = "等共分散の検定"
        Me.cmdCovartest.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cmdScore3)
        Me.Frame2.Controls.Add(Me.cmdDisc3)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(339, 94)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(116, 77)
        Me.Frame2.TabIndex = 18
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "3群以上（2群も可）"
        '
        'cmdScore3
        '
        Me.cmdScore3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScore3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScore3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScore3.Location = New System.Drawing.Point(18, 44)
        Me.cmdScore3.Name = "cmdScore3"
        Me.cmdScore3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScore3.Size = New System.Drawing.Size(80, 23)
        Me.cmdScore3.TabIndex = 16
        Me.cmdScore3.Text = "判別得点"
        Me.cmdScore3.UseVisualStyleBackColor = False
        '
        'cmdDisc3
        '
        Me.cmdDisc3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDisc3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDisc3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDisc3.Location = New System.Drawing.Point(18, 15)
        Me.cmdDisc3.Name = "cmdDisc3"
        Me.cmdDisc3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDisc3.Size = New System.Drawing.Size(79, 23)
        Me.cmdDisc3.TabIndex = 15
        Me.cmdDisc3.Text = "判別分析"
        Me.cmdDisc3.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(364, 26)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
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
        Me.optData1.Size = New System.Drawing.Size(113, 16)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(24, 64)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(105, 24)
        Me.optData2.TabIndex = 2
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(184, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(17, 16)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "群"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(81, 15)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "判別分析"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdDisc1)
        Me.GroupBox1.Controls.Add(Me.cmdScore1)
        Me.GroupBox1.Location = New System.Drawing.Point(228, 94)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(105, 77)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2群"
        '
        'cmdCDisc
        '
        Me.cmdCDisc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCDisc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCDisc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCDisc.Location = New System.Drawing.Point(13, 18)
        Me.cmdCDisc.Name = "cmdCDisc"
        Me.cmdCDisc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCDisc.Size = New System.Drawing.Size(88, 23)
        Me.cmdCDisc.TabIndex = 13
        Me.cmdCDisc.Text = "正準判別分析"
        Me.cmdCDisc.UseVisualStyleBackColor = False
        '
        'cmdCScore
        '
        Me.cmdCScore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCScore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCScore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCScore.Location = New System.Drawing.Point(121, 18)
        Me.cmdCScore.Name = "cmdCScore"
        Me.cmdCScore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCScore.Size = New System.Drawing.Size(88, 23)
        Me.cmdCScore.TabIndex = 14
        Me.cmdCScore.Text = "正準判別得点"
        Me.cmdCScore.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.chkStandard)
        Me.GroupBox3.Controls.Add(Me.chkRevy)
        Me.GroupBox3.Controls.Add(Me.chkRevx)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtStd)
        Me.GroupBox3.Controls.Add(Me.cmdCScore)
        Me.GroupBox3.Controls.Add(Me.cmdCDisc)
        Me.GroupBox3.Controls.Add(Me.cmdAxis)
        Me.GroupBox3.Controls.Add(Me.optScat2)
        Me.GroupBox3.Controls.Add(Me.cmbAxis2)
        Me.GroupBox3.Controls.Add(Me.cmbAxis1)
        Me.GroupBox3.Controls.Add(Me.optScat1)
        Me.GroupBox3.Controls.Add(Me.cmdScat)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(228, 182)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(227, 150)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "正準判別分析"
        '
        'chkStandard
        '
        Me.chkStandard.AutoSize = True
        Me.chkStandard.Location = New System.Drawing.Point(149, 48)
        Me.chkStandard.Name = "chkStandard"
        Me.chkStandard.Size = New System.Drawing.Size(60, 16)
        Me.chkStandard.TabIndex = 27
        Me.chkStandard.Text = "標準化"
        Me.chkStandard.UseVisualStyleBackColor = True
        '
        'chkRevy
        '
        Me.chkRevy.AutoSize = True
        Me.chkRevy.Location = New System.Drawing.Point(139, 93)
        Me.chkRevy.Name = "chkRevy"
        Me.chkRevy.Size = New System.Drawing.Size(48, 16)
        Me.chkRevy.TabIndex = 26
        Me.chkRevy.Text = "反転"
        Me.chkRevy.UseVisualStyleBackColor = True
        '
        'chkRevx
        '
        Me.chkRevx.AutoSize = True
        Me.chkRevx.Location = New System.Drawing.Point(139, 69)
        Me.chkRevx.Name = "chkRevx"
        Me.chkRevx.Size = New System.Drawing.Size(48, 16)
        Me.chkRevx.TabIndex = 25
        Me.chkRevx.Text = "反転"
        Me.chkRevx.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(109, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "σ"
        '
        'txtStd
        '
        Me.txtStd.Location = New System.Drawing.Point(71, 121)
        Me.txtStd.Name = "txtStd"
        Me.txtStd.Size = New System.Drawing.Size(34, 19)
        Me.txtStd.TabIndex = 23
        Me.txtStd.Text = "1.5"
        '
        'cmdAxis
        '
        Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAxis.Location = New System.Drawing.Point(13, 118)
        Me.cmdAxis.Name = "cmdAxis"
        Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAxis.Size = New System.Drawing.Size(51, 23)
        Me.cmdAxis.TabIndex = 14
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
        '
        'optScat2
        '
        Me.optScat2.BackColor = System.Drawing.SystemColors.Control
        Me.optScat2.Checked = True
        Me.optScat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optScat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optScat2.Location = New System.Drawing.Point(70, 47)
        Me.optScat2.Name = "optScat2"
        Me.optScat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optScat2.Size = New System.Drawing.Size(64, 16)
        Me.optScat2.TabIndex = 13
        Me.optScat2.TabStop = True
        Me.optScat2.Text = "判別値"
        Me.optScat2.UseVisualStyleBackColor = False
        '
        'cmbAxis2
        '
        Me.cmbAxis2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis2.Location = New System.Drawing.Point(35, 91)
        Me.cmbAxis2.Name = "cmbAxis2"
        Me.cmbAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis2.Size = New System.Drawing.Size(95, 20)
        Me.cmbAxis2.TabIndex = 16
        '
        'cmbAxis1
        '
        Me.cmbAxis1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis1.Location = New System.Drawing.Point(35, 67)
        Me.cmbAxis1.Name = "cmbAxis1"
        Me.cmbAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis1.Size = New System.Drawing.Size(95, 20)
        Me.cmbAxis1.TabIndex = 15
        '
        'optScat1
        '
        Me.optScat1.BackColor = System.Drawing.SystemColors.Control
        Me.optScat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optScat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optScat1.Location = New System.Drawing.Point(13, 47)
        Me.optScat1.Name = "optScat1"
        Me.optScat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optScat1.Size = New System.Drawing.Size(64, 16)
        Me.optScat1.TabIndex = 12
        Me.optScat1.Text = "実測値"
        Me.optScat1.UseVisualStyleBackColor = False
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(137, 118)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(72, 23)
        Me.cmdScat.TabIndex = 17
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(11, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(25, 16)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "y軸"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(11, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(25, 15)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "x軸"
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(28, 307)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 50
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdNewPredict
        '
        Me.cmdNewPredict.Location = New System.Drawing.Point(124, 303)
        Me.cmdNewPredict.Name = "cmdNewPredict"
        Me.cmdNewPredict.Size = New System.Drawing.Size(84, 23)
        Me.cmdNewPredict.TabIndex = 49
        Me.cmdNewPredict.Text = "新データ予測"
        Me.cmdNewPredict.UseVisualStyleBackColor = True
        '
        'frmStm_Disc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(478, 349)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdNewPredict)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdNorm)
        Me.Controls.Add(Me.txtGroup)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdCovartest)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_Disc"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "多変量解析"
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
