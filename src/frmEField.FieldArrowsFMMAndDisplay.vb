' Turns the shared charge list q (qno entries) into 3D drawings and result tables. cmdEField_Click
' samples the field on a grid and builds arrow segments. cmdFMM_Click runs, in a fixed order,
' set_init, cell building from the deepest level upward, local expansion, potential calculation
' and display, with variants picked by ncell and the checkboxes. Results pass through the shared
' g_3Dgraph* or g_resgrid* globals, which are filled before the matching form is created.
' cmdRedraw_Click repeats only the display step on the data left by the last run.
Option Compare Text
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Public Class frmEField
	Inherits System.Windows.Forms.Form
	
	'range of all charge
	
	'potential data
	'equipotential surface data
	
	'multi pole data
	Structure cellstruct
		Dim np As Integer
		Dim cs() As charge
		Dim mre(,) As Double
		Dim mim(,) As Double
		Dim lre(,) As Double
		Dim lim(,) As Double
		Dim zre(,) As Double
		Dim zim(,) As Double
		Dim cx() As Double
		''' <summary>
		''' Three-dimensional companions to the paired two-dimensional arrays above; ochk sits
		''' beside them as an integer array.
		''' </summary>
		Dim olre(,,) As Double
		Dim olim(,,) As Double
		Dim ochk() As Integer
	End Structure
	'cell data
	
	Structure charge
		''' <summary>
		''' The field sum weights each charge's contribution by c, and the sign of c picks the
		''' marker colour. x, y and z give the position used in the distance.
		''' </summary>
		Dim c As Double
		Dim x As Double
		Dim y As Double
		Dim z As Double
	End Structure
	''' <summary>
	''' Samples the field at the centre of every cell of an enx×eny×enz grid over the charge range.
	''' Each sample becomes one arrow whose length scales with how strong it is compared with the
	''' others. The arrows are written as line segments into g_3Dgraphdata, and a new 3D view is
	''' then opened.
	''' </summary>
	Private Sub cmdEField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEField.Click
		On Error GoTo ErrorHandler
		Dim theta As Double
		g_message = "電場の描画に問題があります。"
		
		Dim ret As Integer
		ret = set_init()
		If ret = 1 Then
			GoTo ErrorHandler
		End If
		
		Dim maxv As Double
		maxv = VB.Val(txtQRadius.Text)
		
		'電場表示
		Dim elm As String
		Dim c1 As Integer
		Dim enx, eny, enz As Integer
		Dim edx, edy, edz As Double
		Dim sd As Double
		Dim avgval, avgvalead, endela As Double
		Dim avgr As Double
		Dim ex, ey, ez As Double
		Dim logr As Double
		Dim ratio As Double
		Dim c_x, c_y As Double
		Dim a_x, a_y, a_z As Double
		Dim b_x, b_y, b_z As Double
		
		' txtMag holds "nx,ny,nz"; the appended comma makes every field end in a comma, so each
		' InStr finds its end. For example, "4,3,2" becomes "4,3,2,", giving enx=4, eny=3 and
		' enz=2.
		elm = DelSpace(txtMag.Text & ",")
		c1 = InStr(1, elm, ",", VB.CompareMethod.Text)
		Dim selm As String = SLeft(elm, c1 - 1)
		enx = CInt(VB.Val(selm))
		elm = SRight(elm, Len(elm) - c1)
		c1 = InStr(1, elm, ",") 
		selm = SLeft(elm, c1 - 1)
		eny = CInt(VB.Val(selm))
		elm = SRight(elm, Len(elm) - c1)
		c1 = InStr(1, elm, ",") 
		selm = SLeft(elm, c1 - 1)
		enz = CInt(VB.Val(selm))
		edx = (maxx - minx) / enx
		edy = (maxy - miny) / eny
		edz = (maxz - minz) / enz
		
		' Arrow tips sit a fixed distance sd from the sample point along the unit field direction.
		' For example, edx=edy=edz=1 gives sd=√3/2.5≈0.69.
		sd = (edx ^ 2 + edy ^ 2 + edz ^ 2) ^ 0.5 / 2.5
		' One column per grid cell: rows 0–2 hold the sample point, 3–5 the tip and 6 the field
		' magnitude. vlen counts the columns actually filled, which is fewer than the capacity
		' when points are skipped.
		Dim vvec(6, enx * eny * enz) As Double
		Dim vlen As Integer
		vlen = 0
		
		Dim ei, ej, ek, ea As Integer
		Dim ei1, ej1, ek1 As Double
		Dim vx, vy, vz, vr As Double
		For ei = 0 To enx - 1
			' Cell centre, e.g. minx=0, edx=2, ei=1 gives 3.
			ei1 = minx + edx * ei + edx / 2
			For ej = 0 To eny - 1
				ej1 = miny + edy * ej + edy / 2
				For ek = 0 To enz - 1
					ek1 = minz + edz * ek + edz / 2
					ex = 0
					ey = 0
					ez = 0
					For ea = 0 To qno - 1
						logr = ((ei1 - q(ea).x) ^ 2 + (ej1 - q(ea).y) ^ 2 + (ek1 - q(ea).z) ^ 2) ^ 0.5
						' A point closer than the charge radius maxv to any charge is dropped
						' entirely. The jump passes the store, so its partial sums are discarded
						' and vlen does not advance.
						If logr < maxv Then GoTo CONTINUE_ei
						' Each charge adds eps·c·(r−rq)/|r−rq|³, an inverse-square field along the
						' separation vector.
						ex = ex + eps * q(ea).c * (ei1 - q(ea).x) / logr ^ 3
						ey = ey + eps * q(ea).c * (ej1 - q(ea).y) / logr ^ 3
						ez = ez + eps * q(ea).c * (ek1 - q(ea).z) / logr ^ 3
					Next 
					
					vr = (ex ^ 2 + ey ^ 2 + ez ^ 2) ^ 0.5
					' A zero field has no direction, so the tip is left at the sample point
					' instead of dividing by vr=0.
					If vr > 0 Then
						vx = ei1 + sd * ex / vr
						vy = ej1 + sd * ey / vr
						vz = ek1 + sd * ez / vr
					Else
						vx = ei1
						vy = ej1
						vz = ek1
					End If
					
					
					vvec(0, vlen) = ei1
					vvec(1, vlen) = ej1
					vvec(2, vlen) = ek1
					vvec(3, vlen) = vx
					vvec(4, vlen) = vy
					vvec(5, vlen) = vz
					vvec(6, vlen) = vr
					vlen = vlen + 1
					
