' Runs structural-break tests on a time-series regression. cmdBEdit_Click must run first: it opens
' a grid of ones where the user picks which regressors, and the intercept, get a break term.
' cmdBreak_Click reads that grid back and, for each candidate break record, adds step-dummy
' interaction columns to the shared ts_ globals. It re-estimates with set_tsregvar, forms a Wald F
' statistic for all break coefficients being zero, and then restores the globals. A blank break
' label scans the middle records as a QLR test, graphed against critical values from get_fmax,
' while a label gives a single Chow test. Option Compare Text makes the match of txtBLabel against
' record names ignore case.
Option Compare Text

Partial Public Class frmETSeries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the default break grid. Row 0 holds the regressor names from ts_varname(1) onward
    ''' plus an intercept column, and row 1 holds 1 in every column, so every term gets a break term
    ''' unless the user edits it. It needs set_tsdata to succeed and both a variable and a lag
    ''' selection.
    ''' </summary>
    Private Sub cmdBEdit_Click(sender As Object, e As System.EventArgs) Handles cmdBEdit.Click

        On Error GoTo ErrorHandler

        ' This generic message stays in place unless a later check replaces it, so a set_tsdata
        ' failure shows this one.
        g_message = "処理できません。"

        Dim k, i As Integer

        k = set_tsdata()
        If k = 1 Then
            GoTo ErrorHandler
        End If

        If gs_varnumber = 0 Then
            g_message = "変数選択を行って下さい。"
            GoTo ErrorHandler
        End If

        If ts_varnumber = 0 Then
            g_message = "変数ラグ選択を行って下さい。"
            GoTo ErrorHandler
        End If

        g_resgridrow = 1
        ' There are ts_varnumber-1 names plus one intercept column, giving ts_varnumber columns,
        ' and column 0 is kept for the row label.
        g_resgridcol = ts_varnumber

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(1, 0) = "交差項"

        ' ts_varname(0) is skipped. cmdBreak reads grid column index i as variable i+1 and its
        ' last column as the intercept, so this order must stay in step with that reading.
        For i = 0 To ts_varnumber - 2

            g_resgriddata(0, i + 1) = ts_varname(i + 1)
            g_resgriddata(1, i + 1) = 1

        Next

        g_resgriddata(0, ts_varnumber) = "切片"
        g_resgriddata(1, ts_varnumber) = 1

        g_resgridautodecimal = False
        g_resgridcaption = "ブレイク編集"

        ' Only one grid form is kept, and the new one is given nothing directly, so the g_resgrid
        ' globals must be set before it is created.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        Exit Sub

