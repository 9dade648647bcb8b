' Runs a correspondence-style eigen analysis on the 0/1 data table and shows the results as grids
' or a scatter plot. Each result button runs the same chain: set_data loads and checks the data,
' set_total builds a table whose rows are the smaller dimension and sums it, and set_quant3 fills
' the eigenvalue, score and ratio arrays kept in the form's fields. The button then copies the
' needed arrays into the shared g_resgrid or g_resgraph globals and opens a new result form to
' read them. cmdAxis runs only the first two steps, enough to fill the axis lists that cmdScat
' later reads.
Option Compare Text
Option Strict Off
Option Explicit On

Public Class frmStm_Quant3_New

	''' <summary>
	''' rcat and ccat are the row and column counts of xdata after orientation, so rcat is always
	''' the smaller of the record and variable counts.
	''' </summary>
	Dim rcat As Integer 'カテゴリ数
	Dim ccat As Integer 'カテゴリ数
	''' <summary>
	''' lcat is set equal to rcat; dimensions 1 to lcat-1 are reported, and index 0 is left out of
	''' every output.
	''' </summary>
	Dim lcat As Integer 'カテゴリ数
	''' <summary>
	''' 0 means rows are records and columns are variables; 1 means the data were transposed so rows
	''' are variables.
	''' </summary>
	Dim selcat As Integer
	Dim xdata(,) As Integer
	Dim rtotal() As Integer
	Dim ctotal() As Integer
	Dim total As Integer
	Dim rname() As String
	Dim cname() As String
	''' <summary>
	''' ival(k) and column k of ivec are the eigenpairs of the rcat by rcat matrix built in
	''' set_quant3.
	''' </summary>
	Dim ival() As Double
	Dim ivec(,) As Double
	''' <summary>
	''' uvec holds row scores and vvec column scores; the w versions are the same scores times the
	''' square root of each eigenvalue.
	''' </summary>
	Dim uvec(,) As Double
	Dim vvec(,) As Double
	Dim uvecw(,) As Double
	Dim vvecw(,) As Double
	Dim upoint(,) As Double
	Dim vpoint(,) As Double
	''' <summary>
	''' cratio(i) and ctratio(i) describe dimension i+1, because index 0 is skipped.
	''' </summary>
	Dim cratio() As Double
	Dim ctratio() As Double

	Public Sub New()
		'ｺﾝｽﾄﾗｸﾀ
		MyBase.New()


		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		' Creating the form is enough to display it inside the analysis MDI window.
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub

	'Ｏ　解析選択画面で変数選択するための挙動
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub

	Private Sub frmStm_Quant3_New_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		' Clears the global reference so other code can tell that the form is closed.
		g_frmStm_Quant3_New = Nothing
	End Sub

	Private Sub frmStm_Quant3_New_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Top = 25
		' Places the form 25 pixels from the top and right edges of the MDI parent.
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
	End Sub

	''' <summary>
	''' Returns 0 when at least two variables are chosen, stat_makedata succeeds and every variable
	''' column contains at least one 1; otherwise sets g_message and returns 1.
	''' </summary>
	Private Function set_data() As Integer
		On Error GoTo ErrorHandler
		If gs_pvarnumber < 2 Then
			g_message = "変数を選んで下さい。"
			Return 1
		Else
			Dim a As Integer 'calc
			Dim sw As Integer 'calc
			Dim i, j As Integer
			a = stat_makedata(4)
			If a = 1 Then
				GoTo ErrorHandler
			Else
				' A column with no 1 would give a zero column total, and set_quant3 divides by
				' column totals.
				For j = 0 To gs_varnumber - 1
					sw = 0
					For i = 0 To gs_recnumber(0) - 1
						If gs_data(i, j) = 1 Then
							sw = 1
							Exit For
						End If
					Next i
					If sw = 0 Then
						g_message = Format(j + 1, "") & "列目のデータがすべて0になっています。変数選択から外して下さい。(set_data)"
						Return 1
					End If
				Next j
				Return 0
			End If
		End If
' Reached only through GoTo or a runtime error, because both branches above return first.
ErrorHandler:
		g_message = "データの設定に問題があります。(set_data)"
		Return 1
	End Function

	Private Function set_total() As Integer
		On Error GoTo ErrorHandler
		Dim i, j As Integer
		' Example: 10 records and 4 variables give selcat 1, rcat 4 and ccat 10, with xdata(i,j) =
		' gs_data(j,i), so the eigen problem is only 4 by 4.
		If gs_recnumber(0) > gs_varnumber Then
			selcat = 1
			rcat = gs_varnumber
			ccat = gs_recnumber(0)
		Else
			selcat = 0
			rcat = gs_recnumber(0)
			ccat = gs_varnumber
		End If
		lcat = rcat
		ReDim rtotal(rcat - 1)
		ReDim ctotal(ccat - 1)
		ReDim xdata(rcat - 1, ccat - 1)
		lcat = rcat
		For i = 0 To rcat - 1
			For j = 0 To ccat - 1
				If selcat = 0 Then
					xdata(i, j) = gs_data(i, j)
				Else
					xdata(i, j) = gs_data(j, i)
				End If
			Next j
		Next i
		For i = 0 To rcat - 1
			rtotal(i) = 0
		Next i
		For i = 0 To ccat - 1
			ctotal(i) = 0
		Next i
		total = 0
		For i = 0 To rcat - 1
			For j = 0 To ccat - 1
				rtotal(i) = rtotal(i) + xdata(i, j)
				ctotal(j) = ctotal(j) + xdata(i, j)
				total = total + xdata(i, j)
			Next j
		Next i
		Return 0
ErrorHandler:
		g_message = "分割表の合計に問題があります。(set_total)"
		Return 1
	End Function

	''' <summary>
	''' Builds f = A·X·B·Xᵀ·A, where A = diag(1/√rtotal) and B = diag(1/ctotal), finds its
	''' eigenpairs and derives the scores and contribution ratios; returns 0 on success and 1 on
	''' failure.
	''' </summary>
	Private Function set_quant3() As Integer
		On Error GoTo ErrorHandler
		Dim a(,) As Double
		Dim b(,) As Double
		Dim c(,) As Double
		Dim d(,) As Double
		Dim e(,) As Double
		Dim f(,) As Double
		Dim i, j, k As Integer
		Dim wsw As Integer

		'gs_data()を読み込んで固有値・固有ベクトルを算出する

		a = New Double(rcat - 1, rcat - 1) {}
		' Example: row totals 4 and 9 give diagonal entries 0.5 and 1/3.
		For i = 0 To rcat - 1
			For j = 0 To rcat - 1
				If i = j Then
					a(i, j) = 1 / Math.Sqrt(rtotal(i))
				Else
					a(i, j) = 0
				End If
			Next j
		Next i

		b = New Double(ccat - 1, ccat - 1) {}
		For i = 0 To ccat - 1
			For j = 0 To ccat - 1
				If i = j Then
					b(i, j) = 1 / ctotal(i)
				Else
					b(i, j) = 0
				End If
			Next j
		Next i

		' c = A·X, d = A·X·B, e = A·X·B·Xᵀ and f = e·A, each by plain triple loops.
		c = New Double(rcat - 1, ccat - 1) {}
		For i = 0 To rcat - 1
			For j = 0 To ccat - 1
				c(i, j) = 0
				For k = 0 To rcat - 1
					c(i, j) = c(i, j) + a(i, k) * xdata(k, j)
				Next k
			Next j
		Next i

		d = New Double(rcat - 1, ccat - 1) {}
		For i = 0 To rcat - 1
			For j = 0 To ccat - 1
				d(i, j) = 0
				For k = 0 To ccat - 1
					d(i, j) = d(i, j) + c(i, k) * b(k, j)
				Next k
			Next j
		Next i

		e = New Double(rcat - 1, rcat - 1) {}
		For i = 0 To rcat - 1
			For j = 0 To rcat - 1
				e(i, j) = 0
				For k = 0 To ccat - 1
					e(i, j) = e(i, j) + d(i, k) * xdata(j, k)
				Next k
			Next j
		Next i

		' f is symmetric and always has eigenvalue 1 with eigenvector √rtotal, a trivial solution
		' that carries no information about the data.
		f = New Double(rcat - 1, rcat - 1) {}
		For i = 0 To rcat - 1
			For j = 0 To rcat - 1
				f(i, j) = 0
				For k = 0 To rcat - 1
					f(i, j) = f(i, j) + e(i, k) * a(k, j)
				Next k
			Next j
		Next i

		ReDim ival(rcat - 1)
		ReDim ivec(rcat - 1, rcat - 1)
		' A return value of 0 is treated as failure of the eigen calculation.
		wsw = igen_vector2(f, rcat, ival, ivec)
		'固有値・固有ベクトル算出

		If wsw = 0 Then
			GoTo ErrorHandler
		End If

		'固有ベクトルをRescale

		ReDim uvec(rcat - 1, lcat - 1)
		' uvec(i,j) = √total · ivec(i,j) / √rtotal(i), which turns each normalised eigenvector
		' back into row scores.
		For j = 0 To lcat - 1
			For i = 0 To rcat - 1
				uvec(i, j) = Math.Sqrt(total) * a(i, i) * ivec(i, j)
			Next i
		Next j

		'individuals weight

		ReDim uvecw(ccat - 1, lcat - 1)
		For i = 0 To rcat - 1
			For j = 0 To lcat - 1
				' Scaling by √ival(j) is the same factor that the column scores below are divided
				' by, so the unweighted and weighted forms of rows and columns stay consistent.
				uvecw(i, j) = uvec(i, j) * Math.Sqrt(ival(j))
			Next j
		Next i

		'category weight

		ReDim vvec(ccat - 1, lcat - 1)
		ReDim vvecw(ccat - 1, lcat - 1)
		' d is reused as B·Xᵀ, so vvecw(i,j) is the mean of the row scores uvec(·,j) over the rows
		' of column i, weighted by xdata.
		d = New Double(ccat - 1, rcat - 1) {}
		For i = 0 To ccat - 1
			For j = 0 To rcat - 1
				d(i, j) = 0
				For k = 0 To ccat - 1
					d(i, j) = d(i, j) + b(i, k) * xdata(j, k)
				Next k
			Next j
		Next i

		For i = 0 To ccat - 1
			For j = 0 To lcat - 1
				vvecw(i, j) = 0
				For k = 0 To rcat - 1
					vvecw(i, j) = vvecw(i, j) + d(i, k) * uvec(k, j)
				Next k
				vvec(i, j) = vvecw(i, j) / Math.Sqrt(ival(j))
			Next j
		Next i

		ReDim cratio(lcat - 1)
		ReDim ctratio(lcat - 1)
		Dim all As Double

		' all sums eigenvalues from index 1 on. Example: ival = {1, 0.5, 0.3, 0.2} gives cratio
		' {0.5, 0.3, 0.2} and ctratio {0.5, 0.8, 1.0}.
		all = 0
		For i = 1 To lcat - 1
			all = all + ival(i)
		Next i
		For i = 0 To lcat - 2
			cratio(i) = ival(i + 1) / all
			If i = 0 Then
				ctratio(i) = cratio(0)
			Else
				ctratio(i) = ctratio(i - 1) + cratio(i)
			End If
		Next i

		Return 0
