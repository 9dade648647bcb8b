' Computes two-way analysis-of-variance sums of squares into the shared fields sp (factor A), sq
' (factor B), si (interaction), se (error) and st (total) by three routes. set_varreg fits a
' regression with effect coding and derives each effect from a Wald test on its coefficients.
' set_var2 works from per-cell observation tables and count-weighted marginal means. set_var2b and
' set_var2c handle one observation per cell. Each returns 0 on success or 1 after setting
' g_message; set_var2c reads the table shape that set_var2b stores.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmStm_Anova
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Builds an effect-coded design matrix from records holding an A label, a B label and a
    ''' response. It solves the normal equations and turns the Wald F for each block of coefficients
    ''' into a sum of squares (F times MSE times df), so the effects stay usable when cells have
    ''' different replication counts.
    ''' </summary>
    Private Function set_varreg(ByVal a As Integer) As Integer
        On Error GoTo L1

        Dim i, j, k, kk, m, n, mm, nn, mn, p, mn1 As Integer
        Dim t, t0, t1 As Double
        ' p and n are the level counts of A and B, and mn = (p-1)(n-1) is the number of
        ' interaction columns; a selects which record count gsrecnumber supplies.
        p = maxcat(0) : n = maxcat(1)
        mn = (p - 1) * (n - 1)
        nn = gsrecnumber(a)

        Dim y(nn - 1) As Double, av(nn - 1, p - 2), bv(nn - 1, n - 2) As Double
        Dim cv(nn - 1, p - 2, n - 2), x(,), xy() As Double
        mn1 = p * n
        ReDim x(nn - 1, mn1 - 1)
        Dim xx() As Double
        Dim inv As Double
        Dim inv1(,) As Object, inv3(,) As Object
        Dim av2(,), iv2(,) As Double, nw As Integer
        Dim bv2(), w3 As Double, i2 As Integer
        Dim f3 As Double

        'データーの作成
        For i = 0 To nn - 1
            For j = 0 To p - 2 : av(i, j) = 0 : Next
            For k = 0 To n - 2 : bv(i, k) = 0 : Next
        Next

        ' Sum-to-zero coding for A: level j < p-1 puts 1 in column j, and the last level puts -1
        ' in every column. With p=3, level 0 gives (1,0) and level 2 gives (-1,-1).
        For i = 0 To nn - 1
            For j = 0 To p - 1
                If (gsdata(i, 0) = cat2(0, j)) Then
                    If (j < p - 1) Then
                        av(i, j) = 1
                    Else
                        For k = 0 To p - 2
                            av(i, k) = -1
                        Next k
                    End If
                End If
            Next j
        Next i

        ' Same sum-to-zero coding for factor B, matched against cat2(1, ·).
        For i = 0 To nn - 1
            For j = 0 To n - 1
                If (gsdata(i, 1) = cat2(1, j)) Then
                    If (j < n - 1) Then
                        bv(i, j) = 1
                    Else
                        For k = 0 To n - 2
                            bv(i, k) = -1
                        Next k
                    End If
                End If
            Next j
        Next i

        ' Each interaction code is the product of the record's A and B codes. A last-level A with
        ' a first-level B gives -1 in column k=0 of every row mm, and both last levels give
        ' (-1)(-1)=1 everywhere. cv relies on VB's zero initialisation for every other entry.
        For i = 0 To nn - 1
            For j = 0 To p - 1
                For k = 0 To n - 1
                    If ((gsdata(i, 0) = cat2(0, j)) And (gsdata(i, 1) = cat2(1, k))) Then
                        If (j < p - 1 And k < n - 1) Then
                            cv(i, j, k) = 1
                        ElseIf (j < p - 1 And k = n - 1) Then
                            For kk = 0 To n - 2
                                cv(i, j, kk) = -1
                            Next kk
                        ElseIf (j = p - 1 And k < n - 1) Then
                            For mm = 0 To p - 2
                                cv(i, mm, k) = -1
                            Next mm
                        ElseIf (j = p - 1 And k = n - 1) Then
                            For mm = 0 To p - 2
                                For m = 0 To n - 2
                                    cv(i, mm, m) = 1
                                Next m
                            Next mm
                        End If
                    End If
                Next k
            Next j
        Next i

        ' Column layout: 0 is the intercept, 1..p-1 hold A, p..p+n-2 hold B, and the interaction
        ' follows row-major. For p=2, n=3 that is 0 | 1 | 2,3 | 4,5, giving mn1 = p*n = 6 columns.
        For i = 0 To nn - 1
            y(i) = gsdata(i, 2)

            x(i, 0) = 1
            For j = 0 To p - 2 : x(i, j + 1) = av(i, j) : Next
            For j = 0 To n - 2 : x(i, p + j) = bv(i, j) : Next
            For j = 0 To p - 2
                For k = 0 To n - 2
                    x(i, p + n - 1 + (n - 1) * j + k) = cv(i, j, k)
                Next k
            Next j
        Next i
        t0 = 0 : t1 = 0
        For i = 0 To nn - 1
            t0 = t0 + y(i)
            t1 = t1 + y(i) ^ 2
        Next i
        ' Total sum of squares Σy² − (Σy)²/nn, independent of the model.
        st = t1 - t0 ^ 2 / nn

        Dim mn2 As Integer, xy2(,) As Double
        ' Forms XᵀX and Xᵀy so that beta = (XᵀX)⁻¹Xᵀy.
        ReDim xy2(mn1 - 1, mn1 - 1), xy(mn1 - 1)
        For j = 0 To mn1 - 1
            For k = 0 To mn1 - 1
                xy2(j, k) = 0
                For i = 0 To nn - 1
                    xy2(j, k) = xy2(j, k) + x(i, j) * x(i, k)
                Next i
            Next k
        Next j
        For j = 0 To mn1 - 1
            xy(j) = 0
            For i = 0 To nn - 1
                xy(j) = xy(j) + x(i, j) * y(i)
            Next i
        Next j
        Dim sol2() As Double, inv21(,) As Double
        ReDim sol2(mn1 - 1), inv21(mn1 - 1, mn1 - 1)
        ' A zero return from mat_inv sends control to L1, so no coefficients are computed from a
        ' failed inverse.
        inv = Mutil.mat_inv(xy2, mn1, inv21)
        If (inv = 0) Then GoTo L1
        For j = 0 To mn1 - 1
            sol2(j) = 0
            For k = 0 To mn1 - 1
                sol2(j) = sol2(j) + inv21(j, k) * xy(k)
            Next k
        Next j
        ' Fitted values from the coefficients; their squared residuals give se, the error sum of
        ' squares.
        ReDim xx(nn - 1)
        For i = 0 To nn - 1
            xx(i) = sol2(0)
            For j = 1 To mn1 - 1 : xx(i) = xx(i) + sol2(j) * x(i, j) : Next
        Next i
        t1 = 0
        For i = 0 To nn - 1 : t1 = t1 + (y(i) - xx(i)) ^ 2 : Next
        t = t1
        se = t
        Dim no21 As Integer
        ' mn2 = nn − mn1 is the residual degrees of freedom, reused as the F denominator df for
        ' all three effects.
        mn2 = nn - (mn1 - 1) - 1
        ReDim inv1(mn1 - 1, mn1 - 1), inv3(mn1 - 1, mn1 - 1)
        For j = 0 To mn1 - 1
            For k = 0 To mn1 - 1
                inv1(j, k) = 0
                For i = 0 To nn - 1
                    inv1(j, k) = inv1(j, k) + x(i, j) * x(i, k)
                Next i
                ' Scales XᵀX by se/(nn·mn2), so that the sandwich below yields the coefficient
                ' covariance.
                inv1(j, k) = inv1(j, k) * t / nn / (nn - (mn1 - 1) - 1)
            Next k
        Next j
        For j = 0 To mn1 - 1
            For k = 0 To mn1 - 1
                inv3(j, k) = 0
                For mm = 0 To mn1 - 1
                    For m = 0 To mn1 - 1
                        ' Computes nn·inv21·inv1·inv21ᵀ, which collapses to (XᵀX)⁻¹·se/mn2 when
                        ' inv21 is symmetric. inv3 is the estimated covariance of the
                        ' coefficients.
                        inv3(j, k) = inv3(j, k) + inv21(j, mm) * inv1(mm, m) * inv21(k, m)
                    Next m
                Next mm
                inv3(j, k) = inv3(j, k) * nn
            Next k
        Next j
        ' The selection matrix picks coefficient columns 1..p-1, which are the A effects.
        ReDim av(p - 2, mn1 - 1), av2(p - 2, p - 2), iv2(p - 2, p - 2)
        For i = 0 To p - 2
            For j = 0 To mn1 - 1
                If (i + 1 = j) Then av(i, j) = 1
            Next j
        Next i
        no21 = p - 1
        For i = 0 To no21 - 1
            For k = 0 To no21 - 1
                av2(i, k) = 0
                For j = 0 To mn1 - 1
                    For mm = 0 To mn1 - 1
                        ' L·Cov·Lᵀ is the covariance of the selected coefficients; its inverse
                        ' weights the Wald quadratic form.
                        av2(i, k) = av2(i, k) + av(i, j) * inv3(j, mm) * av(k, mm)
                    Next mm
                Next j
            Next k
        Next i
        nw = mat_inv(av2, no21, iv2)
        If nw = 0 Then GoTo L1
        ReDim bv2(no21 - 1)
        For i = 0 To no21 - 1
            bv2(i) = 0
            For j = 0 To mn1 - 1 : bv2(i) = bv2(i) + av(i, j) * sol2(j) : Next
        Next i
        w3 = 0
        For i = 0 To no21 - 1
            For j = 0 To no21 - 1 : w3 = w3 + bv2(i) * iv2(i, j) * bv2(j) : Next
        Next i
        ' Dividing the quadratic form bᵀV⁻¹b by its df gives the F statistic for A.
        w3 = w3 / no21
        i2 = no21
        f3 = pf_dist(i2, mn2, w3)
        ' Converts F back to a sum of squares, since F = (SS/df)/(se/mn2). For F=4, se=20, mn2=10
        ' and df=2, sp = 4·20/10·2 = 16.
        sp = w3 * se / mn2 * no21

        ' Same test for factor B, selecting columns p..p+n-2.
        ReDim av(n - 2, mn1 - 1), av2(n - 2, n - 2), iv2(n - 2, n - 2)
        For i = 0 To n - 2
            For j = 0 To mn1 - 1 : If (i + p = j) Then av(i, j) = 1
            Next j
        Next i
        no21 = n - 1
        For i = 0 To no21 - 1
            For k = 0 To no21 - 1
                av2(i, k) = 0
                For j = 0 To mn1 - 1
                    For mm = 0 To mn1 - 1
                        av2(i, k) = av2(i, k) + av(i, j) * inv3(j, mm) * av(k, mm)
                    Next mm
                Next j
            Next k
        Next i
        nw = mat_inv(av2, no21, iv2)
        If nw = 0 Then GoTo L1
        ReDim bv2(no21 - 1)
        For i = 0 To no21 - 1
            bv2(i) = 0
            For j = 0 To mn1 - 1 : bv2(i) = bv2(i) + av(i, j) * sol2(j) : Next
        Next i
        w3 = 0
        For i = 0 To no21 - 1
            For j = 0 To no21 - 1 : w3 = w3 + bv2(i) * iv2(i, j) * bv2(j) : Next
        Next i
        w3 = w3 / no21
        i2 = no21
        mn2 = nn - (mn1 - 1) - 1
        f3 = pf_dist(i2, mn2, w3)
        sq = w3 * se / mn2 * no21

        ' Same test for the interaction, selecting the mn columns from p+n-1 onward.
        ReDim av(mn - 1, mn1 - 1)
        For i = 0 To mn - 1
            For j = 0 To mn1 - 1
                If (i + p + n - 1) = j Then av(i, j) = 1
            Next j
        Next i
        no21 = mn
        ReDim av2(no21 - 1, no21 - 1), iv2(no21 - 1, no21 - 1)
        For i = 0 To no21 - 1
            For k = 0 To no21 - 1
                av2(i, k) = 0
                For j = 0 To mn1 - 1
                    For mm = 0 To mn1 - 1
                        av2(i, k) = av2(i, k) + av(i, j) * inv3(j, mm) * av(k, mm)
                    Next mm
                Next j
            Next k
        Next i
        nw = mat_inv(av2, no21, iv2)
        If nw = 0 Then GoTo L1
        ReDim bv2(no21 - 1)
        For i = 0 To no21 - 1
            bv2(i) = 0
            For j = 0 To mn1 - 1 : bv2(i) = bv2(i) + av(i, j) * sol2(j) : Next
        Next i
        w3 = 0
        For i = 0 To no21 - 1
            For j = 0 To no21 - 1 : w3 = w3 + bv2(i) * iv2(i, j) * bv2(j) : Next
        Next i
        w3 = w3 / no21
        i2 = no21
        mn2 = nn - (mn1 - 1) - 1
        f3 = pf_dist(i2, mn2, w3)
        si = w3 * se / mn2 * no21
        set_varreg = 0
        Exit Function

