' Runs a k-nearest-neighbour classifier inside an MDI child form, built on shared module state
' filled by stat_makedata. cmdLoad must run first: it keeps the training rows in gdata, with the
' group name in column 0 and the variables after it, and stores group means and pooled standard
' deviations. The prediction handlers then classify new rows in one of two ways, chosen by the
' radio buttons: the nearest group mean (set_pred), or a vote among the 1, 3 or 5 nearest training
' rows (set_pred_all with chk_cluster). Results go to the shared grid, graph and text windows.
' cmdRPred colours each pixel of a bitmap by the group predicted at that point.
Option Compare Text
''' <summary>
''' Option Compare Text makes the = string comparisons in this class case-insensitive. That covers
''' the group-name matching against gdata column 0, the empty-value checks and the cmbRes.Text
''' tests.
''' </summary>
Public Class frmKNN
    'データサイエンス
    '2007年3月21日
    'Modified 2013/1/19
    Private gno As Double 'トレーニングデータ個数
    ''' <summary>
    ''' Training rows are stored here by cmdLoad in load order. Column 0 holds the group name and
    ''' columns 1 to gvar hold the variable values.
    ''' </summary>
    Private grecname() As String 'データの記録名
    Private gdata(,) As Object 'データ
    Private gcat As Integer 'カテゴリー数
    Private gvar As Integer '変数数
    ''' <summary>
    ''' Each group's mean per variable, indexed as (group, variable). Both set_pred and the 2D
    ''' region map use these as the class centres.
    ''' </summary>
    Private gmean(,) As Double '平均
    ''' <summary>
    ''' The pooled mean and the population standard deviation (divided by n, not n-1) across all
    ''' groups. When chkStandard is checked, every distance term is divided by gtstd.
    ''' </summary>
    Private gtmean() As Double '全体平均(標準化用)
    Private gtstd() As Double '標準偏差(標準化用)
    Private gname() As String 'カテゴリー名
    Private gvarname() As String '変数名
    ''' <summary>
    ''' Prediction output sized (rows, nvar). Column 0 holds the predicted group name, or "" if the
    ''' row had an empty value, and the input values follow it.
    ''' </summary>
    Private gpdata(,) As Object '予測データ
    'コピー用
    Dim mypen As New System.Drawing.Pen(Color.Black, 1)   '黒
    Dim mybrush As New System.Drawing.SolidBrush(Main.g_color(0)) '色付け用
    Dim mysbrush As New System.Drawing.SolidBrush(Main.g_color(0)) '色付け用

    ''' <summary>
    ''' The form makes itself a child of the analysis MDI window and shows itself as soon as it is
    ''' constructed.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加してください。
        MdiParent = Main.g_frmMDIAnalysis
        Show()
    End Sub

    ''' <summary>
    ''' Clears Main's reference so Main does not keep pointing at a disposed form.
    ''' </summary>
    Private Sub frmKNN_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Main.g_frmKNN = Nothing
    End Sub

    ''' <summary>
    ''' Places the form at the top right of the MDI parent and offers k = 1, 3 or 5 and three bitmap
    ''' resolutions. It also fills gr_color with 16 colours rotated to start at the current
    ''' selection, which gives the region map its palette.
    ''' </summary>
    Private Sub frmKNN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Top = 0 : Left = Main.g_frmMDIAnalysis.Width - Width - 25
        '
        cmbUse.Items.Clear() : cmbUse.Items.Add("1") : cmbUse.Items.Add("3") : cmbUse.Items.Add("5") : cmbUse.Text = "1"
        '解像度
        cmbRes.Items.Clear() : cmbRes.Items.Add("500×350") : cmbRes.Items.Add("250×175") : cmbRes.Items.Add("100×70") : cmbRes.Text = "250×175"
        ReDim Main.gr_color(15)
        For i As Integer = 0 To 15
            Main.gr_color(i) = Main.g_selcolor((Main.g_currentselcolor + i) Mod 16, Main.g_currentpattern)
        Next i
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        Main.g_frmSt_Set = New frmSt_Set()
    End Sub

    ''' <summary>
    ''' Lines are queued with resprint before frmResultText is created, so the new window can show
    ''' them. Any previous text window is disposed first.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim i As String
        i = "使用上の注意" : resprint(i)
        i = "トレーニングデータ読込について" : resprint(i)
        i = "　最初に必ずトレーニングデータの読込をします。" : resprint(i)
        i = "　群名, 変数1, 変数2, … の順番で選択します。" : resprint(i)
        i = "　その後、2次元領域予測図以外は同じ形式の新しいデータを選択して実行します。" : resprint(i)
        i = "　新データ予測図と2次元領域予測図は2次元のデータに有効です。" : resprint(i)
        i = "　群別の平均値は値のすべてそろったデータのみ使用します。" : resprint(i)
        i = "k近傍法について" : resprint(i)
        i = "　全データからを利用した新データ予測がk近傍法の正式な方法です。" : resprint(i)
        i = "2次元領域予測図について" : resprint(i)
        i = "　新データは不要です。" : resprint(i)
        i = "　トレーニングデータを読み込んだ後すぐに使えます。" : resprint(i)
        i = "　計算に時間がかかりますが、" : resprint(i)
        i = "　解像度を500×350にして使うと最もきれいです。" : resprint(i)
        Main.g_restextcaption = "解説"
        If Not IsNothing(Main.g_frmResultText) Then Main.g_frmResultText.Dispose()
        Main.g_frmResultText = New frmResultText
        Main.g_frmResultText.Width = 500 : Main.g_frmResultText.Height = 300
        Main.g_frmResultText.Left = (Main.g_frmMDIAnalysis.Width - Main.g_frmResultText.Width) / 2
        Main.g_frmResultText.Top = (Main.g_frmMDIAnalysis.Height - Main.g_frmResultText.Height) / 2
    End Sub

    ''' <summary>
    ''' Loads the training data twice. First it loads as plain rows (stype 4) to keep each record
    ''' with its group name. Then it loads grouped (stype 1) to get the values split by group. Any
    ''' error, including a failed load, ends in the message box at L1.
    ''' </summary>
    Private Sub cmdLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        On Error GoTo L1
        g_message = "平均値の取得に問題があります。"
        Dim i, j, k, kwork, ncat, nvar As Integer
        Dim work, work2 As Double
        Dim no() As Integer
        '
        Dim stype As Integer
        ' Plain load. Rows are copied out of the gs_ arrays right away because the second
        ' stat_makedata call overwrites them.
        stype = 4
        i = stat_makedata(stype)                            'stype=4:データは不要
        If i = 1 Then GoTo L1
        gno = gs_recnumber(0) 'トレーニングデータの個数
        '群名、平均値 を取得する
        'g_v のコピー(一時)
        ReDim gvarname(gs_varnumber - 1)
        ReDim grecname(gno - 1)
        ReDim gdata(gno - 1, gs_varnumber - 1)
        For i = 0 To gno - 1
            grecname(i) = gs_recname1(i)
            For j = 0 To gs_varnumber - 1
                gdata(i, j) = gs_data(i, j)
            Next j
        Next i
        For j = 0 To gs_varnumber - 1
            gvarname(j) = gs_varname(j)
        Next j
        '
        stype = 1     '群
        i = stat_makedata(stype)                            'stype=1:群
        If i = 1 Then GoTo L1
        ' In grouped mode there is one column per group per variable, so the variable count is the
        ' column count divided by the group count. For example, 3 groups and 2 variables give 6
        ' columns, and column k = i*nvar + j, so group 1, variable 0 sits in column 2.
        ncat = gs_category : nvar = gs_varnumber \ ncat
        gcat = ncat : gvar = nvar
        ReDim gname(ncat - 1), gmean(ncat - 1, nvar - 1), gtmean(nvar - 1), gtstd(nvar - 1)
        For i = 0 To ncat - 1
            gname(i) = gs_catname1(i)
        Next i
        '全体平均
        For j = 0 To nvar - 1
            ' Sums and squares are pooled over every group's values for variable j. Each group
            ' column has its own row count, gs_recnumber(k).
            kwork = 0 : work = 0 : work2 = 0
            For i = 0 To ncat - 1
                k = i * nvar + j
                For m As Integer = 0 To gs_recnumber(k) - 1
                    work += gs_data(m, k) : work2 += gs_data(m, k) ^ 2 : kwork += 1
                Next m
            Next i
            ' Population SD is sqrt(E[x^2] - mean^2). For the values 1, 2, 3: the mean is 2,
            ' E[x^2] is 14/3 = 4.667, and sqrt(4.667 - 4) = 0.816.
            gtmean(j) = work / kwork : gtstd(j) = (work2 / kwork - gtmean(j) ^ 2) ^ 0.5
            ' When standardizing, a zero SD, or a NaN from 0/0 when no values exist, would make
            ' every later distance divide by zero. Not (> 0) rejects both cases.
            If chkStandard.Checked = True And Not (gtstd(j) > 0.0) Then GoTo L1
        Next j
        ReDim no(ncat - 1)
        'データ数を取得する
        For i = 0 To ncat - 1
            no(i) = 0
            ' Counts a group's records by matching the name in column 0 of the plain copy. The
            ' means, in contrast, come from the grouped columns.
            For jj As Integer = 0 To gno - 1
                If gdata(jj, 0) = gname(i) Then no(i) += 1
            Next jj
        Next i
        'k 近傍法の候補 - 群平均を取得する
        For i = 0 To ncat - 1
            For j = 0 To nvar - 1
                work = 0
                k = i * nvar + j
                For m As Integer = 0 To gs_recnumber(k) - 1
                    work += gs_data(m, k)
                Next m
                gmean(i, j) = work / gs_recnumber(k)
            Next j
        Next i
        'Matrix resultに表示する
        g_resgridrow = ncat : g_resgridcol = nvar + 1 : ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "データ数" 'ヘッダー行
        For j = 0 To nvar - 1
            g_resgriddata(0, j + 2) = gvarname(j + 1)
        Next j
        For i = 0 To ncat - 1
            g_resgriddata(i + 1, 0) = gs_catname1(i)
            g_resgriddata(i + 1, 1) = no(i)
        Next i
        If chkStandard.Checked = True Then 'データ標準化
            For i = 0 To ncat - 1
                For j = 0 To nvar - 1
                    ' The standardized mean is the group mean's distance from the pooled mean in
                    ' pooled-SD units. For example, a group mean of 5 with a pooled mean of 4 and
                    ' an SD of 2 shows 0.5.
                    g_resgriddata(i + 1, j + 2) = (gmean(i, j) - gtmean(j)) / gtstd(j)
                Next j
            Next i
        Else
            For i = 0 To ncat - 1
                For j = 0 To nvar - 1
                    g_resgriddata(i + 1, j + 2) = gmean(i, j)
                Next j
            Next i
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "トレーニングデータ平均値"
        If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
        Main.g_frmResultGrid = New frmResultGrid
        Main.g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Nearest-mean classifier for the rows just loaded by stat_makedata. Returns 0 on success, or
    ''' 1 with g_message set.
    ''' </summary>
    Private Function set_pred() As Integer
        On Error GoTo L0
        Dim i, j, k As Integer
        Dim flg As Integer
        Dim no, nvar As Integer
        Dim minv As Double
        no = gs_recnumber(0) : nvar = gs_varnumber
        ' An entry stays -1 when the row has an empty value or no group is found. Later this
        ' becomes "" in the prediction column.
        Dim idef(no - 1) As Integer 'data がundefined =-1
        'その数値とデータのその項目の値との距離をすべて計算して最も小さい群に分類する
        For i = 0 To no - 1
            'check
            flg = 0
            For j = 0 To nvar - 1
                ' Any empty value excludes the whole row from prediction, because the distance
                ' would need every variable.
                If CStr(gs_data(i, j)) = "" Then flg = 1 : idef(i) = -1 : Exit For
            Next j
            If flg = 0 Then
                '最も近い群を見つける
                minv = 9.99999999E+99 : idef(i) = -1
                For k = 0 To gcat - 1
                    ds = 0
                    For j = 0 To nvar - 1
                        If chkStandard.Checked = True Then
                            ' Squared Euclidean distance to group k's mean, with each axis scaled
                            ' by the pooled SD when standardizing. Squared values are enough
                            ' because only the order matters.
                            ds += ((gs_data(i, j) - gmean(k, j)) / gtstd(j)) ^ 2
                        Else
                            ds += (gs_data(i, j) - gmean(k, j)) ^ 2
                        End If
                    Next j
                    If ds < minv Then minv = ds : idef(i) = k
                Next k
            End If
        Next i
        ' The upper bound gs_varnumber gives nvar + 1 columns: the predicted name, then the copied
        ' values.
        ReDim gpdata(no - 1, gs_varnumber) 'category data
        For i = 0 To no - 1
            If idef(i) >= 0 Then
                gpdata(i, 0) = gname(idef(i))
            Else
                gpdata(i, 0) = ""
            End If
            For j = 0 To nvar - 1
                gpdata(i, j + 1) = gs_data(i, j)
            Next j
        Next i
        Return 0
