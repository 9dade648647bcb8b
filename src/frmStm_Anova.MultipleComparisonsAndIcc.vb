' Handlers of this form run pairwise comparisons after an analysis of variance (Bonferroni,
' Tukey-Kramer, Scheffe), show a sample data layout, and start an intraclass-correlation
' computation, while set_conf1 splits a two-way table's sums of squares. Each test handler checks
' the data-layout option and the number of selected variables. It then calls stat_makedata,
' followed by routines that fill shared globals such as gs_mean, gs_var, poolu and pool. Finally
' it writes a table into g_resgriddata, sizes it with g_resgridrow and g_resgridcol, and replaces
' g_frmResultGrid. A runtime error or failed step jumps to Error_Renamed, which shows whatever
' g_message holds at that moment.
Option Strict Off
Option Explicit On
Partial Friend Class frmStm_Anova
	Inherits System.Windows.Forms.Form
	
	' Bonferroni検定

	Private Sub cmdBonf_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBonf.Click
		Dim f As Integer
		
		On Error GoTo Error_Renamed
		' The default message is set first so that a runtime error caught by On Error still shows
		' something; specific checks overwrite it before jumping.
		g_message = "処理できません。"
		
		' The layout option picks the code f passed to stat_makedata: option 1 needs exactly two
		' selected variables (f = 0), option 2 needs at least two (f = 3), and option 3 is
		' refused; if none is checked, f stays 0.
		If optData1.Checked Then
			If gs_pvarnumber <> 2 Then
				g_message = "変数を２つ選んで下さい。"
				GoTo Error_Renamed
			End If
			f = 0
		Else
			If optData2.Checked Then
				If gs_pvarnumber < 2 Then
					g_message = "変数を２つ以上選んで下さい。"
					GoTo Error_Renamed
				End If
				f = 3
			ElseIf optData3.Checked Then 
				g_message = "対応のあるデータは使えません。"
				GoTo Error_Renamed
			End If
		End If
		
		Dim vj As Integer
		Dim i As Integer
		Dim ret As Integer
		Dim n As Integer '     データ数
		Dim df As Integer '    自由度
		
		Dim psw() As Double '   正規性の検定
		Dim data() As Double
		Dim prob As Double '   確率
		Dim flg As Double '    正規性の検定フラグ
		Dim noraml_flag As Double 'Barttlettの検定フラグ
		Dim m As Integer '     検定の数
		
		
		' A return of 1 here ends the handler without showing g_message, unlike the later steps,
		' which jump to Error_Renamed.
		ret = stat_makedata(f)
		If ret = 1 Then Exit Sub
		
		ret = stat_mean()
		If ret = 1 Then GoTo Error_Renamed
		
		' 正規性の検定
		ReDim psw(gs_varnumber - 1)
		' One normality value per variable comes from psw_data, built from that variable's own
		' gs_recnumber(vj) rows, so columns of different length are read only up to their own
		' count.
		For vj = 0 To gs_varnumber - 1
			n = gs_recnumber(vj)
			ReDim data(n - 1)
			For i = 0 To n - 1
				data(i) = CDbl(gs_data(i, vj))
			Next 
			psw(vj) = psw_data(n, data)
		Next vj
		
		' flg stays 1 only if every variable's psw value is at or above gs_sigvalue; a single
		' value below it sends the handler to the rank-based branch.
		flg = 1
		For vj = 0 To gs_varnumber - 1
			If psw(vj) < gs_sigvalue Then flg = 0
		Next vj
		
		If optData2.Checked Then
			m = gs_varnumber
			df = 1
		Else
			m = gs_varnumber / (gs_pvarnumber - 1)
			df = gs_pvarnumber - 1
		End If
		
		
		ret = set_bartlett()
		If ret = 1 Then GoTo Error_Renamed
		
		' prbartlett(0) is compared with the same gs_sigvalue, and the parametric branch is taken
		' only when both flags are 1.
		If prbartlett(0) < gs_sigvalue Then
			noraml_flag = 0
		Else
			noraml_flag = 1
		End If
		
		If flg = 1 And noraml_flag = 1 Then
			
			ret = set_poolt()
			If ret = 1 Then GoTo Error_Renamed
			
			Dim total_n As Integer
			total_n = 0
			' Error degrees of freedom are total observations minus the number of groups, e.g.
			' groups of 5, 6 and 7 records give 18 − 3 = 15.
			For vj = 0 To gs_varnumber - 1
				total_n = total_n + gs_recnumber(vj)
			Next 
			Dim df_e As Integer
			df_e = total_n - gs_varnumber
			
			' An upper bound of gs_varnumber + 6 leaves rows 0–6 for headers, summary statistics
			' and the probability-type label, and rows 7 through 6 + gs_varnumber for the square
			' matrix of pairwise values; column 0 holds row labels.
			g_resgridrow = gs_varnumber + 6
			g_resgridcol = gs_varnumber
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For vj = 1 To gs_varnumber
				g_resgriddata(0, vj) = gs_varname(vj - 1)
			Next vj
			g_resgriddata(1, 0) = "データ数"
			g_resgriddata(2, 0) = "平均"
			g_resgriddata(3, 0) = "不偏分散"
			g_resgriddata(4, 0) = "Pooled不偏分散"
			g_resgriddata(4, 1) = Format(poolu)
			g_resgriddata(5, 0) = "自由度"
			g_resgriddata(5, 1) = Format(df_e)
			If gs_signif = 0 Or gs_signif = 2 Then
				g_resgriddata(6, 0) = "確率*回数(両側)"
			Else
				g_resgriddata(6, 0) = "確率*回数(片側)"
			End If
			For vj = 1 To gs_varnumber
				g_resgriddata(1, vj) = gs_recnumber(vj - 1)
				g_resgriddata(2, vj) = Format(gs_mean(vj - 1))
				g_resgriddata(3, vj) = Format(gs_var(vj - 1))
			Next vj
			
			For vj = 0 To gs_varnumber - 1
				g_resgriddata(7 + vj, 0) = "  " & gs_varname(vj)
				For i = 0 To gs_varnumber - 1
					' For gs_signif 0 or 2 the tail value is doubled; either way it is multiplied
					' by combin(gs_varnumber, 2) and capped at 1, e.g. a tail value of 0.02 with a
					' multiplier of 3 gives 0.12 two-sided and 0.06 one-sided.
					If gs_signif = 0 Or gs_signif = 2 Then
						prob = 2 * pt_dist(df_e, Math.Abs(pool(vj, i))) * combin(gs_varnumber, 2)
					Else
						prob = pt_dist(df_e, Math.Abs(pool(vj, i))) * combin(gs_varnumber, 2)
					End If
					If prob > 1 Then prob = 1
					g_resgriddata(7 + vj, i + 1) = Format(prob)
				Next 
			Next vj
			g_resgridautodecimal = False
			g_resgridcaption = "pooled t Bonferroniの方法"
			' The previous result form is disposed before a new one is created; set_format is then
			' applied to the new instance for rows 2–4 (three decimals) and for the matrix rows
			' from 7 on (four decimals).
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(2, 1, 4, g_resgridcol, "0.000")
			g_frmResultGrid.set_format(7, 1, g_resgridrow, g_resgridcol, "0.0000")
		Else
			
			ret = stat_primary()
			If ret = 1 Then GoTo Error_Renamed
			
			' rank receives one entry per variable from stat_totalrank and is shown as the
			' rank-sum row.
			ReDim rank(gs_varnumber - 1)
			ret = stat_totalrank(rank)
			If ret = 1 Then GoTo Error_Renamed
			
			ret = set_wilcoxon()
			If ret = 1 Then GoTo Error_Renamed
			
			' With no variance or degrees-of-freedom rows this table is two rows shorter, so the
			' pairwise matrix starts at row 5.
			g_resgridrow = gs_varnumber + 4
			g_resgridcol = gs_varnumber
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For vj = 1 To gs_varnumber
				g_resgriddata(0, vj) = gs_varname(vj - 1)
			Next vj
			g_resgriddata(1, 0) = "データ数"
			g_resgriddata(2, 0) = "中央値"
			g_resgriddata(3, 0) = "順位和"
			For vj = 1 To gs_varnumber
				g_resgriddata(1, vj) = gs_recnumber(vj - 1)
				g_resgriddata(2, vj) = Format(gs_prim(vj - 1).median)
				g_resgriddata(3, vj) = Format(rank(vj - 1))
			Next vj
			If gs_signif = 0 Or gs_signif = 2 Then
				g_resgriddata(4, 0) = "確率*回数(両側)"
			Else
				g_resgriddata(4, 0) = "確率*回数(片側)"
			End If
			
			For vj = 0 To gs_varnumber - 1
				g_resgriddata(5 + vj, 0) = "  " & gs_varname(vj)
				For i = 0 To gs_varnumber - 1
					If gs_signif = 0 Or gs_signif = 2 Then
						' The pool entries are passed to pnorm_dist instead of pt_dist, with the
						' same doubling, multiplier and cap at 1 as the parametric branch.
						prob = 2 * pnorm_dist(Math.Abs(pool(vj, i))) * combin(gs_varnumber, 2)
					Else
						prob = pnorm_dist(Math.Abs(pool(vj, i))) * combin(gs_varnumber, 2)
					End If
					If prob > 1 Then prob = 1
					g_resgriddata(5 + vj, i + 1) = Format(prob)
				Next 
			Next vj
			g_resgridautodecimal = False
			g_resgridcaption = "Joint rank Bonferroniの方法"
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(5, 1, g_resgridrow, g_resgridcol, "0.0000")
		End If
		Exit Sub
		