' Reached on a runtime error or a zero return from mat_inv. The message reports a failure in the
' Type III calculation for unequal replication counts.
L1:
        set_varreg = 1
        g_message = "繰り返し数が異なる場合のType3の計算に問題があります。"
    End Function
	
	''' <summary>
	''' Computes cell, marginal and grand means plus cell variances from adata3 and the counts
	''' gs_no2. It then forms the classical sums of squares from deviations between those means, and
	''' warns when the replication counts differ.
	''' </summary>
	Private Function set_var2() As Integer
		On Error GoTo L0
		
        Dim i, j, k As Integer

        ' The extra row and column hold marginal means: index maxcat(1) holds the A-level means
        ' and index maxcat(0) holds the B-level means.
        ReDim gs_mean2(maxcat(0), maxcat(1))
        ReDim gs_var2(maxcat(0) - 1, maxcat(1) - 1)
        For i = 0 To maxcat(0) - 1
            For j = 0 To maxcat(1) - 1
                Dim t As Double
                t = 0
                For k = 0 To gs_no2(i, j) - 1 : t = t + adata3(i, j, k) : Next k
                gs_mean2(i, j) = t / gs_no2(i, j)
            Next j
        Next i
        For i = 0 To maxcat(0) - 1
            Dim t As Double
            t = 0
            ' Marginal means are count-weighted averages of cell means, divided by the marginal
            ' totals that gs_no2 already holds in its extra row and column.
            For j = 0 To maxcat(1) - 1 : t = t + gs_mean2(i, j) * gs_no2(i, j) : Next j
            gs_mean2(i, maxcat(1)) = t / gs_no2(i, maxcat(1))
        Next i
        For j = 0 To maxcat(1) - 1
            Dim t As Double
            t = 0
            For i = 0 To maxcat(0) - 1 : t = t + gs_mean2(i, j) * gs_no2(i, j) : Next i
            gs_mean2(maxcat(0), j) = t / gs_no2(maxcat(0), j)
        Next j
        Dim t0, n0, sa As Double
        t0 = 0
        For i = 0 To maxcat(0) - 1
            For j = 0 To maxcat(1) - 1
                t0 = t0 + gs_mean2(i, j) * gs_no2(i, j)
            Next j
        Next i
        ' The grand count comes from the corner of gs_no2, so that table must already contain its
        ' marginal totals.
        n0 = gs_no2(maxcat(0), maxcat(1))
        sa = t0 / n0
        gs_mean2(maxcat(0), maxcat(1)) = t0 / n0
        For i = 0 To maxcat(0) - 1
            For j = 0 To maxcat(1) - 1
                Dim t As Double
                t = 0
                For k = 0 To gs_no2(i, j) - 1 : t = t + (adata3(i, j, k) - gs_mean2(i, j)) ^ 2 : Next k
                ' Unbiased cell variance with divisor count − 1.
                gs_var2(i, j) = t / (gs_no2(i, j) - 1)
            Next j
        Next i

        ' The error is the pooled within-cell sum of squares about each cell mean.
        se = 0
        For i = 0 To maxcat(0) - 1
            For j = 0 To maxcat(1) - 1
                For k = 0 To gs_no2(i, j) - 1 : se = se + (adata3(i, j, k) - gs_mean2(i, j)) ^ 2 : Next k
            Next j
        Next i
        '   spは｢帰無仮説のもとにてA因子の主効果は0である｣という仮説のもとでのSAと同様
        '    の量。F検定に使える値。
        sp = 0 : j = 0
        For i = 0 To maxcat(0) - 1 : sp = sp + gs_no2(i, maxcat(1)) * (gs_mean2(i, maxcat(1)) - sa) ^ 2 : Next i
        sq = 0
        For j = 0 To maxcat(1) - 1 : sq = sq + gs_no2(maxcat(0), j) * (gs_mean2(maxcat(0), j) - sa) ^ 2 : Next j
        ' siはで交互作用を表し｢A因子と因子Bとの間に交互作用がない｣という仮定の上での検定値
        si = 0
        For i = 0 To maxcat(0) - 1
            ' Each cell adds n_ij·(cell − row − column + grand)². For means 5, 4, 6, 4.5 and
            ' n_ij=2 it adds 2·(−0.5)² = 0.5.
            For j = 0 To maxcat(1) - 1 : si = si + gs_no2(i, j) * (gs_mean2(i, j) - gs_mean2(i, maxcat(1)) - gs_mean2(maxcat(0), j) + sa) ^ 2 : Next j
        Next i
        ' 総数合計
        st = 0
        For i = 0 To maxcat(0) - 1
            For j = 0 To maxcat(1) - 1 : For k = 0 To gs_no2(i, j) - 1 : st = st + (adata3(i, j, k) - gs_mean2(maxcat(0), maxcat(1))) ^ 2 : Next k : Next j
        Next i

        Dim nocheck, n As Integer
        ' With unequal counts, sp+sq+si+se need not equal st. The warning still lets the results
        ' through; set_varreg is the regression route for that case.
        nocheck = 0 : n = gs_no2(0, 0)
        For i = 0 To maxcat(0) - 1
            For j = 0 To maxcat(1) - 1
                If n <> gs_no2(i, j) Then nocheck = 1
            Next j
        Next i
        If (nocheck = 1) Then
            MsgBox("繰り返し数が一定でないため、計算はしますが最適化された値ではありません。")
        End If
        set_var2 = 0
        Exit Function
L0:
        set_var2 = 1
        g_message = "２元配置分散分析の計算に問題があります。(set_var2)"

    End Function

    ''' <summary>
    ''' Two-way analysis without replication on gs_data, indexed (record, variable), using the
    ''' totals-squared shortcut formulas. The residual doubles as the error term.
    ''' </summary>
    Private Function set_var2b() As Integer
        On Error GoTo L0

        Dim i, j, ngvar, ngrec As Integer
        Dim t, sumx(), sumy() As Double
        ngvar = gs_varnumber : ngrec = gs_recnumber(0)
        ' Stores the table shape in form fields so that set_var2c can repeat the calculation on
        ' gdata.
        Me.ngvar = ngvar : Me.ngrec = ngrec
        ReDim sumx(ngvar - 1), sumy(ngrec - 1)
        t = 0
        For i = 0 To ngvar - 1
            sumx(i) = 0
            For j = 0 To ngrec - 1
                t = t + gs_data(j, i)
                sumx(i) = sumx(i) + gs_data(j, i)
            Next j
        Next i
        Dim x1 As Double
        x1 = 0
        For j = 0 To ngrec - 1
            sumy(j) = 0
            For i = 0 To ngvar - 1
                sumy(j) = sumy(j) + gs_data(j, i)
                x1 = x1 + gs_data(j, i) ^ 2
            Next i
        Next j
        Dim sa As Double
        ' Correction term T²/N. With the records (1,2) and (3,4): T=10 and N=4, so sa=25.
        sa = (t ^ 2) / ngvar / ngrec 'sa
        Dim y2 As Double
        y2 = 0
        For i = 0 To ngvar - 1
            y2 = y2 + sumx(i) ^ 2
        Next i
        ' With the same data, the column totals 4 and 6 give 52/2 − 25 = 1, and the row totals 3
        ' and 7 then give sq = 58/2 − 25 = 4.
        sp = (y2) / ngrec - sa
        y2 = 0
        For j = 0 To ngrec - 1
            y2 = y2 + sumy(j) ^ 2
        Next j
        sq = (y2) / ngvar - sa
        st = (x1) - sa
        ' The error is found by subtraction; for the example, st = 30 − 25 = 5 and se = 5 − 1 − 4
        ' = 0.
        se = st - sp - sq
        set_var2b = 0
        Exit Function
L0:
        set_var2b = 1
        g_message = "２元配置分散分析の計算に問題があります。(set_var2b)"
    End Function
    ''' <summary>
    ''' Repeats set_var2b's sums of squares on gdata, without re-reading the table shape from the
    ''' globals.
    ''' </summary>
    Private Function set_var2c() As Integer
        On Error GoTo L0

        Dim i, j, ngvar, ngrec As Integer
        Dim t, sumx(), sumy(), sa, y2, x1 As Double
        ' Uses the counts stored by set_var2b, so that call must come first for a table of the
        ' same shape.
        ngvar = Me.ngvar : ngrec = Me.ngrec
        ReDim sumx(ngvar - 1), sumy(ngrec - 1)
        t = 0
        For i = 0 To ngvar - 1
            sumx(i) = 0
            For j = 0 To ngrec - 1
                t = t + gdata(j, i)
                sumx(i) = sumx(i) + gdata(j, i)
            Next j
        Next i
        x1 = 0
        For j = 0 To ngrec - 1
            sumy(j) = 0
            For i = 0 To ngvar - 1
                sumy(j) = sumy(j) + gdata(j, i)
                x1 = x1 + (gdata(j, i)) ^ 2
            Next i
        Next j
        sa = (t ^ 2) / ngvar / ngrec 'sa
        y2 = 0
        For i = 0 To ngvar - 1
            y2 = y2 + sumx(i) ^ 2
        Next i
        sp = (y2) / ngrec - sa
        y2 = 0
        For j = 0 To ngrec - 1
            y2 = y2 + sumy(j) ^ 2
        Next j
        sq = (y2) / ngvar - sa
        st = (x1) - sa
        se = st - sp - sq
        set_var2c = 0
        Exit Function
L0:
        set_var2c = 1
        g_message = "２元配置分散分析の計算に問題があります。(set_var2c)"
    End Function

End Class
