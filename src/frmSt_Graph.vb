' Builds chart input from the user's selected data and opens a result graph window. Clicking the
' graph button first calls stat_makedata with a mode that depends on optDel1 and the chosen chart
' type, then hands off to one rep_ function per chart family. Each rep_ function fills the shared
' g_resgraph* globals, with row 0 holding column headers and column 0 holding row labels, and sets
' g_graphtype and the caption. It then disposes any existing g_frmResultGraph and creates a new
' one, so the globals must be complete before that constructor runs. Any failure returns 1, which
' sends control to a message box showing g_message.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmSt_Graph
	Inherits System.Windows.Forms.Form
	
	Public Sub New()
		MyBase.New()
		
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		' The form attaches itself to the MDI parent and shows itself, so constructing an instance
		' is enough to display it.
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub
	
	Private Sub cmdGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGraph.Click
		Dim err100, mode As Integer
		' Runtime errors anywhere in the click handler fall through to the same message box as a
		' returned error code, showing whatever g_message last held.
		On Error GoTo L2
		
		' This generic text stays in place unless a rep_ function overwrites it with a more
		' specific message before failing.
		g_message = "処理できません。"

		' The stat_makedata mode depends on both the option button and the chart: with optDel1
		' checked, a scatter plot uses 4 and every other chart uses 100; otherwise the three
		' interpolation charts use 5 and the rest use 4.
		If optDel1.Checked = True Then
			If cmbGraph.Text = "散布図" Then
				mode = 4
				err100 = stat_makedata(mode)
				If err100 = 1 Then GoTo L2
			Else
				mode = 100
				err100 = stat_makedata(mode)
				If err100 = 1 Then GoTo L2
			End If
		Else
			'曲線計算    2004.09.06
			If cmbGraph.Text = "線形補間" Or cmbGraph.Text = "2次スプライン補間" Or cmbGraph.Text = "3次スプライン補間" Then
				''自然なデータを取る
				mode = 5
				err100 = stat_makedata(mode)
				If err100 = 1 Then GoTo L2
			Else
				mode = 4
				err100 = stat_makedata(mode)
				If err100 = 1 Then GoTo L2
			End If
			
		End If
		
		' Dispatch matches the combo text exactly as added in the Load handler, compared under
		' Option Compare Text. Text matching no branch leaves err100 at 0, so nothing is drawn and
		' no message appears.
		If cmbGraph.Text = "棒グラフ" Then
			mode = 0
			err100 = rep_bar(mode)
		ElseIf cmbGraph.Text = "積重ね棒グラフ" Then 
			mode = 1
			err100 = rep_bar(mode)
		ElseIf cmbGraph.Text = "横棒グラフ" Then 
			mode = 2
			err100 = rep_bar(mode)
		ElseIf cmbGraph.Text = "積重ね横棒グラフ" Then 
			mode = 3
			err100 = rep_bar(mode)
		ElseIf cmbGraph.Text = "帯グラフ" Then 
			mode = 4
			err100 = rep_bar(mode)
		ElseIf cmbGraph.Text = "立体棒グラフ" Then 
			mode = 5
			err100 = rep_bar(mode)
		ElseIf cmbGraph.Text = "折れ線グラフ" Then 
			err100 = rep_line(0)
		ElseIf cmbGraph.Text = "均一x値折れ線グラフ" Then 
			err100 = rep_xline
		ElseIf cmbGraph.Text = "不均一x値折れ線グラフ" Then 
			err100 = rep_xline2
		ElseIf cmbGraph.Text = "横折れ線グラフ" Then 
			err100 = rep_line(1)
		ElseIf cmbGraph.Text = "ヒストグラム" Then 
			err100 = rep_histogram
		ElseIf cmbGraph.Text = "円グラフ" Then 
			err100 = rep_circle
		ElseIf cmbGraph.Text = "散布図" Then 
			err100 = rep_scat
		ElseIf cmbGraph.Text = "レーダーチャート" Then 
			err100 = rep_raderchart(0)
		ElseIf cmbGraph.Text = "比較レーダーチャート" Then 
			err100 = rep_raderchart(1)
		ElseIf cmbGraph.Text = "誤差付き棒グラフ" Then 
			mode = 6
			err100 = rep_bar(mode)
		ElseIf cmbGraph.Text = "誤差付き折れ線グラフ" Then 
			err100 = rep_line(2)
		ElseIf cmbGraph.Text = "2値折れ線グラフ" Then 
			err100 = rep_line(3)
			'曲線計算    2004.09.06
		ElseIf cmbGraph.Text = "線形補間" Then 
			err100 = rep_spline(1)
		ElseIf cmbGraph.Text = "2次スプライン補間" Then 
			err100 = rep_spline(2)
		ElseIf cmbGraph.Text = "3次スプライン補間" Then 
			err100 = rep_spline(3)
		End If
		
		If err100 = 1 Then GoTo L2
		Exit Sub
		
