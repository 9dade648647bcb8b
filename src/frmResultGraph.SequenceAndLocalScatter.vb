' Draws three kinds of scatter chart onto the shared gimage surface. Each chart lives in a
' 1000-by-1000 logical space whose plot area spans 100 to 900 and whose axes run from 50 to 950,
' and xratio and yratio scale it to pixels. Each function reads data rows 1 onward from
' g_resgraphdata, works out axis bounds, draws axes with ticks and labels, and then plots the
' points through plotpoint. disp_localscat2 writes gs_first, gs_last and gs_width, disp_localscat
' reads them to place its axes, and disp_scatfunc3 reads index 1 only in axis mode 1. Each
' function returns 0 on success, and on any runtime error returns 1 with a message in g_message.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing.Printing

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Plots each non-blank cell of value columns 1 to g_resgraphcol against the x in column 0 of
	''' the same row. The x range comes from the first and last rows, so column 0 is taken to
	''' ascend.
	''' </summary>
	Private Function disp_scatfunc3() As Integer
		On Error GoTo ErrorHandler
		Dim ccol, vrow As Integer
		Dim i, j As Integer
		Dim cols, rows As Integer
		
		Dim firstx, lastx As Double
		Dim firsty, lasty, divx As Double
		Dim minx, maxx, miny, maxy As Double
		
		Dim axismin As Double
		Dim axismax As Double
		Dim axisdiv As Double
		Dim subaxis As Integer
		
		Dim num_value, bublevalue As Double
		Dim minvalue, maxvalue As Double
		Dim exd1 As String
		Dim exd2 As String
		Dim tempvalue As Object
		
		Dim xv1, yv1 As Double
		Dim xv2, yv2 As Double
		Dim xv, yv As Double
		
		Dim result As Integer
		
		Dim width, height As Double
		
		cols = g_resgraphcol
		rows = g_resgraphrow
		
		' Starting one unit before the first x keeps the first point off the left edge; x values 1
		' to 10 give a range of 0 to 10.
		firstx = CDbl(g_resgraphdata(1, 0) - 1)
		lastx = CDbl(g_resgraphdata(rows, 0))
		divx = graph_integer(0)
		
		maxvalue = -System.Math.Abs(-9.99999999E+99)
		minvalue = System.Math.Abs(-9.99999999E+99)
		
		' maxvalue starts at the most negative value and keeps the larger of each pair, so it ends
		' as the largest non-blank value; minvalue ends as the smallest. Blank cells are skipped.
		For j = 0 To g_resgraphcol - 1
			For i = 0 To g_resgraphrow - 1
				If CStr(g_resgraphdata(i + 1, j + 1)) <> "" Then
					If maxvalue < g_resgraphdata(i + 1, j + 1) Then
						maxvalue = g_resgraphdata(i + 1, j + 1)
					End If
					If minvalue > g_resgraphdata(i + 1, j + 1) Then
						minvalue = g_resgraphdata(i + 1, j + 1)
					End If
				End If
			Next 
		Next 
		
		If gs_axismode = 0 Then
			' -9.99999999E+99 marks an unset setting. With no start set, set_yaxis builds the axis
			' from the data range, and a set graph_double(2) then replaces only the step.
			If graph_double(0) = -9.99999999E+99 Then
				result = set_yaxis(minvalue, maxvalue)
				If result = 1 Then GoTo ErrorHandler
				If graph_double(2) <> -9.99999999E+99 Then
					ydiv = graph_double(2)
				End If
			Else
				yfirst = graph_double(0)
				ylast = graph_double(1)
				ydiv = graph_double(2)
				ynd = CInt((ylast - yfirst) / ydiv)
			End If
		ElseIf gs_axismode = 1 Then 
			yfirst = gs_first(1)
			ylast = gs_last(1)
			ydiv = gs_width(1)
			ynd = CInt((ylast - yfirst) / ydiv)
			gs_axismode = 0
		End If
		
		' Despite its name, height holds the right edge of the plot area, so x maps as 100 + (x -
		' firstx) * 800 / (lastx - firstx).
		height = 900
		mypen.Width = 1
		
		' width is the logical x of the vertical axis. It sits at the left edge unless the x range
		' spans zero, in which case it sits at x = 0; firstx -5 and lastx 15 give 100 + 5/20*800 =
		' 300.
		If firstx >= -g_err0 Or lastx <= g_err0 Then
			width = 100
		Else
			width = 100 + (-firstx) / (lastx - firstx) * (height - 100)
		End If
		' bublevalue is the logical y of the horizontal axis, at the bottom edge unless the y
		' range spans zero; yfirst -10 and ylast 30 give 900 - 10/40*800 = 700.
		If yfirst >= -g_err0 Or ylast <= g_err0 Then
			bublevalue = 900
		Else
			bublevalue = 900 - (-yfirst) / (ylast - yfirst) * 800
		End If
		
		mypen.Color = g_color(0)
		
		num_value = firstx
		' Walks x in steps of 1 from firstx, so ticks appear only at values a whole number of
		' steps from firstx that divxides evenly by divx. Each gray grid line is drawn before its
		' black tick.
		Do While num_value <= lastx
			If num_value <= lastx And num_value Mod divx = 0 Then
				xv = 100 + (num_value - firstx) * (height - 100) / (lastx - firstx)
				If graph_subaxis = 1 Then
					mypen.Color = System.Drawing.Color.LightGray
					mygx1 = xv * xratio
					mygy1 = 50 * yratio
					mygx2 = xv * xratio
					mygy2 = 950 * yratio
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If
				mypen.Color = g_color(0)
				mygx1 = xv * xratio
				mygy1 = bublevalue * yratio
				mygx2 = xv * xratio
				mygy2 = (bublevalue + 10) * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				' A label at x = 0 or on the vertical axis moves 10 units right so it clears the
				' axis line. Any other label is centred under its tick by half its text width.
				If num_value >= -g_err0 And num_value <= g_err0 Then
					mygx = (xv + 10) * xratio
				ElseIf width <= xv + g_err0 And width >= xv - g_err0 Then 
					mygx = (xv + 10) * xratio
				Else
					mygx = xv * xratio - gtextwidth(Format(num_value, repdecimal(num_value)), myfont.Size) / 2
				End If
				mygy = (bublevalue + 15) * yratio
				gimage.DrawString(Format(num_value, repdecimal(num_value)), myfont, mysbrush, mygx, mygy)
			End If
			num_value = num_value + 1
		Loop 
		
		exd2 = repdecimal(ydiv)
		num_value = yfirst
		' The g_err0 tolerance keeps the last tick when repeatedly adding ydiv leaves num_value
		' just above ylast.
		Do While num_value <= ylast + g_err0
			yv = 900 - (num_value - yfirst) * 800 / (ylast - yfirst)
			If graph_subaxis = 1 Then
				mypen.Color = System.Drawing.Color.LightGray
				mygx1 = 50 * xratio
				mygy1 = yv * yratio
				mygx2 = (height + 50) * xratio
				mygy2 = yv * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			End If
			mypen.Color = g_color(0)
			mygx1 = width * xratio
			mygy1 = yv * yratio
			mygx2 = (width - 10) * xratio
			mygy2 = yv * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			' Labels are right-aligned 22 units left of the vertical axis and centred on the tick
			' height.
			mygx = (width - 22) * xratio - gtextwidth(Format(num_value, repdecimal(num_value)), myfont.Size)
			mygy = yv * yratio - myfont.Height / 2
			' Skips the zero label and any label level with the horizontal axis, where it would
			' overlap that line.
			If num_value < -g_err0 Or num_value > g_err0 Then
				If bublevalue > yv + g_err0 Or bublevalue < yv - g_err0 Then
					gimage.DrawString(Format(num_value, repdecimal(num_value)), myfont, mysbrush, mygx, mygy)
				End If
			End If
			num_value = num_value + ydiv
		Loop 
		
		' The axes are drawn after the grid lines so they lie on top of them.
		mypen.Color = g_color(0)
		mygx1 = 50 * xratio
		mygy1 = bublevalue * yratio
		mygx2 = (height + 50) * xratio
		mygy2 = bublevalue * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		mygx1 = width * xratio
		mygy1 = 50 * yratio
		mygx2 = width * xratio
		mygy2 = 950 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		mypen.Color = g_color(0)
		
		For j = 0 To cols - 1
			mypen.Color = g_color(0)
			mybrush.Color = g_color(0)
			For i = 0 To rows - 1
				xv = g_resgraphdata(i + 1, 0)
				tempvalue = g_resgraphdata(i + 1, j + 1)
				' Blank cells are skipped. Each point uses the same mapping as the ticks, so it
				' lines up with them.
				If CStr(tempvalue) <> "" Then
					xv = 100 + (xv - firstx) * (height - 100) / (lastx - firstx)
					yv = 900 - (tempvalue - yfirst) * 800 / (ylast - yfirst)
					plotpoint(0, xv * xratio, yv * yratio)
				End If
			Next 
		Next 
		
		mypen.Color = g_color(0)
		Exit Function
		
ErrorHandler: 
		disp_scatfunc3 = 1
		g_message = "散布図の描画に問題があります。(disp_scatfunc2)"
	End Function
	
	''' <summary>
	''' Plots column 1 against column 2 of g_resgraphdata using axis bounds already held in
	''' g_resgraphaxisdata. It marks reqpoint and can add point labels, a clipped regression line
	''' and a weight curve.
	''' </summary>
	Private Function disp_localscat() As Integer
		On Error GoTo ErrorHandler
		Dim item, i As Integer
		Dim divcount As Integer
		Dim pointx, pointy, height As Double
		Dim exstring As String
		Dim tempv, tempw As Double
		Dim minv(1), maxv(1), divv(1), divvy(1), divvx(1) As Double
		Dim axisZeroCrossPointy As Double
		Dim axisZeroCrossPointx As Double
		Dim crossdefx As Double
		Dim crossdefy As Double
		Dim fminy, fmaxy As Double
		Dim repminy, repmaxy As Double
		Dim cross_defy(1) As Double
		Dim axisnd(1) As Integer
		Dim axisFirst As Object
		Dim axisLast As Object
		Dim axisWidth As Object
		Dim axisPointHeight As Double
		Dim axisPointWidth As Double
		Dim value_r As Double
		Dim minor_value As Double
		Dim maxor_value As Double
		Dim value_x As Double
		Dim value_y As Double
		Dim div_value As Double
		Dim d_div As Double
		Dim interceptY As Double
		Dim fvy As Double
		Dim cross_defx(1) As Double
		Dim zaxisnd(1) As Integer
		
		minv(0) = g_resgraphaxisdata.xmin
		maxv(0) = g_resgraphaxisdata.xmax
		divv(0) = g_resgraphaxisdata.xdiv
		axisnd(0) = g_resgraphaxisdata.xnd
		minv(1) = g_resgraphaxisdata.ymin
		maxv(1) = g_resgraphaxisdata.ymax
		divv(1) = g_resgraphaxisdata.ydiv
		axisnd(1) = g_resgraphaxisdata.ynd
		
		' For axis 0 (x) and axis 1 (y), cross_defx gets the logical position where the other axis
		' crosses, and zaxisnd gets the tick index of zero. The zero test reads gs_first and
		' gs_last but the position uses minv and divv, so both must describe the same axis. For
		' example, minv -2, divv 1 and 4 intervals give 100 + 200*2 = 500 and index 2; adding
		' g_err0 before Int turns 1.9999999 into 2.
		For item = 0 To 1
			If gs_first(item) >= 0 Then
				cross_defx(item) = 100
				zaxisnd(item) = 0
			ElseIf gs_last(item) <= 0 Then 
				cross_defx(item) = 900
				zaxisnd(item) = axisnd(item)
			Else
				cross_defx(item) = 100 + (800 / axisnd(item)) * (-minv(item)) / divv(item)
				zaxisnd(item) = Int((-minv(item)) / divv(item) + g_err0)
			End If
			' Screen y grows downward, so the y position is mirrored about 500 and 100 becomes
			' 900.
			If item = 1 Then
				cross_defx(item) = 1000 - cross_defx(item)
			End If
		Next 
		
		mypen.Color = g_color(4)
		mybrush.Color = g_color(4)
		
		For i = 0 To g_resgraphrow - 1
			pointx = 100 + (g_resgraphdata(i + 1, 1) - minv(0)) / (maxv(0) - minv(0)) * 800
			pointy = 900 - (g_resgraphdata(i + 1, 2) - minv(1)) / (maxv(1) - minv(1)) * 800
			plotpoint(0, pointx * xratio, pointy * yratio)
		Next 
		
		' reqpoint becomes a 9-unit circle shifted 4 units so it is centred, filled in color 14
		' and outlined in color 0. It is drawn after the data points so it stays visible.
		pointx = 100 + (reqpoint(0) - minv(0)) / (maxv(0) - minv(0)) * 800
		pointy = 900 - (reqpoint(1) - minv(1)) / (maxv(1) - minv(1)) * 800
		mygx = Int(pointx * xratio) - 4
		mygy = Int(pointy * yratio) - 4
		mybrush.Color = g_color(14)
		mypen.Color = g_color(0)
		gimage.FillEllipse(mybrush, mygx, mygy, 9, 9)
		gimage.DrawEllipse(mypen, mygx, mygy, 9, 9)
		mybrush.Color = g_color(0)
		' Each label is the text in column 0, placed 3 units right of and below its point.
		If graph_label = 1 Then
			For i = 0 To g_resgraphrow - 1
				pointx = 100 + (g_resgraphdata(i + 1, 1) - minv(0)) / (maxv(0) - minv(0)) * 800
				pointy = 900 - (g_resgraphdata(i + 1, 2) - minv(1)) / (maxv(1) - minv(1)) * 800
				mygx = (pointx + 3) * xratio
				mygy = (pointy + 3) * yratio
				gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy)
			Next 
		End If
		
		mypen.Color = g_color(0)
		mybrush.Color = g_color(0)
		
		mygx1 = 50 * xratio
		mygy1 = cross_defx(1) * yratio
		mygx2 = 950 * xratio
		mygy2 = cross_defx(1) * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		mygx1 = cross_defx(0) * xratio
		mygy1 = 50 * yratio
		mygx2 = cross_defx(0) * xratio
		mygy2 = 950 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		exstring = repdecimal(divv(0))
		' axisnd intervals give axisnd + 1 ticks, 800/axisnd apart. Each label is minv + item *
		' divv, and formatting with the step's repdecimal gives every label the same decimals.
		For item = 0 To axisnd(0)
			pointx = 100 + (item * 800 / axisnd(0))
			mygx1 = pointx * xratio
			mygy1 = cross_defx(1) * yratio
			mygx2 = pointx * xratio
			mygy2 = (cross_defx(1) + 10) * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			mygx = (pointx + 5) * xratio
			mygy = (cross_defx(1) + 15) * yratio
			gimage.DrawString(Format(minv(0) + (divv(0) * item), exstring), myfont, mybrush, mygx, mygy)
		Next 
		
		exstring = repdecimal(divv(1))
		For item = 0 To axisnd(1)
			pointy = 900 - (item * 800 / axisnd(1))
			mygx1 = cross_defx(0) * xratio
			mygy1 = pointy * yratio
			mygx2 = (cross_defx(0) - 10) * xratio
			mygy2 = pointy * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			pointx = cross_defx(0) - 22
			axisPointWidth = gtextwidth(Format(minv(1) + (divv(1) * item), exstring), myfont.Size)
			axisPointHeight = myfont.Height / 2
			' The label at the zero crossing is skipped because it would sit on the horizontal
			' axis.
			If item <> zaxisnd(1) Then
				mygx = (pointx * xratio) - axisPointWidth
				mygy = (pointy * yratio) - axisPointHeight
				gimage.DrawString(Format(minv(1) + (divv(1) * item), exstring), myfont, mybrush, mygx, mygy)
			End If
		Next 
		
		mypen.Color = g_color(0)
		
		' gr_reg(0) is the slope and gr_reg(1) the intercept of y = a*x + b. Each end is taken at
		' an edge of the x range; if its y falls outside the y range, the end slides along the
		' line to where it meets minv(1) or maxv(1). With slope 2, intercept 0 and both ranges 0
		' to 10, the left end stays at (0,0) and the right end moves from y 20 to (5,10).
		If graph_regline = 1 Then
			fvy = gr_reg(0) * minv(0) + gr_reg(1)
			If fvy < minv(1) Then
				pointy = minv(1)
				pointx = (pointy - gr_reg(1)) / gr_reg(0)
			Else
				If fvy > maxv(1) Then
					pointy = maxv(1)
					pointx = (pointy - gr_reg(1)) / gr_reg(0)
				Else
					pointx = minv(0)
					pointy = gr_reg(0) * pointx + gr_reg(1)
				End If
			End If
			fvy = gr_reg(0) * maxv(0) + gr_reg(1)
			If fvy < minv(1) Then
				fminy = minv(1)
				tempv = (fminy - gr_reg(1)) / gr_reg(0)
			Else
				If fvy > maxv(1) Then
					fminy = maxv(1)
					tempv = (fminy - gr_reg(1)) / gr_reg(0)
				Else
					tempv = maxv(0)
					fminy = gr_reg(0) * tempv + gr_reg(1)
				End If
			End If
			' Maps both ends to logical coordinates; tempv and fminy carry the right end.
			pointx = 100 + (pointx - minv(0)) / (maxv(0) - minv(0)) * 800
			pointy = 900 - (pointy - minv(1)) / (maxv(1) - minv(1)) * 800
			tempv = 100 + (tempv - minv(0)) / (maxv(0) - minv(0)) * 800
			fminy = 900 - (fminy - minv(1)) / (maxv(1) - minv(1)) * 800
			mygx1 = pointx * xratio
			mygy1 = pointy * yratio
			mygx2 = tempv * xratio
			mygy2 = fminy * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		End If
		' Draws exp(-(x - reqpoint(0))^2 / (pband^2 * localdev^2)) across the x range as 500
		' segments in color 12. The curve rises from minv(1) by a third of the y range at most, so
		' a y range of 0 to 9 peaks at 3 above reqpoint(0).
		divcount = 500
		mypen.Color = g_color(12)
		If dispweight = 1 Then
			maxor_value = (maxv(1) - minv(1)) / 3
			div_value = (maxv(0) - minv(0)) / divcount
			value_x = minv(0)
			interceptY = (value_x - reqpoint(0)) ^ 2
			d_div = System.Math.Exp(-interceptY / (pband ^ 2) / (localdev ^ 2))
			value_y = d_div * maxor_value + minv(1)
			' value_x and value_y keep the previous sample so each segment joins consecutive
			' samples. height, axisPointHeight, axisPointWidth and d_div are reused here as
			' logical coordinates.
			For i = 1 To divcount
				value_r = minv(0) + (i * div_value)
				interceptY = (value_r - reqpoint(0)) ^ 2
				d_div = System.Math.Exp(-interceptY / (pband ^ 2) / (localdev ^ 2))
				minor_value = d_div * maxor_value + minv(1)
				height = 100 + (value_x - minv(0)) / (maxv(0) - minv(0)) * 800
				axisPointHeight = 900 - (value_y - minv(1)) / (maxv(1) - minv(1)) * 800
				mygx1 = height * xratio
				mygy1 = axisPointHeight * yratio
				axisPointWidth = 100 + (value_r - minv(0)) / (maxv(0) - minv(0)) * 800
				d_div = 900 - (minor_value - minv(1)) / (maxv(1) - minv(1)) * 800
				mygx2 = axisPointWidth * xratio
				mygy2 = d_div * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				value_x = value_r
				value_y = minor_value
			Next 
		End If
		
		disp_localscat = 0
		Exit Function
		
