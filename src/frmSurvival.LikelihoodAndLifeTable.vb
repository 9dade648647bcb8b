' Fits exponential or Weibull survival models, single or mixed, by maximum likelihood to the data
' selected on the form, builds actuarial life tables, and computes a log-rank statistic between
' groups. cmdLikelihood_Click drives the work. It builds data through stat_makedata according to
' the data-type radio buttons, turns that data into survival times or a life table, then runs a
' setup, likelihood and display chain chosen by the distribution combo and the txtMix count. Each
' step returns 0 for success or 1 for failure, and on failure leaves a text in g_message that the
' handler shows. The display functions write the shared g_resgriddata, g_resgridrow and
' g_resgridcol before replacing g_frmResultGrid. set_LogRank reads sdata2, ndiv and ngroup, so it
' needs a life table to have been built first.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

    '生命表
    '生存者中央生存期間
    '生存者平均生存期間
    'グループ数
    '時間の刻み
    '分割数
    '生存数
    '最大生存時間
    'logrank検定結果
    '切断指数分布モデル
    '手入力でのワイブル分布パラメータ
    '手入力でのワイブル分布パラメータの誤差分散
    'ワイブル分布モデル
    '混合分布関係
    '生命表(混合分布)
    '手入力でのワイブル分布パラメータ
    '手入力でのワイブル分布パラメータの誤差分散
    'ワイブル分布モデル


    Private Function mwdispresult() As Integer
        '結果表示(ワイブル分布・生命表から)
        On Error GoTo L0

        ' Each variable gets a block of 4*ndist+2 rows: one name row, four rows per mixture
        ' component, and one R row. Row 0 holds the header. For example, ndist=2 with two
        ' variables gives blocks of 10 rows, so g_resgridrow is 20 and block i covers rows 10i+1
        ' to 10i+10.
        g_resgridrow = (4 * ndist + 2) * gs_varnumber
        g_resgridcol = 4

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "推定値"
        g_resgriddata(0, 2) = "標準誤差"
        g_resgriddata(0, 3) = "5%下限"
        g_resgriddata(0, 4) = "5%上限"

        Dim i As Integer
        Dim j As Integer

        For i = 0 To gs_varnumber - 1
            ' Within a block, the name sits at offset 1 and component j uses offsets 4j+2 to 4j+5.
            ' The last component therefore ends at 4*ndist+1, which leaves offset 4*ndist+2 for
            ' the R row.
            g_resgriddata((4 * ndist + 2) * i + 1, 0) = gs_varname(i)

            For j = 0 To ndist - 1
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 0) = "出現確率" & Format(j + 1, "")
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 1) = pparam(i, j)
                ' The mixing probability has no variance here, so its error and bound cells are
                ' left blank.
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 2) = ""
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 3) = ""
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 4) = ""

                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 0) = "a" & Format(j + 1, "")
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 1) = mweiba(i, j)
                ' The standard error is the square root of the stored variance, and each bound is
                ' the estimate plus or minus 1.96 standard errors.
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 2) = mwavar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 3) = mweiba(i, j) - 1.96 * mwavar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 4) = mweiba(i, j) + 1.96 * mwavar(i, j) ^ 0.5

                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 0) = "b" & Format(j + 1, "") & "=exp(-β/a)"
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 1) = mweibb(i, j)
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 2) = mwbvar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 3) = mweibb(i, j) - 1.96 * mwbvar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 4) = mweibb(i, j) + 1.96 * mwbvar(i, j) ^ 0.5

                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 0) = "β" & Format(j + 1, "")
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 1) = mweibbeta(i, j)
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 2) = mwbetavar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 3) = mweibbeta(i, j) - 1.96 * mwbetavar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 4) = mweibbeta(i, j) + 1.96 * mwbetavar(i, j) ^ 0.5

            Next j

            g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 0) = "R・R^2"
            g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 1) = mwcorrel(i)
            g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 2) = mwcorrel(i) ^ 2
            ' The censoring ratio is written into columns 3 and 4 of the R row only when rdbData3
            ' is not checked; otherwise those cells stay empty.
            If rdbData3.Checked = False Then
                g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 3) = "打切り率"
                g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 4) = stopratio(i)
            End If
        Next i

        g_resgridautodecimal = False
        g_resgridcaption = "混合ワイブル分布推定結果"

        ' Any earlier result window is disposed before a new one is created. The grid data must be
        ' complete at this point, because set_format is called immediately with the row count, the
        ' column count and a three-decimal format.
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Return 0
' Any runtime error in the function lands here, and the caller treats the returned 1 as failure.
L0:
        g_message = "混合ワイブル分布最尤推定値の表示に問題があります。(mwdispresult)"
        Return 1
    End Function

    Private Function mwdispresult2() As Integer
        '結果表示(ワイブル分布・生命表から)
        On Error GoTo L0

        ' Uses the same block layout as mwdispresult, but with one block per group instead of one
        ' per selected variable.
        g_resgridrow = (4 * ndist + 2) * ngroup
        g_resgridcol = 4

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "推定値"
        g_resgriddata(0, 2) = "標準誤差"
        g_resgriddata(0, 3) = "5%下限"
        g_resgriddata(0, 4) = "5%上限"

        Dim i As Integer
        Dim j As Integer

        For i = 0 To ngroup - 1
            ' Group names come from the odd variable indices 1, 3, 5 and so on. This fits the
            ' layout the click handler checks, where column 0 is time and the later columns come
            ' in pairs.
            g_resgriddata((4 * ndist + 2) * i + 1, 0) = gs_varname(2 * i + 1)

            For j = 0 To ndist - 1
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 0) = "出現確率" & Format(j + 1, "")
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 1) = pparam(i, j)
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 2) = ""
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 3) = ""
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 2, 4) = ""

                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 0) = "a" & Format(j + 1, "")
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 1) = mweiba(i, j)
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 2) = mwavar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 3) = mweiba(i, j) - 1.96 * mwavar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 3, 4) = mweiba(i, j) + 1.96 * mwavar(i, j) ^ 0.5

                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 0) = "b" & Format(j + 1, "") & "=exp(-β/a)"
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 1) = mweibb(i, j)
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 2) = mwbvar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 3) = mweibb(i, j) - 1.96 * mwbvar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 4, 4) = mweibb(i, j) + 1.96 * mwbvar(i, j) ^ 0.5

                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 0) = "β" & Format(j + 1, "")
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 1) = mweibbeta(i, j)
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 2) = mwbetavar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 3) = mweibbeta(i, j) - 1.96 * mwbetavar(i, j) ^ 0.5
                g_resgriddata((4 * ndist + 2) * i + 4 * j + 5, 4) = mweibbeta(i, j) + 1.96 * mwbetavar(i, j) ^ 0.5

            Next j

            g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 0) = "R・R^2"
            g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 1) = mwcorrel(i)
            g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 2) = mwcorrel(i) ^ 2
            If rdbData3.Checked = False Then
                g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 3) = "打切り率"
                g_resgriddata((4 * ndist + 2) * i + 4 * ndist + 2, 4) = stopratio(i)
            End If
        Next i

        g_resgridautodecimal = False
        g_resgridcaption = "混合ワイブル分布推定結果"

        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Return 0
