' Draws a complete X/Y result graph onto gimage from the series stored in Main.g_resgraphdata,
' where column 0 holds point labels, row 0 holds headers, and each series uses an X column and the
' Y column after it. It counts the points in each series, finds the overall data range, and gets
' tick scales from Stat.stat_scale. Those scales can be overridden by Stat's axis settings and are
' then written back to Stat.gs_first, gs_last and gs_width. It then draws the grid, zero axes,
' ticks, values, points, labels, the connecting curves and the legend in that order. All positions
' use a 1000-unit virtual canvas with the plot area from 100 to 900, scaled to pixels by xratio
' and yratio.
Option Compare Text
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	'Result graph dialog form (Differences of Gravity field)
	'Before : 500(W) x 350(H) for initial screen size design.
	
	Private Function disp_spline() As Integer
		' Runtime errors, such as a non-numeric cell failing CDbl, jump to ErrorExit, so the
		' function returns 1 instead of throwing.
		On Error GoTo ErrorExit
		
		'Create Natural Spline
        Dim rend As Integer, res As Integer, countg As Integer, countp As Integer, gn As Integer
		Dim xstart As Double, ystart As Double, xend As Double, yend As Double
		Dim gexpy As Double, gexpn As Double, wdx As Double, wdy As Double, myhe As Double
		Dim gsx As Double, gsy As Double, gex As Double, gey As Double
		Dim gmin_x As Double, gmin_y As Double, gmax_x As Double, gmax_y As Double
		Dim gstartx As Double, gstarty As Double, gendx As Double, genderry As Double
		Dim countpt As Integer
		Dim cstring As String
		Dim plot_interval As Integer
        Dim gmin(1) As Double, gmax(1) As Double
		Dim obs() As Mutil.xydataset
		Dim vls() As Double
		Dim sp(,) As Double
		'ï`âÊÅ\ W7 Fix No.505
		Dim gnum(Main.g_resgraphcol \ 2 - 1) As Integer
		
		' A series' point count is the number of consecutive non-empty X cells from row 1; the
		' first empty cell ends the series, so later rows after a gap are ignored.
		For countp = 0 To Main.g_resgraphcol \ 2 - 1
			gnum(countp) = 0
			For countg = 0 To Main.g_resgraphrow - 1
				If CStr(Main.g_resgraphdata(countg + 1, 2 * countp + 1)) <> "" Then
					gnum(countp) = gnum(countp) + 1
				Else
					Exit For
				End If
			Next countg
		Next countp
		
		For rend = 0 To 1
			
			' Both extremes are seeded from row 1 of the first series (column 1 for X, column 2
			' for Y), then every counted point of every series is scanned through column
			' 2*countp+rend+1.
			gmin(rend) = CDbl(Main.g_resgraphdata(1, rend + 1))
			gmax(rend) = CDbl(Main.g_resgraphdata(1, rend + 1))
			For countp = 0 To Main.g_resgraphcol \ 2 - 1
				For countg = 0 To gnum(countp) - 1
					If gmax(rend) < Main.g_resgraphdata(countg + 1, 2 * countp + rend + 1) Then
                        gmax(rend) = CDbl(Main.g_resgraphdata(countg + 1, 2 * countp + rend + 1))
					End If
					If gmin(rend) > Main.g_resgraphdata(countg + 1, 2 * countp + rend + 1) Then
                        gmin(rend) = CDbl(Main.g_resgraphdata(countg + 1, 2 * countp + rend + 1))
					End If
				Next countg
			Next countp
		Next rend
		
        Dim gfirst(1) As Double, gwidth(1) As Double, glast(1) As Double, gdivnum(1) As Integer
        Dim gs_last2(1) As Double
		For rend = 0 To 1
			' A result of 1 from stat_scale aborts the whole drawing; otherwise gs_init and gs_div
			' supply the default first tick and tick width.
			res = Stat.stat_scale(gmin(rend), gmax(rend))
			If res = 1 Then
				GoTo ErrorExit
			End If
			gfirst(rend) = Stat.gs_init
			gwidth(rend) = Stat.gs_div
            gs_last2(rend) = gmax(rend)
			' In axis mode 1, each of first, width and last is replaced only when Stat's stored
			' value differs from the marker -9.99999999E+99.
			If Stat.gs_axismode = 1 Then
				If Stat.gs_first(rend) <> -9.99999999E+99 Then
					gfirst(rend) = Stat.gs_first(rend)
				End If
				If Stat.gs_width(rend) <> -9.99999999E+99 Then
					gwidth(rend) = Stat.gs_width(rend)
				End If
				If Stat.gs_last(rend) <> -9.99999999E+99 Then
					' The user's last value is lowered by 2e-12 before the tick loop compares
					' against it.
					gs_last2(rend) = Stat.gs_last(rend) - 0.000000000002
				End If
			End If
			gdivnum(rend) = 0
			glast(rend) = gfirst(rend)
			' Ticks are added until glast reaches gs_last2. Ignoring g_err0, first 0, width 0.5
			' and last 1.8 step glast through 0.5, 1.0, 1.5 and 2.0, giving gdivnum 4 and glast
			' 2.0, so the axis always ends on a whole tick.
			Do While gs_last2(rend) - glast(rend) + Mutil.g_err0 > 0
				glast(rend) = glast(rend) + gwidth(rend)
				gdivnum(rend) = gdivnum(rend) + 1
			Loop 
		Next rend
		
		' The final scale is stored back into Stat, and the checks below read gs_first and gs_last
		' from there.
		For rend = 0 To 1
			Stat.gs_first(rend) = gfirst(rend)
			Stat.gs_last(rend) = glast(rend)
			Stat.gs_width(rend) = gwidth(rend)
		Next rend
		
        Dim gzero(1) As Double, gzeroint(1) As Integer
		For rend = 0 To 1
			' gzero is the canvas position of value zero, clamped to the left/bottom edge (100)
			' when all values are positive and to 900 when all are negative; gzeroint is the tick
			' index at zero.
			If Stat.gs_first(rend) >= 0 Then
                gzero(rend) = 100
                gzeroint(rend) = 0
			Else
				If Stat.gs_last(rend) <= 0 Then
                    gzero(rend) = 900
                    gzeroint(rend) = gdivnum(rend)
				Else
                    ' For first -2, width 1 and 4 divisions, gzero = 100 + 800/4*2/1 = 500 and
                    ' gzeroint = 2.
                    gzero(rend) = 100 + 800 / gdivnum(rend) * (-gfirst(rend)) / gwidth(rend)
                    gzeroint(rend) = CInt(Int((-gfirst(rend)) / gwidth(rend) + Mutil.g_err0))
				End If
			End If
			'Turn Y-axis
			If rend = 1 Then
                ' Screen Y grows downward, so the Y position is mirrored; 100 becomes 900, meaning
                ' a zero at the bottom of the plot.
                gzero(rend) = 1000 - gzero(rend)
			End If
		Next rend
		
		' Grid lines are skipped where they would coincide with a zero axis, which is drawn later
		' in the main color.
		If graph_subaxis = 1 Then
            mypen.Color = Color.LightGray
            For countp = 0 To gdivnum(0)
                gexpx = 100 + countp * 800 / gdivnum(0)
                If gexpx <> gzero(0) Then
                    mygx1 = gexpx * xratio
                    mygy1 = 100 * yratio
                    mygx2 = gexpx * xratio
                    mygy2 = 900 * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
            Next countp

            For countp = 0 To gdivnum(1)
                gexpy = 900 - countp * 800 / gdivnum(1)
                If gexpy <> gzero(1) Then
                    mygx1 = 100 * xratio
                    mygy1 = gexpy * yratio
                    mygx2 = 900 * xratio
                    mygy2 = gexpy * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
            Next countp
        End If

        'Color ÇéwíË
        mypen.Color = Main.g_color(0)
        mybrush.Color = Main.g_color(0)
        'Axis  Zero
        mygx1 = 50 * xratio
        mygy1 = gzero(1) * yratio
        mygx2 = 950 * xratio
        mygy2 = gzero(1) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        mygx1 = gzero(0) * xratio
        mygy1 = 50 * yratio
        mygx2 = gzero(0) * xratio
        mygy2 = 950 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

		'Axis
        Dim strax As String
		' repdecimal turns the tick width into the Format pattern used for every tick value on
		' that axis.
		strax = Mutil.repdecimal(gwidth(0))
		For countp = 0 To gdivnum(0)
            gexpx = 100 + countp * 800 / gdivnum(0)
            mygx1 = gexpx * xratio
            mygy1 = gzero(1) * yratio
            mygx2 = gexpx * xratio
            mygy2 = (gzero(1) + 10) * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = (gexpx + 5) * xratio
            mygy = (gzero(1) + 15) * yratio
            gimage.DrawString(Format(gfirst(0) + gwidth(0) * countp, strax), myfont, mybrush, mygx, mygy)
        Next countp
        'Axis
        Dim straxy As String
		straxy = Mutil.repdecimal(gwidth(1))
		For countp = 0 To gdivnum(1)
            gexpy = 900 - countp * 800 / gdivnum(1)
            mygx1 = gzero(0) * xratio
            mygy1 = gexpy * yratio
            mygx2 = (gzero(0) - 10) * xratio
            mygy2 = gexpy * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            ' mygx2 is reused here as an unscaled position 22 units left of the Y axis;
            ' subtracting the measured text width wdy right-aligns each value there, and myhe
            ' centers it vertically on the tick.
            mygx2 = gzero(0) - 22
            wdy = Main.gtextwidth(Format(gfirst(1) + gwidth(1) * countp, straxy), myfont.Size)
            myhe = myfont.Height / 2
            ' The Y value at the tick index gzeroint(1) is not written.
            If countp <> gzeroint(1) Then
                mygx = mygx2 * xratio - wdy
                mygy = gexpy * yratio - myhe
                gimage.DrawString(Format(gfirst(1) + gwidth(1) * countp, straxy), myfont, mybrush, mygx, mygy)
            End If
        Next countp

        If graph_point = 1 Then
            For countg = 0 To Main.g_resgraphcol \ 2 - 1
                ' Series colors cycle through 16 entries of gr_color, so series 0 and 16 share a
                ' color.
                mypen.Color = Main.gr_color(countg Mod 16)
                mybrush.Color = Main.gr_color(countg Mod 16)
                For countp = 0 To gnum(countg) - 1
                    ' Data values map linearly into the plot area. With gfirst 0 and glast 2, a
                    ' value of 0.5 maps to 100 + 0.25*800 = 300 on X, or 900 - 200 = 700 on Y.
                    xstart = 100 + (Main.g_resgraphdata(countp + 1, 2 * countg + 1) - gfirst(0)) / (glast(0) - gfirst(0)) * 800
                    ystart = 900 - (Main.g_resgraphdata(countp + 1, 2 * countg + 2) - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                    'Marking
                    'Label Name
                    If Main.g_resgraphcol \ 2 = 1 Then
                        If Main.SLeft(Main.g_resgraphdata(countp + 1, 0), 1) <> "#" Then
                            plotpoint(countg, xstart * xratio, ystart * yratio)
                        End If
                    Else
                        plotpoint(countg, xstart * xratio, ystart * yratio)
                    End If
                Next countp
            Next countg
        End If

        mybrush.Color = Main.g_color(0)
        ' Labels come from column 0 of the point's row, offset 3 units right and down from the
        ' point, and follow the same "#" rule as the markers.
        If graph_label = 1 Then
            For countg = 0 To Main.g_resgraphcol \ 2 - 1
                For countp = 0 To gnum(countg) - 1
                    xstart = 100 + (Main.g_resgraphdata(countp + 1, 2 * countg + 1) - gfirst(0)) / (glast(0) - gfirst(0)) * 800
                    ystart = 900 - (Main.g_resgraphdata(countp + 1, 2 * countg + 2) - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                    mygx = (xstart + 3) * xratio
                    mygy = (ystart + 3) * yratio
                    'Label Name
                    If Main.g_resgraphcol \ 2 = 1 Then
                        If Main.SLeft(Main.g_resgraphdata(countp + 1, 0), 1) <> "#" Then
                            gimage.DrawString(Main.g_resgraphdata(countp + 1, 0), myfont, mybrush, mygx, mygy)
                        End If
                    Else
                        gimage.DrawString(Main.g_resgraphdata(countp + 1, 0), myfont, mybrush, mygx, mygy)
                    End If
                Next countp
            Next countg
        End If

        If graph_integer(0) = 1 Then
            'äÆëSÉOÉâÉt LINE
            For countg = 0 To Main.g_resgraphcol \ 2 - 1
                ' Mode 1 joins consecutive points in row order with straight lines; a series with
                ' fewer than two points draws nothing.
                plot_interval = gnum(countg) - 1
                ReDim obs(gnum(countg) - 1)
                For countp = 0 To gnum(countg) - 1
                    obs(countp).x = CDbl(Main.g_resgraphdata(countp + 1, 2 * countg + 1))
                    obs(countp).y = CDbl(Main.g_resgraphdata(countp + 1, 2 * countg + 2))
                Next countp
                mypen.Color = Main.gr_color(countg Mod 16)
                For countp = 0 To plot_interval - 1
                    xstart = obs(countp).x
                    ystart = obs(countp).y
                    xend = obs(countp + 1).x
                    yend = obs(countp + 1).y
                    gmin_x = 100 + (xstart - gfirst(0)) / (glast(0) - gfirst(0)) * 800
                    gmin_y = 900 - (ystart - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                    gmax_x = 100 + (xend - gfirst(0)) / (glast(0) - gfirst(0)) * 800
                    gmax_y = 900 - (yend - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                    mygx1 = gmin_x * xratio
                    mygy1 = gmin_y * yratio
                    mygx2 = gmax_x * xratio
                    mygy2 = gmax_y * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                Next countp
            Next countg
        ElseIf graph_integer(0) = 2 Then
            'Line  îÒâÆå`ï‚ä‘
            For countg = 0 To Main.g_resgraphcol \ 2 - 1
                plot_interval = gnum(countg) - 1
                ReDim obs(plot_interval)
                ' The quadratic pieces are bounded by vls: the first X, the midpoints between
                ' neighbouring X values, then the last X. For X values 0, 2 and 4, vls is 0, 1, 3,
                ' 4, giving one piece per data point.
                ReDim vls(plot_interval + 1)
                For countp = 0 To plot_interval
                    obs(countp).x = CDbl(Main.g_resgraphdata(countp + 1, 2 * countg + 1))
                    obs(countp).y = CDbl(Main.g_resgraphdata(countp + 1, 2 * countg + 2))
                Next countp
                For countp = 0 To plot_interval + 1
                    If countp = 0 Then
                        vls(0) = obs(0).x
                    ElseIf countp = plot_interval + 1 Then
                        vls(countp) = obs(plot_interval).x
                    Else
                        vls(countp) = obs(countp - 1).x + (obs(countp).x - obs(countp - 1).x) / 2
                    End If
                Next countp
                ReDim sp(plot_interval, 2)
                ' spline2 fills one row of three coefficients per point in sp; a return of 1
                ' aborts the drawing.
                res = Mutil.spline2(plot_interval + 1, obs, sp)
                If res = 1 Then
                    GoTo ErrorExit
                End If
                gn = 20
                mypen.Color = Main.gr_color(countg Mod 16)
                For countp = 0 To plot_interval
                    wdx = (vls(countp + 1) - vls(countp)) / gn
                    For countpt = 0 To gn - 1
                        gsx = vls(countp) + wdx * countpt
                        ' The coefficients are applied to the absolute X value as c0 + c1*x +
                        ' c2*x², and each piece is drawn as gn = 20 straight chords.
                        gsy = sp(countp, 0) + sp(countp, 1) * gsx + sp(countp, 2) * gsx ^ 2
                        gex = vls(countp) + wdx * (countpt + 1)
                        gey = sp(countp, 0) + sp(countp, 1) * gex + sp(countp, 2) * gex ^ 2
                        gmin_x = 100 + (gsx - gfirst(0)) / (glast(0) - gfirst(0)) * 800
                        gmin_y = 900 - (gsy - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                        gmax_x = 100 + (gex - gfirst(0)) / (glast(0) - gfirst(0)) * 800
                        gmax_y = 900 - (gey - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                        mygx1 = gmin_x * xratio
                        mygy1 = gmin_y * yratio
                        mygx2 = gmax_x * xratio
                        mygy2 = gmax_y * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    Next countpt
                Next countp
            Next countg
        ElseIf graph_integer(0) = 3 Then
            'Line  éO éüÉXÉvÉâÉCÉìï‚ä‘
            For countg = 0 To Main.g_resgraphcol \ 2 - 1
                plot_interval = gnum(countg) - 1
                ReDim obs(gnum(countg) - 1)
                For countp = 0 To gnum(countg) - 1
                    obs(countp).x = CDbl(Main.g_resgraphdata(countp + 1, 2 * countg + 1))
                    obs(countp).y = CDbl(Main.g_resgraphdata(countp + 1, 2 * countg + 2))
                Next countp
                ReDim sp(plot_interval, 3)
                ' Mode 3 asks spline3 for four coefficients per row of sp; each interval between
                ' neighbouring data points is evaluated as a cubic in absolute X.
                res = Mutil.spline3(gnum(countg), obs, sp)
                If res = 1 Then
                    GoTo ErrorExit
                End If
                gn = 20
                mypen.Color = Main.gr_color(countg Mod 16)
                For countp = 0 To plot_interval - 1
                    ' Each interval is split into 20 equal steps in X. The chords follow the data
                    ' order, so X values that are not increasing give steps that run backwards.
                    wdx = (obs(countp + 1).x - obs(countp).x) / gn
                    For countpt = 0 To gn - 1
                        gsx = obs(countp).x + wdx * countpt
                        gsy = sp(countp, 0) + sp(countp, 1) * gsx + sp(countp, 2) * gsx ^ 2 + sp(countp, 3) * gsx ^ 3
                        gex = obs(countp).x + wdx * (countpt + 1)
                        gey = sp(countp, 0) + sp(countp, 1) * gex + sp(countp, 2) * gex ^ 2 + sp(countp, 3) * gex ^ 3
                        gmin_x = 100 + (gsx - gfirst(0)) / (glast(0) - gfirst(0)) * 800
                        gmin_y = 900 - (gsy - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                        gmax_x = 100 + (gex - gfirst(0)) / (glast(0) - gfirst(0)) * 800
                        gmax_y = 900 - (gey - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                        mygx1 = gmin_x * xratio
                        mygy1 = gmin_y * yratio
                        mygx2 = gmax_x * xratio
                        mygy2 = gmax_y * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    Next countpt
                Next countp
            Next countg
        End If

        'Note
        Dim gexpratio As Single, gdpiratio As Single
        ' The legend offsets grow as the picture box narrows, damped by the 0.7 power. At the
        ' initial width the ratio is 1 and gexpn = 1000 - 250 = 750; at half the width it is about
        ' 1.62 and gexpn is about 594.
        gexpratio = CSng((InitGWidth / CInt(pctGraph.Width)) ^ 0.7)
        gdpiratio = CSng(InitGHeight / CInt(pctGraph.Height))
        gexpx = 750
        gexpy = 100
        gexpn = 1000 - (1000 - gexpx) * gexpratio
        If graph_notes = 1 Then
            For countp = 0 To Main.g_resgraphcol \ 2 - 1
                mypen.Width = 1
                mypen.Color = Main.gr_color(countp Mod 16)
                mybrush.Color = Main.gr_color(countp Mod 16)
                gstartx = gexpn + 35 * gexpratio
                ' Legend rows are 50 units apart when the picture box height is 350 pixels, and
                ' proportionally closer on taller boxes.
                gstarty = gexpy + 50 * countp * 350 / CInt(pctGraph.Height)
                gendx = gexpn + 70 * gexpratio
                genderry = gstarty
                mygx1 = gstartx * xratio
                mygy1 = gstarty * yratio
                mygx2 = gendx * xratio
                mygy2 = mygy1
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                If graph_point = 1 Then
                    ' The sample marker sits at the middle of the legend line and uses the same
                    ' plotpoint style as the series.
                    plotpoint(countp, (gstartx + gendx) / 2 * xratio, gstarty * yratio)
                End If
                mygx = (gexpn + 80 * gexpratio) * xratio
                mygy = (gexpy + 50 * countp * 350 / CInt(pctGraph.Height)) * yratio - myfont.Height / 2
                ' The legend text is the series' Y header, then "/", then its X header, taken from
                ' row 0.
                cstring = Main.g_resgraphdata(0, 2 * countp + 2) & "/" & Main.g_resgraphdata(0, 2 * countp + 1)
                gimage.DrawString(cstring, myfont, mysbrush, mygx, mygy)
            Next countp
            mypen.Width = 1
        End If

        ' Success returns 0 explicitly so that execution does not fall into ErrorExit.
        Return 0
ErrorExit: 
        ' Both runtime errors and failed scale or spline calls arrive here. They return 1 and
        ' leave a message in Main.g_message for the caller.
        disp_spline = 1
        Main.g_message = "スプライン補間の描画に問題があります。(disp_spline)"
	End Function
	
End Class
