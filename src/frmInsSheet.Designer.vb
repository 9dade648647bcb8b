Partial Class frmInsSheet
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
    Public WithEvents cmdRun As Button
    Public WithEvents txtCol As TextBox
    Public WithEvents txtRow As TextBox
    Public WithEvents Label2 As Label
    Public WithEvents Label1 As Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInsSheet))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.txtCol = New System.Windows.Forms.TextBox()
        Me.txtRow = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdRun
        '
        Me.cmdRun.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRun.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRun.Location = New System.Drawing.Point(128, 24)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRun.Size = New System.Drawing.Size(65, 23)
        Me.cmdRun.TabIndex = 2
        Me.cmdRun.Text = "実行"
        '
        'txtCol
        '
        Me.txtCol.AcceptsReturn = True
        Me.txtCol.AutoSize = False
        Me.txtCol.BackColor = System.Drawing.SystemColors.Window
        Me.txtCol.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCol.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCol.Location = New System.Drawing.Point(56, 48)
        Me.txtCol.MaxLength = 0
        Me.txtCol.Name = "txtCol"
        Me.txtCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCol.Size = New System.Drawing.Size(49, 17)
        Me.txtCol.TabIndex = 1
        Me.txtCol.Text = ""
        '
        'txtRow
        '
        Me.txtRow.AcceptsReturn = True
        Me.txtRow.AutoSize = False
        Me.txtRow.BackColor = System.Drawing.SystemColors.Window
        Me.txtRow.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRow.Location = New System.Drawing.Point(56, 24)
        Me.txtRow.MaxLength = 0
        Me.txtRow.Name = "txtRow"
        Me.txtRow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRow.Size = New System.Drawing.Size(49, 17)
        Me.txtRow.TabIndex = 0
        Me.txtRow.Text = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(33, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "列数"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(33, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "行数"
        '
        'frmInsSheet
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(214, 84)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.txtCol)
        Me.Controls.Add(Me.txtRow)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInsSheet"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "シートの追加・挿入"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