ErrorHandler:
		g_message = "分析の行列計算に問題があります。選択された変数のある行がすべて0になっているのかも知れません。(set_quant3)"
		Return 1
	End Function

	Private Sub cmdCWeight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCWeight.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。(cmdCWeight)"
		Dim i, k As Integer
		Dim a As Integer 'calc
		a = set_data()
		' The empty Then branch falls through to ErrorHandler, which shows the message set_data
		' left in g_message.
		If a = 1 Then
		Else
			a = set_total()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			a = set_quant3()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			' The variable scores are vvec when variables are columns and uvec when they were
			' transposed into rows; either way there are gs_varnumber rows.
			If selcat = 0 Then
				g_resgridrow = ccat
			Else
				g_resgridrow = rcat
			End If
			' Columns 1 to lcat-1 hold unweighted scores and columns lcat to 2(lcat-1) hold
			' weighted ones; row 0 and column 0 hold headings.
			g_resgridcol = 2 * (lcat - 1)
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For k = 1 To lcat - 1
				g_resgriddata(0, k) = "第" & Format(k, "") & "次元"
			Next k
			For k = 1 To lcat - 1
				g_resgriddata(0, lcat + k - 1) = "重み" & Format(k, "") & "次元"
			Next k
			For i = 0 To gs_varnumber - 1
				g_resgriddata(i + 1, 0) = gs_varname(i)
				For k = 1 To lcat - 1
					If selcat = 0 Then
						g_resgriddata(i + 1, k) = vvec(i, k)
					Else
						g_resgriddata(i + 1, k) = uvec(i, k)
					End If
				Next k
			Next i
			For i = 0 To gs_varnumber - 1
				For k = 1 To lcat - 1
					If selcat = 0 Then
						g_resgriddata(i + 1, lcat + k - 1) = vvecw(i, k)
					Else
						g_resgriddata(i + 1, lcat + k - 1) = uvecw(i, k)
					End If
				Next k
			Next i
			g_resgridcaption = "カテゴリウェイト"
			' Only one result grid exists at a time; the new form reads the g_resgrid globals
			' filled above.
			If IsNothing(g_frmResultGrid) = False Then
				Call g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
			Exit Sub
		End If
