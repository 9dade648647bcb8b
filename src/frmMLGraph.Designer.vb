<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMLGraph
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
        Me.cmbSample = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDataNo = New System.Windows.Forms.TextBox()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.chkMeanML = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblDensity = New System.Windows.Forms.Label()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.cmdEst = New System.Windows.Forms.Button()
        Me.lblLogDensity = New System.Windows.Forms.Label()
        Me.txtRange1 = New System.Windows.Forms.TextBox()
        Me.lblDisp1 = New System.Windows.Forms.Label()
        Me.lblDisp2 = New System.Windows.Forms.Label()
        Me.cmbAxis = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblDisp3 = New System.Windows.Forms.Label()
        Me.txtRange2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblPar1 = New System.Windows.Forms.Label()
        Me.lblPar2 = New System.Windows.Forms.Label()
        Me.lblPar3 = New System.Windows.Forms.Label()
        Me.txtPar1 = New System.Windows.Forms.TextBox()
        Me.txtPar2 = New System.Windows.Forms.TextBox()
        Me.txtPar3 = New System.Windows.Forms.TextBox()
        Me.cmdCl = New System.Windows.Forms.Button()
        Me.chkFDisp = New System.Windows.Forms.CheckBox()
        Me.chkXYFix = New System.Windows.Forms.CheckBox()
        Me.cmdExp = New System.Windows.Forms.Button()
        Me.cmdCorrel = New System.Windows.Forms.Button()
        Me.txtZConst = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rdbZFree = New System.Windows.Forms.RadioButton()
        Me.rdbZFix = New System.Windows.Forms.RadioButton()
        Me.rdbZConst = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "対数尤度関数グラフ"
        '
        'cmbSample
        '
        Me.cmbSample.FormattingEnabled = True
        Me.cmbSample.Location = New System.Drawing.Point(24, 61)
        Me.cmbSample.Name = "cmbSample"
        Me.cmbSample.Size = New System.Drawing.Size(170, 20)
        Me.cmbSample.TabIndex = 21
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(112, 145)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "利用数"
        '
        'txtDataNo
        '
        Me.txtDataNo.Location = New System.Drawing.Point(159, 140)
        Me.txtDataNo.Name = "txtDataNo"
        Me.txtDataNo.Size = New System.Drawing.Size(33, 19)
        Me.txtDataNo.TabIndex = 23
        Me.txtDataNo.Text = "100"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(241, 24)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(72, 22)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(222, 263)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(95, 23)
        Me.cmdGraph.TabIndex = 25
        Me.cmdGraph.Text = "対数尤度グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'chkMeanML
        '
        Me.chkMeanML.AutoSize = True
        Me.chkMeanML.Location = New System.Drawing.Point(218, 62)
        Me.chkMeanML.Name = "chkMeanML"
        Me.chkMeanML.Size = New System.Drawing.Size(96, 16)
        Me.chkMeanML.TabIndex = 26
        Me.chkMeanML.Text = "平均対数尤度"
        Me.chkMeanML.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 143)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "分割数"
        '
        'lblDensity
        '
        Me.lblDensity.AutoSize = True
        Me.lblDensity.Location = New System.Drawing.Point(22, 91)
        Me.lblDensity.Name = "lblDensity"
        Me.lblDensity.Size = New System.Drawing.Size(53, 12)
        Me.lblDensity.TabIndex = 28
        Me.lblDensity.Text = "密度関数"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(69, 140)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(33, 19)
        Me.txtDiv.TabIndex = 29
        Me.txtDiv.Text = "30"
        '
        'cmdEst
        '
        Me.cmdEst.Location = New System.Drawing.Point(166, 234)
        Me.cmdEst.Name = "cmdEst"
        Me.cmdEst.Size = New System.Drawing.Size(84, 23)
        Me.cmdEst.TabIndex = 30
        Me.cmdEst.Text = "推定値"
        Me.cmdEst.UseVisualStyleBackColor = True
        '
        'lblLogDensity
        '
        Me.lblLogDensity.AutoSize = True
        Me.lblLogDensity.Location = New System.Drawing.Point(22, 113)
        Me.lblLogDensity.Name = "lblLogDensity"
        Me.lblLogDensity.Size = New System.Drawing.Size(77, 12)
        Me.lblLogDensity.TabIndex = 31
        Me.lblLogDensity.Text = "対数密度関数"
        '
        'txtRange1
        '
        Me.txtRange1.Location = New System.Drawing.Point(60, 191)
        Me.txtRange1.Name = "txtRange1"
        Me.txtRange1.Size = New System.Drawing.Size(68, 19)
        Me.txtRange1.TabIndex = 33
        Me.txtRange1.Text = "1"
        '
        'lblDisp1
        '
        Me.lblDisp1.AutoSize = True
        Me.lblDisp1.Location = New System.Drawing.Point(18, 194)
        Me.lblDisp1.Name = "lblDisp1"
        Me.lblDisp1.Size = New System.Drawing.Size(41, 12)
        Me.lblDisp1.TabIndex = 32
        Me.lblDisp1.Text = "範囲±"
        '
        'lblDisp2
        '
        Me.lblDisp2.AutoSize = True
        Me.lblDisp2.Location = New System.Drawing.Point(131, 194)
        Me.lblDisp2.Name = "lblDisp2"
        Me.lblDisp2.Size = New System.Drawing.Size(64, 12)
        Me.lblDisp2.TabIndex = 34
        Me.lblDisp2.Text = "×誤差Par1"
        '
        'cmbAxis
        '
        Me.cmbAxis.FormattingEnabled = True
        Me.cmbAxis.Location = New System.Drawing.Point(260, 208)
        Me.cmbAxis.Name = "cmbAxis"
        Me.cmbAxis.Size = New System.Drawing.Size(57, 20)
        Me.cmbAxis.TabIndex = 36
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(229, 213)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 37
        Me.Label6.Text = "表示"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(26, 320)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(288, 12)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "注）平均対数尤度は対数尤度をデータ数で割ったものです。"
        '
        'lblDisp3
        '
        Me.lblDisp3.AutoSize = True
        Me.lblDisp3.Location = New System.Drawing.Point(131, 213)
        Me.lblDisp3.Name = "lblDisp3"
        Me.lblDisp3.Size = New System.Drawing.Size(64, 12)
        Me.lblDisp3.TabIndex = 41
        Me.lblDisp3.Text = "×誤差Par2"
        '
        'txtRange2
        '
        Me.txtRange2.Location = New System.Drawing.Point(60, 210)
        Me.txtRange2.Name = "txtRange2"
        Me.txtRange2.Size = New System.Drawing.Size(68, 19)
        Me.txtRange2.TabIndex = 40
        Me.txtRange2.Text = "1"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(220, 143)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 12)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "初期値（困難体験）"
        '
        'lblPar1
        '
        Me.lblPar1.AutoSize = True
        Me.lblPar1.Location = New System.Drawing.Point(213, 163)
        Me.lblPar1.Name = "lblPar1"
        Me.lblPar1.Size = New System.Drawing.Size(14, 12)
        Me.lblPar1.TabIndex = 43
        Me.lblPar1.Text = "m"
        '
        'lblPar2
        '
        Me.lblPar2.AutoSize = True
        Me.lblPar2.Location = New System.Drawing.Point(270, 163)
        Me.lblPar2.Name = "lblPar2"
        Me.lblPar2.Size = New System.Drawing.Size(11, 12)
        Me.lblPar2.TabIndex = 44
        Me.lblPar2.Text = "s"
        '
        'lblPar3
        '
        Me.lblPar3.AutoSize = True
        Me.lblPar3.Location = New System.Drawing.Point(213, 183)
        Me.lblPar3.Name = "lblPar3"
        Me.lblPar3.Size = New System.Drawing.Size(17, 12)
        Me.lblPar3.TabIndex = 45
        Me.lblPar3.Text = "未"
        '
        'txtPar1
        '
        Me.txtPar1.Location = New System.Drawing.Point(234, 160)
        Me.txtPar1.Name = "txtPar1"
        Me.txtPar1.Size = New System.Drawing.Size(28, 19)
        Me.txtPar1.TabIndex = 46
        '
        'txtPar2
        '
        Me.txtPar2.Location = New System.Drawing.Point(287, 160)
        Me.txtPar2.Name = "txtPar2"
        Me.txtPar2.Size = New System.Drawing.Size(30, 19)
        Me.txtPar2.TabIndex = 47
        '
        'txtPar3
        '
        Me.txtPar3.Location = New System.Drawing.Point(234, 180)
        Me.txtPar3.Name = "txtPar3"
        Me.txtPar3.Size = New System.Drawing.Size(28, 19)
        Me.txtPar3.TabIndex = 48
        '
        'cmdCl
        '
        Me.cmdCl.Location = New System.Drawing.Point(272, 182)
        Me.cmdCl.Name = "cmdCl"
        Me.cmdCl.Size = New System.Drawing.Size(46, 18)
        Me.cmdCl.TabIndex = 49
        Me.cmdCl.Text = "Clear"
        Me.cmdCl.UseVisualStyleBackColor = True
        '
        'chkFDisp
        '
        Me.chkFDisp.AutoSize = True
        Me.chkFDisp.Checked = True
        Me.chkFDisp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFDisp.Location = New System.Drawing.Point(20, 293)
        Me.chkFDisp.Name = "chkFDisp"
        Me.chkFDisp.Size = New System.Drawing.Size(84, 16)
        Me.chkFDisp.TabIndex = 50
        Me.chkFDisp.Text = "軸以下表示"
        Me.chkFDisp.UseVisualStyleBackColor = True
        '
        'chkXYFix
        '
        Me.chkXYFix.AutoSize = True
        Me.chkXYFix.Location = New System.Drawing.Point(21, 172)
        Me.chkXYFix.Name = "chkXYFix"
        Me.chkXYFix.Size = New System.Drawing.Size(150, 16)
        Me.chkXYFix.TabIndex = 51
        Me.chkXYFix.Text = "x,y 軸幅固定（設定時点）"
        Me.chkXYFix.UseVisualStyleBackColor = True
        '
        'cmdExp
        '
        Me.cmdExp.Location = New System.Drawing.Point(166, 263)
        Me.cmdExp.Name = "cmdExp"
        Me.cmdExp.Size = New System.Drawing.Size(49, 23)
        Me.cmdExp.TabIndex = 52
        Me.cmdExp.Text = "解説"
        Me.cmdExp.UseVisualStyleBackColor = True
        '
        'cmdCorrel
        '
        Me.cmdCorrel.Location = New System.Drawing.Point(256, 234)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.Size = New System.Drawing.Size(61, 23)
        Me.cmdCorrel.TabIndex = 53
        Me.cmdCorrel.Text = "相関"
        Me.cmdCorrel.UseVisualStyleBackColor = True
        '
        'txtZConst
        '
        Me.txtZConst.Location = New System.Drawing.Point(82, 270)
        Me.txtZConst.Name = "txtZConst"
        Me.txtZConst.Size = New System.Drawing.Size(34, 19)
        Me.txtZConst.TabIndex = 55
        Me.txtZConst.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(119, 273)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 12)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "^2"
        '
        'rdbZFree
        '
        Me.rdbZFree.AutoSize = True
        Me.rdbZFree.Checked = True
        Me.rdbZFree.Location = New System.Drawing.Point(20, 235)
        Me.rdbZFree.Name = "rdbZFree"
        Me.rdbZFree.Size = New System.Drawing.Size(80, 16)
        Me.rdbZFree.TabIndex = 57
        Me.rdbZFree.TabStop = True
        Me.rdbZFree.Text = "z 軸幅自動"
        Me.rdbZFree.UseVisualStyleBackColor = True
        '
        'rdbZFix
        '
        Me.rdbZFix.AutoSize = True
        Me.rdbZFix.Location = New System.Drawing.Point(20, 253)
        Me.rdbZFix.Name = "rdbZFix"
        Me.rdbZFix.Size = New System.Drawing.Size(140, 16)
        Me.rdbZFix.TabIndex = 58
        Me.rdbZFix.Text = "z 軸幅固定（設定時点）"
        Me.rdbZFix.UseVisualStyleBackColor = True
        '
        'rdbZConst
        '
        Me.rdbZConst.AutoSize = True
        Me.rdbZConst.Location = New System.Drawing.Point(20, 271)
        Me.rdbZConst.Name = "rdbZConst"
        Me.rdbZConst.Size = New System.Drawing.Size(56, 16)
        Me.rdbZConst.TabIndex = 59
        Me.rdbZConst.Text = "z 軸幅"
        Me.rdbZConst.UseVisualStyleBackColor = True
        '
        'frmMLGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(335, 351)
        Me.Controls.Add(Me.rdbZConst)
        Me.Controls.Add(Me.rdbZFix)
        Me.Controls.Add(Me.rdbZFree)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtZConst)
        Me.Controls.Add(Me.cmdEst)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.cmdExp)
        Me.Controls.Add(Me.chkXYFix)
        Me.Controls.Add(Me.chkFDisp)
        Me.Controls.Add(Me.cmdCl)
        Me.Controls.Add(Me.txtPar3)
        Me.Controls.Add(Me.txtPar2)
        Me.Controls.Add(Me.txtPar1)
        Me.Controls.Add(Me.lblPar3)
        Me.Controls.Add(Me.lblPar2)
        Me.Controls.Add(Me.lblPar1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblDisp3)
        Me.Controls.Add(Me.txtRange2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmbAxis)
        Me.Controls.Add(Me.lblDisp2)
        Me.Controls.Add(Me.txtRange1)
        Me.Controls.Add(Me.lblDisp1)
        Me.Controls.Add(Me.lblLogDensity)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.lblDensity)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkMeanML)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.txtDataNo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSample)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMLGraph"
        Me.Text = "ユーティリティ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbSample As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDataNo As System.Windows.Forms.TextBox
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents chkMeanML As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblDensity As System.Windows.Forms.Label
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents cmdEst As System.Windows.Forms.Button
    Friend WithEvents lblLogDensity As System.Windows.Forms.Label
    Friend WithEvents txtRange1 As System.Windows.Forms.TextBox
    Friend WithEvents lblDisp1 As System.Windows.Forms.Label
    Friend WithEvents lblDisp2 As System.Windows.Forms.Label
    Friend WithEvents cmbAxis As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblDisp3 As System.Windows.Forms.Label
    Friend WithEvents txtRange2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblPar1 As System.Windows.Forms.Label
    Friend WithEvents lblPar2 As System.Windows.Forms.Label
    Friend WithEvents lblPar3 As System.Windows.Forms.Label
    Friend WithEvents txtPar1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPar2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPar3 As System.Windows.Forms.TextBox
    Friend WithEvents cmdCl As System.Windows.Forms.Button
    Friend WithEvents chkFDisp As System.Windows.Forms.CheckBox
    Friend WithEvents chkXYFix As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExp As System.Windows.Forms.Button
    Friend WithEvents cmdCorrel As System.Windows.Forms.Button
    Friend WithEvents txtZConst As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdbZFree As System.Windows.Forms.RadioButton
    Friend WithEvents rdbZFix As System.Windows.Forms.RadioButton
    Friend WithEvents rdbZConst As System.Windows.Forms.RadioButton
End Class
