<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRisk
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdTornado = New System.Windows.Forms.Button
        Me.cmdSpider = New System.Windows.Forms.Button
        Me.cmdWhatIf = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbResult = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdLoad = New System.Windows.Forms.Button
        Me.cmdMont = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtWidth = New System.Windows.Forms.TextBox
        Me.txtStart = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtFreq = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkSeed = New System.Windows.Forms.CheckBox
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.rdbRand2 = New System.Windows.Forms.RadioButton
        Me.rdbRand1 = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmdGOutput = New System.Windows.Forms.Button
        Me.cmdGInput = New System.Windows.Forms.Button
        Me.cmdGEdit = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtGraphPage = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmdVarOutput = New System.Windows.Forms.Button
        Me.cmdDelVal = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkAdd = New System.Windows.Forms.CheckBox
        Me.chkTAdd = New System.Windows.Forms.CheckBox
        Me.chkGraph = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtGUnit = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "リスク分析"
        '
        'cmdTornado
        '
        Me.cmdTornado.Location = New System.Drawing.Point(159, 126)
        Me.cmdTornado.Name = "cmdTornado"
        Me.cmdTornado.Size = New System.Drawing.Size(106, 23)
        Me.cmdTornado.TabIndex = 2
        Me.cmdTornado.Text = "トルネードチャート"
        Me.cmdTornado.UseVisualStyleBackColor = True
        '
        'cmdSpider
        '
        Me.cmdSpider.Location = New System.Drawing.Point(159, 155)
        Me.cmdSpider.Name = "cmdSpider"
        Me.cmdSpider.Size = New System.Drawing.Size(106, 23)
        Me.cmdSpider.TabIndex = 3
        Me.cmdSpider.Text = "スパイダーチャート"
        Me.cmdSpider.UseVisualStyleBackColor = True
        '
        'cmdWhatIf
        '
        Me.cmdWhatIf.Location = New System.Drawing.Point(159, 63)
        Me.cmdWhatIf.Name = "cmdWhatIf"
        Me.cmdWhatIf.Size = New System.Drawing.Size(106, 23)
        Me.cmdWhatIf.TabIndex = 0
        Me.cmdWhatIf.Text = "計算実行"
        Me.cmdWhatIf.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(148, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "What-If 分析"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(148, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "感度分析"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(100, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(257, 12)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "分析は必ず変量指定ページを表示して行って下さい。"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(148, 185)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "モンテカルロシミュレーション"
        '
        'cmbResult
        '
        Me.cmbResult.FormattingEnabled = True
        Me.cmbResult.Location = New System.Drawing.Point(292, 66)
        Me.cmbResult.Name = "cmbResult"
        Me.cmbResult.Size = New System.Drawing.Size(100, 20)
        Me.cmbResult.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(290, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 12)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "結果出力変量"
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(407, 63)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(42, 24)
        Me.cmdLoad.TabIndex = 13
        Me.cmdLoad.Text = "読込"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'cmdMont
        '
        Me.cmdMont.Location = New System.Drawing.Point(159, 200)
        Me.cmdMont.Name = "cmdMont"
        Me.cmdMont.Size = New System.Drawing.Size(106, 23)
        Me.cmdMont.TabIndex = 14
        Me.cmdMont.Text = "計算実行"
        Me.cmdMont.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtWidth)
        Me.GroupBox1.Controls.Add(Me.txtStart)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txtFreq)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.chkSeed)
        Me.GroupBox1.Controls.Add(Me.txtSeed)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.rdbRand2)
        Me.GroupBox1.Controls.Add(Me.rdbRand1)
        Me.GroupBox1.Location = New System.Drawing.Point(292, 123)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(157, 143)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "モンテカルロ用乱数"
        '
        'txtWidth
        '
        Me.txtWidth.AcceptsReturn = True
        Me.txtWidth.BackColor = System.Drawing.SystemColors.Window
        Me.txtWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWidth.Location = New System.Drawing.Point(71, 112)
        Me.txtWidth.MaxLength = 0
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWidth.Size = New System.Drawing.Size(68, 19)
        Me.txtWidth.TabIndex = 140
        '
        'txtStart
        '
        Me.txtStart.AcceptsReturn = True
        Me.txtStart.BackColor = System.Drawing.SystemColors.Window
        Me.txtStart.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStart.Location = New System.Drawing.Point(71, 93)
        Me.txtStart.MaxLength = 0
        Me.txtStart.Name = "txtStart"
        Me.txtStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStart.Size = New System.Drawing.Size(68, 19)
        Me.txtStart.TabIndex = 38
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(20, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(45, 16)
        Me.Label8.TabIndex = 141
        Me.Label8.Text = "分割幅"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(20, 93)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(45, 16)
        Me.Label15.TabIndex = 39
        Me.Label15.Text = "初期値"
        '
        'txtFreq
        '
        Me.txtFreq.AcceptsReturn = True
        Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreq.Location = New System.Drawing.Point(83, 49)
        Me.txtFreq.MaxLength = 0
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreq.Size = New System.Drawing.Size(40, 19)
        Me.txtFreq.TabIndex = 36
        Me.txtFreq.Text = "1000"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(20, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(57, 16)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "実行回数"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(96, 73)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 35
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(58, 71)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 34
        Me.txtSeed.Text = "1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(20, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Seed"
        '
        'rdbRand2
        '
        Me.rdbRand2.AutoSize = True
        Me.rdbRand2.Location = New System.Drawing.Point(6, 33)
        Me.rdbRand2.Name = "rdbRand2"
        Me.rdbRand2.Size = New System.Drawing.Size(71, 16)
        Me.rdbRand2.TabIndex = 17
        Me.rdbRand2.TabStop = True
        Me.rdbRand2.Text = "三角分布"
        Me.rdbRand2.UseVisualStyleBackColor = True
        '
        'rdbRand1
        '
        Me.rdbRand1.AutoSize = True
        Me.rdbRand1.Checked = True
        Me.rdbRand1.Location = New System.Drawing.Point(6, 18)
        Me.rdbRand1.Name = "rdbRand1"
        Me.rdbRand1.Size = New System.Drawing.Size(71, 16)
        Me.rdbRand1.TabIndex = 0
        Me.rdbRand1.TabStop = True
        Me.rdbRand1.Text = "一様分布"
        Me.rdbRand1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(23, 252)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(145, 12)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "計算は上－(÷)下の順です。"
        '
        'cmdGOutput
        '
        Me.cmdGOutput.Location = New System.Drawing.Point(25, 152)
        Me.cmdGOutput.Name = "cmdGOutput"
        Me.cmdGOutput.Size = New System.Drawing.Size(97, 23)
        Me.cmdGOutput.TabIndex = 127
        Me.cmdGOutput.Text = "グラフィック出力"
        Me.cmdGOutput.UseVisualStyleBackColor = True
        '
        'cmdGInput
        '
        Me.cmdGInput.Location = New System.Drawing.Point(25, 123)
        Me.cmdGInput.Name = "cmdGInput"
        Me.cmdGInput.Size = New System.Drawing.Size(97, 23)
        Me.cmdGInput.TabIndex = 126
        Me.cmdGInput.Text = "グリッド出力"
        Me.cmdGInput.UseVisualStyleBackColor = True
        '
        'cmdGEdit
        '
        Me.cmdGEdit.Location = New System.Drawing.Point(25, 94)
        Me.cmdGEdit.Name = "cmdGEdit"
        Me.cmdGEdit.Size = New System.Drawing.Size(97, 23)
        Me.cmdGEdit.TabIndex = 125
        Me.cmdGEdit.Text = "グラフィックエディタ"
        Me.cmdGEdit.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(23, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 12)
        Me.Label12.TabIndex = 128
        Me.Label12.Text = "構造図ページ"
        '
        'txtGraphPage
        '
        Me.txtGraphPage.Location = New System.Drawing.Point(25, 66)
        Me.txtGraphPage.Name = "txtGraphPage"
        Me.txtGraphPage.Size = New System.Drawing.Size(38, 19)
        Me.txtGraphPage.TabIndex = 129
        Me.txtGraphPage.Text = "1"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(69, 69)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 130
        Me.Label13.Text = "頁目"
        '
        'cmdVarOutput
        '
        Me.cmdVarOutput.Location = New System.Drawing.Point(25, 209)
        Me.cmdVarOutput.Name = "cmdVarOutput"
        Me.cmdVarOutput.Size = New System.Drawing.Size(97, 23)
        Me.cmdVarOutput.TabIndex = 131
        Me.cmdVarOutput.Text = "変量（値）出力"
        Me.cmdVarOutput.UseVisualStyleBackColor = True
        '
        'cmdDelVal
        '
        Me.cmdDelVal.Location = New System.Drawing.Point(47, 180)
        Me.cmdDelVal.Name = "cmdDelVal"
        Me.cmdDelVal.Size = New System.Drawing.Size(75, 23)
        Me.cmdDelVal.TabIndex = 132
        Me.cmdDelVal.Text = "図数値消去"
        Me.cmdDelVal.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(185, 252)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(83, 12)
        Me.Label14.TabIndex = 134
        Me.Label14.Text = "変動は右端が 1"
        '
        'chkAdd
        '
        Me.chkAdd.AutoSize = True
        Me.chkAdd.Location = New System.Drawing.Point(220, 226)
        Me.chkAdd.Name = "chkAdd"
        Me.chkAdd.Size = New System.Drawing.Size(48, 16)
        Me.chkAdd.TabIndex = 135
        Me.chkAdd.Text = "追加"
        Me.chkAdd.UseVisualStyleBackColor = True
        '
        'chkTAdd
        '
        Me.chkTAdd.AutoSize = True
        Me.chkTAdd.Location = New System.Drawing.Point(220, 89)
        Me.chkTAdd.Name = "chkTAdd"
        Me.chkTAdd.Size = New System.Drawing.Size(48, 16)
        Me.chkTAdd.TabIndex = 136
        Me.chkTAdd.Text = "追加"
        Me.chkTAdd.UseVisualStyleBackColor = True
        '
        'chkGraph
        '
        Me.chkGraph.AutoSize = True
        Me.chkGraph.Checked = True
        Me.chkGraph.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGraph.Location = New System.Drawing.Point(159, 89)
        Me.chkGraph.Name = "chkGraph"
        Me.chkGraph.Size = New System.Drawing.Size(36, 16)
        Me.chkGraph.TabIndex = 137
        Me.chkGraph.Text = "図"
        Me.chkGraph.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(296, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 12)
        Me.Label4.TabIndex = 138
        Me.Label4.Text = "グラフ表示単位"
        '
        'txtGUnit
        '
        Me.txtGUnit.Location = New System.Drawing.Point(380, 96)
        Me.txtGUnit.Name = "txtGUnit"
        Me.txtGUnit.Size = New System.Drawing.Size(69, 19)
        Me.txtGUnit.TabIndex = 139
        Me.txtGUnit.Text = "1"
        '
        'frmRisk
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(466, 280)
        Me.Controls.Add(Me.txtGUnit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkGraph)
        Me.Controls.Add(Me.chkTAdd)
        Me.Controls.Add(Me.chkAdd)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdDelVal)
        Me.Controls.Add(Me.cmdVarOutput)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtGraphPage)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmdGOutput)
        Me.Controls.Add(Me.cmdGInput)
        Me.Controls.Add(Me.cmdGEdit)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdMont)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbResult)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdSpider)
        Me.Controls.Add(Me.cmdTornado)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdWhatIf)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmRisk"
        Me.Text = "意思決定支援他"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdTornado As System.Windows.Forms.Button
    Friend WithEvents cmdSpider As System.Windows.Forms.Button
    Friend WithEvents cmdWhatIf As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbResult As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents cmdMont As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbRand1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRand2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtFreq As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdGOutput As System.Windows.Forms.Button
    Friend WithEvents cmdGInput As System.Windows.Forms.Button
    Friend WithEvents cmdGEdit As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtGraphPage As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdVarOutput As System.Windows.Forms.Button
    Friend WithEvents cmdDelVal As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkAdd As System.Windows.Forms.CheckBox
    Public WithEvents txtStart As System.Windows.Forms.TextBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkTAdd As System.Windows.Forms.CheckBox
    Friend WithEvents chkGraph As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtGUnit As System.Windows.Forms.TextBox
    Public WithEvents txtWidth As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
End Class
