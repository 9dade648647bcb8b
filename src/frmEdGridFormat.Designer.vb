<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEdGridFormat
#Region "Windows フォーム デザイナーで生成されたコード "
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
    Public WithEvents txtPointCol As System.Windows.Forms.TextBox
    Public WithEvents optFormat2 As System.Windows.Forms.RadioButton
    Public WithEvents optFormat1 As System.Windows.Forms.RadioButton
    Public WithEvents lblPoint2 As System.Windows.Forms.Label
    Public WithEvents lblPoint As System.Windows.Forms.Label
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEdGridFormat))
        Me.txtPointCol = New System.Windows.Forms.TextBox
        Me.optFormat2 = New System.Windows.Forms.RadioButton
        Me.optFormat1 = New System.Windows.Forms.RadioButton
        Me.lblPoint2 = New System.Windows.Forms.Label
        Me.lblPoint = New System.Windows.Forms.Label
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtPointCol
        '
        Me.txtPointCol.AcceptsReturn = True
        Me.txtPointCol.AutoSize = False
        Me.txtPointCol.BackColor = System.Drawing.SystemColors.Window
        Me.txtPointCol.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPointCol.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPointCol.Location = New System.Drawing.Point(112, 64)
        Me.txtPointCol.MaxLength = 0
        Me.txtPointCol.Name = "txtPointCol"
        Me.txtPointCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPointCol.Size = New System.Drawing.Size(41, 17)
        Me.txtPointCol.TabIndex = 16
        Me.txtPointCol.Text = ""
        '
        'optFormat2
        '
        Me.optFormat2.BackColor = System.Drawing.SystemColors.Control
        Me.optFormat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFormat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFormat2.Location = New System.Drawing.Point(24, 40)
        Me.optFormat2.Name = "optFormat2"
        Me.optFormat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFormat2.Size = New System.Drawing.Size(65, 23)
        Me.optFormat2.TabIndex = 15
        Me.optFormat2.TabStop = True
        Me.optFormat2.Text = "指定あり"
        '
        'optFormat1
        '
        Me.optFormat1.BackColor = System.Drawing.SystemColors.Control
        Me.optFormat1.Checked = True
        Me.optFormat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFormat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFormat1.Location = New System.Drawing.Point(24, 24)
        Me.optFormat1.Name = "optFormat1"
        Me.optFormat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFormat1.Size = New System.Drawing.Size(57, 16)
        Me.optFormat1.TabIndex = 14
        Me.optFormat1.TabStop = True
        Me.optFormat1.Text = "標準"
        '
        'lblPoint2
        '
        Me.lblPoint2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoint2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoint2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPoint2.Location = New System.Drawing.Point(160, 64)
        Me.lblPoint2.Name = "lblPoint2"
        Me.lblPoint2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoint2.Size = New System.Drawing.Size(17, 16)
        Me.lblPoint2.TabIndex = 18
        Me.lblPoint2.Text = "桁"
        '
        'lblPoint
        '
        Me.lblPoint.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoint.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPoint.Location = New System.Drawing.Point(40, 64)
        Me.lblPoint.Name = "lblPoint"
        Me.lblPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoint.Size = New System.Drawing.Size(72, 16)
        Me.lblPoint.TabIndex = 17
        Me.lblPoint.Text = "小数点以下"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefresh.Location = New System.Drawing.Point(120, 16)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefresh.Size = New System.Drawing.Size(56, 24)
        Me.cmdRefresh.TabIndex = 19
        Me.cmdRefresh.Text = "再描画"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "範囲をあらかじめ指定して下さい。"
        '
        'frmEdGridFormat
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(210, 128)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.txtPointCol)
        Me.Controls.Add(Me.optFormat2)
        Me.Controls.Add(Me.optFormat1)
        Me.Controls.Add(Me.lblPoint2)
        Me.Controls.Add(Me.lblPoint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEdGridFormat"
        Me.Text = "書式設定"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
