<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuncI2D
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdCL = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMesy = New System.Windows.Forms.TextBox()
        Me.txtMesx = New System.Windows.Forms.TextBox()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.chkNofunc = New System.Windows.Forms.CheckBox()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.chkKeisen = New System.Windows.Forms.CheckBox()
        Me.txtMesz = New System.Windows.Forms.TextBox()
        Me.txtMinz = New System.Windows.Forms.TextBox()
        Me.txtMaxz = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkContour = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdCL
        '
        Me.cmdCL.Location = New System.Drawing.Point(279, 87)
        Me.cmdCL.Name = "cmdCL"
        Me.cmdCL.Size = New System.Drawing.Size(50, 22)
        Me.cmdCL.TabIndex = 351
        Me.cmdCL.Text = "CL"
        Me.cmdCL.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(338, 87)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(50, 22)
        Me.cmdClear.TabIndex = 350
        Me.cmdClear.Text = "±3"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'txtDiv
        '
        Me.txtDiv.AcceptsReturn = True
        Me.txtDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv.Location = New System.Drawing.Point(354, 63)
        Me.txtDiv.MaxLength = 0
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv.Size = New System.Drawing.Size(34, 19)
        Me.txtDiv.TabIndex = 347
        Me.txtDiv.Text = "100"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(278, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 346
        Me.Label6.Text = "区間分割数"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(259, 117)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(13, 12)
        Me.Label2.TabIndex = 344
        Me.Label2.Text = "）"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMesy
        '
        Me.txtMesy.AcceptsReturn = True
        Me.txtMesy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesy.Location = New System.Drawing.Point(196, 89)
        Me.txtMesy.MaxLength = 0
        Me.txtMesy.Name = "txtMesy"
        Me.txtMesy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesy.Size = New System.Drawing.Size(57, 19)
        Me.txtMesy.TabIndex = 340
        Me.txtMesy.Text = "1"
        '
        'txtMesx
        '
        Me.txtMesx.AcceptsReturn = True
        Me.txtMesx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesx.Location = New System.Drawing.Point(196, 63)
        Me.txtMesx.MaxLength = 0
        Me.txtMesx.Name = "txtMesx"
        Me.txtMesx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesx.Size = New System.Drawing.Size(57, 19)
        Me.txtMesx.TabIndex = 337
        Me.txtMesx.Text = "1"
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(70, 89)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(57, 19)
        Me.txtMiny.TabIndex = 333
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(133, 89)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxy.TabIndex = 332
        Me.txtMaxy.Text = "3"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(22, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 15)
        Me.Label9.TabIndex = 334
        Me.Label9.Text = "y 軸"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(70, 63)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 327
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(133, 63)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 326
        Me.txtMaxx.Text = "3"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(70, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 331
        Me.Label10.Text = "下限"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(133, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(32, 16)
        Me.Label12.TabIndex = 330
        Me.Label12.Text = "上限"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(22, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 329
        Me.Label13.Text = "x 軸"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 16)
        Me.Label1.TabIndex = 323
        Me.Label1.Text = "２次元陰関数グラフ"
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(280, 145)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(109, 23)
        Me.cmdGraph.TabIndex = 321
        Me.cmdGraph.Text = "グラフ描画"
        Me.cmdGraph.UseVisualStyleBackColor = False
        '
        'txtFunc
        '
        Me.txtFunc.AcceptsReturn = True
        Me.txtFunc.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.Location = New System.Drawing.Point(25, 175)
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunc.Size = New System.Drawing.Size(363, 91)
        Me.txtFunc.TabIndex = 322
        Me.txtFunc.Text = "x^2+y^2=9" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.txtFunc.WordWrap = False
        '
        'chkNofunc
        '
        Me.chkNofunc.AutoSize = True
        Me.chkNofunc.Location = New System.Drawing.Point(140, 149)
        Me.chkNofunc.Name = "chkNofunc"
        Me.chkNofunc.Size = New System.Drawing.Size(84, 16)
        Me.chkNofunc.TabIndex = 359
        Me.chkNofunc.Text = "関数非表示"
        Me.chkNofunc.UseVisualStyleBackColor = True
        '
        'chkColor
        '
        Me.chkColor.AutoSize = True
        Me.chkColor.Checked = True
        Me.chkColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColor.Location = New System.Drawing.Point(25, 149)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(58, 16)
        Me.chkColor.TabIndex = 358
        Me.chkColor.Text = "色分け"
        Me.chkColor.UseVisualStyleBackColor = True
        '
        'chkKeisen
        '
        Me.chkKeisen.AutoSize = True
        Me.chkKeisen.Checked = True
        Me.chkKeisen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeisen.Location = New System.Drawing.Point(86, 149)
        Me.chkKeisen.Name = "chkKeisen"
        Me.chkKeisen.Size = New System.Drawing.Size(48, 16)
        Me.chkKeisen.TabIndex = 357
        Me.chkKeisen.Text = "罫線"
        Me.chkKeisen.UseVisualStyleBackColor = True
        '
        'txtMesz
        '
        Me.txtMesz.AcceptsReturn = True
        Me.txtMesz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMesz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMesz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMesz.Location = New System.Drawing.Point(196, 114)
        Me.txtMesz.MaxLength = 0
        Me.txtMesz.Name = "txtMesz"
        Me.txtMesz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesz.Size = New System.Drawing.Size(57, 19)
        Me.txtMesz.TabIndex = 363
        Me.txtMesz.Text = "0.5"
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(70, 114)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(57, 19)
        Me.txtMinz.TabIndex = 361
        Me.txtMinz.Text = "0"
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(133, 114)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxz.TabIndex = 360
        Me.txtMaxz.Text = "3"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 117)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 12)
        Me.Label8.TabIndex = 366
        Me.Label8.Text = "（ｚ 軸"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(194, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 368
        Me.Label7.Text = "目盛間隔"
        '
        'chkContour
        '
        Me.chkContour.AutoSize = True
        Me.chkContour.Location = New System.Drawing.Point(279, 117)
        Me.chkContour.Name = "chkContour"
        Me.chkContour.Size = New System.Drawing.Size(84, 16)
        Me.chkContour.TabIndex = 369
        Me.chkContour.Text = "等高線表示"
        Me.chkContour.UseVisualStyleBackColor = True
        '
        'frmFuncI2D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 283)
        Me.Controls.Add(Me.chkContour)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtMesz)
        Me.Controls.Add(Me.txtMinz)
        Me.Controls.Add(Me.txtMaxz)
        Me.Controls.Add(Me.chkNofunc)
        Me.Controls.Add(Me.chkColor)
        Me.Controls.Add(Me.chkKeisen)
        Me.Controls.Add(Me.cmdCL)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMesy)
        Me.Controls.Add(Me.txtMesx)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.txtFunc)
        Me.Name = "frmFuncI2D"
        Me.Text = "FuncI2D"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCL As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents txtDiv As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtMesy As System.Windows.Forms.TextBox
    Public WithEvents txtMesx As System.Windows.Forms.TextBox
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdGraph As System.Windows.Forms.Button
    Public WithEvents txtFunc As System.Windows.Forms.TextBox
    Friend WithEvents chkNofunc As System.Windows.Forms.CheckBox
    Friend WithEvents chkColor As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeisen As System.Windows.Forms.CheckBox
    Public WithEvents txtMesz As System.Windows.Forms.TextBox
    Public WithEvents txtMinz As System.Windows.Forms.TextBox
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkContour As CheckBox
End Class
