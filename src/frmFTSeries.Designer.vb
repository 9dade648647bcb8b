<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFTSeries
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
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.cmbTrend = New System.Windows.Forms.ComboBox
        Me.lblAmpModel = New System.Windows.Forms.Label
        Me.cmbAmp = New System.Windows.Forms.ComboBox
        Me.cmdTrend = New System.Windows.Forms.Button
        Me.cmdAmp = New System.Windows.Forms.Button
        Me.txtCycle = New System.Windows.Forms.TextBox
        Me.chkTrend = New System.Windows.Forms.CheckBox
        Me.chkAmp = New System.Windows.Forms.CheckBox
        Me.chkCycle = New System.Windows.Forms.CheckBox
        Me.cmdCycle = New System.Windows.Forms.Button
        Me.cmdGraph = New System.Windows.Forms.Button
        Me.cmdPred = New System.Windows.Forms.Button
        Me.cmdResult = New System.Windows.Forms.Button
        Me.cmdPGram = New System.Windows.Forms.Button
        Me.cmdMSquare = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtWH = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtWRH = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtW = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtH = New System.Windows.Forms.TextBox
        Me.cmdCalc = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "周波数時系列推定"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(228, 22)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 9
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(172, 22)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(50, 23)
        Me.cmdExplain.TabIndex = 43
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmbTrend
        '
        Me.cmbTrend.FormattingEnabled = True
        Me.cmbTrend.Location = New System.Drawing.Point(93, 76)
        Me.cmbTrend.Name = "cmbTrend"
        Me.cmbTrend.Size = New System.Drawing.Size(105, 20)
        Me.cmbTrend.TabIndex = 92
        '
        'lblAmpModel
        '
        Me.lblAmpModel.Location = New System.Drawing.Point(306, 140)
        Me.lblAmpModel.Name = "lblAmpModel"
        Me.lblAmpModel.Size = New System.Drawing.Size(56, 12)
        Me.lblAmpModel.TabIndex = 129
        '
        'cmbAmp
        '
        Me.cmbAmp.FormattingEnabled = True
        Me.cmbAmp.Location = New System.Drawing.Point(93, 103)
        Me.cmbAmp.Name = "cmbAmp"
        Me.cmbAmp.Size = New System.Drawing.Size(105, 20)
        Me.cmbAmp.TabIndex = 127
        '
        'cmdTrend
        '
        Me.cmdTrend.Location = New System.Drawing.Point(235, 73)
        Me.cmdTrend.Name = "cmdTrend"
        Me.cmdTrend.Size = New System.Drawing.Size(59, 23)
        Me.cmdTrend.TabIndex = 132
        Me.cmdTrend.Text = "予測"
        Me.cmdTrend.UseVisualStyleBackColor = True
        '
        'cmdAmp
        '
        Me.cmdAmp.Location = New System.Drawing.Point(235, 101)
        Me.cmdAmp.Name = "cmdAmp"
        Me.cmdAmp.Size = New System.Drawing.Size(59, 23)
        Me.cmdAmp.TabIndex = 133
        Me.cmdAmp.Text = "予測"
        Me.cmdAmp.UseVisualStyleBackColor = True
        '
        'txtCycle
        '
        Me.txtCycle.Location = New System.Drawing.Point(93, 134)
        Me.txtCycle.Name = "txtCycle"
        Me.txtCycle.Size = New System.Drawing.Size(43, 19)
        Me.txtCycle.TabIndex = 134
        '
        'chkTrend
        '
        Me.chkTrend.AutoSize = True
        Me.chkTrend.Location = New System.Drawing.Point(15, 78)
        Me.chkTrend.Name = "chkTrend"
        Me.chkTrend.Size = New System.Drawing.Size(72, 16)
        Me.chkTrend.TabIndex = 135
        Me.chkTrend.Text = "傾向変動"
        Me.chkTrend.UseVisualStyleBackColor = True
        '
        'chkAmp
        '
        Me.chkAmp.AutoSize = True
        Me.chkAmp.Location = New System.Drawing.Point(15, 105)
        Me.chkAmp.Name = "chkAmp"
        Me.chkAmp.Size = New System.Drawing.Size(72, 16)
        Me.chkAmp.TabIndex = 136
        Me.chkAmp.Text = "振幅変動"
        Me.chkAmp.UseVisualStyleBackColor = True
        '
        'chkCycle
        '
        Me.chkCycle.AutoSize = True
        Me.chkCycle.Location = New System.Drawing.Point(15, 136)
        Me.chkCycle.Name = "chkCycle"
        Me.chkCycle.Size = New System.Drawing.Size(72, 16)
        Me.chkCycle.TabIndex = 137
        Me.chkCycle.Text = "周期変動"
        Me.chkCycle.UseVisualStyleBackColor = True
        '
        'cmdCycle
        '
        Me.cmdCycle.Location = New System.Drawing.Point(235, 132)
        Me.cmdCycle.Name = "cmdCycle"
        Me.cmdCycle.Size = New System.Drawing.Size(59, 23)
        Me.cmdCycle.TabIndex = 138
        Me.cmdCycle.Text = "予測"
        Me.cmdCycle.UseVisualStyleBackColor = True
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(15, 161)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(83, 23)
        Me.cmdGraph.TabIndex = 140
        Me.cmdGraph.Text = "グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdPred
        '
        Me.cmdPred.Location = New System.Drawing.Point(104, 161)
        Me.cmdPred.Name = "cmdPred"
        Me.cmdPred.Size = New System.Drawing.Size(79, 23)
        Me.cmdPred.TabIndex = 141
        Me.cmdPred.Text = "予測値"
        Me.cmdPred.UseVisualStyleBackColor = True
        '
        'cmdResult
        '
        Me.cmdResult.Location = New System.Drawing.Point(189, 161)
        Me.cmdResult.Name = "cmdResult"
        Me.cmdResult.Size = New System.Drawing.Size(105, 23)
        Me.cmdResult.TabIndex = 142
        Me.cmdResult.Text = "最終結果"
        Me.cmdResult.UseVisualStyleBackColor = True
        '
        'cmdPGram
        '
        Me.cmdPGram.Location = New System.Drawing.Point(154, 132)
        Me.cmdPGram.Name = "cmdPGram"
        Me.cmdPGram.Size = New System.Drawing.Size(75, 23)
        Me.cmdPGram.TabIndex = 143
        Me.cmdPGram.Text = "ピリオドグラム"
        Me.cmdPGram.UseVisualStyleBackColor = True
        '
        'cmdMSquare
        '
        Me.cmdMSquare.Location = New System.Drawing.Point(205, 221)
        Me.cmdMSquare.Name = "cmdMSquare"
        Me.cmdMSquare.Size = New System.Drawing.Size(89, 23)
        Me.cmdMSquare.TabIndex = 144
        Me.cmdMSquare.Text = "旧最小2乗へ"
        Me.cmdMSquare.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 199)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 12)
        Me.Label2.TabIndex = 145
        Me.Label2.Text = "簡易計算　w*h"
        '
        'txtWH
        '
        Me.txtWH.Location = New System.Drawing.Point(105, 196)
        Me.txtWH.Name = "txtWH"
        Me.txtWH.Size = New System.Drawing.Size(54, 19)
        Me.txtWH.TabIndex = 146
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(163, 199)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 12)
        Me.Label3.TabIndex = 147
        Me.Label3.Text = "w*(1-h^2)^0.5"
        '
        'txtWRH
        '
        Me.txtWRH.Location = New System.Drawing.Point(240, 196)
        Me.txtWRH.Name = "txtWRH"
        Me.txtWRH.Size = New System.Drawing.Size(54, 19)
        Me.txtWRH.TabIndex = 148
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(60, 226)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 12)
        Me.Label4.TabIndex = 149
        Me.Label4.Text = "w"
        '
        'txtW
        '
        Me.txtW.Location = New System.Drawing.Point(77, 223)
        Me.txtW.Name = "txtW"
        Me.txtW.Size = New System.Drawing.Size(49, 19)
        Me.txtW.TabIndex = 150
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(131, 226)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(11, 12)
        Me.Label5.TabIndex = 151
        Me.Label5.Text = "h"
        '
        'txtH
        '
        Me.txtH.Location = New System.Drawing.Point(145, 223)
        Me.txtH.Name = "txtH"
        Me.txtH.Size = New System.Drawing.Size(54, 19)
        Me.txtH.TabIndex = 152
        '
        'cmdCalc
        '
        Me.cmdCalc.Location = New System.Drawing.Point(17, 221)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(39, 23)
        Me.cmdCalc.TabIndex = 153
        Me.cmdCalc.Text = "計算"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(105, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(198, 12)
        Me.Label6.TabIndex = 154
        Me.Label6.Text = "最初にデータ、次に時間を選んで下さい。"
        '
        'frmFTSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(313, 260)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.txtH)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtW)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtWRH)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtWH)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdMSquare)
        Me.Controls.Add(Me.cmdPGram)
        Me.Controls.Add(Me.cmdResult)
        Me.Controls.Add(Me.cmdPred)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdCycle)
        Me.Controls.Add(Me.chkCycle)
        Me.Controls.Add(Me.chkAmp)
        Me.Controls.Add(Me.chkTrend)
        Me.Controls.Add(Me.txtCycle)
        Me.Controls.Add(Me.cmdAmp)
        Me.Controls.Add(Me.cmdTrend)
        Me.Controls.Add(Me.lblAmpModel)
        Me.Controls.Add(Me.cmbAmp)
        Me.Controls.Add(Me.cmbTrend)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFTSeries"
        Me.Text = "多変量解析"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmbTrend As System.Windows.Forms.ComboBox
    Friend WithEvents lblAmpModel As System.Windows.Forms.Label
    Friend WithEvents cmbAmp As System.Windows.Forms.ComboBox
    Friend WithEvents cmdTrend As System.Windows.Forms.Button
    Friend WithEvents cmdAmp As System.Windows.Forms.Button
    Friend WithEvents txtCycle As System.Windows.Forms.TextBox
    Friend WithEvents chkTrend As System.Windows.Forms.CheckBox
    Friend WithEvents chkAmp As System.Windows.Forms.CheckBox
    Friend WithEvents chkCycle As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCycle As System.Windows.Forms.Button
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdPred As System.Windows.Forms.Button
    Friend WithEvents cmdResult As System.Windows.Forms.Button
    Friend WithEvents cmdPGram As System.Windows.Forms.Button
    Friend WithEvents cmdMSquare As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtWH As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWRH As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtW As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtH As System.Windows.Forms.TextBox
    Friend WithEvents cmdCalc As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
