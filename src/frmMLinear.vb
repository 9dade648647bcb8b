' Drives multi-objective linear programming over the current page of the shared grid g_grid. Rows
' tagged MAX or MIN in the last column are objectives and are read as the first pnumber rows; the
' rows after them are constraints. set_var counts the objectives, and set_lptable copies one
' objective plus the constraints into LPSimplex.glp_table for the LPSimplex solvers. cmdPayoff
' solves each objective alone and tabulates every objective at each optimum; set_lprob repeats
' that pass, then replaces glp_table with one weighted MIN problem built from those optima and the
' weights parsed by set_weight. Results go to g_resgriddata and a fresh frmResultGrid, and the
' text buttons move the model between the grid and a text editor form.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Public Class frmMLinear
	Inherits System.Windows.Forms.Form
	'多目的線形計画法
	
	Dim pnumber As Integer
	''' <summary>
	''' Per-objective sign filled by set_lprob and read by cmdSatisfy; zmax holds each objective's
	''' value at its own optimum, and weight holds one weight per objective from set_weight.
	''' </summary>
	Dim sgn() As Integer
	Dim zmax() As Double
	Dim weight() As Double

    ''' <summary>
    ''' The constructor docks the form as an MDI child of g_frmMDIAnalysis and shows it, so creating
    ''' the form is enough to display it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmMLinear_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Top = 25
		' Places the form at the top-right of the MDI parent with a 25-pixel margin.
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
	End Sub
	
	Private Sub frmMLinear_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		g_frmLinear = Nothing
	End Sub
	
	Private Sub frmMLinear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub
	
    ''' <summary>
    ''' Solves only the objective chosen in cmbPurpose with rep_simplex1 and a first argument of 0;
    ''' a zero return or a runtime error ends in the g_message box.
    ''' </summary>
    Private Sub cmdSimplex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSimplex.Click
		
		On Error GoTo ErrorHandler
		
		' Default text for the handler; helpers that fail overwrite g_message with a more specific
		' one.
		g_message = "処理できません。"
		
		'変数の設定
		Call set_var()
		
		'最小化
		Dim retval As Integer
        retval = set_lptable(0)
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Dim cond As Integer = 0 '制約
        retval = LPSimplex.rep_simplex1(cond, 0)
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
    Private Sub cmdResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResult.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		'変数の設定
		Call set_var()
		
		'最小化
		Dim retval As Integer
        retval = set_lptable(0)
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Dim typemax As Integer = 1000 '上限
        retval = LPSimplex.rep_simplex2(typemax, 0)
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
    ''' <summary>
    ''' Only refreshes the counts and the objective combo; no solver is called.
    ''' </summary>
    Private Sub cmdRoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRoad.Click
		
		g_message = "処理できません。"
		
		'変数の設定
		Call set_var()
		
	End Sub
	
	''' <summary>
	''' Counts the rows whose last column reads MAX or MIN in any letter case into pnumber, then
	''' shows the counts and lists one combo entry per objective. A runtime error only overwrites
	''' g_message, and the sub still returns normally, so callers carry on.
	''' </summary>
	Private Sub set_var()
		
		On Error GoTo ErrorHandler
		
		'変数の数
		Dim pcnt As Integer
		pcnt = 0
		
		Dim i As Integer
		Dim str As String
		For i = 1 To g_rownumber(g_currentpage)
			str = UCase(g_grid(g_currentpage, i, g_colnumber(g_currentpage)))
			If str = "MAX" Or str = "MIN" Then
				pcnt = pcnt + 1
			End If
		Next 
		pnumber = pcnt
		
		lblPurpose.Text = Format(pcnt, "")
		' Columns run from 0 to g_colnumber; column 0, the constant column and the last column are
		' not variables, which leaves g_colnumber-2.
		lblVar.Text = Format(g_colnumber(g_currentpage) - 2, "")
		lblCond.Text = Format(g_rownumber(g_currentpage) - pcnt, "")
		
		cmbPurpose.Items.Clear()
		For i = 1 To pcnt
			cmbPurpose.Items.Add("目的関数：" & Format(i, ""))
		Next 
		' Keeps an existing selection and falls back to the first objective only when the combo
		' text is empty.
		If cmbPurpose.Text = "" Then
			cmbPurpose.Text = "目的関数：1"
		End If
		
		Exit Sub
		
ErrorHandler: 
        g_message = "設定ができません。(set_var)"
	End Sub
	
	''' <summary>
	''' Builds a single-objective table with the grid header in row 0, one objective in row 1 and
	''' the constraints from row 2. A cond of 0 takes the objective from the combo, and 1 to pnumber
	''' picks that objective directly. Any other cond fails. The function returns 1 on success and 0
	''' on failure.
	''' </summary>
	Private Function set_lptable(ByVal cond As Integer) As Integer
		
		On Error GoTo ErrorHandler
		
		Dim row As Integer
		Dim col As Integer
		Dim i, j As Integer
		Dim str As String
		
		'LPテーブルの行数と列数の設定
		LPSimplex.glp_rownumber = g_rownumber(g_currentpage) - (pnumber - 1)
		LPSimplex.glp_colnumber = g_colnumber(g_currentpage)
		ReDim LPSimplex.glp_table(LPSimplex.glp_rownumber, LPSimplex.glp_colnumber)
		
		If cond < 0 Or cond > pnumber Then
			GoTo ErrorHandler
		Else
			If cond = 0 Then
				' Strips the five-character prefix "目的関数：" from the combo text, so "目的関数：2"
				' selects objective 2.
				str = SRight(cmbPurpose.Text, Len(cmbPurpose.Text) - 5)
				j = Val(str)
			Else
				j = cond
			End If
		End If
		
		For col = 0 To LPSimplex.glp_colnumber
			LPSimplex.glp_table(0, col) = g_grid(g_currentpage, 0, col)
			LPSimplex.glp_table(1, col) = g_grid(g_currentpage, j, col)
		Next 
		
		For row = 2 To LPSimplex.glp_rownumber
			For col = 0 To LPSimplex.glp_colnumber
				' Table row 2 maps to grid row pnumber+1, the first row after the objectives.
				LPSimplex.glp_table(row, col) = g_grid(g_currentpage, row + pnumber - 1, col)
			Next 
		Next 
		
		set_lptable = 1
		
		Exit Function
		
ErrorHandler: 
		set_lptable = 0
        g_message = "設定ができません。(set_lptable1)"
	End Function
	
    ''' <summary>
    ''' Builds the payoff table. Each objective is solved alone, and every objective is then
    ''' evaluated at that objective's optimum.
    ''' </summary>
    Private Sub cmdPayoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPayoff.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		'変数の設定
		Call set_var()
		
		Dim p As Integer '目的関数カウンタ
		Dim i, j, retval As Integer
		Dim ncol As Integer
		ncol = g_colnumber(g_currentpage) - 2
		
		Dim xans(pnumber - 1, ncol - 1) As Double
		Dim funcresult(pnumber - 1, pnumber - 1) As Double
		
		For p = 0 To pnumber - 1
			'LPテーブルの設定
            retval = set_lptable(p + 1)
            If retval = 0 Then GoTo ErrorHandler
			'計算結果の取得
            retval = LPSimplex.get_lpresult()
            If retval = 0 Then GoTo ErrorHandler
			
			' Each objective's value is its constant, with a blank counted as 0, plus coefficient
			' times glp_xans over the non-blank coefficients; for example, 2x+3y+1 at x=1, y=2
			' gives 9.
			For i = 0 To pnumber - 1
				If g_grid(g_currentpage, i + 1, ncol + 1) = "" Then '最右列
					funcresult(p, i) = 0
				Else
					funcresult(p, i) = g_grid(g_currentpage, i + 1, ncol + 1) '最右列
				End If
				
				For j = 0 To ncol - 1
					If g_grid(g_currentpage, i + 1, j + 1) <> "" Then
						funcresult(p, i) = funcresult(p, i) + g_grid(g_currentpage, i + 1, j + 1) * LPSimplex.glp_xans(j)
					End If
				Next 
			Next 
			
			For i = 0 To ncol - 1
				xans(p, i) = LPSimplex.glp_xans(i)
			Next 
			
		Next 
		
		' Row p+1 holds the variables that optimize objective p+1 alone, followed by Z1 to
		' Zpnumber, the values all objectives take there.
		g_resgridrow = pnumber
		g_resgridcol = ncol + pnumber
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		
		For i = 0 To ncol - 1
			g_resgriddata(0, i + 1) = LPSimplex.glp_varname(i)
		Next 
		For i = 0 To pnumber - 1
			g_resgriddata(0, ncol + i + 1) = "Z" & Format(i + 1, "")
		Next 
		
		For p = 0 To pnumber - 1
			g_resgriddata(p + 1, 0) = "目的関数 " & Format(p + 1, "")
			For i = 0 To ncol - 1
				g_resgriddata(p + 1, i + 1) = xans(p, i)
			Next 
			For i = 0 To pnumber - 1
				g_resgriddata(p + 1, ncol + i + 1) = funcresult(p, i)
			Next 
		Next 
		
		g_resgridcaption = "ペイオフ表"
		
		'結果グリッドの表示
        If VB.IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
		
		g_frmResultGrid = New frmResultGrid
        Call g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
	''' <summary>
	''' Builds the compromise problem in glp_table. It calls set_var itself, reads the weights,
	''' solves every objective alone for its optimum, and then writes one MIN objective over the
	''' original constraints. The function returns 1 on success and 0 on failure.
	''' </summary>
	Private Function set_lprob() As Integer
		
		On Error GoTo ErrorHandler
		
		'変数の設定
		Call set_var()
		
		Dim i, j As Integer
		
		Dim retval As Integer
		' Weights are read after set_var because set_weight checks their count against pnumber.
		retval = set_weight()
		If retval = 0 Then
			GoTo ErrorHandler
		End If
		
		Dim ncol As Integer
		Dim nrow As Integer
		ncol = g_colnumber(g_currentpage) - 2
		nrow = g_rownumber(g_currentpage) - pnumber
		
		'LPテーブルの行数と列数の設定
		Dim p As Integer
        Dim xans(,) As Double
        Dim funcresult(,) As Double
		ReDim xans(pnumber - 1, ncol - 1)
		ReDim funcresult(pnumber - 1, pnumber - 1)
		ReDim sgn(pnumber - 1)
		Dim coef(ncol) As Double
		ReDim zmax(pnumber - 1)
		For p = 0 To pnumber - 1
            retval = set_lptable(p + 1)
            If retval = 0 Then
                GoTo ErrorHandler
            End If
			
            retval = LPSimplex.get_lpresult()
            If retval = 0 Then
                GoTo ErrorHandler
            End If
			
			For i = 0 To pnumber - 1
				If g_grid(g_currentpage, i + 1, ncol + 1) = "" Then '最右列
					funcresult(p, i) = 0
				Else
					funcresult(p, i) = g_grid(g_currentpage, i + 1, ncol + 1) '最右列
				End If
				
				For j = 0 To ncol - 1
					If g_grid(g_currentpage, i + 1, j + 1) <> "" Then
						funcresult(p, i) = funcresult(p, i) + g_grid(g_currentpage, i + 1, j + 1) * LPSimplex.glp_xans(j)
					End If
				Next 
			Next 
			
			For i = 0 To ncol - 1
				xans(p, i) = LPSimplex.glp_xans(i)
			Next 
			
			'最大/最小
            If (LPSimplex.glp_maximize And funcresult(p, p) > 0 Or Not LPSimplex.glp_maximize And funcresult(p, p) < 0) Then
				sgn(p) = 1
            ElseIf (Not LPSimplex.glp_maximize And funcresult(p, p) > 0 Or LPSimplex.glp_maximize And funcresult(p, p) < 0) Then
				sgn(p) = -1
			End If
			
			'最適値
			zmax(p) = funcresult(p, p)
		Next 
		
		' coef(i) is minus the sum of sgn·w·c/z; with the constant below, the new objective is the
		' sum of sgn·w·(1 - f(x)/z). For example, one objective "max 2x" with optimum 10 and
		' weight 1 gives -0.2x+1, which reaches 0 at x=5.
		For i = 0 To ncol - 1
			coef(i) = 0
			For p = 0 To pnumber - 1
				If g_grid(g_currentpage, p + 1, i + 1) <> "" Then
					coef(i) = coef(i) - sgn(p) * weight(p) * g_grid(g_currentpage, p + 1, i + 1) / funcresult(p, p)
				End If
			Next 
		Next 
		coef(ncol) = 0
		' Adds sgn·w·(1 - d/z) for each objective; a blank constant cell d counts as 0, so that
		' objective adds sgn·w.
		For p = 0 To pnumber - 1
			coef(ncol) = coef(ncol) + sgn(p) * weight(p)
			If g_grid(g_currentpage, p + 1, ncol + 1) <> "" Then
				coef(ncol) = coef(ncol) - sgn(p) * weight(p) * g_grid(g_currentpage, p + 1, ncol + 1) / funcresult(p, p)
			End If
		Next 
		
		'テーブルの上書き
		LPSimplex.glp_rownumber = nrow + 1
		LPSimplex.glp_colnumber = ncol + 2
		ReDim LPSimplex.glp_table(LPSimplex.glp_rownumber, LPSimplex.glp_colnumber)
		
		For j = 0 To ncol - 1
			LPSimplex.glp_table(0, j + 1) = LPSimplex.glp_varname(j)
			LPSimplex.glp_table(1, j + 1) = coef(j)
		Next 
		LPSimplex.glp_table(0, ncol + 1) = "定数項"
		LPSimplex.glp_table(1, ncol + 1) = coef(ncol)
		
		LPSimplex.glp_table(1, ncol + 2) = "MIN"
		
		' Copies every column of each constraint row, including the label and relation columns,
		' and turns blank cells into 0.
		For i = 0 To nrow - 1
			For j = 0 To ncol + 2
				If g_grid(g_currentpage, pnumber + i + 1, j) = "" Then
					LPSimplex.glp_table(i + 2, j) = 0
				Else
					LPSimplex.glp_table(i + 2, j) = g_grid(g_currentpage, pnumber + i + 1, j)
				End If
				
			Next 
		Next 
		
		set_lprob = 1
		
		Exit Function
		
