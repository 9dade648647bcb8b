<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBayesSet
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
        Me.chkSeed = New System.Windows.Forms.CheckBox()
        Me.txtUse = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtAband = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtStd1 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtEps = New System.Windows.Forms.TextBox()
        Me.txtLmax = New System.Windows.Forms.TextBox()
        Me.rdbMethod3 = New System.Windows.Forms.RadioButton()
        Me.rdbMethod1 = New System.Windows.Forms.RadioButton()
        Me.rdbMethod2 = New System.Windows.Forms.RadioButton()
        Me.cmdBayseEst1 = New System.Windows.Forms.Button()
        Me.cmdBayesEst2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.cmdInit = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(121, 42)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 199
        Me.chkSeed.Text = "自動"
        '
        'txtUse
        '
        Me.txtUse.AcceptsReturn = True
        Me.txtUse.BackColor = System.Drawing.SystemColors.Window
        Me.txtUse.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUse.Location = New System.Drawing.Point(118, 85)
        Me.txtUse.MaxLength = 0
        Me.txtUse.Name = "txtUse"
        Me.txtUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUse.Size = New System.Drawing.Size(51, 19)
        Me.txtUse.TabIndex = 198
        Me.txtUse.Text = "10000"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(43, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 12)
        Me.Label11.TabIndex = 197
        Me.Label11.Text = "利用乱数数"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAband
        '
        Me.txtAband.AcceptsReturn = True
        Me.txtAband.BackColor = System.Drawing.SystemColors.Window
        Me.txtAband.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAband.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAband.Location = New System.Drawing.Point(118, 63)
        Me.txtAband.MaxLength = 0
        Me.txtAband.Name = "txtAband"
        Me.txtAband.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAband.Size = New System.Drawing.Size(51, 19)
        Me.txtAband.TabIndex = 196
        Me.txtAband.Text = "1000"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(43, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 12)
        Me.Label10.TabIndex = 195
        Me.Label10.Text = "初期棄却数"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSeed
        '
        Me.txtSeed.AcceptsReturn = True
        Me.txtSeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtSeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSeed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSeed.Location = New System.Drawing.Point(76, 40)
        Me.txtSeed.MaxLength = 0
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSeed.Size = New System.Drawing.Size(35, 19)
        Me.txtSeed.TabIndex = 193
        Me.txtSeed.Text = "1"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(10, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(62, 18)
        Me.Label9.TabIndex = 194
        Me.Label9.Text = "乱数Seed"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtStd1
        '
        Me.txtStd1.AcceptsReturn = True
        Me.txtStd1.BackColor = System.Drawing.SystemColors.Window
        Me.txtStd1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStd1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStd1.Location = New System.Drawing.Point(97, 36)
        Me.txtStd1.MaxLength = 0
        Me.txtStd1.Name = "txtStd1"
        Me.txtStd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStd1.Size = New System.Drawing.Size(32, 19)
        Me.txtStd1.TabIndex = 202
        Me.txtStd1.Text = "0.05"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(34, 39)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 201
        Me.Label12.Text = "酔歩偏差"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtEps)
        Me.GroupBox1.Controls.Add(Me.txtLmax)
        Me.GroupBox1.Controls.Add(Me.rdbMethod3)
        Me.GroupBox1.Controls.Add(Me.rdbMethod1)
        Me.GroupBox1.Controls.Add(Me.rdbMethod2)
        Me.GroupBox1.Controls.Add(Me.txtStd1)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 115)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(157, 135)
        Me.GroupBox1.TabIndex = 203
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "乱数発生法"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(89, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 12)
        Me.Label2.TabIndex = 205
        Me.Label2.Text = "L"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 203
        Me.Label3.Text = "ε"
        '
        'txtEps
        '
        Me.txtEps.AcceptsReturn = True
        Me.txtEps.BackColor = System.Drawing.SystemColors.Window
        Me.txtEps.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEps.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEps.Location = New System.Drawing.Point(44, 83)
        Me.txtEps.MaxLength = 0
        Me.txtEps.Name = "txtEps"
        Me.txtEps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEps.Size = New System.Drawing.Size(33, 19)
        Me.txtEps.TabIndex = 204
        Me.txtEps.Text = "0.05"
        '
        'txtLmax
        '
        Me.txtLmax.AcceptsReturn = True
        Me.txtLmax.BackColor = System.Drawing.SystemColors.Window
        Me.txtLmax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLmax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLmax.Location = New System.Drawing.Point(105, 83)
        Me.txtLmax.MaxLength = 0
        Me.txtLmax.Name = "txtLmax"
        Me.txtLmax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLmax.Size = New System.Drawing.Size(33, 19)
        Me.txtLmax.TabIndex = 206
        Me.txtLmax.Text = "10"
        '
        'rdbMethod3
        '
        Me.rdbMethod3.AutoSize = True
        Me.rdbMethod3.Location = New System.Drawing.Point(13, 108)
        Me.rdbMethod3.Name = "rdbMethod3"
        Me.rdbMethod3.Size = New System.Drawing.Size(107, 16)
        Me.rdbMethod3.TabIndex = 167
        Me.rdbMethod3.Text = "自然共役分布法"
        Me.rdbMethod3.UseVisualStyleBackColor = True
        '
        'rdbMethod1
        '
        Me.rdbMethod1.AutoSize = True
        Me.rdbMethod1.Checked = True
        Me.rdbMethod1.Location = New System.Drawing.Point(13, 18)
        Me.rdbMethod1.Name = "rdbMethod1"
        Me.rdbMethod1.Size = New System.Drawing.Size(139, 16)
        Me.rdbMethod1.TabIndex = 165
        Me.rdbMethod1.TabStop = True
        Me.rdbMethod1.Text = "Metropolis-Hastings法"
        Me.rdbMethod1.UseVisualStyleBackColor = True
        '
        'rdbMethod2
        '
        Me.rdbMethod2.AutoSize = True
        Me.rdbMethod2.Location = New System.Drawing.Point(13, 61)
        Me.rdbMethod2.Name = "rdbMethod2"
        Me.rdbMethod2.Size = New System.Drawing.Size(116, 16)
        Me.rdbMethod2.TabIndex = 166
        Me.rdbMethod2.Text = "Hamiltonian MC法"
        Me.rdbMethod2.UseVisualStyleBackColor = True
        '
        'cmdBayseEst1
        '
        Me.cmdBayseEst1.Location = New System.Drawing.Point(249, 28)
        Me.cmdBayseEst1.Name = "cmdBayseEst1"
        Me.cmdBayseEst1.Size = New System.Drawing.Size(129, 23)
        Me.cmdBayseEst1.TabIndex = 204
        Me.cmdBayseEst1.Text = "比率のベイズ推定"
        Me.cmdBayseEst1.UseVisualStyleBackColor = True
        '
        'cmdBayesEst2
        '
        Me.cmdBayesEst2.Location = New System.Drawing.Point(249, 57)
        Me.cmdBayesEst2.Name = "cmdBayesEst2"
        Me.cmdBayesEst2.Size = New System.Drawing.Size(129, 23)
        Me.cmdBayesEst2.TabIndex = 205
        Me.cmdBayesEst2.Text = "平均のベイズ推定"
        Me.cmdBayesEst2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(249, 86)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(129, 23)
        Me.Button3.TabIndex = 206
        Me.Button3.Text = "ベイズ検定"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(249, 115)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(129, 23)
        Me.Button4.TabIndex = 207
        Me.Button4.Text = "ベイズ回帰分析"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'cmdInit
        '
        Me.cmdInit.Location = New System.Drawing.Point(249, 144)
        Me.cmdInit.Name = "cmdInit"
        Me.cmdInit.Size = New System.Drawing.Size(66, 23)
        Me.cmdInit.TabIndex = 208
        Me.cmdInit.Text = "初期設定"
        Me.cmdInit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 209
        Me.Label1.Text = "条件設定"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(121, 11)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(48, 23)
        Me.cmdSet.TabIndex = 210
        Me.cmdSet.Text = "OK"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'frmBayesSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(182, 262)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdInit)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.cmdBayesEst2)
        Me.Controls.Add(Me.cmdBayseEst1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.txtUse)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtAband)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmBayesSet"
        Me.Text = "ベイズ統計設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Public WithEvents txtUse As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents txtAband As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtSeed As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtStd1 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbMethod1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMethod2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdBayseEst1 As System.Windows.Forms.Button
    Friend WithEvents cmdBayesEst2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents rdbMethod3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtEps As System.Windows.Forms.TextBox
    Public WithEvents txtLmax As System.Windows.Forms.TextBox
    Friend WithEvents cmdInit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
End Class
