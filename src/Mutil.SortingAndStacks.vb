' Statistical helpers, sorting routines, number-to-text conversions, factorial and combination
' functions, and fixed-size stacks, all sharing module state in Mutil. Every function reports
' failure through its return value: numeric results return G_DATAERROR or -1, and sorts and stack
' operations return 1. Several also set the shared g_message text. psw_data depends on quick_sort,
' and quick_sort3 and str_quick_sort3 wrap the recursive quick_sort2 and str_quick_sort2 routines.
' The stack functions read and write module-level arrays and pointers (sp, csp, msp, mcsp, mssp),
' so pushes and pops from any caller share one stack of each kind. Option Compare Text makes the
' string comparisons in the string sorts case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Mutil

    ' スタック

    ' Kolmogroff-Smirnov分布
    Public Function pks_dist(ByRef n As Integer, ByRef d As Double) As Double
        ' Looks up the probability level for statistic d at sample size n. It uses the table for n
        ' up to 12, interpolates between table rows for 13 to 30, and uses a closed-form
        ' expression above 30, then returns 1 minus that level. When n is 0 or negative the If
        ' block is skipped, so control falls into ErrorHandler and G_DATAERROR is returned.
        On Error GoTo ErrorHandler
        Dim rvalue As Double
        Dim d0(6) As Double
        Dim c(14, 6) As Double
        Dim d1(6) As Double
        Dim i As Integer

        ' d0 holds the seven levels that can be returned, and row n-1 of c holds the seven
        ' matching thresholds for sample size n. Rows 0 to 11 cover n = 1 to 12, and rows 12 to 14
        ' serve as interpolation anchors for larger n.
        d0(0) = 0.01
        d0(1) = 0.05
        d0(2) = 0.25
        d0(3) = 0.5
        d0(4) = 0.75
        d0(5) = 0.95
        d0(6) = 0.99
        c(0, 0) = 0.01
        c(0, 1) = 0.05
        c(0, 2) = 0.25
        c(0, 3) = 0.5
        c(0, 4) = 0.75
        c(0, 5) = 0.95
        c(0, 6) = 0.99
        c(1, 0) = 0.014
        c(1, 1) = 0.0674
        c(1, 2) = 0.2929
        c(1, 3) = 0.5176
        c(1, 4) = 0.7071
        c(1, 5) = 1.098
        c(1, 6) = 1.2728
        c(2, 0) = 0.01699
        c(2, 1) = 0.07919
        c(2, 2) = 0.3112
        c(2, 3) = 0.5147
        c(2, 4) = 0.7539
        c(2, 5) = 1.1017
        c(2, 6) = 1.3589
        c(3, 0) = 0.01943
        c(3, 1) = 0.08789
        c(3, 2) = 0.3202
        c(3, 3) = 0.511
        c(3, 4) = 0.7642
        c(3, 5) = 1.1304
        c(3, 6) = 1.3777
        c(4, 0) = 0.02152
        c(4, 1) = 0.09471
        c(4, 2) = 0.3249
        c(4, 3) = 0.5245
        c(4, 4) = 0.7674
        c(4, 5) = 1.1392
        c(4, 6) = 1.4024
        c(5, 0) = 0.02336
        c(5, 1) = 0.1002
        c(5, 2) = 0.3272
        c(5, 3) = 0.5319
        c(5, 4) = 0.7703
        c(5, 5) = 1.1463
        c(5, 6) = 1.4144
        c(6, 0) = 0.02501
        c(6, 1) = 0.1048
        c(6, 2) = 0.328
        c(6, 3) = 0.5364
        c(6, 4) = 0.7755
        c(6, 5) = 1.1537
        c(6, 6) = 1.4246
        c(7, 0) = 0.0265
        c(7, 1) = 0.1086
        c(7, 2) = 0.328
        c(7, 3) = 0.5392
        c(7, 4) = 0.7797
        c(7, 5) = 1.1586
        c(7, 6) = 1.4327
        c(8, 0) = 0.02786
        c(8, 1) = 0.1119
        c(8, 2) = 0.3274
        c(8, 3) = 0.5411
        c(8, 4) = 0.7825
        c(8, 5) = 1.1624
        c(8, 6) = 1.4388
        c(9, 0) = 0.02912
        c(9, 1) = 0.1147
        c(9, 2) = 0.3297
        c(9, 3) = 0.5426
        c(9, 4) = 0.7845
        c(9, 5) = 1.1658
        c(9, 6) = 1.444
        c(10, 0) = 0.03028
        c(10, 1) = 0.1172
        c(10, 2) = 0.333
        c(10, 3) = 0.5439
        c(10, 4) = 0.7863
        c(10, 5) = 1.1688
        c(10, 6) = 1.4484
        c(11, 0) = 0.03137
        c(11, 1) = 0.1193
        c(11, 2) = 0.3357
        c(11, 3) = 0.5453
        c(11, 4) = 0.788
        c(11, 5) = 1.1714
        c(11, 6) = 1.4521
        c(12, 0) = 0.03424
        c(12, 1) = 0.1244
        c(12, 2) = 0.3412
        c(12, 3) = 0.55
        c(12, 4) = 0.7926
        c(12, 5) = 1.1773
        c(12, 6) = 1.4606
        c(13, 0) = 0.03807
        c(13, 1) = 0.1298
        c(13, 2) = 0.3461
        c(13, 3) = 0.5547
        c(13, 4) = 0.7975
        c(13, 5) = 1.1839
        c(13, 6) = 1.4698
        c(14, 0) = 0.04354
        c(14, 1) = 0.1351
        c(14, 2) = 0.3509
        c(14, 3) = 0.5605
        c(14, 4) = 0.8036
        c(14, 5) = 1.1916
        c(14, 6) = 1.4801
        If n > 0 Then
            ' データ数が12まで
            If n <= 12 Then
                ' A d at or below the first threshold leaves rvalue at 0, so the function returns
                ' 1. A d above the last threshold sets rvalue to 0.99, so the function returns
                ' 0.01.
                If d < c(n - 1, 0) Then
                    rvalue = 0
                End If
                If d > c(n - 1, 6) Then
                    rvalue = 0.99
                End If
                ' Picks the bracket (c(i), c(i+1)] that contains d. For example, with n = 3 and d
                ' = 0.4, row 2 gives 0.3112 < 0.4 <= 0.5147 at i = 2, so rvalue = 0.25 and the
                ' function returns 0.75.
                For i = 0 To 5
                    If d > c(n - 1, i) And d <= c(n - 1, i + 1) Then
                        rvalue = d0(i)
                    End If
                Next i
            ElseIf n > 12 And n <= 15 Then
                For i = 0 To 6
                    ' Linear interpolation between rows 11 and 12 with weight (n-12)/3. For n = 14
                    ' each threshold lies two thirds of the way from row 11 to row 12. The later
                    ' branches repeat this scheme with their own rows and spans.
                    d1(i) = c(11, i) + (n - 12) / 3 * (c(12, i) - c(11, i))
                Next i

                If d < d1(0) Then
                    rvalue = 0
                End If
                If d > d1(6) Then
                    rvalue = 0.99
                End If
                For i = 0 To 5
                    If d > d1(i) And d <= d1(i + 1) Then
                        rvalue = d0(i)
                    End If
                Next i
            ElseIf n > 15 And n <= 20 Then
                'データ数が15から20まで
                For i = 0 To 6
                    d1(i) = c(12, i) + (n - 15) / 5 * (c(13, i) - c(12, i))
                Next i

                If d < d1(0) Then
                    rvalue = 0
                End If
                If d > d1(6) Then
                    rvalue = 0.99
                End If
                For i = 0 To 5
                    If d > d1(i) And d <= d1(i + 1) Then
                        rvalue = d0(i)
                    End If
                Next i
            ElseIf n > 20 And n <= 30 Then
                'データ数が20から30まで
                For i = 0 To 6
                    d1(i) = c(13, i) + (n - 20) / 10 * (c(14, i) - c(13, i))
                Next i

                If d < d1(0) Then
                    rvalue = 0
                End If
                If d > d1(6) Then
                    rvalue = 0.99
                End If
                For i = 0 To 5
                    If d > d1(i) And d <= d1(i + 1) Then
                        rvalue = d0(i)
                    End If
                Next i
            Else
                'データ数が31以上の時
                rvalue = 1 - System.Math.Exp((-2) * (System.Math.Pow(d + 1 / 6 / System.Math.Pow(n, 0.5), 2)))
            End If

            ' For n above 30, rvalue is 1 - exp(-2(d + 1/(6·sqrt n))²), so the result is the
            ' exponential term itself. For example, with n = 36 and d = 0.2: 0.2 + 1/36 = 0.2278,
            ' squared and doubled is 0.1038, and exp(-0.1038) ≈ 0.901.
            pks_dist = 1 - rvalue

            Exit Function
        End If

