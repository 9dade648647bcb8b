Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module Mutil
    '---------------------------------------------------------------------------
    ' 非線形最小二乗法
    '   minsolver1()
    '---------------------------------------------------------------------------
    '---------------------------------------------------------------------------
    ' Solve for the local minimum by the steepest descent method using 
    ' the simple gradient
    ' The numbers of parameters are defined by npar.
    ' The initial values in par can be given by vpar(0) to vpar(npar-1)
    ' The definition of the objective function is written in the function
    ' set_param() in Addendum. If seq = "1", the parmeters to be calculated are
    ' represented by c[0],...,c[npar-1].
    ' "spar" is used to define the initial values of parameters.
    ' spar(cj) = 0.5
    ' When the solver is succeed, it returns 0
    ' and par gives the local minima of parameters
    ' to be calculated.
    ' if the solver is failed, the program returns 1
    '---------------------------------------------------------------------------
    '**************************************************************************** 
    ' Solve for the local minimum by the steepest descent method using 
    ' the simple gradient
    ' The numbers of parameters are defined by npar.
    ' The initial values in par can be given by vpar(0) to vpar(npar-1)
    ' The definition of the objective function is written in the function
    ' set_param() in Addendum. If seq = "1", the parmeters to be calculated are
    ' represented by c[0],...,c[npar-1].
    ' "spar" is used to define the initial values of parameters.
    ' spar(cj) = 0.5
    ' When the solver is succeed, it returns 0
    ' and par gives the local minima of parameters
    ' to be calculated.
    ' if the solver is failed, the program returns 1
    '****************************************************************************
    Public Function minsolver1(ByVal seq As String, ByVal npar As Integer, _
        ByVal spar() As String, ByRef vpar() As Double) As Integer
        On Error GoTo err_
        g_message = "処理に問題があります。(minsolver1)"

        'Get the values in the temporary variable par[i] from vpar[i]
        Dim i As Integer, j As Integer, k As Integer
        ' npar must be at least 1: dsfun and par are sized npar-1, and the convergence test
        ' divides by npar.
        Dim sfun_val As Double, sfun_val1 As Double, vs(1) As Double, dsfun(npar - 1) As Double
        Dim LL As Integer, str1 As String
        ' The tolerance is reset on every call, so any value stored in looperror beforehand has no
        ' effect.
        looperror = 0.00001
        Dim par() As Double
        ReDim par(npar - 1)
        For i = 0 To npar - 1
            par(i) = vpar(i)
        Next i
        ds = 0.1

        '------------------------------- starting iteration
        For LL = 0 To maxloop - 1
            'evaluation of the objective function before iteration.
            'Set parameters
            str1 = set_param(seq, npar, spar, par)
            sfun_val = valexp(0, str1)

            'evaluation of the numerical differential of the obj. function
            For i = 0 To npar - 1
                'Reset in the initial values 'clear
                For k = 0 To npar - 1
                    ' vpar is the caller's array and serves as scratch space here; during each
                    ' probe only coordinate i differs from par. After a return of 1 it holds the
                    ' last probe point.
                    vpar(k) = par(k)
                Next k
                'Set an infinitesimal value to c[]
                For j = 0 To 1
                    'The values of vpar are set in the functions.
                    vpar(i) = par(i) + (j - 0.5) * dx
                    'Set parameters
                    str1 = set_param(seq, npar, spar, vpar)
                    vs(j) = valexp(0, str1)
                Next j
                dsfun(i) = (vs(1) - vs(0)) / dx
            Next i

            'evaluation of the convergence
            k = 0
            sfun_val1 = 0.0
            For i = 0 To npar - 1
                sfun_val1 = sfun_val1 + dsfun(i) ^ 2
            Next i
            ' Convergence is judged on the mean squared gradient. For npar = 2 with gradients
            ' 0.002 and 0.003: (4E-6 + 9E-6)/2 = 6.5E-6 < 1E-5, so the search stops.
            If sfun_val1 / npar < looperror Then
                Exit For
            End If

            'steepest descent method using the simple gradient
            ds = 0.001
            'Generate a next point.
            For i = 0 To npar - 1
                par(i) = par(i) - ds * dsfun(i)
            Next i

            'evaluation of the obj. function after trial iteration.
            'Set parameters
            str1 = set_param(seq, npar, spar, par)
            sfun_val1 = valexp(0, str1)

            'the generated points give the local minima? 
            If sfun_val1 > sfun_val Then
                'If not, the point is moved back toward the previous one.
                For i = 0 To npar - 1
                    ' Moving back 90% of the trial step leaves a net step of 0.1*ds*dsfun(i). With
                    ' ds = 0.001 that is 0.0001 times the gradient. The objective is not evaluated
                    ' again, so the next pass starts from this point either way.
                    par(i) = par(i) + ds * dsfun(i) * 0.9
                Next i
            End If
        Next LL
        '------------------------------- ending iteration

        'If the iteration converges, the values in the temporary variable par[i] are stored in vpar.
        If LL >= maxloop Then
            minsolver1 = 1
            Exit Function
        End If
        ' vpar receives par only after convergence.
        For i = 0 To npar - 1
            vpar(i) = par(i)
        Next i
        minsolver1 = 0
        Exit Function
