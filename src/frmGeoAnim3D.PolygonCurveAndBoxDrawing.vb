' Turns the scene's flat polygons, parametric curves, parametric surfaces and boxes into rows of
' the shared g_3Dgraphdata table for the current time tim. Each function walks its own array
' (poly, param1, param2 or box) and evaluates that shape's expression strings. It first passes
' each string through set_param with parameter names and values (TIME, plus PHI, U or V), then
' through valexp. It writes one row per quad or line at index ndisp + 1 and then advances ndisp.
' Quad rows carry code 4 and four corners in columns 3 to 14, line rows carry code 2 and two
' endpoints in columns 3 to 8, and column 2 holds a colour number. Each function starts at the
' current ndisp and returns 0 on success or 1 after any runtime error, so they can fill one table
' in turn.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Public Class frmGeoAnim3D
	Inherits System.Windows.Forms.Form
#Region "描画データ"
    '描画データ
    '多角形データ
    '直方体データ
    '紐(中心を通るもの)データ
    '紐(中心を取らないもの)データ

#End Region

    ''' <summary>
    ''' 多角形描画
    ''' </summary>
    ''' <returns></returns>
    Private Function disp_poly() As Integer

        ' define local parameters
        Dim i, j, k As Integer
        ' Splits each visible polygon into a disc grid of rdiv rings by n sectors and emits one
        ' quad per cell, so rdiv = 2 and n = 6 yield 12 rows whose outer edge is a hexagon, since
        ' adjacent corners are joined by straight chords.
        Dim tparam(0) As String
        Dim vtparam(0) As Double
        Dim paramname(2) As String
        Dim buf As String
        Dim vparam(2) As Double
        Dim theta As Double
        Dim ang As Double
        Dim dr As Double
        Dim du As Double
        Dim ux, uy, uz As Double
        Dim vx, vy, vz As Double
        Dim wx, wy, wz As Double
        Dim v(2) As Double
        Dim phi As Double
        Dim rot As Double
        Dim r, l As Double
        Dim rdiv, n As Integer

        ' PHI is bound separately from TIME so only the colour expression sees the angle of the
        ' sector being drawn.
        Dim tpolyname(0) As String
        Dim tpoly(0) As Double

        ' Any runtime error jumps to evrr and returns 1; rows written before the failure stay in
        ' the table and ndisp keeps counting them.
        On Error GoTo evrr
        '媒介変数名の設定
        tparam(0) = "TIME"
        vtparam(0) = tim

        tpolyname(0) = "PHI"

        '多角形
        For i = 0 To npoly - 1
            ' A shape is drawn only while starttime <= tim < stoptime and its dispmode expression
            ' gives zero or more; at tim = stoptime it is already hidden.
            buf = set_param(poly(i).dispmode, 1, tparam, vtparam)
            If tim >= poly(i).starttime And tim < poly(i).stoptime And valexp(0, buf) >= 0 Then
                '離散化数
                rdiv = poly(i).rdiv
                n = poly(i).n

                ' The three sx expressions give the centre, which is added to every rotated corner
                ' at the end.
                For j = 0 To 2
                    paramname(j) = poly(i).sx(j)
                    paramname(j) = set_param(paramname(j), 1, tparam, vtparam)
                    v(j) = valexp(0, paramname(j))
                Next

                buf = set_param(poly(i).r, 1, tparam, vtparam)
                r = valexp(0, buf)
                buf = set_param(poly(i).theta, 1, tparam, vtparam)
                ' theta, phi and rot are entered in degrees and converted here, e.g. 90 becomes PI
                ' / 2.
                theta = valexp(0, buf) * PI / 180.0#
                buf = set_param(poly(i).phi, 1, tparam, vtparam)
                phi = valexp(0, buf) * PI / 180.0#
                buf = set_param(poly(i).rot, 1, tparam, vtparam)
                rot = valexp(0, buf) * PI / 180.0#
                'descrete definition
                dr = r / rdiv
                ' dr is the ring width and du the sector angle: r = 10, rdiv = 2, n = 4 give dr =
                ' 5 and du = PI / 2, so cell k = 1, j = 0 spans radii 5 to 10 between angles 0 and
                ' PI / 2 before rot.
                du = 2 * PI / n

                ' If rdiv or n is zero or negative these loops do not run and the polygon adds no
                ' rows.
                For k = 0 To rdiv - 1
                    For j = 0 To n - 1
                        ' On the innermost ring l is 0, so the first and last corners both fall on
                        ' the centre and the quad collapses to a triangle.
                        l = dr * k
                        ang = du * j
                        ' The corners go into columns 3-5, 6-8, 9-11 and 12-14 as inner-start,
                        ' outer-start, outer-end, inner-end, which walks around the cell.
                        g_3Dgraphdata(ndisp + 1, 1) = 4
                        buf = set_param(poly(i).c, 1, tparam, vtparam)
                        ' PHI is the sector's start angle in degrees, e.g. n = 6 and j = 2 give
                        ' 120, letting the colour vary by sector; CInt then rounds the result.
                        tpoly(0) = (360 * j) / n
                        buf = set_param(buf, 1, tpolyname, tpoly)
                        g_3Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, buf))
                        'rectangular coordinate of r,theta
                        ux = l * Cos(ang + rot)
                        ' Each corner is placed in the local x-y plane with rot added to its
                        ' angle, turned by theta in the x-z plane, turned by phi in the x-y plane,
                        ' then shifted by the centre; the same steps repeat for all four corners.
                        uy = l * Sin(ang + rot)
                        uz = 0
                        'rotation for theta
                        vx = ux * Cos(theta) + uz * Sin(theta)
                        vy = uy
                        vz = -ux * Sin(theta) + uz * Cos(theta)
                        'rotation for phi
                        wx = vx * Cos(phi) + vy * Sin(phi)
                        ' With +Sin in wx and -Sin in wy, the point (1, 0) goes to (cos phi, -sin
                        ' phi), so a positive phi turns clockwise seen from +z, opposite to rot.
                        wy = -vx * Sin(phi) + vy * Cos(phi)
                        wz = vz
                        g_3Dgraphdata(ndisp + 1, 3) = wx + v(0)
                        g_3Dgraphdata(ndisp + 1, 4) = wy + v(1)
                        g_3Dgraphdata(ndisp + 1, 5) = wz + v(2)
                        'rectangular coordinate of r,theta
                        ux = (l + dr) * Cos(ang + rot)
                        ' The second corner lies one ring outward at the same angle as the first.
                        uy = (l + dr) * Sin(ang + rot)
                        uz = 0
                        'rotation for theta
                        vx = ux * Cos(theta) + uz * Sin(theta)
                        vy = uy
                        vz = -ux * Sin(theta) + uz * Cos(theta)
                        'rotation for phi
                        wx = vx * Cos(phi) + vy * Sin(phi)
                        wy = -vx * Sin(phi) + vy * Cos(phi)
                        wz = vz
                        g_3Dgraphdata(ndisp + 1, 6) = wx + v(0)
                        g_3Dgraphdata(ndisp + 1, 7) = wy + v(1)
                        g_3Dgraphdata(ndisp + 1, 8) = wz + v(2)
                        'rectangular coordinate of r,theta
                        ux = (l + dr) * Cos(ang + du + rot)
                        uy = (l + dr) * Sin(ang + du + rot)
                        uz = 0
                        'rotation for theta
                        vx = ux * Cos(theta) + uz * Sin(theta)
                        vy = uy
                        vz = -ux * Sin(theta) + uz * Cos(theta)
                        'rotation for phi
                        wx = vx * Cos(phi) + vy * Sin(phi)
                        wy = -vx * Sin(phi) + vy * Cos(phi)
                        wz = vz
                        g_3Dgraphdata(ndisp + 1, 9) = wx + v(0)
                        g_3Dgraphdata(ndisp + 1, 10) = wy + v(1)
                        g_3Dgraphdata(ndisp + 1, 11) = wz + v(2)
                        'rectangular coordinate of r,theta
                        ux = l * Cos(ang + du + rot)
                        uy = l * Sin(ang + du + rot)
                        uz = 0
                        'rotation for theta
                        vx = ux * Cos(theta) + uz * Sin(theta)
                        vy = uy
                        vz = -ux * Sin(theta) + uz * Cos(theta)
                        'rotation for phi
                        wx = vx * Cos(phi) + vy * Sin(phi)
                        wy = -vx * Sin(phi) + vy * Cos(phi)
                        wz = vz
                        g_3Dgraphdata(ndisp + 1, 12) = wx + v(0)
                        g_3Dgraphdata(ndisp + 1, 13) = wy + v(1)
                        g_3Dgraphdata(ndisp + 1, 14) = wz + v(2)
                        ' Column 15 takes the evaluated tr value as is, or an empty entry when tr
                        ' is blank.
                        If poly(i).tr <> "" Then
                            buf = set_param(poly(i).tr, 1, tparam, vtparam)
                            g_3Dgraphdata(ndisp + 1, 15) = valexp(0, buf)
                        Else
                            g_3Dgraphdata(ndisp + 1, 15) = ""
                        End If

                        ' A paint value of 1 is stored as an empty entry, any other value
                        ' unchanged.
                        If poly(i).paint = 1 Then
                            g_3Dgraphdata(ndisp + 1, 16) = ""
                        Else
                            g_3Dgraphdata(ndisp + 1, 16) = poly(i).paint
                        End If
                        ' Advancing ndisp after each row keeps ndisp + 1 as the next free row for
                        ' this and the following functions.
                        ndisp = ndisp + 1
                    Next j
                Next k
            End If
        Next i
        disp_poly = 0
        Exit Function
