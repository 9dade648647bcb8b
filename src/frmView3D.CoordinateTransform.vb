' Fits the points of every displayed set in mp into a cube of size gscale centred on the origin,
' applies the chosen animation offset, rotates the result by deg1 and deg2, and stores a depth
' value in dp for each point. change_3Ddata first picks per-axis limits (xmin, xmax, xnd, xdiv), a
' centre xmed and a reference span rmax, then rewrites the coordinates in place using those shared
' fields. set_multimaxmin measures each model's bounding box, centre and largest span.
' set_multidata uses those arrays to stack the models along the third axis and flatten them into
' mp, so set_multimaxmin must run before set_multidata. Each function returns 0 on success and 1
' after any runtime error.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Partial Public Class frmView3D
	Inherits System.Windows.Forms.Form

    ' ******************************************************************************************************************
    '    frmView3D.vb (MODULE-13)

    '３次元描画時の設定

	Private Function change_3Ddata() As Integer
		'３次元発表用グラフの座標変換(データ個数×個数)

		On Error GoTo ErrorHandler

		Dim i As Integer
		Dim j As Integer
		Dim k As Integer 'ｶｳﾝﾀｰ
		Dim r As Integer
		Dim tmp As Double '一時作業用
		Dim f As Double 'ダミー変数

		'各軸ごとの表示範囲を求める(OM)
		If g_3Dgraphtype = 2 Or g_3Dgraphtype = 3 Or g_3Dgraphtype = -2 Then
			' With procmode 0 the limits are measured from the data; with any other procmode, xmin
			' and xmax keep the values they held before this call.
			If procmode = 0 Then
				For i = 0 To 2
					' The opposite extremes make the first point compared replace them; if no
					' point is scanned, these values stay and every span below is built from them.
					xmax(i) = -9.99999999E+99
					xmin(i) = 9.99999999E+99
				Next i
				For i = 0 To dispno - 1
					For j = 0 To setno(mp(i).no) - 1
						If xmax(0) < mp(i).gp(j).x1 Then
							xmax(0) = mp(i).gp(j).x1
						End If
						If xmax(1) < mp(i).gp(j).x2 Then
							xmax(1) = mp(i).gp(j).x2
						End If
						If xmax(2) < mp(i).gp(j).x3 Then
							xmax(2) = mp(i).gp(j).x3
						End If

						If xmin(0) > mp(i).gp(j).x1 Then
							xmin(0) = mp(i).gp(j).x1
						End If
						If xmin(1) > mp(i).gp(j).x2 Then
							xmin(1) = mp(i).gp(j).x2
						End If
						If xmin(2) > mp(i).gp(j).x3 Then
							xmin(2) = mp(i).gp(j).x3
						End If
					Next j
				Next i
			End If

			For i = 0 To 2
				xnd(i) = 2
				xdiv(i) = (xmax(i) - xmin(i)) / xnd(i)
			Next i

			'グラフ軸設定
			Dim xmintmp() As Double = New Double(2) {}
			Dim xmaxtmp() As Double = New Double(2) {}
			For i = 0 To 2
				' Each range is pulled in by 1e-6 before stat_scale is called, and its result is
				' read back at once from the shared gs_init, gs_end, gs_ndiv and gs_div.
				stat_scale(xmin(i) + 0.000001, xmax(i) - 0.000001)
				xmin(i) = gs_init
				xmax(i) = gs_end
				xnd(i) = gs_ndiv
				xdiv(i) = gs_div
			Next i

			' Finds the widest axis, taking its division count into k and its step into tmp; for
			' spans 10, 40 and 20, rmax is 40 and k and tmp come from axis 1, and the strict <
			' keeps the earlier axis on a tie.
			For i = 0 To 2 'たて横高さの最大値を求める
				If i = 0 Then
					rmax = xmax(0) - xmin(0) : k = xnd(0) : tmp = xdiv(0)
				Else
					If rmax < xmax(i) - xmin(i) Then
						rmax = xmax(i) - xmin(i) : k = xnd(i) : tmp = xdiv(i)
					End If
				End If
			Next i
			' Widens every axis to rmax around its own midpoint, so 0..10 with rmax 40 becomes
			' -15..25 and the box turns into a cube.
			For i = 0 To 2 '軸方向を拡大し，四角にする
				xmintmp(i) = (xmax(i) + xmin(i)) / 2 - rmax / 2
				xmaxtmp(i) = (xmax(i) + xmin(i)) / 2 + rmax / 2
			Next i
			For i = 0 To 2 '軸方向を拡大し，四角にする
				xmin(i) = xmintmp(i)
				xmax(i) = xmaxtmp(i)
				' All three axes share the widest axis's division count and step, so their grid
				' spacing matches.
				xnd(i) = k : xdiv(i) = tmp
			Next i

		ElseIf g_3Dgraphtype = 15 Then
			' Type 15 measures the limits whatever procmode is, and, unlike types 2, 3 and -2,
			' scales each axis on its own without squaring the box.
			For i = 0 To 2
				xmax(i) = -9.99999999E+99
				xmin(i) = 9.99999999E+99
			Next i
			For i = 0 To dispno - 1
				For j = 0 To setno(mp(i).no) - 1

					If xmax(0) < mp(i).gp(j).x1 Then
						xmax(0) = mp(i).gp(j).x1
					End If
					If xmax(1) < mp(i).gp(j).x2 Then
						xmax(1) = mp(i).gp(j).x2
					End If
					If xmax(2) < mp(i).gp(j).x3 Then
						xmax(2) = mp(i).gp(j).x3
					End If

					If xmin(0) > mp(i).gp(j).x1 Then
						xmin(0) = mp(i).gp(j).x1
					End If
					If xmin(1) > mp(i).gp(j).x2 Then
						xmin(1) = mp(i).gp(j).x2
					End If
					If xmin(2) > mp(i).gp(j).x3 Then
						xmin(2) = mp(i).gp(j).x3
					End If

				Next j
			Next i

			For i = 0 To 2
				stat_scale(xmin(i) + 0.000001, xmax(i) - 0.000001)
				xmin(i) = gs_init
				xmax(i) = gs_end
				xnd(i) = gs_ndiv
				xdiv(i) = gs_div
			Next i

		ElseIf g_3Dgraphtype = 23 Then
			' Type 23 takes the limits, division counts and steps from g_axisdata; types 10 and 11
			' below take only the limits and keep xnd and xdiv unchanged.
			xmin(0) = g_axisdata.xmin
			xmin(1) = g_axisdata.ymin
			xmin(2) = g_axisdata.zmin
			xmax(0) = g_axisdata.xmax
			xmax(1) = g_axisdata.ymax
			xmax(2) = g_axisdata.zmax
			xnd(0) = g_axisdata.xnd
			xnd(1) = g_axisdata.ynd
			xnd(2) = g_axisdata.znd
			xdiv(0) = g_axisdata.xdiv
			xdiv(1) = g_axisdata.ydiv
			xdiv(2) = g_axisdata.zdiv
		ElseIf g_3Dgraphtype = 10 Or g_3Dgraphtype = 11 Then
			xmin(0) = g_axisdata.xmin
			xmin(1) = g_axisdata.ymin
			xmin(2) = g_axisdata.zmin
			xmax(0) = g_axisdata.xmax
			xmax(1) = g_axisdata.ymax
			xmax(2) = g_axisdata.zmax
		End If

		' centermode 0 centres on the box midpoint with rmax as the largest span; centermode 1
		' centres on the origin and doubles the largest absolute limit, so limits -5..20 give rmax
		' 40 and cover ±20 around zero; other values leave xmed and rmax as they were.
		If centermode = 0 Then
			rmax = 0
			For i = 0 To 2 '軸の中央値を設定
				xmed(i) = (xmin(i) + xmax(i)) / 2
				If rmax < xmax(i) - xmin(i) Then rmax = xmax(i) - xmin(i)
			Next i
		ElseIf centermode = 1 Then
			rmax = 0
			For i = 0 To 2 '軸の中央値を設定
				xmed(i) = 0
				If rmax < Math.Abs(xmax(i)) Then rmax = Math.Abs(xmax(i))
				If rmax < Math.Abs(xmin(i)) Then rmax = Math.Abs(xmin(i))
			Next i
			rmax = rmax * 2
		End If

		'データの大きさをそろえる
		If g_3Dgraphtype = 1 Or g_3Dgraphtype = 4 Or g_3Dgraphtype = 23 Or g_3Dgraphtype = 10 Then
			' These types scale x and z each by its own span, so a centred axis runs from
			' -gscale/2 to gscale/2; for 0..10 with gscale 100, maxx is 50 and minx is -50, and a
			' zero span falls back to ±gscale/2 to avoid dividing by zero.
			If xmax(2) = xmin(2) Then
				maxz = gscale / 2 : minz = -gscale / 2
			Else
				maxz = (xmax(2) - xmed(2)) * gscale / (xmax(2) - xmin(2)) : minz = (xmin(2) - xmed(2)) * gscale / (xmax(2) - xmin(2))
			End If

			If xmax(0) = xmin(0) Then
				maxx = gscale / 2 : minx = -gscale / 2
			Else
				maxx = (xmax(0) - xmed(0)) * gscale / (xmax(0) - xmin(0)) : minx = (xmin(0) - xmed(0)) * gscale / (xmax(0) - xmin(0))
			End If
		Else '(OM)
			' The other types divide by the shared rmax, keeping the data's proportions; in the
			' centermode 1 branch xmed is zero, so it drops out of the formulas.
			If centermode = 0 Then

				maxz = (xmax(2) - xmed(2)) * gscale / rmax : minz = (xmin(2) - xmed(2)) * gscale / rmax
				maxx = (xmax(0) - xmed(0)) * gscale / rmax : minx = (xmin(0) - xmed(0)) * gscale / rmax

			Else
				maxz = xmax(2) * gscale / rmax : minz = xmin(2) * gscale / rmax
				maxx = xmax(0) * gscale / rmax : minx = xmin(0) * gscale / rmax
			End If

		End If
		'座標軸設定
		rmin = xmax(0) - xmin(0)
		' rmin, started from the x span, ends as the narrowest of the three spans.
		For i = 1 To 2
			If rmin > xmax(i) - xmin(i) Then rmin = xmax(i) - xmin(i)
		Next i
		' A return of 1 from add_axis goes to the error exit, so change_3Ddata also returns 1.
		If graph_dispaxis3d = 1 Then '0:no axis, 1: axis
			r = add_axis()
			If r = 1 Then GoTo ErrorHandler
		End If

		'描画データ内容を書き換え（データ変換）
		If g_3Dgraphtype = 1 Or g_3Dgraphtype = 4 Or g_3Dgraphtype = 5 Or g_3Dgraphtype = 7 Or g_3Dgraphtype = 8 Or g_3Dgraphtype = 10 Or g_3Dgraphtype = 11 Or g_3Dgraphtype = 12 Or g_3Dgraphtype = 13 Then
			' Each coordinate is centred on xmed and divided by its own axis span; the second axis
			' is negated, flipping it on screen.
			For i = 0 To dispno - 1
				For j = 0 To setno(mp(i).no) - 1
					mp(i).gp(j).x1 = (mp(i).gp(j).x1 - xmed(0)) * gscale / (xmax(0) - xmin(0))
					mp(i).gp(j).x2 = -(mp(i).gp(j).x2 - xmed(1)) * gscale / (xmax(1) - xmin(1))
					' A flat model (zero z span) sits on the centre plane, as the fallback range above puts it.
					If xmax(2) = xmin(2) Then mp(i).gp(j).x3 = 0 Else mp(i).gp(j).x3 = (mp(i).gp(j).x3 - xmed(2)) * gscale / (xmax(2) - xmin(2))

					' The condition holds only when no is -1 or -2, so only those sets have their
					' radius r rescaled; this sits inside the point loop, so it runs once for each
					' point of the set.
					If Not (mp(i).no <> -1 And mp(i).no <> -2) Then
						' Type 5 multiplies r by radius_ratio alone, other types also by gscale
						' over the z span, and procmode 3 leaves r unchanged.
						If Not procmode = 3 Then '表面変形はデータの変動を無視する(ひっくり返る)
							If g_3Dgraphtype = 5 Then
								mp(i).r = mp(i).r * radius_ratio
							Else
								mp(i).r = mp(i).r * gscale / (xmax(2) - xmin(2)) * radius_ratio
							End If
						End If
					End If

					' actionparam is the phase: modes 1 and 2 shift x or y by up to gscale/20 in a
					' sine wave along z, mode 7 shifts y along x with the phase reversed, mode 3
					' at actionparam π scales z by 0.8 and x and y by 1.1, and mode 4 moves the
					' set by up to twice sep(i), with a sign taken from its first point.
					If actionmode = 1 Then '動く動画の場合 X基準
						mp(i).gp(j).x1 = mp(i).gp(j).x1 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
					ElseIf actionmode = 2 Then 'Y基準
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
					ElseIf actionmode = 7 Then
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x1 / gscale * 3.14159265358979 - actionparam * 0.5)
					ElseIf actionmode = 3 Then '拡大の場合
						mp(i).gp(j).x3 = mp(i).gp(j).x3 * (1 - 0.2 * Math.Sin(actionparam * 0.5))
						mp(i).gp(j).x1 = mp(i).gp(j).x1 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
						mp(i).gp(j).x2 = mp(i).gp(j).x2 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
					ElseIf actionmode = 4 Then '中心から分離した場合の座標(中心位置にかかわらず同方向)にする
						mp(i).gp(j).x1 = mp(i).gp(j).x1 + Math.Sign(mp(i).gp(0).x1) * sep(i).x1 * (1 - Math.Cos(actionparam * 0.3))
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + Math.Sign(mp(i).gp(0).x2) * sep(i).x2 * (1 - Math.Cos(actionparam * 0.3))
						mp(i).gp(j).x3 = mp(i).gp(j).x3 + Math.Sign(mp(i).gp(0).x3) * sep(i).x3 * (1 - Math.Cos(actionparam * 0.3))
					End If
				Next j
			Next i

		ElseIf g_3Dgraphtype = 23 Then
			For i = 0 To dispno - 1
				For j = 0 To setno(mp(i).no) - 1

					mp(i).gp(j).x1 = (mp(i).gp(j).x1 - xmed(0)) * gscale / (xmax(0) - xmin(0))
					mp(i).gp(j).x2 = -(mp(i).gp(j).x2 - xmed(1)) * gscale / (xmax(1) - xmin(1))
					mp(i).gp(j).x3 = (mp(i).gp(j).x3 - xmed(2)) * gscale / (xmax(2) - xmin(2))

					If Not (mp(i).no <> -1 And mp(i).no <> -2) Then
						' In this branch r is scaled by gscale over the z span without
						' radius_ratio, and procmode 1 skips the scaling.
						If Not g_3Dgraphtype = 5 And Not procmode = 1 Then
							mp(i).r = mp(i).r * gscale / (xmax(2) - xmin(2))
						End If
					End If

					If actionmode = 1 Then '動く動画の場合 X基準
						mp(i).gp(j).x1 = mp(i).gp(j).x1 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
					ElseIf actionmode = 2 Then 'Y基準
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
					ElseIf actionmode = 7 Then
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x1 / gscale * 3.14159265358979 - actionparam * 0.5)
					ElseIf actionmode = 3 Then '拡大の場合
						mp(i).gp(j).x3 = mp(i).gp(j).x3 * (1 - 0.2 * Math.Sin(actionparam * 0.5))
						mp(i).gp(j).x1 = mp(i).gp(j).x1 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
						mp(i).gp(j).x2 = mp(i).gp(j).x2 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
					ElseIf actionmode = 4 Then '中心から分離した場合の座標(中心位置にかかわらず同方向)にする
						mp(i).gp(j).x1 = mp(i).gp(j).x1 + Math.Sign(mp(i).gp(0).x1) * sep(i).x1 * (1 - Math.Cos(actionparam * 0.3))
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + Math.Sign(mp(i).gp(0).x2) * sep(i).x2 * (1 - Math.Cos(actionparam * 0.3))
						mp(i).gp(j).x3 = mp(i).gp(j).x3 + Math.Sign(mp(i).gp(0).x3) * sep(i).x3 * (1 - Math.Cos(actionparam * 0.3))
					End If

				Next j
			Next i
		Else
			' The remaining types come here: type 15 divides by each axis's own span, while the
			' rest divide all three axes by the shared rmax so the data keep their true
			' proportions.
			For i = 0 To dispno - 1 '等比変換のデータの場合
				For j = 0 To setno(mp(i).no) - 1

					If g_3Dgraphtype = 15 Then '２軸等比変換の場合
						mp(i).gp(j).x1 = (mp(i).gp(j).x1 - xmed(0)) * gscale / (xmax(0) - xmin(0))
						mp(i).gp(j).x2 = -(mp(i).gp(j).x2 - xmed(1)) * gscale / (xmax(1) - xmin(1))
						mp(i).gp(j).x3 = (mp(i).gp(j).x3 - xmed(2)) * gscale / (xmax(2) - xmin(2))
					Else
						mp(i).gp(j).x1 = (mp(i).gp(j).x1 - xmed(0)) * gscale / rmax
						mp(i).gp(j).x2 = -(mp(i).gp(j).x2 - xmed(1)) * gscale / rmax
						mp(i).gp(j).x3 = (mp(i).gp(j).x3 - xmed(2)) * gscale / rmax

						If Not (mp(i).no <> -1 And mp(i).no <> -2) Then
							If Not g_3Dgraphtype = 5 And Not procmode = 1 Then
								mp(i).r = mp(i).r * gscale / rmax
							End If
						End If
					End If

					If actionmode = 1 Then '動く動画の場合 X基準
						mp(i).gp(j).x1 = mp(i).gp(j).x1 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
					ElseIf actionmode = 2 Then 'Y基準
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
					ElseIf actionmode = 7 Then
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x1 / gscale * 3.14159265358979 - actionparam * 0.5)
					ElseIf actionmode = 3 Then '拡大の場合
						mp(i).gp(j).x3 = mp(i).gp(j).x3 * (1 - 0.2 * Math.Sin(actionparam * 0.5))
						mp(i).gp(j).x1 = mp(i).gp(j).x1 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
						mp(i).gp(j).x2 = mp(i).gp(j).x2 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
					ElseIf actionmode = 4 Then '中心から分離した場合の座標
						mp(i).gp(j).x1 = mp(i).gp(j).x1 + Math.Sign(mp(i).gp(0).x1) * sep(i).x1 * (1 - Math.Cos(actionparam * 0.3))
						mp(i).gp(j).x2 = mp(i).gp(j).x2 + Math.Sign(mp(i).gp(0).x2) * sep(i).x2 * (1 - Math.Cos(actionparam * 0.3))
						mp(i).gp(j).x3 = mp(i).gp(j).x3 + Math.Sign(mp(i).gp(0).x3) * sep(i).x3 * (1 - Math.Cos(actionparam * 0.3))
					End If
				Next j
			Next i
		End If

		' In rotationmode 2 only the larger drag component turns the view: a mousedrx of 200 adds
		' π to deg1, and a mousedry of 200 takes π from deg2; equal components turn nothing.
		If rotationmode = 2 Then
			If Math.Abs(mousedrx) > Math.Abs(mousedry) Then
				deg1 = deg1 + 3.14159265358979 * mousedrx / 200
			End If
			If Math.Abs(mousedry) > Math.Abs(mousedrx) Then
				deg2 = deg2 - 3.14159265358979 * mousedry / 200
			End If
		End If

		'原点中心のXY,XZ,YZ軸の回転
		For i = 0 To dispno - 1
			For j = 0 To setno(mp(i).no) - 1
				' Rotates about the origin in the x–z plane by deg1; tmp holds the new x so that
				' the z formula still reads the old x.
				tmp = mp(i).gp(j).x1 * Math.Cos(deg1) + mp(i).gp(j).x3 * Math.Sin(deg1)
				mp(i).gp(j).x3 = -mp(i).gp(j).x1 * Math.Sin(deg1) + mp(i).gp(j).x3 * Math.Cos(deg1)
				mp(i).gp(j).x1 = tmp
			Next j
		Next i
		For i = 0 To dispno - 1
			For j = 0 To setno(mp(i).no) - 1
				' The y–z rotation by deg2 acts on the output of the deg1 rotation, so swapping
				' the two loops would give a different view.
				tmp = mp(i).gp(j).x2 * Math.Cos(deg2) - mp(i).gp(j).x3 * Math.Sin(deg2)
				mp(i).gp(j).x3 = mp(i).gp(j).x2 * Math.Sin(deg2) + mp(i).gp(j).x3 * Math.Cos(deg2)
				mp(i).gp(j).x2 = tmp
			Next j
		Next i

        ' dp is the rotated z divided by f, so a z of 50 gives dp 10 for type 4 and 50 otherwise.
        If g_3Dgraphtype = 4 Then
            f = 5
        Else
            f = 1
        End If

		For i = 0 To dispno - 1
			For j = 0 To setno(mp(i).no) - 1
				mp(i).gp(j).dp = mp(i).gp(j).x3 / f
			Next j
		Next i

		change_3Ddata = 0 : Exit Function

