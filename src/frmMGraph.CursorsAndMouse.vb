' Handles mouse and cursor work on the graph picture box: vertical, horizontal and tracking
' cursors, dragging each plot's own bounds, listing data between the vertical cursors, and copying
' graph data. The three cursor buttons make vdisp, hdisp and qdisp mutually exclusive. MouseDown
' hit-tests the cursor ends and the plot handles and stores the hits in the select flags.
' MouseMove applies the drag with clamping while mdown is 1. MouseUp applies it once more, clears
' the flags and refreshes any open cursor report. get_start and get_stop bound the index window
' that get_dpoint scans to turn a graph x into a data row.
Option Compare Text
Imports System.Math
Partial Public Class frmMGraph
    Inherits System.Windows.Forms.Form

    '////////////////////////////////////////////////////////////////////////////////
    'グラフデータをコピーしている
    '2024/08/16　リリース5.8.0修正項目
    Private Sub cmdGCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGCopy.Click
        ' Every failure, whether a runtime error or a failed check, lands on the label and shows
        ' whatever g_message holds at that moment, so the generic message is set before any step
        ' can fail.
        On Error GoTo cmdGCopy_Err
        Dim sr As String
        g_message = "グラフデータのコピーに問題があります。"
        ' The copy only covers the rdbData1 source; with the other source selected the message is
        ' replaced and the copy is refused.
        If rdbData1.Checked = False Then
            g_message = "エディタのデータについてのコピーです。チェックをし直して下さい。"
            GoTo cmdGCopy_Err
        End If
        sr = gdata_copy()
        ' A blank result from gdata_copy counts as a failure; otherwise the text is kept in slot
        ' 10 of g_string.
        If sr = "" Then GoTo cmdGCopy_Err
        g_string(10) = sr
        Exit Sub
cmdGCopy_Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    'グラフn行以降で、グラフ座標gxでの座標のデータポイントのひとつ手前を与える
    '(縦軸の値でなく横軸の値に対して与える)
    Private Function get_start(ByVal gx As Double) As Integer
        ' Maps the graph x linearly from [gxmin, gxmax] onto the row range [startno, stopno], or
        ' onto log10 rows in log mode, then moves the estimate slightly downward so the true point
        ' should lie at or after it.
        Dim i As Integer
        Dim gpoint As Double
        'logモードでない場合
        If (logmode = 0) Then
            ' Example: gxmin=0, gxmax=100, startno=0, stopno=1000, gx=50 gives
            ' gpoint=0.5*1000*0.98=490 and i=488.
            gpoint = (gx - gxmin) / (gxmax - gxmin) * (stopno - startno) * 0.98 + startno
            i = CInt(gpoint) - 2
        Else
            ' Example with the same values in log mode: the log span is 3, so
            ' gpoint=0.5*3*0.98=1.47; 10^1.47 is about 29.5, CInt gives 30, and i=27.
            gpoint = (gx - gxmin) / (gxmax - gxmin) * (Log10(stopno) - Log10(startno + 1)) * 0.98 + Log10(startno + 1)
            i = CInt(10 ^ (gpoint)) - 3
        End If
        ' Clamped to 0..stopno so the caller can index xdata directly.
        If i < 0 Then i = 0
        If i > stopno Then i = stopno
        get_start = i
    End Function


    'メニュー　縦カーソル情報表示のnoteの表示/非表示を切り替える
    Private Sub MS_VNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MS_VNotes.Click
        ' Flips the note display flag; the repaint of pctGraph picks up the new value.
        If vnote = 0 Then vnote = 1 Else vnote = 0
        pctGraph.Refresh()
    End Sub
    'グラフn行以降で、グラフ座標gxでの座標のデータポイントのひとつ次を与える
    '(縦軸の値で無く横軸の値に対して与える)
    Private Function get_stop(ByVal gx As Double) As Integer
        ' Mirror of get_start: the 1.02 factor and the +2 (or +3 in log mode) offset push the
        ' estimate past the true point, so [get_start, get_stop] brackets it.
        Dim i As Integer
        Dim gpoint As Double
        'logモードでない場合
        If (logmode = 0) Then
            ' Same example as get_start: 0.5*1000*1.02=510, so i=512 and the scan window is
            ' 488..512; in log mode 10^1.53 is about 33.9, giving 34+3=37.
            gpoint = (gx - gxmin) / (gxmax - gxmin) * (stopno - startno) * 1.02 + startno
            i = CInt(gpoint) + 2
        Else
            gpoint = (gx - gxmin) / (gxmax - gxmin) * (Log10(stopno) - Log10(startno + 1)) * 1.02 + Log10(startno + 1)
            i = CInt(10 ^ (gpoint)) + 3
        End If
        If i < 0 Then i = 0
        If i > stopno Then i = stopno
        get_stop = i
    End Function
    'グラフn行以降で、グラフ座標gxでの座標のデータポイントを与える
    '最初にget_startで大体のポイント位置を把握した上で、その周辺を検索し最も正確な点を探すのに使用します。
    Private Function get_dpoint(ByVal gx As Double) As Integer
        ' Returns the first row in the bracketed window whose plotted x reaches gx. This keeps the
        ' scan short instead of walking every row on each mouse move.
        Dim i As Integer
        Dim j As Integer
        Dim hptA As Double
        Dim cstart As Integer
        Dim cstop As Integer
        Dim i_end As Integer
        Dim rst As Integer
        Dim pointA As Integer
        '開始行、終了行、最大スキャン数
        If rdbData1.Checked = True Then
            rst = Stat.gs_recnumber(0)
            j = Stat.gs_varnumber - 1
        Else
            rst = gf_nrow
            j = gf_ncol - 1
        End If


        ' cstart and cstop come from the two estimators, so both are already clamped to 0..stopno.
        i = get_start(gx)
        cstart = i
        i = get_stop(gx)
        cstop = i
        i_end = 0
        i = 0
        For pointA = cstart To cstop
            ' xdata holds each row's position as a fraction of the axis width, so this converts it
            ' back to a graph x for comparison with gx.
            hptA = gxmin + xdata(pointA) * (gxmax - gxmin)
            If hptA >= gx Then
                i = pointA
                i_end = 1
                Exit For
            End If
        Next pointA
        ' If no row in the window reaches gx, a window starting at 0 falls back to startno, and
        ' any other window falls back to stopno.
        If i_end = 0 Then
            If cstart <= 0 Then
                i = startno
            Else
                If cstop >= 1 Then i = stopno
            End If
        End If
        get_dpoint = i
    End Function

    '縦カーソルの表示／非表示を切り替える
    Private Sub cmdVACursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVCursor.Click
        ' Turning the vertical cursor on switches the horizontal and tracking cursors off and
        ' marks the active button red.
        On Error GoTo cmdVACursor_Err
        If vdisp = 0 Then
            vdisp = 1
            hdisp = 0
            qdisp = 0
            cmdVCursor.ForeColor = Color.Red
            cmdHCursor.ForeColor = Color.Black
            cmdQCursor.ForeColor = Color.Black
            ' npre and cpre go back to -1, and the four history arrays are reallocated empty with
            ' maxpre slots each, so nothing carries over from an earlier session.
            npre = -1
            cpre = -1
            ReDim prestartno(maxpre - 1)
            ReDim prestopno(maxpre - 1)
            ReDim prevpA(maxpre - 1)
            ReDim prevpB(maxpre - 1)
            pctGraph.Refresh()
        Else
            If (vdisp = 1) Then
                ' Switching the cursor off also stops the vertical cursor report, so MouseUp no
                ' longer refreshes it.
                repvcinfo = 0
                vdisp = 0
                cmdVCursor.ForeColor = Color.Black
                npre = -1
                cpre = -1
                pctGraph.Refresh()
            End If
        End If
        Exit Sub
