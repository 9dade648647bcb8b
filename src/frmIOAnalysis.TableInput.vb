' Validates an input-output table entered on a grid page, derives input coefficients, import
' ratios and Leontief inverses from it, and shows results such as output changes and dispersion
' indices. The steps share class-level arrays and form a pipeline. check validates the item counts
' typed into the text boxes, setpage picks the grid page, and setdata copies that page into xdata,
' xvalue, xdemand and xtotal. checktotal then tests row and column balances, setdataplus
' optionally merges non-competitive import rows, and inputmatrix, importindex and leontief1 or
' leontief2 fill adata, impindex and leon. Each step returns -1 on success or 0 after a message,
' and callers stop at the first 0, so later steps rely on arrays set by earlier ones.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmIOAnalysis
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds a bit mask with one bit per count field, so the sum reaches 127 only when all seven
	''' counts pass. Industry, domestic demand and value-added counts must be positive; the other
	''' four may be zero. Returns -1 when the counts also fit the selected table type, 0 otherwise.
	''' </summary>
	Function check() As Integer
		
		check = 0
		
		If VB.Val(txtIndustry.Text) > 0 Then
			check = check + 1
		End If
		If VB.Val(txtDomDemand.Text) > 0 Then
			check = check + 2
		End If
		If VB.Val(txtExport.Text) >= 0 Then
			check = check + 4
		End If
		If VB.Val(txtImport.Text) >= 0 Then
			check = check + 8
		End If
		If VB.Val(txtVImport.Text) >= 0 Then
			check = check + 16
		End If
		If VB.Val(txtValue.Text) > 0 Then
			check = check + 32
		End If
		If VB.Val(txtError.Text) >= 0 Then
			check = check + 64
		End If
		
		' A failing field leaves its bit out; for example a zero export count is allowed, but a
		' zero value-added count drops 32 and gives 95.
		If check < 127 Then
			MsgBox("データが不足です。", MsgBoxStyle.Exclamation)
			check = 0
			Exit Function
		End If
		
		' Competitive import tables carry no separate import rows, so the non-competitive count
		' must be zero.
		If optTotal1.Checked Then
			If VB.Val(txtVImport.Text) > 0 Then
				MsgBox("競争輸入型の場合、非競争輸入項目数は 0です。", MsgBoxStyle.Exclamation)
				check = 0
				Exit Function
			End If
		End If
		
		' Non-competitive tables have one import row per industry, which setdataplus and
		' importindex rely on when indexing row gindustry + i.
		If optTotal2.Checked Then
			If VB.Val(txtVImport.Text) <> VB.Val(txtIndustry.Text) Then
				MsgBox("非競争輸入型の場合、非競争輸入項目と産業項目は同じです。", MsgBoxStyle.Exclamation)
				check = 0
				Exit Function
			End If
			If VB.Val(txtImport.Text) = 0 Then
				MsgBox("非競争輸入型の場合、輸入項目も必ず入れて下さい。", MsgBoxStyle.Exclamation)
				check = 0
				Exit Function
			End If
		End If
		
		If optTotal3.Checked Then
			If VB.Val(txtVImport.Text) = 0 Then
				MsgBox("混合型の場合、非競争輸入項目も必ず入れて下さい。", MsgBoxStyle.Exclamation)
				check = 0
				Exit Function
			End If
		End If
		
		check = -1
	End Function
	
	''' <summary>
	''' Points the shared page index gpage at the page currently shown, which setdata reads. Always
	''' succeeds.
	''' </summary>
	Private Function setpage(ByRef sheet As Integer) As Integer
		
		gpage = g_currentpage
		setpage = -1
	End Function
	
	''' <summary>
	''' Restores the text boxes and options from the shared g_string, g_integer and g_boolean
	''' values. A g_integer(0) of 0 selects competitive, 1 selects non-competitive, and anything
	''' else selects mixed.
	''' </summary>
	Sub InitData()
		
		txtIndustry.Text = g_string(0)
		txtDomDemand.Text = g_string(1)
		txtExport.Text = g_string(2)
		txtImport.Text = g_string(3)
		txtVImport.Text = g_string(4)
		txtValue.Text = g_string(5)
		txtError.Text = g_string(6)
		txtUnit.Text = g_string(7)
		
		If g_integer(0) = 0 Then
			optTotal1.Checked = True
		ElseIf g_integer(0) = 1 Then 
			optTotal2.Checked = True
		Else
			optTotal3.Checked = True
		End If
		
		chkTrans.CheckState = g_integer(1)
		
		optLeontief1.Checked = g_boolean(0)
		optLeontief2.Checked = Not g_boolean(0)
		
	End Sub
	
	''' <summary>
	''' Reads the counts and copies the grid page into the shared arrays. Rows are a header row,
	''' then tindustry industry rows (domestic, then non-competitive import rows), then gvalue
	''' value-added rows. Columns are a name column, gindustry intermediate columns, tdemand demand
	''' columns (domestic, export, import, error) and the total column.
	''' </summary>
	Function setdata() As Integer
		On Error GoTo ErrorHandler
		
		gindustry = VB.Val(txtIndustry.Text)
		gdomdemand = VB.Val(txtDomDemand.Text)
		gexport = VB.Val(txtExport.Text)
		gimport = VB.Val(txtImport.Text)
		gvimport = VB.Val(txtVImport.Text)
		gvalue = VB.Val(txtValue.Text)
		gerror = VB.Val(txtError.Text)
		
		' Example: 3 industries, no non-competitive rows, 2 value-added rows, 2 domestic demand, 1
		' export, 1 import and 0 error columns. That gives tindustry 3, gdemand 3 and tdemand 4,
		' so the page must report 6 rows and 8 columns, and totals come from column 8.
		tindustry = gindustry + gvimport
		gdemand = gdomdemand + gexport
		tdemand = gdemand + gimport + gerror
		
		' A mismatch is reported before any ReDim, so arrays from a previous run stay as they
		' were.
		If tindustry + gvalue + 1 <> g_rownumber(gpage) Then GoTo CheckError
		If tdemand + gindustry + 1 <> g_colnumber(gpage) Then GoTo CheckError
		
		ReDim xdata(tindustry - 1, gindustry - 1)
		ReDim xvalue(gvalue - 1, gindustry - 1)
		ReDim xdemand(tindustry - 1, tdemand - 1)
		ReDim xtotal(tindustry - 1)
		ReDim varname(tindustry - 1)
		ReDim valuename(gvalue - 1)
		ReDim demandname(tdemand - 1)
		
		Dim index1, index2 As Integer
		
		' Grid indices start at 1 because row 0 and column 0 hold the names, while the arrays are
		' zero-based.
		For index1 = 1 To tindustry
			varname(index1 - 1) = g_grid(gpage, index1, 0)
		Next 
		For index1 = 1 To gvalue
			valuename(index1 - 1) = g_grid(gpage, tindustry + index1, 0)
		Next 
		For index1 = 1 To tdemand
			demandname(index1 - 1) = g_grid(gpage, 0, gindustry + index1)
		Next 
		
		For index1 = 1 To tindustry
			For index2 = 1 To gindustry
				xdata(index1 - 1, index2 - 1) = g_grid(gpage, index1, index2)
			Next 
		Next 
		
		For index1 = 1 To gvalue
			For index2 = 1 To gindustry
				xvalue(index1 - 1, index2 - 1) = g_grid(gpage, tindustry + index1, index2)
			Next 
		Next 
		
		For index1 = 1 To tindustry
			For index2 = 1 To tdemand
				xdemand(index1 - 1, index2 - 1) = g_grid(gpage, index1, gindustry + index2)
			Next 
		Next 
		
		For index1 = 1 To tindustry
			xtotal(index1 - 1) = g_grid(gpage, index1, gindustry + tdemand + 1)
		Next 
		
		setdata = -1
		Exit Function
		
