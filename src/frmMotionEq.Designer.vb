<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMotionEq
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
        Me.txtEquation = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtEnd = New System.Windows.Forms.TextBox
        Me.cmdRep = New System.Windows.Forms.Button
        Me.cmdFromGrid = New System.Windows.Forms.Button
        Me.cmdToGrid = New System.Windows.Forms.Button
        Me.cmdPaste = New System.Windows.Forms.Button
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.lblDiff = New System.Windows.Forms.Label
        Me.txtMes = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDiv = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmdAnim = New System.Windows.Forms.Button
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMiny = New System.Windows.Forms.TextBox
        Me.txtMaxy = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtMinx = New System.Windows.Forms.TextBox
        Me.txtMaxx = New System.Windows.Forms.TextBox
        Me.txtMinz = New System.Windows.Forms.TextBox
        Me.txtMaxz = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtRadius = New System.Windows.Forms.TextBox
        Me.cmdStop = New System.Windows.Forms.Button
        Me.chkAnim = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtFdiv = New System.Windows.Forms.TextBox
        Me.txtMyu = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtMaxT = New System.Windows.Forms.TextBox
        Me.txtCollision = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkBRef = New System.Windows.Forms.CheckBox
        Me.pgbRun = New System.Windows.Forms.ProgressBar
        Me.cmdData = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "質点系の運動"
        '
        'txtEquation
        '
        Me.txtEquation.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEquation.Location = New System.Drawing.Point(26, 70)
        Me.txtEquation.Multiline = True
        Me.txtEquation.Name = "txtEquation"
        Me.txtEquation.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEquation.Size = New System.Drawing.Size(307, 142)
        Me.txtEquation.TabIndex = 1
        Me.txtEquation.WordWrap = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 252)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "座標は x,y,z や x1,y1,z1 のように先頭に x,y,z を付けて下さい。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 271)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "時間は t を使って下さい。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(147, 343)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "実行時間"
        '
        'txtEnd
        '
        Me.txtEnd.Location = New System.Drawing.Point(206, 340)
        Me.txtEnd.Name = "txtEnd"
        Me.txtEnd.Size = New System.Drawing.Size(34, 19)
        Me.txtEnd.TabIndex = 7
        Me.txtEnd.Text = "10"
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(218, 16)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(61, 23)
        Me.cmdRep.TabIndex = 8
        Me.cmdRep.Text = "解説"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(267, 218)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdFromGrid.TabIndex = 52
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(195, 218)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdToGrid.TabIndex = 51
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(100, 218)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(64, 23)
        Me.cmdPaste.TabIndex = 50
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(26, 218)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(66, 23)
        Me.cmdCopy.TabIndex = 49
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'lblDiff
        '
        Me.lblDiff.AutoSize = True
        Me.lblDiff.Location = New System.Drawing.Point(88, 320)
        Me.lblDiff.Name = "lblDiff"
        Me.lblDiff.Size = New System.Drawing.Size(25, 12)
        Me.lblDiff.TabIndex = 143
        Me.lblDiff.Text = "0.01"
        '
        'txtMes
        '
        Me.txtMes.Location = New System.Drawing.Point(81, 340)
        Me.txtMes.Name = "txtMes"
        Me.txtMes.Size = New System.Drawing.Size(39, 19)
        Me.txtMes.TabIndex = 142
        Me.txtMes.Text = "2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(24, 343)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 141
        Me.Label6.Text = "描画間隔"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(81, 294)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(56, 19)
        Me.txtDiv.TabIndex = 140
        Me.txtDiv.Text = "1000"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(24, 297)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 139
        Me.Label7.Text = "分割数"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 320)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 16)
        Me.Label12.TabIndex = 138
        Me.Label12.Text = "差分値"
        '
        'cmdAnim
        '
        Me.cmdAnim.Location = New System.Drawing.Point(153, 366)
        Me.cmdAnim.Name = "cmdAnim"
        Me.cmdAnim.Size = New System.Drawing.Size(87, 23)
        Me.cmdAnim.TabIndex = 144
        Me.cmdAnim.Text = "描画"
        Me.cmdAnim.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(285, 48)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(17, 12)
        Me.Label26.TabIndex = 182
        Me.Label26.Text = "～"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(177, 48)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 181
        Me.Label24.Text = "～"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(72, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 180
        Me.Label8.Text = "～"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(144, 45)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(30, 19)
        Me.txtMiny.TabIndex = 178
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(195, 45)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxy.TabIndex = 177
        Me.txtMaxy.Text = "3"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(131, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(16, 15)
        Me.Label9.TabIndex = 179
        Me.Label9.Text = "y"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(40, 45)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(30, 19)
        Me.txtMinx.TabIndex = 174
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(90, 45)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxx.TabIndex = 173
        Me.txtMaxx.Text = "3"
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(252, 45)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(30, 19)
        Me.txtMinz.TabIndex = 172
        Me.txtMinz.Text = "-3"
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(303, 44)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(30, 19)
        Me.txtMaxz.TabIndex = 171
        Me.txtMaxz.Text = "3"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(26, 48)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(16, 15)
        Me.Label23.TabIndex = 176
        Me.Label23.Text = "x"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(236, 49)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(10, 15)
        Me.Label25.TabIndex = 175
        Me.Label25.Text = "z"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(290, 16)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(43, 23)
        Me.cmdClear.TabIndex = 183
        Me.cmdClear.Text = "クリア"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 20
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(250, 343)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 184
        Me.Label10.Text = "球半径"
        '
        'txtRadius
        '
        Me.txtRadius.Location = New System.Drawing.Point(299, 340)
        Me.txtRadius.Name = "txtRadius"
        Me.txtRadius.Size = New System.Drawing.Size(34, 19)
        Me.txtRadius.TabIndex = 185
        Me.txtRadius.Text = "0.2"
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(246, 366)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(87, 23)
        Me.cmdStop.TabIndex = 186
        Me.cmdStop.Text = "停止/再描画"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'chkAnim
        '
        Me.chkAnim.AutoSize = True
        Me.chkAnim.Checked = True
        Me.chkAnim.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAnim.Location = New System.Drawing.Point(153, 317)
        Me.chkAnim.Name = "chkAnim"
        Me.chkAnim.Size = New System.Drawing.Size(48, 16)
        Me.chkAnim.TabIndex = 187
        Me.chkAnim.Text = "動画"
        Me.chkAnim.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(24, 366)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 188
        Me.Label5.Text = "関数分割"
        '
        'txtFdiv
        '
        Me.txtFdiv.Location = New System.Drawing.Point(83, 363)
        Me.txtFdiv.Name = "txtFdiv"
        Me.txtFdiv.Size = New System.Drawing.Size(37, 19)
        Me.txtFdiv.TabIndex = 189
        Me.txtFdiv.Text = "20"
        '
        'txtMyu
        '
        Me.txtMyu.Location = New System.Drawing.Point(299, 270)
        Me.txtMyu.Name = "txtMyu"
        Me.txtMyu.Size = New System.Drawing.Size(34, 19)
        Me.txtMyu.TabIndex = 191
        Me.txtMyu.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(177, 273)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(111, 12)
        Me.Label11.TabIndex = 190
        Me.Label11.Text = "束縛運動の摩擦係数"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(235, 318)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 192
        Me.Label13.Text = "限界抗力"
        '
        'txtMaxT
        '
        Me.txtMaxT.Location = New System.Drawing.Point(299, 315)
        Me.txtMaxT.Name = "txtMaxT"
        Me.txtMaxT.Size = New System.Drawing.Size(34, 19)
        Me.txtMaxT.TabIndex = 193
        Me.txtMaxT.Text = "500"
        '
        'txtCollision
        '
        Me.txtCollision.Location = New System.Drawing.Point(299, 293)
        Me.txtCollision.Name = "txtCollision"
        Me.txtCollision.Size = New System.Drawing.Size(34, 19)
        Me.txtCollision.TabIndex = 195
        Me.txtCollision.Text = "1"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(235, 296)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 12)
        Me.Label14.TabIndex = 194
        Me.Label14.Text = "反発係数"
        '
        'chkBRef
        '
        Me.chkBRef.AutoSize = True
        Me.chkBRef.Location = New System.Drawing.Point(153, 295)
        Me.chkBRef.Name = "chkBRef"
        Me.chkBRef.Size = New System.Drawing.Size(72, 16)
        Me.chkBRef.TabIndex = 196
        Me.chkBRef.Text = "境界反射"
        Me.chkBRef.UseVisualStyleBackColor = True
        '
        'pgbRun
        '
        Me.pgbRun.Location = New System.Drawing.Point(26, 398)
        Me.pgbRun.Name = "pgbRun"
        Me.pgbRun.Size = New System.Drawing.Size(212, 17)
        Me.pgbRun.TabIndex = 197
        '
        'cmdData
        '
        Me.cmdData.Location = New System.Drawing.Point(244, 395)
        Me.cmdData.Name = "cmdData"
        Me.cmdData.Size = New System.Drawing.Size(87, 23)
        Me.cmdData.TabIndex = 198
        Me.cmdData.Text = "データ出力"
        Me.cmdData.UseVisualStyleBackColor = True
        '
        'frmMotionEq
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 437)
        Me.Controls.Add(Me.cmdData)
        Me.Controls.Add(Me.pgbRun)
        Me.Controls.Add(Me.chkBRef)
        Me.Controls.Add(Me.txtCollision)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtMaxT)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtMyu)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtFdiv)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkAnim)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.txtRadius)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMinz)
        Me.Controls.Add(Me.txtMaxz)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.cmdAnim)
        Me.Controls.Add(Me.lblDiff)
        Me.Controls.Add(Me.txtMes)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmdFromGrid)
        Me.Controls.Add(Me.cmdToGrid)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.txtEnd)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEquation)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMotionEq"
        Me.Text = "物理シミュレーション"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEquation As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtEnd As System.Windows.Forms.TextBox
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
    Friend WithEvents cmdToGrid As System.Windows.Forms.Button
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents lblDiff As System.Windows.Forms.Label
    Friend WithEvents txtMes As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdAnim As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMinz As System.Windows.Forms.TextBox
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtRadius As System.Windows.Forms.TextBox
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents chkAnim As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFdiv As System.Windows.Forms.TextBox
    Friend WithEvents txtMyu As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtMaxT As System.Windows.Forms.TextBox
    Friend WithEvents txtCollision As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkBRef As System.Windows.Forms.CheckBox
    Friend WithEvents pgbRun As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdData As System.Windows.Forms.Button
End Class
