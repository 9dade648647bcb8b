' Sorts point charges into uniform grids and builds per-cell multipole moments, then forms
' leaf-level local expansions by walking a cell hierarchy from coarse to fine. set_cellbase3 and
' set_cellbase4 bin each charge of q into cell3 or cell4, with charges outside the bounding box
' going to cell0, and accumulate moments about each cell center. set_lexpansion1_2 and
' set_lexpansion1_3 then visit every leaf cell and test coarse cells by center distance against
' thresholds read from the form. Far cells are converted through set_mtol2/set_mtol3, nearer ones
' are refined one level, and set_ltol shifts the results down the chain into the leaf. savel
' finally copies each leaf's lre/lim into zre/zim, so the cell grids and moments must exist before
' the expansion routines run.
Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the cell3 grid with ndiv^3 cells per axis. It works in two passes: it counts charges
    ''' per cell, sizes each cs list, and then fills it. Afterwards it accumulates the multipole
    ''' coefficients of every cell. It returns 0 on success, or 1 with g_message set when any
    ''' runtime error is caught.
    ''' </summary>
    Private Function set_cellbase3() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k, ia As Integer
        Dim xmin, ymin, zmin As Double
        Dim dx, dy, dz As Double
        Dim ll, mm, nn As Integer
        Dim r, th, fi As Double
        Dim l, m As Integer
        Dim x0, y0, z0, c0 As Double
        Dim mre, mim As Double
        Dim sh As Mutil.complex
        Dim cn, cno As Integer
        Dim lmax As Integer
        ' lmax is cells per axis, not a multipole order; with ndiv=2 it is 8, giving 512 cells.
        lmax = CInt(ndiv ^ 3)
        ReDim cellno(qno - 1)
        ReDim cell3(lmax - 1, lmax - 1, lmax - 1)
        ' Cell widths per axis; the grid covers exactly [min, max) on each axis.
        dx = (maxx - minx) / lmax
        dy = (maxy - miny) / lmax
        dz = (maxz - minz) / lmax

        For i = 0 To lmax - 1
            For j = 0 To lmax - 1
                For k = 0 To lmax - 1
                    cell3(i, j, k).np = 0
                    ReDim cell3(i, j, k).cx(2)
                    ' Cell centers are the origins of the multipole expansions and the points used
                    ' in every distance test later. With minx=0 and dx=0.5, cell i=2 is centered
                    ' at 1.25.
                    cell3(i, j, k).cx(0) = minx + i * dx + dx / 2
                    cell3(i, j, k).cx(1) = miny + j * dy + dy / 2
                    cell3(i, j, k).cx(2) = minz + k * dz + dz / 2
                Next
            Next
        Next
        ' Each axis index is found by a linear scan over the lmax slabs. A coordinate exactly
        ' equal to the max bound fails the half-open test and is treated as outside.
        For ia = 0 To qno - 1
            For i = 0 To lmax - 1
                If q(ia).x >= minx + i * dx And q(ia).x < minx + (i + 1) * dx Then
                    ll = i
                    Exit For
                ElseIf q(ia).x < minx Or q(ia).x >= maxx Then
                    ll = lmax
                    Exit For
                End If
            Next
            For j = 0 To lmax - 1
                If q(ia).y >= miny + j * dy And q(ia).y < miny + (j + 1) * dy Then
                    mm = j
                    Exit For
                ElseIf q(ia).y < miny Or q(ia).y >= maxy Then
                    mm = lmax
                    Exit For
                End If
            Next
            For k = 0 To lmax - 1
                If q(ia).z >= minz + k * dz And q(ia).z < minz + (k + 1) * dz Then
                    nn = k
                    Exit For
                ElseIf q(ia).z < minz Or q(ia).z >= maxz Then
                    nn = lmax
                    Exit For
                End If
            Next
            If ll <> lmax And mm <> lmax And nn <> lmax Then
                ' Packs the three indices into one number. With lmax=8 and (2,3,5) it gives
                ' 2*64+3*8+5=157.
                cellno(ia) = CInt(ll * (lmax ^ 2) + mm * lmax + nn)
                cell3(ll, mm, nn).np += 1
            Else
                ' lmax^3 is one past the last packed index. It decodes to a first index of lmax,
                ' which routes the charge to cell0 in the fill pass.
                cellno(ia) = lmax ^ 3
                cell0.np += 1
            End If
        Next

        ' Each non-empty cell gets a cs array of exactly its counted size. np is then reset so it
        ' can serve as the write cursor in the fill pass, and the counting and filling must see
        ' the same charges for the sizes to match.
        For i = 0 To lmax - 1
            For j = 0 To lmax - 1
                For k = 0 To lmax - 1
                    If cell3(i, j, k).np > 0 Then
                        ReDim cell3(i, j, k).cs(cell3(i, j, k).np - 1)
                        cell3(i, j, k).np = 0
                    End If
                Next
            Next
        Next
        If cell0.np > 0 Then
            ReDim cell0.cs(cell0.np - 1)
            cell0.np = 0
        End If

        For ia = 0 To qno - 1
            ' Unpacks cellno. For 157 with lmax=8: ll=157\64=2, cn=157-128=29, mm=29\8=3, nn=29
            ' Mod 8=5.
            ll = cellno(ia) \ (lmax ^ 2)
            cn = CInt(cellno(ia) - ll * (lmax ^ 2))
            mm = cn \ lmax
            nn = cn Mod lmax
            ' Only the lmax^3 marker decodes to ll=lmax, so this test separates boxed charges from
            ' cell0 ones.
            If ll < lmax Then
                cell3(ll, mm, nn).cs(cell3(ll, mm, nn).np).c = q(ia).c
                cell3(ll, mm, nn).cs(cell3(ll, mm, nn).np).x = q(ia).x
                cell3(ll, mm, nn).cs(cell3(ll, mm, nn).np).y = q(ia).y
                cell3(ll, mm, nn).cs(cell3(ll, mm, nn).np).z = q(ia).z
                cell3(ll, mm, nn).np += 1
            Else
                cell0.cs(cell0.np).c = q(ia).c
                cell0.cs(cell0.np).x = q(ia).x
                cell0.cs(cell0.np).y = q(ia).y
                cell0.cs(cell0.np).z = q(ia).z
                cell0.np += 1
            End If
        Next

        ' The expansion order comes from the form. Coefficient arrays are (l, 2l), so order m of
        ' degree n is stored at column m+n, mapping -n..n onto 0..2n.
        l = CInt(Val(txtDim.Text))
        For i = 0 To lmax - 1
            For j = 0 To lmax - 1
                For k = 0 To lmax - 1
                    ' ReDim clears the multipole arrays, the local arrays lre/lim and the stored
                    ' result arrays zre/zim, so the sums below start from zero on each call.
                    ReDim cell3(i, j, k).mre(l, 2 * l), cell3(i, j, k).mim(l, 2 * l)
                    ReDim cell3(i, j, k).lre(l, 2 * l), cell3(i, j, k).lim(l, 2 * l)
                    ReDim cell3(i, j, k).zre(l, 2 * l), cell3(i, j, k).zim(l, 2 * l)
                    ' In turbo mode each cell also gets olre/olim/ochk arrays, with a first
                    ' dimension of one slot per cell in the whole grid.
                    If turbo = 1 Then
                        ReDim cell3(i, j, k).olre(lmax ^ 3 - 1, l, 2 * l)
                        ReDim cell3(i, j, k).olim(lmax ^ 3 - 1, l, 2 * l)
                        ReDim cell3(i, j, k).ochk(lmax ^ 3 - 1)
                    End If
                    For cno = 0 To cell3(i, j, k).np - 1
                        ' Positions are taken relative to the cell center, so r, th and fi
                        ' describe each charge as seen from the expansion origin.
                        x0 = cell3(i, j, k).cs(cno).x - cell3(i, j, k).cx(0)
                        y0 = cell3(i, j, k).cs(cno).y - cell3(i, j, k).cx(1)
                        z0 = cell3(i, j, k).cs(cno).z - cell3(i, j, k).cx(2)
                        c0 = cell3(i, j, k).cs(cno).c
                        Call Mutil.recttospher(x0, y0, z0, r, th, fi)
                        ' Degrees 0..l and orders -ll..ll give (l+1)^2 terms per charge, for
                        ' example 9 terms when l=2.
                        For ll = 0 To l
                            For mm = -ll To ll
                                ' The turbo flag selects which spherical-harmonic routine in Mutil
                                ' supplies the complex value.
                                If turbo = 1 Then
                                    sh = Mutil.sphharm3(th, fi, ll, mm)
                                Else
                                    sh = Mutil.sphharm2(th, fi, ll, mm)
                                End If
                                ' The imaginary part is subtracted, so each term adds c0 * r^ll
                                ' times the complex conjugate of the harmonic.
                                cell3(i, j, k).mre(ll, mm + ll) = cell3(i, j, k).mre(ll, mm + ll) + c0 * (r ^ ll) * sh.x
                                cell3(i, j, k).mim(ll, mm + ll) = cell3(i, j, k).mim(ll, mm + ll) - c0 * (r ^ ll) * sh.y
                            Next
                        Next
                    Next
                Next
            Next
        Next

        set_cellbase3 = 0
        Exit Function
