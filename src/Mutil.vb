' Provides numeric helpers: complex arithmetic on a complex structure with overloads that accept
' Doubles, integration and summation of an expression string in X, piecewise linear, quadratic and
' cubic interpolation coefficients, and an eigenvalue iteration. The integrators and sumup1 turn
' text into numbers by putting each X value into the expression and evaluating it with valexp, so
' every sample is a fresh evaluation of text. Failures are reported in one of two ways. The
' integrals, gamma2 and beta return G_DATAERROR. The spline and eigen routines return a status
' code and write g_message. The quadratic and cubic splines build a dense square system and solve
' it by multiplying with the inverse from mat_inv.
Partial Module Mutil
    ''' <summary>
    ''' Sentinel result for a failed evaluation; integral1 and sumup1 compare samples against it
    ''' exactly and count matching samples as zero.
    ''' </summary>
    Public Const G_DATAERROR As Double = -9.99999999E+99
    ''' <summary>
    ''' Tolerance csqr uses to decide that the real part of the root is effectively zero.
    ''' </summary>
    Public Const G_ERROR As Double = 0.000000000001
    Public Const G_PINUMBER As Double = 3.14159265358979
    Public Const G_ENUMBER As Double = 2.71828182845905
    Public Const G_EPS As Double = 0.00000000000885418781762
    Public Const G_PEPS As Double = 8987551940.68
    Public Const G_MYU As Double = 0.000001256637061435916
    Public Const G_PMYU As Double = 0.0000001
    Public Const G_MAXPAGE As Integer = 100
    Public Const G_MAXROW As Integer = 1000000
    Public Const G_MAXCOL As Integer = 1000000
    Public Const G_MAXNO As Integer = 10000000

    Public g_err0 As Double, g_conv As Double

    Private sp As Integer, csp As Integer, msp As Integer
    Private mcsp As Integer, mssp As Integer, bsp As Integer
    Private stack(1000) As Double
    Private cstack(200) As complex
    Private mstack(200) As matrix
    Private mcstack(200) As cmatrix
    Private msstack(200) As smatrix
    Private bstack(200) As Integer
    Public g_adata() As Double

    Private op_number As Integer
    Private op() As String

    Public g_mat() As matrix
    Public g_nmat As Integer

    Public g_cmat() As cmatrix
    Public g_ncmat As Integer

    Public g_smat() As smatrix
    Public g_nsmat As Integer

    Private ndword As Integer
    Private defword() As String

    Public maxloop As Integer, looperror As Double, dx As Double, ds As Double

    Public Function csign(ByVal z As complex) As complex
        csign.x = -z.x : csign.y = -z.y
    End Function
    Public Function csign(ByVal z As Double) As complex
        csign.x = -z : csign.y = 0
    End Function
    Public Function cplus(ByVal z1 As complex, ByVal z2 As complex) As complex
        cplus.x = z1.x + z2.x : cplus.y = z1.y + z2.y
    End Function
    Public Function cplus(ByVal z1 As Double, ByVal z2 As complex) As complex
        cplus.x = z1 + z2.x : cplus.y = z2.y
    End Function
    Public Function cplus(ByVal z1 As complex, ByVal z2 As Double) As complex
        cplus.x = z1.x + z2 : cplus.y = z1.y
    End Function
    Public Function cplus(ByVal z1 As Double, ByVal z2 As Double) As complex
        cplus.x = z1 + z2 : cplus.y = 0
    End Function
    Public Function cminus(ByVal z1 As complex, ByVal z2 As complex) As complex
        cminus.x = z1.x - z2.x : cminus.y = z1.y - z2.y
    End Function
    Public Function cminus(ByVal z1 As complex, ByVal z2 As Double) As complex
        cminus.x = z1.x - z2 : cminus.y = z1.y
    End Function
    Public Function cminus(ByVal z1 As Double, ByVal z2 As complex) As complex
        cminus.x = z1 - z2.x : cminus.y = -z2.y
    End Function
    Public Function cminus(ByVal z1 As Double, ByVal z2 As Double) As complex
        cminus.x = z1 - z2 : cminus.y = 0
    End Function
    ''' <summary>
    ''' (a+ib)(c+id) = (ac-bd) + i(ad+bc); for example (1+2i)(3+4i) = -5+10i.
    ''' </summary>
    Public Function cmul(ByVal z1 As complex, ByVal z2 As complex) As complex
        cmul.x = z1.x * z2.x - z1.y * z2.y : cmul.y = z1.x * z2.y + z1.y * z2.x
    End Function
    Public Function cmul(ByVal z1 As complex, ByVal z2 As Double) As complex
        cmul.x = z1.x * z2 : cmul.y = z1.y * z2
    End Function
    Public Function cmul(ByVal z1 As Double, ByVal z2 As complex) As complex
        cmul.x = z1 * z2.x : cmul.y = z1 * z2.y
    End Function
    Public Function cmul(ByVal z1 As Double, ByVal z2 As Double) As complex
        cmul.x = z1 * z2 : cmul.y = 0
    End Function
    ''' <summary>
    ''' Conjugate divided by squared magnitude; 3+4i gives 0.12-0.16i. A zero argument divides
    ''' Double zero by zero and yields NaN parts rather than raising an error.
    ''' </summary>
    Public Function cinv(ByVal z As complex) As complex
        cinv.x = z.x / (z.x ^ 2 + z.y ^ 2) : cinv.y = -z.y / (z.x ^ 2 + z.y ^ 2)
    End Function
    Public Function cinv(ByVal z As Double) As complex
        cinv.x = 1 / z : cinv.y = 0
    End Function
    ''' <summary>
    ''' Goes through cinv, so a zero divisor behaves as it does in cinv.
    ''' </summary>
    Public Function cdiv(ByVal z1 As complex, ByVal z2 As complex) As complex
        cdiv = cmul(z1, cinv(z2))
    End Function
    Public Function cdiv(ByVal z1 As complex, ByVal z2 As Double) As complex
        cdiv.x = z1.x / z2 : cdiv.y = z1.y / z2
    End Function
    Public Function cdiv(ByVal z1 As Double, ByVal z2 As complex) As complex
        cdiv = cmul(z1, cinv(z2))
    End Function
    Public Function cdiv(ByVal z1 As Double, ByVal z2 As Double) As complex
        cdiv.x = z1 / z2 : cdiv.y = 0
    End Function

    Public Function cmulr(ByVal x As Double, ByVal z As complex) As complex
        cmulr.x = x * z.x : cmulr.y = x * z.y
    End Function
    ''' <summary>
    ''' Multiplies z by iy: (iy)(a+ib) = -yb + iya, so y=2 and z=1+3i give -6+2i.
    ''' </summary>
    Public Function cmuli(ByVal y As Double, ByVal z As complex) As complex
        cmuli.x = -y * z.y : cmuli.y = y * z.x
    End Function
    Public Function cbar(ByVal z As complex) As complex
        cbar.x = z.x : cbar.y = -z.y
    End Function
    Public Function cbar(ByVal z As Double) As complex
        cbar.x = z : cbar.y = 0
    End Function
    ''' <summary>
    ''' Repeated multiplication starting from 1; for zero or negative n the loop never runs and the
    ''' result is 1, not a reciprocal.
    ''' </summary>
    Public Function cnpow(ByVal z As complex, ByVal n As Integer) As complex
        Dim i As Integer
        cnpow.x = 1 : cnpow.y = 0
        For i = 0 To n - 1
            cnpow = cmul(cnpow, z)
        Next
    End Function
    ''' <summary>
    ''' The ^ operator on a real base does give reciprocals for negative n, unlike the complex
    ''' overload.
    ''' </summary>
    Public Function cnpow(ByVal z As Double, ByVal n As Integer) As complex
        cnpow.x = z ^ n : cnpow.y = 0
    End Function
    ''' <summary>
    ''' Real part is sqrt((a+|z|)/2) and imaginary part is b/(2x); for 3+4i, |z|=5 gives x=2 and
    ''' y=1, so the result is 2+i.
    ''' </summary>
    Public Function csqr(ByVal z As complex) As complex
        Dim x As Double, y As Double
        x = ((z.x + (z.x ^ 2 + z.y ^ 2) ^ 0.5) / 2) ^ 0.5
        ' On the negative real axis x falls to zero and b/(2x) would divide by zero, so the
        ' imaginary part becomes sqrt(|a|); -4 gives 2i.
        If Math.Abs(x) < G_ERROR Then
            y = Math.Abs(z.x) ^ 0.5
        Else
            y = z.y / x / 2
        End If
        csqr.x = x : csqr.y = y
    End Function
    ''' <summary>
    ''' A negative real is not sent to the complex formula; its ^0.5 is NaN.
    ''' </summary>
    Public Function csqr(ByVal z As Double) As complex
        csqr.x = z ^ 0.5 : csqr.y = 0
    End Function

    ''' <summary>
    ''' cabs and csq return a complex with zero imaginary part so the result can feed the other
    ''' complex routines directly.
    ''' </summary>
    Public Function cabs(ByVal z As complex) As complex
        cabs.x = (z.x ^ 2 + z.y ^ 2) ^ 0.5 : cabs.y = 0
    End Function
    Public Function cabs(ByVal z As Double) As complex
        cabs.x = Math.Abs(z) : cabs.y = 0
    End Function
    Public Function csq(ByVal z As complex) As complex
        csq.x = z.x ^ 2 + z.y ^ 2 : csq.y = 0
    End Function
    Public Function csq(ByVal z As Double) As complex
        csq.x = z ^ 2 : csq.y = 0
    End Function
    ''' <summary>
    ''' Exact comparison of both parts, with no tolerance.
    ''' </summary>
    Public Function ceq(ByVal z1 As complex, ByVal z2 As complex) As Boolean
        If z1.x = z2.x And z1.y = z2.y Then ceq = True Else ceq = False
    End Function

    ''' <summary>
    ''' Applies the substitution x = ln(u/(1-u)) and divides each sample by u(1-u), the derivative
    ''' factor, so the range u in (0,1) covers the whole real line; minu and maxu bound u, not x.
    ''' Simpson's rule is rerun on a grid halved each pass until successive estimates differ by at
    ''' most err or 50 levels are reached. Any runtime error returns G_DATAERROR.
    ''' </summary>
    Public Function integral1_inf(ByVal st As String, ByVal minu As Double, ByVal maxu As Double, ByVal err As Double) As Double
        On Error GoTo L0
        'Newton-Cottes(???????1.3.3.??:?8??????)
        Dim i As Integer, j As Integer, maxstep As Integer, val1(), eval() As Double, hmax As Integer
        ' The local dx shadows the public module-level dx, so integration leaves that shared value
        ' unchanged.
        Dim val2() As Double, dx As Double, x As Double, u As Double, ex As Double, st_spec As String

        maxstep = 50 : ReDim eval(maxstep - 1)
        eval(0) = 0 : hmax = 2 : ReDim val2(hmax)

        ' Substitution later looks for X with a space on each side; the space added in front lets
        ' an X at the very start match.
        st = DelSpace(st) : st = UCase(st) : st = " " & set_expr(st)

        ' With minu=0 and maxu=1: dx=0.5 and u=0.5, so x=ln(1)=0 and the first sample is
        ' f(0)/0.25.
        dx = (maxu - minu) / 2 : val2(0) = 0 : u = minu + dx : x = Math.Log(u / (1 - u))
        st_spec = change_string(st, " X ", " " & Format(x, "") & " ")
        val2(1) = valexp(0, st_spec) / (1 - u) / u

        ' Only the midpoint is evaluated. ReDim zero-fills the array, so both u endpoints count as
        ' 0 here and at every later level, and ln(u/(1-u)) is never taken at them. Because ex
        ' starts at 1, the loop runs at least once unless err is 1 or more.
        j = 1 : eval(j) = (val2(0) + 4 * val2(1) + val2(2)) * dx / 3 : ex = 1
        Do While ex > err And j < maxstep
            ' Each pass doubles the interval count (hmax 2, 4, 8, ...) and halves dx.
            j = j + 1 : hmax = 2 * hmax : dx = dx / 2 : ReDim val1(hmax)
            ' Old samples fall on the even indices of the finer grid, so only the odd points need
            ' new evaluations.
            For i = 0 To hmax Step 2
                val1(i) = val2(i \ 2)
            Next
            For i = 1 To hmax - 1 Step 2
                u = minu + dx * i : x = Math.Log(u / (1 - u))
                st_spec = change_string(st, " X ", " " & Format(x, "") & " ")
                val1(i) = valexp(0, st_spec) / (1 - u) / u
            Next
            eval(j) = 0
            ' Composite Simpson's rule: two intervals per panel, weighted 1, 4, 1 times dx/3.
            For i = 0 To hmax - 2 Step 2
                eval(j) = eval(j) + (val1(i) + 4 * val1(i + 1) + val1(i + 2)) * dx / 3
            Next
            ReDim val2(hmax)
            For i = 0 To hmax
                val2(i) = val1(i)
            Next
            ' Convergence is judged by the absolute change between levels, not the relative
            ' change.
            ex = Math.Abs(eval(j) - eval(j - 1))
        Loop
        integral1_inf = eval(j)
        Exit Function
