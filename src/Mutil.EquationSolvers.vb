' Solves systems of equations and fits parameters where each equation is a text expression whose
' parameters are space-separated tokens. get_param2 and get_paramlp collect the sorted, distinct
' parameter names from the expressions. set_param and set_cparam write numeric values into the
' expression text, which valexp or cvalexp then evaluate. The solvers call these again and again
' with slightly shifted values to get finite-difference derivatives, using the shared settings
' maxloop, dx and looperror, and they report the outcome through return codes and g_message.
' Option Compare Text makes plain string comparisons in this file case-insensitive.
Option Compare Text
Imports System.Math
Partial Module Mutil
    'エラー定数

    Public Sub get_param2(ByVal neq As Integer, ByVal seq() As String, ByRef npar As Integer, ByRef spar() As String)
        'パラメーターを取得。複数に渡る場合が考慮されている。
        Dim i, j, m, k, n As Integer
        Dim ds, p As String
        Dim v() As String, w() As Integer
        Dim st(100) As String
        Dim fg As Integer
        ' Collects the distinct tokens of seq that isparam accepts into st, sorts them with
        ' str_bubble_sort and, unless that returns 1, writes them to spar with their count in
        ' npar. On a return of 1, both outputs are left unchanged. Only text followed by a space
        ' is examined, so a last token with no trailing space is never looked at. st holds at most
        ' 101 names, and the caller must size spar for k entries.
        ReDim v(neq - 1)
        For i = 0 To neq - 1
            v(i) = seq(i)
        Next i
        k = 0
        For i = 0 To neq - 1
            ' Each pass takes the text before the first space as a token, then drops it along with
            ' the space, until no space is left.
            j = InStr(1, v(i), " ", CompareMethod.Text)
            Do While j > 0
                ds = SLeft(v(i), j - 1)
                If isparam(ds) Then
                    If k = 0 Then
                        st(k) = ds
                        k = k + 1
                    Else
                        fg = 0
                        For m = 0 To k - 1
                            ' Duplicates are matched with =, which Option Compare Text makes
                            ' case-insensitive, so "A" and "a" count as one parameter and the
                            ' first spelling is kept.
                            If ds = st(m) Then
                                fg = 1
                                Exit For
                            End If
                        Next m
                        If fg = 0 Then
                            st(k) = ds
                            k = k + 1
                        End If
                    End If
                End If
                v(i) = SRight(v(i), Len(v(i)) - j)
                j = InStr(1, v(i), " ", CompareMethod.Text)
            Loop
        Next

        ' When no token qualifies, k is 0 and w becomes an empty array.
        ReDim w(k - 1)
        fg = str_bubble_sort(k, st, w, 0)
        If fg = 1 Then
        Else
            npar = k
            For i = 0 To k - 1
                spar(i) = st(i)
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Same collection as get_param2, except that a token qualifies when it is not numeric and
    ''' chk_defword returns 0 for it, rather than when isparam accepts it.
    ''' </summary>
    Public Sub get_paramlp(ByVal neq As Integer, ByVal seq() As String, ByRef npar As Integer, ByRef spar() As String)
        'パラメーターを取得。複数に渡る場合が考慮されている。
        Dim i, j, m, k, n As Integer
        Dim ds, p As String
        Dim v() As String, w() As Integer
        Dim st(100) As String
        Dim fg As Integer
        ReDim v(neq - 1)
        For i = 0 To neq - 1
            v(i) = seq(i)
        Next i
        k = 0
        For i = 0 To neq - 1
            j = InStr(1, v(i), " ", CompareMethod.Text)
            Do While j > 0
                ds = SLeft(v(i), j - 1)
                If IsNumeric(ds) = False And chk_defword(ds) = 0 Then
                    If k = 0 Then
                        st(k) = ds
                        k = k + 1
                    Else
                        fg = 0
                        For m = 0 To k - 1
                            If ds = st(m) Then
                                fg = 1
                                Exit For
                            End If
                        Next m
                        If fg = 0 Then
                            st(k) = ds
                            k = k + 1
                        End If
                    End If
                End If
                v(i) = SRight(v(i), Len(v(i)) - j)
                j = InStr(1, v(i), " ", CompareMethod.Text)
            Loop
        Next

        ReDim w(k - 1)
        fg = str_bubble_sort(k, st, w, 0)
        If fg = 1 Then
        Else
            npar = k
            For i = 0 To k - 1
                spar(i) = st(i)
            Next i
        End If

    End Sub

    Public Function set_string(ByVal st As String, ByVal st1 As String, ByVal st2 As String) As String

        Dim i As Integer
        ' Replaces every occurrence of st1 in st with st2, and st2 always carries a leading space.
        ' The padding lets a match at the very start be handled like any other, and the first
        ' character is removed again before returning.
        If SLeft(st, 1) <> " " Then st = " " & st      '念のため先頭にスペースを入れた
        If SLeft(st2, 1) <> " " Then st2 = " " & st2      '念のため先頭にスペースを入れた

        i = InStr(1, st, st1, CompareMethod.Text)
        Do While i > 0
            st = SLeft(st, i - 1) & st2 & SRight(st, Len(st) - i - Len(st1) + 1)
            ' The search resumes just past the inserted text, so st2 is never searched again even
            ' if it contains st1.
            i = InStr(i + Len(st2), st, st1, CompareMethod.Text)
        Loop
        st = SRight(st, Len(st) - 1)        'スペースを取る
        set_string = st
    End Function


    ''' <summary>
    ''' Replaces each whole-token occurrence of a parameter, matched case-insensitively as " name ",
    ''' with the text Format gives for its value, keeping the spaces around it. Only a leading space
    ''' is added, so a name at the very end of st needs its own trailing space to be found. Example
    ''' with spar(0)="a", vpar(0)=2: "a a " is padded to " a a ", which becomes " 2 a ", and then "
    ''' 2 2 ", which is returned as "2 2 ".
    ''' </summary>
    Public Function set_param(ByVal st As String, ByVal npar As Integer, ByVal spar() As String, ByVal vpar() As Double) As String

        Dim i, j As Integer
        Dim str As String
        If SLeft(st, 1) <> " " Then st = " " & st      '念のため先頭にスペースを入れた

        For i = 0 To npar - 1
            str = " " & spar(i) & " "
            j = InStr(1, st, str, CompareMethod.Text)
            Do While j > 0
                st = SLeft(st, j - 1) & " " & Format(vpar(i), "") & " " & SRight(st, Len(st) - j - Len(str) + 1)
                ' Resumes at the space after the inserted value, which may also be the leading
                ' space of the next occurrence. In the example above the second search starts at
                ' position 3.
                j = InStr(j + Len(Format(vpar(i), "")) + 1, st, str, CompareMethod.Text)
            Loop
        Next


        st = SRight(st, Len(st) - 1)        'スペースを取る
        set_param = st
    End Function


    ''' <summary>
    ''' Complex counterpart of set_param. Each value is turned into text by repcomplex and set_expr
    ''' once, before any substitution, and every " name " token is replaced by a space plus that
    ''' text.
    ''' </summary>
    Public Function set_cparam(ByVal st As String, ByVal npar As Integer, ByVal spar() As String, ByVal vpar() As complex) As String

        Dim i, j As Integer
        Dim str As String
        Dim sttmp() As String
        If SLeft(st, 1) <> " " Then st = " " & st      '念のため先頭にスペースを入れた


        ReDim sttmp(npar - 1)
        For i = 0 To npar - 1
            sttmp(i) = " " & set_expr(repcomplex(vpar(i), "0.000000000000"))
        Next i

        For i = 0 To npar - 1
            str = " " & spar(i) & " "
            j = InStr(1, st, str, CompareMethod.Text)
            Do While j > 0
                st = SLeft(st, j - 1) & sttmp(i) & SRight(st, Len(st) - j - Len(str) + 1)
                ' Resumes one character before the end of the inserted text, so the substituted
                ' value is not searched again.
                j = InStr(j + Len(sttmp(i)) - 1, st, str, CompareMethod.Text)
            Loop
        Next


        st = SRight(st, Len(st) - 1)        'スペースを取る
        set_cparam = st

    End Function


    ''' <summary>
    ''' Solves neq equations for npar real parameters by Newton's method. Each pass evaluates every
    ''' equation at v, estimates the Jacobian by central differences, solves J·Δ = −f by Cramer's
    ''' rule and adds Δ to v. The matrices are npar by npar, so in practice neq must equal npar:
    ''' extra equations index past the matrices and reach the error handler, and fewer equations
    ''' leave zero rows and a zero determinant. Returns 0 and writes the roots to vpar, or returns 1
    ''' and leaves vpar as given.
    ''' </summary>
    Public Function eqsolver(ByVal neq As Integer, ByVal seq() As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double) As Integer
        On Error GoTo L1

        Dim i, j, k, m As Integer
        Dim str, str1, p As String
        Dim v(npar - 1) As Double
        Dim vtmp(1) As Double
        Dim err, errsum, errmax As Double
        Dim dya() As Double
        Dim dyav(,) As Double
        Dim dxa(,) As Double
        Dim tmp1, tmp2 As Double
        Dim rmat(,), tmat(,) As Double
        Dim intv() As Double

        For i = 0 To npar - 1
            v(i) = vpar(i)
        Next

        '初期化
        ReDim vtmp(1)
        ReDim dya(neq - 1)
        ReDim dyav(neq - 1, npar - 1)
        ReDim dxa(npar - 1, npar - 1)
        ReDim rmat(2 * neq - 1, 2 * npar - 1)
        ReDim tmat(npar - 1, npar - 1)
        ReDim intv(npar - 1)

        For i = 0 To maxloop - 1
            '-------------------
            'dya()の計算
            '-------------------
            For j = 0 To neq - 1
                For m = 0 To npar - 1
                    For k = 0 To npar - 1
                        ' intv is the probe vector here and later holds the Newton step. It is
                        ' reset from v for each m, so only one coordinate is shifted at a time.
                        intv(k) = v(k)
                    Next k
                    str = set_param(seq(j), npar, spar, intv)
                    ' dya(j) is the residual of equation j at v. It does not depend on m but is
                    ' recomputed for each m.
                    dya(j) = valexp(0, str)
                    '-------------------
                    'dyav()の計算
                    '-------------------
                    For k = 0 To 1
                        ' k=0 and k=1 give v(m)−dx/2 and v(m)+dx/2, so the quotient below is a
                        ' central difference over width dx. For example, v(m)=2 with dx=0.001
                        ' probes 1.9995 and 2.0005.
                        intv(m) = v(m) + (k - 0.5) * dx
                        str = set_param(seq(j), npar, spar, intv)
                        vtmp(k) = valexp(0, str)
                        ' A probe result at or below G_DATAERROR counts as a failed evaluation and
                        ' ends the solve with 1.
                        If vtmp(k) <= G_DATAERROR Then GoTo L1
                    Next k
                    dyav(j, m) = (vtmp(1) - vtmp(0)) / dx

                Next m
            Next j
            '-------------------
            'dxa()の計算
            '-------------------
            For j = 0 To neq - 1
                For m = 0 To npar - 1
                    dxa(j, m) = dyav(j, m)
                Next m
            Next j
            tmp2 = mat_det(dxa, npar)     'dxaの行列式を求める
            ' A zero determinant gives no Cramer solution, so the solve fails with 1.
            If tmp2 = 0 Then GoTo L1
            ' Cramer's rule: column m is replaced by −f, and the ratio of the two determinants is
            ' step component m.
            For m = 0 To npar - 1
                For j = 0 To neq - 1
                    For k = 0 To npar - 1
                        If k = m Then
                            tmat(j, k) = -dya(j)
                        Else
                            tmat(j, k) = dyav(j, k)
                        End If
                    Next k
                Next j
                tmp1 = mat_det(tmat, npar)
                intv(m) = tmp1 / tmp2
            Next m
            '-------------
            '誤差評価
            '-------------
            errmax = 0
            errsum = 0
            For m = 0 To npar - 1
                ' The step is applied before the convergence test, so the final small step is part
                ' of the result. The test uses the largest step component, and errsum=0 catches an
                ' exact zero step.
                v(m) = v(m) + intv(m)
                If Abs(intv(m)) > errmax Then
                    errmax = Abs(intv(m))
                End If
                errsum = errsum + Abs(intv(m))
            Next m
            If errsum = 0 Then Exit For
            If errmax < looperror Then Exit For

        Next i
        ' After an Exit For, i is below maxloop; only a loop that ran to the end leaves i equal to
        ' maxloop.
        If i >= maxloop Then
            g_message = "ループが最後まで来ました。"
            GoTo L1
        End If

        For i = 0 To npar - 1
            vpar(i) = v(i)

        Next


        Return 0

