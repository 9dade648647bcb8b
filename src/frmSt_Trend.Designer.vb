Partial Class frmSt_Trend
#Region "Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Trend))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdPrimary = New System.Windows.Forms.Button
        Me.optData2 = New System.Windows.Forms.RadioButton
        Me.optData1 = New System.Windows.Forms.RadioButton
        Me.cmdMantel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdJonck = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdCont = New System.Windows.Forms.Button
        Me.optData3 = New System.Windows.Forms.RadioButton
        Me.cmdReg = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "トレンドの検定"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(152, 24)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdPrimary
        '
        Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrimary.Location = New System.Drawing.Point(24, 184)
        Me.cmdPrimary.Name = "cmdPrimary"
        Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrimary.Size = New System.Drawing.Size(72, 23)
        Me.cmdPrimary.TabIndex = 6
        Me.cmdPrimary.Text = "集　計"
        Me.cmdPrimary.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(24, 64)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(104, 16)
        Me.optData2.TabIndex = 2
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(24, 48)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(104, 16)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'cmdMantel
        '
        Me.cmdMantel.Location = New System.Drawing.Point(104, 128)
        Me.cmdMantel.Name = "cmdMantel"
        Me.cmdMantel.Size = New System.Drawing.Size(128, 24)
        Me.cmdMantel.TabIndex = 5
        Me.cmdMantel.Text = "Mantel-extension 法"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "質的（比率）データ"
        '
        'cmdJonck
        '
        Me.cmdJonck.Location = New System.Drawing.Point(104, 184)
        Me.cmdJonck.Name = "cmdJonck"
        Me.cmdJonck.Size = New System.Drawing.Size(128, 23)
        Me.cmdJonck.TabIndex = 7
        Me.cmdJonck.Text = "ヨンクヒール検定"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "量的データ"
        '
        'cmdCont
        '
        Me.cmdCont.Location = New System.Drawing.Point(24, 128)
        Me.cmdCont.Name = "cmdCont"
        Me.cmdCont.Size = New System.Drawing.Size(72, 24)
        Me.cmdCont.TabIndex = 4
        Me.cmdCont.Text = "分割表"
        '
        'optData3
        '
        Me.optData3.Location = New System.Drawing.Point(24, 80)
        Me.optData3.Name = "optData3"
        Me.optData3.Size = New System.Drawing.Size(176, 16)
        Me.optData3.TabIndex = 3
        Me.optData3.Text = "分割表から（縦長・合計不要）"
        '
        'cmdReg
        '
        Me.cmdReg.Location = New System.Drawing.Point(104, 216)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.Size = New System.Drawing.Size(128, 24)
        Me.cmdReg.TabIndex = 8
        Me.cmdReg.Text = "回帰分析による検定"
        '
        'frmSt_Trend
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(256, 257)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.cmdCont)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdJonck)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdMantel)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdPrimary)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSt_Trend"
        Me.Text = "基本統計"
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdPrimary As System.Windows.Forms.Button
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdMantel As System.Windows.Forms.Button
    Friend WithEvents cmdJonck As System.Windows.Forms.Button
    Friend WithEvents cmdCont As System.Windows.Forms.Button
    Friend WithEvents optData3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdReg As System.Windows.Forms.Button
#End Region

End Class
