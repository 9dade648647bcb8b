' Fits a mixture of Weibull survival distributions separately for each variable or group by
' maximum likelihood, then derives variances and a goodness-of-fit correlation, writing all
' results into form-level arrays. Each component k has a weight pparam, a shape mweiba and a beta
' mweibbeta, with survival exp(-t^m·e^beta) and scale mweibb = exp(-beta/m). mwlikelihood works
' from individual records (ts_data times, ts_stop 0 for an event and 1 for censoring), while
' mwlikelihood2 works from grouped intervals in sdata2 that carry death and censoring counts. Both
' run an EM loop whose M-step takes one Newton step on shape and beta per iteration. Each then
' inverts an information matrix in (shape, scale) form with Mutil.mat_inv to fill mwbvar, and
' correlates fitted survival with the observed talive curve to fill mwcorrel.
Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

#Region " 混合ワイブル分布追加パート "

    ''' <summary>
    ''' Record-level fit: for each variable i, runs EM over its gs_recnumber(i) records, stores the
    ''' fitted components, then computes scale variances and the fit correlation. Returns 0 on
    ''' success, or 1 on failure.
    ''' </summary>
    Private Function mwlikelihood() As Integer
        Dim i, j, k, l As Integer
        Dim tt, err2, cc, sr, bb, aaaa, bbbb, cccc, dddd, eeee As Double

        Dim ite, ni As Integer
        On Error GoTo L1
        ' Val reads the number of mixture components from the text box, and every per-component
        ' array below is sized from it.
        ndist = Val(txtMix.Text)

        ' The outputs are indexed (variable, component) and reallocated here, so results of any
        ' earlier fit are discarded before the new one starts.
        ReDim pparam(gs_varnumber - 1, ndist - 1)
        ReDim mweiba(gs_varnumber - 1, ndist - 1)
        ReDim mweibb(gs_varnumber - 1, ndist - 1)
        ReDim mweibbeta(gs_varnumber - 1, ndist - 1)
        ReDim mwavar(gs_varnumber - 1, ndist - 1)
        ReDim mwbetavar(gs_varnumber - 1, ndist - 1)
        Dim lamb(ndist - 1) As Double 'パラメータ
        Dim wichi(,) As Double
        Dim wwichi(,,) As Double
        Dim m0(), beta0() As Double
        Dim lamb0(ndist - 1), beta1(), lamb1() As Double
        Dim hes(,) As Double
        Dim d(,) As Double
        Dim h(), hh() As Double
        Dim det As Double
        Dim terr As Double
        Dim sum1, risk, r1 As Double
        Dim amax As Integer

        ReDim m0(ndist - 1)
        ReDim beta1(ndist - 1)
        ReDim beta0(ndist - 1)
        ReDim lamb1(ndist - 1)
        ReDim wichi(gs_recnumber(0) - 1, ndist - 1)
        ReDim h(2 * ndist - 1)
        ReDim hh(2 * ndist - 1)
        ReDim hes(2 * ndist - 1, 2 * ndist - 1)
        ReDim d(2 * ndist - 1, 2 * ndist - 1)

        amax = 0

        For i = 0 To gs_varnumber - 1
            If amax < gs_recnumber(i) Then amax = gs_recnumber(i)
        Next
        ' Sized by amax, the largest record count over all variables, so that each variable's
        ' responsibilities fit in one shared array for the later variance pass.
        ReDim wwichi(amax - 1, gs_varnumber - 1, ndist - 1)

        ' Upper bound on EM iterations per variable; the loop normally stops earlier when the
        ' convergence test passes.
        ite = 10000

        For i = 0 To gs_varnumber - 1
            ReDim wichi(gs_recnumber(i) - 1, ndist - 1)
            ' Starting values: equal weights 1/ndist, shapes 0.5, 0.51, 0.52, … and beta 1. With
            ' identical starting components every update would treat them alike, so the shapes are
            ' staggered to let the components separate.
            For k = 0 To ndist - 1
                lamb(k) = 1.0# / ndist
                m0(k) = 0.5 + 0.01 * k
                beta0(k) = 1.0#
            Next
            For ni = 0 To ite - 1
                ' Snapshot of the previous iterate for the convergence test: lamb0 holds the old
                ' weights, beta1 the old shapes and lamb1 the old beta values.
                For k = 0 To ndist - 1
                    lamb0(k) = lamb(k)
                    beta1(k) = m0(k)
                    lamb1(k) = beta0(k)
                Next
                ' E-step. For component k, survival is S = exp(-t^m·e^beta) and density is
                ' m·t^(m-1)·e^beta·S. An event record (ts_stop 0) is split among components in
                ' proportion to weight times density, and a censored record (ts_stop 1) in
                ' proportion to weight times survival, so each row of wichi sums to 1. Any other
                ' ts_stop value leaves that row unchanged.
                For j = 0 To gs_recnumber(i) - 1
                    risk = 0.0
                    r1 = 0.0
                    For k = 0 To ndist - 1
                        If ts_stop(j, i) = 0 Then
                            risk = risk + lamb(k) * m0(k) * ts_data(j, i) ^ (m0(k) - 1.0#) * Math.Exp(beta0(k)) * Math.Exp(-(ts_data(j, i) ^ m0(k)) * Math.Exp(beta0(k)))
                        ElseIf ts_stop(j, i) = 1 Then
                            r1 = r1 + lamb(k) * Math.Exp(-(ts_data(j, i) ^ m0(k)) * Math.Exp(beta0(k)))
                        End If
                    Next
                    For k = 0 To ndist - 1
                        If ts_stop(j, i) = 0 Then
                            wichi(j, k) = lamb(k) * m0(k) * ts_data(j, i) ^ (m0(k) - 1.0#) * Math.Exp(beta0(k)) * Math.Exp(-(ts_data(j, i) ^ m0(k)) * Math.Exp(beta0(k))) / risk
                        ElseIf ts_stop(j, i) = 1 Then
                            wichi(j, k) = lamb(k) * Math.Exp(-(ts_data(j, i) ^ m0(k)) * Math.Exp(beta0(k))) / r1
                        End If
                    Next
                Next
                ' Weight update: each weight becomes the mean responsibility over the variable's
                ' records. Because the rows sum to 1, the new weights also sum to 1.
                For k = 0 To ndist - 1
                    sum1 = 0.0#
                    For j = 0 To gs_recnumber(i) - 1
                        sum1 = sum1 + wichi(j, k)
                    Next
                    lamb(k) = sum1 / gs_recnumber(i)
                Next

                ' Gradient of the responsibility-weighted log-likelihood. Slot k holds the shape
                ' derivative (1-stop)(1/m + ln t) - ln t·t^m·e^beta, and slot ndist+k holds the
                ' beta derivative (1-stop) - t^m·e^beta. h starts from the current parameters so
                ' the Newton step can be added onto them.
                For k = 0 To ndist - 1
                    h(k) = m0(k)
                    h(ndist + k) = beta0(k)
                    hh(k) = 0.0#
                    hh(ndist + k) = 0.0#
                    For j = 0 To gs_recnumber(i) - 1
                        hh(k) = hh(k) + wichi(j, k) * ((1 - ts_stop(j, i)) * (1.0# / m0(k) + Math.Log(ts_data(j, i))) - Math.Log(ts_data(j, i)) * ts_data(j, i) ^ m0(k) * Math.Exp(beta0(k)))
                        hh(ndist + k) = hh(ndist + k) + wichi(j, k) * (1 - ts_stop(j, i) - (ts_data(j, i) ^ m0(k)) * Math.Exp(beta0(k)))
                    Next
                Next
                ' hes is the negated Hessian, i.e. the observed information. Components share no
                ' shape or beta, so only the 2×2 block of each component's own (m, beta) pair is
                ' filled, and the ReDim zeroes every other entry on each iteration.
                ReDim hes(2 * ndist - 1, 2 * ndist - 1)
                For k = 0 To ndist - 1
                    For l = 0 To ndist - 1
                        If (k = l) Then
                            hes(k, l) = 0.0#
                            hes(k, ndist + l) = 0.0#
                            hes(ndist + k, ndist + l) = 0.0#
                            For j = 0 To gs_recnumber(i) - 1
                                hes(k, l) = hes(k, l) + wichi(j, k) * ((1 - ts_stop(j, i)) / m0(k) ^ 2 + Math.Log(ts_data(j, i)) ^ 2 * ts_data(j, i) ^ m0(k) * Math.Exp(beta0(k)))
                                hes(k, ndist + l) = hes(k, ndist + l) + wichi(j, k) * Math.Log(ts_data(j, i)) * ts_data(j, i) ^ m0(k) * Math.Exp(beta0(k))
                                hes(ndist + k, ndist + l) = hes(ndist + k, ndist + l) + wichi(j, k) * ts_data(j, i) ^ m0(k) * Math.Exp(beta0(k))
                            Next
                            hes(ndist + k, l) = hes(k, ndist + l)
                        End If
                    Next
                Next
                ' mat_inv writes the inverse into d and returns the determinant; a zero
                ' determinant means the information is singular and the fit fails. h = theta +
                ' I⁻¹·gradient is one Newton step toward higher likelihood.
                det = Mutil.mat_inv(hes, 2 * ndist, d)
                If det = 0 Then GoTo L1
                For k = 0 To 2 * ndist - 1
                    For l = 0 To 2 * ndist - 1
                        h(k) = h(k) + d(k, l) * hh(l)
                    Next
                Next
                For k = 0 To ndist - 1
                    m0(k) = h(k)
                    beta0(k) = h(ndist + k)
                Next
                ' Converged when the largest absolute change in any shape, beta or weight is below
                ' 1e-4. Otherwise the loop continues until ite iterations have run.
                err2 = 0.0001
                terr = 0.0#
                For k = 0 To ndist - 1
                    tt = Math.Abs(m0(k) - beta1(k))
                    If (tt > terr) Then terr = tt
                Next
                For k = 0 To ndist - 1
                    tt = Math.Abs(beta0(k) - lamb1(k))
                    If (tt > terr) Then terr = tt
                Next
                For k = 0 To ndist - 1
                    tt = Math.Abs(lamb(k) - lamb0(k))
                    If (tt > terr) Then terr = tt
                Next
                If (terr < err2) Then
                    Exit For
                End If
            Next
            ' mweibb rewrites t^m·e^beta as (t/b)^m. For example, m = 2 and beta = -2 give b =
            ' exp(1) ≈ 2.718, and (t/2.718)^2 = t^2·e^-2. The variances come from the diagonal of
            ' d, which was inverted at the parameters before the last Newton update.
            For k = 0 To ndist - 1
                pparam(i, k) = lamb(k)
                mweiba(i, k) = m0(k)
                mweibbeta(i, k) = beta0(k)
                mweibb(i, k) = Math.Exp(-beta0(k) / m0(k))
                mwavar(i, k) = d(k, k)
                mwbetavar(i, k) = d(ndist + k, ndist + k)
            Next
            ' Responsibilities are kept per variable because the scale-variance pass below reuses
            ' them after wichi has been reallocated for the next variable.
            For k = 0 To ndist - 1
                For j = 0 To gs_recnumber(i) - 1
                    wwichi(j, i, k) = wichi(j, k)
                Next
            Next
        Next

        Dim a(,), dd(,) As Double
        ReDim a(2 * ndist - 1, 2 * ndist - 1)
        ReDim dd(2 * ndist - 1, 2 * ndist - 1)

        Dim w(,) As Double
        ReDim w(gs_varnumber - 1, ndist - 1)
        ReDim mwbvar(gs_varnumber - 1, ndist - 1)

        ' Second pass: builds the information matrix in the (shape a, scale b) parametrization,
        ' with a at index 2k and b at 2k+1. Here sr = (t/b)^a equals t^m·e^beta from the fit, and
        ' bb - cc = ln(t/b). Each component fills only its own 2×2 diagonal block.
        For i = 0 To gs_varnumber - 1
            For k = 0 To ndist - 1
                a(2 * k, 2 * k) = 0
                a(2 * k, 2 * k + 1) = 0
                a(2 * k + 1, 2 * k) = 0
                a(2 * k + 1, 2 * k + 1) = 0
                cc = Math.Log(mweibb(i, k))
                For j = 0 To gs_recnumber(i) - 1
                    bb = Math.Log(ts_data(j, i))
                    sr = (ts_data(j, i) ^ mweiba(i, k) * mweibb(i, k) ^ (-mweiba(i, k)))
                    a(2 * k, 2 * k) = a(2 * k, 2 * k) + wwichi(j, i, k) * ((1 - ts_stop(j, i)) / (mweiba(i, k) ^ 2) + (bb - cc) ^ 2 * sr)
                    a(2 * k, 2 * k + 1) = a(2 * k, 2 * k + 1) + wwichi(j, i, k) * ((1 - ts_stop(j, i)) - sr - mweiba(i, k) * (bb - cc) * sr) / mweibb(i, k)
                    a(2 * k + 1, 2 * k) = a(2 * k + 1, 2 * k) + wwichi(j, i, k) * ((1 - ts_stop(j, i)) - sr - mweiba(i, k) * (bb - cc) * sr) / mweibb(i, k)
                    a(2 * k + 1, 2 * k + 1) = a(2 * k + 1, 2 * k + 1) - wwichi(j, i, k) * ((1 - ts_stop(j, i)) - (mweiba(i, k) + 1) * sr) * mweiba(i, k) / (mweibb(i, k) ^ 2)
                Next
            Next
            ' The inverse's diagonal gives the shape variance (w) and the scale variance (mwbvar)
            ' for each component in this parametrization. A singular matrix fails the whole fit.
            det = Mutil.mat_inv(a, 2 * ndist, dd)
            If det = 0 Then GoTo L1
            For k = 0 To ndist - 1
                w(i, k) = dd(2 * k, 2 * k)
                mwbvar(i, k) = dd(2 * k + 1, 2 * k + 1)
            Next
        Next

        Dim estart(), eend() As Integer
        Dim y, eee As Double
        ReDim estart(gs_varnumber - 1)
        ReDim eend(gs_varnumber - 1)

        ReDim mwcorrel(gs_varnumber - 1)
        ' Fitting range for the correlation: estart is the first interval whose observed survival
        ' talive is below 1, and eend is the first interval where talive reaches 0, or ndiv if it
        ' never does. If talive never drops below 1, estart keeps its default of 0.
        For i = 0 To ngroup - 1
            For k = 0 To ndiv
                If sdata2(k, i).talive < 1 Then
                    estart(i) = k
                    Exit For
                End If
            Next

            For j = 0 To ndiv
                If sdata2(j, i).talive = 0 Or j = ndiv Then
                    eend(i) = j
                    Exit For
                End If
            Next
        Next
        ' Pearson correlation over estart..eend between observed talive and fitted mixture
        ' survival Σ weight·exp(-y^m·e^beta) at each stime. k is reused here as the number of
        ' points. The first pass gives the means; the second gives E[x²], E[y²] and E[xy], from
        ' which the squared means are subtracted.
        For i = 0 To gs_varnumber - 1
            k = eend(i) - estart(i) + 1

            aaaa = 0
            bbbb = 0

            For j = estart(i) To eend(i)
                y = sdata2(j, i).stime
                aaaa = aaaa + sdata2(j, i).talive

                eee = 0
                For l = 0 To ndist - 1
                    eee = eee + pparam(i, l) * Math.Exp(-(y ^ mweiba(i, l)) * Math.Exp(mweibbeta(i, l)))
                Next
                bbbb = bbbb + eee
            Next
            eeee = aaaa / k
            dddd = bbbb / k
            aaaa = 0
            bbbb = 0
            cccc = 0
            For j = estart(i) To eend(i)
                y = sdata2(j, i).stime
                aaaa = aaaa + sdata2(j, i).talive ^ 2
                eee = 0
                For l = 0 To ndist - 1
                    eee = eee + pparam(i, l) * Math.Exp(-(y ^ mweiba(i, l)) * Math.Exp(mweibbeta(i, l)))
                Next
                bbbb = bbbb + eee ^ 2
                cccc = cccc + sdata2(j, i).talive * eee
            Next
            aaaa = aaaa / k - eeee ^ 2
            bbbb = bbbb / k - dddd ^ 2
            cccc = cccc / k - eeee * dddd
            ' If either series is constant over the range, the denominator is zero and the Double
            ' division yields NaN or infinity rather than an error.
            mwcorrel(i) = cccc / (aaaa * bbbb) ^ 0.5
        Next
        Return 0
' Reached through On Error on any runtime error, or directly on a singular matrix. Output arrays
' already written stay partly filled, and the caller sees 1 with g_message set.
L1:
        mwlikelihood = 1
        g_message = "混合ワイブル分布最尤推定に問題があります。(mwlikelihood)"
        Return mwlikelihood
    End Function

    ''' <summary>
    ''' Grouped-data fit: for each group, each interval j of sdata2 contributes its death count at
    ''' etime through the density and its censoring count through the survival. Otherwise it follows
    ''' the same EM, Newton, variance and correlation steps as mwlikelihood.
    ''' </summary>
    Private Function mwlikelihood2() As Integer
        Dim i, j, k, l As Integer
        Dim tt, err2, cc, sr, bb, aaaa, bbbb, cccc, dddd, eeee As Double
        Dim ite, ni As Integer
        On Error GoTo L1
        ndist = Val(txtMix.Text)

        ReDim pparam(ngroup - 1, ndist - 1)
        ReDim mweiba(ngroup - 1, ndist - 1)
        ReDim mweibb(ngroup - 1, ndist - 1)
        ReDim mweibbeta(ngroup - 1, ndist - 1)
        ReDim mwavar(ngroup - 1, ndist - 1)
        ReDim mwbetavar(ngroup - 1, ndist - 1)
        Dim lamb(ndist - 1) As Double 'パラメータ
        Dim m0(), beta0() As Double
        Dim lamb0(ndist - 1), beta1(), lamb1() As Double
        Dim hes(,) As Double
        Dim d(,) As Double
        Dim h(), hh() As Double
        Dim det As Double
        Dim terr As Double
        Dim sum1, sum2 As Double
        Dim risk, r1 As Double

        ReDim m0(ndist - 1)
        ReDim beta1(ndist - 1)
        ReDim beta0(ndist - 1)
        ReDim lamb1(ndist - 1)
        ReDim h(2 * ndist - 1)
        ReDim hh(2 * ndist - 1)
        ReDim hes(2 * ndist - 1, 2 * ndist - 1)
        ReDim d(2 * ndist - 1, 2 * ndist - 1)

        Dim wd(,) As Double
        Dim wc(,) As Double
        ' wd holds each interval's responsibilities for deaths (density-based), and wc holds them
        ' for censorings (survival-based), because one interval can contain both kinds of
        ' subjects.
        ReDim wd(ndiv - 1, ndist - 1)
        ReDim wc(ndiv - 1, ndist - 1)
        Dim e1, e2, e3 As Double
        Dim wwdd(,,) As Double, wwcc(,,) As Double
        ReDim wwdd(ndiv - 1, ngroup - 1, ndist - 1)
        ReDim wwcc(ndiv - 1, ngroup - 1, ndist - 1)

        ite = 10000
        For i = 0 To ngroup - 1
            For k = 0 To ndist - 1
                lamb(k) = 1.0# / ndist
                m0(k) = 0.5 + 0.01 * k
                beta0(k) = 1.0#
            Next
            For ni = 0 To ite - 1
                For k = 0 To ndist - 1
                    lamb0(k) = lamb(k)
                    beta1(k) = m0(k)
                    lamb1(k) = beta0(k)
                Next
                ' E-step evaluated at each interval's etime. Both weight sets are computed for
                ' every interval whatever its counts, and each set sums to 1 over the components.
                For j = 0 To ndiv - 1
                    e1 = sdata2(j, i).etime
                    risk = 0.0
                    r1 = 0.0
                    For k = 0 To ndist - 1
                        risk = risk + lamb(k) * m0(k) * e1 ^ (m0(k) - 1.0#) * Math.Exp(beta0(k)) * Math.Exp(-(e1 ^ m0(k)) * Math.Exp(beta0(k)))
                        r1 = r1 + lamb(k) * Math.Exp(-(e1 ^ m0(k)) * Math.Exp(beta0(k)))
                    Next
                    For k = 0 To ndist - 1
                        wd(j, k) = lamb(k) * m0(k) * e1 ^ (m0(k) - 1.0#) * Math.Exp(beta0(k)) * Math.Exp(-(e1 ^ m0(k)) * Math.Exp(beta0(k))) / risk
                        wc(j, k) = lamb(k) * Math.Exp(-(e1 ^ m0(k)) * Math.Exp(beta0(k))) / r1
                    Next
                Next
                ' Weight update: count-weighted mean responsibility, where sum2 is the group's
                ' total of deaths plus censorings. A group with no subjects gives 0/0, and the
                ' weight becomes NaN.
                For k = 0 To ndist - 1
                    sum1 = 0.0#
                    sum2 = 0.0#
                    For j = 0 To ndiv - 1
                        e1 = sdata2(j, i).etime
                        e2 = sdata2(j, i).death
                        e3 = sdata2(j, i).dstop
                        sum1 = sum1 + e2 * wd(j, k) + e3 * wc(j, k)
                        sum2 = sum2 + e2 + e3
                    Next
                    lamb(k) = sum1 / sum2
                Next

                ' Same gradient as the record-level fit, with each interval weighted by its
                ' counts: deaths add the density terms, while both deaths and censorings add the
                ' -ln t·t^m·e^beta survival term.
                For k = 0 To ndist - 1
                    h(k) = m0(k)
                    h(ndist + k) = beta0(k)
                    hh(k) = 0.0#
                    hh(ndist + k) = 0.0#
                    For j = 0 To ndiv - 1
                        e1 = sdata2(j, i).etime
                        e2 = sdata2(j, i).death
                        e3 = sdata2(j, i).dstop
                        hh(k) = hh(k) + wd(j, k) * e2 * (1.0# / m0(k) + Math.Log(e1)) - (wd(j, k) * e2 + wc(j, k) * e3) * Math.Log(e1) * e1 ^ m0(k) * Math.Exp(beta0(k))
                        hh(ndist + k) = hh(ndist + k) + wd(j, k) * e2 - (wd(j, k) * e2 + wc(j, k) * e3) * (e1 ^ m0(k)) * Math.Exp(beta0(k))
                    Next
                Next
                ReDim hes(2 * ndist - 1, 2 * ndist - 1)
                For k = 0 To ndist - 1
                    For l = 0 To ndist - 1
                        If (k = l) Then
                            hes(k, l) = 0.0#
                            hes(k, ndist + l) = 0.0#
                            hes(ndist + k, ndist + l) = 0.0#
                            For j = 0 To ndiv - 1
                                e1 = sdata2(j, i).etime
                                e2 = sdata2(j, i).death
                                e3 = sdata2(j, i).dstop
                                ' A zero shape would divide by zero in the 1/m² term, so it is
                                ' treated as a failed fit.
                                If (m0(k) = 0) Then GoTo L1
                                hes(k, l) = hes(k, l) + wd(j, k) * e2 / m0(k) ^ 2 + (wd(j, k) * e2 + wc(j, k) * e3) * Math.Log(e1) ^ 2 * e1 ^ m0(k) * Math.Exp(beta0(k))
                                hes(k, ndist + l) = hes(k, ndist + l) + (wd(j, k) * e2 + wc(j, k) * e3) * Math.Log(e1) * e1 ^ m0(k) * Math.Exp(beta0(k))
                                hes(ndist + k, ndist + l) = hes(ndist + k, ndist + l) + (wd(j, k) * e2 + wc(j, k) * e3) * (e1 ^ m0(k)) * Math.Exp(beta0(k))
                            Next
                            hes(ndist + k, l) = hes(k, ndist + l)
                        End If
                    Next
                Next
                ' Same Newton update and singular-matrix check as the record-level version.
                det = Mutil.mat_inv(hes, 2 * ndist, d)
                If det = 0 Then GoTo L1
                For k = 0 To 2 * ndist - 1
                    For l = 0 To 2 * ndist - 1
                        h(k) = h(k) + d(k, l) * hh(l)
                    Next
                Next
                For k = 0 To ndist - 1
                    m0(k) = h(k)
                    beta0(k) = h(ndist + k)
                Next
                err2 = 0.0001
                terr = 0.0#
                For k = 0 To ndist - 1
                    tt = Math.Abs(m0(k) - beta1(k))
                    If (tt > terr) Then terr = tt
                Next
                For k = 0 To ndist - 1
                    tt = Math.Abs(beta0(k) - lamb1(k))
                    If (tt > terr) Then terr = tt
                Next
                For k = 0 To ndist - 1
                    tt = Math.Abs(lamb(k) - lamb0(k))
                    If (tt > terr) Then terr = tt
                Next
                If (terr < err2) Then
                    Exit For
                End If
            Next

            ' Stored like the record-level results; the scale is b = exp(-beta/m), and the
            ' variances come from the last Newton step's inverse.
            For k = 0 To ndist - 1
                pparam(i, k) = lamb(k)
                mweiba(i, k) = m0(k)
                mweibbeta(i, k) = beta0(k)
                mweibb(i, k) = Math.Exp(-beta0(k) / m0(k))
                mwavar(i, k) = d(k, k)
                mwbetavar(i, k) = d(ndist + k, ndist + k)
            Next
            For j = 0 To ndiv - 1
                For k = 0 To ndist - 1
                    wwdd(j, i, k) = wd(j, k)
                    wwcc(j, i, k) = wc(j, k)
                Next
            Next
        Next

        Dim a(,), dd(,) As Double
        ReDim a(2 * ndist - 1, 2 * ndist - 1)
        ReDim dd(2 * ndist - 1, 2 * ndist - 1)

        Dim w(,) As Double
        ReDim w(gs_varnumber - 1, ndist - 1)
        ReDim mwbvar(gs_varnumber - 1, ndist - 1)

        ' Count-weighted (shape, scale) information matrix for each group. A zero shape aborts the
        ' fit, because the terms divide by a².
        For i = 0 To ngroup - 1

            For k = 0 To ndist - 1
                a(2 * k, 2 * k) = 0
                a(2 * k, 2 * k + 1) = 0
                a(2 * k + 1, 2 * k) = 0
                a(2 * k + 1, 2 * k + 1) = 0
                If (mweiba(i, k) = 0) Then GoTo L1
                cc = Math.Log(mweibb(i, k))
                For j = 0 To ndiv - 1
                    e1 = sdata2(j, i).etime
                    e2 = sdata2(j, i).death
                    e3 = sdata2(j, i).dstop
                    bb = Math.Log(e1)
                    sr = (e1 ^ mweiba(i, k) * mweibb(i, k) ^ (-mweiba(i, k)))
                    a(2 * k, 2 * k) = a(2 * k, 2 * k) + wwdd(j, i, k) * e2 / mweiba(i, k) ^ 2 + (wwdd(j, i, k) * e2 + wwcc(j, i, k) * e3) * (bb - cc) ^ 2 * sr

                    a(2 * k, 2 * k + 1) = a(2 * k, 2 * k + 1) + wwdd(j, i, k) * e2 / mweibb(i, k) - (wwdd(j, i, k) * e2 + wwcc(j, i, k) * e3) * (sr + mweiba(i, k) * (bb - cc) * sr) / mweibb(i, k)

                    a(2 * k + 1, 2 * k) = a(2 * k + 1, 2 * k) + wwdd(j, i, k) * e2 / mweibb(i, k) - (wwdd(j, i, k) * e2 + wwcc(j, i, k) * e3) * (sr + mweiba(i, k) * (bb - cc) * sr) / mweibb(i, k)
                    a(2 * k + 1, 2 * k + 1) = a(2 * k + 1, 2 * k + 1) - wwdd(j, i, k) * e2 * mweiba(i, k) / (mweibb(i, k) ^ 2) + (wwdd(j, i, k) * e2 + wwcc(j, i, k) * e3) * (mweiba(i, k) + 1) * sr * mweiba(i, k) / (mweibb(i, k) ^ 2)
                Next
            Next
            ' mwbvar receives each component's scale variance from the inverse's diagonal.
            det = Mutil.mat_inv(a, 2 * ndist, dd)
            If det = 0 Then GoTo L1
            For k = 0 To ndist - 1
                w(i, k) = dd(2 * k, 2 * k)
                mwbvar(i, k) = dd(2 * k + 1, 2 * k + 1)
            Next
        Next

        Dim estart(), eend() As Integer
        Dim y, eee As Double
        ReDim estart(ngroup - 1)
        ReDim eend(ngroup - 1)

        ReDim mwcorrel(ngroup - 1)
        ' Same fitting-range search as the record-level version: from the first talive below 1 up
        ' to the first talive of 0, or up to ndiv.
        For i = 0 To ngroup - 1
            For k = 0 To ndiv
                If sdata2(k, i).talive < 1 Then
                    estart(i) = k
                    Exit For
                End If
            Next

            For j = 0 To ndiv
                If sdata2(j, i).talive = 0 Or j = ndiv Then
                    eend(i) = j
                    Exit For
                End If
            Next
        Next
        ' Same two-pass Pearson correlation between observed talive and fitted mixture survival at
        ' stime.
        For i = 0 To ngroup - 1
            k = eend(i) - estart(i) + 1

            aaaa = 0
            bbbb = 0

            For j = estart(i) To eend(i)
                y = sdata2(j, i).stime
                aaaa = aaaa + sdata2(j, i).talive
                eee = 0
                For l = 0 To ndist - 1
                    eee = eee + pparam(i, l) * Math.Exp(-(y ^ mweiba(i, l)) * Math.Exp(mweibbeta(i, l)))
                Next
                bbbb = bbbb + eee
            Next
            eeee = aaaa / k
            dddd = bbbb / k

            aaaa = 0
            bbbb = 0
            cccc = 0
            For j = estart(i) To eend(i)
                y = sdata2(j, i).stime
                aaaa = aaaa + sdata2(j, i).talive ^ 2
                eee = 0
                For l = 0 To ndist - 1
                    eee = eee + pparam(i, l) * Math.Exp(-(y ^ mweiba(i, l)) * Math.Exp(mweibbeta(i, l)))
                Next
                bbbb = bbbb + eee ^ 2
                cccc = cccc + sdata2(j, i).talive * eee
            Next
            aaaa = aaaa / k - eeee ^ 2
            bbbb = bbbb / k - dddd ^ 2
            cccc = cccc / k - eeee * dddd
            mwcorrel(i) = cccc / (aaaa * bbbb) ^ 0.5
        Next
        Return 0
' Any runtime error or singular matrix returns 1 with g_message naming this routine. Earlier
' groups' outputs remain in the arrays.
L1:
        mwlikelihood2 = 1
        g_message = "混合ワイブル分布最尤推定に問題があります。(mwlikelihood2)"
        Return mwlikelihood2
    End Function

#End Region

End Class
