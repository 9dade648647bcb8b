Partial Class frmSheet
	Inherits System.Windows.Forms.Form
	
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtSheet As System.Windows.Forms.TextBox
	Public WithEvents lblText As System.Windows.Forms.Label
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()>  _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSheet))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.txtSheet = New System.Windows.Forms.TextBox()
		Me.lblText = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(208, 16)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(57, 23)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "OK"
		'
		'txtSheet
		'
		Me.txtSheet.AcceptsReturn = True
		Me.txtSheet.AutoSize = False
		Me.txtSheet.BackColor = System.Drawing.SystemColors.Window
		Me.txtSheet.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSheet.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSheet.Location = New System.Drawing.Point(64, 15)
		Me.txtSheet.MaxLength = 0
		Me.txtSheet.Name = "txtSheet"
		Me.txtSheet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSheet.Size = New System.Drawing.Size(128, 16)
		Me.txtSheet.TabIndex = 0
		Me.txtSheet.Text = ""
		'
		'lblText
		'
		Me.lblText.BackColor = System.Drawing.SystemColors.Control
		Me.lblText.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.Location = New System.Drawing.Point(8, 15)
		Me.lblText.Name = "lblText"
		Me.lblText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblText.Size = New System.Drawing.Size(49, 15)
		Me.lblText.TabIndex = 1
		Me.lblText.Text = "シート名"
		'
		'frmSheet
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(290, 56)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.txtSheet)
		Me.Controls.Add(Me.lblText)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSheet"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "シート名入力"
		Me.ResumeLayout(False)

	End Sub
End Class
