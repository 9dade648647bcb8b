' Fits Weibull survival models by maximum likelihood and lays out exponential-model results for
' display, all through form-level arrays rather than parameters. hwlikelihood fits a Weibull
' mixture for each variable using EM weight updates and Newton steps. wlikelihood does a single
' Weibull fit for each variable from record-level times (ts_data) and censoring flags (ts_stop).
' wlikelihood2 does the same fit for each group from tabulated rows of sdata2. Both single fits
' also store variances and a correlation between the observed survival column and the fitted
' curve. edispresult and medispresult fill g_resgriddata and rebuild g_frmResultGrid; every
' function returns 0 on success or 1 with g_message set.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

	'**********************************************
	'ワイブル分布用ルーチン
	'**********************************************
	
	'半混合ワイブル

	Private Function hwlikelihood() As Integer
		'**********************************************
		'半混合ワイブル分布
		'**********************************************
		
		On Error GoTo ErrorHandler
		
        ' The number of mixture components comes from the txtMix text via Val and CInt.
        ' medispresult reads the same ndist to size its row blocks, so the two must agree when
        ' pparam is displayed.
        ndist = CInt(Val(txtMix.Text))
		
        'm,ndist-1
        mweiba = New Double(gs_varnumber - 1, ndist - 1) {}
        'm,ndist-1
        mweibb = New Double(gs_varnumber - 1, ndist - 1) {}
        'm,ndist-1
        pparam = New Double(gs_varnumber - 1, ndist - 1) {}

        Dim i, j, k, l, ir As Integer
		Dim s, s3, s4 As Double
		Dim errval As Double
		Dim curq As Double
		
		' p holds the current mixing weights. curp, curthre and curdelta keep the previous
		' iteration's values so the convergence test can measure how far each parameter moved.
		Dim p(ndist - 1) As Double
        Dim q(,) As Double
		Dim thre() As Double
		Dim delta As Double
		' dummyq is the Newton parameter vector: shapes in slots 0 to ndist-1 and the shared
		' log-rate term delta in slot ndist. grad, d and v are sized ndist+1 to match it.
		Dim dummyq() As Double
		Dim grad() As Double
		Dim d(,) As Double
		Dim v(,) As Double
		Dim curthre() As Double
		Dim curdelta As Double
		Dim icount As Integer
		Dim curp(ndist - 1) As Double

		Dim dx As Double
		Dim dy As Double

        'ワーキングエリアの確保
		ReDim thre(ndist - 1)
		ReDim curthre(ndist - 1)
		ReDim dummyq(ndist)
		ReDim grad(ndist)
		ReDim d(ndist, ndist)
		ReDim v(ndist, ndist)

        '繰り返し回数
        icount = 10000

        For i = 0 To gs_varnumber - 1
            ' q(k, j) is the responsibility of component j for record k. It is reallocated for
            ' each variable because record counts differ.
            ReDim q(gs_recnumber(i) - 1, ndist - 1)
			For j = 0 To ndist - 1
				' Start values are equal weights and spread-out shapes. For example, ndist = 3
				' gives p = 1/3 each and thre = 0.5, 1.0, 1.5, all starting from delta = 1.
				p(j) = 1 / ndist
				thre(j) = 1 / 2 + 1 / 2 * j
			Next 
			delta = 1
			
			'繰り返し
            For l = 0 To icount - 1

                'estep
                For j = 0 To ndist - 1
                    curp(j) = p(j)
                    curthre(j) = thre(j)
                Next
				
                curdelta = delta
                For k = 0 To gs_recnumber(i) - 1
                    s = 0
                    s3 = 0
                    For j = 0 To ndist - 1
                        ' An observed event (ts_stop = 0) contributes the Weibull density
                        ' a·t^(a-1)·e^delta·exp(-t^a·e^delta). A censored record (ts_stop = 1)
                        ' contributes only the survival term exp(-t^a·e^delta).
                        If ts_stop(k, i) = 0 Then
                            s = s + p(j) * thre(j) * ts_data(k, i) ^ (thre(j) - 1) * Math.Exp(delta) * Math.Exp(-(ts_data(k, i) ^ thre(j) * Math.Exp(delta)))
                        ElseIf ts_stop(k, i) = 1 Then
                            s3 = s3 + p(j) * Math.Exp(-(ts_data(k, i) ^ thre(j) * Math.Exp(delta)))
                        End If
                    Next

                    ' Dividing by the row total s or s3 makes each record's responsibilities sum
                    ' to 1 across components.
                    For j = 0 To ndist - 1
                        If ts_stop(k, i) = 0 Then
                            q(k, j) = p(j) * thre(j) * ts_data(k, i) ^ (thre(j) - 1) * Math.Exp(delta) * Math.Exp(-(ts_data(k, i) ^ thre(j) * Math.Exp(delta))) / s
                        ElseIf ts_stop(k, i) = 1 Then
                            q(k, j) = p(j) * Math.Exp(-(ts_data(k, i) ^ thre(j) * Math.Exp(delta))) / s3
                        End If
                    Next
                Next

                For j = 0 To ndist - 1
                    s4 = 0
                    For k = 0 To gs_recnumber(i) - 1
                        s4 = s4 + q(k, j)
                    Next
                    ' The new weight for a component is its average responsibility over all
                    ' records of this variable.
                    p(j) = s4 / gs_recnumber(i)
                Next

                ' This is the gradient of the responsibility-weighted log-likelihood with respect
                ' to each shape. Only event records contribute the 1/a + ln t part.
                For j = 0 To ndist - 1
                    dummyq(j) = thre(j)
                    grad(j) = 0
                    For k = 0 To gs_recnumber(i) - 1
                        grad(j) = grad(j) + q(k, j) * ((1 - ts_stop(k, i)) * (1 / thre(j) + Math.Log(ts_data(k, i))) - Math.Log(ts_data(k, i)) * ts_data(k, i) ^ thre(j) * Math.Exp(delta))
                    Next
                Next
                ' The delta gradient pools every component, because all components share this
                ' single rate term.
                dummyq(ndist) = delta
                grad(ndist) = 0
                For j = 0 To ndist - 1
                    For k = 0 To gs_recnumber(i) - 1
                        grad(ndist) = grad(ndist) + q(k, j) * ((1 - ts_stop(k, i)) - ts_data(k, i) ^ thre(j) * Math.Exp(delta))
                    Next
                Next

                ' d is the negative Hessian. The new array starts all zero, so pairs of different
                ' shapes stay uncoupled and only the diagonal and the delta row and column are
                ' filled.
                d = New Double(ndist, ndist) {}
                For j = 0 To ndist - 1
                    For k = 0 To ndist - 1
                        If j = k Then
                            d(j, k) = 0
                            For ir = 0 To gs_recnumber(i) - 1
                                d(j, k) = d(j, k) + q(ir, j) * ((1 - ts_stop(ir, i)) / thre(j) ^ 2 + Math.Log(ts_data(ir, i)) ^ 2 * ts_data(ir, i) ^ thre(j) * Math.Exp(delta))
                            Next
                        End If
                    Next
                Next

                For j = 0 To ndist - 1
					d(j, ndist) = 0
                    For ir = 0 To gs_recnumber(i) - 1
                        d(j, ndist) = d(j, ndist) + q(ir, j) * Math.Log(ts_data(ir, i)) * ts_data(ir, i) ^ thre(j) * Math.Exp(delta)
                    Next
                    d(ndist, j) = d(j, ndist)
                Next
                d(ndist, ndist) = 0
                For j = 0 To ndist - 1
                    For ir = 0 To gs_recnumber(i) - 1
                        d(ndist, ndist) = d(ndist, ndist) + q(ir, j) * ts_data(ir, i) ^ thre(j) * Math.Exp(delta)
                    Next
				Next 
				' v receives the inverse of d. A zero return from mat_inv is treated as a failed
				' inversion and ends the fit with an error.
				dy = mat_inv(d, ndist + 1, v)
				If dy = 0 Then GoTo ErrorHandler
				
                ' Newton update: adding inverse(negative Hessian) × gradient to the old values
                ' moves the parameters toward a stationary point of the weighted likelihood.
                For j = 0 To ndist
                    For k = 0 To ndist
                        dummyq(j) = dummyq(j) + v(j, k) * grad(k)
                    Next
                Next
                For j = 0 To ndist - 1
                    thre(j) = dummyq(j)
                Next
                delta = dummyq(ndist)
                errval = 0.0001
                ' curq becomes the largest absolute change among shapes, delta and weights. All of
                ' them must settle below errval for the loop to exit.
                curq = 0
                For j = 0 To ndist - 1
                    dx = Math.Abs(thre(j) - curthre(j))
                    If dx > curq Then curq = dx
                Next
                dx = Math.Abs(delta - curdelta)
                If dx > curq Then curq = dx
                For j = 0 To ndist - 1
                    dx = Math.Abs(p(j) - curp(j))
                    If dx > curq Then curq = dx
                Next
                If curq < errval Then Exit For
            Next

            For j = 0 To ndist - 1
                pparam(i, j) = p(j)
                mweiba(i, j) = thre(j)
                ' The scale is rebuilt from delta and the shape because (t/b)^a = t^a·e^delta when
                ' b = exp(-delta/a). For example, delta = -2 and a = 2 give b = e ≈ 2.718.
                mweibb(i, j) = Math.Exp(-delta / thre(j))
            Next

        Next
		
		' The results are stored for every variable whether the loop ended by convergence or by
		' reaching icount.
		hwlikelihood = 0
		Exit Function
		
