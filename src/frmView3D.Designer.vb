Partial Class frmView3D
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.M_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.MF_COpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MF_SOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.MF_CSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MF_STSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_E_Data = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_View = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_Size = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_S_500 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_S_600 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_S_700 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_S_800 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_MWheel = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_H_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_H_05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_H_02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_H_002 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_H_0002 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_H_00002 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_Mratio = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_M_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_M_01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_M_001 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_M_0001 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_Track = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_T_40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_T_200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_T_1000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MV_SorH = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVS_Soft = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVS_Medium = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVS_Hard = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_Transp = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_T_10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_T_5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_T_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MV_RRatio = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVR_Ratio100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVR_Ratio075 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVR_Ratio050 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MV_D23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVD_2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVD_3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVD_Color3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MV_SFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVS_SFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVS_Frame = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVS_Surface = New System.Windows.Forms.ToolStripMenuItem()
        Me.MV_Fnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVF_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVF_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVF_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MVF_5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_V_Axis = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_Range = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_Relativity = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_DMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_Dash = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_V_LR = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_LR_Left = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_LR_CLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_LR_Right = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_LR_CRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_V_LR_Both = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Color = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_Default = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_IColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_Xaxis = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_C_Zaxis = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbColorx = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbColorz = New System.Windows.Forms.ToolStripComboBox()
        Me.M_C_Mono = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_C_ForeBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.F_C_Reverse = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_C_Back = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Action = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_RRotation = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_LRotation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_A_XWave = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_YWave = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_XYWave = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Bound = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Crash = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Zoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Neon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_A_Stop = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.pctGraph = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.M_V_T_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit, Me.M_View, Me.M_Color, Me.M_Action})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(426, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'M_File
        '
        Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MF_COpen, Me.MF_SOpen, Me.ToolStripSeparator11, Me.MF_CSave, Me.MF_STSave, Me.M_F_Save, Me.ToolStripSeparator1, Me.M_F_eXit})
        Me.M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_File.MergeIndex = 1
        Me.M_File.Name = "M_File"
        Me.M_File.Size = New System.Drawing.Size(67, 20)
        Me.M_File.Text = "ファイル(&F)"
        '
        'MF_COpen
        '
        Me.MF_COpen.Name = "MF_COpen"
        Me.MF_COpen.Size = New System.Drawing.Size(208, 22)
        Me.MF_COpen.Text = "CA 3Dデータを開く(&O)"
        '
        'MF_SOpen
        '
        Me.MF_SOpen.Name = "MF_SOpen"
        Me.MF_SOpen.Size = New System.Drawing.Size(208, 22)
        Me.MF_SOpen.Text = "STLデータを開く(&P)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(205, 6)
        '
        'MF_CSave
        '
        Me.MF_CSave.Name = "MF_CSave"
        Me.MF_CSave.Size = New System.Drawing.Size(208, 22)
        Me.MF_CSave.Text = "CA 3Dデータで保存(&T)"
        '
        'MF_STSave
        '
        Me.MF_STSave.Name = "MF_STSave"
        Me.MF_STSave.Size = New System.Drawing.Size(208, 22)
        Me.MF_STSave.Text = "STL[text]で保存(&L)"
        '
        'M_F_Save
        '
        Me.M_F_Save.Name = "M_F_Save"
        Me.M_F_Save.Size = New System.Drawing.Size(208, 22)
        Me.M_F_Save.Text = "名前を付けて画像を保存(&S)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(205, 6)
        '
        'M_F_eXit
        '
        Me.M_F_eXit.Name = "M_F_eXit"
        Me.M_F_eXit.Size = New System.Drawing.Size(208, 22)
        Me.M_F_eXit.Text = "終了(&X)"
        '
        'M_Edit
        '
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Copy, Me.ToolStripSeparator3, Me.M_E_Data})
        Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Edit.MergeIndex = 2
        Me.M_Edit.Name = "M_Edit"
        Me.M_Edit.Size = New System.Drawing.Size(57, 20)
        Me.M_Edit.Text = "編集(&E)"
        '
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(140, 22)
        Me.M_E_Copy.Text = "画面コピー(&C)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(137, 6)
        '
        'M_E_Data
        '
        Me.M_E_Data.Name = "M_E_Data"
        Me.M_E_Data.Size = New System.Drawing.Size(140, 22)
        Me.M_E_Data.Text = "データ表示(&D)"
        '
        'M_View
        '
        Me.M_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_Size, Me.M_V_MWheel, Me.M_V_Mratio, Me.M_V_Track, Me.MV_SorH, Me.M_V_Transp, Me.MV_RRatio, Me.ToolStripSeparator4, Me.MV_D23, Me.MV_SFrame, Me.MV_Fnd, Me.ToolStripSeparator7, Me.M_V_Axis, Me.M_V_Range, Me.M_V_Relativity, Me.M_V_DMode, Me.M_V_Dash, Me.ToolStripSeparator8, Me.M_V_LR})
        Me.M_View.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_View.MergeIndex = 3
        Me.M_View.Name = "M_View"
        Me.M_View.Size = New System.Drawing.Size(58, 20)
        Me.M_View.Text = "表示(&V)"
        '
        'M_V_Size
        '
        Me.M_V_Size.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_S_500, Me.M_V_S_600, Me.M_V_S_700, Me.M_V_S_800})
        Me.M_V_Size.Name = "M_V_Size"
        Me.M_V_Size.Size = New System.Drawing.Size(213, 22)
        Me.M_V_Size.Text = "図形サイズ(&S)"
        '
        'M_V_S_500
        '
        Me.M_V_S_500.Name = "M_V_S_500"
        Me.M_V_S_500.Size = New System.Drawing.Size(140, 22)
        Me.M_V_S_500.Text = "500"
        '
        'M_V_S_600
        '
        Me.M_V_S_600.Name = "M_V_S_600"
        Me.M_V_S_600.Size = New System.Drawing.Size(140, 22)
        Me.M_V_S_600.Text = "600"
        '
        'M_V_S_700
        '
        Me.M_V_S_700.Name = "M_V_S_700"
        Me.M_V_S_700.Size = New System.Drawing.Size(140, 22)
        Me.M_V_S_700.Text = "700（標準）"
        '
        'M_V_S_800
        '
        Me.M_V_S_800.Name = "M_V_S_800"
        Me.M_V_S_800.Size = New System.Drawing.Size(140, 22)
        Me.M_V_S_800.Text = "800"
        '
        'M_V_MWheel
        '
        Me.M_V_MWheel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_H_1, Me.M_V_H_05, Me.M_V_H_02, Me.M_V_H_002, Me.M_V_H_0002, Me.M_V_H_00002})
        Me.M_V_MWheel.Name = "M_V_MWheel"
        Me.M_V_MWheel.Size = New System.Drawing.Size(213, 22)
        Me.M_V_MWheel.Text = "マウスホイール移動(&H)"
        '
        'M_V_H_1
        '
        Me.M_V_H_1.Name = "M_V_H_1"
        Me.M_V_H_1.Size = New System.Drawing.Size(137, 22)
        Me.M_V_H_1.Text = "1"
        '
        'M_V_H_05
        '
        Me.M_V_H_05.Name = "M_V_H_05"
        Me.M_V_H_05.Size = New System.Drawing.Size(137, 22)
        Me.M_V_H_05.Text = "0.5"
        '
        'M_V_H_02
        '
        Me.M_V_H_02.Name = "M_V_H_02"
        Me.M_V_H_02.Size = New System.Drawing.Size(137, 22)
        Me.M_V_H_02.Text = "0.2（標準）"
        '
        'M_V_H_002
        '
        Me.M_V_H_002.Name = "M_V_H_002"
        Me.M_V_H_002.Size = New System.Drawing.Size(137, 22)
        Me.M_V_H_002.Text = "0.02"
        '
        'M_V_H_0002
        '
        Me.M_V_H_0002.Name = "M_V_H_0002"
        Me.M_V_H_0002.Size = New System.Drawing.Size(137, 22)
        Me.M_V_H_0002.Text = "0.002"
        '
        'M_V_H_00002
        '
        Me.M_V_H_00002.Name = "M_V_H_00002"
        Me.M_V_H_00002.Size = New System.Drawing.Size(137, 22)
        Me.M_V_H_00002.Text = "0.0002"
        '
        'M_V_Mratio
        '
        Me.M_V_Mratio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_M_1, Me.M_V_M_01, Me.M_V_M_001, Me.M_V_M_0001})
        Me.M_V_Mratio.Name = "M_V_Mratio"
        Me.M_V_Mratio.Size = New System.Drawing.Size(213, 22)
        Me.M_V_Mratio.Text = "マウス移動比率(&M)"
        '
        'M_V_M_1
        '
        Me.M_V_M_1.Name = "M_V_M_1"
        Me.M_V_M_1.Size = New System.Drawing.Size(128, 22)
        Me.M_V_M_1.Text = "1（標準）"
        '
        'M_V_M_01
        '
        Me.M_V_M_01.Name = "M_V_M_01"
        Me.M_V_M_01.Size = New System.Drawing.Size(128, 22)
        Me.M_V_M_01.Text = "0.1"
        '
        'M_V_M_001
        '
        Me.M_V_M_001.Name = "M_V_M_001"
        Me.M_V_M_001.Size = New System.Drawing.Size(128, 22)
        Me.M_V_M_001.Text = "0.01"
        '
        'M_V_M_0001
        '
        Me.M_V_M_0001.Name = "M_V_M_0001"
        Me.M_V_M_0001.Size = New System.Drawing.Size(128, 22)
        Me.M_V_M_0001.Text = "0.001"
        '
        'M_V_Track
        '
        Me.M_V_Track.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_T_40, Me.M_V_T_200, Me.M_V_T_1000})
        Me.M_V_Track.Name = "M_V_Track"
        Me.M_V_Track.Size = New System.Drawing.Size(213, 22)
        Me.M_V_Track.Text = "トラック刻み値(&T)"
        '
        'M_V_T_40
        '
        Me.M_V_T_40.Name = "M_V_T_40"
        Me.M_V_T_40.Size = New System.Drawing.Size(134, 22)
        Me.M_V_T_40.Text = "40（標準）"
        '
        'M_V_T_200
        '
        Me.M_V_T_200.Name = "M_V_T_200"
        Me.M_V_T_200.Size = New System.Drawing.Size(134, 22)
        Me.M_V_T_200.Text = "200"
        '
        'M_V_T_1000
        '
        Me.M_V_T_1000.Name = "M_V_T_1000"
        Me.M_V_T_1000.Size = New System.Drawing.Size(134, 22)
        Me.M_V_T_1000.Text = "1000"
        '
        'MV_SorH
        '
        Me.MV_SorH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MVS_Soft, Me.MVS_Medium, Me.MVS_Hard})
        Me.MV_SorH.Name = "MV_SorH"
        Me.MV_SorH.Size = New System.Drawing.Size(213, 22)
        Me.MV_SorH.Text = "質感(&D)"
        '
        'MVS_Soft
        '
        Me.MVS_Soft.Name = "MVS_Soft"
        Me.MVS_Soft.Size = New System.Drawing.Size(180, 22)
        Me.MVS_Soft.Text = "ソフト(&S)"
        '
        'MVS_Medium
        '
        Me.MVS_Medium.Name = "MVS_Medium"
        Me.MVS_Medium.Size = New System.Drawing.Size(180, 22)
        Me.MVS_Medium.Text = "中間(&M)"
        '
        'MVS_Hard
        '
        Me.MVS_Hard.Name = "MVS_Hard"
        Me.MVS_Hard.Size = New System.Drawing.Size(180, 22)
        Me.MVS_Hard.Text = "ハード(&H)"
        '
        'M_V_Transp
        '
        Me.M_V_Transp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_T_10, Me.M_V_T_5, Me.M_V_T_2, Me.M_V_T_1})
        Me.M_V_Transp.Name = "M_V_Transp"
        Me.M_V_Transp.Size = New System.Drawing.Size(213, 22)
        Me.M_V_Transp.Text = "透明度(&P)"
        '
        'M_V_T_10
        '
        Me.M_V_T_10.Name = "M_V_T_10"
        Me.M_V_T_10.Size = New System.Drawing.Size(180, 22)
        Me.M_V_T_10.Text = "1"
        '
        'M_V_T_5
        '
        Me.M_V_T_5.Name = "M_V_T_5"
        Me.M_V_T_5.Size = New System.Drawing.Size(180, 22)
        Me.M_V_T_5.Text = "0.5"
        '
        'M_V_T_2
        '
        Me.M_V_T_2.Name = "M_V_T_2"
        Me.M_V_T_2.Size = New System.Drawing.Size(180, 22)
        Me.M_V_T_2.Text = "0.25"
        '
        'MV_RRatio
        '
        Me.MV_RRatio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MVR_Ratio100, Me.MVR_Ratio075, Me.MVR_Ratio050})
        Me.MV_RRatio.Name = "MV_RRatio"
        Me.MV_RRatio.Size = New System.Drawing.Size(213, 22)
        Me.MV_RRatio.Text = "球半径比率(&C)"
        '
        'MVR_Ratio100
        '
        Me.MVR_Ratio100.Name = "MVR_Ratio100"
        Me.MVR_Ratio100.Size = New System.Drawing.Size(180, 22)
        Me.MVR_Ratio100.Text = "1（標準）"
        '
        'MVR_Ratio075
        '
        Me.MVR_Ratio075.Name = "MVR_Ratio075"
        Me.MVR_Ratio075.Size = New System.Drawing.Size(180, 22)
        Me.MVR_Ratio075.Text = "0.75"
        '
        'MVR_Ratio050
        '
        Me.MVR_Ratio050.Name = "MVR_Ratio050"
        Me.MVR_Ratio050.Size = New System.Drawing.Size(180, 22)
        Me.MVR_Ratio050.Text = "0.5"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(210, 6)
        '
        'MV_D23
        '
        Me.MV_D23.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MVD_2D, Me.MVD_3D, Me.MVD_Color3D})
        Me.MV_D23.Name = "MV_D23"
        Me.MV_D23.Size = New System.Drawing.Size(213, 22)
        Me.MV_D23.Text = "立体表示(&B)"
        '
        'MVD_2D
        '
        Me.MVD_2D.Name = "MVD_2D"
        Me.MVD_2D.Size = New System.Drawing.Size(138, 22)
        Me.MVD_2D.Text = "２Ｄ(&A)"
        '
        'MVD_3D
        '
        Me.MVD_3D.Name = "MVD_3D"
        Me.MVD_3D.Size = New System.Drawing.Size(138, 22)
        Me.MVD_3D.Text = "３Ｄ(&B)"
        '
        'MVD_Color3D
        '
        Me.MVD_Color3D.Name = "MVD_Color3D"
        Me.MVD_Color3D.Size = New System.Drawing.Size(138, 22)
        Me.MVD_Color3D.Text = "３Ｄカラー(&C)"
        '
        'MV_SFrame
        '
        Me.MV_SFrame.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MVS_SFrame, Me.MVS_Frame, Me.MVS_Surface})
        Me.MV_SFrame.Name = "MV_SFrame"
        Me.MV_SFrame.Size = New System.Drawing.Size(213, 22)
        Me.MV_SFrame.Text = "面・フレーム(&S)"
        '
        'MVS_SFrame
        '
        Me.MVS_SFrame.Name = "MVS_SFrame"
        Me.MVS_SFrame.Size = New System.Drawing.Size(146, 22)
        Me.MVS_SFrame.Text = "面＋フレーム(&T)"
        '
        'MVS_Frame
        '
        Me.MVS_Frame.Name = "MVS_Frame"
        Me.MVS_Frame.Size = New System.Drawing.Size(146, 22)
        Me.MVS_Frame.Text = "フレーム(&F)"
        '
        'MVS_Surface
        '
        Me.MVS_Surface.Name = "MVS_Surface"
        Me.MVS_Surface.Size = New System.Drawing.Size(146, 22)
        Me.MVS_Surface.Text = "面(&S)"
        '
        'MV_Fnd
        '
        Me.MV_Fnd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MVF_1, Me.MVF_2, Me.MVF_3, Me.MVF_5})
        Me.MV_Fnd.Name = "MV_Fnd"
        Me.MV_Fnd.Size = New System.Drawing.Size(213, 22)
        Me.MV_Fnd.Text = "陰関数フレーム間隔(&N)"
        '
        'MVF_1
        '
        Me.MVF_1.Name = "MVF_1"
        Me.MVF_1.Size = New System.Drawing.Size(131, 22)
        Me.MVF_1.Text = "1 （標準）"
        '
        'MVF_2
        '
        Me.MVF_2.Name = "MVF_2"
        Me.MVF_2.Size = New System.Drawing.Size(131, 22)
        Me.MVF_2.Text = "2"
        '
        'MVF_3
        '
        Me.MVF_3.Name = "MVF_3"
        Me.MVF_3.Size = New System.Drawing.Size(131, 22)
        Me.MVF_3.Text = "3"
        '
        'MVF_5
        '
        Me.MVF_5.Name = "MVF_5"
        Me.MVF_5.Size = New System.Drawing.Size(131, 22)
        Me.MVF_5.Text = "5"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(210, 6)
        '
        'M_V_Axis
        '
        Me.M_V_Axis.Name = "M_V_Axis"
        Me.M_V_Axis.Size = New System.Drawing.Size(213, 22)
        Me.M_V_Axis.Text = "座標軸[ON/OFF](&A)"
        '
        'M_V_Range
        '
        Me.M_V_Range.Name = "M_V_Range"
        Me.M_V_Range.Size = New System.Drawing.Size(213, 22)
        Me.M_V_Range.Text = "範囲[ON/OFF](&E)"
        '
        'M_V_Relativity
        '
        Me.M_V_Relativity.Name = "M_V_Relativity"
        Me.M_V_Relativity.Size = New System.Drawing.Size(213, 22)
        Me.M_V_Relativity.Text = "相対論的効果[ON/OFF](&R)"
        '
        'M_V_DMode
        '
        Me.M_V_DMode.Name = "M_V_DMode"
        Me.M_V_DMode.Size = New System.Drawing.Size(213, 22)
        Me.M_V_DMode.Text = "切取モード[ON/OFF](&F)"
        '
        'M_V_Dash
        '
        Me.M_V_Dash.Name = "M_V_Dash"
        Me.M_V_Dash.Size = New System.Drawing.Size(213, 22)
        Me.M_V_Dash.Text = "Dashモード[ON/OFF](&G)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(210, 6)
        '
        'M_V_LR
        '
        Me.M_V_LR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_LR_Left, Me.M_V_LR_CLeft, Me.M_V_LR_Right, Me.M_V_LR_CRight, Me.M_V_LR_Both})
        Me.M_V_LR.Name = "M_V_LR"
        Me.M_V_LR.Size = New System.Drawing.Size(213, 22)
        Me.M_V_LR.Text = "左右画面(&L)"
        '
        'M_V_LR_Left
        '
        Me.M_V_LR_Left.Name = "M_V_LR_Left"
        Me.M_V_LR_Left.Size = New System.Drawing.Size(151, 22)
        Me.M_V_LR_Left.Text = "左目用(&L)"
        '
        'M_V_LR_CLeft
        '
        Me.M_V_LR_CLeft.Name = "M_V_LR_CLeft"
        Me.M_V_LR_CLeft.Size = New System.Drawing.Size(151, 22)
        Me.M_V_LR_CLeft.Text = "左目用カラー(&U)"
        '
        'M_V_LR_Right
        '
        Me.M_V_LR_Right.Name = "M_V_LR_Right"
        Me.M_V_LR_Right.Size = New System.Drawing.Size(151, 22)
        Me.M_V_LR_Right.Text = "右目用(&R)"
        '
        'M_V_LR_CRight
        '
        Me.M_V_LR_CRight.Name = "M_V_LR_CRight"
        Me.M_V_LR_CRight.Size = New System.Drawing.Size(151, 22)
        Me.M_V_LR_CRight.Text = "右目用カラー(&V)"
        '
        'M_V_LR_Both
        '
        Me.M_V_LR_Both.Name = "M_V_LR_Both"
        Me.M_V_LR_Both.Size = New System.Drawing.Size(151, 22)
        Me.M_V_LR_Both.Text = "両目用(&B)"
        '
        'M_Color
        '
        Me.M_Color.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_C_Default, Me.M_C_IColor, Me.M_C_Xaxis, Me.M_C_Zaxis, Me.ToolStripMenuItem2, Me.ToolStripMenuItem1, Me.M_C_Mono, Me.ToolStripSeparator10, Me.M_C_ForeBack, Me.F_C_Reverse, Me.ToolStripSeparator2, Me.M_C_Back})
        Me.M_Color.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Color.MergeIndex = 4
        Me.M_Color.Name = "M_Color"
        Me.M_Color.Size = New System.Drawing.Size(46, 20)
        Me.M_Color.Text = "色(&C)"
        '
        'M_C_Default
        '
        Me.M_C_Default.Name = "M_C_Default"
        Me.M_C_Default.Size = New System.Drawing.Size(185, 22)
        Me.M_C_Default.Text = "標準(&D)"
        '
        'M_C_IColor
        '
        Me.M_C_IColor.Name = "M_C_IColor"
        Me.M_C_IColor.Size = New System.Drawing.Size(185, 22)
        Me.M_C_IColor.Text = "指定色(&I)"
        '
        'M_C_Xaxis
        '
        Me.M_C_Xaxis.Name = "M_C_Xaxis"
        Me.M_C_Xaxis.Size = New System.Drawing.Size(185, 22)
        Me.M_C_Xaxis.Text = "X値による虹色(&X)"
        '
        'M_C_Zaxis
        '
        Me.M_C_Zaxis.Name = "M_C_Zaxis"
        Me.M_C_Zaxis.Size = New System.Drawing.Size(185, 22)
        Me.M_C_Zaxis.Text = "Z値による虹色(&Z)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbColorx})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(185, 22)
        Me.ToolStripMenuItem2.Text = "X値による色パターン(&P)"
        '
        'cmbColorx
        '
        Me.cmbColorx.Name = "cmbColorx"
        Me.cmbColorx.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbColorz})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(185, 22)
        Me.ToolStripMenuItem1.Text = "Z値による色パターン(&Q)"
        '
        'cmbColorz
        '
        Me.cmbColorz.Name = "cmbColorz"
        Me.cmbColorz.Size = New System.Drawing.Size(121, 23)
        '
        'M_C_Mono
        '
        Me.M_C_Mono.Name = "M_C_Mono"
        Me.M_C_Mono.Size = New System.Drawing.Size(185, 22)
        Me.M_C_Mono.Text = "モノクロ(&M)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(182, 6)
        '
        'M_C_ForeBack
        '
        Me.M_C_ForeBack.Name = "M_C_ForeBack"
        Me.M_C_ForeBack.Size = New System.Drawing.Size(185, 22)
        Me.M_C_ForeBack.Text = "表裏[ON/OFF](&F)"
        '
        'F_C_Reverse
        '
        Me.F_C_Reverse.Name = "F_C_Reverse"
        Me.F_C_Reverse.Size = New System.Drawing.Size(185, 22)
        Me.F_C_Reverse.Text = "裏返し[ON/OFF](&R)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(182, 6)
        '
        'M_C_Back
        '
        Me.M_C_Back.Name = "M_C_Back"
        Me.M_C_Back.Size = New System.Drawing.Size(185, 22)
        Me.M_C_Back.Text = "背景[白/黒](&B)"
        '
        'M_Action
        '
        Me.M_Action.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_RRotation, Me.M_A_LRotation, Me.ToolStripSeparator5, Me.M_A_XWave, Me.M_A_YWave, Me.M_A_XYWave, Me.M_A_Bound, Me.M_A_Crash, Me.M_A_Zoom, Me.M_A_Neon, Me.ToolStripSeparator6, Me.M_A_Stop})
        Me.M_Action.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Action.MergeIndex = 5
        Me.M_Action.Name = "M_Action"
        Me.M_Action.Size = New System.Drawing.Size(79, 20)
        Me.M_Action.Text = "アクション(&A)"
        '
        'M_A_RRotation
        '
        Me.M_A_RRotation.Name = "M_A_RRotation"
        Me.M_A_RRotation.Size = New System.Drawing.Size(140, 22)
        Me.M_A_RRotation.Text = "右回転(&R)"
        '
        'M_A_LRotation
        '
        Me.M_A_LRotation.Name = "M_A_LRotation"
        Me.M_A_LRotation.Size = New System.Drawing.Size(140, 22)
        Me.M_A_LRotation.Text = "左回転(&L)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(137, 6)
        '
        'M_A_XWave
        '
        Me.M_A_XWave.Name = "M_A_XWave"
        Me.M_A_XWave.Size = New System.Drawing.Size(140, 22)
        Me.M_A_XWave.Text = "X-Wave(&X)"
        '
        'M_A_YWave
        '
        Me.M_A_YWave.Name = "M_A_YWave"
        Me.M_A_YWave.Size = New System.Drawing.Size(140, 22)
        Me.M_A_YWave.Text = "Y-Wave(&Y)"
        '
        'M_A_XYWave
        '
        Me.M_A_XYWave.Name = "M_A_XYWave"
        Me.M_A_XYWave.Size = New System.Drawing.Size(140, 22)
        Me.M_A_XYWave.Text = "XY-Wave(&W)"
        '
        'M_A_Bound
        '
        Me.M_A_Bound.Name = "M_A_Bound"
        Me.M_A_Bound.Size = New System.Drawing.Size(140, 22)
        Me.M_A_Bound.Text = "Bound(&B)"
        '
        'M_A_Crash
        '
        Me.M_A_Crash.Name = "M_A_Crash"
        Me.M_A_Crash.Size = New System.Drawing.Size(140, 22)
        Me.M_A_Crash.Text = "Crash(&C)"
        '
        'M_A_Zoom
        '
        Me.M_A_Zoom.Name = "M_A_Zoom"
        Me.M_A_Zoom.Size = New System.Drawing.Size(140, 22)
        Me.M_A_Zoom.Text = "Zoom(&Z)"
        '
        'M_A_Neon
        '
        Me.M_A_Neon.Name = "M_A_Neon"
        Me.M_A_Neon.Size = New System.Drawing.Size(140, 22)
        Me.M_A_Neon.Text = "Neon(&N)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(137, 6)
        '
        'M_A_Stop
        '
        Me.M_A_Stop.Name = "M_A_Stop"
        Me.M_A_Stop.Size = New System.Drawing.Size(140, 22)
        Me.M_A_Stop.Text = "Stop(&S)"
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'Timer2
        '
        Me.Timer2.Interval = 20
        '
        'TrackBar1
        '
        Me.TrackBar1.LargeChange = 10
        Me.TrackBar1.Location = New System.Drawing.Point(0, 245)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(375, 45)
        Me.TrackBar1.SmallChange = 5
        Me.TrackBar1.TabIndex = 2
        Me.TrackBar1.TickFrequency = 10
        Me.TrackBar1.Value = 50
        '
        'TrackBar2
        '
        Me.TrackBar2.LargeChange = 4
        Me.TrackBar2.Location = New System.Drawing.Point(381, 29)
        Me.TrackBar2.Maximum = 40
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBar2.Size = New System.Drawing.Size(45, 222)
        Me.TrackBar2.TabIndex = 3
        Me.TrackBar2.TickFrequency = 4
        Me.TrackBar2.Value = 20
        '
        'pctGraph
        '
        Me.pctGraph.BackColor = System.Drawing.Color.White
        Me.pctGraph.Location = New System.Drawing.Point(0, 27)
        Me.pctGraph.Name = "pctGraph"
        Me.pctGraph.Size = New System.Drawing.Size(159, 119)
        Me.pctGraph.TabIndex = 1
        Me.pctGraph.TabStop = False
        Me.pctGraph.WaitOnLoad = True
        '
        'M_V_T_1
        '
        Me.M_V_T_1.Name = "M_V_T_1"
        Me.M_V_T_1.Size = New System.Drawing.Size(180, 22)
        Me.M_V_T_1.Text = "0.1"
        '
        'frmView3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 288)
        Me.Controls.Add(Me.TrackBar2)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.pctGraph)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmView3D"
        Me.Text = "3Dビューア"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
