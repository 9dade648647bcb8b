<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMeta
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdTrans = New System.Windows.Forms.Button()
        Me.cmdATrans = New System.Windows.Forms.Button()
        Me.cmbAfter = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmdHomo = New System.Windows.Forms.Button()
        Me.cmdSResult = New System.Windows.Forms.Button()
        Me.cmdResult = New System.Windows.Forms.Button()
        Me.cmdFPlot = New System.Windows.Forms.Button()
        Me.rdbFlexModel = New System.Windows.Forms.RadioButton()
        Me.rdbFixModel = New System.Windows.Forms.RadioButton()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNo = New System.Windows.Forms.TextBox()
        Me.txtPValue = New System.Windows.Forms.TextBox()
        Me.txtDValue = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdPtoD = New System.Windows.Forms.Button()
        Me.rdbData3 = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "メタ分析"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmdTrans)
        Me.GroupBox2.Controls.Add(Me.cmdATrans)
        Me.GroupBox2.Controls.Add(Me.cmbAfter)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 61)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(172, 122)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "効果量の変換"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "注）変換はエディタで行指定"
        '
        'cmdTrans
        '
        Me.cmdTrans.Location = New System.Drawing.Point(13, 65)
        Me.cmdTrans.Name = "cmdTrans"
        Me.cmdTrans.Size = New System.Drawing.Size(67, 23)
        Me.cmdTrans.TabIndex = 4
        Me.cmdTrans.Text = "変換"
        Me.cmdTrans.UseVisualStyleBackColor = True
        '
        'cmdATrans
        '
        Me.cmdATrans.Location = New System.Drawing.Point(86, 65)
        Me.cmdATrans.Name = "cmdATrans"
        Me.cmdATrans.Size = New System.Drawing.Size(68, 23)
        Me.cmdATrans.TabIndex = 3
        Me.cmdATrans.Text = "一括変換"
        Me.cmdATrans.UseVisualStyleBackColor = True
        '
        'cmbAfter
        '
        Me.cmbAfter.FormattingEnabled = True
        Me.cmbAfter.Location = New System.Drawing.Point(13, 34)
        Me.cmbAfter.Name = "cmbAfter"
        Me.cmbAfter.Size = New System.Drawing.Size(134, 20)
        Me.cmbAfter.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "変換後"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 12)
        Me.Label2.TabIndex = 0
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(291, 25)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(68, 23)
        Me.cmdSet.TabIndex = 17
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdExplain
        '
        Me.cmdExplain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplain.Location = New System.Drawing.Point(220, 25)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplain.Size = New System.Drawing.Size(68, 23)
        Me.cmdExplain.TabIndex = 18
        Me.cmdExplain.Text = "データ書式"
        Me.cmdExplain.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdHomo)
        Me.GroupBox3.Controls.Add(Me.cmdSResult)
        Me.GroupBox3.Controls.Add(Me.cmdResult)
        Me.GroupBox3.Controls.Add(Me.cmdFPlot)
        Me.GroupBox3.Controls.Add(Me.rdbFlexModel)
        Me.GroupBox3.Controls.Add(Me.rdbFixModel)
        Me.GroupBox3.Location = New System.Drawing.Point(220, 61)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(139, 199)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "統計的分析"
        '
        'cmdHomo
        '
        Me.cmdHomo.Location = New System.Drawing.Point(19, 65)
        Me.cmdHomo.Name = "cmdHomo"
        Me.cmdHomo.Size = New System.Drawing.Size(99, 23)
        Me.cmdHomo.TabIndex = 23
        Me.cmdHomo.Text = "研究間比較"
        Me.cmdHomo.UseVisualStyleBackColor = True
        '
        'cmdSResult
        '
        Me.cmdSResult.Location = New System.Drawing.Point(19, 160)
        Me.cmdSResult.Name = "cmdSResult"
        Me.cmdSResult.Size = New System.Drawing.Size(99, 23)
        Me.cmdSResult.TabIndex = 22
        Me.cmdSResult.Text = "研究群間比較"
        Me.cmdSResult.UseVisualStyleBackColor = True
        '
        'cmdResult
        '
        Me.cmdResult.Location = New System.Drawing.Point(20, 97)
        Me.cmdResult.Name = "cmdResult"
        Me.cmdResult.Size = New System.Drawing.Size(99, 23)
        Me.cmdResult.TabIndex = 21
        Me.cmdResult.Text = "メタ分析"
        Me.cmdResult.UseVisualStyleBackColor = True
        '
        'cmdFPlot
        '
        Me.cmdFPlot.Location = New System.Drawing.Point(19, 125)
        Me.cmdFPlot.Name = "cmdFPlot"
        Me.cmdFPlot.Size = New System.Drawing.Size(99, 23)
        Me.cmdFPlot.TabIndex = 20
        Me.cmdFPlot.Text = "フォレストプロット"
        Me.cmdFPlot.UseVisualStyleBackColor = True
        '
        'rdbFlexModel
        '
        Me.rdbFlexModel.AutoSize = True
        Me.rdbFlexModel.Location = New System.Drawing.Point(19, 39)
        Me.rdbFlexModel.Name = "rdbFlexModel"
        Me.rdbFlexModel.Size = New System.Drawing.Size(100, 16)
        Me.rdbFlexModel.TabIndex = 1
        Me.rdbFlexModel.Text = "変量効果モデル"
        Me.rdbFlexModel.UseVisualStyleBackColor = True
        '
        'rdbFixModel
        '
        Me.rdbFixModel.AutoSize = True
        Me.rdbFixModel.Checked = True
        Me.rdbFixModel.Location = New System.Drawing.Point(19, 18)
        Me.rdbFixModel.Name = "rdbFixModel"
        Me.rdbFixModel.Size = New System.Drawing.Size(100, 16)
        Me.rdbFixModel.TabIndex = 0
        Me.rdbFixModel.TabStop = True
        Me.rdbFixModel.Text = "固定効果モデル"
        Me.rdbFixModel.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Location = New System.Drawing.Point(393, 77)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(113, 16)
        Me.rdbData1.TabIndex = 20
        Me.rdbData1.Text = "型・効果量・N から"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Location = New System.Drawing.Point(393, 97)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(129, 16)
        Me.rdbData2.TabIndex = 21
        Me.rdbData2.Text = "型・効果量・分散 から"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 192)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 12)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "データ数"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(67, 192)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 12)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "p値"
        '
        'txtNo
        '
        Me.txtNo.Location = New System.Drawing.Point(18, 207)
        Me.txtNo.Name = "txtNo"
        Me.txtNo.Size = New System.Drawing.Size(36, 19)
        Me.txtNo.TabIndex = 24
        '
        'txtPValue
        '
        Me.txtPValue.Location = New System.Drawing.Point(60, 207)
        Me.txtPValue.Name = "txtPValue"
        Me.txtPValue.Size = New System.Drawing.Size(40, 19)
        Me.txtPValue.TabIndex = 25
        '
        'txtDValue
        '
        Me.txtDValue.Location = New System.Drawing.Point(148, 207)
        Me.txtDValue.Name = "txtDValue"
        Me.txtDValue.Size = New System.Drawing.Size(49, 19)
        Me.txtDValue.TabIndex = 27
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(155, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 12)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "d値"
        '
        'cmdPtoD
        '
        Me.cmdPtoD.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPtoD.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPtoD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPtoD.Location = New System.Drawing.Point(106, 205)
        Me.cmdPtoD.Name = "cmdPtoD"
        Me.cmdPtoD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPtoD.Size = New System.Drawing.Size(36, 23)
        Me.cmdPtoD.TabIndex = 28
        Me.cmdPtoD.Text = "→"
        Me.cmdPtoD.UseVisualStyleBackColor = False
        '
        'rdbData3
        '
        Me.rdbData3.AutoSize = True
        Me.rdbData3.Checked = True
        Me.rdbData3.Location = New System.Drawing.Point(393, 117)
        Me.rdbData3.Name = "rdbData3"
        Me.rdbData3.Size = New System.Drawing.Size(143, 16)
        Me.rdbData3.TabIndex = 29
        Me.rdbData3.TabStop = True
        Me.rdbData3.Text = "型・効果量・分散・N から"
        Me.rdbData3.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 240)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(188, 12)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "注）データは 「型・効果量・分散・N」 に"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 257)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 12)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "　　固定しました。"
        '
        'frmMeta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(377, 282)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.rdbData3)
        Me.Controls.Add(Me.cmdPtoD)
        Me.Controls.Add(Me.txtDValue)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtPValue)
        Me.Controls.Add(Me.txtNo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMeta"
        Me.Text = "多変量解析他"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdATrans As System.Windows.Forms.Button
    Friend WithEvents cmbAfter As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdTrans As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbFixModel As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdbFlexModel As System.Windows.Forms.RadioButton
    Friend WithEvents cmdFPlot As System.Windows.Forms.Button
    Friend WithEvents cmdResult As System.Windows.Forms.Button
    Friend WithEvents cmdSResult As System.Windows.Forms.Button
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdHomo As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtNo As System.Windows.Forms.TextBox
    Friend WithEvents txtPValue As System.Windows.Forms.TextBox
    Friend WithEvents txtDValue As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents cmdPtoD As System.Windows.Forms.Button
    Friend WithEvents rdbData3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
