<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSolver
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdEquation As System.Windows.Forms.Button
    Friend WithEvents txtVar1 As System.Windows.Forms.TextBox
    Friend WithEvents txtVar2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtRand As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents txtAns As System.Windows.Forms.TextBox
    Friend WithEvents txtLoop As System.Windows.Forms.TextBox
    Friend WithEvents txtDiff As System.Windows.Forms.TextBox
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents txtEquation As System.Windows.Forms.TextBox
    Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
    Friend WithEvents cmdToGrid As System.Windows.Forms.Button
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents rdbComplex As System.Windows.Forms.RadioButton
    Friend WithEvents rdbReal As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtVar1 = New System.Windows.Forms.TextBox
        Me.txtVar2 = New System.Windows.Forms.TextBox
        Me.cmdEquation = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtRand = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtError = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtDiff = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtAns = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtLoop = New System.Windows.Forms.TextBox
        Me.chkSeed = New System.Windows.Forms.CheckBox
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtEquation = New System.Windows.Forms.TextBox
        Me.cmdFromGrid = New System.Windows.Forms.Button
        Me.cmdToGrid = New System.Windows.Forms.Button
        Me.cmdPaste = New System.Windows.Forms.Button
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.rdbComplex = New System.Windows.Forms.RadioButton
        Me.rdbReal = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "方程式ソルバー"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "初期値探索範囲"
        '
        'txtVar1
        '
        Me.txtVar1.Location = New System.Drawing.Point(26, 64)
        Me.txtVar1.Name = "txtVar1"
        Me.txtVar1.Size = New System.Drawing.Size(48, 19)
        Me.txtVar1.TabIndex = 5
        Me.txtVar1.Tag = "0"
        Me.txtVar1.Text = "-10"
        '
        'txtVar2
        '
        Me.txtVar2.Location = New System.Drawing.Point(96, 64)
        Me.txtVar2.Name = "txtVar2"
        Me.txtVar2.Size = New System.Drawing.Size(48, 19)
        Me.txtVar2.TabIndex = 6
        Me.txtVar2.Tag = ""
        Me.txtVar2.Text = "10"
        '
        'cmdEquation
        '
        Me.cmdEquation.Location = New System.Drawing.Point(219, 333)
        Me.cmdEquation.Name = "cmdEquation"
        Me.cmdEquation.Size = New System.Drawing.Size(104, 24)
        Me.cmdEquation.TabIndex = 8
        Me.cmdEquation.Text = "方程式の解"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(74, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(22, 16)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "～"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(158, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "乱数発生回数"
        '
        'txtRand
        '
        Me.txtRand.Location = New System.Drawing.Point(184, 64)
        Me.txtRand.Name = "txtRand"
        Me.txtRand.Size = New System.Drawing.Size(48, 19)
        Me.txtRand.TabIndex = 21
        Me.txtRand.Text = "100"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(96, 96)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "収束値"
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(98, 113)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(56, 19)
        Me.txtError.TabIndex = 23
        Me.txtError.Text = "0.00001"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 96)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "微分分割値"
        '
        'txtDiff
        '
        Me.txtDiff.Location = New System.Drawing.Point(26, 113)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(56, 19)
        Me.txtDiff.TabIndex = 25
        Me.txtDiff.Text = "0.001"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(240, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 16)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "解識別値"
        '
        'txtAns
        '
        Me.txtAns.Location = New System.Drawing.Point(242, 113)
        Me.txtAns.Name = "txtAns"
        Me.txtAns.Size = New System.Drawing.Size(56, 19)
        Me.txtAns.TabIndex = 27
        Me.txtAns.Text = "0.0001"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(168, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "ループ回数"
        '
        'txtLoop
        '
        Me.txtLoop.Location = New System.Drawing.Point(170, 113)
        Me.txtLoop.Name = "txtLoop"
        Me.txtLoop.Size = New System.Drawing.Size(56, 19)
        Me.txtLoop.TabIndex = 29
        Me.txtLoop.Text = "100"
        '
        'chkSeed
        '
        Me.chkSeed.Checked = True
        Me.chkSeed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSeed.Location = New System.Drawing.Point(280, 69)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 73
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(286, 45)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(37, 19)
        Me.txtSeed.TabIndex = 72
        Me.txtSeed.Text = "1"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(244, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 16)
        Me.Label16.TabIndex = 71
        Me.Label16.Text = "Seed"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEquation
        '
        Me.txtEquation.Location = New System.Drawing.Point(26, 147)
        Me.txtEquation.Multiline = True
        Me.txtEquation.Name = "txtEquation"
        Me.txtEquation.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEquation.Size = New System.Drawing.Size(297, 141)
        Me.txtEquation.TabIndex = 74
        Me.txtEquation.WordWrap = False
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(98, 334)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdFromGrid.TabIndex = 78
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(26, 334)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdToGrid.TabIndex = 77
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(100, 305)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(64, 23)
        Me.cmdPaste.TabIndex = 76
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(26, 305)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(66, 23)
        Me.cmdCopy.TabIndex = 75
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'rdbComplex
        '
        Me.rdbComplex.AutoSize = True
        Me.rdbComplex.Location = New System.Drawing.Point(264, 308)
        Me.rdbComplex.Name = "rdbComplex"
        Me.rdbComplex.Size = New System.Drawing.Size(59, 16)
        Me.rdbComplex.TabIndex = 80
        Me.rdbComplex.Text = "複素数"
        Me.rdbComplex.UseVisualStyleBackColor = True
        '
        'rdbReal
        '
        Me.rdbReal.AutoSize = True
        Me.rdbReal.Checked = True
        Me.rdbReal.Location = New System.Drawing.Point(211, 308)
        Me.rdbReal.Name = "rdbReal"
        Me.rdbReal.Size = New System.Drawing.Size(47, 16)
        Me.rdbReal.TabIndex = 79
        Me.rdbReal.TabStop = True
        Me.rdbReal.Text = "実数"
        Me.rdbReal.UseVisualStyleBackColor = True
        '
        'frmSolver
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(348, 373)
        Me.Controls.Add(Me.rdbComplex)
        Me.Controls.Add(Me.rdbReal)
        Me.Controls.Add(Me.cmdFromGrid)
        Me.Controls.Add(Me.cmdToGrid)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.txtEquation)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtLoop)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtAns)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtDiff)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtRand)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmdEquation)
        Me.Controls.Add(Me.txtVar2)
        Me.Controls.Add(Me.txtVar1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSolver"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "方程式ソルバー"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
