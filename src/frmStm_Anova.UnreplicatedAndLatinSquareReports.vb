' Builds the result reports for two ANOVA designs from sums of squares already held in the form's
' shared fields (st, sp, sq, se, and si for the Latin square). disp_anova2b handles an
' unreplicated two-way layout, with an optional intraclass-correlation mode chosen by iccmode,
' adiv and mval; disp_latin handles a c×c Latin square. Each function turns the sums into mean
' squares, F ratios and pf_dist p-values, fills the shared g_resgriddata table, writes text lines
' through resprint, and then disposes and recreates the shared grid and text result forms. Each
' returns 0 on success, or 1 with g_message set if a runtime error occurs.
Partial Friend Class frmStm_Anova
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Returns the Integer default 0 on success and 1 only from the error handler, so the caller
	''' can test the result. Rows are blocks (ngrec) and columns are levels (ngvar).
	''' </summary>
	Private Function disp_anova2b() As Integer        '繰り返しのない２元配置分散分析結果表示

        Dim i, j As Integer     '行数・列数
        Dim fa, fb, pa, pb As Double
        Dim iadst, iadse As Integer
        Dim msa, msb, mse As Double
        Dim b, v, m, icc, icby, icbm, icbe, iccl, iccu As Double
        Dim m1 As Double
        Dim f12 As Double
        Dim mf1, mf2 As Double
        Dim icc2, icc2k, icc2l, icc2u, icc2kl, icc2ku As Double
        Dim icc3, icc3k, icc3l, icc3u, icc3kl, icc3ku As Double
        Dim fj, nu As Double
        Dim s As String

        ' Any runtime error jumps to dataerror. A Double division by zero is not one of them: it
        ' yields Infinity or NaN and the report continues with those values.
        On Error GoTo dataerror

        j = ngvar   '列数
        i = ngrec   '行数
        ' The column and error sums are pooled into one within-block sum. Its degrees of freedom
        ' add up the same way: for 5 rows and 3 columns, iadsp = 2 and iadse = 8, and 2 + 8 = 10 =
        ' bxy = 5·(3−1).
        Dim yok0 As Double = sp + se   'ブロック内変動

        iadst = j * i - 1    '自由度
        iadse = (j - 1) * (i - 1)    '自由度
        Dim iadsp As Integer = j - 1
        Dim iadsq As Integer = i - 1
        Dim bxy As Integer = i * (j - 1)

        msa = sp / iadsp
        msb = sq / iadsq
        mse = se / iadse
        Dim mstr As Double = yok0 / bxy

        fa = msa / mse      'F値
        fb = msb / mse      'F値

        ' The block mean square is tested against the pooled within-block variance rather than
        ' mse. This one-way view feeds the single-group ICC table.
        Dim fb0 As Double = msb / mstr   'ブロック間F値

        pa = pf_dist(iadsp, iadse, fa)   '片側確率
        pb = pf_dist(iadsq, iadse, fb)   '片側確率
        Dim pb0 As Double = pf_dist(iadsq, bxy, fb0)   'ブロック間片側確率

        ' With adiv = 1, a one-way ICC is computed from the block and pooled within-block mean
        ' squares. With adiv > 1, the two-way ICC(2,·) and ICC(3,·) forms are used instead.
        If iccmode = 1 Then         'ICC
            If adiv = 1 Then               '１群内データのICC
                icby = msb
                ' This is the same value as mstr: the pooled within-block sum over i·(j−1) degrees
                ' of freedom.
                b = (yok0 / i / (j - 1))

                ' The number of measurements in this formula is mval, not the column count j.
                icc = (icby - b) / (icby + (mval - 1) * b)

                ' Equal to 1 − 1/F. For example, icby = 8 and b = 2 give 0.75.
                v = (icby - b) / icby

                f12 = icby / b
                ' The observed ratio f12 is scaled by vf_dist values at 0.025 and 0.975. Each
                ' result then passes through (x−1)/(x+mval−1) for the single-measure bounds, and
                ' through 1−1/x for the averaged bounds.
                m1 = f12 * vf_dist(i * (j - 1), i - 1, 0.025)
                m = f12 * vf_dist(i * (j - 1), i - 1, 0.975)

                iccu = (m - 1) / (m + (mval - 1))
                iccl = (m1 - 1) / (m1 + (mval - 1))

                mf1 = (m - 1) / m
                mf2 = (m1 - 1) / m1
            Else                                '複数群指定による場合
                ' The two-way ICCs are computed only when mval is 1. Otherwise icc2 through icc3ku
                ' keep their default 0, and the text report prints zeros for them.
                If mval = 1 Then             'データ測定時点数が１の場合
                    icby = msb
                    icbm = msa
                    icbe = mse

                    ' The column mean square (msa) acts as the rater term and is spread over the i
                    ' rows. The error mean square uses adiv as the number of raters.
                    icc2 = (icby - icbe) / (icby + (adiv - 1) * icbe + adiv * (icbm - icbe) / i)
                    icc2k = (icby - icbe) / (icby + (icbm - icbe) / i)

                    fj = icbm / icbe
                    ' nu is an approximate, generally non-integer degrees of freedom built from
                    ' the F ratio of columns to error and from icc2. Int truncates it before it is
                    ' used below, so 7.9 becomes 7.
                    nu = (adiv - 1) * (i - 1) * (adiv * icc2 * fj + i * (1 + (adiv - 1) * icc2) - adiv * icc2) ^ 2 / ((i - 1) * adiv ^ 2 * icc2 ^ 2 * fj ^ 2 + (i * (1 + (adiv - 1) * icc2) - adiv * icc2) ^ 2)

                    m = vf_dist(CInt(Int(nu)), i - 1, 0.025)
                    m1 = vf_dist(i - 1, CInt(Int(nu)), 0.025)

                    icc2u = i * (m * icby - icbe) / (adiv * icbm + (adiv * i - adiv - i) * icbe + i * m * icby)
                    icc2l = i * (icby - m1 * icbe) / (m1 * (adiv * icbm + (adiv * i - adiv - i) * icbe) + i * icby)
                    ' The single-rater bounds are stepped up by k·r/(1+(k−1)r). For example, adiv
                    ' = 3 and r = 0.5 give 1.5/2 = 0.75.
                    icc2ku = adiv * icc2u / (1 + (adiv - 1) * icc2u)
                    icc2kl = adiv * icc2l / (1 + (adiv - 1) * icc2l)

                    ' This form ignores the column mean square entirely and uses only the block
                    ' and error terms.
                    icc3 = (icby - icbe) / (icby + (adiv - 1) * icbe)
                    icc3k = (icby - icbe) / icby

                    f12 = icby / icbe
                    ' m divides f12 by a vf_dist value, while m1 multiplies f12 by one with the
                    ' degrees of freedom swapped. Both use 0.025.
                    m = f12 / vf_dist(i - 1, (i - 1) * (adiv - 1), 0.025)
                    m1 = f12 * vf_dist((i - 1) * (adiv - 1), i - 1, 0.025)

                    icc3u = (m1 - 1) / (m1 + (adiv - 1))
                    icc3l = (m - 1) / (m + (adiv - 1))
                    icc3ku = 1 - 1 / m1
                    icc3kl = 1 - 1 / m
                End If
            End If
        End If

        ' The single-group ICC case shows a three-row table: total, blocks, and pooled error.
        ' Every other case shows the four-row two-way table.
        If iccmode = 1 And adiv = 1 Then
            'グリッドへの表示
            g_resgridrow = 3
            g_resgridcol = 5
            ' ReDim allocates indices 0 to g_resgridrow and 0 to g_resgridcol. Row 0 holds the
            ' column headers, column 0 holds the row labels, and cell (0,0) stays empty.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(1, 0) = "全変動"
            g_resgriddata(2, 0) = "ブロック（行）間"
            g_resgriddata(3, 0) = "誤差"

            g_resgriddata(0, 1) = "平方和"
            ' Sums of squares and mean squares are stored as raw Doubles, to be formatted by the
            ' set_format calls below. Degrees of freedom are stored as formatted strings.
            g_resgriddata(1, 1) = st
            g_resgriddata(2, 1) = sq
            g_resgriddata(3, 1) = sp + se

            g_resgriddata(0, 2) = "自由度"
            g_resgriddata(1, 2) = Format(iadst, "")
            g_resgriddata(2, 2) = Format(iadsq, "")
            ' The pooled error degrees of freedom, the same value as bxy.
            g_resgriddata(3, 2) = Format(i * (j - 1), "")

            g_resgriddata(0, 3) = "不偏分散"
            g_resgriddata(1, 3) = ""
            g_resgriddata(2, 3) = msb
            g_resgriddata(3, 3) = (sp + se) / i / (j - 1)

            g_resgriddata(0, 4) = "Ｆ値"
            g_resgriddata(1, 4) = ""
            ' The pooled test fb0/pb0 is shown here, not fb/pb, because the error row in this
            ' table is the pooled one.
            g_resgriddata(2, 4) = Format(fb0, "")
            g_resgriddata(3, 4) = ""

            g_resgriddata(0, 5) = "確率値"
            g_resgriddata(1, 5) = ""
            g_resgriddata(2, 5) = Format(pb0, "")
            g_resgriddata(3, 5) = ""
        Else
            'グリッドへの表示
            g_resgridrow = 4
            g_resgridcol = 5
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(1, 0) = "全変動"
            g_resgriddata(2, 0) = "水準（列）間"
            g_resgriddata(3, 0) = "ブロック（行）間"
            g_resgriddata(4, 0) = "誤差"

            g_resgriddata(0, 1) = "平方和"
            g_resgriddata(1, 1) = st
            g_resgriddata(2, 1) = sp
            g_resgriddata(3, 1) = sq
            g_resgriddata(4, 1) = se

            g_resgriddata(0, 2) = "自由度"
            g_resgriddata(1, 2) = Format(iadst, "")
            g_resgriddata(2, 2) = Format(iadsp, "")
            g_resgriddata(3, 2) = Format(iadsq, "")
            g_resgriddata(4, 2) = Format(iadse, "")

            g_resgriddata(0, 3) = "不偏分散"
            g_resgriddata(1, 3) = ""
            g_resgriddata(2, 3) = msa
            g_resgriddata(3, 3) = msb
            g_resgriddata(4, 3) = mse

            g_resgriddata(0, 4) = "Ｆ値"
            g_resgriddata(1, 4) = ""
            g_resgriddata(2, 4) = Format(fa, "")
            g_resgriddata(3, 4) = Format(fb, "")
            g_resgriddata(4, 4) = ""

            g_resgriddata(0, 5) = "確率値"
            g_resgriddata(1, 5) = ""
            g_resgriddata(2, 5) = Format(pa, "")
            g_resgriddata(3, 5) = Format(pb, "")
            g_resgriddata(4, 5) = ""
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "分散分析表"
        ' Any previous grid form is disposed before the global reference is replaced. The new one
        ' is created only after g_resgriddata and g_resgridrow are complete.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Columns 1 and 3 (sums and mean squares) get three decimals, and columns 4–5 (F and p)
        ' get four. Column 2 (degrees of freedom) is left as stored.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
        g_frmResultGrid.set_format(1, 3, g_resgridrow, 3, "0.000")
        g_frmResultGrid.set_format(1, 4, g_resgridrow, 5, "0.0000")

        '結果テキストへの表示
        If iccmode = 1 Then
            s = "ICC分析（繰り返しのない２元配置分散分析）結果"
            resprint(s)

            If adiv = 1 Then
                s = ""
                resprint(s)
                s = "ICC(1,1) = " & Format(icc, g_dec)
                resprint(s)
                s = "ICC(1,1) 2.5%下限 " & Format(iccu, g_dec)
                resprint(s)
                s = "ICC(1,1) 2.5%上限 " & Format(iccl, g_dec)
                resprint(s)
                ' The averaged ICC is labelled with mval, the same count used in its bounds.
                s = "ICC(1," & Format(mval, "") & ") = " & Format(v, g_dec)
                resprint(s)
                s = "ICC(1," & Format(mval, "") & ") 2.5%下限 " & Format(mf1, g_dec)
                resprint(s)
                s = "ICC(1," & Format(mval, "") & ") 2.5%上限 " & Format(mf2, g_dec)
                resprint(s)
            Else
                s = ""
                resprint(s)
                s = "ICC(2,1) = " & Format(icc2, g_dec)
                resprint(s)
                s = "ICC(2,1) 2.5%下限 " & Format(icc2l, g_dec)
                resprint(s)
                s = "ICC(2,1) 2.5%上限 " & Format(icc2u, g_dec)
                resprint(s)
                s = "ICC(2," & Format(adiv, "") & ") = " & Format(icc2k, g_dec)
                resprint(s)
                s = "ICC(2," & Format(adiv, "") & ") 2.5%下限 " & Format(icc2kl, g_dec)
                resprint(s)
                s = "ICC(2," & Format(adiv, "") & ") 2.5%上限 " & Format(icc2ku, g_dec)
                resprint(s)
                s = ""
                resprint(s)
                s = "ICC(3,1) = " & Format(icc3, g_dec)
                resprint(s)
                s = "ICC(3,1) 2.5%下限 " & Format(icc3l, g_dec)
                resprint(s)
                s = "ICC(3,1) 2.5%上限 " & Format(icc3u, g_dec)
                resprint(s)
                s = "ICC(3," & Format(adiv, "") & ") = " & Format(icc3k, g_dec)
                resprint(s)
                s = "ICC(3," & Format(adiv, "") & ") 2.5%下限 " & Format(icc3kl, g_dec)
                resprint(s)
                s = "ICC(3," & Format(adiv, "") & ") 2.5%上限 " & Format(icc3ku, g_dec)
                resprint(s)
            End If
        Else
            s = "繰り返しのない２元配置分散分析結果"
            resprint(s)
        End If

        s = ""
        resprint(s)
        s = "水準（列）間"
        resprint(s)
        s = "　平方和　　　" & Format(sp, g_dec)
        resprint(s)
        s = "　自由度　　　" & Format(iadsp, "")
        resprint(s)
        s = "　不偏分散　　" & Format(msa, g_dec)
        resprint(s)
        s = "　Ｆ統計値　　" & Format(fa, "0.0000")
        resprint(s)
        s = "　自由度　　　" & Format(iadsp, "") & "," & Format(iadse, "")
        resprint(s)
        s = "　片側確率Ｐ　" & Format(pa, "0.0000")
        resprint(s)
        s = "　有意水準α　" & Format(gs_sigvalue, "")
        resprint(s)
        ' The comparison is strict, so a p-value exactly equal to α is reported as no difference.
        If pa < gs_sigvalue Then
            s = "　Ｐ＜αより、水準間に差があるといえる。"
            resprint(s)
        Else
            s = "　Ｐ≧αより、水準間に差があるといえない。"
            resprint(s)
        End If

        s = ""
        resprint(s)
        s = "ブロック（行）間"
        resprint(s)
        s = "　平方和　　　" & Format(sq, g_dec)
        resprint(s)
        s = "　自由度　　　" & Format(iadsq, "")
        resprint(s)
        s = "　不偏分散　　" & Format(msb, g_dec)
        resprint(s)
        s = "　Ｆ統計値　　" & Format(fb, "0.0000")
        resprint(s)
        s = "　自由度　　　" & Format(iadsq, "") & "," & Format(iadse, "")
        resprint(s)
        s = "　片側確率Ｐ　" & Format(pb, "0.0000")
        resprint(s)
        s = "　有意水準α　" & Format(gs_sigvalue, "")
        resprint(s)
        ' The block test printed here uses fb against mse, which differs from the pooled fb0 shown
        ' in the single-group grid.
        If pb < gs_sigvalue Then
            s = "　Ｐ＜αより、ブロック間に差があるといえる。"
            resprint(s)
        Else
            s = "　Ｐ≧αより、ブロック間に差があるといえない。"
            resprint(s)
        End If

        s = ""
        resprint(s)
        s = "誤差"
        resprint(s)
        s = "　平方和　　　" & Format(se, g_dec)
        resprint(s)
        s = "　自由度　　　" & Format(iadse, "")
        resprint(s)
        s = "　不偏分散　　" & Format(mse, g_dec)
        resprint(s)

        ' The text caption follows iccmode alone, regardless of adiv.
        If iccmode = 1 Then
            g_restextcaption = "１元配置信頼性分析"
        Else
            g_restextcaption = "繰り返しのない２元配置分散分析"
        End If
        ' The text form is replaced only after every resprint line has been written.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        ' Leaves before the handler so the success path returns 0.
        Exit Function

