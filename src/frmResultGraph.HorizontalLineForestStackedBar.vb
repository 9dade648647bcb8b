' Three routines draw result tables onto gimage: a horizontal line chart with one line per data
' column, a forest plot, and a horizontal stacked bar chart. Each reads g_resgraphdata, where row
' 0 holds series names and column 0 holds row labels. Each works in logical units and scales to
' pixels through xratio and yratio. Rows fill the band from 100 to 900, and the value axis runs
' from a left gutter sized to the widest label out to gw. Each first settles the axis range
' through set_yaxis or stat_scale and the shared yfirst/ylast/ydiv/ynd or gs_* values, then draws
' data, ticks, axes and any legend. Each returns 0 on success and 1 on failure with g_message set,
' and leaves the shared mypen and mybrush recoloured.
Option Compare Text

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	'************************************************************************************************
	'　名称：disp_vline
	'
	'　機能：縦折れ線グラフを描画する。
	'
	'　返り値
	'　　０：正常終了
	'　　１：異常終了
	'************************************************************************************************
	Private Function disp_vline() As Integer
		
		Dim i, col, row, ret As Integer
		Dim tmps As String
		Dim d, datamax, datamin As Double
		Dim x, y, gw, w, www As Double
		Dim a0, a1, v, x0, xx0, xx1, yy0, yy1 As Double
		Dim drow, dcol As Integer
		Dim r1, r2, ga, gb As Double
		Dim ingx, ingy As Single
		
		
		On Error GoTo ErrHandler
		
		' Seeds min and max from the first non-empty cell of column 1; if that column is entirely
		' empty both stay 0, so 0 joins the range.
		For row = 0 To g_resgraphrow - 1
			If g_resgraphdata(row + 1, 1) <> "" Then
				datamin = g_resgraphdata(row + 1, 1)
				datamax = g_resgraphdata(row + 1, 1)
				Exit For
			End If
		Next row
		For col = 0 To g_resgraphcol - 1
			For row = 0 To g_resgraphrow - 1
				If g_resgraphdata(row + 1, col + 1) <> "" Then
					' After this loop datamax holds the largest value and datamin the smallest, so
					' set_yaxis receives (smallest, largest) in that order.
					If datamax < g_resgraphdata(row + 1, col + 1) Then
						datamax = g_resgraphdata(row + 1, col + 1)
					End If
					If datamin > g_resgraphdata(row + 1, col + 1) Then
						datamin = g_resgraphdata(row + 1, col + 1)
					End If
				End If
			Next 
		Next col
		' Percent mode fixes the axis at 0 to 1 in 0.1 steps unless the data exceeds 1 beyond the
		' g_err0 tolerance, in which case it scales normally.
		If (graph_percent = 0) Or (datamax > 1 + g_err0) Then
			ret = set_yaxis(datamin, datamax)
			If ret = 1 Then GoTo ErrHandler
		Else
			yfirst = 0
			ylast = 1
			ydiv = 0.1
			ynd = (1 + g_err0) * 10
		End If
		
		drow = g_resgraphrow
		' With a legend, the plot ends 10 units left of the legend position that set_gexp
		' computes.
		If graph_notes = 0 Then
			gw = 900 ' 注釈部分がない!
		Else
			set_gexp()
			gw = gexpx - 10
		End If
		
		d = 0
		For row = 0 To g_resgraphrow - 1
			' Text width is divided by xratio to bring it back to logical units, so the plot
			' starts 20 units past the widest row label, which begins at 50.
			a0 = gtextwidth(g_resgraphdata(row + 1, 0), myfont.Size) / xratio
			If d < a0 Then
				d = a0
			End If
		Next row
		x = 50 + d + 20
		
		If drow * g_resgraphcol <= 2 Then
			a1 = 0.5
		ElseIf drow * g_resgraphcol = 3 Then 
			a1 = 0.6
		ElseIf drow * g_resgraphcol = 4 Then 
			a1 = 0.7
		Else
			a1 = 0.8
		End If
		v = (1 - a1) / 2
		
		' xx0 is where the vertical axis stands: at the left edge if every value is non-negative,
		' at gw if every value is non-positive, otherwise at zero. For example, yfirst=-10,
		' ylast=30, x=170 and gw=900 give 170+10/40*730=352.5.
		If yfirst >= 0 Then
			x0 = yfirst
			xx0 = x
		ElseIf ylast <= 0 Then 
			x0 = ylast
			xx0 = gw
		Else
			x0 = 0
			xx0 = x + (0 - yfirst) / (ylast - yfirst) * (gw - x)
		End If
		
		w = 800 / drow
		www = w * a1
		
		mypen.Color = g_color(0)
		For col = 0 To g_resgraphcol - 1
			For row = 0 To drow - 1
				If g_resgraphdata(row + 1, col + 1) <> "" Then
					a0 = g_resgraphdata(row + 1, col + 1)
					' Linear map from value to x; row 0 sits at the top. With drow=4, w=200, and
					' row 0 centres at 200 while row 3 centres at 800.
					xx1 = x + (a0 - yfirst) / (ylast - yfirst) * (gw - x)
					yy1 = 900 - (drow - 1 - row) * w - 0.5 * w
				Else
					' An empty cell gets a dummy point that is neither drawn nor used as a line
					' start.
					xx1 = 0
					yy1 = 0
				End If
				' A negative value in percent mode ends the drawing with its own message.
				If (graph_percent = 1) And (a0 < 0) Then
					g_message = "パーセント表示では負の値は扱えません。"
					disp_vline = 1
					Exit Function
				End If
				' Series colours cycle every 16 columns.
				mypen.Color = gr_color(col Mod 16)
				mybrush.Color = gr_color(col Mod 16)
				
				mygx = xx1 * xratio
				mygy = yy1 * yratio
				
				' A segment is drawn only when this row and the previous row of the same column
				' both have values, so a blank cell breaks the line; ingx/ingy carry the last
				' drawn point.
				If (row > 0) And (g_resgraphdata(row + 1, col + 1) <> "") And (g_resgraphdata(row, col + 1) <> "") Then
					gimage.DrawLine(mypen, ingx, ingy, mygx, mygy)
					ingx = mygx
					ingy = mygy
				ElseIf (g_resgraphdata(row + 1, col + 1) <> "") Then 
					ingx = mygx
					ingy = mygy
				End If
				
				If g_resgraphdata(row + 1, col + 1) <> "" Then
					' plotpoint marks each non-empty cell with the column's marker.
					plotpoint(col, xx1 * xratio, yy1 * yratio)
				End If
				
			Next row
		Next col
		
		' Each row gets a grid line across the plot at its centre and its label at x=50, shifted
		' up half a font height.
		For row = 0 To drow - 1
			
			yy1 = 900 - (drow - 1 - row) * 800 / drow
			
			mygx1 = x * xratio
			mygx2 = gw * xratio
			mygy = (yy1 - w / 2) * yratio
			mypen.Color = g_color(15)
			gimage.DrawLine(mypen, mygx1, mygy, mygx2, mygy)
			
			mygx = 50 * xratio
			mygy = (yy1 - w / 2) * yratio - myfont.Height / 2
			mypen.Color = g_color(0)
			gimage.DrawString(g_resgraphdata(row + 1, 0), myfont, mysbrush, mygx, mygy)
		Next row
		
		' The tick label format is derived from the step size ydiv.
		tmps = Mutil.repdecimal((ydiv))
		
		' ynd+1 evenly spaced ticks labelled yfirst+ydiv*i; in percent mode "0%" renders 0.3 as
		' 30%.
		For i = 0 To ynd
			x0 = x + i * (gw - x) / ynd
			mygx1 = x0 * xratio
			mygy1 = 900 * yratio
			mygx2 = x0 * xratio
			mygy2 = 910 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			mygx = x0 * xratio
			mygy = 915 * yratio
			If graph_percent = 0 Then
				gimage.DrawString(Format(yfirst + ydiv * i, tmps), myfont, mysbrush, mygx, mygy)
			Else
				gimage.DrawString(Format(yfirst + ydiv * i, "0%"), myfont, mysbrush, mygx, mygy)
			End If
		Next i
		
		
		mypen.Color = g_color(0)
		a0 = xx0
		
		mygx1 = x * xratio
		mygy1 = 900 * yratio
		' The baseline overshoots the plot's right edge by 50 units.
		mygx2 = (gw + 50) * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		' Vertical axis drawn at the position chosen for xx0 above.
		mygx1 = a0 * xratio
		mygy1 = 50 * yratio
		mygx2 = a0 * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		' Each series gets a 35-unit line sample spaced 50 units apart, with a marker at its
		' midpoint when graph_point is 1, and the series name from row 0.
		If graph_notes = 1 Then
			For col = 0 To g_resgraphcol - 1
				mypen.Width = 1
				mypen.Color = gr_color(col Mod 16)
				mybrush.Color = gr_color(col Mod 16)
				
				ga = gexpx + 20
				gb = gexpy + 10 + 50 * col
				r1 = gexpx + 20 + 35
				r2 = gb
				
				
				mygx1 = ga * xratio
				mygy1 = gb * yratio
				mygx2 = r1 * xratio
				mygy2 = mygy1
				
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				
				
				If graph_point = 1 Then
					
					plotpoint(col, ((ga + r1) / 2 * xratio), (gb * yratio))
				End If
				
				mygx = (gexpx + 20 + 45) * xratio
				mygy = (gexpy + 10 + 50 * col) * yratio - myfont.Height / 2
				gimage.DrawString(g_resgraphdata(0, col + 1), myfont, mysbrush, mygx, mygy)
				
			Next col
			mypen.Width = 1
			
		End If
		
		disp_vline = 0
		Exit Function
		
