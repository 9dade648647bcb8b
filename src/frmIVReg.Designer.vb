<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIVReg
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
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.cmdFirstReg = New System.Windows.Forms.Button()
        Me.cmdIVReg = New System.Windows.Forms.Button()
        Me.cmdOverIdent = New System.Windows.Forms.Button()
        Me.cmdZan = New System.Windows.Forms.Button()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmdFirstEst = New System.Windows.Forms.Button()
        Me.cmdCorrel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(18, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "操作変数回帰分析"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(218, 20)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 2
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(165, 20)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(47, 23)
        Me.cmdExplain.TabIndex = 3
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmdFirstReg
        '
        Me.cmdFirstReg.Location = New System.Drawing.Point(21, 62)
        Me.cmdFirstReg.Name = "cmdFirstReg"
        Me.cmdFirstReg.Size = New System.Drawing.Size(128, 23)
        Me.cmdFirstReg.TabIndex = 4
        Me.cmdFirstReg.Text = "第１段階回帰"
        Me.cmdFirstReg.UseVisualStyleBackColor = True
        '
        'cmdIVReg
        '
        Me.cmdIVReg.Location = New System.Drawing.Point(165, 91)
        Me.cmdIVReg.Name = "cmdIVReg"
        Me.cmdIVReg.Size = New System.Drawing.Size(128, 23)
        Me.cmdIVReg.TabIndex = 5
        Me.cmdIVReg.Text = "操作変数回帰分析"
        Me.cmdIVReg.UseVisualStyleBackColor = True
        '
        'cmdOverIdent
        '
        Me.cmdOverIdent.Location = New System.Drawing.Point(165, 149)
        Me.cmdOverIdent.Name = "cmdOverIdent"
        Me.cmdOverIdent.Size = New System.Drawing.Size(128, 23)
        Me.cmdOverIdent.TabIndex = 6
        Me.cmdOverIdent.Text = "過剰識別の検定"
        Me.cmdOverIdent.UseVisualStyleBackColor = True
        '
        'cmdZan
        '
        Me.cmdZan.Location = New System.Drawing.Point(21, 120)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.Size = New System.Drawing.Size(128, 23)
        Me.cmdZan.TabIndex = 7
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = True
        '
        'cmdScat
        '
        Me.cmdScat.Location = New System.Drawing.Point(165, 120)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.Size = New System.Drawing.Size(128, 23)
        Me.cmdScat.TabIndex = 8
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = True
        '
        'cmdFirstEst
        '
        Me.cmdFirstEst.Location = New System.Drawing.Point(21, 91)
        Me.cmdFirstEst.Name = "cmdFirstEst"
        Me.cmdFirstEst.Size = New System.Drawing.Size(128, 23)
        Me.cmdFirstEst.TabIndex = 9
        Me.cmdFirstEst.Text = "第１段階予測値"
        Me.cmdFirstEst.UseVisualStyleBackColor = True
        '
        'cmdCorrel
        '
        Me.cmdCorrel.Location = New System.Drawing.Point(165, 62)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.Size = New System.Drawing.Size(128, 23)
        Me.cmdCorrel.TabIndex = 10
        Me.cmdCorrel.Text = "相関行列"
        Me.cmdCorrel.UseVisualStyleBackColor = True
        '
        'frmIVReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(314, 186)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.cmdFirstEst)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.cmdOverIdent)
        Me.Controls.Add(Me.cmdIVReg)
        Me.Controls.Add(Me.cmdFirstReg)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmIVReg"
        Me.Text = "経済・経営手法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdFirstReg As System.Windows.Forms.Button
    Friend WithEvents cmdIVReg As System.Windows.Forms.Button
    Friend WithEvents cmdOverIdent As System.Windows.Forms.Button
    Friend WithEvents cmdZan As System.Windows.Forms.Button
    Friend WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents cmdFirstEst As System.Windows.Forms.Button
    Friend WithEvents cmdCorrel As System.Windows.Forms.Button
End Class