CheckError: 
		
		MsgBox("項目数と行数・列数があいません。", MsgBoxStyle.Exclamation)
		setdata = 0
		Exit Function
		
ErrorHandler: 
		
		MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
		setdata = 0
	End Function
	
	''' <summary>
	''' Row check: intermediate sales plus domestic and export demand must match the total minus the
	''' import and error columns within 5 percent. Column check: inputs from all tindustry rows plus
	''' value added must match the industry total within 5 percent.
	''' </summary>
	Function checktotal() As Integer
		
		On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		Dim tdata1, tdata2 As Double
		
		For index1 = 0 To tindustry - 1
			tdata1 = 0
			tdata2 = 0
			For index2 = 0 To gindustry - 1
				tdata1 = tdata1 + xdata(index1, index2)
			Next 
			For index2 = 0 To gdemand - 1
				tdata1 = tdata1 + xdemand(index1, index2)
			Next 
			For index2 = gdemand To tdemand - 1
				tdata2 = tdata2 - xdemand(index1, index2)
			Next 
			tdata2 = tdata2 + xtotal(index1)
			' The gap is measured relative to tdata2, or to tdata1 when tdata2 is zero; both being
			' zero passes. Example: tdata1 100 with tdata2 104 gives 0.038 and passes, while 106
			' gives 0.057 and fails.
			If tdata2 <> 0 Then
				If Math.Abs(tdata1 - tdata2) / tdata2 > 0.05 Then GoTo CheckError
			Else
				If tdata1 <> 0 AndAlso Math.Abs(tdata1 - tdata2) / tdata1 > 0.05 Then GoTo CheckError
			End If
		Next 
		
		For index1 = 0 To gindustry - 1
			tdata1 = 0
			For index2 = 0 To tindustry - 1
				tdata1 = tdata1 + xdata(index2, index1)
			Next 
			For index2 = 0 To gvalue - 1
				tdata1 = tdata1 + xvalue(index2, index1)
			Next 
			' With a zero column sum, the check falls back to an absolute limit of 0.05 on the
			' total.
			If tdata1 = 0 Then
				If Math.Abs(xtotal(index1)) > 0.05 Then GoTo CheckError
			Else
				If xtotal(index1) <> 0 Then
					If Math.Abs(tdata1 - xtotal(index1)) / xtotal(index1) > 0.05 Then GoTo CheckError
				ElseIf tdata1 <> 0 Then
					If Math.Abs(tdata1 - xtotal(index1)) / tdata1 > 0.05 Then GoTo CheckError
				End If
			End If
		Next 
		
		checktotal = -1
		Exit Function
		
CheckError: 
		MsgBox("データの合計があいません。", MsgBoxStyle.Exclamation)
		checktotal = 0
		Exit Function
		
ErrorHandler: 
		MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
		checktotal = 0
	End Function
	
	''' <summary>
	''' Applies only to a non-competitive table with chkTrans checked. Each import row gindustry + i
	''' is added onto domestic row i in xdata, xdemand and xtotal. Later steps read only the first
	''' gindustry rows, so they then treat imported and domestic goods together. check guarantees
	''' tindustry = 2 * gindustry here.
	''' </summary>
	Function setdataplus() As Integer
		
		On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		
		If optTotal2.Checked Then
			If chkTrans.CheckState = 1 Then
				For index1 = 0 To gindustry - 1
					For index2 = 0 To gindustry - 1
						xdata(index1, index2) = xdata(index1, index2) + xdata(gindustry + index1, index2)
					Next 
					For index2 = 0 To tdemand - 1
						xdemand(index1, index2) = xdemand(index1, index2) + xdemand(gindustry + index1, index2)
					Next 
					xtotal(index1) = xtotal(index1) + xtotal(gindustry + index1)
				Next 
			End If
		End If
		
		setdataplus = -1
		Exit Function
		
ErrorHandler: 
		
		MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
		setdataplus = 0
	End Function
	
	''' <summary>
	''' Divides each intermediate entry by its column industry's total, giving input i per unit of
	''' output j. A zero total yields a zero column instead of a division error. Only the first
	''' gindustry rows are used.
	''' </summary>
	Function inputmatrix() As Integer
	On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		
		ReDim adata(gindustry - 1, gindustry - 1)
		
		For index1 = 0 To gindustry - 1
			For index2 = 0 To gindustry - 1
				If xtotal(index2) <> 0 Then
					adata(index1, index2) = xdata(index1, index2) / xtotal(index2)
				Else
					adata(index1, index2) = 0
				End If
			Next 
		Next 
		
		inputmatrix = -1
		Exit Function
		
