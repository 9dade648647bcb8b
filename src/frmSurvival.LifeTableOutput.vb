' Turns computed survival results into displays: a graph of one chosen curve per group, a grid or
' text of median, mean and exponential or Weibull fit figures, a per-interval table, and a help
' text on input layouts. Every display fills shared global buffers (g_resgraphdata, g_resgriddata,
' or lines sent through resprint) plus a caption, then disposes any earlier window of that kind
' and creates a new one. All of them read sdata2 (rows 0 to ndiv, one column per group) and the
' per-group arrays, which the calculation steps must fill first. The graph handler runs those
' steps itself. Failures travel through g_message, and helpers return 1 when they fail.
Option Compare Text

Imports VB = Microsoft.VisualBasic

Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

    Private Sub cmdGraph1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph1.Click
        ' g_message is set to a generic text first, so a runtime error with no more specific
        ' message still shows something. A helper that returns 1 can replace it before the jump,
        ' as disp_linear does.
        On Error GoTo ErrorHandler
        g_message = "グラフの作成に問題があります。"

        Dim i As Integer, j As Integer, k As Integer, errorflag As Integer
        Dim gtype As Integer
        ' Each input layout calls stat_makedata with its own mode number, then builds the interval
        ' table with the routine the rdbTDev choice selects.
        If rdbData1.Checked = True Then
            k = 0
            errorflag = Stat.stat_makedata(k)
            If errorflag = 1 Then GoTo ErrorHandler

            ' The layout with the group code in the first column needs at least two selected
            ' variables. Only this layout is checked here.
            If gs_varnumber <= 1 Then
                g_message = "先頭列データの場合、変数は2つ以上選択して下さい。"
                GoTo ErrorHandler
            End If
            If rdbTDev1.Checked = True Then
                errorflag = Me.set_lifetable()
                If errorflag = 1 Then GoTo ErrorHandler
            ElseIf rdbTDev2.Checked = True Then
                errorflag = Me.set_KMtable()
                If errorflag = 1 Then GoTo ErrorHandler
            End If

        ElseIf rdbData2.Checked = True Then
            k = 3
            errorflag = Stat.stat_makedata(k)
            If errorflag = 1 Then GoTo ErrorHandler
            If rdbTDev1.Checked = True Then
                errorflag = set_lifetable()
                If errorflag = 1 Then GoTo ErrorHandler
            ElseIf rdbTDev2.Checked = True Then
                errorflag = set_KMtable()
                If errorflag = 1 Then GoTo ErrorHandler
            End If

        ElseIf rdbData3.Checked = True Then
            ' The time, count and event layout always uses set_lifetable2, whatever the rdbTDev
            ' choice.
            k = 100
            errorflag = Stat.stat_makedata(k)
            If errorflag = 1 Then GoTo ErrorHandler
            ' One time column must be followed by whole pairs of columns. Five columns pass
            ' because (5-1) Mod 2 = 0; four fail because 3 Mod 2 = 1.
            If gs_varnumber < 3 Or (gs_varnumber - 1) Mod 2 <> 0 Then
                g_message = "変数選択に問題があります。3列以上で、最初の列は時間です。"
                GoTo ErrorHandler
            End If
            errorflag = set_lifetable2()
            If errorflag = 1 Then GoTo ErrorHandler
        End If

        ' If the combo text matches none of the entries, gtype stays 0, so no header or data cells
        ' are written and the caption keeps its earlier value.
        gtype = 0
        If cmbGraph1.Text = "生存数" Then
            g_resgraphcaption = "生存数グラフ"
            gtype = 1
        ElseIf cmbGraph1.Text = "累積生存関数" Then
            g_resgraphcaption = "累積生存関数グラフ"
            gtype = 2
        ElseIf cmbGraph1.Text = "ハザード関数" Then
            g_resgraphcaption = "ハザード関数グラフ"
            gtype = 3
        ElseIf cmbGraph1.Text = "累積ハザード関数" Then
            g_resgraphcaption = "累積ハザード関数グラフ"
            gtype = 4
        ElseIf cmbGraph1.Text = "指数分布確認" Then
            g_resgraphcaption = "指数分布確認グラフ(-logS/t)"
            gtype = 5
        ElseIf cmbGraph1.Text = "ワイブル分布確認" Then
            g_resgraphcaption = "ワイブル分布確認グラフ(log(-logS)/log(t))"
            gtype = 6
        End If

        ' set_est1 fills the median, mean and fit arrays. The two distribution checks also open a
        ' grid of those figures next to the graph.
        errorflag = set_est1()
        If errorflag = 1 Then GoTo ErrorHandler
        If gtype = 5 Then
            Call disp_linear(0)
        ElseIf gtype = 6 Then
            Call disp_linear(1)
        End If

        g_graphtype = 33

        ' Row 0 holds the series names and column 0 holds the x values. Rows 1 to ndiv+1 take
        ' points i = 0 to ndiv, and columns 1 to ngroup take the groups. For example, ndiv = 10
        ' and ngroup = 2 give a 12 by 3 array.
        g_resgraphrow = ndiv + 1 : g_resgraphcol = ngroup
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        Dim flag As Integer
        Dim gtemp As String
        ' The layout with a first-column group code labels series with its category names; other
        ' layouts number the groups from 1.
        For j = 0 To ngroup - 1
            If rdbData1.Checked = True Then
                gtemp = gs_catname1(j)
            Else
                gtemp = Format(j + 1, "")
            End If
            If gtype = 1 Then
                g_resgraphdata(0, j + 1) = "生存数" & gtemp
            ElseIf gtype = 2 Then
                g_resgraphdata(0, j + 1) = "生存関数" & gtemp
            ElseIf gtype = 3 Then
                g_resgraphdata(0, j + 1) = "hazard" & gtemp
            ElseIf gtype = 4 Then
                g_resgraphdata(0, j + 1) = "累積hazard" & gtemp
            ElseIf gtype = 5 Then
                g_resgraphdata(0, j + 1) = "-lnS" & gtemp & "/t"
            ElseIf gtype = 6 Then
                g_resgraphdata(0, j + 1) = "ln(-lnS" & gtemp & ")/lnt"
            End If
            flag = 0
            ' The x column is rewritten for each group, so the values from the last group stay in
            ' it.
            For i = 0 To ndiv
                If gtype = 1 Then
                    g_resgraphdata(i + 1, 0) = Format$(sdata2(i, j).stime, "0")
                    ' The count curve is drawn down to the first interval where the count reaches
                    ' 0. That point is kept, and every later cell is blank.
                    If sdata2(i, j).alive > 0 And flag = 0 Then
                        g_resgraphdata(i + 1, j + 1) = sdata2(i, j).alive
                    ElseIf sdata2(i, j).alive = 0 And flag = 0 Then
                        g_resgraphdata(i + 1, j + 1) = sdata2(i, j).alive
                        flag = 1
                    Else
                        If flag = 1 Then
                            g_resgraphdata(i + 1, j + 1) = ""
                        End If
                    End If
                ElseIf gtype = 2 Then
                    g_resgraphdata(i + 1, 0) = Format$(sdata2(i, j).stime, "0")
                    ' The survival function is plotted while the count is positive. The first
                    ' zero-count row is plotted once, and later zero-count rows are blank.
                    If sdata2(i, j).alive > 0 Then
                        g_resgraphdata(i + 1, j + 1) = sdata2(i, j).talive
                    ElseIf sdata2(i, j).alive = 0 And flag = 0 Then
                        g_resgraphdata(i + 1, j + 1) = sdata2(i, j).talive
                        flag = 1
                    Else
                        If flag = 1 Then
                            g_resgraphdata(i + 1, j + 1) = ""
                        End If
                    End If
                ElseIf gtype = 3 Then
                    g_resgraphdata(i + 1, 0) = Format$(sdata2(i, j).stime, "0")
                    ' The hazard is plotted only for intervals that still have a positive count.
                    If sdata2(i, j).alive > 0 Then
                        g_resgraphdata(i + 1, j + 1) = sdata2(i, j).hazard
                    Else
                        g_resgraphdata(i + 1, j + 1) = ""
                    End If
                ElseIf gtype = 4 Then
                    g_resgraphdata(i + 1, 0) = Format$(sdata2(i, j).stime, "0")
                    ' The cumulative hazard is shown only where both the survival function and the
                    ' interval survival rate are positive.
                    If sdata2(i, j).talive > 0 And sdata2(i, j).ralive > 0 Then
                        g_resgraphdata(i + 1, j + 1) = sdata2(i, j).thazard
                    Else
                        g_resgraphdata(i + 1, j + 1) = ""
                    End If
                ElseIf gtype = 5 Then
                    g_resgraphdata(i + 1, 0) = Format$(sdata2(i, j).stime, "0")
                    ' The y value is -ln S against time, which needs S > 0. For example, S = 0.5
                    ' gives 0.693.
                    If sdata2(i, j).talive > 0 Then
                        g_resgraphdata(i + 1, j + 1) = -(Math.Log(sdata2(i, j).talive))
                    Else
                        g_resgraphdata(i + 1, j + 1) = ""
                    End If
                ElseIf gtype = 6 Then
                    ' The x axis is ln t, so times of 0 or less leave the cell blank.
                    If sdata2(i, j).stime > 0 Then
                        g_resgraphdata(i + 1, 0) = Math.Log(sdata2(i, j).stime)
                    Else
                        g_resgraphdata(i + 1, 0) = ""
                    End If
                    ' ln(-ln S) is defined only for 0 < S < 1. For example, S = 0.5 gives
                    ' ln(0.693) = -0.367. S = 1 would give the log of 0.
                    If sdata2(i, j).stime > 0 And sdata2(i, j).talive > 0 And sdata2(i, j).talive < 1 Then
                        g_resgraphdata(i + 1, j + 1) = Math.Log(-Math.Log(sdata2(i, j).talive))
                    Else
                        g_resgraphdata(i + 1, j + 1) = ""
                    End If
                End If
            Next
        Next
        ' Only one graph window is held in g_frmResultGraph, so the old one is disposed before the
        ' new one is created from the filled buffers.
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_subaxis = 1
        g_frmResultGraph.graph_notes = 1
        g_frmResultGraph.graph_point = 1
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' The help text sends each format line through resprint before the text window is created.
    ''' </summary>
    Private Sub cmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExp.Click
        Dim buf As String
        buf = "データ形式について" : Call resprint(buf)
        buf = "注）打ち切りデータは生存時間の数字の後ろに+記号を付けて下さい。" : Call resprint(buf)
        buf = "" : Call resprint(buf)
        buf = "個体生存期間（先頭列）データから" : Call resprint(buf)
        buf = "　(レコード名), 群分け記号, 生存時間" : Call resprint(buf)
        buf = "個体生存期間（群別）データから" : Call resprint(buf)
        buf = "　(レコード名), 生存時間1, 生存時間2, …" : Call resprint(buf)
        buf = "時刻,生存数1,発生数1 データから" : Call resprint(buf)
        buf = "　(期間名), 開始時刻, 生存数1, 期間発生数1, 生存数2, 期間発生数2, …" : Call resprint(buf)
        buf = "ハザードモデルデータから" : Call resprint(buf)
        buf = "　(レコード名), 生存時間, 説明変数1, 説明変数2, …" : Call resprint(buf)
        buf = "　比例ハザードモデルだけで使えるデータ形式です。" : Call resprint(buf)
        buf = "" : Call resprint(buf)
        g_restextcaption = "解説" : If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        ' The window is 520 by 300 and is centred inside g_frmMDIAnalysis, using half the size
        ' difference on each axis.
        g_frmResultText.Width = 520 : g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds a grid with one row per group showing median, mean, correlation R and R squared. Mode
    ''' 0 uses the exponential check and mode 1 the Weibull check. For example, R = 0.95 gives R^2 =
    ''' 0.9025. Returns 0 on success and 1 after setting g_message.
    ''' </summary>
    Private Function disp_linear(ByVal mode As Integer) As Integer
        On Error GoTo ErrorHandler

        ' The grid has ngroup+1 rows, with row 0 as the header, and 5 columns, with column 0
        ' holding the group labels.
        g_resgridrow = ngroup : g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "メジアン"
        g_resgriddata(0, 2) = "平均"
        g_resgriddata(0, 3) = "直線性R"
        g_resgriddata(0, 4) = "直線性R^2"
        Dim i As Integer
        For i = 0 To ngroup - 1
            If rdbData1.Checked = True Then
                g_resgriddata(i + 1, 0) = "群" & gs_catname1(i)
            Else
                g_resgriddata(i + 1, 0) = "群" & Format(i + 1, "")
            End If
            g_resgriddata(i + 1, 1) = smedian(i)
            g_resgriddata(i + 1, 2) = smean(i)
            If mode = 0 Then
                g_resgriddata(i + 1, 3) = rexp(i)
                g_resgriddata(i + 1, 4) = rexp(i) ^ 2
            ElseIf mode = 1 Then
                g_resgriddata(i + 1, 3) = rweibull(i)
                g_resgriddata(i + 1, 4) = rweibull(i) ^ 2
            End If
        Next

        g_resgridautodecimal = False
        If mode = 0 Then
            g_resgridcaption = "生存時間と指数分布の確認"
        ElseIf mode = 1 Then
            g_resgridcaption = "生存時間とワイブル分布の確認"
        End If
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Formats the data cells, starting at row 1 and column 1 and running to the grid's extent,
        ' as "0.000".
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        disp_linear = 0 : Exit Function

