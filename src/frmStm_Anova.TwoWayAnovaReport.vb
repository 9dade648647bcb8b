' Builds the two-way analysis of variance report from sums of squares already held in the form's
' fields sp, sq, si, se and st and the level counts in maxcat. disp_anova2 derives degrees of
' freedom, mean squares, F values and one-sided probabilities. It writes them line by line through
' Main.resprint, then fills the shared g_resgriddata table and recreates the result text and grid
' forms. disp_anova2_mvar only tabulates probabilities already stored in gprp, gprq and gpri, one
' row per response variable. Both return 0 when they finish, or 1 with g_message set when an error
' reaches their handler.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmStm_Anova
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The return value stays at the Integer default 0 unless the handler sets 1.
    ''' </summary>
    Private Function disp_anova2() As Integer
        On Error GoTo ErrorHandler
        Dim ssp, ssq, ssi, sse As Double
        Dim vp, vq, vi, ve As Double
        Dim up, uq, ui, ue As Double
        Dim fp, fq, fi As Double
        Dim prp, prq, pri As Double
        Dim fdfp, fdfq, fdfi, fdfe As Integer
        Dim fdft As Integer
        Dim prbuf As String

        '自由度を求める
        fdft = Stat.gs_no2(maxcat(0), maxcat(1)) - 1
        ' Worked example: with 2 and 3 levels and gs_no2 giving 12, the total is 11, the factors
        ' get 1 and 2, the interaction gets 1*2 = 2, and within-cell gets 12 - 2*3 = 6. The four
        ' parts add back to the total of 11.
        fdfp = maxcat(0) - 1
        fdfq = maxcat(1) - 1
        fdfi = (maxcat(0) - 1) * (maxcat(1) - 1)
        fdfe = Stat.gs_no2(maxcat(0), maxcat(1)) - maxcat(0) * maxcat(1)

        ssp = sp
        ssq = sq
        ssi = si
        sse = se
        '不偏分散計算
        vp = ssp / fdfp
        vq = ssq / fdfq
        vi = ssi / fdfi
        ' These divisions are Double, so a zero degree of freedom (one level of a factor, or one
        ' observation per cell) gives infinity or NaN instead of jumping to ErrorHandler.
        ve = sse / fdfe

        'ｆ統計量の計算
        fp = vp / ve
        ' Every effect is tested against the same within-cell mean square ve, so each F block
        ' below prints fdfe as its second degree of freedom.
        fq = vq / ve
        fi = vi / ve

        'ｆ統計量の計算から、確率を求める
        prp = Mutil.pf_dist(fdfp, fdfe, fp)
        ' pf_dist receives the numerator and denominator degrees of freedom before the statistic.
        ' Its result is printed as P and compared with gs_sigvalue.
        prq = Mutil.pf_dist(fdfq, fdfe, fq)
        pri = Mutil.pf_dist(fdfi, fdfe, fi)
        Main.resprint("２元配置分散分析結果")
        Main.resprint("")
        '因子pの結果印刷
        Main.resprint(Stat.gs_varname(0) & "水準間")
        prbuf = "　平方和　　　" & VB.Format(ssp, g_dec)
        Main.resprint(prbuf)
        prbuf = "　自由度　　　" & VB.Format(fdfp)
        Main.resprint(prbuf)
        prbuf = "　不偏分散　　" & VB.Format(vp, g_dec)
        Main.resprint(prbuf)
        prbuf = "　Ｆ統計値　　" & VB.Format(fp, "0.0000")
        Main.resprint(prbuf)
        prbuf = "　自由度　　　" & VB.Format(fdfp, "") & "," & VB.Format(fdfe, "")
        Main.resprint(prbuf)
        prbuf = "　片側確率Ｐ　" & VB.Format(prp, "0.0000")
        Main.resprint(prbuf)
        prbuf = "　有意水準α　" & VB.Format(Stat.gs_sigvalue, "")
        Main.resprint(prbuf)
        ' The comparison is strict, so a P exactly equal to α falls into the "no difference"
        ' branch.
        If prp < Stat.gs_sigvalue Then
            prbuf = "　Ｐ＜αより、水準間の平均に差があるといえる。"
            Main.resprint(prbuf)
        Else
            prbuf = "　Ｐ≧αより、水準間の平均に差があるといえない。"
            Main.resprint(prbuf)
        End If

        '因子qの結果印刷
        Main.resprint("")
        Main.resprint(Stat.gs_varname(1) & "水準間")
        prbuf = "　平方和　　　" & VB.Format(ssq, g_dec)
        Main.resprint(prbuf)
        prbuf = "　自由度　　　" & VB.Format(fdfq)
        Main.resprint(prbuf)
        prbuf = "　不偏分散　　" & VB.Format(vq, g_dec)
        Main.resprint(prbuf)
        prbuf = "　Ｆ統計値　　" & VB.Format(fq, "0.0000")
        Main.resprint(prbuf)
        prbuf = "　自由度　　　" & VB.Format(fdfq, "") & "," & VB.Format(fdfe, "")
        Main.resprint(prbuf)
        prbuf = "　片側確率Ｐ　" & VB.Format(prq, "0.0000")
        Main.resprint(prbuf)
        prbuf = "　有意水準α　" & VB.Format(Stat.gs_sigvalue, "")
        Main.resprint(prbuf)
        If prq < Stat.gs_sigvalue Then
            prbuf = "　Ｐ＜αより、水準間の平均に差があるといえる。"
            Main.resprint(prbuf)
        Else
            prbuf = "　Ｐ≧αより、水準間の平均に差があるといえない。"
            Main.resprint(prbuf)
        End If
        '因子iの結果印刷
        Main.resprint("")
        ' The interaction block repeats the factor layout, but its verdict lines speak of
        ' interaction rather than of differences between level means.
        Main.resprint("相互作用間")
        prbuf = "　平方和　　　" & VB.Format(ssi, g_dec)
        Main.resprint(prbuf)
        prbuf = "　自由度　　　" & VB.Format(fdfi)
        Main.resprint(prbuf)
        prbuf = "　不偏分散　　" & VB.Format(vi, g_dec)
        Main.resprint(prbuf)
        prbuf = "　Ｆ統計値　　" & VB.Format(fi, "0.0000")
        Main.resprint(prbuf)
        prbuf = "　自由度　　　" & VB.Format(fdfi, "") & "," & VB.Format(fdfe, "")
        Main.resprint(prbuf)
        prbuf = "　片側確率Ｐ　" & VB.Format(pri, "0.0000")
        Main.resprint(prbuf)
        prbuf = "　有意水準α　" & VB.Format(Stat.gs_sigvalue, "")
        Main.resprint(prbuf)
        If pri < Stat.gs_sigvalue Then
            prbuf = "　Ｐ＜αより、相互作用があるといえる。"
            Main.resprint(prbuf)
        Else
            prbuf = "　Ｐ≧αより、相互作用があるといえない。"
            Main.resprint(prbuf)
        End If
        '残差の結果印刷
        Main.resprint("")
        ' The within-cell block stops after the mean square because it is the shared denominator,
        ' not a tested effect.
        Main.resprint("水準内")
        prbuf = "　平方和　　　" & VB.Format(sse, g_dec)
        Main.resprint(prbuf)
        prbuf = "　自由度　　　" & VB.Format(fdfe)
        Main.resprint(prbuf)
        prbuf = "　不偏分散　　" & VB.Format(ve, g_dec)
        Main.resprint(prbuf)

        g_restextcaption = "２元配置分散分析"

        ' The earlier result form is disposed before the shared global is replaced, so only the
        ' newest instance stays referenced.
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText()

        '結果グリッド出力
        g_resgridrow = 5
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "全変動"
        g_resgriddata(2, 0) = Stat.gs_varname(0) & "水準間"
        g_resgriddata(3, 0) = Stat.gs_varname(1) & "水準間"
        g_resgriddata(4, 0) = "相互作用間"
        g_resgriddata(5, 0) = "水準内"
        g_resgriddata(0, 1) = "平方和"
        g_resgriddata(1, 1) = VB.Format(st, "")
        g_resgriddata(2, 1) = VB.Format(ssp, "")
        g_resgriddata(3, 1) = VB.Format(ssq, "")
        g_resgriddata(4, 1) = VB.Format(ssi, "")
        g_resgriddata(5, 1) = VB.Format(sse, "")
        g_resgriddata(0, 2) = "自由度"
        g_resgriddata(1, 2) = VB.Format(fdft, "")
        g_resgriddata(2, 2) = VB.Format(fdfp, "")
        g_resgriddata(3, 2) = VB.Format(fdfq, "")
        g_resgriddata(4, 2) = VB.Format(fdfi, "")
        g_resgriddata(5, 2) = VB.Format(fdfe, "")
        g_resgriddata(0, 3) = "不偏分散"
        ' The total row has no mean square, F or probability, so those cells are blank. The
        ' within-cell row likewise leaves F and probability blank.
        g_resgriddata(1, 3) = ""
        g_resgriddata(2, 3) = VB.Format(vp, "")
        g_resgriddata(3, 3) = VB.Format(vq, "")
        g_resgriddata(4, 3) = VB.Format(vi, "")
        g_resgriddata(5, 3) = VB.Format(ve, "")
        g_resgriddata(0, 4) = "Ｆ値"
        g_resgriddata(1, 4) = ""
        g_resgriddata(2, 4) = VB.Format(fp, "0.0000")
        g_resgriddata(3, 4) = VB.Format(fq, "0.0000")
        g_resgriddata(4, 4) = VB.Format(fi, "0.0000")
        g_resgriddata(5, 4) = ""
        g_resgriddata(0, 5) = "確率値"
        g_resgriddata(1, 5) = ""
        g_resgriddata(2, 5) = VB.Format(prp, "0.0000")
        g_resgriddata(3, 5) = VB.Format(prq, "0.0000")
        g_resgriddata(4, 5) = VB.Format(pri, "0.0000")
        g_resgriddata(5, 5) = ""
        g_resgridautodecimal = False
        g_resgridcaption = "分散分析表"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        ' Sums of squares and mean squares were stored unformatted, so these calls give columns 1
        ' and 3 a three-decimal pattern. The F and probability columns are already four-decimal
        ' strings.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
        g_frmResultGrid.set_format(1, 3, g_resgridrow, 3, "0.000")
        Exit Function
ErrorHandler:
        disp_anova2 = 1
        g_message = "分散分析結果の表示に問題があります。(disp_anova2)"
    End Function
    Private Function disp_anova2_mvar() As Integer
        Dim p As Integer
        On Error GoTo ErrorHandler
        'マルチシートの場合結果グリッド出力
        g_resgridrow = Stat.gs_varnumber - 2
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "検定確率"
        g_resgriddata(0, 1) = Stat.gs_varname(0) & "水準間"
        g_resgriddata(0, 2) = Stat.gs_varname(1) & "水準間"
        g_resgriddata(0, 3) = "相互作用間"

        ' gprp, gprq and gpri are indexed from 0, while grid rows are shifted by one and variable
        ' names by two. With only two variables the loop does not run and only the header row
        ' remains.
        For p = 0 To Stat.gs_varnumber - 3
            g_resgriddata(p + 1, 0) = Stat.gs_varname(p + 2)
            g_resgriddata(p + 1, 1) = gprp(p)
            g_resgriddata(p + 1, 2) = gprq(p)
            g_resgriddata(p + 1, 3) = gpri(p)
        Next p
        g_resgridautodecimal = False
        g_resgridcaption = "2元配置分散分析検定確率"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        ' set_format receives the grid's last row and column with a four-decimal pattern, which
        ' matches the four decimals used for P in the single-sheet report.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")
        Exit Function
ErrorHandler:
        disp_anova2_mvar = 1
        g_message = "分散分析結果の表示に問題があります。(disp_anova2_mvar)"
    End Function
End Class
