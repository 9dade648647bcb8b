' Builds the matrices of a simultaneous-equation model in two parallel forms: string matrices (b,
' ee, beeb, ainv, aeea) combined through multimatstr, and numeric matrices (bx, eex, beebx, ainvx,
' aeeax) filled from a parameter vector vp. Steps share form-level fields, and each one reads what
' an earlier step left. prep_semcalc and prep_semcalcx call the steps in dependency order, and the
' numeric chain ends by returning a least-squares or likelihood fitness value. Button handlers
' rerun part of the string chain and show one result matrix in a newly created result-grid form.
' Most builders return 0 on success and 1 on failure, and several leave a message in g_message.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmSEM
	Inherits System.Windows.Forms.Form
	
	'    ******************************************
	'    *                                        *
	'    *          Simulatanious Equation        *
	'    *                                        *
	'    ******************************************
	
	'@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
	' Data
	
	' Order condition -- Explained variable
	
	' Order condition -- Structual variable
	
	' Order condition -- Observed variable
	
	' Structual Parameters
	
	' Definition
	'--- Matrix
	'--- Matrix(for numerical)
	'--- det
	'--- Equations
	'@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
	'Fittness(LS,ML)
	
	
	Private Function set_eematx(ByRef vp() As Double) As Integer
		
		On Error GoTo Err_Renamed
		Dim i, j, k, l As Integer
		Dim cola() As Integer
		' cola(i) will hold the zero-based data column of output variable i. It stays 0 when no
		' header matches, so an unmatched name reads the first data column.
		ReDim cola(outvarno - 1)
		
		' l is the zero-based data page chosen in txtDataPage. On that page, row 0 holds variable
		' names at column k+1 for header k, and values start at row 1.
		l = VB.Val(txtDataPage.Text) - 1
		
		' eex is reallocated on every call, so any entry not assigned below stays 0.
		ReDim eex(outvarno - 1, outvarno - 1)
		
		'------- data from matrix(Original Data)
		If rdbData2.Checked = True Then
			
			For i = 0 To outvarno - 1
				
				For k = 0 To g_colnumber(VB.Val(txtDataPage.Text) - 1) - 1
					
					' If a name appears in several header columns, the last match wins.
					If g_grid(l, 0, k + 1) = outvarname(i) Then
						cola(i) = k
					End If
				Next 
			Next 
			
			For i = 0 To outvarno - 1
				
				For j = 0 To outvarno - 1
					
					' When both variables are checked, an off-diagonal entry comes from the model
					' grid if it holds a parameter name or a number entered symmetrically. It is 0
					' when both cells are blank. Otherwise, and for every diagonal entry, it is
					' estimated from the raw data.
					If (outvarcheck(i) = 1) And (outvarcheck(j) = 1) Then
						' s1 must equal s2, so a parameter or number is used only when it is
						' entered identically in both triangles of griddata.
						Dim s1 As String = griddata(outvar(i) + 1, outvar(j) + 1)
						Dim s2 As String = griddata(outvar(j) + 1, outvar(i) + 1)
						If i <> j And s1 <> "" And s1 = s2 And VB.IsNumeric(s1) = False Then
							For k = 0 To paramno - 1
								' Parameter names match case-insensitively and the first match
								' supplies vp(k). An unknown name leaves eex(i, j) at 0.
								If VB.UCase(paramname(k)) = VB.UCase(s1) Then
									eex(i, j) = vp(k)
									Exit For
								End If
							Next 
						ElseIf i <> j And s1 <> "" And s1 = s2 And VB.IsNumeric(s1) Then 
							eex(i, j) = VB.Val(s1)
						ElseIf i <> j And s1 = "" And s2 = "" Then 
							eex(i, j) = 0
						Else
							Dim sumx, sumy, sumxs, sumys, sumxy As Double
							sumx = 0
							sumy = 0
							sumxs = 0
							sumys = 0
							sumxy = 0
							Dim n1 As Integer = 0
							Dim s3, s4 As String
							Dim xx, yy, varx, vary, cov, corr As Double
							' Pairwise deletion: a row counts only when both cells are non-blank,
							' so n1 can differ from one pair to another.
							For k = 0 To g_rownumber(l) - 1
								s3 = g_grid(l, k + 1, cola(i) + 1)
								s4 = g_grid(l, k + 1, cola(j) + 1)
								
								If s3 <> "" And s4 <> "" Then
									xx = VB.Val(s3)
									yy = VB.Val(s4)
									sumx = sumx + xx
									sumy = sumy + yy
									sumxs = sumxs + xx ^ 2
									sumys = sumys + yy ^ 2
									sumxy = sumxy + xx * yy
									n1 = n1 + 1
								End If
							Next 
							Dim sumxave, sumyave As Double
							sumxave = sumx / n1
							sumyave = sumy / n1
							' Moments divide by n1, not n1-1. Example x = 1,2,3 and y = 2,4,6: the
							' means are 2 and 4, varx = 14/3-4 = 0.667, vary = 56/3-16 = 2.667,
							' cov = 28/3-8 = 1.333, and corr = 1.333/1.333 = 1.
							varx = sumxs / n1 - sumxave ^ 2
							vary = sumys / n1 - sumyave ^ 2
							cov = sumxy / n1 - sumxave * sumyave
							corr = cov / (varx * vary) ^ 0.5
							' With chkStandard the entry is the correlation, so a diagonal becomes
							' 1. Otherwise it is the covariance, so a diagonal becomes the
							' variance.
							If chkStandard.Checked = True Then
								corr = cov / (varx * vary) ^ 0.5
							Else
								corr = cov
							End If
							eex(i, j) = corr
						End If
					Else
						' When either variable is unchecked, the diagonal is fixed at 1.
						' Off-diagonals take only a symmetric parameter or number, else 0, and no
						' data moments are used.
						If i = j Then
							eex(i, j) = 1
						Else
							Dim s1 As String = griddata(outvar(i) + 1, outvar(j) + 1)
							Dim s2 As String = griddata(outvar(j) + 1, outvar(i) + 1)
							If s1 <> "" And s1 = s2 And VB.IsNumeric(s1) = False Then
								For k = 0 To paramno - 1
									If VB.UCase(paramname(k)) = VB.UCase(s1) Then
										eex(i, j) = vp(k)
										Exit For
									End If
								Next 
							ElseIf s1 <> "" And s1 = s2 And VB.IsNumeric(s1) Then 
								eex(i, j) = VB.Val(s1)
							Else
								eex(i, j) = 0
							End If
						End If
					End If
					
				Next 
			Next 
		ElseIf rdbData3.Checked = True Then 
			' In this mode the data page holds a ready-made matrix. The same header lookup runs,
			' and cola also serves as the row index.
			For i = 0 To outvarno - 1
				For k = 0 To g_colnumber(VB.Val(txtDataPage.Text) - 1) - 1
					If g_grid(l, 0, k + 1) = outvarname(i) Then
						cola(i) = k
					End If
				Next 
			Next 
			
			For i = 0 To outvarno - 1
				
				For j = 0 To outvarno - 1
					
					If (outvarcheck(i) = 1) And (outvarcheck(j) = 1) Then
						Dim s1 As String = griddata(outvar(i) + 1, outvar(j) + 1)
						Dim s2 As String = griddata(outvar(j) + 1, outvar(i) + 1)
						If i <> j And s1 <> "" And s1 = s2 And VB.IsNumeric(s1) = False Then
							For k = 0 To paramno - 1
								If VB.UCase(paramname(k)) = VB.UCase(s1) Then
									eex(i, j) = vp(k)
									Exit For
								End If
							Next 
						ElseIf i <> j And s1 <> "" And s1 = s2 And VB.IsNumeric(s1) Then 
							eex(i, j) = VB.Val(s1)
						Else
							' The value is read from row cola(i)+1 and column cola(j)+1, so the
							' matrix rows must follow the same order as its header columns. The
							' string converts implicitly to Double under Option Strict Off.
							eex(i, j) = g_grid(l, cola(i) + 1, cola(j) + 1)
						End If
					Else
						If i = j Then
							eex(i, j) = 1
						Else
							Dim s1 As String = griddata(outvar(i) + 1, outvar(j) + 1)
							Dim s2 As String = griddata(outvar(j) + 1, outvar(i) + 1)
							If s1 <> "" And s1 = s2 And VB.IsNumeric(s1) = False Then
								For k = 0 To paramno - 1
									If VB.UCase(paramname(k)) = VB.UCase(s1) Then
										eex(i, j) = vp(k)
										Exit For
									End If
								Next 
							ElseIf s1 <> "" And s1 = s2 And VB.IsNumeric(s1) Then 
								eex(i, j) = VB.Val(s1)
							Else
								eex(i, j) = 0
							End If
						End If
					End If
				Next 
			Next 
		ElseIf rdbData1.Checked = True Then 
			' Without data the message reports that calculation is impossible, and 1 is returned.
			' If no data option is selected, 0 is returned with eex all zero.
			g_message = "データ利用なしでは計算できません。(set_eematx)"
			GoTo Err_Renamed
		End If
		Return 0
