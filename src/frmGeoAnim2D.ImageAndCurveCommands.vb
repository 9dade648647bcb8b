' Turns one drawing command string at a time into entries in the form's display arrays (clip,
' image, grd, func, impfun, colorz, param1). Each get_ function strips a leading keyword or
' parenthesised point and splits the rest at commas. Each field is run through set_expr, setvar
' and set_param. Then no entries are appended, with the loop index substituted for LP and
' data-grid row values substituted for the fvpar parameters. Every entry is stamped with the
' current dispmode, starttime, stoptime and the next dispord, and pndisp grows by an estimate of
' the elements it will draw. Each function returns 0, or 1 with g_message set when any runtime
' error occurs; Option Compare Text makes the prefix tests and InStr searches case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frmGeoAnim2D
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

#End Region 

	'griddata
	
	'clipdata
	
	'imagedata
	
	'funcdata
	
	'impfundata
	
	'colorzdata
	
	'param1data
	
	Private Function get_clipdata(ByVal no As Integer, ByVal st As String) As Integer
		' Builds no clip entries from text whose first "(" opens a coordinate pair, followed by a
		' width and an optional angle.
		On Error GoTo L0
		Dim i, k As Integer
		Dim strtmp As String
		Dim spoint(10) As String
		Dim sp(2) As String
		Dim sexp As String
		Dim p, p0 As Integer
		Dim sparam(10) As String
		Dim xparam(10) As Double
		Dim ssel(0) As String
		Dim xsel(0) As Double
		Dim st1(1) As String
		' The appended commas guarantee each later comma search finds a match, so omitted trailing
		' fields come out as empty strings.
		strtmp = st & ",,,,,"
		p0 = InStr(1, strtmp, "(")
		strtmp = SRight(strtmp, Len(strtmp) - p0 + 1)
		' inparen gets the text starting at "(" and its result is used as the position of the
		' closing parenthesis. The inside, with "(" dropped and a comma appended, is split into
		' sp(0) and sp(1); for example "(X+1,2),0.5" yields "X+1" and "2".
		p = inparen(strtmp)
		spoint(0) = SLeft(strtmp, p - 1) & ","
		spoint(0) = SRight(spoint(0), Len(spoint(0)) - 1)
		For i = 0 To 1
			p0 = InStr(1, spoint(0), ",")
			sp(i) = SLeft(spoint(0), p0 - 1)
			spoint(0) = SRight(spoint(0), Len(spoint(0)) - p0)
		Next 
		' Skipping p+1 characters removes the pair, its ")" and the following comma, so spoint(1)
		' starts at the width field.
		p = p + 1
		For i = 1 To 2
			strtmp = SRight(strtmp, Len(strtmp) - p)
			p = InStr(1, strtmp, ",")
			spoint(i) = SLeft(strtmp, p - 1)
		Next 
		' With setmode 0 the coordinate text is converted once and shared by all entries. With
		' setmode 1, defvar is called and the text is reconverted on every pass.
		If (setmode = 0) Then
			For k = 0 To 1
				st1(k) = set_expr(sp(k))
				st1(k) = setvar(st1(k))
			Next 
		End If
		For i = 0 To no - 1
			If (setmode = 1) Then
				defvar()
				For k = 0 To 1
					st1(k) = set_expr(sp(k))
					st1(k) = setvar(st1(k))
				Next 
			End If
			' LP is replaced with the 0-based loop index, so with no=3 the entries get 0, 1 and 2.
			ssel(0) = "LP"
			xsel(0) = i
			' When a data page is selected, row i+1 of that page supplies the fnpar parameter
			' values. For rows past g_rownumber, fvpar keeps whatever values it last held.
			If (datapage >= 0) Then
				If (i < g_rownumber(datapage)) Then
					For k = 0 To fnpar - 1
						fvpar(k) = g_grid(datapage, i + 1, k + 1)
					Next 
				End If
			End If
			For k = 0 To 1
				sexp = st1(k)
				' Grid parameters are substituted before LP; only substitution is repeated per
				' entry, since setvar already ran on the coordinate text.
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				clip(nclip).sx(k) = sexp
			Next 
			sexp = set_expr(spoint(1))
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			clip(nclip).w = set_param(sexp, 1, ssel, xsel)
			
			If spoint(2) <> "" Then
				sexp = set_expr(spoint(2))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				clip(nclip).theta = set_param(sexp, 1, ssel, xsel)
			Else
				' An omitted angle defaults to 0.
				clip(nclip).theta = 0
			End If
			
			' Each entry stores the converted dispmode text and the shared time window. dispord
			' rises by one per entry, so entries keep their creation order.
			sexp = set_expr(dispmode)
			sexp = setvar(sexp)
			clip(nclip).dispmode = sexp
			clip(nclip).starttime = starttime
			clip(nclip).stoptime = stoptime
			clip(nclip).ord = dispord
			dispord = dispord + 1
			nclip = nclip + 1
			pndisp = pndisp + 1
		Next 
		' The clipboard image is read once after all entries are built, so every clip entry from
		' this command shares g_bitmap.
		g_bitmap = System.Windows.Forms.Clipboard.GetImage()
		get_clipdata = 0
		Exit Function
L0: 
		' Any runtime error lands here, including indexing past the clip array; nclip keeps the
		' entries already added.
		g_message = "clipdata の設定に問題があります。clip数<=" & CStr(maxclip) & " (get_clipdata)"
		get_clipdata = 1
	End Function
	
	''' <summary>
	''' Same layout as get_clipdata, but with four fields after the point: an IMAGE selector, width,
	''' c and angle.
	''' </summary>
	Private Function get_imagedata(ByVal no As Integer, ByVal st As String) As Integer
		On Error GoTo L0
		Dim i, k As Integer
		Dim strtmp As String
		Dim spoint(10) As String
		Dim sp(2) As String
		Dim sexp As String
		Dim p, p0 As Integer
		Dim sparam(10) As String
		Dim xparam(10) As Double
		Dim ssel(0) As String
		Dim xsel(0) As Double
		Dim st1(1) As String
		strtmp = st & ",,,,,"
		p0 = InStr(1, strtmp, "(")
		strtmp = SRight(strtmp, Len(strtmp) - p0 + 1)
		p = inparen(strtmp)
		spoint(0) = SLeft(strtmp, p - 1) & ","
		spoint(0) = SRight(spoint(0), Len(spoint(0)) - 1)
		For i = 0 To 1
			p0 = InStr(1, spoint(0), ",")
			sp(i) = SLeft(spoint(0), p0 - 1)
			spoint(0) = SRight(spoint(0), Len(spoint(0)) - p0)
		Next 
		p = p + 1
		For i = 1 To 4
			strtmp = SRight(strtmp, Len(strtmp) - p)
			p = InStr(1, strtmp, ",")
			spoint(i) = SLeft(strtmp, p - 1)
		Next 
		If (setmode = 0) Then
			For k = 0 To 1
				st1(k) = set_expr(sp(k))
				st1(k) = setvar(st1(k))
			Next 
		End If
		For i = 0 To no - 1
			If (setmode = 1) Then
				defvar()
				For k = 0 To 1
					st1(k) = set_expr(sp(k))
					st1(k) = setvar(st1(k))
				Next 
			End If
			ssel(0) = "LP"
			xsel(0) = i
			If (datapage >= 0) Then
				If (i < g_rownumber(datapage)) Then
					For k = 0 To fnpar - 1
						fvpar(k) = g_grid(datapage, i + 1, k + 1)
					Next 
				End If
			End If
			For k = 0 To 1
				sexp = st1(k)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				image(nimage).sx(k) = sexp
			Next 
			' "IMAGE2" gives imode 2 (case-insensitive under Option Compare Text). Any other text,
			' or "IMAGE" with no digits, gives imode 0.
			If SLeft(spoint(1), 5) = "IMAGE" Then
				image(nimage).imode = Val(SRight(spoint(1), Len(spoint(1)) - 5))
			Else
				image(nimage).imode = 0
			End If
			sexp = set_expr(spoint(2))
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			image(nimage).w = set_param(sexp, 1, ssel, xsel)
			If spoint(3) <> "" Then
				sexp = set_expr(spoint(3))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				image(nimage).c = set_param(sexp, 1, ssel, xsel)
			Else
				' An empty c stays an empty string, while an empty angle becomes 0.
				image(nimage).c = ""
			End If
			
			If spoint(4) <> "" Then
				sexp = set_expr(spoint(4))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				image(nimage).theta = set_param(sexp, 1, ssel, xsel)
			Else
				image(nimage).theta = 0
			End If
			
			sexp = set_expr(dispmode)
			sexp = setvar(sexp)
			image(nimage).dispmode = sexp
			image(nimage).starttime = starttime
			image(nimage).stoptime = stoptime
			image(nimage).ord = dispord
			dispord = dispord + 1
			nimage = nimage + 1
			pndisp = pndisp + 1
		Next 
		get_imagedata = 0
		Exit Function
L0: 
		g_message = "imagedata の設定に問題があります。image数<=" & CStr(maximage) & " (get_imagedata)"
		get_imagedata = 1
	End Function
	
	''' <summary>
	''' Adds a single grid entry: the first four characters are skipped, then two comma-separated
	''' widths follow.
	''' </summary>
	Private Function get_griddata(ByVal st As String) As Integer
		On Error GoTo L0
		Dim i As Integer
		Dim strtmp As String
		Dim spoint(10) As String
		Dim sexp As String
		Dim p, p0 As Integer
		Dim ld, nd As Integer
		Dim dx, dy As Double
		strtmp = st & ",,,,,,,,"
		p = 4
		For i = 0 To 1
			strtmp = SRight(strtmp, Len(strtmp) - p)
			p = InStr(1, strtmp, ",")
			spoint(i) = SLeft(strtmp, p - 1)
		Next 
		' Both widths are evaluated to numbers now with valexp; the defaults are 0.2 for widths
		' and 1.0 for widthl.
		If spoint(0) <> "" Then
			grd(ngrd).widths = valexp(0, set_expr(spoint(0)))
		Else
			grd(ngrd).widths = 0.2
		End If
		If spoint(1) <> "" Then
			grd(ngrd).widthl = valexp(0, set_expr(spoint(1)))
		Else
			grd(ngrd).widthl = 1.0#
		End If
		' ld and nd count small cells across the current x and y range; for example, a 10 by 6
		' range with widths 0.5 adds 20*12=240 to pndisp. A zero widths makes the quotient
		' infinite, and the Integer conversion then raises an error handled at L0.
		dx = maxx - minx
		dy = maxy - miny
		ld = Int(dx / grd(ngrd).widths)
		nd = Int(dy / grd(ngrd).widths)
		sexp = set_expr(dispmode)
		sexp = setvar(sexp)
		grd(ngrd).dispmode = sexp
		grd(ngrd).starttime = starttime
		grd(ngrd).stoptime = stoptime
		grd(ngrd).ord = dispord
		dispord = dispord + 1
		pndisp = pndisp + ld * nd
		ngrd = ngrd + 1
		get_griddata = 0
		Exit Function
L0: 
		g_message = "griddata の設定に問題があります。(get_griddata)"
		get_griddata = 1
	End Function
	
	''' <summary>
	''' Builds no explicit-function entries. The prefix decides the orientation xy and how many
	''' characters are skipped before six fields: expression, c, mode, min, max and div.
	''' </summary>
	Private Function get_funcdata(ByVal no As Integer, ByVal st As String) As Integer
		On Error GoTo L0
		Dim i, k As Integer
		Dim strtmp As String
		Dim spoint(10) As String
		Dim sexp As String
		Dim p, p0 As Integer
		Dim ssel(0) As String
		Dim xsel(0) As Double
		Dim xy As Integer
		Dim div As Integer
        ' Val gives 0 for non-numeric text in txtDiv, so the fallback division count can be 0.
        div = CInt(Val(txtDiv.Text))

        strtmp = st & ",,,,,,,,"
		' FUNCY= fixes xy to 0 and FUNCX= fixes it to 1. FUNC=, or any other prefix (for which
		' four characters are skipped), leaves xy at 2, which is resolved per entry below.
		If SLeft(strtmp, 6) = "FUNCY=" Then
			xy = 0
			p = 6
		ElseIf SLeft(strtmp, 6) = "FUNCX=" Then 
			xy = 1
			p = 6
		ElseIf SLeft(strtmp, 5) = "FUNC=" Then 
			xy = 2
			p = 5
		Else
			xy = 2
			p = 4
		End If
		For i = 0 To 5
			strtmp = SRight(strtmp, Len(strtmp) - p)
			p = InStr(1, strtmp, ",")
			spoint(i) = SLeft(strtmp, p - 1)
		Next 
		For i = 0 To no - 1
			ssel(0) = "LP"
			xsel(0) = i
			If (datapage >= 0) Then
				If (i < g_rownumber(datapage)) Then
					For k = 0 To fnpar - 1
						fvpar(k) = g_grid(datapage, i + 1, k + 1)
					Next 
				End If
			End If
			
			sexp = spoint(0)
			sexp = set_expr(sexp)
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			func(nfunc).func = set_param(sexp, 1, ssel, xsel)
			If xy = 2 Then
				' For xy 2, the finished expression is searched for a Y standing between spaces;
				' the leading space lets a Y at the very start match. A match gives xy 1,
				' otherwise 0.
				p0 = InStr(1, " " & func(nfunc).func, " Y ")
				If p0 > 0 Then
					func(nfunc).xy = 1
				Else
					func(nfunc).xy = 0
				End If
			Else
				func(nfunc).xy = xy
			End If
			sexp = set_expr(spoint(1))
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			sexp = set_param(sexp, 1, ssel, xsel)
			func(nfunc).c = sexp
			If spoint(2) <> "" Then
				' mode and div go through Val rather than set_expr, so they must be plain numbers.
				' Empty means mode 1 and div from txtDiv.
				func(nfunc).mode = Val(spoint(2))
			Else
				func(nfunc).mode = 1
			End If
			If spoint(3) <> "" Then
				sexp = set_expr(spoint(3))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				func(nfunc).min = sexp
			Else
				' An empty min or max stays an empty string rather than a number.
				func(nfunc).min = ""
			End If
			If spoint(4) <> "" Then
				sexp = set_expr(spoint(4))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				func(nfunc).max = sexp
			Else
				func(nfunc).max = ""
			End If
			If spoint(5) <> "" Then
				func(nfunc).div = Val(spoint(5))
			Else
				func(nfunc).div = div
			End If
			sexp = set_expr(dispmode)
			sexp = setvar(sexp)
			func(nfunc).dispmode = sexp
			func(nfunc).starttime = starttime
			func(nfunc).stoptime = stoptime
			func(nfunc).ord = dispord
			dispord = dispord + 1
			' The estimated element count grows by div per entry.
			pndisp = pndisp + func(nfunc).div
			nfunc = nfunc + 1
		Next 
		get_funcdata = 0
		Exit Function
L0: 
		g_message = "funcdata の設定に問題があります。(get_funcdata)"
		get_funcdata = 1
	End Function
	
	''' <summary>
	''' Builds no implicit-function entries from four fields: expression, c, mode and div.
	''' </summary>
	Private Function get_impfundata(ByVal no As Integer, ByVal st As String) As Integer
		On Error GoTo L0
		Dim i, k As Integer
		Dim strtmp As String
		Dim spoint(10) As String
		Dim sexp As String
		Dim p As Integer
		Dim ssel(0) As String
		Dim xsel(0) As Double
		Dim xy As Integer
		Dim div As Integer
        div = CInt(Val(txtDiv.Text))

        strtmp = st & ",,,,,,,,"
		' change_string is applied with "=" and "" before the fixed seven-character skip, so the
		' skip counts characters of the changed text.
		strtmp = change_string(strtmp, "=", "")
		p = 7
		For i = 0 To 3
			strtmp = SRight(strtmp, Len(strtmp) - p)
			p = InStr(1, strtmp, ",")
			spoint(i) = SLeft(strtmp, p - 1)
		Next 
		For i = 0 To no - 1
			ssel(0) = "LP"
			xsel(0) = i
			If (datapage >= 0) Then
				If (i < g_rownumber(datapage)) Then
					For k = 0 To fnpar - 1
						fvpar(k) = g_grid(datapage, i + 1, k + 1)
					Next 
				End If
			End If
			
			sexp = spoint(0)
			sexp = set_expr(sexp)
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			impfun(nimpfun).func = set_param(sexp, 1, ssel, xsel)
			sexp = set_expr(spoint(1))
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			sexp = set_param(sexp, 1, ssel, xsel)
			impfun(nimpfun).c = sexp
			If spoint(2) <> "" Then
				impfun(nimpfun).mode = Val(spoint(2))
			Else
				impfun(nimpfun).mode = 1
			End If
			If spoint(3) <> "" Then
				impfun(nimpfun).div = Val(spoint(3))
			Else
				impfun(nimpfun).div = div
			End If
			sexp = set_expr(dispmode)
			sexp = setvar(sexp)
			impfun(nimpfun).dispmode = sexp
			impfun(nimpfun).starttime = starttime
			impfun(nimpfun).stoptime = stoptime
			impfun(nimpfun).ord = dispord
			dispord = dispord + 1
			' Each entry adds div squared to pndisp; for example, div 50 adds 2500.
			pndisp = pndisp + impfun(nimpfun).div * impfun(nimpfun).div
			nimpfun = nimpfun + 1
		Next 
		get_impfundata = 0
		Exit Function
L0: 
		g_message = "impfundata の設定に問題があります。(get_impfundata)"
		get_impfundata = 1
	End Function
	
	''' <summary>
	''' Builds no colorz entries from fields after a six-character skip. The four range bounds are
	''' evaluated to numbers now, while the expression and tr stay as text.
	''' </summary>
	Private Function get_colorzdata(ByVal no As Integer, ByVal st As String) As Integer
		On Error GoTo L1
		Dim i, k As Integer
		Dim strtmp As String
		Dim spoint(10) As String
		Dim sp(2) As String
		Dim sexp As String
		Dim p As Integer
		Dim ssel(0) As String
		Dim xsel(0) As Double
		Dim div As Integer
        div = CInt(Val(txtDiv.Text))

        strtmp = st & ",,,,,,,,,"
		strtmp = change_string(strtmp, "=", "")
		p = 6
		For i = 0 To 8
			strtmp = SRight(strtmp, Len(strtmp) - p)
			p = InStr(1, strtmp, ",")
			spoint(i) = SLeft(strtmp, p - 1)
		Next 
		For i = 0 To no - 1
			ssel(0) = "LP"
			xsel(0) = i
			If (datapage >= 0) Then
				If (i < g_rownumber(datapage)) Then
					For k = 0 To fnpar - 1
						fvpar(k) = g_grid(datapage, i + 1, k + 1)
					Next 
				End If
			End If
			
			sexp = spoint(0)
			sexp = set_expr(sexp)
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			colorz(ncolorz).func = set_param(sexp, 1, ssel, xsel)
			If spoint(1) <> "" Then
				colorz(ncolorz).mode = Val(spoint(1))
			Else
				colorz(ncolorz).mode = 1
			End If
			If spoint(2) <> "" Then
				sexp = set_expr(spoint(2))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				colorz(ncolorz).xmin = valexp(0, sexp)
			Else
				' Any missing bound, whether minimum or maximum, is stored as -9.99999999E+99.
				colorz(ncolorz).xmin = -9.99999999E+99
			End If
			If spoint(3) <> "" Then
				sexp = set_expr(spoint(3))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				colorz(ncolorz).ymin = valexp(0, sexp)
			Else
				colorz(ncolorz).ymin = -9.99999999E+99
			End If
			If spoint(4) <> "" Then
				sexp = set_expr(spoint(4))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				colorz(ncolorz).xmax = valexp(0, sexp)
			Else
				colorz(ncolorz).xmax = -9.99999999E+99
			End If
			If spoint(5) <> "" Then
				sexp = set_expr(spoint(5))
				sexp = setvar(sexp)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				colorz(ncolorz).ymax = valexp(0, sexp)
			Else
				colorz(ncolorz).ymax = -9.99999999E+99
			End If
			' An explicit div also replaces the local div used for pndisp below. zdiv records the
			' largest div over all colorz entries.
			If spoint(6) <> "" Then
				colorz(ncolorz).div = Val(spoint(6))
				div = colorz(ncolorz).div
			Else
				colorz(ncolorz).div = div
			End If
			If colorz(ncolorz).div > zdiv Then
				zdiv = colorz(ncolorz).div
			End If
			sexp = set_expr(spoint(7))
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			colorz(ncolorz).tr = set_param(sexp, 1, ssel, xsel)
			sexp = set_expr(dispmode)
			sexp = setvar(sexp)
			colorz(ncolorz).dispmode = sexp
			colorz(ncolorz).starttime = starttime
			colorz(ncolorz).stoptime = stoptime
			colorz(ncolorz).ord = dispord
			dispord = dispord + 1
			pndisp = pndisp + div * div
			ncolorz = ncolorz + 1
			' The limit is checked after the entry is stored and counted, so once ncolorz exceeds
			' maxcolorz the loop ends at L1 with result 1.
			If (maxcolorz < ncolorz) Then GoTo L1
		Next 
		get_colorzdata = 0
		Exit Function
L1: 
		g_message = "colorzdata の設定に問題があります。colorz数<" & CStr(maxcolorz) & " (get_colorzdata)"
		get_colorzdata = 1
	End Function
	
	''' <summary>
	''' Builds no one-parameter curve entries from a parenthesised pair followed by c, mode, div and
	''' r; coord 1 reads the pair as radius and angle.
	''' </summary>
	Private Function get_param1(ByVal no As Integer, ByVal st As String, ByVal coord As Integer) As Integer
		On Error GoTo L0
		Dim i, k As Integer
		Dim strtmp As String
		Dim spoint(10) As String
		Dim sp(1) As String
		Dim sexp, stmp(1) As String
		Dim p, p0 As Integer
		Dim sparam(10) As String
		Dim xparam(10) As Double
		Dim ssel(0) As String
		Dim xsel(0) As Double
		Dim div As Integer
        div = CInt(Val(txtDiv.Text))

        strtmp = st & ",,,,,,,"
		p0 = InStr(1, strtmp, "(")
		strtmp = SRight(strtmp, Len(strtmp) - p0 + 1)
		p = inparen(strtmp)
		spoint(0) = SLeft(strtmp, p - 1) & ","
		spoint(0) = SRight(spoint(0), Len(spoint(0)) - 1)
		For i = 0 To 1
			p0 = InStr(1, spoint(0), ",")
			sp(i) = SLeft(spoint(0), p0 - 1)
			spoint(0) = SRight(spoint(0), Len(spoint(0)) - p0)
		Next 
		p = p + 1
		' Polar form becomes Cartesian text: "(2,T)" gives "(2)*COS(T)" and "(2)*SIN(T)".
		If coord = 1 Then
			stmp(0) = "(" & sp(0) & ")*COS(" & sp(1) & ")"
			stmp(1) = "(" & sp(0) & ")*SIN(" & sp(1) & ")"
			sp(0) = stmp(0)
			sp(1) = stmp(1)
		End If
		
		For i = 1 To 4
			strtmp = SRight(strtmp, Len(strtmp) - p)
			p = InStr(1, strtmp, ",")
			spoint(i) = SLeft(strtmp, p - 1)
		Next 
		If (setmode = 0) Then
			For k = 0 To 1
				stmp(k) = set_expr(sp(k))
				stmp(k) = setvar(stmp(k))
			Next 
		End If
		For i = 0 To no - 1
			If (setmode = 1) Then
				defvar()
				For k = 0 To 1
					stmp(k) = set_expr(sp(k))
					stmp(k) = setvar(stmp(k))
				Next 
			End If
			ssel(0) = "LP"
			xsel(0) = i
			If (datapage >= 0) Then
				If (i < g_rownumber(datapage)) Then
					For k = 0 To fnpar - 1
						fvpar(k) = g_grid(datapage, i + 1, k + 1)
					Next 
				End If
			End If
			For k = 0 To 1
				sexp = stmp(k)
				sexp = set_param(sexp, fnpar, fspar, fvpar)
				sexp = set_param(sexp, 1, ssel, xsel)
				param1(nparam1).sx(k) = sexp
			Next 
			sexp = set_expr(spoint(1))
			sexp = setvar(sexp)
			sexp = set_param(sexp, fnpar, fspar, fvpar)
			sexp = set_param(sexp, 1, ssel, xsel)
			param1(nparam1).c = sexp
			If spoint(2) <> "" Then
				param1(nparam1).mode = Val(spoint(2))
			Else
				param1(nparam1).mode = 1
			End If
			If spoint(3) <> "" Then
				param1(nparam1).div = Val(spoint(3))
			Else
				param1(nparam1).div = div
			End If
			If spoint(4) <> "" Then
				sexp = set_expr(spoint(4))
				sexp = setvar(sexp)
				' r gets the LP substitution but not the grid parameters in fvpar.
				sexp = set_param(sexp, 1, ssel, xsel)
				param1(nparam1).r = sexp
			Else
				param1(nparam1).r = ""
			End If
			' Modes 1 and 2 count div elements, and any other mode counts two more; for example,
			' div 100 with mode 3 adds 102.
			If param1(nparam1).mode = 1 Or param1(nparam1).mode = 2 Then
				pndisp = pndisp + param1(nparam1).div
			Else
				pndisp = pndisp + param1(nparam1).div + 2
			End If
			sexp = set_expr(dispmode)
			sexp = setvar(sexp)
			param1(nparam1).dispmode = sexp
			param1(nparam1).starttime = starttime
			param1(nparam1).stoptime = stoptime
			param1(nparam1).ord = dispord
			dispord = dispord + 1
			nparam1 = nparam1 + 1
		Next 
		get_param1 = 0
		Exit Function
L0: 
		g_message = "１次元パラメータ関数のデータ設定に問題があります。(get_param1)"
		get_param1 = 1
	End Function
End Class
