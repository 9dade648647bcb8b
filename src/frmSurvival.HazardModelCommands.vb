' Fits a Weibull or mixed-Weibull proportional hazard model and sends its results to shared result
' windows. Each command handler runs the same chain: stat_makedata(4), then set_KMtable, then
' WeibullHazard when the mixture count is 1 or mwHazard when it is 2 or more. The chain stops at
' the first step that returns 1 and shows g_message. The fitted values left in shared fields such
' as beta, aparam, mbeta and mpparam are then read back to fill a coefficient grid, a prediction
' display or survival graphs. disp_glife_KM draws the step table that set_KMtable leaves in sdata2
' together with the model curve averaged over covariates.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class frmSurvival
	Inherits System.Windows.Forms.Form
	'Survival.frmで使用する変数
	
	Private Function disp_glife_KM() As Integer
		
		On Error GoTo ErrorHandler
		Dim j, i, k, m As Integer
		
		Dim aname(gs_recnumber(0) - 1) As String
		Dim adata(gs_recnumber(0) - 1) As Double
		ReDim wpred(gs_recnumber(0) - 1)
		
		Dim xdata(,) As Double
		Dim fdata(,) As Double
		Dim pnum, pf As Integer
		Dim rmap() As Integer
		Dim nrow, ncol As Integer
		Dim pstep, xstep, ydata() As Double
		Dim xx As Double
		
		Dim xmax, xmin As Double
		Dim xdiv As Integer
		Dim urho() As Double
		Dim pdata(gs_recnumber(0) - 1) As Double
		
		ReDim urho(ndist - 1)
		
		'データのセット（アクティブシートを選択）
		If txtPPage.Text = "" Then
			pf = g_currentpage
		Else
			pf = VB.Val(txtPPage.Text) - 1
			g_message = "このグラフは適合度確認用です。予測用頁は指定できません。(disp_glife_KM)"
			disp_glife_KM = 1
			Exit Function
		End If
		
		'予測用ページでは最後の変数が予測対象の変数となる。
		nbvar = gs_varnumber - 1
		ReDim rmap(nbvar - 1)
		pnum = 0
		For j = 1 To gs_varnumber - 1
			ncol = g_colnumber(pf)
			For k = 1 To ncol
				If gs_varname(j) = g_grid(pf, 0, k) Then
					rmap(j - 1) = k
					pnum = pnum + 1
					Exit For
				End If
			Next k
		Next j
		
		If pnum < gs_varnumber - 1 Then
			g_message = "予測用ページの変数名が一致しません。(disp_glife)"
			disp_glife_KM = 1
			Exit Function
		End If
		
		' Grid rows start at 1 because row 0 holds headers, and column 0 holds the row name. Rows
		' with any blank covariate cell are dropped whole, so nrow can be smaller than
		' g_rownumber(pf).
		ReDim xdata(g_rownumber(pf), nbvar - 1)
		nrow = 0
		For i = 0 To g_rownumber(pf) - 1
			m = 0
			For j = 0 To nbvar - 1
				If g_grid(pf, (i + 1), rmap(j)) = "" Then
					m = 1
				End If
			Next j
			If m = 0 Then
				aname(nrow) = g_grid(pf, (i + 1), 0)
				For j = 0 To nbvar - 1
					xdata(nrow, j) = g_grid(pf, (i + 1), rmap(j))
				Next j
				nrow = nrow + 1
			End If
		Next i
		pnum = nrow
		
		'打切りデータかけが正しくない場合
		k = set_KMtable
		If k = 1 Then
			GoTo ErrorHandler
		End If
		
		' xmax is the largest start or end time over intervals 0..ndiv of group 0, and it sets the
		' span of the model curve.
		xmax = 0
		For i = 0 To ndiv
			If sdata2(i, 0).stime > xmax Then
				xmax = sdata2(i, 0).stime
			End If
			If sdata2(i, 0).etime > xmax Then
				xmax = sdata2(i, 0).etime
			End If
		Next i
		
		' The curve is sampled at 101 evenly spaced times. For example, xmax = 50 gives xstep =
		' 0.5 and points 0, 0.5, …, 50.
		xdiv = 100
		xstep = xmax / xdiv
		
		ReDim fdata(xdiv, pnum - 1)
		If ndist = 1 Then
			For i = 0 To pnum - 1
				pstep = beta(0)
				For j = 0 To nbvar - 1
					pstep = pstep + xdata(i, j) * beta(j + 1)
				Next j
				' S(0) is set to 1 directly because Log(0) at k = 0 is undefined. For k ≥ 1 this
				' is S(t) = exp(-exp(a·ln t + β0 + Σxβ)).
				fdata(0, i) = 1
				For k = 1 To xdiv
					xx = Math.Log(xstep * k)
					fdata(k, i) = Math.Exp(-Math.Exp(aparam * xx + pstep))
				Next k
			Next i
		Else
			' The mixture curve is Σ p_m·exp(-t^a_m·exp(Σxβ + γ_m)). It has no separate intercept:
			' each component's γ_m takes that role. At k = 0, t^a_m is 0 for positive a_m, so the
			' point equals the sum of the weights.
			For i = 0 To pnum - 1
				pstep = 0
				For j = 0 To nbvar - 1
					pstep = pstep + xdata(i, j) * mbeta(j)
				Next j
				For k = 0 To xdiv
					xx = xstep * k
					fdata(k, i) = 0
					For m = 0 To ndist - 1
						fdata(k, i) = fdata(k, i) + mpparam(m) * Math.Exp(-(xx ^ maparam(m)) * Math.Exp(pstep + mgparam(m)))
					Next m
				Next k
			Next i
		End If
		
		' The plotted model curve is the plain mean of the per-row survival curves over the pnum
		' complete rows.
		ReDim ydata(xdiv)
		For k = 0 To xdiv
			ydata(k) = 0
			For i = 0 To pnum - 1
				ydata(k) = ydata(k) + fdata(k, i)
			Next i
			ydata(k) = ydata(k) / pnum
		Next k
		
		' Only group 0 of sdata2 is drawn.
		ngroup = 1
		
		'出力データセット
		
		g_resgraphcaption = "累積生存関数グラフ"
		g_graphtype = 32
		' Row 0 holds the header, and each interval k takes rows 2k+1 and 2k+2. With ndiv = 3,
		' rows 1–8 are used, so 2·ndiv+2 is the highest index.
		g_resgraphrow = 2 * ndiv + 2
		g_resgraphcol = 2 * ngroup
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For i = 0 To ngroup - 1
			If rdbData1.Checked Then
				g_resgraphdata(0, (2 * i + 1)) = "生存関数" & gs_catname1(i)
			Else
				g_resgraphdata(0, (2 * i + 1)) = "生存関数" & Format(i + 1)
			End If
		Next i
		
		For i = 0 To ngroup - 1
			pnum = 0
			For k = 0 To ndiv
				' Each interval becomes a flat step: (stime, talive) then (etime, talive). At the
				' first interval whose alive count is 0, only its start point is written and every
				' later interval is blanked, so the line ends there.
				If sdata2(k, i).alive > 0 And pnum = 0 Then
					g_resgraphdata((2 * k + 1), (2 * i + 1)) = sdata2(k, i).stime
					g_resgraphdata((2 * k + 1), (2 * i + 2)) = sdata2(k, i).talive
					g_resgraphdata((2 * k + 2), (2 * i + 1)) = sdata2(k, i).etime
					g_resgraphdata((2 * k + 2), (2 * i + 2)) = sdata2(k, i).talive
				ElseIf sdata2(k, i).alive = 0 And pnum = 0 Then
					g_resgraphdata((2 * k + 1), (2 * i + 1)) = sdata2(k, i).stime
					g_resgraphdata((2 * k + 1), (2 * i + 2)) = sdata2(k, i).talive
					g_resgraphdata((2 * k + 2), (2 * i + 1)) = ""
					g_resgraphdata((2 * k + 2), (2 * i + 2)) = ""
					pnum = 1
				ElseIf pnum = 1 Then
					g_resgraphdata((2 * k + 1), (2 * i + 1)) = ""
					g_resgraphdata((2 * k + 1), (2 * i + 2)) = ""
					g_resgraphdata((2 * k + 2), (2 * i + 1)) = ""
					g_resgraphdata((2 * k + 2), (2 * i + 2)) = ""
				End If
			Next k
		Next i
		
		' Only one graph window is kept: the old one is disposed before a new one is built.
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		
		g_frmResultGraph.graph_subaxis = 1
		g_frmResultGraph.graph_notes = 1
		g_frmResultGraph.survivalcurve = 99
		' Column 0 carries the 101 averaged survival values. Cell (0,1) carries xmax, from which
		' the times of those points follow as i·xmax/100.
		ReDim g_frmResultGraph.survivalparam(xdiv, 1)
		For i = 0 To xdiv
			g_frmResultGraph.survivalparam(i, 0) = ydata(i)
		Next i
		
		g_frmResultGraph.survivalparam(0, 1) = xmax
		g_frmResultGraph.pctGraph.Refresh()
		
		disp_glife_KM = 0
		Return disp_glife_KM