ErrorHandler:
        g_message = "確率の計算に問題があります。(pks_dist)"
        pks_dist = G_DATAERROR
    End Function

    ' Shapiro-Wilk W-statistic
    Public Function psw_data(ByVal n As Integer, ByRef data() As Double) As Double
        ' Standardises the data and sorts it, then forms normalised coefficients from vnorm_dist
        ' values at plotting positions (i+1)/(n+1). It computes u as the squared weighted sum over
        ' the sum of squares, transforms ln(1-u) with a mean and spread derived from ln n, and
        ' returns pnorm_dist of the result.
        On Error GoTo ErrorHandler:
        Dim rvalue As Double
        Dim zs As Double
        Dim mean As Double, sd As Double
        Dim sum1 As Double
        Dim sum2 As Double
        Dim w As Double
        Dim m As Double
        Dim u As Double
        Dim y As Double
        Dim z() As Double
        Dim p() As Double, meant() As Double, sort() As Double
        Dim i As Integer, j As Integer, ierr As Integer

        ' This message is preset so that any path reaching ErrorHandler leaves a message set; the
        ' handler then overwrites it.
        g_message = "処理できません。"

        ReDim z(n - 1)
        ReDim sort(n - 1)
        ReDim p(n - 1)
        ReDim meant(n - 1)

        ' With n of 1 or less, nothing is computed and control drops into ErrorHandler, returning
        ' G_DATAERROR. The same happens when quick_sort reports failure.
        If n > 1 Then   'when n=1 then exit no divide zero
            'データの平均値を求める
            sum1 = 0
            sum2 = 0
            For i = 0 To n - 1
                sum1 = sum1 + data(i)
                sum2 = sum2 + Math.Pow(data(i), 2)
            Next

            mean = sum1 / n
            ' This is the sample standard deviation with divisor n-1, rearranged from the mean of
            ' squares minus the squared mean.
            sd = Math.Pow((sum2 / n - Math.Pow(mean, 2)) * n / (n - 1), 0.5)

            'データをmeanにして標準偏差で割る
            For i = 0 To n - 1
                z(i) = (data(i) - mean) / sd
            Next

            'それをソートする
            ierr = quick_sort(0, n - 1, z)

            ' At this point z holds the standardised values in ascending order, and only this
            ' sorted order is paired with the coefficients below.
            If ierr = 0 Then
                For i = 0 To n - 1
                    p(i) = (i + 1) / (n + 1)
                    meant(i) = vnorm_dist(1 - p(i))
                Next
                sum2 = 0
                For i = 0 To n - 1
                    sum2 = sum2 + (meant(i)) ^ 2
                Next
                For i = 0 To n - 1
                    ' Dividing by the square root of the sum of squares scales the coefficient
                    ' vector to unit length.
                    sort(i) = meant(i) / Math.Pow(sum2, 0.5)
                Next

                sum1 = 0
                sum2 = 0
                For i = 0 To n - 1
                    sum1 = sum1 + sort(i) * z(i)
                    sum2 = sum2 + (z(i)) ^ 2
                Next
                ' u equals (Σ sort·z)² / Σ z². Because z has mean zero, Σ z² is its centred sum of
                ' squares.
                u = (sum1 ^ 2) / sum2
                m = Math.Log(n)
                y = Math.Log(m)
                ' m is ln n and y is ln ln n. The transformed statistic is centred and scaled by
                ' these two polynomial terms before pnorm_dist is applied.
                mean = -1.2725 + 1.0521 * (y - m)
                sd = 1.0308 - 0.26758 * (y + 2 / m)

                zs = (Math.Log(1 - u) - mean) / sd

                rvalue = pnorm_dist(zs)

                psw_data = rvalue

                Exit Function
            End If
        End If

