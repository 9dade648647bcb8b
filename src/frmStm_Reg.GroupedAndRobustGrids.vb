' Builds the result tables for the regression screens of frmStm_Reg, plus a helper that collects
' the indexes of chosen variables. There are three table shapes: one equation with z statistics
' and fit measures, and per-group equations with either t or z statistics. Each disp_ function
' reads precomputed results (regdata or cregdata and related arrays) and sizes the shared
' g_resgriddata array. It fills a header row and the coefficient rows, sets g_resgridrow,
' g_resgridcol and g_resgridcaption, and then replaces g_frmResultGrid with a new frmResultGrid
' whose cell ranges get number formats. Every function returns 0 on success and 1 after any
' runtime error, with g_message naming the failing function.
Option Strict Off
Option Explicit On

Partial Friend Class frmStm_Reg
	Inherits System.Windows.Forms.Form

    '重回帰関連追加


    '不均一分散関連追加

    Private Function disp_reg_hetero() As Integer
        ' Any runtime error jumps to catherr, which returns 1. Otherwise the function ends with
        ' the Integer default 0, and g_message keeps the generic "cannot process" text set below.
        On Error GoTo catherr
        'UPGRADE_WARNING: オブジェクト g_resgriddata の既定のプロパティを解決できませんでした。"
        'グリッドに結果を表示
        g_message = "処理できません。"
        Dim n As Integer
        n = gs_recnumber(0)
        Dim df1, df2, i As Integer
        df1 = n - 1
        df2 = gs_varnumber - 1
        Dim df3 As Integer
        ' gs_varnumber-1 is the number of non-intercept coefficient rows shown below. For example,
        ' n=50 and gs_varnumber=4 give df2=3, df3=46, and df2+df3=49=df1.
        df3 = n - (gs_varnumber - 1) - 1
        Dim sn, se As Double, fval As Double, prval As Double, r As Double, r2 As Double
        sn = rv / df2
        se = ev / df3
        ' The VB "/" operator always yields Double, so a zero df3 or se produces Infinity or NaN
        ' here rather than raising an error.
        fval = sn / se
        prval = pf_dist(df2, df3, fval)
        ' r2 is the ratio rv/tv, and r is its square root.
        r2 = rv / tv
        r = Math.Pow(r2, 0.5)
        Dim adjr As Double
        ' Computes 1-(ev/df3)/(tv/(n-1)), since df2+df3 equals n-1. For example, ev=30, tv=100 and
        ' df3=46 give 1-0.6522/2.0408 ≈ 0.680.
        adjr = 1 - ev / df3 / (tv / (df2 + df3))
        ' A negative value is clamped to 0 so that no square root of a negative is taken.
        ' Otherwise adjr becomes the root (0.680 gives ≈0.825), and the grid later shows adjr^2 as
        ' the adjusted R^2.
        If adjr < 0 Then
            adjr = 0
        Else
            'UPGRADE_WARNING: 組み込み関数 Pow の既定のプロパティを解決できませんでした。"
            adjr = (1 - ev / df3 / (tv / (df2 + df3))) ^ 0.5
        End If
        ' This pchi2_dist value replaces the pf_dist result and is the p-value placed in the grid.
        ' Its second argument is fval_hetero(0) multiplied by df_hetero(0).
        prval = pchi2_dist(df_hetero(0), fval_hetero(0) * df_hetero(0))

        ' Row 0 holds headers and rows 1 to gs_varnumber-1 hold coefficients. Row gs_varnumber is
        ' the intercept, row gs_varnumber+1 holds fit labels, and row gs_varnumber+2 holds their
        ' values. ReDim bounds are inclusive, so gs_varnumber=4 gives rows 0 to 6 and columns 0 to
        ' 9.
        g_resgridrow = gs_varnumber + 2
        g_resgridcol = 9
        'UPGRADE_WARNING: 配列 g_resgriddata の下限は、Visual Basic では常に 0 です。"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' The corner cell holds gs_varname(0), the only name without a coefficient row.
        g_resgriddata(0, 0) = gs_varname(0)
        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 0) = gs_varname(i)
        Next
        ' The intercept row takes its values from regdata(0), while regdata(1) onward fill the
        ' other rows in order.
        g_resgriddata(gs_varnumber, 0) = "切片"
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "z統計量"
        g_resgriddata(0, 5) = "確率値"
        g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
        g_resgriddata(0, 8) = "相関係数"
        g_resgriddata(0, 9) = "偏相関係数"
        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 1) = regdata(i).b
            g_resgriddata(i, 2) = regdata(i).bs
            g_resgriddata(i, 3) = regdata(i).sterr
            g_resgriddata(i, 4) = regdata(i).z
            g_resgriddata(i, 5) = regdata(i).pr
            ' The limits are b minus and plus vnorm_dist(gs_sigvalue/2) times sterr. The factor is
            ' the same for every row, so gs_sigvalue=0.05 uses vnorm_dist(0.025) throughout.
            g_resgriddata(i, 6) = regdata(i).b - vnorm_dist(gs_sigvalue / 2) * regdata(i).sterr
            g_resgriddata(i, 7) = regdata(i).b + vnorm_dist(gs_sigvalue / 2) * regdata(i).sterr
            g_resgriddata(i, 8) = regdata(i).cor
            g_resgriddata(i, 9) = regdata(i).parcor
        Next
        g_resgriddata(gs_varnumber, 1) = regdata(0).b
        g_resgriddata(gs_varnumber, 2) = regdata(0).bs
        g_resgriddata(gs_varnumber, 3) = regdata(0).sterr
        g_resgriddata(gs_varnumber, 4) = regdata(0).z
        g_resgriddata(gs_varnumber, 5) = regdata(0).pr
        g_resgriddata(gs_varnumber, 6) = regdata(0).b - vnorm_dist(gs_sigvalue / 2) * regdata(0).sterr
        g_resgriddata(gs_varnumber, 7) = regdata(0).b + vnorm_dist(gs_sigvalue / 2) * regdata(0).sterr
        g_resgriddata(gs_varnumber, 8) = ""
        g_resgriddata(gs_varnumber, 9) = ""
        ' The fit labels sit one row above their values, and column 0 of both rows is left empty.
        g_resgriddata(g_resgridrow - 1, 1) = "R"
        g_resgriddata(g_resgridrow - 1, 2) = "R^2"
        g_resgriddata(g_resgridrow - 1, 3) = "調整済R"
        g_resgriddata(g_resgridrow - 1, 4) = "調整済R^2"
        g_resgriddata(g_resgridrow - 1, 5) = "有効性F値"
        g_resgriddata(g_resgridrow - 1, 6) = "有効性p値"
        g_resgriddata(g_resgridrow, 1) = r
        g_resgriddata(g_resgridrow, 2) = r2
        g_resgriddata(g_resgridrow, 3) = adjr
        g_resgriddata(g_resgridrow, 4) = adjr ^ 2
        ' The F column shows fval_hetero(0), not the fval computed above.
        g_resgriddata(g_resgridrow, 5) = fval_hetero(0)
        g_resgriddata(g_resgridrow, 6) = prval
        g_resgridautodecimal = False
        g_resgridcaption = "偏回帰係数と検定"
        ' The previous grid is disposed before it is replaced, so g_frmResultGrid holds one
        ' instance at a time.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' The ranges follow the layout above. Coefficient rows get four decimals in columns 1 to 7
        ' and three in the correlation columns. The last row gets three decimals for R values and
        ' four for the F and p columns.
        g_frmResultGrid.set_format(1, 1, g_resgridrow - 1, 7, "0.0000")
        g_frmResultGrid.set_format(1, 8, g_resgridrow - 1, 9, "0.000")
        g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 4, "0.000")
        g_frmResultGrid.set_format(g_resgridrow, 5, g_resgridrow, 6, "0.0000")

        Exit Function
        '上のいずれかの操作中にエラーが発生するとcatherrにジャンプ