dataerror:
        ' Lines already printed and forms already created are not undone.
        disp_anova2b = 1
        g_message = "分散分析結果の表示に問題があります。(disp_anova2b)"

    End Function

    ''' <summary>
    ''' Each of the three factors in a c×c Latin square has c−1 degrees of freedom, and error has
    ''' (c−1)(c−2). For c = 4: 3 + 3 + 3 + 6 = 15 = 4²−1.
    ''' </summary>
    Private Function disp_latin() As Integer      'ラテン方格法結果表示
        On Error GoTo dataerror

        Dim c As Integer = gs_varnumber 'データ数
        ' The ^ operator yields a Double, which is converted back to Integer on assignment.
        Dim nd As Integer = (c ^ 2) - 1  '全体の自由度
        Dim nsfp As Integer = c - 1      '水準（列）間の自由度
        Dim nsfq As Integer = c - 1     '個体（行）間の自由度
        Dim nsfi As Integer = c - 1     '配置（文字）間の自由度
        Dim ndf As Integer = (c - 1) * (c - 2) '誤差の自由度
        Dim msp, msq, msi, mse As Double        '不偏分散
        Dim ur, qr, vr As Double                  'F値
        Dim pp, pq, pi As Double           '片側確率

        msp = sp / nsfp
        msq = sq / nsfq
        msi = si / nsfi
        ' For c = 2, ndf is 0, so mse becomes Infinity (or NaN when se is 0). No runtime error is
        ' raised, and the F ratios come out as 0 or NaN.
        mse = se / ndf

        ur = msp / mse     'F値
        qr = msq / mse     'F値
        vr = msi / mse

        ' All three factors are tested against the same error mean square and the same ndf.
        pp = pf_dist(nsfp, ndf, ur)     '片側確率
        pq = pf_dist(nsfq, ndf, qr)     '片側確率
        pi = pf_dist(nsfi, ndf, vr)     '片側確率

        Dim s As String = "ラテン方格法"
        resprint(s)

        s = ""
        resprint(s)
        s = "水準（列）間"
        resprint(s)
        ' The column sum and mean square are printed with four fixed decimals, while the other
        ' rows use g_dec.
        s = "　平方和　　　" & Format(sp, "0.0000")
        resprint(s)
        s = "　自由度　　　" & Format(nsfp, "")
        resprint(s)
        s = "　不偏分散　　" & Format(msp, "0.0000")
        resprint(s)
        s = "　Ｆ統計値　　" & Format(ur, "0.0000")
        resprint(s)
        s = "　自由度　　　" & Format(nsfp, "") & "," & Format(ndf, "")
        resprint(s)
        s = "　片側確率Ｐ　" & Format(pp, "0.0000")
        resprint(s)
        s = "　有意水準α　" & Format(gs_sigvalue, "")
        resprint(s)
        ' Strict comparison, so P equal to α is reported as no difference.
        If pp < gs_sigvalue Then
            s = "　Ｐ＜αより、水準間の平均に差があるといえる。"
            resprint(s)
        Else
            s = "　Ｐ≧αより、水準間の平均に差があるといえない。"
            resprint(s)
        End If

        s = ""
        resprint(s)
        s = "個体（行）間"
        resprint(s)
        s = "　平方和　　　" & Format(sq, g_dec)
        resprint(s)
        s = "　自由度　　　" & Format(nsfq, "")
        resprint(s)
        s = "　不偏分散　　" & Format(msq, g_dec)
        resprint(s)
        s = "　Ｆ統計値　　" & Format(qr, "0.0000")
        resprint(s)
        s = "　自由度　　　" & Format(nsfq, "") & "," & Format(ndf, "")
        resprint(s)
        s = "　片側確率Ｐ　" & Format(pq, "0.0000")
        resprint(s)
        s = "　有意水準α　" & Format(gs_sigvalue, "")
        resprint(s)
        If pq < gs_sigvalue Then
            s = "　Ｐ＜αより、個体間の平均に差があるといえる。"
            resprint(s)
        Else
            s = "　Ｐ≧αより、個体間の平均に差があるといえない。"
            resprint(s)
        End If
        ' The arrangement factor (si) is tested and printed in the same way as the columns and
        ' rows.
        s = ""
        resprint(s)
        s = "配置間"
        resprint(s)
        s = "　平方和　　　" & Format(si, g_dec)
        resprint(s)
        s = "　自由度　　　" & Format(nsfi, "")
        resprint(s)
        s = "　不偏分散　　" & Format(msi, g_dec)
        resprint(s)
        s = "　Ｆ統計値　　" & Format(vr, "0.0000")
        resprint(s)
        s = "　自由度　　　" & Format(nsfi, "") & "," & Format(ndf, "")
        resprint(s)
        s = "　片側確率Ｐ　" & Format(pi, "0.0000")
        resprint(s)
        s = "　有意水準α　" & Format(gs_sigvalue, "")
        resprint(s)

        If pi < gs_sigvalue Then
            s = "　Ｐ＜αより、配置間の平均に差があるといえる。"
            resprint(s)
        Else
            s = "　Ｐ≧αより、配置間の平均に差があるといえない。"
            resprint(s)
        End If

        s = ""
        resprint(s)
        s = "誤差"
        resprint(s)
        s = "　平方和　　　" & Format(se, g_dec)
        resprint(s)
        s = "　自由度　　　" & Format(ndf, "")
        resprint(s)
        s = "　不偏分散　　" & Format(mse, g_dec)
        resprint(s)

        ' Here the text form is recreated before the grid is filled, the reverse of disp_anova2b's
        ' order.
        g_restextcaption = "ラテン方格法"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        'グリッドへの表示
        g_resgridrow = 5
        g_resgridcol = 5
        ' This gives six rows (header plus total, columns, rows, arrangement, error) by six
        ' columns.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(1, 0) = "全変動"
        g_resgriddata(2, 0) = "水準（列）間"
        g_resgriddata(3, 0) = "個体（行）間"
        g_resgriddata(4, 0) = "配置間"
        g_resgriddata(5, 0) = "誤差"

        g_resgriddata(0, 1) = "平方和"
        ' Unlike disp_anova2b, every numeric cell here is stored as a formatted string, including
        ' sums and mean squares.
        g_resgriddata(1, 1) = Format(st, "")
        g_resgriddata(2, 1) = Format(sp, "")
        g_resgriddata(3, 1) = Format(sq, "")
        g_resgriddata(4, 1) = Format(si, "")
        g_resgriddata(5, 1) = Format(se, "")

        g_resgriddata(0, 2) = "自由度"
        g_resgriddata(1, 2) = Format(nd, "")
        g_resgriddata(2, 2) = Format(nsfp, "")
        g_resgriddata(3, 2) = Format(nsfq, "")
        g_resgriddata(4, 2) = Format(nsfi, "")
        g_resgriddata(5, 2) = Format(ndf, "")

        g_resgriddata(0, 3) = "不偏分散"
        g_resgriddata(1, 3) = ""
        g_resgriddata(2, 3) = Format(msp, "")
        g_resgriddata(3, 3) = Format(msq, "")
        g_resgriddata(4, 3) = Format(msi, "")
        g_resgriddata(5, 3) = Format(mse, "")

        g_resgriddata(0, 4) = "Ｆ値"
        g_resgriddata(1, 4) = ""
        g_resgriddata(2, 4) = Format(ur, "")
        g_resgriddata(3, 4) = Format(qr, "")
        g_resgriddata(4, 4) = Format(vr, "")
        g_resgriddata(5, 4) = ""

        g_resgriddata(0, 5) = "確率値"
        g_resgriddata(1, 5) = ""
        g_resgriddata(2, 5) = Format(pp, "")
        g_resgriddata(3, 5) = Format(pq, "")
        g_resgriddata(4, 5) = Format(pi, "")
        g_resgriddata(5, 5) = ""

        g_resgridautodecimal = False
        g_resgridcaption = "分散分析表"
        ' As in disp_anova2b, the old grid form is disposed and a new one is built after the table
        ' is complete. The same column formats are then applied over all g_resgridrow rows.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
        g_frmResultGrid.set_format(1, 3, g_resgridrow, 3, "0.000")
        g_frmResultGrid.set_format(1, 4, g_resgridrow, 5, "0.0000")

        Exit Function

dataerror:
        ' Signals failure to the caller. Text already printed before the error remains.
        disp_latin = 1
        g_message = "ラテン方格法結果の表示に問題があります。(disp_latin)"

    End Function

    
End Class
