' Converts the current scene objects into drawing rows for the frame at time tim, and looks up
' conductors by name. Each disp_ routine walks one object array (spher, poly, param1, ecurrent)
' and evaluates the object's expression strings with TIME, and with PHI or U where needed. It then
' turns the results into points and appends one row per quad or line segment to the shared
' g_3Dgraphdata table at index ndisp + 1, advancing ndisp each time. Rows are only ever appended,
' so the order in which these routines are called decides the row order. Each routine returns 0 on
' success or 1 after a run-time error, and keeps any rows it had already written.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Math

Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form

    ' poly 関連

    ' sphere 関連

    ' param1 関連

    ' conductor 関連

    ' ecurrent 関連

    Private Function disp_spher() As Integer

        ' Any run-time error jumps to ERREXIT and returns 1; rows already appended and the raised
        ' ndisp stay, and unlike disp_param1 no g_message is set here.
        On Error GoTo ERREXIT

        Dim i, j, k As Integer
        ' sn/sv form a one-entry name/value pair handed to set_param, so every expression sees
        ' TIME as the current tim.
        Dim sn(0) As String
        Dim sv(0) As Double
        Dim sx(2) As String
        Dim st As String
        Dim x(2) As Double
        Dim dis, dis1, dis2, dis3, dis4 As Double
        Dim r, rot As Double
        Dim ttheta, tphi As Double
        Dim tr, ph, th As Double
        Dim xx, yy, zz As Double
        Dim tdiv, pdiv As Integer
        Dim dt, dp As Double
        ' csn/csv supply PHI to the colour expression, in degrees around the azimuth.
        Dim csn(0) As String
        Dim csv(0) As Double

        sn(0) = "TIME"
        sv(0) = tim
        csn(0) = "PHI"

        For i = 0 To nspher - 1
            st = set_param(spher(i).dispmode, 1, sn, sv)
            ' An object is drawn only for starttime <= tim < stoptime (stop is excluded) and while
            ' its dispmode expression gives a value of 0 or more.
            If tim >= spher(i).starttime And tim < spher(i).stoptime And valexp(0, st) >= 0 Then
                tdiv = spher(i).tdiv
                pdiv = spher(i).pdiv

                For j = 0 To 2
                    sx(j) = spher(i).sx(j)
                    ' Only the centre coordinates go through set_calcdata before TIME is filled
                    ' in; radius and angles skip that step.
                    sx(j) = set_calcdata(sx(j))
                    sx(j) = set_param(sx(j), 1, sn, sv)
                    x(j) = valexp(0, sx(j))
                Next j

                st = set_param(spher(i).r, 1, sn, sv)
                r = valexp(0, st)

                st = set_param(spher(i).theta, 1, sn, sv)
                ' The angle expressions are entered in degrees and converted to radians for
                ' Sin/Cos.
                ttheta = valexp(0, st) * PI / 180

                st = set_param(spher(i).phi, 1, sn, sv)
                tphi = valexp(0, st) * PI / 180

                st = set_param(spher(i).rot, 1, sn, sv)
                rot = valexp(0, st) * PI / 180

                ' dt steps the polar angle over 0..PI and dp steps the azimuth over 0..2PI; e.g.
                ' tdiv = 2, pdiv = 4 gives dt = dp = PI/2 and 8 quads. A zero count makes the step
                ' infinite, but its loop then runs no times.
                dt = PI / tdiv
                dp = 2 * PI / pdiv

                For j = 0 To tdiv - 1
                    For k = 0 To pdiv - 1
                        ' dis is the polar angle and dis1 the azimuth of cell (j, k); for j = 0,
                        ' Sin(0) = 0 puts both upper corners on the pole, so the top row of cells
                        ' has two coincident corners.
                        dis = dt * j
                        dis1 = dp * k

                        ' Row code 4 means the row carries four corner points, in columns 3-5,
                        ' 6-8, 9-11 and 12-14.
                        g_3Dgraphdata(ndisp + 1, 1) = 4

                        If spher(i).imode = 0 Then
                            st = set_param(spher(i).c, 1, sn, sv)
                            ' PHI is the cell's start azimuth in degrees; pdiv = 4, k = 1 gives
                            ' 90.
                            csv(0) = 360 * k / pdiv
                            st = set_param(st, 1, csn, csv)
                            ' CType to Integer rounds to the nearest integer, with halves going to
                            ' even (2.5 gives 2).
                            g_3Dgraphdata(ndisp + 1, 2) = CType(valexp(0, st), Integer)
                        Else
                            ' Texture colour is written on every frame.
                            Dim zxi, zyi, zxs, zys, zc As Integer
                            zc = spher(i).imode
                            ' An imode whose size exceeds g_maximage falls back to a palette
                            ' entry; e.g. imode = 20 picks g_color(28 Mod 16) = g_color(12).
                            If Abs(zc) > g_maximage Then
                                zc = color_to_int(g_color(Abs(zc + 8) Mod 16))
                            Else
                                If zc > 0 Then
                                    zxs = g_image(zc - 1).Width
                                    zys = g_image(zc - 1).Height
                                    ' A positive imode selects image imode - 1, with azimuth
                                    ' across the width and polar angle down the height. k / pdiv
                                    ' is floating division below 1, so zxi stays within
                                    ' 0..Width-1, and zyi likewise within the height.
                                    zxi = Int(k / pdiv * zxs)
                                    zyi = Int(j / tdiv * zys)
                                ElseIf zc < 0 Then
                                    zxs = g_image(Abs(zc) - 1).Width
                                    zys = g_image(Abs(zc) - 1).Height

                                    ' A negative imode uses image |imode| - 1 with the two axes
                                    ' swapped: polar angle across and azimuth down.
                                    zxi = Int(j / tdiv * zxs)
                                    zyi = Int(k / pdiv * zys)
                                End If

                                zc = color_to_int(g_image(Abs(zc) - 1).GetPixel(zxi, zyi))
                            End If
                            g_3Dgraphdata(ndisp + 1, 2) = zc
                        End If

                        ' First corner: the point at radius r, polar angle dis and azimuth dis1 +
                        ' rot in the object's own frame, with rot spinning the sphere about its
                        ' local z axis.
                        dis2 = r * Sin(dis) * Cos(dis1 + rot)
                        dis3 = r * Sin(dis) * Sin(dis1 + rot)
                        dis4 = r * Cos(dis)

                        ' theta設定
                        tr = dis2 * Cos(ttheta) + dis4 * Sin(ttheta)
                        ph = dis3
                        ' Together with tr, this turns the point about the y axis by ttheta: x and
                        ' z mix while y (ph) is kept.
                        th = -dis2 * Sin(ttheta) + dis4 * Cos(ttheta)

                        ' phi設定
                        xx = tr * Cos(tphi) + ph * Sin(tphi)
                        ' Second turn, about the z axis by tphi; z passes through unchanged, so
                        ' the order is the theta turn first and then the phi turn.
                        yy = -tr * Sin(tphi) + ph * Cos(tphi)
                        zz = th

                        ' The turned point is then shifted by the evaluated centre x(0..2).
                        g_3Dgraphdata(ndisp + 1, 3) = xx + x(0)
                        g_3Dgraphdata(ndisp + 1, 4) = yy + x(1)
                        g_3Dgraphdata(ndisp + 1, 5) = zz + x(2)

                        ' Second corner: one polar step further (dis + dt), same azimuth.
                        dis2 = r * Sin(dis + dt) * Cos(dis1 + rot)
                        dis3 = r * Sin(dis + dt) * Sin(dis1 + rot)
                        dis4 = r * Cos(dis + dt)

                        ' theta設定
                        tr = dis2 * Cos(ttheta) + dis4 * Sin(ttheta)
                        ph = dis3
                        th = -dis2 * Sin(ttheta) + dis4 * Cos(ttheta)

                        ' phi設定
                        xx = tr * Cos(tphi) + ph * Sin(tphi)
                        yy = -tr * Sin(tphi) + ph * Cos(tphi)
                        zz = th

                        g_3Dgraphdata(ndisp + 1, 6) = xx + x(0)
                        g_3Dgraphdata(ndisp + 1, 7) = yy + x(1)
                        g_3Dgraphdata(ndisp + 1, 8) = zz + x(2)

                        ' Third corner: one step further in both angles, diagonally opposite the
                        ' first.
                        dis2 = r * Sin(dis + dt) * Cos(dis1 + dp + rot)
                        dis3 = r * Sin(dis + dt) * Sin(dis1 + dp + rot)
                        dis4 = r * Cos(dis + dt)

                        ' theta設定
                        tr = dis2 * Cos(ttheta) + dis4 * Sin(ttheta)
                        ph = dis3
                        th = -dis2 * Sin(ttheta) + dis4 * Cos(ttheta)

                        ' phi設定
                        xx = tr * Cos(tphi) + ph * Sin(tphi)
                        yy = -tr * Sin(tphi) + ph * Cos(tphi)
                        zz = th

                        g_3Dgraphdata(ndisp + 1, 9) = xx + x(0)
                        g_3Dgraphdata(ndisp + 1, 10) = yy + x(1)
                        g_3Dgraphdata(ndisp + 1, 11) = zz + x(2)

                        ' Fourth corner: back to dis, next azimuth; the four corners trace the
                        ' cell's edge in order.
                        dis2 = r * Sin(dis) * Cos(dis1 + dp + rot)
                        dis3 = r * Sin(dis) * Sin(dis1 + dp + rot)
                        dis4 = r * Cos(dis)

                        ' theta設定
                        tr = dis2 * Cos(ttheta) + dis4 * Sin(ttheta)
                        ph = dis3
                        th = -dis2 * Sin(ttheta) + dis4 * Cos(ttheta)

                        ' phi設定
                        xx = tr * Cos(tphi) + ph * Sin(tphi)
                        yy = -tr * Sin(tphi) + ph * Cos(tphi)
                        zz = th

                        g_3Dgraphdata(ndisp + 1, 12) = xx + x(0)
                        g_3Dgraphdata(ndisp + 1, 13) = yy + x(1)
                        g_3Dgraphdata(ndisp + 1, 14) = zz + x(2)
                        ' Column 15 holds the evaluated tr expression, or an empty string when
                        ' none is given.
                        If spher(i).tr <> "" Then
                            st = set_param(spher(i).tr, 1, sn, sv)
                            g_3Dgraphdata(ndisp + 1, 15) = valexp(0, st)
                        Else
                            g_3Dgraphdata(ndisp + 1, 15) = ""
                        End If
                        ' A paint value of 1 is stored as an empty string; any other value is
                        ' copied as is.
                        If spher(i).paint = 1 Then
                            g_3Dgraphdata(ndisp + 1, 16) = ""
                        Else
                            g_3Dgraphdata(ndisp + 1, 16) = spher(i).paint
                        End If

                        ' ndisp advances only after the whole row is filled, so it counts
                        ' completed rows.
                        ndisp = ndisp + 1

                    Next k
                Next j
            End If
        Next i

        ' Success is 0; only the error path returns 1.
        Return 0

