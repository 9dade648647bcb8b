' Runs stepwise multiple regression (forward, backward or both), records each accepted model, and
' builds a grid of the selection steps. select_regvar computes means and the covariance matrix,
' then alternates a forward step and a backward step, depending on selmode. Each step flips flags
' in selvar, and set_select is called before the flags are read through selno and svar.
' set_stepregvar refits the current model and stores its coefficients, tests and fit measures in
' stepregdata(step). disp_proc runs after selection and reads selstep, selmode, selno and
' stepregdata to fill g_resgriddata.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmStm_Reg
    Inherits System.Windows.Forms.Form
    '   相関行列
    '   相関係数行列
    '   y の 推定値
    '   全平方和
    '   残差平方和
    '   回帰の平方和
    '   偏相関係数

    '   選択処理  0:  変数増減法  1:  変数減少法  2:  変数増加法
    '   現在の独立変数の数+切片

    '   Durbin-Watson 比
    'AIC

    Private Function select_regvar() As Integer
        ' Any runtime error, a failed covariance or a singular matrix jumps to errlabel, which
        ' sets g_message and returns 1; 0 means success.
        On Error GoTo errlabel
        Dim i, j1, i1 As Integer
        Dim k, l As Integer
        Dim pvall, maxpval, pval2 As Double
        Dim maxfval, pval_def As Double

        ' Any combo text other than the three names falls back to mode 0, the combined
        ' add-and-remove method.
        If cmbSelect.Text = "変数増減法" Then
            selmode = 0
        Else
            If cmbSelect.Text = "変数減少法" Then
                selmode = 1
            Else
                If cmbSelect.Text = "変数増加法" Then
                    selmode = 2
                Else
                    selmode = 0
                End If
            End If
        End If
        Dim flag, addcon As Integer
        Dim fval_t As Double
        '   データの数
        Dim recno As Integer
        Dim ip_1 As Integer
        Dim j_1, i_1, m_1 As Integer
        Dim cov(,) As Double
        Dim cov0(,) As Double
        Dim bvec() As Double
        Dim yreg0() As Double
        Dim serr0() As Double
        Dim serr1() As Double
        Dim xObs, n0, n1 As Double
        Dim pvall0 As Double

        ' Column 0 of gs_data is the dependent variable throughout: it is regressed on the
        ' selected columns, and its variance gives the total sum of squares.
        recno = gs_recnumber(0)
        ReDim gs_mean(gs_varnumber - 1)
        '!変数の平均値
        For j_1 = 0 To gs_varnumber - 1
            xObs = 0.0
            For i_1 = 0 To recno - 1
                xObs = xObs + gs_data(i_1, j_1) ' 相加イコール
            Next i_1
            gs_mean(j_1) = xObs / recno
        Next j_1

        ' covar is filled pairwise by set_covar, and a return of 1 aborts. The code uses
        ' covar(0,0)*(recno-1) as the total sum of squares, so covar holds covariances with an n-1
        ' divisor.
        ReDim covar(gs_varnumber - 1, gs_varnumber - 1)

        '共分散（相関係数）を求める
        For j_1 = 0 To gs_varnumber - 1
            For i_1 = 0 To gs_varnumber - 1
                ip_1 = set_covar(j_1, i_1)
                If ip_1 = 1 Then GoTo errlabel
            Next i_1
        Next j_1

        ReDim selvar(gs_varnumber - 1)
        ReDim pselvar(gs_varnumber - 1)
        ReDim svar(gs_varnumber - 1)
        ReDim serr0(gs_varnumber - 1)
        ReDim serr1(gs_varnumber - 1)

        '   全ての変数，あるいは，１つの変数が選択されている場合に使う変数を
        '   選択する
        '   全ての変数が選択されている場合配列要素に 1 を代入
        For j_1 = 0 To gs_varnumber - 1
            ' Backward mode starts with every column selected; the other modes start with only
            ' column 0, so the first forward step tries each predictor alone.
            If selmode = 1 Then
                '   変数減少基準の時
                selvar(j_1) = 1
                pselvar(j_1) = 1
            Else
                '   変数増加，増減法の時
                '   切片定数を選択（j !=0 の条件を除く）
                If j_1 = 0 Then
                    selvar(j_1) = 1
                    pselvar(j_1) = 1
                Else
                    selvar(j_1) = 0
                    pselvar(j_1) = 0
                End If
            End If
        Next

        ' selstep counts stored models, flag ends the loop, and addcon marks a forward step that
        ' added nothing.
        selstep = 0
        flag = 0
        addcon = 0

        ' Each loop pass uses at most one selproc and one stepregdata entry, so 2*gs_varnumber+1
        ' entries bound the number of passes.
        ReDim selproc(2 * gs_varnumber)
        ReDim stepregdata(2 * gs_varnumber)

        ' One pass is an optional forward step, then an optional backward step, then storing the
        ' new model and checking the end conditions.
        Do While (flag = 0)

            ' Forward step: fit each unselected predictor in turn and keep the one with the
            ' largest partial F as candidate k.
            If selmode = 0 Or selmode = 2 Then

                'Step 0
                addcon = 0
                '   最大の F 値
                maxfval = 0

                '   適当な変数を選択
                For i = 1 To gs_varnumber - 1
                    ' The trial flag is set only for this fit and cleared again at the end of the
                    ' iteration.
                    If selvar(i) = 0 Then
                        selvar(i) = 1

                        set_select()

                        ' selno counts the intercept, so the matrix of the selected predictors is
                        ' (selno-1) by (selno-1). The code uses svar(1..selno-1) as the selected
                        ' column numbers.
                        ReDim cov(selno - 2, selno - 2)
                        ReDim cov0(selno - 2, selno - 2)
                        ReDim bvec(selno - 2)
                        ReDim yreg0(selno - 1)

                        ' cov に独立変数の相関行列
                        For j_1 = 1 To selno - 1
                            For i_1 = 1 To selno - 1
                                '   共分散
                                cov(j_1 - 1, i_1 - 1) = covar(svar(j_1), svar(i_1))
                            Next i_1

                            '   係数行列
                            bvec(j_1 - 1) = covar(svar(j_1), 0)

                            ' m_1 records where the trial column lands in svar, so its coefficient
                            ' and inverse diagonal can be read below.
                            If svar(j_1) = i Then
                                m_1 = j_1
                            End If

                        Next j_1

                        '   逆行列を求める
                        ip_1 = mat_inv(cov, (selno - 1), cov0)
                        ' mat_inv signals failure with 0, for example a singular covariance matrix
                        ' caused by collinear predictors.
                        If ip_1 = 0 Then GoTo errlabel

                        '   偏回帰係数を求める
                        For j_1 = 1 To selno - 1
                            yreg0(j_1) = 0.0
                            For i_1 = 1 To selno - 1
                                ' Slopes are b = inverse(Sxx) * Sxy, built from the covariances of
                                ' the predictors and their covariances with y.
                                yreg0(j_1) = yreg0(j_1) + cov0(j_1 - 1, i_1 - 1) * bvec(i_1 - 1)
                            Next i_1
                        Next j_1

                        ' x = 0 なのは定数
                        xObs = gs_mean(0)
                        ' The intercept makes the fitted plane pass through the means: b0 =
                        ' mean(y) - sum of b_j*mean(x_j).
                        For j_1 = 1 To selno - 1
                            xObs = xObs - yreg0(j_1) * gs_mean(svar(j_1))
                        Next j_1
                        yreg0(0) = xObs

                        ReDim yreg(recno - 1)

                        For j_1 = 0 To recno - 1
                            yreg(j_1) = yreg0(0)
                            For i_1 = 1 To selno - 1
                                yreg(j_1) = yreg(j_1) + yreg0(i_1) * gs_data(j_1, svar(i_1))
                            Next i_1
                        Next

                        ' tv is the total sum of squares, ev is the residual sum of squares from
                        ' the fitted values, and rv is the regression sum of squares.
                        tv = covar(0, 0) * (recno - 1)

                        ev = 0.0
                        For j_1 = 0 To recno - 1
                            ev = ev + (gs_data(j_1, 0) - yreg(j_1)) ^ 2
                        Next j_1

                        rv = tv - ev

                        '   自由度
                        n0 = 1
                        ' Residual df is recno-selno, for example 20 records with two predictors
                        ' gives 20-2-1 = 17. The F below is the squared t of the trial slope, with
                        ' variance cov0(m,m)*ev/((n-1)*(n-selno)).
                        n1 = recno - (selno - 1) - 1

                        '   有意水準
                        fval_t = (yreg0(m_1) ^ 2) * (recno - 1) / (cov0(m_1 - 1, m_1 - 1) * ev / (recno - selno))

                        i1 = n0
                        j1 = n1

                        ' The df are copied to Integer variables for pf_dist and copied back, and
                        ' the absolute value of its result is kept as the p-value.
                        pvall0 = pf_dist(i1, j1, fval_t)
                        n0 = i1
                        n1 = j1

                        pvall = Math.Abs(pvall0)

                        ' The comparison is strict, so on equal F the first column tested wins,
                        ' and k is only updated when some F exceeds 0.
                        If fval_t > maxfval Then
                            pval2 = pvall
                            maxfval = fval_t
                            k = i
                        End If

                        ' The trial flag is cleared; only the chosen k is selected again below, if
                        ' it passes.
                        selvar(i) = 0
                    End If
                Next i

                ' The entry test uses the p-value against pin or the F value against fin,
                ' depending on the option button.
                If rdbPin.Checked Then
                    If pval2 < pin Then
                        selproc(selstep).avar = k
                        selproc(selstep).afval = maxfval
                        selproc(selstep).apval = pval2
                        selvar(k) = 1
                        set_select()
                    Else
                        ' When nothing enters, forward-only mode stops. Combined mode sets addcon
                        ' and still tries a removal in the same pass.
                        selvar(k) = 0
                        set_select()
                        If selmode = 2 Then
                            flag = 1
                        Else
                            addcon = 1
                        End If
                    End If
                ElseIf rdbFval.Checked Then
                    ' Here the entry test requires maxfval to be strictly greater than fin.
                    If maxfval > fin Then
                        selproc(selstep).avar = k
                        selproc(selstep).afval = maxfval
                        selproc(selstep).apval = pval2
                        selvar(k) = 1
                        set_select()
                    Else
                        selvar(k) = 0
                        set_select()
                        If selmode = 2 Then
                            flag = 1
                        Else
                            addcon = 1
                        End If
                    End If
                End If

            End If

            ' Backward mode stores the full model as step 0 before anything is removed, so its
            ' display starts from step 0.
            If selmode = 1 Then
                If selstep = 0 Then
                    '   すべての変数を選んだとき
                    '   select_var() および set_regvar()を行う
                    ip_1 = set_stepregvar(selstep)
                    If ip_1 = 1 Then GoTo errlabel
                End If
            End If

            ' Backward step: refit the current model and find the selected predictor with the
            ' smallest partial F, which becomes removal candidate l.
            If selmode = 0 Or selmode = 1 Then
                set_select()

                ReDim cov(selno - 2, selno - 2)
                ReDim cov0(selno - 2, selno - 2)
                ReDim bvec(selno - 2)
                ReDim yreg0(selno - 1)

                ' cov に独立変数の相関行列
                For j_1 = 1 To selno - 1
                    For i_1 = 1 To selno - 1
                        '   共分散
                        cov(j_1 - 1, i_1 - 1) = covar(svar(j_1), svar(i_1))
                    Next i_1

                    '   係数行列
                    bvec(j_1 - 1) = covar(svar(j_1), 0)
                Next j_1

                '   逆行列を求める
                ip_1 = mat_inv(cov, (selno - 1), cov0)
                If ip_1 = 0 Then GoTo errlabel

                '   偏回帰係数を求める
                For j_1 = 1 To selno - 1
                    yreg0(j_1) = 0.0
                    For i_1 = 1 To selno - 1
                        yreg0(j_1) = yreg0(j_1) + cov0(j_1 - 1, i_1 - 1) * bvec(i_1 - 1)
                    Next i_1
                Next j_1

                xObs = gs_mean(0)
                For j_1 = 1 To selno - 1
                    xObs = xObs - yreg0(j_1) * gs_mean(svar(j_1))
                Next j_1
                yreg0(0) = xObs

                ReDim yreg(recno - 1)

                For j_1 = 0 To recno - 1
                    yreg(j_1) = yreg0(0)
                    For i_1 = 1 To selno - 1
                        yreg(j_1) = yreg(j_1) + yreg0(i_1) * gs_data(j_1, svar(i_1))
                    Next i_1
                Next

                tv = covar(0, 0) * (recno - 1)

                ev = 0.0
                For j_1 = 0 To recno - 1
                    ev = ev + (gs_data(j_1, 0) - yreg(j_1)) ^ 2
                Next j_1

                rv = tv - ev

                '   自由度
                n0 = 1
                n1 = recno - (selno - 1) - 1

                ' pvall0 starts huge so that the first predictor's F always replaces it;
                ' afterwards it holds the minimum F, not a p-value.
                pvall0 = 1.0E+30
                For i_1 = 1 To selno - 1
                    '   有意水準
                    fval_t = (yreg0(i_1) ^ 2) * (recno - 1) / (cov0(i_1 - 1, i_1 - 1) * ev / (recno - selno))

                    j1 = n0
                    i1 = n1

                    pval_def = pf_dist(j1, i1, fval_t)
                    n0 = j1
                    n1 = i1
                    pvall = pval_def

                    ' The comparison is strict, so on equal F the earliest position in svar is
                    ' kept as l.
                    If fval_t < pvall0 Then
                        maxpval = pvall

                        pvall0 = fval_t
                        l = svar(i_1)
                    End If

                Next i_1

                ' Removal happens when the p-value reaches pout or more, or when F is at or below
                ' fout.
                If rdbPin.Checked Then
                    If maxpval >= pout Then
                        selproc(selstep).dvar = l
                        selproc(selstep).dfval = pvall0
                        selproc(selstep).dpval = maxpval
                        selvar(l) = 0
                        set_select()

                        ' In combined mode, removing the variable just added in the same pass
                        ' would cycle, so the loop stops.
                        If selmode = 0 And addcon = 0 Then
                            If k = l Then
                                flag = 1
                            End If
                        End If

                    Else
                        ' Combined mode stops when a pass neither added nor removed a variable,
                        ' and backward mode stops at its first failed removal.
                        If selmode = 0 And addcon = 1 Then
                            flag = 1
                        Else
                            If selmode = 1 Then
                                flag = 1
                            End If
                        End If
                    End If

                ElseIf rdbFval.Checked Then
                    If (pvall0 <= fout) Then
                        selproc(selstep).dvar = l
                        selproc(selstep).dfval = pvall0
                        selproc(selstep).dpval = maxpval
                        selvar(l) = 0
                        set_select()
                        If selmode = 0 And addcon = 0 Then
                            If k = l Then
                                flag = 1
                            End If
                        End If
                    Else
                        If selmode = 0 And addcon = 1 Then
                            flag = 1
                        Else
                            If selmode = 1 Then
                                flag = 1
                            End If
                        End If
                    End If

                End If

            End If

            ' selstep advances and the new model is stored only while the loop continues, so a
            ' final pass that changed nothing adds no stepregdata entry.
            If flag = 0 Then
                selstep = selstep + 1
            End If

            If flag = 0 Then
                ip_1 = set_stepregvar(selstep)
                If ip_1 = 1 Then GoTo errlabel
            End If


            ' The loop also stops when every column is selected (forward and combined modes) or
            ' when only the intercept is left (backward mode).
            If selmode = 0 Or selmode = 2 Then
                If selno = gs_varnumber Then
                    flag = 1
                End If
            ElseIf selmode = 1 Then
                If selno = 1 Then
                    flag = 1
                End If
            End If

        Loop

        Return 0

