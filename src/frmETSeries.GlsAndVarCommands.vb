' Three button handlers turn time-series model results into output windows. Each one first
' rebuilds the shared data with set_tsdata and then runs a model routine (set_tsGLS or
' set_tsregvarvec), whose results sit in module-level arrays and scalars. The GLS and VAR-forecast
' handlers fill g_resgriddata, set its caption and cell formats, and replace g_frmResultGrid. The
' lag test writes lines through resprint and replaces g_frmResultText. Any runtime error, or a
' setup return value of 1, jumps to L1, which shows g_message in a message box.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class frmETSeries
	Inherits System.Windows.Forms.Form

	Private Sub cmdGLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGLS.Click
		On Error GoTo L1
		g_message = "時系列回帰分析の計算に問題があります。"
		Dim b, c, d As Integer
		Dim f As Integer
		f = set_tsdata()
		If f = 1 Then GoTo L1
		f = set_tsGLS()
		If f = 1 Then GoTo L1
		' The handler stops here after set_tsGLS has already run, so with the HAC box checked no
		' GLS results are shown.
		If chkHAC.Checked Then
			g_message = "HAC統計量は使いません。"
			GoTo L1
		End If
		' Row layout: row 0 is headers, rows 1 to ts_varnumber-1 are variables, row ts_varnumber
		' is the intercept, then one row per Φ lag, then a label row and a value row. For example,
		' ts_varnumber=3 and gl_lag=2 give the intercept in row 3, Φ1 and Φ2 in rows 4 and 5,
		' labels in row 6 and values in row 7.
		g_resgridrow = ts_varnumber + 2 + gl_lag
		g_resgridcol = 8
		' ReDim takes upper bounds, so the array spans columns 0 to 8, and column 8 holds BIC and
		' AIC in rows 1 to 4.
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		g_resgriddata(0, 0) = ts_varname(0)
		For b = 1 To ts_varnumber - 1
			g_resgriddata(b, 0) = ts_varname(b)
		Next b
		g_resgriddata(ts_varnumber, 0) = "切片"
		g_resgriddata(0, 1) = "偏回帰係数"
		g_resgriddata(0, 2) = "標準化係数"
		g_resgriddata(0, 3) = "標準誤差"
		' Coefficient rows use gl_recnumber-ts_varnumber degrees of freedom, while the Φ rows
		' below use gl_recnumber-2*gl_lag.
		g_resgriddata(0, 4) = "t値 (df=" & Format(gl_recnumber - ts_varnumber, "") & ")"
		g_resgriddata(0, 5) = "p値"
		g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
		g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
		For c = 1 To ts_varnumber - 1
			g_resgriddata(c, 0) = ts_varname(c)
			g_resgriddata(c, 1) = ts_bparam(c)
			g_resgriddata(c, 2) = ts_bsparam(c)
			g_resgriddata(c, 3) = ts_stterr(c)
			g_resgriddata(c, 4) = ts_bparam(c) / ts_stterr(c)
			' gs_signif values 0 and 2 double the stored probability as a two-sided p-value; other
			' values show it unchanged.
			If gs_signif = 0 Or gs_signif = 2 Then
				g_resgriddata(c, 5) = 2 * ts_tprob(c)
			Else
				g_resgriddata(c, 5) = ts_tprob(c)
			End If
			' Bound = coefficient ∓ standard error × vt_dist(df, gs_sigvalue/2). With
			' gs_sigvalue=0.05 the header reads 95.0% and vt_dist receives 0.025.
			g_resgriddata(c, 6) = ts_bparam(c) - ts_stterr(c) * vt_dist(gl_recnumber - ts_varnumber, gs_sigvalue / 2)
			g_resgriddata(c, 7) = ts_bparam(c) + ts_stterr(c) * vt_dist(gl_recnumber - ts_varnumber, gs_sigvalue / 2)
		Next c
		' Index 0 of the coefficient arrays is the intercept, placed after the variable rows.
		g_resgriddata(ts_varnumber, 0) = "切片"
		g_resgriddata(ts_varnumber, 1) = ts_bparam(0)
		g_resgriddata(ts_varnumber, 2) = ts_bsparam(0)
		g_resgriddata(ts_varnumber, 3) = ts_stterr(0)
		g_resgriddata(ts_varnumber, 4) = ts_bparam(0) / ts_stterr(0)
		If gs_signif = 0 Or gs_signif = 2 Then
			g_resgriddata(ts_varnumber, 5) = 2 * ts_tprob(0)
		Else
			g_resgriddata(ts_varnumber, 5) = ts_tprob(0)
		End If
		g_resgriddata(ts_varnumber, 6) = ts_bparam(0) - ts_stterr(0) * vt_dist(gl_recnumber - ts_varnumber, gs_sigvalue / 2)
		g_resgriddata(ts_varnumber, 7) = ts_bparam(0) + ts_stterr(0) * vt_dist(gl_recnumber - ts_varnumber, gs_sigvalue / 2)
		For d = 0 To gl_lag - 1
			g_resgriddata(ts_varnumber + 1 + d, 0) = "Φ" & Format(d + 1, "")
			g_resgriddata(ts_varnumber + 1 + d, 1) = gl_phi(d)
			g_resgriddata(ts_varnumber + 1 + d, 2) = gl_sphi(d)
			g_resgriddata(ts_varnumber + 1 + d, 3) = gl_stterr(d)
			g_resgriddata(ts_varnumber + 1 + d, 4) = gl_phi(d) / gl_stterr(d)
			If gs_signif = 0 Or gs_signif = 2 Then
				g_resgriddata(ts_varnumber + 1 + d, 5) = 2 * gl_tprob(d)
			Else
				g_resgriddata(ts_varnumber + 1 + d, 5) = gl_tprob(d)
			End If
			g_resgriddata(ts_varnumber + 1 + d, 6) = gl_phi(d) - gl_stterr(d) * vt_dist(gl_recnumber - 2 * gl_lag, gs_sigvalue / 2)
			g_resgriddata(ts_varnumber + 1 + d, 7) = gl_phi(d) + gl_stterr(d) * vt_dist(gl_recnumber - 2 * gl_lag, gs_sigvalue / 2)
		Next d
		g_resgriddata(g_resgridrow - 1, 1) = "R"
		g_resgriddata(g_resgridrow - 1, 2) = "R^2"
		g_resgriddata(g_resgridrow - 1, 3) = "調整済R"
		g_resgriddata(g_resgridrow - 1, 4) = "調整済R^2"
		g_resgriddata(g_resgridrow - 1, 5) = "有効性F値"
		g_resgriddata(g_resgridrow - 1, 6) = "有効性p値"
		' R and adjusted R are taken as square roots of the stored R^2 values.
		g_resgriddata(g_resgridrow, 1) = ts_r2 ^ 0.5
		g_resgriddata(g_resgridrow, 2) = ts_r2
		g_resgriddata(g_resgridrow, 3) = ts_rb2 ^ 0.5
		g_resgriddata(g_resgridrow, 4) = ts_rb2
		g_resgriddata(g_resgridrow, 5) = ts_tfval
		g_resgriddata(g_resgridrow, 6) = ts_tfprob
		' Reaching gl_maxloop iterations is labelled as non-convergence; either way the iteration
		' count is shown.
		If gl_loop < gl_maxloop Then
			g_resgriddata(g_resgridrow - 1, 0) = "収束:" & Format(gl_loop, "")
		Else
			g_resgriddata(g_resgridrow - 1, 0) = "非収束:" & Format(gl_loop, "")
		End If
		g_resgriddata(g_resgridrow, 0) = "N=" & Format(gl_recnumber, "")
		g_resgriddata(1, 8) = "BIC"
		g_resgriddata(2, 8) = ts_BIC
		g_resgriddata(3, 8) = "AIC"
		g_resgriddata(4, 8) = ts_AIC
		g_resgridautodecimal = False
		g_resgridcaption = "偏回帰係数と検定"
		' The previous result window is disposed before the global reference is replaced, so only
		' one grid stays open.
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		' This block covers the coefficient and Φ rows in columns 1 to 7; the next calls cover the
		' summary values and the BIC/AIC cells.
		g_frmResultGrid.set_format(1, 1, ts_varnumber + gl_lag, 7, "0.0000")
		g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 4, "0.000")
		g_frmResultGrid.set_format(g_resgridrow, 5, g_resgridrow, 6, "0.0000")
		g_frmResultGrid.set_format(1, 8, 4, 8, "0.000")
		Exit Sub