ERREXIT:

        Return 1

    End Function

    Private Function disp_poly() As Integer

        ' As in disp_spher, an error returns 1 with no g_message and keeps the rows already
        ' written.
        On Error GoTo ERREXIT

        Dim i, j, k As Integer
        Dim sn(0) As String
        Dim sv(0) As Double
        Dim sx(2) As String
        Dim st As String
        Dim x(2) As Double
        Dim dis, dis1, dis2, dis3, dis4 As Double
        Dim r, rot As Double
        Dim ttheta, tphi As Double
        Dim tr, ph, th As Double
        Dim xx, yy, zz As Double
        Dim rdiv, n As Integer
        Dim dt, dp As Double
        Dim csn(0) As String
        Dim csv(0) As Double

        sn(0) = "TIME"
        sv(0) = tim
        csn(0) = "PHI"

        For i = 0 To npoly - 1

            st = set_param(poly(i).dispmode, 1, sn, sv)
            ' Same visibility rule as the spheres: starttime <= tim < stoptime and dispmode >= 0.
            If tim >= poly(i).starttime And tim < poly(i).stoptime And valexp(0, st) >= 0 Then
                rdiv = poly(i).rdiv
                n = poly(i).n

                For j = 0 To 2
                    sx(j) = poly(i).sx(j)
                    sx(j) = set_calcdata(sx(j))
                    sx(j) = set_param(sx(j), 1, sn, sv)
                    x(j) = valexp(0, sx(j))
                Next j

                st = set_param(poly(i).r, 1, sn, sv)
                r = valexp(0, st)

                st = set_param(poly(i).theta, 1, sn, sv)
                ttheta = valexp(0, st) * PI / 180

                st = set_param(poly(i).phi, 1, sn, sv)
                tphi = valexp(0, st) * PI / 180

                st = set_param(poly(i).rot, 1, sn, sv)
                rot = valexp(0, st) * PI / 180

                ' The flat shape is split into rdiv rings of width dt = r / rdiv and n sectors of
                ' angle dp; e.g. r = 2, rdiv = 2, n = 4 gives rings of width 1, quarter sectors
                ' and 8 quads.
                dt = r / rdiv
                dp = 2 * PI / n

                For j = 0 To rdiv - 1
                    For k = 0 To n - 1
                        ' Here the roles are swapped against disp_spher: dis1 is the ring's inner
                        ' radius and dis the sector's start angle.
                        dis1 = dt * j
                        dis = dp * k

                        g_3Dgraphdata(ndisp + 1, 1) = 4

                        st = set_param(poly(i).c, 1, sn, sv)
                        ' PHI is the sector's start angle in degrees; n = 4, k = 3 gives 270.
                        csv(0) = 360 * k / n
                        st = set_param(st, 1, csn, csv)
                        g_3Dgraphdata(ndisp + 1, 2) = CType(valexp(0, st), Integer)

                        dis2 = dis1 * Cos(dis + rot)
                        dis3 = dis1 * Sin(dis + rot)
                        ' dis4 = 0 keeps every point in the local xy plane before the same two
                        ' turns used for the sphere.
                        dis4 = 0

                        ' theta設定
                        tr = dis2 * Cos(ttheta) + dis4 * Sin(ttheta)
                        ph = dis3
                        th = -dis2 * Sin(ttheta) + dis4 * Cos(ttheta)

                        ' phi設定
                        xx = tr * Cos(tphi) + ph * Sin(tphi)
                        yy = -tr * Sin(tphi) + ph * Cos(tphi)
                        zz = th

                        ' For j = 0 the inner radius is 0, so corners 1 and 4 both sit at the
                        ' centre and the innermost cells are triangles.
                        g_3Dgraphdata(ndisp + 1, 3) = xx + x(0)
                        g_3Dgraphdata(ndisp + 1, 4) = yy + x(1)
                        g_3Dgraphdata(ndisp + 1, 5) = zz + x(2)

                        ' Second corner: the outer radius dis1 + dt at the same angle.
                        dis2 = (dis1 + dt) * Cos(dis + rot)
                        dis3 = (dis1 + dt) * Sin(dis + rot)
                        dis4 = 0

                        ' theta設定
                        tr = dis2 * Cos(ttheta) + dis4 * Sin(ttheta)
                        ph = dis3
                        th = -dis2 * Sin(ttheta) + dis4 * Cos(ttheta)

                        ' phi設定
                        xx = tr * Cos(tphi) + ph * Sin(tphi)
                        yy = -tr * Sin(tphi) + ph * Cos(tphi)
                        zz = th

                        g_3Dgraphdata(ndisp + 1, 6) = xx + x(0)
                        g_3Dgraphdata(ndisp + 1, 7) = yy + x(1)
                        g_3Dgraphdata(ndisp + 1, 8) = zz + x(2)

                        ' Third corner: outer radius, next angle.
                        dis2 = (dis1 + dt) * Cos(dis + dp + rot)
                        dis3 = (dis1 + dt) * Sin(dis + dp + rot)
                        dis4 = 0

                        ' theta設定
                        tr = dis2 * Cos(ttheta) + dis4 * Sin(ttheta)
                        ph = dis3
                        th = -dis2 * Sin(ttheta) + dis4 * Cos(ttheta)

                        ' phi設定
                        xx = tr * Cos(tphi) + ph * Sin(tphi)
                        yy = -tr * Sin(tphi) + ph * Cos(tphi)
                        zz = th

                        g_3Dgraphdata(ndisp + 1, 9) = xx + x(0)
                        g_3Dgraphdata(ndisp + 1, 10) = yy + x(1)
                        g_3Dgraphdata(ndisp + 1, 11) = zz + x(2)

                        ' Fourth corner: inner radius, next angle, which closes the cell's edge.
                        dis2 = dis1 * Cos(dis + dp + rot)
                        dis3 = dis1 * Sin(dis + dp + rot)
                        dis4 = 0

                        ' theta設定
                        tr = dis2 * Cos(ttheta) + dis4 * Sin(ttheta)
                        ph = dis3
                        th = -dis2 * Sin(ttheta) + dis4 * Cos(ttheta)

                        ' phi設定
                        xx = tr * Cos(tphi) + ph * Sin(tphi)
                        yy = -tr * Sin(tphi) + ph * Cos(tphi)
                        zz = th

                        g_3Dgraphdata(ndisp + 1, 12) = xx + x(0)
                        g_3Dgraphdata(ndisp + 1, 13) = yy + x(1)
                        g_3Dgraphdata(ndisp + 1, 14) = zz + x(2)
                        If poly(i).tr <> "" Then
                            st = set_param(poly(i).tr, 1, sn, sv)
                            g_3Dgraphdata(ndisp + 1, 15) = valexp(0, st)
                        Else
                            g_3Dgraphdata(ndisp + 1, 15) = ""
                        End If
                        If poly(i).paint = 1 Then
                            g_3Dgraphdata(ndisp + 1, 16) = ""
                        Else
                            g_3Dgraphdata(ndisp + 1, 16) = poly(i).paint
                        End If

                        ' One row per ring/sector cell, so each visible object adds rdiv * n rows.
                        ndisp = ndisp + 1

                    Next k
                Next j
            End If
        Next i


        Return 0

