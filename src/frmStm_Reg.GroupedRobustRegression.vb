' Fits a separate least-squares regression to each group of columns. Each group is a block of
' p_category adjacent columns: the first is the response and the rest are predictors. For each
' group it computes coefficients, a heteroskedasticity-robust sandwich covariance of the
' coefficients, a Wald-type F value for all slopes, sums of squares, a Durbin–Watson ratio, AIC, z
' tests, and simple and partial correlations, and stores them in form-level arrays such as
' cregdata, fval_hetero and caic. It then pools observed and fitted values across all groups for
' an overall correlation and regression ratio. A failed matrix inversion or a runtime error jumps
' to the handler, which sets g_message and returns 1; success returns 0.
Option Strict Off
Option Explicit On
Partial Friend Class frmStm_Reg
	Inherits System.Windows.Forms.Form
	
	'先頭列群分けの場合の相関・偏相関行列
	
	'先頭列群分けの場合の回帰分析に関するデータの構造体
	
	    '先頭列群分けの場合の分散・偏差平方和に関する変数

    Private Function set_mregvar_hetero() As Integer
        '散布図行列で選択されたデータについて,重回帰分析に関する諸値の計算(第１列目の群分けあり)
        'category:          被説明変数に関する数学モデルの個数
        '                   1なら１個の重回帰式,3なら,3個の重回帰式が存在
        '                   当面3を仮定する.
        'set_mregvar_hetero = 1: 計算中に問題が生じた場合

        On Error GoTo ErrorHandler
        Dim i, j, k, n, m As Integer
        Dim group As Integer
        Dim dsum, sum1 As Double
        Dim toriire_num As Integer
        Dim err_no As Integer
        Dim c_num As Integer
        Dim r_num() As Integer
        Dim tempx(,) As Double
        Dim tempav(,) As Double
        Dim gss(,,) As Double
        Dim sw() As Double
        Dim temp1(,) As Double
        Dim temp2() As Double
        Dim kxx(,) As Double
        Dim gaxx() As Double
        Dim gax(,) As Double
        Dim gyx(,,) As Double
        Dim gvx(,,) As Double
        Dim temp3(,) As Double
        Dim temp4(,) As Double
        Dim p_category As Integer

        Dim ymean As Double
        Dim yymean As Double
        Dim ytotal As Double
        Dim ytsum As Double
        Dim exp_yy As Double
        Dim exp_reg As Double
        Dim exp_ey As Double
        Dim cempmean As Double
        Dim cregmean As Double
        Dim cem2 As Double
        Dim crg2 As Double
        Dim cemreg As Double

        '１群のデータ数を求める
        p_category = Stat.gs_varnumber \ category
        ' The integer division above gives the number of columns per group. For example, 9 columns
        ' in 3 groups gives 3, so group 2's response is column 6 and its predictors are columns 7
        ' and 8; any leftover columns are ignored.
        ReDim r_num(category - 1)

        ' toriire_num becomes the largest group row count and sizes the scratch arrays that every
        ' group reuses.
        toriire_num = 0
        For group = 0 To category - 1
            ' Each group's row count is read at its response column index.
            r_num(group) = Stat.gs_recnumber((group * p_category))
            If r_num(group) > toriire_num Then
                toriire_num = r_num(group)
            End If
        Next group

        '重回帰分析に必要な統計量を導入する
        ReDim tempav(category - 1, p_category - 1)
        For group = 0 To category - 1
            For i = 0 To p_category - 1
                dsum = 0.0#
                For j = 0 To r_num(group) - 1
                    dsum = dsum + Stat.gs_data(j, (group * p_category + i))
                Next j
                tempav(group, i) = (dsum / r_num(group))
            Next i
        Next group

        ReDim gss(category - 1, p_category - 1, p_category - 1)
        For group = 0 To category - 1
            For i = 0 To p_category - 1
                For j = 0 To p_category - 1
                    sum1 = 0.0#
                    For k = 0 To r_num(group) - 1
                        sum1 = sum1 + Stat.gs_data(k, (group * p_category + i)) * Stat.gs_data(k, (group * p_category + j))
                    Next k
                    ' Unbiased covariance, rewritten as (Σxixj − n·x̄i·x̄j)/(n−1); index 0 is the
                    ' response, so gss(group,0,0) is the response variance used later for total
                    ' sum of squares and standardized coefficients.
                    gss(group, i, j) = (sum1 / (r_num(group) - 1) - tempav(group, i) * tempav(group, j) * r_num(group) / (r_num(group) - 1))
                Next j
            Next i
        Next group

        '３群分については,行列[X]の大きさは異なる
        ReDim tempx(toriire_num - 1, p_category - 1)
        ' tempx and sw are shared by all groups, but loops read only the first r_num(group) rows,
        ' so leftover rows from a larger earlier group never enter the sums.
        ReDim sw(toriire_num - 1)
        ReDim temp1(p_category - 1, p_category - 1)
        ReDim kxx(p_category - 1, p_category - 1)
        ReDim gaxx(p_category - 1)
        ReDim gax(category - 1, p_category - 1)
        ReDim cyreg(category - 1, toriire_num - 1)
        ReDim gyx(category - 1, p_category - 1, p_category - 1)
        ReDim gvx(category - 1, p_category - 1, p_category - 1)
        ' These hold the slope-only block, one smaller than p_category, so each group needs at
        ' least one predictor.
        ReDim temp3(p_category - 2, p_category - 2)
        ReDim temp4(p_category - 2, p_category - 2)

        ReDim fval_hetero(category - 1)
        ReDim df_hetero(category - 1)

        For group = 0 To category - 1
            '被説明変数行列[X]と変数yに関する[sw]の計算(群毎に)
            For n = 0 To r_num(group) - 1
                ' Column 0 of the design matrix is the constant 1, which makes gax(group,0) the
                ' intercept.
                tempx(n, 0) = 1.0#
                sw(n) = Stat.gs_data(n, group * p_category)
            Next n

            For i = 1 To p_category - 1
                For n = 0 To r_num(group) - 1
                    tempx(n, i) = Stat.gs_data(n, group * p_category + i)
                Next n
            Next i

            ' gaxx accumulates X'y and kxx below accumulates X'X for the normal equations.
            For i = 0 To p_category - 1
                gaxx(i) = 0.0#

                For n = 0 To r_num(group) - 1
                    gaxx(i) = gaxx(i) + sw(n) * tempx(n, i)
                Next n
            Next i

            For i = 0 To p_category - 1
                For j = 0 To p_category - 1
                    kxx(i, j) = 0.0#

                    For n = 0 To r_num(group) - 1
                        kxx(i, j) = kxx(i, j) + tempx(n, i) * tempx(n, j)
                    Next n
                Next j
            Next i

            '逆行列の求め方([KXX]
            err_no = Mutil.mat_inv(kxx, p_category, temp1)

            ' mat_inv reports failure with 0, for example when collinear predictors make X'X
            ' singular; the handler then abandons the whole calculation.
            If err_no = 0 Then 'エラーあり
                GoTo ErrorHandler
            End If

            'a[KXX]inv==0の解
            For i = 0 To p_category - 1
                ' Coefficients come from (X'X)^-1 X'y.
                gax(group, i) = 0.0#
                For j = 0 To p_category - 1
                    gax(group, i) = gax(group, i) + temp1(i, j) * gaxx(j)
                Next j
            Next i

            'gyreg値(予測値)の計算:　各個体に関する値
            For n = 0 To r_num(group) - 1
                ' Fitted value is the intercept plus each slope times its predictor in the same
                ' row.
                cyreg(group, n) = gax(group, 0)
                For i = 1 To p_category - 1
                    cyreg(group, n) = cyreg(group, n) + gax(group, i) * Stat.gs_data(n, (p_category * group + i))
                Next i
            Next n

            '残差分散共分散行列[GVX]の計算
            For i = 0 To p_category - 1
                For j = 0 To p_category - 1
                    gyx(group, i, j) = 0.0#

                    ' Middle of the sandwich: each row's outer product x x' is weighted by its own
                    ' squared residual, so equal error variance is not assumed; dividing by n − p
                    ' (p counts the intercept) requires more rows than columns.
                    For n = 0 To r_num(group) - 1
                        gyx(group, i, j) = gyx(group, i, j) + tempx(n, i) * tempx(n, j) * (Stat.gs_data(n, (p_category * group)) - cyreg(group, n)) ^ 2
                    Next n

                    gyx(group, i, j) = gyx(group, i, j) / (r_num(group) - (p_category - 1) - 1)
                Next j
            Next i

            'paramiter[GAX]の分散・共分散行列[GEX]の計算
            For i = 0 To p_category - 1
                For j = 0 To p_category - 1
                    gvx(group, i, j) = 0.0#

                    For k = 0 To p_category - 1
                        For m = 0 To p_category - 1
                            gvx(group, i, j) = gvx(group, i, j) + temp1(i, k) * gyx(group, k, m) * temp1(j, m)
                        Next m
                    Next k

                    ' Multiplying by n turns the earlier division into an overall n/(n−p) scaling
                    ' of (X'X)^-1 [Σ e² x x'] (X'X)^-1; the square roots of its diagonal become
                    ' the standard errors.
                    gvx(group, i, j) = gvx(group, i, j) * r_num(group)
                Next j
            Next i

            'gvx配列のサブセットをtemp3配列に移す
            For i = 0 To p_category - 2
                ' The intercept row and column are dropped so that the test covers slopes only.
                For j = 0 To p_category - 2
                    temp3(i, j) = gvx(group, i + 1, j + 1)
                Next j
            Next i

            '共分散行列の逆行列の計算
            err_no = Mutil.mat_inv(temp3, p_category - 1, temp4)

            If err_no = 0 Then
                GoTo ErrorHandler
            End If

            'y切片以外の変数に関する尤度比検定統計量

            '[a]t[共分散行列]inv[a]=0benの時の尤度比に関する統計量Fの
            'の分子に関する部分
            fval_hetero(group) = 0.0#
            ' Quadratic form b' V^-1 b over the slopes; divided by the number of slopes below, it
            ' is compared with df_hetero degrees of freedom.
            For i = 0 To p_category - 2
                For j = 0 To p_category - 2
                    fval_hetero(group) = fval_hetero(group) + gax(group, i + 1) * temp4(i, j) * gax(group, j + 1)
                Next j
            Next i
            fval_hetero(group) = (fval_hetero(group)) / (p_category - 1)

            '[a]t[共分散行列]inv[a]=0benの時の尤度比に関する統計量Fの
            'の自由度
            df_hetero(group) = p_category - 1
        Next group

        '偏差平方和に関する値の計算
        '残差の平均はすべて０
        ReDim ctv(category - 1)
        ReDim cev(category - 1)
        ReDim crv(category - 1)
        ReDim cdbratio(category - 1)
        ReDim caic(category - 1)


        ' Per group: total, residual and regression sums of squares, a Durbin–Watson ratio, and a
        ' Gaussian-likelihood AIC n(ln 2π + 1) + n ln(SSR/n) + 2p, where p counts the intercept.
        For group = 0 To category - 1
            ' Total sum of squares is (n−1) times the response variance; the regression part is
            ' then taken by difference from the residual sum.
            ctv(group) = (gss(group, 0, 0)) * (r_num(group) - 1)
            ytotal = 0.0#
            For i = 0 To r_num(group) - 1
                ytotal = ytotal + (Stat.gs_data(i, (p_category * group)) - cyreg(group, i)) ^ 2
            Next i

            cev(group) = ytotal
            crv(group) = ctv(group) - cev(group)
            ytsum = 0.0#
            ' Sums squared differences of consecutive residuals in stored row order; residuals 1,
            ' −1, 1 give 4 + 4 = 8, and dividing by the residual sum 3 gives about 2.67.
            For i = 1 To r_num(group) - 1
                ytsum = ytsum + (Stat.gs_data(i, (p_category * group)) - cyreg(group, i) - (Stat.gs_data(i - 1, (p_category * group)) - cyreg(group, i - 1))) ^ 2
            Next i
            '自己相関の存在度に関する値
            cdbratio(group) = (ytsum / ytotal)

            'AIC(DABARATIO)の計算:これだけは危険率αのやくめをする統計量ではない
            caic(group) = r_num(group) * (System.Math.Log(6.28318530717958) + 1) + r_num(group) * System.Math.Log(ytotal / r_num(group)) + 2 * p_category
        Next group

        '群毎に残差について計算する
        ReDim cprsw(category - 1)
        For group = 0 To category - 1
            ' The residual array is rebuilt at each group's size before it is passed with its
            ' count to psw_data.
            ReDim temp2(r_num(group) - 1)

            For i = 0 To r_num(group) - 1
                temp2(i) = Stat.gs_data(i, group * p_category) - cyreg(group, i)
            Next i

            cprsw(group) = Mutil.psw_data(r_num(group), temp2)
        Next group

        '各偏係数に関する諸量の計算
        ReDim cregdata(category - 1, p_category - 1)
        ReDim rcorrel(p_category - 1, p_category - 1)
        ' temp4 held the smaller slope block; it is resized to full size for the
        ' correlation-matrix inverse.
        ReDim temp4(p_category - 1, p_category - 1)
        ReDim parcor(p_category - 1)

        For group = 0 To category - 1
            '各偏係数に関する諸値を求める
            For i = 0 To p_category - 1
                cregdata(group, i).b = gax(group, i)
                ' The standardized coefficient is b·sd(x)/sd(y); the intercept has none, so it is
                ' set to 0.
                If i = 0 Then
                    cregdata(group, i).bs = 0.0#
                Else
                    cregdata(group, i).bs = gax(group, i) * (gss(group, i, i) / gss(group, 0, 0)) ^ 0.5
                End If

                ' Standard error and z use the robust covariance, not the classical one.
                cregdata(group, i).sterr = gvx(group, i, i) ^ 0.5
                cregdata(group, i).z = gax(group, i) / gvx(group, i, i) ^ 0.5

                ' gs_signif 0 or 2 selects two-sided, which doubles the pnorm_dist result for |z|;
                ' other values keep it single.
                Dim pr As Double
                '片側確率と両側確率を区別する
                If Stat.gs_signif = 0 Or Stat.gs_signif = 2 Then  '両側
                    pr = 2.0# * Mutil.pnorm_dist(System.Math.Abs(cregdata(group, i).z))
                Else  '片側
                    pr = Mutil.pnorm_dist(System.Math.Abs(cregdata(group, i).z))
                End If
                cregdata(group, i).pr = pr
            Next i

            '偏相関係数をもとめる
            'まず,相関係数行列を求める
            For i = 0 To p_category - 1
                For j = 0 To p_category - 1
                    ' Correlations are covariances scaled by both standard deviations; row and
                    ' column 0 refer to the response.
                    rcorrel(i, j) = (gss(group, i, j) / (gss(group, i, i) * gss(group, j, j)) ^ 0.5)
                Next j
            Next i

            err_no = Mutil.mat_inv(rcorrel, p_category, temp4)
            If err_no = 0 Then  'エラーあり
                GoTo ErrorHandler
            End If

            For i = 1 To p_category - 1
                ' The partial correlation of predictor i with the response, given the other
                ' predictors, is −R⁻¹(i,0)/√(R⁻¹(i,i)·R⁻¹(0,0)); entry 0 of cregdata receives no
                ' cor or parcor.
                parcor(i) = -temp4(i, 0) / (temp4(i, i) * temp4(0, 0)) ^ 0.5
                cregdata(group, i).cor = rcorrel(i, 0)
                cregdata(group, i).parcor = parcor(i)
            Next i
        Next

        '各カテゴリーの個数の大小関係にかかわらず、被説明変数の平均・標準偏差
        '重相関係数の計算

        '    重相関係数の計算
        c_num = 0

        ' Pooled moments run over every row of every group, and each fitted value comes from its
        ' own group's coefficients.
        ymean = 0.0#
        yymean = 0.0#
        exp_yy = 0.0#
        exp_reg = 0.0#
        exp_ey = 0.0#

        For group = 0 To category - 1
            For i = 0 To r_num(group) - 1
                ymean = ymean + Stat.gs_data(i, (p_category * group))
                yymean = yymean + cyreg(group, i)
                exp_yy = exp_yy + Stat.gs_data(i, (p_category * group)) ^ 2
                exp_reg = exp_reg + cyreg(group, i) ^ 2
                exp_ey = exp_ey + Stat.gs_data(i, (p_category * group)) * cyreg(group, i)
                c_num = c_num + 1
            Next i
        Next group
        '    各要素に関する平均値

        cempmean = ymean / c_num
        cregmean = yymean / c_num
        ' Moments divide by the total count N, not N−1; the factor cancels in the correlation
        ' ratio.
        cem2 = exp_yy / c_num - cempmean ^ 2
        crg2 = exp_reg / c_num - cregmean ^ 2
        cemreg = exp_ey / c_num - (cempmean * cregmean)
        '    重相関係数

        tcorrel = cemreg / ((cem2 * crg2) ^ 0.5)

        '分散・偏差平方和の分析（例)
        '残差の平均は皆０(回帰の場合)

        '    偏差平方和に関する値の計算
        dsum = 0.0#
        sum1 = 0.0#

        ' Each group's total sum of squares is taken about its own group mean, so tregratio is the
        ' combined regression share of variation within groups.
        For group = 0 To category - 1
            dsum = dsum + crv(group)
            sum1 = sum1 + ctv(group)
        Next group

        tregratio = dsum / sum1

        Return 0
ErrorHandler:
        ' Arrays already filled for earlier groups are left as they are; only the return code and
        ' g_message signal the failure.
        g_message = "先頭列群分け重回帰分析の計算に問題があります。(set_mregvar_hetero)"
        Return 1
    End Function
End Class