CONTINUE_ei: 
				Next 
			Next 
		Next 
		
		avgval = 0
		avgr = 0
		' Accumulates the sum and the sum of squares of the magnitudes, so the mean and the
		' standard deviation sqrt(E[v²]−mean²) come out of one pass.
		For ei = 0 To vlen - 1
			avgval = avgval + vvec(6, ei)
			avgr = avgr + vvec(6, ei) ^ 2
		Next 
		avgvalead = avgval / vlen
		endela = (avgr / vlen - avgvalead ^ 2) ^ 0.5
		
		g_3Dgraphcaption = "電場"
		g_3Dgraphtype = 10
		
		' Row 0 is the header, rows 1..qno hold the charges, and each stored point then takes
		' three rows: the shaft and two head strokes.
		g_3Dgraphrow = (3 * vlen) + qno
		g_3Dgraphcol = 8
		
		ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
		
		g_3Dgraphdata(0, 1) = "点個数"
		g_3Dgraphdata(0, 2) = "色整数"
		g_3Dgraphdata(0, 3) = "x1"
		g_3Dgraphdata(0, 4) = "y1"
		g_3Dgraphdata(0, 5) = "z1"
		g_3Dgraphdata(0, 6) = "x2"
		g_3Dgraphdata(0, 7) = "y2"
		g_3Dgraphdata(0, 8) = "z2"
		
		'set charge
		For ei = 0 To qno - 1
			' Column 1 = −1 marks a charge row, columns 3–5 give its position and column 6 the
			' radius maxv.
			g_3Dgraphdata(ei + 1, 1) = -1
			If q(ei).c > 0 Then
				g_3Dgraphdata(ei + 1, 2) = 8388736 'purple
			Else
				g_3Dgraphdata(ei + 1, 2) = 32768 'green
			End If
			g_3Dgraphdata(ei + 1, 3) = q(ei).x
			g_3Dgraphdata(ei + 1, 4) = q(ei).y
			g_3Dgraphdata(ei + 1, 5) = q(ei).z
			g_3Dgraphdata(ei + 1, 6) = maxv
		Next 
		
		' theta is π, so each head stroke is turned theta/6 = 30° from the shaft.
		theta = 1 * 3.14159265358979 / 1
		c1 = 0
		For ei = 0 To vlen - 1
			' Maps the magnitude's standard score to 0..1: the mean gives 0.5, and two deviations
			' above or below give 1 or 0 after clamping. For example, one deviation above gives
			' (1+2)/4=0.75, so the shaft runs from centre−0.6·d to centre+0.6·d, where d is the
			' centre-to-tip vector of length sd.
			ratio = (vvec(6, ei) - avgvalead) / endela
			ratio = (ratio + 2) / 4
			If ratio > 1 Then
				ratio = 1
			ElseIf ratio < 0 Then 
				ratio = 0
			End If
			
			' Column 1 = 2 marks a two-point segment; columns 3–5 hold its start and 6–8 its end.
			g_3Dgraphdata(c1 + qno + 1, 1) = 2
			g_3Dgraphdata(c1 + qno + 1, 2) = 255
			ei1 = vvec(0, ei) - (vvec(3, ei) - vvec(0, ei)) * ratio * 0.8
			ej1 = vvec(1, ei) - (vvec(4, ei) - vvec(1, ei)) * ratio * 0.8
			ek1 = vvec(2, ei) - (vvec(5, ei) - vvec(2, ei)) * ratio * 0.8
			vx = vvec(0, ei) + (vvec(3, ei) - vvec(0, ei)) * ratio * 0.8
			vy = vvec(1, ei) + (vvec(4, ei) - vvec(1, ei)) * ratio * 0.8
			vz = vvec(2, ei) + (vvec(5, ei) - vvec(2, ei)) * ratio * 0.8
			
			g_3Dgraphdata(c1 + qno + 1, 3) = ei1
			g_3Dgraphdata(c1 + qno + 1, 4) = ej1
			g_3Dgraphdata(c1 + qno + 1, 5) = ek1
			g_3Dgraphdata(c1 + qno + 1, 6) = vx
			g_3Dgraphdata(c1 + qno + 1, 7) = vy
			g_3Dgraphdata(c1 + qno + 1, 8) = vz
			
			c1 = c1 + 1
			
			' The reversed shaft (tail minus tip) gives the length logr and angles c_x and c_y.
			' The head strokes below are built from these using c_x as the polar and c_y as the
			' azimuthal angle.
			recttospher(ei1 - vx, ej1 - vy, ek1 - vz, logr, c_x, c_y)
			' First head stroke: length logr/3 from the tip, polar angle reduced by 30°.
			a_x = vx + ((logr / 3) * Sin(c_x - (theta / 6))) * Cos(c_y)
			a_y = vy + ((logr / 3) * Sin(c_x - (theta / 6))) * Sin(c_y)
			a_z = vz + ((logr / 3) * Cos(c_x - (theta / 6)))
			g_3Dgraphdata(c1 + qno + 1, 1) = 2
			g_3Dgraphdata(c1 + qno + 1, 2) = 255
			g_3Dgraphdata(c1 + qno + 1, 3) = vx
			g_3Dgraphdata(c1 + qno + 1, 4) = vy
			g_3Dgraphdata(c1 + qno + 1, 5) = vz
			g_3Dgraphdata(c1 + qno + 1, 6) = a_x
			g_3Dgraphdata(c1 + qno + 1, 7) = a_y
			g_3Dgraphdata(c1 + qno + 1, 8) = a_z
			c1 = c1 + 1
			
			
			' Second head stroke, mirrored with the polar angle increased by 30°.
			b_x = vx + ((logr / 3) * Sin(c_x + (theta / 6))) * Cos(c_y)
			b_y = vy + ((logr / 3) * Sin(c_x + (theta / 6))) * Sin(c_y)
			b_z = vz + ((logr / 3) * Cos(c_x + (theta / 6)))
			g_3Dgraphdata(c1 + qno + 1, 1) = 2
			g_3Dgraphdata(c1 + qno + 1, 2) = 255
			g_3Dgraphdata(c1 + qno + 1, 3) = vx
			g_3Dgraphdata(c1 + qno + 1, 4) = vy
			g_3Dgraphdata(c1 + qno + 1, 5) = vz
			g_3Dgraphdata(c1 + qno + 1, 6) = b_x
			g_3Dgraphdata(c1 + qno + 1, 7) = b_y
			g_3Dgraphdata(c1 + qno + 1, 8) = b_z
			c1 = c1 + 1
		Next 
		
		' Any earlier view is disposed and a fresh one is created only after g_3Dgraphdata is
		' complete.
		If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
		g_frmView3D = New frmView3D
		g_frmView3D.graph_dispaxis3d = 0
		g_frmView3D.graph_disprange3d = 1
		g_frmView3D.backcolormode = 0
		g_frmView3D.forecolormode = 2
		g_frmView3D.centermode = 1
		
		g_frmView3D.graph_dispaxis3d = 1
		g_frmView3D.graph_disprange3d = 1
		g_frmView3D.pctGraph.Refresh()
		
		
		Exit Sub
