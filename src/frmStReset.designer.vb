<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStReset
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで必要です。"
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
    Public WithEvents cmdTop As System.Windows.Forms.Button
    Public WithEvents cmdDown As System.Windows.Forms.Button
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents lstVar As System.Windows.Forms.ListBox
    Public WithEvents cmdAll As System.Windows.Forms.Button
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmbVar As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblReset As System.Windows.Forms.Label
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    'メモ: Windows フォーム デザイナを使用して変更できます。  
    'この方式を使用してコード エディタで変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdTop = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.lstVar = New System.Windows.Forms.ListBox
        Me.cmdAll = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmbVar = New System.Windows.Forms.ComboBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblReset = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdTop
        '
        Me.cmdTop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTop.Location = New System.Drawing.Point(14, 114)
        Me.cmdTop.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdTop.Name = "cmdTop"
        Me.cmdTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTop.Size = New System.Drawing.Size(51, 20)
        Me.cmdTop.TabIndex = 51
        Me.cmdTop.Text = "Top"
        Me.cmdTop.UseVisualStyleBackColor = False
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Location = New System.Drawing.Point(130, 114)
        Me.cmdDown.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(52, 20)
        Me.cmdDown.TabIndex = 50
        Me.cmdDown.Text = "Down"
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Location = New System.Drawing.Point(72, 114)
        Me.cmdUp.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(52, 20)
        Me.cmdUp.TabIndex = 49
        Me.cmdUp.Text = "Up"
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(72, 90)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(52, 20)
        Me.cmdDelete.TabIndex = 46
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'lstVar
        '
        Me.lstVar.BackColor = System.Drawing.SystemColors.Window
        Me.lstVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstVar.ItemHeight = 12
        Me.lstVar.Location = New System.Drawing.Point(14, 146)
        Me.lstVar.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstVar.Name = "lstVar"
        Me.lstVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstVar.Size = New System.Drawing.Size(169, 76)
        Me.lstVar.TabIndex = 48
        '
        'cmdAll
        '
        Me.cmdAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAll.Location = New System.Drawing.Point(14, 90)
        Me.cmdAll.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAll.Name = "cmdAll"
        Me.cmdAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAll.Size = New System.Drawing.Size(51, 20)
        Me.cmdAll.TabIndex = 45
        Me.cmdAll.Text = "All"
        Me.cmdAll.UseVisualStyleBackColor = False
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(130, 90)
        Me.cmdReset.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(52, 20)
        Me.cmdReset.TabIndex = 47
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'cmbVar
        '
        Me.cmbVar.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbVar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbVar.Location = New System.Drawing.Point(14, 58)
        Me.cmbVar.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmbVar.Name = "cmbVar"
        Me.cmbVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbVar.Size = New System.Drawing.Size(170, 20)
        Me.cmbVar.TabIndex = 44
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(131, 19)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(52, 24)
        Me.cmdOK.TabIndex = 43
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblReset
        '
        Me.lblReset.AutoSize = True
        Me.lblReset.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReset.Location = New System.Drawing.Point(11, 19)
        Me.lblReset.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblReset.Name = "lblReset"
        Me.lblReset.Size = New System.Drawing.Size(63, 16)
        Me.lblReset.TabIndex = 42
        Me.lblReset.Text = "ラグ選択"
        '
        'frmStReset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(200, 236)
        Me.Controls.Add(Me.cmdTop)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.lstVar)
        Me.Controls.Add(Me.cmdAll)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmbVar)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblReset)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmStReset"
        Me.Text = "変数再設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