' This label is reached both by runtime errors and by the n ≤ 1 or sort-failure fall-through, and
' it overwrites the preset message.
ErrorHandler:
        psw_data = G_DATAERROR
        g_message = "確率が求まりません。(psw_data)"
        Exit Function
    End Function

    Public Function fisher(ByVal r As Double) As Double
        ' The transform ln((1+r)/(1-r))/2 is only defined for |r| < 1, so inputs of ±1 or beyond
        ' return G_DATAERROR instead of taking the log of zero or a negative number.
        If System.Math.Abs(r) >= 1 Then
            fisher = G_DATAERROR
        Else
            fisher = System.Math.Log((1 + r) / (1 - r)) / 2
        End If
    End Function


    ' fisher逆変換
    Public Function fisherinv(ByVal z As Double) As Double
        ' This is tanh(z) and inverts fisher, so fisherinv(fisher(0.5)) gives back 0.5.
        fisherinv = (Math.Exp(2 * z) - 1) / (Math.Exp(2 * z) + 1)
    End Function



    ' bubble sort
    Public Function bubble_sort(ByRef no As Integer, ByRef a() As Double, ByRef b() As Integer, ByRef mode As Integer) As Integer
        ' Sorts a in place, ascending when mode is 0 and descending otherwise. b must already hold
        ' at least no slots; it receives each element's original position, so b(k) is the source
        ' index of the k-th sorted value.
        On Error GoTo ErrorHandler
        Dim atmp As Double
        Dim btmp As Integer
        Dim i As Integer, j As Integer, exchanged As Integer
        Dim ser1 As Boolean

        For i = 0 To no - 1
            b(i) = i
        Next i
        ' j bounds the inner pass. After each pass it becomes the position of the last swap,
        ' because everything beyond that point is already in order.
        j = no - 1
        Do Until j < 0
            ' exchanged stays -1 when a pass makes no swap, which sets j to -1 and ends the loop.
            ' For example, {3,1,2} in mode 0 needs two passes and ends with a = {1,2,3} and b =
            ' {1,2,0}.
            exchanged = -1
            For i = 1 To j
                If mode = 0 Then
                    ser1 = a(i - 1) > a(i)
                Else
                    ser1 = a(i - 1) < a(i)
                End If
                ' The comparison is strict, so equal values are never swapped and keep their
                ' original relative order.
                If ser1 = True Then
                    exchanged = i - 1
                    atmp = a(exchanged)
                    a(exchanged) = a(i)
                    a(i) = atmp
                    btmp = b(exchanged)
                    b(exchanged) = b(i)
                    b(i) = btmp
                End If
            Next i
            j = exchanged
        Loop
        bubble_sort = 0
        Exit Function