L2: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
		
	End Sub
	
	''' <summary>
	''' Copies the full record-by-variable table unchanged. Both radar variants share graph type 20
	''' and differ only by the mode left in g_integer(0).
	''' </summary>
	Private Function rep_raderchart(ByVal mode As Integer) As Integer
		Dim i, j As Integer
		On Error GoTo err_renamed
		
		g_resgraphcaption = "レーダーチャート"
		g_graphtype = 20
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = gs_varnumber
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For i = 0 To gs_varnumber - 1
			g_resgraphdata(0, i + 1) = gs_varname(i)
		Next 
		
		For i = 0 To gs_recnumber(0) - 1
			g_resgraphdata(i + 1, 0) = gs_recname1(i)
		Next 
		
		For i = 0 To gs_recnumber(0) - 1
			For j = 0 To gs_varnumber - 1
				g_resgraphdata(i + 1, j + 1) = gs_data(i, j)
			Next 
		Next 
		
		g_integer(0) = mode
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		Exit Function
		
err_renamed: 
		rep_raderchart = 1
		Exit Function
	End Function
	
	''' <summary>
	''' Only the first two variables are used, and they are swapped: column 1 holds variable 1 and
	''' column 2 holds variable 0, matching the variable 0 / variable 1 order in the caption.
	''' </summary>
	Private Function rep_scat() As Integer
		Dim i As Integer
		On Error GoTo err_renamed
		
		g_resgraphcaption = "散布図　" & gs_varname(0) & "/" & gs_varname(1)
		g_graphtype = 1
		g_integer(5) = 1
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = 2
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		g_resgraphdata(0, 1) = gs_varname(1)
		g_resgraphdata(0, 2) = gs_varname(0)
		
		For i = 1 To g_resgraphrow
			g_resgraphdata(i, 0) = gs_recname1(i - 1)
			g_resgraphdata(i, 1) = gs_data(i - 1, 1)
			g_resgraphdata(i, 2) = gs_data(i - 1, 0)
		Next 
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		Exit Function
		
err_renamed: 
		rep_scat = 1
		Exit Function
	End Function
	
	''' <summary>
	''' A pie chart accepts exactly one variable. Zero or several variables set a message and fail
	''' before any table is built.
	''' </summary>
	Private Function rep_circle() As Integer
		Dim i As Integer
		On Error GoTo err_renamed
		
		g_resgraphcaption = "円グラフ"
		g_graphtype = 8
		
		If gs_varnumber <> 1 Then
			g_message = "変数を１つ選んで下さい。(rep_circle)"
			GoTo err_renamed
		End If
		
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = 1
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		g_resgraphdata(0, 0) = gs_varname(0)
		
		For i = 1 To g_resgraphrow
			g_resgraphdata(i, 0) = gs_recname1(i - 1)
		Next 
		
		' Blank cells become 0, so they pass the negative-value check below and enter the chart as
		' zero.
		For i = 1 To g_resgraphrow
			If gs_data(i - 1, 0) = "" Then
				g_resgraphdata(i, 1) = 0
			Else
				g_resgraphdata(i, 1) = gs_data(i - 1, 0)
			End If
		Next 
		
		For i = 0 To g_resgraphrow - 1
			If g_resgraphdata(i + 1, 1) < 0 Then
				g_message = "このグラフでは負の値は扱えません。(rep_bar)"
				GoTo err_renamed
			End If
		Next 
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		Exit Function
		
