' Solves a tridiagonal linear system and computes upper-tail probabilities and their inverses for
' the normal, chi-square, F and t distributions, plus cumulative binomial and hypergeometric sums.
' The functions build on one another: pchi2_dist uses pnorm_dist, pt_dist uses pf_dist, vchi2_dist
' and the small-df branch of vf_dist bisect on pchi2_dist and pf_dist, and vt_dist and the
' large-df branch of vf_dist start from vnorm_dist. Functions with an ErrorExit label store a
' message in the shared g_message and return G_DATAERROR (ludecomp returns 1), so callers must
' check the result before using it.
Option Strict Off
Option Explicit On

Partial Module Mutil

    '三重対角行列の連立1次方程式解法
    Public Function ludecomp(ByVal no As Integer, ByVal mat(,) As Double, ByVal bvec() As Double, _
                             ByRef xvec() As Double) As Integer '０ｏｋ
        ' Solves the tridiagonal system by forward elimination and back substitution. Row 0 of mat
        ' is the diagonal, row 1 the sub-diagonal, where mat(1,I) multiplies x(I-1) in equation I,
        ' and row 2 the super-diagonal, where mat(2,I) multiplies x(I+1). mat(1,0) and mat(2,no-1)
        ' are never read. xvec is not resized here, so the caller must supply at least no
        ' elements. Returns 0 on success.
        On Error GoTo ErrorExit

        Dim avea() As Double
        Dim aveb() As Double
        Dim avec() As Double
        Dim dd() As Double
        Dim ld() As Double
        Dim l() As Double
        Dim I As Integer

        ReDim avea(no - 1)
        ReDim aveb(no - 1)
        ReDim avec(no - 1)
        ReDim dd(no - 1)
        ReDim ld(no - 1)
        ReDim l(no - 1)

        For I = 0 To no - 1
            avea(I) = mat(0, I)
        Next
        For I = 0 To no - 1
            aveb(I) = mat(1, I)
        Next
        For I = 0 To no - 1
            avec(I) = mat(2, I)
        Next

        ' dd holds the pivots and ld the elimination multipliers. Rows are never reordered, so any
        ' zero pivot ends in the error exit with result 1.
        For I = 0 To no - 1
            If I = 0 Then
                dd(I) = avea(I)
                If dd(I) = 0 Then GoTo ErrorExit
            Else
                ld(I) = aveb(I) / dd(I - 1)
                dd(I) = avea(I) - ld(I) * avec(I - 1)
                If dd(I) = 0 Then GoTo ErrorExit
            End If
        Next

        ' Forward substitution applies the same multipliers to the right-hand side.
        For I = 0 To no - 1
            If I = 0 Then
                l(I) = bvec(I)
            Else
                l(I) = bvec(I) - ld(I) * l(I - 1)
            End If
        Next

        ' Back substitution from the last row. Example: diagonal 2,2, sub 1, super 1, b = 3,3
        ' gives dd = 2,1.5, ld(1) = 0.5, l = 3,1.5, so x(1) = 1.5/1.5 = 1 and x(0) = (3-1*1)/2 =
        ' 1.
        For I = no - 1 To 0 Step -1
            If I = no - 1 Then
                xvec(I) = l(I) / dd(I)
            Else
                xvec(I) = (l(I) - avec(I) * xvec(I + 1)) / dd(I)
            End If
        Next

        Return 0

