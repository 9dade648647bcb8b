<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMatrix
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
        Me.txtExpression = New System.Windows.Forms.TextBox()
        Me.cmdRep = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdbProc1 = New System.Windows.Forms.RadioButton()
        Me.rdbProc3 = New System.Windows.Forms.RadioButton()
        Me.chkFrac = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPrec = New System.Windows.Forms.TextBox()
        Me.rdbProc2 = New System.Windows.Forms.RadioButton()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "行列計算"
        '
        'txtExpression
        '
        Me.txtExpression.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtExpression.Location = New System.Drawing.Point(74, 51)
        Me.txtExpression.Margin = New System.Windows.Forms.Padding(2)
        Me.txtExpression.Multiline = True
        Me.txtExpression.Name = "txtExpression"
        Me.txtExpression.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtExpression.Size = New System.Drawing.Size(394, 120)
        Me.txtExpression.TabIndex = 285
        Me.txtExpression.WordWrap = False
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(371, 187)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(97, 23)
        Me.cmdRep.TabIndex = 290
        Me.cmdRep.Text = "実行"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 296
        Me.Label2.Text = "行列数式 "
        '
        'rdbProc1
        '
        Me.rdbProc1.AutoSize = True
        Me.rdbProc1.Checked = True
        Me.rdbProc1.Location = New System.Drawing.Point(219, 27)
        Me.rdbProc1.Name = "rdbProc1"
        Me.rdbProc1.Size = New System.Drawing.Size(71, 16)
        Me.rdbProc1.TabIndex = 301
        Me.rdbProc1.TabStop = True
        Me.rdbProc1.Text = "実数処理"
        Me.rdbProc1.UseVisualStyleBackColor = True
        '
        'rdbProc3
        '
        Me.rdbProc3.AutoSize = True
        Me.rdbProc3.Location = New System.Drawing.Point(385, 27)
        Me.rdbProc3.Name = "rdbProc3"
        Me.rdbProc3.Size = New System.Drawing.Size(83, 16)
        Me.rdbProc3.TabIndex = 302
        Me.rdbProc3.Text = "文字列処理"
        Me.rdbProc3.UseVisualStyleBackColor = True
        '
        'chkFrac
        '
        Me.chkFrac.AutoSize = True
        Me.chkFrac.Location = New System.Drawing.Point(159, 191)
        Me.chkFrac.Name = "chkFrac"
        Me.chkFrac.Size = New System.Drawing.Size(72, 16)
        Me.chkFrac.TabIndex = 304
        Me.chkFrac.Text = "分数表示"
        Me.chkFrac.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(237, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 12)
        Me.Label9.TabIndex = 306
        Me.Label9.Text = "小数点以下桁数"
        '
        'txtPrec
        '
        Me.txtPrec.AcceptsReturn = True
        Me.txtPrec.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrec.Location = New System.Drawing.Point(332, 189)
        Me.txtPrec.MaxLength = 0
        Me.txtPrec.Name = "txtPrec"
        Me.txtPrec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrec.Size = New System.Drawing.Size(33, 19)
        Me.txtPrec.TabIndex = 307
        Me.txtPrec.Text = "4"
        '
        'rdbProc2
        '
        Me.rdbProc2.AutoSize = True
        Me.rdbProc2.Location = New System.Drawing.Point(296, 27)
        Me.rdbProc2.Name = "rdbProc2"
        Me.rdbProc2.Size = New System.Drawing.Size(83, 16)
        Me.rdbProc2.TabIndex = 310
        Me.rdbProc2.Text = "複素数処理"
        Me.rdbProc2.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(74, 187)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(70, 23)
        Me.cmdExplain.TabIndex = 313
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'frmMatrix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(486, 231)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.rdbProc2)
        Me.Controls.Add(Me.txtPrec)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.chkFrac)
        Me.Controls.Add(Me.rdbProc3)
        Me.Controls.Add(Me.rdbProc1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.txtExpression)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMatrix"
        Me.Text = "数学"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtExpression As System.Windows.Forms.TextBox
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdbProc1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbProc3 As System.Windows.Forms.RadioButton
    Friend WithEvents chkFrac As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtPrec As System.Windows.Forms.TextBox
    Friend WithEvents rdbProc2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
End Class
