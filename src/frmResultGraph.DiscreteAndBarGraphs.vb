' Draws three chart types onto the shared gimage surface: a discrete histogram from g_resgraphdata
' with an optional distribution curve, bars for several discrete distribution expressions
' evaluated at integer X values, and a grouped bar chart with optional log, percent and rotated
' category labels. Each routine works in a logical space where the plot runs from x = 100 to a
' right edge and from y = 900 at the bottom to y = 100 at the top. The right edge is 900, or just
' left of the legend at gexpx. Positions are multiplied by xratio and yratio to get pixels. The
' routines share the form's pen, brushes, font and axis settings, and the two distribution
' routines write their rounded scale back into gs_last(1) and gs_width(1). Each returns 0 on
' success, or 1 with g_message set.
Option Compare Text

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	'デフォルトのグラフ高さ
	'描画用設定
	
	'分布グラフ関連
	'グラフタイトル

    Private Function disp_dhistogram() As Integer
        '離散ヒストグラム描画
        On Error GoTo ErrorHandler

        Dim tmpval As Double
        Dim ltmp As Double, rtmp As Double
        Dim xleft As Double, xright As Double, yleft As Double, yright As Double
        Dim xitem As Double, yitem As Double
        Dim i As Integer, j As Integer, k As Integer
        Dim gp_width As Double
        Dim xdiv As Double, xwidth As Double, xfirst As Double, xlast As Double
        Dim yfirstdiv As Double, ylastdiv As Double, ydiv As Double
        Dim xisdec As Integer, yisdec As Integer
        Dim xcnt As Integer, xt As Integer, yt As Integer, yisint As Integer
        Dim xnd As Integer
        Dim ydecstr As String
        Dim ypos As Double, xpos As Double, xposh As Double
        Dim gl_width As Double
        Dim xstr As String
        Dim gp_xdist As Double
        Dim zexpstr As String
        Dim zval As Double
        Dim pval As Double
        Dim ii As Integer
        Dim pzexpstr As String
        Dim pzval As Double
        Dim ZNAME() As String
        Dim ZVALUE() As Double
        Dim newexpstr As String
        Dim xend As Double

        ' Finds the largest value across every data column, rows 1 to g_resgraphrow, starting from
        ' 0, so a table of only zero or negative values yields 0. This maximum sets the Y scale
        ' even though only column 1 is drawn as bars below.
        tmpval = 0
        For j = 0 To g_resgraphcol - 1
            For i = 0 To g_resgraphrow - 1
                If tmpval < g_resgraphdata(i + 1, j + 1) Then
                    tmpval = g_resgraphdata(i + 1, j + 1)
                End If
            Next i
        Next j

        ' The X step is the gap between the first two rows of column 0, and the span runs from the
        ' first row to the last. Bar positions below are rebuilt as ltmp + i*xdiv rather than read
        ' per row, so column 0 is treated as evenly spaced.
        xdiv = g_resgraphdata(2, 0) - g_resgraphdata(1, 0)
        ltmp = g_resgraphdata(1, 0)
        rtmp = g_resgraphdata(g_resgraphrow, 0)
        xnd = g_resgraphrow

        xcnt = 0
        ' A result of 1 from stat_scale skips the whole drawing block and falls through into
        ' ErrorHandler, so the function returns 1 with the message set. Any other result proceeds
        ' with gs_div as the tick step.
        k = stat_scale(0, tmpval)
        If k = 1 Then
        Else
            ydiv = gs_div '目盛刻み値所与スケール計算
            xwidth = tmpval
            ' In axis mode 1, a user tick width in gs_width(1) or top value in gs_last(1) replaces
            ' the computed one, unless it holds the -9.99999999E+99 unset marker. The top is
            ' reduced by 2*g_err0 so the loop below stops on it rather than one step above.
            If gs_axismode = 1 Then
                If gs_width(1) = -9.99999999E+99 Then
                Else
                    ydiv = gs_width(1)
                End If
                If gs_last(1) = -9.99999999E+99 Then
                Else
                    xwidth = gs_last(1) - 2 * g_err0
                End If
            End If

            ' Counts whole tick steps until the axis top covers the maximum plus g_err0. With a
            ' maximum of 0.37 and step 0.1 it stops at 0.4 with yt = 4, and xwidth, used as the Y
            ' range below, becomes 0.4.
            yt = 0
            yfirstdiv = 0
            Do While yfirstdiv < xwidth + g_err0
                yfirstdiv = yfirstdiv + ydiv
                yt = yt + 1
            Loop
            xwidth = yfirstdiv
            gs_last(1) = xwidth
            gs_width(1) = ydiv

            '枠座標設定
            If graph_notes = 0 Then '凡例表示の幅設定
                xend = 900
            Else
                set_gexp()
                xend = gexpx - 10
            End If
            mypen.Color = g_color(0)

            'グラフ枠
            gl_width = (xend - 100) / (xnd + 0.5) '棒幅 棒両側に余白0.5
            For i = 0 To xnd - 1 Step 1
                xitem = ltmp + i * xdiv 'X座標
                yitem = g_resgraphdata(i + 1, 1) 'Y座標
                ' Maps X linearly from ltmp..rtmp onto 100 + gl_width/2 .. xend, so the first bar
                ' sits half a bar right of the Y axis and the last lands on xend. Heights are
                ' scaled against the rounded axis top: 0.37 of 0.4 gives y = 900 - 740 = 160. Each
                ' bar is a 4-wide line, and the pen is reset to width 1 for the axes.
                xleft = (xitem - ltmp) / (rtmp - ltmp) * (xend - 100 - gl_width / 2) + 100 + gl_width / 2
                yleft = 900 - yitem / xwidth * 800
                yright = 900
                mygx1 = xleft * xratio
                mygy1 = yleft * yratio
                mygx2 = xleft * xratio
                mygy2 = yright * yratio
                mypen.Color = g_color(9)
                mypen.Width = 4
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                mypen.Color = g_color(0)
                mypen.Width = 1
            Next i

            '示標描画
            ReDim ZNAME(0 To 0)
            ReDim ZVALUE(0 To 0)
            ' The distribution curve is overlaid only for a single data column with graph_dist = 1
            ' and graph_seldist = 2. The g_diststr expression is evaluated by substituting the
            ' variable X. A -9.99999999E+99 result is drawn as 0, and other results are multiplied
            ' by gs_no(0), held in i.
            If g_resgraphcol = 1 And graph_dist = 1 And graph_seldist = 2 Then ' 分布表示

                i = gs_no(0)
                zexpstr = set_expr(g_diststr)
                pzval = ltmp
                ZNAME(0) = "X"
                ZVALUE(0) = pzval
                pzexpstr = set_param(zexpstr, 1, ZNAME, ZVALUE)
                pval = valexp(0, pzexpstr)
                If pval = -9.99999999E+99 Then
                    pval = 0
                Else
                    pval = i * pval
                End If
                mypen.Color = g_color(4)
                ' Draws the curve as joined segments. pzval and pval carry the previous point's X
                ' and scaled value, starting from ltmp, so xnd points produce xnd - 1 segments.
                For ii = 1 To xnd - 1 Step 1
                    xitem = ltmp + ii * xdiv 'X座標

                    ZNAME(0) = "X"
                    ZVALUE(0) = xitem
                    pzexpstr = set_param(zexpstr, 1, ZNAME, ZVALUE)
                    zval = valexp(0, pzexpstr)
                    If zval = -9.99999999E+99 Then
                        zval = 0
                    Else
                        zval = i * zval
                    End If

                    xleft = (pzval - ltmp) / (rtmp - ltmp) * (xend - 100 - gl_width / 2) + 100 + gl_width / 2
                    xright = (xitem - ltmp) / (rtmp - ltmp) * (xend - 100 - gl_width / 2) + 100 + gl_width / 2
                    yleft = 900 - pval / xwidth * 800
                    yright = 900 - zval / xwidth * 800
                    mygx1 = xleft * xratio
                    mygy1 = yleft * yratio
                    mygx2 = xright * xratio
                    mygy2 = yright * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                    pzval = xitem
                    pval = zval
                Next
                mypen.Color = g_color(0)
            End If

            mypen.Color = g_color(0)

            'X軸描画
            mygx1 = 50 * xratio
            mygy1 = 900 * yratio
            mygx2 = (xend + 50) * xratio
            mygy2 = mygy1
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            'Y軸描画
            mygx1 = 100 * xratio
            mygy1 = 50 * yratio
            mygx2 = mygx1
            mygy2 = 910 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            ' repdecimal chooses the number format from the step. Each X label is centred under
            ' its tick by shifting it left by half the measured text width.
            xstr = repdecimal(xdiv)
            For i = 0 To xnd - 1 Step 1
                xitem = ltmp + i * xdiv 'X座標
                yitem = g_resgraphdata(i + 1, 1) 'Y座標
                xleft = (xitem - ltmp) / (rtmp - ltmp) * (xend - 100 - gl_width / 2) + 100 + gl_width / 2
                yleft = 900
                yright = 910
                mygx1 = xleft * xratio
                mygy1 = yleft * yratio
                mygx2 = xleft * xratio
                mygy2 = yright * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx1, mygy2)
                '目盛ラベル
                gp_xdist = gtextwidth(Format(ltmp + xdiv * i, xstr), myfont.Size) / 2
                mygx = xleft * xratio - gp_xdist
                mygy = 915 * yratio
                gimage.DrawString(Format(ltmp + xdiv * i, xstr), myfont, mysbrush, mygx, mygy)
            Next i

            ydecstr = repdecimal(ydiv)
            ' Y ticks are spaced evenly over the 800 units in yt steps. Labels are xcnt + ydiv*i
            ' and xcnt stays 0, so they read ydiv, 2*ydiv and so on, with no label at the origin.
            ' Labels are right-aligned to x = 78 by subtracting the text width.
            For i = 1 To yt Step 1
                yitem = 900 - i * 800 / yt
                mygx1 = 100 * xratio
                mygy1 = yitem * yratio
                mygx2 = 90 * xratio
                mygy2 = yitem * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                '目盛ラベル
                xpos = gtextwidth(Format(xcnt + ydiv * i, ydecstr), myfont.Size)
                mygx = 78 * xratio - xpos
                mygy = yitem * yratio - myfont.Height / 2
                gimage.DrawString(Format(xcnt + ydiv * i, ydecstr), myfont, mysbrush, mygx, mygy)
            Next i

            ' Exit Function keeps a successful run out of ErrorHandler. ErrorHandler is reached by
            ' a runtime error or by the stat_scale branch above.
            disp_dhistogram = 0

            Exit Function
        End If
