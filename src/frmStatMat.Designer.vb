<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatMat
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
        Me.cmdMean = New System.Windows.Forms.Button()
        Me.cmdProd = New System.Windows.Forms.Button()
        Me.cmdCov = New System.Windows.Forms.Button()
        Me.cmdCorr = New System.Windows.Forms.Button()
        Me.cmdComment = New System.Windows.Forms.Button()
        Me.cmdData = New System.Windows.Forms.Button()
        Me.cmdP1Data = New System.Windows.Forms.Button()
        Me.rdbN1 = New System.Windows.Forms.RadioButton()
        Me.rdbN2 = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "統計行列"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(201, 20)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(72, 23)
        Me.cmdSet.TabIndex = 20
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdMean
        '
        Me.cmdMean.Location = New System.Drawing.Point(29, 126)
        Me.cmdMean.Name = "cmdMean"
        Me.cmdMean.Size = New System.Drawing.Size(107, 23)
        Me.cmdMean.TabIndex = 21
        Me.cmdMean.Text = "平均行列"
        Me.cmdMean.UseVisualStyleBackColor = True
        '
        'cmdProd
        '
        Me.cmdProd.Location = New System.Drawing.Point(166, 126)
        Me.cmdProd.Name = "cmdProd"
        Me.cmdProd.Size = New System.Drawing.Size(107, 23)
        Me.cmdProd.TabIndex = 22
        Me.cmdProd.Text = "偏差積和行列"
        Me.cmdProd.UseVisualStyleBackColor = True
        '
        'cmdCov
        '
        Me.cmdCov.Location = New System.Drawing.Point(29, 155)
        Me.cmdCov.Name = "cmdCov"
        Me.cmdCov.Size = New System.Drawing.Size(107, 23)
        Me.cmdCov.TabIndex = 23
        Me.cmdCov.Text = "分散共分散行列"
        Me.cmdCov.UseVisualStyleBackColor = True
        '
        'cmdCorr
        '
        Me.cmdCorr.Location = New System.Drawing.Point(166, 155)
        Me.cmdCorr.Name = "cmdCorr"
        Me.cmdCorr.Size = New System.Drawing.Size(107, 23)
        Me.cmdCorr.TabIndex = 24
        Me.cmdCorr.Text = "相関行列"
        Me.cmdCorr.UseVisualStyleBackColor = True
        '
        'cmdComment
        '
        Me.cmdComment.Location = New System.Drawing.Point(223, 51)
        Me.cmdComment.Name = "cmdComment"
        Me.cmdComment.Size = New System.Drawing.Size(50, 23)
        Me.cmdComment.TabIndex = 25
        Me.cmdComment.Text = "解説"
        Me.cmdComment.UseVisualStyleBackColor = True
        '
        'cmdData
        '
        Me.cmdData.Location = New System.Drawing.Point(29, 96)
        Me.cmdData.Name = "cmdData"
        Me.cmdData.Size = New System.Drawing.Size(107, 23)
        Me.cmdData.TabIndex = 26
        Me.cmdData.Text = "データ行列"
        Me.cmdData.UseVisualStyleBackColor = True
        '
        'cmdP1Data
        '
        Me.cmdP1Data.Location = New System.Drawing.Point(166, 96)
        Me.cmdP1Data.Name = "cmdP1Data"
        Me.cmdP1Data.Size = New System.Drawing.Size(107, 23)
        Me.cmdP1Data.TabIndex = 27
        Me.cmdP1Data.Text = "（1+データ）行列"
        Me.cmdP1Data.UseVisualStyleBackColor = True
        '
        'rdbN1
        '
        Me.rdbN1.AutoSize = True
        Me.rdbN1.Location = New System.Drawing.Point(29, 51)
        Me.rdbN1.Name = "rdbN1"
        Me.rdbN1.Size = New System.Drawing.Size(43, 16)
        Me.rdbN1.TabIndex = 28
        Me.rdbN1.Text = "1/N"
        Me.rdbN1.UseVisualStyleBackColor = True
        '
        'rdbN2
        '
        Me.rdbN2.AutoSize = True
        Me.rdbN2.Checked = True
        Me.rdbN2.Location = New System.Drawing.Point(29, 70)
        Me.rdbN2.Name = "rdbN2"
        Me.rdbN2.Size = New System.Drawing.Size(63, 16)
        Me.rdbN2.TabIndex = 29
        Me.rdbN2.TabStop = True
        Me.rdbN2.Text = "1/(N-1)"
        Me.rdbN2.UseVisualStyleBackColor = True
        '
        'frmStatMat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(297, 198)
        Me.Controls.Add(Me.rdbN2)
        Me.Controls.Add(Me.rdbN1)
        Me.Controls.Add(Me.cmdP1Data)
        Me.Controls.Add(Me.cmdData)
        Me.Controls.Add(Me.cmdComment)
        Me.Controls.Add(Me.cmdCorr)
        Me.Controls.Add(Me.cmdCov)
        Me.Controls.Add(Me.cmdProd)
        Me.Controls.Add(Me.cmdMean)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmStatMat"
        Me.Text = "数学"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Public WithEvents cmdSet As Button
    Friend WithEvents cmdMean As Button
    Friend WithEvents cmdProd As Button
    Friend WithEvents cmdCov As Button
    Friend WithEvents cmdCorr As Button
    Friend WithEvents cmdComment As Button
    Friend WithEvents cmdData As Button
    Friend WithEvents cmdP1Data As Button
    Friend WithEvents rdbN1 As RadioButton
    Friend WithEvents rdbN2 As RadioButton
End Class