L0:
        g_message = "予測値の設定に問題があります。(set_pred)"
        Return 1
    End Function

    ''' <summary>
    ''' Majority vote over the first ndef entries of a, which callers pass as training-row indices
    ''' ordered by distance. Returns a group index, or -1 on a runtime error.
    ''' </summary>
    Private Function chk_cluster(ByVal ndef As Integer, ByVal a() As Integer) As Integer
        '最も分類数の多いものを返す
        On Error GoTo L0
        Dim i, j As Integer
        Dim k(gcat - 1) As Integer
        Dim max1, imax1 As Integer
        Dim kana(ndef - 1) As Integer
        For j = 0 To gcat - 1
            k(j) = 0
        Next j
        For i = 0 To ndef - 1
            For j = 0 To gcat - 1
                ' kana(i) records the group of the i-th nearest neighbour, so ties can be broken
                ' by nearness.
                If gname(j) = gdata(a(i), 0) Then k(j) += 1 : kana(i) = j
            Next j
        Next i
        max1 = -1 : imax1 = -1
        For j = 0 To gcat - 1
            ' Strict > leaves the lowest group index when counts are equal. Only the k = 1 case
            ' relies on this.
            If k(j) > max1 Then max1 = k(j) : imax1 = j
        Next j
        If ndef = 1 Then
            chk_cluster = imax1
        ElseIf ndef = 3 Then
            ' For k = 3, a group with 2 or more votes wins. If all three differ, the nearest
            ' neighbour's group is used.
            If max1 >= 2 Then
                chk_cluster = imax1
            ElseIf max1 = 1 Then
                chk_cluster = kana(0)
            End If
        ElseIf ndef = 5 Then
            If max1 >= 3 Then
                chk_cluster = imax1
            ElseIf max1 = 2 Then
                ' For k = 5 with a top count of 2, the winner is the group of the nearest
                ' neighbour whose group has 2 votes. With groups A, B, B, A, C in distance order,
                ' A and B both have 2, and i = 0 picks A.
                For i = 0 To ndef - 1
                    If k(kana(i)) = max1 Then chk_cluster = kana(i) : Exit For
                Next i
            ElseIf max1 = 1 Then
                chk_cluster = kana(0)
            End If
        End If
        Exit Function