L0:
        g_message = "混合ワイブル分布最尤推定値の表示に問題があります。(mwdispresult2)"
        Return 1
    End Function

    Private Function wdispresult(ByVal mode As Integer) As Integer
        '結果表示(ワイブル分布・生命表から)
        '0:先頭列（先頭列は残り）
        '1:先頭列（データ列は生存時間）（先頭列も残り）
        Dim dn As Integer

        On Error GoTo L0

        ' Mode 0 produces one block per selected variable and mode 1 one block per group. Any
        ' other mode leaves dn at 0, so only the header row is written.
        If mode = 0 Then
            dn = gs_varnumber
        ElseIf mode = 1 Then
            dn = ngroup
        End If

        ' Each block has five rows (name, a, b, β, R), and column 5 holds the least-squares
        ' estimates next to the likelihood ones.
        g_resgridrow = 5 * dn
        g_resgridcol = 5

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "推定値"
        g_resgriddata(0, 2) = "標準誤差"
        g_resgriddata(0, 3) = "2.5%下限"
        g_resgriddata(0, 4) = "2.5%上限"
        g_resgriddata(0, 5) = "最小2乗推定"

        Dim i As Integer

        For i = 0 To dn - 1
            If mode = 0 Then
                g_resgriddata(5 * i + 1, 0) = gs_varname(i)
            ElseIf mode = 1 Then
                g_resgriddata(5 * i + 1, 0) = gs_varname(2 * i + 1)
            End If

            g_resgriddata(5 * i + 2, 0) = "a"
            g_resgriddata(5 * i + 2, 1) = weiba(i)
            g_resgriddata(5 * i + 2, 2) = wavar(i) ^ 0.5
            g_resgriddata(5 * i + 2, 3) = weiba(i) - 1.96 * wavar(i) ^ 0.5
            g_resgriddata(5 * i + 2, 4) = weiba(i) + 1.96 * wavar(i) ^ 0.5
            g_resgriddata(5 * i + 2, 5) = estwa(i)

            g_resgriddata(5 * i + 3, 0) = "b=exp(-β/a)"
            g_resgriddata(5 * i + 3, 1) = weibb(i)
            g_resgriddata(5 * i + 3, 2) = wbvar(i) ^ 0.5
            g_resgriddata(5 * i + 3, 3) = weibb(i) - 1.96 * wbvar(i) ^ 0.5
            g_resgriddata(5 * i + 3, 4) = weibb(i) + 1.96 * wbvar(i) ^ 0.5
            g_resgriddata(5 * i + 3, 5) = estwb(i)

            g_resgriddata(5 * i + 4, 0) = "β"
            g_resgriddata(5 * i + 4, 1) = weibbeta(i)
            g_resgriddata(5 * i + 4, 2) = wbetavar(i) ^ 0.5
            g_resgriddata(5 * i + 4, 3) = weibbeta(i) - 1.96 * wbetavar(i) ^ 0.5
            g_resgriddata(5 * i + 4, 4) = weibbeta(i) + 1.96 * wbetavar(i) ^ 0.5
            ' The least-squares β is derived from b = exp(-β/a), which rearranges to β = -a·ln(b).
            ' For example, a=2 and b=exp(-0.5) give β=1.
            g_resgriddata(5 * i + 4, 5) = -estwa(i) * Math.Log(estwb(i))

            g_resgriddata(5 * i + 5, 0) = "R・R^2"
            g_resgriddata(5 * i + 5, 1) = wcorrel(i)
            g_resgriddata(5 * i + 5, 2) = wcorrel(i) ^ 2
            If rdbData3.Checked = False Then
                g_resgriddata(5 * i + 5, 3) = "打切り率"
                g_resgriddata(5 * i + 5, 4) = stopratio(i)
            End If
        Next i

        g_resgridautodecimal = False
        g_resgridcaption = "ワイブル分布最尤推定結果"

        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Return 0
