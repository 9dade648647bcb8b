' Draws two kinds of chart onto the form's shared gimage surface from the grid in
' Main.g_resgraphdata, where row 0 holds column headers and column 0 holds row labels or x values.
' disp_scatfunc treats the columns as x/y pairs, plots each pair as colored markers, and can
' overlay curves evaluated from user expressions. disp_scatfunc2 plots the columns against a
' numeric x in column 0, joining the first graph_integer(1) columns with lines and marking the
' rest as points. Both map data into a 1000-by-1000 layout space, multiply by xratio and yratio to
' get pixels, and reuse the form-level mypen, mybrush and myfont. Both return 0 on success, or 1
' with a message left in Main.g_message.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Math

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 after drawing, or 1 on any runtime error, because On Error sends every failure,
    ''' including a stat_scale result of 1, to err_exit. The plot box spans 100..850 across and
    ''' 100..900 down in layout units. The final ranges are written back into gs_first, gs_last and
    ''' gs_width, so callers that read those arrays see the axes actually drawn.
    ''' </summary>
    Private Function disp_scatfunc() As Integer
        Dim i, j, ret As Integer
        Dim ix, iy, jx, jy, ixi, iyi, ixj, iyj As Single

        Dim lgr, lgc, i1, i2, nxy2, ndiv2 As Integer
        Dim fstr2, lstr2 As String
        Dim ftstr As String


        Dim vmax(), vmin() As Double '関数の変数

        Dim xfirst(), xlast(), width(), ax(), ay(), axlast(), ww(), z() As Double
        Dim ndiv(), wp() As Integer

        Dim fvalue As Double

        Dim xorigin, yorigin, orx, ory As Double
        Dim F As Double
        Dim lltext As String
        Dim disppoint As Double
        Dim disp1, disp2 As Double
        Dim exptext() As String
        Dim sign, varxy As String
        Dim varx, vary, varxi, varyi, varxj, varyj As Double
        Dim nfunc As Integer

        On Error GoTo err_exit

        lgr = Main.g_resgraphrow
        ' Columns come in x/y pairs at 2j+1 and 2j+2. CInt rounds half to even, so 5 data columns
        ' give 2 pairs and 7 give 4.
        lgc = CInt(Main.g_resgraphcol / 2)


        ReDim vmax(1), vmin(1)
        ' vmax collects the maxima and vmin the minima; index 0 is the x axis and 1 the y
        ' axis. Starting from the opposite extreme lets the first nonblank
        ' value replace both.
        vmin(0) = 9.99999999E+99 : vmax(0) = -9.99999999E+99
        vmin(1) = 9.99999999E+99 : vmax(1) = -9.99999999E+99

        For j = 0 To lgc - 1
            For i = 0 To lgr - 1
                ' Only rows where both cells of a pair are nonblank take part in the range. With
                ' Option Strict Off, the object cells are compared with the Double bounds by late
                ' binding.
                If CStr(Main.g_resgraphdata(i + 1, 2 * j + 1)) <> "" And CStr(Main.g_resgraphdata(i + 1, 2 * j + 2)) <> "" Then
                    If vmax(0) < Main.g_resgraphdata(i + 1, 2 * j + 1) Then vmax(0) = CDbl(Main.g_resgraphdata(i + 1, 2 * j + 1))
                    If vmin(0) > Main.g_resgraphdata(i + 1, 2 * j + 1) Then vmin(0) = CDbl(Main.g_resgraphdata(i + 1, 2 * j + 1))
                    If vmax(1) < Main.g_resgraphdata(i + 1, 2 * j + 2) Then vmax(1) = CDbl(Main.g_resgraphdata(i + 1, 2 * j + 2))
                    If vmin(1) > Main.g_resgraphdata(i + 1, 2 * j + 2) Then vmin(1) = CDbl(Main.g_resgraphdata(i + 1, 2 * j + 2))
                End If
            Next i
        Next j


        ReDim xfirst(1), axlast(1), width(1), ndiv(1), xlast(1)
        For i = 0 To 1
            ' stat_scale returns its suggested start and tick width through gs_init and gs_div.
            ' The end of the axis starts at the data maximum.
            ret = stat_scale(vmin(i), vmax(i)) '範囲･目盛の自動決定
            If ret = 1 Then GoTo err_exit
            xfirst(i) = gs_init
            width(i) = gs_div
            xlast(i) = vmax(i)
            If gs_axismode = 1 Then
                ' -9.99999999E+99 marks an override field left unset, so only the fields the user
                ' filled replace the automatic values.
                If gs_first(i) <> -9.99999999E+99 Then xfirst(i) = gs_first(i)
                If gs_width(i) <> -9.99999999E+99 Then width(i) = gs_width(i)
                If gs_last(i) <> -9.99999999E+99 Then xlast(i) = gs_last(i) - 0.000000000002
            End If
            ndiv(i) = 0
            fvalue = xfirst(i)

            ' Counts ticks by stepping from the start until the end is passed, and rounds the axis
            ' end up to a whole tick. For example, first 0, width 2 and last 7 step through 0, 2,
            ' 4, 6 and 8, giving ndiv 4 and axlast 8. The loop ends only when the width is
            ' positive.
            Do While xlast(i) - fvalue + g_err0 > 0.0#
                fvalue = fvalue + width(i)
                ndiv(i) = ndiv(i) + 1
            Loop
            axlast(i) = fvalue
        Next i
        For i = 0 To 1
            gs_first(i) = xfirst(i)
            gs_last(i) = axlast(i)
            gs_width(i) = width(i)
        Next i

        ' ay(0) becomes the screen x where the y axis is drawn, and ay(1) becomes the screen y of
        ' the x axis. wp holds the tick index that sits at zero.
        ReDim ay(1), wp(1)

        For i = 0 To 1
            ' A range that does not cross zero puts the other axis at the near edge (all
            ' nonnegative) or the far edge (all nonpositive).
            If gs_first(i) >= 0.0# Then
                ay(i) = 100.0#
                wp(i) = 0
            ElseIf gs_last(i) <= 0.0# Then
                ay(i) = 900.0#
                wp(i) = ndiv(i)
            Else
                If i = 0 Then
                    ' The zero position is interpolated from the tick count. For example, xfirst
                    ' -2, width 1 and ndiv 6 give 100 + 125 * 2 = 350.
                    ay(i) = 100.0# + (750.0# / ndiv(i)) * (0 - xfirst(i)) / width(i)
                Else
                    ay(i) = 100.0# + (800.0# / ndiv(i)) * (0 - xfirst(i)) / width(i)
                End If
                wp(i) = CInt(Int((0 - xfirst(i)) / width(i) + g_err0))
            End If
            ' The vertical value is measured from the top, so it is flipped. yfirst -4, width 2
            ' and ndiv 4 give 100 + 200 * 2 = 500, which stays 500, with wp(1) = 2.
            If i = 1 Then ay(i) = 1000.0# - ay(i)
        Next i

        If graph_subaxis = 1 Then
            mypen.Color = Color.LightGray
            For i = 0 To ndiv(0)
                disp1 = 100 + (i * 750) / ndiv(0)
                ' Skips the grid line that would lie under the y axis. The test is an exact
                ' comparison of the computed positions.
                If disp1 <> ay(0) Then
                    mygx1 = disp1 * xratio : mygy1 = 100.0# * yratio : mygx2 = disp1 * xratio : mygy2 = 900.0# * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
            Next i

            For i = 0 To ndiv(1)
                disp2 = 900 - (i * 800) / ndiv(1)
                If disp2 <> ay(1) Then
                    mygx1 = 100.0# * xratio : mygy1 = disp2 * yratio : mygx2 = 900.0# * xratio : mygy2 = disp2 * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
            Next i
        End If

        mypen.Color = Main.g_color(0)
        mybrush.Color = Main.g_color(0)

        ' Both axes overshoot the plot box by 50 units at their start.
        mygx1 = 50.0# * xratio : mygy1 = ay(1) * yratio : mygx2 = 900.0# * xratio : mygy2 = ay(1) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) 'x軸
        mygx1 = ay(0) * xratio : mygy1 = 50 * yratio : mygx2 = ay(0) * xratio : mygy2 = 950.0# * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) 'y軸
        ftstr = repdecimal(width(0))
        For i = 0 To ndiv(0)
            disp1 = 100 + (i * 750) / ndiv(0)
            mygx1 = disp1 * xratio : mygy1 = ay(1) * yratio : mygx2 = disp1 * xratio : mygy2 = (ay(1) + 10.0#) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = (disp1 + 5.0#) * xratio : mygy = (ay(1) + 15.0#) * yratio
            gimage.DrawString(Format(xfirst(0) + width(0) * i, ftstr), myfont, mybrush, mygx, mygy)
        Next i
        ftstr = repdecimal(width(1))
        For i = 0 To ndiv(1)
            disp2 = 900 - (i * 800) / ndiv(1)
            mygx1 = ay(0) * xratio : mygy1 = disp2 * yratio : mygx2 = (ay(0) - 10.0#) * xratio : mygy2 = disp2 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            ' y labels are right-aligned 22 units left of the axis and centered vertically on the
            ' tick. The label at wp(1) is omitted because that tick lies on the x axis.
            disp1 = ay(0) - 22.0# : F = gtextwidth(Format(xfirst(1) + width(1) * i, ftstr), myfont.Size) : disppoint = (myfont.Height / 2)
            If i <> wp(1) Then
                mygx = disp1 * xratio - F : mygy = disp2 * yratio - disppoint
                gimage.DrawString(Format(xfirst(1) + width(1) * i, ftstr), myfont, mybrush, mygx, mygy)
            End If
        Next i

        For j = 0 To lgc - 1
            mypen.Color = Main.gr_color(j Mod 16)
            mybrush.Color = Main.gr_color(j Mod 16)
            For i = 0 To lgr - 1
                If CStr(Main.g_resgraphdata(i + 1, 2 * j + 1)) <> "" And CStr(Main.g_resgraphdata(i + 1, 2 * j + 2)) <> "" Then
                    ' Linear map from data to layout units. With x range 0..8, x = 2 lands at 100
                    ' + 0.25 * 750 = 287.5. The y value maps the same way, counted up from 900.
                    disp1 = 100 + ((Main.g_resgraphdata(i + 1, 2 * j + 1) - xfirst(0)) / (axlast(0) - xfirst(0))) * 750
                    disp2 = 900 - ((Main.g_resgraphdata(i + 1, 2 * j + 2) - xfirst(1)) / (axlast(1) - xfirst(1))) * 800
                    ' Rows whose label starts with "#" still widen the axis range above but are
                    ' not plotted or labelled.
                    If Main.SLeft(Main.g_resgraphdata(i + 1, 0), 1) <> "#" Then
                        plotpoint(j, disp1 * xratio, disp2 * yratio)
                    End If
                End If
            Next i
        Next j

        mybrush.Color = Main.g_color(0)

        If graph_label = 1 Then
            For j = 0 To lgc - 1
                For i = 0 To lgr - 1
                    ' Repeats the point positions so that each row label sits 3 units right of and
                    ' below its marker.
                    If CStr(Main.g_resgraphdata(i + 1, 2 * j + 1)) <> "" And CStr(Main.g_resgraphdata(i + 1, 2 * j + 2)) <> "" Then
                        disp1 = 100 + ((Main.g_resgraphdata(i + 1, 2 * j + 1) - xfirst(0)) / (axlast(0) - xfirst(0))) * 750
                        disp2 = 900 - ((Main.g_resgraphdata(i + 1, 2 * j + 2) - xfirst(1)) / (axlast(1) - xfirst(1))) * 800
                        mygx = (disp1 + 3.0#) * xratio : mygy = (disp2 + 3.0#) * yratio
                        If Main.SLeft(Main.g_resgraphdata(i + 1, 0), 1) <> "#" Then
                            gimage.DrawString(Main.g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy)
                        End If
                    End If
                Next i
            Next j
        End If

        ReDim exptext(0)

        If graph_nfunc > 0 Then
            nfunc = graph_nfunc
            ReDim exptext(nfunc - 1)
            For i = 0 To nfunc - 1
                lltext = graph_sfunc(i)
                ' With graph_invPorland = 1 the expression is used as typed. Otherwise spaces are
                ' stripped, the text is uppercased and set_expr converts it, with a leading space
                ' added.
                If graph_invPorland = 1 Then
                    exptext(i) = lltext
                Else
                    lltext = DelSpace(lltext)
                    lltext = UCase(lltext)
                    exptext(i) = " " & set_expr(lltext)
                End If
            Next i
        End If


        mypen.Color = Main.g_color(0)
        ' nfunc stays 0 unless graph_nfunc is positive, so no curves are drawn otherwise.
        If nfunc > 0 Then
            ' Each curve is sampled at lgr + 1 evenly spaced x values across the axis. For
            ' example, a range 0..8 with 10 rows gives a step of 0.8 and 10 segments.
            F = (axlast(0) - xfirst(0)) / lgr
            sign = " X "
            For j = 0 To nfunc - 1
                If divcolor = 1 Then
                    mypen.Color = Main.gr_color(j Mod 16)
                Else
                    mypen.Color = Main.g_color(0)
                End If
                lltext = exptext(j)
                varxi = xfirst(0)
                ' Every " X " token in the expression text is replaced by the current x value
                ' padded with spaces, and valexp evaluates the result.
                varxy = change_string(lltext, sign, " " + Format(varxi, "") + " ")
                varyi = valexp(0, varxy)
                For i = 1 To lgr
                    varx = xfirst(0) + F * i
                    varxy = change_string(lltext, sign, " " + Format(varx, "") + " ")
                    vary = valexp(0, varxy)

                    disp1 = 100.0# + ((varxi - xfirst(0)) / (axlast(0) - xfirst(0))) * 750.0#
                    disp2 = 900.0# - ((varyi - xfirst(1)) / (axlast(1) - xfirst(1))) * 800.0#
                    varxj = 100.0# + ((varx - xfirst(0)) / (axlast(0) - xfirst(0))) * 750.0#
                    varyj = 900.0# - ((vary - xfirst(1)) / (axlast(1) - xfirst(1))) * 800.0#
                    ' A segment is drawn only when both ends fall inside the box, with the start x
                    ' limited to 850 and the end x to 900. Segments that leave the box are dropped
                    ' whole, not clipped.
                    If disp1 >= 100.0# And disp1 <= 850.0# And disp2 >= 100.0# And disp2 <= 900.0# Then
                        If varxj >= 100.0# And varxj <= 900.0# And varyj >= 100.0# And varyj <= 900.0# Then
                            mygx1 = disp1 * xratio : mygy1 = disp2 * yratio : mygx2 = varxj * xratio : mygy2 = varyj * yratio
                            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        End If
                    End If
                    ' The end of this segment becomes the start of the next one.
                    varxi = varx : varyi = vary
                Next i
            Next j
        End If

        If graph_notes = 1 Then
            gexpx = 800.0# : gexpy = 100.0#
            For i = 0 To lgc - 1
                ' The legend starts at layout (820, 100). Its spacing is 50 * 350 /
                ' pctGraph.Height per entry, so a picture box 700 high gives 25-unit steps.
                varxi = gexpx + 20.0# : varyi = gexpy + ((50 * i * 350) / pctGraph.Height)
                mygx = varxi * xratio : mygy = varyi * yratio
                mybrush.Color = Main.gr_color(i Mod 16) : mypen.Color = Main.gr_color(i Mod 16)
                plotpoint(i, mygx, mygy) '散布図描画ライン
                mygx = (gexpx + 35.0#) * xratio : mygy = ((gexpy + ((50 * i * 350) / pctGraph.Height)) * yratio) - (myfont.Height / 2)
                ' The entry text is the header of the pair's y column, drawn with mysbrush.
                gimage.DrawString(CStr(Main.g_resgraphdata(0, (2 * i + 1) + 1)), myfont, mysbrush, mygx, mygy)
            Next i
        End If

        If graph_comment <> "" Then
            mybrush.Color = Main.g_color(0)
            varxi = 500.0# : varyi = 950.0#
            Dim cm_szX As Single = gtextwidth(graph_comment, myfont.Size) / 2
            mygx = varxi * xratio - cm_szX : mygy = varyi * yratio
            gimage.DrawString(graph_comment, myfont, mybrush, mygx, mygy)
            ' The comment is cleared once drawn, so it appears only on this draw.
            graph_comment = ""
        End If
        Return 0
' Reached only through On Error. The method returns 1 and leaves the message for the caller to
' show.
err_exit:
        disp_scatfunc = 1 'error
        Main.g_message = "散布図の描画に問題があります。(disp_scatfunc)"
    End Function

    ''' <summary>
    ''' Draws columns 1..nd against the numeric x in column 0. The x axis runs nid..nlgid with tick
    ''' step typedisp from graph_double. The y axis is automatic, explicit, or taken from the gs
    ''' arrays. Returns 0, or 1 through err_exit on any runtime error.
    ''' </summary>
    Private Function disp_scatfunc2() As Integer
        'レイアウト固まり
        Dim i, j, z As Integer
        Dim ix, iy, jx, jy, ixi, iyi, ixj, iyj As Single

        Dim lgr As Integer

        Dim vx, vy As Double
        Dim yval1, yval2 As Object
        Dim vxi, vyi, vxj, vyj As Double
        Dim tgc, nd, nlgd, nn, ln As Integer
        Dim nid, nlgid, typedisp As Double
        Dim xfirst, xlast, xdivm, ydivm As Double
        Dim ydiv2 As Double
        Dim yminv, ymaxv As Double
        Dim xayfirst, xaylast As Double
        Dim ndiv2 As Integer
        Dim fvalue As Double
        Dim fevalue As Double
        Dim x2, x1 As Double
        Dim y1, y2, dx1, dx2, disp1 As Double
        Dim mystr As String

        '区間方法に追加

        Dim disp3, disp4 As Double

        On Error GoTo err_exit

        tgc = graph_integer(0) '表示するデータ列数
        nid = graph_double(0) '表示する最小値
        nlgid = graph_double(2) '表示する最大値
        typedisp = graph_double(4) '目盛り間隔

        nd = graph_integer(1)
        ' Columns after the first nd are drawn as unconnected markers.
        nlgd = Main.g_resgraphcol - nd
        lgr = Main.g_resgraphrow '行数


        ' ymaxv collects the maximum and yminv the minimum over all data columns, so set_yaxis
        ' is given the minimum, then the maximum.
        ymaxv = -9.99999999E+99 : yminv = 9.99999999E+99

        'Y軸の最大最小を求める
        For j = 0 To Main.g_resgraphcol - 1
            For i = 0 To Main.g_resgraphrow - 1
                If CStr(Main.g_resgraphdata(i + 1, j + 1)) <> "" Then
                    If ymaxv < Main.g_resgraphdata(i + 1, j + 1) Then ymaxv = CDbl(Main.g_resgraphdata(i + 1, j + 1))
                    If yminv > Main.g_resgraphdata(i + 1, j + 1) Then yminv = CDbl(Main.g_resgraphdata(i + 1, j + 1))
                End If
            Next i
        Next j

        'Y軸の目盛りを設定
        If gs_axismode = 0 Then
            ' When graph_double(1) holds the sentinel, the range comes from set_yaxis, where a
            ' result of 1 aborts, and a non-sentinel graph_double(5) still replaces the tick step.
            ' Otherwise graph_double(1), (3) and (5) give the first value, last value and step.
            If graph_double(1) = -9.99999999E+99 Then
                z = set_yaxis(yminv, ymaxv) '範囲･目盛の自動決定
                If z = 1 Then GoTo err_exit
                If graph_double(5) <> -9.99999999E+99 Then ydiv = graph_double(5)
            Else
                yfirst = graph_double(1) : ylast = graph_double(3)
                ' ynd is the rounded tick count. For example, 0..10 with step 2.5 gives 4.
                ydiv = graph_double(5) : ynd = CInt((ylast - yfirst) / ydiv)
            End If
        ElseIf gs_axismode = 1 Then
            yfirst = gs_first(1) : ylast = gs_last(1) : ydiv = gs_width(1) : ynd = CInt((ylast - yfirst) / ydiv)
            ' gs_axismode is reset to 0, so the gs override applies to this draw only.
            gs_axismode = 0
        End If


        If graph_notes = 0 Then
            ' The right edge of the plot moves from 900 to 800 when a legend is shown, to leave
            ' room for it.
            x2 = 900
        Else
            x2 = 800
        End If

        mypen.Width = 1.0#

        ' x1 is the screen x of the y axis. It sits at the left edge unless the x range strictly
        ' straddles zero, within the tolerance g_err0.
        If nid >= -g_err0 Or nlgid <= g_err0 Then
            x1 = 100.0#
        Else
            x1 = 100.0# + ((0 - nid) / (nlgid - nid)) * (x2 - 100.0#)
        End If


        ' y1 is the screen y of the x axis. It sits at the bottom unless the y range straddles
        ' zero.
        If yfirst >= -g_err0 Or ylast <= g_err0 Then
            y1 = 900.0#
        Else
            y1 = 900.0# - ((0 - yfirst) / (ylast - yfirst)) * 800.0#
        End If

        mypen.Color = Main.g_color(0)

        ' The 0.00001 keeps a quotient that falls just short of a whole number from rounding down.
        ' For example, 0..1 with step 0.1 gives 10 divisions and 11 ticks.
        ndiv2 = CInt((nlgid - nid + 0.00001) / typedisp)

        For i = 0 To ndiv2
            vx = nid + typedisp * i
            disp1 = 100.0# + ((vx - nid) * (x2 - 100.0#)) / (nlgid - nid)

            If graph_subaxis = 1 Then
                mypen.Color = System.Drawing.Color.LightGray
                mygx1 = disp1 * xratio
                mygy1 = 50 * yratio
                mygx2 = disp1 * xratio
                mygy2 = 950.0# * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            End If

            mypen.Color = Main.g_color(0)
            mygx1 = disp1 * xratio
            mygy1 = y1 * yratio
            mygx2 = disp1 * xratio
            mygy2 = (y1 + 10.0#) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            ' The label at zero, and any label at the y-axis crossing, is shifted 10 units right
            ' so it clears the axis. Other labels are centered under their tick.
            If vx >= -g_err0 And vx <= g_err0 Then
                mygx = (disp1 + 10.0#) * xratio
            ElseIf x1 <= (disp1 + g_err0) And x1 >= (disp1 - g_err0) Then
                mygx = (disp1 + 10.0#) * xratio
            Else
                If graph_integer(2) = 1 Then
                    mygx = (disp1 * xratio) - gtextwidth(rep_piexp(vx), myfont.Size) / 2
                Else
                    mygx = (disp1 * xratio) - gtextwidth(Format(vx, repdecimal(vx)), myfont.Size) / 2
                End If
            End If
            mygy = (y1 + 15.0#) * yratio
            If graph_integer(2) = 1 Then
                gimage.DrawString(rep_piexp(vx), myfont, mysbrush, mygx, mygy)
            Else
                gimage.DrawString(Format(vx, repdecimal(vx)), myfont, mysbrush, mygx, mygy)
            End If

        Next i

        'Y軸
        mystr = repdecimal(ydiv)
        ' g_err0 lets the last tick survive floating rounding in the repeated additions. The loop
        ' needs a positive ydiv.
        For vy = yfirst To ylast + g_err0 Step ydiv
            vyi = 900.0# - ((vy - yfirst) * (800.0#)) / (ylast - yfirst)
            '目盛線の表示
            If graph_subaxis = 1 Then
                mypen.Color = System.Drawing.Color.LightGray
                mygx1 = 50.0# * xratio
                mygy1 = vyi * yratio
                mygx2 = (50.0# + x2) * xratio
                mygy2 = vyi * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            End If

            mypen.Color = Main.g_color(0)
            mygx1 = x1 * xratio
            mygy1 = vyi * yratio
            mygx2 = (x1 - 10.0#) * xratio
            mygy2 = vyi * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            mygx = ((x1 - 22.0#) * xratio) - gtextwidth(Format(vy, repdecimal(vy)), myfont.Size)
            mygy = (vyi * yratio) - (myfont.Height / 2)

            ' No label is drawn at zero or on the x axis, so these labels do not collide with the
            ' x-axis labels.
            If vy >= -g_err0 And vy <= g_err0 Then
            ElseIf y1 <= (vyi + g_err0) And y1 >= (vyi - g_err0) Then
            Else
                gimage.DrawString(Format(vy, repdecimal(vy)), myfont, mysbrush, mygx, mygy)
            End If

        Next vy

        mypen.Color = Main.g_color(0)
        mygx1 = 50.0# * xratio
        mygy1 = y1 * yratio
        mygx2 = (50.0# + x2) * xratio
        mygy2 = y1 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) 'x軸
        mygx1 = x1 * xratio
        mygy1 = 50 * yratio
        mygx2 = x1 * xratio
        mygy2 = 950.0# * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) 'y軸

        For z = 0 To nd - 1
            mypen.Color = Main.gr_color(z Mod 16)

            ' Joins each row to the next one. A blank cell at either end leaves a gap in the line.
            For i = 1 To lgr - 1
                ' Column 0 is converted with CDbl, so a non-numeric x ends the method at err_exit.
                vxi = CDbl(Main.g_resgraphdata(i, 0))
                vxj = CDbl(Main.g_resgraphdata(i + 1, 0))
                yval1 = Main.g_resgraphdata(i, z + 1)
                yval2 = Main.g_resgraphdata(i + 1, z + 1)
                If CStr(yval1) <> "" And CStr(yval2) <> "" Then
                    dx1 = 100.0# + ((vxi - nid) * (x2 - 100.0#)) / (nlgid - nid)
                    dx2 = 100.0# + ((vxj - nid) * (x2 - 100.0#)) / (nlgid - nid)
                    vyi = 900 - ((yval1 - yfirst) / (ylast - yfirst)) * 800
                    vyj = 900 - ((yval2 - yfirst) / (ylast - yfirst)) * 800
                    mygx1 = dx1 * xratio
                    mygy1 = vyi * yratio
                    mygx2 = dx2 * xratio
                    mygy2 = vyj * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If

            Next i

        Next z
        mypen.Color = Main.g_color(0)
        'ラベル
        For z = 0 To nlgd - 1
            ' Every marker column uses color g_color(0) and marker style 0.
            mypen.Color = Main.g_color(0) : mybrush.Color = Main.g_color(0)
            For i = 0 To lgr - 1
                vxi = CDbl(Main.g_resgraphdata(i + 1, 0))
                yval1 = Main.g_resgraphdata(i + 1, nd + z + 1)
                If CStr(yval1) <> "" Then
                    dx1 = 100.0# + ((vxi - nid) * (x2 - 100.0#)) / (nlgid - nid)
                    vyi = 900 - ((yval1 - yfirst) / (ylast - yfirst)) * 800
                    plotpoint(0, dx1 * xratio, vyi * yratio)
                End If
            Next i
        Next z


        ' plotpointの共有回避
        If graph_notes = 1 And divcolor > 0 Then

            ' Legend entries are drawn only for line columns. Each one is an 85-unit line sample
            ' at 800..885 with the header text at 895, spaced by the same height-based step as in
            ' disp_scatfunc. The entries reuse x1, y1 and x2, which are no longer needed once the
            ' axes are drawn.
            For z = 0 To nd - 1

                mypen.Width = 1.0#
                mypen.Color = Main.gr_color(z Mod 16)

                mybrush.Color = Main.gr_color(z Mod 16)
                x1 = 800.0#
                y1 = 150.0# + ((50 * z * 350) / pctGraph.Height)
                x2 = 800.0# + 85.0#
                y2 = y1
                mygx1 = x1 * xratio
                mygy1 = y1 * yratio
                mygx2 = x2 * xratio
                mygy2 = y1 * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                mygx = (895) * xratio
                mygy = ((150.0# + ((50 * z * 350) / pctGraph.Height)) * yratio) - (myfont.Height / 2)

                gimage.DrawString(CStr(Main.g_resgraphdata(0, z + 1)), myfont, mysbrush, mygx, mygy)
            Next z
            mypen.Width = 1.0#
        End If

        mypen.Color = Main.g_color(0)

        Return 0

' Reached only through On Error. The method returns 1 and leaves the message in Main.g_message.
err_exit:
        disp_scatfunc2 = 1 'error
        Main.g_message = "散布図の描画に問題があります。(disp_scatfunc2)"

    End Function
End Class
