<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMahala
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtBase = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.rdbDist1 = New System.Windows.Forms.RadioButton
        Me.rdbDist2 = New System.Windows.Forms.RadioButton
        Me.cmdDistance = New System.Windows.Forms.Button
        Me.cmdCov = New System.Windows.Forms.Button
        Me.cmdMean = New System.Windows.Forms.Button
        Me.chkSquare = New System.Windows.Forms.CheckBox
        Me.chkGood = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "マハラノビス判定"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(202, 17)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(71, 23)
        Me.cmdSet.TabIndex = 18
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(143, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "基準データ"
        '
        'txtBase
        '
        Me.txtBase.Location = New System.Drawing.Point(206, 50)
        Me.txtBase.Name = "txtBase"
        Me.txtBase.Size = New System.Drawing.Size(32, 19)
        Me.txtBase.TabIndex = 20
        Me.txtBase.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(244, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "頁目"
        '
        'rdbDist1
        '
        Me.rdbDist1.AutoSize = True
        Me.rdbDist1.Checked = True
        Me.rdbDist1.Location = New System.Drawing.Point(19, 53)
        Me.rdbDist1.Name = "rdbDist1"
        Me.rdbDist1.Size = New System.Drawing.Size(99, 16)
        Me.rdbDist1.TabIndex = 22
        Me.rdbDist1.TabStop = True
        Me.rdbDist1.Text = "マハラノビス距離"
        Me.rdbDist1.UseVisualStyleBackColor = True
        '
        'rdbDist2
        '
        Me.rdbDist2.AutoSize = True
        Me.rdbDist2.Location = New System.Drawing.Point(19, 75)
        Me.rdbDist2.Name = "rdbDist2"
        Me.rdbDist2.Size = New System.Drawing.Size(83, 16)
        Me.rdbDist2.TabIndex = 23
        Me.rdbDist2.TabStop = True
        Me.rdbDist2.Text = "標準化距離"
        Me.rdbDist2.UseVisualStyleBackColor = True
        '
        'cmdDistance
        '
        Me.cmdDistance.Location = New System.Drawing.Point(156, 142)
        Me.cmdDistance.Name = "cmdDistance"
        Me.cmdDistance.Size = New System.Drawing.Size(117, 23)
        Me.cmdDistance.TabIndex = 25
        Me.cmdDistance.Text = "判別"
        Me.cmdDistance.UseVisualStyleBackColor = True
        '
        'cmdCov
        '
        Me.cmdCov.Location = New System.Drawing.Point(19, 142)
        Me.cmdCov.Name = "cmdCov"
        Me.cmdCov.Size = New System.Drawing.Size(117, 23)
        Me.cmdCov.TabIndex = 26
        Me.cmdCov.Text = "基準共分散行列"
        Me.cmdCov.UseVisualStyleBackColor = True
        '
        'cmdMean
        '
        Me.cmdMean.Location = New System.Drawing.Point(19, 109)
        Me.cmdMean.Name = "cmdMean"
        Me.cmdMean.Size = New System.Drawing.Size(117, 23)
        Me.cmdMean.TabIndex = 29
        Me.cmdMean.Text = "基準平均値"
        Me.cmdMean.UseVisualStyleBackColor = True
        '
        'chkSquare
        '
        Me.chkSquare.AutoSize = True
        Me.chkSquare.Checked = True
        Me.chkSquare.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSquare.Location = New System.Drawing.Point(156, 76)
        Me.chkSquare.Name = "chkSquare"
        Me.chkSquare.Size = New System.Drawing.Size(96, 16)
        Me.chkSquare.TabIndex = 30
        Me.chkSquare.Text = "平方距離表示"
        Me.chkSquare.UseVisualStyleBackColor = True
        '
        'chkGood
        '
        Me.chkGood.AutoSize = True
        Me.chkGood.Location = New System.Drawing.Point(156, 98)
        Me.chkGood.Name = "chkGood"
        Me.chkGood.Size = New System.Drawing.Size(120, 16)
        Me.chkGood.TabIndex = 31
        Me.chkGood.Text = "良品基準（群不要）"
        Me.chkGood.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(173, 117)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 12)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "良品だけによる基準"
        '
        'frmMahala
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(294, 181)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkGood)
        Me.Controls.Add(Me.chkSquare)
        Me.Controls.Add(Me.cmdMean)
        Me.Controls.Add(Me.cmdCov)
        Me.Controls.Add(Me.cmdDistance)
        Me.Controls.Add(Me.rdbDist2)
        Me.Controls.Add(Me.rdbDist1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtBase)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMahala"
        Me.Text = "品質管理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBase As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rdbDist1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDist2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdDistance As System.Windows.Forms.Button
    Friend WithEvents cmdCov As System.Windows.Forms.Button
    Friend WithEvents cmdMean As System.Windows.Forms.Button
    Friend WithEvents chkSquare As System.Windows.Forms.CheckBox
    Friend WithEvents chkGood As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
