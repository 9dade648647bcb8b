' Runs group-comparison tests on the selected data: Kruskal-Wallis, Friedman, a Latin-square
' check, pairwise joint-ranking Wilcoxon, pooled-variance t, and basic statistics. Each button
' handler follows the same path: it checks the data-layout option and the number of chosen
' variables, calls stat_makedata with a cell-type code, computes statistics, then fills a text
' report through resprint or the g_resgriddata table and opens a new result window. The handlers
' and the set_ helpers share module-level state instead of passing arguments: rank, mrank, pool,
' prKW, kwvalue, mkwvalue, friedman, poolu and the gs_ arrays. Helpers return 1 on failure, and
' the handler then shows g_message.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Friend Class frmStm_Anova
	Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
#End Region

    '計算データ

    Private Sub frmStm_Anova_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the global reference lets the rest of the program see that this form no longer
        ' exists.
        g_frmStm_Anova = Nothing
    End Sub

    Private Sub cmdKW_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKW.Click

        ' cnt first holds the cell-type code for stat_makedata and is then reused for each
        ' helper's 0/1 result.
        Dim cnt As Integer
        Dim kaisu As Integer
        Dim i As Integer

        On Error GoTo L1
        ' This default message is set before any check, so a runtime error caught by On Error
        ' still shows a generic text.
        g_message = "処理できません。"

        ' Layout 1 sends code 0 and layout 2 sends code 3 to stat_makedata; layout 3 is rejected.
        ' If no option is checked, cnt keeps its default of 0.
        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
            End If
            cnt = 0
        ElseIf optData2.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
            End If
            cnt = 3
        ElseIf optData3.Checked = True Then
            g_message = "対応のあるデータでは使えません。"
            GoTo L1
        End If

        'データを作る。
        cnt = stat_makedata(cnt)
        ' A return of 1 means failure; the box shows whatever g_message holds at that moment.
        If cnt = 1 Then GoTo L1
        ' A test between groups needs at least two groups, so gs_category = 1 is rejected.
        If gs_category = 1 Then
            g_message = "群が１群だけです。"
            GoTo L1
        End If

        '母数計算
        cnt = stat_primary()
        If cnt = 1 Then GoTo L1

        '変数 オプションの場合
        If optData2.Checked = True Then
            kaisu = gs_varnumber
            i = 1
        Else
            ' In layout 1 the first chosen variable defines the groups and each further variable
            ' gives one sub-test (a "bar"). For example, gs_pvarnumber = 3 and 6 cells give 2 bars
            ' of 3 groups each.
            kaisu = CInt(gs_varnumber / (gs_pvarnumber - 1))
            i = gs_pvarnumber - 1
        End If

        '一元配置の場合   
        If optData2.Checked = True Or (optData1.Checked = True And i = 1) Then

            ' rank is sized to one slot per cell before stat_totalrank fills it with rank sums
            ' over all cells; set_KW reads it next.
            ReDim rank(gs_varnumber - 1)
            cnt = stat_totalrank(rank)
            If cnt = 1 Then GoTo L1

            cnt = set_KW()
            If cnt = 1 Then GoTo L1

            Dim kairank As Integer
            Dim prob As Double
            Dim text As String

            kairank = gs_varnumber - 1
            ' set_KW stores its single p-value in prKW(0) in the one-way case.
            prob = prKW(0)

            text = "Kruskal-Wallis の順位検定結果"
            resprint(text)
            text = ""
            resprint(text)
            text = "χ2 検定値　" & VB.Format(kwvalue, "0.0000")
            resprint(text)
            text = "自由度　　　" & VB.Format(kairank, "")
            resprint(text)
            text = "片側確率Ｐ　" & VB.Format(prob, "0.0000")
            resprint(text)
            text = "有意水準α　" & VB.Format(gs_sigvalue, "")
            resprint(text)
            If prob < gs_sigvalue Then
                text = "Ｐ＜αより、群間の中央値に差があるといえる。"
                resprint(text)
            Else
                text = "Ｐ≧αより、群間の中央値に差があるといえない。"
                resprint(text)
            End If

            For i = 0 To gs_varnumber - 1
                text = ""
                resprint(text)
                text = "分類名　　　" & gs_varname(i)
                resprint(text)
                text = "データ数　　" & VB.Format(gs_recnumber(i), "")
                resprint(text)
                text = "中央値　　　" & VB.Format(gs_prim(i).median, g_dec)
                resprint(text)
                text = "順位和　　　" & VB.Format(rank(i), "")
                resprint(text)
            Next i

            g_restextcaption = "Kruskal-Wallis の順位検定"
            ' Any open result window is disposed first, so only one text result window exists at a
            ' time.
            If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
            g_frmResultText = New frmResultText

        ElseIf optData1.Checked = True And i >= 2 Then

            '繰り返し多重検定作成
            Dim mkairank(i - 1) As Integer
            Dim mprob(i - 1) As Double
            ' mrank is bars × groups; stat_multitotalrank fills it and set_KW reads mrank(kai,
            ' cnt) for bar kai.
            ReDim mrank(i - 1, kaisu - 1)
            cnt = stat_multitotalrank(mrank)
            If cnt = 1 Then GoTo L1
            cnt = set_KW()
            If cnt = 1 Then GoTo L1

            For i = 0 To i - 1
                mkairank(i) = kaisu - 1
                mprob(i) = prKW(i)
            Next i
            g_resgridcaption = "Kruskal-Wallis 順位検定結果"
            g_resgridrow = i
            g_resgridcol = 3
            ' Row 0 is the header; each bar then gets one row, holding its label, degrees of
            ' freedom, χ2 value and p-value.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = Stat.gs_pvarname(0) & "別"
            g_resgriddata(0, 1) = "自由度"
            g_resgriddata(0, 2) = "χ2値"
            g_resgriddata(0, 3) = "片側確率"
            For i = 0 To g_resgridrow - 1
                ' The row label is read from row 0 of the current grid page, at the column
                ' recorded in gs_vardata for that bar.
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, 0, gs_vardata(i + 1))
                g_resgriddata(i + 1, 1) = VB.Format(mkairank(i), "")
                g_resgriddata(i + 1, 2) = VB.Format(mkwvalue(i), "")
                g_resgriddata(i + 1, 3) = VB.Format(mprob(i), "")
            Next

            If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")

        End If
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    Private Sub cmdFriedman_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFriedman.Click

        Dim cnt As Integer
        Dim i As Integer
        Dim kairank As Integer
        Dim prob As Double

        On Error GoTo L1
        g_message = "処理できません。"
        ' Friedman needs every chosen variable as a paired column, so at least two are required.
        ' Cell type 4 is used regardless of the layout option.
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo L1
        End If

        'データを作る。
        cnt = stat_makedata(4)
        If cnt = 1 Then GoTo L1

        cnt = set_Friedman()
        If cnt = 1 Then GoTo L1

        kairank = gs_varnumber - 1
        ' Degrees of freedom are k − 1 for k columns. The upper-tail χ2 probability of the
        ' statistic gives the one-sided p.
        prob = pchi2_dist(kairank, friedman)

        Dim text As String


        text = "Friedman 検定結果"
        resprint(text)
        text = ""
        resprint(text)
        text = "χ2 検定値　" & VB.Format(friedman, "0.0000")
        resprint(text)
        text = "自由度　　　" & VB.Format(kairank, "")
        resprint(text)
        text = "片側確率Ｐ　　" & VB.Format(prob, "0.0000")
        resprint(text)
        text = "有意水準α　　" & VB.Format(gs_sigvalue, "")
        resprint(text)
        If prob < gs_sigvalue Then
            text = "Ｐ＜αより、群間に差があるといえる。"
            resprint(text)
        Else
            text = "Ｐ≧αより、群間に差があるといえない。"
            resprint(text)
        End If

        For i = 0 To gs_varnumber - 1
            text = ""
            resprint(text)
            text = "分類名　　　" & gs_varname(i)
            resprint(text)
            ' rank here holds the within-row rank sums that set_Friedman just wrote, not the
            ' pooled ranks used by Kruskal-Wallis.
            text = "順位和　　　" & VB.Format(rank(i), "")
            resprint(text)
        Next i

        g_restextcaption = "Friedman 検定"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Computes the Kruskal-Wallis H: 12/(N(N+1)) · Σ nᵢ(|R̄ᵢ − (N+1)/2| − c/(2nᵢ))² / u, where c
    ''' is the continuity factor and u the tie correction. Example: 3 groups of 2, N = 6, rank sums
    ''' 3, 7 and 11, no correction. The mean ranks 1.5, 3.5 and 5.5 differ from 3.5 by −2, 0 and 2,
    ''' so val = 16 and H = 12/42·16 ≈ 4.571 with 2 degrees of freedom.
    ''' </summary>
    Private Function set_KW() As Integer

        On Error GoTo L0

        Dim cnt As Integer
        Dim kai As Integer
        Dim val As Double
        Dim b As Integer
        Dim vari As Integer
        Dim u As Double

        Dim kaisu As Integer
        Dim bar As Integer
        Dim yates As Double

        'バーの数と変数の設定
        If optData2.Checked = True Then
            ' The bar and group counts are worked out the same way as in cmdKW_Click, so the
            ' indexing into rank and mrank matches.
            kaisu = gs_varnumber
            bar = 1
        Else
            kaisu = CInt(gs_varnumber / (gs_pvarnumber - 1))
            bar = gs_pvarnumber - 1
        End If

        ' gs_Yates acts as a multiplier for the continuity correction; a value of 0 removes it.
        yates = gs_Yates

        '一元配置の場合
        If optData2.Checked = True Or (optData1.Checked = True And bar = 1) Then
            ReDim prKW(0)
            b = 0
            ' b becomes N, the total number of observations over all groups.
            For cnt = 0 To gs_varnumber - 1
                b = b + gs_recnumber(cnt)
            Next cnt
            val = 0
            For cnt = 0 To gs_varnumber - 1
                val = val + gs_recnumber(cnt) * Pow(Abs(rank(cnt) / gs_recnumber(cnt) - (b + 1) / 2) - yates / 2 / gs_recnumber(cnt), 2)
            Next cnt
            If gs_Tie = 0 Then
                u = 1
            Else
                ' gs_dtie(0) holds the tie term of the pooled ranking, and u = 1 − T/(N(N²−1))
                ' shrinks the variance. When gs_Tie is 0, u = 1 and no tie correction is applied.
                u = 1 - gs_dtie(0) / b / (b ^ 2 - 1)
            End If
            kwvalue = 12 / b / (b + 1) * val / u
            prKW(0) = pchi2_dist(gs_varnumber - 1, kwvalue)

            '繰り返し多重検定
        ElseIf optData1.Checked = True And bar >= 2 Then

            ReDim mkwvalue(bar - 1)
            ReDim prKW(bar - 1)
            b = 0
            For kai = 0 To bar - 1
                ' N is recounted for each bar, because each sub-test ranks only its own cells.
                b = 0
                For cnt = 0 To kaisu - 1
                    ' Cells are interleaved by bar, so the cell index is bar·group + kai. With 2
                    ' bars, bar 0 uses cells 0, 2 and 4, and bar 1 uses cells 1, 3 and 5.
                    vari = bar * cnt + kai
                    b = b + gs_recnumber(vari)
                Next cnt
                val = 0
                For cnt = 0 To kaisu - 1
                    vari = bar * cnt + kai
                    val = val + gs_recnumber(vari) * Pow(Abs(mrank(kai, cnt) / gs_recnumber(vari) - (b + 1) / 2) - yates / 2 / gs_recnumber(vari), 2)
                Next cnt
                If gs_Tie = 0 Then
                    u = 1
                Else
                    ' Each bar uses its own tie term, gs_dtie(kai).
                    u = 1 - gs_dtie(kai) / b / (b ^ 2 - 1)
                End If
                mkwvalue(kai) = 12 / b / (b + 1) * val / u
                ' Degrees of freedom are the number of groups minus one, which is the same for
                ' every bar.
                prKW(kai) = pchi2_dist(kaisu - 1, mkwvalue(kai))
            Next kai
        End If
        set_KW = 0
        Exit Function