err_renamed: 
		rep_circle = 1
		Exit Function
	End Function
	
	''' <summary>
	''' Transposes g_resgraphdata, including the header row and label column, through a temporary
	''' copy. For example, row=3 and col=2 gives buf(0..3, 0..2); afterwards g_resgraphrow=2 and
	''' g_resgraphcol=3, the old header row becomes the label column, and element (j, i) takes the
	''' old (i, j).
	''' </summary>
	Private Function rctrans() As Integer
		Dim buf(,) As Object
		Dim i, j As Integer
		Dim row, col As Integer
		On Error GoTo err_renamed
		
		row = g_resgraphrow
		col = g_resgraphcol
		' The copy is needed because the ReDim below discards the existing contents of
		' g_resgraphdata.
		ReDim buf(row, col)
		
		For i = 0 To row
			For j = 0 To col
				buf(i, j) = g_resgraphdata(i, j)
			Next j
		Next i
		
		g_resgraphrow = col
		g_resgraphcol = row
		
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For i = 0 To g_resgraphcol
			For j = 0 To g_resgraphrow
				g_resgraphdata(j, i) = buf(i, j)
			Next j
		Next i
		
		Exit Function
		
err_renamed: 
		g_message = "グラフの行と列を変える処理に問題があります。(rctrans)"
		rctrans = 1
		
	End Function
	
	''' <summary>
	''' The mode selects both the caption and g_graphtype, from 5 for plain bars to 26 for error
	''' bars. A mode outside 0 to 6 keeps the previous caption and type.
	''' </summary>
	Private Function rep_bar(ByRef mode As Integer) As Integer
		Dim i, j, err100 As Integer
		On Error GoTo err_renamed
		
		g_message = "問題が発生しました。(rep_bar)"
		If mode = 0 Then
			g_resgraphcaption = "棒グラフ"
			g_graphtype = 5
		ElseIf mode = 1 Then 
			g_resgraphcaption = "積重ね棒グラフ"
			g_graphtype = 6
		ElseIf mode = 2 Then 
			g_resgraphcaption = "横棒グラフ"
			g_graphtype = 9
		ElseIf mode = 3 Then 
			g_resgraphcaption = "積重ね横棒グラフ"
			g_graphtype = 10
		ElseIf mode = 4 Then 
			g_resgraphcaption = "帯グラフ"
			g_graphtype = 13
		ElseIf mode = 5 Then 
			g_resgraphcaption = "立体棒グラフ"
			g_graphtype = 14
		ElseIf mode = 6 Then 
			g_resgraphcaption = "誤差付き棒グラフ"
			g_graphtype = 26
		End If
		
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = gs_varnumber
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For i = 1 To g_resgraphcol
			g_resgraphdata(0, i) = gs_varname(i - 1)
		Next 
		
		For i = 1 To g_resgraphrow
			g_resgraphdata(i, 0) = gs_recname1(i - 1)
		Next 
		
		' Empty cells are filled with 0 here, unlike rep_line, which keeps them blank.
		For i = 1 To g_resgraphrow
			For j = 1 To g_resgraphcol
				If gs_data(i - 1, j - 1) = "" Then
					g_resgraphdata(i, j) = 0
				Else
					g_resgraphdata(i, j) = gs_data(i - 1, j - 1)
				End If
			Next 
		Next 
		
		'************負の値を調べる******************
		If mode = 1 Or mode = 3 Or mode = 4 Or mode = 5 Then
			For i = 0 To g_resgraphrow - 1
				For j = 0 To g_resgraphcol - 1
					If g_resgraphdata(i + 1, j + 1) < 0 Then
						g_message = "このグラフでは負の値は扱えません。(rep_bar)"
						GoTo err_renamed
					End If
				Next j
			Next i
		End If
		
		' Those same four modes are always transposed once. A checked chkRCTrans then transposes
		' again, so for these modes the checkbox restores the original record-by-variable layout,
		' while for modes 0, 2 and 6 it yields the only transpose.
		If mode = 1 Or mode = 3 Or mode = 4 Or mode = 5 Then
			err100 = rctrans
			If err100 = 1 Then GoTo err_renamed
		End If
		
		If chkRCTrans.Checked = True Then
			err100 = rctrans
			If err100 = 1 Then GoTo err_renamed
		End If
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		
		' The band chart sets its display flags on the newly built form and forces a repaint so
		' they take effect.
		If mode = 4 Then
			g_frmResultGraph.graph_percent = 1
			g_frmResultGraph.graph_label = 0
			g_frmResultGraph.pctGraph.Refresh()
		End If


		Exit Function
		