ErrorHandler:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub cmdIValue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIValue.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。(cmdCWeight)"
		Dim k As Integer
		Dim a As Integer 'calc
		a = set_data()
		If a = 1 Then
		Else
			a = set_total()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			a = set_quant3()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			' Rows 1 to 4 hold the eigenvalue, its square root, the contribution ratio and the
			' cumulative ratio for each dimension.
			g_resgridrow = 4
			g_resgridcol = lcat - 1
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For k = 1 To lcat - 1
				g_resgriddata(0, k) = "第" & Format(k, "") & "次元"
			Next k
			g_resgriddata(1, 0) = "固有値"
			For k = 1 To lcat - 1
				g_resgriddata(1, k) = ival(k)
			Next k
			g_resgriddata(2, 0) = "相関係数"
			For k = 1 To lcat - 1
				g_resgriddata(2, k) = Math.Sqrt(ival(k))
			Next k
			g_resgriddata(3, 0) = "寄与率"
			For k = 0 To lcat - 2
				g_resgriddata(3, k + 1) = cratio(k)
			Next k
			g_resgriddata(4, 0) = "累積寄与率"
			For k = 0 To lcat - 2
				g_resgriddata(4, k + 1) = ctratio(k)
			Next k
			g_resgridcaption = "固有値・寄与率"
			If IsNothing(g_frmResultGrid) = False Then
				Call g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
			Exit Sub
		End If
