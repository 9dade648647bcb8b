' Estimates the parameters of a structural equation model by minimizing an objective evaluated
' through prep_semcalcx(0, params), and handles the form's buttons. Two solvers search from the
' values passed in vpar and use finite-difference gradients and Hessians: a damped Newton search
' that solves each step with determinant ratios, and a plain Newton–Raphson search. Two Metropolis
' samplers start from fixed values and draw from exp(-objective). All four read shared state
' (paramno, maxloop, dx, gdatano), write their estimate back into vpar, and return 0 on success or
' 1 with g_message set. The button handlers run chains of set_* routines in a fixed order,
' stopping at the first that returns 1.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class frmSEM
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Levenberg–Marquardt style minimization from the starting point in vpar; on success it also
	''' leaves in sigtx the inverse of the final Hessian scaled by (gdatano-1)/2.
	''' </summary>
	Private Function sem_minsqsolver3x(ByRef vpar() As Double) As Integer
		'最小２乗法での推定 2011/1/9
		
		On Error GoTo ErrorHandler
		
		g_message = "処理に問題があります。(sem_minsqsolver3x)"
		
		Dim i0, j0 As Integer
		
		Dim i, j, m, n, loopcount As Integer
		
		Dim partotal As Integer
		Dim npar() As Double
		Dim fx1, fx2 As Double
		Dim dfx(), sigma(,) As Double
		Dim ss(1, 1) As Double
		Dim sigx(,) As Double
		Dim idet1, idet2 As Double
		Dim sigma0(,) As Double
		Dim xx() As Double
		Dim prevestvar() As Double
		Dim lambda As Double
		Dim gx0() As Double
		Dim gx() As Double
		
		Dim smchk As Integer
		
		partotal = paramno
		
		ReDim npar(partotal - 1), dfx(partotal - 1), sigma(partotal - 1, partotal - 1), sigx(partotal - 1, partotal - 1)
		ReDim sigtx(partotal - 1, partotal - 1)
		ReDim sigma0(partotal - 1, partotal - 1)
		ReDim xx(partotal - 1)
		ReDim prevestvar(partotal - 1)
		
		For i = 0 To partotal - 1
			prevestvar(i) = vpar(i)
		Next 
		ReDim gx0(partotal - 1), gx(partotal - 1)
		
		' Starting damping; the first step scales the Hessian diagonal by 101, so early steps are
		' short and close to scaled gradient descent.
		lambda = 100
		
		fx1 = prep_semcalcx((0), prevestvar)
		For loopcount = 0 To maxloop - 1
			
			For i = 0 To partotal - 1
				dfx(i) = 0
				For j = 0 To partotal - 1
					sigma(i, j) = 0
				Next 
			Next 
			
			For i = 0 To partotal - 1
				For j = 0 To partotal - 1
					npar(j) = prevestvar(j)
				Next 
				For j0 = 0 To 1
					' Central difference with points at x_i - dx/2 and x_i + dx/2, so the quotient
					' below has spacing dx.
					npar(i) = prevestvar(i) + (j0 - 0.5) * dx
					ss(j0, 0) = prep_semcalcx((0), npar)
				Next 
				dfx(i) = (ss(1, 0) - ss(0, 0)) / dx
			Next 
			
			
			For i = 0 To partotal - 1
				For j = 0 To partotal - 1
					For j0 = 0 To partotal - 1
						' vpar is used as scratch space here, so on any exit other than
						' convergence it holds a perturbed point rather than an estimate.
						vpar(j0) = prevestvar(j0)
					Next 
					For i0 = 0 To 1
						For j0 = 0 To 1
							If i = j Then
								' On the diagonal the offsets sum to -dx, 0, 0, +dx, so the
								' formula below becomes (f(x+dx) - 2f(x) + f(x-dx))/dx², a second
								' difference with step dx; off the diagonal the four corners at
								' ±dx/2 give the mixed partial.
								vpar(i) = prevestvar(i) + (i0 - 0.5) * dx + (j0 - 0.5) * dx
							Else
								vpar(i) = prevestvar(i) + (i0 - 0.5) * dx
								vpar(j) = prevestvar(j) + (j0 - 0.5) * dx
							End If
							ss(i0, j0) = prep_semcalcx((0), vpar)
						Next 
					Next 
					sigma(i, j) = ((ss(1, 1) - ss(1, 0) - ss(0, 1) + ss(0, 0)) / (dx * dx))
				Next 
			Next 
			
			For i = 0 To partotal - 1
				For j = 0 To partotal - 1
					If i = j Then
						' Damping enlarges only the diagonal: with lambda 100 and a Hessian entry
						' of 2, the entry becomes 202.
						sigx(i, j) = sigma(i, j) * (1 + lambda)
					Else
						sigx(i, j) = sigma(i, j)
					End If
				Next 
				
			Next 
			' A zero determinant of the damped Hessian means the linear system for the step cannot
			' be solved, so the run fails.
			idet2 = mat_det((sigx), partotal)
			If idet2 = 0 Then
				g_message = "計算に問題があります。(sem_minsqsolver3x)"
				GoTo ErrorHandler
			End If
			
			' Cramer's rule: replacing column j with the negative gradient and dividing
			' determinants gives component j of the step that solves sigx·xx = -dfx.
			For j = 0 To partotal - 1
				
				For i = 0 To partotal - 1
					For m = 0 To partotal - 1
						If m = j Then
							sigma0(i, m) = -dfx(i)
						Else
							sigma0(i, m) = sigx(i, m)
						End If
					Next 
				Next 
				idet1 = mat_det(sigma0, partotal)
				xx(j) = idet1 / idet2
			Next 
			
			For i = 0 To partotal - 1
				npar(i) = prevestvar(i) + xx(i)
			Next 
			fx2 = prep_semcalcx((0), npar)
			' The stop test compares objective values, and it restores the last accepted point,
			' not the trial point just evaluated.
			If Math.Abs(fx2 - fx1) < looperror Then
				For j = 0 To partotal - 1
					vpar(j) = prevestvar(j)
				Next 
				Exit For
			End If
			
			' A worse trial raises the damping tenfold and keeps the old point; a better one is
			' accepted and cuts the damping tenfold, moving toward a pure Newton step.
			If fx2 >= fx1 Then
				lambda = 10 * lambda
			Else
				lambda = lambda / 10
				For i = 0 To partotal - 1
					prevestvar(i) = npar(i)
				Next 
				fx1 = fx2
			End If
			
			'v1.3.4.0
			etime = Now
			' Elapsed time is measured from stime, which is set outside this method; going over
			' maxsecond counts as failure.
			If DateDiff(DateInterval.Second, stime, etime) > maxsecond Then
				lblAnalyze.Text = "中断"
				g_message = "制限時間を超えました。(sem_minsqsolver3x)"
				GoTo ErrorHandler
			End If
		Next 
		
		' The Hessian is the one from the last pass, taken at the point current at the start of
		' that pass; for example, with gdatano 101 it is multiplied by 50 before inversion.
		For j = 0 To partotal - 1
			For i = 0 To partotal - 1
				sigma(i, j) = sigma(i, j) * (gdatano - 1) / 2
			Next 
		Next 
		' A zero return from mat_inv is treated as failure, leaving sigtx unset.
		smchk = mat_inv(sigma, partotal, sigtx)
		If smchk = 0 Then
			'sigma(i,j) simsigma(i,j)無し
			GoTo ErrorHandler
		Else
			'sigma(i,j)の逆行列し
			'sigma.xlsより
			m = 0
			For j = 0 To partotal - 1
				If sigtx(j, j) < 0 Then
					m = m + 1
					' Any negative diagonal entry in the inverse fails the run, since m/partotal
					' is already above zero when m is 1.
					If m / partotal > 0 Then
						GoTo ErrorHandler
					End If
				End If
			Next 
		End If
		
		' When the loop runs out without Exit For, loopcount equals maxloop, and the function
		' falls through to return 1.
		If loopcount >= maxloop Then
			lblAnalyze.Text = "中断"
			g_message = "ループが最後まで来ました。(sem_minsqsolver3x)"
		Else
			sem_minsqsolver3x = 0
			Exit Function
		End If
		
		