catherr:

        g_message = "結果のグリッド表示に問題があります。(disp_reg_hetero)"
        disp_reg_hetero = 1

    End Function

    ''' <summary>
    ''' Lays out one block per group from cregdata(group, coefficient), with t statistics,
    ''' per-coefficient degrees of freedom and t-based limits.
    ''' </summary>
    Private Function disp_mreg() As Integer
        On Error GoTo catherr
        'UPGRADE_WARNING: オブジェクト g_resgriddata の既定のプロパティを解決できませんでした。"
        'グリッドに結果を表示
        g_message = "処理できません。"
        Dim i, k, m, df1, df2, df3 As Integer
        Dim sn, se, fval, prval As Double
        ''群ごとのケース数を計算
        Dim m2 As Integer
        ' Integer division splits gs_varnumber into category equal blocks and drops any remainder.
        ' For example, 9 variables in 3 groups give m2=3.
        m2 = gs_varnumber \ category
        Dim catn() As Integer
        ReDim catn(category - 1)
        Dim maxn As Integer
        maxn = 0
        For i = 0 To category - 1
            ' Each group's case count is read from the first variable of its block. With m2=3
            ' these are gs_recnumber(0), (3) and (6).
            catn(i) = gs_recnumber(i * m2)
            If catn(i) > maxn Then maxn = catn(i)
        Next
        ' Each group takes m2+1 rows: a label row, m2-1 coefficient rows and an intercept row.
        ' With m2=3 and 3 groups, group 0 uses rows 1 to 4 and group 2 ends at row 12, the last
        ' row.
        g_resgridrow = (m2 + 1) * category
        g_resgridcol = 10
        'UPGRADE_WARNING: 配列 g_resgriddata の下限は、Visual Basic では常に 0 です。"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "t 検定値"
        g_resgriddata(0, 5) = "自由度"
        g_resgriddata(0, 6) = "確率値"
        g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 8) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
        g_resgriddata(0, 9) = "相関係数"
        g_resgriddata(0, 10) = "偏相関係数"
        For i = 0 To category - 1
            Dim n As Integer
            Dim j As Integer
            n = catn(i)
            ''自由度（分子、分母)
            df1 = n - 1
            df2 = m2 - 1
            df3 = n - (m2 - 1) - 1
            sn = crv(i) / df2
            se = cev(i) / df3
            ''全体回帰による分散および残差分散
            fval = sn / se
            prval = pf_dist(df2, df3, fval)
            ' The group label fills column 0 of the block's first row, and that row has no numeric
            ' cells.
            g_resgriddata((m2 + 1) * i + 1, 0) = "群 " & gs_catname1(i)
            For j = 1 To m2 - 1
                ' Coefficient names come from gs_orgname starting at index 2. Every group repeats
                ' the same names.
                g_resgriddata((m2 + 1) * i + j + 1, 0) = gs_orgname(j + 1)
            Next
            g_resgriddata((m2 + 1) * i + m2 + 1, 0) = "切片"
            For j = 1 To m2 - 1
                g_resgriddata((m2 + 1) * i + j + 1, 1) = cregdata(i, j).b
                g_resgriddata((m2 + 1) * i + j + 1, 2) = cregdata(i, j).bs
                g_resgriddata((m2 + 1) * i + j + 1, 3) = cregdata(i, j).sterr
                g_resgriddata((m2 + 1) * i + j + 1, 4) = cregdata(i, j).t
                ' Degrees of freedom are stored as whole-number text. Column 5 lies outside every
                ' set_format range below.
                g_resgriddata((m2 + 1) * i + j + 1, 5) = Format(cregdata(i, j).df, "0")
                g_resgriddata((m2 + 1) * i + j + 1, 6) = cregdata(i, j).pr
                ' The limits use vt_dist with each coefficient's own df, so the multiplier can
                ' differ row by row.
                g_resgriddata((m2 + 1) * i + j + 1, 7) = cregdata(i, j).b - cregdata(i, j).sterr * vt_dist(cregdata(i, j).df, gs_sigvalue / 2)
                g_resgriddata((m2 + 1) * i + j + 1, 8) = cregdata(i, j).b + cregdata(i, j).sterr * vt_dist(cregdata(i, j).df, gs_sigvalue / 2)
                g_resgriddata((m2 + 1) * i + j + 1, 9) = cregdata(i, j).cor
                g_resgriddata((m2 + 1) * i + j + 1, 10) = cregdata(i, j).parcor
            Next
            g_resgriddata((m2 + 1) * i + m2 + 1, 1) = cregdata(i, 0).b
            g_resgriddata((m2 + 1) * i + m2 + 1, 2) = cregdata(i, 0).bs
            g_resgriddata((m2 + 1) * i + m2 + 1, 3) = cregdata(i, 0).sterr
            g_resgriddata((m2 + 1) * i + m2 + 1, 4) = cregdata(i, 0).t
            g_resgriddata((m2 + 1) * i + m2 + 1, 5) = Format(cregdata(i, 0).df, "0")
            g_resgriddata((m2 + 1) * i + m2 + 1, 6) = cregdata(i, 0).pr
            g_resgriddata((m2 + 1) * i + m2 + 1, 7) = cregdata(i, 0).b - cregdata(i, 0).sterr * vt_dist(cregdata(i, 0).df, gs_sigvalue / 2)
            g_resgriddata((m2 + 1) * i + m2 + 1, 8) = cregdata(i, 0).b + cregdata(i, 0).sterr * vt_dist(cregdata(i, 0).df, gs_sigvalue / 2)
            g_resgriddata((m2 + 1) * i + m2 + 1, 9) = ""
            g_resgriddata((m2 + 1) * i + m2 + 1, 10) = ""
        Next
        g_resgridautodecimal = False

        g_resgridcaption = "偏回帰係数と検定"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Columns 1 to 4 and 6 to 8 get four decimals and correlations get three, which skips the
        ' df column.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 4, "0.0000")
        g_frmResultGrid.set_format(1, 6, g_resgridrow, 8, "0.0000")
        g_frmResultGrid.set_format(1, 9, g_resgridrow, g_resgridcol, "0.000")
        '上のいずれかの操作中にエラーが発生するとcatherrにジャンプ
        Exit Function