ErrorHandler:
        disp_dhistogram = 1
        g_message = "離散ヒストグラムの描画に問題があります。(disp_dhistogram)"
    End Function

    ''' <summary>
    ''' Draws bars for each of the g_ndisc expressions in g_discstr at graph_xnd integer X values
    ''' starting at graph_xmin, joining each function's bar tops with thin lines.
    ''' </summary>
    Private Function disp_discdist() As Integer
        On Error GoTo ErrorHandler
        '複数離散分布の描画
        Dim pval As Double, zval As Double
        '目盛範囲
        Dim xleft As Double, xright As Double, yleft As Double, yright As Double
        Dim xitem As Double, yitem As Double
        Dim i As Integer, j As Integer, k As Integer
        Dim gp_width As Double
        'Label表示サイズ
        Dim xdiv As Double, xwidth As Double, xfirst As Double, xlast As Double
        Dim yfirstdiv As Double, ylastdiv As Double, ydiv As Double
        Dim xisdec As Integer, yisdec As Integer
        Dim xcnt As Integer, xt As Integer, yt As Integer, yisint As Integer
        Dim xnd As Integer
        Dim ydecstr As String
        Dim ypos As Double, xpos As Double, xposh As Double
        Dim gl_width As Double
        Dim xstr As String
        Dim gp_xdist As Double
        Dim ZNAME(0 To 0) As String
        Dim ZVALUE(0 To 0) As Double
        Dim expstr As String
        Dim newexpstr As String
        Dim ltmp As Double, rtmp As Double
        Dim xend As Double

        ' X steps by exactly 1, while rtmp = graph_xmax sets the right end of the mapping. The
        ' last bar therefore lands on xend only when graph_xmin + graph_xnd - 1 equals graph_xmax.
        xdiv = 1
        ltmp = graph_xmin
        rtmp = graph_xmax
        xnd = graph_xnd

        yleft = 0
        ' Each expression is prepared once with set_expr and kept in ZEXP. The first pass
        ' evaluates every function at every X only to find the overall maximum in yleft, starting
        ' at 0 and counting failed evaluations as 0. The drawing pass evaluates them again.
        Dim ZEXP(0 To g_ndisc - 1) As String

        For j = 0 To g_ndisc - 1 Step 1
            ZEXP(j) = set_expr(g_discstr(j))
            For i = 0 To xnd - 1 Step 1
                xitem = ltmp + i * xdiv 'X座標
                ZNAME(0) = "X"
                ZVALUE(0) = xitem
                expstr = set_param(ZEXP(j), 1, ZNAME, ZVALUE)
                yitem = valexp(0, expstr) 'Y座標
                If yitem = -9.99999999E+99 Then
                    yitem = 0
                End If
                If yleft < yitem Then
                    yleft = yitem
                End If
            Next i
        Next j

        xcnt = 0
        ' Same scaling as the histogram: a result of 1 falls through to ErrorHandler. Otherwise
        ' the top is rounded up to whole ydiv steps and stored back into gs_last(1) and
        ' gs_width(1).
        k = stat_scale(0, yleft)
        If k = 1 Then
        Else
            ydiv = gs_div '目盛刻み値所与スケール計算
            xwidth = yleft
            If gs_axismode = 1 Then
                If gs_width(1) = -9.99999999E+99 Then
                Else
                    ydiv = gs_width(1)
                End If
                If gs_last(1) = -9.99999999E+99 Then
                Else
                    xwidth = gs_last(1) - 2 * g_err0
                End If
            End If

            yt = 0
            yfirstdiv = 0
            Do While yfirstdiv < xwidth + g_err0
                yfirstdiv = yfirstdiv + ydiv
                yt = yt + 1
            Loop
            xwidth = yfirstdiv
            gs_last(1) = xwidth
            gs_width(1) = ydiv

            '枠座標設定
            If graph_notes = 0 Then '凡例表示の幅設定
                xend = 900
            Else
                set_gexp()
                xend = gexpx - 10
            End If
            mypen.Color = g_color(0)


            'グラフ枠
            gl_width = (xend - 100) / (xnd + 0.5) '棒幅 棒両側に余白0.5
            ' Functions cycle through 16 gr_color entries, so the 17th reuses the first colour.
            ' Each X gets a 4-wide bar, and from the second X on a 1-wide segment joins the
            ' previous top, whose X and value are carried in pval and zval.
            For j = 0 To g_ndisc - 1 Step 1 '関数ごとに
                mypen.Color = gr_color(j Mod 16)
                For i = 0 To xnd - 1 Step 1
                    xitem = ltmp + i * xdiv 'X座標

                    ZNAME(0) = "X"
                    ZVALUE(0) = xitem
                    expstr = set_param(ZEXP(j), 1, ZNAME, ZVALUE)
                    yitem = valexp(0, expstr) 'Y座標
                    If yitem = -9.99999999E+99 Then
                        yitem = 0
                    End If

                    xleft = (xitem - ltmp) / (rtmp - ltmp) * (xend - 100 - gl_width / 2) + 100 + gl_width / 2
                    yleft = 900 - yitem / xwidth * 800
                    yright = 900

                    mygx1 = xleft * xratio
                    mygy1 = yleft * yratio
                    mygx2 = xleft * xratio
                    mygy2 = yright * yratio

                    mypen.Width = 4
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    If i > 0 Then
                        xleft = (pval - ltmp) / (rtmp - ltmp) * (xend - 100 - gl_width / 2) + 100 + gl_width / 2
                        xright = (xitem - ltmp) / (rtmp - ltmp) * (xend - 100 - gl_width / 2) + 100 + gl_width / 2
                        yleft = 900 - zval / xwidth * 800
                        yright = 900 - yitem / xwidth * 800

                        mygx1 = xleft * xratio
                        mygy1 = yleft * yratio
                        mygx2 = xright * xratio
                        mygy2 = yright * yratio
                        mypen.Width = 1
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    End If
                    pval = xitem
                    zval = yitem
                Next i
            Next j
            mypen.Color = g_color(0)

            'X軸描画
            mypen.Width = 1
            mypen.Color = g_color(0)

            mygx1 = 50 * xratio
            mygy1 = 900 * yratio
            mygx2 = (xend + 50) * xratio
            mygy2 = mygy1
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            'Y軸描画
            mygx1 = 100 * xratio
            mygy1 = 50 * yratio
            mygx2 = mygx1
            mygy2 = 910 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            ' X labels use repdecimal(1) and the same centring as the histogram. Y ticks and
            ' labels follow the histogram's rule, starting at ydiv rather than 0.
            xstr = repdecimal(xdiv)
            For i = 0 To xnd - 1 Step 1
                xitem = ltmp + i * xdiv 'X座標
                xleft = (xitem - ltmp) / (rtmp - ltmp) * (xend - 100 - gl_width / 2) + 100 + gl_width / 2
                yleft = 900
                yright = 910

                mygx1 = xleft * xratio
                mygy1 = yleft * yratio
                mygx2 = xleft * xratio
                mygy2 = yright * yratio

                gimage.DrawLine(mypen, mygx1, mygy1, mygx1, mygy2)

                '目盛ラベル
                gp_xdist = gtextwidth(Format(ltmp + xdiv * i, xstr), myfont.Size) / 2
                mygx = xleft * xratio - gp_xdist
                mygy = 915 * yratio
                gimage.DrawString(Format(ltmp + xdiv * i, xstr), myfont, mysbrush, mygx, mygy)
            Next i

            ydecstr = repdecimal(ydiv)
            For i = 1 To yt Step 1
                yitem = 900 - i * 800 / yt
                mygx1 = 100 * xratio
                mygy1 = yitem * yratio
                mygx2 = 90 * xratio
                mygy2 = yitem * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                '目盛ラベル
                xpos = gtextwidth(Format(xcnt + ydiv * i, ydecstr), myfont.Size)
                mygx = 78 * xratio - xpos
                mygy = yitem * yratio - myfont.Height / 2
                gimage.DrawString(Format(xcnt + ydiv * i, ydecstr), myfont, mysbrush, mygx, mygy)
            Next i

            disp_discdist = 0

            Exit Function
        End If
