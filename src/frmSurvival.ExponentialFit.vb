' Fits exponential survival models to the form's data and measures how closely each fit follows
' the tabulated survival curve. set_tsdata must run before elikelihood and melikelihood, because
' it splits each raw entry into a time in ts_data and a censoring flag in ts_stop. elikelihood2
' works instead from the grouped interval table sdata2. Each estimator fills shared arrays
' (lambda, lamvar and ecorrel, or the mixture's mlambda, mlamvar, pparam and mecorrel), then
' correlates the sdata2 survival values with the fitted curve over a chosen row range. Each
' routine returns 0 on success, or 1 with g_message set after a runtime error.
Option Compare Text
Imports VB = Microsoft.VisualBasic
Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

    Public WithEvents rdbData4 As System.Windows.Forms.RadioButton

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Builds the controls, attaches the form to the analysis MDI parent and shows it at once, so
    ''' constructing the object is enough to display it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        MdiParent = g_frmMDIAnalysis

        Show()
    End Sub

#End Region

    ''' <summary>
    ''' A trailing "+" marks a censored time, so "12+" gives ts_data 12 with ts_stop 1, while "7"
    ''' gives 7 with 0. Rows are sized from the current page's row count, but only the first
    ''' gs_recnumber(column) rows of each column are filled. An entry CDbl cannot parse jumps to the
    ''' handler, which sets g_message and returns 1.
    ''' </summary>
    Private Function set_tsdata() As Double

        On Error GoTo ErrorHandling

        ReDim ts_stop(Main.g_rownumber(Main.g_currentpage) - 1, gs_varnumber - 1)    'cutは1 usedは0
        ReDim ts_data(Main.g_rownumber(Main.g_currentpage) - 1, gs_varnumber - 1)

        Dim ii, iii As Integer
        Dim tdata As String

        For iii = 0 To gs_varnumber - 1
            For ii = 0 To gs_recnumber(iii) - 1
                tdata = gs_data(ii, iii)
                If SRight(tdata, 1) = "+" Then
                    ts_stop(ii, iii) = 1
                    ts_data(ii, iii) = CDbl(Main.SLeft(tdata, Len(tdata) - 1))
                Else
                    ts_stop(ii, iii) = 0
                    ts_data(ii, iii) = CDbl(gs_data(ii, iii))
                End If

            Next ii
        Next iii

        Return 0

ErrorHandling:
        g_message = "生存データの設定に問題があります。(set_tsdata)"
        Return 1

    End Function
    '指数分布最尤推定 1999/3/25
    '結果：lambda,   lamvar,   ecorrel（対数変換補正した信頼限界のための相関）

    Private Function elikelihood() As Integer

        ' Maximum likelihood fit of one exponential rate per variable, in which censored times
        ' count as exposure without an event.
        Dim ii, iii As Integer
        Dim stime As Double     '打ち切り時間
        Dim talive As Double    '期待観察？
        Dim meantime As Double
        '2010/03/19 検算追加
        Dim cens As Integer     '打ち切りデータ数
        Dim mlamda As Double    '対数変換統計量算出用lambda

        On Error GoTo ErrorHandling

        ReDim lambda(gs_varnumber - 1)
        ReDim lamvar(gs_varnumber - 1)

        For iii = 0 To gs_varnumber - 1

            cens = 0
            meantime = 0

            For ii = 0 To gs_recnumber(iii) - 1
                ' 1 - ts_stop counts only uncensored records as events, while every time, censored
                ' or not, is added to the exposure total.
                cens = cens + 1 - ts_stop(ii, iii)          '2010/03/19 検算追加
                meantime = meantime + ts_data(ii, iii)
            Next ii
            ' The rate is events over total exposure: times 2, 3 and 5+ give 2 events over 10, so
            ' lambda is 0.2.
            lambda(iii) = cens / meantime

            '2010/03/19 検算追加
            mlamda = cens / (lambda(iii) ^ 2)
            ' lamvar works out to lambda squared over the event count, the inverse of the
            ' information: 0.04 / 2 = 0.02 in the example above.
            lamvar(iii) = 1 / mlamda
        Next iii

        '共分散分析ソース　2002/7/24

        Dim iapal() As Integer, iapah() As Integer
        ReDim iapal(gs_varnumber - 1), iapah(gs_varnumber - 1)

        ReDim ecorrel(gs_varnumber - 1)

        ' For each group, iapal becomes the first sdata2 row whose survival value is below 1.
        ' iapah becomes the first row where that value reaches 0, or ndiv if it never does, so
        ' sdata2 needs rows 0 to ndiv. If no row drops below 1, iapal keeps its default of 0.
        For iii = 0 To ngroup - 1

            For ii = 0 To ndiv
                If sdata2(ii, iii).talive < 1 Then
                    iapal(iii) = ii
                    Exit For
                End If
            Next ii

            For ii = 0 To ndiv       '最大時間を計算に使う
                If sdata2(ii, iii).talive = 0 Or ii = ndiv Then
                    iapah(iii) = ii
                    Exit For
                End If
            Next ii

        Next iii

        Dim a, b As Double
        Dim ndiv2 As Integer
        Dim stimex As Double
        Dim alivex As Double
        Dim exp1, exp2 As Double

        ' Pearson correlation over rows iapal to iapah between observed survival and the fitted
        ' exp(-lambda*t) at the same times. It is the mean of the cross products less the product
        ' of the means, divided by the square root of the two variances.
        For iii = 0 To gs_varnumber - 1

            '左中辺りと上端を決める

            ndiv2 = iapah(iii) - iapal(iii) + 1

            stime = 0
            talive = 0
            For ii = iapal(iii) To iapah(iii)

                stimex = sdata2(ii, iii).stime
                alivex = sdata2(ii, iii).talive

                ' stime and talive are reused here as running sums of the observed and fitted
                ' survival, not as times.
                stime = stime + alivex
                talive = talive + Math.Exp(-lambda(iii) * stimex)

            Next ii

            a = stime / ndiv2
            b = talive / ndiv2

            stime = 0
            talive = 0
            meantime = 0

            For ii = iapal(iii) To iapah(iii)

                stimex = sdata2(ii, iii).stime
                alivex = sdata2(ii, iii).talive

                ' exp1 and exp2 hold the same fitted value; one feeds the squared sum and the
                ' other the cross product.
                exp1 = Math.Exp(-lambda(iii) * stimex)
                exp2 = Math.Exp(-lambda(iii) * stimex)

                stime = stime + alivex ^ 2
                talive = talive + exp1 ^ 2
                meantime = meantime + alivex * exp2

            Next ii

            stime = stime / ndiv2 - a ^ 2
            talive = talive / ndiv2 - b ^ 2
            meantime = meantime / ndiv2 - a * b

            ' A value near 1 means the fitted curve moves with the observed one across the chosen
            ' rows.
            ecorrel(iii) = meantime / ((stime * talive) ^ 0.5)

        Next iii
        '共分散分析ここまで　二乗が抜けていた。5/8

        Return 0

ErrorHandling:
        ' Assigning the function name instead of using Return lets control reach End Function, so
        ' the caller receives 1.
        elikelihood = 1
        g_message = "指数分布最尤推定に問題があります。(elikelihood)"

    End Function

    '指数分布最尤推定 1999/7/29 V4
    '結果：lambda,   lamvar,   ecorrel（対数変換補正した信頼限界のための相関）
    'trigger1使用2006.07.18
    Private Function elikelihood2() As Integer

        ' Same fit as elikelihood, but built from the grouped table sdata2. For each group, deaths
        ' in an interval are the events, and both deaths and withdrawals contribute the interval
        ' time etime as exposure.
        Dim ii, iii As Integer
        Dim stime As Double     '時間
        Dim talive As Double    '期待観察？
        Dim meantime As Double

        'trigger1使用2006.07.18
        Dim etime As Double      '区間時間
        Dim death As Double
        Dim dstop As Double
        Dim dd As Double

        Dim cens As Integer     '打ち切りデータ数
        Dim mlamda As Double    '対数変換統計量算出用lambda

        On Error GoTo ErrorHandling

        ReDim lambda(ngroup - 1)
        ReDim lamvar(ngroup - 1)

        For iii = 0 To ngroup - 1
            cens = 0
            meantime = 0
            ' Only rows 0 to ndiv-1 are read here, while the range search below also reads row
            ' ndiv.
            For ii = 0 To ndiv - 1

                'trigger1使用2006.07.18
                etime = sdata2(ii, iii).etime
                death = sdata2(ii, iii).death
                dstop = sdata2(ii, iii).dstop
                dd = death + dstop

                cens = cens + death       '死亡者を加算
                ' Two intervals with etime 2 and 4, deaths 3 and 1 and withdrawals 1 and 0 give 4
                ' events over 4*2 + 1*4 = 12, so lambda is 1/3.
                meantime = meantime + dd * etime    '打ち切り者も加える　20040203
            Next ii
            lambda(iii) = cens / meantime

            mlamda = cens / (lambda(iii) ^ 2)
            lamvar(iii) = 1 / mlamda
        Next iii

        '共分散分析ソース　2002/7/24

        Dim iapal() As Integer, iapah() As Integer
        ReDim iapal(ngroup - 1), iapah(ngroup - 1)

        ReDim ecorrel(ngroup - 1)

        For iii = 0 To ngroup - 1

            For ii = 0 To ndiv
                If sdata2(ii, iii).talive < 1 Then
                    iapal(iii) = ii
                    Exit For
                End If
            Next ii

            For ii = 0 To ndiv       '最大時間を計算に使う
                If sdata2(ii, iii).talive = 0 Or ii = ndiv Then
                    iapah(iii) = ii
                    Exit For
                End If
            Next ii

        Next iii

        Dim a, b As Double
        Dim ndiv2 As Integer
        Dim stimex As Double
        Dim alivex As Double
        Dim exp1, exp2 As Double

        ' Same correlation as in elikelihood, against exp(-lambda*t) using the grouped-data rates.
        For iii = 0 To ngroup - 1

            '左中辺りと上端を決める

            ndiv2 = iapah(iii) - iapal(iii) + 1

            stime = 0
            talive = 0

            For ii = iapal(iii) To iapah(iii)

                stimex = sdata2(ii, iii).stime
                alivex = sdata2(ii, iii).talive

                stime = stime + alivex
                talive = talive + Math.Exp(-lambda(iii) * stimex)

            Next ii

            a = stime / ndiv2
            b = talive / ndiv2

            stime = 0
            talive = 0
            meantime = 0

            For ii = iapal(iii) To iapah(iii)

                stimex = sdata2(ii, iii).stime
                alivex = sdata2(ii, iii).talive
                exp1 = Math.Exp(-lambda(iii) * stimex)
                exp2 = Math.Exp(-lambda(iii) * stimex)

                stime = stime + alivex ^ 2
                talive = talive + exp1 ^ 2
                meantime = meantime + alivex * exp2

            Next ii

            stime = stime / ndiv2 - a ^ 2
            talive = talive / ndiv2 - b ^ 2
            meantime = meantime / ndiv2 - a * b

            ecorrel(iii) = meantime / ((stime * talive) ^ 0.5)

        Next iii
        '共分散分析ここまで　二乗が抜けていた。5/8
        Return 0

ErrorHandling:
        elikelihood2 = 1
        g_message = "指数分布最尤推定に問題があります。(elikelihood2)"

    End Function

    '混合指数分布最尤推定 1999/3/25
    '結果：mlambda,  mlamvar,  mecorrel（対数変換補正した信頼限界のための相関）, pparam(点数)

    Private Function melikelihood() As Integer

        ' Fits a mixture of ndist exponentials per variable by expectation-maximisation, starting
        ' from the single-rate estimate. It then stores weights, rates and rate variances, and
        ' correlates the mixture survival with sdata2.
        Dim iii, ii, jjj, kkk As Integer
        Dim stime As Double     '打ち切り時間
        Dim talive As Double    '期待観察？
        Dim meantime As Double

        On Error GoTo ErrorHandling

        ' Val yields 0 for non-numeric text, so the component count depends entirely on what the
        ' txtMix box holds.
        ndist = Val(txtMix.Text)

        ReDim mlambda(gs_varnumber - 1, ndist - 1)
        ReDim mlamvar(gs_varnumber - 1, ndist - 1)
        ReDim pparam(gs_varnumber - 1, ndist - 1)


        Dim param(ndist - 1), param1(ndist - 1) As Double ' 1998/11/16
        Dim p(,) As Double
        ' This local lambda hides the class-level lambda for the rest of the function, so the
        ' arrays filled by elikelihood are not touched here.
        Dim lambda(ndist - 1), lambda1(ndist - 1) As Double
        Dim stdlambda(ndist - 1) As Double

        Dim cens1, cens0 As Double
        Dim sumal, sum As Double
        Dim lambdax, paramx As Double

        Dim mlamda As Double    '対数変換統計量算出用lambda

        '反復回数の最大
        Dim nmax As Integer
        nmax = 10000
        '収束判定
        Dim hensa As Double, sai As Double
        Dim deltlambda As Double, lamdelta As Double
        Dim iapal() As Integer, iapah() As Integer

        ' Iteration stops once no rate or weight changes by sai or more between passes, or after
        ' nmax passes.
        sai = 0.0001
        For iii = 0 To gs_varnumber - 1

            ReDim p(gs_recnumber(iii) - 1, ndist - 1)

            cens0 = 0
            sumal = 0

            'データとしても計算
            'EMアルゴリズムも基本的に同じ
            For ii = 0 To gs_recnumber(iii) - 1
                cens0 = cens0 + 1 - ts_stop(ii, iii)
                sumal = sumal + ts_data(ii, iii)
            Next ii

            ' paramx is the pooled single-exponential rate and lambdax its standard error, lambda
            ' divided by the square root of the event count.
            paramx = cens0 / sumal
            mlamda = cens0 / (paramx ^ 2)
            lambdax = (1 / mlamda) ^ 0.5
            'パラメータの初期値
            For jjj = 0 To ndist - 1
                param(jjj) = 1 / ndist
                ' Starting rates are spaced evenly from one standard error below the pooled rate
                ' to one above it, with equal weights. A pooled rate of 0.2, an error of 0.1 and
                ' ndist 3 start at 0.1, 0.2 and 0.3.
                lambda(jjj) = paramx - lambdax + 2 * jjj * lambdax / (ndist - 1)
            Next jjj

            For kkk = 0 To nmax - 1    '1998/11/16

                '指数分布すると一点でもデータが存在すれば他の点で分布しないようにする
                '他が近赤一の方法で収束しないことになる。


                For jjj = 0 To ndist - 1

                    ' The previous pass's values are kept so the change after this pass can be
                    ' measured.
                    param1(jjj) = param(jjj)
                    lambda1(jjj) = lambda(jjj)

                Next jjj

                For ii = 0 To gs_recnumber(iii) - 1
                    cens1 = 0
                    cens0 = 0

                    For jjj = 0 To ndist - 1
                        ' Uncensored records are weighted by each component's density,
                        ' param*lambda*exp(-lambda*t), and censored ones by its survival,
                        ' param*exp(-lambda*t). cens0 and cens1 collect the totals used to
                        ' normalise.
                        If ts_stop(ii, iii) = 0 Then
                            cens0 = cens0 + param(jjj) * lambda(jjj) * _
                                Math.Exp(-lambda(jjj) * ts_data(ii, iii))
                        ElseIf ts_stop(ii, iii) = 1 Then
                            cens1 = cens1 + param(jjj) * _
                                Math.Exp(-lambda(jjj) * ts_data(ii, iii))
                        End If
                    Next jjj

                    'そのデータを使って次のパラメータを求める

                    For jjj = 0 To ndist - 1
                        If ts_stop(ii, iii) = 0 Then
                            ' p(ii, jjj) is the share of record ii assigned to component jjj; the
                            ' shares of one record sum to 1 across components.
                            p(ii, jjj) = param(jjj) * lambda(jjj) * _
                                Math.Exp(-lambda(jjj) * ts_data(ii, iii)) / cens0
                        ElseIf ts_stop(ii, iii) = 1 Then
                            p(ii, jjj) = param(jjj) * _
                                Math.Exp(-lambda(jjj) * ts_data(ii, iii)) / cens1
                        End If
                    Next jjj

                Next ii

                'pと他のパラメータから尤度最大化

                For jjj = 0 To ndist - 1
                    sum = 0
                    For ii = 0 To gs_recnumber(iii) - 1
                        sum = sum + p(ii, jjj)
                    Next ii
                    ' The new weight is the component's mean share over all records of this
                    ' variable.
                    param(jjj) = sum / gs_recnumber(iii)
                    sum = 0
                    cens1 = 0
                    For ii = 0 To gs_recnumber(iii) - 1
                        sum = sum + p(ii, jjj) * (1 - ts_stop(ii, iii))
                        cens1 = cens1 + p(ii, jjj) * ts_data(ii, iii)     'ちょっと違う
                    Next ii
                    ' The new rate is the component's weighted event count over its weighted
                    ' exposure, which is the single-rate formula with each record weighted by p.
                    lambda(jjj) = sum / cens1
                Next jjj

                '収束していなければ繰り返し
                '判定　系列の差
                hensa = 0
                For jjj = 0 To ndist - 1
                    ' hensa ends up as the largest absolute change among all rates and weights.
                    deltlambda = Math.Abs(lambda(jjj) - lambda1(jjj))
                    If hensa < deltlambda Then hensa = deltlambda
                Next

                For jjj = 0 To ndist - 1     'ブレンドの割合の判定
                    lamdelta = Math.Abs(param(jjj) - param1(jjj))
                    If hensa < lamdelta Then hensa = lamdelta
                Next

                If hensa < sai Then Exit For


            Next kkk

            Dim sumd As Double
            'ndistのParamを求める
            For jjj = 0 To ndist - 1
                sumd = 0
                For ii = 0 To gs_recnumber(iii) - 1
                    sumd = sumd + p(ii, jjj) * (1 - ts_stop(ii, iii))
                Next ii
                ' p still holds the shares from the last expectation step. The weighted event
                ' count over lambda squared is the information for that rate, and its inverse
                ' becomes mlamvar.
                stdlambda(jjj) = sumd / lambda(jjj) ^ 2     '1999/4/6 訂正　２乗抜け
            Next jjj

            For jjj = 0 To ndist - 1
                pparam(iii, jjj) = param(jjj)
                mlambda(iii, jjj) = lambda(jjj)
                mlamvar(iii, jjj) = 1 / stdlambda(jjj)
            Next jjj

        Next iii

        '共分散分析ソース　2002/7/24

        ReDim iapal(gs_varnumber - 1), iapah(gs_varnumber - 1)
        ReDim mecorrel(gs_varnumber - 1)

        ' Same range search as in elikelihood, choosing the sdata2 rows used for the mixture
        ' correlation.
        For iii = 0 To ngroup - 1

            For ii = 0 To ndiv
                If sdata2(ii, iii).talive < 1 Then
                    iapal(iii) = ii
                    Exit For
                End If
            Next ii

            For ii = 0 To ndiv       '最大時間を計算に使う
                If sdata2(ii, iii).talive = 0 Or ii = ndiv Then
                    iapah(iii) = ii
                    Exit For
                End If
            Next ii

        Next iii

        Dim a, b As Double
        Dim ndiv2 As Integer
        Dim stimex As Double
        Dim alivex As Double
        Dim aalive As Double

        For iii = 0 To gs_varnumber - 1


            '左中辺りと上端を決める

            ndiv2 = iapah(iii) - iapal(iii) + 1

            stime = 0
            talive = 0

            For ii = iapal(iii) To iapah(iii)

                stimex = sdata2(ii, iii).stime
                alivex = sdata2(ii, iii).talive

                stime = stime + alivex

                aalive = 0
                For jjj = 0 To ndist - 1
                    ' The fitted survival at each time is the weighted sum of the component
                    ' survivals.
                    aalive = aalive + pparam(iii, jjj) * Math.Exp(-mlambda(iii, jjj) * stimex)
                Next jjj

                talive = talive + aalive

            Next ii

            a = stime / ndiv2
            b = talive / ndiv2

            stime = 0
            talive = 0
            meantime = 0

            For ii = iapal(iii) To iapah(iii)

                stimex = sdata2(ii, iii).stime
                alivex = sdata2(ii, iii).talive

                stime = stime + alivex ^ 2

                aalive = 0

                For jjj = 0 To ndist - 1
                    aalive = aalive + pparam(iii, jjj) * Math.Exp(-mlambda(iii, jjj) * stimex)
                Next jjj

                talive = talive + aalive ^ 2
                meantime = meantime + alivex * aalive

            Next ii

            stime = stime / ndiv2 - a ^ 2
            talive = talive / ndiv2 - b ^ 2
            meantime = meantime / ndiv2 - a * b

            ' mecorrel uses the same correlation formula as ecorrel, with the mixture curve in
            ' place of the single exponential.
            mecorrel(iii) = meantime / ((stime * talive) ^ 0.5)

        Next iii
        '共分散分析ここまで　二乗が抜けていた。5/8

        Return 0

ErrorHandling:
        ' Control falls through to End Function after this, so the caller receives 1.
        melikelihood = 1
        g_message = "混合指数分布最尤推定に問題があります。(melikelihood)"

    End Function

End Class
