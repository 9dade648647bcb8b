Partial Class frmStm_Quant2
#Region "Windows フォーム デザイナーで生成されたコード "
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdTo01 As System.Windows.Forms.Button
	Public WithEvents txtCat As System.Windows.Forms.TextBox
	Public WithEvents lblCat1 As System.Windows.Forms.Label
	Public WithEvents lblCat2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdCorrel As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdQuant2 As System.Windows.Forms.Button
	Public WithEvents cmdScore As System.Windows.Forms.Button
	Public WithEvents txtGroup As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents optDType1 As System.Windows.Forms.RadioButton
    Public WithEvents optDType2 As System.Windows.Forms.RadioButton
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDivide As System.Windows.Forms.TextBox
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'変更するには、Windows フォーム デザイナを使用します。
	'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Quant2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdTo01 = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.optDType1 = New System.Windows.Forms.RadioButton
        Me.optDType2 = New System.Windows.Forms.RadioButton
        Me.txtCat = New System.Windows.Forms.TextBox
        Me.lblCat1 = New System.Windows.Forms.Label
        Me.lblCat2 = New System.Windows.Forms.Label
        Me.cmdCorrel = New System.Windows.Forms.Button
        Me.optData2 = New System.Windows.Forms.RadioButton
        Me.optData1 = New System.Windows.Forms.RadioButton
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdQuant2 = New System.Windows.Forms.Button
        Me.cmdScore = New System.Windows.Forms.Button
        Me.txtGroup = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDivide = New System.Windows.Forms.TextBox
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdTo01
        '
        Me.cmdTo01.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTo01.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTo01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTo01.Location = New System.Drawing.Point(24, 52)
        Me.cmdTo01.Name = "cmdTo01"
        Me.cmdTo01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTo01.Size = New System.Drawing.Size(89, 23)
        Me.cmdTo01.TabIndex = 8
        Me.cmdTo01.Text = "0/1型への変換"
        Me.cmdTo01.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optDType1)
        Me.Frame1.Controls.Add(Me.optDType2)
        Me.Frame1.Controls.Add(Me.txtCat)
        Me.Frame1.Controls.Add(Me.lblCat1)
        Me.Frame1.Controls.Add(Me.lblCat2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(136, 103)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(217, 119)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        '
        'optDType1
        '
        Me.optDType1.BackColor = System.Drawing.SystemColors.Control
        Me.optDType1.Checked = True
        Me.optDType1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDType1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDType1.Location = New System.Drawing.Point(16, 15)
        Me.optDType1.Name = "optDType1"
        Me.optDType1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDType1.Size = New System.Drawing.Size(113, 15)
        Me.optDType1.TabIndex = 4
        Me.optDType1.TabStop = True
        Me.optDType1.Text = "分類名データから"
        Me.optDType1.UseVisualStyleBackColor = False
        '
        'optDType2
        '
        Me.optDType2.BackColor = System.Drawing.SystemColors.Control
        Me.optDType2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDType2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDType2.Location = New System.Drawing.Point(16, 37)
        Me.optDType2.Name = "optDType2"
        Me.optDType2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDType2.Size = New System.Drawing.Size(113, 16)
        Me.optDType2.TabIndex = 5
        Me.optDType2.TabStop = True
        Me.optDType2.Text = "0/1型データから"
        Me.optDType2.UseVisualStyleBackColor = False
        '
        'txtCat
        '
        Me.txtCat.AcceptsReturn = True
        Me.txtCat.BackColor = System.Drawing.SystemColors.Window
        Me.txtCat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCat.Enabled = False
        Me.txtCat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCat.Location = New System.Drawing.Point(40, 74)
        Me.txtCat.MaxLength = 0
        Me.txtCat.Name = "txtCat"
        Me.txtCat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCat.Size = New System.Drawing.Size(169, 19)
        Me.txtCat.TabIndex = 7
        '
        'lblCat1
        '
        Me.lblCat1.BackColor = System.Drawing.SystemColors.Control
        Me.lblCat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCat1.Enabled = False
        Me.lblCat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCat1.Location = New System.Drawing.Point(32, 59)
        Me.lblCat1.Name = "lblCat1"
        Me.lblCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCat1.Size = New System.Drawing.Size(129, 16)
        Me.lblCat1.TabIndex = 6
        Me.lblCat1.Text = "アイテム毎のカテゴリ数"
        '
        'lblCat2
        '
        Me.lblCat2.BackColor = System.Drawing.SystemColors.Control
        Me.lblCat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCat2.Enabled = False
        Me.lblCat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCat2.Location = New System.Drawing.Point(64, 96)
        Me.lblCat2.Name = "lblCat2"
        Me.lblCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCat2.Size = New System.Drawing.Size(145, 16)
        Me.lblCat2.TabIndex = 15
        Me.lblCat2.Text = "カンマ区切りで入力します。"
        '
        'cmdCorrel
        '
        Me.cmdCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCorrel.Location = New System.Drawing.Point(24, 126)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCorrel.Size = New System.Drawing.Size(89, 23)
        Me.cmdCorrel.TabIndex = 10
        Me.cmdCorrel.Text = "相関/偏相関"
        Me.cmdCorrel.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(152, 72)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(105, 16)
        Me.optData2.TabIndex = 2
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(152, 48)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(113, 16)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(264, 14)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdQuant2
        '
        Me.cmdQuant2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuant2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuant2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuant2.Location = New System.Drawing.Point(24, 89)
        Me.cmdQuant2.Name = "cmdQuant2"
        Me.cmdQuant2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuant2.Size = New System.Drawing.Size(89, 23)
        Me.cmdQuant2.TabIndex = 9
        Me.cmdQuant2.Text = "数量化Ⅱ類"
        Me.cmdQuant2.UseVisualStyleBackColor = False
        '
        'cmdScore
        '
        Me.cmdScore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScore.Location = New System.Drawing.Point(24, 162)
        Me.cmdScore.Name = "cmdScore"
        Me.cmdScore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScore.Size = New System.Drawing.Size(89, 24)
        Me.cmdScore.TabIndex = 11
        Me.cmdScore.Text = "判別得点"
        Me.cmdScore.UseVisualStyleBackColor = False
        '
        'txtGroup
        '
        Me.txtGroup.AcceptsReturn = True
        Me.txtGroup.BackColor = System.Drawing.SystemColors.Window
        Me.txtGroup.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGroup.Location = New System.Drawing.Point(272, 74)
        Me.txtGroup.MaxLength = 0
        Me.txtGroup.Name = "txtGroup"
        Me.txtGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGroup.Size = New System.Drawing.Size(41, 19)
        Me.txtGroup.TabIndex = 3
        Me.txtGroup.Text = "2"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(96, 15)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "数量化Ⅱ類"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(320, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(17, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "群"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 199)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 12)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "2群の判別の分点"
        '
        'txtDivide
        '
        Me.txtDivide.Location = New System.Drawing.Point(52, 214)
        Me.txtDivide.Name = "txtDivide"
        Me.txtDivide.Size = New System.Drawing.Size(61, 19)
        Me.txtDivide.TabIndex = 16
        '
        'frmStm_Quant2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(373, 251)
        Me.Controls.Add(Me.txtDivide)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdTo01)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdQuant2)
        Me.Controls.Add(Me.cmdScore)
        Me.Controls.Add(Me.txtGroup)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_Quant2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "多変量解析"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
