<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInventory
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtStCost = New System.Windows.Forms.TextBox
        Me.txtOdCost = New System.Windows.Forms.TextBox
        Me.txtLeadMean = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtLeadRisk = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtFreq = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtOStart = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtMesure = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.chkSeed = New System.Windows.Forms.CheckBox
        Me.txtInitInvent = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdSimuration = New System.Windows.Forms.Button
        Me.txtPeriod = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.rdbPoisson = New System.Windows.Forms.RadioButton
        Me.rdbNorm = New System.Windows.Forms.RadioButton
        Me.rdbQOrder = New System.Windows.Forms.RadioButton
        Me.rdbPOrder = New System.Windows.Forms.RadioButton
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtLeadStd = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtDemMean = New System.Windows.Forms.TextBox
        Me.txtDemStd = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtQOrder = New System.Windows.Forms.TextBox
        Me.txtROrder = New System.Windows.Forms.TextBox
        Me.cmdDispData = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDayNo = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtDemRisk = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdBOutput = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtDPage = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.rdbFile = New System.Windows.Forms.RadioButton
        Me.rdbScreen = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.chkIntermit = New System.Windows.Forms.CheckBox
        Me.txtIntermit = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.chkEcomode = New System.Windows.Forms.CheckBox
        Me.txtCol = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtDec = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(18, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "在庫管理"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 214)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "調達平均*"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(37, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "保管費用"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "発注費用"
        '
        'txtStCost
        '
        Me.txtStCost.Location = New System.Drawing.Point(114, 43)
        Me.txtStCost.Name = "txtStCost"
        Me.txtStCost.Size = New System.Drawing.Size(53, 19)
        Me.txtStCost.TabIndex = 4
        '
        'txtOdCost
        '
        Me.txtOdCost.Location = New System.Drawing.Point(114, 64)
        Me.txtOdCost.Name = "txtOdCost"
        Me.txtOdCost.Size = New System.Drawing.Size(53, 19)
        Me.txtOdCost.TabIndex = 5
        '
        'txtLeadMean
        '
        Me.txtLeadMean.Location = New System.Drawing.Point(114, 211)
        Me.txtLeadMean.Name = "txtLeadMean"
        Me.txtLeadMean.Size = New System.Drawing.Size(53, 19)
        Me.txtLeadMean.TabIndex = 6
        Me.txtLeadMean.Text = "7"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 260)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "調達危険率"
        '
        'txtLeadRisk
        '
        Me.txtLeadRisk.Location = New System.Drawing.Point(115, 257)
        Me.txtLeadRisk.Name = "txtLeadRisk"
        Me.txtLeadRisk.Size = New System.Drawing.Size(29, 19)
        Me.txtLeadRisk.TabIndex = 8
        Me.txtLeadRisk.Text = "5"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFreq)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.txtOStart)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.txtMesure)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.chkSeed)
        Me.GroupBox1.Controls.Add(Me.txtInitInvent)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.txtSeed)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmdSimuration)
        Me.GroupBox1.Controls.Add(Me.txtPeriod)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Location = New System.Drawing.Point(200, 178)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 149)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "シミュレーション"
        '
        'txtFreq
        '
        Me.txtFreq.Location = New System.Drawing.Point(19, 36)
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.Size = New System.Drawing.Size(49, 19)
        Me.txtFreq.TabIndex = 41
        Me.txtFreq.Text = "1"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(17, 21)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(53, 12)
        Me.Label29.TabIndex = 40
        Me.Label29.Text = "実行回数"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(189, 79)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(29, 12)
        Me.Label28.TabIndex = 39
        Me.Label28.Text = "日目"
        '
        'txtOStart
        '
        Me.txtOStart.Location = New System.Drawing.Point(151, 76)
        Me.txtOStart.Name = "txtOStart"
        Me.txtOStart.Size = New System.Drawing.Size(32, 19)
        Me.txtOStart.TabIndex = 38
        Me.txtOStart.Text = "0"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(149, 61)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(89, 12)
        Me.Label27.TabIndex = 37
        Me.Label27.Text = "初期発注（定期）"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(191, 38)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 12)
        Me.Label26.TabIndex = 36
        Me.Label26.Text = "つに１つ"
        '
        'txtMesure
        '
        Me.txtMesure.Location = New System.Drawing.Point(153, 36)
        Me.txtMesure.Name = "txtMesure"
        Me.txtMesure.Size = New System.Drawing.Size(32, 19)
        Me.txtMesure.TabIndex = 35
        Me.txtMesure.Text = "5"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(149, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(53, 12)
        Me.Label25.TabIndex = 34
        Me.Label25.Text = "横軸目盛"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(88, 114)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 33
        Me.chkSeed.Text = "自動"
        '
        'txtInitInvent
        '
        Me.txtInitInvent.Location = New System.Drawing.Point(77, 76)
        Me.txtInitInvent.Name = "txtInitInvent"
        Me.txtInitInvent.Size = New System.Drawing.Size(53, 19)
        Me.txtInitInvent.TabIndex = 19
        Me.txtInitInvent.Text = "300"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(77, 61)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(53, 12)
        Me.Label22.TabIndex = 18
        Me.Label22.Text = "初期在庫"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(47, 111)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 16
        Me.txtSeed.Text = "1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 115)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 12)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Seed"
        '
        'cmdSimuration
        '
        Me.cmdSimuration.Location = New System.Drawing.Point(144, 109)
        Me.cmdSimuration.Name = "cmdSimuration"
        Me.cmdSimuration.Size = New System.Drawing.Size(85, 23)
        Me.cmdSimuration.TabIndex = 14
        Me.cmdSimuration.Text = "実行"
        Me.cmdSimuration.UseVisualStyleBackColor = True
        '
        'txtPeriod
        '
        Me.txtPeriod.Location = New System.Drawing.Point(20, 76)
        Me.txtPeriod.Name = "txtPeriod"
        Me.txtPeriod.Size = New System.Drawing.Size(49, 19)
        Me.txtPeriod.TabIndex = 13
        Me.txtPeriod.Text = "30"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "実行期間"
        '
        'rdbPoisson
        '
        Me.rdbPoisson.AutoSize = True
        Me.rdbPoisson.Location = New System.Drawing.Point(317, 392)
        Me.rdbPoisson.Name = "rdbPoisson"
        Me.rdbPoisson.Size = New System.Drawing.Size(84, 16)
        Me.rdbPoisson.TabIndex = 43
        Me.rdbPoisson.TabStop = True
        Me.rdbPoisson.Text = "ポアソン分布"
        Me.rdbPoisson.UseVisualStyleBackColor = True
        '
        'rdbNorm
        '
        Me.rdbNorm.AutoSize = True
        Me.rdbNorm.Checked = True
        Me.rdbNorm.Location = New System.Drawing.Point(240, 392)
        Me.rdbNorm.Name = "rdbNorm"
        Me.rdbNorm.Size = New System.Drawing.Size(71, 16)
        Me.rdbNorm.TabIndex = 42
        Me.rdbNorm.TabStop = True
        Me.rdbNorm.Text = "正規分布"
        Me.rdbNorm.UseVisualStyleBackColor = True
        '
        'rdbQOrder
        '
        Me.rdbQOrder.AutoSize = True
        Me.rdbQOrder.Checked = True
        Me.rdbQOrder.Location = New System.Drawing.Point(12, 19)
        Me.rdbQOrder.Name = "rdbQOrder"
        Me.rdbQOrder.Size = New System.Drawing.Size(95, 16)
        Me.rdbQOrder.TabIndex = 10
        Me.rdbQOrder.TabStop = True
        Me.rdbQOrder.Text = "定量（発注点）"
        Me.rdbQOrder.UseVisualStyleBackColor = True
        '
        'rdbPOrder
        '
        Me.rdbPOrder.AutoSize = True
        Me.rdbPOrder.Location = New System.Drawing.Point(12, 38)
        Me.rdbPOrder.Name = "rdbPOrder"
        Me.rdbPOrder.Size = New System.Drawing.Size(47, 16)
        Me.rdbPOrder.TabIndex = 11
        Me.rdbPOrder.TabStop = True
        Me.rdbPOrder.Text = "定期"
        Me.rdbPOrder.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(380, 12)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 15
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(37, 235)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "調達偏差"
        '
        'txtLeadStd
        '
        Me.txtLeadStd.Location = New System.Drawing.Point(114, 232)
        Me.txtLeadStd.Name = "txtLeadStd"
        Me.txtLeadStd.Size = New System.Drawing.Size(53, 19)
        Me.txtLeadStd.TabIndex = 17
        Me.txtLeadStd.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(37, 94)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 12)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "出庫平均*"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(36, 116)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 12)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "出庫偏差*"
        '
        'txtDemMean
        '
        Me.txtDemMean.Location = New System.Drawing.Point(114, 91)
        Me.txtDemMean.Name = "txtDemMean"
        Me.txtDemMean.Size = New System.Drawing.Size(53, 19)
        Me.txtDemMean.TabIndex = 21
        Me.txtDemMean.Text = "20"
        '
        'txtDemStd
        '
        Me.txtDemStd.Location = New System.Drawing.Point(114, 113)
        Me.txtDemStd.Name = "txtDemStd"
        Me.txtDemStd.Size = New System.Drawing.Size(53, 19)
        Me.txtDemStd.TabIndex = 22
        Me.txtDemStd.Text = "5"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(96, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 16)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "["
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(96, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(13, 16)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "["
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(173, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(13, 16)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "]"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(173, 67)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(13, 16)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "]"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(49, 141)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(41, 12)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "発注量"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(37, 162)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 12)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "発注間隔"
        '
        'txtQOrder
        '
        Me.txtQOrder.Location = New System.Drawing.Point(114, 138)
        Me.txtQOrder.Name = "txtQOrder"
        Me.txtQOrder.Size = New System.Drawing.Size(53, 19)
        Me.txtQOrder.TabIndex = 29
        Me.txtQOrder.Text = "200"
        '
        'txtROrder
        '
        Me.txtROrder.Location = New System.Drawing.Point(114, 159)
        Me.txtROrder.Name = "txtROrder"
        Me.txtROrder.Size = New System.Drawing.Size(53, 19)
        Me.txtROrder.TabIndex = 30
        Me.txtROrder.Text = "10"
        '
        'cmdDispData
        '
        Me.cmdDispData.Location = New System.Drawing.Point(363, 141)
        Me.cmdDispData.Name = "cmdDispData"
        Me.cmdDispData.Size = New System.Drawing.Size(97, 23)
        Me.cmdDispData.TabIndex = 31
        Me.cmdDispData.Text = "在庫データ出力"
        Me.cmdDispData.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(150, 260)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(11, 12)
        Me.Label18.TabIndex = 32
        Me.Label18.Text = "%"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 12)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "出庫記載単位*"
        '
        'txtDayNo
        '
        Me.txtDayNo.Location = New System.Drawing.Point(102, 12)
        Me.txtDayNo.Name = "txtDayNo"
        Me.txtDayNo.Size = New System.Drawing.Size(25, 19)
        Me.txtDayNo.TabIndex = 34
        Me.txtDayNo.Text = "1"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(133, 15)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 12)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "日合計"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(149, 191)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(11, 12)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "%"
        '
        'txtDemRisk
        '
        Me.txtDemRisk.Location = New System.Drawing.Point(114, 188)
        Me.txtDemRisk.Name = "txtDemRisk"
        Me.txtDemRisk.Size = New System.Drawing.Size(29, 19)
        Me.txtDemRisk.TabIndex = 37
        Me.txtDemRisk.Text = "5"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(24, 191)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(71, 12)
        Me.Label21.TabIndex = 36
        Me.Label21.Text = "欠品危険率*"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbQOrder)
        Me.GroupBox2.Controls.Add(Me.rdbPOrder)
        Me.GroupBox2.Location = New System.Drawing.Point(344, 43)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(116, 60)
        Me.GroupBox2.TabIndex = 39
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "発注方式"
        '
        'cmdBOutput
        '
        Me.cmdBOutput.Location = New System.Drawing.Point(265, 141)
        Me.cmdBOutput.Name = "cmdBOutput"
        Me.cmdBOutput.Size = New System.Drawing.Size(92, 23)
        Me.cmdBOutput.TabIndex = 40
        Me.cmdBOutput.Text = "基本入力書式"
        Me.cmdBOutput.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.txtDPage)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.rdbFile)
        Me.GroupBox3.Controls.Add(Me.rdbScreen)
        Me.GroupBox3.Location = New System.Drawing.Point(200, 43)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(138, 81)
        Me.GroupBox3.TabIndex = 41
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "データ"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(103, 56)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(29, 12)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "頁目"
        '
        'txtDPage
        '
        Me.txtDPage.Location = New System.Drawing.Point(76, 53)
        Me.txtDPage.Name = "txtDPage"
        Me.txtDPage.Size = New System.Drawing.Size(25, 19)
        Me.txtDPage.TabIndex = 3
        Me.txtDPage.Text = "2"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(13, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(57, 12)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "出庫データ"
        '
        'rdbFile
        '
        Me.rdbFile.AutoSize = True
        Me.rdbFile.Location = New System.Drawing.Point(15, 37)
        Me.rdbFile.Name = "rdbFile"
        Me.rdbFile.Size = New System.Drawing.Size(75, 16)
        Me.rdbFile.TabIndex = 1
        Me.rdbFile.Text = "ファイルから"
        Me.rdbFile.UseVisualStyleBackColor = True
        '
        'rdbScreen
        '
        Me.rdbScreen.AutoSize = True
        Me.rdbScreen.Checked = True
        Me.rdbScreen.Location = New System.Drawing.Point(15, 17)
        Me.rdbScreen.Name = "rdbScreen"
        Me.rdbScreen.Size = New System.Drawing.Size(76, 16)
        Me.rdbScreen.TabIndex = 0
        Me.rdbScreen.TabStop = True
        Me.rdbScreen.Text = "メニューから"
        Me.rdbScreen.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label30)
        Me.GroupBox4.Controls.Add(Me.chkIntermit)
        Me.GroupBox4.Controls.Add(Me.txtIntermit)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.txtDayNo)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 275)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(182, 63)
        Me.GroupBox4.TabIndex = 42
        Me.GroupBox4.TabStop = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(85, 40)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(41, 12)
        Me.Label30.TabIndex = 43
        Me.Label30.Text = "出庫率"
        '
        'chkIntermit
        '
        Me.chkIntermit.AutoSize = True
        Me.chkIntermit.Location = New System.Drawing.Point(11, 39)
        Me.chkIntermit.Name = "chkIntermit"
        Me.chkIntermit.Size = New System.Drawing.Size(72, 16)
        Me.chkIntermit.TabIndex = 43
        Me.chkIntermit.Text = "間欠出庫"
        Me.chkIntermit.UseVisualStyleBackColor = True
        '
        'txtIntermit
        '
        Me.txtIntermit.Location = New System.Drawing.Point(132, 36)
        Me.txtIntermit.Name = "txtIntermit"
        Me.txtIntermit.Size = New System.Drawing.Size(38, 19)
        Me.txtIntermit.TabIndex = 43
        Me.txtIntermit.Text = "0.1"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(15, 343)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(340, 12)
        Me.Label31.TabIndex = 43
        Me.Label31.Text = "注）間欠需要の出庫平均と偏差（メニュー）は出庫なしの日を除きます。"
        '
        'chkEcomode
        '
        Me.chkEcomode.AutoSize = True
        Me.chkEcomode.Location = New System.Drawing.Point(346, 112)
        Me.chkEcomode.Name = "chkEcomode"
        Me.chkEcomode.Size = New System.Drawing.Size(117, 16)
        Me.chkEcomode.TabIndex = 44
        Me.chkEcomode.Text = "経済的極値を利用"
        Me.chkEcomode.UseVisualStyleBackColor = True
        '
        'txtCol
        '
        Me.txtCol.Location = New System.Drawing.Point(208, 143)
        Me.txtCol.Name = "txtCol"
        Me.txtCol.Size = New System.Drawing.Size(29, 19)
        Me.txtCol.TabIndex = 45
        Me.txtCol.Text = "5"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(241, 146)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(17, 12)
        Me.Label32.TabIndex = 46
        Me.Label32.Text = "列"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(362, 343)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(65, 12)
        Me.Label33.TabIndex = 47
        Me.Label33.Text = "小数点以下"
        '
        'txtDec
        '
        Me.txtDec.Location = New System.Drawing.Point(433, 340)
        Me.txtDec.Name = "txtDec"
        Me.txtDec.Size = New System.Drawing.Size(27, 19)
        Me.txtDec.TabIndex = 48
        Me.txtDec.Text = "0"
        '
        'frmInventory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(483, 370)
        Me.Controls.Add(Me.txtDec)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.txtCol)
        Me.Controls.Add(Me.rdbPoisson)
        Me.Controls.Add(Me.chkEcomode)
        Me.Controls.Add(Me.rdbNorm)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdBOutput)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtDemRisk)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.cmdDispData)
        Me.Controls.Add(Me.txtROrder)
        Me.Controls.Add(Me.txtQOrder)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtDemStd)
        Me.Controls.Add(Me.txtDemMean)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtLeadStd)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtLeadRisk)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtLeadMean)
        Me.Controls.Add(Me.txtOdCost)
        Me.Controls.Add(Me.txtStCost)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmInventory"
        Me.Text = "数学・OR"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStCost As System.Windows.Forms.TextBox
    Friend WithEvents txtOdCost As System.Windows.Forms.TextBox
    Friend WithEvents txtLeadMean As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtLeadRisk As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbQOrder As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPOrder As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPeriod As System.Windows.Forms.TextBox
    Friend WithEvents cmdSimuration As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtLeadStd As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDemMean As System.Windows.Forms.TextBox
    Friend WithEvents txtDemStd As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtQOrder As System.Windows.Forms.TextBox
    Friend WithEvents txtROrder As System.Windows.Forms.TextBox
    Friend WithEvents cmdDispData As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDayNo As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtDemRisk As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBOutput As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbScreen As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFile As System.Windows.Forms.RadioButton
    Friend WithEvents txtInitInvent As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtDPage As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtMesure As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtOStart As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtFreq As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkIntermit As System.Windows.Forms.CheckBox
    Friend WithEvents txtIntermit As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents rdbPoisson As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNorm As System.Windows.Forms.RadioButton
    Friend WithEvents chkEcomode As System.Windows.Forms.CheckBox
    Friend WithEvents txtCol As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtDec As System.Windows.Forms.TextBox
End Class