L0:
        integral1_inf = G_DATAERROR
    End Function
    ''' <summary>
    ''' Uses the same refinement on [minx, maxx], with real samples at both ends. Example: X^2 on
    ''' [0,2] gives dx=1 and samples 0, 1, 4, so eval(0) = 8/3. That is already exact, so the next
    ''' level differs only by rounding and the loop stops.
    ''' </summary>
    Public Function integral1_new(ByVal st As String, ByVal minx As Double, ByVal maxx As Double, ByVal err As Double) As Double
        On Error GoTo L0
        'Newton-Cottes(???????1.3.3.??:?8??????)
        Dim i As Integer, j As Integer, maxstep As Integer, val1(), eval() As Double, hmax As Integer
        Dim val2() As Double, dx As Double, x As Double, ex As Double, st_spec As String

        maxstep = 50 : ReDim eval(maxstep - 1) : j = 0 : hmax = 2 : ReDim val2(hmax)

        st = DelSpace(st) : st = UCase(st) : st = " " & set_expr(st)

        dx = (maxx - minx) / 2
        st_spec = change_string(st, " X ", " " & Format(minx, "") & " ")
        val2(0) = valexp(0, st_spec)
        st_spec = change_string(st, " X ", " " & Format(minx + dx, "") & " ")
        val2(1) = valexp(0, st_spec)
        st_spec = change_string(st, " X ", " " & Format(maxx, "") & " ")
        val2(2) = valexp(0, st_spec)
        eval(j) = (val2(0) + 4 * val2(1) + val2(2)) * dx / 3 : ex = 1
        Do While ex > err And j < maxstep
            j = j + 1 : hmax = 2 * hmax : dx = dx / 2 : ReDim val1(hmax)
            For i = 0 To hmax Step 2
                val1(i) = val2(i \ 2)
            Next
            For i = 1 To hmax - 1 Step 2
                x = minx + dx * i
                st_spec = change_string(st, " X ", " " & Format(x, "") & " ")
                val1(i) = valexp(0, st_spec)
            Next
            eval(j) = 0
            For i = 0 To hmax - 2 Step 2
                eval(j) = eval(j) + (val1(i) + 4 * val1(i + 1) + val1(i + 2)) * dx / 3
            Next
            ReDim val2(hmax)
            For i = 0 To hmax
                val2(i) = val1(i)
            Next
            ex = Math.Abs(eval(j) - eval(j - 1))
        Loop
        integral1_new = eval(j)
        Exit Function
L0:
        integral1_new = G_DATAERROR
    End Function
    ''' <summary>
    ''' Simpson's rule with a fixed step and no error estimate. X is bound through set_param rather
    ''' than by string replacement. An empty or reversed range returns 0.
    ''' </summary>
    Public Function integral1(ByVal st As String, ByVal minx As Double, ByVal maxx As Double) As Double
        Dim st_analy As String, maxstep As Integer, i As Integer
        Dim nparam As Integer, sparam(0) As String, aparam(0) As Double, st_spec As String, val As Double
        Dim eval() As Double, sum As Double, dx As Double

        nparam = 1 : sparam(0) = "X" : If minx >= maxx Then integral1 = 0 : Exit Function
        ' The step count is even, as Simpson pairs need, and at least 1000. [0,1] gives 100,
        ' raised to 1000 with dx=0.001; [0,30] gives 3000 with dx=0.01.
        st_analy = st : maxstep = 2 * Int(50 * (maxx - minx)) : If maxstep < 1000 Then maxstep = 1000
        ReDim eval(maxstep) : dx = (maxx - minx) / maxstep
        For i = 0 To maxstep
            aparam(0) = minx + dx * i : st_spec = set_param(st_analy, nparam, sparam, aparam)
            val = valexp(0, st_spec) : eval(i) = val
        Next
        sum = 0
        For i = 0 To maxstep - 2 Step 2
            ' A panel that touches any failed sample adds nothing, so bad points drop out instead
            ' of ending the integral.
            If eval(i) = G_DATAERROR Or eval(i + 1) = G_DATAERROR Or eval(i + 2) = G_DATAERROR Then
                val = 0
            Else
                val = (eval(i) + 4 * eval(i + 1) + eval(i + 2)) / 3
            End If
            sum = sum + dx * val
        Next
        integral1 = sum
    End Function
    ''' <summary>
    ''' Sums over X = minx, minx+1, ..., while X &lt;= maxx; a fractional start keeps its fraction,
    ''' so 1.5 to 3.7 evaluates 1.5, 2.5 and 3.5. Failed evaluations count as zero, and minx &gt;
    ''' maxx returns 0.
    ''' </summary>
    Public Function sumup1(ByVal st As String, ByVal minx As Double, ByVal maxx As Double) As Double
        Dim st_analy As String, st_spec As String, val As Double, x As Double
        Dim nparam As Integer, sparam(0) As String, aparam(0) As Double
        Dim sum As Double

        nparam = 1 : sparam(0) = "X"
        If minx > maxx Then sumup1 = 0 : Exit Function
        st_analy = st
        sum = 0
        For x = minx To maxx Step 1
            aparam(0) = x
            st_spec = set_param(st_analy, nparam, sparam, aparam)
            val = valexp(0, st_spec) : If val = G_DATAERROR Then val = 0
            sum = sum + val
        Next
        sumup1 = sum
    End Function

    ''' <summary>
    ''' Sets tmp = (xx+5.5) - (xx+0.5)·ln(xx+5.5), adds the fixed coefficients divided by xx+1
    ''' through xx+6 to a series, and returns exp(-tmp)·2.5066…·ser/xx through a logarithm. A
    ''' nonpositive xx takes the empty branch to L0 and returns G_DATAERROR, as does any runtime
    ''' error.
    ''' </summary>
    Public Function gamma2(ByVal xx As Double) As Double
        On Error GoTo L0
        Dim j As Integer
        Dim cof(5) As Double
        Dim x, tmp, ser As Double

        cof(0) = 76.18009172947146 : cof(1) = -86.50532032941678 : cof(2) = 24.01409824083091
        cof(3) = -1.231739572450155 : cof(4) = 0.001208650973866179 : cof(5) = -0.000005395239384953
        If xx <= 0 Then
        Else
            x = xx : tmp = xx : tmp = tmp + 5.5 : tmp = tmp - (xx + 0.5) * Math.Log(tmp)
            ser = 1.000000000190015
            For j = 0 To 5
                x = x + 1 : ser = ser + cof(j) / x
            Next
            gamma2 = Math.Exp(-tmp + Math.Log(2.5066282746310007 * ser / xx))
            Exit Function
        End If