' Runtime errors, such as an index beyond a grid bound, also arrive here. Only the no-data path
' sets g_message before this point.
Err_Renamed: 
		Return 1
	End Function
	
	'--- beeb'
	Private Function set_beebmat() As Integer
		'
		' Settings of beeb'b' Matrix
		'
		On Error GoTo Err_Renamed
		Dim i, j, k As Integer
		Dim mat1(,) As String
		ReDim mat1(outvarno - 1, outvarno - 1)
		ReDim beeb(outvarno - 1, outvarno - 1)
		Dim b2(,) As String
		ReDim b2(outvarno - 1, outvarno - 1)
		
		' b2 is the transpose of b, so the two products below give b·ee·b' as strings in beeb.
		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				b2(i, j) = b(j, i)
			Next 
		Next 
		' A result of 1 from multimatstr is treated as failure. If this first product fails,
		' control falls through the empty Then to the error label.
		k = multimatstr(outvarno, b, ee, mat1)
		
		If k = 1 Then ' error
		Else
			k = multimatstr(outvarno, mat1, b2, beeb)
			
			If k = 1 Then ' error
				GoTo Err_Renamed
			End If
			Return 0
		End If
Err_Renamed: 
		g_message = "計算に問題があります。(set_beepmat)"
		Return 1
	End Function
	
	'--- beeb'
	Private Function set_beebmatx() As Integer
		'
		' Settings of beeb'b' Matrix(Numerical)
		'
		On Error GoTo Err_Renamed
		Dim i, j, k As Integer

		Dim s As Double
		Dim mat1(,) As Double
		ReDim mat1(outvarno - 1, outvarno - 1)
		ReDim beebx(outvarno - 1, outvarno - 1)
		Dim b2(,) As Double
		ReDim b2(outvarno - 1, outvarno - 1)
		
		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				b2(i, j) = bx(j, i)
			Next 
		Next 
		' This is the numeric twin of set_beebmat: mat1 = bx·eex, then beebx = mat1·bx'. It reads
		' eex, so set_eematx must run first, as it does in prep_semcalcx.
		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				s = 0
				For k = 0 To outvarno - 1
					s = s + bx(i, k) * eex(k, j)
				Next
				mat1(i, j) = s
			Next
		Next
		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				s = 0
				For k = 0 To outvarno - 1
					s = s + mat1(i, k) * b2(k, j)
				Next
				beebx(i, j) = s
			Next
		Next

		Return 0
