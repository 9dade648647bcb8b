' Runs an Analytic Hierarchy Process over the page grids kept in Main. Page 0 describes which
' element sits under which, and each later page is a pairwise comparison matrix named, in its
' top-left cell, after its parent. set_grid0 turns page 0 into a hierarchy-ordered 0/1 grid in
' grid0, pageset rebuilds the comparison pages from it, and set_signif turns one page into
' normalized weights wv together with ival, ci and cr. cmdGrade and cmdSense push those weights
' down from the top node, while calc_grid and imp do the same from one page of direct shares.
' Class fields carry state between steps, so set_grid0 must run before anything reads grid0, each
' set_signif call overwrites wv, ival, ci and cr, and caption matches ignore letter case because
' Option Compare Text is on.
Option Compare Text
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Friend Class frmAHP
	Inherits System.Windows.Forms.Form
	Dim newmode As Integer
	Dim daitai(), std() As String
	''' <summary>
	''' Structure grid written by set_grid0: row 0 and column 0 hold captions, and a body cell is
	''' "1" where the row element has the column element beneath it and "" otherwise; it is erased
	''' when set_grid0 fails.
	''' </summary>
	Dim grid0(,) As Object
	''' <summary>
	''' Body sizes of grid0, not counting its caption row and column.
	''' </summary>
	Dim rownumber0, colnumber0 As Integer
	''' <summary>
	''' Largest eigenvalue (shown as λmax), consistency index and consistency ratio from the most
	''' recent set_signif call.
	''' </summary>
	Dim ival, ci, cr As Double
	''' <summary>
	''' Weights of the most recent set_signif page, scaled to sum to 1 and indexed from 0 by that
	''' page's body row.
	''' </summary>
	Dim wv() As Double
	''' <summary>
	''' Hierarchy order filled by set_hierarchy in cmdSense; cmdGrade uses a local array of the same
	''' name instead.
	''' </summary>
	Dim order() As Integer
	''' <summary>
	''' Divisors for the consistency ratio, indexed by matrix size and filled in frmAHP_Load; a page
	''' bigger than 12 makes ri(rmax) raise, which set_signif turns into a return of 1.
	''' </summary>
	Dim ri(12) As Double
	''' <summary>
	''' 1-based row and column of the editor cell varied by cmdSense.
	''' </summary>
	Dim senx, seny As Integer
	''' <summary>
	''' Start, step and end of the values cmdSense tries in that cell.
	''' </summary>
	Dim sendx, senini, senfin As Double
	''' <summary>
	''' Value set_signif substitutes into the varied cell when called with mode 1.
	''' </summary>
	Dim sena As Double
	''' <summary>
	''' One row per cmdSense step: column 0 holds C.I. and column 1 holds C.R. of the current page.
	''' </summary>
	Dim cdata(,) As Double
	Dim wgrid() As Double
	''' <summary>
	''' Parent-to-child share matrix built by calc_grid and read by imp; grow and gcol hold its row
	''' count and the number of kept columns.
	''' </summary>
	Dim rmat(,) As Object
	Dim grow, gcol As Integer

	''' <summary>
	''' Evaluates the current page as direct shares: each row is a parent whose cells give its
	''' children's shares, and every row must sum to 1. Empty rows and columns are ignored, the top
	''' is the first kept row whose caption names no column, rmat is aligned so a node's column
	''' matches its row, and each leaf is weighted through imp. Returns 0 after opening the result
	''' grid, or 1 with g_message set.
	''' </summary>
	Private Function calc_grid() As Integer
		On Error GoTo L2
		Dim i, j, k, l As Integer
		Dim xcap(Main.g_rownumber(Main.g_currentpage) - 1) As String
		Dim ycap(Main.g_colnumber(Main.g_currentpage) - 1) As String
		Dim xnum(Main.g_rownumber(Main.g_currentpage) - 1) As Integer
		Dim ynum(Main.g_colnumber(Main.g_currentpage) - 1) As Integer
		k = 0
		l = 0
		Dim sama, bunsi, toppos As Integer
		Dim sting() As Integer
		Dim rcap() As String
		Dim rwv() As Double
		Dim r, sum As Double
		Dim topgrade As Integer
		' xnum and xcap collect, in order, the rows with at least one filled body cell; k ends as
		' their count.
		For i = 0 To Main.g_rownumber(Main.g_currentpage) - 1
			sama = 0
			For j = 0 To Main.g_colnumber(Main.g_currentpage) - 1
				If CStr(Main.g_grid(Main.g_currentpage, i + 1, j + 1)) <> "" Then
					sama = 1
					Exit For
				End If
			Next 
			If sama = 1 Then
				xnum(k) = i
				xcap(k) = Main.g_grid(Main.g_currentpage, i + 1, 0)
				k = k + 1
			End If
		Next 
		' Same for columns into ynum and ycap, with l as their count.
		For j = 0 To Main.g_colnumber(Main.g_currentpage) - 1
			sama = 0
			For i = 0 To Main.g_rownumber(Main.g_currentpage) - 1
				If CStr(Main.g_grid(Main.g_currentpage, i + 1, j + 1)) <> "" Then
					sama = 1
					Exit For
				End If
			Next 
			If sama = 1 Then
				ynum(l) = j
				ycap(l) = Main.g_grid(Main.g_currentpage, 0, j + 1)
				l = l + 1
			End If
		Next 
		ReDim Preserve xcap(k - 1)
		ReDim Preserve xnum(k - 1)
		ReDim Preserve ycap(l - 1)
		ReDim Preserve ynum(l - 1)
		For i = 0 To k - 1
			sum = 0
			For j = 0 To l - 1
				sum = sum + Val(Main.g_grid(Main.g_currentpage, xnum(i) + 1, ynum(j) + 1))
			Next 
			' A tolerance of 0.01 either way: a row summing to 0.995 passes, while 0.98 stops with
			' a message naming the 1-based row.
			If sum > 1.01 Or sum < 0.99 Then
				Main.g_message = Format(xnum(i) + 1, "") & " 行目の合計が1になっていません。"
				GoTo L0
			End If
		Next 
		' The top is an element that is nobody's child; when every kept row also names a column,
		' the run ends at L2.
		topgrade = -1
		For i = 0 To k - 1
			sama = 0
			For j = 0 To l - 1
				If xcap(i) = ycap(j) Then
					sama = 1
					Exit For
				End If
			Next 
			If sama = 0 Then
				topgrade = i
				Exit For
			End If
		Next 
		If topgrade = -1 Then GoTo L2
		' toppos is 0 when the top's caption is also some column header, even of an empty column,
		' and 1 otherwise; it shifts leaf column numbers in sting below.
		toppos = 1
		For j = 0 To Main.g_colnumber(Main.g_currentpage) - 1
			If CStr(Main.g_grid(Main.g_currentpage, 0, j + 1)) = CStr(Main.g_grid(Main.g_currentpage, topgrade + 1, 0)) And CStr(Main.g_grid(Main.g_currentpage, topgrade + 1, 0)) <> "" Then
				toppos = 0
				Exit For
			End If
		Next 
		grow = k
		gcol = l
		' Column topgrade of rmat stays empty and the columns from there move one right, so rmat
		' column c belongs to the node of kept row c. Example: rows A (top: B 0.6, X 0.4) and B (X
		' 0.5, Y 0.5) with columns B, X, Y give rmat row 0 as "", 0.6, 0.4, "" and row 1 as "",
		' "", 0.5, 0.5.
		ReDim rmat(k - 1, l)
		For i = 0 To k - 1
			For j = 0 To l - 1
				If j >= topgrade Then
					rmat(i, j + 1) = Main.g_grid(Main.g_currentpage, xnum(i) + 1, ynum(j) + 1)
				Else
					rmat(i, j) = Main.g_grid(Main.g_currentpage, xnum(i) + 1, ynum(j) + 1)
				End If
			Next 
		Next 
		' Leaves are kept columns whose caption is no row caption; sting holds their rmat column,
		' rcap their caption, and bunsi counts them.
		ReDim sting(l - 1)
		ReDim rcap(l - 1)
		bunsi = 0
		For j = 0 To l - 1
			sama = 0
			For i = 0 To k - 1
				If ycap(j) = xcap(i) Then
					sama = 1
					Exit For
				End If
			Next 
			If sama = 0 Then
				If ynum(j) >= topgrade Then
					sting(bunsi) = ynum(j) + toppos
				Else
					sting(bunsi) = ynum(j)
				End If
				rcap(bunsi) = ycap(j)
				bunsi = bunsi + 1
			End If
		Next 
		' In the example above X is rmat column 2 and Y column 3, so imp gives X = 0.4 + 0.5 × 0.6
		' = 0.7 and Y = 0.5 × 0.6 = 0.3.
		ReDim rwv(bunsi - 1)
		For i = 0 To bunsi - 1
			rwv(i) = imp(sting(i), topgrade)
		Next 
		' Result grid: one row per leaf with its caption and weight under the heading in column 1.
		Main.g_resgridcaption = "最終評価"
		Main.g_resgridrow = bunsi
		Main.g_resgridcol = 1
		ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
		Main.g_resgriddata(0, 1) = "重要度"
		For i = 0 To bunsi - 1
			Main.g_resgriddata(i + 1, 0) = rcap(i)
			Main.g_resgriddata(i + 1, 1) = rwv(i)
		Next 
		' The earlier result form held in g_frmResultGrid is disposed before the new one is
		' assigned.
		If Not IsNothing(Main.g_frmResultGrid) Then
			Main.g_frmResultGrid.Dispose()
			'ENDで Disposeを呼ばない限り解放されない LASTEDIT(17)
		End If
		Main.g_frmResultGrid = New frmResultGrid
		Main.g_frmResultGrid.set_format(1, 1, Main.g_resgridrow, Main.g_resgridcol, "0.000")
		calc_grid = 0
		Exit Function
' L0 is the row-sum failure, whose message is already set.
L0: 
		calc_grid = 1
		Exit Function
' L2 covers a missing top and any runtime error.
L2: 
		calc_grid = 1
		Main.g_message = "階層計算に問題があります。(calc_grid)"
		Exit Function
	End Function

	''' <summary>
	''' Weight of rmat node c relative to node top: 1 for top itself, otherwise the sum over each
	''' row i with an entry in column c of that share times the weight of node i, found by
	''' recursion. Row i must be the same node as column i, and the rows must form a hierarchy
	''' without cycles for the recursion to end.
	''' </summary>
	Private Function imp(ByVal c As Integer, ByVal top As Integer) As Double
		Dim i As Integer
		Dim wsum As Double
		If c = top Then
			imp = 1
			Exit Function
		End If
		wsum = 0
		For i = 0 To grow - 1
			If CStr(rmat(i, c)) <> "" Then
				wsum = wsum + Val(rmat(i, c)) * imp(i, top)
			End If
		Next 
		imp = wsum
	End Function
	''' <summary>
	''' Normalizes page 0 into grid0. A square page is read node by node; any other shape is first
	''' widened into a square over the distinct row and column captions. Then set_hierarchy supplies
	''' an order applied to rows and columns alike, empty rows and columns are dropped, body cells
	''' become "1" or "", and the first row that is nobody's child moves to row 1.
	''' </summary>
	Private Sub set_grid0()
		On Error GoTo L0
		Dim ro, co, i, j, k, l As Integer
		Dim _jrow0 As Integer
		Dim _jcol0 As Integer
		Dim chkr(), chkc() As Integer
		Dim sting() As String
		Dim hmat(,) As Integer
		Dim index() As Integer
		Dim gridall(,) As String
		Dim vlgrid(,) As String
		Dim ind1, ind2 As Integer
		Dim sm As Integer
		_jrow0 = Main.g_rownumber(0)
		_jcol0 = Main.g_colnumber(0)
		' A last column headed "VALUE" in any case, on a page with exactly seven more columns than
		' rows, marks seven trailing columns that are left out of the structure.
		If UCase(CStr(Main.g_grid(0, 0, _jcol0))) = "VALUE" And _jcol0 = _jrow0 + 7 Then
			_jcol0 = _jcol0 - 7
		End If
		' Sized to hold every row caption plus every column caption, the most distinct captions
		' there can be.
		ReDim sting(_jrow0 + _jcol0)
		' Square page: hmat(r, c) is 1 where the cell is filled, and index returns the order in
		' which rows and columns are rewritten into vlgrid.
		If _jrow0 = _jcol0 Then
			ReDim hmat(_jrow0, _jrow0)
			ReDim index(_jrow0 - 1)
			ReDim vlgrid(_jrow0, _jcol0)
			For ro = 0 To _jrow0 - 1
				For co = 0 To _jcol0 - 1
					If CStr(Main.g_grid(0, ro + 1, co + 1)) <> "" Then
						hmat(ro, co) = 1
					Else
						hmat(ro, co) = 0
					End If
				Next 
			Next 
			l = set_hierarchy(_jrow0, hmat, index)
			' A return of 1 ends at L0, which clears grid0.
			If l = 1 Then GoTo L0
			For ro = 0 To _jrow0 - 1
				vlgrid(ro + 1, 0) = CStr(Main.g_grid(0, index(ro) + 1, 0))
				vlgrid(0, ro + 1) = CStr(Main.g_grid(0, 0, index(ro) + 1))
			Next 
			For ro = 0 To _jrow0 - 1
				For co = 0 To _jrow0 - 1
					vlgrid(ro + 1, co + 1) = CStr(Main.g_grid(0, index(ro) + 1, index(co) + 1))
				Next 
			Next 
		Else
			' Collects distinct captions, row captions first and then column captions not yet
			' seen. Example: rows Goal, Cost against columns Cost, Quality, A, B yield Goal, Cost,
			' Quality, A, B, so k = 5.
			k = 0
			For ro = 0 To _jrow0 - 1
				l = 0
				For co = 0 To k - 1
					If CStr(Main.g_grid(0, ro + 1, 0)) = sting(co) Then
						l = 1
						Exit For
					End If
				Next 
				If l = 0 Then
					sting(k) = Main.g_grid(0, ro + 1, 0)
					k = k + 1
				End If
			Next 
			For co = 0 To _jcol0 - 1
				l = 0
				For ro = 0 To k - 1
					If CStr(Main.g_grid(0, 0, co + 1)) = sting(ro) Then
						l = 1
						Exit For
					End If
				Next 
				If l = 0 Then
					sting(k) = Main.g_grid(0, 0, co + 1)
					k = k + 1
				End If
			Next 
			ReDim gridall(k, k)
			For ro = 0 To k - 1
				gridall(ro + 1, 0) = sting(ro)
				gridall(0, ro + 1) = sting(ro)
			Next 
			' Each cell moves to the square position given by its own row and column captions, so
			' a pair keeps its meaning in the k-by-k grid.
			For ro = 0 To _jrow0 - 1
				For j = 0 To k - 1
					If CStr(Main.g_grid(0, ro + 1, 0)) = sting(j) Then
						ind1 = j
						Exit For
					End If
				Next 
				For co = 0 To _jcol0 - 1
					For j = 0 To k - 1
						If CStr(Main.g_grid(0, 0, co + 1)) = sting(j) Then
							ind2 = j
							Exit For
						End If
					Next 
					gridall(ind1 + 1, ind2 + 1) = Main.g_grid(0, ro + 1, co + 1)
				Next 
			Next 
			_jrow0 = k
			_jcol0 = k
			ReDim hmat(_jrow0, _jrow0)
			ReDim index(_jrow0 - 1)
			ReDim vlgrid(_jrow0, _jcol0)
			For ro = 0 To _jrow0 - 1
				For co = 0 To _jcol0 - 1
					If gridall(ro + 1, co + 1) <> "" Then
						hmat(ro, co) = 1
					Else
						hmat(ro, co) = 0
					End If
				Next 
			Next 
			l = set_hierarchy(_jrow0, hmat, index)
			If l = 1 Then GoTo L0
			For ro = 0 To _jrow0 - 1
				vlgrid(ro + 1, 0) = gridall(index(ro) + 1, 0)
				vlgrid(0, ro + 1) = gridall(0, index(ro) + 1)
			Next 
			For ro = 0 To _jrow0 - 1
				For co = 0 To _jrow0 - 1
					vlgrid(ro + 1, co + 1) = gridall(index(ro) + 1, index(co) + 1)
				Next 
			Next 
		End If
		' chkr and chkc mark rows and columns with a filled body cell; index 0 is set to 1 so the
		' caption row and column are kept.
		ReDim grid0(_jrow0, _jcol0)
		ReDim chkr(_jrow0)
		ReDim chkc(_jcol0)
		chkr(0) = 1
		chkc(0) = 1
		For ro = 1 To _jrow0
			chkr(ro) = 0
			For co = 1 To _jcol0
				If vlgrid(ro, co) <> "" Then
					chkr(ro) = 1
					Exit For
				End If
			Next 
		Next 
		For co = 1 To _jcol0
			chkc(co) = 0
			For ro = 1 To _jrow0
				If vlgrid(ro, co) <> "" Then
					chkc(co) = 1
					Exit For
				End If
			Next 
		Next 
		' Copies the marked rows and columns in order; captions stay text and body cells collapse
		' to "1" or "".
		k = 0
		For ro = 0 To _jrow0
			If chkr(ro) = 1 Then
				l = 0
				For co = 0 To _jcol0
					If chkc(co) = 1 Then
						If ro = 0 Or co = 0 Then
							grid0(k, l) = vlgrid(ro, co)
						Else
							If vlgrid(ro, co) <> "" Then
								grid0(k, l) = "1"
							Else
								grid0(k, l) = ""
							End If
						End If
						l = l + 1
					End If
				Next 
				k = k + 1
			End If
		Next 
		' k and l also counted the caption row and column, hence the minus one.
		rownumber0 = k - 1
		colnumber0 = l - 1
		' Finds the first row whose caption matches no column caption, an element under nothing.
		For ro = 1 To rownumber0
			sm = 0
			For co = 1 To colnumber0
				If grid0(ro, 0) = grid0(0, co) Then
					sm = 1
					Exit For
				End If
			Next 
			If sm = 0 Then
				i = ro
				Exit For
			End If
		Next 
		' Moves that row to row 1 and shifts the rows above it down by one, so later code reads
		' the top node from grid0(1, 0).
		If i <> 1 Then
			ReDim sting(colnumber0)
			For co = 0 To colnumber0
				sting(co) = grid0(i, co)
			Next 
			For ro = i To 2 Step -1
				For co = 0 To colnumber0
					grid0(ro, co) = grid0(ro - 1, co)
				Next 
			Next 
			For co = 0 To colnumber0
				grid0(1, co) = sting(co)
			Next 
		End If
		Exit Sub
' Errors end here without a message; grid0 is cleared so that callers stop when they read it.
L0: 
		Erase grid0
	End Sub

	''' <summary>
	''' Converts cell text to a number: without a slash it is Val of the whole text, and with one it
	''' is the value before the first slash divided by the value after it, so "1/3" gives 0.333, "5"
	''' gives 5 and an empty cell gives 0. A runtime error returns g_err0.
	''' </summary>
	Private Function fraction(ByRef st As String) As Double
		On Error GoTo L0
		Dim lg, pos As Integer
		lg = Len(st)
		pos = InStr(st, "/")
		If pos = 0 Then
			fraction = Val(st)
			Exit Function
		Else
			fraction = Val(SLeft(st, pos - 1)) / Val(SRight(st, lg - pos))
			Exit Function
		End If
