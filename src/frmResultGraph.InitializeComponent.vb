Option Compare Text
Option Strict OFF
Option Explicit ON
Imports System.Drawing.Printing

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
        'Windows フォーム デザイナを使用して変更できます。  
        'コード エディタを使って変更しないでください。
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultGraph))
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        pctGraph = New System.Windows.Forms.PictureBox()
        SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        PrintDialog1 = New System.Windows.Forms.PrintDialog()
        PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        MenuStrip1 = New System.Windows.Forms.MenuStrip()
        M_File = New System.Windows.Forms.ToolStripMenuItem()
        M_F_Save = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem()
        M_F_Print = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        M_F_eXit = New System.Windows.Forms.ToolStripMenuItem()
        M_Edit = New System.Windows.Forms.ToolStripMenuItem()
        M_E_Copy = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        M_E_Field = New System.Windows.Forms.ToolStripMenuItem()
        M_E_Note = New System.Windows.Forms.ToolStripMenuItem()
        M_E_DelAtmark = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        M_E_Data = New System.Windows.Forms.ToolStripMenuItem()
        M_E_TData = New System.Windows.Forms.ToolStripMenuItem()
        M_Set = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Percent = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Label = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Point = New System.Windows.Forms.ToolStripMenuItem()
        M_S_PSize = New System.Windows.Forms.ToolStripMenuItem()
        MSP_1 = New System.Windows.Forms.ToolStripMenuItem()
        MSP_05 = New System.Windows.Forms.ToolStripMenuItem()
        MSP_02 = New System.Windows.Forms.ToolStripMenuItem()
        MSP_01 = New System.Windows.Forms.ToolStripMenuItem()
        MS_PConnect = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Title = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Notes = New System.Windows.Forms.ToolStripMenuItem()
        M_S_TNotes = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Vertical = New System.Windows.Forms.ToolStripMenuItem()
        MSV0 = New System.Windows.Forms.ToolStripMenuItem()
        MSV30 = New System.Windows.Forms.ToolStripMenuItem()
        MSV45 = New System.Windows.Forms.ToolStripMenuItem()
        MSV90 = New System.Windows.Forms.ToolStripMenuItem()
        MSV90v = New System.Windows.Forms.ToolStripMenuItem()
        M_S_SubAxis = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Log = New System.Windows.Forms.ToolStripMenuItem()
        MS_Xrowname = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        M_S_Dist = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Reg = New System.Windows.Forms.ToolStripMenuItem()
        M_S_S = New System.Windows.Forms.ToolStripMenuItem()
        S_S_None = New System.Windows.Forms.ToolStripMenuItem()
        S_S_1 = New System.Windows.Forms.ToolStripMenuItem()
        S_S_15 = New System.Windows.Forms.ToolStripMenuItem()
        S_S_2 = New System.Windows.Forms.ToolStripMenuItem()
        S_S_80 = New System.Windows.Forms.ToolStripMenuItem()
        S_S_95 = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        S_S_Math = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Regconf = New System.Windows.Forms.ToolStripMenuItem()
        M_S_R0 = New System.Windows.Forms.ToolStripMenuItem()
        M_S_R1 = New System.Windows.Forms.ToolStripMenuItem()
        M_S_R2 = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        M_S_Axis = New System.Windows.Forms.ToolStripMenuItem()
        M_S_Details = New System.Windows.Forms.ToolStripMenuItem()
        M_Comment = New System.Windows.Forms.ToolStripMenuItem()
        M_C_Add = New System.Windows.Forms.ToolStripMenuItem()
        MC_Point = New System.Windows.Forms.ToolStripMenuItem()
        M_C_Delete = New System.Windows.Forms.ToolStripMenuItem()
        M_C_Editend = New System.Windows.Forms.ToolStripMenuItem()
        MC_CSize = New System.Windows.Forms.ToolStripMenuItem()
        MCC_7 = New System.Windows.Forms.ToolStripMenuItem()
        MCC_8 = New System.Windows.Forms.ToolStripMenuItem()
        MCC_9 = New System.Windows.Forms.ToolStripMenuItem()
        MCC_10 = New System.Windows.Forms.ToolStripMenuItem()
        MCC_11 = New System.Windows.Forms.ToolStripMenuItem()
        MCC_12 = New System.Windows.Forms.ToolStripMenuItem()
        MCC_13 = New System.Windows.Forms.ToolStripMenuItem()
        MCC_14 = New System.Windows.Forms.ToolStripMenuItem()
        txtInput = New System.Windows.Forms.TextBox()
        CType(pctGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        MenuStrip1.SuspendLayout()
        SuspendLayout()
        '
        'pctGraph
        '
        pctGraph.BackColor = System.Drawing.Color.White
        pctGraph.Cursor = System.Windows.Forms.Cursors.Default
        pctGraph.ForeColor = System.Drawing.SystemColors.ControlText
        pctGraph.Location = New System.Drawing.Point(0, 27)
        pctGraph.MaximumSize = New System.Drawing.Size(3000, 1350)
        pctGraph.Name = "pctGraph"
        pctGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        pctGraph.Size = New System.Drawing.Size(264, 168)
        pctGraph.TabIndex = 0
        pctGraph.TabStop = False
        '
        'MenuStrip1
        '
        MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {M_File, M_Edit, M_Set, M_Comment})
        MenuStrip1.Location = New System.Drawing.Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Size = New System.Drawing.Size(427, 24)
        MenuStrip1.TabIndex = 1
        MenuStrip1.Text = "MenuStrip1"
        '
        'M_File
        '
        M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {M_F_Save, ToolStripSeparator3, M_F_PSetup, M_F_Print, ToolStripSeparator4, M_F_eXit})
        M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
        M_File.MergeIndex = 1
        M_File.Name = "M_File"
        M_File.Size = New System.Drawing.Size(67, 20)
        M_File.Text = "ファイル(&F)"
        '
        'M_F_Save
        '
        M_F_Save.Name = "M_F_Save"
        M_F_Save.Size = New System.Drawing.Size(208, 22)
        M_F_Save.Text = "名前を付けて画像を保存(&S)"
        '
        'ToolStripSeparator3
        '
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New System.Drawing.Size(205, 6)
        '
        'M_F_PSetup
        '
        M_F_PSetup.Name = "M_F_PSetup"
        M_F_PSetup.Size = New System.Drawing.Size(208, 22)
        M_F_PSetup.Text = "ページ設定(&Q)"
        '
        'M_F_Print
        '
        M_F_Print.Name = "M_F_Print"
        M_F_Print.Size = New System.Drawing.Size(208, 22)
        M_F_Print.Text = "印刷(&P)"
        '
        'ToolStripSeparator4
        '
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New System.Drawing.Size(205, 6)
        '
        'M_F_eXit
        '
        M_F_eXit.Name = "M_F_eXit"
        M_F_eXit.Size = New System.Drawing.Size(208, 22)
        M_F_eXit.Text = "終了(&X)"
        '
        'M_Edit
        '
        M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {M_E_Copy, ToolStripSeparator1, M_E_Field, M_E_Note, M_E_DelAtmark, ToolStripSeparator2, M_E_Data, M_E_TData})
        M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
        M_Edit.MergeIndex = 2
        M_Edit.Name = "M_Edit"
        M_Edit.Size = New System.Drawing.Size(57, 20)
        M_Edit.Text = "編集(&E)"
        '
        'M_E_Copy
        '
        M_E_Copy.Name = "M_E_Copy"
        M_E_Copy.Size = New System.Drawing.Size(183, 22)
        M_E_Copy.Text = "画面コピー(&C)"
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New System.Drawing.Size(180, 6)
        '
        'M_E_Field
        '
        M_E_Field.Name = "M_E_Field"
        M_E_Field.Size = New System.Drawing.Size(183, 22)
        M_E_Field.Text = "項目名変更(&F)"
        '
        'M_E_Note
        '
        M_E_Note.Name = "M_E_Note"
        M_E_Note.Size = New System.Drawing.Size(183, 22)
        M_E_Note.Text = "データ・凡例名変更(&N)"
        '
        'M_E_DelAtmark
        '
        M_E_DelAtmark.Enabled = False
        M_E_DelAtmark.Name = "M_E_DelAtmark"
        M_E_DelAtmark.Size = New System.Drawing.Size(183, 22)
        M_E_DelAtmark.Text = "@番号除去(&B)"
        M_E_DelAtmark.Visible = False
        '
        'ToolStripSeparator2
        '
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New System.Drawing.Size(180, 6)
        '
        'M_E_Data
        '
        M_E_Data.Name = "M_E_Data"
        M_E_Data.Size = New System.Drawing.Size(183, 22)
        M_E_Data.Text = "データ表示(&D)"
        '
        'M_E_TData
        '
        M_E_TData.Name = "M_E_TData"
        M_E_TData.Size = New System.Drawing.Size(183, 22)
        M_E_TData.Text = "データ表示転置(&T)"
        '
        'M_Set
        '
        M_Set.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {M_S_Percent, M_S_Label, M_S_Point, M_S_PSize, MS_PConnect, M_S_Title, M_S_Notes, M_S_TNotes, M_S_Vertical, M_S_SubAxis, M_S_Log, MS_Xrowname, ToolStripSeparator7, M_S_Dist, M_S_Reg, M_S_S, M_S_Regconf, ToolStripSeparator5, M_S_Axis, M_S_Details})
        M_Set.MergeAction = System.Windows.Forms.MergeAction.Insert
        M_Set.MergeIndex = 3
        M_Set.Name = "M_Set"
        M_Set.Size = New System.Drawing.Size(57, 20)
        M_Set.Text = "設定(&S)"
        '
        'M_S_Percent
        '
        M_S_Percent.Name = "M_S_Percent"
        M_S_Percent.Size = New System.Drawing.Size(254, 22)
        M_S_Percent.Text = "%表示 [ON/OFF](&P)"
        '
        'M_S_Label
        '
        M_S_Label.Name = "M_S_Label"
        M_S_Label.Size = New System.Drawing.Size(254, 22)
        M_S_Label.Text = "データラベル(含帯グラフ) [ON/OFF](&L)"
        '
        'M_S_Point
        '
        M_S_Point.Name = "M_S_Point"
        M_S_Point.Size = New System.Drawing.Size(254, 22)
        M_S_Point.Text = "データポイント [ON/OFF](&D)"
        '
        'M_S_PSize
        '
        M_S_PSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MSP_1, MSP_05, MSP_02, MSP_01})
        M_S_PSize.Name = "M_S_PSize"
        M_S_PSize.Size = New System.Drawing.Size(254, 22)
        M_S_PSize.Text = "ポイントサイズ(&Q)"
        '
        'MSP_1
        '
        MSP_1.Name = "MSP_1"
        MSP_1.Size = New System.Drawing.Size(180, 22)
        MSP_1.Text = "1（標準）"
        '
        'MSP_05
        '
        MSP_05.Name = "MSP_05"
        MSP_05.Size = New System.Drawing.Size(180, 22)
        MSP_05.Text = "0.5"
        '
        'MSP_02
        '
        MSP_02.Name = "MSP_02"
        MSP_02.Size = New System.Drawing.Size(180, 22)
        MSP_02.Text = "0.2"
        '
        'MSP_01
        '
        MSP_01.Name = "MSP_01"
        MSP_01.Size = New System.Drawing.Size(180, 22)
        MSP_01.Text = "0.1"
        '
        'MS_PConnect
        '
        MS_PConnect.Name = "MS_PConnect"
        MS_PConnect.Size = New System.Drawing.Size(254, 22)
        MS_PConnect.Text = "ポイント結合(&A)"
        '
        'M_S_Title
        '
        M_S_Title.Name = "M_S_Title"
        M_S_Title.Size = New System.Drawing.Size(254, 22)
        M_S_Title.Text = "タイトル [ON/OFF](&G)"
        '
        'M_S_Notes
        '
        M_S_Notes.Name = "M_S_Notes"
        M_S_Notes.Size = New System.Drawing.Size(254, 22)
        M_S_Notes.Text = "凡例 [ON/OFF](&N)"
        '
        'M_S_TNotes
        '
        M_S_TNotes.Name = "M_S_TNotes"
        M_S_TNotes.Size = New System.Drawing.Size(254, 22)
        M_S_TNotes.Text = "凡例タイトル [ON/OFF](&H)"
        '
        'M_S_Vertical
        '
        M_S_Vertical.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MSV0, MSV30, MSV45, MSV90, MSV90v})
        M_S_Vertical.Name = "M_S_Vertical"
        M_S_Vertical.Size = New System.Drawing.Size(254, 22)
        M_S_Vertical.Text = "x軸文字傾き(&V)"
        '
        'MSV0
        '
        MSV0.Name = "MSV0"
        MSV0.Size = New System.Drawing.Size(124, 22)
        MSV0.Text = "横書き(&H)"
        '
        'MSV30
        '
        MSV30.Name = "MSV30"
        MSV30.Size = New System.Drawing.Size(124, 22)
        MSV30.Text = "30°(&S)"
        '
        'MSV45
        '
        MSV45.Name = "MSV45"
        MSV45.Size = New System.Drawing.Size(124, 22)
        MSV45.Text = "45°(&T)"
        '
        'MSV90
        '
        MSV90.Name = "MSV90"
        MSV90.Size = New System.Drawing.Size(124, 22)
        MSV90.Text = "90°(&U)"
        '
        'MSV90v
        '
        MSV90v.Name = "MSV90v"
        MSV90v.Size = New System.Drawing.Size(124, 22)
        MSV90v.Text = "縦書き(&V)"
        '
        'M_S_SubAxis
        '
        M_S_SubAxis.Name = "M_S_SubAxis"
        M_S_SubAxis.Size = New System.Drawing.Size(254, 22)
        M_S_SubAxis.Text = "補助軸[ON/OFF](&B)"
        '
        'M_S_Log
        '
        M_S_Log.Name = "M_S_Log"
        M_S_Log.Size = New System.Drawing.Size(254, 22)
        M_S_Log.Text = "対数表示 y軸[ON/OFF](&E)"
        '
        'MS_Xrowname
        '
        MS_Xrowname.Name = "MS_Xrowname"
        MS_Xrowname.Size = New System.Drawing.Size(254, 22)
        MS_Xrowname.Text = "不均一x値グラフ行名[ON/OFF](&X)"
        '
        'ToolStripSeparator7
        '
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New System.Drawing.Size(251, 6)
        '
        'M_S_Dist
        '
        M_S_Dist.Name = "M_S_Dist"
        M_S_Dist.Size = New System.Drawing.Size(254, 22)
        M_S_Dist.Text = "ヒストグラム正規曲線[ON/OFF](&C)"
        '
        'M_S_Reg
        '
        M_S_Reg.Name = "M_S_Reg"
        M_S_Reg.Size = New System.Drawing.Size(254, 22)
        M_S_Reg.Text = "回帰直線(近似曲線) [ON/OFF](&R)"
        '
        'M_S_S
        '
        M_S_S.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {S_S_None, S_S_1, S_S_15, S_S_2, S_S_80, S_S_95, ToolStripSeparator6, S_S_Math})
        M_S_S.Name = "M_S_S"
        M_S_S.Size = New System.Drawing.Size(254, 22)
        M_S_S.Text = "正規楕円(&S)"
        '
        'S_S_None
        '
        S_S_None.Name = "S_S_None"
        S_S_None.Size = New System.Drawing.Size(180, 22)
        S_S_None.Text = "非表示"
        '
        'S_S_1
        '
        S_S_1.Name = "S_S_1"
        S_S_1.Size = New System.Drawing.Size(180, 22)
        S_S_1.Text = "σ"
        '
        'S_S_15
        '
        S_S_15.Name = "S_S_15"
        S_S_15.Size = New System.Drawing.Size(180, 22)
        S_S_15.Text = "1.5σ"
        '
        'S_S_2
        '
        S_S_2.Name = "S_S_2"
        S_S_2.Size = New System.Drawing.Size(180, 22)
        S_S_2.Text = "2σ"
        '
        'S_S_80
        '
        S_S_80.Name = "S_S_80"
        S_S_80.Size = New System.Drawing.Size(180, 22)
        S_S_80.Text = "80 %"
        '
        'S_S_95
        '
        S_S_95.Name = "S_S_95"
        S_S_95.Size = New System.Drawing.Size(180, 22)
        S_S_95.Text = "95 %"
        '
        'ToolStripSeparator6
        '
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New System.Drawing.Size(177, 6)
        '
        'S_S_Math
        '
        S_S_Math.Name = "S_S_Math"
        S_S_Math.Size = New System.Drawing.Size(180, 22)
        S_S_Math.Text = "密度関数数式"
        '
        'M_S_Regconf
        '
        M_S_Regconf.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {M_S_R0, M_S_R1, M_S_R2})
        M_S_Regconf.Name = "M_S_Regconf"
        M_S_Regconf.Size = New System.Drawing.Size(254, 22)
        M_S_Regconf.Text = "観測値予測区間(&U)"
        '
        'M_S_R0
        '
        M_S_R0.Name = "M_S_R0"
        M_S_R0.Size = New System.Drawing.Size(180, 22)
        M_S_R0.Text = "非表示"
        '
        'M_S_R1
        '
        M_S_R1.Name = "M_S_R1"
        M_S_R1.Size = New System.Drawing.Size(180, 22)
        M_S_R1.Text = "95%"
        '
        'M_S_R2
        '
        M_S_R2.Name = "M_S_R2"
        M_S_R2.Size = New System.Drawing.Size(180, 22)
        M_S_R2.Text = "99%"
        '
        'ToolStripSeparator5
        '
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New System.Drawing.Size(251, 6)
        '
        'M_S_Axis
        '
        M_S_Axis.Name = "M_S_Axis"
        M_S_Axis.Size = New System.Drawing.Size(254, 22)
        M_S_Axis.Text = "軸設定(&A)"
        '
        'M_S_Details
        '
        M_S_Details.Name = "M_S_Details"
        M_S_Details.Size = New System.Drawing.Size(254, 22)
        M_S_Details.Text = "文字サイズ・色設定(&T)"
        '
        'M_Comment
        '
        M_Comment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {M_C_Add, MC_Point, M_C_Delete, M_C_Editend, MC_CSize})
        M_Comment.MergeAction = System.Windows.Forms.MergeAction.Insert
        M_Comment.MergeIndex = 4
        M_Comment.Name = "M_Comment"
        M_Comment.Size = New System.Drawing.Size(58, 20)
        M_Comment.Text = "追加(&C)"
        '
        'M_C_Add
        '
        M_C_Add.Name = "M_C_Add"
        M_C_Add.Size = New System.Drawing.Size(180, 22)
        M_C_Add.Text = "文字列追加(&S)"
        '
        'MC_Point
        '
        MC_Point.Name = "MC_Point"
        MC_Point.Size = New System.Drawing.Size(180, 22)
        MC_Point.Text = "ポイント追加(&P)"
        '
        'M_C_Delete
        '
        M_C_Delete.Name = "M_C_Delete"
        M_C_Delete.Size = New System.Drawing.Size(180, 22)
        M_C_Delete.Text = "削除(&D)"
        '
        'M_C_Editend
        '
        M_C_Editend.Name = "M_C_Editend"
        M_C_Editend.Size = New System.Drawing.Size(180, 22)
        M_C_Editend.Text = "追加・削除終了(&E)"
        '
        'MC_CSize
        '
        MC_CSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MCC_7, MCC_8, MCC_9, MCC_10, MCC_11, MCC_12, MCC_13, MCC_14})
        MC_CSize.Name = "MC_CSize"
        MC_CSize.Size = New System.Drawing.Size(180, 22)
        MC_CSize.Text = "文字サイズ(&C)"
        '
        'MCC_7
        '
        MCC_7.Name = "MCC_7"
        MCC_7.Size = New System.Drawing.Size(180, 22)
        MCC_7.Text = "7"
        '
        'MCC_8
        '
        MCC_8.Name = "MCC_8"
        MCC_8.Size = New System.Drawing.Size(180, 22)
        MCC_8.Text = "8"
        '
        'MCC_9
        '
        MCC_9.Name = "MCC_9"
        MCC_9.Size = New System.Drawing.Size(180, 22)
        MCC_9.Text = "9（標準）"
        '
        'MCC_10
        '
        MCC_10.Name = "MCC_10"
        MCC_10.Size = New System.Drawing.Size(180, 22)
        MCC_10.Text = "10"
        '
        'MCC_11
        '
        MCC_11.Name = "MCC_11"
        MCC_11.Size = New System.Drawing.Size(180, 22)
        MCC_11.Text = "11"
        '
        'MCC_12
        '
        MCC_12.Name = "MCC_12"
        MCC_12.Size = New System.Drawing.Size(180, 22)
        MCC_12.Text = "12"
        '
        'MCC_13
        '
        MCC_13.Name = "MCC_13"
        MCC_13.Size = New System.Drawing.Size(180, 22)
        MCC_13.Text = "13"
        '
        'MCC_14
        '
        MCC_14.Name = "MCC_14"
        MCC_14.Size = New System.Drawing.Size(180, 22)
        MCC_14.Text = "14"
        '
        'txtInput
        '
        txtInput.Font = New System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(128))
        txtInput.ImeMode = System.Windows.Forms.ImeMode.NoControl
        txtInput.Location = New System.Drawing.Point(0, 27)
        txtInput.Multiline = True
        txtInput.Name = "txtInput"
        txtInput.Size = New System.Drawing.Size(90, 20)
        txtInput.TabIndex = 4
        txtInput.WordWrap = False
        '
        'frmResultGraph
        '
        AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        BackColor = System.Drawing.SystemColors.Control
        ClientSize = New System.Drawing.Size(427, 243)
        Controls.Add(txtInput)
        Controls.Add(pctGraph)
        Controls.Add(MenuStrip1)
        Cursor = System.Windows.Forms.Cursors.Default
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Location = New System.Drawing.Point(4, 42)
        MainMenuStrip = MenuStrip1
        MaximumSize = New System.Drawing.Size(2143, 1080)
        Name = "frmResultGraph"
        RightToLeft = System.Windows.Forms.RightToLeft.No
        Text = "結果グラフ"
        CType(pctGraph, System.ComponentModel.ISupportInitialize).EndInit()
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()

    End Sub
