' Builds the parameter-matrix result view after an analysis, and provides four damped Newton-type
' minimizers that fit parameter values. The click handler replaces grid cells that hold parameter
' names with formatted estimates. It lays them out transposed, with variances and the objective
' value beneath, then writes the same numbers into the path-diagram data for the graph editor.
' Each solver copies its start values from vpar and loops up to Mutil.maxloop times, builds a
' gradient and a curvature matrix by central differences, and solves for a step with Cramer's rule
' through Mutil.mat_det. A solver returns 0 and writes the result back to vpar only on
' convergence; a runtime error, zero determinant or exhausted loop returns 1 with g_message set.
' Option Compare Text makes the string equality tests below, such as matching a cell against
' paramname, ignore case.
Option Compare Text

Imports System.Math

Partial Public Class frmSEM
    Inherits System.Windows.Forms.Form

#Region " Parameter Grid "
    Private Sub cmdPMatrix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPMatrix.Click

        ' Runtime errors jump to ErrorHandler with this generic text already set. The not-analyzed
        ' branch falls straight through to the same label, so its prompt is what the message box
        ' shows.
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。(cmdPMatrix)"
        If g_analyzed = 0 Then
            g_message = "解析を実行して下さい。"
        Else

            Dim i, j, k, ret As Integer
            ' gdat starts as a full copy of griddata, including row 0 and column 0. Cells that are
            ' not parameter names therefore keep their original text.
            Dim gdat(orgvarno, orgvarno) As String
            Dim tmps As String
            Dim n2 As Integer

            For i = 0 To orgvarno
                For j = 0 To orgvarno
                    gdat(i, j) = griddata(i, j)
                Next j
            Next i

            ' Only body cells from index 1 are scanned. A cell matching paramname(k) is replaced
            ' by dispparam(k) with four decimals, so 0.5 becomes "0.5000". The first matching k
            ' wins, so a duplicated name takes the earlier estimate.
            For i = 1 To orgvarno
                For j = 1 To orgvarno
                    If griddata(i, j) <> "" Then
                        For k = 0 To paramno - 1
                            If griddata(i, j) = paramname(k) Then
                                gdat(i, j) = Format(dispparam(k), "0.0000")
                                Exit For
                            End If
                        Next k
                    End If
                Next j
            Next i

            ' The result grid has two rows beyond the variable block. With orgvarno = 3, indices
            ' 0–3 hold the matrix, 4 holds the variances and 5 (g_resgridrow) holds the objective
            ' value.
            g_resgridrow = orgvarno + 2
            g_resgridcol = orgvarno
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 0 To orgvarno
                For j = 0 To orgvarno
                    ' Stored transposed: result cell (i, j) takes gdat(j, i), so a column of the
                    ' model grid becomes a row here.
                    g_resgriddata(i, j) = gdat(j, i)
                Next j
            Next i
            g_resgriddata(orgvarno + 1, 0) = "分散"
            ' dispvar is indexed from 0 while data columns start at 1, hence the j + 1 offset.
            ' Column 0 of this row carries the label.
            For j = 0 To orgvarno - 1
                g_resgriddata(orgvarno + 1, j + 1) = dispvar(j)
            Next j

            g_resgriddata(g_resgridrow, 0) = "評価関数値"
            g_resgriddata(g_resgridrow, 1) = minfval

            g_resgridcaption = "パラメータ行列"
            ' The caption suffix follows the selected estimation button; if neither is checked,
            ' the bare caption stays.
            If rdbEst1.Checked Then
                g_resgridcaption = g_resgridcaption & "　最小2乗法"
            ElseIf rdbEst2.Checked Then
                g_resgridcaption = g_resgridcaption & "　最尤法"
            End If

            ' The previous result window is disposed and a fresh one is built, so no layout from
            ' an earlier matrix carries over.
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

            ' With rdbGrid checked, the current page of g_grid is copied into a newly sized
            ' gr_data. Otherwise the existing gr_data is updated in place at its current size.
            If rdbGrid.Checked Then
                ' A page whose row and column counts are equal leaves here without updating the
                ' diagram or showing a message.
                If g_rownumber(g_currentpage) = g_colnumber(g_currentpage) Then Exit Sub
                gr_rownumber = g_rownumber(g_currentpage)
                gr_colnumber = g_colnumber(g_currentpage)
                ' ReDim clears gr_data, so in this branch a body cell without a semicolon ends up
                ' empty instead of keeping its text.
                ReDim gr_data(gr_rownumber, gr_colnumber)
                For i = 0 To gr_rownumber
                    For j = 0 To gr_colnumber
                        tmps = g_grid(g_currentpage, i, j)
                        ' Body cells in columns up to the row count are rewritten: SLeft(tmps, n2
                        ' - 1) is kept, then a semicolon and the transposed estimate gdat(j, i)
                        ' are appended in g_dec format. Val yields 0 for non-numeric text.
                        ' Headings and columns past gr_rownumber are copied unchanged.
                        If i > 0 And j > 0 And j <= gr_rownumber Then
                            n2 = InStrRev(tmps, ";", , CompareMethod.Text)
                            If n2 > 0 Then
                                gr_data(i, j) = SLeft(tmps, n2 - 1) & ";" & Format(Val(gdat(j, i)), g_dec)
                            End If
                        Else
                            gr_data(i, j) = tmps
                        End If
                    Next j
                Next i
            Else
                For i = 0 To gr_rownumber
                    For j = 0 To gr_colnumber
                        tmps = gr_data(i, j)
                        ' Same rewrite on the existing gr_data, so here a cell without a semicolon
                        ' keeps its earlier text.
                        If i > 0 And j > 0 And j <= gr_rownumber Then
                            n2 = InStrRev(tmps, ";", , CompareMethod.Text)
                            If n2 > 0 Then
                                gr_data(i, j) = SLeft(tmps, n2 - 1) & ";" & Format(Val(gdat(j, i)), g_dec)
                            End If
                        Else
                            gr_data(i, j) = tmps
                        End If
                    Next j
                Next i
            End If

            ' The graph editor is created once and then reused. set_pgdata is expected to return
            ' 1; any other result leaves silently.
            gr_buttonmode = 1
            If IsNothing(g_frmGraphEdit) Then
                g_frmGraphEdit = New frmGraphEdit
            End If
            g_frmGraphEdit.arrowmode = 2
            ret = g_frmGraphEdit.set_pgdata
            If ret <> 1 Then Exit Sub
        End If
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
        Exit Sub
    End Sub