L1:
        Return 1
    End Function


    ''' <summary>
    ''' Complex Newton solver that splits each unknown into real and imaginary parts and each
    ''' equation into real and imaginary residuals, then solves the resulting real 2n by 2n system
    ''' by Cramer's rule. Row i holds real parts and row neq+i imaginary parts of equation i. Column
    ''' k is the derivative with respect to Re v(k), and column npar+k with respect to Im v(k).
    ''' </summary>
    Public Function ceqsolver(ByVal neq As Integer, ByVal seq() As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As complex) As Integer

        On Error GoTo L1


        Dim i, j, k, l, m, n, lp As Integer
        Dim str As String
        Dim v(npar - 1) As complex
        Dim vtmp(1) As complex
        Dim cintv() As complex
        Dim err, errmax As Double
        Dim dya() As Double
        Dim dyav(,) As Double
        Dim tmp1, tmp2 As Double
        Dim rmat(,), tmat(,) As Double
        Dim intv() As Double

        ' The doubled system is square only when the counts match, so a mismatch is rejected
        ' before any work is done.
        If neq <> npar Then
            g_message = "方程式と変数の数が合いません。(ceqsolver)"
            Return 1
        End If



        '--------------
        '初期化
        '--------------
        For i = 0 To npar - 1
            v(i) = vpar(i)
        Next

        ReDim vtmp(1)
        ReDim cintv(npar - 1)
        ReDim dya(2 * neq - 1)
        ReDim dyav(2 * neq - 1, 2 * npar - 1)
        ReDim rmat(2 * neq - 1, 2 * npar - 1)
        ReDim tmat(2 * neq - 1, 2 * npar - 1)
        ReDim intv(2 * npar - 1)

        For lp = 0 To maxloop - 1

            '-------------------
            'dya()の計算
            '-------------------
            For i = 0 To neq - 1
                ' The evaluation of equation i runs twice with the same inputs: m=0 keeps the real
                ' parts of every result and m=1 keeps the imaginary parts.
                For m = 0 To 1
                    '-------------------------------
                    'パラメータのコピー
                    '-------------------------------
                    For k = 0 To npar - 1
                        cintv(k) = v(k)
                    Next k
                    '-------------------------------
                    str = set_cparam(seq(i), npar, spar, cintv)
                    vtmp(0) = cvalexp(0, str)
                    If m = 0 Then
                        dya(i) = vtmp(0).x
                    Else
                        dya(neq + i) = vtmp(0).y
                    End If
                    '-------------------
                    'dyav()の計算
                    '-------------------
                    For k = 0 To npar - 1

                        For n = 0 To 1
                            '-------------------------------
                            'パラメータのコピー
                            '-------------------------------
                            For l = 0 To npar - 1
                                cintv(l) = v(l)
                            Next l
                            '-------------------------------
                            For j = 0 To 1
                                ' n chooses whether the real or imaginary part of v(k) is shifted,
                                ' and j chooses the side, ±dx/2, giving central differences as in
                                ' eqsolver.
                                If n = 0 Then
                                    cintv(k).x = v(k).x + (j - 0.5) * dx
                                Else
                                    cintv(k).y = v(k).y + (j - 0.5) * dx
                                End If
                                str = set_cparam(seq(i), npar, spar, cintv)
                                vtmp(j) = cvalexp(0, str)
                                ' Applies the G_DATAERROR failure test to the negated modulus of
                                ' the complex result. A hit ends the solve with 1 and sets the
                                ' error message.
                                If -(vtmp(j).x ^ 2 + vtmp(j).y ^ 2) ^ 0.5 <= G_DATAERROR Then GoTo L1
                            Next j
                            If m = 0 And n = 0 Then
                                dyav(i, k) = (vtmp(1).x - vtmp(0).x) / dx
                            ElseIf m = 0 And n = 1 Then
                                dyav(i, npar + k) = (vtmp(1).x - vtmp(0).x) / dx
                            ElseIf m = 1 And n = 0 Then
                                dyav(neq + i, k) = (vtmp(1).y - vtmp(0).y) / dx
                            ElseIf m = 1 And n = 1 Then
                                dyav(neq + i, npar + k) = (vtmp(1).y - vtmp(0).y) / dx
                            End If
                        Next n
                    Next k
                Next m
            Next i

            '-------------------
            'dxa()の計算
            '-------------------

            For i = 0 To 2 * neq - 1
                For k = 0 To 2 * npar - 1
                    rmat(i, k) = dyav(i, k)
                Next k
            Next i
            tmp2 = mat_det(rmat, 2 * npar)     'dxaの行列式を求める
            If tmp2 = 0 Then GoTo L1
            For j = 0 To 2 * npar - 1
                For i = 0 To 2 * neq - 1
                    For k = 0 To 2 * npar - 1
                        If k = j Then
                            tmat(i, k) = -dya(i)
                        Else
                            tmat(i, k) = dyav(i, k)
                        End If
                    Next k
                Next i
                tmp1 = mat_det(tmat, 2 * npar)
                intv(j) = tmp1 / tmp2
            Next j
            '-------------
            '誤差評価
            '-------------
            errmax = 0
            For j = 0 To 2 * npar - 1
                If Abs(intv(j)) > errmax Then
                    errmax = Abs(intv(j))
                End If
            Next j
            ' Convergence is tested before the update, so the final step below looperror is not
            ' added to v.
            If errmax < looperror Then
                Exit For
            End If

            For i = 0 To npar - 1
                ' intv(0..npar−1) are the real-part steps and intv(npar..2npar−1) the
                ' imaginary-part steps, matching the column layout of dyav.
                v(i).x = v(i).x + intv(i)
                v(i).y = v(i).y + intv(npar + i)
            Next


        Next lp

        '----------------
        'ベクトル値の取得
        '----------------
        For i = 0 To npar - 1
            vpar(i) = v(i)
        Next

        Return 0

