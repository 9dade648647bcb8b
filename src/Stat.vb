Option Compare Text

''' <summary>
''' Every member is module-level, so a routine that resizes a global array discards whatever an
''' earlier routine left there; callers must finish reading one result before starting the next
''' reshaping step.
''' </summary>
Module Stat
    '統計（解析）用の処理を集めたもの

    Public gs_missing As Integer    '欠損値の処理 0:自動 1:しない 2:選択単位
    Public gs_signif As Integer     '結果の有意確率表示
    Public gs_sigvalue As Double    '有意水準
    Public gs_Yates As Integer      'Yates の補正
    Public gs_Tie As Integer        '同順位の補正
    ''' <summary>
    ''' Holds the tie term sum of (t^3 - t) over tie groups of size t, one entry per ranked set: a
    ''' single entry for stat_setrank, stat_setsigrank and stat_totalrank, one per pair for
    ''' stat_multisetrank and one per variable for stat_multitotalrank.
    ''' </summary>
    Public gs_dtie As Double()      '同順位の補正項

    Public gs_quantile As Integer   '四分位数計算モード
    Public gs_sethidden As Integer  '選択（非選択）隠蔽モード

    '保存されている計算
    Public g_varselect() As Integer
    Public g_varselect2(,) As Integer

    '基本データの記録
    Public gs_pvarnumber As Integer '選択オリジナル変数の数
    Public gs_varnumber As Integer  '           処理変数の数
    ''' <summary>
    ''' Grid column indices chosen by the caller; stat_makedata and stat_makegdata copy them into
    ''' gs_vardata before every read, so gs_vardata can later be trimmed or regrouped without losing
    ''' the original selection.
    ''' </summary>
    Public gs_pvardata() As Integer '選択オリジナル変数の座標
    ''' <summary>
    ''' Grid column index for each working variable; stat_setdata reads cells through it and takes
    ''' the variable names from row 0 of those columns.
    ''' </summary>
    Public gs_vardata() As Integer  '           処理変数の座標（座標配列）
    Public gs_pvarname() As String  '選択オリジナル変数の名前
    Public gs_varname() As Object   '           処理変数の名前
    ''' <summary>
    ''' Set wherever names are set: 1 when the name ends with "#", 2 when it ends with "&amp;",
    ''' otherwise 0.
    ''' </summary>
    Public gs_vartype() As Integer  '           処理変数の種類
    Public gs_orgname() As String   '                    元の名前
    ''' <summary>
    ''' Per-variable count after stat_setdata or stat_resetdata, but stat_setgdata1 and
    ''' stat_setgdata2 resize it to one count per group, so its index means group there.
    ''' </summary>
    Public gs_recnumber() As Integer    '各変数のデータ数(gs_varnumber)
    Public gs_recname2(,) As Object '各データの名前
    Public gs_recname1() As Object
    ''' <summary>
    ''' Cells are stored as the grid objects themselves and are converted to numbers only when
    ''' arithmetic is done on them; an empty string marks a missing value after stat_setdata mode 3
    ''' and stat_resetdata_null.
    ''' </summary>
    Public gs_data(,) As Object     '各データ(gs_recnumber(0),gs_varnumber)
    ''' <summary>
    ''' Filled by stat_setgdata1 and stat_setgdata2; the record dimension is padded to the largest
    ''' group, with gs_recnumber(group) telling how many rows are valid.
    ''' </summary>
    Public gs_data3(,,) As Object   '群別データ(gs_category,レコード,変数)
    '②
    Public gs_rowdata1() As Integer 'gs_data1,gs_data2の選択時の行インデックス
    Public gs_rowdata2(,) As Integer
    '推定関係の変数
    Public gs_estnumber As Integer  '推定変数の数(＝寄与率などの数)
    ''' <summary>
    ''' Rows whose label in column 0 starts with "@" are kept out of the analysis reads and
    ''' collected here by stat_setestdata.
    ''' </summary>
    Public gs_estdata(,) As Object  '推定変数に入力した変数のデータ
    Public gs_estrecname() As String    '推定変数のタイトル
    '分割表用の変数
    Public gs_category As Integer   'カテゴリ数
    ''' <summary>
    ''' Used two ways: the cross-table builders keep the distinct-value count of each axis in
    ''' entries 0 and 1, while stat_resetdata resizes it to one entry per group holding the group
    ''' size.
    ''' </summary>
    Public gs_cat() As Integer      '        データ数(=2)
    Public gs_catname1() As Object  '各カテゴリの名前(gs_category)
    ''' <summary>
    ''' Row 0 holds the first-axis names (values of the first variable, or variable names in
    ''' stat_setcategory1) and row 1 the second-axis names, both sorted.
    ''' </summary>
    Public gs_catname(,) As Object  '        各データの名前(2,gs_cat(i))
    ''' <summary>
    ''' Cell counts indexed by first-axis name position and second-axis name position of gs_catname.
    ''' </summary>
    Public gs_catdata(,) As Object  '分割表のデータ型(gs_cat(0),gs_cat(1))
    Public gs_maxcatdata As Integer '最大カテゴリ・データ数
    Public gs_mode22 As Integer     '分割表で rc モード
    '結果用の変数
    Structure StatPrim
        Dim no As Integer           'データ数
        Dim max As Double           '最大値
        Dim min As Double           '最小値
        Dim total As Double         '合計
        Dim mean As Double          '平均
        Dim median As Double        '中央値
        Dim range As Double         '範囲
        Dim var1 As Double          '分散
        Dim var2 As Double          '不偏分散
        Dim std1 As Double          '標準偏差
        Dim std2 As Double          '不偏標準偏差
        Dim quant1 As Double        '四分位数1
        Dim quant3 As Double        '四分位数3
        Dim quant25 As Double       '25%点
        Dim quant75 As Double       '75%点
        Dim skew As Double          '歪度
        Dim kurt As Double          '尖度
    End Structure
    ''' <summary>
    ''' One record per variable from stat_primary or stat_gprimary; a field set to -9.99999999E+99
    ''' could not be computed and is shown as NaN or Error by the display routines.
    ''' </summary>
    Public gs_prim() As StatPrim
    ''' <summary>
    ''' Besides record counts from stat_mean, the rank routines store each sample size here.
    ''' </summary>
    Public gs_no() As Integer       'データ数(2)
    Public gs_no2(,) As Integer     'データ数(カテゴリ数,データ数)
    ''' <summary>
    ''' Besides means from stat_mean and stat_correl, the rank routines store rank sums here, and
    ''' stat_dispmean reads it as group-major means.
    ''' </summary>
    Public gs_mean() As Double      '平均や色々の算出結果(2)
    Public gs_mean2(,) As Double    '                    (カテゴリ数,データ数)
    Public gs_var() As Double       '                    (2)
    Public gs_var2(,) As Double     '                    (カテゴリ数,データ数)
    Public gs_varp() As Double      '                    (2)
    Public gs_varp2(,) As Double    '                    (カテゴリ数,データ数)
    ''' <summary>
    ''' Unbiased covariances from stat_correl, covariances of ranks from stat_rcorrel, or values
    ''' typed into the grid by set_correl.
    ''' </summary>
    Public gs_covar(,) As Double    '共分散行列
    Public gs_covar3(,,) As Double  '                    (,,カテゴリ数)
    Public gs_correl(,) As Double   '相関行列 
    ''' <summary>
    ''' Two-sided test probability for each off-diagonal correlation, filled by stat_pcorrel;
    ''' -9.99999999E+99 marks a correlation of exactly 1 or -1.
    ''' </summary>
    Public gs_pcorrel(,) As Double  '相関行列の検定確率値
    'グラフの目盛の生成
    Public gs_init As Double        '目盛のスタート値（たとえば 0.1とか）
    Public gs_div As Double         '     の幅と目盛間の間隔
    Public gs_end As Double         '最後の目盛（接近する）
    Public gs_ndiv As Integer       '目盛数
    Public gs_first() As Double     '1番目のデータ行
    Public gs_last() As Double      '2番目のデータ行
    Public gs_width() As Double     '幅
    Public gs_axismode As Integer   '目盛軸設定モード
    Public gs_send() As Object      '手設定の目盛
    '回帰分析のための変数
    Public gs_nrest As Integer      '説明変数の数
    Public gs_restvar() As Integer  '説明変数の座標
    Public gs_ndepend As Integer    '目的変数の数
    Public gs_nqrest As Integer     '直交行列型の説明変数の数
    Public gs_restmat(,) As Double  '説明変数行列
    Public gs_restvec() As Double   '目的変数ベクトル
    '多重分割表
    Public gs_mcatdata(,,) As Integer  '分割表のデータを収容する配列(prow,cat1,cat2)

    ''' <summary>
    ''' Restores default option values and shrinks the variable arrays to one element; any error is
    ''' swallowed so the call cannot fail.
    ''' </summary>
    Sub stat_init()
        'Statの初期設定
        On Error GoTo catcherror

        gs_missing = 0      '欠損値を自動的に除く 0, 2:選択単位  1:何もしない
        gs_signif = 0       '結果の有意確率表示  0:しない  1:する
        gs_sigvalue = 0.05  '有意水準
        gs_varnumber = 0
        gs_quantile = 0     '四分位計算モード
        ReDim gs_vardata(0)
        ReDim gs_varname(0)
        ReDim gs_vartype(0)
        Exit Sub

catcherror:
    End Sub

    ''' <summary>
    ''' Thresholds are fixed at 0.001, 0.01 and 0.05 and do not read gs_sigvalue; for example 0.004
    ''' gives "**" and 0.2 gives an empty string.
    ''' </summary>
    Function probstr(ByVal pr As Double) As String
        '結果の有意確率表示を行う
        If pr < 0.001 Then
            probstr = "***"
        ElseIf pr < 0.01 Then
            probstr = "**"
        ElseIf pr < 0.05 Then
            probstr = "*"
        Else
            probstr = ""
        End If
    End Function

    ''' <summary>
    ''' Reads the columns listed in gs_vardata from the current page into gs_data, one column per
    ''' variable and rows compacted from the top, and records per-variable counts, names and types.
    ''' Returns 1 with g_message set on failure, and Nothing (0) on success.
    ''' </summary>
    Function stat_setdata(ByRef mode As Integer) As Integer
        'データの設定
        'mode 1: すべての変数にデータがあるレコードだけを読む
        '     2: 変数ごとにデータのあるセルを詰めて読む
        '     3: すべてのレコードを読み，欠損は "" とする
        '     4: 最初の変数にデータがあるレコードを読む
        '     5: 2列ずつ，両方にデータがあるレコードを読む
        Dim g, i, r, No As Integer
        Dim f As Boolean, fmem As String

        On Error GoTo catcherror

        ' With no variables selected there is nothing to size the arrays by, so the error path is
        ' taken and 1 is returned.
        If gs_varnumber = 0 Then GoTo catcherror

        ReDim gs_varname(gs_varnumber - 1)
        ReDim gs_vartype(gs_varnumber - 1)
        ReDim gs_recnumber(gs_varnumber - 1)
        ' Every array is sized for all grid rows, so any mode fits; only the first gs_recnumber(g)
        ' rows of each column are meaningful afterwards.
        ReDim gs_recname1(g_rownumber(g_currentpage) - 1)
        ReDim gs_rowdata1(g_rownumber(g_currentpage) - 1)   '②
        ReDim gs_data(g_rownumber(g_currentpage) - 1, gs_varnumber - 1)
        ' n(g) is the next free row of column g in gs_data and ends as that column's record count.
        Dim n(gs_varnumber - 1) As Integer

        ' One flag per grid row, cleared here; only mode 1 sets flags, to mark rows that entered
        ' the analysis.
        ReDim g_varselect(g_rownumber(g_currentpage) - 1)

        For i = 0 To gs_varnumber - 1
            n(i) = 0
        Next i

        ' Listwise reading: a row is taken only if none of the selected cells is "" or "*", so all
        ' columns end with the same length and row k of every column comes from the same grid row.
        If mode = 1 Then
            'すべての変数にデータがあるレコード（＠で始まる行は除く）
            For i = 0 To g_rownumber(g_currentpage) - 1
                g_varselect(i) = 0
            Next i
            For r = 1 To g_rownumber(g_currentpage)
                ' Rows whose label starts with "@" hold estimation inputs and are skipped here;
                ' stat_setestdata reads them instead.
                If SLeft(g_grid(g_currentpage, r, 0), 1) <> "@" Then
                    f = True
                    For g = 0 To gs_varnumber - 1
                        No = gs_vardata(g)
                        fmem = g_grid(g_currentpage, r, No)
                        If fmem = "" Or fmem = "*" Then
                            f = False
                            Exit For
                        End If
                    Next g
                    If f = True Then
                        For g = 0 To gs_varnumber - 1
                            No = gs_vardata(g)
                            gs_data(n(g), g) = g_grid(g_currentpage, r, No)
                            n(g) = n(g) + 1
                        Next g
                        ' In this mode all n(g) are equal, so n(0) - 1 is the position of the
                        ' record just stored in every column.
                        gs_recname1(n(0) - 1) = g_grid(g_currentpage, r, 0)
                        gs_rowdata1(n(0) - 1) = r            '②
                        g_varselect(r - 1) = 1
                    End If
                End If
            Next r
        ElseIf mode = 2 Then
            '順位，相関係数
            For r = 1 To g_rownumber(g_currentpage)
                If SLeft(g_grid(g_currentpage, r, 0), 1) <> "@" Then
                    For g = 0 To gs_varnumber - 1
                        No = gs_vardata(g)
                        fmem = g_grid(g_currentpage, r, No)
                        If fmem <> "" And fmem <> "*" Then
                            gs_data(n(g), g) = g_grid(g_currentpage, r, No)
                            n(g) = n(g) + 1
                        End If
                    Next g
                End If
            Next r
        ElseIf mode = 3 Then
            '重回帰
            For r = 1 To g_rownumber(g_currentpage)
                ' Every grid row is kept, including "@" rows, and position r - 1 always maps to
                ' grid row r, so missing cells become "" and columns stay row-aligned.
                For g = 0 To gs_varnumber - 1
                    No = gs_vardata(g)
                    fmem = g_grid(g_currentpage, r, No)
                    If fmem <> "" And fmem <> "*" Then
                        gs_data(r - 1, g) = g_grid(g_currentpage, r, No)
                    Else
                        gs_data(r - 1, g) = ""
                    End If
                    n(g) = n(g) + 1
                Next g
                gs_recname1(r - 1) = g_grid(g_currentpage, r, 0)
                gs_rowdata1(r - 1) = r   '②
            Next r
        ElseIf mode = 4 Then
            '最初の変数にデータがあるレコード
            For r = 1 To g_rownumber(g_currentpage)
                If SLeft(g_grid(g_currentpage, r, 0), 1) <> "@" Then
                    f = True
                    ' Only the first variable decides whether a row is taken; the other cells are
                    ' copied even if they are "" or "*".
                    No = gs_vardata(0)
                    fmem = g_grid(g_currentpage, r, No)
                    If fmem = "" Or fmem = "*" Then f = False
                    If f = True Then
                        For g = 0 To gs_varnumber - 1
                            No = gs_vardata(g)
                            gs_data(n(g), g) = g_grid(g_currentpage, r, No)
                            n(g) = n(g) + 1
                        Next g
                        gs_recname1(n(0) - 1) = g_grid(g_currentpage, r, 0)
                        gs_rowdata1(n(0) - 1) = r      '②
                    End If
                End If
            Next r
        ElseIf mode = 5 Then
            '対応のある複数データ
            '必ず2組ずつ読み込まれなければならない。
            If gs_varnumber Mod 2 = 1 Then
                g_message = "データは2組ずつ読み込んで下さい。(stat_setdata)"
                Return 1
            End If
            ' Names are set here for the pairs as well, but the shared loop at the end sets them
            ' again from the same header cells.
            For g = 0 To gs_varnumber - 1
                fmem = g_grid(g_currentpage, 0, gs_vardata(g))
                If fmem = "" Then
                    gs_varname(g) = "var" & Format(gs_vardata(g), "")
                Else
                    gs_varname(g) = g_grid(g_currentpage, 0, gs_vardata(g))
                End If
            Next g
            ' Columns are read as pairs (0,1), (2,3) and so on; each pair is compacted over rows
            ' where both cells are non-empty, so pairs may differ in length. For example cells
            ' (5,"") are skipped while (5,7) become one record. Only "" counts as missing here,
            ' not "*".
            For g = 0 To gs_varnumber - 1 Step 2
                No = 0
                For r = 0 To g_rownumber(g_currentpage) - 1
                    If g_grid(g_currentpage, r + 1, gs_vardata(g)) <> "" And g_grid(g_currentpage, r + 1, gs_vardata(g + 1)) <> "" Then
                        gs_data(No, g) = g_grid(g_currentpage, r + 1, gs_vardata(g))
                        gs_data(No, g + 1) = g_grid(g_currentpage, r + 1, gs_vardata(g + 1))
                        ' Record labels are stored only for a single pair, because with several
                        ' pairs each pair keeps a different set of rows.
                        If gs_varnumber = 2 Then gs_recname1(No) = g_grid(g_currentpage, r + 1, 0)
                        No = No + 1
                    End If
                Next r
                n(g) = No
                n(g + 1) = No
            Next g
        End If

        ' Names come from header row 0; a blank header becomes "var" plus the grid column index,
        ' for example "var3". A header such as "score#" gives type 1 and "item&" type 2.
        For i = 0 To gs_varnumber - 1
            gs_recnumber(i) = n(i)
            If CStr(g_grid(g_currentpage, 0, gs_vardata(i))) = "" Then
                gs_varname(i) = "var" & gs_vardata(i)
                gs_vartype(i) = 0
            Else
                gs_varname(i) = g_grid(g_currentpage, 0, gs_vardata(i))
                If SRight(gs_varname(i), 1) = "#" Then
                    gs_vartype(i) = 1
                ElseIf SRight(gs_varname(i), 1) = "&" Then
                    gs_vartype(i) = 2
                Else
                    gs_vartype(i) = 0
                End If
            End If
        Next i

        Exit Function