#End Region

    ''' <summary>
    ''' Fits the parameters named in spar so that each residual expression in seq comes close to
    ''' zero, in Levenberg–Marquardt style on the sum of squares. Each seq(n) is evaluated through
    ''' Mutil.set_param and Mutil.valexp with trial values. neq must not exceed the length of seq,
    ''' and npar must match spar and vpar.
    ''' </summary>
    Private Function sem_minsqsolver1(ByVal neq As Integer, ByVal seq() As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double) As Integer

        ' fprev starts at 0, so the first accepted step already counts as converged if its sum of
        ' squares is below Mutil.looperror.
        Dim fprev As Double
        Dim n, i, j, nn, loopcount As Integer
        Dim val As Double
        Dim tmpexpr As String

        Dim tmpv(npar - 1), tmpv2(npar - 1) As Double
        Dim y1, y2 As Double
        Dim hs(npar - 1, npar - 1) As Double
        Dim y3, delt As Double
        Dim h1(npar - 1, npar - 1) As Double
        Dim h2(npar - 1, npar - 1) As Double
        Dim dy(npar - 1) As Double
        Dim params(npar - 1) As Double
        Dim lambda As Double
        Dim nex(npar - 1) As Double
        Dim y(2) As Double

        On Error GoTo ErrorHandler
        g_message = "処理に問題があります。(sem_minsqsolver)"

        ' Work is done on the local copy params; vpar is written only on convergence.
        For i = 0 To npar - 1
            params(i) = vpar(i)
        Next i

        ' Damping factor applied to the diagonal as (1 + lambda). Two rejected steps then one
        ' accepted step give 0.001, 0.01, 0.1, then 0.01.
        lambda = 0.001

        For loopcount = 0 To Mutil.maxloop - 1
            'Calc first derivatives.
            For i = 0 To npar - 1
                ' The gradient and curvature sums are cleared on every pass because they
                ' accumulate over all equations below.
                tmpv2(i) = 0
                For j = 0 To npar - 1
                    hs(i, j) = 0
                Next j
            Next i
            For n = 0 To neq - 1

                For i = 0 To npar - 1
                    For nn = 0 To npar - 1
                        tmpv(nn) = params(nn)
                    Next nn

                    For j = 0 To 2
                        ' j = 0, 1 and 2 evaluate at params(i) − dx/2, params(i) and params(i) +
                        ' dx/2. The spread between y(0) and y(2) is therefore exactly Mutil.dx,
                        ' and y(1) is the unperturbed residual. The other coordinates are reloaded
                        ' from params first, so only one moves at a time.
                        tmpv(i) = params(i) + 0.5 * (j - 1) * Mutil.dx
                        tmpexpr = Mutil.set_param(seq(n), npar, spar, tmpv)
                        val = Mutil.valexp(0, tmpexpr)
                        y(j) = val
                    Next j

                    ' nex(i) is the central-difference slope of residual n. 2·r·slope is the
                    ' derivative of r², so a residual of 0.3 with slope 2 adds 1.2 to the
                    ' gradient.
                    nex(i) = (y(2) - y(0)) / Mutil.dx
                    tmpv2(i) = tmpv2(i) + 2 * y(1) * nex(i)
                Next i

                For i = 0 To npar - 1
                    For j = 0 To npar - 1
                        ' Gauss–Newton curvature: 2·JᵀJ summed over equations stands in for the
                        ' Hessian, so no second derivatives are evaluated.
                        hs(i, j) = hs(i, j) + 2 * nex(i) * nex(j)
                    Next j
                Next i

            Next n

            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    If i = j Then
                        ' Only the diagonal is scaled. A large lambda shortens the step toward
                        ' scaled gradient descent, and a small lambda approaches the plain
                        ' Gauss–Newton step.
                        h2(i, j) = hs(i, j) * (1 + lambda)
                    Else
                        h2(i, j) = hs(i, j)
                    End If
                Next j
            Next i
            'Determinant.
            y3 = Mutil.mat_det(h2, npar)
            ' A zero determinant would make the Cramer division below impossible, so the fit stops
            ' with 1.
            If y3 = 0 Then
                g_message = "計算に問題があります。(sem_minsqsolver)"
                GoTo ErrorHandler
            End If

            ' Solves h2·dy = −gradient: h1 is h2 with column i replaced by the negated gradient,
            ' and dy(i) = det(h1)/det(h2). For h2 = [[4,1],[1,2]] and gradient [2,1], det h2 = 7
            ' and the two column swaps give −3 and −2, so dy = (−3/7, −2/7).
            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    For n = 0 To npar - 1
                        If n = i Then
                            h1(j, n) = -tmpv2(j)
                        Else
                            h1(j, n) = h2(j, n)
                        End If
                    Next n
                Next j
                y1 = Mutil.mat_det(h1, npar)
                dy(i) = y1 / y3
            Next i

            ' The step is judged by the sum of squared residuals at params (y1) against the sum at
            ' params + dy (y2).
            y1 = 0
            y2 = 0
            For n = 0 To neq - 1
                For i = 0 To npar - 1
                    tmpv(i) = params(i)
                Next i
                tmpexpr = Mutil.set_param(seq(n), npar, spar, tmpv)
                val = Mutil.valexp(0, tmpexpr)
                y1 = y1 + val ^ 2
                For i = 0 To npar - 1
                    tmpv(i) = params(i) + dy(i)
                Next i
                tmpexpr = Mutil.set_param(seq(n), npar, spar, tmpv)
                val = Mutil.valexp(0, tmpexpr)
                y2 = y2 + val ^ 2
            Next n

            ' A step that does not lower the sum is discarded and only lambda grows. A lower sum
            ' is kept, and convergence is declared when it differs from the previous accepted sum
            ' by less than Mutil.looperror.
            If y2 >= y1 Then
                lambda = 10 * lambda
            Else
                lambda = lambda / 10
                For i = 0 To npar - 1
                    params(i) = params(i) + dy(i)
                Next i
                If Abs(y2 - fprev) < Mutil.looperror Then
                    For i = 0 To npar - 1
                        vpar(i) = params(i)
                    Next i
                    Exit For
                Else
                    fprev = y2
                End If
            End If

        Next loopcount
        ' A For loop run to the end leaves loopcount equal to Mutil.maxloop, while Exit For leaves
        ' it smaller. Exhaustion marks the status label and falls into ErrorHandler to return 1.
        If loopcount >= Mutil.maxloop Then
            lblAnalyze.Text = "中断"
            g_message = "ループが最後まで来ました。(sem_minsqsolver)"
        Else
            Return 0
        End If

