' Draws Markov-chain samples from a density written as an expression in X1, X2 and so on, and
' evaluates logical expressions built from comparisons. The samplers put candidate values in
' through set_param and score them with valexp. They accept or reject each candidate by the
' density ratio, store the draws kept after burn-in in data, and return the share of scored
' proposals that were accepted, or -1 with g_message set. On the logical side, set_expB passes
' through invPorlandB into expressionB, termB and factorB, which tokenize with readstrB and
' rewrite each comparison with set_expl into a ";"-separated postfix string. valexpB evaluates
' that string on bstack through pushB and popB, sharing the pointer bsp, and resolves each
' comparison with valexpl. Option Compare Text makes string "=" and InStr without a compare
' argument case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Mutil
    Public Structure complex
        Dim x As Double
        Dim y As Double
    End Structure

    Public Structure cmatrix
        Dim name As String
        Dim row As Integer
        Dim col As Integer
        Dim mat(,) As complex
    End Structure

    Public Structure matrix
        Dim name As String
        Dim row As Integer
        Dim col As Integer
        Dim mat(,) As Double
    End Structure
    Public Structure smatrix
        Dim name As String
        Dim row As Integer
        Dim col As Integer
        Dim smat(,) As String
    End Structure

    Public Structure xydataset
        Dim x As Double
        Dim y As Double
    End Structure


    ''' <summary>
    ''' Random-walk Metropolis sampler for one variable X1, with normal steps of spread
    ''' gb_param.sigma1, gb_param.aband burn-in rounds and gb_param.use kept draws. mode 0 searches
    ''' for a start point, and any other mode starts at gb_param.init. Returns stored draws divided
    ''' by proposals scored after burn-in; for example, 500 draws from 2000 scored proposals gives
    ''' 0.25.
    ''' </summary>
    Public Function bayesMHrand1(ByVal sdist As String, ByRef data(,) As Double, ByVal mode As Integer) As Double
        On Error GoTo L1
        Dim j, k, count As Integer
        Dim i As Double
        Dim u As Double
        Dim x1, x2 As Double
        Dim par As String
        Dim sname(1) As String
        Dim sparam(1) As Double
        Dim stop1, count1 As Integer
        Dim a As Double
        Dim count2 As Integer
        Dim r As Double
        Dim r2 As Double
        Dim aband As Integer
        Dim use As Integer
        Dim allnum As Integer
        Dim e As Double
        Dim sigma As Double
        aband = gb_param.aband
        use = gb_param.use
        sigma = gb_param.sigma1

        'rand_norm()用の変数
        allnum = aband + use
        ' data is reallocated to use rows by one column, discarding what the caller passed; row k
        ' receives the k-th draw after burn-in.
        ReDim data(use - 1, 0)

        '平均mu、分散sigmaの正規乱数
        e = 0
        sigma = sigma

        'init initial value
        If (mode = 0) Then
            count = 0
            count2 = 0
            ' Discrete targets start the search at 1 and continuous ones at 0.5, stepping by 1 up
            ' to 1000 until the density exceeds 1e-20. If no point qualifies, the loop variable
            ' ends one step past the range (1001 or 1000.5), and that value becomes the start.
            If (gb_param.disc = 1) Then
                x1 = 1
            Else
                x1 = 0.5
            End If
            sname(0) = "X1"
            For i = x1 To 1000
                sparam(0) = i
                par = set_param(sdist, 1, sname, sparam)
                a = valexp(0, par) ' bayes t-pai de hyouka
                If (a > 0.00000000000000000001) Then Exit For
            Next i
            x1 = i
        Else
            x1 = gb_param.init
        End If
        sname(0) = "X1"
        sparam(0) = x1
        par = set_param(sdist, 1, sname, sparam)
        ' a holds the density at the current point and is replaced by r only after an acceptance,
        ' so every ratio compares a proposal with the last accepted state.
        a = valexp(0, par) ' bayes t-pai # de hyouka
        For j = 0 To allnum - 1
            stop1 = 0
            count1 = 0
            ' Proposals are redrawn from the same x1 until one is accepted, so each stored value
            ' is an accepted move, never a repeat of the previous state.
            While (stop1 = 0)
                x2 = x1 + rand_norm(e, sigma)
                If (gb_param.disc = 1) Then
                    ' CInt rounds halves to the nearest even integer, so 2.5 becomes 2 and 3.5
                    ' becomes 4.
                    x2 = CInt(x2)
                End If
                sparam(0) = x2
                par = set_param(sdist, 1, sname, sparam)
                r = valexp(0, par) ' bayes t-pai de hyouka
                ' -1 marks an unusable proposal: an evaluation error, a zero current density or a
                ' negative proposed density. Such a proposal is retried without drawing a uniform
                ' and without counting toward count2.
                If (a = G_DATAERROR Or r = G_DATAERROR) Then
                    r2 = -1
                Else
                    If (a = 0) Then
                        r2 = -1
                    Else
                        If (r < 0) Then
                            r2 = -1
                        Else
                            r2 = r / a
                        End If
                    End If
                End If
                count1 = count1 + 1
                ' More than 10000 tries within one step abandons the whole run with -1.
                If (count1 > 10000) Then GoTo L1
                If (r2 = -1) Then GoTo L2
                ' Acceptance probability min(1, r/a): with a=0.2 and r=0.1, r2=0.5, so the move is
                ' taken when Rnd() falls below 0.5.
                If (r2 > 1) Then r2 = 1
                u = Rnd()
                If (u < r2) Then stop1 = 1
                ' count2 counts scored proposals after burn-in, including the accepted one, and
                ' forms the denominator of the returned rate.
                If (j >= aband) Then
                    count2 = count2 + 1
                End If
L2:
            End While
            x1 = x2
            a = r
            If (j >= aband) Then
                data(j - aband, 0) = x2
                count = count + 1
            End If
        Next j
        ' count ends equal to use, so the result is use divided by all scored post-burn-in
        ' proposals.
        bayesMHrand1 = count / count2
        Exit Function
L1:
        bayesMHrand1 = -1
        g_message = "乱数発生に問題があります。(bayesMHrand1)"
    End Function

    ''' <summary>
    ''' Hamiltonian Monte Carlo for X1 with potential U(x) = -log density. Each try draws a momentum
    ''' from N(0, sigma1), runs lmax leapfrog steps of size gb_param.eps, and accepts the end point
    ''' by the change in total energy. Burn-in, storage in data and the returned rate work as in
    ''' bayesMHrand1.
    ''' </summary>
    Public Function bayesHMCrand1(ByVal sdist As String, ByRef data(,) As Double, ByVal mode As Integer) As Double
        On Error GoTo L1
        Dim i, j, k, count As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim par As String
        Dim sname(1) As String
        Dim sparam(1) As Double
        Dim stop1, count1 As Integer
        Dim a As Double
        Dim count2 As Integer
        Dim r As Double
        Dim r2 As Double
        Dim aband As Integer
        Dim use As Integer
        Dim allnum As Integer
        Dim sigma As Double
        Dim u, v, w, f11, f12 As Double
        Dim f1(), f0() As Double
        Dim eps, minL As Double
        Dim lmax As Integer
        Dim a1, a0 As Double

        aband = gb_param.aband
        use = gb_param.use
        sigma = gb_param.sigma1
        eps = gb_param.eps
        lmax = gb_param.lmax

        'rand_norm()用の変数
        allnum = aband + use
        ReDim data(use - 1, 0)

        'init initial value
        If (mode = 0) Then
            k = 0
            x1 = 0.5
            Do
                sname(0) = "X1"
                sparam(0) = x1
                par = set_param(sdist, 1, sname, sparam)
                minL = valexp(0, par) ' bayes t-pai de hyouka
                If (minL > 0.00000000000000000001) Then
                    k = 1
                    Exit Do
                End If
                x1 = x1 + 1
            Loop While (x1 <= 1000)

            If (k = 0) Then
                x1 = -0.5
                Do
                    sparam(0) = x1
                    par = set_param(sdist, 1, sname, sparam)
                    minL = valexp(0, par)
                    If (minL > 0.001) Then
                        k = 1
                        Exit Do
                    ElseIf (minL = G_DATAERROR) Then
                        GoTo L1
                    End If
                    x1 = x1 - 1
                Loop While (x1 >= -1000)
            End If
            a0 = x1
        Else
            a0 = gb_param.init
        End If
        sname(0) = "X1"
        sparam(0) = a0
        par = set_param(sdist, 1, sname, sparam)
        a = valexp(0, par) ' bayes t-pai # de hyouka

        ' f0 holds positions at whole steps (lmax+1 entries) and f1 holds momenta at half steps
        ' (2*lmax+1 entries): f1(2k) belongs to position f0(k), and f1(2k+1) is the half-kicked
        ' value that moves it to f0(k+1).
        ReDim f1(2 * lmax)
        ReDim f0(lmax)

        ' v is the width of the central difference used for the gradient of U.
        v = 0.001
        count = 0
        count2 = 0
        For j = 0 To allnum - 1
            stop1 = 0
            count1 = 0
            While (stop1 = 0)
                ' Each retry restarts the trajectory from the current point a0 with a fresh
                ' momentum.
                f0(0) = a0
                f1(0) = rand_norm(0, sigma)
                For k = 0 To lmax - 1
                    sparam(0) = f0(k) - v / 2
                    par = set_param(sdist, 1, sname, sparam)
                    f11 = -System.Math.Log(valexp(0, par))
                    sparam(0) = f0(k) + v / 2
                    par = set_param(sdist, 1, sname, sparam)
                    f12 = -System.Math.Log(valexp(0, par))

                    ' w approximates dU/dx as (U(x+v/2) - U(x-v/2))/v. For a standard normal
                    ' density U = x²/2 + const, so at x=1 w is about 1 and the half kick lowers
                    ' the momentum by eps/2.
                    w = (f12 - f11) / v
                    f1(2 * k + 1) = f1(2 * k) - eps * w / 2.0
                    f0(k + 1) = f0(k) + eps * f1(2 * k + 1)

                    sparam(0) = f0(k + 1) - v / 2
                    par = set_param(sdist, 1, sname, sparam)
                    f11 = -System.Math.Log(valexp(0, par))
                    sparam(0) = f0(k + 1) + v / 2
                    par = set_param(sdist, 1, sname, sparam)
                    f12 = -System.Math.Log(valexp(0, par))

                    w = (f12 - f11) / v
                    ' Second half kick at the new position, so each loop pass is one full leapfrog
                    ' step: half kick, drift, half kick.
                    f1(2 * k + 2) = f1(2 * k + 1) - eps * w / 2.0
                Next

                x2 = f0(lmax)
                sparam(0) = x2
                par = set_param(sdist, 1, sname, sparam)
                r = valexp(0, par)
                If (a = G_DATAERROR Or r = G_DATAERROR) Then
                    r2 = -1
                Else
                    If (a = 0) Then
                        r2 = -1
                    Else
                        If (r < 0) Then
                            r2 = -1
                        Else
                            ' exp(H_old - H_new) with H = U + p²/2, written as the density ratio
                            ' r/a times exp(-p_end²/2)/exp(-p_start²/2).
                            r2 = r * System.Math.Exp(-f1(2 * lmax) ^ 2 / 2) / (a * System.Math.Exp(-f1(0) ^ 2 / 2))
                        End If
                    End If
                End If
                count1 = count1 + 1
                If (count1 > 10000) Then GoTo L1
                If (r2 = -1) Then GoTo L2
                If (r2 > 1) Then r2 = 1
                u = Rnd()
                If (u < r2) Then stop1 = 1
                If (j >= aband) Then
                    count2 = count2 + 1
                End If
L2:
            End While
            a0 = x2
            a = r
            If (j >= aband) Then
                data(j - aband, 0) = f0(lmax)
                count = count + 1
            End If
        Next j
        bayesHMCrand1 = count / count2
        Exit Function
L1:
        bayesHMCrand1 = -1
        g_message = "乱数発生に問題があります。(bayesHMCrand1)"
    End Function

    ''' <summary>
    ''' Component-wise Metropolis for X1 and X2, starting at (par1, par2) with normal steps of
    ''' spread sigma1 and sigma2; each round updates X1 and then X2. The first nd rounds are burn-in
    ''' and the next nc fill data(row, 0..1), which is not reallocated, so the caller must size it
    ''' to at least nc rows by two columns. Returns accepted over scored proposals, pooled over both
    ''' variables.
    ''' </summary>
    Public Function beyesMHrand2(ByVal sdist As String, ByVal nd As Integer, ByVal nc As Integer, ByRef data(,) As Double,
                                 ByVal par1 As Double, ByVal par2 As Double, ByVal sigma1 As Double,
                                 ByVal sigma2 As Double) As Double

        On Error GoTo L1
        Dim i, j As Integer
        Dim count1(1), count2(1) As Integer
        Dim count12 As Integer
        Dim cnta As Integer
        Dim par As String
        Dim stop1 As Integer
        Dim sname(1) As String
        ' s1 holds the step means (0) and s2 holds the step spreads for the two variables.
        Dim s1(1), s2(1) As Double
        Dim sparam(1) As Double
        Dim sparam2(1) As Double
        Dim sparam3(1) As Double
        Dim b1, b2 As Double
        Dim r1, u As Double

        cnta = nd + nc

        s1(0) = 0
        s2(0) = sigma1
        s1(1) = 0
        s2(1) = sigma2
        ' sparam2 is the accepted point. sparam is the point sent for scoring and differs from
        ' sparam2 only in the component being updated.
        sparam2(0) = par1
        sparam2(1) = par2
        'bayes t-pai de hyouka
        sname(0) = "X1"
        sname(1) = "X2"
        For i = 0 To 1
            sparam(i) = sparam2(i)
        Next i
        par = set_param(sdist, 2, sname, sparam)
        ' b2 tracks the density of the accepted point across both components.
        b2 = valexp(0, par) ' bayes t-pai de hyouka
        'bayes t-pai # de hyouka
        For j = 0 To 1
            count1(j) = 0
            count2(j) = 0
        Next j
        For i = 0 To cnta - 1
            For j = 0 To 1
                stop1 = 0
                count12 = 0
                While (stop1 = 0)
                    ' Only component j is replaced; the other component keeps its accepted value.
                    sparam3(j) = sparam2(j) + rand_norm(s1(j), s2(j))
                    sparam(j) = sparam3(j)
                    par = set_param(sdist, 2, sname, sparam)
                    b1 = valexp(0, par) ' bayes t-pai # de hyouka
                    If (b2 = G_DATAERROR Or b1 = G_DATAERROR) Then
                        r1 = -1
                    Else
                        If (b2 = 0) Then
                            r1 = -1
                        Else
                            If (b1 < 0) Then
                                r1 = -1
                            Else
                                r1 = b1 / b2
                            End If
                        End If
                    End If
                    count12 = count12 + 1
                    If (count12 > 10000) Then GoTo L1
                    If (r1 = -1) Then GoTo L2
                    ' r1 needs no cap at 1 because Rnd() is below 1, so any ratio of 1 or more
                    ' always accepts.
                    u = Rnd()
                    If (u < r1) Then
                        stop1 = 1
                    End If
                    If (i >= nd) Then
                        count2(j) = count2(j) + 1
                    End If
