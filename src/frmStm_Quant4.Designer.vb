<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStm_Quant4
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.chkRev2 = New System.Windows.Forms.CheckBox()
        Me.chkRev1 = New System.Windows.Forms.CheckBox()
        Me.cmdAxis = New System.Windows.Forms.Button()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox()
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDim = New System.Windows.Forms.TextBox()
        Me.cmdQuant4 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdbDist2 = New System.Windows.Forms.RadioButton()
        Me.rdbDist1 = New System.Windows.Forms.RadioButton()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbTrans1 = New System.Windows.Forms.RadioButton()
        Me.rdbTrans2 = New System.Windows.Forms.RadioButton()
        Me.rdbTrans3 = New System.Windows.Forms.RadioButton()
        Me.txtTr1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtTr2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "数量化Ⅳ類"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkRev2)
        Me.Frame1.Controls.Add(Me.chkRev1)
        Me.Frame1.Controls.Add(Me.cmdAxis)
        Me.Frame1.Controls.Add(Me.cmdScat)
        Me.Frame1.Controls.Add(Me.cmbAxis2)
        Me.Frame1.Controls.Add(Me.cmbAxis1)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(25, 195)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(272, 75)
        Me.Frame1.TabIndex = 90
        Me.Frame1.TabStop = False
        '
        'chkRev2
        '
        Me.chkRev2.AutoSize = True
        Me.chkRev2.Location = New System.Drawing.Point(137, 43)
        Me.chkRev2.Name = "chkRev2"
        Me.chkRev2.Size = New System.Drawing.Size(48, 16)
        Me.chkRev2.TabIndex = 24
        Me.chkRev2.Text = "反転"
        Me.chkRev2.UseVisualStyleBackColor = True
        '
        'chkRev1
        '
        Me.chkRev1.AutoSize = True
        Me.chkRev1.Location = New System.Drawing.Point(137, 20)
        Me.chkRev1.Name = "chkRev1"
        Me.chkRev1.Size = New System.Drawing.Size(48, 16)
        Me.chkRev1.TabIndex = 23
        Me.chkRev1.Text = "反転"
        Me.chkRev1.UseVisualStyleBackColor = True
        '
        'cmdAxis
        '
        Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAxis.Location = New System.Drawing.Point(191, 15)
        Me.cmdAxis.Name = "cmdAxis"
        Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAxis.Size = New System.Drawing.Size(56, 24)
        Me.cmdAxis.TabIndex = 14
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
        '
        'cmdScat
        '
        Me.cmdScat.Location = New System.Drawing.Point(191, 40)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.Size = New System.Drawing.Size(68, 23)
        Me.cmdScat.TabIndex = 25
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = True
        '
        'cmbAxis2
        '
        Me.cmbAxis2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis2.Location = New System.Drawing.Point(36, 40)
        Me.cmbAxis2.Name = "cmbAxis2"
        Me.cmbAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis2.Size = New System.Drawing.Size(88, 20)
        Me.cmbAxis2.TabIndex = 16
        '
        'cmbAxis1
        '
        Me.cmbAxis1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis1.Location = New System.Drawing.Point(36, 16)
        Me.cmbAxis1.Name = "cmbAxis1"
        Me.cmbAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis1.Size = New System.Drawing.Size(88, 20)
        Me.cmbAxis1.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(25, 16)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "y軸"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(25, 15)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "x軸"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(74, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 89
        Me.Label2.Text = "次元数≦"
        '
        'txtDim
        '
        Me.txtDim.Location = New System.Drawing.Point(128, 125)
        Me.txtDim.Name = "txtDim"
        Me.txtDim.Size = New System.Drawing.Size(31, 19)
        Me.txtDim.TabIndex = 88
        Me.txtDim.Text = "100"
        '
        'cmdQuant4
        '
        Me.cmdQuant4.Location = New System.Drawing.Point(52, 148)
        Me.cmdQuant4.Name = "cmdQuant4"
        Me.cmdQuant4.Size = New System.Drawing.Size(107, 23)
        Me.cmdQuant4.TabIndex = 85
        Me.cmdQuant4.Text = "数量化Ⅳ類"
        Me.cmdQuant4.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbDist2)
        Me.GroupBox2.Controls.Add(Me.rdbDist1)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 56)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(134, 63)
        Me.GroupBox2.TabIndex = 84
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "データ"
        '
        'rdbDist2
        '
        Me.rdbDist2.AutoSize = True
        Me.rdbDist2.Location = New System.Drawing.Point(14, 39)
        Me.rdbDist2.Name = "rdbDist2"
        Me.rdbDist2.Size = New System.Drawing.Size(107, 16)
        Me.rdbDist2.TabIndex = 25
        Me.rdbDist2.Text = "親近性（類似度）"
        Me.rdbDist2.UseVisualStyleBackColor = True
        '
        'rdbDist1
        '
        Me.rdbDist1.AutoSize = True
        Me.rdbDist1.Checked = True
        Me.rdbDist1.Location = New System.Drawing.Point(14, 18)
        Me.rdbDist1.Name = "rdbDist1"
        Me.rdbDist1.Size = New System.Drawing.Size(107, 16)
        Me.rdbDist1.TabIndex = 24
        Me.rdbDist1.TabStop = True
        Me.rdbDist1.Text = "距離（非類似度）"
        Me.rdbDist1.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(212, 20)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(85, 23)
        Me.cmdSet.TabIndex = 82
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtTr2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtTr1)
        Me.GroupBox1.Controls.Add(Me.rdbTrans3)
        Me.GroupBox1.Controls.Add(Me.rdbTrans2)
        Me.GroupBox1.Controls.Add(Me.rdbTrans1)
        Me.GroupBox1.Location = New System.Drawing.Point(172, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 115)
        Me.GroupBox1.TabIndex = 91
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "変換（eijは親近性）"
        '
        'rdbTrans1
        '
        Me.rdbTrans1.AutoSize = True
        Me.rdbTrans1.Checked = True
        Me.rdbTrans1.Location = New System.Drawing.Point(14, 18)
        Me.rdbTrans1.Name = "rdbTrans1"
        Me.rdbTrans1.Size = New System.Drawing.Size(42, 16)
        Me.rdbTrans1.TabIndex = 92
        Me.rdbTrans1.TabStop = True
        Me.rdbTrans1.Text = "なし"
        Me.rdbTrans1.UseVisualStyleBackColor = True
        '
        'rdbTrans2
        '
        Me.rdbTrans2.AutoSize = True
        Me.rdbTrans2.Location = New System.Drawing.Point(14, 40)
        Me.rdbTrans2.Name = "rdbTrans2"
        Me.rdbTrans2.Size = New System.Drawing.Size(80, 16)
        Me.rdbTrans2.TabIndex = 93
        Me.rdbTrans2.Text = "eij-max|eij|"
        Me.rdbTrans2.UseVisualStyleBackColor = True
        '
        'rdbTrans3
        '
        Me.rdbTrans3.AutoSize = True
        Me.rdbTrans3.Location = New System.Drawing.Point(14, 62)
        Me.rdbTrans3.Name = "rdbTrans3"
        Me.rdbTrans3.Size = New System.Drawing.Size(71, 16)
        Me.rdbTrans3.TabIndex = 94
        Me.rdbTrans3.Text = "線形変換"
        Me.rdbTrans3.UseVisualStyleBackColor = True
        '
        'txtTr1
        '
        Me.txtTr1.Location = New System.Drawing.Point(27, 84)
        Me.txtTr1.Name = "txtTr1"
        Me.txtTr1.Size = New System.Drawing.Size(29, 19)
        Me.txtTr1.TabIndex = 95
        Me.txtTr1.Text = "1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(58, 87)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 12)
        Me.Label5.TabIndex = 96
        Me.Label5.Text = "eij -"
        '
        'txtTr2
        '
        Me.txtTr2.Location = New System.Drawing.Point(85, 84)
        Me.txtTr2.Name = "txtTr2"
        Me.txtTr2.Size = New System.Drawing.Size(29, 19)
        Me.txtTr2.TabIndex = 97
        Me.txtTr2.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(28, 180)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(248, 12)
        Me.Label6.TabIndex = 92
        Me.Label6.Text = "注）親近性=-距離、変換は親近性を使っています。"
        '
        'frmStm_Quant4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(321, 282)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDim)
        Me.Controls.Add(Me.cmdQuant4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmStm_Quant4"
        Me.Text = "多変量解析"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRev2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRev1 As System.Windows.Forms.CheckBox
    Public WithEvents cmdAxis As System.Windows.Forms.Button
    Friend WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDim As System.Windows.Forms.TextBox
    Friend WithEvents cmdQuant4 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbDist2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDist1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTr2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTr1 As System.Windows.Forms.TextBox
    Friend WithEvents rdbTrans3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTrans2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTrans1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