Err_Renamed: 
		g_message = "計算に問題があります。(set_beebmatx)"
		Return 1
	End Function
	Private Sub cmdStrEquation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStrEquation.Click
		On Error GoTo Err_Renamed
		g_message = "計算に問題があります。(cmdStrEquation)"
		Dim i, j As Integer
		Dim kekka As Integer
		kekka = set_vardata() : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_amat() : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_bmat() : If kekka = 1 Then GoTo Err_Renamed

		' The grid has stvarno rows and inclusive column bounds. Example stvarno = 3: the name is
		' in column 1, "=" in 2, the a row in 3-5, a name in 6, "+" in 7, the b entries in 8-10
		' and outvarname in 11. outvarname is read at indices 0 to stvarno-1.
		Dim nrow, ncol As Integer
		nrow = stvarno
		ncol = stvarno
		g_resgridrow = nrow
		g_resgridcol = 2 * ncol + 5
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To ncol - 1
			g_resgriddata(0, i + 3) = stvarname(i)
		Next
		For i = 0 To ncol - 1
			g_resgriddata(0, ncol + i + 5) = outvarname(i)
		Next

		For i = 0 To nrow - 1
			g_resgriddata(i + 1, 1) = stvarname(i)
			' The "=" and "+" signs go on the middle row only. For 3 rows, Int(3/2) = 1 places
			' them on grid row 2.
			If i = Int(nrow / 2) Then
				g_resgriddata(i + 1, 2) = "="
			End If
			For j = 0 To ncol - 1
				g_resgriddata(i + 1, j + 3) = delsign(a(i, j))
			Next

			g_resgriddata(i + 1, ncol + 3) = stvarname(i)
			If i = Int(nrow / 2) Then
				g_resgriddata(i + 1, ncol + 4) = "+"
			End If
			For j = 0 To ncol - 1
				' b is read as b(j, i), so each displayed row is a column of b.
				g_resgriddata(i + 1, ncol + j + 5) = delsign(b(j, i))
			Next
			g_resgriddata(i + 1, 2 * ncol + 5) = outvarname(i)
		Next

		'### Gridの表示  ###
		g_resgridcaption = "構造方程式"
		' Any earlier result form is disposed before a new one is created, once the g_resgrid
		' fields are filled.
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		'Grid settings
		For i = 0 To 2 * ncol + 4
			g_frmResultGrid.grdData.Columns.Item(i).Width = 40
		Next

		g_frmResultGrid.set_grsize(0)
		Exit Sub
