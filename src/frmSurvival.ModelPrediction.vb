' Computes life predictions from a fitted Weibull regression and passes them to shared result grid
' and graph forms through global arrays. disp_wlife predicts one expected life per record, either
' for the fitted data or for a separate page named in txtPPage; for the fitted data it also adds
' residuals, a correlation R and an observed-versus-predicted scatter plot. disp_glife evaluates
' survival, density or hazard curves over a time grid for each complete row of a page. Both use
' fitted parameters chosen by ndist (beta and aparam, or the mixture arrays mbeta, maparam,
' mgparam and mpparam), which must already be set. Both return 1 with g_message set when they
' fail, and 0 otherwise.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two sources are possible. With txtPPage empty (slct = 0), the records in gs_data are
    ''' predicted and compared with their observed lives. Otherwise (slct = 1), the rows of the page
    ''' numbered in txtPPage are predicted, with predictor columns matched by variable name.
    ''' </summary>
    Private Function disp_wlife() As Integer
        '------------------------------------------------------------------------------------------
        '寿命＋予測表とグラフ
        '------------------------------------------------------------------------------------------
        On Error GoTo err_Renamed

        Dim i, j, k, ich, nj As Integer
        Dim sumdata As Double
        Dim a() As String
        Dim w() As Double
        Dim testdata(,) As Double
        Dim slct As Integer
        Dim ns, nss As Integer
        Dim scod() As Integer
        Dim ScoreSC() As Integer
        Dim nsel, nsele As Integer
        Dim sz As Double
        Dim lz() As Double
        Dim ag() As Double
        Dim r As Double

        ' These default sizes serve slct = 0, and the page branch resizes them to that page's row
        ' count; wpred is not a local array, so its contents remain after the call.
        ReDim a(gs_recnumber(0) - 1)
        ReDim lz(gs_recnumber(0) - 1)
        ReDim ag(ndist - 1)
        ReDim w(0)
        ReDim wpred(0)
        ReDim ScoreSC(0)
        ReDim scod(0)

        ' Column 0 of gs_data is the life and the remaining columns are predictors, so there are
        ' nbvar = gs_varnumber - 1 covariates.
        nbvar = gs_varnumber - 1

        If txtPPage.Text = "" Then
            slct = 0
            nsel = gs_recnumber(0)
            ReDim testdata(gs_recnumber(0) - 1, nbvar - 1)
            ReDim w(gs_recnumber(0) - 1)
            ReDim wpred(gs_recnumber(0) - 1)
            k = g_currentpage
            i = 0
            Do While i <= gs_recnumber(0) - 1
                a(i) = gs_recname1(i)
                ' A life ending in "+" is censored; it gets w = 0 and is left out of R, the
                ' residual comparison and the scatter plot further down.
                If SRight(gs_data(i, 0), 1) <> "+" Then
                    w(i) = CDbl(gs_data(i, 0))
                Else
                    w(i) = 0
                End If
                j = 0
                Do While j <= nbvar - 1
                    testdata(i, j) = gs_data(i, j + 1)
                    j = j + 1
                Loop
                i = i + 1
            Loop
        Else
            slct = 1
            ' The page number is typed 1-based and stored 0-based, so an entry of 3 selects page
            ' index 2.
            k = CInt(VB.Val(txtPPage.Text) - 1)
            ns = g_rownumber(k)
            ReDim scod(nbvar - 1)
            ReDim ScoreSC(g_rownumber(k) - 1)
            ReDim testdata(g_rownumber(k), nbvar - 1)
            ReDim w(g_rownumber(k) - 1)
            ReDim wpred(g_rownumber(k) - 1)
            ReDim a(g_rownumber(k) - 1)
            ReDim lz(g_rownumber(k) - 1)
            nss = 0
            ' scod maps covariate j-1 to the column on page k whose header equals gs_varname(j);
            ' only the first matching column is used, so nss counts covariates found, not columns.
            For j = 1 To gs_varnumber - 1
                For i = 1 To g_colnumber(k)
                    If gs_varname(j) = g_grid(k, 0, i) Then
                        scod(j - 1) = i
                        nss = nss + 1
                        Exit For
                    End If
                Next
            Next
            ' Every model variable must appear on the prediction page; one missing name stops the
            ' function before any array is filled.
            If nss < gs_varnumber - 1 Then
                g_message = "予測用ページの変数名が一致しません。(disp_wlife)"
                disp_wlife = 1
                Exit Function
            End If

            ' Rows with any blank covariate are flagged ScoreSC = 0 and skipped, so complete rows
            ' are packed into a, testdata and wpred at index nsele, not at their page row index.
            nsele = 0
            For i = 0 To g_rownumber(k) - 1
                ich = 0
                For j = 0 To nbvar - 1
                    If g_grid(k, i + 1, scod(j)) = "" Then
                        ich = 1
                    End If
                Next
                If ich = 0 Then
                    ScoreSC(i) = 1
                    a(nsele) = g_grid(k, i + 1, 0)
                    For j = 0 To nbvar - 1
                        testdata(nsele, j) = g_grid(k, i + 1, scod(j))
                    Next
                    nsele = nsele + 1
                Else
                    ScoreSC(i) = 0
                End If
            Next
            nsel = ns
        End If

        ' For a single Weibull, the linear predictor is beta(0) plus the weighted covariates, and
        ' the prediction is gamma2(1 + 1/aparam) times exp(-sumdata/aparam). Example: sumdata = 2
        ' and aparam = 2 give lz = exp(-1) ≈ 0.368, so wpred = ag(0) × 0.368.
        If ndist = 1 Then
            ag(0) = gamma2(1 + 1 / aparam)
            For i = 0 To nsel - 1
                sumdata = beta(0)
                For j = 0 To nbvar - 1
                    sumdata = sumdata + testdata(i, j) * beta(j + 1)
                Next
                lz(i) = Math.Exp(-sumdata / aparam)
                wpred(i) = ag(0) * lz(i)
            Next
        Else
            ' For a mixture, mbeta has no intercept; each component l adds its own shift
            ' mgparam(l) and shape maparam(l), and the component predictions are weighted by
            ' mpparam(l) and summed.
            If ndist >= 2 Then
                For j = 0 To ndist - 1
                    ag(j) = gamma2(1 + 1 / maparam(j))
                Next
                '２変量ワイブル
                For i = 0 To nsel - 1
                    sumdata = 0
                    For j = 0 To nbvar - 1
                        sumdata = sumdata + testdata(i, j) * mbeta(j)
                    Next
                    wpred(i) = 0
                    For j = 0 To ndist - 1
                        wpred(i) = wpred(i) + mpparam(j) * Math.Exp(-(sumdata + mgparam(j)) / maparam(j)) * ag(j)
                    Next
                Next
            End If
        End If

        ' R is the Pearson correlation over uncensored records only, built from population
        ' moments: covariance divided by the square root of both variances. nss is recounted here
        ' as the number of uncensored records, and the scatter plot uses it later as its row
        ' count.
        If slct = 0 Then
            '相関係数  寿命と寿命予想との相関係数
            nss = 0
            For i = 0 To gs_recnumber(0) - 1
                If SRight(gs_data(i, 0), 1) <> "+" Then
                    nss = nss + 1
                End If
            Next
            Dim ssum As Double = 0
            Dim ssum1 As Double = 0
            For i = 0 To gs_recnumber(0) - 1
                If SRight(gs_data(i, 0), 1) <> "+" Then
                    ssum = ssum + w(i)
                    ssum1 = ssum1 + wpred(i)
                End If
            Next
            Dim ave As Double = ssum / nss
            Dim ave1 As Double = ssum1 / nss
            ssum = 0
            ssum1 = 0
            Dim ssum2 As Double = 0
            For i = 0 To gs_recnumber(0) - 1
                If SRight(gs_data(i, 0), 1) <> "+" Then
                    ssum = ssum + w(i) ^ 2
                    ssum1 = ssum1 + (wpred(i)) ^ 2
                    ssum2 = ssum2 + w(i) * wpred(i)
                End If
            Next
            ssum = ssum / nss - ave ^ 2
            ssum1 = ssum1 / nss - ave1 ^ 2
            ssum2 = ssum2 / nss - ave * ave1
            r = ssum2 / ((ssum * ssum1) ^ 0.5)
        End If

        If slct = 0 Then
            ' The grid gets one row per row of the current page, plus a header row and a final row
            ' holding R and R^2.
            g_resgridrow = g_rownumber(0) + 1
            g_resgridcol = 3
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "寿命"
            g_resgriddata(0, 2) = "寿命予測"
            g_resgriddata(0, 3) = "残差"
            nj = 0
            For i = 0 To g_rownumber(0) - 1
                ' Rows with g_varselect = 1 take the next packed entry nj from a, w and wpred, so
                ' the order of gs_data must follow the selected rows of the current page. Other
                ' rows show only their name and observed life.
                If g_varselect(i) = 1 Then
                    g_resgriddata(i + 1, 0) = a(nj)
                    g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
                    g_resgriddata(i + 1, 2) = wpred(nj)
                    ' The residual is observed minus predicted; a censored record has w = 0, so
                    ' its residual is -wpred.
                    g_resgriddata(i + 1, 3) = VB.Val(w(nj) - wpred(nj))
                    nj = nj + 1
                Else
                    g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                    g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                End If
            Next
            g_resgriddata(g_rownumber(0) + 1, 0) = "R"
            g_resgriddata(g_rownumber(0) + 1, 1) = Format(r, "0.000")
            g_resgriddata(g_rownumber(0) + 1, 2) = "R^2"
            g_resgriddata(g_rownumber(0) + 1, 3) = Format(r ^ 2, "0.000")
        Else
            ' In page mode, the grid repeats each row's covariates followed by the prediction;
            ' incomplete rows show their raw cells and an empty prediction.
            g_resgridrow = g_rownumber(k)
            g_resgridcol = nbvar + 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For j = 0 To nbvar - 1
                g_resgriddata(0, j + 1) = gs_varname(j + 1)
            Next
            g_resgriddata(0, nbvar + 1) = "寿命予測"
            nj = 0
            For i = 0 To g_rownumber(k) - 1
                g_resgriddata(i + 1, 0) = g_grid(k, i + 1, 0)
                ' The same ScoreSC flags as the packing step keep nj aligned with the compacted
                ' testdata and wpred.
                If ScoreSC(i) = 1 Then
                    For j = 0 To nbvar - 1
                        g_resgriddata(i + 1, j + 1) = testdata(nj, j)
                    Next
                    g_resgriddata(i + 1, nbvar + 1) = wpred(nj)
                    nj = nj + 1
                Else
                    For j = 0 To nbvar - 1
                        g_resgriddata(i + 1, j + 1) = g_grid(k, i + 1, scod(j))
                    Next
                    g_resgriddata(i + 1, nbvar + 1) = ""
                End If
            Next
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "Weibull寿命予測"
        ' Any earlier result form is disposed before a new one replaces it, so g_frmResultGrid
        ' holds only the latest grid.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        If slct = 0 Then
            ' The bounds stop one row short of g_resgridrow, the row whose R and R^2 are already
            ' text from Format.
            g_frmResultGrid.set_format(1, 2, g_resgridrow - 1, 3, "0.000")
        Else
            g_frmResultGrid.set_format(1, g_resgridcol, g_resgridrow, g_resgridcol, "0.000")
        End If

        ' The scatter plot is drawn only for fitted data. It has one row per uncensored record, in
        ' gs_data order, with the predicted value in column 1 and the observed value in column 2.
        If slct = 0 Then
            g_resgraphcaption = "散布図（実測値／予測値）"
            g_graphtype = 1
            g_resgraphrow = nss
            g_resgraphcol = 2
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            g_resgraphdata(0, 1) = "予測値"
            g_resgraphdata(0, 2) = "実測値"
            nj = 0
            For i = 0 To gs_recnumber(0) - 1
                If SRight(gs_data(i, 0), 1) <> "+" Then
                    g_resgraphdata(nj + 1, 0) = a(i)
                    g_resgraphdata(nj + 1, 1) = wpred(i)
                    g_resgraphdata(nj + 1, 2) = w(i)
                    nj = nj + 1
                End If
            Next
            If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
            g_frmResultGraph = New frmResultGraph
        End If

        Exit Function

' Any runtime error in the function lands here; the caller sees 1 and the message in g_message.
err_Renamed:
        g_message = "寿命予測の表示に問題があります。(disp_wlife)"
        disp_wlife = 1
    End Function

    ''' <summary>
    ''' mode selects the curve: 0 survival, 1 density, 2 hazard. Unlike disp_wlife, this always
    ''' reads a page: the current page when txtPPage is empty, otherwise the numbered page.
    ''' </summary>
    Private Function disp_glife(ByVal mode As Integer) As Integer
        '-----------------------------------------------------------------------------
        '条件付信頼度の表示
        '-----------------------------------------------------------------------------
        On Error GoTo err_Renamed

        Dim i, j, k, l, ich, nj As Integer
        Dim slct As Integer
        Dim ns, nss As Integer
        Dim scod() As Integer
        Dim nsel, nsele As Integer
        Dim sumdata As Double
        Dim lz() As Double
        Dim sz As Double
        Dim a() As String
        Dim w() As Double
        Dim ud(,) As Double
        Dim testdata(,) As Double
        Dim ag() As Double

        ReDim a(gs_recnumber(0) - 1)
        ReDim w(gs_recnumber(0) - 1)
        ReDim ag(ndist - 1)
        ReDim wpred(gs_recnumber(0) - 1)
        ReDim lz(gs_recnumber(0) - 1)

        If txtPPage.Text = "" Then
            k = g_currentpage
        Else
            k = CInt(VB.Val(txtPPage.Text) - 1)
        End If
        nbvar = gs_varnumber - 1
        ReDim scod(nbvar - 1)
        nss = 0
        For j = 1 To gs_varnumber - 1
            For i = 1 To g_colnumber(k)
                If gs_varname(j) = g_grid(k, 0, i) Then
                    scod(j - 1) = i
                    nss = nss + 1
                    Exit For
                End If
            Next
        Next

        If nss < gs_varnumber - 1 Then
            g_message = "予測用ページの変数名が一致しません。(disp_glife)"
            disp_glife = 1
            Exit Function
        End If
        ' As in disp_wlife, only rows with every covariate filled are packed, and ie = nsele
        ' becomes the number of curves.
        ReDim testdata(g_rownumber(k), nbvar - 1)
        ReDim a(g_rownumber(k) - 1)

        nsele = 0
        For i = 0 To g_rownumber(k) - 1
            ich = 0
            For j = 0 To nbvar - 1
                If g_grid(k, i + 1, scod(j)) = "" Then
                    ich = 1
                End If
            Next
            If ich = 0 Then
                a(nsele) = g_grid(k, i + 1, 0)
                For j = 0 To nbvar - 1
                    testdata(nsele, j) = g_grid(k, i + 1, scod(j))
                Next
                nsele = nsele + 1
            End If
        Next

        Dim t, ttt, dt As Double
        Dim ngdiv, igdiv, ie As Integer
        Dim aa1 As Double
        Dim tt As Double
        ' Each curve is sampled at igdiv + 1 = 101 evenly spaced times from 0 to ttt. Example: ttt
        ' = 50 gives a step aa1 = 0.5 and times 0, 0.5, …, 50.
        igdiv = 100
        ie = nsele

        Dim gwaru As Double = 1.1

        '描画するデータを作成する
        'ウィンドウ　スケール決定
        Call stat_scale(0, maxt * gwaru)
        ' The time scale produced for 1.1 × maxt is copied to locals here, because the second
        ' stat_scale call later sets the value axis.
        t = gs_init
        ttt = gs_end
        dt = gs_div
        ngdiv = gs_ndiv
        aa1 = ttt / igdiv
        ReDim ud(igdiv, ie - 1)
        Dim sd As Double
        ' This form multiplies t^aparam by exp(sumdata): S(t) = exp(-t^a·e^lp), density
        ' a·t^(a-1)·e^lp·S(t), and hazard a·t^(a-1)·e^lp. sd tracks the largest value over all
        ' curves.
        If ndist = 1 Then

            For i = 0 To ie - 1
                sumdata = beta(0)
                For j = 0 To nbvar - 1
                    sumdata = sumdata + testdata(i, j) * beta(j + 1)
                Next
                If mode = 0 Then
                    '生存
                    For nj = 0 To igdiv
                        tt = aa1 * nj
                        ud(nj, i) = Math.Exp(-tt ^ aparam * Math.Exp(sumdata))
                        If ud(nj, i) > sd Then sd = ud(nj, i)
                    Next
                ElseIf mode = 1 Then
                    '密度
                    For nj = 0 To igdiv
                        tt = aa1 * nj
                        ' With aparam below 1, tt ^ (aparam - 1) is infinite at tt = 0, so the
                        ' first density and hazard point is infinite and is kept out of sd.
                        ud(nj, i) = aparam * tt ^ (aparam - 1) * Math.Exp(sumdata) * Math.Exp(-tt ^ aparam * Math.Exp(sumdata))
                        If ud(nj, i) > sd AndAlso Not Double.IsInfinity(ud(nj, i)) Then sd = ud(nj, i)
                    Next
                ElseIf mode = 2 Then
                    'ハザード
                    For nj = 0 To igdiv
                        tt = aa1 * nj
                        ud(nj, i) = aparam * tt ^ (aparam - 1) * Math.Exp(sumdata)
                        If ud(nj, i) > sd AndAlso Not Double.IsInfinity(ud(nj, i)) Then sd = ud(nj, i)
                    Next
                End If
            Next
        Else

            For i = 0 To ie - 1
                sumdata = 0
                For j = 0 To nbvar - 1
                    sumdata = sumdata + testdata(i, j) * mbeta(j)
                Next
                ' For the mixture, survival and density are the mpparam-weighted sums of the
                ' component terms. The hazard is the total density divided by the total survival,
                ' not a sum of component hazards.
                For nj = 0 To igdiv
                    tt = aa1 * nj
                    If mode = 0 Then
                        '生存
                        ud(nj, i) = 0
                        For l = 0 To ndist - 1
                            ud(nj, i) = ud(nj, i) + mpparam(l) * Math.Exp(-tt ^ maparam(l) * Math.Exp(sumdata + mgparam(l)))
                            If ud(nj, i) > sd Then sd = ud(nj, i)
                        Next
                    ElseIf mode = 1 Then
                        '密度
                        ud(nj, i) = 0
                        For l = 0 To ndist - 1
                            ud(nj, i) = ud(nj, i) + mpparam(l) * maparam(l) * tt ^ (maparam(l) - 1) * Math.Exp(sumdata + mgparam(l)) * Math.Exp(-tt ^ maparam(l) * Math.Exp(sumdata + mgparam(l)))
                            If ud(nj, i) > sd AndAlso Not Double.IsInfinity(ud(nj, i)) Then sd = ud(nj, i)
                        Next
                    ElseIf mode = 2 Then
                        'ハザ－ド
                        Dim tp As Double
                        Dim tq As Double
                        tp = 0
                        For l = 0 To ndist - 1
                            tp = tp + mpparam(l) * Math.Exp(-tt ^ maparam(l) * Math.Exp(sumdata + mgparam(l)))
                        Next
                        tq = 0
                        For l = 0 To ndist - 1
                            tq = tq + mpparam(l) * maparam(l) * tt ^ (maparam(l) - 1) * Math.Exp(sumdata + mgparam(l)) * Math.Exp(-tt ^ maparam(l) * Math.Exp(sumdata + mgparam(l)))
                        Next
                        ud(nj, i) = tq / tp
                        If ud(nj, i) > sd AndAlso Not Double.IsInfinity(ud(nj, i)) Then sd = ud(nj, i)
                    End If
                Next
            Next
        End If
        ' The y axis is scaled from 0 to the largest finite curve value found above.
        Call stat_scale(0, sd)

        ' Even slots hold the time axis copied before rescaling; odd slots read gs_end and gs_div
        ' again, which now come from the second stat_scale call for the value axis.
        g_double(0) = t
        g_double(2) = ttt
        g_double(4) = dt
        g_double(6) = t
        g_double(1) = 0
        g_double(3) = gs_end
        g_double(5) = gs_div
        g_resgraphcaption = "生存関数グラフ"
        g_graphtype = 11
        g_resgraphrow = igdiv + 1
        g_resgraphcol = ie
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        ' Header cells name each curve by its row label, column 0 holds the sample times, and cell
        ' (i, j) is curve j-1 at time (i-1)·aa1.
        For j = 1 To g_resgraphcol
            g_resgraphdata(0, j) = a(j - 1)
        Next
        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = (i - 1) * aa1
        Next
        For i = 1 To g_resgraphrow
            For j = 1 To g_resgraphcol
                g_resgraphdata(i, j) = ud(i - 1, j - 1)
            Next
        Next
        gs_axismode = 0
        ' The graph form is recreated after every global it draws from has been filled, and its
        ' display options are set before pctGraph is refreshed.
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_subaxis = 1
        g_frmResultGraph.divcolor = 1
        g_frmResultGraph.graph_notes = 0
        g_frmResultGraph.pctGraph.Refresh()

        Exit Function

' Any runtime error while building the curves returns 1 with this message.
err_Renamed:
        g_message = "生存関数の描画に問題があります。(disp_glife)"
        disp_glife = 1

    End Function
End Class
