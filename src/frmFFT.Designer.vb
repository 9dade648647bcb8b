<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFFT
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdPSpectrum = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbDNo = New System.Windows.Forms.ComboBox
        Me.txtDeg = New System.Windows.Forms.TextBox
        Me.lblSPeriod = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblBFreq = New System.Windows.Forms.Label
        Me.rdbEditor = New System.Windows.Forms.RadioButton
        Me.rdbResult = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbWinfunction = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdCorr = New System.Windows.Forms.Button
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.cmdMGraph = New System.Windows.Forms.Button
        Me.cmdResponse = New System.Windows.Forms.Button
        Me.chkPower = New System.Windows.Forms.CheckBox
        Me.chkAmp1 = New System.Windows.Forms.CheckBox
        Me.chkAmp2 = New System.Windows.Forms.CheckBox
        Me.chkCoh = New System.Windows.Forms.CheckBox
        Me.chkPhase1 = New System.Windows.Forms.CheckBox
        Me.chkPhase2 = New System.Windows.Forms.CheckBox
        Me.cmbCorr = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbDiff = New System.Windows.Forms.ComboBox
        Me.txtShift = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkAmp0 = New System.Windows.Forms.CheckBox
        Me.chkPhase0 = New System.Windows.Forms.CheckBox
        Me.chkLog = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmbPrepro = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtPrepro = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmbDiv = New System.Windows.Forms.ComboBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "周波数解析"
        '
        'cmdPSpectrum
        '
        Me.cmdPSpectrum.Location = New System.Drawing.Point(224, 41)
        Me.cmdPSpectrum.Name = "cmdPSpectrum"
        Me.cmdPSpectrum.Size = New System.Drawing.Size(101, 23)
        Me.cmdPSpectrum.TabIndex = 1
        Me.cmdPSpectrum.Text = "スペクトル解析"
        Me.cmdPSpectrum.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(447, 14)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 8
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "FFT周期"
        '
        'cmbDNo
        '
        Me.cmbDNo.FormattingEnabled = True
        Me.cmbDNo.Location = New System.Drawing.Point(67, 69)
        Me.cmbDNo.Name = "cmbDNo"
        Me.cmbDNo.Size = New System.Drawing.Size(28, 20)
        Me.cmbDNo.TabIndex = 10
        Me.cmbDNo.Text = "2"
        '
        'txtDeg
        '
        Me.txtDeg.Location = New System.Drawing.Point(110, 69)
        Me.txtDeg.Name = "txtDeg"
        Me.txtDeg.Size = New System.Drawing.Size(21, 19)
        Me.txtDeg.TabIndex = 11
        Me.txtDeg.Text = "8"
        '
        'lblSPeriod
        '
        Me.lblSPeriod.AutoSize = True
        Me.lblSPeriod.Location = New System.Drawing.Point(226, 46)
        Me.lblSPeriod.Name = "lblSPeriod"
        Me.lblSPeriod.Size = New System.Drawing.Size(53, 12)
        Me.lblSPeriod.TabIndex = 12
        Me.lblSPeriod.Text = "標本周期"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(0, 12)
        Me.Label3.TabIndex = 13
        '
        'lblBFreq
        '
        Me.lblBFreq.AutoSize = True
        Me.lblBFreq.Location = New System.Drawing.Point(350, 46)
        Me.lblBFreq.Name = "lblBFreq"
        Me.lblBFreq.Size = New System.Drawing.Size(71, 12)
        Me.lblBFreq.TabIndex = 14
        Me.lblBFreq.Text = "基本振動数："
        '
        'rdbEditor
        '
        Me.rdbEditor.AutoSize = True
        Me.rdbEditor.Checked = True
        Me.rdbEditor.Location = New System.Drawing.Point(115, 17)
        Me.rdbEditor.Name = "rdbEditor"
        Me.rdbEditor.Size = New System.Drawing.Size(75, 16)
        Me.rdbEditor.TabIndex = 15
        Me.rdbEditor.TabStop = True
        Me.rdbEditor.Text = "エディタから"
        Me.rdbEditor.UseVisualStyleBackColor = True
        '
        'rdbResult
        '
        Me.rdbResult.AutoSize = True
        Me.rdbResult.Location = New System.Drawing.Point(195, 17)
        Me.rdbResult.Name = "rdbResult"
        Me.rdbResult.Size = New System.Drawing.Size(90, 16)
        Me.rdbResult.TabIndex = 16
        Me.rdbResult.Text = "計測グラフから"
        Me.rdbResult.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(232, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "窓関数"
        '
        'cmbWinfunction
        '
        Me.cmbWinfunction.FormattingEnabled = True
        Me.cmbWinfunction.Location = New System.Drawing.Point(277, 69)
        Me.cmbWinfunction.Name = "cmbWinfunction"
        Me.cmbWinfunction.Size = New System.Drawing.Size(93, 20)
        Me.cmbWinfunction.TabIndex = 19
        Me.cmbWinfunction.Text = "方形窓"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(97, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(10, 12)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "^"
        '
        'cmdCorr
        '
        Me.cmdCorr.Location = New System.Drawing.Point(430, 11)
        Me.cmdCorr.Name = "cmdCorr"
        Me.cmdCorr.Size = New System.Drawing.Size(77, 23)
        Me.cmdCorr.TabIndex = 22
        Me.cmdCorr.Text = "相関解析"
        Me.cmdCorr.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(391, 14)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(50, 23)
        Me.cmdExplain.TabIndex = 42
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmdMGraph
        '
        Me.cmdMGraph.ForeColor = System.Drawing.Color.Blue
        Me.cmdMGraph.Location = New System.Drawing.Point(387, 65)
        Me.cmdMGraph.Name = "cmdMGraph"
        Me.cmdMGraph.Size = New System.Drawing.Size(120, 23)
        Me.cmdMGraph.TabIndex = 45
        Me.cmdMGraph.Text = "グラフ表示へ"
        Me.cmdMGraph.UseVisualStyleBackColor = True
        '
        'cmdResponse
        '
        Me.cmdResponse.Location = New System.Drawing.Point(224, 65)
        Me.cmdResponse.Name = "cmdResponse"
        Me.cmdResponse.Size = New System.Drawing.Size(101, 23)
        Me.cmdResponse.TabIndex = 46
        Me.cmdResponse.Text = "周波数応答関数"
        Me.cmdResponse.UseVisualStyleBackColor = True
        '
        'chkPower
        '
        Me.chkPower.AutoSize = True
        Me.chkPower.Checked = True
        Me.chkPower.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPower.Location = New System.Drawing.Point(117, 45)
        Me.chkPower.Name = "chkPower"
        Me.chkPower.Size = New System.Drawing.Size(98, 16)
        Me.chkPower.TabIndex = 47
        Me.chkPower.Text = "パワースペクトル"
        Me.chkPower.UseVisualStyleBackColor = True
        '
        'chkAmp1
        '
        Me.chkAmp1.AutoSize = True
        Me.chkAmp1.Location = New System.Drawing.Point(12, 45)
        Me.chkAmp1.Name = "chkAmp1"
        Me.chkAmp1.Size = New System.Drawing.Size(48, 16)
        Me.chkAmp1.TabIndex = 48
        Me.chkAmp1.Text = "振幅"
        Me.chkAmp1.UseVisualStyleBackColor = True
        '
        'chkAmp2
        '
        Me.chkAmp2.AutoSize = True
        Me.chkAmp2.Checked = True
        Me.chkAmp2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAmp2.Location = New System.Drawing.Point(12, 69)
        Me.chkAmp2.Name = "chkAmp2"
        Me.chkAmp2.Size = New System.Drawing.Size(48, 16)
        Me.chkAmp2.TabIndex = 49
        Me.chkAmp2.Text = "振幅"
        Me.chkAmp2.UseVisualStyleBackColor = True
        '
        'chkCoh
        '
        Me.chkCoh.AutoSize = True
        Me.chkCoh.Location = New System.Drawing.Point(337, 15)
        Me.chkCoh.Name = "chkCoh"
        Me.chkCoh.Size = New System.Drawing.Size(77, 16)
        Me.chkCoh.TabIndex = 50
        Me.chkCoh.Text = "コヒーレンス"
        Me.chkCoh.UseVisualStyleBackColor = True
        '
        'chkPhase1
        '
        Me.chkPhase1.AutoSize = True
        Me.chkPhase1.Location = New System.Drawing.Point(63, 45)
        Me.chkPhase1.Name = "chkPhase1"
        Me.chkPhase1.Size = New System.Drawing.Size(48, 16)
        Me.chkPhase1.TabIndex = 49
        Me.chkPhase1.Text = "位相"
        Me.chkPhase1.UseVisualStyleBackColor = True
        '
        'chkPhase2
        '
        Me.chkPhase2.AutoSize = True
        Me.chkPhase2.Location = New System.Drawing.Point(63, 69)
        Me.chkPhase2.Name = "chkPhase2"
        Me.chkPhase2.Size = New System.Drawing.Size(48, 16)
        Me.chkPhase2.TabIndex = 50
        Me.chkPhase2.Text = "位相"
        Me.chkPhase2.UseVisualStyleBackColor = True
        '
        'cmbCorr
        '
        Me.cmbCorr.FormattingEnabled = True
        Me.cmbCorr.Location = New System.Drawing.Point(12, 13)
        Me.cmbCorr.Name = "cmbCorr"
        Me.cmbCorr.Size = New System.Drawing.Size(112, 20)
        Me.cmbCorr.TabIndex = 53
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(384, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 54
        Me.Label7.Text = "微積分"
        '
        'cmbDiff
        '
        Me.cmbDiff.FormattingEnabled = True
        Me.cmbDiff.Location = New System.Drawing.Point(427, 69)
        Me.cmbDiff.Name = "cmbDiff"
        Me.cmbDiff.Size = New System.Drawing.Size(75, 20)
        Me.cmbDiff.TabIndex = 55
        Me.cmbDiff.Text = "なし"
        '
        'txtShift
        '
        Me.txtShift.Location = New System.Drawing.Point(182, 13)
        Me.txtShift.Name = "txtShift"
        Me.txtShift.Size = New System.Drawing.Size(34, 19)
        Me.txtShift.TabIndex = 56
        Me.txtShift.Text = "256"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(130, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 12)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "|シフト|≦"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.chkAmp0)
        Me.Panel1.Controls.Add(Me.chkPhase0)
        Me.Panel1.Controls.Add(Me.cmbCorr)
        Me.Panel1.Controls.Add(Me.chkCoh)
        Me.Panel1.Controls.Add(Me.cmdCorr)
        Me.Panel1.Controls.Add(Me.chkPhase1)
        Me.Panel1.Controls.Add(Me.cmdMGraph)
        Me.Panel1.Controls.Add(Me.chkPhase2)
        Me.Panel1.Controls.Add(Me.cmdPSpectrum)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.chkPower)
        Me.Panel1.Controls.Add(Me.cmdResponse)
        Me.Panel1.Controls.Add(Me.txtShift)
        Me.Panel1.Controls.Add(Me.chkAmp2)
        Me.Panel1.Controls.Add(Me.chkAmp1)
        Me.Panel1.Location = New System.Drawing.Point(15, 98)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(515, 95)
        Me.Panel1.TabIndex = 58
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(413, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 12)
        Me.Label11.TabIndex = 61
        Me.Label11.Text = "）"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(222, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 12)
        Me.Label10.TabIndex = 60
        Me.Label10.Text = "（"
        '
        'chkAmp0
        '
        Me.chkAmp0.AutoSize = True
        Me.chkAmp0.Checked = True
        Me.chkAmp0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAmp0.Location = New System.Drawing.Point(236, 15)
        Me.chkAmp0.Name = "chkAmp0"
        Me.chkAmp0.Size = New System.Drawing.Size(48, 16)
        Me.chkAmp0.TabIndex = 59
        Me.chkAmp0.Text = "振幅"
        Me.chkAmp0.UseVisualStyleBackColor = True
        '
        'chkPhase0
        '
        Me.chkPhase0.AutoSize = True
        Me.chkPhase0.Location = New System.Drawing.Point(287, 15)
        Me.chkPhase0.Name = "chkPhase0"
        Me.chkPhase0.Size = New System.Drawing.Size(48, 16)
        Me.chkPhase0.TabIndex = 58
        Me.chkPhase0.Text = "位相"
        Me.chkPhase0.UseVisualStyleBackColor = True
        '
        'chkLog
        '
        Me.chkLog.AutoSize = True
        Me.chkLog.Location = New System.Drawing.Point(304, 18)
        Me.chkLog.Name = "chkLog"
        Me.chkLog.Size = New System.Drawing.Size(84, 16)
        Me.chkLog.TabIndex = 62
        Me.chkLog.Text = "対数周波数"
        Me.chkLog.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 12)
        Me.Label12.TabIndex = 63
        Me.Label12.Text = "前処理"
        '
        'cmbPrepro
        '
        Me.cmbPrepro.FormattingEnabled = True
        Me.cmbPrepro.Location = New System.Drawing.Point(66, 43)
        Me.cmbPrepro.Name = "cmbPrepro"
        Me.cmbPrepro.Size = New System.Drawing.Size(67, 20)
        Me.cmbPrepro.TabIndex = 64
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(139, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 65
        Me.Label13.Text = "期間±"
        '
        'txtPrepro
        '
        Me.txtPrepro.Location = New System.Drawing.Point(179, 43)
        Me.txtPrepro.Name = "txtPrepro"
        Me.txtPrepro.Size = New System.Drawing.Size(36, 19)
        Me.txtPrepro.TabIndex = 66
        Me.txtPrepro.Text = "10"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(140, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 69
        Me.Label14.Text = "分割"
        '
        'cmbDiv
        '
        Me.cmbDiv.FormattingEnabled = True
        Me.cmbDiv.Location = New System.Drawing.Point(174, 69)
        Me.cmbDiv.Name = "cmbDiv"
        Me.cmbDiv.Size = New System.Drawing.Size(42, 20)
        Me.cmbDiv.TabIndex = 70
        Me.cmbDiv.Text = "1"
        '
        'frmFFT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 198)
        Me.Controls.Add(Me.cmbDiv)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtPrepro)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cmbPrepro)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.chkLog)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmbDiff)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbWinfunction)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.rdbResult)
        Me.Controls.Add(Me.rdbEditor)
        Me.Controls.Add(Me.lblBFreq)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblSPeriod)
        Me.Controls.Add(Me.txtDeg)
        Me.Controls.Add(Me.cmbDNo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFFT"
        Me.Text = "計測データ分析"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdPSpectrum As System.Windows.Forms.Button
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbDNo As System.Windows.Forms.ComboBox
    Friend WithEvents txtDeg As System.Windows.Forms.TextBox
    Friend WithEvents lblSPeriod As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblBFreq As System.Windows.Forms.Label
    Friend WithEvents rdbEditor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbResult As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbWinfunction As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdCorr As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdMGraph As System.Windows.Forms.Button
    Friend WithEvents cmdResponse As System.Windows.Forms.Button
    Friend WithEvents chkPower As System.Windows.Forms.CheckBox
    Friend WithEvents chkAmp1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAmp2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCoh As System.Windows.Forms.CheckBox
    Friend WithEvents chkPhase1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPhase2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbCorr As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbDiff As System.Windows.Forms.ComboBox
    Friend WithEvents txtShift As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkAmp0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPhase0 As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkLog As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbPrepro As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtPrepro As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbDiv As System.Windows.Forms.ComboBox
End Class
