<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQDAProject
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.M_Project = New System.Windows.Forms.ToolStripMenuItem
        Me.M_P_New = New System.Windows.Forms.ToolStripMenuItem
        Me.M_P_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.M_P_ASave = New System.Windows.Forms.ToolStripMenuItem
        Me.M_P_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.M_P_eXit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_File = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_New = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_Backward = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Forward = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_FAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Sort = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_Search = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_DAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_Cut = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Paste = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.M_Code = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Backward = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Forward = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.M_C_FAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Sort = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Expand = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.M_C_Search = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_CAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.M_C_Cut = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Paste = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Search = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.trvData = New System.Windows.Forms.TreeView
        Me.lblProject = New System.Windows.Forms.Label
        Me.trvCode = New System.Windows.Forms.TreeView
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.MenuStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_Project, Me.M_File, Me.M_Code, Me.M_Search})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(452, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'M_Project
        '
        Me.M_Project.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_P_New, Me.M_P_Open, Me.M_P_ASave, Me.M_P_Save, Me.ToolStripSeparator1, Me.M_P_eXit})
        Me.M_Project.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Project.MergeIndex = 1
        Me.M_Project.Name = "M_Project"
        Me.M_Project.Size = New System.Drawing.Size(109, 22)
        Me.M_Project.Text = "プロジェクト(&P)"
        '
        'M_P_New
        '
        Me.M_P_New.Name = "M_P_New"
        Me.M_P_New.Size = New System.Drawing.Size(190, 22)
        Me.M_P_New.Text = "新規作成(&N)"
        '
        'M_P_Open
        '
        Me.M_P_Open.Name = "M_P_Open"
        Me.M_P_Open.Size = New System.Drawing.Size(190, 22)
        Me.M_P_Open.Text = "開く(&O)"
        '
        'M_P_ASave
        '
        Me.M_P_ASave.Name = "M_P_ASave"
        Me.M_P_ASave.Size = New System.Drawing.Size(190, 22)
        Me.M_P_ASave.Text = "上書き保存(&A)"
        '
        'M_P_Save
        '
        Me.M_P_Save.Name = "M_P_Save"
        Me.M_P_Save.Size = New System.Drawing.Size(190, 22)
        Me.M_P_Save.Text = "名前を付けて保存(&S)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(187, 6)
        '
        'M_P_eXit
        '
        Me.M_P_eXit.Name = "M_P_eXit"
        Me.M_P_eXit.Size = New System.Drawing.Size(190, 22)
        Me.M_P_eXit.Text = "終了(&X)"
        '
        'M_File
        '
        Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_New, Me.ToolStripSeparator2, Me.M_F_Backward, Me.M_F_Forward, Me.ToolStripSeparator8, Me.M_F_FAdd, Me.M_F_Sort, Me.ToolStripSeparator4, Me.ToolStripSeparator11, Me.M_F_Search, Me.M_F_DAdd, Me.ToolStripSeparator3, Me.M_F_Cut, Me.M_F_Copy, Me.M_F_Paste, Me.M_F_Delete, Me.ToolStripSeparator7})
        Me.M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_File.MergeIndex = 2
        Me.M_File.Name = "M_File"
        Me.M_File.Size = New System.Drawing.Size(121, 22)
        Me.M_File.Text = "ファイルツリー(&F)"
        '
        'M_F_New
        '
        Me.M_F_New.Name = "M_F_New"
        Me.M_F_New.Size = New System.Drawing.Size(214, 22)
        Me.M_F_New.Text = "ファイル新規作成(&N)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(211, 6)
        '
        'M_F_Backward
        '
        Me.M_F_Backward.Name = "M_F_Backward"
        Me.M_F_Backward.Size = New System.Drawing.Size(214, 22)
        Me.M_F_Backward.Text = "元に戻す(&B)"
        '
        'M_F_Forward
        '
        Me.M_F_Forward.Name = "M_F_Forward"
        Me.M_F_Forward.Size = New System.Drawing.Size(214, 22)
        Me.M_F_Forward.Text = "先に進む(&F)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(211, 6)
        '
        'M_F_FAdd
        '
        Me.M_F_FAdd.Name = "M_F_FAdd"
        Me.M_F_FAdd.Size = New System.Drawing.Size(214, 22)
        Me.M_F_FAdd.Text = "フォルダ追加(&A)"
        '
        'M_F_Sort
        '
        Me.M_F_Sort.Name = "M_F_Sort"
        Me.M_F_Sort.Size = New System.Drawing.Size(214, 22)
        Me.M_F_Sort.Text = "フォルダ内昇順ソート(&S)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(211, 6)
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(211, 6)
        '
        'M_F_Search
        '
        Me.M_F_Search.Name = "M_F_Search"
        Me.M_F_Search.Size = New System.Drawing.Size(214, 22)
        Me.M_F_Search.Text = "ファイル検索・表示(&L)"
        '
        'M_F_DAdd
        '
        Me.M_F_DAdd.Name = "M_F_DAdd"
        Me.M_F_DAdd.Size = New System.Drawing.Size(214, 22)
        Me.M_F_DAdd.Text = "表示ファイル追加(&B)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(211, 6)
        '
        'M_F_Cut
        '
        Me.M_F_Cut.Name = "M_F_Cut"
        Me.M_F_Cut.Size = New System.Drawing.Size(214, 22)
        Me.M_F_Cut.Text = "切り取り(&C)"
        '
        'M_F_Copy
        '
        Me.M_F_Copy.Name = "M_F_Copy"
        Me.M_F_Copy.Size = New System.Drawing.Size(214, 22)
        Me.M_F_Copy.Text = "コピー(&E)"
        '
        'M_F_Paste
        '
        Me.M_F_Paste.Name = "M_F_Paste"
        Me.M_F_Paste.Size = New System.Drawing.Size(214, 22)
        Me.M_F_Paste.Text = "貼り付け(&P)"
        '
        'M_F_Delete
        '
        Me.M_F_Delete.Name = "M_F_Delete"
        Me.M_F_Delete.Size = New System.Drawing.Size(214, 22)
        Me.M_F_Delete.Text = "削除(&D)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(211, 6)
        '
        'M_Code
        '
        Me.M_Code.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_C_Backward, Me.M_C_Forward, Me.ToolStripSeparator9, Me.M_C_FAdd, Me.M_C_Sort, Me.M_C_Expand, Me.ToolStripSeparator5, Me.ToolStripSeparator10, Me.M_C_Search, Me.M_C_CAdd, Me.ToolStripSeparator6, Me.M_C_Cut, Me.M_C_Copy, Me.M_C_Paste, Me.M_C_Delete})
        Me.M_Code.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Code.MergeIndex = 3
        Me.M_Code.Name = "M_Code"
        Me.M_Code.Size = New System.Drawing.Size(110, 22)
        Me.M_Code.Text = "コードツリー(&C)"
        '
        'M_C_Backward
        '
        Me.M_C_Backward.Name = "M_C_Backward"
        Me.M_C_Backward.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Backward.Text = "元に戻す(&B)"
        '
        'M_C_Forward
        '
        Me.M_C_Forward.Name = "M_C_Forward"
        Me.M_C_Forward.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Forward.Text = "先に進む(&F)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(211, 6)
        '
        'M_C_FAdd
        '
        Me.M_C_FAdd.Name = "M_C_FAdd"
        Me.M_C_FAdd.Size = New System.Drawing.Size(214, 22)
        Me.M_C_FAdd.Text = "フォルダ追加(&A)"
        '
        'M_C_Sort
        '
        Me.M_C_Sort.Name = "M_C_Sort"
        Me.M_C_Sort.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Sort.Text = "フォルダ内昇順ソート(S)"
        '
        'M_C_Expand
        '
        Me.M_C_Expand.Name = "M_C_Expand"
        Me.M_C_Expand.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Expand.Text = "コード展開(&X)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(211, 6)
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(211, 6)
        '
        'M_C_Search
        '
        Me.M_C_Search.Name = "M_C_Search"
        Me.M_C_Search.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Search.Text = "コード検索・表示(&L)"
        '
        'M_C_CAdd
        '
        Me.M_C_CAdd.Name = "M_C_CAdd"
        Me.M_C_CAdd.Size = New System.Drawing.Size(214, 22)
        Me.M_C_CAdd.Text = "コード追加(&B)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(211, 6)
        '
        'M_C_Cut
        '
        Me.M_C_Cut.Name = "M_C_Cut"
        Me.M_C_Cut.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Cut.Text = "切り取り(&C)"
        '
        'M_C_Copy
        '
        Me.M_C_Copy.Name = "M_C_Copy"
        Me.M_C_Copy.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Copy.Text = "コピー(&E)"
        '
        'M_C_Paste
        '
        Me.M_C_Paste.Name = "M_C_Paste"
        Me.M_C_Paste.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Paste.Text = "貼り付け(&P)"
        '
        'M_C_Delete
        '
        Me.M_C_Delete.Name = "M_C_Delete"
        Me.M_C_Delete.Size = New System.Drawing.Size(214, 22)
        Me.M_C_Delete.Text = "削除(&D)"
        '
        'M_Search
        '
        Me.M_Search.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Search.MergeIndex = 4
        Me.M_Search.Name = "M_Search"
        Me.M_Search.Size = New System.Drawing.Size(98, 22)
        Me.M_Search.Text = "文字列検索(&S)"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 26)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdDown)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdUp)
        Me.SplitContainer1.Panel1.Controls.Add(Me.trvData)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblProject)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.trvCode)
        Me.SplitContainer1.Size = New System.Drawing.Size(452, 272)
        Me.SplitContainer1.SplitterDistance = 104
        Me.SplitContainer1.TabIndex = 1
        '
        'cmdDown
        '
        Me.cmdDown.Location = New System.Drawing.Point(418, 3)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(24, 18)
        Me.cmdDown.TabIndex = 4
        Me.cmdDown.Text = "▼"
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Location = New System.Drawing.Point(388, 3)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(24, 18)
        Me.cmdUp.TabIndex = 3
        Me.cmdUp.Text = "▲"
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'trvData
        '
        Me.trvData.AllowDrop = True
        Me.trvData.HideSelection = False
        Me.trvData.HotTracking = True
        Me.trvData.LabelEdit = True
        Me.trvData.Location = New System.Drawing.Point(0, 18)
        Me.trvData.Name = "trvData"
        Me.trvData.Size = New System.Drawing.Size(121, 67)
        Me.trvData.TabIndex = 2
        '
        'lblProject
        '
        Me.lblProject.AutoSize = True
        Me.lblProject.Location = New System.Drawing.Point(3, 3)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(68, 12)
        Me.lblProject.TabIndex = 1
        Me.lblProject.Text = "プロジェクト名"
        '
        'trvCode
        '
        Me.trvCode.AllowDrop = True
        Me.trvCode.HideSelection = False
        Me.trvCode.HotTracking = True
        Me.trvCode.LabelEdit = True
        Me.trvCode.Location = New System.Drawing.Point(0, 3)
        Me.trvCode.Name = "trvCode"
        Me.trvCode.Size = New System.Drawing.Size(121, 97)
        Me.trvCode.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmQDAProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 298)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQDAProject"
        Me.Text = "QDAプロジェクト"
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
    Friend WithEvents trvCode As System.Windows.Forms.TreeView
    Friend WithEvents M_Project As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_P_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_P_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_P_ASave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_P_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_P_eXit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Code As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_DAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_FAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Search As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_Search As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_CAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_FAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents M_Search As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents trvData As System.Windows.Forms.TreeView
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_Sort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Backward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Forward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_Backward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_Forward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_Sort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents M_C_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_Expand As System.Windows.Forms.ToolStripMenuItem
End Class
