<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecurrence
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtForm2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtInit = New System.Windows.Forms.TextBox()
        Me.txtLast = New System.Windows.Forms.TextBox()
        Me.lblSum = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtForm1 = New System.Windows.Forms.TextBox()
        Me.rdbPi = New System.Windows.Forms.RadioButton()
        Me.rdbSigma = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtA1 = New System.Windows.Forms.TextBox()
        Me.txtA2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.rdbNone = New System.Windows.Forms.RadioButton()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtNo = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdCL = New System.Windows.Forms.Button()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.txtMesx = New System.Windows.Forms.TextBox()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.txtMesy = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(20, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "漸化式"
        '
        'txtForm2
        '
        Me.txtForm2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtForm2.Location = New System.Drawing.Point(105, 129)
        Me.txtForm2.Name = "txtForm2"
        Me.txtForm2.Size = New System.Drawing.Size(255, 22)
        Me.txtForm2.TabIndex = 8
        Me.txtForm2.Text = "-combin(m,k-1)*@a(k)/m"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(67, 159)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "k ="
        '
        'txtInit
        '
        Me.txtInit.Location = New System.Drawing.Point(87, 156)
        Me.txtInit.Name = "txtInit"
        Me.txtInit.Size = New System.Drawing.Size(31, 19)
        Me.txtInit.TabIndex = 5
        Me.txtInit.Text = "1"
        '
        'txtLast
        '
        Me.txtLast.Location = New System.Drawing.Point(69, 103)
        Me.txtLast.Name = "txtLast"
        Me.txtLast.Size = New System.Drawing.Size(50, 19)
        Me.txtLast.TabIndex = 7
        Me.txtLast.Text = "m-1"
        '
        'lblSum
        '
        Me.lblSum.AutoSize = True
        Me.lblSum.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSum.Location = New System.Drawing.Point(63, 123)
        Me.lblSum.Name = "lblSum"
        Me.lblSum.Size = New System.Drawing.Size(47, 33)
        Me.lblSum.TabIndex = 6
        Me.lblSum.Text = "∑"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 131)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "@a(m) ="
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(17, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "@a(m) ="
        '
        'txtForm1
        '
        Me.txtForm1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtForm1.Location = New System.Drawing.Point(81, 55)
        Me.txtForm1.Name = "txtForm1"
        Me.txtForm1.Size = New System.Drawing.Size(279, 22)
        Me.txtForm1.TabIndex = 12
        Me.txtForm1.Text = "2*@a(m-1)+1"
        '
        'rdbPi
        '
        Me.rdbPi.AccessibleRole = System.Windows.Forms.AccessibleRole.ScrollBar
        Me.rdbPi.AutoSize = True
        Me.rdbPi.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbPi.Location = New System.Drawing.Point(184, 105)
        Me.rdbPi.Name = "rdbPi"
        Me.rdbPi.Size = New System.Drawing.Size(42, 20)
        Me.rdbPi.TabIndex = 14
        Me.rdbPi.Text = "Π"
        Me.rdbPi.UseVisualStyleBackColor = True
        '
        'rdbSigma
        '
        Me.rdbSigma.AccessibleRole = System.Windows.Forms.AccessibleRole.ScrollBar
        Me.rdbSigma.AutoSize = True
        Me.rdbSigma.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbSigma.Location = New System.Drawing.Point(136, 105)
        Me.rdbSigma.Name = "rdbSigma"
        Me.rdbSigma.Size = New System.Drawing.Size(42, 20)
        Me.rdbSigma.TabIndex = 13
        Me.rdbSigma.Text = "∑"
        Me.rdbSigma.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(150, 189)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 12)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "初期値 @a(1)="
        '
        'txtA1
        '
        Me.txtA1.Location = New System.Drawing.Point(231, 186)
        Me.txtA1.Name = "txtA1"
        Me.txtA1.Size = New System.Drawing.Size(36, 19)
        Me.txtA1.TabIndex = 16
        Me.txtA1.Text = "1"
        '
        'txtA2
        '
        Me.txtA2.Location = New System.Drawing.Point(320, 186)
        Me.txtA2.Name = "txtA2"
        Me.txtA2.Size = New System.Drawing.Size(36, 19)
        Me.txtA2.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(278, 189)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 12)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "@a(2)="
        '
        'rdbNone
        '
        Me.rdbNone.AccessibleRole = System.Windows.Forms.AccessibleRole.ScrollBar
        Me.rdbNone.AutoSize = True
        Me.rdbNone.Checked = True
        Me.rdbNone.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbNone.Location = New System.Drawing.Point(136, 34)
        Me.rdbNone.Name = "rdbNone"
        Me.rdbNone.Size = New System.Drawing.Size(64, 17)
        Me.rdbNone.TabIndex = 1
        Me.rdbNone.TabStop = True
        Me.rdbNone.Text = "標準形"
        Me.rdbNone.UseVisualStyleBackColor = True
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(251, 219)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(105, 23)
        Me.cmdRun.TabIndex = 23
        Me.cmdRun.Text = "結果"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(21, 188)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 12)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "k <= m <= n ="
        '
        'txtNo
        '
        Me.txtNo.Location = New System.Drawing.Point(99, 185)
        Me.txtNo.Name = "txtNo"
        Me.txtNo.Size = New System.Drawing.Size(37, 19)
        Me.txtNo.TabIndex = 25
        Me.txtNo.Text = "20"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(262, 158)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 12)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "@a(k) が使えます。"
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(292, 20)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(68, 23)
        Me.cmdExplain.TabIndex = 27
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(189, 84)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(169, 12)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "@a(m-1) と @a(m-2) が使えます。"
        '
        'cmdCL
        '
        Me.cmdCL.Location = New System.Drawing.Point(307, 289)
        Me.cmdCL.Name = "cmdCL"
        Me.cmdCL.Size = New System.Drawing.Size(49, 22)
        Me.cmdCL.TabIndex = 153
        Me.cmdCL.Text = "CL"
        Me.cmdCL.UseVisualStyleBackColor = True
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(85, 269)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 140
        Me.txtMinx.Text = "1"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(157, 269)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 141
        Me.txtMaxx.Text = "n"
        '
        'txtMesx
        '
        Me.txtMesx.AcceptsReturn = True
        Me.txtMesx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesx.Location = New System.Drawing.Point(229, 269)
        Me.txtMesx.MaxLength = 0
        Me.txtMesx.Name = "txtMesx"
        Me.txtMesx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesx.Size = New System.Drawing.Size(57, 19)
        Me.txtMesx.TabIndex = 142
        Me.txtMesx.Text = "5"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(85, 291)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(57, 19)
        Me.txtMiny.TabIndex = 143
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(157, 291)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxy.TabIndex = 144
        '
        'txtMesy
        '
        Me.txtMesy.AcceptsReturn = True
        Me.txtMesy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesy.Location = New System.Drawing.Point(229, 291)
        Me.txtMesy.MaxLength = 0
        Me.txtMesy.Name = "txtMesy"
        Me.txtMesy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesy.Size = New System.Drawing.Size(57, 19)
        Me.txtMesy.TabIndex = 145
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(85, 254)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 152
        Me.Label10.Text = "下限"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(157, 254)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(32, 16)
        Me.Label11.TabIndex = 151
        Me.Label11.Text = "上限"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(229, 254)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(57, 16)
        Me.Label12.TabIndex = 150
        Me.Label12.Text = "目盛間隔"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(37, 268)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 149
        Me.Label13.Text = "x 軸"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(37, 291)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(32, 15)
        Me.Label14.TabIndex = 148
        Me.Label14.Text = "y 軸"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(69, 291)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(17, 23)
        Me.Label15.TabIndex = 147
        Me.Label15.Text = "（"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(285, 291)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(17, 23)
        Me.Label16.TabIndex = 146
        Me.Label16.Text = "）"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(136, 219)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(105, 23)
        Me.cmdGraph.TabIndex = 155
        Me.cmdGraph.Text = "グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'frmRecurrence
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 332)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdCL)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMesx)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.txtMesy)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtNo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.rdbNone)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtA2)
        Me.Controls.Add(Me.txtA1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.rdbPi)
        Me.Controls.Add(Me.rdbSigma)
        Me.Controls.Add(Me.txtForm1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtForm2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtInit)
        Me.Controls.Add(Me.txtLast)
        Me.Controls.Add(Me.lblSum)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmRecurrence"
        Me.Text = "数学"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtForm2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtInit As System.Windows.Forms.TextBox
    Friend WithEvents txtLast As System.Windows.Forms.TextBox
    Friend WithEvents lblSum As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtForm1 As System.Windows.Forms.TextBox
    Friend WithEvents rdbPi As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSigma As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtA1 As System.Windows.Forms.TextBox
    Friend WithEvents txtA2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rdbNone As System.Windows.Forms.RadioButton
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtNo As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdCL As System.Windows.Forms.Button
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMesx As System.Windows.Forms.TextBox
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents txtMesy As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
End Class
