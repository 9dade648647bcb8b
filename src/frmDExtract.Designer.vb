Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDExtract
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbVarName = New System.Windows.Forms.ComboBox
        Me.cmdOutput = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.txtCondition = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.chkDAlign = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "データ抽出"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(301, 21)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(90, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "出力変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "変数代入"
        '
        'cmbVarName
        '
        Me.cmbVarName.FormattingEnabled = True
        Me.cmbVarName.Location = New System.Drawing.Point(79, 120)
        Me.cmbVarName.Name = "cmbVarName"
        Me.cmbVarName.Size = New System.Drawing.Size(126, 20)
        Me.cmbVarName.TabIndex = 3
        '
        'cmdOutput
        '
        Me.cmdOutput.Location = New System.Drawing.Point(288, 144)
        Me.cmdOutput.Name = "cmdOutput"
        Me.cmdOutput.Size = New System.Drawing.Size(100, 23)
        Me.cmdOutput.TabIndex = 7
        Me.cmdOutput.Text = "出力"
        Me.cmdOutput.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(344, 58)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(44, 23)
        Me.cmdClear.TabIndex = 388
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'txtCondition
        '
        Me.txtCondition.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCondition.Location = New System.Drawing.Point(20, 84)
        Me.txtCondition.Name = "txtCondition"
        Me.txtCondition.Size = New System.Drawing.Size(368, 22)
        Me.txtCondition.TabIndex = 386
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 63)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(182, 12)
        Me.Label10.TabIndex = 389
        Me.Label10.Text = "抽出条件 （解説を参照して下さい。）"
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(225, 20)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(70, 23)
        Me.cmdExplain.TabIndex = 390
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(212, 118)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(44, 23)
        Me.cmdReset.TabIndex = 391
        Me.cmdReset.Text = "更新"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'chkDAlign
        '
        Me.chkDAlign.AutoSize = True
        Me.chkDAlign.Location = New System.Drawing.Point(273, 122)
        Me.chkDAlign.Name = "chkDAlign"
        Me.chkDAlign.Size = New System.Drawing.Size(118, 16)
        Me.chkDAlign.TabIndex = 392
        Me.chkDAlign.Text = "データに行をそろえる"
        Me.chkDAlign.UseVisualStyleBackColor = True
        '
        'frmDExtract
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 180)
        Me.Controls.Add(Me.chkDAlign)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.txtCondition)
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.cmbVarName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmDExtract"
        Me.Text = "ツール"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbVarName As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOutput As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents txtCondition As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents chkDAlign As System.Windows.Forms.CheckBox
End Class
