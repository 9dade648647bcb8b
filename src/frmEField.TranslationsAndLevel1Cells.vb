' Fills the multipole and local expansion coefficients of a hierarchy of cubic cell grids, cell1
' (coarsest) through cell4. set_cell1b builds the cell1 grid straight from the particles in the
' finest grid chosen by ncell. set_cell1 builds the same grid by shifting the multipole
' coefficients of the ndiv³ cell2 children into each parent. set_mtol4 turns one source cell's
' multipole coefficients into local coefficients of a target cell, and set_ltol passes a parent's
' local coefficients down to a child one level finer. All four read the expansion order from
' txtDim, keep coefficient (n, m) in column m + n, add into the target arrays rather than
' overwrite, and return 0 on success or 1 with g_message set when a runtime error is caught.
Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

#Region "セル型変数"

#End Region

#Region "m-t関数の作成(m,l,1)"
    '----------------------------------------------------------------------------------------
    '　Module Name  : set_mtol4
    '
    '　Description  : 多重極球面調和関数の設定ルーチン m-t関数の作成
    '
    '　Argument    : mode
    '----------------------------------------------------------------------------------------
    Private Function set_mtol4(mode As Integer, ip As Integer, jp As Integer, kp As Integer,
                               iq As Integer, jq As Integer, kq As Integer) As Integer
        ' Any runtime error in the body, such as an index outside a cell array, jumps to
        ' err_set_mtol4, which sets g_message and returns 1 instead of raising.
        On Error GoTo err_set_mtol4

        Dim dim1 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim dx As Double
        Dim dy As Double
        Dim dz As Double
        Dim rr As Double
        Dim th As Double
        Dim ph As Double
        Dim c As Mutil.complex
        Dim e As Mutil.complex
        Dim fn As Double
        Dim fm As Double

        ' The expansion order is read again on every call; Val gives 0 for text that does not
        ' start with a number, which leaves only the n = 0 term, and the cell coefficient arrays
        ' must have been allocated for at least this order.
        dim1 = Val(txtDim.Text)

        '配列番号
        Dim iclist As Integer

        ' Modes 1 to 3 translate between two cells of the same grid (cell1, cell2 or cell3), and
        ' mode 4 between two cell4 cells; a negative mode takes the source from the grid named by
        ' its absolute value and always writes into cell4.
        If mode = 1 Then
            ' With turbo on, each target cell keeps, per source cell, the contribution it last
            ' received (olre, olim) and a flag in ochk, so a repeated call for the same pair adds
            ' the stored values and returns without recomputing.
            If turbo = 1 Then
                ' iclist numbers the source cell row-major in the ndiv-wide cell1 grid; for ndiv =
                ' 2, source (1, 0, 1) gives 1*4 + 0*2 + 1 = 5, within the tmax³ = 8 slots that
                ' set_cell1 allocates.
                iclist = ip * ndiv ^ 2 + jp * ndiv + kp
                If cell1(iq, jq, kq).ochk(iclist) = 1 Then
                    For n = 0 To dim1
                        For m = -n To n
                            cell1(iq, jq, kq).lre(n, m + n) = cell1(iq, jq, kq).lre(n, m + n) + cell1(iq, jq, kq).olre(iclist, n, m + n)
                            cell1(iq, jq, kq).lim(n, m + n) = cell1(iq, jq, kq).lim(n, m + n) + cell1(iq, jq, kq).olim(iclist, n, m + n)
                        Next
                    Next
                    ' The cached path skips the translation entirely, so the stored values must
                    ' still match the source's current multipole coefficients.
                    Return 0
                End If
            End If
            ' The offset points from the target centre to the source centre; recttospher turns it
            ' into the distance rr and the angles th, ph used by the harmonics below.
            dx = cell1(ip, jp, kp).cx(0) - cell1(iq, jq, kq).cx(0)
            dy = cell1(ip, jp, kp).cx(1) - cell1(iq, jq, kq).cx(1)
            dz = cell1(ip, jp, kp).cx(2) - cell1(iq, jq, kq).cx(2)
        ElseIf mode = 2 Then
            If turbo = 1 Then
                ' VB's ^ is left-associative, so ndiv ^ 2 ^ 2 is (ndiv²)², the square of the cell2
                ' grid width ndiv²; for ndiv = 2 the width is 4 and source (1, 2, 3) gives 16 + 8
                ' + 3 = 27.
                iclist = ip * ndiv ^ 2 ^ 2 + jp * ndiv ^ 2 + kp
                If cell2(iq, jq, kq).ochk(iclist) = 1 Then
                    For n = 0 To dim1
                        For m = -n To n
                            cell2(iq, jq, kq).lre(n, m + n) = cell2(iq, jq, kq).lre(n, m + n) + cell2(iq, jq, kq).olre(iclist, n, m + n)
                            cell2(iq, jq, kq).lim(n, m + n) = cell2(iq, jq, kq).lim(n, m + n) + cell2(iq, jq, kq).olim(iclist, n, m + n)
                        Next
                    Next
                    Return 0
                End If
            End If
            dx = cell2(ip, jp, kp).cx(0) - cell2(iq, jq, kq).cx(0)
            dy = cell2(ip, jp, kp).cx(1) - cell2(iq, jq, kq).cx(1)
            dz = cell2(ip, jp, kp).cx(2) - cell2(iq, jq, kq).cx(2)
        ElseIf mode = 3 Then
            If turbo = 1 Then
                ' Likewise ndiv ^ 3 ^ 2 is (ndiv³)², numbering the source row-major in the cell3
                ' grid of width ndiv³; for ndiv = 2 that is ip*64 + jp*8 + kp.
                iclist = ip * ndiv ^ 3 ^ 2 + jp * ndiv ^ 3 + kp
                If cell3(iq, jq, kq).ochk(iclist) = 1 Then
                    For n = 0 To dim1
                        For m = -n To n
                            cell3(iq, jq, kq).lre(n, m + n) = cell3(iq, jq, kq).lre(n, m + n) + cell3(iq, jq, kq).olre(iclist, n, m + n)
                            cell3(iq, jq, kq).lim(n, m + n) = cell3(iq, jq, kq).lim(n, m + n) + cell3(iq, jq, kq).olim(iclist, n, m + n)
                        Next
                    Next
                    Return 0
                End If
            End If
            dx = cell3(ip, jp, kp).cx(0) - cell3(iq, jq, kq).cx(0)
            dy = cell3(ip, jp, kp).cx(1) - cell3(iq, jq, kq).cx(1)
            dz = cell3(ip, jp, kp).cx(2) - cell3(iq, jq, kq).cx(2)
        ElseIf mode = 4 Then
            ' Mode 4 and the negative modes have no cached path, so every such call recomputes the
            ' full translation.
            dx = cell4(ip, jp, kp).cx(0) - cell4(iq, jq, kq).cx(0)
            dy = cell4(ip, jp, kp).cx(1) - cell4(iq, jq, kq).cx(1)
            dz = cell4(ip, jp, kp).cx(2) - cell4(iq, jq, kq).cx(2)
        ElseIf mode = -1 Then
            ' Negative modes measure from the cell4 target to a source in the grid named by the
            ' absolute value of mode, which may be coarser than the target's grid.
            dx = cell1(ip, jp, kp).cx(0) - cell4(iq, jq, kq).cx(0)
            dy = cell1(ip, jp, kp).cx(1) - cell4(iq, jq, kq).cx(1)
            dz = cell1(ip, jp, kp).cx(2) - cell4(iq, jq, kq).cx(2)
        ElseIf mode = -2 Then
            dx = cell2(ip, jp, kp).cx(0) - cell4(iq, jq, kq).cx(0)
            dy = cell2(ip, jp, kp).cx(1) - cell4(iq, jq, kq).cx(1)
            dz = cell2(ip, jp, kp).cx(2) - cell4(iq, jq, kq).cx(2)
        ElseIf mode = -3 Then
            dx = cell3(ip, jp, kp).cx(0) - cell4(iq, jq, kq).cx(0)
            dy = cell3(ip, jp, kp).cx(1) - cell4(iq, jq, kq).cx(1)
            dz = cell3(ip, jp, kp).cx(2) - cell4(iq, jq, kq).cx(2)
        ElseIf mode = -4 Then
            dx = cell4(ip, jp, kp).cx(0) - cell4(iq, jq, kq).cx(0)
            dy = cell4(ip, jp, kp).cx(1) - cell4(iq, jq, kq).cx(1)
            dz = cell4(ip, jp, kp).cx(2) - cell4(iq, jq, kq).cx(2)
        End If

        '極座標へ変換
        Call recttospher(dx, dy, dz, rr, th, ph)

        ' Scratch sums for this call, zero on allocation; they collect the whole contribution
        ' before it is both cached and added to the target.
        Dim ore(dim1, 2 * dim1) As Double
        Dim oim(dim1, 2 * dim1) As Double

        ' Each local coefficient (n, m) sums over every source multipole coefficient (i, j) up to
        ' dim1, so one call evaluates (dim1+1)⁴ terms; for dim1 = 2 that is 9 × 9 = 81.
        For n = 0 To dim1
            For m = -n To n
                fn = 0.0
                fm = 0.0
                For i = 0 To dim1
                    For j = -i To i
                        ' Picks the source multipole coefficient from the grid selected by mode;
                        ' modes k and -k read the same grid.
                        If (mode = 1) Then
                            c.x = cell1(ip, jp, kp).mre(i, j + i) '大セルのmーt関数
                            c.y = cell1(ip, jp, kp).mim(i, j + i) '大セルのmーt関数
                        ElseIf (mode = 2) Then
                            c.x = cell2(ip, jp, kp).mre(i, j + i) '大セルのmーt関数
                            c.y = cell2(ip, jp, kp).mim(i, j + i) '大セルのmーt関数
                        ElseIf (mode = 3) Then
                            c.x = cell3(ip, jp, kp).mre(i, j + i) '大セルのmーt関数
                            c.y = cell3(ip, jp, kp).mim(i, j + i) '大セルのmーt関数
                        ElseIf (mode = 4) Then
                            c.x = cell4(ip, jp, kp).mre(i, j + i) '大セルのmーt関数
                            c.y = cell4(ip, jp, kp).mim(i, j + i) '大セルのmーt関数
                        ElseIf (mode = -1) Then
                            c.x = cell1(ip, jp, kp).mre(i, j + i) '大セルのmーt関数
                            c.y = cell1(ip, jp, kp).mim(i, j + i) '大セルのmーt関数
                        ElseIf (mode = -2) Then
                            c.x = cell2(ip, jp, kp).mre(i, j + i) '大セルのmーt関数
                            c.y = cell2(ip, jp, kp).mim(i, j + i) '大セルのmーt関数
                        ElseIf (mode = -3) Then
                            c.x = cell3(ip, jp, kp).mre(i, j + i) '大セルのmーt関数
                            c.y = cell3(ip, jp, kp).mim(i, j + i) '大セルのmーt関数
                        ElseIf (mode = -4) Then
                            c.x = cell4(ip, jp, kp).mre(i, j + i) '大セルのmーt関数
                            c.y = cell4(ip, jp, kp).mim(i, j + i) '大セルのmーt関数
                        End If

                        ' turbo chooses between sphharm3 and sphharm2 for the harmonic of degree i
                        ' + n and order j - m at the offset's angles.
                        If (turbo = 1) Then
                            e = sphharm3(th, ph, i + n, j - m)
                        Else
                            e = sphharm2(th, ph, i + n, j - m)    '球面調和関数
                        End If

                        Dim oc As Mutil.complex
                        oc = cmul(c, e)
                        Dim om As Double
                        ' Weight of the (i, j) to (n, m) term, falling off as rr^(n+i+1), so
                        ' farther sources contribute less; rr must be nonzero, since equal centres
                        ' make this Double division non-finite without reaching the error handler.
                        om = jval2(i, j, m) * aval(j, i) * aval(m, n) / aval(j - m, n + i) / rr ^ (n + i + 1)
                        fn += oc.x * om
                        fm += oc.y * om
                    Next
                Next
                ' ore starts at zero, so this stores fn; column m + n places orders -n..n in slots
                ' 0..2n, for example n = 2, m = -1 goes to column 1.
                ore(n, m + n) = ore(n, m + n) + fn
                oim(n, m + n) = oim(n, m + n) + fm
            Next
        Next

        '多重極モーメントに加算
        For n = 0 To dim1
            For m = -n To n
                ' The cache is written before the accumulation, and only for modes 1 to 3 with
                ' turbo on; the target's lre and lim gain the new contribution on top of whatever
                ' earlier calls added.
                If (mode = 1) Then
                    If (turbo = 1) Then
                        cell1(iq, jq, kq).olre(iclist, n, m + n) = ore(n, m + n)
                        cell1(iq, jq, kq).olim(iclist, n, m + n) = oim(n, m + n)
                    End If
                    cell1(iq, jq, kq).lre(n, m + n) = cell1(iq, jq, kq).lre(n, m + n) + ore(n, m + n) '大セルのｌーt関数の実数部
                    cell1(iq, jq, kq).lim(n, m + n) = cell1(iq, jq, kq).lim(n, m + n) + oim(n, m + n) '大セルのlーt関数の虚数部
                ElseIf (mode = 2) Then
                    If (turbo = 1) Then
                        cell2(iq, jq, kq).olre(iclist, n, m + n) = ore(n, m + n)
                        cell2(iq, jq, kq).olim(iclist, n, m + n) = oim(n, m + n)
                    End If
                    cell2(iq, jq, kq).lre(n, m + n) = cell2(iq, jq, kq).lre(n, m + n) + ore(n, m + n) '大セルのｌーt関数の実数部
                    cell2(iq, jq, kq).lim(n, m + n) = cell2(iq, jq, kq).lim(n, m + n) + oim(n, m + n) '大セルのlーt関数の虚数部
                ElseIf (mode = 3) Then
                    If (turbo = 1) Then
                        cell3(iq, jq, kq).olre(iclist, n, m + n) = ore(n, m + n)
                        cell3(iq, jq, kq).olim(iclist, n, m + n) = oim(n, m + n)
                    End If
                    cell3(iq, jq, kq).lre(n, m + n) = cell3(iq, jq, kq).lre(n, m + n) + ore(n, m + n) '大セルのｌーt関数の実数部
                    cell3(iq, jq, kq).lim(n, m + n) = cell3(iq, jq, kq).lim(n, m + n) + oim(n, m + n) '大セルのlーt関数の虚数部
                ElseIf (mode = 4) Then
                    cell4(iq, jq, kq).lre(n, m + n) = cell4(iq, jq, kq).lre(n, m + n) + ore(n, m + n) '大セルのｌーt関数の実数部
                    cell4(iq, jq, kq).lim(n, m + n) = cell4(iq, jq, kq).lim(n, m + n) + oim(n, m + n) '大セルのlーt関数の虚数部
                ElseIf (mode < 0) Then
                    cell4(iq, jq, kq).lre(n, m + n) = cell4(iq, jq, kq).lre(n, m + n) + ore(n, m + n) '大セルのｌーt関数の実数部
                    cell4(iq, jq, kq).lim(n, m + n) = cell4(iq, jq, kq).lim(n, m + n) + oim(n, m + n) '大セルのlーt関数の虚数部
                End If
            Next
        Next

        ' The flag is set only after the values are stored, so a call that failed midway leaves no
        ' flag and the pair is recomputed on the next call.
        If (turbo = 1) Then
            If (mode = 1) Then
                cell1(iq, jq, kq).ochk(iclist) = 1
            ElseIf (mode = 2) Then
                cell2(iq, jq, kq).ochk(iclist) = 1
            ElseIf (mode = 3) Then
                cell3(iq, jq, kq).ochk(iclist) = 1
            End If
        End If

        Return 0