err_:
        minsolver1 = 1
    End Function
    ''' <summary>
    ''' k階元群のヒエラルキー集合の算出
    ''' </summary>
    ''' <param name="n">スカラー数</param>
    ''' <param name="a">from-to表現の二項行列</param>
    ''' <param name="c">ヒエラルキー集合の並び順を示す添字ベクトル</param>

    Public Function set_hierarchy( _
        ByVal n As Integer, _
        ByVal a(,) As Integer, _
        ByRef c() As Integer) As Integer
        On Error GoTo err_

        Dim i As Integer, j As Integer, ii As Integer
        Dim b(n - 1, n - 1) As Integer
        Dim d(n - 1, n - 1) As Integer
        Dim l As Integer, g As Integer
        Dim e() As Integer, f() As Integer, h() As Integer, m() As Integer, k() As Integer
        Dim hcnt As Integer, mblk As Integer, remd As Integer
        Dim n1 As Integer, epsn As Integer
        For i = 0 To n - 1
            ' An array is passed by reference even when declared ByVal, so the caller's a comes
            ' back with its diagonal set to 1.
            a(i, i) = 1
        Next i

        For i = 0 To n - 1
            For j = 0 To n - 1
                b(i, j) = a(i, j)
                d(i, j) = a(i, j)
            Next j
        Next i
        ' Repeats the Boolean product d = a*b until d stops changing. Because the diagonal is 1,
        ' the products only grow, and d ends as reachability: d(i,j) = 1 when j can be reached
        ' from i along from-to links. A path needs at most n-1 links, so n passes are enough.
        For g = 1 To n
            '------------------- j([i])番目列において1を立てている行番号をiが示すもの
            For i = 0 To n - 1
                For j = 0 To n - 1
                    d(i, j) = 0
                    For ii = 0 To n - 1
                        If a(i, ii) = 1 And b(ii, j) = 1 Then
                            d(i, j) = 1
                            Exit For
                        End If
                    Next ii
                Next j
            Next i
            l = 0
            For i = 0 To n - 1
                For j = 0 To n - 1
                    If d(i, j) <> b(i, j) Then
                        l = 1
                        Exit For
                    End If
                Next j
                If l = 1 Then Exit For
            Next i
            If l = 0 Then Exit For
            For i = 0 To n - 1
                For j = 0 To n - 1
                    b(i, j) = d(i, j)
                Next j
            Next i
        Next g
        ReDim e(n - 1)
        ReDim f(n - 1)
        ReDim h(n - 1)
        ReDim m(n - 1)
        ReDim k(n - 1)
        For j = 0 To n - 1
            m(j) = j
        Next j
        mblk = 0
        remd = n
        For j = 0 To n - 1
            f(j) = 0
        Next j
        Do While mblk < n
            hcnt = 0
            For i = 0 To n - 1
                n1 = 0
                epsn = 0
                For j = 0 To remd - 1
                    ' epsn counts the remaining nodes that reach m(i), including m(i) itself
                    ' through the diagonal, and collects them in e. n1 counts those that m(i) also
                    ' reaches back. n1 = epsn means every remaining predecessor lies in the same
                    ' cycle as m(i), so the whole cycle is placed together in this pass.
                    If d(m(j), m(i)) = 1 Then
                        e(epsn) = m(j)
                        epsn = epsn + 1
                    End If
                    If (d(m(i), m(j)) = 1 And d(m(j), m(i)) = 1) Then n1 = n1 + 1
                Next j
                If n1 = epsn Then
                    l = 0
                    ' Skips m(i) when a cycle mate already added it in this pass, so no node
                    ' enters k twice.
                    For g = 0 To hcnt - 1
                        If k(g) = m(i) Then l = 1
                    Next g
                    If l = 0 Then
                        For g = 0 To epsn - 1
                            k(hcnt) = e(g)
                            hcnt = hcnt + 1
                        Next g
                    End If
                End If
            Next i
            For i = 0 To hcnt - 1
                h(mblk + i) = k(i)
            Next i
            For i = 0 To hcnt - 1
                f(k(i)) = 1
            Next i
            l = 0
            For i = 0 To n - 1
                If f(i) = 0 Then
                    m(l) = i
                    l = l + 1
                End If
            Next i
            ' A pass that places nothing ends the loop, and the h slots from mblk onward keep
            ' their initial 0.
            If (hcnt = 0) Then Exit Do
            mblk = mblk + hcnt
            remd = remd - hcnt
        Loop
        For i = 0 To n - 1
            ' c must hold at least n elements. It receives node indices, earliest level first.
            c(i) = h(i)
        Next i
        set_hierarchy = 0
        Exit Function
err_:
        set_hierarchy = 1
        g_message = "計算に不都合があります。(set_hierarchy)"
    End Function

    '****************************************************************************
    ' Function for generating a normal random number
    ' return value : a standard normal random number obeying N(mean,stdev)
    ' Ref.	B.D.Ripley, Stochastic simulation, John Willey & sons (1987)
    '****************************************************************************
    Public Function rand_norm(ByVal mean As Double, ByVal stdev As Double) As Double
        Dim i As Integer, u As Double
        u = 0.0
        For i = 1 To 12
            ' The sum of 12 uniforms has mean 6 and variance 12 * 1/12 = 1, so subtracting 6 gives
            ' an approximate N(0,1) whose values are confined to [-6, 6].
            u = u + Rnd()
        Next i
        u = u - 6
        rand_norm = stdev * u + mean
    End Function
    '****************************************************************************
    ' Function for generating a lognormal random number
    ' return value : a standard normal random number obeying LN(mean,stdev)
    ' Ref.	B.D.Ripley, Stochastic simulation, John Willey & sons (1987)
    '****************************************************************************
    Public Function rand_lognorm(ByVal mean As Double, ByVal stdev As Double) As Double
        Dim i As Integer, u As Double, mu As Double, sig As Double
        u = 0.0
        For i = 1 To 12
            u = u + Rnd()
        Next i
        u = u - 6
        ' mu is the lognormal median and sig its log-scale standard deviation, chosen so the draw
        ' has the requested mean and stdev. For mean = 1 and stdev = 1: mu = 0.707, sig = sqrt(ln
        ' 2) = 0.833, and 0.707*exp(0.833^2/2) = 1.
        mu = mean ^ 2 / ((mean ^ 2 + stdev ^ 2) ^ 0.5)
        sig = (Log((mean ^ 2 + stdev ^ 2) / mean ^ 2)) ^ 0.5
        ' Exp(u)^sig equals exp(sig*u).
        rand_lognorm = mu * (Exp(u) ^ sig)
    End Function
    '****************************************************************************
    ' Function for generating a poissson random number with a mean mean.
    '****************************************************************************
    Public Function rand_poisson(ByVal mean As Double) As Integer
        Dim x As Integer, dmean As Double, p As Double
        dmean = Exp(-mean)
        x = 0
        p = Rnd()
        ' Multiplies uniforms until the product falls below exp(-mean); the number of extra
        ' factors is Poisson(mean). On average this takes mean + 1 calls to Rnd, so the cost grows
        ' linearly with mean.
        Do While (p >= dmean)
            x = x + 1
            p = p * Rnd()
        Loop
        rand_poisson = x
    End Function
    '****************************************************************************
    ' Function for generating a exponential random number with a mean mean.
    '****************************************************************************
    Public Function rand_exp(ByVal mean As Double) As Double
        ' The argument acts as a rate: the result has mean 1/mean, so rand_exp(2) averages 0.5. 1
        ' - Rnd() lies in (0, 1], so Log never sees zero, and the result is exactly 0 when Rnd
        ' returns 0.
        rand_exp = -1.0 / mean * Log(1 - Rnd())
    End Function
    '****************************************************************************
    ' Function for generating an weibull random number with shape m and scale eta.
    '****************************************************************************
    Public Function rand_weibull(ByVal m As Double, ByVal eta As Double) As Double
        Dim u As Double, x As Double, a As Double, b As Double
        a = 1 / m
        x = -1.0
        ' Loops until x > 0, rejecting the exact 0 that rand_exp can return.
        Do While (x <= 0)
            x = rand_exp(1.0)
        Loop
        b = x ^ a
        rand_weibull = eta * (b)
    End Function
    '****************************************************************************
    ' Function for generating an gamma random number with a mean mean.
    ' generating an gamma distribution G(al,be);
    '  f(x)=c*x^(al-1)/Ga(al) * exp(-x/be)
    '  mean : al*be
    '  standard deviation : sqrt(al)*be 
    ' Ref. 	Ahrens J.H., U. Dieter (1974) Computing, 12, 223-246
    '****************************************************************************
    Public Function rand_gamma(ByVal al As Double, ByVal be As Double) As Double
        On Error GoTo err_

        Dim x As Double, al1 As Double, p As Double, q As Double, w As Double
        Dim cc As Double, y As Double, z As Double, r As Double, sgn As Double, v As Double
        x = al
        y = be
        If (al <= 0) Or (be <= 0) Then
            rand_gamma = G_DATAERROR
            Exit Function
        End If
        ' For al < 1 the shape is raised to al + 1 and the draw is later scaled by U^(1/al), which
        ' yields Gamma(al). al = 1 is the exponential case: rand_exp(1/be) has mean be.
        If (al > 1.0) Then
            sgn = 1
        ElseIf (al < 1.0) Then
            p = 1 / x
            x = x + 1
            sgn = Rnd() ^ (p)
        Else
            If (al = 1.0) Then
                rand_gamma = rand_exp(1 / y)
                Exit Function
            End If
        End If
        '--------------------------------------
        p = x - 1 / 3
        ' p = al - 1/3 and q = 1/sqrt(9p). A normal w proposes z = p*(1 + q*w)^3, which requires 1
        ' + q*w > 0.
        q = 1 / (9 * p) ^ 0.5
        v = -1.0
        Do While (v <= 0)
            w = rand_norm(0, 1)
            v = 1 + q * w
            If (v > 0) Then
                cc = v ^ 3
                z = p * cc
                r = rand_exp(1.0)
                ' With r exponential, the draw is accepted when -log U < w^2/2 + p - z +
                ' p*log(v^3); otherwise v = -1 forces another try.
                If (r + 1 / 2 * w ^ 2 + p * Log(cc) - z + p) < 0 Then v = -1
            End If
        Loop
        ' Scales the unit-scale draw by be, giving mean al*be; for example al = 2, be = 3 averages
        ' 6.
        rand_gamma = y * z * sgn
        Exit Function