ErrorHandler:
        g_message = "ソート処理に問題があります。(bubble_sort)"
        bubble_sort = 1
    End Function

    ' bubble sort
    Public Function str_bubble_sort(ByVal no As Integer, ByRef a() As String, ByRef b() As Integer, ByVal mode As Integer) As Integer
        ' Same algorithm as bubble_sort, applied to strings. Under Option Compare Text the > and <
        ' comparisons ignore case, so "abc" and "ABC" count as equal and keep their input order.
        On Error GoTo ErrorHandler
        Dim atmp As String
        Dim btmp As Integer
        Dim i As Integer, j As Integer, exchanged As Integer
        Dim str_ser1 As Boolean

        For i = 0 To no - 1
            b(i) = i
        Next i
        j = no - 1
        Do Until j < 0
            exchanged = -1
            For i = 1 To j
                If mode = 0 Then
                    str_ser1 = a(i - 1) > a(i)
                Else
                    str_ser1 = a(i - 1) < a(i)
                End If
                If str_ser1 = True Then
                    exchanged = i - 1
                    atmp = a(exchanged)
                    a(exchanged) = a(i)
                    a(i) = atmp
                    btmp = b(exchanged)
                    b(exchanged) = b(i)
                    b(i) = btmp
                End If
            Next i
            j = exchanged
        Loop
        str_bubble_sort = 0
        Exit Function
ErrorHandler:
        g_message = "ソート処理に問題があります。(str_bubble_sort)"
        str_bubble_sort = 1
    End Function

    ' クイックソート
    Function quick_sort3(ByVal no As Integer, ByRef a() As Double, ByRef ord() As Integer, ByVal mode As Integer) As Integer
        ' Sorts a copy of a ascending with quick_sort2, then writes it back either in that order
        ' (mode 0) or reversed (any other mode). ord is reallocated to no elements and receives
        ' the original index of each output position. Returns 1 and sets g_message when the
        ' recursive sort fails.
        On Error GoTo ErrorHandler
        Dim qs_idx() As Integer
        Dim ierr As Integer, i As Integer
        Dim a1() As Double
        ReDim qs_idx(no - 1)
        ReDim ord(no - 1)
        ReDim a1(no - 1)

        For i = 0 To no - 1
            qs_idx(i) = i
            a1(i) = a(i)
        Next i
        ' The sort runs over a1, not a, so a changes only after the sort succeeds.
        ierr = quick_sort2(0, no - 1, a1, qs_idx)
        If ierr = 1 Then GoTo ErrorHandler
        If mode = 0 Then
            For i = 0 To no - 1
                ord(i) = qs_idx(i)
                a(i) = a1(i)
            Next i
        Else
            ' Descending order is produced by reading the ascending result backwards. This also
            ' reverses the order among equal values.
            For i = 0 To no - 1
                ord(i) = qs_idx(no - i - 1)
                a(i) = a1(no - i - 1)
            Next i
        End If
        quick_sort3 = 0
        Exit Function
