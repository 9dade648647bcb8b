<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMultiCo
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cmdBonf1 = New System.Windows.Forms.Button()
        Me.cmdScheffe = New System.Windows.Forms.Button()
        Me.cmdTurkey = New System.Windows.Forms.Button()
        Me.rdbData3 = New System.Windows.Forms.RadioButton()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.chkHolm = New System.Windows.Forms.CheckBox()
        Me.cmbSLevel = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdBonf2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "多重比較"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(163, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 2
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(23, 118)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(71, 12)
        Me.Label39.TabIndex = 98
        Me.Label39.Text = "正規性等あり"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(117, 169)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(115, 12)
        Me.Label38.TabIndex = 97
        Me.Label38.Text = "等分散性が必要です。"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(23, 218)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(150, 12)
        Me.Label37.TabIndex = 96
        Me.Label37.Text = "Scheffe は K-W が必要です。"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(23, 169)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(98, 12)
        Me.Label36.TabIndex = 95
        Me.Label36.Text = "Turkey は正規性、"
        '
        'cmdBonf1
        '
        Me.cmdBonf1.Location = New System.Drawing.Point(25, 136)
        Me.cmdBonf1.Name = "cmdBonf1"
        Me.cmdBonf1.Size = New System.Drawing.Size(94, 24)
        Me.cmdBonf1.TabIndex = 94
        Me.cmdBonf1.Text = "Bonferroni"
        Me.cmdBonf1.UseVisualStyleBackColor = True
        '
        'cmdScheffe
        '
        Me.cmdScheffe.Location = New System.Drawing.Point(25, 233)
        Me.cmdScheffe.Name = "cmdScheffe"
        Me.cmdScheffe.Size = New System.Drawing.Size(94, 24)
        Me.cmdScheffe.TabIndex = 93
        Me.cmdScheffe.Text = "Scheffe"
        Me.cmdScheffe.UseVisualStyleBackColor = True
        '
        'cmdTurkey
        '
        Me.cmdTurkey.Location = New System.Drawing.Point(25, 184)
        Me.cmdTurkey.Name = "cmdTurkey"
        Me.cmdTurkey.Size = New System.Drawing.Size(94, 23)
        Me.cmdTurkey.TabIndex = 92
        Me.cmdTurkey.Text = "Tukey"
        Me.cmdTurkey.UseVisualStyleBackColor = True
        '
        'rdbData3
        '
        Me.rdbData3.Location = New System.Drawing.Point(25, 85)
        Me.rdbData3.Name = "rdbData3"
        Me.rdbData3.Size = New System.Drawing.Size(128, 16)
        Me.rdbData3.TabIndex = 101
        Me.rdbData3.Text = "対応のあるデータから"
        '
        'rdbData2
        '
        Me.rdbData2.BackColor = System.Drawing.SystemColors.Control
        Me.rdbData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbData2.Location = New System.Drawing.Point(25, 67)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbData2.Size = New System.Drawing.Size(96, 16)
        Me.rdbData2.TabIndex = 100
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "群別データから"
        Me.rdbData2.UseVisualStyleBackColor = False
        '
        'rdbData1
        '
        Me.rdbData1.BackColor = System.Drawing.SystemColors.Control
        Me.rdbData1.Checked = True
        Me.rdbData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbData1.Location = New System.Drawing.Point(25, 49)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbData1.Size = New System.Drawing.Size(104, 16)
        Me.rdbData1.TabIndex = 99
        Me.rdbData1.TabStop = True
        Me.rdbData1.Text = "先頭列で群分け"
        Me.rdbData1.UseVisualStyleBackColor = False
        '
        'chkHolm
        '
        Me.chkHolm.AutoSize = True
        Me.chkHolm.Location = New System.Drawing.Point(158, 68)
        Me.chkHolm.Name = "chkHolm"
        Me.chkHolm.Size = New System.Drawing.Size(82, 16)
        Me.chkHolm.TabIndex = 103
        Me.chkHolm.Text = "Holm-Bonf."
        Me.chkHolm.UseVisualStyleBackColor = True
        '
        'cmbSLevel
        '
        Me.cmbSLevel.FormattingEnabled = True
        Me.cmbSLevel.Location = New System.Drawing.Point(168, 88)
        Me.cmbSLevel.Name = "cmbSLevel"
        Me.cmbSLevel.Size = New System.Drawing.Size(68, 20)
        Me.cmbSLevel.TabIndex = 104
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(140, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 12)
        Me.Label2.TabIndex = 106
        Me.Label2.Text = "正規性等なし"
        '
        'cmdBonf2
        '
        Me.cmdBonf2.Location = New System.Drawing.Point(142, 136)
        Me.cmdBonf2.Name = "cmdBonf2"
        Me.cmdBonf2.Size = New System.Drawing.Size(94, 24)
        Me.cmdBonf2.TabIndex = 105
        Me.cmdBonf2.Text = "Bonferroni"
        Me.cmdBonf2.UseVisualStyleBackColor = True
        '
        'frmMultiCo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(257, 274)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdBonf2)
        Me.Controls.Add(Me.cmbSLevel)
        Me.Controls.Add(Me.chkHolm)
        Me.Controls.Add(Me.rdbData3)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.cmdBonf1)
        Me.Controls.Add(Me.cmdScheffe)
        Me.Controls.Add(Me.cmdTurkey)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMultiCo"
        Me.Text = "実験計画法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents cmdBonf1 As System.Windows.Forms.Button
    Friend WithEvents cmdScheffe As System.Windows.Forms.Button
    Friend WithEvents cmdTurkey As System.Windows.Forms.Button
    Friend WithEvents rdbData3 As System.Windows.Forms.RadioButton
    Public WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Public WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkHolm As System.Windows.Forms.CheckBox
    Friend WithEvents cmbSLevel As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdBonf2 As System.Windows.Forms.Button
End Class