evrr:
        disp_poly = 1
    End Function
    ''' <summary>
    ''' param1の描画関数
    ''' </summary>
    ''' <returns></returns>
    Private Function disp_param1() As Integer

        ' define local parameters
        Dim i, j, k As Integer
        ' Traces each visible curve by sampling its sx expressions at U = 0, 1/div, ..., 1 and
        ' writing one line row per step; modes 3 and 4 add a two-stroke chevron at the U = 1 end.
        Dim tparam(0) As String
        Dim vtparam(0) As Double
        Dim paramname(2) As String
        Dim buf As String
        Dim vparamname(0) As String
        Dim vparam(0) As Double
        Dim v(2) As Double
        Dim t As Double
        Dim div, mode As Integer
        Dim vv(2) As Double
        Dim r, theta, phi As Double
        Dim tpoint(5) As Double
        Dim tt As Integer
        Dim l As Double

        ' An error jumps to evrr, which sets g_message and returns 1; rows already written stay.
        On Error GoTo evrr
        '媒介変数名の設定
        tparam(0) = "TIME"
        vtparam(0) = tim
        vparamname(0) = "U"

        '紐
        For i = 0 To nparam1 - 1
            buf = set_param(param1(i).dispmode, 1, tparam, vtparam)
            If tim >= param1(i).starttime And tim < param1(i).stoptime And valexp(0, buf) >= 0 Then
                '離散化数
                div = param1(i).div
                mode = param1(i).mode
                '媒介変数の刻み
                t = 1.0# / div
                ' t is the U step and l sums segment lengths to size the chevron; with div = 0, t
                ' is infinite and the loop below is skipped.
                l = 0
                For k = 0 To div - 1
                    'ひもの長さ
                    vparam(0) = k * t
                    For j = 0 To 2
                        paramname(j) = param1(i).sx(j)
                        ' U is substituted before TIME, so both names are resolved before valexp
                        ' evaluates the string.
                        paramname(j) = set_param(paramname(j), 1, vparamname, vparam)
                        paramname(j) = set_param(paramname(j), 1, tparam, vtparam)
                        v(j) = valexp(0, paramname(j))
                    Next
                    ' The end sample equals the next step's start, so consecutive rows share
                    ' endpoints and join into one polyline.
                    vparam(0) = (k + 1) * t
                    For j = 0 To 2
                        paramname(j) = param1(i).sx(j)
                        paramname(j) = set_param(paramname(j), 1, vparamname, vparam)
                        paramname(j) = set_param(paramname(j), 1, tparam, vtparam)
                        vv(j) = valexp(0, paramname(j))
                    Next
                    ' The colour is evaluated with U at the segment's end, since vparam still
                    ' holds (k + 1) * t here.
                    buf = param1(i).c
                    buf = set_param(buf, 1, vparamname, vparam)
                    buf = set_param(buf, 1, tparam, vtparam)
                    tt = CInt(valexp(0, buf))
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = tt
                    g_3Dgraphdata(ndisp + 1, 3) = v(0)
                    g_3Dgraphdata(ndisp + 1, 4) = v(1)
                    g_3Dgraphdata(ndisp + 1, 5) = v(2)
                    g_3Dgraphdata(ndisp + 1, 6) = vv(0)
                    g_3Dgraphdata(ndisp + 1, 7) = vv(1)
                    g_3Dgraphdata(ndisp + 1, 8) = vv(2)
                    ' Adds this segment's Euclidean length, e.g. (0,0,0) to (3,4,0) adds 5.
                    l = l + ((v(0) - vv(0)) ^ 2 + (v(1) - vv(1)) ^ 2 + (v(2) - vv(2)) ^ 2) ^ 0.5
                    ' Column 9 gets 1 for modes 1 and 3 and 3 for modes 2 and 4, so a chevron mode
                    ' draws its curve like its plain counterpart; other modes do not set column 9.
                    If mode = 1 Or mode = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf mode = 2 Or mode = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If

                    ndisp = ndisp + 1
                Next k
                If mode = 3 Or mode = 4 Then 'シェブロンも描く
                    ' Chevron size is a tenth of the curve length capped at maxr, e.g. length 50
                    ' with maxr 20 gives 2; a non-empty r expression replaces it, evaluated with U
                    ' = 1 as left by the last step.
                    If l > maxr Then l = maxr
                    l = l / 10
                    If param1(i).r <> "" Then
                        buf = param1(i).r
                        buf = set_param(buf, 1, vparamname, vparam)
                        buf = set_param(buf, 1, tparam, vtparam)
                        l = valexp(0, buf)
                    End If
                    ' After the loop v and vv hold the last segment, so v - vv points back along
                    ' the curve from its end; the lines below read theta as a polar angle from +z
                    ' and phi as an azimuth in the x-y plane.
                    recttospher(v(0) - vv(0), v(1) - vv(1), v(2) - vv(2), r, theta, phi)
                    tpoint(0) = vv(0)
                    tpoint(1) = vv(1)
                    tpoint(2) = vv(2)
                    ' Each stroke runs length l from the end point along the backward direction
                    ' tilted by PI / 6 in polar angle, minus for this arm and plus for the next.
                    tpoint(3) = vv(0) + l * Sin(theta - PI / 6) * Cos(phi)
                    tpoint(4) = vv(1) + l * Sin(theta - PI / 6) * Sin(phi)
                    tpoint(5) = vv(2) + l * Cos(theta - PI / 6)
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = tt
                    For k = 0 To 5
                        ' k is reused as a column offset, filling columns 3 to 8 from tpoint.
                        g_3Dgraphdata(ndisp + 1, k + 3) = tpoint(k)
                    Next k
                    If mode = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf mode = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ndisp = ndisp + 1
                    tpoint(0) = vv(0)
                    tpoint(1) = vv(1)
                    tpoint(2) = vv(2)
                    tpoint(3) = vv(0) + l * Sin(theta + PI / 6) * Cos(phi)
                    tpoint(4) = vv(1) + l * Sin(theta + PI / 6) * Sin(phi)
                    tpoint(5) = vv(2) + l * Cos(theta + PI / 6)
                    g_3Dgraphdata(ndisp + 1, 1) = 2
                    g_3Dgraphdata(ndisp + 1, 2) = tt
                    For k = 0 To 5
                        g_3Dgraphdata(ndisp + 1, k + 3) = tpoint(k)
                    Next k
                    If mode = 3 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 1
                    ElseIf mode = 4 Then
                        g_3Dgraphdata(ndisp + 1, 9) = 3
                    End If
                    ndisp = ndisp + 1

                End If
            End If

        Next i
        disp_param1 = 0
        Exit Function
