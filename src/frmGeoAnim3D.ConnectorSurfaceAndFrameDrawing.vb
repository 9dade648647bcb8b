' Builds one animation frame's display list for the 3D viewer. Each builder walks its own object
' array, puts the current time into the object's expressions through set_param and valexp, and
' skips objects whose time window or display-mode value excludes them. Each object that remains is
' appended as rows to g_3Dgraphdata at index ndisp + 1, and ndisp is then incremented. Connectors
' become line segments (plain, arrowed or coiled), function surfaces become one quadrilateral per
' grid cell, and text items become label rows. disp_result_anim resets ndisp to zero, runs the
' builders in a fixed order, and then either sets up the viewer window on the first frame or
' carries angle changes into it on later frames. Each builder returns 0 on success and 1 on any
' runtime error, and a 1 makes disp_result_anim stop both timers.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form

#Region "表示関数"

    ''' <summary>
    ''' Turns each active connector into line rows: column 1 holds 2, column 2 the colour, columns
    ''' 3–5 and 6–8 the two endpoints, and column 9 a style code. Modes 1, 3 and 5 write style 1,
    ''' modes 2 and 4 write 3, and mode 6 writes 2. Each pair of modes therefore shares its geometry
    ''' and differs only in that code.
    ''' </summary>
    Private Function disp_conn() As Integer
        On Error GoTo errhandle
        Dim i, j As Integer
        Dim h As Integer
        Dim n, x, y, z, r, phi, rr, tt As Double
        Dim x1, y1, z1, x2, y2, z2 As Double
        Dim n2, x3, y3, z3, x4, y4, z4, etheta, ephi As Double
        Dim st, ct, sp, cp, r1 As Double
        Dim n3 As Integer
        Dim catname(0) As String, catval(0) As Double
        Dim n0 As Integer
        Dim d(5) As Double
        Dim r0 As Double
        Dim ans As String
        Dim sval(2) As String
        Dim x5(2) As Double, x6(2) As Double

        ' Only the name TIME is substituted into connector expressions; catname and catval are
        ' single-element arrays because set_param is given a count of 1.
        catname(0) = "TIME"
        catval(0) = tim

        For i = 0 To nconn - 1
            ans = set_param(conn(i).dispmode, 1, catname, catval)
            n = valexp(0, ans)
            ' The time window is half-open: with starttime 0 and stoptime 5 the connector shows at
            ' 0 and 4.9 but not at 5. A negative display-mode value also hides it, even inside the
            ' window.
            If tim >= conn(i).starttime And tim < conn(i).stoptime And n >= 0 Then
                Select Case conn(i).mode
                    ' Modes 1 and 2 produce exactly one row: the straight segment from sx1 to sx2.
                    Case 1, 2
                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        ans = conn(i).c
                        ans = set_param(ans, 1, catname, catval)
                        ' Int rounds the colour expression down to a whole number, so 3.7 gives 3
                        ' and -0.5 gives -1.
                        g_3Dgraphdata(ndisp + 1, 2) = Int(valexp(0, ans))
                        For j = 0 To 2
                            sval(j) = conn(i).sx1(j)
                            sval(j) = set_param(sval(j), 1, catname, catval)
                            x5(j) = valexp(0, sval(j))
                        Next
                        For j = 0 To 2
                            sval(j) = conn(i).sx2(j)
                            sval(j) = set_param(sval(j), 1, catname, catval)
                            x6(j) = valexp(0, sval(j))
                        Next
                        For j = 0 To 2
                            g_3Dgraphdata(ndisp + 1, 3 + j) = x5(j)
                        Next
                        For j = 0 To 2
                            g_3Dgraphdata(ndisp + 1, 6 + j) = x6(j)
                        Next
                        If conn(i).mode = 1 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 2 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 3
                        End If
                        ndisp = ndisp + 1
                    ' Modes 3 and 4 emit three rows: the shaft, then two arrowhead strokes that
                    ' start at the sx2 end.
                    Case 3, 4
                        ans = conn(i).c
                        ans = set_param(ans, 1, catname, catval)
                        n0 = Int(valexp(0, ans))
                        For j = 0 To 2
                            sval(j) = conn(i).sx1(j)
                            sval(j) = set_param(sval(j), 1, catname, catval)
                            x5(j) = valexp(0, sval(j))
                        Next
                        For j = 0 To 2
                            sval(j) = conn(i).sx2(j)
                            sval(j) = set_param(sval(j), 1, catname, catval)
                            x6(j) = valexp(0, sval(j))
                        Next
                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        g_3Dgraphdata(ndisp + 1, 2) = n0
                        For j = 0 To 2
                            g_3Dgraphdata(ndisp + 1, 3 + j) = x5(j)
                        Next
                        For j = 0 To 2
                            g_3Dgraphdata(ndisp + 1, 6 + j) = x6(j)
                        Next
                        If conn(i).mode = 3 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 4 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 3
                        End If
                        ndisp = ndisp + 1

                        ' The default head length is one seventh of the shaft length, so a shaft
                        ' from (0,0,0) to (7,0,0) gives r = 1. A non-empty r expression replaces
                        ' this value outright.
                        r = ((x5(0) - x6(0)) ^ 2 + (x5(1) - x6(1)) ^ 2 + (x5(2) - x6(2)) ^ 2) ^ 0.5 / 7
                        If conn(i).r <> "" Then
                            ans = conn(i).r
                            ans = set_param(ans, 1, catname, catval)
                            r = valexp(0, ans)
                        End If
                        ' The vector here points from the tip back toward the tail. Turning it
                        ' into spherical angles lets each head stroke be built by tilting that
                        ' back direction 30 degrees in the polar angle tt while keeping the
                        ' azimuth phi.
                        recttospher(x5(0) - x6(0), x5(1) - x6(1), x5(2) - x6(2), rr, tt, phi)
                        d(0) = x6(0)
                        d(1) = x6(1)
                        d(2) = x6(2)
                        ' First stroke: it starts at the tip (sx2) and runs length r at polar
                        ' angle tt minus 30 degrees; d(0..5) fills columns 3 to 8.
                        d(3) = x6(0) + r * Math.Sin(tt - PI / 6) * Math.Cos(phi)
                        d(4) = x6(1) + r * Math.Sin(tt - PI / 6) * Math.Sin(phi)
                        d(5) = x6(2) + r * Math.Cos(tt - PI / 6)

                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        g_3Dgraphdata(ndisp + 1, 2) = n0
                        For j = 0 To 5
                            g_3Dgraphdata(ndisp + 1, 3 + j) = d(j)
                        Next
                        If conn(i).mode = 3 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 4 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 3
                        End If
                        ndisp = ndisp + 1

                        d(0) = x6(0)
                        d(1) = x6(1)
                        d(2) = x6(2)
                        ' The second stroke mirrors the first with tt plus 30 degrees. Both
                        ' strokes keep azimuth phi, so they straddle the shaft in the plane that
                        ' holds the shaft and the z axis.
                        d(3) = x6(0) + r * Math.Sin(tt + PI / 6) * Math.Cos(phi)
                        d(4) = x6(1) + r * Math.Sin(tt + PI / 6) * Math.Sin(phi)
                        d(5) = x6(2) + r * Math.Cos(tt + PI / 6)

                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        g_3Dgraphdata(ndisp + 1, 2) = n0
                        For j = 0 To 5
                            g_3Dgraphdata(ndisp + 1, 3 + j) = d(j)
                        Next
                        If conn(i).mode = 3 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 4 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 3
                        End If
                        ndisp = ndisp + 1
                    ' Modes 5 and 6 draw a coil: a short straight lead at each end, two joining
                    ' segments, and a helix of n2 * 12 segments at 30 degrees each. With n2 = 8
                    ' that is 96 segments, or eight full turns.
                    Case 5, 6
                        n2 = 8
                        If conn(i).r = "" Then
                            ' Without an r expression, the coil radius is a twentieth of maxr.
                            r0 = maxr / 20
                        Else
                            ans = conn(i).r
                            ans = set_param(ans, 1, catname, catval)
                            r0 = valexp(0, ans)
                        End If
                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        ans = conn(i).c
                        ans = set_param(ans, 1, catname, catval)
                        n3 = Int(valexp(0, ans))
                        For j = 0 To 2
                            sval(j) = conn(i).sx1(j)
                            sval(j) = set_param(sval(j), 1, catname, catval)
                            x5(j) = valexp(0, sval(j))
                        Next
                        For j = 0 To 2
                            sval(j) = conn(i).sx2(j)
                            sval(j) = set_param(sval(j), 1, catname, catval)
                            x6(j) = valexp(0, sval(j))
                        Next
                        ' Unlike the arrow case, the direction here runs from sx1 to sx2, so
                        ' (st*cp, st*sp, ct) below is the unit axis pointing toward sx2.
                        x = x6(0) - x5(0)
                        y = x6(1) - x5(1)
                        z = x6(2) - x5(2)
                        recttospher(x, y, z, rr, tt, phi)

                        r1 = r0
                        ' The lead length r1 is the coil radius capped at a third of the span. For
                        ' r0 = 2 and a span of 3, each lead is 1 long, which leaves at least a
                        ' third of the span for the helix. The helix radius itself stays r0.
                        If r1 > rr / 3 Then r1 = rr / 3

                        st = Math.Sin(tt)
                        ct = Math.Cos(tt)
                        sp = Math.Sin(phi)
                        cp = Math.Cos(phi)
                        ' (x1,y1,z1) is the inner end of the lead that starts at sx1.
                        x1 = x5(0) + r1 * st * cp
                        y1 = x5(1) + r1 * st * sp
                        z1 = x5(2) + r1 * ct
                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        g_3Dgraphdata(ndisp + h + 1, 2) = n3
                        g_3Dgraphdata(ndisp + 1, 3) = x5(0)
                        g_3Dgraphdata(ndisp + 1, 4) = x5(1)
                        g_3Dgraphdata(ndisp + 1, 5) = x5(2)
                        g_3Dgraphdata(ndisp + 1, 6) = x1
                        g_3Dgraphdata(ndisp + 1, 7) = y1
                        g_3Dgraphdata(ndisp + 1, 8) = z1
                        If conn(i).mode = 5 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 6 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 2
                        End If
                        ndisp = ndisp + 1
                        ' (x2,y2,z2) is the inner end of the lead that comes back from sx2.
                        x2 = x6(0) - r1 * st * cp
                        y2 = x6(1) - r1 * st * sp
                        z2 = x6(2) - r1 * ct
                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        g_3Dgraphdata(ndisp + h + 1, 2) = n3
                        g_3Dgraphdata(ndisp + 1, 3) = x6(0)
                        g_3Dgraphdata(ndisp + 1, 4) = x6(1)
                        g_3Dgraphdata(ndisp + 1, 5) = x6(2)
                        g_3Dgraphdata(ndisp + 1, 6) = x2
                        g_3Dgraphdata(ndisp + 1, 7) = y2
                        g_3Dgraphdata(ndisp + 1, 8) = z2
                        If conn(i).mode = 5 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 6 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 2
                        End If
                        ndisp = ndisp + 1

                        ' The gap between the lead ends is split into n2 * 12 + 2 equal axial
                        ' steps: one for each joining segment and the rest for the helix. With n2
                        ' = 8 that makes 98 steps.
                        x = x2 - x1
                        y = y2 - y1
                        z = z2 - z1
                        x = x / (n2 * 12 + 2)
                        y = y / (n2 * 12 + 2)
                        z = z / (n2 * 12 + 2)
                        x3 = x1
                        ' The offset added to x1 + step equals the helix point at angle phi, so
                        ' this joining segment ends exactly where the first helix segment starts.
                        x4 = x1 + x - r0 * (1 + ct) * sp * cp
                        y3 = y1
                        y4 = y1 + y + r0 * (cp ^ 2 - ct * sp ^ 2)
                        z3 = z1
                        z4 = z1 + z + r0 * st * sp
                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        g_3Dgraphdata(ndisp + 1, 2) = n3
                        g_3Dgraphdata(ndisp + 1, 3) = x3
                        g_3Dgraphdata(ndisp + 1, 4) = y3
                        g_3Dgraphdata(ndisp + 1, 5) = z3
                        g_3Dgraphdata(ndisp + 1, 6) = x4
                        g_3Dgraphdata(ndisp + 1, 7) = y4
                        g_3Dgraphdata(ndisp + 1, 8) = z4
                        If conn(i).mode = 5 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 6 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 2
                        End If
                        ndisp = ndisp + 1
                        x3 = x2
                        ' 96 steps of 30 degrees add up to 16*pi, so the helix's last point has
                        ' the same radial offset as its first and sits one axial step before
                        ' (x2,y2,z2). This segment links that point to the lead end.
                        x4 = x2 - x - r0 * (1 + ct) * sp * cp
                        y3 = y2
                        y4 = y2 - y + r0 * (cp ^ 2 - ct * sp ^ 2)
                        z3 = z2
                        z4 = z2 - z + r0 * st * sp
                        g_3Dgraphdata(ndisp + 1, 1) = 2
                        g_3Dgraphdata(ndisp + 1, 2) = n3
                        g_3Dgraphdata(ndisp + 1, 3) = x3
                        g_3Dgraphdata(ndisp + 1, 4) = y3
                        g_3Dgraphdata(ndisp + 1, 5) = z3
                        g_3Dgraphdata(ndisp + 1, 6) = x4
                        g_3Dgraphdata(ndisp + 1, 7) = y4
                        g_3Dgraphdata(ndisp + 1, 8) = z4
                        If conn(i).mode = 5 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 1
                        ElseIf conn(i).mode = 6 Then
                            g_3Dgraphdata(ndisp + 1, 9) = 2
                        End If
                        ndisp = ndisp + 1
                        ' x5 is reused as the helix origin, one axial step past (x1,y1,z1); the
                        ' sx1 coordinates it held are not read again.
                        etheta = PI / 6
                        ephi = phi
                        x5(0) = x1 + x
                        x5(1) = y1 + y
                        x5(2) = z1 + z
                        For j = 0 To n2 * 12 - 1
                            ' Each helix point is the origin plus step * j plus r0 times a
                            ' rotating radial vector. That vector combines (-sp, cp, 0) and
                            ' (-ct*cp, -ct*sp, st), which are both perpendicular to the axis, so
                            ' every point lies r0 from the axis line.
                            x3 = x5(0) + x * j + r0 * (-sp * Math.Cos(etheta * j + ephi) - ct * cp * Math.Sin(etheta * j + ephi))
                            x4 = x5(0) + x * (j + 1) + r0 * (-sp * Math.Cos(etheta * (j + 1) + ephi) - ct * cp * Math.Sin(etheta * (j + 1) + ephi))
                            y3 = x5(1) + y * j + r0 * (cp * Math.Cos(etheta * j + ephi) - ct * sp * Math.Sin(etheta * j + ephi))
                            y4 = x5(1) + y * (j + 1) + r0 * (cp * Math.Cos(etheta * (j + 1) + ephi) - ct * sp * Math.Sin(etheta * (j + 1) + ephi))
                            z3 = x5(2) + z * j + r0 * st * Math.Sin(etheta * j + ephi)
                            z4 = x5(2) + z * (j + 1) + r0 * st * Math.Sin(etheta * (j + 1) + ephi)
                            g_3Dgraphdata(ndisp + 1, 1) = 2
                            g_3Dgraphdata(ndisp + 1, 2) = n3
                            g_3Dgraphdata(ndisp + 1, 3) = x3
                            g_3Dgraphdata(ndisp + 1, 4) = y3
                            g_3Dgraphdata(ndisp + 1, 5) = z3
                            g_3Dgraphdata(ndisp + 1, 6) = x4
                            g_3Dgraphdata(ndisp + 1, 7) = y4
                            g_3Dgraphdata(ndisp + 1, 8) = z4
                            If conn(i).mode = 5 Then
                                g_3Dgraphdata(ndisp + 1, 9) = 1
                            ElseIf conn(i).mode = 6 Then
                                g_3Dgraphdata(ndisp + 1, 9) = 2
                            End If
                            ndisp = ndisp + 1
                        Next
                End Select
            End If
        Next
        disp_conn = 0
        Exit Function

