Partial Class frmMSquare
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLoop As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtDiff As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtRand As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtVar2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdMinSquare As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents cmdZan As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdRGraph As System.Windows.Forms.Button
    Friend WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPar1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPar2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPar3 As System.Windows.Forms.TextBox
    Friend WithEvents txtPar4 As System.Windows.Forms.TextBox
    Friend WithEvents txtPar5 As System.Windows.Forms.TextBox
    Friend WithEvents txtPar6 As System.Windows.Forms.TextBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents rdStart1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdStart2 As System.Windows.Forms.RadioButton
    Friend WithEvents txtVar1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtStoptime As System.Windows.Forms.TextBox
    Friend WithEvents cmdR2Graph As System.Windows.Forms.Button
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLoop = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtDiff = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtRand = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtVar2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdMinSquare = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.cmdZan = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdRGraph = New System.Windows.Forms.Button()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPar1 = New System.Windows.Forms.TextBox()
        Me.txtPar2 = New System.Windows.Forms.TextBox()
        Me.txtPar3 = New System.Windows.Forms.TextBox()
        Me.txtPar4 = New System.Windows.Forms.TextBox()
        Me.txtPar5 = New System.Windows.Forms.TextBox()
        Me.txtPar6 = New System.Windows.Forms.TextBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.rdStart1 = New System.Windows.Forms.RadioButton()
        Me.rdStart2 = New System.Windows.Forms.RadioButton()
        Me.txtVar1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkSeed = New System.Windows.Forms.CheckBox()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtStoptime = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmdR2Graph = New System.Windows.Forms.Button()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "非線形最小２乗法"
        '
        'txtLoop
        '
        Me.txtLoop.Location = New System.Drawing.Point(176, 184)
        Me.txtLoop.Name = "txtLoop"
        Me.txtLoop.Size = New System.Drawing.Size(56, 19)
        Me.txtLoop.TabIndex = 43
        Me.txtLoop.Text = "100"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(168, 168)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 42
        Me.Label14.Text = "ループ回数"
        '
        'txtDiff
        '
        Me.txtDiff.Location = New System.Drawing.Point(32, 184)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(56, 19)
        Me.txtDiff.TabIndex = 39
        Me.txtDiff.Text = "0.0001"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 168)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "微分分割値"
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(104, 184)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(56, 19)
        Me.txtError.TabIndex = 37
        Me.txtError.Text = "0.0001"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(96, 168)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "収束値"
        '
        'txtRand
        '
        Me.txtRand.Location = New System.Drawing.Point(176, 64)
        Me.txtRand.Name = "txtRand"
        Me.txtRand.Size = New System.Drawing.Size(48, 19)
        Me.txtRand.TabIndex = 35
        Me.txtRand.Text = "100"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(168, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "乱数発生回数"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(80, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 16)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "～"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtVar2
        '
        Me.txtVar2.Location = New System.Drawing.Point(104, 64)
        Me.txtVar2.Name = "txtVar2"
        Me.txtVar2.Size = New System.Drawing.Size(48, 19)
        Me.txtVar2.TabIndex = 32
        Me.txtVar2.Tag = ""
        Me.txtVar2.Text = "10"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "初期値探索範囲"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(174, 275)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 16)
        Me.Label8.TabIndex = 51
        Me.Label8.Text = "フィールド名も利用可能"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(32, 275)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(136, 15)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "例　(exp(x1)+var2)^0.5/2"
        '
        'cmdMinSquare
        '
        Me.cmdMinSquare.Location = New System.Drawing.Point(48, 294)
        Me.cmdMinSquare.Name = "cmdMinSquare"
        Me.cmdMinSquare.Size = New System.Drawing.Size(120, 24)
        Me.cmdMinSquare.TabIndex = 49
        Me.cmdMinSquare.Text = "最小２乗解"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 230)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "計算式"
        '
        'txtData
        '
        Me.txtData.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtData.Location = New System.Drawing.Point(32, 246)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(304, 22)
        Me.txtData.TabIndex = 44
        Me.txtData.WordWrap = False
        '
        'cmdZan
        '
        Me.cmdZan.Location = New System.Drawing.Point(216, 294)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.Size = New System.Drawing.Size(120, 24)
        Me.cmdZan.TabIndex = 52
        Me.cmdZan.Text = "予測値と残差"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(49, 325)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 16)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "最初に解を求めて下さい。"
        '
        'cmdRGraph
        '
        Me.cmdRGraph.Location = New System.Drawing.Point(216, 355)
        Me.cmdRGraph.Name = "cmdRGraph"
        Me.cmdRGraph.Size = New System.Drawing.Size(120, 24)
        Me.cmdRGraph.TabIndex = 54
        Me.cmdRGraph.Text = "１変数の予測グラフ"
        '
        'cmdScat
        '
        Me.cmdScat.Location = New System.Drawing.Point(216, 325)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.Size = New System.Drawing.Size(120, 24)
        Me.cmdScat.TabIndex = 55
        Me.cmdScat.Text = "実測/予測の散布図"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 16)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "パラメータ値（1,2,3 4,5,6)"
        '
        'txtPar1
        '
        Me.txtPar1.Location = New System.Drawing.Point(32, 112)
        Me.txtPar1.Name = "txtPar1"
        Me.txtPar1.Size = New System.Drawing.Size(80, 19)
        Me.txtPar1.TabIndex = 57
        '
        'txtPar2
        '
        Me.txtPar2.Location = New System.Drawing.Point(120, 112)
        Me.txtPar2.Name = "txtPar2"
        Me.txtPar2.Size = New System.Drawing.Size(80, 19)
        Me.txtPar2.TabIndex = 58
        '
        'txtPar3
        '
        Me.txtPar3.Location = New System.Drawing.Point(208, 112)
        Me.txtPar3.Name = "txtPar3"
        Me.txtPar3.Size = New System.Drawing.Size(80, 19)
        Me.txtPar3.TabIndex = 59
        '
        'txtPar4
        '
        Me.txtPar4.Location = New System.Drawing.Point(32, 136)
        Me.txtPar4.Name = "txtPar4"
        Me.txtPar4.Size = New System.Drawing.Size(80, 19)
        Me.txtPar4.TabIndex = 60
        '
        'txtPar5
        '
        Me.txtPar5.Location = New System.Drawing.Point(120, 136)
        Me.txtPar5.Name = "txtPar5"
        Me.txtPar5.Size = New System.Drawing.Size(80, 19)
        Me.txtPar5.TabIndex = 61
        '
        'txtPar6
        '
        Me.txtPar6.Location = New System.Drawing.Point(208, 136)
        Me.txtPar6.Name = "txtPar6"
        Me.txtPar6.Size = New System.Drawing.Size(80, 19)
        Me.txtPar6.TabIndex = 62
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(296, 128)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(40, 24)
        Me.cmdClear.TabIndex = 63
        Me.cmdClear.Text = "Clear"
        '
        'rdStart1
        '
        Me.rdStart1.Checked = True
        Me.rdStart1.Location = New System.Drawing.Point(256, 48)
        Me.rdStart1.Name = "rdStart1"
        Me.rdStart1.Size = New System.Drawing.Size(72, 16)
        Me.rdStart1.TabIndex = 64
        Me.rdStart1.TabStop = True
        Me.rdStart1.Text = "乱数から"
        '
        'rdStart2
        '
        Me.rdStart2.Location = New System.Drawing.Point(256, 80)
        Me.rdStart2.Name = "rdStart2"
        Me.rdStart2.Size = New System.Drawing.Size(80, 16)
        Me.rdStart2.TabIndex = 65
        Me.rdStart2.Text = "指定値から"
        '
        'txtVar1
        '
        Me.txtVar1.Location = New System.Drawing.Point(32, 64)
        Me.txtVar1.Name = "txtVar1"
        Me.txtVar1.Size = New System.Drawing.Size(48, 19)
        Me.txtVar1.TabIndex = 31
        Me.txtVar1.Tag = "0"
        Me.txtVar1.Text = "-10"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(264, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 16)
        Me.Label15.TabIndex = 66
        Me.Label15.Text = "（初期値探索）"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(296, 184)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 70
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(256, 184)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 69
        Me.txtSeed.Text = "1"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(248, 168)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 16)
        Me.Label16.TabIndex = 68
        Me.Label16.Text = "乱数Seed"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(168, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 16)
        Me.Label17.TabIndex = 71
        Me.Label17.Text = "最大計算時間"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStoptime
        '
        Me.txtStoptime.Location = New System.Drawing.Point(256, 24)
        Me.txtStoptime.Name = "txtStoptime"
        Me.txtStoptime.Size = New System.Drawing.Size(32, 19)
        Me.txtStoptime.TabIndex = 72
        Me.txtStoptime.Text = "100"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(296, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 16)
        Me.Label18.TabIndex = 73
        Me.Label18.Text = "秒"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdR2Graph
        '
        Me.cmdR2Graph.Location = New System.Drawing.Point(48, 352)
        Me.cmdR2Graph.Name = "cmdR2Graph"
        Me.cmdR2Graph.Size = New System.Drawing.Size(120, 24)
        Me.cmdR2Graph.TabIndex = 74
        Me.cmdR2Graph.Text = "２変数の予測グラフ"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(98, 381)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(32, 19)
        Me.txtDiv.TabIndex = 76
        Me.txtDiv.Text = "30"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(48, 384)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(46, 16)
        Me.Label19.TabIndex = 75
        Me.Label19.Text = "分割数"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(255, 217)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(81, 23)
        Me.cmdSet.TabIndex = 77
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label13.Location = New System.Drawing.Point(129, 222)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(119, 12)
        Me.Label13.TabIndex = 80
        Me.Label13.Text = "目的変数を最初に選択"
        '
        'frmMSquare
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(356, 413)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.cmdR2Graph)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtStoptime)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.rdStart1)
        Me.Controls.Add(Me.txtPar6)
        Me.Controls.Add(Me.txtPar5)
        Me.Controls.Add(Me.txtPar4)
        Me.Controls.Add(Me.txtPar3)
        Me.Controls.Add(Me.txtPar2)
        Me.Controls.Add(Me.txtPar1)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.txtLoop)
        Me.Controls.Add(Me.txtDiff)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.txtRand)
        Me.Controls.Add(Me.txtVar2)
        Me.Controls.Add(Me.txtVar1)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.rdStart2)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdRGraph)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdMinSquare)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMSquare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = " "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
