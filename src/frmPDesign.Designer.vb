<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPDesign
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
        Me.rdbDynamic = New System.Windows.Forms.RadioButton()
        Me.rdbStatic = New System.Windows.Forms.RadioButton()
        Me.cmdPDesign = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSignal = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdRect = New System.Windows.Forms.Button()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdAuxSN = New System.Windows.Forms.Button()
        Me.cmdAuxSen = New System.Windows.Forms.Button()
        Me.cmdGraphSN = New System.Windows.Forms.Button()
        Me.cmdGraphSen = New System.Windows.Forms.Button()
        Me.txtCond = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdCalc = New System.Windows.Forms.Button()
        Me.cmdConfirm = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtBestCond = New System.Windows.Forms.TextBox()
        Me.cmdSNBest = New System.Windows.Forms.Button()
        Me.chkNoRect = New System.Windows.Forms.CheckBox()
        Me.grpAim = New System.Windows.Forms.GroupBox()
        Me.rdbMax = New System.Windows.Forms.RadioButton()
        Me.rdbMin = New System.Windows.Forms.RadioButton()
        Me.rdbZero = New System.Windows.Forms.RadioButton()
        Me.rdbConst = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtC2 = New System.Windows.Forms.TextBox()
        Me.txtC3 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpAim.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "パラメータ設計"
        '
        'rdbDynamic
        '
        Me.rdbDynamic.AutoSize = True
        Me.rdbDynamic.Checked = True
        Me.rdbDynamic.Location = New System.Drawing.Point(16, 48)
        Me.rdbDynamic.Name = "rdbDynamic"
        Me.rdbDynamic.Size = New System.Drawing.Size(59, 16)
        Me.rdbDynamic.TabIndex = 1
        Me.rdbDynamic.TabStop = True
        Me.rdbDynamic.Text = "動特性"
        Me.rdbDynamic.UseVisualStyleBackColor = True
        '
        'rdbStatic
        '
        Me.rdbStatic.AutoSize = True
        Me.rdbStatic.Location = New System.Drawing.Point(16, 66)
        Me.rdbStatic.Name = "rdbStatic"
        Me.rdbStatic.Size = New System.Drawing.Size(59, 16)
        Me.rdbStatic.TabIndex = 2
        Me.rdbStatic.Text = "静特性"
        Me.rdbStatic.UseVisualStyleBackColor = True
        '
        'cmdPDesign
        '
        Me.cmdPDesign.Location = New System.Drawing.Point(313, 60)
        Me.cmdPDesign.Name = "cmdPDesign"
        Me.cmdPDesign.Size = New System.Drawing.Size(90, 23)
        Me.cmdPDesign.TabIndex = 3
        Me.cmdPDesign.Text = "SN比・感度"
        Me.cmdPDesign.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(333, 22)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(70, 23)
        Me.cmdSet.TabIndex = 4
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(237, 22)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(70, 23)
        Me.cmdExplain.TabIndex = 291
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 177)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 292
        Me.Label2.Text = "信号水準数"
        '
        'txtSignal
        '
        Me.txtSignal.Location = New System.Drawing.Point(86, 174)
        Me.txtSignal.Name = "txtSignal"
        Me.txtSignal.Size = New System.Drawing.Size(31, 19)
        Me.txtSignal.TabIndex = 293
        Me.txtSignal.Text = "3"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 146)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 294
        Me.Label3.Text = "制御因子数"
        '
        'cmdRect
        '
        Me.cmdRect.Location = New System.Drawing.Point(217, 60)
        Me.cmdRect.Name = "cmdRect"
        Me.cmdRect.Size = New System.Drawing.Size(90, 23)
        Me.cmdRect.TabIndex = 296
        Me.cmdRect.Text = "直交表作成"
        Me.cmdRect.UseVisualStyleBackColor = True
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(86, 199)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(31, 19)
        Me.txtError.TabIndex = 298
        Me.txtError.Text = "2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 202)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 297
        Me.Label4.Text = "誤差水準数"
        '
        'cmdAuxSN
        '
        Me.cmdAuxSN.Location = New System.Drawing.Point(217, 89)
        Me.cmdAuxSN.Name = "cmdAuxSN"
        Me.cmdAuxSN.Size = New System.Drawing.Size(90, 23)
        Me.cmdAuxSN.TabIndex = 300
        Me.cmdAuxSN.Text = "補助表（SN比）"
        Me.cmdAuxSN.UseVisualStyleBackColor = True
        '
        'cmdAuxSen
        '
        Me.cmdAuxSen.Location = New System.Drawing.Point(217, 118)
        Me.cmdAuxSen.Name = "cmdAuxSen"
        Me.cmdAuxSen.Size = New System.Drawing.Size(90, 23)
        Me.cmdAuxSen.TabIndex = 301
        Me.cmdAuxSen.Text = "補助表（感度）"
        Me.cmdAuxSen.UseVisualStyleBackColor = True
        '
        'cmdGraphSN
        '
        Me.cmdGraphSN.Location = New System.Drawing.Point(313, 89)
        Me.cmdGraphSN.Name = "cmdGraphSN"
        Me.cmdGraphSN.Size = New System.Drawing.Size(90, 23)
        Me.cmdGraphSN.TabIndex = 302
        Me.cmdGraphSN.Text = "グラフ（SN比）"
        Me.cmdGraphSN.UseVisualStyleBackColor = True
        '
        'cmdGraphSen
        '
        Me.cmdGraphSen.Location = New System.Drawing.Point(313, 118)
        Me.cmdGraphSen.Name = "cmdGraphSen"
        Me.cmdGraphSen.Size = New System.Drawing.Size(90, 23)
        Me.cmdGraphSen.TabIndex = 303
        Me.cmdGraphSen.Text = "グラフ（感度）"
        Me.cmdGraphSen.UseVisualStyleBackColor = True
        '
        'txtCond
        '
        Me.txtCond.Location = New System.Drawing.Point(270, 170)
        Me.txtCond.Name = "txtCond"
        Me.txtCond.Size = New System.Drawing.Size(74, 19)
        Me.txtCond.TabIndex = 304
        Me.txtCond.Text = "22222132"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(215, 173)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 305
        Me.Label6.Text = "比較条件"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(348, 173)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 306
        Me.Label7.Text = "（2123…）"
        '
        'cmdCalc
        '
        Me.cmdCalc.Location = New System.Drawing.Point(217, 195)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(90, 23)
        Me.cmdCalc.TabIndex = 307
        Me.cmdCalc.Text = "最適比較"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'cmdConfirm
        '
        Me.cmdConfirm.Location = New System.Drawing.Point(313, 195)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(90, 23)
        Me.cmdConfirm.TabIndex = 308
        Me.cmdConfirm.Text = "再現性確認"
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(215, 149)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 310
        Me.Label9.Text = "最適条件"
        '
        'txtBestCond
        '
        Me.txtBestCond.Location = New System.Drawing.Point(270, 146)
        Me.txtBestCond.Name = "txtBestCond"
        Me.txtBestCond.Size = New System.Drawing.Size(74, 19)
        Me.txtBestCond.TabIndex = 309
        '
        'cmdSNBest
        '
        Me.cmdSNBest.Location = New System.Drawing.Point(350, 144)
        Me.cmdSNBest.Name = "cmdSNBest"
        Me.cmdSNBest.Size = New System.Drawing.Size(53, 23)
        Me.cmdSNBest.TabIndex = 311
        Me.cmdSNBest.Text = "設定"
        Me.cmdSNBest.UseVisualStyleBackColor = True
        '
        'chkNoRect
        '
        Me.chkNoRect.AutoSize = True
        Me.chkNoRect.Location = New System.Drawing.Point(17, 122)
        Me.chkNoRect.Name = "chkNoRect"
        Me.chkNoRect.Size = New System.Drawing.Size(79, 16)
        Me.chkNoRect.TabIndex = 313
        Me.chkNoRect.Text = "直交表なし"
        Me.chkNoRect.UseVisualStyleBackColor = True
        '
        'grpAim
        '
        Me.grpAim.Controls.Add(Me.rdbMax)
        Me.grpAim.Controls.Add(Me.rdbMin)
        Me.grpAim.Controls.Add(Me.rdbZero)
        Me.grpAim.Controls.Add(Me.rdbConst)
        Me.grpAim.Location = New System.Drawing.Point(84, 49)
        Me.grpAim.Name = "grpAim"
        Me.grpAim.Size = New System.Drawing.Size(114, 62)
        Me.grpAim.TabIndex = 314
        Me.grpAim.TabStop = False
        Me.grpAim.Text = "望目特性"
        '
        'rdbMax
        '
        Me.rdbMax.AutoSize = True
        Me.rdbMax.Location = New System.Drawing.Point(55, 40)
        Me.rdbMax.Name = "rdbMax"
        Me.rdbMax.Size = New System.Drawing.Size(47, 16)
        Me.rdbMax.TabIndex = 318
        Me.rdbMax.Text = "望大"
        Me.rdbMax.UseVisualStyleBackColor = True
        '
        'rdbMin
        '
        Me.rdbMin.AutoSize = True
        Me.rdbMin.Location = New System.Drawing.Point(6, 40)
        Me.rdbMin.Name = "rdbMin"
        Me.rdbMin.Size = New System.Drawing.Size(47, 16)
        Me.rdbMin.TabIndex = 317
        Me.rdbMin.Text = "望小"
        Me.rdbMin.UseVisualStyleBackColor = True
        '
        'rdbZero
        '
        Me.rdbZero.AutoSize = True
        Me.rdbZero.Location = New System.Drawing.Point(55, 18)
        Me.rdbZero.Name = "rdbZero"
        Me.rdbZero.Size = New System.Drawing.Size(42, 16)
        Me.rdbZero.TabIndex = 316
        Me.rdbZero.Text = "ゼロ"
        Me.rdbZero.UseVisualStyleBackColor = True
        '
        'rdbConst
        '
        Me.rdbConst.AutoSize = True
        Me.rdbConst.Checked = True
        Me.rdbConst.Location = New System.Drawing.Point(6, 18)
        Me.rdbConst.Name = "rdbConst"
        Me.rdbConst.Size = New System.Drawing.Size(47, 16)
        Me.rdbConst.TabIndex = 315
        Me.rdbConst.TabStop = True
        Me.rdbConst.Text = "一般"
        Me.rdbConst.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(88, 146)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(13, 12)
        Me.Label5.TabIndex = 318
        Me.Label5.Text = "2:"
        '
        'txtC2
        '
        Me.txtC2.Location = New System.Drawing.Point(105, 143)
        Me.txtC2.Name = "txtC2"
        Me.txtC2.Size = New System.Drawing.Size(24, 19)
        Me.txtC2.TabIndex = 319
        Me.txtC2.Text = "8"
        '
        'txtC3
        '
        Me.txtC3.Location = New System.Drawing.Point(155, 143)
        Me.txtC3.Name = "txtC3"
        Me.txtC3.Size = New System.Drawing.Size(24, 19)
        Me.txtC3.TabIndex = 321
        Me.txtC3.Text = "0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(138, 146)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 12)
        Me.Label8.TabIndex = 320
        Me.Label8.Text = "3:"
        '
        'frmPDesign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 233)
        Me.Controls.Add(Me.txtC3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtC2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.grpAim)
        Me.Controls.Add(Me.rdbDynamic)
        Me.Controls.Add(Me.rdbStatic)
        Me.Controls.Add(Me.chkNoRect)
        Me.Controls.Add(Me.cmdSNBest)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtBestCond)
        Me.Controls.Add(Me.cmdConfirm)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtCond)
        Me.Controls.Add(Me.cmdGraphSen)
        Me.Controls.Add(Me.cmdGraphSN)
        Me.Controls.Add(Me.cmdAuxSen)
        Me.Controls.Add(Me.cmdAuxSN)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdRect)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSignal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdPDesign)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPDesign"
        Me.Text = "品質管理"
        Me.grpAim.ResumeLayout(False)
        Me.grpAim.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbDynamic As System.Windows.Forms.RadioButton
    Friend WithEvents rdbStatic As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPDesign As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSignal As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdRect As System.Windows.Forms.Button
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdAuxSN As System.Windows.Forms.Button
    Friend WithEvents cmdAuxSen As System.Windows.Forms.Button
    Friend WithEvents cmdGraphSN As System.Windows.Forms.Button
    Friend WithEvents cmdGraphSen As System.Windows.Forms.Button
    Friend WithEvents txtCond As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdCalc As System.Windows.Forms.Button
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtBestCond As System.Windows.Forms.TextBox
    Friend WithEvents cmdSNBest As System.Windows.Forms.Button
    Friend WithEvents chkNoRect As System.Windows.Forms.CheckBox
    Friend WithEvents grpAim As System.Windows.Forms.GroupBox
    Friend WithEvents rdbMax As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMin As System.Windows.Forms.RadioButton
    Friend WithEvents rdbZero As System.Windows.Forms.RadioButton
    Friend WithEvents rdbConst As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtC2 As System.Windows.Forms.TextBox
    Friend WithEvents txtC3 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
