<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAHP
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		MyBase.Show()
	End Sub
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
	Friend WithEvents cmdSense As System.Windows.Forms.Button
	Public WithEvents txtFin As System.Windows.Forms.TextBox
	Public WithEvents txtDx As System.Windows.Forms.TextBox
	Public WithEvents txtIni As System.Windows.Forms.TextBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Friend WithEvents cmdFillData As System.Windows.Forms.Button
	Friend WithEvents cmdCompare As System.Windows.Forms.Button
	Friend WithEvents cmdStructure As System.Windows.Forms.Button
	Public WithEvents cmdPageset As System.Windows.Forms.Button
	Public WithEvents cmbField As System.Windows.Forms.ComboBox
	Friend WithEvents cmdGrade As System.Windows.Forms.Button
	Friend WithEvents cmdSignif As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cmdGEdit As System.Windows.Forms.Button
	Friend WithEvents cmdGIput As System.Windows.Forms.Button
	Friend WithEvents cmdGOutput As System.Windows.Forms.Button
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents rdbCalc1 As System.Windows.Forms.RadioButton
	Friend WithEvents rdbCalc2 As System.Windows.Forms.RadioButton
	Friend WithEvents Label8 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更可能です。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAHP))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.cmdSense = New System.Windows.Forms.Button
		Me.txtFin = New System.Windows.Forms.TextBox
		Me.txtDx = New System.Windows.Forms.TextBox
		Me.txtIni = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.cmdFillData = New System.Windows.Forms.Button
		Me.cmdCompare = New System.Windows.Forms.Button
		Me.cmdStructure = New System.Windows.Forms.Button
		Me.cmdPageset = New System.Windows.Forms.Button
		Me.cmbField = New System.Windows.Forms.ComboBox
		Me.cmdGrade = New System.Windows.Forms.Button
		Me.cmdSignif = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.cmdGEdit = New System.Windows.Forms.Button
		Me.cmdGIput = New System.Windows.Forms.Button
		Me.cmdGOutput = New System.Windows.Forms.Button
		Me.Label3 = New System.Windows.Forms.Label
		Me.rdbCalc1 = New System.Windows.Forms.RadioButton
		Me.rdbCalc2 = New System.Windows.Forms.RadioButton
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdSense)
		Me.Frame1.Controls.Add(Me.txtFin)
		Me.Frame1.Controls.Add(Me.txtDx)
		Me.Frame1.Controls.Add(Me.txtIni)
		Me.Frame1.Controls.Add(Me.Label7)
		Me.Frame1.Controls.Add(Me.Label6)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(34, 268)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(257, 66)
		Me.Frame1.TabIndex = 14
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "感度分析"
		'
		'cmdSense
		'
		Me.cmdSense.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSense.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSense.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSense.Location = New System.Drawing.Point(168, 31)
		Me.cmdSense.Name = "cmdSense"
		Me.cmdSense.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSense.Size = New System.Drawing.Size(73, 23)
		Me.cmdSense.TabIndex = 21
		Me.cmdSense.Text = "実行"
		Me.cmdSense.UseVisualStyleBackColor = True
		'
		'txtFin
		'
		Me.txtFin.AcceptsReturn = True
		Me.txtFin.BackColor = System.Drawing.SystemColors.Window
		Me.txtFin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFin.Location = New System.Drawing.Point(107, 35)
		Me.txtFin.MaxLength = 0
		Me.txtFin.Name = "txtFin"
		Me.txtFin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFin.Size = New System.Drawing.Size(38, 19)
		Me.txtFin.TabIndex = 20
		Me.txtFin.Text = "9"
		'
		'txtDx
		'
		Me.txtDx.AcceptsReturn = True
		Me.txtDx.BackColor = System.Drawing.SystemColors.Window
		Me.txtDx.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDx.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDx.Location = New System.Drawing.Point(63, 35)
		Me.txtDx.MaxLength = 0
		Me.txtDx.Name = "txtDx"
		Me.txtDx.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDx.Size = New System.Drawing.Size(38, 19)
		Me.txtDx.TabIndex = 19
		Me.txtDx.Text = "1"
		'
		'txtIni
		'
		Me.txtIni.AcceptsReturn = True
		Me.txtIni.BackColor = System.Drawing.SystemColors.Window
		Me.txtIni.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtIni.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtIni.Location = New System.Drawing.Point(19, 35)
		Me.txtIni.MaxLength = 0
		Me.txtIni.Name = "txtIni"
		Me.txtIni.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtIni.Size = New System.Drawing.Size(38, 19)
		Me.txtIni.TabIndex = 18
		Me.txtIni.Text = "1"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(110, 20)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(35, 16)
		Me.Label7.TabIndex = 17
		Me.Label7.Text = "終値"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(63, 20)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(49, 16)
		Me.Label6.TabIndex = 16
		Me.Label6.Text = "きざみ値"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(16, 20)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(49, 16)
		Me.Label4.TabIndex = 15
		Me.Label4.Text = "初期値"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'cmdFillData
		'
		Me.cmdFillData.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFillData.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFillData.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFillData.Location = New System.Drawing.Point(34, 195)
		Me.cmdFillData.Name = "cmdFillData"
		Me.cmdFillData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFillData.Size = New System.Drawing.Size(121, 23)
		Me.cmdFillData.TabIndex = 11
		Me.cmdFillData.Text = "対称データ設定"
		Me.cmdFillData.UseVisualStyleBackColor = True
		'
		'cmdCompare
		'
		Me.cmdCompare.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCompare.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCompare.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCompare.Location = New System.Drawing.Point(170, 159)
		Me.cmdCompare.Name = "cmdCompare"
		Me.cmdCompare.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCompare.Size = New System.Drawing.Size(121, 23)
		Me.cmdCompare.TabIndex = 10
		Me.cmdCompare.Text = "一対比較表作成"
		Me.cmdCompare.UseVisualStyleBackColor = True
		'
		'cmdStructure
		'
		Me.cmdStructure.BackColor = System.Drawing.SystemColors.Control
		Me.cmdStructure.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdStructure.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdStructure.Location = New System.Drawing.Point(170, 129)
		Me.cmdStructure.Name = "cmdStructure"
		Me.cmdStructure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdStructure.Size = New System.Drawing.Size(121, 23)
		Me.cmdStructure.TabIndex = 9
		Me.cmdStructure.Text = "（構造図確認）"
		Me.cmdStructure.UseVisualStyleBackColor = True
		'
		'cmdPageset
		'
		Me.cmdPageset.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPageset.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPageset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPageset.Location = New System.Drawing.Point(242, 62)
		Me.cmdPageset.Name = "cmdPageset"
		Me.cmdPageset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPageset.Size = New System.Drawing.Size(49, 23)
		Me.cmdPageset.TabIndex = 1
		Me.cmdPageset.Text = "更新"
		Me.cmdPageset.UseVisualStyleBackColor = True
		'
		'cmbField
		'
		Me.cmbField.BackColor = System.Drawing.SystemColors.Window
		Me.cmbField.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbField.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbField.Location = New System.Drawing.Point(98, 62)
		Me.cmbField.Name = "cmbField"
		Me.cmbField.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbField.Size = New System.Drawing.Size(129, 20)
		Me.cmbField.TabIndex = 0
		'
		'cmdGrade
		'
		Me.cmdGrade.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGrade.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGrade.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGrade.Location = New System.Drawing.Point(170, 230)
		Me.cmdGrade.Name = "cmdGrade"
		Me.cmdGrade.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGrade.Size = New System.Drawing.Size(121, 23)
		Me.cmdGrade.TabIndex = 4
		Me.cmdGrade.Text = "最終評価"
		Me.cmdGrade.UseVisualStyleBackColor = True
		'
		'cmdSignif
		'
		Me.cmdSignif.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSignif.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSignif.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSignif.Location = New System.Drawing.Point(170, 195)
		Me.cmdSignif.Name = "cmdSignif"
		Me.cmdSignif.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSignif.Size = New System.Drawing.Size(121, 23)
		Me.cmdSignif.TabIndex = 3
		Me.cmdSignif.Text = "重要度と整合性"
		Me.cmdSignif.UseVisualStyleBackColor = True
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(42, 235)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(113, 30)
		Me.Label2.TabIndex = 12
		Me.Label2.Text = "比較は 行/列 (wi/wj)で示されます。"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(25, 14)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(49, 23)
		Me.Label5.TabIndex = 5
		Me.Label5.Text = "AHP"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(18, 62)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(65, 16)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "ページ選択"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(107, 337)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(184, 16)
		Me.Label8.TabIndex = 15
		Me.Label8.Text = "注）C.I.>0.1の場合注意が必要です。"
		'
		'cmdGEdit
		'
		Me.cmdGEdit.Location = New System.Drawing.Point(34, 100)
		Me.cmdGEdit.Name = "cmdGEdit"
		Me.cmdGEdit.Size = New System.Drawing.Size(121, 23)
		Me.cmdGEdit.TabIndex = 16
		Me.cmdGEdit.Text = "グラフィックエディタ"
		Me.cmdGEdit.UseVisualStyleBackColor = True
		'
		'cmdGIput
		'
		Me.cmdGIput.Location = New System.Drawing.Point(34, 129)
		Me.cmdGIput.Name = "cmdGIput"
		Me.cmdGIput.Size = New System.Drawing.Size(121, 23)
		Me.cmdGIput.TabIndex = 17
		Me.cmdGIput.Text = "グリッド出力"
		Me.cmdGIput.UseVisualStyleBackColor = True
		'
		'cmdGOutput
		'
		Me.cmdGOutput.Location = New System.Drawing.Point(34, 159)
		Me.cmdGOutput.Name = "cmdGOutput"
		Me.cmdGOutput.Size = New System.Drawing.Size(121, 23)
		Me.cmdGOutput.TabIndex = 18
		Me.cmdGOutput.Text = "グラフィック出力"
		Me.cmdGOutput.UseVisualStyleBackColor = True
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(179, 105)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(108, 12)
		Me.Label3.TabIndex = 19
		Me.Label3.Text = "1頁目に構造図データ"
		'
		'rdbCalc1
		'
		Me.rdbCalc1.AutoSize = True
		Me.rdbCalc1.Checked = True
		Me.rdbCalc1.Location = New System.Drawing.Point(170, 14)
		Me.rdbCalc1.Name = "rdbCalc1"
		Me.rdbCalc1.Size = New System.Drawing.Size(121, 16)
		Me.rdbCalc1.TabIndex = 21
		Me.rdbCalc1.TabStop = True
		Me.rdbCalc1.Text = "１対比較表から計算"
		Me.rdbCalc1.UseVisualStyleBackColor = True
		'
		'rdbCalc2
		'
		Me.rdbCalc2.AutoSize = True
		Me.rdbCalc2.Location = New System.Drawing.Point(170, 36)
		Me.rdbCalc2.Name = "rdbCalc2"
		Me.rdbCalc2.Size = New System.Drawing.Size(101, 16)
		Me.rdbCalc2.TabIndex = 22
		Me.rdbCalc2.Text = "構造表から計算"
		Me.rdbCalc2.UseVisualStyleBackColor = True
		'
		'frmAHP
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(317, 364)
		Me.Controls.Add(Me.rdbCalc2)
		Me.Controls.Add(Me.rdbCalc1)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.cmdCompare)
		Me.Controls.Add(Me.cmdGOutput)
		Me.Controls.Add(Me.cmdStructure)
		Me.Controls.Add(Me.cmdGIput)
		Me.Controls.Add(Me.cmdGEdit)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdFillData)
		Me.Controls.Add(Me.cmdPageset)
		Me.Controls.Add(Me.cmbField)
		Me.Controls.Add(Me.cmdGrade)
		Me.Controls.Add(Me.cmdSignif)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(102, 156)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAHP"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "社会システム分析"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
