' Draws a line graph of the result table onto the shared image gimage, placing each row at an X
' position in proportion to its numeric value in column 1 rather than at even steps. The result
' rows are copied and optionally turned into log10 values, then their range is passed to
' set_yaxis, which leaves the axis start, end and step in yfirst, ylast, ydiv and ynd. These
' values are then used to map values into a logical area about 1000 units wide, with the plot
' between Y = 100 and ys1. Each logical coordinate is multiplied by xratio or yratio to get
' pixels, and the shared mypen, mybrush, myfont and mysbrush are recoloured as each series is
' drawn.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 0 after a full drawing and 1 with g_message set otherwise. Any runtime error, a
    ''' set_yaxis result of 1, and fewer than two data rows all end at L1.
    ''' </summary>
    Private Function disp_xline() As Integer
        '折れ線を描く
        On Error GoTo L1

        Dim i, j, mm, mn, ret As Integer
        Dim hh As Double
        Dim yfm As String
        Dim expx, expy As Double
        Dim temp, temp1 As Object
        Dim stringFormat As New System.Drawing.StringFormat()
        Dim data(,) As Object
        Dim tempfm As String
        Dim x1, exx0, minx, maxx, miny, maxy As Double
        Dim yy1, yy2, y1, y2, expx0, expy0 As Double
        Dim yorg1, yorg2 As Double
        Dim ys1 As Double

        Dim xw_ratio, yw_ratio As Single

        ' The power of 0.7 makes the margins shrink less than the box grows. For example, a box
        ' twice the initial width gives 0.5 ^ 0.7, about 0.616, rather than 0.5.
        xw_ratio = (InitGWidth / (pctGraph.Width)) ^ 0.7
        yw_ratio = (InitGHeight / (pctGraph.Height))

        ' Row 0 holds the series names, column 0 the row names and column 1 the numeric X values.
        ' Series values start at column 2. The global table is copied so that the log step below
        ' changes only this copy.
        ReDim data(g_resgraphrow, g_resgraphcol)

        For i = 0 To g_resgraphrow
            For j = 0 To g_resgraphcol
                data(i, j) = g_resgraphdata(i, j)
            Next
        Next

        ' In log mode each positive value becomes its base-10 logarithm. Zero and negative values
        ' become "" so that they are treated as gaps.
        If gr_logy = 1 Then
            For i = 1 To g_resgraphrow
                For j = 2 To g_resgraphcol
                    If Not data(i, j) = "" Then
                        If data(i, j) > 0 Then
                            data(i, j) = System.Math.Log10(data(i, j))
                        Else
                            data(i, j) = ""
                        End If
                    End If
                Next
            Next
        End If

        ' These are sentinels. If every series cell is empty, they reach set_yaxis unchanged.
        maxy = -9.99999999E+99
        miny = 9.99999999E+99

        For j = 1 To g_resgraphcol - 1
            For i = 0 To g_resgraphrow - 1
                If Not data(i + 1, j + 1) = "" Then
                    If maxy < data(i + 1, j + 1) Then
                        maxy = data(i + 1, j + 1)
                    End If
                    If miny > data(i + 1, j + 1) Then
                        miny = data(i + 1, j + 1)
                    End If
                End If
            Next
        Next

        ' When set_yaxis returns 1, the empty branch falls through to L1, so the function returns
        ' 1 with the error message.
        ret = set_yaxis(miny, maxy)
        If ret = 1 Then

        Else
            mm = g_resgraphrow

            'x軸座標設定
            maxx = -9.99999999E+99
            ' The X range covers every data row, including rows whose series are all empty.
            minx = 9.99999999E+99
            For i = 0 To mm - 1
                If minx > data(i + 1, 1) Then
                    minx = data(i + 1, 1)
                End If
                If maxx < data(i + 1, 1) Then
                    maxx = data(i + 1, 1)
                End If
            Next
            ' exx0 is the X span divided out in every X mapping below. A value maxx maps to the
            ' right edge expy, and minx maps to expx.
            exx0 = maxx - minx

            ' expx is the left edge of the plot and expy its right edge, both in logical units.
            expx = 120 * xw_ratio
            If graph_notes = 0 Then
                expy = (1000 - 100 * xw_ratio)
            Else
                ' set_gleft is called before gexpx is read. The right edge then keeps (1000 -
                ' gexpx) units, scaled by xw_ratio, for the legend drawn at expy + 35 to expy +
                ' 80.
                set_gleft()
                expy = 1000 - (1000 - gexpx) * xw_ratio
            End If
            ys1 = 900
            ' yorg1 is the value the horizontal axis stands at and yorg2 its logical Y. The axis
            ' sits at the bottom when all values are non-negative and at the top when all are
            ' non-positive. Otherwise it sits at zero: with yfirst = -10 and ylast = 30, yorg2 =
            ' 900 - 10/40 * 800 = 700.
            If yfirst >= 0 Then
                yorg1 = yfirst
                yorg2 = ys1
            Else
                If ylast <= 0 Then
                    yorg1 = ylast
                    yorg2 = 100
                Else
                    yorg1 = 0
                    yorg2 = ys1 - (0 - yfirst) / (ylast - yfirst) * (ys1 - 100)
                End If
            End If

            'x軸目盛ラベル垂直表示指定値を考慮して
            If graph_xvertical > 0 Then
                ' Rotated X labels need room below the axis. If the axis lies within 100 units of
                ' the bottom, the plot bottom is raised by the overlap and the axis is placed
                ' again. For example, yorg2 = 900 lifts ys1 to 800.
                If yorg2 > ys1 - 100 Then
                    ys1 -= (yorg2 - ys1 + 100)
                    If yfirst >= 0 Then
                        yorg1 = yfirst
                        yorg2 = ys1
                    Else
                        If ylast <= 0 Then
                            yorg1 = ylast
                            yorg2 = 100
                        Else
                            yorg1 = 0
                            yorg2 = ys1 - (0 - yfirst) / (ylast - yfirst) * (ys1 - 100)
                        End If
                    End If
                End If
            End If

            If graph_subaxis = 1 Then
                mypen.Width = 1
                mypen.Color = g_color(8)
                yfm = repdecimal(ydiv)
                ' Grid lines are spaced evenly into ynd steps from ys1 up to 100 and run to
                ' slightly past the right edge.
                For j = 0 To ynd
                    hh = ys1 - j * (ys1 - 100) / ynd

                    mygx1 = expx * xratio
                    mygy1 = hh * yratio
                    mygx2 = (expy + 30 * xw_ratio) * xratio
                    mygy2 = hh * yratio

                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                Next
                mypen.Width = 1
                mypen.Color = g_color(0)
            End If

            ' At least two rows are needed for a segment. Grid lines already drawn stay on the
            ' image when this branch returns 1.
            If mm <= 1 Then
                GoTo L1
            End If

            x1 = expy - expx
            mypen.Width = 1
            For mn = 1 To g_resgraphcol - 1
                For i = 1 To mm - 1
                    ' yy1 and yy2 are the logical X positions of rows i and i + 1. For example,
                    ' with minx = 0, exx0 = 10 and a width x1 of 760, X = 5 maps to expx + 380.
                    yy1 = expx + ((data(i, 1) - minx) / exx0) * x1
                    yy2 = expx + ((data(i + 1, 1) - minx) / exx0) * x1

                    temp = data(i, mn + 1)
                    temp1 = data(i + 1, mn + 1)

                    ' The branches handle each pair of neighbouring cells. Only a pair with both
                    ' cells present draws a segment. expx0 and expy0 keep the last point reached
                    ' for this series.
                    If Not temp = "" And Not temp1 = "" Then

                        ' A flat axis range would divide by zero, so every point is placed on the
                        ' bottom line instead.
                        If yfirst = ylast Then
                            y1 = ys1
                            y2 = ys1
                        Else
                            y1 = ys1 - ((temp - yfirst) / (ylast - yfirst)) * (ys1 - 100)
                            y2 = ys1 - ((temp1 - yfirst) / (ylast - yfirst)) * (ys1 - 100)
                        End If

                        ' Series colours cycle through 16 entries, so series 17 reuses the colour
                        ' of series 1.
                        mypen.Color = gr_color((mn - 1) Mod 16)
                        mybrush.Color = gr_color((mn - 1) Mod 16)

                        mygx1 = yy1 * xratio
                        mygy1 = y1 * yratio
                        mygx2 = yy2 * xratio
                        mygy2 = y2 * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                        ' The start marker is drawn only for the first pair, because each later
                        ' pair's start point is the previous pair's end point and is already
                        ' marked.
                        If graph_point = 1 Then
                            If i = 1 Then
                                Call plotpoint(mn - 1, yy1 * xratio, y1 * yratio)
                            End If
                            Call plotpoint(mn - 1, yy2 * xratio, y2 * yratio)
                        End If
                        expx0 = yy2
                        expy0 = y2
                    Else
                        ' After a gap, the first present value is marked and becomes the
                        ' remembered point.
                        If temp = "" And Not temp1 = "" And i >= 2 Then
                            If yfirst = ylast Then
                                y2 = ys1
                            Else
                                y2 = ys1 - ((temp1 - yfirst) / (ylast - yfirst)) * (ys1 - 100)
                            End If

                            mypen.Color = gr_color((mn - 1) Mod 16)
                            mybrush.Color = gr_color((mn - 1) Mod 16)

                            mygx1 = expx0 * xratio
                            mygy1 = expy0 * yratio
                            mygx2 = yy2 * xratio
                            mygy2 = y2 * yratio

                            If graph_point = 1 Then
                                Call plotpoint(mn - 1, yy2 * xratio, y2 * yratio)
                            End If
                            expx0 = yy2
                            expy0 = y2
                        Else
                            ' When the series opens with a gap, the second row's value becomes the
                            ' first remembered point.
                            If temp = "" And Not temp1 = "" And i = 1 Then
                                If yfirst = ylast Then
                                    y2 = ys1
                                Else
                                    y2 = ys1 - ((temp1 - yfirst) / (ylast - yfirst)) * (ys1 - 100)
                                End If

                                expx0 = yy2
                                expy0 = y2

                                If graph_point = 1 Then
                                    Call plotpoint(mn - 1, yy2 * xratio, y2 * yratio)
                                End If
                            Else
                                ' When the first row has a value but the second is a gap, the
                                ' first row's point is still marked and remembered.
                                If Not temp = "" And temp1 = "" And i = 1 Then
                                    If yfirst = ylast Then
                                        y1 = ys1
                                    Else
                                        y1 = ys1 - ((temp - yfirst) / (ylast - yfirst)) * (ys1 - 100)
                                    End If
                                    expx0 = yy1
                                    expy0 = y1

                                    If graph_point = 1 Then
                                        Call plotpoint(mn - 1, yy1 * xratio, y1 * yratio)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ' The axes, ticks and labels are drawn with the default colour g_color(0).
            mypen.Width = 1
            mypen.Color = g_color(0)

            '座標軸(横軸)
            expy0 = yorg2
            ' The horizontal axis sits at yorg2 and runs 50 units past both plot edges.
            mygx1 = (expx - 50 * xw_ratio) * xratio
            mygy1 = expy0 * yratio
            mygx2 = (expy + 50 * xw_ratio) * xratio
            mygy2 = expy0 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy1)

            '座標軸項(縦軸)
            mygx1 = expx * xratio
            ' The vertical axis runs from 50 down to 50 below the plot bottom.
            mygy1 = 50 * yratio
            mygx2 = expx * xratio
            mygy2 = (ys1 + 50) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            '座標軸目盛り
            For i = 0 To mm - 1
                ' The X ticks reuse the same X mapping as the series, so each tick lines up with
                ' its row's points.
                expx0 = expx + ((data(i + 1, 1) - minx) / exx0) * x1
                mygx1 = expx0 * xratio
                mygy1 = expy0 * yratio
                mygx2 = expx0 * xratio
                mygy2 = (expy0 + 10 * yw_ratio) * yratio
                ' A tick is drawn only for rows with a row name. The label below is drawn either
                ' way.
                If Not data(i + 1, 0) = "" Then

                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
                ' xrowname = 1 labels with the row name, and any other value labels with the X
                ' value. The first label starts at its tick, and later labels are centred on
                ' theirs.
                If graph_xvertical = 0 Then
                    If i = 0 Then
                        mygx = (expx0) * xratio
                    Else
                        mygx = (expx0 * xratio) - (gtextwidth(data(i + 1, 0), myfont.Size)) / 2
                    End If
                    mygy = (expy0 + 20 * yw_ratio) * yratio
                    If xrowname = 1 Then
                        gimage.DrawString(data(i + 1, 0), myfont, mysbrush, mygx, mygy)
                    Else
                        gimage.DrawString(data(i + 1, 1), myfont, mysbrush, mygx, mygy)
                    End If
                Else
                    ' Angles below 90 rotate the text about its anchor point. Angles from 90 to
                    ' below 91 rotate by exactly 90, and larger angles use vertical text direction
                    ' without any rotation.
                    If graph_xvertical < 90 Then
                        If i = 0 Then
                            mygx = (expx0 * xratio + myfont.Height / 2)
                        Else
                            mygx = (expx0 * xratio)
                        End If

                        mygy = (expy0 + 15) * yratio

                        gimage.TranslateTransform(mygx, mygy)
                        gimage.RotateTransform(graph_xvertical)

                        If xrowname = 1 Then
                            gimage.DrawString(data(i + 1, 0), myfont, mysbrush, 0, 0)
                        Else
                            gimage.DrawString(data(i + 1, 1), myfont, mysbrush, 0, 0)
                        End If
                        gimage.ResetTransform()
                    Else
                        If graph_xvertical < 91 Then
                            If i = 0 Then
                                mygx = (expx0 * xratio + myfont.Height)
                            Else
                                mygx = (expx0 * xratio + myfont.Height / 2)
                            End If
                            mygy = (expy0 + 15) * yratio

                            gimage.TranslateTransform(mygx, mygy)
                            gimage.RotateTransform(90)

                            If xrowname = 1 Then
                                gimage.DrawString(data(i + 1, 0), myfont, mysbrush, 0, 0)
                            Else
                                gimage.DrawString(data(i + 1, 1), myfont, mysbrush, 0, 0)
                            End If
                            gimage.ResetTransform()
                        Else
                            If i = 0 Then
                                mygx = (expx0 * xratio)
                            Else
                                mygx = (expx0 * xratio - myfont.Height / 2)
                            End If
                            mygy = (expy0 + 20 * yw_ratio) * yratio

                            stringFormat.FormatFlags = StringFormatFlags.DirectionVertical
                            If xrowname = 1 Then
                                gimage.DrawString(data(i + 1, 0), myfont, mysbrush, mygx, mygy, stringFormat)
                            Else
                                gimage.DrawString(data(i + 1, 1), myfont, mysbrush, mygx, mygy, stringFormat)
                            End If
                        End If
                    End If
                End If
            Next

            '目盛りオプション
            yfm = repdecimal(ydiv)
            For j = 0 To ynd
                ' Y ticks use the same spacing as the grid lines. Each label shows yfirst + ydiv *
                ' j and is right-aligned 20 scaled units left of the axis.
                hh = ys1 - j * (ys1 - 100) / ynd

                mygx1 = expx * xratio
                mygy1 = hh * yratio
                mygx2 = (expx - 10 * xw_ratio) * xratio
                mygy2 = hh * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                If gr_logy = 0 Then
                    mygx = (expx - 20 * xw_ratio) * xratio - gtextwidth(Format((yfirst + ydiv * j), yfm), myfont.Size)
                Else
                    ' In log mode the label shows 10 to the tick's exponent. A whole exponent such
                    ' as 2 uses default formatting and gives "100", while 0.5 uses "0.00" and
                    ' gives "3.16".
                    If System.Math.Abs((yfirst + ydiv * j)) Mod 1 = 0 Then
                        tempfm = ""
                    Else
                        tempfm = "0.00"
                    End If
                    mygx = (expx - 20 * xw_ratio) * xratio - _
                                gtextwidth(Format(10 ^ (yfirst + ydiv * j), tempfm), myfont.Size)
                End If

                ' The label is centred on its tick unless the tick value equals the axis value
                ' yorg1 within g_err0. In that case it is raised to end just above the tick, clear
                ' of the horizontal axis.
                If Math.Abs(yfirst - yorg1 + ydiv * j) > g_err0 Then

                    mygy = hh * yratio - myfont.Height / 2
                Else
                    mygy = (hh - 2) * yratio - myfont.Height
                End If
                If gr_logy = 0 Then
                    gimage.DrawString(Format((yfirst + ydiv * j), yfm), myfont, mysbrush, mygx, mygy)
                Else
                    If System.Math.Abs((yfirst + ydiv * j)) Mod 1 = 0 Then
                        tempfm = ""
                    Else
                        tempfm = "0.00"
                    End If
                    gimage.DrawString(Format(10 ^ (yfirst + ydiv * j), tempfm), myfont, mysbrush, mygx, mygy)
                End If
            Next
            ' The legend gets one row per series to the right of the plot. Each row shows a short
            ' sample line, an optional marker at its middle and the series name from row 0.
            If graph_notes = 1 Then
                For mn = 1 To g_resgraphcol - 1
                    mypen.Width = 1
                    mypen.Color = gr_color((mn - 1) Mod 16)
                    mybrush.Color = gr_color((mn - 1) Mod 16)

                    yy1 = expy + 35 * xw_ratio
                    ' The spacing is 50 * 350 / pctGraph.Height units per series. A 350-pixel box
                    ' gives 50 units, and a 700-pixel box gives 25.
                    y1 = gexpy + (50 * mn * 350 / pctGraph.Height)
                    yy2 = expy + 70 * xw_ratio
                    y2 = y1

                    mygx1 = yy1 * xratio
                    mygy1 = y1 * yratio
                    mygx2 = yy2 * xratio
                    mygy2 = mygy1

                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                    If graph_point = 1 Then
                        Call plotpoint(mn - 1, (yy1 + yy2) / 2 * xratio, y1 * yratio)
                    End If

                    mygx = (expy + 80 * xw_ratio) * xratio
                    mygy = (gexpy + (50 * mn * 350 / pctGraph.Height)) * yratio - myfont.Height / 2
                    gimage.DrawString(data(0, mn + 1), myfont, mysbrush, mygx, mygy)

                Next
                mypen.Width = 1
            End If
            ' This is the only path that returns 0. Every other exit reaches L1.
            Return 0
        End If

' This point is reached by On Error, by set_yaxis returning 1 and by fewer than two rows. The
' error text is left in g_message for the caller.
L1:
        disp_xline = 1
        g_message = "折れ線グラフの描画に問題があります。(disp_xline)"
        Exit Function

    End Function
End Class
