<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFourier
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAval = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.cmdResult = New System.Windows.Forms.Button()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.cmdCL = New System.Windows.Forms.Button()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.txtMesx = New System.Windows.Forms.TextBox()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.txtMesy = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtNMax = New System.Windows.Forms.TextBox()
        Me.chkKeisen = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtBval = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "フーリエ級数"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "範囲 a～b  a :"
        '
        'txtAval
        '
        Me.txtAval.Location = New System.Drawing.Point(97, 53)
        Me.txtAval.Name = "txtAval"
        Me.txtAval.Size = New System.Drawing.Size(29, 19)
        Me.txtAval.TabIndex = 2
        Me.txtAval.Text = "-1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "関数 :"
        '
        'txtFunc
        '
        Me.txtFunc.Location = New System.Drawing.Point(58, 76)
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.Size = New System.Drawing.Size(279, 19)
        Me.txtFunc.TabIndex = 4
        Me.txtFunc.Text = "1-x^4"
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(155, 113)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(88, 23)
        Me.cmdGraph.TabIndex = 7
        Me.cmdGraph.Text = "グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdResult
        '
        Me.cmdResult.Location = New System.Drawing.Point(249, 113)
        Me.cmdResult.Name = "cmdResult"
        Me.cmdResult.Size = New System.Drawing.Size(88, 23)
        Me.cmdResult.TabIndex = 6
        Me.cmdResult.Text = "結果"
        Me.cmdResult.UseVisualStyleBackColor = True
        '
        'chkColor
        '
        Me.chkColor.AutoSize = True
        Me.chkColor.Checked = True
        Me.chkColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColor.Location = New System.Drawing.Point(288, 170)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(58, 16)
        Me.chkColor.TabIndex = 154
        Me.chkColor.Text = "色分け"
        Me.chkColor.UseVisualStyleBackColor = True
        '
        'cmdCL
        '
        Me.cmdCL.Location = New System.Drawing.Point(288, 192)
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
        Me.txtMinx.Location = New System.Drawing.Point(65, 172)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 140
        Me.txtMinx.Text = "-2"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(137, 172)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 141
        Me.txtMaxx.Text = "2"
        '
        'txtMesx
        '
        Me.txtMesx.AcceptsReturn = True
        Me.txtMesx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesx.Location = New System.Drawing.Point(209, 172)
        Me.txtMesx.MaxLength = 0
        Me.txtMesx.Name = "txtMesx"
        Me.txtMesx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesx.Size = New System.Drawing.Size(57, 19)
        Me.txtMesx.TabIndex = 142
        Me.txtMesx.Text = "0.5"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(65, 194)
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
        Me.txtMaxy.Location = New System.Drawing.Point(137, 194)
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
        Me.txtMesy.Location = New System.Drawing.Point(209, 194)
        Me.txtMesy.MaxLength = 0
        Me.txtMesy.Name = "txtMesy"
        Me.txtMesy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesy.Size = New System.Drawing.Size(57, 19)
        Me.txtMesy.TabIndex = 145
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(65, 157)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 152
        Me.Label9.Text = "下限"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(137, 157)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 151
        Me.Label10.Text = "上限"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(209, 157)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(57, 16)
        Me.Label11.TabIndex = 150
        Me.Label11.Text = "目盛間隔"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(17, 171)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(32, 15)
        Me.Label12.TabIndex = 149
        Me.Label12.Text = "x 軸"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(17, 194)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 148
        Me.Label13.Text = "y 軸"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(49, 194)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(17, 23)
        Me.Label14.TabIndex = 147
        Me.Label14.Text = "（"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(265, 194)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(17, 23)
        Me.Label15.TabIndex = 146
        Me.Label15.Text = "）"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(61, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 155
        Me.Label4.Text = "分割数"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(105, 115)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(41, 19)
        Me.txtDiv.TabIndex = 156
        Me.txtDiv.Text = "1000"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(253, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 12)
        Me.Label5.TabIndex = 157
        Me.Label5.Text = "最大 n :"
        '
        'txtNMax
        '
        Me.txtNMax.Location = New System.Drawing.Point(300, 53)
        Me.txtNMax.Name = "txtNMax"
        Me.txtNMax.Size = New System.Drawing.Size(36, 19)
        Me.txtNMax.TabIndex = 158
        Me.txtNMax.Text = "10"
        '
        'chkKeisen
        '
        Me.chkKeisen.AutoSize = True
        Me.chkKeisen.Checked = True
        Me.chkKeisen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeisen.Location = New System.Drawing.Point(288, 148)
        Me.chkKeisen.Name = "chkKeisen"
        Me.chkKeisen.Size = New System.Drawing.Size(48, 16)
        Me.chkKeisen.TabIndex = 160
        Me.chkKeisen.Text = "罫線"
        Me.chkKeisen.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(51, 228)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(276, 12)
        Me.Label6.TabIndex = 161
        Me.Label6.Text = "公式 f(x)～a0/2+∑(an*cos(nπx/L)+bn*sin(nπx/L))"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(131, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 162
        Me.Label7.Text = "b :"
        '
        'txtBval
        '
        Me.txtBval.Location = New System.Drawing.Point(152, 53)
        Me.txtBval.Name = "txtBval"
        Me.txtBval.Size = New System.Drawing.Size(29, 19)
        Me.txtBval.TabIndex = 163
        Me.txtBval.Text = "1"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(213, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 12)
        Me.Label8.TabIndex = 164
        Me.Label8.Text = "指定なし：グラフのみ"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(53, 249)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(198, 12)
        Me.Label16.TabIndex = 165
        Me.Label16.Text = "最大 n はカンマ区切りで追加可能です。"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(191, 56)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 12)
        Me.Label17.TabIndex = 166
        Me.Label17.Text = "L=(b-a)/2"
        '
        'frmFourier
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 276)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtBval)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkKeisen)
        Me.Controls.Add(Me.txtNMax)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkColor)
        Me.Controls.Add(Me.cmdCL)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMesx)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.txtMesy)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdResult)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAval)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFourier"
        Me.Text = "数学"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAval As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFunc As System.Windows.Forms.TextBox
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdResult As System.Windows.Forms.Button
    Friend WithEvents chkColor As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCL As System.Windows.Forms.Button
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMesx As System.Windows.Forms.TextBox
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents txtMesy As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtNMax As System.Windows.Forms.TextBox
    Friend WithEvents chkKeisen As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtBval As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
End Class