Err_Renamed:
		' Every failure shows whatever g_message holds at that moment. A builder that sets its own
		' message replaces the generic one set on entry.
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub frmSEM_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		' Clearing the global reference lets other code see that this form no longer exists.
		g_frmSEM = Nothing
	End Sub
	Private Sub frmSEM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'--- Form Location
		Me.Top = 0
		Me.Width = 320
		Me.Height = 295
		' Places the form at the right edge of the MDI parent with a 25-pixel margin.
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

		cmdMenu.Left = 202
		exmenu = 0
		set_defword()
		lblAnalyze.Text = ""
	End Sub
	Private Sub cmdRepzz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepzz.Click
		On Error GoTo Err_Renamed
		g_message = "計算に問題があります。(cmdRepzz)"
		Dim i, j, kekka As Integer
		kekka = set_vardata() : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_amat() : If kekka = 1 Then GoTo Err_Renamed
		' zz is built after a, so set_amat must succeed first. The grid is obsvarno square, with
		' names in row 0 and column 0.
		kekka = set_zzmat() : If kekka = 1 Then GoTo Err_Renamed

		g_resgridrow = obsvarno
		g_resgridcol = obsvarno
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To obsvarno - 1
			g_resgriddata(i + 1, 0) = obsvarname(i)
			g_resgriddata(0, i + 1) = obsvarname(i)
		Next
		For i = 0 To obsvarno - 1
			For j = 0 To obsvarno - 1
				g_resgriddata(i + 1, j + 1) = delsign(zz(i, j))
			Next
		Next

		'### Gridの表示 ###
		g_resgridcaption = "zz 行列"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		'Grid settings
		For i = 0 To obsvarno - 1
			g_frmResultGrid.grdData.Columns.Item(i).Width = 60
		Next
		g_frmResultGrid.set_grsize(0)
		Exit Sub