err_renamed: 
		rep_bar = 1
		Exit Function
	End Function
	
	Private Function rep_histogram() As Integer
		On Error GoTo err_renamed
		
		Dim i, j, k As Integer
		k = gs_recnumber(0)
		j = gs_varnumber
		' Only more than one variable is rejected; with zero variables the check passes and the
		' table holds row labels alone.
		If j > 1 Then
			g_message = "このグラフでは変数は１つです。"
			GoTo err_renamed
		End If
		
		g_resgraphrow = k
		g_resgraphcol = j
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For i = 0 To j - 1
			g_resgraphdata(0, i + 1) = gs_varname(i)
		Next 
		
		For i = 0 To k - 1
			g_resgraphdata(i + 1, 0) = gs_recname1(i)
		Next 
		
		For i = 0 To k - 1
			For j = 0 To gs_varnumber - 1
				g_resgraphdata(i + 1, j + 1) = gs_data(i, j)
			Next 
		Next 
		
		g_graphtype = 49
		g_resgraphcaption = "ヒストグラム"
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		Exit Function
		
err_renamed: 
		rep_histogram = 1
		Exit Function
	End Function
	
	''' <summary>
	''' Variables are taken in x,y pairs, and each pair may have its own record count stored at
	''' gs_recnumber(2*k). The mode is stored in g_integer(0) and always uses graph type 42.
	''' </summary>
	Private Function rep_spline(ByVal mode As Integer) As Integer
		On Error GoTo err_renamed
		Dim i As Integer
		
		If mode = 1 Then
			g_resgraphcaption = "線形補間"
			g_integer(0) = 1
		ElseIf mode = 2 Then 
			g_resgraphcaption = "2次スプライン補間"
			g_integer(0) = 2
		ElseIf mode = 3 Then 
			g_resgraphcaption = "3次スプライン補間"
			g_integer(0) = 3
		End If
		
		g_graphtype = 42
		
		If (gs_varnumber Mod 2) <> 0 Then
			g_message = "変数は2つずつ組で選んで下さい。(rep_spline)"
			GoTo err_renamed
		End If
		
		Dim varnum2, recnumber, k As Integer
		varnum2 = gs_varnumber \ 2
		recnumber = gs_recnumber(0)
		' The table height is the largest record count among the pairs. For example, pair counts
		' 5, 8 and 6 give 8 rows, and pairs with fewer records leave their lower cells empty.
		For k = 1 To varnum2 - 1
			If recnumber < gs_recnumber(2 * k) Then
				recnumber = gs_recnumber(2 * k)
			End If
		Next 
		
		g_resgraphrow = recnumber
		g_resgraphcol = gs_varnumber
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For k = 0 To varnum2 - 1
			g_resgraphdata(0, 2 * k + 1) = gs_varname(2 * k)
			g_resgraphdata(0, 2 * k + 2) = gs_varname(2 * k + 1)
			' Row labels are copied only when a single pair is selected, since pairs with
			' different lengths have no shared row names.
			If varnum2 = 1 Then
				For i = 0 To g_resgraphrow - 1
					g_resgraphdata(i + 1, 0) = gs_recname1(i)
				Next 
			End If
			For i = 0 To gs_recnumber(2 * k) - 1
				g_resgraphdata(i + 1, 2 * k + 1) = gs_data(i, 2 * k)
				g_resgraphdata(i + 1, 2 * k + 2) = gs_data(i, 2 * k + 1)
			Next 
		Next 
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		g_frmResultGraph.graph_point = 1
		g_frmResultGraph.pctGraph.Refresh()
		
		Exit Function
		