L2:
                End While
                ' b2 takes the accepted density, so the next component's ratio compares with the
                ' point just updated.
                sparam2(j) = sparam(j)
                b2 = b1
                If (i >= nd) Then
                    data(i - nd, j) = sparam(j)
                    count1(j) = count1(j) + 1
                End If
            Next j
        Next i
        beyesMHrand2 = (count1(0) + count1(1)) / (count2(0) + count2(1))
        Exit Function
L1:
        beyesMHrand2 = -1
        g_message = "乱数発生に問題があります。(beyesMHrand2)"
    End Function
    ''' <summary>
    ''' Generalises the component-wise sampler to npar variables X1..Xnpar, starting at par with
    ''' step spreads sigma. Variables whose names do not appear in sdist are not sampled. data is
    ''' not reallocated and needs nc rows by npar columns. Returns the pooled acceptance rate.
    ''' </summary>
    Public Function set_MHrandn(ByVal sdist As String, ByVal nd As Integer, ByVal nc As Integer, ByVal npar As Integer,
                                ByRef data(,) As Double, ByVal par() As Double, ByVal sigma() As Double) As Double
        On Error GoTo L4
        Dim sstr As String = " " + sdist + " "
        Dim i1(), j1, j2 As Integer
        Dim i, j As Integer
        Dim ni, countn As Double
        Dim n1(), n2() As Integer
        Dim a1, a2(), a0, rnb As Double
        Dim cnta As Integer
        Dim e(), s(), x1() As Double
        Dim par1 As String
        Dim sname1() As String
        Dim sparam1() As Double
        Dim rn1 As Double
        ReDim i1(npar - 1)
        For i = 0 To npar - 1
            ' A name counts only with a space on both sides, which keeps X1 apart from X10; the
            ' spaces added around sstr cover a name at the very start or end.
            j1 = InStr(1, sstr, " X" + Format(i + 1, "") + " ", CompareMethod.Text)
            If (j1 > 0) Then
                i1(i) = 1
            Else
                i1(i) = 0
            End If
        Next i

        cnta = nd + nc
        ReDim e(npar - 1)
        ReDim s(npar - 1)
        ReDim x1(npar - 1)
        ReDim a2(npar - 1)
        For j = 0 To npar - 1
            e(j) = 0
            s(j) = sigma(j)
            x1(j) = par(j)
        Next j

        ReDim sname1(npar - 1)
        ReDim sparam1(npar - 1)
        For j = 0 To npar - 1
            sname1(j) = "X" + Format(j + 1, "")
            sparam1(j) = x1(j)
        Next j
        par1 = set_param(sdist, npar, sname1, sparam1)
        a0 = valexp(0, par1) ' bayes t-pai de hyouka
        ReDim n1(npar - 1)
        ReDim n2(npar - 1)
        For i = 0 To npar - 1
            n1(i) = 0
            n2(i) = 0
        Next i
        i = 0
        While (i < cnta)
            For j = 0 To npar - 1
                ' An absent variable stores 0 and counts as one accepted and one scored proposal
                ' in each kept round, pulling the rate toward 1. For example, a present variable
                ' accepted after 4 tries beside one absent variable gives (1+1)/(4+1)=0.4 instead
                ' of 0.25.
                If (i1(j) = 0) Then
                    If (i >= nd) Then
                        data(i - nd, j) = 0
                        n1(j) = n1(j) + 1
                        n2(j) = n2(j) + 1
                    End If
                Else
                    j1 = 0
                    j2 = 0
                    While (j1 = 0)
                        a2(j) = x1(j) + rand_norm(e(j), s(j))
                        sparam1(j) = a2(j)
                        par1 = set_param(sdist, npar, sname1, sparam1)
                        a1 = valexp(0, par1) ' bayes t-pai # de hyouka
                        If (a0 = G_DATAERROR Or a1 = G_DATAERROR) Then
                            rn1 = -1
                        Else
                            If (a0 = 0) Then
                                rn1 = -1
                            Else
                                If (a1 < 0) Then
                                    rn1 = -1
                                Else
                                    rn1 = a1 / a0
                                End If
                            End If
                        End If
                        j2 = j2 + 1
                        ' Up to 50000 tries per component update before the run returns -1.
                        If (j2 > 50000) Then GoTo L4
                        If (rn1 = -1) Then
                            GoTo L3
                        End If
                        rnb = Rnd()
                        If (rnb < rn1) Then
                            j1 = 1
                        End If
                        If (i >= nd) Then
                            n2(j) = n2(j) + 1
                        End If
L3:
                    End While
                    x1(j) = a2(j)
                    If (a1 = 0) Then GoTo L4
                    ' a0 carries the density of the latest accepted point across all components.
                    a0 = a1
                    If (i >= nd) Then
                        data(i - nd, j) = a2(j)
                        n1(j) = n1(j) + 1
                    End If
                End If
            Next j
            i = i + 1
        End While
        ni = 0
        countn = 0
        For j = 0 To npar - 1
            ni = ni + n1(j)
            countn = countn + n2(j)
        Next j
        set_MHrandn = ni / countn
        Exit Function
L4:
        set_MHrandn = -1
        g_message = "乱数発生に問題があります。(get_MHrandn)"
    End Function
    ''' <summary>
    ''' Area of the triangle spanned by two 2D edge vectors, half the absolute cross product; (2,0)
    ''' and (0,3) give 6/2=3.
    ''' </summary>
    Public Function triangles2(ByVal dx1 As Double, ByVal dy1 As Double, ByVal dx2 As Double, ByVal dy2 As Double) As Double
        Dim da As Double, ds As Double

        da = dx1 * dy2 - dy1 * dx2
        ds = Math.Abs(da) / 2

        triangles2 = ds
    End Function
    ''' <summary>
    ''' Area of the triangle spanned by two 3D edge vectors, half the length of their cross product;
    ''' (1,0,0) and (0,1,0) give a squared length of 1 and an area of 0.5.
    ''' </summary>
    Public Function triangles3(ByVal dx1 As Double, ByVal dy1 As Double, ByVal dz1 As Double, ByVal dx2 As Double, ByVal dy2 As Double, ByVal dz2 As Double) As Double
        Dim da As Double, ds As Double

        da = (dy1 * dz2 - dz1 * dy2) ^ 2 + (dz1 * dx2 - dx1 * dz2) ^ 2 + (dx1 * dy2 - dy1 * dx2) ^ 2
        ds = da ^ (0.5) / 2
        triangles3 = ds
    End Function
    ''' <summary>
    ''' Turns an infix logical expression into the postfix string that valexpB reads. For example,
    ''' "A&gt;1&amp;B&lt;2" becomes " P; Q;&amp;;", where P and Q are the set_expl forms of the two
    ''' comparisons. A runtime error returns "" and sets Main.g_message.
    ''' </summary>
    Public Function set_expB(ByVal st As String) As String

        On Error GoTo set_exprB_c
        Dim stnew As String
        stnew = st
        stnew = DelSpace(stnew)
        set_expB = invPorlandB(stnew)
        Exit Function