L0:
        gamma2 = G_DATAERROR
    End Function
    ''' <summary>
    ''' Negative arguments take the empty branch to L0 and return G_DATAERROR, as any runtime error
    ''' does.
    ''' </summary>
    Public Function beta(ByVal x1 As Double, ByVal x2 As Double) As Double
        On Error GoTo L0
        If x1 < 0 Or x2 < 0 Then
        Else
            beta = gamma2(x1) * gamma2(x2) / gamma2(x1 + x2)
            Exit Function
        End If
L0:
        beta = G_DATAERROR
    End Function
    ''' <summary>
    ''' Fits a line param(i,0) + param(i,1)·x over each of the n-1 gaps between neighbouring points,
    ''' so param needs at least n-1 rows and 2 columns. Example: (0,1) and (2,5) give intercept 1
    ''' and slope 2. Returns 0 on success and 1, with g_message set, on failure.
    ''' </summary>
    Public Function spline1(ByVal n As Integer, ByVal xydata() As xydataset, ByRef param(,) As Double) As Integer
        On Error GoTo L0
        Dim i As Integer, n1 As Integer, x1 As Double, y1 As Double, x2 As Double, y2 As Double

        n1 = n - 1
        For i = 0 To n1 - 1
            x1 = xydata(i).x : y1 = xydata(i).y : x2 = xydata(i + 1).x : y2 = xydata(i + 1).y
            ' An equal x would divide by zero, so it is reported as failure; rows already written
            ' stay in param.
            If x2 = x1 Then GoTo L0
            param(i, 0) = (x2 * y1 - x1 * y2) / (x2 - x1) : param(i, 1) = (y2 - y1) / (x2 - x1)
        Next
        spline1 = 0
        Exit Function
L0:
        spline1 = 1
        g_message = "線形補間処理に問題があります。(spline1)"
    End Function
    ''' <summary>
    ''' Gives each of the n points its own quadratic, param(i,0) + param(i,1)·x + param(i,2)·x^2,
    ''' and joins each pair of neighbours at the midpoint between their points. The 3n unknowns and
    ''' matching equations go into mati. The slope end conditions use three points at each end, so
    ''' at least three points are needed.
    ''' </summary>
    Public Function spline2(ByVal n As Integer, ByVal xydata() As xydataset, ByRef param(,) As Double) As Integer
        On Error GoTo L0
        Dim i As Integer, j As Integer, n1 As Integer
        Dim x() As Double, b() As Double, a(,) As Double, cx As Double, mati(,) As Double, mat(,) As Double, imat(,) As Double, vecx() As Double, vecb() As Double

        n1 = n - 1 : ReDim x(3 * n1 + 2) : ReDim b(3 * n1 + 2) : ReDim mati(3 * n1 + 2, 3 * n1 + 2)
        For i = 0 To 3 * n1 + 2
            x(i) = 0 : b(i) = 0
        Next
        For i = 0 To 3 * n1 + 2
            For j = 0 To 3 * n1 + 2
                mati(i, j) = 0
            Next
        Next
        ' Rows 0 to n1: each quadratic passes through its own data point.
        For i = 0 To n1
            b(i) = xydata(i).y
        Next
        For i = 0 To n1
            mati(i, 3 * i) = 1 : mati(i, 3 * i + 1) = xydata(i).x : mati(i, 3 * i + 2) = xydata(i).x ^ 2
        Next
        ' Rows n1+1 to 2n1: quadratics i and i+1 agree in value at m = (x_i + x_{i+1})/2, using m
        ' and m^2 with opposite signs on the two sides.
        For i = 0 To n1 - 1
            mati(n1 + i + 1, 3 * i) = 1 : mati(n1 + i + 1, 3 * i + 1) = (xydata(i + 1).x + xydata(i).x) / 2
            mati(n1 + i + 1, 3 * i + 2) = (xydata(i + 1).x + xydata(i).x) ^ 2 / 4 : mati(n1 + i + 1, 3 * i + 3) = -1
            mati(n1 + i + 1, 3 * i + 4) = -(xydata(i + 1).x + xydata(i).x) / 2 : mati(n1 + i + 1, 3 * i + 5) = -(xydata(i + 1).x + xydata(i).x) ^ 2 / 4
        Next
        ' Rows 2n1+1 to 3n1: equal slopes b + 2cm at the midpoint, where 2m = x_i + x_{i+1}.
        For i = 0 To n1 - 1
            mati(2 * n1 + i + 1, 3 * i) = 0 : mati(2 * n1 + i + 1, 3 * i + 1) = 1 : mati(2 * n1 + i + 1, 3 * i + 2) = xydata(i + 1).x + xydata(i).x
            mati(2 * n1 + i + 1, 3 * i + 3) = 0 : mati(2 * n1 + i + 1, 3 * i + 4) = -1 : mati(2 * n1 + i + 1, 3 * i + 5) = -(xydata(i + 1).x + xydata(i).x)
        Next

        ' Start condition: fit a parabola exactly through the first three points by inverting its
        ' 3x3 system; quadratic 0 must share that parabola's slope at x_0.
        ReDim mat(2, 2) : ReDim imat(2, 2) : ReDim vecx(2) : ReDim vecb(2)
        For i = 0 To 2
            mat(i, 0) = 1 : mat(i, 1) = xydata(i).x : mat(i, 2) = xydata(i).x ^ 2
            vecb(i) = xydata(i).y
        Next
        cx = mat_inv(mat, 3, imat)
        For i = 0 To 2
            vecx(i) = 0
            For j = 0 To 2
                vecx(i) = vecx(i) + imat(i, j) * vecb(j)
            Next
        Next
        b(3 * n1 + 1) = vecx(1) + 2 * vecx(2) * xydata(0).x : mati(3 * n1 + 1, 0) = 0 : mati(3 * n1 + 1, 1) = 1 : mati(3 * n1 + 1, 2) = 2 * xydata(0).x
        ' The same fit for the last three points, taken in reverse, sets the slope target at x_n1.
        For i = 0 To 2
            mat(i, 0) = 1 : mat(i, 1) = xydata(n1 - i).x : mat(i, 2) = xydata(n1 - i).x ^ 2 : vecb(i) = xydata(n1 - i).y
        Next
        cx = mat_inv(mat, 3, imat)
        For i = 0 To 2
            vecx(i) = 0
            For j = 0 To 2
                vecx(i) = vecx(i) + imat(i, j) * vecb(j)
            Next
        Next
        b(3 * n1 + 2) = vecx(1) + 2 * vecx(2) * xydata(n1).x
        mati(3 * n1 + 2, 3 * n1) = 0 : mati(3 * n1 + 2, 3 * n1 + 1) = 1 : mati(3 * n1 + 2, 3 * n1 + 2) = 2 * xydata(n1).x
        ' (n1+1) + n1 + n1 + 2 = 3n1+3 rows, equal to the number of unknowns; n=4 gives a 12x12
        ' system.
        ReDim a(3 * n1 + 2, 3 * n1 + 2)
        cx = mat_inv(mati, 3 * n1 + 3, a)
        ' A zero return from mat_inv for the full system is treated as failure.
        If cx = 0 Then
            g_message = "逆行列の設定に問題があります。(spline2)"
            spline2 = 1
            Exit Function
        End If
        For i = 0 To 3 * n1 + 2
            x(i) = 0
            For j = 0 To 3 * n1 + 2
                x(i) = x(i) + a(i, j) * b(j)
            Next
        Next
        ' Point i's three coefficients sit at x(3i) to x(3i+2).
        For i = 0 To n1
            For j = 0 To 2
                param(i, j) = x(3 * i + j)
            Next
        Next
        spline2 = 0
        Exit Function
L0:
        spline2 = 1
        g_message = "2次スプライン補間処理に問題があります。(spline2)"
    End Function
    ''' <summary>
    ''' Builds one cubic per interval, param(i,0..3) for a + bx + cx^2 + dx^3, from a square system
    ''' with 4(n-1) unknowns. The equations make each cubic pass through its interval's end points
    ''' and make neighbouring cubics agree in first and second derivative at interior points. Both
    ''' outer ends get zero curvature. For n=3 the system is 8x8: rows 0-3 interpolate, rows 4 and 5
    ''' match slope and curvature at x_1, and rows 6-7 are the end conditions.
    ''' </summary>
    Public Function spline3(ByVal n As Integer, ByVal xydata() As xydataset, ByRef param(,) As Double) As Integer
        On Error GoTo L0
        Dim i As Integer, j As Integer, n1 As Integer, x() As Double, b() As Double, a(,) As Double, cx As Double, mati(,) As Double

        n1 = n - 1 : ReDim x(4 * n1 - 1) : ReDim b(4 * n1 - 1) : ReDim mati(4 * n1 - 1, 4 * n1 - 1)
        For i = 0 To 4 * n1 - 1
            x(i) = 0 : b(i) = 0
        Next
        For i = 0 To 4 * n1 - 1
            For j = 0 To 4 * n1 - 1
                mati(i, j) = 0
            Next
        Next
        ' Interior y values appear twice in b because both adjacent cubics must pass through them.
        b(0) = xydata(0).y
        For i = 1 To n1 - 1
            b(2 * i - 1) = xydata(i).y : b(2 * i) = xydata(i).y
        Next
        b(2 * n1 - 1) = xydata(n1).y
        For i = 0 To n1 - 1
            mati(2 * i, 4 * i) = 1 : mati(2 * i, 4 * i + 1) = xydata(i).x : mati(2 * i, 4 * i + 2) = xydata(i).x ^ 2
            mati(2 * i, 4 * i + 3) = xydata(i).x ^ 3 : mati(2 * i + 1, 4 * i) = 1 : mati(2 * i + 1, 4 * i + 1) = xydata(i + 1).x
            mati(2 * i + 1, 4 * i + 2) = xydata(i + 1).x ^ 2 : mati(2 * i + 1, 4 * i + 3) = xydata(i + 1).x ^ 3
        Next
        ' Rows 2n1 to 3n1-2: the slopes b + 2cx + 3dx^2 of neighbouring cubics agree at each
        ' interior point.
        For i = 0 To n1 - 2
            mati(2 * n1 + i, 4 * i) = 0 : mati(2 * n1 + i, 4 * i + 1) = 1 : mati(2 * n1 + i, 4 * i + 2) = 2 * xydata(i + 1).x
            mati(2 * n1 + i, 4 * i + 3) = 3 * xydata(i + 1).x ^ 2 : mati(2 * n1 + i, 4 * i + 4) = 0 : mati(2 * n1 + i, 4 * i + 5) = -1
            mati(2 * n1 + i, 4 * i + 6) = -2 * xydata(i + 1).x : mati(2 * n1 + i, 4 * i + 7) = -3 * xydata(i + 1).x ^ 2
        Next
        ' Rows 3n1-1 to 4n1-3: the second derivatives 2c + 6dx agree at each interior point.
        For i = 0 To n1 - 2
            mati(3 * n1 + i - 1, 4 * i) = 0 : mati(3 * n1 + i - 1, 4 * i + 1) = 0 : mati(3 * n1 + i - 1, 4 * i + 2) = 2
            mati(3 * n1 + i - 1, 4 * i + 3) = 6 * xydata(i + 1).x : mati(3 * n1 + i - 1, 4 * i + 4) = 0 : mati(3 * n1 + i - 1, 4 * i + 5) = 0
            mati(3 * n1 + i - 1, 4 * i + 6) = -2 : mati(3 * n1 + i - 1, 4 * i + 7) = -6 * xydata(i + 1).x
        Next
        ' The last two rows keep a zero right-hand side, so the second derivative vanishes at x_0
        ' and at x_n1.
        mati(4 * n1 - 2, 0) = 0 : mati(4 * n1 - 2, 1) = 0 : mati(4 * n1 - 2, 2) = 2 : mati(4 * n1 - 2, 3) = 6 * xydata(0).x
        mati(4 * n1 - 1, 4 * n1 - 4) = 0 : mati(4 * n1 - 1, 4 * n1 - 3) = 0 : mati(4 * n1 - 1, 4 * n1 - 2) = 2 : mati(4 * n1 - 1, 4 * n1 - 1) = 6 * xydata(n1).x

        ReDim a(4 * n1 - 1, 4 * n1 - 1)
        cx = mat_inv(mati, 4 * n1, a)
        If cx = 0 Then
            g_message = "逆行列の設定に問題があります。(spline3)"
            spline3 = 1
            Exit Function
        End If
        For i = 0 To 4 * n1 - 1
            x(i) = 0
            For j = 0 To 4 * n1 - 1
                x(i) = x(i) + a(i, j) * b(j)
            Next
        Next
        For i = 0 To n1 - 1
            For j = 0 To 3
                param(i, j) = x(4 * i + j)
            Next
        Next
        spline3 = 0
        Exit Function
