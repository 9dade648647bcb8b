<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBayesEst3
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナによって生成されたコード "
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkSeed = New System.Windows.Forms.CheckBox()
        Me.cmdDistGraph = New System.Windows.Forms.Button()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtXDiv = New System.Windows.Forms.TextBox()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.txtStd1 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdHistgram = New System.Windows.Forms.Button()
        Me.cmdNote = New System.Windows.Forms.Button()
        Me.txtRUse = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtAband = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblPrePar12 = New System.Windows.Forms.Label()
        Me.lblPrePar11 = New System.Windows.Forms.Label()
        Me.txtPrePar12 = New System.Windows.Forms.TextBox()
        Me.txtPrePar11 = New System.Windows.Forms.TextBox()
        Me.cmbPreDist1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbDist = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdEst1 = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(347, 54)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 228
        Me.chkSeed.Text = "自動"
        '
        'cmdDistGraph
        '
        Me.cmdDistGraph.Location = New System.Drawing.Point(328, 129)
        Me.cmdDistGraph.Name = "cmdDistGraph"
        Me.cmdDistGraph.Size = New System.Drawing.Size(64, 23)
        Me.cmdDistGraph.TabIndex = 227
        Me.cmdDistGraph.Text = "密度関数"
        Me.cmdDistGraph.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Checked = True
        Me.rdbData1.Location = New System.Drawing.Point(26, 53)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(69, 16)
        Me.rdbData1.TabIndex = 225
        Me.rdbData1.TabStop = True
        Me.rdbData1.Text = "データから"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(119, 156)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(46, 15)
        Me.Label14.TabIndex = 221
        Me.Label14.Text = "分割幅"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXDiv
        '
        Me.txtXDiv.AcceptsReturn = True
        Me.txtXDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtXDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXDiv.Location = New System.Drawing.Point(169, 154)
        Me.txtXDiv.MaxLength = 0
        Me.txtXDiv.Name = "txtXDiv"
        Me.txtXDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXDiv.Size = New System.Drawing.Size(48, 19)
        Me.txtXDiv.TabIndex = 220
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(124, 123)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(92, 23)
        Me.cmdGraph.TabIndex = 219
        Me.cmdGraph.Text = "事後分布描画"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'txtStd1
        '
        Me.txtStd1.AcceptsReturn = True
        Me.txtStd1.BackColor = System.Drawing.SystemColors.Window
        Me.txtStd1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStd1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStd1.Location = New System.Drawing.Point(184, 52)
        Me.txtStd1.MaxLength = 0
        Me.txtStd1.Name = "txtStd1"
        Me.txtStd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStd1.Size = New System.Drawing.Size(32, 19)
        Me.txtStd1.TabIndex = 218
        Me.txtStd1.Text = "0.5"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(126, 55)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 217
        Me.Label12.Text = "酔歩偏差"
        '
        'cmdHistgram
        '
        Me.cmdHistgram.Location = New System.Drawing.Point(26, 152)
        Me.cmdHistgram.Name = "cmdHistgram"
        Me.cmdHistgram.Size = New System.Drawing.Size(92, 23)
        Me.cmdHistgram.TabIndex = 216
        Me.cmdHistgram.Text = "ヒストグラム"
        Me.cmdHistgram.UseVisualStyleBackColor = True
        '
        'cmdNote
        '
        Me.cmdNote.Location = New System.Drawing.Point(345, 19)
        Me.cmdNote.Name = "cmdNote"
        Me.cmdNote.Size = New System.Drawing.Size(47, 21)
        Me.cmdNote.TabIndex = 215
        Me.cmdNote.Text = "注意"
        Me.cmdNote.UseVisualStyleBackColor = True
        '
        'txtRUse
        '
        Me.txtRUse.AcceptsReturn = True
        Me.txtRUse.BackColor = System.Drawing.SystemColors.Window
        Me.txtRUse.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRUse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRUse.Location = New System.Drawing.Point(336, 101)
        Me.txtRUse.MaxLength = 0
        Me.txtRUse.Name = "txtRUse"
        Me.txtRUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRUse.Size = New System.Drawing.Size(56, 19)
        Me.txtRUse.TabIndex = 214
        Me.txtRUse.Text = "10000"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(261, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 12)
        Me.Label11.TabIndex = 213
        Me.Label11.Text = "利用乱数数"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAband
        '
        Me.txtAband.AcceptsReturn = True
        Me.txtAband.BackColor = System.Drawing.SystemColors.Window
        Me.txtAband.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAband.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAband.Location = New System.Drawing.Point(336, 79)
        Me.txtAband.MaxLength = 0
        Me.txtAband.Name = "txtAband"
        Me.txtAband.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAband.Size = New System.Drawing.Size(56, 19)
        Me.txtAband.TabIndex = 212
        Me.txtAband.Text = "10000"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(261, 82)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 12)
        Me.Label10.TabIndex = 211
        Me.Label10.Text = "初期棄却数"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSeed
        '
        Me.txtSeed.AcceptsReturn = True
        Me.txtSeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtSeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSeed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSeed.Location = New System.Drawing.Point(306, 52)
        Me.txtSeed.MaxLength = 0
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSeed.Size = New System.Drawing.Size(35, 19)
        Me.txtSeed.TabIndex = 209
        Me.txtSeed.Text = "1"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(240, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(62, 18)
        Me.Label9.TabIndex = 210
        Me.Label9.Text = "乱数Seed"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrePar12
        '
        Me.lblPrePar12.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrePar12.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrePar12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrePar12.Location = New System.Drawing.Point(315, 181)
        Me.lblPrePar12.Name = "lblPrePar12"
        Me.lblPrePar12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrePar12.Size = New System.Drawing.Size(34, 15)
        Me.lblPrePar12.TabIndex = 207
        Me.lblPrePar12.Text = "b>0"
        Me.lblPrePar12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrePar11
        '
        Me.lblPrePar11.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrePar11.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrePar11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrePar11.Location = New System.Drawing.Point(236, 182)
        Me.lblPrePar11.Name = "lblPrePar11"
        Me.lblPrePar11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrePar11.Size = New System.Drawing.Size(31, 15)
        Me.lblPrePar11.TabIndex = 208
        Me.lblPrePar11.Text = "a>0"
        Me.lblPrePar11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrePar12
        '
        Me.txtPrePar12.AcceptsReturn = True
        Me.txtPrePar12.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrePar12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrePar12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrePar12.Location = New System.Drawing.Point(357, 179)
        Me.txtPrePar12.MaxLength = 0
        Me.txtPrePar12.Name = "txtPrePar12"
        Me.txtPrePar12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrePar12.Size = New System.Drawing.Size(35, 19)
        Me.txtPrePar12.TabIndex = 206
        Me.txtPrePar12.Text = "2"
        '
        'txtPrePar11
        '
        Me.txtPrePar11.AcceptsReturn = True
        Me.txtPrePar11.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrePar11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrePar11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrePar11.Location = New System.Drawing.Point(274, 179)
        Me.txtPrePar11.MaxLength = 0
        Me.txtPrePar11.Name = "txtPrePar11"
        Me.txtPrePar11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrePar11.Size = New System.Drawing.Size(35, 19)
        Me.txtPrePar11.TabIndex = 205
        Me.txtPrePar11.Text = "2"
        '
        'cmbPreDist1
        '
        Me.cmbPreDist1.FormattingEnabled = True
        Me.cmbPreDist1.Location = New System.Drawing.Point(245, 155)
        Me.cmbPreDist1.Name = "cmbPreDist1"
        Me.cmbPreDist1.Size = New System.Drawing.Size(123, 20)
        Me.cmbPreDist1.TabIndex = 204
        Me.cmbPreDist1.Text = "ベータ分布"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(243, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 203
        Me.Label3.Text = "事前分布"
        '
        'cmbDist
        '
        Me.cmbDist.FormattingEnabled = True
        Me.cmbDist.Location = New System.Drawing.Point(26, 94)
        Me.cmbDist.Name = "cmbDist"
        Me.cmbDist.Size = New System.Drawing.Size(139, 20)
        Me.cmbDist.TabIndex = 202
        Me.cmbDist.Text = "2項分布"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 201
        Me.Label2.Text = "尤度"
        '
        'cmdEst1
        '
        Me.cmdEst1.Location = New System.Drawing.Point(26, 124)
        Me.cmdEst1.Name = "cmdEst1"
        Me.cmdEst1.Size = New System.Drawing.Size(92, 23)
        Me.cmdEst1.TabIndex = 200
        Me.cmdEst1.Text = "推定値"
        Me.cmdEst1.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(264, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 199
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 16)
        Me.Label1.TabIndex = 198
        Me.Label1.Text = "１パラメータのベイズ推定【開始】"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 186)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(185, 12)
        Me.Label4.TabIndex = 229
        Me.Label4.Text = "注）MCMC推定はM-H法で行います。"
        '
        'frmBayesEst3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(422, 227)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.cmdDistGraph)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtXDiv)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.txtStd1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmdHistgram)
        Me.Controls.Add(Me.cmdNote)
        Me.Controls.Add(Me.txtRUse)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtAband)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label9)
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
        Me.Name = "frmBayesEst3"
        Me.Text = "BayesEst3"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDistGraph As System.Windows.Forms.Button
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents txtXDiv As System.Windows.Forms.TextBox
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Public WithEvents txtStd1 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdHistgram As System.Windows.Forms.Button
    Friend WithEvents cmdNote As System.Windows.Forms.Button
    Public WithEvents txtRUse As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents txtAband As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtSeed As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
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
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