ErrorHandler: 
		sem_minsqsolver3x = 1
	End Function
	
	''' <summary>
	''' Newton–Raphson minimization from vpar; on convergence only the diagonal of sigtx is filled
	''' from the inverted scaled Hessian, and the other entries stay zero from the ReDim.
	''' </summary>
	Private Function sem_minsqsolver4(ByRef vpar() As Double) As Integer
		'最小２乗法での推定 Newton-Raphson法 2011/1/9
		
		On Error GoTo ErrorHandler
		
		g_message = "処理に問題があります。(sem_minsqsolver4)"
		
		Dim i0, j0 As Integer
		
		Dim i, j, m, n, loopcount As Integer
		
		Dim partotal As Integer
		Dim npar(), prevestvar(), estvar() As Double
		Dim fx1, fx2 As Double
		Dim ss(1, 1) As Double
		Dim sigx(,) As Double
		Dim idet1, idet2 As Double
		
		Dim fv() As Double
		Dim jmat(,) As Double
		Dim jinvmat(,) As Double
		Dim sigma(,) As Double
		Dim vdiff, ve, ss1, ss2 As Double
		Dim gx0() As Double
		Dim gx() As Double
		
		Dim smchk As Integer
		
		partotal = paramno
		
		ReDim npar(partotal - 1), prevestvar(partotal - 1), estvar(partotal - 1)
		ReDim sigx(partotal - 1, partotal - 1)
		ReDim sigtx(partotal - 1, partotal - 1)
		
		ReDim sigma(partotal - 1, partotal - 1)
		
		ReDim fv(partotal - 1)
		
		For i = 0 To partotal - 1
			prevestvar(i) = vpar(i)
		Next 
		
		ReDim gx0(partotal - 1), gx(partotal - 1)
		
		ReDim fv(partotal - 1)
		ReDim jmat(partotal - 1, partotal - 1)
		ReDim jinvmat(partotal - 1, partotal - 1)
		
		ss1 = prep_semcalcx((0), prevestvar)
		For loopcount = 0 To maxloop - 1
			
			For i = 0 To partotal - 1
				fv(i) = 0
				For j = 0 To partotal - 1
					sigma(i, j) = 0
				Next 
			Next 
			For i = 0 To partotal - 1
				For j = 0 To partotal - 1
					npar(j) = prevestvar(j)
				Next 
				For j0 = 0 To 1
					npar(i) = prevestvar(i) + (j0 - 0.5) * dx
					ss(j0, 0) = prep_semcalcx((0), npar)
				Next 
				fv(i) = (ss(1, 0) - ss(0, 0)) / dx
			Next 
			
			
			For i = 0 To partotal - 1
				For j = 0 To partotal - 1
					For j0 = 0 To partotal - 1
						vpar(j0) = prevestvar(j0)
					Next 
					For i0 = 0 To 1
						For j0 = 0 To 1
							If i = j Then
								vpar(i) = prevestvar(i) + (i0 - 0.5) * dx + (j0 - 0.5) * dx
							Else
								vpar(i) = prevestvar(i) + (i0 - 0.5) * dx
								vpar(j) = prevestvar(j) + (j0 - 0.5) * dx
							End If
							ss(i0, j0) = prep_semcalcx((0), vpar)
						Next 
					Next 
					sigma(i, j) = ((ss(1, 1) - ss(1, 0) - ss(0, 1) + ss(0, 0)) / (dx * dx))
				Next 
			Next 
			
			For i = 0 To partotal - 1
				' The factor gdatano/2 is applied to both gradient and Hessian, so it cancels in
				' the step and only changes the values copied into sigtx.
				gx0(i) = -fv(i) * gdatano / 2 '8/25 同時分散共分散行列で gdatano 8/25
			Next 
			
			For i = 0 To partotal - 1
				For j = 0 To partotal - 1
					jmat(i, j) = sigma(i, j) * gdatano / 2 '8/25 同時分散共分散行列で gdatano 8/25
				Next 
			Next 
			
			smchk = mat_inv(jmat, partotal, jinvmat)
			If smchk = 0 Then
				'sigma(i,j) simsigma(i,j)無し
				GoTo ErrorHandler
			End If
			
			' Newton step: gx = x + J⁻¹·(-g), with J and g the scaled Hessian and gradient.
			For i = 0 To partotal - 1
				gx(i) = prevestvar(i)
				For j = 0 To partotal - 1
					gx(i) = gx(i) + jinvmat(i, j) * gx0(j)
				Next 
			Next 
			' vdiff becomes the largest absolute change over all parameters; the fixed threshold
			' 0.01 applies to that maximum, not to the objective.
			vdiff = Math.Abs(gx(0) - prevestvar(0))
			For i = 0 To partotal - 1
				If Math.Abs(gx(i) - prevestvar(i)) > vdiff Then
					vdiff = Math.Abs(gx(i) - prevestvar(i))
				End If
			Next 
			If vdiff < 0.01 Then
				For i = 0 To partotal - 1
					' The point before the final step is returned, not gx.
					vpar(i) = prevestvar(i)
					sigtx(i, i) = jinvmat(i, i) '8/25 sigma(i,i) jinvmat(i, i) 8/25 aaasigmat
				Next 
				Exit For
			End If
			For i = 0 To partotal - 1
				prevestvar(i) = gx(i)
			Next 
			
		Next 
		
		If loopcount >= maxloop Then
			lblAnalyze.Text = "中断"
			g_message = "ループが最後まで来ました。(sem_minsqsolver4)"
		Else
			sem_minsqsolver4 = 0
			Exit Function
		End If
		
