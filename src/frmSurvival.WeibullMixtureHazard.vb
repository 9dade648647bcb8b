' Fits a mixture Weibull proportional hazards model to the records in Stat.gs_data, and also runs
' and displays a single Weibull proportional hazards fit, sharing state with the rest of
' frmSurvival through form-level fields. mwHazard alternates two steps. It updates each record's
' component weights and the mixing proportions. It then takes a Newton-Raphson step on the shape,
' intercept and covariate coefficients. After convergence it leaves estimates, variances and
' probabilities in the m-prefixed arrays and a fit correlation in wcorrel. cmdWHazard_Click chains
' stat_makedata, set_KMtable and WeibullHazard, and any step returning 1 aborts it. It then fills
' g_resgriddata and rebuilds g_frmResultGrid.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class frmSurvival
	Inherits System.Windows.Forms.Form

	'----混合分布関連
	'混合ワイブル分布

    Private Function mwHazard() As Integer

        '混合Weibull比例ハザードモデル
        On Error GoTo ErrorHandler

        ' Column 0 of gs_data holds the survival time and the remaining columns hold covariates,
        ' so nbvar excludes the time column. ndist is read with Val, so non-numeric text gives 0
        ' components.
        nbvar = Stat.gs_varnumber - 1
        ndist = Val(txtMix2.Text)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim iteration As Integer
        Dim loopcnt As Integer
        Dim lday() As Double
        Dim lindex() As Integer

        Dim xd(,) As Double
        Dim dd() As Double
        ' Parameter vector layout: a at 0..ndist-1, g at ndist..2*ndist-1, then the coefficients.
        ' For example, ndist=2 and nbvar=3 give k=7, with a in x(0..1), g in x(2..3) and ba in
        ' x(4..6).
        k = 2 * ndist + nbvar '総パラメータ数
        ReDim lindex(Stat.gs_recnumber(0) - 1)
        ReDim lday(Stat.gs_recnumber(0) - 1)
        ReDim xd(Stat.gs_recnumber(0) - 1, Stat.gs_varnumber - 2)

        For i = 0 To Stat.gs_recnumber(0) - 1
            ' A trailing "+" marks a censored time: lindex is 1 for censored and 0 for observed.
            ' All later formulas use lindex as a 0/1 multiplier.
            If SRight(Stat.gs_data(i, 0), 1) = "+" Then
                lindex(i) = 1
                ' The "+" is stripped before conversion, so "12+" yields 12, and lday becomes log
                ' 12 ≈ 2.4849. Times must be positive for the log to be finite.
                lday(i) = Val(SLeft(Stat.gs_data(i, 0), Len(CStr(Stat.gs_data(i, 0))) - 1))
                lday(i) = Math.Log(lday(i))
                For j = 0 To nbvar - 1
                    xd(i, j) = Stat.gs_data(i, j + 1)
                Next
            Else
                lindex(i) = 0
                lday(i) = Stat.gs_data(i, 0)
                lday(i) = Math.Log(lday(i))
                For j = 0 To nbvar - 1
                    xd(i, j) = Stat.gs_data(i, j + 1)
                Next
            End If
        Next

        ' Exp undoes the stored log, so maxt ends as the largest raw time across censored and
        ' observed records.
        maxt = 0
        For i = 0 To Stat.gs_recnumber(0) - 1
            If Math.Exp(lday(i)) > maxt Then
                maxt = Math.Exp(lday(i))
            End If
        Next i

        Dim q() As Double
        Dim a() As Double
        Dim g() As Double
        Dim ba() As Double
        Dim hq() As Double
        Dim ha() As Double
        Dim hb() As Double
        Dim p(,) As Double

        Dim x() As Double
        Dim y() As Double

        Dim ha1(,) As Double
        Dim diag(,) As Double
        Dim diff As Double
        Dim daiji As Double
        Dim eps As Double

        ReDim q(ndist - 1)
        ReDim a(ndist - 1)
        ReDim g(ndist - 1)
        ReDim ba(nbvar - 1)

        ReDim hq(ndist - 1)
        ReDim ha(ndist - 1)
        ReDim hb(nbvar - 1)

        ReDim p(Stat.gs_recnumber(0) - 1, ndist - 1)

        ReDim x(k - 1)
        ReDim y(k - 1)
        ReDim ha1(k - 1, k - 1)
        ReDim diag(k - 1, k - 1)
        ReDim dd(Stat.gs_recnumber(0) - 1)

        ' Starting values: equal proportions, shapes 0.5, 0.51, … slightly spread so components
        ' are not identical, and intercepts 1.
        For i = 0 To ndist - 1
            q(i) = 1 / ndist
            a(i) = 0.5 + 0.01 * i
            g(i) = 1
        Next i
        For j = 0 To nbvar - 1
            daiji = 0
            For i = 0 To Stat.gs_recnumber(0) - 1
                daiji = daiji + xd(i, j)
            Next i
            ' Each coefficient starts at the reciprocal of its covariate's column sum.
            ba(j) = 1 / daiji
        Next j

        ' At most 5000 passes. The fit stops once no a, g or ba value moves by 1e-4 or more.
        iteration = 5000
        eps = 0.0001

        For loopcnt = 0 To iteration - 1

            ' Snapshot of the current a, g and ba for the convergence test: hq holds a, ha holds
            ' g, hb holds ba.
            For i = 0 To ndist - 1
                hq(i) = a(i)
                ha(i) = g(i)
            Next i
            For j = 0 To nbvar - 1
                hb(j) = ba(j)
            Next j

            '-------------------------------------------------------------------
            '説明変数の線形和の計算
            For i = 0 To Stat.gs_recnumber(0) - 1
                ' dd is the covariate linear predictor shared by all components; each component
                ' adds its own g(j).
                dd(i) = 0
                For j = 0 To nbvar - 1
                    dd(i) = dd(i) + xd(i, j) * ba(j)
                Next j
            Next i

            'パラメータ変更用の係数計算
            For i = 0 To Stat.gs_recnumber(0) - 1
                ' For an observed record, the weight of component j is q(j) times that component's
                ' Weibull density at the time, divided by the mixture total. Each row of p
                ' therefore sums to 1.
                If lindex(i) = 0 Then
                    daiji = 0
                    For j = 0 To ndist - 1
                        daiji = daiji + q(j) * a(j) * Math.Exp((a(j) - 1) * lday(i) + dd(i) + g(j)) * Math.Exp(-Math.Exp(a(j) * lday(i) + dd(i) + g(j)))
                    Next j
                    For j = 0 To ndist - 1
                        p(i, j) = q(j) * a(j) * Math.Exp((a(j) - 1) * lday(i) + dd(i) + g(j)) * Math.Exp(-Math.Exp(a(j) * lday(i) + dd(i) + g(j))) / daiji
                    Next j
                ElseIf lindex(i) = 1 Then
                    ' For a censored record, the survival term exp(-exp(a·log t + dd + g))
                    ' replaces the density.
                    daiji = 0
                    For j = 0 To ndist - 1
                        daiji = daiji + q(j) * Math.Exp(-Math.Exp(a(j) * lday(i) + dd(i) + g(j)))
                    Next j
                    For j = 0 To ndist - 1
                        p(i, j) = q(j) * Math.Exp(-Math.Exp(a(j) * lday(i) + dd(i) + g(j))) / daiji
                    Next j
                End If
            Next i
            'パラメータの計算(qの計算)
            For j = 0 To ndist - 1
                daiji = 0
                For i = 0 To Stat.gs_recnumber(0) - 1
                    daiji = daiji + p(i, j)
                Next i
                ' The new mixing proportion is the mean weight of the component over all records.
                ' For example, a column sum of 1.2 over 4 records gives q = 0.3.
                q(j) = daiji / Stat.gs_recnumber(0)
            Next j
            '-------------------------------------------------------------------

            'Newton-Raphson法での推定
            For j = 0 To ndist - 1 '2016/04/26 この部分を追加
                ' x is loaded with the current values so the Newton step below can be added to it
                ' in place.
                x(j) = a(j)
                x(ndist + j) = g(j)
            Next
            For j = 0 To nbvar - 1
                x(2 * ndist + j) = ba(j)
            Next

            '    2016/04/26 この部分を修正
            For j = 0 To ndist - 1
                y(j) = 0
                y(ndist + j) = 0
                For i = 0 To Stat.gs_recnumber(0) - 1
                    ' Weighted score for the shape: observed records contribute 1/a + log t, and
                    ' every record subtracts log t times the cumulative hazard exp(a·log t + dd +
                    ' g).
                    y(j) = y(j) + p(i, j) * ((1 - lindex(i)) * (1 / a(j) + lday(i)) - lday(i) * Math.Exp(a(j) * lday(i) + dd(i) + g(j)))
                    ' Score for the intercept g(j): the observed indicator minus the cumulative
                    ' hazard, weighted by p.
                    y(ndist + j) = y(ndist + j) + p(i, j) * (1 - lindex(i) - Math.Exp(a(j) * lday(i) + dd(i) + g(j)))
                Next i
            Next j
            For j = 0 To nbvar - 1
                y(2 * ndist + j) = 0
                For l = 0 To ndist - 1
                    For i = 0 To Stat.gs_recnumber(0) - 1
                        ' Coefficients are common to all components, so their score sums over
                        ' every component l as well as every record.
                        y(2 * ndist + j) = y(2 * ndist + j) + p(i, l) * ((1 - lindex(i)) * xd(i, j) - xd(i, j) * Math.Exp(a(l) * lday(i) + dd(i) + g(l)))
                    Next i
                Next l
            Next j

            'D2aq---------------------------------------------------------------------------------------------------------------
            For l = 0 To ndist - 1
                For m = 0 To ndist - 1
                    ' ha1 holds the negated second derivatives, so it is the observed information
                    ' matrix. Parameters of different components have no cross terms, so only l =
                    ' m blocks are non-zero.
                    If l = m Then
                        ha1(l, m) = 0
                        ha1(l, ndist + m) = 0
                        ha1(ndist + m, l) = 0
                        ha1(ndist + l, ndist + m) = 0

                        For i = 0 To Stat.gs_recnumber(0) - 1
                            'D2aa
                            ha1(l, m) = ha1(l, m) + p(i, l) * ((1 - lindex(i)) / a(l) ^ 2 + (lday(i)) ^ 2 * Math.Exp(a(l) * lday(i) + dd(i) + g(l)))

                            'D2ag
                            ha1(l, ndist + m) = ha1(l, ndist + m) + p(i, l) * lday(i) * Math.Exp(a(l) * lday(i) + dd(i) + g(l))

                            'D2ga
                            ha1(ndist + m, l) = ha1(ndist + m, l) + p(i, l) * lday(i) * Math.Exp(a(l) * lday(i) + dd(i) + g(l))

                            'D2gg
                            ha1(ndist + l, ndist + m) = ha1(ndist + l, ndist + m) + p(i, l) * Math.Exp(a(l) * lday(i) + dd(i) + g(l))
                        Next
                    Else
                        ' Cross-component entries of the a and g blocks are set to zero
                        ' explicitly, because ha1 is reused across iterations.
                        ha1(l, m) = 0
                        ha1(l, ndist + m) = 0
                        ha1(ndist + m, l) = 0
                        ha1(ndist + l, ndist + m) = 0

                    End If
                Next
            Next

            'D2ab, D2bq( z(j).lは0である。)
            '        D2ab-------------------------------------------------------------------------------------------------------------
            For l = 0 To ndist - 1
                For m = 0 To nbvar - 1
                    ' Cross terms between a component's shape or intercept and each coefficient
                    ' are filled symmetrically in both triangles.
                    ha1(l, 2 * ndist + m) = 0
                    ha1(2 * ndist + m, l) = 0
                    ha1(ndist + l, 2 * ndist + m) = 0
                    ha1(2 * ndist + m, ndist + l) = 0
                    For i = 0 To Stat.gs_recnumber(0) - 1
                        'D2ab
                        ha1(l, 2 * ndist + m) = ha1(l, 2 * ndist + m) + p(i, l) * lday(i) * xd(i, m) * Math.Exp(a(l) * lday(i) + dd(i) + g(l))
                        'D2ba
                        ha1(2 * ndist + m, l) = ha1(2 * ndist + m, l) + p(i, l) * lday(i) * xd(i, m) * Math.Exp(a(l) * lday(i) + dd(i) + g(l))

                        'D2gb
                        ha1(ndist + l, 2 * ndist + m) = ha1(ndist + l, 2 * ndist + m) + p(i, l) * xd(i, m) * Math.Exp(a(l) * lday(i) + dd(i) + g(l))
                        'D2bg
                        ha1(2 * ndist + m, ndist + l) = ha1(2 * ndist + m, ndist + l) + p(i, l) * xd(i, m) * Math.Exp(a(l) * lday(i) + dd(i) + g(l))
                    Next
                Next
            Next

            'D2bb-------------------------------------------------------------------------------------------------------------
            For l = 0 To nbvar - 1
                For m = 0 To nbvar - 1
                    ' The coefficient block sums over all components, matching the score.
                    ha1(2 * ndist + l, 2 * ndist + m) = 0
                    For j = 0 To ndist - 1
                        For i = 0 To Stat.gs_recnumber(0) - 1
                            'D2bb
                            ha1(2 * ndist + l, 2 * ndist + m) = ha1(2 * ndist + l, 2 * ndist + m) + p(i, j) * xd(i, l) * xd(i, m) * Math.Exp(a(j) * lday(i) + dd(i) + g(j))
                        Next
                    Next
                Next
            Next
            '-----------------------------------------------------------
            daiji = mat_inv(ha1, k, diag)
            ' mat_inv returning 0 is treated as failure (for example a singular matrix), and the
            ' function exits with 1.
            If daiji = 0 Then GoTo ErrorHandler

            For l = 0 To k - 1
                For m = 0 To k - 1
                    ' Adding inverse(information)·score is the Newton-Raphson update, since the
                    ' information is the negated Hessian. diag is kept and its diagonal is later
                    ' used as the variances.
                    x(l) = x(l) + diag(l, m) * y(m)
                Next
            Next
            For j = 0 To ndist - 1 '2016/04/26 この部分を追加
                a(j) = x(j)
                g(j) = x(ndist + j)
            Next
            For j = 0 To nbvar - 1
                ba(j) = x(2 * ndist + j)
            Next

            '収束の判定
            diff = 0
            ' diff becomes the largest absolute change among a, g and ba. The proportions q are
            ' not part of this test.
            For j = 0 To ndist - 1 '2016/04/26 この部分を追加
                daiji = Math.Abs(a(j) - hq(j))
                If daiji > diff Then diff = daiji
                daiji = Math.Abs(g(j) - ha(j))
                If daiji > diff Then diff = daiji
            Next
            For j = 0 To nbvar - 1
                daiji = Math.Abs(ba(j) - hb(j))
                If daiji > diff Then diff = daiji
            Next

            ' Exit For keeps loopcnt below iteration, which is what the check after the loop
            ' relies on.
            If diff < eps Then
                Exit For
            End If

        Next loopcnt

        ' When all passes run without converging, loopcnt equals iteration. Control then falls
        ' through to ErrorHandler and the function returns 1.
        If loopcnt < iteration Then

            ReDim mpparam(ndist - 1)
            ReDim mbeta(nbvar - 1)
            ReDim mbvar(nbvar - 1)
            ReDim mbprob(nbvar - 1)
            ReDim maparam(ndist - 1)
            ReDim mavar(ndist - 1)
            ReDim mgparam(ndist - 1)
            ReDim mgvar(ndist - 1)
            ReDim maprob(ndist - 1)
            ReDim mgprob(ndist - 1)

            For j = 0 To ndist - 1
                mpparam(j) = q(j)
                maparam(j) = a(j)
                ' Variances come from the inverse information of the final pass. Each estimate is
                ' divided by its standard error, and the absolute value is passed to pnorm_dist.
                mavar(j) = diag(j, j)
                daiji = Math.Abs(maparam(j) / (mavar(j) ^ 0.5))
                maprob(j) = 2 * pnorm_dist(daiji)
                mgparam(j) = g(j)
                mgvar(j) = diag(ndist + j, ndist + j)
                daiji = Math.Abs(mgparam(j) / (mgvar(j) ^ 0.5))
                mgprob(j) = 2 * pnorm_dist(daiji)
            Next j
            For j = 0 To nbvar - 1
                mbeta(j) = ba(j)
                mbvar(j) = diag(2 * ndist + j, 2 * ndist + j)
                daiji = Math.Abs(mbeta(j) / (mbvar(j) ^ 0.5))
                mbprob(j) = 2 * pnorm_dist(daiji)
            Next

            Dim a1 As Integer
            Dim a2 As Integer
            Dim Ay1 As Double
            Dim Ay2 As Double
            Dim AY3 As Double
            Dim ax1 As Double
            Dim AX2 As Double
            Dim AX3 As Double
            Dim An As Integer
            Dim Ax4 As Double
            Dim Ax5 As Double
            Dim lt As Double
            Dim Ax6 As Integer
            Dim ax7 As Double
            Dim ax8 As Double
            Dim ax9 As Integer

            ' a1 is the first sdata2 row whose talive is below 1. If no row qualifies, a1 stays 0.
            For i = 0 To ndiv
                If sdata2(i, 0).talive < 1 Then
                    a1 = i
                    Exit For
                End If
            Next
            For i = 0 To ndiv
                ' a2 is the row before the first talive of 0, or ndiv-1 when ndiv is reached
                ' first, so rows a1..a2 form the compared range.
                If sdata2(i, 0).talive = 0 Or i = ndiv Then
                    a2 = i - 1
                    Exit For
                End If
            Next

            ' An is the number of rows in the range and is the divisor for every mean below.
            An = a2 - a1 + 1
            Ay1 = 0
            Ay2 = 0
            AY3 = 0
            ax1 = 0
            AX2 = 0
            For i = a1 To a2
                lt = sdata2(i, 0).stime
                lt = Math.Log(lt)
                Ay1 = Ay1 + sdata2(i, 0).talive
                Ax5 = 0
                For Ax6 = 0 To Stat.gs_recnumber(0) - 1
                    ax7 = 0
                    For j = 0 To nbvar - 1
                        ax7 = ax7 + xd(Ax6, j) * mbeta(j)
                    Next
                    ax8 = 0
                    For ax9 = 0 To ndist - 1
                        ' Mixture survival for subject Ax6 at time stime, using the fitted
                        ' proportions, shapes, intercepts and coefficients.
                        ax8 = ax8 + mpparam(ax9) * Math.Exp(-Math.Exp(maparam(ax9) * lt + ax7 + mgparam(ax9)))
                    Next
                    Ax5 = Ax5 + ax8
                Next
                ' Averaging over all subjects gives one predicted survival value per sdata2 row.
                Ax5 = Ax5 / Stat.gs_recnumber(0) 'ht
                Ay2 = Ay2 + Ax5
                AY3 = AY3 + (sdata2(i, 0).talive ^ 2)
                ax1 = ax1 + (Ax5 ^ 2)
                AX2 = AX2 + (sdata2(i, 0).talive * Ax5)
            Next

            ' Means of talive and of the prediction, then their variances and covariance, each
            ' computed as E[XY] − E[X]E[Y].
            AX3 = Ay1 / An
            Ax4 = Ay2 / An
            AY3 = (AY3 / An) - (AX3 ^ 2)
            ax1 = (ax1 / An) - (Ax4 ^ 2)
            AX2 = (AX2 / An) - AX3 * Ax4

            ReDim wcorrel(0)
            ' Pearson correlation between talive and the averaged predicted survival.
            wcorrel(0) = AX2 / ((AY3 * ax1) ^ 0.5)
            mwHazard = 0 '正常終了
            Exit Function
        End If

