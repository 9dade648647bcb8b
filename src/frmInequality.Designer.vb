<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInequality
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkAxis = New System.Windows.Forms.CheckBox()
        Me.txtDy = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDx = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cmdRep = New System.Windows.Forms.Button()
        Me.txtDef = New System.Windows.Forms.TextBox()
        Me.txtDecision = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbSize = New System.Windows.Forms.ComboBox()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.pctColor = New System.Windows.Forms.PictureBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.chkKeisen = New System.Windows.Forms.CheckBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.cmdClear1 = New System.Windows.Forms.Button()
        Me.cmdClear2 = New System.Windows.Forms.Button()
        Me.chkRegion = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdExplain = New System.Windows.Forms.Button()
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "不等式グラフ"
        '
        'chkAxis
        '
        Me.chkAxis.AutoSize = True
        Me.chkAxis.Checked = True
        Me.chkAxis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAxis.Location = New System.Drawing.Point(81, 299)
        Me.chkAxis.Name = "chkAxis"
        Me.chkAxis.Size = New System.Drawing.Size(42, 16)
        Me.chkAxis.TabIndex = 373
        Me.chkAxis.Text = "軸（"
        Me.chkAxis.UseVisualStyleBackColor = True
        '
        'txtDy
        '
        Me.txtDy.AcceptsReturn = True
        Me.txtDy.BackColor = System.Drawing.SystemColors.Window
        Me.txtDy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDy.Location = New System.Drawing.Point(371, 268)
        Me.txtDy.MaxLength = 0
        Me.txtDy.Name = "txtDy"
        Me.txtDy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDy.Size = New System.Drawing.Size(30, 19)
        Me.txtDy.TabIndex = 371
        Me.txtDy.Text = "1"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(343, 272)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(24, 15)
        Me.Label7.TabIndex = 372
        Me.Label7.Text = "dy"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDx
        '
        Me.txtDx.AcceptsReturn = True
        Me.txtDx.BackColor = System.Drawing.SystemColors.Window
        Me.txtDx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDx.Location = New System.Drawing.Point(311, 267)
        Me.txtDx.MaxLength = 0
        Me.txtDx.Name = "txtDx"
        Me.txtDx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDx.Size = New System.Drawing.Size(30, 19)
        Me.txtDx.TabIndex = 369
        Me.txtDx.Text = "1"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(283, 271)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(24, 15)
        Me.Label6.TabIndex = 370
        Me.Label6.Text = "dx"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(361, 53)
        Me.txtDiv.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(40, 19)
        Me.txtDiv.TabIndex = 359
        Me.txtDiv.Text = "100"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(328, 56)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 358
        Me.Label5.Text = "分割"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(213, 271)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 355
        Me.Label24.Text = "～"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(86, 272)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 354
        Me.Label8.Text = "～"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(169, 268)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(41, 19)
        Me.txtMiny.TabIndex = 352
        Me.txtMiny.Text = "-4"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(236, 268)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(41, 19)
        Me.txtMaxy.TabIndex = 351
        Me.txtMaxy.Text = "4"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(154, 270)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(16, 15)
        Me.Label3.TabIndex = 353
        Me.Label3.Text = "y"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(42, 269)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(41, 19)
        Me.txtMinx.TabIndex = 349
        Me.txtMinx.Text = "-4"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(106, 269)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(41, 19)
        Me.txtMaxx.TabIndex = 348
        Me.txtMaxx.Text = "4"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(26, 271)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(16, 15)
        Me.Label23.TabIndex = 350
        Me.Label23.Text = "x"
        '
        'cmdRep
        '
        Me.cmdRep.Location = New System.Drawing.Point(371, 296)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.Size = New System.Drawing.Size(87, 23)
        Me.cmdRep.TabIndex = 1
        Me.cmdRep.Text = "描画"
        Me.cmdRep.UseVisualStyleBackColor = True
        '
        'txtDef
        '
        Me.txtDef.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDef.Location = New System.Drawing.Point(25, 79)
        Me.txtDef.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDef.Multiline = True
        Me.txtDef.Name = "txtDef"
        Me.txtDef.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDef.Size = New System.Drawing.Size(433, 121)
        Me.txtDef.TabIndex = 340
        Me.txtDef.Text = "define d1=(x-1)^2+y^2<=4" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "define d2=(x+1)^2+y^2<=4" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "define d3=y<=x^2-1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "p" & _
            "rint (-2.5,3.5), ""不等式領域"", &Hff,12"
        Me.txtDef.WordWrap = False
        '
        'txtDecision
        '
        Me.txtDecision.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDecision.Location = New System.Drawing.Point(25, 240)
        Me.txtDecision.Name = "txtDecision"
        Me.txtDecision.Size = New System.Drawing.Size(433, 22)
        Me.txtDecision.TabIndex = 374
        Me.txtDecision.Text = "[d1 | d2] & ![d3]"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(182, 12)
        Me.Label4.TabIndex = 375
        Me.Label4.Text = "定義式 （例 define d1=x^2+y^2<=1)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(24, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(380, 12)
        Me.Label10.TabIndex = 376
        Me.Label10.Text = "条件式 （and は &&，or は |，not は ![式]，括弧は [ ]  の記号を使って下さい。）"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(303, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 12)
        Me.Label11.TabIndex = 378
        Me.Label11.Text = "描画サイズ"
        '
        'cmbSize
        '
        Me.cmbSize.FormattingEnabled = True
        Me.cmbSize.Location = New System.Drawing.Point(367, 22)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(91, 20)
        Me.cmbSize.TabIndex = 377
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(310, 301)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(19, 12)
        Me.lblColor.TabIndex = 382
        Me.lblColor.Text = "H0"
        '
        'pctColor
        '
        Me.pctColor.BackColor = System.Drawing.Color.White
        Me.pctColor.Location = New System.Drawing.Point(261, 300)
        Me.pctColor.Name = "pctColor"
        Me.pctColor.Size = New System.Drawing.Size(43, 16)
        Me.pctColor.TabIndex = 380
        Me.pctColor.TabStop = False
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(199, 295)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(56, 23)
        Me.cmdColor.TabIndex = 379
        Me.cmdColor.Text = "色設定"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'chkKeisen
        '
        Me.chkKeisen.AutoSize = True
        Me.chkKeisen.Location = New System.Drawing.Point(122, 299)
        Me.chkKeisen.Name = "chkKeisen"
        Me.chkKeisen.Size = New System.Drawing.Size(48, 16)
        Me.chkKeisen.TabIndex = 383
        Me.chkKeisen.Text = "罫線"
        Me.chkKeisen.UseVisualStyleBackColor = True
        '
        'cmdClear1
        '
        Me.cmdClear1.Location = New System.Drawing.Point(414, 51)
        Me.cmdClear1.Name = "cmdClear1"
        Me.cmdClear1.Size = New System.Drawing.Size(44, 23)
        Me.cmdClear1.TabIndex = 384
        Me.cmdClear1.Text = "Clear"
        Me.cmdClear1.UseVisualStyleBackColor = True
        '
        'cmdClear2
        '
        Me.cmdClear2.Location = New System.Drawing.Point(414, 212)
        Me.cmdClear2.Name = "cmdClear2"
        Me.cmdClear2.Size = New System.Drawing.Size(44, 23)
        Me.cmdClear2.TabIndex = 385
        Me.cmdClear2.Text = "Clear"
        Me.cmdClear2.UseVisualStyleBackColor = True
        '
        'chkRegion
        '
        Me.chkRegion.AutoSize = True
        Me.chkRegion.Checked = True
        Me.chkRegion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRegion.Location = New System.Drawing.Point(26, 299)
        Me.chkRegion.Name = "chkRegion"
        Me.chkRegion.Size = New System.Drawing.Size(48, 16)
        Me.chkRegion.TabIndex = 386
        Me.chkRegion.Text = "領域"
        Me.chkRegion.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(167, 300)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 12)
        Me.Label2.TabIndex = 387
        Me.Label2.Text = "）"
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(250, 51)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(70, 23)
        Me.cmdExplain.TabIndex = 388
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'frmInequality
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 336)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkRegion)
        Me.Controls.Add(Me.cmdClear2)
        Me.Controls.Add(Me.cmdClear1)
        Me.Controls.Add(Me.chkKeisen)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.pctColor)
        Me.Controls.Add(Me.cmdColor)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDecision)
        Me.Controls.Add(Me.chkAxis)
        Me.Controls.Add(Me.txtDy)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDx)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.cmdRep)
        Me.Controls.Add(Me.txtDef)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmInequality"
        Me.Text = "Inequality"
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAxis As System.Windows.Forms.CheckBox
    Public WithEvents txtDy As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtDx As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents txtDef As System.Windows.Forms.TextBox
    Friend WithEvents txtDecision As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents pctColor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdColor As System.Windows.Forms.Button
    Friend WithEvents chkKeisen As System.Windows.Forms.CheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents cmdClear1 As System.Windows.Forms.Button
    Friend WithEvents cmdClear2 As System.Windows.Forms.Button
    Friend WithEvents chkRegion As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
End Class
