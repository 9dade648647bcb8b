<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSt_NLinear
    Inherits System.Windows.Forms.Form

    'フォームがオーバーライドしてコンポーネントの一覧をクリーンアップするために dispose を実行します。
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
        Me.txtDim = New System.Windows.Forms.TextBox()
        Me.lblAModel = New System.Windows.Forms.Label()
        Me.cmbModel = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.cmdERScat = New System.Windows.Forms.Button()
        Me.cmdZan = New System.Windows.Forms.Button()
        Me.cmdReg = New System.Windows.Forms.Button()
        Me.cmdRGraph = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.chkTarget = New System.Windows.Forms.CheckBox()
        Me.cmdNewPredict = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "非線形回帰分析"
        '
        'txtDim
        '
        Me.txtDim.Location = New System.Drawing.Point(213, 88)
        Me.txtDim.Name = "txtDim"
        Me.txtDim.Size = New System.Drawing.Size(40, 19)
        Me.txtDim.TabIndex = 84
        Me.txtDim.Text = "2"
        '
        'lblAModel
        '
        Me.lblAModel.Location = New System.Drawing.Point(203, 71)
        Me.lblAModel.Name = "lblAModel"
        Me.lblAModel.Size = New System.Drawing.Size(74, 12)
        Me.lblAModel.TabIndex = 85
        '
        'cmbModel
        '
        Me.cmbModel.FormattingEnabled = True
        Me.cmbModel.Location = New System.Drawing.Point(21, 87)
        Me.cmbModel.Name = "cmbModel"
        Me.cmbModel.Size = New System.Drawing.Size(175, 20)
        Me.cmbModel.TabIndex = 83
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 86
        Me.Label2.Text = "近似法"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(192, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 87
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(22, 110)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(43, 12)
        Me.lblFormula.TabIndex = 88
        Me.lblFormula.Text = "y=a:x+b"
        '
        'cmdERScat
        '
        Me.cmdERScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdERScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdERScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdERScat.Location = New System.Drawing.Point(151, 163)
        Me.cmdERScat.Name = "cmdERScat"
        Me.cmdERScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdERScat.Size = New System.Drawing.Size(114, 23)
        Me.cmdERScat.TabIndex = 91
        Me.cmdERScat.Text = "予測/実測散布図"
        Me.cmdERScat.UseVisualStyleBackColor = False
        '
        'cmdZan
        '
        Me.cmdZan.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZan.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZan.Location = New System.Drawing.Point(21, 163)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZan.Size = New System.Drawing.Size(114, 23)
        Me.cmdZan.TabIndex = 90
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = False
        '
        'cmdReg
        '
        Me.cmdReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReg.Location = New System.Drawing.Point(135, 134)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReg.Size = New System.Drawing.Size(130, 23)
        Me.cmdReg.TabIndex = 89
        Me.cmdReg.Text = "非線形回帰分析"
        Me.cmdReg.UseVisualStyleBackColor = False
        '
        'cmdRGraph
        '
        Me.cmdRGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRGraph.Location = New System.Drawing.Point(151, 192)
        Me.cmdRGraph.Name = "cmdRGraph"
        Me.cmdRGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRGraph.Size = New System.Drawing.Size(114, 23)
        Me.cmdRGraph.TabIndex = 92
        Me.cmdRGraph.Text = "散布図・予測曲線"
        Me.cmdRGraph.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(146, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 12)
        Me.Label3.TabIndex = 93
        Me.Label3.Text = "目的変数を最初に選択"
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(21, 134)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(94, 23)
        Me.cmdScat.TabIndex = 94
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(200, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 95
        Me.Label4.Text = "多項式次数"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(59, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 12)
        Me.Label5.TabIndex = 96
        Me.Label5.Text = "（１説明変数）"
        '
        'txtResult
        '
        Me.txtResult.Location = New System.Drawing.Point(21, 222)
        Me.txtResult.Name = "txtResult"
        Me.txtResult.Size = New System.Drawing.Size(244, 19)
        Me.txtResult.TabIndex = 97
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(54, 198)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(42, 23)
        Me.cmdCopy.TabIndex = 98
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 203)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 99
        Me.Label6.Text = "結果"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(98, 198)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(42, 23)
        Me.cmdClear.TabIndex = 100
        Me.cmdClear.Text = "クリア"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(47, 259)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 102
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdNewPredict
        '
        Me.cmdNewPredict.Location = New System.Drawing.Point(146, 255)
        Me.cmdNewPredict.Name = "cmdNewPredict"
        Me.cmdNewPredict.Size = New System.Drawing.Size(98, 23)
        Me.cmdNewPredict.TabIndex = 101
        Me.cmdNewPredict.Text = "新データ予測"
        Me.cmdNewPredict.UseVisualStyleBackColor = True
        '
        'frmSt_NLinear
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(285, 295)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdNewPredict)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdRGraph)
        Me.Controls.Add(Me.cmdERScat)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.lblFormula)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDim)
        Me.Controls.Add(Me.lblAModel)
        Me.Controls.Add(Me.cmbModel)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSt_NLinear"
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDim As System.Windows.Forms.TextBox
    Friend WithEvents lblAModel As System.Windows.Forms.Label
    Friend WithEvents cmbModel As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Public WithEvents cmdERScat As System.Windows.Forms.Button
    Public WithEvents cmdZan As System.Windows.Forms.Button
    Public WithEvents cmdReg As System.Windows.Forms.Button
    Public WithEvents cmdRGraph As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNewPredict As System.Windows.Forms.Button
End Class