' Runtime errors and set_yaxis failures land here; anything already drawn on gimage is not
' cleared.
ErrHandler: 
		disp_vline = 1
		g_message = "横折れ線グラフの描画に問題があります。(disp_vline)"
		Exit Function
	End Function
	
	'************************************************************************************************
	'　名称：disp_fplot
	'
	'　機能：フォレストプロットを描画する。
	'
	'　返り値
	'　　０：正常終了
	'　　１：異常終了
	'************************************************************************************************

	Private Function disp_fplot() As Integer
		
		Dim i, col, row, ret As Integer
		Dim tmps As String
		Dim d, datamax, datamin As Double
		Dim x, y, gw, w, www As Double
		Dim a0, a1, v, x0, y0, xx0, xx1, yy0, yy1 As Double
		Dim drow, dcol As Integer
		Dim ingx, ingy As Single
		Dim width As Double
		Dim mygy1, mygy2 As Single
		Dim myrd As Single
		Dim myp() As System.Drawing.Point
		
		On Error GoTo ErrHandler
		
		' Column 1 is the estimate, 2 the weight, 3 the lower and 4 the upper limit. datamin ends
		' as the smallest lower limit and datamax as the largest upper limit, and they reach
		' set_yaxis in that order.
		datamin = g_resgraphdata(0 + 1, 3)
		datamax = g_resgraphdata(0 + 1, 4)
		' The weight maximum is seeded from row 1, and the loop below skips the last row, so the
		' summary row's weight never scales the squares.
		width = g_resgraphdata(0 + 1, 2)
		
		For row = 0 To g_resgraphrow - 1
			If datamin > g_resgraphdata(row + 1, 3) Then
				datamin = g_resgraphdata(row + 1, 3)
			End If
			If datamax < g_resgraphdata(row + 1, 4) Then
				datamax = g_resgraphdata(row + 1, 4)
			End If
			If row < g_resgraphrow - 1 Then
				If width < g_resgraphdata(row + 1, 2) Then
					width = g_resgraphdata(row + 1, 2)
				End If
			End If
		Next row

		ret = set_yaxis(datamin, datamax)
		If ret = 1 Then GoTo ErrHandler
		
		drow = g_resgraphrow
		' Forest plots have no legend, so the plot always spans to 900.
		gw = 900 ' 注釈部分がない!
		
		d = 0
		For row = 0 To g_resgraphrow - 1
			a0 = gtextwidth(g_resgraphdata(row + 1, 0), myfont.Size) / xratio
			If d < a0 Then
				d = a0
			End If
		Next row
		x = 50 + d + 20
		
		If drow * g_resgraphcol <= 2 Then
			a1 = 0.5
		ElseIf drow * g_resgraphcol = 3 Then 
			a1 = 0.6
		ElseIf drow * g_resgraphcol = 4 Then 
			a1 = 0.7
		Else
			a1 = 0.8
		End If
		v = (1 - a1) / 2
		
		ReDim myp(3)
		
		' The vertical axis stands at the left plot edge; zero is marked separately at the end.
		x0 = yfirst
		xx0 = x
		
		w = 800 / drow
		www = 800 / drow
		
		a0 = www * a1
		
		mypen.Color = g_color(0)
		mybrush.Color = g_color(0)
		' Every row except the last is a study: a line from its lower to its upper limit at the
		' row centre, plus a filled square at the estimate.
		For row = 0 To drow - 1
			If row < drow - 1 Then
				a0 = g_resgraphdata(row + 1, 1)
				xx1 = g_resgraphdata(row + 1, 3)
				yy1 = g_resgraphdata(row + 1, 4)
				yy0 = x + (a0 - yfirst) / (ylast - yfirst) * (gw - x)
				xx1 = x + (xx1 - yfirst) / (ylast - yfirst) * (gw - x)
				yy1 = x + (yy1 - yfirst) / (ylast - yfirst) * (gw - x)
				
				mypen.Color = g_color(0)
				mygx = yy0 * xratio
				mygx1 = xx1 * xratio
				mygx2 = yy1 * xratio
				y0 = 900 - (drow - 1 - row) * www - 0.5 * www
				mygy = y0 * yratio
				gimage.DrawLine(mypen, mygx1, mygy, mygx2, mygy)
				
				' The square's side is w*sqrt(weight/maxweight), so its area is proportional to
				' weight; a weight of 25 against a maximum of 100 gives a side of 0.5w.
				y = w * (g_resgraphdata(row + 1, 2) / width) ^ 0.5
				myrd = y * yratio
				
				gimage.FillRectangle(mybrush, mygx - myrd / 2, mygy - myrd / 2, myrd, myrd)
			ElseIf row = g_resgraphrow - 1 Then 
				a0 = g_resgraphdata(row + 1, 1)
				xx1 = g_resgraphdata(row + 1, 3)
				yy1 = g_resgraphdata(row + 1, 4)
				yy0 = x + (a0 - yfirst) / (ylast - yfirst) * (gw - x)
				xx1 = x + (xx1 - yfirst) / (ylast - yfirst) * (gw - x)
				yy1 = x + (yy1 - yfirst) / (ylast - yfirst) * (gw - x)
				mygx = yy0 * xratio
				mygx1 = xx1 * xratio
				mygx2 = yy1 * xratio
				myrd = www
				myrd = www * yratio
				' The diamond's height is one row band in pixels, clipped to the interval's pixel
				' width so it is never taller than it is wide.
				If myrd > (mygx2 - mygx1) Then
					myrd = mygx2 - mygx1
				End If
				y0 = 900 - (drow - 1 - row) * www - 0.5 * www
				mygy = y0 * yratio
				mygy1 = (y0 * yratio) - myrd / 2
				mygy2 = (y0 * yratio) + myrd / 2
				' Vertices run left, top, right, bottom, giving a convex outline for FillPolygon.
				myp(0).X = mygx1
				myp(0).Y = mygy
				myp(1).X = mygx
				myp(1).Y = mygy1
				myp(2).X = mygx2
				myp(2).Y = mygy
				myp(3).X = mygx
				myp(3).Y = mygy2
				' The diamond uses g_color(12), and the brush is restored to black so later fills
				' are unaffected.
				mybrush.Color = g_color(12)
				gimage.FillPolygon(mybrush, myp)
				mybrush.Color = g_color(0)
			End If
		Next row
		
		
		mypen.Color = g_color(0)
		mybrush.Color = g_color(0)
		
		
		' Each row gets only a 5-unit tick at the axis, plus its label.
		For row = 0 To drow - 1
			
			yy1 = 900 - (drow - 1 - row) * 800 / drow
			
			mygx1 = x * xratio
			mygx2 = (x + 5) * xratio
			mygy = (yy1 - www / 2) * yratio
			gimage.DrawLine(mypen, mygx1, mygy, mygx2, mygy)
			
			mygx = 50 * xratio
			mygy = (yy1 - www / 2) * yratio - myfont.Height / 2
			gimage.DrawString(g_resgraphdata(row + 1, 0), myfont, mysbrush, mygx, mygy)
		Next row
		
		tmps = Mutil.repdecimal((ydiv))
		
		For i = 0 To ynd
			x0 = x + i * (gw - x) / ynd
			mygx1 = x0 * xratio
			mygy1 = 900 * yratio
			mygx2 = x0 * xratio
			mygy2 = 910 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			mygx = x0 * xratio
			mygy = 915 * yratio
			gimage.DrawString(Format(yfirst + ydiv * i, tmps), myfont, mysbrush, mygx, mygy)
		Next i
		
		
		mypen.Color = g_color(0)
		a0 = xx0
		
		mygx1 = x * xratio
		mygy1 = 900 * yratio
		mygx2 = (gw + 50) * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		mygx1 = a0 * xratio
		mygy1 = 50 * yratio
		mygx2 = a0 * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		' A reference line in g_color(4) is drawn at value 0 using the same value-to-x map as the
		' data.
		a0 = x + (0 - yfirst) / (ylast - yfirst) * (gw - x)
		mygx1 = a0 * xratio
		mygy1 = 50 * yratio
		mygx2 = a0 * xratio
		mygy2 = 900 * yratio
		
		mypen.Color = g_color(4)
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		mypen.Color = g_color(0)
		disp_fplot = 0
		Exit Function
		