' Reached by runtime errors, a failed inversion or non-convergence. All three return 1 with the
' same message.
ErrorHandler:
        '異常終了
        g_message = "混合ワイブルハザードモデルの計算に問題があります。(" & "mwHazard" & ")"
        mwHazard = 1
    End Function

    ''' <summary>
    ''' Runs the single-distribution Weibull model, not mwHazard, and tabulates its results. The
    ''' grid reads aparam, avar, aprob, beta, bvar and bprob.
    ''' </summary>
    Private Sub cmdWHazard_Click(sender As Object, e As EventArgs) Handles cmdWHazard.Click

        On Error GoTo ErrorHandler

        Dim kbn As Integer
        Dim i As Integer

        g_message = "計算に問題があります。"

        ' Each preparatory step returns 1 on failure. g_message starts as generic text so the
        ' message box always has something to show.
        kbn = stat_makedata(4)
        If kbn = 1 Then
            GoTo ErrorHandler
        End If

        kbn = set_KMtable()
        If kbn = 1 Then GoTo ErrorHandler

        'Weibull比例ハザードモデルの計算
        '----------------------------------------------------------------------------
        kbn = WeibullHazard()
        ' The steps must run in this order: data preparation, then the Kaplan-Meier table, then
        ' the model fit.
        If kbn = 1 Then GoTo ErrorHandler
        '----------------------------------------------------------------------------

        'グリッドへの表示
        '----------------------------------------------------------------------------
        g_resgridrow = nbeta + 1
        g_resgridcol = 6
        ' One header row plus nbeta+1 result rows. For example, nbeta=3 gives rows 1 ("a"), 2–3
        ' (covariates 1 and 2) and 4 (intercept).
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準誤差"
        g_resgriddata(0, 3) = "両側確率"
        g_resgriddata(0, 4) = "2.5%下限"
        g_resgriddata(0, 5) = "2.5%上限"
        g_resgriddata(0, 6) = "オッズ比"
        ' Row 1 is the shape parameter; it gets no exponentiated value, so column 6 is left blank.
        g_resgriddata(1, 0) = "a"
        For i = 1 To nbeta - 1
            g_resgriddata(i + 1, 0) = Stat.gs_varname(i)
        Next i
        ' beta(0) is the intercept and is shown in the last row. beta(1..nbeta-1) line up with
        ' gs_varname(1..nbeta-1).
        g_resgriddata(nbeta + 1, 0) = "切片"

        g_resgriddata(1, 1) = Format$(aparam, "")
        g_resgriddata(1, 2) = Format$(avar ^ 0.5, "")
        g_resgriddata(1, 3) = Format$(aprob, "")
        ' Limits are the estimate ± 1.96 standard errors, the normal 95% interval.
        g_resgriddata(1, 4) = Format$(aparam - 1.96 * avar ^ 0.5, "")
        g_resgriddata(1, 5) = Format$(aparam + 1.96 * avar ^ 0.5, "")
        g_resgriddata(1, 6) = ""
        For i = 1 To nbeta - 1
            g_resgriddata(i + 1, 1) = Format$(beta(i), "")
            g_resgriddata(i + 1, 2) = Format$(bvar(i) ^ 0.5, "")
            g_resgriddata(i + 1, 3) = Format$(bprob(i), "")
            g_resgriddata(i + 1, 4) = Format$(beta(i) - 1.96 * bvar(i) ^ 0.5, "")
            g_resgriddata(i + 1, 5) = Format$(beta(i) + 1.96 * bvar(i) ^ 0.5, "")
            ' Column 6 shows exp(beta), the value under the "オッズ比" header.
            g_resgriddata(i + 1, 6) = Format$(Math.Exp(beta(i)), "")
        Next i

        g_resgriddata(nbeta + 1, 1) = Format$(beta(0), "")
        g_resgriddata(nbeta + 1, 2) = Format$(bvar(0) ^ 0.5, "")
        g_resgriddata(nbeta + 1, 3) = Format$(bprob(0), "")
        g_resgriddata(nbeta + 1, 4) = Format$(beta(0) - 1.96 * bvar(0) ^ 0.5, "")
        g_resgriddata(nbeta + 1, 5) = Format$(beta(0) + 1.96 * bvar(0) ^ 0.5, "")
        g_resgriddata(nbeta + 1, 6) = Format$(Math.Exp(beta(0)), "")

        '切替（0=自動/1=非自動）
        g_resgridautodecimal = False
        g_resgridcaption = "Weibull比例ハザードモデル結果"
        '結果グリッドフォームの作成
        If Not IsNothing(g_frmResultGrid) Then
            ' Any earlier result form is disposed before a new one is built, so only one instance
            ' is held in g_frmResultGrid.
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Columns 1–5 use four decimals, and column 6 uses scientific notation.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 5, "0.0000")
        g_frmResultGrid.set_format(1, 6, g_resgridrow, 6, "0.000E0")
        '----------------------------------------------------------------------------
        Exit Sub

ErrorHandler:
        ' Shows whichever message the failing step left in g_message.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Function wpredict() As Integer
        '    予測値の説明変数

        On Error GoTo ErrorHandler

        ' Sizes wpred to one slot per record and returns 0; no values are computed into it here.
        ReDim wpred(Stat.gs_recnumber(0) - 1)

        wpredict = 0

        Exit Function

ErrorHandler:
        '異常終了
        g_message = "ワイブル分布の予測値の計算に問題があります。(" & "wpredict" & ")"
        wpredict = 1
    End Function
End Class
