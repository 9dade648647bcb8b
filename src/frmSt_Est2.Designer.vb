Partial Class frmSt_Est2
#Region "Windows フォーム デザイナで生成されたコード "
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
	Public WithEvents txtStdev As System.Windows.Forms.TextBox
	Public WithEvents cmdPrimary As System.Windows.Forms.Button
	Public WithEvents txtVar As System.Windows.Forms.TextBox
	Public WithEvents txtMean As System.Windows.Forms.TextBox
	Public WithEvents txtNo As System.Windows.Forms.TextBox
	Public WithEvents cmdEstMean As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdEstVar As System.Windows.Forms.Button
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblMean As System.Windows.Forms.Label
	Public WithEvents lblNo As System.Windows.Forms.Label
	Public WithEvents lblVar As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	Friend WithEvents chkBStrap As System.Windows.Forms.CheckBox
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Est2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtStdev = New System.Windows.Forms.TextBox()
        Me.cmdPrimary = New System.Windows.Forms.Button()
        Me.txtVar = New System.Windows.Forms.TextBox()
        Me.txtMean = New System.Windows.Forms.TextBox()
        Me.txtNo = New System.Windows.Forms.TextBox()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.cmdEstMean = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdEstVar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblMean = New System.Windows.Forms.Label()
        Me.lblNo = New System.Windows.Forms.Label()
        Me.lblVar = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkBStrap = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'txtStdev
        '
        Me.txtStdev.AcceptsReturn = True
        Me.txtStdev.BackColor = System.Drawing.SystemColors.Window
        Me.txtStdev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStdev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStdev.Location = New System.Drawing.Point(280, 104)
        Me.txtStdev.MaxLength = 0
        Me.txtStdev.Name = "txtStdev"
        Me.txtStdev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStdev.Size = New System.Drawing.Size(65, 19)
        Me.txtStdev.TabIndex = 13
        '
        'cmdPrimary
        '
        Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrimary.Location = New System.Drawing.Point(32, 140)
        Me.cmdPrimary.Name = "cmdPrimary"
        Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrimary.Size = New System.Drawing.Size(97, 23)
        Me.cmdPrimary.TabIndex = 6
        Me.cmdPrimary.Text = "データの集計"
        Me.cmdPrimary.UseVisualStyleBackColor = False
        '
        'txtVar
        '
        Me.txtVar.AcceptsReturn = True
        Me.txtVar.BackColor = System.Drawing.SystemColors.Window
        Me.txtVar.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVar.Location = New System.Drawing.Point(200, 103)
        Me.txtVar.MaxLength = 0
        Me.txtVar.Name = "txtVar"
        Me.txtVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVar.Size = New System.Drawing.Size(65, 19)
        Me.txtVar.TabIndex = 5
        '
        'txtMean
        '
        Me.txtMean.AcceptsReturn = True
        Me.txtMean.BackColor = System.Drawing.SystemColors.Window
        Me.txtMean.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMean.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMean.Location = New System.Drawing.Point(112, 103)
        Me.txtMean.MaxLength = 0
        Me.txtMean.Name = "txtMean"
        Me.txtMean.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMean.Size = New System.Drawing.Size(73, 19)
        Me.txtMean.TabIndex = 4
        '
        'txtNo
        '
        Me.txtNo.AcceptsReturn = True
        Me.txtNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNo.Location = New System.Drawing.Point(40, 103)
        Me.txtNo.MaxLength = 0
        Me.txtNo.Name = "txtNo"
        Me.txtNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNo.Size = New System.Drawing.Size(57, 19)
        Me.txtNo.TabIndex = 3
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(24, 44)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(89, 16)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "データから"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(24, 66)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(89, 16)
        Me.optData2.TabIndex = 2
        Me.optData2.TabStop = True
        Me.optData2.Text = "集計から"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'cmdEstMean
        '
        Me.cmdEstMean.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEstMean.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEstMean.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEstMean.Location = New System.Drawing.Point(144, 140)
        Me.cmdEstMean.Name = "cmdEstMean"
        Me.cmdEstMean.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEstMean.Size = New System.Drawing.Size(97, 23)
        Me.cmdEstMean.TabIndex = 7
        Me.cmdEstMean.Text = "母平均の推定"
        Me.cmdEstMean.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(280, 41)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdEstVar
        '
        Me.cmdEstVar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEstVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEstVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEstVar.Location = New System.Drawing.Point(256, 140)
        Me.cmdEstVar.Name = "cmdEstVar"
        Me.cmdEstVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEstVar.Size = New System.Drawing.Size(97, 23)
        Me.cmdEstVar.TabIndex = 8
        Me.cmdEstVar.Text = "母分散の推定"
        Me.cmdEstVar.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(344, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(9, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = ")"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(272, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(9, 16)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "("
        '
        'lblMean
        '
        Me.lblMean.BackColor = System.Drawing.SystemColors.Control
        Me.lblMean.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMean.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMean.Location = New System.Drawing.Point(136, 89)
        Me.lblMean.Name = "lblMean"
        Me.lblMean.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMean.Size = New System.Drawing.Size(41, 15)
        Me.lblMean.TabIndex = 12
        Me.lblMean.Text = "平均"
        '
        'lblNo
        '
        Me.lblNo.BackColor = System.Drawing.SystemColors.Control
        Me.lblNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNo.Location = New System.Drawing.Point(48, 89)
        Me.lblNo.Name = "lblNo"
        Me.lblNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNo.Size = New System.Drawing.Size(49, 15)
        Me.lblNo.TabIndex = 11
        Me.lblNo.Text = "データ数"
        '
        'lblVar
        '
        Me.lblVar.BackColor = System.Drawing.SystemColors.Control
        Me.lblVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVar.Location = New System.Drawing.Point(224, 89)
        Me.lblVar.Name = "lblVar"
        Me.lblVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVar.Size = New System.Drawing.Size(120, 15)
        Me.lblVar.TabIndex = 10
        Me.lblVar.Text = "不偏分散（標準偏差）"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(143, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "母集団の区間推定"
        '
        'chkBStrap
        '
        Me.chkBStrap.AutoSize = True
        Me.chkBStrap.Location = New System.Drawing.Point(128, 45)
        Me.chkBStrap.Name = "chkBStrap"
        Me.chkBStrap.Size = New System.Drawing.Size(92, 16)
        Me.chkBStrap.TabIndex = 16
        Me.chkBStrap.Text = "ブートストラップ"
        Me.chkBStrap.UseVisualStyleBackColor = True
        '
        'frmSt_Est2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(375, 183)
        Me.Controls.Add(Me.chkBStrap)
        Me.Controls.Add(Me.txtStdev)
        Me.Controls.Add(Me.cmdPrimary)
        Me.Controls.Add(Me.txtVar)
        Me.Controls.Add(Me.txtMean)
        Me.Controls.Add(Me.txtNo)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.cmdEstMean)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdEstVar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblMean)
        Me.Controls.Add(Me.lblNo)
        Me.Controls.Add(Me.lblVar)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Est2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
