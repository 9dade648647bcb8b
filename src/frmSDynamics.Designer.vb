<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSDynamics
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdGOutput = New System.Windows.Forms.Button()
        Me.cmdGInput = New System.Windows.Forms.Button()
        Me.cmdGEdit = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtDataPage = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtFreq = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkSeed = New System.Windows.Forms.CheckBox()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMaxcount = New System.Windows.Forms.TextBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.lblCat = New System.Windows.Forms.Label()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbBox = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdInput = New System.Windows.Forms.Button()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.cmdRelation = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMod = New System.Windows.Forms.TextBox()
        Me.rdbNew = New System.Windows.Forms.RadioButton()
        Me.rdbAdd = New System.Windows.Forms.RadioButton()
        Me.cmbDisp = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDisp = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.rdbGraph = New System.Windows.Forms.RadioButton()
        Me.rdbGrid = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdRep = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDot = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtDt = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "システムダイナミクス"
        '
        'cmdGOutput
        '
        Me.cmdGOutput.Location = New System.Drawing.Point(24, 147)
        Me.cmdGOutput.Name = "cmdGOutput"
        Me.cmdGOutput.Size = New System.Drawing.Size(97, 23)
        Me.cmdGOutput.TabIndex = 130
        Me.cmdGOutput.Text = "グラフィック出力"
        Me.cmdGOutput.UseVisualStyleBackColor = True
        '
        'cmdGInput
        '
        Me.cmdGInput.Location = New System.Drawing.Point(24, 118)
        Me.cmdGInput.Name = "cmdGInput"
        Me.cmdGInput.Size = New System.Drawing.Size(97, 23)
        Me.cmdGInput.TabIndex = 129
        Me.cmdGInput.Text = "グリッド出力"
        Me.cmdGInput.UseVisualStyleBackColor = True
        '
        'cmdGEdit
        '
        Me.cmdGEdit.Location = New System.Drawing.Point(24, 89)
        Me.cmdGEdit.Name = "cmdGEdit"
        Me.cmdGEdit.Size = New System.Drawing.Size(97, 23)
        Me.cmdGEdit.TabIndex = 128
        Me.cmdGEdit.Text = "グラフィックエディタ"
        Me.cmdGEdit.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(68, 62)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 133
        Me.Label13.Text = "頁目"
        '
        'txtDataPage
        '
        Me.txtDataPage.Location = New System.Drawing.Point(24, 59)
        Me.txtDataPage.Name = "txtDataPage"
        Me.txtDataPage.Size = New System.Drawing.Size(38, 19)
        Me.txtDataPage.TabIndex = 132
        Me.txtDataPage.Text = "1"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(22, 41)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 12)
        Me.Label12.TabIndex = 131
        Me.Label12.Text = "データページ"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFreq)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.chkSeed)
        Me.GroupBox1.Controls.Add(Me.txtSeed)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(133, 65)
        Me.GroupBox1.TabIndex = 134
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "乱数"
        '
        'txtFreq
        '
        Me.txtFreq.AcceptsReturn = True
        Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreq.Location = New System.Drawing.Point(69, 17)
        Me.txtFreq.MaxLength = 0
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreq.Size = New System.Drawing.Size(40, 19)
        Me.txtFreq.TabIndex = 36
        Me.txtFreq.Text = "1"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(57, 16)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "実行回数"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(79, 41)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 35
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(41, 39)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 34
        Me.txtSeed.Text = "1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Seed"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(170, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 135
        Me.Label2.Text = "処理回数"
        '
        'txtMaxcount
        '
        Me.txtMaxcount.Location = New System.Drawing.Point(228, 107)
        Me.txtMaxcount.Name = "txtMaxcount"
        Me.txtMaxcount.Size = New System.Drawing.Size(50, 19)
        Me.txtMaxcount.TabIndex = 136
        Me.txtMaxcount.Text = "30"
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(294, 332)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(72, 23)
        Me.cmdTest.TabIndex = 10
        Me.cmdTest.Text = "試行"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'lblCat
        '
        Me.lblCat.AutoSize = True
        Me.lblCat.Location = New System.Drawing.Point(186, 310)
        Me.lblCat.Name = "lblCat"
        Me.lblCat.Size = New System.Drawing.Size(29, 12)
        Me.lblCat.TabIndex = 9
        Me.lblCat.Text = "種類"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(66, 334)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(212, 19)
        Me.txtValue.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 337)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 12)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "式・値"
        '
        'cmbBox
        '
        Me.cmbBox.FormattingEnabled = True
        Me.cmbBox.Location = New System.Drawing.Point(66, 307)
        Me.cmbBox.Name = "cmbBox"
        Me.cmbBox.Size = New System.Drawing.Size(114, 20)
        Me.cmbBox.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 310)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "仮編集"
        '
        'cmdInput
        '
        Me.cmdInput.Location = New System.Drawing.Point(293, 78)
        Me.cmdInput.Name = "cmdInput"
        Me.cmdInput.Size = New System.Drawing.Size(72, 23)
        Me.cmdInput.TabIndex = 2
        Me.cmdInput.Text = "読込"
        Me.cmdInput.UseVisualStyleBackColor = True
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(293, 107)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(72, 23)
        Me.cmdRun.TabIndex = 138
        Me.cmdRun.Text = "実行"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'cmdRelation
        '
        Me.cmdRelation.Location = New System.Drawing.Point(293, 137)
        Me.cmdRelation.Name = "cmdRelation"
        Me.cmdRelation.Size = New System.Drawing.Size(72, 23)
        Me.cmdRelation.TabIndex = 141
        Me.cmdRelation.Text = "関係確認"
        Me.cmdRelation.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(169, 203)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 142
        Me.Label4.Text = "目盛間隔"
        '
        'txtMod
        '
        Me.txtMod.Location = New System.Drawing.Point(228, 200)
        Me.txtMod.Name = "txtMod"
        Me.txtMod.Size = New System.Drawing.Size(30, 19)
        Me.txtMod.TabIndex = 143
        Me.txtMod.Text = "5"
        '
        'rdbNew
        '
        Me.rdbNew.AutoSize = True
        Me.rdbNew.Checked = True
        Me.rdbNew.Location = New System.Drawing.Point(268, 168)
        Me.rdbNew.Name = "rdbNew"
        Me.rdbNew.Size = New System.Drawing.Size(47, 16)
        Me.rdbNew.TabIndex = 144
        Me.rdbNew.TabStop = True
        Me.rdbNew.Text = "新規"
        Me.rdbNew.UseVisualStyleBackColor = True
        '
        'rdbAdd
        '
        Me.rdbAdd.AutoSize = True
        Me.rdbAdd.Location = New System.Drawing.Point(319, 168)
        Me.rdbAdd.Name = "rdbAdd"
        Me.rdbAdd.Size = New System.Drawing.Size(47, 16)
        Me.rdbAdd.TabIndex = 145
        Me.rdbAdd.Text = "追加"
        Me.rdbAdd.UseVisualStyleBackColor = True
        '
        'cmbDisp
        '
        Me.cmbDisp.FormattingEnabled = True
        Me.cmbDisp.Location = New System.Drawing.Point(173, 80)
        Me.cmbDisp.Name = "cmbDisp"
        Me.cmbDisp.Size = New System.Drawing.Size(114, 20)
        Me.cmbDisp.TabIndex = 149
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(138, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 148
        Me.Label8.Text = "表示"
        '
        'txtDisp
        '
        Me.txtDisp.Location = New System.Drawing.Point(228, 155)
        Me.txtDisp.Name = "txtDisp"
        Me.txtDisp.Size = New System.Drawing.Size(30, 19)
        Me.txtDisp.TabIndex = 151
        Me.txtDisp.Text = "1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(169, 158)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 150
        Me.Label11.Text = "描画間隔"
        '
        'rdbGraph
        '
        Me.rdbGraph.AutoSize = True
        Me.rdbGraph.Checked = True
        Me.rdbGraph.Location = New System.Drawing.Point(12, 12)
        Me.rdbGraph.Name = "rdbGraph"
        Me.rdbGraph.Size = New System.Drawing.Size(88, 16)
        Me.rdbGraph.TabIndex = 154
        Me.rdbGraph.TabStop = True
        Me.rdbGraph.Text = "グラフィックから"
        Me.rdbGraph.UseVisualStyleBackColor = True
        '
        'rdbGrid
        '
        Me.rdbGrid.AutoSize = True
        Me.rdbGrid.Location = New System.Drawing.Point(111, 12)
        Me.rdbGrid.Name = "rdbGrid"
        Me.rdbGrid.Size = New System.Drawing.Size(73, 16)
        Me.rdbGrid.TabIndex = 155
        Me.rdbGrid.Text = "グリッドから"
        Me.rdbGrid.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbGraph)
        Me.GroupBox2.Controls.Add(Me.rdbGrid)
        Me.GroupBox2.Location = New System.Drawing.Point(171, 34)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(194, 34)
        Me.GroupBox2.TabIndex = 156
        Me.GroupBox2.TabStop = False
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(293, 197)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(72, 23)
        Me.cmdRep.TabIndex = 159
        Me.cmdRep.Text = "解説"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(170, 231)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(192, 12)
        Me.Label6.TabIndex = 160
        Me.Label6.Text = "注）利用の前に必ず解説を見て下さい。"
        '
        'txtDot
        '
        Me.txtDot.Location = New System.Drawing.Point(228, 178)
        Me.txtDot.Name = "txtDot"
        Me.txtDot.Size = New System.Drawing.Size(30, 19)
        Me.txtDot.TabIndex = 162
        Me.txtDot.Text = "1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(169, 181)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 161
        Me.Label7.Text = "点間隔"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(170, 131)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 12)
        Me.Label14.TabIndex = 163
        Me.Label14.Text = "刻み幅 dt"
        '
        'txtDt
        '
        Me.txtDt.Location = New System.Drawing.Point(228, 128)
        Me.txtDt.Name = "txtDt"
        Me.txtDt.Size = New System.Drawing.Size(50, 19)
        Me.txtDt.TabIndex = 164
        Me.txtDt.Text = "1"
        '
        'frmSDynamics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 261)
        Me.Controls.Add(Me.txtDt)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtDot)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtDisp)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.cmbDisp)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.rdbAdd)
        Me.Controls.Add(Me.rdbNew)
        Me.Controls.Add(Me.txtMod)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdRelation)
        Me.Controls.Add(Me.lblCat)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdInput)
        Me.Controls.Add(Me.cmbBox)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMaxcount)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtDataPage)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmdGOutput)
        Me.Controls.Add(Me.cmdGInput)
        Me.Controls.Add(Me.cmdGEdit)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSDynamics"
        Me.Text = "OR"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdGOutput As System.Windows.Forms.Button
    Friend WithEvents cmdGInput As System.Windows.Forms.Button
    Friend WithEvents cmdGEdit As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtDataPage As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents txtFreq As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMaxcount As System.Windows.Forms.TextBox
    Friend WithEvents cmdInput As System.Windows.Forms.Button
    Friend WithEvents cmbBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents cmdRelation As System.Windows.Forms.Button
    Friend WithEvents lblCat As System.Windows.Forms.Label
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMod As System.Windows.Forms.TextBox
    Friend WithEvents rdbNew As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAdd As System.Windows.Forms.RadioButton
    Friend WithEvents cmbDisp As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDisp As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents rdbGraph As System.Windows.Forms.RadioButton
    Friend WithEvents rdbGrid As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDot As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtDt As System.Windows.Forms.TextBox
End Class
