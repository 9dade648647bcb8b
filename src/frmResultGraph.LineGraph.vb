' Draws a line chart of the shared result table onto the form's graph image, working in a logical
' space about 1000 units wide that xratio and yratio scale to pixels. disp_line copies the table
' and optionally converts it to log10. It passes the data range to set_yaxis, then draws the grid,
' series lines, axes, tick labels and an optional legend. Row 0 of the table holds series names,
' column 0 holds x labels, and an empty string in a data cell marks a gap. The function returns 0
' on success and 1 on any failure. Option Compare Text makes this file's string comparisons
' case-insensitive.
Option Compare Text

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	Private Function disp_line() As Integer
		Dim y24 As Double
		Dim y22 As Double
		Dim y21 As Double
		' Any runtime error, such as CDbl on non-numeric text, jumps to disp_line_Error, which
		' makes the function return 1.
		On Error GoTo disp_line_Error
		
		Dim i As Integer
		Dim kx As Integer
		
		Dim k2 As Integer
		Dim k As Integer
		Dim kdate1 As String
		Dim k1, y0, y1, y2 As Double
		Dim x1, x2, d1, d2, d3, d4 As Double
		Dim d0 As Single
		Dim xstep As Double
		Dim ytick As Double
		Dim y11, y12 As Object
		Dim lg_ytitle As String
		Dim myFormat As New System.Drawing.StringFormat() '文字列の向き
		Dim myArray(,) As Object
		' Margins scale with the picture box: fX is the width ratio raised to 0.7, so a box twice
		' its initial width gives about 0.62 rather than 0.5. fY is the plain height ratio.
		Dim fX As Single = CSng((InitGWidth / pctGraph.Width) ^ 0.7)
		Dim fY As Single = InitGHeight / pctGraph.Height
		
		' The work is done on a private copy, so the log conversion and blanking below never
		' change g_resgraphdata.
		ReDim myArray(g_resgraphrow, g_resgraphcol)
		For kx = 0 To g_resgraphrow
			For k2 = 0 To g_resgraphcol
				myArray(kx, k2) = g_resgraphdata(kx, k2)
			Next k2
		Next kx
		
		' In log mode, positive values become log10 (100 becomes 2), while zero or negative values
		' become empty and are drawn as gaps. Row 0 and column 0 are left as they are.
		If gr_logy = 1 Then
			For kx = 1 To g_resgraphrow
				For k2 = 1 To g_resgraphcol
					If CStr(myArray(kx, k2)) <> "" Then
						If myArray(kx, k2) > 0 Then
							myArray(kx, k2) = Math.Log10(myArray(kx, k2))
						Else
							myArray(kx, k2) = ""
						End If
					End If
				Next k2
			Next kx
		End If
		
		' Max (x1) and min (x2) are seeded from the first filled cell of column 1. If column 1 has
		' none, both stay 0, so 0 falls inside the range.
		For kx = 0 To g_resgraphrow - 1
			'UPGRADE_WARNING: g_resgraphdata にはカスタム初期値があります。 's41232F34-B9D4-4036-B9FE-6C2CEBB8D1EE' をクリックしてください。
			If CStr(myArray(kx + 1, 1)) <> "" Then
				x1 = CDbl(myArray(kx + 1, 1))
				x2 = CDbl(myArray(kx + 1, 1))
				Exit For
			End If
		Next kx
		
		' Every data cell of every series is scanned for the largest (x1) and smallest (x2) value.
		For k2 = 0 To g_resgraphcol - 1
			For kx = 0 To g_resgraphrow - 1
				'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
				If CStr(myArray(kx + 1, k2 + 1)) <> "" Then
					If x1 < myArray(kx + 1, k2 + 1) Then
						x1 = myArray(kx + 1, k2 + 1)
					End If
					If x2 > myArray(kx + 1, k2 + 1) Then
						x2 = myArray(kx + 1, k2 + 1)
					End If
				End If
			Next kx
		Next k2
		
		' set_yaxis gets min then max, and a result of 1 counts as failure. From here, yfirst and
		' ylast are read as the bottom and top axis values, ydiv as the label step and ynd as the
		' number of tick intervals.
		k1 = set_yaxis(x2, x1) '目盛り調節
		If k1 = 1 Then
			GoTo disp_line_Error
		End If
		
		' k2 is the number of data rows, which is the number of points in each series.
		k2 = g_resgraphrow
		
		' The plot spans x from d0 to d1. Without a legend the right margin is 100*fX; with one,
		' the right edge follows gexpx after set_gleft.
		d0 = 120 * fX '始まり
		If (graph_notes = 0) Then
			d1 = 1000 - 100 * fX '終わり
		Else
			Call set_gleft()
			d1 = 1000 - (1000 - gexpx) * fX '凡例がある場合は凡例の右始まり
		End If
		' Values map linearly so that yfirst lands on y=d2 and ylast on y=100, which draws larger
		' values higher on screen. With yfirst 0 and ylast 10, the value 5 gives 900 - 0.5*800 =
		' 500.
		d2 = 900 '上
		
		' y24 is where the horizontal axis is drawn and y22 is the value it sits at. That is the
		' bottom for an all-positive range, the top (100) for an all-negative one, and otherwise
		' the zero line. For example, yfirst -5 and ylast 15 give y24 = 900 - 0.25*800 = 700.
		If yfirst >= 0 Then
			y22 = yfirst
			y24 = d2
		Else
			If ylast <= 0 Then
				y22 = ylast
				y24 = 100
			Else
				y22 = 0
				y24 = d2 - (-(yfirst) / (ylast - yfirst)) * (d2 - 100)
			End If
		End If
		
		' Slanted or vertical x labels need about 100 units below the axis. If the axis sits lower
		' than d2-100, the plot bottom is raised by the shortfall (an axis at 900 moves d2 to
		' 800), and y22 and y24 are recomputed from the new d2.
		If graph_xvertical > 0 Then
			If y24 > d2 - 100 Then
				d2 = d2 - (y24 - d2 + 100)
				If yfirst >= 0 Then
					y22 = yfirst
					y24 = d2
				Else
					If ylast <= 0 Then
						y22 = ylast
						y24 = 100
					Else
						y22 = 0
						y24 = d2 - (-(yfirst) / (ylast - yfirst)) * (d2 - 100)
					End If
				End If
			End If
		End If

		' The optional grid draws one horizontal line per y tick across the plot in g_color(8),
		' then returns the pen to g_color(0).
		If graph_subaxis = 1 Then
			mypen.Width = 1
			'UPGRADE_WARNING: オブジェクト g_color() には、カスタム初期値がある場合があります。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
			mypen.Color = g_color(8)
			lg_ytitle = repdecimal(ydiv)
			For kx = 0 To ynd
				ytick = d2 - kx * (d2 - 100) / ynd
				mygx1 = d0 * xratio
				mygy1 = ytick * yratio
				mygx2 = (d1 + 30 * fX) * xratio
				mygy2 = ytick * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			Next kx
			mypen.Width = 1
			'UPGRADE_WARNING: オブジェクト g_color() には、カスタム初期値がある場合があります。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
			mypen.Color = g_color(0)
		End If
		
		' Points are spaced evenly: d0 120, d1 900 and 4 rows give an xstep of 260. Fewer than two
		' rows cannot form a segment and count as failure.
		If k2 > 1 Then
			xstep = (d1 - d0) / (k2 - 1)
			mypen.Width = 1
			' Each series i (column i+1) is walked one segment at a time, from row kx to row kx+1.
			' Between segments, y1 and y2 carry the last visible point in logical units.
			For i = 0 To g_resgraphcol - 1
				For kx = 1 To k2 - 1
					d3 = d0 + (kx - 1) * xstep     '始めのx座標
					d4 = d0 + kx * xstep           '終わりのx座標
					y11 = myArray(kx, i + 1)    '始めのy座標
					y12 = myArray(kx + 1, i + 1) '終わりのy座標
					If CStr(y11) <> "" And CStr(y12) <> "" Then
						' A zero-height range would divide by zero, so every point is put on d2
						' instead.
						If yfirst = ylast Then
							y21 = d2
							y0 = d2
						Else
							'２点とも数値のある場合
							y21 = d2 - ((y11 - yfirst) / (ylast - yfirst)) * (d2 - 100) '始めのy座標
							y0 = d2 - ((y12 - yfirst) / (ylast - yfirst)) * (d2 - 100)  '終わりのy座標
						End If
						
						' Graph type 12 uses two fixed colours: g_color(4) for the first series
						' and g_color(9) for the rest. Other types cycle through gr_color, so
						' series 17 reuses the colour of series 1.
						If g_graphtype = 12 Then
							If i = 0 Then
								'UPGRADE_WARNING: オブジェクトFrmResultGraph.mypen.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
								mypen.Color = g_color(4)
								'UPGRADE_WARNING: オブジェクト FrmResultGraph.mybrush.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
								mybrush.Color = g_color(4)
							Else
								'UPGRADE_WARNING: オブジェクト FrmResultGraph.mypen.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
								mypen.Color = g_color(9)
								'UPGRADE_WARNING: オブジェクト FrmResultGraph.mybrush.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
								mybrush.Color = g_color(9)
							End If
						Else
							'UPGRADE_WARNING: オブジェクト gr_color(i Mod 16) の既定プロパティを解決するにはOLE DefaultPropertyProxy が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
							'UPGRADE_WARNING: オブジェクト FrmResultGraph.mypen.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
							mypen.Color = gr_color(i Mod 16)
							'UPGRADE_WARNING: オブジェクト gr_color(i Mod 16) の既定プロパティを解決するにはOLE DefaultPropertyProxy が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
							'UPGRADE_WARNING: オブジェクト FrmResultGraph.mybrush.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
							mybrush.Color = gr_color(i Mod 16)
						End If
						
						mygx1 = d3 * xratio
						mygy1 = y21 * yratio
						mygx2 = d4 * xratio
						mygy2 = y0 * yratio
						gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)   '前の点と、今の点とをつなぐ線
						
						' Markers go on segment end points whose kx is a multiple of graph_pwidth
						' (a width of 2 marks rows 3, 5, ...), plus the first point of the series
						' once.
						If graph_point = 1 Then
							If kx Mod graph_pwidth = 0 Then plotpoint(i, d4 * xratio, y0 * yratio)
							If kx = 1 Then plotpoint(i, d3 * xratio, y21 * yratio)
						End If
						y1 = d4 '現在の点のxとyを保存
						y2 = y0
					Else
						' Here row kx is empty, row kx+1 is filled, and this is not the first
						' segment. The point is recorded as the new last visible one and is marked
						' under the same graph_pwidth rule.
						If CStr(y11) = "" And CStr(y12) <> "" And kx >= 2 Then
							'データの欠損が１点以上あって、次の点が可視の場合、その点から線を開始、
							'以降、データが続く限り直線を追加する
							If yfirst = ylast Then
								y0 = d2
							Else
								y0 = d2 - (((y12 - yfirst) / (ylast - yfirst)) * (d2 - 100))
							End If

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

							mygx1 = y1 * xratio
							mygy1 = y2 * yratio
							mygx2 = d4 * xratio
							mygy2 = y0 * yratio

							If graph_point = 1 Then
								If kx Mod graph_pwidth = 0 Then plotpoint(i, d4 * xratio, y0 * yratio)
							End If

							y1 = d4 '現在の点のxとyを保存
							y2 = y0

						Else
							' Here the first row is empty and the second is filled, so the series
							' starts at row 2: its position is saved and may be marked.
							If CStr(y11) = "" And CStr(y12) <> "" And kx = 1 Then
								If yfirst = ylast Then
									y0 = d2
								Else
									'データの始点が不明な場合、最初の値のある点から線が始まることとする
									y0 = d2 - ((y12 - yfirst) / (ylast - yfirst)) * (d2 - 100)
								End If

								y1 = d4 '現在の点のxとyを保存
								y2 = y0

								If graph_point = 1 Then
									If kx Mod graph_pwidth = 0 Then plotpoint(i, d4 * xratio, y0 * yratio)
								End If

							Else
								' Here the first row is filled and the second is empty, so no
								' segment starts from the first point. It is saved and, when
								' markers are on, marked unconditionally.
								If CStr(y11) <> "" And CStr(y12) = "" And kx = 1 Then
									'グラフの最初(kx=1)が可視で、これが最後の一つだけ可視の場合
									If yfirst = ylast Then
										y21 = d2
									Else
										y21 = d2 - ((y11 - yfirst) / (ylast - yfirst)) * (d2 - 100) '始めのy座標
									End If

									y1 = d3
									y2 = y21

									If graph_point = 1 Then
										plotpoint(i, d3 * xratio, y21 * yratio)
									End If
								End If
							End If
						End If
					End If
				Next kx
			Next i
		Else
			GoTo disp_line_Error
		End If

		' Both axes use g_color(0). The x axis at y24 overhangs the plot by 50*fX on each side,
		' and the y axis at d0 runs from 50 to d2+50.
		mypen.Width = 1
		mypen.Color = g_color(0)
		y1 = y24
		mygx1 = (d0 - 50 * fX) * xratio
		mygy1 = y1 * yratio
		mygx2 = (d1 + 50 * fX) * xratio
		mygy2 = y1 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy1) 'x目盛を設定して罫線を描く
		mygx1 = d0 * xratio
		mygy1 = 50 * yratio
		mygx2 = d0 * xratio
		mygy2 = (d2 + 50) * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		
		' Each row gets a tick at the same x as its data point. The tick is skipped when the row's
		' x label is empty.
		For kx = 0 To k2 - 1
			' Graph type 45 ticks and labels only rows whose x value is a multiple of
			' Stat.gs_width(0). With a width of 5, the value 10 gives 10.000001 Mod 5 ≈ 0.000001 <
			' 0.0001 and is kept, while 12 is skipped. The added 0.000001 lets a value stored
			' slightly under a multiple still pass.
			If g_graphtype = 45 Then
				'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
				If System.Math.Abs((myArray(kx + 1, 0) + 0.000001) Mod Stat.gs_width(0)) < 0.0001 Then
					k1 = d0 + kx * (d1 - d0) / (k2 - 1) 'x座標
					mygx1 = k1 * xratio
					mygy1 = y1 * yratio
					mygx2 = k1 * xratio
					mygy2 = (y1 + 10 * fY) * yratio
					If CStr(myArray(kx + 1, 0)) <> "" Then
						gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
					End If
				End If
			Else
				k1 = d0 + kx * (d1 - d0) / (k2 - 1) 'x座標
				mygx1 = k1 * xratio
				mygy1 = y1 * yratio
				mygx2 = k1 * xratio
				mygy2 = (y1 + 10 * fY) * yratio
				
				If CStr(myArray(kx + 1, 0)) <> "" Then
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If
			End If
			
			' graph_xvertical sets the label style. At 0, labels are horizontal and centred under
			' the tick, except the first, which starts at the tick so it stays inside. Below 90,
			' labels are rotated by that angle about a point xstep/5 right of the tick. From 90 up
			' to 91, they are rotated a quarter turn. At 91 and above, characters are stacked with
			' DirectionVertical and no rotation.
			If g_graphtype = 45 Then
				'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
				If System.Math.Abs((myArray(kx + 1, 0) + 0.000001) Mod Stat.gs_width(0)) < 0.0001 Then
					If graph_xvertical = 0 Then
						If kx = 0 Then
							mygx = k1 * xratio
						Else
							mygx = CDbl(k1 * xratio - gtextwidth(myArray(kx + 1, 0), myfont.Size) / 2)
						End If
						mygy = (y1 + 20 * fY) * yratio
						'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
						gimage.DrawString(myArray(kx + 1, 0), myfont, mysbrush, mygx, mygy)
					Else
						If graph_xvertical < 90 Then
							mygx = (k1 + xstep / 5) * xratio
							mygy = (y1 + 15) * yratio
							gimage.TranslateTransform(mygx, mygy)
							gimage.RotateTransform(graph_xvertical)
							'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
							gimage.DrawString(myArray(kx + 1, 0), myfont, mysbrush, 0, 0)
							' ResetTransform returns gimage to the identity, so the next tick and
							' label are drawn unrotated.
							gimage.ResetTransform()
						Else 'Vertical
							If graph_xvertical < 91 Then
								If kx = 0 Then
									mygx = CDbl(k1 * xratio + myfont.Height)
								Else
									mygx = CDbl(k1 * xratio + myfont.Height / 2)
								End If
								mygy = (y1 + 15) * yratio
								gimage.TranslateTransform(mygx, mygy)
								gimage.RotateTransform(90)
								'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
								gimage.DrawString(myArray(kx + 1, 0), myfont, mysbrush, 0, 0)
								gimage.ResetTransform()
							Else 'propotional
								If kx = 0 Then
									mygx = CDbl(k1 * xratio)
								Else
									mygx = CDbl(k1 * xratio - myfont.Height / 2)
								End If
								mygy = (y1 + 20 * fY) * yratio
								myFormat.FormatFlags = StringFormatFlags.DirectionVertical
								'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
								gimage.DrawString(myArray(kx + 1, 0), myfont, mysbrush, mygx, mygy, myFormat)
							End If
						End If
					End If
				End If
			Else
				If graph_xvertical = 0 Then
					If kx = 0 Then
						mygx = k1 * xratio
					Else
						mygx = CDbl(k1 * xratio - gtextwidth(CStr(myArray(kx + 1, 0)), myfont.Size) / 2)
					End If

					mygy = (y1 + 20 * fY) * yratio
					gimage.DrawString(myArray(kx + 1, 0), myfont, mysbrush, mygx, mygy)
				Else
					If graph_xvertical < 90 Then
						mygx = (k1 + xstep / 5) * xratio
						mygy = (y1 + 15) * yratio
						gimage.TranslateTransform(mygx, mygy)
						gimage.RotateTransform(graph_xvertical)
						gimage.DrawString(CStr(myArray(kx + 1, 0)), myfont, mysbrush, 0, 0)
						gimage.ResetTransform()
					Else 'Vertical
						If graph_xvertical < 91 Then
							If kx = 0 Then
								mygx = CDbl(k1 * xratio + myfont.Height)
							Else
								mygx = CDbl(k1 * xratio + myfont.Height / 2)
							End If
							mygy = (y1 + 15) * yratio
							gimage.TranslateTransform(mygx, mygy)
							gimage.RotateTransform(90)
							gimage.DrawString(myArray(kx + 1, 0), myfont, mysbrush, 0, 0)
							gimage.ResetTransform()
						Else 'propotional
							If kx = 0 Then
								mygx = CDbl(k1 * xratio)
							Else
								mygx = CDbl(k1 * xratio - myfont.Height / 2)
							End If
							mygy = (y1 + 20 * fY) * yratio
							myFormat.FormatFlags = StringFormatFlags.DirectionVertical
							gimage.DrawString(myArray(kx + 1, 0), myfont, mysbrush, mygx, mygy, myFormat)
						End If
					End If
				End If
			End If
		Next kx
		'y軸
		lg_ytitle = repdecimal(ydiv)
		' The y axis gets ynd+1 ticks spread evenly from d2 up to 100. Each is labelled yfirst +
		' ydiv*kx, using the format from repdecimal(ydiv).
		For kx = 0 To ynd
			ytick = d2 - kx * (d2 - 100) / ynd
			mygx1 = d0 * xratio
			mygy1 = ytick * yratio
			mygx2 = (d0 - 10 * fX) * xratio
			mygy2 = ytick * yratio 'y目盛を設定して罫線を描く
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			If gr_logy = 0 Then
				mygx = CDbl((d0 - 20 * fX) * xratio - gtextwidth(Format((yfirst + ydiv * kx), lg_ytitle), myfont.Size)) 'x
			Else
				' In log mode, labels show 10 raised to the tick value. Whole exponents print as
				' plain numbers (2 gives 100), and fractional ones get two decimals.
				If Math.Abs(yfirst + ydiv * kx) Mod 1 = 0 Then
					kdate1 = ""
				Else
					kdate1 = "0.00"
				End If
				mygx = CDbl((d0 - 20 * fX) * xratio - gtextwidth(Format(10 ^ (yfirst + ydiv * kx), kdate1), myfont.Size))
			End If
			' The label at the value where the x axis sits (y22) is moved fully above its tick so
			' it does not overlap the axis line. All other labels are centred vertically on their
			' tick.
			If System.Math.Abs(yfirst - y22 + ydiv * kx) > Mutil.g_err0 Then
				mygy = CDbl(ytick * yratio - myfont.Height / 2)
			Else
				mygy = CDbl((ytick - 2) * yratio - myfont.Height)
			End If
			If gr_logy = 0 Then
				gimage.DrawString(Format((yfirst + ydiv * kx), lg_ytitle), myfont, mysbrush, mygx, mygy)
			Else
				If Math.Abs(yfirst + ydiv * kx) Mod 1 = 0 Then
					kdate1 = ""
				Else
					kdate1 = "0.00"
				End If
				gimage.DrawString(Format(10 ^ (yfirst + ydiv * kx), kdate1), myfont, mysbrush, mygx, mygy)
			End If
		Next kx

		' The legend sits right of d1. Each series gets a short line from d1+35*fX to d1+70*fX, a
		' marker at its midpoint when markers are on, and its name from row 0. Entries are
		' 50*350/pctGraph.Height units apart, which is 50 when the box is 350 high.
		If graph_notes = 1 Then
			' The type 45 legend always uses the gr_color cycle. The other branch repeats the type
			' 12 colour rule used for the lines.
			If g_graphtype = 45 Then
				For k = 0 To g_resgraphcol - 1
					mypen.Width = 1
					mypen.Color = gr_color(k Mod 16)
					mybrush.Color = gr_color(k Mod 16)

					y1 = d1 + 35 * fX  '凡例の線の始まりx
					y21 = gexpy + CDbl(50 * k * 350) / pctGraph.Height  '凡例の線のy座標
					y0 = d1 + 70 * fX   '凡例の線の終わりx
					y12 = y21 '凡例の線の終わりy
					mygx1 = y1 * xratio
					mygy1 = y21 * yratio
					mygx2 = y0 * xratio
					mygy2 = mygy1
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

					If graph_point = 1 Then
						plotpoint(k, (y1 + y0) / 2 * xratio, y21 * yratio)
					End If

					mygx = CDbl((d1 + 80 * fX) * xratio)
					mygy = CDbl((gexpy + CDbl(50 * k * 350) / pctGraph.Height) * yratio - myfont.Height / 2)
					'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
					gimage.DrawString(myArray(0, k + 1), myfont, mysbrush, mygx, mygy)
				Next k
			Else
				For k = 0 To g_resgraphcol - 1
					If g_graphtype = 12 Then
						mypen.Width = 1
						If k = 0 Then
							'UPGRADE_WARNING: オブジェクト FrmResultGraph.mypen.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
							mypen.Color = g_color(4)
							'UPGRADE_WARNING: オブジェクト FrmResultGraph.mybrush.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
							mybrush.Color = g_color(4)
						Else
							'UPGRADE_WARNING: オブジェクト FrmResultGraph.mypen.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
							mypen.Color = g_color(9)
							'UPGRADE_WARNING: オブジェクト FrmResultGraph.mybrush.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
							mybrush.Color = g_color(9)
						End If
					Else
						mypen.Width = 1
						'UPGRADE_WARNING: オブジェクト FrmResultGraph.mypen.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
						mypen.Color = gr_color(k Mod 16)
						'UPGRADE_WARNING: オブジェクト FrmResultGraph.mybrush.Color の既定プロパティを解決するには、Item() が必要です。 'FCCC51B8-F6F4-41A4-A9F9-E12D9F1B2ABE' をクリックしてください。
						mybrush.Color = gr_color(k Mod 16)
					End If

					y1 = d1 + 35 * fX
					y21 = gexpy + CDbl(50 * k * 350) / pctGraph.Height
					y0 = d1 + 70 * fX
					y12 = y21
					mygx1 = y1 * xratio
					mygy1 = y21 * yratio
					mygx2 = y0 * xratio
					mygy2 = mygy1
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

					If graph_point = 1 Then
						plotpoint(k, (y1 + y0) / 2 * xratio, y21 * yratio)
					End If

					mygx = CDbl((d1 + 80 * fX) * xratio)
					mygy = CDbl((gexpy + CDbl(50 * k * 350) / pctGraph.Height) * yratio - myfont.Height / 2)
					'UPGRADE_WARNING: オブジェクト myArray() には、カスタム初期値がある場合があります。 '0ACE8FC5-1591-4D6B-891A-BEFDBCF79079' をクリックしてください。
					gimage.DrawString(myArray(0, k + 1), myfont, mysbrush, mygx, mygy)
				Next k
			End If
			mypen.Width = 1
		End If
		' Both exits dispose myFormat before returning.
		myFormat.Dispose()
		disp_line = 0
		Exit Function
' The failure path returns 1 and sets g_message to a Japanese note that drawing the line graph
' failed.
disp_line_Error: 
		disp_line = 1
		myFormat.Dispose()
		g_message = "折れ線グラフの描画に問題があります。(disp_line)"
	End Function
End Class
