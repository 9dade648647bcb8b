<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTorbitReg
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
        Me.rdbUpper = New System.Windows.Forms.RadioButton
        Me.rdbLower = New System.Windows.Forms.RadioButton
        Me.txtLower = New System.Windows.Forms.TextBox
        Me.txtUpper = New System.Windows.Forms.TextBox
        Me.cmdCorrel = New System.Windows.Forms.Button
        Me.cmdReg = New System.Windows.Forms.Button
        Me.cmdTReg = New System.Windows.Forms.Button
        Me.cmdScat = New System.Windows.Forms.Button
        Me.cmdZan = New System.Windows.Forms.Button
        Me.cmdRGraph = New System.Windows.Forms.Button
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.chkLine2 = New System.Windows.Forms.CheckBox
        Me.chkLine1 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "トービット回帰分析"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(191, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 3
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'rdbUpper
        '
        Me.rdbUpper.AutoSize = True
        Me.rdbUpper.Location = New System.Drawing.Point(25, 52)
        Me.rdbUpper.Name = "rdbUpper"
        Me.rdbUpper.Size = New System.Drawing.Size(71, 16)
        Me.rdbUpper.TabIndex = 4
        Me.rdbUpper.Text = "天井効果"
        Me.rdbUpper.UseVisualStyleBackColor = True
        '
        'rdbLower
        '
        Me.rdbLower.AutoSize = True
        Me.rdbLower.Checked = True
        Me.rdbLower.Location = New System.Drawing.Point(25, 74)
        Me.rdbLower.Name = "rdbLower"
        Me.rdbLower.Size = New System.Drawing.Size(59, 16)
        Me.rdbLower.TabIndex = 5
        Me.rdbLower.TabStop = True
        Me.rdbLower.Text = "床効果"
        Me.rdbLower.UseVisualStyleBackColor = True
        '
        'txtLower
        '
        Me.txtLower.Location = New System.Drawing.Point(102, 74)
        Me.txtLower.Name = "txtLower"
        Me.txtLower.Size = New System.Drawing.Size(36, 19)
        Me.txtLower.TabIndex = 6
        Me.txtLower.Text = "0"
        '
        'txtUpper
        '
        Me.txtUpper.Location = New System.Drawing.Point(102, 49)
        Me.txtUpper.Name = "txtUpper"
        Me.txtUpper.Size = New System.Drawing.Size(36, 19)
        Me.txtUpper.TabIndex = 7
        Me.txtUpper.Text = "5"
        '
        'cmdCorrel
        '
        Me.cmdCorrel.Location = New System.Drawing.Point(169, 79)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.Size = New System.Drawing.Size(97, 23)
        Me.cmdCorrel.TabIndex = 8
        Me.cmdCorrel.Text = "相関行列"
        Me.cmdCorrel.UseVisualStyleBackColor = True
        '
        'cmdReg
        '
        Me.cmdReg.Location = New System.Drawing.Point(25, 108)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.Size = New System.Drawing.Size(113, 23)
        Me.cmdReg.TabIndex = 9
        Me.cmdReg.Text = "重回帰分析"
        Me.cmdReg.UseVisualStyleBackColor = True
        '
        'cmdTReg
        '
        Me.cmdTReg.Location = New System.Drawing.Point(153, 108)
        Me.cmdTReg.Name = "cmdTReg"
        Me.cmdTReg.Size = New System.Drawing.Size(113, 23)
        Me.cmdTReg.TabIndex = 10
        Me.cmdTReg.Text = "トービット回帰分析"
        Me.cmdTReg.UseVisualStyleBackColor = True
        '
        'cmdScat
        '
        Me.cmdScat.Location = New System.Drawing.Point(153, 137)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.Size = New System.Drawing.Size(113, 23)
        Me.cmdScat.TabIndex = 13
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = True
        '
        'cmdZan
        '
        Me.cmdZan.Location = New System.Drawing.Point(25, 137)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.Size = New System.Drawing.Size(113, 23)
        Me.cmdZan.TabIndex = 12
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = True
        '
        'cmdRGraph
        '
        Me.cmdRGraph.Location = New System.Drawing.Point(144, 18)
        Me.cmdRGraph.Name = "cmdRGraph"
        Me.cmdRGraph.Size = New System.Drawing.Size(76, 23)
        Me.cmdRGraph.TabIndex = 11
        Me.cmdRGraph.Text = "描画"
        Me.cmdRGraph.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(219, 52)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(47, 23)
        Me.cmdExplain.TabIndex = 14
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'chkLine2
        '
        Me.chkLine2.AutoSize = True
        Me.chkLine2.Location = New System.Drawing.Point(90, 22)
        Me.chkLine2.Name = "chkLine2"
        Me.chkLine2.Size = New System.Drawing.Size(48, 16)
        Me.chkLine2.TabIndex = 15
        Me.chkLine2.Text = "回帰"
        Me.chkLine2.UseVisualStyleBackColor = True
        '
        'chkLine1
        '
        Me.chkLine1.AutoSize = True
        Me.chkLine1.Checked = True
        Me.chkLine1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLine1.Location = New System.Drawing.Point(19, 22)
        Me.chkLine1.Name = "chkLine1"
        Me.chkLine1.Size = New System.Drawing.Size(65, 16)
        Me.chkLine1.TabIndex = 16
        Me.chkLine1.Text = "トービット"
        Me.chkLine1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRGraph)
        Me.GroupBox1.Controls.Add(Me.chkLine1)
        Me.GroupBox1.Controls.Add(Me.chkLine2)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 168)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(241, 50)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "回帰直線付き散布図"
        '
        'frmTorbitReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(286, 230)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.cmdTReg)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.txtUpper)
        Me.Controls.Add(Me.txtLower)
        Me.Controls.Add(Me.rdbLower)
        Me.Controls.Add(Me.rdbUpper)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmTorbitReg"
        Me.Text = "多変量解析"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents rdbUpper As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLower As System.Windows.Forms.RadioButton
    Friend WithEvents txtLower As System.Windows.Forms.TextBox
    Friend WithEvents txtUpper As System.Windows.Forms.TextBox
    Friend WithEvents cmdCorrel As System.Windows.Forms.Button
    Friend WithEvents cmdReg As System.Windows.Forms.Button
    Friend WithEvents cmdTReg As System.Windows.Forms.Button
    Friend WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents cmdZan As System.Windows.Forms.Button
    Friend WithEvents cmdRGraph As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents chkLine2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLine1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
