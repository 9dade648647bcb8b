' Handles the three command buttons of the correlation form: one prints a simple linear regression
' report, one draws a scatter plot and one opens a settings form. The report and plot handlers
' first choose a data layout with optData1. Grouped mode needs exactly three selected variables
' and runs stat_makedata(1), st_correl and set_mreg, which fill the per-group cpstat and rstat
' arrays. Otherwise two variables are used, with stat_makedata(4), stat_mean and set_reg1 filling
' shared values such as a, b, rxy, avar and pra. Each helper signals failure by its return value,
' and control jumps to one ErrorHandler that shows g_message. Report lines go out one at a time
' through resprint, and only after the last line is a fresh frmResultText created, disposing any
' earlier one.
Option Strict Off
Option Explicit On
Partial Friend Class frmSt_Correl
    Inherits System.Windows.Forms.Form

    Private Sub cmdReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReg.Click
        ' Any runtime error, not only a failed helper, lands in the same message box and shows
        ' whatever g_message holds at that moment.
        On Error GoTo ErrorHandler

        ' Set first so that a helper failure or runtime error shows this generic text; only the
        ' variable-count checks replace it with a specific message.
        g_message = "処理できません。"

        Dim ret As Integer
        Dim snameO As String
        Dim newnameO As String
        ' In VB.NET both names are Double; dval holds a lower confidence bound, while uval holds
        ' first a z statistic and then an upper bound.
        Dim dval, uval As Double
        Dim cal As Integer
        Dim msg As String

        ' Passed to stat_makedata as a mode argument and then reused as the group index in the
        ' report loop.
        Dim catno As Integer

        If optData1.Checked Then  '変数群をまとめて処理

            ' Grouped mode accepts exactly three selected variables; two or four are rejected
            ' alike.
            If gs_pvarnumber <> 3 Then
                g_message = "変数を３つ選んで下さい。（先頭列で群分けの場合、相関行列は扱えません。）"
                GoTo ErrorHandler
            End If

            catno = 1 '第1,第2変数グループで処理
            ' Passing 1 selects the mode described by the inline comment; a return value of 1
            ' means the data could not be built.
            ret = stat_makedata(catno)
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ' Integer division sets the group count, so gs_varnumber = 6 or 7 both give 3 groups,
            ' indexed 0 to 2 in cpstat, rstat and gs_catname1.
            category = gs_varnumber \ 2

            ret = st_correl()
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ' Unlike the other checks, this one treats any nonzero return as failure, not only 1.
            ret = set_mreg() ' 異常終了は ret = 1 となる。
            If ret Then
                GoTo ErrorHandler
            End If

            msg = "回帰分析結果"
            resprint(msg)

            msg = ""
            resprint(msg)


            For catno = 0 To category - 1

                ' The same two names are printed for every group, because all groups share one
                ' target and one explanatory variable.
                snameO = gs_orgname(1)
                newnameO = gs_orgname(2)

                msg = "群 " & gs_catname1(catno)
                resprint(msg)


                msg = "目的変数　　　　" & gs_orgname(1)
                resprint(msg)

                msg = "説明変数　　　　" & gs_orgname(2)
                resprint(msg)

                ' Format with an empty pattern prints the count in its general form.
                msg = "データ数　　　　" & Format(cpstat(catno).n, "")
                resprint(msg)


                ' Only a count of exactly 1 is singled out; any other count, including 0, falls
                ' through to the equation and tests.
                If cpstat(catno).n = 1 Then
                    msg = "　データ数が1個の場合は計算できません。"
                    resprint(msg)
                    msg = "　予測値の設定の場合、0として扱います。"
                    resprint(msg)
                Else

                    ' The sign of the intercept decides whether a "+" is inserted; a negative b
                    ' already formats with its own minus sign, giving for example "y = 2*x-3"
                    ' instead of "y = 2*x+-3".
                    If rstat(catno).b >= 0 Then
                        msg = snameO & " = " & Format(rstat(catno).a, g_dec) & "*" & newnameO & "+" & Format(rstat(catno).b, g_dec)
                        resprint(msg)
                    Else
                        msg = snameO & " = " & Format(rstat(catno).a, g_dec) & "*" & newnameO & Format(rstat(catno).b, g_dec)
                        resprint(msg)
                    End If

                    msg = ""
                    resprint(msg)

                    ' The contribution ratio is the square of r, so r = 0.9 prints 0.810.
                    msg = "寄与率　　　　　" & Format((cpstat(catno).r) ^ 2, "0.000")
                    resprint(msg)

                    msg = "(重)相関係数　　" & Format(cpstat(catno).r, "0.000")
                    resprint(msg)

                    msg = "有意水準α　　　" & Format(gs_sigvalue, "")
                    resprint(msg)

                    msg = ""
                    resprint(msg)

                    ' When checked, z tests with normal quantiles are built from avar and bvar.
                    ' When unchecked, the t and F results precomputed in rstat are printed
                    ' instead.
                    If chkNeqVar.Checked = True Then

                        msg = "係数 a についての検定"
                        resprint(msg)

                        msg = "標準誤差　　　　" & Format((rstat(catno).avar) ^ 0.5, g_dec)
                        resprint(msg)

                        ' z is the coefficient divided by its standard error; a = 2 with avar =
                        ' 0.25 gives se = 0.5 and z = 4.
                        uval = (rstat(catno).a) / (rstat(catno).avar) ^ 0.5
                        msg = "ｚ統計値　　　　" & Format(uval, "0.0000")
                        resprint(msg)

                        ' gs_signif = 1 reports the single tail from pnorm_dist(|z|); any other
                        ' value doubles it for a two-sided probability. The cap keeps a doubled
                        ' value such as 2 * 0.6 from exceeding 1.
                        If gs_signif = 1 Then
                            pra = pnorm_dist(Math.Abs(uval))
                            If pra > 1.0 Then pra = 1.0
                            msg = "片側確率Ｐ　　　" & Format(pra, "0.0000")
                            resprint(msg)
                        Else
                            pra = 2.0 * pnorm_dist(Math.Abs(uval))
                            If pra > 1.0 Then pra = 1.0
                            msg = "両側確率Ｐ　　　" & Format(pra, "0.0000")
                            resprint(msg)
                        End If

                        ' The comparison is strict, so a probability exactly equal to alpha is
                        ' reported as no difference.
                        If pra < gs_sigvalue Then
                            msg = "係数 a は 0 と比較して差があるといえる。"
                            resprint(msg)
                        Else
                            msg = "係数 a は 0 と比較して差があるといえない。"
                            resprint(msg)
                        End If

                        ' The interval is a ± se * vnorm_dist(alpha/2); with gs_sigvalue = 0.05
                        ' the quantile is taken at 0.025, and the "0.0%" pattern labels it
                        ' "95.0%".
                        dval = rstat(catno).a - ((rstat(catno).avar) ^ 0.5) * vnorm_dist(gs_sigvalue / 2.0)
                        uval = rstat(catno).a + ((rstat(catno).avar) ^ 0.5) * vnorm_dist(gs_sigvalue / 2.0)
                        msg = "係数 a の" & Format(1.0 - gs_sigvalue, "0.0%") & "信頼区間　" & Format(dval, g_dec) & "<a<" & Format(uval, g_dec)
                        resprint(msg)

                        msg = ""
                        resprint(msg)

                        msg = "係数 b についての検定"
                        resprint(msg)

                        msg = "標準誤差　　　　" & Format((rstat(catno).bvar) ^ 0.5, g_dec)
                        resprint(msg)

                        uval = (rstat(catno).b) / (rstat(catno).bvar) ^ 0.5
                        msg = "ｚ統計値　　　　" & Format(uval, "0.0000")
                        resprint(msg)

                        If gs_signif = 1 Then
                            pra = pnorm_dist(Math.Abs(uval))
                            If pra > 1.0 Then pra = 1.0
                            msg = "片側確率Ｐ　　　" & Format(pra, "0.0000")
                            resprint(msg)
                        Else
                            pra = 2.0 * pnorm_dist(Math.Abs(uval))
                            If pra > 1.0 Then pra = 1.0
                            msg = "両側確率Ｐ　　　" & Format(pra, "0.0000")
                            resprint(msg)
                        End If

                        If pra < gs_sigvalue Then
                            msg = "係数 b は 0 と比較して差があるといえる。"
                            resprint(msg)
                        Else
                            msg = "係数 b は 0 と比較して差があるといえない。"
                            resprint(msg)
                        End If

                        dval = rstat(catno).b - ((rstat(catno).bvar) ^ 0.5) * vnorm_dist(gs_sigvalue / 2.0)
                        uval = rstat(catno).b + ((rstat(catno).bvar) ^ 0.5) * vnorm_dist(gs_sigvalue / 2.0)
                        msg = "係数 b の" & Format(1.0 - gs_sigvalue, "0.0%") & "信頼区間　" & Format(dval, g_dec) & "<b<" & Format(uval, g_dec)
                        resprint(msg)

                    Else

                        msg = "回帰式の有効性の検定"
                        resprint(msg)

                        ' F and its probability come precomputed from rstat, and pf is never
                        ' doubled: the F test is always reported as one-sided.
                        msg = "Ｆ統計値　　　　" & Format(rstat(catno).f, "0.0000")
                        resprint(msg)

                        msg = "片側確率Ｐ　　　" & Format(rstat(catno).pf, "0.0000")
                        resprint(msg)

                        If rstat(catno).pf < gs_sigvalue Then
                            msg = "回帰式は有効であるといえる。"
                            resprint(msg)
                        Else
                            msg = "回帰式は有効であるといえない。"
                            resprint(msg)
                        End If

                        msg = ""
                        resprint(msg)

                        msg = "係数 a についての検定"
                        resprint(msg)

                        msg = "ｔ統計値　　　　" & Format(rstat(catno).ta, "0.0000")
                        resprint(msg)

                        If gs_signif = 1 Then
                            ' pa is the one-sided t probability from rstat; pra is a shared
                            ' variable, not a local, and is overwritten here.
                            pra = rstat(catno).pa
                            If pra > 1.0 Then pra = 1.0
                            msg = "片側確率Ｐ　　　" & Format(pra, "0.0000")
                            resprint(msg)
                        Else
                            pra = 2.0 * rstat(catno).pa
                            If pra > 1.0 Then pra = 1.0
                            msg = "両側確率Ｐ　　　" & Format(pra, "0.0000")
                            resprint(msg)
                        End If

                        If pra < gs_sigvalue Then
                            msg = "係数 a は 0 と比較して差があるといえる。"
                            resprint(msg)
                        Else
                            msg = "係数 a は 0 と比較して差があるといえない。"
                            resprint(msg)
                        End If

                        msg = "単回帰分析の場合、係数 a の検定は回帰式の有効性の検定と一致する。"
                        resprint(msg)

                        ' The t interval uses the variance atvar and the degrees of freedom dfa
                        ' stored per group. This branch labels the level with "0%" (for example
                        ' "95%"), while the z branches use "0.0%".
                        dval = rstat(catno).a - ((rstat(catno).atvar) ^ 0.5) * vt_dist(rstat(catno).dfa, gs_sigvalue / 2.0)
                        uval = rstat(catno).a + ((rstat(catno).atvar) ^ 0.5) * vt_dist(rstat(catno).dfa, gs_sigvalue / 2.0)
                        msg = "係数 a の" & Format(1.0 - gs_sigvalue, "0%") & "信頼区間　" & Format(dval, g_dec) & "<a<" & Format(uval, g_dec)
                        resprint(msg)

                        msg = ""
                        resprint(msg)

                        msg = "係数 b についての検定"
                        resprint(msg)

                        msg = "ｔ統計値　　　　" & Format(rstat(catno).tb, "0.0000")
                        resprint(msg)

                        If gs_signif = 1 Then
                            ' Coefficient b uses the separate shared variable prb, so pra keeps
                            ' the value for coefficient a.
                            prb = rstat(catno).pb
                            If prb > 1.0 Then prb = 1.0
                            msg = "片側確率Ｐ　　　" & Format(prb, "0.0000")
                            resprint(msg)
                        Else
                            prb = 2.0 * rstat(catno).pb
                            If prb > 1.0 Then prb = 1.0
                            msg = "両側確率Ｐ　　　" & Format(prb, "0.0000")
                            resprint(msg)
                        End If

                        If prb < gs_sigvalue Then
                            msg = "係数 b は 0 と比較して差があるといえる。"
                            resprint(msg)
                        Else
                            msg = "係数 b は 0 と比較して差があるといえない。"
                            resprint(msg)
                        End If

                        ' The b interval uses btvar and its own degrees of freedom dfb, both
                        ' stored per group.
                        dval = rstat(catno).b - ((rstat(catno).btvar) ^ 0.5) * vt_dist(rstat(catno).dfb, gs_sigvalue / 2.0)
                        uval = rstat(catno).b + ((rstat(catno).btvar) ^ 0.5) * vt_dist(rstat(catno).dfb, gs_sigvalue / 2.0)
                        msg = "係数 b の" & Format(1.0 - gs_sigvalue, "0%") & "信頼区間　" & Format(dval, g_dec) & "<b<" & Format(uval, g_dec)
                        resprint(msg)

                    End If

                End If

                ' Two blank lines separate groups, but none follow the last group.
                If catno < category - 1 Then
                    msg = ""
                    resprint(msg)
                    msg = ""
                    resprint(msg)
                End If

            Next

            ' The caption is set before the result form is constructed.
            g_restextcaption = "回帰分析"

            If IsNothing(g_frmResultText) = False Then
                ' Disposing the previous result form first leaves at most one result window
                ' referenced by g_frmResultText.
                g_frmResultText.Dispose()
            End If
            ' Created only after every report line has been passed to resprint.
            g_frmResultText = New frmResultText

        Else

            ' With zero or one selection, gs_pvardata is rebuilt without Preserve to the two
            ' indices 1 and 2, discarding any earlier choice.
            If gs_pvarnumber < 2 Then '変数の個数が少ない時
                ReDim gs_pvardata(1)
                gs_pvarnumber = 2
                gs_pvardata(0) = 1
                gs_pvardata(1) = 2
            ElseIf gs_pvarnumber > 2 Then '変数の個数が多すぎる時
                g_message = "変数を2つ選んで下さい。"
                GoTo ErrorHandler
            End If

            ' Mode 4 is the same argument cmdScat passes in its two-variable branch.
            cal = 4
            ret = stat_makedata(cal)
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ret = stat_mean()
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ret = set_reg1()
            If ret = 1 Then
                GoTo ErrorHandler
            End If


            msg = "回帰分析結果"
            resprint(msg)

            msg = ""
            resprint(msg)


            ' Index 0 is the target variable and index 1 the explanatory one, matching the order
            ' set in gs_pvardata.
            msg = "目的変数　　　　" & gs_varname(0)
            resprint(msg)
            msg = "説明変数　　　　" & gs_varname(1)
            resprint(msg)

            msg = "データ数　　　　" & Format(gs_no(0), "")
            resprint(msg)

            ' Neither branch matches a NaN intercept, because every comparison with NaN is false,
            ' so no equation line is printed then.
            If b >= 0 Then
                msg = gs_varname(0) & " = " & Format(a, g_dec) & "*" & gs_varname(1) & "+" & Format(b, g_dec)
                resprint(msg)
            ElseIf b < 0 Then
                msg = gs_varname(0) & " = " & Format(a, g_dec) & "*" & gs_varname(1) & Format(b, g_dec)
                resprint(msg)
            End If

            msg = ""
            resprint(msg)

            ' rxy comes from set_reg1; its square is the contribution ratio.
            msg = "寄与率　　　　　" & Format(rxy ^ 2, "0.000")
            resprint(msg)

            msg = "(重)相関係数　　" & Format(rxy, "0.000")
            resprint(msg)

            msg = "有意水準α　　　" & Format(gs_sigvalue, "")
            resprint(msg)

            msg = ""
            resprint(msg)

            If chkNeqVar.Checked = True Then

                msg = "係数 a についての検定"
                resprint(msg)

                ' avar and bvar are shared values, read here without a local copy.
                msg = "標準誤差　　　　" & Format((avar) ^ 0.5, g_dec)
                resprint(msg)

                ' Same z construction as in grouped mode, but using the shared a and avar.
                uval = (a) / (avar) ^ 0.5
                msg = "ｚ統計値　　　　" & Format(uval, "0.0000")
                resprint(msg)

                If gs_signif = 1 Then
                    pra = pnorm_dist(Math.Abs(uval))
                    If pra > 1.0 Then pra = 1.0
                    msg = "片側確率Ｐ　　　" & Format(pra, "0.0000")
                    resprint(msg)
                Else
                    pra = 2.0 * pnorm_dist(Math.Abs(uval))
                    If pra > 1.0 Then pra = 1.0
                    msg = "両側確率Ｐ　　　" & Format(pra, "0.0000")
                    resprint(msg)
                End If

                If pra < gs_sigvalue Then
                    msg = "係数 a は 0 と比較して差があるといえる。"
                    resprint(msg)
                Else
                    msg = "係数 a は 0 と比較して差があるといえない。"
                    resprint(msg)
                End If

                ' Normal-quantile interval, the same form as in grouped mode.
                dval = a - ((avar) ^ 0.5) * vnorm_dist(gs_sigvalue / 2.0)
                uval = a + ((avar) ^ 0.5) * vnorm_dist(gs_sigvalue / 2.0)
                msg = "係数 a の" & Format(1.0 - gs_sigvalue, "0.0%") & "信頼区間　" & Format(dval, g_dec) & "<a<" & Format(uval, g_dec)
                resprint(msg)

                msg = ""
                resprint(msg)

                msg = "係数 b についての検定"
                resprint(msg)

                msg = "標準誤差　　　　" & Format((bvar) ^ 0.5, g_dec)
                resprint(msg)

                ' uval is reused for the z of b after serving as the upper bound for a.
                uval = (b) / (bvar) ^ 0.5
                msg = "ｚ統計値　　　　" & Format(uval, "0.0000")
                resprint(msg)

                If gs_signif = 1 Then
                    pra = pnorm_dist(Math.Abs(uval))
                    If pra > 1.0 Then pra = 1.0
                    msg = "片側確率Ｐ　　　" & Format(pra, "0.0000")
                    resprint(msg)
                Else
                    pra = 2.0 * pnorm_dist(Math.Abs(uval))
                    If pra > 1.0 Then pra = 1.0
                    msg = "両側確率Ｐ　　　" & Format(pra, "0.0000")
                    resprint(msg)
                End If

                If pra < gs_sigvalue Then
                    msg = "係数 b は 0 と比較して差があるといえる。"
                    resprint(msg)
                Else
                    msg = "係数 b は 0 と比較して差があるといえない。"
                    resprint(msg)
                End If

                dval = b - ((bvar) ^ 0.5) * vnorm_dist(gs_sigvalue / 2.0)
                uval = b + ((bvar) ^ 0.5) * vnorm_dist(gs_sigvalue / 2.0)
                msg = "係数 b の" & Format(1.0 - gs_sigvalue, "0.0%") & "信頼区間　" & Format(dval, g_dec) & "<b<" & Format(uval, g_dec)
                resprint(msg)

            Else

                ' prsw is only printed and compared; the F and t results below are printed
                ' whatever the outcome.
                msg = "残差正規性のSW検定確率  " & Format(prsw, "0.0000")
                resprint(msg)

                ' A probability below alpha rejects residual normality, and the report states that
                ' the tests are then not usable.
                If prsw < gs_sigvalue Then
                    msg = "残差の正規性なし。"
                    resprint(msg)
                    msg = "回帰式の検定利用不可能。"
                    resprint(msg)
                Else
                    msg = "残差の正規性ありとみなす。"
                    resprint(msg)
                    msg = "回帰式の検定利用可能とみなす。"
                    resprint(msg)
                End If

                msg = ""
                resprint(msg)

                msg = "回帰式の有効性の検定"
                resprint(msg)

                ' fval and prf are read as set_reg1 left them; prf is reported one-sided.
                msg = "Ｆ統計値　　　　" & Format(fval, "0.0000")
                resprint(msg)

                msg = "片側確率Ｐ　　　" & Format(prf, "0.0000")
                resprint(msg)

                If prf < gs_sigvalue Then
                    msg = "回帰式は有効であるといえる。"
                    resprint(msg)
                Else
                    msg = "回帰式は有効であるといえない。"
                    resprint(msg)
                End If

                msg = ""
                resprint(msg)

                msg = "係数 a についての検定"
                resprint(msg)

                msg = "ｔ統計値　　　　" & Format(ta, "0.0000")
                resprint(msg)

                ' Here pra is used exactly as set_reg1 produced it, with no cap at 1.
                If gs_signif = 1 Then
                    msg = "片側確率Ｐ　　　" & Format(pra, "0.0000")
                    resprint(msg)
                Else
                    ' Doubling changes the shared pra in place, so any later reader of pra sees
                    ' the two-sided value.
                    pra = 2.0 * pra
                    msg = "両側確率Ｐ　　　" & Format(pra, "0.0000")
                    resprint(msg)
                End If

                If pra < gs_sigvalue Then
                    msg = "係数 a は 0 と比較して差があるといえる。"
                    resprint(msg)
                Else
                    msg = "係数 a は 0 と比較して差があるといえない。"
                    resprint(msg)
                End If

                msg = "単回帰分析の場合、係数 a の検定は回帰式の有効性の検定と一致する。"
                resprint(msg)

                ' Degrees of freedom are the data count minus 2; 10 observations give vt_dist(8,
                ' alpha/2).
                dval = a - ((atvar) ^ 0.5) * vt_dist(gs_no(0) - 2, gs_sigvalue / 2.0)
                uval = a + ((atvar) ^ 0.5) * vt_dist(gs_no(0) - 2, gs_sigvalue / 2.0)
                msg = "係数 a の" & Format(1.0 - gs_sigvalue, "0.0%") & "信頼区間　" & Format(dval, g_dec) & "<a<" & Format(uval, g_dec)
                resprint(msg)

                msg = ""
                resprint(msg)

                msg = "係数 b についての検定"
                resprint(msg)

                msg = "ｔ統計値　　　　" & Format(tb, "0.0000")
                resprint(msg)

                If gs_signif = 1 Then
                    msg = "片側確率Ｐ　　　" & Format(prb, "0.0000")
                    resprint(msg)
                Else
                    ' prb is doubled in place, just as pra is above.
                    prb = 2.0 * prb
                    msg = "両側確率Ｐ　　　" & Format(prb, "0.0000")
                    resprint(msg)
                End If

                If prb < gs_sigvalue Then
                    msg = "係数 b は 0 と比較して差があるといえる。"
                    resprint(msg)
                Else
                    msg = "係数 b は 0 と比較して差があるといえない。"
                    resprint(msg)
                End If

                ' Same t interval form as for a, with btvar as the variance.
                dval = b - ((btvar) ^ 0.5) * vt_dist(gs_no(0) - 2, gs_sigvalue / 2.0)
                uval = b + ((btvar) ^ 0.5) * vt_dist(gs_no(0) - 2, gs_sigvalue / 2.0)
                msg = "係数 b の" & Format(1.0 - gs_sigvalue, "0.0%") & "信頼区間　" & Format(dval, g_dec) & "<b<" & Format(uval, g_dec)
                resprint(msg)

            End If

            g_restextcaption = "回帰分析"

            If IsNothing(g_frmResultText) = False Then
                g_frmResultText.Dispose()
            End If
            ' Created only after the full report has gone through resprint.
            g_frmResultText = New frmResultText

        End If

        ' Leaves before the handler so that a successful run shows no message box.
        Exit Sub