L0:
        spline3 = 1
        g_message = "3次スプライン補間処理に問題があります。(spline3)"
    End Function
    ''' <summary>
    ''' Power iteration on a col x col matrix: multiply the vector by the matrix, divide by its
    ''' largest-magnitude component, and repeat until no component moves by more than 1e-6. The
    ''' divisor is returned in ival and the unit-length vector in ivec, which the caller sizes to
    ''' col. On success the function returns True, nonzero as an Integer; it returns 0 on error or
    ''' when the pass limit is reached. Example: diag(2,1) from (0.5,0.5) goes to (1,0.5), then
    ''' (1,0.25), and settles at (1,0) with ival 2.
    ''' </summary>
    Public Function igen_vector1(ByRef matrix(,) As Double, ByVal col As Integer, ByRef ival As Double, ByRef ivec() As Double) As Integer
        On Error GoTo L3
        Dim i As Integer, cans As Boolean, iam As Integer, totsum As Double
        Dim ck As Double, ckv() As Double, v() As Double, vnew() As Double, iii As Integer, j As Integer, vsum As Double, vmax As Double, epsiron As Double
        ReDim ckv(col - 1) : ReDim v(col - 1) : ReDim vnew(col - 1) : epsiron = 0.000001
        Randomize(0)
        For i = 0 To col - 1
            ' Starting components lie in [0.1, 0.9), so the start vector is nonzero with all
            ' entries positive.
            v(i) = 0.1 + 0.8 * Rnd()
        Next
        iii = 0