ErrorHandler:
        quick_sort3 = 1
        g_message = "クイックソートの処理に問題があります。(quick_sort3)"
    End Function

    ' クイックソート
    Function str_quick_sort3(ByVal no As Integer, ByRef a() As String, ByRef ord() As Integer, ByVal mode As Integer) As Integer
        ' String counterpart of quick_sort3, built on str_quick_sort2. Comparisons follow Option
        ' Compare Text, so they ignore case.
        On Error GoTo ErrorHandler
        Dim qs_idx() As Integer
        Dim ierr As Integer, i As Integer
        Dim a1() As String
        ReDim qs_idx(no - 1)
        ReDim ord(no - 1)
        ReDim a1(no - 1)
        For i = 0 To no - 1
            qs_idx(i) = i
            a1(i) = a(i)
        Next i
        ierr = str_quick_sort2(0, no - 1, a1, qs_idx)
        If ierr = 1 Then GoTo ErrorHandler
        If mode = 0 Then
            For i = 0 To no - 1
                ord(i) = qs_idx(i)
                a(i) = a1(i)
            Next i
        Else
            For i = 0 To no - 1
                ord(i) = qs_idx(no - i - 1)
                a(i) = a1(no - i - 1)
            Next i
        End If
        str_quick_sort3 = 0
        Exit Function
ErrorHandler:
        str_quick_sort3 = 1
        g_message = "クイックソートの処理に問題があります。(quick_sort3)"
    End Function
    Public Function str_quick_sort2(ByRef first As Integer, ByRef last As Integer, ByRef a() As String, ByRef ord() As Integer) As Integer
        ' Recursive in-place sort of a(first..last) that swaps ord alongside a, so ord keeps each
        ' value's original index.
        On Error GoTo ErrorHandler
        Dim x As String, temp As String
        Dim ierr As Integer
        Dim tempi As Integer
        Dim cl, cr As Integer

        ' (first + last) / 2 is a Double, and it is rounded to an even integer when used as an
        ' index. For example, range 0..3 gives 1.5, which picks element 2, and range 0..1 gives
        ' 0.5, which picks element 0.
        x = a((first + last) / 2)
        cl = first
        cr = last

        Do 'sort
            ' Both scans stop at an element equal to the pivot value x. Because x comes from the
            ' range, neither scan can run past its end on the first pass.
            Do While a(cl) < x
                cl = cl + 1
            Loop
            Do While x < a(cr)
                cr = cr - 1
            Loop

            ' Once the cursors meet or cross, a(first..cl-1) holds values no greater than x and
            ' a(cr+1..last) holds values no less than x. Those two sub-ranges are then sorted
            ' recursively.
            If cl >= cr Then Exit Do

            temp = a(cl)
            a(cl) = a(cr)
            a(cr) = temp

            tempi = ord(cl)
            ord(cl) = ord(cr)
            ord(cr) = tempi

            cl = cl + 1
            cr = cr - 1
        Loop


        If first < cl - 1 Then
            ierr = str_quick_sort2(first, cl - 1, a, ord)
            If ierr = 1 Then GoTo ErrorHandler
        End If

        If cr + 1 < last Then
            ierr = str_quick_sort2(cr + 1, last, a, ord)
            If ierr = 1 Then GoTo ErrorHandler
        End If

        str_quick_sort2 = 0
        Exit Function

ErrorHandler:
        g_message = "ソート処理に問題があります。(str_quick_sort2)"
        str_quick_sort2 = 1
        Exit Function
    End Function

    Public Function quick_sort(ByRef first As Integer, ByRef last As Integer, ByRef a() As Double) As Integer
        ' Sorts a(first..last) ascending in place using the same middle-pivot partition as
        ' quick_sort2, but without an index array. Returns 0 on success, or 1 with g_message set.
        On Error GoTo ErrorHandler

        Dim x As Double, temp As Double
        Dim ierr As Integer
        Dim cl, cr As Integer

        x = a((first + last) / 2)
        cl = first
        cr = last

        Do 'sort
            Do While a(cl) < x
                cl = cl + 1
            Loop
            Do While x < a(cr)
                cr = cr - 1
            Loop

            If cl >= cr Then Exit Do

            temp = a(cl)
            a(cl) = a(cr)
            a(cr) = temp

            cl = cl + 1
            cr = cr - 1
        Loop


        ' The recursive calls pass computed bounds, so the ByRef parameters receive temporaries
        ' and the caller's cl and cr values are unaffected. Sub-ranges of one element are skipped.
        If first < cl - 1 Then
            ierr = quick_sort(first, cl - 1, a)
            If ierr = 1 Then GoTo ErrorHandler
        End If

        If cr + 1 < last Then
            ierr = quick_sort(cr + 1, last, a)
            If ierr = 1 Then GoTo ErrorHandler
        End If

        quick_sort = 0
        Exit Function

