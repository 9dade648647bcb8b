Partial Public Class frmStm_TSeries
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_TSeries))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdDataDisp = New System.Windows.Forms.Button
        Me.txtDiff = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdAmpParam = New System.Windows.Forms.Button
        Me.cmdATParam = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmdETParam = New System.Windows.Forms.Button
        Me.chkETrend = New System.Windows.Forms.CheckBox
        Me.chkDETrend = New System.Windows.Forms.CheckBox
        Me.lblVm1 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.chkEstimate = New System.Windows.Forms.CheckBox
        Me.lblR1 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkDCycle = New System.Windows.Forms.CheckBox
        Me.chkDAmp = New System.Windows.Forms.CheckBox
        Me.chkDATrend = New System.Windows.Forms.CheckBox
        Me.cmdLjung = New System.Windows.Forms.Button
        Me.chkOriginal = New System.Windows.Forms.CheckBox
        Me.chkCycle = New System.Windows.Forms.CheckBox
        Me.chkATrend = New System.Windows.Forms.CheckBox
        Me.chkResidual = New System.Windows.Forms.CheckBox
        Me.txtCycle = New System.Windows.Forms.TextBox
        Me.cmdDecomp = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtMaxCycle = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkPCorrel = New System.Windows.Forms.CheckBox
        Me.chkACorrel = New System.Windows.Forms.CheckBox
        Me.rdbCCorrel = New System.Windows.Forms.RadioButton
        Me.cmdSpector = New System.Windows.Forms.Button
        Me.rdbPiriod = New System.Windows.Forms.RadioButton
        Me.rdbACorrel = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtXDiv = New System.Windows.Forms.TextBox
        Me.txtAModel = New System.Windows.Forms.TextBox
        Me.lblAModel = New System.Windows.Forms.Label
        Me.cmbAModel = New System.Windows.Forms.ComboBox
        Me.lblEModel = New System.Windows.Forms.Label
        Me.txtEModel = New System.Windows.Forms.TextBox
        Me.pnlARIMA = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbMA = New System.Windows.Forms.ComboBox
        Me.cmbI = New System.Windows.Forms.ComboBox
        Me.cmbAR = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbEModel = New System.Windows.Forms.ComboBox
        Me.chkPlot = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtEst = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbDTrans = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtAmpModel = New System.Windows.Forms.TextBox
        Me.lblAmpModel = New System.Windows.Forms.Label
        Me.cmbAmpModel = New System.Windows.Forms.ComboBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnlARIMA.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "時系列分析"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(393, 34)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(80, 24)
        Me.cmdSet.TabIndex = 2
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdDataDisp
        '
        Me.cmdDataDisp.Location = New System.Drawing.Point(185, 70)
        Me.cmdDataDisp.Name = "cmdDataDisp"
        Me.cmdDataDisp.Size = New System.Drawing.Size(50, 24)
        Me.cmdDataDisp.TabIndex = 7
        Me.cmdDataDisp.Text = "描画"
        '
        'txtDiff
        '
        Me.txtDiff.Location = New System.Drawing.Point(143, 73)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(32, 19)
        Me.txtDiff.TabIndex = 3
        Me.txtDiff.Text = "1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdAmpParam)
        Me.GroupBox3.Controls.Add(Me.cmdATParam)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.cmdETParam)
        Me.GroupBox3.Controls.Add(Me.chkETrend)
        Me.GroupBox3.Controls.Add(Me.chkDETrend)
        Me.GroupBox3.Controls.Add(Me.lblVm1)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.chkEstimate)
        Me.GroupBox3.Controls.Add(Me.lblR1)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.chkDCycle)
        Me.GroupBox3.Controls.Add(Me.chkDAmp)
        Me.GroupBox3.Controls.Add(Me.chkDATrend)
        Me.GroupBox3.Controls.Add(Me.cmdLjung)
        Me.GroupBox3.Controls.Add(Me.chkOriginal)
        Me.GroupBox3.Controls.Add(Me.chkCycle)
        Me.GroupBox3.Controls.Add(Me.chkATrend)
        Me.GroupBox3.Controls.Add(Me.chkResidual)
        Me.GroupBox3.Controls.Add(Me.txtCycle)
        Me.GroupBox3.Controls.Add(Me.cmdDecomp)
        Me.GroupBox3.Location = New System.Drawing.Point(259, 170)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(232, 255)
        Me.GroupBox3.TabIndex = 34
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "変動の分解"
        '
        'cmdAmpParam
        '
        Me.cmdAmpParam.Location = New System.Drawing.Point(166, 66)
        Me.cmdAmpParam.Name = "cmdAmpParam"
        Me.cmdAmpParam.Size = New System.Drawing.Size(48, 20)
        Me.cmdAmpParam.TabIndex = 102
        Me.cmdAmpParam.Text = "係数"
        Me.cmdAmpParam.UseVisualStyleBackColor = True
        '
        'cmdATParam
        '
        Me.cmdATParam.Location = New System.Drawing.Point(166, 21)
        Me.cmdATParam.Name = "cmdATParam"
        Me.cmdATParam.Size = New System.Drawing.Size(48, 20)
        Me.cmdATParam.TabIndex = 101
        Me.cmdATParam.Text = "係数"
        Me.cmdATParam.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 117)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(29, 12)
        Me.Label20.TabIndex = 100
        Me.Label20.Text = "表示"
        '
        'cmdETParam
        '
        Me.cmdETParam.Location = New System.Drawing.Point(166, 44)
        Me.cmdETParam.Name = "cmdETParam"
        Me.cmdETParam.Size = New System.Drawing.Size(48, 19)
        Me.cmdETParam.TabIndex = 99
        Me.cmdETParam.Text = "評価"
        '
        'chkETrend
        '
        Me.chkETrend.AutoSize = True
        Me.chkETrend.Location = New System.Drawing.Point(16, 182)
        Me.chkETrend.Name = "chkETrend"
        Me.chkETrend.Size = New System.Drawing.Size(80, 16)
        Me.chkETrend.TabIndex = 29
        Me.chkETrend.Text = "傾向変動２"
        Me.chkETrend.UseVisualStyleBackColor = True
        '
        'chkDETrend
        '
        Me.chkDETrend.AutoSize = True
        Me.chkDETrend.Location = New System.Drawing.Point(16, 46)
        Me.chkDETrend.Name = "chkDETrend"
        Me.chkDETrend.Size = New System.Drawing.Size(104, 16)
        Me.chkDETrend.TabIndex = 27
        Me.chkDETrend.Text = "傾向変動２分解"
        Me.chkDETrend.UseVisualStyleBackColor = True
        '
        'lblVm1
        '
        Me.lblVm1.Location = New System.Drawing.Point(124, 227)
        Me.lblVm1.Name = "lblVm1"
        Me.lblVm1.Size = New System.Drawing.Size(88, 16)
        Me.lblVm1.TabIndex = 26
        Me.lblVm1.Text = "0"
        Me.lblVm1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(132, 211)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 16)
        Me.Label21.TabIndex = 25
        Me.Label21.Text = "残差標準偏差"
        '
        'chkEstimate
        '
        Me.chkEstimate.Checked = True
        Me.chkEstimate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEstimate.Location = New System.Drawing.Point(16, 150)
        Me.chkEstimate.Name = "chkEstimate"
        Me.chkEstimate.Size = New System.Drawing.Size(72, 16)
        Me.chkEstimate.TabIndex = 24
        Me.chkEstimate.Text = "予測値"
        '
        'lblR1
        '
        Me.lblR1.Location = New System.Drawing.Point(148, 195)
        Me.lblR1.Name = "lblR1"
        Me.lblR1.Size = New System.Drawing.Size(64, 16)
        Me.lblR1.TabIndex = 23
        Me.lblR1.Text = "0"
        Me.lblR1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(132, 179)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 16)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "実測・予測R^2"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(117, 93)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 16)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "周期"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkDCycle
        '
        Me.chkDCycle.Location = New System.Drawing.Point(16, 93)
        Me.chkDCycle.Name = "chkDCycle"
        Me.chkDCycle.Size = New System.Drawing.Size(104, 16)
        Me.chkDCycle.TabIndex = 18
        Me.chkDCycle.Text = "周期変動分解"
        '
        'chkDAmp
        '
        Me.chkDAmp.Location = New System.Drawing.Point(16, 69)
        Me.chkDAmp.Name = "chkDAmp"
        Me.chkDAmp.Size = New System.Drawing.Size(104, 16)
        Me.chkDAmp.TabIndex = 17
        Me.chkDAmp.Text = "振幅変動分解"
        '
        'chkDATrend
        '
        Me.chkDATrend.Checked = True
        Me.chkDATrend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDATrend.Location = New System.Drawing.Point(16, 24)
        Me.chkDATrend.Name = "chkDATrend"
        Me.chkDATrend.Size = New System.Drawing.Size(112, 16)
        Me.chkDATrend.TabIndex = 16
        Me.chkDATrend.Text = "傾向変動１分解"
        '
        'cmdLjung
        '
        Me.cmdLjung.Location = New System.Drawing.Point(134, 152)
        Me.cmdLjung.Name = "cmdLjung"
        Me.cmdLjung.Size = New System.Drawing.Size(80, 19)
        Me.cmdLjung.TabIndex = 15
        Me.cmdLjung.Text = "残差の検定"
        '
        'chkOriginal
        '
        Me.chkOriginal.Checked = True
        Me.chkOriginal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOriginal.Location = New System.Drawing.Point(16, 134)
        Me.chkOriginal.Name = "chkOriginal"
        Me.chkOriginal.Size = New System.Drawing.Size(80, 16)
        Me.chkOriginal.TabIndex = 14
        Me.chkOriginal.Text = "元データ"
        '
        'chkCycle
        '
        Me.chkCycle.Location = New System.Drawing.Point(16, 199)
        Me.chkCycle.Name = "chkCycle"
        Me.chkCycle.Size = New System.Drawing.Size(126, 16)
        Me.chkCycle.TabIndex = 13
        Me.chkCycle.Text = "周期(含振幅)変動"
        '
        'chkATrend
        '
        Me.chkATrend.Location = New System.Drawing.Point(16, 166)
        Me.chkATrend.Name = "chkATrend"
        Me.chkATrend.Size = New System.Drawing.Size(82, 16)
        Me.chkATrend.TabIndex = 11
        Me.chkATrend.Text = "傾向変動１"
        '
        'chkResidual
        '
        Me.chkResidual.Location = New System.Drawing.Point(16, 215)
        Me.chkResidual.Name = "chkResidual"
        Me.chkResidual.Size = New System.Drawing.Size(48, 16)
        Me.chkResidual.TabIndex = 10
        Me.chkResidual.Text = "残差"
        '
        'txtCycle
        '
        Me.txtCycle.Location = New System.Drawing.Point(149, 93)
        Me.txtCycle.Name = "txtCycle"
        Me.txtCycle.Size = New System.Drawing.Size(64, 19)
        Me.txtCycle.TabIndex = 8
        '
        'cmdDecomp
        '
        Me.cmdDecomp.Location = New System.Drawing.Point(132, 126)
        Me.cmdDecomp.Name = "cmdDecomp"
        Me.cmdDecomp.Size = New System.Drawing.Size(80, 24)
        Me.cmdDecomp.TabIndex = 4
        Me.cmdDecomp.Text = "実行"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtMaxCycle)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.chkPCorrel)
        Me.GroupBox4.Controls.Add(Me.chkACorrel)
        Me.GroupBox4.Controls.Add(Me.rdbCCorrel)
        Me.GroupBox4.Controls.Add(Me.cmdSpector)
        Me.GroupBox4.Controls.Add(Me.rdbPiriod)
        Me.GroupBox4.Controls.Add(Me.rdbACorrel)
        Me.GroupBox4.Location = New System.Drawing.Point(19, 299)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(226, 126)
        Me.GroupBox4.TabIndex = 35
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "ラグ・スペクトル分析"
        '
        'txtMaxCycle
        '
        Me.txtMaxCycle.Location = New System.Drawing.Point(187, 63)
        Me.txtMaxCycle.Name = "txtMaxCycle"
        Me.txtMaxCycle.Size = New System.Drawing.Size(32, 19)
        Me.txtMaxCycle.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(125, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "タイムラグ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPCorrel
        '
        Me.chkPCorrel.Location = New System.Drawing.Point(35, 51)
        Me.chkPCorrel.Name = "chkPCorrel"
        Me.chkPCorrel.Size = New System.Drawing.Size(88, 16)
        Me.chkPCorrel.TabIndex = 9
        Me.chkPCorrel.Text = "偏自己相関"
        '
        'chkACorrel
        '
        Me.chkACorrel.Checked = True
        Me.chkACorrel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkACorrel.Location = New System.Drawing.Point(35, 34)
        Me.chkACorrel.Name = "chkACorrel"
        Me.chkACorrel.Size = New System.Drawing.Size(96, 16)
        Me.chkACorrel.TabIndex = 8
        Me.chkACorrel.Text = "コレログラム"
        '
        'rdbCCorrel
        '
        Me.rdbCCorrel.Location = New System.Drawing.Point(19, 91)
        Me.rdbCCorrel.Name = "rdbCCorrel"
        Me.rdbCCorrel.Size = New System.Drawing.Size(200, 16)
        Me.rdbCCorrel.TabIndex = 7
        Me.rdbCCorrel.Text = "交差相関（２変数・先頭変数基準）"
        '
        'cmdSpector
        '
        Me.cmdSpector.Location = New System.Drawing.Point(143, 23)
        Me.cmdSpector.Name = "cmdSpector"
        Me.cmdSpector.Size = New System.Drawing.Size(64, 24)
        Me.cmdSpector.TabIndex = 4
        Me.cmdSpector.Text = "実行"
        '
        'rdbPiriod
        '
        Me.rdbPiriod.Location = New System.Drawing.Point(19, 69)
        Me.rdbPiriod.Name = "rdbPiriod"
        Me.rdbPiriod.Size = New System.Drawing.Size(88, 16)
        Me.rdbPiriod.TabIndex = 3
        Me.rdbPiriod.Text = "ピリオドグラム"
        '
        'rdbACorrel
        '
        Me.rdbACorrel.Checked = True
        Me.rdbACorrel.Location = New System.Drawing.Point(19, 18)
        Me.rdbACorrel.Name = "rdbACorrel"
        Me.rdbACorrel.Size = New System.Drawing.Size(88, 16)
        Me.rdbACorrel.TabIndex = 0
        Me.rdbACorrel.TabStop = True
        Me.rdbACorrel.Text = "自己相関"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(257, 74)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(92, 16)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "グラフ目盛り間隔"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXDiv
        '
        Me.txtXDiv.Location = New System.Drawing.Point(350, 73)
        Me.txtXDiv.Name = "txtXDiv"
        Me.txtXDiv.Size = New System.Drawing.Size(35, 19)
        Me.txtXDiv.TabIndex = 74
        Me.txtXDiv.Text = "10"
        '
        'txtAModel
        '
        Me.txtAModel.Location = New System.Drawing.Point(195, 126)
        Me.txtAModel.Name = "txtAModel"
        Me.txtAModel.Size = New System.Drawing.Size(40, 19)
        Me.txtAModel.TabIndex = 81
        '
        'lblAModel
        '
        Me.lblAModel.Location = New System.Drawing.Point(193, 111)
        Me.lblAModel.Name = "lblAModel"
        Me.lblAModel.Size = New System.Drawing.Size(56, 12)
        Me.lblAModel.TabIndex = 82
        Me.lblAModel.Text = "パラメータ"
        '
        'cmbAModel
        '
        Me.cmbAModel.FormattingEnabled = True
        Me.cmbAModel.Location = New System.Drawing.Point(32, 124)
        Me.cmbAModel.Name = "cmbAModel"
        Me.cmbAModel.Size = New System.Drawing.Size(157, 20)
        Me.cmbAModel.TabIndex = 78
        '
        'lblEModel
        '
        Me.lblEModel.Location = New System.Drawing.Point(193, 157)
        Me.lblEModel.Name = "lblEModel"
        Me.lblEModel.Size = New System.Drawing.Size(56, 15)
        Me.lblEModel.TabIndex = 121
        Me.lblEModel.Text = "パラメータ"
        '
        'txtEModel
        '
        Me.txtEModel.Location = New System.Drawing.Point(195, 173)
        Me.txtEModel.Name = "txtEModel"
        Me.txtEModel.Size = New System.Drawing.Size(40, 19)
        Me.txtEModel.TabIndex = 120
        Me.txtEModel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlARIMA
        '
        Me.pnlARIMA.Controls.Add(Me.Label8)
        Me.pnlARIMA.Controls.Add(Me.cmbMA)
        Me.pnlARIMA.Controls.Add(Me.cmbI)
        Me.pnlARIMA.Controls.Add(Me.cmbAR)
        Me.pnlARIMA.Controls.Add(Me.Label4)
        Me.pnlARIMA.Controls.Add(Me.Label3)
        Me.pnlARIMA.Controls.Add(Me.Label2)
        Me.pnlARIMA.Location = New System.Drawing.Point(38, 192)
        Me.pnlARIMA.Name = "pnlARIMA"
        Me.pnlARIMA.Size = New System.Drawing.Size(211, 42)
        Me.pnlARIMA.TabIndex = 120
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 109
        Me.Label8.Text = "ARIMA"
        '
        'cmbMA
        '
        Me.cmbMA.Location = New System.Drawing.Point(156, 20)
        Me.cmbMA.Name = "cmbMA"
        Me.cmbMA.Size = New System.Drawing.Size(40, 20)
        Me.cmbMA.TabIndex = 108
        Me.cmbMA.Text = "0"
        '
        'cmbI
        '
        Me.cmbI.Location = New System.Drawing.Point(108, 20)
        Me.cmbI.Name = "cmbI"
        Me.cmbI.Size = New System.Drawing.Size(40, 20)
        Me.cmbI.TabIndex = 107
        Me.cmbI.Text = "0"
        '
        'cmbAR
        '
        Me.cmbAR.Location = New System.Drawing.Point(60, 20)
        Me.cmbAR.Name = "cmbAR"
        Me.cmbAR.Size = New System.Drawing.Size(40, 20)
        Me.cmbAR.TabIndex = 106
        Me.cmbAR.Text = "0"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(156, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 16)
        Me.Label4.TabIndex = 105
        Me.Label4.Text = "q"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(108, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 104
        Me.Label3.Text = "d"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(60, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 103
        Me.Label2.Text = "p"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbEModel
        '
        Me.cmbEModel.FormattingEnabled = True
        Me.cmbEModel.Location = New System.Drawing.Point(32, 171)
        Me.cmbEModel.Name = "cmbEModel"
        Me.cmbEModel.Size = New System.Drawing.Size(157, 20)
        Me.cmbEModel.TabIndex = 117
        '
        'chkPlot
        '
        Me.chkPlot.Location = New System.Drawing.Point(401, 74)
        Me.chkPlot.Name = "chkPlot"
        Me.chkPlot.Size = New System.Drawing.Size(67, 16)
        Me.chkPlot.TabIndex = 80
        Me.chkPlot.Text = "データ点"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(354, 99)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 16)
        Me.Label13.TabIndex = 81
        Me.Label13.Text = "予測"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEst
        '
        Me.txtEst.Location = New System.Drawing.Point(388, 99)
        Me.txtEst.Name = "txtEst"
        Me.txtEst.Size = New System.Drawing.Size(32, 19)
        Me.txtEst.TabIndex = 82
        Me.txtEst.Text = "5"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(426, 101)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(45, 16)
        Me.Label16.TabIndex = 83
        Me.Label16.Text = "「期」先"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(265, 124)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 12)
        Me.Label6.TabIndex = 88
        Me.Label6.Text = "変動のモデル"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(273, 142)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(213, 12)
        Me.Label7.TabIndex = 89
        Me.Label7.Text = "データ=傾向１+傾向２+(振幅×周期)+残差"
        '
        'cmbDTrans
        '
        Me.cmbDTrans.FormattingEnabled = True
        Me.cmbDTrans.Location = New System.Drawing.Point(32, 73)
        Me.cmbDTrans.Name = "cmbDTrans"
        Me.cmbDTrans.Size = New System.Drawing.Size(104, 20)
        Me.cmbDTrans.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(57, 12)
        Me.Label14.TabIndex = 90
        Me.Label14.Text = "データ表示"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(17, 108)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(126, 12)
        Me.Label15.TabIndex = 91
        Me.Label15.Text = "傾向変動１（近似モデル）"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(17, 155)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(126, 12)
        Me.Label17.TabIndex = 122
        Me.Label17.Text = "傾向変動２（予測モデル）"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(17, 240)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(53, 12)
        Me.Label22.TabIndex = 126
        Me.Label22.Text = "振幅変動"
        '
        'txtAmpModel
        '
        Me.txtAmpModel.Location = New System.Drawing.Point(195, 258)
        Me.txtAmpModel.Name = "txtAmpModel"
        Me.txtAmpModel.Size = New System.Drawing.Size(40, 19)
        Me.txtAmpModel.TabIndex = 124
        '
        'lblAmpModel
        '
        Me.lblAmpModel.Location = New System.Drawing.Point(193, 242)
        Me.lblAmpModel.Name = "lblAmpModel"
        Me.lblAmpModel.Size = New System.Drawing.Size(56, 12)
        Me.lblAmpModel.TabIndex = 125
        Me.lblAmpModel.Text = "パラメータ"
        '
        'cmbAmpModel
        '
        Me.cmbAmpModel.FormattingEnabled = True
        Me.cmbAmpModel.Location = New System.Drawing.Point(32, 256)
        Me.cmbAmpModel.Name = "cmbAmpModel"
        Me.cmbAmpModel.Size = New System.Drawing.Size(157, 20)
        Me.cmbAmpModel.TabIndex = 123
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(337, 35)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(49, 23)
        Me.Button1.TabIndex = 128
        Me.Button1.Text = "解説"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(183, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(152, 12)
        Me.Label10.TabIndex = 129
        Me.Label10.Text = "必ず「解説」を参照して下さい。"
        '
        'frmStm_TSeries
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(509, 437)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.txtAmpModel)
        Me.Controls.Add(Me.lblAmpModel)
        Me.Controls.Add(Me.cmbAmpModel)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.lblEModel)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtEModel)
        Me.Controls.Add(Me.txtAModel)
        Me.Controls.Add(Me.pnlARIMA)
        Me.Controls.Add(Me.cmbEModel)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.lblAModel)
        Me.Controls.Add(Me.cmbAModel)
        Me.Controls.Add(Me.cmbDTrans)
        Me.Controls.Add(Me.cmdDataDisp)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDiff)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtEst)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.chkPlot)
        Me.Controls.Add(Me.txtXDiv)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStm_TSeries"
        Me.Text = "時系列分析手法"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.pnlARIMA.ResumeLayout(False)
        Me.pnlARIMA.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "データ表示に関する関数"
    '--------------------------------------------------
    '       データ抽出範囲の設定
    '   出力：
    '       grstart:抽出範囲の開始時点
    '       grend:抽出範囲の終了時点
    '---------------------------------------------------
    Private Function set_graphdisp() As Integer
        ' The range always spans the whole series; with nmax = 100 it runs from 0 to 99.
        grstart = 0
        grend = nmax - 1
        Return 0
    End Function

    ''' <summary>
    ''' Each pair of variables gets its correlation from ts_covar, scaled by the square root of the
    ''' product of the two variances; results go into rcorrel and pcorrel, and the function returns
    ''' 0 when the whole table is done.
    ''' </summary>
    Private Function set_tscorrel() As Integer
        On Error GoTo L0
        'データ数・自由度
        Dim n As Integer = ts_recnumber
        'データが２に満たない場合の処理は必要ない。
        '相関行列を求める
        Dim i, j As Integer
        Dim rr, tt, pp As Double
        For i = 0 To ts_varnumber - 1
            For j = 0 To ts_varnumber - 1
                '相関係数
                rr = ts_covar(i, j) / (ts_covar(i, i) * ts_covar(j, j)) ^ 0.5
                ' A variable is not tested against itself, so the diagonal keeps t and p at zero.
                If i = j Then
                    tt = 0
                    pp = 0
                Else
                    'ｔ統計量
                    tt = rr * (n - 2) ^ 0.5 / (1 - rr ^ 2) ^ 0.5
                    'ｐ統計量（両側）
                    Dim m As Integer = n - 2
                    ' Degrees of freedom are n - 2 from ts_recnumber; for example n = 12 and r =
                    ' 0.5 give t = 0.5·√10/√0.75 ≈ 1.826, passed with m = 10.
                    pp = Mutil.pt_dist(m, tt)
                End If
                ' The full square is filled, so cells (i,j) and (j,i) are each computed separately
                ' rather than mirrored.
                rcorrel(i, j) = rr
                pcorrel(i, j) = pp
            Next

        Next
        Return 0
' Any runtime error in the loops lands here, returning 1 instead of 0 with g_message set.
L0:
        g_message = "相関とその検定に問題があります。(set_tscorrel)"
        Return 1
    End Function
#End Region

End Class
