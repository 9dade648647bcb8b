<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPanelTSeries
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
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdPanelReg = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPeriod = New System.Windows.Forms.TextBox
        Me.cmbObjective = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdZan = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdPanelRep = New System.Windows.Forms.Button
        Me.cmdPanelCorrel = New System.Windows.Forms.Button
        Me.txtPredict = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdVar = New System.Windows.Forms.Button
        Me.cmdPGraph = New System.Windows.Forms.Button
        Me.chkTSeries = New System.Windows.Forms.CheckBox
        Me.lblCycle = New System.Windows.Forms.Label
        Me.txtCycle = New System.Windows.Forms.TextBox
        Me.cmdCross = New System.Windows.Forms.Button
        Me.cmdCGraph = New System.Windows.Forms.Button
        Me.txtCross = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdDGraph = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPBand = New System.Windows.Forms.TextBox
        Me.lblPBand = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmdTSData = New System.Windows.Forms.Button
        Me.lblTSeries = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtMFirst = New System.Windows.Forms.TextBox
        Me.txtMDev = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "パネル時系列分析"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(203, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(81, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdPanelReg
        '
        Me.cmdPanelReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPanelReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanelReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPanelReg.Location = New System.Drawing.Point(169, 205)
        Me.cmdPanelReg.Name = "cmdPanelReg"
        Me.cmdPanelReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanelReg.Size = New System.Drawing.Size(115, 24)
        Me.cmdPanelReg.TabIndex = 32
        Me.cmdPanelReg.Text = "パネル時系列分析"
        Me.cmdPanelReg.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "利用期間"
        '
        'txtPeriod
        '
        Me.txtPeriod.Location = New System.Drawing.Point(81, 60)
        Me.txtPeriod.Name = "txtPeriod"
        Me.txtPeriod.Size = New System.Drawing.Size(40, 19)
        Me.txtPeriod.TabIndex = 34
        Me.txtPeriod.Text = "3"
        '
        'cmbObjective
        '
        Me.cmbObjective.FormattingEnabled = True
        Me.cmbObjective.Location = New System.Drawing.Point(169, 75)
        Me.cmbObjective.Name = "cmbObjective"
        Me.cmbObjective.Size = New System.Drawing.Size(114, 20)
        Me.cmbObjective.TabIndex = 150
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(172, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 151
        Me.Label3.Text = "目的変数"
        '
        'cmdZan
        '
        Me.cmdZan.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZan.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZan.Location = New System.Drawing.Point(24, 235)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZan.Size = New System.Drawing.Size(115, 24)
        Me.cmdZan.TabIndex = 152
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 324)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(221, 12)
        Me.Label4.TabIndex = 153
        Me.Label4.Text = "制限：変数数*利用期間<レコード数-予測期"
        '
        'cmdPanelRep
        '
        Me.cmdPanelRep.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPanelRep.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanelRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPanelRep.Location = New System.Drawing.Point(168, 175)
        Me.cmdPanelRep.Name = "cmdPanelRep"
        Me.cmdPanelRep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanelRep.Size = New System.Drawing.Size(115, 24)
        Me.cmdPanelRep.TabIndex = 154
        Me.cmdPanelRep.Text = "パネルデータ"
        Me.cmdPanelRep.UseVisualStyleBackColor = False
        '
        'cmdPanelCorrel
        '
        Me.cmdPanelCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPanelCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanelCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPanelCorrel.Location = New System.Drawing.Point(24, 205)
        Me.cmdPanelCorrel.Name = "cmdPanelCorrel"
        Me.cmdPanelCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanelCorrel.Size = New System.Drawing.Size(115, 24)
        Me.cmdPanelCorrel.TabIndex = 155
        Me.cmdPanelCorrel.Text = "パネルデータ相関"
        Me.cmdPanelCorrel.UseVisualStyleBackColor = False
        '
        'txtPredict
        '
        Me.txtPredict.Location = New System.Drawing.Point(81, 79)
        Me.txtPredict.Name = "txtPredict"
        Me.txtPredict.Size = New System.Drawing.Size(40, 19)
        Me.txtPredict.TabIndex = 157
        Me.txtPredict.Text = "1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(0, 12)
        Me.Label5.TabIndex = 156
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(45, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 158
        Me.Label6.Text = "予測"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(124, 82)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 159
        Me.Label7.Text = "期先"
        '
        'cmdVar
        '
        Me.cmdVar.Location = New System.Drawing.Point(231, 49)
        Me.cmdVar.Name = "cmdVar"
        Me.cmdVar.Size = New System.Drawing.Size(52, 23)
        Me.cmdVar.TabIndex = 160
        Me.cmdVar.Text = "設定"
        Me.cmdVar.UseVisualStyleBackColor = True
        '
        'cmdPGraph
        '
        Me.cmdPGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPGraph.Location = New System.Drawing.Point(169, 235)
        Me.cmdPGraph.Name = "cmdPGraph"
        Me.cmdPGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPGraph.Size = New System.Drawing.Size(115, 24)
        Me.cmdPGraph.TabIndex = 161
        Me.cmdPGraph.Text = "実測・予測グラフ"
        Me.cmdPGraph.UseVisualStyleBackColor = False
        '
        'chkTSeries
        '
        Me.chkTSeries.AutoSize = True
        Me.chkTSeries.Checked = True
        Me.chkTSeries.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTSeries.Location = New System.Drawing.Point(24, 109)
        Me.chkTSeries.Name = "chkTSeries"
        Me.chkTSeries.Size = New System.Drawing.Size(84, 16)
        Me.chkTSeries.TabIndex = 162
        Me.chkTSeries.Text = "時系列分析"
        Me.chkTSeries.UseVisualStyleBackColor = True
        '
        'lblCycle
        '
        Me.lblCycle.AutoSize = True
        Me.lblCycle.Location = New System.Drawing.Point(116, 132)
        Me.lblCycle.Name = "lblCycle"
        Me.lblCycle.Size = New System.Drawing.Size(89, 12)
        Me.lblCycle.TabIndex = 163
        Me.lblCycle.Text = "周期分解（≦12）"
        '
        'txtCycle
        '
        Me.txtCycle.Location = New System.Drawing.Point(208, 129)
        Me.txtCycle.Name = "txtCycle"
        Me.txtCycle.Size = New System.Drawing.Size(75, 19)
        Me.txtCycle.TabIndex = 164
        Me.txtCycle.Text = "2,3,5,7"
        '
        'cmdCross
        '
        Me.cmdCross.Location = New System.Drawing.Point(132, 266)
        Me.cmdCross.Name = "cmdCross"
        Me.cmdCross.Size = New System.Drawing.Size(73, 23)
        Me.cmdCross.TabIndex = 165
        Me.cmdCross.Text = "交差検証"
        Me.cmdCross.UseVisualStyleBackColor = True
        '
        'cmdCGraph
        '
        Me.cmdCGraph.Location = New System.Drawing.Point(211, 266)
        Me.cmdCGraph.Name = "cmdCGraph"
        Me.cmdCGraph.Size = New System.Drawing.Size(73, 23)
        Me.cmdCGraph.TabIndex = 166
        Me.cmdCGraph.Text = "グラフ"
        Me.cmdCGraph.UseVisualStyleBackColor = True
        '
        'txtCross
        '
        Me.txtCross.Location = New System.Drawing.Point(55, 268)
        Me.txtCross.Name = "txtCross"
        Me.txtCross.Size = New System.Drawing.Size(37, 19)
        Me.txtCross.TabIndex = 167
        Me.txtCross.Text = "10"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(97, 271)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 168
        Me.Label9.Text = "期分"
        '
        'cmdDGraph
        '
        Me.cmdDGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDGraph.Location = New System.Drawing.Point(24, 175)
        Me.cmdDGraph.Name = "cmdDGraph"
        Me.cmdDGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDGraph.Size = New System.Drawing.Size(115, 24)
        Me.cmdDGraph.TabIndex = 169
        Me.cmdDGraph.Text = "データグラフ"
        Me.cmdDGraph.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(30, 342)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(224, 12)
        Me.Label10.TabIndex = 170
        Me.Label10.Text = "時系列分析については傾向＋周期分解です。"
        '
        'txtPBand
        '
        Me.txtPBand.Location = New System.Drawing.Point(231, 108)
        Me.txtPBand.Name = "txtPBand"
        Me.txtPBand.Size = New System.Drawing.Size(52, 19)
        Me.txtPBand.TabIndex = 171
        Me.txtPBand.Text = "0.5"
        '
        'lblPBand
        '
        Me.lblPBand.AutoSize = True
        Me.lblPBand.Location = New System.Drawing.Point(116, 111)
        Me.lblPBand.Name = "lblPBand"
        Me.lblPBand.Size = New System.Drawing.Size(93, 12)
        Me.lblPBand.TabIndex = 172
        Me.lblPBand.Text = "局所回帰バンド幅"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(30, 360)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(247, 12)
        Me.Label13.TabIndex = 174
        Me.Label13.Text = "傾向分解は局所重回帰分析です。（要計算時間）"
        '
        'cmdTSData
        '
        Me.cmdTSData.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTSData.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTSData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSData.Location = New System.Drawing.Point(24, 129)
        Me.cmdTSData.Name = "cmdTSData"
        Me.cmdTSData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTSData.Size = New System.Drawing.Size(84, 24)
        Me.cmdTSData.TabIndex = 175
        Me.cmdTSData.Text = "時系列設定"
        Me.cmdTSData.UseVisualStyleBackColor = False
        '
        'lblTSeries
        '
        Me.lblTSeries.AutoSize = True
        Me.lblTSeries.Location = New System.Drawing.Point(30, 156)
        Me.lblTSeries.Name = "lblTSeries"
        Me.lblTSeries.Size = New System.Drawing.Size(69, 12)
        Me.lblTSeries.TabIndex = 176
        Me.lblTSeries.Text = "未設定です。"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(179, 298)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 12)
        Me.Label8.TabIndex = 179
        Me.Label8.Text = "期目から"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(121, 298)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 178
        Me.Label11.Text = "目盛"
        '
        'txtMFirst
        '
        Me.txtMFirst.Location = New System.Drawing.Point(153, 295)
        Me.txtMFirst.Name = "txtMFirst"
        Me.txtMFirst.Size = New System.Drawing.Size(22, 19)
        Me.txtMFirst.TabIndex = 177
        Me.txtMFirst.Text = "0"
        '
        'txtMDev
        '
        Me.txtMDev.Location = New System.Drawing.Point(229, 295)
        Me.txtMDev.Name = "txtMDev"
        Me.txtMDev.Size = New System.Drawing.Size(22, 19)
        Me.txtMDev.TabIndex = 180
        Me.txtMDev.Text = "1"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(256, 298)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 181
        Me.Label12.Text = "間隔"
        '
        'frmPanelTSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 386)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtMDev)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtMFirst)
        Me.Controls.Add(Me.lblTSeries)
        Me.Controls.Add(Me.cmdTSData)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblPBand)
        Me.Controls.Add(Me.txtPBand)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdDGraph)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtCross)
        Me.Controls.Add(Me.cmdCGraph)
        Me.Controls.Add(Me.cmdCross)
        Me.Controls.Add(Me.txtCycle)
        Me.Controls.Add(Me.lblCycle)
        Me.Controls.Add(Me.chkTSeries)
        Me.Controls.Add(Me.cmdPGraph)
        Me.Controls.Add(Me.cmdVar)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtPredict)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdPanelCorrel)
        Me.Controls.Add(Me.cmdPanelRep)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbObjective)
        Me.Controls.Add(Me.txtPeriod)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdPanelReg)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPanelTSeries"
        Me.Text = "時系列分析手法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdPanelReg As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPeriod As System.Windows.Forms.TextBox
    Friend WithEvents cmbObjective As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdZan As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmdPanelRep As System.Windows.Forms.Button
    Public WithEvents cmdPanelCorrel As System.Windows.Forms.Button
    Friend WithEvents txtPredict As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdVar As System.Windows.Forms.Button
    Public WithEvents cmdPGraph As System.Windows.Forms.Button
    Friend WithEvents chkTSeries As System.Windows.Forms.CheckBox
    Friend WithEvents lblCycle As System.Windows.Forms.Label
    Friend WithEvents txtCycle As System.Windows.Forms.TextBox
    Friend WithEvents cmdCross As System.Windows.Forms.Button
    Friend WithEvents cmdCGraph As System.Windows.Forms.Button
    Friend WithEvents txtCross As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents cmdDGraph As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPBand As System.Windows.Forms.TextBox
    Friend WithEvents lblPBand As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents cmdTSData As System.Windows.Forms.Button
    Friend WithEvents lblTSeries As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtMFirst As System.Windows.Forms.TextBox
    Friend WithEvents txtMDev As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
