' Fits a separate regression for each group of data columns on a statistics form. The regression
' button checks how many variables are selected, calls stat_makedata, then runs a set, display and
' text sequence: the multiple-regression routines when rdbData1 is checked, otherwise the
' single-regression ones, each in a hetero variant when chkNeqVar is checked. Any step returning 1
' jumps to one handler that shows g_message. set_mregvar reads gs_data in blocks of columns per
' category and fills form-level arrays (cyreg, ctv, cev, crv, cstzan, clev, cregdata, tcorrel,
' tregratio and others) before the display steps run.
#Region "Imports"

Imports VB = Microsoft.VisualBasic

#End Region

Partial Friend Class frmStm_Reg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Computes the unbiased covariance of columns row and col over the first gs_recnumber(0) rows
    ''' and stores it in covar(row, col). It returns 0 on success, or 1 with g_message set when a
    ''' runtime error occurs.
    ''' </summary>
    Private Function set_covar(ByRef row As Integer, ByRef col As Integer) As Integer '2008/12/31
        On Error GoTo catcherr
        Dim Num, j As Integer
        Dim cp, k, md, sm1, sm2, av1, av2 As Double

        Num = gs_recnumber(0)
        sm1 = 0
        sm2 = 0
        cp = 0

        '行・列に属するデータから総和，平均，２乗和，交差積を求める。

        For j = 0 To Num - 1
            sm1 = sm1 + gs_data(j, row)
            sm2 = sm2 + gs_data(j, col)
            cp = cp + gs_data(j, row) * gs_data(j, col)
        Next j

        av1 = sm1 / Num '平均値

        av2 = sm2 / Num '平均値


        ' Equals sum((x-av1)(y-av2))/(Num-1); e.g. x={1,3}, y={2,6} gives cp=20, av1=2, av2=4, so
        ' k=20/1-2*4*2/1=4.
        k = cp / (Num - 1) - av1 * av2 * Num / (Num - 1) '交差積を，平方和の平均に置き換える。

        covar(row, col) = k

        set_covar = 0
        Exit Function
catcherr: '2008/12/30
        g_message = "共分散の設定に問題があります。(set_covar)"
        set_covar = 1
    End Function

    ''' <summary>
    ''' Disposes any earlier frmSt_QBase before creating a new one, so only the newest instance is
    ''' referenced, and copies the data-type radio choice onto it.
    ''' </summary>
    Private Sub cmdNorm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNorm.Click '基本統計量

        If Not IsNothing(g_frmSt_QBase) Then g_frmSt_QBase.Dispose()
        g_frmSt_QBase = New frmSt_QBase
        If rdbData1.Checked = True Then
            g_frmSt_QBase.optData1.Checked = True
        Else
            g_frmSt_QBase.optData2.Checked = True
        End If

    End Sub

    Private Sub cmdReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReg.Click
        On Error GoTo catcherr

        ' Default text for unexpected runtime errors; the specific checks below overwrite it
        ' before jumping.
        g_message = "処理できません。"

        If rdbData1.Checked = True Then
            If gs_pvarnumber < 3 Then
                g_message = "変数を３つ以上選んで下さい。"
                GoTo catcherr
            Else

                Dim stat As Integer, com As Integer
                com = 1
                stat = stat_makedata(com)
                If stat = 1 Then GoTo catcherr
                ' set_mregvar divides gs_varnumber by category, so category must be copied from
                ' gs_category before that call.
                category = gs_category

                ' The set step runs first, then the two display steps; a result of 1 from any of
                ' them ends the sequence and shows g_message.
                If chkNeqVar.Checked = False Then '分散の同一性の確認はない場合

                    stat = set_mregvar()
                    If stat = 1 Then GoTo catcherr

                    stat = disp_mreg()
                    If stat = 1 Then GoTo catcherr

                    stat = disp_mregtext()
                    If stat = 1 Then GoTo catcherr
                Else

                    stat = set_mregvar_hetero()
                    If stat = 1 Then GoTo catcherr

                    stat = disp_mreg_hetero()
                    If stat = 1 Then GoTo catcherr

                    stat = disp_mregtext_hetero()
                    If stat = 1 Then GoTo catcherr


                End If


            End If

        Else

            ' The single-regression branch needs only two selected variables and passes 4 rather
            ' than 1 to stat_makedata.
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo catcherr
            Else

                Dim stat As Integer, com As Integer
                com = 4
                stat = stat_makedata(com)
                If stat = 1 Then GoTo catcherr

                If chkNeqVar.Checked = False Then '分散の同一性の確認はない場合

                    stat = set_regvar()
                    If stat = 1 Then GoTo catcherr

                    stat = disp_reg()
                    If stat = 1 Then GoTo catcherr

                    stat = disp_regtext()
                    If stat = 1 Then GoTo catcherr

                Else

                    stat = set_regvar_hetero()
                    If stat = 1 Then GoTo catcherr

                    stat = disp_reg_hetero()
                    If stat = 1 Then GoTo catcherr

                    stat = disp_regtext_hetero()
                    If stat = 1 Then GoTo catcherr

                End If

            End If
        End If

        Exit Sub
catcherr: '2008/12/30
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Function set_mregvar() As Integer
        On Error GoTo catcherr
        Dim i, j, k, l, ii, kflag As Integer
        Dim e, av, dev1, dev2, pwvar, sprs As Double
        Dim sl(), vw, d As Double
        Dim sd As Integer
        Dim ssrd(), wzan() As Double
        Dim ai(,) As Double

        ' Columns come in blocks of pVari per category: column i*pVari is the dependent variable
        ' and the next pVari-1 are predictors. Integer division drops any leftover columns.
        Dim pVari As Integer = gs_varnumber \ category

        ' Each group's row count is taken from its dependent column; maxrecn sizes the per-row
        ' result arrays to the largest group.
        Dim recn(category - 1) As Integer
        Dim maxrecn As Integer = 0

        'カテゴリー変数ごとのデータ数を求める。
        For i = 0 To category - 1
            recn(i) = gs_recnumber(i * pVari)
            If recn(i) > maxrecn Then maxrecn = recn(i)
        Next i

        Dim mean(category - 1, pVari - 1) As Double

        '各カテゴリーの平均値の計算
        For i = 0 To category - 1
            For j = 0 To pVari - 1
                av = 0
                For k = 0 To recn(i) - 1
                    av = av + gs_data(k, i * pVari + j)
                Next k
                mean(i, j) = av / recn(i)
            Next j
        Next i

        Dim vars(category - 1, pVari - 1, pVari - 1) As Double

        '各カテゴリーの分散（不偏）、共分散（不偏）の計算
        For i = 0 To category - 1
            For j = 0 To pVari - 1
                For k = 0 To pVari - 1
                    dev1 = 0
                    For l = 0 To recn(i) - 1
                        dev1 = dev1 + gs_data(l, i * pVari + j) * gs_data(l, i * pVari + k)
                    Next l
                    ' The same unbiased formula as in set_covar; vars(i, 0, 0) is the dependent
                    ' variable's variance in group i.
                    vars(i, j, k) = dev1 / (recn(i) - 1) - mean(i, j) * mean(i, k) * recn(i) / (recn(i) - 1)
                Next k
            Next j
        Next i

        Dim vari2(pVari - 2, pVari - 2) As Double
        Dim smat(pVari - 2, pVari - 2) As Double
        Dim varinv(category - 1, pVari - 2, pVari - 2) As Double
        Dim vbeta(pVari - 2) As Double
        Dim beta(category - 1, pVari - 1) As Double

        ' For each group, slopes are inverse(predictor covariance) times predictor-dependent
        ' covariance, and the intercept is mean(y) minus the sum of slope times predictor mean.
        For i = 0 To category - 1
            For j = 0 To pVari - 2
                For k = 0 To pVari - 2
                    vari2(j, k) = vars(i, j + 1, k + 1)
                Next k
                vbeta(j) = vars(i, j + 1, 0)
            Next j


            ' The inverse is copied into varinv before the check; a zero return from mat_inv is
            ' treated as failure.
            sd = Mutil.mat_inv(vari2, pVari - 1, smat)

            For j = 0 To pVari - 2
                For k = 0 To pVari - 2
                    varinv(i, j, k) = smat(j, k)
                Next k
            Next j

            If sd = 0 Then GoTo catcherr

            For j = 1 To pVari - 1
                beta(i, j) = 0
                For k = 0 To pVari - 2
                    beta(i, j) = beta(i, j) + smat(j - 1, k) * vbeta(k)
                Next k
            Next j

            ' For example, mean(y)=10 with one slope of 2 and predictor mean 3 gives an intercept
            ' of 4.
            vw = mean(i, 0)
            For j = 1 To pVari - 1
                vw = vw - beta(i, j) * mean(i, j)
            Next j
            beta(i, 0) = vw
        Next i


        '予測値の算出
        ReDim cyreg(category, maxrecn - 1)

        For i = 0 To category - 1
            For j = 0 To recn(i) - 1
                cyreg(i, j) = beta(i, 0)
                For k = 1 To pVari - 1
                    cyreg(i, j) = cyreg(i, j) + beta(i, k) * gs_data(j, pVari * i + k)
                Next k
            Next j
        Next i

        ReDim ctv(category - 1), cev(category - 1), crv(category - 1)
        ReDim cdbratio(category - 1), caic(category - 1)
        ReDim cstzan(category - 1, maxrecn - 1), clev(category - 1, maxrecn - 1)

        For i = 0 To category - 1
            ' Total sum of squares is variance times (n-1); cev is the residual sum of squares,
            ' and crv, the regression sum of squares, is their difference.
            ctv(i) = vars(i, 0, 0) * (recn(i) - 1)
            dev1 = 0
            For j = 0 To recn(i) - 1
                dev1 = dev1 + (gs_data(j, pVari * i) - cyreg(i, j)) ^ 2
            Next j
            cev(i) = dev1
            crv(i) = ctv(i) - cev(i)
            dev2 = 0
            For j = 1 To recn(i) - 1
                ' Sum of squared differences between successive residuals, divided by the residual
                ' sum of squares below to give cdbratio.
                dev2 = dev2 + ((gs_data(j, pVari * i) - cyreg(i, j)) - (gs_data(j - 1, pVari * i) - cyreg(i, j - 1))) ^ 2
            Next j

            '予測値による標準化残差
            For j = 0 To recn(i) - 1
                ' The residual is divided by the square root of cev/(n-pVari), where pVari counts
                ' the intercept and the slopes.
                cstzan(i, j) = (gs_data(j, pVari * i) - cyreg(i, j)) / (cev(i) / (recn(i) - pVari)) ^ 0.5
            Next j

            'レバレッジの計算
            For j = 0 To recn(i) - 1
                clev(i, j) = 0
                For k = 0 To pVari - 2
                    For l = 0 To pVari - 2
                        clev(i, j) = clev(i, j) + (gs_data(j, pVari * i + k + 1) - mean(i, k + 1)) * (gs_data(j, pVari * i + l + 1) - mean(i, l + 1)) * varinv(i, k, l)
                    Next l
                Next k
                clev(i, j) = 1 / recn(i) + clev(i, j) / (recn(i) - 1)
            Next j

            cdbratio(i) = dev2 / dev1
            ' Combines n(ln 2π + 1), n ln(RSS/n) and a penalty of 2 per coefficient, counting
            ' pVari coefficients.
            caic(i) = recn(i) * (Math.Log(2 * Math.PI) + 1) + recn(i) * Math.Log(dev1 / recn(i)) + 2 * pVari
        Next i


        '正規分布確認のためにシャピロ・ウィルクスのワ統計量を計算
        ReDim cprsw(category - 1)
        For i = 0 To category - 1
            ' Residuals of group i are passed to Mutil.psw_data and its result is stored per group
            ' in cprsw.
            ReDim sl(recn(i) - 1)
            For j = 0 To recn(i) - 1
                sl(j) = gs_data(j, pVari * i) - cyreg(i, j)
            Next j
            sprs = Mutil.psw_data(recn(i), sl)
            cprsw(i) = sprs
        Next i

        ReDim cregdata(category - 1, pVari - 1)
        ReDim rcorrel(pVari - 1, pVari - 1), ai(pVari - 1, pVari - 1), parcor(pVari - 1)
        Dim zan As Double

        '係数の検定（実型）

        For i = 0 To category - 1
            ' Intercept variance factor 1/n + m'S⁻¹m/(n-1), where m holds the predictor means; the
            ' intercept's standard error is the square root of e times the residual mean square.
            e = 1 / recn(i)
            For j = 1 To pVari - 1
                For k = 1 To pVari - 1
                    e = e + mean(i, j) * mean(i, k) * varinv(i, j - 1, k - 1) / (recn(i) - 1)
                Next k
            Next j

            For j = 0 To pVari - 1
                cregdata(i, j).b = beta(i, j)
                If j = 0 Then
                    cregdata(i, j).bs = 0
                Else
                    ' Standardized slope b*sd(x)/sd(y); the intercept has no standardized value
                    ' and gets 0.
                    cregdata(i, j).bs = beta(i, j) * (vars(i, j, j) / vars(i, 0, 0)) ^ 0.5
                End If
                cregdata(i, j).df = recn(i) - (pVari - 1) - 1
                If j = 0 Then
                    cregdata(i, j).sterr = (e * cev(i) / (recn(i) - pVari)) ^ 0.5
                    cregdata(i, j).t = beta(i, 0) / (e * cev(i) / (recn(i) - pVari)) ^ 0.5
                Else
                    cregdata(i, j).sterr = (varinv(i, j - 1, j - 1) / (recn(i) - 1) * cev(i) / (recn(i) - pVari)) ^ 0.5
                    ' Equal to beta(i, j) divided by the sterr line above, rearranged.
                    cregdata(i, j).t = beta(i, j) * (recn(i) - 1) ^ 0.5 / (varinv(i, j - 1, j - 1) * cev(i) / (recn(i) - pVari)) ^ 0.5
                End If

                ' When gs_signif is 0 or 2, the pt_dist value for |t| is doubled; for other values
                ' it is used once.
                If gs_signif = 0 Or gs_signif = 2 Then
                    zan = 2 * pt_dist(cregdata(i, j).df, Math.Abs(cregdata(i, j).t))
                Else
                    zan = pt_dist(cregdata(i, j).df, Math.Abs(cregdata(i, j).t))
                End If
                cregdata(i, j).pr = zan
            Next j

            '相関行列の算定(2010/11/05)
            For j = 0 To pVari - 1
                For k = 0 To pVari - 1
                    ' Correlation matrix of group i's dependent and predictors. rcorrel, ai and
                    ' parcor are reused for each group, so after the loop they hold the last
                    ' group's values.
                    rcorrel(j, k) = vars(i, j, k) / (vars(i, j, j) * vars(i, k, k)) ^ 0.5
                Next k
            Next j

            kflag = mat_inv(rcorrel, pVari, ai)
            If kflag = 0 Then GoTo catcherr

            'サンプル偏相関係数の算定(2010/11/05)
            For j = 1 To pVari - 1 '(2008/11/29)
                ' Partial correlation of predictor j with the dependent variable, given the other
                ' predictors, from the inverse correlation matrix: -a(j,0)/sqrt(a(j,j)a(0,0)).
                parcor(j) = -ai(j, 0) / (ai(j, j) * ai(0, 0)) ^ 0.5

                cregdata(i, j).cor = rcorrel(j, 0)
                cregdata(i, j).parcor = parcor(j)
            Next j
        Next i

        '重相関係数
        Dim kos As Integer = 0
        Dim sumy, sumyhat, sumy2, sumyhat2, sumyyhat, averagey, averagyhat, varia_y, varia_yhat, covarian_y_yhat As Double

        ' Pools the observed and fitted values of all groups; tcorrel is their Pearson
        ' correlation. Dividing the moments by kos rather than kos-1 cancels in the ratio.
        For i = 0 To category - 1
            For j = 0 To recn(i) - 1
                sumy = sumy + gs_data(j, pVari * i)
                sumyhat = sumyhat + cyreg(i, j)
                sumy2 = sumy2 + (gs_data(j, pVari * i)) ^ 2
                sumyhat2 = sumyhat2 + (cyreg(i, j)) ^ 2
                sumyyhat = sumyyhat + gs_data(j, pVari * i) * cyreg(i, j)
                kos = kos + 1
            Next j
        Next i

        averagey = sumy / kos
        averagyhat = sumyhat / kos

        varia_y = sumy2 / kos - averagey ^ 2
        varia_yhat = sumyhat2 / kos - averagyhat ^ 2
        covarian_y_yhat = sumyyhat / kos - averagey * averagyhat

        tcorrel = covarian_y_yhat / (varia_y * varia_yhat) ^ 0.5

        '重回帰分析比
        sumy = 0 : sumyhat = 0
        ' sumy and sumyhat are reused here for the summed regression and total sums of squares;
        ' e.g. crv 30+10 and ctv 50+30 give tregratio 40/80=0.5.
        For i = 0 To category - 1
            sumy = sumy + crv(i)
            sumyhat = sumyhat + ctv(i)
        Next i
        tregratio = sumy / sumyhat

        ' Returns 0 when all groups are fitted; a failed inverse or runtime error returns 1 with
        ' g_message set.
        set_mregvar = 0
        Exit Function
catcherr: '2008/12/30
        g_message = "先頭列群分け重回帰分析の計算に問題があります。(set_mregvar)"
        set_mregvar = 1
    End Function


End Class
