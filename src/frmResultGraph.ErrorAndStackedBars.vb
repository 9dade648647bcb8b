' Draws two kinds of bar chart onto gimage for the result graph: grouped bars with error whiskers,
' and stacked bars with one bar per category. Both read g_resgraphdata, where row 0 holds series
' names and column 0 holds category labels. Both work in a drawing space where the value axis runs
' from x1 (bottom, normally 900) up to 100 and categories run from 100 to x2, and every coordinate
' is multiplied by xratio or yratio just before drawing. Each method returns 0 on success, or 1
' with g_message set. The error chart takes its axis from set_yaxis; the stacked chart takes it
' from stat_scale and the gs_* settings and writes its chosen step and top back into them.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmResultGraph

    Inherits System.Windows.Forms.Form

    'ユーザー設定  ----------------------------------------------------------------------【2021/11/05】

    Private Function disp_bar_err() As Integer
        'エラー付き棒グラフ
        On Error GoTo L1

        Dim i, j, nr, nc, res As Integer
        Dim strx As String
        Dim temp, y0, y1, y2, x0, x1, x2, x3, x4, xfirst, xlast, xdiv As Double
        Dim sf As New Drawing.StringFormat
        ' Ratio of the initial graph height to the current picture height, used only to push fully
        ' vertical category labels down.
        Dim vsize As Single = InitGHeight / pctGraph.Height
        Dim d1_value(,) As Object
        Dim d2_error(,) As Object
        Dim ymin, ymax As Double

        '2015.10.3 追加

        nr = g_resgraphrow
        ' Data columns come in pairs of value and error, so nc is the number of series; for
        ' example 6 columns give 3 series, and an odd last column is dropped by the integer
        ' division.
        nc = g_resgraphcol \ 2
        ReDim d1_value(nr - 1, nc - 1)
        ReDim d2_error(nr - 1, nc - 1)
        For j = 0 To nr - 1
            For i = 0 To nc - 1
                ' Value is column 2i+1 and error is column 2i+2. Row 0 and column 0 are skipped
                ' here because they hold the legend names and the category labels.
                d1_value(j, i) = g_resgraphdata(j + 1, 2 * i + 1)
                d2_error(j, i) = g_resgraphdata(j + 1, 2 * i + 2)
            Next i
        Next j

        'ymin,ymaxを求める
        ymax = -9.99999999E+99
        ymin = 9.99999999E+99
        For j = 0 To nr - 1
            For i = 0 To nc - 1
                If CStr(d1_value(j, i)) <> "" Then
                    ' ymax ends as the largest value and ymin as the smallest, because each
                    ' starts at the opposite extreme. Empty cells are skipped.
                    If ymax < d1_value(j, i) Then ymax = d1_value(j, i)
                    If ymin > d1_value(j, i) Then ymin = d1_value(j, i)
                End If
            Next i
        Next j
        ' The fixed 0 to 1 percent axis is used only when percent display is on and no value
        ' exceeds 1 by more than g_err0. Otherwise set_yaxis supplies yfirst, ylast, ydiv and ynd
        ' from the data range, and a result of 1 is treated as failure.
        If graph_percent = 0 Or ymax > (1 + g_err0) Then 'パーセントグラフに属する場合yfirstは0,ylast =1,ydiv=0.1
            res = set_yaxis(ymin, ymax)
            If res = 1 Then GoTo L1
        Else '%表示の場合   1以下。すなわちパーセントグラフに属する場合
            yfirst = 0
            ylast = 1
            ydiv = 0.1
            ' ynd is the number of tick steps, ten steps of 0.1 across 0 to 1.
            ynd = (1 + g_err0) * 10
        End If

        '文字幅,グラフ幅設定
        If graph_notes = 0 Then
            ' With no legend the plot ends at 900; with a legend it stops 10 units left of gexpx,
            ' which set_gexp provides.
            x2 = 900
        Else
            set_gexp()
            x2 = gexpx - 10
        End If

        Dim rw As Double
        ' rw is the share of each category slot filled by bars: 0.6 for up to 2 categories, 0.7
        ' for 3, 0.8 for 4 and 0.9 for 5 or more. dx centres the group, so for 3 categories the
        ' margin is 0.15 of the slot on each side.
        If nr <= 2 Then
            rw = 0.6
        ElseIf nr >= 3 And nr <= 4 Then
            rw = 0.6 + (nr - 2) * 0.1
        Else
            rw = 0.9
        End If
        Dim dx As Double = (1 - rw) / 2 '両端隙間

        '最小位置設定
        x1 = 900
        ' Values map linearly with yfirst at x1 and ylast at 100. y0 is the baseline bars grow
        ' from: the bottom if all values are non-negative, the top if all are non-positive, or the
        ' position of zero. For example, yfirst -10, ylast 30 and x1 900 give y0 = 900 - 10/40*800
        ' = 700. temp keeps the axis value at the baseline.
        If yfirst >= 0 Then
            temp = yfirst
            y0 = x1
        ElseIf ylast <= 0 Then
            temp = ylast
            y0 = 100
        Else
            temp = 0
            y0 = x1 - (0 - yfirst) / (ylast - yfirst) * (x1 - 100)
        End If

        ' Rotated labels need space under the baseline. If the baseline lies in the bottom 100
        ' units, the plot is shortened and y0 is recomputed. For example, y0 = x1 = 900 moves x1
        ' to 800, leaving 100 units below for the labels.
        If graph_xvertical > 0 Then
            If y0 > x1 - 100 Then
                x1 = x1 - (y0 - x1 + 100)
                If yfirst >= 0 Then
                    temp = yfirst
                    y0 = x1
                ElseIf ylast <= 0 Then
                    temp = ylast
                    y0 = 100
                Else
                    temp = 0
                    y0 = x1 - (0 - yfirst) / (ylast - yfirst) * (x1 - 100)
                End If
            End If
        End If

        ' Gridlines are ynd+1 evenly spaced rows from x1 up to 100.
        If graph_subaxis = 1 Then '目盛り補助線
            mypen.Width = 1.0
            mypen.Color = g_color(8)
            strx = repdecimal(ydiv)
            For i = 0 To ynd
                y1 = x1 - i * (x1 - 100) / ynd
                mygx1 = 100 * xratio : mygy1 = y1 * yratio
                mygx2 = (x2 - 15) * xratio : mygy2 = y1 * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            Next i
            mypen.Width = 1.0
            mypen.Color = g_color(0)
        End If

        '横軸の値
        mypen.Color = g_color(0)
        xfirst = 100
        xlast = x2
        ' xdiv is the width of one category slot and xdiv2 the width given to one series. For
        ' example, x2 900, 4 categories and 2 series give xdiv 200, rw 0.8 and xdiv2 80.
        xdiv = (xlast - xfirst) / nr
        Dim xdiv2 As Double = xdiv * rw / nc
        For j = 0 To nr - 1
            For i = 0 To nc - 1
                ' Left edge = slot start + margin + series offset + a 0.1 inset, and the bar is
                ' 0.8 of xdiv2 wide. Continuing the example, category 0 and series 1 start at 100
                ' + 0.1*200 + 1.1*80 = 208.
                x0 = xfirst + (j + dx) * xdiv + (i + 0.1) * xdiv2
                y1 = d1_value(j, i)
                ' Each bar spans from its value to the baseline y0, so negative values hang below
                ' it. gmin picks the upper edge because the rectangle height must be the positive
                ' difference.
                y1 = x1 - (y1 - yfirst) / (ylast - yfirst) * (x1 - 100)
                y2 = y0
                ' Series colours repeat after 16 series.
                mybrush.Color = gr_color(i Mod 16)
                mygx = x0 * xratio : mygy = gmin(y1, y2) * yratio : mygw = 0.8 * xdiv2 * xratio : mygh = Math.Abs(y1 - y2) * yratio
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
            Next i
        Next j

        'エラー
        mypen.Color = g_color(4)
        For j = 0 To nr - 1
            For i = 0 To nc - 1
                ' 0.4 of xdiv2 past the bar's left edge is the middle of a bar that is 0.8 of
                ' xdiv2 wide, so each whisker is centred on its bar.
                x0 = xfirst + (j + dx) * xdiv + (i + 0.1) * xdiv2 + 0.4 * xdiv2
                ' The ends of the whisker are value plus and minus error. With Option Strict Off,
                ' the Object cells are converted at run time.
                y1 = d1_value(j, i) + d2_error(j, i)
                y2 = d1_value(j, i) - d2_error(j, i)
                y1 = x1 - (y1 - yfirst) / (ylast - yfirst) * (x1 - 100)
                y2 = x1 - (y2 - yfirst) / (ylast - yfirst) * (x1 - 100)
                mygx = x0 * xratio : mygy1 = y1 * yratio : mygy2 = y2 * yratio
                gimage.DrawLine(mypen, mygx, mygy1, mygx, mygy2)
                ' The half-width of the caps shrinks as categories are added: 10 for one category,
                ' and about 10/1.87 = 5.4 for eight.
                Dim dx1 As Double = 10 / Math.Pow(nr, 0.3)
                x3 = x0 - dx1 : x4 = x0 + dx1
                mygx1 = x3 * xratio : mygx2 = x4 * xratio : mygy = y1 * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy)
                mygx1 = x3 * xratio : mygx2 = x4 * xratio : mygy = y2 * yratio
                gimage.DrawLine(mypen, mygx1, mygy, mygx2, mygy)
            Next i
        Next j

        'X軸の目盛　描画
        mypen.Color = g_color(0)
        ' The category axis is drawn at the baseline y0, not at the bottom of the plot.
        mygx1 = 50 * xratio : mygy1 = y0 * yratio
        mygx2 = (x2 + 5) * xratio : mygy2 = y0 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        '割り振り範囲 
        mygx1 = 100 * xratio : mygy1 = 50 * yratio
        mygx2 = 100 * xratio : mygy2 = (x1 + 50) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        ' Ticks mark category slot boundaries, and each label is centred on its slot, half of xdiv
        ' to the right.
        For i = 0 To nr - 1
            x0 = 100 + i * (x2 - 100) / nr
            '目盛り描画
            mygx1 = x0 * xratio : mygy1 = y0 * yratio
            mygx2 = x0 * xratio : mygy2 = (y0 + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            '目盛りの横に文字を描画
            If graph_xvertical = 0 Then
                ' xdiv2 is reused here as half the label width, so labels are centred on the slot
                ' midpoint.
                xdiv2 = gtextwidth(CStr(g_resgraphdata(i + 1, 0)), myfont.Size) / 2
                mygx = (x0 + xdiv / 2) * xratio - xdiv2 : mygy = (y0 + 15) * yratio
                gimage.DrawString(CStr(g_resgraphdata(i + 1, 0)), myfont, mysbrush, mygx, mygy)
            Else
                ' Angles below 90 rotate the label about a point one third into the slot. Angles
                ' from 90 up to but not including 91 use an exact 90 degree rotation. Larger
                ' values use vertical text layout instead. ResetTransform must follow each rotated
                ' draw so later drawing is not rotated.
                If graph_xvertical < 90 Then
                    mygx = (x0 + xdiv / 3) * xratio : mygy = (y0 + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(graph_xvertical)
                    gimage.DrawString(CStr(g_resgraphdata(i + 1, 0)), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                ElseIf graph_xvertical < 91 Then
                    mygx = (x0 + xdiv / 2) * xratio + myfont.Height / 2 : mygy = (y0 + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(90)
                    gimage.DrawString(CStr(g_resgraphdata(i + 1, 0)), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                Else
                    mygx = (x0 + xdiv / 2) * xratio - myfont.Height / 2 : mygy = (y0 + 20 * vsize) * yratio
                    sf.FormatFlags = StringFormatFlags.DirectionVertical
                    gimage.DrawString(CStr(g_resgraphdata(i + 1, 0)), myfont, mysbrush, mygx, mygy, sf)
                End If
            End If
        Next i
        'Y軸縦線描画
        strx = repdecimal(ydiv)
        ' y0 is overwritten here with each tick position, so code after this loop can no longer
        ' use it as the baseline.
        For i = 0 To ynd
            y0 = x1 - i * (x1 - 100) / ynd
            mygx1 = 100 * xratio : mygy1 = y0 * yratio
            mygx2 = 90 * xratio : mygy2 = y0 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            If graph_percent = 0 Then 'ユーザー変更  'パーセント表示
                ' In percent mode the label is the tick value times 100 with a % sign appended.
                ' Its width is measured so the label ends at 78, right-aligned against the tick.
                xdiv2 = gtextwidth(Format(yfirst + ydiv * i, strx), myfont.Size)
            Else
                xdiv2 = gtextwidth(Format(((yfirst + ydiv * i) * 100), "") & "%", myfont.Size) 'パーセント表示
            End If
            ' The label is skipped when the tick value equals the baseline value temp within
            ' g_err0, so the baseline value, for example 0, is not printed on the category axis.
            If Math.Abs(yfirst - temp + (ydiv * i)) > g_err0 Then
                mygx = 78 * xratio - xdiv2 : mygy = y0 * yratio - myfont.Height / 2
                If graph_percent = 0 Then 'ユーザー変更  'パーセント表示
                    gimage.DrawString(Format(yfirst + ydiv * i, strx), myfont, mysbrush, mygx, mygy)
                Else
                    gimage.DrawString(Format(((yfirst + ydiv * i) * 100), "") & "%", myfont, mysbrush, mygx, mygy) 'パーセント表示
                End If
            End If
        Next i


        ' The legend gives one swatch per series, 50 units apart. Each name comes from row 0 of
        ' that series' value column, 2i+1.
        If graph_notes = 1 Then                                             '説明の表示
            For i = 0 To nc - 1
                mybrush.Color = gr_color(i Mod 16)
                mygx = gexpx * xratio : mygy = (gexpy + 50 * i) * yratio : mygw = 35 * xratio : mygh = 30 * yratio
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
                mygx = (gexpx + 45) * xratio : mygy = (gexpy + 50 * i) * yratio
                gimage.DrawString(CStr(g_resgraphdata(0, 2 * i + 1)), myfont, mysbrush, mygx, mygy)
            Next i
        End If

        disp_bar_err = 0
        Exit Function
' Any run-time error lands here. Whatever was already drawn stays on gimage.
L1:
        disp_bar_err = 1
        g_message = "誤差付き棒グラフの描画に問題があります。(disp_bar_err)"
    End Function

    ''' <summary>
    ''' Stacked bars: each category row's series values are piled upward from zero in series order.
    ''' The scale comes from the largest row total.
    ''' </summary>
    Private Function disp_bar2() As Integer
        On Error GoTo L1

        Dim i, j, k, n, nr, nc, res As Integer
        Dim strx As String
        Dim temp, y0, y1, y2, y3, x0, x1, x2, ratio, xfirst, xlast, xdiv As Double
        Dim sf As New Drawing.StringFormat() '2010/06/22追加
        Dim vsize As Single = InitGHeight / pctGraph.Height '2010/06/22追加
        Dim y, ymax, ylast As Double

        '2015.11.2
        Dim sum() As Double
        ' Each row total adds every data column 1 to g_resgraphcol; these totals are the stack
        ' heights used to size the axis.
        ReDim sum(g_resgraphrow - 1)
        For i = 0 To g_resgraphrow - 1
            sum(i) = 0
            For j = 0 To g_resgraphcol - 1
                sum(i) += g_resgraphdata(i + 1, j + 1)
            Next
        Next
        '2015.11.4
        ymax = sum(0)
        For i = 0 To g_resgraphrow - 1
            If ymax < sum(i) Then
                ymax = sum(i)
            End If
        Next


        ' A result of 1 from stat_scale is treated as failure. gs_div, gs_width and gs_last are
        ' read after it.
        res = stat_scale(0, ymax)
        If res = 1 Then GoTo L1

        '作図は旧スケール
        'gs_div; 最小値と最大値; 既定値の場合 "" ,,は表示しない -9.99999999e+99
        ratio = gs_div
        y = ymax
        If gs_axismode = 1 Then
            If gs_width(1) = -9.99999999E+99 Then ratio = ratio Else ratio = gs_width(1)
            If gs_last(1) = -9.99999999E+99 Then y = y Else y = gs_last(1) - 2 * g_err0
        End If

        '１桁から作成
        n = 0
        temp = 0.0#
        ' Steps of ratio are added until temp exceeds y, giving the top ylast = temp and n steps;
        ' ratio must be positive or the loop never ends. With y 100 and ratio 20, the check at 100
        ' still passes, so the top becomes 120 with n 6. A user top of 100 is first lowered by
        ' 2*g_err0, so the loop stops at 100 with n 5.
        Do While (y > temp - g_err0)
            temp = temp + ratio
            n = n + 1
        Loop

        ' Percent mode fixes the axis at 0 to 1 in ten steps of 0.1.
        If graph_percent = 0 Or y > (1 + g_err0) Then 'パーセントグラフに属する場合yfirstは0,ylast =1,ydiv=0.1
            yfirst = 0
            ylast = temp
        Else '%表示の場合   1以下。すなわちパーセントグラフに属する場合
            yfirst = 0
            ylast = 1
            ratio = 0.1
            n = 10
        End If


        ' Unlike the error chart, every data column is its own series.
        nr = g_resgraphrow
        nc = g_resgraphcol

        ' Because the chosen step and top are written back, a later call in gs_axismode 1 reads
        ' them as overrides.
        gs_width(1) = ratio
        gs_last(1) = ylast


        If graph_notes = 0 Then 'ユーザー変更
            x2 = 900
        Else
            set_gexp()
            x2 = gexpx - 10
        End If

        xfirst = 100
        xlast = x2
        xdiv = (xlast - xfirst) / nr

        Dim rw As Double
        If nr <= 2 Then
            rw = 0.6
        ElseIf nr >= 3 And nr <= 4 Then
            rw = 0.6 + (nr - 2) * 0.1
        Else
            rw = 0.9
        End If
        Dim dx As Double = (1 - rw) / 2 '両端隙間

        '最小位置設定
        x1 = 900
        If yfirst >= 0 Then
            temp = yfirst
            y0 = x1
        ElseIf ylast <= 0 Then
            temp = ylast
            y0 = 100
        Else
            temp = 0
            y0 = x1 - (0 - yfirst) / (ylast - yfirst) * (x1 - 100)
        End If

        If graph_xvertical > 0 Then
            If y0 > x1 - 100 Then
                x1 = x1 - (y0 - x1 + 100)
                If yfirst >= 0 Then
                    temp = yfirst
                    y0 = x1
                ElseIf ylast <= 0 Then
                    temp = ylast
                    y0 = 100
                Else
                    temp = 0
                    y0 = x1 - (0 - yfirst) / (ylast - yfirst) * (x1 - 100)
                End If
            End If
        End If


        If graph_subaxis = 1 Then '目盛り補助線
            mypen.Width = 1.0
            mypen.Color = g_color(8)

            strx = repdecimal(ratio)
            For i = 0 To n
                y1 = x1 - i * (x1 - 100) / n
                mygx1 = 100 * xratio : mygy1 = y1 * yratio
                mygx2 = (x2 - 15) * xratio : mygy2 = y1 * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            Next i
            mypen.Width = 1.0
            mypen.Color = g_color(0)
        End If

        ' There is one bar per category, so xdiv2 is the whole filled share of the slot, and each
        ' bar is 0.8 of it.
        Dim xdiv2 As Double = xdiv * rw


        mypen.Color = g_color(0)

        For j = 0 To nr - 1
            y2 = 0
            For i = 0 To nc - 1
                ' All segments of a row share the same x0, which stacks them.
                x0 = 100 + (j + dx) * xdiv + 0.1 * xdiv2
                ' y is the running top of the stack and y2 the previous top. In percent mode a
                ' negative value stops drawing with an error message.
                y = y2 + g_resgraphdata(j + 1, i + 1)
                If graph_percent = 1 And g_resgraphdata(j + 1, i + 1) < 0 Then
                    g_message = "パーセント表示では負の値は扱えません。"
                    disp_bar2 = 1
                    Exit Function
                End If
                ' The mapping divides by ylast alone, so it relies on yfirst being 0. For example,
                ' a segment from 20 to 50 with ylast 100 and x1 900 runs from 740 up to 500.
                y3 = x1 - y2 / ylast * (x1 - 100)
                y1 = x1 - y / ylast * (x1 - 100)

                mybrush.Color = gr_color(i Mod 16)
                mygx = x0 * xratio : mygy = gmin(y3, y1) * yratio : mygw = 0.8 * xdiv2 * xratio : mygh = Math.Abs(y3 - y1) * yratio
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
                y2 = y
            Next i
        Next j

        'X軸の目盛　描画
        mygx1 = 50 * xratio : mygy1 = y0 * yratio
        mygx2 = (x2 + 5) * xratio : mygy2 = y0 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        '割り振り範囲 
        mygx1 = 100 * xratio : mygy1 = 50 * yratio
        mygx2 = 100 * xratio : mygy2 = (x1 + 50) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        '目盛り        
        For j = 0 To nr - 1
            x0 = 100 + j * (x2 - 100) / nr
            mygx1 = x0 * xratio : mygy1 = y0 * yratio
            mygx2 = x0 * xratio : mygy2 = (y0 + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            mygx = (x0 + xdiv / 2) * xratio - gtextwidth(CStr(g_resgraphdata(j + 1, 0)), myfont.Size) / 2
            mygy = (y0 + 15) * yratio
            mybrush.Color = g_color(0)

            '目盛りの横に文字を描画　2010/06/22変更
            If graph_xvertical = 0 Then
                xdiv2 = gtextwidth(CStr(g_resgraphdata(j + 1, 0)), myfont.Size) / 2
                mygx = (x0 + xdiv / 2) * xratio - xdiv2 : mygy = (y0 + 15) * yratio
                gimage.DrawString(CStr(g_resgraphdata(j + 1, 0)), myfont, mysbrush, mygx, mygy)
            Else
                If graph_xvertical < 90 Then
                    mygx = (x0 + xdiv / 3) * xratio : mygy = (y0 + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)

                    gimage.RotateTransform(graph_xvertical)
                    gimage.DrawString(CStr(g_resgraphdata(j + 1, 0)), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                ElseIf graph_xvertical < 91 Then
                    mygx = (x0 + xdiv / 2) * xratio + myfont.Height / 2 : mygy = (y0 + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(90)
                    gimage.DrawString(CStr(g_resgraphdata(j + 1, 0)), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                Else
                    mygx = (x0 + xdiv / 2) * xratio - myfont.Height / 2 : mygy = (y0 + 20 * vsize) * yratio
                    sf.FormatFlags = StringFormatFlags.DirectionVertical
                    gimage.DrawString(CStr(g_resgraphdata(j + 1, 0)), myfont, mysbrush, mygx, mygy, sf)
                End If
            End If
        Next j
        'Y軸縦線描画
        strx = repdecimal(ratio)
        ' Ticks run from 0 to n steps of ratio. Label i = 0 is skipped because it sits on the
        ' category axis, and labels print ratio*i directly because the axis starts at 0.
        For i = 0 To n
            y0 = x1 - i * (x1 - 100) / n
            mygx1 = 100 * xratio : mygy1 = y0 * yratio
            mygx2 = 90 * xratio : mygy2 = y0 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            If graph_percent = 0 Then 'ユーザー変更  'パーセント表示
                mygx = 78 * xratio - gtextwidth(Format(yfirst + ratio * i, strx), myfont.Size)
            Else
                mygx = 78 * xratio - gtextwidth(Format(((yfirst + ratio * i) * 100), "") & "%", myfont.Size) 'パーセント表示
            End If

            mygy = y0 * yratio - myfont.Height / 2
            If i <> 0 Then
                If graph_percent = 0 Then 'ユーザー変更  'パーセント表示
                    gimage.DrawString(Format(ratio * i, strx), myfont, mysbrush, mygx, mygy)
                Else
                    gimage.DrawString(Format(ratio * i * 100, "") & "%", myfont, mysbrush, mygx, mygy) 'パーセント表示
                End If
            End If
        Next i
        set_item()
        'タイトル描画
        If graph_title = 1 Then
            ' The title is centred over the plot area, between 100 and x2.
            k = gtextwidth(graph_item(0), myfont.Size)
            mygx = (100 + (x2 - 100) / 2) * xratio - k / 2 : mygy = 25 * yratio
            gimage.DrawString(graph_item(0), myfont, mysbrush, mygx, mygy)
        End If
        '説明
        If graph_notes = 1 Then
            ' When graph_tnotes is 1, graph_item(1) is drawn at the top of the legend column.
            If graph_tnotes = 1 Then
                mygx = gexpx * xratio : mygy = 25 * yratio
                mybrush.Color = g_color(0)
                gimage.DrawString(graph_item(1), myfont, mysbrush, mygx, mygy) 'ユーザー変更
            End If

            For i = 0 To nc - 1
                mybrush.Color = gr_color(i Mod 16)
                ' Unlike the error chart, the swatch height is scaled by
                ' InitGHeight/pctGraph.Height. Legend names come from row 0, column i+1.
                mygx = gexpx * xratio : mygy = (gexpy + 50 * i) * yratio : mygw = 35 * xratio : mygh = 30 * yratio * InitGHeight / pctGraph.Height
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
                mygx = (gexpx + 45) * xratio : mygy = (gexpy + 50 * i) * yratio
                gimage.DrawString(CStr(g_resgraphdata(0, i + 1)), myfont, mysbrush, mygx, mygy)
            Next i
        End If

        disp_bar2 = 0
        Exit Function
' Any run-time error lands here. Shapes already drawn remain on gimage.
L1:
        disp_bar2 = 1
        g_message = "棒グラフの描画に問題があります。(disp_bar2)"
    End Function

End Class