ErrorHandler:
        g_message = "分布型の検査に問題があります。(disp_linear)"
        disp_linear = 1 : Exit Function
    End Function

    ''' <summary>
    ''' Writes a text report per group: median and mean survival time, the least-squares λ for
    ''' S(t)=exp(-λt), and a and b for S(t)=exp(-(t/b)^a), each with R and R². Every value is
    ''' formatted to three decimals. Returns 0, or 1 after setting g_message.
    ''' </summary>
    Private Function disp_stext() As Integer
        On Error GoTo ErrorHandler

        Dim i As Integer, buf As String
        For i = 0 To ngroup - 1
            If rdbData1.Checked = True Then
                buf = "群" & gs_catname1(i) : Call resprint(buf)
            Else
                buf = "群" & Format(i + 1, "") : Call resprint(buf)
            End If
            buf = "　メジアン生存時間　" & Format$(smedian(i), "0.000") : Call resprint(buf)
            buf = "　平均生存時間　　　" & Format$(smean(i), "0.000") : Call resprint(buf)
            buf = "　指数最小2乗推定 S(t)=exp(-λt)" : Call resprint(buf)
            buf = "　　　λ = " & Format$(estlambda(i), "0.000") : Call resprint(buf)
            buf = "　　　 R = " & Format$(rexp(i), "0.000") : Call resprint(buf)
            buf = "　　　R^2= " & Format$(rexp(i) ^ 2, "0.000") : Call resprint(buf)
            buf = "　ワイブル最小2乗推定　S(t)=exp(-(t/b)^a)" : Call resprint(buf)
            buf = "　　　 a = " & Format$(estwa(i), "0.000") : Call resprint(buf)
            buf = "　　　 b = " & Format$(estwb(i), "0.000") : Call resprint(buf)
            buf = "　　　 R = " & Format$(rweibull(i), "0.000") : Call resprint(buf)
            buf = "　　　R^2= " & Format$(rweibull(i) ^ 2, "0.000") : Call resprint(buf)
        Next

        g_restextcaption = "生存時間推定値"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        disp_stext = 0 : Exit Function

ErrorHandler:
        g_message = "生存時間推定値の表示に問題があります。(disp_stext)"
        disp_stext = 1 : Exit Function
    End Function

    ''' <summary>
    ''' Builds the per-interval table for every group in one grid, with 15 result columns. Returns
    ''' 0, or 1 after setting g_message.
    ''' </summary>
    Private Function disp_sgrid() As Integer
        On Error GoTo ErrorHandler

        ' Each group takes a block of ndiv+1 rows: ndiv interval rows plus one closing row.
        g_resgridrow = (ndiv + 1) * ngroup : g_resgridcol = 15
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "値<T"
        g_resgriddata(0, 2) = "T<=値"
        g_resgriddata(0, 3) = "間隔"
        g_resgriddata(0, 4) = "生存数"
        g_resgriddata(0, 5) = "期間発生数"
        g_resgriddata(0, 6) = "打ち切り数"
        g_resgriddata(0, 7) = "リスク数"
        g_resgriddata(0, 8) = "期間発生率"
        g_resgriddata(0, 9) = "期間生存率"
        g_resgriddata(0, 10) = "生存関数"
        g_resgriddata(0, 11) = "標準誤差"
        g_resgriddata(0, 12) = "生存時間"
        g_resgriddata(0, 13) = "密度関数"
        g_resgriddata(0, 14) = "ハザード"
        g_resgriddata(0, 15) = "累積ハザード"

        Dim i As Integer, j As Integer, k As Integer
        Dim lflag As Integer
        For j = 0 To ngroup - 1
            lflag = 0
            For i = 0 To ndiv - 1
                ' Row index k places interval i of group j inside that group's block. For example,
                ' ndiv = 4, j = 1 and i = 2 give k = 7, which is written to grid row 8.
                k = (ndiv + 1) * j + i
                g_resgriddata(k + 1, 0) = Format(i + 1, "")
                g_resgriddata(k + 1, 1) = Format(sdata2(i, j).stime, "0.0")
                If i < ndiv Then
                    g_resgriddata(k + 1, 2) = Format(sdata2(i, j).etime, "0.0")
                    g_resgriddata(k + 1, 3) = Format(sdata2(i, j).tdev, "0.0")
                End If
                ' lflag works like the graph flag. Rows with a positive count get the full
                ' statistics, the first zero-count row gets only the count and the survival
                ' function, and later rows keep only their time cells.
                If sdata2(i, j).alive > 0 And lflag = 0 Then
                    g_resgriddata(k + 1, 4) = Format(sdata2(i, j).alive, "0")
                    g_resgriddata(k + 1, 5) = Format(sdata2(i, j).death, "0")
                    g_resgriddata(k + 1, 6) = Format(sdata2(i, j).dstop, "0")
                    g_resgriddata(k + 1, 7) = Format(sdata2(i, j).risk, "0.0")
                    g_resgriddata(k + 1, 8) = Format(sdata2(i, j).rdeath, "0.0000")
                    g_resgriddata(k + 1, 9) = Format(sdata2(i, j).ralive, "0.0000")
                    g_resgriddata(k + 1, 10) = Format(sdata2(i, j).talive, "0.0000")
                    ' The first interval gets no standard error cell.
                    If i >= 1 Then
                        g_resgriddata(k + 1, 11) = Format(sdata2(i, j).sdalive, "0.0000")
                    End If
                    g_resgriddata(k + 1, 12) = Format(sdata2(i, j).meanlife, "0.0000")
                    g_resgriddata(k + 1, 13) = Format(sdata2(i, j).pdeath, "0.0000")
                    g_resgriddata(k + 1, 14) = Format(sdata2(i, j).hazard, "0.0000")
                    g_resgriddata(k + 1, 15) = Format(sdata2(i, j).thazard, "0.0000")
                ElseIf sdata2(i, j).alive = 0 And lflag = 0 Then
                    g_resgriddata(k + 1, 4) = Format(sdata2(i, j).alive, "0")
                    g_resgriddata(k + 1, 10) = Format(sdata2(i, j).talive, "0.0000")
                    lflag = 1
                End If
            Next
            ' After the loop finishes, i equals ndiv, so this closing row reads sdata2(ndiv, j).
            ' That also holds when ndiv is 0. The row shows only the start time, count, censored
            ' count, risk count and survival function.
            k = (ndiv + 1) * j + ndiv
            g_resgriddata(k + 1, 0) = Format(i + 1, "")
            g_resgriddata(k + 1, 1) = Format(sdata2(i, j).stime, "0.0")
            g_resgriddata(k + 1, 4) = Format(sdata2(i, j).alive, "0")
            g_resgriddata(k + 1, 6) = Format(sdata2(i, j).dstop, "0")
            g_resgriddata(k + 1, 7) = Format(sdata2(i, j).risk, "0.0")
            g_resgriddata(k + 1, 10) = Format(sdata2(i, j).talive, "0.0000")
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "生存時間分布表"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        disp_sgrid = 0 : Exit Function

ErrorHandler:
        g_message = "結果のグリッド表示に問題があります。(disp_sgrid)"
        disp_sgrid = 1 : Exit Function
    End Function

End Class