cmdVACursor_Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '水平カーソルの表示／非表示を切り替える
    Private Sub cmdHCursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHCursor.Click
        On Error GoTo cmdHCursor_Err
        ' Same exclusive toggle as the vertical cursor, but with no history state to reset.
        If hdisp = 0 Then
            hdisp = 1
            vdisp = 0
            qdisp = 0
            cmdHCursor.ForeColor = Color.Red
            cmdVCursor.ForeColor = Color.Black
            cmdQCursor.ForeColor = Color.Black
        Else
            If hdisp = 1 Then
                hdisp = 0
                cmdHCursor.ForeColor = Color.Black
            End If
        End If
        pctGraph.Refresh()
        Exit Sub
cmdHCursor_Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '追跡カーソルの表示初期化
    Private Sub cmdQCursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQCursor.Click
        On Error GoTo cmdQCursor_Err
        ' Exclusive toggle for the tracking cursor; MouseDown hit-tests its handle only while
        ' qdisp is 1.
        If qdisp = 0 Then
            qdisp = 1
            hdisp = 0
            vdisp = 0
            cmdQCursor.ForeColor = Color.Red
            cmdHCursor.ForeColor = Color.Black
            cmdVCursor.ForeColor = Color.Black
        Else
            If qdisp = 1 Then
                qdisp = 0
                cmdQCursor.ForeColor = Color.Black
            End If
        End If
        pctGraph.Refresh()
        Exit Sub
