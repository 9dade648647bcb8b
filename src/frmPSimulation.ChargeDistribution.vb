' Two numerical routines fill result arrays that the rest of the form reads. calc_mline traces
' field lines around parametric current paths into magnetline. calc_eprob solves the charge
' distribution on parametric conductor surfaces, in the field of point particles, into condata and
' pcondata. Both get coordinates by passing expression strings with parameter values (U, V, TIME)
' through set_param and evaluating the result with valexp. Both set g_message and return 1 when a
' runtime error occurs, and return 0 on success. Option Compare Text makes the string comparisons
' here, such as matching conductor names from comb, ignore case.
Option Compare Text

Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Traces each of the nmline lines from a start point in both directions, taking m =
    ''' mline(n).div fixed-length steps each way along the field summed over all necurrent current
    ''' paths. The points go into magnetline(n).xe, with the start point at the middle index m.
    ''' Returns 0 on success, or 1 with g_message set when a runtime error reaches errlabel.
    ''' </summary>
    Private Function calc_mline() As Integer

        ' Any runtime error raised here or in the called routines jumps to errlabel instead of
        ' propagating.
        On Error GoTo errlabel
        Dim ix As Integer, k As Integer, n As Integer, i As Integer, np As Integer, nict As Integer
        Dim dv(2) As Double, v(2) As Double
        Dim par As String
        Dim sym(0) As String, dat(0) As Double
        Dim r As Double, h As Double
        Dim m As Integer, m2 As Integer
        Dim rr As Double
        Dim dx(,) As Double, tr(2) As Double, t As Double
        Dim param(0) As String, pval(0) As Double
        Dim div As Double, ct As Double

        ' ct scales the summed field. Each step is later normalized to a unit direction, so ct
        ' changes the length of dv but not the traced path.
        ct = 0.07957747154594776

        ' Step length is tied to maxr. For maxr = 150 each step moves 2 units, so a line with div
        ' = 50 takes 100 steps and spans 200 units in total.
        h = maxr / 75.0#

        ' TIME is bound to tim, so start points and current paths can move with the simulated
        ' time.
        sym(0) = "TIME" : dat(0) = tim

        ' ReDim replaces any earlier result, so each call rebuilds every line from scratch.
        ReDim magnetline(nmline - 1)
        For n = 0 To nmline - 1
            ' Row m is the start point. Forward points fill rows m+1..2m and backward points fill
            ' m-1 down to 0, so xe needs 2m+1 rows; for example, div = 50 gives rows 0..100.
            m = mline(n).div : m2 = 2 * mline(n).div
            magnetline(n).n = m2
            ReDim magnetline(n).xe(m2, 2)
            For i = 0 To 2
                ' Each start coordinate expression gets TIME substituted before valexp evaluates
                ' it; v holds the current tip of the line.
                par = set_param(mline(n).sx(i), 1, sym, dat)
                v(i) = valexp(0, par)
                magnetline(n).xe(m, i) = v(i)
            Next i
            ' Current paths are parametrized by U, which runs from 0 to 1 in steps of 1/div below.
            param(0) = "U"
            For np = 1 To m
                For i = 0 To 2
                    dv(i) = 0.0#
                Next i
                For nict = 0 To necurrent - 1
                    ' A path with div segments is sampled at div+1 points, U = 0, 1/div, ..., 1.
                    ' For example, div = 4 gives U = 0, 0.25, 0.5, 0.75, 1.
                    div = 1 / ecurrent(nict).div
                    ReDim dx(ecurrent(nict).div, 2)
                    For i = 0 To ecurrent(nict).div
                        t = div * i
                        pval(0) = t
                        For k = 0 To 2
                            ' U is substituted first and TIME second on the result, so a path
                            ' expression may use both symbols.
                            par = set_param(ecurrent(nict).sx(k), 1, param, pval)
                            par = set_param(par, 1, sym, dat)
                            dx(i, k) = valexp(0, par)
                        Next k
                    Next i

                    ' Each straight segment from sample i to i+1 adds current × (segment vector ×
                    ' (v − segment start)) / r³ into dv, with r measured from the segment start.
                    ' The three lines below write out that cross product one component at a time.
                    For i = 0 To ecurrent(nict).div - 1
                        r = ((v(0) - dx(i, 0)) ^ 2 + (v(1) - dx(i, 1)) ^ 2 + (v(2) - dx(i, 2)) ^ 2) ^ 0.5
                        For k = 0 To 2
                            tr(k) = dx(i + 1, k) - dx(i, k)
                        Next k
                        dv(0) = dv(0) + ecurrent(nict).current * (tr(1) * (v(2) - dx(i, 2)) - tr(2) * (v(1) - dx(i, 1))) / r ^ 3
                        dv(1) = dv(1) + ecurrent(nict).current * (tr(2) * (v(0) - dx(i, 0)) - tr(0) * (v(2) - dx(i, 2))) / r ^ 3
                        dv(2) = dv(2) + ecurrent(nict).current * (tr(0) * (v(1) - dx(i, 1)) - tr(1) * (v(0) - dx(i, 0))) / r ^ 3
                    Next i
                Next nict
                For k = 0 To 2
                    dv(k) = ct * dv(k)
                Next k
                ' rr is the length of dv, so each step moves exactly h along the field direction
                ' whatever the field strength. rr is recomputed for each k, but it depends only on
                ' dv, so all three components use the same value.
                For k = 0 To 2
                    rr = (dv(0) ^ 2 + dv(1) ^ 2 + dv(2) ^ 2) ^ 0.5
                    v(k) = v(k) + h * dv(k) / rr
                    magnetline(n).xe(m + np, k) = v(k)
                Next k
            Next np
            ' nmax and nmin record the filled index range of xe. Both directions always run all m
            ' steps, so the range is 0..2m.
            magnetline(n).nmax = 2 * m
            ' The backward pass restarts from the stored start point, not from the end of the
            ' forward pass.
            For k = 0 To 2
                v(k) = magnetline(n).xe(m, k)
            Next k
            ' The field summation here is the same as in the forward pass; only the step sign and
            ' the storage index differ. Any change to the field formula must be made in both
            ' loops.
            For np = 1 To m
                For i = 0 To 2
                    dv(i) = 0.0#
                Next i
                For nict = 0 To necurrent - 1
                    div = 1 / ecurrent(nict).div
                    ReDim dx(ecurrent(nict).div, 2)
                    For i = 0 To ecurrent(nict).div
                        t = div * i
                        pval(0) = t
                        For k = 0 To 2
                            par = set_param(ecurrent(nict).sx(k), 1, param, pval)
                            par = set_param(par, 1, sym, dat)
                            dx(i, k) = valexp(0, par)
                        Next k
                    Next i

                    For i = 0 To ecurrent(nict).div - 1
                        r = ((v(0) - dx(i, 0)) ^ 2 + (v(1) - dx(i, 1)) ^ 2 + (v(2) - dx(i, 2)) ^ 2) ^ 0.5
                        For k = 0 To 2
                            tr(k) = dx(i + 1, k) - dx(i, k)
                        Next k
                        dv(0) = dv(0) + ecurrent(nict).current * (tr(1) * (v(2) - dx(i, 2)) - tr(2) * (v(1) - dx(i, 1))) / r ^ 3
                        dv(1) = dv(1) + ecurrent(nict).current * (tr(2) * (v(0) - dx(i, 0)) - tr(0) * (v(2) - dx(i, 2))) / r ^ 3
                        dv(2) = dv(2) + ecurrent(nict).current * (tr(0) * (v(1) - dx(i, 1)) - tr(1) * (v(0) - dx(i, 0))) / r ^ 3
                    Next i
                Next nict
                For k = 0 To 2
                    dv(k) = ct * dv(k)
                Next k
                For k = 0 To 2
                    rr = (dv(0) ^ 2 + dv(1) ^ 2 + dv(2) ^ 2) ^ 0.5
                    ' Stepping against the field direction traces the other half of the line,
                    ' filling rows m-1 down to 0.
                    v(k) = v(k) - h * dv(k) / rr
                    magnetline(n).xe(m - np, k) = v(k)
                Next k
            Next np
            magnetline(n).nmin = 0
        Next n

        Return 0
