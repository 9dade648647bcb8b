' Builds the display records for the form's 3D view on each frame. Every function appends rows to
' the shared g_3Dgraphdata table at row ndisp+1 and advances ndisp once per row, so the functions
' can be called one after another and each continues where the last stopped. Column 1 holds a
' record type (4 for a quad, 2 for a line segment, 0 for a skipped row) and column 2 a colour,
' followed by vertex coordinates. Coordinates and colours come from expressions: Mutil.set_param
' substitutes U, V and TIME (the current tim) into them, and Mutil.valexp evaluates them. Each
' function returns 0 on success, or 1 once its error handler is reached, and rows written before
' the error stay counted in ndisp.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Imaging
Partial Public Class frmPSimulation
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Splits each param2 surface into div1 by div2 quads over the unit U–V square and appends one
	''' type-4 row per cell. A surface is drawn only while starttime &lt;= tim &lt; stoptime and its
	''' dispmode expression evaluates to 0 or more at the current TIME. On error, sets g_message and
	''' returns 1.
	''' </summary>
	Private Function disp_param2() As Integer
		On Error GoTo ErrorHandler
		'パラメータ3(面)の表示関数
		
		Dim c, d, f, h As Integer
		Dim k1(0) As String
		Dim k2(0) As Double
		Dim ss(2) As String
		Dim ss2 As String
		Dim id2, id3, icol As Integer
		Dim ps(1) As String
		Dim pv(1) As Double
		Dim p1, p2 As Double
		Dim sxd1(2), sxd2(2), sxd3(2), sxd4(2) As Double
		Dim w_tr, dwk As Double
		Dim pxd(5) As Double
        Dim xx As Integer


		' k1/k2 and ps/pv are the name/value pairs passed to Mutil.set_param. TIME stays fixed for
		' the whole call, while U and V are rewritten for each corner.
		k1(0) = "TIME"
		k2(0) = tim
		ps(0) = "U"
		ps(1) = "V"
        For c = 0 To nparam2 - 1
            ss2 = Mutil.set_param(param2(c).dispmode, 1, k1, k2)
            dwk = Mutil.valexp(0, ss2)
            ' The And operators do not short-circuit, and dispmode has already been evaluated
            ' above, so it is computed for every surface, even outside its time window.
            If tim >= param2(c).starttime And tim < param2(c).stoptime And dwk >= 0 Then
                id2 = param2(c).div1
                id3 = param2(c).div2
                ' p1 and p2 are the U and V step sizes: with div1 = 4, cell f = 1 spans U from
                ' 0.25 to 0.5. A div of 0 gives an infinite step through floating division, but
                ' the loops below then run no times, so that surface adds no rows.
                p1 = 1 / id2
                p2 = 1 / id3

                '基本形状
                For f = 0 To id2 - 1
                    For h = 0 To id3 - 1
                        ' The corners are taken as (f,h), (f+1,h), (f+1,h+1), (f,h+1), going round
                        ' the cell, and fill columns 3–5, 6–8, 9–11 and 12–14 in that order. U and
                        ' V are substituted before TIME in each coordinate expression.
                        pv(0) = f * p1
                        pv(1) = h * p2
                        For d = 0 To 2
                            ss(d) = param2(c).sx(d)
                            ss(d) = Mutil.set_param(ss(d), 2, ps, pv)
                            ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                            sxd1(d) = Mutil.valexp(0, ss(d))
                        Next d
                        pv(0) = (f + 1) * p1
                        pv(1) = h * p2
                        For d = 0 To 2
                            ss(d) = param2(c).sx(d)
                            ss(d) = Mutil.set_param(ss(d), 2, ps, pv)
                            ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                            sxd2(d) = Mutil.valexp(0, ss(d))
                        Next d
                        pv(0) = (f + 1) * p1
                        pv(1) = (h + 1) * p2
                        For d = 0 To 2
                            ss(d) = param2(c).sx(d)
                            ss(d) = Mutil.set_param(ss(d), 2, ps, pv)
                            ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                            sxd3(d) = Mutil.valexp(0, ss(d))
                        Next d
                        pv(0) = f * p1
                        pv(1) = (h + 1) * p2
                        For d = 0 To 2
                            ss(d) = param2(c).sx(d)
                            ss(d) = Mutil.set_param(ss(d), 2, ps, pv)
                            ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                            sxd4(d) = Mutil.valexp(0, ss(d))
                        Next d

                        ' The colour is evaluated after the corner loops, so pv still holds the
                        ' fourth corner (f*p1, (h+1)*p2), and U and V in the colour expression
                        ' refer to that corner.
                        If param2(c).imode = 0 Then
                            ss2 = param2(c).c
                            ss2 = Mutil.set_param(ss2, 2, ps, pv)
                            ss2 = Mutil.set_param(ss2, 1, k1, k2)
                            icol = CInt(Mutil.valexp(0, ss2))
                            g_3Dgraphdata(ndisp + 1, 2) = icol
                        Else
                            ' Image colours are sampled on every frame.
                            Dim n, m As Integer
                            n = param2(c).imode

                            ' An image index beyond g_maximage falls back to a palette entry. n =
                            ' 20 picks g_color((20 + 8) Mod 16) = g_color(12), and n = -20 gives
                            ' Abs(-12) Mod 16 = 12 as well.
                            If Abs(n) > Main.g_maximage Then
                                icol = Main.color_to_int(Main.g_color(Abs(n + 8) Mod 16))
                                g_3Dgraphdata(ndisp + 1, 2) = icol
                            Else

                                Dim w, h0 As Integer
                                ' A positive imode samples image n-1 with the column taken from f
                                ' and the row from h. A negative imode samples image |n|-1 with
                                ' the axes swapped. Since f < div1 and h < div2, the sample stays
                                ' inside the bitmap: div1 = 4, width 100 and f = 3 give column
                                ' Int(75.0) = 75.
                                If n > 0 Then
                                    w = g_image(n - 1).Width
                                    h0 = g_image(n - 1).Height
                                    xx = Int(f / id2 * w)
                                    m = Int(h / id3 * h0)
                                ElseIf n < 0 Then
                                    w = g_image(Abs(n) - 1).Width
                                    h0 = g_image(Abs(n) - 1).Height
                                    xx = Int(h / id3 * w)
                                    m = Int(f / id2 * h0)
                                End If
                                icol = Main.color_to_int(g_image(Abs(n) - 1).GetPixel(xx, m))

                                g_3Dgraphdata(ndisp + 1, 2) = icol

                            End If
                        End If

                        g_3Dgraphdata(ndisp + 1, 1) = 4
                        g_3Dgraphdata(ndisp + 1, 3) = sxd1(0)
                        g_3Dgraphdata(ndisp + 1, 4) = sxd1(1)
                        g_3Dgraphdata(ndisp + 1, 5) = sxd1(2)
                        g_3Dgraphdata(ndisp + 1, 6) = sxd2(0)
                        g_3Dgraphdata(ndisp + 1, 7) = sxd2(1)
                        g_3Dgraphdata(ndisp + 1, 8) = sxd2(2)
                        g_3Dgraphdata(ndisp + 1, 9) = sxd3(0)
                        g_3Dgraphdata(ndisp + 1, 10) = sxd3(1)
                        g_3Dgraphdata(ndisp + 1, 11) = sxd3(2)
                        g_3Dgraphdata(ndisp + 1, 12) = sxd4(0)
                        g_3Dgraphdata(ndisp + 1, 13) = sxd4(1)
                        g_3Dgraphdata(ndisp + 1, 14) = sxd4(2)

                        ' An empty transparency expression counts as 1. Only values below 1 are
                        ' stored in column 15; any value of 1 or more leaves it blank.
                        If param2(c).tr <> "" Then
                            ss2 = Mutil.set_param(param2(c).tr, 1, k1, k2)
                            w_tr = Mutil.valexp(0, ss2)
                        Else
                            w_tr = 1
                        End If

                        If w_tr < 1 Then
                            g_3Dgraphdata(ndisp + 1, 15) = w_tr
                        Else
                            g_3Dgraphdata(ndisp + 1, 15) = ""
                        End If

                        ' Column 16 is blank when paint is 1 and otherwise holds the paint value
                        ' itself.
                        If param2(c).paint = 1 Then
                            g_3Dgraphdata(ndisp + 1, 16) = ""
                        Else
                            g_3Dgraphdata(ndisp + 1, 16) = param2(c).paint
                        End If


                        ' Each cell advances ndisp by one, so a surface adds div1 × div2 rows.
                        ndisp += 1


                    Next h
                Next f
            End If
        Next c

        disp_param2 = 0
        Exit Function

