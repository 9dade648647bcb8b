Partial Class frmSurvival
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdSDist = New System.Windows.Forms.Button()
        Me.cmdGraph1 = New System.Windows.Forms.Button()
        Me.cmbGraph1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTDev = New System.Windows.Forms.TextBox()
        Me.rdbData3 = New System.Windows.Forms.RadioButton()
        Me.cmdExp = New System.Windows.Forms.Button()
        Me.cmdKMGraph = New System.Windows.Forms.Button()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.cmdLogRank = New System.Windows.Forms.Button()
        Me.cmdTHazard = New System.Windows.Forms.Button()
        Me.cmdWHazard = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtStart1 = New System.Windows.Forms.TextBox()
        Me.txtStart2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbTDev2 = New System.Windows.Forms.RadioButton()
        Me.rdbTDev1 = New System.Windows.Forms.RadioButton()
        Me.cmdCHazard = New System.Windows.Forms.Button()
        Me.rdbData4 = New System.Windows.Forms.RadioButton()
        Me.cmbKMGraph = New System.Windows.Forms.ComboBox()
        Me.grpHazard = New System.Windows.Forms.GroupBox()
        Me.cmdHGraph = New System.Windows.Forms.Button()
        Me.cmdFGraph = New System.Windows.Forms.Button()
        Me.cmdKMLGraph = New System.Windows.Forms.Button()
        Me.cmdLGraph = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPPage = New System.Windows.Forms.TextBox()
        Me.txtMix2 = New System.Windows.Forms.TextBox()
        Me.cmdMWHazard = New System.Windows.Forms.Button()
        Me.cmdPred = New System.Windows.Forms.Button()
        Me.grpLife = New System.Windows.Forms.GroupBox()
        Me.ChkDecomp = New System.Windows.Forms.CheckBox()
        Me.BtnHFunc = New System.Windows.Forms.Button()
        Me.BtnFFunc = New System.Windows.Forms.Button()
        Me.BtnSFunc = New System.Windows.Forms.Button()
        Me.cmbDist = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtMix = New System.Windows.Forms.TextBox()
        Me.cmdLikelihood = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.grpHazard.SuspendLayout()
        Me.grpLife.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "生存時間分析"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(242, 23)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdSDist
        '
        Me.cmdSDist.Location = New System.Drawing.Point(12, 19)
        Me.cmdSDist.Name = "cmdSDist"
        Me.cmdSDist.Size = New System.Drawing.Size(123, 23)
        Me.cmdSDist.TabIndex = 3
        Me.cmdSDist.Text = "生存時間分布表"
        Me.cmdSDist.UseVisualStyleBackColor = True
        '
        'cmdGraph1
        '
        Me.cmdGraph1.Location = New System.Drawing.Point(156, 49)
        Me.cmdGraph1.Name = "cmdGraph1"
        Me.cmdGraph1.Size = New System.Drawing.Size(123, 23)
        Me.cmdGraph1.TabIndex = 4
        Me.cmdGraph1.Text = "折れ線グラフ"
        Me.cmdGraph1.UseVisualStyleBackColor = True
        '
        'cmbGraph1
        '
        Me.cmbGraph1.FormattingEnabled = True
        Me.cmbGraph1.Location = New System.Drawing.Point(12, 49)
        Me.cmbGraph1.Name = "cmbGraph1"
        Me.cmbGraph1.Size = New System.Drawing.Size(124, 20)
        Me.cmbGraph1.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "時間幅"
        '
        'txtTDev
        '
        Me.txtTDev.Location = New System.Drawing.Point(72, 34)
        Me.txtTDev.Name = "txtTDev"
        Me.txtTDev.Size = New System.Drawing.Size(26, 19)
        Me.txtTDev.TabIndex = 7
        Me.txtTDev.Text = "2"
        '
        'rdbData3
        '
        Me.rdbData3.AutoSize = True
        Me.rdbData3.Location = New System.Drawing.Point(23, 100)
        Me.rdbData3.Name = "rdbData3"
        Me.rdbData3.Size = New System.Drawing.Size(167, 16)
        Me.rdbData3.TabIndex = 8
        Me.rdbData3.Text = "時刻,生存数1,発生数1 データ"
        Me.rdbData3.UseVisualStyleBackColor = True
        '
        'cmdExp
        '
        Me.cmdExp.Location = New System.Drawing.Point(159, 23)
        Me.cmdExp.Name = "cmdExp"
        Me.cmdExp.Size = New System.Drawing.Size(73, 23)
        Me.cmdExp.TabIndex = 9
        Me.cmdExp.Text = "解説"
        Me.cmdExp.UseVisualStyleBackColor = True
        '
        'cmdKMGraph
        '
        Me.cmdKMGraph.Location = New System.Drawing.Point(156, 78)
        Me.cmdKMGraph.Name = "cmdKMGraph"
        Me.cmdKMGraph.Size = New System.Drawing.Size(123, 23)
        Me.cmdKMGraph.TabIndex = 11
        Me.cmdKMGraph.Text = "Kaplan-Meier グラフ"
        Me.cmdKMGraph.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.BackColor = System.Drawing.SystemColors.Control
        Me.rdbData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbData1.Location = New System.Drawing.Point(23, 58)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbData1.Size = New System.Drawing.Size(178, 16)
        Me.rdbData1.TabIndex = 13
        Me.rdbData1.Text = "個体生存時間（先頭列）データ"
        Me.rdbData1.UseVisualStyleBackColor = False
        '
        'rdbData2
        '
        Me.rdbData2.BackColor = System.Drawing.SystemColors.Control
        Me.rdbData2.Checked = True
        Me.rdbData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbData2.Location = New System.Drawing.Point(23, 80)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbData2.Size = New System.Drawing.Size(178, 16)
        Me.rdbData2.TabIndex = 14
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "個体生存時間（群別）データ"
        Me.rdbData2.UseVisualStyleBackColor = False
        '
        'cmdLogRank
        '
        Me.cmdLogRank.Location = New System.Drawing.Point(156, 19)
        Me.cmdLogRank.Name = "cmdLogRank"
        Me.cmdLogRank.Size = New System.Drawing.Size(123, 23)
        Me.cmdLogRank.TabIndex = 15
        Me.cmdLogRank.Text = "log-rank 検定"
        Me.cmdLogRank.UseVisualStyleBackColor = True
        '
        'cmdTHazard
        '
        Me.cmdTHazard.Location = New System.Drawing.Point(362, 327)
        Me.cmdTHazard.Name = "cmdTHazard"
        Me.cmdTHazard.Size = New System.Drawing.Size(132, 23)
        Me.cmdTHazard.TabIndex = 16
        Me.cmdTHazard.Text = "累積ハザード関数推定"
        Me.cmdTHazard.UseVisualStyleBackColor = True
        '
        'cmdWHazard
        '
        Me.cmdWHazard.Location = New System.Drawing.Point(362, 263)
        Me.cmdWHazard.Name = "cmdWHazard"
        Me.cmdWHazard.Size = New System.Drawing.Size(91, 23)
        Me.cmdWHazard.TabIndex = 17
        Me.cmdWHazard.Text = "ワイブルモデル"
        Me.cmdWHazard.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(360, 305)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "開始点"
        '
        'txtStart1
        '
        Me.txtStart1.Location = New System.Drawing.Point(404, 302)
        Me.txtStart1.Name = "txtStart1"
        Me.txtStart1.Size = New System.Drawing.Size(30, 19)
        Me.txtStart1.TabIndex = 19
        Me.txtStart1.Text = "0"
        '
        'txtStart2
        '
        Me.txtStart2.Location = New System.Drawing.Point(463, 302)
        Me.txtStart2.Name = "txtStart2"
        Me.txtStart2.Size = New System.Drawing.Size(30, 19)
        Me.txtStart2.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(440, 305)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "～"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbTDev2)
        Me.GroupBox1.Controls.Add(Me.rdbTDev1)
        Me.GroupBox1.Controls.Add(Me.txtTDev)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(207, 58)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(108, 81)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "時間分割"
        '
        'rdbTDev2
        '
        Me.rdbTDev2.AutoSize = True
        Me.rdbTDev2.Checked = True
        Me.rdbTDev2.Location = New System.Drawing.Point(8, 58)
        Me.rdbTDev2.Name = "rdbTDev2"
        Me.rdbTDev2.Size = New System.Drawing.Size(69, 16)
        Me.rdbTDev2.TabIndex = 24
        Me.rdbTDev2.TabStop = True
        Me.rdbTDev2.Text = "K-M形式"
        Me.rdbTDev2.UseVisualStyleBackColor = True
        '
        'rdbTDev1
        '
        Me.rdbTDev1.AutoSize = True
        Me.rdbTDev1.Location = New System.Drawing.Point(8, 18)
        Me.rdbTDev1.Name = "rdbTDev1"
        Me.rdbTDev1.Size = New System.Drawing.Size(59, 16)
        Me.rdbTDev1.TabIndex = 23
        Me.rdbTDev1.Text = "等間隔"
        Me.rdbTDev1.UseVisualStyleBackColor = True
        '
        'cmdCHazard
        '
        Me.cmdCHazard.Location = New System.Drawing.Point(18, 18)
        Me.cmdCHazard.Name = "cmdCHazard"
        Me.cmdCHazard.Size = New System.Drawing.Size(80, 23)
        Me.cmdCHazard.TabIndex = 23
        Me.cmdCHazard.Text = "Cox モデル"
        Me.cmdCHazard.UseVisualStyleBackColor = True
        '
        'rdbData4
        '
        Me.rdbData4.BackColor = System.Drawing.SystemColors.Control
        Me.rdbData4.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbData4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbData4.Location = New System.Drawing.Point(23, 120)
        Me.rdbData4.Name = "rdbData4"
        Me.rdbData4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbData4.Size = New System.Drawing.Size(123, 16)
        Me.rdbData4.TabIndex = 24
        Me.rdbData4.Text = "ハザードモデルデータ"
        Me.rdbData4.UseVisualStyleBackColor = False
        '
        'cmbKMGraph
        '
        Me.cmbKMGraph.FormattingEnabled = True
        Me.cmbKMGraph.Location = New System.Drawing.Point(12, 80)
        Me.cmbKMGraph.Name = "cmbKMGraph"
        Me.cmbKMGraph.Size = New System.Drawing.Size(124, 20)
        Me.cmbKMGraph.TabIndex = 25
        '
        'grpHazard
        '
        Me.grpHazard.Controls.Add(Me.cmdHGraph)
        Me.grpHazard.Controls.Add(Me.cmdFGraph)
        Me.grpHazard.Controls.Add(Me.cmdKMLGraph)
        Me.grpHazard.Controls.Add(Me.cmdLGraph)
        Me.grpHazard.Controls.Add(Me.Label7)
        Me.grpHazard.Controls.Add(Me.Label5)
        Me.grpHazard.Controls.Add(Me.txtPPage)
        Me.grpHazard.Controls.Add(Me.txtMix2)
        Me.grpHazard.Controls.Add(Me.cmdMWHazard)
        Me.grpHazard.Controls.Add(Me.cmdCHazard)
        Me.grpHazard.Controls.Add(Me.cmdPred)
        Me.grpHazard.Location = New System.Drawing.Point(23, 327)
        Me.grpHazard.Name = "grpHazard"
        Me.grpHazard.Size = New System.Drawing.Size(291, 115)
        Me.grpHazard.TabIndex = 26
        Me.grpHazard.TabStop = False
        Me.grpHazard.Text = "比例ハザードモデル"
        '
        'cmdHGraph
        '
        Me.cmdHGraph.Location = New System.Drawing.Point(184, 78)
        Me.cmdHGraph.Name = "cmdHGraph"
        Me.cmdHGraph.Size = New System.Drawing.Size(94, 23)
        Me.cmdHGraph.TabIndex = 34
        Me.cmdHGraph.Text = "ハザード関数"
        Me.cmdHGraph.UseVisualStyleBackColor = True
        '
        'cmdFGraph
        '
        Me.cmdFGraph.Location = New System.Drawing.Point(104, 78)
        Me.cmdFGraph.Name = "cmdFGraph"
        Me.cmdFGraph.Size = New System.Drawing.Size(69, 23)
        Me.cmdFGraph.TabIndex = 35
        Me.cmdFGraph.Text = "密度関数"
        Me.cmdFGraph.UseVisualStyleBackColor = True
        '
        'cmdKMLGraph
        '
        Me.cmdKMLGraph.Location = New System.Drawing.Point(12, 49)
        Me.cmdKMLGraph.Name = "cmdKMLGraph"
        Me.cmdKMLGraph.Size = New System.Drawing.Size(91, 23)
        Me.cmdKMLGraph.TabIndex = 33
        Me.cmdKMLGraph.Text = "平均生存関数"
        Me.cmdKMLGraph.UseVisualStyleBackColor = True
        '
        'cmdLGraph
        '
        Me.cmdLGraph.Location = New System.Drawing.Point(12, 78)
        Me.cmdLGraph.Name = "cmdLGraph"
        Me.cmdLGraph.Size = New System.Drawing.Size(76, 23)
        Me.cmdLGraph.TabIndex = 29
        Me.cmdLGraph.Text = "生存関数"
        Me.cmdLGraph.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(114, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "予測用頁"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(134, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "種"
        '
        'txtPPage
        '
        Me.txtPPage.Location = New System.Drawing.Point(171, 51)
        Me.txtPPage.Name = "txtPPage"
        Me.txtPPage.Size = New System.Drawing.Size(25, 19)
        Me.txtPPage.TabIndex = 28
        '
        'txtMix2
        '
        Me.txtMix2.Location = New System.Drawing.Point(104, 20)
        Me.txtMix2.Name = "txtMix2"
        Me.txtMix2.Size = New System.Drawing.Size(26, 19)
        Me.txtMix2.TabIndex = 31
        Me.txtMix2.Text = "1"
        '
        'cmdMWHazard
        '
        Me.cmdMWHazard.Location = New System.Drawing.Point(155, 18)
        Me.cmdMWHazard.Name = "cmdMWHazard"
        Me.cmdMWHazard.Size = New System.Drawing.Size(123, 23)
        Me.cmdMWHazard.TabIndex = 30
        Me.cmdMWHazard.Text = "（混合）ワイブルモデル"
        Me.cmdMWHazard.UseVisualStyleBackColor = True
        '
        'cmdPred
        '
        Me.cmdPred.Location = New System.Drawing.Point(202, 49)
        Me.cmdPred.Name = "cmdPred"
        Me.cmdPred.Size = New System.Drawing.Size(76, 23)
        Me.cmdPred.TabIndex = 28
        Me.cmdPred.Text = "寿命予測"
        Me.cmdPred.UseVisualStyleBackColor = True
        '
        'grpLife
        '
        Me.grpLife.Controls.Add(Me.ChkDecomp)
        Me.grpLife.Controls.Add(Me.BtnHFunc)
        Me.grpLife.Controls.Add(Me.BtnFFunc)
        Me.grpLife.Controls.Add(Me.BtnSFunc)
        Me.grpLife.Controls.Add(Me.cmbDist)
        Me.grpLife.Controls.Add(Me.cmdSDist)
        Me.grpLife.Controls.Add(Me.cmdGraph1)
        Me.grpLife.Controls.Add(Me.Label6)
        Me.grpLife.Controls.Add(Me.cmbKMGraph)
        Me.grpLife.Controls.Add(Me.cmbGraph1)
        Me.grpLife.Controls.Add(Me.txtMix)
        Me.grpLife.Controls.Add(Me.cmdKMGraph)
        Me.grpLife.Controls.Add(Me.cmdLogRank)
        Me.grpLife.Controls.Add(Me.cmdLikelihood)
        Me.grpLife.Location = New System.Drawing.Point(23, 143)
        Me.grpLife.Name = "grpLife"
        Me.grpLife.Size = New System.Drawing.Size(291, 174)
        Me.grpLife.TabIndex = 27
        Me.grpLife.TabStop = False
        Me.grpLife.Text = "生存時間モデル"
        '
        'ChkDecomp
        '
        Me.ChkDecomp.AutoSize = True
        Me.ChkDecomp.Location = New System.Drawing.Point(12, 141)
        Me.ChkDecomp.Name = "ChkDecomp"
        Me.ChkDecomp.Size = New System.Drawing.Size(48, 16)
        Me.ChkDecomp.TabIndex = 36
        Me.ChkDecomp.Text = "分解"
        Me.ChkDecomp.UseVisualStyleBackColor = True
        '
        'BtnHFunc
        '
        Me.BtnHFunc.Location = New System.Drawing.Point(197, 137)
        Me.BtnHFunc.Name = "BtnHFunc"
        Me.BtnHFunc.Size = New System.Drawing.Size(81, 23)
        Me.BtnHFunc.TabIndex = 29
        Me.BtnHFunc.Text = "ハザード関数"
        Me.BtnHFunc.UseVisualStyleBackColor = True
        '
        'BtnFFunc
        '
        Me.BtnFFunc.Location = New System.Drawing.Point(132, 137)
        Me.BtnFFunc.Name = "BtnFFunc"
        Me.BtnFFunc.Size = New System.Drawing.Size(61, 23)
        Me.BtnFFunc.TabIndex = 30
        Me.BtnFFunc.Text = "密度関数"
        Me.BtnFFunc.UseVisualStyleBackColor = True
        '
        'BtnSFunc
        '
        Me.BtnSFunc.Location = New System.Drawing.Point(68, 137)
        Me.BtnSFunc.Name = "BtnSFunc"
        Me.BtnSFunc.Size = New System.Drawing.Size(61, 23)
        Me.BtnSFunc.TabIndex = 28
        Me.BtnSFunc.Text = "生存関数"
        Me.BtnSFunc.UseVisualStyleBackColor = True
        '
        'cmbDist
        '
        Me.cmbDist.FormattingEnabled = True
        Me.cmbDist.Location = New System.Drawing.Point(12, 109)
        Me.cmbDist.Name = "cmbDist"
        Me.cmbDist.Size = New System.Drawing.Size(123, 20)
        Me.cmbDist.TabIndex = 28
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(174, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "種"
        '
        'txtMix
        '
        Me.txtMix.Location = New System.Drawing.Point(141, 109)
        Me.txtMix.Name = "txtMix"
        Me.txtMix.Size = New System.Drawing.Size(29, 19)
        Me.txtMix.TabIndex = 28
        Me.txtMix.Text = "1"
        '
        'cmdLikelihood
        '
        Me.cmdLikelihood.Location = New System.Drawing.Point(195, 107)
        Me.cmdLikelihood.Name = "cmdLikelihood"
        Me.cmdLikelihood.Size = New System.Drawing.Size(84, 23)
        Me.cmdLikelihood.TabIndex = 27
        Me.cmdLikelihood.Text = "最尤推定値"
        Me.cmdLikelihood.UseVisualStyleBackColor = True
        '
        'frmSurvival
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(331, 453)
        Me.Controls.Add(Me.grpLife)
        Me.Controls.Add(Me.cmdWHazard)
        Me.Controls.Add(Me.grpHazard)
        Me.Controls.Add(Me.rdbData4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtStart2)
        Me.Controls.Add(Me.txtStart1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdTHazard)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.rdbData3)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.cmdExp)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSurvival"
        Me.Text = "多変量解析他"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpHazard.ResumeLayout(False)
        Me.grpHazard.PerformLayout()
        Me.grpLife.ResumeLayout(False)
        Me.grpLife.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdSDist As System.Windows.Forms.Button
    Friend WithEvents cmdGraph1 As System.Windows.Forms.Button
    Friend WithEvents cmbGraph1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTDev As System.Windows.Forms.TextBox
    Friend WithEvents rdbData3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdExp As System.Windows.Forms.Button
    Friend WithEvents cmdKMGraph As System.Windows.Forms.Button
    Public WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Public WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdLogRank As System.Windows.Forms.Button
    Friend WithEvents cmdTHazard As System.Windows.Forms.Button
    Friend WithEvents cmdWHazard As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
