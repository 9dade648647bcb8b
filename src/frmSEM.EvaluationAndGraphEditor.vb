' Event handlers on the main SEM form. The evaluation handler prints a model-evaluation report
' from the globals left by an analysis, then fills g_resgriddata for a new result grid window; it
' refuses to run while g_analyzed is 0, and chkStandard resets that flag. The graph handlers
' exchange table data with the graph editor through the shared gr_rownumber, gr_colnumber and
' gr_data globals. cmdGOutput copies the current page into those globals and opens a new editor.
' cmdGInput reads the editor back into the grid editor and LPSimplex.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
#End Region

Partial Public Class frmSEM
	Inherits System.Windows.Forms.Form
#Region "Variables"
	''' <summary>
	''' Record of a parameter's name, its start and destination indices and an integer type code.
	''' </summary>
	Public Structure ParDataType
		Dim name As String
		Dim start As Integer
		Dim dest As Integer
		Dim type As Integer
	End Structure
	Public Structure VarDataType
		Dim name As String
		Dim obs As Boolean
		Dim struct As Boolean
		Dim out As Double
	End Structure
#End Region
	
	''' <summary>
	''' Every failure, including runtime errors, jumps to PMERR, which shows whatever g_message
	''' holds at that moment.
	''' </summary>
	Private Sub cmdEval_Click(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs) Handles cmdEval.Click
		Dim pvalue As Double
		Dim f As Double
		Dim paramcap As String
		Dim i As Integer
		Dim g_resbuf As String
		On Error GoTo PMERR
		g_message = "計算に問題があります。(cmdPMatrix)"
		' A zero g_analyzed means no analysis has run since the last reset, so the generic message
		' is replaced by a prompt to run the analysis.
		If g_analyzed = 0 Then
			g_message = "解析を実行して下さい。"
			GoTo PMERR
		End If
		' Parameters flagged 1 in paramcheck are reported as absolute values, and all others keep
		' their sign; for example, -0.7 flagged 1 is shown as 0.7.
		ReDim dispparam(paramno - 1)
		For i = 0 To paramno - 1
			If paramcheck(i) = 1 Then
				dispparam(i) = Abs(paramvalue(i))
			Else
				dispparam(i) = paramvalue(i)
			End If
		Next 
		If fitdf >= 0 Then
			pvalue = pchi2_dist(fitdf, fitchisq)
		End If
		g_resbuf = "モデル評価の詳細"
		Call resprint(g_resbuf)
		If rdbEst1.Checked = True Then
			g_resbuf = "分析法　　　　　最小2乗法"
			Call resprint(g_resbuf)
		ElseIf rdbEst2.Checked = True Then 
			g_resbuf = "分析法　　　　　最尤法"
			Call resprint(g_resbuf)
		End If
		g_resbuf = "使用乱数Seed　　" & randseed
		Call resprint(g_resbuf)
		g_resbuf = ""
		Call resprint(g_resbuf)
		g_resbuf = "全変数数　　　　" & stvarno + errvarno
		Call resprint(g_resbuf)
		g_resbuf = "　構造変数数　　" & LSet(stvarno, 5)
		Call resprints(g_resbuf)
		g_resbuf = "　誤差変数数　　" & LSet(errvarno, 5)
		Call resprint(g_resbuf)
		g_resbuf = "　観測変数数　　" & LSet(obsvarno, 5)
		Call resprints(g_resbuf)
		' Latent variables are all variables minus observed ones, and endogenous variables are all
		' variables minus outvarno; for example, stvarno 5, errvarno 3 and obsvarno 4 give 4
		' latent variables.
		g_resbuf = "　潜在変数数　　" & LSet(stvarno + errvarno - obsvarno, 5)
		Call resprint(g_resbuf)
		g_resbuf = "　外生変数数　　" & LSet(outvarno, 5)
		Call resprints(g_resbuf)
		g_resbuf = "　内生変数数　　" & LSet(stvarno + errvarno - outvarno, 5)
		Call resprint(g_resbuf)
		' The equation count is the number of distinct entries in the observed covariance matrix
		' plus one per unobserved structural variable; for example, obsvarno 4 and stvarno 5 give
		' 10 + 1 = 11, and the independent count then subtracts the outvarno - errvarno
		' identities.
		g_resbuf = "全方程式数　　　" & LSet(obsvarno * (obsvarno + 1) / 2 + (stvarno - obsvarno), 5)
		Call resprint(g_resbuf)
		g_resbuf = "　独立方程式数　" & LSet(obsvarno * (obsvarno + 1) / 2 + (stvarno - obsvarno) - (outvarno - errvarno), 5)
		Call resprints(g_resbuf)
		g_resbuf = "　恒等式数　　　" & LSet(outvarno - errvarno, 5)
		Call resprint(g_resbuf)
		g_resbuf = "全係数数　　　　" & paramno
		Call resprint(g_resbuf)
		g_resbuf = "　パス係数数　　" & LSet(paramno - correlno, 5)
		Call resprints(g_resbuf)
		g_resbuf = "　共分散係数数　" & LSet(correlno, 5)
		Call resprint(g_resbuf)
		g_resbuf = "自由度　　　　　" & fitdf
		Call resprint(g_resbuf)
		g_resbuf = ""
		Call resprint(g_resbuf)
		g_resbuf = "パラメータの推定値と検定"
		Call resprint(g_resbuf)
		If rdbEst1.Checked = True Then
			g_resbuf = "  パラメータ        To and From              値"
			Call resprint(g_resbuf)
		ElseIf rdbEst2.Checked = True Then 
			g_resbuf = "  パラメータ        To and From              値  標準誤差    統計量  両側確率"
			Call resprint(g_resbuf)
		End If
		For i = 0 To paramno - 1
			' A paramcheck value of 2 marks a two-headed covariance path; anything else is printed
			' as a directed path. The names come from griddata's header row (destination) and
			' header column (start), shifted by 1 past the label cell.
			If paramcheck(i) = 2 Then
				paramcap = rsetb(griddata(0, paramdest(i) + 1), 10) & " <-> " & lsetb(griddata(paramstart(i) + 1, 0), 10)
			Else
				paramcap = rsetb(griddata(0, paramdest(i) + 1), 10) & " <-  " & lsetb(griddata(paramstart(i) + 1, 0), 10)
			End If
			If rdbEst1.Checked = True Then
				g_resbuf = "  " & LSet(paramname(i), 10) & paramcap & RSet(Format(dispparam(i), g_dec), 10)
				Call resprint(g_resbuf)
			ElseIf rdbEst2.Checked = True Then 
				' Under maximum likelihood the test statistic is the estimate divided by the
				' square root of sigtx's diagonal entry, and the p value doubles pnorm_dist of its
				' magnitude; for example, estimate 0.6 and sigtx 0.04 give a standard error of 0.2
				' and f = 3.
				f = dispparam(i) / sigtx(i, i) ^ 0.5
				pvalue = 2 * pnorm_dist(Abs(f))
				g_resbuf = "  " & LSet(paramname(i), 10) & _
						paramcap & RSet(Format(dispparam(i), g_dec), 10) & _
						RSet(Format(sigtx(i, i) ^ 0.5, g_dec), 10) & _
						RSet(Format(f, g_dec), 10) & _
						RSet(Format(pvalue, g_dec), 10)
				Call resprint(g_resbuf)
			End If
		Next i
		g_resbuf = "評価関数値　　　" & Format(minfval, g_dec)
		Call resprint(g_resbuf)
		g_resbuf = ""
		Call resprint(g_resbuf)
		g_resbuf = "変数の分散"
		Call resprint(g_resbuf)
		g_resbuf = "　変数　　　　　　　分散"
		Call resprint(g_resbuf)
		For i = 0 To orgvarno - 1
			g_resbuf = "　" & lsetb(griddata(0, i + 1), 10) & _
					RSet(Format(dispvar(i), g_dec), 10)
			Call resprint(g_resbuf)
		Next i
		g_resbuf = ""
		Call resprint(g_resbuf)
		g_resbuf = "推定値の評価"
		Call resprint(g_resbuf)
		If rdbEst2.Checked = True Then
			g_resbuf = "推定値の検定（データ数が増えれば「正しくない」と結論され易いことに注意）"
			Call resprint(g_resbuf)
			' The chi-square test is only printed for positive degrees of freedom, and the model
			' is declared rejected when pvalue is below 0.05.
			If fitdf > 0 Then
				pvalue = pchi2_dist(fitdf, fitchisq)
				g_resbuf = "     χ2値  自由度  片側確率"
				Call resprint(g_resbuf)
				g_resbuf = _
						RSet(Format(fitchisq, g_dec), 10) & _
						RSet(Format(fitdf, ""), 8) & _
						RSet(Format(pvalue, g_dec), 10)
				Call resprint(g_resbuf)
				If pvalue < 0.05 Then
					g_resbuf = "  Ｐ＜0.05より、構成されたモデルは正しくない。"
					Call resprint(g_resbuf)
				Else
					g_resbuf = "　Ｐ≧0.05より、構成されたモデルは正しい。"
					Call resprint(g_resbuf)
				End If
			Else
				g_resbuf = "自由度の値が" & fitdf & "のため計算できません。(df>0)"
				Call resprint(g_resbuf)
			End If
		End If
		g_resbuf = ""
		Call resprint(g_resbuf)
		g_resbuf = "適合度指標"
		Call resprint(g_resbuf)
		g_resbuf = "  自由度　　" & Format(fitdf, "")
		Call resprint(g_resbuf)
		g_resbuf = "  GFI（≧0.9 が良いが、自由度が小さくなると改善されることに注意"
		Call resprint(g_resbuf)
		g_resbuf = "    " & Format(fitgfi, g_dec)
		Call resprint(g_resbuf)
		g_resbuf = "  AGFI（AGFI≦GFI 自由度を小さくしても必ずしも改善されない）"
		Call resprint(g_resbuf)
		' AGFI, and RMSEA below, are printed only when fitdf is positive; otherwise a message
		' quoting fitdf is printed.
		If fitdf > 0 Then
			g_resbuf = "    " & Format(fitagfi, g_dec)
			Call resprint(g_resbuf)
		Else
			g_resbuf = "自由度の値が" & fitdf & "のため計算できません。(df>0)"
			Call resprint(g_resbuf)
		End If
		If rdbEst2.Checked = True Then
			g_resbuf = ""
			Call resprint(g_resbuf)
			g_resbuf = "情報量基準　χ2-2*df"
			Call resprint(g_resbuf)
			g_resbuf = "  AIC（モデル比較の代表的指標、値が小さいほど良いモデル）"
			Call resprint(g_resbuf)
			g_resbuf = "       標本数が多くなると自由度が小さいほど「良く」なる特徴を持つ）"
			Call resprint(g_resbuf)
			g_resbuf = "    " & Format(fitaic, g_dec)
			Call resprint(g_resbuf)
			g_resbuf = "  CAIC（AICより標本の影響を抑えた指標）"
			Call resprint(g_resbuf)
			g_resbuf = "    " & Format(fitcaic, g_dec)
			Call resprint(g_resbuf)
			
			g_resbuf = ""
			Call resprint(g_resbuf)
			g_resbuf = "自由度当りのモデルの分布と最尤モデルとの乖離を表す指標"
			Call resprint(g_resbuf)
			g_resbuf = "  RMSEA（≦0.05:当てはまりが良い、≧0.1:当てはまりが悪い）"
			Call resprint(g_resbuf)
			If fitdf > 0 Then
				g_resbuf = "    " & Format(fitrmsea, g_dec)
				Call resprint(g_resbuf)
			Else
				g_resbuf = "自由度の値が" & fitdf & "のため計算できません。(df>0)"
				Call resprint(g_resbuf)
			End If
			
		End If
		
		g_restextcaption = "モデルの評価"
		' Existing result windows are disposed before new ones are created, so each global refers
		' to at most one live instance.
		If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
		g_frmResultText = New frmResultText
		g_frmResultText.Width = 600
		' Rows 1 to paramno hold parameters and the extra last row holds minfval in column 1.
		' Least squares uses 4 data columns and maximum likelihood adds standard error, statistic
		' and p value up to 7. ReDim takes upper bounds, so index 0 is the header row and label
		' column.
		g_resgridrow = paramno + 1
		If rdbEst1.Checked = True Then
			g_resgridcol = 4
		ElseIf rdbEst2.Checked = True Then 
			g_resgridcol = 7
		End If
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		g_resgriddata(0, 1) = "変数"
		g_resgriddata(0, 2) = ""
		g_resgriddata(0, 3) = "変数"
		g_resgriddata(0, 4) = "推定値"
		If rdbEst2.Checked = True Then
			g_resgriddata(0, 5) = "標準誤差"
			g_resgriddata(0, 6) = "検定値"
			g_resgriddata(0, 7) = "両側確率"
		End If
		For i = 0 To paramno - 1
			g_resgriddata(i + 1, 0) = paramname(i)
			g_resgriddata(i + 1, 1) = griddata(0, paramdest(i) + 1)
			If paramcheck(i) = 2 Then
				g_resgriddata(i + 1, 2) = "<->"
			Else
				g_resgriddata(i + 1, 2) = "<-"
			End If
			g_resgriddata(i + 1, 3) = griddata(paramstart(i) + 1, 0)
			g_resgriddata(i + 1, 4) = dispparam(i)
			If rdbEst2.Checked = True Then
				f = dispparam(i) / sigtx(i, i) ^ 0.5
				pvalue = 2 * pnorm_dist(Abs(f))
				g_resgriddata(i + 1, 5) = sigtx(i, i) ^ 0.5
				g_resgriddata(i + 1, 6) = f
				g_resgriddata(i + 1, 7) = pvalue
			End If
		Next i
		g_resgriddata(paramno + 1, 0) = "評価関数値"
		g_resgriddata(paramno + 1, 1) = minfval
		
		g_resgridcaption = "パラメータ推定値"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		If rdbEst1.Checked = True Then
			' Parameter rows show the estimate column (plus standard error and statistic under
			' maximum likelihood) to three decimals and the p value to four; the last row formats
			' only the minfval cell.
			g_frmResultGrid.set_format(1, 4, g_resgridrow - 1, 4, "0.000")
			g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 1, "0.000")
		ElseIf rdbEst2.Checked = True Then 
			g_frmResultGrid.set_format(1, 4, g_resgridrow - 1, 6, "0.000")
			g_frmResultGrid.set_format(1, 7, g_resgridrow - 1, 7, "0.0000")
			g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 1, "0.000")
		End If
		
		Exit Sub
PMERR: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' MouseDown fires before Click, so the label changes before any Click handling of the button
	''' runs.
	''' </summary>
	Private Sub cmdAnalyze_MouseDown(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdAnalyze.MouseDown
		lblAnalyze.Text = "実行中"
	End Sub
	
	Private Sub chkStandard_CheckedChanged(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs) Handles chkStandard.CheckedChanged
		' Changing standardization invalidates earlier results, so cmdEval refuses to report until
		' the analysis is run again.
		g_analyzed = 0
	End Sub
	
	Private Sub cmdGEdit_Click(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs) Handles cmdGEdit.Click
		On Error GoTo graphef
		g_message = "グラフィックエディタが開けません。"
		gr_buttonmode = 1
		If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
		g_frmGraphEdit = New frmGraphEdit
		Exit Sub
graphef: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdGInput_Click(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs) Handles cmdGInput.Click
		On Error GoTo graphin
		g_message = "グラフィックデータが読めません。"
		' The steps run in order: the editor writes its data, the grid editor takes it, and then
		' LPSimplex receives the gr_ globals. Any error, including a graph editor that was never
		' opened, ends at graphin.
		Call g_frmGraphEdit.set_gdata()
		Call g_frmGridEdit.set_org()
		Call LPSimplex.set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
		Exit Sub
graphin: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdGOutput_Click(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs) Handles cmdGOutput.Click
		Dim ir, ic, ans As Integer
		On Error GoTo graphout
		g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"
		' Only square tables are accepted. The copy runs from index 0 to include the label row and
		' column, so an n-by-n page fills gr_data(0..n, 0..n).
		If g_rownumber(g_currentpage) <> g_colnumber(g_currentpage) Then GoTo graphout
		gr_rownumber = g_rownumber(g_currentpage)
		gr_colnumber = g_colnumber(g_currentpage)
		ReDim gr_data(gr_rownumber, gr_colnumber)
		For ir = 0 To gr_rownumber
			For ic = 0 To gr_colnumber
				gr_data(ir, ic) = g_grid(g_currentpage, ir, ic)
			Next ic
		Next ir
		gr_buttonmode = 1
		If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
		g_frmGraphEdit = New frmGraphEdit
		' Any result from set_pgdata other than 1 is treated as a failure and shows the message.
		ans = g_frmGraphEdit.set_pgdata()
		If ans <> 1 Then GoTo graphout
		Exit Sub
graphout: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdGAdd_Click(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs) Handles cmdGAdd.Click
		
		' The add mode is set before the grid editor's add handler runs, and then the graph data
		' is pulled in exactly as cmdGInput does before focus returns to the grid.
		g_editaddmode = 1
		Call g_frmGridEdit.M_I_PAdd_Click(eventSender, eventArgs)
		Call cmdGInput_Click(eventSender, eventArgs)
		g_frmGridEdit.grdData.Focus()
		
	End Sub
End Class