L1:
        j = 0
        For i = 0 To col - 1
            vnew(i) = v(i) : vsum = 0
            For iam = 0 To col - 1
                vsum = vsum + matrix(i, iam) * v(iam)
            Next
            ckv(i) = vsum
        Next
        ' j marks the component of largest magnitude. Dividing by its signed value makes that
        ' entry exactly 1, so successive vectors can be compared even when the eigenvalue is
        ' negative.
        vmax = Math.Abs(ckv(0)) : j = 0
        For i = 1 To col - 1
            If vmax < Math.Abs(ckv(i)) Or vmax = ckv(i) Then vmax = Math.Abs(ckv(i)) : j = i
        Next
        ck = ckv(j)
        For i = 0 To col - 1
            v(i) = ckv(i) / ckv(j)
            ' cans starts False and is reset before each retry, so it becomes True only if some
            ' component moved.
            If Math.Abs(vnew(i) - v(i)) > epsiron Then cans = True
        Next
        If cans = True Then
            ' Allows up to 100000 more passes; returning to L1 repeats the multiply-and-normalise
            ' step.
            If iii < 100000 Then iii = iii + 1 : cans = False : GoTo L1
            igen_vector1 = 0 : Exit Function
        End If
        ' Once v has settled, v(j) = 1 and ck is the j-th entry of the product with v, so ck
        ' estimates the eigenvalue.
        ival = ck : totsum = 0 : For i = 0 To col - 1 : totsum = totsum + v(i) ^ 2 : Next
        For i = 0 To col - 1 : ivec(i) = v(i) / Math.Sqrt(totsum) : Next
        igen_vector1 = True
        Exit Function
L3:
        g_message = "固有値の計算に問題があります。(igen_vector1)"
        igen_vector1 = 0
    End Function
End Module
