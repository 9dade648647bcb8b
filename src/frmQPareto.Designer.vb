<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQPareto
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
        Me.optData3 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.optData4 = New System.Windows.Forms.RadioButton()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.cmdPareto = New System.Windows.Forms.Button()
        Me.cmdPData = New System.Windows.Forms.Button()
        Me.cmdCont = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "パレート図"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(216, 12)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 3
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'optData3
        '
        Me.optData3.AutoSize = True
        Me.optData3.Location = New System.Drawing.Point(12, 91)
        Me.optData3.Name = "optData3"
        Me.optData3.Size = New System.Drawing.Size(145, 16)
        Me.optData3.TabIndex = 4
        Me.optData3.Text = "先頭列で群分け合計から"
        Me.optData3.UseVisualStyleBackColor = True
        '
        'optData1
        '
        Me.optData1.AutoSize = True
        Me.optData1.Checked = True
        Me.optData1.Location = New System.Drawing.Point(12, 47)
        Me.optData1.Name = "optData1"
        Me.optData1.Size = New System.Drawing.Size(171, 16)
        Me.optData1.TabIndex = 5
        Me.optData1.TabStop = True
        Me.optData1.Text = "１次元分割データから（縦並び）"
        Me.optData1.UseVisualStyleBackColor = True
        '
        'optData4
        '
        Me.optData4.AutoSize = True
        Me.optData4.Location = New System.Drawing.Point(12, 113)
        Me.optData4.Name = "optData4"
        Me.optData4.Size = New System.Drawing.Size(117, 16)
        Me.optData4.TabIndex = 6
        Me.optData4.Text = "群別データ合計から"
        Me.optData4.UseVisualStyleBackColor = True
        '
        'optData2
        '
        Me.optData2.AutoSize = True
        Me.optData2.Location = New System.Drawing.Point(12, 69)
        Me.optData2.Name = "optData2"
        Me.optData2.Size = New System.Drawing.Size(133, 16)
        Me.optData2.TabIndex = 7
        Me.optData2.Text = "１次元分割表作成から"
        Me.optData2.UseVisualStyleBackColor = True
        '
        'cmdPareto
        '
        Me.cmdPareto.Location = New System.Drawing.Point(198, 78)
        Me.cmdPareto.Name = "cmdPareto"
        Me.cmdPareto.Size = New System.Drawing.Size(91, 25)
        Me.cmdPareto.TabIndex = 8
        Me.cmdPareto.Text = "パレート図"
        Me.cmdPareto.UseVisualStyleBackColor = True
        '
        'cmdPData
        '
        Me.cmdPData.Location = New System.Drawing.Point(198, 109)
        Me.cmdPData.Name = "cmdPData"
        Me.cmdPData.Size = New System.Drawing.Size(91, 25)
        Me.cmdPData.TabIndex = 9
        Me.cmdPData.Text = "補助表"
        Me.cmdPData.UseVisualStyleBackColor = True
        '
        'cmdCont
        '
        Me.cmdCont.Location = New System.Drawing.Point(198, 47)
        Me.cmdCont.Name = "cmdCont"
        Me.cmdCont.Size = New System.Drawing.Size(91, 25)
        Me.cmdCont.TabIndex = 10
        Me.cmdCont.Text = "縦書き分割表"
        Me.cmdCont.UseVisualStyleBackColor = True
        '
        'frmQPareto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(314, 155)
        Me.Controls.Add(Me.cmdCont)
        Me.Controls.Add(Me.cmdPData)
        Me.Controls.Add(Me.cmdPareto)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData4)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmQPareto"
        Me.Text = "品質管理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents optData3 As System.Windows.Forms.RadioButton
    Friend WithEvents optData1 As System.Windows.Forms.RadioButton
    Friend WithEvents optData4 As System.Windows.Forms.RadioButton
    Friend WithEvents optData2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPareto As System.Windows.Forms.Button
    Friend WithEvents cmdPData As System.Windows.Forms.Button
    Friend WithEvents cmdCont As System.Windows.Forms.Button
End Class
