<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRidgeReg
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdReg = New System.Windows.Forms.Button
        Me.rdbRidge = New System.Windows.Forms.RadioButton
        Me.rdbPLS = New System.Windows.Forms.RadioButton
        Me.rdbPComp = New System.Windows.Forms.RadioButton
        Me.cmdZan = New System.Windows.Forms.Button
        Me.cmdScat = New System.Windows.Forms.Button
        Me.txtPLS = New System.Windows.Forms.TextBox
        Me.txtPComp = New System.Windows.Forms.TextBox
        Me.rdbReg = New System.Windows.Forms.RadioButton
        Me.cmdCorrel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.chkSeed = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtKCross = New System.Windows.Forms.TextBox
        Me.rdbKCross = New System.Windows.Forms.RadioButton
        Me.rdbOneCross = New System.Windows.Forms.RadioButton
        Me.txtIta = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkTarget = New System.Windows.Forms.CheckBox
        Me.cmdNewPredict = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "リッジ回帰分析他"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(202, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(87, 16)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "選択して下さい。"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(215, 24)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(81, 23)
        Me.cmdSet.TabIndex = 19
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(201, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(95, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "目的変数を最初に"
        '
        'cmdReg
        '
        Me.cmdReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReg.Location = New System.Drawing.Point(184, 138)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReg.Size = New System.Drawing.Size(112, 24)
        Me.cmdReg.TabIndex = 22
        Me.cmdReg.Text = "回帰分析"
        Me.cmdReg.UseVisualStyleBackColor = False
        '
        'rdbRidge
        '
        Me.rdbRidge.AutoSize = True
        Me.rdbRidge.Location = New System.Drawing.Point(25, 73)
        Me.rdbRidge.Name = "rdbRidge"
        Me.rdbRidge.Size = New System.Drawing.Size(71, 16)
        Me.rdbRidge.TabIndex = 23
        Me.rdbRidge.Text = "リッジ回帰"
        Me.rdbRidge.UseVisualStyleBackColor = True
        '
        'rdbPLS
        '
        Me.rdbPLS.AutoSize = True
        Me.rdbPLS.Location = New System.Drawing.Point(25, 95)
        Me.rdbPLS.Name = "rdbPLS"
        Me.rdbPLS.Size = New System.Drawing.Size(67, 16)
        Me.rdbPLS.TabIndex = 24
        Me.rdbPLS.Text = "PLS回帰"
        Me.rdbPLS.UseVisualStyleBackColor = True
        '
        'rdbPComp
        '
        Me.rdbPComp.AutoSize = True
        Me.rdbPComp.Location = New System.Drawing.Point(25, 117)
        Me.rdbPComp.Name = "rdbPComp"
        Me.rdbPComp.Size = New System.Drawing.Size(83, 16)
        Me.rdbPComp.TabIndex = 25
        Me.rdbPComp.Text = "主成分回帰"
        Me.rdbPComp.UseVisualStyleBackColor = True
        '
        'cmdZan
        '
        Me.cmdZan.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZan.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZan.Location = New System.Drawing.Point(184, 167)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZan.Size = New System.Drawing.Size(112, 24)
        Me.cmdZan.TabIndex = 26
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = False
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(184, 197)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(112, 24)
        Me.cmdScat.TabIndex = 27
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'txtPLS
        '
        Me.txtPLS.Location = New System.Drawing.Point(116, 94)
        Me.txtPLS.Name = "txtPLS"
        Me.txtPLS.Size = New System.Drawing.Size(24, 19)
        Me.txtPLS.TabIndex = 28
        '
        'txtPComp
        '
        Me.txtPComp.Location = New System.Drawing.Point(116, 116)
        Me.txtPComp.Name = "txtPComp"
        Me.txtPComp.Size = New System.Drawing.Size(24, 19)
        Me.txtPComp.TabIndex = 29
        '
        'rdbReg
        '
        Me.rdbReg.AutoSize = True
        Me.rdbReg.Checked = True
        Me.rdbReg.Location = New System.Drawing.Point(25, 51)
        Me.rdbReg.Name = "rdbReg"
        Me.rdbReg.Size = New System.Drawing.Size(137, 16)
        Me.rdbReg.TabIndex = 30
        Me.rdbReg.TabStop = True
        Me.rdbReg.Text = "重回帰（比較用VIF付）"
        Me.rdbReg.UseVisualStyleBackColor = True
        '
        'cmdCorrel
        '
        Me.cmdCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCorrel.Location = New System.Drawing.Point(208, 108)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCorrel.Size = New System.Drawing.Size(89, 24)
        Me.cmdCorrel.TabIndex = 31
        Me.cmdCorrel.Text = "相関係数"
        Me.cmdCorrel.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 265)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(232, 12)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "多重共線性に対応した3種類の回帰分析です。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(143, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "成分"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(143, 119)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "成分"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtSeed)
        Me.GroupBox1.Controls.Add(Me.chkSeed)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txtKCross)
        Me.GroupBox1.Controls.Add(Me.rdbKCross)
        Me.GroupBox1.Controls.Add(Me.rdbOneCross)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 142)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(149, 87)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "交差検証法"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(63, 60)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 41
        Me.txtSeed.Text = "1"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(101, 63)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 42
        Me.chkSeed.Text = "自動"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(113, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "分割"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(29, 63)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Seed"
        '
        'txtKCross
        '
        Me.txtKCross.Location = New System.Drawing.Point(81, 37)
        Me.txtKCross.Name = "txtKCross"
        Me.txtKCross.Size = New System.Drawing.Size(29, 19)
        Me.txtKCross.TabIndex = 36
        Me.txtKCross.Text = "10"
        '
        'rdbKCross
        '
        Me.rdbKCross.AutoSize = True
        Me.rdbKCross.Location = New System.Drawing.Point(18, 38)
        Me.rdbKCross.Name = "rdbKCross"
        Me.rdbKCross.Size = New System.Drawing.Size(54, 16)
        Me.rdbKCross.TabIndex = 37
        Me.rdbKCross.Text = "K分割"
        Me.rdbKCross.UseVisualStyleBackColor = True
        '
        'rdbOneCross
        '
        Me.rdbOneCross.AutoSize = True
        Me.rdbOneCross.Checked = True
        Me.rdbOneCross.Location = New System.Drawing.Point(18, 18)
        Me.rdbOneCross.Name = "rdbOneCross"
        Me.rdbOneCross.Size = New System.Drawing.Size(64, 16)
        Me.rdbOneCross.TabIndex = 36
        Me.rdbOneCross.TabStop = True
        Me.rdbOneCross.Text = "１個抜き"
        Me.rdbOneCross.UseVisualStyleBackColor = True
        '
        'txtIta
        '
        Me.txtIta.Location = New System.Drawing.Point(138, 72)
        Me.txtIta.Name = "txtIta"
        Me.txtIta.Size = New System.Drawing.Size(34, 19)
        Me.txtIta.TabIndex = 36
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(118, 75)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "η"
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(56, 239)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 66
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdNewPredict
        '
        Me.cmdNewPredict.Location = New System.Drawing.Point(155, 235)
        Me.cmdNewPredict.Name = "cmdNewPredict"
        Me.cmdNewPredict.Size = New System.Drawing.Size(98, 23)
        Me.cmdNewPredict.TabIndex = 65
        Me.cmdNewPredict.Text = "新データ予測"
        Me.cmdNewPredict.UseVisualStyleBackColor = True
        '
        'frmRidgeReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 301)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdNewPredict)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtIta)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.rdbReg)
        Me.Controls.Add(Me.txtPComp)
        Me.Controls.Add(Me.txtPLS)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.rdbPComp)
        Me.Controls.Add(Me.rdbPLS)
        Me.Controls.Add(Me.rdbRidge)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmRidgeReg"
        Me.Text = "多変量解析"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents cmdReg As System.Windows.Forms.Button
    Friend WithEvents rdbRidge As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPLS As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPComp As System.Windows.Forms.RadioButton
    Public WithEvents cmdZan As System.Windows.Forms.Button
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents txtPLS As System.Windows.Forms.TextBox
    Friend WithEvents txtPComp As System.Windows.Forms.TextBox
    Friend WithEvents rdbReg As System.Windows.Forms.RadioButton
    Public WithEvents cmdCorrel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtKCross As System.Windows.Forms.TextBox
    Friend WithEvents rdbKCross As System.Windows.Forms.RadioButton
    Friend WithEvents rdbOneCross As System.Windows.Forms.RadioButton
    Friend WithEvents txtIta As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNewPredict As System.Windows.Forms.Button
End Class
