' Fits the numeric parameters of an expression string by iterative least squares. Each solver
' copies vpar into a working array at, builds trial expressions by passing seq, the names in spar
' and trial values to set_param, and evaluates them with valexp. minsqsolver4 adjusts one
' parameter at a time with finite-difference Newton steps. minsqsolver5, minsqsolver_new and
' minsqsolver6 take damped joint steps, with a factor lam that grows tenfold after a rejected step
' and shrinks tenfold after an accepted one. All share module state (g_grid, gs_data, dx,
' looperror, maxloop) and return 0 after writing vpar on success, or 1 with g_message set.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Mutil
    ''' <summary>
    ''' Minimizes S, the sum of squared differences between column col of the current grid page and
    ''' the model, one parameter at a time. For parameter c it repeats the Newton step g = -S'/S''
    ''' until |g/at(c)| drops below looperror, using a difference step δ = dx*|at(c)| that scales
    ''' with the parameter. Sweeps over all parameters repeat until no parameter moved more than
    ''' looperror relative to the previous sweep. Example: with S = (p-3)^2 and at(c) = 2, S' = -2
    ''' and S'' = 2, so g = 1 and at(c) becomes 3. Returns 2 when maxsecond is exceeded.
    ''' </summary>
    Function minsqsolver4(ByVal col As Integer, ByVal seq As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double, ByVal maxsecond As Integer) As Integer
        On Error GoTo err_renamed
        ' g_message is preset to a generic failure text naming this function, so any jump to
        ' err_renamed, including a runtime error, leaves a message; specific failures overwrite it
        ' later.
        g_message = "処理に問題があります。(minsqsolver4)"
        Dim c, d, e, f, h, i, k As Integer
        Dim y, yexp As Double
        Dim at(), at0(), jtran() As Double
        Dim g As Double
        Dim sq As String
        Dim t(1) As Double
        Dim m(1, 1) As Double
        ReDim jtran(npar - 1)
        ReDim at(npar - 1)
        ReDim at0(npar - 1)
        Dim alm, alm0 As Double
        Dim ok As Integer
        Dim start As Date
        Dim ends As Date
        ' at holds the working values and at0 the values at the start of the current sweep; vpar
        ' is only written once the fit converges.
        For c = 0 To npar - 1
            at(c) = vpar(c)
            at0(c) = at(c)
        Next c
        ' start is taken once, so maxsecond limits the whole run across all sweeps, not a single
        ' sweep.
        start = Now
        For d = 0 To maxloop - 1
            For c = 0 To npar - 1
                For f = 0 To maxloop - 1
                    For e = 0 To npar - 1
                        ' jtran is reset from at on every Newton pass, so every other parameter
                        ' sits at its latest value while c is probed.
                        jtran(e) = at(e)
                    Next e
                    For h = 0 To 1
                        ' h = 0 and 1 give at(c) - δ/2 and at(c) + δ/2, so (t(1) - t(0))/δ below
                        ' is a central difference of S.
                        jtran(c) = at(c) + (h - 0.5) * (dx * System.Math.Abs(at(c)))
                        sq = set_param(seq, npar, spar, jtran)
                        t(h) = 0
                        i = 0
                        For k = 1 To g_rownumber(g_currentpage)
                            y = CType(g_grid(g_currentpage, k, col), Double)
                            yexp = valexp(k, sq)
                            ' A row counts when its cell is non-empty, the model value is not
                            ' G_DATAERROR and column 0 does not start with "@". The
                            ' second-difference pass below applies the same test.
                            If CStr(g_grid(g_currentpage, k, col)) <> "" And _
                               yexp <> G_DATAERROR And _
                               SLeft(g_grid(g_currentpage, k, 0), 1) <> "@" Then
                                i = i + 1
                                t(h) = t(h) + (y - yexp) ^ 2
                            End If
                        Next k
                    Next h
                    ' alm approximates dS/dp at at(c). Example: with δ = 0.02, t(0) = 1.02 and
                    ' t(1) = 0.98, alm = -2.
                    alm = (t(1) - t(0)) / (dx * System.Math.Abs(at(c)))
                    For h = 0 To 1
                        For e = 0 To 1
                            ' h + e - 1 takes the values -1, 0, 0 and 1, so m(0,0) is S(at-δ),
                            ' m(0,1) and m(1,0) both hold S(at), and m(1,1) is S(at+δ).
                            jtran(c) = at(c) + (h + e - 1) * dx * System.Math.Abs(at(c))
                            sq = set_param(seq, npar, spar, jtran)
                            m(h, e) = 0
                            i = 0
                            For k = 1 To g_rownumber(g_currentpage)
                                y = CType(g_grid(g_currentpage, k, col), Double)
                                yexp = valexp(k, sq)
                                If CStr(g_grid(g_currentpage, k, col)) <> "" And _
                                   yexp <> G_DATAERROR And _
                                   SLeft(g_grid(g_currentpage, k, 0), 1) <> "@" Then
                                    i = i + 1
                                    m(h, e) = m(h, e) + (y - yexp) ^ 2
                                End If
                            Next k
                        Next e
                    Next h

                    ' alm0 is the second difference (S(+δ) - 2S(0) + S(-δ))/δ². With S = (p-3)^2,
                    ' at(c) = 2 and δ = 0.02, it is (0.9604 - 2 + 1.0404)/0.0004 = 2.
                    alm0 = (m(1, 1) - m(1, 0) - m(0, 1) + m(0, 0)) / (dx * System.Math.Abs(at(c))) ^ 2
                    g = -alm / alm0
                    at(c) = at(c) + g
                    ' The test is relative to the updated value, so a parameter close to zero
                    ' needs a proportionally small step before it counts as converged.
                    If System.Math.Abs(g / at(c)) < looperror Then Exit For
                Next f
                ' f only reaches maxloop when the Newton loop ran out without Exit For, which is
                ' reported as failure.
                If f >= maxloop Then
                    g_message = "ループ２が最後まで来ました。(minsqsolver4)"
                    GoTo err_renamed
                End If
            Next c
            ' ok becomes 1 as soon as any parameter differs from its value at the start of the
            ' sweep by more than looperror relative to the new value; ok = 0 ends the fit.
            ok = 0
            For c = 0 To npar - 1
                If System.Math.Abs((at0(c) - at(c)) / at(c)) > looperror Then
                    ok = 1
                    Exit For
                End If
            Next c
            If ok = 0 Then
                Exit For
            Else
                ' This snapshot becomes the reference for the next sweep's comparison.
                For c = 0 To npar - 1
                    at0(c) = at(c)
                Next c
            End If
            ends = Now
            ' The time check runs only after a sweep that did not converge, and returning 2 leaves
            ' vpar unchanged.
            If DateDiff(DateInterval.Second, start, ends) > maxsecond Then
                g_message = "制限時間を超えました。(minsqsolver)"
                Return 2
            End If
        Next d
        ' d reaches maxloop only if every sweep kept changing; otherwise the converged values are
        ' copied to vpar.
        If d >= maxloop Then
            g_message = "ループ１が最後まで来ました。"
            GoTo err_renamed
        Else
            For c = 0 To npar - 1
                vpar(c) = at(c)
            Next c
            Return 0
        End If
        Exit Function