L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub cmdVARPreed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVARPreed.Click
		On Error GoTo L1
		g_message = "VAR予測の計算に問題があります。"
		Dim b, c As Integer
		Dim d As Integer
		d = set_tsdata()
		If d = 1 Then GoTo L1
		d = set_tsregvarvec()
		If d = 1 Then GoTo L1
		' Rows 1 to ts_recnumber hold observations and the next estnumber rows hold forecasts;
		' each series takes three columns. With nvec=2, series 0 uses columns 1 to 3 and series 1
		' uses columns 4 to 6.
		g_resgridrow = ts_recnumber + estnumber
		g_resgridcol = 3 * nvec
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For b = 0 To ts_recnumber - 1
			g_resgriddata(b + 1, 0) = ts_recname(b)
		Next b
		For b = 0 To estnumber - 1
			g_resgriddata(ts_recnumber + b + 1, 0) = "予測" & Format(b + 1, "")
		Next b
		For c = 0 To nvec - 1
			g_resgriddata(0, 3 * c + 1) = "実測" & ts_varname(c)
			g_resgriddata(0, 3 * c + 2) = "予測値"
			g_resgriddata(0, 3 * c + 3) = "残差"
			For b = 0 To ts_recnumber - 1
				g_resgriddata(b + 1, 3 * c + 1) = ydatavec(c, b)
				g_resgriddata(b + 1, 3 * c + 2) = ts_yregvec(c, b)
				' Residual = observed minus fitted value.
				g_resgriddata(b + 1, 3 * c + 3) = ydatavec(c, b) - ts_yregvec(c, b)
			Next b
			' ts_yregvec continues past ts_recnumber with forecasts, so forecast rows fill only
			' the predicted column.
			For b = 0 To estnumber - 1
				g_resgriddata(ts_recnumber + b + 1, 3 * c + 2) = ts_yregvec(c, ts_recnumber + b)
			Next b
		Next c
		g_resgridautodecimal = False
		g_resgridcaption = "VAR予測値と残差"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		For c = 0 To nvec - 1
			' Only the predicted and residual columns of each series get four decimals.
			g_frmResultGrid.set_format(1, 3 * c + 2, g_resgridrow, 3 * c + 3, "0.0000")
		Next c
		Exit Sub
