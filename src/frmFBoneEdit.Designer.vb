<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFBoneEdit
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
        Me.pnlGraph = New System.Windows.Forms.Panel
        Me.cmdSel8 = New System.Windows.Forms.Button
        Me.cmdSel7 = New System.Windows.Forms.Button
        Me.cmdSel6 = New System.Windows.Forms.Button
        Me.cmdSel0 = New System.Windows.Forms.Button
        Me.cmdSel5 = New System.Windows.Forms.Button
        Me.cmdSel4 = New System.Windows.Forms.Button
        Me.cmdSel3 = New System.Windows.Forms.Button
        Me.cmdSel2 = New System.Windows.Forms.Button
        Me.cmdSel1 = New System.Windows.Forms.Button
        Me.pctGraph = New System.Windows.Forms.PictureBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_New = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_ASave = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Print = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.M_E_Data = New System.Windows.Forms.ToolStripMenuItem
        Me.M_E_toGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.M_E_fromGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Rep = New System.Windows.Forms.ToolStripMenuItem
        Me.M_R_RParam = New System.Windows.Forms.ToolStripMenuItem
        Me.M_R_NParam = New System.Windows.Forms.ToolStripMenuItem
        Me.M_R_VParam = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.M_R_RVar = New System.Windows.Forms.ToolStripMenuItem
        Me.M_R_NVar = New System.Windows.Forms.ToolStripMenuItem
        Me.M_R_VVar = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Analysis = New System.Windows.Forms.ToolStripMenuItem
        Me.M_A_Default = New System.Windows.Forms.ToolStripMenuItem
        Me.M_A_SEM = New System.Windows.Forms.ToolStripMenuItem
        Me.ＩＳＭIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.M_A_AHP = New System.Windows.Forms.ToolStripMenuItem
        Me.M_A_DTree = New System.Windows.Forms.ToolStripMenuItem
        Me.M_A_PART = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.pnlGraph.SuspendLayout()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlGraph
        '
        Me.pnlGraph.Controls.Add(Me.cmdSel8)
        Me.pnlGraph.Controls.Add(Me.cmdSel7)
        Me.pnlGraph.Controls.Add(Me.cmdSel6)
        Me.pnlGraph.Controls.Add(Me.cmdSel0)
        Me.pnlGraph.Controls.Add(Me.cmdSel5)
        Me.pnlGraph.Controls.Add(Me.cmdSel4)
        Me.pnlGraph.Controls.Add(Me.cmdSel3)
        Me.pnlGraph.Controls.Add(Me.cmdSel2)
        Me.pnlGraph.Controls.Add(Me.cmdSel1)
        Me.pnlGraph.Location = New System.Drawing.Point(0, 33)
        Me.pnlGraph.Name = "pnlGraph"
        Me.pnlGraph.Size = New System.Drawing.Size(92, 286)
        Me.pnlGraph.TabIndex = 5
        '
        'cmdSel8
        '
        Me.cmdSel8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel8.Location = New System.Drawing.Point(5, 248)
        Me.cmdSel8.Name = "cmdSel8"
        Me.cmdSel8.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel8.TabIndex = 8
        Me.cmdSel8.UseVisualStyleBackColor = True
        '
        'cmdSel7
        '
        Me.cmdSel7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel7.Location = New System.Drawing.Point(5, 218)
        Me.cmdSel7.Name = "cmdSel7"
        Me.cmdSel7.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel7.TabIndex = 7
        Me.cmdSel7.UseVisualStyleBackColor = True
        '
        'cmdSel6
        '
        Me.cmdSel6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel6.Location = New System.Drawing.Point(5, 189)
        Me.cmdSel6.Name = "cmdSel6"
        Me.cmdSel6.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel6.TabIndex = 6
        Me.cmdSel6.UseVisualStyleBackColor = True
        '
        'cmdSel0
        '
        Me.cmdSel0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel0.Location = New System.Drawing.Point(5, 9)
        Me.cmdSel0.Name = "cmdSel0"
        Me.cmdSel0.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel0.TabIndex = 0
        Me.cmdSel0.Text = "選択/移動"
        Me.cmdSel0.UseVisualStyleBackColor = True
        '
        'cmdSel5
        '
        Me.cmdSel5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel5.Location = New System.Drawing.Point(5, 159)
        Me.cmdSel5.Name = "cmdSel5"
        Me.cmdSel5.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel5.TabIndex = 5
        Me.cmdSel5.Text = "削除"
        Me.cmdSel5.UseVisualStyleBackColor = True
        '
        'cmdSel4
        '
        Me.cmdSel4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel4.Location = New System.Drawing.Point(5, 129)
        Me.cmdSel4.Name = "cmdSel4"
        Me.cmdSel4.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel4.TabIndex = 4
        Me.cmdSel4.Text = "矢印"
        Me.cmdSel4.UseVisualStyleBackColor = True
        '
        'cmdSel3
        '
        Me.cmdSel3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel3.Location = New System.Drawing.Point(5, 99)
        Me.cmdSel3.Name = "cmdSel3"
        Me.cmdSel3.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel3.TabIndex = 3
        Me.cmdSel3.Text = "強調"
        Me.cmdSel3.UseVisualStyleBackColor = True
        '
        'cmdSel2
        '
        Me.cmdSel2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel2.Location = New System.Drawing.Point(3, 69)
        Me.cmdSel2.Name = "cmdSel2"
        Me.cmdSel2.Size = New System.Drawing.Size(78, 24)
        Me.cmdSel2.TabIndex = 2
        Me.cmdSel2.Text = "要因"
        Me.cmdSel2.UseVisualStyleBackColor = True
        '
        'cmdSel1
        '
        Me.cmdSel1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel1.Location = New System.Drawing.Point(5, 39)
        Me.cmdSel1.Name = "cmdSel1"
        Me.cmdSel1.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel1.TabIndex = 1
        Me.cmdSel1.Text = "目的"
        Me.cmdSel1.UseVisualStyleBackColor = True
        '
        'pctGraph
        '
        Me.pctGraph.BackColor = System.Drawing.Color.White
        Me.pctGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctGraph.Location = New System.Drawing.Point(87, 33)
        Me.pctGraph.Name = "pctGraph"
        Me.pctGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctGraph.Size = New System.Drawing.Size(397, 275)
        Me.pctGraph.TabIndex = 4
        Me.pctGraph.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.M_Edit, Me.M_Rep, Me.M_Analysis})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(513, 26)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_New, Me.M_F_Open, Me.M_F_ASave, Me.M_F_Save, Me.ToolStripSeparator1, Me.M_F_PSetup, Me.M_F_Print, Me.ToolStripSeparator2, Me.M_F_eXit})
        Me.ToolStripMenuItem1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripMenuItem1.MergeIndex = 1
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(85, 22)
        Me.ToolStripMenuItem1.Text = "ファイル(&F)"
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(187, 6)
        '
        'M_F_PSetup
        '
        Me.M_F_PSetup.Name = "M_F_PSetup"
        Me.M_F_PSetup.Size = New System.Drawing.Size(190, 22)
        Me.M_F_PSetup.Text = "ページ設定(&Q)"
        '
        'M_F_Print
        '
        Me.M_F_Print.Name = "M_F_Print"
        Me.M_F_Print.Size = New System.Drawing.Size(190, 22)
        Me.M_F_Print.Text = "印刷(&P)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(187, 6)
        '
        'M_F_eXit
        '
        Me.M_F_eXit.Name = "M_F_eXit"
        Me.M_F_eXit.Size = New System.Drawing.Size(190, 22)
        Me.M_F_eXit.Text = "終了(&X)"
        '
        'M_Edit
        '
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Copy, Me.ToolStripSeparator3, Me.M_E_Data, Me.M_E_toGrid, Me.M_E_fromGrid})
        Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Edit.MergeIndex = 2
        Me.M_Edit.Name = "M_Edit"
        Me.M_Edit.Size = New System.Drawing.Size(61, 22)
        Me.M_Edit.Text = "編集(&E)"
        '
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(201, 22)
        Me.M_E_Copy.Text = "画面コピー(&C)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(198, 6)
        '
        'M_E_Data
        '
        Me.M_E_Data.Name = "M_E_Data"
        Me.M_E_Data.Size = New System.Drawing.Size(201, 22)
        Me.M_E_Data.Text = "データ表示(&D)"
        '
        'M_E_toGrid
        '
        Me.M_E_toGrid.Name = "M_E_toGrid"
        Me.M_E_toGrid.Size = New System.Drawing.Size(201, 22)
        Me.M_E_toGrid.Text = "グリッドへコピー(&G)"
        '
        'M_E_fromGrid
        '
        Me.M_E_fromGrid.Name = "M_E_fromGrid"
        Me.M_E_fromGrid.Size = New System.Drawing.Size(201, 22)
        Me.M_E_fromGrid.Text = "グリッドからコピー(&F)"
        '
        'M_Rep
        '
        Me.M_Rep.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_R_RParam, Me.M_R_NParam, Me.M_R_VParam, Me.ToolStripSeparator4, Me.M_R_RVar, Me.M_R_NVar, Me.M_R_VVar})
        Me.M_Rep.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Rep.MergeIndex = 3
        Me.M_Rep.Name = "M_Rep"
        Me.M_Rep.Size = New System.Drawing.Size(62, 22)
        Me.M_Rep.Text = "表示(&R)"
        '
        'M_R_RParam
        '
        Me.M_R_RParam.Name = "M_R_RParam"
        Me.M_R_RParam.Size = New System.Drawing.Size(191, 22)
        Me.M_R_RParam.Text = "パラメータ非表示(&O)"
        '
        'M_R_NParam
        '
        Me.M_R_NParam.Name = "M_R_NParam"
        Me.M_R_NParam.Size = New System.Drawing.Size(191, 22)
        Me.M_R_NParam.Text = "パラメータ名(&P)"
        '
        'M_R_VParam
        '
        Me.M_R_VParam.Name = "M_R_VParam"
        Me.M_R_VParam.Size = New System.Drawing.Size(191, 22)
        Me.M_R_VParam.Text = "パラメータ値(&R)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(188, 6)
        '
        'M_R_RVar
        '
        Me.M_R_RVar.Name = "M_R_RVar"
        Me.M_R_RVar.Size = New System.Drawing.Size(191, 22)
        Me.M_R_RVar.Text = "変数非表示(&U)"
        '
        'M_R_NVar
        '
        Me.M_R_NVar.Name = "M_R_NVar"
        Me.M_R_NVar.Size = New System.Drawing.Size(191, 22)
        Me.M_R_NVar.Text = "変数名(&V)"
        '
        'M_R_VVar
        '
        Me.M_R_VVar.Name = "M_R_VVar"
        Me.M_R_VVar.Size = New System.Drawing.Size(191, 22)
        Me.M_R_VVar.Text = "変数値(&W)"
        '
        'M_Analysis
        '
        Me.M_Analysis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_Default, Me.M_A_SEM, Me.ＩＳＭIToolStripMenuItem, Me.M_A_AHP, Me.M_A_DTree, Me.M_A_PART})
        Me.M_Analysis.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Analysis.MergeIndex = 4
        Me.M_Analysis.Name = "M_Analysis"
        Me.M_Analysis.Size = New System.Drawing.Size(98, 22)
        Me.M_Analysis.Text = "分析モード(&A)"
        '
        'M_A_Default
        '
        Me.M_A_Default.Name = "M_A_Default"
        Me.M_A_Default.Size = New System.Drawing.Size(190, 22)
        Me.M_A_Default.Text = "初期設定(&D)"
        '
        'M_A_SEM
        '
        Me.M_A_SEM.Name = "M_A_SEM"
        Me.M_A_SEM.Size = New System.Drawing.Size(190, 22)
        Me.M_A_SEM.Text = "共分散構造分析(&S)"
        '
        'ＩＳＭIToolStripMenuItem
        '
        Me.ＩＳＭIToolStripMenuItem.Name = "ＩＳＭIToolStripMenuItem"
        Me.ＩＳＭIToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.ＩＳＭIToolStripMenuItem.Text = "ISM(&I)"
        '
        'M_A_AHP
        '
        Me.M_A_AHP.Name = "M_A_AHP"
        Me.M_A_AHP.Size = New System.Drawing.Size(190, 22)
        Me.M_A_AHP.Text = "AHP(&A)"
        '
        'M_A_DTree
        '
        Me.M_A_DTree.Name = "M_A_DTree"
        Me.M_A_DTree.Size = New System.Drawing.Size(190, 22)
        Me.M_A_DTree.Text = "デシジョンツリー(&T)"
        '
        'M_A_PART
        '
        Me.M_A_PART.Name = "M_A_PART"
        Me.M_A_PART.Size = New System.Drawing.Size(190, 22)
        Me.M_A_PART.Text = "PERT(&P)"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'txtInput
        '
        Me.txtInput.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtInput.Location = New System.Drawing.Point(98, 42)
        Me.txtInput.Multiline = True
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(132, 54)
        Me.txtInput.TabIndex = 8
        '
        'frmFBoneEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(513, 326)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.pnlGraph)
        Me.Controls.Add(Me.pctGraph)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "frmFBoneEdit"
        Me.Text = "特性要因図エディタ"
        Me.pnlGraph.ResumeLayout(False)
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlGraph As System.Windows.Forms.Panel
    Friend WithEvents cmdSel8 As System.Windows.Forms.Button
    Friend WithEvents cmdSel7 As System.Windows.Forms.Button
    Friend WithEvents cmdSel6 As System.Windows.Forms.Button
    Friend WithEvents cmdSel0 As System.Windows.Forms.Button
    Friend WithEvents cmdSel5 As System.Windows.Forms.Button
    Friend WithEvents cmdSel4 As System.Windows.Forms.Button
    Friend WithEvents cmdSel3 As System.Windows.Forms.Button
    Friend WithEvents cmdSel2 As System.Windows.Forms.Button
    Friend WithEvents cmdSel1 As System.Windows.Forms.Button
    Public WithEvents pctGraph As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_ASave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_PSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_eXit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_E_Data As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_toGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_fromGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Rep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_R_RParam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_R_NParam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_R_VParam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_R_RVar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_R_NVar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_R_VVar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Analysis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_Default As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_SEM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ＩＳＭIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_AHP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_DTree As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_PART As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
End Class
