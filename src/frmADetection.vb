' Runs anomaly- and change-detection analyses on grid data held in shared globals. The methods are
' multivariate normal distance scoring, one-variable gamma scoring, a Gaussian mixture fitted by
' expectation-maximisation, a singular spectrum change score, and residual scoring from
' least-squares, ridge and PLS regression. Most button handlers work in one order: stat_makedata
' runs first, after which gs_data, gs_varnumber and gs_recnumber(0) are read as the records to
' score. Then set_gdata loads reference records from a chosen page with their means and population
' covariance, a model routine fits on them, and the handler fills g_resgriddata and rebuilds the
' result window. Fitted parameters and the threshold alimit live in form-level fields, so each
' statistics button and its detection button share one fitting routine. Runtime errors go through
' On Error labels to a message box showing g_message.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Public Class frmADetection
#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Constructing the form is enough to display it: the constructor makes it an MDI child of
    ''' g_frmMDIAnalysis and calls Show itself, so callers only need New.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化を InitializeComponent() 呼び出しの後で追加します。
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Clears the global reference so it no longer points at a disposed form.
    ''' </summary>
    Private Sub frmADetection_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmADetection = Nothing
    End Sub


    Private Sub frmADetection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0  '画面の座標の(0,0)に配置
        ' Puts the form at the top, against the right side of the MDI parent, 25 pixels inside the
        ' parent's outer width.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Zero-based page index the reference data was read from.
    ''' </summary>
    Private gpage As Integer
    ''' <summary>
    ''' Count of reference rows with no blank cell in any column of the page; it sizes the first
    ''' dimension of gdata and is the N in every mean below.
    ''' </summary>
    Private gnrec As Integer
    ''' <summary>
    ''' Record names of the kept reference rows, indexed like gdata rows.
    ''' </summary>
    Private grecname() As String
    ''' <summary>
    ''' Reference data with one row per kept record and one column per selected variable in
    ''' gs_varname order, so column 0 is the first selected variable, the target in the regression
    ''' routines.
    ''' </summary>
    Private gdata(,) As Double
    ''' <summary>
    ''' Column means of gdata.
    ''' </summary>
    Private gmean() As Double
    ''' <summary>
    ''' Population covariance of the gdata columns (divided by gnrec, not gnrec - 1); symmetric,
    ''' gs_varnumber by gs_varnumber.
    ''' </summary>
    Private gvarp(,) As Double

    ''' <summary>
    ''' Loads the reference records and their moments into the fields above. It reads gs_varnumber
    ''' and gs_varname, so stat_makedata must run first. Returns 0 on success, and 1 with g_message
    ''' set when a selected variable is missing from the page or a runtime error occurs.
    ''' </summary>
    Private Function set_gdata() As Integer
        Dim i, j, k, ncol As Integer
        Dim rawdata(,) As Double
        Dim varname() As String
        Dim gcol() As Integer
        Dim dum1 As Double

        '検知データ取得
        On Error GoTo err_Renamed
        ' Option 1 reuses the current page; option 2 takes a 1-based page number typed by the
        ' user, so typing 3 reads page index 2.
        If rdbData1.Checked = True Then
            gpage = g_currentpage
        ElseIf rdbData2.Checked = True Then
            gpage = Val(txtDPage.Text) - 1
        End If
        ncol = g_colnumber(gpage)

        ReDim rawdata(g_rownumber(gpage) - 1, ncol - 1)
        ReDim grecname(g_rownumber(gpage) - 1)
        gnrec = 0
        ReDim varname(ncol - 1)
        ' Row 0 of g_grid holds variable names and column 0 holds record names, hence the +1
        ' offsets on both indexes.
        For j = 0 To ncol - 1
            varname(j) = CStr(g_grid(gpage, 0, j + 1))
        Next j
        For i = 0 To g_rownumber(gpage) - 1
            For j = 0 To ncol - 1
                ' A row with any blank cell is dropped without advancing gnrec; values already
                ' copied from its earlier cells sit in row gnrec and are overwritten by the next
                ' complete row.
                If CStr(g_grid(gpage, i + 1, j + 1)) = "" Then GoTo Continue_set_gdata1
                rawdata(gnrec, j) = g_grid(gpage, i + 1, j + 1)
                grecname(gnrec) = g_grid(gpage, i + 1, 0)
            Next j
            gnrec = gnrec + 1
Continue_set_gdata1:
        Next i

        ' Finds each selected variable's column on the reference page by name; Option Compare Text
        ' makes the match case-insensitive. A name with no match jumps to the error label, so the
        ' reference page must contain every selected variable.
        ReDim gcol(gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            k = 0
            For j = 0 To ncol - 1
                If gs_varname(i) = varname(j) Then
                    gcol(i) = j
                    k = 1
                    Exit For
                End If
            Next j
            If k = 0 Then GoTo err_Renamed
        Next i

        ' Keeps only the selected columns, reordered to gs_varname order.
        ReDim gdata(gnrec - 1, gs_varnumber - 1)
        For i = 0 To gnrec - 1
            For j = 0 To gs_varnumber - 1
                gdata(i, j) = rawdata(i, gcol(j))
            Next j
        Next i

        ReDim gmean(gs_varnumber - 1)
        ReDim gvarp(gs_varnumber - 1, gs_varnumber - 1)
        ' Means first, then covariance as E[xy] - E[x]E[y]. Example: values 1, 2, 3 give mean 2,
        ' E[x²] = 14/3 and variance 14/3 - 4 = 2/3.
        For j = 0 To gs_varnumber - 1
            dum1 = 0
            For i = 0 To gnrec - 1
                dum1 = dum1 + gdata(i, j)
            Next i
            gmean(j) = dum1 / gnrec
        Next j
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                dum1 = 0
                For i = 0 To gnrec - 1
                    dum1 = dum1 + gdata(i, j) * gdata(i, k)
                Next i
                gvarp(j, k) = dum1 / gnrec - gmean(j) * gmean(k)
            Next k
        Next j

        ' The normal exit returns before the error label, which is reached only by GoTo or a
        ' runtime error.
        Return 0
err_Renamed:
        g_message = "変数名の一致に問題があります。(set_gdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Scores each record with its squared Mahalanobis distance from the reference mean, rescales
    ''' it to an F statistic and flags it either by probability or by a typed F threshold. The grid
    ''' has one line per row of the current page.
    ''' </summary>
    Private Sub cmdNDetect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNDetect.Click
        '正規分布からの検知
        Const ntype = 4
        Dim i, j, k, err_Renamed As Integer
        Dim gvarinv(,) As Double
        Dim h(), ht2(), probf() As Double
        Dim nv1, nv2 As Integer
        Dim region As Double

        On Error GoTo err_Renamed
        ' Default text for runtime errors here; helper functions replace it with their own message
        ' before returning 1.
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        '逆行列計算
        ReDim gvarinv(gs_varnumber - 1, gs_varnumber - 1)
        ' A zero return from mat_inv is handled as a failed inversion and reported with the
        ' default message.
        err_Renamed = mat_inv(gvarp, gs_varnumber, gvarinv)
        If err_Renamed = 0 Then GoTo err_Renamed

        'Hテーブル
        ReDim h(gs_recnumber(0) - 1)
        ReDim ht2(gs_recnumber(0) - 1)
        ReDim probf(gs_recnumber(0) - 1)
        nv1 = gs_varnumber
        nv2 = gnrec - gs_varnumber
        ' h is (x - mean)ᵀ Σ⁻¹ (x - mean) with the reference mean and population covariance. ht2
        ' rescales it by (N - M) / ((N + 1) M) with N = gnrec and M = gs_varnumber, and pf_dist
        ' gets it with M and N - M degrees of freedom. Example: N = 20, M = 2, h = 5 give ht2 = 5
        ' × 18 / 21 / 2 ≈ 2.143.
        For i = 0 To gs_recnumber(0) - 1
            h(i) = 0
            For j = 0 To gs_varnumber - 1
                For k = 0 To gs_varnumber - 1
                    h(i) = h(i) + (gs_data(i, j) - gmean(j)) * gvarinv(j, k) * (gs_data(i, k) - gmean(k))
                Next k
            Next j
            ht2(i) = h(i) * (gnrec - gs_varnumber) / (gnrec + 1) / gs_varnumber
            probf(i) = pf_dist(nv1, nv2, ht2(i))
        Next i

        '異常検知確率（分位点）
        Dim quantile As Double
        ' In option 1, txtRegion1 is a probability; its F point from vf_dist is computed, but the
        ' flag below compares probf with that probability directly. In option 2, the typed value
        ' is the threshold that ht2 is compared with.
        If rdbRegion1.Checked Then
            region = Val(txtRegion1.Text)
            quantile = vf_dist(nv1, nv2, region)
        Else
            quantile = Val(txtRegion2.Text)
        End If

        'グリッド表示
        g_resgridrow = g_rownumber(g_currentpage)
        If rdbRegion1.Checked Then
            g_resgridcol = 4
        Else
            g_resgridcol = 3
        End If
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If rdbRegion1.Checked Then
            g_resgriddata(0, 1) = "Maha2乗"
            g_resgriddata(0, 2) = "異常度(f値)"
            g_resgriddata(0, 3) = "確率"
            g_resgriddata(0, 4) = "異常"
        Else
            g_resgriddata(0, 1) = "Maha2乗"
            g_resgriddata(0, 2) = "異常度(f値)"
            g_resgriddata(0, 3) = "異常"
        End If
        ' i walks page rows while j walks scored records; only rows with g_varselect = 1 consume a
        ' score, so scored records must follow the selected rows in order.
        j = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            If g_varselect(i) = 1 Then
                If rdbRegion1.Checked Then
                    g_resgriddata(i + 1, 1) = h(j)
                    g_resgriddata(i + 1, 2) = ht2(j)
                    g_resgriddata(i + 1, 3) = probf(j)
                    ' Flag 1 when the probability from pf_dist is below the chosen level.
                    If probf(j) < region Then
                        g_resgriddata(i + 1, 4) = Format(1, "")
                    Else
                        g_resgriddata(i + 1, 4) = Format(0, "")
                    End If
                Else
                    g_resgriddata(i + 1, 1) = h(j)
                    g_resgriddata(i + 1, 2) = ht2(j)
                    ' Flag 1 when the F statistic exceeds the typed threshold.
                    If ht2(j) > quantile Then
                        g_resgriddata(i + 1, 3) = Format(1, "")
                    Else
                        g_resgriddata(i + 1, 3) = Format(0, "")
                    End If
                End If
                j = j + 1
            Else
                If rdbRegion1.Checked Then
                    g_resgriddata(i + 1, 1) = ""
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                    g_resgriddata(i + 1, 4) = ""
                Else
                    g_resgriddata(i + 1, 1) = ""
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                End If
            End If
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "異常検知"
        ' Any open result grid is disposed first, and a new one is created after every g_resgrid*
        ' global has been filled.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        If rdbRegion1.Checked Then
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 3, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.000")
        End If
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Fits a gamma distribution to one reference variable by moments, scores each record with x/b
    ''' - (a - 1) ln(x/b) and flags scores above a threshold. It also prints the fitted parameters
    ''' to the text result window.
    ''' </summary>
    Private Sub cmdGDetect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGDetect.Click
        '１次元ガンマ分布からの検知
        Const ntype = 4
        Dim i, j, err_Renamed As Integer
        Dim mula, sigma As Double
        Dim g() As Double
        Dim gtable() As Integer
        Dim jlimit As Integer
        Dim region As Double
        Dim alimit As Double
        Dim pdata() As Double

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed
        ' Rejected unless exactly one variable is selected, since only column 0 of the data is
        ' used.
        If gs_varnumber <> 1 Then
            g_message = "この場合変数は1つだけです。"
            GoTo err_Renamed
        End If

        'パラメータ計算mula:sigma:分散mu^2/sig^2を固定したもの
        mula = gmean(0) ^ 2 / gvarp(0, 0)
        sigma = gvarp(0, 0) / gmean(0)

        '閾値の決定　判定データｚが確率１－ｒで得られる値以下になったときに異常と判定
        If rdbRegion1.Checked Then
            'ｒ分位点で設定する場合
            ReDim g(gnrec - 1)
            For i = 0 To gnrec - 1
                g(i) = gdata(i, 0) / sigma - (mula - 1) * Math.Log(gdata(i, 0) / sigma)
            Next i
            ReDim gtable(gnrec - 1)
            For i = 0 To gnrec - 1
                gtable(i) = i
            Next i
            err_Renamed = bubble_sort(gnrec, g, gtable, 0)
            If err_Renamed = 1 Then GoTo err_Renamed
            '閾値(1/r点)の決定
            region = Val(txtRegion1.Text)
            jlimit = Int(gnrec * (1 - region))
            alimit = g(jlimit)
        Else
            ' Option 2 uses the typed value directly as the score threshold.
            alimit = Val(txtRegion2.Text)
        End If

        '検知
        ReDim pdata(gs_recnumber(0) - 1)
        ' Scores every record from stat_makedata with the reference a and b, using gs_data column
        ' 0 only.
        For i = 0 To gs_recnumber(0) - 1
            pdata(i) = gs_data(i, 0) / sigma - (mula - 1) * Math.Log(gs_data(i, 0) / sigma)
        Next i

        'グリッド表示
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "判定値"
        g_resgriddata(0, 2) = "異常"
        j = 0
        ' Selected page rows are paired with scored records in order, as in the
        ' normal-distribution handler; a score above alimit is flagged 1.
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 1) = pdata(j)
                If pdata(j) > alimit Then
                    g_resgriddata(i + 1, 2) = Format(1, "")
                Else
                    g_resgriddata(i + 1, 2) = Format(0, "")
                End If
                j = j + 1
            Else
                g_resgriddata(i + 1, 1) = ""
                g_resgriddata(i + 1, 2) = ""
            End If
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "ガンマ分布による異常検知"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")

        '統計量(text)
        resprint("ガンマ分布推定値")
        resprint("")
        resprint("密度関数：1/(bΓ(a)*(x/b)^(k-1)*exp(-x/b)")
        resprint("判定データ：x/b-(a-1)ln(x/b)")
        resprint("推定方法：モーメント法")
        resprint("a値(形状因子)     " & Format(mula, "0.000"))
        resprint("b値(スケール因子) " & Format(sigma, "0.000"))
        If rdbRegion1.Checked Then
            resprint("異常分位点        " & Format(region, "0.0%"))
        End If
        resprint("異常判定値        " & Format(alimit, "0.000"))
        g_restextcaption = "ガンマ分布因子推定"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Number of mixture components, read from txtMix by set_mixdata.
    ''' </summary>
    Private ngroup As Integer
    ''' <summary>
    ''' Component means, ngroup by gs_varnumber.
    ''' </summary>
    Private dmean(,) As Double
    ''' <summary>
    ''' Component covariance matrices, indexed by group, row, column.
    ''' </summary>
    Private dcovar(,,) As Double
    ''' <summary>
    ''' Component mixing weights; each update sets them to the average membership, so they sum to 1
    ''' when the memberships do.
    ''' </summary>
    Private dpp() As Double
    ''' <summary>
    ''' Memberships indexed by group and then by record. set_mixdata fills them for reference
    ''' records, and the mixture handlers refill them for scored records.
    ''' </summary>
    Private qval(,) As Double
    ''' <summary>
    ''' Index of the component with the highest membership for each record.
    ''' </summary>
    Private gmax() As Integer
    ''' <summary>
    ''' Log-likelihood of the reference data from the last expectation step; aic and bic below are
    ''' derived from it.
    ''' </summary>
    Private likelyhood As Double
    Private aic As Double
    Private bic As Double
    ''' <summary>
    ''' Detection threshold shared by the mixture, regression, ridge and PLS routines; whichever ran
    ''' last sets it. The regression routines leave it unchanged when neither region option is
    ''' checked.
    ''' </summary>
    Private alimit As Double

    ''' <summary>
    ''' Fits a Gaussian mixture with ngroup components to gdata by expectation-maximisation, then
    ''' derives the threshold from the reference records' negative log densities. Returns 0 only
    ''' when the parameters converge within iremax iterations; otherwise, or on a runtime error, it
    ''' returns 1 with g_message set. Requires set_gdata to have run.
    ''' </summary>
    Private Function set_mixdata() As Integer
        '混合データの取得
        Dim iremax As Integer = 5000
        Dim mc As Double = 0.001
        Dim j, k, group, irec, method0, object1, err_Renamed As Integer
        Dim b(,) As Double
        Dim det As Double
        Dim h, d, ds1, ds2 As Double
        Dim m() As Double
        Dim ppnew() As Double
        Dim dmcoinv(,), dmcoinvnew(,) As Double
        Dim dmeannew(,) As Double
        Dim dcovarnew(,,) As Double
        Dim pjk() As Double
        Dim rvec() As Double
        Dim altmax() As Integer
        Dim region As Double

        On Error GoTo err_Renamed

        'グループ数
        ngroup = Val(txtMix.Text)

        '平均の計算
        ReDim m(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            ds1 = 0
            For irec = 0 To gnrec - 1
                ds1 = ds1 + gdata(irec, j)
            Next irec
            m(j) = ds1 / gnrec
        Next j

        '分散の計算
        ReDim b(gs_varnumber - 1, gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                ds1 = 0
                For irec = 0 To gnrec - 1
                    ds1 = ds1 + gdata(irec, j) * gdata(irec, k)
                Next irec
                b(j, k) = ds1 / gnrec - m(j) * m(k)
            Next k
        Next j

        '初期状態の設定
        ReDim dmean(ngroup - 1, gs_varnumber - 1)
        ReDim dmeannew(ngroup - 1, gs_varnumber - 1)
        ReDim dcovar(ngroup - 1, gs_varnumber - 1, gs_varnumber - 1)
        ReDim dcovarnew(ngroup - 1, gs_varnumber - 1, gs_varnumber - 1)
        ReDim dpp(ngroup - 1)
        ReDim ppnew(ngroup - 1)
        ReDim dmcoinv(gs_varnumber - 1, gs_varnumber - 1)
        ReDim dmcoinvnew(gs_varnumber - 1, gs_varnumber - 1)
        ReDim rvec(gnrec - 1)
        ReDim altmax(gnrec - 1)
        For irec = 0 To gnrec - 1
            altmax(irec) = irec
        Next irec
        ' Initial means spread the first variable evenly across mean ± one standard deviation and
        ' leave the other variables at their means; each component starts with the full covariance
        ' and equal weight. Example: 3 groups, mean 10 and standard deviation 2 place the
        ' first-variable means at 9, 10 and 11.
        For group = 0 To ngroup - 1
            h = b(0, 0) ^ 0.5
            dmean(group, 0) = m(0) - h + 2 * h / (ngroup + 1) * (group + 1)
            For j = 1 To gs_varnumber - 1
                dmean(group, j) = m(j)
            Next j
            For j = 0 To gs_varnumber - 1
                For k = 0 To gs_varnumber - 1
                    dcovar(group, j, k) = b(j, k)
                Next k
            Next j
            dpp(group) = 1 / ngroup
        Next group
        ReDim pjk(ngroup - 1)
        ReDim qval(ngroup - 1, gnrec - 1)
        '更新ループ
        For method0 = 0 To iremax - 1
            ' Keeps this iteration's starting parameters for the convergence test after the
            ' update.
            For group = 0 To ngroup - 1
                ppnew(group) = dpp(group)
                For j = 0 To gs_varnumber - 1
                    dmeannew(group, j) = dmean(group, j)
                    For k = 0 To gs_varnumber - 1
                        dcovarnew(group, j, k) = dcovar(group, j, k)
                    Next k
                Next j
            Next group

            '尤度の計算
            likelyhood = 0
            ' Expectation step: pjk is each component's weight times its multivariate normal
            ' density at the record, from the component determinant and inverse covariance. Their
            ' sum d is the mixture density; its negative log is stored in rvec and its log is
            ' added to the likelihood.
            For irec = 0 To gnrec - 1
                For group = 0 To ngroup - 1
                    For j = 0 To gs_varnumber - 1
                        For k = 0 To gs_varnumber - 1
                            dmcoinv(j, k) = dcovar(group, j, k)
                        Next k
                    Next j
                    det = mat_det(dmcoinv, gs_varnumber)
                    mat_inv(dmcoinv, gs_varnumber, dmcoinvnew)
                    pjk(group) = dpp(group) / (6.28318530717958 ^ 0.5) ^ gs_varnumber _
                      / (det ^ 0.5)
                    d = 0
                    For j = 0 To gs_varnumber - 1
                        For k = 0 To gs_varnumber - 1
                            d = d + (gdata(irec, j) - dmean(group, j)) _
                                 * dmcoinvnew(j, k) * (gdata(irec, k) - dmean(group, k))
                        Next k
                    Next j
                    pjk(group) = pjk(group) * System.Math.Exp(-d / 2)
                Next group
                '対数尤度
                d = 0
                For group = 0 To ngroup - 1
                    d = d + pjk(group)
                Next group
                rvec(irec) = -System.Math.Log(d)
                likelyhood = likelyhood + System.Math.Log(d)
                'qの計算
                For group = 0 To ngroup - 1
                    qval(group, irec) = pjk(group) / d
                Next group
            Next irec

            'aicの計算
            aic = (-2 * likelyhood) + (ngroup * (gs_varnumber + 1) * (gs_varnumber + 2))
            bic = (-2 * likelyhood) + ((ngroup / 2) * (gs_varnumber + 1) * (gs_varnumber + 2) _
                                       * System.Math.Log(gnrec))

            '新しい値の計算
            For group = 0 To ngroup - 1
                '生起確率の計算
                d = 0
                For irec = 0 To gnrec - 1
                    d = d + qval(group, irec)
                Next irec
                dpp(group) = d / gnrec
                '平均の計算
                For j = 0 To gs_varnumber - 1
                    ds1 = 0
                    For irec = 0 To gnrec - 1
                        ds1 = ds1 + qval(group, irec) * gdata(irec, j)
                    Next irec
                    dmean(group, j) = ds1 / d
                Next j
                '分散の計算
                For j = 0 To gs_varnumber - 1
                    For k = 0 To gs_varnumber - 1
                        ds2 = 0
                        For irec = 0 To gnrec - 1
                            ds2 = ds2 + qval(group, irec) * (gdata(irec, j) - dmean(group, j)) _
                                      * (gdata(irec, k) - dmean(group, k))
                        Next irec
                        dcovar(group, j, k) = ds2 / d
                    Next k
                Next j
            Next group

            '収束のチェック
            mc = 0.001
            err_Renamed = 0
            For group = 0 To ngroup - 1
                For j = 0 To gs_varnumber - 1
                    If System.Math.Abs(dmean(group, j) - dmeannew(group, j)) > mc Then err_Renamed = 1
                Next j
                For j = 0 To gs_varnumber - 1
                    For k = 0 To gs_varnumber - 1
                        If System.Math.Abs(dcovar(group, j, k) - dcovarnew(group, j, k)) > mc Then err_Renamed = 1
                    Next k
                Next j
                If System.Math.Abs(dpp(group) - ppnew(group)) > mc Then err_Renamed = 1
            Next group
            If err_Renamed = 0 Then Exit For
        Next method0

        ' method0 stays below iremax only after Exit For. If all 5000 iterations run without
        ' converging, control falls through to the error label and the function returns 1.
        If method0 < iremax Then
            ' Option 1 sorts the reference negative log densities with their indices and takes
            ' element Int(N × (1 - r)), the same rule as the gamma handler; option 2 takes the
            ' typed value.
            If rdbRegion1.Checked Then
                err_Renamed = bubble_sort(gnrec, rvec, altmax, 0)
                If err_Renamed = 1 Then GoTo err_Renamed
                region = Val(txtRegion1.Text)
                object1 = Int(gnrec * (1 - region))
                alimit = rvec(object1)
            Else
                alimit = Val(txtRegion2.Text)
            End If

            '最も近いグループの設定
            ReDim gmax(gnrec - 1)
            ' Assigns each reference record to its highest-membership component; on ties, the
            ' lower index is kept.
            For irec = 0 To gnrec - 1
                d = qval(0, irec)
                gmax(irec) = 0
                For group = 0 To ngroup - 1
                    If qval(group, irec) > d Then
                        d = qval(group, irec)
                        gmax(irec) = group
                    End If
                Next group
            Next irec
            Return 0
        End If
err_Renamed:
        g_message = "混合データの取得に問題があります。(set_mixdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Fits the mixture, then recomputes memberships for each scored record and shows them with the
    ''' most likely component, numbered from 1.
    ''' </summary>
    Private Sub cmdMNGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMNGroup.Click
        '混合正規分布によるクラスター分析
        Const ntype = 4
        Dim i, k, j, err_Renamed As Integer
        Dim k0, k1, j0, j1 As Integer
        Dim dm(,) As Double
        Dim a(,) As Double
        Dim det As Double
        Dim d As Double
        Dim pjk(), r() As Double


        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        '統計量データ取得
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        err_Renamed = set_mixdata()
        If err_Renamed = 1 Then GoTo err_Renamed
        k = ngroup

        ReDim dm(gs_varnumber - 1, gs_varnumber - 1)
        ReDim a(gs_varnumber - 1, gs_varnumber - 1)
        ReDim pjk(k - 1)
        ' qval and gmax are resized to the scored records, replacing the reference-record values
        ' left by set_mixdata.
        ReDim qval(k - 1, gs_recnumber(0) - 1)
        ReDim gmax(gs_recnumber(0) - 1)
        ReDim r(gs_recnumber(0) - 1)

        ' Same component density computation as the expectation step in set_mixdata, applied to
        ' gs_data with the fitted parameters.
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To k - 1
                '計算
                For k0 = 0 To gs_varnumber - 1
                    For k1 = 0 To gs_varnumber - 1
                        dm(k0, k1) = dcovar(j, k0, k1)
                    Next
                Next
                det = mat_det(dm, gs_varnumber)
                mat_inv(dm, gs_varnumber, a)
                pjk(j) = dpp(j) / (6.28318530717958 ^ 0.5) ^ gs_varnumber / (det ^ 0.5)
                d = 0
                For k0 = 0 To gs_varnumber - 1
                    For k1 = 0 To gs_varnumber - 1
                        d = d + (gs_data(i, k0) - dmean(j, k0)) * a(k0, k1) * (gs_data(i, k1) - dmean(j, k1))
                    Next
                Next
                pjk(j) = pjk(j) * Math.Exp(-d / 2)
            Next

            d = 0
            For j = 0 To k - 1
                d = d + pjk(j)
            Next
            r(i) = -Math.Log(d)
            For j = 0 To k - 1
                qval(j, i) = pjk(j) / d
            Next

            '最大のグループ
            d = qval(0, i)
            gmax(i) = 0
            For j = 0 To k - 1
                If qval(j, i) > d Then
                    d = qval(j, i)
                    gmax(i) = j
                End If
            Next j
        Next i

        'グリッドの表示
        g_resgridrow = g_rownumber(g_currentpage)
        ' Columns 1 to k hold memberships and column k + 1 holds the group number; unselected page
        ' rows get empty cells.
        g_resgridcol = k + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To k - 1
            g_resgriddata(0, j + 1) = "帰属度" & Format(j + 1, "")
        Next j
        g_resgriddata(0, k + 1) = "分類"
        i = 0
        For j0 = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(j0 + 1, 0) = g_grid(g_currentpage, j0 + 1, 0)
            If g_varselect(j0) = 1 Then
                For j1 = 0 To k - 1
                    g_resgriddata(j0 + 1, j1 + 1) = qval(j1, i)
                Next
                g_resgriddata(j0 + 1, k + 1) = Format(gmax(i) + 1, "")
                i = i + 1
            Else
                For j1 = 0 To k - 1
                    g_resgriddata(j0 + 1, j1 + 1) = ""
                Next
                g_resgriddata(j0 + 1, k + 1) = ""
            End If
        Next j0
        g_resgridautodecimal = False
        g_resgridcaption = "混合正規分布分類"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, k, "0.000")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the fitted mixture parameters as one block per group, followed by threshold,
    ''' log-likelihood, AIC and BIC.
    ''' </summary>
    Private Sub cmdMNParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMNParam.Click
        '混合正規分布統計量
        Const ntype = 4
        Dim i, j, err_Renamed As Integer
        Dim ngtmp As Integer

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        '統計量データ取得
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed
        err_Renamed = set_mixdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        ' Each group takes 4 + d rows: label, weight, mean, covariance caption and d covariance
        ' rows. Example: 2 groups with d = 2 use rows 1-6 and 7-12, leave row 13 empty, and put
        ' the four summary values in rows 14-17, the last grid row.
        g_resgridrow = ngroup * (4 + gs_varnumber) + 5
        g_resgridcol = gs_varnumber

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 0 To gs_varnumber - 1
            g_resgriddata(0, i + 1) = gs_varname(i)
        Next i

        For ngtmp = 0 To ngroup - 1
            g_resgriddata(ngtmp * (4 + gs_varnumber) + 1, 0) = "群" & Format(ngtmp + 1, "")
            g_resgriddata(ngtmp * (4 + gs_varnumber) + 2, 0) = "生起確率"
            g_resgriddata(ngtmp * (4 + gs_varnumber) + 2, 1) = dpp(ngtmp)
            g_resgriddata(ngtmp * (4 + gs_varnumber) + 3, 0) = "平均"
            For i = 0 To gs_varnumber - 1
                g_resgriddata(ngtmp * (4 + gs_varnumber) + 3, i + 1) = dmean(ngtmp, i)
            Next i
            g_resgriddata(ngtmp * (4 + gs_varnumber) + 4, 0) = "共分散"
            For i = 0 To gs_varnumber - 1
                g_resgriddata(ngtmp * (4 + gs_varnumber) + 5 + i, 0) = gs_varname(i)
            Next i
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    g_resgriddata(ngtmp * (4 + gs_varnumber) + 5 + i, j + 1) = dcovar(ngtmp, i, j)
                Next j
            Next i
        Next ngtmp

        g_resgriddata(ngroup * (4 + gs_varnumber) + 2, 0) = "閾値(a値)"
        g_resgriddata(ngroup * (4 + gs_varnumber) + 2, 1) = alimit
        g_resgriddata(ngroup * (4 + gs_varnumber) + 3, 0) = "対数尤度"
        g_resgriddata(ngroup * (4 + gs_varnumber) + 3, 1) = likelyhood
        g_resgriddata(ngroup * (4 + gs_varnumber) + 4, 0) = "AIC"
        g_resgriddata(ngroup * (4 + gs_varnumber) + 4, 1) = aic
        g_resgriddata(ngroup * (4 + gs_varnumber) + 5, 0) = "BIC"
        g_resgriddata(ngroup * (4 + gs_varnumber) + 5, 1) = bic

        g_resgridautodecimal = False
        g_resgridcaption = "混合正規分布パラメータ"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the reference means and covariance and the F threshold used for detection. Values are
    ''' stored as formatted text, so set_format is not called.
    ''' </summary>
    Private Sub cmdNParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNParam.Click
        '正規分布パラメータと閾値
        Const ntype = 4
        Dim i, j, err_Renamed As Integer
        Dim region As Double
        Dim vf As Double
        Dim v1, v2 As Integer

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        '閾値（％点）
        If rdbRegion1.Checked Then
            region = Val(txtRegion1.Text)
            v1 = gs_varnumber
            v2 = gnrec - gs_varnumber
            vf = vf_dist(v1, v2, region)
        Else
            vf = Val(txtRegion2.Text)
        End If

        'グリッド表示
        If rdbRegion1.Checked Then
            g_resgridrow = gs_varnumber + 5
        Else
            g_resgridrow = gs_varnumber + 3
        End If
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        '変数名,平均，分散共分散
        For i = 0 To gs_varnumber - 1
            g_resgriddata(0, i + 1) = gs_varname(i)
        Next i
        g_resgriddata(1, 0) = "平均"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(1, i + 1) = Format(gmean(i), "0.000")
        Next i
        g_resgriddata(2, 0) = "分散共分散"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(3 + i, 0) = gs_varname(i)
            For j = 0 To gs_varnumber - 1
                g_resgriddata(3 + i, j + 1) = Format(gvarp(i, j), "0.000")
            Next j
        Next i
        '閾値
        If rdbRegion1.Checked Then
            g_resgriddata(gs_varnumber + 3, 0) = "閾値確率"
            g_resgriddata(gs_varnumber + 3, 1) = Format(region, "0.000")
            g_resgriddata(gs_varnumber + 4, 0) = "自由度"
            g_resgriddata(gs_varnumber + 4, 1) = Format(v1, "") & "," & Format(v2, "")
            g_resgriddata(gs_varnumber + 5, 0) = "閾値(Ht2-f値)"
            g_resgriddata(gs_varnumber + 5, 1) = Format(vf, "0.000")
        Else
            If rdbRegion2.Checked Then
                g_resgriddata(gs_varnumber + 3, 0) = "閾値(Ht2-f値)"
                g_resgriddata(gs_varnumber + 3, 1) = Format(vf, "0.000")
            End If
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "平均・共分散・閾値"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdMNDetect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMNDetect.Click
        '混合正規分布による異常検知
        Const ntype = 4
        Dim i, k, j, err_Renamed As Integer
        Dim k0, k1, j0 As Integer
        Dim dm(,) As Double
        Dim a(,) As Double
        Dim det As Double
        Dim d As Double
        Dim pjk(), r() As Double

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        '統計量データ取得
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed
        err_Renamed = set_mixdata()
        If err_Renamed = 1 Then GoTo err_Renamed
        k = ngroup

        ReDim dm(gs_varnumber - 1, gs_varnumber - 1)
        ReDim a(gs_varnumber - 1, gs_varnumber - 1)
        ReDim pjk(k - 1)
        ReDim qval(k - 1, gs_recnumber(0) - 1)
        ReDim gmax(gs_recnumber(0) - 1)
        ReDim r(gs_recnumber(0) - 1)

        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To k - 1
                '計算
                For k0 = 0 To gs_varnumber - 1
                    For k1 = 0 To gs_varnumber - 1
                        dm(k0, k1) = dcovar(j, k0, k1)
                    Next
                Next
                det = mat_det(dm, gs_varnumber)
                mat_inv(dm, gs_varnumber, a)
                pjk(j) = dpp(j) / (6.28318530717958 ^ 0.5) ^ gs_varnumber / (det ^ 0.5)
                d = 0
                For k0 = 0 To gs_varnumber - 1
                    For k1 = 0 To gs_varnumber - 1
                        d = d + (gs_data(i, k0) - dmean(j, k0)) * a(k0, k1) * (gs_data(i, k1) - dmean(j, k1))
                    Next
                Next
                pjk(j) = pjk(j) * Math.Exp(-d / 2)
            Next

            d = 0
            For j = 0 To k - 1
                d = d + pjk(j)
            Next
            r(i) = -Math.Log(d)
        Next i

        'グリッドの表示
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "異常度(a値)"
        g_resgriddata(0, 2) = "異常"
        j = 0
        For j0 = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(j0 + 1, 0) = g_grid(g_currentpage, j0 + 1, 0)
            If g_varselect(j0) = 1 Then
                g_resgriddata(j0 + 1, 1) = r(j)
                If r(j) > alimit Then
                    g_resgriddata(j0 + 1, 2) = Format(1, "")
                Else
                    g_resgriddata(j0 + 1, 2) = Format(0, "")
                End If
                j = j + 1
            Else
                g_resgriddata(j0 + 1, 1) = ""
                g_resgriddata(j0 + 1, 2) = ""
            End If
        Next j0
        g_resgridautodecimal = False
        g_resgridcaption = "混合正規分布検知"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Computes a change score for one series by singular spectrum transformation. At each position
    ''' it compares the eigenvector subspace of a window's lag-product matrix with that of a window
    ''' shifted l records later.
    ''' </summary>
    Private Sub cmdSST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSST.Click
        '特異スペクトル変換法
        Const ntype = 4
        Dim w, m, k, l, i, i1, i2, j, j1, t, ts, err_Renamed As Integer
        Dim s() As Double
        Dim b(,) As Double
        Dim b2(,) As Double
        Dim c1(,), c2(,) As Double
        Dim egv1(), egv2(), egv() As Double
        Dim egv1m(,), egv2m(,), egvm(,) As Double
        Dim u1(,), u2(,), r(,), r2(,) As Double
        Dim scale As Double

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        ' Only the scored series is used, so the option of reading a separate reference page is
        ' refused.
        If rdbData2.Checked = True Then
            g_message = "正常データとの比較はありません。"
            GoTo err_Renamed
        End If
        If gs_varnumber <> 1 Then
            g_message = "変数は１つだけ選んで下さい。"
            GoTo err_Renamed
        End If

        ' w is the row count of each trajectory matrix, k its column count, l the shift between
        ' the two windows and m the number of eigenvectors kept. m above w reads past the
        ' eigenvector matrix and ends in the error message.
        w = Val(txtW.Text)
        k = Val(txtK.Text)
        l = Val(txtL.Text)
        m = Val(txtM.Text)
        scale = Val(txtScale.Text)

        ' t = k + w - 1 is the number of records one trajectory matrix spans and ts = n - l;
        ' scores exist for starts 0 to ts - t. Example: n = 100, w = k = 10, l = 5 give t = 19, ts
        ' = 95 and 77 scores, the last one reading record 76 + 5 + 9 + 9 = 99, the final record.
        t = k + w - 1
        ts = gs_recnumber(0) - l
        ReDim b(w - 1, k - 1)
        ReDim b2(w - 1, k - 1)
        ReDim c1(w - 1, w - 1)
        ReDim c2(w - 1, w - 1)
        ReDim egv1(w - 1)
        ReDim egv2(w - 1)
        ReDim egv1m(w - 1, w - 1)
        ReDim egv2m(w - 1, w - 1)
        ReDim u1(w - 1, m - 1)
        ReDim u2(w - 1, m - 1)
        ReDim r(m - 1, m - 1)
        ReDim r2(m - 1, m - 1)
        ReDim egv(m - 1)
        ReDim egvm(m - 1, m - 1)
        ReDim s(ts - t)

        For i = 0 To ts - t
            '行列の作成
            For i2 = 0 To w - 1
                For j = 0 To k - 1
                    b(i2, j) = gs_data(i + i2 + j, 0)
                    b2(i2, j) = gs_data(i + l + i2 + j, 0)
                Next j
            Next i2
            ' c1 = b bᵀ and c2 = b2 b2ᵀ, both w by w.
            For i1 = 0 To w - 1
                For j1 = 0 To w - 1
                    c1(i1, j1) = 0
                    c2(i1, j1) = 0
                    For j = 0 To k - 1
                        c1(i1, j1) = c1(i1, j1) + b(i1, j) * b(j1, j)
                        c2(i1, j1) = c2(i1, j1) + b2(i1, j) * b2(j1, j)
                    Next j
                Next j1
            Next i1

            '固有値計算
            err_Renamed = igen_vector2(c1, w, egv1, egv1m)
            If err_Renamed = 0 Then GoTo err_Renamed
            err_Renamed = igen_vector2(c2, w, egv2, egv2m)
            If err_Renamed = 0 Then GoTo err_Renamed

            'u1(,),u2(,)の計算
            For i1 = 0 To w - 1
                For j1 = 0 To m - 1
                    u1(i1, j1) = egv1m(i1, j1)
                    u2(i1, j1) = egv2m(i1, j1)
                Next
            Next

            '射影を求める
            For i1 = 0 To m - 1
                For j1 = 0 To m - 1
                    r(i1, j1) = 0
                    For j = 0 To w - 1
                        r(i1, j1) = r(i1, j1) + u1(j, i1) * u2(j, j1)
                    Next
                Next
            Next
            For i1 = 0 To m - 1
                For j1 = 0 To m - 1
                    r2(i1, j1) = 0
                    For j = 0 To m - 1
                        r2(i1, j1) = r2(i1, j1) + r(i1, j) * r(j1, j)
                    Next
                Next
            Next

            err_Renamed = igen_vector2(r2, m, egv, egvm)
            If err_Renamed = 0 Then GoTo err_Renamed
            s(i) = 1 - egv(0)
        Next i

        'グリッド表示
        g_resgridrow = ts - t + 1
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "変化度"
        g_resgriddata(0, 2) = "1群開始"
        g_resgriddata(0, 3) = "1群終了"
        g_resgriddata(0, 4) = "2群開始"
        g_resgriddata(0, 5) = "2群終了"
        For j = 0 To ts - t
            g_resgriddata(j + 1, 0) = gs_recname1(t + j)
            g_resgriddata(j + 1, 1) = s(j)
            g_resgriddata(j + 1, 2) = gs_recname1(j)
            g_resgriddata(j + 1, 3) = gs_recname1(j + w + k - 2)
            g_resgriddata(j + 1, 4) = gs_recname1(j + l)
            g_resgriddata(j + 1, 5) = gs_recname1(j + l + w + k - 2)
        Next j
        g_resgridautodecimal = False
        g_resgridcaption = "変化度（特異スペクトル変換）"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000000")

        g_resgraphcaption = "変化度"
        g_graphtype = 7                         'グラフ作成の指示
        g_resgraphrow = ts - t + 1              'グラフ作成データの行数
        g_resgraphcol = 1                       'グラフ作成データの列の数
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)  'グラフ作成データのは列をセットしたあとでする
        g_resgraphdata(0, 1) = "変化度"             '凡例を作成
        For j = 0 To g_resgraphrow - 1
            ' Axis labels are kept only where the record name, read as a number by Val, is a
            ' multiple of scale; other labels are blank.
            If Val(gs_recname1(j + t)) Mod scale = 0 Then
                g_resgraphdata(j + 1, 0) = gs_recname1(j + t)
            Else
                g_resgraphdata(j + 1, 0) = ""
            End If
            g_resgraphdata(j + 1, 1) = s(j)
        Next

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_point = 0                '表示するグラフのポイント数、０は無制限(0<n<=g_resgridrow)
        g_frmResultGraph.graph_notes = 0        '表示するグラフの凡例数
        g_frmResultGraph.Refresh()
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Variance inflation factors from set_vif; -1 marks a column whose remaining columns could not
    ''' be inverted, and the grids show it as ∞.
    ''' </summary>
    Private vif() As Double
    ''' <summary>
    ''' Coefficients in original units: beta(0) is the intercept and beta(j) multiplies gdata column
    ''' j.
    ''' </summary>
    Private beta() As Double
    ''' <summary>
    ''' Standardised coefficients, with sbeta(0) always 0.
    ''' </summary>
    Private sbeta() As Double
    ''' <summary>
    ''' Predicted target; it holds reference fits while fitting and is then resized to the scored
    ''' records.
    ''' </summary>
    Private predict() As Double
    ''' <summary>
    ''' Residual variance, used as the denominator of the anomaly score.
    ''' </summary>
    Private sigma2 As Double
    ''' <summary>
    ''' Squared residual over sigma2 for each scored record.
    ''' </summary>
    Private anormal() As Double
    ''' <summary>
    ''' Determinant of the explanatory covariance divided by the product of its diagonal, which is
    ''' the determinant of their correlation matrix: 1 when they are uncorrelated, near 0 when they
    ''' are nearly collinear.
    ''' </summary>
    Private mcollinear As Double
    ''' <summary>
    ''' Multiple correlation between observed and fitted target on the reference records.
    ''' </summary>
    Private mcorrel As Double

    ''' <summary>
    ''' For each column k, fits it on the other columns without an intercept and sets vif(k) = 1 /
    ''' (1 - R²), where R is the cosine between the column and its fit. With centred input this is
    ''' the usual multiple correlation. Example: R = 0.9 gives 1 / 0.19 ≈ 5.26. The caller sizes vif
    ''' to nvar entries; the function returns 1 only on a runtime error.
    ''' </summary>
    Private Function set_vif(ByVal nrec As Integer, ByVal nvar As Integer, ByVal vxdata(,) As Double _
        ) As Integer
        On Error GoTo err_Renamed
        Dim j, k, inv, i1, i2 As Integer
        Dim xdata(), xdata1(,), xdata11(,), xdata12(), xdata2(), b(), b1(,) As Double
        Dim syy, sy1y1, syy1 As Double

        ReDim xdata(nrec - 1)
        ReDim xdata1(nrec - 1, nvar - 2)
        ReDim xdata11(nvar - 2, nvar - 2)
        ReDim xdata12(nvar - 2)
        ReDim xdata2(nrec - 1)
        ReDim b(nvar - 2)
        ReDim b1(nvar - 2, nvar - 2)

        For k = 0 To nvar - 1

            For j = 0 To nrec - 1
                xdata(j) = vxdata(j, k)
            Next j
            ' xdata1 gathers every column except k, keeping their order.
            i1 = 0
            For i2 = 0 To nvar - 1
                If i2 <> k Then
                    For j = 0 To nrec - 1
                        xdata1(j, i1) = vxdata(j, i2)
                    Next j
                    i1 = i1 + 1
                End If
            Next i2
            ' xdata11 = X1ᵀX1 and xdata12 = X1ᵀx form the normal equations of the no-intercept
            ' fit.
            For i1 = 0 To nvar - 2
                For i2 = 0 To nvar - 2
                    xdata11(i1, i2) = 0
                    For j = 0 To nrec - 1
                        xdata11(i1, i2) = xdata11(i1, i2) + xdata1(j, i1) * xdata1(j, i2)
                    Next j
                Next i2
                xdata12(i1) = 0
                For j = 0 To nrec - 1
                    xdata12(i1) = xdata12(i1) + xdata1(j, i1) * xdata(j)
                Next j
            Next i1

            'm2-1逆行列計算
            inv = mat_inv(xdata11, nvar - 1, b1)
            ' A failed inversion sets vif(k) = -1 and moves on, so the remaining columns still get
            ' values.
            If inv = 0 Then
                vif(k) = -1
                GoTo Continue_set_vif1
            End If

            For i1 = 0 To nvar - 2
                b(i1) = 0
                For i2 = 0 To nvar - 2
                    b(i1) = b(i1) + b1(i1, i2) * xdata12(i2)
                Next i2
            Next i1
            For j = 0 To nrec - 1
                xdata2(j) = 0
                For i1 = 0 To nvar - 2
                    xdata2(j) = xdata2(j) + b(i1) * xdata1(j, i1)
                Next i1
            Next j
            syy = 0
            sy1y1 = 0
            syy1 = 0
            For j = 0 To nrec - 1
                syy = syy + xdata(j) ^ 2
                sy1y1 = sy1y1 + xdata2(j) ^ 2
                syy1 = syy1 + xdata(j) * xdata2(j)
            Next j
            syy1 = syy1 / (syy * sy1y1) ^ 0.5
            vif(k) = 1 / (1 - syy1 ^ 2)
Continue_set_vif1:
        Next k
        Return 0
err_Renamed:
        g_message = "VIF指標の設定に問題があります。(set_vif)"
        Return 1
    End Function

    ''' <summary>
    ''' Fits least squares of gdata column 0 on the remaining columns from gmean and gvarp, then
    ''' scores each record by squared residual over residual variance and sets alimit. Returns 1
    ''' with g_message set when set_vif fails, the explanatory covariance cannot be inverted or a
    ''' runtime error occurs.
    ''' </summary>
    Private Function set_regdata() As Integer
        '重回帰式の設定
        On Error GoTo err_Renamed
        Dim i, j, k, err_Renamed As Integer
        Dim y() As Double
        Dim x(,) As Double
        Dim xbar As Double
        Dim ybar() As Double
        Dim dxy(,) As Double
        Dim dxyinv(,) As Double
        Dim det, det2 As Double
        Dim dum1 As Double
        Dim dm(,) As Double
        Dim altmax() As Double
        Dim blmax() As Integer
        Dim object1 As Integer

        ReDim y(gnrec - 1)
        ReDim x(gnrec - 1, gs_varnumber - 2)
        ReDim ybar(gs_varnumber - 2)
        ReDim dxy(gs_varnumber - 2, gs_varnumber - 2)
        ReDim dxyinv(gs_varnumber - 2, gs_varnumber - 2)
        ReDim beta(gs_varnumber - 1)
        ReDim sbeta(gs_varnumber - 1)

        ReDim dxyinv(gs_varnumber - 2, gs_varnumber - 2)

        '説明変数・目的変数の分離
        For i = 0 To gnrec - 1
            y(i) = gdata(i, 0)
            For j = 0 To gs_varnumber - 2
                x(i, j) = gdata(i, j + 1)
            Next j
        Next i

        '目的変数の平均,説明変数の平均の設定
        xbar = gmean(0)
        For k = 0 To gs_varnumber - 2
            ybar(k) = gmean(k + 1)
        Next k

        '説明変数の分散共分散行列の設定
        For j = 0 To gs_varnumber - 2
            For k = 0 To gs_varnumber - 2
                dxy(j, k) = gvarp(j + 1, k + 1)
            Next k
        Next j

        ' Example for mcollinear: two explanatory variables with correlation 0.6 give 1 - 0.36 =
        ' 0.64.
        det = 1
        For k = 0 To gs_varnumber - 2
            det = det * dxy(k, k)
        Next k

        det2 = mat_det(dxy, gs_varnumber - 1)
        mcollinear = det2 / det

        'VIF  完全只相関の判定
        ReDim dm(gnrec - 1, gs_varnumber - 2)
        ReDim vif(gs_varnumber - 2)
        For i = 0 To gnrec - 1
            For j = 0 To gs_varnumber - 2
                dm(i, j) = x(i, j) - ybar(j)
            Next j
        Next i
        err_Renamed = set_vif(gnrec, gs_varnumber - 1, dm)
        If err_Renamed = 1 Then Return 1

        '説明変数の分散共分散行列の逆行列
        k = mat_inv(dxy, gs_varnumber - 1, dxyinv)
        If k = 0 Then
            g_message = "完全な多重共線性があります。(set_regdata)"
            Return 1
        End If

        ' Slopes solve Σxx β = Σxy from the population covariances; the intercept makes the fitted
        ' plane pass through the means.
        For j = 1 To gs_varnumber - 1
            beta(j) = 0
            For k = 1 To gs_varnumber - 1
                beta(j) = beta(j) + dxyinv(j - 1, k - 1) * gvarp(k, 0)
            Next k
        Next j
        beta(0) = gmean(0)
        For j = 1 To gs_varnumber - 1
            beta(0) = beta(0) - beta(j) * gmean(j)
        Next j

        '標準化係数
        sbeta(0) = 0
        ' Standardised slope = slope × sd(x) / sd(y). Example: slope 2, sd(x) 1 and sd(y) 4 give
        ' 0.5.
        For j = 1 To gs_varnumber - 1
            sbeta(j) = beta(j) * (gvarp(j, j) ^ 0.5) / (gvarp(0, 0) ^ 0.5)
        Next j

        '分散・重相関係数
        sigma2 = 0
        For i = 0 To gnrec - 1
            dum1 = beta(0)
            For j = 1 To gs_varnumber - 1
                dum1 = dum1 + beta(j) * gdata(i, j)
            Next j
            sigma2 = sigma2 + (y(i) - dum1) ^ 2
        Next i
        sigma2 = sigma2 / gnrec
        mcorrel = (1 - sigma2 / gvarp(0, 0)) ^ 0.5

        '異常度
        ReDim predict(gs_recnumber(0) - 1)
        ReDim anormal(gs_recnumber(0) - 1)
        ' The anomaly score is the squared residual in units of sigma2; a residual of 2 with
        ' sigma2 = 1 scores 4.
        For i = 0 To gs_recnumber(0) - 1
            predict(i) = beta(0)
            For j = 1 To gs_varnumber - 1
                predict(i) = predict(i) + beta(j) * gs_data(i, j)
            Next j
            anormal(i) = (gs_data(i, 0) - predict(i)) ^ 2 / sigma2
        Next i

        '閾値の設定
        ReDim altmax(gs_recnumber(0) - 1)
        ReDim blmax(gs_recnumber(0) - 1)
        For i = 0 To gs_recnumber(0) - 1
            altmax(i) = anormal(i)
        Next i
        bubble_sort(gs_recnumber(0), altmax, blmax, 0)
        If rdbRegion1.Checked Then
            object1 = CInt((gs_recnumber(0) - 1) * (1 - Val(txtRegion1.Text)))
            alimit = altmax(object1)
        ElseIf rdbRegion2.Checked Then
            alimit = Val(txtRegion2.Text)
        End If
        Return 0
err_Renamed:
        g_message = "重回帰分析の設定に問題があります。(set_regdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Ridge penalty η chosen by set_ridgedata and added to each explanatory variance.
    ''' </summary>
    Private ita As Double
    ''' <summary>
    ''' Number of PLS components used for the final fit.
    ''' </summary>
    Private maxr As Integer
    ''' <summary>
    ''' PLS weight vectors, one column per component, each of unit length.
    ''' </summary>
    Private umat(,) As Double
    ''' <summary>
    ''' Scores of the standardised reference records on each weight vector.
    ''' </summary>
    Private rdata(,) As Double
    ''' <summary>
    ''' Leave-one-out mean squared error of the standardised target for 1, 2, … components.
    ''' </summary>
    Private eval() As Double
    ''' <summary>
    ''' Correlation between ycv and gs_data column 0, computed in set_PLSdata.
    ''' </summary>
    Private ccorrel As Double

    ''' <summary>
    ''' Ridge regression of gdata column 0 on the other columns. It chooses η by leave-one-out error
    ''' over a grid of steps, then computes coefficients, fit statistics, anomaly scores and alimit
    ''' as set_regdata does. Returns 1 with g_message set when an inversion fails or a runtime error
    ''' occurs.
    ''' </summary>
    Private Function set_ridgedata() As Integer
        'リッジ回帰の分析
        On Error GoTo err_Renamed
        Dim i, j, k, l, botaieta, bestj, object1, err_Renamed As Integer
        Dim y() As Double
        Dim x(,) As Double
        Dim xbar As Double
        Dim ybar() As Double
        Dim dxy(,) As Double
        Dim dxyinv(,) As Double
        Dim det, det2 As Double
        Dim etamin As Double
        Dim etamax As Integer
        Dim etamp As Double
        Dim dxy0(,) As Double
        Dim xdata(,) As Double
        Dim ck(,) As Double
        Dim eta() As Double
        Dim dereta() As Double
        Dim dk As Double
        Dim dum1 As Double
        Dim sigma22, cp, cp2, ect As Double
        Dim altmax() As Double
        Dim blmax() As Integer

        ReDim y(gnrec - 1)
        ReDim x(gnrec - 1, gs_varnumber - 2)
        ReDim ybar(gs_varnumber - 2)
        ReDim dxy(gs_varnumber - 2, gs_varnumber - 2)
        ReDim dxyinv(gs_varnumber - 2, gs_varnumber - 2)
        ReDim beta(gs_varnumber - 1)
        ReDim sbeta(gs_varnumber - 1)

        ReDim dxyinv(gs_varnumber - 2, gs_varnumber - 2)

        '説明変数・目的変数の分離
        For i = 0 To gnrec - 1
            y(i) = gdata(i, 0)
            For j = 0 To gs_varnumber - 2
                x(i, j) = gdata(i, j + 1)
            Next j
        Next i

        '目的変数の平均,説明変数の平均の設定
        xbar = gmean(0)
        For k = 0 To gs_varnumber - 2
            ybar(k) = gmean(k + 1)
        Next k

        '説明変数の分散共分散行列の設定
        For j = 0 To gs_varnumber - 2
            For k = 0 To gs_varnumber - 2
                dxy(j, k) = gvarp(j + 1, k + 1)
            Next k
        Next j

        det = 1
        For k = 0 To gs_varnumber - 2
            det = det * dxy(k, k)
        Next k

        det2 = mat_det(dxy, gs_varnumber - 1)
        mcollinear = det2 / det

        'eta:最大分散/10000 の桁で刻む
        etamin = 0
        For k = 1 To gs_varnumber - 1
            If etamin < gvarp(k, k) Then
                etamin = gvarp(k, k)
            End If
        Next k
        etamin = etamin / 10000
        If etamin <= 0.00005 Then
            etamin = 0.00001
        ElseIf etamin <= 0.0005 Then
            etamin = 0.0001
        ElseIf etamin <= 0.005 Then
            etamin = 0.001
        ElseIf etamin < 0.05 Then
            etamin = 0.01
        ElseIf etamin < 0.5 Then
            etamin = 0.1
        ElseIf etamin < 5 Then
            etamin = 1.0
        ElseIf etamin < 50 Then
            etamin = 10
        ElseIf etamin < 500 Then
            etamin = 100
        Else
            etamin = 1000
        End If

        '最適なηの設定
        etamax = 9999
        ReDim eta(etamax - 1)
        ReDim dxy0(gs_varnumber - 2, gs_varnumber - 2)
        ReDim ck(gs_varnumber - 2, gs_varnumber - 2)
        ReDim xdata(gnrec - 1, gnrec - 1)
        ReDim dereta(gnrec - 1)

        dk = 1.0E+100
        For botaieta = 0 To etamax - 1

            etamp = etamin * (botaieta + 1)

            For j = 0 To gs_varnumber - 2
                For k = 0 To gs_varnumber - 2
                    If j = k Then
                        dxy0(j, k) = dxy(j, k) + etamp
                    Else
                        dxy0(j, k) = dxy(j, k)
                    End If
                Next k
            Next j

            err_Renamed = mat_inv(dxy0, gs_varnumber - 1, dxyinv)
            If err_Renamed = 0 Then
                GoTo err_Renamed
            End If
            ' xdata is the ridge hat matrix on centred data. Dividing by gnrec matches gvarp being
            ' a per-record covariance, so it equals Xc (XcᵀXc + Nη I)⁻¹ Xcᵀ. It is N by N, so each
            ' step costs on the order of N² d² operations.
            For i = 0 To gnrec - 1
                For j = 0 To gnrec - 1
                    xdata(i, j) = 0
                    For k = 0 To gs_varnumber - 2
                        For l = 0 To gs_varnumber - 2
                            xdata(i, j) = xdata(i, j) + (x(i, k) - ybar(k)) * dxyinv(k, l) _
                                          * (x(j, l) - ybar(l)) / gnrec
                        Next l
                    Next k
                Next j
            Next i

            ' dereta(i) is the leave-one-out residual: the ordinary residual of centred y divided
            ' by 1 - h_ii. Its mean square, eta(step), is the selection criterion.
            For i = 0 To gnrec - 1
                dereta(i) = 0
                For j = 0 To gnrec - 1
                    If i = j Then
                        dereta(i) = dereta(i) + (1 - xdata(i, j)) * (y(j) - xbar)
                    Else
                        dereta(i) = dereta(i) - xdata(i, j) * (y(j) - xbar)
                    End If
                Next j
                dereta(i) = dereta(i) / (1 - xdata(i, i))
            Next i

            eta(botaieta) = 0
            For i = 0 To gnrec - 1
                eta(botaieta) = eta(botaieta) + dereta(i) ^ 2
            Next i
            eta(botaieta) = eta(botaieta) / gnrec
            If eta(botaieta) < dk Then
                bestj = botaieta
                dk = eta(botaieta)
                ita = etamp
            End If
            If botaieta > bestj + 50 Then
                Exit For
            End If
        Next botaieta
        ' The final fit adds the chosen η to the diagonal of the explanatory covariance.
        For j = 0 To gs_varnumber - 2
            dxy(j, j) = dxy(j, j) + ita
        Next j
        err_Renamed = mat_inv(dxy, gs_varnumber - 1, ck)
        If err_Renamed = 0 Then
            g_message = "多重共線性があります。(set_ridgedata)"
            Return 1
        End If

        For j = 1 To gs_varnumber - 1
            beta(j) = 0
            For k = 1 To gs_varnumber - 1
                beta(j) = beta(j) + ck(j - 1, k - 1) * gvarp(k, 0)
            Next k
        Next j
        beta(0) = gmean(0)
        For j = 1 To gs_varnumber - 1
            beta(0) = beta(0) - beta(j) * gmean(j)
        Next j

        '標準化係数
        sbeta(0) = 0
        For j = 1 To gs_varnumber - 1
            sbeta(j) = beta(j) * (gvarp(j, j) ^ 0.5) / (gvarp(0, 0) ^ 0.5)
        Next j

        '推定値・分散・重相関係数
        ReDim predict(gnrec - 1)
        sigma22 = 0
        For i = 0 To gnrec - 1
            dum1 = beta(0)
            For j = 1 To gs_varnumber - 1
                dum1 = dum1 + beta(j) * gdata(i, j)
            Next j
            predict(i) = dum1
            sigma22 = sigma22 + (y(i) - predict(i)) ^ 2
        Next i
        sigma22 = sigma22 / gnrec
        dum1 = 0
        For j = 1 To gs_varnumber - 1
            dum1 = dum1 + beta(j) ^ 2
        Next j
        ' sigma2 is the residual mean square plus η times the sum of squared slopes, the penalised
        ' objective, and it is the anomaly-score denominator.
        sigma2 = sigma22 + ita * dum1
        ' mcorrel is the correlation between fitted and observed target over the reference
        ' records, built from means of products.
        cp = 0
        cp2 = 0
        ect = 0
        For i = 0 To gnrec - 1
            cp = cp + predict(i)
            cp2 = cp2 + predict(i) ^ 2
            ect = ect + gdata(i, 0) * predict(i)
        Next i
        cp = cp / gnrec
        cp2 = cp2 / gnrec - cp ^ 2
        ect = ect / gnrec - xbar * cp
        mcorrel = ect / (cp2 * gvarp(0, 0)) ^ 0.5

        '異常度
        ReDim predict(gs_recnumber(0) - 1)
        ReDim anormal(gs_recnumber(0) - 1)
        For i = 0 To gs_recnumber(0) - 1
            predict(i) = beta(0)
            For j = 1 To gs_varnumber - 1
                predict(i) = predict(i) + beta(j) * gs_data(i, j)
            Next j
            anormal(i) = (gs_data(i, 0) - predict(i)) ^ 2 / sigma2
        Next i

        '閾値の設定
        ReDim altmax(gs_recnumber(0) - 1)
        ReDim blmax(gs_recnumber(0) - 1)
        For i = 0 To gs_recnumber(0) - 1
            altmax(i) = anormal(i)
        Next i
        bubble_sort(gs_recnumber(0), altmax, blmax, 0)
        If rdbRegion1.Checked Then
            object1 = CInt((gs_recnumber(0) - 1) * (1 - Val(txtRegion1.Text)))
            alimit = altmax(object1)
        ElseIf rdbRegion2.Checked Then
            alimit = Val(txtRegion2.Text)
        End If
        Return 0
err_Renamed:
        g_message = "リッジ回帰分析の設定に問題があります。(set_ridgedata)"
        Return 1
    End Function

    ''' <summary>
    ''' PLS regression: standardises the reference data, extracts up to d weight vectors by
    ''' deflation, and keeps the component count with the smallest leave-one-out error or the count
    ''' typed in txtPLS. The result is converted to coefficients in original units. It then computes
    ''' fit statistics, r-VIF over component scores, anomaly scores and alimit like the other
    ''' regression routines.
    ''' </summary>
    Private Function set_PLSdata() As Integer
        'PLS回帰分析の設定
        On Error GoTo err_Renamed
        Dim i, j, k, l, r, j0, lk, object1, err_Renamed As Integer
        Dim y() As Double
        Dim xbar, sigy, det, det2, uvec2, dk, ft, cp, cp2, ect As Double
        Dim ybar() As Double
        Dim dxy(,), dxyinv(,) As Double
        Dim xdata0(,), xdata(,), xdata1(,) As Double
        Dim uvec() As Double
        Dim p(,) As Double
        Dim xy(,) As Double
        Dim dereta() As Double
        Dim ycv() As Double
        Dim uk(,), uk2(,) As Double
        Dim p2(), ca() As Double
        Dim px(,) As Double
        Dim dum() As Double
        Dim dum2() As Integer

        ReDim y(gnrec - 1)
        ReDim xdata0(gnrec - 1, gs_varnumber - 2)
        ReDim xdata1(gnrec - 1, gs_varnumber - 2)
        ReDim ybar(gs_varnumber - 2)
        ReDim dxy(gs_varnumber - 2, gs_varnumber - 2)
        ReDim dxyinv(gs_varnumber - 2, gs_varnumber - 2)
        ReDim beta(gs_varnumber - 1)
        ReDim sbeta(gs_varnumber - 1)

        ReDim dxyinv(gs_varnumber - 2, gs_varnumber - 2)
        ReDim xdata(gnrec - 1, gs_varnumber - 2)

        '説明変数・目的変数の分離
        For i = 0 To gnrec - 1
            y(i) = (gdata(i, 0) - gmean(0)) / (gvarp(0, 0) ^ 0.5)
            For j = 0 To gs_varnumber - 2
                xdata0(i, j) = (gdata(i, j + 1) - gmean(j + 1)) / (gvarp(j + 1, j + 1) ^ 0.5)
            Next j
        Next i

        '目的変数の平均,説明変数の平均の設定
        xbar = gmean(0)
        For k = 0 To gs_varnumber - 2
            ybar(k) = gmean(k + 1)
        Next k
        sigy = gvarp(0, 0)

        '説明変数の分散共分散行列の設定
        For j = 0 To gs_varnumber - 2
            For k = 0 To gs_varnumber - 2
                dxy(j, k) = gvarp(j + 1, k + 1)
            Next k
        Next j

        det = 1
        For k = 0 To gs_varnumber - 2
            det = det * dxy(k, k)
        Next k

        det2 = mat_det(dxy, gs_varnumber - 1)
        mcollinear = det2 / det

        ReDim uvec(gnrec - 1)
        ReDim umat(gs_varnumber - 2, gs_varnumber - 2)
        ReDim rdata(gnrec - 1, gs_varnumber - 2)
        ' r counts usable components; it starts at d and drops when a weight or score vector
        ' vanishes.
        r = gs_varnumber - 1
        For i = 0 To gnrec - 1
            For j = 0 To gs_varnumber - 2
                xdata1(i, j) = xdata0(i, j)
            Next j
        Next i
        ' Each pass sets the weight w = X1ᵀy, normalised to unit length, and the score u = X1 w,
        ' also normalised. X1 then loses its projection on u (X1 ← X1 - u uᵀ X1). The last pass
        ' skips scoring and deflation because no further weight follows.
        For j0 = 0 To gs_varnumber - 2
            For j = 0 To gs_varnumber - 2
                umat(j, j0) = 0
                For i = 0 To gnrec - 1
                    umat(j, j0) = umat(j, j0) + xdata1(i, j) * y(i)
                Next i
            Next j
            uvec2 = 0
            For j = 0 To gs_varnumber - 2
                uvec2 = uvec2 + umat(j, j0) ^ 2
            Next j
            ' A zero weight means X1 no longer relates to y, so only the j0 components found so
            ' far are kept.
            If uvec2 = 0 Then
                r = j0
                Exit For
            Else
                For j = 0 To gs_varnumber - 2
                    umat(j, j0) = umat(j, j0) / (uvec2 ^ 0.5)
                Next j
                If j0 = gs_varnumber - 2 Then
                    Exit For
                End If
                For i = 0 To gnrec - 1
                    uvec(i) = 0
                    For j = 0 To gs_varnumber - 2
                        uvec(i) = uvec(i) + xdata1(i, j) * umat(j, j0)
                    Next j
                Next i
                uvec2 = 0
                For i = 0 To gnrec - 1
                    uvec2 = uvec2 + uvec(i) ^ 2
                Next i
                If uvec2 = 0 Then
                    r = j0
                    Exit For
                Else
                    For i = 0 To gnrec - 1
                        uvec(i) = uvec(i) / (uvec2 ^ 0.5)
                    Next i
                    For i = 0 To gnrec - 1
                        For j = 0 To gs_varnumber - 2
                            xdata(i, j) = 0
                            For k = 0 To gnrec - 1
                                xdata(i, j) = xdata(i, j) + uvec(i) * uvec(k) * xdata1(k, j)
                            Next k
                        Next j
                    Next i
                    For i = 0 To gnrec - 1
                        For j = 0 To gs_varnumber - 2
                            xdata1(i, j) = xdata1(i, j) - xdata(i, j)
                        Next j
                    Next i
                End If
            End If
        Next j0
        ' Scores use the undeflated standardised data, rdata = X0 W, and p = rdataᵀ rdata.
        For i = 0 To gnrec - 1
            For j = 0 To gs_varnumber - 2
                rdata(i, j) = 0
                For k = 0 To gs_varnumber - 2
                    rdata(i, j) = rdata(i, j) + xdata0(i, k) * umat(k, j)
                Next k
            Next j
        Next i
        ReDim p(gs_varnumber - 2, gs_varnumber - 2)
        For j = 0 To gs_varnumber - 2
            For k = 0 To gs_varnumber - 2
                p(j, k) = 0
                For i = 0 To gnrec - 1
                    p(j, k) = p(j, k) + rdata(i, j) * rdata(i, k)
                Next i
            Next k
        Next j

        '最良次元を求める
        ReDim xy(gnrec - 1, gnrec - 1)
        ReDim dereta(gnrec - 1)
        ReDim eval(gs_varnumber - 2)
        ReDim ycv(gnrec - 1)
        dk = 1.0E+100
        ' For each lk, fits y on the first lk score columns and computes leave-one-out residuals
        ' through the hat-matrix diagonal, as the ridge routine does; y is already centred, so no
        ' mean is subtracted. A failed inversion stops the search at lk - 1 components.
        For lk = 1 To r
            ReDim uk(lk - 1, lk - 1)
            ReDim uk2(lk - 1, lk - 1)
            For j = 0 To lk - 1
                For k = 0 To lk - 1
                    uk(j, k) = p(j, k)
                Next k
            Next j
            err_Renamed = mat_inv(uk, lk, uk2)
            If err_Renamed = 0 Then
                r = lk - 1
                Exit For
            End If
            For i = 0 To gnrec - 1
                For j = 0 To gnrec - 1
                    xy(i, j) = 0
                    For k = 0 To lk - 1
                        For l = 0 To lk - 1
                            xy(i, j) = xy(i, j) + rdata(i, k) * uk2(k, l) * rdata(j, l)
                        Next l
                    Next k
                Next j
            Next i
            For i = 0 To gnrec - 1
                dereta(i) = 0
                For j = 0 To gnrec - 1
                    If i = j Then
                        dereta(i) = dereta(i) + (1 - xy(i, j)) * y(j)
                    Else
                        dereta(i) = dereta(i) - xy(i, j) * y(j)
                    End If
                Next j
                dereta(i) = dereta(i) / (1 - xy(i, i))
            Next i
            eval(lk - 1) = 0
            For i = 0 To gnrec - 1
                eval(lk - 1) = eval(lk - 1) + dereta(i) ^ 2
            Next i
            eval(lk - 1) = eval(lk - 1) / gnrec
            ' For the best lk so far, ycv stores gs_data column 0 minus the leave-one-out residual
            ' scaled back by the target standard deviation.
            If eval(lk - 1) < dk Then
                maxr = lk
                dk = eval(lk - 1)
                For i = 0 To gnrec - 1
                    ycv(i) = gs_data(i, 0) - dereta(i) * (gvarp(0, 0) ^ 0.5)
                Next i
            End If
        Next lk

        'ccorrel計算(PLS)
        cp = 0
        cp2 = 0
        ect = 0
        For i = 0 To gnrec - 1
            cp = cp + ycv(i)
            cp2 = cp2 + ycv(i) ^ 2
            ect = ect + gs_data(i, 0) * ycv(i)
        Next i
        cp = cp / gnrec
        cp2 = cp2 / gnrec - cp ^ 2
        ect = ect / gnrec - xbar * cp
        ccorrel = ect / ((cp2 * sigy) ^ 0.5)
        ' A typed component count overrides the choice only when it does not exceed r; blank text
        ' keeps the best count.
        If txtPLS.Text <> "" Then
            If Val(txtPLS.Text) <= r Then
                maxr = Val(txtPLS.Text)
            End If
        End If

        'p2の設定
        ReDim uk(maxr - 1, maxr - 1)
        ReDim uk2(maxr - 1, maxr - 1)
        For j = 0 To maxr - 1
            For k = 0 To maxr - 1
                uk(j, k) = p(j, k)
            Next k
        Next j
        err_Renamed = mat_inv(uk, maxr, uk2)
        If err_Renamed = 0 Then
            GoTo err_Renamed
        End If
        ReDim p2(maxr - 1)
        For j = 0 To maxr - 1
            p2(j) = 0
            For i = 0 To gnrec - 1
                p2(j) = p2(j) + rdata(i, j) * y(i)
            Next i
        Next j

        ReDim px(gnrec - 1, maxr - 1)
        ReDim vif(maxr - 1)
        ' r-VIF is computed on the score columns, and only when there are at least two.
        If maxr > 1 Then
            For i = 0 To gnrec - 1
                For j = 0 To maxr - 1
                    px(i, j) = rdata(i, j)
                Next j
            Next i
            err_Renamed = set_vif(gnrec, maxr, px)
            If err_Renamed = 1 Then Return 1
        End If
        ReDim beta(gs_varnumber - 1)
        ReDim sbeta(gs_varnumber - 1)
        ReDim ca(maxr - 1)
        For j = 0 To maxr - 1
            ca(j) = 0
            For k = 0 To maxr - 1
                ca(j) = ca(j) + uk2(j, k) * p2(k)
            Next k
        Next j
        sbeta(0) = 0
        For j = 0 To gs_varnumber - 2
            sbeta(j + 1) = 0
            For k = 0 To maxr - 1
                sbeta(j + 1) = sbeta(j + 1) + umat(j, k) * ca(k)
            Next k
        Next j
        For j = 0 To gs_varnumber - 2
            beta(j + 1) = (sbeta(j + 1) * (sigy ^ 0.5)) / (dxy(j, j) ^ 0.5)
        Next j
        beta(0) = xbar
        For j = 0 To gs_varnumber - 2
            beta(0) = beta(0) - beta(j + 1) * ybar(j)
        Next j

        'predict(),sigma2　anormal()
        ReDim predict(gnrec - 1)
        sigma2 = 0
        For i = 0 To gnrec - 1
            ft = beta(0)
            For j = 1 To gs_varnumber - 1
                ft = ft + beta(j) * gdata(i, j)
            Next j
            predict(i) = ft
            sigma2 = sigma2 + (gdata(i, 0) - predict(i)) ^ 2
        Next i
        sigma2 = sigma2 / gnrec
        cp = 0
        cp2 = 0
        ect = 0
        For i = 0 To gnrec - 1
            cp = cp + predict(i)
            cp2 = cp2 + predict(i) ^ 2
            ect = ect + gdata(i, 0) * predict(i)
        Next i
        cp = cp / gnrec
        cp2 = cp2 / gnrec - cp ^ 2
        ect = ect / gnrec - xbar * cp
        mcorrel = ect / (cp2 * gvarp(0, 0)) ^ 0.5
        ReDim predict(gs_recnumber(0) - 1)
        ReDim anormal(gs_recnumber(0) - 1)
        For i = 0 To gs_recnumber(0) - 1
            predict(i) = beta(0)
            For j = 1 To gs_varnumber - 1
                predict(i) = predict(i) + beta(j) * gs_data(i, j)
            Next j
            anormal(i) = (gs_data(i, 0) - predict(i)) ^ 2 / sigma2
        Next i

        '閾値の設定
        ReDim dum(gs_recnumber(0) - 1)
        ReDim dum2(gs_recnumber(0) - 1)
        For i = 0 To gs_recnumber(0) - 1
            dum(i) = anormal(i)
        Next i
        bubble_sort(gs_recnumber(0), dum, dum2, 0)
        If rdbRegion1.Checked Then
            object1 = CInt((gs_recnumber(0) - 1) * (1 - Val(txtRegion1.Text)))
            alimit = dum(object1)
        ElseIf rdbRegion2.Checked Then
            alimit = Val(txtRegion2.Text)
        End If
        Return 0
err_Renamed:
        g_message = "PLS回帰分析の設定に問題があります。(set_PLSdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Fits least squares and lists observed value, prediction, residual, anomaly score and flag
    ''' for each selected page row; unselected rows keep empty cells.
    ''' </summary>
    Private Sub cmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReg.Click
        '重回帰分析
        Const ntype = 4
        Dim i, j, err_Renamed As Integer

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        '重回帰分析
        err_Renamed = set_regdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"
        g_resgriddata(0, 4) = "異常度"
        g_resgriddata(0, 5) = "判定"
        j = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 1) = gs_data(j, 0)
                g_resgriddata(i + 1, 2) = predict(j)
                g_resgriddata(i + 1, 3) = gs_data(j, 0) - predict(j)
                g_resgriddata(i + 1, 4) = anormal(j)
                ' Flag 1 when the anomaly score exceeds the alimit set by set_regdata.
                If anormal(j) > alimit Then
                    g_resgriddata(i + 1, 5) = 1
                Else
                    g_resgriddata(i + 1, 5) = 0
                End If
                j = j + 1
            End If
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "異常度（重回帰分析）"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.000")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Lists slope, standardised slope and VIF for each explanatory variable, with the intercept in
    ''' the last row and the scalar statistics in row 1, columns 4-7.
    ''' </summary>
    Private Sub cmdStatReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStatReg.Click
        '統計量
        Const ntype = 4
        Dim i, err_Renamed As Integer

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        '重回帰分析
        err_Renamed = set_regdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        g_resgridrow = gs_varnumber
        g_resgridcol = 7
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "VIF"
        g_resgriddata(0, 4) = "残差分散"
        g_resgriddata(0, 5) = "閾値"
        g_resgriddata(0, 6) = "重相関R"
        g_resgriddata(0, 7) = "寄与率R^2"

        ' Row i + 1 describes gs_varname(i + 1), because gs_varname(0) is the target.
        For i = 0 To gs_varnumber - 2
            g_resgriddata(i + 1, 0) = gs_varname(i + 1)
            g_resgriddata(i + 1, 1) = beta(i + 1)
            g_resgriddata(i + 1, 2) = sbeta(i + 1)
            If vif(i) = -1 Then
                g_resgriddata(i + 1, 3) = "∞"
            Else
                g_resgriddata(i + 1, 3) = vif(i)
            End If
        Next i
        g_resgriddata(gs_varnumber, 0) = "切片"
        g_resgriddata(gs_varnumber, 1) = beta(0)
        g_resgriddata(gs_varnumber, 2) = sbeta(0)
        g_resgriddata(gs_varnumber, 3) = ""
        g_resgriddata(1, 4) = sigma2
        g_resgriddata(1, 5) = alimit
        g_resgriddata(1, 6) = mcorrel
        g_resgriddata(1, 7) = mcorrel ^ 2

        g_resgridautodecimal = False
        g_resgridcaption = "統計量（重回帰分析）"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 7, "0.0000")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Same layout as the least-squares residual grid, with predictions and alimit from
    ''' set_ridgedata.
    ''' </summary>
    Private Sub cmdRidge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRidge.Click
        'リッジ回帰の分析
        Const ntype = 4
        Dim i, j, err_Renamed As Integer

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        'リッジ回帰分析
        err_Renamed = set_ridgedata()
        If err_Renamed = 1 Then GoTo err_Renamed

        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"
        g_resgriddata(0, 4) = "異常度"
        g_resgriddata(0, 5) = "判定"
        j = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 1) = gs_data(j, 0)
                g_resgriddata(i + 1, 2) = predict(j)
                g_resgriddata(i + 1, 3) = gs_data(j, 0) - predict(j)
                g_resgriddata(i + 1, 4) = anormal(j)
                If anormal(j) > alimit Then
                    g_resgriddata(i + 1, 5) = 1
                Else
                    g_resgriddata(i + 1, 5) = 0
                End If
                j = j + 1
            End If
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "異常度（リッジ回帰分析）"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.000")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Ridge statistics without a VIF column; the chosen η appears in row 2 beside the multiple
    ''' correlation.
    ''' </summary>
    Private Sub cmdStatRidge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStatRidge.Click
        'リッジ回帰の統計量
        Const ntype = 4
        Dim i, err_Renamed As Integer

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed
        err_Renamed = set_ridgedata()
        If err_Renamed = 1 Then GoTo err_Renamed

        g_resgridrow = gs_varnumber
        g_resgridcol = 6
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "残差分散"
        g_resgriddata(0, 4) = "閾値"
        g_resgriddata(0, 5) = "重相関R"
        g_resgriddata(0, 6) = "寄与率R^2"

        For i = 0 To gs_varnumber - 2
            g_resgriddata(i + 1, 0) = gs_varname(i + 1)
            g_resgriddata(i + 1, 1) = beta(i + 1)
            g_resgriddata(i + 1, 2) = sbeta(i + 1)
        Next i
        g_resgriddata(gs_varnumber, 0) = "切片"
        g_resgriddata(gs_varnumber, 1) = beta(0)
        g_resgriddata(gs_varnumber, 2) = sbeta(0)
        g_resgriddata(1, 3) = sigma2
        g_resgriddata(1, 4) = alimit
        g_resgriddata(1, 5) = mcorrel
        g_resgriddata(1, 6) = mcorrel ^ 2
        g_resgriddata(2, 5) = "最良η"
        g_resgriddata(2, 6) = ita
        g_resgridautodecimal = False
        g_resgridcaption = "統計量（リッジ回帰分析）"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 6, "0.0000")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Residual grid from set_PLSdata results, in the same layout as the least-squares version.
    ''' </summary>
    Private Sub cmdPLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPLS.Click
        'PLS分析
        Const ntype = 4
        Dim i, j, err_Renamed As Integer

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed
        err_Renamed = set_PLSdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"
        g_resgriddata(0, 4) = "異常度"
        g_resgriddata(0, 5) = "判定"
        j = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 1) = gs_data(j, 0)
                g_resgriddata(i + 1, 2) = predict(j)
                g_resgriddata(i + 1, 3) = gs_data(j, 0) - predict(j)
                g_resgriddata(i + 1, 4) = anormal(j)
                If anormal(j) > alimit Then
                    g_resgriddata(i + 1, 5) = 1
                Else
                    g_resgriddata(i + 1, 5) = 0
                End If
                j = j + 1
            End If
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "異常度（PLS回帰分析）"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.000")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' PLS statistics. The r-VIF column lists one value per component in rows 1 to maxr, not one
    ''' per explanatory variable, and row 2 shows the chosen component count.
    ''' </summary>
    Private Sub cmdStatPLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStatPLS.Click
        'PLS回帰の統計量
        Const ntype = 4
        Dim i, j, err_Renamed As Integer

        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        'データ設定
        err_Renamed = stat_makedata(ntype)
        If err_Renamed = 1 Then Exit Sub
        err_Renamed = set_gdata()
        If err_Renamed = 1 Then GoTo err_Renamed
        err_Renamed = set_PLSdata()
        If err_Renamed = 1 Then GoTo err_Renamed

        g_resgridrow = gs_varnumber
        g_resgridcol = 7
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "r-VIF"
        g_resgriddata(0, 4) = "残差分散"
        g_resgriddata(0, 5) = "閾値"
        g_resgriddata(0, 6) = "重相関R"
        g_resgriddata(0, 7) = "寄与率R^2"

        For i = 0 To gs_varnumber - 2
            g_resgriddata(i + 1, 0) = gs_varname(i + 1)
            g_resgriddata(i + 1, 1) = beta(i + 1)
            g_resgriddata(i + 1, 2) = sbeta(i + 1)
        Next i
        g_resgriddata(gs_varnumber, 0) = "切片"
        g_resgriddata(gs_varnumber, 1) = beta(0)
        g_resgriddata(gs_varnumber, 2) = sbeta(0)
        If maxr = 1 Then
            g_resgriddata(i + 1, 3) = ""
        Else
            For j = 0 To maxr - 1
                If vif(j) = -1 Then
                    g_resgriddata(j + 1, 3) = "∞"
                Else
                    g_resgriddata(j + 1, 3) = vif(j)
                End If
            Next j
        End If
        g_resgriddata(1, 4) = sigma2
        g_resgriddata(1, 5) = alimit
        g_resgriddata(1, 6) = mcorrel
        g_resgriddata(1, 7) = mcorrel ^ 2
        g_resgriddata(2, 6) = "最良自由度"
        g_resgriddata(2, 7) = maxr

        g_resgridautodecimal = False
        g_resgridcaption = "統計量（PLS回帰分析）"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 7, "0.0000")
        ' The component count in row 2, column 7 is reformatted without decimals after the general
        ' four-decimal format.
        g_frmResultGrid.set_format(2, 7, 2, 7, "0")
        Return
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
