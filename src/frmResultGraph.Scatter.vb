' Draws a scatter plot of the rows in g_resgraphdata (column 0 a label, column 1 x, column 2 y)
' onto gimage. It uses a logical 1000×1000 space whose plot area runs from 100 to 900, scaled by
' xratio and yratio. Axis scales come from stat_scale, or from the values in Stat when gs_axismode
' is 1, and are written back to Stat. Grid, axes, ticks, points, labels, a regression line or user
' curve, a spread ellipse, a density formula in sdensity and a dashed prediction band are then
' drawn in that order, all sharing the same scale.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Math

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Returns 0 when everything is drawn. Any runtime error, a stat_scale result of 1 or an
	''' igen_vector2 result of 0 jumps to the handler, which returns 1.
	''' </summary>
	Private Function disp_scat() As Integer
		On Error GoTo err_disp_scat
		
		Dim idx As Integer
        Dim isd As Integer

        Dim icon As Integer
        Dim ist As Integer
		Dim irr As Integer
		
		Dim ax As Double
		Dim ay As Double
		Dim ax3 As Double
		Dim ay3 As Double
		
		Dim ax1 As Double
		Dim ay1 As Double
		Dim ax2 As Double
        Dim ay2 As Double
        Dim ax_ls As Double
        Dim ay_ls As Double
        Dim ax_us As Double
        Dim ay_us As Double
        Dim ax_pre As Double
        Dim ay_pre As Double
		Dim gs_max(1) As Double
		Dim gs_min(1) As Double
        Dim irtn As Integer
		
		' Per-axis data range: idx 0 reads column 1 (x) and idx 1 reads column 2 (y). Row 1 seeds
		' both the minimum and the maximum, so at least one row is required.
		For idx = 0 To 1
			gs_max(idx) = g_resgraphdata(1, idx + 1)
			gs_min(idx) = g_resgraphdata(1, idx + 1)
			For isd = 2 To g_resgraphrow
				If gs_max(idx) < g_resgraphdata(isd, idx + 1) Then
					gs_max(idx) = g_resgraphdata(isd, idx + 1)
				End If
				If gs_min(idx) > g_resgraphdata(isd, idx + 1) Then
					gs_min(idx) = g_resgraphdata(isd, idx + 1)
				End If
			Next 
		Next 
		
		Dim gs_first(1) As Double
		Dim gs_last(1) As Double
		Dim gs_width(1) As Double
		Dim div_num(1) As Integer
        Dim gs_i_ini(1) As Double
		
		For idx = 0 To 1
			' stat_scale leaves its results in the shared gs_init and gs_div, which must be read
			' right after the call and before the next axis.
			irtn = stat_scale(gs_min(idx), gs_max(idx))
			If irtn = 1 Then GoTo err_disp_scat
			gs_first(idx) = gs_init
			gs_width(idx) = gs_div
			gs_i_ini(idx) = gs_max(idx)
			' A Stat value other than the -9.99999999e+99 sentinel overrides the computed one. The
			' tiny amount taken off the last value keeps a last value lying exactly on a tick from
			' adding an extra division below.
			If gs_axismode = 1 Then
				If Stat.gs_first(idx) <> -9.99999999e+99 Then
					gs_first(idx) = Stat.gs_first(idx)
				End If
				If Stat.gs_width(idx) <> -9.99999999e+99 Then
					gs_width(idx) = Stat.gs_width(idx)
				End If
				If Stat.gs_last(idx) <> -9.99999999e+99 Then
					gs_i_ini(idx) = Stat.gs_last(idx) - 0.000000000002
				End If
			End If
			
			' Steps from the first tick by the width until the maximum is covered. Example: first
			' 0, width 2, maximum 7 gives ticks 0, 2, 4, 6, 8, so div_num is 4 and gs_last is 8.
			div_num(idx) = 0
			ax = gs_first(idx)
			Do While gs_i_ini(idx) - ax + g_err0 > 0
				ax = ax + gs_width(idx)
				div_num(idx) = div_num(idx) + 1
			Loop 
			gs_last(idx) = ax
		Next 
		
		' Stores the resolved scale so that a later redraw in axis mode 1 can reuse it.
		For idx = 0 To 1
			Stat.gs_first(idx) = gs_first(idx)
			Stat.gs_last(idx) = gs_last(idx)
			Stat.gs_width(idx) = gs_width(idx)
		Next 
		
		' my_gr_min is the logical position where the other axis crosses at value 0. It is pinned
		' to an edge when the range lies all on one side of zero. Example: first -4, width 2,
		' div_num 6 gives 100 + (800/6)·2 ≈ 366.7, and o_dno is 2, the tick index at zero.
		Dim my_gr_min(1) As Double
		Dim o_dno(1) As Integer
		For idx = 0 To 1
			If gs_first(idx) >= 0 Then
				my_gr_min(idx) = 100
				o_dno(idx) = 0
			Else
				If gs_last(idx) <= 0 Then
					my_gr_min(idx) = 900
					o_dno(idx) = div_num(idx)
				Else
					my_gr_min(idx) = 100 + (800 / div_num(idx)) * (-gs_first(idx)) / gs_width(idx)
					o_dno(idx) = Int(((-gs_first(idx)) / gs_width(idx)) + g_err0)
				End If
			End If
			' Flips y, because screen y grows downward.
			If idx = 1 Then my_gr_min(idx) = 1000 - my_gr_min(idx)
		Next 
		
		Dim ix As Integer
		' Light grid lines are skipped where they would coincide with the axis line itself.
		If graph_subaxis = 1 Then
			mypen.Color = System.Drawing.Color.LightGray
			For ix = 0 To div_num(0)
				ax = 100 + (ix * 800) / div_num(0)
				If ax <> my_gr_min(0) Then
					mygx1 = ax * xratio
					mygy1 = 100 * yratio
					mygx2 = ax * xratio
					mygy2 = 900 * yratio
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If
			Next 
			For ix = 0 To div_num(1)
				ay = 900 - (ix * 800) / div_num(1)
				If ay <> my_gr_min(1) Then
					mygx1 = 100 * xratio
					mygy1 = ay * yratio
					mygx2 = 900 * xratio
					mygy2 = ay * yratio
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If
			Next 
		End If
		
		mypen.Color = g_color(0)
		mybrush.Color = g_color(0)
		
		' Axis lines extend 50 units past the plot area on each side.
		mygx1 = 50 * xratio
		mygy1 = my_gr_min(1) * yratio
		mygx2 = 950 * xratio
		mygy2 = my_gr_min(1) * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		mygx1 = my_gr_min(0) * xratio
		mygy1 = 50 * yratio
		mygx2 = my_gr_min(0) * xratio
		mygy2 = 950 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		
		Dim strform As String
		' One format string, taken from repdecimal of the tick width, is used for every label on
		' this axis.
		strform = repdecimal(gs_width(0))
		For ix = 0 To div_num(0)
			ax = 100 + (ix * 800) / div_num(0)
			mygx1 = ax * xratio
			mygy1 = (my_gr_min(1)) * yratio
			mygx2 = ax * xratio
			mygy2 = (my_gr_min(1) + 10) * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			mygx = (ax + 5) * xratio
			mygy = (my_gr_min(1) + 15) * yratio
			gimage.DrawString(Format(gs_first(0) + gs_width(0) * ix, strform), myfont, mybrush, mygx, mygy)
		Next 
		
		strform = repdecimal(gs_width(1))
		For ix = 0 To div_num(1)
			ay = 900 - (ix * 800) / div_num(1)
			mygx1 = (my_gr_min(0)) * xratio
			mygy1 = ay * yratio
			mygx2 = (my_gr_min(0) - 10) * xratio
			mygy2 = ay * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			' Y labels are right-aligned 22 units left of the axis by subtracting the measured
			' text width. They are vertically centred with half the font height.
			ax = my_gr_min(0) - 22
			ax3 = gtextwidth(Format(gs_first(1) + gs_width(1) * ix, strform), myfont.Size)
			ay3 = myfont.Height / 2
			' Skips the y label at the zero crossing so it does not overlap the x axis labels.
			If ix <> o_dno(1) Then
				mygx = ax * xratio - ax3
				mygy = ay * yratio - ay3
				gimage.DrawString(Format(gs_first(1) + gs_width(1) * ix, strform), myfont, mybrush, mygx, mygy)
			End If
		Next 
		
		mypen.Color = g_color(4)
		mybrush.Color = g_color(4)
		
		' Maps data to logical coordinates. Example: x range 0–8 with value 2 gives 100 + 2/8·800
		' = 300. Rows whose label starts with "#" get no marker but are still joined by connecting
		' lines.
		For isd = 0 To g_resgraphrow - 1
			ax = 100 + (g_resgraphdata(isd + 1, 1) - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
			ay = 900 - (g_resgraphdata(isd + 1, 2) - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
			
			If graph_point = 1 Then
				If SLeft(g_resgraphdata(isd + 1, 0), 1) <> "#" Then
					Call plotpoint(0, ax * xratio, ay * yratio)
				End If
			End If
			
			If isd > 0 Then
				If graph_connect = 1 Then
					mygx1 = ax1 * xratio
					mygy1 = ay1 * yratio
					mygx2 = ax * xratio
					mygy2 = ay * yratio
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If
			End If
			
			' ax1 and ay1 keep the previous point as the start of the next connecting segment.
			If isd < g_resgraphrow - 1 Then
				ax1 = ax
				ay1 = ay
			End If
		Next 
		
		mybrush.Color = g_color(0)
		If graph_label = 1 Then
			For isd = 0 To g_resgraphrow - 1
				ax = 100 + (g_resgraphdata(isd + 1, 1) - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
				ay = 900 - (g_resgraphdata(isd + 1, 2) - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
				mygx = (ax + 3) * xratio
				mygy = (ay + 3) * yratio
				If SLeft(g_resgraphdata(isd + 1, 0), 1) <> "#" Then
					gimage.DrawString(g_resgraphdata(isd + 1, 0), myfont, mybrush, mygx, mygy)
				End If
			Next 
		End If
		
		mypen.Color = g_color(0)
		
		' Regression line y = gr_reg(0)·x + gr_reg(1). At each x edge, if y falls outside the y
		' range, the endpoint slides along the line to where y equals the bottom or top value, so
		' the line stays inside the axes.
		If graph_regline = 1 Then
			ay_us = gr_reg(0) * gs_first(0) + gr_reg(1)
			If ay_us < gs_first(1) Then
				ay_us = gs_first(1)
				ax_us = (ay_us - gr_reg(1)) / gr_reg(0)
			ElseIf ay_us > gs_last(1) Then 
				ay_us = gs_last(1)
				ax_us = (ay_us - gr_reg(1)) / gr_reg(0)
			Else
				ax_us = gs_first(0)
				ay_us = gr_reg(0) * ax_us + gr_reg(1)
			End If
			
			ay_ls = gr_reg(0) * gs_last(0) + gr_reg(1)
			If ay_ls < gs_first(1) Then
				ay_ls = gs_first(1)
				ax_ls = (ay_ls - gr_reg(1)) / gr_reg(0)
			ElseIf ay_ls > gs_last(1) Then 
				ay_ls = gs_last(1)
				ax_ls = (ay_ls - gr_reg(1)) / gr_reg(0)
			Else
				ax_ls = gs_last(0)
				ay_ls = gr_reg(0) * ax_ls + gr_reg(1)
			End If
			
			ax_us = 100 + (ax_us - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
			ay_us = 900 - (ay_us - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
			
			ax_ls = 100 + (ax_ls - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
			ay_ls = 900 - (ay_ls - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
			
			mygx1 = ax_us * xratio
			mygy1 = ay_us * yratio
			mygx2 = ax_ls * xratio
			mygy2 = ay_ls * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		ElseIf graph_regline = 2 Then 
			Dim fstr1 As String
			Dim fstr2 As String
			fstr1 = g_string(0)
			fstr2 = g_string(1)
			
			Dim ax_ini As Double
			Dim ay_ini As Double
			Dim ax_fin As Double
			Dim ay_fin As Double
			Dim ax_step As Double
			Dim sstr_new As String
			ax_step = (gs_last(0) - gs_first(0)) / 50
			
			ax_pre = gs_first(0)
			sstr_new = set_valstring(fstr1, fstr2, ax_pre)
			ay_pre = valexp(0, sstr_new)
			
			For ix = 1 To 50
				ax = gs_first(0) + (ax_step * ix)
				sstr_new = set_valstring(fstr1, fstr2, ax)
				ay = valexp(0, sstr_new)
				
				ax_ini = 100 + (ax_pre - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
				ay_ini = 900 - (ay_pre - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
				
				If ax_ini >= 100 And ax_ini <= 900 Then
					If ay_ini >= 100 And ay_ini <= 900 Then
						ax_fin = 100 + (ax - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
						ay_fin = 900 - (ay - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
						If ax_fin >= 100 And ax_fin <= 900 Then
							If ay_fin >= 100 And ay_fin <= 900 Then
								mygx1 = ax_ini * xratio
								mygy1 = ay_ini * yratio
								mygx2 = ax_fin * xratio
								mygy2 = ay_fin * yratio
								gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
							End If
						End If
					End If
				End If
				ax_pre = ax
				ay_pre = ay
			Next 
		End If
		
		' Statistics over all rows for one group: count, means, population variances (divided by
		' n) and covariance. The correlation r follows, then slope r·sy/sx and intercept my −
		' slope·mx.
		Dim ie As Integer
		Dim ellipse_num As Integer
		ellipse_num = 1
		Dim nd(ellipse_num - 1) As Integer
		Dim avr(ellipse_num - 1, 2) As Double
		Dim avr_m(ellipse_num - 1, 1) As Double
		Dim my_gr_ave(ellipse_num - 1) As Double
		Dim my_gr_a(ellipse_num - 1) As Double
		Dim my_gr_b(ellipse_num - 1) As Double
		For ie = 0 To ellipse_num - 1
			nd(ie) = 0
			avr_m(ie, 0) = 0
			avr_m(ie, 1) = 0
			avr(ie, 0) = 0
			avr(ie, 1) = 0
			avr(ie, 2) = 0
			my_gr_ave(ie) = 0
			my_gr_a(ie) = 0
			my_gr_b(ie) = 0
			For isd = 0 To g_resgraphrow - 1
				nd(ie) = nd(ie) + 1
				avr_m(ie, 0) = avr_m(ie, 0) + Val(g_resgraphdata(isd + 1, 1))
				avr_m(ie, 1) = avr_m(ie, 1) + Val(g_resgraphdata(isd + 1, 2))
				avr(ie, 0) = avr(ie, 0) + Val(g_resgraphdata(isd + 1, 1)) ^ 2
				avr(ie, 1) = avr(ie, 1) + Val(g_resgraphdata(isd + 1, 2)) ^ 2
				avr(ie, 2) = avr(ie, 2) + Val(g_resgraphdata(isd + 1, 1)) * Val(g_resgraphdata(isd + 1, 2))
			Next 
		Next 
		For ie = 0 To ellipse_num - 1
			avr_m(ie, 0) = avr_m(ie, 0) / nd(ie)
			avr_m(ie, 1) = avr_m(ie, 1) / nd(ie)
			avr(ie, 0) = avr(ie, 0) / nd(ie) - avr_m(ie, 0) ^ 2
			avr(ie, 1) = avr(ie, 1) / nd(ie) - avr_m(ie, 1) ^ 2
			avr(ie, 2) = avr(ie, 2) / nd(ie) - avr_m(ie, 0) * avr_m(ie, 1)
			my_gr_ave(ie) = avr(ie, 2) / (avr(ie, 0) * avr(ie, 1)) ^ 0.5
			my_gr_a(ie) = my_gr_ave(ie) * (avr(ie, 1) / avr(ie, 0)) ^ 0.5
			my_gr_b(ie) = avr_m(ie, 1) - my_gr_ave(ie) * (avr(ie, 1) / avr(ie, 0)) ^ 0.5 * avr_m(ie, 0)
		Next 
		
		' The 2×2 covariance matrix is passed to igen_vector2. Below, each wr entry is
		' square-rooted as the spread along one ellipse axis, and uv serves as the rotation whose
		' columns give those axis directions.
		Dim xx(1, 1) As Double
		Dim wr(1) As Double
		Dim uv(1, 1) As Double
		Dim e_vector(ellipse_num - 1, 1) As Double
		Dim e_value(ellipse_num - 1, 1, 1) As Double
		
		For ie = 0 To ellipse_num - 1
			xx(0, 0) = avr(ie, 0)
			xx(1, 1) = avr(ie, 1)
			xx(0, 1) = avr(ie, 2)
			xx(1, 0) = avr(ie, 2)
			irr = igen_vector2(xx, 2, wr, uv)
			If irr = 0 Then GoTo err_disp_scat
			For idx = 0 To 1
				e_vector(ie, idx) = wr(idx)
				For ist = 0 To 1
					e_value(ie, idx, ist) = uv(idx, ist)
				Next 
			Next 
		Next 
		
		Dim st_angle As Double
        Dim dx1, dy1, dx2, dy2 As Double
        Dim st_rad As Double
		' The ellipse is drawn as 101 chords of 2π/100 radians, scaled by graph_probradius,
		' rotated by uv and shifted to the means. It is not clipped to the plot area.
		If graph_probradius <> 0 Then
			st_angle = 2 * PI / 100
			For ie = 0 To ellipse_num - 1
				For icon = 0 To 100
					st_rad = st_angle * icon
					dx1 = graph_probradius * e_vector(ie, 0) ^ 0.5 * Cos(st_rad)
					dy1 = graph_probradius * e_vector(ie, 1) ^ 0.5 * Sin(st_rad)
					dx2 = graph_probradius * e_vector(ie, 0) ^ 0.5 * Cos(st_rad + st_angle)
					dy2 = graph_probradius * e_vector(ie, 1) ^ 0.5 * Sin(st_rad + st_angle)
					
					ax1 = dx1 * e_value(ie, 0, 0) + dy1 * e_value(ie, 0, 1) + avr_m(ie, 0)
					ay1 = dx1 * e_value(ie, 1, 0) + dy1 * e_value(ie, 1, 1) + avr_m(ie, 1)
					ax2 = dx2 * e_value(ie, 0, 0) + dy2 * e_value(ie, 0, 1) + avr_m(ie, 0)
					ay2 = dx2 * e_value(ie, 1, 0) + dy2 * e_value(ie, 1, 1) + avr_m(ie, 1)
					
					
					ax1 = 100 + (ax1 - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
					ay1 = 900 - (ay1 - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
					
					ax2 = 100 + (ax2 - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
					ay2 = 900 - (ay2 - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
					
					mygx1 = ax1 * xratio
					mygy1 = ay1 * yratio
					mygx2 = ax2 * xratio
					mygy2 = ay2 * yratio
					mypen.Color = g_color(4)
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				Next 
			Next 
		End If
		
		' sdensity receives the bivariate normal density as text, with coefficients rounded to
		' four decimals. ds is 1/(2π·√(varx·vary − cov²)), dt_coe is −1/(2(1−r²)), and the cross
		' term is −2r/(sx·sy).
		ReDim sdensity(ellipse_num - 1)
		nellipse = ellipse_num
		Dim ds As Double
		Dim dr As Double
		Dim dt_coe As Double
		Dim rsd_pr As String
		Dim rpr_sx As String
		Dim rpr_ax As String
		Dim rpr_ay As String
		Dim rpr_axy As String
		Dim rpr_meanx As String
		Dim rpr_meany As String
		For ie = 0 To ellipse_num - 1
			ds = 1 / (2 * PI * (avr(ie, 0) * avr(ie, 1) - avr(ie, 2) ^ 2) ^ 0.5)
			dr = avr(ie, 2) / (avr(ie, 0) * avr(ie, 1)) ^ 0.5
			dt_coe = (-1) / (2 * (1 - dr ^ 2))
			rsd_pr = Format(ds, "0.0000")
			rpr_sx = Format(dt_coe, "0.0000")
			rpr_ax = Format(1 / avr(ie, 0), "0.0000")
			rpr_ay = Format(1 / avr(ie, 1), "0.0000")
			rpr_axy = Format((-2) * dr / (avr(ie, 0) * avr(ie, 1)) ^ 0.5, "0.0000")
			rpr_meanx = "(x" & "-(" & Format(avr_m(ie, 0), "0.0000") & "))"
			rpr_meany = "(y" & "-(" & Format(avr_m(ie, 1), "0.0000") & "))"
			sdensity(ie) = rsd_pr & "*exp(" & rpr_sx & "*" & "(" & rpr_ax & "*" & rpr_meanx & "^2+" & rpr_ay & "*" & rpr_meany & "^2+(" & rpr_axy & ")*" & rpr_meanx & "*" & rpr_meany & "))"
		Next 
		
		mypen.Color = g_color(0)
		
		Dim istudent As Integer
		Dim regconf_dash(1) As Single
        Dim regconf_div As Integer
		regconf_dash(0) = 1
		regconf_dash(1) = 3
		regconf_div = 50
        Dim c_st As Double
        Dim c_unbias As Double
        Dim st_student As Double
		
		' graph_regconf 1 uses tail 0.025 and 2 uses 0.005, each passed to vt_dist with n−2. Any
		' other value leaves st_student at 0.
		If graph_regconf >= 1 Then
			If graph_regconf = 1 Then
				st_student = 0.025
			ElseIf graph_regconf = 2 Then 
				st_student = 0.005
			End If
			For ix = 0 To ellipse_num - 1
				' c_unbias is the residual variance about the fitted line with an n−2 divisor, and
				' c_st equals n·varx. The band half-width is vt_dist·√(c_unbias·(1 + 1/n +
				' (x−mean)²/c_st)). istudent 0 draws the upper band and 1 the lower band.
				c_unbias = 0
				For isd = 0 To g_resgraphrow - 1
					ay = Val(g_resgraphdata(isd + 1, 1))
					c_unbias = c_unbias + (g_resgraphdata(isd + 1, 2) - my_gr_a(ix) * ay - my_gr_b(ix)) ^ 2
				Next 
				c_unbias = c_unbias / (g_resgraphrow - 2)
				c_st = avr(ix, 0) * (g_resgraphrow)
				For istudent = 0 To 1
					For isd = 0 To regconf_div
						If isd = 0 Then
							ax_pre = gs_first(0) + (gs_last(0) - gs_first(0)) * isd / regconf_div
							ay_pre = my_gr_a(ix) * ax_pre + my_gr_b(ix) + (1 - 2 * istudent) * vt_dist(g_resgraphrow - 2, st_student) * ((1 + 1 / g_resgraphrow + (ax_pre - avr_m(ix, 0)) ^ 2 / c_st) * c_unbias) ^ 0.5
							' A point outside the y range is replaced by the sentinel, so both
							' segments touching it are skipped.
							If ay_pre < gs_first(1) Then ay_pre = -9.99999999e+99
							If ay_pre > gs_last(1) Then ay_pre = -9.99999999e+99
						Else
							ax = gs_first(0) + (gs_last(0) - gs_first(0)) * isd / regconf_div
							ay = my_gr_a(ix) * ax + my_gr_b(ix) + (1 - 2 * istudent) * vt_dist(g_resgraphrow - 2, st_student) * ((1 + 1 / g_resgraphrow + (ax - avr_m(ix, 0)) ^ 2 / c_st) * c_unbias) ^ 0.5
							If ay < gs_first(1) Then ay = -9.99999999e+99
							If ay > gs_last(1) Then ay = -9.99999999e+99
							If ay_pre <> -9.99999999e+99 And ay <> -9.99999999e+99 Then
								ax1 = 100 + (ax_pre - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
								ay1 = 900 - (ay_pre - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
								ax2 = 100 + (ax - gs_first(0)) / (gs_last(0) - gs_first(0)) * 800
								ay2 = 900 - (ay - gs_first(1)) / (gs_last(1) - gs_first(1)) * 800
								mygx1 = ax1 * xratio
								mygy1 = ay1 * yratio
								mygx2 = ax2 * xratio
								mygy2 = ay2 * yratio
								' The dash pattern is applied only for this segment and the pen is
								' reset to solid afterwards, so later drawing with mypen is not
								' dashed.
								mypen.DashPattern = regconf_dash
								gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
								mypen.DashStyle = Drawing2D.DashStyle.Solid
							End If
							ax_pre = ax
							ay_pre = ay
						End If
					Next 
				Next 
			Next 
		End If
		
		Exit Function
' Error exit: returns 1 and leaves a message in g_message for the caller to show.
err_disp_scat: 
		disp_scat = 1
        g_message = "散布図の描画に問題があります。(disp_scat)"
		Exit Function
	End Function

End Class
