''' <summary>
''' Runs k-means clustering on the records and variables prepared by stat_makedata, and can
''' standardize each variable first. It publishes cluster labels, per-cluster counts, centroids and
''' the within-cluster and total sums of squares through global result-grid and result-graph arrays.
''' The button handlers call set_data to fill sdata, then set_kcluster2 or set_kcluster to seed and
''' iterate. The class fields carry the outcome between handlers: gcdata, gkmean, gelno, gwier, gter
''' and the seed records in grndno. The listing, scatter and animation handlers read those fields,
''' so a clustering run must come first.
''' </summary>
Public Class frmKMeans
    ''' <summary>
    ''' Cluster count k, read from txtNCluster by the run handlers and reused by the listing,
    ''' scatter and animation code.
    ''' </summary>
    Dim ncluster As Integer
    ''' <summary>
    ''' Working data indexed (record, variable): a copy of gs_data, or its per-column z-scores when
    ''' chkStandard is checked. Every distance and centroid is computed in these units.
    ''' </summary>
    Dim sdata(,) As Double
    ''' <summary>
    ''' Final centroids indexed (cluster, variable), in the same units as sdata.
    ''' </summary>
    Dim gkmean(,) As Double
    ''' <summary>
    ''' Total sum of squares of sdata about each variable's mean, summed over all variables.
    ''' </summary>
    Dim gter As Double
    ''' <summary>
    ''' Within-cluster sum of squared distances to the centroids for the published result; gwier /
    ''' gter is the ratio shown in the grid.
    ''' </summary>
    Dim gwier As Double
    ''' <summary>
    ''' Cluster label per record, 1-based (1..ncluster), in the same record order as sdata.
    ''' </summary>
    Dim gcdata() As Integer
    ''' <summary>
    ''' Member count per cluster, indexed by 0-based cluster number, so it is the label minus one.
    ''' </summary>
    Dim gelno() As Integer
    ''' <summary>
    ''' Last value passed to Randomize; it is -1 until a run sets it.
    ''' </summary>
    Dim seed As Integer
    ''' <summary>
    ''' Record indices used as initial centers. They are written at the end of each run and read
    ''' back when a fixed-centers run (rmode 0) or the animation starts from them.
    ''' </summary>
    Dim grndno() As Integer
    ''' <summary>
    ''' Animation step counter: 0 means the next tick seeds the clusters, and n means n steps have
    ''' been drawn.
    ''' </summary>
    Dim lprep As Integer


    ''' <summary>
    ''' Attaches the form to the MDI analysis window and shows it at once, so constructing the form
    ''' is enough to open it.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        'MDIフォーム内で表示する宣言
        Me.MdiParent = g_frmMDIAnalysis
        ''フォームを表示する
        Me.Show()
    End Sub

    Private Sub frmKMean_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'タイマーを止める
        Timer1.Stop()
        ' Clears the global reference after disposal so it no longer points at a disposed form.
        g_frmKMeans = Nothing
    End Sub

    Private Sub frmKMean_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '決められた位置にする
        Me.Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        seed = -1
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' Creates the settings form and stores it in the global g_frmSt_Set.
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Fills sdata from gs_data, either unchanged or standardized per variable to mean 0 and SD 1,
    ''' and returns 0 on success or 1 with g_message set. The SD uses the population formula (divide
    ''' by n). For a column 1, 2, 3 the mean is 2 and sumd2/n is 14/3, so sd = sqrt(4.667 − 4) =
    ''' 0.8165, and the value 3 becomes 1.2247.
    ''' </summary>
    Private Function set_data() As Integer
        Dim nloop As Integer
        Dim i, j As Integer
        Dim sumd(), sumd2(), mean(), sd() As Double

        On Error GoTo ErrorHandler

        ' Sized from gs_recnumber(0) and gs_varnumber, which the run handlers refresh through
        ' stat_makedata beforehand. Every clustering routine reads sdata, so set_data must run
        ' before them.
        ReDim sdata(gs_recnumber(0) - 1, gs_varnumber - 1)

        ''データ設定
        'No Standardization
        If chkStandard.Checked = False Then
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_recnumber(0) - 1
                    sdata(j, i) = CDbl(gs_data(j, i))
                Next j
            Next i

        Else
            'Standardization
            If chkStandard.Checked = True Then
                ReDim sumd(gs_varnumber - 1) : ReDim sumd2(gs_varnumber - 1)
                ReDim mean(gs_varnumber - 1) : ReDim sd(gs_varnumber - 1)

                For i = 0 To gs_varnumber - 1
                    sumd(i) = 0.0 : sumd2(i) = 0.0
                    For j = 0 To gs_recnumber(0) - 1
                        sumd(i) = sumd(i) + gs_data(j, i)
                        sumd2(i) = sumd2(i) + gs_data(j, i) ^ 2
                    Next j
                    mean(i) = sumd(i) / gs_recnumber(0)
                    sd(i) = (sumd2(i) / gs_recnumber(0) - mean(i) ^ 2) ^ 0.5
                    ' A constant column gives an sd of 0, and dividing every value by it is
                    ' meaningless, so the column is reported as a data error instead. The Not (>
                    ' 0) form also rejects an NaN sd.
                    If Not (sd(i) > 0.0) Then GoTo ErrorHandler
                Next i

                For i = 0 To gs_varnumber - 1
                    For j = 0 To gs_recnumber(0) - 1
                        sdata(j, i) = (gs_data(j, i) - mean(i)) / sd(i)
                    Next j
                Next i
            End If

        End If
        set_data = 0
        Exit Function

ErrorHandler:

        nloop = 1
        g_message = "データの設定に問題があります。(set_data)"
        set_data = nloop
    End Function

    ''' <summary>
    ''' For each cluster i, sums the squared Euclidean distances from every record labelled i
    ''' (0-based labels) to row i of kmean, then adds the cluster totals. Records whose label lies
    ''' outside 0..ncluster-1 contribute nothing. Example with one variable: records 1 and 3 in
    ''' cluster 0 with centroid 2 give 1 + 1 = 2. Each cluster rescans all records, so the cost is
    ''' clusters × records × variables.
    ''' </summary>
    Private Function get_wierror(ByVal cluster() As Integer, ByVal kmean(,) As Double) As Double
        Dim i, j, k As Integer
        Dim ter() As Double
        Dim w, dist2o As Double

        ReDim ter(ncluster - 1)
        w = 0.0
        For i = 0 To ncluster - 1
            ter(i) = 0.0
            For j = 0 To gs_recnumber(0) - 1
                If cluster(j) = i Then
                    dist2o = 0.0
                    For k = 0 To gs_varnumber - 1
                        dist2o = dist2o + (sdata(j, k) - kmean(i, k)) ^ 2
                    Next k
                    ter(i) = ter(i) + dist2o
                End If
            Next j
            w = w + ter(i)
        Next i
        get_wierror = w
    End Function

    ''' <summary>
    ''' Restarting k-means. For each of nrep runs it picks initial centers, then alternates centroid
    ''' update and reassignment until no label changes or 1000 rounds pass, keeping the run with the
    ''' lowest within-cluster error. rmode 0 starts once from the stored grndno records, and any
    ''' other rmode seeds randomly. Results go to gcdata, gkmean, gelno, gwier and grndno; it
    ''' returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function set_kcluster(ByVal nrep As Integer, ByVal rmode As Integer) As Integer

        Dim i, j, k, n, s As Integer
        Dim nloop As Integer
        Dim dist2o, pdist, cterm As Double
        Dim cdata() As Integer
        Dim kmean(,) As Double
        Dim dist() As Double
        Dim rnmax, rsum As Double
        Dim prob(), sprob() As Double
        Dim ndist As Double
        Dim ncommon As Integer
        Dim kcind() As Integer
        Dim nc As Integer
        Dim minwier As Double
        Dim pkmean(,) As Double
        Dim ccdata() As Integer
        Dim ocdata() As Integer
        Dim miter As Integer
        Dim nkmean() As Double
        Dim wier As Double
        Dim owier As Double
        Dim nend As Integer
        Dim rndno() As Integer

        On Error GoTo ErrorHandler

        n = gs_recnumber(0)

        ReDim kmean(ncluster - 1, gs_varnumber - 1)
        ReDim dist(ncluster - 1)
        ReDim cdata(n - 1)
        ReDim ocdata(n - 1)
        ReDim gelno(ncluster - 1)
        ReDim sprob(n - 1)
        ReDim prob(n - 1)
        ReDim kcind(ncluster - 1)
        ReDim rndno(ncluster - 1)
        ReDim ccdata(n - 1)
        ReDim pkmean(ncluster - 1, gs_varnumber - 1)

        ''全誤差
        gter = 0.0
        ' Computes each variable's sum of squares as sum(x²) − n·mean². For values 1, 2, 3 that is
        ' 14 − 3·2² = 2. The sum over variables gives gter, the denominator of the within/total
        ' ratio.
        For i = 0 To gs_varnumber - 1
            dist2o = 0.0 : cterm = 0.0
            For j = 0 To n - 1
                dist2o = dist2o + sdata(j, i)
                cterm = cterm + sdata(j, i) ^ 2
            Next j
            dist2o = dist2o / n
            cterm = cterm - dist2o ^ 2 * n
            gter = gter + cterm
        Next i

        ' With fixed centers every restart would start identically, so only one run is made.
        If rmode = 0 Then
            nrep = 1
        End If

        ' Sentinel larger than any realistic error, so the first run with a finite error replaces
        ' it.
        minwier = 9.99999999E+99
        For nloop = 0 To nrep - 1

            '''はじめの代表点

            ''代表点固定
            If rmode = 0 Then
                ' grndno must hold at least ncluster record indices from an earlier run; otherwise
                ' the indexing raises an error that ends in the handler.
                For i = 0 To ncluster - 1
                    kcind(i) = grndno(i)
                Next i
            Else
                'K-mean法
                '基準データ選択
                kcind(0) = Int(n * Rnd())

                ' The first center was a uniform pick, since Int(n*Rnd()) lies in 0..n-1. Each
                ' further center is drawn with probability proportional to a record's squared
                ' distance to its nearest chosen center. Example: squared distances 0, 1, 4, 4
                ' give probabilities 0, 0.111, 0.444, 0.444 and cumulative sums 0, 0.111, 0.556,
                ' 1.0, so a Rnd() of 0.5 selects record 2.
                For k = 0 To ncluster - 2
                    rsum = 0.0
                    For i = 0 To n - 1
                        ndist = 9.99999999E+99
                        For j = 0 To k
                            dist2o = 0.0
                            For s = 0 To gs_varnumber - 1
                                dist2o = dist2o + (sdata(i, s) - sdata(kcind(j), s)) ^ 2
                            Next s
                            If dist2o < ndist Then
                                ndist = dist2o
                            End If
                        Next j
                        sprob(i) = ndist
                        rsum = rsum + sprob(i)
                    Next i
                    For i = 0 To n - 1
                        prob(i) = sprob(i) / rsum
                    Next i
                    rnmax = Rnd()
                    pdist = 0.0
                    ' Takes the first record whose running total exceeds the draw; because the
                    ' comparison is strict, a record with zero weight cannot be the one selected.
                    For i = 0 To n - 1
                        pdist = pdist + prob(i)
                        If pdist > rnmax Then
                            kcind(k + 1) = i : Exit For
                        End If
                    Next i
                Next k

                ' Two centers on the same record would start identical clusters. A repeated index
                ' therefore aborts with a message asking for a different random seed.
                For k = 1 To ncluster - 1
                    For i = 0 To k - 1
                        If kcind(k) = kcind(i) Then
                            nloop = 1
                            g_message = "データの初期設定に問題があります。乱数を変えてみて下さい。(set_kcluster)"
                            set_kcluster = nloop
                            Exit Function
                        End If
                    Next i
                Next k
            End If

            ''はじめのkmean設定
            For i = 0 To ncluster - 1
                ' Initial centroids are copies of the chosen records' rows.
                For j = 0 To gs_varnumber - 1
                    kmean(i, j) = sdata(kcind(i), j)
                Next j
            Next i

            ' Assigns each record to its nearest center. Starting from center 0 and switching only
            ' on a strictly smaller distance sends ties to the lowest cluster number.
            For i = 0 To gs_recnumber(0) - 1
                dist2o = 0.0
                For j = 0 To gs_varnumber - 1
                    dist2o = dist2o + (kmean(0, j) - sdata(i, j)) ^ 2
                Next j
                dist2o = dist2o ^ 0.5
                cdata(i) = 0
                For k = 0 To ncluster - 1
                    dist(k) = 0.0
                    For j = 0 To gs_varnumber - 1
                        dist(k) = dist(k) + (kmean(k, j) - sdata(i, j)) ^ 2
                    Next j
                    dist(k) = dist(k) ^ 0.5
                    If dist(k) < dist2o Then
                        dist2o = dist(k)
                        cdata(i) = k
                        ocdata(i) = 0
                    End If
                Next k
            Next i

            owier = get_wierror(cdata, kmean)

            ' Caps the number of update/reassignment rounds per restart.
            nend = 1000
            For miter = 0 To nend - 1
                'move check
                ncommon = 0
                ' Stops iterating once no record's label differs from ocdata, meaning the labels
                ' are a fixed point of the update.
                For i = 0 To gs_recnumber(0) - 1
                    If cdata(i) <> ocdata(i) Then
                        ncommon = 1 : Exit For
                    End If
                Next i
                If ncommon = 0 Then Exit For
                'move
                owier = wier

                For i = 0 To gs_recnumber(0) - 1
                    ocdata(i) = cdata(i)
                Next i

                ' Centroid update: each cluster's new center is the mean of its members' rows.
                ReDim nkmean(gs_varnumber - 1)
                For k = 0 To ncluster - 1
                    nc = 0
                    For j = 0 To gs_varnumber - 1
                        nkmean(j) = 0.0
                    Next j
                    For i = 0 To gs_recnumber(0) - 1
                        If cdata(i) = k Then
                            For j = 0 To gs_varnumber - 1
                                nkmean(j) = nkmean(j) + sdata(i, j)
                            Next j
                            nc = nc + 1
                        End If
                    Next i
                    For j = 0 To gs_varnumber - 1
                        kmean(k, j) = nkmean(j) / nc
                    Next j
                Next k

                ' Reassignment compares squared distances without the square root, which picks the
                ' same nearest center as the rooted distances of the first pass.
                For i = 0 To gs_recnumber(0) - 1
                    dist2o = 0.0
                    For j = 0 To gs_varnumber - 1
                        dist2o = dist2o + (kmean(0, j) - sdata(i, j)) ^ 2
                    Next j
                    cdata(i) = 0
                    For k = 0 To ncluster - 1
                        dist(k) = 0.0
                        For j = 0 To gs_varnumber - 1
                            dist(k) = dist(k) + (kmean(k, j) - sdata(i, j)) ^ 2
                        Next j
                        If dist(k) < dist2o Then
                            dist2o = dist(k)
                            cdata(i) = k
                        End If
                    Next k
                Next i
                'Error Check
                wier = get_wierror(cdata, kmean)
                'No further move ->end
            Next miter
            ' Whenever this restart's error beats the best so far, it keeps the labels (stored
            ' 1-based), the centroids and the seed records.
            If minwier > wier Then
                minwier = wier
                For i = 0 To n - 1
                    ccdata(i) = cdata(i) + 1
                Next i
                For k = 0 To ncluster - 1
                    For j = 0 To gs_varnumber - 1
                        pkmean(k, j) = kmean(k, j)
                    Next j
                Next k
                For k = 0 To ncluster - 1
                    rndno(k) = kcind(k)
                Next k
            End If
            ' A For counter equals nend after running to the end, so this branch handles the
            ' non-converged case. The result is still accepted when the last round changed the
            ' error by at most 0.1% relatively; 100 to 99.95 gives 0.0005.
            If miter >= nend Then
                If Math.Abs((owier - wier) / wier) > 0.001 Then
                    g_message = "収束に問題があります。(set_kcluster)"
                    set_kcluster = 1
                    Exit Function
                End If
            End If
        Next nloop
        '''選択された結果の設定
        ReDim gcdata(n - 1)
        ' The published results are rebuilt from the best restart only.
        ReDim gelno(ncluster - 1)
        ReDim gkmean(ncluster - 1, gs_varnumber - 1)
        ReDim grndno(ncluster - 1)
        gwier = minwier
        For i = 0 To n - 1
            gcdata(i) = ccdata(i)
        Next i
        For k = 0 To ncluster - 1
            For j = 0 To gs_varnumber - 1
                gkmean(k, j) = pkmean(k, j)
            Next j
        Next k
        For j = 0 To ncluster - 1
            gelno(j) = 0
        Next j
        ' Counts the members of each cluster; labels are 1-based, so label j + 1 increments
        ' gelno(j).
        For i = 0 To n - 1
            For j = 0 To ncluster - 1
                If gcdata(i) = j + 1 Then
                    gelno(j) = gelno(j) + 1
                    Exit For
                End If
            Next j
        Next i
        For k = 0 To ncluster - 1
            grndno(k) = rndno(k)
        Next k
        set_kcluster = 0
        Exit Function

ErrorHandler:
        g_message = "クラスター分類に問題があります。(set_kcluster)"
        set_kcluster = 1
    End Function

    ''' <summary>
    ''' Single-start k-means with a fixed number of rounds. It seeds once as set_kcluster does,
    ''' assigns records, then runs nrep − 1 update/reassignment rounds with no convergence test.
    ''' With nrep = 1 (the fixed-centers call) no update happens, so gkmean equals the seed rows and
    ''' each record simply joins its nearest seed. The seeds go to grndno for later fixed runs and
    ''' the animation.
    ''' </summary>
    Private Function set_kcluster2(ByVal nrep As Integer, ByVal rmode As Integer) As Integer

        Dim i, j, k, n, m, s As Integer
        Dim nloop As Integer
        Dim dist2o, pdist, cterm As Double
        Dim cdata() As Integer
        Dim kmean(,) As Double
        Dim dist() As Double
        Dim rnmax, rsum As Double
        Dim prob(), sprob() As Double
        Dim ndist As Double
        Dim kcind() As Integer
        Dim nc As Integer
        Dim nkmean() As Double
        Dim wier As Double

        On Error GoTo ErrorHandler

        n = gs_recnumber(0)
        m = gs_varnumber

        ReDim kmean(ncluster - 1, m - 1)
        ReDim dist(ncluster - 1)
        ReDim cdata(n - 1)
        ReDim gelno(ncluster - 1)
        ReDim sprob(n - 1)
        ReDim prob(n - 1)
        ReDim kcind(ncluster - 1)

        ''全誤差
        gter = 0.0
        ' Total sum of squares, computed the same way as in set_kcluster: sum(x²) − n·mean² per
        ' variable.
        For i = 0 To m - 1
            dist2o = 0.0 : cterm = 0.0
            For j = 0 To n - 1
                dist2o = dist2o + sdata(j, i)
                cterm = cterm + sdata(j, i) ^ 2
            Next j
            dist2o = dist2o / n
            cterm = cterm - dist2o ^ 2 * n
            gter = gter + cterm
        Next i
        ' With fixed centers nrep is forced to 1, so the round loop below does not execute.
        If rmode = 0 Then
            nrep = 1
        End If
        ''代表点固定
        If rmode = 0 Then
            ' Reuses the seed records saved in grndno by an earlier run.
            For i = 0 To ncluster - 1
                kcind(i) = grndno(i)
            Next i
        Else
            'K-mean法
            '基準データ選択
            kcind(0) = Int(n * Rnd())

            ' Weighted seeding as in set_kcluster: the chance of picking a record is proportional
            ' to its squared distance to the nearest chosen center.
            For k = 0 To ncluster - 2
                rsum = 0.0
                For i = 0 To n - 1
                    ndist = 9.99999999E+99
                    For j = 0 To k
                        dist2o = 0.0
                        For s = 0 To m - 1
                            dist2o = dist2o + (sdata(i, s) - sdata(kcind(j), s)) ^ 2
                        Next s
                        If dist2o < ndist Then
                            ndist = dist2o
                        End If
                    Next j
                    sprob(i) = ndist
                    rsum = rsum + sprob(i)
                Next i
                For i = 0 To n - 1
                    prob(i) = sprob(i) / rsum
                Next i
                rnmax = Rnd()
                pdist = 0.0
                For i = 0 To n - 1
                    pdist = pdist + prob(i)
                    If pdist > rnmax Then
                        kcind(k + 1) = i : Exit For
                    End If
                Next i
            Next k

            ' A repeated seed index aborts, with the message asking for a different random seed.
            For k = 1 To ncluster - 1
                For i = 0 To k - 1
                    If kcind(k) = kcind(i) Then
                        nloop = 1
                        g_message = "データの初期設定に問題があります。乱数を変えてみて下さい。(set_kcluster2)"
                        set_kcluster2 = nloop
                        Exit Function
                    End If
                Next i
            Next k
        End If
        'When nrep >1 total ansoluta error changiong ,it wants to set fix ->result

        ''はじめのkmean設定
        For i = 0 To ncluster - 1
            For j = 0 To m - 1
                kmean(i, j) = sdata(kcind(i), j)
            Next j
        Next i

        ' Nearest-center assignment; ties go to the lowest cluster number.
        For i = 0 To n - 1
            dist2o = 0.0
            For j = 0 To m - 1
                dist2o = dist2o + (kmean(0, j) - sdata(i, j)) ^ 2
            Next j
            dist2o = dist2o ^ 0.5
            cdata(i) = 0
            For k = 0 To ncluster - 1
                dist(k) = 0.0
                For j = 0 To m - 1
                    dist(k) = dist(k) + (kmean(k, j) - sdata(i, j)) ^ 2
                Next j
                dist(k) = dist(k) ^ 0.5
                If dist(k) < dist2o Then
                    dist2o = dist(k)
                    cdata(i) = k
                End If
            Next k
        Next i
        'Error Check
        wier = get_wierror(cdata, kmean)
        ReDim nkmean(m - 1)
        ' Counts from 1, so the seed assignment counts as the first round. With nrep = 3 the seed
        ' assignment is followed by two update rounds.
        For nloop = 1 To nrep - 1
            For k = 0 To ncluster - 1
                nc = 0
                For j = 0 To m - 1
                    nkmean(j) = 0.0
                Next j
                For i = 0 To n - 1
                    If cdata(i) = k Then
                        For j = 0 To m - 1
                            nkmean(j) = nkmean(j) + sdata(i, j)
                        Next j
                        nc = nc + 1
                    End If
                Next i
                For j = 0 To m - 1
                    ' Each centroid becomes the mean of its current members.
                    kmean(k, j) = nkmean(j) / nc
                Next j
            Next k

            ' Reassigns using squared distances, which give the same nearest center as rooted
            ' ones.
            For i = 0 To n - 1
                dist2o = 0.0
                For j = 0 To m - 1
                    dist2o = dist2o + (kmean(0, j) - sdata(i, j)) ^ 2
                Next j
                cdata(i) = 0
                For k = 0 To ncluster - 1
                    dist(k) = 0.0
                    For j = 0 To m - 1
                        dist(k) = dist(k) + (kmean(k, j) - sdata(i, j)) ^ 2
                    Next j
                    If dist(k) < dist2o Then
                        dist2o = dist(k)
                        cdata(i) = k
                    End If
                Next k
            Next i
            'Error Check
            wier = get_wierror(cdata, kmean)
            'No further move ->end
        Next nloop
        '''選択された結果の設定
        ReDim gcdata(n - 1)
        ReDim gelno(ncluster - 1)
        ReDim gkmean(ncluster - 1, m - 1)
        ReDim grndno(ncluster - 1)
        ' Saving the seeds lets a later run with chkFix checked, or the animation, restart from
        ' the same centers.
        For k = 0 To ncluster - 1
            grndno(k) = kcind(k)
        Next k

        gwier = wier
        For i = 0 To n - 1
            ' Labels are converted to 1-based before publishing.
            gcdata(i) = cdata(i) + 1
        Next i
        For k = 0 To ncluster - 1
            For j = 0 To m - 1
                gkmean(k, j) = kmean(k, j)
            Next j
        Next k
        For j = 0 To ncluster - 1
            gelno(j) = 0
        Next j
        For i = 0 To n - 1
            For j = 0 To ncluster - 1
                If gcdata(i) = j + 1 Then
                    gelno(j) = gelno(j) + 1
                    Exit For
                End If
            Next j
        Next i
        set_kcluster2 = 0
        Exit Function

ErrorHandler:
        g_message = "クラスター分類に問題があります。(set_kcluster2)"
        set_kcluster2 = 1
    End Function

    ''' <summary>
    ''' Performs one animation step per timer tick. At lprep 0 it seeds from grndno and assigns
    ''' records; while lprep &lt; nrep it recomputes centroids from the current gcdata and
    ''' reassigns; once lprep reaches nrep it stops the timer. Each drawn step republishes gcdata,
    ''' gkmean and gwier, fills the scatter-graph globals and refreshes the graph. With nrep = 3,
    ''' ticks draw Loop= 1, 2 and 3, and the fourth tick stops the timer.
    ''' </summary>
    Private Function set_kclanim(ByVal nrep As Integer) As Integer

        Dim i, j, k, n As Integer
        Dim dist2o As Double
        Dim kmean(,) As Double
        Dim dist() As Double
        Dim kcind() As Integer
        Dim nc As Integer
        Dim cdata() As Integer
        Dim nkmean() As Double
        Dim wier As Double

        On Error GoTo ErrorHandler

        n = gs_recnumber(0)
        ReDim kmean(ncluster - 1, gs_varnumber - 1)
        ReDim dist(ncluster - 1)
        ReDim cdata(n - 1)
        ReDim gelno(ncluster - 1)
        ReDim kcind(ncluster - 1)

        ' Relies on sdata, ncluster and grndno left by an earlier clustering run; none of them are
        ' recomputed here.
        If lprep = 0 Then

            '''はじめの代表点
            ''代表点固定

            For k = 0 To ncluster - 1
                kcind(k) = grndno(k)
            Next k

            ''はじめのkmean設定
            For k = 0 To ncluster - 1
                For j = 0 To gs_varnumber - 1
                    kmean(k, j) = sdata(kcind(k), j)
                Next j
            Next k

            For i = 0 To gs_recnumber(0) - 1
                dist2o = 0.0
                For j = 0 To gs_varnumber - 1
                    dist2o = dist2o + (kmean(0, j) - sdata(i, j)) ^ 2
                Next j
                dist2o = dist2o ^ 0.5
                cdata(i) = 0
                For k = 0 To ncluster - 1
                    dist(k) = 0.0
                    For j = 0 To gs_varnumber - 1
                        dist(k) = dist(k) + (kmean(k, j) - sdata(i, j)) ^ 2
                    Next j
                    dist(k) = dist(k) ^ 0.5
                    If dist(k) < dist2o Then
                        dist2o = dist(k)
                        cdata(i) = k
                    End If
                Next k
            Next i

            wier = get_wierror(cdata, kmean)
            ReDim gcdata(n - 1)
            ReDim gkmean(ncluster - 1, gs_varnumber - 1)
            gwier = wier
            For i = 0 To n - 1
                gcdata(i) = cdata(i) + 1
            Next i
            For k = 0 To ncluster - 1
                For j = 0 To gs_varnumber - 1
                    gkmean(k, j) = kmean(k, j)
                Next j
            Next k

        Else

            ' Continues from the labels stored in gcdata on the previous tick, so each tick builds
            ' on the last.
            If lprep < nrep Then
                ReDim nkmean(gs_varnumber - 1)
                For k = 0 To ncluster - 1
                    nc = 0
                    For j = 0 To gs_varnumber - 1
                        nkmean(j) = 0.0
                    Next j
                    For i = 0 To gs_recnumber(0) - 1
                        ' gcdata is 1-based, hence the comparison with k + 1.
                        If gcdata(i) = k + 1 Then
                            For j = 0 To gs_varnumber - 1
                                nkmean(j) = nkmean(j) + sdata(i, j)
                            Next j
                            nc = nc + 1
                        End If
                    Next i
                    For j = 0 To gs_varnumber - 1
                        kmean(k, j) = nkmean(j) / nc
                    Next j
                Next k

                For i = 0 To gs_recnumber(0) - 1
                    dist2o = 0.0
                    For j = 0 To gs_varnumber - 1
                        dist2o = dist2o + (kmean(0, j) - sdata(i, j)) ^ 2
                    Next j
                    cdata(i) = 0
                    For k = 0 To ncluster - 1
                        dist(k) = 0.0
                        For j = 0 To gs_varnumber - 1
                            dist(k) = dist(k) + (kmean(k, j) - sdata(i, j)) ^ 2
                        Next j
                        If dist(k) < dist2o Then
                            dist2o = dist(k)
                            cdata(i) = k
                        End If
                    Next k
                Next i
                'Error Check
                wier = get_wierror(cdata, kmean)
                ReDim gcdata(n - 1)
                ReDim gkmean(ncluster - 1, gs_varnumber - 1)
                gwier = wier
                For i = 0 To n - 1
                    gcdata(i) = cdata(i) + 1
                Next i
                For k = 0 To ncluster - 1
                    For j = 0 To gs_varnumber - 1
                        gkmean(k, j) = kmean(k, j)
                    Next j
                Next k
            Else
                ' Returns without drawing or advancing lprep.
                Timer1.Stop() : Return 0
            End If
        End If

        '''選択された結果の設定

        g_resgraphrow = n
        ' Graph table layout: row 0 holds headers, column 0 record names, column 1 the 1-based
        ' label and columns 2 onward the sdata values. Standardized values are therefore plotted
        ' when standardization was on.
        g_resgraphcol = gs_varnumber + 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "分類"
        For j = 0 To gs_varnumber - 1
            g_resgraphdata(0, j + 2) = gs_varname(j)
        Next j
        For i = 0 To n - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            g_resgraphdata(i + 1, 1) = gcdata(i)
            For j = 0 To gs_varnumber - 1
                g_resgraphdata(i + 1, j + 2) = sdata(i, j)
            Next j
        Next i

        ' Passes the centroids, the cluster count and graph type 43 to the graph form through
        ' globals.
        ReDim gs_mean2(ncluster - 1, gs_varnumber - 1)
        g_integer(0) = ncluster
        For k = 0 To ncluster - 1
            For j = 0 To gs_varnumber - 1
                gs_mean2(k, j) = gkmean(k, j)
            Next j
        Next k
        g_graphtype = 43
        g_ncluster = ncluster
        g_resgraphcaption = "分類散布図"
        ' The graph form is created only when missing and is otherwise refreshed in place, so the
        ' animation keeps redrawing one window.
        If IsNothing(g_frmResultGraph) = True Then
            g_frmResultGraph = New frmResultGraph
        End If
        g_frmResultGraph.graph_comment = "Loop= " & Format(lprep + 1)

        ' Advanced after the caption is set, so the caption shows the 1-based step number.
        lprep = lprep + 1

        g_frmResultGraph.pctGraph.Refresh()

        set_kclanim = 0
        Exit Function

ErrorHandler:
        g_message = "クラスター分類に問題があります。(set_kclanim)"
        set_kclanim = 1
    End Function

    ''' <summary>
    ''' Main run: prepares data through stat_makedata(4), seeds the random generator, builds sdata,
    ''' clusters with set_kcluster2 and shows counts, centroids and error figures in a new result
    ''' grid. With chkFix checked it reuses the previous seeds and makes no update rounds; otherwise
    ''' txtRepeat sets the number of rounds.
    ''' </summary>
    Private Sub cmdKMeans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKMeans.Click
        Dim ret_value As Integer
        Dim i, j, n As Integer
        Dim nrep As Integer

        On Error GoTo ErrorHandler

        g_message = "処理に問題があります。"

        ret_value = stat_makedata(4)
        If ret_value = 1 Then GoTo ErrorHandler

        If gs_varnumber < 1 Then
            g_message = "データを選択して下さい。"
            GoTo ErrorHandler
        End If

        ' Calling Rnd with a negative argument before Randomize with a number makes the sequence
        ' repeatable, so the same txtSeed value reproduces the same initial centers.
        Rnd(-1)
        '乱数をセット
        If chkSeed.Checked = True Then
            ' DateAndTime.Timer is seconds since midnight; stored in the Integer seed it is
            ' rounded to whole seconds.
            seed = DateAndTime.Timer
            Randomize(seed)
        Else
            seed = Val(txtSeed.Text)
            Randomize(seed)
        End If

        n = gs_recnumber(0)

        ' Val returns 0 for non-numeric text, and ncluster sizes every cluster array.
        ncluster = Val(txtNCluster.Text)
        ret_value = set_data()
        If ret_value = 1 Then GoTo ErrorHandler

        If chkFix.Checked = True Then
            ret_value = set_kcluster2(1, 0)
        Else
            nrep = Val(txtRepeat.Text)
            ret_value = set_kcluster2(nrep, 1)
        End If

        If ret_value = 1 Then GoTo ErrorHandler

        ' Grid layout: row 0 has headers, rows 1..ncluster hold one cluster each (name, count,
        ' centroid per variable), and row ncluster+1 holds the within error, the total error and
        ' their ratio. ReDim bounds are inclusive, so index gs_varnumber+1 exists.
        g_resgridrow = ncluster + 1
        g_resgridcol = gs_varnumber + 1

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "分類名"
        g_resgriddata(0, 1) = "データ数"

        For i = 0 To gs_varnumber - 1
            g_resgriddata(0, 2 + i) = gs_varname(i)
        Next i

        For j = 0 To ncluster - 1
            g_resgriddata(j + 1, 0) = Format(j + 1)
            g_resgriddata(j + 1, 1) = gelno(j)
            For i = 0 To gs_varnumber - 1
                g_resgriddata(j + 1, 2 + i) = gkmean(j, i)
            Next i
        Next j
        g_resgriddata(ncluster + 1, 0) = "群内/全誤差/比"
        ' With one variable the last column index is 2, so there is no ratio column and only the
        ' two errors are written.
        If g_resgridcol >= 3 Then
            g_resgriddata(ncluster + 1, 1) = gwier
            g_resgriddata(ncluster + 1, 2) = gter
            g_resgriddata(ncluster + 1, 3) = gwier / gter
        ElseIf g_resgridcol = 2 Then
            g_resgriddata(ncluster + 1, 1) = gwier
            g_resgriddata(ncluster + 1, 2) = gter
        End If
        g_resgridcaption = "データ数と代表点"
        If (Not IsNothing(g_frmResultGrid)) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Formats the centroid cells (rows 1..ncluster, columns 2 onward) and the summary row to
        ' three decimals.
        g_frmResultGrid.set_format(1, 2, g_resgridrow - 1, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Lists each record's cluster label in the row order of the current grid page. Rows with
    ''' g_varselect equal to 1 take the next gcdata entry in turn, and other rows get no label.
    ''' Without an earlier run, gcdata indexing fails and the default message asks to run k-means
    ''' first.
    ''' </summary>
    Private Sub cmdCRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCRep.Click
        Dim i, j As Integer

        On Error GoTo ErrorHandler

        g_message = "処理に問題があります。最初にk平均法を実行して下さい。"

        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = Format(ncluster) & "分類"

        j = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 1) = gcdata(j)
                j = j + 1
            End If
        Next i
        g_resgridcaption = "分類(データ順）"
        If (Not IsNothing(g_frmResultGrid)) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Variant of the main run that uses restarting set_kcluster. It refuses to continue when
    ''' stat_makedata changes the number of variables, and its summary row holds only the
    ''' within/total ratio.
    ''' </summary>
    Private Sub cmdNewPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ret_value As Integer
        Dim i, j, n As Integer
        Dim pvarnumber As Integer
        Dim nrep As Integer

        On Error GoTo ErrorHandler

        g_message = "予測処理に問題があります。"

        ' Records the variable count before stat_makedata reloads the data, for the comparison
        ' below.
        pvarnumber = gs_varnumber

        ret_value = stat_makedata(4)
        ' Cancel
        If ret_value = 1 Then GoTo ErrorHandler

        If pvarnumber <> gs_varnumber Then
            g_message = "変数の数が違います。"
            GoTo ErrorHandler
        End If

        n = gs_recnumber(0)

        ncluster = Val(txtNCluster.Text)
        ret_value = set_data()
        If ret_value = 1 Then GoTo ErrorHandler

        If chkFix.Checked = True Then
            ret_value = set_kcluster(1, 0)
        Else
            nrep = Val(txtRepeat.Text)
            ret_value = set_kcluster(nrep, 1)
        End If

        If ret_value = 1 Then GoTo ErrorHandler

        g_resgridrow = ncluster + 1
        g_resgridcol = gs_varnumber + 1

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "分類名"
        g_resgriddata(0, 1) = "データ数"

        For i = 0 To gs_varnumber - 1
            g_resgriddata(0, 2 + i) = gs_varname(i)
        Next i

        For j = 0 To ncluster - 1
            g_resgriddata(j + 1, 0) = Format(j + 1)
            g_resgriddata(j + 1, 1) = gelno(j)
            For i = 0 To gs_varnumber - 1
                g_resgriddata(j + 1, 2 + i) = gkmean(j, i)
            Next i
        Next j
        g_resgriddata(ncluster + 1, 0) = "群内/全誤差比"

        g_resgriddata(ncluster + 1, 1) = gwier / gter
        g_resgridcaption = "データ数と代表点"
        If (Not IsNothing(g_frmResultGrid)) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow - 1, g_resgridcol, "0.000")
        ' Only column 1 of the summary row holds a value (the ratio), so only that cell is
        ' formatted.
        g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 1, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the last clustering as a scatter plot and accepts only two variables. If gs_varnumber
    ''' is not 2, the Else branch with its Exit Sub is skipped and control falls into the handler,
    ''' which shows the message set here.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        Dim n, i, j, k As Integer

        On Error GoTo ErrorHandler

        g_message = "処理に問題があります。最初にk平均法を実行して下さい。"

        If gs_varnumber <> 2 Then
            g_message = "使える変数は2つです。"
        Else

            n = gs_recnumber(0)
            ' Builds the same graph table layout as set_kclanim: headers in row 0, names, labels,
            ' then sdata values.
            g_resgraphrow = n
            g_resgraphcol = gs_varnumber + 1
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            g_resgraphdata(0, 1) = "分類"
            For j = 0 To gs_varnumber - 1
                g_resgraphdata(0, j + 2) = gs_varname(j)
            Next j
            For i = 0 To n - 1
                g_resgraphdata(i + 1, 0) = gs_recname1(i)
                g_resgraphdata(i + 1, 1) = gcdata(i)
                For j = 0 To gs_varnumber - 1
                    g_resgraphdata(i + 1, j + 2) = sdata(i, j)
                Next j
            Next i
            ReDim gs_mean2(ncluster - 1, gs_varnumber - 1)
            g_integer(0) = ncluster
            For k = 0 To ncluster - 1
                For j = 0 To gs_varnumber - 1
                    gs_mean2(k, j) = gkmean(k, j)
                Next j
            Next k
            g_ncluster = ncluster
            g_graphtype = 43
            g_resgraphcaption = "分類散布図"
            ' Unlike the animation, this disposes any existing graph form and creates a new one.
            If (Not IsNothing(g_frmResultGraph)) Then
                g_frmResultGraph.Dispose()
            End If
            g_frmResultGraph = New frmResultGraph
            Exit Sub
        End If

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Starts the step-by-step animation for two variables. It resets lprep so the next tick seeds
    ''' from grndno and takes the tick interval in milliseconds from txtInterval. A wrong variable
    ''' count falls through to the handler as in cmdScat_Click.
    ''' </summary>
    Private Sub cmdAnim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnim.Click

        On Error GoTo ErrorHandler

        g_message = "処理に問題があります。"

        If gs_varnumber <> 2 Then
            g_message = "使える変数は2つです。"
        Else
            lprep = 0
            ' The Windows Forms Timer rejects an interval below 1 with an exception, which also
            ' lands in the handler.
            Timer1.Interval = Val(txtInterval.Text)
            Timer1.Start()
            Exit Sub
        End If

ErrorHandler:
        Timer1.Stop()
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' Stopping keeps lprep, but cmdAnim_Click resets it, so starting again begins from the
        ' seeds.
        Timer1.Stop()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ret_value As Integer
        Dim nrep As Integer

        g_message = "タイマー処理に問題があります。"

        ' txtRepeat is read on every tick, so changing it during the animation moves the step at
        ' which it stops.
        nrep = Val(txtRepeat.Text)

        ret_value = set_kclanim(nrep)
        ' On failure the timer is stopped before the message box appears, so further ticks do not
        ' raise more messages.
        If ret_value = 1 Then GoTo ErrorHandler

        Exit Sub

ErrorHandler:
        Timer1.Stop()
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