ErrorHandler: 
		hwlikelihood = 1
		g_message = "半混合ワイブル分布最尤推定に問題があります。(hwlikelihood)"
	End Function
	
	Private Function wlikelihood() As Integer
		'**********************************************
		'ワイブル分布用ルーチン
		'**********************************************
		
		On Error GoTo ErrorHandler
		
		' x(0) is the Weibull shape and x(1) is the log-rate beta, so the hazard is
		' a·t^(a-1)·e^beta. v is the negative Hessian and curv is its inverse.
		Dim i, j, icount, k, kdummy As Integer
		Dim x(1), dx(1), curx(1) As Double
		Dim v(1, 1), curv(1, 1) As Double
		Dim dummy1, dummy2 As Double
		Dim errval As Double
		Dim y As Double
		Dim mean1, mean2 As Double

        ReDim weiba(gs_varnumber - 1)
        ReDim weibb(gs_varnumber - 1)
        ReDim weibbeta(gs_varnumber - 1)
        ReDim wavar(gs_varnumber - 1)
        ReDim wbetavar(gs_varnumber - 1)

        icount = 1000
        For i = 0 To gs_varnumber - 1
			
			' Starting from shape 1 makes the model exponential. beta then starts at the log of
			' the exponential estimate, events divided by total time: 4 events over 200 time units
			' give ln(0.02).
			x(0) = 1
			dummy1 = 0
			dummy2 = 0
			
            For j = 0 To gs_recnumber(i) - 1
                dummy1 = dummy1 + (ts_data(j, i) ^ x(0))
                dummy2 = dummy2 + (1 - ts_stop(j, i))
            Next
			
			x(1) = Math.Log(dummy2 / dummy1)
			
            For kdummy = 0 To icount - 1

                curx(0) = x(0)
                curx(1) = x(1)

                dx(0) = 0
                dx(1) = 0

                v(0, 0) = 0
                v(0, 1) = 0
                v(1, 0) = 0
                v(1, 1) = 0

                ' Event records (1 - ts_stop = 1) add the density terms. Every record, censored or
                ' not, adds the cumulative-hazard terms t^a·e^beta.
                For j = 0 To gs_recnumber(i) - 1
                    y = Math.Log(ts_data(j, i))
                    dx(0) = dx(0) + (1 - ts_stop(j, i)) * (1 / x(0) + y) - y * (ts_data(j, i) ^ x(0)) * Math.Exp(x(1))
                    dx(1) = dx(1) + (1 - ts_stop(j, i)) - (ts_data(j, i) ^ x(0)) * Math.Exp(x(1))
                    v(0, 0) = v(0, 0) + (1 - ts_stop(j, i)) / x(0) ^ 2 + y ^ 2 * (ts_data(j, i) ^ x(0)) * Math.Exp(x(1))
                    v(0, 1) = v(0, 1) + y * (ts_data(j, i) ^ x(0)) * Math.Exp(x(1))
                    v(1, 0) = v(1, 0) + y * (ts_data(j, i) ^ x(0)) * Math.Exp(x(1))
                    v(1, 1) = v(1, 1) + (ts_data(j, i) ^ x(0)) * Math.Exp(x(1))
                Next

                dummy1 = mat_inv(v, 2, curv)
                If dummy1 = 0 Then GoTo ErrorHandler

                ' Newton step: x gains curv × dx. Because x(0) changes before x(1) is updated, the
                ' shape change does not affect x(1), since the new values use only curv and dx.
                For j = 0 To 1
                    For k = 0 To 1
                        x(j) = x(j) + curv(j, k) * dx(k)
                    Next
                Next

                ' Convergence is judged on the shape and on the derived scale exp(-beta/a), not on
                ' beta itself.
                dummy1 = Math.Abs(x(0) - curx(0))
                dummy2 = Math.Abs(Math.Exp(-x(1) / x(0)) - Math.Exp(-curx(1) / curx(0)))
				
                If dummy1 < 0.0001 And dummy2 < 0.0001 Then Exit For
			Next 
            ' kdummy stays below icount only when Exit For fired; a loop that runs to the end
            ' leaves it equal to icount. Running out of iterations is therefore reported as an
            ' error, while the converged inverse curv gives the variances of a and beta.
            If kdummy < icount Then
                weiba(i) = x(0)
                weibbeta(i) = x(1)
                weibb(i) = Math.Exp(-x(1) / x(0))
                wavar(i) = curv(0, 0)
                wbetavar(i) = curv(1, 1)
            Else
                GoTo ErrorHandler
            End If
        Next

        Dim dv(,), dcurv(,) As Double
        ReDim dv(1, 1)
        ReDim dcurv(1, 1)

        Dim curdx() As Double
		ReDim curdx(gs_varnumber - 1)
		
		' A second information matrix is built in the (shape, scale) parameterization so that the
		' variance of the scale b can be read directly from its inverse.
		ReDim wbvar(gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            dv(0, 0) = 0
            dv(0, 1) = 0
            dv(1, 0) = 0
            dv(1, 1) = 0

            y = Math.Log(weibb(i))
            For j = 0 To gs_recnumber(i) - 1
                dummy1 = Math.Log(ts_data(j, i))
                ' dummy2 is (t/b)^a. dv holds the negated second derivatives of δ(ln a - a ln b +
                ' (a-1) ln t) - (t/b)^a with respect to a and b.
                dummy2 = (ts_data(j, i) ^ weiba(i)) * (weibb(i) ^ (-weiba(i)))
                dv(0, 0) = dv(0, 0) + (1 - ts_stop(j, i)) / (weiba(i) ^ 2) + (dummy1 - y) ^ 2 * dummy2
                dv(0, 1) = dv(0, 1) + ((1 - ts_stop(j, i)) - dummy2 - weiba(i) * (dummy1 - y) * dummy2) / weibb(i)
                dv(1, 0) = dv(1, 0) + ((1 - ts_stop(j, i)) - dummy2 - weiba(i) * (dummy1 - y) * dummy2) / weibb(i)
                dv(1, 1) = dv(1, 1) - ((1 - ts_stop(j, i)) - (weiba(i) + 1) * dummy2) * weiba(i) / (weibb(i) ^ 2)

            Next

            dummy2 = mat_inv(dv, 2, dcurv)
            If dummy2 = 0 Then GoTo ErrorHandler
            curdx(i) = dcurv(0, 0)
            ' dcurv(1, 1) is the variance of the scale estimate b.
            wbvar(i) = dcurv(1, 1)
        Next

        Dim tbarnumber(), tbarnumber2() As Integer
        ReDim tbarnumber(gs_varnumber - 1)
		ReDim tbarnumber2(gs_varnumber - 1)
		ReDim wcorrel(gs_varnumber - 1)
		'結果の出力
		For j = 0 To ngroup - 1
            For i = 0 To ndiv
                If sdata2(i, j).talive < 1 Then
                    tbarnumber(j) = i
                    Exit For
                End If
            Next
			
			For i = 0 To ndiv
                If sdata2(i, j).talive = 0 Or i = ndiv Then
                    tbarnumber2(j) = i
                    Exit For
                End If
			Next 
		Next 
		
		For i = 0 To gs_varnumber - 1
			' kdummy is the number of rows in the compared range. For example, rows 2 through 5
			' give 4.
			kdummy = tbarnumber2(i) - tbarnumber(i) + 1
			
			dummy1 = 0
			dummy2 = 0
			For j = tbarnumber(i) To tbarnumber2(i)
				y = sdata2(j, i).stime
				dummy1 = dummy1 + sdata2(j, i).talive
                ' This is the fitted Weibull survival exp(-(t/b)^a) at each row's stime, which is
                ' paired with the observed talive.
                dummy2 = dummy2 + Math.Exp(-((y / weibb(i)) ^ weiba(i)))
			Next 
			mean1 = dummy1 / kdummy
			mean2 = dummy2 / kdummy
			
			dummy1 = 0
			dummy2 = 0
			errval = 0
			For j = tbarnumber(i) To tbarnumber2(i)
				y = sdata2(j, i).stime
				dummy1 = dummy1 + sdata2(j, i).talive ^ 2
                dummy2 = dummy2 + Math.Exp(-((y / weibb(i)) ^ weiba(i))) ^ 2
                errval = errval + sdata2(j, i).talive * Math.Exp(-((y / weibb(i)) ^ weiba(i)))
			Next 
			dummy1 = dummy1 / kdummy - mean1 ^ 2
			dummy2 = dummy2 / kdummy - mean2 ^ 2
			errval = errval / kdummy - mean1 * mean2
            ' wcorrel is the Pearson correlation between observed and fitted survival. It uses
            ' population moments: covariance divided by the square root of the two variances.
            wcorrel(i) = errval / (dummy1 * dummy2) ^ 0.5
        Next
		
		wlikelihood = 0
		Exit Function
ErrorHandler: 
		wlikelihood = 1
		g_message = "ワイブル分布最尤推定に問題があります。(wlikelihood)"
    End Function
	
	''' <summary>
	''' This fit works on tabulated rows instead of raw records: each sdata2 row gives an end time
	''' etime, a count of deaths and a count of censored cases dstop.
	''' </summary>
	Private Function wlikelihood2() As Integer
		'**********************************************
		'ワイブル分布用ルーチン
		'**********************************************
		
		On Error GoTo ErrorHandler
		
		Dim i, j, icount, k, kdummy As Integer
        Dim x(1), dx(1), curx(1) As Double
		Dim v(1, 1), curv(1, 1) As Double
		Dim dummy1, dummy2 As Double
		Dim errval As Double
		Dim y, z, y2, zdummy As Double
		Dim mean1, mean2 As Double
		
		ReDim weiba(ngroup - 1)
		ReDim weibb(ngroup - 1)
		ReDim weibbeta(ngroup - 1)
		ReDim wavar(ngroup - 1)
		ReDim wbetavar(ngroup - 1)
		icount = 1000
        For i = 0 To ngroup - 1

            x(0) = 1
            dummy1 = 0
            dummy2 = 0
            ' The starting beta is the log of total deaths divided by the sum of deaths × etime,
            ' which is the exponential estimate with shape 1 using only the death rows.
            For j = 0 To ndiv - 1
                dummy1 = dummy1 + sdata2(j, i).death * (sdata2(j, i).etime ^ x(0))
                dummy2 = dummy2 + sdata2(j, i).death
            Next

            x(1) = Math.Log(dummy2 / dummy1)
            For kdummy = 0 To icount - 1
                curx(0) = x(0)
                curx(1) = x(1)

                dx(0) = 0
                dx(1) = 0

                v(0, 0) = 0
                v(0, 1) = 0
                v(1, 0) = 0
                v(1, 1) = 0
                For j = 0 To ndiv - 1
                    dummy1 = sdata2(j, i).etime
                    dummy2 = sdata2(j, i).death
                    z = sdata2(j, i).dstop
                    ' zdummy counts everyone leaving at this row. Deaths add the density terms,
                    ' while deaths and censored cases both add the cumulative hazard, each
                    ' weighted by its count.
                    zdummy = dummy2 + z
                    y = Math.Log(dummy1)
                    dx(0) = dx(0) + dummy2 * (1 / x(0) + y) - zdummy * y * (dummy1 ^ x(0)) * Math.Exp(x(1))
                    dx(1) = dx(1) + dummy2 - zdummy * (dummy1 ^ x(0)) * Math.Exp(x(1))
                    v(0, 0) = v(0, 0) + dummy2 / x(0) ^ 2 + zdummy * y ^ 2 * (dummy1 ^ x(0)) * Math.Exp(x(1))
                    v(0, 1) = v(0, 1) + zdummy * y * (dummy1 ^ x(0)) * Math.Exp(x(1))
                    v(1, 0) = v(1, 0) + zdummy * y * (dummy1 ^ x(0)) * Math.Exp(x(1))
                    v(1, 1) = v(1, 1) + zdummy * (dummy1 ^ x(0)) * Math.Exp(x(1))

                Next

                dummy1 = mat_inv(v, 2, curv)
                If dummy1 = 0 Then GoTo ErrorHandler

                For j = 0 To 1
                    For k = 0 To 1
                        x(j) = x(j) + curv(j, k) * dx(k)

                    Next
                Next

                dummy1 = Math.Abs(x(0) - curx(0))
                dummy2 = Math.Abs(Math.Exp(-x(1) / x(0)) - Math.Exp(-curx(1) / curx(0)))
				
                If dummy1 < 0.0001 And dummy2 < 0.0001 Then Exit For

            Next

            ' The same rule as wlikelihood applies: only an early Exit For counts as convergence.
            ' Otherwise the function reports an error.
            If kdummy < icount Then
                weiba(i) = x(0)
                weibbeta(i) = x(1)
                weibb(i) = Math.Exp(-x(1) / x(0))
                wavar(i) = curv(0, 0)
                wbetavar(i) = curv(1, 1)
			Else 
				GoTo ErrorHandler
			End If 
		Next 

        Dim dv(,), dcurv(,) As Double
        ReDim dv(1, 1)
        ReDim dcurv(1, 1)

        Dim dummy As Double
        Dim curdx() As Double
		ReDim curdx(gs_varnumber - 1)
		
		ReDim wbvar(gs_varnumber - 1)
        For i = 0 To ngroup - 1

            dv(0, 0) = 0
            dv(0, 1) = 0
            dv(1, 0) = 0
            dv(1, 1) = 0

            dummy = Math.Log(weibb(i))
            For j = 0 To ndiv - 1
                dummy1 = sdata2(j, i).etime
                dummy2 = sdata2(j, i).death
                z = sdata2(j, i).dstop
                zdummy = dummy2 + z
                y2 = Math.Log(dummy1)
                ' y is (etime/b)^a. The count-weighted information matrix in (shape, scale)
                ' mirrors the record-level one in wlikelihood.
                y = (dummy1 ^ weiba(i)) * (weibb(i) ^ (-weiba(i)))
                dv(0, 0) = dv(0, 0) + dummy2 / weiba(i) ^ 2 + zdummy * (y2 - dummy) ^ 2 * y
                dv(0, 1) = dv(0, 1) + (dummy2 - zdummy * y - zdummy * weiba(i) * (y2 - dummy) * y) / weibb(i)
                dv(1, 0) = dv(1, 0) + (dummy2 - zdummy * y - zdummy * weiba(i) * (y2 - dummy) * y) / weibb(i)
                dv(1, 1) = dv(1, 1) - (dummy2 - zdummy * (weiba(i) + 1) * y) * weiba(i) / weibb(i) ^ 2

            Next

            dummy2 = mat_inv(dv, 2, dcurv)
            If dummy2 = 0 Then GoTo ErrorHandler
            curdx(i) = dcurv(0, 0)
            wbvar(i) = dcurv(1, 1)
        Next

        Dim tbarnumber(), tbarnumber2() As Integer
        ReDim tbarnumber(ngroup - 1)
		ReDim tbarnumber2(ngroup - 1)
		ReDim wcorrel(ngroup - 1)

		'結果の出力
		For j = 0 To ngroup - 1
            For i = 0 To ndiv
                If sdata2(i, j).talive < 1 Then
                    tbarnumber(j) = i
                    Exit For
                End If
			Next 
			
			For i = 0 To ndiv
                If sdata2(i, j).talive = 0 Or i = ndiv Then
                    tbarnumber2(j) = i
                    Exit For
                End If
			Next 
		Next 
		
		For i = 0 To ngroup - 1
            kdummy = tbarnumber2(i) - tbarnumber(i) + 1

            dummy1 = 0
            dummy2 = 0
            For j = tbarnumber(i) To tbarnumber2(i)

                y = sdata2(j, i).stime
                dummy1 = dummy1 + sdata2(j, i).talive
                dummy2 = dummy2 + Math.Exp(-((y / weibb(i)) ^ weiba(i)))
            Next

            mean1 = dummy1 / kdummy
            mean2 = dummy2 / kdummy

            dummy1 = 0
            dummy2 = 0
            errval = 0
            For j = tbarnumber(i) To tbarnumber2(i)
                y = sdata2(j, i).stime
                dummy1 = dummy1 + sdata2(j, i).talive ^ 2
                dummy2 = dummy2 + Math.Exp(-((y / weibb(i)) ^ weiba(i))) ^ 2
                errval = errval + sdata2(j, i).talive * Math.Exp(-((y / weibb(i)) ^ weiba(i)))

            Next

            dummy1 = dummy1 / kdummy - mean1 ^ 2
            dummy2 = dummy2 / kdummy - mean2 ^ 2
            errval = errval / kdummy - mean1 * mean2
            wcorrel(i) = errval / (dummy1 * dummy2) ^ 0.5

        Next
		
		wlikelihood2 = 0
		Exit Function
ErrorHandler: 
		wlikelihood2 = 1
		g_message = "ワイブル分布最尤推定に問題があります。(wlikelihood2)"
	End Function
	
	''' <summary>
	''' mode 0 lays out one block per variable and mode 1 one block per group. Any other mode leaves
	''' nn at 0, so only the header row is written.
	''' </summary>
	Private Function edispresult(ByVal mode As Integer) As Integer
		'**********************************************
		'指数分布パラメータの表示
		'**********************************************
		
		Dim i As Integer
		Dim nn As Integer
		
		On Error GoTo ErrorHandler
		
		If mode = 0 Then
			nn = gs_varnumber
		ElseIf mode = 1 Then 
			nn = ngroup
		End If 
		
		' Each block takes three rows: a name row, a λ row and an R row. For example, nn = 2 uses
		' rows 1 to 6 below header row 0, and ReDim to g_resgridrow makes index 6 valid.
		g_resgridrow = 3 * nn
		g_resgridcol = 5
		
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		
		g_resgriddata(0, 1) = "推定値"
		g_resgriddata(0, 2) = "標準誤差"
		g_resgriddata(0, 3) = "2.5%下限"
		g_resgriddata(0, 4) = "2.5%上限"
		g_resgriddata(0, 5) = "最小2乗推定"
		For i = 0 To nn - 1
			
			If mode = 0 Then
				g_resgriddata(3 * i + 1, 0) = gs_varname(i)
			ElseIf mode = 1 Then 
				' In group mode the label is every second entry of gs_varname, starting at index
				' 1.
				g_resgriddata(3 * i + 1, 0) = gs_varname(2 * i + 1)
			End If 
			g_resgriddata(3 * i + 2, 0) = "λ"
			g_resgriddata(3 * i + 2, 1) = lambda(i)
			' The standard error is the square root of lamvar. The bounds are estimate ± 1.96 ×
			' SE; for example, λ = 0.5 with SE 0.1 gives 0.304 to 0.696.
			g_resgriddata(3 * i + 2, 2) = lamvar(i) ^ 0.5
			g_resgriddata(3 * i + 2, 3) = lambda(i) - 1.96 * lamvar(i) ^ 0.5
			g_resgriddata(3 * i + 2, 4) = lambda(i) + 1.96 * lamvar(i) ^ 0.5
			g_resgriddata(3 * i + 2, 5) = estlambda(i)
			
			g_resgriddata(3 * i + 3, 0) = "R・R^2"
			g_resgriddata(3 * i + 3, 1) = ecorrel(i)
			g_resgriddata(3 * i + 3, 2) = ecorrel(i) ^ 2
            ' The censoring-ratio cells are filled only when rdbData3 is not selected; otherwise
            ' those two cells stay empty.
            If rdbData3.Checked = False Then
                g_resgriddata(3 * i + 3, 3) = "打切り率"
                g_resgriddata(3 * i + 3, 4) = stopratio(i)
            End If
        Next 
		
		
		g_resgridautodecimal = False
		g_resgridcaption = "指数分布最尤推定結果"
		' Any existing result grid form is disposed before a new one is created and formatted over
		' data rows and columns 1 onward with three decimals.
		If IsNothing(g_frmResultGrid) = False Then
			g_frmResultGrid.Dispose()
		End If 
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		
		edispresult = 0
		Exit Function
		
ErrorHandler: 
		g_message = "指数分布最尤推定値の表示に問題があります。(edispresult)"
		edispresult = 1
	End Function
	
	Private Function medispresult() As Integer
		'**********************************************
		'混合指数分布の表示
		'**********************************************
		
		On Error GoTo ErrorHandler
		
		Dim i, j As Integer
		
		' Each variable takes a block of 2·ndist + 2 rows. For example, ndist = 2 gives 6 rows:
		' name, a probability row and a λ row for each component, then R.
		g_resgridrow = (2 * ndist + 2) * gs_varnumber
		g_resgridcol = 4
		
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		
		g_resgriddata(0, 1) = "推定値"
		g_resgriddata(0, 2) = "標準誤差"
		g_resgriddata(0, 3) = "2.5%下限"
		g_resgriddata(0, 4) = "2.5%上限"
		For i = 0 To gs_varnumber - 1
			
			g_resgriddata((2 * ndist + 2) * i + 1, 0) = gs_varname(i)
			For j = 0 To ndist - 1
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 2, 0) = "出現確率" & VB.Format(j + 1, "")
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 2, 1) = pparam(i, j)
				' Mixing probabilities have no standard error, so their error and interval cells
				' are set to empty text.
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 2, 2) = ""
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 2, 3) = ""
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 2, 4) = ""
				
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 3, 0) = "λ" & VB.Format(j + 1, "")
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 3, 1) = mlambda(i, j)
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 3, 2) = mlamvar(i, j) ^ 0.5
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 3, 3) = mlambda(i, j) - 1.96 * mlamvar(i, j) ^ 0.5
				g_resgriddata((2 * ndist + 2) * i + 2 * j + 3, 4) = mlambda(i, j) + 1.96 * mlamvar(i, j) ^ 0.5
			Next 
			' The last row of each block is (2·ndist + 2)(i + 1). For the final variable this
			' equals g_resgridrow, the highest index the ReDim allows.
			g_resgriddata((2 * ndist + 2) * i + 2 * ndist + 2, 0) = "R・R^2"
			g_resgriddata((2 * ndist + 2) * i + 2 * ndist + 2, 1) = mecorrel(i)
			g_resgriddata((2 * ndist + 2) * i + 2 * ndist + 2, 2) = mecorrel(i) ^ 2

            ' As in edispresult, the censoring ratio is shown only when rdbData3 is not selected.
            If rdbData3.Checked = False Then
                g_resgriddata((2 * ndist + 2) * i + 2 * ndist + 2, 3) = "打切り率"
                g_resgriddata((2 * ndist + 2) * i + 2 * ndist + 2, 4) = stopratio(i)
            End If
        Next 
		
		
		g_resgridautodecimal = False
		g_resgridcaption = "混合指数分布推定結果"
		' The previous result form is replaced in the same way as in edispresult, so only one
		' g_frmResultGrid instance is kept at a time.
		If IsNothing(g_frmResultGrid) = False Then
			g_frmResultGrid.Dispose()
		End If 
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		
		medispresult = 0
		Exit Function
		
ErrorHandler: 
		g_message = "混合指数分布最尤推定値の表示に問題があります。(medispresult)"
		medispresult = 1
	End Function
End Class
