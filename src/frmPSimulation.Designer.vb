Partial Class frmPSimulation
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdImage = New System.Windows.Forms.Button()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.pctColor = New System.Windows.Forms.PictureBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.txtMinz = New System.Windows.Forms.TextBox()
        Me.txtMaxz = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.cmdDemo = New System.Windows.Forms.Button()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.cmdRep = New System.Windows.Forms.Button()
        Me.cmdFromGrid = New System.Windows.Forms.Button()
        Me.cmdToGrid = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.txtProg = New System.Windows.Forms.TextBox()
        Me.txtDTime = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSDiv = New System.Windows.Forms.TextBox()
        Me.txtImpact = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtStartDemo = New System.Windows.Forms.TextBox()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.chkPlot = New System.Windows.Forms.CheckBox()
        Me.txtPlot = New System.Windows.Forms.TextBox()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.chkReadOnly = New System.Windows.Forms.CheckBox()
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdImage
        '
        Me.cmdImage.Location = New System.Drawing.Point(430, 17)
        Me.cmdImage.Name = "cmdImage"
        Me.cmdImage.Size = New System.Drawing.Size(70, 23)
        Me.cmdImage.TabIndex = 314
        Me.cmdImage.Text = "画像選択"
        Me.cmdImage.UseVisualStyleBackColor = True
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(257, 44)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(26, 12)
        Me.lblColor.TabIndex = 311
        Me.lblColor.Text = "&&H0"
        '
        'pctColor
        '
        Me.pctColor.BackColor = System.Drawing.Color.Black
        Me.pctColor.Location = New System.Drawing.Point(256, 61)
        Me.pctColor.Name = "pctColor"
        Me.pctColor.Size = New System.Drawing.Size(70, 16)
        Me.pctColor.TabIndex = 310
        Me.pctColor.TabStop = False
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(193, 57)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(56, 23)
        Me.cmdColor.TabIndex = 309
        Me.cmdColor.Text = "色参照"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(256, 371)
        Me.txtDiv.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(42, 19)
        Me.txtDiv.TabIndex = 308
        Me.txtDiv.Text = "30"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(223, 374)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 307
        Me.Label5.Text = "分割"
        '
        'txtData
        '
        Me.txtData.Location = New System.Drawing.Point(80, 58)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(31, 19)
        Me.txtData.TabIndex = 306
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 305
        Me.Label4.Text = "データページ"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(266, 89)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(17, 12)
        Me.Label26.TabIndex = 304
        Me.Label26.Text = "～"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(162, 89)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 303
        Me.Label24.Text = "～"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(59, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 302
        Me.Label8.Text = "～"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(129, 86)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(30, 19)
        Me.txtMiny.TabIndex = 300
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(180, 86)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxy.TabIndex = 299
        Me.txtMaxy.Text = "3"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(116, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(16, 15)
        Me.Label3.TabIndex = 301
        Me.Label3.Text = "y"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(27, 86)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(30, 19)
        Me.txtMinx.TabIndex = 296
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(77, 86)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxx.TabIndex = 295
        Me.txtMaxx.Text = "3"
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(233, 86)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(30, 19)
        Me.txtMinz.TabIndex = 294
        Me.txtMinz.Text = "-3"
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(284, 85)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxz.TabIndex = 293
        Me.txtMaxz.Text = "3"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(13, 89)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(16, 15)
        Me.Label23.TabIndex = 298
        Me.Label23.Text = "x"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(217, 90)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(10, 15)
        Me.Label25.TabIndex = 297
        Me.Label25.Text = "z"
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(334, 313)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(90, 23)
        Me.cmdStop.TabIndex = 292
        Me.cmdStop.Text = "停止"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'cmdDemo
        '
        Me.cmdDemo.Location = New System.Drawing.Point(430, 83)
        Me.cmdDemo.Name = "cmdDemo"
        Me.cmdDemo.Size = New System.Drawing.Size(70, 23)
        Me.cmdDemo.TabIndex = 291
        Me.cmdDemo.Text = "デモ/中止"
        Me.cmdDemo.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(354, 17)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(70, 23)
        Me.cmdExplain.TabIndex = 290
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(430, 313)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(70, 23)
        Me.cmdRep.TabIndex = 289
        Me.cmdRep.Text = "動画"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(98, 342)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(70, 23)
        Me.cmdFromGrid.TabIndex = 288
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(15, 342)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(77, 23)
        Me.cmdToGrid.TabIndex = 287
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(98, 313)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(70, 23)
        Me.cmdPaste.TabIndex = 286
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(15, 313)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(77, 23)
        Me.cmdCopy.TabIndex = 285
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'txtProg
        '
        Me.txtProg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtProg.Location = New System.Drawing.Point(15, 114)
        Me.txtProg.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProg.Multiline = True
        Me.txtProg.Name = "txtProg"
        Me.txtProg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProg.Size = New System.Drawing.Size(485, 186)
        Me.txtProg.TabIndex = 284
        Me.txtProg.Text = "ball(2*cos(time),2*sin(time),0),0.2,&Hff"
        Me.txtProg.WordWrap = False
        '
        'txtDTime
        '
        Me.txtDTime.Location = New System.Drawing.Point(384, 84)
        Me.txtDTime.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDTime.Name = "txtDTime"
        Me.txtDTime.Size = New System.Drawing.Size(39, 19)
        Me.txtDTime.TabIndex = 283
        Me.txtDTime.Text = "10"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(332, 89)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 12)
        Me.Label2.TabIndex = 282
        Me.Label2.Text = "デモ時間"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 16)
        Me.Label1.TabIndex = 281
        Me.Label1.Text = "幾何シミュレーション"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(195, 318)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 315
        Me.Label6.Text = "計算分割"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSDiv
        '
        Me.txtSDiv.Location = New System.Drawing.Point(255, 315)
        Me.txtSDiv.Name = "txtSDiv"
        Me.txtSDiv.Size = New System.Drawing.Size(43, 19)
        Me.txtSDiv.TabIndex = 316
        Me.txtSDiv.Text = "10"
        '
        'txtImpact
        '
        Me.txtImpact.Location = New System.Drawing.Point(255, 344)
        Me.txtImpact.Name = "txtImpact"
        Me.txtImpact.Size = New System.Drawing.Size(43, 19)
        Me.txtImpact.TabIndex = 318
        Me.txtImpact.Text = "100"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(184, 347)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 12)
        Me.Label7.TabIndex = 317
        Me.Label7.Text = "衝突加速度"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(354, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 319
        Me.Label9.Text = "開始頁"
        '
        'txtStartDemo
        '
        Me.txtStartDemo.Location = New System.Drawing.Point(397, 57)
        Me.txtStartDemo.Name = "txtStartDemo"
        Me.txtStartDemo.Size = New System.Drawing.Size(26, 19)
        Me.txtStartDemo.TabIndex = 320
        Me.txtStartDemo.Text = "1"
        '
        'cmdQuit
        '
        Me.cmdQuit.Location = New System.Drawing.Point(454, 342)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.Size = New System.Drawing.Size(46, 23)
        Me.cmdQuit.TabIndex = 321
        Me.cmdQuit.Text = "中断"
        Me.cmdQuit.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'chkPlot
        '
        Me.chkPlot.AutoSize = True
        Me.chkPlot.Location = New System.Drawing.Point(364, 377)
        Me.chkPlot.Name = "chkPlot"
        Me.chkPlot.Size = New System.Drawing.Size(72, 16)
        Me.chkPlot.TabIndex = 322
        Me.chkPlot.Text = "軌跡描画"
        Me.chkPlot.UseVisualStyleBackColor = True
        '
        'txtPlot
        '
        Me.txtPlot.Location = New System.Drawing.Point(442, 375)
        Me.txtPlot.Name = "txtPlot"
        Me.txtPlot.Size = New System.Drawing.Size(43, 19)
        Me.txtPlot.TabIndex = 323
        Me.txtPlot.Text = "100"
        '
        'txtSpeed
        '
        Me.txtSpeed.Location = New System.Drawing.Point(399, 344)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.Size = New System.Drawing.Size(43, 19)
        Me.txtSpeed.TabIndex = 325
        Me.txtSpeed.Text = "1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(308, 347)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 12)
        Me.Label11.TabIndex = 324
        Me.Label11.Text = "モーションスピード"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 378)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(155, 12)
        Me.Label12.TabIndex = 326
        Me.Label12.Text = "注）計算分割=計算回数/描画"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(117, 62)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 312
        Me.Label10.Text = "Seed"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(152, 59)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 313
        Me.txtSeed.Text = "1"
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(454, 55)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(46, 23)
        Me.cmdReturn.TabIndex = 327
        Me.cmdReturn.Text = "復帰"
        Me.cmdReturn.UseVisualStyleBackColor = True
        '
        'chkReadOnly
        '
        Me.chkReadOnly.AutoSize = True
        Me.chkReadOnly.Location = New System.Drawing.Point(275, 21)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(73, 16)
        Me.chkReadOnly.TabIndex = 340
        Me.chkReadOnly.Text = "ReadOnly"
        Me.chkReadOnly.UseVisualStyleBackColor = True
        '
        'frmPSimulation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 406)
        Me.Controls.Add(Me.chkReadOnly)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtPlot)
        Me.Controls.Add(Me.chkPlot)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.txtStartDemo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtImpact)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtSDiv)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdImage)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.pctColor)
        Me.Controls.Add(Me.cmdColor)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMinz)
        Me.Controls.Add(Me.txtMaxz)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdDemo)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.cmdFromGrid)
        Me.Controls.Add(Me.cmdToGrid)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.txtProg)
        Me.Controls.Add(Me.txtDTime)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPSimulation"
        Me.Text = "物理シミュレーション"
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdImage As System.Windows.Forms.Button
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents pctColor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdColor As System.Windows.Forms.Button
    Friend WithEvents txtDiv As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtData As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label8 As Label
    Public WithEvents txtMiny As TextBox
    Public WithEvents txtMaxy As TextBox
    Public WithEvents Label3 As Label
    Public WithEvents txtMinx As TextBox
    Public WithEvents txtMaxx As TextBox
End Class
