' Draws two chart types onto the shared gimage surface from the g_resgraphdata table, where row 0
' holds series names and column 0 holds category names: a 100% stacked horizontal bar chart and a
' pie chart of column 1. Both work in logical coordinates of roughly 1000 units and convert them
' to pixels by multiplying by xratio and yratio. They reuse the shared mygx/mygy/mygw/mygh, pen
' and brush fields for every shape. Each returns 0 on success, or 1 with g_message set. The pie
' chart also writes label text, size and position into vdata, gated by graph_first.
Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

    'グラフ描画の基本サイズ

    'グラフ描画領域

    '描画比率

    '円グラフ

    'ノートマーク位置

    '横棒比率グラフ
    'Y軸


    '=========================================================
    '　横棒比率グラフ
    '=========================================================
    Private Function disp_hbar3() As Integer
        ' Any runtime error jumps to Err_Renamed, which returns 1 and sets g_message; anything
        ' already drawn on gimage stays there.
        On Error GoTo Err_Renamed
        Dim i As Integer
        Dim j As Integer
        Dim ntmp As String
        Dim x1 As Double
        Dim x2 As Double
        Dim mtextwidth As Double
        Dim val1 As Double
        Dim tx As Double
        Dim ty As Double
        Dim CurrentX As Double

        Dim lw As Integer
        Dim mw As Double
        Dim gexpw As Integer

        ' colstudent(i) is the total of row i across all series and divides every segment of that
        ' row, so each bar spans the full 0–1 axis.
        Dim colstudent(g_resgraphrow - 1) As Double 'データの総数(生徒別)
        Dim percentdata(,) As Double

        Dim w0 As Double
        Dim w1 As Double
        Dim w2 As Double
        Dim Ytop As Double
        Dim Yheight As Double
        Dim mheight As Double

        'その項目でのデータの総数を求める

        For i = 0 To g_resgraphrow - 1
            colstudent(i) = 0
            For j = 0 To g_resgraphcol - 1
                ' Data is 1-based in both directions because row 0 and column 0 hold the names.
                colstudent(i) += g_resgraphdata(i + 1, j + 1)
            Next
        Next

        'データの割合を求める

        ReDim percentdata(g_resgraphrow - 1, g_resgraphcol - 1)
        For i = 0 To g_resgraphrow - 1
            For j = 0 To g_resgraphcol - 1
                ' Each value becomes its share of the row; for example, values 3 and 1 give 0.75
                ' and 0.25.
                percentdata(i, j) = g_resgraphdata(i + 1, j + 1) / colstudent(i)
            Next
        Next

        '実際の最大値を求める
        w1 = colstudent(0)
        For i = 0 To g_resgraphrow - 1
            If w1 < colstudent(i) Then w1 = colstudent(i)
        Next

        ' The value axis is fixed at 0 to 1 in ten steps of 0.1, because shares of a row total
        ' cannot exceed 1 when no value is negative.
        yfirst = 0
        ylast = 1
        ydiv = 0.1
        ynd = 10

        '全部のデータ数を求める
        gexpw = g_resgraphrow

        '項目の表示部分の幅を求める
        If graph_notes = 0 Then
            '描画領域の最大幅
            w2 = 900
        Else
            '描画領域の最大幅を決定する
            set_gexp()
            ' When a legend is shown, the plot stops 30 units short of the legend x position
            ' computed by set_gexp.
            w2 = gexpx - 30
        End If


        mw = 0
        For i = 0 To g_resgraphrow - 1
            ' Label widths come back in pixels and are divided by xratio to compare them in
            ' logical units; w0 then reserves a 50-unit margin, the widest label and a 20-unit
            ' gap.
            mtextwidth = gtextwidth(g_resgraphdata(i + 1, 0), myfont.Size) / xratio
            If mw < mtextwidth Then mw = mtextwidth
        Next

        '項目表記部分の幅
        w0 = 50 + mw + 20

        '棒の幅 + 1の空間を含めた全体の空間
        If gexpw <= 2 Then
            ' This is the fraction of each row slot filled by the bar: 0.6 for up to two rows, 0.7
            ' for three, 0.8 for four and 0.9 beyond that.
            Yheight = 0.6
        ElseIf gexpw <= 4 Then
            Yheight = 0.6 + (gexpw - 2) * 0.1
        Else
            Yheight = 0.9
        End If


        '空間の半分
        Ytop = (1 - Yheight) / 2

        'グラフ1つに与えられる高さ
        mheight = 800 / gexpw
        '棒の高さ
        Yheight = mheight * Yheight


        ' Row 0 goes in the top slot. With four rows, mheight is 200, Ytop is 0.1 and Yheight is
        ' 160. That makes ty for i=0 equal 900 - 3.1*200 + 16 = 296, so the rectangle spans y 136
        ' to 264.
        For i = 0 To gexpw - 1
            ' x1 is the running cumulative share; each segment runs from x1 to x1 plus its share,
            ' mapped linearly onto w0..w2.
            x1 = 0
            For j = 0 To g_resgraphcol - 1

                '0からはじまるTOP位置
                ty = 900 - (gexpw - 1 - i + Ytop) * mheight + 0.1 * Yheight
                'x軸右下
                x2 = x1 + percentdata(i, j)
                ' A negative share ends the chart with code 1, and segments already drawn remain
                ' on gimage.
                If percentdata(i, j) < 0 Then
                    g_message = "このグラフでは負の値は扱えません。"
                    disp_hbar3 = 1
                    Exit Function
                End If

                '階級左
                tx = w0 + (x1 - yfirst) / (ylast - yfirst) * (w2 - w0)
                '階級右
                val1 = w0 + (x2 - yfirst) / (ylast - yfirst) * (w2 - w0)

                'グラフの作成
                mybrush.Color = gr_color(j Mod 16)

                '棒の位置とサイズ
                mygx = gmin(tx, val1) * xratio
                mygy = (ty - Yheight) * yratio
                ' gmin and Abs keep the left edge and the width correct whichever endpoint is
                ' smaller.
                mygw = System.Math.Abs(tx - val1) * xratio
                mygh = 0.8 * Yheight * yratio
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)

                'パーセント表記
                If graph_label = 1 And graph_percent = 1 Then
                    ' This width is in pixels, matching mygw, so the label is centered
                    ' horizontally in its segment and starts at the segment's vertical middle.
                    mtextwidth = gtextwidth(Format(percentdata(i, j), "0.0%"), myfont.Size)
                    '位置の調整
                    mygx = mygx + mygw / 2 - mtextwidth / 2
                    mygy = mygy + mygh / 2
                    'デバイスコンテキストに文字列を描画
                    gimage.DrawString(Format(percentdata(i, j), "0.0%"), myfont, mysbrush, mygx, mygy)
                End If

                ' The next series starts where this one ended.
                x1 = x2
            Next
        Next

        '軸と枠線の描画

        'X軸
        mygx1 = w0 * xratio
        ' The value axis runs along y=900 from w0 to 50 units past w2.
        mygy1 = 900 * yratio
        mygx2 = (w2 + 50) * xratio
        mygy2 = 900 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)


        'Y軸
        mygx1 = w0 * xratio
        mygy1 = 50 * yratio
        mygx2 = w0 * xratio
        mygy2 = 900 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        '項目の描画
        For i = 0 To gexpw - 1
            ' ty is the lower edge of row i's slot, marked by a 10-unit tick; the row name is
            ' drawn half a slot higher and shifted up by half the font height.
            ty = 900 - ((gexpw - 1 - i) * 800) / gexpw
            mygx1 = (w0) * xratio
            mygy1 = ty * yratio
            mygx2 = (w0 - 10) * xratio
            mygy2 = ty * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            mygx = 50 * xratio
            mygy = (ty - mheight / 2) * yratio - myfont.Height / 2
            gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mysbrush, mygx, mygy)
        Next

        'Y軸の描画

        ntmp = repdecimal(ydiv)
        ' Eleven ticks, for i = 0 to 10, are spaced evenly from w0 to w2; with w0 200 and w2 900
        ' they fall every 70 units.
        For i = 0 To ynd
            CurrentX = w0 + i * (w2 - w0) / ynd

            'X軸
            mygx1 = (CurrentX) * xratio
            mygy1 = 900 * yratio
            mygx2 = (CurrentX) * xratio
            mygy2 = 910 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            '基点  ほぼ下側
            mygx = CurrentX * xratio
            mygy = (915 + 0) * yratio
            ' In plain mode the tick value uses the format pattern built by repdecimal from the
            ' step; in percent mode it is multiplied by 100 and given a "%" suffix.
            If graph_percent = 0 Then
                gimage.DrawString(Format(yfirst + ydiv * i, ntmp), myfont, mysbrush, mygx, mygy)
            Else
                gimage.DrawString(Format((yfirst + ydiv * i) * 100 & "%", ""), myfont, mysbrush, mygx, mygy)
            End If

        Next i

        ' set_item fills graph_item, whose entry 0 is the title and entry 1 the legend heading.
        set_item()

        'タイトルの描画
        If graph_title = 1 Then
            lw = gtextwidth(graph_item(0), myfont.Size)
            '位置の調整
            mygx = (100 + (w2 - 100) / 2) * xratio - lw / 2
            mygy = 25 * yratio
            'デバイスコンテキストに文字列を描画
            gimage.DrawString(graph_item(0), myfont, mysbrush, mygx, mygy)
        End If


        If graph_notes = 1 Then

            If graph_tnotes = 1 Then
                '項目名の描画
                mygx = gexpx * xratio
                mygy = 25 * yratio
                mybrush.Color = g_color(0)
                gimage.DrawString(graph_item(1), myfont, mysbrush, mygx, mygy)
            End If

            For j = 0 To g_resgraphcol - 1
                mybrush.Color = gr_color(j Mod 16)
                mygx = gexpx * xratio
                ' Legend rows are 50 units apart with 30-unit swatches, both scaled by
                ' 350/pctGraph.Height and starting at gexpy; colors repeat after sixteen series
                ' because of Mod 16.
                mygy = (gexpy + 50 * j * 350 / pctGraph.Height) * yratio
                mygw = 35 * xratio
                mygh = 30 * yratio * 350 / pctGraph.Height
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)

                mygx = (gexpx + 45) * xratio
                mygy = (gexpy + 50 * j * 350 / pctGraph.Height) * yratio
                gimage.DrawString(g_resgraphdata(0, j + 1), myfont, mysbrush, mygx, mygy)
            Next j
        End If

        ' Returning 0 signals success; the error path below returns 1.
        disp_hbar3 = 0

        Exit Function