ErrorHandler:
        disp_discdist = 1
        g_message = "離散分布の描画に問題があります。(disp_discdist)"
    End Function

    ''' <summary>
    ''' Draws a grouped bar chart with one slot per data row and one bar per column. Row 0 supplies
    ''' the legend's series names and column 0 the category labels.
    ''' </summary>
    Private Function disp_bar() As Integer
        On Error GoTo ErrorHandler
        '棒グラフの描画
        Dim xleft As Double, xright As Double, yleft As Double, yright As Double
        Dim xitem As Double, yitem As Double
        Dim i As Integer, j As Integer, k As Integer
        'Label表示サイズ
        Dim xlabeldiv As Double, xlabel As Double, ylabeldiv As Double, ylabel As Double
        Dim f_xdecimal As String, f_ydecimal As String
        Dim xcnt As Integer, xnd As Integer
        Dim ycnt As Integer
        Dim xdist As Object, ydist As Double
        Dim ysize As Double
        Dim item_dis As Double, item_size As Double, item_first As Double
        Dim titem_dis As Double, titem_size As Double
        Dim gl_width As Double
        Dim f_str As StringFormat

        Dim ysizetmp As Double
        Dim xfirst As Double, xlast As Double
        Dim tmp As Double
        Dim newsdata(,) As Object
        Dim ybottom As Double
        Dim ybartop As Double, ybarbase As Double
        Dim ylogstr As String

        f_str = New StringFormat

        ' gp_fontsize is the initial graph height divided by the current picture height, and it is
        ' used only to offset vertical-text labels.
        Dim gp_fontsize As Single

        'デフォルトのフォントサイズ決定
        gp_fontsize = InitGHeight / pctGraph.Height

        ' The whole table, including row 0 and column 0, is copied into an Object array. This lets
        ' values be replaced by logs, or by an empty string marking a cell to skip, without
        ' changing g_resgraphdata.
        ReDim newsdata(g_resgraphrow, g_resgraphcol)

        '値コピー
        For j = 0 To g_resgraphcol
            For i = 0 To g_resgraphrow
                newsdata(i, j) = g_resgraphdata(i, j)
            Next
        Next

        'ln表示のチェック
        If gr_logy = 1 Then
            ' With gr_logy = 1, each positive value becomes its base-10 log (1000 becomes 3). Each
            ' zero or negative value is blanked, so the range search ignores it and it is not
            ' drawn.
            For j = 1 To g_resgraphcol
                For i = 1 To g_resgraphrow
                    If CStr(newsdata(i, j)) <> "" Then
                        If newsdata(i, j) > 0 Then
                            newsdata(i, j) = System.Math.Log10(newsdata(i, j))
                        Else
                            newsdata(i, j) = ""
                        End If
                    End If
                Next
            Next
        End If


        ' Seeds the range with the first non-blank value in column 1. If that column is entirely
        ' blank, xfirst and xlast start at 0.
        For i = 0 To g_resgraphrow - 1 Step 1
            If CStr(newsdata(i + 1, 1)) <> "" Then
                xfirst = newsdata(i + 1, 1)
                xlast = newsdata(i + 1, 1)
                Exit For
            End If
        Next

        ' After this loop xlast holds the largest value and xfirst the smallest.
        For j = 0 To g_resgraphcol - 1
            For i = 0 To g_resgraphrow - 1
                If CStr(newsdata(i + 1, j + 1)) <> "" Then
                    If xlast < newsdata(i + 1, j + 1) Then
                        xlast = newsdata(i + 1, j + 1)
                    End If
                    If xfirst > newsdata(i + 1, j + 1) Then
                        xfirst = newsdata(i + 1, j + 1)
                    End If
                End If
            Next i
        Next j

        ' The fixed 0 to 1 scale in 0.1 steps is used only when graph_percent is set and no value
        ' exceeds 1 + g_err0. Otherwise set_yaxis is called, and a result of 1 jumps to
        ' ErrorHandler. The code below reads yfirst, ylast, ydiv and ynd after either branch.
        If graph_percent = 0 Or xlast > 1 + g_err0 Then
            k = set_yaxis(xfirst, xlast)
            If k = 1 Then
                GoTo ErrorHandler
            End If
        Else
            yfirst = 0
            ylast = 1
            ydiv = 0.1
            ynd = (1 + g_err0) * 10
        End If

        xnd = g_resgraphrow

        If graph_notes = 0 Then '凡例表示の幅設定
            xright = 900
        Else
            set_gexp()
            xright = gexpx - 10
        End If
        ' ysizetmp is the share of each category slot filled by bars, chosen from the total bar
        ' count: up to 2 bars give 0.6, 3 give 0.7, 4 give 0.8 and more give 0.9. item_dis splits
        ' the rest evenly, so 0.7 leaves 0.15 on each side.
        If xnd * g_resgraphcol > 2 Then
            If xnd * g_resgraphcol >= 3 And xnd * g_resgraphcol <= 4 Then
                ysizetmp = 0.6 + (xnd * g_resgraphcol - 2) * 0.1
            Else
                ysizetmp = 0.9
            End If
        Else
            ysizetmp = 0.6
        End If
        '項目幅
        item_dis = (1 - ysizetmp) / 2
        '枠座標設定
        ybottom = 900
        ' yright becomes the baseline the bars grow from. It is the bottom (900) when all values
        ' are at least 0 and the top (100) when all are at most 0. Otherwise it is the Y position
        ' of zero: yfirst = -20 and ylast = 80 give 900 - 0.2 × 800 = 740. yleft keeps the
        ' baseline value so its tick label can be skipped later.
        If yfirst >= 0 Then
            yleft = yfirst
            yright = ybottom
        Else
            If ylast <= 0 Then
                yleft = ylast
                yright = 100
            Else
                yleft = 0
                yright = ybottom - (0 - yfirst) / (ylast - yfirst) * (ybottom - 100)
            End If

        End If
        ' When category labels are rotated and the baseline lies in the lowest 100 units, ybottom
        ' is raised by the overlap to leave room for the text. A baseline at 900 moves ybottom to
        ' 800, and the baseline is then recomputed against the new bottom.
        If graph_xvertical > 0 Then ' 横軸項目ラベルを出力する場合　軸調整
            If yright > ybottom - 100 Then
                ybottom = ybottom - (yright - ybottom + 100)
                If yfirst >= 0 Then
                    yleft = yfirst
                    yright = ybottom
                Else
                    If ylast <= 0 Then
                        yleft = ylast
                        yright = 100
                    Else
                        yleft = 0
                        yright = ybottom - (0 - yfirst) / (ylast - yfirst) * (ybottom - 100)
                    End If

                End If
            End If
        End If

        'グラフ目盛り補助枠表示
        If graph_subaxis = 1 Then
            mypen.Width = 1
            mypen.Color = g_color(8)
            f_ydecimal = repdecimal(ydiv)
            For i = 0 To ynd Step 1
                yitem = ybottom - i * (ybottom - 100) / ynd
                mygx1 = 100 * xratio
                mygy1 = yitem * yratio
                mygx2 = (xright - 15) * xratio
                mygy2 = yitem * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            Next i
            mypen.Width = 1
            mypen.Color = g_color(0)
        End If

        mypen.Color = g_color(0)
        ' Worked layout: xright = 900 with 4 rows and 2 columns gives 200-unit slots and 8 bars,
        ' so ysizetmp = 0.9, ylabeldiv = 90 and item_dis = 0.05. The first bar starts at 100 + 10
        ' + 9 = 119 and is 72 wide, leaving 0.1 of ylabeldiv on each side of every bar.
        xlabeldiv = (xright - 100) / xnd

        ylabeldiv = xlabeldiv * ysizetmp / g_resgraphcol
        For i = 0 To xnd - 1 Step 1
            For j = 0 To g_resgraphcol - 1 Step 1
                'Xの描画範囲算定
                xleft = 100 + (i + item_dis) * xlabeldiv + (j + 0.1) * ylabeldiv
                ' A blank cell, whether missing or non-positive under log, leaves a gap at its
                ' series position.
                If CStr(newsdata(i + 1, j + 1)) = "" Then Continue For
                yitem = newsdata(i + 1, j + 1)
                ' In percent mode a negative value stops drawing at once with its own message and
                ' result 1. Bars drawn earlier stay on the image.
                If graph_percent = 1 And yitem < 0 Then
                    g_message = "パーセント表示では負の値は扱えません。"
                    disp_bar = 1
                    Exit Function
                End If
                ' Each bar spans from its value's Y position to the baseline. gmin picks the upper
                ' edge and Abs the height, so values below zero draw downward from the zero line.
                ' Bars are filled in their series colour and outlined with the current pen.
                ybartop = ybottom - (yitem - yfirst) / (ylast - yfirst) * (ybottom - 100)
                ybarbase = yright
                mybrush.Color = gr_color(j Mod 16)

                mygx = xleft * xratio
                mygy = gmin(ybartop, ybarbase) * yratio
                mygw = (0.8 * ylabeldiv) * xratio
                mygh = System.Math.Abs(ybartop - ybarbase) * yratio 'Rectangleを描画する高さを指定(height)

                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
            Next
        Next

        '基準縦軸の描画
        mypen.Width = gr_awidth
        ' The horizontal axis is drawn at the baseline, not at ybottom, so with mixed signs it
        ' crosses at zero. The vertical axis runs from 50 down to 50 below ybottom.
        yitem = yright
        mygx1 = 50 * xratio
        mygy1 = yitem * yratio
        mygx2 = (xright + 5) * xratio
        mygy2 = yitem * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        mygx1 = 100 * xratio
        mygy1 = 50 * yratio
        mygx2 = 100 * xratio
        mygy2 = (ybottom + 50) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        '目盛線と文字列の描画
        For i = 0 To xnd - 1 Step 1
            ' Ticks mark each slot's left edge and hang 10 units below the baseline, since yitem
            ' still holds yright. Horizontal labels are centred in the slot. An angle below 90
            ' rotates the text about a point a third of the way into the slot. An angle from 90 up
            ' to 91 rotates by exactly 90, shifted by half a font height. Larger values use
            ' vertical text flow offset by gp_fontsize.
            xitem = 100 + i * (xright - 100) / xnd 'X座標
            mygx1 = xitem * xratio
            mygy1 = yitem * yratio
            mygx2 = xitem * xratio
            mygy2 = (yitem + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            '目盛ラベル
            If graph_xvertical = 0 Then
                ysize = gtextwidth(CStr(newsdata(i + 1, 0)), myfont.Size) / 2
                mygx = (xitem + xlabeldiv / 2) * xratio - ysize
                mygy = (yitem + 15) * yratio
                gimage.DrawString(CStr(newsdata(i + 1, 0)), myfont, mysbrush, mygx, mygy)
            Else
                If graph_xvertical < 90 Then
                    mygx = (xitem + xlabeldiv / 3) * xratio
                    mygy = (yitem + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(graph_xvertical)
                    gimage.DrawString(CStr(newsdata(i + 1, 0)), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                ElseIf graph_xvertical < 91 Then
                    mygx = (xitem + xlabeldiv / 2) * xratio + myfont.Height / 2
                    mygy = (yitem + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(90)
                    gimage.DrawString(CStr(newsdata(i + 1, 0)), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                Else
                    mygx = (xitem + xlabeldiv / 2) * xratio - myfont.Height / 2
                    mygy = (yitem + 20 * gp_fontsize) * yratio
                    f_str.FormatFlags = StringFormatFlags.DirectionVertical
                    gimage.DrawString(CStr(newsdata(i + 1, 0)), myfont, mysbrush, mygx, mygy, f_str)  '右下
                End If
            End If
        Next

        '目盛線と文字列の描画
        f_ydecimal = repdecimal(ydiv)
        ' Y ticks run from ybottom up to 100 in ynd steps, labelled yfirst + ydiv*i and
        ' right-aligned at x = 78. Under log scale the label is 10 raised to that value, with no
        ' decimals for whole exponents and two otherwise, so 2 shows 100 and 0.5 shows 3.16.
        ' Percent mode multiplies by 100 and appends %.
        For i = 0 To ynd Step 1
            yitem = ybottom - i * (ybottom - 100) / ynd
            mygx1 = 100 * xratio
            mygy1 = yitem * yratio
            mygx2 = 90 * xratio
            mygy2 = yitem * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            '目盛ラベル
            If graph_percent = 0 Then
                If gr_logy = 0 Then
                    xlabel = gtextwidth(Format(yfirst + ydiv * i, f_ydecimal), myfont.Size)
                Else
                    If System.Math.Abs(yfirst + ydiv * i) Mod 1.0# = 0 Then
                        ylogstr = ""
                    Else
                        ylogstr = "0.00"
                    End If
                    xlabel = gtextwidth(Format(System.Math.Pow(10, yfirst + ydiv * i), ylogstr), myfont.Size)
                End If
            Else
                xlabel = gtextwidth(Format((yfirst + ydiv * i) * 100, "") & "%", myfont.Size)
            End If

            '全てのラベル描画
            If System.Math.Abs(yfirst - yleft + ydiv * i) > g_err0 Then
                mygx = 78 * xratio - xlabel
                mygy = yitem * yratio - myfont.Height / 2
                If graph_percent = 0 Then
                    If gr_logy = 0 Then
                        gimage.DrawString(Format(yfirst + ydiv * i, f_ydecimal), myfont, mysbrush, mygx, mygy)
                    Else
                        If System.Math.Abs(yfirst + ydiv * i) Mod 1.0# = 0 Then
                            ylogstr = ""
                        Else
                            ylogstr = "0.00"
                        End If
                        gimage.DrawString(Format(System.Math.Pow(10, yfirst + ydiv * i), ylogstr), myfont, mysbrush, mygx, mygy)
                    End If
                Else
                    gimage.DrawString(Format((yfirst + ydiv * i) * 100, "") & "%", myfont, mysbrush, mygx, mygy)
                End If
            End If

        Next

        mypen.Width = 1
        '項目：グラフタイトル、凡例、軸名（ラベル）
        set_item()
        'グラフタイトル
        If graph_title = 1 Then
            xlabel = gtextwidth(graph_item(0), myfont.Size)
            mygx = (100 + (xright - 100) / 2) * xratio - xlabel / 2
            mygy = 25 * yratio
            gimage.DrawString(graph_item(0), myfont, mysbrush, mygx, mygy)
        End If

        If graph_notes = 1 Then
            If graph_tnotes = 1 Then
                mygx = gexpx * xratio
                mygy = 25 * yratio
                mybrush.Color = g_color(0)
                gimage.DrawString(graph_item(1), myfont, mysbrush, mygx, mygy)
            End If
            ' Legend rows step down from gexpy by 50 × 350 / pctGraph.Height per series. Each row
            ' has a 35-wide colour swatch, scaled in height by InitGHeight / pctGraph.Height, with
            ' the series name from row 0 beside it.
            For j = 0 To g_resgraphcol - 1 Step 1
                mybrush.Color = gr_color(j Mod 16)

                mygx = gexpx * xratio
                mygy = (gexpy + (50 * j * 350 / pctGraph.Height)) * yratio
                mygw = 35 * xratio
                mygh = (30 * yratio) * InitGHeight / pctGraph.Height

                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)

                mygx = (gexpx + 45) * xratio
                mygy = (gexpy + (50 * j * 350 / pctGraph.Height)) * yratio
                gimage.DrawString(CStr(newsdata(0, j + 1)), myfont, mysbrush, mygx, mygy)
            Next
        End If

        ' Errors raised anywhere above, and a set_yaxis failure, reach ErrorHandler and return 1
        ' with g_message set.
        disp_bar = 0
        Exit Function
ErrorHandler:
        disp_bar = 1
        g_message = "棒グラフの描画に問題があります。(disp_bar)"
    End Function

End Class
