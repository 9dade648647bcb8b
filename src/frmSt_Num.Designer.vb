Partial Class frmSt_Num
#Region "Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer
    Public WithEvents txtTMDev As System.Windows.Forms.TextBox
    Public WithEvents txtTStdev As System.Windows.Forms.TextBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents txtTRatio2 As System.Windows.Forms.TextBox
    Public WithEvents txtTRatio1 As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtEMDev As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents txtEStdev As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdEMean As System.Windows.Forms.Button
    Friend WithEvents cmdCMean As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtCMDev As System.Windows.Forms.TextBox
    Public WithEvents txtCStdev As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents txtCRatio2 As System.Windows.Forms.TextBox
    Public WithEvents txtCRatio1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdCRatio As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdERatio As System.Windows.Forms.Button
    Friend WithEvents cmdTRatio As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents txtEPDev As System.Windows.Forms.TextBox
    Public WithEvents txtERatio As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBeta As System.Windows.Forms.TextBox
    Friend WithEvents txtAlpha As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdTMean As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Num))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.cmdCMean = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtCMDev = New System.Windows.Forms.TextBox
        Me.txtCStdev = New System.Windows.Forms.TextBox
        Me.cmdEMean = New System.Windows.Forms.Button
        Me.cmdTMean = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtEMDev = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEStdev = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTMDev = New System.Windows.Forms.TextBox
        Me.txtTStdev = New System.Windows.Forms.TextBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtCRatio2 = New System.Windows.Forms.TextBox
        Me.txtCRatio1 = New System.Windows.Forms.TextBox
        Me.cmdCRatio = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdERatio = New System.Windows.Forms.Button
        Me.cmdTRatio = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtEPDev = New System.Windows.Forms.TextBox
        Me.txtERatio = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtTRatio2 = New System.Windows.Forms.TextBox
        Me.txtTRatio1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtBeta = New System.Windows.Forms.TextBox
        Me.txtAlpha = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cmdCMean)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Controls.Add(Me.Label8)
        Me.Frame2.Controls.Add(Me.txtCMDev)
        Me.Frame2.Controls.Add(Me.txtCStdev)
        Me.Frame2.Controls.Add(Me.cmdEMean)
        Me.Frame2.Controls.Add(Me.cmdTMean)
        Me.Frame2.Controls.Add(Me.Label6)
        Me.Frame2.Controls.Add(Me.txtEMDev)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.txtEStdev)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.txtTMDev)
        Me.Frame2.Controls.Add(Me.txtTStdev)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 186)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(381, 112)
        Me.Frame2.TabIndex = 13
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "平均の推定と検定"
        '
        'cmdCMean
        '
        Me.cmdCMean.Location = New System.Drawing.Point(228, 77)
        Me.cmdCMean.Name = "cmdCMean"
        Me.cmdCMean.Size = New System.Drawing.Size(137, 23)
        Me.cmdCMean.TabIndex = 32
        Me.cmdCMean.Text = "２つの母平均の比較検定"
        Me.cmdCMean.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(114, 82)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "平均差"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "偏差"
        '
        'txtCMDev
        '
        Me.txtCMDev.AcceptsReturn = True
        Me.txtCMDev.BackColor = System.Drawing.SystemColors.Window
        Me.txtCMDev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCMDev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCMDev.Location = New System.Drawing.Point(161, 79)
        Me.txtCMDev.MaxLength = 0
        Me.txtCMDev.Name = "txtCMDev"
        Me.txtCMDev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCMDev.Size = New System.Drawing.Size(50, 19)
        Me.txtCMDev.TabIndex = 29
        '
        'txtCStdev
        '
        Me.txtCStdev.AcceptsReturn = True
        Me.txtCStdev.BackColor = System.Drawing.SystemColors.Window
        Me.txtCStdev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCStdev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCStdev.Location = New System.Drawing.Point(51, 79)
        Me.txtCStdev.MaxLength = 0
        Me.txtCStdev.Name = "txtCStdev"
        Me.txtCStdev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCStdev.Size = New System.Drawing.Size(50, 19)
        Me.txtCStdev.TabIndex = 28
        '
        'cmdEMean
        '
        Me.cmdEMean.Location = New System.Drawing.Point(228, 20)
        Me.cmdEMean.Name = "cmdEMean"
        Me.cmdEMean.Size = New System.Drawing.Size(137, 23)
        Me.cmdEMean.TabIndex = 27
        Me.cmdEMean.Text = "母平均の推定"
        Me.cmdEMean.UseVisualStyleBackColor = True
        '
        'cmdTMean
        '
        Me.cmdTMean.Location = New System.Drawing.Point(228, 48)
        Me.cmdTMean.Name = "cmdTMean"
        Me.cmdTMean.Size = New System.Drawing.Size(137, 23)
        Me.cmdTMean.TabIndex = 26
        Me.cmdTMean.Text = "母平均の検定"
        Me.cmdTMean.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(126, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "幅/2"
        '
        'txtEMDev
        '
        Me.txtEMDev.AcceptsReturn = True
        Me.txtEMDev.BackColor = System.Drawing.SystemColors.Window
        Me.txtEMDev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEMDev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEMDev.Location = New System.Drawing.Point(161, 22)
        Me.txtEMDev.MaxLength = 0
        Me.txtEMDev.Name = "txtEMDev"
        Me.txtEMDev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEMDev.Size = New System.Drawing.Size(50, 19)
        Me.txtEMDev.TabIndex = 24
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "偏差"
        '
        'txtEStdev
        '
        Me.txtEStdev.AcceptsReturn = True
        Me.txtEStdev.BackColor = System.Drawing.SystemColors.Window
        Me.txtEStdev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEStdev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEStdev.Location = New System.Drawing.Point(51, 22)
        Me.txtEStdev.MaxLength = 0
        Me.txtEStdev.Name = "txtEStdev"
        Me.txtEStdev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEStdev.Size = New System.Drawing.Size(50, 19)
        Me.txtEStdev.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(114, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "平均差"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "偏差"
        '
        'txtTMDev
        '
        Me.txtTMDev.AcceptsReturn = True
        Me.txtTMDev.BackColor = System.Drawing.SystemColors.Window
        Me.txtTMDev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTMDev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTMDev.Location = New System.Drawing.Point(161, 50)
        Me.txtTMDev.MaxLength = 0
        Me.txtTMDev.Name = "txtTMDev"
        Me.txtTMDev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTMDev.Size = New System.Drawing.Size(50, 19)
        Me.txtTMDev.TabIndex = 6
        '
        'txtTStdev
        '
        Me.txtTStdev.AcceptsReturn = True
        Me.txtTStdev.BackColor = System.Drawing.SystemColors.Window
        Me.txtTStdev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTStdev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTStdev.Location = New System.Drawing.Point(51, 50)
        Me.txtTStdev.MaxLength = 0
        Me.txtTStdev.Name = "txtTStdev"
        Me.txtTStdev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTStdev.Size = New System.Drawing.Size(50, 19)
        Me.txtTStdev.TabIndex = 5
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Controls.Add(Me.Label13)
        Me.Frame1.Controls.Add(Me.txtCRatio2)
        Me.Frame1.Controls.Add(Me.txtCRatio1)
        Me.Frame1.Controls.Add(Me.cmdCRatio)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.cmdERatio)
        Me.Frame1.Controls.Add(Me.cmdTRatio)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.txtEPDev)
        Me.Frame1.Controls.Add(Me.txtERatio)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.txtTRatio2)
        Me.Frame1.Controls.Add(Me.txtTRatio1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 67)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(381, 113)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "比率の推定と検定"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(118, 83)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(37, 12)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "比率２"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 83)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 12)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "比率１"
        '
        'txtCRatio2
        '
        Me.txtCRatio2.AcceptsReturn = True
        Me.txtCRatio2.BackColor = System.Drawing.SystemColors.Window
        Me.txtCRatio2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCRatio2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCRatio2.Location = New System.Drawing.Point(161, 80)
        Me.txtCRatio2.MaxLength = 0
        Me.txtCRatio2.Name = "txtCRatio2"
        Me.txtCRatio2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCRatio2.Size = New System.Drawing.Size(50, 19)
        Me.txtCRatio2.TabIndex = 37
        '
        'txtCRatio1
        '
        Me.txtCRatio1.AcceptsReturn = True
        Me.txtCRatio1.BackColor = System.Drawing.SystemColors.Window
        Me.txtCRatio1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCRatio1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCRatio1.Location = New System.Drawing.Point(61, 80)
        Me.txtCRatio1.MaxLength = 0
        Me.txtCRatio1.Name = "txtCRatio1"
        Me.txtCRatio1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCRatio1.Size = New System.Drawing.Size(50, 19)
        Me.txtCRatio1.TabIndex = 36
        '
        'cmdCRatio
        '
        Me.cmdCRatio.Location = New System.Drawing.Point(228, 78)
        Me.cmdCRatio.Name = "cmdCRatio"
        Me.cmdCRatio.Size = New System.Drawing.Size(137, 23)
        Me.cmdCRatio.TabIndex = 35
        Me.cmdCRatio.Text = "２つの母比率の比較検定"
        Me.cmdCRatio.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(126, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "幅/2"
        '
        'cmdERatio
        '
        Me.cmdERatio.Location = New System.Drawing.Point(228, 21)
        Me.cmdERatio.Name = "cmdERatio"
        Me.cmdERatio.Size = New System.Drawing.Size(137, 23)
        Me.cmdERatio.TabIndex = 34
        Me.cmdERatio.Text = "母比率の推定"
        Me.cmdERatio.UseVisualStyleBackColor = True
        '
        'cmdTRatio
        '
        Me.cmdTRatio.Location = New System.Drawing.Point(228, 49)
        Me.cmdTRatio.Name = "cmdTRatio"
        Me.cmdTRatio.Size = New System.Drawing.Size(137, 23)
        Me.cmdTRatio.TabIndex = 33
        Me.cmdTRatio.Text = "母比率の検定"
        Me.cmdTRatio.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "母比率"
        '
        'txtEPDev
        '
        Me.txtEPDev.AcceptsReturn = True
        Me.txtEPDev.BackColor = System.Drawing.SystemColors.Window
        Me.txtEPDev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEPDev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEPDev.Location = New System.Drawing.Point(161, 25)
        Me.txtEPDev.MaxLength = 0
        Me.txtEPDev.Name = "txtEPDev"
        Me.txtEPDev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEPDev.Size = New System.Drawing.Size(50, 19)
        Me.txtEPDev.TabIndex = 16
        '
        'txtERatio
        '
        Me.txtERatio.AcceptsReturn = True
        Me.txtERatio.BackColor = System.Drawing.SystemColors.Window
        Me.txtERatio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtERatio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtERatio.Location = New System.Drawing.Point(61, 23)
        Me.txtERatio.MaxLength = 0
        Me.txtERatio.Name = "txtERatio"
        Me.txtERatio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtERatio.Size = New System.Drawing.Size(50, 19)
        Me.txtERatio.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(126, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "比率"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "母比率"
        '
        'txtTRatio2
        '
        Me.txtTRatio2.AcceptsReturn = True
        Me.txtTRatio2.BackColor = System.Drawing.SystemColors.Window
        Me.txtTRatio2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTRatio2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTRatio2.Location = New System.Drawing.Point(161, 51)
        Me.txtTRatio2.MaxLength = 0
        Me.txtTRatio2.Name = "txtTRatio2"
        Me.txtTRatio2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTRatio2.Size = New System.Drawing.Size(50, 19)
        Me.txtTRatio2.TabIndex = 1
        '
        'txtTRatio1
        '
        Me.txtTRatio1.AcceptsReturn = True
        Me.txtTRatio1.BackColor = System.Drawing.SystemColors.Window
        Me.txtTRatio1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTRatio1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTRatio1.Location = New System.Drawing.Point(61, 51)
        Me.txtTRatio1.MaxLength = 0
        Me.txtTRatio1.Name = "txtTRatio1"
        Me.txtTRatio1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTRatio1.Size = New System.Drawing.Size(50, 19)
        Me.txtTRatio1.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(16, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(101, 16)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "標本数の決定"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(287, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "1-検出力"
        '
        'txtBeta
        '
        Me.txtBeta.Location = New System.Drawing.Point(342, 33)
        Me.txtBeta.Name = "txtBeta"
        Me.txtBeta.Size = New System.Drawing.Size(39, 19)
        Me.txtBeta.TabIndex = 16
        Me.txtBeta.Text = "0.2"
        '
        'txtAlpha
        '
        Me.txtAlpha.Location = New System.Drawing.Point(235, 33)
        Me.txtAlpha.Name = "txtAlpha"
        Me.txtAlpha.Size = New System.Drawing.Size(39, 19)
        Me.txtAlpha.TabIndex = 18
        Me.txtAlpha.Text = "0.05"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(144, 36)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(89, 12)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "有意水準 (両側)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(277, 56)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(123, 12)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "通常有意水準の4～5倍"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(39, 304)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(337, 12)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "注）1-検出力は第2種の過誤です。0.5で仮説検定結果と一致します。"
        '
        'frmSt_Num
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(415, 330)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtAlpha)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtBeta)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Num"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
