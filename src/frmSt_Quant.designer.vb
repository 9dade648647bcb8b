<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSt_Quant
#Region "Windows フォーム デザイナによって生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        'フォームをメイン MDI の子にする。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdQ2 As System.Windows.Forms.Button
    Public WithEvents cmdQ1 As System.Windows.Forms.Button
    Public WithEvents cmdFtest As System.Windows.Forms.Button
    Public WithEvents cmdNorm As System.Windows.Forms.Button
    Public WithEvents cmdQ7 As System.Windows.Forms.Button
    Public WithEvents cmdQ6 As System.Windows.Forms.Button
    Public WithEvents cmdQ5 As System.Windows.Forms.Button
    Public WithEvents cmdQ3 As System.Windows.Forms.Button
    Public WithEvents cmdQ4 As System.Windows.Forms.Button
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Line27 As System.Windows.Forms.Label
    Public WithEvents Line26 As System.Windows.Forms.Label
    Public WithEvents Line25 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Line24 As System.Windows.Forms.Label
    Public WithEvents Line23 As System.Windows.Forms.Label
    Public WithEvents Line22 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Line21 As System.Windows.Forms.Label
    Public WithEvents Line19 As System.Windows.Forms.Label
    Public WithEvents Line18 As System.Windows.Forms.Label
    Public WithEvents Line17 As System.Windows.Forms.Label
    Public WithEvents Line15 As System.Windows.Forms.Label
    Public WithEvents Line14 As System.Windows.Forms.Label
    Public WithEvents Line13 As System.Windows.Forms.Label
    Public WithEvents Line12 As System.Windows.Forms.Label
    Public WithEvents Line11 As System.Windows.Forms.Label
    Public WithEvents Line10 As System.Windows.Forms.Label
    Public WithEvents Line9 As System.Windows.Forms.Label
    Public WithEvents Line8 As System.Windows.Forms.Label
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Line2 As System.Windows.Forms.Label
    Public WithEvents Line3 As System.Windows.Forms.Label
    Public WithEvents Line4 As System.Windows.Forms.Label
    Public WithEvents Line5 As System.Windows.Forms.Label
    Public WithEvents Line6 As System.Windows.Forms.Label
    Public WithEvents Line7 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents optData3 As System.Windows.Forms.RadioButton
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdAuto1 As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents BtnGraph As System.Windows.Forms.Button
    Friend WithEvents ChkSDev As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAuto2 As System.Windows.Forms.Button
    Friend WithEvents chkNext As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デイザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Quant))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdQ2 = New System.Windows.Forms.Button()
        Me.cmdQ1 = New System.Windows.Forms.Button()
        Me.cmdFtest = New System.Windows.Forms.Button()
        Me.cmdNorm = New System.Windows.Forms.Button()
        Me.cmdQ7 = New System.Windows.Forms.Button()
        Me.cmdQ6 = New System.Windows.Forms.Button()
        Me.cmdQ5 = New System.Windows.Forms.Button()
        Me.cmdQ3 = New System.Windows.Forms.Button()
        Me.cmdQ4 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Line27 = New System.Windows.Forms.Label()
        Me.Line26 = New System.Windows.Forms.Label()
        Me.Line25 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Line24 = New System.Windows.Forms.Label()
        Me.Line23 = New System.Windows.Forms.Label()
        Me.Line22 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Line21 = New System.Windows.Forms.Label()
        Me.Line19 = New System.Windows.Forms.Label()
        Me.Line18 = New System.Windows.Forms.Label()
        Me.Line17 = New System.Windows.Forms.Label()
        Me.Line15 = New System.Windows.Forms.Label()
        Me.Line14 = New System.Windows.Forms.Label()
        Me.Line13 = New System.Windows.Forms.Label()
        Me.Line12 = New System.Windows.Forms.Label()
        Me.Line11 = New System.Windows.Forms.Label()
        Me.Line10 = New System.Windows.Forms.Label()
        Me.Line9 = New System.Windows.Forms.Label()
        Me.Line8 = New System.Windows.Forms.Label()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Line2 = New System.Windows.Forms.Label()
        Me.Line3 = New System.Windows.Forms.Label()
        Me.Line4 = New System.Windows.Forms.Label()
        Me.Line5 = New System.Windows.Forms.Label()
        Me.Line6 = New System.Windows.Forms.Label()
        Me.Line7 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.optData3 = New System.Windows.Forms.RadioButton()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdAuto1 = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.BtnGraph = New System.Windows.Forms.Button()
        Me.ChkSDev = New System.Windows.Forms.CheckBox()
        Me.cmdAuto2 = New System.Windows.Forms.Button()
        Me.chkNext = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdQ2
        '
        Me.cmdQ2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQ2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQ2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQ2.Location = New System.Drawing.Point(432, 118)
        Me.cmdQ2.Name = "cmdQ2"
        Me.cmdQ2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQ2.Size = New System.Drawing.Size(113, 32)
        Me.cmdQ2.TabIndex = 3
        Me.cmdQ2.Text = " Wilcoxon の符号付       順位和検定"
        Me.cmdQ2.UseVisualStyleBackColor = False
        '
        'cmdQ1
        '
        Me.cmdQ1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQ1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQ1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQ1.Location = New System.Drawing.Point(432, 81)
        Me.cmdQ1.Name = "cmdQ1"
        Me.cmdQ1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQ1.Size = New System.Drawing.Size(113, 32)
        Me.cmdQ1.TabIndex = 2
        Me.cmdQ1.Text = "母平均の t 検定"
        Me.cmdQ1.UseVisualStyleBackColor = False
        '
        'cmdFtest
        '
        Me.cmdFtest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFtest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFtest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFtest.Location = New System.Drawing.Point(296, 37)
        Me.cmdFtest.Name = "cmdFtest"
        Me.cmdFtest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFtest.Size = New System.Drawing.Size(97, 30)
        Me.cmdFtest.TabIndex = 1
        Me.cmdFtest.Text = "等分散性の検定"
        Me.cmdFtest.UseVisualStyleBackColor = False
        '
        'cmdNorm
        '
        Me.cmdNorm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNorm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNorm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNorm.Location = New System.Drawing.Point(184, 37)
        Me.cmdNorm.Name = "cmdNorm"
        Me.cmdNorm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNorm.Size = New System.Drawing.Size(97, 30)
        Me.cmdNorm.TabIndex = 0
        Me.cmdNorm.Text = "正規性の検定"
        Me.cmdNorm.UseVisualStyleBackColor = False
        '
        'cmdQ7
        '
        Me.cmdQ7.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQ7.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQ7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQ7.Location = New System.Drawing.Point(432, 303)
        Me.cmdQ7.Name = "cmdQ7"
        Me.cmdQ7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQ7.Size = New System.Drawing.Size(113, 32)
        Me.cmdQ7.TabIndex = 8
        Me.cmdQ7.Text = " Wilcoxon の符号付       順位和検定"
        Me.cmdQ7.UseVisualStyleBackColor = False
        '
        'cmdQ6
        '
        Me.cmdQ6.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQ6.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQ6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQ6.Location = New System.Drawing.Point(432, 266)
        Me.cmdQ6.Name = "cmdQ6"
        Me.cmdQ6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQ6.Size = New System.Drawing.Size(113, 32)
        Me.cmdQ6.TabIndex = 7
        Me.cmdQ6.Text = " 対応のある t 検定"
        Me.cmdQ6.UseVisualStyleBackColor = False
        '
        'cmdQ5
        '
        Me.cmdQ5.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQ5.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQ5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQ5.Location = New System.Drawing.Point(432, 229)
        Me.cmdQ5.Name = "cmdQ5"
        Me.cmdQ5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQ5.Size = New System.Drawing.Size(113, 32)
        Me.cmdQ5.TabIndex = 6
        Me.cmdQ5.Text = " Wilcoxon の順位和            検定"
        Me.cmdQ5.UseVisualStyleBackColor = False
        '
        'cmdQ3
        '
        Me.cmdQ3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQ3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQ3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQ3.Location = New System.Drawing.Point(432, 155)
        Me.cmdQ3.Name = "cmdQ3"
        Me.cmdQ3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQ3.Size = New System.Drawing.Size(113, 32)
        Me.cmdQ3.TabIndex = 4
        Me.cmdQ3.Text = "t 検定"
        Me.cmdQ3.UseVisualStyleBackColor = False
        '
        'cmdQ4
        '
        Me.cmdQ4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQ4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQ4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQ4.Location = New System.Drawing.Point(432, 192)
        Me.cmdQ4.Name = "cmdQ4"
        Me.cmdQ4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQ4.Size = New System.Drawing.Size(113, 32)
        Me.cmdQ4.TabIndex = 5
        Me.cmdQ4.Text = "Welch の t 検定"
        Me.cmdQ4.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(24, 118)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(97, 16)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "（母平均との比較）"
        '
        'Line27
        '
        Me.Line27.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line27.Location = New System.Drawing.Point(272, 133)
        Me.Line27.Name = "Line27"
        Me.Line27.Size = New System.Drawing.Size(152, 1)
        Me.Line27.TabIndex = 24
        '
        'Line26
        '
        Me.Line26.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line26.Location = New System.Drawing.Point(272, 97)
        Me.Line26.Name = "Line26"
        Me.Line26.Size = New System.Drawing.Size(152, 1)
        Me.Line26.TabIndex = 25
        '
        'Line25
        '
        Me.Line25.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line25.Location = New System.Drawing.Point(120, 111)
        Me.Line25.Name = "Line25"
        Me.Line25.Size = New System.Drawing.Size(64, 1)
        Me.Line25.TabIndex = 26
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(208, 89)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(64, 15)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "正規性あり"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(208, 126)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(64, 15)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "正規性なし"
        '
        'Line24
        '
        Me.Line24.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line24.Location = New System.Drawing.Point(184, 96)
        Me.Line24.Name = "Line24"
        Me.Line24.Size = New System.Drawing.Size(1, 37)
        Me.Line24.TabIndex = 27
        '
        'Line23
        '
        Me.Line23.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line23.Location = New System.Drawing.Point(184, 96)
        Me.Line23.Name = "Line23"
        Me.Line23.Size = New System.Drawing.Size(16, 1)
        Me.Line23.TabIndex = 28
        '
        'Line22
        '
        Me.Line22.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line22.Location = New System.Drawing.Point(184, 133)
        Me.Line22.Name = "Line22"
        Me.Line22.Size = New System.Drawing.Size(16, 1)
        Me.Line22.TabIndex = 29
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(24, 244)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(73, 15)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "２群間の比較"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(24, 103)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "指定値との比較"
        '
        'Line21
        '
        Me.Line21.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line21.Location = New System.Drawing.Point(281, 319)
        Me.Line21.Name = "Line21"
        Me.Line21.Size = New System.Drawing.Size(143, 1)
        Me.Line21.TabIndex = 30
        '
        'Line19
        '
        Me.Line19.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line19.Location = New System.Drawing.Point(184, 318)
        Me.Line19.Name = "Line19"
        Me.Line19.Size = New System.Drawing.Size(16, 0)
        Me.Line19.TabIndex = 32
        '
        'Line18
        '
        Me.Line18.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line18.Location = New System.Drawing.Point(184, 280)
        Me.Line18.Name = "Line18"
        Me.Line18.Size = New System.Drawing.Size(16, 1)
        Me.Line18.TabIndex = 33
        '
        'Line17
        '
        Me.Line17.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line17.Location = New System.Drawing.Point(184, 281)
        Me.Line17.Name = "Line17"
        Me.Line17.Size = New System.Drawing.Size(1, 39)
        Me.Line17.TabIndex = 34
        '
        'Line15
        '
        Me.Line15.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line15.Location = New System.Drawing.Point(392, 207)
        Me.Line15.Name = "Line15"
        Me.Line15.Size = New System.Drawing.Size(32, 1)
        Me.Line15.TabIndex = 36
        '
        'Line14
        '
        Me.Line14.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line14.Location = New System.Drawing.Point(392, 170)
        Me.Line14.Name = "Line14"
        Me.Line14.Size = New System.Drawing.Size(32, 1)
        Me.Line14.TabIndex = 37
        '
        'Line13
        '
        Me.Line13.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line13.Location = New System.Drawing.Point(288, 207)
        Me.Line13.Name = "Line13"
        Me.Line13.Size = New System.Drawing.Size(16, 1)
        Me.Line13.TabIndex = 38
        '
        'Line12
        '
        Me.Line12.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line12.Location = New System.Drawing.Point(288, 170)
        Me.Line12.Name = "Line12"
        Me.Line12.Size = New System.Drawing.Size(16, 1)
        Me.Line12.TabIndex = 39
        '
        'Line11
        '
        Me.Line11.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line11.Location = New System.Drawing.Point(288, 170)
        Me.Line11.Name = "Line11"
        Me.Line11.Size = New System.Drawing.Size(1, 38)
        Me.Line11.TabIndex = 40
        '
        'Line10
        '
        Me.Line10.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line10.Location = New System.Drawing.Point(272, 185)
        Me.Line10.Name = "Line10"
        Me.Line10.Size = New System.Drawing.Size(16, 1)
        Me.Line10.TabIndex = 41
        '
        'Line9
        '
        Me.Line9.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line9.Location = New System.Drawing.Point(184, 244)
        Me.Line9.Name = "Line9"
        Me.Line9.Size = New System.Drawing.Size(16, 1)
        Me.Line9.TabIndex = 42
        '
        'Line8
        '
        Me.Line8.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line8.Location = New System.Drawing.Point(184, 184)
        Me.Line8.Name = "Line8"
        Me.Line8.Size = New System.Drawing.Size(16, 1)
        Me.Line8.TabIndex = 43
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(184, 185)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(1, 59)
        Me.Line1.TabIndex = 44
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(208, 314)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "正規性なし"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(208, 273)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "正規性あり"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(312, 199)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(73, 16)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "等分散性なし"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(312, 162)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(73, 16)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "等分散性あり"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(208, 238)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "正規性なし"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(208, 178)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "正規性あり"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(137, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "量的データの検定"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(134, 202)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "対応"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(136, 215)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "なし"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(136, 296)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(25, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "あり"
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line2.Location = New System.Drawing.Point(169, 214)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(16, 1)
        Me.Line2.TabIndex = 45
        '
        'Line3
        '
        Me.Line3.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line3.Location = New System.Drawing.Point(168, 297)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(16, 1)
        Me.Line3.TabIndex = 46
        '
        'Line4
        '
        Me.Line4.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line4.Location = New System.Drawing.Point(96, 251)
        Me.Line4.Name = "Line4"
        Me.Line4.Size = New System.Drawing.Size(16, 1)
        Me.Line4.TabIndex = 47
        '
        'Line5
        '
        Me.Line5.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line5.Location = New System.Drawing.Point(111, 216)
        Me.Line5.Name = "Line5"
        Me.Line5.Size = New System.Drawing.Size(1, 81)
        Me.Line5.TabIndex = 48
        '
        'Line6
        '
        Me.Line6.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line6.Location = New System.Drawing.Point(112, 216)
        Me.Line6.Name = "Line6"
        Me.Line6.Size = New System.Drawing.Size(16, 1)
        Me.Line6.TabIndex = 49
        '
        'Line7
        '
        Me.Line7.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line7.Location = New System.Drawing.Point(112, 295)
        Me.Line7.Name = "Line7"
        Me.Line7.Size = New System.Drawing.Size(16, 1)
        Me.Line7.TabIndex = 50
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label16.Location = New System.Drawing.Point(280, 278)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(144, 1)
        Me.Label16.TabIndex = 51
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label19.Location = New System.Drawing.Point(184, 320)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(16, 1)
        Me.Label19.TabIndex = 54
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label20.Location = New System.Drawing.Point(280, 245)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(144, 1)
        Me.Label20.TabIndex = 55
        '
        'optData3
        '
        Me.optData3.Location = New System.Drawing.Point(26, 69)
        Me.optData3.Name = "optData3"
        Me.optData3.Size = New System.Drawing.Size(128, 16)
        Me.optData3.TabIndex = 58
        Me.optData3.Text = "対応のあるデータから"
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(26, 51)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(113, 16)
        Me.optData2.TabIndex = 57
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(26, 34)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(113, 16)
        Me.optData1.TabIndex = 56
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(134, 283)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(33, 13)
        Me.Label21.TabIndex = 59
        Me.Label21.Text = "対応"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(472, 41)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 60
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdAuto1
        '
        Me.cmdAuto1.Location = New System.Drawing.Point(125, 229)
        Me.cmdAuto1.Name = "cmdAuto1"
        Me.cmdAuto1.Size = New System.Drawing.Size(42, 23)
        Me.cmdAuto1.TabIndex = 61
        Me.cmdAuto1.Text = "自動"
        Me.cmdAuto1.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(202, 342)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(261, 12)
        Me.Label22.TabIndex = 62
        Me.Label22.Text = "「自動」の場合、正規性、等分散性は片側判定です。"
        '
        'BtnGraph
        '
        Me.BtnGraph.Location = New System.Drawing.Point(47, 262)
        Me.BtnGraph.Name = "BtnGraph"
        Me.BtnGraph.Size = New System.Drawing.Size(50, 23)
        Me.BtnGraph.TabIndex = 63
        Me.BtnGraph.Text = "グラフ"
        Me.BtnGraph.UseVisualStyleBackColor = True
        '
        'ChkSDev
        '
        Me.ChkSDev.AutoSize = True
        Me.ChkSDev.Location = New System.Drawing.Point(48, 291)
        Me.ChkSDev.Name = "ChkSDev"
        Me.ChkSDev.Size = New System.Drawing.Size(48, 16)
        Me.ChkSDev.TabIndex = 64
        Me.ChkSDev.Text = "偏差"
        Me.ChkSDev.UseVisualStyleBackColor = True
        '
        'cmdAuto2
        '
        Me.cmdAuto2.Location = New System.Drawing.Point(125, 312)
        Me.cmdAuto2.Name = "cmdAuto2"
        Me.cmdAuto2.Size = New System.Drawing.Size(42, 23)
        Me.cmdAuto2.TabIndex = 65
        Me.cmdAuto2.Text = "自動"
        Me.cmdAuto2.UseVisualStyleBackColor = True
        '
        'chkNext
        '
        Me.chkNext.AutoSize = True
        Me.chkNext.Checked = True
        Me.chkNext.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNext.Location = New System.Drawing.Point(125, 341)
        Me.chkNext.Name = "chkNext"
        Me.chkNext.Size = New System.Drawing.Size(48, 16)
        Me.chkNext.TabIndex = 66
        Me.chkNext.Text = "隣接"
        Me.chkNext.UseVisualStyleBackColor = True
        '
        'frmSt_Quant
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(567, 372)
        Me.Controls.Add(Me.chkNext)
        Me.Controls.Add(Me.cmdAuto2)
        Me.Controls.Add(Me.ChkSDev)
        Me.Controls.Add(Me.BtnGraph)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.cmdAuto1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.cmdQ2)
        Me.Controls.Add(Me.cmdQ1)
        Me.Controls.Add(Me.cmdFtest)
        Me.Controls.Add(Me.cmdNorm)
        Me.Controls.Add(Me.cmdQ7)
        Me.Controls.Add(Me.cmdQ6)
        Me.Controls.Add(Me.cmdQ5)
        Me.Controls.Add(Me.cmdQ3)
        Me.Controls.Add(Me.cmdQ4)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Line27)
        Me.Controls.Add(Me.Line26)
        Me.Controls.Add(Me.Line25)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Line24)
        Me.Controls.Add(Me.Line23)
        Me.Controls.Add(Me.Line22)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Line21)
        Me.Controls.Add(Me.Line19)
        Me.Controls.Add(Me.Line18)
        Me.Controls.Add(Me.Line17)
        Me.Controls.Add(Me.Line15)
        Me.Controls.Add(Me.Line14)
        Me.Controls.Add(Me.Line13)
        Me.Controls.Add(Me.Line12)
        Me.Controls.Add(Me.Line11)
        Me.Controls.Add(Me.Line10)
        Me.Controls.Add(Me.Line9)
        Me.Controls.Add(Me.Line8)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Line2)
        Me.Controls.Add(Me.Line3)
        Me.Controls.Add(Me.Line4)
        Me.Controls.Add(Me.Line5)
        Me.Controls.Add(Me.Line6)
        Me.Controls.Add(Me.Line7)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Quant"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