catcherror:
        g_message = "データの読み込みに問題があります。(stat_setdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Copies every row whose label starts with "@" into gs_estdata and its label into
    ''' gs_estrecname. If none exist, gs_estnumber becomes 0 and the previous gs_estdata is left as
    ''' it was.
    ''' </summary>
    Function stat_setestdata() As Integer
        '＠で始まる行（推定用）のデータとラベルを得る
        Dim r, g, No As Integer

        On Error GoTo catcherror

        ' Temporary buffers are sized for all grid rows because the number of "@" rows is not
        ' known until the scan ends.
        Dim temp(g_rownumber(g_currentpage) - 1, gs_pvarnumber - 1) As Object
        Dim drec(g_rownumber(g_currentpage) - 1) As String

        No = 0
        For r = 0 To g_rownumber(g_currentpage) - 1
            If SLeft(g_grid(g_currentpage, r + 1, 0), 1) = "@" Then
                drec(No) = g_grid(g_currentpage, r + 1, 0)
                For g = 0 To gs_pvarnumber - 1
                    ' Cells are taken through gs_vardata for the first gs_pvarnumber entries, so
                    ' gs_vardata must still list the original selection when this runs.
                    temp(No, g) = g_grid(g_currentpage, r + 1, gs_vardata(g))
                Next g
                No = No + 1
            End If
        Next r

        gs_estnumber = No
        If gs_estnumber = 0 Then Exit Function

        ReDim gs_estdata(No - 1, gs_pvarnumber - 1)
        ReDim gs_estrecname(No - 1)

        For r = 0 To No - 1
            gs_estrecname(r) = drec(r)
            For g = 0 To gs_pvarnumber - 1
                gs_estdata(r, g) = temp(r, g)
            Next g
        Next r

        Exit Function

catcherror:
        Return 1
    End Function

    ''' <summary>
    ''' Builds a table whose rows are the variables and whose columns are the distinct values found
    ''' in any of them, counting how often each variable takes each value; gs_data must already hold
    ''' the variables with gs_recnumber set.
    ''' </summary>
    Function stat_setcategory1() As Integer
        '集計計算のための分割表を作る
        Dim g, i, j, r, keisu, flag As Integer
        Dim db() As String
        Dim d1() As Integer

        On Error GoTo catcherror

        ' keisu, the total record count over all variables, is an upper bound on the number of
        ' distinct values and sizes the name array.
        keisu = 0
        ReDim gs_cat(1)
        gs_cat(0) = gs_varnumber
        For g = 0 To gs_varnumber - 1
            keisu = keisu + gs_recnumber(g)
        Next g
        ReDim gs_catname(1, keisu - 1)
        gs_cat(1) = 0
        For g = 0 To gs_varnumber - 1
            For r = 0 To gs_recnumber(g) - 1
                ' The first value seeds the list; every later value is added only if no earlier
                ' name equals it.
                If g = 0 And r = 0 Then
                    gs_catname(1, gs_cat(1)) = gs_data(r, g)
                    gs_cat(1) = gs_cat(1) + 1
                Else
                    flag = 0
                    For j = 0 To gs_cat(1) - 1
                        If gs_data(r, g) = gs_catname(1, j) Then
                            flag = 1
                        End If
                    Next j
                    If flag = 0 Then
                        gs_catname(1, gs_cat(1)) = gs_data(r, g)
                        gs_cat(1) = gs_cat(1) + 1
                    End If
                End If
            Next r
            ' Row 0 of gs_catname holds the variable names, which label the table's rows.
            gs_catname(0, g) = gs_varname(g)
        Next g

        ' ReDim Preserve can change only the last dimension; this makes it cover whichever of the
        ' variable count and the value count is larger, so both name rows keep their entries.
        If gs_cat(0) > gs_cat(1) Then
            ReDim Preserve gs_catname(1, gs_cat(0))
        Else
            ReDim Preserve gs_catname(1, gs_cat(1))
        End If

        ReDim db(gs_cat(1) - 1)
        ReDim d1(gs_cat(1) - 1)
        ' Numeric names are zero-padded so that a text sort gives numeric order: "2" becomes
        ' "00000002.00" and "10" becomes "00000010.00", so 2 sorts before 10. Values failing
        ' IsNumeric or the zencheck test are sorted as they are.
        For i = 0 To gs_cat(1) - 1
            If IsNumeric(gs_catname(1, i)) And zencheck(gs_catname(1, i)) = False Then
                db(i) = Format(Val(gs_catname(1, i)), "00000000.00")
            Else
                db(i) = gs_catname(1, i)
            End If
        Next i
        ' A return of 1 from the sort is treated as failure.
        j = str_bubble_sort(gs_cat(1), db, d1, 0)
        If j = 1 Then GoTo catcherror
        ' Padded numbers are turned back into plain text through Val, so "00000002.00" is stored
        ' as "2" and matches the original cell text again.
        For i = 0 To gs_cat(1) - 1
            If IsNumeric(db(i)) And zencheck(db(i)) = False Then
                gs_catname(1, i) = Format(Val(db(i)), "")
            Else
                gs_catname(1, i) = db(i)
            End If
        Next i

        'データ数の設定
        ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
        For i = 0 To gs_cat(0) - 1
            For j = 0 To gs_cat(1) - 1
                gs_catdata(i, j) = 0
            Next j
        Next i
        ' Each stored value is matched against every name; gs_catdata(variable, value) counts the
        ' matches.
        For g = 0 To gs_varnumber - 1
            For r = 0 To gs_recnumber(g) - 1
                For j = 0 To gs_cat(1) - 1
                    If gs_catname(1, j) = gs_data(r, g) Then
                        gs_catdata(g, j) = gs_catdata(g, j) + 1
                    End If
                Next j
            Next r
        Next g

        Exit Function

catcherror:
        stat_setcategory1 = 1
        g_message = "分割表の作成に問題があります。(stat_setcategory1)"
    End Function

    ''' <summary>
    ''' Cross-tabulates two working variables ob1 and ob2, or builds a one-way count when only one
    ''' variable is in use, putting sorted distinct values into gs_catname and counts into
    ''' gs_catdata. Returns 1 with g_message set on failure.
    ''' </summary>
    Function stat_setcategory(ByRef ob1 As Integer, ByRef ob2 As Integer) As Integer
        'X2分布で
        On Error GoTo catcherror

        'エラーチェックつきで分割表を作る
        Dim g, i, j, r, keisu, flag, flag1, lb As Integer
        Dim db() As String
        Dim d1() As Integer
        Dim i2(1) As Integer

        ' i2 maps table axis 0 to column ob1 and axis 1 to column ob2, so one loop can collect
        ' names for both.
        i2(0) = ob1 : i2(1) = ob2
        ReDim gs_cat(1)
        ' Sized for every grid row as an upper bound on distinct values, then trimmed once the
        ' real counts are known.
        ReDim gs_catname(1, g_rownumber(g_currentpage) - 1)

        ' With a single variable only axis 0 is collected, and gs_cat(1) = 1 gives the table one
        ' column.
        If gs_varnumber = 1 Then
            lb = 0      'g=0 だけ
            gs_cat(1) = 1
        Else
            lb = 1      'g=0 と g=1
        End If

        keisu = 0
        For g = 0 To lb
            gs_cat(g) = 0
            flag1 = 0
            For r = 0 To gs_recnumber(i2(g)) - 1
                ' Blank cells are left out of the name lists, so rows with a blank value never
                ' match a name in the counting loop below.
                If CStr(gs_data(r, i2(g))) <> "" Then
                    If flag1 = 0 Then
                        gs_catname(g, gs_cat(g)) = gs_data(r, i2(g))
                        gs_cat(g) = gs_cat(g) + 1
                        flag1 = 1
                    Else
                        flag = 0
                        For j = 0 To gs_cat(g) - 1
                            If gs_data(r, i2(g)) = gs_catname(g, j) Then
                                flag = 1
                            End If
                        Next j
                        If flag = 0 Then
                            gs_catname(g, gs_cat(g)) = gs_data(r, i2(g))
                            gs_cat(g) = gs_cat(g) + 1
                        End If
                    End If
                End If
            Next r
            ' keisu becomes the larger distinct count of the two axes, which is the length the
            ' shared name array needs.
            If gs_cat(g) > keisu Then keisu = gs_cat(g)
        Next g

        ReDim Preserve gs_catname(1, keisu - 1)

        For g = 0 To lb
            ReDim db(gs_cat(g) - 1)
            ReDim d1(gs_cat(g) - 1)
            For i = 0 To gs_cat(g) - 1
                If IsNumeric(gs_catname(g, i)) And zencheck(gs_catname(g, i)) = False Then
                    ' Padding uses seven integer digits here, so numeric names sort in numeric
                    ' order before being turned back to plain text.
                    db(i) = Format(Val(gs_catname(g, i)), "0000000.00")
                Else
                    db(i) = gs_catname(g, i)
                End If
            Next i
            flag = str_bubble_sort(gs_cat(g), db, d1, 0)
            If flag = 1 Then
                GoTo catcherror
            End If
            For i = 0 To gs_cat(g) - 1
                If IsNumeric(db(i)) And zencheck(db(i)) = False Then
                    gs_catname(g, i) = Format(Val(db(i)), "")
                Else
                    gs_catname(g, i) = db(i)
                End If
            Next i
        Next g

        ' A single variable gets a one-column table so the counting loop can use column 0.
        If gs_varnumber = 1 Then
            '同じ値が重複してある場合、gs_catdataがuboundエラー
            '2014/04/17
            ReDim gs_catdata(gs_cat(0) - 1, 0)
            For i = 0 To gs_cat(0) - 1
                gs_catdata(i, 0) = 0
            Next i
        Else
            If gs_varnumber >= 2 Then
                ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
                '初期化
                For i = 0 To gs_cat(0) - 1
                    For j = 0 To gs_cat(1) - 1
                        gs_catdata(i, j) = 0
                    Next j
                Next i
            End If
        End If

        ' Row r of ob1 is paired with row r of ob2, so the data must be row-aligned (stat_setdata
        ' mode 1 or 3); each matching pair adds 1 to the cell of its two names.
        For r = 0 To gs_recnumber(ob1) - 1
            For i = 0 To gs_cat(0) - 1
                If gs_catname(0, i) = gs_data(r, ob1) Then
                    If gs_varnumber = 1 Then
                        gs_catdata(i, 0) = gs_catdata(i, 0) + 1
                    Else
                        For j = 0 To gs_cat(1) - 1
                            If gs_catname(1, j) = gs_data(r, ob2) Then
                                gs_catdata(i, j) = gs_catdata(i, j) + 1
                            End If
                        Next j
                    End If
                End If
            Next i
        Next r

        Exit Function

catcherror:
        stat_setcategory = 1
        g_message = "分割表の作成に問題があります。(stat_setcategory)"
    End Function

    ''' <summary>
    ''' Builds the same table as stat_setcategory but pads numeric names to eight digits, and when
    ''' one axis has two names and the other only one, gives the short axis the long axis's two
    ''' names so the table is 2 by 2.
    ''' </summary>
    Function stat_setcategory_c(ByRef ob1 As Integer, ByRef ob2 As Integer) As Integer
        'C分布で

        On Error GoTo catcherror

        'エラーチェックつきで分割表を作る
        Dim g, i, j, r, keisu, flag, flag1, lb As Integer
        Dim db() As String
        Dim d1() As Integer
        Dim i2(1) As Integer

        i2(0) = ob1 : i2(1) = ob2
        ReDim gs_cat(1)
        ReDim gs_catname(1, g_rownumber(g_currentpage) - 1)

        If gs_varnumber = 1 Then
            lb = 0      'g=0 だけ
            gs_cat(1) = 1
        Else
            lb = 1      'g=0 と g=1
        End If

        keisu = 0
        For g = 0 To lb
            gs_cat(g) = 0
            flag1 = 0
            For r = 0 To gs_recnumber(i2(g)) - 1
                If CStr(gs_data(r, i2(g))) <> "" Then
                    If flag1 = 0 Then
                        gs_catname(g, gs_cat(g)) = gs_data(r, i2(g))
                        gs_cat(g) = gs_cat(g) + 1
                        flag1 = 1
                    Else
                        flag = 0
                        For j = 0 To gs_cat(g) - 1
                            If gs_data(r, i2(g)) = gs_catname(g, j) Then
                                flag = 1
                            End If
                        Next j
                        If flag = 0 Then
                            gs_catname(g, gs_cat(g)) = gs_data(r, i2(g))
                            gs_cat(g) = gs_cat(g) + 1
                        End If
                    End If
                End If
            Next r
            If gs_cat(g) > keisu Then keisu = gs_cat(g)
        Next g

        ReDim Preserve gs_catname(1, keisu - 1)

        For g = 0 To lb
            ReDim db(gs_cat(g) - 1)
            ReDim d1(gs_cat(g) - 1)
            For i = 0 To gs_cat(g) - 1
                If IsNumeric(gs_catname(g, i)) And zencheck(gs_catname(g, i)) = False Then
                    db(i) = Format(Val(gs_catname(g, i)), "00000000.00")
                Else
                    db(i) = gs_catname(g, i)
                End If
            Next i
            flag = str_bubble_sort(gs_cat(g), db, d1, 0)
            If flag = 1 Then
                GoTo catcherror
            End If
            For i = 0 To gs_cat(g) - 1
                If IsNumeric(db(i)) And zencheck(db(i)) = False Then
                    gs_catname(g, i) = Format(Val(db(i)), "")
                Else
                    gs_catname(g, i) = db(i)
                End If
            Next i
        Next g

        ' Example: if ob1 has values A and B and ob2 has only X, axis 1 becomes A, B with
        ' gs_cat(1) = 2; the counting loop then matches ob2's values against those names.
        If gs_varnumber = 2 Then
            '2014/02/13
            If gs_cat(0) = 2 And gs_cat(1) = 1 Then
                gs_cat(1) = gs_cat(0)
                gs_catname(1, 0) = gs_catname(0, 0)
                gs_catname(1, 1) = gs_catname(0, 1)
            ElseIf gs_cat(0) = 1 And gs_cat(1) = 2 Then
                gs_cat(0) = gs_cat(1)
                gs_catname(0, 0) = gs_catname(1, 0)
                gs_catname(0, 1) = gs_catname(1, 1)
            End If
        End If

        If gs_varnumber = 1 Then
            '同じ値が重複してある場合、gs_catdataがuboundエラー
            '2014/04/17
            ReDim gs_catdata(gs_cat(0) - 1, 0)
            For i = 0 To gs_cat(0) - 1
                gs_catdata(i, 0) = 0
            Next i
        Else
            If gs_varnumber >= 2 Then
                ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
                '初期化
                For i = 0 To gs_cat(0) - 1
                    For j = 0 To gs_cat(1) - 1
                        gs_catdata(i, j) = 0
                    Next j
                Next i
            End If
        End If

        For r = 0 To gs_recnumber(ob1) - 1
            For i = 0 To gs_cat(0) - 1
                If gs_catname(0, i) = gs_data(r, ob1) Then
                    If gs_varnumber = 1 Then
                        gs_catdata(i, 0) = gs_catdata(i, 0) + 1
                    Else
                        For j = 0 To gs_cat(1) - 1
                            If gs_catname(1, j) = gs_data(r, ob2) Then
                                gs_catdata(i, j) = gs_catdata(i, j) + 1
                            End If
                        Next j
                    End If
                End If
            Next i
        Next r

        Exit Function

catcherror:
        stat_setcategory_c = 1
        g_message = "分割表の作成に問題があります。(stat_setcategory_c)"
    End Function

    ''' <summary>
    ''' Cross-tabulates columns ob1 and ob2 using only rows where both are non-blank, and returns
    ''' the number of such rows in ano; the table goes to gs_catname and gs_catdata.
    ''' </summary>
    Function stat_setpcategory(ByVal ob1 As Integer, ByVal ob2 As Integer, ByRef ano As Integer) As Integer
        Dim g, i, j, r, keisu, flag As Integer
        Dim db() As String
        Dim i2(1) As Integer
        Dim data(,) As Object
        Dim d1() As Integer
        Dim m As Integer

        On Error GoTo catcherror

        i2(0) = ob1 : i2(1) = ob2
        ReDim gs_cat(1)
        ReDim gs_catname(1, g_rownumber(g_currentpage) - 1)
        ReDim data(g_rownumber(g_currentpage) - 1, 1)
        keisu = 0
        ' Both columns are scanned over gs_recnumber(0) rows, so they must be row-aligned and at
        ' least that long.
        For r = 0 To gs_recnumber(0) - 1
            If CStr(gs_data(r, ob1)) <> "" And CStr(gs_data(r, ob2)) <> "" Then
                data(keisu, 0) = gs_data(r, ob1)
                data(keisu, 1) = gs_data(r, ob2)
                keisu = keisu + 1
            End If
        Next r
        m = 0
        For g = 0 To 1
            gs_cat(g) = 0
            ' Every complete pair is scanned, with no seeding of the first value, since the inner
            ' loop simply finds no names on the first pass.
            For r = 0 To keisu - 1
                flag = 0
                For j = 0 To gs_cat(g) - 1
                    If data(r, g) = gs_catname(g, j) Then
                        flag = 1
                        Exit For
                    End If
                Next j
                If flag = 0 Then
                    gs_catname(g, gs_cat(g)) = data(r, g)
                    gs_cat(g) = gs_cat(g) + 1
                End If
            Next r
            If gs_cat(g) > m Then
                m = gs_cat(g)
            End If
        Next g

        ReDim Preserve gs_catname(1, m - 1)
        For g = 0 To 1
            ReDim db(gs_cat(g) - 1)
            ReDim d1(gs_cat(g) - 1)
            For i = 0 To gs_cat(g) - 1
                ' Padding needs IsNumeric, zencheck and numcheck all to agree; five integer digits
                ' are used, so 12 becomes "00012.00".
                If IsNumeric(gs_catname(g, i)) And zencheck(gs_catname(g, i)) = False And numcheck(gs_catname(g, i)) Then
                    db(i) = Format(Val(gs_catname(g, i)), "00000.00")
                Else
                    db(i) = gs_catname(g, i)
                End If
            Next i
            flag = str_bubble_sort(gs_cat(g), db, d1, 0)
            If flag = 1 Then
                GoTo catcherror
            End If
            For i = 0 To gs_cat(g) - 1
                ' The "00" prefix marks names padded above, so "00012.00" goes back to "12" while
                ' names that were not padded keep their text.
                If IsNumeric(db(i)) And zencheck(db(i)) = False And SLeft(db(i), 2) = "00" Then
                    gs_catname(g, i) = Format(Val(db(i)), "")
                Else
                    gs_catname(g, i) = db(i)
                End If
            Next i
        Next g
        'データ数の設定
        ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
        For i = 0 To gs_cat(0) - 1
            For j = 0 To gs_cat(1) - 1
                gs_catdata(i, j) = 0
            Next j
        Next i
        ' Each pair is counted once: the first matching row name and the first matching column
        ' name end both searches.
        For r = 0 To keisu - 1
            For i = 0 To gs_cat(0) - 1
                If gs_catname(0, i) = data(r, 0) Then
                    For j = 0 To gs_cat(1) - 1
                        If gs_catname(1, j) = data(r, 1) Then
                            gs_catdata(i, j) = gs_catdata(i, j) + 1
                            Exit For
                        End If
                    Next j
                    Exit For
                End If
            Next i
        Next r
        ' ano tells the caller how many complete pairs went into the table.
        ano = keisu

        Exit Function

