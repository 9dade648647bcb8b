Partial Class frmInsert
#Region "Windows フォーム デザイナで生成されたコード "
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
    Public ToolTip1 As ToolTip
    Public WithEvents txtInsert As TextBox
    Public WithEvents cmdRun As Button
    Public WithEvents lblInsert As Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsert))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtInsert = New System.Windows.Forms.TextBox()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.lblInsert = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtInsert
        '
        Me.txtInsert.AcceptsReturn = True
        Me.txtInsert.BackColor = System.Drawing.SystemColors.Window
        Me.txtInsert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInsert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInsert.Location = New System.Drawing.Point(72, 24)
        Me.txtInsert.MaxLength = 0
        Me.txtInsert.Name = "txtInsert"
        Me.txtInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInsert.Size = New System.Drawing.Size(57, 16)
        Me.txtInsert.TabIndex = 0
        '
        'cmdRun
        '
        Me.cmdRun.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRun.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRun.Location = New System.Drawing.Point(144, 22)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRun.Size = New System.Drawing.Size(57, 23)
        Me.cmdRun.TabIndex = 1
        Me.cmdRun.Text = "実行"
        Me.cmdRun.UseVisualStyleBackColor = False
        '
        'lblInsert
        '
        Me.lblInsert.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsert.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsert.Location = New System.Drawing.Point(12, 27)
        Me.lblInsert.Name = "lblInsert"
        Me.lblInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsert.Size = New System.Drawing.Size(56, 15)
        Me.lblInsert.TabIndex = 3
        Me.lblInsert.Text = "追加行数"
        '
        'frmInsert
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(226, 67)
        Me.Controls.Add(Me.txtInsert)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.lblInsert)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInsert"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "行・列の追加・挿入"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
