' Computes Spearman rank correlations for the selected variables and shows them either as a text
' report or as a result grid. It works in two modes. When optData1 is checked, the data are laid
' out group by group. Otherwise, the selected columns are correlated with one another. Single
' pairs go through the shared helpers (st_rcorrel, or stat_rcorrel with stat_pcorrel) and are
' written line by line with resprint. Larger selections rank each pair with stat_rank, take the
' Pearson correlation of the ranks, and fill the shared g_resgrid* globals before a new
' frmResultGrid is created. Any runtime error, or an explicit jump, ends at ErrorHandle, which
' shows whatever g_message holds at that moment.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmSt_Correl
	Inherits System.Windows.Forms.Form
	
	
    ''' <summary>
    ''' Decides which layout applies from optData1, gs_pvarnumber and chkCorrel2. chkCorrel2
    ''' switches to pairwise deletion, where each pair keeps only the records in which both values
    ''' are filled in, and adds a data-count block to the grid.
    ''' </summary>
    Private Sub cmdRCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRCorrel.Click
        '順位相関
        On Error GoTo ErrorHandle

        ' Default message for any failure. Specific checks overwrite it before jumping, so a later
        ' runtime error reports either the generic text or the last message that was set.
        g_message = "処理できません。"

        Dim i, j, k, m, n As Integer
        Dim xx(2) As Double
        Dim yy(2) As Double
        Dim xave, xave2, yave, yave2, xyave As Double
        Dim rank1(), rank2(), x(), y() As Double
        Dim resbuf As Double
        Dim tbuf As Double
        '相関係数および片側ｐ値を保持する変数
        Dim rbuf(,,), pbuf(,,) As Double
        '件数を保持する変数
        Dim ndata(,,) As Integer
        'データの有無を表す変数
        Dim flags(,) As Integer

        Dim errcode As Integer
        Dim buffer As String
        Dim row As Integer
        Dim col As Integer
        Dim vlen As Integer
        Dim tie As Integer

        ' Grouped mode. In the branch for more than three variables, column i * vlen + j holds
        ' variable j of group i, and gs_recnumber(i * vlen) gives that group's record count.
        If optData1.Checked = True Then
            ' Grouped mode needs at least three selected variables; anything fewer stops with this
            ' message instead of computing.
            If gs_pvarnumber < 3 Then
                g_message = "変数を３つ以上選んで下さい。"
                GoTo ErrorHandle
            End If
            If gs_pvarnumber = 3 Then
                errcode = stat_makedata(1)
                If errcode = 1 Then GoTo ErrorHandle

                ' With exactly three selected, the prepared columns are treated as consecutive
                ' pairs (2i, 2i+1). For example, 6 prepared columns give 3 pairs, and the results
                ' are read back from csstat(i).
                category = gs_varnumber \ 2

                ' st_rcorrel is expected to fill csstat with r, t and a one-sided p for each pair;
                ' a return code of 1 aborts.
                errcode = st_rcorrel()
                If errcode = 1 Then GoTo ErrorHandle

                '結果を出力
                buffer = "順位相関係数結果"
                resprint(buffer)
                For i = 0 To category - 1
                    buffer = ""
                    resprint(buffer)
                    buffer = "変数１　　　　　" & gs_varname(2 * i)
                    resprint(buffer)
                    buffer = "変数２　　　　　" & gs_varname(2 * i + 1)
                    resprint(buffer)
                    buffer = "データ数　　　　" & Format(gs_recnumber(2 * i), "")
                    resprint(buffer)
                    buffer = "順位相関係数　　" & Format(csstat(i).r, "0.000")
                    resprint(buffer)

                    ' The test is reported only when r lies within [-1, 1] and p is not the
                    ' -9.99999999E+99 marker used for untestable pairs. Otherwise only r is
                    ' printed.
                    If Math.Abs(csstat(i).r) <= 1 And csstat(i).p <> -9.99999999E+99 Then
                        buffer = "ｔ統計値　　　　" & Format(csstat(i).t, "0.0000")
                        resprint(buffer)

                        ' gs_signif = 1 selects a one-sided test. Any other value doubles p for a
                        ' two-sided test. Both are capped at 1, so p = 0.6 gives 1.2, which is
                        ' reported as 1.
                        If gs_signif = 1 Then
                            tbuf = csstat(i).p
                            If tbuf > 1 Then tbuf = 1
                            buffer = "片側確率Ｐ　　　" & Format(tbuf, "0.0000")
                            resprint(buffer)
                        Else
                            tbuf = 2 * csstat(i).p
                            If tbuf > 1 Then tbuf = 1
                            buffer = "両側確率Ｐ　　　" & Format(tbuf, "0.0000")
                            resprint(buffer)
                        End If

                        buffer = "有意水準α　　　" & Format(gs_sigvalue, "")
                        resprint(buffer)
                        ' Strict comparison: a p exactly equal to α is reported as not
                        ' significant.
                        If tbuf < gs_sigvalue Then
                            buffer = "Ｐ＜αより、順位相関係数は 0 と比較して差があるといえる。"
                            resprint(buffer)
                        Else
                            buffer = "Ｐ≧αより、順位相関係数は 0 と比較して差があるといえない。"
                            resprint(buffer)
                        End If
                    Else
                        buffer = "検定は実行できません。"
                        resprint(buffer)
                    End If
                Next

                g_restextcaption = "相関係数"
                ' Only one result text window is kept. The old one is disposed before a new one is
                ' created from the g_restextcaption and resprint output.
                If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
                g_frmResultText = New frmResultText
            ElseIf gs_pvarnumber > 3 Then
                ' Placeholder sizes so the arrays exist; both branches below resize them to
                ' category × vlen × vlen.
                ReDim rbuf(0, 0, 0)
                ReDim pbuf(0, 0, 0)
                ReDim ndata(0, 0, 0)

                ' Pairwise-deletion branch: each (group, j, k) cell gets its own record set, so
                ' counts can differ from pair to pair and are stored in ndata.
                If chkCorrel2.Checked = True Then
                    errcode = stat_makedata(101)
                    If errcode = 1 Then GoTo ErrorHandle

                    category = gs_category
                    ' vlen is the number of variables per group. For example, 6 prepared columns
                    ' in 2 groups gives vlen = 3.
                    vlen = gs_varnumber \ gs_category

                    ReDim rbuf(category - 1, vlen - 1, vlen - 1)
                    ReDim pbuf(category - 1, vlen - 1, vlen - 1)
                    ReDim ndata(category - 1, vlen - 1, vlen - 1)

                    For i = 0 To category - 1
                        For j = 0 To vlen - 1
                            For k = 0 To vlen - 1
                                'x, yへデータを格納する
                                ReDim x(gs_recnumber(i * vlen) - 1)
                                ReDim y(gs_recnumber(i * vlen) - 1)
                                ReDim rank1(gs_recnumber(i * vlen) - 1)
                                ReDim rank2(gs_recnumber(i * vlen) - 1)

                                '件数カウント用変数を初期化
                                n = 0

                                For m = 0 To gs_recnumber(i * vlen) - 1
                                    ' A record contributes only when both cells are non-empty; the
                                    ' values are packed at the front of x and y.
                                    If gs_data(m, i * vlen + j) <> "" And gs_data(m, i * vlen + k) <> "" Then
                                        x(n) = CDbl(gs_data(m, i * vlen + j))
                                        y(n) = CDbl(gs_data(m, i * vlen + k))
                                        n = n + 1
                                    End If
                                Next m

                                'メモリ節約のため、順位付けはxからyまで別々に行う
                                '順位付け
                                errcode = stat_rank(n, x, rank1, tie)
                                If errcode >= 1 Then GoTo ErrorHandle

                                errcode = stat_rank(n, y, rank2, tie)
                                If errcode >= 1 Then GoTo ErrorHandle

                                '初期化
                                xave = 0 : xave2 = 0 : yave = 0 : yave2 = 0 : xyave = 0
                                '平均を求める
                                For m = 0 To n - 1
                                    ' Accumulates the sums of ranks, squared ranks and cross
                                    ' products in one pass; they are turned into moments below.
                                    xave = xave + rank1(m)
                                    yave = yave + rank2(m)
                                    xave2 = xave2 + rank1(m) ^ 2
                                    yave2 = yave2 + rank2(m) ^ 2
                                    xyave = xyave + rank1(m) * rank2(m)
                                Next m

                                ' Converts the sums into population variances and covariance, then
                                ' r = cov / sqrt(varx * vary). For example, ranks x = 1,2,3 and y
                                ' = 1,3,2 give means 2, variances 2/3 and covariance 1/3, so r =
                                ' 0.5.
                                xave = xave / n
                                yave = yave / n
                                xave2 = xave2 / n - xave ^ 2
                                yave2 = yave2 / n - yave ^ 2
                                xyave = xyave / n - xave * yave
                                resbuf = xyave / (xave2 * yave2) ^ 0.5
                                ' t = |r| * sqrt(n - 2) / sqrt(1 - r^2), which uses the absolute
                                ' value so the p from pt_dist is one-sided. For r = 0.5 and n = 3,
                                ' t = 0.577.
                                tbuf = Math.Abs(resbuf) * (n - 2) ^ 0.5 / (1 - resbuf ^ 2) ^ 0.5

                                rbuf(i, j, k) = resbuf
                                ' With two or fewer pairs there are no degrees of freedom. The
                                ' sentinel -9.99999999E+99 is stored instead, and the grid later
                                ' blanks or skips it.
                                If n > 2 Then
                                    pbuf(i, j, k) = pt_dist(n - 2, tbuf)
                                Else
                                    pbuf(i, j, k) = -9.99999999E+99
                                End If
                                ndata(i, j, k) = n
                            Next k
                        Next j
                    Next i
                Else
                    ' Branch without pairwise deletion: every pair in a group uses all of the
                    ' group's records.
                    errcode = stat_makedata(1)
                    If errcode = 1 Then GoTo ErrorHandle

                    category = gs_category
                    vlen = gs_varnumber \ gs_category

                    ReDim rbuf(category - 1, vlen - 1, vlen - 1)
                    ReDim pbuf(category - 1, vlen - 1, vlen - 1)
                    ReDim ndata(category - 1, vlen - 1, vlen - 1)

                    For i = 0 To category - 1
                        For j = 0 To vlen - 1
                            For k = 0 To vlen - 1
                                'x, yへデータを格納する
                                ReDim x(gs_recnumber(i * vlen) - 1)
                                ReDim y(gs_recnumber(i * vlen) - 1)
                                ReDim rank1(gs_recnumber(i * vlen) - 1)
                                ReDim rank2(gs_recnumber(i * vlen) - 1)

                                '件数カウント用変数を初期化
                                n = 0

                                ' Every record is converted with CDbl with no blank check. A value
                                ' that cannot be converted raises an error that jumps to
                                ' ErrorHandle through On Error.
                                For m = 0 To gs_recnumber(i * vlen) - 1
                                    x(n) = CDbl(gs_data(m, i * vlen + j))
                                    y(n) = CDbl(gs_data(m, i * vlen + k))
                                    n = n + 1
                                Next m

                                'メモリ節約のため、順位付けはxからyまで別々に行う
                                '順位付け
                                errcode = stat_rank(n, x, rank1, tie)
                                If errcode >= 1 Then GoTo ErrorHandle

                                errcode = stat_rank(n, y, rank2, tie)
                                If errcode >= 1 Then GoTo ErrorHandle

                                '初期化
                                xave = 0 : xave2 = 0 : yave = 0 : yave2 = 0 : xyave = 0
                                '平均を求める
                                For m = 0 To n - 1
                                    xave = xave + rank1(m)
                                    yave = yave + rank2(m)
                                    xave2 = xave2 + rank1(m) ^ 2
                                    yave2 = yave2 + rank2(m) ^ 2
                                    xyave = xyave + rank1(m) * rank2(m)
                                Next m

                                xave = xave / n
                                yave = yave / n
                                xave2 = xave2 / n - xave ^ 2
                                yave2 = yave2 / n - yave ^ 2
                                xyave = xyave / n - xave * yave
                                resbuf = xyave / (xave2 * yave2) ^ 0.5
                                tbuf = Math.Abs(resbuf) * (n - 2) ^ 0.5 / (1 - resbuf ^ 2) ^ 0.5

                                rbuf(i, j, k) = resbuf
                                If n > 2 Then
                                    pbuf(i, j, k) = pt_dist(n - 2, tbuf)
                                Else
                                    pbuf(i, j, k) = -9.99999999E+99
                                End If
                                ndata(i, j, k) = n
                            Next k
                        Next j
                    Next i

                End If

                ' Each group takes 3 blocks (r, p, counts) in pairwise mode or 2 blocks otherwise.
                ' Each block is a header row plus vlen rows. For example, vlen = 3 and category =
                ' 2 gives 3 * 4 * 2 = 24 rows.
                If chkCorrel2.Checked = True Then
                    g_resgridrow = 3 * (vlen + 1) * category
                Else
                    g_resgridrow = 2 * (vlen + 1) * category
                End If
                g_resgridcol = vlen
                g_resgridcaption = "順位相関係数"
                ' ReDim bounds are inclusive, so rows 0..g_resgridrow and columns 0..vlen exist.
                ' Row 0 holds the column headers and column 0 holds the row labels.
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                If chkCorrel2.Checked = True Then
                    For j = 0 To vlen - 1
                        g_resgriddata(0, j + 1) = gs_orgname(j + 1)
                    Next j
                    For i = 0 To category - 1
                        ' Group i's r block starts at row 3 * i * (vlen + 1) + 1. With vlen = 3,
                        ' group 0 uses header row 1 and data rows 2-4, its p block starts at 5,
                        ' its count block at 9, and group 1 starts at 13.
                        g_resgriddata(3 * i * (vlen + 1) + 1, 0) = "相関係数　群 " & gs_catname1(i)
                        For j = 0 To vlen - 1
                            g_resgriddata(3 * i * (vlen + 1) + j + 2, 0) = gs_orgname(j + 1)
                        Next j
                        ' Plain mode shows raw r with 1 on the diagonal. Asterisk mode shows r to
                        ' 3 decimals followed by the ptoasta mark for the adjusted p, with the
                        ' diagonal left blank.
                        If chkAsta.Checked = False Then
                            For j = 0 To vlen - 1
                                For k = 0 To vlen - 1
                                    If j = k Then
                                        g_resgriddata(3 * i * (vlen + 1) + j + 2, k + 1) = Format(1, "")
                                    Else
                                        g_resgriddata(3 * i * (vlen + 1) + j + 2, k + 1) = Format(rbuf(i, j, k), "")
                                    End If
                                Next k
                            Next j
                        Else
                            ' tbuf is reused here as the p multiplier: 1 for one-sided, 2 for
                            ' two-sided. This matches the doubling used in the text output.
                            If gs_signif = 1 Then
                                tbuf = 1
                            Else
                                tbuf = 2
                            End If
                            For j = 0 To vlen - 1
                                For k = 0 To vlen - 1
                                    If j = k Then
                                        g_resgriddata(3 * i * (vlen + 1) + j + 2, k + 1) = ""
                                    Else
                                        g_resgriddata(3 * i * (vlen + 1) + j + 2, k + 1) = Format(rbuf(i, j, k), "0.000") & ptoasta(0, tbuf * pbuf(i, j, k))
                                    End If
                                Next k
                            Next j
                        End If
                        If gs_signif = 1 Then
                            tbuf = 1
                            g_resgriddata((3 * i + 1) * (vlen + 1) + 1, 0) = "片側確率　群 " & gs_catname1(i)
                        Else
                            tbuf = 2
                            g_resgriddata((3 * i + 1) * (vlen + 1) + 1, 0) = "両側確率　群 " & gs_catname1(i)
                        End If
                        For j = 0 To vlen - 1
                            g_resgriddata((3 * i + 1) * (vlen + 1) + j + 2, 0) = gs_orgname(j + 1)
                        Next j
                        For j = 0 To vlen - 1
                            For k = 0 To vlen - 1
                                If j = k Then
                                    g_resgriddata((3 * i + 1) * (vlen + 1) + j + 2, k + 1) = ""
                                ElseIf pbuf(i, j, k) = -9.99999999E+99 Then
                                    g_resgriddata((3 * i + 1) * (vlen + 1) + j + 2, k + 1) = ""
                                Else
                                    g_resgriddata((3 * i + 1) * (vlen + 1) + j + 2, k + 1) = Format(tbuf * pbuf(i, j, k), "")
                                End If
                            Next k
                        Next j
                        ' Count block: ndata holds the number of complete pairs behind each r,
                        ' including the diagonal cells.
                        g_resgriddata((3 * i + 2) * (vlen + 1) + 1, 0) = "データ数　群 " & gs_catname1(i)
                        For j = 0 To vlen - 1
                            g_resgriddata((3 * i + 2) * (vlen + 1) + j + 2, 0) = gs_orgname(j + 1)
                        Next j
                        For j = 0 To vlen - 1
                            For k = 0 To vlen - 1
                                g_resgriddata((3 * i + 2) * (vlen + 1) + j + 2, k + 1) = Format(ndata(i, j, k), "")
                            Next k
                        Next j
                    Next i
                Else
                    For j = 0 To vlen - 1
                        g_resgriddata(0, j + 1) = gs_orgname(j + 1)
                    Next j
                    For i = 0 To category - 1
                        ' Without pairwise deletion, group i's r block starts at row 2 * i * (vlen
                        ' + 1) + 1 and its p block starts vlen + 1 rows later.
                        g_resgriddata(2 * i * (vlen + 1) + 1, 0) = "相関係数　群 " & gs_catname1(i)
                        ' All pairs in a group share the same records, so one N taken from
                        ' ndata(i, 0, 0) is shown beside the header.
                        g_resgriddata(2 * i * (vlen + 1) + 1, 1) = "N=" & ndata(i, 0, 0)
                        For j = 0 To vlen - 1
                            g_resgriddata(2 * i * (vlen + 1) + j + 2, 0) = gs_orgname(j + 1)
                        Next j
                        If chkAsta.Checked = False Then
                            For j = 0 To vlen - 1
                                For k = 0 To vlen - 1
                                    If j = k Then
                                        g_resgriddata(2 * i * (vlen + 1) + j + 2, k + 1) = Format(1, "")
                                    Else
                                        g_resgriddata(2 * i * (vlen + 1) + j + 2, k + 1) = Format(rbuf(i, j, k), "")
                                    End If
                                Next k
                            Next j
                        Else
                            If gs_signif = 1 Then
                                tbuf = 1
                            Else
                                tbuf = 2
                            End If
                            For j = 0 To vlen - 1
                                For k = 0 To vlen - 1
                                    If j = k Then
                                        g_resgriddata(2 * i * (vlen + 1) + j + 2, k + 1) = ""
                                    Else
                                        g_resgriddata(2 * i * (vlen + 1) + j + 2, k + 1) = Format(rbuf(i, j, k), "0.000") & ptoasta(0, tbuf * pbuf(i, j, k))
                                    End If
                                Next k
                            Next j
                        End If
                        If gs_signif = 1 Then
                            tbuf = 1
                            g_resgriddata((2 * i + 1) * (vlen + 1) + 1, 0) = "片側確率　群 " & gs_catname1(i)
                        Else
                            tbuf = 2
                            g_resgriddata((2 * i + 1) * (vlen + 1) + 1, 0) = "両側確率　群 " & gs_catname1(i)
                        End If
                        For j = 0 To vlen - 1
                            g_resgriddata((2 * i + 1) * (vlen + 1) + j + 2, 0) = gs_orgname(j + 1)
                        Next j
                        For j = 0 To vlen - 1
                            For k = 0 To vlen - 1
                                If j = k Then
                                    g_resgriddata((2 * i + 1) * (vlen + 1) + j + 2, k + 1) = ""
                                Else
                                    g_resgriddata((2 * i + 1) * (vlen + 1) + j + 2, k + 1) = Format(tbuf * pbuf(i, j, k), "")
                                End If
                            Next k
                        Next j
                    Next i
                End If

                ' The previous grid window is replaced. g_resgrid* are filled before the new form
                ' is created, and set_format is applied to it afterwards.
                If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
                g_frmResultGrid = New frmResultGrid
                If chkCorrel2.Checked = True Then
                    For i = 0 To category - 1
                        ' Formats only the data cells of each r block ("0.000") and p block
                        ' ("0.0000"). For vlen = 3, group 0 uses rows 2-4 and 6-8, while the count
                        ' rows in pairwise mode keep the default format.
                        g_frmResultGrid.set_format(3 * i * (vlen + 1) + 2, 1, (3 * i + 1) * (vlen + 1), g_resgridcol, "0.000")
                        g_frmResultGrid.set_format((3 * i + 1) * (vlen + 1) + 2, 1, (3 * i + 2) * (vlen + 1), g_resgridcol, "0.0000")
                    Next i
                Else
                    For i = 0 To category - 1
                        g_frmResultGrid.set_format(2 * i * (vlen + 1) + 2, 1, (2 * i + 1) * (vlen + 1), g_resgridcol, "0.000")
                        g_frmResultGrid.set_format((2 * i + 1) * (vlen + 1) + 2, 1, (2 * i + 2) * (vlen + 1), g_resgridcol, "0.0000")
                    Next i
                End If
            End If
        Else
            ' Column mode: at least two variables are needed.
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandle
            End If
            If gs_pvarnumber = 2 Then
                ' Exactly two variables: stat_rcorrel and stat_pcorrel fill gs_correl and
                ' gs_pcorrel. Element (0, 1) is read as the pair's r and one-sided p.
                errcode = stat_makedata(4)
                If errcode = 1 Then GoTo ErrorHandle

                errcode = stat_rcorrel()
                If errcode = 1 Then GoTo ErrorHandle
                errcode = stat_pcorrel()
                If errcode = 1 Then GoTo ErrorHandle
                Dim cnt As Integer
                Dim rr, tt, tp As Double
                Dim fis1, fis2 As Double
                Dim rin1, rin2 As Double
                cnt = gs_recnumber(0)
                rr = gs_correl(0, 1)
                ' The t shown here keeps the sign of r, unlike the matrix code, which uses |r|.
                tt = rr * (cnt - 2) ^ 0.5 / (1 - rr ^ 2) ^ 0.5
                tp = gs_pcorrel(0, 1)
                ' The Fisher-z confidence interval shifts z(r) by vnorm_dist(α/2) / sqrt(n - 3)
                ' each way and maps both ends back with fisherinv. It needs n > 3, so with 3 or
                ' fewer records no interval is computed or printed.
                If cnt > 3 Then
                    fis1 = fisher(rr) - vnorm_dist(gs_sigvalue / 2) / (cnt - 3.0#) ^ 0.5
                    fis2 = fisher(rr) + vnorm_dist(gs_sigvalue / 2) / (cnt - 3.0#) ^ 0.5
                    rin1 = fisherinv(fis1)
                    rin2 = fisherinv(fis2)
                End If

                '結果を出力
                buffer = "順位相関係数結果"
                resprint(buffer)
                buffer = ""
                resprint(buffer)
                buffer = "変数１　　　　　" & gs_varname(0)
                resprint(buffer)
                buffer = "変数２　　　　　" & gs_varname(1)
                resprint(buffer)
                buffer = "データ数　　　　" & Format(cnt, "")
                resprint(buffer)
                buffer = ""
                resprint(buffer)
                buffer = "順位相関係数　　" & Format(rr, "0.000")
                resprint(buffer)

                ' Strict |r| < 1 is required, since r = ±1 would make t infinite. The sentinel p
                ' also suppresses the test.
                If Math.Abs(rr) < 1 And tp <> -9.99999999E+99 Then
                    buffer = "ｔ統計値　　　　" & Format(tt, "0.0000")
                    resprint(buffer)

                    If gs_signif = 1 Then
                        buffer = "片側確率Ｐ　　　" & Format(tp, "0.0000")
                        resprint(buffer)
                    Else
                        ' Two-sided p is the doubled one-sided value. It is not capped here, so it
                        ' can exceed 1 when printed.
                        tp = 2 * tp
                        buffer = "両側確率Ｐ　　　" & Format(tp, "0.0000")
                        resprint(buffer)
                    End If

                    buffer = "有意水準α　　　" & Format(gs_sigvalue, "")
                    resprint(buffer)
                    If tp < gs_sigvalue Then
                        buffer = "Ｐ＜αより、順位相関係数は 0 と比較して差があるといえる。"
                        resprint(buffer)
                    Else
                        buffer = "Ｐ≧αより、順位相関係数は 0 と比較して差があるといえない。"
                        resprint(buffer)
                    End If
                Else
                    buffer = "検定は実行できません。"
                    resprint(buffer)
                End If

                If cnt > 3 Then
                    buffer = ""
                    resprint(buffer)
                    ' The interval's level follows α. For example, α = 0.05 is printed as 95.0%.
                    buffer = "順位相関係数の" & Format((1 - gs_sigvalue) * 100, "0.0") & "%信頼区間"
                    resprint(buffer)
                    buffer = "　" & Format(rin1, "0.000") & " <= r0 <= " & Format(rin2, "0.000")
                    resprint(buffer)
                End If

                g_restextcaption = "順位相関係数"
                If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
                g_frmResultText = New frmResultText
            ElseIf gs_pvarnumber > 2 Then
                ' flags holds the pairwise record counts for the data-count block in this mode.
                ReDim flags(0, 0)
                If chkCorrel2.Checked = True Then
                    ' The global result matrices are resized before stat_makedata and filled here
                    ' directly, in place of stat_rcorrel and stat_pcorrel, so the grid code below
                    ' can read them the same way in both branches.
                    ReDim gs_correl(gs_varnumber - 1, gs_varnumber - 1)
                    ReDim gs_pcorrel(gs_varnumber - 1, gs_varnumber - 1)
                    ReDim flags(gs_varnumber - 1, gs_varnumber - 1)

                    errcode = stat_makedata(100)
                    If errcode = 1 Then GoTo ErrorHandle

                    'x, yへデータを格納する
                    ReDim x(gs_recnumber(0) - 1)
                    ReDim y(gs_recnumber(0) - 1)
                    ReDim rank1(gs_recnumber(0) - 1)
                    ReDim rank2(gs_recnumber(0) - 1)

                    For i = 0 To gs_varnumber - 1
                        For j = 0 To gs_varnumber - 1
                            '件数カウント用変数を初期化
                            k = 0
                            For m = 0 To gs_recnumber(0) - 1
                                If gs_data(m, i) <> "" And gs_data(m, j) <> "" Then
                                    x(k) = CDbl(gs_data(m, i))
                                    y(k) = CDbl(gs_data(m, j))
                                    k = k + 1
                                End If
                            Next m

                            'メモリ節約のため、順位付けはxからyまで別々に行う
                            '順位付け
                            errcode = stat_rank(k, x, rank1, tie)
                            If errcode >= 1 Then GoTo ErrorHandle
                            errcode = stat_rank(k, y, rank2, tie)
                            If errcode >= 1 Then GoTo ErrorHandle

                            xave = 0 : xave2 = 0 : yave = 0 : yave2 = 0 : xyave = 0
                            '平均を求める
                            For m = 0 To k - 1
                                xave = xave + rank1(m)
                                yave = yave + rank2(m)
                                xave2 = xave2 + rank1(m) ^ 2
                                yave2 = yave2 + rank2(m) ^ 2
                                xyave = xyave + rank1(m) * rank2(m)
                            Next m

                            xave = xave / k
                            yave = yave / k
                            xave2 = xave2 / k - xave ^ 2
                            yave2 = yave2 / k - yave ^ 2
                            xyave = xyave / k - xave * yave
                            resbuf = xyave / (xave2 * yave2) ^ 0.5
                            ' The same rank-moment formula as in grouped mode, computed for every
                            ' ordered pair including i = j, so the matrix is filled in full.
                            tbuf = Math.Abs(resbuf) * (k - 2) ^ 0.5 / (1 - resbuf ^ 2) ^ 0.5
                            gs_correl(i, j) = resbuf

                            ' Fewer than three complete pairs gives the untestable marker instead
                            ' of a p value.
                            If k > 2 Then
                                gs_pcorrel(i, j) = pt_dist(k - 2, tbuf)
                            Else
                                gs_pcorrel(i, j) = -9.99999999E+99
                            End If

                            flags(i, j) = k
                        Next j
                    Next i
                Else
                    ' Without pairwise deletion, the shared helpers compute the whole gs_correl
                    ' and gs_pcorrel matrices from one prepared data set.
                    errcode = stat_makedata(4)
                    If errcode = 1 Then GoTo ErrorHandle

                    errcode = stat_rcorrel()
                    If errcode = 1 Then GoTo ErrorHandle
                    errcode = stat_pcorrel()
                    If errcode = 1 Then GoTo ErrorHandle
                End If

                If chkCorrel2.Checked = True Then
                    ' Blocks of gs_varnumber + 1 rows each: r and p, plus counts when chkCorrel2
                    ' is checked. For example, 4 variables give 15 or 10 rows.
                    g_resgridrow = 3 * (gs_varnumber + 1)
                Else
                    g_resgridrow = 2 * (gs_varnumber + 1)
                End If
                g_resgridcol = gs_varnumber
                g_resgridcaption = "順位相関係数"
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                For j = 1 To gs_varnumber
                    g_resgriddata(0, j) = gs_varname(j - 1)
                Next j

                g_resgriddata(1, 0) = "順位相関係数"
                If chkCorrel2.Checked = False Then
                    ' The common N is shown only when every pair uses the same records; in
                    ' pairwise mode the counts appear in their own block instead.
                    g_resgriddata(1, 1) = "N=" & Format(gs_recnumber(0), "")
                End If

                For i = 1 To gs_varnumber
                    g_resgriddata(i + 1, 0) = gs_varname(i - 1)
                Next i

                If chkAsta.Checked = False Then
                    For i = 1 To gs_varnumber
                        For j = 1 To gs_varnumber
                            g_resgriddata(i + 1, j) = Format(gs_correl(i - 1, j - 1), "")
                        Next j
                    Next i
                Else
                    If gs_signif = 1 Then
                        tbuf = 1
                    Else
                        tbuf = 2
                    End If
                    For i = 1 To gs_varnumber
                        For j = 1 To gs_varnumber
                            If i <> j Then
                                ' Asterisk mode appends the significance mark for the one- or
                                ' two-sided p, and the diagonal is left blank.
                                g_resgriddata(i + 1, j) = Format(gs_correl(i - 1, j - 1), "0.000") & ptoasta(0, tbuf * gs_pcorrel(i - 1, j - 1))
                            Else
                                g_resgriddata(i + 1, j) = ""
                            End If
                        Next j
                    Next i
                End If

                If gs_signif = 1 Then
                    tbuf = 1
                    g_resgriddata(gs_varnumber + 1 + 1, 0) = "片側確率"
                Else
                    tbuf = 2
                    g_resgriddata(gs_varnumber + 1 + 1, 0) = "両側確率"
                End If
                For i = 1 To gs_varnumber
                    g_resgriddata(i + (gs_varnumber + 1) + 1, 0) = gs_varname(i - 1)
                Next i

                For i = 1 To gs_varnumber
                    For j = 1 To gs_varnumber
                        If i = j Then
                            g_resgriddata(i + (gs_varnumber + 1) + 1, j) = ""
                        Else
                            ' The untestable marker is shown as an empty cell instead of a scaled
                            ' sentinel value.
                            If gs_pcorrel(i - 1, j - 1) = -9.99999999E+99 Then
                                g_resgriddata(i + (gs_varnumber + 1) + 1, j) = ""
                            Else
                                g_resgriddata(i + (gs_varnumber + 1) + 1, j) = Format(tbuf * gs_pcorrel(i - 1, j - 1), "")
                            End If
                        End If
                    Next j
                Next i
                ' The count block starts at row 2 * (gs_varnumber + 1) + 1 and copies the
                ' complete-pair counts from flags.
                If chkCorrel2.Checked = True Then
                    g_resgriddata(2 * (gs_varnumber + 1) + 1, 0) = "データ数"
                    For i = 1 To gs_varnumber
                        g_resgriddata(i + 2 * (gs_varnumber + 1) + 1, 0) = gs_varname(i - 1)
                    Next i
                    For i = 1 To gs_varnumber
                        For j = 1 To gs_varnumber
                            g_resgriddata(i + 2 * (gs_varnumber + 1) + 1, j) = Format(flags(i - 1, j - 1), "")
                        Next j
                    Next i
                End If
                If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
                g_frmResultGrid = New frmResultGrid
                ' Number formats cover only the r rows (2..n+1) and the p rows (n+3..2n+2); the
                ' count rows are left unformatted.
                g_frmResultGrid.set_format(2, 1, gs_varnumber + 1, g_resgridcol, "0.000")
                g_frmResultGrid.set_format(gs_varnumber + 1 + 2, 1, 2 * (gs_varnumber + 1), g_resgridcol, "0.0000")
            End If
        End If

        Exit Sub
' Reached both by explicit jumps and by On Error. It shows g_message and returns without building
' any result window.
ErrorHandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