err_renamed: 
		rep_spline = 1
		
		Exit Function
	End Function
	
	''' <summary>
	''' Modes 0 to 3 map to graph types 7, 16, 27 and 34. Blank cells stay blank instead of becoming
	''' 0.
	''' </summary>
	Private Function rep_line(ByVal mode As Integer) As Integer
		On Error GoTo err_renamed
		
		Dim i, j, k As Integer
		g_message = "問題が発生しました。(rep_line)"
		If mode = 0 Then
			g_resgraphcaption = "折れ線グラフ"
			g_graphtype = 7
		ElseIf mode = 1 Then 
			g_resgraphcaption = "横折れ線グラフ"
			g_graphtype = 16
		ElseIf mode = 2 Then 
			g_resgraphcaption = "誤差付き折れ線グラフ"
			g_graphtype = 27
		ElseIf mode = 3 Then 
			g_resgraphcaption = "2値折れ線グラフ"
			g_graphtype = 34
		End If
		
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = gs_varnumber
		' Error-bar lines pair each data column with a standard-error column, so an odd variable
		' count is rejected.
		If (mode = 2 And (g_resgraphcol Mod 2) <> 0) Then
			' 誤差付き折れ線グラフ
			g_message = "誤差付き折れ線グラフでは、データと標準誤差の組み合わせのため、変数は偶数です。"
			GoTo err_renamed
		End If
		
		' A blank entry means one left-axis variable. Val returns 0 for non-numeric text, and any
		' count that leaves no variable for the right axis is rejected.
		If (mode = 3) Then '2値折れ線の場合、左軸数を決定
			If (txtLeftNo.Text = "") Then
				k = 1
			Else
				k = Val(txtLeftNo.Text)
			End If
			If (gs_varnumber < 2) Then
				g_message = "変数は2つ以上選んで下さい。"
				GoTo err_renamed
			End If
			If (k >= gs_varnumber) Then
				g_message = "左軸の変数数が多すぎます。"
				GoTo err_renamed
			End If
			g_integer(0) = k
		End If
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For i = 1 To g_resgraphcol
			g_resgraphdata(0, i) = gs_varname(i - 1)
		Next 
		
		For i = 1 To g_resgraphrow
			g_resgraphdata(i, 0) = gs_recname1(i - 1)
		Next 
		
		For i = 1 To g_resgraphrow
			For j = 1 To g_resgraphcol
				'2004.3.25 bug-fix
				If gs_data(i - 1, j - 1) = "" Then
					g_resgraphdata(i, j) = ""
				Else
					g_resgraphdata(i, j) = gs_data(i - 1, j - 1)
				End If
			Next 
		Next 
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		If mode = 3 Then
			g_frmResultGraph.graph_point = 1
			g_frmResultGraph.graph_notes = 1
			g_frmResultGraph.pctGraph.Refresh()
		End If
		Exit Function
		
