' Builds the multipole expansions for the coarser levels of a uniform cubic grid over the box
' minx..maxx, miny..maxy, minz..maxz. Each cell stores the coefficient of degree n and order m at
' (n, m + n) in its mre/mim arrays, and the highest degree is read from txtDim. set_cell3 and
' set_cell2 shift child expansions that are already built up one level, so cell4 must be filled
' before set_cell3, and cell3 before set_cell2. The b variants and set_cellbase2 instead add point
' charges directly into an expansion about the cell center. Each routine returns 0 when it
' finishes, or sets g_message and returns 1 if any run-time error occurs.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the level-2 grid and forms each cell's expansion by shifting the expansions of its
    ''' ndiv^3 level-3 children to the cell's center and summing them. cell3 must already hold
    ''' centers, np and mre/mim with at least N2 degrees, because those are the only values read
    ''' here.
    ''' </summary>
    Private Function set_cell2() As Integer
        On Error GoTo Err_Renamed
        Dim i, j, k, m, n, nx, ny, nz, s, t, u, i1, i2, k1, N2, maxn As Integer
        Dim dx, dy, dz As Double
        Dim x, y, z, r, al, ap, aq As Double
        Dim c As Mutil.complex, d As Mutil.complex, e As Mutil.complex
        Dim g, h, p As Double

        ' Gives the number of level-2 cells per axis. With ndiv = 2 there are 4 per axis, 64 in
        ' all, and each one owns a 2×2×2 block of cell3, which has ndiv^3 = 8 cells per axis.
        maxn = ndiv ^ 2


        ReDim cell2(maxn - 1, maxn - 1, maxn - 1)
        ' Sets the cell width on each axis, and the centers below sit at the middle of each slab.
        ' For example, minx = 0, maxx = 8 and maxn = 4 give dx = 2 and x centers of 1, 3, 5 and 7.
        dx = (maxx - minx) / maxn
        dy = (maxy - miny) / maxn
        dz = (maxz - minz) / maxn

        ReDim cell2(maxn - 1, maxn - 1, maxn - 1)

        For i = 0 To maxn - 1
            For j = 0 To maxn - 1
                For k = 0 To maxn - 1
                    ReDim cell2(i, j, k).cx(2)
                    cell2(i, j, k).cx(0) = minx + i * dx + dx / 2
                    cell2(i, j, k).cx(1) = miny + j * dy + dy / 2
                    cell2(i, j, k).cx(2) = minz + k * dz + dz / 2

                Next k
            Next j
        Next i

        ' Reads the expansion order from the text box. Val returns 0 for non-numeric text, which
        ' leaves only the degree-0 term.
        N2 = Val(txtDim.Text)
        For i = 0 To maxn - 1
            For j = 0 To maxn - 1
                For k = 0 To maxn - 1
                    ' Sizes each array (N2, 2*N2), so degree n and order m go to column m + n, in
                    ' the range 0..2n. Because ReDim without Preserve gives zeroed arrays, the
                    ' sums below start from zero.
                    ReDim cell2(i, j, k).mre(N2, 2 * N2)
                    ReDim cell2(i, j, k).mim(N2, 2 * N2)
                    ReDim cell2(i, j, k).lre(N2, 2 * N2)
                    ReDim cell2(i, j, k).lim(N2, 2 * N2)
                    ' In turbo mode, each cell also gets one slot per cell of the level (maxn^3
                    ' slots) in olre, olim and ochk. Nothing in this routine fills those slots.
                    If turbo = 1 Then
                        ReDim cell2(i, j, k).olre(maxn ^ 3 - 1, N2, 2 * N2)
                        ReDim cell2(i, j, k).olim(maxn ^ 3 - 1, N2, 2 * N2)
                        ReDim cell2(i, j, k).ochk(maxn ^ 3 - 1)
                    End If
                    ' np ends up as the total of the children's np values.
                    cell2(i, j, k).np = 0
                    For s = 0 To ndiv - 1
                        For t = 0 To ndiv - 1
                            For u = 0 To ndiv - 1
                                ' Computes the child index on each axis as ndiv times the parent
                                ' index plus an offset of 0..ndiv-1. With ndiv = 2, parent 1
                                ' covers children 2 and 3.
                                i1 = ndiv * i + s
                                i2 = ndiv * j + t
                                k1 = ndiv * k + u
                                If cell3(i1, i2, k1).np > 0 Then
                                    cell2(i, j, k).np = cell2(i, j, k).np + cell3(i1, i2, k1).np
                                End If
                                ' Takes the offset from the parent center to the child center.
                                ' recttospher turns it into r and the two angles ap and aq that
                                ' the harmonic routines use.
                                x = cell3(i1, i2, k1).cx(0) - cell2(i, j, k).cx(0)
                                y = cell3(i1, i2, k1).cx(1) - cell2(i, j, k).cx(1)
                                z = cell3(i1, i2, k1).cx(2) - cell2(i, j, k).cx(2)
                                recttospher(x, y, z, r, ap, aq)
                                ' Target coefficient (nx, ny) sums every child coefficient of
                                ' degree nx-nz and order ny-m. Each one is multiplied by the
                                ' harmonic of the offset at (nz, -m) and weighted by r^nz and the
                                ' jval/aval factor, which is the usual multipole-to-multipole
                                ' shift.
                                For nx = 0 To N2
                                    For ny = -nx To nx
                                        g = 0
                                        h = 0
                                        For nz = 0 To nx
                                            For m = -nz To nz
                                                ' A child term whose order is larger than its degree
                                                ' does not exist, so it is set to zero. For example,
                                                ' nx = 2, nz = 2, ny = 1, m = -1 asks for degree 0,
                                                ' order 2, which would otherwise read the unused
                                                ' column 2 of row 0.
                                                If Abs(nx - nz) < Abs(ny - m) Then
                                                    c.x = 0 : c.y = 0
                                                Else
                                                    ' The column ny - m + (nx - nz) is the child
                                                    ' coefficient's order plus its degree, the same
                                                    ' layout used for the target.
                                                    c.x = cell3(i1, i2, k1).mre(nx - nz, ny - m + (nx - nz))
                                                    c.y = cell3(i1, i2, k1).mim(nx - nz, ny - m + (nx - nz))
                                                End If
                                                ' turbo only chooses which harmonic routine to call,
                                                ' and both receive the same arguments.
                                                If turbo = 1 Then
                                                    e = sphharm3(ap, aq, nz, -m)
                                                Else
                                                    e = sphharm2(ap, aq, nz, -m)
                                                End If
                                                d = cmul(c, e)
                                                ' The weight p is real and scales both parts of the
                                                ' product d. When ndiv is odd, the middle child's
                                                ' center equals the parent center, so r = 0. Then
                                                ' r^nz is 1 for nz = 0 and 0 otherwise, and only the
                                                ' nz = 0 terms remain.
                                                p = jval(ny - m, m) * aval(m, nz) * aval(ny - m, nx - nz) * r ^ nz / aval(ny, nx)
                                                g = g + d.x * p
                                                h = h + d.y * p
                                            Next m
                                        Next nz
                                        ' Contributions are added, so the expansion does not
                                        ' depend on the order in which s, t and u visit the
                                        ' children.
                                        cell2(i, j, k).mre(nx, ny + nx) = cell2(i, j, k).mre(nx, ny + nx) + g
                                        cell2(i, j, k).mim(nx, ny + nx) = cell2(i, j, k).mim(nx, ny + nx) + h
                                    Next ny
                                Next nx
                            Next u
                        Next t
                    Next s
                Next k
            Next j
        Next i
        Exit Function
