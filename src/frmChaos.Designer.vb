<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChaos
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChaos))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbMap = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtZ = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdEquation = New System.Windows.Forms.Button()
        Me.cmdDraw = New System.Windows.Forms.Button()
        Me.txtRepeat = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDt = New System.Windows.Forms.TextBox()
        Me.txtCParam = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtBParam = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAParam = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.cmdEdge = New System.Windows.Forms.Button()
        Me.pgbRun = New System.Windows.Forms.ProgressBar()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.txtYMax = New System.Windows.Forms.TextBox()
        Me.txtYMin = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtXMax = New System.Windows.Forms.TextBox()
        Me.txtXMin = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chk2DAxis = New System.Windows.Forms.CheckBox()
        Me.cmdDemo = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkBack = New System.Windows.Forms.CheckBox()
        Me.chkRainbow = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtNStart = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "カオスビューア"
        '
        'cmbMap
        '
        Me.cmbMap.FormattingEnabled = True
        Me.cmbMap.Location = New System.Drawing.Point(25, 175)
        Me.cmbMap.Name = "cmbMap"
        Me.cmbMap.Size = New System.Drawing.Size(173, 20)
        Me.cmbMap.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 12)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "初期値/パラメータ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(13, 12)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "x:"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(42, 119)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(35, 19)
        Me.txtX.TabIndex = 17
        Me.txtX.Text = "1"
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(102, 119)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(35, 19)
        Me.txtY.TabIndex = 19
        Me.txtY.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(83, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(13, 12)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "y:"
        '
        'txtZ
        '
        Me.txtZ.Location = New System.Drawing.Point(163, 119)
        Me.txtZ.Name = "txtZ"
        Me.txtZ.Size = New System.Drawing.Size(35, 19)
        Me.txtZ.TabIndex = 21
        Me.txtZ.Text = "0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(144, 122)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "z:"
        '
        'cmdEquation
        '
        Me.cmdEquation.Location = New System.Drawing.Point(217, 173)
        Me.cmdEquation.Name = "cmdEquation"
        Me.cmdEquation.Size = New System.Drawing.Size(63, 23)
        Me.cmdEquation.TabIndex = 22
        Me.cmdEquation.Text = "解説"
        Me.cmdEquation.UseVisualStyleBackColor = True
        '
        'cmdDraw
        '
        Me.cmdDraw.Location = New System.Drawing.Point(285, 147)
        Me.cmdDraw.Name = "cmdDraw"
        Me.cmdDraw.Size = New System.Drawing.Size(75, 23)
        Me.cmdDraw.TabIndex = 23
        Me.cmdDraw.Text = "アトラクタ"
        Me.cmdDraw.UseVisualStyleBackColor = True
        '
        'txtRepeat
        '
        Me.txtRepeat.Location = New System.Drawing.Point(81, 47)
        Me.txtRepeat.Name = "txtRepeat"
        Me.txtRepeat.Size = New System.Drawing.Size(44, 19)
        Me.txtRepeat.TabIndex = 25
        Me.txtRepeat.Text = "2000"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "反復回数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(50, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 12)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "dt"
        '
        'txtDt
        '
        Me.txtDt.Location = New System.Drawing.Point(81, 67)
        Me.txtDt.Name = "txtDt"
        Me.txtDt.Size = New System.Drawing.Size(44, 19)
        Me.txtDt.TabIndex = 28
        Me.txtDt.Text = "0.01"
        '
        'txtCParam
        '
        Me.txtCParam.Location = New System.Drawing.Point(163, 144)
        Me.txtCParam.Name = "txtCParam"
        Me.txtCParam.Size = New System.Drawing.Size(35, 19)
        Me.txtCParam.TabIndex = 81
        Me.txtCParam.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(144, 147)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 12)
        Me.Label9.TabIndex = 80
        Me.Label9.Text = "c:"
        '
        'txtBParam
        '
        Me.txtBParam.Location = New System.Drawing.Point(102, 144)
        Me.txtBParam.Name = "txtBParam"
        Me.txtBParam.Size = New System.Drawing.Size(35, 19)
        Me.txtBParam.TabIndex = 79
        Me.txtBParam.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(83, 147)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 12)
        Me.Label10.TabIndex = 78
        Me.Label10.Text = "b:"
        '
        'txtAParam
        '
        Me.txtAParam.Location = New System.Drawing.Point(42, 144)
        Me.txtAParam.Name = "txtAParam"
        Me.txtAParam.Size = New System.Drawing.Size(35, 19)
        Me.txtAParam.TabIndex = 77
        Me.txtAParam.Text = "1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(23, 147)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(13, 12)
        Me.Label11.TabIndex = 76
        Me.Label11.Text = "a:"
        '
        'cmdProcess
        '
        Me.cmdProcess.Location = New System.Drawing.Point(217, 147)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.Size = New System.Drawing.Size(62, 23)
        Me.cmdProcess.TabIndex = 82
        Me.cmdProcess.Text = "過程"
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(285, 175)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(75, 23)
        Me.cmdReturn.TabIndex = 84
        Me.cmdReturn.Text = "リターンマップ"
        Me.cmdReturn.UseVisualStyleBackColor = True
        '
        'cmdEdge
        '
        Me.cmdEdge.Location = New System.Drawing.Point(253, 233)
        Me.cmdEdge.Name = "cmdEdge"
        Me.cmdEdge.Size = New System.Drawing.Size(107, 23)
        Me.cmdEdge.TabIndex = 85
        Me.cmdEdge.Text = "ロジスティックエッジ"
        Me.cmdEdge.UseVisualStyleBackColor = True
        '
        'pgbRun
        '
        Me.pgbRun.Location = New System.Drawing.Point(25, 262)
        Me.pgbRun.Name = "pgbRun"
        Me.pgbRun.Size = New System.Drawing.Size(222, 18)
        Me.pgbRun.TabIndex = 86
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(25, 204)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(222, 52)
        Me.TextBox1.TabIndex = 87
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(316, 43)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(44, 20)
        Me.cmdReset.TabIndex = 96
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'txtYMax
        '
        Me.txtYMax.Location = New System.Drawing.Point(320, 94)
        Me.txtYMax.Name = "txtYMax"
        Me.txtYMax.Size = New System.Drawing.Size(40, 19)
        Me.txtYMax.TabIndex = 94
        Me.txtYMax.Text = "1"
        '
        'txtYMin
        '
        Me.txtYMin.Location = New System.Drawing.Point(252, 94)
        Me.txtYMin.Name = "txtYMin"
        Me.txtYMin.Size = New System.Drawing.Size(40, 19)
        Me.txtYMin.TabIndex = 93
        Me.txtYMin.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(297, 97)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(17, 12)
        Me.Label13.TabIndex = 92
        Me.Label13.Text = "～"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(218, 97)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 91
        Me.Label14.Text = "縦軸"
        '
        'txtXMax
        '
        Me.txtXMax.Location = New System.Drawing.Point(320, 69)
        Me.txtXMax.Name = "txtXMax"
        Me.txtXMax.Size = New System.Drawing.Size(40, 19)
        Me.txtXMax.TabIndex = 90
        Me.txtXMax.Text = "4"
        '
        'txtXMin
        '
        Me.txtXMin.Location = New System.Drawing.Point(252, 69)
        Me.txtXMin.Name = "txtXMin"
        Me.txtXMin.Size = New System.Drawing.Size(40, 19)
        Me.txtXMin.TabIndex = 89
        Me.txtXMin.Text = "2.5"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(297, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 12)
        Me.Label12.TabIndex = 88
        Me.Label12.Text = "～"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(218, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 87
        Me.Label2.Text = "横軸"
        '
        'chk2DAxis
        '
        Me.chk2DAxis.AutoSize = True
        Me.chk2DAxis.Location = New System.Drawing.Point(220, 47)
        Me.chk2DAxis.Name = "chk2DAxis"
        Me.chk2DAxis.Size = New System.Drawing.Size(72, 16)
        Me.chk2DAxis.TabIndex = 104
        Me.chk2DAxis.Text = "範囲指定"
        Me.chk2DAxis.UseVisualStyleBackColor = True
        '
        'cmdDemo
        '
        Me.cmdDemo.Location = New System.Drawing.Point(287, 204)
        Me.cmdDemo.Name = "cmdDemo"
        Me.cmdDemo.Size = New System.Drawing.Size(73, 23)
        Me.cmdDemo.TabIndex = 105
        Me.cmdDemo.Text = "デモ"
        Me.cmdDemo.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(23, 295)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(344, 12)
        Me.Label15.TabIndex = 106
        Me.Label15.Text = "注） リターンマップの点が少ない場合は反復を100,000以上にして下さい。"
        '
        'chkBack
        '
        Me.chkBack.AutoSize = True
        Me.chkBack.Location = New System.Drawing.Point(220, 18)
        Me.chkBack.Name = "chkBack"
        Me.chkBack.Size = New System.Drawing.Size(60, 16)
        Me.chkBack.TabIndex = 107
        Me.chkBack.Text = "背景黒"
        Me.chkBack.UseVisualStyleBackColor = True
        '
        'chkRainbow
        '
        Me.chkRainbow.AutoSize = True
        Me.chkRainbow.Location = New System.Drawing.Point(287, 18)
        Me.chkRainbow.Name = "chkRainbow"
        Me.chkRainbow.Size = New System.Drawing.Size(48, 16)
        Me.chkRainbow.TabIndex = 108
        Me.chkRainbow.Text = "虹色"
        Me.chkRainbow.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(267, 263)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(39, 12)
        Me.Label16.TabIndex = 109
        Me.Label16.Text = "開始 n"
        '
        'txtNStart
        '
        Me.txtNStart.Location = New System.Drawing.Point(312, 260)
        Me.txtNStart.Name = "txtNStart"
        Me.txtNStart.Size = New System.Drawing.Size(48, 19)
        Me.txtNStart.TabIndex = 110
        Me.txtNStart.Text = "1000"
        '
        'frmChaos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 327)
        Me.Controls.Add(Me.txtNStart)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.chkRainbow)
        Me.Controls.Add(Me.chkBack)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdDemo)
        Me.Controls.Add(Me.txtYMax)
        Me.Controls.Add(Me.chk2DAxis)
        Me.Controls.Add(Me.cmdProcess)
        Me.Controls.Add(Me.txtYMin)
        Me.Controls.Add(Me.cmdEdge)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtXMax)
        Me.Controls.Add(Me.txtXMin)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.txtCParam)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtBParam)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtAParam)
        Me.Controls.Add(Me.pgbRun)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtDt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtRepeat)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdDraw)
        Me.Controls.Add(Me.cmdEquation)
        Me.Controls.Add(Me.txtZ)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtY)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtX)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbMap)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChaos"
        Me.Text = "教育・科学他"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbMap As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtZ As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdEquation As System.Windows.Forms.Button
    Friend WithEvents cmdDraw As System.Windows.Forms.Button
    Friend WithEvents txtRepeat As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDt As System.Windows.Forms.TextBox
    Friend WithEvents txtCParam As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtBParam As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtAParam As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdProcess As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdReturn As System.Windows.Forms.Button
    Friend WithEvents cmdEdge As System.Windows.Forms.Button
    Friend WithEvents pgbRun As System.Windows.Forms.ProgressBar
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents txtYMax As System.Windows.Forms.TextBox
    Friend WithEvents txtYMin As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtXMax As System.Windows.Forms.TextBox
    Friend WithEvents txtXMin As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents chk2DAxis As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDemo As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkBack As System.Windows.Forms.CheckBox
    Friend WithEvents chkRainbow As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtNStart As System.Windows.Forms.TextBox
End Class
