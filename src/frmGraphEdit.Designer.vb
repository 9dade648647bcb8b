Partial Class frmGraphEdit
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_New = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_ASave = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_GSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_Print = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Back = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Forward = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_E_Data = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_toGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_AddGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_fromGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Rep = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_R_RParam = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_R_NParam = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_R_VParam = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_R_RVar = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_R_NVar = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_R_VVar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_R_Details = New System.Windows.Forms.ToolStripMenuItem()
        Me.MR_Emph = New System.Windows.Forms.ToolStripMenuItem()
        Me.MR_Comment = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Analysis = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Default = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_SEM = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_ISM = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_AHP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_DTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_PERT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_FBone = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_KJ = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Risk = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_SDynamics = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Path = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlGraph = New System.Windows.Forms.Panel()
        Me.cmdSel10 = New System.Windows.Forms.Button()
        Me.cmdSel9 = New System.Windows.Forms.Button()
        Me.cmdSel8 = New System.Windows.Forms.Button()
        Me.cmdSel7 = New System.Windows.Forms.Button()
        Me.cmdSel6 = New System.Windows.Forms.Button()
        Me.cmdSel0 = New System.Windows.Forms.Button()
        Me.cmdSel5 = New System.Windows.Forms.Button()
        Me.cmdSel4 = New System.Windows.Forms.Button()
        Me.cmdSel3 = New System.Windows.Forms.Button()
        Me.cmdSel2 = New System.Windows.Forms.Button()
        Me.cmdSel1 = New System.Windows.Forms.Button()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.pctGraph = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlGraph.SuspendLayout()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.M_Edit, Me.M_Rep, Me.M_Analysis})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(557, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_New, Me.M_F_Open, Me.M_F_ASave, Me.M_F_Save, Me.M_F_GSave, Me.ToolStripSeparator1, Me.M_F_PSetup, Me.M_F_Print, Me.ToolStripSeparator2, Me.M_F_eXit})
        Me.ToolStripMenuItem1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripMenuItem1.MergeIndex = 1
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(67, 20)
        Me.ToolStripMenuItem1.Text = "ファイル(&F)"
        '
        'M_F_New
        '
        Me.M_F_New.Name = "M_F_New"
        Me.M_F_New.Size = New System.Drawing.Size(227, 22)
        Me.M_F_New.Text = "新規作成(&N)"
        '
        'M_F_Open
        '
        Me.M_F_Open.Name = "M_F_Open"
        Me.M_F_Open.Size = New System.Drawing.Size(227, 22)
        Me.M_F_Open.Text = "開く(&O)"
        '
        'M_F_ASave
        '
        Me.M_F_ASave.Name = "M_F_ASave"
        Me.M_F_ASave.Size = New System.Drawing.Size(227, 22)
        Me.M_F_ASave.Text = "データとして上書き保存(&A)"
        '
        'M_F_Save
        '
        Me.M_F_Save.Name = "M_F_Save"
        Me.M_F_Save.Size = New System.Drawing.Size(227, 22)
        Me.M_F_Save.Text = "データとして名前を付けて保存(&S)"
        '
        'M_F_GSave
        '
        Me.M_F_GSave.Name = "M_F_GSave"
        Me.M_F_GSave.Size = New System.Drawing.Size(227, 22)
        Me.M_F_GSave.Text = "画像として名前を付けて保存(&G)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(224, 6)
        '
        'M_F_PSetup
        '
        Me.M_F_PSetup.Name = "M_F_PSetup"
        Me.M_F_PSetup.Size = New System.Drawing.Size(227, 22)
        Me.M_F_PSetup.Text = "ページ設定(&Q)"
        '
        'M_F_Print
        '
        Me.M_F_Print.Name = "M_F_Print"
        Me.M_F_Print.Size = New System.Drawing.Size(227, 22)
        Me.M_F_Print.Text = "印刷(&P)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(224, 6)
        '
        'M_F_eXit
        '
        Me.M_F_eXit.Name = "M_F_eXit"
        Me.M_F_eXit.Size = New System.Drawing.Size(227, 22)
        Me.M_F_eXit.Text = "終了(&X)"
        '
        'M_Edit
        '
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Back, Me.M_E_Forward, Me.ToolStripSeparator5, Me.M_E_Copy, Me.ToolStripSeparator3, Me.M_E_Data, Me.M_E_toGrid, Me.M_E_AddGrid, Me.M_E_fromGrid})
        Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Edit.MergeIndex = 2
        Me.M_Edit.Name = "M_Edit"
        Me.M_Edit.Size = New System.Drawing.Size(57, 20)
        Me.M_Edit.Text = "編集(&E)"
        '
        'M_E_Back
        '
        Me.M_E_Back.Name = "M_E_Back"
        Me.M_E_Back.Size = New System.Drawing.Size(171, 22)
        Me.M_E_Back.Text = "戻る(&B)"
        '
        'M_E_Forward
        '
        Me.M_E_Forward.Name = "M_E_Forward"
        Me.M_E_Forward.Size = New System.Drawing.Size(171, 22)
        Me.M_E_Forward.Text = "進む(&F)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(168, 6)
        '
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(171, 22)
        Me.M_E_Copy.Text = "画面コピー(&C)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(168, 6)
        '
        'M_E_Data
        '
        Me.M_E_Data.Name = "M_E_Data"
        Me.M_E_Data.Size = New System.Drawing.Size(171, 22)
        Me.M_E_Data.Text = "データ表示(&D)"
        '
        'M_E_toGrid
        '
        Me.M_E_toGrid.Name = "M_E_toGrid"
        Me.M_E_toGrid.Size = New System.Drawing.Size(171, 22)
        Me.M_E_toGrid.Text = "グリッド出力(&G)"
        '
        'M_E_AddGrid
        '
        Me.M_E_AddGrid.Name = "M_E_AddGrid"
        Me.M_E_AddGrid.Size = New System.Drawing.Size(171, 22)
        Me.M_E_AddGrid.Text = "グリッド追加出力(&A)"
        '
        'M_E_fromGrid
        '
        Me.M_E_fromGrid.Name = "M_E_fromGrid"
        Me.M_E_fromGrid.Size = New System.Drawing.Size(171, 22)
        Me.M_E_fromGrid.Text = "グラフィック出力(&E)"
        '
        'M_Rep
        '
        Me.M_Rep.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_R_RParam, Me.M_R_NParam, Me.M_R_VParam, Me.ToolStripSeparator4, Me.M_R_RVar, Me.M_R_NVar, Me.M_R_VVar, Me.ToolStripSeparator6, Me.M_R_Details, Me.MR_Emph, Me.MR_Comment})
        Me.M_Rep.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Rep.MergeIndex = 3
        Me.M_Rep.Name = "M_Rep"
        Me.M_Rep.Size = New System.Drawing.Size(58, 20)
        Me.M_Rep.Text = "表示(&R)"
        '
        'M_R_RParam
        '
        Me.M_R_RParam.Name = "M_R_RParam"
        Me.M_R_RParam.Size = New System.Drawing.Size(214, 22)
        Me.M_R_RParam.Text = "パラメータ非表示(&O)"
        '
        'M_R_NParam
        '
        Me.M_R_NParam.Name = "M_R_NParam"
        Me.M_R_NParam.Size = New System.Drawing.Size(214, 22)
        Me.M_R_NParam.Text = "パラメータ名(&P)"
        '
        'M_R_VParam
        '
        Me.M_R_VParam.Name = "M_R_VParam"
        Me.M_R_VParam.Size = New System.Drawing.Size(214, 22)
        Me.M_R_VParam.Text = "パラメータ値(&R)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(211, 6)
        Me.ToolStripSeparator4.Visible = False
        '
        'M_R_RVar
        '
        Me.M_R_RVar.Name = "M_R_RVar"
        Me.M_R_RVar.Size = New System.Drawing.Size(214, 22)
        Me.M_R_RVar.Text = "ボックス値表示[ON/OFF](&U)"
        '
        'M_R_NVar
        '
        Me.M_R_NVar.Name = "M_R_NVar"
        Me.M_R_NVar.Size = New System.Drawing.Size(214, 22)
        Me.M_R_NVar.Text = "変数名(&V)"
        Me.M_R_NVar.Visible = False
        '
        'M_R_VVar
        '
        Me.M_R_VVar.Name = "M_R_VVar"
        Me.M_R_VVar.Size = New System.Drawing.Size(214, 22)
        Me.M_R_VVar.Text = "変数値(&W)"
        Me.M_R_VVar.Visible = False
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(211, 6)
        '
        'M_R_Details
        '
        Me.M_R_Details.Name = "M_R_Details"
        Me.M_R_Details.Size = New System.Drawing.Size(214, 22)
        Me.M_R_Details.Text = "線幅・色設定(&D)"
        '
        'MR_Emph
        '
        Me.MR_Emph.Name = "MR_Emph"
        Me.MR_Emph.Size = New System.Drawing.Size(214, 22)
        Me.MR_Emph.Text = "強調(&E)"
        '
        'MR_Comment
        '
        Me.MR_Comment.Name = "MR_Comment"
        Me.MR_Comment.Size = New System.Drawing.Size(214, 22)
        Me.MR_Comment.Text = "コメント(&C)"
        '
        'M_Analysis
        '
        Me.M_Analysis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_Default, Me.M_A_SEM, Me.M_A_ISM, Me.M_A_AHP, Me.M_A_DTree, Me.M_A_PERT, Me.M_A_FBone, Me.M_A_KJ, Me.M_A_Risk, Me.M_A_SDynamics, Me.M_A_Path})
        Me.M_Analysis.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Analysis.MergeIndex = 4
        Me.M_Analysis.Name = "M_Analysis"
        Me.M_Analysis.Size = New System.Drawing.Size(84, 20)
        Me.M_Analysis.Text = "分析モード(&A)"
        '
        'M_A_Default
        '
        Me.M_A_Default.Name = "M_A_Default"
        Me.M_A_Default.Size = New System.Drawing.Size(178, 22)
        Me.M_A_Default.Text = "初期設定(&X)"
        '
        'M_A_SEM
        '
        Me.M_A_SEM.Name = "M_A_SEM"
        Me.M_A_SEM.Size = New System.Drawing.Size(178, 22)
        Me.M_A_SEM.Text = "共分散構造分析(&S)"
        '
        'M_A_ISM
        '
        Me.M_A_ISM.Name = "M_A_ISM"
        Me.M_A_ISM.Size = New System.Drawing.Size(178, 22)
        Me.M_A_ISM.Text = "ISM(&I)"
        '
        'M_A_AHP
        '
        Me.M_A_AHP.Name = "M_A_AHP"
        Me.M_A_AHP.Size = New System.Drawing.Size(178, 22)
        Me.M_A_AHP.Text = "AHP(&A)"
        '
        'M_A_DTree
        '
        Me.M_A_DTree.Name = "M_A_DTree"
        Me.M_A_DTree.Size = New System.Drawing.Size(178, 22)
        Me.M_A_DTree.Text = "デシジョンツリー(&T)"
        '
        'M_A_PERT
        '
        Me.M_A_PERT.Name = "M_A_PERT"
        Me.M_A_PERT.Size = New System.Drawing.Size(178, 22)
        Me.M_A_PERT.Text = "PERT(&P)"
        '
        'M_A_FBone
        '
        Me.M_A_FBone.Name = "M_A_FBone"
        Me.M_A_FBone.Size = New System.Drawing.Size(178, 22)
        Me.M_A_FBone.Text = "特性要因図(&F)"
        '
        'M_A_KJ
        '
        Me.M_A_KJ.Name = "M_A_KJ"
        Me.M_A_KJ.Size = New System.Drawing.Size(178, 22)
        Me.M_A_KJ.Text = "KJ法(&K)"
        '
        'M_A_Risk
        '
        Me.M_A_Risk.Name = "M_A_Risk"
        Me.M_A_Risk.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.M_A_Risk.Size = New System.Drawing.Size(178, 22)
        Me.M_A_Risk.Text = "リスク分析(&R)"
        '
        'M_A_SDynamics
        '
        Me.M_A_SDynamics.Name = "M_A_SDynamics"
        Me.M_A_SDynamics.Size = New System.Drawing.Size(178, 22)
        Me.M_A_SDynamics.Text = "システムダイナミクス(&D)"
        '
        'M_A_Path
        '
        Me.M_A_Path.Name = "M_A_Path"
        Me.M_A_Path.Size = New System.Drawing.Size(178, 22)
        Me.M_A_Path.Text = "パス解析(&A)"
        '
        'pnlGraph
        '
        Me.pnlGraph.Controls.Add(Me.cmdSel10)
        Me.pnlGraph.Controls.Add(Me.cmdSel9)
        Me.pnlGraph.Controls.Add(Me.cmdSel8)
        Me.pnlGraph.Controls.Add(Me.cmdSel7)
        Me.pnlGraph.Controls.Add(Me.cmdSel6)
        Me.pnlGraph.Controls.Add(Me.cmdSel0)
        Me.pnlGraph.Controls.Add(Me.cmdSel5)
        Me.pnlGraph.Controls.Add(Me.cmdSel4)
        Me.pnlGraph.Controls.Add(Me.cmdSel3)
        Me.pnlGraph.Controls.Add(Me.cmdSel2)
        Me.pnlGraph.Controls.Add(Me.cmdSel1)
        Me.pnlGraph.Location = New System.Drawing.Point(0, 26)
        Me.pnlGraph.Name = "pnlGraph"
        Me.pnlGraph.Size = New System.Drawing.Size(92, 340)
        Me.pnlGraph.TabIndex = 2
        '
        'cmdSel10
        '
        Me.cmdSel10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel10.Location = New System.Drawing.Point(5, 308)
        Me.cmdSel10.Name = "cmdSel10"
        Me.cmdSel10.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel10.TabIndex = 10
        Me.cmdSel10.UseVisualStyleBackColor = True
        '
        'cmdSel9
        '
        Me.cmdSel9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel9.Location = New System.Drawing.Point(5, 278)
        Me.cmdSel9.Name = "cmdSel9"
        Me.cmdSel9.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel9.TabIndex = 9
        Me.cmdSel9.UseVisualStyleBackColor = True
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
        Me.cmdSel7.Text = "削除"
        Me.cmdSel7.UseVisualStyleBackColor = True
        '
        'cmdSel6
        '
        Me.cmdSel6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel6.Location = New System.Drawing.Point(5, 189)
        Me.cmdSel6.Name = "cmdSel6"
        Me.cmdSel6.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel6.TabIndex = 6
        Me.cmdSel6.Text = "孤"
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
        Me.cmdSel5.Text = "矢印"
        Me.cmdSel5.UseVisualStyleBackColor = True
        '
        'cmdSel4
        '
        Me.cmdSel4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel4.Location = New System.Drawing.Point(5, 129)
        Me.cmdSel4.Name = "cmdSel4"
        Me.cmdSel4.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel4.TabIndex = 4
        Me.cmdSel4.Text = "線"
        Me.cmdSel4.UseVisualStyleBackColor = True
        '
        'cmdSel3
        '
        Me.cmdSel3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel3.Location = New System.Drawing.Point(5, 99)
        Me.cmdSel3.Name = "cmdSel3"
        Me.cmdSel3.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel3.TabIndex = 3
        Me.cmdSel3.Text = "円"
        Me.cmdSel3.UseVisualStyleBackColor = True
        '
        'cmdSel2
        '
        Me.cmdSel2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel2.Location = New System.Drawing.Point(5, 69)
        Me.cmdSel2.Name = "cmdSel2"
        Me.cmdSel2.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel2.TabIndex = 2
        Me.cmdSel2.Text = "楕円"
        Me.cmdSel2.UseVisualStyleBackColor = True
        '
        'cmdSel1
        '
        Me.cmdSel1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSel1.Location = New System.Drawing.Point(5, 39)
        Me.cmdSel1.Name = "cmdSel1"
        Me.cmdSel1.Size = New System.Drawing.Size(76, 24)
        Me.cmdSel1.TabIndex = 1
        Me.cmdSel1.Text = "四角"
        Me.cmdSel1.UseVisualStyleBackColor = True
        '
        'txtInput
        '
        Me.txtInput.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInput.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtInput.Location = New System.Drawing.Point(107, 29)
        Me.txtInput.Multiline = True
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(90, 20)
        Me.txtInput.TabIndex = 3
        Me.txtInput.WordWrap = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Location = New System.Drawing.Point(503, 24)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 325)
        Me.VScrollBar1.TabIndex = 4
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(84, 349)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(419, 17)
        Me.HScrollBar1.TabIndex = 5
        '
        'pctGraph
        '
        Me.pctGraph.BackColor = System.Drawing.Color.White
        Me.pctGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctGraph.Location = New System.Drawing.Point(98, 26)
        Me.pctGraph.Name = "pctGraph"
        Me.pctGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctGraph.Size = New System.Drawing.Size(397, 275)
        Me.pctGraph.TabIndex = 1
        Me.pctGraph.TabStop = False
        '
        'frmGraphEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 383)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.pnlGraph)
        Me.Controls.Add(Me.pctGraph)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MaximumSize = New System.Drawing.Size(1440, 900)
        Me.Name = "frmGraphEdit"
        Me.Text = "グラフィック編集"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlGraph.ResumeLayout(False)
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents M_F_PSetup As ToolStripMenuItem
    Friend WithEvents M_F_Print As ToolStripMenuItem
    Public WithEvents pctGraph As PictureBox
    Friend WithEvents pnlGraph As Panel
    Friend WithEvents cmdSel4 As Button
    Friend WithEvents cmdSel3 As Button
    Friend WithEvents cmdSel2 As Button
End Class