Err_Renamed:
        disp_hbar3 = 1
        g_message = "横棒比率グラフの描画に問題があります。(disp_hbar3)"


    End Function
    '=========================================================
    '　円グラフ
    '=========================================================
    Private Function disp_circle() As Integer
        ' This uses the same error convention as disp_hbar3.
        On Error GoTo Err_Renamed
        Dim i As Integer
        Dim j As Integer
        Dim colstudent As Double
        Dim percentdata() As Double
        Dim midpercent() As Double
        Dim pi As Double
        Dim a(1) As String
        Dim mw0 As Double
        Dim mw As Double
        Dim mv As Double
        Dim mvw As Double
        Dim w2 As Double
        Dim w3 As Double
        Dim mh As Single
        Dim mw1 As Single
        Dim mw2 As Single

        pi = 3.14159265358979
        colstudent = 0

        'まずデータの総数を求める
        For i = 0 To g_resgraphrow - 1
            ' Only column 1 is charted; the pie total is the sum of that column over all rows.
            colstudent = colstudent + g_resgraphdata(i + 1, 1)
        Next

        'データの割合を出す

        ReDim percentdata(g_resgraphrow - 1)
        For i = 0 To g_resgraphrow - 1
            ' For example, values 5, 3 and 2 give shares 0.5, 0.3 and 0.2.
            percentdata(i) = g_resgraphdata(i + 1, 1) / colstudent
        Next

        'デフォルト枠線黒色

        mypen.Color = g_color(0)

        ' GDI+ measures angles clockwise from the positive x-axis, so -90 starts the first slice
        ' at twelve o'clock.
        mw0 = -90

        '描画
        For j = 0 To g_resgraphrow - 1

            ' Slices with a negative share are neither drawn nor allowed to advance the start
            ' angle.
            If percentdata(j) >= 0 Then

                '角度
                mw = 360 * percentdata(j)
                '位置とサイズ
                mygx = InitGWidth * xratio - InitGHeight * yratio
                ' The bounding square is 700 units scaled by yratio on both sides, so the pie
                ' stays round when xratio and yratio differ; its top at 150 puts its vertical
                ' center at 500.
                mygy = 150 * yratio
                mygw = 700 * yratio
                mygh = 700 * yratio
                mygas = mw0
                mygaw = mw
                mybrush.Color = gr_color(j Mod 16)
                'fillpie用
                gimage.FillPie(mybrush, mygx, mygy, mygw, mygh, mygas, mygaw)
                gimage.DrawPie(mypen, mygx, mygy, mygw, mygh, mygas, mygaw)
                mw0 = mw0 + mw
            End If
        Next

        '項目名と数値の描画
        ReDim midpercent(g_resgraphrow - 1)
        For j = 0 To g_resgraphrow - 1
            If j = 0 Then
                ' midpercent is the cumulative fraction at the middle of each slice, taken over
                ' all rows; shares 0.5, 0.3 and 0.2 give 0.25, 0.65 and 0.9.
                midpercent(j) = percentdata(j) / 2
            Else
                midpercent(j) = midpercent(j - 1) + (percentdata(j - 1) / 2) + percentdata(j) / 2
            End If
        Next j

        ' Label data is rebuilt only when graph_first is 1 or 2, and the flag is reset to 0
        ' afterwards.
        If graph_first = 1 Or graph_first = 2 Then

            For j = 0 To g_resgraphrow - 1
                'かた比べ
                mw = gtextwidth(g_resgraphdata(j + 1, 0), myfont.Size)
                mv = gtextwidth(Format(percentdata(j), "0.0%"), myfont.Size)
                If mw >= mv Then
                    mvw = mw
                Else
                    mvw = mv
                End If
                mvw = mvw + 6
                '中心線より左にはいる場合

                If midpercent(j) >= 0 And midpercent(j) < 0.5 Then
                    w2 = 0
                Else
                    w2 = mvw
                End If

                If midpercent(j) >= 0.25 And midpercent(j) < 0.75 Then
                    w3 = 0
                Else
                    w3 = 2 * myfont.Height
                End If


                ' The angle midpercent*2π runs clockwise from the top, with sine moving right and
                ' minus cosine moving up. At 0.25 the point is 450 units right of
                ' InitGWidth*xratio at height 510; at 0.5 it sits directly below, at 930.
                mygx = InitGWidth * xratio + 450 * yratio * Math.Sin(midpercent(j) * 2 * pi)
                mygy = 510 * yratio - 420 * yratio * Math.Cos(midpercent(j) * 2 * pi)

                a(0) = g_resgraphdata(j + 1, 0)
                a(1) = Format(percentdata(j), "0.0%")

                ' The label box is measured with the font of vdata(citem): it takes the wider of
                ' name and percent, and it is two lines tall.
                mw1 = gtextwidth(a(0), vdata(citem).font.Size)
                mw2 = gtextwidth(a(1), vdata(citem).font.Size)
                If mw1 < mw2 Then mw1 = mw2
                mh = vdata(citem).font.Height * 2

                '実際の形にデータを収める
                vdata(j).mode = 1
                vdata(j).sname = a(0) & "&" & a(1)
                vdata(j).width = mw1
                vdata(j).height = mh

                ' The position is stored only when graph_first is 1, converted back to logical
                ' units; with 2, the text and size are refreshed but the earlier cx and cy are
                ' kept.
                If graph_first = 1 Then

                    'xratio 対策
                    vdata(j).cx = mygx / xratio
                    vdata(j).cy = mygy / yratio
                End If
                vdata(j).value = "0"

            Next
            ' maxvar records how many vdata entries now hold pie labels.
            maxvar = g_resgraphrow
            graph_first = 0

        End If



        'タイトルの描画
        If graph_title = 1 Then
            set_item()
            ' The pie title is drawn at the top-left instead of centered.
            mygx = 25 * xratio
            mygy = 25 * yratio
            gimage.DrawString(graph_item(0), myfont, mysbrush, mygx, mygy)
        End If


        disp_circle = 0

        Exit Function

Err_Renamed:
        disp_circle = 1
        g_message = "円グラフの描画に問題があります。(disp_circle)"


    End Function


End Class
