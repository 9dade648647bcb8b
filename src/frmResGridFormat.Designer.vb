<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmResGridFormat
	Inherits System.Windows.Forms.Form

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

    Public WithEvents txtFrac As System.Windows.Forms.TextBox
    Public WithEvents optFormat4 As System.Windows.Forms.RadioButton
    Public WithEvents txtPointCol As System.Windows.Forms.TextBox
    Public WithEvents chkPercent As System.Windows.Forms.CheckBox
    Public WithEvents optFormat2 As System.Windows.Forms.RadioButton
    Public WithEvents optFormat1 As System.Windows.Forms.RadioButton
    Public WithEvents lblFrac As System.Windows.Forms.Label
    Public WithEvents lblPoint As System.Windows.Forms.Label
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Public WithEvents lblPoint2 As System.Windows.Forms.Label
    Friend WithEvents optFormat3 As System.Windows.Forms.RadioButton
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtPointCol2 As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkFrac As System.Windows.Forms.CheckBox
    Friend WithEvents optFormat5 As System.Windows.Forms.RadioButton
    Friend WithEvents optFormat6 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResGridFormat))
        Me.txtFrac = New System.Windows.Forms.TextBox
        Me.optFormat4 = New System.Windows.Forms.RadioButton
        Me.txtPointCol = New System.Windows.Forms.TextBox
        Me.chkPercent = New System.Windows.Forms.CheckBox
        Me.optFormat2 = New System.Windows.Forms.RadioButton
        Me.optFormat1 = New System.Windows.Forms.RadioButton
        Me.lblFrac = New System.Windows.Forms.Label
        Me.lblPoint = New System.Windows.Forms.Label
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.lblPoint2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.optFormat3 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPointCol2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkFrac = New System.Windows.Forms.CheckBox
        Me.optFormat5 = New System.Windows.Forms.RadioButton
        Me.optFormat6 = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'txtFrac
        '
        Me.txtFrac.AcceptsReturn = True
        Me.txtFrac.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrac.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrac.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrac.Location = New System.Drawing.Point(132, 165)
        Me.txtFrac.MaxLength = 0
        Me.txtFrac.Name = "txtFrac"
        Me.txtFrac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrac.Size = New System.Drawing.Size(41, 19)
        Me.txtFrac.TabIndex = 26
        '
        'optFormat4
        '
        Me.optFormat4.BackColor = System.Drawing.SystemColors.Control
        Me.optFormat4.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFormat4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFormat4.Location = New System.Drawing.Point(24, 149)
        Me.optFormat4.Name = "optFormat4"
        Me.optFormat4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFormat4.Size = New System.Drawing.Size(49, 16)
        Me.optFormat4.TabIndex = 24
        Me.optFormat4.Text = "分数"
        Me.optFormat4.UseVisualStyleBackColor = False
        '
        'txtPointCol
        '
        Me.txtPointCol.AcceptsReturn = True
        Me.txtPointCol.BackColor = System.Drawing.SystemColors.Window
        Me.txtPointCol.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPointCol.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPointCol.Location = New System.Drawing.Point(132, 80)
        Me.txtPointCol.MaxLength = 0
        Me.txtPointCol.Name = "txtPointCol"
        Me.txtPointCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPointCol.Size = New System.Drawing.Size(41, 19)
        Me.txtPointCol.TabIndex = 23
        '
        'chkPercent
        '
        Me.chkPercent.BackColor = System.Drawing.SystemColors.Control
        Me.chkPercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPercent.Location = New System.Drawing.Point(132, 64)
        Me.chkPercent.Name = "chkPercent"
        Me.chkPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPercent.Size = New System.Drawing.Size(64, 16)
        Me.chkPercent.TabIndex = 21
        Me.chkPercent.Text = "% 表示"
        Me.chkPercent.UseVisualStyleBackColor = False
        '
        'optFormat2
        '
        Me.optFormat2.BackColor = System.Drawing.SystemColors.Control
        Me.optFormat2.Checked = True
        Me.optFormat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFormat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFormat2.Location = New System.Drawing.Point(24, 56)
        Me.optFormat2.Name = "optFormat2"
        Me.optFormat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFormat2.Size = New System.Drawing.Size(98, 23)
        Me.optFormat2.TabIndex = 20
        Me.optFormat2.TabStop = True
        Me.optFormat2.Text = "小数指定"
        Me.optFormat2.UseVisualStyleBackColor = False
        '
        'optFormat1
        '
        Me.optFormat1.BackColor = System.Drawing.SystemColors.Control
        Me.optFormat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFormat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFormat1.Location = New System.Drawing.Point(24, 32)
        Me.optFormat1.Name = "optFormat1"
        Me.optFormat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFormat1.Size = New System.Drawing.Size(88, 16)
        Me.optFormat1.TabIndex = 19
        Me.optFormat1.Text = "標準(自動)"
        Me.optFormat1.UseVisualStyleBackColor = False
        '
        'lblFrac
        '
        Me.lblFrac.BackColor = System.Drawing.SystemColors.Control
        Me.lblFrac.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFrac.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFrac.Location = New System.Drawing.Point(40, 168)
        Me.lblFrac.Name = "lblFrac"
        Me.lblFrac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFrac.Size = New System.Drawing.Size(86, 16)
        Me.lblFrac.TabIndex = 25
        Me.lblFrac.Text = "分母（<=10000）"
        '
        'lblPoint
        '
        Me.lblPoint.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoint.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPoint.Location = New System.Drawing.Point(40, 80)
        Me.lblPoint.Name = "lblPoint"
        Me.lblPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoint.Size = New System.Drawing.Size(72, 15)
        Me.lblPoint.TabIndex = 22
        Me.lblPoint.Text = "小数点以下"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefresh.Location = New System.Drawing.Point(132, 16)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefresh.Size = New System.Drawing.Size(56, 25)
        Me.cmdRefresh.TabIndex = 27
        Me.cmdRefresh.Text = "再描画"
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'lblPoint2
        '
        Me.lblPoint2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoint2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoint2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPoint2.Location = New System.Drawing.Point(180, 80)
        Me.lblPoint2.Name = "lblPoint2"
        Me.lblPoint2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoint2.Size = New System.Drawing.Size(17, 15)
        Me.lblPoint2.TabIndex = 28
        Me.lblPoint2.Text = "桁"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(30, 249)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "範囲をあらかじめ指定して下さい。"
        '
        'optFormat3
        '
        Me.optFormat3.AutoSize = True
        Me.optFormat3.Location = New System.Drawing.Point(24, 107)
        Me.optFormat3.Name = "optFormat3"
        Me.optFormat3.Size = New System.Drawing.Size(142, 16)
        Me.optFormat3.TabIndex = 30
        Me.optFormat3.TabStop = True
        Me.optFormat3.Text = "浮動小数指定(3.15E+4)"
        Me.optFormat3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(180, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(17, 15)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "桁"
        '
        'txtPointCol2
        '
        Me.txtPointCol2.AcceptsReturn = True
        Me.txtPointCol2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPointCol2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPointCol2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPointCol2.Location = New System.Drawing.Point(132, 126)
        Me.txtPointCol2.MaxLength = 0
        Me.txtPointCol2.Name = "txtPointCol2"
        Me.txtPointCol2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPointCol2.Size = New System.Drawing.Size(41, 19)
        Me.txtPointCol2.TabIndex = 32
        Me.txtPointCol2.Text = "3"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(40, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(72, 15)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "小数点以下"
        '
        'chkFrac
        '
        Me.chkFrac.AutoSize = True
        Me.chkFrac.Location = New System.Drawing.Point(75, 150)
        Me.chkFrac.Name = "chkFrac"
        Me.chkFrac.Size = New System.Drawing.Size(60, 16)
        Me.chkFrac.TabIndex = 34
        Me.chkFrac.Text = "帯分数"
        Me.chkFrac.UseVisualStyleBackColor = True
        '
        'optFormat5
        '
        Me.optFormat5.AutoSize = True
        Me.optFormat5.Location = New System.Drawing.Point(24, 196)
        Me.optFormat5.Name = "optFormat5"
        Me.optFormat5.Size = New System.Drawing.Size(121, 16)
        Me.optFormat5.TabIndex = 35
        Me.optFormat5.TabStop = True
        Me.optFormat5.Text = "確率（p<0.001形式）"
        Me.optFormat5.UseVisualStyleBackColor = True
        '
        'optFormat6
        '
        Me.optFormat6.AutoSize = True
        Me.optFormat6.Location = New System.Drawing.Point(24, 218)
        Me.optFormat6.Name = "optFormat6"
        Me.optFormat6.Size = New System.Drawing.Size(101, 16)
        Me.optFormat6.TabIndex = 36
        Me.optFormat6.TabStop = True
        Me.optFormat6.Text = "確率（***形式）"
        Me.optFormat6.UseVisualStyleBackColor = True
        '
        'frmResGridFormat
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(218, 276)
        Me.Controls.Add(Me.optFormat6)
        Me.Controls.Add(Me.optFormat5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPointCol2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.optFormat3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPoint2)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.txtFrac)
        Me.Controls.Add(Me.txtPointCol)
        Me.Controls.Add(Me.optFormat4)
        Me.Controls.Add(Me.chkPercent)
        Me.Controls.Add(Me.optFormat2)
        Me.Controls.Add(Me.optFormat1)
        Me.Controls.Add(Me.lblFrac)
        Me.Controls.Add(Me.lblPoint)
        Me.Controls.Add(Me.chkFrac)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmResGridFormat"
        Me.Text = "書式設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