ErrorHandler: 
		sem_minsqsolver4 = 1
	End Function
	
	''' <summary>
	''' Metropolis sampler that updates one parameter at a time and returns the visited point with
	''' the highest exp(-objective) after burn-in. It then replaces type-2 parameters with entries
	''' of zzx.
	''' </summary>
	Private Function sem_mcmc(ByRef vpar() As Double) As Integer
		'MCMCのメトロポリス・アルゴリズム 2014/10/22
		
		On Error GoTo ErrorHandler
		
		g_message = "処理に問題があります。(sem_mcmc)"
		
		Dim i, j, h, loopcount As Integer
		
		Dim partotal As Integer
		Dim npar(), prevestvar() As Double
		Dim fx1, fx2 As Double
		Dim vdiff As Double
		
		partotal = paramno
		
		Dim MCMCav, MCMCn, MCMCtotal As Integer
		MCMCav = Val(txtMCMCAvand.Text)
		MCMCn = Val(txtMCMCNo.Text)
		MCMCtotal = MCMCav + MCMCn
		
		Dim alpha, beta, pbeta As Double
		Dim beta_accept, beta_ratio As Double
		Dim accept_count() As Integer
		Dim accept_total() As Integer
		Dim ave_rate() As Double
		Dim best_par() As Double
		
		ReDim accept_count(partotal - 1)
		ReDim accept_total(partotal - 1)
		ReDim ave_rate(partotal - 1)
		
		ReDim npar(partotal - 1)
		ReDim prevestvar(partotal - 1)
		ReDim best_par(partotal - 1)
		
		For i = 0 To partotal - 1
			If paramcheck(i) <= 1 Then
				' Both branches give 0.5, so every chain starts at 0.5 whatever the parameter
				' type.
				prevestvar(i) = 0.5
			Else
				prevestvar(i) = 0.5
			End If
			best_par(i) = prevestvar(i)
			accept_count(i) = 0
			accept_total(i) = 0
		Next 
		
		For i = 0 To partotal - 1
			npar(i) = prevestvar(i)
		Next 
		alpha = Math.Exp(-prep_semcalcx(0, npar))
		beta_accept = alpha
		
		Dim kouho As Double
		
		For loopcount = 0 To MCMCtotal - 1
			For j = 0 To partotal - 1
				Dim varaccept As Integer
				Dim totalloop As Integer
				varaccept = 0
				totalloop = 0
				Do While varaccept = 0
					' Candidates for type-1 parameters are kept in [0, 1] and all others in [-1,
					' 1], redrawing until one falls in range.
					If paramcheck(j) = 1 Then
						vdiff = 0
					Else
						vdiff = -1
					End If
					kouho = prevestvar(j) + rand_norm(0, 0.2)
					Do
						kouho = prevestvar(j) + rand_norm(0, 0.2)
					Loop While kouho < vdiff Or kouho > 1
					
					For i = 0 To partotal - 1
						npar(i) = prevestvar(i)
					Next 
					npar(j) = kouho
					beta = Math.Exp(-prep_semcalcx(0, npar))
					If alpha = -9.99999999E+99 Or beta = -9.99999999E+99 Then
						beta_ratio = 0
					Else
						' Acceptance ratio exp(f_old - f_new), capped at 1: a drop in the
						' objective from 3 to 2 is always accepted, and a rise of 0.5 is accepted
						' with probability about 0.61.
						pbeta = (beta / alpha)
						beta_ratio = pbeta
						If beta_ratio > 1 Then
							beta_ratio = 1
						End If
					End If
					
					fx2 = Rnd
					' The inner loop repeats until a candidate is accepted, so every parameter
					' moves once per sweep; more than 10000 rejections in a row fail the run.
					If fx2 < beta_ratio Then
						varaccept = 1
					End If
					'前半のMCMCav回では採択回数を調べない
					If loopcount >= MCMCav Then
						' After burn-in every proposal is counted in accept_total, while
						' accept_count below counts only acceptances, so ave_rate is the
						' acceptance rate per parameter.
						accept_total(j) = accept_total(j) + 1
					End If
					totalloop = totalloop + 1
					If totalloop > 10000 Then
						GoTo ErrorHandler
					End If
				Loop 
				
				prevestvar(j) = kouho
				alpha = beta
				If loopcount >= MCMCav Then
					' Larger beta means lower objective, so best_par tracks the lowest-objective
					' point accepted after burn-in.
					If beta > beta_accept Then
						beta_accept = beta
						For i = 0 To partotal - 1
							best_par(i) = npar(i)
						Next 
					End If
					
					accept_count(j) = accept_count(j) + 1
				End If
				
			Next 
		Next 
			
		'採択確率
		For i = 0 To partotal - 1
			ave_rate(i) = accept_count(i) / accept_total(i)
			vpar(i) = best_par(i)
		Next 
			
		For i = 0 To partotal - 1
			If paramcheck(i) = 2 Then
				Dim str1, str2 As String
				Dim n1, n2 As Integer
				' The names of the two endpoint variables are read from row 0 of griddata; n1 and
				' n2 store index+1 so that 0 means the name was not found among the observed
				' variables.
				str1 = griddata(0, paramstart(i) + 1)
				str2 = griddata(0, paramdest(i) + 1)
				n1 = 0
				n2 = 0
				For j = 0 To obsvarno - 1
					If str1 = obsvarname(j) Then
						n1 = j + 1
					End If
					If str2 = obsvarname(j) Then
						n2 = j + 1
					End If
				Next 
				
				If n1 > 0 And n2 > 0 Then
					vpar(i) = zzx(n1 - 1, n2 - 1)
				End If
			End If
		Next 
		
		
		sem_mcmc = 0
		Exit Function
		
ErrorHandler: 
		sem_mcmc = 1
	End Function
	
	''' <summary>
	''' Metropolis sampler like sem_mcmc, but it starts type-0 parameters at 0 and returns the mean
	''' of the values accepted after burn-in rather than the best point.
	''' </summary>
	Private Function sem_mcmc2(ByRef vpar() As Double) As Integer
		'MCMCのメトロポリス・アルゴリズム 2014/10/22
		
		On Error GoTo ErrorHandler
		
		g_message = "処理に問題があります。(sem_mcmc)"
		
		Dim i, j, h, loopcount As Integer
		
		Dim partotal As Integer
		Dim npar(), prevestvar() As Double
		Dim fx1, fx2 As Double
		Dim vdiff As Double
		
		partotal = paramno
		
		Dim MCMCav, MCMCn, MCMCtotal As Integer
		MCMCav = Val(txtMCMCAvand.Text)
		MCMCn = Val(txtMCMCNo.Text)
		MCMCtotal = MCMCav + MCMCn
		
		Dim alpha, beta, pbeta As Double
		Dim beta_accept, beta_ratio As Double
		Dim accept_count() As Integer
		Dim accept_total() As Integer
		Dim ave_rate(), accept_sum() As Double
		
		ReDim accept_count(partotal - 1)
		ReDim accept_total(partotal - 1)
		
		ReDim npar(partotal - 1)
		ReDim prevestvar(partotal - 1)
		ReDim ave_rate(partotal - 1)
		
		ReDim accept_sum(partotal - 1)
		
		For i = 0 To partotal - 1
			If paramcheck(i) = 0 Then
				prevestvar(i) = 0
			Else
				prevestvar(i) = 0.5
			End If
			accept_count(i) = 0
			accept_total(i) = 0
			accept_sum(i) = 0
		Next 
		
		For i = 0 To partotal - 1
			npar(i) = prevestvar(i)
		Next 
		alpha = Math.Exp(-prep_semcalcx(0, npar))
		beta_accept = alpha
		
		Dim kouho As Double
		
		For loopcount = 0 To MCMCtotal - 1
			For j = 0 To partotal - 1
				Dim varaccept As Integer
				Dim totalloop As Integer
				varaccept = 0
				totalloop = 0
				Do While varaccept = 0
					If paramcheck(j) = 1 Then
						vdiff = 0
					Else
						vdiff = -1
					End If
					Do
						kouho = prevestvar(j) + rand_norm(0, 0.2)
					Loop While kouho < vdiff Or kouho > 1
					
					For i = 0 To partotal - 1
						npar(i) = prevestvar(i)
					Next 
					npar(j) = kouho
					beta = Math.Exp(-prep_semcalcx(0, npar))
					If alpha = -9.99999999E+99 Or beta = -9.99999999E+99 Then
						beta_ratio = 0
					Else
						pbeta = (beta / alpha)
						beta_ratio = pbeta
						If beta_ratio > 1 Then
							beta_ratio = 1
						End If
					End If
					
					fx2 = Rnd
					If fx2 < beta_ratio Then
						varaccept = 1
						' Here the chain state and counters change only on acceptance, and
						' accept_sum collects accepted values for the mean computed below.
						prevestvar(j) = kouho
						alpha = beta
						'前半のMCMCav回では採択回数を調べない
						If loopcount >= MCMCav Then
							accept_total(j) = accept_total(j) + 1
							accept_sum(j) = accept_sum(j) + npar(j)
						End If
					End If
					totalloop = totalloop + 1
					If totalloop > 10000 Then
						GoTo ErrorHandler
					End If
				Loop 
				
			Next 
		Next 
			
		'採択平均
		For i = 0 To partotal - 1
			ave_rate(i) = accept_count(i) / accept_total(i)
			' For example, if after burn-in a parameter was accepted at 0.4, 0.5 and 0.6,
			' accept_total is 3 and the estimate is 0.5.
			vpar(i) = accept_sum(i) / accept_total(i)
		Next 
		
		sem_mcmc2 = 0
		Exit Function
		
ErrorHandler: 
		sem_mcmc2 = 1
	End Function
	
	
	
	''' <summary>
	''' Builds the model-implied Σ matrix through the set_* chain, which must run in this order, and
	''' shows it as text in a result grid.
	''' </summary>
	Private Sub cmdSigmat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSigmat.Click
		'Σを求める
		
		On Error GoTo ErrorHandler
		
		g_message = "計算に問題があります。(cmdRepabeeba)"
		
		Dim i, j As Integer
		Dim irtn As Integer
		irtn = set_vardata()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_amat
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_aimat
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_ainvmat
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_bmat()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_eemat()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_beebmat()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_abeebamat()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_sigmat()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		
		g_resgridrow = obsvarno
		g_resgridcol = obsvarno + 1
		
		' ReDim bounds are inclusive, so the grid has obsvarno+1 rows and obsvarno+2 columns; row
		' 0 and column 0 are left for headers, and the last column holds the denominator note.
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		
		For i = 0 To obsvarno - 1
			For j = 0 To obsvarno - 1
				g_resgriddata(i + 1, j + 1) = delsign(sigmat(i, j))
			Next 
		Next 
		
		g_resgriddata(0, obsvarno + 1) = "分母"
		' The entries are shown with a common denominator: "1" when detexp is "+1", otherwise the
		' squared detexp expression.
		If detexp = "+1" Then
			g_resgriddata(obsvarno, obsvarno + 1) = "1"
		Else
			g_resgriddata(obsvarno, obsvarno + 1) = "(" & delsign(detexp) & ")^2"
		End If
		
		g_resgridcaption = "Σ行列"
		' Any previous result window is disposed before a new one is created, after the grid data
		' and caption have been set.
		If IsNothing(g_frmResultGrid) = False Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	''' <summary>
	''' Evaluates the objective expression, checks identifiability through the degrees of freedom,
	''' and shows the objective text.
	''' </summary>
	Private Sub cmdObject_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdObject.Click
		Dim i As Integer
		
		On Error GoTo ErrorHandler
		
		g_message = "計算に問題があります。(cmdObject)"
		
		Dim irtn As Integer
		irtn = prep_semcalc
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		
		' For example, 4 observed variables give 10 moments, plus 2 from stvarno 6, minus 9
		' parameters, minus 1 for outvarno - errvarno, giving df 2.
		fitdf = obsvarno * (obsvarno + 1) / 2 + (stvarno - obsvarno) - paramno - (outvarno - errvarno)
		
		If fitdf < 0 Then
			' With negative df the user chooses: Yes aborts, No continues and displays the
			' objective anyway.
			irtn = MsgBox("モデルが識別されません。df=" & Format(fitdf, "") & " 終了しますか？", MsgBoxStyle.YesNo)
			If irtn = MsgBoxResult.Yes Then
				Exit Sub
			End If
		End If
		
		resprint(minfstr)
		
		g_restextcaption = "評価関数"
		If IsNothing(g_frmResultText) = False Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
		
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	''' <summary>
	''' Toggles between the compact and extended layouts; in both, the form is placed 25 pixels from
	''' the right edge of the MDI parent.
	''' </summary>
	Private Sub cmdMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.Click
		If exmenu = 0 Then
			exmenu = 1
			cmdMenu.Text = "標準メニュー"
			cmdMenu.Left = 326
			Me.Width = 450
			Me.Height = 420
			
			Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25 'frmSEMextend
		Else
			exmenu = 0
			cmdMenu.Text = "拡張メニュー"
			cmdMenu.Left = 202
			Me.Width = 320
			Me.Height = 290
			
			Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25 'frmSEM
		End If
	End Sub
	
	
	''' <summary>
	''' Loads the default random-start, time-limit and loop settings for this estimation choice and
	''' clears g_analyzed, which cmdAnalyze_Click sets to 1 on success.
	''' </summary>
	Private Sub rdbEst1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbEst1.CheckedChanged
		txtRand.Text = Format(10, "")
		txtStoptime.Text = Format(60, "")
		txtLoop.Text = Format(100, "")
		
		g_analyzed = 0
	End Sub
	
	Private Sub rdbEst2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbEst2.CheckedChanged
		txtRand.Text = Format(10, "")
		txtStoptime.Text = Format(600, "")
		txtLoop.Text = Format(1000, "")
		
		g_analyzed = 0
	End Sub
	
	''' <summary>
	''' Runs the estimation chain: variable data, then the zzx matrix, then parameter estimation;
	''' g_analyzed is set only if all three succeed.
	''' </summary>
	Private Sub cmdAnalyze_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAnalyze.Click
		On Error GoTo ErrorHandler
		
		g_message = "計算に問題があります。(cmdPMatrix)"
		
		startcalc = 0
		Dim irtn As Integer
		
		irtn = set_vardata()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		irtn = set_zzmatx()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		
		irtn = set_ansparamx()
		If irtn = 1 Then
			GoTo ErrorHandler
		End If
		
		g_analyzed = 1
		
		lblAnalyze.Text = "終了"
		Exit Sub
		
ErrorHandler: 
		lblAnalyze.Text = "中断"
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
End Class