' Reached only through On Error. The message is Japanese text naming this routine.
errlabel:
        ix = 1
        g_message = "磁力線の計算に問題があります。(calc_mline)"
        Return ix

    End Function

    ''' <summary>
    ''' Computes the charge on every surface element of all conductors, with the point particles
    ''' present. Each group of linked conductors ends up at one common potential and carries the sum
    ''' of its conductors' given charges. Results go to condata per element and to pcondata per fine
    ''' patch. Returns 0, or 1 with g_message set on a runtime error, on a particle sitting exactly
    ''' on an element centre, or when quitmode = 1.
    ''' </summary>
    Private Function calc_eprob() As Integer
        On Error GoTo errlabel
        Dim j As Integer, k As Integer, i As Integer, l As Integer, m As Integer, n As Integer
        Dim id As Integer, i1 As Integer, i2 As Integer, id1 As Integer, id2 As Integer
        Dim jd As Integer, j1 As Integer, j2 As Integer, jd1 As Integer, jd2 As Integer
        Dim div1() As Integer, div2() As Integer
        Dim pdiv1() As Integer, pdiv2() As Integer
        Dim u(2) As Double, pu(2) As Double
        Dim sym(1) As String, dat(1) As Double
        Dim dpar As String
        Dim a(1, 1, 2) As Double
        Dim sumcharge() As Double
        Dim rmin As Double
        Dim r1 As Double
        Dim difvc() As Double
        Dim difmn() As Double
        Dim difmx() As Double
        Dim d(2) As Double
        Dim ebs As Integer
        Dim wx(2) As Double, wr(2) As Double, wt(2) As Double, dw(2) As Double
        Dim sumun() As Double
        Dim sun As Double
        Dim suu1 As Double
        Dim snm As Integer
        Dim minm As Double
        Dim maxm0 As Double
        Dim uv As Double
        Dim sumc As Double

        Dim ndiv As Integer
        Dim smat(,) As Double, smat1(,) As Double
        Dim sumch() As Double, sumsc() As Double
        Dim bn As Integer
        Dim amt() As Double
        Dim sumec() As Double, sumsec(,) As Double
        Dim sumqj() As Double, cmat(,) As Integer, cvec() As Integer
        Dim secn() As Double, mata(,) As Double, smatb(,) As Double, bunc() As Double

        ' Each element is split into ndiv × ndiv = 100 fine patches, which are used for areas and
        ' near-field integrals. Element (i, j) owns fine rows ndiv*i to ndiv*i+ndiv-1, and columns
        ' in the same way.
        ndiv = 10

        ReDim div1(nconductor - 1)
        ReDim div2(nconductor - 1)
        ReDim pdiv1(nconductor - 1)
        ReDim pdiv2(nconductor - 1)
        ' ebs counts all elements of all conductors and sets the size of the coefficient matrix.
        ' For example, conductors with 4×5 and 3×3 elements give ebs = 29 and a 29×29 matrix.
        ebs = 0
        For k = 0 To nconductor - 1
            div1(k) = conductor(k).div1
            div2(k) = conductor(k).div2
            ebs = ebs + div1(k) * div2(k)
            pdiv1(k) = ndiv * div1(k)
            pdiv2(k) = ndiv * div2(k)
        Next k

        ' Per-element arrays are sized div1 × div2 for each conductor; ReDim drops the results of
        ' any earlier run.
        ReDim condata(nconductor - 1)
        For k = 0 To nconductor - 1
            ReDim condata(k).ch(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).cd(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).cs(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).v(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).x(div1(k) - 1, div2(k) - 1, 2)
            ReDim condata(k).dst1(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).dst2(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).dst3(div1(k) - 1, div2(k) - 1)

        Next k

        ' pcondata holds the fine patches: centre x, corners x1..x4 and area cs, sized pdiv1 ×
        ' pdiv2.
        ReDim pcondata(nconductor - 1)
        For k = 0 To nconductor - 1
            ReDim pcondata(k).x(pdiv1(k) - 1, pdiv2(k) - 1, 2)
            ReDim pcondata(k).x1(pdiv1(k) - 1, pdiv2(k) - 1, 2)
            ReDim pcondata(k).x2(pdiv1(k) - 1, pdiv2(k) - 1, 2)
            ReDim pcondata(k).x3(pdiv1(k) - 1, pdiv2(k) - 1, 2)
            ReDim pcondata(k).x4(pdiv1(k) - 1, pdiv2(k) - 1, 2)
            ReDim pcondata(k).cs(pdiv1(k) - 1, pdiv2(k) - 1)
        Next k

        ReDim sumcharge(nconductor - 1)

        ' Surfaces are parametrized by U and V over 0..1, with element centres at (i+0.5)/div1 and
        ' (j+0.5)/div2. For example, div1 = 4 puts them at U = 0.125, 0.375, 0.625, 0.875. These
        ' centres are the points where potentials are matched.
        sym(0) = "U" : sym(1) = "V"
        For k = 0 To nconductor - 1
            For i = 0 To div1(k) - 1
                For j = 0 To div2(k) - 1
                    u(0) = (i + 0.5) / div1(k)
                    pu(0) = (j + 0.5) / div2(k)
                    dat(0) = u(0) : dat(1) = pu(0)
                    For l = 0 To 2
                        dpar = conductor(k).sx(l)
                        dpar = set_param(dpar, 2, sym, dat)
                        condata(k).x(i, j, l) = valexp(0, dpar)
                    Next l
                Next j
            Next i
        Next k

        '２重等分割
        For k = 0 To nconductor - 1
            For i = 0 To pdiv1(k) - 1
                For j = 0 To pdiv2(k) - 1
                    ' u(0..1) and pu(0..1) are the edges of the fine patch and u(2), pu(2) its
                    ' centre; a(m, n, l) is coordinate l at corner (u(m), pu(n)).
                    u(0) = i / pdiv1(k) : u(1) = (i + 1) / pdiv1(k)
                    pu(0) = j / pdiv2(k) : pu(1) = (j + 1) / pdiv2(k)
                    u(2) = (i + 0.5) / pdiv1(k) : pu(2) = (j + 0.5) / pdiv2(k)
                    For l = 0 To 2
                        For m = 0 To 1
                            For n = 0 To 1
                                dat(0) = u(m) : dat(1) = pu(n)
                                dpar = conductor(k).sx(l)
                                dpar = set_param(dpar, 2, sym, dat)
                                a(m, n, l) = valexp(0, dpar)
                            Next n
                        Next m
                        ' Corners are stored in order around the patch, (U0,V0), (U1,V0), (U1,V1),
                        ' (U0,V1), and are passed to area4 in that order.
                        pcondata(k).x1(i, j, l) = a(0, 0, l)
                        pcondata(k).x2(i, j, l) = a(1, 0, l)
                        pcondata(k).x3(i, j, l) = a(1, 1, l)
                        pcondata(k).x4(i, j, l) = a(0, 1, l)
                        d(l) = pcondata(k).x1(i, j, l)
                        wx(l) = pcondata(k).x2(i, j, l)
                        wr(l) = pcondata(k).x3(i, j, l)
                        wt(l) = pcondata(k).x4(i, j, l)
                        dat(0) = u(2) : dat(1) = pu(2)
                        dpar = conductor(k).sx(l)
                        dpar = set_param(dpar, 2, sym, dat)
                        pcondata(k).x(i, j, l) = valexp(0, dpar)
                    Next l
                    ' cs holds the patch area computed from its four corners; it feeds both the
                    ' element areas and the near-field weights.
                    pcondata(k).cs(i, j) = area4(d, wx, wr, wt, dw)
                Next j
            Next i
        Next k

        ' quitmode = 1 aborts through errlabel, so a stop request returns 1 with the same message
        ' as a failure.
        If (quitmode = 1) Then GoTo errlabel

        r1 = 0
        For k = 0 To nconductor - 1
            sumcharge(k) = 0.0#
            For i = 0 To div1(k) - 1
                For j = 0 To div2(k) - 1
                    condata(k).cs(i, j) = 0.0#
                    ' An element's area is the sum of its 100 fine patch areas. The largest
                    ' element area across all conductors is kept in r1.
                    i1 = ndiv * i : i2 = ndiv * (i + 1) - 1
                    For id = i1 To i2
                        j1 = ndiv * j : j2 = ndiv * (j + 1) - 1
                        For jd = j1 To j2
                            condata(k).cs(i, j) = condata(k).cs(i, j) + pcondata(k).cs(id, jd)
                        Next jd
                    Next id
                    sumcharge(k) = sumcharge(k) + condata(k).cs(i, j)
                    If (r1 < condata(k).cs(i, j)) Then r1 = condata(k).cs(i, j)
                Next j
            Next i
        Next k
        ' rmin splits near from far in the coefficient matrix; a largest element area of 4 gives
        ' rmin = 2.5 × 2 = 5. Elements closer than rmin are integrated over their fine patches,
        ' and farther ones are treated as point charges.
        rmin = 2.5 * r1 ^ 0.5

        ReDim sumch(nconductor - 1)
        ReDim sumsc(nconductor - 1)
        ReDim difmx(nconductor - 1)
        ReDim difmn(nconductor - 1)
        ReDim difvc(nconductor - 1)

        ReDim smat1(ebs - 1, ebs - 1)
        ReDim smat(ebs - 1, ebs - 1)
        ReDim sumqj(ebs - 1)
        ReDim amt(ebs - 1)

        If (quitmode = 1) Then GoTo errlabel

        For k = 0 To nconductor - 1
            i1 = div1(k) - 1 : j1 = div2(k) - 1
            For i = 0 To i1
                For j = 0 To j1
                    If (quitmode = 1) Then GoTo errlabel
                    condata(k).v(i, j) = 0.0#
                    For l = 0 To nparticle - 1
                        ' Sums G_PEPS × charge / distance over all particles to get the particle
                        ' potential at this element centre. A particle exactly at the centre gives
                        ' r1 = 0 and ends the run through errlabel.
                        r1 = ((condata(k).x(i, j, 0) - valexp(0, particle(l).x(0))) ^ 2 + _
                              (condata(k).x(i, j, 1) - valexp(0, particle(l).x(1))) ^ 2 + _
                              (condata(k).x(i, j, 2) - valexp(0, particle(l).x(2))) ^ 2) ^ 0.5
                        If (r1 = 0) Then GoTo errlabel
                        condata(k).v(i, j) = condata(k).v(i, j) + G_PEPS * valexp(0, particle(l).charge) / r1
                    Next l
                    ' setm gives the element's row index in the ebs-sized system; sumqj holds the
                    ' particle potential for each row.
                    m = setm(k, i, j)
                    sumqj(m) = condata(k).v(i, j)
                    For n = 0 To nconductor - 1
                        For i2 = 0 To div1(n) - 1
                            For j2 = 0 To div2(n) - 1
                                r1 = ((condata(k).x(i, j, 0) - condata(n).x(i2, j2, 0)) ^ 2 + _
                                      (condata(k).x(i, j, 1) - condata(n).x(i2, j2, 1)) ^ 2 + _
                                      (condata(k).x(i, j, 2) - condata(n).x(i2, j2, 2)) ^ 2) ^ 0.5
                                ' smat1(m, snm) is the potential at centre m produced by unit
                                ' charge on element snm.
                                If (r1 >= rmin) Then

                                    snm = setm(n, i2, j2)
                                    smat1(m, snm) = G_PEPS / r1
                                Else

                                    ' Near case: G_PEPS × Σ(patch area / distance to patch centre)
                                    ' / element area, which is the area-weighted mean of 1/r over
                                    ' the source element. The self term falls here too. Because
                                    ' ndiv is even, an element centre's (U, V) never equals a fine
                                    ' patch centre's, so distances are always taken between
                                    ' distinct parameter points.
                                    suu1 = 0.0#
                                    id1 = ndiv * i2 : id2 = ndiv * (i2 + 1) - 1
                                    For id = id1 To id2
                                        jd1 = ndiv * j2 : jd2 = ndiv * (j2 + 1) - 1
                                        For jd = jd1 To jd2
                                            For l = 0 To 2
                                                d(l) = pcondata(n).x1(id, jd, l)
                                                wx(l) = pcondata(n).x2(id, jd, l)
                                                wr(l) = pcondata(n).x3(id, jd, l)
                                                wt(l) = pcondata(n).x4(id, jd, l)
                                            Next l
                                            sun = area4(d, wx, wr, wt, dw)
                                            r1 = ((condata(k).x(i, j, 0) - pcondata(n).x(id, jd, 0)) ^ 2 + _
                                                  (condata(k).x(i, j, 1) - pcondata(n).x(id, jd, 1)) ^ 2 + _
                                                  (condata(k).x(i, j, 2) - pcondata(n).x(id, jd, 2)) ^ 2) ^ 0.5
                                            suu1 = suu1 + sun / r1
                                        Next jd
                                    Next id
                                    snm = setm(n, i2, j2)
                                    smat1(m, snm) = G_PEPS * suu1 / condata(n).cs(i2, j2)
                                End If
                            Next j2
                        Next i2
                    Next n
                Next j
            Next i
        Next k

        ' smat becomes the inverse of smat1, mapping element potentials to element charges.
        ' Everything below uses smat, except the potential rebuild, which uses smat1.
        mat_inv(smat1, ebs, smat)

        ' amt = smat × sumqj is the charge pattern that would alone reproduce the particles'
        ' potential at every centre. Subtracting it later makes the total potential at each centre
        ' equal its group potential.
        For m = 0 To ebs - 1
            amt(m) = 0.0#
            For n = 0 To ebs - 1
                amt(m) = amt(m) + smat(m, n) * sumqj(n)
            Next n
        Next m

        If (quitmode = 1) Then GoTo errlabel

        ReDim sumec(nconductor - 1)
        ReDim sumsec(nconductor - 1, nconductor - 1)

        ' sumec(n) is conductor n's given charge plus its share of amt, which is the charge the
        ' group-potential part of the solution must supply on conductor n.
        For n = 0 To nconductor - 1
            sumec(n) = 0.0#
            For i1 = 0 To div1(n) - 1
                For j1 = 0 To div2(n) - 1
                    snm = setm(n, i1, j1)
                    sumec(n) = sumec(n) + amt(snm)
                Next j1
            Next i1
            sumec(n) = conductor(n).charge + sumec(n)
            ' sumsec(n, k) sums smat over the rows of conductor n and the columns of conductor k,
            ' giving the charge that appears on n per unit potential on all of k.
            For k = 0 To nconductor - 1
                sumsec(n, k) = 0.0#
                For i1 = 0 To div1(n) - 1
                    For j1 = 0 To div2(n) - 1
                        For i2 = 0 To div1(k) - 1
                            For j2 = 0 To div2(k) - 1
                                m = setm(n, i1, j1)
                                snm = setm(k, i2, j2)
                                sumsec(n, k) = sumsec(n, k) + smat(m, snm)
                            Next j2
                        Next i2
                    Next j1
                Next i1
            Next k
        Next n

        ReDim secn(nconductor - 1)
        ReDim mata(nconductor - 1, nconductor - 1)
        ReDim smatb(nconductor - 1, nconductor - 1)
        ReDim cmat(nconductor - 1, nconductor - 1)
        ReDim cvec(nconductor - 1)

        ' cmat starts as the identity, so every conductor begins in a group of its own.
        For i = 0 To nconductor - 1
            For j = 0 To nconductor - 1
                If (i = j) Then
                    cmat(i, j) = 1
                Else
                    cmat(i, j) = 0
                End If
            Next j
        Next i

        ' Up to five comb names per conductor link conductors by name. Links are entered in both
        ' directions, and names with no match are ignored.
        For i = 0 To nconductor - 1
            For j = 0 To 4
                If (conductor(i).comb(j) <> "") Then
                    For k = 0 To nconductor - 1
                        If (conductor(i).comb(j) = conductor(k).name) Then
                            cmat(i, k) = 1
                            cmat(k, i) = 1
                            Exit For
                        End If
                    Next k
                End If
            Next j
        Next i

        ' Links are made transitive, so each group is closed under linking.
        For k = 0 To nconductor - 1
            For i = 0 To nconductor - 1
                If (cmat(i, k) = 1) Then
                    For j = 0 To nconductor - 1
                        If (cmat(k, j) = 1) Then cmat(i, j) = 1
                    Next j
                End If
            Next i
        Next k

        ' Each group is numbered by its lowest conductor index; a row whose first linked conductor
        ' comes before it belongs to an earlier group and is skipped. For A, B, C with A linked to
        ' C, the groups are {A, C} = 0 and {B} = 1, giving cvec = 0, 1, 0 and bn = 2. secn holds
        ' each group's summed sumec.
        bn = 0
        id = -1
        For i = 0 To nconductor - 1
            For l = 0 To nconductor - 1
                If (cmat(i, l) = 1) Then
                    If (l < i) Then Exit For
                    If (i = l) Then
                        id = id + 1
                        secn(id) = sumec(l)
                        cvec(l) = id
                    Else
                        secn(id) = secn(id) + sumec(l)
                        cvec(l) = id
                    End If
                End If
            Next l
        Next i
        bn = id + 1

        ' The same scan sums the rows of sumsec per group, giving mata with bn rows and one column
        ' per conductor.
        id = -1
        For i = 0 To nconductor - 1
            For l = 0 To nconductor - 1
                If (cmat(i, l) = 1) Then
                    If (l < i) Then Exit For
                    If (i = l) Then
                        id = id + 1
                        For j = 0 To nconductor - 1
                            mata(id, j) = sumsec(l, j)
                        Next j
                    Else
                        For j = 0 To nconductor - 1
                            mata(id, j) = mata(id, j) + sumsec(l, j)
                        Next j
                    End If
                End If
            Next l
        Next i

        ' Columns are then summed per group the same way, so smatb is bn × bn: the total charge on
        ' group i per unit potential on group jd.
        jd = -1
        For j = 0 To nconductor - 1
            For l = 0 To nconductor - 1
                If (cmat(j, l) = 1) Then
                    If (l < j) Then Exit For
                    If (j = l) Then
                        jd = jd + 1
                        For i = 0 To bn - 1
                            smatb(i, jd) = mata(i, l)
                        Next i
                    Else
                        For i = 0 To bn - 1
                            smatb(i, jd) = smatb(i, jd) + mata(i, l)
                        Next i
                    End If
                End If
            Next l
        Next j

        ReDim bunc(bn - 1)
        ' Solves smatb × bunc = secn for one potential per group, chosen so that each group's
        ' total charge equals the sum of its conductors' given charges.
        mat_linear(smatb, secn, bn, bunc)

        If (quitmode = 1) Then GoTo errlabel

        '電荷，電位，密度分布の計算
        '
        For k = 0 To nconductor - 1
            For i = 0 To div1(k) - 1
                For j = 0 To div2(k) - 1
                    ' Element charge = the smat row times each source element's group potential
                    ' (looked up through cvec), minus amt(m). cd divides that charge by the
                    ' element area to give a surface density.
                    m = setm(k, i, j)
                    condata(k).ch(i, j) = 0.0#
                    For n = 0 To nconductor - 1
                        For i2 = 0 To div1(n) - 1
                            For j2 = 0 To div2(n) - 1
                                snm = setm(n, i2, j2)
                                condata(k).ch(i, j) = condata(k).ch(i, j) + smat(m, snm) * bunc(cvec(n))
                            Next j2
                        Next i2
                    Next n
                    condata(k).ch(i, j) = condata(k).ch(i, j) - amt(m)
                    condata(k).cd(i, j) = condata(k).ch(i, j) / condata(k).cs(i, j)
                Next j
            Next i
        Next k

        ' Potential at each centre is rebuilt from the particles plus smat1 × charges. difmx,
        ' difmn and difvc record each conductor's highest centre potential, lowest centre
        ' potential and their difference.
        For k = 0 To nconductor - 1
            difmx(k) = -9.99999999E+99 : difmn(k) = 9.99999999E+99
            For i = 0 To div1(k) - 1
                For j = 0 To div2(k) - 1
                    condata(k).v(i, j) = 0.0#
                    For l = 0 To nparticle - 1
                        r1 = ((condata(k).x(i, j, 0) - valexp(0, particle(l).x(0))) ^ 2 + _
                              (condata(k).x(i, j, 1) - valexp(0, particle(l).x(1))) ^ 2 + _
                              (condata(k).x(i, j, 2) - valexp(0, particle(l).x(2))) ^ 2) ^ 0.5
                        If (r1 = 0) Then GoTo errlabel
                        condata(k).v(i, j) = condata(k).v(i, j) + G_PEPS * valexp(0, particle(l).charge) / r1
                    Next l
                    For n = 0 To nconductor - 1
                        For i2 = 0 To div1(n) - 1
                            For j2 = 0 To div2(n) - 1
                                m = setm(k, i, j)
                                snm = setm(n, i2, j2)
                                condata(k).v(i, j) = condata(k).v(i, j) + smat1(m, snm) * condata(n).ch(i2, j2)
                            Next j2
                        Next i2
                    Next n
                    If (condata(k).v(i, j) > difmx(k)) Then difmx(k) = condata(k).v(i, j)
                    If (condata(k).v(i, j) < difmn(k)) Then difmn(k) = condata(k).v(i, j)
                Next j
            Next i
            difvc(k) = difmx(k) - difmn(k)
        Next k

        '各電極面の密度，電位の最大・最小・平均・分散・密度分散の計算
        '
        Dim u10 As Double
        Dim u20 As Double
        Dim st1 As Integer
        Dim tmax As Double
        Dim tmin As Double
        u10 = 0.0#
        u20 = 0.0#
        st1 = 0
        tmax = -9.99999999E+99 : tmin = 9.99999999E+99
        ' sumch and sumsc end as each conductor's mean and population standard deviation of
        ' density. u10 and u20 hold the same two values over all elements, and tmax and tmin the
        ' extreme densities.
        For k = 0 To nconductor - 1

            sumch(k) = 0.0#
            sumsc(k) = 0.0#
            For i = 0 To div1(k) - 1
                For j = 0 To div2(k) - 1
                    sumch(k) = sumch(k) + condata(k).cd(i, j)
                    sumsc(k) = sumsc(k) + condata(k).cd(i, j) ^ 2
                Next j
            Next i
            u10 = u10 + sumch(k)
            u20 = u20 + sumsc(k)
            st1 = st1 + div1(k) * div2(k)
            ' For example, densities 1, 2, 3 give a mean of 2 and a standard deviation of
            ' sqrt(14/3 − 4) ≈ 0.816.
            sumch(k) = sumch(k) / div1(k) / div2(k)
            sumsc(k) = (sumsc(k) / div1(k) / div2(k) - sumch(k) ^ 2) ^ 0.5
            For i = 0 To div1(k) - 1
                For j = 0 To div2(k) - 1
                    If (condata(k).cd(i, j) > tmax) Then tmax = condata(k).cd(i, j)
                    If (condata(k).cd(i, j) < tmin) Then tmin = condata(k).cd(i, j)
                Next j
            Next i
        Next k
        u10 = u10 / st1
        u20 = (u20 / st1 - u10 ^ 2) ^ 0.5
        ' uv is the largest absolute density; for example, tmax = 3 and tmin = −5 give uv = 5.
        If (tmax >= -tmin) Then
            uv = tmax
        Else
            uv = -tmin
        End If
        ' dst1 standardizes density within its conductor, dst2 standardizes it over all
        ' conductors, and dst3 scales it by uv into −1..1. A zero spread or a zero uv sets the
        ' value to 0 instead of dividing.
        For k = 0 To nconductor - 1
            For i = 0 To div1(k) - 1
                For j = 0 To div2(k) - 1
                    If (sumsc(k) = 0.0#) Then
                        condata(k).dst1(i, j) = 0.0#
                    Else
                        condata(k).dst1(i, j) = (condata(k).cd(i, j) - sumch(k)) / sumsc(k)
                    End If
                    If (u20 = 0.0#) Then
                        condata(k).dst2(i, j) = 0.0#
                    Else
                        condata(k).dst2(i, j) = (condata(k).cd(i, j) - u10) / u20
                    End If
                    If (uv = 0.0#) Then
                        condata(k).dst3(i, j) = 0.0#
                    Else
                        condata(k).dst3(i, j) = condata(k).cd(i, j) / uv
                    End If
                Next j
            Next i
        Next k

        ReDim sumun(nconductor - 1)

        For k = 0 To nconductor - 1
            sumun(k) = 0.0#
            For i = 0 To div1(k) - 1
                For j = 0 To div2(k) - 1
                    sumun(k) = sumun(k) + condata(k).ch(i, j)
                Next j
            Next i
        Next k

        minm = difmn(0)
        maxm0 = difmx(0)
        sumc = difvc(0)

        ' Exit Function leaves the Integer default 0 as the return value, signalling success.
        Exit Function
' Reached through On Error, and through the explicit jumps on quitmode and on a zero particle
' distance.
errlabel:
        g_message = "電荷分布の計算に問題があります。(calc_eprob)"
        Return 1
    End Function

End Class
