' Handles three buttons on the survival-analysis form. Each one first rebuilds the per-division
' survival table sdata2 from the data layout chosen with rdbData1–3, using either the life-table
' or the Kaplan-Meier routine, and then uses that table. One button draws stepped cumulative
' survival curves and passes an optional fitted exponential or Weibull curve (single or mixed) to
' the result graph form. Another runs the log-rank comparison and prints its statistics, and the
' third fits cumulative hazard models by least squares and prints their parameters. All three
' share form-level state (ngroup, ndiv, sdata2, gs_varnumber, g_message) filled by the preparation
' calls, so those calls must come first, and helpers report failure by returning 1.
Option Compare Text
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmSurvival

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the survival table, then turns cmbDist, txtMix and cmbKMGraph into a survivalcurve
    ''' code: 0 none, 1 exponential least squares, 2 Weibull least squares, 3 exponential maximum
    ''' likelihood, 4 Weibull maximum likelihood, 5 mixed exponential maximum likelihood, 6 mixed
    ''' Weibull maximum likelihood. The code decides which fitted parameters are copied into the
    ''' graph form.
    ''' </summary>
    Private Sub cmdKMGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKMGraph.Click
        Dim c, i As Integer
        Dim flag As Integer
        Dim ires As Integer

        ' Any runtime error, and any helper returning 1, jumps to the single message box below.
        ' The generic text set next is shown unless a helper or a check overwrites g_message
        ' first.
        On Error GoTo ERROR_Renamed
        g_message = "Kaplan-Meierグラフ描画に問題があります。"

        If rdbData1.Checked = True Then 'つのデータファイルを対象とする
            ires = stat_makedata(0)
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If
            ' This layout needs at least two selected variables, and a single one is rejected
            ' before any table is built.
            If gs_varnumber <= 1 Then
                g_message = "先頭列データの場合、変数は2つ以上選択して下さい。"
                GoTo ERROR_Renamed
            End If

            ' If neither rdbTDev button is checked, no table is built, and the code below reads
            ' whatever sdata2 and ngroup already hold.
            If rdbTDev1.Checked Then 'lifetable法
                ires = set_lifetable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            ElseIf rdbTDev2.Checked Then 'Kaplan-Meier法
                ires = set_KMtable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            End If

        ElseIf rdbData2.Checked = True Then '複数のデータファイルを対象とする
            ires = stat_makedata(3)
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If

            If rdbTDev1.Checked = True Then 'lifetable法
                ires = set_lifetable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            ElseIf rdbTDev2.Checked = True Then 'Kaplan-Meier法
                ires = set_KMtable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            End If

        ElseIf rdbData3.Checked = True Then 'つのデータファイルを対象とする
            ires = stat_makedata(100) '時間の列を指定
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If
            ' The first column is time and the rest must come in pairs. For example, 5 columns
            ' pass (4 left, two pairs), while 4 fail (3 left) and 1 or 2 fail the minimum.
            If gs_varnumber < 3 Or (gs_varnumber - 1) Mod 2 <> 0 Then
                g_message = "変数選択に問題があります。3列以上で、最初の列は時間です。"
                GoTo ERROR_Renamed
            End If
            ires = set_lifetable2()
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If

        End If

        ' survivalcurve starts at 0, so a cmbDist text other than the two below, or a txtMix value
        ' such as 0 or 1.5 (neither equal to 1 nor at least 2), draws only the step curves.
        Dim survivalcurve As Integer
        If cmbDist.Text = "（混合）指数分布" Then
            If Val(txtMix.Text) = 1 Then
                If cmbKMGraph.Text = "最小2乗予測" Then
                    survivalcurve = 1
                    ires = set_est1()
                    If ires = 1 Then
                        GoTo ERROR_Renamed
                    End If
                ElseIf cmbKMGraph.Text = "最尤予測" Then
                    survivalcurve = 3
                    If rdbData3.Checked = True Then
                        ires = elikelihood2()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If
                    Else
                        ires = set_tsdata()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If

                        ires = elikelihood()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If

                        ' After a likelihood fit, the group count must match the number of
                        ' selected variables, and a mismatch aborts before anything is drawn.
                        If ngroup <> gs_varnumber Then
                            g_message = "群の数に問題があります。"
                            GoTo ERROR_Renamed
                        End If
                    End If
                Else
                    survivalcurve = 0
                End If
            ElseIf Val(txtMix.Text) >= 2 Then
                If cmbKMGraph.Text = "最小2乗予測" Then
                    ' Least squares handles only one distribution, so this only warns and carries
                    ' on with code 0, drawing the plain step curves.
                    MsgBox("最小2乗の場合は2群以上の予測はできません。", MsgBoxStyle.Exclamation)
                    survivalcurve = 0
                ElseIf cmbKMGraph.Text = "最尤予測" Then
                    survivalcurve = 5
                    If rdbData3.Checked = True Then
                        ' With the time-column layout the mixed exponential fit leaves the handler
                        ' without drawing, whereas the mixed Weibull branch below does handle that
                        ' layout through mwlikelihood2.
                        MsgBox("混合分布の場合はまだ対応していません。", MsgBoxStyle.Exclamation)
                        Exit Sub
                    Else
                        ires = set_tsdata()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If

                        ires = melikelihood()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If

                        If ngroup <> gs_varnumber Then
                            g_message = "群の数に問題があります。"
                            GoTo ERROR_Renamed
                        End If
                    End If
                Else
                    survivalcurve = 0
                End If

            End If

        ElseIf cmbDist.Text = "（混合）ワイブル分布" Then
            If Val(txtMix.Text) = 1 Then
                If cmbKMGraph.Text = "最小2乗予測" Then
                    survivalcurve = 2
                    ires = set_est1()
                    If ires = 1 Then
                        GoTo ERROR_Renamed
                    End If
                ElseIf cmbKMGraph.Text = "最尤予測" Then
                    survivalcurve = 4
                    If rdbData3.Checked = True Then
                        ires = wlikelihood2()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If
                    Else
                        ires = set_tsdata()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If

                        ires = wlikelihood()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If

                        If ngroup <> gs_varnumber Then
                            g_message = "群の数に問題があります。"
                            GoTo ERROR_Renamed
                        End If
                    End If
                Else
                    survivalcurve = 0
                End If
            ElseIf Val(txtMix.Text) >= 2 Then
                If cmbKMGraph.Text = "最小2乗予測" Then
                    survivalcurve = 0
                    MsgBox("最小2乗の場合は2群以上の予測はできません。", MsgBoxStyle.Exclamation)
                ElseIf cmbKMGraph.Text = "最尤予測" Then
                    survivalcurve = 6
                    If rdbData3.Checked = True Then

                        ires = mwlikelihood2()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If
                    Else
                        ires = set_tsdata()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If

                        ires = mwlikelihood()
                        If ires = 1 Then
                            GoTo ERROR_Renamed
                        End If

                        If ngroup <> gs_varnumber Then
                            g_message = "群の数に問題があります。"
                            GoTo ERROR_Renamed
                        End If
                    End If
                Else
                    survivalcurve = 0
                End If


            End If

        End If

        g_resgraphcaption = "累積生存関数グラフ"
        g_graphtype = 32
        ' Row 0 holds headers, and division i fills rows 2i+1 and 2i+2. For example, with ndiv = 3
        ' and ngroup = 2 the array spans rows 0..8 and columns 0..4, and column 0 stays unused.
        g_resgraphrow = 2 * ndiv + 2
        g_resgraphcol = 2 * ngroup
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)


        ' Only the time column 2c+1 of each group gets a label. The first layout uses the names in
        ' gs_catname1, and the others use 1-based group numbers.
        For c = 0 To ngroup - 1
            If rdbData1.Checked = True Then
                g_resgraphdata(0, 2 * c + 1) = "生存関数" & gs_catname1(c)
            Else
                g_resgraphdata(0, 2 * c + 1) = "生存関数" & VB.Format(c + 1)
            End If
        Next

        ' Each division adds two points at the same survival level, its start and end times, which
        ' gives a horizontal step. For example, (0, 1.0)-(5, 1.0) followed by (5, 0.8)-(8, 0.8)
        ' draws the drop at t = 5.
        For c = 0 To ngroup - 1
            flag = 0
            For i = 0 To ndiv
                ' flag stays 0 until the first division whose alive count is zero.
                If sdata2(i, c).alive > 0 And flag = 0 Then
                    g_resgraphdata(2 * i + 1, 2 * c + 1) = sdata2(i, c).stime
                    g_resgraphdata(2 * i + 1, 2 * c + 2) = sdata2(i, c).talive
                    g_resgraphdata(2 * i + 2, 2 * c + 1) = sdata2(i, c).etime
                    g_resgraphdata(2 * i + 2, 2 * c + 2) = sdata2(i, c).talive
                ElseIf sdata2(i, c).alive = 0 And flag = 0 Then
                    g_resgraphdata(2 * i + 1, 2 * c + 1) = sdata2(i, c).stime
                    g_resgraphdata(2 * i + 1, 2 * c + 2) = sdata2(i, c).talive
                    g_resgraphdata(2 * i + 2, 2 * c + 1) = ""
                    g_resgraphdata(2 * i + 2, 2 * c + 2) = ""
                    flag = 1
                ElseIf flag = 1 Then
                    g_resgraphdata(2 * i + 1, 2 * c + 1) = ""
                    g_resgraphdata(2 * i + 1, 2 * c + 2) = ""
                    g_resgraphdata(2 * i + 2, 2 * c + 1) = ""
                    g_resgraphdata(2 * i + 2, 2 * c + 2) = ""
                End If
            Next i
        Next c

        ' Any earlier graph form is disposed before a new one is created, so the global holds only
        ' the latest.
        If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph

        g_frmResultGraph.graph_subaxis = 1
        g_frmResultGraph.graph_notes = 1
        ' The curve code and its parameters must be set before the Refresh at the end, because the
        ' repaint draws from them.
        g_frmResultGraph.survivalcurve = survivalcurve
        ' The single-distribution codes store one column per group (λ) for exponential, or two
        ' (the fitted pair) for Weibull. Least-squares codes read estlambda, estwa and estwb, and
        ' likelihood codes read lambda, weiba and weibb.
        If survivalcurve = 1 Then 'lambdaがあれば
            ReDim g_frmResultGraph.survivalparam(ngroup - 1, 0)
            For c = 0 To ngroup - 1
                g_frmResultGraph.survivalparam(c, 0) = estlambda(c)
            Next c
        ElseIf survivalcurve = 3 Then
            ReDim g_frmResultGraph.survivalparam(ngroup - 1, 0)
            For c = 0 To ngroup - 1
                g_frmResultGraph.survivalparam(c, 0) = lambda(c)
            Next c
        ElseIf survivalcurve = 2 Then
            ReDim g_frmResultGraph.survivalparam(ngroup - 1, 1)
            For c = 0 To ngroup - 1
                g_frmResultGraph.survivalparam(c, 0) = estwa(c)
                g_frmResultGraph.survivalparam(c, 1) = estwb(c)
            Next c
        ElseIf survivalcurve = 4 Then
            ReDim g_frmResultGraph.survivalparam(ngroup - 1, 1)
            For c = 0 To ngroup - 1
                g_frmResultGraph.survivalparam(c, 0) = weiba(c)
                g_frmResultGraph.survivalparam(c, 1) = weibb(c)
            Next c
        ElseIf survivalcurve = 5 Then
            ' Mixed exponential packs two columns per component i, pparam at 2i and mlambda at
            ' 2i+1. For example, ndist = 2 gives columns 0..3.
            g_frmResultGraph.survivalndisp = ndist
            ReDim g_frmResultGraph.survivalparam(ngroup - 1, 2 * ndist - 1)
            For c = 0 To ngroup - 1
                For i = 0 To ndist - 1
                    g_frmResultGraph.survivalparam(c, 2 * i) = pparam(c, i)
                    g_frmResultGraph.survivalparam(c, 2 * i + 1) = mlambda(c, i)
                Next i
            Next c
        ElseIf survivalcurve = 6 Then
            ' Mixed Weibull packs three columns per component i: pparam at 3i, mweiba at 3i+1 and
            ' mweibb at 3i+2.
            g_frmResultGraph.survivalndisp = ndist
            ReDim g_frmResultGraph.survivalparam(ngroup - 1, 3 * ndist - 1)
            For c = 0 To ngroup - 1
                For i = 0 To ndist - 1
                    g_frmResultGraph.survivalparam(c, 3 * i) = pparam(c, i)
                    g_frmResultGraph.survivalparam(c, 3 * i + 1) = mweiba(c, i)
                    g_frmResultGraph.survivalparam(c, 3 * i + 2) = mweibb(c, i)
                Next i
            Next c
        End If
        ' Repainting the graph picture box happens last, once the data and parameters are all in
        ' place.
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub
ERROR_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Uses the same data preparation and checks as the graph button, then prints the log-rank
    ''' statistic, its degrees of freedom and its probability, with a conclusion against the
    ''' significance level.
    ''' </summary>
    Private Sub cmdLogRank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogRank.Click
        Dim ires As Integer
        Dim resstr As String


        On Error GoTo ERROR_Renamed
        g_message = "log-rank検定に問題があります。"

        If rdbData1.Checked = True Then 'つのデータファイルを対象とする
            ires = stat_makedata(0)
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If
            If gs_varnumber <= 1 Then
                g_message = "先頭列データの場合、変数は2つ以上選択して下さい。"
                GoTo ERROR_Renamed
            End If

            If rdbTDev1.Checked Then 'lifetable法
                ires = set_lifetable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            ElseIf rdbTDev2.Checked Then 'Kaplan-Meier法
                ires = set_KMtable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            End If

        ElseIf rdbData2.Checked = True Then '複数のデータファイルを対象とする
            ires = stat_makedata(3)
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If

            If rdbTDev1.Checked = True Then 'lifetable法
                ires = set_lifetable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            ElseIf rdbTDev2.Checked = True Then 'Kaplan-Meier法
                ires = set_KMtable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            End If

        ElseIf rdbData3.Checked = True Then 'つのデータファイルを対象とする
            ires = stat_makedata(100) '時間の列を指定
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If
            If gs_varnumber < 3 Or (gs_varnumber - 1) Mod 2 <> 0 Then
                g_message = "変数選択に問題があります。3列以上で、最初の列は時間です。"
                GoTo ERROR_Renamed
            End If
            ires = set_lifetable2()
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If

        End If

        ' set_LogRank works on the table just built and leaves its results in logrankchi,
        ' logrankdf and logrankpr.
        ires = set_LogRank()

        If ires = 1 Then
            GoTo ERROR_Renamed
        End If

        ''ログランク検定
        resstr = "log-rank検定（生存曲線比較）結果"
        resprint(resstr)
        resstr = ""
        resprint(resstr)

        resstr = "χ2値     " & VB.Format(logrankchi, g_dec)
        resprint(resstr)
        resstr = "自由度    " & VB.Format(logrankdf, "0")
        resprint(resstr)
        resstr = "片側確率  " & VB.Format(logrankpr, g_dec)
        resprint(resstr)
        ' An empty format string prints the significance level in general number format.
        resstr = "有意水準α　" & VB.Format(gs_sigvalue, "")
        resprint(resstr)
        ' The comparison is strict, so a probability exactly equal to α falls into the "no
        ' difference" branch.
        If logrankpr < gs_sigvalue Then
            resstr = "Ｐ＜αより、群間に差があるといえる。"
            resprint(resstr)
        Else
            resstr = "Ｐ≧αより、群間に差があるといえない。"
            resprint(resstr)
        End If

        g_restextcaption = "log-rank検定"
        ' The text result form is recreated only after every resprint line has been written.
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        Exit Sub
ERROR_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub


    ''' <summary>
    ''' Fits two cumulative hazard models per group to the thazard column of sdata2: Λ(t) = λt, and
    ''' the Weibull form Λ(t) = (t/β)^α. Results go into elambda, walpha and wbeta, and the function
    ''' returns 0 on success or 1 with g_message set.
    ''' </summary>
    Private Function estHazard() As Integer
        'ハザード関数の推定
        Dim i, j, cnt As Integer
        Dim sum1, sum2, sumx1, sumx2 As Double

        On Error GoTo ERROR_Renamed

        ReDim elambda(ngroup - 1)

        '指数分布の場合
        For j = 0 To ngroup - 1
            sum1 = 0
            sum2 = 0
            For i = 0 To ndiv - 1
                ' A division is used only if alive, ralive and thazard are all positive. The time
                ' window from txtStart1 to txtStart2 limits the exponential fit only.
                If sdata2(i, j).alive > 0 And sdata2(i, j).ralive > 0 And sdata2(i, j).thazard > 0 Then
                    If sdata2(i, j).stime >= VB.Val(txtStart1.Text) And sdata2(i, j).stime <= VB.Val(txtStart2.Text) Then
                        sum1 = sum1 + sdata2(i, j).stime ^ 2
                        sum2 = sum2 + sdata2(i, j).stime * sdata2(i, j).thazard
                    End If
                End If
            Next i
            ' This is a least-squares line through the origin, λ = Σ t·Λ / Σ t². For example,
            ' points (1, 0.2) and (2, 0.4) give 1.0 / 5 = 0.2. With no qualifying division, this
            ' Double 0/0 gives NaN rather than raising an error.
            elambda(j) = sum2 / sum1
        Next j

        'ワイブル分布の場合
        ReDim walpha(ngroup - 1)
        ReDim wbeta(ngroup - 1)
        For j = 0 To ngroup - 1
            sumx1 = 0
            sumx2 = 0
            cnt = 0
            ' The Weibull fit uses every qualifying division regardless of the time window,
            ' because a straight line in ln t against ln Λ has slope α.
            For i = 0 To ndiv - 1
                If sdata2(i, j).alive > 0 And sdata2(i, j).ralive > 0 And sdata2(i, j).thazard > 0 Then
                    cnt = cnt + 1
                    sumx1 = sumx1 + Math.Log(sdata2(i, j).stime)
                    sumx2 = sumx2 + Math.Log(sdata2(i, j).thazard)
                End If
            Next i
            ' These are the means of ln t and ln Λ. A cnt of zero gives NaN here instead of
            ' reaching the error handler.
            sumx1 = sumx1 / cnt
            sumx2 = sumx2 / cnt
            sum1 = 0
            sum2 = 0
            For i = 0 To ndiv - 1
                If sdata2(i, j).alive > 0 And sdata2(i, j).ralive > 0 And sdata2(i, j).thazard > 0 Then
                    sum1 = sum1 + (Math.Log(sdata2(i, j).stime) - sumx1) ^ 2
                    sum2 = sum2 + (Math.Log(sdata2(i, j).stime) - sumx1) * (Math.Log(sdata2(i, j).thazard) - sumx2)
                End If
            Next i
            ' α is the cross-product of the deviations of ln t and ln Λ divided by the sum of
            ' squared deviations of ln t.
            walpha(j) = sum2 / sum1
            ' Since ln Λ = α ln t − α ln β, the intercept is mean(ln Λ) − α·mean(ln t), and β =
            ' exp(−intercept / α). For example, with Λ = (t/2)^1.5 at t = 2 and t = 4: α = 1.5,
            ' intercept = −1.0397, and β = exp(0.6931) = 2.
            wbeta(j) = Math.Exp(-(sumx2 - walpha(j) * sumx1) / walpha(j))
        Next j
        estHazard = 0
        Exit Function
' This message replaces the caller's generic text, so the caller's message box names this routine.
ERROR_Renamed:
        estHazard = 1
        g_message = "ハザード関数の推定に問題があります。(estHazard)"
    End Function

    ''' <summary>
    ''' Builds the table as the other buttons do, but skips their variable-count checks, then prints
    ''' the fitted hazard models for each group.
    ''' </summary>
    Private Sub cmdTHazard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTHazard.Click
        Dim i, ires As Integer
        Dim resstr As String

        On Error GoTo ERROR_Renamed
        g_message = "計算に問題があります。"

        If rdbData1.Checked = True Then 'つのデータファイルを対象とする
            ires = stat_makedata(0)
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If

            If rdbTDev1.Checked Then 'lifetable法
                ires = set_lifetable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            ElseIf rdbTDev2.Checked Then 'Kaplan-Meier法
                ires = set_KMtable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            End If
        ElseIf rdbData2.Checked = True Then '複数のデータファイルを対象とする
            ires = stat_makedata(3)
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If
            If rdbTDev1.Checked = True Then 'lifetable法
                ires = set_lifetable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            ElseIf rdbTDev2.Checked = True Then 'Kaplan-Meier法
                ires = set_KMtable()
                If ires = 1 Then
                    GoTo ERROR_Renamed
                End If
            End If

        ElseIf rdbData3.Checked = True Then 'つのデータファイルを対象とする
            ires = stat_makedata(100) '時間の列を指定
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If
            ires = set_lifetable2()
            If ires = 1 Then
                GoTo ERROR_Renamed
            End If

        End If

        ' estHazard needs sdata2 and ngroup from the preparation above. Its error message, when
        ' set, is what the handler displays.
        ires = estHazard()
        If ires = 1 Then
            GoTo ERROR_Renamed
        End If

        resstr = "指数分布の場合"
        resprint(resstr)
        For i = 0 To ngroup - 1
            If rdbData1.Checked = True Then
                resstr = "群" & gs_catname1(i)
                resprint(resstr)
            Else
                resstr = "群" & VB.Format(i + 1)
                resprint(resstr)
            End If
            ' λ is printed to four decimals, and the same value in the Λ(t) formula is printed to
            ' five.
            resstr = "　λ：" & VB.Format(elambda(i), "0.0000")
            resprint(resstr)
            resstr = "　Λ(t) = " & VB.Format(elambda(i), "0.00000") & "*t"
            resprint(resstr)
        Next i
        resstr = ""
        resprint(resstr)
        resstr = "ワイブル分布の場合"
        resprint(resstr)
        For i = 0 To ngroup - 1
            If rdbData1.Checked = True Then
                resstr = "群" & gs_catname1(i)
                resprint(resstr)
            Else
                resstr = "群" & VB.Format(i + 1)
                resprint(resstr)
            End If
            resstr = "　α：" & VB.Format(walpha(i), "0.0000")
            resprint(resstr)
            resstr = "　β：" & VB.Format(wbeta(i), "0.0000")
            resprint(resstr)
            ' For example, β = 2 and α = 1.5 print as "Λ(t) = (t/2.00000)^1.5000".
            resstr = "　Λ(t) = (t/" & VB.Format(wbeta(i), "0.00000") & ")^" & VB.Format(walpha(i), "0.0000")
            resprint(resstr)
        Next i


        ' The caption is set before the text form is recreated, and the new form is built after
        ' all lines are printed.
        g_restextcaption = "モデル予測"

        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        Exit Sub
ERROR_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

End Class
