' Builds two analyses from the shared time-series table ts_data, which has ts_recnumber rows and
' ts_varnumber columns. The correlation button first fills that table through set_tsdata. It then
' computes a Pearson correlation matrix, loads it with variable-name headers into the g_resgrid*
' globals and opens a fresh frmResultGrid. set_tsregvar reads the same table but does not fill it,
' so a caller must populate ts_data first. It fits an ordinary least-squares regression of column
' 0 on the other columns plus an intercept, storing coefficients, fit statistics and classical and
' robust tests in ts_* fields, and returns 0 on success or 1 with g_message set.
Option Compare Text

Imports System.Math

Partial Public Class frmETSeries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every failure, including set_tsdata returning 1, jumps to one handler that shows whatever
    ''' g_message holds at that moment.
    ''' </summary>
    Private Sub cmdACorr_Click(sender As Object, e As EventArgs) Handles cmdACorr.Click

        On Error GoTo ErrorHandler

        g_message = "パネルデータの出力に問題があります。"

        Dim j, k As Integer
        Dim t As Integer
        Dim sab, sa, sb, saa, sbb As Double

        Dim ret As Integer

        ret = set_tsdata()
        If ret = 1 Then
            GoTo ErrorHandler
        End If

        Dim corr(,) As Double
        ReDim corr(ts_varnumber - 1, ts_varnumber - 1)

        ' Each coefficient uses population moments (divide by N); the N factors cancel in the
        ' ratio, so the result equals the sample Pearson r.
        For j = 0 To ts_varnumber - 1
            For k = 0 To ts_varnumber - 1
                sa = 0
                sb = 0
                saa = 0
                sbb = 0
                sab = 0
                For t = 0 To ts_recnumber - 1
                    sa = sa + ts_data(t, j)
                    sb = sb + ts_data(t, k)
                    saa = saa + ts_data(t, j) ^ 2
                    sbb = sbb + ts_data(t, k) ^ 2
                    sab = sab + ts_data(t, j) * ts_data(t, k)
                Next
                sa = sa / ts_recnumber
                sb = sb / ts_recnumber
                ' Variance is taken as E[x²]−mean². For a constant column this gives 0, so the
                ' Double division on the next step yields NaN rather than raising an error.
                saa = saa / ts_recnumber - (sa) ^ 2
                sbb = sbb / ts_recnumber - (sb) ^ 2
                sab = sab / ts_recnumber - sa * sb
                corr(j, k) = sab / (saa * sbb) ^ 0.5
            Next
        Next

        g_resgridrow = ts_varnumber
        g_resgridcol = ts_varnumber

        ' The grid is one larger than the matrix in each direction because row 0 and column 0 hold
        ' the variable names as headers.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For j = 0 To ts_varnumber - 1
            g_resgriddata(0, j + 1) = ts_varname(j)
            g_resgriddata(j + 1, 0) = ts_varname(j)
        Next

        For j = 0 To ts_varnumber - 1
            For k = 0 To ts_varnumber - 1
                g_resgriddata(j + 1, k + 1) = corr(j, k)
            Next
        Next

        g_resgridautodecimal = False

        g_resgridcaption = "相関係数 N=" + Format$(ts_recnumber, "")

        ' Any earlier result window is disposed so that only one grid form exists, and the new one
        ' is built after all g_resgrid* values are set.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

