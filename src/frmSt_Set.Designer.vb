<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSt_Set
#Region "Windows Form Designer generated code "
	'Form は dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
	<System.Diagnostics.DebuggerNonUserCode()>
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtSig As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents fraSig As System.Windows.Forms.GroupBox
	Public WithEvents fraMiss As System.Windows.Forms.GroupBox
	Public WithEvents optSig3 As System.Windows.Forms.RadioButton
	Public WithEvents optSig2 As System.Windows.Forms.RadioButton
	Public WithEvents optSig1 As System.Windows.Forms.RadioButton
	Public WithEvents optMiss3 As System.Windows.Forms.RadioButton
	Public WithEvents optMiss2 As System.Windows.Forms.RadioButton
	Public WithEvents optMiss1 As System.Windows.Forms.RadioButton
	Public WithEvents cmdTop As System.Windows.Forms.Button
	Public WithEvents cmdDown As System.Windows.Forms.Button
	Public WithEvents cmdUp As System.Windows.Forms.Button
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents lstVar As System.Windows.Forms.ListBox
	Public WithEvents cmdAll As System.Windows.Forms.Button
	Public WithEvents cmdReset As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents chkTie As System.Windows.Forms.CheckBox
	Friend WithEvents chkYates As System.Windows.Forms.CheckBox
	Public WithEvents cmbVar As System.Windows.Forms.ComboBox
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Set))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.fraSig = New System.Windows.Forms.GroupBox()
        Me.optSig3 = New System.Windows.Forms.RadioButton()
        Me.optSig2 = New System.Windows.Forms.RadioButton()
        Me.txtSig = New System.Windows.Forms.TextBox()
        Me.optSig1 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.fraMiss = New System.Windows.Forms.GroupBox()
        Me.optMiss3 = New System.Windows.Forms.RadioButton()
        Me.optMiss2 = New System.Windows.Forms.RadioButton()
        Me.optMiss1 = New System.Windows.Forms.RadioButton()
        Me.cmdTop = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.lstVar = New System.Windows.Forms.ListBox()
        Me.cmdAll = New System.Windows.Forms.Button()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmbVar = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkTie = New System.Windows.Forms.CheckBox()
        Me.chkYates = New System.Windows.Forms.CheckBox()
        Me.fraSig.SuspendLayout()
        Me.fraMiss.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(301, 16)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(49, 23)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'fraSig
        '
        Me.fraSig.BackColor = System.Drawing.SystemColors.Control
        Me.fraSig.Controls.Add(Me.optSig3)
        Me.fraSig.Controls.Add(Me.optSig2)
        Me.fraSig.Controls.Add(Me.txtSig)
        Me.fraSig.Controls.Add(Me.optSig1)
        Me.fraSig.Controls.Add(Me.Label4)
        Me.fraSig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSig.Location = New System.Drawing.Point(205, 128)
        Me.fraSig.Name = "fraSig"
        Me.fraSig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSig.Size = New System.Drawing.Size(157, 72)
        Me.fraSig.TabIndex = 17
        Me.fraSig.TabStop = False
        Me.fraSig.Text = "有意水準/1-信頼係数"
        '
        'optSig3
        '
        Me.optSig3.BackColor = System.Drawing.SystemColors.Control
        Me.optSig3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSig3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSig3.Location = New System.Drawing.Point(95, 49)
        Me.optSig3.Name = "optSig3"
        Me.optSig3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSig3.Size = New System.Drawing.Size(49, 16)
        Me.optSig3.TabIndex = 11
        Me.optSig3.TabStop = True
        Me.optSig3.Text = "両側"
        Me.optSig3.UseVisualStyleBackColor = False
        '
        'optSig2
        '
        Me.optSig2.BackColor = System.Drawing.SystemColors.Control
        Me.optSig2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSig2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSig2.Location = New System.Drawing.Point(95, 30)
        Me.optSig2.Name = "optSig2"
        Me.optSig2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSig2.Size = New System.Drawing.Size(49, 19)
        Me.optSig2.TabIndex = 10
        Me.optSig2.TabStop = True
        Me.optSig2.Text = "片側"
        Me.optSig2.UseVisualStyleBackColor = False
        '
        'txtSig
        '
        Me.txtSig.AcceptsReturn = True
        Me.txtSig.BackColor = System.Drawing.SystemColors.Window
        Me.txtSig.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSig.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSig.Location = New System.Drawing.Point(16, 31)
        Me.txtSig.MaxLength = 0
        Me.txtSig.Name = "txtSig"
        Me.txtSig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSig.Size = New System.Drawing.Size(41, 19)
        Me.txtSig.TabIndex = 8
        '
        'optSig1
        '
        Me.optSig1.BackColor = System.Drawing.SystemColors.Control
        Me.optSig1.Checked = True
        Me.optSig1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSig1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSig1.Location = New System.Drawing.Point(95, 14)
        Me.optSig1.Name = "optSig1"
        Me.optSig1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSig1.Size = New System.Drawing.Size(49, 16)
        Me.optSig1.TabIndex = 9
        Me.optSig1.TabStop = True
        Me.optSig1.Text = "自動"
        Me.optSig1.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(64, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(9, 14)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "%"
        '
        'fraMiss
        '
        Me.fraMiss.BackColor = System.Drawing.SystemColors.Control
        Me.fraMiss.Controls.Add(Me.optMiss3)
        Me.fraMiss.Controls.Add(Me.optMiss2)
        Me.fraMiss.Controls.Add(Me.optMiss1)
        Me.fraMiss.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMiss.Location = New System.Drawing.Point(205, 48)
        Me.fraMiss.Name = "fraMiss"
        Me.fraMiss.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMiss.Size = New System.Drawing.Size(157, 72)
        Me.fraMiss.TabIndex = 15
        Me.fraMiss.TabStop = False
        Me.fraMiss.Text = "欠損値除去"
        '
        'optMiss3
        '
        Me.optMiss3.BackColor = System.Drawing.SystemColors.Control
        Me.optMiss3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMiss3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMiss3.Location = New System.Drawing.Point(24, 49)
        Me.optMiss3.Name = "optMiss3"
        Me.optMiss3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMiss3.Size = New System.Drawing.Size(89, 16)
        Me.optMiss3.TabIndex = 7
        Me.optMiss3.TabStop = True
        Me.optMiss3.Text = "データ単位"
        Me.optMiss3.UseVisualStyleBackColor = False
        '
        'optMiss2
        '
        Me.optMiss2.BackColor = System.Drawing.SystemColors.Control
        Me.optMiss2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMiss2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMiss2.Location = New System.Drawing.Point(24, 29)
        Me.optMiss2.Name = "optMiss2"
        Me.optMiss2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMiss2.Size = New System.Drawing.Size(97, 21)
        Me.optMiss2.TabIndex = 6
        Me.optMiss2.TabStop = True
        Me.optMiss2.Text = "レコード単位"
        Me.optMiss2.UseVisualStyleBackColor = False
        '
        'optMiss1
        '
        Me.optMiss1.BackColor = System.Drawing.SystemColors.Control
        Me.optMiss1.Checked = True
        Me.optMiss1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMiss1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMiss1.Location = New System.Drawing.Point(24, 15)
        Me.optMiss1.Name = "optMiss1"
        Me.optMiss1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMiss1.Size = New System.Drawing.Size(81, 16)
        Me.optMiss1.TabIndex = 5
        Me.optMiss1.TabStop = True
        Me.optMiss1.Text = "自動"
        Me.optMiss1.UseVisualStyleBackColor = False
        '
        'cmdTop
        '
        Me.cmdTop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTop.Location = New System.Drawing.Point(19, 104)
        Me.cmdTop.Name = "cmdTop"
        Me.cmdTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTop.Size = New System.Drawing.Size(49, 20)
        Me.cmdTop.TabIndex = 31
        Me.cmdTop.Text = "Top"
        Me.cmdTop.UseVisualStyleBackColor = False
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Location = New System.Drawing.Point(131, 104)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(49, 20)
        Me.cmdDown.TabIndex = 30
        Me.cmdDown.Text = "Down"
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Location = New System.Drawing.Point(75, 104)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(49, 20)
        Me.cmdUp.TabIndex = 29
        Me.cmdUp.Text = "Up"
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(75, 80)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(49, 20)
        Me.cmdDelete.TabIndex = 26
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'lstVar
        '
        Me.lstVar.BackColor = System.Drawing.SystemColors.Window
        Me.lstVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstVar.ItemHeight = 12
        Me.lstVar.Location = New System.Drawing.Point(19, 130)
        Me.lstVar.Name = "lstVar"
        Me.lstVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstVar.Size = New System.Drawing.Size(160, 88)
        Me.lstVar.TabIndex = 28
        '
        'cmdAll
        '
        Me.cmdAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAll.Location = New System.Drawing.Point(19, 80)
        Me.cmdAll.Name = "cmdAll"
        Me.cmdAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAll.Size = New System.Drawing.Size(49, 20)
        Me.cmdAll.TabIndex = 25
        Me.cmdAll.Text = "All"
        Me.cmdAll.UseVisualStyleBackColor = False
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(131, 80)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(49, 20)
        Me.cmdReset.TabIndex = 27
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'cmbVar
        '
        Me.cmbVar.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbVar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbVar.Location = New System.Drawing.Point(19, 48)
        Me.cmbVar.Name = "cmbVar"
        Me.cmbVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbVar.Size = New System.Drawing.Size(161, 20)
        Me.cmbVar.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 12)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Shiftで連続選択"
        '
        'chkTie
        '
        Me.chkTie.AutoSize = True
        Me.chkTie.Checked = True
        Me.chkTie.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTie.Location = New System.Drawing.Point(285, 205)
        Me.chkTie.Name = "chkTie"
        Me.chkTie.Size = New System.Drawing.Size(84, 16)
        Me.chkTie.TabIndex = 33
        Me.chkTie.Text = "同順位補正"
        Me.chkTie.UseVisualStyleBackColor = True
        '
        'chkYates
        '
        Me.chkYates.AutoSize = True
        Me.chkYates.Checked = True
        Me.chkYates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkYates.Location = New System.Drawing.Point(205, 205)
        Me.chkYates.Name = "chkYates"
        Me.chkYates.Size = New System.Drawing.Size(77, 16)
        Me.chkYates.TabIndex = 34
        Me.chkYates.Text = "Yates補正"
        Me.chkYates.UseVisualStyleBackColor = True
        '
        'frmSt_Set
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(383, 232)
        Me.Controls.Add(Me.chkYates)
        Me.Controls.Add(Me.chkTie)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdTop)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.lstVar)
        Me.Controls.Add(Me.cmdAll)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmbVar)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.fraSig)
        Me.Controls.Add(Me.fraMiss)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(405, 97)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Set"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "変数選択"
        Me.fraSig.ResumeLayout(False)
        Me.fraSig.PerformLayout()
        Me.fraMiss.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