L0:
        g_message = "ワイブル分布最尤推定値の表示に問題があります。(wdispresult)"
        Return 1
    End Function

    Private Sub cmdLikelihood_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLikelihood.Click
        '最尤推定値を計算する
        On Error GoTo L1

        Dim r_code As Integer
        Dim mode As Integer

        ' This default message is shown only if a step returns 1 without setting g_message itself.
        g_message = "最尤推定の計算に問題があります。"

        ' rdbData1 selects mode 0 and needs at least two variables, because each column then holds
        ' one series of survival times. rdbData2 selects mode 3, and the remaining choice selects
        ' mode 100, which builds a life table.
        If rdbData1.Checked = True Then
            mode = 0
            r_code = stat_makedata(mode)
            If r_code = 1 Then GoTo L1
            '先頭列の場合、行ではなく、列にデータがある
            If gs_varnumber <= 1 Then
                g_message = "先頭列データの場合、変数は2つ以上選択して下さい。"
                GoTo L1
            End If
            '生存時間データ(+変動）として設定
            r_code = set_tsdata()
            If r_code = 1 Then GoTo L1
        ElseIf rdbData2.Checked = True Then
            mode = 3
            r_code = stat_makedata(mode)
            If r_code = 1 Then GoTo L1
            '生存時間データ(+変動）として設定
            r_code = set_tsdata()
            If r_code = 1 Then GoTo L1
        Else
            mode = 100
            r_code = stat_makedata(mode)
            If r_code = 1 Then GoTo L1
            '生命表を作成
            If gs_varnumber < 3 Or (gs_varnumber - 1) Mod 2 <> 0 Then
                g_message = "変数選択に問題があります。3列以上で、最初の列は時間です。"
                GoTo L1
            End If
            r_code = set_lifetable2()
            If r_code = 1 Then GoTo L1
        End If

        ' The branch is chosen by the combo text and Val(txtMix.Text). A blank, zero or
        ' non-numeric entry gives Val 0, so no branch matches and the handler ends without a
        ' message.
        If cmbDist.Text = "（混合）指数分布" And Val(txtMix.Text) = 1 Then
            '指数分布
            If rdbData3.Checked = True Then
                '生存時間データからのとき
                r_code = set_est1()
                If r_code = 1 Then GoTo L1

                r_code = elikelihood2()
                If r_code = 1 Then GoTo L1

                r_code = edispresult(1)
                If r_code = 1 Then GoTo L1
            Else
                'Kaplan-Meier法での生存確率表からのとき
                r_code = set_KMtable()
                If r_code = 1 Then GoTo L1

                r_code = set_est1()
                If r_code = 1 Then GoTo L1

                r_code = elikelihood()
                If r_code = 1 Then GoTo L1

                r_code = edispresult(0)
                If r_code = 1 Then GoTo L1
            End If

        ElseIf cmbDist.Text = "（混合）ワイブル分布" And Val(txtMix.Text) = 1 Then
            'ワイブル分布
            If rdbData3.Checked = True Then
                '生存時間データからのとき
                r_code = set_est1()
                If r_code = 1 Then GoTo L1

                r_code = wlikelihood2()
                If r_code = 1 Then GoTo L1

                r_code = wdispresult(1)
                If r_code = 1 Then GoTo L1
            Else
                'Kaplan-Meier法での生存確率表からのとき
                r_code = set_KMtable()
                If r_code = 1 Then GoTo L1

                r_code = set_est1()
                If r_code = 1 Then GoTo L1

                r_code = wlikelihood()
                If r_code = 1 Then GoTo L1

                r_code = wdispresult(0)
                If r_code = 1 Then GoTo L1
            End If

        ElseIf cmbDist.Text = "（混合）指数分布" And Val(txtMix.Text) >= 2 Then
            '指数分布（２つ以上の場合）
            If rdbData3.Checked = True Then
                '生存時間データからは対応していない
                MsgBox("混合分布の場合はまだ対応していません。", MsgBoxStyle.Exclamation)
                ' The mixed exponential model from survival-time data only warns and returns, and
                ' computes nothing.
                Exit Sub
            Else
                'Kaplan-Meier法での生存確率表からのとき
                r_code = set_KMtable()
                If r_code = 1 Then GoTo L1

                r_code = set_est1()
                If r_code = 1 Then GoTo L1

                r_code = melikelihood()
                If r_code = 1 Then GoTo L1

                r_code = medispresult()
                If r_code = 1 Then GoTo L1
            End If

        ElseIf cmbDist.Text = "（混合）ワイブル分布" And Val(txtMix.Text) >= 2 Then
            'ワイブル分布（２つ以上の場合）
            If rdbData3.Checked = True Then
                '生存時間データからのとき
                r_code = mwlikelihood2()
                If r_code = 1 Then GoTo L1

                r_code = mwdispresult2()
                If r_code = 1 Then GoTo L1
            Else
                'Kaplan-Meier法での生存確率表からのとき
                r_code = set_KMtable()
                If r_code = 1 Then GoTo L1

                r_code = set_est1()
                If r_code = 1 Then GoTo L1

                r_code = mwlikelihood()
                If r_code = 1 Then GoTo L1

                r_code = mwdispresult()
                If r_code = 1 Then GoTo L1
            End If
        End If

        ' This exit keeps a successful run from falling through into the error message below.
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Function set_lifetable() As Integer
        '生命表を作成する
        'この関数を呼び出す前に、グループ分けされているものとする。(set_lifetable2)
        On Error GoTo L0

        Dim i As Integer
        Dim i2 As Integer
        Dim j As Integer
        Dim wstr As String
        Dim wdeath As Double
        Dim iflag As Integer
        Dim wdouble As Double

        ' Each selected variable becomes one group, and the interval width is read from txtTDev.
        ngroup = gs_varnumber
        tdev = Val(txtTDev.Text)

        ReDim ialive(0 To ngroup - 1)

        '最大生存数、最大生存時間決定
        tmax = 0
        For j = 0 To ngroup - 1
            ' The starting number alive in each group is its record count, counting censored
            ' records too.
            ialive(j) = gs_recnumber(j)

            For i = 0 To gs_recnumber(j) - 1
                wstr = gs_data(i, j)
                ' A trailing "+" marks a censored time, and the number is parsed without that
                ' sign.
                If SRight(wstr, 1) = "+" Then
                    wdeath = Val(SLeft(wstr, Len(wstr) - 1))
                Else
                    wdeath = Val(wstr)
                End If
                If (tmax < wdeath) Then
                    tmax = wdeath
                End If
            Next i
        Next j


        '分割数決定
        If tmax Mod tdev = 0 Then
            ndiv = Int(tmax / tdev)
        Else
            ndiv = Int(tmax / tdev) + 1
        End If

        ' Rows 0 to ndiv-1 are the real intervals. Row ndiv is a terminal row whose stime and
        ' etime are both tdev*ndiv, so it has zero width and collects no deaths or censorings.
        ReDim sdata2(0 To ndiv, 0 To ngroup - 1)
        ReDim smedian(0 To ngroup - 1)
        ReDim smean(0 To ngroup - 1)

        '時間区間決定
        For j = 0 To ngroup - 1
            sdata2(0, j).stime = 0
            sdata2(0, j).tdev = tdev

            ' Interval i spans tdev*i to tdev*(i+1). With tdev 10, that gives 0–10, 10–20 and so
            ' on.
            For i = 1 To ndiv - 1
                sdata2(i - 1, j).etime = tdev * i
                sdata2(i, j).stime = tdev * i
                sdata2(i, j).tdev = tdev
            Next i
            sdata2(ndiv - 1, j).etime = tdev * ndiv
            sdata2(ndiv, j).stime = tdev * ndiv
            sdata2(ndiv, j).etime = tdev * ndiv

            '死亡数、打切り数設定
            For i = 0 To gs_recnumber(j) - 1
                wstr = gs_data(i, j)
                If SRight(wstr, 1) = "+" Then
                    iflag = 1
                    wdeath = Val(SLeft(wstr, Len(wstr) - 1))
                Else
                    iflag = 0
                    wdeath = Val(wstr)
                End If

                For i2 = 0 To ndiv
                    ' Intervals are open on the left and closed on the right, so a time of exactly
                    ' 10 falls in the first interval. A time of 0 or less falls in no interval and
                    ' is never counted.
                    If (wdeath > sdata2(i2, j).stime And wdeath <= sdata2(i2, j).etime) Then
                        If iflag = 1 Then
                            sdata2(i2, j).dstop = sdata2(i2, j).dstop + 1
                        Else
                            sdata2(i2, j).death = sdata2(i2, j).death + 1
                        End If
                    End If
                Next i2
            Next i

            sdata2(0, j).alive = ialive(j)
            For i = 1 To ndiv
                ' The number alive at the start of an interval is the previous count minus that
                ' interval's deaths and censorings.
                sdata2(i, j).alive = sdata2(i - 1, j).alive - sdata2(i - 1, j).death - sdata2(i - 1, j).dstop
            Next i

            For i = 0 To ndiv - 1
                ' This is the actuarial adjustment, which treats censored subjects as at risk for
                ' half the interval. For example, 20 alive with 2 censored gives a risk of 19.
                sdata2(i, j).risk = sdata2(i, j).alive - sdata2(i, j).dstop / 2
            Next i
            For i = 0 To ndiv - 1
                sdata2(i, j).rdeath = sdata2(i, j).death / sdata2(i, j).risk
            Next i
            For i = 0 To ndiv - 1
                sdata2(i, j).ralive = 1 - sdata2(i, j).rdeath
            Next i
            ' talive(i) is the survival at the start of interval i, the product of ralive over the
            ' earlier intervals. Example: ralive 0.9 then 0.8 gives talive 1, 0.9, 0.72. Where
            ' ralive(i - 1) is not above 0, talive(i) is left as it stands.
            sdata2(0, j).talive = 1
            For i = 1 To ndiv - 1
                If sdata2(i - 1, j).ralive > 0 Then
                    sdata2(i, j).talive = sdata2(i - 1, j).talive * sdata2(i - 1, j).ralive
                End If
            Next i
            ' The terminal row's survival is computed without the ralive check used in the loop
            ' above.
            sdata2(ndiv, j).talive = sdata2(ndiv - 1, j).talive * sdata2(ndiv - 1, j).ralive

            ' This is Greenwood's standard error: talive times the square root of the sum of
            ' d/(n(n-d)) over the earlier intervals, using alive as n. Row 0 is not filled.
            For i = 1 To ndiv - 1
                wdouble = 0
                For i2 = 0 To i - 1
                    wdouble = wdouble + sdata2(i2, j).death / sdata2(i2, j).alive / (sdata2(i2, j).alive - sdata2(i2, j).death)
                Next i2
                sdata2(i, j).sdalive = sdata2(i, j).talive * wdouble ^ 0.5
            Next i
            For i = 0 To ndiv - 1
                sdata2(i, j).meanlife = sdata2(i, j).talive * sdata2(i, j).tdev
            Next i
            For i = 0 To ndiv - 1
                ' The density is the conditional death ratio times the survival at the start of
                ' the interval, divided by the interval width. The hazard below drops the survival
                ' factor.
                sdata2(i, j).pdeath = sdata2(i, j).rdeath * sdata2(i, j).talive / sdata2(i, j).tdev
            Next i
            For i = 0 To ndiv - 1
                sdata2(i, j).hazard = sdata2(i, j).rdeath / sdata2(i, j).tdev
            Next i
            For i = 0 To ndiv - 1
                ' The cumulative hazard is -ln(talive). It is skipped when talive is 0, where the
                ' log is undefined.
                If sdata2(i, j).talive > 0 Then
                    sdata2(i, j).thazard = -Math.Log(sdata2(i, j).talive)
                End If
            Next i
            ' The median is the start time of the first interval whose survival drops below 0.5.
            ' With tdev 10 and talive 1, 0.9, 0.72, 0.45, this gives 30. If survival never drops
            ' below 0.5, smedian stays 0.
            For i = 0 To ndiv - 1
                If sdata2(i, j).talive < 0.5 Then
                    smedian(j) = sdata2(i, j).stime
                    Exit For
                End If
            Next i
            smean(j) = 0
            ' The mean is the area under the stepwise survival curve, width × talive, summed over
            ' intervals that still have someone alive. For the example above, the first three
            ' intervals add 10+9+7.2.
            For i = 0 To ndiv - 1
                If sdata2(i, j).alive > 0 Then
                    smean(j) = smean(j) + sdata2(i, j).tdev * sdata2(i, j).talive
                End If
            Next i
        Next j

        Return 0