#End Region

    ''' <summary>
    ''' Fills graph_item(0) and graph_item(1) from the header cell g_resgraphdata(0, 0); an empty
    ''' cell clears both, and a cell without a backslash leaves the second part empty.
    ''' </summary>
    Private Sub set_item()
        Dim s_item As String, n As Integer
        s_item = CStr(g_resgraphdata(0, 0))
        ' Splits at the first backslash, so "a\b" gives "a" and "b".
        n = InStr(s_item, "\", CompareMethod.Text)
        If s_item = "" Then
            graph_item(0) = ""
            graph_item(1) = ""
            Exit Sub
        ElseIf n = 0 Then
            graph_item(0) = s_item : graph_item(1) = ""
        Else
            graph_item(0) = Main.SLeft(s_item, n - 1)
            graph_item(1) = Main.SRight(s_item, Len(s_item) - n)
        End If
    End Sub
    Private Function set_mean() As Integer
        ' Any runtime error jumps to ErrorHandler, which returns 1 with g_message set; a return of
        ' 0 means every column's statistics were stored.
        On Error GoTo ErrorHandler
        Dim r, c, i, j As Integer
        r = g_resgraphrow
        c = g_resgraphcol
        ' One slot per data column, indexed from 0, while the data columns start at 1.
        ReDim gr_mean(c - 1)
        ReDim gr_var(c - 1)
        Dim w1, w2 As Double
        For i = 0 To c - 1
            w1 = 0
            w2 = 0
            For j = 0 To r - 1
                ' Row 0 holds the item name, so data start at row 1.
                w1 = w1 + g_resgraphdata(j + 1, i + 1)
                w2 = w2 + g_resgraphdata(j + 1, i + 1) ^ 2
            Next
            gr_mean(i) = w1 / r
            ' Sample variance from running sums, (Σx² − r·mean²)/(r−1); for 1, 2, 3 that is 14/2 −
            ' 4·3/2 = 1.
            gr_var(i) = w2 / (r - 1) - (gr_mean(i) ^ 2) * r / (r - 1)
        Next

        Return 0

ErrorHandler:
        set_mean = 1 : g_message = "平均と分散の計算に問題があります。(set_mean)"
    End Function
    'set_reg()の前にset_mean()の計算が必要
    Private Function set_reg() As Integer
        On Error GoTo ErrorHandler
        ReDim gr_reg(1)
        Dim r, i As Integer
        r = g_resgraphrow
        Dim w As Double = 0
        For i = 0 To r - 1
            ' Column 1 is x and column 2 is y; only these two columns enter the regression.
            w = w + g_resgraphdata(i + 1, 1) * g_resgraphdata(i + 1, 2)
        Next
        ' Mean of products minus product of means, scaled by r/(r−1) to match gr_var; for x 1, 2,
        ' 3 and y 2, 4, 6 this is (28/3 − 8)·3/2 = 2.
        w = (((w / r) - gr_mean(0) * gr_mean(1)) * r / (r - 1))

        ' Dividing by both standard deviations gives the correlation, which is 1 in that example.
        w = w / (gr_var(0) ^ 0.5) / (gr_var(1) ^ 0.5)
        ' Slope is correlation·sy/sx, that is covariance/var(x); for x 1, 2, 3 and y 2, 4, 6 the
        ' slope is 2 and the intercept 0.
        gr_reg(0) = w * (gr_var(1) / gr_var(0)) ^ 0.5
        ' The intercept puts the line through the point of means, so 4 − 2·2 = 0.
        gr_reg(1) = gr_mean(1) - gr_reg(0) * gr_mean(0)

        Return 0

ErrorHandler:
        set_reg = 1 : g_message = "回帰式の計算に問題があります。(set_mean)"
    End Function

End Class
