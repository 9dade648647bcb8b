Partial Class frmStm_Cluster
#Region "Windows フォーム デザイナによって生成されたコード "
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
	Public WithEvents cmdDist As System.Windows.Forms.Button
	Public WithEvents cmdCluster As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdDendro As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optCluster6 As System.Windows.Forms.RadioButton
	Public WithEvents optCluster3 As System.Windows.Forms.RadioButton
	Public WithEvents optCluster4 As System.Windows.Forms.RadioButton
	Public WithEvents optCluster5 As System.Windows.Forms.RadioButton
	Public WithEvents optCluster2 As System.Windows.Forms.RadioButton
	Public WithEvents optCluster1 As System.Windows.Forms.RadioButton
	Public WithEvents optCat1 As System.Windows.Forms.RadioButton
	Public WithEvents optDist3 As System.Windows.Forms.RadioButton
	Public WithEvents optDist2 As System.Windows.Forms.RadioButton
	Public WithEvents optDist1 As System.Windows.Forms.RadioButton
	Public WithEvents optCat3 As System.Windows.Forms.RadioButton
	Public WithEvents optCat2 As System.Windows.Forms.RadioButton
	Friend WithEvents optCat4 As System.Windows.Forms.RadioButton
	Friend WithEvents optVDist4 As System.Windows.Forms.RadioButton
	Friend WithEvents optVDist2 As System.Windows.Forms.RadioButton
	Public WithEvents optVCat3 As System.Windows.Forms.RadioButton
	Public WithEvents optVCat2 As System.Windows.Forms.RadioButton
	Public WithEvents optVCat1 As System.Windows.Forms.RadioButton
	Public WithEvents optVDist3 As System.Windows.Forms.RadioButton
	Public WithEvents optVDist1 As System.Windows.Forms.RadioButton
	Friend WithEvents cmdCTable As System.Windows.Forms.Button
	Public WithEvents cmdNorm As System.Windows.Forms.Button
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents txtDendroymin As System.Windows.Forms.TextBox
	Public WithEvents optDist0 As System.Windows.Forms.RadioButton
	Friend WithEvents txtDiv As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents chkSquare As System.Windows.Forms.CheckBox
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。 
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Cluster))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDist = New System.Windows.Forms.Button()
        Me.cmdCluster = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.optCluster6 = New System.Windows.Forms.RadioButton()
        Me.optCluster3 = New System.Windows.Forms.RadioButton()
        Me.optCluster4 = New System.Windows.Forms.RadioButton()
        Me.optCluster5 = New System.Windows.Forms.RadioButton()
        Me.optCluster2 = New System.Windows.Forms.RadioButton()
        Me.optCluster1 = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.optDist0 = New System.Windows.Forms.RadioButton()
        Me.chkSquare = New System.Windows.Forms.CheckBox()
        Me.optVDist4 = New System.Windows.Forms.RadioButton()
        Me.optVDist2 = New System.Windows.Forms.RadioButton()
        Me.optCat4 = New System.Windows.Forms.RadioButton()
        Me.optVCat3 = New System.Windows.Forms.RadioButton()
        Me.optVCat2 = New System.Windows.Forms.RadioButton()
        Me.optVCat1 = New System.Windows.Forms.RadioButton()
        Me.optVDist3 = New System.Windows.Forms.RadioButton()
        Me.optVDist1 = New System.Windows.Forms.RadioButton()
        Me.optCat3 = New System.Windows.Forms.RadioButton()
        Me.optCat2 = New System.Windows.Forms.RadioButton()
        Me.optCat1 = New System.Windows.Forms.RadioButton()
        Me.optDist3 = New System.Windows.Forms.RadioButton()
        Me.optDist2 = New System.Windows.Forms.RadioButton()
        Me.optDist1 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdDendro = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCTable = New System.Windows.Forms.Button()
        Me.cmdNorm = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDendroymin = New System.Windows.Forms.TextBox()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdDist
        '
        Me.cmdDist.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDist.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDist.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDist.Location = New System.Drawing.Point(218, 267)
        Me.cmdDist.Name = "cmdDist"
        Me.cmdDist.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDist.Size = New System.Drawing.Size(98, 23)
        Me.cmdDist.TabIndex = 29
        Me.cmdDist.Text = "距離行列"
        Me.cmdDist.UseVisualStyleBackColor = False
        '
        'cmdCluster
        '
        Me.cmdCluster.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCluster.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCluster.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCluster.Location = New System.Drawing.Point(322, 267)
        Me.cmdCluster.Name = "cmdCluster"
        Me.cmdCluster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCluster.Size = New System.Drawing.Size(98, 23)
        Me.cmdCluster.TabIndex = 18
        Me.cmdCluster.Text = "クラスター構成"
        Me.cmdCluster.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optCluster6)
        Me.Frame2.Controls.Add(Me.optCluster3)
        Me.Frame2.Controls.Add(Me.optCluster4)
        Me.Frame2.Controls.Add(Me.optCluster5)
        Me.Frame2.Controls.Add(Me.optCluster2)
        Me.Frame2.Controls.Add(Me.optCluster1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 267)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(192, 74)
        Me.Frame2.TabIndex = 24
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "クラスター構成法"
        '
        'optCluster6
        '
        Me.optCluster6.BackColor = System.Drawing.SystemColors.Control
        Me.optCluster6.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCluster6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCluster6.Location = New System.Drawing.Point(112, 48)
        Me.optCluster6.Name = "optCluster6"
        Me.optCluster6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCluster6.Size = New System.Drawing.Size(74, 15)
        Me.optCluster6.TabIndex = 17
        Me.optCluster6.Text = "ウォード法"
        Me.optCluster6.UseVisualStyleBackColor = False
        '
        'optCluster3
        '
        Me.optCluster3.BackColor = System.Drawing.SystemColors.Control
        Me.optCluster3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCluster3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCluster3.Location = New System.Drawing.Point(16, 48)
        Me.optCluster3.Name = "optCluster3"
        Me.optCluster3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCluster3.Size = New System.Drawing.Size(88, 16)
        Me.optCluster3.TabIndex = 14
        Me.optCluster3.Text = "群平均法"
        Me.optCluster3.UseVisualStyleBackColor = False
        '
        'optCluster4
        '
        Me.optCluster4.BackColor = System.Drawing.SystemColors.Control
        Me.optCluster4.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCluster4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCluster4.Location = New System.Drawing.Point(112, 16)
        Me.optCluster4.Name = "optCluster4"
        Me.optCluster4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCluster4.Size = New System.Drawing.Size(74, 16)
        Me.optCluster4.TabIndex = 15
        Me.optCluster4.Text = "メジアン法"
        Me.optCluster4.UseVisualStyleBackColor = False
        '
        'optCluster5
        '
        Me.optCluster5.BackColor = System.Drawing.SystemColors.Control
        Me.optCluster5.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCluster5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCluster5.Location = New System.Drawing.Point(112, 32)
        Me.optCluster5.Name = "optCluster5"
        Me.optCluster5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCluster5.Size = New System.Drawing.Size(74, 16)
        Me.optCluster5.TabIndex = 16
        Me.optCluster5.Text = "重心法"
        Me.optCluster5.UseVisualStyleBackColor = False
        '
        'optCluster2
        '
        Me.optCluster2.BackColor = System.Drawing.SystemColors.Control
        Me.optCluster2.Checked = True
        Me.optCluster2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCluster2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCluster2.Location = New System.Drawing.Point(16, 32)
        Me.optCluster2.Name = "optCluster2"
        Me.optCluster2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCluster2.Size = New System.Drawing.Size(88, 16)
        Me.optCluster2.TabIndex = 13
        Me.optCluster2.TabStop = True
        Me.optCluster2.Text = "最長距離法"
        Me.optCluster2.UseVisualStyleBackColor = False
        '
        'optCluster1
        '
        Me.optCluster1.BackColor = System.Drawing.SystemColors.Control
        Me.optCluster1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCluster1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCluster1.Location = New System.Drawing.Point(16, 16)
        Me.optCluster1.Name = "optCluster1"
        Me.optCluster1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCluster1.Size = New System.Drawing.Size(88, 16)
        Me.optCluster1.TabIndex = 12
        Me.optCluster1.Text = "最短距離法"
        Me.optCluster1.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optDist0)
        Me.Frame1.Controls.Add(Me.chkSquare)
        Me.Frame1.Controls.Add(Me.optVDist4)
        Me.Frame1.Controls.Add(Me.optVDist2)
        Me.Frame1.Controls.Add(Me.optCat4)
        Me.Frame1.Controls.Add(Me.optVCat3)
        Me.Frame1.Controls.Add(Me.optVCat2)
        Me.Frame1.Controls.Add(Me.optVCat1)
        Me.Frame1.Controls.Add(Me.optVDist3)
        Me.Frame1.Controls.Add(Me.optVDist1)
        Me.Frame1.Controls.Add(Me.optCat3)
        Me.Frame1.Controls.Add(Me.optCat2)
        Me.Frame1.Controls.Add(Me.optCat1)
        Me.Frame1.Controls.Add(Me.optDist3)
        Me.Frame1.Controls.Add(Me.optDist2)
        Me.Frame1.Controls.Add(Me.optDist1)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 51)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(404, 201)
        Me.Frame1.TabIndex = 21
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "距離測定法"
        '
        'optDist0
        '
        Me.optDist0.BackColor = System.Drawing.SystemColors.Control
        Me.optDist0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDist0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDist0.Location = New System.Drawing.Point(32, 110)
        Me.optDist0.Name = "optDist0"
        Me.optDist0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDist0.Size = New System.Drawing.Size(169, 16)
        Me.optDist0.TabIndex = 35
        Me.optDist0.Text = "平方距離行列（特殊データ）"
        Me.optDist0.UseVisualStyleBackColor = False
        '
        'chkSquare
        '
        Me.chkSquare.Checked = True
        Me.chkSquare.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSquare.Location = New System.Drawing.Point(96, 40)
        Me.chkSquare.Name = "chkSquare"
        Me.chkSquare.Size = New System.Drawing.Size(88, 16)
        Me.chkSquare.TabIndex = 34
        Me.chkSquare.Text = "平方根表示"
        '
        'optVDist4
        '
        Me.optVDist4.Location = New System.Drawing.Point(216, 104)
        Me.optVDist4.Name = "optVDist4"
        Me.optVDist4.Size = New System.Drawing.Size(120, 16)
        Me.optVDist4.TabIndex = 33
        Me.optVDist4.Text = "1-|順位相関係数|"
        '
        'optVDist2
        '
        Me.optVDist2.Location = New System.Drawing.Point(216, 88)
        Me.optVDist2.Name = "optVDist2"
        Me.optVDist2.Size = New System.Drawing.Size(96, 16)
        Me.optVDist2.TabIndex = 32
        Me.optVDist2.Text = "1-|相関係数|"
        '
        'optCat4
        '
        Me.optCat4.Location = New System.Drawing.Point(120, 168)
        Me.optCat4.Name = "optCat4"
        Me.optCat4.Size = New System.Drawing.Size(88, 16)
        Me.optCat4.TabIndex = 31
        Me.optCat4.Text = "1-|φ係数|"
        '
        'optVCat3
        '
        Me.optVCat3.BackColor = System.Drawing.SystemColors.Control
        Me.optVCat3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optVCat3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVCat3.Location = New System.Drawing.Point(216, 144)
        Me.optVCat3.Name = "optVCat3"
        Me.optVCat3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optVCat3.Size = New System.Drawing.Size(144, 15)
        Me.optVCat3.TabIndex = 11
        Me.optVCat3.Text = "1-クラメールのV"
        Me.optVCat3.UseVisualStyleBackColor = False
        '
        'optVCat2
        '
        Me.optVCat2.BackColor = System.Drawing.SystemColors.Control
        Me.optVCat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optVCat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVCat2.Location = New System.Drawing.Point(216, 160)
        Me.optVCat2.Name = "optVCat2"
        Me.optVCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optVCat2.Size = New System.Drawing.Size(128, 16)
        Me.optVCat2.TabIndex = 10
        Me.optVCat2.Text = "1-一致係数"
        Me.optVCat2.UseVisualStyleBackColor = False
        '
        'optVCat1
        '
        Me.optVCat1.BackColor = System.Drawing.SystemColors.Control
        Me.optVCat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optVCat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVCat1.Location = New System.Drawing.Point(216, 176)
        Me.optVCat1.Name = "optVCat1"
        Me.optVCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optVCat1.Size = New System.Drawing.Size(169, 16)
        Me.optVCat1.TabIndex = 9
        Me.optVCat1.Text = "1/exp(平均平方根一致係数)"
        Me.optVCat1.UseVisualStyleBackColor = False
        '
        'optVDist3
        '
        Me.optVDist3.BackColor = System.Drawing.SystemColors.Control
        Me.optVDist3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optVDist3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVDist3.Location = New System.Drawing.Point(216, 72)
        Me.optVDist3.Name = "optVDist3"
        Me.optVDist3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optVDist3.Size = New System.Drawing.Size(120, 16)
        Me.optVDist3.TabIndex = 8
        Me.optVDist3.Text = "1-順位相関係数"
        Me.optVDist3.UseVisualStyleBackColor = False
        '
        'optVDist1
        '
        Me.optVDist1.BackColor = System.Drawing.SystemColors.Control
        Me.optVDist1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optVDist1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVDist1.Location = New System.Drawing.Point(216, 56)
        Me.optVDist1.Name = "optVDist1"
        Me.optVDist1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optVDist1.Size = New System.Drawing.Size(97, 16)
        Me.optVDist1.TabIndex = 7
        Me.optVDist1.Text = "1-相関係数"
        Me.optVDist1.UseVisualStyleBackColor = False
        '
        'optCat3
        '
        Me.optCat3.BackColor = System.Drawing.SystemColors.Control
        Me.optCat3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCat3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCat3.Location = New System.Drawing.Point(120, 153)
        Me.optCat3.Name = "optCat3"
        Me.optCat3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCat3.Size = New System.Drawing.Size(72, 15)
        Me.optCat3.TabIndex = 6
        Me.optCat3.Text = "1-φ係数"
        Me.optCat3.UseVisualStyleBackColor = False
        '
        'optCat2
        '
        Me.optCat2.BackColor = System.Drawing.SystemColors.Control
        Me.optCat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCat2.Location = New System.Drawing.Point(32, 168)
        Me.optCat2.Name = "optCat2"
        Me.optCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCat2.Size = New System.Drawing.Size(97, 16)
        Me.optCat2.TabIndex = 5
        Me.optCat2.Text = "1-一致係数"
        Me.optCat2.UseVisualStyleBackColor = False
        '
        'optCat1
        '
        Me.optCat1.BackColor = System.Drawing.SystemColors.Control
        Me.optCat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCat1.Location = New System.Drawing.Point(32, 152)
        Me.optCat1.Name = "optCat1"
        Me.optCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCat1.Size = New System.Drawing.Size(73, 16)
        Me.optCat1.TabIndex = 4
        Me.optCat1.Text = "1-類似比"
        Me.optCat1.UseVisualStyleBackColor = False
        '
        'optDist3
        '
        Me.optDist3.BackColor = System.Drawing.SystemColors.Control
        Me.optDist3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDist3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDist3.Location = New System.Drawing.Point(32, 88)
        Me.optDist3.Name = "optDist3"
        Me.optDist3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDist3.Size = New System.Drawing.Size(121, 16)
        Me.optDist3.TabIndex = 3
        Me.optDist3.Text = "マハラノビス距離"
        Me.optDist3.UseVisualStyleBackColor = False
        '
        'optDist2
        '
        Me.optDist2.BackColor = System.Drawing.SystemColors.Control
        Me.optDist2.Checked = True
        Me.optDist2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDist2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDist2.Location = New System.Drawing.Point(32, 72)
        Me.optDist2.Name = "optDist2"
        Me.optDist2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDist2.Size = New System.Drawing.Size(169, 16)
        Me.optDist2.TabIndex = 2
        Me.optDist2.TabStop = True
        Me.optDist2.Text = "平方標準化ユークリッド距離"
        Me.optDist2.UseVisualStyleBackColor = False
        '
        'optDist1
        '
        Me.optDist1.BackColor = System.Drawing.SystemColors.Control
        Me.optDist1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDist1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDist1.Location = New System.Drawing.Point(32, 56)
        Me.optDist1.Name = "optDist1"
        Me.optDist1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDist1.Size = New System.Drawing.Size(136, 16)
        Me.optDist1.TabIndex = 1
        Me.optDist1.Text = "平方ユークリッド距離"
        Me.optDist1.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(208, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(144, 16)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "カテゴリデータ （分類データ）"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(200, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(96, 12)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "変量間の距離"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(96, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "個体間の距離"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(208, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(113, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "連続データ"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(145, 16)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "カテゴリデータ （0/1データ)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "連続データ"
        '
        'cmdDendro
        '
        Me.cmdDendro.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDendro.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDendro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDendro.Location = New System.Drawing.Point(322, 296)
        Me.cmdDendro.Name = "cmdDendro"
        Me.cmdDendro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDendro.Size = New System.Drawing.Size(98, 23)
        Me.cmdDendro.TabIndex = 19
        Me.cmdDendro.Text = "デンドログラム"
        Me.cmdDendro.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(347, 23)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(136, 23)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "クラスター分析"
        '
        'cmdCTable
        '
        Me.cmdCTable.Location = New System.Drawing.Point(218, 295)
        Me.cmdCTable.Name = "cmdCTable"
        Me.cmdCTable.Size = New System.Drawing.Size(98, 23)
        Me.cmdCTable.TabIndex = 30
        Me.cmdCTable.Text = "クラスター分類表"
        Me.cmdCTable.UseVisualStyleBackColor = True
        '
        'cmdNorm
        '
        Me.cmdNorm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNorm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNorm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNorm.Location = New System.Drawing.Point(286, 23)
        Me.cmdNorm.Name = "cmdNorm"
        Me.cmdNorm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNorm.Size = New System.Drawing.Size(51, 23)
        Me.cmdNorm.TabIndex = 35
        Me.cmdNorm.Text = "集計"
        Me.cmdNorm.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(331, 326)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "距離≧"
        '
        'txtDendroymin
        '
        Me.txtDendroymin.Location = New System.Drawing.Point(374, 323)
        Me.txtDendroymin.Name = "txtDendroymin"
        Me.txtDendroymin.Size = New System.Drawing.Size(46, 19)
        Me.txtDendroymin.TabIndex = 37
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(283, 322)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(33, 19)
        Me.txtDiv.TabIndex = 39
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(242, 325)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 12)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "分類："
        '
        'frmStm_Cluster
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(436, 356)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtDendroymin)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdNorm)
        Me.Controls.Add(Me.cmdCTable)
        Me.Controls.Add(Me.cmdDist)
        Me.Controls.Add(Me.cmdCluster)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdDendro)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_Cluster"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "多変量解析"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
