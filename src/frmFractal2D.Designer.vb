<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFractal2D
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFractal2D))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtUFunc = New System.Windows.Forms.TextBox
        Me.cmdSample = New System.Windows.Forms.Button
        Me.chkLim1 = New System.Windows.Forms.CheckBox
        Me.chkLim2 = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmbColor3 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtPow = New System.Windows.Forms.TextBox
        Me.txtMaxlimit = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtLimit2 = New System.Windows.Forms.TextBox
        Me.txtLimit1 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.cmbColor2 = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmbColor1 = New System.Windows.Forms.ComboBox
        Me.pgbRun = New System.Windows.Forms.ProgressBar
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmdForward = New System.Windows.Forms.Button
        Me.chk2DAxis = New System.Windows.Forms.CheckBox
        Me.cmdReset = New System.Windows.Forms.Button
        Me.txtYMax = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtYMin = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtXMax = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtXMin = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdComplex = New System.Windows.Forms.Button
        Me.txtIInit = New System.Windows.Forms.TextBox
        Me.txtRInit = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmbSelect = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.grpRecursive = New System.Windows.Forms.GroupBox
        Me.txtWidth = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmbColor = New System.Windows.Forms.ComboBox
        Me.chkBack = New System.Windows.Forms.CheckBox
        Me.txtDeg = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdFormat = New System.Windows.Forms.Button
        Me.txtOrder = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmdRecursive = New System.Windows.Forms.Button
        Me.rdbGrid = New System.Windows.Forms.RadioButton
        Me.rdbText = New System.Windows.Forms.RadioButton
        Me.cmdTextOut = New System.Windows.Forms.Button
        Me.cmdTextIn = New System.Windows.Forms.Button
        Me.cmdTEdit = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.chkRect = New System.Windows.Forms.CheckBox
        Me.GroupBox3.SuspendLayout()
        Me.grpRecursive.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkRect)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.txtUFunc)
        Me.GroupBox3.Controls.Add(Me.cmdSample)
        Me.GroupBox3.Controls.Add(Me.chkLim1)
        Me.GroupBox3.Controls.Add(Me.chkLim2)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.cmbColor3)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.txtPow)
        Me.GroupBox3.Controls.Add(Me.txtMaxlimit)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.txtLimit2)
        Me.GroupBox3.Controls.Add(Me.txtLimit1)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.cmbColor2)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.cmbColor1)
        Me.GroupBox3.Controls.Add(Me.pgbRun)
        Me.GroupBox3.Controls.Add(Me.cmdBack)
        Me.GroupBox3.Controls.Add(Me.cmdForward)
        Me.GroupBox3.Controls.Add(Me.chk2DAxis)
        Me.GroupBox3.Controls.Add(Me.cmdReset)
        Me.GroupBox3.Controls.Add(Me.txtYMax)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.txtYMin)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtXMax)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.txtXMin)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.cmdComplex)
        Me.GroupBox3.Controls.Add(Me.txtIInit)
        Me.GroupBox3.Controls.Add(Me.txtRInit)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.cmbSelect)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 53)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(327, 261)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "複素数収束問題"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(15, 51)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(45, 12)
        Me.Label21.TabIndex = 127
        Me.Label21.Text = "ユーザー"
        '
        'txtUFunc
        '
        Me.txtUFunc.Location = New System.Drawing.Point(66, 48)
        Me.txtUFunc.Name = "txtUFunc"
        Me.txtUFunc.Size = New System.Drawing.Size(145, 19)
        Me.txtUFunc.TabIndex = 126
        Me.txtUFunc.Text = "z^2-z+c"
        '
        'cmdSample
        '
        Me.cmdSample.Location = New System.Drawing.Point(258, 22)
        Me.cmdSample.Name = "cmdSample"
        Me.cmdSample.Size = New System.Drawing.Size(43, 22)
        Me.cmdSample.TabIndex = 125
        Me.cmdSample.Text = "解説"
        Me.cmdSample.UseVisualStyleBackColor = True
        '
        'chkLim1
        '
        Me.chkLim1.AutoSize = True
        Me.chkLim1.Location = New System.Drawing.Point(64, 179)
        Me.chkLim1.Name = "chkLim1"
        Me.chkLim1.Size = New System.Drawing.Size(48, 16)
        Me.chkLim1.TabIndex = 124
        Me.chkLim1.Text = "種類"
        Me.chkLim1.UseVisualStyleBackColor = True
        '
        'chkLim2
        '
        Me.chkLim2.AutoSize = True
        Me.chkLim2.Location = New System.Drawing.Point(163, 179)
        Me.chkLim2.Name = "chkLim2"
        Me.chkLim2.Size = New System.Drawing.Size(48, 16)
        Me.chkLim2.TabIndex = 123
        Me.chkLim2.Text = "種類"
        Me.chkLim2.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(121, 181)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(41, 12)
        Me.Label20.TabIndex = 122
        Me.Label20.Text = "色周期"
        '
        'cmbColor3
        '
        Me.cmbColor3.FormattingEnabled = True
        Me.cmbColor3.Location = New System.Drawing.Point(216, 198)
        Me.cmbColor3.Name = "cmbColor3"
        Me.cmbColor3.Size = New System.Drawing.Size(85, 20)
        Me.cmbColor3.TabIndex = 121
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(216, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(13, 12)
        Me.Label17.TabIndex = 120
        Me.Label17.Text = "n:"
        '
        'txtPow
        '
        Me.txtPow.Location = New System.Drawing.Point(231, 22)
        Me.txtPow.Name = "txtPow"
        Me.txtPow.Size = New System.Drawing.Size(24, 19)
        Me.txtPow.TabIndex = 119
        Me.txtPow.Text = "2"
        '
        'txtMaxlimit
        '
        Me.txtMaxlimit.Location = New System.Drawing.Point(258, 104)
        Me.txtMaxlimit.Name = "txtMaxlimit"
        Me.txtMaxlimit.Size = New System.Drawing.Size(43, 19)
        Me.txtMaxlimit.TabIndex = 118
        Me.txtMaxlimit.Text = "100"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(223, 107)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(29, 12)
        Me.Label19.TabIndex = 117
        Me.Label19.Text = "回数"
        '
        'txtLimit2
        '
        Me.txtLimit2.Location = New System.Drawing.Point(155, 104)
        Me.txtLimit2.Name = "txtLimit2"
        Me.txtLimit2.Size = New System.Drawing.Size(41, 19)
        Me.txtLimit2.TabIndex = 116
        Me.txtLimit2.Text = "1000"
        '
        'txtLimit1
        '
        Me.txtLimit1.Location = New System.Drawing.Point(56, 104)
        Me.txtLimit1.Name = "txtLimit1"
        Me.txtLimit1.Size = New System.Drawing.Size(56, 19)
        Me.txtLimit1.TabIndex = 115
        Me.txtLimit1.Text = "0.00001"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(118, 107)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 114
        Me.Label18.Text = "発散"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(21, 107)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 12)
        Me.Label16.TabIndex = 112
        Me.Label16.Text = "収束"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(217, 181)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 12)
        Me.Label15.TabIndex = 109
        Me.Label15.Text = "色発散"
        '
        'cmbColor2
        '
        Me.cmbColor2.FormattingEnabled = True
        Me.cmbColor2.Location = New System.Drawing.Point(121, 198)
        Me.cmbColor2.Name = "cmbColor2"
        Me.cmbColor2.Size = New System.Drawing.Size(88, 20)
        Me.cmbColor2.TabIndex = 108
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(21, 181)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 12)
        Me.Label14.TabIndex = 107
        Me.Label14.Text = "色収束"
        '
        'cmbColor1
        '
        Me.cmbColor1.FormattingEnabled = True
        Me.cmbColor1.Location = New System.Drawing.Point(23, 198)
        Me.cmbColor1.Name = "cmbColor1"
        Me.cmbColor1.Size = New System.Drawing.Size(89, 20)
        Me.cmbColor1.TabIndex = 106
        '
        'pgbRun
        '
        Me.pgbRun.Location = New System.Drawing.Point(23, 232)
        Me.pgbRun.Name = "pgbRun"
        Me.pgbRun.Size = New System.Drawing.Size(186, 14)
        Me.pgbRun.TabIndex = 19
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(223, 47)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(36, 20)
        Me.cmdBack.TabIndex = 20
        Me.cmdBack.Text = "<<"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmdForward
        '
        Me.cmdForward.Location = New System.Drawing.Point(265, 47)
        Me.cmdForward.Name = "cmdForward"
        Me.cmdForward.Size = New System.Drawing.Size(36, 20)
        Me.cmdForward.TabIndex = 21
        Me.cmdForward.Text = ">>"
        Me.cmdForward.UseVisualStyleBackColor = True
        '
        'chk2DAxis
        '
        Me.chk2DAxis.AutoSize = True
        Me.chk2DAxis.Checked = True
        Me.chk2DAxis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk2DAxis.Location = New System.Drawing.Point(23, 132)
        Me.chk2DAxis.Name = "chk2DAxis"
        Me.chk2DAxis.Size = New System.Drawing.Size(72, 16)
        Me.chk2DAxis.TabIndex = 105
        Me.chk2DAxis.Text = "範囲指定"
        Me.chk2DAxis.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(46, 153)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(49, 19)
        Me.cmdReset.TabIndex = 21
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'txtYMax
        '
        Me.txtYMax.Location = New System.Drawing.Point(241, 153)
        Me.txtYMax.Name = "txtYMax"
        Me.txtYMax.Size = New System.Drawing.Size(60, 19)
        Me.txtYMax.TabIndex = 19
        Me.txtYMax.Text = "2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(221, 156)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(11, 12)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "-"
        '
        'txtYMin
        '
        Me.txtYMin.Location = New System.Drawing.Point(154, 153)
        Me.txtYMin.Name = "txtYMin"
        Me.txtYMin.Size = New System.Drawing.Size(62, 19)
        Me.txtYMin.TabIndex = 17
        Me.txtYMin.Text = "-2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(119, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "虚部"
        '
        'txtXMax
        '
        Me.txtXMax.Location = New System.Drawing.Point(241, 130)
        Me.txtXMax.Name = "txtXMax"
        Me.txtXMax.Size = New System.Drawing.Size(60, 19)
        Me.txtXMax.TabIndex = 15
        Me.txtXMax.Text = "2"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(221, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(11, 12)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "-"
        '
        'txtXMin
        '
        Me.txtXMin.Location = New System.Drawing.Point(154, 130)
        Me.txtXMin.Name = "txtXMin"
        Me.txtXMin.Size = New System.Drawing.Size(62, 19)
        Me.txtXMin.TabIndex = 13
        Me.txtXMin.Text = "-2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(119, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "実部"
        '
        'cmdComplex
        '
        Me.cmdComplex.Location = New System.Drawing.Point(241, 75)
        Me.cmdComplex.Name = "cmdComplex"
        Me.cmdComplex.Size = New System.Drawing.Size(60, 22)
        Me.cmdComplex.TabIndex = 10
        Me.cmdComplex.Text = "描画"
        Me.cmdComplex.UseVisualStyleBackColor = True
        '
        'txtIInit
        '
        Me.txtIInit.Location = New System.Drawing.Point(188, 77)
        Me.txtIInit.Name = "txtIInit"
        Me.txtIInit.Size = New System.Drawing.Size(44, 19)
        Me.txtIInit.TabIndex = 9
        Me.txtIInit.Text = "0"
        '
        'txtRInit
        '
        Me.txtRInit.Location = New System.Drawing.Point(103, 77)
        Me.txtRInit.Name = "txtRInit"
        Me.txtRInit.Size = New System.Drawing.Size(44, 19)
        Me.txtRInit.TabIndex = 8
        Me.txtRInit.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(153, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "虚部"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(68, 80)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "実部"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(21, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "初期値"
        '
        'cmbSelect
        '
        Me.cmbSelect.FormattingEnabled = True
        Me.cmbSelect.Location = New System.Drawing.Point(23, 21)
        Me.cmbSelect.Name = "cmbSelect"
        Me.cmbSelect.Size = New System.Drawing.Size(188, 20)
        Me.cmbSelect.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 16)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "フラクタルビューア２Ｄ"
        '
        'cmbSize
        '
        Me.cmbSize.FormattingEnabled = True
        Me.cmbSize.Location = New System.Drawing.Point(251, 27)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(91, 20)
        Me.cmbSize.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(187, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 12)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "描画サイズ"
        '
        'grpRecursive
        '
        Me.grpRecursive.Controls.Add(Me.txtWidth)
        Me.grpRecursive.Controls.Add(Me.Label22)
        Me.grpRecursive.Controls.Add(Me.Label9)
        Me.grpRecursive.Controls.Add(Me.cmbColor)
        Me.grpRecursive.Controls.Add(Me.chkBack)
        Me.grpRecursive.Controls.Add(Me.txtDeg)
        Me.grpRecursive.Controls.Add(Me.Label3)
        Me.grpRecursive.Controls.Add(Me.txtSeed)
        Me.grpRecursive.Controls.Add(Me.Label8)
        Me.grpRecursive.Controls.Add(Me.cmdFormat)
        Me.grpRecursive.Controls.Add(Me.txtOrder)
        Me.grpRecursive.Controls.Add(Me.Label10)
        Me.grpRecursive.Controls.Add(Me.cmdRecursive)
        Me.grpRecursive.Controls.Add(Me.rdbGrid)
        Me.grpRecursive.Controls.Add(Me.rdbText)
        Me.grpRecursive.Controls.Add(Me.cmdTextOut)
        Me.grpRecursive.Controls.Add(Me.cmdTextIn)
        Me.grpRecursive.Controls.Add(Me.cmdTEdit)
        Me.grpRecursive.Location = New System.Drawing.Point(15, 329)
        Me.grpRecursive.Name = "grpRecursive"
        Me.grpRecursive.Size = New System.Drawing.Size(327, 159)
        Me.grpRecursive.TabIndex = 15
        Me.grpRecursive.TabStop = False
        Me.grpRecursive.Text = "再帰的手法(2D)"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(271, 58)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(30, 19)
        Me.txtWidth.TabIndex = 55
        Me.txtWidth.Text = "1"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(240, 61)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(25, 12)
        Me.Label22.TabIndex = 54
        Me.Label22.Text = "太さ"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(127, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 12)
        Me.Label9.TabIndex = 53
        Me.Label9.Text = "色パターン"
        '
        'cmbColor
        '
        Me.cmbColor.FormattingEnabled = True
        Me.cmbColor.Location = New System.Drawing.Point(128, 62)
        Me.cmbColor.Name = "cmbColor"
        Me.cmbColor.Size = New System.Drawing.Size(88, 20)
        Me.cmbColor.TabIndex = 52
        '
        'chkBack
        '
        Me.chkBack.AutoSize = True
        Me.chkBack.Location = New System.Drawing.Point(163, 100)
        Me.chkBack.Name = "chkBack"
        Me.chkBack.Size = New System.Drawing.Size(60, 16)
        Me.chkBack.TabIndex = 51
        Me.chkBack.Text = "背景黒"
        Me.chkBack.UseVisualStyleBackColor = True
        '
        'txtDeg
        '
        Me.txtDeg.Location = New System.Drawing.Point(271, 37)
        Me.txtDeg.Name = "txtDeg"
        Me.txtDeg.Size = New System.Drawing.Size(30, 19)
        Me.txtDeg.TabIndex = 50
        Me.txtDeg.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(210, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "開始角度"
        '
        'txtSeed
        '
        Me.txtSeed.AcceptsReturn = True
        Me.txtSeed.Location = New System.Drawing.Point(271, 79)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(30, 19)
        Me.txtSeed.TabIndex = 48
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(234, 85)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "乱数"
        '
        'cmdFormat
        '
        Me.cmdFormat.Location = New System.Drawing.Point(163, 122)
        Me.cmdFormat.Name = "cmdFormat"
        Me.cmdFormat.Size = New System.Drawing.Size(46, 24)
        Me.cmdFormat.TabIndex = 44
        Me.cmdFormat.Text = "書式"
        Me.cmdFormat.UseVisualStyleBackColor = True
        '
        'txtOrder
        '
        Me.txtOrder.Location = New System.Drawing.Point(271, 16)
        Me.txtOrder.Name = "txtOrder"
        Me.txtOrder.Size = New System.Drawing.Size(30, 19)
        Me.txtOrder.TabIndex = 41
        Me.txtOrder.Text = "1"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(236, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "次数"
        '
        'cmdRecursive
        '
        Me.cmdRecursive.Location = New System.Drawing.Point(218, 122)
        Me.cmdRecursive.Name = "cmdRecursive"
        Me.cmdRecursive.Size = New System.Drawing.Size(83, 24)
        Me.cmdRecursive.TabIndex = 39
        Me.cmdRecursive.Text = "描画"
        Me.cmdRecursive.UseVisualStyleBackColor = True
        '
        'rdbGrid
        '
        Me.rdbGrid.AutoSize = True
        Me.rdbGrid.Checked = True
        Me.rdbGrid.Location = New System.Drawing.Point(23, 18)
        Me.rdbGrid.Name = "rdbGrid"
        Me.rdbGrid.Size = New System.Drawing.Size(73, 16)
        Me.rdbGrid.TabIndex = 38
        Me.rdbGrid.TabStop = True
        Me.rdbGrid.Text = "グリッドから"
        Me.rdbGrid.UseVisualStyleBackColor = True
        '
        'rdbText
        '
        Me.rdbText.AutoSize = True
        Me.rdbText.Location = New System.Drawing.Point(23, 40)
        Me.rdbText.Name = "rdbText"
        Me.rdbText.Size = New System.Drawing.Size(77, 16)
        Me.rdbText.TabIndex = 37
        Me.rdbText.Text = "テキストから"
        Me.rdbText.UseVisualStyleBackColor = True
        '
        'cmdTextOut
        '
        Me.cmdTextOut.Location = New System.Drawing.Point(23, 122)
        Me.cmdTextOut.Name = "cmdTextOut"
        Me.cmdTextOut.Size = New System.Drawing.Size(89, 24)
        Me.cmdTextOut.TabIndex = 36
        Me.cmdTextOut.Text = "テキスト出力"
        '
        'cmdTextIn
        '
        Me.cmdTextIn.Location = New System.Drawing.Point(23, 92)
        Me.cmdTextIn.Name = "cmdTextIn"
        Me.cmdTextIn.Size = New System.Drawing.Size(89, 24)
        Me.cmdTextIn.TabIndex = 35
        Me.cmdTextIn.Text = "グリッドへ"
        '
        'cmdTEdit
        '
        Me.cmdTEdit.Location = New System.Drawing.Point(23, 62)
        Me.cmdTEdit.Name = "cmdTEdit"
        Me.cmdTEdit.Size = New System.Drawing.Size(89, 24)
        Me.cmdTEdit.TabIndex = 34
        Me.cmdTEdit.Text = "テキストエディタ"
        '
        'chkRect
        '
        Me.chkRect.AutoSize = True
        Me.chkRect.Checked = True
        Me.chkRect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRect.Location = New System.Drawing.Point(219, 232)
        Me.chkRect.Name = "chkRect"
        Me.chkRect.Size = New System.Drawing.Size(84, 16)
        Me.chkRect.TabIndex = 128
        Me.chkRect.Text = "正方形選択"
        Me.chkRect.UseVisualStyleBackColor = True
        '
        'frmFractal2D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 503)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpRecursive)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFractal2D"
        Me.Text = "教育・科学"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.grpRecursive.ResumeLayout(False)
        Me.grpRecursive.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtIInit As System.Windows.Forms.TextBox
    Friend WithEvents txtRInit As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbSelect As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdComplex As System.Windows.Forms.Button
    Friend WithEvents txtXMin As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpRecursive As System.Windows.Forms.GroupBox
    Friend WithEvents txtYMax As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtYMin As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtXMax As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pgbRun As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents cmdForward As System.Windows.Forms.Button
    Friend WithEvents chk2DAxis As System.Windows.Forms.CheckBox
    Friend WithEvents rdbGrid As System.Windows.Forms.RadioButton
    Friend WithEvents rdbText As System.Windows.Forms.RadioButton
    Friend WithEvents cmdTextOut As System.Windows.Forms.Button
    Friend WithEvents cmdTextIn As System.Windows.Forms.Button
    Friend WithEvents cmdTEdit As System.Windows.Forms.Button
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdFormat As System.Windows.Forms.Button
    Friend WithEvents txtOrder As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdRecursive As System.Windows.Forms.Button
    Friend WithEvents txtDeg As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkBack As System.Windows.Forms.CheckBox
    Friend WithEvents cmbColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmbColor2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbColor1 As System.Windows.Forms.ComboBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents txtLimit2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLimit1 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtMaxlimit As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtPow As System.Windows.Forms.TextBox
    Friend WithEvents cmbColor3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkLim2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLim1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSample As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtUFunc As System.Windows.Forms.TextBox
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents chkRect As System.Windows.Forms.CheckBox
End Class
