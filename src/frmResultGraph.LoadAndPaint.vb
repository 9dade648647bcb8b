' Sets up and drives a result graph window. Load resets the shared drawing state, then copies each
' graph type's options out of the shared g_integer and g_double slots into this form's fields,
' zeroing most of the slots it reads. Paint clears the picture box to white and calls one disp_
' routine chosen by g_graphtype; a return of 1 counts as failure. It then calls reset_vdata and
' drawvar for each index below maxvar. Copy, print and save set copymode to 1 before a repaint, so
' that paint draws into a fresh bitmap on pctGraph.Image, which they then pass on. Resize
' recomputes the scale ratios and clears the failure flag so the graph is drawn again.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports System
Imports System.Drawing.Drawing2D

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Any run-time error jumps to the ErrHandler label at the end, which only ends the sub, so the
	''' remaining setup is skipped without a message.
	''' </summary>
	Private Sub frmResultGraph_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo ErrHandler

		Dim scno1 As Integer
		Dim i As Integer
		Dim LoopCount As Integer

		gr_size = 9
		gr_addsize = 9
		gr_acolno = 0

		gr_awidth = 1

		' Builds the 16-entry palette by rotating through g_selcolor from g_currentselcolor, and
		' Mod 16 wraps the index. With g_currentselcolor = 14, entries 0, 1 and 2 take colours 14,
		' 15 and 0 of the current pattern.
		For i = 0 To 15
			gr_color(i) = g_selcolor(((g_currentselcolor + i) Mod 16), g_currentpattern)
		Next i

		MenuStrip1.Visible = False
		geditmode = 0
		integral = 0
		divcolor = 0
		shepard = 0
		copymode = 0
		' Gives each of these arrays indices 0 to 2, all zero. Only type 34 below fills indices 1
		' and 2.
		ReDim gs_first(2)
		ReDim gs_last(2)
		ReDim gs_width(2)
		gs_axismode = 0
		font_name = "ＭＳ ゴシック"
		font_size = gr_size
		font_style = System.Drawing.FontStyle.Regular
		' Font size follows gr_size, and Paint rebuilds the font the same way on every paint.
		myfont = New System.Drawing.Font(font_name, font_size, font_style)
		mylength = 200
		myrect.Width = mylength
		myrect.Height = gr_size
		myrect.X = 0
		myrect.Y = 0

		' The opening height depends on the MDI window: when it is under 800 tall, Top is 200,
		' otherwise 320.
		Me.Left = ((160))
		If (g_frmMDIAnalysis.Height < 800) Then
			Me.Top = ((200))
		Else
			Me.Top = ((320))
		End If
		Me.Height = ((389))
		Me.Width = ((516))

		pctGraph.Left = ((0))
		pctGraph.Top = ((0))
		' The picture box fills the client area; Resize repeats this whenever the window changes
		' size.
		pctGraph.Width = Me.ClientRectangle.Width
		pctGraph.Height = Me.ClientRectangle.Height

		' The caption carries the picture size in pixels, for example " (500,350)" after the
		' caption text.
		Me.Text = g_resgraphcaption & " (" & Format(pctGraph.Width, "") & "," & Format(pctGraph.Height, "") & ")"

		' Pixels per thousandth of the picture's width and height: a 500-pixel-wide box gives
		' xratio 0.5. xyratio is height over width.
		xratio = pctGraph.Width / 1000
		yratio = pctGraph.Height / 1000
		xyratio = pctGraph.Height / pctGraph.Width

		maxvar = 0

		movemode = 0


		gselect = 0

		' vdata gets 101 entries, 0 to 100, each with its own font and cno 0. maxvar starts at 0,
		' so Paint draws none of them until other code raises it.
		ReDim vdata(100)

		For scno1 = 0 To 100
			vdata(scno1).font = New System.Drawing.Font(font_name, font_size, font_style)
			vdata(scno1).cno = 0
		Next scno1

		hist_stack = 0

		' Reparenting onto pctGraph makes the box's position relative to the picture. It stays
		' hidden and disabled until other code shows it.
		With txtInput
			.Parent = pctGraph
			.Visible = False
			.Enabled = False
		End With

		pointsize = 1

		graph_strcolor = 0
		graph_xvertical = 0
		graph_connect = 0
		survivalcurve = 0
		nofunc = 0
		graph_regconf = 0
		graph_nfunc = 0
		graph_ndiv = 1
		graph_invPorland = 0
		graph_first = 1
		graph_strfill = 0
		graph_title = 1
		graph_tnotes = 1
		graph_npredict = 0
		graph_image = 0
		xrowname = 0
		graph_xlabel = 1
		graph_ylabel = 1

		Dim i1 As Integer
		Dim s As String

		' Passes the corner cell, each column header in row 0 and each row header in column 0
		' through delniko, writing the result back. Data cells are not touched. With g_resgraphcol
		' = 3, cells (0,1) to (0,3) are processed.
		s = g_resgraphdata(0, 0)
		g_resgraphdata(0, 0) = delniko(s)
		i1 = g_resgraphcol - 1
		For scno1 = 0 To i1
			s = g_resgraphdata(0, scno1 + 1)
			g_resgraphdata(0, scno1 + 1) = delniko(s)
		Next scno1

		i1 = g_resgraphrow - 1
		For scno1 = 0 To i1
			s = g_resgraphdata(scno1 + 1, 0)
			g_resgraphdata(scno1 + 1, 0) = delniko(s)
		Next scno1

		' The first 21 g_string entries get the same treatment.
		For scno1 = 0 To 20
			g_string(scno1) = delniko(g_string(scno1))
		Next scno1


		' Each branch reads the options for its graph type and then zeroes most of the slots it
		' read, so a later graph starts from 0. Types with no branch, or an empty one, keep the
		' defaults set above.
		If (g_graphtype = 1) Then
			' A value of 2 turns graph_label on; 1 or any other value leaves it at 0.
			If (g_integer(0) = 1) Then
				graph_label = 0
			ElseIf (g_integer(0) = 2) Then
				graph_label = 1
			Else
				graph_label = 0
			End If
			graph_regconf = 0
			g_integer(0) = 0

			pgraph_regline = 1
			' Maps 1 to 0, 2 to 1 and 3 to 2. Any other value, including 0, gives 1.
			If (g_integer(1) = 1) Then
				graph_regline = 0
			ElseIf (g_integer(1) = 2) Then
				graph_regline = 1
			ElseIf (g_integer(1) = 3) Then
				graph_regline = 2
			Else
				graph_regline = 1
			End If
			g_integer(1) = 0

			graph_point = 1

			' set_mean runs before set_reg. A result of 1 from either ends Load at once, so dspace
			' is not set and the form is not focused.
			LoopCount = set_mean
			If LoopCount = 1 Then
				Exit Sub
			End If
			LoopCount = set_reg
			If LoopCount = 1 Then
				Exit Sub
			End If

		ElseIf (g_graphtype = 11) Then
			' The function graph keeps its own axis settings, as the shared slots are reset by other forms.
			For scno1 = 0 To 6
				graph_double(scno1) = g_double(scno1)
			Next scno1

		ElseIf (g_graphtype = 2) Then
			graph_xvertical = 0
			dendroymin = 0

		ElseIf (g_graphtype = 15) Then
			If (g_integer(0) = 1) Then
				graph_label = 0
			ElseIf (g_integer(0) = 2) Then
				graph_label = 1
			Else
				graph_label = 0
			End If
			graph_regconf = 0
			g_integer(0) = 0

			' Unlike type 1, only 1 gives 0 here; every other value gives 1.
			If (g_integer(1) = 1) Then
				graph_regline = 0
			ElseIf (g_integer(1) = 0) Then
				graph_regline = 1
			Else
				graph_regline = 1
			End If
			g_integer(1) = 0

			graph_notes = 1
			' The radius is taken from g_double(0) only when the flag is 1, otherwise it is 0.
			' g_double(0) is cleared either way.
			If (g_integer(2) = 1) Then
				graph_probradius = g_double(0)
			Else
				graph_probradius = 0
			End If
			g_integer(2) = 0
			g_double(0) = 0
			If (g_integer(3) = 1) Then
				shepard = 1
			Else
				shepard = 0
			End If
			g_integer(3) = 0

		ElseIf (g_graphtype = 4) Then
			graph_notes = 0
			graph_dist = 0
			graph_seldist = 0

		ElseIf (g_graphtype = 5) Then
			graph_notes = 0

		ElseIf (g_graphtype = 6) Then
			graph_notes = 1

		ElseIf (g_graphtype = 7) Then
			' The flags have the inverse sense: a 0 in g_integer(2) or g_integer(3) turns notes or
			' points on.
			If (g_integer(2) = 0) Then
				graph_notes = 1
			Else
				graph_notes = 0
			End If
			g_integer(2) = 0
			If (g_integer(3) = 0) Then
				graph_point = 1
			Else
				graph_point = 0
			End If
			g_integer(3) = 0
			graph_pwidth = 1
			' 0 and 1 both give a width of 1; any other value is used as it stands, so 3 gives 3.
			If (g_integer(4) = 0 Or g_integer(4) = 1) Then
				graph_pwidth = 1
			Else
				graph_pwidth = g_integer(4)
			End If
			g_integer(4) = 0

		ElseIf (g_graphtype = 16) Then
			If (g_integer(2) = 0) Then
				graph_notes = 1
			Else
				graph_notes = 0
			End If
			g_integer(2) = 0
			If (g_integer(3) = 0) Then
				graph_point = 1
			Else
				graph_point = 0
			End If
			g_integer(3) = 0

		ElseIf (g_graphtype = 12) Then
			If (g_integer(2) = 0) Then
				graph_notes = 1
			Else
				graph_notes = 0
			End If
			g_integer(2) = 0
			graph_point = 0

		ElseIf (g_graphtype = 8) Then
			graph_notes = 1

		ElseIf (g_graphtype = 9) Then
			graph_notes = 0

		ElseIf (g_graphtype = 10) Then
			graph_notes = 1

		ElseIf (g_graphtype = 13) Then
			graph_notes = 1

		ElseIf (g_graphtype = 18) Then
			graph_point = 1
			If (g_integer(0) = 0) Then
				graph_ucldisc = 0
			Else
				graph_ucldisc = 1
			End If
			g_integer(0) = 0
			If (g_integer(1) = 0) Then
				graph_qcmanage = 0
			Else
				graph_qcmanage = 1
			End If
			g_integer(1) = 0

		ElseIf (g_graphtype = 19) Then
			' Only slots 1 to 4 are read and cleared; g_integer(0) is left as it was.
			If (g_integer(1) = 1) Then
				graph_dispaxis3d = 1
			Else
				graph_dispaxis3d = 0
			End If
			If (g_integer(2) = 1) Then
				graph_disprange3d = 1
			Else
				graph_disprange3d = 0
			End If
			If (g_integer(3) = 1) Then
				graph_wframe3d = 1
			Else
				graph_wframe3d = 0
			End If
			If (g_integer(4) = 1) Then
				graph_3Dmode = 1
			Else
				graph_3Dmode = 0
			End If
			g_integer(1) = 0
			g_integer(2) = 0
			g_integer(3) = 0
			g_integer(4) = 0

		ElseIf (g_graphtype = 20) Then
			If (g_integer(0) = 0) Then
				graph_radermode = 0
			Else
				graph_radermode = 1
			End If
			g_integer(0) = 0
			graph_notes = 1

		ElseIf (g_graphtype = 22) Then
			'tornado
		ElseIf (g_graphtype = 23) Then
			If (g_integer(0) = 0) Then
				graph_pgraphmode = 0
			Else
				graph_pgraphmode = 1
			End If
			g_integer(0) = 0

		ElseIf (g_graphtype = 24) Then
			g_integer(0) = 0

		ElseIf (g_graphtype = 25) Then

		ElseIf (g_graphtype = 26) Then 'bar_err
		ElseIf (g_graphtype = 27) Then
			If (g_integer(2) = 0) Then
				graph_notes = 1
			Else
				graph_notes = 0
			End If
			g_integer(2) = 0
			If (g_integer(3) = 0) Then
				graph_point = 1
			Else
				graph_point = 0
			End If
			g_integer(3) = 0
			graph_pwidth = 1
			If (g_integer(4) = 0 Or g_integer(4) = 1) Then
				graph_pwidth = 1
			Else
				graph_pwidth = g_integer(4)
			End If
			g_integer(4) = 0

		ElseIf (g_graphtype = 28) Then
			' The x range comes from g_double(0) and g_double(1), and graph_xnd comes from
			' g_integer(0).
			graph_xmin = g_double(0)
			graph_xmax = g_double(1)
			graph_xnd = g_integer(0)
			g_double(0) = 0
			g_double(1) = 0
			g_integer(0) = 0

		ElseIf (g_graphtype = 29) Then
			' The two regression values come from g_double(0) and g_double(1), the request point
			' from slots 2 and 3, and pband and localdev from slots 4 and 5. All six slots are
			' then cleared.
			ReDim gr_reg(1)
			graph_regline = 1
			gr_reg(0) = g_double(0)
			gr_reg(1) = g_double(1)
			reqpoint(0) = g_double(2)
			reqpoint(1) = g_double(3)
			pband = g_double(4)
			localdev = g_double(5)
			For scno1 = 0 To 5
				g_double(scno1) = 0
			Next scno1

		ElseIf (g_graphtype = 30) Then
			graph_regline = 1
			reqpoint(0) = g_double(0)
			reqpoint(1) = g_double(1)
			For scno1 = 0 To 1
				g_double(scno1) = 0
			Next scno1

		ElseIf (g_graphtype = 31) Then
			'fplot
		ElseIf (g_graphtype = 34) Then
			graph_pwidth = 1
			leftno = g_integer(0)
			g_integer(0) = 0
			' Indices 1 and 2 of each gs_ array get the same large negative value; index 0 keeps
			' the 0 from the ReDim above.
			gs_first(1) = -9.99999999E+99
			gs_last(1) = -9.99999999E+99
			gs_width(1) = -9.99999999E+99
			gs_first(2) = -9.99999999E+99
			gs_last(2) = -9.99999999E+99
			gs_width(2) = -9.99999999E+99
		ElseIf (g_graphtype = 35) Then
			graph_label = 1
			graph_regline = 0

		ElseIf (g_graphtype = 39) Then
			'Nash

		ElseIf (g_graphtype = 40) Then
			' Type 40 copies three integer slots and six double slots, clearing each one after it
			' is copied.
			For scno1 = 0 To 2
				graph_integer(scno1) = g_integer(scno1)
				g_integer(scno1) = 0
			Next scno1
			For scno1 = 0 To 5
				graph_double(scno1) = g_double(scno1)
				g_double(scno1) = 0
			Next scno1

		ElseIf (g_graphtype = 41) Then
			' g_integer(1) is cleared without being copied.
			graph_integer(0) = g_integer(0)
			g_integer(0) = 0
			g_integer(1) = 0
			For scno1 = 0 To 2
				graph_double(scno1) = g_double(scno1)
				g_double(scno1) = 0
			Next scno1

		ElseIf (g_graphtype = 42) Then
			graph_integer(0) = g_integer(0)
			g_integer(0) = 0

		ElseIf (g_graphtype = 43) Then

		ElseIf (g_graphtype = 45) Then
			graph_pwidth = 1
		End If

		' Not reached when set_mean or set_reg returns 1, or when a run-time error occurs.
		dspace = 2

		Me.Focus()