ErrorHandler:
        g_message = "param1 の描画に問題があります。(disp_param2)"
        disp_param2 = 1
		
	End Function
	
	''' <summary>
	''' Splits each conductor surface into quads the same way as disp_param2, but with no time
	''' window, dispmode check, transparency or paint, so only columns 1–14 of each row are written.
	''' The colour comes from per-cell data in condata(c) indexed by (f, h), so its dst arrays must
	''' cover div1 × div2 cells for every conductor.
	''' </summary>
	Private Function disp_conductor() As Integer
		On Error GoTo ErrorHandler
		'セルに設定sれた導体の描画関数
		
		Dim c, d, f, h As Integer
		
		Dim k1(0) As String
		Dim k2(0) As Double
		Dim ss(2) As String
		
		Dim id2, id3 As Integer
		Dim ps(1) As String
		Dim pv(1) As Double
		Dim p1, p2 As Double
		Dim sxd1(2), sxd2(2), sxd3(2), sxd4(2) As Double
		Dim pxd(5) As Double
        Dim ss2 As String
        Dim tmp As Integer
		
		k1(0) = "TIME"
		k2(0) = tim
		ps(0) = "U"
		ps(1) = "V"
        For c = 0 To nconductor - 1

            id2 = conductor(c).div1
            id3 = conductor(c).div2
            p1 = 1 / id2
            p2 = 1 / id3

            '基本形状
            For f = 0 To id2 - 1
                For h = 0 To id3 - 1
                    pv(0) = f * p1
                    pv(1) = h * p2
                    For d = 0 To 2
                        ss(d) = conductor(c).sx(d)
                        ss(d) = Mutil.set_param(ss(d), 2, ps, pv)
                        ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                        sxd1(d) = Mutil.valexp(0, ss(d))
                    Next d
                    pv(0) = (f + 1) * p1
                    pv(1) = h * p2
                    For d = 0 To 2
                        ss(d) = conductor(c).sx(d)
                        ss(d) = Mutil.set_param(ss(d), 2, ps, pv)
                        ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                        sxd2(d) = Mutil.valexp(0, ss(d))
                    Next d
                    pv(0) = (f + 1) * p1
                    pv(1) = (h + 1) * p2
                    For d = 0 To 2
                        ss(d) = conductor(c).sx(d)
                        ss(d) = Mutil.set_param(ss(d), 2, ps, pv)
                        ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                        sxd3(d) = Mutil.valexp(0, ss(d))
                    Next d
                    pv(0) = f * p1
                    pv(1) = (h + 1) * p2
                    For d = 0 To 2
                        ss(d) = conductor(c).sx(d)
                        ss(d) = Mutil.set_param(ss(d), 2, ps, pv)
                        ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                        sxd4(d) = Mutil.valexp(0, ss(d))
                    Next d

                    ' As in disp_param2, pv still holds the fourth corner when the colour
                    ' expression is evaluated. Int floors the result, so 2.7 selects mode 2, while
                    ' -0.5 becomes -1 and falls to the last branch.
                    ss2 = conductor(c).c
                    ss2 = Mutil.set_param(ss2, 2, ps, pv)
                    ss2 = Mutil.set_param(ss2, 1, k1, k2)
                    tmp = Int(Mutil.valexp(0, ss2))

                    ' Modes 0 and 1 pass dst1 or dst2 through stdto01 before rainbow. Modes 2 and
                    ' 3 pass dst3 straight to bluered or bluered2. Any other value stores the
                    ' fixed 16777215.
                    If tmp = 0 Then
                        g_3Dgraphdata(ndisp + 1, 2) = rainbow(stdto01(condata(c).dst1(f, h)))
                    ElseIf tmp = 1 Then
                        g_3Dgraphdata(ndisp + 1, 2) = rainbow(stdto01(condata(c).dst2(f, h)))
                    ElseIf tmp = 2 Then
                        g_3Dgraphdata(ndisp + 1, 2) = bluered(condata(c).dst3(f, h))
                    ElseIf tmp = 3 Then
                        g_3Dgraphdata(ndisp + 1, 2) = bluered2(condata(c).dst3(f, h))
                    Else
                        g_3Dgraphdata(ndisp + 1, 2) = 16777215
                    End If

                    g_3Dgraphdata(ndisp + 1, 1) = 4
                    g_3Dgraphdata(ndisp + 1, 3) = sxd1(0)
                    g_3Dgraphdata(ndisp + 1, 4) = sxd1(1)
                    g_3Dgraphdata(ndisp + 1, 5) = sxd1(2)
                    g_3Dgraphdata(ndisp + 1, 6) = sxd2(0)
                    g_3Dgraphdata(ndisp + 1, 7) = sxd2(1)
                    g_3Dgraphdata(ndisp + 1, 8) = sxd2(2)
                    g_3Dgraphdata(ndisp + 1, 9) = sxd3(0)
                    g_3Dgraphdata(ndisp + 1, 10) = sxd3(1)
                    g_3Dgraphdata(ndisp + 1, 11) = sxd3(2)
                    g_3Dgraphdata(ndisp + 1, 12) = sxd4(0)
                    g_3Dgraphdata(ndisp + 1, 13) = sxd4(1)
                    g_3Dgraphdata(ndisp + 1, 14) = sxd4(2)

                    ndisp += 1

                Next h
            Next f
        Next c

        disp_conductor = 0
        Exit Function