Error_Renamed: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	' Tukey-Kramer検定

	Private Sub cmdTurkey_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTurkey.Click
		Dim f As Integer
		
		On Error GoTo Error_Renamed
		g_message = "処理できません。"
		
		If optData1.Checked Then
			If gs_pvarnumber <> 2 Then
				g_message = "変数を２つ選んで下さい。"
				GoTo Error_Renamed
			End If
			f = 0
		Else
			If optData2.Checked Then
				If gs_pvarnumber < 2 Then
					g_message = "変数を２つ以上選んで下さい。"
					GoTo Error_Renamed
				End If
				f = 3
			ElseIf optData3.Checked Then 
				g_message = "対応のあるデータは使えません。"
				GoTo Error_Renamed
			End If
		End If
		
		Dim vj As Integer
		Dim vj2 As Integer
		Dim ret As Integer
		Dim total_n As Integer
		Dim df As Integer
		
		ret = stat_makedata(f)
		If ret = 1 Then Exit Sub
		
		ret = stat_mean()
		If ret = 1 Then GoTo Error_Renamed
		
		' Unlike the Bonferroni handler, no normality or variance check is made here, so the
		' pooled results are used whatever the data look like.
		ret = set_poolt()
		If ret = 1 Then GoTo Error_Renamed
		
		
		total_n = 0
		For vj = 0 To gs_varnumber - 1
			total_n = total_n + gs_recnumber(vj)
		Next 
		df = total_n - gs_varnumber
		
		g_resgridrow = gs_varnumber + 6
		g_resgridcol = gs_varnumber
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For vj = 1 To gs_varnumber
			g_resgriddata(0, vj) = gs_varname(vj - 1)
		Next vj
		g_resgriddata(1, 0) = "データ数"
		g_resgriddata(2, 0) = "平均"
		g_resgriddata(3, 0) = "不偏分散"
		g_resgriddata(4, 0) = "Pooled不偏分散"
		g_resgriddata(4, 1) = Format(poolu)
		g_resgriddata(5, 0) = "自由度"
		g_resgriddata(5, 1) = Format(df)
		g_resgriddata(6, 0) = "確率範囲(両側)"
		For vj = 1 To gs_varnumber
			g_resgriddata(1, vj) = gs_recnumber(vj - 1)
			g_resgriddata(2, vj) = Format(gs_mean(vj - 1))
			g_resgriddata(3, vj) = Format(gs_var(vj - 1))
		Next vj
		
		For vj = 0 To gs_varnumber - 1
			g_resgriddata(7 + vj, 0) = "  " & gs_varname(vj)
			For vj2 = 0 To gs_varnumber - 1
				' Diagonal cells compare a group with itself and get a fixed "1.0000" instead of a
				' pqa_dist call.
				If vj = vj2 Then
					g_resgriddata(7 + vj, vj2 + 1) = "1.0000"
				Else
					Dim iprob As Integer
					' pqa_dist receives the scaled absolute pool value, the error degrees of
					' freedom and the group count, and returns a code: 0 shows "n.s.", 1 "p<0.05"
					' and 2 "p<0.01"; any other code leaves the cell empty.
					iprob = pqa_dist(Math.Abs(pool(vj, vj2) * 1.4142135623730951#), df, gs_varnumber)
					If iprob = 0 Then
						g_resgriddata(7 + vj, vj2 + 1) = "n.s."
					ElseIf iprob = 1 Then 
						g_resgriddata(7 + vj, vj2 + 1) = "p<0.05"
					ElseIf iprob = 2 Then 
						g_resgriddata(7 + vj, vj2 + 1) = "p<0.01"
					End If
				End If
			Next 
		Next vj
		
		g_resgridautodecimal = False
		g_resgridcaption = "Tukey-Kramerの方法"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		' Only rows 2–4 get a numeric format here, since the matrix holds text labels.
		g_frmResultGrid.set_format(2, 1, 4, g_resgridcol, "0.000")
		Exit Sub
		
Error_Renamed: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	' Scheffeの方法

	Private Sub cmdScheffe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScheffe.Click
		Dim f As Integer
		
		On Error GoTo Error_Renamed
		g_message = "処理できません。"
		
		If optData1.Checked Then
			If gs_pvarnumber <> 2 Then
				g_message = "変数を２つ選んで下さい。"
				GoTo Error_Renamed
			End If
			f = 0
		Else
			If optData2.Checked Then
				If gs_pvarnumber < 2 Then
					g_message = "変数を２つ以上選んで下さい。"
					GoTo Error_Renamed
				End If
				f = 3
			ElseIf optData3.Checked Then 
				g_message = "対応のあるデータは使えません。"
				GoTo Error_Renamed
			End If
		End If
		
		Dim vj As Integer
		Dim vj2 As Integer
		Dim ret As Integer
		Dim total_n As Integer
		Dim df As Integer
		
		Dim prob As Double
		Dim qq As Double
		
		ret = stat_makedata(f)
		If ret = 1 Then Exit Sub
		
		ret = stat_mean()
		If ret = 1 Then GoTo Error_Renamed
		
		ret = set_poolt()
		If ret = 1 Then GoTo Error_Renamed
		
		
		total_n = 0
		For vj = 0 To gs_varnumber - 1
			total_n = total_n + gs_recnumber(vj)
		Next 
		df = total_n - gs_varnumber
		
		g_resgridrow = gs_varnumber + 6
		g_resgridcol = gs_varnumber
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For vj = 1 To gs_varnumber
			g_resgriddata(0, vj) = gs_varname(vj - 1)
		Next vj
		g_resgriddata(1, 0) = "データ数"
		g_resgriddata(2, 0) = "平均"
		g_resgriddata(3, 0) = "不偏分散"
		g_resgriddata(4, 0) = "Pooled不偏分散"
		g_resgriddata(4, 1) = Format(poolu)
		g_resgriddata(5, 0) = "自由度"
		g_resgriddata(5, 1) = Format(df)
		g_resgriddata(6, 0) = "確率(片側)"
		For vj = 1 To gs_varnumber
			g_resgriddata(1, vj) = gs_recnumber(vj - 1)
			g_resgriddata(2, vj) = Format(gs_mean(vj - 1))
			g_resgriddata(3, vj) = Format(gs_var(vj - 1))
		Next vj
		
		For vj = 0 To gs_varnumber - 1
			g_resgriddata(7 + vj, 0) = "  " & gs_varname(vj)
			For vj2 = 0 To gs_varnumber - 1
				' Each pairwise value is squared and divided by groups − 1 before going to pf_dist
				' with (groups − 1, df) degrees of freedom; e.g. pool = 3 with 4 groups gives qq =
				' 9 / 3 = 3. Diagonal cells go through the same path.
				qq = (pool(vj, vj2) ^ 2) / (gs_varnumber - 1)
				prob = pf_dist(gs_varnumber - 1, df, qq)
				If prob > 1 Then prob = 1
				g_resgriddata(7 + vj, vj2 + 1) = Format(prob)
			Next 
		Next vj
		
		g_resgridautodecimal = False
		g_resgridcaption = "Scheffeの方法"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(2, 1, 4, g_resgridcol, "0.000")
		g_frmResultGrid.set_format(7, 1, g_resgridrow, g_resgridcol, "0.0000")
		Exit Sub
		
Error_Renamed: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	' データ形式

	Private Sub cmdData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdData.Click
		Dim i As Integer
		Dim j As Integer
		Dim a As Double
		On Error GoTo Error_Renamed
		
		' Rnd(-1) followed by Randomize(1) resets the generator to a fixed start, so every click
		' produces the same sample values.
		Rnd(-1)
		Randomize(1)
		
		' A rater count of 2 or more in txtDiv gives one column per rater; otherwise three
		' repeated-measurement columns are shown. Both layouts use six subject rows.
		If Val(txtDiv.Text) >= 2 Then
			g_resgridrow = 6
			g_resgridcol = CInt(Val(txtDiv.Text))
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For j = 0 To g_resgridcol - 1
				g_resgriddata(0, j + 1) = "検者" & Format(j + 1)
			Next 
			For i = 0 To g_resgridrow - 1
				g_resgriddata(i + 1, 0) = "被検者" & Format(i + 1)
			Next 
			
			For i = 0 To g_resgridrow - 1
				' Each subject gets a base in [5, 8), and each cell adds up to 0.9 to it, so
				' values within a row stay close, e.g. base 6.2 and Rnd 0.5 give 6.65.
				a = 5 + 3 * Rnd()
				For j = 0 To g_resgridcol - 1
					g_resgriddata(i + 1, j + 1) = Format(a + 0.9 * Rnd(), "0.00")
				Next 
			Next 
			
		Else
			g_resgridrow = 6
			g_resgridcol = 3
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For j = 0 To g_resgridcol - 1
				g_resgriddata(0, j + 1) = Format(j + 1) & "回目"
			Next 
			For i = 0 To g_resgridrow - 1
				g_resgriddata(i + 1, 0) = "被検者" & Format(i + 1)
			Next 
			
			For i = 0 To g_resgridrow - 1
				a = 5 + 3 * Rnd()
				For j = 0 To g_resgridcol - 1
					g_resgriddata(i + 1, j + 1) = Format(a + 0.9 * Rnd(), "0.00")
				Next 
			Next 
			
		End If
		
		g_resgridcaption = "信頼性分析データ形式"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		Exit Sub
		
Error_Renamed: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	' 級内相関係数を求める

	Private Sub cmdRVar2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRVar2.Click
		Dim ret As Integer
		
		On Error GoTo Error_Renamed
		g_message = "処理できません。"
		
		ret = stat_makedata(4)
		If ret = 1 Then Exit Sub
		
		' iccmode, adiv and mval are set on the form before set_var2b and disp_anova2b are called.
		iccmode = 1
		' adiv from txtDiv chooses mval: 1 gives mval = gs_varnumber, and 2 up to gs_varnumber
		' gives mval = 1. Larger counts are clamped to gs_varnumber, e.g. 5 with three variables
		' becomes 3. Zero, negative or non-numeric input is refused.
		adiv = CInt(Val(txtDiv.Text))
		If adiv = 1 Then
			mval = gs_varnumber
		ElseIf adiv > 1 And adiv <= gs_varnumber Then 
			mval = 1
		ElseIf adiv > 1 And adiv > gs_varnumber Then 
			mval = 1
			adiv = gs_varnumber
		Else
			g_message = "検者数が適切でありません。"
			GoTo Error_Renamed
		End If
		
		If adiv = 1 Or mval = 1 Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo Error_Renamed
			End If
			ret = stat_makedata(4)
			If ret = 1 Then GoTo Error_Renamed
			
			ret = set_var2b()
			If ret = 1 Then GoTo Error_Renamed
			
			ret = disp_anova2b()
			If ret = 1 Then GoTo Error_Renamed
			Exit Sub
			
		End If
		Exit Sub
		
Error_Renamed: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Splits the variation of a table with gs_varnumber columns and gs_recnumber(0) rows into
	''' column (sp), row (sq), total (st) and residual (se) sums of squares, all stored in
	''' form-level fields. It returns 0 on success, or 1 with g_message set on a runtime error.
	''' Every column is read for gs_recnumber(0) rows.
	''' </summary>
	Private Function set_conf1() As Integer
		Dim ret As Integer
		Dim var, n As Integer
		
		On Error GoTo Error_Renamed
		
		var = gs_varnumber
		n = gs_recnumber(0)
		
		Dim total As Double
		Dim tval_p, tval_q, sval As Double
		Dim data_p(), data_q() As Double
		ReDim data_p(var - 1)
		ReDim data_q(n - 1)
		
		total = 0
		Dim i, j As Integer
		For i = 0 To var - 1
			data_p(i) = 0 ' 訂正９．２５
			For j = 0 To n - 1
				total = total + gs_data(j, i)
				data_p(i) = data_p(i) + gs_data(j, i)
			Next 
		Next 
		
		sval = 0
		For j = 0 To n - 1
			data_q(j) = 0 ' 訂正９．２５
			For i = 0 To var - 1
				data_q(j) = data_q(j) + gs_data(j, i)
				sval = sval + gs_data(j, i) ^ 2
			Next 
		Next 
		
		' The correction term is the grand total squared over the cell count. Worked: columns (1,
		' 3) and (2, 4) give total 10 and correction 100 / 4 = 25. Column sums 4 and 6 give sp =
		' 52 / 2 − 25 = 1, and row sums 3 and 7 give sq = 58 / 2 − 25 = 4. The squares sum to 30,
		' so st = 5 and se = 5 − 1 − 4 = 0.
		tval_p = (total ^ 2) / var / n
		
		sp = 0
		For i = 0 To var - 1
			sp = sp + data_p(i) ^ 2
		Next 
		sp = sp / n - tval_p
		
		sq = 0
		For j = 0 To n - 1
			sq = sq + data_q(j) ^ 2
		Next 
		sq = sq / var - tval_p
		
		st = sval - tval_p
		' The residual is what remains after removing both main effects, so sp and sq must be
		' computed before it.
		se = st - sp - sq
		set_conf1 = 0
		Exit Function
		
Error_Renamed: 
		set_conf1 = 1
		g_message = "１配置信頼性分析の計算に問題があります。(set_conf1)"
	End Function
End Class
