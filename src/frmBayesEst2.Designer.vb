<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBayesEst2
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
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtVarp = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMean = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNo = New System.Windows.Forms.TextBox()
        Me.rdbData4 = New System.Windows.Forms.RadioButton()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.cmdVHistgram = New System.Windows.Forms.Button()
        Me.cmdMHistgram = New System.Windows.Forms.Button()
        Me.lblPrePar22 = New System.Windows.Forms.Label()
        Me.lblPrePar21 = New System.Windows.Forms.Label()
        Me.txtVPar12 = New System.Windows.Forms.TextBox()
        Me.txtVPar11 = New System.Windows.Forms.TextBox()
        Me.lblPrePar12 = New System.Windows.Forms.Label()
        Me.lblPrePar11 = New System.Windows.Forms.Label()
        Me.txtMPar12 = New System.Windows.Forms.TextBox()
        Me.txtMPar11 = New System.Windows.Forms.TextBox()
        Me.cmbPreDist2 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbPreDist1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbDist = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdEst1 = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdMOutput = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtProb = New System.Windows.Forms.TextBox()
        Me.cmdDistGraph = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtXEnd = New System.Windows.Forms.TextBox()
        Me.txtXInit = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtXDiv = New System.Windows.Forms.TextBox()
        Me.cmbStat = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdBSet = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(112, 99)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 241
        Me.Label8.Text = "分散"
        '
        'txtVarp
        '
        Me.txtVarp.AcceptsReturn = True
        Me.txtVarp.BackColor = System.Drawing.SystemColors.Window
        Me.txtVarp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVarp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVarp.Location = New System.Drawing.Point(146, 96)
        Me.txtVarp.MaxLength = 0
        Me.txtVarp.Name = "txtVarp"
        Me.txtVarp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVarp.Size = New System.Drawing.Size(36, 19)
        Me.txtVarp.TabIndex = 240
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(40, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 239
        Me.Label7.Text = "平均"
        '
        'txtMean
        '
        Me.txtMean.AcceptsReturn = True
        Me.txtMean.BackColor = System.Drawing.SystemColors.Window
        Me.txtMean.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMean.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMean.Location = New System.Drawing.Point(72, 96)
        Me.txtMean.MaxLength = 0
        Me.txtMean.Name = "txtMean"
        Me.txtMean.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMean.Size = New System.Drawing.Size(36, 19)
        Me.txtMean.TabIndex = 238
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(95, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 12)
        Me.Label6.TabIndex = 237
        Me.Label6.Text = "データ数"
        '
        'txtNo
        '
        Me.txtNo.AcceptsReturn = True
        Me.txtNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNo.Location = New System.Drawing.Point(146, 74)
        Me.txtNo.MaxLength = 0
        Me.txtNo.Name = "txtNo"
        Me.txtNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNo.Size = New System.Drawing.Size(36, 19)
        Me.txtNo.TabIndex = 236
        '
        'rdbData4
        '
        Me.rdbData4.AutoSize = True
        Me.rdbData4.Location = New System.Drawing.Point(24, 75)
        Me.rdbData4.Name = "rdbData4"
        Me.rdbData4.Size = New System.Drawing.Size(65, 16)
        Me.rdbData4.TabIndex = 234
        Me.rdbData4.Text = "集計から"
        Me.rdbData4.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Checked = True
        Me.rdbData2.Location = New System.Drawing.Point(24, 55)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(69, 16)
        Me.rdbData2.TabIndex = 233
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "データから"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(137, 245)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(93, 23)
        Me.cmdGraph.TabIndex = 229
        Me.cmdGraph.Text = "関数描画"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdVHistgram
        '
        Me.cmdVHistgram.Location = New System.Drawing.Point(217, 333)
        Me.cmdVHistgram.Name = "cmdVHistgram"
        Me.cmdVHistgram.Size = New System.Drawing.Size(120, 23)
        Me.cmdVHistgram.TabIndex = 228
        Me.cmdVHistgram.Text = "事後分散ヒストグラム"
        Me.cmdVHistgram.UseVisualStyleBackColor = True
        '
        'cmdMHistgram
        '
        Me.cmdMHistgram.Location = New System.Drawing.Point(24, 245)
        Me.cmdMHistgram.Name = "cmdMHistgram"
        Me.cmdMHistgram.Size = New System.Drawing.Size(103, 23)
        Me.cmdMHistgram.TabIndex = 224
        Me.cmdMHistgram.Text = "ヒストグラム"
        Me.cmdMHistgram.UseVisualStyleBackColor = True
        '
        'lblPrePar22
        '
        Me.lblPrePar22.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrePar22.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrePar22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrePar22.Location = New System.Drawing.Point(277, 159)
        Me.lblPrePar22.Name = "lblPrePar22"
        Me.lblPrePar22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrePar22.Size = New System.Drawing.Size(30, 15)
        Me.lblPrePar22.TabIndex = 216
        Me.lblPrePar22.Text = "b"
        Me.lblPrePar22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrePar21
        '
        Me.lblPrePar21.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrePar21.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrePar21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrePar21.Location = New System.Drawing.Point(204, 159)
        Me.lblPrePar21.Name = "lblPrePar21"
        Me.lblPrePar21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrePar21.Size = New System.Drawing.Size(31, 15)
        Me.lblPrePar21.TabIndex = 217
        Me.lblPrePar21.Text = "a"
        Me.lblPrePar21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtVPar12
        '
        Me.txtVPar12.AcceptsReturn = True
        Me.txtVPar12.BackColor = System.Drawing.SystemColors.Window
        Me.txtVPar12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVPar12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVPar12.Location = New System.Drawing.Point(307, 157)
        Me.txtVPar12.MaxLength = 0
        Me.txtVPar12.Name = "txtVPar12"
        Me.txtVPar12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVPar12.Size = New System.Drawing.Size(30, 19)
        Me.txtVPar12.TabIndex = 215
        '
        'txtVPar11
        '
        Me.txtVPar11.AcceptsReturn = True
        Me.txtVPar11.BackColor = System.Drawing.SystemColors.Window
        Me.txtVPar11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVPar11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVPar11.Location = New System.Drawing.Point(243, 157)
        Me.txtVPar11.MaxLength = 0
        Me.txtVPar11.Name = "txtVPar11"
        Me.txtVPar11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVPar11.Size = New System.Drawing.Size(28, 19)
        Me.txtVPar11.TabIndex = 214
        '
        'lblPrePar12
        '
        Me.lblPrePar12.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrePar12.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrePar12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrePar12.Location = New System.Drawing.Point(90, 159)
        Me.lblPrePar12.Name = "lblPrePar12"
        Me.lblPrePar12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrePar12.Size = New System.Drawing.Size(33, 15)
        Me.lblPrePar12.TabIndex = 212
        Me.lblPrePar12.Text = "分散"
        Me.lblPrePar12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrePar11
        '
        Me.lblPrePar11.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrePar11.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrePar11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrePar11.Location = New System.Drawing.Point(17, 159)
        Me.lblPrePar11.Name = "lblPrePar11"
        Me.lblPrePar11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrePar11.Size = New System.Drawing.Size(33, 15)
        Me.lblPrePar11.TabIndex = 213
        Me.lblPrePar11.Text = "平均"
        Me.lblPrePar11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMPar12
        '
        Me.txtMPar12.AcceptsReturn = True
        Me.txtMPar12.BackColor = System.Drawing.SystemColors.Window
        Me.txtMPar12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMPar12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMPar12.Location = New System.Drawing.Point(127, 157)
        Me.txtMPar12.MaxLength = 0
        Me.txtMPar12.Name = "txtMPar12"
        Me.txtMPar12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMPar12.Size = New System.Drawing.Size(30, 19)
        Me.txtMPar12.TabIndex = 211
        '
        'txtMPar11
        '
        Me.txtMPar11.AcceptsReturn = True
        Me.txtMPar11.BackColor = System.Drawing.SystemColors.Window
        Me.txtMPar11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMPar11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMPar11.Location = New System.Drawing.Point(56, 157)
        Me.txtMPar11.MaxLength = 0
        Me.txtMPar11.Name = "txtMPar11"
        Me.txtMPar11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMPar11.Size = New System.Drawing.Size(28, 19)
        Me.txtMPar11.TabIndex = 210
        '
        'cmbPreDist2
        '
        Me.cmbPreDist2.FormattingEnabled = True
        Me.cmbPreDist2.Location = New System.Drawing.Point(206, 136)
        Me.cmbPreDist2.Name = "cmbPreDist2"
        Me.cmbPreDist2.Size = New System.Drawing.Size(131, 20)
        Me.cmbPreDist2.TabIndex = 209
        Me.cmbPreDist2.Text = "一様分布"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(202, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 12)
        Me.Label4.TabIndex = 208
        Me.Label4.Text = "分散の事前分布"
        '
        'cmbPreDist1
        '
        Me.cmbPreDist1.FormattingEnabled = True
        Me.cmbPreDist1.Location = New System.Drawing.Point(26, 136)
        Me.cmbPreDist1.Name = "cmbPreDist1"
        Me.cmbPreDist1.Size = New System.Drawing.Size(131, 20)
        Me.cmbPreDist1.TabIndex = 207
        Me.cmbPreDist1.Text = "一様分布"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 12)
        Me.Label3.TabIndex = 206
        Me.Label3.Text = "平均の事前分布"
        '
        'cmbDist
        '
        Me.cmbDist.FormattingEnabled = True
        Me.cmbDist.Location = New System.Drawing.Point(206, 85)
        Me.cmbDist.Name = "cmbDist"
        Me.cmbDist.Size = New System.Drawing.Size(131, 20)
        Me.cmbDist.TabIndex = 205
        Me.cmbDist.Text = "正規分布"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(204, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 204
        Me.Label2.Text = "分布"
        '
        'cmdEst1
        '
        Me.cmdEst1.Location = New System.Drawing.Point(137, 211)
        Me.cmdEst1.Name = "cmdEst1"
        Me.cmdEst1.Size = New System.Drawing.Size(65, 23)
        Me.cmdEst1.TabIndex = 203
        Me.cmdEst1.Text = "推定値"
        Me.cmdEst1.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(267, 42)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 202
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(187, 16)
        Me.Label1.TabIndex = 201
        Me.Label1.Text = "平均のベイズ推定【工事中】"
        '
        'cmdMOutput
        '
        Me.cmdMOutput.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMOutput.Location = New System.Drawing.Point(238, 245)
        Me.cmdMOutput.Name = "cmdMOutput"
        Me.cmdMOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMOutput.Size = New System.Drawing.Size(101, 23)
        Me.cmdMOutput.TabIndex = 243
        Me.cmdMOutput.Text = "データ出力"
        Me.cmdMOutput.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(265, 217)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(10, 15)
        Me.Label11.TabIndex = 275
        Me.Label11.Text = "%"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(207, 215)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(30, 15)
        Me.Label10.TabIndex = 274
        Me.Label10.Text = "両側"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtProb
        '
        Me.txtProb.AcceptsReturn = True
        Me.txtProb.BackColor = System.Drawing.SystemColors.Window
        Me.txtProb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProb.Location = New System.Drawing.Point(240, 213)
        Me.txtProb.MaxLength = 0
        Me.txtProb.Name = "txtProb"
        Me.txtProb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProb.Size = New System.Drawing.Size(24, 19)
        Me.txtProb.TabIndex = 273
        Me.txtProb.Text = "5"
        '
        'cmdDistGraph
        '
        Me.cmdDistGraph.Location = New System.Drawing.Point(267, 178)
        Me.cmdDistGraph.Name = "cmdDistGraph"
        Me.cmdDistGraph.Size = New System.Drawing.Size(70, 25)
        Me.cmdDistGraph.TabIndex = 276
        Me.cmdDistGraph.Text = "密度関数"
        Me.cmdDistGraph.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(226, 280)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 12)
        Me.Label9.TabIndex = 285
        Me.Label9.Text = "）"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(151, 279)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(39, 15)
        Me.Label5.TabIndex = 284
        Me.Label5.Text = "（終了"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXEnd
        '
        Me.txtXEnd.AcceptsReturn = True
        Me.txtXEnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtXEnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXEnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXEnd.Location = New System.Drawing.Point(191, 277)
        Me.txtXEnd.MaxLength = 0
        Me.txtXEnd.Name = "txtXEnd"
        Me.txtXEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXEnd.Size = New System.Drawing.Size(34, 19)
        Me.txtXEnd.TabIndex = 283
        '
        'txtXInit
        '
        Me.txtXInit.AcceptsReturn = True
        Me.txtXInit.BackColor = System.Drawing.SystemColors.Window
        Me.txtXInit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXInit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXInit.Location = New System.Drawing.Point(56, 277)
        Me.txtXInit.MaxLength = 0
        Me.txtXInit.Name = "txtXInit"
        Me.txtXInit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXInit.Size = New System.Drawing.Size(34, 19)
        Me.txtXInit.TabIndex = 281
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(94, 279)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(17, 15)
        Me.Label14.TabIndex = 280
        Me.Label14.Text = "幅"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXDiv
        '
        Me.txtXDiv.AcceptsReturn = True
        Me.txtXDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtXDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXDiv.Location = New System.Drawing.Point(112, 277)
        Me.txtXDiv.MaxLength = 0
        Me.txtXDiv.Name = "txtXDiv"
        Me.txtXDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXDiv.Size = New System.Drawing.Size(34, 19)
        Me.txtXDiv.TabIndex = 279
        '
        'cmbStat
        '
        Me.cmbStat.FormattingEnabled = True
        Me.cmbStat.Location = New System.Drawing.Point(24, 213)
        Me.cmbStat.Name = "cmbStat"
        Me.cmbStat.Size = New System.Drawing.Size(103, 20)
        Me.cmbStat.TabIndex = 286
        Me.cmbStat.Text = "平均"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(24, 280)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 287
        Me.Label13.Text = "初期"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(24, 198)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 288
        Me.Label12.Text = "事後分布"
        '
        'cmdBSet
        '
        Me.cmdBSet.Location = New System.Drawing.Point(201, 42)
        Me.cmdBSet.Name = "cmdBSet"
        Me.cmdBSet.Size = New System.Drawing.Size(57, 23)
        Me.cmdBSet.TabIndex = 289
        Me.cmdBSet.Text = "設定"
        Me.cmdBSet.UseVisualStyleBackColor = True
        '
        'frmBayesEst2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 312)
        Me.Controls.Add(Me.cmdBSet)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cmbStat)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtXEnd)
        Me.Controls.Add(Me.txtXInit)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtXDiv)
        Me.Controls.Add(Me.cmdDistGraph)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtProb)
        Me.Controls.Add(Me.cmdMOutput)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtVarp)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtMean)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtNo)
        Me.Controls.Add(Me.rdbData4)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdVHistgram)
        Me.Controls.Add(Me.cmdMHistgram)
        Me.Controls.Add(Me.lblPrePar22)
        Me.Controls.Add(Me.lblPrePar21)
        Me.Controls.Add(Me.txtVPar12)
        Me.Controls.Add(Me.txtVPar11)
        Me.Controls.Add(Me.lblPrePar12)
        Me.Controls.Add(Me.lblPrePar11)
        Me.Controls.Add(Me.txtMPar12)
        Me.Controls.Add(Me.txtMPar11)
        Me.Controls.Add(Me.cmbPreDist2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbPreDist1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbDist)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdEst1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmBayesEst2"
        Me.Text = "BayesEst2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtVarp As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtMean As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtNo As System.Windows.Forms.TextBox
    Friend WithEvents rdbData4 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdVHistgram As System.Windows.Forms.Button
    Friend WithEvents cmdMHistgram As System.Windows.Forms.Button
    Public WithEvents lblPrePar22 As System.Windows.Forms.Label
    Public WithEvents lblPrePar21 As System.Windows.Forms.Label
    Public WithEvents txtVPar12 As System.Windows.Forms.TextBox
    Public WithEvents txtVPar11 As System.Windows.Forms.TextBox
    Public WithEvents lblPrePar12 As System.Windows.Forms.Label
    Public WithEvents lblPrePar11 As System.Windows.Forms.Label
    Public WithEvents txtMPar12 As System.Windows.Forms.TextBox
    Public WithEvents txtMPar11 As System.Windows.Forms.TextBox
    Friend WithEvents cmbPreDist2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbPreDist1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbDist As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdEst1 As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdMOutput As System.Windows.Forms.Button
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtProb As System.Windows.Forms.TextBox
    Friend WithEvents cmdDistGraph As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents txtXEnd As System.Windows.Forms.TextBox
    Public WithEvents txtXInit As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents txtXDiv As System.Windows.Forms.TextBox
    Friend WithEvents cmbStat As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdBSet As System.Windows.Forms.Button
End Class