ErrorExit:
        ludecomp = 1
        g_message = "連立1次方程式に解がありません。(ludecomp)"
        Exit Function

    End Function

    ' 正規分布の計算
    '
    ' SL: 小数点5位まで正しい
    Public Function pnorm_dist(ByRef u As Double) As Double
        ' Returns the upper-tail probability P(Z > u) for a standard normal. It builds a
        ' sixth-degree polynomial in |u|, raises it to the power -16 and halves it, then reflects
        ' the result for negative u.
        On Error GoTo ErrorExit

        Dim t, ans As Double

        Const p As Double = 0.049867347
        Const a1 As Double = 0.0211410061
        Const a2 As Double = 0.0032776263
        Const a3 As Double = 0.0000380036
        Const a4 As Double = 0.0000488906
        Const a5 As Double = 0.000005383

        t = Math.Abs(u)

        ' Extreme arguments return the limiting tail values directly, which keeps the powers below
        ' from overflowing.
        If u > 1.0E+50 Then
            pnorm_dist = 0.0
            Exit Function
        ElseIf u < -(1.0E+50) Then
            pnorm_dist = 1.0
            Exit Function
        End If

        t = 1.0 + p * t + a1 * (t ^ 2) + a2 * (t ^ 3) _
            + a3 * (t ^ 4) + a4 * (t ^ 5) + a5 * (t ^ 6)
        ' Example: u = 0 makes the polynomial 1, so the result is 1/2.
        ans = t ^ -16 / 2
        If u >= 0.0 Then
            pnorm_dist = ans
        Else
            pnorm_dist = 1.0 - ans
        End If
        Exit Function

ErrorExit:
        g_message = "確率の計算に問題があります。(pnorm_dist)"
        pnorm_dist = G_DATAERROR

    End Function

    Public Function phgeometric_dist(ByVal n0 As Integer, ByVal n As Integer, ByVal r As Integer, ByVal pr As Double) As Double
        Dim I As Integer
        Dim prob, qro, qrn As Double
        Dim lnp, p As Double

        '20191119 コード整理
        prob = pr
        qro = 1.0 - pr
        qrn = 0.0
        ' Returns 1 when r exceeds the success count CInt(n0*pr) or when n exceeds n0. CInt rounds
        ' halves to even.
        If CInt(n0 * prob) < r Or n0 < n Then
            phgeometric_dist = 1
            Exit Function
        End If

        ' Degenerate proportions: with no successes P(X <= r) is 1; with all successes X must
        ' equal n, giving 1 when n = r and 0 when n > r.
        If prob = 0 Then
            phgeometric_dist = 1
        ElseIf prob = 1 And n = r Then
            phgeometric_dist = 1
        ElseIf prob = 1 And n > r Then
            phgeometric_dist = 0
        Else
            ' Sums P(X = I) in logs, giving P(X <= r) for n draws from n0 with CInt(pr*n0)
            ' successes. I starts where the n - I failures drawn fit in the CInt(qro*n0) there are,
            ' so the sum is 0 when even r successes leave too many failures.
            For I = System.Math.Max(0, n - CInt(qro * n0)) To r
                ' With K = CInt(prob*n0) and F = CInt(qro*n0), the logfact terms follow the
                ' pattern of C(K,I)·C(F,n-I)/C(n0,n). Working in logs keeps large factorials out
                ' of the arithmetic until Exp.
                lnp = logfact(CInt(prob * n0)) - logfact(I) - logfact(CInt(prob * n0) - I) + logfact(CInt(qro * n0)) _
                      - logfact(n - I) - logfact(CInt(qro * n0) - n + I) - logfact(n0) + logfact(n) + logfact(n0 - n)
                p = System.Math.Exp(lnp)
                qrn = qrn + p
            Next
            phgeometric_dist = qrn

        End If

    End Function

    ''' <summary>
    ''' Returns P(X &lt;= r) for X binomial with n trials and success probability pr, summing each
    ''' term in logs. Example: n = 2, r = 1, pr = 0.5 gives 0.25 + 0.5 = 0.75.
    ''' </summary>
    Public Function pbinom_dist(ByVal n As Integer, ByVal r As Integer, ByVal pr As Double) As Double
        Dim I As Integer
        Dim prob, qro, qrn As Double
        Dim lnp, p As Double

        '20191119 コード整理
        prob = pr
        qro = 1.0 - pr
        qrn = 0.0

        ' The special cases keep Math.Log away from a zero probability: with pr = 0 every trial
        ' fails, and with pr = 1 X equals n.
        If prob = 0 Then
            pbinom_dist = 1
        ElseIf prob = 1 And n = r Then
            pbinom_dist = 1
        ElseIf prob = 1 And n > r Then
            pbinom_dist = 0
        Else
            For I = 0 To r
                lnp = logfact(n) - logfact(I) - logfact(n - I) + I * Math.Log(prob) + (n - I) * Math.Log(qro)
                p = System.Math.Exp(lnp)
                qrn = qrn + p
            Next
            pbinom_dist = qrn
        End If
    End Function

    ' 標準正規分布の逆関数
    '
    ' SL: 小数点6位まで正しい
    Public Function vnorm_dist(ByRef al As Double) As Double
        ' Returns the upper-tail normal quantile z with P(Z > z) = al, using an eighth-degree
        ' polynomial in -ln(4t(1-t)).
        On Error GoTo ErrorExit

        Dim t, ans As Double
        Const T0 As Double = 1.570796288
        Const T1 As Double = 0.03706987906
        Const T2 As Double = -0.0008364353589
        Const T3 As Double = -0.0002250947176
        Const T4 As Double = 0.000006841218299
        Const T5 As Double = 0.000005824238515
        Const T6 As Double = -0.00000104527497
        Const T7 As Double = 0.00000008360937017
        Const T8 As Double = -0.000000003231081277

        ' al must lie strictly between 0 and 1. Values above 0.5 are folded to 1 - al, and the
        ' sign is restored at the end.
        If al >= 1.0 Or al <= 0.0 Then
            GoTo ErrorExit
        ElseIf al <= 0.5 Then
            t = al
        Else
            t = 1.0 - al
        End If

        ' Example: al = 0.5 gives -ln(1) = 0, so the result is 0.
        ans = -Math.Log(4.0 * t * (1.0 - t))
        t = T0 + T1 * ans + T2 * (ans ^ 2) + T3 * (ans ^ 3) + T4 * (ans ^ 4) _
            + T5 * (ans ^ 5) + T6 * (ans ^ 6) + T7 * (ans ^ 7) + T8 * (ans ^ 8)

        If al <= 0.5 Then
            vnorm_dist = Math.Sqrt(ans * t)
        Else
            vnorm_dist = -Math.Sqrt(ans * t)
        End If
        Exit Function