' An error in any connector abandons the rest of the list and returns 1. Rows already appended
' stay in g_3Dgraphdata and remain counted in ndisp.
errhandle:
        disp_conn = 1
    End Function

    ''' <summary>
    ''' Tessellates each active function surface into div × div quadrilateral rows. Columns 3–14
    ''' hold the four corners in the order (p1,q1), (p2,q1), (p2,q2), (p1,q2). Column 2 holds the
    ''' colour, column 15 the transparency and column 16 the paint setting. The function gives the
    ''' third coordinate from the two grid coordinates.
    ''' </summary>
    Private Function disp_funcz() As Integer
        On Error GoTo errhandle
        Dim i, j, k As Integer
        Dim ans As String
        Dim catname(0) As String, catval(0) As Double
        Dim sxyz(1) As String
        Dim xyz(1) As Double
        Dim sxyz2(2) As String, ansexp As String
        Dim x(2) As Double
        Dim p1, p2, q1, q2, q0 As Double
        Dim xi(2) As Double
        Dim div As Integer
        Dim xmin, ymin, xmax, ymax, dx, dy As Double
        Dim tr As Double

        catname(0) = "TIME"
        catval(0) = tim

        Dim a As Double
        Dim n2 As Integer
        Dim color, sxmode, n, nx, ny As Integer
        For i = 0 To nfuncz - 1
            ans = set_param(funcz(i).dispmode, 1, catname, catval)
            a = valexp(0, ans)
            If tim >= funcz(i).starttime And tim < funcz(i).stoptime And a >= 0 Then
                xmin = funcz(i).xmin
                ymin = funcz(i).ymin
                xmax = funcz(i).xmax
                ymax = funcz(i).ymax
                div = funcz(i).div
                ' dx and dy are the cell sizes; with xmin 0, xmax 2 and div 4, dx is 0.5. If div
                ' is zero or less, both loops below are empty and nothing is emitted.
                dx = (xmax - xmin) / div
                dy = (ymax - ymin) / div
                ' When no tr expression is given, the transparency defaults to 1.
                If funcz(i).tr <> "" Then
                    ans = set_param(funcz(i).tr, 1, catname, catval)
                    tr = valexp(0, ans)
                Else
                    tr = 1
                End If
                ' TIME is substituted once per surface; the two grid variables are substituted
                ' separately at each corner below.
                ansexp = set_param(funcz(i).func, 1, catname, catval)
                ' xyz picks which pair of axes forms the grid: 0 uses X,Y with the value as Z, 1
                ' uses Y,Z with the value as X, and 2 uses Z,X with the value as Y.
                If funcz(i).xyz = 0 Then
                    sxyz(0) = "X"
                    sxyz(1) = "Y"
                ElseIf funcz(i).xyz = 1 Then
                    sxyz(0) = "Y"
                    sxyz(1) = "Z"
                ElseIf funcz(i).xyz = 2 Then
                    sxyz(0) = "Z"
                    sxyz(1) = "X"
                End If
                For j = 0 To div - 1
                    For k = 0 To div - 1

                        ' Cell (j,k) spans [p1,p2] × [q1,q2]. p2 and q2 are computed from j+1 and
                        ' k+1, so the last cell ends at xmax and ymax up to rounding.
                        p1 = xmin + dx * j
                        q1 = ymin + dy * k
                        p2 = xmin + dx * (j + 1)
                        q2 = ymin + dy * (k + 1)

                        ' Type code 4 rows carry four corners, unlike the type 2 line rows written
                        ' by disp_conn.
                        g_3Dgraphdata(ndisp + 1, 1) = 4

                        xyz(0) = p1
                        xyz(1) = q1
                        ' With imode 0, the colour is an expression in the grid variables and
                        ' TIME, evaluated only at the cell's (p1,q1) corner, so each cell gets one
                        ' flat colour.
                        If funcz(i).imode = 0 Then
                            ans = funcz(i).c
                            ans = set_param(ans, 2, sxyz, xyz)
                            ans = set_param(ans, 1, catname, catval)
                            color = valexp(0, ans)
                            g_3Dgraphdata(ndisp + 1, 2) = color
                        Else
                            ' Image and palette colours are written on every frame.
                            sxmode = funcz(i).imode
                            ' An imode larger in magnitude than g_maximage selects from the
                            ' g_color palette instead of an image. Mod 16 keeps that index between
                            ' 0 and 15.
                            If Math.Abs(sxmode) > g_maximage Then
                                color = color_to_int(g_color(Math.Abs(sxmode + 8) Mod 16))
                            Else
                                ' A positive imode maps image columns along j and flips the rows,
                                ' so k = 0 samples the bottom of the image. For div 10 and a 200 ×
                                ' 100 image, cell j = 3, k = 0 samples pixel (60, 90). A negative
                                ' imode swaps the roles of j and k.
                                If sxmode > 0 Then
                                    nx = g_image(sxmode - 1).Width
                                    ny = g_image(sxmode - 1).Height
                                    n = Int(j / div * nx)
                                    n2 = Int((div - k - 1) / div * ny)
                                ElseIf sxmode < 0 Then
                                    nx = g_image(Math.Abs(sxmode) - 1).Width
                                    ny = g_image(Math.Abs(sxmode) - 1).Height
                                    n = Int(k / div * nx)
                                    n2 = Int((div - j - 1) / div * ny)
                                End If
                                ' The image index is |imode| - 1, so an imode of 1 or -1 reads the
                                ' first entry of g_image.
                                color = color_to_int(g_image(Math.Abs(sxmode) - 1).GetPixel(n, n2))
                            End If
                            g_3Dgraphdata(ndisp + 1, 2) = color
                        End If

                        xyz(0) = p1
                        xyz(1) = q1
                        ' For each corner, the grid values are substituted into the
                        ' TIME-substituted expression, and the result is placed by the axis order
                        ' chosen above. For xyz 2, the corner is written as X = q, Y = value, Z =
                        ' p.
                        ans = set_param(ansexp, 2, sxyz, xyz)
                        q0 = valexp(0, ans)
                        If funcz(i).xyz = 0 Then
                            g_3Dgraphdata(ndisp + 1, 3) = p1
                            g_3Dgraphdata(ndisp + 1, 4) = q1
                            g_3Dgraphdata(ndisp + 1, 5) = q0
                        ElseIf funcz(i).xyz = 1 Then
                            g_3Dgraphdata(ndisp + 1, 3) = q0
                            g_3Dgraphdata(ndisp + 1, 4) = p1
                            g_3Dgraphdata(ndisp + 1, 5) = q1
                        Else
                            g_3Dgraphdata(ndisp + 1, 3) = q1
                            g_3Dgraphdata(ndisp + 1, 4) = q0
                            g_3Dgraphdata(ndisp + 1, 5) = p1
                        End If

                        xyz(0) = p2
                        xyz(1) = q1
                        ans = set_param(ansexp, 2, sxyz, xyz)
                        q0 = valexp(0, ans)
                        If funcz(i).xyz = 0 Then
                            g_3Dgraphdata(ndisp + 1, 6) = p2
                            g_3Dgraphdata(ndisp + 1, 7) = q1
                            g_3Dgraphdata(ndisp + 1, 8) = q0
                        ElseIf funcz(i).xyz = 1 Then
                            g_3Dgraphdata(ndisp + 1, 6) = q0
                            g_3Dgraphdata(ndisp + 1, 7) = p2
                            g_3Dgraphdata(ndisp + 1, 8) = q1
                        Else
                            g_3Dgraphdata(ndisp + 1, 6) = q1
                            g_3Dgraphdata(ndisp + 1, 7) = q0
                            g_3Dgraphdata(ndisp + 1, 8) = p2
                        End If

                        xyz(0) = p2
                        xyz(1) = q2
                        ans = set_param(ansexp, 2, sxyz, xyz)
                        q0 = valexp(0, ans)
                        If funcz(i).xyz = 0 Then
                            g_3Dgraphdata(ndisp + 1, 9) = p2
                            g_3Dgraphdata(ndisp + 1, 10) = q2
                            g_3Dgraphdata(ndisp + 1, 11) = q0
                        ElseIf funcz(i).xyz = 1 Then
                            g_3Dgraphdata(ndisp + 1, 9) = q0
                            g_3Dgraphdata(ndisp + 1, 10) = p2
                            g_3Dgraphdata(ndisp + 1, 11) = q2
                        Else
                            g_3Dgraphdata(ndisp + 1, 9) = q2
                            g_3Dgraphdata(ndisp + 1, 10) = q0
                            g_3Dgraphdata(ndisp + 1, 11) = p2
                        End If

                        xyz(0) = p1
                        xyz(1) = q2
                        ans = set_param(ansexp, 2, sxyz, xyz)
                        q0 = valexp(0, ans)
                        If funcz(i).xyz = 0 Then
                            g_3Dgraphdata(ndisp + 1, 12) = p1
                            g_3Dgraphdata(ndisp + 1, 13) = q2
                            g_3Dgraphdata(ndisp + 1, 14) = q0
                        ElseIf funcz(i).xyz = 1 Then
                            g_3Dgraphdata(ndisp + 1, 12) = q0
                            g_3Dgraphdata(ndisp + 1, 13) = p1
                            g_3Dgraphdata(ndisp + 1, 14) = q2
                        Else
                            g_3Dgraphdata(ndisp + 1, 12) = q2
                            g_3Dgraphdata(ndisp + 1, 13) = q0
                            g_3Dgraphdata(ndisp + 1, 14) = p1
                        End If
                        ' A tr above 1 is written as an empty string instead of a number.
                        If tr <= 1 Then
                            g_3Dgraphdata(ndisp + 1, 15) = tr
                        Else
                            g_3Dgraphdata(ndisp + 1, 15) = ""
                        End If
                        ' A paint value of 1 is stored as an empty string; any other value is
                        ' copied unchanged.
                        If funcz(i).paint = 1 Then
                            g_3Dgraphdata(ndisp + 1, 16) = ""
                        Else
                            g_3Dgraphdata(ndisp + 1, 16) = funcz(i).paint
                        End If

                        ndisp = ndisp + 1
                    Next
                Next
            End If
        Next
        disp_funcz = 0
        Exit Function

