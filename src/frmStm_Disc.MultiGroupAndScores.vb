' Runs discriminant analysis on the data selected elsewhere in the program and shows the results
' in a grid window. Each of the three analysis handlers follows the same steps. It checks the
' selected variable count and the data layout option, then builds grouped data with
' stat_makegdata. It then sets discmethod and calls set_covar and then set_disc, which fill shared
' arrays such as bval, discval, zval and judge. Finally it writes text into the shared
' g_resgriddata table and opens a fresh frmResultGrid. Everything passes through module-level
' variables, so that call order must be kept. The remaining handlers open related forms, place the
' form when it loads, and clear its global reference when it closes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class frmStm_Disc
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds the multi-group discriminant table. It holds the function coefficients and
	''' standardized coefficients for each group, partial lambdas, Wilks lambda, the Mahalanobis
	''' distance matrix, the hit rate, misclassification probabilities, and predicted-versus-actual
	''' counts and probabilities. Any runtime error jumps to L1 and shows whatever g_message holds
	''' at that moment.
	''' </summary>
	Private Sub cmdDisc3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDisc3.Click
		Dim f As Integer
		On Error GoTo L1
		
		' Default message, shown if a runtime error or a failed helper call reaches L1 before a
		' more specific message is set.
		g_message = "処理できません。"
		' The option decides the flag passed to stat_makegdata. If neither option is checked, f
		' stays 0. In the second layout the group count is read from txtGroup, and the selected
		' variables must split evenly into groups. For example, 6 variables with 3 groups passes
		' (6 Mod 3 = 0), but 7 with 3 fails.
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			f = 0
		ElseIf optData2.Checked = True Then 
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			gs_category = Val(txtGroup.Text)
			If gs_pvarnumber Mod gs_category <> 0 Then
				g_message = "変数の数のエラーです。"
				GoTo L1
			End If
			f = 1
		End If
		
		Dim retvalue As Integer
		' A return of 1 aborts and shows the current g_message.
		retvalue = stat_makegdata(f)
		If retvalue = 1 Then
			GoTo L1
		End If
		
		Dim i, j, k As Integer
		' When there are fewer than two groups, only the message is set. The Else block ends with
		' Exit Sub, so this branch falls through to L1 and shows it.
		If gs_category < 2 Then
			g_message = "群の数が違います。"
		Else
			org_varnumber = gs_pvarnumber
			discmethod = 2
			retvalue = set_covar()
			If retvalue = 1 Then
				GoTo L1
			End If
			retvalue = set_disc()
			If retvalue = 1 Then
				GoTo L1
			End If
			
			
			' Layout: rows 1..v hold variables, v+1 the constant and v+2 Wilks lambda. Row v+4 is
			' the distance header, followed by c distance rows. Rows v+c+5 to v+c+7 hold the hit
			' rate and error rates, row v+c+8 is the count header, and c count rows follow. The
			' last row is v+2c+8; with v=3 and c=2 that is row 15, which matches this bound.
			g_resgridrow = gs_varnumber + 2 * gs_category + 7 + 1
			' Column 0 holds labels, columns 1..c the raw coefficients, c+1..2c the standardized
			' coefficients, 2c+1 the partial lambda and 2c+2 its probability.
			g_resgridcol = 2 * gs_category + 2
			
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			
			For i = 1 To gs_varnumber
				g_resgriddata(i, 0) = gs_varname(i - 1)
			Next i
			g_resgriddata(gs_varnumber + 1, 0) = "定数項"
			g_resgriddata(gs_varnumber + 2, 0) = "群間の分離"
			g_resgriddata(gs_varnumber + 2, 1) = "Wilksλ"
			g_resgriddata(gs_varnumber + 2, 2) = Format(wlambda, "0.000")
			g_resgriddata(gs_varnumber + 2, 3) = "確率値"
			g_resgriddata(gs_varnumber + 2, 4) = Format(lprob, "0.0000")
			
			For j = 0 To gs_category - 1
				
				g_resgriddata(0, j + 1) = " " & gs_catname1(j) & "群判別関数"
				For i = 0 To gs_varnumber - 1
					g_resgriddata(i + 1, j + 1) = Format(bval(j, i + 1))
				Next i
				' The constant row is the function's intercept minus that group's discval.
				g_resgriddata(gs_varnumber + 1, j + 1) = Format(bval(j, 0) - discval(j))
				
			Next j
			
			For j = 0 To gs_category - 1
				
				g_resgriddata(0, gs_category + j + 1) = " " & gs_catname1(j) & "群標準化係数"
				For i = 0 To gs_varnumber - 1
					g_resgriddata(i + 1, gs_category + j + 1) = Format(bsval(j, i + 1))
				Next i
				g_resgriddata(gs_varnumber + 1, gs_category + j + 1) = Format(bsval(j, 0) - discval(j))
				
			Next j
			
			g_resgriddata(0, 2 * gs_category + 1) = "偏λ"
			For i = 0 To gs_varnumber - 1
				g_resgriddata(i + 1, 2 * gs_category + 1) = Format(plambda(i))
			Next i
			g_resgriddata(0, 2 * gs_category + 2) = "確率値"
			For i = 0 To gs_varnumber - 1
				g_resgriddata(i + 1, 2 * gs_category + 2) = Format(pprob(i))
			Next i
			
			'判別結果
			g_resgriddata(gs_varnumber + 4, 0) = "マハラノビスの距離"
			For k = 1 To gs_category
				g_resgriddata(gs_varnumber + 4, k) = gs_catname1(k - 1) & "群"
				g_resgriddata(gs_varnumber + 4 + k, 0) = "  " & gs_catname1(k - 1) & "群"
			Next k
			
			For i = 1 To gs_category
				For j = 1 To gs_category
					g_resgriddata(gs_varnumber + 4 + i, j) = Format(dist(i - 1, j - 1), "0.000")
				Next j
			Next i
			
			g_resgriddata(gs_varnumber + gs_category + 5, 0) = "正解率"
			g_resgriddata(gs_varnumber + gs_category + 5, 1) = Format(arate, "0.000")
			g_resgriddata(gs_varnumber + gs_category + 6, 0) = "誤判別確率"
			g_resgriddata(gs_varnumber + gs_category + 7, 0) = "　実測から"
			For k = 1 To gs_category
				g_resgriddata(gs_varnumber + gs_category + 6, k) = gs_catname1(k - 1) & "群を他群と"
				g_resgriddata(gs_varnumber + gs_category + 7, k) = Format(errprob1(k - 1), "0.000")
			Next k
			g_resgriddata(gs_varnumber + gs_category + 8, 0) = "判別数・確率）"
			For k = 1 To gs_category
				g_resgriddata(gs_varnumber + gs_category + 8, k) = gs_catname1(k - 1) & "群予測"
			Next k
			
			
			For i = 1 To gs_category
				g_resgriddata(gs_varnumber + gs_category + 8 + i, 0) = gs_catname1(i - 1) & "群実測"
				For j = 1 To gs_category
					g_resgriddata(gs_varnumber + gs_category + 8 + i, j) = Format(discnumb(i - 1, j - 1))
				Next j
			Next i
			
			' Probabilities reuse the header row and sit to the right of the counts, in columns
			' c+1..2c.
			For k = 1 To gs_category
				g_resgriddata(gs_varnumber + gs_category + 8, gs_category + k) = gs_catname1(k - 1) & "群予測"
			Next k
			For i = 1 To gs_category
				For j = 1 To gs_category
					g_resgriddata(gs_varnumber + gs_category + 8 + i, gs_category + j) = Format(discprob(i - 1, j - 1), "0.000")
				Next j
			Next i
			
			g_resgridautodecimal = False
			g_resgridcaption = "判別分析"
			
			' Any previous result window is disposed first, so the global always refers to a
			' single window.
			If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
			g_frmResultGrid = New frmResultGrid
			' The coefficient block (rows 1 to gs_varnumber+1, columns 1 to g_resgridcol-1) gets
			' "0.000", and the last, probability, column gets "0.0000".
			g_frmResultGrid.set_format(1, 1, gs_varnumber + 1, g_resgridcol - 1, "0.000")
			g_frmResultGrid.set_format(1, g_resgridcol, gs_varnumber + 1, g_resgridcol, "0.0000")
			
			Exit Sub
		End If
		
L1: 
		MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Opens a new frmSt_QBase, disposing any earlier one, and copies this form's data layout
	''' choice onto it.
	''' </summary>
	Private Sub cmdNorm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNorm.Click
		If Not IsNothing(g_frmSt_QBase) Then
			g_frmSt_QBase.Dispose()
		End If
		g_frmSt_QBase = New frmSt_QBase
		
		If optData1.Checked = True Then 
			g_frmSt_QBase.optData1.Checked = True
		ElseIf optData2.Checked = True Then 
			g_frmSt_QBase.optData2.Checked = True
		End If
		
	End Sub
	
	''' <summary>
	''' Two-group discriminant scores per record. Unlike the multi-group handlers, it requires
	''' exactly two groups and uses discmethod 1. stat_setestdata supplies extra rows in gs_estdata,
	''' which are scored after the grid rows.
	''' </summary>
	Private Sub cmdScore1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScore1.Click
		Dim f As Integer
		On Error GoTo L1
		
		g_message = "処理できません。(cmdScore1_Click)"
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			f = 0
		ElseIf optData2.Checked = True Then 
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			gs_category = Val(txtGroup.Text)
			If gs_pvarnumber Mod gs_category <> 0 Then
				g_message = "変数の数のエラーです。"
				GoTo L1
			End If
			f = 1
		End If
		
		Dim retvalue As Integer
		retvalue = stat_makegdata(f)
		If retvalue = 1 Then
			GoTo L1
		End If
		
		Dim i, j, k, n As Integer
		If gs_category <> 2 Then
			g_message = "群の数が違います。"
		Else
			
			retvalue = stat_setestdata()
			If retvalue = 1 Then
				GoTo L1
			End If
			
			org_varnumber = gs_pvarnumber
			discmethod = 1
			retvalue = set_covar()
			If retvalue = 1 Then
				GoTo L1
			End If
			retvalue = set_disc()
			If retvalue = 1 Then
				GoTo L1
			End If
			
			Dim mk As Integer
			If optData1.Checked = True Then
				' In the grid layout, the last gs_estnumber grid rows are scored from gs_estdata.
				' For example, 20 rows with gs_estnumber 3 gives k=17. Rows 0..16 come from the
				' grid, and indices 17..19 come from the estimation data. The other layout counts
				' all group records and drops estimation rows.
				k = g_rownumber(g_currentpage) - gs_estnumber
			Else
				k = 0
				For j = 0 To gs_category - 1
					k = k + gs_recnumber(j)
				Next j
				gs_estnumber = 0
			End If
			
			ReDim eval(gs_category - 1, k + gs_estnumber - 1)
			
			If optData1.Checked = True Then
				
				mk = 0
				
				For j = 0 To gs_category - 1
					
					For i = 0 To k - 1
						If g_varselect(i) = 1 Then
							' Linear score: the intercept minus discval(j), plus the sum of
							' bval(j,n) times variable n. Grid row i+1 holds record i, and
							' gs_vardata maps each variable to its grid column.
							eval(j, i) = bval(j, 0) - discval(j)
							For n = 1 To gs_varnumber
								eval(j, i) = eval(j, i) + bval(j, n) * g_grid(g_currentpage, i + 1, gs_vardata(n))
							Next n
							mk = mk + 1
						Else
							' Rows that are not selected get this sentinel so the output step can
							' blank them.
							eval(j, i) = -9.99999999E+99
						End If
					Next i
					
					For i = 0 To gs_estnumber - 1
						eval(j, k + i) = bval(j, 0) - discval(j)
						For n = 1 To gs_varnumber
							eval(j, k + i) = eval(j, k + i) + bval(j, n) * Val(gs_estdata(i, n))
						Next n
					Next i
				Next j
				
			Else
				' In this layout the grid output below takes scores from zval and judge, as filled
				' by set_disc.
				MsgBox("欠損値を除去したデータで表示します。")
				For j = 0 To gs_category - 1
					For i = 0 To gs_recnumber(j) - 1
						eval(j, i) = bval(j, 0) - discval(j)
						For n = 1 To gs_varnumber
							eval(j, i) = eval(j, i) + bval(j, n) * Val(gs_data3(j, i, n - 1))
						Next n
					Next i
				Next j
			End If
			
			Dim cutoff As Double
			Dim jud() As Integer
			ReDim jud(k + gs_estnumber - 1)
			' Each record is assigned the group whose function value is largest, and ties keep the
			' lower index. For example, values 1.2 and 0.8 give group 0.
			For i = 0 To k + gs_estnumber - 1
				cutoff = eval(0, i)
				jud(i) = 0
				For j = 1 To gs_category - 1
					If cutoff < eval(j, i) Then
						cutoff = eval(j, i)
						jud(i) = j
					End If
				Next j
			Next i
			
			g_resgridrow = k + gs_estnumber
			g_resgridcol = 3
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			
			g_resgriddata(0, 1) = "所属群"
			g_resgriddata(0, 2) = "判別得点"
			g_resgriddata(0, 3) = "判別群"
			
			Dim mk1 As Integer
			If optData1.Checked = True Then
				mk1 = g_rownumber(g_currentpage) - 1
				For i = 0 To mk1
					g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
					' Rows are shown if selected, or if they fall in the estimation range at index
					' k and above.
					If g_varselect(i) = 1 Or i >= k Then
						g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
						If eval(0, i) = -9.99999999E+99 Or eval(1, i) = -9.99999999E+99 Then
							g_resgriddata(i + 1, 2) = ""
							g_resgriddata(i + 1, 3) = ""
						Else
							' The score is the difference between the two group functions, so a
							' positive score means group 0 had the larger value.
							g_resgriddata(i + 1, 2) = Format(eval(0, i) - eval(1, i))
							g_resgriddata(i + 1, 3) = gs_catname1(jud(i))
						End If
					Else
						g_resgriddata(i + 1, 1) = ""
						g_resgriddata(i + 1, 2) = ""
						g_resgriddata(i + 1, 3) = ""
						
					End If
				Next i
			Else
				mk1 = 0
				For j = 0 To gs_category - 1
					For i = 0 To gs_recnumber(j) - 1
						g_resgriddata(mk1 + 1, 0) = gs_recname2(j, i)
						g_resgriddata(mk1 + 1, 1) = gs_catname1(j)
						' Same two-group difference, taken from zval with each group's discval
						' removed.
						g_resgriddata(mk1 + 1, 2) = Format(zval(j, i, 0) - discval(0) - (zval(j, i, 1) - discval(1)))
						g_resgriddata(mk1 + 1, 3) = gs_catname1(judge(j, i))
						mk1 = mk1 + 1
						
					Next i
				Next j
				
			End If
			
			g_resgridautodecimal = False
			g_resgridcaption = "判別得点"
			
			If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
			g_frmResultGrid = New frmResultGrid
			' Only column 2, the score, gets a fixed three-decimal format.
			g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.000")
			
			Exit Sub
		End If
		