L0:
        Return -1
    End Function

    ''' <summary>
    ''' Partial selection sort. It puts the indices of the kno smallest values of a into org,
    ''' nearest first. Each chosen entry is overwritten with the sentinel, so a is altered for the
    ''' caller.
    ''' </summary>
    Private Function ksort(ByVal kno As Integer, ByVal no As Integer, ByVal a() As Double, ByRef org() As Integer) As Integer
        On Error GoTo L0
        Dim i, j As Integer
        Dim work As Double
        Dim kmin As Integer
        For i = 0 To kno - 1
            work = 9.99999999E+99
            For j = 0 To no - 1
                If a(j) < work Then work = a(j) : kmin = j
            Next j
            org(i) = kmin
            a(kmin) = 9.99999999E+99
        Next i
        Return 0
L0:
        g_message = "抽出に問題があります。(ksort)"
        Return 1
    End Function

    ''' <summary>
    ''' k-nearest-neighbour prediction against every training row, with k taken from cmbUse. Returns
    ''' 0 or 1 like set_pred.
    ''' </summary>
    Private Function set_pred_all() As Integer
        '全データとの近さを見てトレーニングデータをソートし最も分類数の多いものを予測値とする
        On Error GoTo L1
        Dim i, j, k As Integer
        Dim no, nvar As Integer
        Dim kcluster(), iorg() As Integer
        Dim d(), sumv As Double
        Dim kno As Integer
        kno = Val(cmbUse.Text)
        ReDim d(gno - 1), iorg(gno - 1)
        no = gs_recnumber(0) : nvar = gs_varnumber : ReDim kcluster(no - 1)
        ReDim gpdata(no - 1, gs_varnumber) 'category data
        For i = 0 To no - 1
            '全トレーニングデータの群とのユークリッド距離を計算する
            For k = 0 To gno - 1
                sumv = 0
                For j = 0 To nvar - 1
                    ' An empty value marks the row as unpredictable and jumps to L0, which sits
                    ' just before Next i, so distances to the remaining training rows are not
                    ' computed.
                    If CStr(gs_data(i, j)) = "" Then kcluster(i) = -1 : GoTo L0
                    If chkStandard.Checked = True Then
                        ' The new data has no group column, so its variable j lines up with
                        ' training column j + 1.
                        sumv += ((gs_data(i, j) - gdata(k, j + 1)) / gtstd(j)) ^ 2
                    Else
                        sumv += (gs_data(i, j) - gdata(k, j + 1)) ^ 2
                    End If
                Next j
                d(k) = sumv
            Next k
            ' iorg is reset to 0..gno-1 for every row. quick_sort2 reorders it alongside d, and
            ' chk_cluster then reads its first kno entries as the nearest rows.
            For k = 0 To gno - 1 : iorg(k) = k : Next k
            Call quick_sort2(0, gno - 1, d, iorg)
            kcluster(i) = chk_cluster(kno, iorg)
L0:
        Next i
        'save
        For i = 0 To no - 1
            If kcluster(i) >= 0 Then
                gpdata(i, 0) = gname(kcluster(i))
            Else
                gpdata(i, 0) = ""
            End If
            For j = 0 To nvar - 1
                gpdata(i, j + 1) = gs_data(i, j)
            Next j
        Next i
        Return 0
L1:
        g_message = "予測値の設定に問題があります。(set_pred_all)"
        Return 1
    End Function

    ''' <summary>
    ''' Loads new data (stype 100), classifies it by the selected method, and shows the record
    ''' names, predicted groups and values in the grid window.
    ''' </summary>
    Private Sub cmdPred_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPred.Click
        On Error GoTo L1
        g_message = "新データ予測に問題があります。"
        Dim i, j, k, stype As Integer
        Dim no, nvar As Integer
        stype = 100
        k = stat_makedata(stype)
        If k = 1 Then GoTo L1
        no = gs_recnumber(0) : nvar = gs_varnumber
        ' The new data must have the same number of variables as the training data, because
        ' distances pair variable j with training column j + 1.
        If gvar <> nvar Then
            g_message = "変数数がトレーニングデータと違います。" : GoTo L1
        Else
            If rdbMean.Checked = True Then
                k = set_pred()
            ElseIf rdbData.Checked = True Then
                k = set_pred_all()
            End If
            If k = 1 Then GoTo L1
            'Matrix resultに表示する
            g_resgridrow = no : g_resgridcol = nvar + 1 : ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            'ヘッダー行
            g_resgriddata(0, 1) = "予測分類"
            For j = 0 To nvar - 1 : g_resgriddata(0, j + 2) = gs_varname(j) : Next j
            For i = 0 To no - 1 : g_resgriddata(i + 1, 0) = gs_recname1(i) : Next i
            For i = 0 To no - 1
                ' j runs to nvar, so it covers both the predicted name in gpdata column 0 and the
                ' nvar values.
                For j = 0 To nvar
                    g_resgriddata(i + 1, j + 1) = gpdata(i, j)
                Next j
            Next i
            g_resgridautodecimal = False
            g_resgridcaption = "予測データ"
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            Exit Sub
        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Same prediction as cmdPred, limited to two variables, but the output is a scatter-plot
    ''' table. Training rows come first, and the successfully predicted new rows are appended after
    ''' them.
    ''' </summary>
    Private Sub cmdGPred_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGPred.Click
        On Error GoTo L1
        g_message = "新データ予測図の描画に問題があります。"
        On Error GoTo L1
        g_message = "新データ予測に問題があります。"
        Dim i, j, k, stype As Integer
        Dim no, nvar As Integer
        stype = 100
        k = stat_makedata(stype)
        If k = 1 Then GoTo L1
        no = gs_recnumber(0) : nvar = gs_varnumber
        If nvar <> 2 Then
            g_message = "変数が2つの場合だけ描画できます。" : GoTo L1
        End If
        If gvar <> nvar Then
            g_message = "変数数がトレーニングデータと違います。" : GoTo L1
        Else
            If rdbData.Checked = True Then
                k = set_pred_all()
            Else
                k = set_pred()
            End If
            If k = 1 Then GoTo L1
            'Matrix resultに表示する
            g_resgraphrow = gno + no : g_resgraphcol = nvar + 1 : ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            g_resgraphdata(0, 1) = "分類"
            For j = 0 To nvar - 1 : g_resgraphdata(0, j + 2) = gs_varname(j) : Next j
            For i = 0 To gno - 1
                g_resgraphdata(i + 1, 0) = grecname(i)
                For j = 0 To nvar
                    g_resgraphdata(i + 1, j + 1) = gdata(i, j)
                Next j
            Next i
            Dim kk As Integer
            kk = 0
            For i = 0 To no - 1
                k = 0
                For j = 0 To 2
                    ' Checks the predicted name and both values (columns 0 to 2). A row missing
                    ' any of them is not appended, and kk counts only the rows that were written.
                    If CStr(gpdata(i, j)) = "" Then k = 1 : Exit For
                Next j
                If k = 0 Then
                    g_resgraphdata(gno + kk + 1, 0) = gs_recname1(i)
                    For j = 0 To nvar
                        g_resgraphdata(gno + kk + 1, j + 1) = gpdata(i, j)
                    Next j
                    kk += 1
                End If
            Next i
            g_resgraphrow = gno + no
            If rdbMean.Checked = True Then
                ' For the nearest-mean method, the group means are passed through gs_mean2 with
                ' g_ncluster = gcat. For the all-data method, g_ncluster is 0.
                ReDim gs_mean2(gcat - 1, nvar - 1)
                g_ncluster = gcat
                For i = 0 To gcat - 1
                    For j = 0 To nvar - 1
                        gs_mean2(i, j) = gmean(i, j)
                    Next j
                Next i
            ElseIf rdbData.Checked = True Then
                g_ncluster = 0
            End If
            g_graphtype = 46
            g_resgraphcaption = "分類予測散布図"
            If Not IsNothing(Main.g_frmResultGraph) Then Main.g_frmResultGraph.Dispose()
            Main.g_frmResultGraph = New frmResultGraph()
            ' Tells the graph where the training rows end and the predicted rows begin in
            ' g_resgraphdata.
            Main.g_frmResultGraph.graph_npredict = gno
            Exit Sub
        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Classifies a single 2D point x by k-nearest-neighbour vote over all training rows. Returns
    ''' the group index, or -1 on error, which cmdRPred treats as fatal.
    ''' </summary>
    Private Function set_pred_xy(ByVal x() As Double) As Integer
        On Error GoTo L0
        Dim i, j As Integer
        Dim ndef, nv As Integer
        Dim d() As Double
        Dim work As Double
        Dim iorg() As Integer
        Dim kno As Integer
        kno = Val(cmbUse.Text)
        nv = 2
        ReDim d(gno - 1), iorg(gno - 1)
        For i = 0 To gno - 1
            work = 0
            For j = 0 To nv - 1
                If chkStandard.Checked = True Then
                    work += ((x(j) - gdata(i, j + 1)) / gtstd(j)) ^ 2
                Else
                    work += (x(j) - gdata(i, j + 1)) ^ 2
                End If
            Next j
            d(i) = work
        Next i
        For i = 0 To gno - 1 : iorg(i) = i : Next i
        Call quick_sort2(0, gno - 1, d, iorg)
        ndef = chk_cluster(kno, iorg)
        Return ndef