ErrorHandler: 
		g_message = "生存関数の描画に問題があります。(disp_glife_KM)"
		disp_glife_KM = 1
	End Function
	
	Private Sub cmdPred_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPred.Click
		
		'予測グラムの計算と予測結果の表示
		On Error GoTo ErrorHandler
		Dim j, i As Integer
		' A preset generic message. Callees may overwrite g_message before returning 1, and
		' runtime errors caught by On Error show whatever text is current.
		g_message = "計算に問題があります。"
		
		j = stat_makedata(4)
		If j = 1 Then
			GoTo ErrorHandler
		End If
		
		'打切りデータかけが正しくない場合
		j = set_KMtable
		If j = 1 Then
			GoTo ErrorHandler
		End If
		
		' Val gives 0 for blank or non-numeric text. Any value below 1 skips fitting, and
		' disp_wlife still runs on whatever parameters are already stored.
		ndist = VB.Val(txtMix2.Text)
		If ndist = 1 Then
			j = WeibullHazard
			If j = 1 Then
				GoTo ErrorHandler
			End If
		ElseIf ndist >= 2 Then
			j = mwHazard
			If j = 1 Then
				GoTo ErrorHandler
			End If
		End If
		
		j = disp_wlife
		If j = 1 Then
			GoTo ErrorHandler
		End If
		
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdMWHazard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMWHazard.Click
		
		On Error GoTo ErrorHandler
		Dim k, j, i As Integer
		g_message = "計算に問題があります。"
		
		k = stat_makedata(4)
		If k = 1 Then
			GoTo ErrorHandler
		End If
		
		'打切りデータの設定
		k = set_KMtable
		If k = 1 Then
			GoTo ErrorHandler
		End If
		
		ndist = VB.Val(txtMix2.Text)
		If ndist = 1 Then
			k = WeibullHazard
			If k = 1 Then
				GoTo ErrorHandler
			End If
			
			'ワイブルハザードモデルの出力
			g_resgridrow = nbeta + 2
			g_resgridcol = 6
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			
			g_resgriddata(0, 1) = "偏回帰係数"
			g_resgriddata(0, 2) = "標準誤差"
			g_resgriddata(0, 3) = "両側確率"
			' Confidence limits are estimate ± vnorm_dist(gs_sigvalue/2)·SE, where SE is the
			' square root of the stored variance. gs_sigvalue = 0.05 labels these columns 95.0%.
			g_resgriddata(0, 4) = Format(((1 - gs_sigvalue) * 100), "0.0") & "%下限"
			g_resgriddata(0, 5) = Format(((1 - gs_sigvalue) * 100), "0.0") & "%上限"
			g_resgriddata(0, 6) = "オッズ比"
			
			
			g_resgriddata(0, 0) = gs_varname(0)
			For j = 1 To nbeta - 1
				g_resgriddata(j, 0) = gs_varname(j)
			Next j
			g_resgriddata(nbeta, 0) = "切片"
			g_resgriddata(nbeta + 1, 0) = "a"
			For j = 1 To nbeta - 1
				g_resgriddata(j, 1) = Format(beta(j), "")
				g_resgriddata(j, 2) = Format(bvar(j) ^ 0.5, "")
				g_resgriddata(j, 3) = Format(bprob(j), "")
				g_resgriddata(j, 4) = Format(beta(j) - vnorm_dist(gs_sigvalue / 2) * bvar(j) ^ 0.5, "")
				g_resgriddata(j, 5) = Format(beta(j) + vnorm_dist(gs_sigvalue / 2) * bvar(j) ^ 0.5, "")
				' The odds-ratio column is exp(coefficient). It is left blank for the shape row,
				' which has no such ratio.
				g_resgriddata(j, 6) = Format(Math.Exp(beta(j)), "")
			Next j
			g_resgriddata(nbeta, 1) = Format(beta(0), "")
			g_resgriddata(nbeta, 2) = Format(bvar(0) ^ 0.5, "")
			g_resgriddata(nbeta, 3) = Format(bprob(0), "")
			g_resgriddata(nbeta, 4) = Format(beta(0) - vnorm_dist(gs_sigvalue / 2) * bvar(0) ^ 0.5, "")
			g_resgriddata(nbeta, 5) = Format(beta(0) + vnorm_dist(gs_sigvalue / 2) * bvar(0) ^ 0.5, "")
			g_resgriddata(nbeta, 6) = Format(Math.Exp(beta(0)), "")
			
			g_resgriddata(nbeta + 1, 1) = Format(aparam, "")
			g_resgriddata(nbeta + 1, 2) = Format(avar ^ 0.5, "")
			g_resgriddata(nbeta + 1, 3) = ""
			g_resgriddata(nbeta + 1, 4) = Format(aparam - vnorm_dist(gs_sigvalue / 2) * avar ^ 0.5, "")
			g_resgriddata(nbeta + 1, 5) = Format(aparam + vnorm_dist(gs_sigvalue / 2) * avar ^ 0.5, "")
			g_resgriddata(nbeta + 1, 6) = ""
			
			g_resgriddata(nbeta + 2, 0) = "R"
			g_resgriddata(nbeta + 2, 1) = wcorrel(0)
			g_resgriddata(nbeta + 2, 2) = "R^2"
			g_resgriddata(nbeta + 2, 3) = wcorrel(0) ^ 2
			g_resgriddata(nbeta + 2, 4) = "打切り率"
			g_resgriddata(nbeta + 2, 5) = stopratio(0)
			
			g_resgridautodecimal = False
			
			g_resgridcaption = "ワイブル比例ハザードモデル結果"
			
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			' The last row mixes labels with numbers and gets three decimals; every row above it
			' gets four.
			g_frmResultGrid.set_format(1, 1, g_resgridrow - 1, 6, "0.0000")
			g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 6, "0.000")
		ElseIf ndist >= 2 Then
			j = mwHazard
			If j = 1 Then
				GoTo ErrorHandler
			End If
			
			'比例ハザードモデルの結果の出力
			g_resgridrow = nbvar + 3 * ndist + 1
			g_resgridcol = 6
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			
			g_resgriddata(0, 1) = "偏回帰係数"
			g_resgriddata(0, 2) = "標準誤差"
			g_resgriddata(0, 3) = "両側確率"
			g_resgriddata(0, 4) = Format(((1 - gs_sigvalue) * 100), "0.0") & "%下限"
			g_resgriddata(0, 5) = Format(((1 - gs_sigvalue) * 100), "0.0") & "%上限"
			g_resgriddata(0, 6) = "オッズ比"
			
			For j = 1 To gs_varnumber - 1
				g_resgriddata(j, 0) = gs_varname(j)
			Next j
			
			For i = 0 To ndist - 1
				g_resgriddata(nbvar + 3 * i + 1, 0) = "出現確率" & Format(i + 1)
				g_resgriddata(nbvar + 3 * i + 2, 0) = "a" & Format(i + 1)
				g_resgriddata(nbvar + 3 * i + 3, 0) = "γ" & Format(i + 1)
			Next i
			
			
			For j = 0 To nbvar - 1
				g_resgriddata(j + 1, 1) = mbeta(j)
				g_resgriddata(j + 1, 2) = mbvar(j) ^ 0.5
				g_resgriddata(j + 1, 3) = mbprob(j)
				g_resgriddata(j + 1, 4) = mbeta(j) - vnorm_dist(gs_sigvalue / 2) * mbvar(j) ^ 0.5
				g_resgriddata(j + 1, 5) = mbeta(j) + vnorm_dist(gs_sigvalue / 2) * mbvar(j) ^ 0.5
				g_resgriddata(j + 1, 6) = Math.Exp(mbeta(j))
			Next j
			
			For i = 0 To ndist - 1
				'出現確率
				g_resgriddata(nbvar + 3 * i + 1, 1) = mpparam(i)
				' Mixing weights are shown as point values only, with no standard error or limits.
				g_resgriddata(nbvar + 3 * i + 1, 2) = ""
				g_resgriddata(nbvar + 3 * i + 1, 3) = ""
				g_resgriddata(nbvar + 3 * i + 1, 4) = ""
				g_resgriddata(nbvar + 3 * i + 1, 5) = ""
				g_resgriddata(nbvar + 3 * i + 1, 6) = ""
				
				g_resgriddata(nbvar + 3 * i + 2, 1) = maparam(i)
				g_resgriddata(nbvar + 3 * i + 2, 2) = mavar(i) ^ 0.5
				g_resgriddata(nbvar + 3 * i + 2, 3) = ""
				g_resgriddata(nbvar + 3 * i + 2, 4) = maparam(i) - vnorm_dist(gs_sigvalue / 2) * mavar(i) ^ 0.5
				g_resgriddata(nbvar + 3 * i + 2, 5) = maparam(i) + vnorm_dist(gs_sigvalue / 2) * mavar(i) ^ 0.5
				g_resgriddata(nbvar + 3 * i + 2, 6) = ""
				
				g_resgriddata(nbvar + 3 * i + 3, 1) = mgparam(i)
				g_resgriddata(nbvar + 3 * i + 3, 2) = mgvar(i) ^ 0.5
				g_resgriddata(nbvar + 3 * i + 3, 3) = ""
				g_resgriddata(nbvar + 3 * i + 3, 4) = mgparam(i) - vnorm_dist(gs_sigvalue / 2) * mgvar(i) ^ 0.5
				g_resgriddata(nbvar + 3 * i + 3, 5) = mgparam(i) + vnorm_dist(gs_sigvalue / 2) * mgvar(i) ^ 0.5
				g_resgriddata(nbvar + 3 * i + 3, 6) = ""
				
				' The summary row index does not depend on i, so every pass writes the same cells.
				g_resgriddata(nbvar + 3 * ndist + 1, 0) = "R"
				g_resgriddata(nbvar + 3 * ndist + 1, 1) = wcorrel(0)
				g_resgriddata(nbvar + 3 * ndist + 1, 2) = "R^2"
				g_resgriddata(nbvar + 3 * ndist + 1, 3) = wcorrel(0) ^ 2
				g_resgriddata(nbvar + 3 * ndist + 1, 4) = "打切り率"
				g_resgriddata(nbvar + 3 * ndist + 1, 5) = stopratio(0)
				
			Next i
			g_resgridautodecimal = False
			
			g_resgridcaption = "混合ワイブル比例ハザードモデル結果"
			
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 1, g_resgridrow - 1, 6, "0.0000")
			g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 6, "0.000")
		End If
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdFGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFGraph.Click
		
		'累積生存関数(F(x))のグラフ作成
		On Error GoTo ErrorHandler
		Dim j, k As Integer
		g_message = "計算に問題があります。"
		
		' Same fitting chain as the prediction command. Only the final step differs: it draws the
		' graph through disp_glife(1).
		k = stat_makedata(4)
		If k = 1 Then
			GoTo ErrorHandler
		End If
		
		'打切りデータの設定
		k = set_KMtable
		If k = 1 Then
			GoTo ErrorHandler
		End If
		
		ndist = VB.Val(txtMix2.Text)
		If ndist = 1 Then
			k = WeibullHazard
			If k = 1 Then
				GoTo ErrorHandler
			End If
		ElseIf ndist >= 2 Then
			k = mwHazard
			If k = 1 Then
				GoTo ErrorHandler
			End If
		End If
		k = disp_glife(1)
		If k = 1 Then
			GoTo ErrorHandler
		End If
		
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	'*****************************************************************
	'プロセス名 : SGraph
	'機能       : 生存関数のグラフ描画を行う
	'*****************************************************************
	Private Sub BtnSFunc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnSFunc.Click
		' The three buttons share SGraph and differ only in the mode index they pass: 0, 1 or 2.
		SGraph(0) '生存関数
	End Sub
	Private Sub BtnFFunc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnFFunc.Click
		SGraph(1) 'F(x)
	End Sub
	Private Sub BtnHFunc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnHFunc.Click
		SGraph(2) 'h(x)
	End Sub
End Class
