Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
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
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.lblColor = New System.Windows.Forms.Label()
        Me.pctColor = New System.Windows.Forms.PictureBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtStartDemo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmdImage = New System.Windows.Forms.Button()
        Me.txtDx = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDy = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkAxis = New System.Windows.Forms.CheckBox()
        Me.chkReadOnly = New System.Windows.Forms.CheckBox()
        Me.cmdReturn = New System.Windows.Forms.Button()
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(460, 87)
        Me.txtDiv.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(40, 19)
        Me.txtDiv.TabIndex = 264
        Me.txtDiv.Text = "50"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(427, 90)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 263
        Me.Label5.Text = "分割"
        '
        'txtData
        '
        Me.txtData.Location = New System.Drawing.Point(91, 59)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(31, 19)
        Me.txtData.TabIndex = 262
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 261
        Me.Label4.Text = "データページ"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(216, 89)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 259
        Me.Label24.Text = "～"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(89, 90)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 258
        Me.Label8.Text = "～"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(172, 86)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(41, 19)
        Me.txtMiny.TabIndex = 256
        Me.txtMiny.Text = "-4"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(239, 86)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(41, 19)
        Me.txtMaxy.TabIndex = 255
        Me.txtMaxy.Text = "4"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(157, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(16, 15)
        Me.Label3.TabIndex = 257
        Me.Label3.Text = "y"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(45, 87)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(41, 19)
        Me.txtMinx.TabIndex = 252
        Me.txtMinx.Text = "-4"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(109, 87)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(41, 19)
        Me.txtMaxx.TabIndex = 251
        Me.txtMaxx.Text = "4"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(29, 89)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(16, 15)
        Me.Label23.TabIndex = 254
        Me.Label23.Text = "x"
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(347, 311)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(77, 23)
        Me.cmdStop.TabIndex = 248
        Me.cmdStop.Text = "停止/再開"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'cmdDemo
        '
        Me.cmdDemo.Location = New System.Drawing.Point(430, 340)
        Me.cmdDemo.Name = "cmdDemo"
        Me.cmdDemo.Size = New System.Drawing.Size(70, 23)
        Me.cmdDemo.TabIndex = 247
        Me.cmdDemo.Text = "デモ/中止"
        Me.cmdDemo.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(354, 19)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(70, 23)
        Me.cmdExplain.TabIndex = 246
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(430, 311)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(70, 23)
        Me.cmdRep.TabIndex = 245
        Me.cmdRep.Text = "動画"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(111, 340)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(77, 23)
        Me.cmdFromGrid.TabIndex = 244
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(28, 340)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(77, 23)
        Me.cmdToGrid.TabIndex = 243
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(111, 311)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(77, 23)
        Me.cmdPaste.TabIndex = 242
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(28, 311)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(77, 23)
        Me.cmdCopy.TabIndex = 241
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'txtProg
        '
        Me.txtProg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtProg.Location = New System.Drawing.Point(28, 112)
        Me.txtProg.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProg.Multiline = True
        Me.txtProg.Name = "txtProg"
        Me.txtProg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProg.Size = New System.Drawing.Size(472, 186)
        Me.txtProg.TabIndex = 240
        Me.txtProg.Text = "ball (cos(time),sin(time)),0.3,&Hff"
        Me.txtProg.WordWrap = False
        '
        'txtDTime
        '
        Me.txtDTime.Location = New System.Drawing.Point(253, 342)
        Me.txtDTime.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDTime.Name = "txtDTime"
        Me.txtDTime.Size = New System.Drawing.Size(39, 19)
        Me.txtDTime.TabIndex = 239
        Me.txtDTime.Text = "10"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(220, 345)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 238
        Me.Label2.Text = "時間"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 16)
        Me.Label1.TabIndex = 237
        Me.Label1.Text = "２次元幾何アニメーション"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(428, 60)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(26, 12)
        Me.lblColor.TabIndex = 268
        Me.lblColor.Text = "&&H0"
        '
        'pctColor
        '
        Me.pctColor.BackColor = System.Drawing.Color.Black
        Me.pctColor.Location = New System.Drawing.Point(351, 59)
        Me.pctColor.Name = "pctColor"
        Me.pctColor.Size = New System.Drawing.Size(70, 16)
        Me.pctColor.TabIndex = 266
        Me.pctColor.TabStop = False
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(288, 55)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(56, 23)
        Me.cmdColor.TabIndex = 265
        Me.cmdColor.Text = "色参照"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(247, 59)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 270
        Me.txtSeed.Text = "1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(209, 62)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 269
        Me.Label10.Text = "Seed"
        '
        'txtStartDemo
        '
        Me.txtStartDemo.Location = New System.Drawing.Point(342, 342)
        Me.txtStartDemo.Name = "txtStartDemo"
        Me.txtStartDemo.Size = New System.Drawing.Size(26, 19)
        Me.txtStartDemo.TabIndex = 322
        Me.txtStartDemo.Text = "1"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(299, 346)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 321
        Me.Label9.Text = "開始頁"
        '
        'txtSpeed
        '
        Me.txtSpeed.Location = New System.Drawing.Point(289, 313)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.Size = New System.Drawing.Size(43, 19)
        Me.txtSpeed.TabIndex = 331
        Me.txtSpeed.Text = "1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(198, 316)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 12)
        Me.Label11.TabIndex = 330
        Me.Label11.Text = "モーションスピード"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdImage
        '
        Me.cmdImage.Location = New System.Drawing.Point(430, 20)
        Me.cmdImage.Name = "cmdImage"
        Me.cmdImage.Size = New System.Drawing.Size(70, 23)
        Me.cmdImage.TabIndex = 332
        Me.cmdImage.Text = "画像選択"
        Me.cmdImage.UseVisualStyleBackColor = True
        '
        'txtDx
        '
        Me.txtDx.AcceptsReturn = True
        Me.txtDx.BackColor = System.Drawing.SystemColors.Window
        Me.txtDx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDx.Location = New System.Drawing.Point(318, 85)
        Me.txtDx.MaxLength = 0
        Me.txtDx.Name = "txtDx"
        Me.txtDx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDx.Size = New System.Drawing.Size(30, 19)
        Me.txtDx.TabIndex = 333
        Me.txtDx.Text = "1"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(290, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(24, 15)
        Me.Label6.TabIndex = 334
        Me.Label6.Text = "dx"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDy
        '
        Me.txtDy.AcceptsReturn = True
        Me.txtDy.BackColor = System.Drawing.SystemColors.Window
        Me.txtDy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDy.Location = New System.Drawing.Point(378, 86)
        Me.txtDy.MaxLength = 0
        Me.txtDy.Name = "txtDy"
        Me.txtDy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDy.Size = New System.Drawing.Size(30, 19)
        Me.txtDy.TabIndex = 335
        Me.txtDy.Text = "1"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(350, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(24, 15)
        Me.Label7.TabIndex = 336
        Me.Label7.Text = "dy"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkAxis
        '
        Me.chkAxis.AutoSize = True
        Me.chkAxis.Location = New System.Drawing.Point(143, 61)
        Me.chkAxis.Name = "chkAxis"
        Me.chkAxis.Size = New System.Drawing.Size(60, 16)
        Me.chkAxis.TabIndex = 337
        Me.chkAxis.Text = "軸表示"
        Me.chkAxis.UseVisualStyleBackColor = True
        '
        'chkReadOnly
        '
        Me.chkReadOnly.AutoSize = True
        Me.chkReadOnly.Location = New System.Drawing.Point(271, 24)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(73, 16)
        Me.chkReadOnly.TabIndex = 338
        Me.chkReadOnly.Text = "ReadOnly"
        Me.chkReadOnly.UseVisualStyleBackColor = True
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(378, 340)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(46, 23)
        Me.cmdReturn.TabIndex = 339
        Me.cmdReturn.Text = "復帰"
        Me.cmdReturn.UseVisualStyleBackColor = True
        '
        'frmGeoAnim2D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 383)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.chkReadOnly)
        Me.Controls.Add(Me.chkAxis)
        Me.Controls.Add(Me.txtDy)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDx)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdImage)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtStartDemo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.pctColor)
        Me.Controls.Add(Me.cmdColor)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.Label23)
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
        Me.Name = "frmGeoAnim2D"
        Me.Text = "GeoAnim2D"
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents rebinds any Handles clause each time the field is assigned, so handlers only
    ''' attach once InitializeComponent has set these controls; replacing a field later moves its
    ''' handlers to the new control.
    ''' </summary>
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Label5 is the caption beside txtDiv, whose initial text is "50".
    ''' </summary>
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' txtData gets no initial Text in InitializeComponent, unlike the other input boxes.
    ''' </summary>
    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Label24 and Label8 are the "～" separators that sit between the min and max boxes of y and x.
    ''' </summary>
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' The axis-range boxes and their labels are Public rather than Friend, so code in other
    ''' assemblies can reach them; narrowing them hides them there.
    ''' </summary>
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    ''' <summary>
    ''' With their initial texts, the y boxes and x boxes each span -4 to 4, eight units wide.
    ''' </summary>
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    ''' <summary>
    ''' The captions of cmdStop and cmdDemo each name two actions, so each button serves as a
    ''' toggle.
    ''' </summary>
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents cmdDemo As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
    Friend WithEvents cmdToGrid As System.Windows.Forms.Button
    ''' <summary>
    ''' cmdCopy and cmdPaste share the row at y=311 with cmdStop and cmdRep; the grid buttons sit
    ''' below at y=340.
    ''' </summary>
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button

End Class
