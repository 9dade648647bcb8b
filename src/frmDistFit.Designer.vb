<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDistFit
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
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdFreq = New System.Windows.Forms.Button()
        Me.txtDivx = New System.Windows.Forms.TextBox()
        Me.cmdHistgram = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDist = New System.Windows.Forms.TextBox()
        Me.cmdKS = New System.Windows.Forms.Button()
        Me.cmdPPPlot = New System.Windows.Forms.Button()
        Me.cmdFitTest = New System.Windows.Forms.Button()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkDisc = New System.Windows.Forms.CheckBox()
        Me.cmdDisp = New System.Windows.Forms.Button()
        Me.cmdStat = New System.Windows.Forms.Button()
        Me.cmdCls = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSample = New System.Windows.Forms.ComboBox()
        Me.txtEdge = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblParam1 = New System.Windows.Forms.Label()
        Me.lblParam2 = New System.Windows.Forms.Label()
        Me.txtParam1 = New System.Windows.Forms.TextBox()
        Me.txtParam2 = New System.Windows.Forms.TextBox()
        Me.BtnCls = New System.Windows.Forms.Button()
        Me.BtnSetDiv = New System.Windows.Forms.Button()
        Me.BtnLHE = New System.Windows.Forms.Button()
        Me.lblRange = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "分布の検定（1次元）"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(269, 23)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdFreq
        '
        Me.cmdFreq.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFreq.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFreq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFreq.Location = New System.Drawing.Point(150, 223)
        Me.cmdFreq.Name = "cmdFreq"
        Me.cmdFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFreq.Size = New System.Drawing.Size(89, 23)
        Me.cmdFreq.TabIndex = 26
        Me.cmdFreq.Text = "度数分布表"
        Me.cmdFreq.UseVisualStyleBackColor = True
        '
        'txtDivx
        '
        Me.txtDivx.AcceptsReturn = True
        Me.txtDivx.BackColor = System.Drawing.SystemColors.Window
        Me.txtDivx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDivx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDivx.Location = New System.Drawing.Point(172, 63)
        Me.txtDivx.MaxLength = 0
        Me.txtDivx.Name = "txtDivx"
        Me.txtDivx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDivx.Size = New System.Drawing.Size(46, 19)
        Me.txtDivx.TabIndex = 24
        '
        'cmdHistgram
        '
        Me.cmdHistgram.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHistgram.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHistgram.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHistgram.Location = New System.Drawing.Point(150, 252)
        Me.cmdHistgram.Name = "cmdHistgram"
        Me.cmdHistgram.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHistgram.Size = New System.Drawing.Size(89, 23)
        Me.cmdHistgram.TabIndex = 27
        Me.cmdHistgram.Text = "ヒストグラム"
        Me.cmdHistgram.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(170, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "分割幅"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(42, 151)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "密度関数"
        '
        'txtDist
        '
        Me.txtDist.Location = New System.Drawing.Point(44, 122)
        Me.txtDist.Name = "txtDist"
        Me.txtDist.Size = New System.Drawing.Size(298, 19)
        Me.txtDist.TabIndex = 35
        Me.txtDist.Text = "1/(b-a)*theta(x-a)*theta(b-x)"
        '
        'cmdKS
        '
        Me.cmdKS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdKS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdKS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdKS.Location = New System.Drawing.Point(253, 223)
        Me.cmdKS.Name = "cmdKS"
        Me.cmdKS.Size = New System.Drawing.Size(89, 23)
        Me.cmdKS.TabIndex = 37
        Me.cmdKS.Text = "K-S 検定"
        Me.cmdKS.UseVisualStyleBackColor = True
        '
        'cmdPPPlot
        '
        Me.cmdPPPlot.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPPPlot.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPPPlot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPPPlot.Location = New System.Drawing.Point(253, 194)
        Me.cmdPPPlot.Name = "cmdPPPlot"
        Me.cmdPPPlot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPPPlot.Size = New System.Drawing.Size(89, 24)
        Me.cmdPPPlot.TabIndex = 36
        Me.cmdPPPlot.Text = "p-p プロット"
        Me.cmdPPPlot.UseVisualStyleBackColor = True
        '
        'cmdFitTest
        '
        Me.cmdFitTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFitTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFitTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFitTest.Location = New System.Drawing.Point(253, 252)
        Me.cmdFitTest.Name = "cmdFitTest"
        Me.cmdFitTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFitTest.Size = New System.Drawing.Size(89, 23)
        Me.cmdFitTest.TabIndex = 38
        Me.cmdFitTest.Text = "適合度検定"
        Me.cmdFitTest.UseVisualStyleBackColor = False
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(51, 63)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(46, 19)
        Me.txtMinx.TabIndex = 96
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(113, 63)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(46, 19)
        Me.txtMaxx.TabIndex = 95
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(52, 44)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(32, 16)
        Me.Label17.TabIndex = 99
        Me.Label17.Text = "下限"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(111, 44)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(32, 16)
        Me.Label18.TabIndex = 98
        Me.Label18.Text = "上限"
        '
        'chkDisc
        '
        Me.chkDisc.AutoSize = True
        Me.chkDisc.Location = New System.Drawing.Point(206, 97)
        Me.chkDisc.Name = "chkDisc"
        Me.chkDisc.Size = New System.Drawing.Size(48, 16)
        Me.chkDisc.TabIndex = 100
        Me.chkDisc.Text = "離散"
        Me.chkDisc.UseVisualStyleBackColor = True
        '
        'cmdDisp
        '
        Me.cmdDisp.Location = New System.Drawing.Point(44, 223)
        Me.cmdDisp.Name = "cmdDisp"
        Me.cmdDisp.Size = New System.Drawing.Size(89, 23)
        Me.cmdDisp.TabIndex = 101
        Me.cmdDisp.Text = "密度関数描画"
        Me.cmdDisp.UseVisualStyleBackColor = True
        '
        'cmdStat
        '
        Me.cmdStat.Location = New System.Drawing.Point(150, 195)
        Me.cmdStat.Name = "cmdStat"
        Me.cmdStat.Size = New System.Drawing.Size(89, 23)
        Me.cmdStat.TabIndex = 103
        Me.cmdStat.Text = "統計量"
        Me.cmdStat.UseVisualStyleBackColor = True
        '
        'cmdCls
        '
        Me.cmdCls.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCls.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCls.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCls.Location = New System.Drawing.Point(294, 164)
        Me.cmdCls.Name = "cmdCls"
        Me.cmdCls.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCls.Size = New System.Drawing.Size(48, 20)
        Me.cmdCls.TabIndex = 104
        Me.cmdCls.Text = "CLS"
        Me.cmdCls.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 105
        Me.Label3.Text = "例"
        '
        'cmbSample
        '
        Me.cmbSample.FormattingEnabled = True
        Me.cmbSample.Location = New System.Drawing.Point(51, 94)
        Me.cmbSample.Name = "cmbSample"
        Me.cmbSample.Size = New System.Drawing.Size(144, 20)
        Me.cmbSample.TabIndex = 106
        '
        'txtEdge
        '
        Me.txtEdge.AcceptsReturn = True
        Me.txtEdge.BackColor = System.Drawing.SystemColors.Window
        Me.txtEdge.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEdge.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEdge.Location = New System.Drawing.Point(74, 197)
        Me.txtEdge.MaxLength = 0
        Me.txtEdge.Name = "txtEdge"
        Me.txtEdge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEdge.Size = New System.Drawing.Size(59, 19)
        Me.txtEdge.TabIndex = 109
        Me.txtEdge.Text = "0.000001"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(27, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(53, 16)
        Me.Label5.TabIndex = 110
        Me.Label5.Text = "両端y値"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(53, 287)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(267, 12)
        Me.Label6.TabIndex = 111
        Me.Label6.Text = "適合度検定は度数分布表の分割を使って計算します。"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 125)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 12)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "y ="
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(53, 304)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(168, 12)
        Me.Label8.TabIndex = 113
        Me.Label8.Text = "p-p プロットは横軸が等間隔です。"
        '
        'lblParam1
        '
        Me.lblParam1.AutoSize = True
        Me.lblParam1.Location = New System.Drawing.Point(104, 150)
        Me.lblParam1.Name = "lblParam1"
        Me.lblParam1.Size = New System.Drawing.Size(30, 12)
        Me.lblParam1.TabIndex = 114
        Me.lblParam1.Text = "Par１"
        '
        'lblParam2
        '
        Me.lblParam2.AutoSize = True
        Me.lblParam2.Location = New System.Drawing.Point(163, 150)
        Me.lblParam2.Name = "lblParam2"
        Me.lblParam2.Size = New System.Drawing.Size(30, 12)
        Me.lblParam2.TabIndex = 115
        Me.lblParam2.Text = "Par２"
        '
        'txtParam1
        '
        Me.txtParam1.Location = New System.Drawing.Point(106, 165)
        Me.txtParam1.Name = "txtParam1"
        Me.txtParam1.Size = New System.Drawing.Size(48, 19)
        Me.txtParam1.TabIndex = 117
        '
        'txtParam2
        '
        Me.txtParam2.Location = New System.Drawing.Point(165, 165)
        Me.txtParam2.Name = "txtParam2"
        Me.txtParam2.Size = New System.Drawing.Size(48, 19)
        Me.txtParam2.TabIndex = 118
        '
        'BtnCls
        '
        Me.BtnCls.Location = New System.Drawing.Point(294, 61)
        Me.BtnCls.Name = "BtnCls"
        Me.BtnCls.Size = New System.Drawing.Size(48, 23)
        Me.BtnCls.TabIndex = 119
        Me.BtnCls.Text = "CLS"
        Me.BtnCls.UseVisualStyleBackColor = True
        '
        'BtnSetDiv
        '
        Me.BtnSetDiv.Location = New System.Drawing.Point(235, 61)
        Me.BtnSetDiv.Name = "BtnSetDiv"
        Me.BtnSetDiv.Size = New System.Drawing.Size(48, 23)
        Me.BtnSetDiv.TabIndex = 120
        Me.BtnSetDiv.Text = "設定"
        Me.BtnSetDiv.UseVisualStyleBackColor = True
        '
        'BtnLHE
        '
        Me.BtnLHE.BackColor = System.Drawing.SystemColors.Control
        Me.BtnLHE.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnLHE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnLHE.Location = New System.Drawing.Point(235, 163)
        Me.BtnLHE.Name = "BtnLHE"
        Me.BtnLHE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnLHE.Size = New System.Drawing.Size(49, 23)
        Me.BtnLHE.TabIndex = 121
        Me.BtnLHE.Text = "推定"
        Me.BtnLHE.UseVisualStyleBackColor = True
        '
        'lblRange
        '
        Me.lblRange.AutoSize = True
        Me.lblRange.Location = New System.Drawing.Point(237, 147)
        Me.lblRange.Name = "lblRange"
        Me.lblRange.Size = New System.Drawing.Size(21, 12)
        Me.lblRange.TabIndex = 122
        Me.lblRange.Text = "    "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(53, 322)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(292, 12)
        Me.Label9.TabIndex = 123
        Me.Label9.Text = "2項分布は事象の出現回数を繰り返し測ったデータからです。"
        '
        'frmDistFit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 347)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblRange)
        Me.Controls.Add(Me.BtnLHE)
        Me.Controls.Add(Me.BtnSetDiv)
        Me.Controls.Add(Me.BtnCls)
        Me.Controls.Add(Me.txtParam2)
        Me.Controls.Add(Me.txtParam1)
        Me.Controls.Add(Me.lblParam2)
        Me.Controls.Add(Me.lblParam1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtEdge)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbSample)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdCls)
        Me.Controls.Add(Me.cmdStat)
        Me.Controls.Add(Me.cmdDisp)
        Me.Controls.Add(Me.chkDisc)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.cmdFitTest)
        Me.Controls.Add(Me.cmdKS)
        Me.Controls.Add(Me.cmdPPPlot)
        Me.Controls.Add(Me.txtDist)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdFreq)
        Me.Controls.Add(Me.txtDivx)
        Me.Controls.Add(Me.cmdHistgram)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmDistFit"
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdFreq As System.Windows.Forms.Button
    Public WithEvents txtDivx As System.Windows.Forms.TextBox
    Public WithEvents cmdHistgram As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDist As System.Windows.Forms.TextBox
    Public WithEvents cmdKS As System.Windows.Forms.Button
    Public WithEvents cmdPPPlot As System.Windows.Forms.Button
    Public WithEvents cmdFitTest As System.Windows.Forms.Button
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents chkDisc As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDisp As System.Windows.Forms.Button
    Friend WithEvents cmdStat As System.Windows.Forms.Button
    Public WithEvents cmdCls As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbSample As System.Windows.Forms.ComboBox
    Public WithEvents txtEdge As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblParam1 As System.Windows.Forms.Label
    Friend WithEvents lblParam2 As System.Windows.Forms.Label
    Friend WithEvents txtParam1 As System.Windows.Forms.TextBox
    Friend WithEvents txtParam2 As System.Windows.Forms.TextBox
    Friend WithEvents BtnCls As System.Windows.Forms.Button
    Friend WithEvents BtnSetDiv As System.Windows.Forms.Button
    Public WithEvents BtnLHE As System.Windows.Forms.Button
    Friend WithEvents lblRange As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