L0:
        set_KW = 1
        g_message = "Friedman 統計量の設定に問題があります。(set_Friedman)"


    End Function

    Private Sub cmdLatin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLatin.Click

        Dim cnt As Integer

        On Error GoTo L1

        g_message = "処理できません。"
        ' Cell type 4 builds a paired table, with columns as variables and rows as records.
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo L1
        End If

        'データを作る。
        cnt = stat_makedata(4)
        If cnt = 1 Then GoTo L1

        ' A Latin square needs as many columns as rows; the row count is taken from the first
        ' column.
        If gs_varnumber <> gs_recnumber(0) Then
            g_message = "列数と行数が違います。"
            GoTo L1
        End If

        cnt = set_latin()
        If cnt = 1 Then GoTo L1

        cnt = disp_latin()
        If cnt = 1 Then GoTo L1

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Ranks each row's k values among themselves, sums the ranks per column, and forms the
    ''' Friedman χ2 = 12 Σ (|Rⱼ − l(k+1)/2| − c/2)² / (l·k(k+1)) / u. Example: l = 3 rows, k = 3
    ''' columns, rank sums 3, 6 and 9. The expected sum is 6, the squared deviations add up to 18,
    ''' and χ2 = 216/36 = 6.
    ''' </summary>
    Private Function set_Friedman() As Integer

        Dim ntie As Integer
        On Error GoTo L1

        Dim cnt As Integer
        Dim k As Integer
        Dim l As Integer
        Dim s As Integer
        Dim cj() As Double
        Dim rkp() As Double
        Dim pp(,) As Double
        Dim u As Double
        Dim tj As Double

        '自由度の設定
        k = gs_varnumber
        ' The row count comes from the first column alone, so every column is taken to have that
        ' many rows.
        l = gs_recnumber(0)

        '計算用データの確保、設定
        ReDim cj(k - 1)
        ReDim rkp(k - 1)
        ReDim pp(l - 1, k - 1)
        ' gs_dtie is resized to one tie term per row, which replaces whatever an earlier test left
        ' there.
        ReDim gs_dtie(l - 1)
        For s = 0 To l - 1
            For cnt = 0 To k - 1
                cj(cnt) = gs_data(s, cnt)
            Next cnt
            ' stat_rank ranks the k values of one row into rkp and returns that row's tie term in
            ' ntie.
            cnt = stat_rank(k, cj, rkp, ntie)
            If cnt = 1 Then GoTo L1
            gs_dtie(s) = ntie
            For cnt = 0 To k - 1
                pp(s, cnt) = rkp(cnt)
            Next cnt
        Next s

        ReDim rank(k - 1)
        For cnt = 0 To k - 1
            rank(cnt) = 0
            For s = 0 To l - 1
                rank(cnt) = rank(cnt) + pp(s, cnt)
            Next s
        Next cnt

        '同順位補正
        If gs_Tie = 0 Then
            u = 1
        Else
            u = 0
            For s = 0 To l - 1
                u = u + gs_dtie(s)
            Next s
            ' The tie terms are summed over all rows: u = 1 − ΣT/(l·k(k²−1)).
            u = 1 - u / l / k / (k ^ 2 - 1)
        End If

        tj = 0
        For cnt = 0 To k - 1
            ' The continuity factor reduces each rank-sum deviation by gs_Yates/2 before squaring.
            tj = tj + Pow(Abs(rank(cnt) - l * (k + 1) / 2) - gs_Yates / 2, 2)
        Next cnt

        friedman = 12 * tj / (l * k * (k + 1)) / u

        set_Friedman = 0
        Exit Function

