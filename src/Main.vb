' Holds the state the forms share (form instances, sheet, page, result and graph buffers, color
' tables, simulation models) plus helpers for text, colors and clipboard data. Option Compare Text
' makes string =, <> and ordering tests in this module case-insensitive. Option Strict Off lets
' Object and Double values convert implicitly into Integer and Color arguments. reset_gcolor and
' set_gcolor fill g_bclname and g_selcolor, which colorno, set_colpattern and set_halfcolpattern
' read, so they must run first. get_row_col2 sizes clipboard text before set_copydata splits it
' into g_copydata. Error paths report through g_message, and the wildcard matchers leave captured
' text in g_wild.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Module Main
    ''' <summary>
    ''' Shared variables holding form instances. They are declared without New, so each starts as
    ''' Nothing, and code that reads one must assign it or check it first.
    ''' </summary>
    Public g_frmAHP As frmAHP
    Public g_frmAxis As frmAxis
    Public g_frmCalc As frmCalc
    Public g_frmCorrect As frmCorrect
    Public g_frmDataOutput As frmDataOutput
    Public g_frmDEA As frmDEA
    Public g_frmEdGridFormat As frmEdGridFormat
    Public g_frmField As frmField
    Public g_frmFunc As frmFunc
    Public g_frmGridWidth As frmGridWidth
    Public g_frmInsert As frmInsert
    Public g_frmInsSheet As frmInsSheet
    Public g_frmIOAnalysis As frmIOAnalysis
    Public g_frmISM As frmISM
    Public g_frmKengaku As frmKengaku
    Public g_frmKSIM As frmKSIM
    Public g_frmLinear As frmLinear
    Public g_frmMDIAnalysis As frmMDIAnalysis
    Public g_frmMLinear As frmMLinear
    Public g_frmResultGraph As frmResultGraph
    Public g_frmNewData As frmNewData
    Public g_frmQueue As frmQueue
    Public g_frmReplace As frmReplace
    Public g_frmResGridFormat As frmResGridFormat
    Public g_frmResultGrid As frmResultGrid
    Public g_frmResultText As frmResultText
    Public g_frmSearch As frmSearch
    Public g_frmSheet As frmSheet
    Public g_frmSort As frmSort
    Public g_frmSt_C1 As frmSt_C1
    Public g_frmSt_C2 As frmSt_C2
    Public g_frmSt_C3 As frmSt_C3
    Public g_frmSt_Category As frmSt_Category
    Public g_frmSt_CBase As frmSt_CBase
    Public g_frmSt_Correl As frmSt_Correl
    Public g_frmSt_Density As frmSt_Density
    Public g_frmSt_Dist1 As frmSt_Dist1
    Public g_frmSt_Est1 As frmSt_Est1
    Public g_frmSt_Est2 As frmSt_Est2
    Public g_frmSt_Ftest As frmSt_Ftest
    Public g_frmSt_Graph As frmSt_Graph
    Public g_frmSt_Num As frmSt_Num
    Public g_frmSt_Q1 As frmSt_Q1
    Public g_frmSt_Q2 As frmSt_Q2
    Public g_frmSt_Q3 As frmSt_Q3
    Public g_frmSt_Q4 As frmSt_Q4
    Public g_frmSt_Q5 As frmSt_Q5
    Public g_frmSt_Q6 As frmSt_Q6
    Public g_frmSt_Q7 As frmSt_Q7
    Public g_frmSt_QBase As frmSt_QBase
    Public g_frmSt_QtoC As frmSt_QtoC
    Public g_frmSt_Quant As frmSt_Quant
    Public g_frmSt_Set As frmSt_Set
    Public g_frmSt_Standard As frmSt_Standard
    Public g_frmStm_Anova As frmStm_Anova
    Public g_frmStm_Can As frmStm_Can
    Public g_frmStm_Cluster As frmStm_Cluster
    Public g_frmStm_Disc As frmStm_Disc
    Public g_frmStm_Factor As frmStm_Factor
    Public g_frmStm_PComp As frmStm_PComp
    Public g_frmStm_Quant1 As frmStm_Quant1
    Public g_frmStm_Quant2 As frmStm_Quant2
    Public g_frmStm_Quant2_New As frmStm_Quant2_New
    Public g_frmStm_Quant3 As frmStm_Quant3
    Public g_frmStm_Quant3_New As frmStm_Quant3_New
    Public g_frmStm_Reg As frmStm_Reg
    Public g_frmStm_Trend As frmSt_Trend
    Public g_frmStm_Correspond As frmStm_Correspond
    Public g_frmStrCat As frmStrCat
    Public g_frmSocDM As frmSocDM
    Public g_frmDematel As frmDematel
    Public g_frmTextEdit As frmTextEdit
    Public g_frmTextSearch As frmTextSearch
    Public g_frmTitle As frmTitle
    Public g_frmSolver As frmSolver
    Public g_frmMSquare As frmMSquare
    Public g_frmStm_TSeries As frmStm_TSeries
    Public g_frmGridEdit As frmGridEdit
    Public g_frmSEM As frmSEM
    Public g_frmGraphEdit As frmGraphEdit
    Public g_frmInventory As frmInventory
    Public g_frmDTree As frmDTree
    Public g_frmQC As frmQC
    Public g_frmSchedule As frmSchedule
    Public g_frmQPareto As frmQPareto
    Public g_frmQGraph As frmQGraph
    Public g_frmFunc3D As frmFunc3D
    Public g_frmModel3D As frmModel3D
    Public g_frmKuru As frmKuru
    Public g_frmFractal As frmFractal
    Public g_frmFractal2D As frmFractal2D
    Public g_frmPhoto3D As frmPhoto3D
    Public g_frmViewPicture As frmViewPicture
    Public g_frmView3D As frmView3D
    Public g_frmGraph3D As frmGraph3D
    Public g_frmChaos As frmChaos
    Public g_frmOGraph As frmOGraph
    Public g_frmBanner3D As frmBanner3D
    Public g_frm3DEdit As frm3DEdit
    Public g_frmRough As frmRough
    Public g_frmFuncR As frmFuncR
    Public g_frmFuncR3D As frmFuncR3D
    Public g_frmRisk As frmRisk
    Public g_frmSDynamics As frmSDynamics
    Public g_frmMCMC As frmMCMC
    Public g_frmIntegral As frmIntegral
    Public g_frmDiffEq As frmDiffEq
    Public g_frmEField As frmEField
    Public g_frmPlanet As frmPlanet
    Public g_frmMotionEq As frmMotionEq
    Public g_frmGalaxy As frmGalaxy
    Public g_frmMagnet As frmMagnet
    Public g_frmDistFit As frmDistFit
    Public g_frmRelativity As frmRelativity
    Public g_frmGeoAnim3D As frmGeoAnim3D
    Public g_frmView2D As frmView2D
    Public g_frmGeoAnim2D As frmGeoAnim2D
    Public g_frmSelImage As frmSelImage
    Public g_frmPSimulation As frmPSimulation
    Public g_frmMatrix As frmMatrix
    Public g_frmSt_Mantel As frmSt_Mantel
    Public g_frmBayesEst1 As frmBayesEst1
    Public g_frmBayesEst2 As frmBayesEst2
    Public g_frmVolley As frmVolley
    Public g_frmMDScaling As frmMDScaling
    Public g_frmPath As frmPath
    Public g_frmIntegralR As frmIntegralR
    Public g_frmIntegralR3D As frmIntegralR3D
    Public g_frmECalc As frmECalc
    Public g_frmInequality As frmInequality
    Public g_frmLocalReg As frmLocalReg
    Public g_frmQCClaim As frmQCClaim
    Public g_frmBayesEst3 As frmBayesEst3
    Public g_frmStm_Quant4 As frmStm_Quant4
    Public g_frmPanelTSeries As frmPanelTSeries
    Public g_frmKMeans As frmKMeans
    Public g_frmPDesign As frmPDesign
    Public g_frmLogistic As frmLogistic
    Public g_frmQCOnLine As frmQCOnLine
    Public g_frmMeta As frmMeta
    Public g_frmLogistic2 As frmLogistic2
    Public g_frmMahala As frmMahala
    Public g_frmSurvival As frmSurvival
    Public g_frmADetection As frmADetection
    Public g_frmRidgeReg As frmRidgeReg
    Public g_frmPConnect As frmPConnect
    Public g_frmGDetails As frmGDetails
    Public g_frmCSize As frmCSize
    Public g_frmEDetails As frmEDetails
    Public g_frmSt_NLinear As frmSt_NLinear
    Public g_frmMSquare_New As frmMSquare_New
    Public g_frmOEDesign As frmOEDesign
    Public g_frmBayesSet As frmBayesSet
    Public g_frmSt_ToData As frmSt_ToData
    Public g_frmSt_RCompare As frmSt_RCompare
    Public g_frmScatFunc As frmScatFunc
    Public g_frmPanelData As frmPanelData
    Public g_frmCRText As frmCRText
    Public g_frmIVReg As frmIVReg
    Public g_frmTorbitReg As frmTorbitReg
    Public g_frmMLGraph As frmMLGraph
    Public g_frmM_ARate As frmM_ARate
    Public g_frmM_Etc As frmM_Etc
    Public g_frmM_ROC As frmM_ROC
    Public g_frmSMatch As frmSMatch
    Public g_frmETSeries As frmETSeries
    Public g_frmStReset As frmStReset
    Public g_frmIRT As frmIRT
    Public g_frmNash As frmNash
    Public g_frmFuncI3D As frmFuncI3D
    Public g_frmColorSet As frmColorSet
    Public g_frmFuncI2D As frmFuncI2D
    Public g_frmNonLinear As frmNonLinear
    Public g_frmVSelect As frmVSelect
    Public g_frmStm_MAnova As frmStm_MAnova
    Public g_frmMap As frmMap
    Public g_frmJoinData As frmJoinData
    Public g_frmDataCheck As frmDataCheck
    Public g_frmVSort As frmVSort
    Public g_frmSumCalc As frmSumCalc
    Public g_frmFourier As frmFourier
    Public g_frmRecurrence As frmRecurrence
    Public g_frmDExtract As frmDExtract
    Public g_frmQInput As frmQInput
    Public g_frmStatMat As frmStatMat
    Public g_frmTrans01 As frmTrans01
    Public g_frmMultiCo As frmMultiCo
    Public g_frmMGraph As frmMGraph
    Public g_frmBasket As frmBasket
    Public g_frmStrtoNo As frmStrtoNo
    Public g_frmFFT As frmFFT
    Public g_frmMissing As frmMissing
    Public g_frmPerceptron As frmPerceptron
    Public g_frmKNN As frmKNN
    Public g_frmFTSeries As frmFTSeries
    Public g_frmAReplace As frmAReplace
    Public g_frmFinance As frmFinance
    Public g_frmKMeansColor As frmKMeansColor
    Public g_frmInterpolation As frmInterpolation
    Public g_frmQDAText As frmQDAText
    Public g_frmQDACode As frmQDACode
    Public g_frmQDAResult As frmQDAResult
    Public g_frmQDAProject As frmQDAProject
    Public g_frmQDASearch As frmQDASearch
    Public g_frmQCSampling As frmQCSampling
    Public g_frmFreeAns As frmFreeAns

	''' <summary>
	''' gr_colno and gr_color each have 16 entries, indexes 0 to 15, the same count as the shades in
	''' one g_selcolor palette column.
	''' </summary>
	Public gr_colno(15) As Integer '色番号(basic16color)
	Public gr_color(15) As System.Drawing.Color '色番号(Color)
	''' <summary>
	''' Fixed-size scratch arrays. The number in each declaration is the upper bound, so g_integer
	''' has 21 slots and g_double has 41.
	''' </summary>
	Public g_integer(20) As Integer
	Public g_double(40) As Double
	Public g_string(20) As String
	Public g_boolean(20) As Boolean
	Public g_image(19) As System.Drawing.Bitmap
	Public g_lstname(19) As String
    ''' <summary>
    ''' reset_gcolor fills this with names parallel to g_color, so g_bclname(i) names g_color(i).
    ''' colorno searches it to turn a name into that index.
    ''' </summary>
    Public g_bclname(15) As String 'Basic 16 Color Name
    ''' <summary>
    ''' Created once when the module is first used, so every form that reads PageSetting shares and
    ''' changes the same instance.
    ''' </summary>
    Public PageSetting As New System.Drawing.Printing.PageSettings


    ''' <summary>
    ''' Rebuilds g_color and g_bclname as two parallel 16-entry tables. ReDim without Preserve
    ''' discards earlier contents, so a second call resets any colors changed since. Palette column
    ''' 0 of g_selcolor differs from this table at 11 (MediumAquamarine rather than Cyan), 14 (Gold
    ''' rather than Yellow) and 15 (Silver rather than White).
    ''' </summary>
    Public Sub reset_gcolor()
        ReDim g_color(15)
        g_color(0) = System.Drawing.Color.Black
        g_color(1) = System.Drawing.Color.DarkBlue
        g_color(2) = System.Drawing.Color.DarkGreen
        g_color(3) = System.Drawing.Color.DarkCyan
        g_color(4) = System.Drawing.Color.DarkRed
        g_color(5) = System.Drawing.Color.DarkMagenta
        g_color(6) = System.Drawing.Color.YellowGreen
        g_color(7) = System.Drawing.Color.Silver
        g_color(8) = System.Drawing.Color.Gray
        g_color(9) = System.Drawing.Color.Blue
        g_color(10) = System.Drawing.Color.Green
        g_color(11) = System.Drawing.Color.Cyan
        g_color(12) = System.Drawing.Color.Red
        g_color(13) = System.Drawing.Color.Magenta
        g_color(14) = System.Drawing.Color.Yellow
        g_color(15) = System.Drawing.Color.White

        ReDim g_bclname(15)

        g_bclname(0) = "Black"
        g_bclname(1) = "DarkBlue"
        g_bclname(2) = "DarkGreen"
        g_bclname(3) = "DarkCyan"
        g_bclname(4) = "DarkRed"
        g_bclname(5) = "DarkMagenta"
        g_bclname(6) = "YellowGreen"
        g_bclname(7) = "Silver"
        g_bclname(8) = "Gray"
        g_bclname(9) = "Blue"
        g_bclname(10) = "Green"
        g_bclname(11) = "Cyan"
        g_bclname(12) = "Red"
        g_bclname(13) = "Magenta"
        g_bclname(14) = "Yellow"
        g_bclname(15) = "White"

    End Sub
    ''' <summary>
    ''' Looks a color name up in g_bclname and returns its index from 0 to 15, or -1 when nothing
    ''' matches. Both sides are upper-cased and Option Compare Text also ignores case, so "red",
    ''' "RED" and "Red" all give 12. It depends on reset_gcolor having filled g_bclname.
    ''' </summary>
    Public Function colorno(ByVal st As String) As Integer
        Dim st1 As String = UCase(st)
        Dim i As Integer

        For i = 0 To 15
            If (st1 = UCase(g_bclname(i))) Then Return i
        Next

        Return (-1)
    End Function

	Public g_pagesort As Integer
	Public g_analysis As Object
	Public g_crlf As String
	Public g_analyzed As Integer
	Public g_answer As Integer
    Public g_message As String
    Public g_rowcoldisp As Integer
    ''' <summary>
    ''' Constants shared by the forms: PI for angles, CR for line breaks in result text,
    ''' RET_ERROR for the 1 that the stat_ functions return on failure, SIDE_1 for the one-sided
    ''' setting of gs_signif.
    ''' </summary>
    Public Const PI As Double = Math.PI
    Public Const CR As String = vbCrLf
    Public Const RET_ERROR As Integer = 1
    Public Const SIDE_1 As Integer = 1
    ''' <summary>
    ''' g_undefined is what valexp returns for a value that cannot be computed, and g_nullvalue
    ''' marks a missing result. Both are G_DATAERROR.
    ''' </summary>
    Public Const g_undefined As Double = G_DATAERROR
    Public Const g_nullvalue As Double = G_DATAERROR
    ''' <summary>The program's shared objects: gRes holds its message strings.</summary>
    Public g_gobj As New GlobalObjects

	Public g_newfile As Integer
	Public g_editchange As Integer
	Public g_teditchange As Integer
	Public g_graphchange As Integer
	Public g_dec As String
	Public g_editaddmode As Integer

	'シートに関する情報
	Public g_rownumber() As Integer
	Public g_colnumber() As Integer
	Public g_maxrownumber As Integer
	Public g_maxcolnumber As Integer

    '頁情報
	Public g_pagenumber As Integer
	Public g_currentpage As Integer
	Public g_pagecomment(,) As String

    'データ入力、編集関連
	Public g_fieldorrecord As Integer

    Public g_grid(,,) As Object
    Public g_field() As String

	Public g_insert As Integer

    Public g_insRow As Integer '選択行を記録
    Public g_insCol As Integer '選択列を記録

    Public commandok As Integer


	'テキスト編集とグリッド編集関連
	Public g_togmode As Integer
	Public g_restextcaption As String
	Public g_restextdata As String

	'結果表示フォーム(グリッド)
	Public g_resgridautodecimal As Boolean
	Public g_resgridcaption As String
	Public g_resgridcol As Integer
	Public g_resgridrow As Integer
	Public g_resgriddata(,) As Object

	'結果表示フォーム(グラフ)
	Public g_resgraphcaption As String
	Public g_resgraphcol As Integer
    Public g_resgraphrow As Integer
    Public g_resgraphdata(,) As Object

	Public g_presgraphcol As Integer
	Public g_presgraphrow As Integer
	Public g_graphtype As Integer
	Public g_graphstart As Integer
	Public g_repnumber As Integer
	Public g_repvar() As Integer
	Public g_selfilename As String
	Public g_selfilename2 As String
	Public g_fname As String

    Public g_fname2 As String

    '色関連
    Public g_color() As System.Drawing.Color
    ''' <summary>
    ''' Indexes into g_color for drawing charts: lines, the shadow behind labels, the label text
    ''' and the auxiliary grid lines.
    ''' </summary>
    Public Enum SLATECOLOR
        cLine = 0
        cShadow = 7
        cLetter = 0
        cGsub = 7
    End Enum
    ''' <summary>
    ''' Palette table built by set_gcolor. The first index is the shade from 0 to 15 and the second
    ''' is the palette from 0 to g_maxcolor - 1. So g_selcolor(i, p) is shade i of palette p, and
    ''' g_colorname(p) is that palette's name.
    ''' </summary>
    Public g_selcolor(,) As System.Drawing.Color
    Public g_colorname() As String
    Public g_maxcolor As Integer
    Public g_currentpattern As Integer
    Public g_currentselcolor As Integer

    'copy 制御
    Public g_fcol As Integer
    ''' <summary>
    ''' set_copydata fills this with one string per clipboard cell, indexed (row, column) from 0.
    ''' Its bounds are whatever row and column counts that call received.
    ''' </summary>
    Public g_copydata(,) As String

    '相関表グラフ関連
    Public gr_selfilename As String
    Public gr_fname As String
    Public gr_buttonmode As Integer '1:シート項目 2:ランダム項目
    Public gr_data(,) As String
    Public gr_rownumber As Integer
    Public gr_colnumber As Integer
    Public gr_maxvar As Integer
    Public gr_maxarrow As Integer
    Public g_stResetMode As Integer

    '行列演算関連
    Public g_edsortdata() As Integer

    'シュミレーション関連
    Public g_model() As g_datamodel
    Public g_modelno As Integer

    Public g_2Dgraphcaption As String '2Dグラフ座標系のキャプション
    Public g_2Dgraphcol As Integer  'グラフのｙ軸方向の項目数
    Public g_2Dgraphrow As Integer 'グラフのｘ軸方向の項目数
    Public g_2Dgraphdata(,) As Object

    Public g_3Dgraphcaption As String '3Dグラフ座標系のキャプション
    Public g_3Dgraphcol As Integer '3Dグラフ座標で奥行き方向の項目数
    Public g_3Dgraphrow As Integer '3Dグラフ座標でy軸方向の項目数
    Public g_3Dgraphdata(,) As Object
    Public g_3Dpgraphcol As Integer 'プリント用ページの3dグラフの項目数
    Public g_3Dpgraphrow As Integer 'プリント用ページの3dグラフの項目数
    Public g_3Dgraphtype As Integer '3dグラフの種類
    Public g_3Dcolormode As Integer 'グラフの描画モード　1:色付け、部分表示 その他：色一色
    Public g_bmp As System.Drawing.Bitmap '3次元グラフ表示枠内の映像、これはウインドウに表示されている

    '文字列データをリア変換するための最大最小、目盛幅
    Public g_repscope As Integer
    ''' <summary>
    ''' AxisData is a Structure, so assigning one of these variables to another copies every field,
    ''' and later changes to the copy leave the source alone.
    ''' </summary>
    Public g_axisdata As AxisData
    Public g_resgraphaxisdata As AxisData
    Public g_view3Daxisdata As AxisData
    Public g_diststr As String
    Public g_ndisc As Integer
    Public g_discstr() As String
    Public g_3Dorgdata(,) As String
    Public g_3Dorgrow As Integer
    Public g_3Dorgcol As Integer

    '新しいグラフ素材
    Public g_bitmap As System.Drawing.Bitmap
    Public g_maximage As Integer
    Public g_colorno As Integer
    Public g_currentcolor As System.Drawing.Color
    Public g_colorset() As Integer

    '3Dのビュー座標系切り替え用のデータ
    Public ge_ncol As Integer '変数数
    Public ge_nrow As Integer 'データ数
    Public ge_name() As String 'データ名
    Public ge_data(,) As Object '3Dデータ


	'フィールド情報
    Public gf_ncol As Integer
    Public gf_nrow As Integer
    Public gf_name() As String
    Public gf_data(,) As Object
    Public gf_speriod As Double '時系列集計に用いる集計周期(定数)
    Public gf_unitname As String '時系列集計際の単位名


    'クラスター分析用
	Public g_ncluster As Integer ''分化するクラスターの数
    ''' <summary>
    ''' instr_asta_new and eq_asta write the text the wildcard matched here, or an empty string when
    ''' there is no match. Each call overwrites it, so callers must read it before the next match.
    ''' </summary>
    Public g_wild As String

#Region "行列関連"

#End Region

#Region "AxisDataの定義"

    '■軸データ
    Structure AxisData

        Public xmin As Double '3Dグラフ座標の最小値
        Public ymin As Double '3Dグラフ座標の最小値
        Public zmin As Double '3Dグラフ座標の最小値
        Public xmax As Double '3Dグラフ座標の最大値
        Public ymax As Double '3Dグラフ座標の最大値
        Public zmax As Double '3Dグラフ座標の最大値
        Public xdiv As Double '目盛間隔
        Public ydiv As Double '目盛間隔
        Public zdiv As Double '目盛間隔
        Public xnd As Integer '小数点以下の表示桁数
        Public ynd As Integer '小数点以下の表示桁数
        Public znd As Integer '小数点以下の表示桁数
        Public xst As Double 'ユーザー指定などによる最小値
        Public yst As Double
        Public zst As Double
        Public xpimode As Integer '0:true(log) 1:false(parallel)
        Public ypimode As Integer '0:true(log) 1:false(parallel)
        Public div As Integer '1か10で継続ts
    End Structure

#End Region



#Region "シュミレーション用のグローバル変数"

    'シュミレーション用の点
    Structure g_point
        Dim x1 As Double
        Dim x2 As Double
        Dim x3 As Double
    End Structure

    ''' <summary>
    ''' Structures holding arrays copy only the array references. Copying a g_pointset or a
    ''' g_datamodel leaves both copies pointing at the same gp, max, min or mp arrays, so an edit
    ''' through one shows through the other.
    ''' </summary>
    Structure g_pointset
        Dim no As Integer '素材に入っているデータの数
        Dim c As Integer '素材のカラーのbasic16色のコードを入れる
        Dim r As Single '半径
        Dim st As String 'データ
        Dim gp() As g_point '3次元の素材の場合

    End Structure

    'シュミレーションデータのモデル構造体
    Structure g_datamodel
        ''' <summary>
        ''' g_model() holds one g_datamodel per model. Each model owns an mp array of g_pointset,
        ''' and each point set owns a gp array of g_point, giving the nesting model, then point set,
        ''' then point.
        ''' </summary>
        Dim n As Integer '注目している素材の数
        Dim size As Single '元シーズ
        Dim max() As Double '集合の最大最小
        Dim min() As Double
        Dim mp() As g_pointset
    End Structure


#End Region

    '■変数毎のカラー配列をセット
    Public Sub set_gcolor()

        ' Builds g_maxcolor (20) palettes of 16 shades each into g_selcolor and names them in
        ' g_colorname. Palettes 1 to 3 are computed ramps, palettes 0 and 4 to 16 are fixed
        ' tables, and 17 to 19 repeat one color. When one of the last three is chosen,
        ' set_colpattern returns the same color for every value.
        g_maxcolor = 20

        ' Bounds of 15 and g_maxcolor - 1 give 16 by 20 slots. ReDim without Preserve clears any
        ' palette loaded earlier.
        ReDim g_selcolor(15, g_maxcolor - 1)
        ReDim g_colorname(g_maxcolor - 1)

        g_colorname(0) = "Basic16sp"
        'Basic16色
        g_selcolor(0, 0) = System.Drawing.Color.Black
        g_selcolor(1, 0) = System.Drawing.Color.DarkBlue
        g_selcolor(2, 0) = System.Drawing.Color.DarkGreen
        g_selcolor(3, 0) = System.Drawing.Color.DarkCyan
        g_selcolor(4, 0) = System.Drawing.Color.DarkRed
        g_selcolor(5, 0) = System.Drawing.Color.DarkMagenta
        g_selcolor(6, 0) = System.Drawing.Color.YellowGreen
        g_selcolor(7, 0) = System.Drawing.Color.Silver
        g_selcolor(8, 0) = System.Drawing.Color.Gray
        g_selcolor(9, 0) = System.Drawing.Color.Blue
        g_selcolor(10, 0) = System.Drawing.Color.Green
        g_selcolor(11, 0) = System.Drawing.Color.MediumAquamarine
        g_selcolor(12, 0) = System.Drawing.Color.Red
        g_selcolor(13, 0) = System.Drawing.Color.Magenta
        g_selcolor(14, 0) = System.Drawing.Color.Gold
        g_selcolor(15, 0) = System.Drawing.Color.Silver

        g_colorname(1) = "Spring"
        Dim i As Integer
        ' Spring ramp: shades 0 to 4 raise green through 127, 159, 191, 223 and 255. Shades 5 to 8
        ' add red from 32 to 128 at full green, and shades 9 to 11 drop red to 96, 64 and 32. The
        ' last loop also starts at 12 and its value stays there, so shades 12 to 15 are pure green
        ' at 223, 191, 159 and 127.
        For i = 0 To 4
            g_selcolor(i, 1) = System.Drawing.Color.FromArgb(255, 0, CInt(32 * i + 127), 0)
        Next
        For i = 5 To 8
            g_selcolor(i, 1) = System.Drawing.Color.FromArgb(255, CInt(32 * (i - 4)), 255, 0)
        Next
        For i = 9 To 12
            g_selcolor(i, 1) = System.Drawing.Color.FromArgb(255, CInt(128 - 32 * (i - 8)), 255, 0)
        Next
        For i = 12 To 15
            g_selcolor(i, 1) = System.Drawing.Color.FromArgb(255, 0, CInt(255 - 32 * (i - 11)), 0)
        Next

        '2.Aqua
        g_colorname(2) = "Aqua"
        ' Aqua keeps blue at 255 and moves green. Green runs 0, 32, up to 224 over shades 0 to 7,
        ' then 255, 223, down to 31 over shades 8 to 15, so the brightest shade is index 8.
        For i = 0 To 7
            g_selcolor(i, 2) = System.Drawing.Color.FromArgb(255, 0, CInt(32 * i), 255)
        Next
        For i = 8 To 15
            g_selcolor(i, 2) = System.Drawing.Color.FromArgb(255, 0, CInt(255 - 32 * (i - 8)), 255)
        Next

        '3.Autumn
        g_colorname(3) = "Autumn"
        ' Autumn uses the same green ramp as Aqua with red fixed at 255 and blue at 0. It runs
        ' from red toward yellow at shade 8 and back down.
        For i = 0 To 7
            g_selcolor(i, 3) = System.Drawing.Color.FromArgb(255, 255, CInt(32 * i), 0)
        Next
        For i = 8 To 15
            g_selcolor(i, 3) = System.Drawing.Color.FromArgb(255, 255, CInt(255 - 32 * (i - 8)), 0)
        Next

        'アンティーク
        g_colorname(4) = "アンティーク"
        ' The fixed palettes list their 16 RGB values directly. Some fill index 15 down to 0 and
        ' others 0 up to 15, but each one ends with all 16 shades set and full opacity.
        g_selcolor(15, 4) = System.Drawing.Color.FromArgb(255, 254, 230, 206)
        g_selcolor(14, 4) = System.Drawing.Color.FromArgb(255, 255, 242, 174)
        g_selcolor(13, 4) = System.Drawing.Color.FromArgb(255, 254, 230, 194)
        g_selcolor(12, 4) = System.Drawing.Color.FromArgb(255, 241, 226, 192)
        g_selcolor(11, 4) = System.Drawing.Color.FromArgb(255, 242, 250, 202)
        g_selcolor(10, 4) = System.Drawing.Color.FromArgb(255, 254, 230, 230)
        g_selcolor(9, 4) = System.Drawing.Color.FromArgb(255, 216, 217, 167)
        g_selcolor(8, 4) = System.Drawing.Color.FromArgb(255, 254, 217, 142)
        g_selcolor(7, 4) = System.Drawing.Color.FromArgb(255, 250, 167, 210)
        g_selcolor(6, 4) = System.Drawing.Color.FromArgb(255, 205, 160, 93)
        g_selcolor(5, 4) = System.Drawing.Color.FromArgb(255, 227, 111, 92)
        g_selcolor(4, 4) = System.Drawing.Color.FromArgb(255, 161, 151, 91)
        g_selcolor(3, 4) = System.Drawing.Color.FromArgb(255, 88, 99, 114)
        g_selcolor(2, 4) = System.Drawing.Color.FromArgb(255, 93, 106, 161)
        g_selcolor(1, 4) = System.Drawing.Color.FromArgb(255, 203, 106, 66)
        g_selcolor(0, 4) = System.Drawing.Color.FromArgb(255, 201, 105, 171)

        'エスニック
        g_colorname(5) = "エスニック"
        g_selcolor(0, 5) = System.Drawing.Color.FromArgb(255, 203, 213, 210)
        g_selcolor(1, 5) = System.Drawing.Color.FromArgb(255, 141, 211, 199)
        g_selcolor(2, 5) = System.Drawing.Color.FromArgb(255, 254, 230, 97)
        g_selcolor(3, 5) = System.Drawing.Color.FromArgb(255, 204, 187, 83)
        g_selcolor(4, 5) = System.Drawing.Color.FromArgb(255, 141, 169, 180)
        g_selcolor(5, 5) = System.Drawing.Color.FromArgb(255, 172, 176, 145)
        g_selcolor(6, 5) = System.Drawing.Color.FromArgb(255, 140, 176, 117)
        g_selcolor(7, 5) = System.Drawing.Color.FromArgb(255, 153, 199, 62)
        g_selcolor(8, 5) = System.Drawing.Color.FromArgb(255, 180, 109, 98)
        g_selcolor(9, 5) = System.Drawing.Color.FromArgb(255, 105, 108, 122)
        g_selcolor(10, 5) = System.Drawing.Color.FromArgb(255, 253, 116, 47)
        g_selcolor(11, 5) = System.Drawing.Color.FromArgb(255, 216, 179, 111)
        g_selcolor(12, 5) = System.Drawing.Color.FromArgb(255, 79, 127, 107)
        g_selcolor(13, 5) = System.Drawing.Color.FromArgb(255, 101, 94, 104)
        g_selcolor(14, 5) = System.Drawing.Color.FromArgb(255, 133, 127, 74)
        g_selcolor(15, 5) = System.Drawing.Color.FromArgb(255, 140, 143, 54)

        '和
        g_colorname(6) = "和"
        g_selcolor(0, 6) = System.Drawing.Color.FromArgb(255, 75, 123, 140)
        g_selcolor(1, 6) = System.Drawing.Color.FromArgb(255, 127, 121, 87)
        g_selcolor(2, 6) = System.Drawing.Color.FromArgb(255, 169, 97, 95)
        g_selcolor(3, 6) = System.Drawing.Color.FromArgb(255, 149, 97, 47)
        g_selcolor(4, 6) = System.Drawing.Color.FromArgb(255, 96, 92, 95)
        g_selcolor(5, 6) = System.Drawing.Color.FromArgb(255, 86, 78, 59)
        g_selcolor(6, 6) = System.Drawing.Color.FromArgb(255, 65, 103, 139)
        g_selcolor(7, 6) = System.Drawing.Color.FromArgb(255, 110, 114, 128)
        g_selcolor(8, 6) = System.Drawing.Color.FromArgb(255, 47, 81, 48)
        g_selcolor(9, 6) = System.Drawing.Color.FromArgb(255, 55, 78, 106)
        g_selcolor(10, 6) = System.Drawing.Color.FromArgb(255, 49, 69, 76)
        g_selcolor(11, 6) = System.Drawing.Color.FromArgb(255, 87, 90, 119)
        g_selcolor(12, 6) = System.Drawing.Color.FromArgb(255, 20, 20, 19)
        g_selcolor(13, 6) = System.Drawing.Color.FromArgb(255, 48, 44, 62)
        g_selcolor(14, 6) = System.Drawing.Color.FromArgb(255, 59, 69, 36)
        g_selcolor(15, 6) = System.Drawing.Color.FromArgb(255, 1, 51, 41)

        'パステル
        g_colorname(7) = "パステル"
        g_selcolor(0, 7) = System.Drawing.Color.FromArgb(255, 255, 242, 199)
        g_selcolor(1, 7) = System.Drawing.Color.FromArgb(255, 217, 240, 187)
        g_selcolor(2, 7) = System.Drawing.Color.FromArgb(255, 179, 226, 216)
        g_selcolor(3, 7) = System.Drawing.Color.FromArgb(255, 116, 180, 167)
        g_selcolor(4, 7) = System.Drawing.Color.FromArgb(255, 255, 242, 149)
        g_selcolor(5, 7) = System.Drawing.Color.FromArgb(255, 230, 233, 172)
        g_selcolor(6, 7) = System.Drawing.Color.FromArgb(255, 228, 197, 225)
        g_selcolor(7, 7) = System.Drawing.Color.FromArgb(255, 230, 244, 54)
        g_selcolor(8, 7) = System.Drawing.Color.FromArgb(255, 229, 208, 95)
        g_selcolor(9, 7) = System.Drawing.Color.FromArgb(255, 214, 158, 205)
        g_selcolor(10, 7) = System.Drawing.Color.FromArgb(255, 254, 230, 219)
        g_selcolor(11, 7) = System.Drawing.Color.FromArgb(255, 217, 240, 199)
        g_selcolor(12, 7) = System.Drawing.Color.FromArgb(255, 153, 196, 222)
        g_selcolor(13, 7) = System.Drawing.Color.FromArgb(255, 251, 226, 240)
        g_selcolor(14, 7) = System.Drawing.Color.FromArgb(255, 230, 244, 127)
        g_selcolor(15, 7) = System.Drawing.Color.FromArgb(255, 128, 207, 216)

        '太陽
        g_colorname(8) = "太陽"
        g_selcolor(0, 8) = System.Drawing.Color.FromArgb(255, 255, 179, 0)
        g_selcolor(1, 8) = System.Drawing.Color.FromArgb(255, 255, 179, 15)
        g_selcolor(2, 8) = System.Drawing.Color.FromArgb(255, 255, 191, 0)
        g_selcolor(3, 8) = System.Drawing.Color.FromArgb(255, 254, 204, 46)
        g_selcolor(4, 8) = System.Drawing.Color.FromArgb(255, 254, 217, 94)
        g_selcolor(5, 8) = System.Drawing.Color.FromArgb(255, 255, 230, 0)
        g_selcolor(6, 8) = System.Drawing.Color.FromArgb(255, 255, 230, 17)
        g_selcolor(7, 8) = System.Drawing.Color.FromArgb(255, 255, 230, 25)
        g_selcolor(8, 8) = System.Drawing.Color.FromArgb(255, 255, 255, 0)
        g_selcolor(9, 8) = System.Drawing.Color.FromArgb(255, 255, 255, 17)
        g_selcolor(10, 8) = System.Drawing.Color.FromArgb(255, 255, 255, 26)
        g_selcolor(11, 8) = System.Drawing.Color.FromArgb(255, 255, 255, 51)
        g_selcolor(12, 8) = System.Drawing.Color.FromArgb(255, 255, 255, 77)
        g_selcolor(13, 8) = System.Drawing.Color.FromArgb(255, 255, 255, 102)
        g_selcolor(14, 8) = System.Drawing.Color.FromArgb(255, 255, 255, 127)
        g_selcolor(15, 8) = System.Drawing.Color.FromArgb(255, 255, 255, 153)

        'ナチュラル
        g_colorname(9) = "ナチュラル"
        g_selcolor(15, 9) = System.Drawing.Color.FromArgb(255, 255, 242, 112)
        g_selcolor(14, 9) = System.Drawing.Color.FromArgb(255, 255, 255, 0)
        g_selcolor(13, 9) = System.Drawing.Color.FromArgb(255, 255, 242, 50)
        g_selcolor(12, 9) = System.Drawing.Color.FromArgb(255, 254, 230, 97)
        g_selcolor(11, 9) = System.Drawing.Color.FromArgb(255, 242, 206, 23)
        g_selcolor(10, 9) = System.Drawing.Color.FromArgb(255, 255, 191, 0)
        g_selcolor(9, 9) = System.Drawing.Color.FromArgb(255, 153, 177, 30)
        g_selcolor(8, 9) = System.Drawing.Color.FromArgb(255, 204, 220, 56)
        g_selcolor(7, 9) = System.Drawing.Color.FromArgb(255, 250, 154, 173)
        g_selcolor(6, 9) = System.Drawing.Color.FromArgb(255, 255, 166, 0)
        g_selcolor(5, 9) = System.Drawing.Color.FromArgb(255, 253, 141, 50)
        g_selcolor(4, 9) = System.Drawing.Color.FromArgb(255, 255, 140, 0)
        g_selcolor(3, 9) = System.Drawing.Color.FromArgb(255, 51, 160, 44)
        g_selcolor(2, 9) = System.Drawing.Color.FromArgb(255, 102, 129, 32)
        g_selcolor(1, 9) = System.Drawing.Color.FromArgb(255, 18, 138, 72)
        g_selcolor(0, 9) = System.Drawing.Color.FromArgb(255, 121, 170, 79)

        'エレガント
        g_colorname(10) = "エレガント"
        g_selcolor(15, 10) = System.Drawing.Color.FromArgb(255, 253, 217, 201)
        g_selcolor(14, 10) = System.Drawing.Color.FromArgb(255, 250, 167, 210)
        g_selcolor(13, 10) = System.Drawing.Color.FromArgb(255, 227, 174, 213)
        g_selcolor(12, 10) = System.Drawing.Color.FromArgb(255, 214, 141, 190)
        g_selcolor(11, 10) = System.Drawing.Color.FromArgb(255, 166, 167, 208)
        g_selcolor(10, 10) = System.Drawing.Color.FromArgb(255, 178, 160, 205)
        g_selcolor(9, 10) = System.Drawing.Color.FromArgb(255, 201, 143, 197)
        g_selcolor(8, 10) = System.Drawing.Color.FromArgb(255, 236, 134, 169)
        g_selcolor(7, 10) = System.Drawing.Color.FromArgb(255, 234, 99, 152)
        g_selcolor(6, 10) = System.Drawing.Color.FromArgb(255, 187, 94, 172)
        g_selcolor(5, 10) = System.Drawing.Color.FromArgb(255, 214, 120, 113)
        g_selcolor(4, 10) = System.Drawing.Color.FromArgb(255, 211, 86, 152)
        g_selcolor(3, 10) = System.Drawing.Color.FromArgb(255, 156, 106, 171)
        g_selcolor(2, 10) = System.Drawing.Color.FromArgb(255, 235, 78, 124)
        g_selcolor(1, 10) = System.Drawing.Color.FromArgb(255, 231, 51, 145)
        g_selcolor(0, 10) = System.Drawing.Color.FromArgb(255, 178, 68, 67)

        'スポーツ
        g_colorname(11) = "スポーツ"
        g_selcolor(0, 11) = System.Drawing.Color.FromArgb(255, 71, 141, 197)
        g_selcolor(1, 11) = System.Drawing.Color.FromArgb(255, 100, 134, 188)
        g_selcolor(2, 11) = System.Drawing.Color.FromArgb(255, 24, 117, 179)
        g_selcolor(3, 11) = System.Drawing.Color.FromArgb(255, 147, 166, 184)
        g_selcolor(4, 11) = System.Drawing.Color.FromArgb(255, 255, 228, 0)
        g_selcolor(5, 11) = System.Drawing.Color.FromArgb(255, 246, 216, 153)
        g_selcolor(6, 11) = System.Drawing.Color.FromArgb(255, 240, 198, 119)
        g_selcolor(7, 11) = System.Drawing.Color.FromArgb(255, 232, 167, 0)
        g_selcolor(8, 11) = System.Drawing.Color.FromArgb(255, 206, 221, 155)
        g_selcolor(9, 11) = System.Drawing.Color.FromArgb(255, 160, 193, 61)
        g_selcolor(10, 11) = System.Drawing.Color.FromArgb(255, 131, 185, 189)
        g_selcolor(11, 11) = System.Drawing.Color.FromArgb(255, 125, 182, 134)
        g_selcolor(12, 11) = System.Drawing.Color.FromArgb(255, 220, 132, 144)
        g_selcolor(13, 11) = System.Drawing.Color.FromArgb(255, 218, 124, 169)
        g_selcolor(14, 11) = System.Drawing.Color.FromArgb(255, 213, 97, 123)
        g_selcolor(15, 11) = System.Drawing.Color.FromArgb(255, 209, 64, 13)

        'キュート
        g_colorname(12) = "キュート"
        g_selcolor(0, 12) = System.Drawing.Color.FromArgb(255, 242, 210, 189)
        g_selcolor(1, 12) = System.Drawing.Color.FromArgb(255, 239, 200, 170)
        g_selcolor(2, 12) = System.Drawing.Color.FromArgb(255, 236, 193, 194)
        g_selcolor(3, 12) = System.Drawing.Color.FromArgb(255, 233, 184, 195)
        g_selcolor(4, 12) = System.Drawing.Color.FromArgb(255, 223, 145, 181)
        g_selcolor(5, 12) = System.Drawing.Color.FromArgb(255, 220, 134, 175)
        g_selcolor(6, 12) = System.Drawing.Color.FromArgb(255, 225, 155, 177)
        g_selcolor(7, 12) = System.Drawing.Color.FromArgb(255, 227, 164, 177)
        g_selcolor(8, 12) = System.Drawing.Color.FromArgb(255, 218, 124, 169)
        g_selcolor(9, 12) = System.Drawing.Color.FromArgb(255, 218, 123, 164)
        g_selcolor(10, 12) = System.Drawing.Color.FromArgb(255, 218, 123, 154)
        g_selcolor(11, 12) = System.Drawing.Color.FromArgb(255, 217, 122, 144)
        g_selcolor(12, 12) = System.Drawing.Color.FromArgb(255, 192, 0, 126)
        g_selcolor(13, 12) = System.Drawing.Color.FromArgb(255, 198, 0, 126)
        g_selcolor(14, 12) = System.Drawing.Color.FromArgb(255, 204, 0, 113)
        g_selcolor(15, 12) = System.Drawing.Color.FromArgb(255, 178, 0, 37)

        'キッズ
        g_colorname(13) = "キッズ"
        g_selcolor(15, 13) = System.Drawing.Color.FromArgb(255, 255, 255, 140)
        g_selcolor(14, 13) = System.Drawing.Color.FromArgb(255, 255, 242, 149)
        g_selcolor(13, 13) = System.Drawing.Color.FromArgb(255, 217, 240, 176)
        g_selcolor(12, 13) = System.Drawing.Color.FromArgb(255, 204, 235, 209)
        g_selcolor(11, 13) = System.Drawing.Color.FromArgb(255, 255, 242, 63)
        g_selcolor(10, 13) = System.Drawing.Color.FromArgb(255, 154, 217, 221)
        g_selcolor(9, 13) = System.Drawing.Color.FromArgb(255, 191, 230, 207)
        g_selcolor(8, 13) = System.Drawing.Color.FromArgb(255, 253, 217, 224)
        g_selcolor(7, 13) = System.Drawing.Color.FromArgb(255, 255, 230, 0)
        g_selcolor(6, 13) = System.Drawing.Color.FromArgb(255, 254, 204, 114)
        g_selcolor(5, 13) = System.Drawing.Color.FromArgb(255, 179, 223, 116)
        g_selcolor(4, 13) = System.Drawing.Color.FromArgb(255, 251, 180, 196)
        g_selcolor(3, 13) = System.Drawing.Color.FromArgb(255, 248, 91, 121)
        g_selcolor(2, 13) = System.Drawing.Color.FromArgb(255, 254, 179, 76)
        g_selcolor(1, 13) = System.Drawing.Color.FromArgb(255, 255, 140, 0)
        g_selcolor(0, 13) = System.Drawing.Color.FromArgb(255, 90, 179, 160)

        'アダルト
        g_colorname(14) = "アダルト"
        g_selcolor(15, 14) = System.Drawing.Color.FromArgb(255, 230, 230, 230)
        g_selcolor(14, 14) = System.Drawing.Color.FromArgb(255, 255, 242, 174)
        g_selcolor(13, 14) = System.Drawing.Color.FromArgb(255, 204, 204, 204)
        g_selcolor(12, 14) = System.Drawing.Color.FromArgb(255, 152, 182, 151)
        g_selcolor(11, 14) = System.Drawing.Color.FromArgb(255, 134, 160, 133)
        g_selcolor(10, 14) = System.Drawing.Color.FromArgb(255, 140, 147, 145)
        g_selcolor(9, 14) = System.Drawing.Color.FromArgb(255, 105, 138, 180)
        g_selcolor(8, 14) = System.Drawing.Color.FromArgb(255, 214, 117, 126)
        g_selcolor(7, 14) = System.Drawing.Color.FromArgb(255, 178, 90, 163)
        g_selcolor(6, 14) = System.Drawing.Color.FromArgb(255, 133, 148, 94)
        g_selcolor(5, 14) = System.Drawing.Color.FromArgb(255, 115, 111, 129)
        g_selcolor(4, 14) = System.Drawing.Color.FromArgb(255, 228, 115, 44)
        g_selcolor(3, 14) = System.Drawing.Color.FromArgb(255, 133, 98, 90)
        g_selcolor(2, 14) = System.Drawing.Color.FromArgb(255, 169, 138, 82)
        g_selcolor(1, 14) = System.Drawing.Color.FromArgb(255, 127, 127, 127)
        g_selcolor(0, 14) = System.Drawing.Color.FromArgb(255, 68, 109, 147)

        'ホット
        g_colorname(15) = "ホット"
        g_selcolor(15, 15) = System.Drawing.Color.FromArgb(255, 254, 230, 146)
        g_selcolor(14, 15) = System.Drawing.Color.FromArgb(255, 253, 217, 213)
        g_selcolor(13, 15) = System.Drawing.Color.FromArgb(255, 254, 217, 94)
        g_selcolor(12, 15) = System.Drawing.Color.FromArgb(255, 254, 204, 114)
        g_selcolor(11, 15) = System.Drawing.Color.FromArgb(255, 251, 180, 196)
        g_selcolor(10, 15) = System.Drawing.Color.FromArgb(255, 251, 167, 168)
        g_selcolor(9, 15) = System.Drawing.Color.FromArgb(255, 252, 180, 130)
        g_selcolor(8, 15) = System.Drawing.Color.FromArgb(255, 251, 180, 185)
        g_selcolor(7, 15) = System.Drawing.Color.FromArgb(255, 249, 129, 162)
        g_selcolor(6, 15) = System.Drawing.Color.FromArgb(255, 202, 178, 214)
        g_selcolor(5, 15) = System.Drawing.Color.FromArgb(255, 253, 141, 50)
        g_selcolor(4, 15) = System.Drawing.Color.FromArgb(255, 255, 140, 0)
        g_selcolor(3, 15) = System.Drawing.Color.FromArgb(255, 245, 80, 166)
        g_selcolor(2, 15) = System.Drawing.Color.FromArgb(255, 252, 103, 62)
        g_selcolor(1, 15) = System.Drawing.Color.FromArgb(255, 248, 117, 167)
        g_selcolor(0, 15) = System.Drawing.Color.FromArgb(255, 247, 104, 169)

        'クール
        g_colorname(16) = "クール"
        g_selcolor(15, 16) = System.Drawing.Color.FromArgb(255, 230, 230, 230)
        g_selcolor(14, 16) = System.Drawing.Color.FromArgb(255, 153, 195, 192)
        g_selcolor(13, 16) = System.Drawing.Color.FromArgb(255, 154, 217, 221)
        g_selcolor(12, 16) = System.Drawing.Color.FromArgb(255, 179, 198, 15)
        g_selcolor(11, 16) = System.Drawing.Color.FromArgb(255, 152, 182, 151)
        g_selcolor(10, 16) = System.Drawing.Color.FromArgb(255, 162, 172, 175)
        g_selcolor(9, 16) = System.Drawing.Color.FromArgb(255, 153, 153, 153)
        g_selcolor(8, 16) = System.Drawing.Color.FromArgb(255, 117, 143, 194)
        g_selcolor(7, 16) = System.Drawing.Color.FromArgb(255, 133, 148, 94)
        g_selcolor(6, 16) = System.Drawing.Color.FromArgb(255, 47, 152, 171)
        g_selcolor(5, 16) = System.Drawing.Color.FromArgb(255, 83, 112, 154)
        g_selcolor(4, 16) = System.Drawing.Color.FromArgb(255, 80, 121, 144)
        g_selcolor(3, 16) = System.Drawing.Color.FromArgb(255, 115, 111, 129)
        g_selcolor(2, 16) = System.Drawing.Color.FromArgb(255, 83, 112, 154)
        g_selcolor(1, 16) = System.Drawing.Color.FromArgb(255, 24, 83, 162)
        g_selcolor(0, 16) = System.Drawing.Color.FromArgb(255, 9, 63, 127)

        'Black only
        g_colorname(17) = "Black Only"
        ' Palettes 17 to 19 give every shade the same color, so any value mapped through them
        ' draws in one color.
        For i = 0 To 15
            g_selcolor(i, 17) = System.Drawing.Color.Black
        Next

        g_colorname(18) = "Green Only"
        For i = 0 To 15
            g_selcolor(i, 18) = System.Drawing.Color.Green
        Next

        g_colorname(19) = "Blue Only"
        For i = 0 To 15
            g_selcolor(i, 19) = System.Drawing.Color.Blue
        Next

    End Sub

    ''' <summary>
    ''' Counts display width in half-width units. Each character whose Asc code lies in 0 to 255
    ''' counts 1 and any other counts 2, so on a double-byte code page "ab" plus one wide character
    ''' gives 4. lsetb, rsetb, gtextwidth, zencheck and numcheck all measure through it.
    ''' </summary>
    Function LenGB(ByVal st As String) As Integer
        Dim i, leng As Integer
        Dim c1, c2 As String
        Dim cc As Integer

        LenGB = 0
        leng = Len(st)

        For i = 1 To leng
            c1 = Mid(st, i, 1)
            cc = Asc(c1)
            If cc >= 0 And cc <= 255 Then
                LenGB = LenGB + 1
            Else
                LenGB = LenGB + 2
            End If
        Next i

    End Function

    ''' <summary>
    ''' Removes every half-width space from st, so "a b  c" gives "abc". On any error it sets
    ''' g_message and returns an empty string rather than raising.
    ''' </summary>
    Function DelSpace(ByVal st As String) As String
        On Error GoTo L0

        Dim st1, st2 As String
        Dim inarashst, outarashst As String
        Dim n, m As Integer

        inarashst = " "
        outarashst = ""

        n = 1
        m = InStr(n, st, inarashst, CompareMethod.Text)
        ' After a space at m is cut out, the next character has moved into position m. The search
        ' therefore restarts at m, which also removes adjacent spaces.
        Do While m > 0
            st = Left(st, m - 1) & Right(st, Len(st) - m)
            n = m
            m = InStr(n, st, inarashst, CompareMethod.Text)
        Loop
        DelSpace = st
        Exit Function
L0:
        'エラーが発生した時
        g_message = "文字列の空白の除去に問題があります。(DelSpace)"
        DelSpace = ""
    End Function

    ''' <summary>
    ''' Does the same removal as DelSpace but for the full-width space, leaving half-width spaces
    ''' untouched. Errors likewise set g_message and return an empty string.
    ''' </summary>
    Function DelSpacezen(ByVal st As String) As String
        On Error GoTo L0

        Dim st1, st2 As String
        Dim inarashst, outarashst As String
        Dim n, m As Integer

        inarashst = "　"
        outarashst = ""

        n = 1
        m = InStr(n, st, inarashst, CompareMethod.Text)
        Do While m > 0
            st = Left(st, m - 1) & Right(st, Len(st) - m)
            n = m
            m = InStr(n, st, inarashst, CompareMethod.Text)
        Loop
        DelSpacezen = st
        Exit Function
L0:
        'エラーが発生した時
        g_message = "文字列の空白の除去に問題があります。(DelSpacezen)"
        DelSpacezen = ""
    End Function

#Region "Left,Right関数のバグフィクス"

    ''' <summary>
    ''' Appends st and a line break to g_restextdata, the shared result text. resprints appends
    ''' without the break, so several pieces can build one line. st is ByRef, but neither routine
    ''' changes it.
    ''' </summary>
    Public Sub resprint(ByRef st As String)
        g_restextdata = g_restextdata & st & vbCrLf
    End Sub

    Public Sub resprints(ByRef st As String)
        g_restextdata = g_restextdata & st
    End Sub

    ''' <summary>
    ''' Thin wrappers over the Visual Basic Left and Right. A count past the string's length returns
    ''' the whole string and a count of 0 returns an empty string. A negative count raises an
    ''' ArgumentException.
    ''' </summary>
    Function SLeft(ByVal st As String, ByVal n As Integer) As String
        SLeft = Left(st, n)
    End Function

    Function SRight(ByVal st As String, ByVal n As Integer) As String
        SRight = Right(st, n)
    End Function

#End Region

    ''' <summary>
    ''' Returns the greater of two values using late-bound comparison. Numbers compare numerically,
    ''' and strings compare case-insensitively under Option Compare Text. On a tie a is returned.
    ''' smaller mirrors it with &lt;=.
    ''' </summary>
    Function larger(ByVal a As Object, ByVal b As Object) As Object
        If a >= b Then Return a Else Return b
    End Function

    Function smaller(ByVal a As Object, ByVal b As Object) As Object
        If a <= b Then Return a Else Return b
    End Function

    ''' <summary>
    ''' Converts at a fixed 15 twips per pixel, the ratio at 96 dots per inch (1440 twips per inch),
    ''' whatever the real screen resolution. CInt rounds half to even, so 22 twips gives 1 pixel and
    ''' 23 gives 2. pixtotw multiplies back, so a round trip can land up to 7 twips away from the
    ''' start.
    ''' </summary>
    Public Function twtopix(ByVal x As Integer) As Integer
        twtopix = CInt(x / 15)
    End Function
    Public Function pixtotw(ByVal x As Integer) As Integer
        pixtotw = CInt(x * 15)
    End Function

    ''' <summary>
    ''' Renders a DataGridView as fixed-width text with 12 characters per column. The corner header
    ''' cell heads the row-header column and the column headers follow; then each row's header and
    ''' its cells fill one line.
    ''' </summary>
    Public Function gridtotext(ByRef gr As DataGridView) As String
        On Error GoTo L0

        Dim i, j As Integer
        Dim st As String
        Dim fst As Integer
        fst = 12

        ' LSet pads short text with spaces and cuts longer text to exactly 12 characters, so long
        ' values are truncated instead of pushing later columns out of line. RSet below does the
        ' same but pads on the left, right-aligning the cells.
        st = LSet(gr.TopLeftHeaderCell.Value, fst)
        For i = 1 To gr.ColumnCount
            st = st & LSet(gr.Columns(i - 1).HeaderCell.Value, fst)
        Next i
        st = st & vbCrLf
        For i = 1 To gr.RowCount
            st = st & LSet(gr.Rows(i - 1).HeaderCell.Value, fst)
            For j = 1 To gr.ColumnCount
                st = st & RSet(gr.Item(j - 1, i - 1).Value, fst)
                ' The break is added only after the last cell of a row. A grid with no columns
                ' therefore emits its row headers without breaks between them.
                If j = gr.ColumnCount Then
                    st = st & vbCrLf
                End If
            Next j
        Next i
        gridtotext = st
        Exit Function

' On any error the partly built text is dropped, g_message is set and "" is returned.
L0:

        st = ""
        g_message = "グリッドのテキスト変換に問題があります。(gridtotext)"
        gridtotext = ""
        Exit Function

    End Function

    '改行が\で指定されている場合にそれをつなげる
    Public Function connect_paragraph(ByVal st As String) As String
        Dim n2 As Integer

        ' Joins lines that end in a backslash. Each backslash followed by CR LF is removed
        ' together with the break, so "ab\" CR LF "cd" becomes "abcd".
        n2 = InStr(1, st, "\" & vbCrLf, CompareMethod.Text)
        Do Until n2 = 0
            ' Keeps the n2 - 1 characters before the backslash and the Len - n2 - 2 characters
            ' after the CR LF, dropping exactly three. The next search starts at n2, because the
            ' text after the cut has moved there, so a following continuation line is joined as
            ' well.
            st = SLeft(st, CInt(n2 - 1)) & SRight(st, CInt(Len(st)) - CInt(n2) - 2)
            n2 = InStr(n2, st, "\" & vbCrLf, CompareMethod.Text)
        Loop

        Return st

    End Function

    ''' <summary>
    ''' Converts selected full-width punctuation to half-width ASCII. The full-width space becomes a
    ''' space, the characters from the two Chr codes become a double quote, and both curly single
    ''' quotes become an apostrophe. Every replacement swaps one character for one, so positions do
    ''' not shift and each search can resume at n + 1.
    ''' </summary>
    Function zentohan(ByVal st As String) As String
        Dim n As Integer

        n = InStr(1, st, "　", CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & " " & SRight(st, CInt((Len(st) - n)))
            n = InStr(n + 1, st, "　", CompareMethod.Text)
        Loop

        n = InStr(1, st, Chr(&H8168), CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & """" & SRight(st, CInt((Len(st) - n)))
            n = InStr(n + 1, st, Chr(&H8168), CompareMethod.Text)
        Loop

        n = InStr(1, st, Chr(&H8167), CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & """" & SRight(st, CInt((Len(st) - n)))
            n = InStr(n + 1, st, Chr(&H8167), CompareMethod.Text)
        Loop

        n = InStr(1, st, "’", CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & "'" & SRight(st, CInt((Len(st) - n)))
            n = InStr(n + 1, st, "’", CompareMethod.Text)
        Loop

        n = InStr(1, st, "‘", CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & "'" & SRight(st, CInt((Len(st) - n)))
            n = InStr(n + 1, st, "‘", CompareMethod.Text)
        Loop

        zentohan = st

    End Function

    ''' <summary>
    ''' Turns each tab into one space, so alignment from tab stops is lost. deltspace and deldspace
    ''' can then collapse the resulting runs of spaces.
    ''' </summary>
    Function deltab(ByVal st As String) As String
        Dim n As Integer

        n = InStr(1, st, Chr(&H9), CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & " " & SRight(st, CInt((Len(st) - n)))
            n = InStr(n + 1, st, Chr(&H9), CompareMethod.Text)
        Loop

        deltab = st

    End Function

    ''' <summary>
    ''' Shrinks every run of three or more spaces to exactly two. Each pass swaps three spaces for
    ''' two and searches again at the same n, so five spaces become four, then three, then two.
    ''' </summary>
    Function deltspace(ByVal st As String) As String
        Dim n As Integer

        n = InStr(1, st, "   ", CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & "  " & SRight(st, CInt((Len(st) - n - 2)))
            n = InStr(n, st, "   ", CompareMethod.Text)
        Loop

        deltspace = st

    End Function

    ''' <summary>
    ''' Shrinks every run of two or more spaces to one by the same repeat-at-n method, so "a    b"
    ''' gives "a b". Used after deltab, it reduces any mix of tabs and spaces between words to a
    ''' single space.
    ''' </summary>
    Function deldspace(ByVal st As String) As String
        Dim n As Integer

        n = InStr(1, st, "  ", CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & " " & SRight(st, CInt((Len(st) - n - 1)))
            n = InStr(n, st, "  ", CompareMethod.Text)
        Loop

        deldspace = st

    End Function

    '文字列の前後のスペースを削除
    Function deltopspace(ByRef st1 As String) As String
        ' Strips at most two half-width spaces from each end, alternating left and right. "   x"
        ' becomes " x", and three spaces alone become empty, while five leave one. An empty input
        ' is returned as is, and st1 is ByRef but is not changed.
        Dim st As String
        Dim sl As String

        If st1 = "" Then Return st1

        st = st1

        sl = SLeft(st, 1)
        If sl = " " Then st = SRight(st, Len(st) - 1)

        sl = SRight(st, 1)
        If sl = " " Then st = SLeft(st, Len(st) - 1)

        sl = SLeft(st, 1)
        If sl = " " Then st = SRight(st, Len(st) - 1)

        sl = SRight(st, 1)
        If sl = " " Then st = SLeft(st, Len(st) - 1)

        deltopspace = st

    End Function


    '   ：の後ろが2重のスペースになっている時に修正
    Function change_colon(ByVal st As String) As String
        ' Removes one space after each colon that is followed by two spaces, so ":  x" becomes ":
        ' x". ":   x" becomes ":  x", because the next search starts at n + 2, past that colon.
        Dim n As Integer

        n = InStr(1, st, ":  ", CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt((n - 1))) & ": " & SRight(st, CInt((Len(st)) - n - 2))
            n = InStr(n + 2, st, ":  ", CompareMethod.Text)
        Loop

        change_colon = st

    End Function

    '   文字列 st 内の文字列 st1 を文字列 st2 に置き換える
    Function change_string(ByVal st As String, ByVal st1 As String, ByVal st2 As String) As String
        ' Replaces every occurrence of st1 in st with st2, matching case-insensitively. After each
        ' replacement the search resumes just past the inserted st2, so text inside st2 is not
        ' rescanned. Replacing "a" with "aa" in "a" therefore gives "aa" once instead of growing.
        Dim n As Integer
        ''修正　2/24/2016
        n = InStr(1, st, st1, CompareMethod.Text)
        Do Until n = 0
            st = SLeft(st, CInt(n - 1)) & st2 & SRight(st, CInt(Len(st)) - n - Len(st1) + 1)
            ' When st1 both starts and ends with a space, the search restarts one character
            ' earlier, on the trailing space of st2. This also finds neighbouring matches that
            ' share a space: with st1 " a " and st2 " b ", " a a " becomes " b b ".
            If Left(st1, 1) = " " And Right(st1, 1) = " " Then
                n = InStr(CInt(n + Len(st2) - 1), st, st1, CompareMethod.Text)
            Else
                n = InStr(CInt(n + Len(st2)), st, st1, CompareMethod.Text)
            End If
        Loop
        change_string = st

    End Function

    'copy クリップボードに読み込まれたデータを二次元配列変数 g_copydata にセット
    Public Sub set_copydata(ByRef buff As String, ByVal row As Integer, ByVal col As Integer)

        Dim i, j, ncol, n, ifield, ncount As Integer
        Dim readst, cutst, st As String
        Dim nm As Integer


        ' Splits clipboard text into g_copydata, with one line per row and one tab-separated field
        ' per column. The break is taken as CR LF when the text contains one anywhere and as bare
        ' CR otherwise, and every break is assumed to take that same form.
        If Not (InStr(1, buff, vbCrLf, CompareMethod.Text) = 0) Then
            st = vbCrLf
            nm = 2
        Else
            st = vbCr
            nm = 1
        End If

        ' A break is appended when the text lacks a final one, so the last line also ends in a CR
        ' and the loop reads it. buff is ByRef, so the caller's string gets that break too.
        cutst = Microsoft.VisualBasic.Right(buff, nm)
        If cutst <> st Then
            buff = buff & st
        End If
        ' row and col must be at least the counts get_row_col2 reports for the same text. A line
        ' with more fields than col raises an index error, and this routine has no handler to
        ' catch it.
        ReDim g_copydata(0 To row - 1, 0 To col - 1)
        i = 0
        ncount = 1

        n = InStr(ncount, buff, vbCr, CompareMethod.Text)
        Do Until n = 0
            ' Adding a tab to the line makes every field, the last included, end in a tab, so one
            ' loop cuts them all. An empty line still yields one empty field in column 0.
            readst = Mid(buff, ncount, n - ncount) & vbTab
            ifield = 0
            j = 1
            ncol = InStr(j, readst, vbTab, CompareMethod.Text)
            Do While ncol > 0
                cutst = Mid(readst, j, ncol - j)
                ' For "a TAB b CR LF c" with row 2 and col 2, this stores "a" at (0,0), "b" at
                ' (0,1) and "c" at (1,0), and leaves (1,1) as Nothing.
                g_copydata(i, ifield) = cutst
                ifield = ifield + 1
                j = ncol + 1
                ncol = InStr(j, readst, vbTab, CompareMethod.Text)
            Loop
            i = i + 1
            ' Skips the CR and, for CR LF text, the LF after it, so the next line starts at its
            ' first character.
            ncount = CInt(n + nm)
            n = InStr(ncount, buff, vbCr, CompareMethod.Text)
        Loop

    End Sub

    ''' <summary>
    ''' Returns a format string chosen by the magnitude of x. 12345.6 gives "0.00", 0.5 gives
    ''' "0.000" and 0.005 gives "0.0000". Values of a million or more, or below 0.001, switch to
    ''' exponent form, and zero falls into the last branch.
    ''' </summary>
    Function strcovar(ByVal x As Double) As String

        If Math.Abs(x) >= 1000000 Then
            strcovar = "0.0000E+00"
        ElseIf Math.Abs(x) >= 10000 Then
            strcovar = "0.00"
        ElseIf Math.Abs(x) >= 0.01 Then
            strcovar = "0.000"
        ElseIf Math.Abs(x) >= 0.001 Then
            strcovar = "0.0000"
        Else
            strcovar = "0.000E+00"
        End If

    End Function

    Function gtextwidth(ByVal st As String, ByVal fs As Double) As Double
        Dim fs1 As Double
        Dim n As Integer
        ' Estimates the pixel width of st. Each half-width unit from LenGB takes half the font's
        ' line height times 1.05, so two ASCII characters at a Height of 16 give 16.8. The font is
        ' made at size fs in points only for this measurement and disposed afterwards.
        Dim font As New System.Drawing.Font("ＭＳ ゴシック", fs)

        n = LenGB(st)
        gtextwidth = n * (font.Height * 1.05) / 2

        font.Dispose()

    End Function

    ''' <summary>
    ''' Pads st on the right with spaces to n display units as LenGB counts them, so wide characters
    ''' take two units; lsetb("abc", 5) gives "abc  ". Unlike LSet, text already n units or longer
    ''' is returned whole, not cut. rsetb pads on the left in the same way.
    ''' </summary>
    Function lsetb(ByVal st As String, ByVal n As Integer) As String
        Dim l As Integer

        l = LenGB(st)
        If l < n Then
            Return st & Space(n - l)
        Else
            Return st
        End If

    End Function

    Function rsetb(ByVal st As String, ByVal n As Integer) As String
        Dim l As Integer

        l = LenGB(st)
        If l < n Then
            Return Space(n - l) & st
        Else
            Return st
        End If

    End Function

    ''' <summary>
    ''' Lightens a color by adding 127 to each channel and clamping at 255, with full opacity. (200,
    ''' 10, 0) becomes (255, 137, 127), and any alpha in col is dropped.
    ''' </summary>
    Function set_graycolor(ByVal col As System.Drawing.Color) As System.Drawing.Color

        Dim ncolor_R, ncolor_G, ncolor_B As Integer

        ncolor_B = CInt(col.B + 127)
        If ncolor_B > 255 Then ncolor_B = 255
        ncolor_G = CInt(col.G + 127)
        If ncolor_G > 255 Then ncolor_G = 255
        ncolor_R = CInt(col.R + 127)
        If ncolor_R > 255 Then ncolor_R = 255

        Return System.Drawing.Color.FromArgb(255, ncolor_R, ncolor_G, ncolor_B)

    End Function

    ''' <summary>
    ''' Darkens a color by halving each channel with integer division, so (255, 137, 127) becomes
    ''' (127, 68, 63). The result is always opaque.
    ''' </summary>
    Function set_darkcolor(ByVal col As System.Drawing.Color) As System.Drawing.Color

        Dim ncolor_R, ncolor_G, ncolor_B As Integer

        ncolor_B = CInt(col.B \ 2)
        ncolor_G = CInt(col.G \ 2)
        ncolor_R = CInt(col.R \ 2)
        Return System.Drawing.Color.FromArgb(255, ncolor_R, ncolor_G, ncolor_B)

    End Function

    ''' <summary>
    ''' Maps z within zmin..zmax to one of 16 shades in palette col of g_selcolor by splitting the
    ''' range into 16 equal bands. With zmin 0, zmax 10 and z 3.3, Int(5.28) gives shade 5. z equal
    ''' to zmax gives 16, which is clamped to 15, and a zero-width range picks the middle shade, 8.
    ''' A bad palette index or an unfilled g_selcolor goes to the handler, which returns black.
    ''' </summary>
    Function set_colpattern(ByVal z As Double, ByVal zmin As Double, ByVal zmax As Double, ByVal col As Integer) As System.Drawing.Color
        'basic16colorの配列と色番号を入れれば、それをもとに色を返す関数

        Dim buf As Integer

        On Error GoTo L0

        If zmin = zmax Then
            buf = 8
        Else
            buf = CInt(Int(16 * (z - zmin) / (zmax - zmin)))
        End If
        ' In a single-line If, this Else If is a nested If, so the line clamps buf into 0..15 and
        ' values outside the range take the end shades.
        If buf > 15 Then buf = 15 Else If buf < 0 Then buf = 0
        Return g_selcolor(buf, col)
        Exit Function
L0:
        Return System.Drawing.Color.Black

    End Function
    Function set_halfcolpattern(ByVal z As Double, ByVal zmin As Double, ByVal zmax As Double, ByVal col As Integer) As System.Drawing.Color
        'basic16colorの配列と色番号を入れれば、それをもとに色を返す関数

        Dim buf As Integer

        On Error GoTo L0

        If zmin = zmax Then
            buf = 8
        Else
            buf = CInt(Int(16 * (z - zmin) / (zmax - zmin)))
        End If
        If buf > 15 Then buf = 15 Else If buf < 0 Then buf = 0
        Dim r, g, b As Integer
        ' Halves the shade's channels with /, and the implicit conversion to Integer rounds half
        ' to even, so 255 gives 128 and 127 gives 64. set_darkcolor uses \ and gives 127 and 63
        ' for the same inputs.
        r = g_selcolor(buf, col).R / 2
        g = g_selcolor(buf, col).G / 2
        b = g_selcolor(buf, col).B / 2

        Return System.Drawing.Color.FromArgb(r, g, b)
        Exit Function
L0:
        Return System.Drawing.Color.Black

    End Function

    '0-1の間の数字を面積比で変換
    Public Function stdto01(ByVal x As Double) As Double
        ' Clamps x to -2..2 and maps it linearly onto 0.2..1. x = 0 gives 0.6, x = 2 gives 1 and x
        ' = -2 gives 0.2, so the result never falls below 0.2.
        If x > 2 Then
            stdto01 = 1
        ElseIf x <= 2 And x >= -2 Then
            stdto01 = (x + 3) / 5
        Else
            stdto01 = 0.2
        End If
    End Function

    '■bluered
    '-1<z<1の数字を、それに対応するbluered3の色に割り当てる
    Public Function bluered(ByVal z As Double) As Integer

        ' Returns a packed color number whose high byte is red and low byte is blue, the layout
        ' int_to_color unpacks. Positive z up to 0.9 scales red, negative z down to -0.9 scales
        ' blue, and beyond 0.9 either way the channel saturates at 255. z = 0.45 gives
        ' Int(127.49...) = 127, so the result is 127 × 65536 = 8323072, and z = 0 gives 0, black.
        If z > 0.9 Then
            Return (&HFF0000)
        ElseIf z >= 0 Then
            Return CInt((Int(255 * z / 0.900001) * 256 * 256))
        ElseIf z >= -0.9 Then
            Return CInt((Int(255 * (-z / 0.900001))))
        Else
            Return (&HFF)
        End If
    End Function

    ''' <summary>
    ''' Keeps only the sign of z: full red in the packed layout for positive, full blue for
    ''' negative, and 0 for exactly zero.
    ''' </summary>
    Public Function bluered2(ByVal z As Double) As Integer

        If z > 0 Then
            Return &HFF0000
        ElseIf z < 0 Then
            Return (&HFF)
        Else
            Return 0
        End If
    End Function

    '■rainbow
    '0<z<1の数字を、それに対応するレインボーの色に割り当てるためのアルゴリズム
    Public Function rainbow(ByVal z As Double) As Integer
        ' Packs a rainbow color in the same red-high, blue-low layout. Going up from 0 the hue
        ' runs from magenta to blue at 0.2, cyan at 0.4, green at 0.6, yellow at 0.8 and red at
        ' 1.0. Magenta fades to black between -0.1 and 0 and red fades to black between 1.0 and
        ' 1.1; outside -0.1..1.1 the result is black. Each band rescales x to 0..1 across its
        ' width before scaling its one moving channel.
        Dim x As Double
        Dim buf As Double
        On Error GoTo L0
        x = z
        If x >= 1.1 Then
            buf = 0
        ElseIf x >= 1.0 Then
            x = (1.1 - x) / 0.1
            buf = Int(255 * Math.Abs(x)) * 256 * 256
        ElseIf x >= 0.8 Then
            x = (1.0 - x) / 0.2
            buf = &HFF0000 + Int(255 * Math.Abs(x)) * 256
        ElseIf x >= 0.6 Then
            ' For z = 0.7, x becomes (0.8 - 0.7) / 0.2 = 0.5, so red is Int(127.5) = 127 while
            ' green stays 255. The packed value is 127 × 65536 + &HFF00, a yellow-green.
            x = (0.8 - x) / 0.2
            buf = Int(255 * Math.Abs(1 - x)) * 256 * 256 + &HFF00
        ElseIf x >= 0.4 Then
            x = (0.6 - x) / 0.2
            buf = &HFF00 + Int(255 * Math.Abs(x))
        ElseIf x >= 0.2 Then
            x = (0.4 - x) / 0.2
            buf = Int(255 * Math.Abs(1 - x)) * 256 + &HFF
        ElseIf x >= 0.0 Then
            x = (0.2 - x) / 0.2
            buf = Int(255 * Math.Abs(x)) * 256 * 256 + &HFF
        ElseIf x >= -0.1 Then
            x = (-x) / 0.1
            buf = Int(255 * Math.Abs(1 - x)) * 256 * 256 + Int(255 * Math.Abs(1 - x))
        Else
            buf = 0
        End If
        Return CInt(buf)
        Exit Function
L0:
        Return 0 ''黒を返す

    End Function

    ''' <summary>
    ''' Uses the same bands as rainbow but first normalizes z into 0..1 over zmin..zmax and returns
    ''' a Color directly. A zero-width range uses 0.5, which gives (0, 255, 127). The three-argument
    ''' FromArgb sets red, green and blue at full opacity.
    ''' </summary>
    Public Function set_rainbow(ByVal z As Double, ByVal zmin As Double, ByVal zmax As Double) As System.Drawing.Color
        'basic16colorの配列と色番号を入れれば、それをもとに色を返す関数

        Dim x As Double
        Dim buf As Double
        Dim buf1 As System.Drawing.Color
        On Error GoTo L0

        If zmin = zmax Then
            x = 0.5
        Else
            x = (z - zmin) / (zmax - zmin)
        End If
        If x >= 1.1 Then
            buf1 = System.Drawing.Color.FromArgb(0, 0, 0)
        ElseIf x >= 1.0 Then
            x = (1.1 - x) / 0.1
            buf1 = System.Drawing.Color.FromArgb(Int(255 * Math.Abs(x)), 0, 0)
        ElseIf x >= 0.8 Then
            x = (1.0 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(255, Int(255 * Math.Abs(x)), 0)
        ElseIf x >= 0.6 Then
            x = (0.8 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(Int(255 * Math.Abs(1 - x)), 255, 0)
        ElseIf x >= 0.4 Then
            x = (0.6 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(0, 255, Int(255 * Math.Abs(x)))
        ElseIf x >= 0.2 Then
            x = (0.4 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(0, Int(255 * Math.Abs(1 - x)), 255)
        ElseIf x >= 0.0 Then
            x = (0.2 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(Int(255 * Math.Abs(x)), 0, 255)
        ElseIf x >= -0.1 Then
            x = (-x) / 0.1
            buf1 = System.Drawing.Color.FromArgb(Int(255 * Math.Abs(1 - x)), 0, Int(255 * Math.Abs(1 - x)))
        Else
            buf1 = System.Drawing.Color.FromArgb(0, 0, 0)
        End If
        Return buf1
        Exit Function
L0:
        Return System.Drawing.Color.Black

    End Function

    ''' <summary>
    ''' Works like set_rainbow, but every channel peaks at 128 instead of 255, giving the same hues
    ''' at about half brightness. The zero-width range case gives (0, 128, 64).
    ''' </summary>
    Public Function set_halfrainbow(ByVal z As Double, ByVal zmin As Double, ByVal zmax As Double) As System.Drawing.Color

        Dim x As Double
        Dim buf As Double
        Dim buf1 As System.Drawing.Color
        On Error GoTo L0

        If zmin = zmax Then x = 0.5 Else x = (z - zmin) / (zmax - zmin)

        If x >= 1.1 Then
            buf1 = System.Drawing.Color.FromArgb(0, 0, 0)
        ElseIf x >= 1.0 Then
            x = (1.1 - x) / 0.1
            buf1 = System.Drawing.Color.FromArgb(Int(128 * Math.Abs(x)), 0, 0)
        ElseIf x >= 0.8 Then
            x = (1.0 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(128, Int(128 * Math.Abs(x)), 0)
        ElseIf x >= 0.6 Then
            x = (0.8 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(Int(128 * Math.Abs(1 - x)), 128, 0)
        ElseIf x >= 0.4 Then
            x = (0.6 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(0, 128, Int(128 * Math.Abs(x)))
        ElseIf x >= 0.2 Then
            x = (0.4 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(0, Int(128 * Math.Abs(1 - x)), 128)
        ElseIf x >= 0.0 Then
            x = (0.2 - x) / 0.2
            buf1 = System.Drawing.Color.FromArgb(Int(128 * Math.Abs(x)), 0, 128)
        ElseIf x >= -0.1 Then
            x = (-x) / 0.1
            buf1 = System.Drawing.Color.FromArgb(Int(128 * Math.Abs(1 - x)), 0, Int(128 * Math.Abs(1 - x)))
        Else
            buf1 = System.Drawing.Color.FromArgb(0, 0, 0)
        End If

        Return buf1
        Exit Function
L0:
        Return System.Drawing.Color.Black
    End Function

    'インテガ－を色とトランスペアレンシーに変換するための関数
    '■int_to_tcolor
    'intに変換された色情報と色の透明度です、この色の透明度は0-1の間の値で
    '255を掛けてint化しておきます
    Public Function int_to_tcolor(ByVal c As Integer, ByVal tratio As Single) As System.Drawing.Color

        ' Unpacks a red-high, blue-low color number and adds an alpha of Int(255 × tratio). For c
        ' = &H804020 and tratio 0.5 the result has alpha 127 and channels 128, 64 and 32. A tratio
        ' outside 0..1, or a c outside 0..&HFFFFFF, yields a component outside 0..255, which
        ' FromArgb rejects with an exception.
        Dim r, g, b As Integer
        Dim col As Integer
        Dim a As Integer

        col = c
        a = Int(255 * tratio)
        r = CInt(col \ 65536)
        col = CInt(col Mod 65536)
        g = CInt(col \ 256)
        b = CInt(col Mod 256)

        Return System.Drawing.Color.FromArgb(a, r, g, b)

    End Function

    ''' <summary>
    ''' Unpacks the same layout, scales each channel by ratio and truncates, with full opacity, so
    ''' &amp;H804020 at ratio 0.5 gives (64, 32, 16). A ratio above 1 can push a channel past 255,
    ''' and FromArgb then throws.
    ''' </summary>
    Public Function int_to_color(ByVal c As Integer, ByVal ratio As Single) As System.Drawing.Color

        Dim r, g, b As Integer
        Dim col As Integer

        col = c
        r = CInt(Int((col \ 65536) * ratio))
        col = CInt(col Mod 65536)
        g = CInt(Int((col \ 256) * ratio))
        b = CInt(Int((col Mod 256) * ratio))

        Return System.Drawing.Color.FromArgb(255, r, g, b)

    End Function
    ''' <summary>
    ''' Packs R, G and B as R × 65536 + G × 256 + B and drops alpha. White gives 16777215, and
    ''' int_to_color(color_to_int(col), 1) returns col's channels at full opacity.
    ''' </summary>
    Public Function color_to_int(ByVal col As System.Drawing.Color) As Integer

        Dim r, g, b As Integer
        Dim tmpcol As Integer

        r = col.R
        g = col.G
        b = col.B
        tmpcol = r * 65536 + g * 256 + b

        Return tmpcol

    End Function

    '文字列stから sdivで区切られた文字列群を配列sfactにセット
    Public Sub get_line(ByVal st As String, ByVal sdiv As String, ByRef lineno As Integer, ByRef sfact() As String)
        ' Splits st at every occurrence of sdiv, matched case-insensitively, into sfact and sets
        ' lineno to the piece count. Empty pieces from adjacent or leading delimiters are skipped,
        ' so "a,,b," with "," gives "a" and "b" with lineno 2. sfact must already hold 100
        ' entries: at most 100 pieces are stored, and the 100th keeps the rest of the text,
        ' delimiters included.
        Dim nline As Integer
        Dim n, nm, l As Integer
        Dim st1 As String
        Dim w As String

        w = st

        nline = 0
        l = Len(sdiv)

        n = InStr(1, w, sdiv, CompareMethod.Text)
        Do While n > 0 And nline < 99
            st1 = SLeft(w, CInt(n - 1))
            If st1 <> "" Then
                sfact(nline) = st1
                nline = nline + 1
            End If
            ' Drops the piece and the whole delimiter, which may be longer than one character,
            ' then searches the shortened text from its start.
            w = SRight(w, CInt(Len(w) - n - (l - 1)))
            n = InStr(1, w, sdiv, CompareMethod.Text)
        Loop
        If w <> "" And nline < 100 Then
            sfact(nline) = w
            nline = nline + 1
        End If
        lineno = nline
        ' Shrinks sfact to exactly lineno entries and keeps their values. When nothing was stored,
        ' the upper bound becomes -1 and the array is empty.
        ReDim Preserve sfact(lineno - 1)

    End Sub

    ''' <summary>
    ''' Returns 1 when st holds different numbers of ( and ), and 0 when the counts match. Order is
    ''' not checked, so ")(" passes.
    ''' </summary>
    Public Function chk_paren(ByVal st As String) As Integer
        Dim n, p As Integer
        Dim i As Integer
        Dim np(1) As Integer
        Dim stp(1) As String

        stp(0) = "("
        stp(1) = ")"

        For i = 0 To 1
            np(i) = 0
            n = InStr(1, st, stp(i), CompareMethod.Text)
            Do While n > 0
                np(i) = np(i) + 1
                n = InStr(n + 1, st, stp(i), CompareMethod.Text)
            Loop
        Next i

        '   (と）の数が一致していなければエラー
        If np(0) <> np(1) Then
            chk_paren = 1
        Else
            chk_paren = 0
        End If
    End Function

    '   パーレンの全てのペアの中で もっとも内部のものの開始点をもとめる
    '   無ければ　0を返す
    Public Function inparen(ByVal st As String) As Integer
        ' Returns the position of the ) that closes the first ( in st. It walks from one
        ' parenthesis to the next, raising a depth count at each ( and lowering it at each ),
        ' until the count reaches 0. In "a(b(c)d)" it steps through positions 2, 4, 6 and 8 with
        ' depths 1, 2, 1 and 0, and returns 8. A string with no (, or whose first ( is never
        ' closed, gives 0.
        Dim sta, sto As String
        Dim n, n1, n2 As Integer
        Dim ncount As Integer

        sta = "("
        sto = ")"

        n = InStr(1, st, sta, CompareMethod.Text)
        ncount = 1
        Do While n > 0
            n1 = InStr(n + 1, st, sta, CompareMethod.Text)
            n2 = InStr(n + 1, st, sto, CompareMethod.Text)
            If n1 = 0 And n2 > 0 Then
                n = n2
                ncount = ncount - 1
            ElseIf n2 = 0 And n1 > 0 Then
                n = n1
                ncount = ncount + 1
            ElseIf n1 < n2 And n1 > 0 Then
                n = n1
                ncount = ncount + 1
            ElseIf n2 < n1 And n2 > 0 Then
                n = n2
                ncount = ncount - 1
            Else
                n = 0
                ncount = 0
            End If
            If ncount = 0 Then Exit Do
        Loop
        inparen = n

    End Function

    '   st=  #から始まるコメントを取り除く
    Public Function delcomment(ByVal st As String) As String
        ' Cuts st at the first #, so a # inside quoted text also starts the comment. Text without
        ' # comes back unchanged.
        Dim n As Integer
        n = InStr(1, st, "#", CompareMethod.Text)
        If n > 0 Then
            Return SLeft(st, CInt(n - 1))
        Else
            Return st
        End If
    End Function

    '0-(nmax-1)の数字からp個をランダムに発生させて、それをrndno()にセット
    Public Function set_nrand(ByVal p As Integer, ByVal nmax As Integer, ByRef rndno() As Integer) As Integer
        ' Fills rndno(0..p-1) with p distinct integers from 0 to nmax - 1, drawing again with Rnd
        ' whenever a value repeats an earlier one, and returns 0. p must not exceed nmax, or no
        ' unused value remains and the redraw loop does not end. An index past rndno's bounds goes
        ' to the handler, which sets g_message and returns 1.
        Dim i, n, w, ncheck As Integer

        On Error GoTo L3

        For n = 0 To p - 1
            w = CInt(Int(nmax * Rnd()))
            Do
                ncheck = 0
                For i = 0 To n - 1
                    If rndno(i) = w Then
                        ncheck = 1
                        Exit For
                    End If
                Next i
                If ncheck = 1 Then
                    w = CInt(Int(nmax * Rnd()))
                Else
                    Exit Do
                End If
            Loop
            rndno(n) = w
        Next n
        set_nrand = 0
        Exit Function

L3:     '   エラーが発生した時
        g_message = "乱数設定に問題があります。(set_nrand)"
        set_nrand = 1

    End Function

    ''' <summary>
    ''' Picks a format string that keeps about six significant digits. 123.456 falls in the 100 band
    ''' and gets "0.000", 12345.6 gets "0.0" and 0.05 gets "0.0000000". From 100000 upward no
    ''' decimals are shown.
    ''' </summary>
    Public Function cformat(ByVal x As Double) As String
        Dim y As Double

        y = Math.Abs(x)

        If y >= 100000 Then
            cformat = "0"
        ElseIf y >= 10000 Then
            cformat = "0.0"
        ElseIf y >= 1000 Then
            cformat = "0.00"
        ElseIf y >= 100 Then
            cformat = "0.000"
        ElseIf y >= 10 Then
            cformat = "0.0000"
        ElseIf y >= 1 Then
            cformat = "0.00000"
        ElseIf y >= 0.1 Then
            cformat = "0.000000"
        Else
            cformat = "0.0000000"
        End If

    End Function

    Public Function change_color(ByVal st As String) As String
        'st内で色を指定している場合にhｔの色指定に変換
        '変換前の色は"black ","blue","cyan","green","magenta",
        '"red","white","yellow"
        Dim color1() As String
        Dim color16() As String
        Dim i As Integer

        ReDim color1(7)
        ReDim color16(7)

        ' Rewrites color words in st as hexadecimal literals. An st equal to BLACK in any case, or
        ' one beginning with STRING or PRINT, is returned untouched. Otherwise each of the eight
        ' names is replaced through change_string, case-insensitively and wherever it occurs,
        ' including inside longer words.
        If st = "BLACK" Then
            Return st
        End If

        If UCase(SLeft(st, 6)) = "STRING" Or UCase(SLeft(st, 5)) = "PRINT" Then
            Return st
        End If

        color1(0) = "BLACK"
        color16(0) = "&H000000"
        color1(1) = "BLUE"
        color16(1) = "&H0000FF"
        color1(2) = "GREEN"
        color16(2) = "&H00FF00"
        color1(3) = "CYAN"
        color16(3) = "&H00FFFF"
        color1(4) = "RED"
        color16(4) = "&HFF0000"
        color1(5) = "MAGENTA"
        color16(5) = "&HFF00FF"
        color1(6) = "YELLOW"
        color16(6) = "&HFFFF00"
        color1(7) = "WHITE"
        color16(7) = "&HFFFFFF"

        ' None of the hex texts contains a later color name, so the order of these replacements
        ' does not change the result.
        For i = 0 To 7
            st = change_string(st, color1(i), color16(i))
        Next

        Return st
    End Function

    '文字列 str内の文字列 s1 を no番目以降で検索し、
    '先頭に一致した位置を返す
    Public Function instr_asta_new(ByVal no As Integer, ByVal str As String, ByVal s1 As String, ByVal swild As String, ByVal nasta As Integer) As Integer
        ' Finds s1 in str from position no, where s1 may contain the wildcard swild standing for
        ' up to nasta characters; without swild this is a plain case-insensitive InStr. Otherwise
        ' s1 is split at its first swild into a prefix and a suffix. The prefix is found from no,
        ' then the suffix is sought in the next nasta + Len(suffix) characters. On success the
        ' prefix start is returned and g_wild gets the text between; on failure it returns 0 and
        ' an empty g_wild.
        Dim n, ns, nsl, nsr As Integer
        Dim s11, s12, sw As String
        Dim nleng As Integer

        nleng = Len(swild)
        ns = InStr(1, s1, swild, CompareMethod.Text)
        If ns = 0 Then
            g_wild = ""
            Return InStr(no, str, s1, CompareMethod.Text)
        Else
            ns = InStr(1, s1, swild, CompareMethod.Text)
            s11 = SLeft(s1, CInt(ns - 1))
            s12 = SRight(s1, CInt(Len(s1) - ns - nleng + 1))
            If s11 = "" Then
                nsl = no
            Else
                nsl = InStr(no, str, s11, CompareMethod.Text)
            End If
            If nsl = 0 Then
                g_wild = ""
                Return (0)
            Else
                ' With str "abcXYdef", s1 "abc*def", swild "*", nasta 3 and no 1, the prefix "abc"
                ' is found at 1 and the window is "XYdef". The suffix sits at 3 in it, so g_wild
                ' becomes "XY" and 1 is returned. Only the first prefix occurrence is tried, so a
                ' suffix outside its window gives 0 even if a later prefix would match.
                sw = Mid(str, CInt(nsl + Len(s11)), CInt(nasta + Len(s12)))
                If s12 = "" Then
                    ' With no suffix, the wildcard takes the next nasta characters, or fewer near
                    ' the end of str.
                    g_wild = SLeft(sw, CInt(nasta))
                    nsr = Len(sw)
                    Return nsl
                Else
                    n = InStr(1, sw, s12, CompareMethod.Text)
                    If n > 0 Then
                        nsr = CInt(n - 1 + Len(s12) + Len(s11))
                        g_wild = SLeft(sw, CInt(n - 1))
                        Return nsl
                    Else
                        g_wild = ""
                        Return 0
                    End If
                End If
            End If
        End If

    End Function

    'strとs1がs1内のswildにnasta文字列を追加した結果にマッチしているか調べる
    Public Function eq_asta(ByVal str As String, ByVal s1 As String, ByVal swild As String, ByVal nasta As Integer) As Boolean
        ' Tests whether the whole of str matches s1, with swild standing for 0 to nasta
        ' characters. Without swild this is a case-insensitive equality, and g_wild becomes str on
        ' a match. Otherwise str must begin with the text before swild and end with the text after
        ' it, and the part between must be 0 to nasta characters long; that part goes into g_wild.
        Dim st, n, ns, nsl, nsr As Integer
        Dim s11, s12, s2 As String
        Dim nstart, nleng As Integer

        nleng = Len(swild)
        ns = InStr(1, s1, swild, CompareMethod.Text)
        If ns = 0 Then
            If str = s1 Then
                g_wild = str
                Return True
            Else
                g_wild = ""
                Return False
            End If
        Else
            ns = InStr(1, s1, swild, CompareMethod.Text)
            s11 = SLeft(s1, CInt(ns - 1))
            s12 = SRight(s1, CInt(Len(s1) - ns - nleng + 1))
            If SLeft(str, CInt(Len(s11))) = s11 And SRight(str, CInt(Len(s12))) = s12 Then
                ' "abXYcd" against "ab*cd" with nasta 2 leaves a middle of length 2, so the result
                ' is True with g_wild "XY"; with nasta 1 it is False. The >= 0 test rejects
                ' overlapping ends: "abc" against "ab*bc" matches both ends but leaves -1
                ' characters, so it fails.
                If Len(str) - Len(s11) - Len(s12) >= 0 And Len(str) - Len(s11) - Len(s12) <= nasta Then
                    ' ns is the wildcard's position in s1, which equals Len(prefix) + 1, so it is
                    ' also where the middle part starts in str.
                    g_wild = Mid(str, ns, CInt(Len(str) - Len(s11) - Len(s12)))
                    Return True
                Else
                    g_wild = ""
                    Return False
                End If
            Else
                g_wild = ""
                Return False
            End If
        End If
    End Function

    '入力データのrowの数とcolの数を求め、それをセットする関数
    Public Sub get_row_col(ByRef buff As String, ByRef row As Integer, ByRef col As Integer)
        ' Counts rows as the number of CR characters plus one, and columns as the largest number
        ' of tabs in any line plus one, writing both to row and col. A trailing line break
        ' therefore adds an empty last row, which get_row_col2 avoids. The LF of a CR LF pair
        ' starts the next segment but is not a tab, so it does not change the counts. On error,
        ' row and col keep their old values.
        Dim i, n, nrow, ncol As Integer
        Dim nd, nt As Integer
        Dim ndm As Integer

        On Error GoTo L3

        ndm = Len(buff)
        nrow = 1
        ncol = 1
        nd = 1
        Do
            nt = InStr(nd, buff, vbCr, CompareMethod.Text)
            If nt = 0 Then
                i = 1
                For n = nd To ndm
                    If Mid(buff, n, 1) = vbTab Then i = i + 1
                Next n
                If ncol < i Then ncol = i
                Exit Do
            End If
            nrow = nrow + 1
            i = 1
            For n = nd To nt - 1
                If Mid(buff, n, 1) = vbTab Then i = i + 1
            Next n
            If ncol < i Then ncol = i
            nd = nt + 1
        Loop

        row = nrow
        col = ncol
        Exit Sub

L3:     '   エラーが発生した時
        Return

    End Sub
    ''' <summary>
    ''' Gives the same counts as get_row_col after removing one trailing break (CR LF when the text
    ''' contains CR LF anywhere, CR otherwise), so "a TAB b CR LF c CR LF" gives 2 rows and 2
    ''' columns. Returns 0, or 1 on error. buff is ByRef, so the caller's text loses that final
    ''' break, and set_copydata adds it back before splitting.
    ''' </summary>
    Public Function get_row_col2(ByRef buff As String, ByRef row As Integer, ByRef col As Integer) As Integer
        Dim i, n, nrow, ncol, ncount As Integer
        Dim nd, nt As Integer
        Dim ndm As Integer
        Dim ntab As Integer = 0
        Dim st As String
        Dim nm As Integer

        On Error GoTo L3

        'buffに改行を改行コードに含まれないようにする
        If Not (InStr(1, buff, vbCrLf, CompareMethod.Text) = 0) Then
            st = vbCrLf
            nm = 2
        Else
            st = vbCr
            nm = 1
        End If
        Dim cutst As String
        cutst = Microsoft.VisualBasic.Right(buff, nm)
        If cutst = st Then
            If nm = 1 Then
                buff = Microsoft.VisualBasic.Left(buff, Len(buff) - 1)
            Else
                buff = Microsoft.VisualBasic.Left(buff, Len(buff) - 2)
            End If
        End If

        ndm = Len(buff)
        nrow = 1
        ncol = 1
        ncount = 0
        nd = 1
        Do
            nt = InStr(nd, buff, vbCr, CompareMethod.Text)
            If nt = 0 Then
                i = 1
                For n = nd To ndm
                    If Mid(buff, n, 1) = vbTab Then i = i + 1
                Next n
                If ncol < i Then
                    ncol = i
                    ncount = ncount + 1
                End If
                Exit Do
            End If
            nrow = nrow + 1
            i = 1
            For n = nd To nt - 1
                If Mid(buff, n, 1) = vbTab Then i = i + 1
            Next n
            If ncol < i Then
                ncol = i
                ncount = ncount + 1
            End If
            nd = nt + 1
        Loop


        row = nrow
        col = ncol

        Return 0
        Exit Function

L3:     '   エラーが発生した時
        Return 1
    End Function

    ' st内にアポストロフィ ' が奇数個含まれていたらエラー
    Public Function chk_apostodd(ByVal st As String) As Integer
        ' Counts apostrophes in st by cutting the text after each one. An even count, zero
        ' included, is returned. An odd count falls through into the L0 block, which sets
        ' g_message and returns -1, as any error also does; "it's 'x'" holds three and gives -1.
        Dim i, n As Integer

        On Error GoTo L0

        n = 0
        i = InStr(1, st, "'", CompareMethod.Text)
        Do Until i = 0
            n = n + 1
            st = Mid(st, CInt(i + 1))
            i = InStr(1, st, "'", CompareMethod.Text)
        Loop

        If n Mod 2 <> 1 Then
            chk_apostodd = n
            Exit Function
        End If

L0:
        '   エラーが発生した時
        g_message = "文字列内に ' が奇数個含まれています。"
        chk_apostodd = -1

    End Function

    ''' <summary>
    ''' Numeric input is rewritten through Val and Format with an empty format, which gives the
    ''' general number text, so "007" becomes "7". Anything else is returned unchanged, converted to
    ''' String.
    ''' </summary>
    Public Function numstr(ByVal obj1 As Object) As String
        Dim buf As String
        If IsNumeric(obj1) Then
            numstr = Format(Val(obj1), "")
        Else
            numstr = obj1
        End If
    End Function

    '全角文字が入っていたらtrue
    '半角のみの時はfalse
    Public Function zencheck(ByVal st As String) As Boolean

        ' Returns True only when converting st to narrow width changes its LenGB width. That
        ' happens when st holds a wide character that has a narrow form; wide characters without
        ' one leave the width unchanged and give False.
        If LenGB(st) <> LenGB(StrConv(st, VbStrConv.Narrow)) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Accepts st only when it is a non-negative number written exactly as Format would print it.
    ''' "12" passes, while "012", "1.50", "+3", " 12" and "-3" fail.
    ''' </summary>
    Public Function numcheck(ByVal st As String) As Boolean

        If IsNumeric(st) Then
            If Val(st) < 0 Then
                Return (False)
            End If
            Dim sval As String = Format(Val(st), "")
            If sval = st And LenGB(sval) = LenGB(st) Then
                Return True
            Else
                Return False
            End If
        Else
            Return (False)
        End If

    End Function

    'st内の^^delimiter^^を取り除く
    Public Function delniko(ByVal st As String) As String
        ' Removes each "^^" together with the two characters that follow it, four characters in
        ' all, so "x^^ab y" becomes "x y". The search resumes at the cut point, where the
        ' remaining text now starts.
        Dim wst, w1, w2 As String
        Dim n As Integer

        wst = st
        n = InStr(1, st, "^^", CompareMethod.Text)
        Do While (n > 0)
            w1 = SLeft(wst, CInt(n - 1))
            w2 = SRight(wst, CInt(Len(wst) - n - 3))
            wst = w1 & w2
            n = InStr(n, wst, "^^", CompareMethod.Text)
        Loop
        Return wst

    End Function

    '   数値のn桁め以下を四捨五入
    Public Function round(ByVal x As Double, ByVal n As Double) As Double
        ' Adds half a unit of the n-th decimal place and then takes Int before scaling back, so
        ' halves round up. For x = 1.236 and n = 2: (1.236 + 0.005) * 100 = 124.1, so the result
        ' is 1.24. Ties on a negative x go toward plus infinity. Any error returns the sentinel
        ' -9.99999999E+99.
        Dim r As Double

        On Error GoTo L0
        '   10のマイナスn乗の半分
        r = 0.5 * 10 ^ -n
        '   四捨五入
        x = Int((x + r) * (10 ^ n))

        ' The division back by 10 ^ n is done in binary floating point, so the result is the
        ' nearest Double to the rounded decimal, which is not always exactly that decimal.
        Return x / (10 ^ n)


L0:
        '   エラーが発生した時
        Return -9.99999999E+99

    End Function

End Module