ErrorHandler:
        g_message = "ソート処理に問題があります。(quick_sort)"
        quick_sort = 1
        Exit Function
    End Function

    Public Function quick_sort2(ByRef first As Integer, ByRef last As Integer, ByRef a() As Double, ByRef ord() As Integer) As Integer
        ' Numeric version of str_quick_sort2. It keeps ord aligned with a through every swap, and
        ' quick_sort3 relies on this to report original positions.
        On Error GoTo ErrorHandler

        Dim x As Double, temp As Double
        Dim ierr As Integer
        Dim tempi As Integer
        Dim cl, cr As Integer

        x = a((first + last) / 2)
        cl = first
        cr = last

        Do 'sort
            Do While a(cl) < x
                cl = cl + 1
            Loop
            Do While x < a(cr)
                cr = cr - 1
            Loop

            If cl >= cr Then Exit Do

            temp = a(cl)
            a(cl) = a(cr)
            a(cr) = temp

            tempi = ord(cl)
            ord(cl) = ord(cr)
            ord(cr) = tempi

            cl = cl + 1
            cr = cr - 1
        Loop


        If first < cl - 1 Then
            ierr = quick_sort2(first, cl - 1, a, ord)
            If ierr = 1 Then GoTo ErrorHandler
        End If

        If cr + 1 < last Then
            ierr = quick_sort2(cr + 1, last, a, ord)
            If ierr = 1 Then GoTo ErrorHandler
        End If

        quick_sort2 = 0
        Exit Function

ErrorHandler:
        g_message = "ソート処理に問題があります。(quick_sort2)"
        quick_sort2 = 1
        Exit Function
    End Function
    ' 分数を変換
    Public Function frac_to_dec(ByRef st As String) As Double
        ' Converts text such as "3/4" to 0.75. Text without a slash is passed straight to Val.
        Dim tmp As Integer
        On Error GoTo ErrorHandler
        ' st is ByRef, so the caller's string is replaced by the DelSpace result.
        st = DelSpace(st)
        tmp = InStr(1, st, "/", CompareMethod.Text)
        If tmp = 0 Then
            frac_to_dec = Val(st)
        Else
            ' tmp is the 1-based position of the first slash. The pieces before and after it are
            ' converted with Val and divided as Doubles, so a zero denominator yields infinity
            ' rather than a runtime error.
            frac_to_dec = Val(SLeft(st, tmp - 1)) / Val(SRight(st, Len(st) - tmp))
        End If

        Exit Function
ErrorHandler:
        g_message = "数値に変換できません。"
        frac_to_dec = G_DATAERROR
    End Function

    Public Function dec_to_frac(ByRef x As Double, ByRef n As Integer, ByRef mode As Integer) As String
        ' Returns x as a fraction with the smallest denominator from 1 to n that matches within
        ' tolerance. Otherwise, or when n exceeds 1000000, it returns x with six decimal places.
        On Error GoTo ErrorHandler
        If n > 1000000 Then
            dec_to_frac = Format(x, "0.000000")
            Exit Function
        End If

        If Not IsNumeric(x) Then GoTo ErrorHandler
        Dim answer1 As String
        Dim absx As Double
        Dim intx As Integer
        Dim tmp As Double
        Dim plus As Integer
        Dim i As Integer, tmpi As Integer, j As Integer, tmpj As Integer

        answer1 = ""
        absx = System.Math.Abs(x)
        ' Adding g_err0 before Int keeps a value just below a whole number, such as 2.9999999,
        ' from truncating down to 2.
        intx = CInt(Int(absx + g_err0))
        ' Values within 2·g_err0 of a whole number are returned as a plain integer string, with
        ' the sign taken from x.
        If System.Math.Abs(absx - intx) < 2 * g_err0 Then
            If (x >= -g_err0) Then
                dec_to_frac = Format(intx, "")
            Else
                dec_to_frac = Format(-intx, "")
            End If
            Exit Function
        End If
        tmp = absx - intx
        plus = 0
        ' Tries denominators in increasing order and stops at the first match. For example, x =
        ' 2.75 with n ≥ 4 has a fractional part of 0.75, which first gives a whole numerator at i
        ' = 4 (tmpi = 3).
        For i = 1 To n
            tmpi = CInt(Int((tmp + g_err0) * i))
            ' The allowed error grows with i because tmp·i scales any rounding error in tmp by i.
            If System.Math.Abs(tmp * i - tmpi) < g_err0 * i Then
                If mode = 0 Then '通常の分数
                    ' In mode 0 the result is an improper fraction, so 2.75 becomes "11/4" and
                    ' -2.75 becomes "-11/4".
                    tmpj = intx * i + tmpi
                    If (x >= -g_err0) Then
                        answer1 = Format(tmpj, "") & "/" & Format(i, "")
                    Else
                        answer1 = Format(-tmpj, "") & "/" & Format(i, "")
                    End If
                Else   'WindowsReport(アクセサリ)の分数
                    ' In any other mode the result is a mixed number joined by "･", so 2.75 gives
                    ' "2･3/4" and -2.75 gives "-2･3/4". With no whole part, only the fraction is
                    ' returned, such as "3/4" or "-3/4".
                    If x >= -g_err0 Then
                        If (intx = 0) Then
                            answer1 = Format(tmpi, "") & "/" & Format(i, "")
                        Else
                            answer1 = Format(intx, "") & "･" & Format(tmpi, "") & "/" & Format(i, "")
                        End If
                    Else
                        If (intx = 0) Then
                            answer1 = Format(-tmpi, "") & "/" & Format(i, "")
                        Else
                            answer1 = Format(-intx, "") & "･" & Format(tmpi, "") & "/" & Format(i, "")
                        End If
                    End If
                End If

                plus = 1
                Exit For
            End If
        Next i

        If (plus = 1) Then
            dec_to_frac = answer1
        Else
            ' No denominator up to n matched, so the six-decimal form is returned instead.
            dec_to_frac = Format(x, "0.000000")
        End If
        Exit Function
