' Draws a two-axis line chart onto the shared gimage surface. Series columns before leftno are
' scaled against a left axis and the rest against a right axis. The function first scans the
' shared result table for each axis's smallest and largest value and passes them to stat_scale,
' then keeps any per-axis values the user has fixed in gs_first, gs_last and gs_width. It then
' draws the segments between consecutive rows, the baseline with category ticks and labels, both
' vertical scales and, optionally, a legend. Coordinates are worked out in a logical space roughly
' 900 units wide and converted to pixels with xratio and yratio; on any runtime error the function
' returns 1 and sets g_message, otherwise it returns 0.
Option Compare Text

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

    '↓↓↓2値データの折れ線グラフを描画
    Private Function disp_line2value() As Integer
        On Error GoTo ErrorHandler
        ' grow and gcol copy the shared row and column counts; grow is reused later as the row
        ' loop counter.
        Dim grow As Integer
        Dim gcol As Integer
        Dim gcount As Integer
        Dim i As Integer
        Dim mh As Double
        Dim knum As String
        Dim myfmt As System.Drawing.StringFormat
        ' Only needed for vertical label text, but it is disposed at each Exit Function and in the
        ' error handler.
        myfmt = New System.Drawing.StringFormat
        '----------------------------------------------------------
        '表示データの最大数最小数を取得
        '----------------------------------------------------------
        Dim Ys As Double
        Dim Xs As Double
        Dim Yt As Double
        Dim Xt As Double
        Dim segYs As Double
        Dim segXt As Double
        Dim segYt As Double
        '前回座標
        Dim px As Double
        Dim py As Double
        Dim ccol As Integer
        Dim dcol As Integer
        Dim Ls As Double
        Dim Lt As Integer
        Dim flg As Integer
        Dim S1data As Object
        Dim S2data As Object
        ' These per-axis arrays use index 0 for the left axis and 1 for the right axis.
        Dim gs_context_origin() As Double
        Dim gs_end_axis() As Double
        Dim gs_div_axis() As Double
        Dim gs_divnum() As Integer
        Dim Ls_checkmark() As Double

        grow = g_resgraphrow
        gcol = g_resgraphcol

        '最大数と最小数を初期化
        Dim XMAX(1) As Double, YMIN(1) As Double
        ReDim XMAX(1)
        ReDim YMIN(1)
        ' The minimum starts huge and the maximum starts hugely negative, so the first non-empty
        ' value replaces both. An axis with no values passes these extremes on to stat_scale
        ' unchanged.
        YMIN(0) = 9.99999999E+99
        YMIN(1) = 9.99999999E+99
        XMAX(0) = -9.99999999E+99
        XMAX(1) = -9.99999999E+99

        '左軸の最大と最小を取得
        For ccol = 0 To leftno - 1
            ' Data cells are addressed from (1,1): row 0 holds series names (read by the legend)
            ' and column 0 holds category labels (read by the ticks).
            For gcount = 0 To g_resgraphrow - 1
                ' Empty cells are skipped so that gaps do not pull the range toward zero.
                If CStr(g_resgraphdata(gcount + 1, ccol + 1)) = "" Then
                Else
                    If g_resgraphdata(gcount + 1, ccol + 1) < YMIN(0) Then
                        YMIN(0) = g_resgraphdata(gcount + 1, ccol + 1)
                    End If
                    If g_resgraphdata(gcount + 1, ccol + 1) > XMAX(0) Then
                        XMAX(0) = g_resgraphdata(gcount + 1, ccol + 1)
                    End If
                End If
            Next
        Next
        '右軸の最大と最小を取得
        For ccol = leftno To g_resgraphcol - 1
            For gcount = 0 To g_resgraphrow - 1
                If CStr(g_resgraphdata(gcount + 1, ccol + 1)) = "" Then
                Else
                    If g_resgraphdata(gcount + 1, ccol + 1) < YMIN(1) Then
                        YMIN(1) = g_resgraphdata(gcount + 1, ccol + 1)
                    End If
                    If g_resgraphdata(gcount + 1, ccol + 1) > XMAX(1) Then
                        XMAX(1) = g_resgraphdata(gcount + 1, ccol + 1)
                    End If
                End If
            Next
        Next
        '----------------------------------------------------------
        '描画データの数値計算
        '----------------------------------------------------------
        Lt = g_resgraphrow

        '左右の軸の最大最小値を設定
        ReDim gs_context_origin(1)
        ReDim gs_end_axis(1)
        ReDim gs_div_axis(1)
        ReDim gs_divnum(1)
        For i = 0 To 1
            ' A result of 1 aborts drawing through the error handler. gs_init, gs_end and gs_div
            ' are read within the same iteration, so each axis takes the values they hold after
            ' its own call.
            flg = stat_scale(YMIN(i), XMAX(i))
            If flg = 1 Then
                GoTo ErrorHandler
            End If

            ' Per-axis settings are indexed from 1. The -9.99999999E+99 sentinel means no fixed
            ' value, in which case the automatic scale is used.
            If gs_first(i + 1) <> -9.99999999E+99 Then
                gs_context_origin(i) = gs_first(i + 1)
            Else
                gs_context_origin(i) = gs_init
            End If

            If gs_last(i + 1) <> -9.99999999E+99 Then
                gs_end_axis(i) = gs_last(i + 1)
            Else
                gs_end_axis(i) = gs_end
            End If

            If gs_width(i + 1) <> -9.99999999E+99 Then
                gs_div_axis(i) = gs_width(i + 1)
            Else
                gs_div_axis(i) = gs_div
            End If
            ' CInt rounds to nearest even. The small epsilon pushes exact halves upward: (45-0)/10
            ' = 4.5 gives 5 divisions instead of 4. A zero width makes the quotient infinite, so
            ' CInt overflows and control goes to the error handler.
            gs_divnum(i) = CInt((gs_end_axis(i) - gs_context_origin(i) + 0.000001) / gs_div_axis(i))
        Next

        '実際の描画座標を計算
        If graph_notes = 0 Then
            Xt = 900
        Else
            Call set_gexp()
            Xt = gexpx - 30
        End If
        ' Ys is the baseline. Data values map between Ys and 100, while the axis lines themselves
        ' start at 50.
        Ys = 900
        ReDim Ls_checkmark(g_resgraphcol - 1)
        Yt = Ys
        '横軸の項目を傾けて描く場合、再計算
        If graph_xvertical > 0 Then
            Ys = Ys - 100
            'ますの大きさ変更
            For i = 0 To g_resgraphcol - 1
                If i < leftno Then
                    Ls_checkmark(i) = gs_context_origin(0)
                Else
                    Ls_checkmark(i) = gs_context_origin(1)
                End If
            Next
            Yt = Ys
        End If

        ' Spacing divides by Lt-1, so with fewer than two rows nothing at all is drawn and the
        ' function returns 0.
        If Lt <= 1 Then
            myfmt.Dispose()
            Exit Function
        End If

        '座標のスケール
        Ls = (Xt - 100) / (Lt - 1)
        mypen.Width = 1

        ' Every series on one axis shares the colour gr_color(i).
        For i = 0 To 1 '軸数ループ
            '開始と終了の算出
            Dim s As Integer
            Dim e As Integer
            If i = 0 Then
                s = 0
                e = leftno - 1
            Else
                s = leftno
                e = gcol - 1
            End If
            '軸ごとのデータ数ループ
            For dcol = s To e
                mypen.Color = gr_color(i)
                mybrush.Color = gr_color(i)
                ' pcol restarts from 0 on the right axis, so marker styles from plotpoint are
                ' numbered per axis.
                Dim pcol As Integer
                If i = 0 Then
                    pcol = dcol
                Else
                    pcol = dcol - leftno
                End If

                'データ数ループ
                For grow = 1 To Lt - 1
                    Xs = 100 + (grow - 1) * Ls
                    segXt = 100 + (grow) * Ls
                    S1data = g_resgraphdata(grow, dcol + 1)
                    S2data = g_resgraphdata(grow + 1, dcol + 1)
                    ' When both ends are present the segment is drawn and its end point is kept in
                    ' px, py for later cases.
                    If CStr(S1data) <> "" And CStr(S2data) <> "" Then
                        ' A flat range would divide by zero, so every point is placed on the
                        ' baseline instead.
                        If gs_context_origin(i) = gs_end_axis(i) Then
                            segYs = Ys
                            segYt = Ys
                        Else
                            ' This is a linear mapping: the origin lands at Ys and the end value
                            ' at 100. With Ys 900, range 0 to 50 and value 25, the result is 900 -
                            ' 0.5*800 = 500.
                            segYs = Ys - ((S1data - gs_context_origin(i)) / (gs_end_axis(i) - gs_context_origin(i))) * (Ys - 100)
                            segYt = Ys - ((S2data - gs_context_origin(i)) / (gs_end_axis(i) - gs_context_origin(i))) * (Ys - 100)
                        End If
                        mygx1 = Xs * xratio
                        mygy1 = segYs * yratio
                        mygx2 = segXt * xratio
                        mygy2 = segYt * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        If graph_point = 1 Then

                            ' End-point markers appear only on every graph_pwidth-th row. The very
                            ' first start point gets its own marker when grow is 1.
                            If grow Mod graph_pwidth = 0 Then
                                Call plotpoint(pcol, segXt * xratio, segYt * yratio)
                            End If
                            If grow = 1 Then
                                Call plotpoint(pcol, Xs * xratio, segYs * yratio)
                            End If
                        End If

                        '前回座標
                        px = segXt
                        py = segYt
                        '選択軸のデータが無く、その軸の次のデータがある場合
                    ElseIf CStr(S1data) = "" And CStr(S2data) <> "" And grow >= 2 Then
                        If gs_context_origin(i) = gs_end_axis(i) Then
                            segYt = Ys
                        Else
                            segYt = Ys - ((S2data - gs_context_origin(i)) / (gs_end_axis(i) - gs_context_origin(i))) * (Ys - 100)
                        End If
                        mygx1 = px * xratio
                        mygy1 = py * yratio
                        mygx2 = segXt * xratio
                        mygy2 = segYt * yratio
                        If graph_point = 1 Then

                            If grow Mod graph_pwidth = 0 Then
                                Call plotpoint(pcol, segXt * xratio, segYt * yratio)
                            End If

                        End If
                        '前回座標
                        px = segXt
                        py = segYt
                        '選択軸のデータが無く、次のデータがある場合
                    ElseIf CStr(S1data) = "" And CStr(S2data) <> "" And grow = 1 Then
                        If gs_context_origin(i) = gs_end_axis(i) Then
                            segYt = Ys
                        Else
                            segYt = Ys - ((S2data - gs_context_origin(i)) / (gs_end_axis(i) - gs_context_origin(i))) * (Ys - 100)
                        End If

                        '前回座標
                        px = segXt
                        py = segYt

                        If graph_point = 1 Then

                            If grow Mod graph_pwidth = 0 Then
                                Call plotpoint(pcol, segXt * xratio, segYt * yratio)
                            End If
                        End If
                    ElseIf CStr(S1data) <> "" And CStr(S2data) = "" And grow = 1 Then
                        If gs_context_origin(i) = gs_end_axis(i) Then
                            segYs = Ys
                        Else
                            segYs = Ys - ((S1data - gs_context_origin(i)) / (gs_end_axis(i) - gs_context_origin(i))) * (Ys - 100)
                        End If
                        '↓現在
                        px = Xs
                        py = segYs
                        If graph_point = 1 Then
                            Call plotpoint(pcol, Xs * xratio, segYs * yratio)

                        End If
                    End If

                Next
            Next
        Next
        mypen.Width = 1
        ' Axes, ticks and labels are all drawn in g_color(0).
        mypen.Color = g_color(0)
        '基線を描く
        Dim mxt As Double
        '横軸の原点の座標
        mxt = Yt
        mygx1 = 100 * xratio
        mygy1 = mxt * yratio
        mygx2 = Xt * xratio
        mygy2 = mxt * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy1)

        '----------------------------------------------
        '横軸の目盛を入れる
        '----------------------------------------------
        For grow = 0 To Lt - 1
            Dim bottomcx As Double
            bottomcx = 100 + grow * (Xt - 100) / (Lt - 1)
            mygx1 = bottomcx * xratio
            mygy1 = mxt * yratio
            mygx2 = bottomcx * xratio
            mygy2 = (mxt + 10) * yratio
            '項目が存在する場合は目盛を入れる
            If CStr(g_resgraphdata(grow + 1, 0)) <> "" Then
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            End If

            If graph_xvertical = 0 Then
                ' Horizontal labels are centred under their tick using the width from gtextwidth.
                mygx = (bottomcx * xratio) - (gtextwidth(g_resgraphdata(grow + 1, 0), myfont.Size) / 2)
                mygy = (mxt + 15) * yratio
                gimage.DrawString(g_resgraphdata(grow + 1, 0), myfont, mysbrush, mygx, mygy)
            Else
                ' Angles below 90 rotate the text about a point shifted a fifth of a step to the
                ' right. Angles from 90 up to 91 rotate exactly 90 degrees. Larger values use a
                ' vertical StringFormat instead of a rotation. ResetTransform keeps each rotation
                ' from affecting later drawing.
                If graph_xvertical < 90 Then
                    mygx = (bottomcx + Ls / 5) * xratio
                    mygy = (mxt + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(graph_xvertical)
                    gimage.DrawString(g_resgraphdata(grow + 1, 0), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                ElseIf graph_xvertical < 91 Then
                    mygx = (bottomcx * xratio) + myfont.Height / 2
                    mygy = (mxt + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(90)
                    gimage.DrawString(g_resgraphdata(grow + 1, 0), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                Else
                    mygx = (bottomcx * xratio) - myfont.Height / 2
                    mygy = (mxt + 15) * yratio
                    myfmt.FormatFlags = Drawing.StringFormatFlags.DirectionVertical
                    gimage.DrawString(g_resgraphdata(grow + 1, 0), myfont, mysbrush, mygx, mygy, myfmt)
                End If
            End If

        Next

        ' The left scale runs from 50 down to Ys, with ticks extending 10 units left and labels
        ' right-aligned to end at x 78.
        mygx1 = 100 * xratio
        mygy1 = 50 * yratio
        mygx2 = 100 * xratio
        mygy2 = Ys * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        ' repdecimal supplies the number format used for the labels, based on the division width.
        knum = repdecimal(gs_div_axis(0))
        For i = 0 To gs_divnum(0)
            ' With origin 0, width 10, 5 divisions and Ys 900, the ticks fall at 900, 740, 580,
            ' 420, 260 and 100, labelled 0 through 50.
            mh = Ys - i * (Ys - 100) / gs_divnum(0)
            mygx1 = 100 * xratio
            mygy1 = mh * yratio
            mygx2 = 90 * xratio
            mygy2 = mh * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = (78 * xratio) - (gtextwidth(Format(gs_context_origin(0) + (gs_div_axis(0) * i), knum), myfont.Size))
            mygy = (mh * yratio) - (myfont.Height / 2)
            gimage.DrawString(Format(gs_context_origin(0) + (gs_div_axis(0) * i), knum), myfont, mysbrush, mygx, mygy)
        Next
        '右軸
        mygx1 = Xt * xratio
        mygy1 = 50 * yratio
        mygx2 = Xt * xratio
        mygy2 = Ys * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        knum = repdecimal(gs_div_axis(1))
        For i = 0 To gs_divnum(1)
            mh = Ys - i * (Ys - 100) / gs_divnum(1)
            mygx1 = Xt * xratio
            mygy1 = mh * yratio
            mygx2 = (Xt + 10) * xratio
            mygy2 = mh * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = ((Xt + 22) * xratio)
            mygy = (mh * yratio) - (myfont.Height / 2)
            gimage.DrawString(Format(gs_context_origin(1) + (gs_div_axis(1) * i), knum), myfont, mysbrush, mygx, mygy)
        Next
        'データ系列の表示
        If graph_notes = 1 Then
            For dcol = 0 To g_resgraphcol - 1

                mypen.Width = 1
                If dcol < leftno Then
                    mypen.Color = gr_color(0)
                    mybrush.Color = gr_color(0)
                Else
                    mypen.Color = gr_color(1)
                    mybrush.Color = gr_color(1)
                End If

                Xs = gexpx + 35
                ' Entries are spaced 50*350/pctGraph.Height logical units apart, for example 50
                ' units when the picture is 350 pixels high.
                segYs = gexpy + ((50 * dcol * 350) / pctGraph.Height)
                segXt = gexpx + 70
                segYt = segYs

                mygx1 = Xs * xratio
                mygy1 = segYs * yratio
                mygx2 = segXt * xratio
                mygy2 = mygy1
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                If graph_point = 1 Then
                    If dcol < leftno Then
                        Call plotpoint(dcol, (Xs + segXt) / 2 * xratio, segYs * yratio)
                    Else
                        Call plotpoint(dcol - leftno, (Xs + segXt) / 2 * xratio, segYs * yratio)
                    End If
                End If

                mygx = (gexpx + 75) * xratio
                mygy = ((gexpy + ((50 * dcol * 350) / pctGraph.Height)) * yratio) - (myfont.Height / 2)
                gimage.DrawString(g_resgraphdata(0, dcol + 1), myfont, mysbrush, mygx, mygy)

            Next
            mypen.Width = 1
        End If

' The function value is never assigned on this path, so it returns 0.
myfmt.Dispose()
Exit Function
' This point is reached by any runtime error and by a stat_scale failure; the caller reads
' g_message for the text.
ErrorHandler:
    If myfmt IsNot Nothing Then myfmt.Dispose()
    disp_line2value = 1
    g_message = "2値折れ線グラフの描画に問題があります。(disp_line2value)"
End Function
End Class