L1:
        ' Assigning the function name and then falling off the end returns 1.
        ceqsolver = 1
        g_message = "複素数方程式の解法に問題があります。(ceqsolver)"

    End Function
    ''' <summary>
    ''' Fits the parameters of one expression to column col of the current grid page by least
    ''' squares, one parameter at a time. For each parameter it repeats 1-D Newton steps ds = −S′/S″
    ''' on the sum of squared residuals S until the relative step is below looperror. It then sweeps
    ''' all parameters again, until no parameter changes by more than looperror relative to the
    ''' previous sweep. Returns 0 with vpar updated, 1 when a loop runs out or an error occurs, and
    ''' 2 when more than maxsecond seconds have passed; in the last two cases vpar is left as given.
    ''' </summary>
    Public Function minsqsolver(ByVal col As Integer, ByVal seq As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double, ByVal maxsecond As Integer) As Integer
        On Error GoTo L1


        Dim i, j, k, l, m, n As Integer
        Dim val1, val2 As Double
        Dim vtmp() As Double
        Dim wk() As Double
        Dim dxa, ddxa, ds As Double
        Dim str As String
        Dim v(npar - 1) As Double
        Dim vtmp1(1) As Double
        Dim vtmp2(1, 1) As Double
        Dim dya() As Double
        Dim dyav(,) As Double
        Dim ddya(,) As Double
        Dim ddyav(,) As Double
        Dim tmp1, tmp2 As Double
        Dim rmat(,), tmat(,) As Double
        Dim intv() As Double
        Dim ch As Integer
        Dim st, en As DateTime

        g_message = "処理に問題があります。(minsqsolver)"

        ReDim vtmp1(1)
        ReDim vtmp(npar - 1)
        ReDim wk(npar - 1)
        For i = 0 To npar - 1
            vtmp(i) = vpar(i)
            wk(i) = vtmp(i)
        Next

        ' Start time for the maxsecond limit, which is checked only once per outer sweep.
        st = Now()
        'ループ１（パラメータのループ）
        For k = 0 To maxloop - 1

            'ループ２（１パラメータ当たりの最低探索）
            For i = 0 To npar - 1
                For m = 0 To maxloop - 1

                    'ベクトルのコピー
                    For n = 0 To npar - 1
                        v(n) = vtmp(n)
                    Next n

                    '１次微分を求める（正）
                    For j = 0 To 1
                        ' The step width is relative, dx·|vtmp(i)|. With vtmp(i)=4 and dx=0.001
                        ' the width is 0.004, giving probes 3.998 and 4.002. A parameter at
                        ' exactly 0 gets a zero width.
                        v(i) = vtmp(i) + (j - 0.5) * (dx * Abs(vtmp(i)))
                        str = set_param(seq, npar, spar, v)
                        vtmp1(j) = 0.0#
                        ch = 0
                        For n = 1 To g_rownumber(g_currentpage)
                            val1 = g_grid(g_currentpage, n, col)
                            val2 = valexp(n, str)
                            ' A row counts only when its col cell is not empty, the expression
                            ' evaluates for that row without G_DATAERROR, and its column-0 cell
                            ' does not start with "@".
                            If CStr(g_grid(g_currentpage, n, col)) <> "" And val2 <> G_DATAERROR And SLeft(g_grid(g_currentpage, n, 0), 1) <> "@" Then
                                ch = ch + 1
                                vtmp1(j) = vtmp1(j) + ((val1 - val2) ^ 2)
                            End If
                        Next n
                    Next j
                    dxa = (vtmp1(1) - vtmp1(0)) / (dx * Abs(vtmp(i)))
                    '２次微分を求める（負）
                    For j = 0 To 1
                        For n = 0 To 1
                            ' j+n−1 gives the offsets −h, 0, 0 and +h, so the quotient below is
                            ' (S(+h) − 2S(0) + S(−h))/h². With h=0.004 around 4, the points are
                            ' 3.996, 4 and 4.004.
                            v(i) = vtmp(i) + (j + n - 1) * dx * Abs(vtmp(i))
                            str = set_param(seq, npar, spar, v)
                            vtmp2(j, n) = 0.0#
                            ch = 0
                            For l = 1 To g_rownumber(g_currentpage)
                                val1 = g_grid(g_currentpage, l, col)
                                val2 = valexp(l, str)
                                If CStr(g_grid(g_currentpage, l, col)) <> "" And val2 <> G_DATAERROR And SLeft(g_grid(g_currentpage, l, 0), 1) <> "@" Then
                                    ch = ch + 1
                                    vtmp2(j, n) = vtmp2(j, n) + ((val1 - val2) ^ 2)
                                End If
                            Next l
                        Next n
                    Next j

                    ddxa = (vtmp2(1, 1) - vtmp2(1, 0) - vtmp2(0, 1) + vtmp2(0, 0)) / ((dx * Abs(vtmp(i))) ^ 2)
                    'パラメータの編集
                    ds = -dxa / ddxa
                    vtmp(i) = vtmp(i) + ds
                    ' Newton steps for this parameter stop once the step is below looperror
                    ' relative to the new value.
                    If Abs(ds / vtmp(i)) < looperror Then
                        Exit For
                    End If

                Next m
                If m >= maxloop Then
                    g_message = "ループ２が最後まで来ました。(minsqsolver)"
                    GoTo L1
                End If
            Next i
            i = 0
            For j = 0 To npar - 1
                ' wk holds the previous sweep's values, and i is reused as a flag, where 1 means
                ' some parameter still moved.
                If Abs((wk(j) - vtmp(j)) / vtmp(j)) > looperror Then
                    i = 1
                    Exit For
                End If
            Next
            If i = 0 Then Exit For
            For j = 0 To npar - 1
                wk(j) = vtmp(j)
            Next
            en = Now()
            If DateDiff(DateInterval.Second, st, en) > maxsecond Then
                g_message = "制限時間を超えました。(minsqsolver)"
                Return 2
            End If
        Next k
        If k >= maxloop Then
            g_message = "ループ１が最後まで来ました。"
            GoTo L1
        End If

        For i = 0 To npar - 1
            vpar(i) = vtmp(i)
        Next


        Return 0