ErrorHandler: 
		set_lprob = 0
        g_message = "処理できません。(set_lprob)"
	End Function
	
    ''' <summary>
    ''' Shows the compromise table itself without solving it; unlike the other result views, this
    ''' one does not call set_format.
    ''' </summary>
    Private Sub cmdLProblem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLProblem.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		Dim i As Integer
		Dim j As Integer
		
		Dim retval As Integer
        retval = set_lprob()
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		'結果グリッドの表示
		g_resgridrow = LPSimplex.glp_rownumber
		g_resgridcol = LPSimplex.glp_colnumber
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		
		For i = 0 To g_resgridrow
			For j = 0 To g_resgridcol
                g_resgriddata(i, j) = LPSimplex.glp_table(i, j)
			Next 
        Next
		
		g_resgridcaption = "最良化問題"
		
		'結果グリッドの表示
        If VB.IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
		
		g_frmResultGrid = New frmResultGrid
		
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
    ''' <summary>
    ''' Builds the compromise problem and passes it to rep_simplex2 with a first argument of 1000.
    ''' </summary>
    Private Sub cmdLResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLResult.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		'最小化
		Dim retval As Integer
        retval = set_lprob()
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
        Dim typemax As Integer = 1000 '上限
        retval = LPSimplex.rep_simplex2(typemax, 0)
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
    ''' <summary>
    ''' Same flow as cmdSimplex, but it passes 1000 rather than 0 to rep_simplex1.
    ''' </summary>
    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		'変数の設定
		Call set_var()
		
		'最小化
		Dim retval As Integer
        retval = set_lptable(0)
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Dim typemax As Integer = 1000 '上限
        retval = LPSimplex.rep_simplex1(typemax, 0)
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
    ''' <summary>
    ''' Builds the compromise problem and passes it to rep_simplex1 with a first argument of 1000.
    ''' </summary>
    Private Sub cmdLLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLLast.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		'最小化
		Dim retval As Integer
        retval = set_lprob()
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Dim typemax As Integer = 1000 '上限
        retval = LPSimplex.rep_simplex1(typemax, 0)
        If retval = 0 Then
            GoTo ErrorHandler
        End If
		
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
    Private Sub cmdSatisfy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatisfy.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		'問題を解く
		Dim retval As Integer
        retval = set_lprob()
        If retval = 0 Then
            GoTo ErrorHandler
        End If

        ' Solves the compromise table, so glp_xans now holds the compromise solution rather than a
        ' single-objective one.
        retval = LPSimplex.get_lpresult()
		If retval = 0 Then
            GoTo ErrorHandler
        End If

		Dim j As Integer
        Dim i As Integer
        Dim ncol As Integer
		ncol = g_colnumber(g_currentpage) - 2
		
		'単独解の取得
        Dim funcresult() As Double
		ReDim funcresult(pnumber - 1)
		For i = 0 To pnumber - 1
			If g_grid(g_currentpage, i + 1, ncol + 1) = "" Then '最右列
				funcresult(i) = 0
			Else
				funcresult(i) = g_grid(g_currentpage, i + 1, ncol + 1) '最右列
			End If
			
			For j = 0 To ncol - 1
				If g_grid(g_currentpage, i + 1, j + 1) <> "" Then
                    funcresult(i) = funcresult(i) + g_grid(g_currentpage, i + 1, j + 1) * LPSimplex.glp_xans(j)
				End If
			Next 
		Next 
		
		'結果グリッドの表示
		g_resgridrow = pnumber
		g_resgridcol = 4
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		
		g_resgriddata(0, 1) = "最大/最小"
		g_resgriddata(0, 2) = "最適化値"
		g_resgriddata(0, 3) = "妥協値"
		g_resgriddata(0, 4) = "充足率"
		For i = 1 To pnumber
			g_resgriddata(i, 0) = "目的関数 " & Format(i, "")
			' "最大化" appears only when sgn is 1, which covers both maximizing with a positive
			' optimum and minimizing with a negative one.
			If sgn(i - 1) = 1 Then
                g_resgriddata(i, 1) = "最大化"
            Else
                g_resgriddata(i, 1) = "最小化"
            End If
            g_resgriddata(i, 2) = zmax(i - 1)
            g_resgriddata(i, 3) = funcresult(i - 1)
            ' Satisfaction is 1 minus the relative gap; an optimum of 10 and a compromise of 8
            ' give 1 - |2/10| = 0.8, and equal values give 1.
            g_resgriddata(i, 4) = (1 - System.Math.Abs((zmax(i - 1) - funcresult(i - 1)) / zmax(i - 1)))
		Next 
		
		g_resgridcaption = "最良化充足率"
		
		'結果グリッドの表示
        If VB.IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
		
		g_frmResultGrid = New frmResultGrid
        Call g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
		
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
	''' <summary>
	''' Fills weight from txtWeight as comma-separated numbers or a/b fractions, one per objective,
	''' and treats a blank box as all ones. It returns 1 on success and 0 on failure.
	''' </summary>
	Private Function set_weight() As Integer
		
		On Error GoTo ErrorHandler
		
		Dim i As Integer
		Dim exp As String
		exp = txtWeight.Text
		Dim str As String
		
        Dim num As Integer
        Dim pos As Integer
		
		'空欄なら全部１
		If exp = "" Then
			ReDim weight(pnumber - 1)
			For i = 0 To pnumber - 1
				weight(i) = 1
			Next 
			set_weight = 1
			Exit Function
		End If
		
		'２つ以上空白は１つに統一
		exp = DelSpace(exp)
		
		'最後にカンマがなければ付加する
		If exp <> "" And SRight(exp, 1) <> "," Then
			exp = exp & ","
        End If
		
		'要素の個数
		num = 0
		pos = InStr(1, exp, ",")
		Do Until pos = 0
            num = num + 1
            pos = InStr(pos + 1, exp, ",")
		Loop 
		
		' The handler replaces this specific message with its general one.
		If num <> pnumber Then
            g_message = "ウェイトの数が合いません。(set_weight)"
            GoTo ErrorHandler
		End If
		
		'要素の取り出し
		ReDim weight(num - 1)
		num = 0
		pos = InStr(1, exp, ",")
        Do Until pos = 0
            str = SLeft(exp, pos - 1)
            Dim pos2 As Integer

            ' An element "a/b" becomes Val(a)/Val(b), so "1, 1/2, 2" yields 1, 0.5 and 2. Val
            ' ignores blanks, so leading spaces do no harm, and an empty element yields 0.
            pos2 = InStr(1, str, "/")
            If (pos2 = 0) Then
                weight(num) = Val(str)
            Else
                weight(num) = Val(SLeft(str, pos2 - 1)) / Val(SRight(str, Len(str) - pos2))
            End If

            num = num + 1
            ' Drops the element just consumed along with its comma.
            exp = SRight(exp, Len(exp) - pos)
            pos = InStr(1, exp, ",")
        Loop

        set_weight = 1
		
		Exit Function
		
ErrorHandler: 
        g_message = "ウェイト取得に失敗しました。(set_weight)"
        set_weight = 0
	End Function
	
	Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
		txtWeight.Text = ""
	End Sub
	
    ''' <summary>
    ''' Opens a fresh text editor form. Unsaved edits (g_teditchange = 1) are discarded only after
    ''' the user confirms.
    ''' </summary>
    Private Sub cmdTEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTEdit.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		If VB.IsNothing(g_frmTextEdit) = False Then
            If (g_teditchange = 1) Then
                Dim answer As Integer = MsgBox("編集中のデータを消去してもよろしいですか？", MsgBoxStyle.OkCancel)
                ' A value of 1 is MsgBoxResult.OK.
                If (answer = 1) Then
                    g_frmTextEdit.Dispose()
                    g_frmTextEdit = New frmTextEdit
                Else
                    Exit Sub
                End If
            Else
                g_frmTextEdit.Dispose()
                g_frmTextEdit = New frmTextEdit
            End If
        Else
            g_frmTextEdit = New frmTextEdit
		End If
		
		Exit Sub
		
ErrorHandler: 
	End Sub
	
    ''' <summary>
    ''' Parses the editor text into LPSimplex's table and copies that table into the current grid; a
    ''' return of 1 counts as failure here. If no editor form exists, reading txtData raises an
    ''' error, which leads to the message box.
    ''' </summary>
    Private Sub cmdTextIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextIn.Click
		
		On Error GoTo ErrorHandler
		
		g_message = "処理できません。"
		
		'空の入力グリッドを作成する
		If VB.IsNothing(g_frmGridEdit) = True Then
			g_frmGridEdit = New frmGridEdit
		End If
		
        Dim retval As Integer

        Dim exp As String
        exp = g_frmTextEdit.txtData.Text
        retval = LPSimplex.set_lpexpression(exp)
        If retval = 1 Then
            GoTo ErrorHandler
        End If

        retval = LPSimplex.set_currentgrid(LPSimplex.glp_rownumber, LPSimplex.glp_colnumber, LPSimplex.glp_table)
        If retval = 1 Then
            GoTo ErrorHandler
        End If

        Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
	End Sub
	
    ''' <summary>
    ''' Writes the grid as text, one expression line per row followed by a non-negativity line, into
    ''' the editor form.
    ''' </summary>
    Private Sub cmdTextOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextOut.Click

        On Error GoTo ErrorHandler

        g_message = "処理できません。"

        '制約
        Dim exp As String
        exp = ""
        Dim i, j As Integer
        Dim row, col As Integer
        Dim rownumber, colnumber As Integer
        Dim str1, str2, str As String

        rownumber = g_rownumber(g_currentpage)
        colnumber = g_colnumber(g_currentpage)
        Dim nonneg(colnumber - 3) As Integer
        Dim varname(colnumber - 3) As String
        For j = 0 To colnumber - 3
            str = g_grid(g_currentpage, 0, j + 1)
            ' A trailing "!" is stripped from the name and keeps that variable out of the closing
            ' ">=0" list.
            If (SRight(str, 1) = "!") Then
                varname(j) = SLeft(str, Len(str) - 1)
                nonneg(j) = 0
            Else
                varname(j) = str
                nonneg(j) = 1
            End If
        Next

        Dim retval As Integer

        'データの設定
        exp = ""
        For row = 1 To rownumber
            retval = 0
            For col = 1 To colnumber - 2
                str1 = g_grid(g_currentpage, row, col)
                str2 = varname(col - 1)
                ' retval marks whether a term has been written yet; the first term gets no leading
                ' "+", and coefficients 1 and -1 print as the bare name or its negation.
                If retval = 0 Then
                    If str1 = "" Or str1 = "0" Then
                        str = ""
                    ElseIf str1 = "1" Then
                        str = str2
                        retval = 1
                    ElseIf str1 = "-1" Then
                        str = "-" & str2
                        retval = 1
                    Else
                        str = str1 & "*" & str2
                        retval = 1
                    End If
                ElseIf retval = 1 Then
                    If (str1 = "" Or str1 = "0") Then
                        str = ""
                    ElseIf str1 = "1" Then
                        str = "+" + str2
                    ElseIf str1 = "-1" Then
                        str = "-" + str2
                    Else
                        ' Text that is not a number has a Val of 0, so after the first term it is
                        ' dropped.
                        If Val(str1) > 0 Then
                            str = "+" + str1 + "*" + str2
                        ElseIf Val(str1) < 0 Then
                            str = str1 + "*" + str2
                        Else
                            str = ""
                        End If
                    End If
                End If

                exp = exp + str
            Next col
            ' The constant column takes a sign and a trailing space. Blank or zero adds only the
            ' space, and any text that is not a number is appended as it is.
            str = g_grid(g_currentpage, row, colnumber - 1)
            If (str = "") Then
                exp = exp + " "
            ElseIf IsNumeric(str) Then
                If (Val(str) = 0) Then
                    exp = exp + " "
                ElseIf (Val(str) > 0) Then
                    If (SLeft(str, 1) <> "+") Then
                        exp = exp + "+" + str + " "
                    Else
                        exp = exp + str + " "
                    End If
                ElseIf (Val(str) < 0) Then
                    exp = exp + str + " "
                End If
            Else
                exp = exp + str
            End If
            ' The last column and a line break follow; for example, coefficients 2 and -1 for x
            ' and y, constant 3 and MAX give "2*x-y+3 MAX".
            str = g_grid(g_currentpage, row, colnumber)
            exp = exp + str + vbCrLf
        Next row

        'エディタの設定
        retval = 0
        ' Lists the variables without "!" as "x,y>=0"; if every name has "!", the line is just
        ' ">=0".
        For j = 0 To colnumber - 3
            If (nonneg(j) = 1) Then
                If (retval = 0) Then
                    exp = exp + varname(j)
                    retval = 1
                Else
                    exp = exp + "," + varname(j)
                End If
            End If
        Next
        exp = exp + ">=0" + vbCrLf

        If VB.IsNothing(g_frmTextEdit) = False Then
            ' Text with unsaved edits is overwritten only after the user answers Yes.
            If g_teditchange = 1 Then
                Dim answer As Integer
                answer = MsgBox("編集中のテキストデータに上書きしてもよろしいですか？", MsgBoxStyle.YesNo)
                If answer = MsgBoxResult.Yes Then
                    g_frmTextEdit.txtData.Text = exp
                Else
                    Exit Sub
                End If
            Else
                g_frmTextEdit.txtData.Text = exp
            End If
        Else
            g_frmTextEdit = New frmTextEdit
            g_frmTextEdit.txtData.Text = exp
        End If
        g_frmTextEdit.Focus()

        Exit Sub

ErrorHandler:
        Exit Sub
    End Sub
End Class