' Any runtime error in the routine lands here. The caller sees 1 and reads the reason from
' g_message.
ErrorHandler:
        g_message = "セル３の設定に問題があります。(set_cellbase3)"
        set_cellbase3 = 1
    End Function

    ''' <summary>
    ''' Works exactly like set_cellbase3 but on cell4 with ndiv^4 cells per axis, using the same
    ''' cellno array and cell0. It returns 0 on success or 1 with g_message set.
    ''' </summary>
    Private Function set_cellbase4() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k, ia As Integer
        Dim xmin, ymin, zmin As Double
        Dim dx, dy, dz As Double
        Dim ll, mm, nn As Integer
        Dim r, th, fi As Double
        Dim l, m As Integer
        Dim x0, y0, z0, c0 As Double
        Dim mre, mim As Double
        Dim sh As Mutil.complex
        Dim cn, cno As Integer
        Dim lmax As Integer
        ' With ndiv=2 this is 16 cells per axis, 4096 cells in all, so grid and moment arrays grow
        ' by ndiv^3 over cell3.
        lmax = CInt(ndiv ^ 4)
        ReDim cellno(qno - 1)
        ReDim cell4(lmax - 1, lmax - 1, lmax - 1)
        dx = (maxx - minx) / lmax
        dy = (maxy - miny) / lmax
        dz = (maxz - minz) / lmax

        For i = 0 To lmax - 1
            For j = 0 To lmax - 1
                For k = 0 To lmax - 1
                    cell4(i, j, k).np = 0
                    ReDim cell4(i, j, k).cx(2)
                    cell4(i, j, k).cx(0) = minx + i * dx + dx / 2
                    cell4(i, j, k).cx(1) = miny + j * dy + dy / 2
                    cell4(i, j, k).cx(2) = minz + k * dz + dz / 2
                Next
            Next
        Next
        For ia = 0 To qno - 1
            For i = 0 To lmax - 1
                If q(ia).x >= minx + i * dx And q(ia).x < minx + (i + 1) * dx Then
                    ll = i
                    Exit For
                ElseIf q(ia).x < minx Or q(ia).x >= maxx Then
                    ll = lmax
                    Exit For
                End If
            Next
            For j = 0 To lmax - 1
                If q(ia).y >= miny + j * dy And q(ia).y < miny + (j + 1) * dy Then
                    mm = j
                    Exit For
                ElseIf q(ia).y < miny Or q(ia).y >= maxy Then
                    mm = lmax
                    Exit For
                End If
            Next
            For k = 0 To lmax - 1
                If q(ia).z >= minz + k * dz And q(ia).z < minz + (k + 1) * dz Then
                    nn = k
                    Exit For
                ElseIf q(ia).z < minz Or q(ia).z >= maxz Then
                    nn = lmax
                    Exit For
                End If
            Next
            ' Uses the same packing as cell3 with lmax=ndiv^4, and lmax^3 again marks an outside
            ' charge.
            If ll <> lmax And mm <> lmax And nn <> lmax Then
                cellno(ia) = CInt(ll * (lmax ^ 2) + mm * lmax + nn)
                cell4(ll, mm, nn).np += 1
            Else
                cellno(ia) = lmax ^ 3
                cell0.np += 1
            End If
        Next

        For i = 0 To lmax - 1
            For j = 0 To lmax - 1
                For k = 0 To lmax - 1
                    If cell4(i, j, k).np > 0 Then
                        ReDim cell4(i, j, k).cs(cell4(i, j, k).np - 1)
                        cell4(i, j, k).np = 0
                    End If
                Next
            Next
        Next
        If cell0.np > 0 Then
            ReDim cell0.cs(cell0.np - 1)
            cell0.np = 0
        End If

        For ia = 0 To qno - 1
            ll = cellno(ia) \ (lmax ^ 2)
            cn = CInt(cellno(ia) - ll * (lmax ^ 2))
            mm = cn \ lmax
            nn = cn Mod lmax
            If ll < lmax Then
                cell4(ll, mm, nn).cs(cell4(ll, mm, nn).np).c = q(ia).c
                cell4(ll, mm, nn).cs(cell4(ll, mm, nn).np).x = q(ia).x
                cell4(ll, mm, nn).cs(cell4(ll, mm, nn).np).y = q(ia).y
                cell4(ll, mm, nn).cs(cell4(ll, mm, nn).np).z = q(ia).z
                cell4(ll, mm, nn).np += 1
            Else
                cell0.cs(cell0.np).c = q(ia).c
                cell0.cs(cell0.np).x = q(ia).x
                cell0.cs(cell0.np).y = q(ia).y
                cell0.cs(cell0.np).z = q(ia).z
                cell0.np += 1
            End If
        Next

        l = CInt(Val(txtDim.Text))
        For i = 0 To lmax - 1
            For j = 0 To lmax - 1
                For k = 0 To lmax - 1
                    ' No turbo-only olre/olim/ochk arrays are allocated for cell4, though turbo
                    ' still selects the harmonic routine below.
                    ReDim cell4(i, j, k).mre(l, 2 * l), cell4(i, j, k).mim(l, 2 * l)
                    ReDim cell4(i, j, k).lre(l, 2 * l), cell4(i, j, k).lim(l, 2 * l)
                    ReDim cell4(i, j, k).zre(l, 2 * l), cell4(i, j, k).zim(l, 2 * l)
                    For cno = 0 To cell4(i, j, k).np - 1
                        x0 = cell4(i, j, k).cs(cno).x - cell4(i, j, k).cx(0)
                        y0 = cell4(i, j, k).cs(cno).y - cell4(i, j, k).cx(1)
                        z0 = cell4(i, j, k).cs(cno).z - cell4(i, j, k).cx(2)
                        c0 = cell4(i, j, k).cs(cno).c
                        Call Mutil.recttospher(x0, y0, z0, r, th, fi)
                        For ll = 0 To l
                            For mm = -ll To ll
                                If turbo = 1 Then
                                    sh = Mutil.sphharm3(th, fi, ll, mm)
                                Else
                                    sh = Mutil.sphharm2(th, fi, ll, mm)
                                End If
                                cell4(i, j, k).mre(ll, mm + ll) = cell4(i, j, k).mre(ll, mm + ll) + c0 * (r ^ ll) * sh.x
                                cell4(i, j, k).mim(ll, mm + ll) = cell4(i, j, k).mim(ll, mm + ll) - c0 * (r ^ ll) * sh.y
                            Next
                        Next
                    Next
                Next
            Next
        Next

        set_cellbase4 = 0
        Exit Function
