<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelImage
#Region "Windows フォーム デザイナによって生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso Not components Is Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public WithEvents cmdTop As Button
	Public WithEvents cmdDown As Button
	Public WithEvents cmdUp As Button
	Public WithEvents cmdDelete As Button
	Public WithEvents lstVar As ListBox
	Public WithEvents cmdReset As Button
	Public WithEvents cmdOK As Button
	Public WithEvents cmdSelect As Button
	Friend WithEvents pctFile As PictureBox
	Friend WithEvents OpenFileDialog1 As OpenFileDialog
	Public WithEvents cmdAll As Button
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdTop = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.lstVar = New System.Windows.Forms.ListBox()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.pctFile = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdAll = New System.Windows.Forms.Button()
        CType(Me.pctFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdTop
        '
        Me.cmdTop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTop.Location = New System.Drawing.Point(12, 45)
        Me.cmdTop.Name = "cmdTop"
        Me.cmdTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTop.Size = New System.Drawing.Size(49, 20)
        Me.cmdTop.TabIndex = 38
        Me.cmdTop.Text = "Top"
        Me.cmdTop.UseVisualStyleBackColor = False
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Location = New System.Drawing.Point(124, 45)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(49, 20)
        Me.cmdDown.TabIndex = 37
        Me.cmdDown.Text = "Down"
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Location = New System.Drawing.Point(68, 45)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(49, 20)
        Me.cmdUp.TabIndex = 36
        Me.cmdUp.Text = "Up"
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(68, 21)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(49, 20)
        Me.cmdDelete.TabIndex = 33
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'lstVar
        '
        Me.lstVar.BackColor = System.Drawing.SystemColors.Window
        Me.lstVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstVar.ItemHeight = 12
        Me.lstVar.Location = New System.Drawing.Point(12, 77)
        Me.lstVar.Name = "lstVar"
        Me.lstVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstVar.Size = New System.Drawing.Size(160, 88)
        Me.lstVar.TabIndex = 35
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(124, 21)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(49, 20)
        Me.cmdReset.TabIndex = 34
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(269, 31)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(66, 23)
        Me.cmdOK.TabIndex = 39
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdSelect
        '
        Me.cmdSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelect.Location = New System.Drawing.Point(197, 31)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelect.Size = New System.Drawing.Size(66, 23)
        Me.cmdSelect.TabIndex = 0
        Me.cmdSelect.Text = "選択"
        Me.cmdSelect.UseVisualStyleBackColor = False
        '
        'pctFile
        '
        Me.pctFile.Location = New System.Drawing.Point(197, 79)
        Me.pctFile.Name = "pctFile"
        Me.pctFile.Size = New System.Drawing.Size(138, 86)
        Me.pctFile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctFile.TabIndex = 41
        Me.pctFile.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmdAll
        '
        Me.cmdAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAll.Enabled = False
        Me.cmdAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAll.Location = New System.Drawing.Point(12, 21)
        Me.cmdAll.Name = "cmdAll"
        Me.cmdAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAll.Size = New System.Drawing.Size(49, 20)
        Me.cmdAll.TabIndex = 32
        Me.cmdAll.Text = "All"
        Me.cmdAll.UseVisualStyleBackColor = False
        Me.cmdAll.Visible = False
        '
        'frmSelImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(349, 179)
        Me.Controls.Add(Me.pctFile)
        Me.Controls.Add(Me.cmdSelect)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdTop)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.lstVar)
        Me.Controls.Add(Me.cmdAll)
        Me.Controls.Add(Me.cmdReset)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSelImage"
        Me.Text = "画像選択"
        CType(Me.pctFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
