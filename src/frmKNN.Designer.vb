<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKNN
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
        Me.rdbMean = New System.Windows.Forms.RadioButton
        Me.rdbData = New System.Windows.Forms.RadioButton
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.cmdPred = New System.Windows.Forms.Button
        Me.cmdRPred = New System.Windows.Forms.Button
        Me.cmdGPred = New System.Windows.Forms.Button
        Me.cmdLoad = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkStandard = New System.Windows.Forms.CheckBox
        Me.cmbUse = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbRes = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "K 近傍法"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(195, 17)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(70, 23)
        Me.cmdSet.TabIndex = 20
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'rdbMean
        '
        Me.rdbMean.AutoSize = True
        Me.rdbMean.Checked = True
        Me.rdbMean.Location = New System.Drawing.Point(19, 48)
        Me.rdbMean.Name = "rdbMean"
        Me.rdbMean.Size = New System.Drawing.Size(77, 16)
        Me.rdbMean.TabIndex = 21
        Me.rdbMean.TabStop = True
        Me.rdbMean.Text = "群平均から"
        Me.rdbMean.UseVisualStyleBackColor = True
        '
        'rdbData
        '
        Me.rdbData.AutoSize = True
        Me.rdbData.Location = New System.Drawing.Point(19, 70)
        Me.rdbData.Name = "rdbData"
        Me.rdbData.Size = New System.Drawing.Size(81, 16)
        Me.rdbData.TabIndex = 22
        Me.rdbData.Text = "全データから"
        Me.rdbData.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplain.Location = New System.Drawing.Point(138, 17)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplain.Size = New System.Drawing.Size(51, 23)
        Me.cmdExplain.TabIndex = 36
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = False
        '
        'cmdPred
        '
        Me.cmdPred.Location = New System.Drawing.Point(138, 85)
        Me.cmdPred.Name = "cmdPred"
        Me.cmdPred.Size = New System.Drawing.Size(127, 23)
        Me.cmdPred.TabIndex = 37
        Me.cmdPred.Text = "新データ予測"
        Me.cmdPred.UseVisualStyleBackColor = True
        '
        'cmdRPred
        '
        Me.cmdRPred.Location = New System.Drawing.Point(138, 140)
        Me.cmdRPred.Name = "cmdRPred"
        Me.cmdRPred.Size = New System.Drawing.Size(127, 23)
        Me.cmdRPred.TabIndex = 38
        Me.cmdRPred.Text = "2次元領域予測図"
        Me.cmdRPred.UseVisualStyleBackColor = True
        '
        'cmdGPred
        '
        Me.cmdGPred.Location = New System.Drawing.Point(138, 111)
        Me.cmdGPred.Name = "cmdGPred"
        Me.cmdGPred.Size = New System.Drawing.Size(127, 23)
        Me.cmdGPred.TabIndex = 39
        Me.cmdGPred.Text = "新データ予測図"
        Me.cmdGPred.UseVisualStyleBackColor = True
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(138, 56)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(127, 23)
        Me.cmdLoad.TabIndex = 40
        Me.cmdLoad.Text = "トレーニングデータ読込"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "利用個数"
        '
        'chkStandard
        '
        Me.chkStandard.AutoSize = True
        Me.chkStandard.Location = New System.Drawing.Point(18, 115)
        Me.chkStandard.Name = "chkStandard"
        Me.chkStandard.Size = New System.Drawing.Size(112, 16)
        Me.chkStandard.TabIndex = 48
        Me.chkStandard.Text = "標準化データ利用"
        Me.chkStandard.UseVisualStyleBackColor = True
        '
        'cmbUse
        '
        Me.cmbUse.FormattingEnabled = True
        Me.cmbUse.Location = New System.Drawing.Point(80, 87)
        Me.cmbUse.Name = "cmbUse"
        Me.cmbUse.Size = New System.Drawing.Size(39, 20)
        Me.cmbUse.TabIndex = 49
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(151, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 12)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "予測データは不要です"
        '
        'cmbRes
        '
        Me.cmbRes.FormattingEnabled = True
        Me.cmbRes.Location = New System.Drawing.Point(59, 142)
        Me.cmbRes.Name = "cmbRes"
        Me.cmbRes.Size = New System.Drawing.Size(71, 20)
        Me.cmbRes.TabIndex = 51
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "解像度"
        '
        'frmKNN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(277, 191)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbRes)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbUse)
        Me.Controls.Add(Me.chkStandard)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.cmdGPred)
        Me.Controls.Add(Me.cmdRPred)
        Me.Controls.Add(Me.cmdPred)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.rdbData)
        Me.Controls.Add(Me.rdbMean)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmKNN"
        Me.Text = "データサイエンス"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents rdbMean As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData As System.Windows.Forms.RadioButton
    Public WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdPred As System.Windows.Forms.Button
    Friend WithEvents cmdRPred As System.Windows.Forms.Button
    Friend WithEvents cmdGPred As System.Windows.Forms.Button
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkStandard As System.Windows.Forms.CheckBox
    Friend WithEvents cmbUse As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbRes As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
