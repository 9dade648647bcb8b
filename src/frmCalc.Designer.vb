<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalc
    Inherits System.Windows.Forms.Form

    'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナに必要です。
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtPrec As System.Windows.Forms.TextBox
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents txtAns As System.Windows.Forms.TextBox
    Public WithEvents cmdOutput As System.Windows.Forms.Button
    Public WithEvents txtCalc As System.Windows.Forms.TextBox
    Friend WithEvents lblAns As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbVarName As System.Windows.Forms.ComboBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents rdbReal As System.Windows.Forms.RadioButton
    Friend WithEvents rdbComplex As System.Windows.Forms.RadioButton
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmbHistory As System.Windows.Forms.ComboBox
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkDispExp As System.Windows.Forms.CheckBox
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkDispFrac As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSample As System.Windows.Forms.Button
    Friend WithEvents chkRange As System.Windows.Forms.CheckBox

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalc))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPrec = New System.Windows.Forms.TextBox()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.txtAns = New System.Windows.Forms.TextBox()
        Me.cmdOutput = New System.Windows.Forms.Button()
        Me.txtCalc = New System.Windows.Forms.TextBox()
        Me.lblAns = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbVarName = New System.Windows.Forms.ComboBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.rdbReal = New System.Windows.Forms.RadioButton()
        Me.rdbComplex = New System.Windows.Forms.RadioButton()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmbHistory = New System.Windows.Forms.ComboBox()
        Me.chkSeed = New System.Windows.Forms.CheckBox()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkDispExp = New System.Windows.Forms.CheckBox()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkDispFrac = New System.Windows.Forms.CheckBox()
        Me.chkRange = New System.Windows.Forms.CheckBox()
        Me.cmdSample = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtPrec
        '
        Me.txtPrec.AcceptsReturn = True
        Me.txtPrec.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrec.Location = New System.Drawing.Point(82, 90)
        Me.txtPrec.MaxLength = 0
        Me.txtPrec.Name = "txtPrec"
        Me.txtPrec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrec.Size = New System.Drawing.Size(37, 19)
        Me.txtPrec.TabIndex = 5
        Me.txtPrec.Text = "3"
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(203, 162)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(48, 20)
        Me.cmdReset.TabIndex = 3
        Me.cmdReset.Text = "更新"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'txtAns
        '
        Me.txtAns.AcceptsReturn = True
        Me.txtAns.BackColor = System.Drawing.SystemColors.Window
        Me.txtAns.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAns.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAns.Location = New System.Drawing.Point(144, 255)
        Me.txtAns.MaxLength = 0
        Me.txtAns.Name = "txtAns"
        Me.txtAns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAns.Size = New System.Drawing.Size(222, 19)
        Me.txtAns.TabIndex = 10
        '
        'cmdOutput
        '
        Me.cmdOutput.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOutput.Location = New System.Drawing.Point(235, 104)
        Me.cmdOutput.Name = "cmdOutput"
        Me.cmdOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOutput.Size = New System.Drawing.Size(131, 23)
        Me.cmdOutput.TabIndex = 6
        Me.cmdOutput.Text = "計算"
        Me.cmdOutput.UseVisualStyleBackColor = False
        '
        'txtCalc
        '
        Me.txtCalc.AcceptsReturn = True
        Me.txtCalc.BackColor = System.Drawing.SystemColors.Window
        Me.txtCalc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCalc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCalc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCalc.Location = New System.Drawing.Point(70, 134)
        Me.txtCalc.MaxLength = 0
        Me.txtCalc.Name = "txtCalc"
        Me.txtCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCalc.Size = New System.Drawing.Size(296, 20)
        Me.txtCalc.TabIndex = 4
        '
        'lblAns
        '
        Me.lblAns.BackColor = System.Drawing.SystemColors.Control
        Me.lblAns.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAns.Location = New System.Drawing.Point(35, 258)
        Me.lblAns.Name = "lblAns"
        Me.lblAns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAns.Size = New System.Drawing.Size(103, 15)
        Me.lblAns.TabIndex = 9
        Me.lblAns.Text = "逆ポーランド（参考）"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(23, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(41, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "数式 ="
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(49, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "計算"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(24, 165)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 12)
        Me.Label12.TabIndex = 56
        Me.Label12.Text = "変数名代入"
        '
        'cmbVarName
        '
        Me.cmbVarName.FormattingEnabled = True
        Me.cmbVarName.Location = New System.Drawing.Point(90, 162)
        Me.cmbVarName.Name = "cmbVarName"
        Me.cmbVarName.Size = New System.Drawing.Size(107, 20)
        Me.cmbVarName.TabIndex = 55
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(322, 160)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(44, 23)
        Me.cmdClear.TabIndex = 57
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'rdbReal
        '
        Me.rdbReal.AutoSize = True
        Me.rdbReal.Checked = True
        Me.rdbReal.Location = New System.Drawing.Point(26, 45)
        Me.rdbReal.Name = "rdbReal"
        Me.rdbReal.Size = New System.Drawing.Size(47, 16)
        Me.rdbReal.TabIndex = 58
        Me.rdbReal.TabStop = True
        Me.rdbReal.Text = "実数"
        Me.rdbReal.UseVisualStyleBackColor = True
        '
        'rdbComplex
        '
        Me.rdbComplex.AutoSize = True
        Me.rdbComplex.Location = New System.Drawing.Point(90, 45)
        Me.rdbComplex.Name = "rdbComplex"
        Me.rdbComplex.Size = New System.Drawing.Size(59, 16)
        Me.rdbComplex.TabIndex = 59
        Me.rdbComplex.Text = "複素数"
        Me.rdbComplex.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.Location = New System.Drawing.Point(257, 198)
        Me.txtResult.Name = "txtResult"
        Me.txtResult.Size = New System.Drawing.Size(109, 19)
        Me.txtResult.TabIndex = 60
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(198, 201)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 61
        Me.Label13.Text = "単独結果"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(35, 230)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 66
        Me.Label17.Text = "履歴"
        '
        'cmbHistory
        '
        Me.cmbHistory.FormattingEnabled = True
        Me.cmbHistory.Location = New System.Drawing.Point(70, 227)
        Me.cmbHistory.Name = "cmbHistory"
        Me.cmbHistory.Size = New System.Drawing.Size(296, 20)
        Me.cmbHistory.TabIndex = 67
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(128, 69)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 70
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(82, 67)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(37, 19)
        Me.txtSeed.TabIndex = 69
        Me.txtSeed.Text = "1"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(24, 70)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(58, 16)
        Me.Label19.TabIndex = 68
        Me.Label19.Text = "乱数Seed"
        '
        'chkDispExp
        '
        Me.chkDispExp.AutoSize = True
        Me.chkDispExp.Location = New System.Drawing.Point(128, 92)
        Me.chkDispExp.Name = "chkDispExp"
        Me.chkDispExp.Size = New System.Drawing.Size(72, 16)
        Me.chkDispExp.TabIndex = 71
        Me.chkDispExp.Text = "指数表示"
        Me.chkDispExp.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(250, 38)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(116, 23)
        Me.cmdHelp.TabIndex = 72
        Me.cmdHelp.Text = "関数と定数参照"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 73
        Me.Label3.Text = "小数桁数"
        '
        'chkDispFrac
        '
        Me.chkDispFrac.AutoSize = True
        Me.chkDispFrac.Location = New System.Drawing.Point(128, 111)
        Me.chkDispFrac.Name = "chkDispFrac"
        Me.chkDispFrac.Size = New System.Drawing.Size(72, 16)
        Me.chkDispFrac.TabIndex = 75
        Me.chkDispFrac.Text = "分数表示"
        Me.chkDispFrac.UseVisualStyleBackColor = True
        '
        'chkRange
        '
        Me.chkRange.AutoSize = True
        Me.chkRange.Location = New System.Drawing.Point(270, 82)
        Me.chkRange.Name = "chkRange"
        Me.chkRange.Size = New System.Drawing.Size(96, 16)
        Me.chkRange.TabIndex = 76
        Me.chkRange.Text = "出力範囲指定"
        Me.chkRange.UseVisualStyleBackColor = True
        '
        'cmdSample
        '
        Me.cmdSample.Location = New System.Drawing.Point(270, 160)
        Me.cmdSample.Name = "cmdSample"
        Me.cmdSample.Size = New System.Drawing.Size(46, 23)
        Me.cmdSample.TabIndex = 77
        Me.cmdSample.Text = "例"
        Me.cmdSample.UseVisualStyleBackColor = True
        '
        'frmCalc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(395, 293)
        Me.Controls.Add(Me.cmdSample)
        Me.Controls.Add(Me.chkRange)
        Me.Controls.Add(Me.chkDispFrac)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.chkDispExp)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.cmbHistory)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.rdbComplex)
        Me.Controls.Add(Me.rdbReal)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmbVarName)
        Me.Controls.Add(Me.txtPrec)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.txtAns)
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.txtCalc)
        Me.Controls.Add(Me.lblAns)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(360, 6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalc"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "ツール"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
