' Draws a two-dimensional graph of line segments from the shared table g_resgraphdata onto gimage,
' using a 1000-unit logical frame that xratio and yratio scale to the image. Each axis range comes
' from g_axisdata, or, when its minimum holds the sentinel -9.99999999E+99, from the data's
' extremes passed through set_yaxis, which returns start, end and step in yfirst, ylast and ydiv.
' In axis mode 1, non-sentinel values in gs_first, gs_width and gs_last override that range;
' otherwise the chosen range is written back to those arrays. Ticks, labels, optional gray grid
' lines and both axes are drawn first, then each complete data row as one segment. The result is 0
' on success, or 1 with g_message set when any error or a failed set_yaxis jumps to ErrorHandler.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	'グラフGraphics
	
	'2次元線分関数グラフの表示
	Private Function disp_funcr2() As Integer
		'(出力)     response : 0=正常終了 1=異常終了
		Dim x1, x2 As Double
		Dim y1, y2 As Double
		Dim txd As Double
		Dim ty As Double
		Dim xdecp As Integer
		Dim ydecp As Integer
		Dim resp As Integer
		
		Dim width As Double
		Dim pixel As Double
		Dim xv1, yv1 As Double
		Dim yf1, yf2 As Double
		
		Dim x, y As Double
		
		Dim xd1, yd1, xd2, yd2 As Object
		
		Dim xf1, xf2 As Double
		
		Dim resgraphrow, resgraphcol As Integer
		Dim k As Integer
		Dim hd As Integer
		
		On Error GoTo ErrorHandler
		
		resgraphrow = g_resgraphrow
		resgraphcol = g_resgraphcol
		
		If g_axisdata.xmin = -9.99999999E+99 Then
			Dim xmax1 As Double
			Dim xmin1 As Double
			' The extremes start inverted so that the first data value replaces both of them.
			xmax1 = -System.Math.Abs(-9.99999999E+99)
			xmin1 = System.Math.Abs(-9.99999999E+99)
			
			' Xaxis
			For k = 0 To resgraphrow - 1
				' xmax1 ends as the largest X endpoint and xmin1 as the smallest. Rows missing
				' either X value are left out.
				If g_resgraphdata(k + 1, 1) <> "" And g_resgraphdata(k + 1, 3) <> "" Then
					If xmax1 < g_resgraphdata(k + 1, 1) Then
						xmax1 = g_resgraphdata(k + 1, 1)
					End If
					If xmax1 < g_resgraphdata(k + 1, 3) Then
						xmax1 = g_resgraphdata(k + 1, 3)
					End If
					If xmin1 > g_resgraphdata(k + 1, 1) Then
						xmin1 = g_resgraphdata(k + 1, 1)
					End If
					If xmin1 > g_resgraphdata(k + 1, 3) Then
						xmin1 = g_resgraphdata(k + 1, 3)
					End If
				End If
			Next k
			
			' set_yaxis is also used for the X range, and its results in yfirst, ylast and ydiv
			' must be copied here before the Y call overwrites them.
			resp = set_yaxis(xmin1, xmax1)
			If resp = 1 Then GoTo ErrorHandler
			x1 = yfirst
			x2 = ylast
			txd = ydiv
			' xdecp counts tick intervals; for example, x1 = 0, x2 = 10 and txd = 2 give 5.
			xdecp = (x2 - x1) / txd
		Else
			x1 = g_axisdata.xmin
			x2 = g_axisdata.xmax
			txd = g_axisdata.xdiv
			xdecp = (x2 - x1) / txd
		End If
		
		If g_axisdata.ymin = -9.99999999E+99 Then
			Dim ymax1 As Double
			Dim ymin1 As Double
			ymax1 = -System.Math.Abs(-9.99999999E+99)
			ymin1 = System.Math.Abs(-9.99999999E+99)
			
			' Yaxis
			For k = 0 To resgraphrow - 1
				If g_resgraphdata(k + 1, 2) <> "" And g_resgraphdata(k + 1, 4) <> "" Then
					If ymax1 < g_resgraphdata(k + 1, 2) Then
						ymax1 = g_resgraphdata(k + 1, 2)
					End If
					If ymax1 < g_resgraphdata(k + 1, 4) Then
						ymax1 = g_resgraphdata(k + 1, 4)
					End If
					If ymin1 > g_resgraphdata(k + 1, 2) Then
						ymin1 = g_resgraphdata(k + 1, 2)
					End If
					If ymin1 > g_resgraphdata(k + 1, 4) Then
						ymin1 = g_resgraphdata(k + 1, 4)
					End If
				End If
			Next k
			resp = set_yaxis(ymin1, ymax1)
			If resp = 1 Then GoTo ErrorHandler
			y1 = yfirst
			y2 = ylast
			ty = ydiv
			ydecp = (y2 - y1) / ty
		Else
			y1 = g_axisdata.ymin
			y2 = g_axisdata.ymax
			ty = g_axisdata.ydiv
			ydecp = (y2 - y1) / ty
		End If
		
		' Index 0 of the gs arrays holds the X axis and index 1 holds the Y axis.
		If gs_axismode = 1 Then
			If gs_first(0) <> -9.99999999E+99 Then x1 = gs_first(0)
			If gs_width(0) <> -9.99999999E+99 Then txd = gs_width(0)
			If gs_last(0) <> -9.99999999E+99 Then x2 = gs_last(0)
			
			If gs_first(1) <> -9.99999999E+99 Then y1 = gs_first(1)
			If gs_width(1) <> -9.99999999E+99 Then ty = gs_width(1)
			If gs_last(1) <> -9.99999999E+99 Then y2 = gs_last(1)
		Else
			gs_first(0) = x1
			gs_last(0) = x2
			gs_width(0) = txd
			
			gs_first(1) = y1
			gs_last(1) = y2
			gs_width(1) = ty
		End If
		
		' The plot area spans logical 100 to 900 on both axes, with Y flipped so that 900 is the
		' bottom.
		width = 900
		
		' yv1 is the logical X position of the vertical axis: the left edge unless the range
		' straddles zero. For example, x1 = -5 and x2 = 15 give 100 + 5/20*800 = 300.
		If x1 >= -Mutil.g_err0 Or x2 <= Mutil.g_err0 Then
			yv1 = 100
		Else
			yv1 = 100 + (-x1) / (x2 - x1) * (width - 100)
		End If
		
		' xv1 is the logical Y position of the horizontal axis: the bottom unless the range
		' straddles zero. For example, y1 = -2 and y2 = 6 give 900 - 2/8*800 = 700.
		If y1 >= -Mutil.g_err0 Or y2 <= Mutil.g_err0 Then
			xv1 = 900
		Else
			xv1 = 900 - (-y1) / (y2 - y1) * 800
		End If
		
		mypen.Color = g_color(0)
		
		x = x1
		' Adding g_err0 lets the last tick survive rounding error that builds up from repeated
		' additions of txd.
		While x <= x2 + Mutil.g_err0
			xf1 = 100 + (x - x1) * (width - 100) / (x2 - x1)
			
			' 小目盛り
			If graph_subaxis = 1 Then
				mypen.Color = System.Drawing.Color.LightGray
				mygx1 = xf1 * xratio
				mygy1 = 50 * yratio
				mygx2 = xf1 * xratio
				mygy2 = 950 * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			End If
			
			mypen.Color = g_color(0)
			mygx1 = xf1 * xratio
			mygy1 = xv1 * yratio
			mygx2 = xf1 * xratio
			mygy2 = (xv1 + 10) * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			' A label at zero, or at the vertical axis, is shifted 10 units right so that it
			' clears the axis; any other label is centred on its tick.
			If x >= -Mutil.g_err0 And x <= Mutil.g_err0 Then
				mygx = (xf1 + 10) * xratio
			Else
				If yv1 <= (xf1 + Mutil.g_err0) And yv1 >= (xf1 - Mutil.g_err0) Then
					mygx = (xf1 + 10) * xratio
				Else
                    If g_axisdata.xpimode = 1 Then
                        mygx = xf1 * xratio - gtextwidth(Mutil.rep_piexp(x), myfont.Size) / 2
                    Else
                        mygx = xf1 * xratio - gtextwidth(Format(x, Mutil.repdecimal(x)), myfont.Size) / 2
                    End If
				End If
			End If
			mygy = (xv1 + 15) * yratio
			
            If g_axisdata.xpimode = 1 Then
                gimage.DrawString(Mutil.rep_piexp(x), myfont, mysbrush, mygx, mygy)
            Else
                gimage.DrawString(Format(x, Mutil.repdecimal(x)), myfont, mysbrush, mygx, mygy)
            End If
			
			x = x + txd
		End While
		
		y = y1
		While y <= y2 + Mutil.g_err0
			' The y1 tick maps to 900 (bottom) and the y2 tick maps to 100 (top).
			yf1 = 900 - (y - y1) * 800 / (y2 - y1)
			
			' 小目盛り
			If graph_subaxis = 1 Then
				mypen.Color = System.Drawing.Color.LightGray
				mygx1 = 50 * xratio
				mygy1 = yf1 * yratio
				mygx2 = (width + 50) * xratio
				mygy2 = yf1 * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			End If
			
			mypen.Color = g_color(0)
			mygx1 = yv1 * xratio
			mygy1 = yf1 * yratio
			mygx2 = (yv1 - 10) * xratio
			mygy2 = yf1 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            If g_axisdata.ypimode = 1 Then
                ' Y labels are right-aligned so that they end 22 logical units left of the
                ' vertical axis.
                mygx = (yv1 - 22) * xratio - gtextwidth(Mutil.rep_piexp(y), myfont.Size)
            Else
                mygx = (yv1 - 22) * xratio - gtextwidth(Format(y, Mutil.repdecimal(y)), myfont.Size)
            End If

			mygy = yf1 * yratio - myfont.Height / 2
			
			' No Y label is drawn at zero or on the horizontal axis's row; only the tick mark is
			' drawn there.
			If y >= -Mutil.g_err0 And y <= Mutil.g_err0 Then
			ElseIf xv1 <= (yf1 + Mutil.g_err0) And xv1 >= (yf1 - Mutil.g_err0) Then
			Else
                If g_axisdata.ypimode = 1 Then
                    gimage.DrawString(Mutil.rep_piexp(y), myfont, mysbrush, mygx, mygy)
                Else
                    gimage.DrawString(Format(y, Mutil.repdecimal(y)), myfont, mysbrush, mygx, mygy)
                End If
			End If
			
			y = y + ty
		End While
		
		mypen.Color = g_color(0)
		
		mygx1 = 50 * xratio
		mygy1 = xv1 * yratio
		mygx2 = (width + 50) * xratio
		mygy2 = xv1 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		mygx1 = yv1 * xratio
		mygy1 = 50 * yratio
		mygx2 = yv1 * xratio
		mygy2 = 950 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		' When nofunc is 0, only the axes are drawn; when divcolor is 1, every segment is drawn in
		' g_color(1).
		If nofunc = 0 Then
		ElseIf divcolor = 1 Then
			mypen.Width = 1
			mypen.Color = g_color(1)
			
			pixel = (width - 100) / xdecp
			
			For k = 1 To g_resgraphrow
				xd1 = g_resgraphdata(k, 1)
				xd2 = g_resgraphdata(k, 3)
				yd1 = g_resgraphdata(k, 2)
				yd2 = g_resgraphdata(k, 4)
				' Columns 1 and 2 hold the start point and columns 3 and 4 hold the end point; a
				' row missing any of them is skipped.
				If CStr(xd1) <> "" And CStr(xd2) <> "" And CStr(yd1) <> "" And CStr(yd2) <> "" Then
					' 800 here equals width - 100, so the segments use the same mapping as the
					' ticks.
					xf1 = 100 + (xd1 - x1) / (x2 - x1) * 800
					xf2 = 100 + (xd2 - x1) / (x2 - x1) * 800
					yf1 = 900 - (yd1 - y1) / (y2 - y1) * 800
					yf2 = 900 - (yd2 - y1) / (y2 - y1) * 800
					mygx1 = xf1 * xratio
					mygy1 = yf1 * yratio
					mygx2 = xf2 * xratio
					mygy2 = yf2 * yratio
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If
			Next k
			
		Else
			mypen.Width = 1
			pixel = (width - 100) / xdecp
			For k = 1 To g_resgraphrow
				xd1 = g_resgraphdata(k, 1)
				xd2 = g_resgraphdata(k, 3)
				yd1 = g_resgraphdata(k, 2)
				yd2 = g_resgraphdata(k, 4)
				hd = g_resgraphdata(k, 5)
				If CStr(xd1) <> "" And CStr(xd2) <> "" And CStr(yd1) <> "" And CStr(yd2) <> "" Then
					xf1 = 100 + (xd1 - x1) / (x2 - x1) * 800
					xf2 = 100 + (xd2 - x1) / (x2 - x1) * 800
					yf1 = 900 - (yd1 - y1) / (y2 - y1) * 800
					yf2 = 900 - (yd2 - y1) / (y2 - y1) * 800
					mygx1 = xf1 * xratio
					mygy1 = yf1 * yratio
					mygx2 = xf2 * xratio
					mygy2 = yf2 * yratio
					' Column 5 selects one of 16 colours; for example, hd = 18 gives gr_color(2).
					mypen.Color = gr_color(hd Mod 16)
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If
			Next k
		End If
		
		' The shared pen is restored to its default width and colour for later drawing.
		mypen.Width = 1
		mypen.Color = g_color(0)
		
		disp_funcr2 = 0
		Exit Function
		
ErrorHandler:
		' g_message carries the error text to the caller.
		disp_funcr2 = 1
		g_message = "2次元線分関数グラフの描画に問題があります。(disp_funcr2)"
	End Function
	
End Class
