<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSt_Q7
#Region "Windows フォーム デザイナで生成されたコード "
	'Form は Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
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
	Public WithEvents cmdPrimary As System.Windows.Forms.Button
	Public WithEvents cmdRank As System.Windows.Forms.Button
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkNext As System.Windows.Forms.CheckBox
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して修正できます。
	'コード エディタを使って修正しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Q7))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPrimary = New System.Windows.Forms.Button()
        Me.cmdRank = New System.Windows.Forms.Button()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkNext = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdPrimary
        '
        Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrimary.Location = New System.Drawing.Point(16, 129)
        Me.cmdPrimary.Name = "cmdPrimary"
        Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrimary.Size = New System.Drawing.Size(105, 23)
        Me.cmdPrimary.TabIndex = 13
        Me.cmdPrimary.Text = "データの集計"
        Me.cmdPrimary.UseVisualStyleBackColor = False
        '
        'cmdRank
        '
        Me.cmdRank.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRank.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRank.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRank.Location = New System.Drawing.Point(136, 129)
        Me.cmdRank.Name = "cmdRank"
        Me.cmdRank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRank.Size = New System.Drawing.Size(105, 23)
        Me.cmdRank.TabIndex = 5
        Me.cmdRank.Text = "順位和の計算"
        Me.cmdRank.UseVisualStyleBackColor = False
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(256, 129)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(105, 23)
        Me.cmdTest.TabIndex = 6
        Me.cmdTest.Text = "検定"
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(288, 41)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(32, 64)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(113, 16)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "データから"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(48, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(281, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "z>0, z<0 でデータを２群に分けます。"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(8, 30)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(248, 23)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "（対応のある２群間の中央値の検定）"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(48, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(281, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "z = (x1 -x2)/2 として、|z| の小さい順に順位を付け、"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(224, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Wilcoxon の符号付順位和検定"
        '
        'chkNext
        '
        Me.chkNext.AutoSize = True
        Me.chkNext.Checked = True
        Me.chkNext.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNext.Location = New System.Drawing.Point(113, 64)
        Me.chkNext.Name = "chkNext"
        Me.chkNext.Size = New System.Drawing.Size(48, 16)
        Me.chkNext.TabIndex = 67
        Me.chkNext.Text = "隣接"
        Me.chkNext.UseVisualStyleBackColor = True
        '
        'frmSt_Q7
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(381, 168)
        Me.Controls.Add(Me.chkNext)
        Me.Controls.Add(Me.cmdPrimary)
        Me.Controls.Add(Me.cmdRank)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Q7"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計（量的データの検定）"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
