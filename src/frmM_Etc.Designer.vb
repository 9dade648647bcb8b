<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmM_Etc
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdRogers = New System.Windows.Forms.Button
        Me.cmdRDForm = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "各種医療関連手法"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(168, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(72, 22)
        Me.cmdSet.TabIndex = 26
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRogers)
        Me.GroupBox1.Controls.Add(Me.cmdRDForm)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(230, 53)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "季節変動の検定"
        '
        'cmdRogers
        '
        Me.cmdRogers.Location = New System.Drawing.Point(119, 18)
        Me.cmdRogers.Name = "cmdRogers"
        Me.cmdRogers.Size = New System.Drawing.Size(97, 23)
        Me.cmdRogers.TabIndex = 1
        Me.cmdRogers.Text = "Rogersの方法"
        Me.cmdRogers.UseVisualStyleBackColor = True
        '
        'cmdRDForm
        '
        Me.cmdRDForm.Location = New System.Drawing.Point(16, 18)
        Me.cmdRDForm.Name = "cmdRDForm"
        Me.cmdRDForm.Size = New System.Drawing.Size(97, 23)
        Me.cmdRDForm.TabIndex = 0
        Me.cmdRDForm.Text = "データ形式"
        Me.cmdRDForm.UseVisualStyleBackColor = True
        '
        'frmM_Etc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(275, 119)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmM_Etc"
        Me.Text = "医療関連手法"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRogers As System.Windows.Forms.Button
    Friend WithEvents cmdRDForm As System.Windows.Forms.Button
End Class