L0:
        Return -1
    End Function

    ''' <summary>
    ''' Classifies a 2D point as the group with the nearest mean. After sorting distances with group
    ''' indices, iorg(0) is the closest group.
    ''' </summary>
    Private Function set_pred_xymean(ByVal x() As Double) As Integer
        'トレーニングデータ平均との距離が最も近い
        On Error GoTo L0
        Dim i, j As Integer
        Dim ndef, nv As Integer
        Dim d(gcat - 1) As Double
        Dim work As Double
        Dim iorg(gcat - 1) As Integer
        nv = 2
        For i = 0 To gcat - 1
            work = 0
            For j = 0 To nv - 1
                If chkStandard.Checked = True Then
                    work += ((x(j) - gmean(i, j)) / gtstd(j)) ^ 2
                Else
                    work += (x(j) - gmean(i, j)) ^ 2
                End If
            Next j
            d(i) = work
        Next i
        For i = 0 To gcat - 1 : iorg(i) = i : Next i
        Call quick_sort2(0, gcat - 1, d, iorg)
        ndef = iorg(0)
        Return ndef
L0:
        Return -1
    End Function

    ''' <summary>
    ''' Paints a bitmap where each pixel is coloured by the group predicted at the matching point in
    ''' the data plane. The cost is ip(0) * ip(1) predictions, for example 175,000 at 500×350, and
    ''' each k-NN prediction sorts gno distances.
    ''' </summary>
    Private Sub cmdRPred_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRPred.Click
        On Error GoTo L1
        g_message = "2次元領域散布図の描画に問題があります。"
        Dim i, j, k As Integer
        Dim minad(1) As Double
        Dim minv(1), maxv(1) As Double
        Dim nv(1) As Double
        Dim ndef(,) As Integer
        Dim mycolor As Color, work As Color
        Dim p(1) As Double
        Dim xmin(1), xmax(1), xstep, xx As Double
        Dim ch(1) As Double ' Chart Horizontal
        Dim cv(1) As Integer ' Chart Vertical
        Dim ip(1) As Integer
        ' gcat is still 0 until cmdLoad has finished, so this detects that no training data has
        ' been loaded.
        If gcat = 0 Then
            g_message = "最初に必ず「トレーニングデータ読込」を行って下さい。" : GoTo L1
        ElseIf gvar <> 2 Then '変数が2種類でない場合は実行できない
            g_message = "変数が2つの場合だけ描画できます。" : GoTo L1
        End If
        If cmbRes.Text = "500×350" Then
            ip(0) = 500 : ip(1) = 350
        ElseIf cmbRes.Text = "250×175" Then
            ip(0) = 250 : ip(1) = 175
        ElseIf cmbRes.Text = "100×70" Then
            ip(0) = 100 : ip(1) = 70
        End If
        ' If cmbRes holds some other text, ip stays 0 and creating a zero-size Bitmap throws,
        ' which lands in L1.
        g_bmp = New Bitmap(ip(0), ip(1))
        'table作成
        For j = 0 To 1
            maxv(j) = -9.99999999E+99 : minv(j) = 9.99999999E+99
            For i = 0 To gno - 1
                If gdata(i, j + 1) > maxv(j) Then maxv(j) = gdata(i, j + 1)
                If gdata(i, j + 1) < minv(j) Then minv(j) = gdata(i, j + 1)
            Next i
        Next j
        'get axis data
        For j = 0 To 1
            ' stat_scale returns a start value (gs_init) and a tick step (gs_div) for the data
            ' range. With gs_axismode = 1, any of the start, step or end that differs from the
            ' -9.99999999E+99 "unset" marker overrides the computed value.
            k = stat_scale(minv(j), maxv(j))
            If k = 1 Then GoTo L1
            xmin(j) = gs_init : xmax(j) = gs_div : xx = maxv(j)
            If gs_axismode = 1 Then
                If gs_first(j) <> -9.99999999E+99 Then xmin(j) = gs_first(j)
                If gs_width(j) <> -9.99999999E+99 Then xmax(j) = gs_width(j)
                If gs_last(j) <> -9.99999999E+99 Then xx = gs_last(j) - 0.000000000002
            End If
            nv(j) = 0
            xstep = xmin(j)
            ' Steps up from the start until a tick reaches the axis end. For example, start 0,
            ' step 2 and max 7 give the ticks 0, 2, 4, 6, 8, so nv = 4 and minad = 8.
            Do Until xx - xstep + g_err0 <= 0
                xstep += xmax(j)
                nv(j) = nv(j) + 1
            Loop
            minad(j) = xstep
        Next j
        '
        If xmin(0) >= 0 Then   '最小値が0以上
            ch(0) = 100 : cv(0) = 0
        ElseIf minad(0) <= 0 Then
            ch(0) = 850 : cv(0) = nv(0)
        Else
            ch(0) = (850 - 100) / nv(0) * (-xmin(0)) / xmax(0) + 100
            cv(0) = Int(-xmin(0) / xmax(0) + g_err0)
        End If
        '
        If xmin(1) >= 0 Then
            ch(1) = 100 : cv(1) = 0
        ElseIf minad(1) <= 0 Then
            ch(1) = 900 : cv(1) = nv(1)
        Else
            ch(1) = (900 - 100) / nv(1) * (-xmin(1)) / xmax(1) + 100
            cv(1) = Int(-xmin(1) / xmax(1) + g_err0)
        End If
        ch(1) = 1000 - ch(1)
        '最大値、最小値の設定
        minv(0) = xmin(0) - 0.8 / 6 * (minad(0) - xmin(0)) : maxv(0) = xmin(0) + 1.2 * (minad(0) - xmin(0))
        minv(1) = xmin(1) - 0.6 / 4.8 * (minad(1) - xmin(1)) : maxv(1) = xmin(1) + 1.125 * (minad(1) - xmin(1))
        'get pred data
        ReDim ndef(ip(0) - 1, ip(1) - 1)
        For i = 0 To ip(0) - 1
            For j = 0 To ip(1) - 1
                p(0) = (maxv(0) - minv(0)) * i / ip(0) + minv(0)
                ' Uses ip(1) - j so that row 0 is the top of the image at maxv(1). With 175 rows,
                ' j = 174 maps to minv(1) + range/175.
                p(1) = (maxv(1) - minv(1)) * (ip(1) - j) / ip(1) + minv(1)
                If rdbData.Checked = True Then
                    ndef(i, j) = set_pred_xy(p)
                Else
                    ndef(i, j) = set_pred_xymean(p)
                End If
                If ndef(i, j) = -1 Then GoTo L1
            Next j
        Next i
        For i = 0 To ip(0) - 1
            For j = 0 To ip(1) - 1
                ' The group index chooses one of the 16 palette colours, so groups 16 apart share
                ' a colour. Alpha 64 makes the regions translucent.
                work = gr_color(ndef(i, j) Mod 16)
                mycolor = Color.FromArgb(64, CInt(work.R), CInt(work.G), CInt(work.B))
                g_bmp.SetPixel(i, j, mycolor)
            Next j
        Next i
        ' Only the training rows are plotted over the region image, as the group name plus two
        ' variables.
        g_resgraphrow = gno : g_resgraphcol = 3
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "分類"
        For j = 0 To 2 : g_resgraphdata(0, j + 1) = gvarname(j) : Next j
        For i = 0 To gno - 1
            g_resgraphdata(i + 1, 0) = grecname(i)
            For j = 0 To 2
                g_resgraphdata(i + 1, j + 1) = gdata(i, j)
            Next j
        Next i
        If rdbMean.Checked = True Then
            ReDim gs_mean2(gcat - 1, 1)
            g_ncluster = gcat
            For i = 0 To gcat - 1
                For j = 0 To 1
                    gs_mean2(i, j) = gmean(i, j)
                Next j
            Next i
        ElseIf rdbData.Checked = True Then
            g_ncluster = 0
        End If
        g_graphtype = 46
        g_resgraphcaption = "2次元領域予測図"
        If Not IsNothing(Main.g_frmResultGraph) Then Main.g_frmResultGraph.Dispose()
        Main.g_frmResultGraph = New frmResultGraph()
        ' Flags the graph to draw g_bmp. The Refresh call then forces it to repaint with the
        ' image.
        Main.g_frmResultGraph.graph_image = 1 'g_bmp
        Main.g_frmResultGraph.pctGraph.Refresh() '再描画
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
End Class