L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub cmdVARLagtest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVARLagtest.Click
		On Error GoTo L1
		g_message = "VAR予測の計算に問題があります。"
		Dim b As Integer
		Dim c As Integer
		Dim d As String
		c = set_tsdata()
		If c = 1 Then GoTo L1
		c = set_tsregvarvec()
		If c = 1 Then GoTo L1
		d = "ラグ最高次数の結合仮説の検定"
		resprint(d)
		d = ""
		resprint(d)
		d = "最高次数"
		resprint(d)
		For b = 0 To nvec - 1
			' Shows each series' highest lag order from nlagc.
			d = "　" & ts_varname(b) & " > " & Format(nlagc(b), "")
			resprint(d)
		Next b
		d = "均一分散誤差"
		resprint(d)
		d = "　F値      " & Format(frtvec, g_dec)
		resprint(d)
		d = "　自由度　 " & Format(dfqval, "") & " , ∞"
		resprint(d)
		' The probability comes from pchi2_dist with dfqval and the F value, matching the "dfqval,
		' ∞" degrees label. The heteroskedastic variant below uses the same degrees of freedom.
		d = "　確率値　 " & Format(pchi2_dist(dfqval, frtvec), g_dec)
		resprint(d)
		d = "不均一分散誤差"
		resprint(d)
		d = "　F値      " & Format(frzvec, g_dec)
		resprint(d)
		d = "　自由度　 " & Format(dfqval, "") & " , ∞"
		resprint(d)
		d = "　確率値　 " & Format(pchi2_dist(dfqval, frzvec), g_dec)
		resprint(d)
		d = "BIC,AIC"
		resprint(d)
		d = "　BIC　　　" & Format(bicvec, g_dec)
		resprint(d)
		d = "　AIC　　　" & Format(aicvec, g_dec)
		resprint(d)
		g_restextcaption = "ラグ最高次数結合仮説検定"
		If Not IsNothing(g_frmResultText) Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
		Exit Sub
L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
End Class
