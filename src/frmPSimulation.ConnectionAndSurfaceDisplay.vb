' Turns the form's connection, function-surface and text definitions into rows of the shared
' g_3Dgraphdata table for the current simulation time tim. Each of the three functions walks its
' own definition array and keeps an entry only when tim lies in its start/stop window and its
' dispmode expression is non-negative. Expression strings are evaluated by substituting TIME (and,
' for surfaces, the grid variables) with set_param and then calling valexp. Rows are written at
' index ndisp + 1, after which ndisp is incremented, so the three functions append to whatever
' rows ndisp already counts. Column 1 of a row is a kind code (2 for a segment, 4 for a
' four-corner patch, -99 for text).
Option Compare Text

Imports System.Math

Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form

    '3次元解析
    '3次元解析終了

    Private Function disp_conn() As Integer
        ' Emits line segments for each visible connection from its two evaluated end points sx1
        ' and sx2. Modes 1 and 2 give one segment and modes 3 and 4 add two arrowhead wings at the
        ' sx2 end. Modes 5 and 6 replace the straight line with two straight leads and a coil
        ' wound around the line between them. Any other mode value writes nothing for that entry.
        Dim ns, a, i, j, na, c As Integer
        Dim r, th, phi, th2, phi2, r2, th3, phi3, tha, qx1(2), qx2(2) As Double
        Dim data, l, m, n, ll, mm, nn As Double
        Dim col1 As Integer
        Dim dx, dy, dz, ox, oy, oz, x1, x2, y1, y2, z1, z2 As Double
        Dim x0, y0, z0, x3, y3, z3 As Double
        Dim x20, y20, z20, x30, y30, z30 As Double
        Dim xx1, xx2, yy1, yy2, zz1, zz2 As Double
        Dim dt, sa, ca, sphi, cphi As Double
        Dim px(5), v1(2), v2(2), tt, tl, t3, t4 As Double
        Dim tvar(0) As String
        Dim tdata(0) As Double
        Dim inklen As Integer
        Dim ttt As String
        Dim vname(2), vvalue(2) As String
        Dim v0(2), v1p(2), v2p(2) As Double

        ' Any runtime error jumps to errexit, which returns 1. Rows already written stay in
        ' g_3Dgraphdata and remain counted in ndisp.
        On Error GoTo errexit

        ' tvar and tdata are the one-entry substitution list passed to every set_param call below,
        ' so each expression sees TIME as the current tim.
        tvar(0) = "TIME"
        tdata(0) = tim
        For i = 0 To nconn - 1
            ttt = set_param(conn(i).dispmode, 1I, tvar, tdata)
            data = valexp(0, ttt)
            ' The window is half-open: with starttime 0 and stoptime 5, the entry is drawn at tim
            ' = 0 but not at tim = 5. A negative dispmode result hides it at any time.
            If tim >= conn(i).starttime And tim < conn(i).stoptime And data >= 0.0# Then
                col1 = conn(i).mode
                If col1 = 1 Or col1 = 2 Then
                    ' Segment row layout: column 2 holds the colour from expression c (truncated
                    ' by Int), columns 3-5 and 6-8 hold the two end points, and column 9 holds a
                    ' per-mode code.
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    ttt = conn(i).c
                    ttt = set_param(ttt, 1I, tvar, tdata)
                    g_3Dgraphdata(ndisp + 1, 2) = Int(valexp(0, ttt))
                    For a = 0 To 2
                        vname(a) = conn(i).sx1(a)
                        ' Each coordinate string passes through set_calcdata before TIME is
                        ' substituted, and the same three steps are repeated for sx2 and in every
                        ' later mode.
                        vname(a) = set_calcdata(vname(a))
                        vname(a) = set_param(vname(a), 1I, tvar, tdata)
                        v0(a) = valexp(0, vname(a))
                    Next a
                    For a = 0 To 2
                        vname(a) = conn(i).sx2(a)
                        vname(a) = set_calcdata(vname(a))
                        vname(a) = set_param(vname(a), 1I, tvar, tdata)
                        v1p(a) = valexp(0, vname(a))
                    Next a
                    For a = 0 To 2
                        g_3Dgraphdata(ndisp + 1, 3 + a) = v0(a)
                    Next a
                    For a = 0 To 2
                        g_3Dgraphdata(ndisp + 1, 6 + a) = v1p(a)
                    Next a
                    ' Column 9 is 1 for modes 1, 3 and 5, 3 for modes 2 and 4, and 2 for mode 6.
                    If col1 = 1 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf col1 = 2 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ndisp += 1
                ElseIf col1 = 3 Or col1 = 4 Then
                    ttt = conn(i).c
                    ttt = set_param(ttt, 1I, tvar, tdata)
                    na = Int(valexp(0, ttt))
                    For a = 0 To 2
                        vname(a) = conn(i).sx1(a)
                        vname(a) = set_calcdata(vname(a))
                        vname(a) = set_param(vname(a), 1I, tvar, tdata)
                        v0(a) = valexp(0, vname(a))
                    Next a
                    For a = 0 To 2
                        vname(a) = conn(i).sx2(a)
                        vname(a) = set_calcdata(vname(a))
                        vname(a) = set_param(vname(a), 1I, tvar, tdata)
                        v1p(a) = valexp(0, vname(a))
                    Next a
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = na
                    For a = 0 To 2
                        g_3Dgraphdata(ndisp + 1, 3 + a) = v0(a)
                    Next a
                    For a = 0 To 2
                        g_3Dgraphdata(ndisp + 1, 6 + a) = v1p(a)
                    Next a
                    If col1 = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf col1 = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ndisp += 1
                    ' Default wing length is one seventh of the segment length: end points (0,0,0)
                    ' and (7,0,0) give r = 1. A non-empty r expression replaces this.
                    r = ((v0(0) - v1p(0)) ^ 2 + (v0(1) - v1p(1)) ^ 2 + (v0(2) - v1p(2)) ^ 2) ^ 0.5 / 7.0#
                    If conn(i).r <> "" Then
                        ttt = conn(i).r
                        ttt = set_param(ttt, 1I, tvar, tdata)
                        r = valexp(0, ttt)
                    End If
                    ' The vector passed points from the sx2 tip back toward sx1. The formulas
                    ' below use phi as the angle from +Z and th as the azimuth in the X-Y plane,
                    ' so the wings lean back along the line.
                    rectToSpher(v0(0) - v1p(0), v0(1) - v1p(1), v0(2) - v1p(2), r2, phi, th)
                    px(0) = v1p(0)
                    px(1) = v1p(1)
                    px(2) = v1p(2)
                    ' First wing: length r from the tip, with its polar angle reduced by
                    ' 0.5235987755982984 radians (π/6, 30 degrees) and the azimuth th unchanged.
                    px(3) = v1p(0) + r * Sin(phi - 0.5235987755982984) * Cos(th)
                    px(4) = v1p(1) + r * Sin(phi - 0.5235987755982984) * Sin(th)
                    px(5) = v1p(2) + r * Cos(phi - 0.5235987755982984)
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = na
                    For a = 0 To 5
                        g_3Dgraphdata(ndisp + 1, 3 + a) = px(a)
                    Next a
                    If col1 = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf col1 = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ndisp += 1
                    px(0) = v1p(0)
                    px(1) = v1p(1)
                    px(2) = v1p(2)
                    ' Second wing mirrors the first, with the polar angle increased by π/6. Both
                    ' wings therefore lie in the vertical plane that contains the segment.
                    px(3) = v1p(0) + r * Sin(phi + 0.5235987755982984) * Cos(th)
                    px(4) = v1p(1) + r * Sin(phi + 0.5235987755982984) * Sin(th)
                    px(5) = v1p(2) + r * Cos(phi + 0.5235987755982984)
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = na
                    For a = 0 To 5
                        g_3Dgraphdata(ndisp + 1, 3 + a) = px(a)
                    Next a
                    If col1 = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf col1 = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ndisp += 1
                ElseIf conn(i).mode = 5 Or conn(i).mode = 6 Then
                    ' ns is the number of coil turns. Each turn is drawn as 12 segments, so the
                    ' coil has 96 segments.
                    ns = 8I
                    If conn(i).r = "" Then
                        ' Coil radius tt defaults to one twentieth of maxr unless the r expression
                        ' is set.
                        tt = maxr / 20.0#
                    Else
                        ttt = conn(i).r
                        ttt = set_param(ttt, 1I, tvar, tdata)
                        tt = valexp(0, ttt)
                    End If
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    ttt = conn(i).c
                    ttt = set_param(ttt, 1I, tvar, tdata)
                    na = Int(valexp(0, ttt))
                    For a = 0 To 2
                        vname(a) = conn(i).sx1(a)
                        vname(a) = set_calcdata(vname(a))
                        vname(a) = set_param(vname(a), 1I, tvar, tdata)
                        v0(a) = valexp(0, vname(a))
                    Next a
                    For a = 0 To 2
                        vname(a) = conn(i).sx2(a)
                        vname(a) = set_calcdata(vname(a))
                        vname(a) = set_param(vname(a), 1I, tvar, tdata)
                        v1p(a) = valexp(0, vname(a))
                    Next a
                    dx = v1p(0) - v0(0)
                    dy = v1p(1) - v0(1)
                    dz = v1p(2) - v0(2)
                    rectToSpher(dx, dy, dz, r2, phi, th)
                    tl = tt
                    ' Each straight lead is tt long but never more than a third of the distance
                    ' between the ends. For ends 1 apart and tt = 0.5, tl becomes about 0.333,
                    ' which leaves room for the coil.
                    If tl > r2 / 3.0# Then tl = r2 / 3.0#
                    sa = Sin(phi)
                    ca = Cos(phi)
                    sphi = Sin(th)
                    cphi = Cos(th)
                    ' xx1 is the end of the first lead, found by stepping tl from sx1 along the
                    ' unit direction (sin phi cos th, sin phi sin th, cos phi).
                    xx1 = v0(0) + tl * sa * cphi
                    yy1 = v0(1) + tl * sa * sphi
                    zz1 = v0(2) + tl * ca
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + j + 1, 2) = na
                    g_3Dgraphdata(ndisp + 1, 3) = v0(0)
                    g_3Dgraphdata(ndisp + 1, 4) = v0(1)
                    g_3Dgraphdata(ndisp + 1, 5) = v0(2)
                    g_3Dgraphdata(ndisp + 1, 6) = xx1
                    g_3Dgraphdata(ndisp + 1, 7) = yy1
                    g_3Dgraphdata(ndisp + 1, 8) = zz1
                    If conn(i).mode = 5 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf conn(i).mode = 6 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 2
                    End If
                    ndisp += 1
                    ' xx2 is the end of the second lead, found by stepping tl back from sx2
                    ' against the same direction.
                    xx2 = v1p(0) - tl * sa * cphi
                    yy2 = v1p(1) - tl * sa * sphi
                    zz2 = v1p(2) - tl * ca
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + j + 1, 2) = na
                    g_3Dgraphdata(ndisp + 1, 3) = v1p(0)
                    g_3Dgraphdata(ndisp + 1, 4) = v1p(1)
                    g_3Dgraphdata(ndisp + 1, 5) = v1p(2)
                    g_3Dgraphdata(ndisp + 1, 6) = xx2
                    g_3Dgraphdata(ndisp + 1, 7) = yy2
                    g_3Dgraphdata(ndisp + 1, 8) = zz2
                    If conn(i).mode = 5 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf conn(i).mode = 6 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 2
                    End If
                    ndisp += 1
                    dx = xx2 - xx1
                    dy = yy2 - yy1
                    dz = zz2 - zz1
                    ' The axis between xx1 and xx2 is split into ns*12+2 = 98 equal steps: one for
                    ' each of the 96 coil segments and one at each end for a connector.
                    dx /= ns * 12 + 2
                    dy /= ns * 12 + 2
                    dz /= ns * 12 + 2
                    x1 = xx1
                    ' Connector from xx1 to the coil's first point. The offset here equals the
                    ' coil offset at phase th, so this segment ends exactly where the loop below
                    ' starts.
                    x2 = xx1 + dx - tt * (1.0# + ca) * sphi * cphi
                    y1 = yy1
                    y2 = yy1 + dy + tt * (cphi ^ 2 - ca * sphi ^ 2)
                    z1 = zz1
                    z2 = zz1 + dz + tt * sa * sphi
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = na
                    g_3Dgraphdata(ndisp + 1, 3) = x1
                    g_3Dgraphdata(ndisp + 1, 4) = y1
                    g_3Dgraphdata(ndisp + 1, 5) = z1
                    g_3Dgraphdata(ndisp + 1, 6) = x2
                    g_3Dgraphdata(ndisp + 1, 7) = y2
                    g_3Dgraphdata(ndisp + 1, 8) = z2
                    If conn(i).mode = 5 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf conn(i).mode = 6 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 2
                    End If
                    ndisp += 1
                    x1 = xx2
                    ' Connector from xx2 back to the coil's last point, xx2 - dx. Its offset
                    ' matches phase 16π + th, which is the same as phase th, so it meets the
                    ' loop's final end point.
                    x2 = xx2 - dx - tt * (1.0# + ca) * sphi * cphi
                    y1 = yy2
                    y2 = yy2 - dy + tt * (cphi ^ 2 - ca * sphi ^ 2)
                    z1 = zz2
                    z2 = zz2 - dz + tt * sa * sphi
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = na
                    g_3Dgraphdata(ndisp + 1, 3) = x1
                    g_3Dgraphdata(ndisp + 1, 4) = y1
                    g_3Dgraphdata(ndisp + 1, 5) = z1
                    g_3Dgraphdata(ndisp + 1, 6) = x2
                    g_3Dgraphdata(ndisp + 1, 7) = y2
                    g_3Dgraphdata(ndisp + 1, 8) = z2
                    If conn(i).mode = 5 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf conn(i).mode = 6 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 2
                    End If
                    ndisp += 1
                    ' The phase advances by π/6 per segment, giving 12 segments per turn. It
                    ' starts at th so that the coil joins the connectors.
                    phi2 = 0.5235987755982984
                    phi3 = th
                    v0(0) = xx1 + dx
                    v0(1) = yy1 + dy
                    v0(2) = zz1 + dz
                    For a = 0 To ns * 12 - 1
                        ' The offset is tt·(cos ψ·e1 + sin ψ·e2), with e1 = (−sin th, cos th, 0)
                        ' and e2 = (−cos phi cos th, −cos phi sin th, sin phi). Both vectors are
                        ' unit length and perpendicular to the axis, so each point lies on a
                        ' circle of radius tt around the line.
                        x1 = v0(0) + dx * a + tt * (-sphi * Cos(phi2 * a + phi3) - ca * cphi * Sin(phi2 * a + phi3))
                        x2 = v0(0) + dx * (a + 1) + tt * (-sphi * Cos(phi2 * (a + 1) + phi3) - ca * cphi * Sin(phi2 * (a + 1) + phi3))
                        y1 = v0(1) + dy * a + tt * (cphi * Cos(phi2 * a + phi3) - ca * sphi * Sin(phi2 * a + phi3))
                        y2 = v0(1) + dy * (a + 1) + tt * (cphi * Cos(phi2 * (a + 1) + phi3) - ca * sphi * Sin(phi2 * (a + 1) + phi3))
                        z1 = v0(2) + dz * a + tt * sa * Sin(phi2 * a + phi3)
                        z2 = v0(2) + dz * (a + 1) + tt * sa * Sin(phi2 * (a + 1) + phi3)
                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        g_3Dgraphdata(ndisp + 1, 2) = na
                        g_3Dgraphdata(ndisp + 1, 3) = x1
                        g_3Dgraphdata(ndisp + 1, 4) = y1
                        g_3Dgraphdata(ndisp + 1, 5) = z1
                        g_3Dgraphdata(ndisp + 1, 6) = x2
                        g_3Dgraphdata(ndisp + 1, 7) = y2
                        g_3Dgraphdata(ndisp + 1, 8) = z2
                        If conn(i).mode = 5 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 6 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 2
                        End If
                        ndisp += 1
                    Next a
                End If
            End If
        Next i
        ' 0 means every visible connection was processed without error.
        Return 0
errexit:
        Return 1
    End Function

    ''' <summary>
    ''' Draws each visible function surface as an ni-by-ni grid of four-corner patches. For each
    ''' patch it evaluates func at the cell's corners and writes one kind-4 row with a colour, the
    ''' corners in columns 3-14, and the tr and paint settings in columns 15 and 16. On error it
    ''' returns 1, keeping the rows written so far.
    ''' </summary>
    Private Function disp_funcz() As Integer
        Dim i, j, k, na As Integer
        Dim vvar(0) As String
        Dim vdata(0) As Double
        Dim r, fexp, r2 As String
        Dim varname(1) As String
        Dim varval(1) As Double
        Dim vname(2), vvalue(2) As String
        Dim d, dd, t(2), t2(2), xmin, ymin, xmax, ymax, v, dx, dy, tr As Double
        Dim ni, nj, m, n, ra, sa, ga, gb As Integer
        Dim thh As Double

        On Error GoTo errexit

        vvar(0) = "TIME"
        vdata(0) = tim
        For na = 0 To nfuncz - 1
            r = set_param(funcz(na).dispmode, 1I, vvar, vdata)
            t(2) = valexp(0, r)
            If (tim >= funcz(na).starttime And tim < funcz(na).stoptime And t(2) >= 0.0#) Then
                xmin = funcz(na).xmin
                ymin = funcz(na).ymin
                xmax = funcz(na).xmax
                ymax = funcz(na).ymax
                ni = funcz(na).div
                ' Cell size comes from the div setting. With div of 0 or less the loops below do
                ' not run, so no patches are written.
                dx = (xmax - xmin) / ni
                dy = (ymax - ymin) / ni
                ' tr defaults to 1 when empty. Values above 1 are later written as an empty
                ' string.
                If funcz(na).tr <> "" Then
                    r = set_param(funcz(na).tr, 1I, vvar, vdata)
                    tr = valexp(0, r)
                Else
                    tr = 1.0#
                End If
                ' TIME is substituted into func once per surface. Only the two grid variables are
                ' substituted for each corner, so each cell makes four valexp calls.
                fexp = set_param(funcz(na).func, 1I, vvar, vdata)
                ' xyz selects the grid plane: 0 spans X,Y and the function gives Z; 1 spans Y,Z
                ' and gives X; 2 spans Z,X and gives Y. The placement blocks below use the same
                ' mapping.
                If funcz(na).xyz = 0 Then
                    varname(0) = "X"
                    varname(1) = "Y"
                ElseIf funcz(na).xyz = 1 Then
                    varname(0) = "Y"
                    varname(1) = "Z"
                ElseIf funcz(na).xyz = 2 Then
                    varname(0) = "Z"
                    varname(1) = "X"
                End If
                For i = 0 To ni - 1
                    For j = 0 To ni - 1
                        t(0) = xmin + dx * i
                        t(1) = ymin + dy * j
                        t2(0) = xmin + dx * (i + 1)
                        t2(1) = ymin + dy * (j + 1)
                        g_3Dgraphdata(ndisp + 1, 1) = 4
                        varval(0) = t(0)
                        varval(1) = t(1)
                        ' With imode 0, colour expression c is evaluated with the grid variables
                        ' at the cell's lower corner, so colour can vary across the surface.
                        If funcz(na).imode = 0 Then
                            r = funcz(na).c
                            r = set_param(r, 2I, varname, varval)
                            r = set_param(r, 1I, vvar, vdata)
                            nj = CInt(valexp(0, r))
                            g_3Dgraphdata(ndisp + 1, 2) = nj
                        Else
                            ' Image colours are written on every frame.
                            m = funcz(na).imode
                            ' An imode whose magnitude exceeds g_maximage picks a palette colour
                            ' instead. For example, imode 20 gives g_color(28 Mod 16) =
                            ' g_color(12).
                            If Abs(m) > g_maximage Then
                                nj = color_to_int(g_color((Abs(m + 8)) Mod 16I))
                            Else
                                If m > 0 Then
                                    ' Positive imode maps grid column i to pixel x and flipped row
                                    ' j to pixel y. With ni = 10, a 200×100 image and cell (3,0),
                                    ' the pixel is (60, 90). Because i and j stay below ni, the
                                    ' index stays inside the image.
                                    ra = g_image(m - 1I).Width
                                    sa = g_image(m - 1I).Height
                                    ga = Int(i / ni * ra)
                                    gb = Int((ni - j - 1I) / ni * sa)
                                ElseIf m < 0 Then
                                    ' Negative imode swaps the roles: j gives pixel x and flipped
                                    ' i gives pixel y.
                                    ra = g_image(Abs(m) - 1I).Width
                                    sa = g_image(Abs(m) - 1I).Height
                                    ga = Int(j / ni * ra)
                                    gb = Int((ni - i - 1I) / ni * sa)
                                End If
                                nj = color_to_int(g_image(Abs(m) - 1I).GetPixel(ga, gb))
                            End If
                            g_3Dgraphdata(ndisp + 1, 2) = nj
                        End If
                        varval(0) = t(0)
                        varval(1) = t(1)
                        r = set_param(fexp, 2I, varname, varval)
                        thh = valexp(0, r)
                        ' First corner (t(0), t(1)) goes to columns 3-5, with the function value
                        ' placed on the axis chosen by xyz.
                        If funcz(na).xyz = 0 Then
                            g_3Dgraphdata(ndisp + 1, 3) = t(0)
                            g_3Dgraphdata(ndisp + 1, 4) = t(1)
                            g_3Dgraphdata(ndisp + 1, 5) = thh
                        ElseIf funcz(na).xyz = 1 Then
                            g_3Dgraphdata(ndisp + 1, 3) = thh
                            g_3Dgraphdata(ndisp + 1, 4) = t(0)
                            g_3Dgraphdata(ndisp + 1, 5) = t(1)
                        Else
                            g_3Dgraphdata(ndisp + 1, 3) = t(1)
                            g_3Dgraphdata(ndisp + 1, 4) = thh
                            g_3Dgraphdata(ndisp + 1, 5) = t(0)
                        End If
                        ' Corners go around the cell in grid order: (low, low), (high, low),
                        ' (high, high), (low, high), in columns 3-5, 6-8, 9-11 and 12-14.
                        varval(0) = t2(0)
                        varval(1) = t(1)
                        r = set_param(fexp, 2I, varname, varval)
                        thh = valexp(0, r)
                        If funcz(na).xyz = 0 Then
                            g_3Dgraphdata(ndisp + 1, 6) = t2(0)
                            g_3Dgraphdata(ndisp + 1, 7) = t(1)
                            g_3Dgraphdata(ndisp + 1, 8) = thh
                        ElseIf funcz(na).xyz = 1 Then
                            g_3Dgraphdata(ndisp + 1, 6) = thh
                            g_3Dgraphdata(ndisp + 1, 7) = t2(0)
                            g_3Dgraphdata(ndisp + 1, 8) = t(1)
                        Else
                            g_3Dgraphdata(ndisp + 1, 6) = t(1)
                            g_3Dgraphdata(ndisp + 1, 7) = thh
                            g_3Dgraphdata(ndisp + 1, 8) = t2(0)
                        End If
                        varval(0) = t2(0)
                        varval(1) = t2(1)
                        r = set_param(fexp, 2I, varname, varval)
                        thh = valexp(0, r)
                        If funcz(na).xyz = 0 Then
                            g_3Dgraphdata(ndisp + 1, 9) = t2(0)
                            g_3Dgraphdata(ndisp + 1, 10) = t2(1)
                            g_3Dgraphdata(ndisp + 1, 11) = thh
                        ElseIf funcz(na).xyz = 1 Then
                            g_3Dgraphdata(ndisp + 1, 9) = thh
                            g_3Dgraphdata(ndisp + 1, 10) = t2(0)
                            g_3Dgraphdata(ndisp + 1, 11) = t2(1)
                        Else
                            g_3Dgraphdata(ndisp + 1, 9) = t2(1)
                            g_3Dgraphdata(ndisp + 1, 10) = thh
                            g_3Dgraphdata(ndisp + 1, 11) = t2(0)
                        End If
                        varval(0) = t(0)
                        varval(1) = t2(1)
                        r = set_param(fexp, 2I, varname, varval)
                        thh = valexp(0, r)
                        If funcz(na).xyz = 0 Then
                            g_3Dgraphdata(ndisp + 1, 12) = t(0)
                            g_3Dgraphdata(ndisp + 1, 13) = t2(1)
                            g_3Dgraphdata(ndisp + 1, 14) = thh
                        ElseIf funcz(na).xyz = 1 Then
                            g_3Dgraphdata(ndisp + 1, 12) = thh
                            g_3Dgraphdata(ndisp + 1, 13) = t(0)
                            g_3Dgraphdata(ndisp + 1, 14) = t2(1)
                        Else
                            g_3Dgraphdata(ndisp + 1, 12) = t2(1)
                            g_3Dgraphdata(ndisp + 1, 13) = thh
                            g_3Dgraphdata(ndisp + 1, 14) = t(0)
                        End If
                        ' Column 15 carries tr only when it is at most 1. Otherwise an empty
                        ' string leaves it unset.
                        If tr <= 1.0# Then
                            g_3Dgraphdata(ndisp + 1, 15) = tr
                        Else
                            g_3Dgraphdata(ndisp + 1, 15) = ""
                        End If
                        ' A paint value of 1 is written as an empty string. Any other value is
                        ' copied into column 16.
                        If funcz(na).paint = 1I Then
                            g_3Dgraphdata(ndisp + 1, 16) = ""
                        Else
                            g_3Dgraphdata(ndisp + 1, 16) = funcz(na).paint
                        End If
                        ndisp += 1
                    Next j
                Next i
            End If
        Next na
        Return 0
errexit:
        Return 1
    End Function

    ''' <summary>
    ''' Emits one kind -99 text row for each visible text entry. The row holds the colour, the
    ''' evaluated position sx, the string from str_setvar and the optional fsize value. It returns 1
    ''' on error.
    ''' </summary>
    Private Function disp_strdata() As Integer
        Dim na, a, b, i As Integer
        Dim vvar(0) As String
        Dim vdata(0) As Double
        Dim r, str2 As String
        Dim varname(2) As String
        Dim d As Double

        On Error GoTo errexit
        vvar(0) = "TIME"
        vdata(0) = tim
        For na = 0 To nstrdata - 1
            r = set_param(strdata(na).dispmode, 1I, vvar, vdata)
            d = valexp(0, r)
            If (tim >= strdata(na).starttime And tim < strdata(na).stoptime And d >= 0.0#) Then
                g_3Dgraphdata(ndisp + 1, 1) = -99
                r = set_param(strdata(na).c, 1I, vvar, vdata)
                ' Colour is rounded with CInt here, whereas the other two functions truncate with
                ' Int.
                g_3Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, r))
                For i = 0 To 2
                    varname(i) = strdata(na).sx(i)
                    varname(i) = set_calcdata(varname(i))
                    varname(i) = set_param(varname(i), 1I, vvar, vdata)
                    g_3Dgraphdata(ndisp + 1, 3 + i) = valexp(0, varname(i))
                Next i
                ' str_setvar receives the current time together with the entry's lp and format to
                ' build the displayed string.
                str2 = str_setvar(strdata(na).str, tim, strdata(na).lp, strdata(na).format)
                g_3Dgraphdata(ndisp + 1, 6) = str2
                ' An empty fsize leaves column 7 as an empty string. Otherwise its evaluated value
                ' is stored.
                If strdata(na).fsize <> "" Then
                    r = strdata(na).fsize
                    r = set_param(r, 1I, vvar, vdata)
                    g_3Dgraphdata(ndisp + 1, 7) = valexp(0, r)
                Else
                    g_3Dgraphdata(ndisp + 1, 7) = ""
                End If
                ndisp = ndisp + 1
            End If
        Next na
        Return 0
errexit:
        Return 1
    End Function

End Class
