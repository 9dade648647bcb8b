<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogistic2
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
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmdPredict = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdReset2 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.rdbOrdinal = New System.Windows.Forms.RadioButton()
        Me.rdbNominal = New System.Windows.Forms.RadioButton()
        Me.cmbYData = New System.Windows.Forms.ComboBox()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.lblBase = New System.Windows.Forms.Label()
        Me.cmdReg = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtYNum = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdbYType2 = New System.Windows.Forms.RadioButton()
        Me.rdbYType1 = New System.Windows.Forms.RadioButton()
        Me.cmdFitness = New System.Windows.Forms.Button()
        Me.cmbYData2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkTarget = New System.Windows.Forms.CheckBox()
        Me.cmdNewPredict = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExplain
        '
        Me.cmdExplain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplain.Location = New System.Drawing.Point(216, 31)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplain.Size = New System.Drawing.Size(63, 23)
        Me.cmdExplain.TabIndex = 52
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = False
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(216, 201)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(132, 24)
        Me.cmdScat.TabIndex = 49
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'cmdPredict
        '
        Me.cmdPredict.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPredict.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPredict.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPredict.Location = New System.Drawing.Point(216, 135)
        Me.cmdPredict.Name = "cmdPredict"
        Me.cmdPredict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPredict.Size = New System.Drawing.Size(132, 24)
        Me.cmdPredict.TabIndex = 41
        Me.cmdPredict.Text = "予測確率と予測値"
        Me.cmdPredict.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.cmdReset2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.rdbOrdinal)
        Me.GroupBox1.Controls.Add(Me.rdbNominal)
        Me.GroupBox1.Controls.Add(Me.cmbYData)
        Me.GroupBox1.Controls.Add(Me.cmdReset)
        Me.GroupBox1.Controls.Add(Me.lblBase)
        Me.GroupBox1.Location = New System.Drawing.Point(26, 148)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 134)
        Me.GroupBox1.TabIndex = 40
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "名義・順序"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 12)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "名義ロジット"
        '
        'cmdReset2
        '
        Me.cmdReset2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset2.Location = New System.Drawing.Point(108, 103)
        Me.cmdReset2.Name = "cmdReset2"
        Me.cmdReset2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset2.Size = New System.Drawing.Size(39, 23)
        Me.cmdReset2.TabIndex = 63
        Me.cmdReset2.Text = "設定"
        Me.cmdReset2.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 12)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "累積ロジット"
        '
        'rdbOrdinal
        '
        Me.rdbOrdinal.AutoSize = True
        Me.rdbOrdinal.Location = New System.Drawing.Point(16, 87)
        Me.rdbOrdinal.Name = "rdbOrdinal"
        Me.rdbOrdinal.Size = New System.Drawing.Size(71, 16)
        Me.rdbOrdinal.TabIndex = 23
        Me.rdbOrdinal.Text = "順序尺度"
        Me.rdbOrdinal.UseVisualStyleBackColor = True
        '
        'rdbNominal
        '
        Me.rdbNominal.AutoSize = True
        Me.rdbNominal.Checked = True
        Me.rdbNominal.Location = New System.Drawing.Point(16, 18)
        Me.rdbNominal.Name = "rdbNominal"
        Me.rdbNominal.Size = New System.Drawing.Size(71, 16)
        Me.rdbNominal.TabIndex = 22
        Me.rdbNominal.TabStop = True
        Me.rdbNominal.Text = "名義尺度"
        Me.rdbNominal.UseVisualStyleBackColor = True
        '
        'cmbYData
        '
        Me.cmbYData.FormattingEnabled = True
        Me.cmbYData.Location = New System.Drawing.Point(49, 37)
        Me.cmbYData.Name = "cmbYData"
        Me.cmbYData.Size = New System.Drawing.Size(98, 20)
        Me.cmbYData.TabIndex = 58
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(108, 60)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(39, 23)
        Me.cmdReset.TabIndex = 59
        Me.cmdReset.Text = "設定"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'lblBase
        '
        Me.lblBase.AutoSize = True
        Me.lblBase.Location = New System.Drawing.Point(14, 40)
        Me.lblBase.Name = "lblBase"
        Me.lblBase.Size = New System.Drawing.Size(29, 12)
        Me.lblBase.TabIndex = 57
        Me.lblBase.Text = "基準"
        '
        'cmdReg
        '
        Me.cmdReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReg.Location = New System.Drawing.Point(216, 69)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReg.Size = New System.Drawing.Size(132, 24)
        Me.cmdReg.TabIndex = 39
        Me.cmdReg.Text = "多値ロジスティック回帰"
        Me.cmdReg.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(285, 31)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(63, 23)
        Me.cmdSet.TabIndex = 38
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 16)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "多値ロジスティック回帰"
        '
        'txtYNum
        '
        Me.txtYNum.Location = New System.Drawing.Point(101, 60)
        Me.txtYNum.Name = "txtYNum"
        Me.txtYNum.Size = New System.Drawing.Size(28, 19)
        Me.txtYNum.TabIndex = 55
        Me.txtYNum.Text = "3"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "目的変数数"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdbYType2)
        Me.GroupBox4.Controls.Add(Me.txtYNum)
        Me.GroupBox4.Controls.Add(Me.rdbYType1)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Location = New System.Drawing.Point(26, 51)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(147, 89)
        Me.GroupBox4.TabIndex = 56
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "目的変数"
        '
        'rdbYType2
        '
        Me.rdbYType2.AutoSize = True
        Me.rdbYType2.Location = New System.Drawing.Point(16, 42)
        Me.rdbYType2.Name = "rdbYType2"
        Me.rdbYType2.Size = New System.Drawing.Size(111, 16)
        Me.rdbYType2.TabIndex = 25
        Me.rdbYType2.Text = "複数列集計データ"
        Me.rdbYType2.UseVisualStyleBackColor = True
        '
        'rdbYType1
        '
        Me.rdbYType1.AutoSize = True
        Me.rdbYType1.Checked = True
        Me.rdbYType1.Location = New System.Drawing.Point(16, 22)
        Me.rdbYType1.Name = "rdbYType1"
        Me.rdbYType1.Size = New System.Drawing.Size(103, 16)
        Me.rdbYType1.TabIndex = 24
        Me.rdbYType1.TabStop = True
        Me.rdbYType1.Text = "先頭列で群分け"
        Me.rdbYType1.UseVisualStyleBackColor = True
        '
        'cmdFitness
        '
        Me.cmdFitness.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFitness.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFitness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFitness.Location = New System.Drawing.Point(216, 102)
        Me.cmdFitness.Name = "cmdFitness"
        Me.cmdFitness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFitness.Size = New System.Drawing.Size(132, 24)
        Me.cmdFitness.TabIndex = 60
        Me.cmdFitness.Text = "適合性"
        Me.cmdFitness.UseVisualStyleBackColor = False
        '
        'cmbYData2
        '
        Me.cmbYData2.FormattingEnabled = True
        Me.cmbYData2.Location = New System.Drawing.Point(250, 172)
        Me.cmbYData2.Name = "cmbYData2"
        Me.cmbYData2.Size = New System.Drawing.Size(98, 20)
        Me.cmbYData2.TabIndex = 62
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(215, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "表示"
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(216, 236)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 64
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdNewPredict
        '
        Me.cmdNewPredict.Location = New System.Drawing.Point(250, 256)
        Me.cmdNewPredict.Name = "cmdNewPredict"
        Me.cmdNewPredict.Size = New System.Drawing.Size(98, 23)
        Me.cmdNewPredict.TabIndex = 63
        Me.cmdNewPredict.Text = "新データ予測"
        Me.cmdNewPredict.UseVisualStyleBackColor = True
        '
        'frmLogistic2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(378, 299)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdNewPredict)
        Me.Controls.Add(Me.cmbYData2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdFitness)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdPredict)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmLogistic2"
        Me.Text = "多変量解析他"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdExplain As System.Windows.Forms.Button
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents cmdPredict As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbOrdinal As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNominal As System.Windows.Forms.RadioButton
    Public WithEvents cmdReg As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtYNum As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbYType2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbYType1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmbYData As System.Windows.Forms.ComboBox
    Friend WithEvents lblBase As System.Windows.Forms.Label
    Public WithEvents cmdFitness As System.Windows.Forms.Button
    Friend WithEvents cmbYData2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents cmdReset2 As System.Windows.Forms.Button
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNewPredict As System.Windows.Forms.Button
End Class