cmdQCursor_Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '縦カーソルの表示データ結果 縦カーソルが表示されている場合、そのデータを一覧表示する
    Private Sub cmdDataDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDataDisp.Click
        ' Builds a table of rows vpointA..vpointB, with the x column and every y variable whose
        ' vlist flag is 1. It fills both the result-grid array and the ge_ arrays used for the
        ' editor.
        Dim i, j As Integer
        Dim I_end As Integer
        Dim pointA As Integer
        Dim pointB As Integer
        On Error GoTo cmdDataDisp_Err
        Dim r1 As Integer
        Dim r2 As Integer
        Dim r_count As Integer
        g_message = "データ表示に問題があります。"
        If dispgraph = 0 Then
            g_message = "「グラフ表示」してから実行して下さい。"
            GoTo cmdDataDisp_Err
        End If

        ' Only runs when a graph is shown and the vertical cursor alone is active.
        If hdisp = 1 Or qdisp = 1 Then
            g_message = "横カーソルや追跡カーソルが表示されている場合は利用できません。"
            GoTo cmdDataDisp_Err
        End If
        If vdisp = 0 Then
            g_message = "縦カーソルが表示されていない場合は利用できません。"
            GoTo cmdDataDisp_Err
        End If
        'n行以降の場合、グリッドがふたつあるので変数数を調整。
        If rdbData1.Checked = True Then j = Stat.gs_varnumber - 1 Else j = gf_ncol - 1
        r1 = vpointA
        r2 = vpointB
        r_count = 0
        For i = 0 To j - 1
            If vlist(i) = 1 Then r_count += 1
        Next i
        'ResultGridを作る時点で決まるので先に計算している
        ge_nrow = r2 - r1 + 1
        ge_ncol = r_count + 1
        g_resgridrow = ge_nrow + startrec
        g_resgridcol = ge_ncol
        ' Row 0 holds the names; when startrec is 1, row 1 holds the units; data starts at row
        ' startrec+1. Column 0 is the row number, column 1 is x, and columns 2 and up are the
        ' checked y variables.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        'エディタにセットする変数の次元を定めている
        ReDim ge_name(ge_ncol - 1)
        ReDim ge_data(ge_nrow - 1, ge_ncol - 1)
        '最初の行＝(0,0)は""(空文字列)
        '2列目（X列）のvarnameはstatに持っている
        g_resgriddata(0, 1) = gs_varname(0)
        ge_name(0) = gs_varname(0) '変数名の登録
        If startrec = 1 Then
            g_resgriddata(1, 1) = unitname(0)
        End If
        '3列目以降のvarnameもstatに持っている
        Dim k As Integer
        k = 0
        For i = 0 To j - 1
            If vlist(i) = 1 Then
                g_resgriddata(0, k + 2) = gs_varname(i + 1)
                If startrec = 1 Then
                    g_resgriddata(1, k + 2) = unitname(i + 1)
                End If
                ge_name(k + 1) = gs_varname(i + 1) '変数名の登録
                k = k + 1
            End If
        Next i
        '3行目以降(startrec)がresultgridの表示上のstartrecです。重要!
        'データポイント（行）をループ
        For pointA = r1 To r2
            '1列目（行番号の左の列）
            g_resgriddata(pointA - r1 + 1 + startrec, 0) = Format(pointA, "")
            '2列目（X列）
            'データの登録
            g_resgriddata(pointA - r1 + 1 + startrec, 1) = tdata(pointA)
            ge_data(pointA - r1, 0) = tdata(pointA) 'データの登録
            '3列目以降(Y列)
            k = 0
            For i = 0 To j - 1 '横軸が含まれていることに注意
                If vlist(i) = 1 Then
                    ' The value -9.99999999E+99 marks an empty cell in ydata and is written as a
                    ' blank string in both the grid and the editor data.
                    If ydata(pointA, i) <> -9.99999999E+99 Then
                        g_resgriddata(pointA - r1 + 1 + startrec, k + 2) = ydata(pointA, i)
                        ge_data(pointA - r1, k + 1) = ydata(pointA, i) 'データの登録
                    Else '表示上の空白　表示上空白のときのデータ格納の個所でm_lowerlimitの値が入っている個所がある
                        g_resgriddata(pointA - r1 + 1 + startrec, k + 2) = ""
                        ge_data(pointA - r1, k + 1) = "" 'データの登録
                    End If
                    k = k + 1
                End If
            Next i
        Next pointA

        g_resgridautodecimal = False
        g_resgridcaption = "データ表示"
        ' Any existing result form is disposed before a new one is created, so g_frmResultGrid
        ' always refers to the form built from the grid data just filled.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose() 'デストラクタが確実に呼び出され、現在のフォームをクリアするので必須
        g_frmResultGrid = New frmResultGrid
        Exit Sub
