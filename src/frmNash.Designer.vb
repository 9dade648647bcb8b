<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNash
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
        Me.cmdAns1 = New System.Windows.Forms.Button
        Me.cmbMat1 = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbMat2 = New System.Windows.Forms.ComboBox
        Me.cmdAns2 = New System.Windows.Forms.Button
        Me.cmdSetMat = New System.Windows.Forms.Button
        Me.cmdSAns1 = New System.Windows.Forms.Button
        Me.cmdSAns2 = New System.Windows.Forms.Button
        Me.cmdSimplex1 = New System.Windows.Forms.Button
        Me.cmdSimplex2 = New System.Windows.Forms.Button
        Me.cmbGain2 = New System.Windows.Forms.ComboBox
        Me.cmdPAns = New System.Windows.Forms.Button
        Me.cmdGraph = New System.Windows.Forms.Button
        Me.chkPL1 = New System.Windows.Forms.CheckBox
        Me.cmdExp = New System.Windows.Forms.Button
        Me.chkPL2 = New System.Windows.Forms.CheckBox
        Me.cmdSimp1 = New System.Windows.Forms.Button
        Me.cmdSimp2 = New System.Windows.Forms.Button
        Me.cmbGain1 = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkDual2 = New System.Windows.Forms.CheckBox
        Me.chkDual1 = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtAdd2 = New System.Windows.Forms.TextBox
        Me.txtAdd1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbStrat = New System.Windows.Forms.ComboBox
        Me.cmdPAns1 = New System.Windows.Forms.Button
        Me.cmdPAns2 = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdDAns = New System.Windows.Forms.Button
        Me.cmdAns22 = New System.Windows.Forms.Button
        Me.cmdAns = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ナッシュ均衡ツール"
        'cmdAns1
        Me.cmdAns1.Location = New System.Drawing.Point(144, 45)
        Me.cmdAns1.Name = "cmdAns1"
        Me.cmdAns1.Size = New System.Drawing.Size(59, 23)
        Me.cmdAns1.TabIndex = 3
        Me.cmdAns1.Text = "詳細解"
        Me.cmdAns1.UseVisualStyleBackColor = True
        'cmbMat1
        Me.cmbMat1.FormattingEnabled = True
        Me.cmbMat1.Location = New System.Drawing.Point(79, 22)
        Me.cmbMat1.Name = "cmbMat1"
        Me.cmbMat1.Size = New System.Drawing.Size(41, 20)
        Me.cmbMat1.TabIndex = 4
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "プレイヤー１"
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "プレイヤー２"
        'cmbMat2
        Me.cmbMat2.FormattingEnabled = True
        Me.cmbMat2.Location = New System.Drawing.Point(79, 78)
        Me.cmbMat2.Name = "cmbMat2"
        Me.cmbMat2.Size = New System.Drawing.Size(41, 20)
        Me.cmbMat2.TabIndex = 7
        'cmdAns2
        Me.cmdAns2.Location = New System.Drawing.Point(144, 101)
        Me.cmdAns2.Name = "cmdAns2"
        Me.cmdAns2.Size = New System.Drawing.Size(59, 23)
        Me.cmdAns2.TabIndex = 6
        Me.cmdAns2.Text = "詳細解"
        Me.cmdAns2.UseVisualStyleBackColor = True
        'cmdSetMat
        Me.cmdSetMat.Location = New System.Drawing.Point(226, 43)
        Me.cmdSetMat.Name = "cmdSetMat"
        Me.cmdSetMat.Size = New System.Drawing.Size(69, 23)
        Me.cmdSetMat.TabIndex = 0
        Me.cmdSetMat.Text = "行列設定"
        Me.cmdSetMat.UseVisualStyleBackColor = True
        'cmdSAns1
        Me.cmdSAns1.Location = New System.Drawing.Point(207, 45)
        Me.cmdSAns1.Name = "cmdSAns1"
        Me.cmdSAns1.Size = New System.Drawing.Size(59, 23)
        Me.cmdSAns1.TabIndex = 10
        Me.cmdSAns1.Text = "簡易解"
        Me.cmdSAns1.UseVisualStyleBackColor = True
        'cmdSAns2
        Me.cmdSAns2.Location = New System.Drawing.Point(207, 103)
        Me.cmdSAns2.Name = "cmdSAns2"
        Me.cmdSAns2.Size = New System.Drawing.Size(59, 23)
        Me.cmdSAns2.TabIndex = 11
        Me.cmdSAns2.Text = "簡易解"
        Me.cmdSAns2.UseVisualStyleBackColor = True
        'cmdSimplex1
        Me.cmdSimplex1.Location = New System.Drawing.Point(78, 45)
        Me.cmdSimplex1.Name = "cmdSimplex1"
        Me.cmdSimplex1.Size = New System.Drawing.Size(59, 23)
        Me.cmdSimplex1.TabIndex = 12
        Me.cmdSimplex1.Text = "計画表"
        Me.cmdSimplex1.UseVisualStyleBackColor = True
        'cmdSimplex2
        Me.cmdSimplex2.Location = New System.Drawing.Point(78, 101)
        Me.cmdSimplex2.Name = "cmdSimplex2"
        Me.cmdSimplex2.Size = New System.Drawing.Size(59, 23)
        Me.cmdSimplex2.TabIndex = 13
        Me.cmdSimplex2.Text = "計画表"
        Me.cmdSimplex2.UseVisualStyleBackColor = True
        'cmbGain2
        Me.cmbGain2.FormattingEnabled = True
        Me.cmbGain2.Location = New System.Drawing.Point(126, 77)
        Me.cmbGain2.Name = "cmbGain2"
        Me.cmbGain2.Size = New System.Drawing.Size(77, 20)
        Me.cmbGain2.TabIndex = 14
        'cmdPAns
        Me.cmdPAns.Location = New System.Drawing.Point(205, 408)
        Me.cmdPAns.Name = "cmdPAns"
        Me.cmdPAns.Size = New System.Drawing.Size(73, 23)
        Me.cmdPAns.TabIndex = 15
        Me.cmdPAns.Text = "（解検討用）"
        Me.cmdPAns.UseVisualStyleBackColor = True
        'cmdGraph
        Me.cmdGraph.Location = New System.Drawing.Point(205, 215)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(90, 23)
        Me.cmdGraph.TabIndex = 19
        Me.cmdGraph.Text = "2×2 利得曲面"
        Me.cmdGraph.UseVisualStyleBackColor = True
        'chkPL1
        Me.chkPL1.AutoSize = True
        Me.chkPL1.Checked = True
        Me.chkPL1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPL1.Location = New System.Drawing.Point(114, 219)
        Me.chkPL1.Name = "chkPL1"
        Me.chkPL1.Size = New System.Drawing.Size(43, 16)
        Me.chkPL1.TabIndex = 20
        Me.chkPL1.Text = "PL1"
        Me.chkPL1.UseVisualStyleBackColor = True
        'cmdExp
        Me.cmdExp.Location = New System.Drawing.Point(173, 43)
        Me.cmdExp.Name = "cmdExp"
        Me.cmdExp.Size = New System.Drawing.Size(47, 23)
        Me.cmdExp.TabIndex = 21
        Me.cmdExp.Text = "解説"
        Me.cmdExp.UseVisualStyleBackColor = True
        'chkPL2
        Me.chkPL2.AutoSize = True
        Me.chkPL2.Checked = True
        Me.chkPL2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPL2.Location = New System.Drawing.Point(158, 219)
        Me.chkPL2.Name = "chkPL2"
        Me.chkPL2.Size = New System.Drawing.Size(43, 16)
        Me.chkPL2.TabIndex = 22
        Me.chkPL2.Text = "PL2"
        Me.chkPL2.UseVisualStyleBackColor = True
        'cmdSimp1
        Me.cmdSimp1.Location = New System.Drawing.Point(14, 45)
        Me.cmdSimp1.Name = "cmdSimp1"
        Me.cmdSimp1.Size = New System.Drawing.Size(59, 23)
        Me.cmdSimp1.TabIndex = 23
        Me.cmdSimp1.Text = "問題"
        Me.cmdSimp1.UseVisualStyleBackColor = True
        'cmdSimp2
        Me.cmdSimp2.Location = New System.Drawing.Point(14, 101)
        Me.cmdSimp2.Name = "cmdSimp2"
        Me.cmdSimp2.Size = New System.Drawing.Size(59, 23)
        Me.cmdSimp2.TabIndex = 24
        Me.cmdSimp2.Text = "問題"
        Me.cmdSimp2.UseVisualStyleBackColor = True
        'cmbGain1
        Me.cmbGain1.FormattingEnabled = True
        Me.cmbGain1.Location = New System.Drawing.Point(126, 22)
        Me.cmbGain1.Name = "cmbGain1"
        Me.cmbGain1.Size = New System.Drawing.Size(77, 20)
        Me.cmbGain1.TabIndex = 26
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.chkDual2)
        Me.GroupBox1.Controls.Add(Me.chkDual1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmdAns1)
        Me.GroupBox1.Controls.Add(Me.cmbGain1)
        Me.GroupBox1.Controls.Add(Me.cmbMat1)
        Me.GroupBox1.Controls.Add(Me.cmdSimp2)
        Me.GroupBox1.Controls.Add(Me.cmdAns2)
        Me.GroupBox1.Controls.Add(Me.cmdSimp1)
        Me.GroupBox1.Controls.Add(Me.cmbMat2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmdSAns1)
        Me.GroupBox1.Controls.Add(Me.cmdSAns2)
        Me.GroupBox1.Controls.Add(Me.cmdSimplex1)
        Me.GroupBox1.Controls.Add(Me.cmdSimplex2)
        Me.GroupBox1.Controls.Add(Me.cmbGain2)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 65)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(276, 137)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "単独線形計画問題"
        'chkDual2
        Me.chkDual2.AutoSize = True
        Me.chkDual2.Location = New System.Drawing.Point(211, 79)
        Me.chkDual2.Name = "chkDual2"
        Me.chkDual2.Size = New System.Drawing.Size(48, 16)
        Me.chkDual2.TabIndex = 34
        Me.chkDual2.Text = "双対"
        Me.chkDual2.UseVisualStyleBackColor = True
        'chkDual1
        Me.chkDual1.AutoSize = True
        Me.chkDual1.Location = New System.Drawing.Point(211, 24)
        Me.chkDual1.Name = "chkDual1"
        Me.chkDual1.Size = New System.Drawing.Size(48, 16)
        Me.chkDual1.TabIndex = 33
        Me.chkDual1.Text = "双対"
        Me.chkDual1.UseVisualStyleBackColor = True
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(228, 386)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "p2=0, etc."
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(228, 363)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "q1=0, etc."
        'txtAdd2
        Me.txtAdd2.Location = New System.Drawing.Point(88, 383)
        Me.txtAdd2.Name = "txtAdd2"
        Me.txtAdd2.Size = New System.Drawing.Size(134, 19)
        Me.txtAdd2.TabIndex = 30
        'txtAdd1
        Me.txtAdd1.Location = New System.Drawing.Point(88, 360)
        Me.txtAdd1.Name = "txtAdd1"
        Me.txtAdd1.Size = New System.Drawing.Size(134, 19)
        Me.txtAdd1.TabIndex = 29
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(31, 386)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "双対制約"
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 363)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "双対制約"
        'cmbStrat
        Me.cmbStrat.FormattingEnabled = True
        Me.cmbStrat.Location = New System.Drawing.Point(19, 279)
        Me.cmbStrat.Name = "cmbStrat"
        Me.cmbStrat.Size = New System.Drawing.Size(90, 20)
        Me.cmbStrat.TabIndex = 29
        'cmdPAns1
        Me.cmdPAns1.Location = New System.Drawing.Point(115, 277)
        Me.cmdPAns1.Name = "cmdPAns1"
        Me.cmdPAns1.Size = New System.Drawing.Size(87, 23)
        Me.cmdPAns1.TabIndex = 30
        Me.cmdPAns1.Text = "PL1 解（候補）"
        Me.cmdPAns1.UseVisualStyleBackColor = True
        'cmdPAns2
        Me.cmdPAns2.Location = New System.Drawing.Point(208, 277)
        Me.cmdPAns2.Name = "cmdPAns2"
        Me.cmdPAns2.Size = New System.Drawing.Size(87, 23)
        Me.cmdPAns2.TabIndex = 31
        Me.cmdPAns2.Text = "PL2 解（候補）"
        Me.cmdPAns2.UseVisualStyleBackColor = True
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(45, 313)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(225, 12)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "注） 利用の際は、必ず 「解説」 を見て下さい。"
        'cmdDAns
        Me.cmdDAns.Location = New System.Drawing.Point(19, 246)
        Me.cmdDAns.Name = "cmdDAns"
        Me.cmdDAns.Size = New System.Drawing.Size(120, 23)
        Me.cmdDAns.TabIndex = 33
        Me.cmdDAns.Text = "純粋戦略解"
        Me.cmdDAns.UseVisualStyleBackColor = True
        'cmdAns22
        Me.cmdAns22.Location = New System.Drawing.Point(19, 215)
        Me.cmdAns22.Name = "cmdAns22"
        Me.cmdAns22.Size = New System.Drawing.Size(83, 23)
        Me.cmdAns22.TabIndex = 34
        Me.cmdAns22.Text = "2×2 解グラフ"
        Me.cmdAns22.UseVisualStyleBackColor = True
        'cmdAns
        Me.cmdAns.Location = New System.Drawing.Point(145, 246)
        Me.cmdAns.Name = "cmdAns"
        Me.cmdAns.Size = New System.Drawing.Size(150, 23)
        Me.cmdAns.TabIndex = 35
        Me.cmdAns.Text = "解（候補）"
        Me.cmdAns.UseVisualStyleBackColor = True
        'frmNash
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 340)
        Me.Controls.Add(Me.cmdAns)
        Me.Controls.Add(Me.cmdAns22)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdDAns)
        Me.Controls.Add(Me.txtAdd2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmdPAns2)
        Me.Controls.Add(Me.txtAdd1)
        Me.Controls.Add(Me.cmdPAns1)
        Me.Controls.Add(Me.cmbStrat)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkPL2)
        Me.Controls.Add(Me.cmdExp)
        Me.Controls.Add(Me.chkPL1)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdPAns)
        Me.Controls.Add(Me.cmdSetMat)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmNash"
        Me.Text = "OR"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdAns1 As System.Windows.Forms.Button
    Friend WithEvents cmbMat1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbMat2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAns2 As System.Windows.Forms.Button
    Friend WithEvents cmdSetMat As System.Windows.Forms.Button
    Friend WithEvents cmdSAns1 As System.Windows.Forms.Button
    Friend WithEvents cmdSAns2 As System.Windows.Forms.Button
    Friend WithEvents cmdSimplex1 As System.Windows.Forms.Button
    Friend WithEvents cmdSimplex2 As System.Windows.Forms.Button
    Friend WithEvents cmbGain2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdPAns As System.Windows.Forms.Button
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents chkPL1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExp As System.Windows.Forms.Button
    Friend WithEvents chkPL2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSimp1 As System.Windows.Forms.Button
    Friend WithEvents cmdSimp2 As System.Windows.Forms.Button
    Friend WithEvents cmbGain1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAdd2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAdd1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbStrat As System.Windows.Forms.ComboBox
    Friend WithEvents cmdPAns1 As System.Windows.Forms.Button
    Friend WithEvents cmdPAns2 As System.Windows.Forms.Button
    Friend WithEvents chkDual2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDual1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdDAns As System.Windows.Forms.Button
    Friend WithEvents cmdAns22 As System.Windows.Forms.Button
    Friend WithEvents cmdAns As System.Windows.Forms.Button
End Class
