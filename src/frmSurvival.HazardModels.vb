' Fits Cox proportional hazards and Weibull regression models to survival data held in shared form
' state, each by Newton iteration, and shows the Cox results in a result grid. Both fitting
' functions read gs_data, where column 0 is the time (a trailing "+" marks a censored record) and
' the later columns are covariates. They write the coefficients, their variances and their
' two-sided probabilities into the shared arrays beta, bvar and bprob, and set nbeta. The button
' handler runs the data extraction, the table step and CoxHazard in that order, then builds
' g_resgriddata for a new result form. WeibullHazard also sets the shape parameter results and a
' fit correlation in wcorrel. Each fitting function returns 0 on success, or 1 with g_message set.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Partial Public Class frmSurvival
	Inherits System.Windows.Forms.Form
	'Cox比例ハザード,WeibullMによる推測の共通変数(時間が後になる)

	Private Function CoxHazard() As Integer
		'-------------------------------------------------------
		'Cox比例ハザードモデル計算、ニュートン法により収束計算
		'-------------------------------------------------------
		On Error GoTo ErrorHandler
		Dim i, j, k, m, inow As Integer
		' Each flag is 1 when the record's time string ends with "+", and 0 otherwise.
		Dim censor(gs_recnumber(0) - 1) As Integer
		Dim nevent() As Integer '区間ごとのイベント数
		Dim eventidx(,) As Integer '区間ごとのイベント対象者
		Dim nrisk() As Integer '区間ごとのリスク集合数
		Dim riskidx(,) As Integer '区間ごとのリスク集合対象者
		Dim stmp As String
		Dim betapre() As Double
		Dim sumexp() As Double
		Dim sumx(,) As Double
		Dim sumxx(,,) As Double
		Dim sumevx(,) As Double
		Dim u As Double
		Dim Bloop As Integer 'ニュートン法ループ数
		Dim ubeta() As Double
		Dim infmat(,) As Double
		Dim invmat(,) As Double
		Dim Epsiron As Double 'ニュートン法収束閾値
		Dim chflag As Integer
		Dim zvalue As Double
		For i = 0 To gs_recnumber(0) - 1
			If SRight(gs_data(i, 0), 1) = "+" Then
				censor(i) = 1
			Else
				censor(i) = 0
			End If
		Next i
		'区間ごとのイベント、リスク集合
		ReDim nevent(ndiv - 1)
		' Row j lists the record indices for interval j; only the first nevent(j) or nrisk(j)
		' entries of that row are filled.
		ReDim eventidx(ndiv - 1, gs_recnumber(0) - 1)
		ReDim nrisk(ndiv - 1)
		ReDim riskidx(ndiv - 1, gs_recnumber(0) - 1)
		For j = 0 To ndiv - 1
			nevent(j) = 0
			nrisk(j) = 0
			For i = 0 To gs_recnumber(0) - 1
				If censor(i) = 0 Then
					' An uncensored record is an event in interval j only if its time exactly
					' equals that interval's etime. It stays in every risk set whose etime it
					' reaches. For example, times 3, 5 and 5+ with etimes 3 and 5 give interval 0
					' events {3} with all three at risk, and interval 1 events {5} with 5 and 5+
					' at risk.
					If gs_data(i, 0) = sdata2(j, 0).etime Then
						eventidx(j, nevent(j)) = i
						nevent(j) = nevent(j) + 1
					End If
					If gs_data(i, 0) >= sdata2(j, 0).etime Then
						riskidx(j, nrisk(j)) = i
						nrisk(j) = nrisk(j) + 1
					End If
				Else
					' A censored record only joins risk sets; the "+" is stripped before the
					' numeric comparison.
					stmp = gs_data(i, 0)
					stmp = SLeft(stmp, Len(stmp) - 1)
					If Val(stmp) >= sdata2(j, 0).etime Then
						riskidx(j, nrisk(j)) = i
						nrisk(j) = nrisk(j) + 1
					End If
				End If
			Next i
		Next j
		' There is one coefficient per covariate column and no intercept column, since column 0
		' holds the time.
		nbeta = gs_varnumber - 1
		ReDim beta(nbeta - 1)
		ReDim betapre(nbeta - 1)
		ReDim sumevx(ndiv - 1, nbeta - 1)
		ReDim sumexp(ndiv - 1)
		ReDim sumx(ndiv - 1, nbeta - 1)
		ReDim sumxx(ndiv - 1, nbeta - 1, nbeta - 1)
		ReDim ubeta(nbeta - 1)
		ReDim infmat(nbeta - 1, nbeta - 1)
		ReDim invmat(nbeta - 1, nbeta - 1)
		For j = 0 To nbeta - 1
			u = 0
			For i = 0 To gs_recnumber(0) - 1
				u = u + gs_data(i, j + 1)
			Next i
			' The starting value is the reciprocal of the column sum; for example, a column
			' summing to 20 starts at 0.05.
			beta(j) = 1 / u
		Next j
		' Iteration stops when every coefficient moves by at most 0.0001, or fails after 5000
		' Newton steps.
		Bloop = 5000
		Epsiron = 0.0001
		For inow = 0 To Bloop - 1
			For j = 0 To nbeta - 1
				betapre(j) = beta(j)
			Next j
			'イベント対象者の共変量和
			For m = 0 To ndiv - 1
				' Sums the covariates of the records that have an event in interval m.
				For j = 0 To nbeta - 1
					sumevx(m, j) = 0
					For i = 0 To nevent(m) - 1
						sumevx(m, j) = sumevx(m, j) + gs_data(eventidx(m, i), j + 1)
					Next i
				Next j
			Next m
			'リスク集合の和
			For m = 0 To ndiv - 1
				sumexp(m) = 0
				For j = 0 To nbeta - 1
					sumx(m, j) = 0
					For k = 0 To nbeta - 1
						sumxx(m, j, k) = 0
					Next k
				Next j
				' For each risk set member, the weight exp(x·beta) is added into sumexp, sumx and
				' sumxx. These hold the weighted count, the weighted covariate sums and the
				' weighted cross-products for that interval.
				For i = 0 To nrisk(m) - 1
					u = 0
					For j = 0 To nbeta - 1
						u = u + gs_data(riskidx(m, i), j + 1) * beta(j)
					Next j
					u = Exp(u)
					sumexp(m) = sumexp(m) + u
					For j = 0 To nbeta - 1
						sumx(m, j) = sumx(m, j) + u * gs_data(riskidx(m, i), j + 1)
					Next j
					For j = 0 To nbeta - 1
						For k = 0 To nbeta - 1
							sumxx(m, j, k) = sumxx(m, j, k) + u * gs_data(riskidx(m, i), j + 1) * gs_data(riskidx(m, i), k + 1)
						Next k
					Next j
				Next i
			Next m
			'ベクトル生成
			For j = 0 To nbeta - 1
				ubeta(j) = 0
				For m = 0 To ndiv - 1
					' Score component: in each interval, the event covariate sum minus nevent
					' times the risk-weighted covariate mean. Tied events in an interval share one
					' risk-set denominator.
					ubeta(j) = ubeta(j) + (sumevx(m, j) - nevent(m) * sumx(m, j) / sumexp(m))
				Next m
			Next j
			'情報行列
			For j = 0 To nbeta - 1
				For k = 0 To nbeta - 1
					infmat(j, k) = 0
					For m = 0 To ndiv - 1
						' Builds the second derivative of the log partial likelihood; the loop
						' below negates it into the information matrix.
						infmat(j, k) = infmat(j, k) + nevent(m) * (-sumxx(m, j, k) / sumexp(m) + sumx(m, j) * sumx(m, k) / sumexp(m) ^ 2)
					Next m
				Next k
			Next j
			For j = 0 To nbeta - 1
				For k = 0 To nbeta - 1
					infmat(j, k) = -infmat(j, k)
				Next k
			Next j
			' invmat serves as the Newton step matrix here and, after the loop ends, as the
			' coefficient covariance.
			Call mat_inv(infmat, nbeta, invmat)
			'ループ内のベータを計算しなおし
			For j = 0 To nbeta - 1
				For k = 0 To nbeta - 1
					' beta is updated in place by invmat times ubeta, which is why betapre is
					' saved first for the convergence test.
					beta(j) = beta(j) + invmat(j, k) * ubeta(k)
				Next k
			Next j
			'収束判定
			chflag = 0
			For j = 0 To nbeta - 1
				If Abs(beta(j) - betapre(j)) > Epsiron Then chflag = 1
			Next j
			'chflag = 0なら収束
			If chflag = 0 Then Exit For
		Next inow
		' If the loop runs out, inow equals Bloop, and this is treated as a failure.
		If inow >= Bloop Then
			GoTo ErrorHandler
		End If
		ReDim bvar(nbeta - 1)
		ReDim bprob(nbeta - 1)
		'分散、両側確率
		For j = 0 To nbeta - 1
			' The variance comes from the inverse information of the final step. The two-sided
			' probability is twice pnorm_dist of |beta|/se.
			bvar(j) = invmat(j, j)
			zvalue = Abs(beta(j) / Math.Pow(bvar(j), 0.5))
			bprob(j) = 2 * pnorm_dist(zvalue)
		Next j
		CoxHazard = 0
		Exit Function