err_:
        rand_gamma = G_DATAERROR
    End Function
    '****************************************************************************
    ' Function for generating a inverse-gamma random number with a shape mean and a scale mean
    '  f(x) = al * be^al /Ga(al) * exp(-be/x)/x^(al+1)
    '  mean :  be/(al-1)
    '  variance : be^2/((al-1)^2*(al-2)) 
    '****************************************************************************
    Public Function rand_igamma(ByVal a As Double, ByVal b As Double) As Double
        ' 1 / Gamma(a, scale 1/b) is inverse gamma with shape a and scale b.
        rand_igamma = 1.0 / rand_gamma(a, 1.0 / b)
    End Function
    '****************************************************************************
    ' Function for generating a beta random number with a parameter
    '  f(x) = 1/B(a,b) * x^(a-1) * (1-x)^(b-1)
    '  mean : a/(a+b)
    '  variance : a*b/(a+b+1)(a+b)^2 
    '****************************************************************************
    Public Function rand_beta(ByVal a As Double, ByVal b As Double) As Double
        Dim x As Double, y As Double, z As Double
        x = rand_gamma(a, 1)
        y = rand_gamma(b, 1)
        ' With unit-scale gammas, x/(x+y) is Beta(a, b).
        z = x / (x + y)
        rand_beta = z    ' beta(a,b)
    End Function
    '****************************************************************************
    ' Function for generating a binomial random number with a parameter
    '  p(x)=C(n,p)p^x*q^(n-x)
    '  mean : n*p
    ' Ref.  Ahrens J.H., U.Dieter (1980) Comm.ACM 23, 669-709 
    '        Kachitvichyanukul V & B.W.Schmeiser (1988) Comm.ACM 31, 216-222 
    '****************************************************************************
    Public Function rand_binom(ByVal n As Integer, ByVal p As Double) As Integer
        Dim i As Integer, u As Double, x As Integer
        x = 0
        ' Counts n Bernoulli trials, so the cost is linear in n; n <= 0 gives 0.
        For i = 0 To n - 1
            u = Rnd()
            If (u <= p) Then x = x + 1
        Next i
        rand_binom = x
    End Function
    '****************************************************************************
    ' Function for generating a chi-square random number with a degree of freedom n
    '****************************************************************************
    Public Function rand_chi2(ByVal n As Integer) As Double
        Dim alpha As Double
        alpha = n / 2
        ' Chi-square(n) is Gamma(n/2, scale 2); n = 1 uses the square of a standard normal
        ' instead. For n <= 0 the result stays 0.
        If n > 1 Then
            rand_chi2 = rand_gamma(alpha, 2.0)
        ElseIf n = 1 Then
            Dim z As Double
            z = rand_norm(0, 1)
            rand_chi2 = z ^ 2
        End If
    End Function
    '****************************************************************************
    ' Function for generating a student's random number with a parameter n 
    '  f(x)=Ga((n+1)/2)/Ga(n/2)*sqrt(n*pi)* (1+x^2/n)^(-(n+1)/2)
    '   n : degree of freedom
    '   mean : 0 (for n>1)
    '   variance : n/(n-2) (for n>2)
    '   skewness : 0 (for n>2)
    '   kurtosis : 3+6/(n-4) (for n>4)
    '****************************************************************************
    Public Function rand_tdist(ByVal n As Integer) As Double
        If n = 1 Then
            Dim u As Double
            u = Rnd()
            ' n = 1 is the Cauchy case, drawn by the inverse CDF tan(pi*(u - 1/2)).
            rand_tdist = Tan(G_PINUMBER * (u - 1 / 2))
        ElseIf n = 2 Then
            'method using rand_exp
            Dim alpha As Double, x As Double, y As Double
            x = rand_norm(0, 1)
            y = -1.0
            Do While (y < 0)
                y = rand_exp(1.0)
            Loop
            ' Chi-square(2)/2 is Exp(1), so x/sqrt(y) follows t(2).
            rand_tdist = x / (y ^ (1 / 2))
        ElseIf n >= 3 Then
            Dim al As Double, alpha As Double, x As Double, y As Double
            al = n / 2
            ' y = Gamma(n/2, 1) equals chi-square(n)/2, so Z/sqrt(chi-square/n) becomes
            ' sqrt(n/2)*x/sqrt(y). For n = 8 the factor is 2.
            alpha = al ^ (1 / 2)
            x = rand_norm(0, 1)
            y = rand_gamma(al, 1)
            rand_tdist = alpha * x / (y ^ (1 / 2))
        End If
    End Function
    '****************************************************************************
   ' Function for generating a F-distribution random number 
   '                      with degrees of freedom n1 and n2 (>=4)
    '****************************************************************************
    Public Function rand_fdist(ByVal n1 As Integer, ByVal n2 As Integer) As Double
        Dim alpha As Double, x1 As Double, x2 As Double, x As Double
        ' / is floating division in VB, so n2 = 3, n1 = 4 gives 0.75. The result is
        ' (x1/n1)/(x2/n2).
        alpha = n2 / n1
        x1 = rand_chi2(n1)
        x2 = rand_chi2(n2)
        x = alpha * x1 / x2
        rand_fdist = x
    End Function
    '****************************************************************************
    ' Function for generating a triangle random number with lower limit a,
    ' upper limit b and mode c. 
    '****************************************************************************
    Public Function rand_tri(ByVal a As Double, ByVal b As Double, ByVal c As Double) As Double
        Dim p As Double, q As Double, gd As Double, gudev As Double, u As Double
        gd = (b - a)
        ' p is the mode's position on the unit interval, and the branches invert the triangle's
        ' CDF (x^2/p left of the mode). This needs a < b and a <= c <= b. For a = 0, b = 10, c =
        ' 2, u = 0.1: p = 0.2, sqrt(0.02) = 0.141, result 1.41.
        gudev = (c - a) / gd
        p = gudev
        q = 1 - gudev
        u = Rnd()
        If (u < p) Then
            rand_tri = (p * u) ^ (1 / 2)
        Else
            rand_tri = 1 - (q * (1 - u)) ^ (1 / 2)
        End If
        rand_tri = a + (b - a) * rand_tri
    End Function
    '****************************************************************************
    ' Function for generating random n vectors with dim nv obeying multivariated normal
    ' distribution. n vectors from N_n(mean, smat)
    ' Ref. S.Conte and C+deBoor (1980), Elementary numerical analysis :  an algorithm
    '      (McGraw -Hill, New York)
    '****************************************************************************
    Public Function randn_mvnorm(ByVal n As Integer, ByVal nv As Integer, _
                    ByVal mean() As Double, ByVal smat(,) As Double, _
                    ByRef ret(,) As Double) As Integer
        Dim i As Integer, j As Integer, k As Integer, x As Double
        Dim eval(nv - 1) As Double, evec(nv - 1, nv - 1) As Double, u((nv - 1)) As Double
        ' A zero return from igen_vector2 is treated as failure and the function returns 1.
        k = igen_vector2(smat, nv, eval, evec)
        If (k = 0) Then
            randn_mvnorm = 1
            Exit Function
        End If
        '--- generating n-random vectors having dimension nv
        For i = 0 To n - 1
            '--- deriving iid normal random numbers with mean 0 and varinace 1
            For j = 0 To nv - 1
                ' Scaling by sqrt(eval(j)) and rotating by evec gives covariance
                ' evec*diag(eval)*evec^T, which is smat. eval must be non-negative for the square
                ' root, and ret must be at least n by nv.
                u(j) = eval(j) ^ 0.5 * rand_norm(0, 1)
            Next j
            '--- shift the coordinate containing smat
            For j = 0 To nv - 1
                x = 0
                For k = 0 To nv - 1
                    ' Treats evec(j,k) as component j of eigenvector k.
                    x = x + evec(j, k) * u(k)
                Next k
                ret(i, j) = x + mean(j)
            Next j
        Next i
        randn_mvnorm = 0
    End Function
    '****************************************************************************
    'Laguerre's associated polynomial
    ' L_n ^k (x)=sum_(m=0^(n-k)){((-1)^(m+k)*(n!))^2/(m!*(m+k)!*(n-m-k)!)}*x^m
    '****************************************************************************
    Public Function PALaguerre(ByVal x As Double, ByVal n As Integer, ByVal k As Integer) As Double
        On Error GoTo err_
        Dim i As Integer, m As Integer, temp As Integer, a As Double, p As Double, rtn As Double
        If (n < k) Then
            PALaguerre = G_DATAERROR
            Exit Function
        End If
        rtn = 0.0
        For m = 0 To n - k
            temp = CInt((-1) ^ (m + k))
            a = fact(n) ^ 2
            p = fact(m) * fact(m + k) * fact(n - k - m)
            ' Example with n = 1, k = 0: m = 0 contributes 1 and m = 1 contributes -x, so the
            ' result is 1 - x.
            rtn = rtn + temp * (a / p) * (x ^ m)
        Next m
        PALaguerre = rtn
        Exit Function
