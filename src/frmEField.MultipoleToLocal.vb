' Translates the multipole expansion of one grid cell into a local expansion about another cell's
' centre, then adds it to that cell's local coefficients, across the cell grids cell1, cell2 and
' cell3. set_mtol2 covers the first two grids and set_mtol3 also covers the third. The mode
' argument picks the source and target grids: positive modes keep both on one grid, and negative
' modes add into cell2 or cell3 respectively. A coefficient of degree j and order i is stored at
' (j, i + j), so row j uses columns 0 to 2j. When turbo is 1, same-grid results are cached on the
' target cell under an index of the source cell, so a repeated call for the same pair only re-adds
' the stored sum.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The source cell is (ip, jp, kp) and the target is (iq, jq, kq). Mode 1 is cell1 to cell1 and
    ''' mode 2 is cell2 to cell2. Mode -1 is cell1 to cell2, and mode -2 is cell2 to cell2 without
    ''' the cache. Returns 0 on success, or 1 after a runtime error with g_message set.
    ''' </summary>
    Private Function set_mtol2(ByVal mode As Integer, ByVal ip As Integer, ByVal jp As Integer, ByVal kp As Integer, _
                    ByVal iq As Integer, ByVal jq As Integer, ByVal kq As Integer) As Integer
        On Error GoTo errorhandler
        Dim i, j, ii, jj As Integer
        Dim lmax As Integer
        ' lmax is read from the text box on every call and must not exceed the bounds the cell
        ' arrays were sized with; an out-of-range index jumps to errorhandler. Non-numeric text
        ' gives Val = 0, so only degree 0 is translated.
        lmax = Val(txtDim.Text)
        Dim x, y, z, r, t, f As Double
        Dim sqn, sqm, s As complex
        Dim pre, pim As Double
        Dim dnew As Double
        Dim mre(,) As Double
        Dim mim(,) As Double
        Dim pos As Integer
        If mode = 1 Then
            If turbo = 1 Then
                ' pos is the row-major index of the source cell in a grid with ndiv cells per
                ' side; ndiv = 4 and source (1, 2, 3) give 16 + 8 + 3 = 27. Negative modes leave
                ' pos at 0 and never read the cache.
                pos = CInt(ip * ndiv ^ 2 + jp * ndiv + kp)
                ' A set flag means this pair's sum is already held in olre/olim, so it is re-added
                ' and the expansion work is skipped. The stored sum reflects the source multipoles
                ' at caching time, so ochk(pos) has to be cleared if they change.
                If cell1(iq, jq, kq).ochk(pos) = 1 Then
                    For j = 0 To lmax
                        For i = -j To j
                            cell1(iq, jq, kq).lre(j, i + j) = cell1(iq, jq, kq).lre(j, i + j) + _
                            cell1(iq, jq, kq).olre(pos, j, i + j)
                            cell1(iq, jq, kq).lim(j, i + j) = cell1(iq, jq, kq).lim(j, i + j) + _
                            cell1(iq, jq, kq).olim(pos, j, i + j)
                        Next
                    Next
                    Exit Function
                End If
            End If
            ' The offset points from the target centre to the source centre; its direction sets
            ' the angles t and f used by the harmonics.
            x = cell1(ip, jp, kp).cx(0) - cell1(iq, jq, kq).cx(0)
            y = cell1(ip, jp, kp).cx(1) - cell1(iq, jq, kq).cx(1)
            z = cell1(ip, jp, kp).cx(2) - cell1(iq, jq, kq).cx(2)
        ElseIf mode = 2 Then
            If turbo = 1 Then
                ' Grid 2 indexes the source with base ndiv^2; ndiv = 4 gives base 16, so source
                ' (1, 0, 5) maps to 256 + 0 + 5 = 261.
                pos = CInt(ip * (ndiv ^ 2) ^ 2 + jp * ndiv ^ 2 + kp)
                If cell2(iq, jq, kq).ochk(pos) = 1 Then
                    For j = 0 To lmax
                        For i = -j To j
                            cell2(iq, jq, kq).lre(j, i + j) = cell2(iq, jq, kq).lre(j, i + j) + cell2(iq, jq, kq).olre(pos, j, i + j)
                            cell2(iq, jq, kq).lim(j, i + j) = cell2(iq, jq, kq).lim(j, i + j) + cell2(iq, jq, kq).olim(pos, j, i + j)
                        Next
                    Next
                    Exit Function
                End If
            End If
            x = cell2(ip, jp, kp).cx(0) - cell2(iq, jq, kq).cx(0)
            y = cell2(ip, jp, kp).cx(1) - cell2(iq, jq, kq).cx(1)
            z = cell2(ip, jp, kp).cx(2) - cell2(iq, jq, kq).cx(2)
        ElseIf mode = -1 Then
            ' Mode -1 mixes grids: the source centre comes from cell1 and the target centre from
            ' cell2.
            x = cell1(ip, jp, kp).cx(0) - cell2(iq, jq, kq).cx(0)
            y = cell1(ip, jp, kp).cx(1) - cell2(iq, jq, kq).cx(1)
            z = cell1(ip, jp, kp).cx(2) - cell2(iq, jq, kq).cx(2)
        ElseIf mode = -2 Then
            x = cell2(ip, jp, kp).cx(0) - cell2(iq, jq, kq).cx(0)
            y = cell2(ip, jp, kp).cx(1) - cell2(iq, jq, kq).cx(1)
            z = cell2(ip, jp, kp).cx(2) - cell2(iq, jq, kq).cx(2)
        End If
        ' recttospher fills r, t and f by reference from the offset. r later divides as
        ' r^(j+jj+1), so coincident centres give non-finite Double results rather than a jump to
        ' errorhandler.
        recttospher(x, y, z, r, t, f)
        ' ReDim gives fresh zeroed arrays on every call, so mre/mim hold only this pair's
        ' contribution, which is then both cached and added.
        ReDim mre(lmax, 2 * lmax)
        ReDim mim(lmax, 2 * lmax)
        For j = 0 To lmax
            For i = -j To j
                pre = 0
                pim = 0
                ' For each target term (j, i), every source term (jj, ii) is summed. That is
                ' (lmax+1)^2 products per target term and (lmax+1)^4 in all; lmax = 3 gives 256.
                For jj = 0 To lmax
                    For ii = -jj To jj
                        ' Source coefficients follow the mode; mode -2 reads the same grid as mode
                        ' 2.
                        If mode = 1 Then
                            sqm.x = cell1(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell1(ip, jp, kp).mim(jj, ii + jj)
                        ElseIf mode = 2 Then
                            sqm.x = cell2(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell2(ip, jp, kp).mim(jj, ii + jj)
                        ElseIf mode = -1 Then
                            sqm.x = cell1(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell1(ip, jp, kp).mim(jj, ii + jj)
                        ElseIf mode = -2 Then
                            sqm.x = cell2(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell2(ip, jp, kp).mim(jj, ii + jj)
                        End If
                        ' The harmonic degree j + jj reaches 2*lmax and the order ii - i spans
                        ' -(j+jj) to j+jj, so both helpers must accept degrees beyond lmax.
                        If turbo = 1 Then
                            sqn = sphharm3(t, f, jj + j, ii - i)
                        Else
                            sqn = sphharm2(t, f, jj + j, ii - i)
                        End If
                        s = cmul(sqm, sqn)
                        ' dnew is a real weight: the jval2 factor times aval(ii, jj)*aval(i,
                        ' j)/aval(ii - i, j + jj), divided by r^(j+jj+1). It scales the complex
                        ' product of coefficient and harmonic; with j = 1 and jj = 2 the divisor
                        ' is r^4.
                        dnew = jval2(jj, ii, i) * aval(ii, jj) * aval(i, j) / aval(ii - i, j + jj) / (r ^ (j + jj + 1))
                        pre = pre + s.x * dnew
                        pim = pim + s.y * dnew

                    Next
                Next
                mre(j, i + j) = mre(j, i + j) + pre
                mim(j, i + j) = mim(j, i + j) + pim
            Next
        Next

        ' With turbo on, modes 1 and 2 store this pair's sum at pos before adding it, so a later
        ' call can reuse it. Negative modes only add, into cell2.
        For j = 0 To lmax
            For i = -j To j
                If mode = 1 Then
                    If turbo = 1 Then
                        cell1(iq, jq, kq).olre(pos, j, i + j) = mre(j, i + j)
                        cell1(iq, jq, kq).olim(pos, j, i + j) = mim(j, i + j)
                    End If
                    cell1(iq, jq, kq).lre(j, i + j) = cell1(iq, jq, kq).lre(j, i + j) + mre(j, i + j)
                    cell1(iq, jq, kq).lim(j, i + j) = cell1(iq, jq, kq).lim(j, i + j) + mim(j, i + j)
                ElseIf mode = 2 Then
                    If turbo = 1 Then
                        cell2(iq, jq, kq).olre(pos, j, i + j) = mre(j, i + j)
                        cell2(iq, jq, kq).olim(pos, j, i + j) = mim(j, i + j)
                    End If
                    cell2(iq, jq, kq).lre(j, i + j) = cell2(iq, jq, kq).lre(j, i + j) + mre(j, i + j)
                    cell2(iq, jq, kq).lim(j, i + j) = cell2(iq, jq, kq).lim(j, i + j) + mim(j, i + j)
                ElseIf mode < 0 Then
                    cell2(iq, jq, kq).lre(j, i + j) = cell2(iq, jq, kq).lre(j, i + j) + mre(j, i + j)
                    cell2(iq, jq, kq).lim(j, i + j) = cell2(iq, jq, kq).lim(j, i + j) + mim(j, i + j)
                End If
            Next
        Next
        ' The flag is set only after the whole sum has been added, so an error partway leaves it
        ' clear and the next call recomputes.
        If turbo = 1 Then
            If mode = 1 Then
                cell1(iq, jq, kq).ochk(pos) = 1
            ElseIf mode = 2 Then
                cell2(iq, jq, kq).ochk(pos) = 1
            ElseIf mode = 3 Then
                cell3(iq, jq, kq).ochk(pos) = 1
            End If
        End If
        Exit Function
' Any runtime error in the body lands here. g_message gets a Japanese message naming the mode, and
' 1 is returned. The target lre/lim may already hold part of the sum.
errorhandler:
        g_message = "m" & VB.Format(mode, "") & "tol" & VB.Format(mode, "") & _
       "の設定に問題があります。(set_mtol2)"

        set_mtol2 = 1
    End Function

    ''' <summary>
    ''' Same translation as set_mtol2, extended to grid cell3. Mode 3 is cell3 to cell3 with the
    ''' cache. Modes -1, -2 and -3 take the source from cell1, cell2 or cell3 and add into cell3
    ''' without caching. Returns 0, or 1 after a runtime error.
    ''' </summary>
    Private Function set_mtol3(ByVal mode As Integer, ByVal ip As Integer, ByVal jp As Integer, ByVal kp As Integer, _
    ByVal iq As Integer, ByVal jq As Integer, ByVal kq As Integer) As Integer
        On Error GoTo errorhandler
        Dim i, j, ii, jj As Integer
        Dim lmax As Integer
        lmax = Val(txtDim.Text)
        Dim x, y, z, r, t, f As Double
        Dim sqn, sqm, s As complex
        Dim pre, pim As Double
        Dim dnew As Double
        Dim mre(,) As Double
        Dim mim(,) As Double
        Dim pos As Integer
        If mode = 1 Then
            If turbo = 1 Then
                pos = CInt(ip * ndiv ^ 2 + jp * ndiv + kp)
                If cell1(iq, jq, kq).ochk(pos) = 1 Then
                    For j = 0 To lmax
                        For i = -j To j
                            cell1(iq, jq, kq).lre(j, i + j) = cell1(iq, jq, kq).lre(j, i + j) + _
                            cell1(iq, jq, kq).olre(pos, j, i + j)
                            cell1(iq, jq, kq).lim(j, i + j) = cell1(iq, jq, kq).lim(j, i + j) + _
                            cell1(iq, jq, kq).olim(pos, j, i + j)
                        Next
                    Next
                    Exit Function
                End If
            End If
            x = cell1(ip, jp, kp).cx(0) - cell1(iq, jq, kq).cx(0)
            y = cell1(ip, jp, kp).cx(1) - cell1(iq, jq, kq).cx(1)
            z = cell1(ip, jp, kp).cx(2) - cell1(iq, jq, kq).cx(2)
        ElseIf mode = 2 Then
            If turbo = 1 Then
                pos = CInt(ip * (ndiv ^ 2) ^ 2 + jp * ndiv ^ 2 + kp)
                If cell2(iq, jq, kq).ochk(pos) = 1 Then
                    For j = 0 To lmax
                        For i = -j To j
                            cell2(iq, jq, kq).lre(j, i + j) = cell2(iq, jq, kq).lre(j, i + j) + cell2(iq, jq, kq).olre(pos, j, i + j)
                            cell2(iq, jq, kq).lim(j, i + j) = cell2(iq, jq, kq).lim(j, i + j) + cell2(iq, jq, kq).olim(pos, j, i + j)
                        Next
                    Next
                    Exit Function
                End If
            End If
            x = cell2(ip, jp, kp).cx(0) - cell2(iq, jq, kq).cx(0)
            y = cell2(ip, jp, kp).cx(1) - cell2(iq, jq, kq).cx(1)
            z = cell2(ip, jp, kp).cx(2) - cell2(iq, jq, kq).cx(2)
        ElseIf mode = 3 Then
            If turbo = 1 Then
                ' Grid 3 indexes the source with base ndiv^3; ndiv = 2 gives base 8, so source (1,
                ' 2, 3) maps to 64 + 16 + 3 = 83.
                pos = CInt(ip * (ndiv ^ 3) ^ 2 + jp * ndiv ^ 3 + kp)
                If cell3(iq, jq, kq).ochk(pos) = 1 Then
                    For j = 0 To lmax
                        For i = -j To j
                            cell3(iq, jq, kq).lre(j, i + j) = cell3(iq, jq, kq).lre(j, i + j) + cell3(iq, jq, kq).olre(pos, j, i + j)
                            cell3(iq, jq, kq).lim(j, i + j) = cell3(iq, jq, kq).lim(j, i + j) + cell3(iq, jq, kq).olim(pos, j, i + j)
                        Next
                    Next
                    Exit Function
                End If
            End If
            x = cell3(ip, jp, kp).cx(0) - cell3(iq, jq, kq).cx(0)
            y = cell3(ip, jp, kp).cx(1) - cell3(iq, jq, kq).cx(1)
            z = cell3(ip, jp, kp).cx(2) - cell3(iq, jq, kq).cx(2)
        ElseIf mode = -1 Then
            ' All negative modes measure the offset from a cell3 target centre.
            x = cell1(ip, jp, kp).cx(0) - cell3(iq, jq, kq).cx(0)
            y = cell1(ip, jp, kp).cx(1) - cell3(iq, jq, kq).cx(1)
            z = cell1(ip, jp, kp).cx(2) - cell3(iq, jq, kq).cx(2)
        ElseIf mode = -2 Then
            x = cell2(ip, jp, kp).cx(0) - cell3(iq, jq, kq).cx(0)
            y = cell2(ip, jp, kp).cx(1) - cell3(iq, jq, kq).cx(1)
            z = cell2(ip, jp, kp).cx(2) - cell3(iq, jq, kq).cx(2)
        ElseIf mode = -3 Then
            x = cell3(ip, jp, kp).cx(0) - cell3(iq, jq, kq).cx(0)
            y = cell3(ip, jp, kp).cx(1) - cell3(iq, jq, kq).cx(1)
            z = cell3(ip, jp, kp).cx(2) - cell3(iq, jq, kq).cx(2)
        End If
        ' Coincident centres give r = 0 here too, and a non-finite result instead of an error.
        recttospher(x, y, z, r, t, f)
        ReDim mre(lmax, 2 * lmax)
        ReDim mim(lmax, 2 * lmax)
        For j = 0 To lmax
            For i = -j To j
                pre = 0
                pim = 0
                For jj = 0 To lmax
                    For ii = -jj To jj
                        If mode = 1 Then
                            sqm.x = cell1(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell1(ip, jp, kp).mim(jj, ii + jj)
                        ElseIf mode = 2 Then
                            sqm.x = cell2(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell2(ip, jp, kp).mim(jj, ii + jj)
                        ElseIf mode = 3 Then
                            sqm.x = cell3(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell3(ip, jp, kp).mim(jj, ii + jj)
                        ElseIf mode = -1 Then
                            sqm.x = cell1(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell1(ip, jp, kp).mim(jj, ii + jj)
                        ElseIf mode = -2 Then
                            sqm.x = cell2(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell2(ip, jp, kp).mim(jj, ii + jj)
                        ElseIf mode = -3 Then
                            sqm.x = cell3(ip, jp, kp).mre(jj, ii + jj)
                            sqm.y = cell3(ip, jp, kp).mim(jj, ii + jj)
                        End If
                        If turbo = 1 Then
                            sqn = sphharm3(t, f, jj + j, ii - i)
                        Else
                            sqn = sphharm2(t, f, jj + j, ii - i)
                        End If
                        s = cmul(sqm, sqn)
                        ' Same real weight as in set_mtol2; the divisor r^(j+jj+1) makes higher
                        ' combined degrees fall off faster with distance.
                        dnew = jval2(jj, ii, i) * aval(ii, jj) * aval(i, j) / aval(ii - i, j + jj) / (r ^ (j + jj + 1))
                        pre = pre + s.x * dnew
                        pim = pim + s.y * dnew

                    Next
                Next
                mre(j, i + j) = mre(j, i + j) + pre
                mim(j, i + j) = mim(j, i + j) + pim
            Next
        Next

        ' Cached modes store the pair's sum at pos before adding it to the target's local
        ' coefficients.
        For j = 0 To lmax
            For i = -j To j
                If mode = 1 Then
                    If turbo = 1 Then
                        cell1(iq, jq, kq).olre(pos, j, i + j) = mre(j, i + j)
                        cell1(iq, jq, kq).olim(pos, j, i + j) = mim(j, i + j)
                    End If
                    cell1(iq, jq, kq).lre(j, i + j) = cell1(iq, jq, kq).lre(j, i + j) + mre(j, i + j)
                    cell1(iq, jq, kq).lim(j, i + j) = cell1(iq, jq, kq).lim(j, i + j) + mim(j, i + j)
                ElseIf mode = 2 Then
                    If turbo = 1 Then
                        cell2(iq, jq, kq).olre(pos, j, i + j) = mre(j, i + j)
                        cell2(iq, jq, kq).olim(pos, j, i + j) = mim(j, i + j)
                    End If
                    cell2(iq, jq, kq).lre(j, i + j) = cell2(iq, jq, kq).lre(j, i + j) + mre(j, i + j)
                    cell2(iq, jq, kq).lim(j, i + j) = cell2(iq, jq, kq).lim(j, i + j) + mim(j, i + j)
                ElseIf mode = 3 Then
                    If turbo = 1 Then
                        cell3(iq, jq, kq).olre(pos, j, i + j) = mre(j, i + j)
                        cell3(iq, jq, kq).olim(pos, j, i + j) = mim(j, i + j)
                    End If
                    cell3(iq, jq, kq).lre(j, i + j) = cell3(iq, jq, kq).lre(j, i + j) + mre(j, i + j)
                    cell3(iq, jq, kq).lim(j, i + j) = cell3(iq, jq, kq).lim(j, i + j) + mim(j, i + j)
                ElseIf mode < 0 Then
                    ' Every negative mode adds into cell3, whichever grid the source came from.
                    cell3(iq, jq, kq).lre(j, i + j) = cell3(iq, jq, kq).lre(j, i + j) + mre(j, i + j)
                    cell3(iq, jq, kq).lim(j, i + j) = cell3(iq, jq, kq).lim(j, i + j) + mim(j, i + j)
                End If
            Next
        Next
        ' The flag marks the pair as cached only once the full sum has been stored and added.
        If turbo = 1 Then
            If mode = 1 Then
                cell1(iq, jq, kq).ochk(pos) = 1
            ElseIf mode = 2 Then
                cell2(iq, jq, kq).ochk(pos) = 1
            ElseIf mode = 3 Then
                cell3(iq, jq, kq).ochk(pos) = 1
            End If
        End If
        Exit Function
errorhandler:
        ' The message names the mode and this function. The return value 1 tells the caller that
        ' the target may hold a partial sum.
        g_message = "m" & VB.Format(mode, "") & "tol" & VB.Format(mode, "") & _
        "の設定に問題があります。(set_mtol3)"

        set_mtol3 = 1
    End Function

End Class