' Runs on any run-time error in the routine. The message says there is a problem setting cell 2,
' and the caller receives 1.
Err_Renamed:
        g_message = "セル２の設定に問題があります。(set_cell2)"
        set_cell2 = 1
    End Function
    ''' <summary>
    ''' Rebuilds the level-2 grid like set_cell2, but forms each expansion directly from the point
    ''' charges stored in the finer level selected by ncell (cell3 or cell4). It does not use those
    ''' cells' expansions.
    ''' </summary>
    Private Function set_cell2b() As Integer
        On Error GoTo Err_Renamed
        Dim i, j, k, s, t, u, m, n, k1, nx, ny, p As Integer
        Dim dx, dy, dz As Double
        Dim x, y, z, r, al, ap, aq As Double
        Dim N2, maxn As Integer
        Dim mm0 As Integer
        Dim bb As Mutil.complex

        maxn = ndiv ^ 2
        ' mm0 is the number of finer cells per axis inside one level-2 cell. ncell = 3 gives ndiv,
        ' matching cell3's ndiv^3 per axis. ncell = 4 gives ndiv^2, so cell4 is indexed up to
        ' ndiv^4 - 1. For any other ncell, mm0 stays 0, the child loops never run, and every
        ' expansion stays zero.
        If ncell = 3 Then
            mm0 = ndiv
        ElseIf ncell = 4 Then
            mm0 = ndiv ^ 2
        End If

        ReDim cell2(maxn - 1, maxn - 1, maxn - 1)

        dx = (maxx - minx) / maxn
        dy = (maxy - miny) / maxn
        dz = (maxz - minz) / maxn

        ReDim cell2(maxn - 1, maxn - 1, maxn - 1)

        For i = 0 To maxn - 1
            For j = 0 To maxn - 1
                For k = 0 To maxn - 1
                    ReDim cell2(i, j, k).cx(2)
                    cell2(i, j, k).cx(0) = minx + i * dx + dx / 2
                    cell2(i, j, k).cx(1) = miny + j * dy + dy / 2
                    cell2(i, j, k).cx(2) = minz + k * dz + dz / 2

                Next k
            Next j
        Next i

        N2 = Val(txtDim.Text)
        For i = 0 To maxn - 1
            For j = 0 To maxn - 1
                For k = 0 To maxn - 1
                    ReDim cell2(i, j, k).mre(N2, 2 * N2)
                    ReDim cell2(i, j, k).mim(N2, 2 * N2)
                    ReDim cell2(i, j, k).lre(N2, 2 * N2)
                    ReDim cell2(i, j, k).lim(N2, 2 * N2)
                    If turbo = 1 Then
                        ReDim cell2(i, j, k).olre(maxn ^ 3 - 1, N2, 2 * N2)
                        ReDim cell2(i, j, k).olim(maxn ^ 3 - 1, N2, 2 * N2)
                        ReDim cell2(i, j, k).ochk(maxn ^ 3 - 1)
                    End If
                    cell2(i, j, k).np = 0
                    For s = 0 To mm0 - 1
                        For t = 0 To mm0 - 1
                            For u = 0 To mm0 - 1
                                ' With ndiv = 2 and ncell = 4, mm0 = 4, so level-2 cell 1 covers
                                ' cell4 indices 4 to 7 on that axis.
                                m = mm0 * i + s
                                n = mm0 * j + t
                                k1 = mm0 * k + u
                                If ncell = 3 Then
                                    ' Adds each stored charge of the finer cell (cs entries
                                    ' 0..np-1) into the expansion about the level-2 center. A cell
                                    ' with np = 0 adds nothing.
                                    For p = 0 To cell3(m, n, k1).np - 1
                                        x = cell3(m, n, k1).cs(p).x - cell2(i, j, k).cx(0)
                                        y = cell3(m, n, k1).cs(p).y - cell2(i, j, k).cx(1)
                                        z = cell3(m, n, k1).cs(p).z - cell2(i, j, k).cx(2)
                                        al = cell3(m, n, k1).cs(p).c
                                        recttospher(x, y, z, r, ap, aq)
                                        For nx = 0 To N2
                                            For ny = -nx To nx
                                                If turbo = 1 Then
                                                    bb = sphharm3(ap, aq, nx, ny)
                                                Else
                                                    bb = sphharm2(ap, aq, nx, ny)
                                                End If
                                                ' Adds the charge times r^nx times the harmonic with
                                                ' its imaginary part negated, which is the complex
                                                ' conjugate of bb. Every direct builder in this
                                                ' class uses the same convention, so their results
                                                ' can be combined with the shifted ones.
                                                cell2(i, j, k).mre(nx, ny + nx) = cell2(i, j, k).mre(nx, ny + nx) + al * r ^ nx * bb.x
                                                cell2(i, j, k).mim(nx, ny + nx) = cell2(i, j, k).mim(nx, ny + nx) - al * r ^ nx * bb.y
                                            Next ny
                                        Next nx
                                    Next p
                                ElseIf ncell = 4 Then
                                    ' Uses the same accumulation as the ncell = 3 branch, but
                                    ' reads charges from cell4.
                                    For p = 0 To cell4(m, n, k1).np - 1
                                        x = cell4(m, n, k1).cs(p).x - cell2(i, j, k).cx(0)
                                        y = cell4(m, n, k1).cs(p).y - cell2(i, j, k).cx(1)
                                        z = cell4(m, n, k1).cs(p).z - cell2(i, j, k).cx(2)
                                        al = cell4(m, n, k1).cs(p).c
                                        recttospher(x, y, z, r, ap, aq)
                                        For nx = 0 To N2
                                            For ny = -nx To nx
                                                If turbo = 1 Then
                                                    bb = sphharm3(ap, aq, nx, ny)
                                                Else
                                                    bb = sphharm2(ap, aq, nx, ny)
                                                End If
                                                cell2(i, j, k).mre(nx, ny + nx) = cell2(i, j, k).mre(nx, ny + nx) + al * r ^ nx * bb.x
                                                cell2(i, j, k).mim(nx, ny + nx) = cell2(i, j, k).mim(nx, ny + nx) - al * r ^ nx * bb.y
                                            Next ny
                                        Next nx
                                    Next p
                                End If
                            Next u
                        Next t
                    Next s
                Next k
            Next j
        Next i
        Exit Function
Err_Renamed:
        g_message = "セル２の設定に問題があります。(set_cell2b)"
        set_cell2b = 1
    End Function

    ''' <summary>
    ''' Level-3 counterpart of set_cell2. It builds the grid with ndiv^3 cells per axis and shifts
    ''' the expansions of each cell's ndiv^3 level-4 children to its center, so cell4 must already
    ''' hold centers, np and mre/mim.
    ''' </summary>
    Private Function set_cell3() As Integer
        On Error GoTo Err_Renamed
        Dim i, j, k, m, n, nx, ny, nz, s, t, u, i1, j1, k1 As Integer
        Dim dx, dy, dz As Double
        Dim x, y, z, r, al, ap, aq As Double
        Dim c As Mutil.complex, d As Mutil.complex, e As Mutil.complex
        Dim g, h, p As Double, maxn, N2 As Integer

        ' With ndiv = 2 this gives 8 cells per axis, 512 in all, and in turbo mode every cell then
        ' gets 512 slots in olre and olim.
        maxn = ndiv ^ 3
        ReDim cell3(maxn - 1, maxn - 1, maxn - 1)

        dx = (maxx - minx) / maxn
        dy = (maxy - miny) / maxn
        dz = (maxz - minz) / maxn

        ReDim cell3(maxn - 1, maxn - 1, maxn - 1)
        For i = 0 To maxn - 1
            For j = 0 To maxn - 1
                For k = 0 To maxn - 1
                    ReDim cell3(i, j, k).cx(2)
                    cell3(i, j, k).cx(0) = minx + i * dx + dx / 2
                    cell3(i, j, k).cx(1) = miny + j * dy + dy / 2
                    cell3(i, j, k).cx(2) = minz + k * dz + dz / 2
                Next k
            Next j
        Next i

        ' Reads the expansion order from the text box, as in the level-2 routines. It must match
        ' the order used to build cell4, because child coefficients up to degree N2 are read.
        N2 = Val(txtDim.Text)
        For i = 0 To maxn - 1
            For j = 0 To maxn - 1
                For k = 0 To maxn - 1
                    ReDim cell3(i, j, k).mre(N2, 2 * N2)
                    ReDim cell3(i, j, k).mim(N2, 2 * N2)
                    ReDim cell3(i, j, k).lre(N2, 2 * N2)
                    ReDim cell3(i, j, k).lim(N2, 2 * N2)
                    If turbo = 1 Then
                        ReDim cell3(i, j, k).olre(maxn ^ 3 - 1, N2, 2 * N2)
                        ReDim cell3(i, j, k).olim(maxn ^ 3 - 1, N2, 2 * N2)
                        ReDim cell3(i, j, k).ochk(maxn ^ 3 - 1)
                    End If

                    cell3(i, j, k).np = 0
                    For s = 0 To ndiv - 1
                        For t = 0 To ndiv - 1
                            For u = 0 To ndiv - 1
                                ' Indexes cell4 up to ndiv*maxn - 1 = ndiv^4 - 1 on each axis.
                                i1 = ndiv * i + s
                                j1 = ndiv * j + t
                                k1 = ndiv * k + u
                                If cell4(i1, j1, k1).np > 0 Then
                                    cell3(i, j, k).np = cell3(i, j, k).np + cell4(i1, j1, k1).np
                                End If
                                x = cell4(i1, j1, k1).cx(0) - cell3(i, j, k).cx(0)
                                y = cell4(i1, j1, k1).cx(1) - cell3(i, j, k).cx(1)
                                z = cell4(i1, j1, k1).cx(2) - cell3(i, j, k).cx(2)
                                recttospher(x, y, z, r, ap, aq)
                                For nx = 0 To N2
                                    For ny = -nx To nx
                                        g = 0 : h = 0
                                        For nz = 0 To nx
                                            For m = -nz To nz
                                                ' Applies the same rule as set_cell2: a child
                                                ' coefficient whose order exceeds its degree counts
                                                ' as zero.
                                                If Abs(nx - nz) < Abs(ny - m) Then
                                                    c.x = 0 : c.y = 0
                                                Else
                                                    c.x = cell4(i1, j1, k1).mre(nx - nz, ny - m + (nx - nz))
                                                    c.y = cell4(i1, j1, k1).mim(nx - nz, ny - m + (nx - nz))
                                                End If
                                                If turbo = 1 Then
                                                    e = sphharm3(ap, aq, nz, -m)
                                                Else
                                                    e = sphharm2(ap, aq, nz, -m)
                                                End If

                                                d = cmul(c, e)
                                                ' Uses the same weight as set_cell2, with r measured
                                                ' from the level-3 center to the level-4 child
                                                ' center.
                                                p = jval(ny - m, m) * aval(m, nz) * aval(ny - m, nx - nz) * r ^ nz / aval(ny, nx)
                                                g = g + d.x * p
                                                h = h + d.y * p
                                            Next m
                                        Next nz
                                        ' Sums over all ndiv^3 children of the cell.
                                        cell3(i, j, k).mre(nx, ny + nx) = cell3(i, j, k).mre(nx, ny + nx) + g
                                        cell3(i, j, k).mim(nx, ny + nx) = cell3(i, j, k).mim(nx, ny + nx) + h
                                    Next ny
                                Next nx
                            Next u
                        Next t
                    Next s
                Next k
            Next j
        Next i
        Exit Function
