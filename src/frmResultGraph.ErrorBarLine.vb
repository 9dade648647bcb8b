' Draws a line graph with error bars onto gimage from g_resgraphdata. In that table, column 0
' holds x labels, row 0 holds series names, and each series uses a value column followed by its
' error column. The function first finds the range of the value columns and passes it to
' set_yaxis. It then uses yfirst, ylast, ydiv and ynd to draw error bars, connecting lines, axes,
' tick labels and an optional legend, on a logical 900-unit area scaled by xratio and yratio. It
' returns 0 on success, or 1 with g_message set.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	'誤差付き折れ線グラフの描画
	Private Function disp_line_err() As Integer
		On Error GoTo ERR_disp_line_err
		
		Dim i, j, w_rn, shift As Integer
		Dim myval1 As Double
		Dim mystr As String
		Dim xm, ym, xp, yp As Double
		Dim x1, y1, x2, y2, y3, y4 As Double
		Dim xitem1 As Double
		Dim yval1, yval2 As Object
		Dim xx1, xx2, xxp As Double
		Dim emyval1 As Object
		Dim xpos As Double
		Dim myfp As New System.Drawing.StringFormat
		
		'x軸方向上下余白
		Dim xmvline As Double
		
		'y軸のmaxとmin
		Dim ymax, ymin As Double
		Dim myret As Integer
		
		Dim xwid As Double
		Dim yval, xval As Double
		
		' The range is seeded from the first value cell. Only odd columns are scanned, so the
		' error magnitudes never widen the y range.
		ymax = g_resgraphdata(1, 1)
		ymin = g_resgraphdata(1, 1)
		
		'範囲を求める for Y
		For j = 0 To g_resgraphcol - 1 Step 2
			For i = 0 To g_resgraphrow - 1
				If CStr(g_resgraphdata(i + 1, j + 1)) <> "" Then
					If ymax < g_resgraphdata(i + 1, j + 1) Then
						ymax = g_resgraphdata(i + 1, j + 1)
					End If
					If ymin > g_resgraphdata(i + 1, j + 1) Then
						ymin = g_resgraphdata(i + 1, j + 1)
					End If
				End If
			Next 
		Next 
		' A result of 1 from set_yaxis is treated as a drawing failure.
		myret = set_yaxis(ymin, ymax)
		
		If myret = 1 Then GoTo ERR_disp_line_err
		
		w_rn = g_resgraphrow
		
		'基線の設定
		If graph_notes = 0 Then
			' With no legend the plot reaches x=900. Otherwise set_gexp runs first and the plot
			' stops 30 units left of gexpx.
			xwid = 900
		Else
			set_gexp()
			xwid = gexpx - 30
		End If
		yval = 900
		
		
		' xpos is where the x axis sits: at the bottom when the range is non-negative, at the top
		' (100) when non-positive, and otherwise at zero. Example: yfirst=-10, ylast=30, yval=900
		' gives 900-10/40*800=700.
		If yfirst >= 0 Then
			xval = yfirst
			xpos = yval
		Else
			If ylast <= 0 Then
				xval = ylast
				xpos = 100
			Else
				xval = 0
				xpos = yval - (0 - yfirst) / (ylast - yfirst) * (yval - 100)
			End If
		End If
		' x軸が縦方向なら
		If graph_xvertical = 1 Then
			' 誤差バーの下側が洩れるなら
			If xpos > yval - 100 Then
				' 見切れるところを広げて
				yval = yval - (xpos - yval + 50)
				' After yval shrinks to make room below the axis, the axis position is recomputed
				' with the same three cases. Example: xpos=900 gives yval=900-(900-900+50)=850.
				If yfirst >= 0 Then
					xval = yfirst
					xpos = yval
				Else
					If ylast <= 0 Then
						xval = ylast
						xpos = 100
					Else
						xval = 0
						xpos = yval - (0 - yfirst) / (ylast - yfirst) * (yval - 100)
					End If
				End If
			End If
		End If
		' At least two rows are needed because the spacing below divides by w_rn-1.
		If w_rn <= 1 Then GoTo ERR_disp_line_err
		'x軸文字上下の余白
		xmvline = (xwid - 100) / (w_rn - 1)
		
		mypen.Width = 1
		'x軸データ数
		shift = g_resgraphcol / 2
		' Optional horizontal grid lines are drawn at each of the ynd+1 tick heights, from yval up
		' to 100.
		If graph_subaxis = 1 Then
			mypen.Width = 1
			mypen.Color = g_color(8)
			mystr = repdecimal(ydiv)
			For i = 0 To ynd
				myval1 = yval - i * (yval - 100) / ynd
				mygx1 = 100 * xratio
				mygy1 = myval1 * yratio
				mygx2 = (xwid + 30) * xratio
				mygy2 = myval1 * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			Next 
			mypen.Width = 1
			mypen.Color = g_color(0)
		End If
		
		For i = 0 To shift - 1
			'三角
			For j = 1 To w_rn
				' Rows are spaced evenly from x=110. Example: w_rn=5 and xwid=900 give
				' xmvline=200, so rows fall at 110, 310 … 910.
				xitem1 = 110 + (j - 1) * xmvline
				x1 = 110 + (j - 1) * xmvline - 5
				x2 = 110 + (j - 1) * xmvline + 5
				
				yval1 = g_resgraphdata(j, 2 * i + 1)
				emyval1 = g_resgraphdata(j, 2 * i + 2)
				' A bar needs both the value and its error cell.
				If CStr(yval1) <> "" And CStr(emyval1) <> "" Then
					If yfirst = ylast Then
						y1 = yval
					Else
						y1 = yval - (yval1 - yfirst) / (ylast - yfirst) * (yval - 100)
						' y3 maps value minus error and y4 maps value plus error. Larger values
						' get smaller y, so they are drawn higher.
						y3 = yval - (yval1 - emyval1 - yfirst) / (ylast - yfirst) * (yval - 100)
						y4 = yval - (yval1 + CDbl(emyval1) - yfirst) / (ylast - yfirst) * (yval - 100)
					End If
					
					' Series colours cycle through 16 entries.
					mypen.Color = gr_color(i Mod 16)
					
					' Each bar is a vertical stem from y3 to y4 with 10-unit caps at both ends,
					' drawn only when graph_point is 1.
					If graph_point = 1 Then
						mygx1 = xitem1 * xratio
						mygy1 = y3 * yratio
						mygx2 = xitem1 * xratio
						mygy2 = y4 * yratio
						gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
						
						mygx1 = x1 * xratio
						mygy1 = y3 * yratio
						mygx2 = x2 * xratio
						mygy2 = y3 * yratio
						gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
						mygx1 = x1 * xratio
						mygy1 = y4 * yratio
						mygx2 = x2 * xratio
						mygy2 = y4 * yratio
						gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
					End If
				End If
			Next 
		Next 
		
		' The second pass joins consecutive rows of each series, so it runs to w_rn-1.
		For i = 0 To shift - 1
			For j = 1 To w_rn - 1
				x1 = 110 + (j - 1) * xmvline
				x2 = 110 + j * xmvline
				yval1 = g_resgraphdata(j, 2 * i + 1)
				yval2 = g_resgraphdata(j + 1, 2 * i + 1)
				emyval1 = g_resgraphdata(j, 2 * i + 2)
				If CStr(yval1) <> "" And CStr(yval2) <> "" Then
					If yfirst = ylast Then
						y1 = yval
						y2 = yval
					Else
						y1 = yval - (yval1 - yfirst) / (ylast - yfirst) * (yval - 100)
						y2 = yval - (yval2 - yfirst) / (ylast - yfirst) * (yval - 100)
					End If
					
					mypen.Color = gr_color(i Mod 16)
					mybrush.Color = gr_color(i Mod 16)
					
					mygx1 = x1 * xratio
					mygy1 = y1 * yratio
					mygx2 = x2 * xratio
					mygy2 = y2 * yratio
					' Draw line to screen.
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
					
					If graph_point = 1 Then
						' Markers go on every graph_pwidth-th row. Row 1's left point is added
						' separately, since segments only mark their right end.
						If j Mod graph_pwidth = 0 Then
							plotpoint(i, x2 * xratio, y2 * yratio)
						End If
						If j = 1 Then plotpoint(i, x1 * xratio, y1 * yratio)
					End If
					' xp and yp keep the last plotted point for the gap cases below.
					xp = x2
					yp = y2
				Else
					' When the left cell is empty and the right one is not, only the right point
					' is recorded and possibly marked.
					If CStr(yval1) = "" And CStr(yval2) <> "" And j >= 2 Then
						If yfirst = ylast Then
							y2 = yval
						Else
							y2 = yval - (yval2 - yfirst) / (ylast - yfirst) * (yval - 100)
						End If
						
						' Graph type 12 uses g_color(4) for the first series and g_color(9) for
						' all others.
						If g_graphtype = 12 Then
							If i = 0 Then
								mypen.Color = g_color(4)
								mybrush.Color = g_color(4)
							Else
								mypen.Color = g_color(9)
								mybrush.Color = g_color(9)
							End If
						Else
							mypen.Color = gr_color(i Mod 16)
							mybrush.Color = gr_color(i Mod 16)
						End If
						
						mygx1 = xp * xratio
						mygy1 = yp * yratio
						mygx2 = x2 * xratio
						mygy2 = y2 * yratio
						
						If graph_point = 1 Then
							If j Mod graph_pwidth = 0 Then
								plotpoint(i, x2 * xratio, y2 * yratio)
							End If
						End If
						xp = x2
						yp = y2
					ElseIf CStr(yval1) = "" And CStr(yval2) <> "" And j = 1 Then 
						If yfirst = ylast Then
							y2 = yval
						Else
							y2 = yval - (yval2 - yfirst) / (ylast - yfirst) * (yval - 100)
						End If
						xp = x2
						yp = y2
						If graph_point = 1 Then
							If j Mod graph_pwidth = 0 Then
								plotpoint(i, x2 * xratio, y2 * yratio)
							End If
						End If
					ElseIf CStr(yval1) <> "" And CStr(yval2) = "" And j = 1 Then 
						' When only row 1 has a value, that point is recorded and always marked if
						' points are on.
						If yfirst = ylast Then
							y1 = yval
						Else
							y1 = yval - (yval1 - yfirst) / (ylast - yfirst) * (yval - 100)
						End If
						xp = x1
						yp = y1
						If graph_point = 1 Then
							plotpoint(i, x1 * xratio, y1 * yratio)
						End If
					End If
				End If
			Next 
		Next 
		
		'軸を引く
		mypen.Width = 1
		mypen.Color = g_color(0)
		
		'x軸
		ym = xpos
		' The x axis runs at height xpos from 50 to xwid+50.
		mygx1 = 50 * xratio
		mygy1 = ym * yratio
		mygx2 = (xwid + 50) * xratio
		mygy2 = ym * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy1) ' Draw line to screen.
		
		' y軸
		mygx1 = 100 * xratio
		mygy1 = 50 * yratio
		mygx2 = 100 * xratio
		mygy2 = (yval + 50) * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) ' Draw line to screen.
		
		'x軸目盛線
		For i = 0 To w_rn - 1
			' Ticks use the same spacing as the data rows, so labels line up with points.
			xm = 110 + i * (xwid - 100) / (w_rn - 1)
			mygx1 = xm * xratio
			mygy1 = ym * yratio
			mygx2 = xm * xratio
			mygy2 = (ym + 10) * yratio
			' A tick is drawn only for a non-empty label.
			If CStr(g_resgraphdata(i + 1, 0)) <> "" Then gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			If graph_xvertical = 0 Then
				' The first label starts at its tick, and later ones are centred on it.
				If i = 0 Then
					mygx = xm * xratio
				Else
					mygx = xm * xratio - gtextwidth(g_resgraphdata(i + 1, 0), myfont.Size) / 2
				End If
				mygy = (ym + 15) * yratio
				gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mysbrush, mygx, mygy)
			Else
				If i = 0 Then
					mygx = xm * xratio
				Else
					' Vertical labels are centred using the font height instead of the text width.
					mygx = xm * xratio - myfont.Height / 2
				End If
				mygy = (ym + 15) * yratio
				myfp.FormatFlags = Drawing.StringFormatFlags.DirectionVertical
				gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mysbrush, mygx, mygy, myfp)
			End If
		Next 
		
		mystr = repdecimal(ydiv)
		'Y軸
		For i = 0 To ynd
			myval1 = yval - i * (yval - 100) / ynd
			mygx1 = 100 * xratio
			mygy1 = myval1 * yratio
			mygx2 = 90 * xratio
			mygy2 = myval1 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			' Y labels are right-aligned to x=78.
			mygx = 78 * xratio - gtextwidth(Format(yfirst + ydiv * i, mystr), myfont.Size)
			' The label equal to xval, within g_err0, is lifted above its line so it does not sit
			' on the x axis.
			If Math.Abs(yfirst - xval + ydiv * i) > g_err0 Then
				mygy = myval1 * yratio - myfont.Height / 2
			Else
				mygy = (myval1 - 2) * yratio - myfont.Height
			End If
			
			gimage.DrawString(Format(yfirst + ydiv * i, mystr), myfont, mysbrush, mygx, mygy)
		Next 
		
		If graph_notes = 1 Then
			'凡例
			For j = 0 To shift - 1
				mypen.Width = 1
				If g_graphtype = 12 Then
					If j = 0 Then
						mypen.Color = g_color(4)
						mybrush.Color = g_color(4)
					Else
						mypen.Color = g_color(9)
						mybrush.Color = g_color(9)
					End If
				Else
					mypen.Color = gr_color(j Mod 16)
					mybrush.Color = gr_color(j Mod 16)
				End If
				xx1 = gexpx
				xx2 = gexpx + 35
				xxp = (xx1 + xx2) / 2
				' Legend rows are 50*350/pctGraph.Height units apart, starting at gexpy.
				yp = gexpy + 50 * j * 350 / pctGraph.Height
				
				mygx1 = xx1 * xratio
				mygy1 = yp * yratio
				mygx2 = xx2 * xratio
				mygy2 = mygy1
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				If graph_point = 1 Then
					plotpoint(j, xxp * xratio, yp * yratio)
				End If
				
				mygx = (gexpx + 45) * xratio
				mygy = ((gexpy + 50 * j * 350 / pctGraph.Height) * yratio) - myfont.Height / 2
				' The legend text is the series name from row 0 of the value column.
				gimage.DrawString(g_resgraphdata(0, 2 * j + 1), myfont, mysbrush, mygx, mygy)
			Next 
			mypen.Width = 1
		End If
		
		myfp.Dispose()
		disp_line_err = 0
		Exit Function
		
ERR_disp_line_err: 
		' The StringFormat is also disposed on the error path before the function returns 1.
		myfp.Dispose()
		disp_line_err = 1
		g_message = "誤差付き折れ線グラフの描画に問題があります。(disp_line_err)"
		Exit Function
	End Function
End Class