ErrorHandler:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub cmdRWeight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRWeight.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。(cmdRWeight)"
		Dim i, k As Integer
		Dim a, c As Integer 'calc
		a = set_data()
		If a = 1 Then
		Else
			a = set_total()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			a = set_quant3()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			' Rows follow every row of the current grid page, whether selected or not.
			g_resgridrow = g_rownumber(g_currentpage)
			g_resgridcol = 2 * (lcat - 1)
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For k = 1 To lcat - 1
				g_resgriddata(0, k) = "第" & Format(k, "") & "次元"
			Next k
			For k = 1 To lcat - 1
				g_resgriddata(0, lcat + k - 1) = "重み" & Format(k, "") & "次元"
			Next k
			' c advances only on selected rows. Example: g_varselect {1,0,1} puts scores 0 and 1
			' in grid rows 1 and 3 and leaves row 2 blank.
			c = 0
			For i = 0 To g_rownumber(g_currentpage) - 1
				g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
				If g_varselect(i) = 1 Then
					For k = 1 To lcat - 1
						If selcat = 0 Then
							g_resgriddata(i + 1, k) = uvec(c, k)
						Else
							g_resgriddata(i + 1, k) = vvec(c, k)
						End If
					Next k
					c = c + 1
				Else
					For k = 1 To lcat - 1
						g_resgriddata(i + 1, k) = ""
					Next k
				End If
			Next i
			c = 0
			For i = 0 To g_rownumber(g_currentpage) - 1
				If g_varselect(i) = 1 Then
					For k = 1 To lcat - 1
						If selcat = 0 Then
							g_resgriddata(i + 1, lcat + k - 1) = uvecw(c, k)
						Else
							g_resgriddata(i + 1, lcat + k - 1) = vvecw(c, k)
						End If
					Next k
					c = c + 1
				Else
					For k = 1 To lcat - 1
						g_resgriddata(i + 1, lcat + k - 1) = ""
					Next k
				End If
			Next i
			g_resgridcaption = "個体ウェイト"
			If IsNothing(g_frmResultGrid) = False Then
				Call g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
			Exit Sub
		End If
ErrorHandler:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub cmdAxis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAxis.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。(cmdAxis)"
		Dim i As Integer
		Dim a As Integer
		a = set_data()
		If a = 1 Then
		Else
			a = set_total()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			cmbAxis1.Items.Clear()
			cmbAxis2.Items.Clear()
			' Both lists hold lcat-1 entries; list index n stands for dimension n+1.
			For i = 1 To lcat - 1
				cmbAxis1.Items.Add("第" & Format(i, "") & "成分")
				cmbAxis2.Items.Add("第" & Format(i, "") & "成分")
			Next i
			cmbAxis1.SelectedIndex = 0
			' With fewer than two entries, setting index 1 raises an error that is caught and
			' shown by the handler.
			cmbAxis2.SelectedIndex = 1
			Exit Sub
		End If