' Runs on any run-time error. The message names cell 3, and the caller receives 1.
Err_Renamed:
        g_message = "セル３の設定に問題があります。(set_cell3)"
        set_cell3 = 1
    End Function
    ''' <summary>
    ''' Builds level-3 expansions directly from the point charges of each cell's ndiv^3 level-4
    ''' children, centered on the level-3 cell.
    ''' </summary>
    Private Function set_cell3b() As Integer
        On Error GoTo Err_Renamed
        Dim i, j, k, m, n, s, t, u, p, q, nx, ny As Integer
        Dim dx, dy, dz As Double
        Dim x, y, z, r, al, ap, aq As Double
        Dim N2, maxn As Integer
        Dim b As Mutil.complex


        maxn = ndiv ^ 3

        ReDim cell3(maxn - 1, maxn - 1, maxn - 1)

        dx = (maxx - minx) / maxn
        dy = (maxy - miny) / maxn
        dz = (maxz - minz) / maxn

        ReDim cell3(maxn - 1, maxn - 1, maxn - 1)
        For i = 0 To maxn - 1
            For j = 0 To maxn - 1
                For k = 0 To maxn - 1
                    ReDim cell3(i, j, k).cx(2)
                    cell3(i, j, k).cx(0) = minx + i * dx + dx / 2
                    cell3(i, j, k).cx(1) = miny + j * dy + dy / 2
                    cell3(i, j, k).cx(2) = minz + k * dz + dz / 2
                Next k
            Next j
        Next i
        ' Uses N2 both to size the arrays and as the highest degree summed. Because ReDim zeroes
        ' the arrays, each call starts from empty expansions.
        N2 = Val(txtDim.Text)
        For i = 0 To maxn - 1
            For j = 0 To maxn - 1
                For k = 0 To maxn - 1
                    ReDim cell3(i, j, k).mre(N2, 2 * N2)
                    ReDim cell3(i, j, k).mim(N2, 2 * N2)
                    ReDim cell3(i, j, k).lre(N2, 2 * N2)
                    ReDim cell3(i, j, k).lim(N2, 2 * N2)
                    cell3(i, j, k).np = 0
                    For s = 0 To ndiv - 1
                        For t = 0 To ndiv - 1
                            For u = 0 To ndiv - 1
                                m = ndiv * i + s
                                n = ndiv * j + t
                                q = ndiv * k + u
                                ' A level-4 cell with np = 0 runs no iterations, so empty cells
                                ' add nothing.
                                For p = 0 To cell4(m, n, q).np - 1
                                    x = cell4(m, n, q).cs(p).x - cell3(i, j, k).cx(0)
                                    y = cell4(m, n, q).cs(p).y - cell3(i, j, k).cx(1)
                                    z = cell4(m, n, q).cs(p).z - cell3(i, j, k).cx(2)
                                    al = cell4(m, n, q).cs(p).c
                                    ' r is the distance from the level-3 center to the charge, and
                                    ' it scales the degree-nx term as r^nx.
                                    recttospher(x, y, z, r, ap, aq)
                                    For nx = 0 To N2
                                        For ny = -nx To nx
                                            If turbo = 1 Then
                                                b = sphharm3(ap, aq, nx, ny)
                                            Else
                                                b = sphharm2(ap, aq, nx, ny)
                                            End If

                                            ' Adds the conjugated harmonic weighted by the charge,
                                            ' using the same sign convention as set_cell2b.
                                            cell3(i, j, k).mre(nx, ny + nx) = cell3(i, j, k).mre(nx, ny + nx) + al * r ^ nx * b.x
                                            cell3(i, j, k).mim(nx, ny + nx) = cell3(i, j, k).mim(nx, ny + nx) - al * r ^ nx * b.y
                                        Next ny
                                    Next nx
                                Next p
                            Next u
                        Next t
                    Next s
                Next k
            Next j
        Next i
        Exit Function