' Reached on any runtime error or when set_init reports 1. It shows whatever g_message holds at
' that moment.
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Runs the hierarchical multipole pipeline for ncell levels 2, 3 or 4. For any other level no
	''' cell or expansion routine runs, and error_Renamed keeps its previous value. Each step
	''' returns 1 on failure, and the run then stops at the message box.
	''' </summary>
	Private Sub cmdFMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFMM.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。"
		Dim error_Renamed As Integer
		Dim stm As Double
		ncell = VB.Val(txtHier.Text)
		error_Renamed = set_init()
		If error_Renamed = 1 Then
			GoTo ErrorHandler
		End If
		' Timer counts seconds since midnight. etm1 is taken after the potential step and before
		' display, so lblTime excludes drawing time.
		stm = VB.DateAndTime.Timer
		
		'多重極のパラメータ
		
		'中心での多重極（全領域中心）の計算
		If chkM2M.Checked Then
			' Cells are built from the deepest level (set_cellbaseN) upward to set_cell1. The b
			' variants are used when chkM2M is unchecked.
			If ncell = 3 Then
				error_Renamed = set_cellbase3()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell2()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell1()
				If error_Renamed = 1 Then GoTo ErrorHandler
				
			ElseIf ncell = 2 Then 
				error_Renamed = set_cellbase2()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell1()
				If error_Renamed = 1 Then GoTo ErrorHandler
			ElseIf ncell = 4 Then 
				error_Renamed = set_cellbase4()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell3()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell2()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell1()
				If error_Renamed = 1 Then GoTo ErrorHandler
			End If
			
			
		Else
			If ncell = 3 Then
				error_Renamed = set_cellbase3()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell2b()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell1b()
				If error_Renamed = 1 Then GoTo ErrorHandler
				
			ElseIf ncell = 2 Then 
				error_Renamed = set_cellbase2()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell1b()
				If error_Renamed = 1 Then GoTo ErrorHandler
			ElseIf ncell = 4 Then 
				error_Renamed = set_cellbase4()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell3b()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell2b()
				If error_Renamed = 1 Then GoTo ErrorHandler
				error_Renamed = set_cell1b()
				If error_Renamed = 1 Then GoTo ErrorHandler
			End If
		End If
		'局所展開
		If chkL2L.Checked Then
			' chkL2L picks between the two families of local-expansion routines for the same
			' depth.
			If ncell = 3 Then
				error_Renamed = set_lexpansion1_3()
			ElseIf ncell = 2 Then 
				error_Renamed = set_lexpansion1_2()
			ElseIf ncell = 4 Then 
				error_Renamed = set_lexpansion1_4()
			End If
			If error_Renamed = 1 Then
				GoTo ErrorHandler
			End If
		Else
			If ncell = 3 Then
				error_Renamed = set_lexpansion2_3()
			ElseIf ncell = 2 Then 
				error_Renamed = set_lexpansion2_2()
			ElseIf ncell = 4 Then 
				error_Renamed = set_lexpansion2_4()
			End If
			If error_Renamed = 1 Then
				GoTo ErrorHandler
			End If
		End If
		
		
		If chkCPotential.Checked = False Then
			'厳密
			error_Renamed = set_vdata4()
			If error_Renamed = 1 Then GoTo ErrorHandler
		Else
			'多重極
			error_Renamed = set_vqdata4()
			If error_Renamed = 1 Then GoTo ErrorHandler
		End If
		Dim etm1 As Double
		etm1 = VB.DateAndTime.Timer
		If chkCPotential.Checked = True Then
			error_Renamed = dispvdata()
			If error_Renamed = 1 Then
				GoTo ErrorHandler
			End If
		Else
			' dispvgraph calls set_dispdata again itself before drawing.
			error_Renamed = set_dispdata()
			If error_Renamed = 1 Then
				GoTo ErrorHandler
			End If
			error_Renamed = dispvgraph()
			If error_Renamed = 1 Then
				GoTo ErrorHandler
			End If
		End If
		lblTime.Text = Format((etm1 - stm), "0.0")
		
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Builds the equipotential drawing: qno charge spheres followed by mans segments read from
	''' xans and cans. Returns 0 on success; on error it returns 1 with g_message set for the caller
	''' to show.
	''' </summary>
	Private Function dispvgraph() As Integer
		On Error GoTo ErrorHandler
		
		Dim ret As Integer
		ret = set_dispdata()
		If ret = 1 Then
			GoTo ErrorHandler
		End If
		
		Dim rmi, ri As Integer
		Dim maxv As Double
		maxv = VB.Val(txtQRadius.Text)
		' A non-positive radius hides the charges by setting the shared qno to 0, which also
		' changes the count seen by every later use of qno.
		If maxv <= 0 Then
			qno = 0
		End If
		
		g_3Dgraphrow = qno + mans
		g_3Dgraphcol = 8
		
		ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
		
		For rmi = 0 To qno - 1
			g_3Dgraphdata(rmi + 1, 1) = -1
			If q(rmi).c > 0 Then
				g_3Dgraphdata(rmi + 1, 2) = 8388736 'purple
			Else
				g_3Dgraphdata(rmi + 1, 2) = 32768 'green
			End If
			g_3Dgraphdata(rmi + 1, 3) = q(rmi).x
			g_3Dgraphdata(rmi + 1, 4) = q(rmi).y
			g_3Dgraphdata(rmi + 1, 5) = q(rmi).z
			g_3Dgraphdata(rmi + 1, 6) = maxv
		Next 
		
		For rmi = 0 To mans - 1
			g_3Dgraphdata(qno + rmi + 1, 1) = 2
			g_3Dgraphdata(qno + rmi + 1, 2) = cans(rmi)
			' xans columns 0–5 hold the segment's start and end points and land in graph columns
			' 3–8.
			For ri = 0 To 5
				g_3Dgraphdata(qno + rmi + 1, ri + 3) = xans(rmi, ri)
			Next 
		Next 
		
		g_3Dgraphtype = 10
		g_3Dgraphcaption = "等電位面"
		If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
		g_frmView3D = New frmView3D
		g_frmView3D.forecolormode = 2
		g_frmView3D.forebackmode = 0
		g_frmView3D.graph_dispaxis3d = 1
		g_frmView3D.graph_disprange3d = 1
		g_frmView3D.pctGraph.Refresh()
		
		dispvgraph = 0
		Exit Function
