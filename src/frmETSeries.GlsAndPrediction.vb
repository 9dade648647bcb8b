' Fits a time-series regression of column 0 of ts_data on the other columns with autoregressive
' errors, and separately measures how well least squares on growing prefixes of the data
' reproduces column 0. The GLS routine alternates three steps until the coefficients settle. It
' quasi-differences the series by the current error coefficients, then solves the normal equations
' for the regression coefficients, then re-estimates the error coefficients by regressing the
' untransformed residuals on their own lags. Both routines read form-level state (ts_data,
' ts_recnumber, ts_varnumber and text boxes), write their results to form-level fields, and rely
' on mat_inv, pt_dist and pf_dist. Each returns 0 on success, or sets g_message and returns 1.
Option Compare Text

Imports System.Math

Partial Public Class frmETSeries
    Inherits System.Windows.Forms.Form

    '===============================================================================
    ' 時系列GLSの計算と結果出力
    '===============================================================================
    Private Function set_tsGLS() As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ii As Integer
        Dim kk As Integer
        Dim iflag As Integer
        Dim ysum2 As Double
        Dim y2sum2 As Double
        Dim ystd2 As Double
        Dim error_stand2() As Double
        Dim yreg2() As Double
        Dim phisum As Double
        '--------------------------------------------------------------------------------
        On Error GoTo mat_error
        ' An empty lag box is reported through g_message with return code 1, the same failure
        ' convention the error handler at the end uses.
        If txtGLS.Text = "" Then
            g_message = "GLSのラグ数(≧1)を入力して下さい。"
            Return (1)
        Else
            gl_lag = Val(txtGLS.Text)
            ' The first gl_lag rows lack a full set of lagged values, so every regression sum
            ' below starts at row gl_lag and uses gl_recnumber as its observation count; for
            ' example 50 records with lag 2 leave 48 usable rows.
            gl_recnumber = ts_recnumber - gl_lag

            ' Column 0 of xxx is the constant term and yyy holds the response, so the ts_varnumber
            ' coefficients are the intercept plus one slope for each of columns 1 onward.
            Dim xxx(ts_recnumber - 1, ts_varnumber - 1) As Double
            Dim yyy(ts_recnumber - 1) As Double
            Dim xxsum(ts_varnumber - 1) As Double
            Dim xx2sum(ts_varnumber - 1) As Double
            Dim xxstd(ts_varnumber - 1) As Double
            Dim xxtemp(ts_varnumber - 1, ts_varnumber - 1) As Double
            Dim xytemp(ts_varnumber - 1) As Double
            Dim xx_t(ts_varnumber - 1, ts_varnumber - 1) As Double
            ReDim ts_bparam(ts_varnumber - 1)
            Dim ts_bparam_old(ts_varnumber - 1) As Double
            ReDim ts_bsparam(ts_varnumber - 1)
            ReDim ts_tprob(ts_varnumber - 1)
            ReDim ts_yreg(ts_recnumber - 1)
            Dim error_stand(ts_recnumber - 1) As Double
            Dim xysum(gl_lag - 1) As Double
            Dim xxsum2(gl_lag - 1) As Double
            Dim xstd2(gl_lag - 1) As Double
            ReDim gl_phi(gl_lag - 1)
            ReDim gl_sphi(gl_lag - 1)
            ReDim gl_stterr(gl_lag - 1)
            ReDim gl_tprob(gl_lag - 1)
            '--------------------------------------------------------------------------------
            '回帰係数と乗法型誤差項の初期値
            '--------------------------------------------------------------------------------
            For ii = 0 To gl_lag - 1
                gl_phi(ii) = 0.0#
            Next
            For i = 0 To ts_varnumber - 1
                ts_bparam(i) = 0.0#
            Next
            ' The loop stops when no regression coefficient moves by more than 0.001 between
            ' passes, or after 10000 passes; gl_loop counts the passes. Convergence is judged on
            ' ts_bparam only, not on gl_phi.
            gl_maxloop = 10000
            gl_loop = 0
            kk = 0
            While (kk = 0 And gl_loop < gl_maxloop)
                '--------------------------------------------------------------------------------
                '系列の変換  x = A(j-1)*x
                '--------------------------------------------------------------------------------
                For i = 0 To ts_varnumber - 1
                    ' The previous coefficients are kept for the convergence test at the end of
                    ' the pass.
                    ts_bparam_old(i) = ts_bparam(i)
                Next
                For j = 0 To ts_recnumber - 1
                    yyy(j) = ts_data(j, 0)
                    ' From row gl_lag on, y(t) becomes y(t) minus phi1*y(t-1) ... phik*y(t-k);
                    ' with phi = (0.5) and y = 10, 12 the second row becomes 12 - 0.5*10 = 7.
                    ' Earlier rows stay raw but are left out of every sum.
                    If j >= gl_lag Then
                        For ii = 0 To gl_lag - 1
                            yyy(j) = yyy(j) - gl_phi(ii) * ts_data(j - ii - 1, 0)
                        Next
                    End If
                    ' The constant column stays 1 and is not differenced, so the fitted intercept
                    ' estimates the original constant times (1 - sum of phi); phisum undoes this
                    ' when residuals are formed.
                    xxx(j, 0) = 1.0#
                Next
                For i = 1 To ts_varnumber - 1
                    For j = 0 To ts_recnumber - 1
                        xxx(j, i) = ts_data(j, i)
                        If j >= gl_lag Then
                            For ii = 0 To gl_lag - 1
                                xxx(j, i) = xxx(j, i) - gl_phi(ii) * ts_data(j - ii - 1, i)
                            Next
                        End If
                    Next
                Next
                '--------------------------------------------------------------------------------
                '平均と分散・標準偏差の計算  
                '--------------------------------------------------------------------------------
                For i = 0 To ts_varnumber - 1
                    xxsum(i) = 0.0#
                    xx2sum(i) = 0.0#
                    ' Index 0 of these statistics describes the transformed response, not the
                    ' constant column.
                    For j = gl_lag To ts_recnumber - 1
                        If i = 0 Then
                            xxsum(i) = xxsum(i) + yyy(j)
                            xx2sum(i) = xx2sum(i) + yyy(j) ^ 2
                        Else
                            xxsum(i) = xxsum(i) + xxx(j, i)
                            xx2sum(i) = xx2sum(i) + xxx(j, i) ^ 2
                        End If
                    Next
                    xxsum(i) = xxsum(i) / gl_recnumber
                    ' Sample variance with divisor n-1, rewritten from raw sums: sum of
                    ' squares/(n-1) - mean^2*n/(n-1). For 1, 2, 3: 14/2 - 4*3/2 = 7 - 6 = 1.
                    xx2sum(i) = xx2sum(i) / (gl_recnumber - 1) - (xxsum(i) ^ 2) * gl_recnumber / (gl_recnumber - 1)
                    xxstd(i) = (xx2sum(i)) ^ 0.5
                Next
                '--------------------------------------------------------------------------------
                'GLS回帰係数の計算 spssによる
                '--------------------------------------------------------------------------------
                For i = 0 To ts_varnumber - 1
                    ' Builds the normal equations X'X and X'y over the usable rows only.
                    xytemp(i) = 0.0#
                    For j = gl_lag To ts_recnumber - 1
                        xytemp(i) = xytemp(i) + xxx(j, i) * yyy(j)
                    Next
                    For ii = 0 To ts_varnumber - 1
                        xxtemp(i, ii) = 0.0#
                        For j = gl_lag To ts_recnumber - 1
                            xxtemp(i, ii) = xxtemp(i, ii) + xxx(j, i) * xxx(j, ii)
                        Next
                    Next
                Next
                ' A zero return from mat_inv is treated as a failed inversion and jumps to the
                ' error message; xx_t from the final pass is reused after the loop for the
                ' standard errors.
                iflag = mat_inv(xxtemp, ts_varnumber, xx_t)
                If iflag = 0 Then GoTo mat_error
                '--------------------------------------------------------------------------------
                '回帰係数の計算 spssによる
                '--------------------------------------------------------------------------------
                For i = 0 To ts_varnumber - 1
                    ' b = (X'X)^-1 X'y; ts_bparam(0) is the intercept of the transformed fit, not
                    ' of the original model.
                    ts_bparam(i) = 0.0#
                    For ii = 0 To ts_varnumber - 1
                        ts_bparam(i) = ts_bparam(i) + xx_t(i, ii) * xytemp(ii)
                    Next
                Next
                '標準偏回帰係数の計算
                ts_bsparam(0) = 0.0#
                For i = 1 To ts_varnumber - 1
                    ts_bsparam(i) = ts_bparam(i) * xxstd(i) / xxstd(0)
                Next
                ts_ev = 0.0#
                ' phisum = 1 - sum of phi; with phi = (0.3, 0.2) it is 0.5, so a transformed
                ' intercept of 4 maps back to an original constant of 8.
                phisum = 1.0#
                For ii = 0 To gl_lag - 1
                    phisum = phisum - gl_phi(ii)
                Next
                For j = gl_lag To ts_recnumber - 1
                    ts_yreg(j) = 0.0#
                    For i = 0 To ts_varnumber - 1
                        ts_yreg(j) = ts_yreg(j) + ts_bparam(i) * xxx(j, i)
                    Next
                    ' ts_ev is the residual sum of squares of the transformed fit; its value from
                    ' the last pass feeds R², AIC, BIC and the tests after the loop.
                    ts_ev = ts_ev + (yyy(j) - ts_yreg(j)) ^ 2
                    ' Residuals of the untransformed model; the constant of the transformed fit
                    ' is scaled back to the original level.
                    error_stand(j) = ts_data(j, 0) - ts_bparam(0) / phisum
                    For i = 1 To ts_varnumber - 1
                        error_stand(j) = error_stand(j) - ts_bparam(i) * ts_data(j, i)
                    Next
                Next
                '--------------------------------------------------------------------------------
                'Autoregressive2
                '--------------------------------------------------------------------------------
                Dim xxx3(ts_recnumber - 1, gl_lag - 1) As Double
                Dim yy3(ts_recnumber - 1) As Double
                ReDim error_stand2(ts_recnumber - 1)
                ' Residuals exist only from row gl_lag, and each row needs gl_lag earlier
                ' residuals, so the error autoregression starts at row 2*gl_lag with gl_recnumber
                ' - gl_lag rows; 50 records with lag 2 give rows 4 to 49, 46 rows.
                For j = 2 * gl_lag To ts_recnumber - 1
                    yy3(j) = error_stand(j)
                    For i = 0 To gl_lag - 1
                        xxx3(j, i) = error_stand(j - i - 1)
                    Next
                Next
                ysum2 = 0.0#
                y2sum2 = 0.0#
                For j = 2 * gl_lag To ts_recnumber - 1
                    ysum2 = ysum2 + yy3(j)
                    y2sum2 = y2sum2 + yy3(j) ^ 2
                Next
                ' Same n-1 variance formula as above, over the autoregression rows; ystd2 is used
                ' to standardize phi.
                ysum2 = ysum2 / (gl_recnumber - gl_lag)
                y2sum2 = y2sum2 / (gl_recnumber - gl_lag - 1) - (ysum2 ^ 2) * (gl_recnumber - gl_lag) / (gl_recnumber - gl_lag - 1)
                ystd2 = (y2sum2) ^ 0.5
                For i = 0 To gl_lag - 1
                    xysum(i) = 0.0#
                    xxsum2(i) = 0.0#
                    For j = 2 * gl_lag To ts_recnumber - 1
                        xysum(i) = xysum(i) + xxx3(j, i)
                        xxsum2(i) = xxsum2(i) + xxx3(j, i) ^ 2
                    Next
                    xysum(i) = xysum(i) / (gl_recnumber - gl_lag)
                    xxsum2(i) = xxsum2(i) / (gl_recnumber - gl_lag - 1) - (xysum(i) ^ 2) * (gl_recnumber - gl_lag) / (gl_recnumber - gl_lag - 1)
                    xstd2(i) = (xxsum2(i)) ^ 0.5
                Next
                Dim xxtemp2(gl_lag - 1, gl_lag - 1) As Double
                Dim xytemp2(gl_lag - 1) As Double
                Dim xx_t2(gl_lag - 1, gl_lag - 1) As Double
                ' The error autoregression has no constant: phi = (E'E)^-1 E'e, where column i of
                ' E is the residual lagged i+1 steps.
                For i = 0 To gl_lag - 1
                    xytemp2(i) = 0.0#
                    For j = 2 * gl_lag To ts_recnumber - 1
                        xytemp2(i) = xytemp2(i) + xxx3(j, i) * yy3(j)
                    Next
                    For ii = 0 To gl_lag - 1
                        xxtemp2(i, ii) = 0.0#
                        For j = 2 * gl_lag To ts_recnumber - 1
                            xxtemp2(i, ii) = xxtemp2(i, ii) + xxx3(j, i) * xxx3(j, ii)
                        Next
                    Next
                Next
                ' A failed inversion of the lag matrix also ends the whole calculation through the
                ' error label.
                iflag = mat_inv(xxtemp2, gl_lag, xx_t2)
                If iflag = 0 Then GoTo mat_error
                '--------------------------------------------------------------------------------
                '回帰係数の計算 spssによる
                '--------------------------------------------------------------------------------
                For i = 0 To gl_lag - 1
                    gl_phi(i) = 0.0#
                    For ii = 0 To gl_lag - 1
                        gl_phi(i) = gl_phi(i) + xx_t2(i, ii) * xytemp2(ii)
                    Next
                Next
                ' Standardized error coefficients scale each phi by sd(lagged
                ' residual)/sd(residual).
                For i = 0 To gl_lag - 1
                    gl_sphi(i) = gl_phi(i) * xstd2(i) / ystd2
                Next
                'ev計算
                ReDim yreg2(ts_recnumber - 1)
                ReDim error_stand2(ts_recnumber - 1)
                gl_ev = 0.0#
                ' gl_ev is the residual sum of squares of the error autoregression.
                For j = 2 * gl_lag To ts_recnumber - 1
                    yreg2(j) = 0.0#
                    For i = 0 To gl_lag - 1
                        yreg2(j) = yreg2(j) + gl_phi(i) * xxx3(j, i)
                    Next
                    error_stand2(j) = yy3(j) - yreg2(j)
                    gl_ev = gl_ev + error_stand2(j) ^ 2
                Next
                '--------------------------------------------------------------------------------
                'GLS回帰パラメータの検定
                '--------------------------------------------------------------------------------
                Dim ttval(gl_lag - 1) As Double
                ReDim ts_tprob(gl_lag - 1)
                ReDim ts_stterr(gl_lag - 1)
                For i = 0 To gl_lag - 1
                    ' The standard error of each phi uses the diagonal of (E'E)^-1 and the
                    ' residual variance with gl_recnumber - 2*gl_lag degrees of freedom, which is
                    ' the row count minus the gl_lag coefficients. These values are overwritten
                    ' each pass, so the final pass supplies them.
                    gl_stterr(i) = ((xx_t2(i, i) * gl_ev / (gl_recnumber - 2 * gl_lag)) ^ 0.5)
                    ttval(i) = gl_phi(i) / gl_stterr(i)
                    gl_tprob(i) = pt_dist(gl_recnumber - 2 * gl_lag, Abs(ttval(i)))
                Next
                ' kk stays 1 only if every coefficient changed by at most 0.001; one larger change
                ' keeps the loop running.
                kk = 1
                For ii = 0 To ts_varnumber - 1
                    If Abs(ts_bparam(ii) - ts_bparam_old(ii)) > 0.001 Then
                        kk = 0
                        Exit For
                    End If
                Next
                gl_loop = gl_loop + 1
            End While
            ''--------------------------------------------------------------------------------
            '予測精度・AIC・BIC等の計算  GLSの決定係数の計算 
            ''--------------------------------------------------------------------------------
            ts_r2 = 1.0# - ts_ev / ((gl_recnumber - 1) * xx2sum(0))
            ' The adjusted R² divides RSS by n - k instead, where k = ts_varnumber counts the
            ' intercept.
            ts_rb2 = 1.0# - ts_ev / (gl_recnumber - ts_varnumber) / xx2sum(0)
            ' BIC and AIC are per observation: ln(RSS/n) plus k*ln(n)/n or 2k/n respectively.
            ts_BIC = Log(ts_ev / gl_recnumber) + ts_varnumber * Log(gl_recnumber) / gl_recnumber
            ts_AIC = Log(ts_ev / gl_recnumber) + ts_varnumber * 2.0# / gl_recnumber
            Dim tval(ts_varnumber - 1) As Double
            ReDim ts_tprob(ts_varnumber - 1)
            ReDim ts_stterr(ts_varnumber - 1)
            Dim xxend(ts_varnumber - 2, ts_varnumber - 2) As Double
            Dim xxend_t(ts_varnumber - 2, ts_varnumber - 2) As Double

            For i = 0 To ts_varnumber - 1
                ' Coefficient standard errors come from the diagonal of xx_t and the residual
                ' variance RSS/(n-k); each |t| is tested with n-k degrees of freedom.
                ts_stterr(i) = ((xx_t(i, i) * ts_ev / (gl_recnumber - ts_varnumber)) ^ 0.5)
                tval(i) = ts_bparam(i) / ts_stterr(i)
                ts_tprob(i) = pt_dist(gl_recnumber - ts_varnumber, Abs(tval(i)))
            Next
            ' Copies the slope block of (X'X)^-1, dropping the intercept row and column, for a
            ' joint test that all slopes are zero.
            For i = 1 To ts_varnumber - 1
                For j = 1 To ts_varnumber - 1
                    xxend(i - 1, j - 1) = xx_t(i, j)
                Next
            Next
            mat_inv(xxend, ts_varnumber - 1, xxend_t)
            ts_tfval = 0.0#
            For i = 1 To ts_varnumber - 1
                For j = 1 To ts_varnumber - 1
                    ts_tfval = ts_tfval + ts_bparam(i) * xxend_t(i - 1, j - 1) * ts_bparam(j)
                Next
            Next
            ' F = b' C^-1 b/(k-1) divided by RSS/(n-k), where C is that slope block; pf_dist
            ' evaluates it with (k-1, n-k) degrees of freedom.
            ts_tfval = ts_tfval / (ts_varnumber - 1) / (ts_ev / (gl_recnumber - ts_varnumber))
            ts_tfprob = pf_dist(ts_varnumber - 1, gl_recnumber - ts_varnumber, ts_tfval)
            '--------------------------------------------------------------------------------
            ':予測を行っていない事に注意する
            '--------------------------------------------------------------------------------
            Return (0)
        End If
