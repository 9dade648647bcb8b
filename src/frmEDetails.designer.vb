<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEDetails
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cmbSColor = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbBWidth = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbBColor = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbCWidth = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbCColor = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbLWidth = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbLColor = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdRep = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmbSColor
        '
        Me.cmbSColor.FormattingEnabled = True
        Me.cmbSColor.Location = New System.Drawing.Point(90, 209)
        Me.cmbSColor.Name = "cmbSColor"
        Me.cmbSColor.Size = New System.Drawing.Size(100, 20)
        Me.cmbSColor.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 212)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "文字色"
        '
        'cmbBWidth
        '
        Me.cmbBWidth.FormattingEnabled = True
        Me.cmbBWidth.Location = New System.Drawing.Point(90, 18)
        Me.cmbBWidth.Name = "cmbBWidth"
        Me.cmbBWidth.Size = New System.Drawing.Size(48, 20)
        Me.cmbBWidth.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "四角線幅"
        '
        'cmbBColor
        '
        Me.cmbBColor.FormattingEnabled = True
        Me.cmbBColor.Location = New System.Drawing.Point(90, 96)
        Me.cmbBColor.Name = "cmbBColor"
        Me.cmbBColor.Size = New System.Drawing.Size(111, 20)
        Me.cmbBColor.TabIndex = 21
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "四角色"
        '
        'cmbCWidth
        '
        Me.cmbCWidth.FormattingEnabled = True
        Me.cmbCWidth.Location = New System.Drawing.Point(90, 44)
        Me.cmbCWidth.Name = "cmbCWidth"
        Me.cmbCWidth.Size = New System.Drawing.Size(48, 20)
        Me.cmbCWidth.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "円線幅"
        '
        'cmbCColor
        '
        Me.cmbCColor.FormattingEnabled = True
        Me.cmbCColor.Location = New System.Drawing.Point(90, 122)
        Me.cmbCColor.Name = "cmbCColor"
        Me.cmbCColor.Size = New System.Drawing.Size(111, 20)
        Me.cmbCColor.TabIndex = 25
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "円色"
        '
        'cmbLWidth
        '
        Me.cmbLWidth.FormattingEnabled = True
        Me.cmbLWidth.Location = New System.Drawing.Point(90, 70)
        Me.cmbLWidth.Name = "cmbLWidth"
        Me.cmbLWidth.Size = New System.Drawing.Size(48, 20)
        Me.cmbLWidth.TabIndex = 31
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 73)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "矢印線幅"
        '
        'cmbLColor
        '
        Me.cmbLColor.FormattingEnabled = True
        Me.cmbLColor.Location = New System.Drawing.Point(90, 148)
        Me.cmbLColor.Name = "cmbLColor"
        Me.cmbLColor.Size = New System.Drawing.Size(111, 20)
        Me.cmbLColor.TabIndex = 29
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 151)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "矢印色"
        '
        'cmdRep
        '
        Me.cmdRep.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRep.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRep.Location = New System.Drawing.Point(144, 16)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRep.Size = New System.Drawing.Size(57, 23)
        Me.cmdRep.TabIndex = 32
        Me.cmdRep.Text = "再描画"
        Me.cmdRep.UseVisualStyleBackColor = False
        '
        'frmEDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(226, 184)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.cmbLWidth)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmbLColor)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbCWidth)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbCColor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbBWidth)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbBColor)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSColor)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEDetails"
        Me.Text = "線幅・色設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmbSColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbBWidth As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbBColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbCWidth As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbCColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbLWidth As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbLColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents cmdRep As System.Windows.Forms.Button
End Class