ErrorHandler:

        MsgBox(g_message, MsgBoxStyle.Exclamation, Nothing)

    End Sub

    ''' <summary>
    ''' Reads the break selection, then fits the augmented regression for each candidate break index
    ''' m from b_start to b_end. It stores each F statistic in yi(m) and tracks the largest in ymax
    ''' and jmax. The grid form from cmdBEdit_Click must still be open.
    ''' </summary>
    Private Sub cmdBreak_Click(sender As Object, e As System.EventArgs) Handles cmdBreak.Click

        On Error GoTo ErrorHandler

        g_message = "ブレイクテストに問題があります。"

        Dim k, i, j, m As Integer

        k = set_tsdata()
        If k = 1 Then
            GoTo ErrorHandler
        End If

        If gs_varnumber = 0 Then
            g_message = "変数選択を行って下さい。"
            GoTo ErrorHandler
        End If

        If ts_varnumber = 0 Then
            g_message = "変数ラグ選択を行って下さい。"
            GoTo ErrorHandler
        End If

        If IsNothing(g_frmResultGrid) Then
            g_message = "ブレイクテストの設定グリッドが開いていないので読み込めません。"
            GoTo ErrorHandler
        End If

        Dim n, n1s, n1e As Integer

        n1s = 1
        ' Each grid column is one break candidate, and the last column is the intercept.
        n1e = g_frmResultGrid.grdData.ColumnCount

        Dim n1 As Integer
        ' br_no(k) is the ts_data column multiplied by the dummy for the k-th chosen break term.
        ' Its 0 entry for the intercept is never used as a column, because the name br切片 routes
        ' that term to the dummy alone.
        Dim br_no(n1e - 1) As Integer

        Dim s As Integer
        Dim s2 As Integer

        ' nt holds the augmented column names: the original ts_varnumber names, then one name for
        ' each of the n1 selected break terms. It is sized for the case where every grid column is
        ' chosen.
        Dim nt(ts_varnumber + n1e - 1) As String
        n1 = 0
        For i = 0 To ts_varnumber - 1
            nt(i) = ts_varname(i)
        Next
        For i = 0 To n1e - 1
            ' Example: with y,x1,x2 (ts_varnumber 3) and three grid columns where x1 and the
            ' intercept hold 1, nt becomes y,x1,x2,brx1,br切片, br_no becomes 1,0, and n is 5.
            If g_frmResultGrid.grdData(i, 0).Value = "1" Then
                If i = n1e - 1 Then
                    nt(ts_varnumber + n1) = "br切片"
                    br_no(n1) = 0
                Else
                    nt(ts_varnumber + n1) = "br" & ts_varname(i + 1)
                    br_no(n1) = i + 1
                End If
                n1 = n1 + 1
            End If
        Next

        n = ts_varnumber + n1

        Dim b_start, b_end As Integer

        ' A blank label scans from 15% to 85% of the records, and the Integer assignment rounds
        ' half to even. So 100 records give 15 to 85, and 50 records give 8 (7.5) to 42 (42.5).
        If txtBLabel.Text = "" Then
            b_start = ts_recnumber * 0.15
            b_end = ts_recnumber * 0.85
        Else
            ' Otherwise the first record whose name matches the label is the single break. b_start
            ' then equals b_end, which selects the Chow output and skips the graph.
            b_start = -1
            For i = 0 To ts_recnumber - 1
                If ts_recname(i) = txtBLabel.Text Then
                    b_start = i
                    Exit For
                End If
            Next
            If b_start < 0 Then
                g_message = "ブレイクラベルの設定に問題があります。"
                GoTo ErrorHandler
            End If
            b_end = b_start
        End If

        Dim yi(ts_recnumber - 1) As Double
        Dim dyi(ts_recnumber - 1) As Double
        Dim ymax As Double
        Dim jmax As Integer

        ' -1 marks records that were never tested, and the graph shows those rows blank.
        For j = 1 To ts_recnumber
            yi(j - 1) = -1.0#
        Next

        ' Because ymax starts at 0, jmax keeps its default 0 unless some statistic is positive.
        ymax = 0.0#

        Dim ts_data_temp(,) As Double
        Dim sigma(,) As Double
        Dim ts_varhatrest(,) As Double
        Dim ts_invrest(,) As Double
        Dim n0, k1, k2 As Integer

        For m = b_start To b_end

            ' Step dummy: 0 before record m and 1 from m on, e.g. m=3 gives 0,0,0,1,1,...
            For j = 0 To ts_recnumber - 1

                If j < m Then
                    dyi(j) = 0
                Else
                    dyi(j) = 1.0#
                End If

            Next

            ReDim ts_data_temp(ts_recnumber - 1, n - 1)

            ' The original columns are copied first. Each break column is then the dummy itself
            ' for the intercept, or the chosen variable times the dummy.
            For j = 1 To ts_recnumber

                For i = 1 To ts_varnumber

                    ts_data_temp(j - 1, i - 1) = ts_data(j - 1, i - 1)

                Next

                For i = 1 To n1

                    If nt(ts_varnumber + i - 1) = "br切片" Then
                        ts_data_temp(j - 1, ts_varnumber + i - 1) = dyi(j - 1)
                    Else
                        ts_data_temp(j - 1, ts_varnumber + i - 1) = ts_data(j - 1, br_no(i - 1)) * dyi(j - 1)
                    End If

                Next

            Next

            ' There is one restriction per break term: row j of R has a single 1 at column
            ' ts_varnumber+j-1 and r is 0, so the hypothesis is that every break coefficient is
            ' zero. For the example, R is 2 by 5 with ones at columns 3 and 4.
            gs_nqrest = n1
            ReDim gs_restvec(gs_nqrest - 1)
            ReDim gs_restmat(gs_nqrest - 1, n - 1)

            For j = 1 To gs_nqrest

                For i = 1 To n

                    gs_restmat(j - 1, i - 1) = 0.0#

                Next

            Next

            For j = 1 To gs_nqrest

                gs_restmat(j - 1, ts_varnumber + j - 1) = 1.0#
                gs_restvec(j - 1) = 0

            Next

            ' The shared ts_ globals are switched to the augmented regression so set_tsregvar
            ' estimates it. n0 keeps the original count for the restore at the end of the loop.
            n0 = ts_varnumber
            ts_varnumber = n

            ReDim ts_varname(ts_varnumber - 1)
            ReDim ts_data(ts_recnumber - 1, ts_varnumber)

            For i = 0 To ts_varnumber - 1
                ts_varname(i) = nt(i)
            Next

            For j = 0 To ts_recnumber - 1
                For i = 0 To ts_varnumber - 1
                    ts_data(j, i) = ts_data_temp(j, i)
                Next
            Next

            ' A result of 1 counts as failure. ts_bparam and the sigma matrices are read right
            ' after this call, so it has to run before them.
            k = set_tsregvar()

            If k = 1 Then
                GoTo ErrorHandler
            End If

            ReDim sigma(ts_varnumber - 1, ts_varnumber - 1)

            ' HAC selects ts_zzsigma, otherwise ts_tzsigma. The same checkbox later picks the
            ' distribution and degrees of freedom for the p-value.
            If chkHAC.Checked Then
                For i = 0 To ts_varnumber - 1
                    For k1 = 0 To ts_varnumber - 1
                        sigma(i, k1) = ts_zzsigma(i, k1)
                    Next
                Next
            Else
                For i = 0 To ts_varnumber - 1
                    For k1 = 0 To ts_varnumber - 1
                        sigma(i, k1) = ts_tzsigma(i, k1)
                    Next
                Next
            End If

            ReDim ts_varhatrest(gs_nqrest - 1, gs_nqrest - 1)
            ReDim ts_invrest(gs_nqrest - 1, gs_nqrest - 1)

            ' This builds R·Σ·R', the q by q covariance of the restricted combinations. Since each
            ' R row has a single 1, entry (j,i) reduces to the sigma entry at the two break
            ' columns.
            For j = 1 To gs_nqrest

                For i = 1 To gs_nqrest

                    ts_varhatrest(j - 1, i - 1) = 0

                    For k1 = 1 To ts_varnumber

                        For k2 = 1 To ts_varnumber

                            ts_varhatrest(j - 1, i - 1) = ts_varhatrest(j - 1, i - 1) + gs_restmat(j - 1, k1 - 1) * sigma(k1 - 1, k2 - 1) * gs_restmat(i - 1, k2 - 1)

                        Next

                    Next

                Next

            Next

            ' Here a return of 0 from mat_inv counts as failure, unlike set_tsdata and
            ' set_tsregvar, where 1 means failure.
            k = Mutil.mat_inv(ts_varhatrest, gs_nqrest, ts_invrest)

            If k = 0 Then
                GoTo ErrorHandler
            End If

            ' restb = R·b - r, which here is just the estimated break coefficients.
            Dim restb(gs_nqrest - 1) As Double

            For i = 1 To gs_nqrest

                restb(i - 1) = 0.0#

                For k1 = 1 To ts_varnumber

                    restb(i - 1) = restb(i - 1) + gs_restmat(i - 1, k1 - 1) * ts_bparam(k1 - 1)

                Next

                restb(i - 1) = restb(i - 1) - gs_restvec(i - 1)

            Next

            ' The Wald form (Rb-r)'(RΣR')⁻¹(Rb-r), divided by the number of restrictions s, gives
            ' the F statistic.
            yi(m) = 0.0#
            For j = 1 To gs_nqrest

                For i = 1 To gs_nqrest

                    yi(m) = yi(m) + restb(j - 1) * ts_invrest(j - 1, i - 1) * restb(i - 1)

                Next

            Next

            If chkHAC.Checked Then
                s = gs_nqrest
                yi(m) = yi(m) / s
            Else
                s = gs_nqrest
                ' ts_varnumber is still n here, so 100 records and n 5 give s2 = 95. s2 keeps the
                ' value from the last m tested and feeds the Chow p-value.
                s2 = ts_recnumber - (ts_varnumber - 1) - 1
                yi(m) = yi(m) / s
            End If

            If yi(m) > ymax Then
                ymax = yi(m)
                jmax = m
            End If

            ' The first n0 columns of ts_data and ts_varname are the originals, so trimming the
            ' last dimension with ReDim Preserve restores the pre-test data for the next m and for
            ' later handlers.
            ts_varnumber = n0

            ReDim Preserve ts_varname(ts_varnumber - 1)
            ReDim Preserve ts_data(ts_recnumber - 1, ts_varnumber - 1)

        Next

        'ブレークポイントが１わりならば、グラフは書かない。

        If b_start <> b_end Then

            ' The graph is drawn only for a scan, with one row per record and columns for the
            ' label, the F value and the 5% and 1% critical values.
            g_resgraphcaption = "折れ線グラフ"

            g_graphtype = 7

            g_resgraphrow = ts_recnumber
            g_resgraphcol = 3

            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

            g_resgraphdata(0, 1) = "F値"
            g_resgraphdata(0, 2) = "5%臨界F値"
            g_resgraphdata(0, 3) = "1%臨界F値"

            Dim is_mfirst, is_mdev As Integer

            is_mfirst = Val(txtMFirst.Text)

            is_mdev = Val(txtMDev.Text)

            For j = 1 To g_resgraphrow

                ' AndAlso short-circuits, so the Mod runs only when is_mdev is not 0. A blank or
                ' zero txtMDev makes is_mdev 0, and no row gets a label. With first
                ' 1 and step 4, rows 1, 5, 9, ... get labels.
                If is_mdev <> 0 AndAlso j - is_mfirst >= 0 AndAlso (j - is_mfirst) Mod is_mdev = 0 Then
                    g_resgraphdata(j, 0) = ts_recname(j - 1)
                End If

            Next

            ' yi is indexed from 0 by record, while graph rows start at 1 because row 0 holds the
            ' headers.
            For j = 0 To g_resgraphrow - 1

                If yi(j) = -1.0# Then
                    g_resgraphdata(j + 1, 1) = ""
                Else
                    g_resgraphdata(j + 1, 1) = yi(j)
                End If

                ' Critical values depend only on the number of restrictions, so every row gets the
                ' same two values.
                g_resgraphdata(j + 1, 2) = get_fmax(gs_nqrest, 1)
                g_resgraphdata(j + 1, 3) = get_fmax(gs_nqrest, 2)

            Next

            If Not IsNothing(g_frmResultGraph) Then
                g_frmResultGraph.Dispose()
            End If

            g_frmResultGraph = New frmResultGraph
            g_frmResultGraph.graph_point = 0
            g_frmResultGraph.pctGraph.Refresh()

        End If

        resprint("結合仮説の検定（係数は変数名で表します）")
        resprint("")
        resprint("結合係数")

        Dim a1, a2 As String

        a1 = ""
        ' Builds one "combination=value" term per restriction from nt, e.g. brx1=0,br切片=0 for the
        ' example. Column 0 of R is printed last as the intercept, and a leading + is removed.
        For j = 1 To gs_nqrest

            a2 = ""
            For i = 2 To n

                ' A coefficient of 1 prints as a bare name, other positives as +factor*name, and
                ' negatives carry their own sign. Zeros are left out.
                If gs_restmat(j - 1, i - 1) = 1.0# Then
                    a2 = a2 & "+" & nt(i - 1)
                Else
                    If gs_restmat(j - 1, i - 1) > 0 Then
                        a2 = a2 & "+" & Format(gs_restmat(j - 1, i - 1), "") & _
                        "*" & nt(i - 1)
                    ElseIf gs_restmat(j - 1, i - 1) < 0 Then
                        a2 = a2 & Format(gs_restmat(j - 1, i - 1), "") & _
                        "*" & nt(i - 1)
                    End If
                End If
            Next
            If gs_restmat(j - 1, 0) = 1.0# Then
                a2 = a2 & "+切片"
            Else
                If gs_restmat(j - 1, 0) > 0 Then
                    a2 = a2 & "+" & Format(gs_restmat(j - 1, 0), "") & "*切片"
                ElseIf gs_restmat(j - 1, 0) < 0 Then
                    a2 = a2 & Format(gs_restmat(j - 1, 0), "") & "*切片"
                End If
            End If
            a2 = a2 & "=" & Format(gs_restvec(j - 1), "")

            If SLeft(a2, 1) = "+" Then
                a2 = SRight(a2, Len(a2) - 1)
            End If

            If j < gs_nqrest Then
                a1 = a1 & a2 & ","
            Else
                a1 = a1 & a2
            End If

        Next

        resprint(a1)
        resprint("")

        ' A single break point is reported as a Chow test at ts_recname(jmax).
        If b_start = b_end Then

            resprint("チャウ検定")
            resprint("ブレイク点  " & ts_recname(jmax))

            ' Under HAC, ymax*s is referred to a chi-square with s degrees of freedom and reported
            ' as s, ∞. Otherwise the p-value comes from F(s, s2).
            If chkHAC.Checked Then
                resprint("F検定値　　　　" & Format(ymax, g_dec))
                resprint("自由度　　　　　" & Format(s, "") & " , ∞")
                resprint("確率値　　　　　" & Format(pchi2_dist(s, ymax * s), g_dec))
            Else
                resprint("Ｆ検定値　　　　" & Format(ymax, g_dec))
                resprint("自由度　　　　　" & Format(s, "") & " , " & Format(s2, ""))
                resprint("確率値　　　　　" & Format(pf_dist(s, s2, ymax), g_dec))
            End If

        Else

            ' For a scan, the largest F and its record are shown beside the critical values for
            ' gs_nqrest restrictions, where modes 0, 1 and 2 give the 10%, 5% and 1% rows.
            resprint("QLR（クウォント尤度比統計量）検定")
            resprint("最大ブレイク点  " & ts_recname(jmax))
            resprint("最大F検定値     " & Format(ymax, g_dec))

            resprint("")
            resprint("両端15%カットF臨界値")
            resprint("10%F臨界値      " & Format(get_fmax(gs_nqrest, 0), "0.00"))
            resprint(" 5%F臨界値      " & Format(get_fmax(gs_nqrest, 1), "0.00"))
            resprint(" 1%F臨界値      " & Format(get_fmax(gs_nqrest, 2), "0.00"))

        End If

        If b_start = b_end Then
            g_restextcaption = "チャウテスト（ブレイクの検出）"
        Else
            g_restextcaption = "QLRテスト（ブレイクの自動検出）"
        End If

        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If

        g_frmResultText = New frmResultText

        g_frmResultText.Width = 520
        g_frmResultText.Height = 200

        Exit Sub

ErrorHandler:

        MsgBox(g_message, MsgBoxStyle.Exclamation, Nothing)

    End Sub


    ''' <summary>
    ''' Looks up a critical value by restriction count nq (1 to 20) and mode (0, 1 or 2, printed by
    ''' the caller as 10%, 5% and 1%). For example, get_fmax(2, 1) returns 5.86. Row 0 returns
    ''' -9.99999999E+99 directly, and any index outside the table raises an error that the handler
    ''' turns into the same value.
    ''' </summary>
    Private Function get_fmax(ByVal nq As Integer, ByVal mode As Integer) As Double

        On Error GoTo ErrorHandler

        Dim fact(20, 2) As Double

        fact(0, 0) = -9.99999999E+99
        fact(1, 0) = 7.12
        fact(2, 0) = 5
        fact(3, 0) = 4.09
        fact(4, 0) = 3.59
        fact(5, 0) = 3.26
        fact(6, 0) = 3.02
        fact(7, 0) = 2.84
        fact(8, 0) = 2.69
        fact(9, 0) = 2.58
        fact(10, 0) = 2.48
        fact(11, 0) = 2.4
        fact(12, 0) = 2.33
        fact(13, 0) = 2.27
        fact(14, 0) = 2.21
        fact(15, 0) = 2.16
        fact(16, 0) = 2.12
        fact(17, 0) = 2.08
        fact(18, 0) = 2.05
        fact(19, 0) = 2.01
        fact(20, 0) = 1.99

        fact(0, 1) = -9.99999999E+99
        fact(1, 1) = 8.68
        fact(2, 1) = 5.86
        fact(3, 1) = 4.71
        fact(4, 1) = 4.09
        fact(5, 1) = 3.66
        fact(6, 1) = 3.37
        fact(7, 1) = 3.15
        fact(8, 1) = 2.98
        fact(9, 1) = 2.84
        fact(10, 1) = 2.71
        fact(11, 1) = 2.62
        fact(12, 1) = 2.54
        fact(13, 1) = 2.46
        fact(14, 1) = 2.4
        fact(15, 1) = 2.34
        fact(16, 1) = 2.29
        fact(17, 1) = 2.25
        fact(18, 1) = 2.2
        fact(19, 1) = 2.17
        fact(20, 1) = 2.13

        fact(0, 2) = -9.99999999E+99
        fact(1, 2) = 12.16
        fact(2, 2) = 7.78
        fact(3, 2) = 6.02
        fact(4, 2) = 5.12
        fact(5, 2) = 4.53
        fact(6, 2) = 4.12
        fact(7, 2) = 3.82
        fact(8, 2) = 3.57
        fact(9, 2) = 3.38
        fact(10, 2) = 3.23
        fact(11, 2) = 3.09
        fact(12, 2) = 2.97
        fact(13, 2) = 2.87
        fact(14, 2) = 2.78
        fact(15, 2) = 2.71
        fact(16, 2) = 2.64
        fact(17, 2) = 2.58
        fact(18, 2) = 2.53
        fact(19, 2) = 2.48
        fact(20, 2) = 2.43

        get_fmax = fact(nq, mode)

        Exit Function

ErrorHandler:

        get_fmax = -9.99999999E+99

    End Function

    ''' <summary>
    ''' Prints fixed help text on the Granger, ADF, QLR, HAC and GLS features, then opens a text
    ''' window captioned 解説 and centered in g_frmMDIAnalysis.
    ''' </summary>
    Private Sub cmdExplain_Click(sender As Object, e As System.EventArgs) Handles cmdExplain.Click

        resprint("経済時系列分析の特殊な検定")
        resprint("")
        resprint("注１）Grangerの因果性テスト")
        resprint("自己回帰・分布ラグモデルのある変数Xの影響を調べる。")
        resprint("  y(t)=b(1)y(t-1)+…+b(p)y(t-p)+c(1)x(t-1)+…+c(q)x(t-q)+b(0)+u(t)")
        resprint("上式の c(1)=…=c(q)=0 の結合仮説の検定を行う。")
        resprint("")
        resprint("注２）augmented Dickey-Fuller(ADF)テスト")
        resprint("以下のモデルの確率トレンドを調べる。")
        resprint("　y(t)=[at]+b(1)y(t-1)+b(2)y(t-2)+…+b(p)y(t-p)+b(0)+u(t)")
        resprint("上式を変形して、")
        resprint("　Δy(t)=[at]+cy(t-1)+d(1)Δy(t-1)+…+d(p-1)Δy(t-p+1)+b(0)+u(t)")
        resprint("c<1 を検定（均一分散誤差）する。")
        resprint("臨界t値")
        resprint("定数項のみ　　　　　　　-2.57(10%)  -2.86(5%)  -3.43(1%)")
        resprint("定数項と時間トレンド　　-3.12(10%)  -3.41(5%)  -3.96(1%)")
        resprint("")
        resprint("注３）Quandt Likelihood Ratio (QLR)テスト")
        resprint("時系列にブレイクが起きたかどうかを調べる。")
        resprint("  y(t)=b(1)y(t-1)+…+b(p)y(t-p)+b(0)")
        resprint("      +c(1)D(t)y(t-1)+…+c(p)D(t)y(t-p)+D(t)c(0)+u(t)")
        resprint("  D(t)は設定ブレイク時点以前は0,以後は1の関数")
        resprint("c(1)=…=c(p)=c(0)=0 の結合仮説の検定を行うが、ブレイク時点を動かして、")
        resprint("最大のF値を持つブレイク時点のF値と、臨界F値を比較する。")
        resprint("")
        resprint("注４）HAC(Heteroscedasticity and Autocorrelation Constant)推定量")
        resprint("HAC推定量には、Newey-West推定量を利用しています。")
        resprint("truncation parameter m は空欄の場合、m=0.75*T^(1/3) が使われます。")
        resprint("Newey-West推定量の形から、m=0とm=1 は不均一分散と同等です。")
        resprint("")
        resprint("注５）GLS推定は誤差項のラグをΦの右に入力して実行して下さい。")
        resprint("10000回の繰り返しCochrane-Orcutt法で収束するか否かを調べます。")
        resprint("計算自体はOLS推定です。")

        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        ' The parent size minus the window size, halved, centers the window, and the Double result
        ' is rounded when assigned to Left and Top.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2

    End Sub

End Class
