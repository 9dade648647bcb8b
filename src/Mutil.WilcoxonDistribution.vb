Partial Module Mutil
    ''' <summary>
    ''' Returns the one-sided significance probability of the rank sum wdata for samples of sizes n
    ''' and m. It uses exact tables when the smaller size is 3 to 10 and the larger is at most 10,
    ''' and a normal approximation otherwise.
    ''' </summary>
    Public Function pwil_dist(ByRef n As Integer, ByRef m As Integer, ByRef wdata As Double, ByVal dtie As Integer) As Double
        ' Any runtime error from here on, including one raised inside pnorm_dist and not handled
        ' there, transfers to err_. Every successful path must leave through an Exit Function
        ' before reaching that label.
        On Error GoTo err_

        ' z is set only in the two normal-approximation branches, and then handed to pnorm_dist.
        Dim z As Double
        ' i serves only as the temporary for swapping n and m.
        Dim i As Integer
        ' Placeholders so the names exist before a branch sizes them. ReDim without Preserve
        ' discards these values.
        Dim tbl0(0) As Integer
        tbl0(0) = 0
        Dim tbl1(0) As Integer
        tbl1(0) = 0
        Dim prb(0, 0) As Double
        prb(0, 0) = 0
        ' Declaring it Double keeps a half-integer sum from tied ranks intact until the Int in the
        ' table lookup.
        Dim w As Double
        ' Working copy, so the mirroring below does not write back through the ByRef wdata.
        w = wdata

        ' The tables are indexed by the smaller sample, so n is forced to be the smaller size.
        ' Because n and m are ByRef, the caller's variables come back swapped. w is not adjusted
        ' by the swap, so it must already be the rank sum of the smaller sample.
        If n > m Then
            ' Equal sizes skip the swap, so the caller's n and m come back unchanged.
            i = n
            n = m
            m = i
        End If

        ' Sizes of 2 or less, including zero and negatives, have neither a table nor an
        ' approximation. Control drops out of this If into err_, so the caller gets G_DATAERROR
        ' and the message.
        If n <= 2 Then
        Else
            ' Each branch matches one exact n and sizes all three arrays to 10-n+1 rows, one for
            ' each m from n to 10. An n above 10 matches no branch, so the single-cell
            ' placeholders stay in place; they are never indexed, because such an n goes to the
            ' approximation below.
            If n = 3 Then
                ' Layout shared by every branch: row m-n covers m from n up to 10 (8 rows here),
                ' and column k holds the one-sided upper-tail probability P(W >= tbl0 + k),
                ' rounded to three decimals. Cells after a row's last assignment stay 0 from
                ' ReDim. Check: n=m=3 has C(6,3)=20 equally likely rank sets and only {4,5,6} sums
                ' to 15, so prb(0,4)=1/20=0.05.
                ReDim prb(7, 28)
                ' tbl0 and tbl1 get the same row count as prb's first dimension, so the single
                ' index m-n addresses the matching row in all three arrays.
                ReDim tbl0(7)
                ReDim tbl1(7)
                ' Row 0 is m=3. Its mean of 10.5 lies between two sums, so column 0 (sum 11)
                ' covers exactly the upper half of the distribution: P(W>=11)=10/20=0.5.
                prb(0, 0) = 0.5
                prb(0, 1) = 0.35
                prb(0, 2) = 0.2
                prb(0, 3) = 0.1
                prb(0, 4) = 0.05
                ' Row 1 is m=4, whose mean of 12 is a whole sum. Column 0 therefore also counts
                ' the central sum and exceeds 0.5: of C(7,3)=35 rank sets, 5 sum to 12, so
                ' P(W>=12)=(15+5)/35=0.571.
                prb(1, 0) = 0.571
                prb(1, 1) = 0.429
                prb(1, 2) = 0.314
                prb(1, 3) = 0.2
                prb(1, 4) = 0.114
                prb(1, 5) = 0.057
                prb(1, 6) = 0.029
                prb(2, 0) = 0.5
                prb(2, 1) = 0.393
                prb(2, 2) = 0.286
                prb(2, 3) = 0.196
                prb(2, 4) = 0.125
                prb(2, 5) = 0.071
                prb(2, 6) = 0.036
                prb(2, 7) = 0.018
                prb(3, 0) = 0.548
                prb(3, 1) = 0.452
                prb(3, 2) = 0.357
                prb(3, 3) = 0.274
                prb(3, 4) = 0.19
                prb(3, 5) = 0.131
                prb(3, 6) = 0.083
                prb(3, 7) = 0.048
                prb(3, 8) = 0.024
                prb(3, 9) = 0.012
                prb(4, 0) = 0.5
                prb(4, 1) = 0.417
                prb(4, 2) = 0.333
                prb(4, 3) = 0.258
                prb(4, 4) = 0.192
                prb(4, 5) = 0.133
                prb(4, 6) = 0.092
                prb(4, 7) = 0.058
                prb(4, 8) = 0.033
                prb(4, 9) = 0.017
                prb(4, 10) = 0.008
                prb(5, 0) = 0.539
                prb(5, 1) = 0.461
                prb(5, 2) = 0.388
                prb(5, 3) = 0.315
                prb(5, 4) = 0.248
                prb(5, 5) = 0.188
                prb(5, 6) = 0.139
                prb(5, 7) = 0.097
                prb(5, 8) = 0.067
                prb(5, 9) = 0.042
                prb(5, 10) = 0.024
                prb(5, 11) = 0.012
                prb(5, 12) = 0.006
                prb(6, 0) = 0.5
                prb(6, 1) = 0.432
                prb(6, 2) = 0.364
                prb(6, 3) = 0.3
                prb(6, 4) = 0.241
                prb(6, 5) = 0.186
                prb(6, 6) = 0.141
                prb(6, 7) = 0.105
                prb(6, 8) = 0.073
                prb(6, 9) = 0.05
                prb(6, 10) = 0.032
                prb(6, 11) = 0.018
                prb(6, 12) = 0.009
                prb(6, 13) = 0.005
                prb(7, 0) = 0.531
                prb(7, 1) = 0.469
                prb(7, 2) = 0.406
                prb(7, 3) = 0.346
                prb(7, 4) = 0.287
                prb(7, 5) = 0.234
                prb(7, 6) = 0.185
                prb(7, 7) = 0.143
                prb(7, 8) = 0.108
                prb(7, 9) = 0.08
                prb(7, 10) = 0.056
                prb(7, 11) = 0.038
                prb(7, 12) = 0.024
                prb(7, 13) = 0.014
                prb(7, 14) = 0.007
                ' Row 7 is m=10, running from tbl0=21 to tbl1=36, so column 15 is the largest sum
                ' 36. Only {11,12,13} reaches it, giving 1/286≈0.0035, which is stored as 0.003.
                prb(7, 15) = 0.003
                ' tbl0 holds, for each m, the smallest integer sum at or above the null mean
                ' n(n+m+1)/2, which is the sum stored in column 0. Example: n=3, m=5 gives a mean
                ' of 13.5, so tbl0(2)=14.
                tbl0(0) = 11
                tbl0(1) = 12
                tbl0(2) = 14
                tbl0(3) = 15
                tbl0(4) = 17
                tbl0(5) = 18
                tbl0(6) = 20
                tbl0(7) = 21
                ' For n=3, tbl1 is the largest possible rank sum n*m + n(n+1)/2, e.g. 9+6=15 for
                ' m=3. Sums above tbl1 return 0 below.
                tbl1(0) = 15
                tbl1(1) = 18
                tbl1(2) = 21
                tbl1(3) = 24
                tbl1(4) = 27
                tbl1(5) = 30
                tbl1(6) = 33
                tbl1(7) = 36
            ElseIf n = 4 Then
                ' Seven rows cover m=4 to 10. The widest row, for m=10, needs columns 0 through
                ' 50-30=20, which is the second bound.
                ReDim prb(6, 20)
                ReDim tbl0(6)
                ReDim tbl1(6)
                ' For n=m=4 the mean is 18, a whole sum, so column 0 includes it. Of C(8,4)=70
                ' rank sets, 8 sum to 18, so P(W>=18)=(31+8)/70=0.557.
                prb(0, 0) = 0.557
                prb(0, 1) = 0.443
                prb(0, 2) = 0.343
                prb(0, 3) = 0.243
                prb(0, 4) = 0.171
                prb(0, 5) = 0.1
                prb(0, 6) = 0.057
                prb(0, 7) = 0.029
                prb(0, 8) = 0.014
                prb(1, 0) = 0.548
                prb(1, 1) = 0.452
                prb(1, 2) = 0.365
                prb(1, 3) = 0.278
                prb(1, 4) = 0.206
                prb(1, 5) = 0.143
                prb(1, 6) = 0.095
                prb(1, 7) = 0.056
                prb(1, 8) = 0.032
                prb(1, 9) = 0.016
                prb(1, 10) = 0.008
                prb(2, 0) = 0.543
                prb(2, 1) = 0.457
                prb(2, 2) = 0.381
                prb(2, 3) = 0.305
                prb(2, 4) = 0.238
                prb(2, 5) = 0.176
                prb(2, 6) = 0.129
                prb(2, 7) = 0.086
                prb(2, 8) = 0.057
                prb(2, 9) = 0.033
                prb(2, 10) = 0.019
                prb(2, 11) = 0.01
                prb(2, 12) = 0.005
                prb(3, 0) = 0.536
                prb(3, 1) = 0.464
                prb(3, 2) = 0.394
                prb(3, 3) = 0.324
                prb(3, 4) = 0.264
                prb(3, 5) = 0.206
                prb(3, 6) = 0.158
                prb(3, 7) = 0.115
                prb(3, 8) = 0.082
                prb(3, 9) = 0.055
                prb(3, 10) = 0.036
                prb(3, 11) = 0.021
                prb(3, 12) = 0.012
                prb(3, 13) = 0.006
                prb(3, 14) = 0.003
                prb(4, 0) = 0.533
                prb(4, 1) = 0.467
                prb(4, 2) = 0.404
                prb(4, 3) = 0.341
                prb(4, 4) = 0.285
                prb(4, 5) = 0.23
                prb(4, 6) = 0.184
                prb(4, 7) = 0.141
                prb(4, 8) = 0.107
                prb(4, 9) = 0.077
                prb(4, 10) = 0.055
                prb(4, 11) = 0.036
                prb(4, 12) = 0.024
                prb(4, 13) = 0.014
                prb(4, 14) = 0.008
                prb(4, 15) = 0.004
                prb(4, 16) = 0.002
                prb(5, 0) = 0.53
                prb(5, 1) = 0.47
                prb(5, 2) = 0.413
                prb(5, 3) = 0.355
                prb(5, 4) = 0.302
                prb(5, 5) = 0.252
                prb(5, 6) = 0.207
                prb(5, 7) = 0.165
                prb(5, 8) = 0.13
                prb(5, 9) = 0.099
                prb(5, 10) = 0.074
                prb(5, 11) = 0.053
                prb(5, 12) = 0.038
                prb(5, 13) = 0.025
                prb(5, 14) = 0.017
                prb(5, 15) = 0.01
                prb(5, 16) = 0.006
                prb(5, 17) = 0.003
                prb(5, 18) = 0.001
                prb(6, 0) = 0.527
                prb(6, 1) = 0.473
                prb(6, 2) = 0.42
                prb(6, 3) = 0.367
                prb(6, 4) = 0.318
                prb(6, 5) = 0.27
                prb(6, 6) = 0.227
                prb(6, 7) = 0.187
                prb(6, 8) = 0.152
                prb(6, 9) = 0.12
                prb(6, 10) = 0.094
                prb(6, 11) = 0.071
                prb(6, 12) = 0.053
                prb(6, 13) = 0.038
                prb(6, 14) = 0.027
                prb(6, 15) = 0.018
                prb(6, 16) = 0.012
                prb(6, 17) = 0.007
                prb(6, 18) = 0.004
                prb(6, 19) = 0.002
                prb(6, 20) = 0.001
                ' For n=4 the mean 4(m+5)/2 = 2(m+5) is always a whole number, so each tbl0 equals
                ' the mean itself. For example, m=4 gives 18.
                tbl0(0) = 18
                tbl0(1) = 20
                tbl0(2) = 22
                tbl0(3) = 24
                tbl0(4) = 26
                tbl0(5) = 28
                tbl0(6) = 30
                ' For n=4 the largest rank sum is 4m+10. For example, m=4 gives 26, which makes
                ' row 0 nine cells wide (columns 0 to 8).
                tbl1(0) = 26
                tbl1(1) = 30
                tbl1(2) = 34
                tbl1(3) = 38
                tbl1(4) = 42
                tbl1(5) = 46
                tbl1(6) = 50
            ElseIf n = 5 Then
                ' Six rows cover m=5 to 10. Row 5 (m=10) spans sums 40 to 65, which needs columns
                ' 0 to 25.
                ReDim prb(5, 25)
                ReDim tbl0(5)
                ReDim tbl1(5)
                ' For n=m=5 the mean is 27.5, so column 0 is sum 28 and holds exactly half the
                ' distribution, 0.5.
                prb(0, 0) = 0.5
                prb(0, 1) = 0.421
                prb(0, 2) = 0.345
                prb(0, 3) = 0.274
                prb(0, 4) = 0.21
                prb(0, 5) = 0.155
                prb(0, 6) = 0.111
                prb(0, 7) = 0.075
                prb(0, 8) = 0.048
                prb(0, 9) = 0.028
                prb(0, 10) = 0.016
                prb(0, 11) = 0.008
                prb(0, 12) = 0.004
                prb(1, 0) = 0.535
                prb(1, 1) = 0.465
                prb(1, 2) = 0.396
                prb(1, 3) = 0.331
                prb(1, 4) = 0.268
                prb(1, 5) = 0.214
                prb(1, 6) = 0.165
                prb(1, 7) = 0.123
                prb(1, 8) = 0.089
                prb(1, 9) = 0.063
                prb(1, 10) = 0.041
                prb(1, 11) = 0.026
                prb(1, 12) = 0.015
                prb(1, 13) = 0.009
                prb(1, 14) = 0.004
                prb(1, 15) = 0.002
                prb(2, 0) = 0.5
                prb(2, 1) = 0.438
                prb(2, 2) = 0.378
                prb(2, 3) = 0.319
                prb(2, 4) = 0.265
                prb(2, 5) = 0.216
                prb(2, 6) = 0.172
                prb(2, 7) = 0.134
                prb(2, 8) = 0.101
                prb(2, 9) = 0.074
                prb(2, 10) = 0.053
                prb(2, 11) = 0.037
                prb(2, 12) = 0.024
                prb(2, 13) = 0.015
                prb(2, 14) = 0.009
                prb(2, 15) = 0.005
                prb(2, 16) = 0.003
                prb(2, 17) = 0.001
                prb(3, 0) = 0.528
                prb(3, 1) = 0.472
                prb(3, 2) = 0.416
                prb(3, 3) = 0.362
                prb(3, 4) = 0.311
                prb(3, 5) = 0.262
                prb(3, 6) = 0.218
                prb(3, 7) = 0.177
                prb(3, 8) = 0.142
                prb(3, 9) = 0.111
                prb(3, 10) = 0.085
                prb(3, 11) = 0.064
                prb(3, 12) = 0.047
                prb(3, 13) = 0.033
                prb(3, 14) = 0.023
                prb(3, 15) = 0.015
                prb(3, 16) = 0.009
                prb(3, 17) = 0.005
                prb(3, 18) = 0.003
                prb(3, 19) = 0.002
                prb(3, 20) = 0.001
                prb(4, 0) = 0.5
                prb(4, 1) = 0.449
                prb(4, 2) = 0.399
                prb(4, 3) = 0.35
                prb(4, 4) = 0.303
                prb(4, 5) = 0.259
                prb(4, 6) = 0.219
                prb(4, 7) = 0.182
                prb(4, 8) = 0.149
                prb(4, 9) = 0.12
                prb(4, 10) = 0.095
                prb(4, 11) = 0.073
                prb(4, 12) = 0.056
                prb(4, 13) = 0.041
                prb(4, 14) = 0.03
                prb(4, 15) = 0.021
                prb(4, 16) = 0.014
                prb(4, 17) = 0.009
                prb(4, 18) = 0.006
                prb(4, 19) = 0.003
                prb(4, 20) = 0.002
                prb(4, 21) = 0.001
                ' An explicit 0.0 cell returns 0 for its sum, the same value the code returns for
                ' a sum beyond tbl1.
                prb(4, 22) = 0.0
                prb(5, 0) = 0.523
                prb(5, 1) = 0.477
                prb(5, 2) = 0.43
                prb(5, 3) = 0.384
                prb(5, 4) = 0.339
                prb(5, 5) = 0.297
                prb(5, 6) = 0.257
                prb(5, 7) = 0.22
                prb(5, 8) = 0.185
                prb(5, 9) = 0.155
                prb(5, 10) = 0.127
                prb(5, 11) = 0.103
                prb(5, 12) = 0.082
                prb(5, 13) = 0.065
                prb(5, 14) = 0.05
                prb(5, 15) = 0.038
                prb(5, 16) = 0.028
                prb(5, 17) = 0.02
                prb(5, 18) = 0.014
                prb(5, 19) = 0.01
                prb(5, 20) = 0.006
                prb(5, 21) = 0.004
                prb(5, 22) = 0.002
                prb(5, 23) = 0.001
                prb(5, 24) = 0.001
                prb(5, 25) = 0.0
                ' For n=5 the mean is 5(m+6)/2. It is a whole number for even m (30 for m=6) and a
                ' half for odd m (27.5 for m=5, so tbl0(0)=28).
                tbl0(0) = 28
                tbl0(1) = 30
                tbl0(2) = 33
                tbl0(3) = 35
                tbl0(4) = 38
                tbl0(5) = 40
                ' For n=5 the largest rank sum is 5m+15. For example, m=5 gives 40 and m=10 gives
                ' 65.
                tbl1(0) = 40
                tbl1(1) = 45
                tbl1(2) = 50
                tbl1(3) = 55
                tbl1(4) = 60
                tbl1(5) = 65
            ElseIf n = 6 Then
                ' Five rows cover m=6 to 10. Row 4 (m=10) spans sums 51 to 81, which needs columns
                ' 0 to 30.
                ReDim prb(4, 30)
                ReDim tbl0(4)
                ReDim tbl1(4)
                ' For n=m=6 the mean is 39, a whole sum, so column 0 includes the central sum and
                ' its probability of 0.531 exceeds 0.5.
                prb(0, 0) = 0.531
                prb(0, 1) = 0.469
                prb(0, 2) = 0.409
                prb(0, 3) = 0.35
                prb(0, 4) = 0.294
                prb(0, 5) = 0.242
                prb(0, 6) = 0.197
                prb(0, 7) = 0.155
                prb(0, 8) = 0.12
                prb(0, 9) = 0.09
                prb(0, 10) = 0.066
                prb(0, 11) = 0.047
                prb(0, 12) = 0.032
                prb(0, 13) = 0.021
                prb(0, 14) = 0.013
                prb(0, 15) = 0.008
                prb(0, 16) = 0.004
                prb(0, 17) = 0.002
                prb(0, 18) = 0.001
                prb(1, 0) = 0.527
                prb(1, 1) = 0.473
                prb(1, 2) = 0.418
                prb(1, 3) = 0.365
                prb(1, 4) = 0.314
                prb(1, 5) = 0.267
                prb(1, 6) = 0.223
                prb(1, 7) = 0.183
                prb(1, 8) = 0.147
                prb(1, 9) = 0.117
                prb(1, 10) = 0.09
                prb(1, 11) = 0.069
                prb(1, 12) = 0.051
                prb(1, 13) = 0.037
                prb(1, 14) = 0.026
                prb(1, 15) = 0.017
                prb(1, 16) = 0.011
                prb(1, 17) = 0.007
                prb(1, 18) = 0.004
                prb(1, 19) = 0.002
                prb(1, 20) = 0.001
                prb(1, 21) = 0.001
                prb(2, 0) = 0.525
                prb(2, 1) = 0.475
                prb(2, 2) = 0.426
                prb(2, 3) = 0.377
                prb(2, 4) = 0.331
                prb(2, 5) = 0.286
                prb(2, 6) = 0.245
                prb(2, 7) = 0.207
                prb(2, 8) = 0.172
                prb(2, 9) = 0.141
                prb(2, 10) = 0.114
                prb(2, 11) = 0.091
                prb(2, 12) = 0.071
                prb(2, 13) = 0.054
                prb(2, 14) = 0.041
                prb(2, 15) = 0.03
                prb(2, 16) = 0.021
                prb(2, 17) = 0.015
                prb(2, 18) = 0.01
                prb(2, 19) = 0.006
                prb(2, 20) = 0.004
                prb(2, 21) = 0.002
                prb(2, 22) = 0.001
                prb(2, 23) = 0.001
                prb(2, 24) = 0.0
                prb(3, 0) = 0.523
                prb(3, 1) = 0.477
                prb(3, 2) = 0.432
                prb(3, 3) = 0.388
                prb(3, 4) = 0.344
                prb(3, 5) = 0.303
                prb(3, 6) = 0.264
                prb(3, 7) = 0.228
                prb(3, 8) = 0.194
                prb(3, 9) = 0.164
                prb(3, 10) = 0.136
                prb(3, 11) = 0.112
                prb(3, 12) = 0.091
                prb(3, 13) = 0.072
                prb(3, 14) = 0.057
                prb(3, 15) = 0.044
                prb(3, 16) = 0.033
                prb(3, 17) = 0.025
                prb(3, 18) = 0.018
                prb(3, 19) = 0.013
                prb(3, 20) = 0.009
                prb(3, 21) = 0.006
                prb(3, 22) = 0.004
                prb(3, 23) = 0.002
                prb(3, 24) = 0.001
                prb(3, 25) = 0.001
                prb(3, 26) = 0.0
                prb(3, 27) = 0.0
                prb(4, 0) = 0.521
                prb(4, 1) = 0.479
                prb(4, 2) = 0.437
                prb(4, 3) = 0.396
                prb(4, 4) = 0.356
                prb(4, 5) = 0.318
                prb(4, 6) = 0.281
                prb(4, 7) = 0.246
                prb(4, 8) = 0.214
                prb(4, 9) = 0.184
                prb(4, 10) = 0.157
                prb(4, 11) = 0.132
                prb(4, 12) = 0.11
                prb(4, 13) = 0.09
                prb(4, 14) = 0.074
                prb(4, 15) = 0.059
                prb(4, 16) = 0.047
                prb(4, 17) = 0.036
                prb(4, 18) = 0.028
                prb(4, 19) = 0.021
                prb(4, 20) = 0.016
                prb(4, 21) = 0.011
                prb(4, 22) = 0.008
                prb(4, 23) = 0.005
                prb(4, 24) = 0.004
                prb(4, 25) = 0.002
                prb(4, 26) = 0.001
                prb(4, 27) = 0.001
                prb(4, 28) = 0.0
                prb(4, 29) = 0.0
                prb(4, 30) = 0.0
                ' For n=6 the mean 6(m+7)/2 = 3(m+7) is always whole, so tbl0 steps by 3, from 39
                ' at m=6 to 51 at m=10.
                tbl0(0) = 39
                tbl0(1) = 42
                tbl0(2) = 45
                tbl0(3) = 48
                tbl0(4) = 51
                ' For n=6 the largest rank sum is 6m+21. For example, m=6 gives 57 and m=10 gives
                ' 81.
                tbl1(0) = 57
                tbl1(1) = 63
                tbl1(2) = 69
                tbl1(3) = 75
                tbl1(4) = 81
            ElseIf n = 7 Then
                ' Four rows cover m=7 to 10. Row 3 spans columns 0 to 32 from tbl0(3)=63.
                ReDim prb(3, 32)
                ReDim tbl0(3)
                ReDim tbl1(3)
                ' For n=m=7 the mean is 52.5, so column 0 is sum 53 and holds exactly 0.5.
                prb(0, 0) = 0.5
                prb(0, 1) = 0.451
                prb(0, 2) = 0.402
                prb(0, 3) = 0.355
                prb(0, 4) = 0.31
                prb(0, 5) = 0.267
                prb(0, 6) = 0.228
                prb(0, 7) = 0.191
                prb(0, 8) = 0.159
                prb(0, 9) = 0.13
                prb(0, 10) = 0.104
                prb(0, 11) = 0.082
                prb(0, 12) = 0.064
                prb(0, 13) = 0.049
                prb(0, 14) = 0.036
                prb(0, 15) = 0.027
                prb(0, 16) = 0.019
                prb(0, 17) = 0.013
                prb(0, 18) = 0.009
                prb(0, 19) = 0.006
                prb(0, 20) = 0.003
                prb(0, 21) = 0.002
                prb(0, 22) = 0.001
                prb(0, 23) = 0.001
                prb(0, 24) = 0.0
                prb(1, 0) = 0.522
                prb(1, 1) = 0.478
                prb(1, 2) = 0.433
                prb(1, 3) = 0.389
                prb(1, 4) = 0.347
                prb(1, 5) = 0.306
                prb(1, 6) = 0.268
                prb(1, 7) = 0.232
                prb(1, 8) = 0.198
                prb(1, 9) = 0.168
                prb(1, 10) = 0.14
                prb(1, 11) = 0.116
                prb(1, 12) = 0.095
                prb(1, 13) = 0.076
                prb(1, 14) = 0.06
                prb(1, 15) = 0.047
                prb(1, 16) = 0.036
                prb(1, 17) = 0.027
                prb(1, 18) = 0.02
                prb(1, 19) = 0.014
                prb(1, 20) = 0.01
                prb(1, 21) = 0.007
                prb(1, 22) = 0.005
                prb(1, 23) = 0.003
                prb(1, 24) = 0.002
                prb(1, 25) = 0.001
                prb(1, 26) = 0.001
                prb(1, 27) = 0.0
                prb(1, 28) = 0.0
                prb(2, 0) = 0.5
                prb(2, 1) = 0.459
                prb(2, 2) = 0.419
                prb(2, 3) = 0.379
                prb(2, 4) = 0.34
                prb(2, 5) = 0.303
                prb(2, 6) = 0.268
                prb(2, 7) = 0.235
                prb(2, 8) = 0.204
                prb(2, 9) = 0.176
                prb(2, 10) = 0.15
                prb(2, 11) = 0.126
                prb(2, 12) = 0.105
                prb(2, 13) = 0.087
                prb(2, 14) = 0.071
                prb(2, 15) = 0.057
                prb(2, 16) = 0.045
                prb(2, 17) = 0.036
                prb(2, 18) = 0.027
                prb(2, 19) = 0.021
                prb(2, 20) = 0.016
                prb(2, 21) = 0.011
                prb(2, 22) = 0.008
                prb(2, 23) = 0.006
                prb(2, 24) = 0.004
                prb(2, 25) = 0.003
                prb(2, 26) = 0.002
                prb(2, 27) = 0.001
                prb(2, 28) = 0.001
                prb(2, 29) = 0.0
                prb(2, 30) = 0.0
                prb(2, 31) = 0.0
                prb(3, 0) = 0.519
                prb(3, 1) = 0.481
                prb(3, 2) = 0.443
                prb(3, 3) = 0.406
                prb(3, 4) = 0.37
                prb(3, 5) = 0.335
                prb(3, 6) = 0.3
                prb(3, 7) = 0.268
                prb(3, 8) = 0.237
                prb(3, 9) = 0.209
                prb(3, 10) = 0.182
                prb(3, 11) = 0.157
                prb(3, 12) = 0.135
                prb(3, 13) = 0.115
                prb(3, 14) = 0.097
                prb(3, 15) = 0.081
                prb(3, 16) = 0.067
                prb(3, 17) = 0.054
                prb(3, 18) = 0.044
                prb(3, 19) = 0.035
                prb(3, 20) = 0.028
                prb(3, 21) = 0.022
                prb(3, 22) = 0.017
                prb(3, 23) = 0.012
                prb(3, 24) = 0.009
                prb(3, 25) = 0.007
                prb(3, 26) = 0.005
                prb(3, 27) = 0.003
                prb(3, 28) = 0.002
                prb(3, 29) = 0.002
                prb(3, 30) = 0.001
                prb(3, 31) = 0.001
                prb(3, 32) = 0.0
                ' For n=7 the mean is 7(m+8)/2. For example, m=8 gives 56 exactly, and m=7 gives
                ' 52.5, so tbl0(0)=53.
                tbl0(0) = 53
                tbl0(1) = 56
                tbl0(2) = 60
                tbl0(3) = 63
                ' For m=7 the largest rank sum is 7*7+28=77, so row 0 covers sums 53 through 77 in
                ' columns 0 to 24.
                tbl1(0) = 77
                tbl1(1) = 84
                tbl1(2) = 91
                tbl1(3) = 95
            ElseIf n = 8 Then
                ' Three rows cover m=8, 9 and 10 for the smaller sample of 8.
                ReDim prb(2, 36)
                ReDim tbl0(2)
                ReDim tbl1(2)
                ' For n=m=8 the mean is 68, a whole sum, so column 0 includes the centre and
                ' exceeds 0.5.
                prb(0, 0) = 0.52
                prb(0, 1) = 0.48
                prb(0, 2) = 0.439
                prb(0, 3) = 0.399
                prb(0, 4) = 0.36
                prb(0, 5) = 0.323
                prb(0, 6) = 0.287
                prb(0, 7) = 0.253
                prb(0, 8) = 0.221
                prb(0, 9) = 0.191
                prb(0, 10) = 0.164
                prb(0, 11) = 0.139
                prb(0, 12) = 0.117
                prb(0, 13) = 0.097
                prb(0, 14) = 0.08
                prb(0, 15) = 0.065
                prb(0, 16) = 0.052
                prb(0, 17) = 0.041
                prb(0, 18) = 0.032
                prb(0, 19) = 0.025
                prb(0, 20) = 0.019
                prb(0, 21) = 0.014
                prb(0, 22) = 0.01
                prb(0, 23) = 0.007
                prb(0, 24) = 0.005
                prb(0, 25) = 0.003
                prb(0, 26) = 0.002
                prb(0, 27) = 0.001
                prb(0, 28) = 0.001
                prb(0, 29) = 0.001
                prb(0, 30) = 0.0
                prb(0, 31) = 0.0
                prb(0, 32) = 0.0
                prb(1, 0) = 0.519
                prb(1, 1) = 0.481
                prb(1, 2) = 0.444
                prb(1, 3) = 0.407
                prb(1, 4) = 0.371
                prb(1, 5) = 0.336
                prb(1, 6) = 0.303
                prb(1, 7) = 0.271
                prb(1, 8) = 0.24
                prb(1, 9) = 0.212
                prb(1, 10) = 0.185
                prb(1, 11) = 0.161
                prb(1, 12) = 0.138
                prb(1, 13) = 0.118
                prb(1, 14) = 0.1
                prb(1, 15) = 0.084
                prb(1, 16) = 0.069
                prb(1, 17) = 0.057
                prb(1, 18) = 0.046
                prb(1, 19) = 0.037
                prb(1, 20) = 0.03
                prb(1, 21) = 0.023
                prb(1, 22) = 0.018
                prb(1, 23) = 0.014
                prb(1, 24) = 0.01
                prb(1, 25) = 0.008
                prb(1, 26) = 0.006
                prb(1, 27) = 0.004
                prb(1, 28) = 0.003
                prb(1, 29) = 0.002
                prb(1, 30) = 0.001
                prb(1, 31) = 0.001
                prb(1, 32) = 0.0
                prb(1, 33) = 0.0
                prb(1, 34) = 0.0
                prb(1, 35) = 0.0
                prb(1, 36) = 0.0
                prb(2, 0) = 0.517
                prb(2, 1) = 0.483
                prb(2, 2) = 0.448
                prb(2, 3) = 0.414
                prb(2, 4) = 0.381
                prb(2, 5) = 0.348
                prb(2, 6) = 0.317
                prb(2, 7) = 0.286
                prb(2, 8) = 0.257
                prb(2, 9) = 0.23
                prb(2, 10) = 0.204
                prb(2, 11) = 0.18
                prb(2, 12) = 0.158
                prb(2, 13) = 0.137
                prb(2, 14) = 0.118
                prb(2, 15) = 0.102
                prb(2, 16) = 0.086
                prb(2, 17) = 0.073
                prb(2, 18) = 0.061
                prb(2, 19) = 0.051
                prb(2, 20) = 0.042
                prb(2, 21) = 0.034
                prb(2, 22) = 0.027
                prb(2, 23) = 0.022
                prb(2, 24) = 0.017
                prb(2, 25) = 0.013
                prb(2, 26) = 0.01
                prb(2, 27) = 0.008
                prb(2, 28) = 0.006
                prb(2, 29) = 0.004
                prb(2, 30) = 0.003
                prb(2, 31) = 0.002
                prb(2, 32) = 0.002
                prb(2, 33) = 0.001
                prb(2, 34) = 0.001
                prb(2, 35) = 0.0
                ' For n=8 the mean 8(m+9)/2 = 4(m+9) is always whole. For example, m=8 gives 68
                ' and m=10 gives 76.
                tbl0(0) = 68
                tbl0(1) = 72
                tbl0(2) = 76
                tbl1(0) = G_MAXPAGE
                ' For m=9 the largest rank sum is 8*9+36=108.
                tbl1(1) = 108
                tbl1(2) = 111
            ElseIf n = 9 Then
                ' Two rows cover m=9 and 10. Row 1 spans sums 90 to 135, which needs columns 0 to
                ' 45.
                ReDim prb(1, 45)
                ReDim tbl0(1)
                ReDim tbl1(1)
                ' For n=m=9 the mean is 85.5, so column 0 is sum 86 and holds exactly 0.5.
                prb(0, 0) = 0.5
                prb(0, 1) = 0.466
                prb(0, 2) = 0.432
                prb(0, 3) = 0.398
                prb(0, 4) = 0.365
                prb(0, 5) = 0.333
                prb(0, 6) = 0.302
                prb(0, 7) = 0.273
                prb(0, 8) = 0.245
                prb(0, 9) = 0.218
                prb(0, 10) = 0.193
                prb(0, 11) = 0.17
                prb(0, 12) = 0.149
                prb(0, 13) = 0.129
                prb(0, 14) = 0.111
                prb(0, 15) = 0.095
                prb(0, 16) = 0.081
                prb(0, 17) = 0.068
                prb(0, 18) = 0.057
                prb(0, 19) = 0.047
                prb(0, 20) = 0.039
                prb(0, 21) = 0.031
                prb(0, 22) = 0.025
                prb(0, 23) = 0.02
                prb(0, 24) = 0.016
                prb(0, 25) = 0.012
                prb(0, 26) = 0.009
                prb(0, 27) = 0.007
                prb(0, 28) = 0.005
                prb(0, 29) = 0.004
                prb(0, 30) = 0.003
                prb(0, 31) = 0.002
                prb(0, 32) = 0.001
                prb(0, 33) = 0.001
                prb(0, 34) = 0.001
                prb(0, 35) = 0.0
                prb(0, 36) = 0.0
                prb(0, 37) = 0.0
                prb(0, 38) = 0.0
                prb(0, 39) = 0.0
                prb(0, 40) = 0.0
                prb(1, 0) = 0.516
                prb(1, 1) = 0.484
                prb(1, 2) = 0.452
                prb(1, 3) = 0.421
                prb(1, 4) = 0.39
                prb(1, 5) = 0.36
                prb(1, 6) = 0.33
                prb(1, 7) = 0.302
                prb(1, 8) = 0.274
                prb(1, 9) = 0.248
                prb(1, 10) = 0.223
                prb(1, 11) = 0.2
                prb(1, 12) = 0.178
                prb(1, 13) = 0.158
                prb(1, 14) = 0.139
                prb(1, 15) = 0.121
                prb(1, 16) = 0.106
                prb(1, 17) = 0.091
                prb(1, 18) = 0.078
                prb(1, 19) = 0.067
                prb(1, 20) = 0.056
                prb(1, 21) = 0.047
                prb(1, 22) = 0.039
                prb(1, 23) = 0.033
                prb(1, 24) = 0.027
                prb(1, 25) = 0.022
                prb(1, 26) = 0.017
                prb(1, 27) = 0.014
                prb(1, 28) = 0.011
                prb(1, 29) = 0.009
                prb(1, 30) = 0.007
                prb(1, 31) = 0.005
                prb(1, 32) = 0.004
                prb(1, 33) = 0.003
                prb(1, 34) = 0.002
                prb(1, 35) = 0.001
                prb(1, 36) = 0.001
                prb(1, 37) = 0.001
                prb(1, 38) = 0.0
                prb(1, 39) = 0.0
                prb(1, 40) = 0.0
                prb(1, 41) = 0.0
                prb(1, 42) = 0.0
                prb(1, 43) = 0.0
                prb(1, 44) = 0.0
                prb(1, 45) = 0.0
                ' For n=9 the mean is 9(m+10)/2. It is 85.5 for m=9 (so tbl0 is 86) and exactly 90
                ' for m=10.
                tbl0(0) = 86
                tbl0(1) = 90
                ' For n=9 the largest rank sum is 9m+45. For example, m=9 gives 126 and m=10 gives
                ' 135.
                tbl1(0) = 126
                tbl1(1) = 135
            ElseIf n = 10 Then
                ' One row covers only n=m=10. It spans sums 105 to 155 in columns 0 to 50.
                ReDim prb(0, 50)
                ReDim tbl0(0)
                ReDim tbl1(0)
                ' The mean 10*21/2=105 is a whole sum, so column 0 includes the centre and exceeds
                ' 0.5.
                prb(0, 0) = 0.515
                prb(0, 1) = 0.485
                prb(0, 2) = 0.456
                prb(0, 3) = 0.427
                prb(0, 4) = 0.398
                prb(0, 5) = 0.37
                prb(0, 6) = 0.342
                prb(0, 7) = 0.315
                prb(0, 8) = 0.289
                prb(0, 9) = 0.264
                prb(0, 10) = 0.241
                prb(0, 11) = 0.218
                prb(0, 12) = 0.197
                prb(0, 13) = 0.176
                prb(0, 14) = 0.157
                prb(0, 15) = 0.14
                prb(0, 16) = 0.124
                prb(0, 17) = 0.109
                prb(0, 18) = 0.095
                prb(0, 19) = 0.083
                prb(0, 20) = 0.072
                prb(0, 21) = 0.062
                prb(0, 22) = 0.053
                prb(0, 23) = 0.045
                prb(0, 24) = 0.038
                prb(0, 25) = 0.032
                prb(0, 26) = 0.026
                prb(0, 27) = 0.022
                prb(0, 28) = 0.018
                prb(0, 29) = 0.014
                prb(0, 30) = 0.012
                prb(0, 31) = 0.009
                prb(0, 32) = 0.007
                prb(0, 33) = 0.006
                prb(0, 34) = 0.004
                prb(0, 35) = 0.003
                prb(0, 36) = 0.003
                prb(0, 37) = 0.002
                prb(0, 38) = 0.001
                prb(0, 39) = 0.001
                prb(0, 40) = 0.001
                prb(0, 41) = 0.001
                prb(0, 42) = 0.0
                prb(0, 43) = 0.0
                prb(0, 44) = 0.0
                prb(0, 45) = 0.0
                prb(0, 46) = 0.0
                prb(0, 47) = 0.0
                prb(0, 48) = 0.0
                prb(0, 49) = 0.0
                prb(0, 50) = 0.0
                ' For n=m=10 the largest rank sum is 100+55=155, which is where row 0 ends.
                tbl0(0) = 105
                tbl1(0) = 155
            End If

            ' The continuity correction is on only when gs_Yates is exactly 1. It subtracts 0.5
            ' from |w - mean| in both normal branches.
            Dim corry As Integer
            ' gs_Yates is read on every call. corry works as a 0-or-1 multiplier, so the
            ' correction term 0.5*corry is either 0 or 0.5.
            If gs_Yates = 1 Then
                corry = 1
            Else
                corry = 0
            End If

            ' n is at least 3 here because smaller sizes took the empty branch. After the swap m
            ' >= n always holds, so m <= 10 selects the tables and anything larger selects the
            ' approximation.
            If n >= 3 And n <= 10 Then
                ' With m between n and 10, the row m-n falls in 0..10-n. That range matches the
                ' first ReDim bound of whichever branch ran above.
                If m >= n And m <= 10 Then
                    ' Only the upper half of each distribution is stored, so a sum below the
                    ' centre is mirrored through the symmetry W -> n(n+m+1) - W, which has the
                    ' same tail probability. Example: n=3, m=3, w=7 becomes 21-7=14 and is read
                    ' from prb(0, 14-11)=0.1.
                    If w < tbl0(m - n) Then
                        ' n*(m+n+1) is at most 10*21=210 here, so this Integer product stays
                        ' small. Its result is converted to Double when it is assigned to w.
                        w = n * (m + n + 1) - w
                    End If
                    ' With an integer w the mirror always lands at or above tbl0. This branch is
                    ' reached only by a fractional sum equal to a half-integer centre, such as
                    ' w=10.5 for n=m=3, which maps onto itself and returns 0.5.
                    If w < tbl0(m - n) Then
                        pwil_dist = 0.5
                        ' Each Exit Function keeps control from falling through to err_, which
                        ' would replace the result with G_DATAERROR.
                        Exit Function
                    ElseIf w >= tbl0(m - n) And w <= tbl1(m - n) Then
                        ' Int rounds a fractional sum from tied ranks down, so 14.5 reads the same
                        ' cell as 14. Row m-n and column Int(w)-tbl0 must stay within the ReDim
                        ' bounds set above; an index outside them raises an error that jumps to
                        ' err_.
                        pwil_dist = prb(m - n, Int(w) - tbl0(m - n))
                        ' With n=3, m=4 and w=14.5, the row is 1 and the column is Int(14.5)-12=2,
                        ' so the result is prb(1,2)=0.314.
                        Exit Function
                    ElseIf w > tbl1(m - n) Then
                        ' Beyond tbl1 the tail probability is treated as 0.
                        pwil_dist = 0.0#
                        Exit Function
                    End If
                ElseIf m > 10 Then
                    ' Normal approximation for a smaller sample of 3 to 10 values and a larger one
                    ' above 10, with mean n(n+m+1)/2 and variance n*m(n+m+1)/12. CDbl(n) makes the
                    ' whole product Double, so it cannot overflow Integer. No tie correction is
                    ' applied here. Without an outer Abs, the corrected z can be slightly negative
                    ' when w lies within 0.5 of the mean. Example: n=5, m=12, w=60 gives mean 45
                    ' and variance 5*12*18/12=90, so z=(15-0.5)/9.487=1.528 with the correction.
                    z = (System.Math.Abs(w - CDbl(n) * (n + m + 1) / 2) - 0.5 * corry) / System.Math.Pow(CDbl(n) * m * (n + m + 1) / 12, 0.5)
                    ' The sum enters z only through |w - mean|, so sums equally far below and
                    ' above the mean give the same result. The table branch gets the same effect
                    ' by mirroring. Example: n=3, m=12, w=30 gives mean 24 and variance
                    ' 3*12*16/12=48, so z=(6-0.5)/6.928=0.794 with the correction.
                    pwil_dist = pnorm_dist(z)
                    ' Leaving here keeps the n>10 branch and err_ from running after a result is
                    ' set.
                    Exit Function
                End If
            ElseIf n > 10 Then
                ' Both samples are above 10 here. The outer Abs keeps z non-negative even when the
                ' continuity correction exceeds |w - mean|. Example: n=12, m=15, w=200 gives mean
                ' 168 and variance 12*15*28/12=420, so z=31.5/20.494=1.537 with the correction and
                ' 1.561 without.
                z = System.Math.Abs(System.Math.Abs(w - CDbl(n) * (n + m + 1) / 2) - 0.5 * corry) / System.Math.Pow(CDbl(n) * m * (n + m + 1) / 12, 0.5)
                ' tievalue is the variance scaling factor. It stays exactly 1 unless the tie
                ' correction is switched on.
                Dim tievalue As Double
                ' Any nonzero gs_Tie turns the tie correction on. Only this branch uses dtie.
                If gs_Tie = 0 Then
                    ' gs_Tie is read on every call. When it is 0, dtie is ignored entirely,
                    ' whatever the caller passed.
                    tievalue = 1.0#
                Else
                    ' The factor is 1 - dtie/(N^3 - N) with N=n+m, so dtie is expected to be the
                    ' sum of t^3 - t over tie groups of size t. The ^ operator yields Double, so
                    ' the denominator does not overflow Integer. Example: N=27 with one triple tie
                    ' gives dtie=24 and a factor of 1 - 24/19656 ≈ 0.99878.
                    tievalue = (1.0# - (dtie / ((n + m) * ((n + m) ^ 2 - 1))))
                End If
                ' Dividing by the square root of the factor is the same as shrinking the variance
                ' by it, so ties raise |z|. With no ties dtie=0 and z is unchanged.
                z = z / System.Math.Pow(tievalue, 0.5)
                ' Continuing the example above with dtie=24, z=1.537 becomes
                ' 1.537/sqrt(0.99878)≈1.538. This branch shares pnorm_dist with the m>10 branch,
                ' so both report the probability on the same scale.
                pwil_dist = pnorm_dist(z)
                Exit Function
            End If

            ' This is reached with the result still at its Double default of 0 only if none of the
            ' table branch's comparisons on w held. Leaving here keeps that path out of err_.
            Exit Function
        End If

' g_message is shared module state. A failed call overwrites whatever message an earlier call left
' there, and a successful call never touches it.
err_:
        ' Any runtime error above, such as an index outside a table, also lands here through On
        ' Error.
        g_message = "確率の計算に問題があります。(pwil_dist)"

        ' G_DATAERROR is returned in place of a probability, so callers must test for it before
        ' using the result.
        pwil_dist = G_DATAERROR
    End Function
End Module