ERREXIT:

        Return 1

    End Function

    Private Function disp_param1() As Integer

        On Error GoTo ERREXIT

        Dim i, j, k As Integer
        Dim sn(0) As String
        Dim sv(0) As Double
        Dim sx(2) As String
        Dim st As String
        Dim mode, div As Integer
        Dim cn(0) As String
        Dim cv(0) As Double
        Dim du As Double
        Dim v1(2), v2(2) As Double
        Dim ctr As Integer  'color
        Dim h, r, theta, phi As Double
        Dim a(5) As Double 'axis

        sn(0) = "TIME"
        sv(0) = tim
        ' cn/cv supply the curve parameter U to the coordinate, colour and r expressions.
        cn(0) = "U"

        For i = 0 To nparam1 - 1

            st = set_param(param1(i).dispmode, 1, sn, sv)
            If tim >= param1(i).starttime And tim < param1(i).stoptime And valexp(0, st) >= 0 Then
                div = param1(i).div
                mode = param1(i).mode
                ' U runs from 0 to 1 in div equal steps; div = 4 gives segments 0-0.25, 0.25-0.5,
                ' 0.5-0.75 and 0.75-1.
                du = 1 / div
                h = 0
                For j = 0 To div - 1

                    ' v1 is the curve point at the segment's start U; U is filled in before TIME
                    ' in each coordinate string.
                    cv(0) = j * du
                    For k = 0 To 2
                        sx(k) = param1(i).sx(k)
                        sx(k) = set_param(sx(k), 1, cn, cv)
                        sx(k) = set_param(sx(k), 1, sn, sv)
                        v1(k) = valexp(0, sx(k))
                    Next
                    ' v2 is the point at the segment's end U.
                    cv(0) = (j + 1) * du
                    For k = 0 To 2
                        sx(k) = param1(i).sx(k)
                        sx(k) = set_param(sx(k), 1, cn, cv)
                        sx(k) = set_param(sx(k), 1, sn, sv)
                        v2(k) = valexp(0, sx(k))
                    Next
                    ' cv(0) still holds the end U here, so the colour follows the end of each
                    ' segment.
                    st = param1(i).c
                    st = set_param(st, 1, cn, cv)
                    st = set_param(st, 1, sn, sv)
                    ctr = CType(valexp(0, st), Integer)
                    ' Row code 2 means one line segment, with v1 in columns 3-5 and v2 in columns
                    ' 6-8.
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = ctr
                    g_3Dgraphdata(ndisp + 1, 3) = v1(0)
                    g_3Dgraphdata(ndisp + 1, 4) = v1(1)
                    g_3Dgraphdata(ndisp + 1, 5) = v1(2)
                    g_3Dgraphdata(ndisp + 1, 6) = v2(0)
                    g_3Dgraphdata(ndisp + 1, 7) = v2(1)
                    g_3Dgraphdata(ndisp + 1, 8) = v2(2)
                    ' h accumulates the length of the whole polyline; e.g. segments from (0,0,0)
                    ' to (3,4,0) add 5.
                    h = h + ((v1(0) - v2(0)) ^ 2 + (v1(1) - v2(1)) ^ 2 + (v1(2) - v2(2)) ^ 2) ^ 0.5
                    ' Column 9 gets 1 for modes 1 and 3 and 3 for modes 2 and 4; for any other
                    ' mode it is left as it was.
                    If mode = 1 Or mode = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf mode = 2 Or mode = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ndisp = ndisp + 1
                Next
                ' axisデータの設定
                If mode = 3 Or mode = 4 Then
                    ' After the loop v1 and v2 are the last segment's ends. The head size is the
                    ' curve length capped at maxr, then divided by 10; a length of 5 under the cap
                    ' gives 0.5.
                    If h > maxr Then h = maxr
                    h = h / 10
                    ' A non-empty r expression replaces that size; it is evaluated with U = 1,
                    ' since cv(0) still holds div * du.
                    If param1(i).r <> "" Then
                        st = param1(i).r
                        st = set_param(st, 1, cn, cv)
                        st = set_param(st, 1, sn, sv)
                        h = valexp(0, st)
                    End If
                    ' The direction used is from the tip v2 back towards v1, so the two barbs
                    ' below point back along the curve.
                    recttospher(v1(0) - v2(0), v1(1) - v2(1), v1(2) - v2(2), r, theta, phi)

                    a(0) = v2(0)
                    a(1) = v2(1)
                    a(2) = v2(2)
                    ' First barb from the tip: length h, polar angle tilted by -30 degrees (PI/6),
                    ' same azimuth.
                    a(3) = v2(0) + h * Sin(theta - PI / 6) * Cos(phi)
                    a(4) = v2(1) + h * Sin(theta - PI / 6) * Sin(phi)
                    a(5) = v2(2) + h * Cos(theta - PI / 6)
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = ctr
                    For k = 0 To 5
                        g_3Dgraphdata(ndisp + 1, 3 + k) = a(k)
                    Next
                    If mode = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf mode = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ' Each barb is an ordinary code-2 segment row with the curve's last colour and
                    ' the same column 9 value.
                    ndisp = ndisp + 1

                    a(0) = v2(0)
                    a(1) = v2(1)
                    a(2) = v2(2)
                    ' Second barb: polar angle tilted by +30 degrees, which mirrors the first and
                    ' completes the arrowhead.
                    a(3) = v2(0) + h * Sin(theta + PI / 6) * Cos(phi)
                    a(4) = v2(1) + h * Sin(theta + PI / 6) * Sin(phi)
                    a(5) = v2(2) + h * Cos(theta + PI / 6)
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = ctr
                    For k = 0 To 5
                        g_3Dgraphdata(ndisp + 1, 3 + k) = a(k)
                    Next
                    If mode = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf mode = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ndisp = ndisp + 1

                End If

            End If
        Next

        Return 0

