' Builds the 3D view's axis decorations and bar faces as model-space primitives. add_axis appends
' green entries to the shared mp array, starting at dispno: line segments (no = 2, two points) and
' text labels (no = -99, one point, with st and fsize). g_3Dgraphtype selects the tick and label
' layout, and dispno is left at the next free slot. set_modelrect writes the six four-corner faces
' of one bar into cdata at dispno and advances dispno by six. Both methods use dispno as the write
' cursor, even though they fill different arrays, so callers must keep it pointing at the first
' unused entry.
Imports System.Math

Partial Public Class frmView3D
    Inherits Form

    ''' <summary>
    ''' Kroneker's delta
    ''' </summary>
    Private Function d01(k As Integer, n As Integer) As Integer
        ' Returns 1 when the two indices match and 0 otherwise, e.g. d01(2, 2) = 1 and d01(2, 0) =
        ' 0.
        If k = n Then
            Return 1
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' 座標軸
    ''' </summary>
    Private Function add_axis() As Integer
        ' Returns 0 on success and 1 if any runtime error jumps to ERR1. On the error path dispno
        ' is not changed, since it is written only at the end, but mp may already have been
        ' resized and partly filled.
        Dim k As Integer
        Dim i, j, k2, k3, k4, i2, i3 As Integer
        Dim at As Double
        Dim y1 As String
        Dim y2 As Single
        Dim xt(1, 2) As Double

        On Error GoTo ERR1

        ' Row 0 of xt holds the minima and row 1 the maxima, so xt(j, axis) picks an axis's min or
        ' max by a 0/1 index, which lets the box loops reach corners by index.
        For i = 0 To 2
            xt(0, i) = xmin(i)
            xt(1, i) = xmax(i)
        Next i


        ' The pie type (9) gets no bounding box; every other type gets the twelve box edges and
        ' three axis names.
        If g_3Dgraphtype <> 9 Then

            ' k2 is the number of pieces each box edge is cut into.
            k2 = 3
            ' An upper bound of dispno + 41 gives exactly 42 new slots: 39 edge segments (12 * 3 +
            ' 3) plus 3 axis-name labels.
            ReDim Preserve mp(dispno + 12 * k2 + 2 + 3)


            ' Each of the 39 segment slots gets a fresh two-point array, so stale points in reused
            ' slots are discarded.
            For i = 0 To 12 * k2 + 2
                ReDim mp(dispno + i).gp(1)
                mp(dispno + i).no = 2
                mp(dispno + i).c = color_to_int(Color.Green)
                mp(dispno + i).axis = 1
            Next

            k = dispno

            ' Each of the four (j, k3) pairs places one edge along x, one along y and one along z.
            ' Across all pairs these cover the twelve edges of the box spanned by xmin and xmax.
            For j = 0 To 1
                For k3 = 0 To 1
                    ' Only the pair (0, 0), whose three edges meet at the minimum corner, gets k4
                    ' = 3 and so a fourth piece running past the maximum. The count is 3 * 4 + 3 *
                    ' 3 * 3 = 39 segments.
                    If j = 0 And k3 = 0 Then
                        k4 = k2
                    Else
                        k4 = k2 - 1
                    End If

                    For i = 0 To k4
                        ' Piece i runs from min + range * i / 3 to min + range * (i + 1) / 3; e.g.
                        ' xmin 0 and xmax 6 give 0–2, 2–4 and 4–6.
                        mp(k).gp(0).x1 = xt(0, 0) + (xt(1, 0) - xt(0, 0)) * i / k2
                        ' The extra piece i = k2 starts at the maximum and runs 10% of the range
                        ' beyond it, e.g. 6 to 6.6 for a 0 to 6 range, drawing the axis overshoot.
                        If i = k2 Then
                            mp(k).gp(1).x1 = xt(1, 0) + (xt(1, 0) - xt(0, 0)) * 0.1
                        Else
                            mp(k).gp(1).x1 = xt(0, 0) + (xt(1, 0) - xt(0, 0)) * (i + 1) / k2
                        End If
                        mp(k).gp(0).x2 = xt(j, 1)
                        mp(k).gp(1).x2 = xt(j, 1)
                        mp(k).gp(0).x3 = xt(k3, 2)
                        mp(k).gp(1).x3 = xt(k3, 2)
                        k += 1
                    Next i
                    ' y edges take x from k3 and z from j, the reverse of the x edges' pattern, so
                    ' the four pairs reach all four y edges.
                    For i = 0 To k4
                        mp(k).gp(0).x1 = xt(k3, 0)
                        mp(k).gp(1).x1 = xt(k3, 0)
                        mp(k).gp(0).x2 = xt(0, 1) + (xt(1, 1) - xt(0, 1)) * i / k2
                        If i = k2 Then
                            mp(k).gp(1).x2 = xt(1, 1) + (xt(1, 1) - xt(0, 1)) * 0.1
                        Else
                            mp(k).gp(1).x2 = xt(0, 1) + (xt(1, 1) - xt(0, 1)) * (i + 1) / k2
                        End If

                        mp(k).gp(0).x3 = xt(j, 2)
                        mp(k).gp(1).x3 = xt(j, 2)
                        k += 1
                    Next i
                    ' z edges take x from j and y from k3.
                    For i = 0 To k4
                        mp(k).gp(0).x1 = xt(j, 0)
                        mp(k).gp(1).x1 = xt(j, 0)

                        mp(k).gp(0).x2 = xt(k3, 1)
                        mp(k).gp(1).x2 = xt(k3, 1)


                        mp(k).gp(0).x3 = xt(0, 2) + (xt(1, 2) - xt(0, 2)) * i / k2
                        If i = k2 Then
                            mp(k).gp(1).x3 = xt(1, 2) + (xt(1, 2) - xt(0, 2)) * 0.1
                        Else
                            mp(k).gp(1).x3 = xt(0, 2) + (xt(1, 2) - xt(0, 2)) * (i + 1) / k2
                        End If
                        k += 1
                    Next i


                Next
            Next

            ' For the axis names, a setno2(i, a) of 0 puts coordinate a at xmin(a), and a value of
            ' 1 puts it at xmax(a) plus 15% of that axis's range.
            For i = 0 To 2
                ReDim mp(k + i).gp(0)
                mp(k + i).no = -99
                mp(k + i).c = color_to_int(Color.Green)
                mp(k + i).axis = 1
                mp(k + i).st = axisname(i)
                mp(k + i).fsize = 12
                mp(k + i).gp(0).x1 = (1 - setno2(i, 0)) * xmin(0) + setno2(i, 0) * (xmax(0) + (xmax(0) - xmin(0)) * 0.15)
                mp(k + i).gp(0).x2 = (1 - setno2(i, 1)) * xmin(1) + setno2(i, 1) * (xmax(1) + (xmax(1) - xmin(1)) * 0.15)
                mp(k + i).gp(0).x3 = (1 - setno2(i, 2)) * xmin(2) + setno2(i, 2) * (xmax(2) + (xmax(2) - xmin(2)) * 0.15)

            Next i

            ' After the box, k is dispno + 42.
            k += 3
        End If


        ' Types 4, 7 and 8 get z-axis ticks plus row and column names taken from g_3Dgraphdata.
        If g_3Dgraphtype = 4 Or g_3Dgraphtype = 7 Or g_3Dgraphtype = 8 Then

            ' Room is made for xnd(2) + 1 z ticks, as many z labels, one label per row and one per
            ' column.
            ReDim Preserve mp(k + 2 * (xnd(2) + 1) + g_3Dgraphrow + g_3Dgraphcol)

            ' Each z tick runs from the minimum x/y corner outward in -x and -y by 10 / gscale of
            ' the respective range, e.g. gscale 100 and range 5 give 0.5, so ticks shrink as
            ' gscale grows.
            For i = 0 To xnd(2)
                ReDim mp(k).gp(1)
                mp(k).no = 2
                mp(k).c = color_to_int(Color.Green)
                mp(k).axis = 1
                mp(k).gp(0).x1 = xmin(0)
                mp(k).gp(0).x2 = xmin(1)
                mp(k).gp(0).x3 = xmin(2) + i * xdiv(2)
                mp(k).gp(1).x1 = xmin(0) - 10 / gscale * (xmax(0) - xmin(0))
                mp(k).gp(1).x2 = xmin(1) - 10 / gscale * (xmax(1) - xmin(1))
                mp(k).gp(1).x3 = xmin(2) + i * xdiv(2)

                k = k + 1
            Next i
            For i = 0 To xnd(2)
                ReDim mp(k).gp(0)
                mp(k).no = -99
                mp(k).c = color_to_int(Color.Green)
                mp(k).axis = 1
                ' These labels start from -0.5 rather than from xmin and sit 40 / gscale of the
                ' range out, four times the tick length.
                mp(k).gp(0).x1 = -0.5 - 40 / gscale * (xmax(0) - xmin(0))
                mp(k).gp(0).x2 = -0.5 - 40 / gscale * (xmax(1) - xmin(1))
                mp(k).gp(0).x3 = xmin(2) + i * xdiv(2)

                ' The format comes from repdecimal of the step xdiv(2), so every z label in this
                ' branch shares one precision.
                mp(k).st = Format(xmin(2) + i * xdiv(2), repdecimal(xdiv(2)))
                mp(k).fsize = 12
                k = k + 1
            Next i

            For i = 0 To g_3Dgraphrow - 1
                ReDim mp(k).gp(0)
                mp(k).no = -99
                mp(k).c = color_to_int(Color.Green)
                mp(k).axis = 1
                ' Row names come from column 0 of g_3Dgraphdata, starting at row 1. x = i + 0.5 is
                ' the centre of row i's bar footprint in set_modelrect (r + 0.2 to r + 0.8), and y
                ' = -1 places the name in front of the first column.
                y1 = g_3Dgraphdata(i + 1, 0)
                y2 = gtextwidth(y1, 9) / xratio
                mp(k).st = y1
                mp(k).fsize = 12
                mp(k).gp(0).x1 = i + 0.5
                mp(k).gp(0).x2 = -1
                mp(k).gp(0).x3 = 0
                k = k + 1
            Next i

            For i = 0 To g_3Dgraphcol - 1
                ReDim mp(k).gp(0)
                mp(k).no = -99
                mp(k).c = color_to_int(Color.Green)
                mp(k).axis = 1
                ' Column names come from row 0. x = rows + 1 + rows / 10 places them past the last
                ' row, e.g. 5 rows give x = 6.5, and y = i + 0.5 centres each name on its column.
                y1 = g_3Dgraphdata(0, i + 1)
                y2 = gtextwidth(y1, 9) / yratio
                mp(k).st = y1
                mp(k).fsize = 12
                mp(k).gp(0).x1 = g_3Dgraphrow + 1 + g_3Dgraphrow / 10
                mp(k).gp(0).x2 = i + 0.5
                mp(k).gp(0).x3 = 0
                k = k + 1
            Next i


        Else
            ' The listed types get x, y and z ticks only when graph_disprange3d is 0; otherwise
            ' they keep only the box.
            If g_3Dgraphtype = 1 Or g_3Dgraphtype = 5 Or g_3Dgraphtype = 3 Or g_3Dgraphtype = 23 Or
                g_3Dgraphtype = -1 Or g_3Dgraphtype = 15 Or g_3Dgraphtype = -2 Or g_3Dgraphtype = 12 _
                Or g_3Dgraphtype = 13 Or g_3Dgraphtype = 14 Then
                If graph_disprange3d = 0 Then
                    ' Room is made for xnd(0) and xnd(1) ticks and labels (counted from 1) plus
                    ' xnd(2) + 1 z ticks and labels.
                    ReDim Preserve mp(k + 2 * xnd(0) + 2 * xnd(1) + 2 * (xnd(2) + 1))

                    For j = 0 To 1
                        ' i starts at 1, so no x or y tick is placed at the minimum, where the z
                        ' ticks begin.
                        For i = 1 To xnd(j)
                            ReDim mp(k).gp(1)
                            mp(k).no = 2
                            mp(k).c = color_to_int(Color.Green)
                            mp(k).axis = 1
                            ' setno2(j, a) acts as a per-axis weight. Where it is 1, the point
                            ' moves i steps of xdiv(a) along axis a. Where it is 0, the second
                            ' point instead sits 10·√2 / gscale of that axis's range below
                            ' xmin(a), forming the tick.
                            mp(k).gp(0).x1 = xmin(0) + setno2(j, 0) * i * xdiv(0)
                            mp(k).gp(0).x2 = xmin(1) + setno2(j, 1) * i * xdiv(1)
                            mp(k).gp(0).x3 = xmin(2)
                            mp(k).gp(1).x1 = xmin(0) + setno2(j, 0) * i * xdiv(0) - (1 - setno2(j, 0)) * 10 * Sqrt(2) / gscale * (xmax(0) - xmin(0))
                            mp(k).gp(1).x2 = xmin(1) + setno2(j, 1) * i * xdiv(1) - (1 - setno2(j, 1)) * 10 * Sqrt(2) / gscale * (xmax(1) - xmin(1))
                            mp(k).gp(1).x3 = xmin(2)
                            k = k + 1
                        Next i
                        For i = 1 To xnd(j)
                            ReDim mp(k).gp(0)
                            mp(k).no = -99
                            mp(k).c = color_to_int(Color.Green)
                            mp(k).axis = 1
                            ' Labels use the same weighting, pushed out 40·√2 / gscale, four times
                            ' the tick offset.
                            mp(k).gp(0).x1 = xmin(0) + setno2(j, 0) * i * xdiv(0) - (1 - setno2(j, 0)) * 40 * Sqrt(2) / gscale * (xmax(0) - xmin(0))
                            mp(k).gp(0).x2 = xmin(1) + setno2(j, 1) * i * xdiv(1) - (1 - setno2(j, 1)) * 40 * Sqrt(2) / gscale * (xmax(1) - xmin(1))
                            mp(k).gp(0).x3 = xmin(2)
                            ' Only type 1 reads the pi-mode flags of g_axisdata, and then uses
                            ' rep_piexp instead of Format. Here the format string comes from each
                            ' label's own value, not from the step as in the 4/7/8 branch.
                            If g_3Dgraphtype = 1 Then
                                If j = 0 Then
                                    If g_axisdata.xpimode = 1 Then
                                        mp(k).st = rep_piexp(xmin(j) + i * xdiv(j))
                                    Else
                                        mp(k).st = Format(xmin(j) + i * xdiv(j), repdecimal(xmin(j) + i * xdiv(j)))
                                    End If

                                Else
                                    If g_axisdata.ypimode = 1 Then
                                        mp(k).st = rep_piexp(xmin(j) + i * xdiv(j))
                                    Else
                                        mp(k).st = Format(xmin(j) + i * xdiv(j), repdecimal(xmin(j) + i * xdiv(j)))
                                    End If
                                End If

                            Else
                                mp(k).st = Format(xmin(j) + i * xdiv(j), repdecimal(xmin(j) + i * xdiv(j)))
                            End If
                            mp(k).fsize = 12
                            k = k + 1
                        Next i
                    Next j
                    For i = 0 To xnd(2)
                        ReDim mp(k).gp(1)
                        mp(k).no = 2
                        mp(k).c = color_to_int(Color.Green)
                        mp(k).axis = 1
                        mp(k).gp(0).x1 = xmin(0)
                        mp(k).gp(0).x2 = xmin(1)
                        mp(k).gp(0).x3 = xmin(2) + i * xdiv(2)
                        mp(k).gp(1).x1 = xmin(0) - 10 / gscale * (xmax(0) - xmin(0))
                        mp(k).gp(1).x2 = xmin(1) - 10 / gscale * (xmax(1) - xmin(1))
                        mp(k).gp(1).x3 = xmin(2) + i * xdiv(2)

                        k = k + 1
                    Next i

                    For i = 0 To xnd(2)
                        ReDim mp(k).gp(0)
                        mp(k).no = -99
                        mp(k).c = color_to_int(Color.Green)
                        mp(k).axis = 1
                        ' Unlike the 4/7/8 branch, these z labels are offset from xmin(0) and
                        ' xmin(1) rather than from -0.5.
                        mp(k).gp(0).x1 = xmin(0) - 40 / gscale * (xmax(0) - xmin(0))
                        mp(k).gp(0).x2 = xmin(1) - 40 / gscale * (xmax(1) - xmin(1))
                        mp(k).gp(0).x3 = xmin(2) + i * xdiv(2)

                        mp(k).st = Format(xmin(2) + i * xdiv(2), repdecimal(xmin(2) + i * xdiv(2)))
                        mp(k).fsize = 12
                        k = k + 1
                    Next i

                End If

            Else
                If g_3Dgraphtype = 11 Then
                    ' Type 11 first copies ranges, tick counts and steps from g_axisdata into the
                    ' shared xmin/xmax/xnd/xdiv arrays, so its ticks follow those settings. The
                    ' box above was already built from the values held before this copy.
                    xmin(0) = g_axisdata.xmin
                    xmin(1) = g_axisdata.ymin
                    xmin(2) = g_axisdata.zmin
                    xmax(0) = g_axisdata.xmax
                    xmax(1) = g_axisdata.ymax
                    xmax(2) = g_axisdata.zmax
                    xnd(0) = g_axisdata.xnd
                    xnd(1) = g_axisdata.ynd
                    xnd(2) = g_axisdata.znd

                    xdiv(0) = g_axisdata.xdiv
                    xdiv(1) = g_axisdata.ydiv
                    xdiv(2) = g_axisdata.zdiv
                    If graph_disprange3d = 0 Then
                        ' This is the same layout as the branch for the listed types, so a change
                        ' to one must be repeated in the other.
                        ReDim Preserve mp(k + 2 * xnd(0) + 2 * xnd(1) + 2 * (xnd(2) + 1))

                        For j = 0 To 1
                            For i = 1 To xnd(j)
                                ReDim mp(k).gp(1)
                                mp(k).no = 2
                                mp(k).c = color_to_int(Color.Green)
                                mp(k).axis = 1
                                mp(k).gp(0).x1 = xmin(0) + setno2(j, 0) * i * xdiv(0)
                                mp(k).gp(0).x2 = xmin(1) + setno2(j, 1) * i * xdiv(1)
                                mp(k).gp(0).x3 = xmin(2)
                                mp(k).gp(1).x1 = xmin(0) + setno2(j, 0) * i * xdiv(0) - (1 - setno2(j, 0)) * 10 * Sqrt(2) / gscale * (xmax(0) - xmin(0))
                                mp(k).gp(1).x2 = xmin(1) + setno2(j, 1) * i * xdiv(1) - (1 - setno2(j, 1)) * 10 * Sqrt(2) / gscale * (xmax(1) - xmin(1))
                                mp(k).gp(1).x3 = xmin(2)
                                k = k + 1
                            Next i
                            For i = 1 To xnd(j)
                                ReDim mp(k).gp(0)
                                mp(k).no = -99
                                mp(k).c = color_to_int(Color.Green)
                                mp(k).axis = 1
                                mp(k).gp(0).x1 = xmin(0) + setno2(j, 0) * i * xdiv(0) - (1 - setno2(j, 0)) * 40 * Sqrt(2) / gscale * (xmax(0) - xmin(0))
                                mp(k).gp(0).x2 = xmin(1) + setno2(j, 1) * i * xdiv(1) - (1 - setno2(j, 1)) * 40 * Sqrt(2) / gscale * (xmax(1) - xmin(1))
                                mp(k).gp(0).x3 = xmin(2)
                                If g_3Dgraphtype = 1 Then
                                    If j = 0 Then
                                        If g_axisdata.xpimode = 1 Then
                                            mp(k).st = rep_piexp(xmin(j) + i * xdiv(j))
                                        Else
                                            mp(k).st = Format(xmin(j) + i * xdiv(j), repdecimal(xmin(j) + i * xdiv(j)))
                                        End If

                                    Else
                                        If g_axisdata.ypimode = 1 Then
                                            mp(k).st = rep_piexp(xmin(j) + i * xdiv(j))
                                        Else
                                            mp(k).st = Format(xmin(j) + i * xdiv(j), repdecimal(xmin(j) + i * xdiv(j)))
                                        End If
                                    End If

                                Else
                                    mp(k).st = Format(xmin(j) + i * xdiv(j), repdecimal(xmin(j) + i * xdiv(j)))
                                End If

                                mp(k).fsize = 12
                                k = k + 1
                            Next i
                        Next j
                        For i = 0 To xnd(2)
                            ReDim mp(k).gp(1)
                            mp(k).no = 2
                            mp(k).c = color_to_int(Color.Green)
                            mp(k).axis = 1
                            mp(k).gp(0).x1 = xmin(0)
                            mp(k).gp(0).x2 = xmin(1)
                            mp(k).gp(0).x3 = xmin(2) + i * xdiv(2)
                            mp(k).gp(1).x1 = xmin(0) - 10 / gscale * (xmax(0) - xmin(0))
                            mp(k).gp(1).x2 = xmin(1) - 10 / gscale * (xmax(1) - xmin(1))
                            mp(k).gp(1).x3 = xmin(2) + i * xdiv(2)

                            k = k + 1
                        Next i

                        For i = 0 To xnd(2)
                            ReDim mp(k).gp(0)
                            mp(k).no = -99
                            mp(k).c = color_to_int(Color.Green)
                            mp(k).axis = 1
                            mp(k).gp(0).x1 = xmin(0) - 40 / gscale * (xmax(0) - xmin(0))
                            mp(k).gp(0).x2 = xmin(1) - 40 / gscale * (xmax(1) - xmin(1))
                            mp(k).gp(0).x3 = xmin(2) + i * xdiv(2)

                            mp(k).st = Format(xmin(2) + i * xdiv(2), repdecimal(xmin(2) + i * xdiv(2)))
                            mp(k).fsize = 12
                            k = k + 1
                        Next i
                    End If

                Else
                    If g_3Dgraphtype = 9 Then
                        Dim zz() As Double
                        Dim pai As Double
                        ReDim zz(g_3Dgraphrow - 1)
                        ' at sums column 1 over all rows, and zz(i) is each row's share of that
                        ' total. Because the division is on Doubles, a zero total yields
                        ' non-finite shares rather than an error.
                        For i = 0 To g_3Dgraphrow - 1
                            at += g_3Dgraphdata(i + 1, 1)
                        Next i
                        For i = 0 To g_3Dgraphrow - 1
                            zz(i) = g_3Dgraphdata(i + 1, 1) / at
                        Next i

                        ' This makes exactly g_3Dgraphrow label slots from dispno on. Since the
                        ' pie skipped the box, k restarts at dispno.
                        ReDim Preserve mp(dispno - 1 + g_3Dgraphrow)
                        ' at is reused as the running total of shares that come before each slice.
                        at = 0
                        k = dispno
                        For i = 0 To g_3Dgraphrow - 1
                            ' This gives the angle of slice i's middle, measured clockwise from
                            ' +x. Shares 0.5, 0.25 and 0.25 give -π/2, -5π/4 and -7π/4.
                            pai = -6.28318530717958 * (at + zz(i) / 2)
                            ReDim mp(k).gp(0)
                            mp(k).no = -99
                            mp(k).c = color_to_int(Color.Green)
                            mp(k).axis = 1
                            ' The "0%" format multiplies by 100 and rounds, so a share of 0.25 is
                            ' shown as "(25%)".
                            mp(k).st = g_3Dgraphdata(i + 1, 0) & "(" & Format(zz(i), "0%") & ")"
                            mp(k).gp(0).x1 = 1.2 * xmax(0) * Cos(pai)
                            mp(k).gp(0).x2 = 1.2 * xmax(1) * Sin(pai)
                            ' Labels sit 1.2 times the maximum out from the centre. They are
                            ' raised above the top by 2.5 font heights, scaled to model units by
                            ' rmax/gscale, the one scale the pie is drawn at.
                            mp(k).gp(0).x3 = xmax(2) + 2.5 * myfont.Height / gscale * rmax
                            mp(k).fsize = 12
                            k = k + 1
                            at = at + zz(i)
                        Next i
                    End If

                End If
            End If

        End If

        ' dispno becomes the first free slot. For types that match no branch, it has advanced only
        ' by the 42 box entries.
        dispno = k
        Return 0

