<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQDAResult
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.rtbData = New System.Windows.Forms.RichTextBox()
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_ACopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_cuT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_Edit})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(447, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'rtbData
        '
        Me.rtbData.Location = New System.Drawing.Point(0, 27)
        Me.rtbData.Name = "rtbData"
        Me.rtbData.Size = New System.Drawing.Size(180, 170)
        Me.rtbData.TabIndex = 1
        Me.rtbData.Text = ""
        '
        'M_Edit
        '
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_ACopy, Me.M_E_Copy, Me.M_E_cuT, Me.M_E_Paste})
        Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Edit.MergeIndex = 1
        Me.M_Edit.Name = "M_Edit"
        Me.M_Edit.Size = New System.Drawing.Size(61, 22)
        Me.M_Edit.Text = "編集(&E)"
        '
        'M_E_ACopy
        '
        Me.M_E_ACopy.Name = "M_E_ACopy"
        Me.M_E_ACopy.Size = New System.Drawing.Size(152, 22)
        Me.M_E_ACopy.Text = "全コピー(&A)"
        '
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(152, 22)
        Me.M_E_Copy.Text = "コピー(&C)"
        '
        'M_E_cuT
        '
        Me.M_E_cuT.Name = "M_E_cuT"
        Me.M_E_cuT.Size = New System.Drawing.Size(152, 22)
        Me.M_E_cuT.Text = "切り取り(&T)"
        '
        'M_E_Paste
        '
        Me.M_E_Paste.Name = "M_E_Paste"
        Me.M_E_Paste.Size = New System.Drawing.Size(152, 22)
        Me.M_E_Paste.Text = "貼り付け(&P)"
        '
        'frmQDAResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(447, 312)
        Me.Controls.Add(Me.rtbData)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmQDAResult"
        Me.Text = "検索結果"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents rtbData As System.Windows.Forms.RichTextBox
    Friend WithEvents M_Edit As ToolStripMenuItem
    Friend WithEvents M_E_ACopy As ToolStripMenuItem
    Friend WithEvents M_E_Copy As ToolStripMenuItem
    Friend WithEvents M_E_cuT As ToolStripMenuItem
    Friend WithEvents M_E_Paste As ToolStripMenuItem
End Class