catcherror:
        stat_setpcategory = 1
        g_message = "分割表の作成に問題があります。(stat_setpcategory)"
    End Function

    ''' <summary>
    ''' Builds one table per item column: the first variable gives the subject categories, all other
    ''' columns share one pooled list of answer categories, and gs_mcatdata counts, for each item,
    ''' how often each subject category meets each answer.
    ''' </summary>
    Function stat_setmcategory() As Integer
        '多重分割表の作成
        Dim g, i, j, r, keisu, flag, row As Integer
        Dim db() As String
        Dim d1() As Integer

        On Error GoTo catcherror

        ReDim gs_cat(1)
        ReDim gs_catname(1, g_rownumber(g_currentpage) - 1)
        keisu = 0
        '調査対象
        gs_cat(0) = 0
        ' Distinct non-blank values of the first column become the subject names in row 0 of
        ' gs_catname.
        For g = 0 To gs_recnumber(0) - 1
            If CStr(gs_data(g, 0)) <> "" Then
                flag = 0
                For j = 0 To gs_cat(0) - 1
                    If gs_data(g, 0) = gs_catname(0, j) Then
                        flag = 1
                    End If
                Next j
                If flag = 0 Then
                    gs_catname(0, gs_cat(0)) = gs_data(g, 0)
                    gs_cat(0) = gs_cat(0) + 1
                End If
            End If
        Next g
        keisu = gs_cat(0)

        'カテゴリ設定
        gs_cat(1) = 0
        ' Values from all remaining columns are pooled into one list, so every item table has the
        ' same answer columns.
        For g = 1 To gs_varnumber - 1
            For r = 0 To gs_recnumber(g) - 1
                If CStr(gs_data(r, g)) <> "" Then
                    flag = 0
                    For j = 0 To gs_cat(1) - 1
                        If gs_data(r, g) = gs_catname(1, j) Then
                            flag = 1
                        End If
                    Next j
                    If flag = 0 Then
                        gs_catname(1, gs_cat(1)) = gs_data(r, g)
                        gs_cat(1) = gs_cat(1) + 1
                    End If
                End If
            Next r
        Next g
        ' keisu is the longer of the two name lists, which decides how far gs_catname is trimmed.
        If gs_cat(1) > keisu Then keisu = gs_cat(1)

        ReDim Preserve gs_catname(1, keisu - 1)
        For g = 0 To 1
            ReDim db(gs_cat(g) - 1)
            ReDim d1(gs_cat(g) - 1)
            For i = 0 To gs_cat(g) - 1
                If IsNumeric(gs_catname(g, i)) And zencheck(gs_catname(g, i)) = False And numcheck(gs_catname(g, i)) Then
                    db(i) = Format(Val(gs_catname(g, i)), "00000.00")
                Else
                    db(i) = gs_catname(g, i)
                End If
            Next i
            flag = str_bubble_sort(gs_cat(g), db, d1, 0)
            If flag = 1 Then
                GoTo catcherror
            End If
            For i = 0 To gs_cat(g) - 1
                If IsNumeric(db(i)) And zencheck(db(i)) = False And SLeft(db(i), 2) = "00" Then
                    gs_catname(g, i) = Format(Val(db(i)), "")
                Else
                    gs_catname(g, i) = db(i)
                End If
            Next i
        Next g

        'データ数の設定
        ReDim gs_mcatdata(gs_varnumber - 1, gs_cat(0) - 1, gs_cat(1) - 1)
        For g = 0 To gs_varnumber - 1
            For i = 0 To gs_cat(0) - 1
                For j = 0 To gs_cat(1) - 1
                    gs_mcatdata(g, i, j) = 0
                Next j
            Next i
        Next g

        ' A record counts once per item: its subject category is found first, then each item's
        ' value adds 1 at (item - 1, subject, answer).
        For r = 0 To gs_recnumber(0) - 1
            For i = 0 To gs_cat(0) - 1
                If gs_catname(0, i) = gs_data(r, 0) Then
                    For row = 1 To gs_varnumber - 1
                        For j = 0 To gs_cat(1) - 1
                            If gs_catname(1, j) = gs_data(r, row) Then
                                gs_mcatdata(row - 1, i, j) = gs_mcatdata(row - 1, i, j) + 1
                                Exit For
                            End If
                        Next j
                    Next row
                    Exit For
                End If
            Next i
        Next r
        Exit Function

catcherror:
        stat_setmcategory = 1
        g_message = "分割表の作成に問題があります。(stat_setmcategory)"
    End Function

    ''' <summary>
    ''' Splits the data by the first variable: each remaining variable is divided into one column
    ''' per group, named "group&gt;variable", and gs_data, gs_varnumber, gs_recnumber, gs_varname
    ''' and gs_vartype are rebuilt for the split layout. Group names go to gs_catname1 and group
    ''' sizes to gs_cat.
    ''' </summary>
    Function stat_resetdata() As Integer
        '各変数のデータ数が同一ではないので改めて行列を設定する
        Dim g, i, j, r, n, m, flag As Integer
        ' At most 201 distinct groups fit; a 202nd raises an index error and ends in the error
        ' path.
        Dim catname2(200) As Object, catdata(200) As Integer
        Dim db() As String
        Dim d1() As Integer
        Dim data2(,) As Object, p2 As Integer, v2 As Integer, vname() As String

        On Error GoTo catcherror

        For i = 0 To 200
            catdata(i) = 0
        Next i
        ReDim gs_cat(1)

        n = 0
        ' Group sizes are counted in the order values first appear; they are reordered to follow
        ' the sorted names below.
        For r = 0 To gs_recnumber(0) - 1
            If r = 0 Then
                catname2(n) = gs_data(r, 0)
                catdata(n) = catdata(n) + 1
                n = n + 1
            Else
                flag = 0
                For j = 0 To n - 1
                    If gs_data(r, 0) = catname2(j) Then
                        catdata(j) = catdata(j) + 1
                        flag = 1
                    End If
                Next j
                If flag = 0 Then
                    catname2(n) = gs_data(r, 0)
                    catdata(n) = catdata(n) + 1
                    n = n + 1
                End If
            End If
        Next r
        gs_cat(0) = n
        ' m, the largest group size, becomes the row count of the rebuilt matrix.
        m = 0
        For i = 0 To n - 1
            If catdata(i) > m Then m = catdata(i)
        Next i

        ReDim db(n - 1)
        ReDim d1(n - 1)

        ' Numeric group names are padded to five integer digits so that the text sort puts them in
        ' numeric order.
        For i = 0 To n - 1
            If IsNumeric(catname2(i)) Then
                db(i) = Format(Val(catname2(i)), "00000.00")
            Else
                db(i) = catname2(i)
            End If
        Next i
        flag = str_bubble_sort(n, db, d1, 0)
        If flag = 1 Then GoTo catcherror
        For i = 0 To n - 1
            If IsNumeric(db(i)) Then
                catname2(i) = Format(Val(db(i)), "")
            Else
                catname2(i) = db(i)
            End If
        Next i

        gs_category = n
        ReDim gs_catname1(n - 1)
        ReDim gs_cat(n - 1)
        For i = 0 To gs_category - 1
            gs_catname1(i) = catname2(i)
            ' d1(i) is read as the original position of the i-th sorted name, so gs_cat follows
            ' the sorted order of gs_catname1.
            gs_cat(i) = catdata(d1(i))
        Next i

        ' p2 is groups times measured variables; for example 2 groups and a grouping variable plus
        ' 3 variables give 2 * 3 = 6 new columns.
        p2 = n * (gs_varnumber - 1)
        gs_category = n
        ReDim data2(m - 1, p2 - 1)
        ReDim d1(p2 - 1)
        For i = 0 To p2 - 1
            d1(i) = 0
        Next i
        ReDim gs_recname2(m - 1, n - 1)
        ReDim gs_rowdata2(m - 1, n - 1)
        For r = 0 To gs_recnumber(0) - 1
            For i = 0 To n - 1
                If catname2(i) = gs_data(r, 0) Then
                    For g = 1 To gs_varnumber - 1
                        ' Columns are group-major: with 3 measured variables, group i and variable
                        ' g go to column i * 3 + g - 1, so group 1, variable 2 lands in column 4.
                        j = i * (gs_varnumber - 1) + g - 1
                        ' Blank and "*" cells are skipped, so columns within one group can differ
                        ' in length; d1(j) holds each column's fill count.
                        If CStr(gs_data(r, g)) <> "" And CStr(gs_data(r, g)) <> "*" Then
                            data2(d1(j), j) = gs_data(r, g)
                            ' Labels and grid rows are stored by (position, group), so each later
                            ' variable of a group overwrites the entries written for the same
                            ' position.
                            gs_recname2(d1(j), i) = gs_recname1(r)
                            gs_rowdata2(d1(j), i) = gs_rowdata1(r)     '②
                            d1(j) = d1(j) + 1
                        End If
                    Next g
                End If
            Next i
        Next r
        '変数名の付け替え
        ReDim vname(gs_varnumber - 1)
        ' Old names are saved before gs_varname is resized, because the new names are built from
        ' them.
        v2 = gs_varnumber
        For i = 0 To v2 - 1
            vname(i) = gs_varname(i)
        Next i

        ' From here on gs_varnumber counts the split columns, not the selected variables.
        gs_varnumber = p2
        ReDim gs_varname(p2 - 1)
        ReDim gs_vartype(p2 - 1)
        ReDim gs_recnumber(p2 - 1)
        ReDim gs_data(m - 1, p2 - 1)
        For g = 0 To p2 - 1
            ' The group comes from Int(g / (v2 - 1)) and the variable from g Mod (v2 - 1) + 1;
            ' with groups A, B and variables X, Y, column 3 is named "B>Y".
            gs_varname(g) = catname2(Int(g / (v2 - 1))) & ">" & vname(g Mod (v2 - 1) + 1)
            If SRight(gs_varname(g), 1) = "#" Then
                gs_vartype(g) = 1
            ElseIf SRight(gs_varname(g), 1) = "&" Then
                gs_vartype(g) = 2
            Else
                gs_vartype(g) = 0
            End If
            gs_recnumber(g) = d1(g)
            For r = 0 To d1(g) - 1
                gs_data(r, g) = data2(r, g)
            Next r
        Next g

        Exit Function

catcherror:
        stat_resetdata = 1
        g_message = "データの再構築に問題があります。(stat_resetdata)"
    End Function

    ''' <summary>
    ''' Does the same split as stat_resetdata but keeps missing cells as "", so each column of a
    ''' group is as long as the group and rows stay aligned across variables; record labels and grid
    ''' rows are not stored.
    ''' </summary>
    Function stat_resetdata_null() As Integer
        '各変数のデータ数が同一ではないので改めて行列を設定する
        'データがなかったら""を設定する
        Dim g, i, j, r, n, m, flag As Integer
        Dim catname2(200) As Object, catdata(200) As Integer
        Dim db() As String
        Dim d1() As Integer
        Dim data2(,) As Object, p2 As Integer, v2 As Integer, vname() As String

        On Error GoTo catcherror

        For i = 0 To 200
            catdata(i) = 0
        Next i
        ReDim gs_cat(1)

        n = 0
        For r = 0 To gs_recnumber(0) - 1
            If r = 0 Then
                catname2(n) = gs_data(r, 0)
                catdata(n) = catdata(n) + 1
                n = n + 1
            Else
                flag = 0
                For j = 0 To n - 1
                    If gs_data(r, 0) = catname2(j) Then
                        catdata(j) = catdata(j) + 1
                        flag = 1
                    End If
                Next j
                If flag = 0 Then
                    catname2(n) = gs_data(r, 0)
                    catdata(n) = catdata(n) + 1
                    n = n + 1
                End If
            End If
        Next r
        gs_cat(0) = n
        m = 0
        For i = 0 To n - 1
            If catdata(i) > m Then m = catdata(i)
        Next i

        ReDim db(n - 1)
        ReDim d1(n - 1)

        For i = 0 To n - 1
            If IsNumeric(catname2(i)) Then
                db(i) = Format(Val(catname2(i)), "00000.00")
            Else
                db(i) = catname2(i)
            End If
        Next i
        flag = str_bubble_sort(n, db, d1, 0)
        If flag = 1 Then GoTo catcherror
        For i = 0 To n - 1
            If IsNumeric(db(i)) Then
                catname2(i) = Format(Val(db(i)), "")
            Else
                catname2(i) = db(i)
            End If
        Next i

        gs_category = n
        ReDim gs_catname1(n - 1)
        ReDim gs_cat(n - 1)
        For i = 0 To gs_category - 1
            gs_catname1(i) = catname2(i)
            gs_cat(i) = catdata(d1(i))
        Next i

        p2 = n * (gs_varnumber - 1)
        gs_category = n
        ReDim data2(m - 1, p2 - 1)
        ReDim d1(p2 - 1)
        For i = 0 To p2 - 1
            d1(i) = 0
        Next i
        For r = 0 To gs_recnumber(0) - 1
            For i = 0 To n - 1
                If catname2(i) = gs_data(r, 0) Then
                    For g = 1 To gs_varnumber - 1
                        j = i * (gs_varnumber - 1) + g - 1
                        ' A missing cell still takes a row with "" so that row k of every column
                        ' in a group comes from the same record.
                        If CStr(gs_data(r, g)) <> "" And CStr(gs_data(r, g)) <> "*" Then
                            data2(d1(j), j) = gs_data(r, g)
                            d1(j) = d1(j) + 1
                        Else
                            data2(d1(j), j) = ""
                            d1(j) = d1(j) + 1
                        End If
                    Next g
                End If
            Next i
        Next r
        '変数名の付け替え
        ReDim vname(gs_varnumber - 1)
        v2 = gs_varnumber
        For i = 0 To v2 - 1
            vname(i) = gs_varname(i)
        Next i

        gs_varnumber = p2
        ReDim gs_varname(p2 - 1)
        ReDim gs_vartype(p2 - 1)
        ReDim gs_recnumber(p2 - 1)
        ReDim gs_data(m - 1, p2 - 1)
        For g = 0 To p2 - 1
            gs_varname(g) = catname2(Int(g / (v2 - 1))) & ">" & vname(g Mod (v2 - 1) + 1)
            If SRight(gs_varname(g), 1) = "#" Then
                gs_vartype(g) = 1
            ElseIf SRight(gs_varname(g), 1) = "&" Then
                gs_vartype(g) = 2
            Else
                gs_vartype(g) = 0
            End If
            gs_recnumber(g) = d1(g)
            For r = 0 To d1(g) - 1
                gs_data(r, g) = data2(r, g)
            Next r
        Next g

        Exit Function

catcherror:
        stat_resetdata_null = 1
        g_message = "データの再構築に問題があります。(stat_resetdata_null)"
    End Function

    ''' <summary>
    ''' Copies the selection into the working arrays with names and types from the header row, then
    ''' fills gs_data3 by group: mode 0 groups by the first variable's values through
    ''' stat_setgdata1, mode 1 groups by blocks of columns through stat_setgdata2. Any other mode
    ''' only copies names.
    ''' </summary>
    Function stat_makegdata(ByRef mode As Integer) As Integer
        '群別の結果用のデータを設定
        '変数名の設定
        '③
        Dim result As Integer

        On Error GoTo catcherror

        ' No selected variables means nothing to group, so 1 is returned.
        If gs_pvarnumber = 0 Then GoTo catcherror

        'データの読み込み
        gs_varnumber = gs_pvarnumber
        ReDim gs_vardata(gs_varnumber - 1)
        ReDim gs_varname(gs_varnumber - 1)
        ReDim gs_vartype(gs_varnumber - 1)

        Dim c As Integer
        For c = 0 To gs_varnumber - 1
            gs_vardata(c) = gs_pvardata(c)
            gs_varname(c) = g_grid(g_currentpage, 0, gs_vardata(c))
            If SRight(gs_varname(c), 1) = "#" Then
                gs_vartype(c) = 1
            ElseIf SRight(gs_varname(c), 1) = "&" Then
                gs_vartype(c) = 2
            Else
                gs_vartype(c) = 0
            End If
        Next c
        If mode = 0 Then
            '群分け変数の値で分ける
            result = stat_setgdata1()
            If result = 1 Then Return 1
        ElseIf mode = 1 Then
            '列の組ごとに分ける
            result = stat_setgdata2()
            If result = 1 Then Return 1
        End If
        Exit Function

catcherror:
        stat_makegdata = 1
        g_message = "群別データの読込みに失敗しました。(stat_makegdata)"
    End Function

    ''' <summary>
    ''' Uses the first selected variable as the grouping variable and puts the other variables of
    ''' each complete record into gs_data3(group, record, variable), with record labels in
    ''' gs_recname2. gs_recnumber becomes per-group counts and the grouping variable is removed from
    ''' the names and from gs_varnumber.
    ''' </summary>
    Function stat_setgdata1() As Integer
        '最初の変数を群分け変数として，残りの変数のデータを群ごとに分ける
        Dim catmemo As Integer
        Dim r, c, g, i As Integer
        Dim rname As String
        Dim gdata() As String

        On Error GoTo catcherror

        ' stat_getcategory sets gs_category and the sorted group names gs_catname1 from the
        ' grouping column.
        catmemo = stat_getcategory(gs_vardata(0))
        If catmemo = 1 Then GoTo catcherror
        Dim gdata2(,,) As Object, gdata3(,) As Object
        Dim d1 As Integer
        Dim row_num As Integer
        row_num = g_rownumber(g_currentpage)
        ' Temporary arrays are sized for all grid rows per group, since one group could hold every
        ' row.
        ReDim gdata2(gs_category - 1, row_num - 1, gs_varnumber - 2)
        ReDim gdata3(gs_category - 1, row_num - 1)
        ' gs_recnumber is resized to one counter per group; its index means group from here on.
        ReDim gs_recnumber(gs_category - 1)
        ReDim g_varselect(row_num - 1)

        Dim bs As String
        For r = 0 To row_num - 1
            g_varselect(r) = 0
        Next r

        For i = 0 To gs_category - 1
            gs_recnumber(i) = 0
        Next i

        For r = 0 To row_num - 1
            ' Rows starting with "@" are skipped, and a row is taken only if every selected cell,
            ' grouping cell included, is neither "" nor "*".
            If SLeft(g_grid(g_currentpage, r + 1, 0), 1) <> "@" Then
                catmemo = 0
                For g = 0 To gs_varnumber - 1
                    bs = g_grid(g_currentpage, r + 1, gs_vardata(g))
                    If bs = "" Or bs = "*" Then
                        catmemo = 1
                        Exit For
                    End If
                Next g
                If catmemo = 0 Then
                    '全変数にデータがあれば処理対象にする
                    g_varselect(r) = 1
                    For i = 0 To gs_category - 1
                        ' The raw grouping cell is compared with the sorted names; the first match
                        ' files the row and ends the search.
                        If gs_catname1(i) = g_grid(g_currentpage, r + 1, gs_vardata(0)) Then
                            For c = 0 To gs_varnumber - 2
                                gdata2(i, gs_recnumber(i), c) = g_grid(g_currentpage, r + 1, gs_vardata(c + 1))
                            Next c
                            rname = g_grid(g_currentpage, r + 1, 0)
                            ' A blank record label is replaced by the one-based grid row number,
                            ' so row 7 is labelled "7".
                            If rname = "" Then rname = Format(r + 1, "")
                            gdata3(i, gs_recnumber(i)) = rname
                            gs_recnumber(i) = gs_recnumber(i) + 1
                            Exit For
                        End If
                    Next i
                End If
            End If
        Next r
        ' d1 is the largest group size and decides the record dimension of gs_data3 and
        ' gs_recname2.
        d1 = 0
        For i = 0 To gs_category - 1
            If d1 < gs_recnumber(i) Then d1 = gs_recnumber(i)
        Next i
        ReDim gs_data3(gs_category - 1, d1 - 1, gs_varnumber - 2)
        ReDim gs_recname2(gs_category - 1, d1 - 1)
        For i = 0 To gs_category - 1
            For r = 0 To gs_recnumber(i) - 1
                For c = 0 To gs_varnumber - 2
                    gs_data3(i, r, c) = gdata2(i, r, c)
                Next c
                gs_recname2(i, r) = gdata3(i, r)
            Next r
        Next i
        Erase gdata2
        'データ名の設定
        ReDim gdata(gs_varnumber - 2)
        ' Names are shifted one slot left to drop the grouping variable, so name i matches data
        ' column i of gs_data3.
        For i = 0 To gs_varnumber - 2
            gdata(i) = gs_varname(i + 1)
        Next i
        ReDim gs_varname(gs_varnumber - 2)
        ReDim gs_vartype(gs_varnumber - 2)
        For i = 0 To gs_varnumber - 2
            gs_varname(i) = gdata(i)
            If SRight(gs_varname(i), 1) = "#" Then
                gs_vartype(i) = 1
            ElseIf SRight(gs_varname(i), 1) = "&" Then
                gs_vartype(i) = 2
            Else
                gs_vartype(i) = 0
            End If
        Next i
        Erase gdata
        ' Decrementing last keeps the name loops above using the count that still includes the
        ' grouping variable.
        gs_varnumber = gs_varnumber - 1 '群分け変数を除いたので

        Exit Function