err_:
        PALaguerre = G_DATAERROR
    End Function
    '****************************************************************************
    'Legendre's associated polynomial (real)
    ' P_l ^|m| (x)={(-1)^|m| * 2^l * (1-x^2)^|m|/2 /l!}*d^(l+|m|)/x^(l+|m))(x^2-1)^l
    ' P_(-1)^m(x)=(-1)^m*(l-m)!/(l+m)!P_l ^|m| (x)
    ' Orthogonality
    '    x_min=-1;x_max=-1; r(x)=PALegendre(x,l,m)
    '****************************************************************************
    Public Function PALegendre(ByVal x As Double, ByVal l As Integer, ByVal m As Integer) As Double
        On Error GoTo err_
        Dim i As Integer, absm As Integer, dfact As Double, rtn As Double
        ' Only |m| is used, so a negative m gives the same value as the positive one.
        absm = CInt(Abs(m))
        If (l < absm) Then
            PALegendre = 0.0
            Exit Function
        ElseIf (l = 0 And absm = 0) Then
            PALegendre = 1.0
            Exit Function
        End If
        dfact = 1.0
        ' Double factorial (2|m|-1)!!: 1 for m = 0 and 3 for |m| = 2, so P_2^2 = 3(1 - x^2).
        For i = 2 * absm - 1 To 1 Step -2
            dfact = dfact * i
        Next i
        rtn = (-1) ^ absm * dfact * (1 - x ^ 2) ^ (absm / 2)
        If (l = absm) Then
            PALegendre = rtn
            Exit Function
        End If
        ' Recurrence (l-|m|)P_l = x(2l-1)P_(l-1) - (l+|m|-1)P_(l-2). When l = |m|+1, the second
        ' call has l-2 < |m| and returns 0 from the first branch, which is the value the
        ' recurrence needs there. Each call recurses twice, so the cost grows roughly like the
        ' Fibonacci numbers in l-|m|.
        rtn = x * (2 * l - 1) * PALegendre(x, l - 1, absm) - (l + absm - 1) * PALegendre(x, l - 2, absm)
        PALegendre = rtn / (l - absm)
        Exit Function
