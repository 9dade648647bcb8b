<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrans01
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
        Me.chkDelCat = New System.Windows.Forms.CheckBox
        Me.cmdOutput = New System.Windows.Forms.Button
        Me.txtSep = New System.Windows.Forms.TextBox
        Me.rdbColumn1 = New System.Windows.Forms.RadioButton
        Me.rdbColumn2 = New System.Windows.Forms.RadioButton
        Me.txtClass = New System.Windows.Forms.TextBox
        Me.cmdClass = New System.Windows.Forms.Button
        Me.chkClass = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "データ 0/1 変換"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(189, 22)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(76, 23)
        Me.cmdSet.TabIndex = 3
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'chkDelCat
        '
        Me.chkDelCat.AutoSize = True
        Me.chkDelCat.Location = New System.Drawing.Point(44, 85)
        Me.chkDelCat.Name = "chkDelCat"
        Me.chkDelCat.Size = New System.Drawing.Size(178, 16)
        Me.chkDelCat.TabIndex = 4
        Me.chkDelCat.Text = "先頭カテゴリ除去（重回帰等用）"
        Me.chkDelCat.UseVisualStyleBackColor = True
        '
        'cmdOutput
        '
        Me.cmdOutput.Location = New System.Drawing.Point(146, 168)
        Me.cmdOutput.Name = "cmdOutput"
        Me.cmdOutput.Size = New System.Drawing.Size(119, 23)
        Me.cmdOutput.TabIndex = 5
        Me.cmdOutput.Text = "出力"
        Me.cmdOutput.UseVisualStyleBackColor = True
        '
        'txtSep
        '
        Me.txtSep.Location = New System.Drawing.Point(228, 62)
        Me.txtSep.Name = "txtSep"
        Me.txtSep.Size = New System.Drawing.Size(37, 19)
        Me.txtSep.TabIndex = 7
        Me.txtSep.Text = ","
        '
        'rdbColumn1
        '
        Me.rdbColumn1.AutoSize = True
        Me.rdbColumn1.Checked = True
        Me.rdbColumn1.Location = New System.Drawing.Point(25, 63)
        Me.rdbColumn1.Name = "rdbColumn1"
        Me.rdbColumn1.Size = New System.Drawing.Size(197, 16)
        Me.rdbColumn1.TabIndex = 9
        Me.rdbColumn1.TabStop = True
        Me.rdbColumn1.Text = "１列ずつ分けて変換（区切り記号可）"
        Me.rdbColumn1.UseVisualStyleBackColor = True
        '
        'rdbColumn2
        '
        Me.rdbColumn2.AutoSize = True
        Me.rdbColumn2.Location = New System.Drawing.Point(25, 107)
        Me.rdbColumn2.Name = "rdbColumn2"
        Me.rdbColumn2.Size = New System.Drawing.Size(211, 16)
        Me.rdbColumn2.TabIndex = 10
        Me.rdbColumn2.Text = "複数列まとめて変換（区切り記号不可）"
        Me.rdbColumn2.UseVisualStyleBackColor = True
        '
        'txtClass
        '
        Me.txtClass.Location = New System.Drawing.Point(228, 133)
        Me.txtClass.Name = "txtClass"
        Me.txtClass.Size = New System.Drawing.Size(37, 19)
        Me.txtClass.TabIndex = 12
        Me.txtClass.Text = "2"
        '
        'cmdClass
        '
        Me.cmdClass.Location = New System.Drawing.Point(44, 168)
        Me.cmdClass.Name = "cmdClass"
        Me.cmdClass.Size = New System.Drawing.Size(75, 23)
        Me.cmdClass.TabIndex = 13
        Me.cmdClass.Text = "分類作成"
        Me.cmdClass.UseVisualStyleBackColor = True
        '
        'chkClass
        '
        Me.chkClass.AutoSize = True
        Me.chkClass.Location = New System.Drawing.Point(25, 135)
        Me.chkClass.Name = "chkClass"
        Me.chkClass.Size = New System.Drawing.Size(187, 16)
        Me.chkClass.TabIndex = 14
        Me.chkClass.Text = "指定分類を利用 分類指定ページ"
        Me.chkClass.UseVisualStyleBackColor = True
        '
        'frmTrans01
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(282, 212)
        Me.Controls.Add(Me.chkClass)
        Me.Controls.Add(Me.cmdClass)
        Me.Controls.Add(Me.txtClass)
        Me.Controls.Add(Me.rdbColumn2)
        Me.Controls.Add(Me.rdbColumn1)
        Me.Controls.Add(Me.txtSep)
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.chkDelCat)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmTrans01"
        Me.Text = "ツール"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents chkDelCat As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOutput As System.Windows.Forms.Button
    Friend WithEvents txtSep As System.Windows.Forms.TextBox
    Friend WithEvents rdbColumn1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbColumn2 As System.Windows.Forms.RadioButton
    Friend WithEvents txtClass As System.Windows.Forms.TextBox
    Friend WithEvents cmdClass As System.Windows.Forms.Button
    Friend WithEvents chkClass As System.Windows.Forms.CheckBox
End Class
