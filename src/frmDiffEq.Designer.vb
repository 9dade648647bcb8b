<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiffEq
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
        Me.txtEquation = New System.Windows.Forms.TextBox()
        Me.txtLoop = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.cmdISolve = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.cmdToGrid = New System.Windows.Forms.Button()
        Me.cmdFromGrid = New System.Windows.Forms.Button()
        Me.txtInit = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMes = New System.Windows.Forms.TextBox()
        Me.lblXAxis = New System.Windows.Forms.Label()
        Me.cmbXAxis = New System.Windows.Forms.ComboBox()
        Me.cmbYAxis = New System.Windows.Forms.ComboBox()
        Me.lblYAxis = New System.Windows.Forms.Label()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.txtStart = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtEnd = New System.Windows.Forms.TextBox()
        Me.pgbRun = New System.Windows.Forms.ProgressBar()
        Me.lblDiff = New System.Windows.Forms.Label()
        Me.chkTAdd = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdIDisp = New System.Windows.Forms.Button()
        Me.cmdRep = New System.Windows.Forms.Button()
        Me.rdbInitial = New System.Windows.Forms.RadioButton()
        Me.rdbBoundary = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbZAxis = New System.Windows.Forms.ComboBox()
        Me.lblZAxis = New System.Windows.Forms.Label()
        Me.chk3D = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "常微分方程式"
        '
        'txtEquation
        '
        Me.txtEquation.Location = New System.Drawing.Point(15, 47)
        Me.txtEquation.Multiline = True
        Me.txtEquation.Name = "txtEquation"
        Me.txtEquation.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEquation.Size = New System.Drawing.Size(394, 113)
        Me.txtEquation.TabIndex = 1
        Me.txtEquation.WordWrap = False
        '
        'txtLoop
        '
        Me.txtLoop.Location = New System.Drawing.Point(86, 334)
        Me.txtLoop.Name = "txtLoop"
        Me.txtLoop.Size = New System.Drawing.Size(47, 19)
        Me.txtLoop.TabIndex = 38
        Me.txtLoop.Text = "100"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(84, 315)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 16)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "ループ"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(140, 234)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 16)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "差分値"
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(32, 334)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(44, 19)
        Me.txtError.TabIndex = 32
        Me.txtError.Text = "0.00001"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(30, 315)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "収束値"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(140, 211)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "分割数"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(197, 208)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(36, 19)
        Me.txtDiv.TabIndex = 42
        Me.txtDiv.Text = "1000"
        '
        'cmdISolve
        '
        Me.cmdISolve.Location = New System.Drawing.Point(331, 310)
        Me.cmdISolve.Name = "cmdISolve"
        Me.cmdISolve.Size = New System.Drawing.Size(78, 23)
        Me.cmdISolve.TabIndex = 44
        Me.cmdISolve.Text = "解"
        Me.cmdISolve.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(15, 172)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(66, 23)
        Me.cmdCopy.TabIndex = 45
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(87, 172)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(64, 23)
        Me.cmdPaste.TabIndex = 46
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(175, 172)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdToGrid.TabIndex = 47
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(247, 172)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdFromGrid.TabIndex = 48
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'txtInit
        '
        Me.txtInit.Location = New System.Drawing.Point(141, 334)
        Me.txtInit.Name = "txtInit"
        Me.txtInit.Size = New System.Drawing.Size(43, 19)
        Me.txtInit.TabIndex = 50
        Me.txtInit.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(139, 315)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "初期値"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 265)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 51
        Me.Label4.Text = "描画間隔"
        '
        'txtMes
        '
        Me.txtMes.Location = New System.Drawing.Point(76, 262)
        Me.txtMes.Name = "txtMes"
        Me.txtMes.Size = New System.Drawing.Size(30, 19)
        Me.txtMes.TabIndex = 52
        Me.txtMes.Text = "1"
        '
        'lblXAxis
        '
        Me.lblXAxis.AutoSize = True
        Me.lblXAxis.Location = New System.Drawing.Point(249, 211)
        Me.lblXAxis.Name = "lblXAxis"
        Me.lblXAxis.Size = New System.Drawing.Size(27, 12)
        Me.lblXAxis.TabIndex = 53
        Me.lblXAxis.Text = "x 軸"
        '
        'cmbXAxis
        '
        Me.cmbXAxis.FormattingEnabled = True
        Me.cmbXAxis.Location = New System.Drawing.Point(282, 208)
        Me.cmbXAxis.Name = "cmbXAxis"
        Me.cmbXAxis.Size = New System.Drawing.Size(66, 20)
        Me.cmbXAxis.TabIndex = 54
        '
        'cmbYAxis
        '
        Me.cmbYAxis.FormattingEnabled = True
        Me.cmbYAxis.Location = New System.Drawing.Point(282, 231)
        Me.cmbYAxis.Name = "cmbYAxis"
        Me.cmbYAxis.Size = New System.Drawing.Size(66, 20)
        Me.cmbYAxis.TabIndex = 56
        '
        'lblYAxis
        '
        Me.lblYAxis.AutoSize = True
        Me.lblYAxis.Location = New System.Drawing.Point(249, 234)
        Me.lblYAxis.Name = "lblYAxis"
        Me.lblYAxis.Size = New System.Drawing.Size(27, 12)
        Me.lblYAxis.TabIndex = 55
        Me.lblYAxis.Text = "y 軸"
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(354, 205)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(55, 23)
        Me.cmdLoad.TabIndex = 57
        Me.cmdLoad.Text = "読込"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'txtStart
        '
        Me.txtStart.Location = New System.Drawing.Point(26, 230)
        Me.txtStart.Name = "txtStart"
        Me.txtStart.Size = New System.Drawing.Size(38, 19)
        Me.txtStart.TabIndex = 59
        Me.txtStart.Text = "0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 211)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "実行区間"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(66, 233)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "～"
        '
        'txtEnd
        '
        Me.txtEnd.Location = New System.Drawing.Point(88, 230)
        Me.txtEnd.Name = "txtEnd"
        Me.txtEnd.Size = New System.Drawing.Size(38, 19)
        Me.txtEnd.TabIndex = 61
        Me.txtEnd.Text = "10"
        '
        'pgbRun
        '
        Me.pgbRun.Location = New System.Drawing.Point(19, 286)
        Me.pgbRun.Name = "pgbRun"
        Me.pgbRun.Size = New System.Drawing.Size(204, 17)
        Me.pgbRun.TabIndex = 63
        '
        'lblDiff
        '
        Me.lblDiff.AutoSize = True
        Me.lblDiff.Location = New System.Drawing.Point(198, 234)
        Me.lblDiff.Name = "lblDiff"
        Me.lblDiff.Size = New System.Drawing.Size(25, 12)
        Me.lblDiff.TabIndex = 64
        Me.lblDiff.Text = "0.01"
        '
        'chkTAdd
        '
        Me.chkTAdd.AutoSize = True
        Me.chkTAdd.Location = New System.Drawing.Point(175, 264)
        Me.chkTAdd.Name = "chkTAdd"
        Me.chkTAdd.Size = New System.Drawing.Size(48, 16)
        Me.chkTAdd.TabIndex = 137
        Me.chkTAdd.Text = "追加"
        Me.chkTAdd.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 337)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 12)
        Me.Label9.TabIndex = 138
        Me.Label9.Text = "（"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(187, 338)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 12)
        Me.Label10.TabIndex = 139
        Me.Label10.Text = "）"
        '
        'cmdIDisp
        '
        Me.cmdIDisp.Location = New System.Drawing.Point(244, 309)
        Me.cmdIDisp.Name = "cmdIDisp"
        Me.cmdIDisp.Size = New System.Drawing.Size(78, 23)
        Me.cmdIDisp.TabIndex = 140
        Me.cmdIDisp.Text = "再描画"
        Me.cmdIDisp.UseVisualStyleBackColor = True
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(343, 17)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(66, 23)
        Me.cmdRep.TabIndex = 143
        Me.cmdRep.Text = "解説"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'rdbInitial
        '
        Me.rdbInitial.AutoSize = True
        Me.rdbInitial.Checked = True
        Me.rdbInitial.Location = New System.Drawing.Point(244, 287)
        Me.rdbInitial.Name = "rdbInitial"
        Me.rdbInitial.Size = New System.Drawing.Size(83, 16)
        Me.rdbInitial.TabIndex = 144
        Me.rdbInitial.TabStop = True
        Me.rdbInitial.Text = "初期値問題"
        Me.rdbInitial.UseVisualStyleBackColor = True
        '
        'rdbBoundary
        '
        Me.rdbBoundary.AutoSize = True
        Me.rdbBoundary.Location = New System.Drawing.Point(331, 287)
        Me.rdbBoundary.Name = "rdbBoundary"
        Me.rdbBoundary.Size = New System.Drawing.Size(83, 16)
        Me.rdbBoundary.TabIndex = 145
        Me.rdbBoundary.Text = "境界値問題"
        Me.rdbBoundary.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(74, 375)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(293, 12)
        Me.Label13.TabIndex = 146
        Me.Label13.Text = "境界値問題には制約があります。[解説]を参考にして下さい。"
        '
        'cmbZAxis
        '
        Me.cmbZAxis.FormattingEnabled = True
        Me.cmbZAxis.Location = New System.Drawing.Point(282, 254)
        Me.cmbZAxis.Name = "cmbZAxis"
        Me.cmbZAxis.Size = New System.Drawing.Size(66, 20)
        Me.cmbZAxis.TabIndex = 149
        '
        'lblZAxis
        '
        Me.lblZAxis.AutoSize = True
        Me.lblZAxis.Location = New System.Drawing.Point(249, 257)
        Me.lblZAxis.Name = "lblZAxis"
        Me.lblZAxis.Size = New System.Drawing.Size(26, 12)
        Me.lblZAxis.TabIndex = 148
        Me.lblZAxis.Text = "z 軸"
        '
        'chk3D
        '
        Me.chk3D.AutoSize = True
        Me.chk3D.Location = New System.Drawing.Point(355, 256)
        Me.chk3D.Name = "chk3D"
        Me.chk3D.Size = New System.Drawing.Size(54, 16)
        Me.chk3D.TabIndex = 150
        Me.chk3D.Text = "3次元"
        Me.chk3D.UseVisualStyleBackColor = True
        '
        'frmDiffEq
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 402)
        Me.Controls.Add(Me.chk3D)
        Me.Controls.Add(Me.cmbZAxis)
        Me.Controls.Add(Me.lblZAxis)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.rdbBoundary)
        Me.Controls.Add(Me.rdbInitial)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.cmdIDisp)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.chkTAdd)
        Me.Controls.Add(Me.lblDiff)
        Me.Controls.Add(Me.pgbRun)
        Me.Controls.Add(Me.txtEnd)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtStart)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.cmbYAxis)
        Me.Controls.Add(Me.lblYAxis)
        Me.Controls.Add(Me.cmbXAxis)
        Me.Controls.Add(Me.lblXAxis)
        Me.Controls.Add(Me.txtMes)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtInit)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdFromGrid)
        Me.Controls.Add(Me.cmdToGrid)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdISolve)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLoop)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtEquation)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmDiffEq"
        Me.Text = "数学"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEquation As System.Windows.Forms.TextBox
    Friend WithEvents txtLoop As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents cmdISolve As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents cmdToGrid As System.Windows.Forms.Button
    Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
    Friend WithEvents txtInit As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMes As System.Windows.Forms.TextBox
    Friend WithEvents lblXAxis As System.Windows.Forms.Label
    Friend WithEvents cmbXAxis As System.Windows.Forms.ComboBox
    Friend WithEvents cmbYAxis As System.Windows.Forms.ComboBox
    Friend WithEvents lblYAxis As System.Windows.Forms.Label
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents txtStart As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtEnd As System.Windows.Forms.TextBox
    Friend WithEvents pgbRun As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDiff As System.Windows.Forms.Label
    Friend WithEvents chkTAdd As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdIDisp As System.Windows.Forms.Button
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents rdbInitial As System.Windows.Forms.RadioButton
    Friend WithEvents rdbBoundary As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbZAxis As System.Windows.Forms.ComboBox
    Friend WithEvents lblZAxis As System.Windows.Forms.Label
    Friend WithEvents chk3D As System.Windows.Forms.CheckBox
End Class
