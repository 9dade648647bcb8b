<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQDAText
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.M_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_New = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_ASave = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Code = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_SetCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_DelCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_DelComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_C_Search = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_View = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Search = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Backward = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Forward = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_E_ACopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_cuT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Format = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.rtbCode = New System.Windows.Forms.RichTextBox()
        Me.rtbData = New System.Windows.Forms.RichTextBox()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Code, Me.M_Search, Me.ToolStripMenuItem1, Me.M_Format})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(479, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'M_File
        '
        Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_New, Me.M_F_Open, Me.M_F_ASave, Me.M_F_Save})
        Me.M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_File.MergeIndex = 1
        Me.M_File.Name = "M_File"
        Me.M_File.Size = New System.Drawing.Size(85, 22)
        Me.M_File.Text = "ファイル(&F)"
        '
        'M_F_New
        '
        Me.M_F_New.Name = "M_F_New"
        Me.M_F_New.Size = New System.Drawing.Size(190, 22)
        Me.M_F_New.Text = "新規作成(&N)"
        '
        'M_F_Open
        '
        Me.M_F_Open.Name = "M_F_Open"
        Me.M_F_Open.Size = New System.Drawing.Size(190, 22)
        Me.M_F_Open.Text = "開く(&O)"
        '
        'M_F_ASave
        '
        Me.M_F_ASave.Name = "M_F_ASave"
        Me.M_F_ASave.Size = New System.Drawing.Size(190, 22)
        Me.M_F_ASave.Text = "上書き保存(&A)"
        '
        'M_F_Save
        '
        Me.M_F_Save.Name = "M_F_Save"
        Me.M_F_Save.Size = New System.Drawing.Size(190, 22)
        Me.M_F_Save.Text = "名前を付けて保存(&S)"
        '
        'M_Code
        '
        Me.M_Code.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_C_SetCode, Me.M_C_Edit, Me.M_C_DelCode, Me.M_C_DelComment, Me.ToolStripSeparator1, Me.M_C_Search, Me.M_C_View})
        Me.M_Code.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Code.MergeIndex = 2
        Me.M_Code.Name = "M_Code"
        Me.M_Code.Size = New System.Drawing.Size(74, 22)
        Me.M_Code.Text = "コード(&C)"
        '
        'M_C_SetCode
        '
        Me.M_C_SetCode.Name = "M_C_SetCode"
        Me.M_C_SetCode.Size = New System.Drawing.Size(178, 22)
        Me.M_C_SetCode.Text = "コード設定(&C)"
        '
        'M_C_Edit
        '
        Me.M_C_Edit.Name = "M_C_Edit"
        Me.M_C_Edit.Size = New System.Drawing.Size(178, 22)
        Me.M_C_Edit.Text = "コード編集(&E)"
        '
        'M_C_DelCode
        '
        Me.M_C_DelCode.Name = "M_C_DelCode"
        Me.M_C_DelCode.Size = New System.Drawing.Size(178, 22)
        Me.M_C_DelCode.Text = "コード削除(&D)"
        '
        'M_C_DelComment
        '
        Me.M_C_DelComment.Name = "M_C_DelComment"
        Me.M_C_DelComment.Size = New System.Drawing.Size(178, 22)
        Me.M_C_DelComment.Text = "コメント削除(&F)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(175, 6)
        '
        'M_C_Search
        '
        Me.M_C_Search.Name = "M_C_Search"
        Me.M_C_Search.Size = New System.Drawing.Size(178, 22)
        Me.M_C_Search.Text = "コード検索(&S)"
        '
        'M_C_View
        '
        Me.M_C_View.Name = "M_C_View"
        Me.M_C_View.Size = New System.Drawing.Size(178, 22)
        Me.M_C_View.Text = "コードなし文書(&V)"
        '
        'M_Search
        '
        Me.M_Search.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Search.MergeIndex = 3
        Me.M_Search.Name = "M_Search"
        Me.M_Search.Size = New System.Drawing.Size(98, 22)
        Me.M_Search.Text = "文字列検索(&S)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Backward, Me.M_E_Forward, Me.ToolStripSeparator2, Me.M_E_ACopy, Me.M_E_Copy, Me.M_E_cuT, Me.M_E_Paste})
        Me.ToolStripMenuItem1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripMenuItem1.MergeIndex = 4
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(61, 22)
        Me.ToolStripMenuItem1.Text = "編集(&E)"
        '
        'M_E_Backward
        '
        Me.M_E_Backward.Name = "M_E_Backward"
        Me.M_E_Backward.Size = New System.Drawing.Size(152, 22)
        Me.M_E_Backward.Text = "元に戻す(&B)"
        '
        'M_E_Forward
        '
        Me.M_E_Forward.Name = "M_E_Forward"
        Me.M_E_Forward.Size = New System.Drawing.Size(152, 22)
        Me.M_E_Forward.Text = "先へ進む(&F)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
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
        Me.M_E_cuT.Text = "切り取り（&T)"
        '
        'M_E_Paste
        '
        Me.M_E_Paste.Name = "M_E_Paste"
        Me.M_E_Paste.Size = New System.Drawing.Size(152, 22)
        Me.M_E_Paste.Text = "貼り付け(&P)"
        '
        'M_Format
        '
        Me.M_Format.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Format.MergeIndex = 5
        Me.M_Format.Name = "M_Format"
        Me.M_Format.Size = New System.Drawing.Size(63, 22)
        Me.M_Format.Text = "書式(&G)"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 26)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.rtbCode)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.rtbData)
        Me.SplitContainer1.Size = New System.Drawing.Size(479, 324)
        Me.SplitContainer1.SplitterDistance = 109
        Me.SplitContainer1.TabIndex = 1
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(3, 3)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(51, 12)
        Me.lblFile.TabIndex = 1
        Me.lblFile.Text = "ファイル名"
        '
        'rtbCode
        '
        Me.rtbCode.HideSelection = False
        Me.rtbCode.Location = New System.Drawing.Point(3, 20)
        Me.rtbCode.Name = "rtbCode"
        Me.rtbCode.ReadOnly = True
        Me.rtbCode.Size = New System.Drawing.Size(63, 96)
        Me.rtbCode.TabIndex = 1
        Me.rtbCode.Text = ""
        '
        'rtbData
        '
        Me.rtbData.HideSelection = False
        Me.rtbData.Location = New System.Drawing.Point(3, 0)
        Me.rtbData.Name = "rtbData"
        Me.rtbData.Size = New System.Drawing.Size(259, 198)
        Me.rtbData.TabIndex = 0
        Me.rtbData.Text = ""
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmQDAText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 350)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmQDAText"
        Me.Text = "リッチテキスト文書"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents rtbData As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbCode As System.Windows.Forms.RichTextBox
    Friend WithEvents M_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Code As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents M_C_SetCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_DelCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_ASave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents M_F_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents M_C_Search As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_ACopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_cuT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Paste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_Format As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_DelComment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Search As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Backward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Forward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
End Class
