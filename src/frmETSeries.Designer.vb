Partial Class frmETSeries
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdLog = New System.Windows.Forms.Button
        Me.chkLog10 = New System.Windows.Forms.CheckBox
        Me.cmdDiff = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDiff = New System.Windows.Forms.TextBox
        Me.cmdDataRev = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtMFirst = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtMDev = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMaxLag = New System.Windows.Forms.TextBox
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmdPanel = New System.Windows.Forms.Button
        Me.cmdACorr = New System.Windows.Forms.Button
        Me.cmdAReg = New System.Windows.Forms.Button
        Me.chkHAC = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtHacM = New System.Windows.Forms.TextBox
        Me.cmdOLSPred = New System.Windows.Forms.Button
        Me.cmdPred = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMinPiriod = New System.Windows.Forms.TextBox
        Me.cmdREdit = New System.Windows.Forms.Button
        Me.cmdRTest = New System.Windows.Forms.Button
        Me.cmdGLS = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtGLS = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdBEdit = New System.Windows.Forms.Button
        Me.cmdBreak = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtBLabel = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtEstNo = New System.Windows.Forms.TextBox
        Me.cmdVARPreed = New System.Windows.Forms.Button
        Me.cmdVARLagtest = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "経済時系列分析"
        Me.cmdExplain.Location = New System.Drawing.Point(206, 10)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(50, 23)
        Me.cmdExplain.TabIndex = 1
        Me.cmdExplain.Text = "解説"
        Me.cmdSet.Location = New System.Drawing.Point(262, 10)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 2
        Me.cmdSet.Text = "変数選択"
        Me.GroupBox1.Location = New System.Drawing.Point(12, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(325, 136)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.Text = "データ変換"
        Me.GroupBox1.Controls.Add(Me.cmdLog)
        Me.GroupBox1.Controls.Add(Me.chkLog10)
        Me.GroupBox1.Controls.Add(Me.cmdDiff)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtDiff)
        Me.GroupBox1.Controls.Add(Me.cmdDataRev)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtMFirst)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtMDev)
        Me.cmdLog.Location = New System.Drawing.Point(8, 18)
        Me.cmdLog.Name = "cmdLog"
        Me.cmdLog.Size = New System.Drawing.Size(75, 23)
        Me.cmdLog.TabIndex = 4
        Me.cmdLog.Text = "対数変換"
        Me.chkLog10.Location = New System.Drawing.Point(92, 21)
        Me.chkLog10.Name = "chkLog10"
        Me.chkLog10.Size = New System.Drawing.Size(80, 16)
        Me.chkLog10.TabIndex = 5
        Me.chkLog10.Text = "常用対数"
        Me.cmdDiff.Location = New System.Drawing.Point(8, 46)
        Me.cmdDiff.Name = "cmdDiff"
        Me.cmdDiff.Size = New System.Drawing.Size(75, 23)
        Me.cmdDiff.TabIndex = 6
        Me.cmdDiff.Text = "階差"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(92, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "階差数"
        Me.txtDiff.Location = New System.Drawing.Point(140, 48)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(40, 19)
        Me.txtDiff.TabIndex = 8
        Me.txtDiff.Text = "1"
        Me.cmdDataRev.Location = New System.Drawing.Point(8, 74)
        Me.cmdDataRev.Name = "cmdDataRev"
        Me.cmdDataRev.Size = New System.Drawing.Size(75, 23)
        Me.cmdDataRev.TabIndex = 9
        Me.cmdDataRev.Text = "逆順化"
        Me.Button4.Location = New System.Drawing.Point(8, 102)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "グラフ"
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(92, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "ラベル"
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(136, 107)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "開始"
        Me.txtMFirst.Location = New System.Drawing.Point(166, 104)
        Me.txtMFirst.Name = "txtMFirst"
        Me.txtMFirst.Size = New System.Drawing.Size(40, 19)
        Me.txtMFirst.TabIndex = 13
        Me.txtMFirst.Text = "1"
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(216, 107)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "間隔"
        Me.txtMDev.Location = New System.Drawing.Point(246, 104)
        Me.txtMDev.Name = "txtMDev"
        Me.txtMDev.Size = New System.Drawing.Size(40, 19)
        Me.txtMDev.TabIndex = 15
        Me.txtMDev.Text = "1"
        Me.GroupBox2.Location = New System.Drawing.Point(12, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(325, 164)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.Text = "時系列回帰"
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtMaxLag)
        Me.GroupBox2.Controls.Add(Me.cmdReset)
        Me.GroupBox2.Controls.Add(Me.cmdPanel)
        Me.GroupBox2.Controls.Add(Me.cmdACorr)
        Me.GroupBox2.Controls.Add(Me.cmdAReg)
        Me.GroupBox2.Controls.Add(Me.chkHAC)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtHacM)
        Me.GroupBox2.Controls.Add(Me.cmdOLSPred)
        Me.GroupBox2.Controls.Add(Me.cmdPred)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtMinPiriod)
        Me.GroupBox2.Controls.Add(Me.cmdREdit)
        Me.GroupBox2.Controls.Add(Me.cmdRTest)
        Me.GroupBox2.Controls.Add(Me.cmdGLS)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtGLS)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "最大ラグ"
        Me.txtMaxLag.Location = New System.Drawing.Point(62, 20)
        Me.txtMaxLag.Name = "txtMaxLag"
        Me.txtMaxLag.Size = New System.Drawing.Size(40, 19)
        Me.txtMaxLag.TabIndex = 18
        Me.txtMaxLag.Text = "1"
        Me.cmdReset.Location = New System.Drawing.Point(110, 18)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(75, 23)
        Me.cmdReset.TabIndex = 19
        Me.cmdReset.Text = "ラグ設定"
        Me.cmdPanel.Location = New System.Drawing.Point(192, 18)
        Me.cmdPanel.Name = "cmdPanel"
        Me.cmdPanel.Size = New System.Drawing.Size(90, 23)
        Me.cmdPanel.TabIndex = 20
        Me.cmdPanel.Text = "パネルデータ"
        Me.cmdACorr.Location = New System.Drawing.Point(8, 46)
        Me.cmdACorr.Name = "cmdACorr"
        Me.cmdACorr.Size = New System.Drawing.Size(75, 23)
        Me.cmdACorr.TabIndex = 21
        Me.cmdACorr.Text = "相関係数"
        Me.cmdAReg.Location = New System.Drawing.Point(90, 46)
        Me.cmdAReg.Name = "cmdAReg"
        Me.cmdAReg.Size = New System.Drawing.Size(75, 23)
        Me.cmdAReg.TabIndex = 22
        Me.cmdAReg.Text = "回帰分析"
        Me.chkHAC.Location = New System.Drawing.Point(174, 49)
        Me.chkHAC.Name = "chkHAC"
        Me.chkHAC.Size = New System.Drawing.Size(50, 16)
        Me.chkHAC.TabIndex = 23
        Me.chkHAC.Text = "HAC"
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(226, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "m"
        Me.txtHacM.Location = New System.Drawing.Point(246, 48)
        Me.txtHacM.Name = "txtHacM"
        Me.txtHacM.Size = New System.Drawing.Size(40, 19)
        Me.txtHacM.TabIndex = 25
        Me.txtHacM.Text = ""
        Me.cmdOLSPred.Location = New System.Drawing.Point(8, 74)
        Me.cmdOLSPred.Name = "cmdOLSPred"
        Me.cmdOLSPred.Size = New System.Drawing.Size(75, 23)
        Me.cmdOLSPred.TabIndex = 26
        Me.cmdOLSPred.Text = "OLS予測"
        Me.cmdPred.Location = New System.Drawing.Point(90, 74)
        Me.cmdPred.Name = "cmdPred"
        Me.cmdPred.Size = New System.Drawing.Size(75, 23)
        Me.cmdPred.TabIndex = 27
        Me.cmdPred.Text = "逐次予測"
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(174, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "最小期間"
        Me.txtMinPiriod.Location = New System.Drawing.Point(246, 76)
        Me.txtMinPiriod.Name = "txtMinPiriod"
        Me.txtMinPiriod.Size = New System.Drawing.Size(40, 19)
        Me.txtMinPiriod.TabIndex = 29
        Me.txtMinPiriod.Text = "5"
        Me.cmdREdit.Location = New System.Drawing.Point(8, 102)
        Me.cmdREdit.Name = "cmdREdit"
        Me.cmdREdit.Size = New System.Drawing.Size(75, 23)
        Me.cmdREdit.TabIndex = 30
        Me.cmdREdit.Text = "仮説編集"
        Me.cmdRTest.Location = New System.Drawing.Point(90, 102)
        Me.cmdRTest.Name = "cmdRTest"
        Me.cmdRTest.Size = New System.Drawing.Size(75, 23)
        Me.cmdRTest.TabIndex = 31
        Me.cmdRTest.Text = "仮説検定"
        Me.cmdGLS.Location = New System.Drawing.Point(8, 130)
        Me.cmdGLS.Name = "cmdGLS"
        Me.cmdGLS.Size = New System.Drawing.Size(75, 23)
        Me.cmdGLS.TabIndex = 32
        Me.cmdGLS.Text = "GLS回帰"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(90, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "GLSラグ"
        Me.txtGLS.Location = New System.Drawing.Point(140, 132)
        Me.txtGLS.Name = "txtGLS"
        Me.txtGLS.Size = New System.Drawing.Size(40, 19)
        Me.txtGLS.TabIndex = 34
        Me.txtGLS.Text = "1"
        Me.GroupBox3.Location = New System.Drawing.Point(12, 354)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(325, 108)
        Me.GroupBox3.TabIndex = 35
        Me.GroupBox3.Text = "ブレイクテスト・VAR"
        Me.GroupBox3.Controls.Add(Me.cmdBEdit)
        Me.GroupBox3.Controls.Add(Me.cmdBreak)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.txtBLabel)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.txtEstNo)
        Me.GroupBox3.Controls.Add(Me.cmdVARPreed)
        Me.GroupBox3.Controls.Add(Me.cmdVARLagtest)
        Me.cmdBEdit.Location = New System.Drawing.Point(8, 18)
        Me.cmdBEdit.Name = "cmdBEdit"
        Me.cmdBEdit.Size = New System.Drawing.Size(90, 23)
        Me.cmdBEdit.TabIndex = 36
        Me.cmdBEdit.Text = "ブレイク編集"
        Me.cmdBreak.Location = New System.Drawing.Point(104, 18)
        Me.cmdBreak.Name = "cmdBreak"
        Me.cmdBreak.Size = New System.Drawing.Size(90, 23)
        Me.cmdBreak.TabIndex = 37
        Me.cmdBreak.Text = "ブレイクテスト"
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(200, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "ラベル"
        Me.txtBLabel.Location = New System.Drawing.Point(240, 20)
        Me.txtBLabel.Name = "txtBLabel"
        Me.txtBLabel.Size = New System.Drawing.Size(70, 19)
        Me.txtBLabel.TabIndex = 39
        Me.txtBLabel.Text = ""
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 51)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "VAR"
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(40, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "予測期数"
        Me.txtEstNo.Location = New System.Drawing.Point(94, 48)
        Me.txtEstNo.Name = "txtEstNo"
        Me.txtEstNo.Size = New System.Drawing.Size(40, 19)
        Me.txtEstNo.TabIndex = 42
        Me.txtEstNo.Text = "1"
        Me.cmdVARPreed.Location = New System.Drawing.Point(8, 74)
        Me.cmdVARPreed.Name = "cmdVARPreed"
        Me.cmdVARPreed.Size = New System.Drawing.Size(90, 23)
        Me.cmdVARPreed.TabIndex = 43
        Me.cmdVARPreed.Text = "VAR予測"
        Me.cmdVARLagtest.Location = New System.Drawing.Point(104, 74)
        Me.cmdVARLagtest.Name = "cmdVARLagtest"
        Me.cmdVARLagtest.Size = New System.Drawing.Size(90, 23)
        Me.cmdVARLagtest.TabIndex = 44
        Me.cmdVARLagtest.Text = "ラグ検定"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(349, 474)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmETSeries"
        Me.Text = "経済時系列分析"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

