' Draws the result table g_resgraphdata as a line graph on the form's gimage surface. It works in
' logical units: the plot spans 100 to 900 vertically and 100 to xlast_n horizontally, and every
' point is scaled to pixels by xratio and yratio. disp_func first scans every data cell for the y
' range, then settles the y axis from set_yaxis, from the stored graph_double settings or from the
' one-shot Stat override. It then paints, in order, optional integral shading, grid and tick marks
' with labels, the two axis lines, the curves and the legend, so later layers sit on top of
' earlier ones. Axis fields, pens, brushes, colours and flags are form-level state shared with the
' rest of the class.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	

	''' <summary>
	''' Returns 0 after a full draw and 1 after any runtime error, with g_message set for the
	''' caller. It reads data rows 1 to g_resgraphrow, with column 0 holding x values and row 0
	''' holding the column captions used by the legend.
	''' </summary>
	Private Function disp_func() As Integer
		' Any failure, including an explicit jump when set_yaxis reports 1, ends in line_err
		' instead of raising to the caller.
		On Error GoTo line_err
		
		Dim i, j As Integer
		' message and d31 hold raw cells, which may be blank strings. With Option Strict Off, the
		' arithmetic on them below is late-bound.
		Dim message As Object
        Dim xd, yd As Double
        Dim xd1, yd1, xd2, yd2 As Double
        Dim gydash As Double
		Dim dash_flag, integf, dash_flag2, integf2 As Integer
		Dim dashx1, dashy1, yd1b, dashx2, dashy2, yd2b As Single
		Dim xdmin, xdmax, ydmin, ydmax As Double
		Dim dummy As Integer
		Dim d31 As Object
		'最小值，最大值の取得
        Dim xstart As Double = graph_double(0)
        ' graph_double layout: 0/2/4 are x start, x last and x tick step. 1/3/5 are the same for y. 6
        ' is the first x tick. -9.99999999E+99 in 1 or 6 means "not set".
        Dim xlast As Double = graph_double(2)
        Dim xfirst As Double
        Dim xdiv As Double = graph_double(4)
        xfirst = graph_double(6)

        ' Number of intervals between consecutive rows, for example 101 rows give 100 segments.
        ' Each loop below pairs row i with row i+1.
        Dim xmax As Integer = g_resgraphrow - 1

		' Sentinel start values, so the first non-blank cell replaces both. If every cell is
		' blank, these sentinels are what reach set_yaxis.
		Dim ymax As Double = -9.99999999E+99
		Dim ymin As Double = System.Math.Abs(-9.99999999E+99)
		For j = 0 To g_resgraphcol - 1
			For i = 0 To g_resgraphrow - 1
                ' The +1 offsets skip row 0 (captions) and column 0 (x values), so only y cells of
                ' every series count toward the range.
                If CStr(g_resgraphdata(i + 1, j + 1)) <> "" Then
                    If ymax < g_resgraphdata(i + 1, j + 1) Then
                        ymax = g_resgraphdata(i + 1, j + 1)
                    End If
                    If ymin > g_resgraphdata(i + 1, j + 1) Then
                        ymin = g_resgraphdata(i + 1, j + 1)
                    End If
                End If
            Next i
		Next j
		' Mode 0 uses the stored settings, or auto-scaling when they are unset. Mode 1 takes the
		' range from the Stat arrays for one draw only.
		If Stat.gs_axismode = 0 Then
			' When no y start is stored, set_yaxis chooses the range from the scanned min and max.
			' This branch does not assign yfirst or ylast itself, so drawing uses whatever those
			' fields hold afterwards.
			If graph_double(1) = -9.99999999E+99 Then
				dummy = set_yaxis(ymin, ymax)
				If dummy = 1 Then
                    GoTo line_err
                End If
                ' A stored y step still overrides the step while the range is auto-chosen.
                If graph_double(5) <> -9.99999999E+99 Then
                    ydiv = graph_double(5)
                End If
            Else
                yfirst = graph_double(1)
                ylast = graph_double(3)
                ydiv = graph_double(5)
                ' ynd is the count of y divisions, for example yfirst -5, ylast 15, ydiv 5 gives
                ' 4.
                ynd = CInt((ylast - yfirst) / ydiv)
            End If
        ElseIf Stat.gs_axismode = 1 Then
            yfirst = Stat.gs_first(1)
            ylast = Stat.gs_last(1)
            ydiv = Stat.gs_width(1)
            ynd = CInt((ylast - yfirst) / ydiv)
            ' Resetting the mode makes the Stat override apply to this call only; the next draw
            ' falls back to mode 0.
            Stat.gs_axismode = 0
        End If
		
		Dim xlast_n As Double
		' With the legend on, the plot's right edge moves from 900 to 790, which leaves room for
		' the legend lines drawn at 850 to 895.
		If graph_notes = 0 Then
			xlast_n = 900
		Else
			xlast_n = 790
		End If
		mypen.Width = 1
		' xaxis
		If xstart >= -g_err0 Or xlast <= g_err0 Then 
            xd1 = 100
        Else
            xd1 = 100 + -xstart / (xlast - xstart) * (xlast_n - 100)
        End If

        '  yaxis
        If yfirst >= -g_err0 Or ylast <= g_err0 Then
            yd1 = 900
        Else
            ' Vertical position of the x axis, at the bottom (900) unless 0 lies inside the y
            ' range. For example, yfirst -5 and ylast 15 give 900 - 5/20*800 = 700.
            yd1 = 900 - (-yfirst) / (ylast - yfirst) * 800
        End If

        ' Ticks start at the stored first tick if one is set, otherwise at the range start.
        If xfirst = -9.99999999E+99 Then
            xd = xstart
        Else
            xd = xfirst
        End If

        ' Integral shading is painted before axes and curves so they stay visible over it. It only
        ' applies with one series (area to y = 0) or two series (area between them).
        If integral = 1 And g_resgraphcol <= 2 Then
            ' Width of one interval. A point's horizontal position comes from its row index, not
            ' from the x value in column 0.
            gydash = (xlast_n - 100) / xmax
            If nofunc <> 1 Then
                ' f(x)の描画
                If g_resgraphcol = 1 Then
                    ' Each range keeps its own pair of flags: the first marks that the start edge
                    ' was captured, the second that the end edge was captured.
                    dash_flag = 0
                    integf = 0
                    dash_flag2 = 0
                    integf2 = 0
                    For i = 1 To xmax
                        xdmin = 100 + (i - 1) * gydash
                        xdmax = 100 + i * gydash
                        ' An interval is shaded only when both of its x ends fall within the first
                        ' integration range, with a 0.000001 tolerance, and both y cells are
                        ' non-blank.
                        If g_resgraphdata(i, 0) >= integmin1 - 0.000001 And g_resgraphdata(i + 1, 0) <= integmax1 + 0.000001 _
                            And CStr(g_resgraphdata(i, 1)) <> "" And CStr(g_resgraphdata(i + 1, 1)) <> "" Then
                            message = g_resgraphdata(i, 1)
                            d31 = g_resgraphdata(i + 1, 1)
                            ' Maps a value to logical y: yfirst lands at 900 and ylast at 100. For
                            ' example, value 5 with yfirst -5 and ylast 15 gives 900 - 10/20*800 =
                            ' 500.
                            ydmin = 900 - (message - yfirst) / (ylast - yfirst) * 800
                            ydmax = 900 - (d31 - yfirst) / (ylast - yfirst) * 800
                            yd1 = 900 - (-yfirst) / (ylast - yfirst) * 800
                            mygx1 = CType(xdmin * xratio, Single)
                            mygy1 = CType(ydmin * yratio, Single)
                            mygx2 = CType(xdmax * xratio, Single)
                            mygy2 = CType(ydmax * yratio, Single)
                            mygy = CType(yd1 * yratio, Single)

                            Dim points(3) As Point
                            points(0) = New Point(CType(mygx1, Integer), CType(mygy1, Integer))
                            points(1) = New Point(CType(mygx2, Integer), CType(mygy2, Integer))
                            points(2) = New Point(CType(mygx2, Integer), CType(mygy, Integer))
                            points(3) = New Point(CType(mygx1, Integer), CType(mygy, Integer))
                            ' The trapezoid between the segment and the zero line takes colour 14
                            ' when the two ends sum to zero or more (area mostly above zero),
                            ' otherwise colour 12.
                            If message + d31 >= 0 Then
                                mybrush.Color = g_color(14)
                                gimage.FillPolygon(mybrush, points, System.Drawing.Drawing2D.FillMode.Winding)
                            Else
                                mybrush.Color = g_color(12)
                                gimage.FillPolygon(mybrush, points, System.Drawing.Drawing2D.FillMode.Winding)
                            End If

                            ' The first shaded interval records its left edge, from the zero line
                            ' to the curve, as the start boundary.
                            If dash_flag = 0 Then
                                dashx1 = mygx1
                                dashy1 = mygy
                                yd1b = mygy1
                                dash_flag = 1
                            End If

                            xd2 = xdmax
                            yd2 = ydmax
                        Else
                            ' The first unshaded interval after a shaded run records the end
                            ' boundary from the pixel values still held from the latest shaded
                            ' computation.
                            If dash_flag = 1 And integf = 0 Then
                                dashx2 = mygx1
                                dashy2 = mygy
                                yd2b = mygy2
                                integf = 1
                            End If
                        End If

                        ' The second integration range repeats the same steps, but it writes the
                        ' same dashx/dashy variables. The two lines drawn after the loop therefore
                        ' show whichever range set them last.
                        If g_resgraphdata(i, 0) >= integmin2 - 0.000001 And g_resgraphdata(i + 1, 0) <= integmax2 + 0.000001 _
                           And CStr(g_resgraphdata(i, 1)) <> "" And CStr(g_resgraphdata(i + 1, 1)) <> "" Then
                            message = g_resgraphdata(i, 1)
                            d31 = g_resgraphdata(i + 1, 1)

                            ydmin = 900 - (message - yfirst) / (ylast - yfirst) * 800
                            ydmax = 900 - (d31 - yfirst) / (ylast - yfirst) * 800
                            yd1 = 900 - (-yfirst) / (ylast - yfirst) * 800
                            mygx1 = CType(xdmin * xratio, Single)
                            mygy1 = CType(ydmin * yratio, Single)
                            mygx2 = CType(xdmax * xratio, Single)
                            mygy2 = CType(ydmax * yratio, Single)
                            mygy = CType(yd1 * yratio, Single)

                            Dim points(3) As Point
                            points(0) = New Point(CType(mygx1, Integer), CType(mygy1, Integer))
                            points(1) = New Point(CType(mygx2, Integer), CType(mygy2, Integer))
                            points(2) = New Point(CType(mygx2, Integer), CType(mygy, Integer))
                            points(3) = New Point(CType(mygx1, Integer), CType(mygy, Integer))
                            If message + d31 >= 0 Then
                                mybrush.Color = g_color(14)
                                gimage.FillPolygon(mybrush, points, System.Drawing.Drawing2D.FillMode.Winding)
                            Else
                                mybrush.Color = g_color(12)
                                gimage.FillPolygon(mybrush, points, System.Drawing.Drawing2D.FillMode.Winding)
                            End If

                            If dash_flag2 = 0 Then
                                dashx1 = mygx1
                                dashy1 = mygy
                                yd1b = mygy1
                                dash_flag2 = 1
                            End If

                            xd2 = xdmax
                            yd2 = ydmax
                        Else
                            If dash_flag2 = 1 And integf2 = 0 Then
                                dashx2 = mygx1
                                dashy2 = mygy
                                yd2b = mygy2
                                integf2 = 1
                            End If
                        End If
                    Next i

                    mypen.Color = g_color(8)
                    ' Draws the two boundary lines of the shaded region in colour 8.
                    gimage.DrawLine(mypen, dashx1, dashy1, dashx1, yd1b) '垂線を書く
                    gimage.DrawLine(mypen, dashx2, dashy2, dashx2, yd2b) '垂線を書く

                ElseIf g_resgraphcol = 2 Then
                    Dim mygy22 As Double
                    For i = 1 To xmax
                        xdmin = 100 + (i - 1) * gydash
                        xdmax = 100 + i * gydash
                        ' For two series, each trapezoid spans curve 1 above and curve 2 below.
                        ' Unlike the one-series case, the x bounds here have no tolerance, and all
                        ' four cells must be non-blank.
                        If g_resgraphdata(i, 0) >= integmin1 And g_resgraphdata(i + 1, 0) <= integmax1 _
                            And CStr(g_resgraphdata(i, 1)) <> "" And CStr(g_resgraphdata(i + 1, 1)) <> "" _
                            And CStr(g_resgraphdata(i, 2)) <> "" And CStr(g_resgraphdata(i + 1, 2)) <> "" Then
                            message = g_resgraphdata(i, 1)
                            d31 = g_resgraphdata(i + 1, 1)
                            Dim message5 As Double = g_resgraphdata(i, 2)
                            Dim d31_5 As Double = g_resgraphdata(i + 1, 2)
                            ydmin = 900 - (message - yfirst) / (ylast - yfirst) * 800
                            ydmax = 900 - (d31 - yfirst) / (ylast - yfirst) * 800
                            Dim ydmin5 As Double = 900 - (message5 - yfirst) / (ylast - yfirst) * 800
                            Dim ydmax5 As Double = 900 - (d31_5 - yfirst) / (ylast - yfirst) * 800
                            mygx1 = CType(xdmin * xratio, Single)
                            mygy1 = CType(ydmin * yratio, Single)
                            mygx2 = CType(xdmax * xratio, Single)
                            mygy2 = CType(ydmax * yratio, Single)
                            Dim mygy11 As Double = ydmin5 * yratio
                            mygy22 = ydmax5 * yratio
                            Dim points(3) As Point
                            points(0) = New Point(CType(mygx1, Integer), CType(mygy1, Integer))
                            points(1) = New Point(CType(mygx2, Integer), CType(mygy2, Integer))
                            points(2) = New Point(CType(mygx2, Integer), CType(mygy22, Integer))
                            points(3) = New Point(CType(mygx1, Integer), CType(mygy11, Integer))
                            ' Colour 14 when series 1 is on average at or above series 2 over the
                            ' interval, colour 12 otherwise.
                            If message + d31 >= message5 + d31_5 Then
                                mybrush.Color = g_color(14)
                                gimage.FillPolygon(mybrush, points, System.Drawing.Drawing2D.FillMode.Winding)
                            Else
                                mybrush.Color = g_color(12)
                                gimage.FillPolygon(mybrush, points, System.Drawing.Drawing2D.FillMode.Winding)
                            End If

                            If dash_flag = 0 Then
                                ' Boundaries here run between the two curves rather than down to
                                ' the zero line.
                                dashx1 = mygx1
                                dashy1 = mygy1
                                yd1b = CSng(mygy11)
                                dash_flag = 1
                            End If

                            xd2 = xdmax
                            yd2 = ydmax
                        Else
                            If dash_flag = 1 And integf = 0 Then
                                dashx2 = mygx1
                                dashy2 = mygy2
                                yd2b = CSng(mygy22)
                                integf = 1
                            End If
                        End If

                        If g_resgraphdata(i, 0) >= integmin2 And g_resgraphdata(i + 1, 0) <= integmax2 _
                           And CStr(g_resgraphdata(i, 1)) <> "" And CStr(g_resgraphdata(i + 1, 1)) <> "" _
                           And CStr(g_resgraphdata(i, 2)) <> "" And CStr(g_resgraphdata(i + 1, 2)) <> "" Then
                            message = g_resgraphdata(i, 1)
                            d31 = g_resgraphdata(i + 1, 1)
                            Dim message5 As Double = g_resgraphdata(i, 2)
                            Dim d31_5 As Double = g_resgraphdata(i + 1, 2)
                            ydmin = 900 - (message - yfirst) / (ylast - yfirst) * 800
                            ydmax = 900 - (d31 - yfirst) / (ylast - yfirst) * 800
                            Dim ydmin5 As Double = 900 - (message5 - yfirst) / (ylast - yfirst) * 800
                            Dim ydmax5 As Double = 900 - (d31_5 - yfirst) / (ylast - yfirst) * 800
                            mygx1 = CType(xdmin * xratio, Single)
                            mygy1 = CType(ydmin * yratio, Single)
                            mygx2 = CType(xdmax * xratio, Single)
                            mygy2 = CType(ydmax * yratio, Single)
                            Dim mygy11 As Double = ydmin5 * yratio
                            mygy22 = ydmax5 * yratio
                            Dim points(3) As Point
                            points(0) = New Point(CType(mygx1, Integer), CType(mygy1, Integer))
                            points(1) = New Point(CType(mygx2, Integer), CType(mygy2, Integer))
                            points(2) = New Point(CType(mygx2, Integer), CType(mygy22, Integer))
                            points(3) = New Point(CType(mygx1, Integer), CType(mygy11, Integer))
                            If message + d31 >= message5 + d31_5 Then
                                mybrush.Color = g_color(14)
                                gimage.FillPolygon(mybrush, points, System.Drawing.Drawing2D.FillMode.Winding)
                            Else
                                mybrush.Color = g_color(12)
                                gimage.FillPolygon(mybrush, points, System.Drawing.Drawing2D.FillMode.Winding)
                            End If

                            If dash_flag2 = 0 Then
                                dashx1 = mygx1
                                dashy1 = mygy1
                                yd1b = CSng(mygy11)
                                dash_flag2 = 1
                            End If

                            xd2 = xdmax
                            yd2 = ydmax
                        Else
                            If dash_flag2 = 1 And integf2 = 0 Then
                                dashx2 = mygx1
                                dashy2 = mygy2
                                yd2b = CSng(mygy22)
                                integf2 = 1
                            End If
                        End If
                    Next i

                    mypen.Color = g_color(8)
                    gimage.DrawLine(mypen, dashx1, dashy1, dashx1, yd1b) '垂線を書く
                    gimage.DrawLine(mypen, dashx2, dashy2, dashx2, yd2b) '垂線を書く
                End If
            End If
        End If

        'x軸の描画
        mypen.Color = g_color(0)
		' Steps through x ticks from xd by xdiv until past xlast. The g_err0 slack keeps the last
		' tick despite rounding, and xdiv must be positive for the loop to end.
		Do While xd <= xlast + g_err0
			' Tick value to logical x, for example xd 3 with xstart -2, xlast 8 and xlast_n 900
			' gives 100 + 5*800/10 = 500.
			xdmin = 100 + (xd - xstart) * (xlast_n - 100) / (xlast - xstart)
			' Optional light-grey grid line across the full height from 50 to 950.
			If graph_subaxis = 1 Then
				mypen.Color = System.Drawing.Color.LightGray
				mygx1 = CType(xdmin * xratio, Single)
				mygy1 = CType(50 * yratio, Single)
				mygx2 = CType(xdmin * xratio, Single)
				mygy2 = CType(950 * yratio, Single)
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			End If
			mypen.Color = g_color(0)
			mygx1 = CType(xdmin * xratio, Single)
			mygy1 = CType(yd1 * yratio, Single)
			mygx2 = CType(xdmin * xratio, Single)
			mygy2 = CType((yd1 + 10) * yratio, Single)
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) '目盛り
			' At x = 0, or where the tick meets the y axis, the label is moved 10 units right so
			' it does not sit on the axis line.
			If xd >= -g_err0 And xd <= g_err0 Then
				mygx = CType((xdmin + 10) * xratio, Single)
			Else
				If xd1 <= xdmin + g_err0 And xd1 >= xdmin - g_err0 Then
					mygx = CType((xdmin + 10) * xratio, Single)
				Else
					If g_integer(0) = 1 Then
						' Other labels are centred under the tick by subtracting half of their
						' measured text width.
						mygx = CType(xdmin * xratio - gtextwidth(rep_piexp(xd), myfont.Size) / 2, Single)
					Else
						mygx = CType(xdmin * xratio - gtextwidth(Format(xd, repdecimal(xd)), myfont.Size) / 2, Single)
					End If
				End If
			End If
            mygy = CType((yd1 + 15) * yratio, Single)
            '目盛りの値を表示
            If graph_xlabel = 1 Then
                If g_integer(0) = 1 Then
                    gimage.DrawString(rep_piexp(xd), myfont, mysbrush, mygx, mygy)
                Else
                    gimage.DrawString(Format(xd, repdecimal(xd)), myfont, mysbrush, mygx, mygy)
                End If
            End If
            xd = xd + xdiv
        Loop

        'ｙ軸の描画
        yd = yfirst
		' Y ticks run from yfirst by ydiv to ylast, with the same slack and the same need for a
		' positive step.
		Do While yd <= ylast + g_err0
			ydmin = 900 - (yd - yfirst) * 800 / (ylast - yfirst)
			If graph_subaxis = 1 Then
				mypen.Color = System.Drawing.Color.LightGray
				mygx1 = CType(50 * xratio, Single)
				mygy1 = CType(ydmin * yratio, Single)
				mygx2 = CType((xlast_n + 50) * xratio, Single)
				mygy2 = CType(ydmin * yratio, Single)
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			End If
			mypen.Color = g_color(0)
			mygx1 = CType(xd1 * xratio, Single)
			mygy1 = CType(ydmin * yratio, Single)
			mygx2 = CType((xd1 - 10) * xratio, Single)
			mygy2 = CType(ydmin * yratio, Single)
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) '目盛り
			' Right-aligns the label so it ends 22 units left of the y axis, and centres it
			' vertically on the tick.
			mygx = CType((xd1 - 22) * xratio - gtextwidth(Format(yd, repdecimal(yd)), myfont.Size), Single)
			mygy = CType(ydmin * yratio - myfont.Height / 2, Single)
            ' No y label is written at 0 or where the tick meets the x axis; those spots are left
            ' free.
            If graph_ylabel = 1 Then
                '目盛りの値を表示
                If yd >= -g_err0 And yd <= g_err0 Then
                ElseIf yd1 <= ydmin + g_err0 And yd1 >= ydmin - g_err0 Then
                Else
                    gimage.DrawString(Format(yd, repdecimal(yd)), myfont, mysbrush, mygx, mygy)
                End If
            End If
            yd = yd + ydiv
        Loop

        '枠の描画
        mypen.Color = g_color(0)
		' Both axis lines reach 50 units past the plot area on each side.
		mygx1 = CType(50 * xratio, Single)
		mygy1 = CType(yd1 * yratio, Single)
		mygx2 = CType((xlast_n + 50) * xratio, Single)
		mygy2 = CType(yd1 * yratio, Single)
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		mygx1 = CType(xd1 * xratio, Single)
		mygy1 = CType(50 * yratio, Single)
		mygx2 = CType(xd1 * xratio, Single)
		mygy2 = CType(950 * yratio, Single)
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' Recomputed here because the shading branch, the only earlier place that sets it, may
        ' have been skipped.
        gydash = (xlast_n - 100) / xmax
        If nofunc <> 1 Then
            'f(x)の描画
            For j = 0 To g_resgraphcol - 1
                ' With divcolor on, each series takes one of 16 colours in turn, so the 17th
                ' series reuses the first colour. Otherwise every curve uses colour 1.
                If divcolor > 0 Then
                    mypen.Color = gr_color(j Mod 16)
                Else
                    mypen.Color = g_color(1)
                End If

                For i = 1 To xmax
                    xdmin = 100 + (i - 1) * gydash
                    xdmax = 100 + i * gydash
                    message = g_resgraphdata(i, j + 1)
                    d31 = g_resgraphdata(i + 1, j + 1)
                    ' A blank cell at either end skips that segment, so gaps in the data appear as
                    ' breaks in the curve.
                    If CStr(message) <> "" And CStr(d31) <> "" Then
                        ydmin = 900 - (message - yfirst) / (ylast - yfirst) * 800
                        ydmax = 900 - (d31 - yfirst) / (ylast - yfirst) * 800

                        mygx1 = CType(xdmin * xratio, Single)
                        mygy1 = CType(ydmin * yratio, Single)
                        mygx2 = CType(xdmax * xratio, Single)
                        mygy2 = CType(ydmax * yratio, Single)

                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        xd2 = xdmax
                        yd2 = ydmax
                    End If
                Next i
            Next j
            mypen.Color = g_color(0)
        End If

        ' The legend is drawn only when the notes area is reserved and series have their own
        ' colours.
        If graph_notes = 1 And divcolor > 0 Then
			For j = 0 To g_resgraphcol - 1
				mypen.Width = 1
				mypen.Color = gr_color(j Mod 16)
				mybrush.Color = gr_color(j Mod 16)
                xdmin = 850
                ' Entries are spaced by 50*350 divided by the picture height. For example, a
                ' height of 700 puts entry j = 2 at 50 + 35000/700 = 100.
                ydmin = 50 + CDbl(50 * j * 350) / CDbl(pctGraph.Height)
                xdmax = 885
                ydmax = ydmin
                mygx1 = CType(xdmin * xratio, Single)
                mygy1 = CType(ydmin * yratio, Single)
                mygx2 = CType(xdmax * xratio, Single)
                mygy2 = mygy1
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                mygx = CType(895 * xratio, Single)
                mygy = CType((50 + CDbl(50 * j * 350) / CDbl(pctGraph.Height)) * yratio - myfont.Height / 2, Single)
                ' The caption comes from row 0 of the series' column.
                gimage.DrawString(g_resgraphdata(0, j + 1), myfont, mysbrush, mygx, mygy)
            Next j
            mypen.Width = 1
        End If
        disp_func = 0
		Exit Function
		
' Reached from any runtime error or a failed set_yaxis; the message says the function graph could
' not be drawn.
line_err: 
        disp_func = 1
		g_message = "関数グラフの描画に問題があります。(disp_func)"
	End Function

End Class
