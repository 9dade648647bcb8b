Partial Class frmDEA
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "
	Public Sub New()
		MyBase.New()
		'フォームのデザイナで必要です。
		'これは Windows フォーム デザイナで必要です。
		InitializeComponent()
		MdiParent = g_frmMDIAnalysis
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
	Public WithEvents txtInput As System.Windows.Forms.TextBox
	Public WithEvents txtU As System.Windows.Forms.TextBox
	Public WithEvents txtL As System.Windows.Forms.TextBox
	Public WithEvents chkUYVX As System.Windows.Forms.CheckBox
	Public WithEvents chkUV As System.Windows.Forms.CheckBox
	Public WithEvents chkSxy As System.Windows.Forms.CheckBox
	Public WithEvents chkSuj As System.Windows.Forms.CheckBox
	Public WithEvents chkAdv As System.Windows.Forms.CheckBox
	Public WithEvents fraOption As System.Windows.Forms.GroupBox
	Public WithEvents cmdRun As System.Windows.Forms.Button
	Public WithEvents cmbModel As System.Windows.Forms.ComboBox
	Public WithEvents cmdVar As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkOrder As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txt0value As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkBaseOut As System.Windows.Forms.CheckBox
    Friend WithEvents chkBaseIn As System.Windows.Forms.CheckBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDEA))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.txtU = New System.Windows.Forms.TextBox
        Me.txtL = New System.Windows.Forms.TextBox
        Me.fraOption = New System.Windows.Forms.GroupBox
        Me.chkUYVX = New System.Windows.Forms.CheckBox
        Me.chkUV = New System.Windows.Forms.CheckBox
        Me.chkSxy = New System.Windows.Forms.CheckBox
        Me.chkSuj = New System.Windows.Forms.CheckBox
        Me.chkAdv = New System.Windows.Forms.CheckBox
        Me.cmdRun = New System.Windows.Forms.Button
        Me.cmbModel = New System.Windows.Forms.ComboBox
        Me.cmdVar = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkOrder = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txt0value = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkBaseOut = New System.Windows.Forms.CheckBox
        Me.chkBaseIn = New System.Windows.Forms.CheckBox
        Me.fraOption.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtInput
        '
        Me.txtInput.AcceptsReturn = True
        Me.txtInput.BackColor = System.Drawing.SystemColors.Window
        Me.txtInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInput.Location = New System.Drawing.Point(176, 88)
        Me.txtInput.MaxLength = 0
        Me.txtInput.Name = "txtInput"
        Me.txtInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInput.Size = New System.Drawing.Size(57, 19)
        Me.txtInput.TabIndex = 14
        '
        'txtU
        '
        Me.txtU.AcceptsReturn = True
        Me.txtU.BackColor = System.Drawing.SystemColors.Window
        Me.txtU.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtU.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtU.Location = New System.Drawing.Point(232, 168)
        Me.txtU.MaxLength = 0
        Me.txtU.Name = "txtU"
        Me.txtU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtU.Size = New System.Drawing.Size(49, 19)
        Me.txtU.TabIndex = 3
        Me.txtU.Text = "infinity"
        '
        'txtL
        '
        Me.txtL.AcceptsReturn = True
        Me.txtL.BackColor = System.Drawing.SystemColors.Window
        Me.txtL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtL.Location = New System.Drawing.Point(176, 168)
        Me.txtL.MaxLength = 0
        Me.txtL.Name = "txtL"
        Me.txtL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtL.Size = New System.Drawing.Size(49, 19)
        Me.txtL.TabIndex = 2
        Me.txtL.Text = "0"
        '
        'fraOption
        '
        Me.fraOption.BackColor = System.Drawing.SystemColors.Control
        Me.fraOption.Controls.Add(Me.chkUYVX)
        Me.fraOption.Controls.Add(Me.chkUV)
        Me.fraOption.Controls.Add(Me.chkSxy)
        Me.fraOption.Controls.Add(Me.chkSuj)
        Me.fraOption.Controls.Add(Me.chkAdv)
        Me.fraOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOption.Location = New System.Drawing.Point(24, 38)
        Me.fraOption.Name = "fraOption"
        Me.fraOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOption.Size = New System.Drawing.Size(113, 102)
        Me.fraOption.TabIndex = 11
        Me.fraOption.TabStop = False
        Me.fraOption.Text = "オプション"
        '
        'chkUYVX
        '
        Me.chkUYVX.BackColor = System.Drawing.SystemColors.Control
        Me.chkUYVX.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUYVX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUYVX.Location = New System.Drawing.Point(16, 64)
        Me.chkUYVX.Name = "chkUYVX"
        Me.chkUYVX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUYVX.Size = New System.Drawing.Size(88, 16)
        Me.chkUYVX.TabIndex = 15
        Me.chkUYVX.Text = "仮想入出力"
        Me.chkUYVX.UseVisualStyleBackColor = False
        '
        'chkUV
        '
        Me.chkUV.BackColor = System.Drawing.SystemColors.Control
        Me.chkUV.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUV.Location = New System.Drawing.Point(16, 48)
        Me.chkUV.Name = "chkUV"
        Me.chkUV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUV.Size = New System.Drawing.Size(72, 16)
        Me.chkUV.TabIndex = 6
        Me.chkUV.Text = "ウェイト値"
        Me.chkUV.UseVisualStyleBackColor = False
        '
        'chkSxy
        '
        Me.chkSxy.BackColor = System.Drawing.SystemColors.Control
        Me.chkSxy.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSxy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSxy.Location = New System.Drawing.Point(16, 32)
        Me.chkSxy.Name = "chkSxy"
        Me.chkSxy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSxy.Size = New System.Drawing.Size(81, 16)
        Me.chkSxy.TabIndex = 5
        Me.chkSxy.Text = "余剰と不足"
        Me.chkSxy.UseVisualStyleBackColor = False
        '
        'chkSuj
        '
        Me.chkSuj.BackColor = System.Drawing.SystemColors.Control
        Me.chkSuj.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSuj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSuj.Location = New System.Drawing.Point(16, 80)
        Me.chkSuj.Name = "chkSuj"
        Me.chkSuj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSuj.Size = New System.Drawing.Size(64, 16)
        Me.chkSuj.TabIndex = 7
        Me.chkSuj.Text = "改善案"
        Me.chkSuj.UseVisualStyleBackColor = False
        '
        'chkAdv
        '
        Me.chkAdv.BackColor = System.Drawing.SystemColors.Control
        Me.chkAdv.Checked = True
        Me.chkAdv.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAdv.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAdv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdv.Location = New System.Drawing.Point(16, 16)
        Me.chkAdv.Name = "chkAdv"
        Me.chkAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAdv.Size = New System.Drawing.Size(80, 16)
        Me.chkAdv.TabIndex = 4
        Me.chkAdv.Text = "優位集合"
        Me.chkAdv.UseVisualStyleBackColor = False
        '
        'cmdRun
        '
        Me.cmdRun.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRun.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRun.Location = New System.Drawing.Point(24, 147)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRun.Size = New System.Drawing.Size(113, 23)
        Me.cmdRun.TabIndex = 8
        Me.cmdRun.Text = "実　行"
        Me.cmdRun.UseVisualStyleBackColor = False
        '
        'cmbModel
        '
        Me.cmbModel.BackColor = System.Drawing.SystemColors.Window
        Me.cmbModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbModel.Location = New System.Drawing.Point(176, 128)
        Me.cmbModel.Name = "cmbModel"
        Me.cmbModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbModel.Size = New System.Drawing.Size(105, 20)
        Me.cmbModel.TabIndex = 1
        Me.cmbModel.Text = "CCR"
        '
        'cmdVar
        '
        Me.cmdVar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVar.Location = New System.Drawing.Point(176, 34)
        Me.cmdVar.Name = "cmdVar"
        Me.cmdVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVar.Size = New System.Drawing.Size(105, 23)
        Me.cmdVar.TabIndex = 0
        Me.cmdVar.Text = "変数選択"
        Me.cmdVar.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(176, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "入力変数の個数"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(192, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "L <= eλ<= U"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(176, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(65, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "モデル選択"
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
        Me.Label1.Size = New System.Drawing.Size(144, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "DEA （包絡分析法）"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 258)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(269, 12)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "注） 制御不能変数は変数名の後ろに*を付けて下さい。"
        '
        'chkOrder
        '
        Me.chkOrder.AutoSize = True
        Me.chkOrder.Location = New System.Drawing.Point(65, 173)
        Me.chkOrder.Name = "chkOrder"
        Me.chkOrder.Size = New System.Drawing.Size(72, 16)
        Me.chkOrder.TabIndex = 16
        Me.chkOrder.Text = "効率値順"
        Me.chkOrder.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt0value)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.chkBaseOut)
        Me.GroupBox3.Controls.Add(Me.chkBaseIn)
        Me.GroupBox3.Location = New System.Drawing.Point(24, 201)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(257, 43)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "設定 Base In/Out, 0値"
        '
        'txt0value
        '
        Me.txt0value.Location = New System.Drawing.Point(217, 15)
        Me.txt0value.Name = "txt0value"
        Me.txt0value.Size = New System.Drawing.Size(32, 19)
        Me.txt0value.TabIndex = 28
        Me.txt0value.Text = "-10"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(167, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 12)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "0値 10^"
        '
        'chkBaseOut
        '
        Me.chkBaseOut.AutoSize = True
        Me.chkBaseOut.Location = New System.Drawing.Point(83, 18)
        Me.chkBaseOut.Name = "chkBaseOut"
        Me.chkBaseOut.Size = New System.Drawing.Size(74, 16)
        Me.chkBaseOut.TabIndex = 26
        Me.chkBaseOut.Text = "Out:後から"
        Me.chkBaseOut.UseVisualStyleBackColor = True
        '
        'chkBaseIn
        '
        Me.chkBaseIn.AutoSize = True
        Me.chkBaseIn.Location = New System.Drawing.Point(11, 18)
        Me.chkBaseIn.Name = "chkBaseIn"
        Me.chkBaseIn.Size = New System.Drawing.Size(65, 16)
        Me.chkBaseIn.TabIndex = 0
        Me.chkBaseIn.Text = "In:後から"
        Me.chkBaseIn.UseVisualStyleBackColor = True
        '
        'frmDEA
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(308, 286)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.chkOrder)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.txtU)
        Me.Controls.Add(Me.txtL)
        Me.Controls.Add(Me.fraOption)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.cmbModel)
        Me.Controls.Add(Me.cmdVar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDEA"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "OR"
        Me.fraOption.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region 
End Class