Err_Renamed:
        g_message = "セル３の設定に問題があります。(set_cell3b)"
        set_cell3b = 1
    End Function
    ''' <summary>
    ''' Sorts the qno point charges in q into the level-2 grid (ndiv^2 cells per axis) and copies
    ''' each one into its cell's cs list. Charges outside the box go into cell0. It then builds each
    ''' level-2 cell's expansion from that cell's own charges, and unlike the other builders it also
    ''' allocates zre and zim.
    ''' </summary>
    Private Function set_cellbase2() As Integer
        On Error GoTo Err_Renamed
        Dim i, j, k, l1, m1, n1, nx, ny, nz, s, t, u, n2, cml As Integer
        Dim dx, dy, dz As Double
        Dim x, y, z, r, al, ap, aq As Double
        Dim c As Mutil.complex, d As Mutil.complex, e As Mutil.complex
        Dim g, h, p As Double

        cml = ndiv ^ 2
        ' cellno(s) keeps each charge's flat cell index between the counting pass and the copying
        ' pass.
        ReDim cellno(qno - 1)

        ReDim cell2(cml - 1, cml - 1, cml - 1)
        dx = (maxx - minx) / cml
        dy = (maxy - miny) / cml
        dz = (maxz - minz) / cml

        For i = 0 To cml - 1
            For j = 0 To cml - 1
                For k = 0 To cml - 1
                    cell2(i, j, k).np = 0
                    ReDim cell2(i, j, k).cx(2)
                    cell2(i, j, k).cx(0) = minx + i * dx + dx / 2
                    cell2(i, j, k).cx(1) = miny + j * dy + dy / 2
                    cell2(i, j, k).cx(2) = minz + k * dz + dz / 2
                Next k
            Next j
        Next i

        ' Scans for the x slab. A charge with x from minx up to but not including maxx is placed
        ' in the i where minx + i*dx ≤ x < minx + (i+1)*dx. For example, minx = 0, dx = 2 and x =
        ' 5 give i = 2. An x below minx, or at or above maxx, gives the sentinel cml on the first
        ' pass. The y and z scans follow the same rule.
        For s = 0 To qno - 1
            For i = 0 To cml - 1
                If q(s).x >= minx + i * dx And q(s).x < minx + (i + 1) * dx Then
                    l1 = i
                    Exit For
                ElseIf q(s).x < minx Or q(s).x >= maxx Then
                    l1 = cml
                    Exit For
                End If
            Next i
            For i = 0 To cml - 1
                If q(s).y >= miny + i * dy And q(s).y < miny + (i + 1) * dy Then
                    m1 = i
                    Exit For
                ElseIf q(s).y < miny Or q(s).y >= maxy Then
                    m1 = cml
                    Exit For
                End If
            Next i
            For i = 0 To cml - 1
                If q(s).z >= minz + i * dz And q(s).z < minz + (i + 1) * dz Then
                    n1 = i
                    Exit For
                ElseIf q(s).z < minz Or q(s).z >= maxz Then
                    n1 = cml
                    Exit For
                End If
            Next i
            ' A charge inside the box on all three axes gets the flat index l1*cml^2 + m1*cml +
            ' n1. With cml = 4, cell (1,2,3) gives 16 + 8 + 3 = 27. If any axis is out of range,
            ' the charge goes to cell0 with index cml^3 = 64.
            If l1 <> cml And m1 <> cml And n1 <> cml Then
                cellno(s) = l1 * cml ^ 2 + m1 * cml + n1
                cell2(l1, m1, n1).np = cell2(l1, m1, n1).np + 1
            Else
                cellno(s) = cml ^ 3
                cell0.np = cell0.np + 1
            End If
        Next s
        ' Sizes each non-empty cell's cs to its count, then resets np to zero so it can act as the
        ' write position during the copy pass. Empty cells get no cs array, and their loops below
        ' run zero times.
        For i = 0 To cml - 1
            For j = 0 To cml - 1
                For k = 0 To cml - 1
                    If cell2(i, j, k).np > 0 Then
                        ReDim cell2(i, j, k).cs(cell2(i, j, k).np - 1)
                        cell2(i, j, k).np = 0
                    End If
                Next k
            Next j
        Next i
        ' Applies the same two-step sizing to the out-of-box cell.
        If cell0.np > 0 Then
            ReDim cell0.cs(cell0.np - 1)
            cell0.np = 0
        End If
        ' Decodes the flat index. For 27, l1 = 27 \ 16 = 1 with remainder 11, m1 = 11 \ 4 = 2 and
        ' n1 = 3. The sentinel 64 gives l1 = 4 = cml, which selects cell0. Within a cell, charges
        ' keep the order they have in q.
        For s = 0 To qno - 1
            l1 = cellno(s) \ cml ^ 2
            n2 = cellno(s) - l1 * cml ^ 2
            m1 = n2 \ cml
            n1 = n2 Mod cml
            If l1 < cml Then
                ' np is the write position, and by the end of this pass it equals the count from
                ' the first pass again.
                cell2(l1, m1, n1).cs(cell2(l1, m1, n1).np).c = q(s).c
                cell2(l1, m1, n1).cs(cell2(l1, m1, n1).np).x = q(s).x
                cell2(l1, m1, n1).cs(cell2(l1, m1, n1).np).y = q(s).y
                cell2(l1, m1, n1).cs(cell2(l1, m1, n1).np).z = q(s).z
                cell2(l1, m1, n1).np = cell2(l1, m1, n1).np + 1
            Else
                cell0.cs(cell0.np).c = q(s).c
                cell0.cs(cell0.np).x = q(s).x
                cell0.cs(cell0.np).y = q(s).y
                cell0.cs(cell0.np).z = q(s).z
                cell0.np = cell0.np + 1
            End If
        Next s

        ' n2 held the remainder above; from here on it is the expansion order read from the text
        ' box.
        n2 = Val(txtDim.Text)
        For i = 0 To cml - 1
            For j = 0 To cml - 1
                For k = 0 To cml - 1
                    ReDim cell2(i, j, k).mre(n2, 2 * n2)
                    ReDim cell2(i, j, k).mim(n2, 2 * n2)
                    ReDim cell2(i, j, k).lre(n2, 2 * n2)
                    ReDim cell2(i, j, k).lim(n2, 2 * n2)
                    ReDim cell2(i, j, k).zre(n2, 2 * n2)
                    ReDim cell2(i, j, k).zim(n2, 2 * n2)
                    ' In turbo mode, each cell gets one slot per level-2 cell (cml^3 slots), the
                    ' same as in the other builders.
                    If turbo = 1 Then
                        ReDim cell2(i, j, k).olre(cml ^ 3 - 1, n2, 2 * n2)
                        ReDim cell2(i, j, k).olim(cml ^ 3 - 1, n2, 2 * n2)
                        ReDim cell2(i, j, k).ochk(cml ^ 3 - 1)
                    End If
                    ' Only the cell's own charges contribute, so charges in cell0 are not part of
                    ' any expansion built here.
                    For s = 0 To cell2(i, j, k).np - 1
                        ' The offset is measured from the cell center, so r is at most half the
                        ' cell's diagonal.
                        x = cell2(i, j, k).cs(s).x - cell2(i, j, k).cx(0)
                        y = cell2(i, j, k).cs(s).y - cell2(i, j, k).cx(1)
                        z = cell2(i, j, k).cs(s).z - cell2(i, j, k).cx(2)
                        al = cell2(i, j, k).cs(s).c
                        recttospher(x, y, z, r, ap, aq)
                        For nx = 0 To n2
                            For ny = -nx To nx
                                If turbo = 1 Then
                                    d = sphharm3(ap, aq, nx, ny)
                                Else
                                    d = sphharm2(ap, aq, nx, ny)
                                End If
                                ' Adds the conjugated harmonic weighted by the charge, the same
                                ' convention as set_cell2b and set_cell3b.
                                cell2(i, j, k).mre(nx, ny + nx) = cell2(i, j, k).mre(nx, ny + nx) + al * r ^ nx * d.x
                                cell2(i, j, k).mim(nx, ny + nx) = cell2(i, j, k).mim(nx, ny + nx) - al * r ^ nx * d.y
                            Next ny
                        Next nx
                    Next s
                Next k
            Next j
        Next i
        Exit Function
' Runs on any run-time error, including during binning. The message names cell 2 and this routine,
' and the caller receives 1.
Err_Renamed:
        g_message = "セル２の設定に問題があります。(set_cellbase2)"
        set_cellbase2 = 1
    End Function
End Class