ERREXIT:
        ' On error the routine sets g_message to a Japanese notice about a problem drawing param1
        ' before returning 1.
        g_message = "param1 の描画に問題があります。(disp_param1)"

        Return 1

    End Function

    Private Function disp_ecurrent() As Integer

        On Error GoTo ERREXIT

        Dim i, j, k As Integer
        Dim sn(0) As String
        Dim sv(0) As Double
        Dim sx(2) As String
        Dim st As String
        Dim mode, div As Integer
        Dim cn(0) As String
        Dim cv(0) As Double
        Dim du As Double
        Dim v1(2), v2(2) As Double
        Dim ctr As Integer  'color
        Dim h, r, theta, phi As Double
        Dim a(5) As Double 'axis

        sn(0) = "TIME"
        sv(0) = tim
        cn(0) = "U"

        ' Unlike the other routines, no time window or dispmode test applies here, so every entry
        ' is drawn on each call.
        For i = 0 To necurrent - 1

            div = ecurrent(i).div
            mode = ecurrent(i).mode
            du = 1 / div
            h = 0
            For j = 0 To div - 1

                cv(0) = j * du
                For k = 0 To 2
                    sx(k) = ecurrent(i).sx(k)
                    sx(k) = set_param(sx(k), 1, cn, cv)
                    sx(k) = set_param(sx(k), 1, sn, sv)
                    v1(k) = valexp(0, sx(k))
                Next
                ' As in disp_param1, each segment joins the points at U = j*du and (j+1)*du.
                cv(0) = (j + 1) * du
                For k = 0 To 2
                    sx(k) = ecurrent(i).sx(k)
                    sx(k) = set_param(sx(k), 1, cn, cv)
                    sx(k) = set_param(sx(k), 1, sn, sv)
                    v2(k) = valexp(0, sx(k))
                Next
                st = ecurrent(i).c
                st = set_param(st, 1, cn, cv)
                st = set_param(st, 1, sn, sv)
                ' Colour is taken at the segment's end U and rounded to an Integer.
                ctr = CType(valexp(0, st), Integer)
                g_3Dgraphdata(ndisp + 1, 1) = 2
                g_3Dgraphdata(ndisp + 1, 2) = ctr
                g_3Dgraphdata(ndisp + 1, 3) = v1(0)
                g_3Dgraphdata(ndisp + 1, 4) = v1(1)
                g_3Dgraphdata(ndisp + 1, 5) = v1(2)
                g_3Dgraphdata(ndisp + 1, 6) = v2(0)
                g_3Dgraphdata(ndisp + 1, 7) = v2(1)
                g_3Dgraphdata(ndisp + 1, 8) = v2(2)
                ' The running length feeds the head size when mode is 3 or 4.
                h = h + ((v1(0) - v2(0)) ^ 2 + (v1(1) - v2(1)) ^ 2 + (v1(2) - v2(2)) ^ 2) ^ 0.5
                If mode = 1 Or mode = 3 Then
                    g_3Dgraphdata(ndisp + 1, 9) = 1
                ElseIf mode = 2 Or mode = 4 Then
                    g_3Dgraphdata(ndisp + 1, 9) = 3
                End If
                ndisp = ndisp + 1
            Next
            ' axisデータの設定
            If mode = 3 Or mode = 4 Then
                ' Arrowhead size: total length capped at maxr, then divided by 10, unless an r
                ' expression is given.
                If h > maxr Then h = maxr
                h = h / 10
                If ecurrent(i).r <> "" Then
                    st = ecurrent(i).r
                    st = set_param(st, 1, cn, cv)
                    st = set_param(st, 1, sn, sv)
                    h = valexp(0, st)
                End If
                ' The direction runs from the last point back to the one before, for barbs tilted
                ' ±30 degrees.
                recttospher(v1(0) - v2(0), v1(1) - v2(1), v1(2) - v2(2), r, theta, phi)

                a(0) = v2(0)
                a(1) = v2(1)
                a(2) = v2(2)
                a(3) = v2(0) + h * Sin(theta - PI / 6) * Cos(phi)
                a(4) = v2(1) + h * Sin(theta - PI / 6) * Sin(phi)
                a(5) = v2(2) + h * Cos(theta - PI / 6)
                g_3Dgraphdata(ndisp + 1, 1) = 2
                g_3Dgraphdata(ndisp + 1, 2) = ctr
                For k = 0 To 5
                    g_3Dgraphdata(ndisp + 1, 3 + k) = a(k)
                Next
                If mode = 3 Then
                    g_3Dgraphdata(ndisp + 1, 9) = 1
                ElseIf mode = 4 Then
                    g_3Dgraphdata(ndisp + 1, 9) = 3
                End If
                ndisp = ndisp + 1

                a(0) = v2(0)
                a(1) = v2(1)
                a(2) = v2(2)
                a(3) = v2(0) + h * Sin(theta + PI / 6) * Cos(phi)
                a(4) = v2(1) + h * Sin(theta + PI / 6) * Sin(phi)
                a(5) = v2(2) + h * Cos(theta + PI / 6)
                g_3Dgraphdata(ndisp + 1, 1) = 2
                g_3Dgraphdata(ndisp + 1, 2) = ctr
                For k = 0 To 5
                    g_3Dgraphdata(ndisp + 1, 3 + k) = a(k)
                Next
                If mode = 3 Then
                    g_3Dgraphdata(ndisp + 1, 9) = 1
                ElseIf mode = 4 Then
                    g_3Dgraphdata(ndisp + 1, 9) = 3
                End If
                ndisp = ndisp + 1

            End If

        Next

        Return 0

ERREXIT:
        ' On error the routine sets g_message to a Japanese notice about a problem drawing
        ' ecurrent before returning 1.
        g_message = "ecurrent の描画に問題があります。(disp_ecurrent)"

        Return 1

    End Function

    ''' <summary>
    ''' Linear search over the nconductor names that returns the index of the first match, or -1
    ''' when none matches or the list is empty. Option Compare Text makes the comparison ignore
    ''' letter case.
    ''' </summary>
    Private Function chk_cdens(ByVal st As String) As Integer
        Dim i As Integer

        For i = 0 To nconductor - 1
            If st = conductor(i).name Then
                Return i
            End If
        Next i

        Return -1

    End Function

End Class
