' Draws every visible series as a stacked line graph onto gimage in logical units scaled to pixels
' by xratio and yratio. Each series gets a value scale from zymin/zymax and is drawn inside its
' own band (gxminp..gxmaxp, gyminp..gymaxp), shifted by phase(i), over records startno to stopno.
' The graph units of each point are stored in gxdata/gydata, then frames, ticks, labels, cursors,
' the Q-point readout, phase labels and notes are drawn over the data. The routine returns 0 on
' success, or 1 with g_message set when any runtime error occurs.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class frmMGraph
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------
    '   mode: graph mode select（disp_line, disp_histgram, disp_bar, disp_pie, disp_scattering, disp_slope）
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    '   Graphics work Var （Line_and_Point Graphicのグラフィックスツール設定）
    '   Graphics parameter （Line_and_Point Graphic設定パラメータ）
    '------------------------------------------------------------------------------------

    '**************************************
    '   multi variables line backgraph
    '**************************************
    Private Function disp_line() As Integer
        ' Any runtime error, such as an index past the end of xdata or ydata, jumps to err_disp;
        ' whatever was already drawn stays on gimage, and pen and brush colours are not reset on
        ' that path.
        On Error GoTo err_disp
        '----------------------------------------------------
        '   Variable
        '----------------------------------------------------
        Dim myformat As New System.Drawing.StringFormat
        Dim i, kk As Integer
        Dim nn As Integer

        Dim x, xx, y, yy2, gtmp, gtmp2 As Double
        Dim str1 As String
        Dim ydivision As Integer
        Dim zymax2(), zymin2() As Double
        Dim ky, kx As Single
        Dim data_base As Integer
        Dim v_start, v_stop, c_stop As Integer
        Dim gyminz, gymaxz As Double
        Dim c_gyminp(), c_gymaxp() As Double

        ''************************************************************************************
        ''Graph disp routine for single graph design 2000/3/8
        ''************************************************************************************

        If (rdbData1.Checked = True) Then data_base = 0 Else data_base = 1


        ' Both factors compare the initial graph size with the current picture box, so tick
        ' lengths and label gaps in logical units grow as the box shrinks. ky comes from widths,
        ' damped by the 0.7 power, and sets horizontal offsets; kx comes from heights and sets
        ' vertical ones. A box half its initial width gives ky = 2^0.7, about 1.62.
        ky = (InitGWidth / pctGraph.Width) ^ 0.7
        kx = InitGHeight / pctGraph.Height

        mybrush.Color = Color.White
        ' Filling the whole 1000 by 1000 logical area in white means every call redraws from
        ' scratch.
        gimage.FillRectangle(mybrush, 0, 0, 1000 * xratio, 1000 * yratio)

        'データ数
        If data_base = 0 Then
            ' With the first data set, the record count sizes gxdata, and one less than the
            ' variable count is used as the number of series; the other data set uses gf_nrow and
            ' gf_ncol in the same roles.
            v_start = gs_recnumber(0)
            v_stop = (gs_varnumber - 1)
        Else
            v_start = gf_nrow
            v_stop = (gf_ncol - 1)
        End If

        ' ReDim without Preserve clears both arrays on every call. The point loop writes index
        ' stopno, so stopno must be below v_start.
        ReDim gxdata(v_start - 1)
        ReDim gydata(v_start - 1, v_stop - 1)

        c_stop = v_stop
        ydivision = 4

        'x軸用Max/Min
        gyminz = aymin - (aymax - aymin) * 0.1
        gymaxz = aymax + (aymax - aymin) * 0.1

        'ｙ軸用Max/Min
        ReDim c_gyminp(v_stop - 1), c_gymaxp(v_stop - 1)
        ReDim zymin2(v_stop - 1), zymax2(v_stop - 1)

        ' Each series keeps its own scale. zymin 0 and zymax 10 give c_gyminp 0 and c_gymaxp 10,
        ' and the padded pair -1 and 11.
        For i = 0 To v_stop - 1
            c_gyminp(i) = zymin(i)
            c_gymaxp(i) = zymax(i)
            ' A scale with no span, such as that of a constant series, is opened by 1 each way, so
            ' the values run through the middle of the band.
            If c_gymaxp(i) = c_gyminp(i) Then
                c_gyminp(i) = c_gyminp(i) - 1
                c_gymaxp(i) = c_gymaxp(i) + 1
            End If
            zymin2(i) = c_gyminp(i) - (c_gymaxp(i) - c_gyminp(i)) * 0.1
            zymax2(i) = c_gymaxp(i) + (c_gymaxp(i) - c_gyminp(i)) * 0.1
        Next i

        ' The grid is drawn first so that lines and points paint over it. There is one set per
        ' visible series, inside that series' band only.
        For i = 0 To c_stop - 1

            'x軸の補助目盛線
            If (graph_subaxis = 1) Then
                If vlist(i) = 1 Then
                    mypen.Width = 1
                    mypen.Color = g_color(8)

                    For kk = 0 To ydivision 'y軸の補助線 横線
                        y = c_gyminp(i) + kk * (c_gymaxp(i) - c_gyminp(i)) / ydivision
                        ' This uses the same band mapping as the data. With a scale of 0 to 10 in
                        ' a band of 100 to 200, kk = 0 lands at 190 and kk = 4 at 110, so the five
                        ' lines cover only the middle 80% of the band.
                        gtmp = gymaxp(i) - (gymaxp(i) - gyminp(i)) * 0.1 - (y - c_gyminp(i)) / (c_gymaxp(i) - c_gyminp(i)) * (gymaxp(i) - gyminp(i)) * 0.8
                        mygx1 = gxminp(i) * xratio : mygy1 = gtmp * yratio
                        mygx2 = gxmaxp(i) * xratio : mygy2 = gtmp * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    Next kk

                    For kk = 0 To 10 'x軸の補助線 縦線
                        x = gxminp(i) + kk * (gxmaxp(i) - gxminp(i)) / 10
                        mygx1 = x * xratio : mygx2 = x * xratio
                        mygy1 = gyminp(i) * yratio : mygy2 = gymaxp(i) * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    Next kk

                    mypen.Width = 1
                    mypen.Color = g_color(0)
                End If
            End If

        Next i


        ' These are declared Object so that comparisons with the missing marker and clamping run
        ' late-bound under Option Strict Off.
        Dim t1, t2 As Object
        Dim v1, v2 As Object

        '--------
        ' data
        '--------
        For i = 0 To v_stop - 1
            ' gselect is 1-based, so gselect = 3 thickens series index 2. Zero selects none, and
            ' every series is then drawn at width 1.
            If (gselect = i + 1) Then
                mypen.Width = 3
            Else
                mypen.Width = 1
            End If
            ' Colours repeat every 16 series, so series 0 and 16 share a colour.
            mypen.Color = gr_color(i Mod 16)
            mybrush.Color = gr_color(i Mod 16)

            If (vlist(i) = 1) Then

                ' This loop draws stopno - startno segments, each joining record kk to kk + 1.
                ' xdata holds a fraction of the band width, so t1 = 0.5 lands mid-band. phase(i)
                ' pairs xdata(kk) with ydata(kk + phase(i)), so ydata must reach stopno +
                ' phase(i).
                For kk = startno To stopno - 1
                    t1 = xdata(kk)
                    t2 = xdata(kk + 1)
                    v1 = ydata(kk + phase(i), i)
                    ' Values outside the scale are pinned to its edge, so they draw along the band
                    ' margin instead of leaving it. The -9.99999999E+99 marker is left unchanged,
                    ' so the tests below can still recognise it.
                    If v1 > c_gymaxp(i) And v1 <> -9.99999999E+99 Then v1 = c_gymaxp(i)
                    If v1 < c_gyminp(i) And v1 <> -9.99999999E+99 Then v1 = c_gyminp(i)

                    v2 = ydata(kk + 1 + phase(i), i)
                    If v2 > c_gymaxp(i) And v2 <> -9.99999999E+99 Then v2 = c_gymaxp(i)
                    If v2 < c_gyminp(i) And v2 <> -9.99999999E+99 Then v2 = c_gyminp(i)

                    ' If either end carries the marker, no segment is drawn, which leaves a gap in
                    ' the line.
                    If v1 <> -9.99999999E+99 And v2 <> -9.99999999E+99 Then
                        x = gxminp(i) + t1 * (gxmaxp(i) - gxminp(i))
                        xx = gxminp(i) + t2 * (gxmaxp(i) - gxminp(i))
                        ' A value is mapped into the middle 80% of its band, leaving a 10% margin
                        ' above and below. Screen y grows downward, so the scale minimum sits
                        ' lowest. Example: band 100 to 200 with a scale of 0 to 10 puts 5 at 200 -
                        ' 10 - 0.5 * 80 = 150.
                        y = gymaxp(i) - (gymaxp(i) - gyminp(i)) * 0.1 - (v1 - c_gyminp(i)) / (c_gymaxp(i) - c_gyminp(i)) * (gymaxp(i) - gyminp(i)) * 0.8
                        yy2 = gymaxp(i) - (gymaxp(i) - gyminp(i)) * 0.1 - (v2 - c_gyminp(i)) / (c_gymaxp(i) - c_gyminp(i)) * (gymaxp(i) - gyminp(i)) * 0.8
                        mygx1 = x * xratio : mygy1 = y * yratio
                        mygx2 = xx * xratio : mygy2 = yy2 * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    End If
                Next kk

                '--------
                'Point
                '--------
                For kk = startno To stopno
                    t1 = xdata(kk)
                    v1 = ydata(kk + phase(i), i)
                    If v1 > c_gymaxp(i) And v1 <> -9.99999999E+99 Then v1 = c_gymaxp(i)
                    If v1 < c_gyminp(i) And v1 <> -9.99999999E+99 Then v1 = c_gyminp(i)

                    x = gxminp(i) + t1 * (gxmaxp(i) - gxminp(i))
                    ' gxdata and gydata hold logical units, not pixels. A record carrying the
                    ' marker stores y = 0.
                    gxdata(kk) = x
                    If v1 <> -9.99999999E+99 Then
                        y = gymaxp(i) - (gymaxp(i) - gyminp(i)) * 0.1 - (v1 - c_gyminp(i)) / (c_gymaxp(i) - c_gyminp(i)) * (gymaxp(i) - gyminp(i)) * 0.8
                        gydata(kk, i) = y
                    Else
                        y = 0
                        gydata(kk, i) = y
                    End If

                    If graph_point = 1 And v1 <> -9.99999999E+99 Then
                        If v1 <> -9.99999999E+99 Then
                            mygx1 = x * xratio : mygy1 = y * yratio
                            plotpoint(i, mygx1, mygy1)
                        End If
                    End If


                    '欠測符号
                    If (v1 = -9.99999999E+99 And missing = 1) Then
                        Dim mbuff As Color : mbuff = mypen.Color
                        mypen.Color = Color.Red
                        plotpoint(0, x * xratio, (gymaxp(i) - (gymaxp(i) - gyminp(i)) * 0.1) * yratio)
                        mypen.Color = mbuff
                    End If
                Next kk

            End If
        Next i


        mypen.Width = 1
        mypen.Color = Color.Black

        '----------------------------------
        'Base x/y line & x/y axis
        '----------------------------------
        mygx1 = gxmin * xratio : mygx2 = gxmax * xratio
        mygy1 = gymin * yratio : mygy2 = gymax * yratio
        gimage.DrawRectangle(mypen, mygx1, mygy1, mygx2 - mygx1, mygy2 - mygy1)

        For i = 0 To c_stop - 1
            If (vlist(i) = 1) Then

                mypen.Width = 1
                mypen.Color = Color.Gray
                mygx1 = gxminp(i) * xratio : mygx2 = gxmaxp(i) * xratio
                mygy1 = gyminp(i) * yratio : mygy2 = gymaxp(i) * yratio
                ' mygy1 and mygy2 keep the band top and bottom from this step, and the handle
                ' block below reuses them.
                gimage.DrawRectangle(mypen, mygx1, mygy1, mygx2 - mygx1, mygy2 - mygy1)


                '--------
                'Handle
                '--------
                If (disphandle = 1) Then
                    mybrush.Color = gr_color(i Mod 16)
                    x = gxminp(i) + (gxmaxp(i) - gxminp(i)) * hhandle(i) 'Center
                    xx = gxminp(i) + (gxmaxp(i) - gxminp(i)) * hhandle(i)
                    mygx1 = x * xratio : mygx2 = xx * xratio
                    plothandle(2, mygx1, mygy1)
                    plothandle(2, mygx2, mygy2)
                    mygx1 = gxminp(i) * xratio : mygx2 = gxmaxp(i) * xratio
                    y = gyminp(i) + (gymaxp(i) - gyminp(i)) * vhandle(i)
                    mygy1 = y * yratio
                    plothandle(1, mygx1, mygy1)
                    plothandle(1, mygx2, mygy1)
                End If

                'Draw xminp目盛
                mypen.Width = 1
                mysbrush.Color = Color.Black
                mypen.Color = Color.Black
                y = gymaxp(i)
                ' Eleven ticks at tenths of the band width hang down from the band bottom, each 10
                ' * kx logical units long.
                For kk = 0 To 10
                    x = gxminp(i) + kk * (gxmaxp(i) - gxminp(i)) / 10
                    mygx1 = x * xratio : mygy1 = y * yratio
                    mygx2 = x * xratio : mygy2 = (y + 10 * kx) * yratio
                    ' kk indexes xdata directly from 0 to 10. With fewer than eleven records the
                    ' ticks past the last one are drawn without the check.
                    If (kk > UBound(xdata) OrElse xdata(kk) <> -9.99999999E+99) Then
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    End If
                Next kk

                'Draw xmin目盛、FORMAT表示
                For kk = 0 To ydivision
                    mysbrush.Color = gr_color(i Mod 16)
                    mypen.Color = gr_color(i Mod 16)

                    y = c_gyminp(i) + kk * (c_gymaxp(i) - c_gyminp(i)) / ydivision
                    gtmp = gymaxp(i) - (gymaxp(i) - gyminp(i)) * 0.1 - (y - c_gyminp(i)) / (c_gymaxp(i) - c_gyminp(i)) * (gymaxp(i) - gyminp(i)) * 0.8
                    mygx1 = gxmin * xratio : mygy1 = gtmp * yratio
                    mygx2 = (gxmin - 10 * ky) * xratio : mygy2 = gtmp * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    mysbrush.Color = gr_color(i Mod 16)
                    mypen.Color = gr_color(i Mod 16)
                    ' position(i) = 0 centres the text on the tick. position(i) = 1 moves it half
                    ' a font height down, so its top sits on the tick.
                    mygy = gtmp * yratio + myfont.Height / 2 * (-1 + position(i))
                    mygx = (gxmin - 20 * ky) * xratio - gtextwidth(Format(y, "0.00"), myfont.Size)
                    ' The ticks are drawn for every visible series, but while a series is selected
                    ' only its numbers are printed.
                    If (gselect = 0 Or (gselect > 0 And i = gselect - 1)) Then
                        gimage.DrawString(Format(y, "0.00"), myfont, mysbrush, mygx, mygy)
                    End If
                Next kk
            End If
        Next i


        'Draw xmax目盛
        y = gymax
        mypen.Color = Color.Black
        mysbrush.Color = Color.Black
        ' Only kk = 0, 5 and 10 are labelled, giving the start, middle and end of the time span.
        ' With tdata(startno) = 2 and tdata(stopno) = 4 the labels are 2.000, 3.000 and 4.000.
        For kk = 0 To 10 Step 5
            If (kk > UBound(xdata) OrElse xdata(kk) <> -9.99999999E+99) Then
                str1 = Format(((tdata(stopno) - tdata(startno)) * kk / 10 + tdata(startno)), "0.000")
                x = gxmin + kk * (gxmax - gxmin) / 10
                mygx1 = x * xratio : mygy1 = y * yratio
                mygx2 = x * xratio : mygy2 = (y + 10 * kx) * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                mygx = x * xratio - gtextwidth(str1, myfont.Size) / 2
                mygy = (y + 20 * kx) * yratio
                gimage.DrawString(str1, myfont, mysbrush, mygx, mygy)
            End If
        Next kk

        '--------
        'Draw v-handle
        '--------
        If (vdisp = 1) Then
            mypen.Width = 1 'Draw V handle1
            mypen.Color = Color.Red
            mybrush.Color = Color.Red
            mysbrush.Color = Color.Red
            If (vpointA >= startno And vpointA <= stopno) Then
                x = gxmin + xdata(vpointA) * (gxmax - gxmin)
                mygx1 = x * xratio : mygy1 = gymin * yratio
                mygy2 = gymax * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx1, mygy2)
                plothandle(0, mygx1, mygy2)
                plothandle(3, mygx1, mygy1)
                mygx1 = mygx1 - gtextwidth("A", myfont.Size) / 2
                mygy1 = mygy1 - myfont.Height - 3
                gimage.DrawString("A", myfont, mysbrush, mygx1, mygy1)
            End If
            If (vpointB >= startno And vpointB <= stopno) Then
                x = gxmin + xdata(vpointB) * (gxmax - gxmin)
                mygx1 = x * xratio : mygy1 = gymin * yratio
                mygy2 = gymax * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx1, mygy2)
                plothandle(0, mygx1, mygy2)
                plothandle(4, mygx1, mygy1)
                mygx1 = mygx1 - gtextwidth("B", myfont.Size) / 2
                mygy1 = mygy1 - myfont.Height - 3
                gimage.DrawString("B", myfont, mysbrush, mygx1, mygy1)
            End If
            mypen.Color = Color.Black : mybrush.Color = Color.Black
            mysbrush.Color = Color.Black
        End If

        '--------
        'Draw h-handle
        '--------
        If (hdisp = 1) Then
            mypen.Width = 1
            mypen.Color = Color.Red
            mybrush.Color = Color.Red
            mysbrush.Color = Color.Red
            mygy1 = ghcurA * yratio
            mygx1 = gxmin * xratio : mygx2 = gxmax * xratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy1)
            plothandle(0, mygx1, mygy1)
            plothandle(6, mygx2, mygy1)
            mygx2 = gxmax * xratio + 6
            mygy1 = mygy1 - myfont.Height / 2
            gimage.DrawString("A", myfont, mysbrush, mygx2, mygy1)

            mygy2 = ghcurB * yratio
            mygx1 = gxmin * xratio : mygx2 = gxmax * xratio
            gimage.DrawLine(mypen, mygx1, mygy2, mygx2, mygy2)
            plothandle(0, mygx1, mygy2)
            plothandle(5, mygx2, mygy2)
            mygx2 = gxmax * xratio + 6
            mygy2 = mygy2 - myfont.Height / 2
            gimage.DrawString("B", myfont, mysbrush, mygx2, mygy2)
            mypen.Color = Color.Black : mybrush.Color = Color.Black
            mysbrush.Color = Color.Black
        End If

        '----------------------
        '   Draw Q-point value
        '----------------------
        If (qdisp = 1) Then
            mypen.Width = 1 'Draw Q-point V1 handle
            mypen.Color = Color.Red
            mybrush.Color = Color.Red
            mysbrush.Color = Color.Red
            If (qpoint >= startno And qpoint <= stopno) Then
                x = gxmin + xdata(qpoint) * (gxmax - gxmin)
                mygx1 = x * xratio : mygy1 = gymin * yratio
                mygy2 = gymax * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx1, mygy2)
                plothandle(0, mygx1, mygy2)
                str1 = Format(tdata(qpoint), "0.00000") & "(" & Format(qpoint, "") & ")"
                mygx1 = mygx1 - gtextwidth(str1, myfont.Size) / 2
                mygy1 = mygy1 - myfont.Height - 2
                gimage.DrawString(str1, myfont, mysbrush, mygx1, mygy1)


                ' A series is marked only if it is visible, has no missing marker at the shifted
                ' record, and its band spans the full gxmin..gxmax width, since x was taken from
                ' that full width. The printed number is the raw ydata value, before clamping.
                For i = 0 To v_stop - 1
                    If (vlist(i) = 1 And ydata(qpoint + phase(i), i) <> -9.99999999E+99) Then
                        If gxminp(i) = gxmin And gxmaxp(i) = gxmax Then 'draw only default （ｘ軸/ｙ軸の表示範囲ベースをデフォルトにする）
                            v1 = ydata(qpoint + phase(i), i)
                            If v1 > c_gymaxp(i) And v1 <> -9.99999999E+99 Then v1 = c_gymaxp(i)
                            If v1 < c_gyminp(i) And v1 <> -9.99999999E+99 Then v1 = c_gyminp(i)
                            If v1 <> -9.99999999E+99 Then y = gymaxp(i) - (gymaxp(i) - gyminp(i)) * 0.1 - (v1 - c_gyminp(i)) / (c_gymaxp(i) - c_gyminp(i)) * (gymaxp(i) - gyminp(i)) * 0.8

                            mygx1 = x * xratio : mygy1 = y * yratio
                            mypen.Color = gr_color(i Mod 16)
                            plotpoint(1, mygx1, mygy1)
                            str1 = Format(ydata(qpoint + phase(i), i), "")
                            mygx1 = mygx1 - gtextwidth(str1, myfont.Size) / 2
                            mygy1 = mygy1 + 7
                            mysbrush.Color = gr_color(i Mod 16)
                            gimage.DrawString(str1, myfont, mysbrush, mygx1, mygy1)
                        End If
                    End If
                Next i
            End If
            mypen.Color = Color.Black
            mybrush.Color = Color.Black
            mysbrush.Color = Color.Black
        End If
        '----------------------
        '   phase number
        '----------------------
        If (graph_phase = 1) Then
            ' The label combines the first six characters of the name and the shift, for example
            ' "Temper.(3)", at the top left of the band. Name arrays are 1-based, hence i + 1.
            For i = 0 To v_stop - 1
                If vlist(i) = 1 Then
                    If phase(i) <> 0 Then
                        mysbrush.Color = gr_color(i Mod 16)
                        mygx = gxmin * xratio + 5
                        mygy = gyminp(i) * yratio + myfont.Height * 0.5
                        If (rdbData1.Checked = True) Then
                            str1 = SLeft(gs_varname(i + 1), 6) & ".(" & Format(phase(i), "") & ")"
                        Else
                            str1 = SLeft(gf_name(i + 1), 6) & ".(" & Format(phase(i), "") & ")"
                        End If
                        gimage.DrawString(str1, myfont, mysbrush, mygx, mygy)
                        nn = nn + 1
                    End If
                End If
            Next
        End If

        '----------------------
        '   Notes
        '----------------------
        If (graph_notes = 1) Then
            ' A marker sits on the band's right edge at thandle(i), a fraction of the band height.
            ' vnote = 0 prints the name beside it, while vnote = 1 prints it vertically, centred
            ' on the band middle.
            For i = 0 To v_stop - 1
                If (vlist(i) = 1) Then
                    x = gxmax
                    y = gyminp(i) + (gymaxp(i) - gyminp(i)) * thandle(i)
                    mygx = x * xratio : mygy = y * yratio

                    mybrush.Color = gr_color(i Mod 16)
                    plothandle(0, mygx, mygy)
                    If (vnote = 0) Then
                        x = gxmax + 5 * ky
                        y = gyminp(i) + (gymaxp(i) - gyminp(i)) * thandle(i)
                        mygx = x * xratio + 5
                        mygy = y * yratio - myfont.Height / 2

                        If (rdbData1.Checked = True) Then
                            str1 = gs_varname(i + 1)
                        Else
                            str1 = gf_name(i + 1)
                        End If

                        mysbrush.Color = gr_color(i Mod 16)
                        gimage.DrawString(str1, myfont, mysbrush, mygx, mygy)
                    ElseIf (vnote = 1) Then 'Vertical
                        x = gxmax + 5 * ky
                        y = gyminp(i) + (gymaxp(i) - gyminp(i)) / 2
                        ' Vertical names are staggered in a cycle of four series, each 0.7 font
                        ' heights further right. Series 5 shifts 0.7 heights, and series 4 shifts
                        ' none.
                        mygx = x * xratio + 5 + (myfont.Height * (i Mod 4)) * 0.7
                        mygy = y * yratio

                        If (rdbData1.Checked = True) Then
                            str1 = gs_varname(i + 1)
                        Else
                            str1 = gf_name(i + 1)
                        End If

                        gtmp2 = gtextwidth(str1, myfont.Size)
                        mysbrush.Color = gr_color(i Mod 16)

                        myformat.FormatFlags = StringFormatFlags.DirectionVertical
                        gimage.DrawString(str1, myfont, mysbrush, mygx, mygy - gtmp2 / 2, myformat)
                    End If
                    ' The shift is printed one font height below wherever the name was placed.
                    If (phase(i) <> 0) Then
                        mygy = mygy + myfont.Height
                        str1 = "(" & Format(phase(i), "") & ")"
                        gimage.DrawString(str1, myfont, mysbrush, mygx, mygy)
                        nn = nn + 1
                    End If
                End If
            Next i
        End If
        ' On success the shared pen and brushes are left at width 1 and black. myformat is
        ' disposed on both the success and the error path.
        mypen.Width = 1
        mypen.Color = Color.Black
        mybrush.Color = Color.Black
        mysbrush.Color = Color.Black
        disp_line = 0
        myformat.Dispose()
        Exit Function
err_disp:
        disp_line = 1
        If myformat IsNot Nothing Then myformat.Dispose()
        ' The message names disp_line, so the failing routine can be identified.
        g_message = "グラフの描画に問題があります。(disp_line)"
    End Function

End Class
