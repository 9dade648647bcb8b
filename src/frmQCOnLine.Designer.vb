<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQCOnLine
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
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdRun = New System.Windows.Forms.Button
        Me.chkBatch = New System.Windows.Forms.CheckBox
        Me.chkFile = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDelta = New System.Windows.Forms.TextBox
        Me.txtACost = New System.Windows.Forms.TextBox
        Me.txtCCost = New System.Windows.Forms.TextBox
        Me.txtBCost = New System.Windows.Forms.TextBox
        Me.txtD0 = New System.Windows.Forms.TextBox
        Me.txtU0 = New System.Windows.Forms.TextBox
        Me.txtN0 = New System.Windows.Forms.TextBox
        Me.txtTLag = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtBStd = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtCol = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtCalc = New System.Windows.Forms.TextBox
        Me.txtCResult = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmdCalc = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtHour = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtProduct = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.rdbMPDelta = New System.Windows.Forms.RadioButton
        Me.rdb0PDelta = New System.Windows.Forms.RadioButton
        Me.txtAlpha = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "オンライン品質工学"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(212, 22)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 16
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(212, 80)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(73, 23)
        Me.cmdHelp.TabIndex = 41
        Me.cmdHelp.Text = "入力書式"
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(208, 272)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(75, 23)
        Me.cmdRun.TabIndex = 42
        Me.cmdRun.Text = "実行"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'chkBatch
        '
        Me.chkBatch.AutoSize = True
        Me.chkBatch.Location = New System.Drawing.Point(208, 210)
        Me.chkBatch.Name = "chkBatch"
        Me.chkBatch.Size = New System.Drawing.Size(74, 16)
        Me.chkBatch.TabIndex = 43
        Me.chkBatch.Text = "バッチ処理"
        Me.chkBatch.UseVisualStyleBackColor = True
        '
        'chkFile
        '
        Me.chkFile.AutoSize = True
        Me.chkFile.Location = New System.Drawing.Point(208, 187)
        Me.chkFile.Name = "chkFile"
        Me.chkFile.Size = New System.Drawing.Size(76, 16)
        Me.chkFile.TabIndex = 44
        Me.chkFile.Text = "ファイルから"
        Me.chkFile.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "規格値Δ"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 12)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "不良品損失Ａ（円）"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 12)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "計測コストＢ（円）"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 12)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "調整コストＣ（円）"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 163)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 12)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "現行調整限界D0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 12)
        Me.Label7.TabIndex = 50
        Me.Label7.Text = "現行調整間隔U0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 142)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(91, 12)
        Me.Label8.TabIndex = 49
        Me.Label8.Text = "現行計測間隔N0"
        '
        'txtDelta
        '
        Me.txtDelta.Location = New System.Drawing.Point(143, 55)
        Me.txtDelta.Name = "txtDelta"
        Me.txtDelta.Size = New System.Drawing.Size(47, 19)
        Me.txtDelta.TabIndex = 52
        Me.txtDelta.Text = "15"
        '
        'txtACost
        '
        Me.txtACost.Location = New System.Drawing.Point(143, 76)
        Me.txtACost.Name = "txtACost"
        Me.txtACost.Size = New System.Drawing.Size(47, 19)
        Me.txtACost.TabIndex = 53
        Me.txtACost.Text = "80"
        '
        'txtCCost
        '
        Me.txtCCost.Location = New System.Drawing.Point(143, 117)
        Me.txtCCost.Name = "txtCCost"
        Me.txtCCost.Size = New System.Drawing.Size(47, 19)
        Me.txtCCost.TabIndex = 55
        Me.txtCCost.Text = "1200"
        '
        'txtBCost
        '
        Me.txtBCost.Location = New System.Drawing.Point(143, 96)
        Me.txtBCost.Name = "txtBCost"
        Me.txtBCost.Size = New System.Drawing.Size(47, 19)
        Me.txtBCost.TabIndex = 54
        Me.txtBCost.Text = "150"
        '
        'txtD0
        '
        Me.txtD0.Location = New System.Drawing.Point(143, 160)
        Me.txtD0.Name = "txtD0"
        Me.txtD0.Size = New System.Drawing.Size(47, 19)
        Me.txtD0.TabIndex = 58
        Me.txtD0.Text = "5"
        '
        'txtU0
        '
        Me.txtU0.Location = New System.Drawing.Point(143, 181)
        Me.txtU0.Name = "txtU0"
        Me.txtU0.Size = New System.Drawing.Size(47, 19)
        Me.txtU0.TabIndex = 57
        Me.txtU0.Text = "1200"
        '
        'txtN0
        '
        Me.txtN0.Location = New System.Drawing.Point(143, 139)
        Me.txtN0.Name = "txtN0"
        Me.txtN0.Size = New System.Drawing.Size(47, 19)
        Me.txtN0.TabIndex = 56
        Me.txtN0.Text = "600"
        '
        'txtTLag
        '
        Me.txtTLag.Location = New System.Drawing.Point(143, 202)
        Me.txtTLag.Name = "txtTLag"
        Me.txtTLag.Size = New System.Drawing.Size(47, 19)
        Me.txtTLag.TabIndex = 60
        Me.txtTLag.Text = "1"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(22, 205)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 12)
        Me.Label9.TabIndex = 59
        Me.Label9.Text = "タイムラグL"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(149, 272)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(41, 23)
        Me.cmdClear.TabIndex = 61
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 330)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(261, 12)
        Me.Label10.TabIndex = 62
        Me.Label10.Text = "　　バッチ処理の場合、計測間隔等はバッチ単位です。"
        '
        'txtBStd
        '
        Me.txtBStd.Location = New System.Drawing.Point(143, 225)
        Me.txtBStd.Name = "txtBStd"
        Me.txtBStd.Size = New System.Drawing.Size(47, 19)
        Me.txtBStd.TabIndex = 64
        Me.txtBStd.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(22, 228)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(107, 12)
        Me.Label11.TabIndex = 63
        Me.Label11.Text = "バッチ内標準偏差Sm"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(210, 58)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 65
        Me.Label12.Text = "列数"
        '
        'txtCol
        '
        Me.txtCol.Location = New System.Drawing.Point(245, 55)
        Me.txtCol.Name = "txtCol"
        Me.txtCol.Size = New System.Drawing.Size(40, 19)
        Me.txtCol.TabIndex = 66
        Me.txtCol.Text = "4"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(22, 354)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 67
        Me.Label13.Text = "簡易計算"
        '
        'txtCalc
        '
        Me.txtCalc.Location = New System.Drawing.Point(90, 351)
        Me.txtCalc.Name = "txtCalc"
        Me.txtCalc.Size = New System.Drawing.Size(195, 19)
        Me.txtCalc.TabIndex = 68
        '
        'txtCResult
        '
        Me.txtCResult.Location = New System.Drawing.Point(201, 378)
        Me.txtCResult.Name = "txtCResult"
        Me.txtCResult.Size = New System.Drawing.Size(85, 19)
        Me.txtCResult.TabIndex = 69
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(141, 381)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 12)
        Me.Label14.TabIndex = 70
        Me.Label14.Text = "計算結果"
        '
        'cmdCalc
        '
        Me.cmdCalc.Location = New System.Drawing.Point(67, 376)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(62, 23)
        Me.cmdCalc.TabIndex = 71
        Me.cmdCalc.Text = "計算"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(22, 310)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(210, 12)
        Me.Label15.TabIndex = 72
        Me.Label15.Text = "注）最適解は U=λD^2 を仮定しています。"
        '
        'txtHour
        '
        Me.txtHour.Location = New System.Drawing.Point(240, 234)
        Me.txtHour.Name = "txtHour"
        Me.txtHour.Size = New System.Drawing.Size(40, 19)
        Me.txtHour.TabIndex = 74
        Me.txtHour.Text = "8"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(205, 237)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 12)
        Me.Label16.TabIndex = 73
        Me.Label16.Text = "時間"
        '
        'txtProduct
        '
        Me.txtProduct.Location = New System.Drawing.Point(143, 247)
        Me.txtProduct.Name = "txtProduct"
        Me.txtProduct.Size = New System.Drawing.Size(47, 19)
        Me.txtProduct.TabIndex = 77
        Me.txtProduct.Text = "300"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(22, 250)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(94, 12)
        Me.Label17.TabIndex = 76
        Me.Label17.Text = "時間当たり生産数"
        '
        'rdbMPDelta
        '
        Me.rdbMPDelta.AutoSize = True
        Me.rdbMPDelta.Checked = True
        Me.rdbMPDelta.Location = New System.Drawing.Point(208, 118)
        Me.rdbMPDelta.Name = "rdbMPDelta"
        Me.rdbMPDelta.Size = New System.Drawing.Size(63, 16)
        Me.rdbMPDelta.TabIndex = 78
        Me.rdbMPDelta.TabStop = True
        Me.rdbMPDelta.Text = "[-Δ,Δ]"
        Me.rdbMPDelta.UseVisualStyleBackColor = True
        '
        'rdb0PDelta
        '
        Me.rdb0PDelta.AutoSize = True
        Me.rdb0PDelta.Location = New System.Drawing.Point(208, 140)
        Me.rdb0PDelta.Name = "rdb0PDelta"
        Me.rdb0PDelta.Size = New System.Drawing.Size(51, 16)
        Me.rdb0PDelta.TabIndex = 79
        Me.rdb0PDelta.Text = "[0,Δ]"
        Me.rdb0PDelta.UseVisualStyleBackColor = True
        '
        'txtAlpha
        '
        Me.txtAlpha.Location = New System.Drawing.Point(239, 156)
        Me.txtAlpha.Name = "txtAlpha"
        Me.txtAlpha.Size = New System.Drawing.Size(33, 19)
        Me.txtAlpha.TabIndex = 81
        Me.txtAlpha.Text = "1.5"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(207, 160)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 80
        Me.Label18.Text = "中心"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(275, 160)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 12)
        Me.Label19.TabIndex = 82
        Me.Label19.Text = "D"
        '
        'frmQCOnLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(316, 414)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtAlpha)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.rdb0PDelta)
        Me.Controls.Add(Me.rdbMPDelta)
        Me.Controls.Add(Me.txtProduct)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtHour)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtCResult)
        Me.Controls.Add(Me.txtCalc)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtCol)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtBStd)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.txtTLag)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtD0)
        Me.Controls.Add(Me.txtU0)
        Me.Controls.Add(Me.txtN0)
        Me.Controls.Add(Me.txtCCost)
        Me.Controls.Add(Me.txtBCost)
        Me.Controls.Add(Me.txtACost)
        Me.Controls.Add(Me.txtDelta)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkFile)
        Me.Controls.Add(Me.chkBatch)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmQCOnLine"
        Me.Text = "品質管理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents chkBatch As System.Windows.Forms.CheckBox
    Friend WithEvents chkFile As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDelta As System.Windows.Forms.TextBox
    Friend WithEvents txtACost As System.Windows.Forms.TextBox
    Friend WithEvents txtCCost As System.Windows.Forms.TextBox
    Friend WithEvents txtBCost As System.Windows.Forms.TextBox
    Friend WithEvents txtD0 As System.Windows.Forms.TextBox
    Friend WithEvents txtU0 As System.Windows.Forms.TextBox
    Friend WithEvents txtN0 As System.Windows.Forms.TextBox
    Friend WithEvents txtTLag As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtBStd As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCol As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtCalc As System.Windows.Forms.TextBox
    Friend WithEvents txtCResult As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdCalc As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtHour As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtProduct As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents rdbMPDelta As System.Windows.Forms.RadioButton
    Friend WithEvents rdb0PDelta As System.Windows.Forms.RadioButton
    Friend WithEvents txtAlpha As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
End Class