' Reached only through On Error; the message repeats mode on both sides of "tol".
err_set_mtol4:

        g_message = "m" & Format(mode) & "tol" & Format(mode) & "の設定に問題があります。(set_mtol4)"
        Return 1

    End Function
#End Region

#Region "l-t関数の作成(l,l,1)"
    '----------------------------------------------------------------------------------------
    '　Module Name  : set_ltol
    '
    '　Description  : 多重極球面調和関数の設定ルーチン l-t関数の作成
    '
    '　Argument    : mode
    '----------------------------------------------------------------------------------------
    Private Function set_ltol(mode As Integer, ip As Integer, jp As Integer, kp As Integer,
                                     iq As Integer, jq As Integer, kq As Integer) As Integer
        ' Runtime errors go to err_set_ltol, which sets g_message and returns 1.
        On Error GoTo err_set_ltol

        Dim dim1 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim dx As Double
        Dim dy As Double
        Dim dz As Double
        Dim rr As Double
        Dim th As Double
        Dim ph As Double
        Dim c As Mutil.complex
        Dim e As Mutil.complex
        Dim fn As Double
        Dim fm As Double

        dim1 = Val(txtDim.Text)

        ' mode names the parent grid: 1 shifts cell1 into cell2, 2 shifts cell2 into cell3, 3
        ' shifts cell3 into cell4; the offset points from the child centre to the parent centre,
        ' and unlike set_mtol4 there is no cached path.
        If (mode = 1) Then
            dx = cell1(ip, jp, kp).cx(0) - cell2(iq, jq, kq).cx(0)
            dy = cell1(ip, jp, kp).cx(1) - cell2(iq, jq, kq).cx(1)
            dz = cell1(ip, jp, kp).cx(2) - cell2(iq, jq, kq).cx(2)
        ElseIf (mode = 2) Then
            dx = cell2(ip, jp, kp).cx(0) - cell3(iq, jq, kq).cx(0)
            dy = cell2(ip, jp, kp).cx(1) - cell3(iq, jq, kq).cx(1)
            dz = cell2(ip, jp, kp).cx(2) - cell3(iq, jq, kq).cx(2)
        ElseIf (mode = 3) Then
            dx = cell3(ip, jp, kp).cx(0) - cell4(iq, jq, kq).cx(0)
            dy = cell3(ip, jp, kp).cx(1) - cell4(iq, jq, kq).cx(1)
            dz = cell3(ip, jp, kp).cx(2) - cell4(iq, jq, kq).cx(2)
        End If

        '極座標へ変換
        Call recttospher(dx, dy, dz, rr, th, ph)

        For n = 0 To dim1
            For m = -n To n
                fn = 0.0
                fm = 0.0
                ' Only parent coefficients of degree i ≥ n feed child coefficient n, because the
                ' harmonic below has degree i - n; for dim1 = 2 and n = 1, i runs over 1 and 2,
                ' giving 3 + 5 = 8 terms.
                For i = n To dim1
                    For j = -i To i
                        If (mode = 1) Then
                            c.x = cell1(ip, jp, kp).lre(i, j + i) '大セルのｌーt関数
                            c.y = cell1(ip, jp, kp).lim(i, j + i) '大セルのｌーt関数
                        ElseIf (mode = 2) Then
                            c.x = cell2(ip, jp, kp).lre(i, j + i) '大セルのｌーt関数
                            c.y = cell2(ip, jp, kp).lim(i, j + i) '大セルのｌーt関数
                        ElseIf (mode = 3) Then
                            c.x = cell3(ip, jp, kp).lre(i, j + i) '大セルのｌーt関数
                            c.y = cell3(ip, jp, kp).lim(i, j + i) '大セルのｌーt関数
                        End If

                        ' Degree i - n and order j - m at the offset's angles; turbo again selects
                        ' sphharm3 or sphharm2.
                        If (turbo = 1) Then
                            e = sphharm3(th, ph, i - n, j - m)
                        Else
                            e = sphharm2(th, ph, i - n, j - m)    '球面調和関数
                        End If

                        Dim oc As Mutil.complex
                        oc = cmul(c, e)
                        Dim om As Double
                        ' The weight grows with rr^(i-n); at i = n it is rr^0 = 1, so the parent's
                        ' same-degree coefficients pass with only the jval3 and aval factors.
                        om = jval3(i - n, j, j - m) * aval(j - m, i - n) * aval(m, n) * rr ^ (i - n) / aval(j, i) '乗数
                        fn += oc.x * om
                        fm += oc.y * om
                    Next
                Next
                ' The child's coefficients are added to, not replaced, so the child keeps whatever
                ' its lre and lim already hold and gains this parent's part.
                If (mode = 1) Then
                    cell2(iq, jq, kq).lre(n, m + n) = cell2(iq, jq, kq).lre(n, m + n) + fn
                    cell2(iq, jq, kq).lim(n, m + n) = cell2(iq, jq, kq).lim(n, m + n) + fm
                ElseIf (mode = 2) Then
                    cell3(iq, jq, kq).lre(n, m + n) = cell3(iq, jq, kq).lre(n, m + n) + fn
                    cell3(iq, jq, kq).lim(n, m + n) = cell3(iq, jq, kq).lim(n, m + n) + fm
                ElseIf (mode = 3) Then
                    cell4(iq, jq, kq).lre(n, m + n) = cell4(iq, jq, kq).lre(n, m + n) + fn
                    cell4(iq, jq, kq).lim(n, m + n) = cell4(iq, jq, kq).lim(n, m + n) + fm
                End If
            Next
        Next

        Return 0

