' Decomposes a time series into two trend components, an amplitude and a cyclic component, and a
' residual, then tabulates and graphs them or runs a Ljung-Box test on the residual.
' cmdLjung_Click drives the pipeline: it loads the observations into the shared rdata array, each
' fitting step leaves in it what remains unexplained, and disp_LjungBox reads the final residual.
' Form-level arrays (rdata, detrend, yest, damp, dcycle) and counters (rmax, nmax, dstart, dend,
' dispdelay) carry state between steps, so the call order matters. Missing entries are marked with
' -9.99999999E+99 and shown as blank cells. set_arima builds its fit from one regression per time
' point and then undoes the differencing.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Math

Partial Public Class frmStm_TSeries
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Fills the shared result grid with the data, every component and the residual, then builds a
	''' graph table holding only the series whose checkboxes are ticked; returns 0 on success and 1
	''' on failure.
	''' </summary>
	Private Function disp_decomp() As Integer
		
		On Error GoTo ERR_Renamed
		g_message = "分解の表示に問題があります。(disp_decomp)"

		
		Dim i, ivcount As Integer
		Dim form As String
		
		'描画設定
		Dim check As Integer
		' set_graphdisp must succeed before anything is built, because its result of 1 aborts the
		' whole display.
		check = set_graphdisp()
		If check = 1 Then
			GoTo ERR_Renamed
		End If
		
		
		g_resgridcaption = "変動の分割"
		' The grid has one row per period across both the observed and the forecast span (nmax =
		' rmax + emax), plus header row 0.
		g_resgridrow = nmax
		g_resgridcol = 7
		
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		
		g_resgriddata(0, 1) = gs_varname(0)
		g_resgriddata(0, 2) = "予測値"
		g_resgriddata(0, 3) = "傾向変動１"
		g_resgriddata(0, 4) = "傾向変動２"
		g_resgriddata(0, 5) = "振幅変動"
		g_resgriddata(0, 6) = "周期変動"
		g_resgriddata(0, 7) = "残差"
		
		' Builds a format such as "0.00" when tdecimal is 2, so extrapolated time labels keep the
		' data's precision.
		form = "0."
		For i = 1 To tdecimal
			form = form & "0"
		Next 
		
		For i = 0 To nmax - 1
			' Rows below rmax are observations; later rows are forecast periods with no observed
			' value.
			If i < rmax Then
				If gs_varnumber = 1 Then
					g_resgriddata(i + 1, 0) = Format(i, "")
				ElseIf gs_varnumber = 2 Then 
					g_resgriddata(i + 1, 0) = gs_data(i, 1)
				End If
				g_resgriddata(i + 1, 1) = gs_data(i, 0)
			Else
				If gs_varnumber = 1 Then
					g_resgriddata(i + 1, 0) = Format(i, "")
				ElseIf gs_varnumber = 2 Then 
					' Extrapolates the time axis from the last observed time: with a last time of
					' 2000.5 and tperiod 0.5, row i = rmax gets 2001.0.
					g_resgriddata(i + 1, 0) = Format(gs_data(rmax - 1, 1) + tperiod * (i - rmax + 1), form)
				End If
				g_resgriddata(i + 1, 1) = ""
			End If
		Next i
		
		' Component columns start at dstart, because earlier periods were used up by model
		' start-up and have no fitted value.
		For i = dstart To nmax - 1
			' The fitted value is atrend + etrend + amplitude × cycle, and it is left blank when
			' either trend or the cycle is missing.
			If datrend(i) <> -9.99999999E+99 And detrend(i) <> -9.99999999E+99 And dcycle(i) <> -9.99999999E+99 Then
				g_resgriddata(i + 1, 2) = datrend(i) + detrend(i) + damp(i) * dcycle(i)
			Else
				g_resgriddata(i + 1, 2) = ""
			End If
			
			If datrend(i) <> -9.99999999E+99 Then
				g_resgriddata(i + 1, 3) = datrend(i)
			Else
				g_resgriddata(i + 1, 3) = ""
			End If
			
			If detrend(i) <> -9.99999999E+99 Then
				g_resgriddata(i + 1, 4) = detrend(i)
			Else
				g_resgriddata(i + 1, 4) = ""
			End If
			
			If damp(i) <> -9.99999999E+99 Then
				g_resgriddata(i + 1, 5) = damp(i)
			Else
				g_resgriddata(i + 1, 5) = ""
			End If
			
			If dcycle(i) <> -9.99999999E+99 Then
				g_resgriddata(i + 1, 6) = dcycle(i)
			Else
				g_resgriddata(i + 1, 6) = ""
			End If
			
			If rdata(i) <> -9.99999999E+99 Then
				g_resgriddata(i + 1, 7) = rdata(i)
			Else
				g_resgriddata(i + 1, 7) = ""
			End If
		Next i
		
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		' Both grid and graph forms are disposed and recreated so no output from a previous run
		' remains.
		g_frmResultGrid.set_format(1, 2, g_resgridrow, 7, "0.00")
		
		'-------------------------------------------------------------------
		
		ivcount = 0
		If chkOriginal.Checked Then
			ivcount = ivcount + 1
		End If
		
		If chkEstimate.Checked Then
			ivcount = ivcount + 1
		End If
		
		If chkATrend.Checked Then
			ivcount = ivcount + 1
		End If
		
		If chkETrend.Checked Then
			ivcount = ivcount + 1
		End If
		
		If chkCycle.Checked Then
			ivcount = ivcount + 1
		End If
		
		If chkResidual.Checked Then
			ivcount = ivcount + 1
		End If
		
		' With nothing ticked this returns 0 rather than an error, leaving a prompt in g_message.
		If ivcount = 0 Then
			g_message = "グラフ表示を選んで下さい。"
			disp_decomp = 0
			Exit Function
		End If
		
		g_resgraphcaption = "グラフ"
		' The graph covers only the rows grstart..grend, so graph row r corresponds to grid row
		' grstart + r.
		g_resgraphrow = grend - grstart + 1
		g_resgraphcol = ivcount
		
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		g_graphtype = 45
		
		For i = grstart To grend
			' A leading "@" on a time label is stripped before it is used as a graph axis label.
			If SLeft(g_resgriddata(i + 1, 0), 1) = "@" Then
				g_resgraphdata(i + 1 - grstart, 0) = SRight(g_resgriddata(i + 1, 0), Len(g_resgriddata(i + 1, 0)) - 1)
			Else
				g_resgraphdata(i + 1 - grstart, 0) = g_resgriddata(i + 1, 0)
			End If
		Next i
		
		ivcount = 0
		If chkOriginal.Checked Then
			ivcount = ivcount + 1
			g_resgraphdata(0, ivcount) = gs_varname(0)
			For i = grstart To grend
				g_resgraphdata(i + 1 - grstart, ivcount) = g_resgriddata(i + 1, 1)
			Next i
		End If
		
		If chkEstimate.Checked Then
			ivcount = ivcount + 1
			g_resgraphdata(0, ivcount) = "予測値"
			For i = grstart To grend
				g_resgraphdata(i + 1 - grstart, ivcount) = g_resgriddata(i + 1, 2)
			Next i
		End If
		
		If chkATrend.Checked Then
			ivcount = ivcount + 1
			g_resgraphdata(0, ivcount) = "傾向変動１"
			For i = grstart To grend
				g_resgraphdata(i + 1 - grstart, ivcount) = g_resgriddata(i + 1, 3)
			Next i
		End If
		
		If chkETrend.Checked Then
			ivcount = ivcount + 1
			g_resgraphdata(0, ivcount) = "傾向変動２"
			For i = grstart To grend
				g_resgraphdata(i + 1 - grstart, ivcount) = g_resgriddata(i + 1, 4)
			Next i
		End If
		
		If chkCycle.Checked Then
			ivcount = ivcount + 1
			g_resgraphdata(0, ivcount) = "周期変動"
			For i = grstart To grend
				' The cycle series is plotted with its amplitude applied, as the product of grid
				' columns 5 and 6.
				g_resgraphdata(i + 1 - grstart, ivcount) = g_resgriddata(i + 1, 5) * g_resgriddata(i + 1, 6)
			Next i
		End If
		
		If chkResidual.Checked Then
			ivcount = ivcount + 1
			g_resgraphdata(0, ivcount) = "残差"
			For i = grstart To grend
				g_resgraphdata(i + 1 - grstart, ivcount) = g_resgriddata(i + 1, 7)
			Next i
		End If
		
        If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph

        ' The tick spacing chosen by the user in txtXDiv reaches the graph through gs_width(0).
        gs_width(0) = gdiv

		'グラフ描画
		g_frmResultGraph.pctGraph.Refresh()
		
		disp_decomp = 0
		Exit Function
		
ERR_Renamed: 
		'エラー時の処理
		disp_decomp = 1
	End Function
	
	
	''' <summary>
	''' Computes the second trend component: mode 0 sets it to zero throughout; otherwise the
	''' forecast model picked in cmbEModel fills yest, which becomes detrend and is subtracted from
	''' rdata.
	''' </summary>
	Private Function set_etrend(ByVal mode As Integer) As Integer
		
		On Error GoTo ERR_Renamed
		
		Dim i As Integer
		Dim check As Integer
		
		If mode = 0 Then
			
			For i = 0 To nmax - 1
				detrend(i) = 0
			Next i
			
		Else
			
			' dispdelay is reset here so that only the ARIMA branch sets a nonzero delay;
			' disp_LjungBox later reads it to shorten the lag range.
			dispdelay = 0
			
			'モデル別 予測値の計算
			If mode = 1 Then
				If cmbEModel.Text = emodel(0) Then
					check = set_avdiff()
					If check = 1 Then
						GoTo ERR_Renamed
					End If
					
				ElseIf cmbEModel.Text = emodel(1) Then
					check = set_esmooth()
					If check = 1 Then
						GoTo ERR_Renamed
					End If
					
				ElseIf cmbEModel.Text = emodel(2) Then
					check = set_brown()
					If check = 1 Then
						GoTo ERR_Renamed
					End If
					
				ElseIf cmbEModel.Text = emodel(3) Then '最近隣接法
					check = set_nearest()
					If check = 1 Then
						GoTo ERR_Renamed
					End If
					
				ElseIf cmbEModel.Text = emodel(4) Then 'ARIMAモデル
					check = set_arima()
					If check = 1 Then
						GoTo ERR_Renamed
					End If
					
					' With an MA part, the first 2·q + 5 fitted points are additionally skipped (q
					' = 2 skips 9), and there must still be data left after dstart.
					If mparam > 0 Then
						dispdelay = 2 * mparam + 5
					Else
						dispdelay = 0
					End If
					If dstart + dispdelay >= dend Then
						g_message = "データ数が少なすぎます。(cmdEModel)"
						GoTo ERR_Renamed
					Else
						dstart = dstart + dispdelay
					End If
				Else
					g_message = "この分析には使えません。(set_etrend)"
					GoTo ERR_Renamed
				End If
				
			End If
			
			
			' Subtracting the fit in place means rdata now holds whatever set_atrend left minus
			' this model, which is the series the later cycle steps receive.
			For i = 0 To nmax - 1
				If i >= dstart Then
					detrend(i) = yest(i)
				Else
					detrend(i) = -9.99999999E+99
				End If
				If i >= dstart And i <= dend Then
					rdata(i) = rdata(i) - yest(i)
				Else
					rdata(i) = -9.99999999E+99
				End If
			Next i
			
		End If
		
		set_etrend = 0
		Exit Function
		