err_renamed: 
		rep_line = 1
		Exit Function
	End Function
	
	''' <summary>
	''' The first selected variable supplies x values, so g_resgraphcol is one less than the
	''' variable count, and column 0 of every row holds x instead of a record name.
	''' </summary>
	Private Function rep_xline() As Integer
		On Error GoTo err_renamed
		Dim i, j As Integer
		Dim width, xmax, xmin As Double
		
		g_resgraphcaption = "均一x値折れ線グラフ"
		g_graphtype = 45
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = gs_varnumber - 1
		
		' This path returns directly instead of jumping to the handler, so its specific message is
		' not replaced by the generic one below.
		If gs_varnumber < 2 Then
			g_message = "変数を2つ以上選択して下さい。"
			rep_xline = 1
			Exit Function
		Else
			ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
			
			For j = 0 To gs_varnumber - 1
				g_resgraphdata(0, j) = gs_varname(j)
			Next 
			
			
			' The extreme starting values ensure the first non-blank x replaces both bounds. Blank
			' x cells are still copied into column 0 but are skipped for the range.
			xmin = 9.99999999E+99
			xmax = -9.99999999E+99
			For i = 0 To gs_recnumber(0) - 1
				g_resgraphdata(i + 1, 0) = gs_data(i, 0)
				If gs_data(i, 0) <> "" Then
					If xmin > gs_data(i, 0) Then
						xmin = gs_data(i, 0)
					End If
					If xmax < gs_data(i, 0) Then
						xmax = gs_data(i, 0)
					End If
				End If
			Next 
			
			For i = 0 To gs_recnumber(0) - 1
				For j = 1 To gs_varnumber - 1
					If gs_data(i, j) = "" Then
						g_resgraphdata(i + 1, j) = ""
					Else
						g_resgraphdata(i + 1, j) = gs_data(i, j)
					End If
				Next 
			Next 
			
			' The x range is reduced to a power-of-ten step one decade below it. For example,
			' xmin=5 and xmax=40 give a range of 35, which is at least 20 and below 200, so the
			' width becomes 10; a range of 0.5 becomes 0.1.
			width = xmax - xmin
			If width >= 200 Then
				width = 100
			ElseIf width >= 20 Then 
				width = 10
			ElseIf width >= 2 Then 
				width = 1
			ElseIf width >= 0.2 Then 
				width = 0.1
			ElseIf width >= 0.02 Then 
				width = 0.01
			ElseIf width >= 0.002 Then 
				width = 0.001
			ElseIf width >= 0.0002 Then 
				width = 0.0001
			Else
				width = 0.00001
			End If
			
			If Not IsNothing(g_frmResultGraph) Then
				g_frmResultGraph.Dispose()
			End If
			g_frmResultGraph = New frmResultGraph
			
			g_frmResultGraph.graph_point = 1
			g_frmResultGraph.graph_notes = 1
			
			' The step is stored after the result form exists but before its repaint.
			gs_width(0) = width
			
			g_frmResultGraph.pctGraph.Refresh()
			
			Exit Function
		End If
		
		
err_renamed: 
		g_message = "問題が発生しました。(rep_xline)"
		rep_xline = 1
		Exit Function
	End Function
	
	''' <summary>
	''' Records whose x value (first variable) is blank are dropped, and the remaining rows are
	''' packed upward. Here the x variable keeps its own data column, unlike rep_xline.
	''' </summary>
	Private Function rep_xline2() As Integer
		On Error GoTo err_renamed
		Dim i, j, k As Integer
		g_resgraphcaption = "不均一x値折れ線グラフ"
		g_graphtype = 47
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = gs_varnumber
		
		If gs_varnumber < 2 Then
			g_message = "変数を2つ以上選択して下さい。"
			rep_xline2 = 1
			Exit Function
		Else
			ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
			
			For j = 0 To gs_varnumber - 1
				g_resgraphdata(0, j + 1) = gs_varname(j)
			Next 
			
			k = 0
			For i = 0 To gs_recnumber(0) - 1
				If gs_data(i, 0) <> "" Then
					g_resgraphdata(k + 1, 0) = gs_recname1(i)
					For j = 0 To gs_varnumber - 1
						g_resgraphdata(k + 1, j + 1) = gs_data(i, j)
					Next 
					k = k + 1
				End If
			Next 
			
			' k counts the kept records. For example, five records with one blank x give k=4. The
			' array keeps its original size, so the unused final rows stay empty.
			g_resgraphrow = k
			If Not IsNothing(g_frmResultGraph) Then
				g_frmResultGraph.Dispose()
			End If
			g_frmResultGraph = New frmResultGraph
			
			g_frmResultGraph.graph_point = 1
			g_frmResultGraph.graph_notes = 1
			
			g_frmResultGraph.pctGraph.Refresh()
			
			Exit Function
		End If
		
