Partial Class frmSt_Q5
#Region "Windows フォーム デザイナで生成されたコード "
	Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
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
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdPrimary As System.Windows.Forms.Button
    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents cmdRank As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Q5))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPrimary = New System.Windows.Forms.Button
        Me.cmdTest = New System.Windows.Forms.Button
        Me.cmdRank = New System.Windows.Forms.Button
        Me.optData2 = New System.Windows.Forms.RadioButton
        Me.optData1 = New System.Windows.Forms.RadioButton
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        'cmdPrimary
        Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrimary.Location = New System.Drawing.Point(24, 96)
        Me.cmdPrimary.Name = "cmdPrimary"
        Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrimary.Size = New System.Drawing.Size(105, 23)
        Me.cmdPrimary.TabIndex = 15
        Me.cmdPrimary.Text = "データの集計"
        Me.cmdPrimary.UseVisualStyleBackColor = False
        'cmdTest
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(264, 96)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(105, 23)
        Me.cmdTest.TabIndex = 9
        Me.cmdTest.Text = "検定"
        Me.cmdTest.UseVisualStyleBackColor = False
        'cmdRank
        Me.cmdRank.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRank.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRank.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRank.Location = New System.Drawing.Point(144, 96)
        Me.cmdRank.Name = "cmdRank"
        Me.cmdRank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRank.Size = New System.Drawing.Size(105, 23)
        Me.cmdRank.TabIndex = 8
        Me.cmdRank.Text = "順位和の計算"
        Me.cmdRank.UseVisualStyleBackColor = False
        'optData2
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(24, 65)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(113, 16)
        Me.optData2.TabIndex = 2
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        'optData1
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(24, 41)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(105, 23)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        'cmdSet
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(296, 29)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        'Label1
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Wilcoxon の順位和検定"
        'frmSt_Q5
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(392, 138)
        Me.Controls.Add(Me.cmdPrimary)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdRank)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Q5"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計（量的データの検定）"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
