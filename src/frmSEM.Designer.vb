Partial Class frmSEM
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdStrEquation = New System.Windows.Forms.Button
        Me.txtDataPage = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdRepEquation = New System.Windows.Forms.Button
        Me.cmdRepzz = New System.Windows.Forms.Button
        Me.cmdRepee = New System.Windows.Forms.Button
        Me.cmdRepabeeba = New System.Windows.Forms.Button
        Me.cmdRepbeeb = New System.Windows.Forms.Button
        Me.cmdRepiainv = New System.Windows.Forms.Button
        Me.cmdRepia = New System.Windows.Forms.Button
        Me.rdbData1 = New System.Windows.Forms.RadioButton
        Me.rdbData2 = New System.Windows.Forms.RadioButton
        Me.rdbData3 = New System.Windows.Forms.RadioButton
        Me.chkSeed = New System.Windows.Forms.CheckBox
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtLoop = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtDiff = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtError = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmdEquation = New System.Windows.Forms.Button
        Me.chkStandard = New System.Windows.Forms.CheckBox
        Me.cmdPMatrix = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtStoptime = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cmdSigmat = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbEst2 = New System.Windows.Forms.RadioButton
        Me.rdbEst1 = New System.Windows.Forms.RadioButton
        Me.cmdObject = New System.Windows.Forms.Button
        Me.txtRand = New System.Windows.Forms.TextBox
        Me.cmdMenu = New System.Windows.Forms.Button
        Me.cmdGEdit = New System.Windows.Forms.Button
        Me.cmdGInput = New System.Windows.Forms.Button
        Me.cmdEval = New System.Windows.Forms.Button
        Me.cmdAnalyze = New System.Windows.Forms.Button
        Me.lblAnalyze = New System.Windows.Forms.Label
        Me.cmdGOutput = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdGAdd = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMCMCNo = New System.Windows.Forms.TextBox
        Me.txtMCMCAvand = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdbGraph = New System.Windows.Forms.RadioButton
        Me.rdbGrid = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "共分散構造分析"
        '
        'cmdStrEquation
        '
        Me.cmdStrEquation.Location = New System.Drawing.Point(326, 51)
        Me.cmdStrEquation.Name = "cmdStrEquation"
        Me.cmdStrEquation.Size = New System.Drawing.Size(86, 23)
        Me.cmdStrEquation.TabIndex = 1
        Me.cmdStrEquation.Text = "構造方程式"
        Me.cmdStrEquation.UseVisualStyleBackColor = True
        '
        'txtDataPage
        '
        Me.txtDataPage.Location = New System.Drawing.Point(95, 40)
        Me.txtDataPage.Name = "txtDataPage"
        Me.txtDataPage.Size = New System.Drawing.Size(33, 19)
        Me.txtDataPage.TabIndex = 5
        Me.txtDataPage.Text = "1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "データページ"
        '
        'cmdRepEquation
        '
        Me.cmdRepEquation.Location = New System.Drawing.Point(326, 281)
        Me.cmdRepEquation.Name = "cmdRepEquation"
        Me.cmdRepEquation.Size = New System.Drawing.Size(86, 23)
        Me.cmdRepEquation.TabIndex = 8
        Me.cmdRepEquation.Text = "丁度方程式"
        Me.cmdRepEquation.UseVisualStyleBackColor = True
        '
        'cmdRepzz
        '
        Me.cmdRepzz.Location = New System.Drawing.Point(326, 252)
        Me.cmdRepzz.Name = "cmdRepzz"
        Me.cmdRepzz.Size = New System.Drawing.Size(86, 23)
        Me.cmdRepzz.TabIndex = 9
        Me.cmdRepzz.Text = "zz行列"
        Me.cmdRepzz.UseVisualStyleBackColor = True
        '
        'cmdRepee
        '
        Me.cmdRepee.Location = New System.Drawing.Point(326, 136)
        Me.cmdRepee.Name = "cmdRepee"
        Me.cmdRepee.Size = New System.Drawing.Size(86, 23)
        Me.cmdRepee.TabIndex = 10
        Me.cmdRepee.Text = "ee行列"
        Me.cmdRepee.UseVisualStyleBackColor = True
        '
        'cmdRepabeeba
        '
        Me.cmdRepabeeba.Location = New System.Drawing.Point(326, 194)
        Me.cmdRepabeeba.Name = "cmdRepabeeba"
        Me.cmdRepabeeba.Size = New System.Drawing.Size(86, 23)
        Me.cmdRepabeeba.TabIndex = 11
        Me.cmdRepabeeba.Text = "ABeeBA行列"
        Me.cmdRepabeeba.UseVisualStyleBackColor = True
        '
        'cmdRepbeeb
        '
        Me.cmdRepbeeb.Location = New System.Drawing.Point(326, 165)
        Me.cmdRepbeeb.Name = "cmdRepbeeb"
        Me.cmdRepbeeb.Size = New System.Drawing.Size(86, 23)
        Me.cmdRepbeeb.TabIndex = 12
        Me.cmdRepbeeb.Text = "BeeB行列"
        Me.cmdRepbeeb.UseVisualStyleBackColor = True
        '
        'cmdRepiainv
        '
        Me.cmdRepiainv.Location = New System.Drawing.Point(326, 107)
        Me.cmdRepiainv.Name = "cmdRepiainv"
        Me.cmdRepiainv.Size = New System.Drawing.Size(86, 23)
        Me.cmdRepiainv.TabIndex = 13
        Me.cmdRepiainv.Text = "(I-A)逆行列"
        Me.cmdRepiainv.UseVisualStyleBackColor = True
        '
        'cmdRepia
        '
        Me.cmdRepia.Location = New System.Drawing.Point(326, 78)
        Me.cmdRepia.Name = "cmdRepia"
        Me.cmdRepia.Size = New System.Drawing.Size(86, 23)
        Me.cmdRepia.TabIndex = 14
        Me.cmdRepia.Text = "(I-A)行列"
        Me.cmdRepia.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Location = New System.Drawing.Point(31, 105)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(94, 16)
        Me.rdbData1.TabIndex = 15
        Me.rdbData1.Text = "データ利用なし"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Checked = True
        Me.rdbData2.Location = New System.Drawing.Point(31, 62)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(69, 16)
        Me.rdbData2.TabIndex = 16
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "データから"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'rdbData3
        '
        Me.rdbData3.AutoSize = True
        Me.rdbData3.Location = New System.Drawing.Point(31, 84)
        Me.rdbData3.Name = "rdbData3"
        Me.rdbData3.Size = New System.Drawing.Size(89, 16)
        Me.rdbData3.TabIndex = 17
        Me.rdbData3.Text = "相関行列から"
        Me.rdbData3.UseVisualStyleBackColor = True
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(157, 274)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 92
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(117, 274)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 91
        Me.txtSeed.Text = "1"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(112, 258)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 16)
        Me.Label16.TabIndex = 90
        Me.Label16.Text = "乱数Seed"
        '
        'txtLoop
        '
        Me.txtLoop.Location = New System.Drawing.Point(215, 274)
        Me.txtLoop.Name = "txtLoop"
        Me.txtLoop.Size = New System.Drawing.Size(56, 19)
        Me.txtLoop.TabIndex = 89
        Me.txtLoop.Text = "100"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(208, 258)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 88
        Me.Label14.Text = "ループ回数"
        '
        'txtDiff
        '
        Me.txtDiff.Location = New System.Drawing.Point(39, 317)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(56, 19)
        Me.txtDiff.TabIndex = 85
        Me.txtDiff.Text = "0.001"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(31, 301)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 84
        Me.Label12.Text = "微分分割値"
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(109, 317)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(56, 19)
        Me.txtError.TabIndex = 83
        Me.txtError.Text = "0.00001"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(101, 301)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 82
        Me.Label11.Text = "収束値"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(32, 258)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 80
        Me.Label10.Text = "乱数発生回数"
        '
        'cmdEquation
        '
        Me.cmdEquation.Location = New System.Drawing.Point(326, 391)
        Me.cmdEquation.Name = "cmdEquation"
        Me.cmdEquation.Size = New System.Drawing.Size(86, 23)
        Me.cmdEquation.TabIndex = 77
        Me.cmdEquation.Text = "丁度解"
        '
        'chkStandard
        '
        Me.chkStandard.AutoSize = True
        Me.chkStandard.Checked = True
        Me.chkStandard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStandard.Location = New System.Drawing.Point(229, 395)
        Me.chkStandard.Name = "chkStandard"
        Me.chkStandard.Size = New System.Drawing.Size(72, 16)
        Me.chkStandard.TabIndex = 93
        Me.chkStandard.Text = "標準化解"
        Me.chkStandard.UseVisualStyleBackColor = True
        Me.chkStandard.Visible = False
        '
        'cmdPMatrix
        '
        Me.cmdPMatrix.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPMatrix.Location = New System.Drawing.Point(170, 194)
        Me.cmdPMatrix.Name = "cmdPMatrix"
        Me.cmdPMatrix.Size = New System.Drawing.Size(108, 23)
        Me.cmdPMatrix.TabIndex = 94
        Me.cmdPMatrix.Text = "推定値"
        Me.cmdPMatrix.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(220, 318)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 16)
        Me.Label18.TabIndex = 98
        Me.Label18.Text = "秒"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStoptime
        '
        Me.txtStoptime.Location = New System.Drawing.Point(182, 318)
        Me.txtStoptime.Name = "txtStoptime"
        Me.txtStoptime.Size = New System.Drawing.Size(34, 19)
        Me.txtStoptime.TabIndex = 97
        Me.txtStoptime.Text = "300"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(175, 299)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 16)
        Me.Label17.TabIndex = 96
        Me.Label17.Text = "最大計算時間"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdSigmat
        '
        Me.cmdSigmat.Location = New System.Drawing.Point(326, 223)
        Me.cmdSigmat.Name = "cmdSigmat"
        Me.cmdSigmat.Size = New System.Drawing.Size(86, 23)
        Me.cmdSigmat.TabIndex = 99
        Me.cmdSigmat.Text = "Σ行列"
        Me.cmdSigmat.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbEst2)
        Me.GroupBox1.Controls.Add(Me.rdbEst1)
        Me.GroupBox1.Location = New System.Drawing.Point(148, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(130, 52)
        Me.GroupBox1.TabIndex = 100
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "推定法"
        '
        'rdbEst2
        '
        Me.rdbEst2.AutoSize = True
        Me.rdbEst2.Checked = True
        Me.rdbEst2.Location = New System.Drawing.Point(16, 32)
        Me.rdbEst2.Name = "rdbEst2"
        Me.rdbEst2.Size = New System.Drawing.Size(105, 16)
        Me.rdbEst2.TabIndex = 1
        Me.rdbEst2.TabStop = True
        Me.rdbEst2.Text = "最尤法（MCMC）"
        Me.rdbEst2.UseVisualStyleBackColor = True
        '
        'rdbEst1
        '
        Me.rdbEst1.AutoSize = True
        Me.rdbEst1.Location = New System.Drawing.Point(16, 16)
        Me.rdbEst1.Name = "rdbEst1"
        Me.rdbEst1.Size = New System.Drawing.Size(79, 16)
        Me.rdbEst1.TabIndex = 0
        Me.rdbEst1.Text = "最小２乗法"
        Me.rdbEst1.UseVisualStyleBackColor = True
        '
        'cmdObject
        '
        Me.cmdObject.Location = New System.Drawing.Point(326, 316)
        Me.cmdObject.Name = "cmdObject"
        Me.cmdObject.Size = New System.Drawing.Size(86, 23)
        Me.cmdObject.TabIndex = 101
        Me.cmdObject.Text = "評価関数"
        Me.cmdObject.UseVisualStyleBackColor = True
        '
        'txtRand
        '
        Me.txtRand.Location = New System.Drawing.Point(40, 274)
        Me.txtRand.Name = "txtRand"
        Me.txtRand.Size = New System.Drawing.Size(48, 19)
        Me.txtRand.TabIndex = 81
        Me.txtRand.Text = "20"
        '
        'cmdMenu
        '
        Me.cmdMenu.Location = New System.Drawing.Point(326, 13)
        Me.cmdMenu.Name = "cmdMenu"
        Me.cmdMenu.Size = New System.Drawing.Size(76, 23)
        Me.cmdMenu.TabIndex = 107
        Me.cmdMenu.Text = "拡張メニュー"
        Me.cmdMenu.UseVisualStyleBackColor = True
        '
        'cmdGEdit
        '
        Me.cmdGEdit.Location = New System.Drawing.Point(31, 136)
        Me.cmdGEdit.Name = "cmdGEdit"
        Me.cmdGEdit.Size = New System.Drawing.Size(97, 23)
        Me.cmdGEdit.TabIndex = 108
        Me.cmdGEdit.Text = "グラフィックエディタ"
        Me.cmdGEdit.UseVisualStyleBackColor = True
        '
        'cmdGInput
        '
        Me.cmdGInput.Location = New System.Drawing.Point(31, 165)
        Me.cmdGInput.Name = "cmdGInput"
        Me.cmdGInput.Size = New System.Drawing.Size(97, 23)
        Me.cmdGInput.TabIndex = 109
        Me.cmdGInput.Text = "グリッド出力"
        Me.cmdGInput.UseVisualStyleBackColor = True
        '
        'cmdEval
        '
        Me.cmdEval.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdEval.Location = New System.Drawing.Point(170, 223)
        Me.cmdEval.Name = "cmdEval"
        Me.cmdEval.Size = New System.Drawing.Size(108, 23)
        Me.cmdEval.TabIndex = 111
        Me.cmdEval.Text = "評価詳細"
        Me.cmdEval.UseVisualStyleBackColor = True
        '
        'cmdAnalyze
        '
        Me.cmdAnalyze.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdAnalyze.Location = New System.Drawing.Point(171, 165)
        Me.cmdAnalyze.Name = "cmdAnalyze"
        Me.cmdAnalyze.Size = New System.Drawing.Size(65, 23)
        Me.cmdAnalyze.TabIndex = 112
        Me.cmdAnalyze.Text = "解析"
        Me.cmdAnalyze.UseVisualStyleBackColor = True
        '
        'lblAnalyze
        '
        Me.lblAnalyze.AutoSize = True
        Me.lblAnalyze.Location = New System.Drawing.Point(243, 176)
        Me.lblAnalyze.Name = "lblAnalyze"
        Me.lblAnalyze.Size = New System.Drawing.Size(29, 12)
        Me.lblAnalyze.TabIndex = 113
        Me.lblAnalyze.Text = "解析"
        '
        'cmdGOutput
        '
        Me.cmdGOutput.Location = New System.Drawing.Point(33, 223)
        Me.cmdGOutput.Name = "cmdGOutput"
        Me.cmdGOutput.Size = New System.Drawing.Size(97, 23)
        Me.cmdGOutput.TabIndex = 114
        Me.cmdGOutput.Text = "グラフィック出力"
        Me.cmdGOutput.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(289, 344)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(138, 12)
        Me.Label6.TabIndex = 115
        Me.Label6.Text = "注）表示しきれない場合あり"
        '
        'cmdGAdd
        '
        Me.cmdGAdd.Location = New System.Drawing.Point(32, 194)
        Me.cmdGAdd.Name = "cmdGAdd"
        Me.cmdGAdd.Size = New System.Drawing.Size(97, 23)
        Me.cmdGAdd.TabIndex = 117
        Me.cmdGAdd.Text = "グリッド追加出力"
        Me.cmdGAdd.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(32, 346)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 12)
        Me.Label8.TabIndex = 118
        Me.Label8.Text = "MCMC"
        '
        'txtMCMCNo
        '
        Me.txtMCMCNo.Location = New System.Drawing.Point(194, 343)
        Me.txtMCMCNo.Name = "txtMCMCNo"
        Me.txtMCMCNo.Size = New System.Drawing.Size(42, 19)
        Me.txtMCMCNo.TabIndex = 119
        Me.txtMCMCNo.Text = "100"
        '
        'txtMCMCAvand
        '
        Me.txtMCMCAvand.Location = New System.Drawing.Point(102, 343)
        Me.txtMCMCAvand.Name = "txtMCMCAvand"
        Me.txtMCMCAvand.Size = New System.Drawing.Size(42, 19)
        Me.txtMCMCAvand.TabIndex = 121
        Me.txtMCMCAvand.Text = "20"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(71, 346)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 122
        Me.Label7.Text = "捨数"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(150, 346)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 12)
        Me.Label15.TabIndex = 123
        Me.Label15.Text = "利用数"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbGraph)
        Me.GroupBox2.Controls.Add(Me.rdbGrid)
        Me.GroupBox2.Location = New System.Drawing.Point(148, 47)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(130, 52)
        Me.GroupBox2.TabIndex = 124
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "構造図"
        '
        'rdbGraph
        '
        Me.rdbGraph.AutoSize = True
        Me.rdbGraph.Checked = True
        Me.rdbGraph.Location = New System.Drawing.Point(16, 15)
        Me.rdbGraph.Name = "rdbGraph"
        Me.rdbGraph.Size = New System.Drawing.Size(88, 16)
        Me.rdbGraph.TabIndex = 156
        Me.rdbGraph.TabStop = True
        Me.rdbGraph.Text = "グラフィックから"
        Me.rdbGraph.UseVisualStyleBackColor = True
        '
        'rdbGrid
        '
        Me.rdbGrid.AutoSize = True
        Me.rdbGrid.Location = New System.Drawing.Point(16, 31)
        Me.rdbGrid.Name = "rdbGrid"
        Me.rdbGrid.Size = New System.Drawing.Size(73, 16)
        Me.rdbGrid.TabIndex = 157
        Me.rdbGrid.Text = "グリッドから"
        Me.rdbGrid.UseVisualStyleBackColor = True
        '
        'frmSEM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 426)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtMCMCAvand)
        Me.Controls.Add(Me.txtMCMCNo)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdGAdd)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdGOutput)
        Me.Controls.Add(Me.lblAnalyze)
        Me.Controls.Add(Me.cmdAnalyze)
        Me.Controls.Add(Me.cmdEval)
        Me.Controls.Add(Me.cmdGInput)
        Me.Controls.Add(Me.cmdGEdit)
        Me.Controls.Add(Me.cmdMenu)
        Me.Controls.Add(Me.cmdObject)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSigmat)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtStoptime)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cmdPMatrix)
        Me.Controls.Add(Me.chkStandard)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtLoop)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtDiff)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtRand)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdEquation)
        Me.Controls.Add(Me.rdbData3)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.cmdRepia)
        Me.Controls.Add(Me.cmdRepiainv)
        Me.Controls.Add(Me.cmdRepbeeb)
        Me.Controls.Add(Me.cmdRepabeeba)
        Me.Controls.Add(Me.cmdRepee)
        Me.Controls.Add(Me.cmdRepzz)
        Me.Controls.Add(Me.cmdRepEquation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDataPage)
        Me.Controls.Add(Me.cmdStrEquation)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSEM"
        Me.Text = "構造分析手法"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdStrEquation As System.Windows.Forms.Button
    Friend WithEvents txtDataPage As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdRepEquation As System.Windows.Forms.Button
    Friend WithEvents cmdRepzz As System.Windows.Forms.Button
    Friend WithEvents cmdRepee As System.Windows.Forms.Button
    Friend WithEvents cmdRepabeeba As System.Windows.Forms.Button
    Friend WithEvents cmdRepbeeb As System.Windows.Forms.Button
    Friend WithEvents cmdRepiainv As System.Windows.Forms.Button
    Friend WithEvents cmdRepia As System.Windows.Forms.Button
#End Region
End Class