L0:
        ' The error path returns 1 by assigning it to the function name.
        set_lifetable = 1
        g_message = "生存時間分布表の作成に問題があります。(set_lifetable)"
    End Function

    Private Function set_LogRank() As Integer
        'logrank検定によるグループ平均生存期間差の検定
        'この関数を呼び出す前に、生命表が作成されていることが必要。

        On Error GoTo L0

        Dim i As Integer
        Dim j As Integer

        Dim wo() As Double
        Dim we() As Double

        ReDim wo(ngroup - 1)
        ReDim we(ngroup - 1)
        Dim wle() As Double
        Dim wld() As Double

        ReDim wle(ndiv - 1)
        ReDim wld(ndiv - 1)


        ' Pools the number alive and the deaths across all groups, interval by interval.
        For i = 0 To ndiv - 1
            wle(i) = 0
            wld(i) = 0
            For j = 0 To ngroup - 1
                wle(i) = wle(i) + sdata2(i, j).alive
                wld(i) = wld(i) + sdata2(i, j).death
            Next j
        Next i

        For j = 0 To ngroup - 1
            wo(j) = 0
            we(j) = 0
            For i = 0 To ndiv - 1
                If wle(i) > 0 Then
                    wo(j) = wo(j) + sdata2(i, j).death
                    ' The expected deaths for group j are the pooled deaths scaled by the group's
                    ' share of those alive. For example, 10 of 40 alive with 8 pooled deaths gives
                    ' an expectation of 2.
                    we(j) = we(j) + wld(i) * sdata2(i, j).alive / wle(i)
                End If
            Next i
        Next j

        logrankchi = 0
        For j = 0 To ngroup - 1
            ' The statistic sums (O-E)²/E over the groups, with ngroup-1 degrees of freedom. The
            ' result of pchi2_dist for it is stored in logrankpr.
            logrankchi = logrankchi + (wo(j) - we(j)) ^ 2 / we(j)
        Next j
        logrankdf = ngroup - 1
        logrankpr = pchi2_dist(logrankdf, logrankchi)

        Return 0
L0:
        g_message = "log-rank検定の計算に問題があります。(set_LogRank)"
        Return 1 'エラーがあった場合
    End Function
End Class