ErrHandler: 
	End Sub
	''' <summary>
	''' Rebuilds the font, refits the picture box and ratios, then clears paint_failed and
	''' refreshes, so a graph whose paint failed earlier is drawn again.
	''' </summary>
	Sub frmResultGraph_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize

		On Error GoTo ErrHandler


		myfont = New System.Drawing.Font(font_name, font_size, font_style)

		pctGraph.Left = ((0))
		pctGraph.Top = ((0))
		pctGraph.Width = Me.ClientRectangle.Width
		pctGraph.Height = Me.ClientRectangle.Height

		Me.Text = g_resgraphcaption & " (" & Format(pctGraph.Width, "") & "," & Format(pctGraph.Height, "") & ")"

		xratio = (pctGraph.Width) / 1000
		yratio = (pctGraph.Height) / 1000
		xyratio = (pctGraph.Height) / (pctGraph.Width)

		' Without this, every later paint would stop after the white fill.
		paint_failed = False
		Me.Refresh()

ErrHandler: 
	End Sub


	Private Sub pctGraph_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctGraph.MouseCaptureChanged

	End Sub

	''' <summary>
	''' A right click goes to mrclick with its position only when seditmode is 0. Every other button
	''' calls mclick, which receives no coordinates.
	''' </summary>
	Private Sub pctGraph_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseClick

		If e.Button = System.Windows.Forms.MouseButtons.Right Then 'rclick
			If seditmode = 0 Then
				Dim smx As Integer = e.X
				Dim smy As Integer = e.Y

				mrclick(smx, smy)

			End If
		Else 'click
			mclick()
		End If
	End Sub

	''' <summary>
	''' Only left double clicks are passed on.
	''' </summary>
	Private Sub pctGraph_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDoubleClick
		Dim smx As Integer = e.X
		Dim smy As Integer = e.Y

		If e.Button = System.Windows.Forms.MouseButtons.Left Then
			mdclick(smx, smy)
		End If
	End Sub

	''' <summary>
	''' Down, move and up pass their position on for any button.
	''' </summary>
	Private Sub pctGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDown
		mdown(e.X, e.Y)
	End Sub


	Private Sub pctGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseMove
		mmove(e.X, e.Y)
	End Sub


	Private Sub pctGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseUp
		mup(e.X, e.Y)
	End Sub

	' Set when a paint has failed and shown its message: later paints draw only the white ground,
	' so the message is not shown again by each of them. A resize (or 項目名変更, which calls it)
	' draws the graph anew.
	Private paint_failed As Boolean
	Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint

		Dim i As Integer
		Dim LoopCount As Integer

		On Error GoTo ErrHandler


		' Rebuilding the font here means a change to gr_size shows on the next paint.
		font_name = "ＭＳ ゴシック"
		font_size = gr_size
		font_style = System.Drawing.FontStyle.Regular
		myfont = New System.Drawing.Font(font_name, font_size, font_style)

		gimage = e.Graphics

		' In copy mode the paint draws into a new bitmap the size of the picture box, set as
		' pctGraph.Image, instead of the event's Graphics. The flag is cleared at once, so only
		' this one paint goes to a bitmap.
		If (copymode = 1) Then
			Dim bm As New System.Drawing.Bitmap(pctGraph.Width, pctGraph.Height)
			pctGraph.Image = bm
			gimage = System.Drawing.Graphics.FromImage(pctGraph.Image)
			copymode = 0
		End If

		' The white fill comes before the paint_failed check, so after a failure the picture shows
		' only white.
		mybrush.Color = System.Drawing.Color.White
		gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)

		gimage.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
		If paint_failed Then Exit Sub


		' Types 7, 12 and 45 share disp_line, and 43 and 44 share disp_mscat_func. A type with no
		' branch, such as 19, leaves LoopCount at 0 and draws only the white ground and the vdata
		' entries.
		If (g_graphtype = 1) Then
			LoopCount = disp_scat 'scatter
		ElseIf (g_graphtype = 2) Then
			LoopCount = disp_dendro 'dendrogram
		ElseIf (g_graphtype = 3) Then
			LoopCount = disp_structure 'structure graph
		ElseIf (g_graphtype = 4) Then
			LoopCount = disp_histogram 'Histogram
		ElseIf (g_graphtype = 5) Then
			LoopCount = disp_bar 'bar graph
		ElseIf (g_graphtype = 6) Then
			LoopCount = disp_bar2
		ElseIf (g_graphtype = 7 Or g_graphtype = 12 Or g_graphtype = 45) Then
			LoopCount = disp_line 'line graph
		ElseIf (g_graphtype = 47) Then
			LoopCount = disp_xline
		ElseIf (g_graphtype = 8) Then
			LoopCount = disp_circle 'pie chart
		ElseIf (g_graphtype = 9) Then
			LoopCount = disp_hbar 'hbar graph
		ElseIf (g_graphtype = 10) Then
			LoopCount = disp_hbar2 'hbar graph
		ElseIf (g_graphtype = 11) Then
			LoopCount = disp_func 'function
		ElseIf (g_graphtype = 13) Then
			LoopCount = disp_hbar3 'hbar graph
		ElseIf (g_graphtype = 14) Then
			LoopCount = disp_bar3D
		ElseIf (g_graphtype = 15) Then
			LoopCount = disp_mscat 'scatter with label
		ElseIf (g_graphtype = 16) Then
			LoopCount = disp_vline 'line graph
		ElseIf (g_graphtype = 17) Then
			LoopCount = disp_pareto 'pareto chart

		ElseIf (g_graphtype = 18) Then
			LoopCount = disp_qcchart 'qc chart

		ElseIf (g_graphtype = 20) Then 'rader chart
			LoopCount = disp_raderchart

		ElseIf (g_graphtype = 21) Then
			LoopCount = disp_box
		ElseIf (g_graphtype = 22) Then
			LoopCount = disp_tornado
		ElseIf (g_graphtype = 23) Then
			LoopCount = disp_funcr
		ElseIf (g_graphtype = 24) Then
			LoopCount = disp_funcr2
		ElseIf (g_graphtype = 25) Then
			LoopCount = disp_dhistogram
		ElseIf (g_graphtype = 26) Then
			LoopCount = disp_bar_err
		ElseIf (g_graphtype = 27) Then
			LoopCount = disp_line_err
		ElseIf (g_graphtype = 28) Then
			LoopCount = disp_discdist
		ElseIf (g_graphtype = 29) Then
			LoopCount = disp_localscat
		ElseIf (g_graphtype = 30) Then
			LoopCount = disp_localscat2
		ElseIf (g_graphtype = 31) Then
			LoopCount = disp_fplot
		ElseIf (g_graphtype = 32) Then
			LoopCount = disp_KaplanMeier
		ElseIf (g_graphtype = 33) Then
			LoopCount = disp_linexfree
		ElseIf (g_graphtype = 34) Then
			LoopCount = disp_line2value
		ElseIf (g_graphtype = 35) Then
			LoopCount = disp_relation
		ElseIf (g_graphtype = 36) Then
			LoopCount = disp_scatfunc
		ElseIf (g_graphtype = 37) Then
			LoopCount = disp_mscat_cranim
		ElseIf (g_graphtype = 38) Then
			LoopCount = disp_ROC
		ElseIf (g_graphtype = 39) Then
			LoopCount = disp_Nash22
		ElseIf (g_graphtype = 40) Then
			LoopCount = disp_scatfunc2
		ElseIf (g_graphtype = 41) Then
			LoopCount = disp_scatfunc3
		ElseIf (g_graphtype = 42) Then
			LoopCount = disp_spline
		ElseIf (g_graphtype = 43) Then
			LoopCount = disp_mscat_func
		ElseIf (g_graphtype = 44) Then
			LoopCount = disp_mscat_func
		ElseIf (g_graphtype = 46) Then
			LoopCount = disp_mscat_predict
		ElseIf (g_graphtype = 48) Then
			LoopCount = disp_histscat
		ElseIf (g_graphtype = 49) Then
			LoopCount = disp_histogramx
		End If

		' A result of 1 from the drawing routine is handled like a run-time error.
		If (LoopCount = 1) Then
			GoTo ErrHandler
		End If


		' Each vdata entry below maxvar is reset and then drawn on top of the graph.
		For i = 0 To maxvar - 1
			reset_vdata(i)
			drawvar(i)
		Next i
		copymode = 0

		Exit Sub

