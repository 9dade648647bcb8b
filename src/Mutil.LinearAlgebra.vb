Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Mutil
    ''' <summary>
    ''' Inverse of the n*n matrix a (rows and columns 0 to n-1) by Gauss-Jordan elimination with
    ''' scaled partial pivoting. a is left unchanged and ainv receives the inverse. Like
    ''' igen_vector1, success is returned as True (-1 in an Integer) and failure (a singular
    ''' matrix) as 0.
    ''' </summary>
    Public Function mat_inv(ByRef a(,) As Double, ByVal n As Integer, ByRef ainv(,) As Double) As Integer
        On Error GoTo L1
        Dim i As Integer, j As Integer, k As Integer, p As Integer
        Dim w(,) As Double, s() As Double, ix() As Integer, t As Double, best As Double, piv As Double

        If n <= 0 Then GoTo L1
        ReDim w(n - 1, n - 1) : ReDim s(n - 1) : ReDim ix(n - 1)
        For i = 0 To n - 1
            s(i) = 0
            For j = 0 To n - 1
                w(i, j) = a(i, j)
                If Math.Abs(w(i, j)) > s(i) Then s(i) = Math.Abs(w(i, j))
            Next j
            ' A zero row makes the matrix singular.
            If s(i) = 0 Then GoTo L1
        Next i
        If ainv Is Nothing OrElse ainv.GetUpperBound(0) < n - 1 OrElse ainv.GetUpperBound(1) < n - 1 Then
            ReDim ainv(n - 1, n - 1)
        End If
        For i = 0 To n - 1
            For j = 0 To n - 1
                If i = j Then ainv(i, j) = 1.0# Else ainv(i, j) = 0.0#
            Next j
        Next i

        For k = 0 To n - 1
            ' The pivot row is the one whose entry is largest relative to the size of its row.
            p = -1 : best = 0
            For i = k To n - 1
                t = Math.Abs(w(i, k)) / s(i)
                If t > best Then best = t : p = i
            Next i
            If p < 0 Or best < G_ERROR Then GoTo L1
            If p <> k Then
                For j = 0 To n - 1
                    t = w(k, j) : w(k, j) = w(p, j) : w(p, j) = t
                    t = ainv(k, j) : ainv(k, j) = ainv(p, j) : ainv(p, j) = t
                Next j
                t = s(k) : s(k) = s(p) : s(p) = t
            End If
            piv = w(k, k)
            For j = 0 To n - 1
                w(k, j) = w(k, j) / piv
                ainv(k, j) = ainv(k, j) / piv
            Next j
            For i = 0 To n - 1
                If i <> k Then
                    t = w(i, k)
                    If t <> 0 Then
                        For j = 0 To n - 1
                            w(i, j) = w(i, j) - t * w(k, j)
                            ainv(i, j) = ainv(i, j) - t * ainv(k, j)
                        Next j
                    End If
                End If
            Next i
        Next k
        mat_inv = True
        Exit Function
L1:
        g_message = "逆行列の計算に問題があります。(mat_inv)"
        mat_inv = 0
    End Function

    ''' <summary>
    ''' Complex version of mat_inv: the same elimination on a complex matrix. Returns True (-1) on
    ''' success and 0 when the matrix is singular.
    ''' </summary>
    Public Function mat_inv(ByRef a(,) As complex, ByVal n As Integer, ByRef ainv(,) As complex) As Integer
        On Error GoTo L1
        Dim i As Integer, j As Integer, k As Integer, p As Integer
        Dim w(,) As complex, s() As Double, t As complex, best As Double, r As Double, piv As complex

        If n <= 0 Then GoTo L1
        ReDim w(n - 1, n - 1) : ReDim s(n - 1)
        For i = 0 To n - 1
            s(i) = 0
            For j = 0 To n - 1
                w(i, j) = a(i, j)
                r = cnorm(w(i, j))
                If r > s(i) Then s(i) = r
            Next j
            If s(i) = 0 Then GoTo L1
        Next i
        If ainv Is Nothing OrElse ainv.GetUpperBound(0) < n - 1 OrElse ainv.GetUpperBound(1) < n - 1 Then
            ReDim ainv(n - 1, n - 1)
        End If
        For i = 0 To n - 1
            For j = 0 To n - 1
                If i = j Then ainv(i, j).x = 1.0# Else ainv(i, j).x = 0.0#
                ainv(i, j).y = 0.0#
            Next j
        Next i

        For k = 0 To n - 1
            p = -1 : best = 0
            For i = k To n - 1
                r = cnorm(w(i, k)) / s(i)
                If r > best Then best = r : p = i
            Next i
            If p < 0 Or best < G_ERROR Then GoTo L1
            If p <> k Then
                For j = 0 To n - 1
                    t = w(k, j) : w(k, j) = w(p, j) : w(p, j) = t
                    t = ainv(k, j) : ainv(k, j) = ainv(p, j) : ainv(p, j) = t
                Next j
                r = s(k) : s(k) = s(p) : s(p) = r
            End If
            piv = w(k, k)
            For j = 0 To n - 1
                w(k, j) = cdiv(w(k, j), piv)
                ainv(k, j) = cdiv(ainv(k, j), piv)
            Next j
            For i = 0 To n - 1
                If i <> k Then
                    t = w(i, k)
                    If t.x <> 0 Or t.y <> 0 Then
                        For j = 0 To n - 1
                            w(i, j) = cminus(w(i, j), cmul(t, w(k, j)))
                            ainv(i, j) = cminus(ainv(i, j), cmul(t, ainv(k, j)))
                        Next j
                    End If
                End If
            Next i
        Next k
        mat_inv = True
        Exit Function
L1:
        g_message = "複素逆行列の計算に問題があります。(mat_inv)"
        mat_inv = 0
    End Function

    ''' <summary>
    ''' Determinant of the n*n matrix a (0 to n-1), by elimination with partial pivoting. a is left
    ''' unchanged; a singular matrix gives 0.
    ''' </summary>
    Public Function mat_det(ByRef a(,) As Double, ByVal n As Integer) As Double
        Dim i As Integer, j As Integer, k As Integer, p As Integer
        Dim w(,) As Double, t As Double, det As Double

        If n <= 0 Then Return 0
        ReDim w(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                w(i, j) = a(i, j)
            Next j
        Next i
        det = 1.0#
        For k = 0 To n - 1
            p = k
            For i = k + 1 To n - 1
                If Math.Abs(w(i, k)) > Math.Abs(w(p, k)) Then p = i
            Next i
            If w(p, k) = 0 Then Return 0
            If p <> k Then
                For j = k To n - 1
                    t = w(k, j) : w(k, j) = w(p, j) : w(p, j) = t
                Next j
                det = -det
            End If
            det = det * w(k, k)
            For i = k + 1 To n - 1
                t = w(i, k) / w(k, k)
                If t <> 0 Then
                    For j = k + 1 To n - 1
                        w(i, j) = w(i, j) - t * w(k, j)
                    Next j
                End If
            Next i
        Next k
        Return det
    End Function

    ''' <summary>
    ''' Determinant of the complex n*n matrix a, as for the real mat_det.
    ''' </summary>
    Public Function mat_det(ByRef a(,) As complex, ByVal n As Integer) As complex
        Dim i As Integer, j As Integer, k As Integer, p As Integer
        Dim w(,) As complex, t As complex, det As complex

        det.x = 0 : det.y = 0
        If n <= 0 Then Return det
        ReDim w(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                w(i, j) = a(i, j)
            Next j
        Next i
        det.x = 1.0#
        For k = 0 To n - 1
            p = k
            For i = k + 1 To n - 1
                If cnorm(w(i, k)) > cnorm(w(p, k)) Then p = i
            Next i
            If cnorm(w(p, k)) = 0 Then
                det.x = 0 : det.y = 0
                Return det
            End If
            If p <> k Then
                For j = k To n - 1
                    t = w(k, j) : w(k, j) = w(p, j) : w(p, j) = t
                Next j
                det.x = -det.x : det.y = -det.y
            End If
            det = cmul(det, w(k, k))
            For i = k + 1 To n - 1
                t = cdiv(w(i, k), w(k, k))
                If t.x <> 0 Or t.y <> 0 Then
                    For j = k + 1 To n - 1
                        w(i, j) = cminus(w(i, j), cmul(t, w(k, j)))
                    Next j
                End If
            Next i
        Next k
        Return det
    End Function

    ''' <summary>
    ''' Cholesky factor of the symmetric positive definite n*n matrix a: the lower triangular l
    ''' with a = l * transpose(l). Returns True (-1) on success and 0 when a is not positive
    ''' definite.
    ''' </summary>
    Public Function mat_tri(ByRef a(,) As Double, ByVal n As Integer, ByRef l(,) As Double) As Integer
        On Error GoTo L1
        Dim i As Integer, j As Integer, k As Integer, s As Double

        If n <= 0 Then GoTo L1
        If l Is Nothing OrElse l.GetUpperBound(0) < n - 1 OrElse l.GetUpperBound(1) < n - 1 Then
            ReDim l(n - 1, n - 1)
        End If
        For i = 0 To n - 1
            For j = 0 To n - 1
                l(i, j) = 0
            Next j
        Next i
        For j = 0 To n - 1
            s = a(j, j)
            For k = 0 To j - 1
                s = s - l(j, k) * l(j, k)
            Next k
            If s <= 0 Then GoTo L1
            l(j, j) = Math.Sqrt(s)
            For i = j + 1 To n - 1
                s = a(i, j)
                For k = 0 To j - 1
                    s = s - l(i, k) * l(j, k)
                Next k
                l(i, j) = s / l(j, j)
            Next i
        Next j
        mat_tri = True
        Exit Function
L1:
        g_message = "三角行列の計算に問題があります。(mat_tri)"
        mat_tri = 0
    End Function

    ''' <summary>
    ''' Solves the linear system a * x = b of order n (0 to n-1) by Gaussian elimination with
    ''' partial pivoting. a and b are left unchanged. Returns True (-1) on success and 0 when the
    ''' system is singular.
    ''' </summary>
    Public Function mat_linear(ByRef a(,) As Double, ByRef b() As Double, ByVal n As Integer, ByRef x() As Double) As Integer
        On Error GoTo L1
        Dim i As Integer, j As Integer, k As Integer, p As Integer
        Dim w(,) As Double, v() As Double, t As Double, s As Double

        If n <= 0 Then GoTo L1
        ReDim w(n - 1, n - 1) : ReDim v(n - 1)
        s = 0
        For i = 0 To n - 1
            v(i) = b(i)
            For j = 0 To n - 1
                w(i, j) = a(i, j)
                If Math.Abs(w(i, j)) > s Then s = Math.Abs(w(i, j))
            Next j
        Next i
        If s = 0 Then GoTo L1
        For k = 0 To n - 1
            p = k
            For i = k + 1 To n - 1
                If Math.Abs(w(i, k)) > Math.Abs(w(p, k)) Then p = i
            Next i
            If Math.Abs(w(p, k)) <= s * 0.000000000000001 Then GoTo L1
            If p <> k Then
                For j = k To n - 1
                    t = w(k, j) : w(k, j) = w(p, j) : w(p, j) = t
                Next j
                t = v(k) : v(k) = v(p) : v(p) = t
            End If
            For i = k + 1 To n - 1
                t = w(i, k) / w(k, k)
                If t <> 0 Then
                    For j = k + 1 To n - 1
                        w(i, j) = w(i, j) - t * w(k, j)
                    Next j
                    v(i) = v(i) - t * v(k)
                End If
            Next i
        Next k
        If x Is Nothing OrElse x.GetUpperBound(0) < n - 1 Then ReDim x(n - 1)
        For i = n - 1 To 0 Step -1
            t = v(i)
            For j = i + 1 To n - 1
                t = t - w(i, j) * x(j)
            Next j
            x(i) = t / w(i, i)
        Next i
        mat_linear = True
        Exit Function
L1:
        g_message = "連立方程式の計算に問題があります。(mat_linear)"
        mat_linear = 0
    End Function

    ''' <summary>
    ''' All eigenvalues and eigenvectors of the symmetric n*n matrix a, by the cyclic Jacobi
    ''' method. eval receives the eigenvalues in decreasing order and column j of evec, evec(i, j),
    ''' the unit eigenvector of eval(j), signed so that its components sum to zero or more. a is
    ''' left unchanged. Returns True (-1) on success and 0 on failure.
    ''' </summary>
    Public Function igen_vector2(ByRef a(,) As Double, ByVal n As Integer, ByRef eval() As Double, ByRef evec(,) As Double) As Integer
        On Error GoTo L1
        Dim i As Integer, j As Integer, k As Integer, sweep As Integer
        Dim w(,) As Double, v(,) As Double, off As Double, tot As Double
        Dim theta As Double, t As Double, c As Double, s As Double, tau As Double, h As Double
        Dim g1 As Double, g2 As Double

        If n <= 0 Then GoTo L1
        ReDim w(n - 1, n - 1) : ReDim v(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                ' The symmetric part is used, so a slightly unsymmetric input is averaged.
                w(i, j) = (a(i, j) + a(j, i)) / 2
                If i = j Then v(i, j) = 1.0# Else v(i, j) = 0.0#
            Next j
        Next i

        For sweep = 1 To 100
            off = 0 : tot = 0
            For i = 0 To n - 1
                For j = 0 To n - 1
                    tot = tot + w(i, j) * w(i, j)
                    If i <> j Then off = off + w(i, j) * w(i, j)
                Next j
            Next i
            If off <= tot * 1.0E-30 Or off = 0 Then Exit For
            For i = 0 To n - 2
                For j = i + 1 To n - 1
                    If w(i, j) <> 0 Then
                        theta = (w(j, j) - w(i, i)) / (2 * w(i, j))
                        t = Math.Sign(theta) / (Math.Abs(theta) + Math.Sqrt(theta * theta + 1))
                        If theta = 0 Then t = 1
                        c = 1 / Math.Sqrt(t * t + 1)
                        s = t * c
                        tau = s / (1 + c)
                        h = t * w(i, j)
                        w(i, i) = w(i, i) - h
                        w(j, j) = w(j, j) + h
                        w(i, j) = 0 : w(j, i) = 0
                        For k = 0 To n - 1
                            If k <> i And k <> j Then
                                g1 = w(k, i) : g2 = w(k, j)
                                w(k, i) = g1 - s * (g2 + tau * g1)
                                w(k, j) = g2 + s * (g1 - tau * g2)
                                w(i, k) = w(k, i) : w(j, k) = w(k, j)
                            End If
                            g1 = v(k, i) : g2 = v(k, j)
                            v(k, i) = g1 - s * (g2 + tau * g1)
                            v(k, j) = g2 + s * (g1 - tau * g2)
                        Next k
                    End If
                Next j
            Next i
        Next sweep
        If sweep > 100 Then GoTo L1

        If eval Is Nothing OrElse eval.GetUpperBound(0) < n - 1 Then ReDim eval(n - 1)
        If evec Is Nothing OrElse evec.GetUpperBound(0) < n - 1 OrElse evec.GetUpperBound(1) < n - 1 Then
            ReDim evec(n - 1, n - 1)
        End If
        Dim used() As Boolean
        ReDim used(n - 1)
        For j = 0 To n - 1
            ' Selection of the largest remaining eigenvalue gives the decreasing order.
            k = -1
            For i = 0 To n - 1
                If Not used(i) Then
                    If k < 0 OrElse w(i, i) > w(k, k) Then k = i
                End If
            Next i
            used(k) = True
            eval(j) = w(k, k)
            s = 0
            For i = 0 To n - 1
                s = s + v(i, k)
            Next i
            For i = 0 To n - 1
                If s < 0 Then evec(i, j) = -v(i, k) Else evec(i, j) = v(i, k)
            Next i
        Next j
        igen_vector2 = True
        Exit Function
L1:
        g_message = "固有値の計算に問題があります。(igen_vector2)"
        igen_vector2 = 0
    End Function

    ''' <summary>
    ''' Hermitian version of igen_vector2. The n*n Hermitian matrix A + iB is handled through the
    ''' real symmetric 2n*2n matrix [[A, -B], [B, A]], whose eigenvalues are those of A + iB, each
    ''' twice; a real eigenvector (u; v) gives the complex eigenvector u + iv. eval receives the
    ''' real eigenvalues (imaginary part 0) in decreasing order and column j of evec the unit
    ''' eigenvector of eval(j). Returns True (-1) on success and 0 on failure.
    ''' </summary>
    Public Function igen_vector2(ByRef a(,) As complex, ByVal n As Integer, ByRef eval() As complex, ByRef evec(,) As complex) As Integer
        On Error GoTo L1
        Dim i As Integer, j As Integer, k As Integer, m As Integer, nacc As Integer
        Dim r(,) As Double, rval() As Double, rvec(,) As Double
        Dim z() As complex, d As complex, nrm As Double

        If n <= 0 Then GoTo L1
        ReDim r(2 * n - 1, 2 * n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                r(i, j) = a(i, j).x
                r(i + n, j + n) = a(i, j).x
                r(i, j + n) = -a(i, j).y
                r(i + n, j) = a(i, j).y
            Next j
        Next i
        ReDim rval(2 * n - 1) : ReDim rvec(2 * n - 1, 2 * n - 1)
        If igen_vector2(r, 2 * n, rval, rvec) = 0 Then GoTo L1

        If eval Is Nothing OrElse eval.GetUpperBound(0) < n - 1 Then ReDim eval(n - 1)
        If evec Is Nothing OrElse evec.GetUpperBound(0) < n - 1 OrElse evec.GetUpperBound(1) < n - 1 Then
            ReDim evec(n - 1, n - 1)
        End If
        ReDim z(n - 1)
        nacc = 0
        For m = 0 To 2 * n - 1
            If nacc >= n Then Exit For
            For i = 0 To n - 1
                z(i).x = rvec(i, m) : z(i).y = rvec(i + n, m)
            Next i
            ' Each eigenvalue comes twice, as z and as i*z, so a vector is kept only when it still
            ' has length after the ones already kept are projected out.
            For k = 0 To nacc - 1
                d.x = 0 : d.y = 0
                For i = 0 To n - 1
                    ' d = sum conj(evec(i,k)) * z(i)
                    d.x = d.x + evec(i, k).x * z(i).x + evec(i, k).y * z(i).y
                    d.y = d.y + evec(i, k).x * z(i).y - evec(i, k).y * z(i).x
                Next i
                For i = 0 To n - 1
                    z(i) = cminus(z(i), cmul(d, evec(i, k)))
                Next i
            Next k
            nrm = 0
            For i = 0 To n - 1
                nrm = nrm + z(i).x * z(i).x + z(i).y * z(i).y
            Next i
            If nrm > 0.25 Then
                nrm = Math.Sqrt(nrm)
                For i = 0 To n - 1
                    evec(i, nacc).x = z(i).x / nrm
                    evec(i, nacc).y = z(i).y / nrm
                Next i
                eval(nacc).x = rval(m) : eval(nacc).y = 0
                nacc = nacc + 1
            End If
        Next m
        If nacc < n Then GoTo L1
        igen_vector2 = True
        Exit Function
L1:
        g_message = "固有値の計算に問題があります。(igen_vector2)"
        igen_vector2 = 0
    End Function

    Private Function cnorm(ByVal z As complex) As Double
        Return Math.Sqrt(z.x * z.x + z.y * z.y)
    End Function

    ''' <summary>
    ''' One-sided probability P(T &lt;= w) of the Wilcoxon signed-rank statistic, where w is the
    ''' smaller of the two rank sums of n non-zero differences. Up to n = 25 the exact null
    ''' distribution (each of the 2^n sign patterns equally likely) is counted, with a sum
    ''' from tied ranks taken down to the integer below it. Above 25 the normal approximation
    ''' with mean n(n+1)/4 and variance n(n+1)(2n+1)/24 is used; when gs_Tie is set the variance
    ''' is reduced by dtie/48, dtie being the sum of t^3 - t over tie groups as stat_rank returns
    ''' it, and when gs_Yates is 1 a continuity correction of 0.5 is applied, as in pwil_dist.
    ''' Returns G_DATAERROR with g_message set when n is below 1.
    ''' </summary>
    Public Function pswil_dist(ByVal n As Integer, ByVal w As Double, ByVal dtie As Double) As Double
        On Error GoTo err_
        Dim i As Integer, s As Integer, smax As Integer, wi As Integer
        Dim f() As Double, p As Double, mean As Double, v As Double, z As Double

        If n < 1 Then GoTo err_
        If n <= 25 Then
            smax = n * (n + 1) / 2
            wi = Int(w)
            If wi < 0 Then Return 0.0#
            If wi >= smax Then Return 1.0#
            ' f(s) is the probability that the positive ranks among 1..i sum to s.
            ReDim f(smax)
            f(0) = 1.0#
            For i = 1 To n
                For s = i * (i + 1) / 2 To i Step -1
                    f(s) = (f(s) + f(s - i)) / 2
                Next s
                For s = i - 1 To 0 Step -1
                    f(s) = f(s) / 2
                Next s
            Next i
            p = 0
            For s = 0 To wi
                p = p + f(s)
            Next s
            If p > 1 Then p = 1
            Return p
        End If

        mean = CDbl(n) * (n + 1) / 4
        v = CDbl(n) * (n + 1) * (2 * n + 1) / 24
        If gs_Tie <> 0 Then v = v - dtie / 48
        If v <= 0 Then GoTo err_
        If gs_Yates = 1 Then
            z = (mean - w - 0.5) / Math.Sqrt(v)
        Else
            z = (mean - w) / Math.Sqrt(v)
        End If
        Return pnorm_dist(z)
err_:
        g_message = "確率の計算に問題があります。(pswil_dist)"
        Return G_DATAERROR
    End Function

    ''' <summary>
    ''' Smirnov-Grubbs test of one extreme value. t is (mean - min)/s or (max - mean)/s with the
    ''' n-1 standard deviation s of all n values. crit(0) and crit(1) receive the critical values
    ''' T(0.05) and T(0.01), from the t-distribution relation
    ''' T = (n-1)/sqrt(n) * sqrt(t^2/(n-2+t^2)), t being the upper alpha/n point with n-2
    ''' degrees of freedom. Returns 0 (n.s.), 1 (p &lt; 0.05) or 2 (p &lt; 0.01). With n below 3
    ''' there is no test; crit is set to G_DATAERROR and 0 is returned.
    ''' </summary>
    Public Function pgs_dist(ByVal t As Double, ByVal n As Integer, ByRef crit() As Double) As Integer
        Dim k As Integer, alpha As Double, tq As Double, df As Integer

        If crit Is Nothing OrElse crit.GetUpperBound(0) < 1 Then ReDim crit(1)
        If n < 3 Then
            crit(0) = G_DATAERROR : crit(1) = G_DATAERROR
            g_message = "データ数が少なすぎます。(pgs_dist)"
            Return 0
        End If
        df = n - 2
        For k = 0 To 1
            If k = 0 Then alpha = 0.05 Else alpha = 0.01
            tq = t_upper_quantile(df, alpha / n)
            crit(k) = (n - 1) / Math.Sqrt(n) * Math.Sqrt(tq * tq / (df + tq * tq))
        Next k
        If t >= crit(1) Then Return 2
        If t >= crit(0) Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Judgement of a studentized range q for k means with df degrees of freedom (Tukey):
    ''' returns 0 (n.s.), 1 (p &lt; 0.05) or 2 (p &lt; 0.01). The upper probability P(Q &gt; q) is
    ''' computed by numeric integration of the range of k standard normals over the distribution
    ''' of s/sigma with df degrees of freedom.
    ''' </summary>
    Public Function pqa_dist(ByVal q As Double, ByVal df As Integer, ByVal k As Integer) As Integer
        Dim p As Double
        p = ptukey_upper(q, k, df)
        If p < 0.01 Then Return 2
        If p < 0.05 Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' P(Q &gt; q) for the studentized range of k means with df degrees of freedom.
    ''' </summary>
    Private Function ptukey_upper(ByVal q As Double, ByVal k As Integer, ByVal df As Integer) As Double
        Dim lo As Double, hi As Double, mid As Double, sd As Double, c As Double, sum As Double

        If q <= 0 Or k < 2 Then Return 1.0#
        If df < 1 Then Return G_DATAERROR
        If df > 5000 Then Return 1 - prange(q, k)
        ' The density of s = sqrt(chi2(df)/df) is c * s^(df-1) * exp(-df*s^2/2) with
        ' log c = (df/2)log(df) - lgamma(df/2) - (df/2-1)log 2.
        c = (df / 2.0#) * Math.Log(df) - lgamma_m(df / 2.0#) - (df / 2.0# - 1) * Math.Log(2.0#)
        sd = 1 / Math.Sqrt(2.0# * df)
        lo = Math.Max(0.0#, 1 - 12 * sd)
        hi = 1 + 12 * sd + 3
        ' The range probability rises from 0 to 1 while q*s goes up to about 10, so that stretch
        ' of s gets its own grid.
        mid = 10 / q
        If mid > lo And mid < hi Then
            sum = srange_part(q, k, df, c, lo, mid) + srange_part(q, k, df, c, mid, hi)
        Else
            sum = srange_part(q, k, df, c, lo, hi)
        End If
        If sum > 1 Then sum = 1
        Return 1 - sum
    End Function

    ''' <summary>
    ''' Simpson integral over s from lo to hi of the density of s (log constant c) times the
    ''' range probability at q*s.
    ''' </summary>
    Private Function srange_part(ByVal q As Double, ByVal k As Integer, ByVal df As Integer, ByVal c As Double, ByVal lo As Double, ByVal hi As Double) As Double
        Dim i As Integer, m As Integer, h As Double, s As Double, sum As Double, wgt As Double
        m = 300
        h = (hi - lo) / m
        sum = 0
        For i = 0 To m
            s = lo + i * h
            If s > 0 Then
                If i = 0 Or i = m Then wgt = 1 Else If i Mod 2 = 1 Then wgt = 4 Else wgt = 2
                sum = sum + wgt * Math.Exp(c + (df - 1) * Math.Log(s) - df * s * s / 2) * prange(q * s, k)
            End If
        Next i
        Return sum * h / 3
    End Function

    ''' <summary>
    ''' P(range of k independent standard normals &lt;= w) =
    ''' k * integral of phi(z) * (Phi(z) - Phi(z - w))^(k-1) dz.
    ''' </summary>
    Private Function prange(ByVal w As Double, ByVal k As Integer) As Double
        Dim i As Integer, m As Integer, z As Double, h As Double, sum As Double, d As Double, wgt As Double
        If w <= 0 Then Return 0.0#
        m = 240
        h = 16.0# / m
        sum = 0
        For i = 0 To m
            z = -8 + i * h
            d = pnorm_dist(z - w) - pnorm_dist(z)
            If i = 0 Or i = m Then wgt = 1 Else If i Mod 2 = 1 Then wgt = 4 Else wgt = 2
            If d > 0 Then sum = sum + wgt * Math.Exp(-z * z / 2) / Math.Sqrt(2 * Math.PI) * d ^ (k - 1)
        Next i
        sum = k * sum * h / 3
        If sum > 1 Then sum = 1
        Return sum
    End Function

    ''' <summary>
    ''' Upper alpha point of the t distribution with df degrees of freedom, by bisection on the
    ''' upper tail probability pt_dist.
    ''' </summary>
    Private Function t_upper_quantile(ByVal df As Integer, ByVal alpha As Double) As Double
        Dim lo As Double, hi As Double, mid As Double, i As Integer
        lo = 0 : hi = 1
        Do While pt_dist(df, hi) > alpha
            hi = hi * 2
            If hi > 1.0E+15 Then Exit Do
        Loop
        For i = 1 To 200
            mid = (lo + hi) / 2
            If pt_dist(df, mid) > alpha Then lo = mid Else hi = mid
            If hi - lo <= G_ERROR * hi Then Exit For
        Next i
        Return (lo + hi) / 2
    End Function

    ''' <summary>
    ''' log Gamma(x) for x &gt; 0 (Lanczos approximation).
    ''' </summary>
    Private Function lgamma_m(ByVal x As Double) As Double
        Dim cof() As Double = {76.180091729471457, -86.505320329416776, 24.014098240830911, _
                               -1.231739572450155, 0.001208650973866179, -0.000005395239384953}
        Dim y As Double, tmp As Double, ser As Double, j As Integer
        y = x
        tmp = x + 5.5
        tmp = tmp - (x + 0.5) * Math.Log(tmp)
        ser = 1.0000000001900149
        For j = 0 To 5
            y = y + 1
            ser = ser + cof(j) / y
        Next j
        Return -tmp + Math.Log(2.5066282746310007 * ser / x)
    End Function
End Module