evrr:
        g_message = "param1 の描画に問題があります。(disp_param1)"
        disp_param1 = 1
    End Function

    ''' <summary>
    ''' param2の描画関数
    ''' </summary>
    ''' <returns></returns>
    Private Function disp_param2() As Integer

        ' Tessellates each visible surface over U and V from 0 to 1 into div1 by div2 quads,
        ' evaluating sx at each cell's four corners and colouring by expression or image pixel.
        Dim colptr As Integer
        Dim l, x, y As Integer
        ' define local parameters
        Dim i, j, k, m As Integer
        Dim tparam(0) As String
        Dim vtparam(0) As Double
        Dim paramname(2) As String
        Dim buf As String
        Dim vparamname(1) As String
        Dim vparam(1) As Double
        Dim iimage As Integer

        Dim div1, div2 As Integer
        Dim v00(2) As Double
        Dim v01(2) As Double
        Dim v11(2) As Double
        Dim v10(2) As Double
        Dim dt1, dt2, tt As Double
        Dim tpoint(5) As Double

        Dim pixbmp As Integer

        ' An error sets g_message and returns 1; rows already written stay.
        On Error GoTo evrr
        '媒介変数名の設定
        tparam(0) = "TIME"
        vtparam(0) = tim
        vparamname(0) = "U"
        vparamname(1) = "V"

        For i = 0 To nparam2 - 1
            buf = set_param(param2(i).dispmode, 1, tparam, vtparam)
            If tim >= param2(i).starttime And tim < param2(i).stoptime And valexp(0, buf) >= 0 Then
                '離散化数
                div1 = param2(i).div1
                div2 = param2(i).div2
                ' div1 = 4 and div2 = 2 give U steps of 0.25, V steps of 0.5 and 8 quads per
                ' surface.
                dt1 = 1 / div1
                dt2 = 1 / div2
                For j = 0 To div1 - 1
                    For k = 0 To div2 - 1
                        ' Corners are taken at grid steps (j, k), (j + 1, k), (j + 1, k + 1), (j,
                        ' k + 1), around the cell, and stored in that order.
                        vparam(0) = j * dt1
                        vparam(1) = k * dt2
                        For m = 0 To 2
                            paramname(m) = param2(i).sx(m)
                            ' The 2 matches the two names U and V in vparamname, substituted
                            ' before TIME.
                            paramname(m) = set_param(paramname(m), 2, vparamname, vparam)
                            paramname(m) = set_param(paramname(m), 1, tparam, vtparam)
                            v00(m) = valexp(0, paramname(m))
                        Next

                        vparam(0) = (j + 1) * dt1
                        vparam(1) = k * dt2
                        For m = 0 To 2
                            paramname(m) = param2(i).sx(m)
                            paramname(m) = set_param(paramname(m), 2, vparamname, vparam)
                            paramname(m) = set_param(paramname(m), 1, tparam, vtparam)
                            v10(m) = valexp(0, paramname(m))
                        Next

                        vparam(0) = (j + 1) * dt1
                        vparam(1) = (k + 1) * dt2
                        For m = 0 To 2
                            paramname(m) = param2(i).sx(m)
                            paramname(m) = set_param(paramname(m), 2, vparamname, vparam)
                            paramname(m) = set_param(paramname(m), 1, tparam, vtparam)
                            v11(m) = valexp(0, paramname(m))
                        Next

                        vparam(0) = j * dt1
                        vparam(1) = (k + 1) * dt2
                        For m = 0 To 2
                            paramname(m) = param2(i).sx(m)
                            paramname(m) = set_param(paramname(m), 2, vparamname, vparam)
                            paramname(m) = set_param(paramname(m), 1, tparam, vtparam)
                            v01(m) = valexp(0, paramname(m))
                        Next

                        ' imode 0 colours by expression c, evaluated with vparam left at the last
                        ' corner computed: U = j * dt1, V = (k + 1) * dt2.
                        If param2(i).imode = 0 Then
                            buf = param2(i).c
                            buf = set_param(buf, 2, vparamname, vparam)
                            buf = set_param(buf, 1, tparam, vtparam)
                            colptr = CInt(valexp(0, buf))
                            g_3Dgraphdata(ndisp + 1, 2) = colptr
                        Else
                            ' Image colours are sampled on every frame.
                            iimage = param2(i).imode
                            ' An image number beyond g_maximage falls back to a g_color entry; Mod
                            ' 16 keeps the index in 0 to 15, e.g. imode -20 gives Abs(-12) Mod 16
                            ' = 12.
                            If Abs(iimage) > g_maximage Then
                                colptr = color_to_int(g_color(Abs(iimage + 8) Mod 16))
                            Else
                                If iimage > 0 Then
                                    ' Positive imode maps U to image x and V to y; negative swaps
                                    ' them. div1 = 10, width 200, j = 3 give x = Int(0.3 * 200) =
                                    ' 60, and since j and k stay below div1 and div2 the pixel
                                    ' stays inside the image.
                                    pixbmp = g_image(iimage - 1).Width
                                    l = g_image(iimage - 1).Height
                                    x = Int(j / div1 * pixbmp)
                                    y = Int(k / div2 * l)
                                ElseIf iimage < 0 Then
                                    pixbmp = g_image(Abs(iimage) - 1).Width
                                    l = g_image(Abs(iimage) - 1).Height
                                    x = Int(k / div2 * pixbmp)
                                    y = Int(j / div1 * l)
                                End If
                                ' Either sign reads image slot Abs(imode) - 1 at the cell's lowest
                                ' grid corner.
                                colptr = color_to_int(g_image(Abs(iimage) - 1).GetPixel(x, y))
                            End If

                            g_3Dgraphdata(ndisp + 1, 2) = colptr
                        End If
                        g_3Dgraphdata(ndisp + 1, 1) = 4
                        g_3Dgraphdata(ndisp + 1, 3) = v00(0)
                        g_3Dgraphdata(ndisp + 1, 4) = v00(1)
                        g_3Dgraphdata(ndisp + 1, 5) = v00(2)
                        g_3Dgraphdata(ndisp + 1, 6) = v10(0)
                        g_3Dgraphdata(ndisp + 1, 7) = v10(1)
                        g_3Dgraphdata(ndisp + 1, 8) = v10(2)
                        g_3Dgraphdata(ndisp + 1, 9) = v11(0)
                        g_3Dgraphdata(ndisp + 1, 10) = v11(1)
                        g_3Dgraphdata(ndisp + 1, 11) = v11(2)
                        g_3Dgraphdata(ndisp + 1, 12) = v01(0)
                        g_3Dgraphdata(ndisp + 1, 13) = v01(1)
                        g_3Dgraphdata(ndisp + 1, 14) = v01(2)
                        ' Transparency is stored only when below 1, e.g. 0.4 is kept while 1.5 or
                        ' a blank tr gives an empty entry; disp_poly and disp_box store any value.
                        If param2(i).tr <> "" Then
                            buf = set_param(param2(i).tr, 1, tparam, vtparam)
                            tt = valexp(0, buf)
                        Else
                            tt = 1.0#
                        End If

                        If tt < 1.0# Then
                            g_3Dgraphdata(ndisp + 1, 15) = tt
                        Else
                            g_3Dgraphdata(ndisp + 1, 15) = ""
                        End If

                        If param2(i).paint = 1 Then
                            g_3Dgraphdata(ndisp + 1, 16) = ""
                        Else
                            g_3Dgraphdata(ndisp + 1, 16) = param2(i).paint
                        End If

                        ndisp = ndisp + 1
                    Next k
                Next j
            End If

        Next i
        disp_param2 = 0
        Exit Function