errhandle:
        disp_funcz = 1
    End Function

    ''' <summary>
    ''' Emits one label row per active text item: column 1 holds -99, column 2 the colour, columns
    ''' 3–5 the position, column 6 the text, and column 7 the font size (an empty string when none
    ''' is set). The colour uses CInt, which rounds to nearest with ties to even (2.5 gives 2, 3.5
    ''' gives 4), whereas the other builders use Int, which rounds down.
    ''' </summary>
    Private Function disp_strdata() As Integer
        On Error GoTo errhandle
        Dim i, j As Integer
        Dim ans As String
        Dim catname(0) As String, catval(0) As Double
        Dim sx(2) As String
        Dim y As Double
        Dim str As String

        catname(0) = "TIME"
        catval(0) = tim

        For i = 0 To nstrdata - 1
            ans = set_param(strdata(i).dispmode, 1, catname, catval)
            y = valexp(0, ans)
            If tim >= strdata(i).starttime And tim < strdata(i).stoptime And y >= 0 Then
                g_3Dgraphdata(ndisp + 1, 1) = -99
                ans = set_param(strdata(i).c, 1, catname, catval)
                g_3Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, ans))
                For j = 0 To 2
                    sx(j) = strdata(i).sx(j)
                    sx(j) = set_param(sx(j), 1, catname, catval)
                    g_3Dgraphdata(ndisp + 1, 3 + j) = valexp(0, sx(j))
                Next
                ' str_setvar gets the raw time plus the item's lp and format fields to build the
                ' displayed text; this text is not passed through set_param.
                str = str_setvar(strdata(i).str, tim, strdata(i).lp, strdata(i).format)
                g_3Dgraphdata(ndisp + 1, 6) = str
                If strdata(i).fsize <> "" Then
                    ans = strdata(i).fsize
                    ans = set_param(ans, 1, catname, catval)
                    g_3Dgraphdata(ndisp + 1, 7) = valexp(0, ans)
                Else
                    g_3Dgraphdata(ndisp + 1, 7) = ""
                End If
                ndisp = ndisp + 1
            End If
        Next
        disp_strdata = 0
        Exit Function

