' Fits a straight line of the first column of each data pair on the second, storing in rstat the
' slope, intercept, t and F statistics, p-values, a residual normality p-value and two kinds of
' parameter variance. set_reg1 fits one pair from gs_data, gs_mean and gs_var and also fills
' shared fields such as rxy, ta and fval. set_mreg repeats the fit per category using the
' precomputed summaries in cpstat. Both return 0 on success and 1 on a runtime error or too little
' data.
Partial Friend Class frmSt_Correl
	Inherits System.Windows.Forms.Form

    'single regression


    'multi regression


    Private Function set_reg1() As Integer
        'data set single regression

        On Error GoTo E1
        Dim num As Integer = gs_no(0)
        ' At least two points are needed; g_message explains the failure to the caller.
        If num <= 1 Then g_message = "データ数が少なすぎます。" : Return 1
        Dim vp As Double = 0.0#
        For i = 0 To num - 1
            vp += gs_data(i, 0) * gs_data(i, 1)
        Next

        ' Sum of x*y over n minus the product of means is the population covariance; scaling by
        ' n/(n-1) matches the sample variances it is divided by next.
        rxy = (vp / num - gs_mean(0) * gs_mean(1)) * num / (num - 1)
        rxy = rxy / (gs_var(0) ^ 0.5) / (gs_var(1) ^ 0.5) '相関係数


        ReDim rstat(0)
        ' Column 1 predicts column 0, and the line passes through the means; for example, means 4
        ' and 2 with a = 1.5 give b = 4 - 1.5*2 = 1.
        a = rxy * (gs_var(0) / gs_var(1)) ^ 0.5
        b = gs_mean(0) - a * gs_mean(1)

        rstat(0).a = a
        rstat(0).b = b

        ReDim yreg(num - 1)
        Dim ep As Double = 0.0#
        For i = 0 To num - 1
            yreg(i) = a * gs_data(i, 1) + b
            ep += (gs_data(i, 0) - yreg(i)) ^ 2
        Next

        ' ep/(n-2) is the residual variance and (n-1)*var(x) the sum of squared x deviations, so
        ' this divides the slope by its standard error.
        ta = Math.Abs(a) / (ep / (num - 2) / (num - 1) / gs_var(1)) ^ 0.5
        tb = Math.Abs(b) / (ep / (num - 2) * (1.0# / num + (gs_mean(1)) ^ 2 / (num - 1) / gs_var(1))) ^ 0.5


        ' With one predictor the regression F equals the slope's t squared.
        fval = ta ^ 2
        prf = pf_dist(1, num - 2, fval) '以下の検定が棄却されるか
        pra = pt_dist(num - 2, ta) 'H0:alph=0
        prb = pt_dist(num - 2, tb) 'H0: bet=0

        'analys residual after estimated
        Dim sw(gs_recnumber(0) - 1) As Double
        For i = 0 To gs_recnumber(0) - 1
            sw(i) = gs_data(i, 0) - yreg(i)
        Next

        prsw = psw_data(gs_recnumber(0), sw) 'shapiro test

        'calc error of parameters
        atvar = ep / (num - 2) / (gs_var(1) * (num - 1))
        btvar = ep / (num - 2) * (1.0# / num + gs_mean(1) ^ 2 / (gs_var(1) * (num - 1)))

        Dim bunsi As Double = 0.0#
        Dim vyy As Double = 0.0#
        Dim r As Double = 0.0#
        Dim vyu As Double = 0.0#
        For i = 0 To num - 1
            ' Each squared residual is weighted by its own squared x deviation, so avar rests on
            ' individual residuals rather than the pooled ep behind atvar.
            bunsi += (gs_data(i, 1) - gs_mean(1)) ^ 2 * sw(i) ^ 2
            ' The divisor is population variance plus squared mean, the mean of x squared; mean 2,
            ' variance 1 and x = 3 give r = 1 - 6/5 = -0.2.
            r = 1.0# - gs_mean(1) * gs_data(i, 1) / (gs_var(1) * (num - 1) / num + gs_mean(1) ^ 2)
            vyy += r ^ 2 * sw(i) ^ 2
            vyu += r ^ 2
        Next

        avar = bunsi / (num - 2) / (gs_var(1) * (num - 1) / num) ^ 2 / num
        bvar = vyy / (num - 2) / (vyu / num) ^ 2 / num

        Return 0
E1:
        Return 1
    End Function


    Private Function set_mreg() As Integer
        On Error GoTo E1
        ' Category j uses column 2j as response and 2j+1 as predictor.
        ReDim rstat(category - 1)
        For j = 0 To category - 1
            Dim num As Integer = gs_recnumber(2 * j)
            Select Case num
                ' A single point cannot fix a line, so slope 0 and a huge negative intercept mark
                ' it and the loop moves on.
                Case 1
                    rstat(j).a = 0.0#
                    rstat(j).b = -9.99999999E+99
                ' No points aborts the call, leaving earlier categories already filled.
                Case 0
                    g_message = "データ数が少なすぎます。"
                    Return 1
                Case Else
                    rstat(j).a = cpstat(j).r * (cpstat(j).vy2 / cpstat(j).vx2) ^ 0.5
                    rstat(j).b = cpstat(j).my - rstat(j).a * cpstat(j).mx

                    ' yreg is reallocated per category, so afterwards it holds only the last
                    ' fitted category.
                    ReDim yreg(num - 1)
                    Dim ep As Double = 0.0#
                    For i = 0 To num - 1
                        yreg(i) = rstat(j).a * gs_data(i, 2 * j + 1) + rstat(j).b
                        ep += (gs_data(i, 2 * j) - yreg(i)) ^ 2
                    Next

                    rstat(j).ta = Math.Abs(rstat(j).a) / (ep / (num - 2) / (num - 1) / cpstat(j).vx2) ^ 0.5
                    rstat(j).tb = Math.Abs(rstat(j).b) / (ep / (num - 2) * (1.0# / num + (cpstat(j).mx) ^ 2 / (num - 1) / cpstat(j).vx2)) ^ 0.5
                    rstat(j).f = rstat(j).ta ^ 2
                    rstat(j).df1 = 1
                    rstat(j).df2 = num - 2
                    rstat(j).dfa = num - 2
                    rstat(j).dfb = num - 2
                    rstat(j).pf = pf_dist(1, num - 2, rstat(j).f) '以下の検定が棄却されるか
                    rstat(j).pa = pt_dist(num - 2, rstat(j).ta) 'H0:alph=0
                    rstat(j).pb = pt_dist(num - 2, rstat(j).tb) 'H0: bet=0

                    'analys residual, as above
                    Dim sw(num - 1) As Double
                    For i = 0 To num - 1
                        sw(i) = gs_data(i, 2 * j) - yreg(i)
                    Next

                    rstat(j).psw = psw_data(num, sw) 'shapiro test

                    'calc error of parameters
                    rstat(j).atvar = ep / (num - 2) / (cpstat(j).vx2 * (num - 1))
                    rstat(j).btvar = ep / (num - 2) * (1.0# / num + cpstat(j).mx ^ 2 / (cpstat(j).vx2 * (num - 1)))

                    Dim bunsi As Double = 0.0#
                    Dim vyy As Double = 0.0#
                    Dim r As Double = 0.0#
                    Dim vyu As Double = 0.0#
                    For i = 0 To num - 1
                        bunsi += (gs_data(i, 2 * j + 1) - cpstat(j).mx) ^ 2 * sw(i) ^ 2
                        r = 1.0# - cpstat(j).mx * gs_data(i, 2 * j + 1) / (cpstat(j).vx2 * (num - 1) / num + cpstat(j).mx ^ 2)
                        vyy += r ^ 2 * sw(i) ^ 2
                        vyu += r ^ 2
                    Next

                    rstat(j).avar = bunsi / (num - 2) / (cpstat(j).vx2 * (num - 1) / num) ^ 2 / num
                    rstat(j).bvar = vyy / (num - 2) / (vyu / num) ^ 2 / num

            End Select
        Next

        Return 0
E1:
        Return 1
    End Function

End Class
