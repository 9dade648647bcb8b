<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJoinData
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNVar = New System.Windows.Forms.TextBox()
        Me.rdbNul2 = New System.Windows.Forms.RadioButton()
        Me.rdbNul1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdbKey2 = New System.Windows.Forms.RadioButton()
        Me.rdbKey1 = New System.Windows.Forms.RadioButton()
        Me.chkKeyStr = New System.Windows.Forms.CheckBox()
        Me.cmdOutput = New System.Windows.Forms.Button()
        Me.cmdKeyCheck = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "データキー結合"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(197, 19)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(74, 23)
        Me.cmdSet.TabIndex = 2
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(158, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "キー,データ,キー,・・の順"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(171, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "列数（カンマ区切り）"
        '
        'txtNVar
        '
        Me.txtNVar.Location = New System.Drawing.Point(173, 82)
        Me.txtNVar.Name = "txtNVar"
        Me.txtNVar.Size = New System.Drawing.Size(100, 19)
        Me.txtNVar.TabIndex = 5
        Me.txtNVar.Text = "2,2,3"
        '
        'rdbNul2
        '
        Me.rdbNul2.AutoSize = True
        Me.rdbNul2.Checked = True
        Me.rdbNul2.Location = New System.Drawing.Point(20, 19)
        Me.rdbNul2.Name = "rdbNul2"
        Me.rdbNul2.Size = New System.Drawing.Size(81, 16)
        Me.rdbNul2.TabIndex = 6
        Me.rdbNul2.TabStop = True
        Me.rdbNul2.Text = "欠損値含む"
        Me.rdbNul2.UseVisualStyleBackColor = True
        '
        'rdbNul1
        '
        Me.rdbNul1.AutoSize = True
        Me.rdbNul1.Location = New System.Drawing.Point(20, 40)
        Me.rdbNul1.Name = "rdbNul1"
        Me.rdbNul1.Size = New System.Drawing.Size(83, 16)
        Me.rdbNul1.TabIndex = 7
        Me.rdbNul1.Text = "欠損値除去"
        Me.rdbNul1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbNul1)
        Me.GroupBox1.Controls.Add(Me.rdbNul2)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(116, 64)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "欠損値処理"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbKey2)
        Me.GroupBox2.Controls.Add(Me.rdbKey1)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 118)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(116, 63)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "出力順"
        '
        'rdbKey2
        '
        Me.rdbKey2.AutoSize = True
        Me.rdbKey2.Location = New System.Drawing.Point(20, 40)
        Me.rdbKey2.Name = "rdbKey2"
        Me.rdbKey2.Size = New System.Drawing.Size(67, 16)
        Me.rdbKey2.TabIndex = 11
        Me.rdbKey2.TabStop = True
        Me.rdbKey2.Text = "キー降順"
        Me.rdbKey2.UseVisualStyleBackColor = True
        '
        'rdbKey1
        '
        Me.rdbKey1.AutoSize = True
        Me.rdbKey1.Checked = True
        Me.rdbKey1.Location = New System.Drawing.Point(20, 18)
        Me.rdbKey1.Name = "rdbKey1"
        Me.rdbKey1.Size = New System.Drawing.Size(67, 16)
        Me.rdbKey1.TabIndex = 10
        Me.rdbKey1.TabStop = True
        Me.rdbKey1.Text = "キー昇順"
        Me.rdbKey1.UseVisualStyleBackColor = True
        '
        'chkKeyStr
        '
        Me.chkKeyStr.AutoSize = True
        Me.chkKeyStr.Location = New System.Drawing.Point(173, 107)
        Me.chkKeyStr.Name = "chkKeyStr"
        Me.chkKeyStr.Size = New System.Drawing.Size(80, 16)
        Me.chkKeyStr.TabIndex = 10
        Me.chkKeyStr.Text = "キー文字列"
        Me.chkKeyStr.UseVisualStyleBackColor = True
        '
        'cmdOutput
        '
        Me.cmdOutput.Location = New System.Drawing.Point(173, 156)
        Me.cmdOutput.Name = "cmdOutput"
        Me.cmdOutput.Size = New System.Drawing.Size(100, 23)
        Me.cmdOutput.TabIndex = 11
        Me.cmdOutput.Text = "出力"
        Me.cmdOutput.UseVisualStyleBackColor = True
        '
        'cmdKeyCheck
        '
        Me.cmdKeyCheck.Location = New System.Drawing.Point(173, 129)
        Me.cmdKeyCheck.Name = "cmdKeyCheck"
        Me.cmdKeyCheck.Size = New System.Drawing.Size(100, 23)
        Me.cmdKeyCheck.TabIndex = 12
        Me.cmdKeyCheck.Text = "キーチェック"
        Me.cmdKeyCheck.UseVisualStyleBackColor = True
        '
        'frmJoinData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(298, 197)
        Me.Controls.Add(Me.cmdKeyCheck)
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.chkKeyStr)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtNVar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmJoinData"
        Me.Text = "ツール"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNVar As System.Windows.Forms.TextBox
    Friend WithEvents rdbNul2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNul1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbKey2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbKey1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkKeyStr As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOutput As System.Windows.Forms.Button
    Friend WithEvents cmdKeyCheck As System.Windows.Forms.Button
End Class
