<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmM_ROC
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
        Me.rdbData1 = New System.Windows.Forms.RadioButton
        Me.cmdROC = New System.Windows.Forms.Button
        Me.cmdPRate = New System.Windows.Forms.Button
        Me.rdbData2 = New System.Windows.Forms.RadioButton
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmbYData = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdCompare = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ROC曲線"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(200, 17)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(72, 22)
        Me.cmdSet.TabIndex = 26
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Checked = True
        Me.rdbData1.Location = New System.Drawing.Point(24, 48)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(103, 16)
        Me.rdbData1.TabIndex = 28
        Me.rdbData1.TabStop = True
        Me.rdbData1.Text = "先頭列で群分け"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'cmdROC
        '
        Me.cmdROC.Location = New System.Drawing.Point(177, 81)
        Me.cmdROC.Name = "cmdROC"
        Me.cmdROC.Size = New System.Drawing.Size(95, 23)
        Me.cmdROC.TabIndex = 30
        Me.cmdROC.Text = "ROC曲線"
        Me.cmdROC.UseVisualStyleBackColor = True
        '
        'cmdPRate
        '
        Me.cmdPRate.Location = New System.Drawing.Point(177, 51)
        Me.cmdPRate.Name = "cmdPRate"
        Me.cmdPRate.Size = New System.Drawing.Size(95, 23)
        Me.cmdPRate.TabIndex = 31
        Me.cmdPRate.Text = "陽性・擬陽性率"
        Me.cmdPRate.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Location = New System.Drawing.Point(24, 68)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(93, 16)
        Me.rdbData2.TabIndex = 36
        Me.rdbData2.Text = "2列集計データ"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(117, 91)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(39, 23)
        Me.cmdReset.TabIndex = 41
        Me.cmdReset.Text = "設定"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'cmbYData
        '
        Me.cmbYData.FormattingEnabled = True
        Me.cmbYData.Location = New System.Drawing.Point(57, 93)
        Me.cmbYData.Name = "cmbYData"
        Me.cmbYData.Size = New System.Drawing.Size(54, 20)
        Me.cmbYData.TabIndex = 40
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "陽性"
        '
        'cmdCompare
        '
        Me.cmdCompare.Location = New System.Drawing.Point(177, 110)
        Me.cmdCompare.Name = "cmdCompare"
        Me.cmdCompare.Size = New System.Drawing.Size(95, 23)
        Me.cmdCompare.TabIndex = 42
        Me.cmdCompare.Text = "比較分析"
        Me.cmdCompare.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 146)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(262, 12)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "注）データに判別関数値などを追加することもできます。"
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(133, 18)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(61, 22)
        Me.cmdExplain.TabIndex = 45
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'frmM_ROC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(295, 173)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdCompare)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmbYData)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.cmdPRate)
        Me.Controls.Add(Me.cmdROC)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmM_ROC"
        Me.Text = "医療関連手法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdROC As System.Windows.Forms.Button
    Friend WithEvents cmdPRate As System.Windows.Forms.Button
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmbYData As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdCompare As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
End Class