ErrorHandler:
        dec_to_frac = Format(x, "0.000000")
    End Function

    '循環小数
    Public Function repdecimal(ByVal var) As String
        ' Returns a Format pattern with as many decimals (0 to 5) as needed to show var exactly
        ' within g_err0, or six decimals otherwise. Non-numeric input, or any error, gives "".
        On Error GoTo ErrorHandler
        Dim x As Object
        ' x is nudged away from zero so that Fix does not drop a value lying just below a whole
        ' number toward zero.
        If var >= 0 Then
            x = var + g_err0
        Else
            x = var - g_err0
        End If
        If (IsNumeric(var)) Then
            ' Each test scales var by the next power of ten and checks it against the truncated
            ' scaled value. For example, 0.25 fails at 1 and 10 but matches at 100, giving "0.00".
            If (System.Math.Abs(var - Fix(x)) < g_err0) Then
                repdecimal = "0"
            ElseIf (System.Math.Abs(10.0 * var - Fix(10.0 * x)) < 10.0 * g_err0) Then
                repdecimal = "0.0"
            ElseIf (System.Math.Abs(100.0 * var - Fix(100.0 * x)) < 100.0 * g_err0) Then
                repdecimal = "0.00"
            ElseIf (System.Math.Abs(1000 * var - Fix(1000.0 * x)) < 1000.0 * g_err0) Then
                repdecimal = "0.000"
            ElseIf (System.Math.Abs(10000.0 * var - Fix(10000.0 * x)) < 10000.0 * g_err0) Then
                repdecimal = "0.0000"
            ElseIf (System.Math.Abs(100000.0 * var - Fix(100000.0 * x)) < 100000.0 * g_err0) Then
                repdecimal = "0.00000"
            Else
                repdecimal = "0.000000"
            End If
        Else
            repdecimal = ""
        End If
        Exit Function
ErrorHandler:
        repdecimal = ""
    End Function

    ' n!を計算する関数
    Public Function fact(ByVal n As Integer) As Double
        ' Computes n! as a Double, so fact(0) is 1 and results above the Double range become
        ' infinity rather than raising an error.
        On Error GoTo ErrorHandler
        Dim tmp As Double
        Dim i As Integer

        ' A negative n falls through to ErrorHandler and returns G_DATAERROR.
        If n < 0 Then
        Else
            tmp = 1
            For i = 1 To n
                tmp = tmp * i
            Next i
            fact = tmp
            Exit Function
        End If
ErrorHandler:
        fact = G_DATAERROR
    End Function

    ' n!!を計算する関数
    Public Function fact2(ByVal n As Integer) As Double
        ' Computes the double factorial n!!, the product of every second integer down from n.
        ' fact2(0) is 1 and fact2(7) is 7·5·3·1 = 105. A negative n returns G_DATAERROR.
        On Error GoTo ErrorHandler
        Dim tmp As Double
        Dim i As Integer

        If n < 0 Then
        Else
            tmp = 1
            ' The parity of n chooses the starting factor, 2 for even n and 1 for odd n, so the
            ' stepped loop ends exactly at n.
            If n Mod 2 = 0 Then
                For i = 2 To n Step 2
                    tmp = tmp * i
                Next i
            Else
                For i = 1 To n Step 2
                    tmp = tmp * i
                Next i
            End If
            fact2 = tmp
            Exit Function
        End If
