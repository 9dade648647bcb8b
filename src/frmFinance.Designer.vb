<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFinance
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
        Me.cmdTop = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.lstVar = New System.Windows.Forms.ListBox()
        Me.cmdAll = New System.Windows.Forms.Button()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmbVar = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCol = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ファイナンス分析（開始）"
        '
        'cmdTop
        '
        Me.cmdTop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTop.Location = New System.Drawing.Point(24, 108)
        Me.cmdTop.Name = "cmdTop"
        Me.cmdTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTop.Size = New System.Drawing.Size(49, 20)
        Me.cmdTop.TabIndex = 40
        Me.cmdTop.Text = "Top"
        Me.cmdTop.UseVisualStyleBackColor = False
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Location = New System.Drawing.Point(136, 108)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(49, 20)
        Me.cmdDown.TabIndex = 39
        Me.cmdDown.Text = "Down"
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Location = New System.Drawing.Point(80, 108)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(49, 20)
        Me.cmdUp.TabIndex = 38
        Me.cmdUp.Text = "Up"
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(80, 84)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(49, 20)
        Me.cmdDelete.TabIndex = 35
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'lstVar
        '
        Me.lstVar.BackColor = System.Drawing.SystemColors.Window
        Me.lstVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstVar.ItemHeight = 12
        Me.lstVar.Location = New System.Drawing.Point(24, 134)
        Me.lstVar.Name = "lstVar"
        Me.lstVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstVar.Size = New System.Drawing.Size(160, 52)
        Me.lstVar.TabIndex = 37
        '
        'cmdAll
        '
        Me.cmdAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAll.Location = New System.Drawing.Point(24, 84)
        Me.cmdAll.Name = "cmdAll"
        Me.cmdAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAll.Size = New System.Drawing.Size(49, 20)
        Me.cmdAll.TabIndex = 34
        Me.cmdAll.Text = "All"
        Me.cmdAll.UseVisualStyleBackColor = False
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(136, 84)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(49, 20)
        Me.cmdReset.TabIndex = 36
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'cmbVar
        '
        Me.cmbVar.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbVar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbVar.Location = New System.Drawing.Point(24, 52)
        Me.cmbVar.Name = "cmbVar"
        Me.cmbVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbVar.Size = New System.Drawing.Size(161, 20)
        Me.cmbVar.TabIndex = 33
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(221, 81)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 23)
        Me.Button1.TabIndex = 41
        Me.Button1.Text = "枠組み出力"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(219, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "列数"
        '
        'txtCol
        '
        Me.txtCol.Location = New System.Drawing.Point(254, 52)
        Me.txtCol.Name = "txtCol"
        Me.txtCol.Size = New System.Drawing.Size(36, 19)
        Me.txtCol.TabIndex = 43
        '
        'frmFinance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(339, 213)
        Me.Controls.Add(Me.txtCol)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdTop)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.lstVar)
        Me.Controls.Add(Me.cmdAll)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmbVar)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFinance"
        Me.Text = "Finance"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdTop As System.Windows.Forms.Button
    Public WithEvents cmdDown As System.Windows.Forms.Button
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents lstVar As System.Windows.Forms.ListBox
    Public WithEvents cmdAll As System.Windows.Forms.Button
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmbVar As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCol As System.Windows.Forms.TextBox
End Class