ErrorHandler: 
		
		MsgBox("投入係数行列の計算で問題が発生しました。", MsgBoxStyle.Exclamation)
		inputmatrix = 0
	End Function
	
	''' <summary>
	''' Applies the same column-wise scaling to the value-added rows, storing the result in avalue.
	''' </summary>
	Function valuematrix() As Integer
		
	On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		
		ReDim avalue(gvalue - 1, gindustry - 1)
		
		For index1 = 0 To gvalue - 1
			For index2 = 0 To gindustry - 1
				If xtotal(index2) <> 0 Then
					avalue(index1, index2) = xvalue(index1, index2) / xtotal(index2)
				Else
					avalue(index1, index2) = 0
				End If
			Next 
		Next 
		
		valuematrix = -1
		Exit Function
		
ErrorHandler: 
		MsgBox("付加価値係数行列の計算で問題が発生しました。", MsgBoxStyle.Exclamation)
		valuematrix = 0
	End Function
	
	''' <summary>
	''' Computes each industry's import ratio, imports over domestic demand, into impindex(0 to
	''' gindustry - 1), with the overall ratio in the extra last slot.
	''' </summary>
	Private Function importindex() As Integer
		On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		Dim tdata1, tdata2() As Double
		Dim tdata4() As Double
		Dim tdata5 As Double
		
		' A competitive table with no import columns has no imports, so every ratio, including the
		' overall one, is zero.
		If optTotal1.Checked And gimport = 0 Then
			ReDim impindex(gindustry)
			For index1 = 0 To gindustry
				impindex(index1) = 0
			Next 
			importindex = -1
			Exit Function
		End If
		
		' Domestic demand per industry is intermediate sales plus domestic final demand only;
		' export columns are left out.
		ReDim tdata2(gindustry - 1)
		For index1 = 0 To gindustry - 1
			tdata2(index1) = 0
			For index2 = 0 To gindustry - 1
				tdata2(index1) = tdata2(index1) + xdata(index1, index2)
			Next 
			For index2 = 0 To gdomdemand - 1
				tdata2(index1) = tdata2(index1) + xdemand(index1, index2)
			Next 
			' For an unmerged non-competitive table, the matching import row's import and error
			' columns are subtracted as well.
			If optTotal2.Checked And gindustry = gvimport And chkTrans.CheckState = 0 Then
				For index2 = gdemand To tdemand - 1
					tdata2(index1) = tdata2(index1) - xdemand(gindustry + index1, index2)
				Next 
			End If
		Next 
		
		tdata1 = 0
		For index1 = 0 To gindustry - 1
			tdata1 = tdata1 + tdata2(index1)
		Next 
		
		ReDim tdata4(gindustry - 1)
		
		' Import cells are negated, so negative entries become positive import amounts. Example:
		' intermediate sales 60, domestic demand 40 and an import cell of -20 give tdata2 100,
		' tdata4 20 and a ratio of 0.2.
		For index1 = 0 To gindustry - 1
			tdata4(index1) = 0
			For index2 = 0 To gimport - 1
				tdata4(index1) = tdata4(index1) - xdemand(index1, gdemand + index2)
			Next 
			If optTotal2.Checked And gindustry = gvimport And chkTrans.CheckState = 0 Then
				For index2 = 0 To gimport - 1
					tdata4(index1) = tdata4(index1) - xdemand(gindustry + index1, gdemand + index2)
				Next 
			End If
		Next 
		
		tdata5 = 0
		For index1 = 0 To gindustry - 1
			tdata5 = tdata5 + tdata4(index1)
		Next 
		
		ReDim impindex(gindustry)
		ReDim res2(gindustry, gimport)
		
		For index1 = 0 To gindustry - 1
			' An industry with zero domestic demand gets a ratio of 1.
			If tdata2(index1) <> 0 Then
				impindex(index1) = tdata4(index1) / tdata2(index1)
			Else
				impindex(index1) = 1
			End If
		Next 
		impindex(gindustry) = tdata5 / tdata1
		
		importindex = -1
		Exit Function
		
ErrorHandler: 
		
		MsgBox("輸入係数の計算で問題が発生しました。", MsgBoxStyle.Exclamation)
		importindex = 0
	End Function
	
	''' <summary>
	''' Builds I - A from adata and inverts it into leon through mat_inv. A zero return from mat_inv
	''' is reported as a failed inversion.
	''' </summary>
	Function leontief1() As Integer
	On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		Dim tdata(,) As Double
		Dim ind As Integer
		
		ReDim tdata(gindustry - 1, gindustry - 1)
		ReDim leon(gindustry - 1, gindustry - 1)
		
		For index1 = 0 To gindustry - 1
			For index2 = 0 To gindustry - 1
				If index1 = index2 Then
					tdata(index1, index2) = 1 - adata(index1, index2)
				Else
					tdata(index1, index2) = -adata(index1, index2)
				End If
			Next 
		Next 
		
		ind = mat_inv(tdata, gindustry, leon)
		If ind = 0 Then
			MsgBox("(I-A)Leontief逆行列が計算できません。", MsgBoxStyle.Exclamation)
			leontief1 = 0
		Else
			leontief1 = -1
		End If
		Exit Function
		
ErrorHandler: 
		MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
		leontief1 = 0
	End Function
	
	Function leontief2() As Integer
	On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		Dim tdata1(,) As Double
		Dim tdata2(,) As Double
		Dim ind As Integer
		
		ReDim tdata1(gindustry - 1, gindustry - 1)
		ReDim tdata2(gindustry - 1, gindustry - 1)
		ReDim leon(gindustry - 1, gindustry - 1)
		
		For index1 = 0 To gindustry - 1
			For index2 = 0 To gindustry - 1
				tdata1(index1, index2) = (1 - impindex(index1)) * adata(index1, index2)
			Next 
		Next 
		
		For index1 = 0 To gindustry - 1
			For index2 = 0 To gindustry - 1
				If index1 = index2 Then
					tdata2(index1, index2) = 1 - tdata1(index1, index2)
				Else
					tdata2(index1, index2) = -tdata1(index1, index2)
				End If
			Next 
		Next 
		
		ind = mat_inv(tdata2, gindustry, leon)
		If ind = 0 Then
			MsgBox("(I-(I-M)A)Leontief逆行列が計算できません。", MsgBoxStyle.Exclamation)
			leontief2 = 0
		Else
			leontief2 = -1
		End If
		Exit Function
		
ErrorHandler: 
		MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
		leontief2 = 0
	End Function
	
	''' <summary>
	''' Runs the pipeline with the (I - A) inverse. For the industry whose 1-based number is in
	''' txtUnit, it then stores in result the inputs each industry needs to deliver one unit of that
	''' industry's final demand. Paths through ExitHandler return the default 0.
	''' </summary>
	Function unit_structure() As Integer
		
		On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		
		Dim ret As Integer
		
		ret = check()
		If ret = 0 Then GoTo ExitHandler
		
		ret = setpage(1)
		If ret = 0 Then GoTo ExitHandler
		
		ret = setdata()
		If ret = 0 Then GoTo ExitHandler
		
		ret = checktotal()
		If ret = 0 Then GoTo ExitHandler
		
		ret = setdataplus()
		If ret = 0 Then GoTo ExitHandler
		
		ret = inputmatrix()
		If ret = 0 Then GoTo ExitHandler
		
		ret = leontief1()
		If ret = 0 Then GoTo ExitHandler
		
		ReDim f(gindustry - 1)
		ReDim res1(gindustry - 1)
		ReDim result(gindustry - 1, gindustry - 1)
		
		If txtUnit.Text = "" Then
			MsgBox("産業を選択して下さい。", MsgBoxStyle.Exclamation)
			unit_structure = 0
			GoTo ExitHandler
		End If
		
		' f is the unit demand vector for the chosen industry. A number outside 1 to gindustry
		' leaves f, and so the result, all zero.
		For index2 = 0 To gindustry - 1
			If index2 = VB.Val(txtUnit.Text) - 1 Then
				f(index2) = 1
			Else
				f(index2) = 0
			End If
		Next 
		
		' res1 is leon times f, which is the chosen column of leon: the total output each industry
		' must produce.
		For index2 = 0 To gindustry - 1
			res1(index2) = 0
			For index1 = 0 To gindustry - 1
				res1(index2) = res1(index2) + leon(index2, index1) * f(index1)
			Next 
		Next 
		
		' Each coefficient column j is scaled by industry j's required output, splitting that
		' output into inputs by source row.
		For index2 = 0 To gindustry - 1
			For index1 = 0 To gindustry - 1
				result(index2, index1) = adata(index2, index1) * res1(index1)
			Next 
		Next 
		
		unit_structure = -1
		Exit Function
		
