<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBanner3D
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
        Me.cmbVDiff = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pctColor = New System.Windows.Forms.PictureBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdMake = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.cmd3D = New System.Windows.Forms.Button()
        Me.cmbMode = New System.Windows.Forms.ComboBox()
        Me.cmbTDiff = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbModel = New System.Windows.Forms.ComboBox()
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "３Ｄバナーメーカー"
        '
        'cmbVDiff
        '
        Me.cmbVDiff.FormattingEnabled = True
        Me.cmbVDiff.Location = New System.Drawing.Point(101, 20)
        Me.cmbVDiff.Name = "cmbVDiff"
        Me.cmbVDiff.Size = New System.Drawing.Size(40, 20)
        Me.cmbVDiff.TabIndex = 21
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 12)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "視差（ピクセル）"
        '
        'pctColor
        '
        Me.pctColor.BackColor = System.Drawing.Color.White
        Me.pctColor.Location = New System.Drawing.Point(248, 47)
        Me.pctColor.Name = "pctColor"
        Me.pctColor.Size = New System.Drawing.Size(43, 16)
        Me.pctColor.TabIndex = 113
        Me.pctColor.TabStop = False
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(187, 45)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(55, 23)
        Me.cmdColor.TabIndex = 112
        Me.cmdColor.Text = "背景色"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(161, 12)
        Me.Label3.TabIndex = 114
        Me.Label3.Text = "コピーした画像を浮き出させます。"
        '
        'cmdMake
        '
        Me.cmdMake.Location = New System.Drawing.Point(55, 102)
        Me.cmdMake.Name = "cmdMake"
        Me.cmdMake.Size = New System.Drawing.Size(87, 23)
        Me.cmdMake.TabIndex = 115
        Me.cmdMake.Text = "ピクチャ作成"
        Me.cmdMake.UseVisualStyleBackColor = True
        '
        'cmd3D
        '
        Me.cmd3D.Location = New System.Drawing.Point(56, 102)
        Me.cmd3D.Name = "cmd3D"
        Me.cmd3D.Size = New System.Drawing.Size(85, 23)
        Me.cmd3D.TabIndex = 116
        Me.cmd3D.Text = "簡易3D"
        Me.cmd3D.UseVisualStyleBackColor = True
        '
        'cmbMode
        '
        Me.cmbMode.FormattingEnabled = True
        Me.cmbMode.Location = New System.Drawing.Point(21, 76)
        Me.cmbMode.Name = "cmbMode"
        Me.cmbMode.Size = New System.Drawing.Size(121, 20)
        Me.cmbMode.TabIndex = 117
        '
        'cmbTDiff
        '
        Me.cmbTDiff.FormattingEnabled = True
        Me.cmbTDiff.Location = New System.Drawing.Point(102, 50)
        Me.cmbTDiff.Name = "cmbTDiff"
        Me.cmbTDiff.Size = New System.Drawing.Size(40, 20)
        Me.cmbTDiff.TabIndex = 119
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 118
        Me.Label4.Text = "Top （ピクセル）"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmbTDiff)
        Me.GroupBox1.Controls.Add(Me.cmbVDiff)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmdMake)
        Me.GroupBox1.Controls.Add(Me.cmbMode)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(167, 139)
        Me.GroupBox1.TabIndex = 120
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ピクチャー"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbModel)
        Me.GroupBox2.Controls.Add(Me.cmd3D)
        Me.GroupBox2.Location = New System.Drawing.Point(200, 84)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(165, 139)
        Me.GroupBox2.TabIndex = 121
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "３Ｄモデル"
        '
        'cmbModel
        '
        Me.cmbModel.FormattingEnabled = True
        Me.cmbModel.Location = New System.Drawing.Point(20, 24)
        Me.cmbModel.Name = "cmbModel"
        Me.cmbModel.Size = New System.Drawing.Size(121, 20)
        Me.cmbModel.TabIndex = 118
        '
        'frmBanner3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 239)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.pctColor)
        Me.Controls.Add(Me.cmdColor)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmBanner3D"
        Me.Text = "教育・科学"
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbVDiff As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pctColor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdColor As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdMake As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents cmd3D As System.Windows.Forms.Button
    Friend WithEvents cmbMode As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTDiff As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbModel As System.Windows.Forms.ComboBox
End Class
