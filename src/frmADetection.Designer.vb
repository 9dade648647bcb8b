<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmADetection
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdNDetect = New System.Windows.Forms.Button
        Me.rdbData1 = New System.Windows.Forms.RadioButton
        Me.rdbData2 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDPage = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtRegion1 = New System.Windows.Forms.TextBox
        Me.cmdGDetect = New System.Windows.Forms.Button
        Me.txtRegion2 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbRegion2 = New System.Windows.Forms.RadioButton
        Me.rdbRegion1 = New System.Windows.Forms.RadioButton
        Me.cmdMNGroup = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMix = New System.Windows.Forms.TextBox
        Me.cmdMNParam = New System.Windows.Forms.Button
        Me.cmdMNDetect = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cmdNParam = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtScale = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtM = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtL = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtK = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtW = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdSST = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.txtPLS = New System.Windows.Forms.TextBox
        Me.cmdStatPLS = New System.Windows.Forms.Button
        Me.cmdStatRidge = New System.Windows.Forms.Button
        Me.cmdStatReg = New System.Windows.Forms.Button
        Me.cmdReg = New System.Windows.Forms.Button
        Me.cmdPLS = New System.Windows.Forms.Button
        Me.cmdRidge = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "異常検知"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(302, 19)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(71, 23)
        Me.cmdSet.TabIndex = 19
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdNDetect
        '
        Me.cmdNDetect.Location = New System.Drawing.Point(14, 18)
        Me.cmdNDetect.Name = "cmdNDetect"
        Me.cmdNDetect.Size = New System.Drawing.Size(74, 23)
        Me.cmdNDetect.TabIndex = 20
        Me.cmdNDetect.Text = "検知"
        Me.cmdNDetect.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Checked = True
        Me.rdbData1.Location = New System.Drawing.Point(24, 49)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(105, 16)
        Me.rdbData1.TabIndex = 21
        Me.rdbData1.TabStop = True
        Me.rdbData1.Text = "データクレンジング"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Location = New System.Drawing.Point(24, 70)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(117, 16)
        Me.rdbData2.TabIndex = 22
        Me.rdbData2.Text = "正常データとの比較"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "正常データ"
        '
        'txtDPage
        '
        Me.txtDPage.Location = New System.Drawing.Point(105, 90)
        Me.txtDPage.Name = "txtDPage"
        Me.txtDPage.Size = New System.Drawing.Size(36, 19)
        Me.txtDPage.TabIndex = 24
        Me.txtDPage.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(147, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "頁目"
        '
        'txtRegion1
        '
        Me.txtRegion1.Location = New System.Drawing.Point(104, 18)
        Me.txtRegion1.Name = "txtRegion1"
        Me.txtRegion1.Size = New System.Drawing.Size(32, 19)
        Me.txtRegion1.TabIndex = 26
        Me.txtRegion1.Text = "0.05"
        '
        'cmdGDetect
        '
        Me.cmdGDetect.Location = New System.Drawing.Point(30, 184)
        Me.cmdGDetect.Name = "cmdGDetect"
        Me.cmdGDetect.Size = New System.Drawing.Size(154, 23)
        Me.cmdGDetect.TabIndex = 28
        Me.cmdGDetect.Text = "1次元ガンマ分布からの検知"
        Me.cmdGDetect.UseVisualStyleBackColor = True
        '
        'txtRegion2
        '
        Me.txtRegion2.Location = New System.Drawing.Point(71, 40)
        Me.txtRegion2.Name = "txtRegion2"
        Me.txtRegion2.Size = New System.Drawing.Size(32, 19)
        Me.txtRegion2.TabIndex = 30
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbRegion2)
        Me.GroupBox1.Controls.Add(Me.rdbRegion1)
        Me.GroupBox1.Controls.Add(Me.txtRegion1)
        Me.GroupBox1.Controls.Add(Me.txtRegion2)
        Me.GroupBox1.Location = New System.Drawing.Point(219, 49)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(154, 70)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "異常検知"
        '
        'rdbRegion2
        '
        Me.rdbRegion2.AutoSize = True
        Me.rdbRegion2.Location = New System.Drawing.Point(12, 41)
        Me.rdbRegion2.Name = "rdbRegion2"
        Me.rdbRegion2.Size = New System.Drawing.Size(59, 16)
        Me.rdbRegion2.TabIndex = 34
        Me.rdbRegion2.Text = "閾値≦"
        Me.rdbRegion2.UseVisualStyleBackColor = True
        '
        'rdbRegion1
        '
        Me.rdbRegion1.AutoSize = True
        Me.rdbRegion1.Checked = True
        Me.rdbRegion1.Location = New System.Drawing.Point(12, 19)
        Me.rdbRegion1.Name = "rdbRegion1"
        Me.rdbRegion1.Size = New System.Drawing.Size(89, 16)
        Me.rdbRegion1.TabIndex = 33
        Me.rdbRegion1.TabStop = True
        Me.rdbRegion1.Text = "確率/分位点"
        Me.rdbRegion1.UseVisualStyleBackColor = True
        '
        'cmdMNGroup
        '
        Me.cmdMNGroup.Location = New System.Drawing.Point(95, 18)
        Me.cmdMNGroup.Name = "cmdMNGroup"
        Me.cmdMNGroup.Size = New System.Drawing.Size(76, 23)
        Me.cmdMNGroup.TabIndex = 35
        Me.cmdMNGroup.Text = "分類"
        Me.cmdMNGroup.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "混合"
        '
        'txtMix
        '
        Me.txtMix.Location = New System.Drawing.Point(55, 20)
        Me.txtMix.Name = "txtMix"
        Me.txtMix.Size = New System.Drawing.Size(28, 19)
        Me.txtMix.TabIndex = 38
        Me.txtMix.Text = "2"
        '
        'cmdMNParam
        '
        Me.cmdMNParam.Location = New System.Drawing.Point(95, 45)
        Me.cmdMNParam.Name = "cmdMNParam"
        Me.cmdMNParam.Size = New System.Drawing.Size(76, 23)
        Me.cmdMNParam.TabIndex = 41
        Me.cmdMNParam.Text = "統計量"
        Me.cmdMNParam.UseVisualStyleBackColor = True
        '
        'cmdMNDetect
        '
        Me.cmdMNDetect.Location = New System.Drawing.Point(13, 45)
        Me.cmdMNDetect.Name = "cmdMNDetect"
        Me.cmdMNDetect.Size = New System.Drawing.Size(76, 23)
        Me.cmdMNDetect.TabIndex = 42
        Me.cmdMNDetect.Text = "検知"
        Me.cmdMNDetect.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.cmdMNDetect)
        Me.GroupBox3.Controls.Add(Me.cmdMNGroup)
        Me.GroupBox3.Controls.Add(Me.cmdMNParam)
        Me.GroupBox3.Controls.Add(Me.txtMix)
        Me.GroupBox3.Location = New System.Drawing.Point(199, 128)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(182, 79)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "混合正規分布からの検知"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmdNParam)
        Me.GroupBox4.Controls.Add(Me.cmdNDetect)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 128)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(177, 50)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "正規分布からの検知"
        '
        'cmdNParam
        '
        Me.cmdNParam.Location = New System.Drawing.Point(94, 18)
        Me.cmdNParam.Name = "cmdNParam"
        Me.cmdNParam.Size = New System.Drawing.Size(74, 23)
        Me.cmdNParam.TabIndex = 45
        Me.cmdNParam.Text = "統計量"
        Me.cmdNParam.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtScale)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtM)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtL)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtK)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtW)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmdSST)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 225)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(177, 103)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "時系列データの検知"
        '
        'txtScale
        '
        Me.txtScale.Location = New System.Drawing.Point(138, 72)
        Me.txtScale.Name = "txtScale"
        Me.txtScale.Size = New System.Drawing.Size(27, 19)
        Me.txtScale.TabIndex = 34
        Me.txtScale.Text = "10"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(102, 75)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 12)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = " 目盛"
        '
        'txtM
        '
        Me.txtM.Location = New System.Drawing.Point(138, 44)
        Me.txtM.Name = "txtM"
        Me.txtM.Size = New System.Drawing.Size(27, 19)
        Me.txtM.TabIndex = 32
        Me.txtM.Text = "2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(88, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 12)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = " 成分数"
        '
        'txtL
        '
        Me.txtL.Location = New System.Drawing.Point(57, 44)
        Me.txtL.Name = "txtL"
        Me.txtL.Size = New System.Drawing.Size(27, 19)
        Me.txtL.TabIndex = 30
        Me.txtL.Text = "10"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(29, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 12)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "ラグ"
        '
        'txtK
        '
        Me.txtK.Location = New System.Drawing.Point(138, 20)
        Me.txtK.Name = "txtK"
        Me.txtK.Size = New System.Drawing.Size(27, 19)
        Me.txtK.TabIndex = 28
        Me.txtK.Text = "10"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(88, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 12)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = ">系列数"
        '
        'txtW
        '
        Me.txtW.Location = New System.Drawing.Point(57, 20)
        Me.txtW.Name = "txtW"
        Me.txtW.Size = New System.Drawing.Size(27, 19)
        Me.txtW.TabIndex = 26
        Me.txtW.Text = "20"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "時刻数"
        '
        'cmdSST
        '
        Me.cmdSST.Location = New System.Drawing.Point(14, 70)
        Me.cmdSST.Name = "cmdSST"
        Me.cmdSST.Size = New System.Drawing.Size(84, 23)
        Me.cmdSST.TabIndex = 21
        Me.cmdSST.Text = "特異SP変換"
        Me.cmdSST.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtPLS)
        Me.GroupBox5.Controls.Add(Me.cmdStatPLS)
        Me.GroupBox5.Controls.Add(Me.cmdStatRidge)
        Me.GroupBox5.Controls.Add(Me.cmdStatReg)
        Me.GroupBox5.Controls.Add(Me.cmdReg)
        Me.GroupBox5.Controls.Add(Me.cmdPLS)
        Me.GroupBox5.Controls.Add(Me.cmdRidge)
        Me.GroupBox5.Location = New System.Drawing.Point(199, 225)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(182, 103)
        Me.GroupBox5.TabIndex = 46
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "入出力データの検知"
        '
        'txtPLS
        '
        Me.txtPLS.Location = New System.Drawing.Point(143, 73)
        Me.txtPLS.Name = "txtPLS"
        Me.txtPLS.Size = New System.Drawing.Size(27, 19)
        Me.txtPLS.TabIndex = 33
        '
        'cmdStatPLS
        '
        Me.cmdStatPLS.Location = New System.Drawing.Point(79, 71)
        Me.cmdStatPLS.Name = "cmdStatPLS"
        Me.cmdStatPLS.Size = New System.Drawing.Size(58, 23)
        Me.cmdStatPLS.TabIndex = 26
        Me.cmdStatPLS.Text = "統計量"
        Me.cmdStatPLS.UseVisualStyleBackColor = True
        '
        'cmdStatRidge
        '
        Me.cmdStatRidge.Location = New System.Drawing.Point(95, 44)
        Me.cmdStatRidge.Name = "cmdStatRidge"
        Me.cmdStatRidge.Size = New System.Drawing.Size(75, 23)
        Me.cmdStatRidge.TabIndex = 25
        Me.cmdStatRidge.Text = "統計量"
        Me.cmdStatRidge.UseVisualStyleBackColor = True
        '
        'cmdStatReg
        '
        Me.cmdStatReg.Location = New System.Drawing.Point(95, 18)
        Me.cmdStatReg.Name = "cmdStatReg"
        Me.cmdStatReg.Size = New System.Drawing.Size(75, 23)
        Me.cmdStatReg.TabIndex = 24
        Me.cmdStatReg.Text = "統計量"
        Me.cmdStatReg.UseVisualStyleBackColor = True
        '
        'cmdReg
        '
        Me.cmdReg.Location = New System.Drawing.Point(13, 18)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.Size = New System.Drawing.Size(75, 23)
        Me.cmdReg.TabIndex = 23
        Me.cmdReg.Text = "重回帰"
        Me.cmdReg.UseVisualStyleBackColor = True
        '
        'cmdPLS
        '
        Me.cmdPLS.Location = New System.Drawing.Point(13, 71)
        Me.cmdPLS.Name = "cmdPLS"
        Me.cmdPLS.Size = New System.Drawing.Size(60, 23)
        Me.cmdPLS.TabIndex = 22
        Me.cmdPLS.Text = "PLS回帰"
        Me.cmdPLS.UseVisualStyleBackColor = True
        '
        'cmdRidge
        '
        Me.cmdRidge.Location = New System.Drawing.Point(13, 44)
        Me.cmdRidge.Name = "cmdRidge"
        Me.cmdRidge.Size = New System.Drawing.Size(75, 23)
        Me.cmdRidge.TabIndex = 21
        Me.cmdRidge.Text = "リッジ回帰"
        Me.cmdRidge.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(29, 336)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(345, 12)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "注）リッジ回帰の最良ηとPLS回帰の最良次元には近似を使っています。"
        '
        'frmADetection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 364)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdGDetect)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDPage)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmADetection"
        Me.Text = "品質管理"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdNDetect As System.Windows.Forms.Button
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDPage As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRegion1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdGDetect As System.Windows.Forms.Button
    Friend WithEvents txtRegion2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbRegion2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRegion1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdMNGroup As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMix As System.Windows.Forms.TextBox
    Friend WithEvents cmdMNParam As System.Windows.Forms.Button
    Friend WithEvents cmdMNDetect As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdNParam As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSST As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPLS As System.Windows.Forms.Button
    Friend WithEvents cmdRidge As System.Windows.Forms.Button
    Friend WithEvents txtK As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtW As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtM As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtL As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtScale As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdReg As System.Windows.Forms.Button
    Friend WithEvents cmdStatReg As System.Windows.Forms.Button
    Friend WithEvents cmdStatRidge As System.Windows.Forms.Button
    Friend WithEvents cmdStatPLS As System.Windows.Forms.Button
    Friend WithEvents txtPLS As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