evrr:
        g_message = "param2 の描画に問題があります。(disp_param2)"
        disp_param2 = 1
    End Function
    ''' <summary>
    ''' 直方体描画関数
    ''' </summary>
    ''' <returns></returns>
    Private Function disp_box() As Integer

        ' define local parameters
        Dim i, j, k As Integer
        ' Draws each visible box as six quads, one per face, centred at the sx point, with full
        ' edge lengths from sw and oriented by rot, theta and phi.
        Dim tparam(0) As String
        Dim vtparam(0) As Double
        Dim paramname(2) As String
        Dim buf As String
        Dim v(2) As Double
        Dim w(2) As Double
        Dim x, y, z As Double
        Dim xu, xv, xw As Double

        Dim theta, phi, rot, x2, y2, z2 As Double
        ' For each face, t holds four corners as sign triples (x, y, z), each sign multiplying
        ' half an edge length.
        Dim t(5, 11) As Integer

        ' An error returns 1 without setting g_message.
        On Error GoTo evrr
        '描画量
        If nbox > 0 Then

            ' In each row one axis keeps one sign on all four corners, selecting the face: row 0
            ' keeps y at -1, row 1 y at +1, rows 2 and 3 z at -1 and +1, rows 4 and 5 x at -1 and
            ' +1.
            t(0, 0) = -1
            t(0, 1) = -1
            t(0, 2) = -1
            t(0, 3) = 1
            t(0, 4) = -1
            t(0, 5) = -1
            t(0, 6) = 1
            t(0, 7) = -1
            t(0, 8) = 1
            t(0, 9) = -1
            t(0, 10) = -1
            t(0, 11) = 1

            t(1, 0) = -1
            t(1, 1) = 1
            t(1, 2) = -1
            t(1, 3) = -1
            t(1, 4) = 1
            t(1, 5) = 1
            t(1, 6) = 1
            t(1, 7) = 1
            t(1, 8) = 1
            t(1, 9) = 1
            t(1, 10) = 1
            t(1, 11) = -1

            t(2, 0) = -1
            t(2, 1) = -1
            t(2, 2) = -1
            t(2, 3) = -1
            t(2, 4) = 1
            t(2, 5) = -1
            t(2, 6) = 1
            t(2, 7) = 1
            t(2, 8) = -1
            t(2, 9) = 1
            t(2, 10) = -1
            t(2, 11) = -1

            t(3, 0) = -1
            t(3, 1) = -1
            t(3, 2) = 1
            t(3, 3) = 1
            t(3, 4) = -1
            t(3, 5) = 1
            t(3, 6) = 1
            t(3, 7) = 1
            t(3, 8) = 1
            t(3, 9) = -1
            t(3, 10) = 1
            t(3, 11) = 1

            t(4, 0) = -1
            t(4, 1) = -1
            t(4, 2) = -1
            t(4, 3) = -1
            t(4, 4) = -1
            t(4, 5) = 1
            t(4, 6) = -1
            t(4, 7) = 1
            t(4, 8) = 1
            t(4, 9) = -1
            t(4, 10) = 1
            t(4, 11) = -1

            t(5, 0) = 1
            t(5, 1) = -1
            t(5, 2) = -1
            t(5, 3) = 1
            t(5, 4) = 1
            t(5, 5) = -1
            t(5, 6) = 1
            t(5, 7) = 1
            t(5, 8) = 1
            t(5, 9) = 1
            t(5, 10) = -1
            t(5, 11) = 1


        End If
        '媒介変数名の設定
        tparam(0) = "TIME"
        vtparam(0) = tim

        '直方体
        For i = 0 To nbox - 1
            buf = set_param(box(i).dispmode, 1, tparam, vtparam)
            If tim >= box(i).starttime And tim < box(i).stoptime And valexp(0, buf) >= 0 Then
                For j = 0 To 2
                    paramname(j) = box(i).sx(j)
                    paramname(j) = set_param(paramname(j), 1, tparam, vtparam)
                    v(j) = valexp(0, paramname(j))
                Next
                For j = 0 To 2
                    paramname(j) = box(i).sw(j)
                    paramname(j) = set_param(paramname(j), 1, tparam, vtparam)
                    ' w holds full edge lengths, so w = (4, 2, 6) puts face 0 at y = -1 before
                    ' rotation.
                    w(j) = valexp(0, paramname(j))
                Next
                For j = 0 To 5
                    g_3Dgraphdata(ndisp + 1, 1) = 4
                    buf = box(i).c
                    buf = set_param(buf, 1, tparam, vtparam)
                    ' Int floors the colour, e.g. 2.7 gives 2, whereas CInt in the other functions
                    ' gives 3.
                    g_3Dgraphdata(ndisp + 1, 2) = Int(valexp(0, buf))
                    buf = box(i).theta
                    buf = set_param(buf, 1, tparam, vtparam)
                    ' Colour and angles are re-evaluated for each face with the same TIME, so all
                    ' six faces share them.
                    theta = valexp(0, buf) * PI / 180.0#
                    buf = box(i).phi
                    buf = set_param(buf, 1, tparam, vtparam)
                    phi = valexp(0, buf) * PI / 180.0#
                    buf = box(i).rot
                    buf = set_param(buf, 1, tparam, vtparam)
                    rot = valexp(0, buf) * PI / 180.0#
                    For k = 0 To 3
                        'rectangular coordinate of r,theta
                        x = t(j, 3 * k) * w(0) / 2.0
                        y = t(j, 3 * k + 1) * w(1) / 2.0
                        z = t(j, 3 * k + 2) * w(2) / 2.0
                        'roatation for rot
                        x2 = x * Cos(rot) - y * Sin(rot)
                        ' rot turns counterclockwise about z first, then theta and phi apply as in
                        ' disp_poly before the centre is added.
                        y2 = x * Sin(rot) + y * Cos(rot)
                        z2 = z
                        'rotation for theta
                        xu = x2 * Cos(theta) + z2 * Sin(theta)
                        xv = y2
                        xw = -x2 * Sin(theta) + z2 * Cos(theta)
                        'rotation for phi
                        x = xu * Cos(phi) + xv * Sin(phi)
                        y = -xu * Sin(phi) + xv * Cos(phi)
                        z = xw
                        ' Corner k fills columns 3k + 3 to 3k + 5, so k = 0 to 3 covers columns 3
                        ' to 14 like the polygon quads.
                        g_3Dgraphdata(ndisp + 1, 3 * k + 3) = x + v(0)
                        g_3Dgraphdata(ndisp + 1, 3 * k + 4) = y + v(1)
                        g_3Dgraphdata(ndisp + 1, 3 * k + 5) = z + v(2)
                    Next k
                    If box(i).tr <> "" Then
                        buf = set_param(box(i).tr, 1, tparam, vtparam)
                        g_3Dgraphdata(ndisp + 1, 15) = valexp(0, buf)
                    Else
                        g_3Dgraphdata(ndisp + 1, 15) = ""
                    End If

                    If box(i).paint = 1 Then
                        g_3Dgraphdata(ndisp + 1, 16) = ""
                    Else
                        g_3Dgraphdata(ndisp + 1, 16) = box(i).paint
                    End If
                    ndisp = ndisp + 1

                Next j
            End If

        Next i
        disp_box = 0
        Exit Function
evrr:
        disp_box = 1
    End Function
End Class