err_set_ltol:

        ' The message names the parent level mode and the child level mode + 1, matching the grid
        ' pairs chosen above.
        g_message = "l" & Format(mode) & "tol" & Format(mode + 1) & "の設定に問題があります。(set_ltol)"
        Return 1

    End Function
#End Region

#Region "セル1の作成"
    '----------------------------------------------------------------------------------------
    '　Module Name  : set_cell1
    '
    '　Description  : セル1の設定ルーチン
    '----------------------------------------------------------------------------------------
    Private Function set_cell1() As Integer
        ' Runtime errors go to err_set_cell1, which sets g_message and returns 1.
        On Error GoTo err_set_cell1

        Dim dim1 As Integer
        Dim ip As Integer
        Dim jp As Integer
        Dim kp As Integer
        Dim iq As Integer
        Dim jq As Integer
        Dim kq As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim kk As Integer
        Dim m As Integer
        Dim n As Integer
        Dim tmax As Integer
        Dim dx1 As Double
        Dim dy1 As Double
        Dim dz1 As Double
        Dim rr1 As Double
        Dim th1 As Double
        Dim ph1 As Double
        Dim ds1 As Double
        Dim dp1 As Double
        Dim dz As Double
        Dim opre As Double
        Dim opim As Double
        Dim c1 As Mutil.complex
        Dim c2 As Mutil.complex
        Dim fn As Double
        Dim fm As Double

        ' cell1 is an ndiv × ndiv × ndiv grid over the bounding box.
        tmax = ndiv

        ' Cell widths along each axis; for minx = 0, maxx = 10 and ndiv = 2 the width is 5, and
        ' the centres set below are 2.5 and 7.5.
        dx1 = (maxx - minx) / ndiv
        dy1 = (maxy - miny) / ndiv
        dz1 = (maxz - minz) / ndiv

        ' ReDim without Preserve replaces the whole grid, discarding coefficients from any earlier
        ' run, so the sums below start from fresh zero arrays.
        ReDim cell1(ndiv - 1, ndiv - 1, ndiv - 1) '分割セル
        For ip = 0 To tmax - 1                     '分割セル数分
            For jp = 0 To tmax - 1
                For kp = 0 To tmax - 1
                    ReDim cell1(ip, jp, kp).cx(2) 'セル中心座標用
                    cell1(ip, jp, kp).cx(0) = minx + ip * dx1 + dx1 / 2 '分割セル中心点
                    cell1(ip, jp, kp).cx(1) = miny + jp * dy1 + dy1 / 2 '分割セル中心点
                    cell1(ip, jp, kp).cx(2) = minz + kp * dz1 + dz1 / 2 '分割セル中心点
                Next
            Next
        Next

        dim1 = Val(txtDim.Text)

        For ip = 0 To tmax - 1 '分割セル数分
            For jp = 0 To tmax - 1
                For kp = 0 To tmax - 1
                    ' Each array is (dim1+1) × (2·dim1+1): one row per degree n, with order m at
                    ' column m + n.
                    ReDim cell1(ip, jp, kp).mre(dim1, 2 * dim1)     '分割セルの多重極モーメント初期化
                    ReDim cell1(ip, jp, kp).mim(dim1, 2 * dim1)     '分割セルの多重極モーメント初期化
                    ReDim cell1(ip, jp, kp).lre(dim1, 2 * dim1)     '分割セルのローカル多重極モーメント初期化
                    ReDim cell1(ip, jp, kp).lim(dim1, 2 * dim1)     '分割セルのローカル多重極モーメント初期化

                    ' With turbo on, each cell gets one cache slot per cell1 cell (tmax³ of them),
                    ' matching the iclist numbering of set_mtol4 mode 1.
                    If turbo = 1 Then
                        ReDim cell1(ip, jp, kp).olre(tmax ^ 3 - 1, dim1, 2 * dim1) '分割セルの多重極モーメント初期化
                        ReDim cell1(ip, jp, kp).olim(tmax ^ 3 - 1, dim1, 2 * dim1) '分割セルの多重極モーメント初期化
                        ReDim cell1(ip, jp, kp).ochk(tmax ^ 3 - 1)                 '分割セルのローカル多重極モーメント初期化
                    End If

                    ' Visits the ndiv³ cell2 children of this cell; cell2 must already hold
                    ' centres and multipole coefficients, since both are read here.
                    For iq = 0 To ndiv - 1 'セル1の分割セル数分
                        For jq = 0 To ndiv - 1
                            For kq = 0 To ndiv - 1
                                ' Child indices in the ndiv²-wide cell2 grid; for ndiv = 2, parent
                                ' ip = 1 owns cell2 rows 2 and 3.
                                ii = ndiv * ip + iq '分割セル番号
                                jj = ndiv * jp + jq
                                kk = ndiv * kp + kq
                                ' Here the offset points from the parent centre to the child
                                ' centre, the opposite sense of the offsets in set_mtol4 and
                                ' set_ltol.
                                dx1 = cell2(ii, jj, kk).cx(0) - cell1(ip, jp, kp).cx(0) 'セルの中心点
                                dy1 = cell2(ii, jj, kk).cx(1) - cell1(ip, jp, kp).cx(1) 'セルの中心点
                                dz1 = cell2(ii, jj, kk).cx(2) - cell1(ip, jp, kp).cx(2) 'セルの中心点
                                Call recttospher(dx1, dy1, dz1, rr1, th1, ph1) '極座標へ変換

                                'm-t関数(l、m番目)の加算
                                For n = 0 To dim1
                                    For m = -n To n
                                        fn = 0.0
                                        fm = 0.0
                                        ' Sums child coefficients of degree n - i for i = 0..n, so
                                        ' only child degrees up to n feed parent degree n.
                                        For i = 0 To n
                                            For j = -i To i
                                                Dim re As Double
                                                Dim im As Double
                                                ' Orders with |m - j| > n - i do not exist at degree
                                                ' n - i, and their column would fall outside that
                                                ' degree's slots, so the term is taken as zero; for
                                                ' n = 1, m = 1, i = 0, j = -1, |2| > 1 applies.
                                                If (Math.Abs(n - i) < Math.Abs(m - j)) Then
                                                    re = 0
                                                    im = 0
                                                Else
                                                    re = cell2(ii, jj, kk).mre(n - i, m - j + n - i) '大セルのｍーt関数の実数部
                                                    im = cell2(ii, jj, kk).mim(n - i, m - j + n - i) '大セルのｍーt関数の虚数部
                                                End If
                                                c1.x = re
                                                c1.y = im
                                                If (turbo = 1) Then
                                                    c2 = sphharm3(th1, ph1, i, -j)  '球面調和関数
                                                Else
                                                    c2 = sphharm2(th1, ph1, i, -j)  '球面調和関数
                                                End If
                                                Dim oc As Mutil.complex
                                                oc = cmul(c1, c2)
                                                Dim om As Double
                                                ' The weight grows as rr1^i with the shift degree;
                                                ' jval and aval supply the remaining factors.
                                                om = jval(m - j, j) * aval(j, i) * aval(m - j, n - i) * rr1 ^ i / aval(m, n) '乗数
                                                fn += oc.x * om
                                                fm += oc.y * om
                                            Next
                                        Next
                                        ' Each child's shifted coefficients are added, so after
                                        ' all ndiv³ children the parent holds their sum.
                                        cell1(ip, jp, kp).mre(n, m + n) = cell1(ip, jp, kp).mre(n, m + n) + fn
                                        cell1(ip, jp, kp).mim(n, m + n) = cell1(ip, jp, kp).mim(n, m + n) + fm
                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' Reached only after every cell1 cell has gathered all of its children.
        Return 0

