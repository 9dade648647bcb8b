<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuncI3D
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
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtYnd = New System.Windows.Forms.TextBox()
        Me.txtXnd = New System.Windows.Forms.TextBox()
        Me.txtZnd = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMiny = New System.Windows.Forms.TextBox()
        Me.txtMaxy = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtMinx = New System.Windows.Forms.TextBox()
        Me.txtMaxx = New System.Windows.Forms.TextBox()
        Me.txtMinz = New System.Windows.Forms.TextBox()
        Me.txtMaxz = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdCL = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.chkStColor = New System.Windows.Forms.CheckBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.chkX = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkY = New System.Windows.Forms.CheckBox()
        Me.chkZ = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtDCont = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdInit = New System.Windows.Forms.Button()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(299, 128)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(109, 23)
        Me.cmdGraph.TabIndex = 0
        Me.cmdGraph.Text = "グラフ描画"
        Me.cmdGraph.UseVisualStyleBackColor = False
        '
        'txtFunc
        '
        Me.txtFunc.AcceptsReturn = True
        Me.txtFunc.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.Location = New System.Drawing.Point(24, 163)
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunc.Size = New System.Drawing.Size(384, 91)
        Me.txtFunc.TabIndex = 257
        Me.txtFunc.Text = "((x^2+y^2)^0.5-2)^2+z^2=1"
        Me.txtFunc.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 16)
        Me.Label1.TabIndex = 284
        Me.Label1.Text = "３次元陰関数グラフ"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(279, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(17, 23)
        Me.Label2.TabIndex = 306
        Me.Label2.Text = "）"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(279, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(17, 23)
        Me.Label4.TabIndex = 305
        Me.Label4.Text = "）"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(196, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(17, 23)
        Me.Label5.TabIndex = 304
        Me.Label5.Text = "（"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(196, 73)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(17, 23)
        Me.Label15.TabIndex = 303
        Me.Label15.Text = "（"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtYnd
        '
        Me.txtYnd.AcceptsReturn = True
        Me.txtYnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtYnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtYnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYnd.Location = New System.Drawing.Point(216, 101)
        Me.txtYnd.MaxLength = 0
        Me.txtYnd.Name = "txtYnd"
        Me.txtYnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtYnd.Size = New System.Drawing.Size(57, 19)
        Me.txtYnd.TabIndex = 302
        '
        'txtXnd
        '
        Me.txtXnd.AcceptsReturn = True
        Me.txtXnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtXnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXnd.Location = New System.Drawing.Point(216, 75)
        Me.txtXnd.MaxLength = 0
        Me.txtXnd.Name = "txtXnd"
        Me.txtXnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXnd.Size = New System.Drawing.Size(57, 19)
        Me.txtXnd.TabIndex = 299
        '
        'txtZnd
        '
        Me.txtZnd.AcceptsReturn = True
        Me.txtZnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtZnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZnd.Location = New System.Drawing.Point(216, 127)
        Me.txtZnd.MaxLength = 0
        Me.txtZnd.Name = "txtZnd"
        Me.txtZnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZnd.Size = New System.Drawing.Size(57, 19)
        Me.txtZnd.TabIndex = 298
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(216, 60)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(57, 16)
        Me.Label22.TabIndex = 301
        Me.Label22.Text = "分割数"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(279, 127)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(17, 23)
        Me.Label7.TabIndex = 300
        Me.Label7.Text = "）"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMiny
        '
        Me.txtMiny.AcceptsReturn = True
        Me.txtMiny.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiny.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiny.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiny.Location = New System.Drawing.Point(70, 101)
        Me.txtMiny.MaxLength = 0
        Me.txtMiny.Name = "txtMiny"
        Me.txtMiny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiny.Size = New System.Drawing.Size(57, 19)
        Me.txtMiny.TabIndex = 295
        Me.txtMiny.Text = "-3"
        '
        'txtMaxy
        '
        Me.txtMaxy.AcceptsReturn = True
        Me.txtMaxy.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxy.Location = New System.Drawing.Point(133, 101)
        Me.txtMaxy.MaxLength = 0
        Me.txtMaxy.Name = "txtMaxy"
        Me.txtMaxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxy.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxy.TabIndex = 294
        Me.txtMaxy.Text = "3"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(22, 103)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(32, 15)
        Me.Label9.TabIndex = 296
        Me.Label9.Text = "y 軸"
        '
        'txtMinx
        '
        Me.txtMinx.AcceptsReturn = True
        Me.txtMinx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinx.Location = New System.Drawing.Point(70, 75)
        Me.txtMinx.MaxLength = 0
        Me.txtMinx.Name = "txtMinx"
        Me.txtMinx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinx.Size = New System.Drawing.Size(57, 19)
        Me.txtMinx.TabIndex = 288
        Me.txtMinx.Text = "-3"
        '
        'txtMaxx
        '
        Me.txtMaxx.AcceptsReturn = True
        Me.txtMaxx.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxx.Location = New System.Drawing.Point(133, 75)
        Me.txtMaxx.MaxLength = 0
        Me.txtMaxx.Name = "txtMaxx"
        Me.txtMaxx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxx.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxx.TabIndex = 287
        Me.txtMaxx.Text = "3"
        '
        'txtMinz
        '
        Me.txtMinz.AcceptsReturn = True
        Me.txtMinz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinz.Location = New System.Drawing.Point(70, 127)
        Me.txtMinz.MaxLength = 0
        Me.txtMinz.Name = "txtMinz"
        Me.txtMinz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinz.Size = New System.Drawing.Size(57, 19)
        Me.txtMinz.TabIndex = 286
        Me.txtMinz.Text = "-3"
        '
        'txtMaxz
        '
        Me.txtMaxz.AcceptsReturn = True
        Me.txtMaxz.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxz.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxz.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxz.Location = New System.Drawing.Point(133, 127)
        Me.txtMaxz.MaxLength = 0
        Me.txtMaxz.Name = "txtMaxz"
        Me.txtMaxz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxz.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxz.TabIndex = 285
        Me.txtMaxz.Text = "3"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(70, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 293
        Me.Label10.Text = "下限"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(133, 60)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(32, 16)
        Me.Label12.TabIndex = 292
        Me.Label12.Text = "上限"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(22, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 291
        Me.Label13.Text = "x 軸"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(22, 131)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(32, 15)
        Me.Label14.TabIndex = 290
        Me.Label14.Text = "z 軸"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(196, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(17, 23)
        Me.Label3.TabIndex = 307
        Me.Label3.Text = "（"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdCL
        '
        Me.cmdCL.Location = New System.Drawing.Point(299, 99)
        Me.cmdCL.Name = "cmdCL"
        Me.cmdCL.Size = New System.Drawing.Size(50, 22)
        Me.cmdCL.TabIndex = 315
        Me.cmdCL.Text = "CL"
        Me.cmdCL.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(358, 99)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(50, 22)
        Me.cmdClear.TabIndex = 313
        Me.cmdClear.Text = "±3"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'chkStColor
        '
        Me.chkStColor.AutoSize = True
        Me.chkStColor.Checked = True
        Me.chkStColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStColor.Location = New System.Drawing.Point(354, 76)
        Me.chkStColor.Name = "chkStColor"
        Me.chkStColor.Size = New System.Drawing.Size(60, 16)
        Me.chkStColor.TabIndex = 312
        Me.chkStColor.Text = "標準色"
        Me.chkStColor.UseVisualStyleBackColor = True
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(299, 72)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(50, 23)
        Me.cmdColor.TabIndex = 310
        Me.cmdColor.Text = "色設定"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'txtDiv
        '
        Me.txtDiv.AcceptsReturn = True
        Me.txtDiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiv.Location = New System.Drawing.Point(374, 49)
        Me.txtDiv.MaxLength = 0
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiv.Size = New System.Drawing.Size(34, 19)
        Me.txtDiv.TabIndex = 309
        Me.txtDiv.Text = "30"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(301, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 308
        Me.Label6.Text = "区間分割数"
        '
        'chkX
        '
        Me.chkX.AutoSize = True
        Me.chkX.Checked = True
        Me.chkX.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkX.Location = New System.Drawing.Point(94, 266)
        Me.chkX.Name = "chkX"
        Me.chkX.Size = New System.Drawing.Size(31, 16)
        Me.chkX.TabIndex = 316
        Me.chkX.Text = "X"
        Me.chkX.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(23, 267)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 12)
        Me.Label11.TabIndex = 317
        Me.Label11.Text = "フレーム描画"
        '
        'chkY
        '
        Me.chkY.AutoSize = True
        Me.chkY.Checked = True
        Me.chkY.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkY.Location = New System.Drawing.Point(135, 266)
        Me.chkY.Name = "chkY"
        Me.chkY.Size = New System.Drawing.Size(31, 16)
        Me.chkY.TabIndex = 318
        Me.chkY.Text = "Y"
        Me.chkY.UseVisualStyleBackColor = True
        '
        'chkZ
        '
        Me.chkZ.AutoSize = True
        Me.chkZ.Checked = True
        Me.chkZ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZ.Location = New System.Drawing.Point(172, 266)
        Me.chkZ.Name = "chkZ"
        Me.chkZ.Size = New System.Drawing.Size(31, 16)
        Me.chkZ.TabIndex = 319
        Me.chkZ.Text = "Z"
        Me.chkZ.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(23, 289)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(256, 12)
        Me.Label16.TabIndex = 320
        Me.Label16.Text = "注）3D表示などではすべてのフレームが表示されます。"
        '
        'txtDCont
        '
        Me.txtDCont.Location = New System.Drawing.Point(358, 264)
        Me.txtDCont.Name = "txtDCont"
        Me.txtDCont.Size = New System.Drawing.Size(50, 19)
        Me.txtDCont.TabIndex = 322
        Me.txtDCont.Text = "0.5"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(216, 267)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(138, 12)
        Me.Label8.TabIndex = 323
        Me.Label8.Text = "「c: 関数」で等高線描画 dz"
        '
        'cmdInit
        '
        Me.cmdInit.Location = New System.Drawing.Point(358, 287)
        Me.cmdInit.Name = "cmdInit"
        Me.cmdInit.Size = New System.Drawing.Size(50, 23)
        Me.cmdInit.TabIndex = 324
        Me.cmdInit.Text = "初期化"
        Me.cmdInit.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplain.Location = New System.Drawing.Point(343, 18)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplain.Size = New System.Drawing.Size(65, 23)
        Me.cmdExplain.TabIndex = 325
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = False
        '
        'frmFuncI3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 321)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdInit)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtDCont)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.chkZ)
        Me.Controls.Add(Me.chkY)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.chkX)
        Me.Controls.Add(Me.cmdCL)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.chkStColor)
        Me.Controls.Add(Me.cmdColor)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtYnd)
        Me.Controls.Add(Me.txtXnd)
        Me.Controls.Add(Me.txtZnd)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtMiny)
        Me.Controls.Add(Me.txtMaxy)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtMinx)
        Me.Controls.Add(Me.txtMaxx)
        Me.Controls.Add(Me.txtMinz)
        Me.Controls.Add(Me.txtMaxz)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.txtFunc)
        Me.Name = "frmFuncI3D"
        Me.Text = "FuncImp3D"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents txtYnd As System.Windows.Forms.TextBox
    Public WithEvents txtXnd As System.Windows.Forms.TextBox
    Public WithEvents txtZnd As System.Windows.Forms.TextBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMinz As System.Windows.Forms.TextBox
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdCL As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents chkStColor As System.Windows.Forms.CheckBox
    Friend WithEvents cmdColor As System.Windows.Forms.Button
    Public WithEvents txtDiv As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtFunc As System.Windows.Forms.TextBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents chkX As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkY As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtDCont As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdInit As System.Windows.Forms.Button
    Public WithEvents cmdExplain As System.Windows.Forms.Button
End Class
