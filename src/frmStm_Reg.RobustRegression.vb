' Fits an ordinary least-squares multiple regression on the shared gs_data table and replaces the
' usual coefficient standard errors with a heteroskedasticity-robust sandwich covariance. In
' gs_data, column 0 is the dependent variable and the later columns are the explanatory ones.
' set_regvar_hetero does all the computation and leaves its results in form-level fields: regdata,
' yreg, residual diagnostics, sums of squares, the robust Wald F and the optional restriction
' test. disp_reg must run only after that succeeds, because it just reads those fields to fill
' g_resgriddata and open a new frmResultGrid. Both functions return 0 on success and 1 after
' setting g_message.
Imports System.Math
Partial Friend Class frmStm_Reg
    Inherits System.Windows.Forms.Form

    '共通に使用する変数

    Private Function set_regvar_hetero() As Integer
        ' Runtime errors and every explicit failure check below jump to err_Renamed, so 0 is
        ' returned only when all steps complete.
        On Error GoTo err_Renamed

        Dim stat As Integer
        Dim irec As Integer
        ' irec, the record count, comes from the first entry of gs_recnumber; every column of
        ' gs_data is read for this many rows.
        irec = gs_recnumber(0)

        ReDim gs_mean(CInt(gs_varnumber - 1))

        Dim i, j, k, m, n As Integer
        Dim buf, sum1 As Double
        Dim prwdata() As Double
        Dim indep(,) As Double
        Dim y_data() As Double
        Dim inv_indep(,) As Double
        Dim yindep() As Double
        Dim inv_yindep(,) As Double
        Dim coef() As Double
        Dim yval_hetero(,) As Double
        Dim varest_hetero(,) As Double
        Dim covar_hetero(,) As Double
        Dim cof_hetero(,) As Double
        Dim indep_hetero(,) As Double
        Dim inv_hetero(,) As Double
        Dim invcov(,) As Double
        Dim inv_varest(,) As Double

        ' Column means; gs_mean is used later only to centre the explanatory variables in the
        ' leverage calculation.
        For i = 0 To gs_varnumber - 1
            buf = 0
            For j = 0 To irec - 1
                buf += gs_data(j, i)
            Next j

            gs_mean(i) = buf / irec
        Next i

        ' covar is filled entry by entry through set_covar, which signals failure with 1, whereas
        ' mat_inv below signals failure with 0.
        ReDim covar(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))

        For i = 0 To CInt(gs_varnumber - 1)
            For j = 0 To gs_varnumber - 1
                stat = set_covar(i, j)

                If stat = 1 Then GoTo err_Renamed
            Next j


        Next i
        '重回帰分析の計算サブルーチン()
        ReDim indep(irec - 1, CInt(gs_varnumber - 1))
        ReDim y_data(irec - 1)
        ReDim inv_indep(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))
        ReDim yindep(CInt(gs_varnumber - 1))
        ReDim inv_yindep(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))
        ReDim coef(CInt(gs_varnumber - 1))
        ReDim yval_hetero(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))
        ReDim varest_hetero(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))
        ReDim invcov(CInt(gs_varnumber - 2), CInt(gs_varnumber - 2))
        ReDim inv_varest(CInt(gs_varnumber - 2), CInt(gs_varnumber - 2))

        ' Design matrix X: column 0 is a constant 1 for the intercept and columns 1 onward copy
        ' the explanatory variables; y_data is gs_data column 0.
        For i = 0 To irec - 1
            indep(i, 0) = 1
            y_data(i) = gs_data(i, 0)
        Next i

        For j = 1 To CInt(gs_varnumber - 1)
            For i = 0 To irec - 1
                indep(i, j) = gs_data(i, j)
            Next i
        Next j


        ' yindep becomes X'y, one entry per coefficient.
        For j = 0 To CInt(gs_varnumber - 1)
            yindep(j) = 0
            For i = 0 To irec - 1
                yindep(j) = yindep(j) + y_data(i) * indep(i, j)
            Next i
        Next j

        ' inv_indep holds X'X despite its name; its inverse is written into inv_yindep.
        For j = 0 To CInt(gs_varnumber - 1)
            For k = 0 To CInt(gs_varnumber - 1)
                inv_indep(j, k) = 0
                For i = 0 To irec - 1
                    inv_indep(j, k) = inv_indep(j, k) + indep(i, j) * indep(i, k)
                Next i
            Next k
        Next j

        stat = mat_inv(inv_indep, gs_varnumber, inv_yindep)
        If stat = 0 Then
            GoTo err_Renamed
        End If

        ' coef = (X'X)^-1 X'y, the least-squares estimates, with coef(0) the intercept.
        For j = 0 To CInt(gs_varnumber - 1)
            coef(j) = 0
            For k = 0 To CInt(gs_varnumber - 1)
                coef(j) = coef(j) + inv_yindep(j, k) * yindep(k)
            Next k
        Next j

        ReDim yreg(irec - 1)

        ' yreg holds fitted values; every residual below is gs_data(i, 0) - yreg(i).
        For i = 0 To irec - 1
            yreg(i) = coef(0)
            For j = 1 To CInt(gs_varnumber - 1)
                yreg(i) = yreg(i) + coef(j) * gs_data(i, j)
            Next j
        Next i

        ' Middle of the sandwich: the sum over records of x_ij x_ik e_i^2, divided by irec -
        ' gs_varnumber, the residual degrees of freedom, since gs_varnumber counts the intercept
        ' plus the slopes.
        For j = 0 To CInt(gs_varnumber - 1)
            For k = 0 To CInt(gs_varnumber - 1)
                yval_hetero(j, k) = 0
                For i = 0 To irec - 1
                    yval_hetero(j, k) = yval_hetero(j, k) + indep(i, j) * indep(i, k) * (gs_data(i, 0) - yreg(i)) ^ 2
                Next i
                yval_hetero(j, k) = yval_hetero(j, k) / (irec - (gs_varnumber - 1) - 1)
            Next k
        Next j

        ' varest_hetero = (X'X)^-1 M (X'X)^-1 times irec; because M was already divided by n - p,
        ' the plain sandwich is scaled by n/(n-p), e.g. 20/17 ≈ 1.176 for n = 20, p = 3. Indexing
        ' (k, m) reads the transpose, which equals the matrix since X'X is symmetric.
        For j = 0 To CInt(gs_varnumber - 1)
            For k = 0 To CInt(gs_varnumber - 1)
                varest_hetero(j, k) = 0
                For i = 0 To CInt(gs_varnumber - 1)
                    For m = 0 To CInt(gs_varnumber - 1)
                        varest_hetero(j, k) = varest_hetero(j, k) + inv_yindep(j, i) * yval_hetero(i, m) * inv_yindep(k, m)
                    Next m
                Next i
                varest_hetero(j, k) = varest_hetero(j, k) * irec
            Next k
        Next j


        ' Row and column 0 (the intercept) are dropped so that the overall test covers only the
        ' slope coefficients.
        For j = 0 To CInt(gs_varnumber - 2)
            For k = 0 To CInt(gs_varnumber - 2)
                invcov(j, k) = varest_hetero(j + 1, k + 1)
            Next k
        Next j

        stat = mat_inv(invcov, CInt(gs_varnumber - 1), inv_varest)
        If stat = 0 Then
            GoTo err_Renamed
        End If

        ReDim fval_hetero(0)
        ReDim df_hetero(0)

        fval_hetero(0) = 0
        ' Robust Wald statistic b' V^-1 b over the slopes, divided by their count to give an F
        ' form with numerator df gs_varnumber - 1.
        For j = 0 To CInt(gs_varnumber - 2)
            For k = 0 To CInt(gs_varnumber - 2)
                fval_hetero(0) = fval_hetero(0) + coef(j + 1) * inv_varest(j, k) * coef(k + 1)
            Next k
        Next j
        fval_hetero(0) /= (gs_varnumber - 1)
        df_hetero(0) = (gs_varnumber - 1)

        ' tv is the dependent variable's covar entry times irec - 1, ev is the residual sum of
        ' squares, and rv is their difference; disp_reg builds R² and the classical F from these
        ' three values.
        tv = covar(0, 0) * (irec - 1)

        sum1 = 0
        For i = 0 To irec - 1
            sum1 += (gs_data(i, 0) - yreg(i)) ^ 2
        Next i
        ev = sum1

        rv = tv - ev

        ReDim stzan(irec - 1)

        For i = 0 To irec - 1
            ' Standardised residual: each residual is divided by the square root of ev/(irec -
            ' gs_varnumber).
            stzan(i) = (gs_data(i, 0) - yreg(i)) / (ev / (irec - gs_varnumber)) ^ 0.5
        Next i

        'stzanの残差を返せるようにしておく

        ReDim cof_hetero(CInt(gs_varnumber - 2), CInt(gs_varnumber - 2))

        For j = 0 To CInt(gs_varnumber - 2)
            For k = 0 To CInt(gs_varnumber - 2)
                cof_hetero(j, k) = (irec - 1) * inv_yindep(j + 1, k + 1)
            Next k
        Next j
        ReDim lev(irec - 1)

        For i = 0 To irec - 1
            lev(i) = 0
            For j = 0 To CInt(gs_varnumber - 2)
                For k = 0 To CInt(gs_varnumber - 2)
                    lev(i) = lev(i) + (gs_data(i, j + 1) - gs_mean(j + 1)) * (gs_data(i, k + 1) - gs_mean(k + 1)) * cof_hetero(j, k)
                Next k
            Next j
            lev(i) = 1 / irec + lev(i) / (irec - 1)
        Next i

        'ダービン・ワトソン比
        buf = 0
        ' Durbin-Watson ratio: the sum of squared differences of successive residuals, in record
        ' order, divided by the residual sum of squares.
        For i = 1 To irec - 1
            buf += (gs_data(i, 0) - yreg(i) - (gs_data(i - 1, 0) - yreg(i - 1))) ^ 2
        Next i

        dbratio = buf / sum1
        ' Gaussian AIC evaluated at the variance sum1/irec, with a penalty of 2 per coefficient
        ' including the intercept.
        aic = irec * (Log(2 * PI) + 1) + irec * Log(sum1 / irec) + 2 * gs_varnumber

        ' A copy of the residuals is passed to psw_data and its result is stored in prsw.
        ReDim prwdata(gs_recnumber(0) - 1)

        For i = 0 To gs_recnumber(0) - 1
            prwdata(i) = gs_data(i, 0) - yreg(i)
        Next i
        prsw = psw_data(gs_recnumber(0), prwdata)

        Dim betahat, betahatestmt, sterror, testvalue, varofcoef, probvalue As Double
        ReDim regdata(CInt(gs_varnumber - 1))

        For i = 0 To CInt(gs_varnumber - 1)
            betahat = coef(i)
            regdata(i).b = betahat

            ' The intercept gets a standardised coefficient of 0; each slope is scaled by the
            ' square root of var(x_i)/var(y), taken from the covar diagonal.
            If i = 0 Then
                regdata(i).bs = 0
            Else
                regdata(i).bs = coef(i) * (covar(i, i) / covar(0, 0)) ^ 0.5
            End If

            ' The standard error is the root of the robust variance diagonal, so z and pr are
            ' robust quantities.
            varofcoef = varest_hetero(i, i)

            betahatestmt = varofcoef ^ (0.5)
            sterror = betahatestmt
            regdata(i).sterr = sterror
            testvalue = betahat / betahatestmt
            regdata(i).z = testvalue

            ' The probability is doubled when gs_signif is 0 or 2; otherwise pnorm_dist(|z|) is
            ' used as is.
            If gs_signif = 0 Or gs_signif = 2 Then
                probvalue = 2 * pnorm_dist(Abs(regdata(i).z))
            Else
                probvalue = pnorm_dist(Abs(regdata(i).z))
            End If

            regdata(i).pr = probvalue

        Next i


        ' Correlation matrix: r_ij = cov_ij / sqrt(cov_ii cov_jj).
        ReDim rcorrel(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))

        For i = 0 To CInt(gs_varnumber - 1)
            For j = 0 To CInt(gs_varnumber - 1)
                rcorrel(i, j) = covar(i, j) / (covar(i, i) * covar(j, j)) ^ 0.5
            Next j
        Next i
        '2003.12.01変数が一個の時にもエラーにならないようにstep関数から移した。
        Dim invcor(,) As Double
        ReDim invcor(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))

        ReDim parcor(CInt(gs_varnumber - 1))

        stat = mat_inv(rcorrel, gs_varnumber, invcor)
        If stat = 0 Then
            GoTo err_Renamed
        End If

        ' Partial correlation of each explanatory variable with the dependent one is
        ' -P(i,0)/sqrt(P(i,i) P(0,0)), where P is the inverse correlation matrix; regdata(0)
        ' receives no cor or parcor.
        For i = 1 To CInt(gs_varnumber - 1)
            parcor(i) = -invcor(i, 0) / (invcor(i, i) * invcor(0, 0)) ^ (0.5)

            regdata(i).cor = rcorrel(i, 0)
            regdata(i).parcor = parcor(i)
        Next i


        ' When restrict = 1, this tests the linear restrictions R b = r, with R = gs_restmat
        ' (gs_nqrest rows by gs_varnumber columns, intercept included) and r = gs_restvec, against
        ' the robust covariance.
        If restrict = 1 Then
            '2014.8.22制約付き推定の計算を実行する。sthetero7で必要な変数を使っているオリジナルなので、ここで
            ReDim yval_hetero(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))

            ReDim varest_hetero(CInt(gs_varnumber - 1), CInt(gs_varnumber - 1))

            For j = 0 To CInt(gs_varnumber - 1)
                For k = 0 To CInt(gs_varnumber - 1)
                    yval_hetero(j, k) = 0
                    For i = 0 To irec - 1
                        yval_hetero(j, k) = yval_hetero(j, k) + indep(i, j) * indep(i, k) * (gs_data(i, 0) - yreg(i)) ^ 2
                    Next i
                    yval_hetero(j, k) = yval_hetero(j, k) / (irec - (gs_varnumber - 1) - 1)
                Next k
            Next j
            For j = 0 To CInt(gs_varnumber - 1)
                For k = 0 To CInt(gs_varnumber - 1)
                    varest_hetero(j, k) = 0
                    For i = 0 To CInt(gs_varnumber - 1)
                        For m = 0 To CInt(gs_varnumber - 1)
                            varest_hetero(j, k) = varest_hetero(j, k) + inv_yindep(j, i) * yval_hetero(i, m) * inv_yindep(k, m)
                        Next m
                    Next i
                    varest_hetero(j, k) = varest_hetero(j, k) * irec
                Next k
            Next j
            ' invcov becomes R V R', a gs_nqrest-square matrix.
            ReDim invcov(CInt(gs_nqrest - 1), CInt(gs_nqrest - 1))
            ReDim inv_varest(CInt(gs_nqrest - 1), CInt(gs_nqrest - 1))

            For j = 0 To CInt(gs_nqrest - 1)
                For k = 0 To CInt(gs_nqrest - 1)
                    invcov(j, k) = 0
                    For m = 0 To CInt(gs_varnumber - 1)
                        For n = 0 To CInt(gs_varnumber - 1)
                            invcov(j, k) = invcov(j, k) + gs_restmat(j, m) * varest_hetero(m, n) * gs_restmat(k, n)
                        Next n
                    Next m
                Next k
            Next j
            stat = mat_inv(invcov, gs_nqrest, inv_varest)
            If stat = 0 Then
                GoTo err_Renamed
            End If
            Dim rh() As Double
            ReDim rh(CInt(gs_nqrest - 1))

            ' rh = R b - r, the amount by which each restriction is violated.
            For j = 0 To CInt(gs_nqrest - 1)
                rh(j) = 0
                For k = 0 To CInt(gs_varnumber - 1)
                    rh(j) = rh(j) + gs_restmat(j, k) * coef(k)
                Next k
                rh(j) -= gs_restvec(j)
            Next j

            ' frest = rh' (R V R')^-1 rh / q, with q stored in dfrest1. For a single restriction
            ' b1 = 0 (row 0, 1, 0 and r = 0), frest is b1²/V11, the square of that slope's z.
            frest = 0
            For j = 0 To CInt(gs_nqrest - 1)
                For k = 0 To CInt(gs_nqrest - 1)
                    frest += rh(j) * inv_varest(j, k) * rh(k)
                Next k
            Next j
            frest /= gs_nqrest
            dfrest1 = gs_nqrest
            '2014.8.22ここまで真ん中の項が全体となるよう改良
        End If

        ' org_varnumber records the variable count these results were computed for.
        org_varnumber = gs_varnumber

        Return 0
err_Renamed:
        g_message = "重回帰分析の計算に問題があります。(set_regvar_hetero)"
        Return 1
    End Function

    ''' <summary>
    ''' Reads only fields left by set_regvar_hetero, so it must follow a successful call. It writes
    ''' the coefficient table and the fit summary into g_resgriddata.
    ''' </summary>
    Private Function disp_reg() As Integer
        On Error GoTo err_Renamed

        Dim irec As Integer
        g_message = "処理できません。"
        irec = gs_recnumber(0)

        Dim i As Integer
        Dim df1, df2, df3 As Integer
        Dim ftest, finv As Double

        ' df2 is the number of slopes and df3 = irec - gs_varnumber is the residual df; df2 + df3
        ' = irec - 1.
        df1 = irec - 1
        df2 = gs_varnumber - 1
        df3 = irec - (gs_varnumber - 1) - 1
        ' The classical F uses rv and ev, not the robust covariance. For example, n = 10, p = 3,
        ' tv = 100 and ev = 20 give rv = 80 and F = (80/2)/(20/7) = 14.0.
        ftest = rv / df2 / (ev / df3)
        finv = pf_dist(df2, df3, ftest)

        Dim rrel, adjrsq, varrsq As Double
        ' R² = rv/tv and R is its square root. Adjusted R² = 1 - (ev/df3)/(tv/(irec - 1)), about
        ' 0.743 in the same example. A negative value is clamped to 0; otherwise adjrsq becomes
        ' its square root, so the grid shows adjrsq as adjusted R and adjrsq^2 as adjusted R².
        varrsq = rv / tv
        rrel = varrsq ^ 0.5
        adjrsq = 1 - (ev / df3) / (tv / (df2 + df3))
        If adjrsq < 0 Then
            adjrsq = 0
        Else
            adjrsq = 1 - (ev / df3) / (tv / (df2 + df3))
            adjrsq = adjrsq ^ 0.5
        End If
        ftest = rv / df2 / (ev / df3)
        finv = pf_dist(df2, df3, ftest)

        ' Layout: row 0 holds headers, with cell (0, 0) the dependent variable's name. Rows 1 to
        ' gs_varnumber - 1 hold the slopes, row gs_varnumber the intercept, and the last two rows
        ' the summary labels and values. ReDim makes g_resgridrow and g_resgridcol the last valid
        ' indexes.
        g_resgridrow = gs_varnumber + 2
        g_resgridcol = 10

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 0) = gs_varname(0)
        For i = 1 To CInt(gs_varnumber - 1)
            g_resgriddata(i, 0) = gs_varname(i)
        Next i

        g_resgriddata(gs_varnumber, 0) = "切片"
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "ｔ検定値"
        g_resgriddata(0, 5) = "自由度"
        g_resgriddata(0, 6) = "確率値"
        ' The header percentage comes from gs_sigvalue, e.g. 0.05 gives "95.0%".
        g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 8) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
        g_resgriddata(0, 9) = "相関係数"
        g_resgriddata(0, 10) = "偏相関係数"

        For i = 1 To CInt(gs_varnumber - 1)

            g_resgriddata(i, 1) = regdata(i).b
            g_resgriddata(i, 2) = regdata(i).bs
            g_resgriddata(i, 3) = regdata(i).sterr
            g_resgriddata(i, 4) = regdata(i).t
            g_resgriddata(i, 5) = Format(regdata(i).df, "0")
            g_resgriddata(i, 6) = regdata(i).pr
            ' Interval limits are b minus and plus sterr times vt_dist(df, gs_sigvalue/2).
            g_resgriddata(i, 7) = regdata(i).b - regdata(i).sterr * vt_dist(regdata(i).df, gs_sigvalue / 2)
            g_resgriddata(i, 8) = regdata(i).b + regdata(i).sterr * vt_dist(regdata(i).df, gs_sigvalue / 2)
            g_resgriddata(i, 9) = regdata(i).cor
            g_resgriddata(i, 10) = regdata(i).parcor

        Next i
        '切片の部分
        g_resgriddata(gs_varnumber, 1) = regdata(0).b
        ' The intercept row reuses the slope columns but leaves both correlation columns blank.
        g_resgriddata(gs_varnumber, 2) = regdata(0).bs
        g_resgriddata(gs_varnumber, 3) = regdata(0).sterr
        g_resgriddata(gs_varnumber, 4) = regdata(0).t
        g_resgriddata(gs_varnumber, 5) = Format(regdata(0).df, "0")
        g_resgriddata(gs_varnumber, 6) = regdata(0).pr
        g_resgriddata(gs_varnumber, 7) = regdata(0).b - regdata(0).sterr * vt_dist(regdata(0).df, gs_sigvalue / 2)
        g_resgriddata(gs_varnumber, 8) = regdata(0).b + regdata(0).sterr * vt_dist(regdata(0).df, gs_sigvalue / 2)
        g_resgriddata(gs_varnumber, 9) = ""
        g_resgriddata(gs_varnumber, 10) = ""

        g_resgriddata(g_resgridrow - 1, 1) = "R"
        g_resgriddata(g_resgridrow - 1, 2) = "R^2"
        g_resgriddata(g_resgridrow - 1, 3) = "調整済R"
        g_resgriddata(g_resgridrow - 1, 4) = "調整済R^2"
        g_resgriddata(g_resgridrow - 1, 5) = "有効性F値"
        g_resgriddata(g_resgridrow - 1, 6) = "有効性p値"

        g_resgriddata(g_resgridrow, 1) = rrel
        g_resgriddata(g_resgridrow, 2) = varrsq
        g_resgriddata(g_resgridrow, 3) = adjrsq
        g_resgriddata(g_resgridrow, 4) = adjrsq ^ 2
        g_resgriddata(g_resgridrow, 5) = ftest
        g_resgriddata(g_resgridrow, 6) = finv

        g_resgridautodecimal = False

        g_resgridcaption = "偏回帰係数と検定"
        ' Any earlier result grid form is disposed before a new one is created.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Coefficient rows, down to the intercept row g_resgridrow - 2, get four decimals in
        ' columns 1-4 and 6-8 and three in columns 9-10; column 5 is already text. In the summary
        ' row, R values get three decimals and F and p get four.
        g_frmResultGrid.set_format(1, 1, g_resgridrow - 2, 4, "0.0000")
        g_frmResultGrid.set_format(1, 6, g_resgridrow - 2, 8, "0.0000")
        g_frmResultGrid.set_format(1, 9, g_resgridrow - 2, 10, "0.000")
        g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 4, "0.000")
        g_frmResultGrid.set_format(g_resgridrow, 5, g_resgridrow, 6, "0.0000")

        Return 0

err_Renamed:
        g_message = "結果のグリッド表示に問題があります。(disp_reg)"
        Return 1
    End Function

End Class