err_:
        PALegendre = G_DATAERROR
    End Function

    '****************************************************************************
    ' Spherical harmonic functions (complex) for (l, k)
    ' Y_(l,m)(theta,phi) 
    '  =sprt(2*l+1)/(4*pi) sqrt{(l-|m|)!/(l+|m|)!}P_l^|m|(cos(theta))exp(i*m*phi)
    ' Y_(l,-m)=(-1)^m*Y_(l,m)^*
    '  suffix * denotes complex conjugate
    ' Y_(-1,0)(theta,phi)=1; Y_(1,0)(theta,phi)=cos(theta)
    ' Y_(1,1)(theta,phi)=-1/2 * sqrt(3)* sin(theta)*exp(i*phi)
    ' Y_(1,-1)(theta,phi)=1/2 * sqrt(3)* sin(theta)*exp(-i*phi)
    '****************************************************************************
    Public Function sphharm(ByVal theta As Double, ByVal phi As Double, _
            ByVal l As Integer, ByVal m As Integer) As complex
        On Error GoTo err_
        Dim absm As Integer, c1 As Double, delta1 As Double, delta2 As Double, delta3 As Double, rtn As Double
        absm = CInt(Abs(m))
        If (l - absm < 0 Or l + absm < 0) Then
            sphharm.x = G_DATAERROR
            sphharm.y = 0
            Exit Function
        End If
        c1 = (2 * l + 1) / (4 * G_PINUMBER)
        delta1 = fact(l - absm)
        delta2 = fact(l + absm)
        delta3 = PALegendre(Cos(theta), l, absm)
        ' rtn = sqrt((2l+1)/(4pi) * (l-|m|)!/(l+|m|)!) * P_l^|m|. For l = m = 0 this is
        ' 1/sqrt(4pi) = 0.2821.
        rtn = c1 * delta1 / delta2
        rtn = rtn ^ (0.5)
        rtn = rtn * delta3
        If (m >= 0) Then
            sphharm.x = rtn * Cos(absm * phi)
            sphharm.y = rtn * Sin(absm * phi)
        Else
            ' Negative m: (-1)^|m| times the complex conjugate of the positive-m value.
            sphharm.x = (-1) ^ absm * rtn * Cos(absm * phi)
            sphharm.y = -((-1) ^ absm * rtn * Sin(absm * phi))
        End If
        Exit Function
err_:
        sphharm.x = G_DATAERROR
        sphharm.y = 0
    End Function
    Public Function sphharm2(ByVal theta As Double, ByVal phi As Double, _
           ByVal l As Integer, ByVal m As Integer) As complex
        On Error GoTo err_
        Dim absm As Integer, c1 As Double, delta1 As Double, delta2 As Double, delta3 As Double
        absm = CInt(Abs(m))
        If (l - absm < 0 Or l + absm < 0) Then
            sphharm2.x = G_DATAERROR
            sphharm2.y = 0
            Exit Function
        End If
        ' Unlike sphharm, this omits the sqrt((2l+1)/(4pi)) factor and the (-1)^|m| sign for
        ' negative m. The phase uses the signed m directly, so Y(l,-m) is the plain conjugate of
        ' Y(l,m).
        delta1 = fact(l - absm)
        delta2 = fact(l + absm)
        c1 = (delta1 / delta2) ^ (0.5)
        delta3 = PALegendre(Cos(theta), l, absm)
        sphharm2.x = c1 * delta3 * Cos(m * phi)
        sphharm2.y = c1 * delta3 * Sin(m * phi)
        Exit Function