Err_Renamed:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	Private Sub cmdRepee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepee.Click
		On Error GoTo Err_Renamed
		g_message = "計算に問題があります。(cmdRepee)"
		Dim i, j, kekka As Integer
		kekka = set_vardata() : If kekka = 1 Then GoTo Err_Renamed
		' Only ee is displayed, so neither a nor b is built.
		kekka = set_eemat() : If kekka = 1 Then GoTo Err_Renamed

		g_resgridrow = outvarno
		g_resgridcol = outvarno
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To outvarno - 1
			g_resgriddata(0, i + 1) = outvarname(i)
			g_resgriddata(i + 1, 0) = outvarname(i)
		Next
		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				g_resgriddata(i + 1, j + 1) = delsign(ee(i, j))
			Next
		Next

		'### Gridの表示  ###
		g_resgridcaption = "ee 行列"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		'Grid settings
		For i = 0 To outvarno - 1
			g_frmResultGrid.grdData.Columns.Item(i).Width = 60
		Next
		g_frmResultGrid.set_grsize(0)
		Exit Sub
Err_Renamed:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	Private Function set_abeebamat() As Integer
		'
		' Settings of a^--1'beeb'(a^--1)'
		'
		On Error GoTo Err_Renamed
		Dim i, j, stat As Integer
		Dim mat1(,), b2(,) As String
		ReDim b2(outvarno - 1, outvarno - 1)
		ReDim mat1(outvarno - 1, outvarno - 1)
		ReDim aeea(outvarno - 1, outvarno - 1)

		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				' b2 is ainv transposed, which gives ainv·beeb·ainv' in aeea. Both beeb and ainv
				' must already exist.
				b2(i, j) = ainv(j, i)
			Next
		Next
		stat = multimatstr(outvarno, ainv, beeb, mat1)
		If stat = 1 Then ' error
		Else
			stat = multimatstr(outvarno, mat1, b2, aeea)
			If stat = 1 Then ' error
				GoTo Err_Renamed
			End If
			Return 0
		End If
Err_Renamed:
		' The error path sets the return value through the function name and falls off the end, so
		' the function returns 1.
		set_abeebamat = 1
		g_message = "計算に問題があります。(set_abeebamat)"
	End Function

	Private Function set_abeebamatx() As Integer
		'
		' Settings of a^--1'beeb'(a^--1)': Numerical
		'
		On Error GoTo Err_Renamed
		Dim i, j, k As Integer
		Dim b2(,) As Double
		ReDim b2(outvarno - 1, outvarno - 1)
		Dim mat1(,) As Double
		ReDim mat1(outvarno - 1, outvarno - 1)
		ReDim aeeax(outvarno - 1, outvarno - 1)
		Dim s As Double

		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				b2(i, j) = ainvx(j, i)
			Next
		Next
		' These are the same two products as in set_abeebamat, done on numbers: mat1 =
		' ainvx·beebx, then aeeax = mat1·ainvx'.
		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				s = 0
				For k = 0 To outvarno - 1
					s = s + ainvx(i, k) * beebx(k, j)
				Next
				mat1(i, j) = s
			Next
		Next
		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				s = 0
				For k = 0 To outvarno - 1
					s = s + mat1(i, k) * b2(k, j)
				Next
				aeeax(i, j) = s
			Next
		Next

		Return 0