ErrorHandler: 
		dispvgraph = 1
		g_message = "等電位面の描画に問題があります。(dispvgraph)"
	End Function
	
	''' <summary>
	''' Fills a qno-row table with index, charge, position and the potential in vqdata. It returns 1
	''' with g_message set if any step fails.
	''' </summary>
	Private Function dispvdata() As Integer
		On Error GoTo ErrorHandler
		Dim rmi As Integer
		'table
		g_resgridrow = qno
		g_resgridcol = 5
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		g_resgriddata(0, 1) = "q"
		g_resgriddata(0, 2) = "x"
		g_resgriddata(0, 3) = "y"
		g_resgriddata(0, 4) = "z"
		g_resgriddata(0, 5) = "電位"
		
		For rmi = 0 To qno - 1
			g_resgriddata(rmi + 1, 0) = Format(rmi + 1)
			g_resgriddata(rmi + 1, 1) = Format(q(rmi).c)
			g_resgriddata(rmi + 1, 2) = Format(q(rmi).x)
			g_resgriddata(rmi + 1, 3) = Format(q(rmi).y)
			g_resgriddata(rmi + 1, 4) = Format(q(rmi).z)
			' This sentinel marks a potential with no value, shown as an empty cell.
			If vqdata(rmi) = -9.99999999E+99 Then 
				g_resgriddata(rmi + 1, 5) = ""
			Else
				g_resgriddata(rmi + 1, 5) = vqdata(rmi)
			End If
		Next 
		g_resgridautodecimal = False
		g_resgridcaption = "電荷位置電位"
		
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		
		g_frmResultGrid.set_format(1, g_resgridcol, g_resgridrow, g_resgridcol, "0.00")
		
		dispvdata = 0
		Exit Function