set_exprB_c:
        set_expB = ""
        Main.g_message = "論理式評価に問題があります。(set_expB)"
        Exit Function
    End Function

    ''' <summary>
    ''' a is consumed by reference while b collects the output; the token left over by expressionB
    ''' is dropped.
    ''' </summary>
    Public Function invPorlandB(ByRef a As String) As String
        Dim b As String
        Dim tok As String
        b = ""
        tok = expressionB(a, b)
        invPorlandB = b
    End Function

    ''' <summary>
    ''' Cuts the next token off the front of a: one of the operators &amp;, |, [, ] or ![, or the
    ''' comparison text before the next operator, rewritten by set_expl.
    ''' </summary>
    Public Function readstrB(ByRef a As String) As String
        Dim i, j0, n1, n2, n3 As Integer
        Dim stc As Integer = 5
        Dim st(stc - 1) As String
        st(0) = "&"
        st(1) = "|"
        st(2) = "["
        st(3) = "]"
        st(4) = "!["

        n1 = Len(a)
        n2 = 0
        n3 = n1 + 1
        ' The earliest match wins, so "![" found one place before a "[" takes over with length 2,
        ' which keeps ![ from being read as "[".
        For i = 0 To stc - 1
            j0 = InStr(1, a, st(i))
            If (j0 > 0 And j0 < n3) Then
                n3 = j0
                n2 = Len(st(i))
            End If
        Next i

        ' When no operator remains, the whole rest is one comparison and a is emptied. A leading
        ' space on comparison tokens keeps them from ever equalling an operator token.
        If (n3 = n1 + 1) Then
            readstrB = " " + set_expl(a)
            a = ""
        ElseIf (n3 = 1) Then
            readstrB = SLeft(a, n2)
            a = SRight(a, n1 - n2)
        Else
            readstrB = " " + set_expl(SLeft(a, n3 - 1))
            a = SRight(a, n1 - n3 + 1)
        End If
    End Function

    ''' <summary>
    ''' Parses one factor: a bracketed expression, a negated bracketed expression, or a comparison
    ''' operand. It returns the token that follows the factor.
    ''' </summary>
    Public Function factorB(ByRef a As String, ByRef b As String) As String
        'set tokens

        Dim tok As String
        tok = readstrB(a)
        If (tok = "[") Then
            tok = expressionB(a, b)
            If (tok = "]") Then
                tok = readstrB(a)
            Else
                ' A missing "]" leaves the marker "? " in the output.
                b = b + "? "
            End If
        ElseIf (tok = "![") Then
            Dim c1 As String
            c1 = tok
            tok = expressionB(a, b)
            If (tok = "]") Then
                ' The text before "[" in "![" is "!", so negation is emitted after its operand:
                ' "![A>1]" gives " P;!;".
                b = b + SLeft(c1, InStr(1, c1, "[") - 1) + ";"
                tok = readstrB(a)
            Else
                b = b + "? "
            End If
        ElseIf (tok = "]" Or tok = "&") Then
        ElseIf (tok = "|") Then
        Else
            ' An operand is written at once, followed by ";".
            b = b + tok + ";"
            tok = readstrB(a)
        End If
        factorB = tok
    End Function

    ''' <summary>
    ''' Reads factors joined by "&amp;", emitting "&amp;;" after each right operand, so &amp; binds
    ''' tighter than |.
    ''' </summary>
    Public Function termB(ByRef a As String, ByRef b As String) As String
        Dim tok As String
        tok = factorB(a, b)
        While (tok = "&")
            tok = factorB(a, b)
            b = b + "&;"
        End While
        termB = tok
    End Function

    ''' <summary>
    ''' Reads terms joined by "|", emitting "|;" after each right operand. "p|q&amp;r" thus becomes
    ''' p;q;r;&amp;;|;.
    ''' </summary>
    Public Function expressionB(ByRef a As String, ByRef b As String) As String
        Dim tok As String
        tok = termB(a, b)
        While (tok = "|")
            tok = termB(a, b)
            b = b + "|;"
        End While
        expressionB = tok
    End Function

    ''' <summary>
    ''' Evaluates a postfix string from set_expB token by token. Operands become 0 or 1 through
    ''' valexpl, and &amp;, | and ! pop their inputs and push the result. Any stack fault or invalid
    ''' comparison returns -1.
    ''' </summary>
    Public Function valexpB(ByVal a As String) As Integer
        On Error GoTo midasivalexpB
        Dim rxB, data1, data2 As Integer

        Dim T11, T12 As String
        Dim T13 As Integer
        T11 = a
        sp = 0
        ' bsp is shared with pushB and popB and is reset so that each evaluation starts on an
        ' empty stack.
        bsp = 0
        T13 = InStr(1, T11, ";")
        Do While T13 > 0
            T12 = SLeft(T11, T13 - 1)
            ' Only text followed by ";" is processed; anything after the last ";" is ignored.
            T11 = SRight(T11, Len(T11) - T13)
            If (T12 = "&") Then
                rxB = popB(data1)
                If (rxB = 1) Then GoTo midasivalexpB
                rxB = popB(data2)
                If (rxB = 1) Then GoTo midasivalexpB

                If (data1 = 1 And data2 = 1) Then
                    data1 = 1
                Else
                    data1 = 0
                End If
                rxB = pushB(data1)
                If (rxB = 1) Then GoTo midasivalexpB
            ElseIf (T12 = "|") Then
                rxB = popB(data1)
                If (rxB = 1) Then GoTo midasivalexpB
                rxB = popB(data2)
                If (rxB = 1) Then GoTo midasivalexpB

                If (data1 = 1 Or data2 = 1) Then
                    data1 = 1
                Else
                    data1 = 0
                End If
                rxB = pushB(data1)
                If (rxB = 1) Then GoTo midasivalexpB
            ElseIf (T12 = "!") Then
                rxB = popB(data1)
                If (rxB = 1) Then GoTo midasivalexpB

                If (data1 = 1) Then
                    data1 = 0
                Else
                    data1 = 1
                End If
                rxB = pushB(data1)
                If (rxB = 1) Then GoTo midasivalexpB
            Else
                data1 = valexpl(T12)
                If (data1 = -1) Then GoTo midasivalexpB
                rxB = pushB(data1)
            End If
            T13 = InStr(1, T11, ";")
        Loop

        ' The result is the value left on top of the stack after all tokens.
        rxB = popB(data1)
        valexpB = data1
        Exit Function
midasivalexpB:
        valexpB = -1
    End Function

    ''' <summary>
    ''' Returns 1 when bstack is empty. Otherwise it steps bsp back, returns the top value in data,
    ''' and returns 0.
    ''' </summary>
    Public Function popB(ByRef data As Integer) As Integer
        If (bsp = 0) Then
            popB = 1
        Else
            bsp -= 1
            data = bstack(bsp)
            popB = 0
        End If
    End Function

    ''' <summary>
    ''' Returns 1 when 200 values are already held. Otherwise it stores data at bsp, advances bsp,
    ''' and returns 0.
    ''' </summary>
    Public Function pushB(ByRef data As Integer) As Integer
        If (bsp = 200) Then
            pushB = 1
        Else
            bstack(bsp) = data
            bsp += 1
            pushB = 0
        End If
    End Function

    ''' <summary>
    ''' Rewrites a comparison "L op R" as an expression that is compared with zero, followed by the
    ''' operator's code and "@". Codes 0, 2, 3 and 5 (&gt;=, &lt;&gt;, &gt;, =) use L-(R); codes 1
    ''' and 4 (&lt;=, &lt;) swap to R-(L). For example, "A&lt;3" becomes set_expr("3-(A)") + "4@".
    ''' Text with no operator is passed to set_expr unchanged.
    ''' </summary>
    Public Function set_expl(ByVal st As String) As String
        On Error GoTo set_expl_c
        Dim a0 As String
        Dim i, mark As Integer
        Dim st2() As String
        Dim st1 As Integer
        ReDim st2(5)
        st2(0) = ">="
        st2(1) = "<="
        st2(2) = "<>"
        st2(3) = ">"
        st2(4) = "<"
        st2(5) = "="

        a0 = ""
        st1 = 0
        i = 0
        ' Two-character operators are tried before ">" and "<", so "A<=3" is not split at "<" with
        ' a right side of "=3".
        While (i <= 5)
            mark = InStr(1, st, st2(i))
            If (mark > 0) Then
                Dim a1, a2 As String
                a1 = SLeft(st, mark - 1)
                a2 = SRight(st, Len(st) - mark - Len(st2(i)) + 1)
                ' Both branches build the same difference; a right side that begins with a single
                ' quote only loses that quote.
                If (SLeft(a2, 1) = "'" Or (IsNumeric(a2) = False)) Then
                    If (SLeft(a2, 1) = "'") Then
                        a2 = SRight(a2, Len(a2) - 1)
                    End If
                    If (i = 0 Or i = 2 Or i = 3 Or i = 5) Then
                        a0 = a1 + "-(" + a2 + ")"
                    ElseIf (i = 1 Or i = 4) Then
                        a0 = a2 + "-(" + a1 + ")"
                    End If
                    st1 = i
                    mark = 1
                    Exit While
                Else
                    If (i = 0 Or i = 2 Or i = 3 Or i = 5) Then
                        a0 = a1 + "-(" + a2 + ")"
                    ElseIf (i = 1 Or i = 4) Then
                        a0 = a2 + "-(" + a1 + ")"
                    End If
                    st1 = i
                    mark = 1
                    Exit While
                End If
            End If
            i = i + 1
        End While

        ' mark stays 0 only if every search failed, because the last search, for "=", leaves its
        ' own result there.
        If (mark = 0) Then
            set_expl = set_expr(st)
        Else
            set_expl = set_expr(a0) + Format(st1, "") + "@"
        End If
        Exit Function
set_expl_c:
        Main.g_message = "不等式の設定に問題があります。(set_expl)"
        Return ""
    End Function

    ''' <summary>
    ''' Evaluates one comparison token to 1 (true), 0 (false) or -1 (unusable). The digit before the
    ''' final "@" selects the operator.
    ''' </summary>
    Public Function valexpl(ByVal str As String) As Integer
        If (str = "") Then
            valexpl = -1
            Exit Function
        End If

        Dim st, biki As String
        Dim integerr As Integer
        Dim bool1 As Double
        st = str
        biki = SRight(st, 1)
        If (biki = "@") Then
            biki = SRight(st, 2)
            integerr = CInt(Val(SLeft(biki, 1)))
            ' Codes 6 to 8 are word tests. After the last five characters and the first character
            ' are dropped, the text is split at its first space into two words, compared without
            ' case.
            If (integerr = 6 Or integerr = 7 Or integerr = 8) Then
                st = SLeft(st, Len(st) - 5)
                st = SRight(st, Len(st) - 1)
                Dim n10, n11 As Integer
                Dim mess1, mess2 As String
                n10 = InStr(1, st, " ", CompareMethod.Text)
                mess1 = SLeft(st, n10 - 1)
                mess2 = SRight(st, Len(st) - n10)
                If (integerr = 6) Then
                    ' Code 6 is true when the second word occurs inside the first.
                    If (InStr(1, mess1, mess2, CompareMethod.Text) > 0) Then
                        valexpl = 1
                        Exit Function
                    Else
                        valexpl = 0
                        Exit Function
                    End If
                ElseIf (integerr = 7) Then
                    ' Code 7 is true for equal words, or when the second word is ANY and the first
                    ' is not empty. Code 8 gives the opposite result.
                    If (mess1 = mess2) Then
                        valexpl = 1
                        Exit Function
                    ElseIf (mess2 = "ANY" And Len(mess1) > 0) Then
                        valexpl = 1
                        Exit Function
                    Else
                        valexpl = 0
                        Exit Function
                    End If
                ElseIf (integerr = 8) Then
                    If (mess1 = mess2) Then
                        valexpl = 0
                        Exit Function
                    ElseIf (mess2 = "ANY" And Len(mess1) > 0) Then
                        valexpl = 0
                        Exit Function
                    Else
                        valexpl = 1
                        Exit Function
                    End If
                End If
                valexpl = -1
                Exit Function
            Else
                ' Codes 0 to 5 evaluate the difference built by set_expl. A zero difference
                ' satisfies >=, <= and =; a positive one satisfies every code except =; a negative
                ' one satisfies only <>.
                bool1 = valexp(0, st)
                If (bool1 = G_DATAERROR) Then
                    valexpl = -1
                ElseIf (bool1 = 0) Then
                    If (integerr = 0 Or integerr = 1 Or integerr = 5) Then
                        valexpl = 1
                    Else
                        valexpl = 0
                    End If
                ElseIf (bool1 > 0) Then
                    If (integerr = 5) Then
                        valexpl = 0
                    Else
                        valexpl = 1
                    End If
                ElseIf (bool1 < 0) Then
                    If (integerr = 2) Then
                        valexpl = 1
                    Else
                        valexpl = 0
                    End If
                Else
                    valexpl = -1
                End If
                Exit Function
            End If
        Else
            valexpl = -1
            Exit Function
        End If
        Exit Function
    End Function
End Module
