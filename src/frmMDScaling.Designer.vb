<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDScaling
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.rdbMetric1 = New System.Windows.Forms.RadioButton
        Me.rdbMetric2 = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdbDist2 = New System.Windows.Forms.RadioButton
        Me.rdbDist1 = New System.Windows.Forms.RadioButton
        Me.cmdMDS = New System.Windows.Forms.Button
        Me.cmdScat = New System.Windows.Forms.Button
        Me.cmdStress = New System.Windows.Forms.Button
        Me.cmdShepard = New System.Windows.Forms.Button
        Me.txtDim = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtThreshold = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmdRelation = New System.Windows.Forms.Button
        Me.chkRev2 = New System.Windows.Forms.CheckBox
        Me.chkRev1 = New System.Windows.Forms.CheckBox
        Me.cmdAxis = New System.Windows.Forms.Button
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdIValue = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMink = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdDisparity1 = New System.Windows.Forms.Button
        Me.cmdDisparity2 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSDim = New System.Windows.Forms.TextBox
        Me.txtLimit = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "多次元尺度構成法"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(207, 22)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(85, 23)
        Me.cmdSet.TabIndex = 20
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'rdbMetric1
        '
        Me.rdbMetric1.AutoSize = True
        Me.rdbMetric1.Checked = True
        Me.rdbMetric1.Location = New System.Drawing.Point(18, 18)
        Me.rdbMetric1.Name = "rdbMetric1"
        Me.rdbMetric1.Size = New System.Drawing.Size(71, 16)
        Me.rdbMetric1.TabIndex = 22
        Me.rdbMetric1.TabStop = True
        Me.rdbMetric1.Text = "計量MDS"
        Me.rdbMetric1.UseVisualStyleBackColor = True
        '
        'rdbMetric2
        '
        Me.rdbMetric2.AutoSize = True
        Me.rdbMetric2.Location = New System.Drawing.Point(18, 38)
        Me.rdbMetric2.Name = "rdbMetric2"
        Me.rdbMetric2.Size = New System.Drawing.Size(83, 16)
        Me.rdbMetric2.TabIndex = 23
        Me.rdbMetric2.Text = "非計量MDS"
        Me.rdbMetric2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbMetric2)
        Me.GroupBox1.Controls.Add(Me.rdbMetric1)
        Me.GroupBox1.Location = New System.Drawing.Point(26, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(124, 63)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "計算法"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbDist2)
        Me.GroupBox2.Controls.Add(Me.rdbDist1)
        Me.GroupBox2.Location = New System.Drawing.Point(164, 57)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(129, 63)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "データ"
        '
        'rdbDist2
        '
        Me.rdbDist2.AutoSize = True
        Me.rdbDist2.Location = New System.Drawing.Point(18, 38)
        Me.rdbDist2.Name = "rdbDist2"
        Me.rdbDist2.Size = New System.Drawing.Size(59, 16)
        Me.rdbDist2.TabIndex = 25
        Me.rdbDist2.Text = "類似度"
        Me.rdbDist2.UseVisualStyleBackColor = True
        '
        'rdbDist1
        '
        Me.rdbDist1.AutoSize = True
        Me.rdbDist1.Checked = True
        Me.rdbDist1.Location = New System.Drawing.Point(18, 18)
        Me.rdbDist1.Name = "rdbDist1"
        Me.rdbDist1.Size = New System.Drawing.Size(101, 16)
        Me.rdbDist1.TabIndex = 24
        Me.rdbDist1.TabStop = True
        Me.rdbDist1.Text = "距離・非類似度"
        Me.rdbDist1.UseVisualStyleBackColor = True
        '
        'cmdMDS
        '
        Me.cmdMDS.Location = New System.Drawing.Point(26, 177)
        Me.cmdMDS.Name = "cmdMDS"
        Me.cmdMDS.Size = New System.Drawing.Size(124, 23)
        Me.cmdMDS.TabIndex = 24
        Me.cmdMDS.Text = "多次元尺度構成法"
        Me.cmdMDS.UseVisualStyleBackColor = True
        '
        'cmdScat
        '
        Me.cmdScat.Location = New System.Drawing.Point(189, 16)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.Size = New System.Drawing.Size(68, 23)
        Me.cmdScat.TabIndex = 25
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = True
        '
        'cmdStress
        '
        Me.cmdStress.Location = New System.Drawing.Point(207, 233)
        Me.cmdStress.Name = "cmdStress"
        Me.cmdStress.Size = New System.Drawing.Size(85, 23)
        Me.cmdStress.TabIndex = 26
        Me.cmdStress.Text = "ストレスプロット"
        Me.cmdStress.UseVisualStyleBackColor = True
        '
        'cmdShepard
        '
        Me.cmdShepard.Location = New System.Drawing.Point(169, 205)
        Me.cmdShepard.Name = "cmdShepard"
        Me.cmdShepard.Size = New System.Drawing.Size(124, 23)
        Me.cmdShepard.TabIndex = 27
        Me.cmdShepard.Text = "シェパードダイアグラム"
        Me.cmdShepard.UseVisualStyleBackColor = True
        '
        'txtDim
        '
        Me.txtDim.Location = New System.Drawing.Point(122, 126)
        Me.txtDim.Name = "txtDim"
        Me.txtDim.Size = New System.Drawing.Size(31, 19)
        Me.txtDim.TabIndex = 28
        Me.txtDim.Text = "2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(78, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "次元数"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtThreshold)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Controls.Add(Me.cmdRelation)
        Me.Frame1.Controls.Add(Me.chkRev2)
        Me.Frame1.Controls.Add(Me.chkRev1)
        Me.Frame1.Controls.Add(Me.cmdAxis)
        Me.Frame1.Controls.Add(Me.cmdScat)
        Me.Frame1.Controls.Add(Me.cmbAxis2)
        Me.Frame1.Controls.Add(Me.cmbAxis1)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(26, 270)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(267, 98)
        Me.Frame1.TabIndex = 30
        Me.Frame1.TabStop = False
        '
        'txtThreshold
        '
        Me.txtThreshold.Location = New System.Drawing.Point(227, 69)
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.Size = New System.Drawing.Size(31, 19)
        Me.txtThreshold.TabIndex = 80
        Me.txtThreshold.Text = "5"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(159, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 12)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "描画距離≦"
        '
        'cmdRelation
        '
        Me.cmdRelation.Location = New System.Drawing.Point(189, 42)
        Me.cmdRelation.Name = "cmdRelation"
        Me.cmdRelation.Size = New System.Drawing.Size(68, 23)
        Me.cmdRelation.TabIndex = 26
        Me.cmdRelation.Text = "関係図"
        Me.cmdRelation.UseVisualStyleBackColor = True
        '
        'chkRev2
        '
        Me.chkRev2.AutoSize = True
        Me.chkRev2.Location = New System.Drawing.Point(137, 43)
        Me.chkRev2.Name = "chkRev2"
        Me.chkRev2.Size = New System.Drawing.Size(48, 16)
        Me.chkRev2.TabIndex = 24
        Me.chkRev2.Text = "反転"
        Me.chkRev2.UseVisualStyleBackColor = True
        '
        'chkRev1
        '
        Me.chkRev1.AutoSize = True
        Me.chkRev1.Location = New System.Drawing.Point(137, 20)
        Me.chkRev1.Name = "chkRev1"
        Me.chkRev1.Size = New System.Drawing.Size(48, 16)
        Me.chkRev1.TabIndex = 23
        Me.chkRev1.Text = "反転"
        Me.chkRev1.UseVisualStyleBackColor = True
        '
        'cmdAxis
        '
        Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAxis.Location = New System.Drawing.Point(68, 66)
        Me.cmdAxis.Name = "cmdAxis"
        Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAxis.Size = New System.Drawing.Size(56, 24)
        Me.cmdAxis.TabIndex = 14
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
        '
        'cmbAxis2
        '
        Me.cmbAxis2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis2.Location = New System.Drawing.Point(36, 40)
        Me.cmbAxis2.Name = "cmbAxis2"
        Me.cmbAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis2.Size = New System.Drawing.Size(88, 20)
        Me.cmbAxis2.TabIndex = 16
        '
        'cmbAxis1
        '
        Me.cmbAxis1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis1.Location = New System.Drawing.Point(36, 16)
        Me.cmbAxis1.Name = "cmbAxis1"
        Me.cmbAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis1.Size = New System.Drawing.Size(88, 20)
        Me.cmbAxis1.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(25, 16)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "y軸"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(25, 15)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "x軸"
        '
        'cmdIValue
        '
        Me.cmdIValue.Location = New System.Drawing.Point(26, 233)
        Me.cmdIValue.Name = "cmdIValue"
        Me.cmdIValue.Size = New System.Drawing.Size(86, 23)
        Me.cmdIValue.TabIndex = 31
        Me.cmdIValue.Text = "計量固有値"
        Me.cmdIValue.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(167, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 12)
        Me.Label5.TabIndex = 74
        Me.Label5.Text = "ミンコフスキー定数"
        '
        'txtMink
        '
        Me.txtMink.Location = New System.Drawing.Point(261, 127)
        Me.txtMink.Name = "txtMink"
        Me.txtMink.Size = New System.Drawing.Size(31, 19)
        Me.txtMink.TabIndex = 75
        Me.txtMink.Text = "2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 379)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(278, 12)
        Me.Label6.TabIndex = 76
        Me.Label6.Text = "注）非計量MDSの初期値には計量MDSの値±0.5の乱数"
        '
        'cmdDisparity1
        '
        Me.cmdDisparity1.Location = New System.Drawing.Point(169, 177)
        Me.cmdDisparity1.Name = "cmdDisparity1"
        Me.cmdDisparity1.Size = New System.Drawing.Size(124, 23)
        Me.cmdDisparity1.TabIndex = 77
        Me.cmdDisparity1.Text = "ディスパリティ行列"
        Me.cmdDisparity1.UseVisualStyleBackColor = True
        '
        'cmdDisparity2
        '
        Me.cmdDisparity2.Location = New System.Drawing.Point(26, 205)
        Me.cmdDisparity2.Name = "cmdDisparity2"
        Me.cmdDisparity2.Size = New System.Drawing.Size(124, 23)
        Me.cmdDisparity2.TabIndex = 78
        Me.cmdDisparity2.Text = "ディスパリティ比較"
        Me.cmdDisparity2.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(123, 238)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 80
        Me.Label7.Text = "次元≦"
        '
        'txtSDim
        '
        Me.txtSDim.Location = New System.Drawing.Point(168, 235)
        Me.txtSDim.Name = "txtSDim"
        Me.txtSDim.Size = New System.Drawing.Size(31, 19)
        Me.txtSDim.TabIndex = 79
        Me.txtSDim.Text = "3"
        '
        'txtLimit
        '
        Me.txtLimit.Location = New System.Drawing.Point(198, 150)
        Me.txtLimit.Name = "txtLimit"
        Me.txtLimit.Size = New System.Drawing.Size(40, 19)
        Me.txtLimit.TabIndex = 82
        Me.txtLimit.Text = "0.001"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(98, 153)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 12)
        Me.Label8.TabIndex = 81
        Me.Label8.Text = "非計量収束条件≦"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(18, 415)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(266, 12)
        Me.Label9.TabIndex = 83
        Me.Label9.Text = "　　最初に「多次元尺度構成法」ボタンを押して下さい。"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(241, 153)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 84
        Me.Label10.Text = "×次元数"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(251, 259)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 85
        Me.Label11.Text = "要時間"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(60, 150)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(30, 19)
        Me.txtSeed.TabIndex = 86
        Me.txtSeed.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(27, 153)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(30, 12)
        Me.Label13.TabIndex = 87
        Me.Label13.Text = "Seed"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(18, 394)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(261, 12)
        Me.Label14.TabIndex = 88
        Me.Label14.Text = "　　を使っています。Seed 0 で乱数部分は付きません。"
        '
        'frmMDScaling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(318, 442)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtLimit)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtSDim)
        Me.Controls.Add(Me.cmdDisparity2)
        Me.Controls.Add(Me.cmdDisparity1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtMink)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdIValue)
        Me.Controls.Add(Me.cmdStress)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDim)
        Me.Controls.Add(Me.cmdShepard)
        Me.Controls.Add(Me.cmdMDS)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMDScaling"
        Me.Text = "多変量解析"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents rdbMetric1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMetric2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbDist2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDist1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdMDS As System.Windows.Forms.Button
    Friend WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents cmdStress As System.Windows.Forms.Button
    Friend WithEvents cmdShepard As System.Windows.Forms.Button
    Friend WithEvents txtDim As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRev2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRev1 As System.Windows.Forms.CheckBox
    Public WithEvents cmdAxis As System.Windows.Forms.Button
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdIValue As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMink As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdDisparity1 As System.Windows.Forms.Button
    Friend WithEvents cmdDisparity2 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSDim As System.Windows.Forms.TextBox
    Friend WithEvents txtLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdRelation As System.Windows.Forms.Button
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