ErrorHandler:
		change_3Ddata = 1
	End Function

	''' <summary>
	''' For each model, scans every point of its n sets to find the per-axis bounds, then the centre
	''' and the largest span; the arrays are reallocated from modelno at each call.
	''' </summary>
	Private Function set_multimaxmin() As Integer
		On Error GoTo ErrorHandler

		ReDim multimax(modelno - 1, 2)
		ReDim multimin(modelno - 1, 2)
		ReDim multimed(modelno - 1, 2)
		ReDim multirmax(modelno - 1)

		Dim j As Integer
		Dim k As Integer
		Dim i As Integer

		For i = 0 To modelno - 1
			For k = 0 To 2
				multimax(i, k) = -9.99999999E+99
				multimin(i, k) = 9.99999999E+99
			Next k

			For k = 0 To model(i).n - 1
				For j = 0 To setno(model(i).mp(k).no) - 1
					If multimax(i, 0) < model(i).mp(k).gp(j).x1 Then
						multimax(i, 0) = model(i).mp(k).gp(j).x1
					End If
					If multimax(i, 1) < model(i).mp(k).gp(j).x2 Then
						multimax(i, 1) = model(i).mp(k).gp(j).x2
					End If
					If multimax(i, 2) < model(i).mp(k).gp(j).x3 Then
						multimax(i, 2) = model(i).mp(k).gp(j).x3
					End If
					If multimin(i, 0) > model(i).mp(k).gp(j).x1 Then
						multimin(i, 0) = model(i).mp(k).gp(j).x1
					End If
					If multimin(i, 1) > model(i).mp(k).gp(j).x2 Then
						multimin(i, 1) = model(i).mp(k).gp(j).x2
					End If
					If multimin(i, 2) > model(i).mp(k).gp(j).x3 Then
						multimin(i, 2) = model(i).mp(k).gp(j).x3
					End If
				Next j
			Next k

			multirmax(i) = 0
			For k = 0 To 2
				multimed(i, k) = (multimin(i, k) + multimax(i, k)) / 2
				If multirmax(i) < multimax(i, k) - multimin(i, k) Then multirmax(i) = multimax(i, k) - multimin(i, k)
			Next k

		Next i

		set_multimaxmin = 0 : Exit Function