ErrorHandler:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub cmdScat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScat.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。(cmdScat)"
		Dim i As Integer
		Dim d() As Integer
		Dim a As Integer 'calc
		a = set_data()
		If a = 1 Then
		Else
			a = set_total()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			a = set_quant3()
			If a = 1 Then
				GoTo ErrorHandler
			End If
			Dim v1 As Integer
			Dim v2 As Integer
			If chkRev1.Checked = True Then
				v1 = -1
			Else
				v1 = 1
			End If
			If chkRev2.Checked = True Then
				v2 = -1
			Else
				v2 = 1
			End If
			ReDim d(1)
			' Adding 1 turns a list index into a dimension index, so index 0 of the score arrays
			' is never plotted.
			d(0) = cmbAxis1.SelectedIndex + 1
			d(1) = cmbAxis2.SelectedIndex + 1
			g_resgraphcaption = "散布図　" & cmbAxis2.Text & "/" & cmbAxis1.Text
			g_graphtype = 1
			' rdbWeight1 plots the variables, and rdbWeight2 plots the records; the row count
			' follows selcat in the same way as the score arrays chosen below.
			If rdbWeight1.Checked = True Then
				If selcat = 0 Then
					g_resgraphrow = ccat
				Else
					g_resgraphrow = rcat
				End If
			Else
				If rdbWeight2.Checked = True Then
					If selcat = 0 Then
						g_resgraphrow = rcat
					Else
						g_resgraphrow = ccat
					End If
				End If
			End If
			g_resgraphcol = 2
			ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
			g_resgraphdata(0, 1) = cmbAxis1.Text
			g_resgraphdata(0, 2) = cmbAxis2.Text
			If rdbWeight1.Checked = True Then
				If selcat = 0 Then
					For i = 0 To ccat - 1
						g_resgraphdata(i + 1, 0) = gs_varname(i)
						' chkWeight picks the scores scaled by √eigenvalue, and v1 and v2 flip the
						' sign of an axis when its reverse box is checked.
						If chkWeight.Checked = False Then
							g_resgraphdata(i + 1, 1) = vvec(i, d(0)) * v1
							g_resgraphdata(i + 1, 2) = vvec(i, d(1)) * v2
						Else
							g_resgraphdata(i + 1, 1) = vvecw(i, d(0)) * v1
							g_resgraphdata(i + 1, 2) = vvecw(i, d(1)) * v2
						End If
					Next i
				Else
					For i = 0 To rcat - 1
						g_resgraphdata(i + 1, 0) = gs_varname(i)
						If chkWeight.Checked = False Then
							g_resgraphdata(i + 1, 1) = uvec(i, d(0)) * v1
							g_resgraphdata(i + 1, 2) = uvec(i, d(1)) * v2
						Else
							g_resgraphdata(i + 1, 1) = uvecw(i, d(0)) * v1
							g_resgraphdata(i + 1, 2) = uvecw(i, d(1)) * v2
						End If
					Next i
				End If
			Else
				If rdbWeight2.Checked = True Then
					If selcat = 0 Then
						For i = 0 To rcat - 1
							g_resgraphdata(i + 1, 0) = gs_recname1(i)
							If chkWeight.Checked = False Then
								g_resgraphdata(i + 1, 1) = uvec(i, d(0)) * v1
								g_resgraphdata(i + 1, 2) = uvec(i, d(1)) * v2
							Else
								g_resgraphdata(i + 1, 1) = uvecw(i, d(0)) * v1
								g_resgraphdata(i + 1, 2) = uvecw(i, d(1)) * v2
							End If
						Next i
					Else
						For i = 0 To ccat - 1
							g_resgraphdata(i + 1, 0) = gs_recname1(i)
							If chkWeight.Checked = False Then
								g_resgraphdata(i + 1, 1) = vvec(i, d(0)) * v1
								g_resgraphdata(i + 1, 2) = vvec(i, d(1)) * v2
							Else
								g_resgraphdata(i + 1, 1) = vvecw(i, d(0)) * v1
								g_resgraphdata(i + 1, 2) = vvecw(i, d(1)) * v2
							End If
						Next i
					End If
				End If
			End If
			If IsNothing(g_frmResultGraph) = False Then
				Call g_frmResultGraph.Dispose()
			End If
			g_frmResultGraph = New frmResultGraph
			g_frmResultGraph.graph_regline = 0
			g_frmResultGraph.graph_label = 1
			g_frmResultGraph.pctGraph.Refresh()
			Exit Sub
		End If
ErrorHandler:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

End Class