ErrorHandler: 
		disp_localscat = 1
		g_message = "局所重回帰分析の散布図の描画に問題があります。(disp_localscat)"
	End Function
	
	''' <summary>
	''' Plots column 1 against column 2 on one scale built from both columns' combined range, so
	''' equal values fall on the diagonal.
	''' </summary>
	Private Function disp_localscat2() As Integer
		On Error GoTo ErrorHandler
		Dim item, i, result As Integer
		Dim pointx, pointy, xv, yv As Double
		Dim exstring As String
		Dim tempw As Double
		Dim firstv(1), lastv(1), divv(1), divvy(1), divvx(1) As Double
		Dim axisZeroCrossPointy As Double
		Dim axisZeroCrossPointx As Double
		Dim crossdefx As Double
		Dim crossdefy As Double
		Dim fminy, fmaxy As Double
		Dim repminy, repmaxy As Double
		Dim cross_defy(1) As Double
		Dim axisnd(1) As Integer
		Dim axisFirst As Object
		Dim axisLast As Object
		Dim axisWidth As Object
		Dim axisPointHeight As Double
		Dim axisPointWidth As Double
		Dim pointcount As Double
		Dim xrange, yrange, maxv, minv As Double
		Dim firstx, lastx As Double
		Dim minx(1), maxx(1) As Double
		Dim sinitx, slastx, sdivx As Double
		Dim tempfirst, templast, tempdiv As Double
		Dim zCrossDefx As Double
		Dim diff_xy As Double
		Dim cross_defy2 As Double
		Dim cross_defy3 As Double
		Dim axispointx(1) As Double
		Dim zaxisnd(1) As Integer
		Dim sinit_value() As Double
		Dim slast_value() As Double
		Dim sdiv_value() As Double
		Dim snd_value() As Integer
		Dim setmax_value() As Double
		Dim cross_defx() As Double
		
		' For each of the two columns, maxx ends as the largest value and minx as the smallest.
		' maxv then takes the larger of the two largest values and minv the smaller of the two
		' smallest.
		For item = 0 To 1
			' Row 1 seeds the minimum and maximum, so at least one data row is needed.
			maxx(item) = g_resgraphdata(1, item + 1)
			minx(item) = g_resgraphdata(1, item + 1)
			For i = 2 To g_resgraphrow
				If maxx(item) < g_resgraphdata(i, item + 1) Then
					maxx(item) = g_resgraphdata(i, item + 1)
				End If
				If minx(item) > g_resgraphdata(i, item + 1) Then
					minx(item) = g_resgraphdata(i, item + 1)
				End If
			Next 
		Next 
		If maxx(0) <= maxx(1) Then
			maxv = maxx(1)
		Else
			maxv = maxx(0)
		End If
		If minx(0) <= minx(1) Then
			minv = minx(0)
		Else
			minv = minx(1)
		End If
		
		' A result of 1 from stat_scale goes to the error handler. Otherwise both axes start at
		' gs_init and step by gs_div, giving identical scales.
		result = stat_scale(minv, maxv)
		If result = 1 Then
			GoTo ErrorHandler
		Else
			ReDim sinit_value(1)
			ReDim slast_value(1)
			ReDim sdiv_value(1)
			ReDim snd_value(1)
			ReDim setmax_value(1)
			ReDim cross_defy(1)
			
			For item = 0 To 1
				sinit_value(item) = gs_init
				sdiv_value(item) = gs_div
				setmax_value(item) = maxv
				snd_value(item) = 0
				pointx = sinit_value(item)
				' The loop counts steps from gs_init until it passes maxv, less g_err0 tolerance.
				' For example, a start of 0, step 2 and maxv 7 give 4 steps ending at 8.
				Do While setmax_value(item) - pointx + g_err0 > 0
					pointx = pointx + sdiv_value(item)
					snd_value(item) = snd_value(item) + 1
				Loop 
				slast_value(item) = pointx
			Next 
			' Publishes the scale in gs_first, gs_last and gs_width, which the crossing test below
			' reads.
			For item = 0 To 1
				gs_first(item) = sinit_value(item)
				gs_last(item) = slast_value(item)
				gs_width(item) = sdiv_value(item)
			Next 
			
			ReDim cross_defx(1)
			ReDim zaxisnd(1)
			' Places the axis crossings exactly as disp_localscat does, but from the scale just
			' built here.
			For item = 0 To 1
				If gs_first(item) >= 0 Then
					cross_defx(item) = 100
					zaxisnd(item) = 0
				ElseIf gs_last(item) <= 0 Then 
					cross_defx(item) = 900
					zaxisnd(item) = snd_value(item)
				Else
					cross_defx(item) = 100 + (800 / snd_value(item)) * (-sinit_value(item)) / sdiv_value(item)
					zaxisnd(item) = Int((-sinit_value(item)) / sdiv_value(item) + g_err0)
				End If
				If item = 1 Then
					cross_defx(item) = 1000 - cross_defx(item)
				End If
			Next 
			
			mypen.Color = g_color(4)
			mybrush.Color = g_color(4)
			
			For i = 0 To g_resgraphrow - 1
				' Both axes map through their own sinit_value and slast_value, which hold
				' identical values here.
				pointx = 100 + (g_resgraphdata(i + 1, 1) - sinit_value(0)) / (slast_value(0) - sinit_value(0)) * 800
				pointy = 900 - (g_resgraphdata(i + 1, 2) - sinit_value(1)) / (slast_value(1) - sinit_value(1)) * 800
				plotpoint(0, pointx * xratio, pointy * yratio)
			Next 
			
			pointx = 100 + (reqpoint(0) - sinit_value(0)) / (slast_value(0) - sinit_value(0)) * 800
			pointy = 900 - (reqpoint(1) - sinit_value(1)) / (slast_value(1) - sinit_value(1)) * 800
			mygx = Int(pointx * xratio) - 4
			mygy = Int(pointy * yratio) - 4
			mybrush.Color = g_color(14)
			mypen.Color = g_color(0)
			gimage.FillEllipse(mybrush, mygx, mygy, 9, 9)
			gimage.DrawEllipse(mypen, mygx, mygy, 9, 9)
			mybrush.Color = g_color(0)
			If graph_label = 1 Then
				For i = 0 To g_resgraphrow - 1
					pointx = 100 + (g_resgraphdata(i + 1, 1) - sinit_value(0)) / (slast_value(0) - sinit_value(0)) * 800
					pointy = 900 - (g_resgraphdata(i + 1, 2) - sinit_value(1)) / (slast_value(1) - sinit_value(1)) * 800
					mygx = (pointx + 3) * xratio
					mygy = (pointy + 3) * yratio
					gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy)
				Next 
			End If
			
			mypen.Color = g_color(0)
			mybrush.Color = g_color(0)
			
			mygx1 = 50 * xratio
			mygy1 = cross_defx(1) * yratio
			mygx2 = 950 * xratio
			mygy2 = cross_defx(1) * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			mygx1 = cross_defx(0) * xratio
			mygy1 = 50 * yratio
			mygx2 = cross_defx(0) * xratio
			mygy2 = 950 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			exstring = repdecimal(sdiv_value(0))
			For item = 0 To snd_value(0)
				pointx = 100 + (item * 800 / snd_value(0))
				mygx1 = pointx * xratio
				mygy1 = cross_defx(1) * yratio
				mygx2 = pointx * xratio
				mygy2 = (cross_defx(1) + 10) * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				mygx = (pointx + 5) * xratio
				mygy = (cross_defx(1) + 15) * yratio
				gimage.DrawString(Format(sinit_value(0) + (sdiv_value(0) * item), exstring), myfont, mybrush, mygx, mygy)
			Next 
			
			exstring = repdecimal(sdiv_value(1))
			For item = 0 To snd_value(1)
				pointy = 900 - (item * 800 / snd_value(1))
				mygx1 = cross_defx(0) * xratio
				mygy1 = pointy * yratio
				mygx2 = (cross_defx(0) - 10) * xratio
				mygy2 = pointy * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				pointx = cross_defx(0) - 22
				axisPointWidth = gtextwidth(Format(sinit_value(1) + (sdiv_value(1) * item), exstring), myfont.Size)
				axisPointHeight = myfont.Height / 2
				If item <> zaxisnd(1) Then
					mygx = (pointx * xratio) - axisPointWidth
					mygy = (pointy * yratio) - axisPointHeight
					gimage.DrawString(Format(sinit_value(1) + (sdiv_value(1) * item), exstring), myfont, mybrush, mygx, mygy)
				End If
			Next 
			
			mypen.Color = g_color(0)
			
			' Because the two axes share start, end and step, the diagonal from (100,900) to
			' (900,100) is the line y = x. firstx and lastx are reused as its end coordinates.
			If graph_regline = 1 Then
				
				xv = 100
				yv = 900
				firstx = 900
				lastx = 100
				mygx1 = xv * xratio
				mygy1 = yv * yratio
				mygx2 = firstx * xratio
				mygy2 = lastx * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				
			End If
		End If
		
		disp_localscat2 = 0
		Exit Function
		
ErrorHandler: 
		disp_localscat2 = 1
		g_message = "局所重回帰分析の実測/予測散布図の描画に問題があります。(disp_localscat2)"
	End Function
End Class