err_renamed: 
		g_message = "問題が発生しました。(rep_xline2)"
		rep_xline2 = 1
		
		Exit Function
	End Function
	
	Private Sub frmSt_Graph_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Places the form at a fixed position within the MDI parent.
		Me.Top = 50
		Me.Left = 600
		
		
		cmbGraph.Items.Clear()
		cmbGraph.Items.Add("棒グラフ")
		cmbGraph.Items.Add("積重ね棒グラフ")
		cmbGraph.Items.Add("横棒グラフ")
		cmbGraph.Items.Add("積重ね横棒グラフ")
		cmbGraph.Items.Add("帯グラフ")
		cmbGraph.Items.Add("立体棒グラフ")
		cmbGraph.Items.Add("折れ線グラフ")
		cmbGraph.Items.Add("均一x値折れ線グラフ")
		cmbGraph.Items.Add("不均一x値折れ線グラフ")
		cmbGraph.Items.Add("横折れ線グラフ")
		cmbGraph.Items.Add("ヒストグラム")
		cmbGraph.Items.Add("円グラフ")
		cmbGraph.Items.Add("散布図")
		cmbGraph.Items.Add("レーダーチャート")
		cmbGraph.Items.Add("比較レーダーチャート")
		cmbGraph.Items.Add("誤差付き折れ線グラフ")
		cmbGraph.Items.Add("誤差付き棒グラフ")
		cmbGraph.Items.Add("2値折れ線グラフ")
		'曲線計算    2004.09.06
		cmbGraph.Items.Add("線形補間")
		cmbGraph.Items.Add("2次スプライン補間")
		cmbGraph.Items.Add("3次スプライン補間")
		
		' Sets the initial selection to the first chart type so the graph button always has a
		' matching choice.
		cmbGraph.Text = "棒グラフ"
		
	End Sub
	
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		' 2007.11.11 Start
		g_frmSt_Set = New frmSt_Set
		' 2007.11.11 End
	End Sub
	
	Private Sub frmSt_Graph_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		' Clearing the global lets other code detect that this form is closed.
		g_frmSt_Graph = Nothing
	End Sub
	
	Private Sub frmSt_Graph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub

	''' <summary>
	''' Prints the help text one line at a time through resprint, using empty strings as blank
	''' lines. It then rebuilds the text result window at a fixed 520 by 200 size.
	''' </summary>
	Private Sub cmdExplain_Click(sender As System.Object, e As System.EventArgs) Handles cmdExplain.Click
		
		Dim s As String

		s = "グラフ描画解説"
		Call resprint(s)
		s = ""
		Call resprint(s)
		s = "棒グラフ、積み重ね棒グラフ、帯グラフ、3次元棒グラフは行列交換が可能です。"
		Call resprint(s)
		s = ""
		Call resprint(s)

		s = "折れ線グラフや横折れ線グラフは 行名とデータを使い、ドットは等間隔です。"
		Call resprint(s)
		s = ""
		Call resprint(s)
		s = "2値折れ線グラフは「左軸数」のところに左軸を使う変数数を入力して下さい。"
		Call resprint(s)
		s = ""
		Call resprint(s)
		s = "均一x値折れ線グラフは x軸用の数値データを最初に選択して下さい。"
		Call resprint(s)
		s = "回帰や時系列と逆になります。"
		Call resprint(s)
		s = "また、x値は等間隔のデータで、散布図と同じような数値目盛りが入ります。"
		Call resprint(s)
		s = ""
		Call resprint(s)
		s = "不均一x値折れ線グラフは x軸用の数値データを最初に選択して下さい。"
		Call resprint(s)
		s = "x値は不均一間隔のデータで（等間隔も可）、x軸にx値の目盛りが入ります。"
		Call resprint(s)
		s = "x軸に行名の目盛りを入れたい場合、"
		Call resprint(s)
		s = "グラフメニューの設定の不均一x値グラフ行名[ON/OFF]で設定して下さい。"
		Call resprint(s)
		s = ""
		Call resprint(s)
		s = "線形補間やスプライン補間は x 座標と y 座標を順番に使い、"
		Call resprint(s)
		s = "ドットの描画は散布図に対応します。"
		Call resprint(s)
		s = ""
		Call resprint(s)
		s = "スプライン補間は x(i)<x(i+1) が必要です。"
		Call resprint(s)


		' The caption is set before the window is constructed, and any earlier text window is
		' disposed first.
		g_restextcaption = "解説"
		If (Not IsNothing(g_frmResultText)) Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
		g_frmResultText.Width = 520
		g_frmResultText.Height = 200


	End Sub
End Class