catherr:

        g_message = "結果のグリッド表示に問題があります。(disp_mreg)"
        disp_mreg = 1

    End Function
    ''' <summary>
    ''' Uses the same per-group block layout as disp_mreg, but with z statistics, no df column and
    ''' limits from vnorm_dist, which gives nine value columns.
    ''' </summary>
    Private Function disp_mreg_hetero() As Integer
        On Error GoTo catherr
        'UPGRADE_WARNING: オブジェクト g_resgriddata の既定のプロパティを解決できませんでした。"
        'グリッドに結果を表示
        g_message = "処理できません。"
        Dim i, k, m, df1, df2, df3 As Integer
        Dim sn, se, fval, prval As Double
        ''群ごとのケース数を計算
        Dim m2 As Integer
        m2 = gs_varnumber \ category
        Dim catn() As Integer
        ReDim catn(category - 1)
        Dim maxn As Integer
        maxn = 0
        For i = 0 To category - 1
            catn(i) = gs_recnumber(i * m2)
            If catn(i) > maxn Then maxn = catn(i)
        Next
        g_resgridrow = (m2 + 1) * category
        g_resgridcol = 9
        'UPGRADE_WARNING: 配列 g_resgriddata の下限は、Visual Basic では常に 0 です。"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "z統計量"
        g_resgriddata(0, 5) = "確率値"
        ' As on the other screens, the level is shown to one decimal, so 0.05 shows as
        ' "95.0%".
        g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
        g_resgriddata(0, 8) = "相関係数"
        g_resgriddata(0, 9) = "偏相関係数"
        For i = 0 To category - 1
            Dim n As Integer
            Dim j As Integer
            n = catn(i)
            ''自由度（分子、分母)
            df1 = n - 1
            df2 = m2 - 1
            df3 = n - (m2 - 1) - 1
            sn = crv(i) / df2
            se = cev(i) / df3
            ''全体回帰による分散および残差分散
            fval = sn / se
            prval = pf_dist(df2, df3, fval)
            g_resgriddata((m2 + 1) * i + 1, 0) = "群 " & gs_catname1(i)
            For j = 1 To m2 - 1
                g_resgriddata((m2 + 1) * i + j + 1, 0) = gs_orgname(j + 1)
            Next
            g_resgriddata((m2 + 1) * i + m2 + 1, 0) = "切片"
            For j = 1 To m2 - 1
                ' Format without a pattern turns these values into strings, whereas the limit
                ' columns 6 and 7 are stored as Double.
                g_resgriddata((m2 + 1) * i + j + 1, 1) = Format(cregdata(i, j).b)
                g_resgriddata((m2 + 1) * i + j + 1, 2) = Format(cregdata(i, j).bs)
                g_resgriddata((m2 + 1) * i + j + 1, 3) = Format(cregdata(i, j).sterr)
                g_resgriddata((m2 + 1) * i + j + 1, 4) = Format(cregdata(i, j).z)
                g_resgriddata((m2 + 1) * i + j + 1, 5) = Format(cregdata(i, j).pr)
                g_resgriddata((m2 + 1) * i + j + 1, 6) = cregdata(i, j).b - vnorm_dist(gs_sigvalue / 2) * cregdata(i, j).sterr
                g_resgriddata((m2 + 1) * i + j + 1, 7) = cregdata(i, j).b + vnorm_dist(gs_sigvalue / 2) * cregdata(i, j).sterr
                g_resgriddata((m2 + 1) * i + j + 1, 8) = Format(cregdata(i, j).cor)
                g_resgriddata((m2 + 1) * i + j + 1, 9) = Format(cregdata(i, j).parcor)
            Next
            g_resgriddata((m2 + 1) * i + m2 + 1, 1) = Format(cregdata(i, 0).b)
            g_resgriddata((m2 + 1) * i + m2 + 1, 2) = Format(cregdata(i, 0).bs)
            g_resgriddata((m2 + 1) * i + m2 + 1, 3) = Format(cregdata(i, 0).sterr)
            g_resgriddata((m2 + 1) * i + m2 + 1, 4) = Format(cregdata(i, 0).z)
            g_resgriddata((m2 + 1) * i + m2 + 1, 5) = Format(cregdata(i, 0).pr)
            g_resgriddata((m2 + 1) * i + m2 + 1, 6) = cregdata(i, 0).b - vnorm_dist(gs_sigvalue / 2) * cregdata(i, 0).sterr
            g_resgriddata((m2 + 1) * i + m2 + 1, 7) = cregdata(i, 0).b + vnorm_dist(gs_sigvalue / 2) * cregdata(i, 0).sterr
            g_resgriddata((m2 + 1) * i + m2 + 1, 8) = ""
            g_resgriddata((m2 + 1) * i + m2 + 1, 9) = ""
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "偏回帰係数と検定"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Columns 1 to 7 get four decimals and the correlation columns 8 and 9 get three, across
        ' every group block.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 7, "0.0000")
        g_frmResultGrid.set_format(1, 8, g_resgridrow, g_resgridcol, "0.000")
        '上のいずれかの操作中にエラーが発生するとcatherrにジャンプ
        Exit Function
catherr:

        g_message = "結果のグリッド表示に問題があります。(disp_mreg_hetero)"
        disp_mreg_hetero = 1

    End Function

    ''' <summary>
    ''' Compacts the indexes i where selvar(i)=1 into the front of svar and stores their count in
    ''' selno. svar needs room for that many entries, or the error path returns 1.
    ''' </summary>
    Private Function set_select() As Integer
        On Error GoTo catherr
        Dim i, k As Integer

        k = 0
        For i = 0 To gs_varnumber - 1
            If selvar(i) = 1 Then
                ' For example, selvar {1,0,1,1} yields svar {0,2,3} and selno=3, with the original
                ' order kept.
                svar(k) = i
                k = k + 1
            End If
        Next
        selno = k
        set_select = 0

        Exit Function
catherr:
        set_select = 1
        g_message = "変数設定に問題があります。(set_select)"
    End Function
End Class