ErrorHandler:
        g_message = "conductor の描画に問題があります。(disp_conductor)"
        disp_conductor = 1


    End Function
	
	''' <summary>
	''' Draws each box as six type-4 faces: the corners of a ±1 cube are scaled by half the
	''' evaluated size, rotated, then moved to the evaluated centre. A box is shown only while
	''' starttime &lt;= tim &lt; stoptime and its dispmode evaluates to 0 or more. On error, returns
	''' 1 without setting g_message.
	''' </summary>
	Private Function disp_box() As Integer
        On Error GoTo ErrorHandler
        Dim c, d, f, h As Integer
		
		Dim k1(0) As String
		Dim k2(0) As Double
		Dim ss(2) As String
		Dim ss2 As String
		Dim tmp(2) As Double
		Dim idp(2) As Double
		
		Dim dcx, dcy, dcz As Double
		Dim drx, dry, drz As Double
		Dim tctheta, tcphi As Double
		Dim trot As Double
		Dim tcx, tcy, tcz As Double
		Dim brx, bry, brz As Double
		Dim w_dwk As Double
		
		' Each row of boxdot lists the four corners of one cube face as x,y,z triples of ±1, in
		' order around the face's edge. Face 0 has y = -1, face 1 y = +1, faces 2 and 3 have z =
		' -1 and +1, and faces 4 and 5 have x = -1 and +1.
		Dim boxdot(5, 11) As Integer
        If nbox > 0 Then
            boxdot(0, 0) = -1 : boxdot(0, 1) = -1 : boxdot(0, 2) = -1
            boxdot(0, 3) = 1 : boxdot(0, 4) = -1 : boxdot(0, 5) = -1
            boxdot(0, 6) = 1 : boxdot(0, 7) = -1 : boxdot(0, 8) = 1
            boxdot(0, 9) = -1 : boxdot(0, 10) = -1 : boxdot(0, 11) = 1
            boxdot(1, 0) = -1 : boxdot(1, 1) = 1 : boxdot(1, 2) = -1
            boxdot(1, 3) = -1 : boxdot(1, 4) = 1 : boxdot(1, 5) = 1
            boxdot(1, 6) = 1 : boxdot(1, 7) = 1 : boxdot(1, 8) = 1
            boxdot(1, 9) = 1 : boxdot(1, 10) = 1 : boxdot(1, 11) = -1
            boxdot(2, 0) = -1 : boxdot(2, 1) = -1 : boxdot(2, 2) = -1
            boxdot(2, 3) = -1 : boxdot(2, 4) = 1 : boxdot(2, 5) = -1
            boxdot(2, 6) = 1 : boxdot(2, 7) = 1 : boxdot(2, 8) = -1
            boxdot(2, 9) = 1 : boxdot(2, 10) = -1 : boxdot(2, 11) = -1
            boxdot(3, 0) = -1 : boxdot(3, 1) = -1 : boxdot(3, 2) = 1
            boxdot(3, 3) = 1 : boxdot(3, 4) = -1 : boxdot(3, 5) = 1
            boxdot(3, 6) = 1 : boxdot(3, 7) = 1 : boxdot(3, 8) = 1
            boxdot(3, 9) = -1 : boxdot(3, 10) = 1 : boxdot(3, 11) = 1
            boxdot(4, 0) = -1 : boxdot(4, 1) = -1 : boxdot(4, 2) = -1
            boxdot(4, 3) = -1 : boxdot(4, 4) = -1 : boxdot(4, 5) = 1
            boxdot(4, 6) = -1 : boxdot(4, 7) = 1 : boxdot(4, 8) = 1
            boxdot(4, 9) = -1 : boxdot(4, 10) = 1 : boxdot(4, 11) = -1
            boxdot(5, 0) = 1 : boxdot(5, 1) = -1 : boxdot(5, 2) = -1
            boxdot(5, 3) = 1 : boxdot(5, 4) = 1 : boxdot(5, 5) = -1
            boxdot(5, 6) = 1 : boxdot(5, 7) = 1 : boxdot(5, 8) = 1
            boxdot(5, 9) = 1 : boxdot(5, 10) = -1 : boxdot(5, 11) = 1
        End If
		
		k1(0) = "TIME"
		k2(0) = tim
        For c = 0 To nbox - 1
            ss2 = Mutil.set_param(box(c).dispmode, 1, k1, k2)
            w_dwk = Mutil.valexp(0, ss2)
            If tim >= box(c).starttime And tim < box(c).stoptime And w_dwk >= 0 Then

                ' The centre expressions pass through set_calcdata before TIME is substituted,
                ' unlike the size expressions below. tmp holds the centre and idp the full edge
                ' lengths.
                For d = 0 To 2
                    ss(d) = box(c).sx(d)
                    ss(d) = set_calcdata(ss(d))
                    ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                    tmp(d) = Mutil.valexp(0, ss(d))
                Next d

                For d = 0 To 2
                    ss(d) = box(c).sw(d)
                    ss(d) = Mutil.set_param(ss(d), 1, k1, k2)
                    idp(d) = Mutil.valexp(0, ss(d))
                Next d

                '描画点
                For f = 0 To 5

                    '描画設定
                    g_3Dgraphdata(ndisp + 1, 1) = 4
                    ' The colour and the three angles are re-evaluated for each of the six faces
                    ' at the same TIME, so every face of a box gets the same values. Angles are
                    ' given in degrees and converted to radians.
                    ss2 = box(c).c
                    ss2 = Mutil.set_param(ss2, 1, k1, k2)
                    g_3Dgraphdata(ndisp + 1, 2) = Int(Mutil.valexp(0, ss2))

                    '回転マトリックス
                    ss2 = box(c).theta
                    ss2 = Mutil.set_param(ss2, 1, k1, k2)
                    tctheta = Mutil.valexp(0, ss2) * PI / 180
                    ss2 = box(c).phi
                    ss2 = Mutil.set_param(ss2, 1, k1, k2)
                    tcphi = Mutil.valexp(0, ss2) * PI / 180
                    ss2 = box(c).rot
                    ss2 = Mutil.set_param(ss2, 1, k1, k2)
                    trot = Mutil.valexp(0, ss2) * PI / 180

                    '頂点の計算
                    For h = 0 To 3

                        ' Worked example: size (2,4,6) and corner (-1,-1,-1) give (-1,-2,-3). With
                        ' rot = 90°, the first rotation about the z axis turns this into
                        ' (2,-1,-3).
                        dcx = boxdot(f, 3 * h) * idp(0) / 2
                        dcy = boxdot(f, 3 * h + 1) * idp(1) / 2
                        dcz = boxdot(f, 3 * h + 2) * idp(2) / 2
                        '回転
                        drx = dcx * Cos(trot) - dcy * Sin(trot)
                        dry = dcx * Sin(trot) + dcy * Cos(trot)
                        drz = dcz
                        'thata軸回転
                        tcx = drx * Cos(tctheta) + drz * Sin(tctheta)
                        tcy = dry
                        tcz = -drx * Sin(tctheta) + drz * Cos(tctheta)
                        'phi軸回転
                        brx = tcx * Cos(tcphi) + tcy * Sin(tcphi)
                        bry = -tcx * Sin(tcphi) + tcy * Cos(tcphi)
                        brz = tcz
                        '移動
                        g_3Dgraphdata(ndisp + 1, 3 * h + 3) = brx + tmp(0)
                        g_3Dgraphdata(ndisp + 1, 3 * h + 4) = bry + tmp(1)
                        g_3Dgraphdata(ndisp + 1, 3 * h + 5) = brz + tmp(2)

                    Next h

                    ' Unlike disp_param2, the evaluated transparency is stored as it is, with no
                    ' check against 1.
                    If box(c).tr <> "" Then
                        ss2 = Mutil.set_param(box(c).tr, 1, k1, k2)
                        g_3Dgraphdata(ndisp + 1, 15) = Mutil.valexp(0, ss2)
                    Else
                        g_3Dgraphdata(ndisp + 1, 15) = ""
                    End If

                    If box(c).paint = 1 Then
                        g_3Dgraphdata(ndisp + 1, 16) = ""
                    Else
                        g_3Dgraphdata(ndisp + 1, 16) = box(c).paint
                    End If

                    ndisp += 1

                Next f

            End If
        Next c

        disp_box = 0
        Exit Function