errhandle:
        disp_strdata = 1
    End Function

    ''' <summary>
    ''' Rebuilds the whole frame and hands it to the viewer. The order of the builder calls fixes
    ''' the order of the rows in g_3Dgraphdata. Returns 0 on success, or 1 with g_message set and
    ''' both timers stopped when a builder fails or any other error occurs.
    ''' </summary>
    Private Function disp_result_anim() As Integer
        On Error GoTo errhandle
        g_3Dgraphcaption = "3次元幾何アニメーション"
        g_3Dgraphtype = 10

        Dim mssg As Integer
        Dim ret As Integer
        ' This reset must come before the builders, which all append at ndisp + 1. It makes every
        ' frame overwrite rows from 1 upward.
        ndisp = 0
        ret = disp_ball()
        If ret = 1 Then GoTo errhandle
        ret = disp_tri()
        If ret = 1 Then GoTo errhandle
        ret = disp_poly()
        If ret = 1 Then GoTo errhandle
        ret = disp_spher()
        If ret = 1 Then GoTo errhandle
        ret = disp_box()
        If ret = 1 Then GoTo errhandle
        ret = disp_conn()
        If ret = 1 Then GoTo errhandle
        ret = disp_funcz()
        If ret = 1 Then GoTo errhandle
        ret = disp_param1()
        If ret = 1 Then GoTo errhandle
        ret = disp_param2()
        If ret = 1 Then GoTo errhandle
        ret = disp_strdata()
        If ret = 1 Then GoTo errhandle

        ' On the first frame (tim 0 while start is 0), start is set to 1, so later frames take the
        ' Else branch for as long as start stays 1.
        If tim = 0 And start = 0 Then
            start = 1
            ' When start2 is 1, an existing viewer window is reused. Otherwise any open viewer is
            ' disposed and replaced with a new instance.
            If start2 = 1 Then
                If IsNothing(g_frmView3D) Then g_frmView3D = New frmView3D
            Else
                If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
                g_frmView3D = New frmView3D
            End If
            ' Each form setting is reduced to 0 or the viewer's non-zero code: any non-zero
            ' blackmode, axismode or cutmode becomes 1, and a non-zero noframe becomes 2.
            g_frmView3D.forecolormode = 2
            If blackmode = 0 Then
                g_frmView3D.backcolormode = 0
            Else
                g_frmView3D.backcolormode = 1
            End If
            g_frmView3D.centermode = 1
            If axismode = 0 Then
                g_frmView3D.graph_dispaxis3d = 0
            Else
                g_frmView3D.graph_dispaxis3d = 1
            End If
            If cutmode = 0 Then
                g_frmView3D.graph_cutmode = 0
            Else
                g_frmView3D.graph_cutmode = 1
            End If
            If noframe = 0 Then
                g_frmView3D.graph_wframe3d = 0
            Else
                g_frmView3D.graph_wframe3d = 2
            End If
            g_frmView3D.centermode = 0
            g_frmView3D.graph_disprange3d = 0
            ' The initial tilt is the user angle plus 60 degrees, converted to radians, so an
            ' angle of 0 gives pi/3. The rotation converts directly.
            g_frmView3D.theta1 = PI * (60 + angle) / 180
            g_frmView3D.graph_angle = 0
            g_frmView3D.theta3 = PI * (rotation) / 180
            g_frmView3D.graph_rotation = 0
            ' angle0 and rotation0 record the values already applied, so later frames add only the
            ' change since then.
            angle0 = angle
            rotation0 = rotation
            g_frmView3D.pctGraph.Refresh()
        Else
            ' Later frames start from the orientation the viewer currently holds and add only the
            ' change in angle and rotation since the last frame. For example, if theta1 is 90
            ' degrees and angle moved from 10 to 15, theta1 becomes 95 degrees.
            pangle = g_frmView3D.theta1 * 180 / PI
            protation = g_frmView3D.theta3 * 180 / PI
            g_frmView3D.theta1 = PI * (pangle + angle - angle0) / 180
            g_frmView3D.graph_angle = 0
            g_frmView3D.theta3 = PI * (protation + rotation - rotation0) / 180
            g_frmView3D.graph_rotation = 0
            angle0 = angle
            rotation0 = rotation
            g_frmView3D.set_model3D()
            g_frmView3D.pctGraph.Refresh()
        End If

        disp_result_anim = 0
        Exit Function

' Stopping and disabling both timers halts the animation; g_message receives the error text and
' the function returns 1.
errhandle:
        Timer1.Stop()
        Timer1.Enabled = False
        Timer2.Stop()
        Timer2.Enabled = False
        mssg = 1
        g_message = "動画の設定に問題があります。(disp_result_anim)"
        disp_result_anim = mssg
        Exit Function
    End Function
#End Region
End Class
