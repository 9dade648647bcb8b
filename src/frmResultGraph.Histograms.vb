' Draws three kinds of histogram onto the shared gimage surface, working in a logical space of
' about 1000 units that xratio and yratio scale to pixels. disp_histscat builds a scatter-plot
' matrix with five-bin histograms on its diagonal. disp_histogram draws grouped or stacked bars
' over equally spaced classes and can add a fitted normal curve or a curve from a user expression.
' disp_histogramx draws bars of unequal width whose heights are rescaled to the narrowest
' interval. Every function reads headers from row 0 of g_resgraphdata, returns 0 when it finishes,
' and on any runtime error sets g_message and returns 1.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Draws an ncol-by-ncol grid of cells, where column i and row j hold a histogram of variable i
	''' when i = j, and otherwise a scatter of variable i across against variable j up.
	''' </summary>
	Private Function disp_histscat() As Integer
		On Error GoTo ERR_
		
		Dim i, j, k, m As Integer
		Dim ncol, nrow As Integer
		Dim rnd As Double
		Dim a As Double
		Dim data(,) As Object
		
		ncol = g_resgraphcol
		nrow = g_resgraphrow
		
		' rnd is the logical size of one cell, so 4 columns give cells 250 units wide. sx is a 15%
		' margin inside each cell, and dp = 0.7 is the fraction left for plotting.
		rnd = 1000 / ncol
		Dim dm, dn, dp, h, w As Double
		Dim sx As Double
		sx = 0.15
		dp = 1 - 2 * sx
		
		' Drops the header row and column, so data(i, j) holds g_resgraphdata(i + 1, j + 1).
		ReDim data(nrow - 1, ncol - 1)
		For i = 0 To nrow - 1
			For j = 0 To ncol - 1
				data(i, j) = g_resgraphdata(i + 1, j + 1)
			Next 
		Next 
		Dim min(), max() As Double
		Dim ht As String
		Dim ind() As Integer
		Dim nm As Integer
		
		Dim np As Integer = 5
		
		ReDim min(ncol - 1)
		ReDim max(ncol - 1)
		Dim gw, gh As Single
		' Finds each column's range over non-empty cells only. Blank cells are also skipped by
		' both plots below.
		For j = 0 To ncol - 1
			min(j) = 9.99999999E+99
			max(j) = -9.99999999E+99
			For i = 0 To nrow - 1
				If CStr(data(i, j)) <> "" Then
					If data(i, j) < min(j) Then
						min(j) = data(i, j)
					End If
					If data(i, j) > max(j) Then
						max(j) = data(i, j)
					End If
				End If
			Next 
		Next 
		
		myPen.Color = g_color(0)
		
		For j = 0 To ncol - 1
			For i = 0 To ncol - 1
				mybrush.Color = gr_color(0)
				If i = j Then
					' ReDim gives a fresh, zeroed count array for each diagonal cell.
					ReDim ind(np - 1)
					For k = 0 To nrow - 1
						If CStr(data(k, i)) <> "" Then
							For m = 0 To np - 1
								' Bins are half-open, [dm, dn), except the last, which also takes the
								' maximum. For example, min 0 and max 10 give [0,2), [2,4), and so on.
								dm = min(i) + m * (max(i) - min(i)) / np
								dn = min(i) + (m + 1) * (max(i) - min(i)) / np
								If data(k, i) >= dm And (data(k, i) < dn Or m = np - 1) Then
									ind(m) = ind(m) + 1
									Exit For
								End If
							Next 
						End If
					Next 
					
					' nm is the tallest bin count, which makes the tallest bar fill the full dp
					' height of the cell.
					nm = 0
					For m = 0 To np - 1
						If ind(m) > nm Then
							nm = ind(m)
						End If
					Next 
					
					For m = 0 To np - 1
						w = m / np
						h = ind(m) / nm
						
						' Bar m starts at fraction m/np of the plotting width, so with np 5 and dp
						' 0.7 each bar is 0.14 of a cell wide. The top is the baseline i+1-0.5*sx
						' minus h*dp, and the height gh equals h*dp, so every bar rests on the
						' baseline.
						mygx1 = (i + sx + w * dp) * rnd * xratio
						mygy1 = (i + 1 - 0.5 * sx - h * dp) * rnd * yratio
						gw = 1 / np * dp * rnd * xratio
						gh = ind(m) / nm * dp * rnd * yratio
						gimage.FillRectangle(mybrush, mygx1, mygy1, gw, gh)
					Next 
					
				Else
					For k = 0 To nrow - 1
						If CStr(data(k, i)) <> "" And CStr(data(k, j)) <> "" Then
							' Each point is normalised to its own column's range. A minimum lands
							' at the cell's inner margin sx and a maximum at sx+dp = 0.85. The
							' marker is shifted back by pointsize and drawn 3*pointsize square.
							w = (data(k, i) - min(i)) / (max(i) - min(i))
							h = (data(k, j) - min(j)) / (max(j) - min(j))
							mygx1 = (i + sx + w * dp) * rnd * xratio - pointsize
							mygy1 = (j + 1 - 0.5 * sx - h * dp) * rnd * yratio - pointsize
							gimage.FillRectangle(mybrush, mygx1, mygy1, 3 * pointsize, 3 * pointsize)
						End If
					Next 
				End If
				mybrush.Color = g_color(0)
				
				' Each cell gets its own axes: a baseline from sx to 1-sx of the cell width, and a
				' vertical line from 1.5*sx below the cell top down to that baseline.
				mygx1 = (i + sx) * rnd * xratio
				mygx2 = (i + 1 - sx) * rnd * xratio
				mygy1 = (j + 1.5 * sx) * rnd * yratio
				mygy2 = (j + 1 - 0.5 * sx) * rnd * yratio
				
				gimage.DrawLine(myPen, mygx1, mygy2, mygx2, mygy2)
				gimage.DrawLine(myPen, mygx1, mygy1, mygx1, mygy2)
				
				' Diagonal cells take the column header as title; other cells take the row
				' variable and the column variable joined by "/". The title is centred by
				' subtracting half its measured width.
				If i = j Then
					ht = g_resgraphdata(0, i + 1)
				Else
					ht = g_resgraphdata(0, j + 1) & "/" & g_resgraphdata(0, i + 1)
				End If
				
				a = gtextwidth(ht, myFont.Size) / 2
				mygx1 = (i + 0.5) * rnd * xratio - a
				mygy1 = (j + 0.5 * sx) * rnd * yratio
				gimage.DrawString(ht, myFont, mybrush, mygx1, mygy1)
				
			Next 
		Next 
		disp_histscat = 0
		Exit Function
		
		
