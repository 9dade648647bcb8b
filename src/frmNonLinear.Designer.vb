<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNonLinear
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
        Me.cmdTextOut = New System.Windows.Forms.Button()
        Me.cmdTextIn = New System.Windows.Forms.Button()
        Me.cmdTEdit = New System.Windows.Forms.Button()
        Me.txtOject = New System.Windows.Forms.TextBox()
        Me.txtConstraint = New System.Windows.Forms.TextBox()
        Me.cmdResult = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "非線形計画法（開発開始）"
        '
        'cmdTextOut
        '
        Me.cmdTextOut.Location = New System.Drawing.Point(232, 54)
        Me.cmdTextOut.Name = "cmdTextOut"
        Me.cmdTextOut.Size = New System.Drawing.Size(88, 24)
        Me.cmdTextOut.TabIndex = 27
        Me.cmdTextOut.Text = "テキスト出力"
        '
        'cmdTextIn
        '
        Me.cmdTextIn.Location = New System.Drawing.Point(126, 54)
        Me.cmdTextIn.Name = "cmdTextIn"
        Me.cmdTextIn.Size = New System.Drawing.Size(88, 24)
        Me.cmdTextIn.TabIndex = 26
        Me.cmdTextIn.Text = "グリッド出力"
        '
        'cmdTEdit
        '
        Me.cmdTEdit.Location = New System.Drawing.Point(20, 54)
        Me.cmdTEdit.Name = "cmdTEdit"
        Me.cmdTEdit.Size = New System.Drawing.Size(88, 24)
        Me.cmdTEdit.TabIndex = 25
        Me.cmdTEdit.Text = "テキストエディタ"
        '
        'txtOject
        '
        Me.txtOject.Location = New System.Drawing.Point(20, 84)
        Me.txtOject.Name = "txtOject"
        Me.txtOject.Size = New System.Drawing.Size(300, 19)
        Me.txtOject.TabIndex = 28
        '
        'txtConstraint
        '
        Me.txtConstraint.Location = New System.Drawing.Point(20, 109)
        Me.txtConstraint.Multiline = True
        Me.txtConstraint.Name = "txtConstraint"
        Me.txtConstraint.Size = New System.Drawing.Size(300, 58)
        Me.txtConstraint.TabIndex = 29
        '
        'cmdResult
        '
        Me.cmdResult.Location = New System.Drawing.Point(245, 183)
        Me.cmdResult.Name = "cmdResult"
        Me.cmdResult.Size = New System.Drawing.Size(75, 23)
        Me.cmdResult.TabIndex = 30
        Me.cmdResult.Text = "結果出力"
        Me.cmdResult.UseVisualStyleBackColor = True
        '
        'frmNonLinear
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(337, 221)
        Me.Controls.Add(Me.cmdResult)
        Me.Controls.Add(Me.txtConstraint)
        Me.Controls.Add(Me.txtOject)
        Me.Controls.Add(Me.cmdTextOut)
        Me.Controls.Add(Me.cmdTextIn)
        Me.Controls.Add(Me.cmdTEdit)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmNonLinear"
        Me.Text = "OR"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdTextOut As System.Windows.Forms.Button
    Friend WithEvents cmdTextIn As System.Windows.Forms.Button
    Friend WithEvents cmdTEdit As System.Windows.Forms.Button
    Friend WithEvents txtOject As System.Windows.Forms.TextBox
    Friend WithEvents txtConstraint As System.Windows.Forms.TextBox
    Friend WithEvents cmdResult As System.Windows.Forms.Button
End Class
