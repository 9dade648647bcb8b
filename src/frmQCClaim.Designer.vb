<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQCClaim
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbData2 = New System.Windows.Forms.RadioButton
        Me.rdbData1 = New System.Windows.Forms.RadioButton
        Me.lblN = New System.Windows.Forms.Label
        Me.txtN = New System.Windows.Forms.TextBox
        Me.lblD = New System.Windows.Forms.Label
        Me.txtD = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtP0 = New System.Windows.Forms.TextBox
        Me.cmdDiag = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "不良率診断"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(206, 12)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(71, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbData2)
        Me.GroupBox1.Controls.Add(Me.rdbData1)
        Me.GroupBox1.Controls.Add(Me.lblN)
        Me.GroupBox1.Controls.Add(Me.txtN)
        Me.GroupBox1.Controls.Add(Me.lblD)
        Me.GroupBox1.Controls.Add(Me.txtD)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(263, 100)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "データ"
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Checked = True
        Me.rdbData1.Location = New System.Drawing.Point(12, 18)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(207, 16)
        Me.rdbData1.TabIndex = 0
        Me.rdbData1.TabStop = True
        Me.rdbData1.Text = "データから（変数：検査数，不良数）"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Location = New System.Drawing.Point(12, 40)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(71, 16)
        Me.rdbData2.TabIndex = 1
        Me.rdbData2.Text = "集計から"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'lblN
        '
        Me.lblN.AutoSize = True
        Me.lblN.Location = New System.Drawing.Point(30, 68)
        Me.lblN.Name = "lblN"
        Me.lblN.Size = New System.Drawing.Size(41, 12)
        Me.lblN.TabIndex = 2
        Me.lblN.Text = "検査数"
        '
        'txtN
        '
        Me.txtN.Location = New System.Drawing.Point(76, 65)
        Me.txtN.Name = "txtN"
        Me.txtN.Size = New System.Drawing.Size(56, 19)
        Me.txtN.TabIndex = 3
        '
        'lblD
        '
        Me.lblD.AutoSize = True
        Me.lblD.Location = New System.Drawing.Point(142, 68)
        Me.lblD.Name = "lblD"
        Me.lblD.Size = New System.Drawing.Size(41, 12)
        Me.lblD.TabIndex = 4
        Me.lblD.Text = "不良数"
        '
        'txtD
        '
        Me.txtD.Location = New System.Drawing.Point(188, 65)
        Me.txtD.Name = "txtD"
        Me.txtD.Size = New System.Drawing.Size(56, 19)
        Me.txtD.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 156)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "基準不良率"
        '
        'txtP0
        '
        Me.txtP0.Location = New System.Drawing.Point(100, 153)
        Me.txtP0.Name = "txtP0"
        Me.txtP0.Size = New System.Drawing.Size(56, 19)
        Me.txtP0.TabIndex = 4
        Me.txtP0.Text = "0.05"
        '
        'cmdDiag
        '
        Me.cmdDiag.Location = New System.Drawing.Point(206, 151)
        Me.cmdDiag.Name = "cmdDiag"
        Me.cmdDiag.Size = New System.Drawing.Size(71, 23)
        Me.cmdDiag.TabIndex = 5
        Me.cmdDiag.Text = "診断"
        Me.cmdDiag.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 186)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(249, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "注）信頼係数と片側・両側の設定は変数選択の中です。"
        '
        'frmQCClaim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 210)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdDiag)
        Me.Controls.Add(Me.txtP0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmQCClaim"
        Me.Text = "品質管理"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents lblN As System.Windows.Forms.Label
    Friend WithEvents txtN As System.Windows.Forms.TextBox
    Friend WithEvents lblD As System.Windows.Forms.Label
    Friend WithEvents txtD As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtP0 As System.Windows.Forms.TextBox
    Friend WithEvents cmdDiag As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