cmdDataDisp_Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub
    'マウスボタンを押した時の処理
    Private Sub pctGraph_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDown
        ' Starts a drag: it records the pointer in graph units, sets mdown, and hit-tests the
        ' active cursor and then every plot handle. A hit is any point within a squared distance
        ' of 400 (20 graph units).
        Dim i As Integer
        Dim h1 As Double
        Dim h2 As Double
        Dim h3 As Double
        Dim h4 As Double
        Dim hptA As Double
        Dim j As Integer
        Dim k As Integer
        If rdbData1.Checked = True Then
            j = Stat.gs_varnumber - 1    'Y軸の数を読み込んでいる。 縦軸変数の数(Stat.gs_varnumber)-横軸数(1)=nVars
        Else
            j = gf_ncol - 1 'm_ncol- 1 =nVars
        End If
        'マウスボタンが離れていて、グラフ表示中の場合
        If mdown = 0 And dispgraph = 1 Then
            ' Dividing by xratio and yratio converts picture-box pixels into the graph coordinates
            ' that all cursor and plot bounds use.
            gmousex = e.X / xratio
            gmousey = e.Y / yratio
            'マウスポインターの位置と座標がわかったのでモードを変更する
            mdown = 1
            '縦カーソルが選択されている場合
            If vdisp = 1 Then
                'マウスポインターが縦カーソルの端点近傍か確認
                hptA = gxmin + xdata(vpointA) * (gxmax - gxmin) '縦カーソル1の横軸座標値
                ' Each vertical cursor has a gymax end and a gymin end. A gymax-end hit moves one
                ' cursor (vselect 1 or 2); a gymin-end hit moves both together (3 or 4).
                h1 = (gmousex - hptA) ^ 2 + (gmousey - gymax) ^ 2 '縦カーソル1(gymax側)
                h3 = (gmousex - hptA) ^ 2 + (gmousey - gymin) ^ 2 '縦カーソル1(gymin側)
                hptA = gxmin + xdata(vpointB) * (gxmax - gxmin) '縦カーソル2の横軸座標値
                h2 = (gmousex - hptA) ^ 2 + (gmousey - gymax) ^ 2 '縦カーソル2(gymax側)
                h4 = (gmousex - hptA) ^ 2 + (gmousey - gymin) ^ 2 '縦カーソル2(gymin側)
                If h1 <= h2 And h1 < 400 Then '400=20*20
                    vselect = 1
                ElseIf h2 < h1 And h2 < 400 Then '400=20*20
                    vselect = 2
                End If
                ' This test runs after the gymax-end test, so when both ends are within reach the
                ' gymin end wins.
                If h3 <= h4 And h3 < 400 Then '400=20*20
                    vselect = 3
                ElseIf h4 < h3 And h4 < 400 Then '400=20*20
                    vselect = 4
                End If
            Else
                '横カーソル変更モードへ
                If hdisp = 1 Then
                    'マウスポインターが水平カーソル近傍にあるか確認
                    h1 = (gmousex - gxmin) ^ 2 + (gmousey - ghcurA) ^ 2 '横カーソルA(左端)
                    ' Horizontal cursors are grabbed at their gxmin end to move one cursor
                    ' (hselect 1 or 2) or at their gxmax end to move both (3 or 4).
                    h2 = (gmousex - gxmin) ^ 2 + (gmousey - ghcurB) ^ 2 '横カーソルB(左端)
                    h3 = (gmousex - gxmax) ^ 2 + (gmousey - ghcurA) ^ 2 '横カーソルA(右端)
                    h4 = (gmousex - gxmax) ^ 2 + (gmousey - ghcurB) ^ 2 '横カーソルB(右端)
                    If h1 <= h2 And h1 < 400 Then '400=20*20
                        hselect = 1
                    ElseIf h2 < h1 And h2 < 400 Then '400=20*20
                        hselect = 2
                    End If
                    If h3 <= h4 And h3 < 400 Then '400=20*20
                        hselect = 3
                    ElseIf h4 < h3 And h4 < 400 Then '400=20*20
                        hselect = 4
                    End If
                ElseIf qdisp = 1 Then
                    'マウスカーソルが追跡カーソル近傍にあるか確認
                    hptA = gxmin + xdata(qpoint) * (gxmax - gxmin) '追跡カーソル位置
                    ' The tracking cursor has a single grab point at its gymax end.
                    h1 = (gmousex - hptA) ^ 2 + (gmousey - gymax) ^ 2 '追跡カーソル端点
                    If h1 < 400 Then '400=20*20
                        qselect = 1
                    End If
                End If
            End If
            '以下の処理は場合によっては遅い(n行以降の数によります)
            '水平線ハンドル選択。
            If tselect = 0 Then
                'マウスポインターが水平線ハンドル近傍であるか確認
                h4 = 9.99999999E+99
                ' Finds the checked plot whose move handle, drawn at the gxmax edge at fraction
                ' thandle of the plot's y span, is nearest the pointer. tselect stores that plot
                ' index plus 1, so 0 means no plot is selected.
                i = 0
                For i = 0 To j - 1
                    If vlist(i) = 1 Then
                        hptA = gyminp(i) + thandle(i) * (gymaxp(i) - gyminp(i))
                        h1 = (gmousex - gxmax) ^ 2 + (gmousey - hptA) ^ 2
                        If h1 < h4 Then '差が最小になるプロットを求める
                            h4 = h1
                            k = i
                        End If
                    End If
                Next i
                If h4 < 400 Then '400=20*20
                    tselect = k + 1
                End If
            End If

            If uselect + dselect = 0 Then
                'マウスポインターが上下ハンドルバー近傍であるか確認
                h4 = 9.99999999E+99
                i = 0
                ' Both edge loops share h4 and k, so only the single nearest handle over all
                ' gyminp and gymaxp edges is chosen. gymaxp hits are stored as j+i so they stay
                ' apart from gyminp hits.
                For i = 0 To j - 1
                    If vlist(i) = 1 Then
                        hptA = gxminp(i) + (gxmaxp(i) - gxminp(i)) * hhandle(i)
                        h1 = (gmousey - gyminp(i)) ^ 2 + (gmousex - hptA) ^ 2
                        If h1 < h4 Then '差が最小になるプロットを求める
                            h4 = h1
                            k = i
                        End If
                    End If
                Next i
                For i = 0 To j - 1
                    If vlist(i) = 1 Then
                        hptA = gxminp(i) + (gxmaxp(i) - gxminp(i)) * hhandle(i)
                        h1 = (gmousey - gymaxp(i)) ^ 2 + (gmousex - hptA) ^ 2
                        If h1 < h4 Then '差が最小になるプロットを求める
                            h4 = h1
                            k = j + i
                        End If
                    End If
                Next i
                If h4 < 400 Then '400=20*20
                    ' Example: j=3 and a nearest gymaxp edge of plot 1 give k=4, so
                    ' dselect=4-3+1=2, which refers to plot index 1.
                    If k < j Then
                        uselect = k + 1 '選択されたプロットを認識(k=j…と上にするため)
                        dselect = 0
                    Else
                        dselect = k - j + 1
                        uselect = 0
                    End If
                End If
            End If
            ' Same combined search for the gxminp and gxmaxp edges, with the handle placed at
            ' fraction vhandle of the plot's y span.
            If lselect + rselect = 0 Then
                'マウスポインターが左右ハンドルバー近傍であるか確認
                h4 = 9.99999999E+99
                i = 0
                For i = 0 To j - 1
                    If vlist(i) = 1 Then
                        hptA = gyminp(i) + (gymaxp(i) - gyminp(i)) * vhandle(i)
                        h1 = (gmousex - gxminp(i)) ^ 2 + (gmousey - hptA) ^ 2
                        If h1 < h4 Then '差が最小になるプロットを求める
                            h4 = h1
                            k = i
                        End If
                    End If
                Next i
                For i = 0 To j - 1
                    If vlist(i) = 1 Then
                        hptA = gyminp(i) + (gymaxp(i) - gyminp(i)) * vhandle(i)
                        h1 = (gmousex - gxmaxp(i)) ^ 2 + (gmousey - hptA) ^ 2
                        If h1 < h4 Then '差が最小になるプロットを求める
                            h4 = h1
                            k = j + i
                        End If
                    End If
                Next i
                If h4 < 400 Then '400=20*20
                    If k < j Then
                        lselect = k + 1 '選択されたプロットを認識(k=j…と上にするため)
                        rselect = 0
                    Else
                        rselect = k - j + 1
                        lselect = 0
                    End If
                End If
            End If
        End If
    End Sub
    'マウスポインタが移動した時の処理
    Private Sub pctGraph_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseMove
        ' While mdown is 1, it applies the drag selected in MouseDown and repaints on every move.
        ' Among the plot handles, the ElseIf chain gives tselect priority, then uselect, dselect,
        ' lselect and rselect.
        On Error GoTo pctGraph_MouseMove_Err
        Dim j As Integer
        Dim vpointD As Integer
        Dim d1 As Double
        '変数の数
        If rdbData1.Checked = True Then
            j = Stat.gs_varnumber - 1
        Else
            j = gf_ncol - 1
        End If
        'ボタンが押されている間の処理
        If mdown = 1 Then
            ' The pointer is converted again because each move event brings new pixel coordinates.
            gmousex = e.X / xratio
            gmousey = e.Y / yratio
            If vdisp = 1 Then
                '縦カーソル処理
                If vselect = 1 Then '縦カーソル1の変更処理
                    vpointA = get_dpoint(gmousex)
                    ' Cursor 1 is kept at or before cursor 2; if it passes cursor 2 it is set two
                    ' rows before it, and it never goes below startno.
                    If vpointA > vpointB Then
                        vpointA = vpointB - 2
                    ElseIf vpointA < startno Then
                        vpointA = startno
                    End If
                ElseIf vselect = 2 Then '縦カーソル2の変更処理
                    vpointB = get_dpoint(gmousex)
                    If vpointB < vpointA Then
                        vpointB = vpointA + 2
                    ElseIf vpointB > stopno Then
                        vpointB = stopno
                    End If
                ElseIf vselect = 3 Then '縦カーソル1,2同時の変更処理 1の位置に重点を置く
                    ' Moving both keeps the gap vpointD. Example: A=100 and B=150 give D=50; if
                    ' the pointer maps to A=980 with stopno=1000, B would be 1030, so B becomes
                    ' 1000 and A becomes 950.
                    vpointD = vpointB - vpointA
                    vpointA = get_dpoint(gmousex)
                    vpointB = vpointA + vpointD
                    If vpointA < startno Then
                        vpointA = startno
                        vpointB = vpointA + vpointD
                    ElseIf vpointB > stopno Then
                        vpointB = stopno
                        vpointA = vpointB - vpointD
                    End If
                ElseIf vselect = 4 Then '縦カーソル1,2同時の変更処理 2の位置に重点を置く
                    vpointD = vpointB - vpointA
                    vpointB = get_dpoint(gmousex)
                    vpointA = vpointB - vpointD
                    If vpointB > stopno Then
                        vpointB = stopno
                        vpointA = vpointB - vpointD
                    ElseIf vpointA < startno Then
                        vpointA = startno
                        vpointB = vpointA + vpointD
                    End If
                End If
            ElseIf hdisp = 1 Then
                '横カーソル処理
                If hselect = 1 Then '横カーソルの上の移動
                    ' ghcurA is kept above ghcurB and at or below gymax; if it crosses ghcurB it
                    ' is set 2 units above it.
                    ghcurA = gmousey
                    If ghcurA < ghcurB Then
                        ghcurA = ghcurB + 2
                    ElseIf ghcurA > gymax Then
                        ghcurA = gymax
                    End If
                ElseIf hselect = 2 Then '横カーソルの下の移動
                    ghcurB = gmousey
                    If ghcurB > ghcurA Then
                        ghcurB = ghcurA - 2
                    ElseIf ghcurB < gymin Then
                        ghcurB = gymin
                    End If
                ElseIf hselect = 3 Then '横カーソルの上の物を重点的に動かす
                    ' Moving both keeps the gap d1 and slides the pair back inside [gymin, gymax]
                    ' when one end would leave it.
                    d1 = ghcurA - ghcurB
                    ghcurA = gmousey
                    ghcurB = ghcurA - d1
                    If ghcurA > gymax Then
                        ghcurA = gymax
                        ghcurB = ghcurA - d1
                    ElseIf ghcurB < gymin Then
                        ghcurB = gymin
                        ghcurA = ghcurB + d1
                    End If
                ElseIf hselect = 4 Then '横カーソルの下を重点的に動かす
                    d1 = ghcurA - ghcurB
                    ghcurB = gmousey
                    ghcurA = ghcurB + d1
                    If ghcurB < gymin Then
                        ghcurB = gymin
                        ghcurA = ghcurB + d1
                    ElseIf ghcurA > gymax Then
                        ghcurA = gymax
                        ghcurB = ghcurA - d1
                    End If
                End If
            ElseIf qdisp = 1 Then
                '追跡カーソルの移動処理
                If qselect = 1 Then 'カーソルの変更処理
                    qpoint = get_dpoint(gmousex)
                End If
            End If
            '水平線ハンドルの移動であれば
            If tselect > 0 Then
                ' Moves the plot so its handle sits at the pointer while its height gywidth stays
                ' the same. Example: width 100, thandle 0.3 and pointer 200 give a span of
                ' 170..270; if gymax is 250, the span becomes 150..250.
                gymaxp(tselect - 1) = gmousey + gywidth(tselect - 1) * (1 - thandle(tselect - 1))
                gyminp(tselect - 1) = gmousey - gywidth(tselect - 1) * thandle(tselect - 1)
                If gymaxp(tselect - 1) > gymax Then
                    gymaxp(tselect - 1) = gymax
                    gyminp(tselect - 1) = gymax - gywidth(tselect - 1)
                ElseIf gyminp(tselect - 1) < gymin Then
                    gyminp(tselect - 1) = gymin
                    gymaxp(tselect - 1) = gymin + gywidth(tselect - 1)
                End If
            ElseIf uselect > 0 Then 'プロットuselect-1の上ハンドルの移動であれば
                ' Dragging the gyminp edge resizes the plot: the edge stays within gymin and at
                ' least 10 units short of gymaxp, and gywidth is recomputed so later moves keep
                ' the new height.
                gyminp(uselect - 1) = gmousey
                If gyminp(uselect - 1) < gymin Then
                    gyminp(uselect - 1) = gymin
                ElseIf gyminp(uselect - 1) > gymaxp(uselect - 1) - 10 Then
                    gyminp(uselect - 1) = gymaxp(uselect - 1) - 10
                End If
                gywidth(uselect - 1) = gymaxp(uselect - 1) - gyminp(uselect - 1)
            ElseIf dselect > 0 Then 'プロットdselect-1の下ハンドルの移動であれば
                gymaxp(dselect - 1) = gmousey
                If gymaxp(dselect - 1) > gymax Then
                    gymaxp(dselect - 1) = gymax
                ElseIf gymaxp(dselect - 1) < gyminp(dselect - 1) + 10 Then
                    gymaxp(dselect - 1) = gyminp(dselect - 1) + 10
                End If
                gywidth(dselect - 1) = gymaxp(dselect - 1) - gyminp(dselect - 1)
            ElseIf lselect > 0 Then 'プロットlselect-1の左ハンドルの移動であれば
                gxminp(lselect - 1) = gmousex
                If gxminp(lselect - 1) < gxmin Then
                    gxminp(lselect - 1) = gxmin
                ElseIf gxminp(lselect - 1) > gxmaxp(lselect - 1) Then
                    gxminp(lselect - 1) = gxmaxp(lselect - 1) - 10
                End If
            ElseIf rselect > 0 Then  'プロットrselect-1の右ハンドルの移動であれば
                gxmaxp(rselect - 1) = gmousex
                If gxmaxp(rselect - 1) > gxmax Then
                    gxmaxp(rselect - 1) = gxmax
                ElseIf gxmaxp(rselect - 1) < gxminp(rselect - 1) Then
                    gxmaxp(rselect - 1) = gxminp(rselect - 1) + 10
                End If
            End If
            ' Handle fractions are recomputed from the new bounds before the whole form is
            ' repainted, so the next MouseDown hit test uses the updated handle positions.
            set_TH() 'hhandle,vhandle,thandleを設定する
            Me.Refresh()
        End If
        Exit Sub