L1:
        Return 1
    End Function

    ''' <summary>
    ''' Finds a stationary point of a single expression by Newton's method in all parameters at
    ''' once. The gradient comes from central differences and the Hessian from four-point
    ''' differences, and the step solves H·Δ = −g by Cramer's rule. vpar doubles as the probe
    ''' vector, so it holds the result on a return of 0 but is left at the last probe point when 1
    ''' is returned.
    ''' </summary>
    Public Function minsqsolver2(ByVal seq As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double) As Integer
        On Error GoTo L1


        Dim i, j, k, l, m, n As Integer
        Dim val1, val2 As Double
        Dim vtmp() As Double
        Dim dxa As Double
        Dim str As String
        Dim v(npar - 1) As Double
        Dim vtmp1(1) As Double
        Dim vtmp2(1, 1) As Double
        Dim dya() As Double
        Dim ddya(,) As Double
        Dim ddyav(,) As Double
        Dim ichk() As Integer
        Dim tmp1, tmp2 As Double
        Dim rmat(,), tmat(,) As Double
        Dim intv() As Double

        '------------------
        '初期値の取得
        '------------------
        g_message = "処理に問題があります。(minsqsolver)"
        ReDim ichk(npar - 1)
        ReDim vtmp(npar - 1)
        ReDim ddya(npar - 1, npar - 1)
        ReDim ddyav(npar - 1, npar - 1)
        ReDim rmat(npar - 1, npar - 1)
        ReDim tmat(npar - 1, npar - 1)
        ReDim dya(npar - 1)
        ReDim intv(npar - 1)
        For i = 0 To npar - 1
            vtmp(i) = vpar(i)
            ichk(i) = 0
        Next i
        '----------------
        'マルカート法の開始
        '----------------
        For n = 0 To maxloop - 1
            '-------------------
            'ベクトルプロセス
            '-------------------
            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    vpar(j) = vtmp(j)
                Next j
                '１次微分を求める
                For k = 0 To 1
                    ' Probes ±dx/2 around vtmp(i); the other entries were reset from vtmp just
                    ' above.
                    vpar(i) = vtmp(i) + (k - 0.5) * dx
                    str = set_param(seq, npar, spar, vpar)
                    val1 = valexp(0, str)
                    vtmp1(k) = val1
                Next k
                dya(i) = (vtmp1(1) - vtmp1(0)) / dx
            Next i
            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    For k = 0 To npar - 1
                        vpar(k) = vtmp(k)
                    Next k
                    '２次微分を求める
                    For k = 0 To 1
                        For l = 0 To 1
                            ' On the diagonal the two offsets add to −dx, 0, 0 and +dx, so the
                            ' formula below becomes (f(+dx) − 2f + f(−dx))/dx². Off the diagonal
                            ' it is the mixed central difference.
                            If i = j Then
                                vpar(i) = vtmp(i) + (k - 0.5) * dx + (l - 0.5) * dx
                            Else
                                vpar(i) = vtmp(i) + (k - 0.5) * dx
                                vpar(j) = vtmp(j) + (l - 0.5) * dx
                            End If
                            str = set_param(seq, npar, spar, vpar)
                            val1 = valexp(0, str)
                            vtmp2(k, l) = val1

                        Next l
                    Next k
                    ddya(i, j) = (vtmp2(1, 1) - vtmp2(1, 0) - vtmp2(0, 1) + vtmp2(0, 0)) / (dx * dx)
                Next j
            Next i

            '-------------------
            'ddyav()の計算
            '-------------------
            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    rmat(i, j) = ddya(i, j)
                Next j
            Next i
            tmp2 = mat_det(rmat, npar)     'dxaの行列式を求める
            If tmp2 = 0 Then
                g_message = "計算に問題があります。(minsqsolver2)"
                GoTo L1
            End If
            For j = 0 To npar - 1
                For i = 0 To npar - 1
                    For k = 0 To npar - 1
                        If k = j Then
                            tmat(i, k) = -dya(i)
                        Else
                            tmat(i, k) = ddya(i, k)
                        End If
                    Next k
                Next i
                tmp1 = mat_det(tmat, npar)
                intv(j) = tmp1 / tmp2
            Next j
            '------------
            '終了判定
            '------------
            tmp1 = 0
            For i = 0 To npar - 1
                tmp1 = tmp1 + intv(i) ^ 2
            Next i
            tmp1 = (tmp1 / npar) ^ 0.5
            If tmp1 < looperror Then
                Exit For
            End If
            For i = 0 To npar - 1
                vtmp(i) = vtmp(i) + intv(i)
            Next

        Next n

        ' Running out of iterations falls through to L1 and returns 1.
        If n >= maxloop Then
            g_message = "ループが最後まで来ました。(minsqsolver)"
        Else
            For i = 0 To npar - 1
                vpar(i) = vtmp(i)
            Next
            Return 0
        End If

L1:

        Return 1
    End Function

    ''' <summary>
    ''' Gradient descent with a step of 0.001, on either the expression itself (col = 0) or the mean
    ''' squared residual against grid column col. It returns 0 with vpar set when the mean squared
    ''' gradient component falls below looperror. Otherwise it returns 1, after maxloop passes or on
    ''' an error, with vpar left at the last probe point.
    ''' </summary>
    Public Function minsqsolver3(ByVal col As Integer, ByVal seq As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double) As Integer
        On Error GoTo L0


        Dim i, j, k, m, n As Integer
        Dim val1, val2, sum, val3 As Double
        Dim vtmp() As Double
        Dim dxa As Double
        Dim ch As Integer
        Dim str, STR1 As String
        Dim v(npar - 1) As Double
        Dim vtmp1(1) As Double
        Dim vtmp2(1, 1) As Double
        Dim dya() As Double
        Dim ddya(,) As Double
        Dim ddyav(,) As Double
        Dim ichk() As Integer
        Dim tmp1, tmp2 As Double
        Dim rmat(,), tmat(,) As Double
        Dim intv() As Double
        Dim dva As Double


        g_message = "処理に問題があります。(minsqsolver3)"


        '------------------
        '初期値の取得
        '------------------
        ReDim dya(npar - 1)
        ReDim vtmp(npar - 1)
        For i = 0 To npar - 1
            vtmp(i) = vpar(i)

        Next i
        ds = 0.1
        For n = 0 To maxloop - 1
            STR1 = set_param(seq, npar, spar, vtmp)
            ' val3 is the value before this pass's step, used below to judge whether the step made
            ' things worse.
            val3 = valexp(0, STR1)
            For j = 0 To npar - 1
                For k = 0 To npar - 1
                    vpar(k) = vtmp(k)
                Next k
                For i = 0 To 1
                    vpar(j) = vtmp(j) + (i - 0.5) * dx
                    STR1 = set_param(seq, npar, spar, vpar)
                    If col = 0 Then
                        val1 = valexp(0, STR1)
                        vtmp1(i) = val1
                    Else
                        ' Rows with an empty cell or a G_DATAERROR result are skipped, and the sum
                        ' is divided by the number of rows kept, making it a mean square.
                        vtmp1(i) = 0.0#
                        ch = 0
                        For m = 1 To g_rownumber(g_currentpage)
                            val2 = g_grid(g_currentpage, m, col)
                            val1 = valexp(m, STR1)
                            If CStr(g_grid(g_currentpage, m, col)) <> "" And val1 <> G_DATAERROR Then
                                ch = ch + 1
                                vtmp1(i) = vtmp1(i) + (val2 - val1) ^ 2
                            End If
                        Next m
                        vtmp1(i) = vtmp1(i) / ch
                    End If
                Next i
                dya(j) = (vtmp1(1) - vtmp1(0)) / dx
            Next j
            ch = 0
            dva = 0.0#
            For i = 0 To npar - 1
                dva = dva + dya(i) ^ 2
            Next i
            ' dva is the mean squared gradient component. For example, a gradient of (0.1, 0.2)
            ' gives (0.01+0.04)/2 = 0.025.
            dva = dva / npar
            If dva < looperror Then
                Exit For
            End If
            ds = 0.001
            For i = 0 To npar - 1
                vtmp(i) = vtmp(i) - ds * dya(i)
            Next i
            '収束判定

            STR1 = set_param(seq, npar, spar, vtmp)
            val2 = valexp(0, STR1)
            ' When the step raised the value, 0.9 of it is taken back, leaving a tenth. A
            ' component with gradient 2 moves −0.002, then +0.0018, for a net −0.0002.
            If val2 > val3 Then
                For i = 0 To npar - 1

                    vtmp(i) = vtmp(i) + ds * dya(i) * 0.9    'マイナスをプラスにしたとき！！！！　@！！！
                Next

            End If

        Next n
        ' Exhausting maxloop goes to L0 and returns 1.
        If n >= maxloop Then
        Else
            For i = 0 To npar - 1
                vpar(i) = vtmp(i)
            Next
            Return 0
        End If

L0:

        Return 1
    End Function


End Module
