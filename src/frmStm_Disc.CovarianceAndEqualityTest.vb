' Runs a pairwise test of equal covariance matrices between groups, and along the way computes
' group means and covariances, pooled and between-group matrices, Wilks' lambda with an F
' approximation, and a partial lambda and F for each variable. The button handler validates the
' selection and builds grouped data. It then calls set_covar, set_disc and set_covartest in that
' order, and any of them returning 1 sends control to the message box showing g_message, which
' each step overwrites with its own text. Results pass between steps through shared fields such as
' gs_covar3, gs_mean2, stval2 and the lambda and F fields, not through parameters. The handler
' turns each pair's statistic into a chi-square probability and writes the report line by line
' through resprint.
Imports System.Drawing.Printing

Partial Friend Class frmStm_Disc
    Inherits System.Windows.Forms.Form


    Private Sub cmdCovartest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCovartest.Click
        On Error GoTo ErrorHandler

        ' Default text for runtime errors caught by On Error, such as a group count of zero making
        ' the Mod check below divide by zero.
        g_message = "処理できません。"

        Dim dataflag As Integer
        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataflag = 0
        ElseIf optData2.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            gs_category = CInt(Val(txtGroup.Text))

            ' The chosen variable count must be a multiple of the group count read from txtGroup:
            ' 6 variables with 3 groups passes, while 6 with 4 leaves remainder 2 and is rejected.
            If gs_pvarnumber Mod gs_category <> 0 Then
                g_message = "変数の数のエラーです。"
                GoTo ErrorHandler
            End If
            dataflag = 1
        End If

        Dim ires As Integer

        ires = Stat.stat_makegdata(dataflag)
        If ires = 1 Then
            GoTo ErrorHandler
        End If

        ' In the first layout this handler never sets gs_category, so the value checked is
        ' whatever the shared state holds after stat_makegdata; the pairwise test needs at least
        ' two groups.
        If gs_category < 2 Then
            g_message = "群の数が違います。"
            GoTo ErrorHandler
        End If


        ' Order matters: set_covartest reads gs_covar3, which set_covar rebuilds, so these calls
        ' must run in this sequence after the grouped data exists.
        ires = set_covar()
        If ires = 1 Then GoTo ErrorHandler

        ires = set_disc()
        If ires = 1 Then GoTo ErrorHandler

        ires = set_covartest()
        If ires = 1 Then GoTo ErrorHandler

        Dim prob(,) As Double
        Dim ip As Integer
        Dim i, j As Integer
        Dim tempstr As String

        ' Filled for every i, j, but only the upper triangle i < j carries a statistic; the rest
        ' of stval2 stays zero from ReDim and is never printed.
        ReDim prob(gs_category - 1, gs_category - 1)

        ' Degrees of freedom are p(p+1)/2 for p = gs_varnumber: p = 2 gives 3, p = 4 gives 10.
        ip = CInt(gs_varnumber * (gs_varnumber + 1) / 2)

        For i = 0 To gs_category - 1
            For j = 0 To gs_category - 1
                prob(i, j) = pchi2_dist(ip, stval2(i, j))
            Next
        Next

        tempstr = "等共分散の検定結果"
        resprint(tempstr)
        For i = 0 To gs_category - 1
            For j = i + 1 To gs_category - 1
                tempstr = ""
                resprint(tempstr)

                tempstr = "群　" & gs_catname1(i) & "－" & gs_catname1(j)
                resprint(tempstr)
                tempstr = "自由度　　　" & Format(ip)
                resprint(tempstr)

                tempstr = "χ2統計値　 " & Format(stval2(i, j), "0.000")
                resprint(tempstr)
                ' A gs_signif of 0 or 1 reports the pchi2_dist value as one-sided; any other
                ' setting doubles it into a two-sided value before the comparison, so 0.03 becomes
                ' 0.06 and no longer falls below α = 0.05.
                If gs_signif = 0 Or gs_signif = 1 Then
                    tempstr = "片側確率Ｐ　" & Format(prob(i, j), "0.000")
                    resprint(tempstr)
                Else
                    prob(i, j) = 2 * prob(i, j)
                    tempstr = "両側確率Ｐ　" & Format(prob(i, j), "0.000")
                    resprint(tempstr)
                End If
                tempstr = "有意水準α　" & Format(gs_sigvalue)
                resprint(tempstr)
                If prob(i, j) < gs_sigvalue Then
                    tempstr = "Ｐ＜αより、共分散間に差があるといえる。（異共分散）"
                    resprint(tempstr)
                Else
                    tempstr = "Ｐ≧αより、共分散間に差があるといえない。（等共分散とみなす）"
                    resprint(tempstr)
                End If
            Next
        Next

        ' The caption is set and any earlier result form disposed before a new frmResultText is
        ' constructed, so g_frmResultText holds only the latest one.
        g_restextcaption = "等共分散の検定"
        If IsNothing(g_frmResultText) = False Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText()
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Computes for each pair of groups nr &lt; nc a Box-type chi-square statistic into stval2(nr,
    ''' nc). It compares the log determinant of the pair matrix mcovar(nr, nc) with those of each
    ''' group's own matrix in gs_covar3, scaled by a small-sample correction, and returns 0, or 1
    ''' with g_message set.
    ''' </summary>
    Private Function set_covartest() As Integer
        On Error GoTo ErrorHandler
        Dim covar21(,) As Double
        Dim variance22(,) As Double
        Dim ndata1, ndata0 As Double
        Dim corr0, corr1, corr2, corr3, corr As Double
        Dim det As Double
        Dim pdet() As Double
        Dim nr, nc, i, j As Integer


        ReDim covar21(gs_category - 1, gs_category - 1)
        ReDim variance22(gs_varnumber - 1, gs_varnumber - 1)


        For nr = 0 To gs_category - 1
            For nc = nr + 1 To gs_category - 1
                For i = 0 To gs_varnumber - 1
                    For j = 0 To gs_varnumber - 1
                        ' variance22 is reused as scratch, because mat_det takes a square 2-D
                        ' array and its order, so each slice of mcovar is copied out first.
                        variance22(i, j) = mcovar(nr, nc, i, j)
                    Next
                Next

                covar21(nr, nc) = mat_det(variance22, gs_varnumber)
                det = covar21(nr, nc)
            Next
        Next


        ' One determinant per group, from the covariance matrix set_covar stored in gs_covar3.
        ReDim pdet(gs_category - 1)
        For nr = 0 To gs_category - 1
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    variance22(i, j) = gs_covar3(nr, i, j)
                Next
            Next

            pdet(nr) = mat_det(variance22, gs_varnumber)
        Next


        ReDim stval2(gs_category - 1, gs_category - 1)
        For nr = 0 To gs_category - 1
            For nc = nr + 1 To gs_category - 1

                ndata1 = gs_recnumber(nr)
                ndata0 = gs_recnumber(nc)

                ' For p = 2 and groups of 11 and 11, corr0 = 0.1 + 0.1 − 0.05 = 0.15 and corr1 =
                ' 13/18 ≈ 0.722, so corr3 ≈ 0.892 shrinks the raw statistic by about 11%.
                corr0 = 1 / (ndata1 - 1) + 1 / (ndata0 - 1) - 1 / (ndata1 + ndata0 - 2)
                corr1 = (2 * gs_varnumber ^ 2 + 3 * gs_varnumber - 1) / 6 / (gs_varnumber + 1)

                ' A group of one record puts a zero in corr0's denominators, and a non-positive
                ' determinant makes Math.Log return NaN or negative infinity; Double arithmetic
                ' does not raise in these cases, so they do not reach ErrorHandler.
                corr2 = (ndata1 + ndata0 - 2) * Math.Log(covar21(nr, nc)) - (ndata1 - 1) * Math.Log(pdet(nr)) - (ndata0 - 1) * Math.Log(pdet(nc))
                corr3 = 1 - corr0 * corr1
                corr = corr2 * corr3
                stval2(nr, nc) = corr
            Next
        Next

        Return 0

ErrorHandler:
        set_covartest = 1
        g_message = "等共分散の検定の計算に問題があります。(set_covartest)"

    End Function

    ''' <summary>
    ''' Builds the shared summaries later steps read: per-group means gs_mean2 and covariances
    ''' gs_covar3, overall means and variances, between- and within-group covariances bcov and wcov,
    ''' Wilks' lambda with its F test, and for each variable a partial lambda, F and probability.
    ''' Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function set_covar() As Integer
        On Error GoTo ErrorHandler
        Dim ncase As Integer
        Dim nr, nc, nc1, i, j, j1 As Integer
        Dim maxrec As Integer
        Dim sum As Double
        Dim meanvar() As Double
        Dim meancov(,) As Double
        Dim devcov(,) As Double
        Dim devar(,) As Double
        Dim sigma1, sigma2, sigma3 As Double
        Dim nws As Integer
        Dim wvar() As Integer
        Dim data(,,) As Double
        Dim meandata() As Double
        Dim meanmat(,) As Double
        Dim devdata(,) As Double
        Dim devdat2(,) As Double
        Dim totaldletedata As Double
        Dim wdevdat2() As Double


        ReDim gs_mean2(gs_category - 1, gs_varnumber - 1)
        ReDim gs_covar3(gs_category - 1, gs_varnumber - 1, gs_varnumber - 1)
        For nr = 0 To gs_category - 1
            ncase = gs_recnumber(nr)
            For j = 0 To gs_varnumber - 1
                sum = 0
                For i = 0 To ncase - 1
                    sum += gs_data3(nr, i, j)
                Next i
                gs_mean2(nr, j) = sum / ncase
            Next
        Next

        For nr = 0 To gs_category - 1
            ncase = gs_recnumber(nr)
            For j = 0 To gs_varnumber - 1
                For j1 = 0 To gs_varnumber - 1
                    sum = 0
                    For i = 0 To ncase - 1
                        sum += gs_data3(nr, i, j) * gs_data3(nr, i, j1)
                    Next i
                    ' sum(xy)/(n−1) − x̄ȳ·n/(n−1) equals the usual sample covariance; for the
                    ' values 1, 2, 3 it gives 14/2 − 4·3/2 = 1.
                    gs_covar3(nr, j, j1) = sum / (ncase - 1) - gs_mean2(nr, j) * gs_mean2(nr, j1) * ncase / (ncase - 1)
                Next
            Next
        Next


        ReDim totalmean(gs_varnumber - 1)
        ReDim totalvar(gs_varnumber - 1)

        For j = 0 To gs_varnumber - 1
            ncase = 0
            totalmean(j) = 0
            totalvar(j) = 0
            For nr = 0 To gs_category - 1
                ncase = ncase + gs_recnumber(nr)
                totalmean(j) = totalmean(j) + gs_recnumber(nr) * gs_mean2(nr, j)
                ' Rebuilds each variable's raw sum of squares from group statistics, since (n−1)s²
                ' + n·x̄² = Σx², then applies the same one-pass variance formula over all records.
                totalvar(j) = totalvar(j) + (gs_recnumber(nr) - 1) * gs_covar3(nr, j, j) + gs_recnumber(nr) * gs_mean2(nr, j) ^ 2
            Next
            totalmean(j) = totalmean(j) / ncase
            totalvar(j) = totalvar(j) / (ncase - 1) - totalmean(j) ^ 2 * ncase / (ncase - 1)
        Next
        ' ncase now holds the total record count N over all groups; it is the same for every j, so
        ' the last pass's value is kept.
        ndata = ncase

        ReDim bcov(gs_varnumber - 1, gs_varnumber - 1)

        ReDim wcov(gs_varnumber - 1, gs_varnumber - 1)

        For j = 0 To gs_varnumber - 1
            For j1 = 0 To gs_varnumber - 1
                bcov(j, j1) = 0
                wcov(j, j1) = 0
                For nr = 0 To gs_category - 1
                    bcov(j, j1) = bcov(j, j1) + gs_recnumber(nr) * (gs_mean2(nr, j) - totalmean(j)) * (gs_mean2(nr, j1) - totalmean(j1))
                    wcov(j, j1) = wcov(j, j1) + (gs_recnumber(nr) - 1) * gs_covar3(nr, j, j1)
                Next
                ' Both matrices are divided by N − g, which makes wcov the pooled within-group
                ' covariance.
                bcov(j, j1) = bcov(j, j1) / (ndata - gs_category)
                wcov(j, j1) = wcov(j, j1) / (ndata - gs_category)
            Next
        Next


        ' The largest group size sets the second dimension of the per-variable scratch array data.
        maxrec = 0
        For nr = 0 To gs_category - 1
            If maxrec < gs_recnumber(nr) Then
                maxrec = gs_recnumber(nr)
            End If
        Next

        ReDim meanvar(gs_varnumber - 1)

        ReDim meancov(gs_category - 1, gs_varnumber - 1)
        ReDim devcov(gs_varnumber - 1, gs_varnumber - 1)
        ReDim devar(gs_varnumber - 1, gs_varnumber - 1)

        For j = 0 To gs_varnumber - 1

            meanvar(j) = 0
            For nr = 0 To gs_category - 1
                meancov(nr, j) = 0
                For i = 0 To gs_recnumber(nr) - 1
                    meanvar(j) += gs_data3(nr, i, j)
                    meancov(nr, j) += gs_data3(nr, i, j)
                Next i
                meancov(nr, j) /= gs_recnumber(nr)
            Next nr

            meanvar(j) = meanvar(j) / ndata
        Next

        ' devcov is the total cross-product matrix about the overall mean and devar the
        ' within-group one about each group's mean; their determinant ratio is Wilks' lambda,
        ' which falls toward 0 as group means separate.
        For j = 0 To gs_varnumber - 1
            For j1 = 0 To gs_varnumber - 1
                devcov(j, j1) = 0
                devar(j, j1) = 0
                For nr = 0 To gs_category - 1
                    For i = 0 To gs_recnumber(nr) - 1
                        devcov(j, j1) += (gs_data3(nr, i, j) - meanvar(j)) * (gs_data3(nr, i, j1) - meanvar(j1))
                        devar(j, j1) += (gs_data3(nr, i, j) - meancov(nr, j)) * (gs_data3(nr, i, j1) - meancov(nr, j1))
                    Next
                Next
            Next
        Next

        wlambda = mat_det(devar, gs_varnumber) / mat_det(devcov, gs_varnumber)

        sigma1 = gs_varnumber

        sigma2 = gs_category

        Dim sigmast As Double
        sigmast = sigma2 - 1

        sigma3 = ndata - 1 - (sigma1 + sigma2) / 2

        Dim sigmat As Double
        ' This is Rao's F approximation with q = g − 1: sigmat is sqrt((p²q² − 4)/(p² + q² − 5))
        ' when p² + q² exceeds 5, and 1 otherwise.
        If sigma1 ^ 2 + sigmast ^ 2 = 5 Then
            sigmat = 1
        ElseIf sigma1 ^ 2 + sigmast ^ 2 > 5 Then
            sigmat = ((sigma1 ^ 2 * sigmast ^ 2 - 4) / (sigma1 ^ 2 + sigmast ^ 2 - 5)) ^ 0.5
        Else
            sigmat = 1
        End If

        Dim lambda As Double
        lambda = wlambda

        ldf1 = sigma1 * sigmast
        ' ldf1 and ldf2 are Integer, so these values are rounded to a whole number on assignment.
        ' For p = 2, g = 3, N = 30: sigmat = 2, sigma3 = 26.5, ldf1 = 4, and ldf2 = 53 + 1 - 2 =
        ' 52.
        ldf2 = sigma3 * sigmat + 1 - sigma1 * sigmast / 2

        ' lambda is raised to 1/sigmat before F is formed, and pf_dist turns F with degrees ldf1
        ' and ldf2 into the probability stored in lprob.
        lfval = ldf2 * (1 - lambda ^ (1 / sigmat)) / (ldf1 * lambda ^ (1 / sigmat))
        lprob = pf_dist(ldf1, ldf2, lfval)


        Dim covcont As Integer

        covcont = gs_varnumber - 1
        ReDim data(gs_category - 1, maxrec - 1, covcont - 1)
        ReDim wvar(covcont - 1)
        ReDim meandata(covcont - 1)
        ReDim meanmat(gs_category - 1, covcont - 1)
        ReDim devdata(covcont - 1, covcont - 1)
        ReDim devdat2(covcont - 1, covcont - 1)
        ReDim wdevdat2(gs_varnumber - 1)
        ReDim plambda(gs_varnumber - 1)
        ReDim pfval(gs_varnumber - 1)
        ReDim pprob(gs_varnumber - 1)

        ' totaldletedata repeats the total N, used to average the reduced data below.
        totaldletedata = 0
        For nr = 0 To gs_category - 1
            totaldletedata += gs_recnumber(nr)
        Next


        ' For each variable nws the lambda is recomputed without it, so the partial lambda shows
        ' what that variable adds.
        For nws = 0 To gs_varnumber - 1

            ' wvar maps the p − 1 kept positions to original columns, skipping nws: for p = 3 and
            ' nws = 1 it is {0, 2}.
            For nc = 0 To covcont - 1
                If nc < nws Then
                    wvar(nc) = nc
                ElseIf nc >= nws Then
                    wvar(nc) = nc + 1
                End If
            Next

            For nr = 0 To gs_category - 1
                For nc = 0 To covcont - 1
                    For i = 0 To gs_recnumber(nr) - 1
                        data(nr, i, nc) = gs_data3(nr, i, wvar(nc))
                    Next
                Next
            Next


            ' Same mean and cross-product steps as for the full set, now on the reduced data.
            For nc = 0 To covcont - 1
                meandata(nc) = 0
                For nr = 0 To gs_category - 1
                    meanmat(nr, nc) = 0
                    For i = 0 To gs_recnumber(nr) - 1
                        meandata(nc) += data(nr, i, nc)
                        meanmat(nr, nc) += data(nr, i, nc)
                    Next
                    meanmat(nr, nc) /= gs_recnumber(nr)
                Next
                meandata(nc) /= totaldletedata
            Next


            For nc = 0 To covcont - 1
                For nc1 = 0 To covcont - 1
                    devdata(nc, nc1) = 0
                    devdat2(nc, nc1) = 0
                    For nr = 0 To gs_category - 1
                        For i = 0 To gs_recnumber(nr) - 1
                            devdata(nc, nc1) += (data(nr, i, nc) - meandata(nc)) * (data(nr, i, nc1) - meandata(nc1))
                            devdat2(nc, nc1) += (data(nr, i, nc) - meanmat(nr, nc)) * (data(nr, i, nc1) - meanmat(nr, nc1))
                        Next
                    Next
                Next
            Next


            wdevdat2(nws) = mat_det(devdat2, covcont) / mat_det(devdata, covcont)

            ' Partial lambda is the full lambda divided by the lambda without this variable; a
            ' value near 1 means dropping it changes little.
            plambda(nws) = wlambda / wdevdat2(nws)

            ' sigma1 is overwritten with p − 1 on each pass, after the full-set F has already used
            ' p.
            sigma1 = gs_varnumber - 1

            ' Partial F has degrees g − 1 and N − g − (p − 1): for g = 3, N = 30 and p = 2 these
            ' are 2 and 26.
            pfval(nws) = (ndata - sigma2 - sigma1) * (1 - plambda(nws)) / ((sigma2 - 1) * plambda(nws))

            pprob(nws) = pf_dist(CInt(sigma2 - 1), CInt(ndata - sigma2 - sigma1), pfval(nws))

        Next

        Return 0

ErrorHandler:
        set_covar = 1
        g_message = "共分散行列の設定に問題があります。(set_covar)"

    End Function

End Class
