<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmLogistic
#Region "Windows フォーム デザイナによる生成コード "

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdReg = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbYType2 = New System.Windows.Forms.RadioButton
        Me.rdbYType1 = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdPredict = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtChi2 = New System.Windows.Forms.TextBox
        Me.txtDf = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdVtoP = New System.Windows.Forms.Button
        Me.txtPValue = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdScat = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdRegGraph2 = New System.Windows.Forms.Button
        Me.cmdRegGraph1 = New System.Windows.Forms.Button
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdbModel3 = New System.Windows.Forms.RadioButton
        Me.rdbModel2 = New System.Windows.Forms.RadioButton
        Me.rdbModel1 = New System.Windows.Forms.RadioButton
        Me.cmbYData = New System.Windows.Forms.ComboBox
        Me.cmdReset = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdScatFunc = New System.Windows.Forms.Button
        Me.cmdEditGet = New System.Windows.Forms.Button
        Me.cmdRestEdit = New System.Windows.Forms.Button
        Me.chkTarget = New System.Windows.Forms.CheckBox
        Me.cmdNewPredict = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDivProb = New System.Windows.Forms.TextBox
        Me.cmdROC = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "２値ロジスティック回帰"
        'cmdSet
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(251, 19)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(63, 23)
        Me.cmdSet.TabIndex = 19
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        'cmdReg
        Me.cmdReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReg.Location = New System.Drawing.Point(182, 70)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReg.Size = New System.Drawing.Size(132, 24)
        Me.cmdReg.TabIndex = 20
        Me.cmdReg.Text = "2値ロジスティック回帰"
        Me.cmdReg.UseVisualStyleBackColor = False
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.rdbYType2)
        Me.GroupBox1.Controls.Add(Me.rdbYType1)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 49)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(136, 60)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "目的変数"
        'rdbYType2
        Me.rdbYType2.AutoSize = True
        Me.rdbYType2.Location = New System.Drawing.Point(16, 38)
        Me.rdbYType2.Name = "rdbYType2"
        Me.rdbYType2.Size = New System.Drawing.Size(93, 16)
        Me.rdbYType2.TabIndex = 23
        Me.rdbYType2.Text = "2列集計データ"
        Me.rdbYType2.UseVisualStyleBackColor = True
        'rdbYType1
        Me.rdbYType1.AutoSize = True
        Me.rdbYType1.Checked = True
        Me.rdbYType1.Location = New System.Drawing.Point(16, 18)
        Me.rdbYType1.Name = "rdbYType1"
        Me.rdbYType1.Size = New System.Drawing.Size(103, 16)
        Me.rdbYType1.TabIndex = 22
        Me.rdbYType1.TabStop = True
        Me.rdbYType1.Text = "先頭列で群分け"
        Me.rdbYType1.UseVisualStyleBackColor = True
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "対象"
        'cmdPredict
        Me.cmdPredict.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPredict.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPredict.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPredict.Location = New System.Drawing.Point(182, 100)
        Me.cmdPredict.Name = "cmdPredict"
        Me.cmdPredict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPredict.Size = New System.Drawing.Size(132, 24)
        Me.cmdPredict.TabIndex = 23
        Me.cmdPredict.Text = "予測確率と予測群"
        Me.cmdPredict.UseVisualStyleBackColor = False
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(165, 221)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 12)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "χ2値"
        'txtChi2
        Me.txtChi2.Location = New System.Drawing.Point(167, 237)
        Me.txtChi2.Name = "txtChi2"
        Me.txtChi2.Size = New System.Drawing.Size(33, 19)
        Me.txtChi2.TabIndex = 25
        'txtDf
        Me.txtDf.Location = New System.Drawing.Point(206, 237)
        Me.txtDf.Name = "txtDf"
        Me.txtDf.Size = New System.Drawing.Size(24, 19)
        Me.txtDf.TabIndex = 27
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(204, 221)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "自由度"
        'cmdVtoP
        Me.cmdVtoP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVtoP.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVtoP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVtoP.Location = New System.Drawing.Point(236, 234)
        Me.cmdVtoP.Name = "cmdVtoP"
        Me.cmdVtoP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVtoP.Size = New System.Drawing.Size(29, 23)
        Me.cmdVtoP.TabIndex = 28
        Me.cmdVtoP.Text = "→"
        Me.cmdVtoP.UseVisualStyleBackColor = False
        'txtPValue
        Me.txtPValue.Location = New System.Drawing.Point(271, 237)
        Me.txtPValue.Name = "txtPValue"
        Me.txtPValue.Size = New System.Drawing.Size(43, 19)
        Me.txtPValue.TabIndex = 30
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(276, 221)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 12)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "p値"
        'cmdScat
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(182, 129)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(132, 24)
        Me.cmdScat.TabIndex = 31
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.cmdRegGraph2)
        Me.GroupBox3.Controls.Add(Me.cmdRegGraph1)
        Me.GroupBox3.Location = New System.Drawing.Point(182, 167)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(132, 46)
        Me.GroupBox3.TabIndex = 32
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "y, x 予測散布図"
        'cmdRegGraph2
        Me.cmdRegGraph2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRegGraph2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRegGraph2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRegGraph2.Location = New System.Drawing.Point(67, 18)
        Me.cmdRegGraph2.Name = "cmdRegGraph2"
        Me.cmdRegGraph2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRegGraph2.Size = New System.Drawing.Size(57, 23)
        Me.cmdRegGraph2.TabIndex = 34
        Me.cmdRegGraph2.Text = "２変量"
        Me.cmdRegGraph2.UseVisualStyleBackColor = False
        'cmdRegGraph1
        Me.cmdRegGraph1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRegGraph1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRegGraph1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRegGraph1.Location = New System.Drawing.Point(6, 18)
        Me.cmdRegGraph1.Name = "cmdRegGraph1"
        Me.cmdRegGraph1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRegGraph1.Size = New System.Drawing.Size(57, 23)
        Me.cmdRegGraph1.TabIndex = 33
        Me.cmdRegGraph1.Text = "１変量"
        Me.cmdRegGraph1.UseVisualStyleBackColor = False
        'cmdExplain
        Me.cmdExplain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplain.Location = New System.Drawing.Point(182, 19)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplain.Size = New System.Drawing.Size(63, 23)
        Me.cmdExplain.TabIndex = 35
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = False
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.rdbModel3)
        Me.GroupBox2.Controls.Add(Me.rdbModel2)
        Me.GroupBox2.Controls.Add(Me.rdbModel1)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 173)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(136, 82)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "モデル"
        'rdbModel3
        Me.rdbModel3.AutoSize = True
        Me.rdbModel3.Location = New System.Drawing.Point(16, 60)
        Me.rdbModel3.Name = "rdbModel3"
        Me.rdbModel3.Size = New System.Drawing.Size(76, 16)
        Me.rdbModel3.TabIndex = 24
        Me.rdbModel3.Text = "極値モデル"
        Me.rdbModel3.UseVisualStyleBackColor = True
        'rdbModel2
        Me.rdbModel2.AutoSize = True
        Me.rdbModel2.Location = New System.Drawing.Point(16, 40)
        Me.rdbModel2.Name = "rdbModel2"
        Me.rdbModel2.Size = New System.Drawing.Size(93, 16)
        Me.rdbModel2.TabIndex = 23
        Me.rdbModel2.Text = "プロビットモデル"
        Me.rdbModel2.UseVisualStyleBackColor = True
        'rdbModel1
        Me.rdbModel1.AutoSize = True
        Me.rdbModel1.Checked = True
        Me.rdbModel1.Location = New System.Drawing.Point(16, 20)
        Me.rdbModel1.Name = "rdbModel1"
        Me.rdbModel1.Size = New System.Drawing.Size(111, 16)
        Me.rdbModel1.TabIndex = 22
        Me.rdbModel1.TabStop = True
        Me.rdbModel1.Text = "ロジスティックモデル"
        Me.rdbModel1.UseVisualStyleBackColor = True
        'cmbYData
        Me.cmbYData.FormattingEnabled = True
        Me.cmbYData.Location = New System.Drawing.Point(53, 115)
        Me.cmbYData.Name = "cmbYData"
        Me.cmbYData.Size = New System.Drawing.Size(74, 20)
        Me.cmbYData.TabIndex = 37
        'cmdReset
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(133, 113)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(39, 23)
        Me.cmdReset.TabIndex = 38
        Me.cmdReset.Text = "設定"
        Me.cmdReset.UseVisualStyleBackColor = False
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 149)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 12)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "予測確率は対象の生起確率"
        'cmdScatFunc
        Me.cmdScatFunc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScatFunc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScatFunc.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdScatFunc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScatFunc.Location = New System.Drawing.Point(238, 267)
        Me.cmdScatFunc.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdScatFunc.Name = "cmdScatFunc"
        Me.cmdScatFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScatFunc.Size = New System.Drawing.Size(76, 24)
        Me.cmdScatFunc.TabIndex = 42
        Me.cmdScatFunc.Text = "予測曲線"
        Me.cmdScatFunc.UseVisualStyleBackColor = False
        'cmdEditGet
        Me.cmdEditGet.Location = New System.Drawing.Point(116, 268)
        Me.cmdEditGet.Name = "cmdEditGet"
        Me.cmdEditGet.Size = New System.Drawing.Size(90, 23)
        Me.cmdEditGet.TabIndex = 44
        Me.cmdEditGet.Text = "結合仮説検定"
        Me.cmdEditGet.UseVisualStyleBackColor = True
        'cmdRestEdit
        Me.cmdRestEdit.Location = New System.Drawing.Point(20, 268)
        Me.cmdRestEdit.Name = "cmdRestEdit"
        Me.cmdRestEdit.Size = New System.Drawing.Size(90, 23)
        Me.cmdRestEdit.TabIndex = 43
        Me.cmdRestEdit.Text = "結合仮説編集"
        Me.cmdRestEdit.UseVisualStyleBackColor = True
        'chkTarget
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(125, 301)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 48
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        'cmdNewPredict
        Me.cmdNewPredict.Location = New System.Drawing.Point(224, 297)
        Me.cmdNewPredict.Name = "cmdNewPredict"
        Me.cmdNewPredict.Size = New System.Drawing.Size(90, 23)
        Me.cmdNewPredict.TabIndex = 47
        Me.cmdNewPredict.Text = "新データ予測"
        Me.cmdNewPredict.UseVisualStyleBackColor = True
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(214, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "判別確率"
        'txtDivProb
        Me.txtDivProb.Location = New System.Drawing.Point(271, 49)
        Me.txtDivProb.Name = "txtDivProb"
        Me.txtDivProb.Size = New System.Drawing.Size(42, 19)
        Me.txtDivProb.TabIndex = 50
        Me.txtDivProb.Text = "0.5"
        'cmdROC
        Me.cmdROC.Location = New System.Drawing.Point(20, 297)
        Me.cmdROC.Name = "cmdROC"
        Me.cmdROC.Size = New System.Drawing.Size(75, 23)
        Me.cmdROC.TabIndex = 51
        Me.cmdROC.Text = "ROC曲線へ"
        Me.cmdROC.UseVisualStyleBackColor = True
        'frmLogistic
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 336)
        Me.Controls.Add(Me.cmdROC)
        Me.Controls.Add(Me.txtDivProb)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdNewPredict)
        Me.Controls.Add(Me.cmdEditGet)
        Me.Controls.Add(Me.cmdRestEdit)
        Me.Controls.Add(Me.cmdScatFunc)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmbYData)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.txtPValue)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdVtoP)
        Me.Controls.Add(Me.txtDf)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtChi2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdPredict)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmLogistic"
        Me.Text = "多変量解析他"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdReg As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbYType2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbYType1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdPredict As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtChi2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDf As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdVtoP As System.Windows.Forms.Button
    Friend WithEvents txtPValue As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents cmdRegGraph2 As System.Windows.Forms.Button
    Public WithEvents cmdRegGraph1 As System.Windows.Forms.Button
    Public WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbModel3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbModel2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbModel1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbYData As System.Windows.Forms.ComboBox
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cmdScatFunc As System.Windows.Forms.Button
    Friend WithEvents cmdEditGet As System.Windows.Forms.Button
    Friend WithEvents cmdRestEdit As System.Windows.Forms.Button
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNewPredict As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDivProb As System.Windows.Forms.TextBox
    Friend WithEvents cmdROC As System.Windows.Forms.Button
#End Region
End Class