err_:
        sphharm2.x = G_DATAERROR
        sphharm2.y = 0
    End Function
    Public Function sphharm3(ByVal theta As Double, ByVal phi As Double, _
            ByVal l As Integer, ByVal m As Integer) As complex
        Dim absm As Integer, invsq2 As Double
        absm = CInt(Abs(m))
        If (l < absm) Then
            sphharm3.x = G_DATAERROR
            sphharm3.y = 0
            Exit Function
        End If
        ' The closed forms below for l <= 3 match sphharm2. For example, l = 2, |m| = 1 gives
        ' sqrt(1/6)*P_2^1 = -3/sqrt(6) = -1.2247 times sin(theta)cos(theta). Larger l is passed to
        ' sphharm2.
        If l = 0 Then
            sphharm3.x = 1.0
            sphharm3.y = 0
            Exit Function
        End If
        If (l = 1) Then
            If (m = 0) Then
                sphharm3.x = Cos(theta)
                sphharm3.y = 0
                Exit Function
            ElseIf (absm = 1) Then
                invsq2 = -0.7071067811865476
                ' Cos(phi) equals Cos(m*phi) here because cosine is even and |m| = 1.
                sphharm3.x = invsq2 * Sin(theta) * Cos(phi)
                sphharm3.y = invsq2 * Sin(theta) * Sin(m * phi)
                Exit Function
            End If
        ElseIf (l = 2) Then
            If (m = 0) Then
                sphharm3.x = (3 * (Cos(theta)) ^ 2 - 1.0) / 2
                sphharm3.y = 0
                Exit Function
            ElseIf (absm = 1) Then
                invsq2 = -1.224744871391589
                sphharm3.x = invsq2 * Sin(theta) * Cos(theta) * Cos(m * phi)
                sphharm3.y = invsq2 * Sin(theta) * Cos(theta) * Sin(m * phi)
                Exit Function
            ElseIf (absm = 2) Then
                invsq2 = 0.6123724356957945
                sphharm3.x = invsq2 * (Sin(theta) ^ 2) * Cos(m * phi)
                sphharm3.y = invsq2 * (Sin(theta) ^ 2) * Sin(m * phi)
                Exit Function
            End If
        ElseIf (l = 3) Then
            If (m = 0) Then
                sphharm3.x = 1 / 2 * (5 * (Cos(theta)) ^ 3 - 3 * Cos(theta))
                sphharm3.y = 0
                Exit Function
            ElseIf (absm = 1) Then
                invsq2 = -0.4330127018922193
                sphharm3.x = invsq2 * Sin(theta) * (5 * (Cos(theta)) ^ 2 - 1.0) * Cos(m * phi)
                sphharm3.y = invsq2 * Sin(theta) * (5 * (Cos(theta)) ^ 2 - 1.0) * Sin(m * phi)
                Exit Function
            ElseIf (absm = 2) Then
                invsq2 = 1.3693063937629153
                sphharm3.x = invsq2 * (Sin(theta) ^ 2) * Cos(theta) * Cos(m * phi)
                sphharm3.y = invsq2 * (Sin(theta) ^ 2) * Cos(theta) * Sin(m * phi)
                Exit Function
            ElseIf (absm = 3) Then
                invsq2 = -0.5590169943749475
                sphharm3.x = invsq2 * (Sin(theta) ^ 3) * Cos(m * phi)
                sphharm3.y = invsq2 * (Sin(theta) ^ 3) * Sin(m * phi)
                Exit Function
            End If
        Else
            sphharm3 = sphharm2(theta, phi, l, m)
            Exit Function
        End If
    End Function
    '****************************************************************************
    ' Function for exchanging from (x,y,z) to (r,theta,phi)
    '****************************************************************************
    Public Function recttospher(ByVal x As Double, ByVal y As Double, ByVal z As Double, _
            ByRef r As Double, ByRef theta As Double, ByRef phi As Double) As Integer
        On Error GoTo err_
        Dim x2y2 As Double, gcos As Double, gsin As Double
        ' theta = acos(z/r) lies in [0, pi] and phi in [0, 2*pi). r = 0 returns 0 with both angles
        ' set to 0.
        r = (x ^ 2 + y ^ 2 + z ^ 2) ^ 0.5
        If r = 0 Then
            theta = 0
            phi = 0
            Exit Function
        End If
        gcos = z / r
        x2y2 = (x ^ 2 + y ^ 2) ^ 0.5 / r
        theta = Math.Acos(gcos)
        gsin = Sin(theta)
        If Abs(gsin) <= 0.00001 Then
            phi = 0
        ElseIf (Abs(x) >= Abs(r * gsin)) Then
            If (x > 0.0) Then
                phi = 0
            Else
                phi = G_PINUMBER
            End If
        Else
            Dim a As Double
            a = Math.Acos(x / (r * gsin))
            If (y > 0) Then
                phi = a
            Else
                ' y <= 0 maps phi into (pi, 2*pi); the point (0, -1, 0) gives 3*pi/2.
                phi = 2 * G_PINUMBER - a
            End If
        End If
        recttospher = 0
        Exit Function
err_:
        recttospher = 1
    End Function
    '****************************************************************************
    ' Function for exchanging from (x,y) to (r,theta)
    '****************************************************************************
    Public Function recttospher2d(ByVal x As Double, ByVal y As Double, _
                                ByRef r As Double, ByRef theta As Double) As Integer
        On Error GoTo err_
        Dim gcos As Double
        r = (x ^ 2 + y ^ 2) ^ 0.5
        If r = 0 Then
            theta = 0
            Exit Function
        End If
        gcos = x / r
        theta = Math.Acos(gcos)
        ' theta lies in (-pi, pi]; the point (-1, 0) gives pi.
        If (y < 0) Then theta = -theta
        recttospher2d = 0
        Exit Function
err_:
        recttospher2d = 1
    End Function
    '****************************************************************************
    ' Function for calculating the combination of r elements taken from 
    ' n elements.
    '****************************************************************************
    Public Function combin_old(ByVal n As Integer, ByVal r As Integer) As Double
        Dim i As Integer, p As Double, q As Double, r1 As Double
        p = 1.0
        ' Full factorials in Double: 171! exceeds the Double range, so n must not exceed 170.
        For i = 1 To n
            p = p * i
        Next i
        q = 1.0
        For i = 1 To r
            q = q * i
        Next i
        r1 = 1.0
        For i = 1 To n - r
            r1 = r1 * i
        Next i
        combin_old = p / q / r1
    End Function
    '****************************************************************************
    ' Function for calculating the combination of r elements taken from 
    ' n elements.
    '****************************************************************************
    Public Function combin(ByVal n As Integer, ByVal r As Integer) As Double
        On Error GoTo err_
        Dim dtmp As Double
        ' Computed through log factorials, so the result is a Double near, not exactly at, an
        ' integer. Callers that need a count round it, as combrep does with CInt.
        dtmp = logfact(n) - logfact(r) - logfact(n - r)
        combin = Exp(dtmp)
        Exit Function
err_:
        combin = G_DATAERROR
    End Function
    Public Function getadata(ByVal n As Integer) As Double
        On Error GoTo err_
        ' 1-based: getadata(1) reads g_adata(0). An index out of range goes to the handler and
        ' returns G_DATAERROR.
        getadata = g_adata(n - 1)
        Exit Function
