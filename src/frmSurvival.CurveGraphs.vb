' Fits exponential or Weibull lifetime models, single or mixed, to grouped survival data and turns
' the fitted curves into a table that a result graph form draws. SGraph builds the working data
' from the selected layout, finds the largest interval end time, runs the fit chosen by the
' distribution box and the mixture count, and hands the curve type to disp_dlife. disp_dlife
' samples the survival, density or hazard curve at 101 points per group or mixture component, sets
' the axis scales, and fills the shared g_resgraph* fields before creating a new frmResultGraph.
' The three button handlers run a fixed preparation sequence and a single or mixed Weibull hazard
' fit before each of their own drawing routines. Steps talk through shared fields such as groupno,
' ndist, maxt, lambda and the weib* arrays, so the call order matters, and each step returns 1 on
' failure. Option Compare Text makes the string tests on cmbDist.Text textual comparisons.
Option Compare Text
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One row of a life table: the interval bounds and midpoint, the counts of deaths, additions
    ''' and dropouts, the risk set, and the survival, mean life, probability and hazard estimates
    ''' derived from them.
    ''' </summary>
    Structure survivedata
        Dim stime As Double             '始点
        Dim etime As Double             '終点
        Dim tdev As Double              '中央値
        Dim death As Double             '死亡数
        Dim alive As Double             '追加された生存数
        Dim dstop As Double             '脱落数
        Dim risk As Double              'リスク集合処理後のサンプル数
        Dim ralive As Double            'ralive=risk-death
        Dim rdeath As Double            'rdeath=death/risk
        Dim talive As Double            'Total alive
        Dim sdalive As Double           '生存関数
        Dim meanlife As Double          '平均生存時間
        Dim pdeath As Double            'Estinated probability
        Dim hazard As Double            'underground 混合分布の場合はbath not effctiveのこと
        Dim thazard As Double           'Total of the hazard rate
    End Structure

    Private Sub SGraph(smode As Integer)
        ' Any runtime error jumps to errlabel and shows whatever g_message holds at that moment;
        ' the validation checks below overwrite the preset text with their own.
        On Error GoTo errlabel
        g_message = "最尤推定の計算に問題があります。"

        Dim i As Integer, j As Integer
        Dim flag As Integer

        ' The three radio buttons pick the data layout: stat_makedata gets 0, 3 or 100, and the
        ' first two build a Kaplan-Meier table while the third builds a life table.
        If rdbData1.Checked = True Then
            'データは先頭列
            flag = stat_makedata(0)
            If flag = 1 Then GoTo errlabel

            ' This layout needs at least two selected variables; one or none stops before any
            ' table is built.
            If gs_varnumber <= 1 Then
                g_message = "先頭列データの場合、変数は2つ以上選択して下さい。"
                GoTo errlabel
            End If

            flag = set_tsdata()
            If flag = 1 Then GoTo errlabel

            flag = set_KMtable()            'KM-table
            If flag = 1 Then GoTo errlabel

            ' groupno is the number of curves to draw and sizes the loops both here and in
            ' disp_dlife.
            groupno = gs_varnumber
        ElseIf rdbData2.Checked = True Then
            flag = stat_makedata(3)
            If flag = 1 Then GoTo errlabel
            flag = set_tsdata()
            If flag = 1 Then GoTo errlabel
            flag = set_KMtable()            'KM-table
            If flag = 1 Then GoTo errlabel

            groupno = gs_varnumber
        Else
            flag = stat_makedata(100)
            If flag = 1 Then GoTo errlabel
            ' A time column followed by pairs of columns: 3 or 5 variables pass, while 4 fails
            ' because (4 - 1) Mod 2 is 1.
            If gs_varnumber < 3 Or ((gs_varnumber - 1) Mod 2) <> 0 Then
                g_message = "変数選択に問題があります。3列以上で、最初の列は時間です。"
                GoTo errlabel
            End If
            flag = set_lifetable2()
            If flag = 1 Then GoTo errlabel

            groupno = ngroup
        End If

        'get max t
        maxt = 0
        ' maxt becomes the largest interval end time over every group, and later sets the right
        ' end of the x axis.
        For j = 0 To groupno - 1
            For i = 0 To ndiv - 1
                If maxt < sdata2(i, j).etime Then
                    maxt = sdata2(i, j).etime
                End If
            Next
        Next

        ' ndist holds the mixture count; text that is zero or not a number matches none of the
        ' branches below, so nothing is fitted or drawn.
        ndist = CInt(Val(txtMix.Text))
        ' The fit depends on both the distribution name and the mixture count; exponential fits
        ' draw with mode2 0 and Weibull fits with mode2 1.
        If cmbDist.Text = "（混合）指数分布" And Val(txtMix.Text) = 1 Then
            If rdbData3.Checked = True Then
                flag = set_est1()
                If flag = 1 Then GoTo errlabel
                flag = elikelihood2()
                If flag = 1 Then GoTo errlabel
            Else
                flag = set_est1()
                If flag = 1 Then GoTo errlabel
                flag = elikelihood()
                If flag = 1 Then GoTo errlabel
            End If
            flag = disp_dlife(smode, 0)
            If flag = 1 Then GoTo errlabel
        ElseIf cmbDist.Text = "（混合）ワイブル分布" And Val(txtMix.Text) = 1 Then
            If rdbData3.Checked = True Then
                flag = set_est1()
                If flag = 1 Then GoTo errlabel
                flag = wlikelihood2()
                If flag = 1 Then GoTo errlabel
                groupno = ngroup
            Else
                flag = set_est1()
                If flag = 1 Then GoTo errlabel
                flag = wlikelihood()
                If flag = 1 Then GoTo errlabel
                groupno = gs_varnumber
            End If
            flag = disp_dlife(smode, 1)
            If flag = 1 Then GoTo errlabel
        ElseIf cmbDist.Text = "（混合）指数分布" And Val(txtMix.Text) >= 2 Then
            If rdbData3.Checked = True Then
                ' With the third layout and a mixed exponential model the user gets a message and
                ' no graph.
                MsgBox("混合分布の場合はまだ対応していません。", MsgBoxStyle.Exclamation)
                Return
            Else
                flag = set_est1()
                If flag = 1 Then GoTo errlabel
                flag = melikelihood()
                If flag = 1 Then GoTo errlabel
            End If
            flag = disp_dlife(smode, 0)
            If flag = 1 Then GoTo errlabel
        ElseIf cmbDist.Text = "（混合）ワイブル分布" And Val(txtMix.Text) >= 2 Then
            If rdbData3.Checked = True Then
                flag = mwlikelihood2()
                If flag = 1 Then GoTo errlabel
            Else
                flag = set_est1()
                If flag = 1 Then GoTo errlabel
                flag = mwlikelihood()
                If flag = 1 Then GoTo errlabel
            End If
            flag = disp_dlife(smode, 1)
            If flag = 1 Then GoTo errlabel
        End If

        Return
errlabel:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Return

    End Sub

    ''' <summary>
    ''' Returns 0 after the graph is built, or 1 with g_message set; mode1 selects survival, density
    ''' or hazard and mode2 selects exponential or Weibull.
    ''' </summary>
    Private Function disp_dlife(mode1 As Integer, mode2 As Integer) As Integer
        On Error GoTo errlabel
        '生存関数の生成 mode1=0:生存関数、=1:密度関数、=2ハザード関数, mode2=0:指数分布、1:weibull分布

        Dim k As Integer, j As Integer, ii As Integer, i As Integer

        ' Each curve is sampled at ndiv2 + 1 = 101 evenly spaced times from 0 to the right end of
        ' the x axis.
        Dim ndiv2 As Integer = 100      '数値計算の分割数
        Dim ngroup2 As Integer = groupno
        Dim stime, ftime As Double      '計算開始と終了時間
        Dim dm, dmp As Double           '分割時間と幅　別のdmpとは違う
        Dim ax(,) As Double
        Dim ntotal, ngroup3 As Integer  'ntotal=総データ数
        Dim ndiv3 As Integer

        ' The x axis is asked to reach 10% past the largest end time, so maxt = 50 requests 55.
        Dim ftime3 As Double = 1.1

        Dim ymin3 As Double = 0
        stime = 0 : ftime = maxt * ftime3

        Dim tempst As Double

        ' After this call the axis start, end, division and count are read from gs_init, gs_end,
        ' gs_div and gs_ndiv.
        Call stat_scale(ymin3, ftime)   'x軸
        stime = gs_init
        ftime = gs_end
        dm = gs_div             'dmとnum_divisionの設定
        ndiv3 = gs_ndiv
        ' The step runs from the scaled axis end, not from maxt: an end of 60 gives dmp = 0.6.
        dmp = ftime / ndiv2

        Dim npara As Integer

        ' With decomposition each mixture component of each group gets a column of its own, so
        ' there are ngroup2 * ndist curves.
        If ChkDecomp.Checked = True Then
            ntotal = ngroup2 * ndist
            npara = 1
        Else
            ntotal = ngroup2
            npara = 0
        End If

        ' Rows 0..ndiv2 are the sample times and columns are the curves.
        ReDim ax(ndiv2, ntotal - 1)

        Dim dy As Double
        dy = 0

        '分解する場合の計算(frmSurvival)のみに限定
        If ndist = 1 Then
            For ii = 0 To ngroup2 - 1
                If mode1 = 0 Then
                    For j = 0 To ndiv2
                        tempst = dmp * j
                        If mode2 = 0 Then
                            ' Exponential survival S(t) = exp(-lambda t); with lambda = 0.1 and t
                            ' = 10 it gives exp(-1) ≈ 0.368.
                            ax(j, ii) = Exp(-lambda(ii) * tempst)
                        Else    'weibull
                            ax(j, ii) = Exp(-(tempst / (weibb(ii))) ^ weiba(ii))
                        End If
                        If ax(j, ii) > dy Then dy = ax(j, ii)
                    Next
                ElseIf mode1 = 1 Then
                    For j = 0 To ndiv2
                        tempst = dmp * j
                        If mode2 = 0 Then
                            ax(j, ii) = lambda(ii) * Exp(-lambda(ii) * tempst)
                        Else    'weibull
                            ' At t = 0 with shape ≤ 1 the point is stored as the -9.99999999E+99
                            ' marker, which later becomes a blank cell; the marker is too small to
                            ' raise the running maximum dy.
                            If tempst = 0 And weiba(ii) <= 1 Then
                                ax(j, ii) = -9.99999999E+99
                            Else
                                ' Weibull density (a/b)(t/b)^(a-1)exp(-(t/b)^a); with a = 2, b =
                                ' 10 and t = 10 it is 0.2 * 1 * exp(-1) ≈ 0.0736.
                                ax(j, ii) = weiba(ii) / weibb(ii) * (tempst / (weibb(ii))) ^ (weiba(ii) - 1) * Exp(-(tempst / (weibb(ii))) ^ (weiba(ii)))
                            End If
                        End If

                        If ax(j, ii) > dy Then dy = ax(j, ii)
                    Next
                ElseIf mode1 = 2 Then   'ハザード関数
                    For j = 0 To ndiv2
                        tempst = dmp * j
                        If mode2 = 0 Then
                            ' An exponential hazard is the constant lambda at every time, while
                            ' the Weibull hazard (a/b)(t/b)^(a-1) rises when a > 1 and falls when
                            ' a < 1.
                            ax(j, ii) = lambda(ii)
                        Else    'weibull
                            If tempst = 0 And weiba(ii) <= 1 Then
                                ax(j, ii) = -9.99999999E+99
                            Else
                                ax(j, ii) = weiba(ii) / weibb(ii) * (tempst / (weibb(ii))) ^ (weiba(ii) - 1)
                            End If
                        End If
                        If ax(j, ii) > dy Then dy = ax(j, ii)
                    Next
                End If
            Next
        Else
            'joint mode
            For ii = 0 To ngroup2 - 1
                For j = 0 To ndiv2
                    tempst = dmp * j

                    If mode1 = 0 Then
                        ' Without decomposition the group curve is the weighted sum of component
                        ' survivals, with pparam as the weights.
                        If npara = 0 Then
                            ax(j, ii) = 0
                            For k = 0 To ndist - 1
                                If mode2 = 0 Then
                                    ax(j, ii) += pparam(ii, k) * Exp(-mlambda(ii, k) * tempst)
                                Else    'weibull
                                    ax(j, ii) += pparam(ii, k) * Exp(-(tempst / (mweibb(ii, k))) ^ mweiba(ii, k))
                                End If
                            Next
                            If ax(j, ii) > dy Then dy = ax(j, ii)
                        ElseIf npara = 1 Then
                            For k = 0 To ndist - 1
                                ' Components of a group sit side by side: with 3 components, group
                                ' 1 component 2 goes to column 1 * 3 + 2 = 5.
                                ngroup3 = ii * ndist + k
                                If mode2 = 0 Then
                                    ax(j, ngroup3) = Exp(-mlambda(ii, k) * tempst)
                                Else    'weibull
                                    ax(j, ngroup3) = Exp(-(tempst / (mweibb(ii, k))) ^ mweiba(ii, k))
                                End If
                                If ax(j, ngroup3) > dy Then dy = ax(j, ngroup3)
                            Next
                        End If
                    ElseIf mode1 = 1 Then
                        If npara = 0 Then
                            ax(j, ii) = 0
                            For k = 0 To ndist - 1
                                If mode2 = 0 Then
                                    ax(j, ii) += pparam(ii, k) * mlambda(ii, k) * Exp(-mlambda(ii, k) * tempst)
                                Else    'weibull
                                    ' A single undefined component makes the whole mixed density
                                    ' at that time undefined, so the sum is abandoned and the
                                    ' marker is kept.
                                    If tempst = 0 And mweiba(ii, k) <= 1 Then
                                        ax(j, ii) = -9.99999999E+99
                                        Exit For
                                    Else
                                        ax(j, ii) += pparam(ii, k) * mweiba(ii, k) / mweibb(ii, k) * (tempst / (mweibb(ii, k))) ^ (mweiba(ii, k) - 1) * Exp(-(tempst / (mweibb(ii, k))) ^ (mweiba(ii, k)))
                                    End If
                                End If
                            Next
                            If ax(j, ii) > dy Then dy = ax(j, ii)
                        ElseIf npara = 1 Then
                            For k = 0 To ndist - 1
                                ngroup3 = ii * ndist + k
                                If mode2 = 0 Then
                                    ax(j, ngroup3) = mlambda(ii, k) * Exp(-mlambda(ii, k) * tempst)
                                Else    'weibull
                                    If tempst = 0 And mweiba(ii, k) <= 1 Then
                                        ax(j, ngroup3) = -9.99999999E+99
                                    Else
                                        ax(j, ngroup3) = mweiba(ii, k) / mweibb(ii, k) * (tempst / (mweibb(ii, k))) ^ (mweiba(ii, k) - 1) * Exp(-(tempst / (mweibb(ii, k))) ^ (mweiba(ii, k)))
                                    End If
                                End If
                                If ax(j, ngroup3) > dy Then dy = ax(j, ngroup3)
                            Next
                        End If
                    ElseIf mode1 = 2 Then   'ハザード関数
                        ' The mixture hazard is the mixed density over the mixed survival, h = sum
                        ' p f / sum p S, built from two separate sums.
                        If npara = 0 Then
                            Dim temp1, temp2 As Double
                            temp1 = 0
                            For k = 0 To ndist - 1
                                If mode2 = 0 Then
                                    temp1 += pparam(ii, k) * Exp(-mlambda(ii, k) * tempst)
                                Else    'weibull
                                    temp1 += pparam(ii, k) * Exp(-(tempst / (mweibb(ii, k))) ^ mweiba(ii, k))
                                End If
                            Next
                            temp2 = 0
                            For k = 0 To ndist - 1
                                If mode2 = 0 Then
                                    temp2 += pparam(ii, k) * mlambda(ii, k) * Exp(-mlambda(ii, k) * tempst)
                                Else    'weibull
                                    If tempst = 0 And mweiba(ii, k) <= 1 Then
                                        temp2 = -9.99999999E+99
                                        Exit For
                                    Else
                                        temp2 += pparam(ii, k) * mweiba(ii, k) / mweibb(ii, k) * (tempst / (mweibb(ii, k))) ^ (mweiba(ii, k) - 1) * Exp(-(tempst / (mweibb(ii, k))) ^ (mweiba(ii, k)))
                                    End If
                                End If
                            Next
                            ' A survival sum of zero would divide by zero, and an undefined
                            ' density stays undefined, so both store the marker.
                            If temp1 = 0 Or temp2 = -9.99999999E+99 Then
                                ax(j, ii) = -9.99999999E+99
                            Else
                                ax(j, ii) = temp2 / temp1
                            End If
                            If ax(j, ii) > dy Then dy = ax(j, ii)
                        ElseIf npara = 1 Then
                            For k = 0 To ndist - 1
                                ngroup3 = ii * ndist + k
                                If mode2 = 0 Then
                                    ax(j, ngroup3) = mlambda(ii, k)
                                Else    'weibull
                                    If tempst = 0 And mweiba(ii, k) <= 1 Then
                                        ax(j, ngroup3) = -9.99999999E+99
                                    Else
                                        ax(j, ngroup3) = mweiba(ii, k) / mweibb(ii, k) * (tempst / (mweibb(ii, k))) ^ (mweiba(ii, k) - 1)
                                    End If
                                End If
                                If ax(j, ngroup3) > dy Then dy = ax(j, ngroup3)
                            Next
                        End If
                    End If
                Next
            Next
        End If

        ymin3 = 0
        ' The y axis is scaled from 0 up to the largest sampled value dy.
        Call stat_scale(ymin3, dy)   'y軸

        'グラフィックスの描画
        g_double(0) = stime
        ' Even slots hold the x-axis start, end and division kept from the first scaling; odd
        ' slots hold the y-axis values.
        g_double(2) = ftime
        g_double(4) = dm
        g_double(6) = stime
        g_double(1) = 0
        ' gs_end and gs_div are read again here, after the y-axis scaling, which is why the x
        ' values were copied into locals before it.
        g_double(3) = gs_end
        g_double(5) = gs_div
        gs_axismode = 0

        g_resgraphcaption = "生存関数グラフ"
        g_graphtype = 11

        ' Row 0 of the result table holds the column titles and column 0 holds the times, so the
        ' table needs one extra row and one extra column.
        g_resgraphrow = ndiv2 + 1
        g_resgraphcol = ntotal

        ' The ReDim bounds are inclusive, which leaves room for the title row and the time column.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        If rdbData1.Checked = True Or rdbData2.Checked = True Then
            For ii = 0 To ngroup2 - 1
                If npara = 0 Then
                    g_resgraphdata(0, ii + 1) = gs_varname(ii)
                ElseIf npara = 1 Then
                    For k = 0 To ndist - 1
                        ngroup3 = ii * ndist + k
                        g_resgraphdata(0, ngroup3 + 1) = gs_varname(ii) & ":" & Format(k, "")
                    Next
                End If
            Next
        ElseIf rdbData3.Checked = True Then
            ' In the third layout each group's name comes from the odd column after the time
            ' column, so with five variables the groups use names 1 and 3.
            For ii = 0 To ngroup2 - 1
                If npara = 0 Then
                    g_resgraphdata(0, ii + 1) = gs_varname(2 * ii + 1)
                ElseIf npara = 1 Then
                    For k = 0 To ndist - 1
                        ngroup3 = ii * ndist + k
                        g_resgraphdata(0, ngroup3 + 1) = gs_varname(2 * ii + 1) & ":" & Format(k, "")
                    Next
                End If
            Next
        End If

        ' The times are written as i * dmp to match the points used to fill ax.
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = i * dmp
        Next

        For i = 0 To g_resgraphrow - 1
            For j = 0 To g_resgraphcol - 1
                ' Points holding the marker become empty strings, leaving gaps in the drawn curve.
                If ax(i, j) = -9.99999999E+99 Then
                    g_resgraphdata(i + 1, j + 1) = ""
                Else
                    g_resgraphdata(i + 1, j + 1) = ax(i, j)
                End If
            Next
        Next

        gs_axismode = 0

        ' Any earlier result graph form is disposed before a new one takes its place in the shared
        ' field.
        If IsNothing(g_frmResultGraph) = False Then
            g_frmResultGraph.Dispose()
        End If

        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_subaxis = 1
        g_frmResultGraph.divcolor = 1
        g_frmResultGraph.graph_notes = 0
        g_frmResultGraph.pctGraph.Refresh()

        ' 0 tells SGraph the drawing succeeded.
        Return (0)
errlabel:
        g_message = "生存関数の描画に問題があります。(disp_dlife)"
        Return (1)
    End Function

    ''' <summary>
    ''' Builds the data in mode 4 and a Kaplan-Meier table, fits a single or mixed Weibull hazard
    ''' model according to txtMix2, then draws with disp_glife mode 2.
    ''' </summary>
    Private Sub cmdHGraph_Click(sender As System.Object, e As System.EventArgs) Handles cmdHGraph.Click
        On Error GoTo errlabel
        g_message = "計算に問題があります。"

        Dim flag As Integer
        flag = stat_makedata(4)
        If flag = 1 Then GoTo errlabel

        flag = set_KMtable()            'KM-table
        If flag = 1 Then GoTo errlabel
        ' A mixture count below 1 skips the fit but still reaches the drawing step.
        ndist = CInt(Val(txtMix2.Text))

        'ndist=1の場合の計算
        If ndist = 1 Then
            flag = WeibullHazard()
            If flag = 1 Then GoTo errlabel
        ElseIf ndist >= 2 Then
            flag = mwHazard()
            If flag = 1 Then GoTo errlabel
        End If
        ' disp_glife gets mode 2 here, while the handler below passes 0.
        flag = disp_glife(2)
        If flag = 1 Then GoTo errlabel

        Return
errlabel:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Return

    End Sub

    ''' <summary>
    ''' Follows the same preparation and fit as the hazard button but calls disp_glife with mode 0.
    ''' </summary>
    Private Sub cmdLGraph_Click(sender As System.Object, e As System.EventArgs) Handles cmdLGraph.Click
        On Error GoTo errlabel
        g_message = "計算に問題があります。"

        Dim flag As Integer
        flag = stat_makedata(4)
        If flag = 1 Then GoTo errlabel

        flag = set_KMtable()            'KM-table
        If flag = 1 Then GoTo errlabel
        ndist = CInt(Val(txtMix2.Text))

        'ndist=1の場合の計算
        If ndist = 1 Then
            flag = WeibullHazard()
            If flag = 1 Then GoTo errlabel
        ElseIf ndist >= 2 Then
            flag = mwHazard()
            If flag = 1 Then GoTo errlabel
        End If
        flag = disp_glife(0)
        If flag = 1 Then GoTo errlabel

        Return
errlabel:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Return
    End Sub

    ''' <summary>
    ''' Uses the same preparation and fit, then draws through disp_glife_KM.
    ''' </summary>
    Private Sub cmdKMLGraph_Click(sender As System.Object, e As System.EventArgs) Handles cmdKMLGraph.Click
        On Error GoTo errlabel
        g_message = "計算に問題があります。"

        Dim flag As Integer
        flag = stat_makedata(4)
        If flag = 1 Then GoTo errlabel

        flag = set_KMtable()            'KM-table
        If flag = 1 Then GoTo errlabel
        ndist = CInt(Val(txtMix2.Text))

        'ndist=1の場合の計算
        If ndist = 1 Then
            flag = WeibullHazard()
            If flag = 1 Then GoTo errlabel
        ElseIf ndist >= 2 Then
            flag = mwHazard()
            If flag = 1 Then GoTo errlabel
        End If
        flag = disp_glife_KM()
        If flag = 1 Then GoTo errlabel

        Return
errlabel:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Return
    End Sub

End Class
