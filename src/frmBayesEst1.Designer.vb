<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBayesEst1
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
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtXDiv = New System.Windows.Forms.TextBox
        Me.cmdGraph = New System.Windows.Forms.Button
        Me.cmdHistgram = New System.Windows.Forms.Button
        Me.cmdBSet = New System.Windows.Forms.Button
        Me.lblPrePar12 = New System.Windows.Forms.Label
        Me.lblPrePar11 = New System.Windows.Forms.Label
        Me.txtPrePar12 = New System.Windows.Forms.TextBox
        Me.txtPrePar11 = New System.Windows.Forms.TextBox
        Me.cmbPreDist1 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbDist = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdEst1 = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSelCat = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.rdbData1 = New System.Windows.Forms.RadioButton
        Me.rdbData2 = New System.Windows.Forms.RadioButton
        Me.cmdDistGraph = New System.Windows.Forms.Button
        Me.rdbData3 = New System.Windows.Forms.RadioButton
        Me.txtG1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtG2 = New System.Windows.Forms.TextBox
        Me.cmdOutput = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtXInit = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtXEnd = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtProb = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(102, 258)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(21, 15)
        Me.Label14.TabIndex = 182
        Me.Label14.Text = "幅"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXDiv
        '
        Me.txtXDiv.AcceptsReturn = True
        Me.txtXDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtXDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXDiv.Location = New System.Drawing.Point(124, 256)
        Me.txtXDiv.MaxLength = 0
        Me.txtXDiv.Name = "txtXDiv"
        Me.txtXDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXDiv.Size = New System.Drawing.Size(34, 19)
        Me.txtXDiv.TabIndex = 181
        Me.txtXDiv.Text = "0.1"
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(187, 198)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(120, 23)
        Me.cmdGraph.TabIndex = 180
        Me.cmdGraph.Text = "関数描画"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdHistgram
        '
        Me.cmdHistgram.Location = New System.Drawing.Point(38, 227)
        Me.cmdHistgram.Name = "cmdHistgram"
        Me.cmdHistgram.Size = New System.Drawing.Size(120, 23)
        Me.cmdHistgram.TabIndex = 174
        Me.cmdHistgram.Text = "比率ヒストグラム"
        Me.cmdHistgram.UseVisualStyleBackColor = True
        '
        'cmdBSet
        '
        Me.cmdBSet.Location = New System.Drawing.Point(171, 21)
        Me.cmdBSet.Name = "cmdBSet"
        Me.cmdBSet.Size = New System.Drawing.Size(57, 23)
        Me.cmdBSet.TabIndex = 173
        Me.cmdBSet.Text = "設定"
        Me.cmdBSet.UseVisualStyleBackColor = True
        '
        'lblPrePar12
        '
        Me.lblPrePar12.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrePar12.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrePar12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrePar12.Location = New System.Drawing.Point(243, 142)
        Me.lblPrePar12.Name = "lblPrePar12"
        Me.lblPrePar12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrePar12.Size = New System.Drawing.Size(26, 15)
        Me.lblPrePar12.TabIndex = 155
        Me.lblPrePar12.Text = "b"
        Me.lblPrePar12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrePar11
        '
        Me.lblPrePar11.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrePar11.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrePar11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrePar11.Location = New System.Drawing.Point(179, 142)
        Me.lblPrePar11.Name = "lblPrePar11"
        Me.lblPrePar11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrePar11.Size = New System.Drawing.Size(22, 15)
        Me.lblPrePar11.TabIndex = 156
        Me.lblPrePar11.Text = "a"
        Me.lblPrePar11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrePar12
        '
        Me.txtPrePar12.AcceptsReturn = True
        Me.txtPrePar12.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrePar12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrePar12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrePar12.Location = New System.Drawing.Point(272, 139)
        Me.txtPrePar12.MaxLength = 0
        Me.txtPrePar12.Name = "txtPrePar12"
        Me.txtPrePar12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrePar12.Size = New System.Drawing.Size(35, 19)
        Me.txtPrePar12.TabIndex = 154
        Me.txtPrePar12.Text = "2"
        '
        'txtPrePar11
        '
        Me.txtPrePar11.AcceptsReturn = True
        Me.txtPrePar11.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrePar11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrePar11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrePar11.Location = New System.Drawing.Point(208, 139)
        Me.txtPrePar11.MaxLength = 0
        Me.txtPrePar11.Name = "txtPrePar11"
        Me.txtPrePar11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrePar11.Size = New System.Drawing.Size(35, 19)
        Me.txtPrePar11.TabIndex = 153
        Me.txtPrePar11.Text = "2"
        '
        'cmbPreDist1
        '
        Me.cmbPreDist1.FormattingEnabled = True
        Me.cmbPreDist1.Location = New System.Drawing.Point(187, 113)
        Me.cmbPreDist1.Name = "cmbPreDist1"
        Me.cmbPreDist1.Size = New System.Drawing.Size(120, 20)
        Me.cmbPreDist1.TabIndex = 150
        Me.cmbPreDist1.Text = "ベータ分布"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(185, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 149
        Me.Label3.Text = "事前分布"
        '
        'cmbDist
        '
        Me.cmbDist.FormattingEnabled = True
        Me.cmbDist.Location = New System.Drawing.Point(187, 70)
        Me.cmbDist.Name = "cmbDist"
        Me.cmbDist.Size = New System.Drawing.Size(120, 20)
        Me.cmbDist.TabIndex = 148
        Me.cmbDist.Text = "2項分布"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(185, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 147
        Me.Label2.Text = "分布"
        '
        'cmdEst1
        '
        Me.cmdEst1.Location = New System.Drawing.Point(38, 198)
        Me.cmdEst1.Name = "cmdEst1"
        Me.cmdEst1.Size = New System.Drawing.Size(62, 23)
        Me.cmdEst1.TabIndex = 146
        Me.cmdEst1.Text = "推定値"
        Me.cmdEst1.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(234, 21)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 145
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 16)
        Me.Label1.TabIndex = 144
        Me.Label1.Text = "比率のベイズ推定"
        '
        'txtSelCat
        '
        Me.txtSelCat.AcceptsReturn = True
        Me.txtSelCat.BackColor = System.Drawing.SystemColors.Window
        Me.txtSelCat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSelCat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSelCat.Location = New System.Drawing.Point(120, 95)
        Me.txtSelCat.MaxLength = 0
        Me.txtSelCat.Name = "txtSelCat"
        Me.txtSelCat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSelCat.Size = New System.Drawing.Size(38, 19)
        Me.txtSelCat.TabIndex = 186
        Me.txtSelCat.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(45, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 185
        Me.Label4.Text = "推定分類名"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Location = New System.Drawing.Point(29, 55)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(69, 16)
        Me.rdbData1.TabIndex = 189
        Me.rdbData1.Text = "データから"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Location = New System.Drawing.Point(29, 75)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(123, 16)
        Me.rdbData2.TabIndex = 190
        Me.rdbData2.Text = "分割表（ファイル）から"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'cmdDistGraph
        '
        Me.cmdDistGraph.Location = New System.Drawing.Point(238, 164)
        Me.cmdDistGraph.Name = "cmdDistGraph"
        Me.cmdDistGraph.Size = New System.Drawing.Size(69, 25)
        Me.cmdDistGraph.TabIndex = 191
        Me.cmdDistGraph.Text = "密度関数"
        Me.cmdDistGraph.UseVisualStyleBackColor = True
        '
        'rdbData3
        '
        Me.rdbData3.AutoSize = True
        Me.rdbData3.Checked = True
        Me.rdbData3.Location = New System.Drawing.Point(29, 120)
        Me.rdbData3.Name = "rdbData3"
        Me.rdbData3.Size = New System.Drawing.Size(65, 16)
        Me.rdbData3.TabIndex = 193
        Me.rdbData3.TabStop = True
        Me.rdbData3.Text = "集計から"
        Me.rdbData3.UseVisualStyleBackColor = True
        '
        'txtG1
        '
        Me.txtG1.AcceptsReturn = True
        Me.txtG1.BackColor = System.Drawing.SystemColors.Window
        Me.txtG1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtG1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtG1.Location = New System.Drawing.Point(71, 139)
        Me.txtG1.MaxLength = 0
        Me.txtG1.Name = "txtG1"
        Me.txtG1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtG1.Size = New System.Drawing.Size(35, 19)
        Me.txtG1.TabIndex = 194
        Me.txtG1.Text = "15"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(45, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 12)
        Me.Label5.TabIndex = 195
        Me.Label5.Text = "群1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(115, 141)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 197
        Me.Label6.Text = "他"
        '
        'txtG2
        '
        Me.txtG2.AcceptsReturn = True
        Me.txtG2.BackColor = System.Drawing.SystemColors.Window
        Me.txtG2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtG2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtG2.Location = New System.Drawing.Point(135, 139)
        Me.txtG2.MaxLength = 0
        Me.txtG2.Name = "txtG2"
        Me.txtG2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtG2.Size = New System.Drawing.Size(35, 19)
        Me.txtG2.TabIndex = 196
        Me.txtG2.Text = "10"
        '
        'cmdOutput
        '
        Me.cmdOutput.Location = New System.Drawing.Point(187, 227)
        Me.cmdOutput.Name = "cmdOutput"
        Me.cmdOutput.Size = New System.Drawing.Size(120, 23)
        Me.cmdOutput.TabIndex = 198
        Me.cmdOutput.Text = "データ出力"
        Me.cmdOutput.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(29, 258)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(37, 15)
        Me.Label7.TabIndex = 200
        Me.Label7.Text = "初期"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXInit
        '
        Me.txtXInit.AcceptsReturn = True
        Me.txtXInit.BackColor = System.Drawing.SystemColors.Window
        Me.txtXInit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXInit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXInit.Location = New System.Drawing.Point(66, 256)
        Me.txtXInit.MaxLength = 0
        Me.txtXInit.Name = "txtXInit"
        Me.txtXInit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXInit.Size = New System.Drawing.Size(34, 19)
        Me.txtXInit.TabIndex = 199
        Me.txtXInit.Text = "0"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(160, 258)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(40, 15)
        Me.Label8.TabIndex = 202
        Me.Label8.Text = "（終了"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXEnd
        '
        Me.txtXEnd.AcceptsReturn = True
        Me.txtXEnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtXEnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXEnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXEnd.Location = New System.Drawing.Point(201, 256)
        Me.txtXEnd.MaxLength = 0
        Me.txtXEnd.Name = "txtXEnd"
        Me.txtXEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXEnd.Size = New System.Drawing.Size(34, 19)
        Me.txtXEnd.TabIndex = 201
        Me.txtXEnd.Text = "1"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(236, 259)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 12)
        Me.Label9.TabIndex = 203
        Me.Label9.Text = "）"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(102, 202)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(30, 15)
        Me.Label10.TabIndex = 205
        Me.Label10.Text = "両側"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtProb
        '
        Me.txtProb.AcceptsReturn = True
        Me.txtProb.BackColor = System.Drawing.SystemColors.Window
        Me.txtProb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProb.Location = New System.Drawing.Point(135, 200)
        Me.txtProb.MaxLength = 0
        Me.txtProb.Name = "txtProb"
        Me.txtProb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProb.Size = New System.Drawing.Size(24, 19)
        Me.txtProb.TabIndex = 204
        Me.txtProb.Text = "5"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(160, 204)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(10, 15)
        Me.Label11.TabIndex = 206
        Me.Label11.Text = "%"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(36, 183)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 12)
        Me.Label12.TabIndex = 207
        Me.Label12.Text = "事後比率分布"
        '
        'frmBayesEst1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 289)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtProb)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtXEnd)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtXInit)
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtG2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtG1)
        Me.Controls.Add(Me.rdbData3)
        Me.Controls.Add(Me.cmdDistGraph)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.txtSelCat)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtXDiv)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdHistgram)
        Me.Controls.Add(Me.cmdBSet)
        Me.Controls.Add(Me.lblPrePar12)
        Me.Controls.Add(Me.lblPrePar11)
        Me.Controls.Add(Me.txtPrePar12)
        Me.Controls.Add(Me.txtPrePar11)
        Me.Controls.Add(Me.cmbPreDist1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbDist)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdEst1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmBayesEst1"
        Me.Text = "ベイズ統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents txtXDiv As System.Windows.Forms.TextBox
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdHistgram As System.Windows.Forms.Button
    Friend WithEvents cmdBSet As System.Windows.Forms.Button
    Public WithEvents lblPrePar12 As System.Windows.Forms.Label
    Public WithEvents lblPrePar11 As System.Windows.Forms.Label
    Public WithEvents txtPrePar12 As System.Windows.Forms.TextBox
    Public WithEvents txtPrePar11 As System.Windows.Forms.TextBox
    Friend WithEvents cmbPreDist1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbDist As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdEst1 As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtSelCat As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdDistGraph As System.Windows.Forms.Button
    Friend WithEvents rdbData3 As System.Windows.Forms.RadioButton
    Public WithEvents txtG1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtG2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdOutput As System.Windows.Forms.Button
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtXInit As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtXEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtProb As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