ErrorHandler:
        Return 1

    End Function

    ''' <summary>
    ''' Variant whose objective comes from prep_semcalcx over all paramno parameters, not from
    ''' expression strings. Its Jacobian uses the upper-triangle entries of eqexpx, read right after
    ''' each prep_semcalcx call, so it relies on that call refreshing them.
    ''' </summary>
    Private Function sem_minsqsolver1x(ByRef vpar() As Double) As Integer

        Dim fprev As Double
        Dim npar, n, i, j, nn, loopcount As Integer
        Dim val As Double
        Dim tmpexpr As String

        Dim tmpv(paramno - 1), tmpv2(paramno - 1) As Double
        Dim y1, y2 As Double
        Dim hs(paramno - 1, paramno - 1) As Double
        Dim y3, delt As Double
        Dim h1(paramno - 1, paramno - 1) As Double
        Dim h2(paramno - 1, paramno - 1) As Double
        Dim dy(paramno - 1) As Double
        Dim params(paramno - 1) As Double
        Dim lambda As Double
        ' One slope per parameter and per upper-triangle cell (ix ≤ jx). With obsvarno = 3 that is
        ' 6 cells per parameter; the lower triangle stays unused.
        Dim nexx(paramno - 1, obsvarno - 1, obsvarno - 1) As Double
        Dim yx(2, obsvarno - 1, obsvarno - 1) As Double
        Dim ix, jx, ngrad As Integer

        On Error GoTo ErrorHandler
        g_message = "処理に問題があります。(sem_minsqsolver)"

        npar = paramno
        For i = 0 To npar - 1
            params(i) = vpar(i)
        Next i

        ngrad = 0
        lambda = 0.001

        For i = 0 To npar - 1
            tmpv(i) = params(i)
        Next i
        ' fprev starts at the real objective at the start point, so every trial is compared
        ' against an actual value.
        fprev = prep_semcalcx(0, tmpv)

        For loopcount = 0 To Mutil.maxloop - 1
            'Calc first derivatives.
            For i = 0 To npar - 1
                tmpv2(i) = 0
                For j = 0 To npar - 1
                    hs(i, j) = 0
                Next j
            Next i
            For i = 0 To npar - 1
                For nn = 0 To npar - 1
                    tmpv(nn) = params(nn)
                Next nn

                For j = 0 To 2
                    tmpv(i) = params(i) + 0.5 * (j - 1) * Mutil.dx
                    y1 = prep_semcalcx(0, tmpv)
                    ' A return of −1 from prep_semcalcx ends the fit with 1.
                    If y1 = -1 Then GoTo ErrorHandler
                    For ix = 0 To obsvarno - 1
                        For jx = ix To obsvarno - 1
                            yx(j, ix, jx) = eqexpx(ix, jx)
                        Next jx
                    Next ix
                Next j

                For ix = 0 To obsvarno - 1
                    For jx = ix To obsvarno - 1
                        nexx(i, ix, jx) = (yx(2, ix, jx) - yx(0, ix, jx)) / Mutil.dx
                        ' Each cell adds its centre value yx(1) times its slope, the derivative of
                        ' that cell squared.
                        tmpv2(i) = tmpv2(i) + 2 * yx(1, ix, jx) * nexx(i, ix, jx)
                    Next jx
                Next ix
            Next i

            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    hs(i, j) = 0
                    For ix = 0 To obsvarno - 1
                        For jx = ix To obsvarno - 1
                            ' Curvature is again 2·JᵀJ, summed over the same upper-triangle cells.
                            hs(i, j) = hs(i, j) + 2 * nexx(i, ix, jx) * nexx(j, ix, jx)
                        Next jx
                    Next ix
                Next j
            Next i

            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    If i = j Then
                        h2(i, j) = hs(i, j) * (1 + lambda)
                    Else
                        h2(i, j) = hs(i, j)
                    End If
                Next j
            Next i
            'Determinant.
            y3 = Mutil.mat_det(h2, npar)
            If y3 = 0 Then
                g_message = "計算に問題があります。(sem_minsqsolver1x)"
                GoTo ErrorHandler
            End If

            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    For n = 0 To npar - 1
                        If n = i Then
                            h1(j, n) = -tmpv2(j)
                        Else
                            h1(j, n) = h2(j, n)
                        End If
                    Next n
                Next j
                y1 = Mutil.mat_det(h1, npar)
                dy(i) = y1 / y3
            Next i

            For nn = 0 To npar - 1
                tmpv(nn) = params(nn) + dy(nn)
            Next nn
            ' The trial point params + dy is scored with a single prep_semcalcx call.
            y2 = prep_semcalcx(0, tmpv)

            ' The convergence test runs before the accept/reject decision and compares against the
            ' last accepted value. On convergence, vpar therefore receives params without the
            ' final trial step.
            If Abs(y2 - fprev) < Mutil.looperror Then
                For i = 0 To npar - 1
                    vpar(i) = params(i)
                Next i
                Exit For
            Else
                ' A worse or equal trial only raises lambda. A better one makes tmpv the new
                ' params and its value the new fprev.
                If y2 >= fprev Then
                    lambda = 10 * lambda
                Else
                    lambda = lambda / 10
                    For i = 0 To npar - 1
                        params(i) = tmpv(i)
                    Next i
                    fprev = y2
                End If
            End If

        Next loopcount
        If loopcount >= Mutil.maxloop Then
            lblAnalyze.Text = "中断"
            g_message = "ループが最後まで来ました。(sem_minsqsolver)"
        Else
            Return 0
        End If

ErrorHandler:
        Return 1

    End Function

    ''' <summary>
    ''' Minimizes the scalar expression fstr directly with a damped Newton step, using
    ''' finite-difference second derivatives. vpar is ByRef and also serves as the scratch point for
    ''' those evaluations, so after a failed return it may hold perturbed values.
    ''' </summary>
    Private Function sem_minsqsolver2(ByVal fstr As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double) As Integer

        Dim fprev As Double
        Dim n, m, i, j, nn, loopcount As Integer
        Dim val As Double
        Dim tmpexpr As String

        Dim tmpv(npar - 1), tmpv2(npar - 1) As Double
        Dim y1, y2 As Double
        Dim hs(npar - 1, npar - 1) As Double
        Dim y3, delt As Double
        Dim h1(npar - 1, npar - 1) As Double
        Dim h2(npar - 1, npar - 1) As Double
        Dim dy(npar - 1) As Double
        Dim params(npar - 1) As Double
        Dim lambda As Double
        Dim nex(npar - 1, npar - 1) As Double
        Dim y(1, 1) As Double
        Dim yy(2) As Double

        On Error GoTo ErrorHandler
        g_message = "処理に問題があります。(sem_minsqsolver)"

        For i = 0 To npar - 1
            params(i) = vpar(i)
        Next i

        lambda = 0.001

        For loopcount = 0 To Mutil.maxloop - 1
            'Calc first derivatives.
            For i = 0 To npar - 1
                tmpv2(i) = 0
                For j = 0 To npar - 1
                    hs(i, j) = 0
                Next j
            Next i
            For i = 0 To npar - 1
                For nn = 0 To npar - 1
                    tmpv(nn) = params(nn)
                Next nn

                For j = 0 To 2
                    tmpv(i) = params(i) + 0.5 * (j - 1) * Mutil.dx
                    tmpexpr = Mutil.set_param(fstr, npar, spar, tmpv)
                    val = Mutil.valexp(0, tmpexpr)
                    yy(j) = val
                Next j

                ' Central-difference gradient over a total width of Mutil.dx, with no squaring
                ' factor because fstr is already the objective.
                tmpv2(i) = (yy(2) - yy(0)) / Mutil.dx

            Next i

            'Calc 2nd derrivatives.  15 Feb 2018
            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    For n = 0 To 1
                        For m = 0 To 1
                            If i = j Then
                                ' For i ≠ j, the four corners (±dx/2, ±dx/2) give (f11 − f10 − f01
                                ' + f00)/dx². For i = j, both offsets land on one coordinate at
                                ' −dx, 0, 0 and +dx, giving (f(+dx) − 2f(0) + f(−dx))/dx². For f =
                                ' p² at 0, that is (dx² + dx²)/dx² = 2.
                                vpar(i) = params(i) + (n - 0.5) * Mutil.dx + (m - 0.5) * Mutil.dx
                            Else
                                vpar(i) = params(i) + (n - 0.5) * Mutil.dx
                                vpar(j) = params(j) + (m - 0.5) * Mutil.dx
                            End If
                            tmpexpr = Mutil.set_param(fstr, npar, spar, vpar)
                            val = Mutil.valexp(0, tmpexpr)
                            y(n, m) = val
                        Next m
                    Next n
                    nex(i, j) = (y(1, 1) - y(1, 0) - y(0, 1) + y(0, 0)) / (Mutil.dx * Mutil.dx)

                Next j
            Next i

            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    If i = j Then
                        ' Damping scales the diagonal of this finite-difference Hessian, keeping
                        ' the sign each entry was computed with.
                        h2(i, j) = nex(i, j) * (1 + lambda)
                    Else
                        h2(i, j) = nex(i, j)
                    End If
                Next j
            Next i
            'Determinant.
            y3 = Mutil.mat_det(h2, npar)
            If y3 = 0 Then
                g_message = "計算に問題があります。(sem_minsqsolver)"
                GoTo ErrorHandler
            End If

            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    For n = 0 To npar - 1
                        If n = i Then
                            h1(j, n) = -tmpv2(j)
                        Else
                            h1(j, n) = h2(j, n)
                        End If
                    Next n
                Next j
                y1 = Mutil.mat_det(h1, npar)
                dy(i) = y1 / y3
            Next i

            ' The objective at params is compared with its value at params + dy. fprev starts at 0
            ' here, as in the first solver.
            For i = 0 To npar - 1
                tmpv(i) = params(i)
            Next i
            tmpexpr = Mutil.set_param(fstr, npar, spar, tmpv)
            val = Mutil.valexp(0, tmpexpr)
            y1 = val
            For i = 0 To npar - 1
                tmpv(i) = params(i) + dy(i)
            Next i
            tmpexpr = Mutil.set_param(fstr, npar, spar, tmpv)
            val = Mutil.valexp(0, tmpexpr)
            y2 = val

            If y2 >= y1 Then
                lambda = 10 * lambda
            Else
                lambda = lambda / 10
                For i = 0 To npar - 1
                    params(i) = params(i) + dy(i)
                Next i
                If Abs(y2 - fprev) < Mutil.looperror Then
                    For i = 0 To npar - 1
                        vpar(i) = params(i)
                    Next i
                    Exit For
                Else
                    fprev = y2
                End If
            End If

        Next loopcount
        ' Same exhaustion test as the other solvers: reaching Mutil.maxloop returns 1.
        If loopcount >= Mutil.maxloop Then
            lblAnalyze.Text = "中断"
            g_message = "ループが最後まで来ました。(sem_minsqsolver)"
        Else
            Return 0
        End If