ErrorHandler:
		g_message = "Cox比例ハザードモデルの計算に問題があります。(CoxHazard)"
		CoxHazard = 1
	End Function

	Private Sub cmdCHazard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCHazard.Click
		
		On Error GoTo ErrorHandler
		Dim i, nret As Integer
		
		g_message = "計算に問題があります。"
		'データの抽出
		
		i = 4
		' Mode 4 is passed to the data extraction. Each step below returns 1 on failure and falls
		' to the shared message box.
		nret = stat_makedata(i)
		If nret = 1 Then
			GoTo ErrorHandler
		End If
		
		'Kaplan Meir Table の作成
		nret = set_KMtable()
		If nret = 1 Then
			GoTo ErrorHandler
		End If
		
		'Cox比例ハザードにより計算
		nret = CoxHazard
		If nret = 1 Then
			GoTo ErrorHandler
		End If
		
		'結果出力;グリッドに表示するデータのセット
		g_resgridrow = nbeta + 1
		g_resgridcol = 6
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		g_resgriddata(0, 1) = "偏回帰係数"
		
		g_resgriddata(0, 2) = "標準誤差"
		g_resgriddata(0, 3) = "両側確率"
		' The confidence label follows gs_sigvalue; for example, 0.05 gives "95.0%下限".
		g_resgriddata(0, 4) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
		g_resgriddata(0, 5) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
		
		g_resgriddata(0, 6) = "オッズ比"
		
		g_resgriddata(0, 0) = (gs_varname(0))
		For i = 0 To nbeta - 1
			g_resgriddata(i + 1, 0) = (gs_varname(i + 1))
		Next i
		For i = 0 To nbeta - 1
			g_resgriddata(i + 1, 1) = Format(beta(i), "")
			g_resgriddata(i + 1, 2) = Format(Math.Pow(bvar(i), 0.5), "")
			g_resgriddata(i + 1, 3) = Format(bprob(i), "")
			' Bounds are beta ± vnorm_dist(gs_sigvalue/2)·se; with 0.05 this uses
			' vnorm_dist(0.025). Column 6 is exp(beta).
			g_resgriddata(i + 1, 4) = Format(beta(i) - vnorm_dist(gs_sigvalue / 2) * Math.Pow(bvar(i), 0.5), "")
			g_resgriddata(i + 1, 5) = Format(beta(i) + vnorm_dist(gs_sigvalue / 2) * Math.Pow(bvar(i), 0.5), "")
			g_resgriddata(i + 1, 6) = Format(Math.Exp(beta(i)), "")
		Next i
		' The last row shows stopratio(0) in the second column.
		g_resgriddata(nbeta + 1, 1) = "打切り率"
		g_resgriddata(nbeta + 1, 2) = stopratio(0)
		
		
		'グリッド指定
		g_resgridautodecimal = False
		g_resgridcaption = "Cox比例ハザードモデル結果"
		
		'グリッド呼び出し
		If Not IsNothing(g_frmResultGrid) Then
			' Any earlier result form is disposed before a new one is created, so g_frmResultGrid
			' holds one form at a time.
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		' Two formats are set; the second call's range extends to include the final row.
		g_frmResultGrid.set_format(1, 1, g_resgridrow - 1, 6, "0.0000")
		g_frmResultGrid.set_format(1, 1, g_resgridrow, 6, "0.000")
		
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub rdbData4_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbData4.CheckedChanged
		' Option 4 enables the hazard group; options 1 to 3 enable the life-table group instead.
		grpLife.Enabled = False
		grpHazard.Enabled = True
	End Sub

	Private Sub rdbData1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbData1.CheckedChanged
		grpLife.Enabled = True
		grpHazard.Enabled = False
	End Sub

	Private Sub rdbData2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbData2.CheckedChanged
		grpLife.Enabled = True
		grpHazard.Enabled = False
	End Sub

	Private Sub rdbData3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbData3.CheckedChanged
		grpLife.Enabled = True
		grpHazard.Enabled = False
	End Sub

	Private Function WeibullHazard() As Integer
        '-------------------------------------------------------
        'Weibullハザードモデル計算、ニュートン法により収束計算
        '-------------------------------------------------------
        On Error GoTo ErrorHandler
        Dim j As Integer
        Dim i, k, m As Integer
        Dim inow As Integer
        Dim censor() As Integer
        Dim tt() As Double 'ln(時間)
        Dim xx(,) As Double
        Dim riskvec() As Double
        Dim Bloop As Integer 'ニュートン法ループ数
        Dim Epsiron As Double 'ニュートン法収束閾値
        Dim chflag As Integer
        ReDim censor(gs_recnumber(0) - 1)
        ReDim tt(gs_recnumber(0) - 1)
        ReDim xx(gs_recnumber(0) - 1, gs_varnumber - 1)
        For i = 0 To gs_recnumber(0) - 1
            If SRight(gs_data(i, 0), 1) = "+" Then
                censor(i) = 1
                ' For a censored record, the "+" is stripped and the log is taken. tt holds log
                ' times, so a zero time gives negative infinity.
                tt(i) = Val(SLeft(gs_data(i, 0), Len(CStr(gs_data(i, 0))) - 1))
                tt(i) = Log(tt(i))
                ' Column 0 of xx is the constant 1 for the intercept, so nbeta equals gs_varnumber
                ' here, unlike in the Cox fit.
                xx(i, 0) = 1 '定数項
                For k = 1 To gs_varnumber - 1
                    xx(i, k) = gs_data(i, k)
                Next
            Else
                censor(i) = 0
                tt(i) = gs_data(i, 0)
                tt(i) = Log(tt(i))
                xx(i, 0) = 1 '定数項
                For k = 1 To gs_varnumber - 1
                    xx(i, k) = gs_data(i, k)
                Next
            End If
        Next i
        ' maxt is the largest raw time, recovered from the log times.
        maxt = 0
        For i = 0 To gs_recnumber(0) - 1
            If Exp(tt(i)) > maxt Then maxt = Exp(tt(i))
        Next
        Dim u As Double
        nbeta = gs_varnumber
        ReDim beta(nbeta - 1)
        ReDim riskvec(gs_recnumber(0) - 1) 'Σβx
        ' Index nbeta of ebeta holds the shape parameter a, after the nbeta coefficients; the
        ' arrays run from 0 to gs_varnumber.
        Dim ebeta(gs_varnumber), ebetapre(gs_varnumber), dbeta(gs_varnumber), beta2(gs_varnumber, gs_varnumber), invbeta2(gs_varnumber, gs_varnumber) As Double
        For j = 0 To nbeta - 1
            u = 0
            For i = 0 To gs_recnumber(0) - 1
                u = u + xx(i, j)
            Next
            ebeta(j) = 1 / u
        Next
        ' The shape parameter starts at 0.1.
        ebeta(nbeta) = 0.1 'a初期値。
        Bloop = 5000
        Epsiron = 0.0001
        For inow = 0 To Bloop - 1
            For j = 0 To nbeta
                ebetapre(j) = ebeta(j)
            Next
            ' riskvec holds each record's linear predictor x·beta for the current estimates.
            For i = 0 To gs_recnumber(0) - 1
                riskvec(i) = 0
                For j = 0 To nbeta - 1
                    riskvec(i) = riskvec(i) + (xx(i, j) * ebeta(j))
                Next
            Next
            'ベクトル生成
            For j = 0 To nbeta - 1
                dbeta(j) = 0
                For i = 0 To gs_recnumber(0) - 1
                    ' The coefficient score is the sum of (event indicator)·x minus x·exp(a·ln t +
                    ' x·beta), the latter being the cumulative hazard t^a·e^(x·beta).
                    dbeta(j) = dbeta(j) + (1 - censor(i)) * xx(i, j) - xx(i, j) * Math.Exp(ebeta(nbeta) * tt(i) + riskvec(i))
                Next
            Next
            dbeta(nbeta) = 0
            For i = 0 To gs_recnumber(0) - 1
                ' The shape score is the sum of (event indicator)·(1/a + ln t) minus ln t times
                ' the cumulative hazard.
                dbeta(nbeta) = dbeta(nbeta) + (1 - censor(i)) * (1 / ebeta(nbeta) + tt(i)) - tt(i) * Math.Exp(ebeta(nbeta) * tt(i) + riskvec(i))
            Next
            'ベクトル逆行列
            For j = 0 To nbeta - 1
                For k = 0 To nbeta - 1
                    beta2(j, k) = 0
                    For i = 0 To gs_recnumber(0) - 1
                        ' Coefficient block of the Hessian: minus x_j·x_k times the cumulative
                        ' hazard, summed over records.
                        beta2(j, k) = beta2(j, k) - xx(i, j) * xx(i, k) * Math.Exp(ebeta(nbeta) * tt(i) + riskvec(i))
                    Next
                Next
            Next
            For j = 0 To nbeta - 1
                beta2(j, nbeta) = 0
                For i = 0 To gs_recnumber(0) - 1
                    ' Cross terms between the coefficients and the shape are mirrored to keep the
                    ' matrix symmetric.
                    beta2(j, nbeta) = beta2(j, nbeta) - tt(i) * xx(i, j) * Math.Exp(ebeta(nbeta) * tt(i) + riskvec(i))
                Next
                beta2(nbeta, j) = beta2(j, nbeta)
            Next
            beta2(nbeta, nbeta) = 0
            For i = 0 To gs_recnumber(0) - 1
                ' Shape diagonal: minus the event indicator over a², minus (ln t)² times the
                ' cumulative hazard.
                beta2(nbeta, nbeta) = beta2(nbeta, nbeta) - (1 - censor(i)) / Math.Pow(ebeta(nbeta), 2) - Math.Pow(tt(i), 2) * Math.Exp(ebeta(nbeta) * tt(i) + riskvec(i))
            Next
            For j = 0 To nbeta
                For k = 0 To nbeta
                    beta2(j, k) = -beta2(j, k)
                Next
            Next
            ' The matrix has size nbeta+1 so that the shape parameter is inverted together with
            ' the coefficients.
            Call mat_inv(beta2, nbeta + 1, invbeta2)
            'ループ内のベータを計算しなおし
            For j = 0 To nbeta
                For k = 0 To nbeta
                    ebeta(j) = ebeta(j) + invbeta2(j, k) * dbeta(k)
                Next
            Next
            '収束判定
            chflag = 0
            For j = 0 To nbeta
                If Abs(ebeta(j) - ebetapre(j)) > Epsiron Then chflag = 1
            Next
            'chflag = 0なら収束
            If chflag = 0 Then Exit For
        Next
        If inow >= Bloop Then
            GoTo Errorhandler
        End If
        'βをセット
        For j = 0 To nbeta - 1
            beta(j) = ebeta(j)
        Next
        ' The shape is kept apart from beta; aprob tests it against zero using avar.
        aparam = ebeta(nbeta) 'パラメータの形状値
        Dim zvalue As Double
        ReDim bprob(nbeta - 1)
        ReDim bvar(nbeta - 1)
        '分散
        For j = 0 To nbeta - 1
            bvar(j) = invbeta2(j, j)
            zvalue = Abs(beta(j) / Math.Pow(bvar(j), 0.5))
            bprob(j) = 2 * pnorm_dist(zvalue)
        Next
        '両側確率
        avar = invbeta2(nbeta, nbeta)
        zvalue = Abs(aparam / Math.Pow(avar, 0.5))
        aprob = 2 * pnorm_dist(zvalue)
        '打ち切り率算出
        Dim kaisi, owari, idiv As Integer
        Dim mv, mw As Double
        Dim x, y, v, w, z, tbar, hbar As Double
        ' kaisi is the first table row with talive below 1. owari is the row before the first
        ' talive of 0, or before ndiv. For example, talive 1, 0.8, 0.5, 0 gives kaisi 1 and owari
        ' 2.
        For i = 0 To ndiv
            If sdata2(i, 0).talive < 1 Then
                kaisi = i
                Exit For
            End If
        Next
        For i = 0 To ndiv
            If sdata2(i, 0).talive = 0 Or i = ndiv Then
                owari = i - 1
                Exit For
            End If
        Next
        idiv = owari - kaisi + 1
        mv = 0
        mw = 0
        v = 0
        w = 0
        z = 0
        For i = kaisi To owari
            x = sdata2(i, 0).stime
            x = Log(x)
            mv = mv + sdata2(i, 0).talive
            y = 0
            For m = 0 To gs_recnumber(0) - 1
                u = 0
                For j = 0 To nbeta - 1
                    u = u + xx(m, j) * beta(j)
                Next
                ' The model survival exp(-exp(a·ln t + x·beta)) at the row's stime is averaged
                ' over all records.
                y = y + Exp(-Exp(aparam * x + u))
            Next
            y = y / gs_recnumber(0)
            mw = mw + y
            v = v + sdata2(i, 0).talive ^ 2
            w = w + y ^ 2
            ' Accumulates the sums for a Pearson correlation between the table's talive and the
            ' averaged model survival.
            z = z + sdata2(i, 0).talive * y
        Next
        tbar = mv / idiv
        hbar = mw / idiv
        v = v / idiv - tbar ^ 2
        w = w / idiv - hbar ^ 2
        z = z / idiv - tbar * hbar
        ReDim wcorrel(0)
        ' The correlation is the covariance over the root of the product of the two variances.
        wcorrel(0) = z / Math.Pow(v * w, 0.5)
        WeibullHazard = 0
        Exit Function
Errorhandler:
        g_message = "ワイブルハザードモデルの計算に問題があります。(WeibullHazard)"
        WeibullHazard = 1
    End Function

End Class
