Partial Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDTime = New System.Windows.Forms.TextBox()
        Me.txtProg = New System.Windows.Forms.TextBox()
        Me.cmdFromGrid = New System.Windows.Forms.Button()
        Me.cmdToGrid = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdRep = New System.Windows.Forms.Button()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.cmdDemo = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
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
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.lblColor = New System.Windows.Forms.Label()
        Me.pctColor = New System.Windows.Forms.PictureBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdImage = New System.Windows.Forms.Button()
        Me.txtStartDemo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkReadOnly = New System.Windows.Forms.CheckBox()
        Me.cmdReturn = New System.Windows.Forms.Button()
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "3次元幾何アニメーション"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(229, 341)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "時間"
        '
        'txtDTime
        '
        Me.txtDTime.Location = New System.Drawing.Point(262, 338)
        Me.txtDTime.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDTime.Name = "txtDTime"
        Me.txtDTime.Size = New System.Drawing.Size(39, 19)
        Me.txtDTime.TabIndex = 2
        Me.txtDTime.Text = "10"
        '
        'txtProg
        '
        Me.txtProg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtProg.Location = New System.Drawing.Point(20, 108)
        Me.txtProg.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProg.Multiline = True
        Me.txtProg.Name = "txtProg"
        Me.txtProg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProg.Size = New System.Drawing.Size(485, 186)
        Me.txtProg.TabIndex = 3
        Me.txtProg.Text = "ball(2*cos(time),2*sin(time),0),0.2,&Hff"
        Me.txtProg.WordWrap = False
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(103, 336)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(77, 23)
        Me.cmdFromGrid.TabIndex = 181
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(20, 336)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(77, 23)
        Me.cmdToGrid.TabIndex = 180
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(103, 307)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(77, 23)
        Me.cmdPaste.TabIndex = 179
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(20, 307)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(77, 23)
        Me.cmdCopy.TabIndex = 178
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(435, 307)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(70, 23)
        Me.cmdRep.TabIndex = 212
        Me.cmdRep.Text = "動画"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(359, 17)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(70, 23)
        Me.cmdExplain.TabIndex = 213
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmdDemo
        '
        Me.cmdDemo.Location = New System.Drawing.Point(435, 336)
        Me.cmdDemo.Name = "cmdDemo"
        Me.cmdDemo.Size = New System.Drawing.Size(70, 23)
        Me.cmdDemo.TabIndex = 217
        Me.cmdDemo.Text = "デモ/中止"
        Me.cmdDemo.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(352, 307)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(77, 23)
        Me.cmdStop.TabIndex = 218
        Me.cmdStop.Text = "停止/再開"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(271, 83)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(17, 12)
        Me.Label26.TabIndex = 232
        Me.Label26.Text = "～"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(167, 83)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 231
        Me.Label24.Text = "～"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(64, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 230
        Me.Label8.Text = "～"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(134, 80)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(30, 19)
        Me.txtMiny.TabIndex = 228
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(185, 80)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxy.TabIndex = 227
        Me.txtMaxy.Text = "3"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(121, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(16, 15)
        Me.Label3.TabIndex = 229
        Me.Label3.Text = "y"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(32, 80)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(30, 19)
        Me.txtMinx.TabIndex = 224
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(82, 80)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxx.TabIndex = 223
        Me.txtMaxx.Text = "3"
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(238, 80)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(30, 19)
        Me.txtMinz.TabIndex = 222
        Me.txtMinz.Text = "-3"
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(289, 79)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxz.TabIndex = 221
        Me.txtMaxz.Text = "3"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(18, 83)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(16, 15)
        Me.Label23.TabIndex = 226
        Me.Label23.Text = "x"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(222, 84)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(10, 15)
        Me.Label25.TabIndex = 225
        Me.Label25.Text = "z"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 233
        Me.Label4.Text = "データページ"
        '
        'txtData
        '
        Me.txtData.Location = New System.Drawing.Point(85, 52)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(31, 19)
        Me.txtData.TabIndex = 234
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(465, 76)
        Me.txtDiv.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(40, 19)
        Me.txtDiv.TabIndex = 236
        Me.txtDiv.Text = "30"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(432, 79)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 235
        Me.Label5.Text = "分割"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(435, 54)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(26, 12)
        Me.lblColor.TabIndex = 271
        Me.lblColor.Text = "&&H0"
        '
        'pctColor
        '
        Me.pctColor.BackColor = System.Drawing.Color.Black
        Me.pctColor.Location = New System.Drawing.Point(357, 53)
        Me.pctColor.Name = "pctColor"
        Me.pctColor.Size = New System.Drawing.Size(70, 16)
        Me.pctColor.TabIndex = 270
        Me.pctColor.TabStop = False
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(294, 49)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(56, 23)
        Me.cmdColor.TabIndex = 269
        Me.cmdColor.Text = "色参照"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(256, 51)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 273
        Me.txtSeed.Text = "1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(218, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 272
        Me.Label10.Text = "Seed"
        '
        'cmdImage
        '
        Me.cmdImage.Location = New System.Drawing.Point(435, 17)
        Me.cmdImage.Name = "cmdImage"
        Me.cmdImage.Size = New System.Drawing.Size(70, 23)
        Me.cmdImage.TabIndex = 280
        Me.cmdImage.Text = "画像選択"
        Me.cmdImage.UseVisualStyleBackColor = True
        '
        'txtStartDemo
        '
        Me.txtStartDemo.Location = New System.Drawing.Point(349, 338)
        Me.txtStartDemo.Name = "txtStartDemo"
        Me.txtStartDemo.Size = New System.Drawing.Size(26, 19)
        Me.txtStartDemo.TabIndex = 322
        Me.txtStartDemo.Text = "1"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(306, 342)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 321
        Me.Label9.Text = "開始頁"
        '
        'txtSpeed
        '
        Me.txtSpeed.Location = New System.Drawing.Point(287, 309)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.Size = New System.Drawing.Size(43, 19)
        Me.txtSpeed.TabIndex = 329
        Me.txtSpeed.Text = "1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(196, 312)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 12)
        Me.Label11.TabIndex = 328
        Me.Label11.Text = "モーションスピード"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkReadOnly
        '
        Me.chkReadOnly.AutoSize = True
        Me.chkReadOnly.Location = New System.Drawing.Point(277, 21)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(73, 16)
        Me.chkReadOnly.TabIndex = 339
        Me.chkReadOnly.Text = "ReadOnly"
        Me.chkReadOnly.UseVisualStyleBackColor = True
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(383, 336)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(46, 23)
        Me.cmdReturn.TabIndex = 340
        Me.cmdReturn.Text = "復帰"
        Me.cmdReturn.UseVisualStyleBackColor = True
        '
        'frmGeoAnim3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 370)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.chkReadOnly)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtStartDemo)
        Me.Controls.Add(Me.Label9)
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
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmGeoAnim3D"
        Me.Text = "GeoAnim3D"
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtDTime As System.Windows.Forms.TextBox
	Friend WithEvents txtProg As System.Windows.Forms.TextBox
	Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
	Friend WithEvents cmdToGrid As System.Windows.Forms.Button
	Friend WithEvents cmdPaste As System.Windows.Forms.Button
	Friend WithEvents cmdCopy As System.Windows.Forms.Button
	Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdDemo As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMinz As System.Windows.Forms.TextBox
#End Region
End Class
