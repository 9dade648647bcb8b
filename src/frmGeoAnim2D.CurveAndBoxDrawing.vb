' Turns three kinds of scene entries into rows of the shared g_2Dgraphdata table for the current
' time tim: zero contours of implicit functions of X and Y, quadrilateral tiles of parametric
' patches over U and V, and rotated rectangles. Each function walks its own entry array and
' evaluates the entry's dispmode expression with TIME bound to tim. It draws the entry only while
' starttime <= tim < stoptime and that value is not negative. Expressions are prepared with
' set_param and evaluated with valexp. Each row goes to index ndisp + 1 and ndisp is then
' incremented, so later calls append after earlier rows.
Option Compare Text

Imports CAnalysis.animutil

Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Traces the zero contour of each active implicit function as straight segments over the
    ''' window minx..maxx, miny..maxy and appends one row per segment. Returns 0, or 1 with
    ''' g_message set if a runtime error jumps to eee.
    ''' </summary>
    Private Function disp_impfun() As Integer
        On Error GoTo eee

        Dim vid As Integer
        Dim i, j, k, m As Integer
        Dim xh, yh As Double
        Dim t2(0) As Double
        Dim t(0) As String
        Dim xpar(1) As String
        Dim ival(1) As Double
        Dim exp2, Str2 As String
        Dim xx, yy As Double
        Dim ival2 As Double
        Dim N As Integer
        Dim dxx, dyy As Double
        Dim fv(,) As Double
        Dim nn As Integer
        Dim v(,) As Double
        Dim xe(2) As Double
        Dim ye(2) As Double
        Dim zc(2) As Double

        ' TIME is the only name bound here; the sampling loop below adds X and Y.
        t(0) = "TIME"
        t2(0) = tim
        For vid = 0 To nimpfun - 1
            Str2 = set_param(impfun(vid).dispmode, 1, t, t2)
            ival2 = valexp(0, Str2)
            If (tim >= impfun(vid).starttime And tim < impfun(vid).stoptime And ival2 >= 0) Then
                ' N divisions per axis give (N+1) x (N+1) samples; for example minx = 0, maxx =
                ' 10, N = 5 gives dxx = 2 and x samples 0, 2, 4, 6, 8, 10.
                N = impfun(vid).div
                ReDim fv(N, N)
                dxx = (maxx - minx) / N
                dyy = (maxy - miny) / N
                exp2 = set_param(impfun(vid).func, 1, t, t2)
                xpar(0) = "X"
                xpar(1) = "Y"
                For i = 0 To N
                    For j = 0 To N
                        xx = minx + dxx * i
                        yy = miny + dyy * j
                        ival(0) = xx : ival(1) = yy
                        ' X and Y are bound first and TIME second, on a fresh copy of func each
                        ' time, so fv(i, j) holds the value at grid node (i, j).
                        Str2 = set_param(impfun(vid).func, 2, xpar, ival)
                        Str2 = set_param(Str2, 1, t, t2)
                        fv(i, j) = valexp(0, Str2)
                    Next j
                Next i
                nn = 0
                ' Each cell is split into two triangles, and each triangle adds at most one
                ' segment, so 2 * N * N rows always suffice.
                ReDim v(2 * N * N, 3)
                For i = 0 To N - 1
                    For j = 0 To N - 1
                        xh = minx + i * dxx
                        yh = miny + j * dyy
                        ' Corners 0 and 1 are the cell's diagonal from (i, j) to (i + 1, j + 1),
                        ' shared by both triangles.
                        xe(0) = xh : ye(0) = yh : zc(0) = fv(i, j)
                        xe(1) = xh + dxx : ye(1) = yh + dyy : zc(1) = fv(i + 1, j + 1)
                        ' m = 0 takes the lower-right corner (i + 1, j) as the third vertex, m = 1
                        ' the upper-left corner (i, j + 1).
                        For m = 0 To 1
                            If (m = 0) Then
                                xe(2) = xh + dxx : ye(2) = yh : zc(2) = fv(i + 1, j)
                            Else
                                xe(2) = xh : ye(2) = yh + dyy : zc(2) = fv(i, j + 1)
                            End If
                            ' Case where one vertex is exactly zero and the other two differ in
                            ' sign or touch zero: the segment runs from that vertex to the
                            ' crossing on the opposite edge. A value equal to -9.99999999E+99 at
                            ' either other vertex keeps this case out.
                            If (zc(0) = 0 And zc(1) * zc(2) <= 0 _
                                And zc(1) <> -9.99999999E+99 And zc(2) <> -9.99999999E+99) Then
                                v(nn, 0) = xe(0) : v(nn, 1) = ye(0)
                                ' Linear interpolation weights each end by the other end's
                                ' magnitude; with xe(1) = 0, zc(1) = -1, xe(2) = 4, zc(2) = 3 the
                                ' crossing is (0*3 + 4*1)/4 = 1, a quarter of the way along.
                                v(nn, 2) = (xe(1) * Math.Abs(zc(2)) + xe(2) * Math.Abs(zc(1))) / (Math.Abs(zc(1)) + Math.Abs(zc(2)))
                                v(nn, 3) = (ye(1) * Math.Abs(zc(2)) + ye(2) * Math.Abs(zc(1))) / (Math.Abs(zc(1)) + Math.Abs(zc(2)))
                                nn = nn + 1
                            ElseIf (zc(1) = 0 And zc(0) * zc(2) <= 0 _
                               And zc(0) <> -9.99999999E+99 And zc(2) <> -9.99999999E+99) Then
                                v(nn, 0) = xe(1) : v(nn, 1) = ye(1)
                                v(nn, 2) = (xe(2) * Math.Abs(zc(0)) + xe(0) * Math.Abs(zc(2))) / (Math.Abs(zc(2)) + Math.Abs(zc(0)))
                                v(nn, 3) = (ye(2) * Math.Abs(zc(0)) + ye(0) * Math.Abs(zc(2))) / (Math.Abs(zc(2)) + Math.Abs(zc(0)))
                                nn = nn + 1
                            ElseIf (zc(2) = 0 And zc(0) * zc(1) <= 0 _
                                And zc(0) <> -9.99999999E+99 And zc(1) <> -9.99999999E+99) Then
                                v(nn, 0) = xe(2) : v(nn, 1) = ye(2)
                                v(nn, 2) = (xe(0) * Math.Abs(zc(1)) + xe(1) * Math.Abs(zc(0))) / (Math.Abs(zc(0)) + Math.Abs(zc(1)))
                                v(nn, 3) = (ye(0) * Math.Abs(zc(1)) + ye(1) * Math.Abs(zc(0))) / (Math.Abs(zc(0)) + Math.Abs(zc(1)))
                                nn = nn + 1
                            ElseIf (zc(0) * zc(1) < 0 And zc(1) * zc(2) < 0 _
                                And zc(0) <> -9.99999999E+99 And zc(1) <> -9.99999999E+99 And zc(2) <> -9.99999999E+99) Then
                                v(nn, 0) = (xe(0) * Math.Abs(zc(1)) + xe(1) * Math.Abs(zc(0))) / (Math.Abs(zc(0)) + Math.Abs(zc(1)))
                                v(nn, 1) = (ye(0) * Math.Abs(zc(1)) + ye(1) * Math.Abs(zc(0))) / (Math.Abs(zc(0)) + Math.Abs(zc(1)))
                                v(nn, 2) = (xe(1) * Math.Abs(zc(2)) + xe(2) * Math.Abs(zc(1))) / (Math.Abs(zc(1)) + Math.Abs(zc(2)))
                                v(nn, 3) = (ye(1) * Math.Abs(zc(2)) + ye(2) * Math.Abs(zc(1))) / (Math.Abs(zc(1)) + Math.Abs(zc(2)))
                                nn = nn + 1
                            ElseIf (zc(1) * zc(2) < 0 And zc(2) * zc(0) < 0 _
                                And zc(0) <> -9.99999999E+99 And zc(1) <> -9.99999999E+99 And zc(2) <> -9.99999999E+99) Then
                                v(nn, 0) = (xe(1) * Math.Abs(zc(2)) + xe(2) * Math.Abs(zc(1))) / (Math.Abs(zc(1)) + Math.Abs(zc(2)))
                                v(nn, 1) = (ye(1) * Math.Abs(zc(2)) + ye(2) * Math.Abs(zc(1))) / (Math.Abs(zc(1)) + Math.Abs(zc(2)))
                                v(nn, 2) = (xe(2) * Math.Abs(zc(0)) + xe(0) * Math.Abs(zc(2))) / (Math.Abs(zc(2)) + Math.Abs(zc(0)))
                                v(nn, 3) = (ye(2) * Math.Abs(zc(0)) + ye(0) * Math.Abs(zc(2))) / (Math.Abs(zc(2)) + Math.Abs(zc(0)))
                                nn = nn + 1
                            ElseIf (zc(2) * zc(0) < 0 And zc(0) * zc(1) < 0 _
                                And zc(0) <> -9.99999999E+99 And zc(1) <> -9.99999999E+99 And zc(2) <> -9.99999999E+99) Then
                                v(nn, 0) = (xe(2) * Math.Abs(zc(0)) + xe(0) * Math.Abs(zc(2))) / (Math.Abs(zc(2)) + Math.Abs(zc(0)))
                                v(nn, 1) = (ye(2) * Math.Abs(zc(0)) + ye(0) * Math.Abs(zc(2))) / (Math.Abs(zc(2)) + Math.Abs(zc(0)))
                                v(nn, 2) = (xe(0) * Math.Abs(zc(1)) + xe(1) * Math.Abs(zc(0))) / (Math.Abs(zc(0)) + Math.Abs(zc(1)))
                                v(nn, 3) = (ye(0) * Math.Abs(zc(1)) + ye(1) * Math.Abs(zc(0))) / (Math.Abs(zc(0)) + Math.Abs(zc(1)))
                                nn = nn + 1
                            End If
                        Next m
                    Next j
                Next i
                ' Every segment of this function becomes one row: column 1 holds kind 2, columns 3
                ' to 6 the endpoints, and column 7 is 1 when mode is 1 and 2 otherwise.
                For i = 0 To nn - 1
                    g_2Dgraphdata(ndisp + 1, 0) = impfun(vid).ord
                    g_2Dgraphdata(ndisp + 1, 1) = 2
                    ' The colour expression is re-evaluated for each segment, with only TIME
                    ' bound, and converted with CInt.
                    Str2 = impfun(vid).c
                    Str2 = set_param(Str2, 1, t, t2)
                    g_2Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, Str2))
                    g_2Dgraphdata(ndisp + 1, 3) = v(i, 0)
                    g_2Dgraphdata(ndisp + 1, 4) = v(i, 1)
                    g_2Dgraphdata(ndisp + 1, 5) = v(i, 2)
                    g_2Dgraphdata(ndisp + 1, 6) = v(i, 3)
                    If (impfun(vid).mode = 1) Then
                        g_2Dgraphdata(ndisp + 1, 7) = 1
                    Else
                        g_2Dgraphdata(ndisp + 1, 7) = 2
                    End If
                    ndisp = ndisp + 1
                Next i
            End If
        Next vid
        Return 0

' Reached from any runtime error; rows and ndisp already advanced stay as they are.
eee:
        g_message = "描画に問題があります。(disp_impfun)"
        Return 1
    End Function

    ''' <summary>
    ''' Tiles each active parametric patch into div1 x div2 quadrilaterals and appends one row per
    ''' tile, with the four corners mapped through the sx(0) and sx(1) expressions of U and V.
    ''' </summary>
    Private Function disp_param2() As Integer
        On Error GoTo eee
        Dim vid As Integer
        Dim i, ii, k, iii As Integer
        Dim t(0) As String

        Dim str, str2 As String
        Dim t2(0) As Double

        Dim div1, div2 As Integer
        Dim ival2(1) As Double
        Dim xpar(1) As String
        Dim dx1, dx2 As Double
        Dim px10(1) As Double
        Dim px11(1) As Double
        Dim px12(1) As Double
        Dim px13(1) As Double
        Dim col As Integer
        Dim tt As Double
        Dim dat(5) As Double

        t(0) = "TIME"
        t2(0) = tim
        xpar(0) = "U" : xpar(1) = "V"
        For vid = 0 To nparam2 - 1
            str = set_param(param2(vid).dispmode, 1, t, t2)
            If (tim >= param2(vid).starttime And tim < param2(vid).stoptime And valexp(0, str) >= 0) Then
                div1 = param2(vid).div1
                div2 = param2(vid).div2
                ' U and V each run over 0 to 1, so div1 = 4 gives dx1 = 0.25 and tile i = 1 covers
                ' U from 0.25 to 0.5.
                dx1 = 1 / div1
                dx2 = 1 / div2

                For i = 0 To div1 - 1
                    For ii = 0 To div2 - 1
                        ' Corners are evaluated in the order (u, v), (u + du, v), (u + du, v +
                        ' dv), (u, v + dv), going round the tile so columns 3 to 10 form a closed
                        ' outline.
                        ival2(0) = i * dx1
                        ival2(1) = ii * dx2
                        For k = 0 To 1
                            str = param2(vid).sx(k)
                            str = set_param(str, 2, xpar, ival2)
                            str = set_param(str, 1, t, t2)
                            px10(k) = valexp(0, str)
                        Next k
                        ival2(0) = (i + 1) * dx1
                        ival2(1) = ii * dx2
                        For k = 0 To 1
                            str = param2(vid).sx(k)
                            str = set_param(str, 2, xpar, ival2)
                            str = set_param(str, 1, t, t2)
                            px11(k) = valexp(0, str)
                        Next k
                        ival2(0) = (i + 1) * dx1
                        ival2(1) = (ii + 1) * dx2
                        For k = 0 To 1
                            str = param2(vid).sx(k)
                            str = set_param(str, 2, xpar, ival2)
                            str = set_param(str, 1, t, t2)
                            px12(k) = valexp(0, str)
                        Next k
                        ival2(0) = i * dx1
                        ival2(1) = (ii + 1) * dx2
                        For k = 0 To 1
                            str = param2(vid).sx(k)
                            str = set_param(str, 2, xpar, ival2)
                            str = set_param(str, 1, t, t2)
                            px13(k) = valexp(0, str)
                        Next k
                        ' ival2 still holds the fourth corner, so the tile colour is taken at (u,
                        ' v + dv) with TIME bound.
                        str = param2(vid).c
                        str = set_param(str, 2, xpar, ival2)
                        str = set_param(str, 1, t, t2)

                        col = CInt(valexp(0, str))

                        g_2Dgraphdata(ndisp + 1, 1) = 4
                        g_2Dgraphdata(ndisp + 1, 2) = col
                        g_2Dgraphdata(ndisp + 1, 3) = px10(0) : g_2Dgraphdata(ndisp + 1, 4) = px10(1)
                        g_2Dgraphdata(ndisp + 1, 5) = px11(0) : g_2Dgraphdata(ndisp + 1, 6) = px11(1)
                        g_2Dgraphdata(ndisp + 1, 7) = px12(0) : g_2Dgraphdata(ndisp + 1, 8) = px12(1)
                        g_2Dgraphdata(ndisp + 1, 9) = px13(0) : g_2Dgraphdata(ndisp + 1, 10) = px13(1)

                        ' The tr expression sees only TIME, so tt is the same for every tile of
                        ' one entry; an empty tr counts as 1.
                        If (param2(vid).tr <> "") Then
                            str = set_param(param2(vid).tr, 1, t, t2)
                            tt = valexp(0, str)
                        Else
                            tt = 1
                        End If

                        ' Only a value below 1 is stored in column 11; 1 or more leaves an empty
                        ' string there.
                        If (tt < 1) Then
                            g_2Dgraphdata(ndisp + 1, 11) = tt
                        Else
                            g_2Dgraphdata(ndisp + 1, 11) = ""
                        End If

                        ' paint = 1 writes an empty string to column 12; any other value writes
                        ' the shared paintmode.
                        If (param2(vid).paint = 1) Then
                            g_2Dgraphdata(ndisp + 1, 12) = ""
                        Else
                            g_2Dgraphdata(ndisp + 1, 12) = paintmode
                        End If
                        ndisp = ndisp + 1
                    Next ii
                Next i
            End If
        Next vid
        Return 0

' Same error path as the other functions: report through g_message and return 1.
eee:
        g_message = "param1 の描画に問題があります。(disp_param2)"
        Return 1
    End Function


    ''' <summary>
    ''' Appends one row per active box as a four-corner outline: the centre comes from sx, the full
    ''' widths from sw, and the rotation in degrees from theta.
    ''' </summary>
    Private Function disp_box() As Integer
        On Error GoTo eee
        Dim i, ii, iii As Integer
        Dim t(0) As String

        Dim str As String
        Dim t2(0) As Double
        Dim dat(1) As Double
        Dim ival(1) As String
        Dim px1, py1 As Double
        Dim px2, py2 As Double
        Dim wid(1) As Double
        Dim dil As Double
        Dim a(3, 1) As Integer
        ' Sign table of the corner offsets in half-widths: (-1, 1), (-1, -1), (1, -1), (1, 1),
        ' which goes round the rectangle in order.
        If (nbox > 0) Then
            a(0, 0) = -1 : a(0, 1) = 1
            a(1, 0) = -1 : a(1, 1) = -1
            a(2, 0) = 1 : a(2, 1) = -1
            a(3, 0) = 1 : a(3, 1) = 1
        End If

        t(0) = "TIME"
        t2(0) = tim

        Dim tt As Double

        For i = 0 To nbox - 1
            str = set_param(box(i).dispmode, 1, t, t2)
            tt = valexp(0, str)

            If (tim >= box(i).starttime And tim < box(i).stoptime And tt >= 0) Then

                For iii = 0 To 1
                    ival(iii) = box(i).sx(iii)
                    ' With tdmode = 1 the centre expressions get an extra substitution from fnpar,
                    ' fspar2 and fvpar2 before TIME is bound; the widths do not.
                    If (tdmode = 1) Then ival(iii) = set_param(ival(iii), fnpar, fspar2, fvpar2)
                    ival(iii) = set_param(ival(iii), 1, t, t2)
                    dat(iii) = valexp(0, ival(iii))
                Next iii

                For iii = 0 To 1
                    ival(iii) = box(i).sw(iii)
                    ival(iii) = set_param(ival(iii), 1, t, t2)
                    wid(iii) = valexp(0, ival(iii))
                Next iii
                g_2Dgraphdata(ndisp + 1, 0) = box(i).ord
                g_2Dgraphdata(ndisp + 1, 1) = 4

                str = box(i).c
                str = set_param(str, 1, t, t2)

                ' Int rounds down, so a colour value of 2.7 gives 2 and -0.5 gives -1.
                g_2Dgraphdata(ndisp + 1, 2) = Int(valexp(0, str))

                str = box(i).theta
                str = set_param(str, 1, t, t2)
                ' theta is read in degrees and converted to radians for Math.Cos and Math.Sin.
                dil = valexp(0, str) * 3.14159265358979 / 180

                ' Each offset is rotated counterclockwise about the centre and then shifted; wid =
                ' (4, 2), theta = 90 and centre (10, 5) send corner 0 from offset (-2, 1) to about
                ' (-1, -2), so the row gets (9, 3).
                For iii = 0 To 3
                    px1 = a(iii, 0) * wid(0) / 2
                    py1 = a(iii, 1) * wid(1) / 2
                    px2 = px1 * Math.Cos(dil) - py1 * Math.Sin(dil)
                    py2 = px1 * Math.Sin(dil) + py1 * Math.Cos(dil)

                    ' Corner iii occupies columns 2*iii + 3 and 2*iii + 4, so the four corners
                    ' fill columns 3 to 10.
                    g_2Dgraphdata(ndisp + 1, 2 * iii + 3) = px2 + dat(0)
                    g_2Dgraphdata(ndisp + 1, 2 * iii + 4) = py2 + dat(1)
                Next iii

                ' Unlike the patch rows, column 11 takes the tr value as evaluated, with no cap at
                ' 1, and an empty string when tr is empty.
                If (box(i).tr <> "") Then
                    str = set_param(box(i).tr, 1, t, t2)
                    g_2Dgraphdata(ndisp + 1, 11) = valexp(0, str)
                Else
                    g_2Dgraphdata(ndisp + 1, 11) = ""
                End If
                ' paint is copied as is, not mapped through paintmode as the patch rows are.
                g_2Dgraphdata(ndisp + 1, 12) = box(i).paint : ndisp = ndisp + 1
            End If
        Next i
        Return 0

eee:
        g_message = "描画に問題があります。(disp_box)"
        Return 1
    End Function


End Class
