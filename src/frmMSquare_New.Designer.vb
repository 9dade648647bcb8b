<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMSquare_New
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdRGraph1 = New System.Windows.Forms.Button()
        Me.cmdERScat = New System.Windows.Forms.Button()
        Me.cmdZan = New System.Windows.Forms.Button()
        Me.cmdNLinear = New System.Windows.Forms.Button()
        Me.cmdRGraph2 = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdOld = New System.Windows.Forms.Button()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmbVarName = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkTarget = New System.Windows.Forms.CheckBox()
        Me.cmdNewPredict = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "非線形最小2乗法"
        '
        'txtData
        '
        Me.txtData.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtData.Location = New System.Drawing.Point(44, 79)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(252, 22)
        Me.txtData.TabIndex = 79
        Me.txtData.Text = "100*a/(1+b*exp(-c*'001 週'))"
        Me.txtData.WordWrap = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "計算式"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(223, 20)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 88
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(177, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 12)
        Me.Label3.TabIndex = 89
        Me.Label3.Text = "目的変数を最初に選択"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(242, 12)
        Me.Label5.TabIndex = 91
        Me.Label5.Text = "注） var1 などを使うか、変数代入を使って下さい。"
        '
        'cmdRGraph1
        '
        Me.cmdRGraph1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRGraph1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRGraph1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRGraph1.Location = New System.Drawing.Point(29, 219)
        Me.cmdRGraph1.Name = "cmdRGraph1"
        Me.cmdRGraph1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRGraph1.Size = New System.Drawing.Size(125, 23)
        Me.cmdRGraph1.TabIndex = 96
        Me.cmdRGraph1.Text = "１説明変数散布図"
        Me.cmdRGraph1.UseVisualStyleBackColor = False
        '
        'cmdERScat
        '
        Me.cmdERScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdERScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdERScat.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdERScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdERScat.Location = New System.Drawing.Point(169, 188)
        Me.cmdERScat.Name = "cmdERScat"
        Me.cmdERScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdERScat.Size = New System.Drawing.Size(127, 23)
        Me.cmdERScat.TabIndex = 95
        Me.cmdERScat.Text = "実測/予測散布図"
        Me.cmdERScat.UseVisualStyleBackColor = False
        '
        'cmdZan
        '
        Me.cmdZan.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZan.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZan.Location = New System.Drawing.Point(29, 190)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZan.Size = New System.Drawing.Size(125, 23)
        Me.cmdZan.TabIndex = 94
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = False
        '
        'cmdNLinear
        '
        Me.cmdNLinear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNLinear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNLinear.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdNLinear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNLinear.Location = New System.Drawing.Point(151, 159)
        Me.cmdNLinear.Name = "cmdNLinear"
        Me.cmdNLinear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNLinear.Size = New System.Drawing.Size(145, 23)
        Me.cmdNLinear.TabIndex = 93
        Me.cmdNLinear.Text = "非線形最小2乗法"
        Me.cmdNLinear.UseVisualStyleBackColor = False
        '
        'cmdRGraph2
        '
        Me.cmdRGraph2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRGraph2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRGraph2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRGraph2.Location = New System.Drawing.Point(169, 217)
        Me.cmdRGraph2.Name = "cmdRGraph2"
        Me.cmdRGraph2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRGraph2.Size = New System.Drawing.Size(127, 23)
        Me.cmdRGraph2.TabIndex = 97
        Me.cmdRGraph2.Text = "２説明変数散布図"
        Me.cmdRGraph2.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(251, 108)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(45, 23)
        Me.cmdClear.TabIndex = 98
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 85)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 99
        Me.Label6.Text = "y="
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(29, 159)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(102, 23)
        Me.cmdScat.TabIndex = 100
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(44, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(101, 12)
        Me.Label7.TabIndex = 101
        Me.Label7.Text = "（複数説明変数可）"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(25, 254)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(189, 12)
        Me.Label8.TabIndex = 102
        Me.Label8.Text = "注）パラメータが大きくなる予想の場合、"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(43, 271)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(166, 12)
        Me.Label9.TabIndex = 103
        Me.Label9.Text = "例えば100*a等と調整して下さい。"
        '
        'cmdOld
        '
        Me.cmdOld.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOld.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOld.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOld.Location = New System.Drawing.Point(223, 260)
        Me.cmdOld.Name = "cmdOld"
        Me.cmdOld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOld.Size = New System.Drawing.Size(73, 23)
        Me.cmdOld.TabIndex = 104
        Me.cmdOld.Text = "旧Ver.へ"
        Me.cmdOld.UseVisualStyleBackColor = False
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(203, 108)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(44, 23)
        Me.cmdReset.TabIndex = 394
        Me.cmdReset.Text = "更新"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmbVarName
        '
        Me.cmbVarName.FormattingEnabled = True
        Me.cmbVarName.Location = New System.Drawing.Point(82, 110)
        Me.cmbVarName.Name = "cmbVarName"
        Me.cmbVarName.Size = New System.Drawing.Size(115, 20)
        Me.cmbVarName.TabIndex = 393
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(27, 113)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 392
        Me.Label10.Text = "変数代入"
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(62, 298)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 396
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdNewPredict
        '
        Me.cmdNewPredict.Location = New System.Drawing.Point(161, 294)
        Me.cmdNewPredict.Name = "cmdNewPredict"
        Me.cmdNewPredict.Size = New System.Drawing.Size(98, 23)
        Me.cmdNewPredict.TabIndex = 395
        Me.cmdNewPredict.Text = "新データ予測"
        Me.cmdNewPredict.UseVisualStyleBackColor = True
        '
        'frmMSquare_New
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(322, 333)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdNewPredict)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmbVarName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdOld)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdRGraph2)
        Me.Controls.Add(Me.cmdRGraph1)
        Me.Controls.Add(Me.cmdERScat)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.cmdNLinear)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMSquare_New"
        Me.Text = "多変量解析"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents cmdRGraph1 As System.Windows.Forms.Button
    Public WithEvents cmdERScat As System.Windows.Forms.Button
    Public WithEvents cmdZan As System.Windows.Forms.Button
    Public WithEvents cmdNLinear As System.Windows.Forms.Button
    Public WithEvents cmdRGraph2 As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents cmdOld As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmbVarName As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNewPredict As System.Windows.Forms.Button
End Class
