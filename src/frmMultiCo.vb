' Runs pairwise multiple-comparison tests across the selected variables or groups and shows the
' results in a fresh frmResultGrid. The table is passed through the shared g_resgrid globals. Each
' test button checks the data-layout radio buttons against gs_pvarnumber, builds the data through
' Stat, and fills a k-by-k matrix of raw p-values or statistics. It then either applies the
' Bonferroni multiplier or runs the Holm step-down in chk_holm, which marks significant pairs in
' slevel. set_poolt and set_wilcoxon leave their pairwise statistics in the shared pool field, so
' they must run after the statistics they read are in place. Option Compare Text makes the
' comparisons against cmbSLevel.Text case-insensitive.
Option Compare Text
Imports VB = Microsoft.VisualBasic

Public Class frmMultiCo
    ''' <summary>
    ''' Bartlett chi-square for the single-test case of set_bartlett.
    ''' </summary>
    Dim chi2 As Double
    ''' <summary>
    ''' One Bartlett chi-square per variable when set_bartlett works on several interleaved
    ''' variables.
    ''' </summary>
    Dim mchi2() As Double
    ''' <summary>
    ''' Bartlett p-values: one element paired with chi2, or N elements paired with mchi2.
    ''' </summary>
    Public prbartlett() As Double
    ''' <summary>
    ''' Per-group rank sums written by Stat.stat_totalrank; set_wilcoxon divides them by group
    ''' sizes, and the joint-rank table shows them in row 3.
    ''' </summary>
    Dim rank() As Double
    ''' <summary>
    ''' Pooled unbiased variance from set_poolt, shown in the "Pooled不偏分散" row.
    ''' </summary>
    Dim poolu As Double
    ''' <summary>
    ''' k-by-k pairwise statistic: pooled t from set_poolt or rank z from set_wilcoxon, whichever
    ''' ran last, since both ReDim it. It is antisymmetric with a zero diagonal.
    ''' </summary>
    Dim pool(,) As Double
    ''' <summary>
    ''' Holm result from chk_holm: 1 marks a pair judged significant, stored symmetrically; all
    ''' other cells, including the diagonal, stay 0.
    ''' </summary>
    Dim slevel(,) As Double

    ''' <summary>
    ''' Clears the shared reference when the window is disposed, so Main.g_frmMultiCo reads Nothing
    ''' instead of pointing at a disposed form.
    ''' </summary>
    Private Sub frmMultiCo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Main.g_frmMultiCo = Nothing
    End Sub
    ''' <summary>
    ''' Attaches the form to the analysis MDI parent and shows it at once, so constructing a
    ''' frmMultiCo is enough to display it; Main.g_frmMDIAnalysis must already exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmMultiCo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Puts the window 25 pixels below the parent's top and 25 pixels in from its right edge,
        ' using the parent's outer width.
        Me.Top = 25
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25

        ' These three texts must match the strings chk_holm compares against; the Holm tables also
        ' copy them verbatim into significant cells.
        cmbSLevel.Items.Clear()
        cmbSLevel.Items.Add("p<0.05")
        cmbSLevel.Items.Add("p<0.01")
        cmbSLevel.Items.Add("p<0.001")
        cmbSLevel.Text = "p<0.05"

    End Sub

    ''' <summary>
    ''' Creates a new frmSt_Set and stores it in the shared Main reference.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        Main.g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Holm step-down over the C(n,2) pairs in the upper triangle of prmat; with both=1 each p is
    ''' doubled for a two-sided test. Returns 0 with flags in slevel, or 1 with g_message set.
    ''' </summary>
    Private Function chk_holm(ByVal n As Integer, ByVal prmat(,) As Double, ByVal both As Integer) As Integer
        On Error GoTo chkerror
        Dim i As Integer, j As Integer, k As Integer, ip As Integer
        Dim ncount As Integer, rtn As Integer
        Dim pr() As Double, sort() As Integer
        Dim mlevel As Double


        ' Example: n=4 gives 6 pairs, and ip numbers them (0,1),(0,2),(0,3),(1,2),(1,3),(2,3) as 0
        ' to 5.
        ncount = CInt(Mutil.combin(n, 2))
        ReDim pr(ncount - 1)
        ReDim sort(ncount - 1)
        ip = 0
        For i = 0 To n - 1
            For j = i + 1 To n - 1
                If both = 1 Then
                    pr(ip) = 2 * prmat(i, j)
                Else
                    pr(ip) = prmat(i, j)
                End If
                ip = ip + 1
            Next j
        Next i
        rtn = 0
        ' The loop below needs pr in ascending order after this call, with sort(i) holding the
        ' original pair number ip of the i-th smallest value. A return of 1 is treated as a
        ' failure.
        rtn = Mutil.bubble_sort(ncount, pr, sort, rtn)
        If rtn = 1 Then
            GoTo chkerror
        End If
        ' slevel is rebuilt at n-by-n and cleared before any pair is marked, so flags from an
        ' earlier run cannot remain.
        ReDim slevel(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                slevel(i, j) = 0
            Next j
        Next i
        ' Any text other than the two stricter levels, including one typed into the combo, falls
        ' back to 0.05.
        If cmbSLevel.Text = "p<0.001" Then
            mlevel = 0.001
        ElseIf cmbSLevel.Text = "p<0.01" Then
            mlevel = 0.01
        Else
            mlevel = 0.05
        End If
        ' The i-th smallest p is compared with level/(ncount-i), and the first failure ends the
        ' search. Example with three pairs at 0.05: the limits are 0.0167, 0.025 and 0.05. For p =
        ' 0.01, 0.03 and 0.04, only the first pair is flagged, although 0.04 < 0.05.
        For i = 0 To ncount - 1
            If pr(i) < mlevel / (ncount - i) Then
                ' Finds the (j,k) that sort(i) refers to by re-walking the same upper-triangle
                ' order used to fill pr; the two enumerations must stay identical.
                ip = 0
                For j = 0 To n - 1
                    For k = j + 1 To n - 1
                        If sort(i) = ip Then
                            slevel(j, k) = 1
                            slevel(k, j) = 1
                        End If
                        ip = ip + 1
                    Next k
                Next j
            Else
                Exit For
            End If
        Next i
        chk_holm = 0
        Exit Function
' Reached both by a runtime error under On Error and by a failed sort.
chkerror:
        g_message = "検定確率の計算に問題があります。(chk_holm)"
        chk_holm = 1
    End Function

    ''' <summary>
    ''' Parametric comparisons: a paired t matrix for rdbData3, pooled t for the other layouts, then
    ''' either Bonferroni-adjusted probabilities or Holm judgments.
    ''' </summary>
    Private Sub cmdBonf1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBonf1.Click
        On Error GoTo bonferoniError
        Dim i As Integer, j As Integer
        Dim rtn As Integer
        Dim sig As Integer

        ' Generic message; each failed validation overwrites it before jumping to the handler.
        g_message = "処理できません。"
        ' rdbData1 needs exactly two selected variables, and rdbData2 and rdbData3 need at least
        ' two. sig is 0, 3 or 10 and is passed to stat_makedata. If no button is checked, sig
        ' stays 0.
        If rdbData1.Checked = True Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo bonferoniError
            End If
            sig = 0
        Else
            If rdbData2.Checked = True Then
                If gs_pvarnumber < 2 Then
                    g_message = "変数を２つ以上選んで下さい。"
                    GoTo bonferoniError
                End If
                sig = 3
            ElseIf rdbData3.Checked = True Then
                If gs_pvarnumber < 2 Then
                    g_message = "変数を２つ以上選んで下さい。"
                    GoTo bonferoniError
                End If
                sig = 10
            End If
        End If

        Dim dmatrix(,) As Double
        Dim sngprob As Double
        Dim mlevel As String

        Dim hostetter As Integer

        ' gs_signif 0 or 2 means two-sided: p values are doubled and headers say 両側; any other
        ' value gives one-sided handling.
        If gs_signif = 0 Or gs_signif = 2 Then
            hostetter = 1
        Else
            hostetter = 0
        End If

        ' The gs_ arrays read below are used only after both calls succeed; each returns 1 on
        ' failure.
        rtn = Stat.stat_makedata(sig)
        If rtn = 1 Then      'データの作成
            GoTo bonferoniError
        End If
        rtn = Stat.stat_mean()
        If rtn = 1 Then      '基本統計量の計算
            GoTo bonferoniError
        End If

        Dim varno As Integer
        Dim instat As Integer
        Dim K2 As Integer, N2 As Integer, L2 As Integer

        ' The paired branch rebuilds the data in mode 4 and recomputes statistics. The dmatrix
        ' diagonal is set to 1, so those cells show 1 after the Bonferroni cap.
        If rdbData3.Checked = True Then         '対応のあるt
            instat = 4
            rtn = Stat.stat_makedata(instat)
            If rtn = 1 Then      'データの作成
                GoTo bonferoniError
            End If
            rtn = Stat.stat_mean()
            If rtn = 1 Then      '基本統計量の計算
                GoTo bonferoniError
            End If

            ReDim dmatrix(gs_varnumber - 1, gs_varnumber - 1)
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    If i = j Then
                        dmatrix(i, j) = 1
                    Else
                        dmatrix(i, j) = Mutil.prcorttest(i, j)
                    End If
                Next j
            Next i

            ' Table layout: row 0 holds names, rows 1-5 the summary, row 6 the matrix header, and
            ' rows 7 to 6+k one row per variable. Column 0 holds labels. Example: k=3 gives rows 0
            ' to 9 and columns 0 to 3.
            g_resgridrow = 6 + gs_varnumber
            g_resgridcol = gs_varnumber
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            For K2 = 0 To gs_varnumber - 1
                g_resgriddata(0, K2 + 1) = gs_varname(K2)
            Next K2
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(2, 0) = "平均"
            g_resgriddata(3, 0) = "不偏分散"
            g_resgriddata(4, 0) = "標準偏差"
            g_resgriddata(5, 0) = "自由度"
            g_resgriddata(5, 1) = VB.Format(N2, "")
            For K2 = 0 To gs_varnumber - 1
                g_resgriddata(1, K2 + 1) = gs_recnumber(K2)
                g_resgriddata(2, K2 + 1) = VB.Format(gs_mean(K2), "")
                g_resgriddata(3, K2 + 1) = VB.Format(gs_var(K2), "")
                g_resgriddata(4, K2 + 1) = VB.Format(gs_var(K2) ^ 0.5, "")
                ' Each variable's degrees of freedom are n-1; at K2=0 this replaces what was first
                ' written to column 1 of row 5.
                g_resgriddata(5, K2 + 1) = gs_recnumber(K2) - 1
            Next K2

            ' Bonferroni: p times C(k,2), times 2 again when two-sided, capped at 1. Example: k=4
            ' and p=0.004 two-sided give 2 × 0.004 × 6 = 0.048.
            If chkHolm.Checked = False Then
                If hostetter = 1 Then
                    g_resgriddata(6, 0) = "確率(両側)*" & VB.Format(Mutil.combin(gs_varnumber, 2), "")
                Else
                    g_resgriddata(6, 0) = "確率(片側)*" & VB.Format(Mutil.combin(gs_varnumber, 2), "")
                End If
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(6, K2 + 1) = gs_varname(K2)
                Next K2
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(7 + K2, 0) = "  " & gs_varname(K2)
                    For N2 = 0 To gs_varnumber - 1
                        If gs_signif = 0 Or gs_signif = 2 Then
                            sngprob = 2 * dmatrix(K2, N2) * Mutil.combin(gs_varnumber, 2)
                        Else
                            sngprob = dmatrix(K2, N2) * Mutil.combin(gs_varnumber, 2)
                        End If
                        If sngprob > 1 Then sngprob = 1
                        g_resgriddata(7 + K2, N2 + 1) = sngprob
                    Next N2
                Next K2
            Else
                ' Holm cells hold the chosen level text when the pair is flagged and "n.s."
                ' otherwise, written to both (K2,N2) and (N2,K2); diagonal cells are left empty.
                mlevel = cmbSLevel.Text
                rtn = chk_holm(gs_varnumber, dmatrix, hostetter)
                If rtn = 1 Then
                    GoTo bonferoniError
                End If
                If hostetter = 1 Then
                    g_resgriddata(6, 0) = "確率判定(両側)"
                Else
                    g_resgriddata(6, 0) = "確率判定(片側)"
                End If
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(6, K2 + 1) = gs_varname(K2)
                Next K2
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(7 + K2, 0) = "  " & gs_varname(K2)
                    For N2 = 0 To gs_varnumber - 1
                        If K2 <> N2 Then
                            If slevel(K2, N2) = 1 Then
                                g_resgriddata(7 + K2, N2 + 1) = cmbSLevel.Text
                                g_resgriddata(7 + N2, K2 + 1) = cmbSLevel.Text
                            Else
                                g_resgriddata(7 + K2, N2 + 1) = "n.s."
                                g_resgriddata(7 + N2, K2 + 1) = "n.s."
                            End If
                        Else
                            g_resgriddata(7 + K2, N2 + 1) = ""
                        End If
                    Next N2
                Next K2
            End If
            ' The caption tells which correction was applied; all g_resgrid values are set before
            ' the result window is replaced below.
            g_resgridautodecimal = False
            If chkHolm.Checked = False Then
                g_resgridcaption = "対応のある t Bonferroniの方法"
            Else
                g_resgridcaption = "対応のある t Holm-Bonferroniの方法"
            End If

            ' Any existing result window is disposed before a new one is created, so only one
            ' result grid is kept.
            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            ' Summary rows 2-4 get three decimals. The matrix rows get four only in Bonferroni
            ' mode, because the Holm cells hold text.
            g_frmResultGrid.set_format(2, 1, 4, g_resgridcol, "0.000")
            If chkHolm.Checked = False Then
                g_frmResultGrid.set_format(7, 1, g_resgridrow, g_resgridcol, "0.0000")
            End If

        Else
            If rdbData2.Checked = True Then
                varno = gs_varnumber
                instat = 1
            Else
                varno = CInt(gs_varnumber / (gs_pvarnumber - 1))
                instat = gs_pvarnumber - 1
            End If

            ' Fills pool with pairwise pooled t values and poolu with the pooled variance, reading
            ' gs_mean, gs_var and gs_recnumber.
            rtn = Set_poolt()
            If rtn = 1 Then
                GoTo bonferoniError
            End If

            '自由度の計算
            N2 = 0
            ' Degrees of freedom are total observations minus number of groups; for example, three
            ' groups of 10 give 27. N2 is reused afterwards as a loop counter.
            For K2 = 0 To gs_varnumber - 1
                N2 = N2 + gs_recnumber(K2)
            Next K2
            L2 = N2 - gs_varnumber

            ReDim dmatrix(gs_varnumber - 1, gs_varnumber - 1)
            For K2 = 0 To gs_varnumber - 1
                For N2 = 0 To gs_varnumber - 1
                    ' The t magnitude is used, so the p matrix is symmetric even though pool is
                    ' antisymmetric; the diagonal has t = 0.
                    dmatrix(K2, N2) = Mutil.pt_dist(L2, System.Math.Abs(pool(K2, N2)))
                Next N2
            Next K2

            g_resgridrow = 6 + gs_varnumber
            g_resgridcol = gs_varnumber
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            For K2 = 1 To gs_varnumber
                g_resgriddata(0, K2) = gs_varname(K2 - 1)
            Next K2
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(2, 0) = "平均"
            g_resgriddata(3, 0) = "不偏分散"
            ' Pooled variance and degrees of freedom are single values, placed only in column 1 of
            ' rows 4 and 5.
            g_resgriddata(4, 0) = "Pooled不偏分散"
            g_resgriddata(4, 1) = VB.Format(poolu, "")
            g_resgriddata(5, 0) = "自由度"
            g_resgriddata(5, 1) = VB.Format(L2, "")
            For K2 = 1 To gs_varnumber
                g_resgriddata(1, K2) = gs_recnumber(K2 - 1)
                g_resgriddata(2, K2) = VB.Format(gs_mean(K2 - 1), "")
                g_resgriddata(3, K2) = VB.Format(gs_var(K2 - 1), "")
            Next K2
            If chkHolm.Checked = False Then
                If hostetter = 1 Then
                    g_resgriddata(6, 0) = "確率(両側)*" & VB.Format(Mutil.combin(gs_varnumber, 2), "")
                Else
                    g_resgriddata(6, 0) = "確率(片側)*" & VB.Format(Mutil.combin(gs_varnumber, 2), "")
                End If
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(6, K2 + 1) = gs_varname(K2)
                Next K2
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(7 + K2, 0) = "  " & gs_varname(K2)
                    For N2 = 0 To gs_varnumber - 1
                        If gs_signif = 0 Or gs_signif = 2 Then
                            sngprob = 2 * dmatrix(K2, N2) * Mutil.combin(gs_varnumber, 2)
                        Else
                            sngprob = dmatrix(K2, N2) * Mutil.combin(gs_varnumber, 2)
                        End If
                        If sngprob > 1 Then sngprob = 1
                        g_resgriddata(7 + K2, N2 + 1) = sngprob
                    Next N2
                Next K2
            Else
                mlevel = cmbSLevel.Text
                rtn = chk_holm(gs_varnumber, dmatrix, hostetter)
                If rtn = 1 Then
                    GoTo bonferoniError
                End If
                If hostetter = 1 Then
                    g_resgriddata(6, 0) = "確率判定(両側)"
                Else
                    g_resgriddata(6, 0) = "確率判定(片側)"
                End If
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(6, K2 + 1) = gs_varname(K2)
                Next K2
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(7 + K2, 0) = "  " & gs_varname(K2)
                    For N2 = 0 To gs_varnumber - 1
                        If K2 <> N2 Then
                            If slevel(K2, N2) = 1 Then
                                g_resgriddata(7 + K2, N2 + 1) = cmbSLevel.Text
                                g_resgriddata(7 + N2, K2 + 1) = cmbSLevel.Text
                            Else
                                g_resgriddata(7 + K2, N2 + 1) = "n.s."
                                g_resgriddata(7 + N2, K2 + 1) = "n.s."
                            End If
                        Else
                            g_resgriddata(7 + K2, N2 + 1) = ""
                        End If
                    Next N2
                Next K2
            End If
            g_resgridautodecimal = False
            If chkHolm.Checked = False Then
                g_resgridcaption = "pooled t Bonferroniの方法"
            Else
                g_resgridcaption = "pooled t Holm-Bonferroniの方法"
            End If


            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(2, 1, 4, g_resgridcol, "0.000")
            If chkHolm.Checked = False Then
                g_frmResultGrid.set_format(7, 1, g_resgridrow, g_resgridcol, "0.0000")
            End If
        End If
        Exit Sub
bonferoniError:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Nonparametric version of the Bonferroni/Holm table: the Wilcoxon signed-rank test for paired
    ''' data, and joint-rank z statistics for independent groups. Its table has two fewer summary
    ''' rows.
    ''' </summary>
    Private Sub cmdBonf2_Click(sender As Object, e As EventArgs) Handles cmdBonf2.Click
        On Error GoTo bonferoniError
        Dim i As Integer, j As Integer
        Dim rtn As Integer
        Dim sig As Integer

        g_message = "処理できません。"
        If rdbData1.Checked = True Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo bonferoniError
            End If
            sig = 0
        Else
            If rdbData2.Checked = True Then
                If gs_pvarnumber < 2 Then
                    g_message = "変数を２つ以上選んで下さい。"
                    GoTo bonferoniError
                End If
                sig = 3
            ElseIf rdbData3.Checked = True Then
                If gs_pvarnumber < 2 Then
                    g_message = "変数を２つ以上選んで下さい。"
                    GoTo bonferoniError
                End If
                sig = 10
            End If
        End If

        Dim dmatrix(,) As Double
        Dim sngprob As Double
        Dim mlevel As String

        Dim hostetter As Integer

        If gs_signif = 0 Or gs_signif = 2 Then
            hostetter = 1
        Else
            hostetter = 0
        End If

        rtn = Stat.stat_makedata(sig)
        If rtn = 1 Then      'データの作成
            GoTo bonferoniError
        End If
        rtn = Stat.stat_mean()
        If rtn = 1 Then      '基本統計量の計算
            GoTo bonferoniError
        End If

        Dim varno As Integer
        Dim instat As Integer
        Dim K2 As Integer, N2 As Integer

        If rdbData3.Checked = True Then
            instat = 4
            ' Paired data is rebuilt in mode 4, and stat_primary is used instead of stat_mean
            ' because the table needs gs_prim medians and quartiles.
            rtn = Stat.stat_makedata(instat)
            If rtn = 1 Then      'データの作成
                GoTo bonferoniError
            End If
            rtn = Stat.stat_primary()
            If rtn = 1 Then      '基本統計量の計算
                GoTo bonferoniError
            End If

            ReDim dmatrix(gs_varnumber - 1, gs_varnumber - 1)
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    If i = j Then
                        dmatrix(i, j) = 1
                    Else
                        ' A negative value from prcorswiltest is treated as a failure signal and
                        ' stops the whole run with the data-count message.
                        dmatrix(i, j) = Mutil.prcorswiltest(i, j)
                        If dmatrix(i, j) < 0 Then
                            g_message = "符号付き順位和検定の計算に問題があります。データ数が 2 以下の可能性が考えられます。"
                            GoTo bonferoniError
                        End If
                    End If
                Next j
            Next i

            ' Rows: 0 names, 1-3 count, median and interquartile range, 4 matrix header, 5 onward
            ' matrix. Example: k=3 gives rows 0 to 7.
            g_resgridrow = 6 - 2 + gs_varnumber
            g_resgridcol = gs_varnumber
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            For K2 = 0 To gs_varnumber - 1
                g_resgriddata(0, K2 + 1) = gs_varname(K2)
            Next K2
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(2, 0) = "中央値"
            g_resgriddata(3, 0) = "四分位範囲"
            For K2 = 0 To gs_varnumber - 1
                g_resgriddata(1, K2 + 1) = gs_recnumber(K2)
                g_resgriddata(2, K2 + 1) = gs_prim(K2).median
                ' Interquartile range is the third quartile minus the first.
                g_resgriddata(3, K2 + 1) = gs_prim(K2).quant3 - gs_prim(K2).quant1
            Next K2

            If chkHolm.Checked = False Then
                ' Same two-sided test as hostetter, written out with gs_signif directly.
                If gs_signif = 0 Or gs_signif = 2 Then
                    g_resgriddata(4, 0) = "確率(両側)*" & VB.Format(Mutil.combin(gs_varnumber, 2), "")
                Else
                    g_resgriddata(4, 0) = "確率(片側)*" & VB.Format(Mutil.combin(gs_varnumber, 2), "")
                End If
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(4, K2 + 1) = gs_varname(K2)
                Next K2
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(5 + K2, 0) = "  " & gs_varname(K2)
                    For N2 = 0 To gs_varnumber - 1
                        If gs_signif = 0 Or gs_signif = 2 Then
                            sngprob = 2 * dmatrix(K2, N2) * Mutil.combin(gs_varnumber, 2)
                        Else
                            sngprob = dmatrix(K2, N2) * Mutil.combin(gs_varnumber, 2)
                        End If
                        If sngprob > 1 Then sngprob = 1
                        g_resgriddata(5 + K2, N2 + 1) = sngprob
                    Next N2
                Next K2
            Else
                mlevel = cmbSLevel.Text
                rtn = chk_holm(gs_varnumber, dmatrix, hostetter)
                If rtn = 1 Then
                    GoTo bonferoniError
                End If
                If gs_signif = 0 Or gs_signif = 2 Then
                    g_resgriddata(4, 0) = "確率判定(両側)"
                Else
                    g_resgriddata(4, 0) = "確率判定(片側)"
                End If
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(4, K2 + 1) = gs_varname(K2)
                Next K2
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(5 + K2, 0) = "  " & gs_varname(K2)
                    For N2 = 0 To gs_varnumber - 1
                        If K2 <> N2 Then
                            If slevel(K2, N2) = 1 Then
                                g_resgriddata(5 + K2, N2 + 1) = cmbSLevel.Text
                                g_resgriddata(5 + N2, K2 + 1) = cmbSLevel.Text
                            Else
                                g_resgriddata(5 + K2, N2 + 1) = "n.s."
                                g_resgriddata(5 + N2, K2 + 1) = "n.s."
                            End If
                        Else
                            g_resgriddata(5 + K2, N2 + 1) = ""
                        End If
                    Next N2
                Next K2
            End If
            g_resgridautodecimal = False
            If chkHolm.Checked = False Then
                g_resgridcaption = "符号付き Wilcoxon Bonferroniの方法"
            Else
                g_resgridcaption = "符号付き Wilcoxon Holm-Bonferroniの方法"
            End If

            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            ' Only the Bonferroni matrix rows are number-formatted; the summary rows are left as
            ' stored.
            If chkHolm.Checked = False Then
                g_frmResultGrid.set_format(5, 1, g_resgridrow, g_resgridcol, "0.0000")
            End If
        Else
            If rdbData2.Checked = True Then
                varno = gs_varnumber
                instat = 1
            Else
                varno = CInt(gs_varnumber / (gs_pvarnumber - 1))
                instat = gs_pvarnumber - 1
            End If

            ' Order matters here: primary statistics first, then rank sized to k before
            ' stat_totalrank writes into it, and set_wilcoxon last because it reads rank.
            rtn = stat_primary()
            If rtn = 1 Then      '基本統計量の計算
                GoTo bonferoniError
            End If
            ReDim rank(gs_varnumber - 1)
            rtn = Stat.stat_totalrank(rank)
            If rtn = 1 Then
                GoTo bonferoniError
            End If

            rtn = Set_wilcoxon()
            If rtn = 1 Then
                GoTo bonferoniError
            End If

            ReDim dmatrix(gs_varnumber - 1, gs_varnumber - 1)
            For K2 = 0 To gs_varnumber - 1
                For N2 = 0 To gs_varnumber - 1
                    ' The normal tail probability is taken for the magnitude of z, so the matrix
                    ' is symmetric.
                    dmatrix(K2, N2) = Mutil.pnorm_dist(System.Math.Abs(pool(K2, N2)))
                Next N2
            Next K2

            g_resgridrow = 6 - 2 + gs_varnumber
            g_resgridcol = gs_varnumber
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            For K2 = 1 To gs_varnumber
                g_resgriddata(0, K2) = gs_varname(K2 - 1)
            Next K2
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(2, 0) = "中央値"
            g_resgriddata(3, 0) = "順位和"
            For K2 = 1 To gs_varnumber
                g_resgriddata(1, K2) = gs_recnumber(K2 - 1)
                g_resgriddata(2, K2) = VB.Format(gs_prim(K2 - 1).median, "")
                g_resgriddata(3, K2) = VB.Format(rank(K2 - 1), "")
            Next K2
            If chkHolm.Checked = False Then
                If gs_signif = 0 Or gs_signif = 2 Then
                    g_resgriddata(4, 0) = "確率(両側)*" & VB.Format(Mutil.combin(gs_varnumber, 2), "")
                Else
                    g_resgriddata(4, 0) = "確率(片側)*" & VB.Format(Mutil.combin(gs_varnumber, 2), "")
                End If
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(4, K2 + 1) = gs_varname(K2)
                Next K2
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(5 + K2, 0) = "  " & gs_varname(K2)
                    For N2 = 0 To gs_varnumber - 1
                        If gs_signif = 0 Or gs_signif = 2 Then
                            sngprob = 2 * dmatrix(K2, N2) * Mutil.combin(gs_varnumber, 2)
                        Else
                            sngprob = dmatrix(K2, N2) * Mutil.combin(gs_varnumber, 2)
                        End If
                        If sngprob > 1 Then sngprob = 1
                        ' In this branch the adjusted probability is stored as formatted text
                        ' rather than as a Double.
                        g_resgriddata(5 + K2, N2 + 1) = VB.Format(sngprob, "")
                    Next N2
                Next K2
            Else
                mlevel = cmbSLevel.Text
                rtn = chk_holm(gs_varnumber, dmatrix, hostetter)
                If rtn = 1 Then
                    GoTo bonferoniError
                End If
                If hostetter = 1 Then
                    g_resgriddata(4, 0) = "確率判定(両側)"
                Else
                    g_resgriddata(4, 0) = "確率判定(片側)"
                End If
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(4, K2 + 1) = gs_varname(K2)
                Next K2
                For K2 = 0 To gs_varnumber - 1
                    g_resgriddata(5 + K2, 0) = "  " & gs_varname(K2)
                    For N2 = 0 To gs_varnumber - 1
                        If K2 <> N2 Then
                            If slevel(K2, N2) = 1 Then
                                g_resgriddata(5 + K2, N2 + 1) = cmbSLevel.Text
                                g_resgriddata(5 + N2, K2 + 1) = cmbSLevel.Text
                            Else
                                g_resgriddata(5 + K2, N2 + 1) = "n.s."
                                g_resgriddata(5 + N2, K2 + 1) = "n.s."
                            End If
                        Else
                            g_resgriddata(5 + K2, N2 + 1) = ""
                        End If
                    Next N2
                Next K2
            End If
            g_resgridautodecimal = False
            If chkHolm.Checked = False Then
                g_resgridcaption = "Joint rank Bonferroniの方法"
            Else
                g_resgridcaption = "Joint rank Holm-Bonferroniの方法"
            End If

            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            If chkHolm.Checked = False Then
                g_frmResultGrid.set_format(5, 1, g_resgridrow, g_resgridcol, "0.0000")
            End If
        End If
        Exit Sub
bonferoniError:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Tukey-Kramer comparisons for independent groups: pooled t values are converted to
    ''' studentized ranges and reported as significance categories, not probabilities.
    ''' </summary>
    Private Sub cmdTurkey_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTurkey.Click
        On Error GoTo turkeyError

        Dim i As Integer, j As Integer
        Dim rtn As Integer
        Dim sig As Integer

        g_message = "処理できません。"
        If rdbData1.Checked = True Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo turkeyError
            End If
            sig = 0
        Else
            If rdbData2.Checked = True Then
                If gs_pvarnumber < 2 Then
                    g_message = "変数を２つ以上選んで下さい。"
                    GoTo turkeyError
                End If
                sig = 3
            ElseIf rdbData3.Checked = True Then
                    ' Paired data is rejected here even if the button was enabled.
                    g_message = "対応のあるデータは使えません。"
                    GoTo turkeyError
            End If
        End If

        rtn = Stat.stat_makedata(sig)
        If rtn = 1 Then      'データの作成
            GoTo turkeyError
        End If
        rtn = Stat.stat_mean()
        If rtn = 1 Then      '基本統計量の計算
            GoTo turkeyError
        End If

        ' Pooled t values in pool and the pooled variance are required before the range statistic
        ' can be formed.
        rtn = set_poolt()
        If rtn = 1 Then
            GoTo turkeyError
        End If

        Dim N2 As Integer, L2 As Integer
        Dim cprob As Integer

        'turkey検定の準備
        '自由度の計算
        N2 = 0
        ' Degrees of freedom for the range distribution: total observations minus groups.
        For i = 0 To gs_varnumber - 1
            N2 = N2 + gs_recnumber(i)
        Next i
        L2 = N2 - gs_varnumber

        g_resgridrow = 6 + gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = gs_varname(i - 1)
        Next i
        g_resgriddata(1, 0) = "データ数"
        g_resgriddata(2, 0) = "平均"
        g_resgriddata(3, 0) = "不偏分散"
        g_resgriddata(4, 0) = "Pooled不偏分散"
        g_resgriddata(4, 1) = VB.Format(poolu, "")
        g_resgriddata(5, 0) = "自由度"
        g_resgriddata(5, 1) = VB.Format(L2, "")
        g_resgriddata(6, 0) = "確率範囲(両側)"
        For i = 1 To gs_varnumber
            g_resgriddata(6, i) = gs_varname(i - 1)
        Next i
        For i = 1 To gs_varnumber
            g_resgriddata(1, i) = gs_recnumber(i - 1)
            g_resgriddata(2, i) = VB.Format(gs_mean(i - 1), "")
            g_resgriddata(3, i) = VB.Format(gs_var(i - 1), "")
        Next i
        '検定確率
        For i = 0 To gs_varnumber - 1
            g_resgriddata(7 + i, 0) = "  " & gs_varname(i)
            For j = 0 To gs_varnumber - 1
                If i = j Then
                    ' Diagonal cells are the text "1.0000", not a number.
                    g_resgriddata(7 + i, j + 1) = "1.0000"
                Else
                    ' q = |t|·√2, because t divides the mean difference by sqrt(MSE·(1/ni+1/nj)),
                    ' while Tukey-Kramer divides by sqrt(MSE/2·(1/ni+1/nj)). pqa_dist returns a
                    ' code: 0 gives n.s., 1 gives p<0.05, 2 gives p<0.01, and any other code
                    ' leaves the cell unset.
                    cprob = Mutil.pqa_dist(System.Math.Abs(pool(i, j) * Math.Sqrt(2)), L2, gs_varnumber)
                    If cprob = 0 Then
                        g_resgriddata(7 + i, j + 1) = "n.s."
                    Else
                        If cprob = 1 Then
                            g_resgriddata(7 + i, j + 1) = "p<0.05"
                        Else
                            If cprob = 2 Then
                                g_resgriddata(7 + i, j + 1) = "p<0.01"
                            End If
                        End If
                    End If
                End If
            Next j
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "Tukey-Kramerの方法"

        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Only the summary rows are formatted; the matrix holds text.
        g_frmResultGrid.set_format(2, 1, 4, g_resgridcol, "0.000")
        Exit Sub
turkeyError:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Scheffé comparisons: each pooled t becomes F = t²/(k−1), referred to the F distribution with
    ''' (k−1, N−k) degrees of freedom, and capped at 1.
    ''' </summary>
    Private Sub cmdScheffe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScheffe.Click
        On Error GoTo scheffeError
        Dim i As Integer, j As Integer
        Dim rtn As Integer
        Dim sig As Integer

        g_message = "処理できません。"
        If rdbData1.Checked = True Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo scheffeError
            End If
            sig = 0
        Else
            If rdbData2.Checked = True Then
                If gs_pvarnumber < 2 Then
                    g_message = "変数を２つ以上選んで下さい。"
                    GoTo scheffeError
                End If
                sig = 3
            ElseIf rdbData3.Checked = True Then
                    g_message = "対応のあるデータは使えません。"
                    GoTo scheffeError
            End If
        End If

        rtn = Stat.stat_makedata(sig)
        If rtn = 1 Then      'データの作成
            GoTo scheffeError
        End If
        rtn = Stat.stat_mean()
        If rtn = 1 Then      '基本統計量の計算
            GoTo scheffeError
        End If

        rtn = set_poolt()
        If rtn = 1 Then
            GoTo scheffeError
        End If

        Dim N2 As Integer, L2 As Integer
        Dim sngprob As Double, sngx As Double

        'scheffe検定のための自由度の計算
        N2 = 0
        ' Degrees of freedom are total observations minus groups, used as the F denominator.
        For i = 0 To gs_varnumber - 1
            N2 = N2 + gs_recnumber(i)
        Next i
        L2 = N2 - gs_varnumber
        g_resgridrow = 6 + gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = gs_varname(i - 1)
        Next i
        g_resgriddata(1, 0) = "データ数"
        g_resgriddata(2, 0) = "平均"
        g_resgriddata(3, 0) = "不偏分散"
        g_resgriddata(4, 0) = "Pooled不偏分散"
        g_resgriddata(4, 1) = VB.Format(poolu, "")
        g_resgriddata(5, 0) = "自由度"
        g_resgriddata(5, 1) = VB.Format(L2, "")
        g_resgriddata(6, 0) = "確率(片側)"
        For i = 1 To gs_varnumber
            g_resgriddata(6, i) = gs_varname(i - 1)
        Next i
        For i = 1 To gs_varnumber
            g_resgriddata(1, i) = gs_recnumber(i - 1)
            g_resgriddata(2, i) = VB.Format(gs_mean(i - 1), "")
            g_resgriddata(3, i) = VB.Format(gs_var(i - 1), "")
        Next i
        '検定確率
        For i = 0 To gs_varnumber - 1
            g_resgriddata(7 + i, 0) = "  " & gs_varname(i)
            For j = 0 To gs_varnumber - 1
                ' Example: k=3 and t=3 give F = 9/2 = 4.5 with (2, L2) degrees of freedom.
                ' Diagonal cells have t = 0, so F = 0.
                sngx = pool(i, j) ^ 2 / (gs_varnumber - 1)
                sngprob = Mutil.pf_dist(gs_varnumber - 1, L2, sngx)
                If sngprob > 1 Then
                    sngprob = 1
                End If
                g_resgriddata(7 + i, j + 1) = VB.Format(sngprob, "")
            Next j
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "Scheffeの方法"

        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(2, 1, 4, g_resgridcol, "0.000")
        ' The first call formats the summary rows with three decimals, and the second formats the
        ' probability matrix with four.
        g_frmResultGrid.set_format(7, 1, g_resgridrow, g_resgridcol, "0.0000")
        Exit Sub
scheffeError:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Bartlett test of equal variances from gs_no and gs_var, with results in chi2/prbartlett or
    ''' mchi2/prbartlett. Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function set_bartlett() As Integer

        On Error GoTo bartletErr
        Dim st_n As Integer, tm As Integer, tn As Integer
        Dim Ctn As Double
        Dim sngt1 As Double, sngt2 As Double
        Dim M As Integer, N As Integer

        ' M is groups per variable and N is the number of variables. Example: gs_varnumber=6 and
        ' gs_pvarnumber=3 give N=2 and M=3. CInt rounds when the division is not exact.
        If rdbData2.Checked = True Then         'Bartlett検定は群別データの
            M = gs_varnumber                    '全データを対象とする。
            N = 1
        Else
            M = CInt(gs_varnumber / (gs_pvarnumber - 1))
            N = gs_pvarnumber - 1
        End If

        ' When rdbData3 is checked, neither branch runs, prbartlett keeps its old contents, and 0
        ' is returned.
        If rdbData2.Checked = True Or (rdbData1.Checked = True And N = 1) Then

            st_n = gs_varnumber  '使用している群の数
            tm = 0
            sngt1 = 0
            For tn = 0 To st_n - 1
                tm = tm + gs_no(tn)
                sngt1 = sngt1 + 1 / (gs_no(tn) - 1)
            Next tn

            ' Correction C = 1 + (Σ1/(ni−1) − 1/(N−k)) / (3(k−1)), where N is the total count and
            ' k the number of groups.
            Ctn = 1 + ((sngt1 - 1 / (tm - st_n)) / 3) / (st_n - 1)

            sngt1 = 0
            For tn = 0 To st_n - 1
                sngt1 = sngt1 + (gs_no(tn) - 1) * gs_var(tn)
            Next tn
            ' Pooled variance: Σ(ni−1)·si² divided by N−k.
            sngt2 = sngt1 / (tm - st_n)
            sngt1 = 0
            For tn = 0 To st_n - 1
                sngt1 = sngt1 + System.Math.Log(gs_var(tn)) * (gs_no(tn) - 1)
            Next tn
            ' Chi-square = ((N−k)·ln sp² − Σ(ni−1)·ln si²) / C, with k−1 degrees of freedom.
            chi2 = ((tm - st_n) * System.Math.Log(sngt2) - sngt1) / Ctn
            ReDim prbartlett(0)
            prbartlett(0) = Mutil.pChi2_dist(st_n - 1, chi2)

        ElseIf rdbData1.Checked = True And N >= 2 Then   '変数が複数ある場合
            ReDim mchi2(N - 1), prbartlett(N - 1)

            Dim iv As Integer, jv As Integer, kv As Integer
            For iv = 0 To N - 1
                tm = 0          '全データの件数
                sngt1 = 0
                For jv = 0 To M - 1
                    ' Variables are interleaved: variable iv of group jv is at N·jv+iv. Example:
                    ' N=2 and M=3 put variable 1 at 1, 3 and 5.
                    kv = (N * jv + iv) 'データ全体での変数の位置
                    tm = tm + gs_no(kv)
                    sngt1 = sngt1 + 1 / (gs_no(kv) - 1)
                Next jv
                Ctn = 1 + ((sngt1 - 1 / (tm - M)) / 3) / (M - 1)

                sngt1 = 0
                For jv = 0 To M - 1
                    kv = (N * jv + iv) 'データ全体での変数の位置
                    sngt1 = sngt1 + (gs_no(kv) - 1) * gs_var(kv)
                Next jv
                sngt2 = sngt1 / (tm - M)
                sngt1 = 0
                For jv = 0 To M - 1
                    kv = (N * jv + iv) 'データ全体での変数の位置
                    sngt1 = sngt1 + System.Math.Log(gs_var(kv)) * (gs_no(kv) - 1)
                Next jv
                mchi2(iv) = ((tm - M) * System.Math.Log(sngt2) - sngt1) / Ctn
                prbartlett(iv) = Mutil.pChi2_dist(M - 1, mchi2(iv))
            Next iv

        End If
        set_bartlett = 0
        Exit Function
bartletErr:
        ' Any runtime error returns 1 after setting the message.
        st_n = 1
        g_message = "Bartlette検定の計算に問題があります。(set_bartlett)"
        set_bartlett = st_n
    End Function
    ''' <summary>
    ''' Pooled t for every ordered pair: sp² = Σ(ni−1)·vi/(N−k) and t(i,j) =
    ''' (mi−mj)/(sp·sqrt(1/ni+1/nj)). No error handler is set, so a runtime error here goes to the
    ''' calling handler's On Error target.
    ''' </summary>
    Private Function set_poolt() As Integer
        Dim M3 As Integer, N3 As Integer, L3 As Integer
        Dim sngstderr As Double, sngut As Double, sngwt As Double

        L3 = 0
        For M3 = 0 To gs_varnumber - 1
            L3 = L3 + gs_recnumber(M3)
        Next M3

        sngstderr = 0
        For M3 = 0 To gs_varnumber - 1
            sngstderr = sngstderr + (gs_recnumber(M3) - 1) * gs_var(M3)
        Next M3
        sngstderr = sngstderr / (L3 - gs_varnumber)

        ' Example: means 5 and 3, sp² = 4 and 8 observations each give a denominator of 2 × 0.5 =
        ' 1 and t = 2.
        poolu = sngstderr
        ReDim pool(gs_varnumber - 1, gs_varnumber - 1)
        For M3 = 0 To gs_varnumber - 1
            For N3 = 0 To gs_varnumber - 1
                sngut = gs_mean(M3) - gs_mean(N3)
                sngwt = sngstderr ^ 0.5 * (1 / gs_recnumber(M3) + 1 / gs_recnumber(N3)) ^ 0.5
                pool(M3, N3) = sngut / sngwt
            Next N3
        Next M3
        set_poolt = 0
    End Function

    ''' <summary>
    ''' Rank-based z for every pair: the difference of mean ranks Ri/ni − Rj/nj over
    ''' sqrt(N(N+1)/12·(1/ni+1/nj)), optionally Yates-corrected and divided by the square root of
    ''' the tie factor. It needs rank filled first.
    ''' </summary>
    Private Function set_wilcoxon() As Integer
        Dim i As Integer, j As Integer
        Dim sngtotal As Double, sngut As Double, sngstderr As Double, sngtie As Double

        sngtotal = 0
        For i = 0 To gs_varnumber - 1
            sngtotal = sngtotal + gs_recnumber(i)
        Next i

        ' Tie factor is 1 − T/(N(N²−1)), where T is gs_dtie(0); gs_Tie=0 leaves it at 1.
        If gs_Tie = 0 Then   'gs_Tie=0で補正なし
            sngtie = 1
        Else
            sngtie = 1 - gs_dtie(0) / sngtotal / (sngtotal ^ 2 - 1)
        End If

        ReDim pool(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                sngut = (rank(i)) / gs_recnumber(i) - (rank(j)) / gs_recnumber(j)
                ' Yates shrinks the magnitude of the difference by half of (1/ni+1/nj). Example:
                ' N=20 and ni=nj=10 give a standard error of sqrt(35 × 0.2) ≈ 2.646. A difference
                ' of 5 becomes 4.9, so z is about 1.852 instead of 1.890.
                If gs_Yates = 1 Then    'YATESが適用の場合
                    If sngut >= 0 Then
                        sngut = sngut - (1 / gs_recnumber(i) + 1 / gs_recnumber(j)) * 0.5
                    Else
                        sngut = sngut + (1 / gs_recnumber(i) + 1 / gs_recnumber(j)) * 0.5
                    End If
                End If
                sngstderr = (sngtotal * (sngtotal + 1) / 12 * (1 / gs_recnumber(i) + 1 / gs_recnumber(j))) ^ 0.5
                pool(i, j) = sngut / sngstderr / sngtie ^ 0.5
                ' The diagonal is forced to 0 because Yates would turn the zero self-difference
                ' negative.
                If i = j Then
                    pool(i, j) = 0
                End If

            Next j
        Next i

        set_wilcoxon = 0
    End Function
    ''' <summary>
    ''' Runs on any change of rdbData3's checked state, in either direction, and disables both
    ''' buttons each time; the rdbData1 and rdbData2 handlers re-enable them.
    ''' </summary>
    Private Sub optData3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbData3.CheckedChanged
        '対応のあるt検定ならば Turkey と Scheffe は使用できない。
        cmdTurkey.Enabled = False
        cmdScheffe.Enabled = False
    End Sub

    ''' <summary>
    ''' Selecting or leaving the two-variable layout re-enables Tukey and Scheffé; their own
    ''' handlers still reject paired data.
    ''' </summary>
    Private Sub optData1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbData1.CheckedChanged
        cmdTurkey.Enabled = True
        cmdScheffe.Enabled = True
    End Sub

    Private Sub optData2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbData2.CheckedChanged
        cmdTurkey.Enabled = True
        cmdScheffe.Enabled = True
    End Sub

End Class