' Reached both by the explicit jumps after a failed inversion and by On Error for any runtime
' error in the function.
mat_error:
        g_message = "GLS回帰分析の計算に問題があります。(set_tsGLS)"
        Return (1)
    End Function

    '===============================================================================
    ' 時系列回帰予測の実行と結果出力
    '===============================================================================
    Private Function set_tsypred() As Integer
        Dim i As Integer
        Dim j As Integer
        Dim n As Integer
        Dim ii As Integer
        Dim iflag As Integer
        Dim yyy() As Double
        Dim xxx(,) As Double
        Dim xxtemp_p(,) As Double
        Dim xytemp_p() As Double
        Dim xx_t_p(,) As Double
        Dim min_period As Integer
        Dim ts_varnumber_p As Integer
        Dim ts_recnumber_p As Integer
        Dim xxx_p(,) As Double
        Dim ts_bparam_p() As Double
        Dim ysum As Double
        Dim y2sum As Double
        Dim pyy As Double
        '--------------------------------------------------------------------------------
        On Error GoTo mat_error
        ' ts_ypred has one slot per record; rows before min_period - 1 are never filled and stay
        ' 0.
        ReDim ts_ypred(ts_recnumber - 1)
        ' The first window covers rows 0 through min_period - 1.
        min_period = Val(txtMinPiriod.Text)
        '時系列で予測の精度を計る場合  min_period以降の要素について
        '--------------------------------------------------------------------------------
        ts_varnumber_p = ts_varnumber
        ' Expanding windows: for each end row n, least squares is refitted on rows 0 through n.
        ' With 10 records and min_period 4 that gives 7 fits, for n = 3 to 9.
        For n = min_period - 1 To ts_recnumber - 1
            ts_recnumber_p = n + 1
            ReDim xxx_p(ts_recnumber_p - 1, ts_varnumber_p - 1)
            For j = 0 To n
                For i = 0 To ts_varnumber_p - 1
                    xxx_p(j, i) = ts_data(j, i)
                Next
            Next
            '--------------------------------------------------------------------------------
            '系列の変換
            '--------------------------------------------------------------------------------
            ReDim xxx(ts_recnumber_p - 1, ts_varnumber - 1)
            ReDim yyy(ts_recnumber_p - 1)
            ReDim xx_t_p(ts_varnumber - 1, ts_varnumber - 1)
            ' No differencing is applied here: the response is copied and column 0 becomes the
            ' constant.
            For j = 0 To ts_recnumber_p - 1
                yyy(j) = xxx_p(j, 0)
                xxx(j, 0) = 1.0#
            Next
            For i = 1 To ts_varnumber_p - 1
                For j = 0 To ts_recnumber_p - 1
                    xxx(j, i) = xxx_p(j, i)
                Next
            Next
            '--------------------------------------------------------------------------------
            '回帰係数の計算  spssによる
            '--------------------------------------------------------------------------------
            ReDim xxtemp_p(ts_varnumber_p - 1, ts_varnumber_p - 1)
            ReDim xytemp_p(ts_varnumber_p - 1)
            ReDim xx_t_p(ts_varnumber_p - 1, ts_varnumber_p - 1)
            ' Normal equations for the current window, built from the same layout as the GLS fit
            ' but without lag trimming.
            For i = 0 To ts_varnumber_p - 1
                xytemp_p(i) = 0.0#
                For j = 0 To ts_recnumber_p - 1
                    xytemp_p(i) = xytemp_p(i) + xxx(j, i) * yyy(j)
                Next
                For ii = 0 To ts_varnumber_p - 1
                    xxtemp_p(i, ii) = 0.0#
                    For j = 0 To ts_recnumber_p - 1
                        xxtemp_p(i, ii) = xxtemp_p(i, ii) + xxx(j, i) * xxx(j, ii)
                    Next
                Next
            Next
            ' A failed inversion in any window abandons all predictions through the error label.
            iflag = mat_inv(xxtemp_p, ts_varnumber, xx_t_p)
            If iflag = 0 Then GoTo mat_error
            ReDim ts_bparam_p(ts_varnumber_p - 1)
            For i = 0 To ts_varnumber_p - 1
                ts_bparam_p(i) = 0.0#
                For ii = 0 To ts_varnumber_p - 1
                    ts_bparam_p(i) = ts_bparam_p(i) + xx_t_p(i, ii) * xytemp_p(ii)
                Next
            Next
            '--------------------------------------------------------------------------------
            pyy = 0.0#
            For j = 0 To ts_varnumber_p - 1
                pyy = pyy + ts_bparam_p(j) * xxx(n, j)
            Next
            ts_ypred(n) = pyy
        Next
        '------------------------------Prediction------------------------------------------
        Dim nn As Integer
        ' nn counts the windows, ts_recnumber - min_period + 1; in the example above 10 - 4 + 1 =
        ' 7.
        nn = ts_recnumber - min_period + 1
        ts_rmsfe = 0.0#
        For j = min_period - 1 To ts_recnumber - 1
            ts_rmsfe = ts_rmsfe + (ts_data(j, 0) - ts_ypred(j)) ^ 2
        Next
        ' Root mean squared error between column 0 and the window predictions over those nn rows.
        ts_rmsfe = (ts_rmsfe / nn) ^ 0.5
        '予測値と実測値との間の相関係数
        '--------------------------------------------------------------------------------
        Dim yvar As Double
        Dim ypcov As Double
        ysum = 0.0#
        y2sum = 0.0#
        pyy = 0.0#
        yvar = 0.0#
        ypcov = 0.0#
        ' ysum collects predictions and y2sum collects actual values; pyy, yvar and ypcov collect
        ' squares and the cross product.
        For j = min_period - 1 To ts_recnumber - 1
            ysum = ysum + ts_ypred(j)
            y2sum = y2sum + ts_data(j, 0)
            pyy = pyy + ts_ypred(j) ^ 2
            yvar = yvar + ts_data(j, 0) ^ 2
            ypcov = ypcov + ts_ypred(j) * ts_data(j, 0)
        Next
        ysum = ysum / nn
        y2sum = y2sum / nn
        ' Population moments with divisor nn: variance is the mean of squares minus the squared
        ' mean, and likewise for the covariance. The divisor cancels in the correlation.
        pyy = pyy / nn - ysum ^ 2
        yvar = yvar / nn - y2sum ^ 2
        ypcov = ypcov / nn - ysum * y2sum
        ' Pearson correlation cov/sqrt(var_pred*var_actual) between predicted and actual values
        ' over the window rows.
        ts_rval = ypcov / (pyy * yvar) ^ 0.5
        Return (0)
        '--------------------------------------------------------------------------------
mat_error:
        ' Reached by a failed inversion in any window or by a runtime error caught by On Error.
        g_message = "予測値の計算に問題があります。(set_tsypred)"
        Return (1)
    End Function

End Class