Err_Renamed:
		set_abeebamatx = 1
		g_message = "計算に問題があります。(set_abeebamatx)"
	End Function
	Private Sub cmdRepabeeba_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepabeeba.Click
		On Error GoTo Err_Renamed
		g_message = "計算に問題があります。(cmdRepabeeba)"
		Dim i, j, kekka As Integer
		kekka = set_vardata() : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_amat() : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_aimat() : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_ainvmat() : If kekka = 1 Then GoTo Err_Renamed

		kekka = set_bmat() : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_eemat() : If kekka = 1 Then GoTo Err_Renamed
		' Order matters here: beeb needs b and ee, and aeea needs ainv and beeb.
		kekka = set_beebmat() : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_abeebamat() : If kekka = 1 Then GoTo Err_Renamed

		'### Gridの表示  ###
		g_resgridrow = outvarno
		g_resgridcol = outvarno + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To outvarno - 1
			For j = 0 To outvarno - 1
				g_resgriddata(i + 1, j + 1) = delsign(aeea(i, j))
			Next
		Next
		' An extra column headed "denominator" has a value on the last row only. It holds "1" when
		' detexp is "+1", otherwise detexp in parentheses squared.
		g_resgriddata(0, outvarno + 1) = "分母"
		If detexp = "+1" Then
			g_resgriddata(outvarno, outvarno + 1) = "1"
		Else
			g_resgriddata(outvarno, outvarno + 1) = "(" & delsign(detexp) & ")^2"
		End If

		g_resgridcaption = "(I-A)Bee'B'(I-A)' 行列"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		Exit Sub
Err_Renamed:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub


	''' <summary>
	''' Runs the whole string chain in dependency order and stops at the first builder that returns
	''' 1. rdbEst1 selects the least-squares expression; otherwise the likelihood expression is
	''' built.
	''' </summary>
	Private Function prep_semcalc() As Integer
		
		On Error GoTo Err_Renamed
		Dim kekka As Integer
		kekka = set_vardata : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_amat : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_aimat : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_ainvmat : If kekka = 1 Then GoTo Err_Renamed

		kekka = set_bmat : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_eemat : If kekka = 1 Then GoTo Err_Renamed
		
		kekka = set_beebmat : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_abeebamat : If kekka = 1 Then GoTo Err_Renamed
		
		kekka = set_zzmat : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_sigmat : If kekka = 1 Then GoTo Err_Renamed
		kekka = set_eqexp : If kekka = 1 Then GoTo Err_Renamed
		If rdbEst1.Checked = True Then
			kekka = set_minsqexp : If kekka = 1 Then GoTo Err_Renamed
		Else
			kekka = set_mlhexp : If kekka = 1 Then GoTo Err_Renamed

		End If
		Return 0
Err_Renamed: 
		Return 1
	End Function
	
	''' <summary>
	''' Evaluates the model at parameter vector vp and returns its fitness. The result is fmsx when
	''' estmodel is 0, fmlx when it is 1, -1 on any failure, and 0 for any other estmodel. When mode
	''' = 1, set_fitness also runs, and under least squares the likelihood value is computed too.
	''' </summary>
	Private Function prep_semcalcx(ByVal mode As Integer, ByRef vp() As Double) As Double
		
		On Error GoTo Err_Renamed
		Dim k As Integer
		k = set_amatx(vp) : If k = 1 Then GoTo Err_Renamed
		k = set_aimatx : If k = 1 Then GoTo Err_Renamed
		k = set_ainvmatx : If k = 1 Then GoTo Err_Renamed
		
		k = set_bmatx(vp) : If k = 1 Then GoTo Err_Renamed

		k = set_eematx(vp) : If k = 1 Then GoTo Err_Renamed
		
		k = set_beebmatx : If k = 1 Then GoTo Err_Renamed
		
		k = set_abeebamatx : If k = 1 Then GoTo Err_Renamed

		k = set_sigmatx : If k = 1 Then GoTo Err_Renamed
		
		k = set_eqexpx : If k = 1 Then GoTo Err_Renamed

		If estmodel = 0 Then
			k = set_minsqexpx : If k = 1 Then GoTo Err_Renamed
			If mode = 1 Then
				k = set_mlhexpx : If k = 1 Then GoTo Err_Renamed
				k = set_fitness : If k = 1 Then GoTo Err_Renamed
			End If
			' Values below -100 are floored, so -250 becomes -100. The stored fmsx or fmlx is
			' changed as well.
			If fmsx < -100 Then
				fmsx = -100
			End If
			Return fmsx
		ElseIf estmodel = 1 Then 
			k = set_mlhexpx : If k = 1 Then GoTo Err_Renamed
			If mode = 1 Then
				k = set_fitness : If k = 1 Then GoTo Err_Renamed
			End If
			If fmlx < -100 Then
				fmlx = -100
			End If
			Return fmlx
		End If
		Exit Function
		
