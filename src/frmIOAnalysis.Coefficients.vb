' Button handlers on the input–output analysis form that build coefficient tables from the loaded
' data and show them in a result grid or a 3D graph window. Each handler runs the same chain of
' form helpers (check, setpage(1), setdata, then some of checktotal, setdataplus, inputmatrix,
' valuematrix, importindex, leontief1/2, induce, impinduce). The chain stops silently as soon as a
' helper returns 0. Later helpers and the handler itself read shared arrays such as adata,
' xdemand, induction and leon, which the earlier steps leave behind. Results go into the shared
' g_resgriddata or g_3Dgraphdata, with headers in row and column 0, and any runtime error falls
' through to one common error message.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmIOAnalysis
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds the value-added induced coefficient table by dividing each valinduction cell by the
	''' final-demand total of its column. The last column uses the grand total of all final demand.
	''' </summary>
	Private Sub cmdValInduceIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValInduceIndex.Click
		Dim ret As Integer
		Dim i, j As Integer
		Dim ratio(,) As Double
		Dim total() As Double
		
		On Error GoTo err_exit
		
		' Rejects an inverse-matrix option that does not match the data. With optTotal2 on, an
		' unchecked chkTrans requires leontief2 and a checked chkTrans requires leontief1.
		' Otherwise, leontief1 is refused whenever import items exist (gimport > 0). Each message
		' names the inverse form the user should choose instead.
		If optTotal2.Checked Then
			If chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked And optLeontief2.Checked Then
				MsgBox("(I-A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			ElseIf chkTrans.CheckState = System.Windows.Forms.CheckState.Checked And optLeontief1.Checked Then 
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			End If
		Else
			If optLeontief1.Checked And gimport > 0 Then
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			End If
		End If
		
		' Order matters: each helper returns 0 on failure and has already reported it, so the
		' handler just exits. Later steps depend on the arrays that earlier steps filled.
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = checktotal
		If ret = 0 Then Exit Sub
		ret = setdataplus
		If ret = 0 Then Exit Sub
		ret = inputmatrix
		If ret = 0 Then Exit Sub
		ret = valuematrix
		If ret = 0 Then Exit Sub
		ret = importindex
		If ret = 0 Then Exit Sub
		If optLeontief1.Checked Then
			ret = leontief1
		Else
			ret = leontief2
		End If
		If ret = 0 Then Exit Sub
		ret = induce
		If ret = 0 Then Exit Sub
		' valinduction, which is read in the ratio loop below, is only used after this full chain
		' (including impinduce) has succeeded.
		ret = impinduce
		If ret = 0 Then Exit Sub

		' Both arrays get one extra slot at index gdemand for totals. For example, two demand
		' columns summing to 40 and 60 give total(2) = 100, so ratio(i, 2) = valinduction(i, 2) /
		' 100.
		ReDim ratio(gindustry, gdemand)
		ReDim total(gdemand)
		total(gdemand) = 0
		For j = 0 To gdemand - 1
			total(j) = 0
			For i = 0 To gindustry - 1
				total(j) = total(j) + xdemand(i, j)
			Next 
			total(gdemand) = total(gdemand) + total(j)
		Next 
		' The row loop runs to gindustry inclusive, so the induced array must also carry a totals
		' row. A zero column total yields 0 instead of dividing by zero.
		For i = 0 To gindustry
			For j = 0 To gdemand
				If total(j) <> 0 Then ratio(i, j) = valinduction(i, j) / total(j) Else ratio(i, j) = 0
			Next 
		Next 
		' The grid is sized (rows + 1) by (cols + 1) because row 0 and column 0 hold the headers.
		' Data cells are therefore shifted by one in both directions.
		g_resgridrow = gindustry + 1
		g_resgridcol = gdemand + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gindustry
			For j = 0 To gdemand
				g_resgriddata(i + 1, j + 1) = ratio(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(gindustry + 1, 0) = "合計"
		For i = 0 To gdemand - 1
			g_resgriddata(0, i + 1) = demandname(i)
		Next 
		g_resgriddata(0, gdemand + 1) = "最終需要計"
		g_resgridcaption = "付加価値誘発係数表"
		' Any earlier result window is disposed before a new one is created, so only one is open
		' at a time. set_format then applies the "0.000" format from cell (1, 1) to the last data
		' cell.
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Builds the production induced coefficient table: induction divided by the column totals of
	''' final demand. It uses the same inverse-matrix guard as the value-added handler.
	''' </summary>
	Private Sub cmdInduceIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInduceIndex.Click
		Dim ret As Integer
		Dim i, j As Integer
		Dim ratio(,) As Double
		Dim total() As Double
		
		On Error GoTo err_exit
		
		If optTotal2.Checked Then
			If chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked And optLeontief2.Checked Then
				MsgBox("(I-A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			ElseIf chkTrans.CheckState = System.Windows.Forms.CheckState.Checked And optLeontief1.Checked Then 
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			End If
		Else
			If optLeontief1.Checked And gimport > 0 Then
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			End If
		End If
		
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		' Unlike the value-added handler, this chain skips checktotal, setdataplus, valuematrix
		' and impinduce. Only induction is needed here.
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = inputmatrix
		If ret = 0 Then Exit Sub
		ret = importindex
		If ret = 0 Then Exit Sub
		If optLeontief1.Checked Then
			ret = leontief1
		Else
			ret = leontief2
		End If
		If ret = 0 Then Exit Sub
		ret = induce
		If ret = 0 Then Exit Sub

		ReDim ratio(gindustry, gdemand)
		ReDim total(gdemand)
		total(gdemand) = 0
		For j = 0 To gdemand - 1
			total(j) = 0
			For i = 0 To gindustry - 1
				total(j) = total(j) + xdemand(i, j)
			Next 
			total(gdemand) = total(gdemand) + total(j)
		Next 
		For i = 0 To gindustry
			For j = 0 To gdemand
				If total(j) <> 0 Then ratio(i, j) = induction(i, j) / total(j) Else ratio(i, j) = 0
			Next 
		Next 
		g_resgridrow = gindustry + 1
		g_resgridcol = gdemand + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gindustry
			For j = 0 To gdemand
				g_resgriddata(i + 1, j + 1) = ratio(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(gindustry + 1, 0) = "合計"
		For i = 0 To gdemand - 1
			g_resgriddata(0, i + 1) = demandname(i)
		Next 
		g_resgriddata(0, gdemand + 1) = "最終需要計"
		g_resgridcaption = "生産誘発係数表"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Builds the production inducement dependency table. Each row is divided by its own total
	''' entry induction(i, gdemand), and the shares are summed into the last column. For example, a
	''' row of (30, 70, 100) becomes (0.3, 0.7, 1.0).
	''' </summary>
	Private Sub cmdDepend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDepend.Click
		Dim ret As Integer
		Dim i, j As Integer
		Dim ratio(,) As Double
		
		On Error GoTo err_exit
		
		If optTotal2.Checked Then
			If chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked And optLeontief2.Checked Then
				MsgBox("(I-A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			ElseIf chkTrans.CheckState = System.Windows.Forms.CheckState.Checked And optLeontief1.Checked Then 
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			End If
		Else
			If optLeontief1.Checked And gimport > 0 Then
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.Exclamation)
				Return 
			End If
		End If
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = checktotal
		If ret = 0 Then Exit Sub
		ret = setdataplus
		If ret = 0 Then Exit Sub
		ret = inputmatrix
		If ret = 0 Then Exit Sub
		ret = importindex
		If ret = 0 Then Exit Sub
		If optLeontief1.Checked Then
			ret = leontief1
		Else
			ret = leontief2
		End If
		If ret = 0 Then Exit Sub
		ret = induce
		If ret = 0 Then Exit Sub
		
		' A row whose total is 0 ends up all zeros, including its sum column. The row loop covers
		' index gindustry, so the totals row of induction is normalised as well.
		ReDim ratio(gindustry, gdemand)
		For i = 0 To gindustry
			ratio(i, gdemand) = 0
			For j = 0 To gdemand - 1
				If induction(i, gdemand) <> 0 Then ratio(i, j) = induction(i, j) / induction(i, gdemand) Else ratio(i, j) = 0
				ratio(i, gdemand) = ratio(i, gdemand) + ratio(i, j)
			Next 
		Next 
		g_resgridrow = gindustry + 1
		g_resgridcol = gdemand + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gindustry
			For j = 0 To gdemand
				g_resgriddata(i + 1, j + 1) = ratio(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		' The bottom row is labelled with the all-industries caption rather than the total caption
		' the induced tables use.
		g_resgriddata(gindustry + 1, 0) = "全産業"
		For i = 0 To gdemand - 1
			g_resgriddata(0, i + 1) = demandname(i)
		Next 
		g_resgriddata(0, gdemand + 1) = "最終需要計"
		g_resgridcaption = "生産誘発依存度表"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Computes forward and backward linkage indices for each industry. Forward is the sum of row i
	''' of xdata divided by xtotal(i); backward is the sum of column j of adata. This handler
	''' applies no inverse-matrix guard because it needs no inverse.
	''' </summary>
	Private Sub cmdLinkage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLinkage.Click
		Dim ret As Integer
		Dim forward() As Double
		Dim backward() As Double
		Dim i, j As Integer
		
		On Error GoTo err_exit
		
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = checktotal
		If ret = 0 Then Exit Sub
		ret = setdataplus
		If ret = 0 Then Exit Sub
		ret = inputmatrix
		If ret = 0 Then Exit Sub
		ReDim forward(gindustry - 1)
		ReDim backward(gindustry - 1)
		' Both arrays are zeroed up front because backward(j) is accumulated across every pass of
		' the outer loop.
		For i = 0 To gindustry - 1
			forward(i) = 0
			backward(i) = 0
		Next 
		For i = 0 To gindustry - 1
			For j = 0 To gindustry - 1
				forward(i) = forward(i) + xdata(i, j)
				' backward is indexed by column, so each entry is complete only after all rows
				' have been visited. forward, by contrast, is finished within its own row pass.
				backward(j) = backward(j) + adata(i, j)
			Next 
			' Example: xdata row entries of 20 and 30 with xtotal(i) = 200 give a forward index of
			' 50 / 200 = 0.25. A zero output total gives 0.
			If xtotal(i) <> 0 Then forward(i) = forward(i) / xtotal(i) Else forward(i) = 0
		Next 
		g_resgridrow = gindustry
		g_resgridcol = 2
		' The grid has exactly gindustry data rows and no totals row.
		ReDim g_resgriddata(gindustry, 2)
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 1) = forward(i)
			g_resgriddata(i + 1, 2) = backward(i)
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(0, 1) = "前方連関指標"
		g_resgriddata(0, 2) = "後方連関指標"
		g_resgridcaption = "前方・後方連関指標"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Plots the input coefficient matrix in the 3D viewer. Each cell is stored transposed: graph
	''' cell (i + 1, j + 1) takes adata(j, i).
	''' </summary>
	Private Sub cmdIGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIGraph.Click
		Dim ret, i, j As Integer
		
		On Error GoTo err_exit
		
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = checktotal
		If ret = 0 Then Exit Sub
		ret = setdataplus
		If ret = 0 Then Exit Sub
		ret = inputmatrix
		If ret = 0 Then Exit Sub
		g_3Dgraphtype = 4
		g_3Dgraphrow = gindustry
		g_3Dgraphcol = gindustry
		ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
		For i = 0 To g_3Dgraphrow - 1
			g_3Dgraphdata(i + 1, 0) = varname(i)
			For j = 0 To g_3Dgraphcol - 1
				' Column headers are written only on the first row pass, so they are filled once.
				If i = 0 Then g_3Dgraphdata(0, j + 1) = varname(j)
				g_3Dgraphdata(i + 1, j + 1) = adata(j, i)
			Next 
		Next 
		g_3Dgraphcaption = "投入係数行列"
		' The previous 3D window is replaced, and Refresh forces the new picture box to draw the
		' data just stored.
		If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
		g_frmView3D = New frmView3D
		g_frmView3D.forecolormode = 2
		g_frmView3D.pctGraph.Refresh()
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Shows the input coefficient matrix as a table, with an extra bottom row that holds each
	''' column's sum.
	''' </summary>
	Private Sub cmdIMatrix_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIMatrix.Click
		Dim ret, i, j As Integer
		Dim total() As Double
		
		On Error GoTo err_exit
		
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = checktotal
		If ret = 0 Then Exit Sub
		ret = setdataplus
		If ret = 0 Then Exit Sub
		ret = inputmatrix
		If ret = 0 Then Exit Sub
		ReDim total(gindustry - 1)
		For i = 0 To gindustry - 1
			total(i) = 0
			For j = 0 To gindustry - 1
				' total(i) sums down column i, that is adata(j, i) over all j, which matches where
				' the totals row places it.
				total(i) = total(i) + adata(j, i)
			Next 
		Next 
		g_resgridrow = gindustry + 1
		g_resgridcol = gindustry
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gindustry - 1
			For j = 0 To gindustry - 1
				g_resgriddata(i + 1, j + 1) = adata(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(gindustry + 1, i + 1) = total(i)
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
			g_resgriddata(0, i + 1) = varname(i)
		Next 
		g_resgriddata(gindustry + 1, 0) = "合計"
		g_resgridcaption = "投入係数行列"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Shows the value-added coefficient table avalue, sized gvalue rows by gindustry columns. An
	''' extra bottom row holds each industry column's sum.
	''' </summary>
	Private Sub cmdVMatrix_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVMatrix.Click
		Dim ret, i, j As Integer
		Dim total() As Double
		
		On Error GoTo err_exit
		
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = checktotal
		If ret = 0 Then Exit Sub
		ret = setdataplus
		If ret = 0 Then Exit Sub
		' Only valuematrix is needed after setdataplus; the input and inverse matrices are not
		' built here.
		ret = valuematrix
		If ret = 0 Then Exit Sub
		ReDim total(gindustry - 1)
		For i = 0 To gindustry - 1
			total(i) = 0
			For j = 0 To gvalue - 1
				total(i) = total(i) + avalue(j, i)
			Next 
		Next 
		g_resgridrow = gvalue + 1
		g_resgridcol = gindustry
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gvalue - 1
			For j = 0 To gindustry - 1
				g_resgriddata(i + 1, j + 1) = avalue(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(gvalue + 1, i + 1) = total(i)
		Next 
		For i = 0 To gvalue - 1
			g_resgriddata(i + 1, 0) = valuename(i)
		Next 
		g_resgriddata(gvalue + 1, 0) = "合計"
		For i = 0 To gindustry - 1
			g_resgriddata(0, i + 1) = varname(i)
		Next 
		g_resgridcaption = "付加価値係数表"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Shows the import coefficients together with domestic self-sufficiency, computed as 1 minus
	''' the import coefficient. For example, 0.2 gives 0.8.
	''' </summary>
	Private Sub cmdImpIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImpIndex.Click
		Dim ret, i As Integer
		Dim ratio() As Double
		
		On Error GoTo err_exit
		
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = checktotal
		If ret = 0 Then Exit Sub
		ret = setdataplus
		If ret = 0 Then Exit Sub
		' Without import items there is nothing to compute, so the handler stops before calling
		' importindex.
		If gimport = 0 Then
			MsgBox("輸入項目がありません。", MsgBoxStyle.Exclamation)
			Return 
		End If
		ret = importindex
		If ret = 0 Then Exit Sub
		' impindex is read from 0 to gindustry, so it carries an extra all-industries entry, which
		' appears as the bottom grid row.
		ReDim ratio(gindustry)
		For i = 0 To gindustry
			ratio(i) = 1 - impindex(i)
		Next 
		
		g_resgridrow = gindustry + 1
		g_resgridcol = 2
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gindustry
			g_resgriddata(i + 1, 1) = impindex(i)
			g_resgriddata(i + 1, 2) = ratio(i)
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(gindustry + 1, 0) = "全産業"
		g_resgriddata(0, 1) = "輸入係数"
		g_resgriddata(0, 2) = "国産自給率"
		g_resgridcaption = "輸入係数表（含国産自給率）"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	
	''' <summary>
	''' Graphs the Leontief inverse leon in the 3D viewer, transposed like the input-coefficient
	''' graph. A sel of 1 builds it with leontief1; any other value uses leontief2. Unlike the table
	''' handlers, no consistency guard is applied here.
	''' </summary>
	Private Sub repleongraph(ByRef sel As Integer)
		Dim ret, i, j As Integer
		
		On Error GoTo err_exit
		
		ret = check
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		ret = setdata
		If ret = 0 Then Exit Sub
		ret = checktotal
		If ret = 0 Then Exit Sub
		ret = setdataplus
		If ret = 0 Then Exit Sub
		ret = inputmatrix
		If ret = 0 Then Exit Sub
		ret = importindex
		If ret = 0 Then Exit Sub
		If sel = 1 Then
			ret = leontief1
		Else
			ret = leontief2
		End If
		If ret = 0 Then Exit Sub
		g_3Dgraphtype = 4
		g_3Dgraphrow = gindustry
		g_3Dgraphcol = gindustry
		ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
		For i = 0 To g_3Dgraphrow - 1
			g_3Dgraphdata(i + 1, 0) = varname(i)
			For j = 0 To g_3Dgraphcol - 1
				If i = 0 Then g_3Dgraphdata(0, j + 1) = varname(j)
				g_3Dgraphdata(i + 1, j + 1) = leon(j, i)
			Next 
		Next 
		' The caption names the inverse form chosen by sel, so it stays in step with the branch
		' above.
		If sel = 1 Then
			g_3Dgraphcaption = "(I-A)逆行列"
		Else
			g_3Dgraphcaption = "(I-(I-M)A)逆行列"
		End If
		If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
		g_frmView3D = New frmView3D
		g_frmView3D.forecolormode = 2
		g_frmView3D.pctGraph.Refresh()
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Maps the inverse-type option buttons to sel, where 1 means optLeontief1 is checked and 2
	''' means otherwise. The graph itself is delegated to repleongraph, which traps its own errors.
	''' </summary>
	Private Sub cmdLGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLGraph.Click
		Dim select_Renamed As Integer
		
		On Error GoTo err_exit
		
		If optLeontief1.Checked Then
			select_Renamed = 1
			repleongraph(select_Renamed)
		Else
			select_Renamed = 2
			repleongraph(select_Renamed)
		End If
		Exit Sub

err_exit: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
End Class