ErrorExit:
        g_message = "統計値の計算に問題があります。(vnorm_dist)"
        vnorm_dist = G_DATAERROR

    End Function

    ' カイ二乗分布（ｘ２分布）
    '
    ' SL: 小数点2位まで正しい
    Public Function pchi2_dist(ByVal df As Integer, ByVal chi2 As Double) As Double
        ' Returns the upper-tail chi-square probability. Up to 40 degrees of freedom it uses exact
        ' finite series, split by parity; above that it uses a cube-root normal approximation.
        On Error GoTo ErrorExit

        If df <= 0 Or chi2 < 0.0 Then
            GoTo ErrorExit
        End If
        Dim ans0, ans1, z1, z2, n1, s1, s2, t1, t2 As Double
        Dim I, j As Integer
        If df <= 40 Then
            ' Even df: exp(-x/2) times the sum of (x/2)^k/k!. The product of even numbers 2..I
            ' equals 2^(I/2)·(I/2)!. Example: df = 2 skips the loop, giving exp(-chi2/2).
            If df Mod 2 = 0 Then
                ans0 = 1.0
                For I = 2 To df - 2 Step 2
                    ans1 = 1.0
                    For j = 2 To I Step 2
                        ans1 = ans1 * j
                    Next j
                    ans0 = ans0 + chi2 ^ (I / 2.0) / ans1
                Next I
                pchi2_dist = ans0 * Math.Exp(-chi2 / 2)
            Else
                ' Odd df: twice the normal tail at sqrt(chi2) plus a series whose denominators are
                ' products of odd numbers 3..I. For df = 1 only the normal term remains.
                ans0 = 0.0
                For I = 1 To df - 2 Step 2
                    ans1 = 1.0
                    For j = 3 To I Step 2
                        ans1 = ans1 * j
                    Next j
                    ans0 = ans0 + chi2 ^ (I / 2.0) / ans1
                Next I
                z1 = Math.Sqrt(chi2)
                z2 = pnorm_dist(z1)
                pchi2_dist = z2 * 2 + Math.Sqrt(2.0 / G_PINUMBER) * Math.Exp(-chi2 / 2) * ans0
            End If
        Else
            ' Standardizes the cube root of chi2/df with mean 1-2/(9df) and variance 2/(9df), then
            ' takes the normal upper tail.
            n1 = df
            s2 = 2.0 / 9 / n1
            s1 = ((chi2 / n1) ^ (1.0 / 3.0) - (1.0 - s2)) / Math.Sqrt(s2)
            t1 = pnorm_dist(s1)
            pchi2_dist = t1
        End If
        Exit Function