err_:
        getadata = G_DATAERROR
    End Function
    ''' <summary>
    ''' State shared across combrep's recursive calls: ad is the combination length and ae the next
    ''' row of mat.
    ''' </summary>
    Private ac As Integer, ad As Integer, ae As Integer
    '****************************************************************************
    ' Function for generating combination with repetition for combrep(0,n,r,NULL,mat);
    '****************************************************************************
    Public Function combrep(ByVal mode As Integer, ByVal n As Integer, ByVal r As Integer, _
                ByVal b() As Integer, ByRef mat As Integer(,)) As Integer
        Dim i As Integer, j As Integer
        Dim cnt As Integer    ' line number
        Dim c() As Integer, clen As Integer
        Dim cc As Integer    ' filling value
        Dim rcomb As Integer    ' number of combination
        cc = -1000000
        ' mode 0 starts a generation: it resets the shared row counter and fills C(n,r) rows with
        ' cc. Recursive calls pass 1. mat must be at least C(n,r) by r, and b must hold at least n
        ' values.
        If mode = 0 Then
            ac = n
            ad = r
            ae = 0
            rcomb = CInt(combin(n, r))
            For i = 0 To rcomb - 1
                For j = 0 To ad - 1
                    mat(i, j) = cc
                Next j
            Next i
        End If
        If r = 1 Then
            For i = 0 To n - r
                mat(ae, ad - 1) = b(i)
                If (ae > 0) Then
                    For j = 0 To ad - 1
                        ' Each recursion level writes its chosen element only once, in the first
                        ' row of its block, and leaves the filler cc in the rows below it. When
                        ' the last column is written, any cell still equal to cc is copied from
                        ' the row above. For n = 3, r = 2 and b = {1,2,3} the rows come out as
                        ' (1,2), (1,3), (2,3).
                        If mat(ae, j) = cc Then mat(ae, j) = mat(ae - 1, j)
                    Next j
                End If
                ae = ae + 1
            Next i
        Else
            For i = 0 To n - r
                mat(ae, ad - r) = b(i)
                ReDim c(n - i - 2)
                For j = 0 To n - 1 - i - 1
                    c(j) = b(i + j + 1)
                Next j
                combrep(1, n - i - 1, r - 1, c, mat)
            Next i
        End If
        combrep = 0
    End Function
    '****************************************************************************
    ' ベルヌーイ試行
    ' 関数値：確率変数の取り得る値
    '   P(X=r)=Cn_r p^r (1-p)^(n-r)
    ' n :試行回数
    ' r :既定回数
    ' p :1回の試行での確率
    '****************************************************************************
    Public Function binomialdist(ByVal n As Integer, ByVal r As Integer, ByVal p As Double) As Double
        ' For n = 4, r = 2, p = 0.5: 6 * 0.25 * 0.25 = 0.375.
        binomialdist = combin(n, r) * p ^ r * (1 - p) ^ (n - r)
    End Function
    '****************************************************************************
    ' Function for generating Heaviside's step function. 
    '  1: x>=0, 0 : x<0
    '****************************************************************************
    Public Function theta(ByVal x As Double) As Double
        If (x >= 0) Then
            theta = 1
        Else
            theta = 0
        End If
    End Function
    Public Function pulse(ByVal x As Double) As Double
        If x = 0 Then
            pulse = 1.0
        Else
            pulse = 0.0
        End If
    End Function
    '****************************************************************************
    ' Function for generation the region of defined function
    '****************************************************************************
    Public Function defregion(ByVal x As Double) As Double
        ' Inside the region the result is 0, so adding it leaves an expression unchanged; outside
        ' it is G_DATAERROR. drange includes both ends.
        If (x >= 0) Then
            defregion = 0
        Else
            defregion = G_DATAERROR
        End If
    End Function
    '****************************************************************************
    ' Function for generation the region of defined function
    '****************************************************************************
    Public Function drange(ByVal x As Double, ByVal x1 As Double, ByVal x2 As Double) As Double
        If (x >= x1 And x <= x2) Then
            drange = 0
        Else
            drange = G_DATAERROR
        End If
    End Function
    '****************************************************************************
    ' Function for generating Heaviside's step function. 
    '  z = 1: x>=0,0 : x<0
    '****************************************************************************
    Public Function ctheta(ByVal z As complex) As complex
        ' Only the real part is tested.
        If (z.x >= 0) Then
            ctheta.x = 1
            ctheta.y = 0
        Else
            ctheta.x = 0
            ctheta.y = 0
        End If
    End Function

    '****************************************************************************
    ' Function       : Student's T test (for parametric test) for 2 group mean 
    ' Input         : group number "c1", "c2"   
    ' Return        : significance of r-test (0 or proper value)   
    '****************************************************************************
    Public Function prttest(ByVal c1 As Integer, ByVal c2 As Integer) As Double
        Dim difid As Integer, c As Double, se As Double, xdif As Double, sep As Double, rd As Double
        difid = gs_no(c1) + gs_no(c2) - 2
        ' Pooled-variance t with n1 + n2 - 2 degrees of freedom. For n1 = n2 = 10, c = sqrt(5) =
        ' 2.236 and df = 18. CDbl makes the product Double.
        c = (CDbl(gs_no(c1)) * gs_no(c2) / (gs_no(c1) + gs_no(c2))) ^ 0.5
        xdif = gs_mean(c1) - gs_mean(c2)
        se = (((gs_no(c1) - 1) * gs_var(c1) + (gs_no(c2) - 1) * gs_var(c2)) / difid) ^ 0.5
        sep = c * xdif / se
        rd = pt_dist(difid, Abs(sep))
        prttest = rd
    End Function
    '****************************************************************************
    ' Function       : Welch's Test for testing the difference between two means
    ' Input         : group number "c1", "c2"   
    ' Return        : significance of welch-test (0 or proper value)   
    ' Ref.	竹内啓:数理統計学, 日本評論社(1963)
    '****************************************************************************
    Public Function prwttest(ByVal c1 As Integer, ByVal c2 As Integer) As Double
        Dim a As Double, f As Double, DF As Integer, SP As Double, SD As Double
        a = (gs_var(c1) / gs_no(c1) + gs_var(c2) / gs_no(c2))
        f = gs_var(c1) / gs_no(c1) / a
        ' Welch–Satterthwaite degrees of freedom, with f the first group's share of the variance
        ' of the difference. Equal variances with n1 = n2 = 10 give f = 0.5 and SD = 18. Int
        ' truncates, so 17.8 becomes 17.
        SD = 1 / (f ^ 2 / (gs_no(c1) - 1) + (1 - f) ^ 2 / (gs_no(c2) - 1))
        DF = Int(SD)
        SP = (gs_mean(c1) - gs_mean(c2)) / (a ^ 0.5)
        prwttest = pt_dist(DF, Abs(SP))
    End Function
    '****************************************************************************
    ' Function       : Wilcoxon-Whitney's test for testing the difference between two means
    ' Input         : group number "c1", "c2"   
    ' Return        : significance of wilcoxon-whitney's test (0 or proper value)   
    '****************************************************************************
    Public Function prwiltest(ByVal c1 As Integer, ByVal c2 As Integer) As Double
        Dim rank3(1) As Double, rt As Double, W As Integer, WD As Double
        Dim nl As Integer, n2 As Integer
        nl = gs_recnumber(c1)
        n2 = gs_recnumber(c2)
        Call stat_setrank(c1, c2, rank3)
        ' The smaller group goes first to pwil_dist, paired with its own entry of rank3.
        If (nl <= n2) Then
            Dim ri As Double
            ri = rank3(0)
            rt = ri
            WD = pwil_dist(nl, n2, rt, CInt(gs_dtie(0)))
        Else
            Dim ri As Double
            ri = rank3(1)
            rt = ri
            WD = pwil_dist(n2, nl, rt, CInt(gs_dtie(0)))
        End If
        prwiltest = WD
    End Function
    '****************************************************************************
    '   関数値 : F検定における有意水準（0または正の値）
    '   c1,c2  : 群指定番号"1"から"10"までの整数。
    '   検定の仮定：ガウス分布
    '   計算方法：t分布表参照
    '   参考文献
    '     日本規格協会（1996）SPC入門, JSA-Gale-28-1996, 日本規格協会.
    '--- ref. http://www.juse.or.jp/services/green/qc_csd/csd_denso/fshtml.htm
    '****************************************************************************
    Public Function prftest(ByVal c1 As Integer, ByVal c2 As Integer) As Double
        Dim f1 As Integer, f2 As Integer, F As Double
        f1 = gs_no(c1) - 1
        f2 = gs_no(c2) - 1
        ' The larger variance goes on top so F >= 1, with the degrees of freedom swapped to match.
        ' Variances 4 and 2 with 11 and 8 cases give pf_dist(10, 7, 2).
        If (gs_var(c1) >= gs_var(c2)) Then
            F = gs_var(c1) / gs_var(c2)
            prftest = pf_dist(f1, f2, F)
        Else
            F = gs_var(c2) / gs_var(c1)
            prftest = pf_dist(f2, f1, F)
        End If
    End Function
    '****************************************************************************
    '   関数値 : 既定の母集団平均と単一条件の標本平均の平均値の差（0または正の値）
    '        T2：既定の母集団平均と単一条件の標本平均の平均値の差による統計量
    '   d      : 既定の母集団平均（小数点数）
    '   検定の仮定：ガウス分布
    '   計算方法 ： デフォルト参照
    '   参考文献 ： 清水良一(1991) 教育工学のための統計学, 日本教育工学研究集会.
    '   --- 2004/1/30作成
    '****************************************************************************
    Public Function prdefttest(ByVal c1 As Integer, ByVal d As Double) As Double
        Dim lcnt As Integer, mean As Double, meanm As Double, var As Double, Tn1 As Integer, AT2 As Double, r As Double
        mean = 0
        var = 0
        For lcnt = 0 To gs_recnumber(c1) - 1
            mean = mean + gs_data(lcnt, c1)
            var = var + gs_data(lcnt, c1) ^ 2
        Next lcnt
        mean = mean / gs_recnumber(c1)
        ' Sample variance from the sum of squares, (sum x^2 - n*mean^2)/(n - 1), which needs at
        ' least 2 records. For data 1, 2, 3 and d = 0: var = 7 - 6 = 1, statistic sqrt(3)*2 =
        ' 3.464 with 2 degrees of freedom.
        var = (var / (gs_recnumber(c1) - 1) - mean ^ 2 * gs_recnumber(c1) / (gs_recnumber(c1) - 1))
        Tn1 = gs_recnumber(c1) - 1
        AT2 = (gs_recnumber(c1)) ^ (0.5) * Abs(mean - d) / (var) ^ 0.5
        r = pt_dist(Tn1, AT2)
        prdefttest = r
    End Function
    '****************************************************************************
    '   関数値 : 反復測度に関するt検定における有意水準
    '   c1,c2  : 各対応変数の変数番号
    '   検定の仮定：ガウス分布、等分散
    '   計算方法 ： デフォルト参照
    '   参考文献 ：
    '   http://ja.wikipedia.org/wiki/T%E6%A4%9C%E5%AE%9A_(%E7%B5%B1%E8%A8%88%E5%AD%A6)
    '   --- 2004/1/31作成
    '****************************************************************************
    Public Function prcorttest(ByVal c1 As Integer, ByVal c2 As Integer) As Double
        Dim lcnt As Integer, mean As Double, meanm As Double, var As Double, Tn1 As Integer, AT2 As Double, r As Double
        mean = 0
        var = 0
        For lcnt = 0 To gs_recnumber(c1) - 1
            ' The same one-sample test applied to the paired differences c1 - c2, tested against
            ' 0.
            mean = mean + (gs_data(lcnt, c1) - gs_data(lcnt, c2))
            var = var + (gs_data(lcnt, c1) - gs_data(lcnt, c2)) ^ 2
        Next lcnt
        mean = mean / gs_recnumber(c1)
        var = (var / (gs_recnumber(c1) - 1) - mean ^ 2 * gs_recnumber(c1) / (gs_recnumber(c1) - 1))
        Tn1 = gs_recnumber(c1) - 1
        AT2 = (gs_recnumber(c1)) ^ (0.5) * Abs(mean) / (var) ^ 0.5
        r = pt_dist(Tn1, AT2)
        prcorttest = r
    End Function
    '****************************************************************************
    '   関数値 : 反復測度に関するWilcoxonの符号付順位検定における有意水準
    '   c1,c2  : 各対応変数の変数番号
    '   検定の仮定：KSTAT参考
    '   計算方法 ： デフォルト参照
    '   --- 2005/10/04作成
    '****************************************************************************
    Public Function prcorswiltest(ByVal c1 As Integer, ByVal c2 As Integer) As Double
        Dim lcnt As Integer, difid As Integer, rt As Double, icnt As Integer, pos As Double
        ' The row count for both columns comes from group 0.
        Dim x(gs_recnumber(0) - 1) As Double, sigma As Integer
        difid = 0
        For lcnt = 0 To gs_recnumber(0) - 1
            rt = (gs_data(lcnt, c1) - gs_data(lcnt, c2))
            ' Zero differences are dropped, so difid counts only the non-zero pairs that get
            ' ranked.
            If (rt <> 0) Then
                x(difid) = rt
                difid = difid + 1
            End If
        Next lcnt
        ReDim Preserve x(difid - 1)
        Dim rank() As Double, abx() As Double, average As Double, loopcnt As Integer, loopcnt2 As Integer
        ReDim abx(difid - 1)
        ReDim rank(difid - 1)

        For icnt = 0 To difid - 1
            abx(icnt) = Abs(x(icnt))
        Next icnt

        Dim ier As Integer
        ier = stat_rank(difid, abx, rank, average)

        If (ier < 1) Then
            Dim n As Integer, m As Integer, wn As Double, wm As Double, dbuf As Double
            n = 0
            m = 0
            wn = 0
            wm = 0

            For loopcnt = 0 To difid - 1
                If (x(loopcnt) > 0.0) Then
                    n = n + 1
                    wn = wn + rank(loopcnt)
                ElseIf (x(loopcnt) < 0.0) Then
                    m = m + 1
                    wm = wm + rank(loopcnt)
                End If
            Next loopcnt
            ' The smaller of the positive and negative rank sums is the statistic.
            If (wn <= wm) Then
                dbuf = wn
            Else
                dbuf = wm
            End If
            pos = pswil_dist(difid, dbuf, average)
            prcorswiltest = pos
        Else
            g_message = "Wilcoxon 符号付き順位和検定の計算に問題があります。(prcorwiltest)"
            prcorswiltest = G_DATAERROR
        End If
    End Function
End Module