ErrorHandler:
        Return 1

    End Function

    ''' <summary>
    ''' Same scheme as sem_minsqsolver2, except that vpar is reset to params before the
    ''' second-derivative pass and each diagonal second derivative is made non-negative.
    ''' </summary>
    Private Function sem_minsqsolver3(ByVal fstr As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double) As Integer

        Dim fprev As Double
        Dim n, m, i, j, nn, loopcount As Integer
        Dim val As Double
        Dim tmpexpr As String

        Dim tmpv(npar - 1), tmpv2(npar - 1) As Double
        Dim y1, y2 As Double
        Dim hs(npar - 1, npar - 1) As Double
        Dim y3, delt As Double
        Dim h1(npar - 1, npar - 1) As Double
        Dim h2(npar - 1, npar - 1) As Double
        Dim dy(npar - 1) As Double
        Dim params(npar - 1) As Double
        Dim lambda As Double
        Dim nex(npar - 1, npar - 1) As Double
        Dim y(1, 1) As Double
        Dim yy(2) As Double
        Dim dbar(2) As Double

        On Error GoTo ErrorHandler
        g_message = "処理に問題があります。(sem_minsqsolver)"

        For i = 0 To npar - 1
            params(i) = vpar(i)
        Next i

        lambda = 0.001

        For loopcount = 0 To Mutil.maxloop - 1
            'Calc first derivatives.
            For i = 0 To npar - 1
                tmpv2(i) = 0
                For j = 0 To npar - 1
                    hs(i, j) = 0
                Next j
            Next i
            For i = 0 To npar - 1
                For nn = 0 To npar - 1
                    tmpv(nn) = params(nn)
                Next nn

                For j = 0 To 2
                    tmpv(i) = params(i) + 0.5 * (j - 1) * Mutil.dx
                    tmpexpr = Mutil.set_param(fstr, npar, spar, tmpv)
                    val = Mutil.valexp(0, tmpexpr)
                    yy(j) = val
                Next j

                tmpv2(i) = (yy(2) - yy(0)) / Mutil.dx
            Next i

            'Calc 2nd derrivatives.  15 Feb 2018
            For i = 0 To npar - 1
                ' The evaluations below begin from the current params instead of values left in
                ' vpar by the caller or the previous iteration.
                vpar(i) = params(i)
            Next i
            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    For n = 0 To 1
                        For m = 0 To 1
                            If i = j Then
                                vpar(i) = params(i) + (n - 0.5) * Mutil.dx + (m - 0.5) * Mutil.dx
                            Else
                                vpar(i) = params(i) + (n - 0.5) * Mutil.dx
                                vpar(j) = params(j) + (m - 0.5) * Mutil.dx
                            End If
                            tmpexpr = Mutil.set_param(fstr, npar, spar, vpar)
                            val = Mutil.valexp(0, tmpexpr)
                            y(n, m) = val
                        Next m
                    Next n
                    nex(i, j) = (y(1, 1) - y(1, 0) - y(0, 1) + y(0, 0)) / (Mutil.dx * Mutil.dx)
                    If i = j Then
                        ' With Abs, the (1 + lambda) scaling can only enlarge a diagonal entry. A
                        ' curvature of −3 becomes 3, and with lambda 0.1 becomes 3.3.
                        nex(i, j) = Abs(nex(i, j))
                    End If
                Next j
            Next i

            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    If i = j Then
                        h2(i, j) = nex(i, j) * (1 + lambda)
                    Else
                        h2(i, j) = nex(i, j)
                    End If
                Next j
            Next i
            'Determinant.
            y3 = Mutil.mat_det(h2, npar)
            If y3 = 0 Then
                g_message = "計算に問題があります。(sem_minsqsolver)"
                GoTo ErrorHandler
            End If

            For i = 0 To npar - 1
                For j = 0 To npar - 1
                    For n = 0 To npar - 1
                        If n = i Then
                            h1(j, n) = -tmpv2(j)
                        Else
                            h1(j, n) = h2(j, n)
                        End If
                    Next n
                Next j
                y1 = Mutil.mat_det(h1, npar)
                dy(i) = y1 / y3
            Next i

            For i = 0 To npar - 1
                tmpv(i) = params(i)
            Next i
            tmpexpr = Mutil.set_param(fstr, npar, spar, tmpv)
            val = Mutil.valexp(0, tmpexpr)
            y1 = val
            For i = 0 To npar - 1
                tmpv(i) = params(i) + dy(i)
            Next i
            tmpexpr = Mutil.set_param(fstr, npar, spar, tmpv)
            val = Mutil.valexp(0, tmpexpr)
            y2 = val

            ' Accept/reject follows sem_minsqsolver2: lambda changes tenfold, and the looperror
            ' test compares against the last accepted value, starting from 0.
            If y2 >= y1 Then
                lambda = 10 * lambda
            Else
                lambda = lambda / 10
                For i = 0 To npar - 1
                    params(i) = params(i) + dy(i)
                Next i
                If Abs(y2 - fprev) < Mutil.looperror Then
                    For i = 0 To npar - 1
                        vpar(i) = params(i)
                    Next i
                    Exit For
                Else
                    fprev = y2
                End If
            End If

        Next loopcount
        ' Exhaustion again marks the label and returns 1.
        If loopcount >= Mutil.maxloop Then
            lblAnalyze.Text = "中断"
            g_message = "ループが最後まで来ました。(sem_minsqsolver)"
        Else
            Return 0
        End If

ErrorHandler:
        Return 1

    End Function

End Class
