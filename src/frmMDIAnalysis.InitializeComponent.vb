Partial Class frmMDIAnalysis
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDIAnalysis))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.M_OpenEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_O_Grid = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_O_Text = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_O_Graphic = New System.Windows.Forms.ToolStripMenuItem()
        Me.MO_3DView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_O_QDAProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_O_eXit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Analysis = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Stat = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAS_StatGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASG_SGraph2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASG_SGraph3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.MASG_ScatFunc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASG_Map = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Norm = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_N_Prob = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_N_Density = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAS_Util = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASU_QtoC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASU_Standard = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASU_StatMat = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASU_SMatch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASU_ToData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MASU_Data = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASU_MCMC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASU_DistFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASU_MLGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_A_S_CBase = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_QBase = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Category = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_C_Menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_C_C1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_C_C2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_C_C3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Quant = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Ftest = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Q1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Q2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Q3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Q4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Q5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Q6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Q_Q7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Correl = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAS_RCompare = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAS_NLinear = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASF_FreeAns = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAS_Medical = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASM_ARate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASM_ROC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASM_Trend = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASM_Mantel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASM_Etc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAS_Est = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASE_Ratio = New System.Windows.Forms.ToolStripMenuItem()
        Me.MASE_Mean = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_S_Num = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Multi = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_M_Anova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMA_Anova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMAO_OEDesign = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMA_MAnova = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_M_Reg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMR_Reg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMR_Quant1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMR_NLReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMR_LReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMR_RidgeReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_M_Disc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMD_Disc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMD_Quant2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMD_Logistic = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMD_Logistic2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_M_Cluster = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMG_PComp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMG_Factor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMG_Quant3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAMG_Correspond = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMG_CRText = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAMG_Cluster = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMG_KMeans = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_M_SEM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMS_SEM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMS_Path = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_M_Can = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMC_Can = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMC_MDScaling = New System.Windows.Forms.ToolStripMenuItem()
        Me.数量化類QToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_M_TSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMT_TSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMT_FTSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMT_PanelTSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAM_Economy = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAME_PanelData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAME_IVReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAME_ETSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAME_IOAnalysis = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAM_Education = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAMK_IRT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAM_Survival = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAM_Meta = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Bayes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAB_Est1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAB_Est2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Math = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_ECalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_Graph = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_G_Func = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_G_Func3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_G_FuncR = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_G_FuncR3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MATG_Func2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MATG_FuncI3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MATG_Inequality = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAT_SumCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAT_Recurrence = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAT_Fourier = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_Solver = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAT_NLReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAT_MSquare = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_Integral = New System.Windows.Forms.ToolStripMenuItem()
        Me.MATI_Integral = New System.Windows.Forms.ToolStripMenuItem()
        Me.MATI_IntegralR = New System.Windows.Forms.ToolStripMenuItem()
        Me.MATI_IntegralR3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_DiffEq = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_Matrix = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_Anim = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_A_Anim2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_T_A_Anim3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_OR = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_O_LP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_O_MLP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAO_NonLinear = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAO_Nash = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_O_DEA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_A_O_QC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAOC_QC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAOC_QCClaim = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAOC_QCSampling = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAOC_PDesign = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAOC_QCOnLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAOC_Mahara = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAOC_ADetection = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_O_Inventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_O_Schedule = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_O_Queue = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_O_SDynamics = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Social = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_AHP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_DTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_Risk = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAE_Finance = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_SocDM = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_Rough = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_A_E_ISM = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_Dematel = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_KSIM = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_KJ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAD_Reg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAD_Logistic = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAD_Perceptron = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAD_KNN = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAD_KMeans = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAD_KMeansColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.MAD_Basket = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Education = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_Physics = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_P_PSimulation = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_P_MotionEq = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_P_Planet = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_P_Galaxy = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_P_EField = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_P_Magnet = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_P_SRelativity = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_Chaos2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_C_Chaos = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_C_Fractal2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_C_Fractal3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.MA_Signal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MA_Interpolation = New System.Windows.Forms.ToolStripMenuItem()
        Me.MA_FTSeries = New System.Windows.Forms.ToolStripMenuItem()
        Me.MA_FFT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_A_E_3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_D_Model3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_D_OGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_D_KEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_D_Photo3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_D_Banner3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_D_Volley = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_E_D_3DEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_QDA = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Q_QDA = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Q_FreeData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_A_Dec = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_DNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_D8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_De = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Correct = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_A_Kengaku = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_H_Color = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_H_InitColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_H_Function = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_H_Decimal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_H_Ackn = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_OpenEdit, Me.M_Analysis, Me.M_Help})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(744, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'M_OpenEdit
        '
        Me.M_OpenEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_O_Grid, Me.M_O_Text, Me.M_O_Graphic, Me.MO_3DView, Me.ToolStripSeparator8, Me.M_O_QDAProject, Me.ToolStripSeparator2, Me.M_O_eXit})
        Me.M_OpenEdit.MergeIndex = 0
        Me.M_OpenEdit.Name = "M_OpenEdit"
        Me.M_OpenEdit.Size = New System.Drawing.Size(94, 20)
        Me.M_OpenEdit.Text = "エディタ表示(&O)"
        '
        'M_O_Grid
        '
        Me.M_O_Grid.Name = "M_O_Grid"
        Me.M_O_Grid.Size = New System.Drawing.Size(172, 22)
        Me.M_O_Grid.Text = "グリッドエディタ(&G)"
        '
        'M_O_Text
        '
        Me.M_O_Text.Name = "M_O_Text"
        Me.M_O_Text.Size = New System.Drawing.Size(172, 22)
        Me.M_O_Text.Text = "テキストエディタ(&T)"
        '
        'M_O_Graphic
        '
        Me.M_O_Graphic.Name = "M_O_Graphic"
        Me.M_O_Graphic.Size = New System.Drawing.Size(172, 22)
        Me.M_O_Graphic.Text = "グラフィックエディタ(&R)"
        '
        'MO_3DView
        '
        Me.MO_3DView.Name = "MO_3DView"
        Me.MO_3DView.Size = New System.Drawing.Size(172, 22)
        Me.MO_3DView.Text = "3Dビューア(&V)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(169, 6)
        Me.ToolStripSeparator8.Visible = False
        '
        'M_O_QDAProject
        '
        Me.M_O_QDAProject.Enabled = False
        Me.M_O_QDAProject.Name = "M_O_QDAProject"
        Me.M_O_QDAProject.Size = New System.Drawing.Size(172, 22)
        Me.M_O_QDAProject.Text = "QDAプロジェクト(&Q)"
        Me.M_O_QDAProject.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(169, 6)
        '
        'M_O_eXit
        '
        Me.M_O_eXit.Name = "M_O_eXit"
        Me.M_O_eXit.Size = New System.Drawing.Size(172, 22)
        Me.M_O_eXit.Text = "プログラム終了(&X)"
        '
        'M_Analysis
        '
        Me.M_Analysis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_Stat, Me.M_A_Multi, Me.M_A_Bayes, Me.M_A_Math, Me.M_A_OR, Me.M_A_Social, Me.ToolStripMenuItem2, Me.M_A_Education, Me.ToolStripSeparator7, Me.M_QDA, Me.ToolStripSeparator12, Me.M_A_Dec, Me.M_A_Correct, Me.M_A_Kengaku})
        Me.M_Analysis.MergeIndex = 10
        Me.M_Analysis.Name = "M_Analysis"
        Me.M_Analysis.Size = New System.Drawing.Size(62, 20)
        Me.M_Analysis.Text = " 分析(&A)"
        '
        'M_A_Stat
        '
        Me.M_A_Stat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAS_StatGraph, Me.M_A_S_Norm, Me.MAS_Util, Me.ToolStripSeparator14, Me.M_A_S_CBase, Me.M_A_S_QBase, Me.M_A_S_Category, Me.M_A_S_Quant, Me.M_A_S_Correl, Me.MAS_RCompare, Me.MAS_NLinear, Me.MASF_FreeAns, Me.ToolStripSeparator15, Me.MAS_Medical, Me.ToolStripSeparator1, Me.MAS_Est, Me.M_A_S_Num})
        Me.M_A_Stat.Name = "M_A_Stat"
        Me.M_A_Stat.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Stat.Text = "基本統計(&S)"
        '
        'MAS_StatGraph
        '
        Me.MAS_StatGraph.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MASG_SGraph2D, Me.MASG_SGraph3D, Me.ToolStripSeparator13, Me.MASG_ScatFunc, Me.MASG_Map})
        Me.MAS_StatGraph.Name = "MAS_StatGraph"
        Me.MAS_StatGraph.Size = New System.Drawing.Size(180, 22)
        Me.MAS_StatGraph.Text = "集計グラフ(&G)"
        '
        'MASG_SGraph2D
        '
        Me.MASG_SGraph2D.Name = "MASG_SGraph2D"
        Me.MASG_SGraph2D.Size = New System.Drawing.Size(179, 22)
        Me.MASG_SGraph2D.Text = "2次元グラフ(&G)"
        '
        'MASG_SGraph3D
        '
        Me.MASG_SGraph3D.Name = "MASG_SGraph3D"
        Me.MASG_SGraph3D.Size = New System.Drawing.Size(179, 22)
        Me.MASG_SGraph3D.Text = "3次元グラフ(&H)"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(176, 6)
        '
        'MASG_ScatFunc
        '
        Me.MASG_ScatFunc.Name = "MASG_ScatFunc"
        Me.MASG_ScatFunc.Size = New System.Drawing.Size(179, 22)
        Me.MASG_ScatFunc.Text = "散布図・関数グラフ(&F)"
        '
        'MASG_Map
        '
        Me.MASG_Map.Enabled = False
        Me.MASG_Map.Name = "MASG_Map"
        Me.MASG_Map.Size = New System.Drawing.Size(179, 22)
        Me.MASG_Map.Text = "日本地図(&M)"
        Me.MASG_Map.Visible = False
        '
        'M_A_S_Norm
        '
        Me.M_A_S_Norm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_S_N_Prob, Me.M_A_S_N_Density})
        Me.M_A_S_Norm.Name = "M_A_S_Norm"
        Me.M_A_S_Norm.Size = New System.Drawing.Size(180, 22)
        Me.M_A_S_Norm.Text = "分布と確率(&N)"
        '
        'M_A_S_N_Prob
        '
        Me.M_A_S_N_Prob.Name = "M_A_S_N_Prob"
        Me.M_A_S_N_Prob.Size = New System.Drawing.Size(193, 22)
        Me.M_A_S_N_Prob.Text = "検定値と確率(&P)"
        '
        'M_A_S_N_Density
        '
        Me.M_A_S_N_Density.Name = "M_A_S_N_Density"
        Me.M_A_S_N_Density.Size = New System.Drawing.Size(193, 22)
        Me.M_A_S_N_Density.Text = "密度・分布関数グラフ(&D)"
        '
        'MAS_Util
        '
        Me.MAS_Util.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MASU_QtoC, Me.MASU_Standard, Me.MASU_StatMat, Me.MASU_SMatch, Me.MASU_ToData, Me.ToolStripSeparator10, Me.MASU_Data, Me.MASU_MCMC, Me.MASU_DistFit, Me.MASU_MLGraph})
        Me.MAS_Util.Name = "MAS_Util"
        Me.MAS_Util.Size = New System.Drawing.Size(180, 22)
        Me.MAS_Util.Text = "ユーティリティ(&U)"
        '
        'MASU_QtoC
        '
        Me.MASU_QtoC.Name = "MASU_QtoC"
        Me.MASU_QtoC.Size = New System.Drawing.Size(185, 22)
        Me.MASU_QtoC.Text = "量から質変換(&X)"
        '
        'MASU_Standard
        '
        Me.MASU_Standard.Name = "MASU_Standard"
        Me.MASU_Standard.Size = New System.Drawing.Size(185, 22)
        Me.MASU_Standard.Text = "データ標準化(&S)"
        '
        'MASU_StatMat
        '
        Me.MASU_StatMat.Name = "MASU_StatMat"
        Me.MASU_StatMat.Size = New System.Drawing.Size(185, 22)
        Me.MASU_StatMat.Text = "統計行列(&B)"
        '
        'MASU_SMatch
        '
        Me.MASU_SMatch.Name = "MASU_SMatch"
        Me.MASU_SMatch.Size = New System.Drawing.Size(185, 22)
        Me.MASU_SMatch.Text = "傾向スコアマッチング(&A)"
        '
        'MASU_ToData
        '
        Me.MASU_ToData.Name = "MASU_ToData"
        Me.MASU_ToData.Size = New System.Drawing.Size(185, 22)
        Me.MASU_ToData.Text = "離散集計のデータ化(&C)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(182, 6)
        '
        'MASU_Data
        '
        Me.MASU_Data.Name = "MASU_Data"
        Me.MASU_Data.Size = New System.Drawing.Size(185, 22)
        Me.MASU_Data.Text = "データ生成(&D)"
        '
        'MASU_MCMC
        '
        Me.MASU_MCMC.Name = "MASU_MCMC"
        Me.MASU_MCMC.Size = New System.Drawing.Size(185, 22)
        Me.MASU_MCMC.Text = "MCMC乱数生成(&M)"
        '
        'MASU_DistFit
        '
        Me.MASU_DistFit.Name = "MASU_DistFit"
        Me.MASU_DistFit.Size = New System.Drawing.Size(185, 22)
        Me.MASU_DistFit.Text = "分布の検定(&T)"
        '
        'MASU_MLGraph
        '
        Me.MASU_MLGraph.Name = "MASU_MLGraph"
        Me.MASU_MLGraph.Size = New System.Drawing.Size(185, 22)
        Me.MASU_MLGraph.Text = "対数尤度関数グラフ(&L)"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(177, 6)
        '
        'M_A_S_CBase
        '
        Me.M_A_S_CBase.Name = "M_A_S_CBase"
        Me.M_A_S_CBase.Size = New System.Drawing.Size(180, 22)
        Me.M_A_S_CBase.Text = "質的データの集計(&A)"
        '
        'M_A_S_QBase
        '
        Me.M_A_S_QBase.Name = "M_A_S_QBase"
        Me.M_A_S_QBase.Size = New System.Drawing.Size(180, 22)
        Me.M_A_S_QBase.Text = "量的データの集計(&B)"
        '
        'M_A_S_Category
        '
        Me.M_A_S_Category.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_S_C_Menu, Me.M_A_S_C_C1, Me.M_A_S_C_C2, Me.M_A_S_C_C3})
        Me.M_A_S_Category.Name = "M_A_S_Category"
        Me.M_A_S_Category.Size = New System.Drawing.Size(180, 22)
        Me.M_A_S_Category.Text = "質的データの検定(&C)"
        '
        'M_A_S_C_Menu
        '
        Me.M_A_S_C_Menu.Name = "M_A_S_C_Menu"
        Me.M_A_S_C_Menu.Size = New System.Drawing.Size(200, 22)
        Me.M_A_S_C_Menu.Text = "質的データ検定メニュー(&M)"
        '
        'M_A_S_C_C1
        '
        Me.M_A_S_C_C1.Name = "M_A_S_C_C1"
        Me.M_A_S_C_C1.Size = New System.Drawing.Size(200, 22)
        Me.M_A_S_C_C1.Text = "適合度検定(&A)"
        '
        'M_A_S_C_C2
        '
        Me.M_A_S_C_C2.Name = "M_A_S_C_C2"
        Me.M_A_S_C_C2.Size = New System.Drawing.Size(200, 22)
        Me.M_A_S_C_C2.Text = "χ2検定(&B)"
        '
        'M_A_S_C_C3
        '
        Me.M_A_S_C_C3.Name = "M_A_S_C_C3"
        Me.M_A_S_C_C3.Size = New System.Drawing.Size(200, 22)
        Me.M_A_S_C_C3.Text = "対応のある比率の検定(&C)"
        '
        'M_A_S_Quant
        '
        Me.M_A_S_Quant.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_S_Q_Menu, Me.M_A_S_Q_Ftest, Me.M_A_S_Q_Q1, Me.M_A_S_Q_Q2, Me.M_A_S_Q_Q3, Me.M_A_S_Q_Q4, Me.M_A_S_Q_Q5, Me.M_A_S_Q_Q6, Me.M_A_S_Q_Q7})
        Me.M_A_S_Quant.Name = "M_A_S_Quant"
        Me.M_A_S_Quant.Size = New System.Drawing.Size(180, 22)
        Me.M_A_S_Quant.Text = "量的データの検定(&Q)"
        '
        'M_A_S_Q_Menu
        '
        Me.M_A_S_Q_Menu.Name = "M_A_S_Q_Menu"
        Me.M_A_S_Q_Menu.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Menu.Text = "量的データ検定メニュー(&M)"
        '
        'M_A_S_Q_Ftest
        '
        Me.M_A_S_Q_Ftest.Name = "M_A_S_Q_Ftest"
        Me.M_A_S_Q_Ftest.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Ftest.Text = "F検定(&V)"
        '
        'M_A_S_Q_Q1
        '
        Me.M_A_S_Q_Q1.Name = "M_A_S_Q_Q1"
        Me.M_A_S_Q_Q1.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Q1.Text = "母平均のｔ検定(&A)"
        '
        'M_A_S_Q_Q2
        '
        Me.M_A_S_Q_Q2.Name = "M_A_S_Q_Q2"
        Me.M_A_S_Q_Q2.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Q2.Text = "Wilcoxon符号付検定(&B)"
        '
        'M_A_S_Q_Q3
        '
        Me.M_A_S_Q_Q3.Name = "M_A_S_Q_Q3"
        Me.M_A_S_Q_Q3.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Q3.Text = "ｔ検定(&C)"
        '
        'M_A_S_Q_Q4
        '
        Me.M_A_S_Q_Q4.Name = "M_A_S_Q_Q4"
        Me.M_A_S_Q_Q4.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Q4.Text = "Welchのｔ検定(&D)"
        '
        'M_A_S_Q_Q5
        '
        Me.M_A_S_Q_Q5.Name = "M_A_S_Q_Q5"
        Me.M_A_S_Q_Q5.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Q5.Text = "Wilcoxonの順位和検定(&E)"
        '
        'M_A_S_Q_Q6
        '
        Me.M_A_S_Q_Q6.Name = "M_A_S_Q_Q6"
        Me.M_A_S_Q_Q6.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Q6.Text = "対応のあるｔ検定(&F)"
        '
        'M_A_S_Q_Q7
        '
        Me.M_A_S_Q_Q7.Name = "M_A_S_Q_Q7"
        Me.M_A_S_Q_Q7.Size = New System.Drawing.Size(258, 22)
        Me.M_A_S_Q_Q7.Text = "対応のあるWilcoxson符号付検定(&G)"
        '
        'M_A_S_Correl
        '
        Me.M_A_S_Correl.Name = "M_A_S_Correl"
        Me.M_A_S_Correl.Size = New System.Drawing.Size(180, 22)
        Me.M_A_S_Correl.Text = "相関と回帰分析(&R)"
        '
        'MAS_RCompare
        '
        Me.MAS_RCompare.Name = "MAS_RCompare"
        Me.MAS_RCompare.Size = New System.Drawing.Size(180, 22)
        Me.MAS_RCompare.Text = "相関と回帰比較(&H)"
        '
        'MAS_NLinear
        '
        Me.MAS_NLinear.Name = "MAS_NLinear"
        Me.MAS_NLinear.Size = New System.Drawing.Size(180, 22)
        Me.MAS_NLinear.Text = "非線形回帰分析(&S)"
        '
        'MASF_FreeAns
        '
        Me.MASF_FreeAns.Name = "MASF_FreeAns"
        Me.MASF_FreeAns.Size = New System.Drawing.Size(180, 22)
        Me.MASF_FreeAns.Text = "自由記述集計(&F)"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(177, 6)
        '
        'MAS_Medical
        '
        Me.MAS_Medical.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MASM_ARate, Me.MASM_ROC, Me.MASM_Trend, Me.MASM_Mantel, Me.MASM_Etc})
        Me.MAS_Medical.Name = "MAS_Medical"
        Me.MAS_Medical.Size = New System.Drawing.Size(180, 22)
        Me.MAS_Medical.Text = "医療関連手法(&M)"
        '
        'MASM_ARate
        '
        Me.MASM_ARate.Name = "MASM_ARate"
        Me.MASM_ARate.Size = New System.Drawing.Size(225, 22)
        Me.MASM_ARate.Text = "罹患率の推測(&A)"
        '
        'MASM_ROC
        '
        Me.MASM_ROC.Name = "MASM_ROC"
        Me.MASM_ROC.Size = New System.Drawing.Size(225, 22)
        Me.MASM_ROC.Text = "ROC曲線(&R)"
        '
        'MASM_Trend
        '
        Me.MASM_Trend.Name = "MASM_Trend"
        Me.MASM_Trend.Size = New System.Drawing.Size(225, 22)
        Me.MASM_Trend.Text = "トレンドの検定(&T)"
        '
        'MASM_Mantel
        '
        Me.MASM_Mantel.Name = "MASM_Mantel"
        Me.MASM_Mantel.Size = New System.Drawing.Size(225, 22)
        Me.MASM_Mantel.Text = "層別分割表のオッズ比検定(&M)"
        '
        'MASM_Etc
        '
        Me.MASM_Etc.Name = "MASM_Etc"
        Me.MASM_Etc.Size = New System.Drawing.Size(225, 22)
        Me.MASM_Etc.Text = "その他の医療関連手法(&E)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        'MAS_Est
        '
        Me.MAS_Est.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MASE_Ratio, Me.MASE_Mean})
        Me.MAS_Est.Name = "MAS_Est"
        Me.MAS_Est.Size = New System.Drawing.Size(180, 22)
        Me.MAS_Est.Text = "基本区間推定(&E)"
        '
        'MASE_Ratio
        '
        Me.MASE_Ratio.Name = "MASE_Ratio"
        Me.MASE_Ratio.Size = New System.Drawing.Size(184, 22)
        Me.MASE_Ratio.Text = "比率の推定(&R)"
        '
        'MASE_Mean
        '
        Me.MASE_Mean.Name = "MASE_Mean"
        Me.MASE_Mean.Size = New System.Drawing.Size(184, 22)
        Me.MASE_Mean.Text = "平均と分散の推定(&M)"
        '
        'M_A_S_Num
        '
        Me.M_A_S_Num.Name = "M_A_S_Num"
        Me.M_A_S_Num.Size = New System.Drawing.Size(180, 22)
        Me.M_A_S_Num.Text = "標本数の決定(&D)"
        '
        'M_A_Multi
        '
        Me.M_A_Multi.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_M_Anova, Me.M_A_M_Reg, Me.M_A_M_Disc, Me.M_A_M_Cluster, Me.M_A_M_SEM, Me.M_A_M_Can, Me.M_A_M_TSeries, Me.ToolStripSeparator16, Me.MAM_Economy, Me.MAM_Education, Me.ToolStripSeparator5, Me.MAM_Survival, Me.MAM_Meta})
        Me.M_A_Multi.Name = "M_A_Multi"
        Me.M_A_Multi.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Multi.Text = "多変量解析他(&M)"
        '
        'M_A_M_Anova
        '
        Me.M_A_M_Anova.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAMA_Anova, Me.MAMAO_OEDesign, Me.MAMA_MAnova})
        Me.M_A_M_Anova.Name = "M_A_M_Anova"
        Me.M_A_M_Anova.Size = New System.Drawing.Size(180, 22)
        Me.M_A_M_Anova.Text = "実験計画手法(&A)"
        '
        'MAMA_Anova
        '
        Me.MAMA_Anova.Name = "MAMA_Anova"
        Me.MAMA_Anova.Size = New System.Drawing.Size(187, 22)
        Me.MAMA_Anova.Text = "実験計画法(&A)"
        '
        'MAMAO_OEDesign
        '
        Me.MAMAO_OEDesign.Name = "MAMAO_OEDesign"
        Me.MAMAO_OEDesign.Size = New System.Drawing.Size(187, 22)
        Me.MAMAO_OEDesign.Text = "直交表実験計画法(&O)"
        '
        'MAMA_MAnova
        '
        Me.MAMA_MAnova.Name = "MAMA_MAnova"
        Me.MAMA_MAnova.Size = New System.Drawing.Size(187, 22)
        Me.MAMA_MAnova.Text = "多変量分散分析(&M)"
        '
        'M_A_M_Reg
        '
        Me.M_A_M_Reg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAMR_Reg, Me.MAMR_Quant1, Me.MAMR_NLReg, Me.ToolStripSeparator11, Me.ToolStripMenuItem1, Me.MAMR_LReg, Me.MAMR_RidgeReg})
        Me.M_A_M_Reg.Name = "M_A_M_Reg"
        Me.M_A_M_Reg.Size = New System.Drawing.Size(180, 22)
        Me.M_A_M_Reg.Text = "予測手法(&R)"
        '
        'MAMR_Reg
        '
        Me.MAMR_Reg.Name = "MAMR_Reg"
        Me.MAMR_Reg.Size = New System.Drawing.Size(187, 22)
        Me.MAMR_Reg.Text = "重回帰分析(&R)"
        '
        'MAMR_Quant1
        '
        Me.MAMR_Quant1.Name = "MAMR_Quant1"
        Me.MAMR_Quant1.Size = New System.Drawing.Size(187, 22)
        Me.MAMR_Quant1.Text = "数量化Ⅰ類(&Q)"
        '
        'MAMR_NLReg
        '
        Me.MAMR_NLReg.Name = "MAMR_NLReg"
        Me.MAMR_NLReg.Size = New System.Drawing.Size(187, 22)
        Me.MAMR_NLReg.Text = "非線形最小２乗法(&N)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(184, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(187, 22)
        Me.ToolStripMenuItem1.Text = "トービット回帰分析(&T)"
        '
        'MAMR_LReg
        '
        Me.MAMR_LReg.Name = "MAMR_LReg"
        Me.MAMR_LReg.Size = New System.Drawing.Size(187, 22)
        Me.MAMR_LReg.Text = "局所重回帰分析(&L)"
        '
        'MAMR_RidgeReg
        '
        Me.MAMR_RidgeReg.Name = "MAMR_RidgeReg"
        Me.MAMR_RidgeReg.Size = New System.Drawing.Size(187, 22)
        Me.MAMR_RidgeReg.Text = "リッジ回帰分析他(&C)"
        '
        'M_A_M_Disc
        '
        Me.M_A_M_Disc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAMD_Disc, Me.MAMD_Quant2, Me.MAMD_Logistic, Me.MAMD_Logistic2})
        Me.M_A_M_Disc.Name = "M_A_M_Disc"
        Me.M_A_M_Disc.Size = New System.Drawing.Size(180, 22)
        Me.M_A_M_Disc.Text = "判別手法(&D)"
        '
        'MAMD_Disc
        '
        Me.MAMD_Disc.Name = "MAMD_Disc"
        Me.MAMD_Disc.Size = New System.Drawing.Size(202, 22)
        Me.MAMD_Disc.Text = "判別分析(&D)"
        '
        'MAMD_Quant2
        '
        Me.MAMD_Quant2.Name = "MAMD_Quant2"
        Me.MAMD_Quant2.Size = New System.Drawing.Size(202, 22)
        Me.MAMD_Quant2.Text = "数量化Ⅱ類(&Q)"
        '
        'MAMD_Logistic
        '
        Me.MAMD_Logistic.Name = "MAMD_Logistic"
        Me.MAMD_Logistic.Size = New System.Drawing.Size(202, 22)
        Me.MAMD_Logistic.Text = "２値ロジスティック回帰(&L)"
        '
        'MAMD_Logistic2
        '
        Me.MAMD_Logistic2.Name = "MAMD_Logistic2"
        Me.MAMD_Logistic2.Size = New System.Drawing.Size(202, 22)
        Me.MAMD_Logistic2.Text = "多値ロジスティック回帰(&M)"
        '
        'M_A_M_Cluster
        '
        Me.M_A_M_Cluster.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAMG_PComp, Me.MAMG_Factor, Me.MAMG_Quant3, Me.ToolStripSeparator17, Me.MAMG_Correspond, Me.MAMG_CRText, Me.ToolStripSeparator9, Me.MAMG_Cluster, Me.MAMG_KMeans})
        Me.M_A_M_Cluster.Name = "M_A_M_Cluster"
        Me.M_A_M_Cluster.Size = New System.Drawing.Size(180, 22)
        Me.M_A_M_Cluster.Text = "分類手法(&G)"
        '
        'MAMG_PComp
        '
        Me.MAMG_PComp.Name = "MAMG_PComp"
        Me.MAMG_PComp.Size = New System.Drawing.Size(185, 22)
        Me.MAMG_PComp.Text = "主成分分析(&P)"
        '
        'MAMG_Factor
        '
        Me.MAMG_Factor.Name = "MAMG_Factor"
        Me.MAMG_Factor.Size = New System.Drawing.Size(185, 22)
        Me.MAMG_Factor.Text = "因子分析(&F)"
        '
        'MAMG_Quant3
        '
        Me.MAMG_Quant3.Name = "MAMG_Quant3"
        Me.MAMG_Quant3.Size = New System.Drawing.Size(185, 22)
        Me.MAMG_Quant3.Text = "数量化Ⅲ類(&Q)"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(182, 6)
        '
        'MAMG_Correspond
        '
        Me.MAMG_Correspond.Name = "MAMG_Correspond"
        Me.MAMG_Correspond.Size = New System.Drawing.Size(185, 22)
        Me.MAMG_Correspond.Text = "コレスポンデンス分析(&C)"
        '
        'MAMG_CRText
        '
        Me.MAMG_CRText.Name = "MAMG_CRText"
        Me.MAMG_CRText.Size = New System.Drawing.Size(185, 22)
        Me.MAMG_CRText.Text = "テキストCR分析(&T)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(182, 6)
        '
        'MAMG_Cluster
        '
        Me.MAMG_Cluster.Name = "MAMG_Cluster"
        Me.MAMG_Cluster.Size = New System.Drawing.Size(185, 22)
        Me.MAMG_Cluster.Text = "クラスター分析(&L)"
        '
        'MAMG_KMeans
        '
        Me.MAMG_KMeans.Name = "MAMG_KMeans"
        Me.MAMG_KMeans.Size = New System.Drawing.Size(185, 22)
        Me.MAMG_KMeans.Text = "K 平均法(&K)"
        '
        'M_A_M_SEM
        '
        Me.M_A_M_SEM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAMS_SEM, Me.MAMS_Path})
        Me.M_A_M_SEM.Name = "M_A_M_SEM"
        Me.M_A_M_SEM.Size = New System.Drawing.Size(180, 22)
        Me.M_A_M_SEM.Text = "構造分析手法(&S)"
        '
        'MAMS_SEM
        '
        Me.MAMS_SEM.Name = "MAMS_SEM"
        Me.MAMS_SEM.Size = New System.Drawing.Size(172, 22)
        Me.MAMS_SEM.Text = "共分散構造分析(&S)"
        '
        'MAMS_Path
        '
        Me.MAMS_Path.Name = "MAMS_Path"
        Me.MAMS_Path.Size = New System.Drawing.Size(172, 22)
        Me.MAMS_Path.Text = "パス解析(&P)"
        '
        'M_A_M_Can
        '
        Me.M_A_M_Can.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAMC_Can, Me.MAMC_MDScaling, Me.数量化類QToolStripMenuItem})
        Me.M_A_M_Can.Name = "M_A_M_Can"
        Me.M_A_M_Can.Size = New System.Drawing.Size(180, 22)
        Me.M_A_M_Can.Text = "関係分析手法(C)"
        '
        'MAMC_Can
        '
        Me.MAMC_Can.Name = "MAMC_Can"
        Me.MAMC_Can.Size = New System.Drawing.Size(189, 22)
        Me.MAMC_Can.Text = "正準相関分析(&C)"
        '
        'MAMC_MDScaling
        '
        Me.MAMC_MDScaling.Name = "MAMC_MDScaling"
        Me.MAMC_MDScaling.Size = New System.Drawing.Size(189, 22)
        Me.MAMC_MDScaling.Text = "多次元尺度構成法(&M)"
        '
        '数量化類QToolStripMenuItem
        '
        Me.数量化類QToolStripMenuItem.Name = "数量化類QToolStripMenuItem"
        Me.数量化類QToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.数量化類QToolStripMenuItem.Text = "数量化Ⅳ類(&Q)"
        '
        'M_A_M_TSeries
        '
        Me.M_A_M_TSeries.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAMT_TSeries, Me.MAMT_FTSeries, Me.MAMT_PanelTSeries})
        Me.M_A_M_TSeries.Name = "M_A_M_TSeries"
        Me.M_A_M_TSeries.Size = New System.Drawing.Size(180, 22)
        Me.M_A_M_TSeries.Text = "時系列手法(&F)"
        '
        'MAMT_TSeries
        '
        Me.MAMT_TSeries.Name = "MAMT_TSeries"
        Me.MAMT_TSeries.Size = New System.Drawing.Size(184, 22)
        Me.MAMT_TSeries.Text = "時系列分析(&T)"
        '
        'MAMT_FTSeries
        '
        Me.MAMT_FTSeries.Name = "MAMT_FTSeries"
        Me.MAMT_FTSeries.Size = New System.Drawing.Size(184, 22)
        Me.MAMT_FTSeries.Text = "周波数時系列推定(&F)"
        '
        'MAMT_PanelTSeries
        '
        Me.MAMT_PanelTSeries.Name = "MAMT_PanelTSeries"
        Me.MAMT_PanelTSeries.Size = New System.Drawing.Size(184, 22)
        Me.MAMT_PanelTSeries.Text = "パネル時系列分析(&P)"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(177, 6)
        '
        'MAM_Economy
        '
        Me.MAM_Economy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAME_PanelData, Me.MAME_IVReg, Me.MAME_ETSeries, Me.ToolStripSeparator20, Me.MAME_IOAnalysis})
        Me.MAM_Economy.Name = "MAM_Economy"
        Me.MAM_Economy.Size = New System.Drawing.Size(180, 22)
        Me.MAM_Economy.Text = "経済・経営手法(&E)"
        '
        'MAME_PanelData
        '
        Me.MAME_PanelData.Name = "MAME_PanelData"
        Me.MAME_PanelData.Size = New System.Drawing.Size(181, 22)
        Me.MAME_PanelData.Text = "パネルデータ分析(&P)"
        '
        'MAME_IVReg
        '
        Me.MAME_IVReg.Name = "MAME_IVReg"
        Me.MAME_IVReg.Size = New System.Drawing.Size(181, 22)
        Me.MAME_IVReg.Text = "操作変数回帰分析(&I)"
        '
        'MAME_ETSeries
        '
        Me.MAME_ETSeries.Name = "MAME_ETSeries"
        Me.MAME_ETSeries.Size = New System.Drawing.Size(181, 22)
        Me.MAME_ETSeries.Text = "経済時系列分析(&E)"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(178, 6)
        '
        'MAME_IOAnalysis
        '
        Me.MAME_IOAnalysis.Name = "MAME_IOAnalysis"
        Me.MAME_IOAnalysis.Size = New System.Drawing.Size(181, 22)
        Me.MAME_IOAnalysis.Text = "産業連関分析(&O)"
        '
        'MAM_Education
        '
        Me.MAM_Education.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAMK_IRT})
        Me.MAM_Education.Name = "MAM_Education"
        Me.MAM_Education.Size = New System.Drawing.Size(180, 22)
        Me.MAM_Education.Text = "教育関連手法(&K)"
        '
        'MAMK_IRT
        '
        Me.MAMK_IRT.Name = "MAMK_IRT"
        Me.MAMK_IRT.Size = New System.Drawing.Size(181, 22)
        Me.MAMK_IRT.Text = "２値項目反応理論(&I)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(177, 6)
        '
        'MAM_Survival
        '
        Me.MAM_Survival.Name = "MAM_Survival"
        Me.MAM_Survival.Size = New System.Drawing.Size(180, 22)
        Me.MAM_Survival.Text = "生存時間分析(&V)"
        '
        'MAM_Meta
        '
        Me.MAM_Meta.Name = "MAM_Meta"
        Me.MAM_Meta.Size = New System.Drawing.Size(180, 22)
        Me.MAM_Meta.Text = "メタ分析(&M)"
        '
        'M_A_Bayes
        '
        Me.M_A_Bayes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAB_Est1, Me.MAB_Est2})
        Me.M_A_Bayes.Enabled = False
        Me.M_A_Bayes.Name = "M_A_Bayes"
        Me.M_A_Bayes.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Bayes.Text = "ベイズ統計(&B)"
        Me.M_A_Bayes.Visible = False
        '
        'MAB_Est1
        '
        Me.MAB_Est1.Name = "MAB_Est1"
        Me.MAB_Est1.Size = New System.Drawing.Size(215, 22)
        Me.MAB_Est1.Text = "比率のベイズ推定(&R)"
        '
        'MAB_Est2
        '
        Me.MAB_Est2.Name = "MAB_Est2"
        Me.MAB_Est2.Size = New System.Drawing.Size(215, 22)
        Me.MAB_Est2.Text = "平均のベイズ推定開発中(&M)"
        '
        'M_A_Math
        '
        Me.M_A_Math.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_T_ECalc, Me.M_A_T_Graph, Me.MAT_SumCalc, Me.MAT_Recurrence, Me.MAT_Fourier, Me.M_A_T_Solver, Me.MAT_NLReg, Me.MAT_MSquare, Me.M_A_T_Integral, Me.M_A_T_DiffEq, Me.M_A_T_Matrix, Me.M_A_T_Anim})
        Me.M_A_Math.Name = "M_A_Math"
        Me.M_A_Math.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Math.Text = "数学(&T)"
        '
        'M_A_T_ECalc
        '
        Me.M_A_T_ECalc.Name = "M_A_T_ECalc"
        Me.M_A_T_ECalc.Size = New System.Drawing.Size(213, 22)
        Me.M_A_T_ECalc.Text = "簡易計算(&C)"
        '
        'M_A_T_Graph
        '
        Me.M_A_T_Graph.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_T_G_Func, Me.M_A_T_G_Func3D, Me.M_A_T_G_FuncR, Me.M_A_T_G_FuncR3D, Me.MATG_Func2D, Me.MATG_FuncI3D, Me.MATG_Inequality})
        Me.M_A_T_Graph.Name = "M_A_T_Graph"
        Me.M_A_T_Graph.Size = New System.Drawing.Size(213, 22)
        Me.M_A_T_Graph.Text = "グラフ(&G)"
        '
        'M_A_T_G_Func
        '
        Me.M_A_T_G_Func.Name = "M_A_T_G_Func"
        Me.M_A_T_G_Func.Size = New System.Drawing.Size(218, 22)
        Me.M_A_T_G_Func.Text = "１変数関数グラフ(&F)"
        '
        'M_A_T_G_Func3D
        '
        Me.M_A_T_G_Func3D.Name = "M_A_T_G_Func3D"
        Me.M_A_T_G_Func3D.Size = New System.Drawing.Size(218, 22)
        Me.M_A_T_G_Func3D.Text = "２変数関数グラフ(&G)"
        '
        'M_A_T_G_FuncR
        '
        Me.M_A_T_G_FuncR.Name = "M_A_T_G_FuncR"
        Me.M_A_T_G_FuncR.Size = New System.Drawing.Size(218, 22)
        Me.M_A_T_G_FuncR.Text = "２次元パラメータ表示関数(&P)"
        '
        'M_A_T_G_FuncR3D
        '
        Me.M_A_T_G_FuncR3D.Name = "M_A_T_G_FuncR3D"
        Me.M_A_T_G_FuncR3D.Size = New System.Drawing.Size(218, 22)
        Me.M_A_T_G_FuncR3D.Text = "３次元パラメータ表示関数(&Q)"
        '
        'MATG_Func2D
        '
        Me.MATG_Func2D.Name = "MATG_Func2D"
        Me.MATG_Func2D.Size = New System.Drawing.Size(218, 22)
        Me.MATG_Func2D.Text = "２次元陰関数グラフ(&R)"
        '
        'MATG_FuncI3D
        '
        Me.MATG_FuncI3D.Name = "MATG_FuncI3D"
        Me.MATG_FuncI3D.Size = New System.Drawing.Size(218, 22)
        Me.MATG_FuncI3D.Text = "３次元陰関数グラフ(&S)"
        '
        'MATG_Inequality
        '
        Me.MATG_Inequality.Name = "MATG_Inequality"
        Me.MATG_Inequality.Size = New System.Drawing.Size(218, 22)
        Me.MATG_Inequality.Text = "不等式グラフ(&I)"
        '
        'MAT_SumCalc
        '
        Me.MAT_SumCalc.Name = "MAT_SumCalc"
        Me.MAT_SumCalc.Size = New System.Drawing.Size(213, 22)
        Me.MAT_SumCalc.Text = "和・積計算(&P)"
        '
        'MAT_Recurrence
        '
        Me.MAT_Recurrence.Name = "MAT_Recurrence"
        Me.MAT_Recurrence.Size = New System.Drawing.Size(213, 22)
        Me.MAT_Recurrence.Text = "漸化式(&R)"
        '
        'MAT_Fourier
        '
        Me.MAT_Fourier.Name = "MAT_Fourier"
        Me.MAT_Fourier.Size = New System.Drawing.Size(213, 22)
        Me.MAT_Fourier.Text = "フーリエ級数(&F)"
        '
        'M_A_T_Solver
        '
        Me.M_A_T_Solver.Name = "M_A_T_Solver"
        Me.M_A_T_Solver.Size = New System.Drawing.Size(213, 22)
        Me.M_A_T_Solver.Text = "方程式ソルバー(&S)"
        '
        'MAT_NLReg
        '
        Me.MAT_NLReg.Name = "MAT_NLReg"
        Me.MAT_NLReg.Size = New System.Drawing.Size(213, 22)
        Me.MAT_NLReg.Text = "非線形最小2乗法(&N)"
        '
        'MAT_MSquare
        '
        Me.MAT_MSquare.Name = "MAT_MSquare"
        Me.MAT_MSquare.Size = New System.Drawing.Size(213, 22)
        Me.MAT_MSquare.Text = "非線形最小2乗法(旧版)(&O)"
        '
        'M_A_T_Integral
        '
        Me.M_A_T_Integral.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MATI_Integral, Me.MATI_IntegralR, Me.MATI_IntegralR3D})
        Me.M_A_T_Integral.Name = "M_A_T_Integral"
        Me.M_A_T_Integral.Size = New System.Drawing.Size(213, 22)
        Me.M_A_T_Integral.Text = "定積分(&I)"
        '
        'MATI_Integral
        '
        Me.MATI_Integral.Name = "MATI_Integral"
        Me.MATI_Integral.Size = New System.Drawing.Size(212, 22)
        Me.MATI_Integral.Text = "直交座標での積分(&I)"
        '
        'MATI_IntegralR
        '
        Me.MATI_IntegralR.Name = "MATI_IntegralR"
        Me.MATI_IntegralR.Size = New System.Drawing.Size(212, 22)
        Me.MATI_IntegralR.Text = "2次元パラメータ表示積分(&P)"
        '
        'MATI_IntegralR3D
        '
        Me.MATI_IntegralR3D.Name = "MATI_IntegralR3D"
        Me.MATI_IntegralR3D.Size = New System.Drawing.Size(212, 22)
        Me.MATI_IntegralR3D.Text = "3次元パラメータ表示積分(&Q)"
        '
        'M_A_T_DiffEq
        '
        Me.M_A_T_DiffEq.Name = "M_A_T_DiffEq"
        Me.M_A_T_DiffEq.Size = New System.Drawing.Size(213, 22)
        Me.M_A_T_DiffEq.Text = "常微分方程式(&D)"
        '
        'M_A_T_Matrix
        '
        Me.M_A_T_Matrix.Name = "M_A_T_Matrix"
        Me.M_A_T_Matrix.Size = New System.Drawing.Size(213, 22)
        Me.M_A_T_Matrix.Text = "行列計算(&M)"
        '
        'M_A_T_Anim
        '
        Me.M_A_T_Anim.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_T_A_Anim2D, Me.M_A_T_A_Anim3D})
        Me.M_A_T_Anim.Name = "M_A_T_Anim"
        Me.M_A_T_Anim.Size = New System.Drawing.Size(213, 22)
        Me.M_A_T_Anim.Text = "幾何アニメーション(&A)"
        '
        'M_A_T_A_Anim2D
        '
        Me.M_A_T_A_Anim2D.Name = "M_A_T_A_Anim2D"
        Me.M_A_T_A_Anim2D.Size = New System.Drawing.Size(210, 22)
        Me.M_A_T_A_Anim2D.Text = "２次元幾何アニメーション(&A)"
        '
        'M_A_T_A_Anim3D
        '
        Me.M_A_T_A_Anim3D.Name = "M_A_T_A_Anim3D"
        Me.M_A_T_A_Anim3D.Size = New System.Drawing.Size(210, 22)
        Me.M_A_T_A_Anim3D.Text = "３次元幾何アニメーション(&B)"
        '
        'M_A_OR
        '
        Me.M_A_OR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_O_LP, Me.M_A_O_MLP, Me.MAO_NonLinear, Me.MAO_Nash, Me.M_A_O_DEA, Me.ToolStripSeparator3, Me.M_A_O_QC, Me.M_A_O_Inventory, Me.M_A_O_Schedule, Me.M_A_O_Queue, Me.M_A_O_SDynamics})
        Me.M_A_OR.Name = "M_A_OR"
        Me.M_A_OR.Size = New System.Drawing.Size(180, 22)
        Me.M_A_OR.Text = "OR(&O)"
        '
        'M_A_O_LP
        '
        Me.M_A_O_LP.Name = "M_A_O_LP"
        Me.M_A_O_LP.Size = New System.Drawing.Size(211, 22)
        Me.M_A_O_LP.Text = "線形計画法(&L)"
        '
        'M_A_O_MLP
        '
        Me.M_A_O_MLP.Name = "M_A_O_MLP"
        Me.M_A_O_MLP.Size = New System.Drawing.Size(211, 22)
        Me.M_A_O_MLP.Text = "多目的線形計画法(&M)"
        '
        'MAO_NonLinear
        '
        Me.MAO_NonLinear.Enabled = False
        Me.MAO_NonLinear.Name = "MAO_NonLinear"
        Me.MAO_NonLinear.Size = New System.Drawing.Size(211, 22)
        Me.MAO_NonLinear.Text = "非線形計画法開発開始(&N)"
        Me.MAO_NonLinear.Visible = False
        '
        'MAO_Nash
        '
        Me.MAO_Nash.Name = "MAO_Nash"
        Me.MAO_Nash.Size = New System.Drawing.Size(211, 22)
        Me.MAO_Nash.Text = "ナッシュ均衡ツール(&A)"
        '
        'M_A_O_DEA
        '
        Me.M_A_O_DEA.Name = "M_A_O_DEA"
        Me.M_A_O_DEA.Size = New System.Drawing.Size(211, 22)
        Me.M_A_O_DEA.Text = "DEA(&D)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(208, 6)
        '
        'M_A_O_QC
        '
        Me.M_A_O_QC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAOC_QC, Me.MAOC_QCClaim, Me.MAOC_QCSampling, Me.MAOC_PDesign, Me.MAOC_QCOnLine, Me.MAOC_Mahara, Me.MAOC_ADetection})
        Me.M_A_O_QC.Name = "M_A_O_QC"
        Me.M_A_O_QC.Size = New System.Drawing.Size(211, 22)
        Me.M_A_O_QC.Text = "品質管理(&C)"
        '
        'MAOC_QC
        '
        Me.MAOC_QC.Name = "MAOC_QC"
        Me.MAOC_QC.Size = New System.Drawing.Size(183, 22)
        Me.MAOC_QC.Text = "QC７つ道具(&Q)"
        '
        'MAOC_QCClaim
        '
        Me.MAOC_QCClaim.Name = "MAOC_QCClaim"
        Me.MAOC_QCClaim.Size = New System.Drawing.Size(183, 22)
        Me.MAOC_QCClaim.Text = "不良率診断(&C)"
        '
        'MAOC_QCSampling
        '
        Me.MAOC_QCSampling.Name = "MAOC_QCSampling"
        Me.MAOC_QCSampling.Size = New System.Drawing.Size(183, 22)
        Me.MAOC_QCSampling.Text = "抜き取り検査(&S)"
        '
        'MAOC_PDesign
        '
        Me.MAOC_PDesign.Name = "MAOC_PDesign"
        Me.MAOC_PDesign.Size = New System.Drawing.Size(183, 22)
        Me.MAOC_PDesign.Text = "パラメータ設計(&P)"
        '
        'MAOC_QCOnLine
        '
        Me.MAOC_QCOnLine.Name = "MAOC_QCOnLine"
        Me.MAOC_QCOnLine.Size = New System.Drawing.Size(183, 22)
        Me.MAOC_QCOnLine.Text = "オンライン品質工学(&O)"
        '
        'MAOC_Mahara
        '
        Me.MAOC_Mahara.Name = "MAOC_Mahara"
        Me.MAOC_Mahara.Size = New System.Drawing.Size(183, 22)
        Me.MAOC_Mahara.Text = "マハラノビス判定(&M)"
        '
        'MAOC_ADetection
        '
        Me.MAOC_ADetection.Name = "MAOC_ADetection"
        Me.MAOC_ADetection.Size = New System.Drawing.Size(183, 22)
        Me.MAOC_ADetection.Text = "異常検知(&A)"
        '
        'M_A_O_Inventory
        '
        Me.M_A_O_Inventory.Name = "M_A_O_Inventory"
        Me.M_A_O_Inventory.Size = New System.Drawing.Size(211, 22)
        Me.M_A_O_Inventory.Text = "在庫管理(&I)"
        '
        'M_A_O_Schedule
        '
        Me.M_A_O_Schedule.Name = "M_A_O_Schedule"
        Me.M_A_O_Schedule.Size = New System.Drawing.Size(211, 22)
        Me.M_A_O_Schedule.Text = "PERT(&P)"
        '
        'M_A_O_Queue
        '
        Me.M_A_O_Queue.Name = "M_A_O_Queue"
        Me.M_A_O_Queue.Size = New System.Drawing.Size(211, 22)
        Me.M_A_O_Queue.Text = "待ち行列(&Q)"
        '
        'M_A_O_SDynamics
        '
        Me.M_A_O_SDynamics.Name = "M_A_O_SDynamics"
        Me.M_A_O_SDynamics.Size = New System.Drawing.Size(211, 22)
        Me.M_A_O_SDynamics.Text = "システムダイナミクス(&Y)"
        '
        'M_A_Social
        '
        Me.M_A_Social.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_E_AHP, Me.M_A_E_DTree, Me.M_A_E_Risk, Me.MAE_Finance, Me.M_A_E_SocDM, Me.M_A_E_Rough, Me.ToolStripSeparator4, Me.M_A_E_ISM, Me.M_A_E_Dematel, Me.M_A_E_KSIM, Me.M_A_E_KJ})
        Me.M_A_Social.Name = "M_A_Social"
        Me.M_A_Social.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Social.Text = "意思決定支援(&A)"
        '
        'M_A_E_AHP
        '
        Me.M_A_E_AHP.Name = "M_A_E_AHP"
        Me.M_A_E_AHP.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_AHP.Text = "AHP(&A)"
        '
        'M_A_E_DTree
        '
        Me.M_A_E_DTree.Name = "M_A_E_DTree"
        Me.M_A_E_DTree.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_DTree.Text = "デシジョンツリー(&D)"
        '
        'M_A_E_Risk
        '
        Me.M_A_E_Risk.Name = "M_A_E_Risk"
        Me.M_A_E_Risk.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_Risk.Text = "リスク分析(&B)"
        '
        'MAE_Finance
        '
        Me.MAE_Finance.Name = "MAE_Finance"
        Me.MAE_Finance.Size = New System.Drawing.Size(211, 22)
        Me.MAE_Finance.Text = "ファイナンス分析開発開始(&F)"
        '
        'M_A_E_SocDM
        '
        Me.M_A_E_SocDM.Name = "M_A_E_SocDM"
        Me.M_A_E_SocDM.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_SocDM.Text = "社会的意思決定手法(Q)"
        '
        'M_A_E_Rough
        '
        Me.M_A_E_Rough.Name = "M_A_E_Rough"
        Me.M_A_E_Rough.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_Rough.Text = "ラフ集合分析(&R)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(208, 6)
        '
        'M_A_E_ISM
        '
        Me.M_A_E_ISM.Name = "M_A_E_ISM"
        Me.M_A_E_ISM.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_ISM.Text = "ISM(&I)"
        '
        'M_A_E_Dematel
        '
        Me.M_A_E_Dematel.Name = "M_A_E_Dematel"
        Me.M_A_E_Dematel.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_Dematel.Text = "Dematel法(&D)"
        '
        'M_A_E_KSIM
        '
        Me.M_A_E_KSIM.Name = "M_A_E_KSIM"
        Me.M_A_E_KSIM.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_KSIM.Text = "KSIM(&K)"
        '
        'M_A_E_KJ
        '
        Me.M_A_E_KJ.Name = "M_A_E_KJ"
        Me.M_A_E_KJ.Size = New System.Drawing.Size(211, 22)
        Me.M_A_E_KJ.Text = "KJ法(&J)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAD_Reg, Me.MAD_Logistic, Me.MAD_Perceptron, Me.MAD_KNN, Me.ToolStripSeparator24, Me.MAD_KMeans, Me.MAD_KMeansColor, Me.ToolStripSeparator25, Me.MAD_Basket})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem2.Text = "データサイエンス(&D)"
        '
        'MAD_Reg
        '
        Me.MAD_Reg.Name = "MAD_Reg"
        Me.MAD_Reg.Size = New System.Drawing.Size(203, 22)
        Me.MAD_Reg.Text = "重回帰分析★(&R)"
        '
        'MAD_Logistic
        '
        Me.MAD_Logistic.Name = "MAD_Logistic"
        Me.MAD_Logistic.Size = New System.Drawing.Size(203, 22)
        Me.MAD_Logistic.Text = "2値ロジスティック回帰★(L)"
        '
        'MAD_Perceptron
        '
        Me.MAD_Perceptron.Name = "MAD_Perceptron"
        Me.MAD_Perceptron.Size = New System.Drawing.Size(203, 22)
        Me.MAD_Perceptron.Text = "パーセプトロン(&P)"
        '
        'MAD_KNN
        '
        Me.MAD_KNN.Name = "MAD_KNN"
        Me.MAD_KNN.Size = New System.Drawing.Size(203, 22)
        Me.MAD_KNN.Text = "K 近傍法(&N)"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(200, 6)
        '
        'MAD_KMeans
        '
        Me.MAD_KMeans.Name = "MAD_KMeans"
        Me.MAD_KMeans.Size = New System.Drawing.Size(203, 22)
        Me.MAD_KMeans.Text = "K 平均法★(&K)"
        '
        'MAD_KMeansColor
        '
        Me.MAD_KMeansColor.Name = "MAD_KMeansColor"
        Me.MAD_KMeansColor.Size = New System.Drawing.Size(203, 22)
        Me.MAD_KMeansColor.Text = "K 平均法(減色)(&M)"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(200, 6)
        '
        'MAD_Basket
        '
        Me.MAD_Basket.Name = "MAD_Basket"
        Me.MAD_Basket.Size = New System.Drawing.Size(203, 22)
        Me.MAD_Basket.Text = "バスケット分析開発中(&B)"
        '
        'M_A_Education
        '
        Me.M_A_Education.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_E_Physics, Me.M_A_E_Chaos2, Me.ToolStripSeparator22, Me.MA_Signal, Me.MA_Interpolation, Me.MA_FTSeries, Me.MA_FFT, Me.ToolStripSeparator18, Me.M_A_E_3D})
        Me.M_A_Education.Name = "M_A_Education"
        Me.M_A_Education.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Education.Text = "科学・工学他(&E)"
        '
        'M_A_E_Physics
        '
        Me.M_A_E_Physics.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_E_P_PSimulation, Me.M_A_E_P_MotionEq, Me.M_A_E_P_Planet, Me.M_A_E_P_Galaxy, Me.M_A_E_P_EField, Me.M_A_E_P_Magnet, Me.M_A_E_P_SRelativity})
        Me.M_A_E_Physics.Name = "M_A_E_Physics"
        Me.M_A_E_Physics.Size = New System.Drawing.Size(184, 22)
        Me.M_A_E_Physics.Text = "物理シミュレーション(&P)"
        '
        'M_A_E_P_PSimulation
        '
        Me.M_A_E_P_PSimulation.Name = "M_A_E_P_PSimulation"
        Me.M_A_E_P_PSimulation.Size = New System.Drawing.Size(242, 22)
        Me.M_A_E_P_PSimulation.Text = "幾何シミュレーション(&G)"
        '
        'M_A_E_P_MotionEq
        '
        Me.M_A_E_P_MotionEq.Name = "M_A_E_P_MotionEq"
        Me.M_A_E_P_MotionEq.Size = New System.Drawing.Size(242, 22)
        Me.M_A_E_P_MotionEq.Text = "質点系の運動(&M)"
        '
        'M_A_E_P_Planet
        '
        Me.M_A_E_P_Planet.Name = "M_A_E_P_Planet"
        Me.M_A_E_P_Planet.Size = New System.Drawing.Size(242, 22)
        Me.M_A_E_P_Planet.Text = "惑星シミュレーション(&P)"
        '
        'M_A_E_P_Galaxy
        '
        Me.M_A_E_P_Galaxy.Enabled = False
        Me.M_A_E_P_Galaxy.Name = "M_A_E_P_Galaxy"
        Me.M_A_E_P_Galaxy.Size = New System.Drawing.Size(242, 22)
        Me.M_A_E_P_Galaxy.Text = "銀河シミュレーション(&G)【開発開始】"
        Me.M_A_E_P_Galaxy.Visible = False
        '
        'M_A_E_P_EField
        '
        Me.M_A_E_P_EField.Name = "M_A_E_P_EField"
        Me.M_A_E_P_EField.Size = New System.Drawing.Size(242, 22)
        Me.M_A_E_P_EField.Text = "電荷と電場(&E)"
        '
        'M_A_E_P_Magnet
        '
        Me.M_A_E_P_Magnet.Name = "M_A_E_P_Magnet"
        Me.M_A_E_P_Magnet.Size = New System.Drawing.Size(242, 22)
        Me.M_A_E_P_Magnet.Text = "電流と磁場(&H)"
        '
        'M_A_E_P_SRelativity
        '
        Me.M_A_E_P_SRelativity.Name = "M_A_E_P_SRelativity"
        Me.M_A_E_P_SRelativity.Size = New System.Drawing.Size(242, 22)
        Me.M_A_E_P_SRelativity.Text = "特殊相対論的視覚効果(&R)"
        '
        'M_A_E_Chaos2
        '
        Me.M_A_E_Chaos2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_E_C_Chaos, Me.M_A_E_C_Fractal2D, Me.M_A_E_C_Fractal3D})
        Me.M_A_E_Chaos2.Name = "M_A_E_Chaos2"
        Me.M_A_E_Chaos2.Size = New System.Drawing.Size(184, 22)
        Me.M_A_E_Chaos2.Text = "カオス・フラクタル(&C)"
        '
        'M_A_E_C_Chaos
        '
        Me.M_A_E_C_Chaos.Name = "M_A_E_C_Chaos"
        Me.M_A_E_C_Chaos.Size = New System.Drawing.Size(180, 22)
        Me.M_A_E_C_Chaos.Text = "カオスビューア(&C)"
        '
        'M_A_E_C_Fractal2D
        '
        Me.M_A_E_C_Fractal2D.Name = "M_A_E_C_Fractal2D"
        Me.M_A_E_C_Fractal2D.Size = New System.Drawing.Size(180, 22)
        Me.M_A_E_C_Fractal2D.Text = "フラクタルビューア2D(&F)"
        '
        'M_A_E_C_Fractal3D
        '
        Me.M_A_E_C_Fractal3D.Name = "M_A_E_C_Fractal3D"
        Me.M_A_E_C_Fractal3D.Size = New System.Drawing.Size(180, 22)
        Me.M_A_E_C_Fractal3D.Text = "フラクタルビューア3D(&G)"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(181, 6)
        '
        'MA_Signal
        '
        Me.MA_Signal.Name = "MA_Signal"
        Me.MA_Signal.Size = New System.Drawing.Size(184, 22)
        Me.MA_Signal.Text = "計測データ分析(&S)"
        '
        'MA_Interpolation
        '
        Me.MA_Interpolation.Name = "MA_Interpolation"
        Me.MA_Interpolation.Size = New System.Drawing.Size(184, 22)
        Me.MA_Interpolation.Text = "データ補間(&I)"
        '
        'MA_FTSeries
        '
        Me.MA_FTSeries.Name = "MA_FTSeries"
        Me.MA_FTSeries.Size = New System.Drawing.Size(184, 22)
        Me.MA_FTSeries.Text = "周波数時系列推定(&T)"
        '
        'MA_FFT
        '
        Me.MA_FFT.Name = "MA_FFT"
        Me.MA_FFT.Size = New System.Drawing.Size(184, 22)
        Me.MA_FFT.Text = "周波数解析(&F)開発中"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(181, 6)
        '
        'M_A_E_3D
        '
        Me.M_A_E_3D.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_E_D_Model3D, Me.M_A_E_D_OGraph, Me.M_A_E_D_KEdit, Me.M_A_E_D_Photo3D, Me.M_A_E_D_Banner3D, Me.M_A_E_D_Volley, Me.M_A_E_D_3DEdit})
        Me.M_A_E_3D.Name = "M_A_E_3D"
        Me.M_A_E_3D.Size = New System.Drawing.Size(184, 22)
        Me.M_A_E_3D.Text = "お楽しみ(&D)"
        '
        'M_A_E_D_Model3D
        '
        Me.M_A_E_D_Model3D.Name = "M_A_E_D_Model3D"
        Me.M_A_E_D_Model3D.Size = New System.Drawing.Size(194, 22)
        Me.M_A_E_D_Model3D.Text = "3Dモデルビューア(&M)"
        '
        'M_A_E_D_OGraph
        '
        Me.M_A_E_D_OGraph.Name = "M_A_E_D_OGraph"
        Me.M_A_E_D_OGraph.Size = New System.Drawing.Size(194, 22)
        Me.M_A_E_D_OGraph.Text = "おもしろグラフ(&O)"
        '
        'M_A_E_D_KEdit
        '
        Me.M_A_E_D_KEdit.Name = "M_A_E_D_KEdit"
        Me.M_A_E_D_KEdit.Size = New System.Drawing.Size(194, 22)
        Me.M_A_E_D_KEdit.Text = "くるくるエディット(&K)"
        '
        'M_A_E_D_Photo3D
        '
        Me.M_A_E_D_Photo3D.Name = "M_A_E_D_Photo3D"
        Me.M_A_E_D_Photo3D.Size = New System.Drawing.Size(194, 22)
        Me.M_A_E_D_Photo3D.Text = "３Ｄフォトメーカー(&P)"
        '
        'M_A_E_D_Banner3D
        '
        Me.M_A_E_D_Banner3D.Name = "M_A_E_D_Banner3D"
        Me.M_A_E_D_Banner3D.Size = New System.Drawing.Size(194, 22)
        Me.M_A_E_D_Banner3D.Text = "３Ｄバナーメーカー(&B)"
        '
        'M_A_E_D_Volley
        '
        Me.M_A_E_D_Volley.Enabled = False
        Me.M_A_E_D_Volley.Name = "M_A_E_D_Volley"
        Me.M_A_E_D_Volley.Size = New System.Drawing.Size(194, 22)
        Me.M_A_E_D_Volley.Text = "バレーボールデータ表示(&V)"
        Me.M_A_E_D_Volley.Visible = False
        '
        'M_A_E_D_3DEdit
        '
        Me.M_A_E_D_3DEdit.Name = "M_A_E_D_3DEdit"
        Me.M_A_E_D_3DEdit.Size = New System.Drawing.Size(194, 22)
        Me.M_A_E_D_3DEdit.Text = "テスト(&E)"
        Me.M_A_E_D_3DEdit.Visible = False
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(177, 6)
        Me.ToolStripSeparator7.Visible = False
        '
        'M_QDA
        '
        Me.M_QDA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_Q_QDA, Me.M_Q_FreeData})
        Me.M_QDA.Enabled = False
        Me.M_QDA.Name = "M_QDA"
        Me.M_QDA.Size = New System.Drawing.Size(180, 22)
        Me.M_QDA.Text = "質的研究(&Q)"
        Me.M_QDA.Visible = False
        '
        'M_Q_QDA
        '
        Me.M_Q_QDA.Name = "M_Q_QDA"
        Me.M_Q_QDA.Size = New System.Drawing.Size(160, 22)
        Me.M_Q_QDA.Text = "QDA(&Q)"
        '
        'M_Q_FreeData
        '
        Me.M_Q_FreeData.Name = "M_Q_FreeData"
        Me.M_Q_FreeData.Size = New System.Drawing.Size(160, 22)
        Me.M_Q_FreeData.Text = "自由記述集計(&F)"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(177, 6)
        '
        'M_A_Dec
        '
        Me.M_A_Dec.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_A_DNone, Me.M_A_D0, Me.M_A_D1, Me.M_A_D2, Me.M_A_D3, Me.M_A_D4, Me.M_A_D5, Me.M_A_D6, Me.M_A_D7, Me.M_A_D8, Me.M_A_De})
        Me.M_A_Dec.Name = "M_A_Dec"
        Me.M_A_Dec.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Dec.Text = "テキスト小数桁数(&T)"
        '
        'M_A_DNone
        '
        Me.M_A_DNone.Name = "M_A_DNone"
        Me.M_A_DNone.Size = New System.Drawing.Size(134, 22)
        Me.M_A_DNone.Text = "指定なし"
        '
        'M_A_D0
        '
        Me.M_A_D0.Name = "M_A_D0"
        Me.M_A_D0.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D0.Text = "0"
        '
        'M_A_D1
        '
        Me.M_A_D1.Name = "M_A_D1"
        Me.M_A_D1.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D1.Text = "1"
        '
        'M_A_D2
        '
        Me.M_A_D2.Name = "M_A_D2"
        Me.M_A_D2.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D2.Text = "2"
        '
        'M_A_D3
        '
        Me.M_A_D3.Name = "M_A_D3"
        Me.M_A_D3.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D3.Text = "3"
        '
        'M_A_D4
        '
        Me.M_A_D4.Name = "M_A_D4"
        Me.M_A_D4.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D4.Text = "4（標準）"
        '
        'M_A_D5
        '
        Me.M_A_D5.Name = "M_A_D5"
        Me.M_A_D5.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D5.Text = "5"
        '
        'M_A_D6
        '
        Me.M_A_D6.Name = "M_A_D6"
        Me.M_A_D6.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D6.Text = "6"
        '
        'M_A_D7
        '
        Me.M_A_D7.Name = "M_A_D7"
        Me.M_A_D7.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D7.Text = "7"
        '
        'M_A_D8
        '
        Me.M_A_D8.Name = "M_A_D8"
        Me.M_A_D8.Size = New System.Drawing.Size(134, 22)
        Me.M_A_D8.Text = "8"
        '
        'M_A_De
        '
        Me.M_A_De.Name = "M_A_De"
        Me.M_A_De.Size = New System.Drawing.Size(134, 22)
        Me.M_A_De.Text = "浮動小数点"
        '
        'M_A_Correct
        '
        Me.M_A_Correct.Name = "M_A_Correct"
        Me.M_A_Correct.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Correct.Text = "実行中０値設定(&C)"
        '
        'M_A_Kengaku
        '
        Me.M_A_Kengaku.Name = "M_A_Kengaku"
        Me.M_A_Kengaku.Size = New System.Drawing.Size(180, 22)
        Me.M_A_Kengaku.Text = "見学会(&K)"
        '
        'M_Help
        '
        Me.M_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_H_Color, Me.M_H_InitColor, Me.M_H_Function, Me.M_H_Decimal, Me.ToolStripSeparator6, Me.M_H_Ackn})
        Me.M_Help.MergeIndex = 11
        Me.M_Help.Name = "M_Help"
        Me.M_Help.Size = New System.Drawing.Size(65, 20)
        Me.M_Help.Text = "ヘルプ(&H)"
        '
        'M_H_Color
        '
        Me.M_H_Color.Name = "M_H_Color"
        Me.M_H_Color.Size = New System.Drawing.Size(198, 22)
        Me.M_H_Color.Text = "色パターン(&C)"
        '
        'M_H_InitColor
        '
        Me.M_H_InitColor.Name = "M_H_InitColor"
        Me.M_H_InitColor.Size = New System.Drawing.Size(198, 22)
        Me.M_H_InitColor.Text = "色初期化(&I)"
        '
        'M_H_Function
        '
        Me.M_H_Function.Name = "M_H_Function"
        Me.M_H_Function.Size = New System.Drawing.Size(198, 22)
        Me.M_H_Function.Text = "数式内利用可能関数(&F)"
        '
        'M_H_Decimal
        '
        Me.M_H_Decimal.Name = "M_H_Decimal"
        Me.M_H_Decimal.Size = New System.Drawing.Size(198, 22)
        Me.M_H_Decimal.Text = "小数点以下桁数基準(&D)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(195, 6)
        '
        'M_H_Ackn
        '
        Me.M_H_Ackn.Name = "M_H_Ackn"
        Me.M_H_Ackn.Size = New System.Drawing.Size(198, 22)
        Me.M_H_Ackn.Text = "謝辞(&A)"
        '
        'frmMDIAnalysis
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(744, 390)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(288, 129)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMDIAnalysis"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "College Analysis Ver.9.0                                                  " &
    "                                                  "
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