ErrHandler: 
		disp_fplot = 1
		g_message = "フォレストプロットの描画に問題があります。(disp_fplot)"
		Exit Function
	End Function

	'************************************************************************************************
	'　名称：disp_hbar2
	'
	'　機能：横積み上げ棒グラフを描画する。
	'
	'　返り値
	'　　０：正常終了
	'　　１：異常終了
	'************************************************************************************************
	Private Function disp_hbar2() As Integer
		
		Dim i, col, row, ret, ndiv As Integer
		Dim tmps As String
		Dim ddata(), d, datamax, datamin As Double
		Dim x, y, gw, w, www As Double
		Dim a0, a1, v, xx0, xx1, xx2, yy0, yy1 As Double
		Dim drow, dcol As Integer
		Dim wtxt As Integer
		
		Dim mygmin, mygmax As Double
		
		On Error GoTo ErrHandler
		
		' ddata holds each row's total across all columns; the largest total sets the axis top.
		ReDim ddata(g_resgraphrow - 1)
		For row = 0 To g_resgraphrow - 1
			ddata(row) = 0
			For col = 0 To g_resgraphcol - 1
				ddata(row) = ddata(row) + g_resgraphdata(row + 1, col + 1)
			Next col
		Next row
		datamax = ddata(0)
		For row = 0 To g_resgraphrow - 1
			If datamax < ddata(row) Then
				datamax = ddata(row)
			End If
		Next row
		
		' stat_scale supplies the default tick step in gs_div.
		ret = stat_scale(0, datamax)
		If ret = 1 Then GoTo ErrHandler
		
		
		v = gs_div
		d = datamax
		' In axis mode 1, a user-set step or top overrides the computed one unless it still holds
		' the -9.99999999E+99 unset marker.
		If gs_axismode = 1 Then
			If gs_width(0) <> -9.99999999E+99 Then
				v = gs_width(0)
			End If
			If gs_last(0) <> -9.99999999E+99 Then
				' Subtracting 2*g_err0 lets a top that is an exact multiple of the step end there;
				' a computed maximum of exactly 40 with step 10 would instead get one more step,
				' to 50.
				d = gs_last(0) - 2 * g_err0
			End If
		End If
		' Counts steps until w reaches d; d=37 with v=10 gives w=40 and ndiv=4.
		ndiv = 0
		w = 0
		Do While d > w - g_err0
			w = w + v
			ndiv = ndiv + 1
		Loop 
		If (graph_percent = 0) Or (w > 1 + g_err0) Then
			yfirst = 0
			datamax = w
		Else
			yfirst = 0
			datamax = 1
			v = 0.1
			ndiv = 10
		End If
		
		drow = g_resgraphrow
		
		' The chosen step and top are written back to gs_width/gs_last, changing the state later
		' callers see.
		gs_width(0) = v
		gs_last(0) = d
		If graph_notes = 0 Then
			gw = 900 ' 注釈部分がない!
		Else
			set_gexp()
			gw = gexpx - 10
		End If
		
		
		d = 0
		For row = 0 To g_resgraphrow - 1
			datamin = gtextwidth(g_resgraphdata(row + 1, 0), myfont.Size) / xratio
			If d < datamin Then
				d = datamin
			End If
		Next row
		x = 50 + d + 20
		
		' The bar fills 0.6 of its band for up to 2 rows, 0.7 for 3, 0.8 for 4 and 0.9 beyond; y
		' centres the bar in its band.
		If drow <= 2 Then
			a1 = 0.6
		ElseIf drow <= 4 Then 
			a1 = 0.6 + 0.1 * (drow - 2)
		Else
			a1 = 0.9
		End If
		y = (1 - a1) / 2
		
		Dim mygh2 As Double
		Dim mygapy As Double
		w = 800 / drow
		mygapy = 800 / drow * a1
		www = mygapy * 0.8
		mygh2 = mygapy
		
		For row = 0 To drow - 1
			a0 = 0
			
			For col = 0 To g_resgraphcol - 1
				' With drow=4, w=200 and a1=0.8, row 3 gives yy1=896 and a bar from 736 to 864,
				' centred in its band of 700 to 900.
				yy1 = 900 - ((drow - 1 - row) + y) * w + 0.1 * mygh2
				' datamin is reused as the running cumulative end, so each segment spans from the
				' previous total to the new one.
				datamin = a0 + g_resgraphdata(row + 1, col + 1)
				If (graph_percent = 1) And (g_resgraphdata(row + 1, col + 1) < 0) Then
					g_message = "パーセント表示では負の値は扱えません。"
					disp_hbar2 = 1
					Exit Function
				End If
				xx0 = x + (a0 - yfirst) / (datamax - yfirst) * (gw - x)
				xx2 = x + (datamin - yfirst) / (datamax - yfirst) * (gw - x)
				mybrush.Color = gr_color(col Mod 16)
				' gmin and Abs let a negative value draw leftward with a positive width.
				mygmin = gmin(xx0, xx2)
				mygx = mygmin * xratio
				mygy = (yy1 - mygh2) * yratio
				mygw = Math.Abs(xx2 - xx0) * xratio
				mygh = 0.8 * mygh2 * yratio
				
				gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
				
				gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
				a0 = datamin
			Next col
		Next row
		
		mygx1 = x * xratio
		mygy1 = 900 * yratio
		mygx2 = (gw + 50) * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		mygx1 = x * xratio
		mygy1 = 50 * yratio
		mygx2 = x * xratio
		mygy = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		' Row ticks fall on band boundaries and extend 10 units left of the axis; labels go at
		' band centres.
		For row = 0 To drow - 1
			
			yy1 = 900 - (drow - 1 - row) * 800 / drow
			
			mygx1 = x * xratio
			mygy1 = yy1 * yratio
			mygx2 = (x - 10) * xratio
			mygy2 = yy1 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			mygx = 50 * xratio
			mygy = (yy1 - w / 2) * yratio - myfont.Height / 2
			gimage.DrawString(g_resgraphdata(row + 1, 0), myfont, mysbrush, mygx, mygy)
		Next row
		
		tmps = Mutil.repdecimal((v))
		
        For i = 0 To ndiv
            xx0 = x + i * (gw - x) / ndiv
            mygx1 = xx0 * xratio
            mygy1 = 900 * yratio
            mygx2 = xx0 * xratio
            mygy2 = 910 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            mygx = xx0 * xratio
            mygy = 915 * yratio
            If graph_percent = 0 Then
                gimage.DrawString(Format(yfirst + v * i, tmps), myfont, mysbrush, mygx, mygy)
            Else
                ' Percent labels multiply by 100 but use the format built from the step v.
                gimage.DrawString(Format((yfirst + v * i) * 100, tmps), myfont, mysbrush, mygx, mygy)
            End If
        Next 

        set_item()

        If graph_title = 1 Then
			wtxt = CInt(gtextwidth(graph_item(0), myfont.Size))
			' The title is centred between x=100 and gw by subtracting half its pixel width.
			mygx = (100 + (gw - 100) / 2) * xratio - wtxt / 2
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
			
			For col = 0 To g_resgraphcol - 1
				mybrush.Color = gr_color(col Mod 16)
				mygx = gexpx * xratio
				' Legend spacing and swatch height are rescaled by the picture box's current
				' height, so swatches keep their size as the graph is resized.
				mygy = (gexpy + (50 * col * 350 / pctGraph.Height)) * yratio
				mygw = 35 * xratio
				mygh = 30 * yratio * InitGHeight / pctGraph.Height
				gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
				gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
				
				mygx = (gexpx + 45) * xratio
				mygy = (gexpy + 50 * col * 350 / pctGraph.Height) * yratio
				gimage.DrawString(g_resgraphdata(0, col + 1), myfont, mysbrush, mygx, mygy)
			Next col
		End If
		
		
		disp_hbar2 = 0
		Exit Function
		
ErrHandler: 
		' On failure the function returns 1 and leaves its message in g_message for the caller.
		disp_hbar2 = 1
		g_message = "横棒グラフの描画に問題があります。(disp_hbar2)"
		Exit Function
	End Function
End Class