catcherror:
        stat_setgdata1 = 1
        g_message = "データの読込みに問題があります。(stat_setgdata1)"
    End Function

    ''' <summary>
    ''' Treats the selected columns as gs_category consecutive blocks of equal width, one block per
    ''' group, and copies the complete records of each block into gs_data3 with labels in
    ''' gs_recname2. gs_category must be set by the caller.
    ''' </summary>
    Function stat_setgdata2() As Integer
        Dim c, gs, ge, nofdata, flag As Integer
        Dim r1, rg As Integer, gdata As String
        Dim d1, v_num As Integer
        Dim m1 As String, m2 As String, p1 As Integer, p2 As Integer

        On Error GoTo catcherror

        ' The column count must split evenly into gs_category blocks; otherwise the error path
        ' returns 1.
        If gs_varnumber Mod gs_category <> 0 Then
            GoTo catcherror
        End If
        ' With 6 columns and 2 groups, v_num = 3 and block rg holds columns rg * 3 to rg * 3 + 2.
        v_num = gs_varnumber / gs_category
        d1 = g_rownumber(g_currentpage)
        ReDim gs_catname1(gs_category - 1)
        For rg = 0 To gs_category - 1
            m1 = g_grid(g_currentpage, 0, gs_vardata(rg * v_num))
            m2 = m1
            If v_num > 1 Then m2 = g_grid(g_currentpage, 0, gs_vardata(rg * v_num + 1))
            ' Group names come from the first two headers of the block split at "-": "pre-X" and
            ' "pre-Y" give "pre"; a shared part after the dash is used if the front parts differ;
            ' otherwise the one-based block number is used.
            p1 = InStr(m1, "-")
            p2 = InStr(m2, "-")
            If p1 > 0 And p2 > 0 Then
                If SLeft(m1, p1 - 1) = SLeft(m2, p2 - 1) Then
                    gs_catname1(rg) = SLeft(m1, p1 - 1)
                Else
                    If SRight(m1, Len(m1) - p1) = SRight(m2, Len(m2) - p2) Then
                        gs_catname1(rg) = SRight(m1, Len(m1) - p1)
                    Else
                        gs_catname1(rg) = Format(rg + 1, "")
                    End If
                End If
            Else
                gs_catname1(rg) = Format(rg + 1, "")
            End If
        Next rg
        ReDim gs_recnumber(gs_category - 1)
        ReDim gs_recname2(gs_category - 1, d1 - 1)
        ' Arrays are sized for all grid rows since a block may keep every row.
        ReDim gs_data3(gs_category - 1, d1 - 1, v_num - 1)
        For rg = 0 To gs_category - 1
            nofdata = 0
            For r1 = 0 To d1 - 1
                ' Each block is read listwise on its own: "@" rows are skipped and a row is kept
                ' only if none of the block's cells is "" or "*".
                If SLeft(g_grid(g_currentpage, r1 + 1, 0), 1) <> "@" Then
                    flag = 0
                    For c = 0 To v_num - 1
                        gdata = g_grid(g_currentpage, r1 + 1, gs_vardata(rg * v_num + c))
                        If gdata = "" Or gdata = "*" Then
                            flag = 1
                            Exit For
                        End If
                    Next c
                    If flag = 0 Then
                        If CStr(g_grid(g_currentpage, r1 + 1, 0)) = "" Then
                            gs_recname2(rg, nofdata) = Format(r1 + 1, "")
                        Else
                            gs_recname2(rg, nofdata) = g_grid(g_currentpage, r1 + 1, 0)
                        End If
                        For c = 0 To v_num - 1
                            gs_data3(rg, nofdata, c) = g_grid(g_currentpage, r1 + 1, gs_vardata(rg * v_num + c))
                        Next c
                        nofdata = nofdata + 1
                    End If
                End If
            Next r1
            gs_recnumber(rg) = nofdata
        Next rg
        'データ名の設定
        ReDim gs_varname(v_num - 1)
        ReDim gs_vartype(v_num - 1)
        For c = 0 To v_num - 1
            m1 = g_grid(g_currentpage, 0, gs_vardata(c))
            ' Variable names compare block 0 with block 1 at the same position, so at least two
            ' groups are needed; "pre-X" and "post-X" give "X", and with no shared part the first
            ' block's header is kept.
            m2 = g_grid(g_currentpage, 0, gs_vardata((v_num + c)))
            gs = InStr(1, m1, "-")
            ge = InStr(1, m2, "-")
            If gs = 0 Then
                gs_varname(c) = m1
            ElseIf ge = 0 Then
                gs_varname(c) = m2
            Else
                If SLeft(m1, gs - 1) = SLeft(m2, ge - 1) Then
                    gs_varname(c) = SLeft(m1, gs - 1)
                Else
                    If SRight(m1, Len(m1) - gs) = SRight(m2, Len(m2) - ge) Then
                        gs_varname(c) = SRight(m1, Len(m1) - gs)
                    Else
                        gs_varname(c) = m1
                    End If
                End If
            End If
            If SRight(gs_varname(c), 1) = "#" Then
                gs_vartype(c) = 1
            ElseIf SRight(gs_varname(c), 1) = "&" Then
                gs_vartype(c) = 2
            Else
                gs_vartype(c) = 0
            End If
        Next c
        ' gs_varnumber becomes the block width, so later code sees one variable per column
        ' position within a block.
        gs_varnumber = v_num

        Exit Function

catcherror:
        stat_setgdata2 = 1
        g_message = "群別データからの読込みに問題があります。(stat_setgdata2)"
    End Function

    ''' <summary>
    ''' Collects the distinct values of one grid column, sorts them with numbers in numeric order,
    ''' and stores them in gs_catname1 with their count in gs_category.
    ''' </summary>
    Function stat_getcategory(ByRef obs As Integer) As Integer
        'ある列変数に含まれる異なる値の数（カテゴリ-層別変数数）を得る
        Dim r, g, No As Integer
        ' Up to 1001 distinct values fit; more raises an index error that ends in the error path.
        Dim catdata(1000) As String, flag As Integer, memo As String
        Dim catvalue() As Integer
        Dim vnum As Integer

        On Error GoTo catcherror

        vnum = g_rownumber(g_currentpage)
        No = 0
        ' Every data row is scanned, including rows starting with "@"; "" and "*" are not counted
        ' as values.
        For r = 0 To vnum - 1
            flag = 0
            memo = g_grid(g_currentpage, r + 1, obs)
            For g = 0 To No - 1
                If memo = catdata(g) Then
                    flag = 1
                    Exit For
                End If
            Next g
            If flag = 0 And memo <> "" And memo <> "*" Then
                catdata(No) = memo
                No = No + 1
            End If
        Next r
        ReDim Preserve catdata(No - 1)
        ReDim catvalue(No - 1)
        For r = 0 To No - 1
            If IsNumeric(catdata(r)) Then
                ' Numeric values are padded to "00000.00" form so the text sort gives numeric
                ' order, and turned back to plain text afterwards.
                catdata(r) = Format(Val(catdata(r)), "00000.00")
            End If
        Next r
        flag = str_bubble_sort(No, catdata, catvalue, 0)
        If flag = 1 Then
            GoTo catcherror
        End If
        gs_category = No
        ReDim gs_catname1(gs_category - 1)
        For r = 0 To gs_category - 1
            If IsNumeric(catdata(r)) Then
                gs_catname1(r) = Format(Val(catdata(r)), "")
            Else
                gs_catname1(r) = catdata(r)
            End If
        Next r
        stat_getcategory = 0

        Exit Function

catcherror:
        stat_getcategory = 1
        g_message = "カテゴリ名の取得に問題があります。(stat_getcategory)"
    End Function

    ''' <summary>
    ''' Computes signed-rank sums of column No around Med: differences of zero are dropped, the
    ''' remaining absolute differences are ranked with ties averaged, and the ranks are summed
    ''' separately for positive and negative differences into gs_mean(0) and gs_mean(1), with counts
    ''' in gs_no.
    ''' </summary>
    Function stat_setsigrank(ByRef Med As Double, ByVal No As Integer) As Integer
        'ある列変数で中央値以上以下に分けたときの順位和を計算する
        Dim r, i, j As Integer
        Dim p As Integer
        Dim tie As Integer
        Dim m, n1, n2, t1, t2 As Double
        Dim mdata() As Double

        On Error GoTo catcherror

        ReDim mdata(gs_recnumber(No) - 1)
        For r = 0 To gs_recnumber(No) - 1
            ' Example with Med = 3 and data 3, 5, 1, 4: the 3 is dropped and the differences 2,
            ' -2, 1 remain.
            m = gs_data(r, No) - Med
            If m <> 0 Then
                mdata(p) = m
                p = p + 1
            End If
        Next r

        ' Arrays are sized to p, the count of non-zero differences, so the rank routine sees only
        ' those.
        Dim adata(p - 1) As Double, d1(p - 1) As Double
        gs_dtie = New Double(0) {}

        For i = 0 To p - 1
            adata(i) = Math.Abs(mdata(i))
        Next i

        ' For the example the absolute values 2, 2, 1 get ranks 2.5, 2.5, 1, so t1 = 2.5 + 1 = 3.5
        ' and t2 = 2.5, with n1 = 2 and n2 = 1.
        j = stat_rank(p, adata, d1, tie)

        If j >= 1 Then GoTo catcherror
        gs_dtie(0) = tie

        n1 = 0 : n2 = 0 : t1 = 0 : t2 = 0
        For i = 0 To p - 1
            If mdata(i) > 0 Then
                n1 = n1 + 1
                t1 = t1 + d1(i)
            ElseIf mdata(i) < 0 Then
                n2 = n2 + 1
                t2 = t2 + d1(i)
            End If
        Next i
        ReDim gs_no(1)
        ReDim gs_mean(1)
        gs_no(0) = n1
        gs_no(1) = n2
        gs_mean(0) = t1
        gs_mean(1) = t2

        stat_setsigrank = 0

        Exit Function

catcherror:
        stat_setsigrank = 1
        g_message = "順位和の計算に問題があります。(stat_setsigrank)"
    End Function

    ''' <summary>
    ''' Pools columns 0 and 1, ranks the pooled values with ties averaged, and stores each column's
    ''' size in gs_no and rank sum in gs_mean; for example 1, 3 against 2, 4 gives sums 4 and 6. The
    ''' tie term goes to gs_dtie(0).
    ''' </summary>
    Function stat_setrank() As Integer
        '2つの変数の大小で順位を与える
        Dim r, j As Integer
        Dim tie As Integer
        Dim t1, t2 As Double
        Dim al As Integer, bl As Integer, All As Integer
        Dim data() As Double, d1() As Double

        On Error GoTo catcherror

        al = gs_recnumber(0)
        bl = gs_recnumber(1)
        All = al + bl
        ReDim data(All - 1)
        For r = 0 To al - 1
            data(r) = gs_data(r, 0)
        Next
        For r = 0 To bl - 1
            data(r + al) = gs_data(r, 1)
        Next r
        ReDim d1(All - 1)
        gs_dtie = New Double(0) {}
        j = stat_rank(All, data, d1, tie)
        If j >= 1 Then GoTo catcherror
        gs_dtie(0) = tie

        t1 = 0 : t2 = 0
        For r = 0 To al - 1
            t1 = t1 + d1(r)
        Next
        For r = al To All - 1
            t2 = t2 + d1(r)
        Next
        ReDim gs_no(1)
        ReDim gs_mean(1)
        gs_no(0) = al
        gs_no(1) = bl
        gs_mean(0) = t1
        gs_mean(1) = t2

        stat_setrank = 0

        Exit Function

catcherror:
        stat_setrank = 1
        g_message = "順位和の計算に問題があります。(stat_setrank)"
    End Function

    ''' <summary>
    ''' Same pooled ranking for any two columns c1 and c2, but the two rank sums go into w(0) and
    ''' w(1) and gs_no and gs_mean are left unchanged; w must have at least two slots.
    ''' </summary>
    Function stat_setrank(ByVal c1 As Integer, ByVal c2 As Integer, ByRef w() As Double) As Integer
        '2つの変数の大小で順位を与える数値用
        Dim r, j As Integer
        Dim tie As Integer
        Dim t1, t2 As Double
        Dim al As Integer, bl As Integer, All As Integer
        Dim data() As Double, d1() As Double

        On Error GoTo catcherror

        al = gs_recnumber(c1)
        bl = gs_recnumber(c2)
        All = al + bl
        ReDim data(All - 1)
        For r = 0 To al - 1
            data(r) = gs_data(r, c1)
        Next
        For r = 0 To bl - 1
            data(r + al) = gs_data(r, c2)
        Next r
        ReDim d1(All - 1)
        gs_dtie = New Double(0) {}
        j = stat_rank(All, data, d1, tie)
        If j >= 1 Then GoTo catcherror
        gs_dtie(0) = tie

        t1 = 0 : t2 = 0
        For r = 0 To al - 1
            t1 = t1 + d1(r)
        Next
        For r = al To All - 1
            t2 = t2 + d1(r)
        Next
        w(0) = t1
        w(1) = t2

        Return 0

catcherror:
        g_message = "順位和の計算に問題があります。(stat_setrank)"
        Return 1
    End Function

    ''' <summary>
    ''' Ranks pairs of columns, pairing column j with column j + half the variable count, so with 4
    ''' columns the pairs are (0,2) and (1,3). Sizes go to gs_no, rank sums to gs_mean and each
    ''' pair's tie term to gs_dtie(j).
    ''' </summary>
    Function stat_multisetrank() As Integer
        'すべての対の順位づけ
        Dim i As Integer
        Dim j As Integer, j2 As Integer
        Dim kk As Integer
        Dim k As Integer, l As Integer
        Dim tie As Integer
        Dim t1, t2 As Double
        Dim d1, d2, All As Integer
        Dim data() As Double, d3() As Double

        On Error GoTo catcherror

        'kk:対の数
        kk = gs_varnumber / 2
        ReDim gs_no(gs_varnumber - 1)
        ReDim gs_mean(gs_varnumber - 1)
        ReDim gs_dtie(kk - 1)
        For j = 0 To kk - 1
            j2 = kk + j
            d1 = gs_recnumber(j)
            d2 = gs_recnumber(j2)
            All = d1 + d2
            ReDim data(All - 1)
            For l = 0 To d1 - 1
                data(l) = gs_data(l, j)
            Next l
            For l = 0 To d2 - 1
                data(l + d1) = gs_data(l, j2)
            Next l
            ReDim d3(All - 1)

            ' Each pair is ranked separately, so ranks restart at 1 for every pair.
            i = stat_rank(All, data, d3, tie)

            If i >= 1 Then GoTo catcherror
            gs_dtie(j) = tie
            t1 = 0 : t2 = 0
            For k = 0 To d1 - 1
                t1 = t1 + d3(k)
            Next k
            For k = d1 To All - 1
                t2 = t2 + d3(k)
            Next k
            gs_no(j) = d1 : gs_no(j2) = d2
            gs_mean(j) = t1 : gs_mean(j2) = t2
        Next j

        stat_multisetrank = 0
        Exit Function

catcherror:
        stat_multisetrank = 1
        g_message = "順位和の計算に問題があります。(stat_multisetrank)"
    End Function

    ''' <summary>
    ''' Pools every column, ranks all values together with ties averaged, and writes each column's
    ''' rank sum to ret(g); ret must have gs_varnumber slots. For example columns 1, 4 and 2, 3, 5
    ''' give sums 5 and 10.
    ''' </summary>
    Function stat_totalrank(ByRef ret As Double()) As Integer
        'すべての変数をまとめて順位付けし，変数ごとの順位和を求める
        Dim r, g, i As Integer
        Dim keisu As Integer
        Dim tie As Integer
        Dim t As Double
        Dim data() As Double, d1() As Double

        On Error GoTo catcherror

        keisu = 0
        For g = 0 To gs_varnumber - 1
            keisu = keisu + gs_recnumber(g)
        Next g
        ReDim data(keisu - 1)
        ReDim d1(keisu - 1)
        i = 0
        ' Values are appended column after column, and the summing loop walks them in the same
        ' order, which is how each rank finds its column.
        For g = 0 To gs_varnumber - 1
            For r = 0 To gs_recnumber(g) - 1
                data(i) = gs_data(r, g)
                i = i + 1
            Next r
        Next g
        ReDim gs_dtie(0)
        i = stat_rank(keisu, data, d1, tie)
        If i = 1 Then GoTo catcherror
        gs_dtie(0) = tie
        i = 0
        For g = 0 To gs_varnumber - 1
            t = 0
            For r = 0 To gs_recnumber(g) - 1
                t = t + d1(i)
                i = i + 1
            Next r
            ret(g) = t
        Next g
        stat_totalrank = 0

        Exit Function

catcherror:
        g_message = "群別順位和の計算に問題があります。(stat_totalrank)"
        Return 1
    End Function

    ''' <summary>
    ''' For each measured variable, pools that variable's columns from all groups, ranks them
    ''' together and writes each group's rank sum to ret(variable, group). It expects the
    ''' group-major layout from stat_resetdata, where group r and variable g sit in column p * r +
    ''' g.
    ''' </summary>
    Function stat_multitotalrank(ByRef ret As Double(,)) As Integer
        '変数ごとに全群のデータをまとめて順位付けし，群ごとの順位和を求める
        Dim r, g, cg, i, idx, result As Integer
        Dim keisu As Integer
        Dim tie As Integer
        Dim t As Double
        Dim data() As Double, d1() As Double
        Dim l2 As Integer, p As Integer

        On Error GoTo catcherror

        ' l2 is the group count: split columns divided by measured variables, the first selected
        ' variable being the grouping one.
        l2 = gs_varnumber / (gs_pvarnumber - 1)
        p = gs_pvarnumber - 1
        ReDim gs_dtie(p - 1)
        For g = 0 To p - 1
            keisu = 0
            For r = 0 To l2 - 1
                ' With 3 measured variables, variable 1 of group 1 is column 3 * 1 + 1 = 4.
                cg = p * r + g
                keisu = keisu + gs_recnumber(cg)
            Next r
            ReDim data(keisu - 1)
            ReDim d1(keisu - 1)
            idx = 0
            For r = 0 To l2 - 1
                cg = p * r + g
                For i = 0 To gs_recnumber(cg) - 1
                    data(idx) = gs_data(i, cg)
                    idx = idx + 1
                Next i
            Next r
            result = stat_rank(keisu, data, d1, tie)
            If result = 1 Then GoTo catcherror
            gs_dtie(g) = tie
            idx = 0
            For r = 0 To l2 - 1
                cg = p * r + g
                t = 0
                For i = 0 To gs_recnumber(cg) - 1
                    t = t + d1(idx)
                    idx = idx + 1
                Next i
                ret(g, r) = t
            Next r
        Next g

        stat_multitotalrank = 0

        Exit Function