ERR1:

        ' The error path returns 1 without moving dispno.
        Return 1

    End Function

    ''' <summary>
    ''' Appends a bar of height gs_data(r, c) over cell (r, c) as six four-corner faces in
    ''' cdata(dispno) through cdata(dispno + 5), leaving dispno six higher. The footprint spans r +
    ''' 0.2 to r + 0.8 and c + 0.2 to c + 0.8, centred where add_axis places the row and column
    ''' names. The caller must size cdata ahead and give each entry at least four pd points.
    ''' </summary>
    Private Sub set_modelrect(r As Integer, c As Integer)

        ' An error leaves quietly through ERR1, and dispno then counts only the faces whose
        ' increment was reached, so a partial bar can remain.
        On Error GoTo ERR1
        ' The bottom face lies at z = 0.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.2
        cdata(dispno).pd(1).x2 = c + 0.8
        cdata(dispno).pd(1).x3 = 0

        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = 0
        cdata(dispno).pd(3).x1 = r + 0.8
        cdata(dispno).pd(3).x2 = c + 0.2
        cdata(dispno).pd(3).x3 = 0

        dispno = dispno + 1
        ' The top face lies at the bar height. For a positive height, every face lists its corners
        ' counter-clockwise as seen from outside the bar, which is why the top and bottom run in
        ' opposite directions in plan.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = gs_data(r, c)
        cdata(dispno).pd(1).x1 = r + 0.8
        cdata(dispno).pd(1).x2 = c + 0.2
        cdata(dispno).pd(1).x3 = gs_data(r, c)
        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = gs_data(r, c)
        cdata(dispno).pd(3).x1 = r + 0.2
        cdata(dispno).pd(3).x2 = c + 0.8
        cdata(dispno).pd(3).x3 = gs_data(r, c)

        dispno = dispno + 1
        ' This side face lies in the plane x2 = c + 0.2.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.8
        cdata(dispno).pd(1).x2 = c + 0.2
        cdata(dispno).pd(1).x3 = 0

        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.2
        cdata(dispno).pd(2).x3 = gs_data(r, c)
        cdata(dispno).pd(3).x1 = r + 0.2
        cdata(dispno).pd(3).x2 = c + 0.2
        cdata(dispno).pd(3).x3 = gs_data(r, c)


        dispno = dispno + 1
        ' This side face lies in the plane x2 = c + 0.8.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.8
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.2
        cdata(dispno).pd(1).x2 = c + 0.8
        cdata(dispno).pd(1).x3 = gs_data(r, c)

        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = gs_data(r, c)
        cdata(dispno).pd(3).x1 = r + 0.8
        cdata(dispno).pd(3).x2 = c + 0.8
        cdata(dispno).pd(3).x3 = 0

        dispno = dispno + 1
        ' This side face lies in the plane x1 = r + 0.8.
        cdata(dispno).pd(0).x1 = r + 0.8
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.8
        cdata(dispno).pd(1).x2 = c + 0.8
        cdata(dispno).pd(1).x3 = 0

        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = gs_data(r, c)
        cdata(dispno).pd(3).x1 = r + 0.8
        cdata(dispno).pd(3).x2 = c + 0.2
        cdata(dispno).pd(3).x3 = gs_data(r, c)

        dispno = dispno + 1
        ' This side face lies in the plane x1 = r + 0.2.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.2
        cdata(dispno).pd(1).x2 = c + 0.2
        cdata(dispno).pd(1).x3 = gs_data(r, c)

        cdata(dispno).pd(2).x1 = r + 0.2
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = gs_data(r, c)
        cdata(dispno).pd(3).x1 = r + 0.2
        cdata(dispno).pd(3).x2 = c + 0.8
        cdata(dispno).pd(3).x3 = 0

        ' The last increment leaves dispno at the next free face slot.
        dispno = dispno + 1


        Exit Sub


ERR1:

    End Sub

End Class