L1: 
		MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Multi-group version of the score listing. It shows every group's function value per record
	''' plus the assigned group, using the same row selection and estimation-row rules as the
	''' two-group handler.
	''' </summary>
	Private Sub cmdScore3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScore3.Click
		Dim f As Integer
		On Error GoTo L1
		
		g_message = "処理できません。"
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			f = 0
		ElseIf optData2.Checked = True Then 
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			gs_category = Val(txtGroup.Text)
			If gs_pvarnumber Mod gs_category <> 0 Then
				g_message = "変数の数のエラーです。"
				GoTo L1
			End If
			f = 1
		End If
		
		Dim retvalue As Integer
		retvalue = stat_makegdata(f)
		If retvalue = 1 Then
			GoTo L1
		End If
		
		Dim i, j, k, n As Integer
		If gs_category < 2 Then
			g_message = "群の数が違います。"
		Else
			
			retvalue = stat_setestdata()
			If retvalue = 1 Then
				GoTo L1
			End If
			
			org_varnumber = gs_pvarnumber
			discmethod = 2
			retvalue = set_covar()
			If retvalue = 1 Then
				GoTo L1
			End If
			retvalue = set_disc()
			If retvalue = 1 Then
				GoTo L1
			End If
			
			Dim mk As Integer
			If optData1.Checked = True Then
				k = g_rownumber(g_currentpage) - gs_estnumber
			Else
				k = 0
				For j = 0 To gs_category - 1
					k = k + gs_recnumber(j)
				Next j
				gs_estnumber = 0
			End If
			
			ReDim eval(gs_category - 1, k + gs_estnumber - 1)
			
			If optData1.Checked = True Then
				
				mk = 0
				
				For j = 0 To gs_category - 1
					
					For i = 0 To k - 1
						If g_varselect(i) = 1 Then
							eval(j, i) = bval(j, 0) - discval(j)
							For n = 1 To gs_varnumber
								eval(j, i) = eval(j, i) + bval(j, n) * g_grid(g_currentpage, i + 1, gs_vardata(n))
							Next n
							mk = mk + 1
						Else
							eval(j, i) = -9.99999999E+99
						End If
					Next i
					
					For i = 0 To gs_estnumber - 1
						eval(j, k + i) = bval(j, 0) - discval(j)
						For n = 1 To gs_varnumber
							eval(j, k + i) = eval(j, k + i) + bval(j, n) * Val(gs_estdata(i, n))
						Next n
					Next i
				Next j
				
			Else
				MsgBox("欠損値を除去したデータで表示します。")
				For j = 0 To gs_category - 1
					For i = 0 To gs_recnumber(j) - 1
						eval(j, i) = bval(j, 0) - discval(j)
						For n = 1 To gs_varnumber
							eval(j, i) = eval(j, i) + bval(j, n) * Val(gs_data3(j, i, n - 1))
						Next n
					Next i
				Next j
			End If
			
			Dim cutoff As Double
			Dim jud() As Integer
			ReDim jud(k + gs_estnumber - 1)
			For i = 0 To k + gs_estnumber - 1
				cutoff = eval(0, i)
				jud(i) = 0
				For j = 1 To gs_category - 1
					If cutoff < eval(j, i) Then
						cutoff = eval(j, i)
						jud(i) = j
					End If
				Next j
			Next i
			
			g_resgridrow = k + gs_estnumber
			' Column 1 holds the actual group, columns 2..c+1 the function values and column c+2
			' the assigned group.
			g_resgridcol = gs_category + 2
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			
			g_resgriddata(0, 1) = "所属群"
			For j = 0 To gs_category - 1
				g_resgriddata(0, j + 2) = gs_catname1(j) & "群"
			Next j
			g_resgriddata(0, gs_category + 2) = "判別群"
			
			Dim mk1 As Integer
			If optData1.Checked = True Then
				mk1 = g_rownumber(g_currentpage) - 1
				For i = 0 To mk1
					g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
					If g_varselect(i) = 1 Or i >= k Then
						g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
						For j = 0 To gs_category - 1
							g_resgriddata(i + 1, j + 2) = Format(eval(j, i))
						Next j
						g_resgriddata(i + 1, gs_category + 2) = gs_catname1(jud(i))
					Else
						g_resgriddata(i + 1, 1) = ""
						For j = 0 To gs_category - 1
							g_resgriddata(i + 1, j + 2) = ""
						Next j
						g_resgriddata(i + 1, gs_category + 2) = ""
						
					End If
				Next i
			Else
				mk1 = 0
				For j = 0 To gs_category - 1
					For i = 0 To gs_recnumber(j) - 1
						g_resgriddata(mk1 + 1, 0) = gs_recname2(j, i)
						g_resgriddata(mk1 + 1, 1) = gs_catname1(j)
						' k is reused here as the group loop variable, so it no longer holds the
						' record count after this block.
						For k = 0 To gs_category - 1
							g_resgriddata(mk1 + 1, k + 2) = Format(zval(j, i, k) - discval(k))
						Next k
						g_resgriddata(mk1 + 1, gs_category + 2) = gs_catname1(judge(j, i))
						mk1 = mk1 + 1
						
					Next i
				Next j
				
			End If
			
			g_resgridautodecimal = False
			g_resgridcaption = "判別得点：既存データの判別"
			
			If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
			g_frmResultGrid = New frmResultGrid
			' All function-value columns, 2 through gs_category+1, get three decimals.
			g_frmResultGrid.set_format(1, 2, g_resgridrow, gs_category + 1, "0.000")
			
			Exit Sub
		End If
		
L1: 
		MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Opens a new settings form and stores it in the global reference.
	''' </summary>
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub
	
	''' <summary>
	''' Places the form 25 pixels from the top and from the right edge of the MDI parent. It also
	''' resets gs_missing and discmethod to 0 each time the form loads.
	''' </summary>
	Private Sub frmStm_Disc_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		gs_missing = 0
		discmethod = 0
		
	End Sub

    ''' <summary>
    ''' Clicks on the form or its frames move keyboard focus to the form.
    ''' </summary>
    Private Sub frmStm_Disc_Click(sender As Object, e As EventArgs) Handles Me.Click
        Me.Focus()
    End Sub

    Private Sub Frame1_Click(sender As Object, e As EventArgs) Handles Frame1.Click
        Me.Focus()
    End Sub

    Private Sub Frame2_Click(sender As Object, e As EventArgs) Handles Frame2.Click
        Me.Focus()
    End Sub

    Private Sub Frame3_Click(sender As Object, e As EventArgs) Handles Frame3.Click
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Clears the global reference, so code testing g_frmStm_Disc for Nothing treats the form as
    ''' gone.
    ''' </summary>
    Private Sub frmStm_Disc_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        g_frmStm_Disc = Nothing
    End Sub
End Class
