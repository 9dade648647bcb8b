<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMissing
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdbMean = New System.Windows.Forms.RadioButton()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.rdbDefVal = New System.Windows.Forms.RadioButton()
        Me.txtDefVal = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "欠損値処理"
        '
        'rdbMean
        '
        Me.rdbMean.AutoSize = True
        Me.rdbMean.Checked = True
        Me.rdbMean.Location = New System.Drawing.Point(25, 77)
        Me.rdbMean.Name = "rdbMean"
        Me.rdbMean.Size = New System.Drawing.Size(103, 16)
        Me.rdbMean.TabIndex = 10
        Me.rdbMean.TabStop = True
        Me.rdbMean.Text = "前後の値の平均"
        Me.rdbMean.UseVisualStyleBackColor = True
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(167, 79)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(104, 24)
        Me.cmdRun.TabIndex = 11
        Me.cmdRun.Text = "実行"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'rdbDefVal
        '
        Me.rdbDefVal.AutoSize = True
        Me.rdbDefVal.Location = New System.Drawing.Point(25, 55)
        Me.rdbDefVal.Name = "rdbDefVal"
        Me.rdbDefVal.Size = New System.Drawing.Size(110, 16)
        Me.rdbDefVal.TabIndex = 12
        Me.rdbDefVal.TabStop = True
        Me.rdbDefVal.Text = "既定の値で埋める"
        Me.rdbDefVal.UseVisualStyleBackColor = True
        '
        'txtDefVal
        '
        Me.txtDefVal.Location = New System.Drawing.Point(141, 54)
        Me.txtDefVal.Name = "txtDefVal"
        Me.txtDefVal.Size = New System.Drawing.Size(35, 19)
        Me.txtDefVal.TabIndex = 13
        Me.txtDefVal.Text = "*"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(72, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "最初に範囲を選択して下さい。"
        '
        'frmMissing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 147)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDefVal)
        Me.Controls.Add(Me.rdbDefVal)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.rdbMean)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMissing"
        Me.Text = "Missing"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbMean As System.Windows.Forms.RadioButton
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents rdbDefVal As System.Windows.Forms.RadioButton
    Friend WithEvents txtDefVal As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