Err_Renamed: 
		Return -1
	End Function
	
	''' <summary>
	''' For each term of st and each occurrence of sd in it, the term is repeated with that
	''' occurrence replaced by "1", and all copies are concatenated with their signs. Terms without
	''' sd add nothing, so st without sd gives "". Any runtime error gives "Error".
	''' </summary>
	Private Function difpol(ByVal st As String, ByVal sd As String) As String
		Dim strg, strw, stsw, stsx, stsz As String
		Dim j, jw As Integer
		
		On Error GoTo Err_Renamed
		difpol = ""
		' The trailing "+" makes the last term end at a separator, like every other term.
		strw = st & "+"
		strg = st & "+"
		
		strg = change_string(strg, "+", "@")
		strg = change_string(strg, "-", "@")
		
		' Starting the search at position 2 skips a leading sign, so "-x" is read as one term.
		j = InStr(2, strg, "@")
		While j > 0
			stsx = SLeft(strw, j - 1)
			strg = SRight(strg, Len(strg) - j + 1)
			strw = SRight(strw, Len(strw) - j + 1)
			' sd is matched as plain text, so it also matches inside longer names. A term
			' containing sd twice yields two copies, one per occurrence, as in the product rule.
			jw = InStr(1, stsx, sd)
			
			While jw > 0
				stsw = SLeft(stsx, jw - 1)
				stsz = SRight(stsx, Len(stsx) - jw - Len(sd) + 1)
				difpol = difpol & stsw & "1" & stsz
				' The next search starts just past this match, so the same occurrence is not
				' counted twice.
				jw = InStr(jw + Len(sd), stsx, sd)
			End While
			j = InStr(2, strg, "@")
		End While
		Exit Function
Err_Renamed: 
		difpol = "Error"
	End Function
	
	' Define Fittness
	Private Function set_minsqexp() As Integer
		On Error GoTo Err_Renamed
		Dim i As Integer
		Dim mat1 As String = ""
		' Joins every eqexp entry as "(e0)^2+(e1)^2+…". When numeq is 0, minfstr becomes "".
		For i = 0 To numeq - 1
			If i = 0 Then
				mat1 = "(" & delsign(eqexp(i)) & ")^2"
			Else
				mat1 = mat1 & "+" & "(" & delsign(eqexp(i)) & ")^2"
			End If
		Next 
		minfstr = mat1
		Return 0
Err_Renamed: 
		Return 1
	End Function
	
	Private Function set_minsqexpx() As Integer
		On Error GoTo Err_Renamed
		Dim i, j As Integer
		Dim min, sum As Double
		min = 0
		For i = 0 To obsvarno - 1
			' j starts at i, so only the upper triangle and the diagonal are summed, and each
			' symmetric pair counts once. For 2 variables the sum is e00² + e01² + e11².
			For j = i To obsvarno - 1
				sum = eqexpx(i, j) ^ 2
				min = min + sum
			Next 
		Next 
		' fmsx is left for prep_semcalcx to floor and return.
		fmsx = min
		Return 0
Err_Renamed: 
		Return 1
	End Function
End Class