ErrorHandler:
        fact2 = G_DATAERROR
    End Function

    ' log(n!)をnが50より小さい時はそのまま計算
    '       n>=50の時はスターリングの公式で計算
    Public Function logfact_old(ByVal n As Integer) As Double
        ' Returns ln(n!). The exact value is used below 50, and Stirling's approximation n ln n −
        ' n + ln(2πn)/2 is used from 50 upward. A negative n returns G_DATAERROR.
        On Error GoTo ErrorHandler

        If n < 0 Then
        Else
            If n < 50 Then
                logfact_old = System.Math.Log(fact(n))
            Else
                logfact_old = n * System.Math.Log(n) - n + System.Math.Log(2 * System.Math.PI * n) / 2
            End If
            Exit Function
        End If
ErrorHandler:
        logfact_old = G_DATAERROR
    End Function

    Public Function logfact(ByVal n As Integer) As Double
        ' Sums ln(1) through ln(n) directly, so n! is never formed and cannot overflow. logfact(0)
        ' is 0.
        If n < 0 Then Return G_DATAERROR
        Dim tmp As Double = 0
        For index As Integer = 1 To n
            tmp = tmp + Math.Log(index)
        Next
        Return tmp
    End Function

    '組み合わせ
    Public Function comb(ByVal n As Integer, ByVal r As Integer) As Double
        ' Returns C(n, r) as a Double, or -1 when n < r or when an error occurs. When r is 0 or
        ' less the loop is skipped and 1 is returned.
        On Error GoTo ErrorHandler

        Dim tmp As Double
        Dim i As Integer


        If n < r Then
            comb = -1
        Else
            tmp = 1
            For i = 1 To r
                ' After step i the product equals C(n−r+i, i), so each partial result stays a
                ' whole number up to rounding. For example, comb(5,2) gives 4 after step 1 and
                ' then 4·5/2 = 10.
                tmp = tmp * (n - r + i) / i
            Next i
            comb = tmp
        End If
        Exit Function

ErrorHandler:
        comb = -1
    End Function

    '以下スタック関連
    Public Function push(ByRef data As Double) As Integer
        ' sp is both the item count and the next free slot in the shared stack array. A push at
        ' 1000 entries is refused with return value 1 and nothing is stored.
        If sp = 1000 Then
            push = 1
        Else
            stack(sp) = data
            sp = sp + 1
            push = 0
        End If
    End Function

    Public Function pop(ByRef data As Double) As Integer
        ' Popping from an empty stack returns 1 and leaves data unchanged. Otherwise sp is
        ' decremented first, so the most recently pushed item is read.
        If sp = 0 Then
            pop = 1
        Else
            sp = sp - 1
            data = stack(sp)
            pop = 0
        End If
    End Function

    Public Function cpush(ByRef data As complex) As Integer
        ' The complex-number stack works like push and pop but has a limit of 200 entries, tracked
        ' by csp.
        If csp = 200 Then
            cpush = 1
        Else
            cstack(csp) = data
            csp = csp + 1
            cpush = 0
        End If
    End Function

    Public Function cpop(ByRef data As complex) As Integer
        If csp = 0 Then
            cpop = 1
        Else
            csp = csp - 1
            data = cstack(csp)
            cpop = 0
        End If
    End Function

    Public Function mpush(ByRef data As matrix) As Integer
        ' The matrix stack also has a limit of 200 entries and follows the same full, empty and
        ' last-in-first-out rules, tracked by msp.
        If msp = 200 Then
            mpush = 1
        Else
            mstack(msp) = data
            msp = msp + 1
            mpush = 0
        End If
    End Function

    Public Function mpop(ByRef data As matrix) As Integer
        If msp = 0 Then
            mpop = 1
        Else
            msp = msp - 1
            data = mstack(msp)
            mpop = 0
        End If
    End Function

    Public Function mcpush(ByRef data As cmatrix) As Integer
        ' The cmatrix stack uses mcsp and mcstack with the same 200-entry limit and return codes.
        If mcsp = 200 Then
            mcpush = 1
        Else
            mcstack(mcsp) = data
            mcsp = mcsp + 1
            mcpush = 0
        End If
    End Function

    Public Function mcpop(ByRef data As cmatrix) As Integer
        If mcsp = 0 Then
            mcpop = 1
        Else
            mcsp = mcsp - 1
            data = mcstack(mcsp)
            mcpop = 0
        End If
    End Function

    Public Function mspush(ByRef data As smatrix) As Integer
        ' The smatrix stack uses mssp and msstack with the same 200-entry limit and return codes.
        If mssp = 200 Then
            mspush = 1
        Else
            msstack(mssp) = data
            mssp = mssp + 1
            mspush = 0
        End If
    End Function

    Public Function mspop(ByRef data As smatrix) As Integer
        If mssp = 0 Then
            mspop = 1
        Else
            mssp = mssp - 1
            data = msstack(mssp)
            mspop = 0
        End If
    End Function

End Module
