<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStm_MAnova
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
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdMAnova1 = New System.Windows.Forms.Button()
        Me.cmdVTable1 = New System.Windows.Forms.Button()
        Me.cmdECovTest1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdVTable2 = New System.Windows.Forms.Button()
        Me.cmdMAnova2 = New System.Windows.Forms.Button()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtVarNo = New System.Windows.Forms.TextBox()
        Me.cmdMAnova3 = New System.Windows.Forms.Button()
        Me.cmdVTable3 = New System.Windows.Forms.Button()
        Me.cmdCont1 = New System.Windows.Forms.Button()
        Me.cmdCont2 = New System.Windows.Forms.Button()
        Me.cmdCont = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "多変量分散分析"
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Checked = True
        Me.rdbData1.Location = New System.Drawing.Point(24, 51)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(103, 16)
        Me.rdbData1.TabIndex = 1
        Me.rdbData1.TabStop = True
        Me.rdbData1.Text = "先頭列で群分け"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(286, 41)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdMAnova1
        '
        Me.cmdMAnova1.Location = New System.Drawing.Point(80, 104)
        Me.cmdMAnova1.Name = "cmdMAnova1"
        Me.cmdMAnova1.Size = New System.Drawing.Size(180, 23)
        Me.cmdMAnova1.TabIndex = 1
        Me.cmdMAnova1.Text = "1元配置多変量分散分析"
        Me.cmdMAnova1.UseVisualStyleBackColor = True
        '
        'cmdVTable1
        '
        Me.cmdVTable1.Location = New System.Drawing.Point(274, 133)
        Me.cmdVTable1.Name = "cmdVTable1"
        Me.cmdVTable1.Size = New System.Drawing.Size(87, 23)
        Me.cmdVTable1.TabIndex = 3
        Me.cmdVTable1.Text = "分散分析表"
        Me.cmdVTable1.UseVisualStyleBackColor = True
        '
        'cmdECovTest1
        '
        Me.cmdECovTest1.Location = New System.Drawing.Point(173, 133)
        Me.cmdECovTest1.Name = "cmdECovTest1"
        Me.cmdECovTest1.Size = New System.Drawing.Size(87, 23)
        Me.cmdECovTest1.TabIndex = 4
        Me.cmdECovTest1.Text = "等共分散検定"
        Me.cmdECovTest1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "対応なし"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 169)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "対応あり"
        '
        'cmdVTable2
        '
        Me.cmdVTable2.Location = New System.Drawing.Point(274, 192)
        Me.cmdVTable2.Name = "cmdVTable2"
        Me.cmdVTable2.Size = New System.Drawing.Size(87, 23)
        Me.cmdVTable2.TabIndex = 7
        Me.cmdVTable2.Text = "分散分析表"
        Me.cmdVTable2.UseVisualStyleBackColor = True
        '
        'cmdMAnova2
        '
        Me.cmdMAnova2.Location = New System.Drawing.Point(80, 164)
        Me.cmdMAnova2.Name = "cmdMAnova2"
        Me.cmdMAnova2.Size = New System.Drawing.Size(180, 23)
        Me.cmdMAnova2.TabIndex = 5
        Me.cmdMAnova2.Text = "繰返しのない2元配置分散分析"
        Me.cmdMAnova2.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Location = New System.Drawing.Point(24, 73)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(122, 16)
        Me.rdbData2.TabIndex = 5
        Me.rdbData2.Text = "対応のあるデータから"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(152, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "変数の数"
        '
        'txtVarNo
        '
        Me.txtVarNo.Location = New System.Drawing.Point(209, 72)
        Me.txtVarNo.Name = "txtVarNo"
        Me.txtVarNo.Size = New System.Drawing.Size(40, 19)
        Me.txtVarNo.TabIndex = 7
        '
        'cmdMAnova3
        '
        Me.cmdMAnova3.Location = New System.Drawing.Point(80, 230)
        Me.cmdMAnova3.Name = "cmdMAnova3"
        Me.cmdMAnova3.Size = New System.Drawing.Size(180, 23)
        Me.cmdMAnova3.TabIndex = 8
        Me.cmdMAnova3.Text = "繰返しのある2元配置分散分析"
        Me.cmdMAnova3.UseVisualStyleBackColor = True
        '
        'cmdVTable3
        '
        Me.cmdVTable3.Location = New System.Drawing.Point(274, 258)
        Me.cmdVTable3.Name = "cmdVTable3"
        Me.cmdVTable3.Size = New System.Drawing.Size(87, 23)
        Me.cmdVTable3.TabIndex = 10
        Me.cmdVTable3.Text = "分散分析表"
        Me.cmdVTable3.UseVisualStyleBackColor = True
        '
        'cmdCont1
        '
        Me.cmdCont1.Location = New System.Drawing.Point(274, 104)
        Me.cmdCont1.Name = "cmdCont1"
        Me.cmdCont1.Size = New System.Drawing.Size(87, 23)
        Me.cmdCont1.TabIndex = 2
        Me.cmdCont1.Text = "変量の寄与"
        Me.cmdCont1.UseVisualStyleBackColor = True
        '
        'cmdCont2
        '
        Me.cmdCont2.Location = New System.Drawing.Point(274, 164)
        Me.cmdCont2.Name = "cmdCont2"
        Me.cmdCont2.Size = New System.Drawing.Size(87, 23)
        Me.cmdCont2.TabIndex = 6
        Me.cmdCont2.Text = "変量の寄与"
        Me.cmdCont2.UseVisualStyleBackColor = True
        '
        'cmdCont
        '
        Me.cmdCont.Location = New System.Drawing.Point(274, 230)
        Me.cmdCont.Name = "cmdCont"
        Me.cmdCont.Size = New System.Drawing.Size(87, 23)
        Me.cmdCont.TabIndex = 9
        Me.cmdCont.Text = "変量の寄与"
        Me.cmdCont.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(89, 190)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 12)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "（対応のある1元配置分散分析）"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(89, 256)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(161, 12)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "（対応のない2元配置分散分析）"
        '
        'frmStm_MAnova
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 303)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdCont)
        Me.Controls.Add(Me.cmdCont2)
        Me.Controls.Add(Me.cmdCont1)
        Me.Controls.Add(Me.cmdVTable3)
        Me.Controls.Add(Me.cmdMAnova3)
        Me.Controls.Add(Me.cmdVTable2)
        Me.Controls.Add(Me.txtVarNo)
        Me.Controls.Add(Me.cmdMAnova2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdVTable1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdECovTest1)
        Me.Controls.Add(Me.cmdMAnova1)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmStm_MAnova"
        Me.Text = "実験計画法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdMAnova1 As System.Windows.Forms.Button
    Friend WithEvents cmdVTable1 As System.Windows.Forms.Button
    Friend WithEvents cmdECovTest1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdVTable2 As System.Windows.Forms.Button
    Friend WithEvents cmdMAnova2 As System.Windows.Forms.Button
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtVarNo As System.Windows.Forms.TextBox
    Friend WithEvents cmdMAnova3 As System.Windows.Forms.Button
    Friend WithEvents cmdVTable3 As System.Windows.Forms.Button
    Friend WithEvents cmdCont1 As System.Windows.Forms.Button
    Friend WithEvents cmdCont2 As System.Windows.Forms.Button
    Friend WithEvents cmdCont As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
