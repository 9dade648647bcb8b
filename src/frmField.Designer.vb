Partial Class frmField
#Region "Windows フォーム デザイナーで生成されたコード "
	Public Sub New()
        MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		ShowDialog()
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
    Public WithEvents txtName As System.Windows.Forms.TextBox
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents cmdNum As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents grdData As System.Windows.Forms.DataGridView
    Public WithEvents txtAdd As System.Windows.Forms.TextBox
    Friend WithEvents lblRepN As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMod As System.Windows.Forms.TextBox
    Friend WithEvents cmdMod As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Public WithEvents txtTop As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkOrg As System.Windows.Forms.CheckBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmField))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdNum = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.grdData = New System.Windows.Forms.DataGridView()
        Me.txtAdd = New System.Windows.Forms.TextBox()
        Me.lblRepN = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMod = New System.Windows.Forms.TextBox()
        Me.cmdMod = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.txtTop = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkOrg = New System.Windows.Forms.CheckBox()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtName.Location = New System.Drawing.Point(234, 88)
        Me.txtName.MaxLength = 0
        Me.txtName.Name = "txtName"
        Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtName.Size = New System.Drawing.Size(76, 19)
        Me.txtName.TabIndex = 4
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(234, 43)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(76, 23)
        Me.cmdClear.TabIndex = 3
        Me.cmdClear.Text = "全消去"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cmdNum
        '
        Me.cmdNum.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNum.Location = New System.Drawing.Point(231, 156)
        Me.cmdNum.Name = "cmdNum"
        Me.cmdNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNum.Size = New System.Drawing.Size(79, 23)
        Me.cmdNum.TabIndex = 5
        Me.cmdNum.Text = "連番"
        Me.cmdNum.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(234, 16)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(76, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(231, 235)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(79, 24)
        Me.cmdCopy.TabIndex = 7
        Me.cmdCopy.Text = "コピー"
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(231, 262)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(79, 24)
        Me.cmdPaste.TabIndex = 8
        Me.cmdPaste.Text = "貼り付け"
        '
        'grdData
        '
        Me.grdData.AllowUserToAddRows = False
        Me.grdData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdData.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grdData.ColumnHeadersHeight = 20
        Me.grdData.Location = New System.Drawing.Point(12, 15)
        Me.grdData.Name = "grdData"
        Me.grdData.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.grdData.RowTemplate.Height = 18
        Me.grdData.Size = New System.Drawing.Size(200, 297)
        Me.grdData.TabIndex = 0
        '
        'txtAdd
        '
        Me.txtAdd.AcceptsReturn = True
        Me.txtAdd.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAdd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdd.Location = New System.Drawing.Point(269, 133)
        Me.txtAdd.MaxLength = 0
        Me.txtAdd.Name = "txtAdd"
        Me.txtAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdd.Size = New System.Drawing.Size(41, 19)
        Me.txtAdd.TabIndex = 9
        Me.txtAdd.Text = "1"
        '
        'lblRepN
        '
        Me.lblRepN.AutoSize = True
        Me.lblRepN.Location = New System.Drawing.Point(234, 136)
        Me.lblRepN.Name = "lblRepN"
        Me.lblRepN.Size = New System.Drawing.Size(29, 12)
        Me.lblRepN.TabIndex = 10
        Me.lblRepN.Text = "増加"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(238, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "先頭文字列"
        '
        'txtMod
        '
        Me.txtMod.Location = New System.Drawing.Point(281, 189)
        Me.txtMod.Name = "txtMod"
        Me.txtMod.Size = New System.Drawing.Size(29, 19)
        Me.txtMod.TabIndex = 13
        Me.txtMod.Text = "5"
        '
        'cmdMod
        '
        Me.cmdMod.Location = New System.Drawing.Point(231, 187)
        Me.cmdMod.Name = "cmdMod"
        Me.cmdMod.Size = New System.Drawing.Size(46, 23)
        Me.cmdMod.TabIndex = 14
        Me.cmdMod.Text = "Mod"
        Me.cmdMod.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 326)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(265, 12)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "・増加は先頭の数字（ないときは1）に加えて行く数です。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 345)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(236, 12)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "・Mod設定はその数で割り切れるとき表示します。"
        '
        'lblTop
        '
        Me.lblTop.AutoSize = True
        Me.lblTop.Location = New System.Drawing.Point(234, 114)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(29, 12)
        Me.lblTop.TabIndex = 18
        Me.lblTop.Text = "先頭"
        '
        'txtTop
        '
        Me.txtTop.AcceptsReturn = True
        Me.txtTop.BackColor = System.Drawing.SystemColors.Window
        Me.txtTop.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTop.Location = New System.Drawing.Point(269, 111)
        Me.txtTop.MaxLength = 0
        Me.txtTop.Name = "txtTop"
        Me.txtTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTop.Size = New System.Drawing.Size(41, 19)
        Me.txtTop.TabIndex = 17
        Me.txtTop.Text = "1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(240, 289)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 23)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "１字除去"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'chkOrg
        '
        Me.chkOrg.AutoSize = True
        Me.chkOrg.Location = New System.Drawing.Point(243, 212)
        Me.chkOrg.Name = "chkOrg"
        Me.chkOrg.Size = New System.Drawing.Size(64, 16)
        Me.chkOrg.TabIndex = 20
        Me.chkOrg.Text = "元データ"
        Me.chkOrg.UseVisualStyleBackColor = True
        '
        'frmField
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(323, 370)
        Me.Controls.Add(Me.chkOrg)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblTop)
        Me.Controls.Add(Me.txtTop)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdMod)
        Me.Controls.Add(Me.txtMod)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblRepN)
        Me.Controls.Add(Me.txtAdd)
        Me.Controls.Add(Me.grdData)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdNum)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(154, 215)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmField"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