ERR_Renamed: 
		'エラー時の処理
		set_etrend = 1
		g_message = "予測モデルの適用に問題があります。(set_etrend)"
	End Function
	
	''' <summary>
	''' Runs the full decomposition in a fixed order (setup, first trend, second trend, amplitude
	''' and cycle) and then reports a Ljung-Box test on the remaining residual; any failing step
	''' shows g_message in a message box.
	''' </summary>
	Private Sub cmdLjung_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLjung.Click
		
		On Error GoTo ERR_Renamed
		
		Dim i As Integer
		Dim check, findex As Integer
		
		g_message = "処理できません。(cmdDecomp)"
		
		If chkPlot.Checked Then
			' Keeps the same g_integer(3) flag that chkPlot_CheckedChanged maintains, so the state
			' is right even if the box was never toggled.
			g_integer(3) = 0
		Else
			g_integer(3) = 1
		End If
		
		If gs_pvarnumber < 1 Or gs_pvarnumber > 2 Then
			g_message = "変数を１つか２つ選んで下さい。"
			GoTo ERR_Renamed
		End If
		
		If Val(txtXDiv.Text) <= 0 Then
			g_message = "グラフ表示の目盛り間隔が正しくありません。"
			GoTo ERR_Renamed
		Else
			gdiv = txtXDiv.Text
		End If
		
		'変数・時間軸の決定
		findex = set_sel()
		' A set_sel result of 3 ends the handler without a message; -1 is treated as an error.
		If findex = 3 Then
			Exit Sub
		End If
		If findex = -1 Then
			GoTo ERR_Renamed
		End If
		
		'共通のデータを作る
		check = stat_makedata(4)
		If check = 1 Then
			GoTo ERR_Renamed
		End If
		
		check = set_tperiod(0)
		If check = 1 Then
			GoTo ERR_Renamed
		End If
		
		rmax = gs_recnumber(0)
		
		'予測期間のデータセットアップ
		check = stat_setestdata()
		If check = 1 Then
			GoTo ERR_Renamed
		End If
		emax = gs_estnumber
		' nmax spans the observed records plus the forecast periods set up by stat_setestdata, and
		' every component array is sized from it.
		nmax = rmax + emax
		
		dstart = 0
		dend = rmax - 1
		
		ReDim datrend(nmax), detrend(nmax), damp(nmax), dcycle(nmax), rdata(nmax)
		
		' The residual starts as the raw observations inside dstart..dend and missing elsewhere.
		For i = 0 To nmax - 1
			If i >= dstart And i <= dend Then
				rdata(i) = gs_data(i, 0)
			Else
				rdata(i) = -9.99999999E+99
			End If
		Next i
		
		'傾向変動
		If chkDATrend.Checked Then
			check = set_atrend(findex, 1)
		Else
			check = set_atrend(findex, 0)
		End If
		If check = 1 Then
			GoTo ERR_Renamed
		End If
		
		'傾向変動２
		If chkDETrend.Checked Then
			check = set_etrend(1)
		Else
			check = set_etrend(0)
		End If
		If check = 1 Then
			GoTo ERR_Renamed
		End If
		
		' prdata keeps a copy of the residual taken after both trend steps and before the cycle
		' steps change rdata; the loop runs to nmax, which fits because the arrays were
		' dimensioned with nmax.
		ReDim prdata(nmax)
		For i = 0 To nmax
			prdata(i) = rdata(i)
		Next i
		
		'周期変動・振幅変動
		If chkDCycle.Checked Then
			If chkDAmp.Checked Then
				check = set_amplitude(1)
				If check = 1 Then
					GoTo ERR_Renamed
				End If
				check = set_cycle(1)
				If check = 1 Then
					GoTo ERR_Renamed
				End If
			Else
				check = set_amplitude(0)
				If check = 1 Then
					GoTo ERR_Renamed
				End If
				check = set_cycle(1)
				If check = 1 Then
					GoTo ERR_Renamed
				End If
			End If
			
			check = set_rdcycle()
			If check = 1 Then
				GoTo ERR_Renamed
			End If
		Else
			check = set_amplitude(0)
			If check = 1 Then
				GoTo ERR_Renamed
			End If
			check = set_cycle(0)
			If check = 1 Then
				GoTo ERR_Renamed
			End If
		End If
		
		
		'Ljung Box検定の結果表示
		check = disp_LjungBox()
		If check = 1 Then
			GoTo ERR_Renamed
		End If
		
		Exit Sub
		
ERR_Renamed: 
		'エラー時の処理
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Computes lag correlations of the residual over dstart..rmax-1 and the Ljung-Box statistic
	''' for each lag count; when fewer than two lags are available it falls through into the error
	''' block and returns 1.
	''' </summary>
	Private Function disp_LjungBox() As Integer
		
		On Error GoTo ERR_Renamed
		
		Dim ivec() As Double
		Dim varlg As Integer
		Dim prarave, prarvar, prarcovr As Double
		Dim varave, varvar As Double
		Dim lrdata(), frdata() As Double
		
		Dim i, ii As Integer
		
		
		
		' Lag count: 24 for 30 or more records, else rmax − 6, each reduced by dstart and
		' dispdelay; rmax = 20 with no offsets gives 14.
		If rmax >= 30 Then
			varlg = 24 - dstart - dispdelay
		Else
			varlg = rmax - 6 - dstart - dispdelay
		End If
		
		If varlg >= 2 Then
			
			ReDim ivec(varlg)
			
			For i = 0 To varlg
				
				prarave = 0 : prarvar = 0 : prarcovr = 0
				varave = 0 : varvar = 0
				
				' For lag i, the series is paired with itself shifted by i, and means and
				' variances are taken separately over the two overlapping windows of rmax − dstart
				' − i points.
				For ii = dstart To rmax - 1 - i
					
					prarave = prarave + rdata(ii)
					varave = varave + rdata(ii + i)
					
					prarvar = prarvar + rdata(ii) ^ 2
					varvar = varvar + rdata(ii + i) ^ 2
					
					prarcovr = prarcovr + rdata(ii) * rdata(ii + i)
				Next ii
				
				prarave = prarave / (rmax - dstart - i)
				varave = varave / (rmax - dstart - i)
				
				prarvar = prarvar / (rmax - dstart - i) - prarave ^ 2
				varvar = varvar / (rmax - dstart - i) - varave ^ 2
				
				prarcovr = prarcovr / (rmax - dstart - i) - prarave * varave
				
				' Pearson correlation of the two windows; lag 0 is computed but only lags 1 and up
				' are used below.
				ivec(i) = prarcovr / (prarvar * varvar) ^ (0.5)
				
			Next i
			
			ReDim lrdata(varlg), frdata(varlg)
			
			For i = 1 To varlg
				lrdata(i) = 0
				For ii = 1 To i
					lrdata(i) = lrdata(i) + ivec(ii) ^ 2 / (rmax - dstart - ii)
				Next ii
				
				' Q(h) = n(n+2) Σ r_k²/(n−k) with n = rmax − dstart; for example n = 50 and r_1 =
				' 0.2 give Q(1) = 50·52·0.04/49 ≈ 2.12.
				lrdata(i) = lrdata(i) * (rmax - dstart) * (rmax - dstart + 2)
				' pchi2_dist is given the lag count i as degrees of freedom, which is also what
				' the grid shows in that column.
				frdata(i) = pchi2_dist(i, lrdata(i))
			Next i

            g_resgridcaption = "残差のLjung-Box検定"
            g_resgridrow = varlg
            g_resgridcol = 4

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "自己相関"
            g_resgriddata(0, 2) = "Ljung-Box値"
            g_resgriddata(0, 3) = "自由度"
            g_resgriddata(0, 4) = "検定確率"


            For i = 1 To g_resgridrow
                g_resgriddata(i, 0) = Format(i, "")
                g_resgriddata(i, 1) = ivec(i)
                g_resgriddata(i, 2) = lrdata(i)
                g_resgriddata(i, 3) = Format(i, "")
                g_resgriddata(i, 4) = frdata(i)
            Next i

            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.000")
            g_frmResultGrid.set_format(1, 4, g_resgridrow, 4, "0.000")

            disp_LjungBox = 0

            Exit Function

        End If

ERR_Renamed:
        'エラー時の処理
        g_message = "Ljung-Box検定の計算に問題があります。（データが少なすぎる可能性があります）(disp_LjungBox)"
        disp_LjungBox = 1

    End Function
	
	''' <summary>
	''' Fits an ARIMA(p, d, q) model with p, d and q read from cmbAR, cmbI and cmbMA, writes
	''' one-step fits and forecasts into yest on the original scale, and moves dstart forward past
	''' the start-up periods.
	''' </summary>
	Private Function set_arima() As Integer
		
		On Error GoTo ERR_Renamed
		
		Dim i, ii, j As Integer
		Dim check As Integer
		Dim rsum As Double
		Dim ddata(,) As Double
		Dim wdata() As Double
		Dim ostart As Integer
		Dim enoise(0) As Double
		enoise(0) = 0
		
		aparam = CInt(Val(cmbAR.Text))
		iparam = CInt(Val(cmbI.Text))
		mparam = CInt(Val(cmbMA.Text))
		
		Dim maxorder As Integer
		If aparam >= mparam Then
			maxorder = aparam
		Else
			maxorder = mparam
		End If
		
		ostart = dstart
		' Skips start-up periods: p = 1, d = 1, q = 1 gives maxorder 1 and moves dstart forward by
		' 1 + 1 + 1 + 1 + 2 = 6; ostart keeps the old start for indexing regression rows.
		dstart = dstart + maxorder + aparam + mparam + iparam + 2
		
		ReDim yest(nmax - 1)
		ReDim wdata(rmax - 1)
		ReDim ddata(rmax - 1, iparam)
		
		'差分系列の作成
		For i = 0 To rmax - 1
			ddata(i, 0) = rdata(i)
		Next i
		
		' Column j of ddata holds the j-th difference, defined from index j onward: ddata(i, j) =
		' ddata(i, j−1) − ddata(i−1, j−1).
		For j = 1 To iparam
			For i = j - 1 To rmax - 1
				wdata(i) = ddata(i, j - 1)
			Next i
			For i = j To rmax - 1
				ddata(i, j) = wdata(i) - wdata(i - 1)
			Next i
		Next j
		
		For i = dstart - 1 To rmax - 1
			yest(i) = ddata(i, iparam)
		Next i
		
		If maxorder > 0 Then
			
			'誤差系列の初期値
			ReDim enoise(nmax - 1)
			' Rnd(-1) followed by Randomize(1) reseeds the generator, so the same noise series is
			' produced on every call.
			Rnd(-1)
			Randomize(1)
			For i = 0 To nmax - 1
				rsum = 0
				For ii = 1 To 12
					rsum = rsum + Rnd()
				Next ii
				' The sum of 12 uniform draws minus 6 has mean 0 and variance 1 and stands as the
				' initial error series.
				enoise(i) = rsum - 6
			Next i
			
			'データ期間の推定
			For j = dstart To dend + 1
				ts_varnumber = aparam + mparam + 1
				ts_recnumber = j - iparam - maxorder - ostart
				ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
				
				For i = ostart + iparam + maxorder To j - 1
					ts_data(i - iparam - maxorder - ostart, 0) = ddata(i, iparam)
					For ii = 1 To aparam
						ts_data(i - iparam - maxorder - ostart, ii) = ddata(i - ii, iparam)
					Next ii
					For ii = 1 To mparam
						ts_data(i - iparam - maxorder - ostart, aparam + ii) = enoise(i - ii)
					Next ii
				Next i
				
				check = set_tsreg2()
				If check = 1 Then
					GoTo ERR_Renamed
				End If
				
				' The regression coefficients come back in breg: breg(0) is the intercept, then
				' the p AR terms, then the q MA terms.
				yest(j) = breg(0)
				For ii = 1 To aparam
					yest(j) = yest(j) + breg(ii) * ddata(j - ii, iparam)
				Next ii
				For ii = 1 To mparam
					yest(j) = yest(j) + breg(aparam + ii) * enoise(j - ii)
				Next ii
				
				If j < rmax Then
					' In-sample, the error series is overwritten with the actual one-step
					' residual, so later MA regressors use real errors instead of random draws.
					enoise(j) = ddata(j, iparam) - yest(j)
				End If
			Next j
			
		End If
		
		'予測期間の推定
		If aparam > 0 Or mparam > 0 Then
			' Starts at rmax + 1 because the in-sample loop already filled yest(dend + 1), which
			' is rmax when dend = rmax − 1; beyond rmax, earlier forecasts stand in for unknown
			' observations.
			For j = rmax + 1 To nmax - 1
				ts_varnumber = aparam + mparam + 1
				ts_recnumber = j - iparam - maxorder - ostart
				ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
				
				For i = iparam + maxorder + ostart To j - 1
					For ii = 0 To aparam
						If i - ii < rmax Then
							ts_data(i - iparam - maxorder - ostart, ii) = ddata(i - ii, iparam)
						Else
							ts_data(i - iparam - maxorder - ostart, ii) = yest(i - ii)
						End If
					Next ii
					For ii = 1 To mparam
						ts_data(i - iparam - maxorder - ostart, aparam + ii) = enoise(i - ii)
					Next ii
				Next i
				
				check = set_tsreg2()
				If check = 1 Then
					GoTo ERR_Renamed
				End If
				
				yest(j) = breg(0)
				For ii = 1 To aparam
					If j - ii < rmax Then
						yest(j) = yest(j) + breg(ii) * ddata(j - ii, iparam)
					Else
						yest(j) = yest(j) + breg(ii) * yest(j - ii)
					End If
				Next ii
				For ii = 1 To mparam
					yest(j) = yest(j) + breg(aparam + ii) * enoise(j - ii)
				Next ii
			Next j
		End If
		
		'差分の復元
		If iparam > 0 Then
			Dim ytemp(nmax - 1) As Double
			' Differencing is undone one level at a time, from d down to 1, each level using the
			' data of the level below.
			For j = iparam To 1 Step -1
				For i = dstart - 1 To nmax - 1
					ytemp(i) = yest(i)
				Next i
				yest(dstart - 1) = ddata(dstart - 1, j - 1)
				For i = dstart To nmax - 1
					If i < rmax Then
						' In-sample fits add the predicted difference to the previous actual
						' value; forecasts are summed cumulatively, so a last level of 10 with
						' predicted differences 2 and 3 gives 12 and 15.
						yest(i) = ddata(i - 1, j - 1) + ytemp(i)
					Else
						yest(i) = yest(i - 1) + yest(i)
					End If
				Next i
			Next j
		End If
		
		set_arima = 0
		Exit Function
		
ERR_Renamed: 
		'エラー時の処理
		set_arima = 1
		g_message = "ARIMA の計算に問題があります。(set_ARIMA)"
	End Function
	
	''' <summary>
	''' Keeps the shared flag g_integer(3) in step with the chkPlot checkbox (0 when checked).
	''' </summary>
	Private Sub chkPlot_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPlot.CheckedChanged
		If chkPlot.Checked Then g_integer(3) = 0 Else g_integer(3) = 1
	End Sub
	
	''' <summary>
	''' Clicking a group box returns focus to the form.
	''' </summary>
	Private Sub GroupBox1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.Focus()
	End Sub
	
	Private Sub GroupBox2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.Focus()
	End Sub
	
	Private Sub GroupBox3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox3.Click
		Me.Focus()
	End Sub
	
	Private Sub GroupBox4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox4.Click
		Me.Focus()
	End Sub
	
	Private Sub GroupBox5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.Focus()
	End Sub
	
	Private Sub GroupBox6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.Focus()
	End Sub
	
	''' <summary>
	''' Enables the parameter box only for amodel entries 0, 1, 6 and 8, labels it to match and
	''' fills in the stored default (0.5 for entry 8); other models clear and disable it.
	''' </summary>
	Private Sub cmbAModel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAModel.SelectedIndexChanged
		
		
		If cmbAModel.Text = amodel(0) Then
			txtAModel.Enabled = True
			lblAModel.Text = "平均期間"
			txtAModel.Text = Format(amodelparam(0), "")
			
		ElseIf cmbAModel.Text = amodel(1) Then 
			txtAModel.Enabled = True
			lblAModel.Text = "平均期間"
			txtAModel.Text = Format(amodelparam(1), "")
			
		ElseIf cmbAModel.Text = amodel(6) Then 
			txtAModel.Enabled = True
			lblAModel.Text = "次数"
			txtAModel.Text = Format(amodelparam(6), "")
			
		ElseIf cmbAModel.Text = amodel(8) Then 
			txtAModel.Enabled = True
			lblAModel.Text = "バンド幅"
			txtAModel.Text = "0.5"
			
		Else
			lblAModel.Text = "パラメータ"
			txtAModel.Text = ""
			txtAModel.Enabled = False
		End If
		
	End Sub

    ''' <summary>
    ''' Writes help text about the time axis, decomposition inputs and plotting with resprint and
    ''' opens it in a fresh text result window of fixed size.
    ''' </summary>
    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click

        resprint("時間軸について")
        resprint("　時間軸は不要ですが、選ぶときはデータ、時間の順です。")
        resprint("　時間軸が選択されない場合、軸は 0,1,2,… と変化します。")
        resprint("　これを「時間」ではなく「期」と呼ぶことにします。")
        resprint("　時間軸を追加すると、軸は「時間」の進み方になります。")
        resprint("　これはすべての出力で同じです。")
        resprint("　数値でない場合があるため、時間軸にレコード名は使いません。")
        resprint("")
        resprint("傾向変動１分解と振幅変動分解で出力されるパラメータ値について")
        resprint("　時間軸が選択されない場合は「期」、選択された場合は「時間」の単位です。")
        resprint("")
        resprint("変動の分解について")
        resprint("　周期はカンマで区切って、入力できます。")
        resprint("　周期の入力は時間軸が選択されない場合は「期」、")
        resprint("　　選択された場合は「時間」を使います。")
        resprint("　ピリオドグラムなどで求めた値をそのまま使って下さい。")
        resprint("")
        resprint("ラグ・スペクトル分解の交差相関について")
        resprint("　ここでは、変数を２つか３つ選択して下さい。３つ目が時間軸です。")
        resprint("")
        resprint("描画について")
        resprint("　描画の期間差分と期間比の右のテキストボックスには、")
        resprint("　　比較する「期」の長さを入力して下さい。")

        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub

End Class
