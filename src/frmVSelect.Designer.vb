<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVSelect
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
        Me.cmdOutput = New System.Windows.Forms.Button
        Me.rdbData1 = New System.Windows.Forms.RadioButton
        Me.rdbData2 = New System.Windows.Forms.RadioButton
        Me.chkVarOrder = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.rdbData3 = New System.Windows.Forms.RadioButton
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.chkSeed = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtRatio = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkClass = New System.Windows.Forms.CheckBox
        Me.chkDelEmp = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "データ出力"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(151, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(74, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdOutput
        '
        Me.cmdOutput.Location = New System.Drawing.Point(101, 200)
        Me.cmdOutput.Name = "cmdOutput"
        Me.cmdOutput.Size = New System.Drawing.Size(124, 23)
        Me.cmdOutput.TabIndex = 2
        Me.cmdOutput.Text = "出力"
        Me.cmdOutput.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Location = New System.Drawing.Point(23, 74)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(123, 16)
        Me.rdbData1.TabIndex = 4
        Me.rdbData1.Text = "先頭列で分離/分類"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Checked = True
        Me.rdbData2.Location = New System.Drawing.Point(23, 51)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(95, 16)
        Me.rdbData2.TabIndex = 5
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "選択変数出力"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'chkVarOrder
        '
        Me.chkVarOrder.AutoSize = True
        Me.chkVarOrder.Location = New System.Drawing.Point(82, 178)
        Me.chkVarOrder.Name = "chkVarOrder"
        Me.chkVarOrder.Size = New System.Drawing.Size(94, 16)
        Me.chkVarOrder.TabIndex = 6
        Me.chkVarOrder.Text = "変数並び優先"
        Me.chkVarOrder.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 237)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(188, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "分離： レコード位置をそのままに群分け"
        '
        'rdbData3
        '
        Me.rdbData3.AutoSize = True
        Me.rdbData3.Location = New System.Drawing.Point(23, 97)
        Me.rdbData3.Name = "rdbData3"
        Me.rdbData3.Size = New System.Drawing.Size(101, 16)
        Me.rdbData3.TabIndex = 8
        Me.rdbData3.TabStop = True
        Me.rdbData3.Text = "乱数分離/分類"
        Me.rdbData3.UseVisualStyleBackColor = True
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(75, 143)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 34
        Me.txtSeed.Text = "1"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(113, 145)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 35
        Me.chkSeed.Text = "自動"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(41, 146)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Seed"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 122)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 12)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "分離・分類確率　１群確率"
        '
        'txtRatio
        '
        Me.txtRatio.Location = New System.Drawing.Point(182, 119)
        Me.txtRatio.Name = "txtRatio"
        Me.txtRatio.Size = New System.Drawing.Size(43, 19)
        Me.txtRatio.TabIndex = 37
        Me.txtRatio.Text = "0.5"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 254)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(161, 12)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "分類： 非選択欄を詰めて群分け"
        '
        'chkClass
        '
        Me.chkClass.AutoSize = True
        Me.chkClass.Location = New System.Drawing.Point(25, 178)
        Me.chkClass.Name = "chkClass"
        Me.chkClass.Size = New System.Drawing.Size(48, 16)
        Me.chkClass.TabIndex = 39
        Me.chkClass.Text = "分類"
        Me.chkClass.UseVisualStyleBackColor = True
        '
        'chkDelEmp
        '
        Me.chkDelEmp.AutoSize = True
        Me.chkDelEmp.Location = New System.Drawing.Point(119, 52)
        Me.chkDelEmp.Name = "chkDelEmp"
        Me.chkDelEmp.Size = New System.Drawing.Size(72, 16)
        Me.chkDelEmp.TabIndex = 40
        Me.chkDelEmp.Text = "空列除去"
        Me.chkDelEmp.UseVisualStyleBackColor = True
        '
        'frmVSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(252, 281)
        Me.Controls.Add(Me.chkDelEmp)
        Me.Controls.Add(Me.chkClass)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtRatio)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.rdbData3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkVarOrder)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmVSelect"
        Me.Text = "ツール"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdOutput As System.Windows.Forms.Button
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkVarOrder As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rdbData3 As System.Windows.Forms.RadioButton
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRatio As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkClass As System.Windows.Forms.CheckBox
    Friend WithEvents chkDelEmp As System.Windows.Forms.CheckBox
End Class