' A runtime error in a move is ignored, and the drag continues on the next event.
pctGraph_MouseMove_Err:
    End Sub
    'マウスボタンを上げた時の処理
    Private Sub pctGraph_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseUp
        ' Ends the drag: it applies the final pointer position with the same clamping as
        ' MouseMove, then clears each selection flag so the next MouseDown starts fresh.
        On Error GoTo pctGraph_MouseUp_Err
        Dim i As Integer
        Dim vpointD As Integer
        Dim d1 As Double
        'マウスボタンが押されている
        If mdown = 1 Then
            gmousex = e.X / xratio
            gmousey = e.Y / yratio
            ' mdown is cleared first, so later move events stop changing cursors even if this
            ' handler leaves early.
            mdown = 0
            '縦カーソルの変更中だった場合
            If vdisp = 1 Then
                If vselect = 1 Then '縦カーソル1の変更処理
                    vpointA = get_dpoint(gmousex)
                    If vpointA > vpointB Then
                        vpointA = vpointB - 2
                    ElseIf vpointA < startno Then
                        vpointA = startno
                    End If
                ElseIf vselect = 2 Then '縦カーソル2の変更処理
                    vpointB = get_dpoint(gmousex)
                    If vpointB < vpointA Then
                        vpointB = vpointA + 2
                    ElseIf vpointB > stopno Then
                        vpointB = stopno
                    End If
                ElseIf vselect = 3 Then '縦カーソル12同時の変更処理 1の位置に重点を置く
                    vpointD = vpointB - vpointA
                    vpointA = get_dpoint(gmousex)
                    vpointB = vpointA + vpointD
                    If vpointA < startno Then
                        vpointA = startno
                        vpointB = vpointA + vpointD
                    ElseIf vpointB > stopno Then
                        vpointB = stopno
                        vpointA = vpointB - vpointD
                    End If
                ElseIf vselect = 4 Then '縦カーソル12同時の変更処理 2の位置に重点を置く
                    vpointD = vpointB - vpointA
                    vpointB = get_dpoint(gmousex)
                    vpointA = vpointB - vpointD
                    If vpointB > stopno Then
                        vpointB = stopno
                        vpointA = vpointB - vpointD
                    ElseIf vpointA < startno Then
                        vpointA = startno
                        vpointB = vpointA + vpointD
                    End If
                End If
                ' When reporting is on and the open result form is the vertical cursor report, the
                ' report is recomputed, stored and shown in that order; a return of 1 from any
                ' step ends the handler at once.
                If repvcinfo = 1 Then '縦カーソル情報報告の必要あり
                    If Not IsNothing(g_frmResultGrid) And g_resgridcaption = "縦カーソル情報表示" Then
                        i = get_vcdata() 'm_resgriddataのvpointA,B/平均,SD,積分,面積を計算
                        If i = 1 Then
                            Exit Sub
                        End If
                        i = set_vcdata() 'm_resgriddataのvpointA,B/平均,SD,積分,面積をエディタに登録
                        If i = 1 Then
                            Exit Sub
                        End If
                        i = set_vcresult() 'm_resgriddataのvpointA,B/平均,SD,積分,面積を表に反映
                        If i = 1 Then
                            Exit Sub
                        End If
                    End If
                End If
                ' Clearing vselect here means the next MouseDown must hit a cursor end again
                ' before anything moves.
                vselect = 0
            ElseIf hdisp = 1 Then '水平カーソルの変更中だった場合
                If hselect = 1 Then '横カーソルの上の移動
                    ghcurA = gmousey
                    If ghcurA < ghcurB Then
                        ghcurA = ghcurB + 2
                    ElseIf ghcurA > gymax Then
                        ghcurA = gymax
                    End If
                ElseIf hselect = 2 Then '横カーソルの下の移動
                    ghcurB = gmousey
                    If ghcurB > ghcurA Then
                        ghcurB = ghcurA - 2
                    ElseIf ghcurB < gymin Then
                        ghcurB = gymin
                    End If
                ElseIf hselect = 3 Then '横カーソルの上の物を重点的に動かす
                    d1 = ghcurA - ghcurB
                    ghcurA = gmousey
                    ghcurB = ghcurA - d1
                    If ghcurA > gymax Then
                        ghcurA = gymax
                        ghcurB = ghcurA - d1
                    ElseIf ghcurB < gymin Then
                        ghcurB = gymin
                        ghcurA = ghcurB + d1
                    End If
                ElseIf hselect = 4 Then '横カーソルの下を重点的に動かす
                    d1 = ghcurA - ghcurB
                    ghcurB = gmousey
                    ghcurA = ghcurB + d1
                    If ghcurB < gymin Then
                        ghcurB = gymin
                        ghcurA = ghcurB + d1
                    ElseIf ghcurA > gymax Then
                        ghcurA = gymax
                        ghcurB = ghcurA - d1
                    End If
                End If
                ' The horizontal report is refreshed in the same way, but only when the open
                ' result form is the horizontal cursor report.
                If rephcinfo = 1 Then '水平カーソル情報報告の必要あり
                    If Not IsNothing(g_frmResultGrid) And g_resgridcaption = "横カーソル情報表示" Then
                        i = set_hcdata() 'm_resgriddataのドリフト,最大,最小,アクティブ,ベース/平均,SD,採用データ数のエディタの登録
                        If i = 1 Then
                            Exit Sub
                        End If
                        i = set_hcresult() 'm_resgriddataのドリフト,最大,最小,アクティブ,ベース/平均,SD,採用データ数を結果表に登録
                        If i = 1 Then
                            Exit Sub
                        End If
                    End If
                End If
                hselect = 0
            ElseIf qdisp = 1 Then '追跡がオンだった場合
                If qselect = 1 Then '追跡カーソルが選択されていた場合
                    qpoint = get_dpoint(gmousex)
                End If
                qselect = 0
            End If
            '水平線ハンドルの移動であれば
            If tselect > 0 Then
                gymaxp(tselect - 1) = gmousey + gywidth(tselect - 1) * (1 - thandle(tselect - 1))
                gyminp(tselect - 1) = gmousey - gywidth(tselect - 1) * thandle(tselect - 1)
                If gymaxp(tselect - 1) > gymax Then
                    gymaxp(tselect - 1) = gymax
                    gyminp(tselect - 1) = gymax - gywidth(tselect - 1)
                ElseIf gyminp(tselect - 1) < gymin Then
                    gyminp(tselect - 1) = gymin
                    gymaxp(tselect - 1) = gymin + gywidth(tselect - 1)
                End If
                ' Each plot-handle flag is reset after its final update, so it applies to this
                ' drag only.
                tselect = 0
            ElseIf uselect > 0 Then 'プロットuselect-1の上ハンドルの移動であれば
                gyminp(uselect - 1) = gmousey
                If gyminp(uselect - 1) < gymin Then
                    gyminp(uselect - 1) = gymin
                ElseIf gyminp(uselect - 1) > gymaxp(uselect - 1) - 10 Then
                    gyminp(uselect - 1) = gymaxp(uselect - 1) - 10
                End If
                gywidth(uselect - 1) = gymaxp(uselect - 1) - gyminp(uselect - 1)
                uselect = 0
            ElseIf dselect > 0 Then 'プロットdselect-1の下ハンドルの移動であれば
                gymaxp(dselect - 1) = gmousey
                If gymaxp(dselect - 1) > gymax Then
                    gymaxp(dselect - 1) = gymax
                ElseIf gymaxp(dselect - 1) < gyminp(dselect - 1) + 10 Then
                    gymaxp(dselect - 1) = gyminp(dselect - 1) + 10
                End If
                gywidth(dselect - 1) = gymaxp(dselect - 1) - gyminp(dselect - 1)
                dselect = 0
            ElseIf lselect > 0 Then 'プロットlselect-1の左ハンドルの移動であれば
                gxminp(lselect - 1) = gmousex
                If gxminp(lselect - 1) < gxmin Then
                    gxminp(lselect - 1) = gxmin
                ElseIf gxminp(lselect - 1) > gxmaxp(lselect - 1) Then
                    gxminp(lselect - 1) = gxmaxp(lselect - 1) - 10
                End If
                lselect = 0
            ElseIf rselect > 0 Then 'プロットrselect-1の右ハンドルの移動であれば
                gxmaxp(rselect - 1) = gmousex
                If gxmaxp(rselect - 1) > gxmax Then
                    gxmaxp(rselect - 1) = gxmax
                ElseIf gxmaxp(rselect - 1) < gxminp(rselect - 1) Then
                    gxmaxp(rselect - 1) = gxminp(rselect - 1) + 10
                End If
                rselect = 0
            End If
            ' Handle fractions are recomputed after the final bounds so the repaint and the next
            ' hit test agree with where the handles are drawn.
            set_TH() 'hhandle,vhandle,thandleを設定する
            Me.Refresh()
        End If
        Exit Sub
pctGraph_MouseUp_Err:
    End Sub

End Class
