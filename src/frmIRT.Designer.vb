<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIRT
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
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.rdb1PL = New System.Windows.Forms.RadioButton()
        Me.cmdIRT = New System.Windows.Forms.Button()
        Me.cmdTHParam = New System.Windows.Forms.Button()
        Me.rdb2PL = New System.Windows.Forms.RadioButton()
        Me.rdb3PL = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtDVal = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblGStd = New System.Windows.Forms.Label()
        Me.lblGMean = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtG2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtG1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtA2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtA1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtB2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtB1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdProb = New System.Windows.Forms.Button()
        Me.txtFunction = New System.Windows.Forms.TextBox()
        Me.cmdToGraph = New System.Windows.Forms.Button()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdSelGraph = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdbPurpose3 = New System.Windows.Forms.RadioButton()
        Me.rdbPurpose2 = New System.Windows.Forms.RadioButton()
        Me.rdbPurpose1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtIPage = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtPage2 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkRepeat = New System.Windows.Forms.CheckBox()
        Me.cmdVSet = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "２値項目反応理論"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(253, 19)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 5
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'rdb1PL
        '
        Me.rdb1PL.AutoSize = True
        Me.rdb1PL.Checked = True
        Me.rdb1PL.Location = New System.Drawing.Point(15, 18)
        Me.rdb1PL.Name = "rdb1PL"
        Me.rdb1PL.Size = New System.Drawing.Size(111, 16)
        Me.rdb1PL.TabIndex = 6
        Me.rdb1PL.TabStop = True
        Me.rdb1PL.Text = "1PL(Rasch)モデル"
        Me.rdb1PL.UseVisualStyleBackColor = True
        '
        'cmdIRT
        '
        Me.cmdIRT.Location = New System.Drawing.Point(25, 162)
        Me.cmdIRT.Name = "cmdIRT"
        Me.cmdIRT.Size = New System.Drawing.Size(111, 23)
        Me.cmdIRT.TabIndex = 7
        Me.cmdIRT.Text = "項目値推定"
        Me.cmdIRT.UseVisualStyleBackColor = True
        '
        'cmdTHParam
        '
        Me.cmdTHParam.Location = New System.Drawing.Point(142, 162)
        Me.cmdTHParam.Name = "cmdTHParam"
        Me.cmdTHParam.Size = New System.Drawing.Size(91, 23)
        Me.cmdTHParam.TabIndex = 8
        Me.cmdTHParam.Text = "能力値推定"
        Me.cmdTHParam.UseVisualStyleBackColor = True
        '
        'rdb2PL
        '
        Me.rdb2PL.AutoSize = True
        Me.rdb2PL.Location = New System.Drawing.Point(15, 36)
        Me.rdb2PL.Name = "rdb2PL"
        Me.rdb2PL.Size = New System.Drawing.Size(71, 16)
        Me.rdb2PL.TabIndex = 9
        Me.rdb2PL.Text = "2PLモデル"
        Me.rdb2PL.UseVisualStyleBackColor = True
        '
        'rdb3PL
        '
        Me.rdb3PL.AutoSize = True
        Me.rdb3PL.Location = New System.Drawing.Point(15, 54)
        Me.rdb3PL.Name = "rdb3PL"
        Me.rdb3PL.Size = New System.Drawing.Size(71, 16)
        Me.rdb3PL.TabIndex = 10
        Me.rdb3PL.Text = "3PLモデル"
        Me.rdb3PL.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtDVal)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.lblGStd)
        Me.GroupBox2.Controls.Add(Me.lblGMean)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtG2)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtG1)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtA2)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TxtA1)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtB2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtB1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 253)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(303, 119)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "事前分布（ベイズ推定法+EM）"
        '
        'txtDVal
        '
        Me.txtDVal.Location = New System.Drawing.Point(45, 91)
        Me.txtDVal.Name = "txtDVal"
        Me.txtDVal.Size = New System.Drawing.Size(32, 19)
        Me.txtDVal.TabIndex = 37
        Me.txtDVal.Text = "1"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(14, 94)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(25, 12)
        Me.Label17.TabIndex = 36
        Me.Label17.Text = "D値"
        '
        'lblGStd
        '
        Me.lblGStd.AutoSize = True
        Me.lblGStd.Location = New System.Drawing.Point(256, 94)
        Me.lblGStd.Name = "lblGStd"
        Me.lblGStd.Size = New System.Drawing.Size(30, 12)
        Me.lblGStd.TabIndex = 35
        Me.lblGStd.Text = "Error"
        '
        'lblGMean
        '
        Me.lblGMean.AutoSize = True
        Me.lblGMean.Location = New System.Drawing.Point(184, 94)
        Me.lblGMean.Name = "lblGMean"
        Me.lblGMean.Size = New System.Drawing.Size(30, 12)
        Me.lblGMean.TabIndex = 34
        Me.lblGMean.Text = "Error"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(223, 94)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 12)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "偏差："
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(105, 93)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(81, 12)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "β分布の平均："
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(236, 71)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "β"
        '
        'txtG2
        '
        Me.txtG2.Location = New System.Drawing.Point(255, 68)
        Me.txtG2.Name = "txtG2"
        Me.txtG2.Size = New System.Drawing.Size(34, 19)
        Me.txtG2.TabIndex = 27
        Me.txtG2.Text = "10"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(163, 71)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "α"
        '
        'txtG1
        '
        Me.txtG1.Location = New System.Drawing.Point(183, 68)
        Me.txtG1.Name = "txtG1"
        Me.txtG1.Size = New System.Drawing.Size(34, 19)
        Me.txtG1.TabIndex = 25
        Me.txtG1.Text = "5"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(222, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "偏差"
        '
        'txtA2
        '
        Me.txtA2.Location = New System.Drawing.Point(255, 45)
        Me.txtA2.Name = "txtA2"
        Me.txtA2.Size = New System.Drawing.Size(34, 19)
        Me.txtA2.TabIndex = 23
        Me.txtA2.Text = "0.2"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(151, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "平均"
        '
        'TxtA1
        '
        Me.TxtA1.Location = New System.Drawing.Point(183, 45)
        Me.TxtA1.Name = "TxtA1"
        Me.TxtA1.Size = New System.Drawing.Size(34, 19)
        Me.TxtA1.TabIndex = 21
        Me.TxtA1.Text = "1.2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(222, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "偏差"
        '
        'txtB2
        '
        Me.txtB2.Location = New System.Drawing.Point(255, 21)
        Me.txtB2.Name = "txtB2"
        Me.txtB2.Size = New System.Drawing.Size(34, 19)
        Me.txtB2.TabIndex = 19
        Me.txtB2.Text = "1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(150, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "平均"
        '
        'txtB1
        '
        Me.txtB1.Location = New System.Drawing.Point(183, 21)
        Me.txtB1.Name = "txtB1"
        Me.txtB1.Size = New System.Drawing.Size(34, 19)
        Me.txtB1.TabIndex = 17
        Me.txtB1.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 12)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "当て推量 g（β分布）"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 12)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "識別力 a（対数正規分布）"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "困難度 b（正規分布）"
        '
        'cmdProb
        '
        Me.cmdProb.Location = New System.Drawing.Point(237, 162)
        Me.cmdProb.Name = "cmdProb"
        Me.cmdProb.Size = New System.Drawing.Size(91, 23)
        Me.cmdProb.TabIndex = 15
        Me.cmdProb.Text = "正解確率"
        Me.cmdProb.UseVisualStyleBackColor = True
        '
        'txtFunction
        '
        Me.txtFunction.Location = New System.Drawing.Point(24, 193)
        Me.txtFunction.Name = "txtFunction"
        Me.txtFunction.Size = New System.Drawing.Size(206, 19)
        Me.txtFunction.TabIndex = 16
        Me.txtFunction.Text = "(g)+(1-(g))/(1+exp(-(D)*(a)*(x-(b))))"
        '
        'cmdToGraph
        '
        Me.cmdToGraph.Location = New System.Drawing.Point(154, 218)
        Me.cmdToGraph.Name = "cmdToGraph"
        Me.cmdToGraph.Size = New System.Drawing.Size(76, 23)
        Me.cmdToGraph.TabIndex = 18
        Me.cmdToGraph.Text = "特性曲線"
        Me.cmdToGraph.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(46, 218)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(48, 23)
        Me.cmdReset.TabIndex = 19
        Me.cmdReset.Text = "リセット"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(100, 218)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(48, 23)
        Me.cmdCopy.TabIndex = 17
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdSelGraph
        '
        Me.cmdSelGraph.Location = New System.Drawing.Point(237, 218)
        Me.cmdSelGraph.Name = "cmdSelGraph"
        Me.cmdSelGraph.Size = New System.Drawing.Size(91, 23)
        Me.cmdSelGraph.TabIndex = 20
        Me.cmdSelGraph.Text = "選択特性曲線"
        Me.cmdSelGraph.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdbPurpose3)
        Me.GroupBox3.Controls.Add(Me.rdbPurpose2)
        Me.GroupBox3.Controls.Add(Me.rdbPurpose1)
        Me.GroupBox3.Location = New System.Drawing.Point(24, 50)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(165, 81)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "目的"
        '
        'rdbPurpose3
        '
        Me.rdbPurpose3.AutoSize = True
        Me.rdbPurpose3.Location = New System.Drawing.Point(15, 54)
        Me.rdbPurpose3.Name = "rdbPurpose3"
        Me.rdbPurpose3.Size = New System.Drawing.Size(135, 16)
        Me.rdbPurpose3.TabIndex = 2
        Me.rdbPurpose3.Text = "能力頁から項目の推定"
        Me.rdbPurpose3.UseVisualStyleBackColor = True
        '
        'rdbPurpose2
        '
        Me.rdbPurpose2.AutoSize = True
        Me.rdbPurpose2.Location = New System.Drawing.Point(15, 36)
        Me.rdbPurpose2.Name = "rdbPurpose2"
        Me.rdbPurpose2.Size = New System.Drawing.Size(135, 16)
        Me.rdbPurpose2.TabIndex = 1
        Me.rdbPurpose2.Text = "項目頁から能力の推定"
        Me.rdbPurpose2.UseVisualStyleBackColor = True
        '
        'rdbPurpose1
        '
        Me.rdbPurpose1.AutoSize = True
        Me.rdbPurpose1.Checked = True
        Me.rdbPurpose1.Location = New System.Drawing.Point(15, 18)
        Me.rdbPurpose1.Name = "rdbPurpose1"
        Me.rdbPurpose1.Size = New System.Drawing.Size(137, 16)
        Me.rdbPurpose1.TabIndex = 0
        Me.rdbPurpose1.TabStop = True
        Me.rdbPurpose1.Text = "項目と能力両方の推定"
        Me.rdbPurpose1.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdb1PL)
        Me.GroupBox4.Controls.Add(Me.rdb2PL)
        Me.GroupBox4.Controls.Add(Me.rdb3PL)
        Me.GroupBox4.Location = New System.Drawing.Point(198, 50)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(130, 81)
        Me.GroupBox4.TabIndex = 22
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "モデル"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(129, 140)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "項目値"
        '
        'txtIPage
        '
        Me.txtIPage.Location = New System.Drawing.Point(172, 136)
        Me.txtIPage.Name = "txtIPage"
        Me.txtIPage.Size = New System.Drawing.Size(28, 19)
        Me.txtIPage.TabIndex = 25
        Me.txtIPage.Text = "2"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(203, 140)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "頁"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(308, 141)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 12)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "頁"
        '
        'txtPage2
        '
        Me.txtPage2.Location = New System.Drawing.Point(277, 137)
        Me.txtPage2.Name = "txtPage2"
        Me.txtPage2.Size = New System.Drawing.Size(28, 19)
        Me.txtPage2.TabIndex = 28
        Me.txtPage2.Text = "3"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(234, 140)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(41, 12)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "能力値"
        '
        'chkRepeat
        '
        Me.chkRepeat.AutoSize = True
        Me.chkRepeat.Checked = True
        Me.chkRepeat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRepeat.Location = New System.Drawing.Point(25, 139)
        Me.chkRepeat.Name = "chkRepeat"
        Me.chkRepeat.Size = New System.Drawing.Size(84, 16)
        Me.chkRepeat.TabIndex = 30
        Me.chkRepeat.Text = "項目最適化"
        Me.chkRepeat.UseVisualStyleBackColor = True
        '
        'cmdVSet
        '
        Me.cmdVSet.Location = New System.Drawing.Point(262, 191)
        Me.cmdVSet.Name = "cmdVSet"
        Me.cmdVSet.Size = New System.Drawing.Size(66, 23)
        Me.cmdVSet.TabIndex = 31
        Me.cmdVSet.Text = "表示選択"
        Me.cmdVSet.UseVisualStyleBackColor = True
        '
        'frmIRT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(355, 384)
        Me.Controls.Add(Me.cmdVSet)
        Me.Controls.Add(Me.chkRepeat)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtPage2)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtIPage)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdSelGraph)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdToGraph)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.txtFunction)
        Me.Controls.Add(Me.cmdProb)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdTHParam)
        Me.Controls.Add(Me.cmdIRT)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmIRT"
        Me.Text = "多変量解析他"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents rdb1PL As System.Windows.Forms.RadioButton
    Friend WithEvents cmdIRT As System.Windows.Forms.Button
    Friend WithEvents cmdTHParam As System.Windows.Forms.Button
    Friend WithEvents rdb2PL As System.Windows.Forms.RadioButton
    Friend WithEvents rdb3PL As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtG2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtG1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtA2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtA1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtB2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtB1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblGStd As System.Windows.Forms.Label
    Friend WithEvents lblGMean As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdProb As System.Windows.Forms.Button
    Friend WithEvents txtFunction As System.Windows.Forms.TextBox
    Friend WithEvents cmdToGraph As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdSelGraph As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbPurpose3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPurpose2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPurpose1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtIPage As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtPage2 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkRepeat As System.Windows.Forms.CheckBox
    Friend WithEvents cmdVSet As System.Windows.Forms.Button
    Friend WithEvents txtDVal As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
End Class