catcherror:
        g_message = "群別順位和の計算に問題があります。(stat_multitotalrank)"
        Return 1
    End Function

    ''' <summary>
    ''' Ranks no values with ties given their average rank, writes each value's rank to r at its
    ''' original position, and sets dtie to the sum of t^3 - t over tie groups of size t. Returns 0,
    ''' or 1 with g_message set on error. Example: 5, 3, 5, 1 give ranks 3.5, 2, 3.5, 1 and dtie =
    ''' 2^3 - 2 = 6.
    ''' </summary>
    Function stat_rank(ByRef no As Integer, ByRef data() As Double, ByRef r() As Double, ByRef dtie As Double) As Integer
        'データの順位付け（同順位は平均順位）
        Dim i, j As Integer, mh, m As Integer
        Dim val As Double, s As Double
        Dim d() As Double, k() As Double, t() As Double
        Dim newtie As Integer
        Dim ntie() As Integer

        On Error GoTo catcherror

        ' The sort works on the copy d, so the caller's data array is not reordered; k keeps each
        ' sorted value's original position and t starts as the plain ranks 1 to no.
        ReDim d(no - 1)
        ReDim k(no - 1)
        ReDim t(no - 1)
        ReDim ntie(no - 1)
        For i = 0 To no - 1
            d(i) = data(i)
            k(i) = i
            t(i) = i + 1
        Next i
        Dim mn As Integer
        mn = no - 1
        ' Bubble sort that shortens each pass to the position of the last swap; a pass with no
        ' swap leaves mh = -1 and ends the loop.
        While mn >= 0
            mh = -1
            For i = 1 To mn
                If d(i - 1) > d(i) Then
                    mh = i - 1
                    val = d(mh)
                    d(mh) = d(i)
                    d(i) = val
                    val = k(mh)
                    k(mh) = k(i)
                    k(i) = val
                End If
            Next i
            mn = mh
        End While

        newtie = 0

        ' Sorted values are walked once: equal neighbours are added into s, and when the value
        ' changes the positions m to i - 1 all get s divided by the group size.
        For i = 0 To no - 1
            If i = 0 Then
                val = d(0)
                s = t(i)
                m = i
                ntie(i) = 1
            ElseIf d(i) = val Then
                s = s + t(i)
                '最後の要素が同順位の組に入るとき
                If i = no - 1 Then
                    For j = m To i
                        t(j) = s / (i - m + 1)
                    Next j
                End If
                ' ntie(newtie) counts the members of the current tie group; groups of one add 1 -
                ' 1 = 0 to the tie term.
                ntie(newtie) = ntie(newtie) + 1
            Else
                For j = m To i - 1
                    t(j) = s / (i - m)
                Next j
                val = d(i)
                s = t(i)
                m = i
                newtie = newtie + 1
                ntie(newtie) = ntie(newtie) + 1
            End If
        Next i

        ' newtie was a zero-based index of the last group, so adding 1 makes it the group count.
        newtie = newtie + 1
        For i = 0 To no - 1
            ' Ranks are scattered back through k, so r(i) belongs to data(i).
            r(k(i)) = t(i)
        Next i

        dtie = 0
        For i = 0 To newtie - 1
            dtie = dtie + ntie(i) ^ 3 - ntie(i)
        Next i

        stat_rank = 0
        Exit Function

catcherror:
        stat_rank = 1
        g_message = "順位付けに問題があります。(stat_rank)"
    End Function

    ''' <summary>
    ''' Forms differences within pairs of columns: mode 0 pairs neighbouring columns, any other mode
    ''' pairs column c with column c + half the count. Each new variable holds (a - b) / 2 over rows
    ''' where both cells are non-blank, is named "a:b", and replaces the working data.
    ''' </summary>
    Function stat_setcorrdata(ByVal mode As Integer) As Integer
        '二組の対応のある複数のデータから，各組の差の半分を新しい変数とする
        'mode 0: 隣り合う2列で組を作る  それ以外: 前半と後半の列で組を作る
        Dim r, c, r2 As Integer
        Dim leng() As Integer, varnum As Integer, g_rec As Integer
        Dim ndata(,) As Double
        Dim vname() As String
        Dim misstype As Integer

        On Error GoTo catcherror

        'すべてのレコードを読み込む
        misstype = 100
        ' Mode 100 reads every row and keeps missing cells as "", so the two columns of a pair
        ' stay row-aligned for the completeness test below.
        r = stat_makedata(misstype)

        If r = 1 Then GoTo catcherror

        ' An odd number of columns cannot be paired, so the error path returns 1.
        If gs_varnumber Mod 2 <> 0 Then
            g_message = "偶数個の変数を選択して下さい。(set_corrdata)"
            GoTo catcherror
        End If

        varnum = gs_varnumber \ 2
        ReDim leng(varnum - 1)

        If mode = 0 Then
            g_rec = 0
            For c = 0 To varnum - 1
                leng(c) = 0
                For r = 0 To gs_recnumber(0) - 1
                    ' Only rows with both cells non-blank count; g_rec, the longest pair count,
                    ' sizes the result matrix.
                    If gs_data(r, 2 * c) <> "" And gs_data(r, 2 * c + 1) <> "" Then
                        leng(c) = leng(c) + 1
                    End If
                Next r
                If g_rec < leng(c) Then g_rec = leng(c)
            Next c

            ReDim ndata(g_rec - 1, varnum - 1)
            For c = 0 To varnum - 1
                r2 = 0
                For r = 0 To gs_recnumber(0) - 1
                    If gs_data(r, 2 * c) <> "" And gs_data(r, 2 * c + 1) <> "" Then
                        ' Example: cells 10 and 6 give (10 - 6) / 2 = 2.
                        ndata(r2, c) = (gs_data(r, 2 * c) - gs_data(r, 2 * c + 1)) / 2
                        r2 = r2 + 1
                    End If
                Next r
            Next c
        Else
            g_rec = 0
            For c = 0 To varnum - 1
                leng(c) = 0
                For r = 0 To gs_recnumber(0) - 1
                    If gs_data(r, c) <> "" And gs_data(r, c + varnum) <> "" Then
                        leng(c) = leng(c) + 1
                    End If
                Next r
                If g_rec < leng(c) Then g_rec = leng(c)
            Next c
            ReDim ndata(g_rec - 1, varnum - 1)
            For c = 0 To varnum - 1
                r2 = 0
                For r = 0 To gs_recnumber(0) - 1
                    If gs_data(r, c) <> "" And gs_data(r, c + varnum) <> "" Then
                        ndata(r2, c) = (gs_data(r, c) - gs_data(r, c + varnum)) / 2
                        r2 = r2 + 1
                    End If
                Next r
            Next c
        End If

        gs_varnumber = varnum
        ReDim gs_recnumber(gs_varnumber - 1)
        ReDim vname(gs_varnumber - 1)

        If mode = 0 Then
            For c = 0 To gs_varnumber - 1
                ' With mode 0 and names A, B, C, D the new names are "A:B" and "C:D"; otherwise
                ' they are "A:C" and "B:D".
                vname(c) = gs_varname(2 * c) & ":" & gs_varname(2 * c + 1)
            Next c
        Else
            For c = 0 To gs_varnumber - 1
                vname(c) = gs_varname(c) & ":" & gs_varname(c + gs_varnumber)
            Next c
        End If

        For c = 0 To gs_varnumber - 1
            gs_varname(c) = vname(c)
            gs_recnumber(c) = leng(c)
        Next c

        ReDim gs_data(g_rec - 1, gs_varnumber - 1)
        For c = 0 To gs_varnumber - 1
            For r = 0 To gs_recnumber(c) - 1
                gs_data(r, c) = ndata(r, c)
            Next r
        Next c

        Exit Function

catcherror:
        g_message = "対応のある複数データの設定に問題があります。"
        Return 1
    End Function

    ''' <summary>
    ''' Copies the selection into gs_vardata and runs the stat_setdata mode and regrouping step that
    ''' the analysis mode and gs_missing call for, as the table above lists. A failure from any step
    ''' is returned as 1.
    ''' </summary>
    Function stat_makedata(ByRef mode As Integer) As Integer
        'データの読み込みと整理
        '      mode=0 基本統計量                   setdata(4 または 1), resetdata
        '          1 群別                          setdata(1 または 4), resetdata
        '          2 順位・相関係数                setdata(1 または 2)
        '          3 重回帰分析                    setdata(1 または 2)
        '          4 t検定                         setdata(1)
        '          5 対応のある複数データ          setdata(5)
        '         10 行平均を引いたデータ          setdata(1)
        '        100 欠損を空白で残す              setdata(3)
        '        101 欠損を空白で残して群別        setdata(3), resetdata_null
        Dim r As Integer, g As Integer
        Dim i As Integer, x As Double
        Dim result As Integer

        On Error GoTo catcherror

        If gs_pvarnumber = 0 Then GoTo catcherror

        gs_varnumber = gs_pvarnumber
        ReDim gs_vardata(gs_varnumber - 1)

        For g = 0 To gs_varnumber - 1
            gs_vardata(g) = gs_pvardata(g)
        Next g

        If mode = 0 Then
            '欠損値の処理方法によって読み方を変える
            If gs_missing = 0 Or gs_missing = 2 Then
                i = 4
                result = stat_setdata(i)
            Else
                i = 1
                result = stat_setdata(i)
            End If
            If result = 1 Then
                Return 1
            End If

            result = stat_resetdata()
            If result = 1 Then
                Return 1
            End If
        ElseIf mode = 1 Then
            '欠損値の処理方法によって読み方を変える
            If gs_missing = 0 Or gs_missing = 1 Then
                i = 1
                result = stat_setdata(i)
            Else
                i = 4
                result = stat_setdata(i)
            End If
            If result = 1 Then
                Return 1
            End If
            ' Names are saved before stat_resetdata replaces them with "group>variable" names.
            ReDim gs_orgname(gs_varnumber - 1)
            For g = 0 To gs_varnumber - 1
                gs_orgname(g) = gs_varname(g)
            Next g

            result = stat_resetdata()
            If result = 1 Then
                Return 1
            End If
        ElseIf mode = 2 Then
            ' Correlation and ranking read complete rows for gs_missing 0 or 1 and read each
            ' variable on its own for 2.
            If gs_missing = 1 Or gs_missing = 0 Then
                i = 1
                result = stat_setdata(i)
            ElseIf gs_missing = 2 Then
                '変数ごとに読む
                i = 2
                result = stat_setdata(i)
            End If
            If result = 1 Then
                Return 1
            End If
        ElseIf mode = 3 Then
            ' Regression reads complete rows only for gs_missing 1, and each variable on its own
            ' for 0 or 2.
            If gs_missing = 1 Then
                i = 1
                result = stat_setdata(i)
            ElseIf gs_missing = 2 Or gs_missing = 0 Then
                '変数ごとに読む
                i = 2
                result = stat_setdata(i)
            End If
            If result = 1 Then
                Return 1
            End If
        ElseIf mode = 4 Then
            'リストワイズでなければならない
            If gs_missing = 2 Then
                ' With two or more variables the per-variable setting is replaced by listwise
                ' reading, and the change to gs_missing stays for later calls.
                If gs_varnumber >= 2 Then
                    MsgBox("欠損値除去は自動（選択レコード単位）になります。", MsgBoxStyle.Exclamation)
                    gs_missing = 0
                End If
            End If
            i = 1
            result = stat_setdata(i)
            If result = 1 Then
                Return 1
            End If
        ElseIf mode = 5 Then
            '２列ごとにレコード単位で欠損
            If gs_missing = 1 Or gs_missing = 2 Then
                ' Paired reading ignores gs_missing; the user is told and the global is set back
                ' to 0.
                MsgBox("欠損値除去は自動（２列ごとにレコード単位，特殊）になります。", MsgBoxStyle.Exclamation)
                gs_missing = 0
            End If
            i = 5
            result = stat_setdata(i)
            If result = 1 Then
                Return 1
            End If
        ElseIf mode = 10 Then
            '行平均を引く変換（分散分析の時行われる）
            If gs_missing = 2 Then
                MsgBox("欠損値除去は自動（選択レコード単位）になります。", MsgBoxStyle.Exclamation)
                gs_missing = 0
            End If
            i = 1
            result = stat_setdata(i)
            If result = 1 Then
                Return 1
            End If
            ' Each complete row has its own mean subtracted from every cell, so each row of
            ' gs_data then sums to zero.
            For r = 0 To gs_recnumber(0) - 1
                x = 0
                For g = 0 To gs_varnumber - 1
                    x += gs_data(r, g)
                Next g
                x /= gs_varnumber
                For g = 0 To gs_varnumber - 1
                    gs_data(r, g) = gs_data(r, g) - x
                Next g
            Next r
            ' With two columns only column 0 is kept: for a = 10, b = 6 the row mean is 8 and
            ' column 0 holds 2, which equals (a - b) / 2, matching the new name.
            If gs_varnumber = 2 Then
                gs_varnumber = 1
                gs_varname(0) = "(" & gs_varname(0) & "-" & gs_varname(1) & ")/2"  '2015/09/15
                If SRight(gs_varname(0), 1) = "#" Then
                    gs_vartype(0) = 1
                ElseIf SRight(gs_varname(0), 1) = "&" Then
                    gs_vartype(0) = 2
                Else
                    gs_vartype(0) = 0
                End If
            Else
                ' With more columns every column is kept and its name gets the suffix "-行平均"; the
                ' type is still read from the last character.
                For g = 0 To gs_varnumber - 1
                    gs_varname(g) = gs_varname(g) & "-" & "行平均"
                    If SRight(gs_varname(g), 1) = "#" Then
                        gs_vartype(g) = 1
                    ElseIf SRight(gs_varname(g), 1) = "&" Then
                        gs_vartype(g) = 2
                    Else
                        gs_vartype(g) = 0
                    End If
                Next g
            End If
        ElseIf mode = 100 Then
            i = 3
            result = stat_setdata(i)
            If result = 1 Then
                Return 1
            End If
        ElseIf mode = 101 Then
            i = 3
            result = stat_setdata(i)
            If result = 1 Then
                Return 1
            End If
            ReDim gs_orgname(gs_varnumber - 1)
            For g = 0 To gs_varnumber - 1
                gs_orgname(g) = gs_varname(g)
            Next g
            result = stat_resetdata_null()
            If result = 1 Then
                Return 1
            End If
        End If

        Exit Function

