' Handles the MDI parent window's startup and most of its menu clicks. On load it stores itself in
' the global g_frmMDIAnalysis, sets shared defaults such as colors, a tolerance, a significance
' level, flags and a number format, and creates the grid editor and title windows. Almost every
' menu handler follows one pattern: if the matching global form variable already holds an
' instance, that instance is disposed, and then a newly constructed form is stored in the same
' global, so each global references at most one window. The grid, text and graphic editor items do
' nothing when their menu item is already checked. Two help items first fill shared result
' buffers, text through resprint and a grid through g_resgriddata, and only then create the result
' window.
Option Strict Off
Option Explicit On
Partial Friend Class frmMDIAnalysis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delegates to the Click handler, so both entry points cascade the MDI children. It has no
    ''' Handles clause, so it runs only when called explicitly or attached with AddHandler.
    ''' </summary>
    Public Sub M_W_Cascade_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        M_W_Cascade_Click(eventSender, eventArgs)
    End Sub
    ''' <summary>
    ''' Arranges the MDI children through the global g_frmMDIAnalysis rather than Me. That global is
    ''' assigned in the Load handler, so calling this before Load has run would dereference Nothing
    ''' and throw.
    ''' </summary>
    Public Sub M_W_Cascade_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        g_frmMDIAnalysis.LayoutMdi(MdiLayout.Cascade)
    End Sub
    '************************************************************************
    '*  機能      : MDI 親フォームが表示された時のイベントプロシージャー     *
    '*            :                                                          *
    '*  返り値    : なし                                                     *
    '*  機能説明  : 初期化を行う                                             *
    '*  備考      : なし                                                     *
    '************************************************************************
    Private Sub frmMDIAnalysis_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The instance is published through the global before anything else runs. This lets the
        ' later steps here, including the constructors of the editor and title windows, already
        ' reach the MDI parent through g_frmMDIAnalysis.
        g_frmMDIAnalysis = Me
        Call set_gcolor() '初期設定
        Call reset_gcolor() '初期設定
        g_currentpattern = 0
        g_currentselcolor = 9
        ' 10 ^ -12 is evaluated as a Double, giving 1E-12. With Option Strict Off it is assigned
        ' without an explicit conversion.
        g_err0 = 10 ^ -12
        ' g_crlf holds the two-character carriage-return plus line-feed pair used when building
        ' multi-line text.
        g_crlf = vbCrLf
        gs_sigvalue = 0.05
        gs_Yates = 1
        gs_Tie = 1
        gs_pvarnumber = 0 '偏相関係数計算のときの変数の数
        gs_sethidden = 0
        ' gr_buttonmode starts at 0. M_O_Graphic_Click resets it to this same value before
        ' rebuilding the graphic editor, so a new editor always starts from the startup value.
        gr_buttonmode = 0
        ' The shared result text starts empty, and automatic decimal handling for result grids
        ' starts switched on.
        g_restextdata = ""
        g_resgridautodecimal = True
        ' The grid editor is created here at startup. As a result, g_frmGridEdit is already
        ' non-Nothing the first time M_O_Grid_Click runs, and that handler disposes this instance
        ' before making its own.
        g_frmGridEdit = New frmGridEdit
        ' The width is set one pixel above the form's minimum width and the height is left as
        ' designed, whereas M_O_Grid_Click sets a fixed 560 by 250.
        g_frmGridEdit.Width = g_frmGridEdit.MinimumSize.Width + 1
        ' g_dec holds a four-decimal format string; formatting 3.14159 with it gives 3.1416.
        g_dec = "0.0000"
        g_rowcoldisp = 1
        g_editaddmode = 0
        g_stResetMode = 0
        ' The title window is constructed last, after every shared default above has been
        ' assigned.
        g_frmTitle = New frmTitle
    End Sub

    ''' <summary>
    ''' The grid editor is rebuilt only when its menu item is not already checked. Clicking the
    ''' active mode therefore leaves the open editor untouched instead of disposing it.
    ''' </summary>
    Private Sub M_O_Grid_Click(sender As Object, e As EventArgs) Handles M_O_Grid.Click
        If M_O_Grid.Checked = True Then Exit Sub
        ' Any existing grid editor is disposed before the global is replaced, including the one
        ' created in Load, so only one instance stays referenced.
        If Not IsNothing(g_frmGridEdit) Then
            g_frmGridEdit.Dispose()
        End If
        g_frmGridEdit = New frmGridEdit
        ' A fixed 560 by 250 size is set here, unlike the minimum-plus-one width used at startup.
        g_frmGridEdit.Width = 560
        g_frmGridEdit.Height = 250
        ' Calls the new editor's own New menu handler directly, passing its M_F_New item as the
        ' sender. The fresh editor therefore goes through the same code path as when that menu
        ' item is chosen.
        g_frmGridEdit.M_F_New_Click(g_frmGridEdit.M_F_New, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Uses the same early exit as the grid item: nothing happens if the text item is already
    ''' checked. Unlike the grid path, no size is set and no New handler is invoked on the new form.
    ''' </summary>
    Private Sub M_O_Text_Click(sender As Object, e As EventArgs) Handles M_O_Text.Click
        If M_O_Text.Checked = True Then Exit Sub
        If Not IsNothing(g_frmTextEdit) Then
            g_frmTextEdit.Dispose()
        End If
        g_frmTextEdit = New frmTextEdit
    End Sub

    ''' <summary>
    ''' End stops the program at once. Form closing events are not raised, and no code after this
    ''' point runs.
    ''' </summary>
    Private Sub M_O_eXit_Click(sender As Object, e As EventArgs) Handles M_O_eXit.Click
        End
    End Sub

    ''' <summary>
    ''' Single-line form of the dispose-then-recreate pattern. IsNothing guards the Dispose call, so
    ''' on the first click, when the global is still empty, the handler just constructs the form.
    ''' </summary>
    Private Sub M_A_E_SocDM_Click(sender As Object, e As EventArgs) Handles M_A_E_SocDM.Click
        If Not IsNothing(g_frmSocDM) Then g_frmSocDM.Dispose()
        g_frmSocDM = New frmSocDM
    End Sub

    ''' <summary>
    ''' Like the tool items that follow, this handler never calls Show. It only disposes any
    ''' previous instance and assigns the newly constructed form to its global.
    ''' </summary>
    Public Sub M_A_Correct_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_Correct.Click
        If Not IsNothing(g_frmCorrect) Then
            g_frmCorrect.Dispose()
        End If
        g_frmCorrect = New frmCorrect
    End Sub

    Public Sub M_A_Kengaku_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_Kengaku.Click
        If Not IsNothing(g_frmKengaku) Then
            g_frmKengaku.Dispose()
        End If
        g_frmKengaku = New frmKengaku
    End Sub

    Public Sub M_A_O_DEA_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_O_DEA.Click
        If Not IsNothing(g_frmDEA) Then
            g_frmDEA.Dispose()
        End If
        g_frmDEA = New frmDEA
    End Sub

    Public Sub M_A_O_Queue_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_O_Queue.Click
        If Not IsNothing(g_frmQueue) Then
            g_frmQueue.Dispose()
        End If
        g_frmQueue = New frmQueue
    End Sub

    ''' <summary>
    ''' The C1 to C3 and Q1 to Q7 items each use their own global. Opening one test window never
    ''' disposes another; only clicking the same item again replaces its window.
    ''' </summary>
    Public Sub M_A_S_C_C1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_C_C1.Click
        If Not IsNothing(g_frmSt_C1) Then
            g_frmSt_C1.Dispose()
        End If
        g_frmSt_C1 = New frmSt_C1
    End Sub

    Public Sub M_A_S_C_C2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_C_C2.Click
        If Not IsNothing(g_frmSt_C2) Then
            g_frmSt_C2.Dispose()
        End If
        g_frmSt_C2 = New frmSt_C2
    End Sub

    Public Sub M_A_S_C_C3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_C_C3.Click
        If Not IsNothing(g_frmSt_C3) Then
            g_frmSt_C3.Dispose()
        End If
        g_frmSt_C3 = New frmSt_C3
    End Sub

    ''' <summary>
    ''' The category menu item and the quantitative menu item keep separate globals,
    ''' g_frmSt_Category and g_frmSt_Quant. Both are independent of the numbered test windows.
    ''' </summary>
    Public Sub M_A_S_C_Menu_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_C_Menu.Click
        If Not IsNothing(g_frmSt_Category) Then
            g_frmSt_Category.Dispose()
        End If
        g_frmSt_Category = New frmSt_Category
    End Sub

    Public Sub M_A_S_CBase_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_CBase.Click
        If Not IsNothing(g_frmSt_CBase) Then
            g_frmSt_CBase.Dispose()
        End If
        g_frmSt_CBase = New frmSt_CBase
    End Sub

    Public Sub M_A_S_Correl_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Correl.Click
        If Not IsNothing(g_frmSt_Correl) Then
            g_frmSt_Correl.Dispose()
        End If
        g_frmSt_Correl = New frmSt_Correl
    End Sub

    Public Sub M_A_S_Num_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Num.Click
        If Not IsNothing(g_frmSt_Num) Then
            g_frmSt_Num.Dispose()
        End If
        g_frmSt_Num = New frmSt_Num
    End Sub

    Public Sub M_A_S_Q_Ftest_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Ftest.Click
        If Not IsNothing(g_frmSt_Ftest) Then
            g_frmSt_Ftest.Dispose()
        End If
        g_frmSt_Ftest = New frmSt_Ftest
    End Sub

    Public Sub M_A_S_Q_Menu_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Menu.Click
        If Not IsNothing(g_frmSt_Quant) Then
            g_frmSt_Quant.Dispose()
        End If
        g_frmSt_Quant = New frmSt_Quant
    End Sub

    Public Sub M_A_S_Q_Q1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Q1.Click
        If Not IsNothing(g_frmSt_Q1) Then
            g_frmSt_Q1.Dispose()
        End If
        g_frmSt_Q1 = New frmSt_Q1
    End Sub

    Public Sub M_A_S_Q_Q2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Q2.Click
        If Not IsNothing(g_frmSt_Q2) Then
            g_frmSt_Q2.Dispose()
        End If
        g_frmSt_Q2 = New frmSt_Q2
    End Sub

    Public Sub M_A_S_Q_Q3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Q3.Click
        If Not IsNothing(g_frmSt_Q3) Then
            g_frmSt_Q3.Dispose()
        End If
        g_frmSt_Q3 = New frmSt_Q3
    End Sub

    Public Sub M_A_S_Q_Q4_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Q4.Click
        If Not IsNothing(g_frmSt_Q4) Then
            g_frmSt_Q4.Dispose()
        End If
        g_frmSt_Q4 = New frmSt_Q4
    End Sub

    Public Sub M_A_S_Q_Q5_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Q5.Click
        If Not IsNothing(g_frmSt_Q5) Then
            g_frmSt_Q5.Dispose()
        End If
        g_frmSt_Q5 = New frmSt_Q5
    End Sub

    Public Sub M_A_S_Q_Q6_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Q6.Click
        If Not IsNothing(g_frmSt_Q6) Then
            g_frmSt_Q6.Dispose()
        End If
        g_frmSt_Q6 = New frmSt_Q6
    End Sub

    Public Sub M_A_S_Q_Q7_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_Q_Q7.Click
        If Not IsNothing(g_frmSt_Q7) Then
            g_frmSt_Q7.Dispose()
        End If
        g_frmSt_Q7 = New frmSt_Q7
    End Sub

    Public Sub M_A_S_QBase_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_S_QBase.Click
        If Not IsNothing(g_frmSt_QBase) Then
            g_frmSt_QBase.Dispose()
        End If
        g_frmSt_QBase = New frmSt_QBase
    End Sub

    ''' <summary>
    ''' The ISM, Dematel and KSIM handlers each touch only their own global, so these three windows
    ''' do not replace one another.
    ''' </summary>
    Public Sub M_A_E_ISM_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_E_ISM.Click
        If Not IsNothing(g_frmISM) Then
            g_frmISM.Dispose()
        End If
        g_frmISM = New frmISM
    End Sub

    Private Sub M_A_E_Dematel_Click(sender As Object, e As EventArgs) Handles M_A_E_Dematel.Click
        If Not IsNothing(g_frmDematel) Then
            g_frmDematel.Dispose()
        End If
        g_frmDematel = New frmDematel
    End Sub

    Public Sub M_A_E_KSIM_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_E_KSIM.Click
        If Not IsNothing(g_frmKSIM) Then
            g_frmKSIM.Dispose()
        End If
        g_frmKSIM = New frmKSIM
    End Sub

    Public Sub M_A_O_LP_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_A_O_LP.Click
        If Not IsNothing(g_frmLinear) Then
            g_frmLinear.Dispose()
        End If
        g_frmLinear = New frmLinear
    End Sub

    ''' <summary>
    ''' MLP uses g_frmMLinear, a different global from the g_frmLinear used by the LP item, so both
    ''' windows can exist at the same time.
    ''' </summary>
    Private Sub M_A_O_MLP_Click(sender As Object, e As EventArgs) Handles M_A_O_MLP.Click
        If Not IsNothing(g_frmMLinear) Then
            g_frmMLinear.Dispose()
        End If
        g_frmMLinear = New frmMLinear
    End Sub

    Private Sub M_A_O_Inventory_Click(sender As Object, e As EventArgs) Handles M_A_O_Inventory.Click
        If Not IsNothing(g_frmInventory) Then
            g_frmInventory.Dispose()
        End If
        g_frmInventory = New frmInventory
    End Sub

    Private Sub M_O_Graphic_Click(sender As Object, e As EventArgs) Handles M_O_Graphic.Click

        ' Exits early when the graphic item is already checked, the same rule as for the grid and
        ' text items.
        If M_O_Graphic.Checked = True Then Exit Sub
        ' Reset before the new editor is constructed, so gr_buttonmode already holds 0 while
        ' construction runs, regardless of what the previous editor left in it.
        gr_buttonmode = 0
        If Not IsNothing(g_frmGraphEdit) Then
            g_frmGraphEdit.Dispose()
        End If
        g_frmGraphEdit = New frmGraphEdit
    End Sub

    Private Sub M_H_Ackn_Click(sender As Object, e As EventArgs) Handles M_H_Ackn.Click

        ' Builds the acknowledgements text by passing each line to resprint in order. Only after
        ' every line has been passed does the handler set the caption and create the result text
        ' window.
        Dim mes As String

        mes = "このプログラムを作るに当たり、以下の本の内容とデータを参考にさせていただきました。"
        Call resprint(mes)
        mes = "著者の方々に心より感謝致します。"
        Call resprint(mes)
        mes = " 1) 宮沢健一編, 産業連関分析入門, 日本経済新聞社, 1991."
        Call resprint(mes)
        mes = " 2) 椹木義一他編, 参加型システムズ・アプローチ, 日刊工業新聞社, 1981."
        Call resprint(mes)
        mes = " 3) 藤田恒夫, 原田雅顕, 決定分析入門, 共立出版, 1989."
        Call resprint(mes)
        mes = " 4) 利根薫, ゲーム感覚意思決定法－ＡＨＰ入門－, 日科技連出版, 1986."
        Call resprint(mes)
        mes = " 5) 三根久, オペレーションズ・リサーチ上下, 朝倉書店, 1974, 1976."
        Call resprint(mes)
        mes = " 6) 丹後俊郎, 古川俊之監修, 医学への統計学, 朝倉書店, 1983."
        Call resprint(mes)
        mes = " 7) 篠崎壽夫・松下祐輔編, 工学のための応用数値算法入門（上下）, コロナ社, 1986."
        Call resprint(mes)
        mes = " 8) 脇本和昌・垂水共之・田中豊編, パソコン統計解析ハンドブックⅠ基礎統計編, 共立出版, 1984."
        Call resprint(mes)
        mes = " 9) 森雅夫, 森戸晋, 鈴木久敏, 山本芳嗣, オペレーションズリサーチⅠ,Ⅱ, 朝倉書店, 1991."
        Call resprint(mes)
        mes = "10) 柳川堯, 新統計学シリーズ９ ノンパラメトリック法, 培風館, 1982."
        Call resprint(mes)
        mes = "11) 白旗慎吾編, パソコン統計解析ハンドブックⅣ ノンパラメトリック編, 共立出版, 1987."
        Call resprint(mes)
        mes = "12) 刀根薫, 経営効率性の測定と改善 －包絡分析法DEA による－, 日科技連出版社, 1993."
        Call resprint(mes)
        mes = "13) 丹後俊郎, 新版医学への統計学, 朝倉書店, 1993."
        Call resprint(mes)
        mes = "14) 河口至商, 多変量解析入門Ⅰ,Ⅱ, 森北出版, 1978."
        Call resprint(mes)
        mes = "15) 田中豊, 垂水共之編, Windows 版 統計解析ハンドブック 多変量解析, 共立出版社, 1995."
        Call resprint(mes)
        mes = "16) 田中豊, 脇本和昌, 多変量統計解析法, 現代数学社, 1983."
        Call resprint(mes)
        mes = "17) 木下栄蔵, わかりやすい意思決定論入門, 近代科学社, 1996."
        Call resprint(mes)
        mes = "18) 高橋玲子他, 上田太一郎監修, Excelで学ぶ時系列分析と予測, オーム社, 2006."
        Call resprint(mes)
        mes = "19) 北川源四郎, 時系列解析入門, 岩波書店, 2005."
        Call resprint(mes)
        mes = "20) 豊田秀樹, 共分散構造分析［入門編］－構造方程式モデリング－, 朝倉書店, 1998."
        Call resprint(mes)
        mes = "21) 小塩真司, はじめての共分散構造分析 Amosによるパス解析, 東京図書, 2008."
        Call resprint(mes)
        mes = "22) 高橋信, Excelで学ぶコレスポンデンス分析, オーム社, 2005."
        Call resprint(mes)
        mes = "23) 荒木孝治編著, フリーソフトウェアRによる統計的品質管理入門, 日科技連, 2005."
        Call resprint(mes)
        mes = "24) 勝呂隆男, 適正在庫の考え方・求め方, 日刊工業新聞社, 2003."
        Call resprint(mes)
        mes = "25) 白井豊, フラクタルで描く魅惑的な画像の世界, ゆたか創造舎, 2009."
        Call resprint(mes)
        mes = "26) 臼田昭司他, カオスとフラクタル―Excelで体験, オーム社, 1999."
        Call resprint(mes)
        mes = "27) 山口昌哉, カオスとフラクタル―非線形の不思議 (ブルーバックス), 講談社, 1996."
        Call resprint(mes)
        mes = "28) 芹沢浩, 複素数とフラクタル, 東京図書, 1995."
        Call resprint(mes)
        mes = "29) 森典彦他, ラフ集合と感性, 海文堂出版, 2004."
        Call resprint(mes)
        mes = "30) 福澤英弘・小川康, 不確実性分析実践講座, ファーストプレス, 2009."
        Call resprint(mes)
        mes = "31) 土金達男, シミュレーションによるシステムダイナミックス入門, 東京電機大学出版局, 2005."
        Call resprint(mes)
        mes = "32) 高橋大輔, 理工系の基礎数学８ 数値計算, 岩波書店, 1996."
        Call resprint(mes)
        mes = "33) 川村清, 岩波基礎物理シリーズ３ 電磁気学, 岩波書店, 1994."
        Call resprint(mes)
        mes = "34) 岡崎進・吉井範行, コンピュータ・シミュレーションの基礎［第2版］, 化学同人, 2011."
        Call resprint(mes)
        mes = "35) Leslie F. Greengard, The Rapid Evaluation of Potential Fields in Particle Systems, MIT Press."
        Call resprint(mes)
        mes = "36) 豊田秀樹, マルコフ連鎖モンテカルロ法（統計ライブラリ）, 朝倉書店, 2008."
        Call resprint(mes)
        mes = "37) 四辻哲章, 計算機シミュレーションのための確率分布乱数生成法, プレアデス出版, 2010."
        Call resprint(mes)
        mes = "38) 涌井好幸, 道具としてのベイズ統計, 日本実業出版社, 2009."
        Call resprint(mes)
        mes = "39) 永田靖, 棟近雅彦, 多変量解析法入門, サイエンス社, 2001."
        Call resprint(mes)
        mes = "40) 中野惠司他, 入門 パラメータ設計, 日科技連出版社, 2008."
        Call resprint(mes)
        mes = "41) 齋藤堯幸・宿久洋，関連性データの解析法，共立出版，2006."
        Call resprint(mes)
        mes = "42) 山田剛史, 井上俊哉編, メタ分析入門 心理・教育研究の系統的レビューのために, 東京大学出版会, 2012."
        Call resprint(mes)
        mes = "43) 矢野宏, 品質工学概論, 日本規格協会，2009."
        Call resprint(mes)
        mes = "44) Annette J. Dobson著, 田中豊他訳, 一般化線形モデル入門 原著第2版, 共立出版, 2008."
        Call resprint(mes)
        mes = "45) 丹後俊郎, 古川俊之監修, 新版 医学への統計学, 朝倉書店, 1993."
        Call resprint(mes)
        mes = "46) 井出剛, 入門機械学習による異常検知, コロナ社, 2015."
        Call resprint(mes)
        mes = "47) 打波守, Excelで学ぶ生存時間解析, オーム社, 2005."
        Call resprint(mes)
        mes = "48) 柳井晴夫, 高木廣文編著, 多変量解析ハンドブック, 現代数学社, 1986."
        Call resprint(mes)
        mes = "49) 小西貞則他, 計算統計学の方法 －ブートストラップ・EMアルゴリズム・MCMC－, 朝倉書店, 2008."
        Call resprint(mes)
        mes = "50）豊田秀樹, 基礎からのベイズ統計学：ハミルトニアンモンテカルロ法による実践的入門, 浅倉書店, 2015."
        Call resprint(mes)
        mes = "51）森田浩他, Excelでここまでできる実験計画法　一元配置実験から直交配列表実験まで, 日本規格協会, 2011."
        Call resprint(mes)
        mes = "52）J.H.Stock,M.W.Watson,宮尾龍蔵訳, 入門計量経済学, 共立出版, 2016."
        Call resprint(mes)
        mes = "53) 浅野皙他, 中村二朗, 計量経済学 (y21) 第2版, 有斐閣, 2009."
        Call resprint(mes)
        mes = "54) 丹後俊郎, 古川俊之監修, 医学への統計学【第3版】, 朝倉書店, 2013."
        Call resprint(mes)
        mes = "55) 山田実他, メディカルスタッフのためのひと目で選ぶ統計手法, 羊土社, 2018."
        Call resprint(mes)
        mes = "56) 沖本竜義, 経済・ファイナンスデータの計量時系列分析, 朝倉書店, 2010."
        Call resprint(mes)
        mes = "57) 豊田秀樹, 項目反応理論［理論編］, 朝倉書店, 2005."
        Call resprint(mes)
        mes = "58) 村木英治, 項目反応理論, 朝倉書店, 2011."
        Call resprint(mes)
        mes = "59) 鈴木光男, ゲーム理論入門, 共立出版(全書), 1981."
        Call resprint(mes)
        mes = "60) 田中豊他, パソコン統計解析ハンドブック<V 多変量分散分析・線形モデル編>, 共立出版, 1989."
        Call resprint(mes)
        mes = "61) 絹田村子, 数学であそぼ。①～, 小学館, 2018."
        Call resprint(mes)
        mes = "62) 森口繁一, 宇田川銈久, 一松信, 数学公式Ⅱ－級数・フーリエ解析－, 岩波全書, 1957."
        Call resprint(mes)
        mes = "63) 塚本邦尊他，東京大学のデータサイエンティスト育成講座，マイナビ出版，2019."
        Call resprint(mes)
        mes = "64) 中井悦司，［改訂新版］ITエンジニアのための機械学習理論入門，技術評論社，2021."
        Call resprint(mes)
        mes = ""
        Call resprint(mes)
        mes = "このプログラムの作成には以下の方々の協力をいただいております。有難うございました。"
        Call resprint(mes)
        mes = "　共同研究・データ提供等に対して　青山和夫氏, 川端修氏, 森下健吾氏, 岡野美咲氏，西村拓海氏"
        Call resprint(mes)
        mes = "　待ち行列理論に対して　北野浩二氏"
        Call resprint(mes)
        mes = "　ISM・Dematel法・社会的意思決定手法に対して　上原正人氏"
        Call resprint(mes)
        mes = "　多目的線形計画法に対して　那日松氏"
        Call resprint(mes)
        mes = "　時系列分析に対して　李海燕氏, 張敏氏"
        Call resprint(mes)
        mes = "　共分散構造分析に対して　劉建国氏, 趙麗華氏"
        Call resprint(mes)
        mes = "　グラフィックエディタ、品質管理、在庫管理などに対して　孫志強氏, 黄磊氏, 周雲飛氏"
        Call resprint(mes)
        mes = "  リスク分析・システムダイナミクス・乱数生成と検定に対して　楊静氏，馬春梅氏，韓国偉氏"
        Call resprint(mes)
        mes = "　正準判別分析・局所重回帰分析とマニュアルの整備に対して　大塚秀樹氏"
        Call resprint(mes)
        mes = "　パラメータ設計等品質管理に対して　平井誠司氏，松尾康介氏"
        Call resprint(mes)
        mes = "　メタ分析に対して　中川義明氏"
        Call resprint(mes)
        mes = "　コレスポンデンス分析、テキストCR分析に対して　小林恵子氏"
        Call resprint(mes)
        mes = "　生存時間分析に対して　林芳氏"
        Call resprint(mes)
        mes = "　因子分析に対して　石井陽子氏"
        Call resprint(mes)
        mes = "　様々な利用上の助言及びエラーの指摘に対して　原田浩一氏"
        Call resprint(mes)
        mes = "　新しい分析の提案等に対して　野口達也氏"
        Call resprint(mes)
        mes = "　各種環境での動作確認と助言に対して　村上英樹氏"
        Call resprint(mes)
        mes = "　教育的な配慮についての提案に対して　杉本健一氏"
        Call resprint(mes)
        mes = "　計量経済学での統計の利用法に対して　藤本理恵氏"
        Call resprint(mes)
        mes = "　医療関連手法に対して　斉藤由美氏"
        Call resprint(mes)
        mes = "　尤度関数の視覚化に対して　木村真由氏"
        Call resprint(mes)
        mes = "　箱ひげ図、ROC曲線、傾向スコアの助言に対して　池田翔太氏"
        Call resprint(mes)
        mes = "　タイトルのイラストに対して　内田彩氏"
        Call resprint(mes)
        mes = "　Google スプレッドシートとの比較について　桜井千春氏"
        Call resprint(mes)
        mes = "　システムダイナミクスに対して　吉川雅之氏"
        Call resprint(mes)
        mes = "　ディアゴスティーニ風プログラムの開発に関して　早川大輝氏"
        Call resprint(mes)
        mes = "　Pythonプログラムの学習の援助に対して　柴田直人氏，宮本陸氏"
        Call resprint(mes)
        mes = "　多次元尺度構成法の計算速度の向上に対して　菅原和也氏"
        Call resprint(mes)
        mes = "　Rとの比較に対して　今井聡氏"
        Call resprint(mes)
        mes = "　SPSSとの比較に対して、　工藤裕子氏"
        Call resprint(mes)
        mes = "　データサイエンス志向に対して　浅井航氏"
        Call resprint(mes)
        mes = "　ネット上で統計学や分析についての知識を与えて下さった多くの方々"
        Call resprint(mes)
        mes = ""
        Call resprint(mes)
        mes = "このプログラムを利用した統計講座を日本教育情報学会教職開発研究会と共催させていただきました。"
        Call resprint(mes)
        mes = "心よりお礼申し上げます。"
        Call resprint(mes)
        mes = "講座や展示を補助してくれた以下の福山平成大学の元学生・現学生の方々に感謝致します。"
        Call resprint(mes)
        mes = "　安藤直樹氏, 三浦健太氏, 酒井隆氏, 堀内亮氏，丸山剛氏，金子優氏，新井悠氏，木村真由氏，内田彩氏"
        Call resprint(mes)
        mes = "その他、ご意見、ご質問等いただいた方々に感謝致します。"
        Call resprint(mes)
        mes = ""
        Call resprint(mes)
        mes = "最後に、私に統計の道を開いて下さった福井医科大学名誉教授 白石 進 先生、"
        Call resprint(mes)
        mes = "社会システム分析の分野を示して下さった大阪府立大学名誉教授 長谷川亘 先生、"
        Call resprint(mes)
        mes = "共同研究を通して研究者の姿勢を教えて下さった広島大学名誉教授 相沢隆之 先生に心より感謝致します。"
        Call resprint(mes)
        mes = ""
        Call resprint(mes)
        mes = "開発者　山岸徹"
        Call resprint(mes)

        ' The caption is assigned before the result window is constructed. Any earlier result text
        ' window is disposed first, so only one is referenced.
        g_restextcaption = "謝辞"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 700
        g_frmResultText.Height = 500
        ' Centers the window inside the MDI parent. For example, with a 1100 by 900 parent, Left =
        ' (1100 - 700) / 2 = 200 and Top = (900 - 500) / 2 = 200. CInt rounds halves to even, so
        ' 150.5 becomes 150.
        g_frmResultText.Left = CInt((g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2)
        g_frmResultText.Top = CInt((g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2)
    End Sub

    Private Sub M_A_E_DTree_Click(sender As Object, e As EventArgs) Handles M_A_E_DTree.Click
        If Not IsNothing(g_frmDTree) Then
            g_frmDTree.Dispose()
        End If
        g_frmDTree = New frmDTree
    End Sub

    Private Sub M_A_E_AHP_Click(sender As Object, e As EventArgs) Handles M_A_E_AHP.Click
        If Not IsNothing(g_frmAHP) Then
            g_frmAHP.Dispose()
        End If
        g_frmAHP = New frmAHP
    End Sub

    Private Sub M_A_OR_Click(sender As Object, e As EventArgs) Handles M_A_OR.Click

    End Sub

    Private Sub M_A_O_Schedule_Click(sender As Object, e As EventArgs) Handles M_A_O_Schedule.Click
        If Not IsNothing(g_frmSchedule) Then
            g_frmSchedule.Dispose()
        End If
        g_frmSchedule = New frmSchedule
    End Sub

    ''' <summary>
    ''' Shows the color table as a grid. Header row 0 gets the color names and column 0 gets the
    ''' shade numbers 0 to 15; after the window exists, each cell is painted with its color.
    ''' </summary>
    Private Sub M_H_Color_Click(sender As Object, e As EventArgs) Handles M_H_Color.Click
        Dim i, j As Integer

        ' ReDim upper bounds are inclusive, so the buffer is 17 rows by g_maxcolor + 1 columns,
        ' with row 0 and column 0 used as headers. With g_maxcolor = 10, for example, it is 17 by
        ' 11.
        g_resgridrow = 16 : g_resgridcol = g_maxcolor
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To g_maxcolor - 1
            ' The name of color i goes in column i + 1 because column 0 is reserved for the row
            ' labels.
            g_resgriddata(0, i + 1) = g_colorname(i)
        Next
        For i = 0 To 15
            ' Row i + 1 is labeled i, so rows 1 to 16 carry the labels 0 to 15.
            g_resgriddata(i + 1, 0) = Format(i, "")
        Next
        ' Both the caption and the grid buffer are complete before the grid window is constructed.
        g_resgridcaption = "色サンプル"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Position and height are set after construction and before any cell is colored.
        g_frmResultGrid.Top = 300
        g_frmResultGrid.Height = 365
        ' Colors are applied cell by cell after the window exists. The index order is swapped:
        ' grdData(i, j) takes g_selcolor(j, i), where i runs over the g_maxcolor colors and j over
        ' the 16 shades.
        For i = 0 To g_maxcolor - 1
            For j = 0 To 15
                g_frmResultGrid.grdData(i, j).Style.BackColor = g_selcolor(j, i)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The 3D model, graph, photo, banner and chaos items all follow the same single-instance
    ''' pattern, each with its own global.
    ''' </summary>
    Private Sub M_A_E_D_Model3D_Click(sender As Object, e As EventArgs) Handles M_A_E_D_Model3D.Click
        If Not IsNothing(g_frmModel3D) Then
            g_frmModel3D.Dispose()
        End If
        g_frmModel3D = New frmModel3D
    End Sub

    Private Sub M_A_E_D_OGraph_Click(sender As Object, e As EventArgs) Handles M_A_E_D_OGraph.Click
        If Not IsNothing(g_frmOGraph) Then
            g_frmOGraph.Dispose()
        End If
        g_frmOGraph = New frmOGraph
    End Sub

    Private Sub M_A_E_D_KEdit_Click(sender As Object, e As EventArgs) Handles M_A_E_D_KEdit.Click
        If Not IsNothing(g_frmKuru) Then
            g_frmKuru.Dispose()
        End If
        g_frmKuru = New frmKuru
    End Sub

    Private Sub M_A_E_D_Photo3D_Click(sender As Object, e As EventArgs) Handles M_A_E_D_Photo3D.Click
        If Not IsNothing(g_frmPhoto3D) Then
            g_frmPhoto3D.Dispose()
        End If
        g_frmPhoto3D = New frmPhoto3D
    End Sub

    Private Sub M_A_E_D_Banner3D_Click(sender As Object, e As EventArgs) Handles M_A_E_D_Banner3D.Click
        If Not IsNothing(g_frmBanner3D) Then
            g_frmBanner3D.Dispose()
        End If
        g_frmBanner3D = New frmBanner3D
    End Sub

    ''' <summary>
    ''' frm3DEdit lives in g_frm3DEdit, separate from g_frmModel3D, g_frmPhoto3D and g_frmBanner3D.
    ''' The 3D tools therefore never dispose one another's windows.
    ''' </summary>
    Private Sub M_A_E_D_3DEdit_Click(sender As Object, e As EventArgs) Handles M_A_E_D_3DEdit.Click
        If Not IsNothing(g_frm3DEdit) Then
            g_frm3DEdit.Dispose()
        End If
        g_frm3DEdit = New frm3DEdit
    End Sub

    ''' <summary>
    ''' Any earlier chaos window held in g_frmChaos is disposed before the new one is stored there.
    ''' </summary>
    Private Sub M_A_E_C_Chaos_Click(sender As Object, e As EventArgs) Handles M_A_E_C_Chaos.Click
        If Not IsNothing(g_frmChaos) Then
            g_frmChaos.Dispose()
        End If
        g_frmChaos = New frmChaos
    End Sub
End Class
