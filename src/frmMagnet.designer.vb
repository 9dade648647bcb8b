<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMagnet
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtProg = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtMin1 = New System.Windows.Forms.TextBox
        Me.txtMax1 = New System.Windows.Forms.TextBox
        Me.lblAxis2 = New System.Windows.Forms.Label
        Me.txtDiv1 = New System.Windows.Forms.TextBox
        Me.cmdMField = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmdFromGrid = New System.Windows.Forms.Button
        Me.cmdToGrid = New System.Windows.Forms.Button
        Me.cmdPaste = New System.Windows.Forms.Button
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMiny = New System.Windows.Forms.TextBox
        Me.txtMaxy = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMinx = New System.Windows.Forms.TextBox
        Me.txtMaxx = New System.Windows.Forms.TextBox
        Me.txtMinz = New System.Windows.Forms.TextBox
        Me.txtMaxz = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.cmdMLine = New System.Windows.Forms.Button
        Me.chkAnim = New System.Windows.Forms.CheckBox
        Me.cmdAnim = New System.Windows.Forms.Button
        Me.txtEnd = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblDiff = New System.Windows.Forms.Label
        Me.txtMes = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtDiv = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.cmdStop = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkSeed = New System.Windows.Forms.CheckBox
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtNum = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtRadius = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdRep = New System.Windows.Forms.Button
        Me.txtSurf = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtLine = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtMRad = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtMag = New System.Windows.Forms.TextBox
        Me.txtNChain = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "電流と磁場"
        '
        'txtProg
        '
        Me.txtProg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtProg.Location = New System.Drawing.Point(44, 114)
        Me.txtProg.Multiline = True
        Me.txtProg.Name = "txtProg"
        Me.txtProg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProg.Size = New System.Drawing.Size(285, 100)
        Me.txtProg.TabIndex = 159
        Me.txtProg.WordWrap = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(20, 141)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 12)
        Me.Label15.TabIndex = 157
        Me.Label15.Text = "z ="
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(20, 129)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 12)
        Me.Label14.TabIndex = 156
        Me.Label14.Text = "y ="
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(20, 117)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 12)
        Me.Label13.TabIndex = 155
        Me.Label13.Text = "x ="
        '
        'txtMin1
        '
        Me.txtMin1.AcceptsReturn = True
        Me.txtMin1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMin1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMin1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMin1.Location = New System.Drawing.Point(71, 56)
        Me.txtMin1.MaxLength = 0
        Me.txtMin1.Name = "txtMin1"
        Me.txtMin1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMin1.Size = New System.Drawing.Size(57, 19)
        Me.txtMin1.TabIndex = 148
        Me.txtMin1.Text = "-pi"
        '
        'txtMax1
        '
        Me.txtMax1.AcceptsReturn = True
        Me.txtMax1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMax1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMax1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMax1.Location = New System.Drawing.Point(134, 56)
        Me.txtMax1.MaxLength = 0
        Me.txtMax1.Name = "txtMax1"
        Me.txtMax1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMax1.Size = New System.Drawing.Size(57, 19)
        Me.txtMax1.TabIndex = 147
        Me.txtMax1.Text = "pi"
        '
        'lblAxis2
        '
        Me.lblAxis2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis2.Location = New System.Drawing.Point(22, 59)
        Me.lblAxis2.Name = "lblAxis2"
        Me.lblAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis2.Size = New System.Drawing.Size(52, 15)
        Me.lblAxis2.TabIndex = 149
        Me.lblAxis2.Text = "u 変数"
        '
        'txtDiv1
        '
        Me.txtDiv1.AcceptsReturn = True
        Me.txtDiv1.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv1.Location = New System.Drawing.Point(211, 56)
        Me.txtDiv1.MaxLength = 0
        Me.txtDiv1.Name = "txtDiv1"
        Me.txtDiv1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv1.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv1.TabIndex = 146
        Me.txtDiv1.Text = "30"
        '
        'cmdMField
        '
        Me.cmdMField.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMField.Location = New System.Drawing.Point(248, 253)
        Me.cmdMField.Name = "cmdMField"
        Me.cmdMField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMField.Size = New System.Drawing.Size(81, 23)
        Me.cmdMField.TabIndex = 137
        Me.cmdMField.Text = "磁場"
        Me.cmdMField.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(209, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 145
        Me.Label7.Text = "u 分割数"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(69, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 144
        Me.Label9.Text = "下限"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(136, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 143
        Me.Label10.Text = "上限"
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(263, 220)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdFromGrid.TabIndex = 177
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(191, 220)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdToGrid.TabIndex = 176
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(118, 220)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(64, 23)
        Me.cmdPaste.TabIndex = 175
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(44, 220)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(66, 23)
        Me.cmdCopy.TabIndex = 174
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(281, 88)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(17, 12)
        Me.Label26.TabIndex = 194
        Me.Label26.Text = "～"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(173, 88)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 193
        Me.Label24.Text = "～"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(68, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 192
        Me.Label8.Text = "～"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(140, 85)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(30, 19)
        Me.txtMiny.TabIndex = 190
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(191, 85)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxy.TabIndex = 189
        Me.txtMaxy.Text = "3"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(127, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(16, 15)
        Me.Label3.TabIndex = 191
        Me.Label3.Text = "y"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(36, 85)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(30, 19)
        Me.txtMinx.TabIndex = 186
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(86, 85)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxx.TabIndex = 185
        Me.txtMaxx.Text = "3"
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(248, 85)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(30, 19)
        Me.txtMinz.TabIndex = 184
        Me.txtMinz.Text = "-3"
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(299, 84)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxz.TabIndex = 183
        Me.txtMaxz.Text = "3"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(22, 88)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(16, 15)
        Me.Label23.TabIndex = 188
        Me.Label23.Text = "x"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(232, 89)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(10, 15)
        Me.Label25.TabIndex = 187
        Me.Label25.Text = "z"
        '
        'cmdMLine
        '
        Me.cmdMLine.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMLine.Location = New System.Drawing.Point(161, 253)
        Me.cmdMLine.Name = "cmdMLine"
        Me.cmdMLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMLine.Size = New System.Drawing.Size(81, 23)
        Me.cmdMLine.TabIndex = 196
        Me.cmdMLine.Text = "磁力線"
        Me.cmdMLine.UseVisualStyleBackColor = True
        '
        'chkAnim
        '
        Me.chkAnim.AutoSize = True
        Me.chkAnim.Checked = True
        Me.chkAnim.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAnim.Location = New System.Drawing.Point(145, 40)
        Me.chkAnim.Name = "chkAnim"
        Me.chkAnim.Size = New System.Drawing.Size(48, 16)
        Me.chkAnim.TabIndex = 200
        Me.chkAnim.Text = "動画"
        Me.chkAnim.UseVisualStyleBackColor = True
        '
        'cmdAnim
        '
        Me.cmdAnim.Location = New System.Drawing.Point(145, 69)
        Me.cmdAnim.Name = "cmdAnim"
        Me.cmdAnim.Size = New System.Drawing.Size(81, 23)
        Me.cmdAnim.TabIndex = 199
        Me.cmdAnim.Text = "描画"
        Me.cmdAnim.UseVisualStyleBackColor = True
        '
        'txtEnd
        '
        Me.txtEnd.Location = New System.Drawing.Point(75, 77)
        Me.txtEnd.Name = "txtEnd"
        Me.txtEnd.Size = New System.Drawing.Size(40, 19)
        Me.txtEnd.TabIndex = 198
        Me.txtEnd.Text = "5"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 197
        Me.Label5.Text = "実行時間"
        '
        'Timer1
        '
        Me.Timer1.Interval = 20
        '
        'lblDiff
        '
        Me.lblDiff.AutoSize = True
        Me.lblDiff.Location = New System.Drawing.Point(82, 39)
        Me.lblDiff.Name = "lblDiff"
        Me.lblDiff.Size = New System.Drawing.Size(25, 12)
        Me.lblDiff.TabIndex = 206
        Me.lblDiff.Text = "0.01"
        '
        'txtMes
        '
        Me.txtMes.Location = New System.Drawing.Point(75, 55)
        Me.txtMes.Name = "txtMes"
        Me.txtMes.Size = New System.Drawing.Size(39, 19)
        Me.txtMes.TabIndex = 205
        Me.txtMes.Text = "5"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(18, 58)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 204
        Me.Label11.Text = "描画間隔"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(75, 16)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv.TabIndex = 203
        Me.txtDiv.Text = "500"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(18, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 12)
        Me.Label12.TabIndex = 202
        Me.Label12.Text = "分割数"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(18, 39)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 16)
        Me.Label16.TabIndex = 201
        Me.Label16.Text = "差分値"
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(232, 69)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(81, 23)
        Me.cmdStop.TabIndex = 209
        Me.cmdStop.Text = "停止/再描画"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkSeed)
        Me.GroupBox1.Controls.Add(Me.txtSeed)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.txtNum)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.txtRadius)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.cmdStop)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtEnd)
        Me.GroupBox1.Controls.Add(Me.cmdAnim)
        Me.GroupBox1.Controls.Add(Me.lblDiff)
        Me.GroupBox1.Controls.Add(Me.chkAnim)
        Me.GroupBox1.Controls.Add(Me.txtMes)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtDiv)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 315)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 108)
        Me.GroupBox1.TabIndex = 210
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "荷電粒子運動"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(266, 40)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 233
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(226, 40)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 232
        Me.txtSeed.Text = "1"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(194, 41)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 16)
        Me.Label21.TabIndex = 231
        Me.Label21.Text = "Seed"
        '
        'txtNum
        '
        Me.txtNum.Location = New System.Drawing.Point(287, 16)
        Me.txtNum.Name = "txtNum"
        Me.txtNum.Size = New System.Drawing.Size(26, 19)
        Me.txtNum.TabIndex = 230
        Me.txtNum.Text = "10"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(253, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 229
        Me.Label17.Text = "回数"
        '
        'txtRadius
        '
        Me.txtRadius.Location = New System.Drawing.Point(202, 16)
        Me.txtRadius.Name = "txtRadius"
        Me.txtRadius.Size = New System.Drawing.Size(40, 19)
        Me.txtRadius.TabIndex = 227
        Me.txtRadius.Text = "0.2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(143, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 211
        Me.Label6.Text = "粒子半径"
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(274, 54)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(55, 23)
        Me.cmdRep.TabIndex = 211
        Me.cmdRep.Text = "解説"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'txtSurf
        '
        Me.txtSurf.Location = New System.Drawing.Point(64, 256)
        Me.txtSurf.Name = "txtSurf"
        Me.txtSurf.Size = New System.Drawing.Size(37, 19)
        Me.txtSurf.TabIndex = 212
        Me.txtSurf.Text = "z=0"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(42, 259)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 231
        Me.Label2.Text = "面"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(135, 258)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 232
        Me.Label4.Text = "本"
        '
        'txtLine
        '
        Me.txtLine.Location = New System.Drawing.Point(107, 255)
        Me.txtLine.Name = "txtLine"
        Me.txtLine.Size = New System.Drawing.Size(22, 19)
        Me.txtLine.TabIndex = 233
        Me.txtLine.Text = "12"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(42, 284)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 234
        Me.Label18.Text = "半径"
        '
        'txtMRad
        '
        Me.txtMRad.Location = New System.Drawing.Point(74, 281)
        Me.txtMRad.Name = "txtMRad"
        Me.txtMRad.Size = New System.Drawing.Size(36, 19)
        Me.txtMRad.TabIndex = 235
        Me.txtMRad.Text = "0.7"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(225, 284)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 12)
        Me.Label19.TabIndex = 236
        Me.Label19.Text = "磁場表示"
        '
        'txtMag
        '
        Me.txtMag.AcceptsReturn = True
        Me.txtMag.BackColor = System.Drawing.SystemColors.Window
        Me.txtMag.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMag.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMag.Location = New System.Drawing.Point(284, 281)
        Me.txtMag.MaxLength = 0
        Me.txtMag.Name = "txtMag"
        Me.txtMag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMag.Size = New System.Drawing.Size(43, 19)
        Me.txtMag.TabIndex = 237
        Me.txtMag.Text = "8,8,8"
        '
        'txtNChain
        '
        Me.txtNChain.Location = New System.Drawing.Point(174, 281)
        Me.txtNChain.Name = "txtNChain"
        Me.txtNChain.Size = New System.Drawing.Size(39, 19)
        Me.txtNChain.TabIndex = 239
        Me.txtNChain.Text = "200"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(117, 284)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(53, 12)
        Me.Label20.TabIndex = 238
        Me.Label20.Text = "最大連鎖"
        '
        'frmMagnet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(356, 433)
        Me.Controls.Add(Me.txtNChain)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtMag)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtMRad)
        Me.Controls.Add(Me.txtLine)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSurf)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdMLine)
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
        Me.Controls.Add(Me.cmdFromGrid)
        Me.Controls.Add(Me.cmdToGrid)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.txtProg)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtMin1)
        Me.Controls.Add(Me.txtMax1)
        Me.Controls.Add(Me.lblAxis2)
        Me.Controls.Add(Me.txtDiv1)
        Me.Controls.Add(Me.cmdMField)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMagnet"
        Me.Text = "物理シミュレーション"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtProg As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents txtMin1 As System.Windows.Forms.TextBox
    Public WithEvents txtMax1 As System.Windows.Forms.TextBox
    Public WithEvents lblAxis2 As System.Windows.Forms.Label
    Public WithEvents txtDiv1 As System.Windows.Forms.TextBox
    Public WithEvents cmdMField As System.Windows.Forms.Button
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
    Friend WithEvents cmdToGrid As System.Windows.Forms.Button
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMinz As System.Windows.Forms.TextBox
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents cmdMLine As System.Windows.Forms.Button
    Friend WithEvents chkAnim As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAnim As System.Windows.Forms.Button
    Friend WithEvents txtEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblDiff As System.Windows.Forms.Label
    Friend WithEvents txtMes As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtRadius As System.Windows.Forms.TextBox
    Friend WithEvents txtNum As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents txtSurf As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLine As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtMRad As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents txtMag As System.Windows.Forms.TextBox
    Friend WithEvents txtNChain As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
End Class