ErrorHandler:

        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Function set_tsregvar() As Integer

        On Error GoTo ErrorHandler

        Dim i, j, k, t As Integer
        Dim ret As Integer
        Dim sa(), ssa(), ssa_b() As Double
        Dim a_a(,) As Double, a_y(), a_za(,) As Double
        Dim w_x(,) As Double, w_y(,) As Double

        Dim eijsum As Double
        Dim sum As Double
        Dim sumij As Double
        Dim sumji As Double

        Dim c_tvalue(), c_zvalue() As Double

        ' sa holds column means, and ssa holds sample variances (n−1 divisor) obtained by
        ' rescaling sum(x²)/(n−1) by the mean term. ssa_b holds the matching standard deviations,
        ' and column 0's value serves as the dependent variable's spread.
        ReDim sa(ts_varnumber - 1)
        ReDim ssa(ts_varnumber - 1)
        ReDim ssa_b(ts_varnumber - 1)

        For j = 0 To ts_varnumber - 1
            sa(j) = 0
            ssa(j) = 0
            For t = 0 To ts_recnumber - 1
                sa(j) = sa(j) + ts_data(t, j)
                ssa(j) = ssa(j) + ts_data(t, j) ^ 2
            Next
            sa(j) = sa(j) / ts_recnumber
            ssa(j) = ssa(j) / (ts_recnumber - 1) - (sa(j)) ^ 2 * (ts_recnumber) / (ts_recnumber - 1)
            ssa_b(j) = ssa(j) ^ 0.5
        Next

        ' The design matrix reuses column 0 as an all-ones intercept, since that column is the
        ' dependent variable. The parameter count therefore equals ts_varnumber.
        Dim image_x(,) As Double
        Dim image_y() As Double
        ReDim image_x(ts_recnumber - 1, ts_varnumber - 1)
        ReDim image_y(ts_recnumber - 1)
        For t = 0 To ts_recnumber - 1
            image_y(t) = ts_data(t, 0)
            image_x(t, 0) = 1
        Next
        For j = 1 To ts_varnumber - 1
            For t = 0 To ts_recnumber - 1
                image_x(t, j) = ts_data(t, j)
            Next
        Next

        ' Forms the normal equations: a_a = X'X and a_y = X'y.
        ReDim a_a(ts_varnumber - 1, ts_varnumber - 1)
        ReDim a_y(ts_varnumber - 1)
        ReDim a_za(ts_varnumber - 1, ts_varnumber - 1)

        For j = 0 To ts_varnumber - 1
            a_y(j) = 0
            For t = 0 To ts_recnumber - 1
                a_y(j) = a_y(j) + image_x(t, j) * image_y(t)
            Next
            For k = 0 To ts_varnumber - 1
                a_a(j, k) = 0
                For t = 0 To ts_recnumber - 1
                    a_a(j, k) = a_a(j, k) + image_x(t, j) * image_x(t, k)
                Next
            Next
        Next

        ' mat_inv returning 0 is treated as a singular X'X, and the whole calculation is
        ' abandoned.
        ret = mat_inv(a_a, ts_varnumber, a_za)
        If ret = 0 Then
            GoTo ErrorHandler
        End If

        ReDim ts_bparam(ts_varnumber - 1)
        ReDim ts_bsparam(ts_varnumber - 1)
        ReDim ts_tprob(ts_varnumber - 1)

        For j = 0 To ts_varnumber - 1
            ts_bparam(j) = 0
            For k = 0 To ts_varnumber - 1
                ts_bparam(j) = ts_bparam(j) + a_za(j, k) * a_y(k)
            Next
        Next

        ' Standardized coefficients are b_j·sd(x_j)/sd(y); the intercept has none, so it is set to
        ' 0.
        ts_bsparam(0) = 0
        For j = 1 To ts_varnumber - 1
            ts_bsparam(j) = ts_bparam(j) * ssa_b(j) / ssa_b(0)
        Next

        ReDim ts_yreg(ts_recnumber - 1)
        Dim zi() As Double = New Double(ts_recnumber - 1) {}
        ts_ev = 0
        For t = 0 To ts_recnumber - 1
            ts_yreg(t) = 0
            For j = 0 To ts_varnumber - 1
                ts_yreg(t) = ts_yreg(t) + ts_bparam(j) * image_x(t, j)
            Next
            zi(t) = ts_data(t, 0) - ts_yreg(t)
            ts_ev = ts_ev + zi(t) ^ 2
        Next

        ' R² = 1 − RSS/TSS, where TSS is (n−1)·var(y). The adjusted form divides RSS by n−k
        ' instead, with k = ts_varnumber.
        ts_r2 = 1 - ts_ev / ((ts_recnumber - 1) * ssa(0))
        ts_rb2 = 1 - ts_ev / (ts_recnumber - ts_varnumber) / ssa(0)

        ' The criteria are per-observation forms, log(RSS/n) plus k·log(n)/n or 2k/n. An exact fit
        ' (RSS = 0) makes the logarithm −Infinity.
        ts_BIC = Log(ts_ev / ts_recnumber) + ts_varnumber * Log(ts_recnumber) / ts_recnumber
        ts_AIC = Log(ts_ev / ts_recnumber) + ts_varnumber * 2 / ts_recnumber

        ReDim c_tvalue(ts_varnumber - 1)
        ReDim ts_tprob(ts_varnumber - 1)
        ReDim ts_stterr(ts_varnumber - 1)
        ReDim w_x(ts_varnumber - 2, ts_varnumber - 2)
        ReDim w_y(ts_varnumber - 2, ts_varnumber - 2)
        For j = 0 To ts_varnumber - 1
            ' Classical standard errors are sqrt(diag((X'X)⁻¹)·s²) with s² = RSS/(n−k). Two-sided
            ' t probabilities use n−k degrees of freedom.
            ts_stterr(j) = (a_za(j, j) * ts_ev / (ts_recnumber - ts_varnumber)) ^ 0.5
            c_tvalue(j) = ts_bparam(j) / ts_stterr(j)
            ts_tprob(j) = pt_dist(ts_recnumber - ts_varnumber, Abs(c_tvalue(j)))
        Next

        ' The overall F test covers the slopes only. It inverts the slope block of (X'X)⁻¹, forms
        ' b'·block⁻¹·b, and divides by (k−1)·s².
        For j = 1 To ts_varnumber - 1
            For k = 1 To ts_varnumber - 1
                w_x(j - 1, k - 1) = a_za(j, k)
            Next
        Next
        mat_inv(w_x, ts_varnumber - 1, w_y)

        ts_tfval = 0
        For j = 1 To ts_varnumber - 1
            For k = 1 To ts_varnumber - 1
                ts_tfval = ts_tfval + ts_bparam(j) * w_y(j - 1, k - 1) * ts_bparam(k)
            Next
        Next
        ts_tfval = ts_tfval / (ts_varnumber - 1) / (ts_ev / (ts_recnumber - ts_varnumber))
        ts_tfprob = pf_dist(ts_varnumber - 1, ts_recnumber - ts_varnumber, ts_tfval)

        Dim c_vsigma(,) As Double
        ReDim c_vsigma(ts_varnumber - 1, ts_varnumber - 1)
        ReDim ts_zzsigma(ts_varnumber - 1, ts_varnumber - 1)
        ReDim ts_tzsigma(ts_varnumber - 1, ts_varnumber - 1)

        For j = 0 To ts_varnumber - 1
            For k = 0 To ts_varnumber - 1
                ts_tzsigma(j, k) = a_za(j, k) * ts_ev / (ts_recnumber - ts_varnumber)
            Next
        Next

        ' The robust "meat" is Σ x_t·x_t'·e_t², scaled by n/(n−k), which matches a White/HC1
        ' estimate.
        For j = 0 To ts_varnumber - 1
            For k = 0 To ts_varnumber - 1
                c_vsigma(j, k) = 0
                For t = 0 To ts_recnumber - 1
                    c_vsigma(j, k) = c_vsigma(j, k) + image_x(t, j) * zi(t) ^ 2 * image_x(t, k)
                Next
                c_vsigma(j, k) = c_vsigma(j, k) * ts_recnumber / (ts_recnumber - ts_varnumber)
            Next
        Next

        ' With HAC on and txtHacM empty, m = Int(0.75·n^(1/3)); for n=100 this is Int(3.48) = 3.
        ' Lags 1..m−1 are added with Bartlett weights (m−i)/m, so lag 1 gets 2/3 and lag 2 gets
        ' 1/3. m ≤ 1 adds nothing, and non-numeric text makes CInt fail into the handler.
        If chkHAC.Checked Then
            If txtHacM.Text = "" Then
                HACmparam = Int(0.75 * ts_recnumber ^ (1 / 3))
            Else
                HACmparam = CInt(txtHacM.Text)
            End If
            For j = 0 To ts_varnumber - 1
                For k = 0 To ts_varnumber - 1
                    sumij = 0
                    sumji = 0
                    For i = 1 To HACmparam - 1
                        sum = 0
                        eijsum = 0
                        For t = i To ts_recnumber - 1
                            sum = sum + image_x(t, j) * zi(t) * image_x(t - i, k) * zi(t - i)
                            eijsum = eijsum + image_x(t, k) * zi(t) * image_x(t - i, j) * zi(t - i)
                        Next
                        sumij = sumij + sum * (HACmparam - i) / HACmparam
                        sumji = sumji + eijsum * (HACmparam - i) / HACmparam
                    Next
                    ' Both cross-lag orders (sumij and sumji) are added so the adjustment stays
                    ' symmetric in j and k.
                    c_vsigma(j, k) = c_vsigma(j, k) + (sumij + sumji) * ts_recnumber / (ts_recnumber - ts_varnumber)
                Next
            Next
        End If

        ' Sandwich covariance (X'X)⁻¹·meat·(X'X)⁻¹. Indexing a_za(k,i) instead of a_za(i,k) relies
        ' on X'X being symmetric.
        For j = 0 To ts_varnumber - 1
            For k = 0 To ts_varnumber - 1
                ts_zzsigma(j, k) = 0
                For t = 0 To ts_varnumber - 1
                    For i = 0 To ts_varnumber - 1
                        ts_zzsigma(j, k) = ts_zzsigma(j, k) + a_za(j, t) * c_vsigma(t, i) * a_za(k, i)
                    Next
                Next
            Next
        Next

        ReDim w_x(ts_varnumber - 2, ts_varnumber - 2)
        For j = 1 To ts_varnumber - 1
            For k = 1 To ts_varnumber - 1
                w_x(j - 1, k - 1) = ts_zzsigma(j, k)
            Next
        Next
        mat_inv(w_x, ts_varnumber - 1, w_y)

        ' The robust Wald statistic for the slopes is reported divided by k−1 as an F-like value.
        ' Its probability uses the undivided value as chi-square with k−1 degrees of freedom.
        ts_zfval = 0
        For j = 1 To ts_varnumber - 1
            For k = 1 To ts_varnumber - 1
                ts_zfval = ts_zfval + ts_bparam(j) * w_y(j - 1, k - 1) * ts_bparam(k)
            Next
        Next
        ts_zfval = ts_zfval / (ts_varnumber - 1)
        ts_zfprob = pchi2_dist(ts_varnumber - 1, ts_zfval * (ts_varnumber - 1))

        ReDim ts_stzerr(ts_varnumber - 1)
        ReDim c_zvalue(ts_varnumber - 1)
        ReDim ts_zprob(ts_varnumber - 1)
        ' Robust standard errors come from the sandwich diagonal, and two-sided tests use the
        ' normal distribution instead of t.
        For j = 0 To ts_varnumber - 1
            ts_stzerr(j) = ts_zzsigma(j, j) ^ 0.5
            c_zvalue(j) = ts_bparam(j) / ts_stzerr(j)
            ts_zprob(j) = pnorm_dist(Abs(c_zvalue(j)))
        Next

        Return 0
ErrorHandler:
        g_message = "重回帰分析の計算に問題があります。(set_tsregvar)"
        Return 1
    End Function

End Class