ErrorExit:
        g_message = "確率の計算に問題があります。(pchi2_dist)"
        pchi2_dist = G_DATAERROR

    End Function

    ''' <summary>
    ''' Returns the chi-square value whose upper-tail probability is al.
    ''' </summary>
    Public Function vchi2_dist(ByRef df As Integer, ByRef al As Double) As Double
        ' カイ二乗分布の逆関数
        'ＳＬ0827
        On Error GoTo ErrorExit

        If df <= 0 Or al > 1.0 Or al < 0.0 Then
            GoTo ErrorExit
        End If

        ' df = 1: the square of the normal quantile at al/2, since both tails of Z map onto one
        ' chi-square tail.
        If df = 1 Then
            Dim z As Double
            z = vnorm_dist(CDbl(al / 2))
            vchi2_dist = z * z
            Exit Function
        End If
        ' df = 2: the upper tail is exp(-x/2), which inverts to -2 ln(al).
        If df = 2 Then
            vchi2_dist = -2 * Math.Log(al)
            Exit Function
        End If
        Dim p1, x, p, chi2, err, x1, x2 As Double
        ' Bisects on x1 in (0,1), mapped to chi-square 1/x1 - 1, so larger x1 means a smaller
        ' statistic. Here chi2 and x are the lower and upper bounds of x1, not statistics. The
        ' tolerance is fixed once from the starting x1 of 0.5.
        If df >= 3 Then
            chi2 = 0.0 : x = 1.0
            x1 = 0.5 : p1 = 1.0 : err = Math.Abs(x1) * G_ERROR
            Do While Math.Abs(p1 - x1) > err
                p1 = x1
                x2 = ((1 / (x1)) - 1.0)
                p = pchi2_dist(df, x2)
                ' A tail probability below al means the statistic is too large, so the lower bound
                ' rises. If p equals al, neither bound moves and the loop ends on the next check.
                If p < al Then
                    chi2 = x1
                ElseIf p > al Then
                    x = x1
                End If
                x1 = (chi2 + x) / 2
            Loop
            vchi2_dist = ((1.0 / x1) - 1.0)
            Exit Function
        End If

ErrorExit:
        g_message = "統計値の計算に問題があります。(vchi2_dist)"
        vchi2_dist = G_DATAERROR

    End Function

    ' 自由度がdf1、df2のＦ分布の確率（ａＬより）
    '
    '２０２３０１２３　マイナスの値の場合、計算されないバグ修正
    '
    ' SL: 小数点10位まで正しい、外れ値ありで確認
    Public Function pf_dist(ByRef df1 As Integer, ByRef df2 As Integer, ByRef vl As Double) As Double

        ' Returns the upper-tail F probability from exact finite series in u = df2/(df1·vl+df2).
        ' The starting terms depend on the parity of each df; df1 terms are then added and df2
        ' terms subtracted. A negative vl returns G_DATAERROR without setting g_message.
        On Error GoTo ErrorExit

        If df1 <= 0 Or df2 <= 0 Or vl < 0 Then
            pf_dist = G_DATAERROR
            Exit Function 'データエラー
        End If

        Dim I, j, m As Integer
        Dim u, u0, u1, u2, u3, u4, ans, ans0, ans1 As Double
        Dim e1, e3 As Double

        ' Example: df1 = df2 = 2 gives ans0 = u = 1/(1+vl), and neither loop runs. vl = 0 makes u
        ' = 1 and the result 1.
        u = CDbl(df2) / (vl * CDbl(df1) + CDbl(df2))
        u0 = 1.0 - 2 * Math.Atan(Math.Sqrt((1 - u) / u)) / G_PINUMBER
        u1 = Math.Sqrt(u)
        u2 = 1 - Math.Sqrt(1 - u)
        u3 = u
        u4 = Math.Sqrt(u * (1 - u)) / G_PINUMBER
        e1 = Math.Sqrt(u) * (1.0 - u) / 2
        e3 = u * Math.Sqrt(1.0 - u) / 2

        i = df1 Mod 2: j = df2 Mod 2

        If i = 0 And j = 0 Then
            ans0 = u3 : ans1 = u * (1 - u)
        ElseIf i = 0 And j = 1 Then
            ans0 = u1 : ans1 = e1
        ElseIf i = 1 And j = 0 Then
            ans0 = u2 : ans1 = e3
        ElseIf i = 1 And j = 1 Then
            ans0 = u0 : ans1 = u4
        Else
            GoTo ErrorExit
        End If

        Dim m1 As Integer
        m = 2 - i
        m1 = 2 - j

        ' After this loop m equals df1 in every case, including when it runs no times; the second
        ' recurrence relies on that value in m + m1.
        For m = 2 - i To df1 - 2 Step 2 '偶数=２ 奇数＝１ ｍは初項
            ans0 = ans0 + 2 * ans1 / m : ans1 = (m + m1) * (1 - u) * ans1 / m
        Next m

        For m1 = 2 - j To df2 - 2 Step 2 '偶数=２ 奇数＝１ ｍは初項
            ans0 = ans0 - 2 * ans1 / m1 : ans1 = (m + m1) * u * ans1 / m1
        Next m1

        pf_dist = ans0
        Exit Function

ErrorExit:
        g_message = "確率の計算に問題があります。(pf_dist)"
        pf_dist = G_DATAERROR

    End Function

    ' 自由度が n1=df1 ,n2=df2 のＦ分布の逆分布を返す
    '
    ' SL: 一般的にはOK、特に自由度が小さいとき必ずしも連続になるようにはなっていない。
    Public Function vf_dist(ByRef df1 As Integer, ByRef df2 As Integer, ByRef al As Double) As Double
        ' Returns the F value whose upper-tail probability is al.
        On Error GoTo ErrorExit

        Dim u, v, vv, u1, u2, u3, x, p, chi1, chi2, vl, err, x1 As Double

        u = CDbl(df1) : v = CDbl(df2)
        If al < 0.0 Or al > 1.0 Or df1 <= 0 Or df2 <= 0 Then
            GoTo ErrorExit
        End If

        ' Both df above 30: solves the cube-root normal approximation in closed form for the cube
        ' root of F, using the normal quantile at al.
        If df1 > 30 And df2 > 30 Then
            u1 = 2.0 / 9 / u : u2 = 2.0 / 9 / v
            u3 = vnorm_dist(al)
            chi1 = (1.0 - u1) * (1.0 - u2)
            chi2 = u3 * Math.Sqrt((1.0 - u1) * (1.0 - u1) * u2 + (1.0 - u2) * (1.0 - u2) * _
                                  u1 - u1 * u2 * u3 * u3)
            x = (1.0 - u2) * (1.0 - u2) - u2 * u3 * u3
            vv = (chi1 + chi2) / x
            vf_dist = vv ^ 3
            Exit Function
        Else
            ' Bisects on the beta variable x1 and converts it to F with df2(1-x1)/(df1·x1), the
            ' inverse of the u used by pf_dist. The relative tolerance is 1e-11. chi1 and x are
            ' the lower and upper bounds.
            chi1 = 0.0 : x = 1.0
            x1 = 0.5 : err = 0.00000000001 : p = 1.0
            Do While Math.Abs(x1 - p) > Math.Abs(x1) * err
                p = x1
                vl = v * (1.0 - x1) / u / x1
                chi2 = pf_dist(df1, df2, vl)
                If chi2 < al Then chi1 = x1
                If chi2 > al Then x = x1
                x1 = (chi1 + x) / 2
            Loop
            vf_dist = v * (1.0 - x1) / u / x1
            Exit Function
        End If

ErrorExit:
        g_message = "統計値の計算に問題があります。(vf_dist)"
        vf_dist = G_DATAERROR

    End Function

    ' t分布の値を返す
    '
    ' SL: 発散はしないが、大きい値を設定すると途中でゼロと判断されてしまい不正確になる。
    Public Function pt_dist(ByRef df As Integer, ByRef t As Double) As Double
        ' Returns P(T > t) from the F(1,df) tail at t², which covers both tails, so it is halved
        ' and reflected for negative t. Example: t = 0 gives 1/2.
        On Error GoTo ErrorExit

        If df < 1 Then
            GoTo ErrorExit
        End If

        Dim ans As Double

        ans = pf_dist(1, df, t * t)
        If ans = G_DATAERROR Then GoTo ErrorExit

        If t >= 0.0 Then
            pt_dist = ans / 2.0
        Else
            pt_dist = 1.0 - ans / 2.0
        End If
        Exit Function

ErrorExit:
        g_message = "確率の計算に問題があります。(pt_dist)"
        pt_dist = G_DATAERROR

    End Function

    ' t分布の逆分布を返す
    '
    ' SL: ok
    Public Function vt_dist(ByRef df As Integer, ByRef al As Double) As Double
        ' Returns the upper-tail t quantile as the normal quantile plus correction terms in powers
        ' 1/df through 1/df^5.
        On Error GoTo ErrorExit

        Dim u, ans As Double
        Dim u1(5) As Double
        Dim N As Double

        N = CDbl(df)
        If df < 1 Or al < 0.0 Or al > 1.0 Then
            GoTo ErrorExit
        End If

        ' al = 0 or 1 passes the range check, but vnorm_dist rejects it, and that rejection is
        ' caught here.
        u = vnorm_dist(al) : If u = G_DATAERROR Then GoTo ErrorExit
        u1(0) = u
        u1(1) = (u ^ 3 + u) / 4.0
        u1(2) = (u ^ 5 * 5.0 + u ^ 3 * 16.0 + u * 3.0) / 32.0 / 3.0
        u1(3) = (u ^ 7 * 3.0 + u ^ 5 * 19.0 + u ^ 3 * 17.0 - u * 15.0) / 128.0 / 3.0
        u1(4) = (u ^ 9 * 79.0 + u ^ 7 * 776.0 + u ^ 5 * 1482.0 - u ^ 3 * 1920.0 - _
                 u * 945.0) / 2048.0 / 45.0
        u1(5) = (u ^ 11 * 27.0 + u ^ 9 * 339.0 + u ^ 7 * 930.0 - u ^ 5 * 1782.0 - _
                 u ^ 3 * 765.0 + u * 17955.0) / 8192.0 / 45.0

        Dim I As Integer
        ' Example: al = 0.5 makes u = 0, so every term vanishes and the result is 0.
        ans = u1(0)
        For I = 1 To 5
            ans = ans + u1(I) / N ^ I
        Next I

        vt_dist = ans
        Exit Function

ErrorExit:
        g_message = "統計値の計算に問題があります。(vt_dist)"
        vt_dist = G_DATAERROR

    End Function

End Module
