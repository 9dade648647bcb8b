' Runs one-way and two-way analysis of variance for the form's two command buttons, reading data
' prepared by stat_makedata and leaving results in shared module-level fields. The one-way path
' runs set_var, which fills per-group counts, means, variances and the sums of squares se and sp
' (or the per-variable arrays mtn, mse and msp), then disp_anova, which turns them into F
' statistics, p values in pranova and, unless automode is 1, result grid and text forms. For
' optData1 the two-way path reshapes factor and response columns into a cell layout with
' set_adata, then picks the no-replication, equal-count or unequal-count calculation from maxrec
' and chk_eqno. Other layouts go through set_var2b and disp_anova2b. Steps report failure through
' return codes and g_message, and each click handler shows g_message in a message box on the first
' failure.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmStm_Anova
	Inherits System.Windows.Forms.Form
	'一元・二元配置分散分析
    Private Sub cmdVar1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVar1.Click
        '一元配置
        Dim i As Integer
        Dim pd As Integer
        ' Any runtime error jumps to the message box; g_message starts as a generic text so a
        ' failure that sets no message of its own still shows something.
        On Error GoTo ErrorHandler
        g_message = "処理できません。"
        ' pd is the mode passed to stat_makedata: 0 for optData1, 3 for optData2, while optData3
        ' is rejected; if none of the three is checked pd stays 0.
        If optData1.Checked = True Then
            pd = 0
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
        ElseIf optData2.Checked = True Then
            pd = 3
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
        ElseIf optData3.Checked = True Then
            g_message = "対応のあるデータでは使えません。"
            GoTo ErrorHandler
        End If
        i = stat_makedata(pd)
        If i = 1 Then
            GoTo ErrorHandler
        End If
        ' A one-way analysis needs at least two groups, so a gs_category of 1 stops here with the
        ' one-group message.
        If gs_category = 1 Then
            g_message = "群が１群だけです。"
            GoTo ErrorHandler
        End If
        ' set_var must run before disp_anova, which reads the se, sp and tn (or mtn, mse and msp)
        ' values it fills.
        i = set_var()
        If i = 1 Then
            GoTo ErrorHandler
        End If
        i = disp_anova()
        If i = 1 Then
            GoTo ErrorHandler
        End If
        Exit Sub
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Computes per-group statistics and sums of squares in one of two layouts chosen by the option
    ''' buttons; returns 0 on success and 1, with g_message set, on any runtime error.
    ''' </summary>
    Private Function set_var() As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim wsum() As Double
        Dim wsum2() As Double
        Dim wma As Double
        Dim wva As Double
        Dim sum2 As Double
        Dim pnumber As Integer
        Dim pvarnumber As Integer
        ' With optData2 all columns form one set of groups; otherwise gs_pvarnumber - 1 variables
        ' are analysed and the columns are split evenly among them. Example: 6 columns and
        ' gs_pvarnumber 3 give 2 variables with 3 groups each. The Double quotient is rounded when
        ' assigned to Integer under Option Strict Off.
        If optData2.Checked = True Then
            pnumber = gs_varnumber
            pvarnumber = 1
        Else
            pnumber = gs_varnumber / (gs_pvarnumber - 1)
            pvarnumber = gs_pvarnumber - 1
        End If
        ' Single-set case: each column is a group, and the loop builds counts, means, unbiased
        ' variances, the total count tn, the within-group sum of squares se and the between-group
        ' sum of squares sp.
        If optData2.Checked Or (optData1.Checked = True And pvarnumber = 1) Then
            ReDim wsum(gs_varnumber - 1)
            ReDim wsum2(gs_varnumber - 1)
            ReDim gs_no(gs_varnumber - 1)
            ReDim gs_mean(gs_varnumber - 1)
            ReDim gs_var(gs_varnumber - 1)
            tn = 0
            sum2 = 0
            se = 0
            sp = 0
            ' Example: groups {1,3} and {5,7} give means 2 and 6, variances 2 and 2, se =
            ' (10-8)+(74-72) = 4, tn = 4, grand mean 16/4 = 4 and sp = 8+72-4*16 = 16.
            For i = 0 To gs_varnumber - 1
                wsum(i) = 0
                wsum2(i) = 0
                For j = 0 To gs_recnumber(i) - 1
                    wsum(i) = wsum(i) + gs_data(j, i)
                    wsum2(i) = wsum2(i) + gs_data(j, i) ^ 2
                    ' sum2 is the grand sum of values, not of squares; after the loop it becomes
                    ' the grand mean wma.
                    sum2 = sum2 + gs_data(j, i)
                Next
                gs_no(i) = gs_recnumber(i)
                gs_mean(i) = wsum(i) / gs_recnumber(i)
                ' wva is the divide-by-n variance E[x²] - mean²; multiplying by n/(n-1) gives the
                ' unbiased variance stored in gs_var. A group with one value makes that divisor
                ' zero.
                wva = (wsum2(i) / gs_recnumber(i)) - gs_mean(i) ^ 2
                gs_var(i) = wva * gs_recnumber(i) / (gs_recnumber(i) - 1)
                tn = tn + gs_recnumber(i)
                ' se sums each group's squared deviations, while sp first sums n·mean², and the
                ' grand-mean term tn·wma² is subtracted after the loop to leave the between-group
                ' sum.
                se = se + wsum2(i) - gs_recnumber(i) * gs_mean(i) ^ 2
                sp = sp + gs_recnumber(i) * gs_mean(i) ^ 2
            Next
            wma = sum2 / tn
            sp = sp - tn * wma ^ 2
        ElseIf optData1.Checked = True And pvarnumber >= 2 Then
            ReDim wsum(pnumber - 1)
            ReDim wsum2(pnumber - 1)
            ReDim gs_no(pnumber - 1)
            ReDim gs_mean(pnumber - 1)
            ReDim gs_var(pnumber - 1)
            ReDim mtn(pvarnumber - 1)
            ReDim mse(pvarnumber - 1)
            ReDim msp(pvarnumber - 1)
            For i = 0 To pvarnumber - 1
                mtn(i) = 0
                sum2 = 0
                mse(i) = 0
                msp(i) = 0
                For j = 0 To pnumber - 1
                    ' Columns are interleaved: group j of variable i sits in column pvarnumber*j +
                    ' i. Example: with 2 variables, group 1 of variable 0 is column 2 and of
                    ' variable 1 is column 3.
                    k = pvarnumber * j + i
                    wsum(j) = 0
                    wsum2(j) = 0
                    For l = 0 To gs_recnumber(k) - 1
                        wsum(j) = wsum(j) + gs_data(l, k)
                        wsum2(j) = wsum2(j) + gs_data(l, k) ^ 2
                        sum2 = sum2 + gs_data(l, k)
                    Next
                    ' gs_no, gs_mean and gs_var are indexed by group only and refilled for each
                    ' variable, so after the loop they hold the last variable's values.
                    gs_no(j) = gs_recnumber(k)
                    gs_mean(j) = wsum(j) / gs_recnumber(k)
                    wva = (wsum2(j) / gs_recnumber(k)) - gs_mean(j) ^ 2
                    gs_var(j) = wva * gs_recnumber(k) / (gs_recnumber(k) - 1)
                    mtn(i) = mtn(i) + gs_recnumber(k)
                    mse(i) = mse(i) + wsum2(j) - gs_recnumber(k) * gs_mean(j) ^ 2
                    msp(i) = msp(i) + gs_recnumber(k) * gs_mean(j) ^ 2
                Next
                ' Each variable keeps its own grand mean, count mtn(i), within sum mse(i) and
                ' between sum msp(i), so disp_anova can test each variable separately.
                wma = sum2 / mtn(i)
                msp(i) = msp(i) - mtn(i) * wma ^ 2
            Next
        End If
        set_var = 0
        Exit Function