errlabel:
        g_message = "重回帰分析の計算に問題があります。(select_regvar)"
        Return 1

    End Function
    ''' <summary>
    ''' Refits the model given by selvar and stores in stepregdata(stp) its size, coefficients,
    ''' standardized coefficients, t tests, p-values, correlations, partial correlations, multiple
    ''' R, Durbin-Watson ratio and AIC. It also leaves yreg, tv, ev, rv, rcorrel and parcor set for
    ''' this model.
    ''' </summary>
    Private Function set_stepregvar(ByVal stp As Integer) As Integer
        On Error GoTo errlabel

        Dim constant As Double
        Dim datano, i, j As Integer
        Dim dw1, wknum As Double
        Dim rbar, wk As Double
        Dim cov(,) As Double
        Dim cov0(,) As Double
        Dim bvec() As Double
        Dim yreg0() As Double
        datano = gs_recnumber(0)

        ' set_select refreshes selno and svar, and sno keeps the model size, intercept included,
        ' for disp_proc.
        set_select()
        stepregdata(stp).sno = selno


        '   yreg の計算
        ReDim cov(selno - 2, selno - 2)
        ReDim cov0(selno - 2, selno - 2)
        ReDim bvec(selno - 2)
        ReDim yreg0(selno - 1)

        ' cov に独立変数の相関行列
        For j = 1 To selno - 1
            For i = 1 To selno - 1
                '   共分散
                cov(j - 1, i - 1) = covar(svar(j), svar(i))
            Next i

            '   係数行列
            bvec(j - 1) = covar(svar(j), 0)
        Next j

        '   逆行列を求める
        j = mat_inv(cov, selno - 1, cov0)
        ' A zero return from mat_inv means the inversion failed, and the call aborts with the
        ' error message.
        If j = 0 Then GoTo errlabel

        '   偏回帰係数を求める

        For j = 1 To selno - 1
            yreg0(j) = 0.0
            For i = 1 To selno - 1
                yreg0(j) = yreg0(j) + cov0(j - 1, i - 1) * bvec(i - 1)
            Next i
        Next j

        ' The intercept is built the same way as in select_regvar, so both fits give the same
        ' coefficients.
        constant = gs_mean(0)
        For j = 1 To selno - 1
            constant = constant - yreg0(j) * gs_mean(svar(j))
        Next j
        yreg0(0) = constant

        ReDim yreg(datano - 1)

        For j = 0 To datano - 1
            yreg(j) = yreg0(0)
            For i = 1 To selno - 1
                yreg(j) = yreg(j) + yreg0(i) * gs_data(j, svar(i))
            Next i
        Next

        '   重回帰式が求められた後
        tv = covar(0, 0) * (datano - 1)

        ' The residual sum of squares is taken over all records, with y in column 0.
        ev = 0.0
        For j = 0 To datano - 1
            ev = ev + (gs_data(j, 0) - yreg(j)) ^ 2
        Next j

        rv = tv - ev

        ' --------- DW ratio---------
        dw1 = 0.0
        ' The Durbin-Watson sum adds the squared differences of consecutive residuals starting at
        ' record 1, so the record order matters.
        For j = 1 To datano - 1
            dw1 = dw1 + ((gs_data(j, 0) - yreg(j)) - (gs_data(j - 1, 0) - yreg(j - 1))) ^ 2
        Next j

        stepregdata(stp).dbratio = dw1 / ev
        ' AIC = n(ln 2π + 1) + n ln(ev/n) + 2*selno. The parameter count includes the intercept
        ' but not the error variance.
        stepregdata(stp).aic = datano * (Math.Log(6.28318530717958) + 1.0#) + datano * Math.Log(ev / datano) + 2 * selno

        wknum = rv / tv

        ' The multiple correlation is sqrt(rv/tv), the square root of R squared.
        stepregdata(stp).r = wknum ^ 0.5   '   重相関係数

        ' rbar is the intercept's variance factor, 1/n + mean' * inverse(Sxx) * mean / (n-1).
        rbar = 1.0 / datano

        For j = 1 To selno - 1
            For i = 1 To selno - 1
                rbar = rbar + gs_mean(svar(j)) * gs_mean(svar(i)) * cov0(j - 1, i - 1) / (datano - 1)
            Next i
        Next j

        ' rdata gets selno+1 slots, but only 0..selno-1 are filled. Slot 0 is the intercept,
        ' because svar(0) is the dependent column.
        ReDim stepregdata(stp).rdata(selno)
        For j = 0 To selno - 1
            stepregdata(stp).rdata(j).var = svar(j)
            stepregdata(stp).rdata(j).b = yreg0(j)
            If j = 0 Then
                stepregdata(stp).rdata(j).bs = 0.0
            Else
                ' The standardized coefficient is b*sd(x)/sd(y); the intercept gets 0.
                stepregdata(stp).rdata(j).bs = yreg0(j) * (covar(svar(j), svar(j)) / covar(0, 0)) ^ 0.5
            End If

            ' Every row uses the residual df, n - selno.
            stepregdata(stp).rdata(j).df = datano - (selno - 1) - 1

            If j = 0 Then
                ' The intercept's t uses rbar in place of a diagonal element of the inverse.
                stepregdata(stp).rdata(j).t = yreg0(0) / _
                    (rbar * ev / (datano - selno)) ^ 0.5
            Else
                ' This t is the square root of the same partial F that select_regvar used for
                ' entry and removal.
                stepregdata(stp).rdata(j).t = _
                yreg0(j) * (datano - 1) ^ 0.5 / (cov0(j - 1, j - 1) * ev / (datano - selno)) ^ 0.5
            End If

            ' When gs_signif is 0 or 2, the one-tailed tail probability from pt_dist is doubled to
            ' give a two-sided p-value.
            If gs_signif = 0 Or gs_signif = 2 Then           '片側時は両側に変換
                wk = 2 * pt_dist(stepregdata(stp).rdata(j).df, Math.Abs(stepregdata(stp).rdata(j).t))
            Else
                wk = pt_dist(stepregdata(stp).rdata(j).df, Math.Abs(stepregdata(stp).rdata(j).t))
            End If

            stepregdata(stp).rdata(j).pr = wk
        Next j


        '-------------------------------------------------------
        '   相関行列の計算（変数選択が行われる前には行われていない）
        ReDim rcorrel(selno - 1, selno - 1)

        ' Correlations are taken over svar(0..selno-1), so row and column 0 belong to the
        ' dependent variable.
        For j = 0 To selno - 1
            For i = 0 To selno - 1
                '   相関行列
                rcorrel(j, i) = covar(svar(j), svar(i)) / (covar(svar(j), svar(j)) * covar(svar(i), svar(i))) ^ 0.5
            Next i
        Next j

        '-------------------------------------------------------
        '   偏相関行列の計算（変数選択が行われる前には行われていない）
        Dim rcorrel_temp(,) As Double
        ReDim rcorrel_temp(selno - 1, selno - 1)
        ReDim parcor(selno - 1)

        ' If the correlation matrix cannot be inverted, the step fails. The dependent variable is
        ' included, so the inverse gives partial correlations with y.
        i = mat_inv(rcorrel, selno, rcorrel_temp)

        If i = 0 Then GoTo errlabel

        ' The partial correlation with y is -P(j,0)/sqrt(P(j,j)*P(0,0)), where P is the inverse of
        ' the correlation matrix.
        For j = 1 To selno - 1
            '   偏相関係数
            parcor(j) = (-rcorrel_temp(j, 0) / ((rcorrel_temp(j, j) * rcorrel_temp(0, 0)) ^ 0.5))
            stepregdata(stp).rdata(j).cor = rcorrel(j, 0)
            stepregdata(stp).rdata(j).parcor = parcor(j)
        Next

        Return 0

errlabel:
        g_message = "重回帰分析の計算に問題があります。(set_stepregvar)"
        Return 1
    End Function
    ''' <summary>
    ''' Builds the selection-step grid from stepregdata and shows it in a new frmResultGrid. It
    ''' returns 0 after a warning if no model exists, and 1 on a runtime error.
    ''' </summary>
    Private Function disp_proc() As Integer
        On Error GoTo errlabel
        ' In forward and combined modes, selstep 0 means no variable ever entered, so there is no
        ' model to show.
        If selstep = 0 Then
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            If selmode = 0 Or selmode = 2 Then
                MsgBox("追加できる変数がないため、回帰式が作れません。", MsgBoxStyle.Exclamation)
                Return 0
            End If
        End If

        ' A backward run that ends with only the intercept left has no regression to report.
        If selno = 1 Then
            If selmode = 1 Then
                If Not IsNothing(g_frmResultGrid) Then
                    g_frmResultGrid.Dispose()
                End If
                MsgBox("すべての変数が除去されたため、回帰式が作れません。", MsgBoxStyle.Exclamation)
                Return 0
            End If
        End If

        Dim c, d, e, f, h As Integer
        ' Forward and combined modes never store a model in slot 0, so their display starts at
        ' step 1.
        If selmode = 1 Then
            h = 0
        Else
            h = 1
        End If

        ' Each step block needs sno+1 rows: a title row, sno-1 predictor rows and an intercept
        ' row. For stored sno values of 2 and 3, e = 3 + 4 = 7.
        e = 0
        For c = h To selstep
            e = e + stepregdata(c).sno + 1
        Next c

        g_resgridrow = e
        g_resgridcol = 7
        ' The array gets rows 0..e, and row 0 holds the column headings.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "t 検定値"
        g_resgriddata(0, 4) = "自由度"
        g_resgriddata(0, 5) = "確率値"
        g_resgriddata(0, 6) = "相関係数"
        g_resgriddata(0, 7) = "偏相関係数"

        ' f is the title row of the current block; with the sizes above, the blocks start at rows
        ' 1 and 4.
        f = 1
        For d = h To selstep
            g_resgriddata(f, 0) = "Step " & Format(d, "")
            g_resgriddata(f, 1) = "重相関係数"
            g_resgriddata(f, 2) = stepregdata(d).r
            If chkAIC.Checked Then
                g_resgriddata(f, 4) = "AIC"
                g_resgriddata(f, 5) = stepregdata(d).aic
            End If
            If chkDW.Checked Then
                g_resgriddata(f, 6) = "DW比"
                g_resgriddata(f, 7) = stepregdata(d).dbratio
            End If

            ' Predictor c of the step goes to row f+c, taking slots 1..sno-1 of rdata.
            For c = 1 To stepregdata(d).sno - 1
                g_resgriddata(c + f, 0) = Format(gs_varname(stepregdata(d).rdata(c).var), "")
                g_resgriddata(c + f, 1) = Format(stepregdata(d).rdata(c).b, "")
                g_resgriddata(c + f, 2) = Format(stepregdata(d).rdata(c).bs, "")
                g_resgriddata(c + f, 3) = Format(stepregdata(d).rdata(c).t, "")
                g_resgriddata(c + f, 4) = Format(stepregdata(d).rdata(c).df, "0")
                g_resgriddata(c + f, 5) = Format(stepregdata(d).rdata(c).pr, "")
                g_resgriddata(c + f, 6) = Format(stepregdata(d).rdata(c).cor, "")
                g_resgriddata(c + f, 7) = Format(stepregdata(d).rdata(c).parcor, "")
            Next c

            ' The intercept row follows the predictors at f+sno; its correlation columns are left
            ' blank.
            g_resgriddata(stepregdata(d).sno + f, 0) = "切片"
            g_resgriddata(stepregdata(d).sno + f, 1) = Format(stepregdata(d).rdata(0).b, "")
            g_resgriddata(stepregdata(d).sno + f, 2) = Format(stepregdata(d).rdata(0).bs, "")
            g_resgriddata(stepregdata(d).sno + f, 3) = Format(stepregdata(d).rdata(0).t, "")
            g_resgriddata(stepregdata(d).sno + f, 4) = Format(stepregdata(d).rdata(0).df, "0")
            g_resgriddata(stepregdata(d).sno + f, 5) = Format(stepregdata(d).rdata(0).pr, "")
            g_resgriddata(stepregdata(d).sno + f, 6) = ""
            g_resgriddata(stepregdata(d).sno + f, 7) = ""

            ' The next block starts right after this intercept row.
            f = f + stepregdata(d).sno + 1
        Next d

        g_resgridcaption = "変数選択過程"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        ' Number formats are applied to column ranges: four decimals for coefficients, t and p,
        ' and three for the correlation columns.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 3, "0.0000")
        g_frmResultGrid.set_format(1, 5, g_resgridrow, 5, "0.0000")
        g_frmResultGrid.set_format(1, 6, g_resgridrow, g_resgridcol, "0.000")

        Return 0

errlabel:
        ' The error path sets the return value to 1 and leaves the message in g_message.
        disp_proc = 1
        g_message = "変数選択の表示に問題があります。(disp_proc)"
    End Function
End Class