ErrorHandler:
        disp_box = 1
	End Function
	
	''' <summary>
	''' Appends one row per point index of each current line. Segment c, from point c to point c+1,
	''' becomes a type-2 row only when nmin &lt;= c &lt;= nmax-1; other indices get a type-0 row
	''' with only column 1 written. ndisp therefore advances by n per line whether or not a segment
	''' is shown.
	''' </summary>
	Private Function disp_eline() As Integer
		On Error GoTo ErrorHandler
		'電流線のディスプレイコマンド
		
		Dim c, d, e As Integer
		Dim ss2 As String
		Dim k1(0) As String, k2(0) As Double
		Dim ss(2) As String
		Dim dwk As Integer
		
		'パラメータ
		k1(0) = "TIME"
		k2(0) = tim
		
		For e = 0 To neline - 1
			'色計算
			ss2 = eline(e).c
			ss2 = Mutil.set_param(ss2, 1, k1, k2)
			dwk = Int(Mutil.valexp(0, ss2))
			
			For c = 0 To elecline(e).n - 1
				' Example: n = 5, nmin = 1, nmax = 3 give rows of types 0, 2, 2, 0, 0, drawing
				' points 1→2 and 2→3. Point c+1 is read only for shown segments, so xe needs an
				' entry at index nmax.
				If c >= elecline(e).nmin And c <= elecline(e).nmax - 1 Then
					g_3Dgraphdata(ndisp + 1, 1) = 2
					g_3Dgraphdata(ndisp + 1, 2) = dwk
					For d = 0 To 2
                        g_3Dgraphdata(ndisp + 1, 3 + d) = elecline(e).xe(c, d)
                        g_3Dgraphdata(ndisp + 1, 6 + d) = elecline(e).xe(c + 1, d)
					Next d
					' Column 9 holds the line's mode value for this segment.
					g_3Dgraphdata(ndisp + 1, 9) = eline(e).mode
				Else
					g_3Dgraphdata(ndisp + 1, 1) = 0
				End If
				ndisp += 1
			Next c
		Next e
		
		disp_eline = 0
		Exit Function
		