L0: 
		fraction = g_err0
	End Function

	''' <summary>
	''' Rebuilds the comparison pages from grid0: one new page per grid0 row holding a "1",
	''' captioned in its top-left cell with that row's caption and listing its children along both
	''' edges. Page 0 is copied unchanged, and values from an old page with the same caption are
	''' carried over for child pairs found in both. The per-page globals are then resized to the new
	''' count; returns 0, or 1 with g_message set.
	''' </summary>
	Private Function pageset() As Integer
		On Error GoTo L0
		Dim np, i, j, k As Integer
		Dim sting() As String
		ReDim sting(rownumber0)
		Dim gridall(,,) As Object
		Dim page, r, c As Integer
		Dim rmax, cmax As Integer
		Dim crow(), ccol() As Integer
		Dim p0() As Integer
		Dim crow0() As Integer
		Dim grid0_(,) As String
		Dim pgrid() As Object
		np = 0
		' np counts parent rows, and sting(np) keeps each parent caption in order.
		For i = 1 To rownumber0
			For j = 1 To colnumber0
				If grid0(i, j) = "1" Then
					np = np + 1
					sting(np) = grid0(i, 0)
					Exit For
				End If
			Next 
		Next 
		page = np + 1
		' Every page is sized square to the larger dimension of page 0.
		If g_colnumber(0) < g_rownumber(0) Then
			rmax = g_rownumber(0)
			cmax = g_rownumber(0)
		Else
			rmax = g_colnumber(0)
			cmax = g_colnumber(0)
		End If
		ReDim crow(page - 1)
		ReDim ccol(page - 1)
		ReDim gridall(page - 1, rmax, cmax)
		'グリッドは０からとする
		For i = 1 To page - 1
			np = 0
			gridall(i, 0, 0) = sting(i)
			For j = 1 To colnumber0
				If grid0(i, j) = "1" Then
					np = np + 1
					gridall(i, np, 0) = grid0(0, j)
					gridall(i, 0, np) = grid0(0, j)
				End If
			Next 
			crow(i) = np
			ccol(i) = np
		Next 
		crow(0) = g_rownumber(0)
		ccol(0) = g_colnumber(0)
		For r = 0 To crow(0)
			For c = 0 To ccol(0)
				gridall(0, r, c) = g_grid(0, r, c)
			Next 
		Next 
		' p0(i) is the old page whose top-left caption equals new page i's caption, or -999 when
		' none exists.
		ReDim p0(page - 1)
		For i = 1 To page - 1
			p0(i) = -999
			For j = 1 To g_pagenumber - 1
				If gridall(i, 0, 0) = g_grid(j, 0, 0) Then
					p0(i) = j
					Exit For
				End If
			Next 
		Next 
		' crow0(j) is the old index of child j, found through the old page's column captions;
		' pairs where either child is -999 stay empty. Example: an old Goal page with Cost and
		' Quality keeps those comparisons when Safety is added under Goal, leaving the Safety row
		' and column blank.
		For i = 1 To page - 1
			If p0(i) <> -999 Then
				ReDim crow0(crow(i))
				For j = 1 To crow(i)
					crow0(j) = -999
					For r = 1 To g_rownumber(p0(i))
						If gridall(i, 0, j) = g_grid(p0(i), 0, r) Then
							crow0(j) = r
							Exit For
						End If
					Next 
				Next 
				For j = 1 To crow(i)
					For k = 1 To crow(i)
						If crow0(j) <> -999 And crow0(k) <> -999 Then
							gridall(i, j, k) = g_grid(p0(i), crow0(j), crow0(k))
						End If
					Next 
				Next 
			End If
		Next 
		' From here the old pages are replaced: the counts and g_grid are redimensioned without
		' Preserve, so anything not copied into gridall is lost.
		g_pagenumber = page
		g_maxrownumber = rmax
		g_maxcolnumber = cmax
		ReDim Main.g_rownumber(g_pagenumber - 1)
		ReDim Main.g_colnumber(g_pagenumber - 1)
		For i = 0 To g_pagenumber - 1
			Main.g_rownumber(i) = crow(i)
			Main.g_colnumber(i) = ccol(i)
		Next 
		ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
		For i = 0 To g_pagenumber - 1
			For j = 0 To Main.g_rownumber(i)
				For k = 0 To Main.g_colnumber(i)
					g_grid(i, j, k) = gridall(i, j, k)
				Next 
			Next 
		Next 
		' Only the comment row of page 0 is kept; the other pages start with no comment.
		ReDim grid0_(g_pagenumber - 1, 1)
		grid0_(0, 0) = g_pagecomment(0, 0)
		grid0_(0, 1) = g_pagecomment(0, 1)
		ReDim g_pagecomment(g_pagenumber - 1, 1)
		g_pagecomment(0, 0) = grid0_(0, 0)
		g_pagecomment(0, 1) = grid0_(0, 1)
		pageset = 0
		Exit Function
L0: 
		g_message = "エディターデータの変更に問題があります。(pageset)"
		pageset = 1
	End Function
	''' <summary>
	''' Maps the chosen name to a page: "先頭ページ" is page 0, otherwise it is the page whose top-left
	''' caption equals the text, searched from page 1 up to the row count of page 0. A warning stops
	''' the change when page 0 has more rows than there are pages; otherwise the grid editor is
	''' asked to show g_currentpage.
	''' </summary>
	Private Sub cmbField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbField.SelectedIndexChanged
		On Error GoTo L0
		Dim ipage, i As Integer
		ipage = -1
		If cmbField.Text = "先頭ページ" Then
			ipage = 0
		Else
			If g_rownumber(0) > g_pagenumber Then
				MsgBox("一対比較表の枚数が異なります。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
				Exit Sub
			End If
			For i = 1 To g_rownumber(0)
				If cmbField.Text = g_grid(i, 0, 0) Then
					ipage = i
					Exit For
				End If
			Next 
		End If
		g_currentpage = ipage
		g_frmGridEdit.change_page()
		Exit Sub
L0: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub

	''' <summary>
	''' set_grid0 must fill grid0 before pageset reads it, and the editor's set_org is called before
	''' pageset replaces the pages. The page list is then refilled from the row captions of page 0
	''' and the change handler is called directly to show page 0.
	''' </summary>
	Private Sub cmdCompare_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCompare.Click
		On Error GoTo L0
		Dim i, j As Integer
		Dim r, c As String
		g_message = "処理できません。"
		set_grid0()
		g_frmGridEdit.set_org()
		j = pageset()
		If j = 1 Then GoTo L0
		cmbField.Items.Clear()
		cmbField.Items.Add("先頭ページ")
		For i = 1 To g_rownumber(0)
			cmbField.Items.Add(g_grid(0, i, 0))
		Next 
		cmbField.Text = "先頭ページ"
		cmbField_SelectedIndexChanged(cmbField, New System.EventArgs())
		g_editchange = 1
		Exit Sub
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub

	''' <summary>
	''' On the structure page of a square grid, makes row and column headers agree position by
	''' position: a single filled header is copied to the other side, two empty ones stay empty, and
	''' two different ones stop the command. Example: row header Cost with an empty column header
	''' gives Cost on both sides.
	''' </summary>
	Private Sub cmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		On Error GoTo L0
		Dim np, c, r As Integer
		Dim capr, capc As String
		Dim temcap() As String
		g_message = "処理できません。"
		If g_currentpage <> 0 Then
			MsgBox("このコマンドは構造設定ページ以外では使えません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			Exit Sub
		End If
		If g_frmGridEdit.grdData.RowCount <> g_frmGridEdit.grdData.ColumnCount Then
			MsgBox("このコマンドは行数と列数が等しくなければ使えません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			Exit Sub
		End If
		g_frmGridEdit.set_org()
		g_togmode = 0
		g_rowcoldisp = 0
		ReDim temcap(g_rownumber(g_currentpage))
		For np = 1 To g_rownumber(g_currentpage)
			capr = CStr(g_frmGridEdit.grdData.Rows(np - 1).HeaderCell.Value)
			capc = CStr(g_frmGridEdit.grdData.Columns(np - 1).HeaderCell.Value)
			If capr <> "" And capc = "" Then
				temcap(np) = capr
			ElseIf capr = "" And capc <> "" Then 
				temcap(np) = capc
			ElseIf capr = "" And capc = "" Then 
				temcap(np) = ""
			ElseIf capr = capc Then 
				temcap(np) = capr
			ElseIf capr <> capc Then 
				MsgBox("行名と列名とが違っています。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
				Exit Sub
			End If
		Next 
		For r = 1 To g_rownumber(g_currentpage)
			g_frmGridEdit.grdData.Rows(r - 1).HeaderCell.Value = temcap(r)
		Next 
		For c = 1 To g_rownumber(g_currentpage)
			g_frmGridEdit.grdData.Columns(c - 1).HeaderCell.Value = temcap(c)
		Next 
		g_frmGridEdit.from_gridcontrol()
		g_togmode = 0
		g_rowcoldisp = 0
		g_editchange = 1
		g_frmGridEdit.set_edsize(0)
		Exit Sub
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub

	''' <summary>
	''' Removes from the structure page in the editor each row, and then each column, whose body
	''' cells are all empty.
	''' </summary>
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		On Error GoTo L0
		Dim i, j, rowmax, colmax, sm As Integer
		g_editchange = 1
		If g_currentpage <> 0 Then
			MsgBox("このコマンドは構造設定ページ以外では使えません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			Exit Sub
		End If
		g_frmGridEdit.set_org()
		g_rowcoldisp = 0
		g_togmode = 0
		rowmax = g_rownumber(g_currentpage)
		colmax = g_colnumber(g_currentpage)
		i = 1
		' After r_delete the next row slides into position i, so i advances only past a kept row
		' while rowmax shrinks; the column loop below works the same way.
		Do While i <= rowmax
			sm = 0
			For j = 1 To colmax
				If g_frmGridEdit.grdData.Item(j - 1, i - 1).Value <> "" Then
					sm = 1
					Exit For
				End If
			Next 
			If sm = 0 Then
				g_frmGridEdit.r_delete(i - 1, 1)
				rowmax = rowmax - 1
			Else
				i = i + 1
			End If
		Loop 
		j = 1
		Do While j <= colmax
			sm = 0
			For i = 1 To rowmax
				If g_frmGridEdit.grdData.Item(j - 1, i - 1).Value <> "" Then
					sm = 1
					Exit For
				End If
			Next 
			If sm = 0 Then
				g_frmGridEdit.c_delete(j - 1, 1)
				colmax = colmax - 1
			Else
				j = j + 1
			End If
		Loop 
' Reached on success as well: the toggles are restored and the current cell moves to the top-left.
L0: 
		g_togmode = 1
		g_rowcoldisp = 1
		g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, 0)
	End Sub

	''' <summary>
	''' On a comparison page, sets the diagonal to "1" and completes each pair of mirrored cells
	''' with the reciprocal of the filled one.
	''' </summary>
	Private Sub cmdFillData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFillData.Click
		On Error GoTo L0
		Dim i, j, ii, jj, sp, le As Integer
		Dim ci, cj, cjin As String
		g_message = "処理できません。"
		If g_currentpage = 0 Then
			MsgBox("先頭ページには適用できません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			Exit Sub
		End If
		g_frmGridEdit.set_org()
		g_togmode = 0
		g_rowcoldisp = 0
		For i = 1 To g_rownumber(g_currentpage)
			g_frmGridEdit.grdData.Item(i - 1, i - 1).Value = "1"
			' cj is the cell in row i, column j (grdData.Item takes the column first) and cjin is
			' its mirror; the target is the mirror of whichever is filled, and when both are
			' filled row i's value overwrites the mirror.
			For j = i + 1 To g_colnumber(g_currentpage)
				cj = CStr(g_frmGridEdit.grdData.Item(j - 1, i - 1).Value)
				cjin = CStr(g_frmGridEdit.grdData.Item(i - 1, j - 1).Value)
				If cj <> "" And cjin = "" Then
					g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(i - 1, j - 1)
					ci = cj
				ElseIf cj = "" And cjin <> "" Then 
					g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(j - 1, i - 1)
					ci = cjin
				ElseIf cj <> "" And cjin <> "" Then 
					g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(i - 1, j - 1)
					ci = cj
				Else
					g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(i - 1, j - 1)
					ci = ""
				End If
				' Reciprocal rules: "3" becomes "1/3", "1/5" becomes "5", and "1" and empty stay
				' as they are; anything else, such as "10" or "2/3", clears the target.
				le = Len(ci)
				sp = InStr(ci, "/")
				If ci = "" Then
					ci = ""
				ElseIf ci = "1" Then 
					ci = "1"
				ElseIf sp = 0 And Val(ci) >= 2 And Val(ci) <= 9 Then 
					ci = "1/" & ci
				ElseIf SLeft(ci, 2) = "1/" Then 
					ci = SRight(ci, le - sp)
				Else
					ci = ""
				End If
				' Writes through CurrentCell, which was pointed at the target cell above.
				g_frmGridEdit.grdData.CurrentCell.Value = ci
			Next 
		Next 
		g_frmGridEdit.from_gridcontrol()
		g_togmode = 1
		g_rowcoldisp = 1
		g_editchange = 1
		Exit Sub
L0: 
		g_togmode = 1
		g_rowcoldisp = 1
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub

	''' <summary>
	''' Computes final weights: with rdbCalc2 checked, calc_grid does the whole job; otherwise
	''' weights come from the comparison pages down the hierarchy in grid0.
	''' </summary>
	Private Sub cmdGrade_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGrade.Click
		Dim i, j, k, l, m As Integer
		On Error GoTo L1
		Dim r, rmax, c, cmax, iii As Integer
		Dim c1, c2 As Integer
		Dim setmat(,) As Integer
		Dim num(), order() As Integer
		Dim sign() As Double
		Dim sump() As Integer
		Dim capo() As String
		Dim saiji As Integer
		g_message = "処理できません。"
		If rdbCalc2.Checked = True Then
			i = calc_grid()
			If i = 1 Then GoTo L1
			Exit Sub
		End If
		set_grid0()
		rmax = rownumber0
		cmax = colnumber0 + 1
		' temgrid is grid0 shifted one column right, with a new column 1 for the top node grid0(1,
		' 0); node n is then temgrid column n + 1 and, when it has children, temgrid row n + 1.
		Dim temgrid(rmax, cmax) As Object
		For iii = 0 To rmax
			If iii = 0 Then
				temgrid(iii, 0) = grid0(0, 0)
				temgrid(iii, 1) = grid0(1, 0)
				For j = 2 To cmax Step 1
					temgrid(iii, j) = grid0(iii, j - 1)
				Next 
			Else
				temgrid(iii, 0) = grid0(0, 0)
				temgrid(iii, 1) = ""
				For j = 2 To cmax Step 1
					temgrid(iii, j) = grid0(iii, j - 1)
				Next 
			End If
		Next 
		temgrid(0, 1) = grid0(1, 0)
		' setmat marks each node with itself and with each child that has a non-zero cell, for
		' set_hierarchy to order.
		ReDim setmat(cmax - 1, cmax - 1)
		ReDim num(cmax - 1)
		ReDim sign(cmax - 1)
		ReDim sump(cmax - 1)
		k = cmax
		For i = 0 To cmax - 1
			For j = 0 To cmax - 1
				If i = j Then
					setmat(i, j) = 1
				Else
					setmat(i, j) = 0
				End If
			Next 
		Next 
		For i = 0 To rownumber0 - 1
			For j = 0 To cmax - 1
				If Val(temgrid(i + 1, j + 1)) <> 0 Then
					setmat(i, j) = 1
				End If
			Next 
		Next 
		i = set_hierarchy(cmax, setmat, num)
		If i = 1 Then GoTo L1
		ReDim capo(cmax)
		For i = 0 To cmax - 1
			sign(0) = 0
		Next 
		' The top node starts at weight 1; the other nodes gain weight only from their parents.
		sign(0) = 1
		' Parents are taken in set_hierarchy order, so each must come after its own parents for
		' its weight to be complete before it is shared out.
		For i = 0 To rownumber0 - 1
			l = 0
			For j = 0 To cmax - 1
				If CStr(temgrid(num(i) + 1, j + 1)) <> "" Then
					sump(l) = j
					capo(l) = CStr(temgrid(0, j + 1))
					l = l + 1
				End If
			Next 
			' m is the page whose top-left caption names this parent; if none is found the command
			' stops with the message.
			m = -1
			For j = 1 To g_pagenumber - 1
				If temgrid(0, num(i) + 1) = g_grid(j, 0, 0) Then
					m = j
					Exit For
				End If
			Next 
			If m = -1 Then GoTo L1
			saiji = 0
			j = set_signif(saiji, m)
			If j = 1 Then GoTo L1
			ReDim order(l - 1)
			' order(j) is the row of child j on page m, matched by caption, so wv(order(j)) is
			' that child's local weight.
			For j = 0 To l - 1
				For r = 0 To Main.g_colnumber(m) - 1
					If capo(j) = g_grid(m, r + 1, 0) Then
						order(j) = r
						Exit For
					End If
				Next 
			Next 
			' Example: Goal gives Cost 0.75 and Quality 0.25; Cost gives A 0.6 and B 0.4, and
			' Quality gives A 0.8 and B 0.2; so A = 0.75 × 0.6 + 0.25 × 0.8 = 0.65 and B = 0.35.
			For j = 0 To l - 1
				sign(sump(j)) = sign(sump(j)) + sign(num(i)) * wv(order(j))
			Next 
		Next 
		' Result rows list nodes in hierarchy order: the first rownumber0 nodes, then an empty
		' row, then the remaining nodes.
		g_resgridcaption = "最終評価"
		g_resgridrow = cmax + 1
		g_resgridcol = 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		g_resgriddata(0, 1) = "重要度"
		For i = 1 To g_rownumber(0)
			g_resgriddata(i, 0) = temgrid(0, num(i - 1) + 1)
			g_resgriddata(i, 1) = sign(num(i - 1))
		Next 
		g_resgriddata(rownumber0 + 1, 0) = ""
		g_resgriddata(rownumber0 + 1, 1) = ""
		For i = rownumber0 + 1 To cmax
			g_resgriddata(i + 1, 0) = temgrid(0, num(i - 1) + 1)
			g_resgriddata(i + 1, 1) = sign(num(i - 1))
		Next 
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
			'End で Disposeを呼ばない限り解放されない
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	''' <summary>
	''' Refills the page list from the row captions of page 0 without changing any page.
	''' </summary>
	Private Sub cmdPageset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPageset.Click
		On Error GoTo L0
		Dim i As Integer
		cmbField.Items.Clear()
		cmbField.Items.Add("先頭ページ")
		For i = 1 To Main.g_rownumber(0)
			cmbField.Items.Add(g_grid(0, i, 0))
		Next 
		Exit Sub
L0: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub

	''' <summary>
	''' Tests how the weights respond to one cell of the current comparison page: the cell value
	''' runs from start to end by step, and at each value the whole hierarchy is recomputed as in
	''' cmdGrade, storing each node's weight and the page's C.I.
	''' </summary>
	Private Sub cmdSense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSense.Click
		On Error GoTo L1
		Dim ret As MsgBoxResult
		Dim i, j, k, l, m As Integer
		Dim ro, rom, co, com As Integer
		Dim resp As Integer
		Dim c1, c2 As Integer
		Dim sng(,) As Double
		Dim rowcap, colcap As String
		Dim drow, dcol As Integer
		Dim rdata(,) As Double
		Dim setmat(,) As Integer
		Dim wn() As Double
		Dim ord() As Integer
		Dim rcap As String
		Dim rp As Double
		Dim rmax, cmax As Integer
		Dim cgrid(,) As Object
		Dim pagesave As Integer
		g_message = "処理できません。"
		set_grid0()
		If g_currentpage = 0 Then
			g_message = "先頭ページでは求められません。"
			GoTo L1
		End If
		If txtIni.Text = "" Or txtDx.Text = "" Or txtFin.Text = "" Then
			g_message = "初期値・きざみ値・終値にデータを入力して下さい。"
			GoTo L1
		Else
			' The current editor cell is the one varied, and its headers name the result.
			senx = g_frmGridEdit.grdData.CurrentCell.RowIndex + 1
			seny = g_frmGridEdit.grdData.CurrentCell.ColumnIndex + 1
			rowcap = CStr(g_frmGridEdit.grdData.Rows(senx - 1).HeaderCell.Value)
			colcap = CStr(g_frmGridEdit.grdData.Columns(seny - 1).HeaderCell.Value)
			senini = Val(txtIni.Text)
			sendx = Val(txtDx.Text)
			senfin = Val(txtFin.Text)
			' Number of values tried: for start 1, step 2 and end 9 the quotient is 4, the g_err0
			' term is added before truncation, and adding one gives the values 1, 3, 5, 7, 9.
			drow = Int((senfin - senini) / sendx + g_err0) + 1
			rmax = rownumber0
			cmax = colnumber0 + 1
			' cgrid has the same layout as temgrid in cmdGrade, except that column 0 of the body
			' rows holds page captions.
			ReDim cgrid(rmax, cmax)
			For ro = 0 To rmax
				If ro = 0 Then
					cgrid(ro, 0) = grid0(0, 0)
					cgrid(ro, 1) = ""
					For co = 2 To cmax Step 1
						cgrid(ro, co) = grid0(ro, co - 1)
					Next 
				Else
					cgrid(ro, 0) = g_grid(ro, 0, 0)
					cgrid(ro, 1) = ""
					For co = 2 To cmax Step 1
						cgrid(ro, co) = grid0(ro, co - 1)
					Next 
				End If
			Next 
			cgrid(0, 1) = grid0(1, 0)
			ReDim setmat(cmax - 1, cmax - 1)
			ReDim order(cmax - 1)
			ReDim wn(cmax - 1)
			ReDim ord(cmax - 1)
			k = cmax
			For ro = 0 To cmax - 1
				For co = 0 To cmax - 1
					If ro = co Then
						setmat(ro, co) = 1
					Else
						setmat(ro, co) = 0
					End If
				Next 
			Next 
			For ro = 0 To rmax - 1
				For co = 0 To cmax - 1
					If Val(cgrid(ro + 1, co + 1)) <> 0 Then
						setmat(ro, co) = 1
					End If
				Next 
			Next 
			i = set_hierarchy(cmax, setmat, order)
			If i = 1 Then GoTo L1
			sena = senini
			ReDim sng(drow, cmax - 1)
			ReDim cdata(drow, 1)
			' One pass per value; wn restarts from the top node at weight 1.
			For k = 0 To drow - 1
				For ro = 0 To cmax - 1
					wn(ro) = 0
				Next 
				wn(0) = 1
				For ro = 0 To rmax - 1
					l = 0
					For co = 0 To cmax - 1
						If Val(cgrid(order(ro) + 1, co + 1)) <> 0 Then
							ord(l) = co
							l = l + 1
						End If
					Next 
					' Page order(ro) + 1 is taken as this parent's comparison page, and its column
					' count must equal the number of children found.
					j = order(ro) + 1
					If g_colnumber(j) <> l Then
						MsgBox("行・列数に問題があります。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
						Exit Sub
					End If
					' Mode 1 makes set_signif substitute sena into the varied cell and 1/sena into
					' its mirror, but only on the current page.
					pagesave = 1
					i = set_signif(pagesave, j)
					If i = 1 Then GoTo L1
					' ci and cr are read right after the current page's set_signif call, before
					' another page overwrites them.
					If j = g_currentpage Then
						cdata(k, 0) = ci
						cdata(k, 1) = cr
					End If
					For co = 0 To l - 1
						wn(ord(co)) = wn(ord(co)) + wn(order(ro)) * wv(co)
					Next 
				Next 
				For co = 0 To cmax - 1
					sng(k, co) = wn(co)
				Next 
				' sena advances by the step; the output recomputes each row's value as senini +
				' sendx × (row − 1).
				sena = sena + sendx
			Next 
			g_resgridcaption = "感度分析(" & rowcap & "/" & colcap & ")"
			g_resgridrow = drow
			' The columns are C.I. plus the nodes after the first rownumber0 in hierarchy
			' order.
			g_resgridcol = cmax - rownumber0 + 1
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			g_resgriddata(0, 1) = "C.I."
			For co = 1 To g_resgridcol - 1
				g_resgriddata(0, co + 1) = cgrid(0, order(rownumber0 + co - 1) + 1)
			Next 
			For ro = 1 To drow
				g_resgriddata(ro, 0) = senini + sendx * (ro - 1)
				g_resgriddata(ro, 1) = cdata(ro - 1, 0)
				For co = 1 To g_resgridcol - 1
					g_resgriddata(ro, co + 1) = sng(ro - 1, order(rownumber0 + co - 1))
				Next 
			Next 
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
				'End で Disposeを呼ばない限り解放されない
			End If
			' The grid result and the graph result carry the same table, and graph type 7 selects
			' its chart.
			g_frmResultGrid = New frmResultGrid
			g_resgraphcaption = "感度分析(" & rowcap & "/" & colcap & ")"
			g_graphtype = 7
			g_resgraphrow = drow
			g_resgraphcol = cmax - rownumber0 + 1
			ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
			g_resgraphdata(0, 1) = "C.I."
			For co = 1 To g_resgraphcol - 1
				g_resgraphdata(0, co + 1) = cgrid(0, order(rownumber0 + co - 1) + 1)
			Next 
			For ro = 1 To drow
				g_resgraphdata(ro, 0) = senini + sendx * (ro - 1)
				g_resgraphdata(ro, 1) = cdata(ro - 1, 0)
				For co = 1 To g_resgraphcol - 1
					g_resgraphdata(ro, co + 1) = sng(ro - 1, order(rownumber0 + co - 1))
				Next 
			Next 
			If Not IsNothing(g_frmResultGraph) Then
				g_frmResultGraph.Dispose()
				'End で Disposeを呼ばない限り解放されない
			End If
			g_frmResultGraph = New frmResultGraph
			' Puts the editor back on the varied cell.
			g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData(seny - 1, senx - 1)
			Exit Sub
		End If
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub

	''' <summary>
	''' Shows the weights and consistency of the current page.
	''' </summary>
	Private Sub cmdSignif_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSignif.Click
		On Error GoTo L1
		Dim j As Integer
		Dim ro, co As Integer
		Dim rowcap, colcap As String
		g_message = "処理できません。"
		If g_currentpage = 0 Then
			g_message = "先頭ページでは求められません。"
			GoTo L1
		End If
		j = set_signif(0, g_currentpage)
		If j = 1 Then GoTo L1
		g_resgridcaption = "重要度と整合性の検討"
		' Four rows follow the elements: a blank row, λmax, C.I. and C.R.
		g_resgridrow = g_rownumber(g_currentpage) + 4
		g_resgridcol = 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		g_resgriddata(0, 1) = "重要度"
		For ro = 1 To g_resgridrow - 4
			g_resgriddata(ro, 0) = g_grid(g_currentpage, ro, 0)
			g_resgriddata(ro, 1) = wv(ro - 1)
		Next 
		g_resgriddata(g_resgridrow - 3, 0) = ""
		g_resgriddata(g_resgridrow - 3, 1) = ""
		g_resgriddata(g_resgridrow - 2, 0) = "λmax"
		g_resgriddata(g_resgridrow - 2, 1) = ival
		g_resgriddata(g_resgridrow - 1, 0) = "C.I."
		g_resgriddata(g_resgridrow - 1, 1) = ci
		g_resgriddata(g_resgridrow, 0) = "C.R."
		' C.R. is shown only from three columns up, because set_signif sets cr only for those
		' sizes.
		If g_colnumber(g_currentpage) >= 3 Then
			g_resgriddata(g_resgridrow, 1) = cr
		Else
			g_resgriddata(g_resgridrow, 1) = ""
		End If
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
			'End で Disposeを呼ばない限り解放されない
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		' A C.I. above 0.1 and up to 0.2 warns of some inconsistency, and above 0.2 of a serious
		' one.
		If ci > 0.1 And ci <= 0.2 Then
			MsgBox("整合性に多少問題があります。(0.1<C.I.<=0.2)", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
		ElseIf ci > 0.2 Then 
			MsgBox("整合性にかなり問題があります。(C.I.>0.2)", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
		End If
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub

	''' <summary>
	''' Reads a square comparison page, converts each cell through fraction, and passes the matrix
	''' to igen_vector1, which fills ival and wv. The weights are scaled to sum to 1, C.I. = (λmax −
	''' n)/(n − 1), and C.R. = C.I./ri(n) for n of 3 or more. Example: n = 3 and λmax 3.05 give C.I.
	''' 0.025 and C.R. about 0.043; returns 0, or 1 with g_message set.
	''' </summary>
	Private Function set_signif(ByRef mode As Integer, ByRef page As Integer) As Integer
		On Error GoTo L0
		g_message = "処理できません。(set_signif)"
		Dim ro, co, rmax As Integer
		Dim pmat(,) As Double
		Dim ww As Double
		Dim sum As Double
		Dim ret As Integer
		Dim c1, c2 As Integer
		If g_rownumber(page) <> g_colnumber(page) Then
			g_message = "１対比較表の行数と列数が同じでありません。"
			GoTo L0
		End If
		rmax = g_rownumber(page)
		ReDim pmat(rmax - 1, rmax - 1)
		ReDim wv(rmax)
		Dim c As String
		Dim i As Integer
		For ro = 1 To rmax
			For co = 1 To rmax
				c = g_grid(page, ro, co)
				pmat(ro - 1, co - 1) = fraction(c)
			Next co
		Next ro
		' Keeps the matrix reciprocal: setting row senx, column seny to sena also sets the mirror
		' to 1/sena.
		If mode = 1 And page = g_currentpage Then
			pmat(senx - 1, seny - 1) = sena
			pmat(seny - 1, senx - 1) = 1 / sena
		End If
		ret = igen_vector1(pmat, rmax, ival, wv)
		' Scaling example: raw weights 2, 1, 1 become 0.5, 0.25, 0.25.
		sum = 0
		For i = 0 To rmax - 1
			sum = sum + wv(i)
		Next i
		For i = 0 To rmax - 1
			wv(i) = wv(i) / sum
		Next i
		For i = 0 To rmax - 1
			ww = wv(i)
		Next i
		ci = (ival - rmax) / (rmax - 1)
		If rmax >= 3 Then cr = ci / ri(rmax)
		set_signif = 0
		Exit Function
L0: 
		set_signif = 1
	End Function
	''' <summary>
	''' Copies grid0 into the graph data as a structure chart (graph type 3); if set_grid0 erased
	''' grid0, the copy fails and the message is shown.
	''' </summary>
	Private Sub cmdStructure_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStructure.Click
		On Error GoTo L0
		Dim sr, sc As Integer
		g_message = "処理できません。"
		set_grid0()
		g_resgraphrow = rownumber0
		g_resgraphcol = colnumber0
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		For sr = 0 To g_resgraphrow
			For sc = 0 To g_resgraphcol
				g_resgraphdata(sr, sc) = grid0(sr, sc)
			Next 
		Next 
		g_graphtype = 3
		g_resgraphcaption = "AHP構造図"
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
			'End で Disposeを呼ばない限り解放されない
		End If
		g_frmResultGraph = New frmResultGraph
		Exit Sub
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub

	''' <summary>
	''' Places the form 25 from the top and 25 from the right edge of g_frmMDIAnalysis, loads the ri
	''' table, and fills the page list when page 0 has more than one row.
	''' </summary>
	Private Sub frmAHP_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim r As Integer
		Me.Top = 25 '上部位置
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25 '左際
		ri(1) = 0
		ri(2) = 0
		ri(3) = 0.58
		ri(4) = 0.9
		ri(5) = 1.12
		ri(6) = 1.24
		ri(7) = 1.32
		ri(8) = 1.41
		ri(9) = 1.45
		ri(10) = 1.49
		ri(11) = 1.51
		ri(12) = 1.53
		If Main.g_rownumber(0) > 1 Then
			cmbField.Items.Clear()
			cmbField.Items.Add("先頭ページ")
			For r = 1 To Main.g_rownumber(0)
				' Appending "" turns an empty caption into an empty string for the list.
				cmbField.Items.Add(g_grid(0, r, 0) & "")
			Next r
		End If
	End Sub

    Private Sub frmAHP_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub fraEdit_Click(sender As Object, e As EventArgs)
        Me.Focus()
    End Sub

    Private Sub Frame1_Click(sender As Object, e As EventArgs) Handles Frame1.Click
        Me.Focus()
    End Sub

	''' <summary>
	''' Clears the global reference, so code that checks g_frmAHP finds no open form.
	''' </summary>
	Private Sub frmAHP_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		g_frmAHP = Nothing
	End Sub
	''' <summary>
	''' Recreates the graphic editor in mode 3, asking first when one exists because its data will
	''' be discarded.
	''' </summary>
	Private Sub cmdGEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGEdit.Click
		Dim ret As MsgBoxResult
		On Error GoTo L0
		g_message = "グラフィックエディタが開けません。"
		If Not IsNothing(g_frmGraphEdit) Then
			ret = MsgBox("現在のグラフィックデータは破棄されます。よろしいですか？", MsgBoxStyle.OkCancel)
			If ret = MsgBoxResult.Cancel Then Exit Sub
		End If
		gr_buttonmode = 3
		If Not IsNothing(g_frmGraphEdit) Then
			g_frmGraphEdit.Dispose()
		End If
		g_frmGraphEdit = New frmGraphEdit
		Exit Sub
L0:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	''' <summary>
	''' Imports the graphic editor's data into the current grid: set_gdata fills gr_data, whose
	''' first gr_rownumber columns form the square node block. set_hierarchy reorders that block on
	''' rows and columns alike, while columns past it keep their order but follow the new row order.
	''' </summary>
	Private Sub cmdGIput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGIput.Click
		Dim ret As MsgBoxResult
		Dim i, r, c As Integer
		Dim np, v As Integer
		Dim setmat(,) As Integer
		Dim num() As Integer
		Dim grid(,) As String
		Dim rcap As String
		On Error GoTo L0
		g_message = "グラフィックデータが読めません。"
		ret = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
		If ret = MsgBoxResult.Cancel Then Exit Sub
		g_frmGraphEdit.set_gdata()
		ReDim setmat(gr_rownumber - 1, gr_rownumber - 1)
		ReDim grid(gr_rownumber, gr_colnumber)
		ReDim num(gr_rownumber - 1)
		For r = 0 To gr_rownumber - 1
			For c = 0 To gr_rownumber - 1
				If gr_data(r + 1, c + 1) <> "" Then
					setmat(r, c) = 1
				Else
					setmat(r, c) = 0
				End If
			Next c
		Next r
		np = set_hierarchy(gr_rownumber, setmat, num)
		If np = 1 Then GoTo L0
		For r = 0 To gr_rownumber - 1
			grid(r + 1, 0) = gr_data(num(r) + 1, 0)
			grid(0, r + 1) = gr_data(0, num(r) + 1)
		Next r
		For v = gr_rownumber To gr_colnumber - 1
			grid(0, v + 1) = gr_data(0, v + 1)
		Next v
		For r = 0 To gr_rownumber - 1
			For c = 0 To gr_rownumber - 1
				grid(r + 1, c + 1) = gr_data(num(r) + 1, num(c) + 1)
			Next c
			For c = gr_rownumber To gr_colnumber - 1
				grid(r + 1, c + 1) = gr_data(num(r) + 1, c + 1)
			Next c
		Next r
		g_frmGridEdit.set_org()
		set_currentgrid(gr_rownumber, gr_colnumber, grid)
		Exit Sub
L0:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	''' <summary>
	''' Exports the current page, captions included, to a new graphic editor; square pages are
	''' refused, and a return of 1 from set_pgdata shows the message.
	''' </summary>
	Private Sub cmdGOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGOutput.Click
		Dim ret As MsgBoxResult
		Dim r, c As Integer
		Dim ret_r As Integer
		On Error GoTo L1
		g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"
		Dim v As Integer
		ret = MsgBox("グリッドデータをグラフィック出力します。よろしいですか。", MsgBoxStyle.OkCancel)
		If ret = MsgBoxResult.Cancel Then Exit Sub
		If g_rownumber(g_currentpage) = g_colnumber(g_currentpage) Then
			GoTo L1
		End If
		gr_rownumber = g_rownumber(g_currentpage)
		gr_colnumber = g_colnumber(g_currentpage)
		ReDim gr_data(gr_rownumber, gr_colnumber)
		For r = 0 To gr_rownumber
			For c = 0 To gr_colnumber
				gr_data(r, c) = g_grid(g_currentpage, r, c)
			Next c
		Next r
		gr_buttonmode = 3
		If Not IsNothing(g_frmGraphEdit) Then
			g_frmGraphEdit.Dispose()
		End If
		g_frmGraphEdit = New frmGraphEdit
		ret_r = g_frmGraphEdit.set_pgdata()
		If ret_r = 1 Then GoTo L1
		g_frmGraphEdit.Focus()
		Exit Sub
L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
End Class