ErrorHandler:
        g_message = "セル４の設定に問題があります。(set_cellbase4)"
        set_cellbase4 = 1
    End Function

    ''' <summary>
    ''' Copies the local expansion of one cell from lre/lim into zre/zim, covering degrees 0..l at
    ''' the order read from txtDim. It is called once a leaf's expansion is complete.
    ''' </summary>
    Private Sub savel(ByVal ia As Integer, ByVal ja As Integer, ByVal ka As Integer)
        Dim i, j, l As Integer
        l = CInt(Val(txtDim.Text))
        ' ncell picks the grid level holding the indexed cell. For any value other than 2, 3 or 4
        ' nothing is copied.
        If ncell = 3 Then
            For i = 0 To l
                For j = -i To i
                    cell3(ia, ja, ka).zre(i, j + i) = cell3(ia, ja, ka).lre(i, j + i)
                    cell3(ia, ja, ka).zim(i, j + i) = cell3(ia, ja, ka).lim(i, j + i)
                Next
            Next
        ElseIf ncell = 2 Then
            For i = 0 To l
                For j = -i To i
                    cell2(ia, ja, ka).zre(i, j + i) = cell2(ia, ja, ka).lre(i, j + i)
                    cell2(ia, ja, ka).zim(i, j + i) = cell2(ia, ja, ka).lim(i, j + i)
                Next
            Next
        ElseIf ncell = 4 Then
            For i = 0 To l
                For j = -i To i
                    cell4(ia, ja, ka).zre(i, j + i) = cell4(ia, ja, ka).lre(i, j + i)
                    cell4(ia, ja, ka).zim(i, j + i) = cell4(ia, ja, ka).lim(i, j + i)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds local expansions for every cell2 leaf, treating cell1 as the coarse level with cell1
    ''' index = cell2 index \ ndiv. It returns 0 on success, or 1 with g_message set if a conversion
    ''' reports failure or an error is raised.
    ''' </summary>
    Private Function set_lexpansion1_2() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k, l, istatus As Integer
        Dim dx, dy, dz As Double
        Dim n As Integer
        Dim dis, distce As Double
        Dim x1s, x1e, y1s, y1e, z1s, z1e As Integer
        Dim x2s, x2e, y2s, y2e, z2s, z2e As Integer
        Dim lmax As Integer
        Dim cnt As Integer
        Dim mxl As Integer
        Dim m, mx1, mx2, my1, my2, mz1, mz2 As Integer
        Dim rcf_leaf_f As Double
        Dim rcf_leaf_n As Double
        Dim rcf_leaf_c As Double
        Dim rcf_leaf_c2 As Double
        ' The leaf grid has ndiv^2 cells per axis, so dx, dy and dz are leaf-cell widths.
        lmax = CInt(ndiv ^ 2)
        dx = (maxx - minx) / lmax
        dy = (maxy - miny) / lmax
        dz = (maxz - minz) / lmax
        rcf_leaf_f = Val(txtParam1.Text)
        rcf_leaf_n = Val(txtParam2.Text)
        rcf_leaf_c = Val(txtParam3.Text)
        rcf_leaf_c2 = Val(txtParam4.Text)

        pgbRun.ForeColor = Color.LightGreen
        pgbRun.Value = 0
        cnt = 0
        ' distce is the diagonal of one leaf cell. Every distance threshold is a multiple of it,
        ' set by the form parameters: with unit cells, distce is about 1.732.
        distce = ((dx ^ 2 + dy ^ 2 + dz ^ 2) ^ 0.5)
        mxl = CInt(Val(txtDim.Text))

        ' The progress bar advances once per completed i slab. With lmax=16, finishing i=3 gives
        ' cnt=4 and a value of 25.
        For i = 0 To lmax - 1 Step 1 'i=d1
            For j = 0 To lmax - 1 Step 1 'j=d2
                For k = 0 To lmax - 1 Step 1 'k=d3
                    ' Parent index in cell1. With ndiv=2, leaf i=3 belongs to parent 1.
                    mx1 = i \ ndiv
                    my1 = j \ ndiv
                    mz1 = k \ ndiv
                    ' The parent's local expansion is cleared for every leaf, not once per parent.
                    ' Its contents depend on which coarse cells are far from this particular
                    ' leaf's center, so it is rebuilt per leaf.
                    For m = 0 To mxl
                        For mx2 = -m To m
                            cell1(mx1, my1, mz1).lre(m, m + mx2) = 0
                            cell1(mx1, my1, mz1).lim(m, m + mx2) = 0
                            cell2(i, j, k).lre(m, m + mx2) = 0
                            cell2(i, j, k).lim(m, m + mx2) = 0
                        Next
                    Next
                    ' Each coarse cell1 is tested against the leaf center rather than the parent
                    ' center.
                    For x1s = 0 To ndiv - 1
                        For y1s = 0 To ndiv - 1
                            For z1s = 0 To ndiv - 1
                                dis = ((cell1(x1s, y1s, z1s).cx(0) - cell2(i, j, k).cx(0)) ^ 2 + (cell1(x1s, y1s, z1s).cx(1) - cell2(i, j, k).cx(1)) ^ 2 + (cell1(x1s, y1s, z1s).cx(2) - cell2(i, j, k).cx(2)) ^ 2) ^ 0.5
                                ' Coarse cells at least rcf_leaf_f diagonals away are converted
                                ' once at the coarse level into the parent's expansion. For
                                ' example, with distce 1.732 and rcf_leaf_f=2, centers 4.33 apart
                                ' qualify because 4.33 ≥ 3.46.
                                If dis >= rcf_leaf_f * distce Then
                                    istatus = set_mtol2(1, x1s, y1s, z1s, mx1, my1, mz1)
                                    If istatus = 1 Then GoTo ErrorHandler
                                Else
                                    ' A coarse cell that is too close is refined into its ndiv^3
                                    ' children. With ndiv=2 and x1s=1, the children are x2s=2..3.
                                    For x2s = x1s * ndiv To x1s * ndiv + ndiv - 1
                                        For y2s = y1s * ndiv To y1s * ndiv + ndiv - 1
                                            For z2s = z1s * ndiv To z1s * ndiv + ndiv - 1
                                                dis = ((cell2(x2s, y2s, z2s).cx(0) - cell2(i, j, k).cx(0)) ^ 2 + (cell2(x2s, y2s, z2s).cx(1) - cell2(i, j, k).cx(1)) ^ 2 + (cell2(x2s, y2s, z2s).cx(2) - cell2(i, j, k).cx(2)) ^ 2) ^ 0.5
                                                ' Children far enough by rcf_leaf_n diagonals
                                                ' convert directly into this leaf. Children closer
                                                ' than that receive no conversion here.
                                                If dis >= rcf_leaf_n * distce Then
                                                    istatus = set_mtol2(2, x2s, y2s, z2s, i, j, k)
                                                    If istatus = 1 Then GoTo ErrorHandler
                                                End If
                                            Next
                                        Next
                                    Next
                                End If
                            Next
                        Next
                    Next
                    ' This must run after all coarse conversions have finished, because it shifts
                    ' the completed parent expansion into the leaf.
                    istatus = set_ltol(1, mx1, my1, mz1, i, j, k)
                    If istatus = 1 Then GoTo ErrorHandler
                    ' The finished leaf expansion is kept in zre/zim.
                    Call savel(i, j, k)
                Next
            Next
            cnt += 1
            pgbRun.Value = CInt(100 * cnt / lmax)
        Next

        pgbRun.Value = 0
        pgbRun.ForeColor = Color.Blue
        set_lexpansion1_2 = 0
        Exit Function
' It is reached both by runtime errors and by the explicit jumps when a conversion returns 1. It
' resets the progress bar before reporting failure.
ErrorHandler:
        pgbRun.Value = 0
        pgbRun.ForeColor = Color.Blue
        g_message = "局所展開に問題があります。(set_lexpansion1_2)"
        set_lexpansion1_2 = 1
    End Function

    ''' <summary>
    ''' Three-level version of set_lexpansion1_2. Leaves are cell3, with parents in cell2 and
    ''' grandparents in cell1. It refines near cells down to the leaf level, then chains the local
    ''' expansions cell1 to cell2 to cell3. It returns 0 on success or 1 with g_message set.
    ''' </summary>
    Private Function set_lexpansion1_3() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k, l, istatus As Integer
        Dim dx, dy, dz As Double
        Dim n As Integer
        Dim dis, distce As Double
        Dim x1s, x1e, y1s, y1e, z1s, z1e As Integer
        Dim x2s, x2e, y2s, y2e, z2s, z2e As Integer
        Dim x3s, y3s, z3s As Integer
        Dim lmax As Integer
        Dim cnt As Integer
        Dim mxl As Integer
        Dim mx2, m, mx1, my1, mz1, mx3, my3, mz3 As Integer
        Dim rcf_leaf_f As Double
        Dim rcf_leaf_n As Double
        Dim rcf_leaf_c As Double
        Dim rcf_leaf_c2 As Double
        ' The leaf grid has ndiv^3 cells per axis, and distce is the leaf-cell diagonal.
        lmax = CInt(ndiv ^ 3)
        dx = (maxx - minx) / lmax
        dy = (maxy - miny) / lmax
        dz = (maxz - minz) / lmax
        rcf_leaf_f = Val(txtParam1.Text)
        rcf_leaf_n = Val(txtParam2.Text)
        rcf_leaf_c = Val(txtParam3.Text)
        rcf_leaf_c2 = Val(txtParam4.Text)

        pgbRun.ForeColor = Color.LightGreen
        pgbRun.Value = 0
        cnt = 0
        distce = ((dx ^ 2 + dy ^ 2 + dz ^ 2) ^ 0.5)
        mxl = CInt(Val(txtDim.Text))
        For i = 0 To lmax - 1 Step 1 'i=d1
            For j = 0 To lmax - 1 Step 1 'j=d2
                For k = 0 To lmax - 1 Step 1 'k=d3
                    ' Ancestor indices: with ndiv=2 and i=6, the cell1 index is 6\4=1 and the
                    ' cell2 index is 6\2=3.
                    mx1 = i \ (ndiv ^ 2)
                    my1 = j \ (ndiv ^ 2)
                    mz1 = k \ (ndiv ^ 2)
                    mx3 = i \ ndiv
                    my3 = j \ ndiv
                    mz3 = k \ ndiv
                    ' Both ancestors' expansions are cleared for every leaf, since the set of far
                    ' cells is judged from each leaf's own center.
                    For m = 0 To mxl
                        For mx2 = -m To m
                            cell1(mx1, my1, mz1).lre(m, m + mx2) = 0
                            cell1(mx1, my1, mz1).lim(m, m + mx2) = 0
                            cell2(mx3, my3, mz3).lre(m, m + mx2) = 0
                            cell2(mx3, my3, mz3).lim(m, m + mx2) = 0
                            cell3(i, j, k).lre(m, m + mx2) = 0
                            cell3(i, j, k).lim(m, m + mx2) = 0
                        Next
                    Next
                    For x1s = 0 To ndiv - 1
                        For y1s = 0 To ndiv - 1
                            For z1s = 0 To ndiv - 1
                                dis = ((cell1(x1s, y1s, z1s).cx(0) - cell3(i, j, k).cx(0)) ^ 2 + (cell1(x1s, y1s, z1s).cx(1) - cell3(i, j, k).cx(1)) ^ 2 + (cell1(x1s, y1s, z1s).cx(2) - cell3(i, j, k).cx(2)) ^ 2) ^ 0.5
                                If dis >= rcf_leaf_f * distce Then
                                    istatus = set_mtol3(1, x1s, y1s, z1s, mx1, my1, mz1)
                                    If istatus = 1 Then GoTo ErrorHandler
                                Else
                                    ' A near cell1 is refined into its ndiv^3 children in cell2,
                                    ' each tested against rcf_leaf_n. Far children feed the cell2
                                    ' parent.
                                    For x2s = x1s * ndiv To x1s * ndiv + ndiv - 1
                                        For y2s = y1s * ndiv To y1s * ndiv + ndiv - 1
                                            For z2s = z1s * ndiv To z1s * ndiv + ndiv - 1
                                                dis = ((cell2(x2s, y2s, z2s).cx(0) - cell3(i, j, k).cx(0)) ^ 2 + (cell2(x2s, y2s, z2s).cx(1) - cell3(i, j, k).cx(1)) ^ 2 + (cell2(x2s, y2s, z2s).cx(2) - cell3(i, j, k).cx(2)) ^ 2) ^ 0.5
                                                If dis >= rcf_leaf_n * distce Then
                                                    istatus = set_mtol3(2, x2s, y2s, z2s, mx3, my3, mz3)
                                                    If istatus = 1 Then GoTo ErrorHandler
                                                Else
                                                    ' A near cell2 is refined once more into cell3
                                                    ' cells. Those at least rcf_leaf_c diagonals away
                                                    ' convert straight into this leaf, and closer ones
                                                    ' receive no conversion here.
                                                    For x3s = x2s * ndiv To x2s * ndiv + ndiv - 1
                                                        For y3s = y2s * ndiv To y2s * ndiv + ndiv - 1
                                                            For z3s = z2s * ndiv To z2s * ndiv + ndiv - 1
                                                                dis = ((cell3(x3s, y3s, z3s).cx(0) - cell3(i, j, k).cx(0)) ^ 2 + (cell3(x3s, y3s, z3s).cx(1) - cell3(i, j, k).cx(1)) ^ 2 + (cell3(x3s, y3s, z3s).cx(2) - cell3(i, j, k).cx(2)) ^ 2) ^ 0.5
                                                                If dis >= rcf_leaf_c * distce Then
                                                                    istatus = set_mtol3(3, x3s, y3s, z3s, i, j, k)
                                                                    If istatus = 1 Then GoTo ErrorHandler
                                                                End If
                                                            Next
                                                        Next
                                                    Next
                                                End If
                                            Next
                                        Next
                                    Next
                                End If
                            Next
                        Next
                    Next
                    ' The order matters. The cell1 expansion is first shifted into the cell2
                    ' parent, which already holds its own conversions. The combined result is then
                    ' shifted into the leaf.
                    istatus = set_ltol(1, mx1, my1, mz1, mx3, my3, mz3)
                    If istatus = 1 Then GoTo ErrorHandler
                    istatus = set_ltol(2, mx3, my3, mz3, i, j, k)
                    If istatus = 1 Then GoTo ErrorHandler
                    Call savel(i, j, k)
                Next
            Next
            cnt += 1
            pgbRun.Value = CInt(100 * cnt / lmax)
        Next
        pgbRun.Value = 0
        pgbRun.ForeColor = Color.Blue
        set_lexpansion1_3 = 0
        Exit Function
' Resets the progress bar, sets g_message and returns 1. This covers runtime errors as well as a
' status of 1 from any conversion or shift.
ErrorHandler:
        pgbRun.Value = 0
        pgbRun.ForeColor = Color.Blue
        g_message = "局所展開に問題があります。(set_lexpansion1_3)"
        set_lexpansion1_3 = 1
    End Function

End Class
