<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGDetails
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナに必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGDetails))
        Me.cmdRep = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.cmbAColor = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbAWidth = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstColor = New System.Windows.Forms.ListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdReset = New System.Windows.Forms.Button
        Me.grdData = New System.Windows.Forms.DataGridView
        Me.cmbPattern = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdDef = New System.Windows.Forms.Button
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdRep
        '
        Me.cmdRep.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRep.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRep.Location = New System.Drawing.Point(127, 32)
        Me.cmdRep.Name = "cmdRep"
        Me.cmdRep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRep.Size = New System.Drawing.Size(63, 23)
        Me.cmdRep.TabIndex = 13
        Me.cmdRep.Text = "再描画"
        Me.cmdRep.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 12)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "文字サイズ"
        '
        'cmbSize
        '
        Me.cmbSize.FormattingEnabled = True
        Me.cmbSize.Location = New System.Drawing.Point(29, 32)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(77, 20)
        Me.cmbSize.TabIndex = 15
        '
        'cmbAColor
        '
        Me.cmbAColor.FormattingEnabled = True
        Me.cmbAColor.Location = New System.Drawing.Point(302, 136)
        Me.cmbAColor.Name = "cmbAColor"
        Me.cmbAColor.Size = New System.Drawing.Size(100, 20)
        Me.cmbAColor.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(232, 139)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "座標軸色"
        '
        'cmbAWidth
        '
        Me.cmbAWidth.FormattingEnabled = True
        Me.cmbAWidth.Location = New System.Drawing.Point(302, 162)
        Me.cmbAWidth.Name = "cmbAWidth"
        Me.cmbAWidth.Size = New System.Drawing.Size(100, 20)
        Me.cmbAWidth.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(232, 165)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 12)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "座標軸太さ"
        '
        'lstColor
        '
        Me.lstColor.BackColor = System.Drawing.SystemColors.Window
        Me.lstColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstColor.ItemHeight = 12
        Me.lstColor.Location = New System.Drawing.Point(302, 38)
        Me.lstColor.Name = "lstColor"
        Me.lstColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstColor.Size = New System.Drawing.Size(100, 76)
        Me.lstColor.TabIndex = 29
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(232, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "色順設定"
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Location = New System.Drawing.Point(411, 66)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(49, 20)
        Me.cmdDown.TabIndex = 33
        Me.cmdDown.Text = "Down"
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Location = New System.Drawing.Point(411, 40)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(49, 20)
        Me.cmdUp.TabIndex = 32
        Me.cmdUp.Text = "Up"
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 288)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(137, 12)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "対応しないグラフもあります。"
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(411, 92)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(49, 20)
        Me.cmdReset.TabIndex = 40
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'grdData
        '
        Me.grdData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdData.Location = New System.Drawing.Point(29, 119)
        Me.grdData.Name = "grdData"
        Me.grdData.RowTemplate.Height = 21
        Me.grdData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdData.Size = New System.Drawing.Size(161, 130)
        Me.grdData.TabIndex = 42
        '
        'cmbPattern
        '
        Me.cmbPattern.FormattingEnabled = True
        Me.cmbPattern.Location = New System.Drawing.Point(29, 90)
        Me.cmbPattern.Name = "cmbPattern"
        Me.cmbPattern.Size = New System.Drawing.Size(161, 20)
        Me.cmbPattern.TabIndex = 43
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 12)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "色パターン名"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 271)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(176, 12)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "デフォルトは9番が選択されています。"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(27, 255)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(166, 12)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "選んだ色から色付けが始まります。"
        '
        'cmdDef
        '
        Me.cmdDef.Location = New System.Drawing.Point(127, 58)
        Me.cmdDef.Name = "cmdDef"
        Me.cmdDef.Size = New System.Drawing.Size(63, 23)
        Me.cmdDef.TabIndex = 47
        Me.cmdDef.Text = "色初期化"
        Me.cmdDef.UseVisualStyleBackColor = True
        '
        'frmGDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(219, 310)
        Me.Controls.Add(Me.cmdDef)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbPattern)
        Me.Controls.Add(Me.grdData)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lstColor)
        Me.Controls.Add(Me.cmbAWidth)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbAColor)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdRep)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGDetails"
        Me.ShowInTaskbar = False
        Me.Text = "文字サイズ・色設定"
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbAWidth As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lstColor As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmdDown As System.Windows.Forms.Button
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents grdData As System.Windows.Forms.DataGridView
    Friend WithEvents cmbPattern As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdDef As System.Windows.Forms.Button
End Class
