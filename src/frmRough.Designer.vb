<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRough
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRough))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdVar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbReduct = New System.Windows.Forms.Button()
        Me.cmdUnder = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDTDisp1 = New System.Windows.Forms.CheckBox()
        Me.cmdDReduct = New System.Windows.Forms.Button()
        Me.cmbDClass = New System.Windows.Forms.ComboBox()
        Me.cmdInput = New System.Windows.Forms.Button()
        Me.cmdDRule = New System.Windows.Forms.Button()
        Me.cmdDMatrix = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkExpansion = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkDTDisp2 = New System.Windows.Forms.CheckBox()
        Me.txtCINo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdDRule2 = New System.Windows.Forms.Button()
        Me.cmbDClass2 = New System.Windows.Forms.ComboBox()
        Me.cmdInput2 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtNItem = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdbCIDisp2 = New System.Windows.Forms.RadioButton()
        Me.rdbCIDisp1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(25, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ラフ集合分析"
        '
        'cmdVar
        '
        Me.cmdVar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVar.Location = New System.Drawing.Point(226, 26)
        Me.cmdVar.Name = "cmdVar"
        Me.cmdVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVar.Size = New System.Drawing.Size(73, 25)
        Me.cmdVar.TabIndex = 1
        Me.cmdVar.Text = "変数選択"
        Me.cmdVar.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(163, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "決定クラスを最初に選択して下さい。"
        '
        'cmbReduct
        '
        Me.cmbReduct.Location = New System.Drawing.Point(198, 85)
        Me.cmbReduct.Name = "cmbReduct"
        Me.cmbReduct.Size = New System.Drawing.Size(111, 23)
        Me.cmbReduct.TabIndex = 3
        Me.cmbReduct.Text = "情報表縮約"
        Me.cmbReduct.UseVisualStyleBackColor = True
        '
        'cmdUnder
        '
        Me.cmdUnder.Location = New System.Drawing.Point(20, 21)
        Me.cmdUnder.Name = "cmdUnder"
        Me.cmdUnder.Size = New System.Drawing.Size(111, 23)
        Me.cmdUnder.TabIndex = 4
        Me.cmdUnder.Text = "下近似/上近似"
        Me.cmdUnder.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDTDisp1)
        Me.GroupBox1.Controls.Add(Me.cmdDReduct)
        Me.GroupBox1.Controls.Add(Me.cmbDClass)
        Me.GroupBox1.Controls.Add(Me.cmdInput)
        Me.GroupBox1.Controls.Add(Me.cmdDRule)
        Me.GroupBox1.Controls.Add(Me.cmdDMatrix)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmdUnder)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 121)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(153, 218)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "決定表（１決定クラス）"
        '
        'chkDTDisp1
        '
        Me.chkDTDisp1.AutoSize = True
        Me.chkDTDisp1.Checked = True
        Me.chkDTDisp1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDTDisp1.Location = New System.Drawing.Point(22, 156)
        Me.chkDTDisp1.Name = "chkDTDisp1"
        Me.chkDTDisp1.Size = New System.Drawing.Size(94, 16)
        Me.chkDTDisp1.TabIndex = 20
        Me.chkDTDisp1.Text = "適合表の表示"
        Me.chkDTDisp1.UseVisualStyleBackColor = True
        '
        'cmdDReduct
        '
        Me.cmdDReduct.Location = New System.Drawing.Point(20, 50)
        Me.cmdDReduct.Name = "cmdDReduct"
        Me.cmdDReduct.Size = New System.Drawing.Size(111, 23)
        Me.cmdDReduct.TabIndex = 13
        Me.cmdDReduct.Text = "決定表縮約"
        Me.cmdDReduct.UseVisualStyleBackColor = True
        '
        'cmbDClass
        '
        Me.cmbDClass.FormattingEnabled = True
        Me.cmbDClass.Location = New System.Drawing.Point(20, 100)
        Me.cmbDClass.Name = "cmbDClass"
        Me.cmbDClass.Size = New System.Drawing.Size(66, 20)
        Me.cmbDClass.TabIndex = 12
        '
        'cmdInput
        '
        Me.cmdInput.Location = New System.Drawing.Point(92, 99)
        Me.cmdInput.Name = "cmdInput"
        Me.cmdInput.Size = New System.Drawing.Size(39, 20)
        Me.cmdInput.TabIndex = 11
        Me.cmdInput.Text = "読込"
        Me.cmdInput.UseVisualStyleBackColor = True
        '
        'cmdDRule
        '
        Me.cmdDRule.Location = New System.Drawing.Point(20, 176)
        Me.cmdDRule.Name = "cmdDRule"
        Me.cmdDRule.Size = New System.Drawing.Size(111, 23)
        Me.cmdDRule.TabIndex = 10
        Me.cmdDRule.Text = "決定ルール"
        Me.cmdDRule.UseVisualStyleBackColor = True
        '
        'cmdDMatrix
        '
        Me.cmdDMatrix.Location = New System.Drawing.Point(20, 126)
        Me.cmdDMatrix.Name = "cmdDMatrix"
        Me.cmdDMatrix.Size = New System.Drawing.Size(111, 23)
        Me.cmdDMatrix.TabIndex = 9
        Me.cmdDMatrix.Text = "決定行列"
        Me.cmdDMatrix.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "決定クラス"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkExpansion)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.chkDTDisp2)
        Me.GroupBox2.Controls.Add(Me.txtCINo)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.cmdDRule2)
        Me.GroupBox2.Controls.Add(Me.cmbDClass2)
        Me.GroupBox2.Controls.Add(Me.cmdInput2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtNItem)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(180, 121)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(148, 218)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "決定表（複数決定者）"
        '
        'chkExpansion
        '
        Me.chkExpansion.AutoSize = True
        Me.chkExpansion.Location = New System.Drawing.Point(21, 166)
        Me.chkExpansion.Name = "chkExpansion"
        Me.chkExpansion.Size = New System.Drawing.Size(78, 16)
        Me.chkExpansion.TabIndex = 22
        Me.chkExpansion.Text = "拡張ルール"
        Me.chkExpansion.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 190)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(125, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "ルールの併合はしません。"
        '
        'chkDTDisp2
        '
        Me.chkDTDisp2.AutoSize = True
        Me.chkDTDisp2.Checked = True
        Me.chkDTDisp2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDTDisp2.Location = New System.Drawing.Point(21, 115)
        Me.chkDTDisp2.Name = "chkDTDisp2"
        Me.chkDTDisp2.Size = New System.Drawing.Size(94, 16)
        Me.chkDTDisp2.TabIndex = 19
        Me.chkDTDisp2.Text = "適合表の表示"
        Me.chkDTDisp2.UseVisualStyleBackColor = True
        '
        'txtCINo
        '
        Me.txtCINo.Location = New System.Drawing.Point(97, 90)
        Me.txtCINo.Name = "txtCINo"
        Me.txtCINo.Size = New System.Drawing.Size(32, 19)
        Me.txtCINo.TabIndex = 18
        Me.txtCINo.Text = "30"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 12)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "C.I.平均上位"
        '
        'cmdDRule2
        '
        Me.cmdDRule2.Location = New System.Drawing.Point(18, 137)
        Me.cmdDRule2.Name = "cmdDRule2"
        Me.cmdDRule2.Size = New System.Drawing.Size(111, 23)
        Me.cmdDRule2.TabIndex = 16
        Me.cmdDRule2.Text = "決定ルール"
        Me.cmdDRule2.UseVisualStyleBackColor = True
        '
        'cmbDClass2
        '
        Me.cmbDClass2.FormattingEnabled = True
        Me.cmbDClass2.Location = New System.Drawing.Point(18, 59)
        Me.cmbDClass2.Name = "cmbDClass2"
        Me.cmbDClass2.Size = New System.Drawing.Size(66, 20)
        Me.cmbDClass2.TabIndex = 15
        '
        'cmdInput2
        '
        Me.cmdInput2.Location = New System.Drawing.Point(90, 58)
        Me.cmdInput2.Name = "cmdInput2"
        Me.cmdInput2.Size = New System.Drawing.Size(39, 20)
        Me.cmdInput2.TabIndex = 14
        Me.cmdInput2.Text = "読込"
        Me.cmdInput2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 12)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "決定クラス"
        '
        'txtNItem
        '
        Me.txtNItem.Location = New System.Drawing.Point(74, 21)
        Me.txtNItem.Name = "txtNItem"
        Me.txtNItem.Size = New System.Drawing.Size(50, 19)
        Me.txtNItem.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "決定者数"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdbCIDisp2)
        Me.GroupBox3.Controls.Add(Me.rdbCIDisp1)
        Me.GroupBox3.Location = New System.Drawing.Point(18, 51)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(131, 43)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "C.I.表示"
        '
        'rdbCIDisp2
        '
        Me.rdbCIDisp2.AutoSize = True
        Me.rdbCIDisp2.Location = New System.Drawing.Point(69, 18)
        Me.rdbCIDisp2.Name = "rdbCIDisp2"
        Me.rdbCIDisp2.Size = New System.Drawing.Size(47, 16)
        Me.rdbCIDisp2.TabIndex = 8
        Me.rdbCIDisp2.Text = "小数"
        Me.rdbCIDisp2.UseVisualStyleBackColor = True
        '
        'rdbCIDisp1
        '
        Me.rdbCIDisp1.AutoSize = True
        Me.rdbCIDisp1.Checked = True
        Me.rdbCIDisp1.Location = New System.Drawing.Point(16, 18)
        Me.rdbCIDisp1.Name = "rdbCIDisp1"
        Me.rdbCIDisp1.Size = New System.Drawing.Size(47, 16)
        Me.rdbCIDisp1.TabIndex = 8
        Me.rdbCIDisp1.TabStop = True
        Me.rdbCIDisp1.Text = "分数"
        Me.rdbCIDisp1.UseVisualStyleBackColor = True
        '
        'frmRough
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 352)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmbReduct)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdVar)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRough"
        Me.Text = "意思決定支援"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdVar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbReduct As System.Windows.Forms.Button
    Friend WithEvents cmdUnder As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdDMatrix As System.Windows.Forms.Button
    Friend WithEvents cmdDRule As System.Windows.Forms.Button
    Friend WithEvents cmdInput As System.Windows.Forms.Button
    Friend WithEvents cmbDClass As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtNItem As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCINo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdDRule2 As System.Windows.Forms.Button
    Friend WithEvents cmbDClass2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdInput2 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkDTDisp2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbCIDisp2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCIDisp1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdDReduct As System.Windows.Forms.Button
    Friend WithEvents chkExpansion As System.Windows.Forms.CheckBox
    Friend WithEvents chkDTDisp1 As System.Windows.Forms.CheckBox
End Class
