' Fits an ordinary least-squares multiple regression of the first data column on the remaining
' columns and stores the results in form-level fields. set_regvar reads Stat.gs_data,
' Stat.gs_recnumber(0) and Stat.gs_varnumber, builds a covariance matrix through set_covar, and
' solves for the coefficients with Mutil.mat_inv. From those it derives fitted values, residual
' statistics, leverages, per-coefficient tests and correlations. When restrict is 1 it also
' computes an F test of linear restrictions. It returns 0 on success, or 1 with g_message set when
' any step fails.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Friend Class frmStm_Reg
	Inherits System.Windows.Forms.Form
	Private Function set_regvar() As Integer
		' Any runtime error lands at set_regvar_error, like each explicit failure check below, so
		' callers see only the return code.
		On Error GoTo set_regvar_error
		
		Dim i, j, k, jj, ii As Integer 'counter
        Dim g As Double
        Dim n As Integer
        Dim rvar As Double
        Dim regvar As Double
		Dim va As Double
		Dim mat As Double
		Dim psw() As Double
        Dim gamma As Double
		Dim sterr As Double
		Dim tmp_varnumber As Integer
		Dim covar_dat(,) As Double
		Dim covar_dep(,) As Double
		Dim covar_vec(,) As Double
		Dim reg_para() As Double
        Dim alpha As Double

        ' Column 0 is the dependent variable and columns 1 onward are the explanatory ones. n is
        ' taken from the first entry of gs_recnumber and used for every column; with n = 0 each
        ' mean becomes 0 / 0.
        n = Stat.gs_recnumber(0)
        ReDim Stat.gs_mean(Stat.gs_varnumber - 1)
        For j = 0 To Stat.gs_varnumber - 1
            va = 0.0#
            For i = 0 To n - 1
                va = va + Stat.gs_data(i, j)
            Next
            Stat.gs_mean(j) = va / n
        Next
        ReDim covar(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            For j = 0 To Stat.gs_varnumber - 1
                ' set_covar fills covar(i, j), and a return of 1 aborts the whole fit.
                k = set_covar(i, j)
                If k = 1 Then
                    GoTo set_regvar_error
                End If
            Next
        Next

        ' These arrays cover only the explanatory variables, so each dimension is one less than
        ' gs_varnumber; for three columns (y, x1, x2) coef_cor is 2 by 2.
        Dim coef_cor(Stat.gs_varnumber - 2, Stat.gs_varnumber - 2) As Double
        Dim coef_inv(Stat.gs_varnumber - 2, Stat.gs_varnumber - 2) As Double
        Dim coef_dep(Stat.gs_varnumber - 2) As Double
        Dim reg_coef(Stat.gs_varnumber - 1) As Double

        ' The index shift by one drops the dependent row and column, so coef_cor is the
        ' explanatory covariance block and coef_dep holds their covariances with y.
        For i = 0 To Stat.gs_varnumber - 2
            For j = 0 To Stat.gs_varnumber - 2
                coef_cor(i, j) = covar(i + 1, j + 1)
            Next
            coef_dep(i) = covar(i + 1, 0)

        Next

		' mat_inv signals a failed inversion by returning 0, whereas set_covar signals failure
		' with 1.
		k = Mutil.mat_inv(coef_cor, Stat.gs_varnumber - 1, coef_inv)
		If k = 0 Then
			GoTo set_regvar_error
		End If


        ' The slopes solve coef_cor * b = coef_dep; reg_coef(i) uses inverse row i - 1 because
        ' slot 0 is kept for the intercept.
        For i = 1 To Stat.gs_varnumber - 1
            reg_coef(i) = 0.0#
            For j = 0 To Stat.gs_varnumber - 2
                reg_coef(i) = reg_coef(i) + coef_inv(i - 1, j) * coef_dep(j)
            Next
        Next
        ' The intercept makes the fit pass through the means: alpha = mean(y) minus the sum of b_i
        ' * mean(x_i).
        alpha = Stat.gs_mean(0)
        For i = 1 To Stat.gs_varnumber - 1
            alpha = alpha - reg_coef(i) * Stat.gs_mean(i)
        Next
        reg_coef(0) = alpha

        ReDim yreg(n - 1)


        For i = 0 To n - 1
            yreg(i) = reg_coef(0)
            For j = 1 To Stat.gs_varnumber - 1
                yreg(i) = yreg(i) + reg_coef(j) * Stat.gs_data(i, j)
            Next
        Next

        ' tv scales the dependent variance by n - 1, ev is the residual sum of squares, and rv is
        ' their difference.
        tv = covar(0, 0) * (n - 1)

        va = 0.0#
        For i = 0 To n - 1
            va = va + (Stat.gs_data(i, 0) - yreg(i)) ^ 2
        Next
        ev = va
        rv = tv - ev

        regvar = ev

        ReDim stzan(n - 1)

        For i = 0 To n - 1
            ' Each residual is divided by the root of ev / (n - gs_varnumber); for n = 20 and
            ' three columns the divisor is sqrt(ev / 17).
            stzan(i) = (Stat.gs_data(i, 0) - yreg(i)) / (ev / (n - Stat.gs_varnumber)) ^ 0.5
        Next

        ReDim lev(n - 1)
        For i = 0 To n - 1
            lev(i) = 0.0#
            For j = 0 To Stat.gs_varnumber - 2
                For k = 0 To Stat.gs_varnumber - 2
                    ' The quadratic form of the centred x row with the inverse covariance is
                    ' accumulated here, then divided by n - 1 and added to 1/n to give the
                    ' leverage.
                    lev(i) = lev(i) + (Stat.gs_data(i, j + 1) - Stat.gs_mean(j + 1)) * (Stat.gs_data(i, k + 1) - Stat.gs_mean(k + 1)) * coef_inv(j, k)
                Next
            Next
            lev(i) = 1.0# / n + lev(i) / (n - 1)
        Next

        g = 0.0#
        ' Sums the squared differences of consecutive residuals starting at i = 1; dividing by va,
        ' which still holds the residual sum of squares, gives the Durbin-Watson ratio.
        For i = 1 To n - 1
            g = g + ((Stat.gs_data(i, 0) - yreg(i)) - (Stat.gs_data(i - 1, 0) - yreg(i - 1))) ^ 2
        Next

        dbratio = g / va

        ' This is a Gaussian AIC, n(log 2π + 1) + n log(RSS/n) + 2 * gs_varnumber, which counts
        ' every coefficient, intercept included, as a parameter.
        aic = n * (Log(2 * System.Math.PI) + 1) + n * Log(va / n) + 2 * Stat.gs_varnumber

        Dim p(Stat.gs_recnumber(0) - 1) As Double

        For i = 0 To Stat.gs_recnumber(0) - 1
            p(i) = Stat.gs_data(i, 0) - yreg(i)
        Next
        ' p holds the raw residuals, which are passed to Mutil.psw_data together with their count.
        prsw = Mutil.psw_data(Stat.gs_recnumber(0), p)

        ' rvar is the intercept's variance factor, 1/n plus the quadratic form of the means over n
        ' - 1, and it feeds the intercept's standard error below.
        rvar = 1.0# / n
        For i = 1 To Stat.gs_varnumber - 1
            For j = 1 To Stat.gs_varnumber - 1
                rvar = rvar + Stat.gs_mean(i) * Stat.gs_mean(j) * coef_inv(i - 1, j - 1) / (n - 1)
            Next
        Next

        ReDim regdata(Stat.gs_varnumber - 1)

        For i = 0 To Stat.gs_varnumber - 1
            regdata(i).b = reg_coef(i)
            If i = 0 Then
                regdata(i).bs = 0.0#
            Else
                ' The standardized coefficient is b_i times the ratio of the x_i and y standard
                ' deviations; the intercept gets 0.
                regdata(i).bs = reg_coef(i) * (covar(i, i) / covar(0, 0)) ^ 0.5
            End If
            ' Residual degrees of freedom are n minus the number of slopes minus one, which equals
            ' the n - gs_varnumber used in the error variance.
            regdata(i).df = n - (Stat.gs_varnumber - 1) - 1
            If i = 0 Then
                regdata(i).sterr = (rvar * ev / (n - Stat.gs_varnumber)) ^ 0.5
                regdata(i).t = reg_coef(0) / (rvar * ev / (n - Stat.gs_varnumber)) ^ 0.5
            Else

                regdata(i).sterr = ((coef_inv(i - 1, i - 1) / (n - 1)) * ev / (n - Stat.gs_varnumber)) ^ 0.5
                ' This equals b divided by sterr, with the (n - 1) factor moved into the
                ' numerator.
                regdata(i).t = reg_coef(i) * (n - 1) ^ 0.5 / (coef_inv(i - 1, i - 1) * ev / (n - Stat.gs_varnumber)) ^ 0.5
            End If
            ' A gs_signif of 0 or 2 doubles the pt_dist value to give a two-sided probability; any
            ' other setting keeps the single value.
            If Stat.gs_signif = 0 Or Stat.gs_signif = 2 Then
                gamma = 2.0 * Mutil.pt_dist(regdata(i).df, Abs(regdata(i).t))
            Else
                gamma = Mutil.pt_dist(regdata(i).df, Abs(regdata(i).t))
            End If
            regdata(i).pr = gamma
        Next



        ReDim rcorrel(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            For j = 0 To Stat.gs_varnumber - 1
                ' Normalizes covar into correlations; row and column 0 belong to y.
                rcorrel(i, j) = covar(i, j) / (covar(i, i) * covar(j, j)) ^ 0.5
            Next
        Next
        Dim inv_rcorrel(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1) As Double
        ReDim parcor(Stat.gs_varnumber - 1)
        k = Mutil.mat_inv(rcorrel, Stat.gs_varnumber, inv_rcorrel)
        If k = 0 Then
            GoTo set_regvar_error
        End If
        For i = 1 To Stat.gs_varnumber - 1
            ' The partial correlation of x_i with y, given the other variables, is taken from the
            ' inverse correlation matrix as -r^{i0} / sqrt(r^{ii} r^{00}).
            parcor(i) = -inv_rcorrel(i, 0) / (inv_rcorrel(i, i) * inv_rcorrel(0, 0)) ^ 0.5
            regdata(i).cor = rcorrel(i, 0)
            regdata(i).parcor = parcor(i)
        Next

        If restrict = 1 Then

            ' The design matrix X gets a leading column of ones for the intercept, so its columns
            ' line up with reg_coef.
            Dim xm(n - 1, Stat.gs_varnumber - 1) As Double


            For i = 0 To n - 1
                xm(i, 0) = 1.0#
            Next
            For j = 1 To Stat.gs_varnumber - 1
                For i = 0 To n - 1
                    xm(i, j) = Stat.gs_data(i, j)
                Next
            Next

            covar_dat = New Double(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1) {}
            covar_vec = New Double(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1) {}

            For i = 0 To Stat.gs_varnumber - 1
                For j = 0 To Stat.gs_varnumber - 1
                    covar_dat(i, j) = 0.0#
                    For k = 0 To n - 1
                        covar_dat(i, j) = covar_dat(i, j) + xm(k, i) * xm(k, j)
                    Next
                Next
            Next

            ' covar_vec becomes (X'X)^-1.
            k = Mutil.mat_inv(covar_dat, Stat.gs_varnumber, covar_vec)
            If k = 0 Then
                GoTo set_regvar_error
            End If

            Dim covar_vec2_reg(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1) As Double
            covar_dep = New Double(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1) {}

            ' covar_vec2_reg is X'X scaled by ev / n / (n - k - 1). The sandwich below puts
            ' (X'X)^-1 on both sides and multiplies by n, which leaves (X'X)^-1 * ev / (n - k -
            ' 1), the coefficient covariance matrix.
            For i = 0 To Stat.gs_varnumber - 1
                For j = 0 To Stat.gs_varnumber - 1
                    covar_vec2_reg(i, j) = 0.0#
                    For k = 0 To n - 1
                        covar_vec2_reg(i, j) = covar_vec2_reg(i, j) + xm(k, i) * xm(k, j)
                    Next
                    covar_vec2_reg(i, j) = covar_vec2_reg(i, j) * ev / n / (n - (Stat.gs_varnumber - 1) - 1)
                Next
            Next

            For i = 0 To Stat.gs_varnumber - 1
                For j = 0 To Stat.gs_varnumber - 1
                    covar_dep(i, j) = 0.0#
                    For k = 0 To Stat.gs_varnumber - 1
                        For ii = 0 To Stat.gs_varnumber - 1
                            covar_dep(i, j) = covar_dep(i, j) + covar_vec(i, k) * covar_vec2_reg(k, ii) * covar_vec(j, ii)
                        Next
                    Next
                    covar_dep(i, j) = covar_dep(i, j) * n
                Next
            Next

            Dim restmat_sq(Stat.gs_nqrest - 1, Stat.gs_nqrest - 1) As Double
            Dim restmat_sqa(Stat.gs_nqrest - 1, Stat.gs_nqrest - 1) As Double

            ' Forms R V R' for the gs_nqrest rows of gs_restmat, with one column per coefficient
            ' including the intercept.
            For i = 0 To Stat.gs_nqrest - 1
                For j = 0 To Stat.gs_nqrest - 1
                    restmat_sq(i, j) = 0.0#
                    For k = 0 To Stat.gs_varnumber - 1
                        For ii = 0 To Stat.gs_varnumber - 1
                            restmat_sq(i, j) = restmat_sq(i, j) + Stat.gs_restmat(i, k) * covar_dep(k, ii) * Stat.gs_restmat(j, ii)
                        Next
                    Next
                Next
            Next


            k = Mutil.mat_inv(restmat_sq, Stat.gs_nqrest, restmat_sqa)
            If k = 0 Then
                GoTo set_regvar_error
            End If


            Dim restrvec(Stat.gs_nqrest - 1) As Double

            ' restrvec is R b - r, the amount by which the estimates miss each restriction.
            For i = 0 To Stat.gs_nqrest - 1
                restrvec(i) = 0.0#
                For k = 0 To Stat.gs_varnumber - 1
                    restrvec(i) = restrvec(i) + Stat.gs_restmat(i, k) * reg_coef(k)
                Next
                restrvec(i) = restrvec(i) - Stat.gs_restvec(i)
            Next

            frest = 0.0#
            For i = 0 To Stat.gs_nqrest - 1
                For j = 0 To Stat.gs_nqrest - 1
                    frest = frest + restrvec(i) * restmat_sqa(i, j) * restrvec(j)
                Next
            Next
            ' Dividing the quadratic form by the number of restrictions gives the F statistic,
            ' with dfrest1 = q and dfrest2 = n - k - 1 degrees of freedom.
            frest = frest / Stat.gs_nqrest

            dfrest1 = Stat.gs_nqrest
            dfrest2 = Stat.gs_recnumber(0) - (Stat.gs_varnumber - 1) - 1
        End If

        ' Records the variable count that the stored results were computed with.
        org_varnumber = Stat.gs_varnumber


        Return 0

set_regvar_error:
        g_message = "重回帰分析の計算に問題があります。(set_regvar)"
        Return 1
	End Function
End Class