ErrorHandler: 
		dispvdata = 1
		g_message = "結果表示に問題があります。(dispvdata)"
	End Function
	
	''' <summary>
	''' Re-displays the table or the equipotential graph from the shared results left by the last
	''' cmdFMM_Click run, without recomputing.
	''' </summary>
	Private Sub cmdRedraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRedraw.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。描画を一度実行して下さい。"
		Dim ret As Integer
		If chkCPotential.Checked = True Then
			ret = dispvdata()
			If ret = 1 Then
				GoTo ErrorHandler
			End If
		Else
			ret = set_dispdata()
			If ret = 1 Then
				GoTo ErrorHandler
			End If
			ret = dispvgraph()
			If ret = 1 Then
				GoTo ErrorHandler
			End If
		End If
		
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Writes the help text through resprint, then opens a 500×300 text form centred on the MDI
	''' parent. For example, a 1000-wide parent gives Left=(1000−500)/2=250.
	''' </summary>
	Private Sub cmdRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRep.Click
		resprint("解説")
		resprint("")
		resprint("電気力線")
		resprint("　単位電荷当で１つの電荷から出る（入る）電気力線数を指定します。")
		resprint("　きれいに描画するためには 6 の倍数で指定して下さい。")
		resprint("　電気力線は微小区間で示される長さの微小直線の連鎖で表示します。")
		resprint("　描画は最大連鎖の個数までですが、電荷に近づいたり、")
		resprint("　領域の外側に出ると終わります。")
		resprint("電場")
		resprint("　電場はx,y,z方向、電場表示の個数の矢印で表示されます。")
		resprint("　矢印の長さは、電場の強さにほぼ比例しますが、上限もあります。")
		resprint("等電位面")
		resprint("　等電位面は、開始、幅、枚数、によって、表示します。")
		resprint("　例えば、100,20,2 だと、100V, 120V の等電位面が表示されます。")
		resprint("　等電位面のち密さは分割と表示間隔で決まります。")
		resprint("　厳密計算は電位をクーロンポテンシャルから計算します。")
		resprint("　多重極展開は遠方での電位の近似計算に用いられる方法です。")
		resprint("　多重極展開には、l,m ２つのパラメータを用いますが、")
		resprint("　利用者は、多重極次数で、l の最大値を設定します。")
		resprint("　電位の計算方法には、他にツリー法や高速多重極展開があります。")
		resprint("　これらは巨大（10～100万粒子）計算用の高速アルゴリズムです。")
		resprint("ツリー法")
		resprint("　ツリー法と高速多重極展開は、領域を階層的なブロックに分けますが、")
		resprint("　ブロックの階層数と１階層中の分割数が指定できます。")
		resprint("　計算する点とブロックとの距離によって、どの階層の多重極子と")
		resprint("　粒子の相互作用を考えるかが決まります。")
		resprint("　距離は、最小単位のブロックの対角長の倍数で指定します。")
		resprint("　その倍数は、各層ごとのテキストボックスの値で決まります。")
		resprint("　M2Mは、下位のブロックから上位のブロックの多重極子を計算する際、")
		resprint("　多重極子の平行移動を使うかどうかを指定します。")
		resprint("高速多重極展開（FMM）")
		resprint("　20世紀10大アルゴリズムに入っている手法で、粒子との相互作用は、")
		resprint("　多重極子を局所展開係数に変換して計算します。")
		resprint("　L2Lは、多重極子を一度同じ層に展開し、さらに局所展開を上位から")
		resprint("　下位の層に進めるかどうかを指定します。直接下位への計算も可能です。")
		resprint("　これら２つのアルゴリズムの効果は、１万粒子当りから表れます。")
		resprint("　100粒子程度では圧倒的に遅いです。")
		resprint("")
		resprint("注）ツリー法や高速多重極展開では、３次までの球面調和関数の具体的な形を使う、")
		resprint("　　３層以上のM2Lの計算結果を一時的に保持するという、高速化を考えています。")
		
		g_restextcaption = "解説"
		
		If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
		g_frmResultText = New frmResultText
		g_frmResultText.Width = 500
		g_frmResultText.Height = 300
		g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
		g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
	End Sub
	
	''' <summary>
	''' Mirrors the checkbox into the shared turbo flag as 1 or 0.
	''' </summary>
	Private Sub chkTurbo_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTurbo.CheckedChanged
		If chkTurbo.Checked = True Then
			turbo = 1
		Else
			turbo = 0
		End If
	End Sub
End Class