ErrorHandler:
        ' The handler ends the procedure without Resume, so the remaining output and the result
        ' form are skipped.
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    ''' <summary>
    ''' Runs the same preparation as cmdReg for each mode but draws a plot instead of printing a
    ''' report. Because the second branch requires optData2, nothing happens when neither option is
    ''' checked.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScat.Click
        On Error GoTo ErrorHandler

        g_message = "処理できません。"

        Dim ret As Integer
        Dim catno As Integer

        If optData1.Checked Then  '変数群をまとめて処理

            If gs_pvarnumber <> 3 Then
                g_message = "変数を３つ選んで下さい。（先頭列で群分けの場合、相関行列は扱えません。）"
                GoTo ErrorHandler
            End If

            catno = 1 '第1,第2変数グループで処理
            ret = stat_makedata(catno)
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ' Same group count as in cmdReg, derived by integer division of gs_varnumber.
            category = gs_varnumber \ 2

            ret = st_correl()
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ret = set_mreg() ' 異常終了は ret = 1 となる。
            ' Any nonzero return counts as failure here, as in cmdReg.
            If ret Then
                GoTo ErrorHandler
            End If

            ' disp_mscat runs only after set_mreg succeeds, so it can rely on the per-group
            ' results being filled.
            ret = disp_mscat()
            If ret = 1 Then
                GoTo ErrorHandler
            End If

        ElseIf optData2.Checked Then

            ' Same fallback to indices 1 and 2 as in cmdReg when fewer than two variables are
            ' selected.
            If gs_pvarnumber < 2 Then '変数の個数が少ない時
                ReDim gs_pvardata(1)
                gs_pvarnumber = 2
                gs_pvardata(0) = 1
                gs_pvardata(1) = 2
            ElseIf gs_pvarnumber > 2 Then '変数の個数が多すぎる時
                g_message = "変数を2つ選んで下さい。"
                GoTo ErrorHandler
            End If

            catno = 4
            ret = stat_makedata(catno)
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ret = stat_mean()
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ret = set_reg1()
            If ret = 1 Then
                GoTo ErrorHandler
            End If

            ' disp_scat runs only after stat_mean and set_reg1 have both returned without failure.
            ret = disp_scat()
            If ret = 1 Then
                GoTo ErrorHandler
            End If

        End If

        Exit Sub

ErrorHandler:
        ' Shows the generic or the variable-count message; any plot steps after the failure are
        ' skipped.
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        ' Every click constructs a new frmSt_Set and stores it in g_frmSt_Set, replacing the
        ' earlier reference.
        g_frmSt_Set = New frmSt_Set()
    End Sub


End Class