ExitHandler: 
		Exit Function
		
ErrorHandler: 
		unit_structure = 0
		MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
	End Function
	
	''' <summary>
	''' Compares the total column with output recomputed from the demand cells through the (I - A)
	''' inverse, so edited demand cells show up as a gap between the two result columns. checktotal
	''' is not run, so a table that no longer balances is still processed.
	''' </summary>
	Private Sub cmdDChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDChange.Click
		On Error GoTo ErrorHandler
		Dim index1, index2 As Integer
		' 最終需要変更による生産額の変化（独自分析）
		
		' 使用する分析法の確認
		
		If optLeontief2.Checked Then
			MsgBox("(I-A)逆行列を用いてください。", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		Dim ret As Integer
		
		ret = check()
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		
		ret = setdata()
		If ret = 0 Then Exit Sub
		
		ret = setdataplus()
		If ret = 0 Then Exit Sub
		
		ret = inputmatrix()
		If ret = 0 Then Exit Sub
		
		ret = leontief1()
		If ret = 0 Then Exit Sub
		
		Dim resname(1) As String
		resname(0) = "変更前生産額"
		resname(1) = "変更後生産額"
		
		Dim demandsum() As Double
		Dim index3 As Integer
		
		ReDim demandsum(gindustry - 1)
		ReDim res2(gindustry - 1, 1)
		
		' The sum runs over all tdemand columns, so import and error cells are added in with their
		' signs.
		For index1 = 0 To gindustry - 1
			demandsum(index1) = 0
			For index3 = 0 To tdemand - 1
				demandsum(index1) = demandsum(index1) + xdemand(index1, index3)
			Next 
		Next 
		
		For index1 = 0 To gindustry - 1
			res2(index1, 0) = xtotal(index1)
		Next 
		For index1 = 0 To gindustry - 1
			res2(index1, 1) = 0
			For index2 = 0 To gindustry - 1
				res2(index1, 1) = res2(index1, 1) + leon(index1, index2) * demandsum(index2)
			Next 
		Next 
		' Row 0 of the result grid holds headings, column 0 holds industry names, and cells (i +
		' 1, j + 1) hold values. Any earlier result form is disposed before a new one is created.
		g_resgridrow = gindustry
		g_resgridcol = 2
		
		ReDim g_resgriddata(gindustry, 2)
		
		For index1 = 0 To gindustry - 1
			For index2 = 0 To 1
				g_resgriddata(index1 + 1, index2 + 1) = res2(index1, index2)
			Next 
		Next 
		For index1 = 0 To gindustry - 1
			g_resgriddata(index1 + 1, 0) = varname(index1)
		Next 
		g_resgriddata(0, 1) = resname(0)
		g_resgriddata(0, 2) = resname(1)
		g_resgridcaption = "最終需要の変更による生産額の変化"
		
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.")
		
		Exit Sub
ErrorHandler: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Uses the inverse chosen by the Leontief option. importindex always runs because leontief2
	''' needs impindex.
	''' </summary>
	Private Sub cmdDispersion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDispersion.Click
	On Error GoTo ErrorHandler
		
		Dim index1, index2 As Integer
		Dim ret As Integer
		
		ret = check()
		If ret = 0 Then Exit Sub
		
		ret = setpage(1)
		If ret = 0 Then Exit Sub
		
		ret = setdata()
		If ret = 0 Then Exit Sub
		
		ret = checktotal()
		If ret = 0 Then Exit Sub
		
		ret = setdataplus()
		If ret = 0 Then Exit Sub
		
		ret = inputmatrix()
		If ret = 0 Then Exit Sub
		
		ret = importindex()
		If ret = 0 Then Exit Sub
		
		If optLeontief1.Checked Then
			ret = leontief1()
		Else
			ret = leontief2()
		End If
		If ret = 0 Then Exit Sub
		
		Dim tdata1(), tdata2() As Double
		Dim tdata3 As Double
		
		ReDim tdata1(gindustry - 1)
		ReDim tdata2(gindustry - 1)
		tdata3 = 0
		
		For index1 = 0 To gindustry - 1
			tdata1(index1) = 0
			tdata2(index1) = 0
		Next 
		
		' tdata1 collects the column sums of leon, tdata2 the row sums, and tdata3 the grand
		' total.
		For index2 = 0 To gindustry - 1
			For index1 = 0 To gindustry - 1
				tdata1(index1) = tdata1(index1) + leon(index2, index1)
				tdata2(index2) = tdata2(index2) + leon(index2, index1)
				tdata3 = tdata3 + leon(index2, index1)
			Next 
		Next 
		
		g_resgridrow = gindustry
		g_resgridcol = 2
		
		ReDim g_resgriddata(gindustry, 2)
		
		' Each sum is divided by the average sum, tdata3 / gindustry, so 1 marks an average
		' industry. Example: leon rows (1.2, 0.3) and (0.1, 1.1) give column sums 1.3 and 1.4 out
		' of 2.7, so influence is 0.963 and 1.037. Row sums 1.5 and 1.2 give sensitivity 1.111 and
		' 0.889.
		For index1 = 0 To gindustry - 1
			g_resgriddata(index1 + 1, 1) = gindustry * tdata1(index1) / tdata3
			g_resgriddata(index1 + 1, 2) = gindustry * tdata2(index1) / tdata3
		Next 
		
		For index1 = 0 To gindustry - 1
			g_resgriddata(index1 + 1, 0) = varname(index1)
		Next 
		
		g_resgriddata(0, 1) = "影響力係数"
		g_resgriddata(0, 2) = "感応度係数"
		g_resgridcaption = "影響力・感応度係数"
		
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub
		
ErrorHandler: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Multiplies leon by the domestic and export demand columns to get the output each demand
	''' column induces, storing it in induction with an extra row and column for totals. leon must
	''' already be set, and impindex too when optLeontief2 is checked.
	''' </summary>
	Private Function induce() As Integer
	'誘発額計算
		On Error GoTo errhandler
		Dim index1, index2 As Integer
		Dim index4 As Integer
		
		ReDim induction(gindustry, gdemand)
		
		Dim tdata(,) As Double
		ReDim tdata(gindustry, gdemand)
		
		' With the import-adjusted inverse, domestic demand is reduced by its row's import ratio,
		' while exports keep their full value.
		If optLeontief2.Checked Then
			For index1 = 0 To gindustry - 1
				For index2 = 0 To gdomdemand - 1
					tdata(index1, index2) = (1 - impindex(index1)) * xdemand(index1, index2)
				Next 
				For index2 = gdomdemand To gdemand - 1
					tdata(index1, index2) = xdemand(index1, index2)
				Next 
			Next 
		Else
			For index1 = 0 To gindustry - 1
				For index2 = 0 To gdemand - 1
					tdata(index1, index2) = xdemand(index1, index2)
				Next 
			Next 
		End If
		
		For index1 = 0 To gindustry
			For index2 = 0 To gdemand
				induction(index1, index2) = 0
			Next 
		Next 
		
		For index1 = 0 To gindustry - 1
			For index2 = 0 To gdemand - 1
				For index4 = 0 To gindustry - 1
					induction(index1, index2) = induction(index1, index2) + leon(index1, index4) * tdata(index4, index2)
				Next 
			Next 
		Next 
		
		' The last column gets row totals, the last row gets column totals, and the corner gets
		' the grand total. The zeroing loop above covers these extra cells.
		For index1 = 0 To gindustry - 1
			For index2 = 0 To gdemand - 1
				induction(index1, gdemand) = induction(index1, gdemand) + induction(index1, index2)
				induction(gindustry, index2) = induction(gindustry, index2) + induction(index1, index2)
				induction(gindustry, gdemand) = induction(gindustry, gdemand) + induction(index1, index2)
			Next 
		Next 
		
		induce = -1
		Exit Function
errhandler: 
		MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
		induce = 0
	End Function
End Class