ErrorHandler: 
        set_var = 1
        g_message = "変動の設定に問題があります。(set_var)"
    End Function
    ''' <summary>
    ''' Recomputes pnumber and pvarnumber with the same rule as set_var so both pick the same
    ''' branch, stores p values in pranova, and returns 0, or 1 with g_message set on a runtime
    ''' error.
    ''' </summary>
    Private Function disp_anova() As Integer
        On Error GoTo ErrorHandler
        Dim j As Integer
        Dim va_a As Double
        Dim va_e As Double
        Dim vr_a As Double
        Dim vr_e As Double
        Dim f0 As Double
        Dim pr As Double
        Dim n1 As Integer
        Dim n2 As Integer
        Dim n3 As Integer
        Dim pf As Double() = Nothing
        Dim pf0_p As Integer() = Nothing
        Dim pf0_q As Integer() = Nothing
        Dim pfv0 As Double() = Nothing
        Dim pnumber As Integer
        Dim pvarnumber As Integer
        If optData2.Checked = True Then
            pnumber = gs_varnumber
            pvarnumber = 1
        Else
            pnumber = gs_varnumber / (gs_pvarnumber - 1)
            pvarnumber = gs_pvarnumber - 1
        End If
        If optData2.Checked Or (optData1.Checked = True And pvarnumber = 1) Then
            ' Degrees of freedom are tn-1 in total, k-1 between and tn-k within, for k columns.
            ' Continuing the set_var example: st = 20, n2 = 1, n3 = 2, between mean square 16,
            ' within mean square 2, F = 8.
            st = se + sp
            n1 = tn - 1
            n2 = gs_varnumber - 1
            n3 = tn - gs_varnumber
            va_a = st / n1
            va_e = sp / n2
            vr_e = se / n3
            ' va_e holds the between-group mean square and vr_e the within-group one, so f0 is
            ' between over within; pf_dist with (n2, n3) gives pr, reported as the one-sided
            ' probability.
            f0 = va_e / vr_e
            pr = pf_dist(n2, n3, f0)
            ReDim pranova(0)
            pranova(0) = pr
            ' In automode only pranova is produced and no forms are built.
            If automode = 1 Then
                Exit Function
            End If
            g_resgridrow = 3
            g_resgridcol = 4
            ' Row 0 and column 0 are headers; rows 1 to 3 are total, between and within, and
            ' columns 1 to 4 are sum of squares, degrees of freedom, mean square and F. The P
            ' value sits in column 4 below the F cell, with its label in row 2.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "全変動"
            g_resgriddata(2, 0) = "水準間"
            g_resgriddata(3, 0) = "水準内"
            g_resgriddata(0, 1) = "平方和"
            g_resgriddata(1, 1) = st
            g_resgriddata(2, 1) = sp
            g_resgriddata(3, 1) = se
            g_resgriddata(0, 2) = "自由度"
            g_resgriddata(1, 2) = VB.Format(n1)
            g_resgriddata(2, 2) = VB.Format(n2)
            g_resgriddata(3, 2) = VB.Format(n3)
            g_resgriddata(0, 3) = "不偏分散"
            g_resgriddata(1, 3) = va_a
            g_resgriddata(2, 3) = va_e
            g_resgriddata(3, 3) = vr_e
            g_resgriddata(0, 4) = "F値"
            g_resgriddata(1, 4) = VB.Format(f0)
            g_resgriddata(2, 4) = "P値"
            g_resgriddata(3, 4) = VB.Format(pr)
            g_resgridautodecimal = False
            g_resgridcaption = "分散分析表"
            ' Any earlier grid form is disposed before a new one is created, so one
            ' g_frmResultGrid exists at a time; the new form gets three decimals for sums and mean
            ' squares and four for the F and P column.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
            g_frmResultGrid.set_format(1, 3, g_resgridrow, 3, "0.000")
            g_frmResultGrid.set_format(1, 4, g_resgridrow, 4, "0.0000")
            resprint("１元配置分散分析結果")
            resprint("")
            resprint("水準間")
            resprint("　平方和　　" & VB.Format(sp, g_dec))
            resprint("　自由度　　" & VB.Format(n2))
            resprint("　不偏分散　" & VB.Format(va_e, g_dec))
            resprint("水準内")
            resprint("　平方和　　" & VB.Format(se, g_dec))
            resprint("　自由度　　" & VB.Format(n3))
            resprint("　不偏分散　" & VB.Format(vr_e, g_dec))
            resprint("")
            resprint("Ｆ統計値　　" & VB.Format(f0, "0.0000"))
            resprint("自由度　　　" & VB.Format(n2) & "," & VB.Format(n3))
            resprint("片側確率Ｐ　" & VB.Format(pr, "0.0000"))
            ' The comparison is strict, so a P equal to α reports no difference between group
            ' means.
            resprint("有意水準α　" & VB.Format(gs_sigvalue))
            If pr < gs_sigvalue Then
                resprint("Ｐ＜αより、群別の平均間に差があるといえる。")
            Else
                resprint("Ｐ≧αより、群別の平均間に差があるといえない。")
            End If
            ' Per-group summaries come from gs_no, gs_mean and gs_var as filled by set_var,
            ' labelled by gs_varname.
            For j = 0 To gs_varnumber - 1
                Call resprint("")
                Call resprint("分類名　　" & gs_varname(j))
                Call resprint("データ数　" & VB.Format(gs_no(j)))
                Call resprint("平均値　　" & VB.Format(gs_mean(j), g_dec))
                Call resprint("不偏分散　" & VB.Format(gs_var(j), g_dec))
            Next
            g_restextcaption = "１元配置分散分析"
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
        ElseIf optData1.Checked = True And pvarnumber >= 2 Then
            ReDim pf0_p(pvarnumber - 1)
            ReDim pf0_q(pvarnumber - 1)
            ReDim pf(pvarnumber - 1)
            ReDim pfv0(pvarnumber - 1)
            ' For each variable j: p = groups - 1, q = mtn(j) - groups, F = (msp/p)/(mse/q), and
            ' pf_dist gives its probability. Example: 3 groups and 12 values give p = 2 and q = 9.
            For j = 0 To pvarnumber - 1
                st = mse(j) + msp(j)
                n1 = mtn(j) - 1
                pf0_p(j) = pnumber - 1
                pf0_q(j) = mtn(j) - pnumber
                vr_a = msp(j) / pf0_p(j)
                vr_e = mse(j) / pf0_q(j)
                pf(j) = vr_a / vr_e
                pfv0(j) = pf_dist(pf0_p(j), pf0_q(j), pf(j))
            Next
            ReDim pranova(pvarnumber - 1)
            For j = 0 To pvarnumber - 1
                pranova(j) = pfv0(j)
            Next
            If automode = 1 Then
                Exit Function
            End If
            g_resgridcaption = "１元配置分散分析結果"
            g_resgridrow = pvarnumber
            g_resgridcol = 4
            ' One grid row per variable under a header row; row labels come from g_grid on the
            ' current page at column gs_vardata(j+1), and only the F and probability columns get a
            ' number format.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = gs_pvarname(0) & "別"
            g_resgriddata(0, 1) = "自由度１"
            g_resgriddata(0, 2) = "自由度２"
            g_resgriddata(0, 3) = "Ｆ値"
            g_resgriddata(0, 4) = "片側確率"
            For j = 0 To pvarnumber - 1
                g_resgriddata(j + 1, 0) = g_grid(g_currentpage, 0, gs_vardata(j + 1))
                g_resgriddata(j + 1, 1) = VB.Format(pf0_p(j))
                g_resgriddata(j + 1, 2) = VB.Format(pf0_q(j))
                g_resgriddata(j + 1, 3) = pf(j)
                g_resgriddata(j + 1, 4) = pfv0(j)
            Next
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.0000")
        End If
        disp_anova = 0
        Exit Function
ErrorHandler: 
        disp_anova = 1
        g_message = "分散分析結果の表示に問題があります。(disp_anova)"
    End Function
    ''' <summary>
    ''' Resets iccmode to 0, then chooses the two-way calculation from the data layout option and
    ''' the number of selected variables.
    ''' </summary>
    Private Sub cmdVar2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVar2.Click
        '二元配置
        Dim i, pi, pd As Integer
        On Error GoTo ErrorHandler
        g_message = "処理できません。"
        iccmode = 0
        ' With optData1 exactly three variables are needed here: two factor columns and one
        ' response.
        If optData1.Checked = True And gs_pvarnumber <= 3 Then
            If gs_pvarnumber < 3 Then
                g_message = "変数を３つ選んで下さい。"
                GoTo ErrorHandler
            End If
            pd = 4
            i = stat_makedata(pd)
            If i = 1 Then
                GoTo ErrorHandler
            End If
            i = set_adata(0)
            If i = 1 Then
                GoTo ErrorHandler
            End If
            ' maxrec is the largest cell count found by set_adata; 1 means one value per cell, so
            ' the no-replication calculation set_var2c and disp_anova2b is used.
            If maxrec = 1 Then
                i = set_var2c()
                If i = 1 Then
                    GoTo ErrorHandler
                End If
                i = disp_anova2b()
                If i = 1 Then
                    GoTo ErrorHandler
                End If
            Else
                ' chk_eqno returns 0 for equal cell counts (set_var2), 1 for unequal counts
                ' (set_varreg for response index 0), and -1 for an empty cell or another error,
                ' which ends the click.
                i = chk_eqno()
                If i = 0 Then
                    i = set_var2()
                    If i = 1 Then
                        GoTo ErrorHandler
                    End If
                ElseIf i = 1 Then
                    i = set_varreg(0)
                    If i = 1 Then
                        GoTo ErrorHandler
                    End If
                Else
                    GoTo ErrorHandler
                End If
                i = disp_anova2()
                If i = 1 Then
                    GoTo ErrorHandler
                End If
            End If
        ElseIf optData1.Checked = True And gs_pvarnumber >= 4 Then
            ' With four or more variables every column after the two factor columns is analysed in
            ' turn; gprp, gprq and gpri get one slot per response column for the factor A, factor
            ' B and interaction p values.
            pd = 100
            i = stat_makedata(pd)
            If i = 1 Then
                GoTo ErrorHandler
            End If
            ReDim gprp(gs_varnumber - 3)
            ReDim gprq(gs_varnumber - 3)
            ReDim gpri(gs_varnumber - 3)
            For pi = 0 To gs_varnumber - 3
                i = set_adata(pi)
                If i = 1 Then
                    GoTo ErrorHandler
                End If
                i = chk_eqno()
                If i = 0 Then
                    i = set_var2()
                    If i = 1 Then
                        GoTo ErrorHandler
                    End If
                ElseIf i = 1 Then
                    i = set_varreg(pi)
                    If i = 1 Then
                        GoTo ErrorHandler
                    End If
                Else
                    GoTo ErrorHandler
                End If
                Dim n1, n2, n3, n4, n5 As Integer
                Dim v_a, v_b, v_c, v_e As Double
                Dim vr_a, vr_b, vr_c As Double
                ' Degrees of freedom come from gs_no2 margins: the grand total N in the corner, a
                ' = maxcat(0) and b = maxcat(1). Example: a = 2, b = 3, N = 12 give 11 total, 1
                ' and 2 for the factors, 2 for interaction and 12 - 6 = 6 for error.
                n1 = gs_no2(maxcat(0), maxcat(1)) - 1
                n2 = maxcat(0) - 1
                n3 = maxcat(1) - 1
                n4 = (maxcat(0) - 1) * (maxcat(1) - 1)
                n5 = gs_no2(maxcat(0), maxcat(1)) - maxcat(0) * maxcat(1)
                ' sp, sq, si and se are read as the shared sums of squares for the current column,
                ' just after set_var2 or set_varreg; each mean square over the error mean square
                ' gives an F value.
                v_a = sp / n2
                v_b = sq / n3
                v_c = si / n4
                v_e = se / n5
                vr_a = v_a / v_e
                vr_b = v_b / v_e
                vr_c = v_c / v_e
                gprp(pi) = pf_dist(n2, n5, vr_a)
                gprq(pi) = pf_dist(n3, n5, vr_b)
                gpri(pi) = pf_dist(n4, n5, vr_c)
            Next
            ' Display runs once, after every response column has been processed.
            i = disp_anova2_mvar()
            If i = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf optData2.Checked = True Or optData3.Checked = True Then
            ' optData2 and optData3 both need at least two columns, and after stat_makedata with
            ' mode 4 they use set_var2b and disp_anova2b.
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            pd = 4
            i = stat_makedata(pd)
            If i = 1 Then
                GoTo ErrorHandler
            End If
            i = set_var2b()
            If i = 1 Then
                GoTo ErrorHandler
            End If
            i = disp_anova2b()
            If i = 1 Then
                GoTo ErrorHandler
            End If
        End If
        Exit Sub
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Builds the two-way cell layout for response column l + 2, with column 0 as factor A and
    ''' column 1 as factor B: sorted levels in cat2, level counts in maxcat, cell counts with
    ''' margins in gs_no2, cell values in adata3, the largest cell count in maxrec and, with one
    ''' value per cell, the matrix gdata. Returns 0, or 1 with g_message on error.
    ''' </summary>
    Private Function set_adata(ByVal l As Integer) As Integer
        '一般化二元配置のデータ設定
        Dim i, wi, wj, wk, wfg, icc, ck As Integer

        On Error GoTo ErrorHandler
        wk = gs_varnumber
        ReDim gsrecnumber(wk - 3)
        ReDim gsdata(gs_recnumber(0), 2)
        ReDim cat2(1, 30)
        ReDim maxcat(1)
        Dim wname() As String
        Dim wno() As Integer
        '1群ずつにデータを格納する
        ck = 0
        ' A row is kept only if both factor values and the response are nonblank; ck counts kept
        ' rows and gsdata is compacted, so later loops stop at ck - 1.
        For wj = 0 To gs_recnumber(0) - 1
            If CStr(gs_data(wj, 0)) <> "" And CStr(gs_data(wj, 1)) <> "" And CStr(gs_data(wj, l + 2)) <> "" Then
                gsdata(ck, 0) = gs_data(wj, 0)
                gsdata(ck, 1) = gs_data(wj, 1)
                gsdata(ck, 2) = gs_data(wj, l + 2)
                ck = ck + 1
            End If
        Next
        gsrecnumber(l) = ck
        ' Levels are collected in order of first appearance by linear search; cat2 holds at most
        ' 31 levels per factor, and one more raises an index error that the handler turns into a
        ' return of 1. String values compare under Option Compare Text, so case is ignored.
        For wi = 0 To 1
            cat2(wi, 0) = gsdata(0, wi)
            maxcat(wi) = 1
            icc = 0
            For wj = 1 To ck - 1
                wfg = 0
                For i = 0 To maxcat(wi) - 1
                    If (gsdata(wj, wi) = cat2(wi, i)) Then
                        wfg = 1
                        Exit For
                    End If
                Next i
                If (wfg = 0) Then
                    cat2(wi, maxcat(wi)) = gsdata(wj, wi)
                    maxcat(wi) = maxcat(wi) + 1
                End If
            Next wj
        Next wi
        For wi = 0 To 1
            ReDim wname(maxcat(wi) - 1)
            ReDim wno(maxcat(wi) - 1)
            For wj = 0 To maxcat(wi) - 1
                wname(wj) = cat2(wi, wj)
            Next wj
            ' Levels are sorted before any cell is indexed, so cell (wi, wj) follows sorted level
            ' order; a return of 1 from the sort is treated as failure.
            wfg = str_bubble_sort(maxcat(wi), wname, wno, 0)
            If wfg = 1 Then
                GoTo ErrorHandler
            End If
            For wj = 0 To maxcat(wi) - 1
                cat2(wi, wj) = wname(wj)
            Next wj
        Next wi
        ' gs_no2 has one extra row and column: column maxcat(1) holds row totals, row maxcat(0)
        ' column totals, and the corner the kept-row count ck. Example: with 2 by 3 levels the
        ' grand total is at gs_no2(2, 3).
        ReDim gs_no2(maxcat(0), maxcat(1))
        For wi = 0 To maxcat(0) - 1
            For wj = 0 To maxcat(1) - 1
                gs_no2(wi, wj) = 0
                For wk = 0 To ck - 1
                    If ((gsdata(wk, 0) = cat2(0, wi)) And _
                        (gsdata(wk, 1) = cat2(1, wj))) Then
                        gs_no2(wi, wj) = gs_no2(wi, wj) + 1
                    End If
                Next wk
            Next wj
        Next wi
        For wi = 0 To maxcat(0) - 1
            gs_no2(wi, maxcat(1)) = 0
            For wj = 0 To maxcat(1) - 1
                gs_no2(wi, maxcat(1)) = gs_no2(wi, maxcat(1)) + gs_no2(wi, wj)
            Next wj
        Next wi
        For wj = 0 To maxcat(1) - 1
            gs_no2(maxcat(0), wj) = 0
            For wi = 0 To maxcat(0) - 1
                gs_no2(maxcat(0), wj) = gs_no2(maxcat(0), wj) + gs_no2(wi, wj)
            Next wi
        Next wj
        gs_no2(maxcat(0), maxcat(1)) = ck

        ' maxrec sizes the third dimension of adata3, and each cell's values are stored in their
        ' order in gsdata.
        maxrec = 0
        For wi = 0 To maxcat(0) - 1
            For wj = 0 To maxcat(1) - 1
                If maxrec < gs_no2(wi, wj) Then
                    maxrec = gs_no2(wi, wj)
                End If
            Next wj
        Next wi
        ReDim adata3(maxcat(0) - 1, maxcat(1), maxrec - 1)
        For wi = 0 To maxcat(0) - 1
            For wj = 0 To maxcat(1) - 1
                icc = 0
                For wk = 0 To ck - 1
                    If ((gsdata(wk, 0) = cat2(0, wi)) And _
                        (gsdata(wk, 1) = cat2(1, wj))) Then
                        adata3(wi, wj, icc) = gsdata(wk, 2)
                        icc = icc + 1
                    End If
                Next wk
            Next wj
        Next wi


        ' With one value per cell the layout is also copied into gdata transposed, rows for factor
        ' B levels and columns for factor A levels: adata3(1, 2, 0) goes to gdata(2, 1).
        If maxrec = 1 Then
            ngvar = maxcat(0)
            ngrec = maxcat(1)
            ReDim gdata(ngrec - 1, ngvar - 1)
            For wi = 0 To ngrec - 1
                For wj = 0 To ngvar - 1
                    gdata(wi, wj) = adata3(wj, wi, 0)
                Next wj
            Next wi
        End If
        set_adata = 0
        Exit Function
ErrorHandler: 
        set_adata = 1
        g_message = "群別データの設定に問題があります。(set_adata)"
    End Function
    ''' <summary>
    ''' Compares every cell count in gs_no2 with cell (0, 0): returns 0 when all match, 1 when any
    ''' differs, and -1 once an empty cell is found; any other runtime error also returns -1 but
    ''' leaves g_message unchanged.
    ''' </summary>
    Private Function chk_eqno() As Integer
        '一般化二元配置による計算か、繰返し無しの二元配置による計算かの判断
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim snf As Integer
        Dim n1 As Integer
        snf = 0
        n1 = gs_no2(0, 0)
        For i = 0 To maxcat(0) - 1
            For j = 0 To maxcat(1) - 1
                If gs_no2(i, j) <> n1 Then
                    snf = 1
                End If
                ' An empty cell ends the check at once, so it takes priority over a count mismatch
                ' already found.
                If gs_no2(i, j) = 0 Then
                    g_message = "空白のブロックがあるためこのプログラムでは計算できません。"
                    GoTo ErrorHandler
                End If
            Next
        Next
        If snf = 1 Then
            chk_eqno = 1
        Else
            chk_eqno = 0
        End If
        Exit Function
ErrorHandler: 
        chk_eqno = -1
    End Function
End Class
