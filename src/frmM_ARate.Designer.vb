<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmM_ARate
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
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.txtARate0 = New System.Windows.Forms.TextBox()
        Me.cmdTest1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdDForm1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdDForm2 = New System.Windows.Forms.Button()
        Me.cmdTest2 = New System.Windows.Forms.Button()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtDForm3 = New System.Windows.Forms.Button()
        Me.txtTest3 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "罹患率の推測"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(163, 17)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(72, 22)
        Me.cmdSet.TabIndex = 25
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Checked = True
        Me.rdbData2.Location = New System.Drawing.Point(15, 69)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(93, 16)
        Me.rdbData2.TabIndex = 27
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "集計データから"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'txtARate0
        '
        Me.txtARate0.Location = New System.Drawing.Point(108, 20)
        Me.txtARate0.Name = "txtARate0"
        Me.txtARate0.Size = New System.Drawing.Size(96, 19)
        Me.txtARate0.TabIndex = 33
        Me.txtARate0.Text = "30/100000"
        '
        'cmdTest1
        '
        Me.cmdTest1.Location = New System.Drawing.Point(121, 46)
        Me.cmdTest1.Name = "cmdTest1"
        Me.cmdTest1.Size = New System.Drawing.Size(82, 23)
        Me.cmdTest1.TabIndex = 35
        Me.cmdTest1.Text = "検定と推定"
        Me.cmdTest1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 12)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "検定用母罹患率"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdDForm1)
        Me.GroupBox1.Controls.Add(Me.txtARate0)
        Me.GroupBox1.Controls.Add(Me.cmdTest1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 100)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(220, 79)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "母罹患率の推測"
        '
        'cmdDForm1
        '
        Me.cmdDForm1.Location = New System.Drawing.Point(20, 46)
        Me.cmdDForm1.Name = "cmdDForm1"
        Me.cmdDForm1.Size = New System.Drawing.Size(82, 23)
        Me.cmdDForm1.TabIndex = 37
        Me.cmdDForm1.Text = "データ形式"
        Me.cmdDForm1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdDForm2)
        Me.GroupBox2.Controls.Add(Me.cmdTest2)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 185)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(220, 54)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "罹患率の2群比較"
        '
        'cmdDForm2
        '
        Me.cmdDForm2.Location = New System.Drawing.Point(20, 18)
        Me.cmdDForm2.Name = "cmdDForm2"
        Me.cmdDForm2.Size = New System.Drawing.Size(82, 23)
        Me.cmdDForm2.TabIndex = 41
        Me.cmdDForm2.Text = "データ形式"
        Me.cmdDForm2.UseVisualStyleBackColor = True
        '
        'cmdTest2
        '
        Me.cmdTest2.Location = New System.Drawing.Point(121, 18)
        Me.cmdTest2.Name = "cmdTest2"
        Me.cmdTest2.Size = New System.Drawing.Size(82, 23)
        Me.cmdTest2.TabIndex = 36
        Me.cmdTest2.Text = "検定と推定"
        Me.cmdTest2.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Location = New System.Drawing.Point(15, 47)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(123, 16)
        Me.rdbData1.TabIndex = 43
        Me.rdbData1.Text = "データから（2列×群）"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(174, 47)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(61, 22)
        Me.cmdExplain.TabIndex = 44
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtDForm3)
        Me.GroupBox3.Controls.Add(Me.txtTest3)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 247)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(220, 54)
        Me.GroupBox3.TabIndex = 45
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "罹患割合の2群比較"
        '
        'txtDForm3
        '
        Me.txtDForm3.Location = New System.Drawing.Point(20, 18)
        Me.txtDForm3.Name = "txtDForm3"
        Me.txtDForm3.Size = New System.Drawing.Size(82, 23)
        Me.txtDForm3.TabIndex = 41
        Me.txtDForm3.Text = "データ形式"
        Me.txtDForm3.UseVisualStyleBackColor = True
        '
        'txtTest3
        '
        Me.txtTest3.Location = New System.Drawing.Point(121, 18)
        Me.txtTest3.Name = "txtTest3"
        Me.txtTest3.Size = New System.Drawing.Size(82, 23)
        Me.txtTest3.TabIndex = 36
        Me.txtTest3.Text = "検定と推定"
        Me.txtTest3.UseVisualStyleBackColor = True
        '
        'frmM_ARate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(252, 311)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmM_ARate"
        Me.Text = "医療関連手法"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents txtARate0 As System.Windows.Forms.TextBox
    Friend WithEvents cmdTest1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents cmdTest2 As Button
    Friend WithEvents rdbData1 As RadioButton
    Friend WithEvents cmdExplain As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents txtTest3 As Button
    Friend WithEvents cmdDForm1 As Button
    Friend WithEvents cmdDForm2 As Button
    Friend WithEvents txtDForm3 As Button
End Class