L1:
        set_Friedman = 1
        g_message = "Friedman検定の計算に問題があります。(set_Friedman)"

    End Function

    Private Sub cmdNorm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNorm.Click
        ' A new normality-check form replaces any open one and takes over this form's data-layout
        ' choice.
        If IsNothing(g_frmSt_QBase) = False Then g_frmSt_QBase.Dispose()
        g_frmSt_QBase = New frmSt_QBase

        If optData1.Checked = True Then
            g_frmSt_QBase.optData1.Checked = True
        ElseIf optData2.Checked = True Then
            g_frmSt_QBase.optData2.Checked = True
        ElseIf optData3.Checked = True Then
            g_frmSt_QBase.optData3.Checked = True
        End If
    End Sub

    Private Sub cmdPWilcoxon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPWilcoxon.Click

        Dim cnt As Integer
        Dim k As Integer
        Dim tmpval As Double

        On Error GoTo L1
        g_message = "処理できません。"
        If optData1.Checked = True Then
            ' A joint-ranking comparison in layout 1 allows exactly one grouping variable plus one
            ' data variable.
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo L1
            End If
            cnt = 0
        ElseIf optData2.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
            End If
            cnt = 3
        ElseIf optData3.Checked = True Then
            g_message = "対応のあるデータは使えません。"
            GoTo L1
        End If

        'データを作る。
        cnt = stat_makedata(cnt)
        If cnt = 1 Then GoTo L1
        If gs_category = 1 Then
            g_message = "群が１群だけです。"
            GoTo L1
        End If

        '母数計算
        cnt = stat_primary()
        If cnt = 1 Then GoTo L1

        ReDim rank(gs_varnumber - 1)
        cnt = stat_totalrank(rank)
        If cnt = 1 Then GoTo L1

        cnt = set_wilcoxon()
        If cnt = 1 Then GoTo L1
        '表にする。
        g_resgridrow = gs_varnumber + 4
        g_resgridcol = gs_varnumber
        ' Grid layout: row 0 holds the group names, rows 1–3 hold counts, medians and rank sums,
        ' row 4 is the header of the probability matrix, and rows 5 onward hold one matrix row per
        ' group. The last index is gs_varnumber + 4.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For cnt = 1 To gs_varnumber
            g_resgriddata(0, cnt) = gs_varname(cnt - 1)
        Next cnt
        g_resgriddata(1, 0) = "データ数"
        g_resgriddata(2, 0) = "中央値"
        g_resgriddata(3, 0) = "順位和"
        ' A gs_signif of 0 or 2 selects a two-sided p, which doubles the tail value; other values
        ' keep it one-sided.
        If gs_signif = 0 Or gs_signif = 2 Then
            g_resgriddata(4, 0) = "確率(両側)"
        Else
            g_resgriddata(4, 0) = "確率(片側)"
        End If
        For cnt = 1 To gs_varnumber
            g_resgriddata(4, cnt) = gs_varname(cnt - 1)
        Next
        For cnt = 1 To gs_varnumber
            g_resgriddata(1, cnt) = gs_recnumber(cnt - 1)
            g_resgriddata(2, cnt) = VB.Format(gs_prim(cnt - 1).median, "")
            g_resgriddata(3, cnt) = VB.Format(rank(cnt - 1), "")
        Next

        For cnt = 0 To gs_varnumber - 1
            g_resgriddata(5 + cnt, 0) = "  " & gs_varname(cnt)
            For k = 0 To gs_varnumber - 1
                If gs_signif = 0 Or gs_signif = 2 Then
                    ' pool holds a signed z value, and its absolute value is used, so the matrix
                    ' is symmetric in p.
                    tmpval = 2 * pnorm_dist(Abs(pool(cnt, k)))

                Else
                    tmpval = pnorm_dist(Abs(pool(cnt, k)))
                End If
                g_resgriddata(5 + cnt, k + 1) = VB.Format(tmpval, "")
            Next k
        Next cnt
        g_resgridautodecimal = False
        g_resgridcaption = "Joint Ranking Wilcoxon順位和検定"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' The descriptive rows and the probability rows are given separate number formats.
        g_frmResultGrid.set_format(2, 1, 3, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(5, 1, g_resgridrow, g_resgridcol, "0.0000")


        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    ''' <summary>
    ''' Builds the matrix of pairwise z statistics from the pooled rank sums: (R̄ᵢ − R̄ⱼ) /
    ''' √(N(N+1)/12·(1/nᵢ+1/nⱼ)) / √u. Example: nᵢ = nⱼ = 2, N = 6, mean ranks 1.5 and 5.5 give z =
    ''' −4/√3.5 ≈ −2.138, or −1.871 with the continuity correction. There is no error handler here,
    ''' and the function always returns 0.
    ''' </summary>
    Private Function set_wilcoxon() As Integer

        Dim knt As Integer
        Dim cnt As Integer
        Dim ng As Double
        Dim dd As Double
        Dim sd As Double
        Dim u As Double

        ng = 0
        For cnt = 0 To gs_varnumber - 1
            ng = ng + gs_recnumber(cnt)
        Next cnt

        If gs_Tie = 0 Then
            u = 1
        Else
            u = 1 - gs_dtie(0) / ng / (ng ^ 2 - 1)
        End If

        ReDim pool(gs_varnumber - 1, gs_varnumber - 1)
        For cnt = 0 To gs_varnumber - 1
            For knt = 0 To gs_varnumber - 1
                dd = rank(cnt) / gs_recnumber(cnt) - rank(knt) / gs_recnumber(knt)
                ' The continuity correction moves the difference half of (1/nᵢ + 1/nⱼ) toward
                ' zero, whatever its sign.
                If gs_Yates = 1 Then
                    If dd >= 0 Then
                        dd = dd - (1 / gs_recnumber(cnt) + 1 / gs_recnumber(knt)) / 2
                    Else
                        dd = dd + (1 / gs_recnumber(cnt) + 1 / gs_recnumber(knt)) / 2
                    End If

                End If

                sd = (ng * (ng + 1) / 12 * (1 / gs_recnumber(cnt) + 1 / gs_recnumber(knt))) ^ (1 / 2)
                pool(cnt, knt) = dd / sd / u ^ (1 / 2)
                If cnt = knt Then
                    ' The diagonal is forced to 0, so a group compared with itself shows z = 0.
                    pool(cnt, knt) = 0
                End If
            Next knt
        Next cnt

        set_wilcoxon = 0

    End Function

    Private Sub cmdPoolt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPoolt.Click

        Dim cnt As Integer
        Dim knt As Integer
        Dim allnum As Integer
        Dim tmpval As Double

        On Error GoTo L1
        g_message = "処理できません。"
        If optData1.Checked = True Then
            ' As with the Wilcoxon test, layout 1 takes exactly one grouping variable and one data
            ' variable.
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo L1
            End If
            cnt = 0
        ElseIf optData2.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
            End If
            cnt = 3
        ElseIf optData3.Checked = True Then
            g_message = "対応のあるデータは使えません。"
            GoTo L1
        End If

        'データを作る。
        cnt = stat_makedata(cnt)
        If cnt = 1 Then GoTo L1
        If gs_category = 1 Then
            g_message = "群が１群だけです。"
            GoTo L1
        End If

        '母数計算  
        cnt = stat_mean()
        If cnt = 1 Then GoTo L1

        cnt = set_poolt()
        If cnt = 1 Then GoTo L1

        allnum = 0
        For cnt = 0 To gs_varnumber - 1
            allnum = allnum + gs_recnumber(cnt)
        Next cnt

        Dim df As Integer

        ' The t tests use N − k degrees of freedom, the same denominator as the pooled variance.
        df = allnum - gs_varnumber

        'データを表にする。
        g_resgridrow = gs_varnumber + 6
        g_resgridcol = gs_varnumber

        ' Grid layout: rows 1–3 hold counts, means and variances, rows 4–5 hold the pooled
        ' variance and degrees of freedom in column 1, row 6 is the matrix header, and the matrix
        ' starts at row 7.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For cnt = 1 To gs_varnumber
            g_resgriddata(0, cnt) = gs_varname(cnt - 1)
        Next cnt
        g_resgriddata(1, 0) = "データ数"
        g_resgriddata(2, 0) = "平均"
        g_resgriddata(3, 0) = "不偏分散"
        g_resgriddata(4, 0) = "Pooled不偏分散"
        g_resgriddata(4, 1) = VB.Format(poolu, "")
        g_resgriddata(5, 0) = "自由度"
        g_resgriddata(5, 1) = VB.Format(df, "")


        If gs_signif = 0 Or gs_signif = 2 Then
            g_resgriddata(6, 0) = "確率(両側)"
        Else
            g_resgriddata(6, 0) = "確率(片側)"
        End If
        For cnt = 1 To gs_varnumber
            g_resgriddata(6, cnt) = gs_varname(cnt - 1)
        Next
        For cnt = 1 To gs_varnumber
            g_resgriddata(1, cnt) = gs_recnumber(cnt - 1)
            g_resgriddata(2, cnt) = VB.Format(gs_mean(cnt - 1), "")
            g_resgriddata(3, cnt) = VB.Format(gs_var(cnt - 1), "")
        Next

        For cnt = 0 To gs_varnumber - 1
            g_resgriddata(7 + cnt, 0) = "  " & gs_varname(cnt)
            For knt = 0 To gs_varnumber - 1

                If gs_signif = 0 Or gs_signif = 2 Then
                    tmpval = 2 * pt_dist(df, Abs(pool(cnt, knt)))
                Else
                    tmpval = pt_dist(df, Abs(pool(cnt, knt)))
                End If
                g_resgriddata(7 + cnt, knt + 1) = VB.Format(tmpval, "")

            Next knt
        Next cnt


        g_resgridautodecimal = False
        g_resgridcaption = "Pooled Variance t検定"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(2, 1, 4, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(7, 1, g_resgridrow, g_resgridcol, "0.0000")


        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


    ''' <summary>
    ''' Pools the group variances as Σ(nᵢ−1)sᵢ²/(N−k) into poolu, then forms t = (x̄ᵢ −
    ''' x̄ⱼ)/√(poolu·(1/nᵢ+1/nⱼ)) for every pair. Example: two groups of 3 with variances 2 and 4
    ''' give poolu = 12/4 = 3, and means 10 and 7 give t = 3/√2 ≈ 2.121. The diagonal comes out 0
    ''' because the mean difference is 0.
    ''' </summary>
    Private Function set_poolt() As Integer

        Dim knt As Integer
        Dim cnt As Integer
        Dim ng As Integer
        Dim dd As Double
        Dim sd As Double

        ng = 0
        For cnt = 0 To gs_varnumber - 1
            ng = ng + gs_recnumber(cnt)
        Next cnt

        dd = 0
        For cnt = 0 To gs_varnumber - 1
            dd = dd + (gs_recnumber(cnt) - 1) * gs_var(cnt)
        Next cnt
        dd = dd / (ng - gs_varnumber)
        poolu = dd


        ReDim pool(gs_varnumber - 1, gs_varnumber - 1)
        For cnt = 0 To gs_varnumber - 1
            For knt = 0 To gs_varnumber - 1
                dd = gs_mean(cnt) - gs_mean(knt)
                sd = (poolu ^ (1 / 2)) * (1 / gs_recnumber(cnt) + 1 / gs_recnumber(knt)) ^ (1 / 2)
                pool(cnt, knt) = dd / sd
            Next knt
        Next cnt

        set_poolt = 0

    End Function

    Public Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click

        Dim cnt As Integer
        Dim celltype As Integer

        On Error GoTo L1
        g_message = "処理できません。"

        ' Layout 2 needs only one variable, layouts 1 and 3 need at least two. The layout code
        ' chosen here is passed both to stat_makedata and to stat_dispprim.
        If optData1.Checked = True Then
            '但し変数は群でなければならない。
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
            End If
            celltype = 0
        ElseIf optData2.Checked = True Then
            If gs_pvarnumber < 1 Then
                g_message = "変数を選んで下さい。"
                GoTo L1
            End If
            celltype = 3
        ElseIf optData3.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
            End If
            celltype = 10
        End If

        cnt = stat_makedata(celltype)
        If cnt = 1 Then GoTo L1

        cnt = stat_primary()
        If cnt = 1 Then GoTo L1

        cnt = stat_dispprim(celltype)
        If cnt = 1 Then GoTo L1


        Exit Sub

L1:

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        ' A new settings form is created without disposing any earlier instance.
        g_frmSt_Set = New frmSt_Set


    End Sub


End Class
