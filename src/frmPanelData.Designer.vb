<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPanelData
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.chkFEffect = New System.Windows.Forms.CheckBox()
        Me.chkTEffect = New System.Windows.Forms.CheckBox()
        Me.cmdReg = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.txtTime = New System.Windows.Forms.TextBox()
        Me.cmdZan = New System.Windows.Forms.Button()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.chkFCorrel = New System.Windows.Forms.CheckBox()
        Me.chkTCorrel = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "パネルデータ分析"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(227, 32)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'chkFEffect
        '
        Me.chkFEffect.AutoSize = True
        Me.chkFEffect.Location = New System.Drawing.Point(25, 125)
        Me.chkFEffect.Name = "chkFEffect"
        Me.chkFEffect.Size = New System.Drawing.Size(72, 16)
        Me.chkFEffect.TabIndex = 3
        Me.chkFEffect.Text = "固定効果"
        Me.chkFEffect.UseVisualStyleBackColor = True
        '
        'chkTEffect
        '
        Me.chkTEffect.AutoSize = True
        Me.chkTEffect.Location = New System.Drawing.Point(103, 125)
        Me.chkTEffect.Name = "chkTEffect"
        Me.chkTEffect.Size = New System.Drawing.Size(72, 16)
        Me.chkTEffect.TabIndex = 4
        Me.chkTEffect.Text = "時間効果"
        Me.chkTEffect.UseVisualStyleBackColor = True
        '
        'cmdReg
        '
        Me.cmdReg.Location = New System.Drawing.Point(194, 80)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.Size = New System.Drawing.Size(108, 24)
        Me.cmdReg.TabIndex = 5
        Me.cmdReg.Text = "重回帰分析"
        Me.cmdReg.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(42, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "時間数"
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Location = New System.Drawing.Point(25, 48)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(109, 16)
        Me.rdbData1.TabIndex = 9
        Me.rdbData1.Text = "先頭2列で群分け"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Checked = True
        Me.rdbData2.Location = New System.Drawing.Point(25, 70)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(121, 16)
        Me.rdbData2.TabIndex = 10
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "個体・時間順の並び"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'txtTime
        '
        Me.txtTime.Location = New System.Drawing.Point(89, 89)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(38, 19)
        Me.txtTime.TabIndex = 11
        '
        'cmdZan
        '
        Me.cmdZan.Location = New System.Drawing.Point(194, 112)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.Size = New System.Drawing.Size(108, 24)
        Me.cmdZan.TabIndex = 12
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = True
        '
        'cmdScat
        '
        Me.cmdScat.Location = New System.Drawing.Point(194, 142)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.Size = New System.Drawing.Size(108, 24)
        Me.cmdScat.TabIndex = 13
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = True
        '
        'chkFCorrel
        '
        Me.chkFCorrel.AutoSize = True
        Me.chkFCorrel.Location = New System.Drawing.Point(25, 147)
        Me.chkFCorrel.Name = "chkFCorrel"
        Me.chkFCorrel.Size = New System.Drawing.Size(72, 16)
        Me.chkFCorrel.TabIndex = 14
        Me.chkFCorrel.Text = "固定相関"
        Me.chkFCorrel.UseVisualStyleBackColor = True
        '
        'chkTCorrel
        '
        Me.chkTCorrel.AutoSize = True
        Me.chkTCorrel.Location = New System.Drawing.Point(103, 147)
        Me.chkTCorrel.Name = "chkTCorrel"
        Me.chkTCorrel.Size = New System.Drawing.Size(72, 16)
        Me.chkTCorrel.TabIndex = 15
        Me.chkTCorrel.Text = "時間相関"
        Me.chkTCorrel.UseVisualStyleBackColor = True
        '
        'frmPanelData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(325, 186)
        Me.Controls.Add(Me.chkTCorrel)
        Me.Controls.Add(Me.chkFCorrel)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.chkTEffect)
        Me.Controls.Add(Me.chkFEffect)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmPanelData"
        Me.Text = "経済・経営手法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents cmdSet As Button
    Friend WithEvents chkFEffect As CheckBox
    Friend WithEvents chkTEffect As CheckBox
    Friend WithEvents cmdReg As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents rdbData1 As RadioButton
    Friend WithEvents rdbData2 As RadioButton
    Friend WithEvents txtTime As TextBox
    Friend WithEvents cmdZan As Button
    Friend WithEvents cmdScat As Button
    Friend WithEvents chkFCorrel As CheckBox
    Friend WithEvents chkTCorrel As CheckBox
End Class
