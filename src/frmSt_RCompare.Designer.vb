<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSt_RCompare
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
        Me.txtPr = New System.Windows.Forms.TextBox()
        Me.txtR2 = New System.Windows.Forms.TextBox()
        Me.txtR1 = New System.Windows.Forms.TextBox()
        Me.txtN = New System.Windows.Forms.TextBox()
        Me.cmdArrow = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtB0 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtA0 = New System.Windows.Forms.TextBox()
        Me.txtR0 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdCReg = New System.Windows.Forms.Button()
        Me.cmdCCorrel = New System.Windows.Forms.Button()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.txtCPr = New System.Windows.Forms.TextBox()
        Me.txtCR1 = New System.Windows.Forms.TextBox()
        Me.txtCN1 = New System.Windows.Forms.TextBox()
        Me.cmdArrow2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdCCorrel2 = New System.Windows.Forms.Button()
        Me.cmdCReg2 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCR2 = New System.Windows.Forms.TextBox()
        Me.txtCN2 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cmdArrowE = New System.Windows.Forms.Button()
        Me.txtRMin = New System.Windows.Forms.TextBox()
        Me.txtRMax = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPr
        '
        Me.txtPr.Location = New System.Drawing.Point(285, 82)
        Me.txtPr.Name = "txtPr"
        Me.txtPr.Size = New System.Drawing.Size(46, 19)
        Me.txtPr.TabIndex = 51
        '
        'txtR2
        '
        Me.txtR2.Location = New System.Drawing.Point(190, 82)
        Me.txtR2.Name = "txtR2"
        Me.txtR2.Size = New System.Drawing.Size(33, 19)
        Me.txtR2.TabIndex = 49
        Me.txtR2.Text = "0"
        '
        'txtR1
        '
        Me.txtR1.Location = New System.Drawing.Point(133, 82)
        Me.txtR1.Name = "txtR1"
        Me.txtR1.Size = New System.Drawing.Size(33, 19)
        Me.txtR1.TabIndex = 47
        '
        'txtN
        '
        Me.txtN.Location = New System.Drawing.Point(86, 82)
        Me.txtN.Name = "txtN"
        Me.txtN.Size = New System.Drawing.Size(32, 19)
        Me.txtN.TabIndex = 45
        '
        'cmdArrow
        '
        Me.cmdArrow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdArrow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdArrow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdArrow.Location = New System.Drawing.Point(231, 80)
        Me.cmdArrow.Name = "cmdArrow"
        Me.cmdArrow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdArrow.Size = New System.Drawing.Size(37, 23)
        Me.cmdArrow.TabIndex = 52
        Me.cmdArrow.Text = "→"
        Me.cmdArrow.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(272, 85)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(11, 12)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "p"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(171, 85)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(15, 12)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "r0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(122, 85)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(9, 12)
        Me.Label11.TabIndex = 46
        Me.Label11.Text = "r"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 85)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "簡易計算"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(1294, 305)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 12)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "2群比較も可能"
        '
        'txtB0
        '
        Me.txtB0.Location = New System.Drawing.Point(239, 48)
        Me.txtB0.Name = "txtB0"
        Me.txtB0.Size = New System.Drawing.Size(33, 19)
        Me.txtB0.TabIndex = 42
        Me.txtB0.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(223, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 12)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = "b"
        '
        'txtA0
        '
        Me.txtA0.Location = New System.Drawing.Point(184, 48)
        Me.txtA0.Name = "txtA0"
        Me.txtA0.Size = New System.Drawing.Size(33, 19)
        Me.txtA0.TabIndex = 40
        Me.txtA0.Text = "0"
        '
        'txtR0
        '
        Me.txtR0.Location = New System.Drawing.Point(184, 20)
        Me.txtR0.Name = "txtR0"
        Me.txtR0.Size = New System.Drawing.Size(33, 19)
        Me.txtR0.TabIndex = 39
        Me.txtR0.Text = "0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(125, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 12)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "比較値  a"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(125, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "比較値  r"
        '
        'cmdCReg
        '
        Me.cmdCReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCReg.Location = New System.Drawing.Point(15, 46)
        Me.cmdCReg.Name = "cmdCReg"
        Me.cmdCReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCReg.Size = New System.Drawing.Size(97, 23)
        Me.cmdCReg.TabIndex = 36
        Me.cmdCReg.Text = "回帰式比較"
        Me.cmdCReg.UseVisualStyleBackColor = False
        '
        'cmdCCorrel
        '
        Me.cmdCCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCCorrel.Location = New System.Drawing.Point(15, 18)
        Me.cmdCCorrel.Name = "cmdCCorrel"
        Me.cmdCCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCCorrel.Size = New System.Drawing.Size(97, 23)
        Me.cmdCCorrel.TabIndex = 35
        Me.cmdCCorrel.Text = "相関係数比較"
        Me.cmdCCorrel.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Checked = True
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(22, 65)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(147, 16)
        Me.optData2.TabIndex = 55
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから（2列ずつ）"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(22, 45)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(112, 16)
        Me.optData1.TabIndex = 54
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(14, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(121, 23)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "相関と回帰比較"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(289, 42)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 56
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'txtCPr
        '
        Me.txtCPr.Location = New System.Drawing.Point(252, 62)
        Me.txtCPr.Name = "txtCPr"
        Me.txtCPr.Size = New System.Drawing.Size(46, 19)
        Me.txtCPr.TabIndex = 64
        '
        'txtCR1
        '
        Me.txtCR1.Location = New System.Drawing.Point(150, 51)
        Me.txtCR1.Name = "txtCR1"
        Me.txtCR1.Size = New System.Drawing.Size(33, 19)
        Me.txtCR1.TabIndex = 60
        '
        'txtCN1
        '
        Me.txtCN1.Location = New System.Drawing.Point(92, 51)
        Me.txtCN1.Name = "txtCN1"
        Me.txtCN1.Size = New System.Drawing.Size(32, 19)
        Me.txtCN1.TabIndex = 58
        '
        'cmdArrow2
        '
        Me.cmdArrow2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdArrow2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdArrow2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdArrow2.Location = New System.Drawing.Point(193, 60)
        Me.cmdArrow2.Name = "cmdArrow2"
        Me.cmdArrow2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdArrow2.Size = New System.Drawing.Size(37, 23)
        Me.cmdArrow2.TabIndex = 65
        Me.cmdArrow2.Text = "→"
        Me.cmdArrow2.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(239, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 12)
        Me.Label2.TabIndex = 63
        Me.Label2.Text = "p"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(132, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 12)
        Me.Label4.TabIndex = 59
        Me.Label4.Text = "r1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "簡易計算"
        '
        'cmdCCorrel2
        '
        Me.cmdCCorrel2.Location = New System.Drawing.Point(16, 18)
        Me.cmdCCorrel2.Name = "cmdCCorrel2"
        Me.cmdCCorrel2.Size = New System.Drawing.Size(108, 23)
        Me.cmdCCorrel2.TabIndex = 68
        Me.cmdCCorrel2.Text = "2群相関係数比較"
        Me.cmdCCorrel2.UseVisualStyleBackColor = True
        '
        'cmdCReg2
        '
        Me.cmdCReg2.Location = New System.Drawing.Point(133, 18)
        Me.cmdCReg2.Name = "cmdCReg2"
        Me.cmdCReg2.Size = New System.Drawing.Size(107, 23)
        Me.cmdCReg2.TabIndex = 69
        Me.cmdCReg2.Text = "多群回帰式比較"
        Me.cmdCReg2.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(72, 54)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 12)
        Me.Label16.TabIndex = 70
        Me.Label16.Text = "n1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(72, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "n2"
        '
        'txtCR2
        '
        Me.txtCR2.Location = New System.Drawing.Point(150, 73)
        Me.txtCR2.Name = "txtCR2"
        Me.txtCR2.Size = New System.Drawing.Size(33, 19)
        Me.txtCR2.TabIndex = 73
        '
        'txtCN2
        '
        Me.txtCN2.Location = New System.Drawing.Point(92, 73)
        Me.txtCN2.Name = "txtCN2"
        Me.txtCN2.Size = New System.Drawing.Size(32, 19)
        Me.txtCN2.TabIndex = 71
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(132, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(15, 12)
        Me.Label17.TabIndex = 72
        Me.Label17.Text = "r2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.cmdArrowE)
        Me.GroupBox1.Controls.Add(Me.txtRMin)
        Me.GroupBox1.Controls.Add(Me.txtRMax)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmdCCorrel)
        Me.GroupBox1.Controls.Add(Me.cmdCReg)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtR0)
        Me.GroupBox1.Controls.Add(Me.txtA0)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtB0)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.cmdArrow)
        Me.GroupBox1.Controls.Add(Me.txtN)
        Me.GroupBox1.Controls.Add(Me.txtR1)
        Me.GroupBox1.Controls.Add(Me.txtR2)
        Me.GroupBox1.Controls.Add(Me.txtPr)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 90)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 139)
        Me.GroupBox1.TabIndex = 75
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "指定値との比較"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(250, 112)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(39, 12)
        Me.Label19.TabIndex = 80
        Me.Label19.Text = "<=r0<="
        '
        'cmdArrowE
        '
        Me.cmdArrowE.BackColor = System.Drawing.SystemColors.Control
        Me.cmdArrowE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdArrowE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdArrowE.Location = New System.Drawing.Point(164, 107)
        Me.cmdArrowE.Name = "cmdArrowE"
        Me.cmdArrowE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdArrowE.Size = New System.Drawing.Size(37, 23)
        Me.cmdArrowE.TabIndex = 82
        Me.cmdArrowE.Text = "→"
        Me.cmdArrowE.UseVisualStyleBackColor = False
        '
        'txtRMin
        '
        Me.txtRMin.Location = New System.Drawing.Point(207, 109)
        Me.txtRMin.Name = "txtRMin"
        Me.txtRMin.Size = New System.Drawing.Size(39, 19)
        Me.txtRMin.TabIndex = 79
        '
        'txtRMax
        '
        Me.txtRMax.Location = New System.Drawing.Point(292, 109)
        Me.txtRMax.Name = "txtRMax"
        Me.txtRMax.Size = New System.Drawing.Size(39, 19)
        Me.txtRMax.TabIndex = 81
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(72, 85)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(11, 12)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "n"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdCCorrel2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtCR2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtCN2)
        Me.GroupBox2.Controls.Add(Me.cmdArrow2)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtCN1)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.txtCR1)
        Me.GroupBox2.Controls.Add(Me.cmdCReg2)
        Me.GroupBox2.Controls.Add(Me.txtCPr)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 242)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(344, 104)
        Me.GroupBox2.TabIndex = 76
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "群間の比較"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(220, 74)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(155, 13)
        Me.Label15.TabIndex = 77
        Me.Label15.Text = "目的変数fy軸）を最初に選択"
        '
        'frmSt_RCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(387, 357)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSt_RCompare"
        Me.Text = "相関と回帰分析"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPr As System.Windows.Forms.TextBox
    Friend WithEvents txtR2 As System.Windows.Forms.TextBox
    Friend WithEvents txtR1 As System.Windows.Forms.TextBox
    Friend WithEvents txtN As System.Windows.Forms.TextBox
    Public WithEvents cmdArrow As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtB0 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtA0 As System.Windows.Forms.TextBox
    Friend WithEvents txtR0 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents cmdCReg As System.Windows.Forms.Button
    Public WithEvents cmdCCorrel As System.Windows.Forms.Button
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents txtCPr As System.Windows.Forms.TextBox
    Friend WithEvents txtCR1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCN1 As System.Windows.Forms.TextBox
    Public WithEvents cmdArrow2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdCCorrel2 As System.Windows.Forms.Button
    Friend WithEvents cmdCReg2 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCR2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCN2 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents cmdArrowE As System.Windows.Forms.Button
    Friend WithEvents txtRMin As System.Windows.Forms.TextBox
    Friend WithEvents txtRMax As System.Windows.Forms.TextBox
End Class