err_renamed:
        Return 1
    End Function
    ''' <summary>
    ''' Levenberg-Marquardt style fit to column col. Each iteration builds the gradient dfs of S and
    ''' the matrix aint of summed 2·(df/dp_c)(df/dp_d) from central differences of the model value.
    ''' It multiplies the diagonal by (1 + lam), solves for the step dvpar, and keeps the step only
    ''' if S drops. When col is not positive, no grid rows are read and the model's own value takes
    ''' the place of S.
    ''' </summary>
    Function minsqsolver5(ByVal col As Integer, ByVal seq As String, ByVal npar As Integer, _
                          ByVal spar() As String, ByRef vpar() As Double) As Integer
        On Error GoTo err_renamed
        g_message = "処理に問題があります。(minsqsolver5)"
        Dim c, d, e, k, i As Integer
        Dim y, yexp, s2, s1, dfm As Double
        Dim jtran() As Double
        Dim sq As String
        ReDim jtran(npar - 1)
        Dim dfs(npar - 1), aint(npar - 1, npar - 1) As Double
        Dim det As Double
        Dim bint(npar - 1, npar - 1), [cint](npar - 1, npar - 1) As Double
        Dim dvpar(npar - 1) As Double
        Dim at() As Double
        ' at is the working copy; vpar changes only when the stopping test passes.
        ReDim at(npar - 1)
        For c = 0 To npar - 1
            at(c) = vpar(c)
        Next c
        Dim dfdp(), dys(2) As Double
        ReDim dfdp(npar - 1)
        Dim lam, alm0 As Double
        ' lam starts small, so the first step is close to an undamped Gauss-Newton step.
        lam = 0.001
        For k = 0 To maxloop - 1
            ' dfs and aint depend on the current at, so they are cleared and rebuilt every
            ' iteration.
            For c = 0 To npar - 1
                dfs(c) = 0
                For d = 0 To npar - 1
                    aint(c, d) = 0
                Next d
            Next c
            If col > 0 Then
                For i = 1 To g_rownumber(g_currentpage)
                    ' Only rows whose cell in column col is empty are skipped. G_DATAERROR model
                    ' values and "@" rows are not filtered here.
                    If CStr(g_grid(g_currentpage, i, col)) <> "" Then
                        y = CType(g_grid(g_currentpage, i, col), Double)
                        ' Calculate gradient and beta matrix.
                        For c = 0 To npar - 1
                            For d = 0 To npar - 1
                                jtran(d) = at(d)
                            Next d
                            For e = 0 To 2
                                ' e = 0, 1 and 2 evaluate the model at at(c) - dx/2, at(c) and
                                ' at(c) + dx/2. The step here is the absolute dx, not scaled by
                                ' |at(c)|. dys(1), the unperturbed value, gives the residual.
                                jtran(c) = at(c) + 0.5 * (e - 1) * dx
                                sq = set_param(seq, npar, spar, jtran)
                                yexp = valexp(i, sq)
                                dys(e) = yexp
                            Next e
                            ' dfdp is (f(+dx/2) - f(-dx/2))/dx. Each row adds -2(y - f)·df/dp to
                            ' the gradient of S.
                            dfdp(c) = (dys(2) - dys(0)) / dx
                            dfs(c) = dfs(c) - 2 * (y - dys(1)) * dfdp(c)
                        Next c
                        For c = 0 To npar - 1
                            For d = 0 To npar - 1
                                ' This outer product approximates the second derivative of S
                                ' without the term in the model's own second derivative.
                                aint(c, d) = aint(c, d) + 2 * dfdp(c) * dfdp(d)
                            Next d
                        Next c
                    End If
                Next i
            Else
                For c = 0 To npar - 1
                    For d = 0 To npar - 1
                        jtran(d) = at(d)
                    Next d
                    For e = 0 To 2
                        jtran(c) = at(c) + 0.5 * (e - 1) * dx
                        sq = set_param(seq, npar, spar, jtran)
                        yexp = valexp(0, sq)
                        dys(e) = yexp
                    Next e
                    dfdp(c) = (dys(2) - dys(0)) / dx
                    dfs(c) = dfs(c) - 2 * (y - dys(1)) * dfdp(c)
                Next c
                For c = 0 To npar - 1
                    For d = 0 To npar - 1
                        aint(c, d) = aint(c, d) + 2 * dfdp(c) * dfdp(d)
                    Next d
                Next c
            End If
            ' Add lambda to diagonal elements.
            For c = 0 To npar - 1
                For d = 0 To npar - 1
                    If c = d Then
                        ' Scaling the diagonal by (1 + lam) damps each parameter in proportion to
                        ' its curvature. With aint(c,c) = 4 and lam = 0.001, cint(c,c) is 4.004.
                        [cint](c, d) = aint(c, d) * (1 + lam)
                    Else
                        [cint](c, d) = aint(c, d)
                    End If
                Next d
            Next c
            ' Calculae determinant.
            det = mat_det([cint], npar)
            ' A zero determinant gives no unique step and is reported as failure.
            If det = 0 Then
                g_message = "計算に問題があります。(minsqsolver)"
                GoTo err_renamed
            End If
            ' This is Cramer's rule: bint is cint with column c replaced by -dfs, so dvpar(c) =
            ' mat_det(bint)/det solves cint·dvpar = -dfs.
            For c = 0 To npar - 1
                For d = 0 To npar - 1
                    For e = 0 To npar - 1
                        If e = c Then
                            bint(d, e) = -dfs(d)
                        Else
                            bint(d, e) = [cint](d, e)
                        End If
                    Next e
                Next d
                dfm = mat_det(bint, npar)
                dvpar(c) = dfm / det
            Next c
            ' Test chi-square function.
            s1 = 0
            s2 = 0
            If col > 0 Then
                For i = 1 To g_rownumber(g_currentpage)
                    If CStr(g_grid(g_currentpage, i, col)) <> "" Then
                        y = CType(g_grid(g_currentpage, i, col), Double)
                        For c = 0 To npar - 1
                            jtran(c) = at(c)
                        Next c
                        sq = set_param(seq, npar, spar, jtran)
                        yexp = valexp(i, sq)
                        s1 = s1 + (y - yexp) ^ 2
                        For c = 0 To npar - 1
                            jtran(c) = at(c) + dvpar(c)
                        Next c
                        sq = set_param(seq, npar, spar, jtran)
                        yexp = valexp(i, sq)
                        s2 = s2 + (y - yexp) ^ 2
                    End If
                Next i
            Else
                For c = 0 To npar - 1
                    jtran(c) = at(c)
                Next c
                sq = set_param(seq, npar, spar, jtran)
                yexp = valexp(i, sq)
                s1 = yexp
                For c = 0 To npar - 1
                    jtran(c) = at(c) + dvpar(c)
                Next c
                sq = set_param(seq, npar, spar, jtran)
                yexp = valexp(0, sq)
                s2 = yexp
            End If
            ' Adjust lambda.
            If s2 >= s1 Then
                lam = 10 * lam
            Else
                lam = lam / 10
                For c = 0 To npar - 1
                    at(c) = at(c) + dvpar(c)
                Next c
                ' The new S is compared with the last accepted S in alm0, which starts at 0, so
                ' the first accepted step stops only if its S is already below looperror. A
                ' rejected step never ends the loop.
                If System.Math.Abs(s2 - alm0) < looperror Then
                    For c = 0 To npar - 1
                        vpar(c) = at(c)
                    Next c
                    Exit For
                Else
                    alm0 = s2
                End If
            End If
        Next k
        ' k only reaches maxloop without Exit For; that failure leaves vpar unchanged.
        If k >= maxloop Then
            g_message = "ループが最後まで来ました。(minsqsolver5)"
            GoTo err_renamed
        Else
            Return 0
        End If
        Exit Function
err_renamed:
        Return 1
    End Function

    ''' <summary>
    ''' Uses the same damped scheme as minsqsolver5, but its observations come from gs_data. Mode 1
    ''' fits every record, taking column 0 as the observed value and columns 1 to Gs_varnumber - 1
    ''' as inputs substituted into the expression. Mode 0 works on a single evaluation of the
    ''' expression. Any other mode leaves dfs and aint at zero.
    ''' </summary>
    Function minsqsolver_new(ByVal mode As Integer, ByVal seq As String, ByVal npar As Integer, _
                              ByVal spar() As String, ByRef vpar() As Double) As Integer
        On Error GoTo err_renamed
        g_message = "処理に問題があります。(minsqsolver_new)"
        Dim c, d, e, k, i As Integer
        Dim y, yexp, s2, s1, dfm As Double
        Dim alm0 As Double
        Dim det As Double
        Dim jtran() As Double
        Dim sq As String
        Dim dfs(npar - 1), aint(npar - 1, npar - 1) As Double
        Dim bint(,), [cint](,) As Double
        Dim dvpar() As Double
        Dim pname() As String
        Dim dp(), at(), dfdp() As Double
        ReDim jtran(npar - 1)
        ' Index 0 of the gs_ tables is the observed value, so there is one input name and value
        ' per remaining variable. For example, Gs_varnumber = 3 gives pname(0 To 1).
        ReDim pname(Gs_varnumber - 2), dp(Gs_varnumber - 2)
        ' The leading space lets a variable name at the very start of seq match the
        ' space-delimited pattern below.
        seq = " " & seq
        For c = 0 To Gs_varnumber - 2
            ' change_string is asked to turn each upper-cased variable name between spaces into
            ' VAR followed by its gs_vardata entry. pname keeps the same VAR names for
            ' substitution per record.
            seq = change_string(seq, " " & UCase(gs_varname(c + 1)) & " ", " VAR" & Format(gs_vardata(c + 1), "") & " ")
            pname(c) = "VAR" & gs_vardata(c + 1)
        Next c
        ' This removes the leading space added above.
        seq = SRight(seq, Len(seq) - 1)
        ReDim bint(npar - 1, npar - 1), [cint](npar - 1, npar - 1)
        ReDim dvpar(npar - 1)
        ReDim at(npar - 1)
        For c = 0 To npar - 1
            at(c) = vpar(c)
        Next c
        ReDim dfdp(npar - 1)
        Dim dp0(2) As Double
        Dim lam As Double
        lam = 0.001
        For k = 0 To maxloop - 1
            For c = 0 To npar - 1
                dfs(c) = 0
                For d = 0 To npar - 1
                    aint(c, d) = 0
                Next d
            Next c
            If mode = 1 Then
                ' Each record from 0 to gs_recnumber(0) - 1 is one observation.
                For i = 0 To gs_recnumber(0) - 1
                    y = gs_data(i, 0)
                    For c = 0 To npar - 1
                        For d = 0 To npar - 1
                            jtran(d) = at(d)
                        Next d
                        For e = 0 To 2
                            jtran(c) = at(c) + 0.5 * (e - 1) * dx
                            sq = set_param(seq, npar, spar, jtran)
                            ' The record's inputs go into a second set_param pass over the string
                            ' that already holds the trial parameters.
                            For d = 0 To gs_varnumber - 2
                                dp(d) = gs_data(i, d + 1)
                            Next d
                            sq = set_param(sq, gs_varnumber - 1, pname, dp)
                            ' Row 0 is passed because the data now lives in the expression string
                            ' rather than in the grid.
                            yexp = valexp(0, sq)
                            dp0(e) = yexp
                        Next e
                        dfdp(c) = (dp0(2) - dp0(0)) / dx
                        dfs(c) = dfs(c) - 2 * (y - dp0(1)) * dfdp(c)
                    Next c
                    For c = 0 To npar - 1
                        For d = 0 To npar - 1
                            aint(c, d) = aint(c, d) + 2 * dfdp(c) * dfdp(d)
                        Next d
                    Next c
                Next i

            ElseIf mode = 0 Then
                For c = 0 To npar - 1
                    For d = 0 To npar - 1
                        jtran(d) = at(d)
                    Next d
                    For e = 0 To 2
                        jtran(c) = at(c) + 0.5 * (e - 1) * dx
                        sq = set_param(seq, npar, spar, jtran)
                        yexp = valexp(0, sq)
                        dp0(e) = yexp
                    Next e
                    dfdp(c) = (dp0(2) - dp0(0)) / dx
                    ' In mode 0 no record is read, and y keeps its current value.
                    dfs(c) = dfs(c) - 2 * (y - dp0(1)) * dfdp(c)
                Next c
                For c = 0 To npar - 1
                    For d = 0 To npar - 1
                        aint(c, d) = aint(c, d) + 2 * dfdp(c) * dfdp(d)
                    Next d
                Next c
            End If
            ' Add lambda to diagonal elements.
            For c = 0 To npar - 1
                For d = 0 To npar - 1
                    If c = d Then
                        [cint](c, d) = aint(c, d) * (1 + lam)
                    Else
                        [cint](c, d) = aint(c, d)
                    End If
                Next d
            Next c
            ' Calculae determinant.
            det = mat_det([cint], npar)
            If det = 0 Then
                g_message = "計算に問題があります。(minsqsolver)"
                GoTo err_renamed
            End If
            For c = 0 To npar - 1
                For d = 0 To npar - 1
                    For e = 0 To npar - 1
                        If e = c Then
                            bint(d, e) = -dfs(d)
                        Else
                            bint(d, e) = [cint](d, e)
                        End If
                    Next e
                Next d
                dfm = mat_det(bint, npar)
                dvpar(c) = dfm / det
            Next c
            ' Test chi-square function.
            s1 = 0
            s2 = 0
            ' S is recomputed with the record inputs substituted for both the current and the
            ' trial parameters.
            If mode = 1 Then
                For i = 0 To gs_recnumber(0) - 1
                    y = gs_data(i, 0)
                    For c = 0 To npar - 1
                        jtran(c) = at(c)
                    Next c
                    sq = set_param(seq, npar, spar, jtran)
                    For d = 0 To gs_varnumber - 2
                        dp(d) = gs_data(i, d + 1)
                    Next d
                    sq = set_param(sq, gs_varnumber - 1, pname, dp)
                    yexp = valexp(0, sq)
                    s1 = s1 + (y - yexp) ^ 2
                    For c = 0 To npar - 1
                        jtran(c) = at(c) + dvpar(c)
                    Next c
                    sq = set_param(seq, npar, spar, jtran)
                    For d = 0 To gs_varnumber - 2
                        dp(d) = gs_data(i, d + 1)
                    Next d
                    sq = set_param(sq, gs_varnumber - 1, pname, dp)
                    yexp = valexp(0, sq)
                    s2 = s2 + (y - yexp) ^ 2
                Next i
            Else
                For c = 0 To npar - 1
                    jtran(c) = at(c)
                Next c
                sq = set_param(seq, npar, spar, jtran)
                yexp = valexp(0, sq)
                s1 = yexp
                For c = 0 To npar - 1
                    jtran(c) = at(c) + dvpar(c)
                Next c
                sq = set_param(seq, npar, spar, jtran)
                yexp = valexp(0, sq)
                s2 = yexp
            End If
            ' Adjust lambda.
            If s2 >= s1 Then
                lam = 10 * lam
            Else
                lam = lam / 10
                For c = 0 To npar - 1
                    at(c) = at(c) + dvpar(c)
                Next c
                ' The stopping rule is the same as in minsqsolver5: the accepted S must differ
                ' from the previous accepted S in alm0 by less than looperror.
                If Math.Abs(s2 - alm0) < looperror Then
                    For c = 0 To npar - 1
                        vpar(c) = at(c)
                    Next c
                    Exit For
                Else
                    alm0 = s2
                End If
            End If
        Next k
        If k >= maxloop Then
            g_message = "ループが最後まで来ました。(minsqsolver_new)"
            GoTo err_renamed
        Else
            Return 0
        End If
        Exit Function
err_renamed:
        Return 1
    End Function

    ''' <summary>
    ''' Damped Newton fit to column col that differentiates the mean squared error directly. First
    ''' and second derivatives come from finite differences of the whole error sum, so each
    ''' iteration evaluates 2·npar + 4·npar² parameter sets over all rows. The damped system is
    ''' solved by Cramer's rule as in minsqsolver5, and steps are accepted or rejected on summed,
    ''' not mean, squared error.
    ''' </summary>
    Function minsqsolver6(ByVal col As Integer, ByVal seq As String, ByVal npar As Integer, _
                          ByVal spar() As String, ByRef vpar() As Double) As Integer
        On Error GoTo err_renamed
        g_message = "処理に問題があります。(minsqsolver)"
        Dim c, d, e, f, i, j, k As Integer
        Dim y, yexp As Double
        Dim t(1) As Double
        Dim m(1, 1) As Double
        Dim dfs(npar - 1), aint(npar - 1, npar - 1) As Double
        Dim ir(npar - 1) As Integer
        Dim s1, s2, dfm As Double
        Dim bint(npar - 1, npar - 1), [cint](npar - 1, npar - 1) As Double
        Dim dvpar(npar - 1) As Double
        Dim det As Double
        Dim jtran(), at() As Double
        Dim sq As String
        ReDim jtran(npar - 1)
        ReDim at(npar - 1)
        For c = 0 To npar - 1
            at(c) = vpar(c)
            ir(c) = 0
        Next c
        Dim lam As Double
        lam = 0.001
        ' s0 holds the last accepted error sum and starts at 0.
        Dim s0 As Double
        'go to the loop.
        For k = 0 To maxloop - 1
            ' Calculate first differencial.
            For c = 0 To npar - 1
                For f = 0 To npar - 1
                    jtran(f) = at(f)
                Next f
                For e = 0 To 1
                    ' The offsets are ±dx/2 around at(c), an absolute step.
                    jtran(c) = at(c) + (e - 0.5) * dx
                    sq = set_param(seq, npar, spar, jtran)
                    t(e) = 0
                    i = 0
                    For j = 1 To g_rownumber(g_currentpage)
                        y = CType(g_grid(g_currentpage, j, col), Double)
                        yexp = valexp(j, sq)
                        ' A row counts when its cell is non-empty and the model value is not
                        ' G_DATAERROR. Rows marked "@" in column 0 are not excluded here.
                        If CStr(g_grid(g_currentpage, j, col)) <> "" And _
                           yexp <> G_DATAERROR Then
                            i = i + 1
                            t(e) = t(e) + (y - yexp) ^ 2
                        End If
                    Next j
                    ' Dividing by the count i turns the sum into a mean. When every evaluation
                    ' uses the same rows, this common scale cancels when solving for the step.
                    t(e) = t(e) / i
                Next e
                dfs(c) = (t(1) - t(0)) / dx
            Next c
            ' Calculate second differencial.
            For c = 0 To npar - 1
                For d = 0 To npar - 1
                    For f = 0 To npar - 1
                        jtran(f) = at(f)
                    Next f
                    For e = 0 To 1
                        For f = 0 To 1
                            ' On the diagonal the two offsets add on one parameter, giving -dx, 0,
                            ' 0 and +dx. Off the diagonal they move c and d separately to the four
                            ' corners (±dx/2, ±dx/2).
                            If c = d Then
                                jtran(c) = at(c) + (e - 0.5) * dx + (f - 0.5) * dx
                            Else
                                jtran(c) = at(c) + (e - 0.5) * dx
                                jtran(d) = at(d) + (f - 0.5) * dx
                            End If
                            sq = set_param(seq, npar, spar, jtran)
                            m(e, f) = 0
                            i = 0
                            For j = 1 To g_rownumber(g_currentpage)
                                y = CType(g_grid(g_currentpage, j, col), Double)
                                yexp = valexp(j, sq)
                                If CStr(g_grid(g_currentpage, j, col)) <> "" And _
                                   yexp <> G_DATAERROR Then
                                    i = i + 1
                                    m(e, f) = m(e, f) + (y - yexp) ^ 2
                                End If
                            Next j
                            m(e, f) = m(e, f) / i
                        Next f
                    Next e
                    ' For c = d this is (S(+dx) - 2S(0) + S(-dx))/dx²; otherwise it is the mixed
                    ' difference (S(++) - S(+-) - S(-+) + S(--))/dx². Example: S = p_c·p_d at 0
                    ' with dx = 0.2 gives (0.01 - (-0.01) - (-0.01) + 0.01)/0.04 = 1.
                    aint(c, d) = (m(1, 1) - m(1, 0) - m(0, 1) + m(0, 0)) / dx ^ 2
                Next d
            Next c
            ' Add lambda to diagonal elements.
            For c = 0 To npar - 1
                For d = 0 To npar - 1
                    If c = d Then
                        [cint](c, d) = aint(c, d) * (1 + lam)
                    Else
                        [cint](c, d) = aint(c, d)
                    End If
                Next d
            Next c
            ' Calculae determinant.
            det = mat_det([cint], npar)
            If det = 0 Then
                g_message = "計算に問題があります。(minsqsolver)"
                GoTo err_renamed
            End If
            For c = 0 To npar - 1
                For d = 0 To npar - 1
                    For e = 0 To npar - 1
                        If e = c Then
                            bint(d, e) = -dfs(d)
                        Else
                            bint(d, e) = [cint](d, e)
                        End If
                    Next e
                Next d
                dfm = mat_det(bint, npar)
                dvpar(c) = dfm / det
            Next c
            ' Test chi-square function.
            s1 = 0
            s2 = 0
            ' The acceptance sums cover non-empty rows, without the G_DATAERROR check used for the
            ' derivatives.
            If col > 0 Then
                For j = 1 To g_rownumber(g_currentpage)
                    If CStr(g_grid(g_currentpage, j, col)) <> "" Then
                        y = CType(g_grid(g_currentpage, j, col), Double)
                        For f = 0 To npar - 1
                            jtran(f) = at(f)
                        Next f
                        sq = set_param(seq, npar, spar, jtran)
                        yexp = valexp(j, sq)
                        s1 = s1 + (y - yexp) ^ 2
                        For f = 0 To npar - 1
                            jtran(f) = at(f) + dvpar(f)
                        Next f
                        sq = set_param(seq, npar, spar, jtran)
                        yexp = valexp(j, sq)
                        s2 = s2 + (y - yexp) ^ 2
                    End If
                Next j
            Else
                For f = 0 To npar - 1
                    jtran(f) = at(f)
                Next f
                sq = set_param(seq, npar, spar, jtran)
                yexp = valexp(j, sq)
                s1 = yexp
                For f = 0 To npar - 1
                    jtran(f) = at(f) + dvpar(f)
                Next f
                sq = set_param(seq, npar, spar, jtran)
                yexp = valexp(j, sq)
                s2 = yexp
            End If
            ' Adjust lambda.
            If s2 >= s1 Then
                lam = 10 * lam
            Else
                lam = lam / 10
                For c = 0 To npar - 1
                    at(c) = at(c) + dvpar(c)
                Next c
                ' Stops when the accepted sum differs from the previous accepted sum in s0 by less
                ' than looperror.
                If Math.Abs(s2 - s0) < looperror Then
                    For c = 0 To npar - 1
                        vpar(c) = at(c)
                    Next c
                    Exit For
                Else
                    s0 = s2
                End If
            End If
        Next k
        ' Running out of iterations is a failure, and vpar is left as it was.
        If k >= maxloop Then
            g_message = "ループが最後まで来ました。(minsqsolver)"
            GoTo err_renamed
        Else
            Return 0
        End If
        Exit Function
' This is the common failure exit: it returns 1, and g_message keeps the last text assigned.
err_renamed:
        Return 1
    End Function
End Module
