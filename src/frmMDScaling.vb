' Runs multidimensional scaling on the square proximity matrix in gs_data and shows coordinates,
' stress, eigen results, disparities and plots through the result grid and graph forms, which are
' fed by global variables. The scaling is either classical (eigen-decomposition of double-centred
' squared dissimilarities) or non-metric. Each handler first calls stat_makedata(100), then reads
' the dimension and Minkowski power from the text boxes. Non-metric scaling must run set_metric,
' set_disparity and set_minsolver in that order, because each reads the class fields the previous
' one fills. The analyzed flag becomes 1 only after a full cmdMDS_Click run and is cleared
' whenever a setting changes or a handler overwrites those fields. Option Compare Text makes the
' string comparisons here, such as the combo-label matches, case-insensitive.
Option Compare Text

''' <summary>
''' 多次元尺度構成法用のフォーム
''' </summary>
Public Class frmMDScaling
    'private variables
    Private dimension As Integer            '次元数
    Private sdim As Integer                 '次元数　ストレスプロット用
    Private xstr(,) As String               '座標　文字
    Private xval(,) As Double               '座標　数値
    Private ival() As Double                '固有値
    Private ivec(,) As Double               '固有ベクトル
    Private stress() As Double              'ストレス
    Private dstress As Double               'ストレス　最終
    Private dsmax As Double                 '最大値　デノミネータ
    ''' <summary>
    ''' After set_disparity this holds dissimilarities: similarity input has already been turned
    ''' into dsmax minus the value.
    ''' </summary>
    Private smat(,) As Double               '類似度行列
    ''' <summary>
    ''' Minkowski distances among the coordinates set_metric computes; set_disparity regresses them
    ''' on the data order.
    ''' </summary>
    Private dmat(,) As Double               '距離行列
    ''' <summary>
    ''' Symmetric with a zero diagonal; set_minsolver uses it as the target the configuration is
    ''' fitted to.
    ''' </summary>
    Private dhmat(,) As Double              'ディスパリティ行列
    ''' <summary>
    ''' ord(i) is the row-by-row upper-triangle pair index of the i-th entry in sorted data order.
    ''' </summary>
    Private ord() As Integer                '順位
    ''' <summary>
    ''' Number of variable pairs, n(n-1)/2, so 4 variables give 6.
    ''' </summary>
    Private nvec As Integer                 '比較対象の数
    ''' <summary>
    ''' Upper-triangle data values, in sorted order once bubble_sort has run.
    ''' </summary>
    Private osvec() As Double               '類似度ベクトル
    ''' <summary>
    ''' Metric distances in the sorted data order, then averaged over tied data values.
    ''' </summary>
    Private odvec() As Double
    ''' <summary>
    ''' Distances of the fitted non-metric configuration, in the same sorted order as osvec.
    ''' </summary>
    Private odveccalc() As Double
    ''' <summary>
    ''' Monotone disparities in sorted data order, non-decreasing along it.
    ''' </summary>
    Private ohvec() As Double
    ''' <summary>
    ''' Power of the Minkowski distance: 2 gives the straight-line distance, 1 the sum of absolute
    ''' differences, so points (0,0) and (3,4) are 5 or 7 apart.
    ''' </summary>
    Private mink As Integer                 'ミンコフスキー定数
    ''' <summary>
    ''' The scatter, Shepard, relation and disparity-comparison handlers refuse non-metric output
    ''' while this is 0.
    ''' </summary>
    Private analyzed As Integer             'MDS実施の有無　0:なし、1:あり
    ''' <summary>
    ''' Symmetrized dissimilarities from set_metric, used by cmdRelation_Click's threshold test.
    ''' </summary>
    Private distance(,) As Double           '対象間の距離

    ''' <summary>
    ''' Shows itself immediately as a child of the global MDI form g_frmMDIAnalysis, so creating it
    ''' with New is enough to display it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    '********************************************************************************
    'Subroutine      :frmMDScaling_Disposed
    'Description     :フォーム破棄　Formプロパティ:Modifier:Publicとする
    'Return value    :なし
    '********************************************************************************
    Private Sub frmMDScaling_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so it no longer points at this disposed form.
        g_frmMDScaling = Nothing
    End Sub

    '********************************************************************************
    'Procedure Name :frmMDScaling_Load
    'Description    :起動時の処理
    'Return Value   :なし
    '********************************************************************************
    Private Sub frmMDScaling_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームの表示位置
        Me.Top = 0
        ' Aligns the form to the right edge of the parent with a 25-pixel margin, e.g. parent
        ' width 1000 and form width 300 give Left 675.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        analyzed = 0
    End Sub

    '********************************************************************************
    'Procedure Name :cmdSet_Click
    'Description    :計算に用いる変数の選択フォームをロード　cmdSetプロパティ:Modifier:Publicとする
    'Note           :呼び出し元  frmMDScaling
    'Return Value   :なし
    '********************************************************************************
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' The new form is kept in the global g_frmSt_Set.
        g_frmSt_Set = New frmSt_Set
    End Sub

    '********************************************************************************
    'Procedure Name :function set_disparity() As Integer
    'Description    :ディスパリティ行列の計算
    'Note           :呼び出し元  frmMDScaling
    'Return Value   :0 正常終了、1　異常終了
    '********************************************************************************
    Private Function set_disparity() As Integer
        ' Builds dhmat by monotone regression of the metric distances dmat on the rank order of
        ' the data, so dmat must already be filled by set_metric. It also leaves nvec, osvec, ord,
        ' odvec and ohvec for the solver and the display handlers, and returns 0 on success or 1
        ' with g_message set.
        On Error GoTo ErrorHandler
        'dsmaxの計算
        ReDim smat(gs_varnumber - 1, gs_varnumber - 1)
        ' dsmax starts at 0 and tracks only values actually entered; values copied from the mirror
        ' cell are not compared against it.
        dsmax = 0
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                If i = j Then                                       '対角成分ならば
                    If CStr(gs_data(i, i)) = "" Then
                        smat(i, i) = 0                              '欠測データならば0
                    Else
                        smat(i, i) = CDbl(gs_data(i, i))            'データ行列の値を代入
                        If dsmax < smat(i, i) Then
                            dsmax = smat(i, i)
                        End If
                    End If
                Else
                    ' An empty cell takes the mirror cell (j,i); if that one is empty too, CDbl
                    ' raises an error and the function returns 1 through the handler.
                    If CStr(gs_data(i, j)) = "" Then                '欠測データならば反対側のデータを読み込む
                        smat(i, j) = CDbl(gs_data(j, i))
                    Else
                        smat(i, j) = CDbl(gs_data(i, j))            'データ行列の値を代入
                        If dsmax < smat(i, j) Then
                            dsmax = smat(i, j)
                        End If
                    End If
                End If
            Next j
        Next i

        'データ行列を非類似度行列に変換
        If rdbDist2.Checked Then                            '類似度データならば
            ' Similarities become dissimilarities by subtraction from dsmax, e.g. dsmax 10 and
            ' similarity 7 give 3, so a larger similarity means a smaller dissimilarity; a
            ' diagonal equal to dsmax becomes 0.
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    smat(i, j) = dsmax - smat(i, j)
                Next j
            Next i
        End If

        '順位の計算
        nvec = CInt((gs_varnumber * (gs_varnumber - 1)) / 2)
        ' Pairs are taken from the upper triangle row by row, (0,1), (0,2), …, (1,2), …; this pair
        ' index is what ord and ohvec2 refer to, and set_minsolver and cmdDisparity2_Click rebuild
        ' the same order.
        Dim svec(nvec - 1) As Double
        ReDim osvec(nvec - 1)
        Dim dvec(nvec - 1) As Double
        ReDim odvec(nvec - 1)
        Dim k As Integer, l As Integer
        k = 0
        For i = 0 To gs_varnumber - 1
            For j = i + 1 To gs_varnumber - 1
                svec(k) = smat(i, j)
                osvec(k) = svec(k)
                dvec(k) = dmat(i, j)
                k = k + 1
            Next j
        Next i
        ReDim ord(nvec - 1)
        ' osvec is handed to bubble_sort, and the code after it reads osvec in sorted order with
        ' ord(i) as the original pair index of position i; a return of 1 counts as failure.
        l = bubble_sort(nvec, osvec, ord, 0)
        If l = 1 Then GoTo ErrorHandler
        ' Lines up each pair's metric distance with its sorted data value.
        For i = 0 To nvec - 1
            odvec(i) = dvec(ord(i))
        Next i

        'ディスパリティの計算
        Dim ohvec2(nvec - 1) As Double
        ReDim ohvec(nvec - 1)
        Dim sum As Double
        Dim h As Integer
        Dim t As Double
        ' Each run of equal sorted data values (a tie) gets the mean of its distances; h marks
        ' where the run starts and sum holds its total. Example: osvec 1,1,2 with odvec 3,5,4
        ' gives sum 8 at i=1; at the last index the value differs, so odvec(0..1) become 8/2 = 4
        ' and odvec(2) stays 4.
        For i = 0 To nvec - 1
            If i = 0 Then
                sum = odvec(0)
                h = 0
            ElseIf i = nvec - 1 Then
                ' The last index always closes a run. If it continues the run, it joins the
                ' average; otherwise the run before it is averaged and the last value stands
                ' alone.
                If osvec(i - 1) = osvec(i) Then
                    sum = sum + odvec(i)
                    For j = h To i
                        odvec(j) = sum / (i - h + 1)
                    Next j
                ElseIf osvec(i - 1) <> osvec(i) Then
                    For j = h To i - 1
                        odvec(j) = sum / (i - h)
                    Next j
                End If
            Else
                If osvec(i - 1) = osvec(i) Then
                    sum = sum + odvec(i)
                ElseIf osvec(i - 1) <> osvec(i) Then
                    For j = h To i - 1
                        odvec(j) = sum / (i - h)
                    Next j
                    sum = odvec(i)
                    h = i
                End If
            End If
        Next i
        ' Makes the disparities non-decreasing along the sorted order. A value below its
        ' predecessor is pooled with the k preceding tie-averaged values into their mean t, using
        ' the smallest k for which t is not below the value just before the block. If no such k
        ' exists, the whole prefix 0..i becomes its mean. Example: odvec 1,3,2 at i=2 with k=1
        ' gives t=(2+3)/2=2.5 ≥ 1, so ohvec becomes 1,2.5,2.5.
        For i = 0 To nvec - 1
            If i = 0 Then
                ohvec(0) = odvec(0)
            Else
                ohvec(i) = odvec(i)
                If ohvec(i) < ohvec(i - 1) Then
                    Dim ncont As Integer = 0
                    ' For i=1 this loop makes no pass, so a drop at the second element always
                    ' falls to averaging both values, e.g. 3,1 becomes 2,2.
                    For k = 1 To i - 1
                        Dim s As Double = 0
                        For l = 1 To k
                            s = s + odvec(i - l)
                        Next l
                        t = (ohvec(i) + s) / (1 + k)
                        ' ohvec(i-k-1) is the value just left of the candidate block; h is reused
                        ' to hold the chosen k.
                        If t >= ohvec(i - k - 1) Then
                            ncont = 1
                            h = k
                            Exit For
                        End If
                    Next k
                    If ncont = 1 Then
                        For l = 0 To h
                            ohvec(i - l) = t
                        Next l
                    Else
                        ' Fallback: the mean of ohvec(0..i), which already holds the values pooled
                        ' at earlier steps.
                        Dim s As Double = 0
                        For k = 0 To i
                            s = s + ohvec(k)
                        Next k
                        s = s / (i + 1)
                        For k = 0 To i
                            ohvec(k) = s
                        Next k
                    End If
                End If
            End If
        Next i
        ' Scatters the disparities from sorted order back to pair order, so each dhmat cell gets
        ' its own pair's value.
        For i = 0 To nvec - 1
            ohvec2(ord(i)) = ohvec(i)
        Next i

        ' dhmat follows the same row-by-row pair order that filled svec.
        ReDim dhmat(gs_varnumber - 1, gs_varnumber - 1)
        k = 0
        For i = 0 To gs_varnumber - 1
            dhmat(i, i) = 0
            For j = i + 1 To gs_varnumber - 1
                dhmat(i, j) = ohvec2(k)
                dhmat(j, i) = ohvec2(k)
                k = k + 1
            Next j
        Next i
        Return 0

' Reached only by GoTo, after a runtime error or a failed bubble_sort, because Return 0 comes
' first.
ErrorHandler:
        g_message = "単調回帰の計算に問題があります。(set_disparity)"
        Return 1
    End Function

    '********************************************************************************
    'Procedure Name :function set_minsolver(ByVal dmsn As Integer) As Integer
    'Description    :メインソルバー開始
    'Argument       :dmsn MDSの次元
    'Return Value   :0 正常終了、1　異常終了
    '********************************************************************************
    Public Function set_minsolver(ByVal dmsn As Integer) As Integer
        ' Fits a dmsn-dimensional configuration to the disparities dhmat by gradient descent on
        ' stress, starting from xval as left by set_metric. A seeded random perturbation of that
        ' start is optional. Gradients come from central differences. The loop stops when the mean
        ' gradient size falls below 0.005 and fails after 5000 steps. On success xval, odveccalc
        ' and dstress hold the fitted result, and dhmat, nvec and ord must come from a prior
        ' set_disparity call.
        On Error GoTo ErrorHandler
        Dim i As Integer, j As Integer, k As Integer, l As Integer, m As Integer, n As Integer
        Dim vmax As Double

        '座標の初期値
        Dim vvec(gs_varnumber - 1, gs_varnumber - 1) As Double
        ' vvec copies dhmat and is the fit target; vmax, its largest entry, scales both the
        ' difference step and the descent step.
        vmax = 0.0#
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                vvec(i, j) = dhmat(i, j)
                If vmax < vvec(i, j) Then
                    vmax = vvec(i, j)
                End If
            Next j
        Next i
        ' Rnd(-1) followed by Randomize(iseed) restarts the generator, so the same seed always
        ' gives the same perturbation and therefore the same result.
        Rnd(-1)
        Dim iseed As Integer = CInt(Val(Me.txtSeed.Text))
        Randomize(iseed)
        ' xvvmax, the largest absolute metric coordinate, sets the scale of the perturbation.
        Dim xvvmax As Double = 0.0#
        For i = 0 To gs_varnumber - 1
            For j = 0 To dmsn - 1
                If xvvmax < Math.Abs(xval(i, j)) Then
                    xvvmax = Math.Abs(xval(i, j))
                End If
            Next j
        Next i

        ' Coordinates are kept as strings in vstr and converted with CDbl at each use. Seed 0
        ' keeps the metric start unchanged; any other seed adds (0.5*Rnd()-0.25)*xvvmax, which
        ' lies within ±0.5 when xvvmax is 2.
        Dim vstr(gs_varnumber - 1, dmsn - 1) As String
        For i = 0 To gs_varnumber - 1
            For j = 0 To dmsn - 1
                If iseed = 0 Then
                    vstr(i, j) = CStr(xval(i, j))
                Else
                    vstr(i, j) = CStr(xval(i, j) + (0.5 * Rnd() - 0.25) * xvvmax)
                End If
            Next j
        Next i

        '収束判定関数への値
        Dim asolver(1) As Double, bsolver(1) As Double
        Dim ifinish As Integer
        Dim ti As Double
        ifinish = 5000
        Dim dd As Double
        ' The finite-difference step is 0.1 percent of the largest disparity, e.g. 0.01 when vmax
        ' is 10.
        dd = 0.001 * vmax
        Dim kk As Integer

        Dim nval As Double
        nval = 2 * dmsn
        Dim tstr(nval - 1) As String
        Dim tval(nval - 1) As Double
        ' dist(l,m,n) holds pair distances with the current coordinate moved by -dd/2 (l=0) or
        ' +dd/2 (l=1); only cells with m<n are filled.
        Dim dist(1, gs_varnumber - 1, gs_varnumber - 1) As Double

        '勾配の計算
        Dim l2(gs_varnumber - 1, dmsn - 1) As Double
        k = 0
        While k < ifinish
            ' For every coordinate (i,j), stress is recomputed over all pairs twice, once per
            ' shifted position, so one descent step costs on the order of n^3 times dmsn^2
            ' distance terms.
            For i = 0 To gs_varnumber - 1
                For j = 0 To dmsn - 1
                    For l = 0 To 1
                        For m = 0 To gs_varnumber - 1
                            For n = m + 1 To gs_varnumber - 1
                                dist(l, m, n) = 0
                                For i2 As Integer = 0 To dmsn - 1
                                    ' The shift (l-0.5)*dd applies to coordinate j of point i,
                                    ' whichever side of the pair that point is on; all other terms
                                    ' use unshifted values.
                                    If m = i And i2 = j Then
                                        dist(l, m, n) = dist(l, m, n) + Math.Abs(CDbl(vstr(m, i2)) + (l - 0.5) * dd - (CDbl(vstr(n, i2)))) ^ mink
                                    ElseIf n = i And i2 = j Then
                                        dist(l, m, n) = dist(l, m, n) + Math.Abs(CDbl(vstr(m, i2)) - (CDbl(vstr(n, i2)) + (l - 0.5) * dd)) ^ mink
                                    Else
                                        dist(l, m, n) = dist(l, m, n) + Math.Abs(CDbl(vstr(m, i2)) - (CDbl(vstr(n, i2)))) ^ mink
                                    End If
                                Next i2
                                ' Minkowski distance: the sum of |difference|^mink raised to
                                ' 1/mink.
                                dist(l, m, n) = dist(l, m, n) ^ (1.0# / mink)
                            Next n
                        Next m
                    Next l


                    For l = 0 To 1
                        asolver(l) = 0
                        bsolver(l) = 0
                        For m = 0 To gs_varnumber - 1
                            For n = m + 1 To gs_varnumber - 1
                                ' Stress of each shifted configuration: the square root of the
                                ' squared misfit to the disparities divided by the sum of squared
                                ' distances.
                                asolver(l) = asolver(l) + (dist(l, m, n) - vvec(m, n)) ^ 2.0#
                                bsolver(l) = bsolver(l) + (dist(l, m, n)) ^ 2.0#
                            Next n
                        Next m
                        tval(l) = (asolver(l) / bsolver(l)) ^ 0.5
                    Next l
                    ' Central difference: stress at +dd/2 minus stress at -dd/2, divided by dd,
                    ' approximates the partial derivative.
                    l2(i, j) = (tval(1) - tval(0)) / dd
                Next j
            Next i

            kk = 0
            ti = 0
            For i = 0 To gs_varnumber - 1
                For j = 0 To dmsn - 1
                    ti = ti + l2(i, j) ^ 2.0#
                Next j
            Next i

            Dim ss As Double
            ss = 0.005
            Dim ppp As Double
            ppp = gs_varnumber * dmsn
            ' Converged when the gradient's length divided by the number of coordinates drops
            ' below ss; 5 points in 2 dimensions give ppp=10, so the length must fall under 0.05.
            If (ti ^ 0.5) / ppp < ss Then
                GoTo nextstep
            End If
            Dim t As Double
            ' Step size is 5 × txtLimit × vmax, e.g. 0.01 and 10 give 0.5; each coordinate moves
            ' by minus t times its gradient component and is stored back as a string.
            t = 5 * Val(Me.txtLimit.Text) * vmax
            For i = 0 To gs_varnumber - 1
                For j = 0 To dmsn - 1
                    vstr(i, j) = CDbl(vstr(i, j)) - t * l2(i, j)
                Next j
            Next i
            k = k + 1
        End While
        ' Convergence leaves the loop through GoTo nextstep, so this test is reached only after
        ' all 5000 steps, and xval then keeps its metric values.
        If k >= ifinish Then
            g_message = "ループが最後まで来ました。" & Format(ifinish, "") & "回 (set_minsolver)"
            Return 1
        End If

nextstep:
        ' xval is replaced by the fitted configuration, dmsn columns wide.
        ReDim xval(gs_varnumber - 1, dmsn - 1)
        For i = 0 To gs_varnumber - 1
            For j = 0 To dmsn - 1
                xval(i, j) = CDbl(vstr(i, j))
            Next j
        Next i

        '距離行列の計算
        Dim xdist(gs_varnumber - 1, gs_varnumber - 1) As Double
        ' These distances use the Minkowski power mink, as in the solver.
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                xdist(i, j) = 0
                For k = 0 To dmsn - 1
                    xdist(i, j) = xdist(i, j) + Math.Abs(xval(i, k) - xval(j, k)) ^ CDbl(mink)
                Next k
                xdist(i, j) = xdist(i, j) ^ (1.0# / mink)
            Next j
        Next i

        '非類似度行列の計算
        Dim dvec(nvec - 1) As Double
        ' Fitted distances are put into the sorted data order given by ord, aligned with osvec and
        ' ohvec for the Shepard diagram and the disparity comparison.
        ReDim odveccalc(nvec - 1)
        k = 0
        For i = 0 To gs_varnumber - 1
            For j = i + 1 To gs_varnumber - 1
                dvec(k) = xdist(i, j)
                k = k + 1
            Next j
        Next i
        For i = 0 To nvec - 1
            odveccalc(i) = dvec(ord(i))
        Next i

        'ストレスの計算
        Dim stress1 As Double = 0.0
        Dim stress2 As Double = 0.0
        ' Final stress is measured against the disparities vvec rather than the raw data, using
        ' the same formula as inside the loop.
        For i = 0 To gs_varnumber - 1
            For j = i + 1 To gs_varnumber - 1
                stress1 = stress1 + (xdist(i, j) - vvec(i, j)) ^ 2.0#
                stress2 = stress2 + xdist(i, j) ^ 2.0#
            Next j
        Next i
        dstress = (stress1 / stress2) ^ 0.5
        Return 0
' Reached only by GoTo after a runtime error.
ErrorHandler:
        g_message = "処理に問題があります。(set_minsolver)"
        Return 1
    End Function

    '********************************************************************************
    'Procedure Name :function set_metric(ByVal dmsn As Integer) As Integer
    'Description    :座標値と固有値を求める
    'Argument       :dmsn MDSの次元
    'Return Value   :0 正常終了、1　異常終了
    '********************************************************************************
    Private Function set_metric(ByVal dmsn As Integer) As Integer
        ' Classical scaling first symmetrizes the data into dissimilarities zz and double-centres
        ' their squares. It then takes eigenvalues and eigenvectors with igen_vector2 and scales
        ' the eigenvectors by the square roots of the eigenvalues to get xval. It also fills
        ' distance, ival, ivec, dmat and dstress, and returns 0 on success or 1 with g_message
        ' set.
        On Error GoTo ErrorHandler
        Dim i As Integer, j As Integer
        Dim zz(gs_varnumber - 1, gs_varnumber - 1) As Double

        ' prange is the largest value entered anywhere, diagonal included, and is later the value
        ' similarities are subtracted from.
        Dim prange As Double = 0
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                If i = j Then
                    If gs_data(i, j) = "" Then
                        zz(i, i) = 0
                    Else
                        zz(i, i) = CDbl(gs_data(i, i))
                        If prange < zz(i, i) Then
                            prange = zz(i, i)
                        End If
                    End If
                ElseIf CStr(gs_data(j, i)) = "" And CStr(gs_data(i, j)) <> "" Then
                    zz(i, j) = CDbl(gs_data(i, j))
                    zz(j, i) = CDbl(gs_data(i, j))
                    If prange < zz(i, j) Then
                        prange = zz(i, j)
                    End If
                ElseIf CStr(gs_data(i, j)) = "" And CStr(gs_data(j, i)) <> "" Then
                    zz(i, j) = CDbl(gs_data(j, i))
                    zz(j, i) = CDbl(gs_data(j, i))
                    If prange < zz(i, j) Then
                        prange = zz(i, j)
                    End If
                ElseIf CStr(gs_data(i, j)) = "" And CStr(gs_data(j, i)) = "" Then
                    GoTo ErrorHandler
                ElseIf CStr(gs_data(i, j)) = CStr(gs_data(j, i)) Then
                    zz(i, j) = CDbl(gs_data(i, j))
                    zz(j, i) = CDbl(gs_data(i, j))
                    If prange < zz(i, j) Then
                        prange = zz(i, j)
                    End If
                ElseIf CStr(gs_data(i, j)) <> CStr(gs_data(j, i)) Then
                    zz(i, j) = (CDbl(gs_data(i, j)) + CDbl(gs_data(j, i))) / 2
                    zz(j, i) = (CDbl(gs_data(i, j)) + CDbl(gs_data(j, i))) / 2
                    If prange < zz(i, j) Then
                        prange = zz(i, j)
                    End If
                End If
            Next j
        Next i

        Dim s As Integer
        ' For dissimilarity data, a diagonal cell equal to the overall maximum is taken as a sign
        ' of similarity data and the input is rejected.
        If Me.rdbDist1.Checked = True Then
            For s = 0 To gs_varnumber - 1
                If Val(gs_data(s, s)) = prange Then
                    g_message = "非類似度データではありません。類似度データをチェックして下さい。"
                    Return 1
                End If
            Next s
        End If

        ' For similarity data every diagonal cell must be filled, and each value becomes prange
        ' minus itself, e.g. prange 10 and similarity 7 give 3.
        If Me.rdbDist2.Checked = True Then
            For s = 0 To gs_varnumber - 1
                If CStr(gs_data(s, s)) = "" Then
                    g_message = "対角成分に最大の類似度を入れて下さい。"
                    Return 1
                End If
            Next s
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    zz(i, j) = prange - zz(i, j)
                Next j
            Next i
        End If

        'distanceに代入しておく
        ReDim distance(gs_varnumber - 1, gs_varnumber - 1)
        ' distance keeps these symmetric dissimilarities for the threshold test in
        ' cmdRelation_Click.
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                distance(i, j) = zz(i, j)
            Next j
        Next i

        ' av1(i) is the sum of squares of column i, av2(i) that of row i, and avall that of the
        ' whole matrix.
        Dim av1(gs_varnumber - 1) As Double
        Dim av2(gs_varnumber - 1) As Double
        Dim avall As Double = 0
        For i = 0 To gs_varnumber - 1
            av1(i) = 0
            av2(i) = 0
            For j = 0 To gs_varnumber - 1
                av1(i) = av1(i) + (zz(j, i)) ^ 2.0#
                av2(i) = av2(i) + (zz(i, j)) ^ 2.0#
                avall = avall + (zz(i, j)) ^ 2.0#
            Next j
        Next i

        '空間の計算
        Dim zz3(gs_varnumber - 1, gs_varnumber - 1) As Double
        ' Double centring gives zz3(i,j) = -1/2 × (zz(i,j)^2 − row mean − column mean + grand
        ' mean) of the squared dissimilarities. With two points at dissimilarity 2, every row and
        ' column mean and the grand mean are 2, so the diagonal gets 1 and the off-diagonal −1.
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                zz3(i, j) = (av1(j) / gs_varnumber + av2(i) / gs_varnumber _
                - avall / gs_varnumber ^ 2.0# - (zz(i, j)) ^ 2.0#) / 2.0#
            Next j
        Next i

        '固有値と固有方程式の計算
        ReDim ival(gs_varnumber - 1)
        ReDim ivec(gs_varnumber - 1, gs_varnumber - 1)
        ' A return of 0 from igen_vector2 is treated as failure.
        i = igen_vector2(zz3, gs_varnumber, ival, ivec)
        If i = 0 Then GoTo ErrorHandler

        Dim zz2(dmsn - 1, dmsn - 1) As Double
        Dim t1(gs_varnumber - 1, dmsn - 1) As Double
        ReDim xval(gs_varnumber - 1, dmsn - 1)
        For i = 0 To dmsn - 1
            For j = 0 To dmsn - 1
                If i = j Then
                    zz2(i, j) = ival(i)
                Else
                    zz2(i, j) = 0
                End If
            Next j
            For j = 0 To gs_varnumber - 1
                t1(j, i) = ivec(j, i)
            Next j
        Next i


        ' Coordinate j of point i is eigenvector column j scaled by sqrt(ival(j)), using the first
        ' dmsn columns as igen_vector2 orders them. In the two-point example this gives 1 and −1,
        ' again 2 apart.
        For i = 0 To gs_varnumber - 1
            For j = 0 To dmsn - 1
                xval(i, j) = t1(i, j) * ival(j) ^ 0.5
            Next j
        Next i

        ' dmat uses the Minkowski power mink, so it equals the Euclidean distance between the
        ' coordinates only when mink is 2.
        ReDim dmat(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                dmat(i, j) = 0
                For k = 0 To dmsn - 1
                    dmat(i, j) = dmat(i, j) + Math.Abs(xval(i, k) - xval(j, k)) ^ CDbl(mink)
                Next k
                dmat(i, j) = dmat(i, j) ^ (1.0# / mink)
            Next j
        Next i

        'ストレスの計算
        Dim stress1 As Double = 0.0
        Dim stress2 As Double = 0.0
        ' Stress over the upper triangle is sqrt(sum (dmat − zz)^2 / sum dmat^2); fitted distances
        ' 3 and 4 against data 2 and 4 give sqrt(1/25) = 0.2.
        For i = 0 To gs_varnumber - 1
            For j = i + 1 To gs_varnumber - 1
                stress1 = stress1 + (dmat(i, j) - zz(i, j)) ^ 2.0#
                stress2 = stress2 + dmat(i, j) ^ 2.0#
            Next j
        Next i
        dstress = (stress1 / stress2) ^ 0.5
        Return 0

ErrorHandler:
        g_message = "座標の計算に問題があります。(set_metric)"
        Return 1

    End Function

    '********************************************************************************
    'Procedure Name :cmdMDS_Click
    'Description    :多次元尺度構成法
    'Note           :呼び出し元  frmMDScaling
    'Return Value   :なし
    '********************************************************************************
    Private Sub cmdMDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMDS.Click
        ' Runs the chosen analysis and shows the coordinates and stress in the result grid.
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"
        Dim i As Integer, j As Integer, k As Integer

        'データ行列の作成
        k = stat_makedata(100)
        If k = 1 Then GoTo ErrorHandler

        dimension = CInt(Val(Me.txtDim.Text))
        mink = CInt(Val(Me.txtMink.Text))
        ' Metric mode stops after classical scaling; non-metric mode runs the three steps in
        ' order, because each reads the fields the previous one fills.
        If Me.rdbMetric1.Checked = True Then
            k = set_metric(dimension)
            If k = 1 Then GoTo ErrorHandler
        Else
            k = set_metric(dimension)
            If k = 1 Then GoTo ErrorHandler
            k = set_disparity()
            If k = 1 Then GoTo ErrorHandler
            k = set_minsolver(dimension)
            If k = 1 Then GoTo ErrorHandler
        End If

        'グリッド表示
        g_resgridrow = gs_varnumber + 1
        ' Row 0 holds dimension headers, rows 1..n the variable names and coordinates, and row n+1
        ' the stress; the ReDim upper bounds n+1 and dimension cover exactly these.
        g_resgridcol = dimension
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To dimension - 1
            g_resgriddata(0, i + 1) = Format(i + 1, "") + "次元"
        Next i
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 0) = gs_varname(i)
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To dimension - 1
                g_resgriddata(i + 1, j + 1) = Format(xval(i, j), "0.000")
            Next j
        Next i
        g_resgriddata(g_resgridrow, 0) = "ストレス"
        g_resgriddata(g_resgridrow, 1) = dstress
        g_resgridautodecimal = False
        g_resgridcaption = "座標"
        ' Any earlier result grid is disposed before a new one is created.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        ' From here cmdScat, cmdShepard, cmdRelation and cmdDisparity2 may read the non-metric
        ' result.
        analyzed = 1
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '********************************************************************************
    'Procedure Name :cmdScat_Click
    'Description    :散布図
    'Note           :呼び出し元  frmMDScaling
    'Return Value   :なし
    '********************************************************************************
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        ' Plots two chosen coordinate axes as a scatter chart. Metric mode recomputes classical
        ' scaling each time; non-metric mode reuses xval from the last cmdMDS_Click run and
        ' refuses while analyzed is 0.
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"
        Dim i As Integer, j As Integer
        Dim ir As Integer, is1 As Integer, is2 As Integer
        Dim icoord() As Integer

        'データ行列の作成
        ir = stat_makedata(100)
        If ir = 1 Then GoTo ErrorHandler

        dimension = CInt(Val(txtDim.Text))
        mink = CInt(Val(Me.txtMink.Text))
        If Me.rdbMetric1.Checked = True Then
            ir = set_metric(dimension)
            If ir = 1 Then GoTo ErrorHandler
        Else
            If analyzed = 0 Then
                MsgBox("最初に「多次元尺度構成法」ボタンを押して下さい。")
                Exit Sub
            End If
        End If

        ' Each axis index comes from matching the combo text against the labels cmdAxis_Click
        ' writes; if nothing matches, the index keeps the 0 from ReDim and the first dimension is
        ' used.
        ReDim icoord(1)
        i = dimension
        For j = 0 To gs_varnumber - 1
            If Me.cmbAxis1.Text = "次元" + Format(j + 1, "") Then
                icoord(0) = j
                Exit For
            End If
        Next j

        For j = 0 To gs_varnumber - 1
            If Me.cmbAxis2.Text = "次元" + Format(j + 1, "") Then
                icoord(1) = j
                Exit For
            End If
        Next j

        ' A ticked reverse box multiplies that axis by −1, mirroring the plot; scaling solutions
        ' are only fixed up to such reflections.
        If Me.chkRev1.Checked = True Then
            is1 = -1
        Else
            is1 = 1
        End If

        If Me.chkRev2.Checked = True Then
            is2 = -1
        Else
            is2 = 1
        End If

        g_resgraphcaption = "散布図"
        g_graphtype = 1
        g_resgraphrow = gs_varnumber
        g_resgraphcol = 2
        ' Row j+1 holds the name, x and y of variable j; row 0 is not filled.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For j = 0 To gs_varnumber - 1
            g_resgraphdata(j + 1, 0) = gs_varname(j)
            g_resgraphdata(j + 1, 1) = xval(j, icoord(0)) * is1
            g_resgraphdata(j + 1, 2) = xval(j, icoord(1)) * is2
        Next j
        g_integer(1) = 1
        g_integer(0) = 2
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '********************************************************************************
    'Procedure Name :cmdAxis_Click
    'Description    :軸設定　cmdAxisプロパティ:Modifier:Publicとする
    'Note           :呼び出し元  frmMDScaling
    'Return Value   :なし
    '********************************************************************************
    Private Sub cmdAxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxis.Click
        ' Refills both axis combos with one label per dimension, the labels cmdScat_Click and
        ' cmdRelation_Click parse, and preselects dimensions 1 and 2, or 1 for both when there is
        ' only one dimension.
        Dim i As Integer

        dimension = CInt(Val(txtDim.Text))
        Me.cmbAxis1.Items.Clear()
        Me.cmbAxis2.Items.Clear()
        For i = 0 To dimension - 1
            Me.cmbAxis1.Items.Add("次元" + Format(i + 1, ""))
            Me.cmbAxis2.Items.Add("次元" + Format(i + 1, ""))
        Next i

        If dimension = 1 Then
            Me.cmbAxis1.Text = "次元1"
            Me.cmbAxis2.Text = "次元1"
        Else
            Me.cmbAxis1.Text = "次元1"
            Me.cmbAxis2.Text = "次元2"
        End If
    End Sub

    ''' <summary>
    ''' Non-metric mode enables the disparity and Shepard buttons, whose handlers read fields only
    ''' set_disparity and set_minsolver fill, and clears analyzed so an earlier run is not reused.
    ''' </summary>
    Private Sub rdbMetric2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbMetric2.CheckedChanged
        Me.cmdDisparity1.Enabled = True
        Me.cmdDisparity2.Enabled = True
        Me.cmdShepard.Enabled = True
        analyzed = 0
    End Sub

    ''' <summary>
    ''' Metric mode disables those buttons, since the metric path never fills nvec, ohvec or
    ''' odveccalc.
    ''' </summary>
    Private Sub rdbMetric1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbMetric1.CheckedChanged
        Me.cmdDisparity1.Enabled = False
        Me.cmdDisparity2.Enabled = False
        Me.cmdShepard.Enabled = False
        analyzed = 0
    End Sub

    ''' <summary>
    ''' Shows eigenvalues and eigenvectors from classical scaling for the first dimension columns;
    ''' analyzed is cleared because set_metric overwrites xval and the other shared fields.
    ''' </summary>
    Private Sub cmdIValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIValue.Click
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"
        Dim i As Integer, j As Integer, k As Integer

        'データ行列の作成
        k = stat_makedata(100)
        If k = 1 Then GoTo ErrorHandler

        dimension = CInt(Val(txtDim.Text))
        ' A dimension above the number of variables is rejected, because ival and ivec have only
        ' gs_varnumber columns.
        If dimension > gs_varnumber Then
            g_message = "変数数より大きくできません。"
            GoTo ErrorHandler
        End If
        analyzed = 0
        k = set_metric(dimension)
        If k = 1 Then GoTo ErrorHandler
        mink = CInt(Val(Me.txtMink.Text))
        ' Row 0 holds dimension headers, row 1 the eigenvalues, and rows 2..n+1 each variable's
        ' eigenvector components.
        g_resgridrow = gs_varnumber + 1
        g_resgridcol = dimension
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To dimension - 1
            g_resgriddata(0, i + 1) = Format(i + 1, "") + "次元"
        Next i
        g_resgriddata(1, 0) = "固有値"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 2, 0) = gs_varname(i)
        Next i
        For i = 0 To dimension - 1
            g_resgriddata(1, i + 1) = ival(i)
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To dimension - 1
                g_resgriddata(i + 2, j + 1) = ivec(i, j)
            Next j
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "固有値と固有ベクトル"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Plots stress against the number of dimensions, from 1 up to txtSDim, running the whole
    ''' analysis once per count.
    ''' </summary>
    Private Sub cmdStress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStress.Click
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"
        Dim i As Integer, j As Integer, k As Integer

        'データ行列の作成
        k = stat_makedata(100)
        If k = 1 Then GoTo ErrorHandler

        dimension = CInt(Val(txtDim.Text))
        mink = CInt(Val(Me.txtMink.Text))
        sdim = CInt(Val(Me.txtSDim.Text))
        ' stress(i-1) receives the stress for i dimensions.
        ReDim stress(sdim - 1)
        analyzed = 0
        If Me.rdbMetric1.Checked = True Then
            ' Each pass overwrites xval, dmat, ord and the other fields, so afterwards they hold
            ' the sdim-dimensional result and analyzed is cleared. Non-metric mode runs the
            ' solver sdim times.
            For i = 1 To sdim
                k = set_metric(i)
                If k = 1 Then GoTo ErrorHandler
                stress(i - 1) = dstress
            Next i
        Else
            For i = 1 To sdim
                k = set_metric(i)
                If k = 1 Then GoTo ErrorHandler
                k = set_disparity()
                If k = 1 Then GoTo ErrorHandler
                k = set_minsolver(i)
                If k = 1 Then GoTo ErrorHandler
                stress(i - 1) = dstress
            Next i
        End If

        'グラフ表示

        g_graphtype = 7
        g_resgraphcaption = "ストレス・プロット"
        g_resgraphrow = sdim
        g_resgraphcol = 1

        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        ' Row 0 carries the series header; rows 1..sdim hold the dimension number in column 0 and
        ' its stress in column 1.
        For j = 0 To g_resgraphcol - 1
            g_resgraphdata(0, j + 1) = "ストレス"
        Next j
        For j = 0 To g_resgraphrow - 1
            g_resgraphdata(j + 1, 0) = j + 1
        Next j

        For j = 0 To g_resgraphrow - 1
            For k = 0 To g_resgraphcol - 1
                g_resgraphdata(j + 1, k + 1) = stress(j)
            Next k
        Next j
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph

        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shepard diagram: for every pair it plots the data value against the disparity (series D.P.)
    ''' and against the fitted distance (series Dist), both in osvec's sorted order. Non-metric mode
    ''' needs a previous cmdMDS_Click run.
    ''' </summary>
    Private Sub cmdShepard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShepard.Click
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"
        Dim i As Integer, k As Integer

        'データ行列の作成
        k = stat_makedata(100)
        If k = 1 Then GoTo ErrorHandler
        dimension = CInt(Val(txtDim.Text))
        mink = CInt(Val(Me.txtMink.Text))
        If Me.rdbMetric1.Checked = True Then
            k = set_metric(dimension)
            If k = 1 Then GoTo ErrorHandler
        Else
            If analyzed = 0 Then
                MsgBox("最初に「多次元尺度構成法」ボタンを押して下さい。")
                Exit Sub
            End If
        End If
        'グラフ表示
        g_resgraphcaption = "散布図（実測値／予測値）"
        g_graphtype = 15
        ' 2*nvec rows: the first nvec for disparities, the next nvec for fitted distances.
        g_resgraphrow = 2 * nvec
        g_resgraphcol = 3
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For i = 0 To nvec - 1
            g_resgraphdata(i + 1, 0) = ""
            g_resgraphdata(i + 1, 1) = "D.P."
            ' For similarity data osvec holds dsmax minus the similarity, so dsmax − osvec
            ' restores the entered value, e.g. dsmax 10 and osvec 3 plot at 7.
            If Me.rdbDist1.Checked = True Then
                g_resgraphdata(i + 1, 2) = osvec(i)
            Else
                g_resgraphdata(i + 1, 2) = dsmax - osvec(i)
            End If
            g_resgraphdata(i + 1, 3) = ohvec(i)
        Next i
        For i = 0 To nvec - 1
            g_resgraphdata(nvec + i + 1, 0) = ""
            g_resgraphdata(nvec + i + 1, 1) = "Dist"
            If Me.rdbDist1.Checked = True Then
                g_resgraphdata(nvec + i + 1, 2) = osvec(i)
            Else
                g_resgraphdata(nvec + i + 1, 2) = dsmax - osvec(i)
            End If
            g_resgraphdata(nvec + i + 1, 3) = odveccalc(i)
        Next i
        g_integer(1) = 1
        g_integer(3) = 1
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the full disparity matrix from set_metric and set_disparity without running the
    ''' solver; analyzed is cleared because these calls overwrite ord, osvec and ohvec, which would
    ''' no longer match odveccalc from the last solver run.
    ''' </summary>
    Private Sub cmdDisparity1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisparity1.Click
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"
        Dim i As Integer, j As Integer, k As Integer

        'データ行列の作成
        k = stat_makedata(100)
        If k = 1 Then GoTo ErrorHandler
        dimension = CInt(Val(txtDim.Text))
        mink = CInt(Val(Me.txtMink.Text))
        analyzed = 0
        k = set_metric(dimension)
        If k = 1 Then GoTo ErrorHandler
        k = set_disparity()
        If k = 1 Then GoTo ErrorHandler

        'グリッド表示
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 0) = gs_varname(i)
            g_resgriddata(0, i + 1) = gs_varname(i)
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                g_resgriddata(i + 1, j + 1) = dhmat(i, j)
            Next j
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "ディスパリティ行列"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Lists every pair in sorted data order with its data value, disparity and fitted distance,
    ''' using the fields left by the last cmdMDS_Click run.
    ''' </summary>
    Private Sub cmdDisparity2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisparity2.Click
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"
        Dim i As Integer, j As Integer, k As Integer, cell As Integer

        'データ行列の作成
        k = stat_makedata(100)
        If k = 1 Then GoTo ErrorHandler

        dimension = CInt(Val(txtDim.Text))
        mink = CInt(Val(Me.txtMink.Text))
        If analyzed = 0 Then
            MsgBox("最初に「多次元尺度構成法」ボタンを押して下さい。")
            Exit Sub
        End If

        ' ord2 inverts ord, so ord2(cell) is the sorted position of pair cell. With three
        ' variables, pairs 0=(1,2), 1=(1,3), 2=(2,3) and ord = 2,0,1, ord2 is 1,2,0, so sorted
        ' position 0 is pair (2,3).
        Dim ord2() As Integer
        ReDim ord2(nvec - 1)
        For i = 0 To nvec - 1
            ord2(ord(i)) = i
        Next i
        Dim index1() As Integer, index2() As Integer
        ReDim index1(nvec - 1), index2(nvec - 1)
        cell = 0
        ' Walks the pairs in the same row-by-row order as set_disparity and stores their 1-based
        ' variable numbers at their sorted positions.
        For i = 0 To gs_varnumber - 1
            For j = i + 1 To gs_varnumber - 1
                index1(ord2(cell)) = i + 1
                index2(ord2(cell)) = j + 1
                cell = cell + 1
            Next j
        Next i

        'グリッド表示
        g_resgridrow = nvec
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "S"
        g_resgriddata(0, 2) = "D.P."
        g_resgriddata(0, 3) = "Dist"
        For i = 0 To nvec - 1
            ' The label follows the triangle where the value was entered: a filled upper cell
            ' gives i-j, otherwise j-i.
            If CStr(gs_data(index1(i) - 1, index2(i) - 1)) <> "" Then
                g_resgriddata(i + 1, 0) = gs_varname(index1(i) - 1) & "-" & gs_varname(index2(i) - 1)
            Else
                g_resgriddata(i + 1, 0) = gs_varname(index2(i) - 1) & "-" & gs_varname(index1(i) - 1)
            End If
            ' Column S is the sorted dissimilarity, D.P. the disparity and Dist the fitted
            ' distance.
            g_resgriddata(i + 1, 1) = osvec(i)
            g_resgriddata(i + 1, 2) = ohvec(i)
            g_resgriddata(i + 1, 3) = odveccalc(i)
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "ディスパリティ比較"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' A change of data type, dimension, Minkowski power or step size invalidates the stored
    ''' non-metric result, so each of these handlers clears analyzed.
    ''' </summary>
    Private Sub rdbDist1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDist1.CheckedChanged
        analyzed = 0
    End Sub

    Private Sub rdbDist2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDist2.CheckedChanged
        analyzed = 0
    End Sub

    Private Sub txtDim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDim.TextChanged
        analyzed = 0
    End Sub

    Private Sub txtMink_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMink.TextChanged
        analyzed = 0
    End Sub

    ''' <summary>
    ''' txtLimit scales the descent step in set_minsolver, so the stored fit no longer matches it.
    ''' </summary>
    Private Sub txtLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLimit.TextChanged
        analyzed = 0
    End Sub

    ''' <summary>
    ''' Influence diagram: plots two chosen axes as cmdScat_Click does and adds, for each variable,
    ''' a 0/1 row marking which variables lie within the threshold. The test uses distance, the
    ''' symmetrized dissimilarities from set_metric, so the threshold is on the data scale, not on
    ''' configuration distances.
    ''' </summary>
    Private Sub cmdRelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRelation.Click
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"
        Dim i As Integer, j As Integer, ir As Integer, is1 As Integer, is2 As Integer
        Dim icoord() As Integer
        Dim th As Double

        'データ行列の作成
        ir = stat_makedata(100)
        If ir = 1 Then GoTo ErrorHandler

        dimension = CInt(Val(txtDim.Text))
        mink = CInt(Val(Me.txtMink.Text))
        If Me.rdbMetric1.Checked = True Then
            ir = set_metric(dimension)
            If ir = 1 Then GoTo ErrorHandler
        Else
            If analyzed = 0 Then
                MsgBox("最初に「多次元尺度構成法」ボタンを押して下さい。")
                Exit Sub
            End If
        End If

        ReDim icoord(1)
        i = dimension
        For j = 0 To gs_varnumber - 1
            If Me.cmbAxis1.Text = "次元" + Format(j + 1, "") Then
                icoord(0) = j
                Exit For
            End If
        Next j

        For j = 0 To gs_varnumber - 1
            If Me.cmbAxis2.Text = "次元" + Format(j + 1, "") Then
                icoord(1) = j
                Exit For
            End If
        Next j

        If Me.chkRev1.Checked = True Then
            is1 = -1
        Else
            is1 = 1
        End If

        If Me.chkRev2.Checked = True Then
            is2 = -1
        Else
            is2 = 1
        End If

        ' A pair counts as linked when its dissimilarity is at most th, e.g. th 2.5 marks 2 as 1
        ' and 3 as 0.
        th = Val(txtThreshold.Text)

        g_resgraphcaption = "影響図"
        g_graphtype = 35
        g_resgraphrow = gs_varnumber
        g_resgraphcol = 2 + gs_varnumber
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For i = 0 To gs_varnumber - 1
            g_resgraphdata(i + 1, 0) = gs_varname(i)
            g_resgraphdata(i + 1, 1) = xval(i, icoord(0)) * is1
            g_resgraphdata(i + 1, 2) = xval(i, icoord(1)) * is2
            ' Columns 3..n+2 hold variable i's links to each variable j; the diagonal tests
            ' distance(i,i), the converted diagonal entry.
            For j = 0 To gs_varnumber - 1
                If distance(i, j) <= th Then
                    g_resgraphdata(i + 1, j + 3) = 1
                Else
                    g_resgraphdata(i + 1, j + 3) = 0
                End If
            Next j
        Next i
        g_integer(1) = 1
        g_integer(0) = 2
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph

        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