catcherror:
        g_message = "データの読込みに問題があります。(stat_makedata)"
        Return 1
    End Function

    ''' <summary>
    ''' Copies gs_prim into g_resgriddata, with headers in row 0 and labels in column 0, and opens a
    ''' new result form, disposing of the previous one. Mode 7 lists N, mean, SD and SE per group
    ''' and variable, mode 9 puts three columns per group, mode 8 gives one row per variable, and
    ''' other modes give the sixteen-row table.
    ''' </summary>
    Function stat_dispprim(ByRef mode As Integer) As Integer
        '基本統計量の表示
        Dim g, cg, vno, r As Integer
        Dim i, catnumber, th As Integer

        On Error GoTo catcherror

        If mode = 7 Then
            'mode = 7 群別のデータの列変数ごとの基本統計量
            catnumber = gs_varnumber \ gs_category
            g_resgridrow = gs_varnumber
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = "群分け " & gs_pvarname(0)
            g_resgriddata(0, 1) = "N"
            g_resgriddata(0, 2) = "平均値"
            g_resgriddata(0, 3) = "標準偏差"
            g_resgriddata(0, 4) = "標準誤差"
            For g = 0 To catnumber - 1
                For cg = 0 To gs_category - 1
                    ' When chkVarOrder is checked the rows are ordered by variable, all groups of
                    ' variable 0 first; otherwise by group.
                    If g_frmSt_QBase.chkVarOrder.Checked Then
                        vno = g * gs_category + cg
                    Else
                        vno = cg * catnumber + g
                    End If
                    th = catnumber * cg + g
                    g_resgriddata(vno + 1, 0) = gs_catname1(cg) & ">" & gs_pvarname(g + 1)
                    g_resgriddata(vno + 1, 1) = gs_prim(th).no
                    g_resgriddata(vno + 1, 2) = gs_prim(th).mean
                    ' A unbiased SD equal to the sentinel means one record; SD and SE show NaN. SE
                    ' here divides std2 by the square root of N.
                    If gs_prim(th).std2 = -9.99999999E+99 Then
                        g_resgriddata(vno + 1, 3) = "NaN"
                        g_resgriddata(vno + 1, 4) = "NaN"
                    Else
                        g_resgriddata(vno + 1, 3) = gs_prim(th).std2
                        g_resgriddata(vno + 1, 4) = gs_prim(th).std2 / (gs_prim(th).no ^ 0.5)
                    End If
                Next cg
            Next g

            g_resgridautodecimal = False
            g_resgridcaption = "基本統計量"
            ' Only one result form is kept; the old one is disposed before a new one is created.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0")
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
            Exit Function
        ElseIf mode = 9 Then

            'mode = 9 行列で基本統計量
            catnumber = gs_varnumber \ gs_category
            ' One row per variable and three columns (N, mean, SD) per group, so 2 groups give 6
            ' data columns.
            g_resgridrow = catnumber
            g_resgridcol = 3 * gs_category
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = "群分け " & gs_pvarname(0)

            For g = 0 To gs_category - 1
                th = 3 * g
                g_resgriddata(0, th + 1) = gs_catname1(g) & ">N"
                g_resgriddata(0, th + 2) = gs_catname1(g) & ">平均値"
                g_resgriddata(0, th + 3) = gs_catname1(g) & ">標準偏差"
            Next g
            For cg = 0 To catnumber - 1
                g_resgriddata(cg + 1, 0) = gs_pvarname(cg + 1)
            Next cg

            For cg = 0 To catnumber - 1
                For g = 0 To gs_category - 1
                    th = 3 * g
                    i = catnumber * g + cg
                    g_resgriddata(cg + 1, th + 1) = gs_prim(i).no
                    g_resgriddata(cg + 1, th + 2) = gs_prim(i).mean
                    If gs_prim(i).std2 = -9.99999999E+99 Then
                        g_resgriddata(cg + 1, th + 3) = "NaN"
                    Else
                        g_resgriddata(cg + 1, th + 3) = gs_prim(i).std2
                    End If
                Next g
            Next cg

            g_resgridautodecimal = False
            g_resgridcaption = "基本統計量"
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid

            ' The whole block is formatted to three decimals first, then each group's N column is
            ' set back to whole numbers.
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
            For g = 0 To gs_category - 1
                th = 3 * g
                g_frmResultGrid.set_format(1, th + 1, g_resgridrow, th + 1, "0")
            Next g
            Exit Function
        ElseIf mode = 8 Then
            'mode = 8 行列で基本統計量
            'setdataしているだけのもの
            catnumber = gs_varnumber
            ' One row per working variable, with no grouping assumed.
            g_resgridrow = catnumber
            g_resgridcol = 3
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For g = 0 To catnumber - 1
                g_resgriddata(g + 1, 0) = gs_varname(g)
            Next g

            g_resgriddata(0, 1) = "N"
            g_resgriddata(0, 2) = "平均値"
            g_resgriddata(0, 3) = "標準偏差"

            For g = 0 To catnumber - 1
                g_resgriddata(g + 1, 1) = gs_prim(g).no
                g_resgriddata(g + 1, 2) = gs_prim(g).mean
                If gs_prim(g).std2 = -9.99999999E+99 Then
                    g_resgriddata(g + 1, 3) = "NaN"
                Else
                    g_resgriddata(g + 1, 3) = gs_prim(g).std2
                End If
            Next g

            g_resgridautodecimal = False
            g_resgridcaption = "基本統計量"
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
            Exit Function
        End If

        ' Default layout: sixteen statistic rows and one column per variable, with the statistic
        ' labels in column 0.
        catnumber = gs_varnumber
        g_resgridrow = 16
        g_resgridcol = catnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "データ数"
        g_resgriddata(2, 0) = "最小値"
        g_resgriddata(3, 0) = "最大値"
        g_resgriddata(4, 0) = "平均値"
        g_resgriddata(5, 0) = "中央値"
        g_resgriddata(6, 0) = "レンジ"
        g_resgriddata(7, 0) = "分散"
        g_resgriddata(8, 0) = "標準偏差"
        g_resgriddata(9, 0) = "不偏分散"
        g_resgriddata(10, 0) = "標準偏差"
        g_resgriddata(11, 0) = "標準誤差"
        g_resgriddata(12, 0) = "第1四分位数"
        g_resgriddata(13, 0) = "第3四分位数"
        g_resgriddata(14, 0) = "四分位範囲"
        g_resgriddata(15, 0) = "歪度"
        g_resgriddata(16, 0) = "尖度"
        If mode <> 1 Then
            'mode=0 基本統計量
            '       2 順位・相関係数
            '       3 重回帰分析
            '       10 行平均を引いたデータ
            For g = 0 To catnumber - 1
                g_resgriddata(0, 0) = "群分け " & gs_pvarname(0)
                ' The header shows the working name, which after stat_resetdata is the
                ' "group>variable" name.
                If mode = 0 Then
                    g_resgriddata(0, g + 1) = gs_varname(g)
                ElseIf mode = 2 Or mode = 3 Or mode = 10 Then
                    g_resgriddata(0, g + 1) = gs_varname(g)
                End If

                g_resgriddata(1, g + 1) = Format(gs_prim(g).no, "")
                g_resgriddata(2, g + 1) = gs_prim(g).min
                g_resgriddata(3, g + 1) = gs_prim(g).max
                g_resgriddata(4, g + 1) = gs_prim(g).mean
                ' The median is rounded to 8 decimals so that values such as 2.4999999999 from
                ' averaging show cleanly.
                g_resgriddata(5, g + 1) = round(gs_prim(g).median, 8)
                g_resgriddata(6, g + 1) = gs_prim(g).range
                ' strcovar supplies the format string for the variance, chosen from its value.
                g_resgriddata(7, g + 1) = Format(gs_prim(g).var1, strcovar(gs_prim(g).var1))
                g_resgriddata(8, g + 1) = gs_prim(g).std1
                If gs_prim(g).var2 = -9.99999999E+99 Then
                    g_resgriddata(9, g + 1) = "NaN"
                    g_resgriddata(10, g + 1) = "NaN"
                Else
                    g_resgriddata(9, g + 1) = Format(gs_prim(g).var2, strcovar(gs_prim(g).var2))
                    g_resgriddata(10, g + 1) = gs_prim(g).std2
                End If
                ' The standard error in this table uses the population SD std1 divided by the
                ' square root of N.
                g_resgriddata(11, g + 1) = gs_prim(g).std1 / (gs_prim(g).no ^ 0.5)
                ' gs_quantile 0 shows the median-of-halves quartiles, and any other value the
                ' interpolated 25% and 75% points.
                If gs_quantile = 0 Then
                    If gs_prim(g).quant1 = -9.99999999E+99 Or gs_prim(g).quant3 = -9.99999999E+99 Then
                        g_resgriddata(12, g + 1) = "NaN"
                        g_resgriddata(13, g + 1) = "NaN"
                        g_resgriddata(14, g + 1) = "NaN"
                    Else
                        g_resgriddata(12, g + 1) = gs_prim(g).quant1
                        g_resgriddata(13, g + 1) = gs_prim(g).quant3
                        g_resgriddata(14, g + 1) = gs_prim(g).quant3 - gs_prim(g).quant1
                    End If
                Else
                    g_resgriddata(12, g + 1) = gs_prim(g).quant25
                    g_resgriddata(13, g + 1) = gs_prim(g).quant75
                    g_resgriddata(14, g + 1) = gs_prim(g).quant75 - gs_prim(g).quant25
                End If
                If gs_prim(g).kurt = -9.99999999E+99 Then
                    g_resgriddata(15, g + 1) = "NaN"
                    g_resgriddata(16, g + 1) = "NaN"
                Else
                    g_resgriddata(15, g + 1) = gs_prim(g).skew
                    g_resgriddata(16, g + 1) = gs_prim(g).kurt
                End If
            Next g
        ElseIf mode = 1 Then
            'mode=1 群別・変数ごとに並べる
            catnumber = gs_varnumber / gs_category
            ' Mode 1 orders columns by variable and then by group: with 2 groups and 3 variables,
            ' column order is entries 0, 3, 1, 4, 2, 5 of gs_prim.
            i = 0
            g_resgriddata(0, 0) = "群分け " & gs_pvarname(0)
            For r = 0 To catnumber - 1
                For g = 0 To gs_category - 1
                    th = catnumber * g + r
                    g_resgriddata(0, i + 1) = gs_varname(th)
                    g_resgriddata(1, i + 1) = Format(gs_prim(th).no, "")
                    g_resgriddata(2, i + 1) = gs_prim(th).min
                    g_resgriddata(3, i + 1) = gs_prim(th).max
                    g_resgriddata(4, i + 1) = gs_prim(th).mean
                    g_resgriddata(5, i + 1) = round(gs_prim(th).median, 8)
                    g_resgriddata(6, i + 1) = gs_prim(th).range
                    g_resgriddata(7, i + 1) = Format(gs_prim(th).var1, strcovar(gs_prim(th).var1))
                    g_resgriddata(8, i + 1) = gs_prim(th).std1
                    If gs_prim(th).var2 = -9.99999999E+99 Then
                        g_resgriddata(9, i + 1) = "NaN"
                        g_resgriddata(10, i + 1) = "NaN"
                    Else
                        g_resgriddata(9, i + 1) = Format(gs_prim(th).var2, strcovar(gs_prim(th).var2))
                        g_resgriddata(10, i + 1) = gs_prim(th).std2
                    End If
                    g_resgriddata(11, i + 1) = gs_prim(th).std1 / (gs_prim(th).no ^ 0.5)
                    If gs_quantile = 0 Then
                        If gs_prim(th).quant1 = -9.99999999E+99 Or gs_prim(th).quant3 = -9.99999999E+99 Then
                            g_resgriddata(12, i + 1) = "NaN"
                            g_resgriddata(13, i + 1) = "NaN"
                            g_resgriddata(14, i + 1) = "NaN"
                        Else
                            g_resgriddata(12, i + 1) = gs_prim(th).quant1
                            g_resgriddata(13, i + 1) = gs_prim(th).quant3
                            g_resgriddata(14, i + 1) = gs_prim(th).quant3 - gs_prim(th).quant1
                        End If
                    Else
                        g_resgriddata(12, i + 1) = gs_prim(th).quant25
                        g_resgriddata(13, i + 1) = gs_prim(th).quant75
                        g_resgriddata(14, i + 1) = gs_prim(th).quant75 - gs_prim(th).quant25
                    End If
                    If gs_prim(th).kurt = -9.99999999E+99 Then
                        g_resgriddata(15, i + 1) = "NaN"
                        g_resgriddata(16, i + 1) = "NaN"
                    Else
                        g_resgriddata(15, i + 1) = gs_prim(th).skew
                        g_resgriddata(16, i + 1) = gs_prim(th).kurt
                    End If
                    i = i + 1
                Next g
            Next r
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "基本統計量"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        ' Row 4 (mean) and rows 6 onward get three decimals; the count row and rows 2, 3 and 5
        ' keep their own text.
        g_frmResultGrid.set_format(4, 1, 4, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(6, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Function

catcherror:
        stat_dispprim = 1
        g_message = "基本統計量の表示に問題があります。(stat_dispprim)"
    End Function

    ''' <summary>
    ''' Shows the results of stat_gprimary: entry g of gs_prim belongs to working variable g + 1,
    ''' since variable 0 holds the class values. The table has thirteen rows with no quartiles, and
    ''' sentinel values show as "Error".
    ''' </summary>
    Function stat_gdispprim() As Integer
        '群別の基本統計量
        'データ数を求めて，データ表示
        Dim g As Integer

        On Error GoTo catcherror

        Dim catnumber As Integer
        catnumber = gs_varnumber - 1
        g_resgridrow = 13
        g_resgridcol = catnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "データ数"
        g_resgriddata(2, 0) = "最小値"
        g_resgriddata(3, 0) = "最大値"
        g_resgriddata(4, 0) = "平均値"
        g_resgriddata(5, 0) = "中央値"
        g_resgriddata(6, 0) = "レンジ"
        g_resgriddata(7, 0) = "分散"
        g_resgriddata(8, 0) = "標準偏差"
        g_resgriddata(9, 0) = "不偏分散"
        g_resgriddata(10, 0) = "標準偏差"
        g_resgriddata(11, 0) = "標準誤差"
        g_resgriddata(12, 0) = "歪度"
        g_resgriddata(13, 0) = "尖度"

        For g = 0 To catnumber - 1
            g_resgriddata(0, g + 1) = gs_varname(g + 1)
            g_resgriddata(1, g + 1) = Format(gs_prim(g).no, "")
            g_resgriddata(2, g + 1) = gs_prim(g).min
            g_resgriddata(3, g + 1) = gs_prim(g).max
            g_resgriddata(4, g + 1) = gs_prim(g).mean
            g_resgriddata(5, g + 1) = gs_prim(g).median
            g_resgriddata(6, g + 1) = gs_prim(g).range
            g_resgriddata(7, g + 1) = Format(gs_prim(g).var1, strcovar(gs_prim(g).var1))
            g_resgriddata(8, g + 1) = gs_prim(g).std1
            If gs_prim(g).var2 = -9.99999999E+99 Then
                g_resgriddata(9, g + 1) = "Error"
                g_resgriddata(10, g + 1) = "Error"
            Else
                g_resgriddata(9, g + 1) = Format(gs_prim(g).var2, strcovar(gs_prim(g).var2))
                g_resgriddata(10, g + 1) = gs_prim(g).std2
            End If
            g_resgriddata(11, g + 1) = gs_prim(g).std1 / (gs_prim(g).no ^ 0.5)
            If gs_prim(g).kurt = -9.99999999E+99 Then
                g_resgriddata(12, g + 1) = "Error"
                g_resgriddata(13, g + 1) = "Error"
            Else
                g_resgriddata(12, g + 1) = gs_prim(g).skew
                g_resgriddata(13, g + 1) = gs_prim(g).kurt
            End If
        Next g

        g_resgridautodecimal = False
        g_resgridcaption = "基本統計量"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(4, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Function

catcherror:
        stat_gdispprim = 1
        g_message = "基本統計量の表示に問題があります。(stat_gdispprim)"
    End Function

    ''' <summary>
    ''' Builds a table of group means: one row per group with its size from gs_cat, then one column
    ''' per measured variable. gs_mean is read group-major with pnumber values per group, so group
    ''' 2, variable 1 is entry pnumber.
    ''' </summary>
    Function stat_dispmean() As Integer
        '群別平均値の表示
        Dim g, g2 As Integer

        On Error GoTo catcherror

        Dim catnumber As Integer
        catnumber = gs_varnumber
        Dim pnumber As Integer
        Dim dummy As Double

        pnumber = gs_pvarnumber - 1
        g_resgridrow = gs_category
        g_resgridcol = pnumber + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' Headers are read straight from the grid's header row through the column indices, so they
        ' show the original names, not the "group>variable" names.
        g_resgriddata(0, 0) = g_grid(g_currentpage, 0, gs_vardata(0))
        g_resgriddata(0, 1) = "調査数"

        For g = 1 To pnumber
            g_resgriddata(0, g + 1) = g_grid(g_currentpage, 0, gs_pvardata(g))
        Next g

        For g = 1 To g_resgridrow
            g_resgriddata(g, 0) = gs_catname1(g - 1)
            g_resgriddata(g, 1) = Format(gs_cat(g - 1), "")
            For g2 = 1 To pnumber
                dummy = gs_mean((g - 1) * pnumber + g2 - 1)
                ' The -9.99999999E+99 sentinel in gs_mean is shown as "Error".
                If dummy = -9.99999999E+99 Then
                    g_resgriddata(g, g2 + 1) = "Error"
                Else
                    g_resgriddata(g, g2 + 1) = gs_mean((g - 1) * pnumber + g2 - 1)
                End If
            Next g2
        Next g

        g_resgridautodecimal = False
        g_resgridcaption = g_grid(g_currentpage, 0, gs_pvardata(0)) & "別平均値"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        Exit Function

catcherror:
        stat_dispmean = 1
        g_message = "平均値の表示に問題があります。(stat_dispmean)"
    End Function

    ''' <summary>
    ''' For each working variable, computes count, extremes, sum, mean, median, population and
    ''' unbiased variance and SD, two kinds of quartiles, skewness and excess kurtosis from the
    ''' first gs_recnumber(p) rows of gs_data, and stores them in gs_prim(p).
    ''' </summary>
    Function stat_primary() As Integer
        '基本統計量，欠損値を削除したデータで計算
        '列ごとのデータ数は gs_recnumber で表す

        On Error GoTo catcherror

        Dim p As Integer
        Dim r As Integer
        ' gs_prim gets gs_varnumber + 1 entries; only the first gs_varnumber are filled.
        ReDim gs_prim(gs_varnumber)

        For p = 0 To gs_varnumber - 1
            Dim quants(gs_recnumber(p) - 1) As Double
            Dim memo As Double = 0
            Dim memo2 As Double
            Dim memo3 As Double
            Dim memo4 As Double = 0
            Dim nofdata As Integer
            Dim m As Double, n As Double
            Dim result As Integer
            Dim memo5 As Double
            Dim memo6 As Double
            Dim memo7 As Double
            Dim memo8 As Double
            Dim memo9 As Double
            Dim memo10 As Double
            Dim memo11 As Double
            Dim memo12 As Double
            Dim memo13 As Double
            Dim memo14 As Double
            Dim memo15 As Double
            ' One pass finds max (memo2), min (memo3), the sum (memo) and the sum of squares
            ' (memo4), and copies the values for sorting.
            For r = 0 To gs_recnumber(p) - 1
                If r = 0 Then
                    memo2 = gs_data(r, p)
                    memo3 = gs_data(r, p)
                Else
                    If memo2 < gs_data(r, p) Then
                        memo2 = gs_data(r, p)
                    End If
                    If memo3 > gs_data(r, p) Then
                        memo3 = gs_data(r, p)
                    End If
                End If
                memo += gs_data(r, p)
                memo4 += gs_data(r, p) ^ 2
                quants(r) = gs_data(r, p)
            Next r
            nofdata = gs_recnumber(p)
            n = memo
            m = memo / nofdata
            ' Population variance as mean of squares minus squared mean: 1, 2, 3, 4 give 30 / 4 -
            ' 2.5^2 = 1.25, and the unbiased variance is 1.25 * 4 / 3 = 1.667.
            memo5 = memo4 / nofdata - m ^ 2
            memo6 = memo5 ^ 0.5
            ' With one record the unbiased variance has no value, so both it and its SD get the
            ' sentinel.
            If nofdata = 1 Then
                memo7 = -9.99999999E+99
                memo9 = -9.99999999E+99
            Else
                memo7 = (memo5 * nofdata) / (nofdata - 1)
                memo9 = memo7 ^ 0.5
            End If

            result = Mutil.quick_sort(0, nofdata - 1, quants)

            ' Odd counts take the middle sorted value, even counts average the two middle ones: 1,
            ' 2, 3, 4 give (2 + 3) / 2 = 2.5.
            If nofdata Mod 2 = 1 Then
                memo8 = quants(Int(nofdata / 2))
            Else
                memo8 = (quants(Int(nofdata / 2) - 1) + quants(Int(nofdata / 2))) / 2
            End If

            ' Both quartile variants are stored; the display routines choose one by gs_quantile.
            memo10 = stat_quantile_easy(nofdata, quants, 1)
            memo11 = stat_quantile_easy(nofdata, quants, 3)
            memo12 = stat_quantile(nofdata, quants, 0.25)
            memo13 = stat_quantile(nofdata, quants, 0.75)
            memo = 0
            memo4 = 0
            ' A zero SD would divide by zero, so skewness and kurtosis get the sentinel; otherwise
            ' they are the mean third and fourth powers of standardized values, with 3 subtracted
            ' from the fourth.
            If memo6 = 0 Then
                memo14 = -9.99999999E+99
                memo15 = -9.99999999E+99
            Else
                For r = 0 To gs_recnumber(p) - 1
                    memo += ((gs_data(r, p) - m) / memo6) ^ 3
                    memo4 += ((gs_data(r, p) - m) / memo6) ^ 4
                Next r
                memo14 = memo / nofdata
                memo15 = memo4 / nofdata - 3
            End If

            gs_prim(p).no = nofdata
            gs_prim(p).max = memo2
            gs_prim(p).min = memo3
            gs_prim(p).total = n
            gs_prim(p).mean = m
            gs_prim(p).median = memo8
            gs_prim(p).range = memo2 - memo3
            gs_prim(p).var1 = memo5
            gs_prim(p).var2 = memo7
            gs_prim(p).std1 = memo6
            gs_prim(p).std2 = memo9
            gs_prim(p).quant1 = memo10
            gs_prim(p).quant3 = memo11
            gs_prim(p).quant25 = memo12
            gs_prim(p).quant75 = memo13
            gs_prim(p).skew = memo14
            gs_prim(p).kurt = memo15

        Next p
        Exit Function

catcherror:
        stat_primary = 1
        g_message = "計算に問題があります。(stat_primary)"
    End Function

    ''' <summary>
    ''' Treats the data as a frequency table: working variable 0 holds class values and each later
    ''' variable holds the frequency of each class for one sample. gs_prim(p - 1) receives
    ''' frequency-weighted count, extremes, mean, variances, median, skewness and kurtosis;
    ''' quartiles are not computed.
    ''' </summary>
    Function stat_gprimary() As Integer
        '度数分布型データ（1列目が値，2列目以降が度数）の基本統計量計算
        Dim p As Integer
        Dim r As Integer
        Dim c As Integer

        On Error GoTo catcherror

        Dim gdata(gs_recnumber(0) - 1, gs_varnumber - 1) As Double, rdata As Integer
        Dim ddata() As Integer

        rdata = 0
        ' Rows with a blank class value are dropped; a blank frequency counts as 0.
        For c = 0 To gs_recnumber(0) - 1
            If CStr(gs_data(c, 0)) <> "" Then
                gdata(rdata, 0) = gs_data(c, 0)
                For p = 1 To gs_varnumber - 1
                    If CStr(gs_data(c, p)) = "" Then
                        gdata(rdata, p) = 0
                    Else
                        gdata(rdata, p) = gs_data(c, p)
                    End If
                Next p
                rdata = rdata + 1
            End If
        Next c

        ReDim gs_prim(gs_varnumber - 2)
        Dim quants(rdata - 1) As Double

        For p = 1 To gs_varnumber - 1
            Dim memo As Double
            Dim memo2 As Double
            Dim memo3 As Double
            Dim memo4 As Double
            Dim nofdata As Integer
            Dim m As Double, n As Double
            Dim result As Integer
            Dim memo5 As Double
            Dim memo6 As Double
            Dim memo7 As Double
            Dim memo8 As Double
            Dim memo9 As Double
            Dim memo10 As Double
            Dim memo11 As Double

            memo = 0 '合計
            memo4 = 0 '二乗の合計
            memo2 = -9.99999999E+99  '最大値
            memo3 = 9.99999999E+99  '最小値
            nofdata = 0

            For r = 0 To rdata - 1
                ' Extremes consider only classes with a positive frequency for this sample.
                If memo2 < gdata(r, 0) And gdata(r, p) > 0 Then memo2 = gdata(r, 0)
                If memo3 > gdata(r, 0) And gdata(r, p) > 0 Then memo3 = gdata(r, 0)
                nofdata = nofdata + gdata(r, p)

                ' Sums are weighted by frequency: values 1, 2, 3 with frequencies 2, 0, 1 give N =
                ' 3, sum 5 and mean 5 / 3.
                memo += gdata(r, p) * gdata(r, 0)
                memo4 += gdata(r, p) * gdata(r, 0) ^ 2
                quants(r) = gdata(r, 0)
            Next r

            n = memo
            m = memo / nofdata

            memo5 = memo4 / nofdata - m ^ 2
            memo6 = memo5 ^ 0.5

            If nofdata = 1 Then
                memo7 = -9.99999999E+99
                memo9 = -9.99999999E+99
            Else
                memo7 = (memo5 * nofdata) / (nofdata - 1)
                memo9 = memo7 ^ 0.5
            End If

            ' ddata starts as the identity and is read after the sort as the original row of each
            ' sorted value, so frequencies can be looked up in sorted order.
            ReDim ddata(rdata - 1)
            For r = 0 To rdata - 1
                ddata(r) = r
            Next r
            result = bubble_sort(rdata, quants, ddata, 0)

            If nofdata Mod 2 = 1 Then
                Dim hensu2 As Integer, kn As Integer
                ' For odd N the median is the first class whose cumulative frequency reaches N \ 2
                ' + 1; in the example that is 2, reached by value 1, so the median is 1.
                hensu2 = nofdata \ 2 + 1
                kn = 0
                For r = 0 To rdata - 1
                    kn = kn + gdata(ddata(r), p)
                    If kn >= hensu2 Then
                        memo8 = gdata(ddata(r), 0)
                        Exit For
                    End If
                Next r
            Else
                Dim hensu2 As Integer, hensu3 As Integer, tsl As Double, tsm As Double, kn As Integer
                ' For even N, tsl is the value at position N / 2 and tsm at N / 2 + 1; values 1
                ' and 2 with one count each give (1 + 2) / 2 = 1.5.
                hensu2 = nofdata \ 2
                hensu3 = hensu2 + 1
                tsl = -9.99999999E+99
                tsm = -9.99999999E+99
                kn = 0
                For r = 0 To rdata - 1
                    kn = kn + gdata(ddata(r), p)
                    If kn >= hensu2 And tsl = -9.99999999E+99 Then
                        tsl = gdata(ddata(r), 0)
                    End If
                    If kn >= hensu3 And tsm = -9.99999999E+99 Then
                        tsm = gdata(ddata(r), 0)
                    End If
                    If kn > hensu2 And kn >= hensu3 Then
                        memo8 = (tsl + tsm) / 2
                    End If
                Next r
            End If

            memo = 0
            memo4 = 0
            ' Skewness and kurtosis weight each standardized class value by its frequency; a zero
            ' SD gives the sentinel instead.
            If memo6 = 0 Then
                memo10 = -9.99999999E+99
                memo11 = -9.99999999E+99
            Else
                For r = 0 To rdata - 1
                    memo += (gdata(r, p) * ((gdata(r, 0) - m) / memo6) ^ 3)
                    memo4 += (gdata(r, p) * ((gdata(r, 0) - m) / memo6) ^ 4)
                Next r
                memo10 = memo / nofdata
                memo11 = memo4 / nofdata - 3
            End If

            gs_prim(p - 1).no = nofdata
            gs_prim(p - 1).max = memo2
            gs_prim(p - 1).min = memo3
            gs_prim(p - 1).total = n
            gs_prim(p - 1).mean = m
            gs_prim(p - 1).median = memo8
            gs_prim(p - 1).range = memo2 - memo3
            gs_prim(p - 1).var1 = memo5
            gs_prim(p - 1).var2 = memo7
            gs_prim(p - 1).std1 = memo6
            gs_prim(p - 1).std2 = memo9
            gs_prim(p - 1).skew = memo10
            gs_prim(p - 1).kurt = memo11
        Next p

        Exit Function

catcherror:
        stat_gprimary = 1
        g_message = "計算に問題があります。(stat_gprimary)"
    End Function

    ''' <summary>
    ''' Computes count, mean, unbiased variance (gs_var) and population variance (gs_varp) for each
    ''' working variable, skipping "" and "*" cells. Fewer than two values give the sentinel for
    ''' gs_var and 0 for gs_varp.
    ''' </summary>
    Function stat_mean() As Integer
        '平均値と分散だけを求める（欠損値は除外）

        On Error GoTo catcherror

        Dim n, r As Integer
        Dim memo, memo2 As Double
        Dim nofdata As Integer, c As Double, v As Double

        ReDim gs_no(gs_varnumber - 1)
        ReDim gs_mean(gs_varnumber - 1)
        ReDim gs_var(gs_varnumber - 1)
        ReDim gs_varp(gs_varnumber - 1)
        For n = 0 To gs_varnumber - 1
            memo = 0
            memo2 = 0
            nofdata = 0
            For r = 0 To gs_recnumber(n) - 1
                If CStr(gs_data(r, n)) <> "" And CStr(gs_data(r, n)) <> "*" Then
                    memo += gs_data(r, n)
                    memo2 += gs_data(r, n) ^ 2
                    nofdata = nofdata + 1
                End If
            Next r
            c = memo / nofdata
            If nofdata >= 2 Then
                ' Example 2, 4, 6: sum 12 and sum of squares 56, so the mean is 4, gs_var = 56 / 2
                ' - 16 * 3 / 2 = 4 and gs_varp = 56 / 3 - 16 = 2.667.
                v = memo2 / (nofdata - 1) - c ^ 2 * nofdata / (nofdata - 1)
                gs_varp(n) = memo2 / nofdata - c ^ 2
            Else
                v = -9.99999999E+99
                gs_varp(n) = 0
            End If
            gs_no(n) = nofdata
            gs_mean(n) = c
            gs_var(n) = v
        Next n
        Exit Function

catcherror:
        stat_mean = 1
        g_message = "平均と分散の計算に問題があります。(stat_mean)"
    End Function

    ''' <summary>
    ''' Computes means, the unbiased covariance matrix and the correlation matrix of all working
    ''' variables into gs_mean, gs_covar and gs_correl.
    ''' </summary>
    Function stat_correl() As Integer
        '不偏共分散と相関係数の計算
        Dim i As Integer, j As Integer, k As Integer
        Dim memo As Double

        On Error GoTo catcherror

        ReDim gs_covar(gs_varnumber - 1, gs_varnumber - 1)
        ReDim gs_correl(gs_varnumber - 1, gs_varnumber - 1)
        ReDim gs_mean(gs_varnumber - 1)
        Dim li As Integer
        ' Every column is read for gs_recnumber(0) rows, so the data must be row-aligned and
        ' equally long, as a listwise read gives.
        li = gs_recnumber(0)
        For i = 0 To gs_varnumber - 1
            memo = 0
            For j = 0 To li - 1
                memo += gs_data(j, i)
            Next j
            gs_mean(i) = memo / li
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                memo = 0
                For k = 0 To li - 1
                    memo += gs_data(k, i) * gs_data(k, j)
                Next k
                ' The covariance is (sum of products - n * mean_i * mean_j) / (n - 1), written as
                ' two terms; the diagonal gives the unbiased variances.
                gs_covar(i, j) = memo / (li - 1) - gs_mean(i) * gs_mean(j) * li / (li - 1)
            Next j
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                ' Each covariance is divided by the square root of the two variances, so the
                ' diagonal is 1.
                gs_correl(i, j) = gs_covar(i, j) / (gs_covar(i, i) * gs_covar(j, j)) ^ 0.5
            Next j
        Next i
        Exit Function

catcherror:
        stat_correl = 1
        g_message = "共分散・相関係数の設定に問題があります。(stat_correl)"
    End Function

    ''' <summary>
    ''' Spearman correlation: each column is ranked on its own with ties averaged, then means,
    ''' covariances and correlations are computed on the ranks as in stat_correl. The tie term is
    ''' not stored.
    ''' </summary>
    Function stat_rcorrel() As Integer
        '順位相関

        On Error GoTo catcherror

        ReDim gs_covar(gs_varnumber - 1, gs_varnumber - 1)
        ReDim gs_correl(gs_varnumber - 1, gs_varnumber - 1)
        ReDim gs_mean(gs_varnumber - 1)
        Dim i As Integer, j As Integer, k As Integer, result As Integer
        Dim memo As Double
        Dim tie As Integer
        Dim t As Integer
        t = gs_recnumber(0)

        '順位づけの作業
        Dim data(t - 1) As Double, d1(t - 1) As Double, data_rank(t - 1, gs_varnumber - 1) As Double
        For i = 0 To gs_varnumber - 1
            For j = 0 To t - 1
                data(j) = gs_data(j, i)
            Next j
            result = stat_rank(t, data, d1, tie)
            If result >= 1 Then GoTo catcherror
            For k = 0 To t - 1
                data_rank(k, i) = d1(k)
            Next k
        Next i

        '平均
        For i = 0 To gs_varnumber - 1
            memo = 0
            For j = 0 To t - 1
                memo += data_rank(j, i)
            Next j
            gs_mean(i) = memo / t
        Next i

        '共分散
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                memo = 0
                For k = 0 To t - 1
                    memo += data_rank(k, i) * data_rank(k, j)
                Next k
                gs_covar(i, j) = memo / (t - 1) - gs_mean(i) * gs_mean(j) * t / (t - 1)
            Next j
        Next i

        ' Dividing by the rank variances gives the rank correlation; the diagonal is 1.
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                gs_correl(i, j) = gs_covar(i, j) / (gs_covar(i, i) * gs_covar(j, j)) ^ 0.5
            Next j
        Next i

        Exit Function

catcherror:
        stat_rcorrel = 1
        g_message = "順位相関係数の設定に問題があります。(stat_rcorrel)"
    End Function

    ''' <summary>
    ''' Turns each off-diagonal correlation into the t statistic |r| * sqrt(n - 2) / sqrt(1 - r^2)
    ''' and stores the probability from pt_dist with n - 2 degrees of freedom. For r = 0.6 and n =
    ''' 27, t = 0.6 * 5 / 0.8 = 3.75.
    ''' </summary>
    Function stat_pcorrel() As Integer
        '相関係数の検定確率値
        Dim i As Integer, j As Integer, n As Integer
        Dim t As Double

        On Error GoTo catcherror

        n = gs_recnumber(0)
        ReDim gs_pcorrel(gs_varnumber - 1, gs_varnumber - 1)

        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                If i <> j Then
                    t = gs_correl(i, j)
                    ' At |r| = 1 the denominator is zero, so the sentinel is stored instead.
                    If Math.Abs(t) = 1 Then
                        gs_pcorrel(i, j) = -9.99999999E+99
                    Else
                        t = Math.Abs(t) * ((n - 2) ^ 0.5) / ((1 - t ^ 2) ^ 0.5)
                        gs_pcorrel(i, j) = Mutil.pt_dist(n - 2, t)
                    End If
                Else
                    gs_pcorrel(i, j) = 0
                End If
            Next j
        Next i

        Exit Function

catcherror:
        stat_pcorrel = 1
        g_message = "相関係数の検定確率値の計算に問題があります。(stat_pcorrel)"
    End Function

    ''' <summary>
    ''' Chooses a tick step and start for a chart axis covering dmin to dmax, setting gs_div,
    ''' gs_init, gs_end and gs_ndiv. Example with g_err0 small: 3 to 47 has range 44, so j = 2, i =
    ''' 0.44, step 10, start 0, and five steps end at 50.
    ''' </summary>
    Function stat_scale(ByRef dmin As Double, ByRef dmax As Double) As Integer
        '最大値最小値から分類幅とスタート値（-inf～init)を与える
        Dim i As Double, j As Double
        Dim memo As Double, memo2 As Double

        On Error GoTo catcherror

        memo = dmax - dmin
        ' A range of at most 1e-12 is treated as width 1, giving a step of 0.1 * 10 = 1.
        If memo <= 1.0E-12 Then
            i = 1.0# : j = 1.0#
        Else
            ' j is the power of ten just above the range, so i = range / 10^j lies between 0.1 and
            ' 1.
            j = Int(Math.Log(memo) / Math.Log(10) - g_err0) + 1
            'j≦dmin ≦j+1
            i = memo / (10 ^ j)
        End If
        '2000/2/24
        If i <= 0.2 Then
            ' A narrow spread, i at most 0.2, gets a step of 2% of 10^j; a range of 15 has j = 2
            ' and i = 0.15, so the step is 2. Wider spreads get 10% of 10^j.
            gs_div = 0.02 * (10 ^ j)
        ElseIf i <= 0.05 Then
            gs_div = 0.05 * (10 ^ j)
        Else
            gs_div = 0.1 * (10 ^ j)
        End If
        '軸目盛のみ 2000/2/23
        memo = Math.Abs(dmin) : memo2 = 0
        ' memo2 climbs in steps of gs_div to the first multiple at or above |dmin|, so the axis
        ' starts on a whole step.
        While memo - memo2 + g_err0 > 0
            memo2 = memo2 + gs_div
        End While
        ' A non-negative minimum starts one step below that multiple, at or below dmin; a negative
        ' minimum starts at minus the multiple, for example -10 for dmin = -3 with step 10.
        If dmin >= 0 Then
            gs_init = memo2 - gs_div
        Else
            gs_init = -memo2
        End If
        Dim nd As Integer
        nd = 0
        memo = gs_init
        ' Steps are counted until the tick reaches dmax, so gs_end is the first tick at or above
        ' dmax.
        While memo + 1000 * g_err0 < dmax
            memo = memo + gs_div
            nd = nd + 1
        End While
        gs_end = memo
        gs_ndiv = nd
        Exit Function

catcherror:
        stat_scale = 1
        g_message = "グラフ目盛の設定に問題があります。(stat_scale)"
    End Function

    ''' <summary>
    ''' Chooses a histogram class width from the data range and count: about sqrt(dnum) classes, at
    ''' most 50. Example with g_err0 small: range 5 to 95 and 100 values give 10 classes of target
    ''' width 9, j = 1, i = 9, step 10, start 0 and ten steps to 100.
    ''' </summary>
    Function stat_histscale(ByVal dmin As Double, ByVal dmax As Double, ByVal dnum As Integer) As Integer
        '最大値最小値から分類幅とスタート値（-inf～init)を与える
        '一次元分割表
        Dim i As Double, j As Double
        Dim memo As Double, memo2 As Double

        On Error GoTo catcherror

        ' A single value or a zero range has no width to divide, so 1 is returned.
        If dnum = 1 Or dmax = dmin Then GoTo catcherror
        memo = Math.Abs(dmax - dmin)
        '分割数はデータ数の平方根（最大50）
        j = Math.Pow(dnum, 0.5)
        If j > 50 Then
            j = 50
        End If
        memo2 = memo / j
        j = Int(Math.Log(memo2) / Math.Log(10) - g_err0) + 1
        'j≦dmin ≦j+1
        i = memo / (10 ^ j)
        ' i compares the whole range, not the target width, with 10^j; up to twice 10^j the step
        ' is halved to 0.5 * 10^j.
        If i <= 2.0# Then
            gs_div = 0.5 * 10 ^ j
        Else
            gs_div = 10 ^ j
        End If
        memo = Math.Abs(dmin) : memo2 = 0
        While memo - memo2 + g_err0 > 0
            memo2 = memo2 + gs_div
        End While
        If dmin >= 0 Then
            gs_init = memo2 - gs_div
        Else
            gs_init = -memo2
        End If
        Dim nd As Integer
        nd = 0
        memo = gs_init
        While memo + 1000 * g_err0 < dmax
            memo = memo + gs_div
            nd = nd + 1
        End While
        gs_end = memo
        gs_ndiv = nd
        Exit Function

catcherror:
        stat_histscale = 1
        g_message = "グラフ目盛の設定に問題があります。(stat_histscale)"
    End Function

    ''' <summary>
    ''' Same as stat_histscale except that a non-zero ds replaces the computed class width before
    ''' the start and tick count are set.
    ''' </summary>
    Function stat_histscale2(ByVal dmin As Double, ByVal dmax As Double, ByVal dnum As Integer, ByVal ds As Double) As Integer
        '差分 ds を与えておく（0 以外なら分類幅として使う）
        '最大値最小値から分類幅とスタート値（-inf～init)を与える
        '一次元分割表
        Dim i As Double, j As Double
        Dim memo As Double, memo2 As Double

        On Error GoTo catcherror

        If dnum = 1 Or dmax = dmin Then GoTo catcherror
        memo = Math.Abs(dmax - dmin)
        '分割数はデータ数の平方根（最大50）
        j = Math.Pow(dnum, 0.5)
        If j > 50 Then
            j = 50
        End If
        memo2 = memo / j
        j = Int(Math.Log(memo2) / Math.Log(10) - g_err0) + 1
        'j≦dmin ≦j+1
        i = memo / (10 ^ j)
        If i <= 2.0# Then
            gs_div = 0.5 * 10 ^ j
        Else
            gs_div = 10 ^ j
        End If
        If ds <> 0 Then
            gs_div = ds
        End If
        memo = Math.Abs(dmin) : memo2 = 0
        While memo - memo2 + g_err0 > 0
            memo2 = memo2 + gs_div
        End While
        If dmin >= 0 Then
            gs_init = memo2 - gs_div
        Else
            gs_init = -memo2
        End If
        Dim nd As Integer
        nd = 0
        memo = gs_init
        While memo + 1000 * g_err0 < dmax
            memo = memo + gs_div
            nd = nd + 1
        End While
        gs_end = memo
        gs_ndiv = nd
        Exit Function

catcherror:
        stat_histscale2 = 1
        g_message = "グラフ目盛の設定に問題があります。(stat_histscale2)"
    End Function

    ''' <summary>
    ''' Reads a square matrix typed into the current page, using the whole page rather than the
    ''' selection: mode 0 treats it as covariances and derives correlations, mode 1 as correlations.
    ''' Names come from header row 0 and the matrix from rows and columns 1 onward.
    ''' </summary>
    Function set_correl(ByRef mode As Integer) As Integer
        '表に入力された共分散行列（mode=0）または相関行列（mode=1）を読み込む
        Dim i As Integer, j As Integer
        Dim varnum As Integer, recnum As Integer

        On Error GoTo catcherror

        '正方行列でなければならない
        If g_rownumber(g_currentpage) <> g_colnumber(g_currentpage) Then GoTo catcherror

        ' The page must have as many rows as columns; otherwise the error path returns 1.
        recnum = g_rownumber(g_currentpage)
        varnum = g_colnumber(g_currentpage)
        gs_varnumber = varnum
        ReDim gs_varname(varnum - 1)
        ReDim gs_vartype(varnum - 1)
        For j = 0 To varnum - 1
            gs_varname(j) = g_grid(g_currentpage, 0, j + 1)
            If SRight(gs_varname(j), 1) = "#" Then
                gs_vartype(j) = 1
            ElseIf SRight(gs_varname(j), 1) = "&" Then
                gs_vartype(j) = 2
            Else
                gs_vartype(j) = 0
            End If
        Next j

        ReDim gs_covar(recnum - 1, varnum - 1)
        ReDim gs_correl(recnum - 1, varnum - 1)

        ' Correlations are covariances divided by the square roots of the matching diagonal
        ' entries.
        If mode = 0 Then
            For i = 0 To recnum - 1
                For j = 0 To varnum - 1
                    gs_covar(i, j) = g_grid(g_currentpage, i + 1, j + 1)
                Next j
            Next i
            For i = 0 To recnum - 1
                For j = 0 To varnum - 1
                    gs_correl(i, j) = gs_covar(i, j) / (gs_covar(i, i) * gs_covar(j, j)) ^ 0.5
                Next j
            Next i
        ElseIf mode = 1 Then
            ' In mode 1 gs_covar is left as the zero matrix, and any entry above 1 in absolute
            ' value stops reading with a message.
            For i = 0 To recnum - 1
                For j = 0 To varnum - 1
                    gs_correl(i, j) = g_grid(g_currentpage, i + 1, j + 1)
                    If Math.Abs(gs_correl(i, j)) > 1 Then
                        g_message = "相関係数の値が正しくありません。"
                        Return 1
                    End If
                Next
            Next i
        End If
        Exit Function

catcherror:
        g_message = "相関の計算に問題があります。(set_correl)"
        Return 1
    End Function

    ''' <summary>
    ''' Quartiles as medians of the lower and upper halves of sorted data, with the middle value
    ''' left out when n is odd. Example n = 7 on 1 to 7: q = 1 gives 2 and q = 3 gives 6; n = 8 on 1
    ''' to 8 gives 2.5 and 6.5.
    ''' </summary>
    Function stat_quantile_easy(ByVal n As Integer, ByVal data() As Double, ByVal q As Integer) As Double
        '簡易四分位数（q=1:第1四分位数 それ以外:第3四分位数）
        Dim temp, temp2 As Double
        Dim hen1 As Integer, hen2 As Integer

        On Error GoTo catcherror

        ' hen1 is the size of each half and hen2 the middle of a half; hen1 + hen2 (plus 1 for odd
        ' n to skip the median) locates the upper half's middle.
        hen1 = n \ 2
        hen2 = hen1 \ 2
        If n Mod 2 = 0 Then
            If hen1 Mod 2 = 0 Then
                temp = (data(hen2 - 1) + data(hen2)) / 2.0#
                temp2 = (data(hen1 + hen2 - 1) + data(hen1 + hen2)) / 2.0#
            Else
                temp = data(hen2)
                temp2 = data(hen1 + hen2)
            End If
        Else
            If hen1 Mod 2 = 0 Then
                temp = (data(hen2 - 1) + data(hen2)) / 2.0#
                temp2 = (data(hen1 + hen2) + data(hen1 + hen2 + 1)) / 2.0#
            Else
                temp = data(hen2)
                temp2 = data(hen1 + hen2 + 1)
            End If
        End If
        If q = 1 Then
            stat_quantile_easy = temp
        Else
            stat_quantile_easy = temp2
        End If
        Exit Function

catcherror:
        ' For n = 1 the indices fall below 0, so the sentinel is returned.
        Return -9.99999999E+99
    End Function

    ''' <summary>
    ''' Linear-interpolation quantile of sorted data at the one-based position 1 - q + q * n.
    ''' Example n = 8 on 1 to 8 with q = 0.25: position 2.75 gives 0.25 * 2 + 0.75 * 3 = 2.75.
    ''' </summary>
    Function stat_quantile(ByVal n As Integer, ByVal data() As Double, ByVal q As Double) As Double
        'クオンタイル（線形補間）
        Dim i As Double
        Dim temp As Double

        On Error GoTo catcherror

        i = 1.0# - q + q * n
        ' A position within 1e-12 of a whole number reads that element directly, so the index
        ' beyond it is not touched.
        If Math.Abs(i - Int(i)) < 1.0E-12 Then
            temp = data(Int(i) - 1)
        Else
            temp = (Int(i + 1.0#) - i) * data(Int(i) - 1) + (i - Int(i)) * data(Int(i + 1.0#) - 1)
        End If

        stat_quantile = temp

        Exit Function

catcherror:
        stat_quantile = -9.99999999E+99
    End Function

    ''' <summary>
    ''' Mode 0 gives stars and mode 1 a text such as "p&lt;.05" or "n.s."; any other mode gives an
    ''' empty string. For example 0.03 gives "*" in mode 0 and "p&lt;.05" in mode 1.
    ''' </summary>
    Function ptoasta(ByVal mode As Integer, ByVal pr As Double) As String

        Dim stoasta As String = ""

        If mode = 0 Then
            If pr < 0.001 Then
                stoasta = "***"
            ElseIf pr < 0.01 Then
                stoasta = "**"
            ElseIf pr < 0.05 Then
                stoasta = "*"
            Else
                stoasta = ""
            End If
        ElseIf mode = 1 Then
            If pr < 0.001 Then
                stoasta = "p<.001"
            ElseIf pr < 0.01 Then
                stoasta = "p<.01"
            ElseIf pr < 0.05 Then
                stoasta = "p<.05"
            Else
                stoasta = "n.s."
            End If
        End If

        Return stoasta

    End Function

    ''' <summary>
    ''' Principal components of an nvar by nvar correlation matrix: igen_vector2 fills eigenvalues u
    ''' and eigenvectors v, and pfact(i, j) = sqrt(u(j)) * v(i, j) is the loading of variable i on
    ''' component j. u and v are sized by gs_varnumber, so nvar must not exceed it.
    ''' </summary>
    Function stat_principal(ByVal nvar As Integer, ByVal correl As Double(,), ByRef pfact As Double(,)) As Integer
        '主成分分析
        Dim u() As Double
        u = New Double(gs_varnumber - 1) {}
        Dim v(gs_varnumber - 1, gs_varnumber - 1) As Double
        Dim n As Object
        Dim i As Integer, j As Integer

        n = Mutil.igen_vector2(correl, nvar, u, v)
        ' A zero result from igen_vector2 is treated as failure.
        If n = 0 Then GoTo catcherror
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                pfact(i, j) = (u(j)) ^ 0.5 * v(i, j)
            Next j
        Next i
        Return 0

catcherror:
        g_message = "主成分分析の計算に問題があります。(stat_principal)"
        Return 1
    End Function

    ''' <summary>
    ''' Computes alpha and omega four ways into alpha(0..3) and omega(0..3). A one-factor model
    ''' fitted by stat_fact_minsqsolver3x gives loadings; variants 1 and 3 flip items with negative
    ''' loadings before summing. The fit reads gs_correl and gs_varnumber, so they must describe the
    ''' same nvar variables as covar.
    ''' </summary>
    Function stat_Cronbach(ByVal nvar As Integer, ByVal covar As Double(,), ByRef alpha() As Double, ByRef omega() As Double) As Integer
        'Cronbach のα係数とω係数の計算
        '(0:共分散 1:共分散・符号補正 2:相関 3:相関・符号補正)
        Dim i As Integer, j As Integer, k As Integer, result As Integer
        Dim nvartry As Integer, npar As Integer, r1 As Integer
        Dim ken As Double

        On Error GoTo catcherror

        Dim pcorrel(nvar - 1, nvar - 1) As Double
        Dim pfact(3, nvar - 1, nvar - 1) As Double, pfact1(nvar - 1, nvar - 1) As Double, pfact_2(3, nvar - 1) As Double

        '相関行列の計算
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                ' Four copies of the matrix are kept: 0 and 1 as covariances, 2 and 3 as
                ' correlations; copies 1 and 3 get sign corrections later.
                pcorrel(i, j) = covar(i, j) / (covar(i, i)) ^ 0.5 / (covar(j, j)) ^ 0.5
                pfact(0, i, j) = covar(i, j)
                pfact(1, i, j) = covar(i, j)
                pfact(2, i, j) = covar(i, j) / (covar(i, i)) ^ 0.5 / (covar(j, j)) ^ 0.5
                pfact(3, i, j) = covar(i, j) / (covar(i, i)) ^ 0.5 / (covar(j, j)) ^ 0.5
            Next j
        Next i

        '第1主成分を初期値とする
        result = stat_principal(nvar, pcorrel, pfact1)
        If result = 1 Then GoTo catcherror

        Dim bunsan2() As Double
        ReDim bunsan2(nvar - 1)
        ' The squared loading on the first principal component is each item's starting
        ' communality.
        For j = 0 To nvar - 1
            bunsan2(j) = (pfact1(j, 0)) ^ 2
        Next j

        '1因子モデルの推定
        nvartry = 10
        ' The parameter vector is nvar loadings followed by nvar unique SDs, the one-factor layout
        ' that stat_fact_mlh reads.
        npar = 2 * nvar
        Dim pfact2(npar - 1) As Double

        For k = 0 To nvar - 1
            pfact2(k) = pfact1(k, 0)
        Next
        For i = 0 To gs_varnumber - 1
            ' Communality is capped at 1 so that 1 - communality, whose square root is the
            ' starting unique SD, is not negative.
            If bunsan2(i) > 1 Then bunsan2(i) = 1.0#
            pfact2(nvar + i) = (1.0# - bunsan2(i)) ^ 0.5
        Next i

        nvartry = 10
        ' Up to ten solver runs, each continuing from the parameters the previous run left; a run
        ' is accepted when the solver returns 0 and the fit value is valid.
        For r1 = 0 To nvartry - 1
            result = stat_fact_minsqsolver3x(npar, pfact2)
            If result = 0 Then
                ken = stat_fact_mlh(npar, pfact2)
                ' stat_fact_mlh returns -1 on failure, while a valid fit value is not below zero,
                ' so this threshold accepts any valid fit and rejects failures.
                If ken >= -0.001 Then
                    Exit For
                End If
            End If
        Next r1
        If r1 >= nvartry Then
            g_message = "ループが最後まで来ました。(stat_Cronbach)"
            Return 1
        End If
        Dim sgn As Integer()
        ' With at least three items the fitted loadings replace the principal-component ones; with
        ' two items the principal-component loadings are kept.
        If nvar >= 3 Then
            For k = 0 To nvar - 1
                pfact1(k, 0) = pfact2(k)
            Next k
        End If
        ReDim sgn(nvar - 1)
        ' Each item gets sign -1 if its loading is negative, otherwise +1.
        For i = 0 To nvar - 1
            If pfact1(i, 0) < 0 Then
                sgn(i) = -1
            Else
                sgn(i) = 1
            End If
        Next i

        For i = 0 To nvar - 1
            For k = 0 To nvar - 1
                ' Multiplying entry (i, k) by both signs reverses covariances of flipped items
                ' with unflipped ones, as if the flipped items were scored in reverse.
                pfact(1, i, k) = sgn(i) * sgn(k) * pfact(1, i, k)
                pfact(3, i, k) = sgn(i) * sgn(k) * pfact(3, i, k)
            Next k
        Next i

        For i = 0 To nvar - 1
            ' Loadings are scaled by each item's SD for the covariance variants, and the
            ' sign-corrected variants use the absolute loadings.
            pfact_2(0, i) = pfact1(i, 0) * (covar(i, i)) ^ 0.5
            pfact_2(1, i) = sgn(i) * pfact1(i, 0) * (covar(i, i)) ^ 0.5
            pfact_2(2, i) = pfact1(i, 0)
            pfact_2(3, i) = sgn(i) * pfact1(i, 0)
        Next i

        '求めたデータからalphaとomegaを求めて戻す
        Dim sl(3), sm(3), sn(3) As Double, j2 As Integer
        For j2 = 0 To 3
            sl(j2) = 0.0#
            sm(j2) = 0.0#
            sn(j2) = 0.0#
            For i = 0 To nvar - 1
                sm(j2) = sm(j2) + pfact(j2, i, i)
                For k = 0 To nvar - 1
                    sl(j2) = sl(j2) + pfact(j2, i, k)
                    sn(j2) = sn(j2) + pfact_2(j2, i) * pfact_2(j2, k)
                Next k
            Next i
            ' alpha = (1 - trace / total sum) * k / (k - 1); three items with variance 1 and
            ' covariances 0.5 give trace 3 and total 6, so alpha = 0.5 * 3 / 2 = 0.75. omega is
            ' the squared loading sum over the total sum.
            alpha(j2) = (1.0 - sm(j2) / sl(j2)) * nvar / (nvar - 1)
            omega(j2) = sn(j2) / sl(j2)
        Next j2

        Return 0

catcherror:
        g_message = "α係数とω係数の計算に問題があります。(stat_Cronbach)"
        Return 1
    End Function

    ''' <summary>
    ''' Minimizes stat_fact_mlh over the npar parameters in vpar with damped Newton steps: numeric
    ''' gradient and Hessian, diagonal scaled by (1 + al), step solved by Cramer's rule. A step is
    ''' accepted if it lowers the objective. Returns 0 with vpar set to the accepted parameters on
    ''' convergence, otherwise 1.
    ''' </summary>
    Private Function stat_fact_minsqsolver3x(ByVal npar As Integer, ByRef vpar As Double()) As Integer
        '修正ニュートン法による目的関数の最小化
        On Error GoTo catcherror
        g_message = "処理に問題があります。(fact_minsqsolver3x)"
        Dim i As Integer, j As Integer, k As Integer, r As Integer, L As Integer
        Dim par() As Double, fld2(npar - 1) As Double, fphidpar(1) As Double
        Dim fphi1 As Double, fphid As Double, al As Double, eps2 As Double, term As Double, det As Double, detk As Double
        Dim difk(npar - 1) As Double, a(npar - 1, npar - 1) As Double, f(1, 1) As Double
        Dim vhvhine(npar - 1, npar - 1) As Double, vhvhinerev(npar - 1, npar - 1) As Double, vdif(npar - 1) As Double
        Dim maxl As Integer, flaginter As Integer

        ' al is the damping factor, shrunk tenfold after a good step and raised tenfold after a
        ' bad one; maxl caps iterations, term is the change in the objective that counts as
        ' converged, and eps2 is the difference step.
        al = 100
        maxl = 1000  '最大反復回数
        term = 0.00001 '収束条件
        eps2 = 0.001 '微分計算の刻み幅
        ReDim par(npar - 1)
        For i = 0 To npar - 1
            par(i) = vpar(i)
        Next i
        flaginter = 0

        ' fphi1 is the objective at the current accepted point.
        fphi1 = stat_fact_mlh(npar, par)
        For r = 0 To maxl - 1
            For i = 0 To npar - 1
                fld2(i) = 0
                For j = 0 To npar - 1
                    a(i, j) = 0
                Next j
            Next i
            '1回微分
            For i = 0 To npar - 1
                For L = 0 To npar - 1
                    difk(L) = par(L)
                Next L
                For k = 0 To 1
                    ' Central difference: the objective at par(i) - eps2 / 2 and par(i) + eps2 /
                    ' 2, divided by eps2, is the slope in direction i.
                    difk(i) = par(i) + (k - 0.5) * eps2
                    fphidpar(k) = stat_fact_mlh(npar, difk)
                Next k
                fld2(i) = (fphidpar(1) - fphidpar(0)) / eps2
            Next i
            '2回微分
            For i = 0 To npar - 1
                ' vpar is used as scratch space for the trial points of the Hessian.
                For j = 0 To npar - 1
                    For L = 0 To npar - 1
                        vpar(L) = par(L)
                    Next L
                    For k = 0 To 1
                        For L = 0 To 1
                            ' On the diagonal the two offsets add, giving points p - eps2, p, p
                            ' and p + eps2, so the formula below becomes (f(p + eps2) - 2 f(p) +
                            ' f(p - eps2)) / eps2^2.
                            If i = j Then
                                vpar(i) = par(i) + (k - 0.5) * eps2 + (L - 0.5) * eps2
                            Else
                                vpar(i) = par(i) + (k - 0.5) * eps2
                                vpar(j) = par(j) + (L - 0.5) * eps2
                            End If
                            f(k, L) = stat_fact_mlh(npar, vpar)
                        Next L
                    Next k
                    ' Mixed second difference: (f(++) - f(+-) - f(-+) + f(--)) / eps2^2.
                    a(i, j) = (f(1, 1) - f(1, 0) - f(0, 1) + f(0, 0)) / (eps2 * eps2)
                Next j
            Next i
            '対角項の修正
            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    If i = j Then
                        ' Scaling only the diagonal by (1 + al) shortens the step when al is large
                        ' and lets it approach a full Newton step when al is small.
                        vhvhine(i, j) = a(i, j) * (1 + al)
                    Else
                        vhvhine(i, j) = a(i, j)
                    End If
                Next j
            Next i

            '修正ヘッセ行列の行列式
            det = Mutil.mat_det(vhvhine, npar)
            ' A zero determinant leaves the step system without a unique solution, so the run
            ' fails.
            If det = 0 Then
                g_message = "計算に問題があります。(fact_minsqsolver3x)"
                GoTo catcherror
            End If

            'クラメルの公式で修正量を求める
            For i = 0 To npar - 1
                ' Cramer's rule: the correction for parameter i is the determinant of the damped
                ' Hessian with column i replaced by the negative gradient, divided by det.
                For j = 0 To npar - 1
                    For k = 0 To npar - 1
                        If k = i Then
                            vhvhinerev(j, k) = -fld2(j)
                        Else
                            vhvhinerev(j, k) = vhvhine(j, k)
                        End If
                    Next k
                Next j
                detk = Mutil.mat_det(vhvhinerev, npar)
                vdif(i) = detk / det
            Next i

            For L = 0 To npar - 1
                ' difk is the trial point; it becomes the accepted point only if its objective is
                ' lower.
                difk(L) = par(L) + vdif(L)
            Next L
            fphid = stat_fact_mlh(npar, difk)

            '収束しにくい時は収束条件を緩める
            If r > maxl / 10 And flaginter = 0 Then
                ' Once more than 100 iterations have run without converging, the tolerance is
                ' raised a hundredfold, and only once.
                term *= 100.0#
                flaginter = 1
            End If

            ' A change smaller than term ends the search, returning the last accepted point rather
            ' than the trial one.
            If Math.Abs(fphid - fphi1) < term Then
                For i = 0 To npar - 1
                    vpar(i) = par(i)
                Next i
                Exit For
            End If
            ' A trial that does not lower the objective, or whose objective failed as -1, raises
            ' the damping; otherwise the trial is accepted and the damping lowered.
            If fphid >= fphi1 Or fphid = -1 Then
                al *= 10
            Else
                al /= 10
                For i = 0 To npar - 1
                    par(i) = difk(i)
                Next i
                fphi1 = fphid
            End If
        Next r
        ' Reaching the cap sets a message and falls through to the error label, which returns 1.
        If r >= maxl Then
            g_message = "ループが最後まで来ました。(stat_fact_minsqsolver3x)"
        Else
            Return 0
        End If
catcherror:
        Return 1
    End Function

    ''' <summary>
    ''' Maximum-likelihood discrepancy of a factor model against gs_correl: with model covariance S
    ''' built from the loadings and unique SDs in par, returns trace(S^-1 R) - ln det(S^-1 R) - nv.
    ''' This is zero when S equals R. Returns -1 when S cannot be inverted or the determinant is not
    ''' positive.
    ''' </summary>
    Private Function stat_fact_mlh(ByVal npar As Integer, ByVal par As Double()) As Double
        '最尤法の目的関数
        Dim i As Integer, j As Integer, k As Integer, result As Integer
        Dim nv As Integer, nfact As Integer
        Dim pm_l As Double, detpfi_mn As Double, logdetpfi_mn As Double, pfi_l As Double

        On Error GoTo catcherror

        nv = gs_varnumber
        ' The parameter count fixes the number of factors: npar = 2 * nv gives one factor.
        nfact = (npar - nv) / nv
        Dim pfi_im(nfact - 1, nv - 1) As Double
        Dim pfi_di(nv - 1) As Double
        Dim pfi_mnd(nv - 1, nv - 1) As Double
        Dim pfi_mnr(nv - 1, nv - 1) As Double
        Dim pfi_mn(nv - 1, nv - 1) As Double

        '因子負荷量と独自因子
        For i = 0 To nfact * nv - 1
            ' Loadings are factor-major: with nv = 4, parameter 5 is the loading of factor 1 on
            ' variable 1; the last nv parameters are the unique SDs.
            pfi_im(i \ nv, i Mod nv) = par(i)
        Next i
        For i = 0 To nv - 1
            pfi_di(i) = par(nfact * nv + i)
        Next i

        'モデルの共分散行列
        For i = 0 To nv - 1
            ' S(i, j) is the sum over factors of loading products, plus the squared unique SD on
            ' the diagonal.
            For j = 0 To nv - 1
                pfi_mnd(i, j) = 0
                For k = 0 To nfact - 1
                    pfi_mnd(i, j) += pfi_im(k, i) * pfi_im(k, j)
                Next k
                If i = j Then
                    pfi_mnd(i, j) += (pfi_di(i) ^ 2)
                End If
            Next j
        Next i

        '逆行列
        result = Mutil.mat_inv(pfi_mnd, nv, pfi_mnr)
        ' A zero result from mat_inv is treated as failure, so the objective returns -1.
        If result = 0 Then GoTo catcherror

        For i = 0 To nv - 1
            For j = 0 To nv - 1
                pfi_mn(i, j) = 0
                For k = 0 To nv - 1
                    pfi_mn(i, j) += pfi_mnr(i, k) * gs_correl(k, j)
                Next k
            Next j
        Next i

        pm_l = 0
        For i = 0 To nv - 1
            pm_l += pfi_mn(i, i)
        Next i

        detpfi_mn = Mutil.mat_det(pfi_mn, nv)
        ' The logarithm needs a positive determinant; otherwise -1 is returned.
        If detpfi_mn <= 0 Then GoTo catcherror
        logdetpfi_mn = Math.Log(detpfi_mn) '自然対数

        pfi_l = pm_l - logdetpfi_mn - nv
        stat_fact_mlh = pfi_l
        Exit Function

catcherror:
        stat_fact_mlh = -1
    End Function

End Module
