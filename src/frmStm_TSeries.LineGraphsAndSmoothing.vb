' Builds result grid and graph tables for a time-series form, and computes fitted and forecast
' series for several averaging and smoothing methods. The rep_ functions fill the shared
' g_resgrid* and g_resgraph* arrays from rdata, gs_data and the dstart..dend range. They then
' dispose of the old result forms and create new ones once the arrays are complete. The set_
' functions read rdata or gs_data, write yest or yreg, and move dstart and dend to the rows where
' estimates exist; the display code copies rdata only inside that range. Functions return 0 on
' success and 1 on failure with g_message set. The mvmean helpers instead return -9.99999999E+99,
' the same value used to mark missing averages.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class frmStm_TSeries
    Inherits System.Windows.Forms.Form
    '----------------------------------------------------------------------
    '   具象メソッド
    '----------------------------------------------------------------------
    Private Function rep_transline() As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer, no As Integer
        Dim i1 As Integer, ret As Integer
        ' The transform index comes from matching the combo text against dtrans(0) to dtrans(3);
        ' text matching none leaves no at 0, so the plain series caption is used.
        If Me.cmbDTrans.Text = Me.dtrans(0) Then
            no = 0
        ElseIf Me.cmbDTrans.Text = Me.dtrans(1) Then
            no = 1
        ElseIf Me.cmbDTrans.Text = Me.dtrans(2) Then
            no = 2
        ElseIf Me.cmbDTrans.Text = Me.dtrans(3) Then
            no = 3
        End If
        ' Val reads only the leading number of the period box, so non-numeric text gives 0; here
        ' the value only feeds the caption and header text.
        i1 = CInt(Val(txtDiff.Text))
        '----- Result Grid -----
        g_resgridrow = rmax
        g_resgridcol = 1
        ' Row 0 is the header and column 0 holds row labels, so rmax data rows sit at rows 1..rmax
        ' with the value in column 1.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If no = 0 Then
            g_resgridcaption = "時系列データ"
            g_resgriddata(0, 1) = gs_varname(0)
        ElseIf no = 1 Then
            g_resgridcaption = "対数時系列データ"
            g_resgriddata(0, 1) = "log(" & gs_varname(0) & ")"
        ElseIf no = 2 Then
            g_resgridcaption = Format(i1) & "期間差分データ"
            g_resgriddata(0, 1) = Format(i1) & "期間差分"
        ElseIf no = 3 Then
            g_resgridcaption = Format(i1) & "期間比率データ"
            g_resgriddata(0, 1) = Format(i1) & "期間比率"
        End If
        For i = 0 To g_resgridrow - 1
            If gs_varnumber = 1 Then
                ' Row labels here start at 1, as in rep_tsline and rep_diffdata.
                g_resgriddata(i + 1, 0) = Format(i + 1)
            Else
                g_resgriddata(i + 1, 0) = gs_data(i, 1)
            End If
            ' Rows outside the dstart..dend range set by the calculation step are left blank
            ' rather than showing whatever rdata holds there.
            If i >= dstart And i <= dend Then
                g_resgriddata(i + 1, 1) = rdata(i)
            Else
                g_resgriddata(i + 1, 1) = ""
            End If
        Next i
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        ' The previous grid form is disposed of first, so only one result grid exists, and it is
        ' created after g_resgriddata is complete.
        g_frmResultGrid = New frmResultGrid
        '----- Result Graph -----
        ret = set_graphdisp()
        ' When set_graphdisp returns 1 nothing is built, and execution falls through the End If
        ' into the ErrorHandler lines, so the function still sets g_message and returns 1.
        If ret = 1 Then
            '----- 時間軸の設定で問題があるとき
        Else
            g_resgraphcaption = g_resgridcaption & "グラフ"
            ' The graph keeps only series indices grstart..grend; e.g. grstart 3 and grend 7 give
            ' 5 rows, with graph row 1 taken from grid row 4, which is series index 3.
            g_resgraphrow = grend - grstart + 1
            g_resgraphcol = 1
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            g_resgraphdata(0, 1) = g_resgriddata(0, 1)
            ' Both branches do the same work; any gs_varnumber other than 1 or 2 leaves the graph
            ' with only its header cell filled.
            If gs_varnumber = 1 Then
                g_graphtype = 7
                For i = grstart To grend
                    g_resgraphdata(i + 1 - grstart, 0) = axplot(g_resgriddata(i + 1, 0))
                    g_resgraphdata(i + 1 - grstart, 1) = g_resgriddata(i + 1, 1)
                Next i
            ElseIf gs_varnumber = 2 Then
                g_graphtype = 7
                For i = grstart To grend
                    g_resgraphdata(i + 1 - grstart, 0) = axplot(g_resgriddata(i + 1, 0))
                    g_resgraphdata(i + 1 - grstart, 1) = g_resgriddata(i + 1, 1)
                Next i
            End If
            g_integer(2) = 1
            If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
            g_frmResultGraph = New frmResultGraph
            ' With two variables, gs_width(0) is set from gdiv after the form exists, and the
            ' picture box is redrawn so the new width takes effect.
            If gs_varnumber = 2 Then
                gs_width(0) = gdiv
                g_frmResultGraph.pctGraph.Refresh()
            End If
            rep_transline = 0
            Exit Function
        End If
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        g_message = "結果の表示に問題があります。(rep_transline)"
        rep_transline = 1
    End Function
    ''' <summary>
    ''' mode 0 graphs column 0 of gs_data as it is, and any other mode graphs its natural log; all
    ''' rows 0..rmax-1 are drawn, without the grstart..grend clipping used in rep_transline.
    ''' </summary>
    Private Function rep_tsline(ByVal mode As Integer) As Integer
        On Error GoTo ErrorHandler
        Dim no As Integer
        '----- Result Graph -----
        g_message = "問題が発生しました。(rep_tsline)"
        If mode = 0 Then
            g_resgraphcaption = "データグラフ"
        Else
            g_resgraphcaption = "対数データグラフ"
        End If
        g_graphtype = 7
        g_resgraphrow = rmax
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = gs_varname(0)
        For no = 0 To g_resgraphrow - 1
            If gs_varnumber = 1 Then
                ' With one variable the row number is the x label; with two, the time labels in
                ' column 1 of gs_data are used.
                g_resgraphdata(no + 1, 0) = axplot(Format(no + 1))
            ElseIf gs_varnumber = 2 Then
                g_resgraphdata(no + 1, 0) = axplot(gs_data(no, 1))
            End If
            If mode = 0 Then
                g_resgraphdata(no + 1, 1) = gs_data(no, 0)
            Else
                If CStr(gs_data(no, 0)) <> "" Then
                    ' Math.Log returns -Infinity for 0 and NaN for negative input instead of
                    ' raising an error, so such points reach the graph without entering the
                    ' handler; blank cells stay blank.
                    g_resgraphdata(no + 1, 1) = Math.Log(Val(gs_data(no, 0)))
                Else
                    g_resgraphdata(no + 1, 1) = ""
                End If
            End If
        Next no
        g_integer(2) = 1
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        rep_tsline = 0
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        rep_tsline = 1
    End Function
    Private Function rep_diffdata(ByVal mode As Integer) As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer, i1 As Integer
        g_message = "問題が発生しました。(rep_diffdata)"
        i1 = CInt(Val(txtDiff.Text))
        '----- Result Grid -----
        If mode = 0 Then
            g_resgridcaption = "差分データ"
        ElseIf mode = 1 Then
            g_resgridcaption = "比率データ"
        End If
        g_resgridrow = rmax
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If mode = 0 Then
            g_resgriddata(0, 1) = Format(i1) & "期間差分"
        ElseIf mode = 1 Then
            g_resgriddata(0, 1) = Format(i1) & "期間比率"
        End If
        For i = 0 To g_resgridrow - 1
            If gs_varnumber = 1 Then
                ' Unlike rep_transline, the label is stored as a number rather than a formatted
                ' string before axplot reads it.
                g_resgriddata(i + 1, 0) = i + 1
            Else
                g_resgriddata(i + 1, 0) = gs_data(i, 1)
            End If
            If i >= dstart And i <= dend Then
                g_resgriddata(i + 1, 1) = rdata(i)
            Else
                g_resgriddata(i + 1, 1) = ""
            End If
        Next i
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        '----- Result Graph (ORG) -----
        g_resgraphcaption = g_resgridcaption & "グラフ"
        g_graphtype = 7
        g_resgraphrow = g_resgridrow
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = g_resgriddata(0, 1)
        ' The graph mirrors every grid row 1..rmax, and its header is at row 0.
        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = axplot(g_resgriddata(i, 0))
            g_resgraphdata(i, 1) = g_resgriddata(i, 1)
        Next i
        g_integer(2) = 1
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        rep_diffdata = 0
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        rep_diffdata = 1
    End Function
    Private Function set_mmean(ByVal mode As Integer) As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer, j As Integer, no As Integer, sum As Double
        Dim amodels() As Integer
        Dim amodelname As String, amodelnamex As String, kugiri As Integer, ret As Integer, marime As Integer
        ' amodels holds at most 11 windows (indices 0..10); a twelfth value raises an error and
        ' the handler returns 1.
        ReDim amodels(10)
        amodelname = txtAModel.Text
        amodelname = DelSpace(amodelname)
        marime = 0
        ' Each pass takes the text before the first comma as one window and keeps the rest; e.g.
        ' "3,5,7" yields 3 and "5,7", then 5 and "7", and the last piece is added after the loop,
        ' giving marime 3.
        kugiri = InStr(1, amodelname, ",")
        Do While kugiri > 0
            amodelnamex = SLeft(amodelname, kugiri - 1)
            amodels(marime) = CInt(Val(amodelnamex))
            marime = marime + 1
            amodelname = SRight(amodelname, Len(amodelname) - kugiri)
            kugiri = InStr(1, amodelname, ",")
        Loop
        If amodelname <> "" Then
            amodels(marime) = CInt(Val(amodelname))
            marime = marime + 1
        End If
        ' An empty list leaves marime at 0, so the second dimension is empty and the later copy
        ' into yreg fails into the handler.
        Dim ymmean(nmax - 1, marime - 1) As Double
        For i = 0 To nmax - 1
            For j = 0 To marime - 1
                ' -9.99999999E+99 marks cells that have no average; mvmean1 and mvmean2 return the
                ' same value when a window does not fit.
                ymmean(i, j) = -9.99999999E+99
            Next j
        Next i
        '----- 前計算 -----
        If cmbAModel.Text = amodel(1) Then
            '----- 中心移動平均を求める（データ期間だけ計算）-----
            For j = 0 To marime - 1
                ' dstart and dend are set from the first window, the one copied into yreg. For a
                ' window of 5 they are 2 and rmax - 3.
                dstart = amodels(0) \ 2
                dend = rmax - 1 - amodels(0) \ 2
                ' A centred window of width w needs w\2 points on each side, so for w 5 and rmax
                ' 20, rows 2..17 are computed.
                For i = amodels(j) \ 2 To rmax - 1 - amodels(j) \ 2
                    ymmean(i, j) = mvmean2(i, amodels(j))
                Next i
            Next j
        ElseIf cmbAModel.Text = amodel(0) Then
            '----- 予測用移動平均を求める（先に点を求めてから平均を出す）-----
            '-----データ期間の計算-----
            For j = 0 To marime - 1
                ' Trailing average: row i is the mean of the w points before it, so the first
                ' value is at row w; e.g. w 3 gives ymmean(3) as the mean of gs_data rows 0..2.
                For i = amodels(j) To rmax - 1
                    sum = 0
                    For no = i - amodels(j) To i - 1
                        sum = sum + gs_data(no, 0)
                    Next no
                    ymmean(i, j) = sum / amodels(j)
                Next i
            Next j
            '-----予測期間の計算-----
            If emax > 0 Then
                For j = 0 To marime - 1
                    For i = 0 To emax - 1
                        sum = 0
                        ' Once the window passes rmax, forecast rows reuse earlier forecasts; with
                        ' w 3 and rmax 10, row 10 averages data rows 7..9, and row 11 averages
                        ' rows 8 and 9 plus ymmean(10). Rows up to rmax+emax-1 must fit below
                        ' nmax.
                        For no = rmax + i - amodels(j) To rmax + i - 1
                            If no < rmax Then
                                sum = sum + gs_data(no, 0)
                            Else
                                sum = sum + ymmean(no, j)
                            End If
                        Next no
                        ymmean(rmax + i, j) = sum / amodels(j)
                    Next i
                Next j
            End If
            ' The usable range starts at the first full trailing window; if cmbAModel matches
            ' neither model, ymmean stays all sentinels and dstart and dend are left unchanged.
            dstart = amodels(0)
            dend = rmax - 1
        End If
        '----- 平均の比較を終了し、１つの平均値を選出する -----
        ReDim yreg(nmax - 1)
        For i = 0 To nmax - 1
            yreg(i) = ymmean(i, 0)
        Next i
        set_mmean = 0
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        ret = 1
        g_message = "移動平均法の計算に問題があります。(set_mmean)"
        set_mmean = ret
    End Function
    ''' <summary>
    ''' Returns the trailing mean of the no points before idata, taking observed gs_data below rmax
    ''' and yreg beyond it so forecasts can chain; it returns the sentinel when fewer than no points
    ''' precede idata or idata exceeds nmax.
    ''' </summary>
    Private Function mvmean1(ByVal idata As Integer, ByVal no As Integer) As Double
        On Error GoTo ErrorHandler
        Dim sum As Double, i As Integer
        If idata >= no Then
            If idata <= nmax Then
                sum = 0
                For i = idata - no To idata - 1
                    If i < rmax Then
                        sum = sum + gs_data(i, 0)
                    ElseIf i >= rmax Then
                        sum = sum + yreg(i)
                    End If
                Next i
                mvmean1 = sum / no
            Else
                mvmean1 = -9.99999999E+99
            End If
        Else
            mvmean1 = -9.99999999E+99
        End If
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        mvmean1 = -9.99999999E+99
        g_message = "移動平均（予測用）の計算に問題があります。(mvmean1)"
    End Function
    Private Function mvmean2(ByVal idata As Integer, ByVal no As Integer) As Double
        On Error GoTo ErrorHandler
        Dim sum As Double, i As Integer, flag As Integer, pno As Integer, kimat As Integer
        ' Odd windows average no points centred on idata. Even windows span no+1 points with the
        ' two end points at half weight, so the weights still total no; e.g. no 4 gives kimat 1
        ' and weights 0.5, 1, 1, 1, 0.5 over idata-2..idata+2.
        If no Mod 2 = 1 Then
            kimat = (no - 1) / 2
            pno = 1
        Else
            kimat = (no - 2) / 2
            pno = 0
        End If
        flag = 0
        If pno = 1 Then
            ' The window must lie within 0..gs_recnumber(0)-1, and any blank cell inside it makes
            ' the result the sentinel rather than a partial mean.
            If idata - kimat >= 0 And idata + kimat <= gs_recnumber(0) - 1 Then
                sum = 0
                For i = idata - kimat To idata + kimat
                    If CStr(gs_data(i, 0)) = "" Then
                        flag = 1
                        Exit For
                    Else
                        sum = sum + gs_data(i, 0)
                    End If
                Next i
                If flag = 0 Then
                    mvmean2 = sum / no
                Else
                    mvmean2 = -9.99999999E+99
                End If
            Else
                mvmean2 = -9.99999999E+99
                Exit Function
            End If
        Else
            If idata - kimat - 1 >= 0 And idata + kimat + 1 <= gs_recnumber(0) - 1 Then
                sum = 0
                For i = idata - kimat - 1 To idata + kimat + 1
                    If CStr(gs_data(i, 0)) = "" Then
                        flag = 1
                        Exit For
                    Else
                        If i = idata - kimat - 1 Or i = idata + kimat + 1 Then
                            sum = sum + gs_data(i, 0) / 2
                        Else
                            sum = sum + gs_data(i, 0)
                        End If
                    End If
                Next i
                If flag = 0 Then
                    mvmean2 = sum / no
                Else
                    mvmean2 = -9.99999999E+99
                End If
            Else
                mvmean2 = -9.99999999E+99
                Exit Function
            End If
        End If
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        mvmean2 = -9.99999999E+99
        g_message = "移動平均（中心）の計算に問題があります。(mvmean2)"
    End Function
    ''' <summary>
    ''' Each estimate is the last value plus the average change per period since dstart; e.g. dstart
    ''' 0 and rdata 10, 12, 15 give yest(2) = 12+2/1 = 14 and yest(3) = 15+5/2 = 17.5.
    ''' </summary>
    Private Function set_avdiff() As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim yc(nmax - 1) As Double, yt(nmax - 1) As Double
        ReDim yest(nmax) : dend = rmax - 1
        ' Starting at dstart+2 keeps the divisor i-1-dstart at 1 or more.
        For i = dstart + 2 To rmax - 1
            yest(i) = rdata(i - 1) + (rdata(i - 1) - rdata(dstart)) / (i - 1 - dstart)
        Next i
        If emax > 0 Then
            yest(rmax) = rdata(rmax - 1) + (rdata(rmax - 1) - rdata(dstart)) / (rmax - 1 - dstart)
            ' Later forecast steps feed the previous estimate back in, while still measuring
            ' change from rdata(dstart).
            For i = 1 To emax - 1
                yest(rmax + i) = yest(rmax + i - 1) + (yest(rmax + i - 1) - rdata(dstart)) / (rmax + i - 1 - dstart)
            Next i
        End If
        ' dstart moves to the first estimated row, so the display skips rows that have no
        ' estimate.
        dstart = dstart + 2
        set_avdiff = 0
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        g_message = "差の平均法の計算に問題があります。(set_avdiff)"
        set_avdiff = 1
    End Function
    ''' <summary>
    ''' Brown's double exponential smoothing: y1 is the single and y2 the double smoothed series,
    ''' the level is yc = 2*y1 - y2, the trend is yt = alpha/(1-alpha)*(y1-y2), and each estimate is
    ''' the level plus trend of the previous period.
    ''' </summary>
    Private Function set_brown() As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim alpha As Double, yc() As Double, yt() As Double, y1 As Double(), y2() As Double
        alpha = Val(txtEModel.Text)
        ReDim yc(nmax - 2), yt(nmax - 2), y1(nmax - 2), y2(nmax - 2), yest(nmax - 1)
        ' Both smoothings start from rdata(dstart), so the recursion can begin at index dstart+1;
        ' rdata(dstart+3) must exist, otherwise the handler returns 1.
        y1(dstart) = rdata(dstart) : y2(dstart) = rdata(dstart)
        yc(dstart) = rdata(dstart)
        yt(dstart) = (rdata(dstart + 1) - rdata(dstart) - (rdata(dstart + 3) - rdata(dstart + 2))) / 2
        For i = dstart + 2 To rmax - 1
            y1(i - 1) = alpha * rdata(i - 1) + (1 - alpha) * y1(i - 2)
            y2(i - 1) = alpha * y1(i - 1) + (1 - alpha) * y2(i - 2)
            yc(i - 1) = 2 * y1(i - 1) - y2(i - 1)
            yt(i - 1) = alpha / (1 - alpha) * (y1(i - 1) - y2(i - 1))
            yest(i) = yc(i - 1) + yt(i - 1)
        Next i
        If emax > 0 Then
            For i = 0 To emax - 1
                If i = 0 Then
                    ' The first forecast step still smooths the last observed value; later steps
                    ' smooth the previous estimate.
                    y1(rmax + i - 1) = alpha * rdata(rmax + i - 1) + (1 - alpha) * y1(rmax + i - 2)
                Else
                    y1(rmax + i - 1) = alpha * yest(rmax + i - 1) + (1 - alpha) * y1(rmax + i - 2)
                End If
                y2(rmax + i - 1) = alpha * y1(rmax + i - 1) + (1 - alpha) * y2(rmax + i - 2)
                yc(rmax + i - 1) = 2 * y1(rmax + i - 1) - y2(rmax + i - 1)
                yt(rmax + i - 1) = alpha / (1 - alpha) * (y1(rmax + i - 1) - y2(rmax + i - 1))
                yest(rmax + i) = yc(rmax + i - 1) + yt(rmax + i - 1)
            Next i
        End If
        ' Estimates start at dstart+2, but the reported range starts at dstart+4, which leaves the
        ' first two estimates out.
        dstart = dstart + 4
        dend = rmax - 1
        set_brown = 0
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        g_message = "ブラウン法の計算に問題があります。(set_brown)"
        set_brown = 1
    End Function
    ''' <summary>
    ''' Simple exponential smoothing: each estimate moves the previous one toward the previous
    ''' actual value by alpha; e.g. alpha 0.5 and rdata 10, 20 from dstart 0 give yest(1) = 10 and
    ''' yest(2) = 15.
    ''' </summary>
    Private Function set_esmooth() As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer, k As Integer, alpha As Double, ret As Integer
        ' CDbl raises an error on non-numeric text, which sends control to the handler, whereas
        ' set_brown reads alpha with Val.
        alpha = CDbl(txtEModel.Text)
        ReDim yest(nmax - 1)
        yest(dstart + 1) = rdata(dstart)
        For i = dstart + 2 To rmax - 1
            yest(i) = yest(i - 1) + alpha * (rdata(i - 1) - yest(i - 1))
        Next i
        If emax > 0 Then
            yest(rmax) = yest(rmax - 1) + alpha * (rdata(rmax - 1) - yest(rmax - 1))
            ' Beyond one step the forecast stays flat at yest(rmax), since no newer actual value
            ' exists.
            For k = 1 To emax - 1
                yest(rmax + k) = yest(rmax + k - 1)
            Next k
        End If
        dstart = dstart + 1 : dend = rmax - 1
        set_esmooth = 0
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        ret = 1
        g_message = "指数平滑法の計算に問題があります。(set_esmooth)"
        set_esmooth = ret
    End Function
    ''' <summary>
    ''' Nearest-neighbour forecast: the pair of values before each target i is compared with the
    ''' pair before every earlier j, and the values at the close j are averaged with weight
    ''' 1/distance.
    ''' </summary>
    Private Function set_nearest() As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer, j As Integer, no As Integer
        Dim ab As Double, dist() As Double, jsum As Double
        Dim dat1 As Double, dat2 As Double, dat3 As Double, dat4 As Double
        Dim datano() As Double, jseq() As Double, pseq() As Double
        Dim sji As Integer, tdist As Double
        Dim ret As Integer
        '----- initialization -----
        If txtEModel.Text <> "" And Val(txtEModel.Text) > 1.0# Then
            ab = Val(txtEModel.Text)
        Else
            ab = 1.62
        End If
        ReDim dist(nmax - 1), jseq(nmax - 1), pseq(nmax - 1), datano(nmax - 1)
        ReDim yest(nmax - 1)
        '----- right hand side derivation -----
        j = dstart
        dstart = j + 5
        no = j + 2
        For i = dstart To nmax - 1
            For j = no To i - 1
                ' Indices past dend read earlier estimates, so forecast targets chain on values
                ' computed earlier in this same loop.
                If j - 2 <= dend Then
                    dat1 = rdata(j - 2)
                Else
                    dat1 = yest(j - 2)
                End If
                If i - 2 <= dend Then
                    dat2 = rdata(i - 2)
                Else
                    dat2 = yest(i - 2)
                End If
                If j - 1 <= dend Then
                    dat3 = rdata(j - 1)
                Else
                    dat3 = yest(j - 1)
                End If
                If i - 1 <= dend Then
                    dat4 = rdata(i - 1)
                Else
                    dat4 = yest(i - 1)
                End If
                dist(j) = ((dat1 - dat2) ^ 2 + (dat3 - dat4) ^ 2) ^ 0.5
                ' Zero distances are raised to 0.0001 so the weight 1/dist stays finite while an
                ' exact match still dominates.
                If dist(j) < 0.000000000001 Then dist(j) = 0.0001
            Next j
            '----- minimum distance -----
            tdist = dist(no)
            For j = no To i - 1
                If tdist > dist(j) Then tdist = dist(j)
            Next j
            ' Neighbours are those within ab times the closest distance; e.g. a minimum of 2 with
            ' ab 1.62 accepts distances up to 3.24.
            tdist = ab * tdist
            sji = 0 : jsum = 0.0#
            For j = no To i - 1
                If dist(j) <= tdist Then
                    jseq(sji) = j
                    pseq(sji) = 1.0# / dist(j)
                    jsum = jsum + pseq(sji)
                    sji = sji + 1
                End If
            Next j
            ' Weights are normalised to sum to 1, so yest(i) is a weighted mean of the values at
            ' the matched j.
            For j = 0 To sji - 1
                datano(j) = pseq(j) / jsum
            Next j
            '----- minimum distances above -----
            yest(i) = 0.0#
            For j = 0 To sji - 1
                If jseq(j) <= dend Then
                    dat1 = rdata(jseq(j))
                Else
                    dat1 = yest(jseq(j))
                End If
                yest(i) = yest(i) + datano(j) * dat1
            Next j
        Next i
        set_nearest = 0
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        ret = 1
        g_message = "最近隣法の計算に問題があります。予測は１期先までが無難です。(set_nearest)"
        set_nearest = ret
    End Function
    ''' <summary>
    ''' Uses the same trailing moving average as the forecasting branch of set_mmean, reading its
    ''' window list from txtEModel; the first window's column becomes yest from dstart on.
    ''' </summary>
    Private Function set_emave() As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer, j As Integer, no As Integer, sum As Double
        Dim amodels() As Integer
        Dim amodelname As String, amodelnamex As String, kugiri As Integer, ret As Integer, marime As Integer
        ReDim amodels(10)
        amodelname = txtEModel.Text
        amodelname = DelSpace(amodelname)
        marime = 0
        kugiri = InStr(1, amodelname, ",")
        Do While kugiri > 0
            amodelnamex = SLeft(amodelname, kugiri - 1)
            amodels(marime) = CInt(Val(amodelnamex))
            marime = marime + 1
            amodelname = SRight(amodelname, Len(amodelname) - kugiri)
            kugiri = InStr(1, amodelname, ",")
        Loop
        If amodelname <> "" Then
            amodels(marime) = CInt(Val(amodelname))
            marime = marime + 1
        End If
        ' Unlike in set_mmean, ymmean is not filled with the sentinel, so rows before a window's
        ' first average stay 0.
        Dim ymmean(nmax - 1, marime - 1) As Double
        '----- データ期間の計算 -----
        For j = 0 To marime - 1
            For i = amodels(j) To rmax - 1
                sum = 0
                For no = i - amodels(j) To i - 1
                    sum = sum + gs_data(no, 0)
                Next no
                ymmean(i, j) = sum / amodels(j)
            Next i
        Next j
        '----- 予測期間の計算 -----
        If emax > 0 Then
            For j = 0 To marime - 1
                For i = 0 To emax - 1
                    sum = 0
                    For no = rmax + i - amodels(j) To rmax + i - 1
                        If no < rmax Then
                            sum = sum + gs_data(no, 0)
                        Else
                            sum = sum + ymmean(no, j)
                        End If
                    Next no
                    ymmean(rmax + i, j) = sum / amodels(j)
                Next i
            Next j
        End If
        ' Only the first window is used from here on.
        marime = 1
        dstart = amodels(0)
        dend = rmax - 1
        '----- Result Estimation based on (rmax + 1) -----
        ReDim yest(nmax - 1)
        For i = dstart To nmax - 1
            yest(i) = ymmean(i, 0)
        Next i
        '----- error SS and SIG -----
        ReDim rdata(dend)
        For i = dstart To dend
            rdata(i) = gs_data(i, 0) - yest(i)
        Next i
        set_emave = 0
        Exit Function
ErrorHandler: 'エラー発生時に処理を移す行番号 or ラベル
        ret = 1
        g_message = "移動平均法の計算に問題があります。(set_emave)"
        set_emave = ret
    End Function
End Class
