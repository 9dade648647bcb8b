<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAReplace
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grdData = New System.Windows.Forms.DataGridView()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdCatLoad = New System.Windows.Forms.Button()
        Me.cmdReplace = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.chkDirect = New System.Windows.Forms.CheckBox()
        Me.cmdLRCopy = New System.Windows.Forms.Button()
        Me.cmdDelAt = New System.Windows.Forms.Button()
        Me.cmdAddAt = New System.Windows.Forms.Button()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "一括置換"
        '
        'grdData
        '
        Me.grdData.AllowUserToAddRows = False
        Me.grdData.AllowUserToDeleteRows = False
        Me.grdData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdData.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.grdData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdData.Location = New System.Drawing.Point(12, 48)
        Me.grdData.Name = "grdData"
        Me.grdData.RowHeadersWidth = 60
        Me.grdData.RowTemplate.Height = 21
        Me.grdData.Size = New System.Drawing.Size(274, 234)
        Me.grdData.TabIndex = 1
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(301, 21)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 20
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdCatLoad
        '
        Me.cmdCatLoad.Location = New System.Drawing.Point(301, 60)
        Me.cmdCatLoad.Name = "cmdCatLoad"
        Me.cmdCatLoad.Size = New System.Drawing.Size(75, 23)
        Me.cmdCatLoad.TabIndex = 21
        Me.cmdCatLoad.Text = "読み込み"
        Me.cmdCatLoad.UseVisualStyleBackColor = True
        '
        'cmdReplace
        '
        Me.cmdReplace.Location = New System.Drawing.Point(301, 89)
        Me.cmdReplace.Name = "cmdReplace"
        Me.cmdReplace.Size = New System.Drawing.Size(75, 23)
        Me.cmdReplace.TabIndex = 22
        Me.cmdReplace.Text = "置換"
        Me.cmdReplace.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(301, 145)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(75, 23)
        Me.cmdCopy.TabIndex = 23
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(301, 173)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(75, 23)
        Me.cmdPaste.TabIndex = 24
        Me.cmdPaste.Text = "貼り付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'chkDirect
        '
        Me.chkDirect.AutoSize = True
        Me.chkDirect.Checked = True
        Me.chkDirect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDirect.Location = New System.Drawing.Point(304, 118)
        Me.chkDirect.Name = "chkDirect"
        Me.chkDirect.Size = New System.Drawing.Size(72, 16)
        Me.chkDirect.TabIndex = 25
        Me.chkDirect.Text = "直接出力"
        Me.chkDirect.UseVisualStyleBackColor = True
        '
        'cmdLRCopy
        '
        Me.cmdLRCopy.Location = New System.Drawing.Point(301, 205)
        Me.cmdLRCopy.Name = "cmdLRCopy"
        Me.cmdLRCopy.Size = New System.Drawing.Size(75, 23)
        Me.cmdLRCopy.TabIndex = 26
        Me.cmdLRCopy.Text = "左→右"
        Me.cmdLRCopy.UseVisualStyleBackColor = True
        '
        'cmdDelAt
        '
        Me.cmdDelAt.Location = New System.Drawing.Point(301, 259)
        Me.cmdDelAt.Name = "cmdDelAt"
        Me.cmdDelAt.Size = New System.Drawing.Size(75, 23)
        Me.cmdDelAt.TabIndex = 29
        Me.cmdDelAt.Text = "^^削除"
        Me.cmdDelAt.UseVisualStyleBackColor = True
        '
        'cmdAddAt
        '
        Me.cmdAddAt.Location = New System.Drawing.Point(301, 232)
        Me.cmdAddAt.Name = "cmdAddAt"
        Me.cmdAddAt.Size = New System.Drawing.Size(75, 23)
        Me.cmdAddAt.TabIndex = 28
        Me.cmdAddAt.Text = "^^追加"
        Me.cmdAddAt.UseVisualStyleBackColor = True
        '
        'frmAReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 298)
        Me.Controls.Add(Me.cmdDelAt)
        Me.Controls.Add(Me.cmdAddAt)
        Me.Controls.Add(Me.cmdLRCopy)
        Me.Controls.Add(Me.chkDirect)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdReplace)
        Me.Controls.Add(Me.cmdCatLoad)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.grdData)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAReplace"
        Me.Text = "ツール"
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents grdData As DataGridView
    Public WithEvents cmdSet As Button
    Friend WithEvents cmdCatLoad As Button
    Friend WithEvents cmdReplace As Button
    Friend WithEvents cmdCopy As Button
    Friend WithEvents cmdPaste As Button
    Friend WithEvents chkDirect As CheckBox
    Friend WithEvents cmdLRCopy As Button
    Friend WithEvents cmdDelAt As Button
    Friend WithEvents cmdAddAt As Button
End Class