ErrorHandler: 
		disp_eline = 1
	End Function
	
	''' <summary>
	''' Uses the same row layout, range test and counting as disp_eline, reading points from
	''' magnetline and colour and mode from mline.
	''' </summary>
	Private Function disp_mline() As Integer
		On Error GoTo ErrorHandler
		'磁力線のディスプレイコマンド
		
		Dim c, d, e As Integer
		Dim ss2 As String
		Dim k1(0) As String, k2(0) As Double
		Dim ss(2) As String
		Dim dwk As Integer
		
		
		'パラメータ
		k1(0) = "TIME"
		k2(0) = tim
		
		For e = 0 To nmline - 1
			'色計算
			ss2 = mline(e).c
			ss2 = Mutil.set_param(ss2, 1, k1, k2)
			dwk = Int(Mutil.valexp(0, ss2))
			
			For c = 0 To magnetline(e).n - 1
				' As with current lines, xe is read up to index nmax, and every index from 0 to
				' n-1 adds one row.
				If c >= magnetline(e).nmin And c <= magnetline(e).nmax - 1 Then
					g_3Dgraphdata(ndisp + 1, 1) = 2
					g_3Dgraphdata(ndisp + 1, 2) = dwk
					For d = 0 To 2
                        g_3Dgraphdata(ndisp + 1, 3 + d) = magnetline(e).xe(c, d)
                        g_3Dgraphdata(ndisp + 1, 6 + d) = magnetline(e).xe(c + 1, d)
					Next d
					g_3Dgraphdata(ndisp + 1, 9) = mline(e).mode
				Else
					g_3Dgraphdata(ndisp + 1, 1) = 0
				End If
				ndisp += 1
			Next c
		Next e
		
		disp_mline = 0
		Exit Function
		
ErrorHandler: 
		disp_mline = 1
	End Function
End Class