err_set_cell1:

        g_message = "セル１の設定に問題があります。(set_cell1)"
        Return 1

    End Function
#End Region

#Region "セル1の作成(汎用)"
    '----------------------------------------------------------------------------------------
    '　Module Name  : set_cell1b
    '
    '　Description  : セル1の設定ルーチン(汎用)
    '----------------------------------------------------------------------------------------
    Private Function set_cell1b() As Integer
        ' Runtime errors go to err_set_cell1b, which sets g_message and returns 1.
        On Error GoTo err_set_cell1b

        Dim dim1 As Integer
        Dim siz As Integer
        Dim ip As Integer
        Dim jp As Integer
        Dim kp As Integer
        Dim iq As Integer
        Dim jq As Integer
        Dim kq As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ic As Integer
        Dim m As Integer
        Dim n As Integer
        Dim tmax As Integer
        Dim dx1 As Double
        Dim dy1 As Double
        Dim dz1 As Double
        Dim rr1 As Double
        Dim th1 As Double
        Dim ph1 As Double
        Dim ds1 As Double
        Dim dp1 As Double
        Dim dz As Double
        Dim opre As Double
        Dim opim As Double
        Dim c1 As Mutil.complex
        Dim c2 As Mutil.complex
        Dim fn As Double
        Dim fm As Double

        tmax = ndiv

        ' siz is how many finest-grid cells span one cell1 cell per axis: ndiv for cell2, ndiv²
        ' for cell3, ndiv³ for cell4; any other ncell leaves siz at 0, so the particle loops below
        ' never run and the moments stay zero.
        If (ncell = 3) Then
            siz = ndiv ^ 2
        ElseIf (ncell = 2) Then
            siz = ndiv
        ElseIf (ncell = 4) Then
            siz = ndiv ^ 3
        End If

        dx1 = (maxx - minx) / tmax
        dy1 = (maxy - miny) / tmax
        dz1 = (maxz - minz) / tmax

        ' Same grid and centres as set_cell1, rebuilt from scratch.
        ReDim cell1(tmax - 1, tmax - 1, tmax - 1) '分割セル
        For ip = 0 To tmax - 1                     '分割セル数分
            For jp = 0 To tmax - 1
                For kp = 0 To tmax - 1
                    ReDim cell1(ip, jp, kp).cx(2) 'セル中心座標用
                    cell1(ip, jp, kp).cx(0) = minx + ip * dx1 + dx1 / 2 '分割セル中心点
                    cell1(ip, jp, kp).cx(1) = miny + jp * dy1 + dy1 / 2 '分割セル中心点
                    cell1(ip, jp, kp).cx(2) = minz + kp * dz1 + dz1 / 2 '分割セル中心点
                Next
            Next
        Next

        dim1 = Val(txtDim.Text)

        For ip = 0 To tmax - 1 '分割セル数分
            For jp = 0 To tmax - 1
                For kp = 0 To tmax - 1
                    ReDim cell1(ip, jp, kp).mre(dim1, 2 * dim1)     '分割セルの多重極モーメント初期化
                    ReDim cell1(ip, jp, kp).mim(dim1, 2 * dim1)     '分割セルの多重極モーメント初期化
                    ReDim cell1(ip, jp, kp).lre(dim1, 2 * dim1)     '分割セルのローカル多重極モーメント初期化
                    ReDim cell1(ip, jp, kp).lim(dim1, 2 * dim1)     '分割セルのローカル多重極モーメント初期化

                    ' Cache slots are allocated as in set_cell1 so later set_mtol4 mode 1 calls
                    ' can use them.
                    If (turbo = 1) Then
                        ReDim cell1(ip, jp, kp).olre(tmax ^ 3 - 1, dim1, 2 * dim1) '分割セルの多重極モーメント初期化
                        ReDim cell1(ip, jp, kp).olim(tmax ^ 3 - 1, dim1, 2 * dim1) '分割セルの多重極モーメント初期化
                        ReDim cell1(ip, jp, kp).ochk(tmax ^ 3 - 1)                 '分割セルのローカル多重極モーメント初期化
                    End If

                    ' The particle count is reset to zero; no particles are attached to cell1
                    ' cells here.
                    cell1(ip, jp, kp).np = 0                  '粒子数

                    For iq = 0 To siz - 1 'セル1の分割セル数分
                        For jq = 0 To siz - 1
                            For kq = 0 To siz - 1
                                ' Finest-grid indices under this cell; for ndiv = 2 and ncell = 3,
                                ' siz = 4 and cell1 ip = 1 covers cell3 rows 4 to 7.
                                i = siz * ip + iq '分割セル番号
                                j = siz * jp + jq
                                k = siz * kp + kq
                                If (ncell = 3) Then
                                    ' Walks the np particles stored in cs of each finest cell; a
                                    ' cell with np = 0 adds nothing.
                                    For ic = 0 To cell3(i, j, k).np - 1
                                        ' Offset from the cell1 centre to the particle; dz takes
                                        ' the particle's c value, which scales its contribution.
                                        dx1 = cell3(i, j, k).cs(ic).x - cell1(ip, jp, kp).cx(0)
                                        dy1 = cell3(i, j, k).cs(ic).y - cell1(ip, jp, kp).cx(1)
                                        dz1 = cell3(i, j, k).cs(ic).z - cell1(ip, jp, kp).cx(2)
                                        dz = cell3(i, j, k).cs(ic).c
                                        Call recttospher(dx1, dy1, dz1, rr1, th1, ph1) '極座標へ変換

                                        'm-t関数(l、m番目)の加算
                                        For n = 0 To dim1
                                            For m = -n To n
                                                If (turbo = 1) Then
                                                    c1 = sphharm3(th1, ph1, n, m)  '球面調和関数
                                                Else
                                                    c1 = sphharm2(th1, ph1, n, m)  '球面調和関数
                                                End If
                                                ' Each particle adds c·r^n times the harmonic with
                                                ' the imaginary part subtracted, so the sum is the
                                                ' conjugate of the harmonic scaled by c·r^n; for n =
                                                ' 0, r^0 = 1 and only c and the harmonic remain.
                                                cell1(ip, jp, kp).mre(n, m + n) = cell1(ip, jp, kp).mre(n, m + n) + dz * rr1 ^ n * c1.x
                                                cell1(ip, jp, kp).mim(n, m + n) = cell1(ip, jp, kp).mim(n, m + n) - dz * rr1 ^ n * c1.y
                                            Next
                                        Next
                                    Next
                                ElseIf (ncell = 2) Then
                                    ' Same accumulation for particles held in the cell2 grid.
                                    For ic = 0 To cell2(i, j, k).np - 1
                                        dx1 = cell2(i, j, k).cs(ic).x - cell1(ip, jp, kp).cx(0)
                                        dy1 = cell2(i, j, k).cs(ic).y - cell1(ip, jp, kp).cx(1)
                                        dz1 = cell2(i, j, k).cs(ic).z - cell1(ip, jp, kp).cx(2)
                                        dz = cell2(i, j, k).cs(ic).c
                                        Call recttospher(dx1, dy1, dz1, rr1, th1, ph1) '極座標へ変換

                                        'm-t関数(l、m番目)の加算
                                        For n = 0 To dim1
                                            For m = -n To n
                                                If (turbo = 1) Then
                                                    c1 = sphharm3(th1, ph1, n, m)  '球面調和関数
                                                Else
                                                    c1 = sphharm2(th1, ph1, n, m)  '球面調和関数
                                                End If
                                                cell1(ip, jp, kp).mre(n, m + n) = cell1(ip, jp, kp).mre(n, m + n) + dz * rr1 ^ n * c1.x
                                                cell1(ip, jp, kp).mim(n, m + n) = cell1(ip, jp, kp).mim(n, m + n) - dz * rr1 ^ n * c1.y
                                            Next
                                        Next
                                    Next
                                ElseIf (ncell = 4) Then
                                    ' Same accumulation for particles held in the cell4 grid.
                                    For ic = 0 To cell4(i, j, k).np - 1
                                        dx1 = cell4(i, j, k).cs(ic).x - cell1(ip, jp, kp).cx(0)
                                        dy1 = cell4(i, j, k).cs(ic).y - cell1(ip, jp, kp).cx(1)
                                        dz1 = cell4(i, j, k).cs(ic).z - cell1(ip, jp, kp).cx(2)
                                        dz = cell4(i, j, k).cs(ic).c
                                        Call recttospher(dx1, dy1, dz1, rr1, th1, ph1) '極座標へ変換

                                        'm-t関数(l、m番目)の加算
                                        For n = 0 To dim1
                                            For m = -n To n
                                                If (turbo = 1) Then
                                                    c1 = sphharm3(th1, ph1, n, m)  '球面調和関数
                                                Else
                                                    c1 = sphharm2(th1, ph1, n, m)  '球面調和関数
                                                End If
                                                cell1(ip, jp, kp).mre(n, m + n) = cell1(ip, jp, kp).mre(n, m + n) + dz * rr1 ^ n * c1.x
                                                cell1(ip, jp, kp).mim(n, m + n) = cell1(ip, jp, kp).mim(n, m + n) - dz * rr1 ^ n * c1.y
                                            Next
                                        Next
                                    Next
                                End If
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' Unlike set_cell1, no cell2 coefficients are read, so this path needs only the particle
        ' lists of the grid chosen by ncell.
        Return 0

err_set_cell1b:

        g_message = "セル１の設定に問題があります。(set_cell1b)"
        Return 1

    End Function
#End Region

End Class
