<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStm_Quant2_New
#Region "Windows フォーム デザイナーで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    Public WithEvents cmdTo01 As System.Windows.Forms.Button
    Public WithEvents cmdCorrel As System.Windows.Forms.Button
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdQuant2 As System.Windows.Forms.Button
    Public WithEvents cmdScore As System.Windows.Forms.Button
    Public WithEvents txtGroup As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdTo01 = New System.Windows.Forms.Button()
        Me.cmdCorrel = New System.Windows.Forms.Button()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdQuant2 = New System.Windows.Forms.Button()
        Me.cmdScore = New System.Windows.Forms.Button()
        Me.txtGroup = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdQuant2b = New System.Windows.Forms.Button()
        Me.cmdScoreb = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.optDType1 = New System.Windows.Forms.RadioButton()
        Me.optDType2 = New System.Windows.Forms.RadioButton()
        Me.txtCat = New System.Windows.Forms.TextBox()
        Me.lblCat1 = New System.Windows.Forms.Label()
        Me.lblCat2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkRevy = New System.Windows.Forms.CheckBox()
        Me.chkRevx = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtStd = New System.Windows.Forms.TextBox()
        Me.cmdCScore = New System.Windows.Forms.Button()
        Me.cmdCQuant2 = New System.Windows.Forms.Button()
        Me.cmdAxis = New System.Windows.Forms.Button()
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox()
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkTarget = New System.Windows.Forms.CheckBox()
        Me.cmdNewPredict = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdTo01
        '
        Me.cmdTo01.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTo01.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTo01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTo01.Location = New System.Drawing.Point(201, 21)
        Me.cmdTo01.Name = "cmdTo01"
        Me.cmdTo01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTo01.Size = New System.Drawing.Size(89, 23)
        Me.cmdTo01.TabIndex = 21
        Me.cmdTo01.Text = "0/1型への変換"
        Me.cmdTo01.UseVisualStyleBackColor = False
        '
        'cmdCorrel
        '
        Me.cmdCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCorrel.Location = New System.Drawing.Point(12, 75)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCorrel.Size = New System.Drawing.Size(89, 23)
        Me.cmdCorrel.TabIndex = 23
        Me.cmdCorrel.Text = "アイテム重要性"
        Me.cmdCorrel.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(26, 77)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(105, 16)
        Me.optData2.TabIndex = 19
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
        Me.optData1.Location = New System.Drawing.Point(26, 55)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(113, 16)
        Me.optData1.TabIndex = 18
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(337, 21)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(71, 23)
        Me.cmdSet.TabIndex = 17
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdQuant2
        '
        Me.cmdQuant2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuant2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuant2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuant2.Location = New System.Drawing.Point(12, 18)
        Me.cmdQuant2.Name = "cmdQuant2"
        Me.cmdQuant2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuant2.Size = New System.Drawing.Size(89, 23)
        Me.cmdQuant2.TabIndex = 22
        Me.cmdQuant2.Text = "数量化Ⅱ類"
        Me.cmdQuant2.UseVisualStyleBackColor = False
        '
        'cmdScore
        '
        Me.cmdScore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScore.Location = New System.Drawing.Point(12, 45)
        Me.cmdScore.Name = "cmdScore"
        Me.cmdScore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScore.Size = New System.Drawing.Size(89, 24)
        Me.cmdScore.TabIndex = 24
        Me.cmdScore.Text = "判別得点"
        Me.cmdScore.UseVisualStyleBackColor = False
        '
        'txtGroup
        '
        Me.txtGroup.AcceptsReturn = True
        Me.txtGroup.BackColor = System.Drawing.SystemColors.Window
        Me.txtGroup.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGroup.Location = New System.Drawing.Point(48, 99)
        Me.txtGroup.MaxLength = 0
        Me.txtGroup.Name = "txtGroup"
        Me.txtGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGroup.Size = New System.Drawing.Size(41, 19)
        Me.txtGroup.TabIndex = 20
        Me.txtGroup.Text = "2"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(96, 15)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "数量化Ⅱ類"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(95, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(17, 16)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "群"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdQuant2)
        Me.GroupBox1.Controls.Add(Me.cmdScore)
        Me.GroupBox1.Controls.Add(Me.cmdCorrel)
        Me.GroupBox1.Location = New System.Drawing.Point(188, 55)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(114, 108)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2群"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdQuant2b)
        Me.GroupBox2.Controls.Add(Me.cmdScoreb)
        Me.GroupBox2.Location = New System.Drawing.Point(308, 55)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(114, 78)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "3群以上(2群も可)"
        '
        'cmdQuant2b
        '
        Me.cmdQuant2b.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuant2b.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuant2b.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuant2b.Location = New System.Drawing.Point(12, 18)
        Me.cmdQuant2b.Name = "cmdQuant2b"
        Me.cmdQuant2b.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuant2b.Size = New System.Drawing.Size(89, 23)
        Me.cmdQuant2b.TabIndex = 22
        Me.cmdQuant2b.Text = "数量化Ⅱ類"
        Me.cmdQuant2b.UseVisualStyleBackColor = False
        '
        'cmdScoreb
        '
        Me.cmdScoreb.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScoreb.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScoreb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScoreb.Location = New System.Drawing.Point(12, 45)
        Me.cmdScoreb.Name = "cmdScoreb"
        Me.cmdScoreb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScoreb.Size = New System.Drawing.Size(89, 24)
        Me.cmdScoreb.TabIndex = 24
        Me.cmdScoreb.Text = "判別得点"
        Me.cmdScoreb.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optDType1)
        Me.Frame1.Controls.Add(Me.optDType2)
        Me.Frame1.Controls.Add(Me.txtCat)
        Me.Frame1.Controls.Add(Me.lblCat1)
        Me.Frame1.Controls.Add(Me.lblCat2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(15, 122)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(158, 119)
        Me.Frame1.TabIndex = 32
        Me.Frame1.TabStop = False
        '
        'optDType1
        '
        Me.optDType1.BackColor = System.Drawing.SystemColors.Control
        Me.optDType1.Checked = True
        Me.optDType1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDType1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDType1.Location = New System.Drawing.Point(16, 15)
        Me.optDType1.Name = "optDType1"
        Me.optDType1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDType1.Size = New System.Drawing.Size(113, 15)
        Me.optDType1.TabIndex = 1
        Me.optDType1.TabStop = True
        Me.optDType1.Text = "分類名データから"
        Me.optDType1.UseVisualStyleBackColor = False
        '
        'optDType2
        '
        Me.optDType2.BackColor = System.Drawing.SystemColors.Control
        Me.optDType2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDType2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDType2.Location = New System.Drawing.Point(16, 37)
        Me.optDType2.Name = "optDType2"
        Me.optDType2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDType2.Size = New System.Drawing.Size(113, 16)
        Me.optDType2.TabIndex = 2
        Me.optDType2.TabStop = True
        Me.optDType2.Text = "0/1型データから"
        Me.optDType2.UseVisualStyleBackColor = False
        '
        'txtCat
        '
        Me.txtCat.AcceptsReturn = True
        Me.txtCat.BackColor = System.Drawing.SystemColors.Window
        Me.txtCat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCat.Enabled = False
        Me.txtCat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCat.Location = New System.Drawing.Point(32, 74)
        Me.txtCat.MaxLength = 0
        Me.txtCat.Name = "txtCat"
        Me.txtCat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCat.Size = New System.Drawing.Size(111, 19)
        Me.txtCat.TabIndex = 3
        '
        'lblCat1
        '
        Me.lblCat1.BackColor = System.Drawing.SystemColors.Control
        Me.lblCat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCat1.Enabled = False
        Me.lblCat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCat1.Location = New System.Drawing.Point(32, 59)
        Me.lblCat1.Name = "lblCat1"
        Me.lblCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCat1.Size = New System.Drawing.Size(120, 16)
        Me.lblCat1.TabIndex = 13
        Me.lblCat1.Text = "アイテム毎のカテゴリ数"
        '
        'lblCat2
        '
        Me.lblCat2.BackColor = System.Drawing.SystemColors.Control
        Me.lblCat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCat2.Enabled = False
        Me.lblCat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCat2.Location = New System.Drawing.Point(14, 96)
        Me.lblCat2.Name = "lblCat2"
        Me.lblCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCat2.Size = New System.Drawing.Size(136, 16)
        Me.lblCat2.TabIndex = 12
        Me.lblCat2.Text = "カンマ区切りで入力します。"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.chkRevy)
        Me.GroupBox3.Controls.Add(Me.chkRevx)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtStd)
        Me.GroupBox3.Controls.Add(Me.cmdCScore)
        Me.GroupBox3.Controls.Add(Me.cmdCQuant2)
        Me.GroupBox3.Controls.Add(Me.cmdAxis)
        Me.GroupBox3.Controls.Add(Me.cmbAxis2)
        Me.GroupBox3.Controls.Add(Me.cmbAxis1)
        Me.GroupBox3.Controls.Add(Me.cmdScat)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(188, 174)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(227, 138)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "正準形式"
        '
        'chkRevy
        '
        Me.chkRevy.AutoSize = True
        Me.chkRevy.Location = New System.Drawing.Point(139, 77)
        Me.chkRevy.Name = "chkRevy"
        Me.chkRevy.Size = New System.Drawing.Size(48, 16)
        Me.chkRevy.TabIndex = 26
        Me.chkRevy.Text = "反転"
        Me.chkRevy.UseVisualStyleBackColor = True
        '
        'chkRevx
        '
        Me.chkRevx.AutoSize = True
        Me.chkRevx.Location = New System.Drawing.Point(139, 53)
        Me.chkRevx.Name = "chkRevx"
        Me.chkRevx.Size = New System.Drawing.Size(48, 16)
        Me.chkRevx.TabIndex = 25
        Me.chkRevx.Text = "反転"
        Me.chkRevx.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(109, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "σ"
        '
        'txtStd
        '
        Me.txtStd.Location = New System.Drawing.Point(71, 105)
        Me.txtStd.Name = "txtStd"
        Me.txtStd.Size = New System.Drawing.Size(34, 19)
        Me.txtStd.TabIndex = 23
        Me.txtStd.Text = "1.5"
        '
        'cmdCScore
        '
        Me.cmdCScore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCScore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCScore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCScore.Location = New System.Drawing.Point(121, 18)
        Me.cmdCScore.Name = "cmdCScore"
        Me.cmdCScore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCScore.Size = New System.Drawing.Size(88, 23)
        Me.cmdCScore.TabIndex = 14
        Me.cmdCScore.Text = "判別得点"
        Me.cmdCScore.UseVisualStyleBackColor = False
        '
        'cmdCQuant2
        '
        Me.cmdCQuant2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCQuant2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCQuant2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCQuant2.Location = New System.Drawing.Point(13, 18)
        Me.cmdCQuant2.Name = "cmdCQuant2"
        Me.cmdCQuant2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCQuant2.Size = New System.Drawing.Size(92, 23)
        Me.cmdCQuant2.TabIndex = 13
        Me.cmdCQuant2.Text = "数量化Ⅱ類"
        Me.cmdCQuant2.UseVisualStyleBackColor = False
        '
        'cmdAxis
        '
        Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAxis.Location = New System.Drawing.Point(13, 102)
        Me.cmdAxis.Name = "cmdAxis"
        Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAxis.Size = New System.Drawing.Size(51, 23)
        Me.cmdAxis.TabIndex = 14
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
        '
        'cmbAxis2
        '
        Me.cmbAxis2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis2.Location = New System.Drawing.Point(35, 75)
        Me.cmbAxis2.Name = "cmbAxis2"
        Me.cmbAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis2.Size = New System.Drawing.Size(95, 20)
        Me.cmbAxis2.TabIndex = 16
        '
        'cmbAxis1
        '
        Me.cmbAxis1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis1.Location = New System.Drawing.Point(35, 51)
        Me.cmbAxis1.Name = "cmbAxis1"
        Me.cmbAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis1.Size = New System.Drawing.Size(95, 20)
        Me.cmbAxis1.TabIndex = 15
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(137, 102)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(72, 23)
        Me.cmdScat.TabIndex = 17
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(11, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(25, 16)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "y軸"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(11, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(25, 15)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "x軸"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 321)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(349, 12)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "2群の場合、正準形式とマハラノビス距離を用いた判別は同等になります。"
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(26, 255)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 52
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdNewPredict
        '
        Me.cmdNewPredict.Location = New System.Drawing.Point(74, 273)
        Me.cmdNewPredict.Name = "cmdNewPredict"
        Me.cmdNewPredict.Size = New System.Drawing.Size(84, 23)
        Me.cmdNewPredict.TabIndex = 51
        Me.cmdNewPredict.Text = "新データ予測"
        Me.cmdNewPredict.UseVisualStyleBackColor = True
        '
        'frmStm_Quant2_New
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 350)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdNewPredict)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdTo01)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.txtGroup)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Name = "frmStm_Quant2_New"
        Me.Text = "多変量解析"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdQuant2b As System.Windows.Forms.Button
    Public WithEvents cmdScoreb As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents optDType1 As System.Windows.Forms.RadioButton
    Public WithEvents optDType2 As System.Windows.Forms.RadioButton
    Public WithEvents txtCat As System.Windows.Forms.TextBox
    Public WithEvents lblCat1 As System.Windows.Forms.Label
    Public WithEvents lblCat2 As System.Windows.Forms.Label
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRevy As System.Windows.Forms.CheckBox
    Friend WithEvents chkRevx As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtStd As System.Windows.Forms.TextBox
    Public WithEvents cmdCScore As System.Windows.Forms.Button
    Public WithEvents cmdCQuant2 As System.Windows.Forms.Button
    Public WithEvents cmdAxis As System.Windows.Forms.Button
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNewPredict As System.Windows.Forms.Button
End Class