ErrorHandler:
		set_multimaxmin = 1
		' On failure the function returns 1 and also leaves a message in g_message.
		g_message = "最大・最小の設定に問題があります。(set_multimaxmin)"
	End Function

    Private Function set_multidata() As Integer

        On Error GoTo ErrorHandler

        Dim point(modelno - 1) As DPoint

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim x As Integer
        Dim tmp As Double

        ' Stacks the models along the third axis so that each scaled box starts where the one
        ' below ends: model 0 with z 0..10, rmax 10 and size 2 reaches 1 above its centre, model 1
        ' with z 0..6, rmax 6 and size 3 reaches 1.5 below its own, so point(1).x3 is 2.5.
        For i = 0 To modelno - 1
            point(i).x1 = 0
            point(i).x2 = 0
            If i = 0 Then
                tmp = 0
            Else
                tmp = tmp + (multimax(i - 1, 2) - multimed(i - 1, 2)) / multirmax(i - 1) * model(i - 1).size + (multimed(i, 2) - multimin(i, 2)) / multirmax(i) * model(i).size
            End If
            point(i).x3 = tmp

        Next i

        ' g_3Dgraphrow only sizes mp, giving it dispno+1 slots; more sets than that raise an index
        ' error, and the function returns 1.
        dispno = g_3Dgraphrow
        ReDim mp(dispno)
        k = 0
        For i = 0 To modelno - 1
            For j = 0 To model(i).n - 1
                l = model(i).mp(j).no
                mp(k).no = l
                mp(k).c = model(i).mp(j).c
                mp(k).trans = 1

                ' gp holds setno(l) points, as set_multimodel3D read them: one for a sphere.
                ReDim mp(k).gp(setno(l) - 1)
                For x = 0 To setno(l) - 1
                    ' Each point is centred on its model's midpoint, divided by the model's
                    ' largest span and multiplied by its size, so a model spans size along its
                    ' longest axis; x from 0 to 10 with size 2 maps to -1..1 before the offset is
                    ' added.
                    mp(k).gp(x).x1 = point(i).x1 + (model(i).mp(j).gp(x).x1 - multimed(i, 0)) / multirmax(i) * model(i).size
                    mp(k).gp(x).x2 = point(i).x2 + (model(i).mp(j).gp(x).x2 - multimed(i, 1)) / multirmax(i) * model(i).size
                    mp(k).gp(x).x3 = point(i).x3 + (model(i).mp(j).gp(x).x3 - multimed(i, 2)) / multirmax(i) * model(i).size
                Next x

                k = k + 1
            Next j
        Next i

        ' k counts the sets actually copied, and mp is trimmed to exactly that many so later loops
        ' over dispno match.
        dispno = k
        ReDim Preserve mp(dispno - 1)

        set_multidata = 0 : Exit Function

ErrorHandler:
        set_multidata = 1
    End Function

End Class
