<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCRText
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdCR = New System.Windows.Forms.Button
        Me.rdbAdjust0 = New System.Windows.Forms.RadioButton
        Me.rdbAdjust1 = New System.Windows.Forms.RadioButton
        Me.rdbAdjust2 = New System.Windows.Forms.RadioButton
        Me.cmdData = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtAAxis = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtAMin = New System.Windows.Forms.TextBox
        Me.txtAStep = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtAMax = New System.Windows.Forms.TextBox
        Me.rdbAuto2 = New System.Windows.Forms.RadioButton
        Me.rdbAnim1 = New System.Windows.Forms.RadioButton
        Me.chkAutoRev = New System.Windows.Forms.CheckBox
        Me.cmdStop = New System.Windows.Forms.Button
        Me.txtMinWord = New System.Windows.Forms.TextBox
        Me.cmdAnim = New System.Windows.Forms.Button
        Me.chkRev3 = New System.Windows.Forms.CheckBox
        Me.cmbAxis3 = New System.Windows.Forms.ComboBox
        Me.lblAxis3 = New System.Windows.Forms.Label
        Me.chk3D = New System.Windows.Forms.CheckBox
        Me.chkCol = New System.Windows.Forms.CheckBox
        Me.chkRow = New System.Windows.Forms.CheckBox
        Me.chkWeight = New System.Windows.Forms.CheckBox
        Me.chkRev2 = New System.Windows.Forms.CheckBox
        Me.chkRev1 = New System.Windows.Forms.CheckBox
        Me.cmdScat = New System.Windows.Forms.Button
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox
        Me.cmdAxis = New System.Windows.Forms.Button
        Me.lblAxis1 = New System.Windows.Forms.Label
        Me.lblAxis2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkNoTotal = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSellect = New System.Windows.Forms.TextBox
        Me.rdbSellect2 = New System.Windows.Forms.RadioButton
        Me.rdbSellect1 = New System.Windows.Forms.RadioButton
        Me.cmdCluster = New System.Windows.Forms.Button
        Me.lblAdjust = New System.Windows.Forms.Label
        Me.txtAdjust = New System.Windows.Forms.TextBox
        Me.frmPConnect = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdStData = New System.Windows.Forms.Button
        Me.cmdStat = New System.Windows.Forms.Button
        Me.cmdMatrix = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdCorrel = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtIVec = New System.Windows.Forms.TextBox
        Me.cmdSortData = New System.Windows.Forms.Button
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "テキストCR分析"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(444, 21)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(84, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdCR
        '
        Me.cmdCR.Location = New System.Drawing.Point(16, 174)
        Me.cmdCR.Name = "cmdCR"
        Me.cmdCR.Size = New System.Drawing.Size(122, 23)
        Me.cmdCR.TabIndex = 2
        Me.cmdCR.Text = "CR分析"
        Me.cmdCR.UseVisualStyleBackColor = True
        '
        'rdbAdjust0
        '
        Me.rdbAdjust0.AutoSize = True
        Me.rdbAdjust0.Location = New System.Drawing.Point(17, 18)
        Me.rdbAdjust0.Name = "rdbAdjust0"
        Me.rdbAdjust0.Size = New System.Drawing.Size(47, 16)
        Me.rdbAdjust0.TabIndex = 3
        Me.rdbAdjust0.Text = "実数"
        Me.rdbAdjust0.UseVisualStyleBackColor = True
        '
        'rdbAdjust1
        '
        Me.rdbAdjust1.AutoSize = True
        Me.rdbAdjust1.Checked = True
        Me.rdbAdjust1.Location = New System.Drawing.Point(17, 38)
        Me.rdbAdjust1.Name = "rdbAdjust1"
        Me.rdbAdjust1.Size = New System.Drawing.Size(67, 16)
        Me.rdbAdjust1.TabIndex = 4
        Me.rdbAdjust1.TabStop = True
        Me.rdbAdjust1.Text = "１重調整"
        Me.rdbAdjust1.UseVisualStyleBackColor = True
        '
        'rdbAdjust2
        '
        Me.rdbAdjust2.AutoSize = True
        Me.rdbAdjust2.Location = New System.Drawing.Point(17, 58)
        Me.rdbAdjust2.Name = "rdbAdjust2"
        Me.rdbAdjust2.Size = New System.Drawing.Size(67, 16)
        Me.rdbAdjust2.TabIndex = 5
        Me.rdbAdjust2.Text = "２重調整"
        Me.rdbAdjust2.UseVisualStyleBackColor = True
        '
        'cmdData
        '
        Me.cmdData.Location = New System.Drawing.Point(16, 145)
        Me.cmdData.Name = "cmdData"
        Me.cmdData.Size = New System.Drawing.Size(122, 23)
        Me.cmdData.TabIndex = 6
        Me.cmdData.Text = "データ出力"
        Me.cmdData.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbAdjust0)
        Me.GroupBox1.Controls.Add(Me.rdbAdjust1)
        Me.GroupBox1.Controls.Add(Me.rdbAdjust2)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(98, 87)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "調整法"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.txtAAxis)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.txtAMin)
        Me.Frame1.Controls.Add(Me.txtAStep)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.txtAMax)
        Me.Frame1.Controls.Add(Me.rdbAuto2)
        Me.Frame1.Controls.Add(Me.rdbAnim1)
        Me.Frame1.Controls.Add(Me.chkAutoRev)
        Me.Frame1.Controls.Add(Me.cmdStop)
        Me.Frame1.Controls.Add(Me.txtMinWord)
        Me.Frame1.Controls.Add(Me.cmdAnim)
        Me.Frame1.Controls.Add(Me.chkRev3)
        Me.Frame1.Controls.Add(Me.cmbAxis3)
        Me.Frame1.Controls.Add(Me.lblAxis3)
        Me.Frame1.Controls.Add(Me.chk3D)
        Me.Frame1.Controls.Add(Me.chkCol)
        Me.Frame1.Controls.Add(Me.chkRow)
        Me.Frame1.Controls.Add(Me.chkWeight)
        Me.Frame1.Controls.Add(Me.chkRev2)
        Me.Frame1.Controls.Add(Me.chkRev1)
        Me.Frame1.Controls.Add(Me.cmdScat)
        Me.Frame1.Controls.Add(Me.cmbAxis1)
        Me.Frame1.Controls.Add(Me.cmbAxis2)
        Me.Frame1.Controls.Add(Me.cmdAxis)
        Me.Frame1.Controls.Add(Me.lblAxis1)
        Me.Frame1.Controls.Add(Me.lblAxis2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(288, 50)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(255, 240)
        Me.Frame1.TabIndex = 13
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "グラフ表示"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(193, 191)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "軸"
        '
        'txtAAxis
        '
        Me.txtAAxis.Location = New System.Drawing.Point(212, 188)
        Me.txtAAxis.Name = "txtAAxis"
        Me.txtAAxis.Size = New System.Drawing.Size(29, 19)
        Me.txtAAxis.TabIndex = 33
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(172, 193)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(9, 12)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = ")"
        '
        'txtAMin
        '
        Me.txtAMin.Location = New System.Drawing.Point(140, 211)
        Me.txtAMin.Name = "txtAMin"
        Me.txtAMin.Size = New System.Drawing.Size(38, 19)
        Me.txtAMin.TabIndex = 32
        Me.txtAMin.Text = "30"
        '
        'txtAStep
        '
        Me.txtAStep.Location = New System.Drawing.Point(214, 212)
        Me.txtAStep.Name = "txtAStep"
        Me.txtAStep.Size = New System.Drawing.Size(26, 19)
        Me.txtAStep.TabIndex = 31
        Me.txtAStep.Text = "10"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(182, 214)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 12)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Step"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(123, 214)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "～"
        '
        'txtAMax
        '
        Me.txtAMax.Location = New System.Drawing.Point(80, 211)
        Me.txtAMax.Name = "txtAMax"
        Me.txtAMax.Size = New System.Drawing.Size(38, 19)
        Me.txtAMax.TabIndex = 28
        Me.txtAMax.Text = "500"
        '
        'rdbAuto2
        '
        Me.rdbAuto2.AutoSize = True
        Me.rdbAuto2.Location = New System.Drawing.Point(16, 212)
        Me.rdbAuto2.Name = "rdbAuto2"
        Me.rdbAuto2.Size = New System.Drawing.Size(47, 16)
        Me.rdbAuto2.TabIndex = 27
        Me.rdbAuto2.Text = "指定"
        Me.rdbAuto2.UseVisualStyleBackColor = True
        '
        'rdbAnim1
        '
        Me.rdbAnim1.AutoSize = True
        Me.rdbAnim1.Checked = True
        Me.rdbAnim1.Location = New System.Drawing.Point(16, 191)
        Me.rdbAnim1.Name = "rdbAnim1"
        Me.rdbAnim1.Size = New System.Drawing.Size(121, 16)
        Me.rdbAnim1.TabIndex = 19
        Me.rdbAnim1.TabStop = True
        Me.rdbAnim1.Text = "自動 （最大5000 ～"
        Me.rdbAnim1.UseVisualStyleBackColor = True
        '
        'chkAutoRev
        '
        Me.chkAutoRev.AutoSize = True
        Me.chkAutoRev.Checked = True
        Me.chkAutoRev.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoRev.Location = New System.Drawing.Point(38, 157)
        Me.chkAutoRev.Name = "chkAutoRev"
        Me.chkAutoRev.Size = New System.Drawing.Size(72, 16)
        Me.chkAutoRev.TabIndex = 26
        Me.chkAutoRev.Text = "反転自動"
        Me.chkAutoRev.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(204, 157)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(37, 23)
        Me.cmdStop.TabIndex = 25
        Me.cmdStop.Text = "停止"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'txtMinWord
        '
        Me.txtMinWord.Location = New System.Drawing.Point(140, 188)
        Me.txtMinWord.Name = "txtMinWord"
        Me.txtMinWord.Size = New System.Drawing.Size(29, 19)
        Me.txtMinWord.TabIndex = 15
        Me.txtMinWord.Text = "30"
        '
        'cmdAnim
        '
        Me.cmdAnim.Location = New System.Drawing.Point(124, 157)
        Me.cmdAnim.Name = "cmdAnim"
        Me.cmdAnim.Size = New System.Drawing.Size(78, 23)
        Me.cmdAnim.TabIndex = 23
        Me.cmdAnim.Text = "アニメーション"
        Me.cmdAnim.UseVisualStyleBackColor = True
        '
        'chkRev3
        '
        Me.chkRev3.AutoSize = True
        Me.chkRev3.Enabled = False
        Me.chkRev3.Location = New System.Drawing.Point(157, 72)
        Me.chkRev3.Name = "chkRev3"
        Me.chkRev3.Size = New System.Drawing.Size(48, 16)
        Me.chkRev3.TabIndex = 22
        Me.chkRev3.Text = "反転"
        Me.chkRev3.UseVisualStyleBackColor = True
        '
        'cmbAxis3
        '
        Me.cmbAxis3.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis3.Enabled = False
        Me.cmbAxis3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis3.Location = New System.Drawing.Point(38, 68)
        Me.cmbAxis3.Name = "cmbAxis3"
        Me.cmbAxis3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis3.Size = New System.Drawing.Size(98, 20)
        Me.cmbAxis3.TabIndex = 20
        '
        'lblAxis3
        '
        Me.lblAxis3.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis3.Enabled = False
        Me.lblAxis3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis3.Location = New System.Drawing.Point(14, 70)
        Me.lblAxis3.Name = "lblAxis3"
        Me.lblAxis3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis3.Size = New System.Drawing.Size(25, 16)
        Me.lblAxis3.TabIndex = 21
        Me.lblAxis3.Text = "z軸"
        '
        'chk3D
        '
        Me.chk3D.AutoSize = True
        Me.chk3D.Location = New System.Drawing.Point(100, 100)
        Me.chk3D.Name = "chk3D"
        Me.chk3D.Size = New System.Drawing.Size(38, 16)
        Me.chk3D.TabIndex = 19
        Me.chk3D.Text = "3D"
        Me.chk3D.UseVisualStyleBackColor = True
        '
        'chkCol
        '
        Me.chkCol.AutoSize = True
        Me.chkCol.Checked = True
        Me.chkCol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCol.Location = New System.Drawing.Point(80, 124)
        Me.chkCol.Name = "chkCol"
        Me.chkCol.Size = New System.Drawing.Size(36, 16)
        Me.chkCol.TabIndex = 18
        Me.chkCol.Text = "列"
        Me.chkCol.UseVisualStyleBackColor = True
        '
        'chkRow
        '
        Me.chkRow.AutoSize = True
        Me.chkRow.Checked = True
        Me.chkRow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRow.Location = New System.Drawing.Point(38, 124)
        Me.chkRow.Name = "chkRow"
        Me.chkRow.Size = New System.Drawing.Size(36, 16)
        Me.chkRow.TabIndex = 17
        Me.chkRow.Text = "行"
        Me.chkRow.UseVisualStyleBackColor = True
        '
        'chkWeight
        '
        Me.chkWeight.AutoSize = True
        Me.chkWeight.Checked = True
        Me.chkWeight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeight.Location = New System.Drawing.Point(157, 100)
        Me.chkWeight.Name = "chkWeight"
        Me.chkWeight.Size = New System.Drawing.Size(71, 16)
        Me.chkWeight.TabIndex = 16
        Me.chkWeight.Text = "相関重み"
        Me.chkWeight.UseVisualStyleBackColor = True
        '
        'chkRev2
        '
        Me.chkRev2.AutoSize = True
        Me.chkRev2.Location = New System.Drawing.Point(157, 50)
        Me.chkRev2.Name = "chkRev2"
        Me.chkRev2.Size = New System.Drawing.Size(48, 16)
        Me.chkRev2.TabIndex = 15
        Me.chkRev2.Text = "反転"
        Me.chkRev2.UseVisualStyleBackColor = True
        '
        'chkRev1
        '
        Me.chkRev1.AutoSize = True
        Me.chkRev1.Location = New System.Drawing.Point(157, 28)
        Me.chkRev1.Name = "chkRev1"
        Me.chkRev1.Size = New System.Drawing.Size(48, 16)
        Me.chkRev1.TabIndex = 14
        Me.chkRev1.Text = "反転"
        Me.chkRev1.UseVisualStyleBackColor = True
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(125, 122)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(116, 23)
        Me.cmdScat.TabIndex = 10
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'cmbAxis1
        '
        Me.cmbAxis1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis1.Location = New System.Drawing.Point(38, 24)
        Me.cmbAxis1.Name = "cmbAxis1"
        Me.cmbAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis1.Size = New System.Drawing.Size(98, 20)
        Me.cmbAxis1.TabIndex = 8
        '
        'cmbAxis2
        '
        Me.cmbAxis2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis2.Location = New System.Drawing.Point(38, 46)
        Me.cmbAxis2.Name = "cmbAxis2"
        Me.cmbAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis2.Size = New System.Drawing.Size(98, 20)
        Me.cmbAxis2.TabIndex = 9
        '
        'cmdAxis
        '
        Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAxis.Location = New System.Drawing.Point(38, 96)
        Me.cmdAxis.Name = "cmdAxis"
        Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAxis.Size = New System.Drawing.Size(56, 22)
        Me.cmdAxis.TabIndex = 7
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
        '
        'lblAxis1
        '
        Me.lblAxis1.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis1.Location = New System.Drawing.Point(14, 26)
        Me.lblAxis1.Name = "lblAxis1"
        Me.lblAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis1.Size = New System.Drawing.Size(25, 16)
        Me.lblAxis1.TabIndex = 13
        Me.lblAxis1.Text = "x軸"
        '
        'lblAxis2
        '
        Me.lblAxis2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis2.Location = New System.Drawing.Point(14, 48)
        Me.lblAxis2.Name = "lblAxis2"
        Me.lblAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis2.Size = New System.Drawing.Size(25, 16)
        Me.lblAxis2.TabIndex = 12
        Me.lblAxis2.Text = "y軸"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkNoTotal)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtSellect)
        Me.GroupBox2.Controls.Add(Me.rdbSellect2)
        Me.GroupBox2.Controls.Add(Me.rdbSellect1)
        Me.GroupBox2.Location = New System.Drawing.Point(126, 50)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(147, 62)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "語数"
        '
        'chkNoTotal
        '
        Me.chkNoTotal.AutoSize = True
        Me.chkNoTotal.Location = New System.Drawing.Point(81, 19)
        Me.chkNoTotal.Name = "chkNoTotal"
        Me.chkNoTotal.Size = New System.Drawing.Size(60, 16)
        Me.chkNoTotal.TabIndex = 19
        Me.chkNoTotal.Text = "配置順"
        Me.chkNoTotal.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(115, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "語"
        '
        'txtSellect
        '
        Me.txtSellect.Location = New System.Drawing.Point(70, 37)
        Me.txtSellect.Name = "txtSellect"
        Me.txtSellect.Size = New System.Drawing.Size(41, 19)
        Me.txtSellect.TabIndex = 6
        Me.txtSellect.Text = "100"
        '
        'rdbSellect2
        '
        Me.rdbSellect2.AutoSize = True
        Me.rdbSellect2.Checked = True
        Me.rdbSellect2.Location = New System.Drawing.Point(17, 38)
        Me.rdbSellect2.Name = "rdbSellect2"
        Me.rdbSellect2.Size = New System.Drawing.Size(47, 16)
        Me.rdbSellect2.TabIndex = 5
        Me.rdbSellect2.TabStop = True
        Me.rdbSellect2.Text = "指定"
        Me.rdbSellect2.UseVisualStyleBackColor = True
        '
        'rdbSellect1
        '
        Me.rdbSellect1.AutoSize = True
        Me.rdbSellect1.Location = New System.Drawing.Point(17, 18)
        Me.rdbSellect1.Name = "rdbSellect1"
        Me.rdbSellect1.Size = New System.Drawing.Size(52, 16)
        Me.rdbSellect1.TabIndex = 4
        Me.rdbSellect1.Text = "すべて"
        Me.rdbSellect1.UseVisualStyleBackColor = True
        '
        'cmdCluster
        '
        Me.cmdCluster.Location = New System.Drawing.Point(151, 174)
        Me.cmdCluster.Name = "cmdCluster"
        Me.cmdCluster.Size = New System.Drawing.Size(122, 23)
        Me.cmdCluster.TabIndex = 15
        Me.cmdCluster.Text = "クラスター用データ"
        Me.cmdCluster.UseVisualStyleBackColor = True
        '
        'lblAdjust
        '
        Me.lblAdjust.AutoSize = True
        Me.lblAdjust.Location = New System.Drawing.Point(141, 120)
        Me.lblAdjust.Name = "lblAdjust"
        Me.lblAdjust.Size = New System.Drawing.Size(41, 12)
        Me.lblAdjust.TabIndex = 16
        Me.lblAdjust.Text = "調整数"
        '
        'txtAdjust
        '
        Me.txtAdjust.Location = New System.Drawing.Point(185, 117)
        Me.txtAdjust.Name = "txtAdjust"
        Me.txtAdjust.Size = New System.Drawing.Size(43, 19)
        Me.txtAdjust.TabIndex = 17
        Me.txtAdjust.Text = "1000"
        '
        'frmPConnect
        '
        Me.frmPConnect.Location = New System.Drawing.Point(151, 145)
        Me.frmPConnect.Name = "frmPConnect"
        Me.frmPConnect.Size = New System.Drawing.Size(122, 23)
        Me.frmPConnect.TabIndex = 18
        Me.frmPConnect.Text = "単語数比較ツールへ"
        Me.frmPConnect.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'cmdStData
        '
        Me.cmdStData.Location = New System.Drawing.Point(15, 18)
        Me.cmdStData.Name = "cmdStData"
        Me.cmdStData.Size = New System.Drawing.Size(106, 23)
        Me.cmdStData.TabIndex = 19
        Me.cmdStData.Text = "基準値出力"
        Me.cmdStData.UseVisualStyleBackColor = True
        '
        'cmdStat
        '
        Me.cmdStat.Location = New System.Drawing.Point(135, 20)
        Me.cmdStat.Name = "cmdStat"
        Me.cmdStat.Size = New System.Drawing.Size(106, 23)
        Me.cmdStat.TabIndex = 20
        Me.cmdStat.Text = "データ統計量"
        Me.cmdStat.UseVisualStyleBackColor = True
        '
        'cmdMatrix
        '
        Me.cmdMatrix.Location = New System.Drawing.Point(15, 80)
        Me.cmdMatrix.Name = "cmdMatrix"
        Me.cmdMatrix.Size = New System.Drawing.Size(105, 23)
        Me.cmdMatrix.TabIndex = 21
        Me.cmdMatrix.Text = "基準値行列"
        Me.cmdMatrix.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdCorrel)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtIVec)
        Me.GroupBox3.Controls.Add(Me.cmdSortData)
        Me.GroupBox3.Controls.Add(Me.cmdStData)
        Me.GroupBox3.Controls.Add(Me.cmdMatrix)
        Me.GroupBox3.Controls.Add(Me.cmdStat)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 205)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(255, 112)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "データ解析"
        '
        'cmdCorrel
        '
        Me.cmdCorrel.Location = New System.Drawing.Point(15, 50)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.Size = New System.Drawing.Size(106, 23)
        Me.cmdCorrel.TabIndex = 27
        Me.cmdCorrel.Text = "統計量間相関"
        Me.cmdCorrel.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(137, 78)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "第"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(187, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "主成分順"
        '
        'txtIVec
        '
        Me.txtIVec.Location = New System.Drawing.Point(157, 75)
        Me.txtIVec.Name = "txtIVec"
        Me.txtIVec.Size = New System.Drawing.Size(26, 19)
        Me.txtIVec.TabIndex = 24
        Me.txtIVec.Text = "1"
        '
        'cmdSortData
        '
        Me.cmdSortData.Location = New System.Drawing.Point(135, 49)
        Me.cmdSortData.Name = "cmdSortData"
        Me.cmdSortData.Size = New System.Drawing.Size(105, 23)
        Me.cmdSortData.TabIndex = 23
        Me.cmdSortData.Text = "基準値ソート"
        Me.cmdSortData.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(368, 20)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(60, 23)
        Me.cmdExplain.TabIndex = 23
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(298, 300)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(219, 12)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "注）記号 aii, ηs 等については「解説」を参照"
        '
        'frmCRText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 330)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.frmPConnect)
        Me.Controls.Add(Me.txtAdjust)
        Me.Controls.Add(Me.cmdCluster)
        Me.Controls.Add(Me.lblAdjust)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdData)
        Me.Controls.Add(Me.cmdCR)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmCRText"
        Me.Text = "多変量解析"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdCR As System.Windows.Forms.Button
    Friend WithEvents rdbAdjust0 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAdjust1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAdjust2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdData As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents txtMinWord As System.Windows.Forms.TextBox
    Friend WithEvents cmdAnim As System.Windows.Forms.Button
    Friend WithEvents chkRev3 As System.Windows.Forms.CheckBox
    Public WithEvents cmbAxis3 As System.Windows.Forms.ComboBox
    Public WithEvents lblAxis3 As System.Windows.Forms.Label
    Friend WithEvents chk3D As System.Windows.Forms.CheckBox
    Friend WithEvents chkCol As System.Windows.Forms.CheckBox
    Friend WithEvents chkRow As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeight As System.Windows.Forms.CheckBox
    Friend WithEvents chkRev2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRev1 As System.Windows.Forms.CheckBox
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Public WithEvents cmdAxis As System.Windows.Forms.Button
    Public WithEvents lblAxis1 As System.Windows.Forms.Label
    Public WithEvents lblAxis2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSellect As System.Windows.Forms.TextBox
    Friend WithEvents rdbSellect2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSellect1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCluster As System.Windows.Forms.Button
    Friend WithEvents lblAdjust As System.Windows.Forms.Label
    Friend WithEvents txtAdjust As System.Windows.Forms.TextBox
    Friend WithEvents frmPConnect As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents chkAutoRev As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAMin As System.Windows.Forms.TextBox
    Friend WithEvents txtAStep As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAMax As System.Windows.Forms.TextBox
    Friend WithEvents rdbAuto2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAnim1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtAAxis As System.Windows.Forms.TextBox
    Friend WithEvents chkNoTotal As System.Windows.Forms.CheckBox
    Friend WithEvents cmdStData As System.Windows.Forms.Button
    Friend WithEvents cmdStat As System.Windows.Forms.Button
    Friend WithEvents cmdMatrix As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtIVec As System.Windows.Forms.TextBox
    Friend WithEvents cmdSortData As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdCorrel As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
