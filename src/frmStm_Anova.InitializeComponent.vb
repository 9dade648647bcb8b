Partial Class frmStm_Anova
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Anova))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPWilcoxon = New System.Windows.Forms.Button()
        Me.cmdPoolt = New System.Windows.Forms.Button()
        Me.cmdNorm = New System.Windows.Forms.Button()
        Me.cmdLatin = New System.Windows.Forms.Button()
        Me.cmdFriedman = New System.Windows.Forms.Button()
        Me.cmdVartest = New System.Windows.Forms.Button()
        Me.cmdVar2 = New System.Windows.Forms.Button()
        Me.cmdKW = New System.Windows.Forms.Button()
        Me.cmdVar1 = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdPrimary = New System.Windows.Forms.Button()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Line18 = New System.Windows.Forms.Label()
        Me.Line10 = New System.Windows.Forms.Label()
        Me.Line17 = New System.Windows.Forms.Label()
        Me.Line16 = New System.Windows.Forms.Label()
        Me.Line15 = New System.Windows.Forms.Label()
        Me.Line14 = New System.Windows.Forms.Label()
        Me.Line13 = New System.Windows.Forms.Label()
        Me.Line11 = New System.Windows.Forms.Label()
        Me.Line9 = New System.Windows.Forms.Label()
        Me.Line8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Line7 = New System.Windows.Forms.Label()
        Me.Line6 = New System.Windows.Forms.Label()
        Me.Line5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Line4 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cmdVar2r = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdAuto1 = New System.Windows.Forms.Button()
        Me.optData3 = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmdTurkey = New System.Windows.Forms.Button()
        Me.cmdScheffe = New System.Windows.Forms.Button()
        Me.cmdBonf = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cmdRVar2 = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cmdData = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnGraph1 = New System.Windows.Forms.Button()
        Me.BtnGraph2 = New System.Windows.Forms.Button()
        Me.ChkSDev = New System.Windows.Forms.CheckBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cmdVarp = New System.Windows.Forms.Button()
        Me.cmdTForm = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkFTest = New System.Windows.Forms.CheckBox()
        Me.cmdMultiCo = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPWilcoxon
        '
        Me.cmdPWilcoxon.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPWilcoxon.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPWilcoxon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPWilcoxon.Location = New System.Drawing.Point(564, 169)
        Me.cmdPWilcoxon.Name = "cmdPWilcoxon"
        Me.cmdPWilcoxon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPWilcoxon.Size = New System.Drawing.Size(89, 23)
        Me.cmdPWilcoxon.TabIndex = 21
        Me.cmdPWilcoxon.Text = "joint Wilcoxon"
        Me.cmdPWilcoxon.UseVisualStyleBackColor = False
        '
        'cmdPoolt
        '
        Me.cmdPoolt.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPoolt.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPoolt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPoolt.Location = New System.Drawing.Point(562, 113)
        Me.cmdPoolt.Name = "cmdPoolt"
        Me.cmdPoolt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPoolt.Size = New System.Drawing.Size(91, 23)
        Me.cmdPoolt.TabIndex = 20
        Me.cmdPoolt.Text = "pooled t 検定"
        Me.cmdPoolt.UseVisualStyleBackColor = False
        '
        'cmdNorm
        '
        Me.cmdNorm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNorm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNorm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNorm.Location = New System.Drawing.Point(153, 73)
        Me.cmdNorm.Name = "cmdNorm"
        Me.cmdNorm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNorm.Size = New System.Drawing.Size(92, 23)
        Me.cmdNorm.TabIndex = 19
        Me.cmdNorm.Text = "正規性の検定"
        Me.cmdNorm.UseVisualStyleBackColor = False
        '
        'cmdLatin
        '
        Me.cmdLatin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLatin.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLatin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLatin.Location = New System.Drawing.Point(226, 313)
        Me.cmdLatin.Name = "cmdLatin"
        Me.cmdLatin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLatin.Size = New System.Drawing.Size(161, 24)
        Me.cmdLatin.TabIndex = 5
        Me.cmdLatin.Text = "ラテン方格法（データ/水準名）"
        Me.cmdLatin.UseVisualStyleBackColor = False
        '
        'cmdFriedman
        '
        Me.cmdFriedman.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFriedman.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFriedman.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFriedman.Location = New System.Drawing.Point(390, 245)
        Me.cmdFriedman.Name = "cmdFriedman"
        Me.cmdFriedman.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFriedman.Size = New System.Drawing.Size(113, 24)
        Me.cmdFriedman.TabIndex = 7
        Me.cmdFriedman.Text = "Friedman検定"
        Me.cmdFriedman.UseVisualStyleBackColor = False
        '
        'cmdVartest
        '
        Me.cmdVartest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVartest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVartest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVartest.Location = New System.Drawing.Point(264, 73)
        Me.cmdVartest.Name = "cmdVartest"
        Me.cmdVartest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVartest.Size = New System.Drawing.Size(104, 24)
        Me.cmdVartest.TabIndex = 2
        Me.cmdVartest.Text = "等分散性の検定"
        Me.cmdVartest.UseVisualStyleBackColor = False
        '
        'cmdVar2
        '
        Me.cmdVar2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVar2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVar2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVar2.Location = New System.Drawing.Point(226, 282)
        Me.cmdVar2.Name = "cmdVar2"
        Me.cmdVar2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVar2.Size = New System.Drawing.Size(161, 24)
        Me.cmdVar2.TabIndex = 4
        Me.cmdVar2.Text = "2元配置分散分析"
        Me.cmdVar2.UseVisualStyleBackColor = False
        '
        'cmdKW
        '
        Me.cmdKW.BackColor = System.Drawing.SystemColors.Control
        Me.cmdKW.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdKW.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdKW.Location = New System.Drawing.Point(392, 169)
        Me.cmdKW.Name = "cmdKW"
        Me.cmdKW.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdKW.Size = New System.Drawing.Size(113, 23)
        Me.cmdKW.TabIndex = 6
        Me.cmdKW.Text = "Kruskal-Wallis検定"
        Me.cmdKW.UseVisualStyleBackColor = False
        '
        'cmdVar1
        '
        Me.cmdVar1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVar1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVar1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVar1.Location = New System.Drawing.Point(392, 113)
        Me.cmdVar1.Name = "cmdVar1"
        Me.cmdVar1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVar1.Size = New System.Drawing.Size(113, 24)
        Me.cmdVar1.TabIndex = 3
        Me.cmdVar1.Text = "1元配置分散分析"
        Me.cmdVar1.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(579, 25)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(74, 24)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdPrimary
        '
        Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrimary.Location = New System.Drawing.Point(380, 25)
        Me.cmdPrimary.Name = "cmdPrimary"
        Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrimary.Size = New System.Drawing.Size(72, 24)
        Me.cmdPrimary.TabIndex = 1
        Me.cmdPrimary.Text = "集　計"
        Me.cmdPrimary.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(21, 69)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(96, 16)
        Me.optData2.TabIndex = 9
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(21, 47)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(104, 16)
        Me.optData1.TabIndex = 8
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(568, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "多重比較"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Line18
        '
        Me.Line18.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line18.Location = New System.Drawing.Point(512, 177)
        Me.Line18.Name = "Line18"
        Me.Line18.Size = New System.Drawing.Size(40, 1)
        Me.Line18.TabIndex = 23
        '
        'Line10
        '
        Me.Line10.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line10.Location = New System.Drawing.Point(512, 121)
        Me.Line10.Name = "Line10"
        Me.Line10.Size = New System.Drawing.Size(40, 1)
        Me.Line10.TabIndex = 24
        '
        'Line17
        '
        Me.Line17.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line17.Location = New System.Drawing.Point(24, 192)
        Me.Line17.Name = "Line17"
        Me.Line17.Size = New System.Drawing.Size(16, 1)
        Me.Line17.TabIndex = 25
        '
        'Line16
        '
        Me.Line16.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line16.Location = New System.Drawing.Point(40, 152)
        Me.Line16.Name = "Line16"
        Me.Line16.Size = New System.Drawing.Size(16, 1)
        Me.Line16.TabIndex = 26
        '
        'Line15
        '
        Me.Line15.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line15.Location = New System.Drawing.Point(40, 241)
        Me.Line15.Name = "Line15"
        Me.Line15.Size = New System.Drawing.Size(16, 1)
        Me.Line15.TabIndex = 27
        '
        'Line14
        '
        Me.Line14.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line14.Location = New System.Drawing.Point(40, 153)
        Me.Line14.Name = "Line14"
        Me.Line14.Size = New System.Drawing.Size(1, 88)
        Me.Line14.TabIndex = 28
        '
        'Line13
        '
        Me.Line13.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line13.Location = New System.Drawing.Point(232, 137)
        Me.Line13.Name = "Line13"
        Me.Line13.Size = New System.Drawing.Size(16, 1)
        Me.Line13.TabIndex = 29
        '
        'Line11
        '
        Me.Line11.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line11.Location = New System.Drawing.Point(192, 225)
        Me.Line11.Name = "Line11"
        Me.Line11.Size = New System.Drawing.Size(16, 0)
        Me.Line11.TabIndex = 31
        '
        'Line9
        '
        Me.Line9.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line9.Location = New System.Drawing.Point(618, 129)
        Me.Line9.Name = "Line9"
        Me.Line9.Size = New System.Drawing.Size(16, 0)
        Me.Line9.TabIndex = 32
        '
        'Line8
        '
        Me.Line8.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line8.Location = New System.Drawing.Point(136, 137)
        Me.Line8.Name = "Line8"
        Me.Line8.Size = New System.Drawing.Size(16, 1)
        Me.Line8.TabIndex = 33
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(512, 105)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(40, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "差あり"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(272, 113)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "等分散性あり"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Line7
        '
        Me.Line7.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line7.Location = New System.Drawing.Point(232, 226)
        Me.Line7.Name = "Line7"
        Me.Line7.Size = New System.Drawing.Size(85, 1)
        Me.Line7.TabIndex = 34
        '
        'Line6
        '
        Me.Line6.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line6.Location = New System.Drawing.Point(528, 152)
        Me.Line6.Name = "Line6"
        Me.Line6.Size = New System.Drawing.Size(24, 1)
        Me.Line6.TabIndex = 35
        '
        'Line5
        '
        Me.Line5.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line5.Location = New System.Drawing.Point(352, 121)
        Me.Line5.Name = "Line5"
        Me.Line5.Size = New System.Drawing.Size(32, 1)
        Me.Line5.TabIndex = 36
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(570, 145)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "検定終了"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Line4
        '
        Me.Line4.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line4.Location = New System.Drawing.Point(248, 152)
        Me.Line4.Name = "Line4"
        Me.Line4.Size = New System.Drawing.Size(16, 1)
        Me.Line4.TabIndex = 37
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(160, 169)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(65, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "正規性なし"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(160, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "正規性あり"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "実験計画法"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label13.Location = New System.Drawing.Point(248, 121)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(16, 1)
        Me.Label13.TabIndex = 43
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label14.Location = New System.Drawing.Point(352, 152)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 1)
        Me.Label14.TabIndex = 44
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(272, 145)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(80, 16)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "等分散性なし"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(64, 145)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(56, 16)
        Me.Label17.TabIndex = 49
        Me.Label17.Text = "対応なし"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(232, 177)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(152, 1)
        Me.Label15.TabIndex = 50
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(368, 153)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(1, 24)
        Me.Label18.TabIndex = 51
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(528, 121)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(1, 56)
        Me.Label19.TabIndex = 52
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(512, 185)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(40, 16)
        Me.Label20.TabIndex = 53
        Me.Label20.Text = "差あり"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(488, 145)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(40, 16)
        Me.Label21.TabIndex = 54
        Me.Label21.Text = "差なし"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(64, 233)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 16)
        Me.Label22.TabIndex = 55
        Me.Label22.Text = "対応あり"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label23.Location = New System.Drawing.Point(136, 177)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(16, 1)
        Me.Label23.TabIndex = 56
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(136, 137)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(1, 40)
        Me.Label24.TabIndex = 57
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label25.Location = New System.Drawing.Point(120, 152)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(16, 1)
        Me.Label25.TabIndex = 58
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(249, 121)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(1, 32)
        Me.Label26.TabIndex = 59
        '
        'cmdVar2r
        '
        Me.cmdVar2r.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVar2r.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVar2r.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVar2r.Location = New System.Drawing.Point(327, 213)
        Me.cmdVar2r.Name = "cmdVar2r"
        Me.cmdVar2r.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVar2r.Size = New System.Drawing.Size(176, 24)
        Me.cmdVar2r.TabIndex = 60
        Me.cmdVar2r.Text = "繰返しのない2元配置分散分析"
        Me.cmdVar2r.UseVisualStyleBackColor = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label27.Location = New System.Drawing.Point(232, 257)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(150, 1)
        Me.Label27.TabIndex = 61
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label28.Location = New System.Drawing.Point(120, 241)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(16, 1)
        Me.Label28.TabIndex = 67
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(136, 225)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(1, 32)
        Me.Label29.TabIndex = 66
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label30.Location = New System.Drawing.Point(136, 257)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(16, 1)
        Me.Label30.TabIndex = 65
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label31.Location = New System.Drawing.Point(136, 225)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(16, 1)
        Me.Label31.TabIndex = 64
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(160, 249)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(65, 16)
        Me.Label32.TabIndex = 63
        Me.Label32.Text = "正規性なし"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label33.Location = New System.Drawing.Point(160, 217)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(64, 16)
        Me.Label33.TabIndex = 62
        Me.Label33.Text = "正規性あり"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(426, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 68
        Me.Label6.Text = "検　定"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(560, 97)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 14)
        Me.Label12.TabIndex = 69
        Me.Label12.Text = "（FisherのLSD法）"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdAuto1
        '
        Me.cmdAuto1.Location = New System.Drawing.Point(56, 163)
        Me.cmdAuto1.Name = "cmdAuto1"
        Me.cmdAuto1.Size = New System.Drawing.Size(64, 22)
        Me.cmdAuto1.TabIndex = 70
        Me.cmdAuto1.Text = "自動"
        Me.cmdAuto1.UseVisualStyleBackColor = True
        '
        'optData3
        '
        Me.optData3.Location = New System.Drawing.Point(21, 93)
        Me.optData3.Name = "optData3"
        Me.optData3.Size = New System.Drawing.Size(128, 16)
        Me.optData3.TabIndex = 71
        Me.optData3.Text = "対応のあるデータから"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(129, 287)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(91, 12)
        Me.Label16.TabIndex = 72
        Me.Label16.Text = "先頭2列で群分け"
        '
        'cmdTurkey
        '
        Me.cmdTurkey.Location = New System.Drawing.Point(756, 205)
        Me.cmdTurkey.Name = "cmdTurkey"
        Me.cmdTurkey.Size = New System.Drawing.Size(89, 23)
        Me.cmdTurkey.TabIndex = 75
        Me.cmdTurkey.Text = "Tukey"
        Me.cmdTurkey.UseVisualStyleBackColor = True
        '
        'cmdScheffe
        '
        Me.cmdScheffe.Location = New System.Drawing.Point(756, 231)
        Me.cmdScheffe.Name = "cmdScheffe"
        Me.cmdScheffe.Size = New System.Drawing.Size(89, 24)
        Me.cmdScheffe.TabIndex = 76
        Me.cmdScheffe.Text = "Scheffe"
        Me.cmdScheffe.UseVisualStyleBackColor = True
        '
        'cmdBonf
        '
        Me.cmdBonf.Location = New System.Drawing.Point(756, 177)
        Me.cmdBonf.Name = "cmdBonf"
        Me.cmdBonf.Size = New System.Drawing.Size(89, 24)
        Me.cmdBonf.TabIndex = 77
        Me.cmdBonf.Text = "Bonferroni"
        Me.cmdBonf.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(721, 283)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(98, 12)
        Me.Label36.TabIndex = 78
        Me.Label36.Text = "Turkey は正規性、"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(707, 315)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(150, 12)
        Me.Label37.TabIndex = 79
        Me.Label37.Text = "Scheffe は K-W が必要です。"
        '
        'cmdRVar2
        '
        Me.cmdRVar2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRVar2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRVar2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRVar2.Location = New System.Drawing.Point(56, 45)
        Me.cmdRVar2.Name = "cmdRVar2"
        Me.cmdRVar2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRVar2.Size = New System.Drawing.Size(127, 24)
        Me.cmdRVar2.TabIndex = 80
        Me.cmdRVar2.Text = "ICC分析"
        Me.cmdRVar2.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(742, 299)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(115, 12)
        Me.Label38.TabIndex = 81
        Me.Label38.Text = "等分散性が必要です。"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(55, 19)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(32, 19)
        Me.txtDiv.TabIndex = 83
        Me.txtDiv.Text = "1"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 23)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(41, 12)
        Me.Label40.TabIndex = 84
        Me.Label40.Text = "検者数"
        '
        'cmdData
        '
        Me.cmdData.BackColor = System.Drawing.SystemColors.Control
        Me.cmdData.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdData.Location = New System.Drawing.Point(100, 16)
        Me.cmdData.Name = "cmdData"
        Me.cmdData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdData.Size = New System.Drawing.Size(83, 24)
        Me.cmdData.TabIndex = 85
        Me.cmdData.Text = "データ形式"
        Me.cmdData.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRVar2)
        Me.GroupBox1.Controls.Add(Me.cmdData)
        Me.GroupBox1.Controls.Add(Me.txtDiv)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Location = New System.Drawing.Point(462, 283)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(191, 77)
        Me.GroupBox1.TabIndex = 87
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ICC 分析"
        '
        'BtnGraph1
        '
        Me.BtnGraph1.Location = New System.Drawing.Point(56, 191)
        Me.BtnGraph1.Name = "BtnGraph1"
        Me.BtnGraph1.Size = New System.Drawing.Size(50, 22)
        Me.BtnGraph1.TabIndex = 88
        Me.BtnGraph1.Text = "グラフ1"
        Me.BtnGraph1.UseVisualStyleBackColor = True
        '
        'BtnGraph2
        '
        Me.BtnGraph2.Location = New System.Drawing.Point(56, 257)
        Me.BtnGraph2.Name = "BtnGraph2"
        Me.BtnGraph2.Size = New System.Drawing.Size(50, 23)
        Me.BtnGraph2.TabIndex = 89
        Me.BtnGraph2.Text = "グラフ2"
        Me.BtnGraph2.UseVisualStyleBackColor = True
        '
        'ChkSDev
        '
        Me.ChkSDev.AutoSize = True
        Me.ChkSDev.Location = New System.Drawing.Point(112, 195)
        Me.ChkSDev.Name = "ChkSDev"
        Me.ChkSDev.Size = New System.Drawing.Size(48, 16)
        Me.ChkSDev.TabIndex = 90
        Me.ChkSDev.Text = "偏差"
        Me.ChkSDev.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(721, 267)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(124, 12)
        Me.Label39.TabIndex = 91
        Me.Label39.Text = "Bonferroni は自動です。"
        '
        'cmdVarp
        '
        Me.cmdVarp.Location = New System.Drawing.Point(460, 27)
        Me.cmdVarp.Name = "cmdVarp"
        Me.cmdVarp.Size = New System.Drawing.Size(94, 22)
        Me.cmdVarp.TabIndex = 92
        Me.cmdVarp.Text = "集計からの検定"
        Me.cmdVarp.UseVisualStyleBackColor = True
        '
        'cmdTForm
        '
        Me.cmdTForm.Location = New System.Drawing.Point(513, 49)
        Me.cmdTForm.Name = "cmdTForm"
        Me.cmdTForm.Size = New System.Drawing.Size(41, 20)
        Me.cmdTForm.TabIndex = 93
        Me.cmdTForm.Text = "形式"
        Me.cmdTForm.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(262, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 12)
        Me.Label2.TabIndex = 94
        Me.Label2.Text = "Bartlett検定"
        '
        'chkFTest
        '
        Me.chkFTest.AutoSize = True
        Me.chkFTest.Checked = True
        Me.chkFTest.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFTest.Location = New System.Drawing.Point(334, 55)
        Me.chkFTest.Name = "chkFTest"
        Me.chkFTest.Size = New System.Drawing.Size(59, 16)
        Me.chkFTest.TabIndex = 95
        Me.chkFTest.Text = "2群はF"
        Me.chkFTest.UseVisualStyleBackColor = True
        '
        'cmdMultiCo
        '
        Me.cmdMultiCo.Location = New System.Drawing.Point(549, 230)
        Me.cmdMultiCo.Name = "cmdMultiCo"
        Me.cmdMultiCo.Size = New System.Drawing.Size(104, 23)
        Me.cmdMultiCo.TabIndex = 96
        Me.cmdMultiCo.Text = "他の多重比較へ"
        Me.cmdMultiCo.UseVisualStyleBackColor = True
        '
        'frmStm_Anova
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(674, 370)
        Me.Controls.Add(Me.cmdMultiCo)
        Me.Controls.Add(Me.chkFTest)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdTForm)
        Me.Controls.Add(Me.cmdVarp)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.ChkSDev)
        Me.Controls.Add(Me.BtnGraph2)
        Me.Controls.Add(Me.BtnGraph1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.cmdBonf)
        Me.Controls.Add(Me.cmdScheffe)
        Me.Controls.Add(Me.cmdTurkey)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.cmdAuto1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.cmdVar2r)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cmdPWilcoxon)
        Me.Controls.Add(Me.cmdPoolt)
        Me.Controls.Add(Me.cmdNorm)
        Me.Controls.Add(Me.cmdLatin)
        Me.Controls.Add(Me.cmdFriedman)
        Me.Controls.Add(Me.cmdVartest)
        Me.Controls.Add(Me.cmdVar2)
        Me.Controls.Add(Me.cmdKW)
        Me.Controls.Add(Me.cmdVar1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdPrimary)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Line18)
        Me.Controls.Add(Me.Line10)
        Me.Controls.Add(Me.Line17)
        Me.Controls.Add(Me.Line16)
        Me.Controls.Add(Me.Line15)
        Me.Controls.Add(Me.Line14)
        Me.Controls.Add(Me.Line13)
        Me.Controls.Add(Me.Line11)
        Me.Controls.Add(Me.Line9)
        Me.Controls.Add(Me.Line8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Line7)
        Me.Controls.Add(Me.Line6)
        Me.Controls.Add(Me.Line5)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Line4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_Anova"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "実験計画手法"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