ERR_: 
		g_message = "ヒストグラムと散布図の多重グラフ表示に問題があります。(disp_histscat)"
		disp_histscat = 1
	End Function
	
	''' <summary>
	''' Column 0 holds class values, taken as equally spaced, and columns 1 to g_resgraphcol hold
	''' the counts of each series. Values map into logical x 100..w1 and y 900 (zero) up to 100 (top
	''' of scale).
	''' </summary>
	Private Function disp_histogram() As Integer
		On Error GoTo ERR_
		
		Dim i, k As Integer
		Dim a, c1, d1, e, f As Double
		Dim b As String
		Dim h As Integer
		Dim j As Integer
		Dim nrow As Integer
		Dim sumval As Double
		Dim maxval As Double
		Dim dx As Double
		Dim x0, y0 As Double
		Dim x1, y1 As Double
		Dim ny, nv As Integer
		Dim v, zz, y, w1, d2, f1 As Double
		Dim e1, e2 As Double
		Dim n As Integer
		Dim mu, sig, pi, c, cx1, cy1 As Double
		Dim a0() As String
		Dim ax() As Double
		Dim a1 As String
		Dim txt As String
		
		nrow = g_resgraphrow - 1
		
		' For hist_stack 0 the scale is set by the largest single count. For hist_stack 1 it is
		' set by the largest row total, because stacked series pile on each other.
		If hist_stack = 0 Then
			sumval = 0
			For k = 0 To g_resgraphcol - 1
				For i = 0 To nrow - 1
					If sumval < g_resgraphdata(i + 1, k + 1) Then
						sumval = g_resgraphdata(i + 1, k + 1)
					End If
				Next 
			Next 
		ElseIf hist_stack = 1 Then 
			sumval = 0
			For i = 0 To nrow - 1
				maxval = 0
				For k = 0 To g_resgraphcol - 1
					maxval = maxval + g_resgraphdata(i + 1, k + 1)
				Next 
				If sumval < maxval Then
					sumval = maxval
				End If
			Next 
		End If
		
		' The class width comes from the first two class values, and x1 adds one width past the
		' last class so the final bar fits. Classes 10 to 50 in steps of 10 give dx 10, x0 10 and
		' x1 60.
		dx = g_resgraphdata(2, 0) - g_resgraphdata(1, 0)
		x0 = g_resgraphdata(1, 0)
		x1 = g_resgraphdata(nrow, 0) + dx
		
		ny = nrow
		
		y0 = 0
		h = stat_scale(0, sumval)
		If h = 1 Then
			disp_histogram = 1
			Exit Function
		End If
		' When gs_axismode is 1, a user step or upper limit that differs from the sentinel
		' replaces the computed one. Subtracting 2*g_err0 keeps the loop below from adding a step
		' when the limit is an exact multiple of the step.
		v = gs_div
		zz = sumval
		If gs_axismode = 1 Then
			If gs_width(1) <> -9.99999999E+99 Then
				v = gs_width(1)
			End If
			If gs_last(1) <> -9.99999999E+99 Then
				zz = gs_last(1) - 2 * g_err0
			End If
		End If
		' Steps up from 0 by v until the top is passed, which makes y1 the first multiple of v at
		' or above zz. For example, v 5 and sumval 12 give y1 15 and nv 3. Both results are
		' written back to gs_last(1) and gs_width(1).
		nv = 0
		y = 0
		Do While y < zz + g_err0
			y = y + v
			nv = nv + 1
		Loop 
		y1 = y
		gs_last(1) = y1
		gs_width(1) = v
		
		' Without notes the plot ends at logical x 900. With notes, set_gexp places the legend at
		' gexpx and the plot stops 10 units to its left.
		If graph_notes = 0 Then
			w1 = 900
		Else
			set_gexp()
			w1 = gexpx - 10
		End If
		
		If graph_subaxis = 1 Then
			myPen.Width = 1
			myPen.Color = g_color(8)

			b = repdecimal(v)

			For j = 0 To nv
				c1 = 900 - (j * 800) / nv
				mygx1 = 100 * xratio
				mygy1 = c1 * yratio
				mygx2 = (w1 + 30) * xratio
				mygy2 = c1 * yratio
				gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)
			Next 
			myPen.Width = 1
			myPen.Color = g_color(0)
		End If
		
		myPen.Color = g_color(0)

		' Each series is shifted right by a fraction of a class: 0.2, 0.15 or 0.1 per series for
		' up to 3, 5 or 8 series. The width shrinks by the same total, so 3 series give bars 0.6
		' class wide and the last one ends on the class edge. More than 8 series are refused.
		If hist_stack = 0 Then
			If g_resgraphcol <= 3 Then
				d2 = (w1 - 100) / nrow * (1 - 0.2 * (g_resgraphcol - 1))
			ElseIf g_resgraphcol <= 5 Then
				d2 = (w1 - 100) / nrow * (1 - 0.15 * (g_resgraphcol - 1))
			ElseIf g_resgraphcol <= 8 Then
				d2 = (w1 - 100) / nrow * (1 - 0.1 * (g_resgraphcol - 1))
			Else
				g_message = "すべての表示は不可能です。"
				disp_histogram = 1
				Exit Function
			End If
			For k = 0 To g_resgraphcol - 1
				For i = 0 To nrow - 1
					e = x0 + i * dx
					f = g_resgraphdata(i + 1, k + 1)
					c1 = (e - x0) / (x1 - x0) * (w1 - 100) + 100
					d1 = 900 - f / y1 * 800

					If g_resgraphcol <= 3 Then
						mygx = (c1 + k * 0.2 * (w1 - 100) / nrow) * xratio
					ElseIf g_resgraphcol <= 5 Then
						mygx = (c1 + k * 0.15 * (w1 - 100) / nrow) * xratio
					Else
						mygx = (c1 + k * 0.1 * (w1 - 100) / nrow) * xratio
					End If
					mygy = d1 * yratio
					mygw = d2 * xratio
					mygh = (900 - d1) * yratio

					' With two or more series the palette colour goes through color_to_int and
					' then int_to_tcolor with 0.5; a single series uses it as it is. Palette
					' colours repeat every 16 series.
					If g_resgraphcol >= 2 Then
						mybrush.Color = int_to_tcolor(color_to_int(gr_color(k Mod 16)), 0.5!)
					Else
						mybrush.Color = gr_color(k Mod 16)
					End If


					gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
					gimage.DrawRectangle(myPen, mygx, mygy, mygw, mygh)

				Next
			Next
		ElseIf hist_stack = 1 Then
			d2 = (w1 - 100) / nrow
			' f keeps a running total, so each segment's top sits at the cumulative sum while its
			' height is that one series' count.
			For i = 0 To nrow - 1
				f = 0
				For k = 0 To g_resgraphcol - 1
					e = x0 + i * dx
					f1 = g_resgraphdata(i + 1, k + 1)
					f = f + f1
					c1 = (e - x0) / (x1 - x0) * (w1 - 100) + 100
					d1 = 900 - f / y1 * 800

					mygx = c1 * xratio
					mygy = d1 * yratio
					mygw = d2 * xratio
					mygh = f1 / y1 * 800 * yratio

					mybrush.Color = gr_color(k Mod 16)
					gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
					gimage.DrawRectangle(myPen, mygx, mygy, mygw, mygh)
				Next

			Next
		End If

		' Draws a normal curve for a single series from gs_no, gs_mean and gs_var. The factor c =
		' dx*n/(sqrt(2π)σ) turns the density into expected counts per class, which puts the curve
		' on the same scale as the bars.
		If g_resgraphcol = 1 And graph_dist = 1 And graph_seldist = 1 Then

			n = gs_no(0)
			mu = gs_mean(0)
			sig = gs_var(0) ^ 0.5

			pi = 3.14159265358979
			c = dx * n / (2 * pi) ^ 0.5 / sig

			' Splits x0..x1 into 100 segments. A segment is drawn only when both its ends lie
			' inside logical x 100–900 and y 50–900, so parts outside that box are dropped whole.
			Mutil.dx = (x1 - x0) / 100
			cx1 = x0
			cy1 = c * Math.Exp(-((x0 - mu) / sig) ^ 2 / 2)
			myPen.Color = g_color(4)
			For j = 1 To 100
				e = x0 + Mutil.dx * j
				f = c * Math.Exp(-((e - mu) / sig) ^ 2 / 2)

				c1 = 100 + (cx1 - x0) / (x1 - x0) * (w1 - 100)
				d1 = 900 - (cy1 - y0) / (y1 - y0) * 800
				e1 = 100 + (e - x0) / (x1 - x0) * (w1 - 100)
				e2 = 900 - (f - y0) / (y1 - y0) * 800
				If c1 >= 100 And c1 <= 900 And d1 >= 50 And d1 <= 900 Then
					If e1 >= 100 And e1 <= 900 And e2 >= 50 And e2 <= 900 Then
						mygx1 = c1 * xratio
						mygy1 = d1 * yratio
						mygx2 = e1 * xratio
						mygy2 = e2 * yratio
						gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)
					End If
				End If
				cx1 = e
				cy1 = f
			Next
			myPen.Color = g_color(0)
		End If

		ReDim a0(0)

		ReDim ax(0)
		' Evaluates the expression in g_diststr at each X through set_expr, set_param and valexp,
		' then scales the result by dx*n to get counts. The same 100-segment drawing and bounds
		' rules apply as above.
		If g_resgraphcol = 1 And graph_dist = 1 And graph_seldist = 2 Then
			n = gs_no(0)
			pi = 3.14159265358979
			c = dx * n

			Mutil.dx = (x1 - x0) / 100
			cx1 = x0
			a1 = set_expr(g_diststr)
			a0(0) = "X"
			ax(0) = cx1
			txt = set_param(a1, 1, a0, ax)
			cy1 = c * valexp(0, txt)
			myPen.Color = g_color(4)

			For j = 1 To 100
				e = x0 + Mutil.dx * j
				a0(0) = "X"
				ax(0) = e
				txt = set_param(a1, 1, a0, ax)
				f = c * valexp(0, txt)

				c1 = 100 + (cx1 - x0) / (x1 - x0) * (w1 - 100)
				d1 = 900 - (cy1 - y0) / (y1 - y0) * 800
				e1 = 100 + (e - x0) / (x1 - x0) * (w1 - 100)
				e2 = 900 - (f - y0) / (y1 - y0) * 800
				If c1 >= 100 And c1 <= 900 And d1 >= 50 And d1 <= 900 Then
					If e1 >= 100 And e1 <= 900 And e2 >= 50 And e2 <= 900 Then
						mygx1 = c1 * xratio
						mygy1 = d1 * yratio
						mygx2 = e1 * xratio
						mygy2 = e2 * yratio
						gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)
					End If
				End If
				cx1 = e
				cy1 = f
			Next

			myPen.Color = g_color(0)
		End If
		
		myPen.Color = g_color(0)
		
		mygx1 = 50 * xratio
		mygy1 = 900 * yratio
		mygx2 = (w1 + 50) * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)
		
		mygx1 = 100 * xratio
		mygy1 = 50 * yratio
		mygx2 = 100 * xratio
		mygy2 = 910 * yratio
		gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)
		
		b = repdecimal(dx)
		' Places nrow+1 tick marks at the class boundaries from x0 to x1, each labelled with a
		' precision taken from repdecimal(dx) and centred under its tick.
		For i = 0 To nrow
			c1 = 100 + i * (w1 - 100) / nrow
			mygx1 = c1 * xratio
			mygy1 = 900 * yratio
			mygx2 = 900 * xratio
			mygy2 = 910 * yratio
			gimage.DrawLine(myPen, mygx1, mygy1, mygx1, mygy2)
			a = gtextwidth(Format(x0 + dx * i, b), myFont.Size) / 2
			mygx = c1 * xratio - a
			mygy = 915 * yratio
			gimage.DrawString(Format(x0 + dx * i, b), myFont, mysbrush, mygx, mygy)
		Next

		b = repdecimal(v)
		' Labels the y axis at v, 2v, up to nv*v, right-aligned at logical x 78 and centred
		' vertically on each tick.
		For j = 1 To nv
			c1 = 900 - (j * 800) / nv
			mygx1 = 100 * xratio
			mygy1 = c1 * yratio
			mygx2 = 90 * xratio
			mygy2 = c1 * yratio
			gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)

			a = gtextwidth(Format(y0 + v * j, b), myFont.Size)
			mygx = 78 * xratio - a
			mygy = c1 * yratio - myFont.Height / 2
			gimage.DrawString(Format(y0 + v * j, b), myFont, mysbrush, mygx, mygy)
		Next


		' Draws one swatch and header per series, stacked down from gexpy. The vertical offsets
		' are divided by pctGraph.Height.
		If graph_notes = 1 Then
			For k = 0 To g_resgraphcol - 1
				mybrush.Color = gr_color(k Mod 16)

				mygx = gexpx * xratio
				mygy = (gexpy + 50 * k * 350 / pctGraph.Height) * yratio
				mygw = 35 * xratio
				mygh = 30 * yratio * InitGHeight / pctGraph.Height


				gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
				gimage.DrawRectangle(myPen, mygx, mygy, mygw, mygh)

				mygx = (gexpx + 45) * xratio
				mygy = (gexpy + 50 * k * 350 / pctGraph.Height) * yratio

				gimage.DrawString(g_resgraphdata(0, k + 1), myFont, mysbrush, mygx, mygy)
			Next
		End If


		disp_histogram = 0
		Exit Function
		
ERR_: 
		g_message = "ヒストグラムの描画に問題があります。(disp_histogram)"
		disp_histogram = 1
	End Function
	
	''' <summary>
	''' Draws a single series where column 0 holds nrow+1 interval boundaries and column 1 holds the
	''' count for each interval.
	''' </summary>
	Private Function disp_histogramx() As Integer
		On Error GoTo ERR_
		
		Dim i, j As Integer
		Dim nrow As Integer = g_resgraphrow - 1
		Dim x(nrow), dx(nrow - 1) As Double
		Dim dxmin As Double
		Dim w(nrow - 1) As Double
		Dim maxint, nint As Double
		Dim d1, d2, d3, d4 As Double
		Dim v As Integer
		Dim nv As Integer
		Dim e, f, g As Double
		Dim a, b, h As Double
		Dim c As Double
		Dim ht As String
		
		For i = 0 To nrow
			x(i) = g_resgraphdata(i + 1, 0)
		Next 
		
		' Divides each count by its interval width relative to the narrowest interval. Boundaries
		' 0, 10 and 30 with counts 4 and 6 give dxmin 10 and heights 4 and 3.
		dxmin = 9.99999999E+99
		For i = 0 To nrow - 1
			dx(i) = x(i + 1) - x(i)
			If dxmin > dx(i) Then
				dxmin = dx(i)
			End If
		Next 
		
		nint = x(nrow) - x(0)
		d1 = x(0)
		d2 = x(nrow)
		
		maxint = -9.99999999E+99
		For i = 0 To nrow - 1
			w(i) = g_resgraphdata(i + 1, 1) * dxmin / dx(i)
			If maxint < w(i) Then
				maxint = w(i)
			End If
		Next 
		
		h = 0
		' Calls stat_scale on the range 0..maxint, then reads the axis top, step and tick count
		' from gs_end, gs_div and gs_ndiv.
		v = stat_scale(h, maxint)
		If v = 1 Then
			disp_histogramx = 1
			Exit Function
		End If
		d3 = 0
		d4 = gs_end
		c = gs_div
		nv = gs_ndiv
		e = 900
		If graph_subaxis = 1 Then
			myPen.Width = 1
			myPen.Color = g_color(8)
			For j = 0 To nv
				f = 900 - (j * 800) / nv
				mygx1 = 100 * xratio
				mygy1 = f * yratio
				mygx2 = (e + 30) * xratio
				mygy2 = f * yratio
				gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)
			Next 
			myPen.Width = 1
			myPen.Color = g_color(0)
		End If
		
		
		mybrush.Color = gr_color(0)
		myPen.Color = g_color(0)
		' Bar positions and widths are proportional to the boundary values across logical x
		' 100..900, so wider intervals give wider bars.
		For i = 0 To nrow - 1
			a = 100 + (e - 100) * (x(i) - d1) / nint
			b = (e - 100) * dx(i) / nint
			f = 900 - w(i) / d4 * 800
			g = w(i) / d4 * 800
			mygx = a * xratio
			mygy = f * yratio
			mygw = b * xratio
			mygh = g * yratio
			gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
			gimage.DrawRectangle(myPen, mygx, mygy, mygw, mygh)
		Next 
		
		myPen.Color = g_color(0)
		
		mygx1 = 50 * xratio
		mygy1 = 900 * yratio
		mygx2 = (e + 50) * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)
		
		mygx1 = 100 * xratio
		mygy1 = 50 * yratio
		mygx2 = 100 * xratio
		mygy2 = 910 * yratio
		gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)
		
		ht = repdecimal(dxmin)
		' Puts a tick at every boundary, labelled with its value in default formatting and centred
		' beneath it.
		For i = 0 To nrow
			a = 100 + (e - 100) * (x(i) - d1) / nint
			mygx1 = a * xratio
			mygy1 = 900 * yratio
			mygx2 = 900 * xratio
			mygy2 = 910 * yratio
			gimage.DrawLine(myPen, mygx1, mygy1, mygx1, mygy2)
			b = gtextwidth(Format(x(i), ""), myFont.Size) / 2
			mygx = a * xratio - b
			mygy = 915 * yratio
			gimage.DrawString(Format(x(i), ""), myFont, mysbrush, mygx, mygy)
		Next

		ht = repdecimal(c)
		' Labels the y axis at multiples of gs_div, using the format from repdecimal of that step.
		For j = 1 To nv
			f = 900 - (j * 800) / nv
			mygx1 = 100 * xratio
			mygy1 = f * yratio
			mygx2 = 90 * xratio
			mygy2 = f * yratio
			gimage.DrawLine(myPen, mygx1, mygy1, mygx2, mygy2)

			b = gtextwidth(Format(d3 + c * j, ht), myFont.Size)
			mygx = 78 * xratio - b
			mygy = f * yratio - myFont.Height / 2
			gimage.DrawString(Format(d3 + c * j, ht), myFont, mysbrush, mygx, mygy)

		Next

		disp_histogramx = 0
		Exit Function
		
ERR_: 
		g_message = "不均一ヒストグラムの描画に問題があります。(disp_histogramx)"
		disp_histogramx = 1
	End Function
End Class