' Reached by a run-time error or by a result of 1. Setting paint_failed first means the message
' g_message holds appears once, not on every paint.
ErrHandler: 
		paint_failed = True
		MsgBox(g_message, MsgBoxStyle.Exclamation)

	End Sub
	''' <summary>
	''' The repaint puts the new bitmap on pctGraph.Image, and that image is then handed to the
	''' clipboard.
	''' </summary>
	Sub M_E_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Click

		copymode = 1
		' pctGraph's own Refresh paints it at once (the form's does not reach it under Mono), so
		' pctGraph.Image holds the new bitmap before it goes to the clipboard.
		pctGraph.Refresh()

		System.Windows.Forms.Clipboard.SetDataObject(pctGraph.Image)

	End Sub

	''' <summary>
	''' Both Closed and Disposed clear the shared reference to this form; Disposed also resets
	''' gs_axismode to 0.
	''' </summary>
	Private Sub frmResultGraph_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
		g_frmResultGraph = Nothing
	End Sub


	Private Sub frmResultGraph_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		gs_axismode = 0
		g_frmResultGraph = Nothing
	End Sub


	''' <summary>
	''' PageSetting becomes the document's page settings before the dialog opens. A cancelled dialog
	''' prints nothing, and any exception is shown in a message box.
	''' </summary>
	Private Sub M_F_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_Print.Click
		Try

			PrintDocument1.DefaultPageSettings = PageSetting

			PrintDialog1.Document = PrintDocument1
			If PrintDialog1.ShowDialog = DialogResult.OK Then
				PrintDocument1.Print()
			Else
				Exit Sub
			End If

		Catch Excep As Exception
			MessageBox.Show(Excep.Message)
		End Try

	End Sub

	Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

		copymode = 1
		' The picture is rendered again for each page and drawn at its own size from the top-left
		' margin, without scaling it to fit the page. pctGraph's own Refresh paints it at once, as
		' in コピー.
		pctGraph.Refresh()

		e.Graphics.DrawImage(pctGraph.Image, PageSetting.Margins.Left, PageSetting.Margins.Top)

	End Sub

	''' <summary>
	''' Margins are copied to hmargin before the dialog opens, because the dialog edits PageSetting
	''' directly.
	''' </summary>
	Private Sub M_F_PSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click

		Dim hmargin(3) As Double

		hmargin(0) = PageSetting.Margins.Left
		hmargin(1) = PageSetting.Margins.Right
		hmargin(2) = PageSetting.Margins.Top
		hmargin(3) = PageSetting.Margins.Bottom

		' Margins are in hundredths of an inch; the dialog shows them in millimetres and turns them
		' back.
		PageSetupDialog1.EnableMetric = True

		PageSetupDialog1.PageSettings = PageSetting
		' A cancelled dialog puts back the margins saved above.
		If PageSetupDialog1.ShowDialog <> DialogResult.OK Then
			PageSetting.Margins.Left = hmargin(0)
			PageSetting.Margins.Right = hmargin(1)
			PageSetting.Margins.Top = hmargin(2)
			PageSetting.Margins.Bottom = hmargin(3)
		End If
	End Sub

	''' <summary>
	''' The repaint in copy mode happens before the file dialog opens, so pctGraph.Image already
	''' holds the bitmap to save.
	''' </summary>
	Private Sub M_F_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_Save.Click

		On Error GoTo ErrHandler

		Dim buf As String

		copymode = 1
		Me.Refresh()

		SaveFileDialog1.Filter = "ビットマップファイル(*.bmp)|*.bmp|JPEGファイル(*.jpg)|*.jpg|GIFファイル(*.gif)|*.gif|PNGファイル(*.png)|*.png|すべてのファイル(*.*)|*.*"

		If SaveFileDialog1.ShowDialog = DialogResult.OK Then
			buf = SaveFileDialog1.FileName
		Else
			Exit Sub
		End If

		' Only names that pass one of these four checks are written. Any other name is not saved
		' and gives a warning.
		If buf <> "" Then
			' The format is chosen from the last three characters, upper-cased. "graph.png" and
			' "GRAPH.PNG" both save as PNG, while "graph.jpeg" ends in "PEG" and gets the warning.
			If UCase(SRight(buf, 3)) = "JPG" Then
				pctGraph.Image.Save(buf, System.Drawing.Imaging.ImageFormat.Jpeg)
			ElseIf UCase(SRight(buf, 3)) = "GIF" Then
				pctGraph.Image.Save(buf, System.Drawing.Imaging.ImageFormat.Gif)
			ElseIf UCase(SRight(buf, 3)) = "BMP" Then
				pctGraph.Image.Save(buf, System.Drawing.Imaging.ImageFormat.Bmp)
			ElseIf UCase(SRight(buf, 3)) = "PNG" Then
				pctGraph.Image.Save(buf, System.Drawing.Imaging.ImageFormat.Png)
			Else
				MsgBox(buf & "に書き込めません", MsgBoxStyle.Exclamation)
			End If
		End If
		Exit Sub

' Any error while saving, such as a failed write, shows the same warning with the file name.
ErrHandler: 
		MsgBox(buf & "に書き込めません", MsgBoxStyle.Exclamation)

	End Sub

End Class
