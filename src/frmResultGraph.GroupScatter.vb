' Draws a grouped scatter plot of g_resgraphdata onto gimage, where each 1-based row holds a name
' in column 0, a group label in column 1 and x and y in columns 2 and 3. disp_mscat first collects
' and orders the group labels, scales both axes through Stat, and maps every value into a
' 1000-by-1000 logical frame that xratio and yratio turn into pixels. It then draws points,
' optional labels, cluster centres, axes, ticks and a legend, and finally per-group regression
' lines, ellipses, density formulas and prediction bands built from group means and variances.
' Option Compare Text makes every label comparison case-insensitive, so labels differing only in
' case share a group.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 after drawing, or 1 with g_message set; mypen, mybrush, myfont and the mygx/mygy
    ''' fields are form-level, so each block sets the colours it needs before drawing.
    ''' </summary>
    Private Function disp_mscat() As Integer
        ' Any runtime error, and each helper failure that jumps here explicitly, ends at err_ with
        ' result 1.
        On Error GoTo err_

        Dim cl, m, n, j, k As Integer
        Dim a, b, c, d, e, f, g, h As Double
        Dim alabel() As String, gelem As Integer
        Dim g_label() As Integer
        Dim mini(), maxi() As Double
        Dim nplabels As Integer
        Dim nproc() As Double
        Dim xfirst(), ystart(), ywidth() As Double
        Dim nstep() As Integer

        ReDim alabel(g_resgraphrow)
        ' Seeds slot 0 with the first label that is not "@", so the scan below starts with one
        ' known group and meets that row again as a duplicate.
        For i As Integer = 0 To g_resgraphrow - 1
            If CStr(g_resgraphdata(i + 1, 1)) <> "@" Then
                alabel(0) = g_resgraphdata(i + 1, 1)
                Exit For
            End If
        Next


        ' "@" marks rows without a group; gelem records whether any exist, and they are held back
        ' so "@" can be appended as the very last group.
        gelem = 0
        nplabels = 1
        For i As Integer = 1 To g_resgraphrow
            cl = 0
            For j = 0 To nplabels - 1
                If CStr(g_resgraphdata(i, 1)) = alabel(j) Then
                    cl = 1
                    Exit For
                End If
            Next

            ' A new label goes into the next free slot; alabel was sized to the row count, which
            ' is enough because distinct labels cannot outnumber rows.
            If cl = 0 And CStr(g_resgraphdata(i, 1)) <> "@" Then
                alabel(nplabels) = g_resgraphdata(i, 1)
                nplabels = nplabels + 1
            ElseIf cl = 0 And CStr(g_resgraphdata(i, 1)) = "@" Then
                gelem = 1
            End If
        Next

        ' Example: labels B, @, A give alabel = {B, A, @} with nplabels 3 and gelem 1; without "@"
        ' the array is trimmed to its filled length.
        If gelem = 1 Then
            ReDim Preserve alabel(nplabels)
            alabel(nplabels) = "@"
            nplabels = nplabels + 1
        Else
            ReDim Preserve alabel(nplabels - 1)
        End If

        Dim talabel() As String
        Dim tgelem() As Integer

        ' Only the real labels, indices 0 to nplabels-1-gelem, go to the sort, so "@" keeps the
        ' last index.
        ReDim talabel(nplabels - 1 - gelem)
        ReDim tgelem(nplabels - 1 - gelem)

        For i As Integer = 0 To nplabels - 1 - gelem
            talabel(i) = alabel(i)
        Next

        ' Mutil.str_bubble_sort reorders talabel in place; a return value of 1 is treated as
        ' failure.
        cl = Mutil.str_bubble_sort(nplabels - gelem, talabel, tgelem, 0)

        If (cl = 1) Then
            GoTo err_
        End If

        For i As Integer = 0 To nplabels - 1 - gelem
            alabel(i) = talabel(i)
        Next

        ' g_label maps each 0-based row to its group index in the sorted alabel; that index later
        ' picks colour and marker.
        ReDim g_label(g_resgraphrow - 1)
        For i As Integer = 1 To g_resgraphrow
            For j = 0 To nplabels - 1
                If CStr(g_resgraphdata(i, 1)) = alabel(j) Then
                    g_label(i - 1) = j
                End If
            Next
        Next

        ReDim mini(1)
        ReDim maxi(1)

        ' This pass leaves the largest value in maxi(n) and the smallest in mini(n).
        ' ystart(n) therefore starts as the column maximum.
        For n = 0 To 1
            maxi(n) = g_resgraphdata(1, n + 2)
            mini(n) = g_resgraphdata(1, n + 2)
            For l As Integer = 2 To g_resgraphrow
                If maxi(n) < g_resgraphdata(l, n + 2) Then
                    maxi(n) = g_resgraphdata(l, n + 2)
                End If
                If mini(n) > g_resgraphdata(l, n + 2) Then
                    mini(n) = g_resgraphdata(l, n + 2)
                End If
            Next

        Next

        ReDim nproc(1)
        ReDim nstep(1)
        ReDim xfirst(1)
        ReDim ystart(1)
        ReDim ywidth(1)

        ' Stat.stat_scale proposes a start (gs_init) and step (gs_div) for the range; a return of
        ' 1 is failure.
        For n = 0 To 1
            If Stat.stat_scale(mini(n), maxi(n)) = 1 Then
                GoTo err_
            End If
            xfirst(n) = Stat.gs_init
            ywidth(n) = Stat.gs_div
            ystart(n) = maxi(n)
            ' In gs_axismode 1, any of first, width or last that is not the -9.99999999E+99
            ' sentinel overrides the proposal; ystart is pulled just below a given last value.
            If Stat.gs_axismode = 1 Then
                If Stat.gs_first(n) <> -9.99999999E+99 Then
                    xfirst(n) = Stat.gs_first(n)
                End If
                If Stat.gs_width(n) <> -9.99999999E+99 Then
                    ywidth(n) = Stat.gs_width(n)
                End If
                If Stat.gs_last(n) <> -9.99999999E+99 Then
                    ystart(n) = Stat.gs_last(n) - 2.0E-12
                End If
            End If

            ' Steps from the start until the tick reaches ystart plus g_err0, so nproc is the
            ' first tick at or past the top. Example with a small g_err0: start 0, step 10, top 35
            ' gives ticks 0,10,20,30,40, nstep 4, nproc 40.
            nstep(n) = 0
            a = xfirst(n)
            Do While (ystart(n) - a + g_err0) > 0.0
                a = a + ywidth(n)
                nstep(n) = nstep(n) + 1
            Loop
            nproc(n) = a
        Next

        ' Writes the final range and step back into Stat so its shared axis settings match what is
        ' drawn.
        For n = 0 To 1
            Stat.gs_first(n) = xfirst(n)
            Stat.gs_last(n) = nproc(n)
            Stat.gs_width(n) = ywidth(n)
        Next

        Dim crxx() As Double
        Dim crori() As Integer

        ReDim crxx(1)
        ReDim crori(1)

        ' crxx(0) is the logical x where the vertical axis stands: the left edge if the x range is
        ' all non-negative, 850 if all non-positive, else where x = 0 falls. Example: -20 to 40 in
        ' 6 steps of 10 gives 100 + 125 * 2 = 350.
        If (xfirst(0) >= 0) Then
            crxx(0) = 100
            crori(0) = 0
        ElseIf (nproc(0) <= 0) Then
            crxx(0) = 850
            crori(0) = nstep(0)
        Else
            crxx(0) = 100 + (750 / nstep(0)) * (-xfirst(0)) / ywidth(0)
            crori(0) = Int(-xfirst(0) / ywidth(0) + g_err0)
        End If

        ' Same for the horizontal axis, first measured upward from the bottom over 800 units;
        ' crori(1) is the tick index where it crosses.
        If (xfirst(1) >= 0) Then
            crxx(1) = 100
            crori(1) = 0
        ElseIf (nproc(1) <= 0) Then
            crxx(1) = 900
            crori(1) = nstep(1)
        Else
            crxx(1) = 100 + (800 / nstep(1)) * (-xfirst(1)) / ywidth(1)
            crori(1) = Int(-xfirst(1) / ywidth(1) + g_err0)
        End If
        ' Flips into screen y, which grows downward: 100 becomes 900, the bottom edge.
        crxx(1) = 1000 - crxx(1)

        ' Despite the names, maxy and miny track each group's largest and smallest x values
        ' (column 2); they bound the regression lines and bands.
        Dim maxy() As Double
        ReDim maxy(nplabels - 1)
        Dim miny() As Double
        ReDim miny(nplabels - 1)
        For j = 0 To nplabels - 1
            maxy(j) = -9.99999999E+99
            miny(j) = 9.99999999E+99
        Next

        ' Points map linearly: x from [xfirst(0), nproc(0)] onto 100 to 850, y from [xfirst(1),
        ' nproc(1)] onto 900 down to 100.
        For j = 0 To g_resgraphrow - 1
            If maxy(g_label(j)) < g_resgraphdata(j + 1, 2) Then
                maxy(g_label(j)) = g_resgraphdata(j + 1, 2)
            End If

            If miny(g_label(j)) > g_resgraphdata(j + 1, 2) Then
                miny(g_label(j)) = g_resgraphdata(j + 1, 2)
            End If

            ' Colours cycle through 16 gr_color entries, so groups 0 and 16 share one.
            mybrush.Color = gr_color(g_label(j) Mod 16)
            mypen.Color = gr_color(g_label(j) Mod 16)
            b = 100 + (g_resgraphdata(j + 1, 2) - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
            c = 900 - (g_resgraphdata(j + 1, 3) - xfirst(1)) / (nproc(1) - xfirst(1)) * 800
            ' Rows whose name starts with "#" are not drawn, yet they still count in the ranges,
            ' means and regressions.
            If (SLeft(g_resgraphdata(j + 1, 0), 1) <> "#") Then
                ' With shepard set, group 0 gets plotpoint symbol 0 and every other group symbol
                ' 5; otherwise the group index is passed.
                If shepard = 1 Then
                    If g_label(j) = 0 Then
                        plotpoint(0, b * xratio, c * yratio)
                    Else
                        plotpoint(5, b * xratio, c * yratio)
                    End If
                Else
                    plotpoint(g_label(j), b * xratio, c * yratio)
                End If
            End If
        Next

        mybrush.Color = g_color(0)

        ' Names sit 3 logical units right of and below their point, in g_color(0) unless
        ' graph_strcolor colours them by group.
        If graph_label = 1 Then
            For j = 0 To g_resgraphrow - 1
                b = 100 + (g_resgraphdata(j + 1, 2) - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
                c = 900 - (g_resgraphdata(j + 1, 3) - xfirst(1)) / (nproc(1) - xfirst(1)) * 800

                mygx = (b + 3) * xratio
                mygy = (c + 3) * yratio

                If (SLeft(g_resgraphdata(j + 1, 0), 1) <> "#") Then
                    If graph_strcolor = 1 Then
                        mybrush.Color = gr_color(g_label(j) Mod 16)
                    End If
                    gimage.DrawString(g_resgraphdata(j + 1, 0), myfont, mybrush, mygx, mygy)
                End If
            Next
        End If

        ' Graph type 43 adds cluster centres from Stat.gs_mean2 as 10-pixel filled circles in
        ' g_color(4).
        If g_graphtype = 43 Then
            For m = 0 To g_ncluster - 1
                mybrush.Color = g_color(4)
                mypen.Color = g_color(4)

                b = 100 + (Stat.gs_mean2(m, 0) - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
                c = 900 - (Stat.gs_mean2(m, 1) - xfirst(1)) / (nproc(1) - xfirst(1)) * 800

                mygx = b * xratio
                mygy = c * yratio

                gimage.FillEllipse(mybrush, mygx - 5, mygy - 5, 10, 10)
            Next
        End If

        mypen.Color = g_color(0)
        mybrush.Color = g_color(0)

        ' The horizontal axis spans logical x 50 to 900 at height crxx(1); the vertical one spans
        ' y 50 to 950 at crxx(0).
        mygx1 = 50 * xratio
        mygy1 = crxx(1) * yratio
        mygx2 = 900 * xratio
        mygy2 = crxx(1) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        mygx1 = crxx(0) * xratio
        mygy1 = 50 * yratio
        mygx2 = crxx(0) * xratio
        mygy2 = 950 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        Dim ggtt As String
        ' Mutil.repdecimal turns the step into the format string for the tick labels.
        ggtt = Mutil.repdecimal(ywidth(0))
        For j = 0 To nstep(0)
            b = 100 + (j * 750) / nstep(0)

            mygx1 = b * xratio
            mygy1 = crxx(1) * yratio
            mygx2 = b * xratio
            mygy2 = (crxx(1) + 10) * yratio

            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            mygx = (b + 5) * xratio
            mygy = (crxx(1) + 15) * yratio

            gimage.DrawString(Format(xfirst(0) + ywidth(0) * j, ggtt), myfont, mybrush, mygx, mygy)
        Next

        ggtt = Mutil.repdecimal(ywidth(1))
        For j = 0 To nstep(1)
            c = 900 - (j * 800) / nstep(1)

            mygx1 = crxx(0) * xratio
            mygy1 = c * yratio
            mygx2 = (crxx(0) - 10) * xratio
            mygy2 = c * yratio

            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            ' Y tick labels are right-aligned 22 units left of the axis by subtracting the
            ' measured text width, and centred on the tick by half the font height.
            b = crxx(0) - 22
            a = gtextwidth(Format(xfirst(1) + ywidth(1) * j, ggtt), myfont.Size)
            d = myfont.Height / 2
            ' The label at the crossing tick is skipped, for example j = 0 when the y range starts
            ' at zero, since it sits on the horizontal axis.
            If j <> crori(1) Then
                mygx = b * xratio - a
                mygy = c * yratio - d
                gimage.DrawString(Format(xfirst(1) + ywidth(1) * j, ggtt), myfont, mybrush, mygx, mygy)
            End If
        Next

        ' The legend starts at logical (850, 100) and lists every group, "@" included.
        If graph_notes = 1 Then
            gexpx = 850
            gexpy = 100

            For j = 0 To nplabels - 1
                b = gexpx + 20
                ' Row spacing is 50*350/pctGraph.Height logical units, e.g. 50 for a picture 350
                ' high and 25 for one 700 high.
                c = gexpy + (50 * j * 350) / pctGraph.Height
                mygx = b * xratio
                mygy = c * yratio
                mybrush.Color = gr_color(j Mod 16)
                mypen.Color = gr_color(j Mod 16)
                If shepard = 1 Then
                    If j = 0 Then
                        plotpoint(0, mygx, mygy)
                    Else
                        plotpoint(5, mygx, mygy)
                    End If
                Else
                    plotpoint(j, mygx, mygy)
                End If

                mygx = (gexpx + 35) * xratio
                mygy = (gexpy + (50 * j * 350) / pctGraph.Height) * yratio - myfont.Height / 2
                gimage.DrawString(delniko(alabel(j)), myfont, mysbrush, mygx, mygy)
            Next
        End If

        ' "@" is last, so dropping one from the count excludes ungrouped rows from all statistics
        ' below.
        If gelem = 1 Then
            nplabels = nplabels - 1
        End If

        Dim ncase() As Integer
        Dim sp(,), axx2(,) As Double
        Dim b2(), a2(), c2() As Double
        ReDim ncase(nplabels - 1)
        ReDim sp(nplabels - 1, 2)
        ReDim axx2(nplabels - 1, 1)
        ReDim b2(nplabels - 1)
        ReDim a2(nplabels - 1)
        ReDim c2(nplabels - 1)
        ' Accumulates count, sums, sums of squares and cross products per group; a row matches
        ' when its label equals alabel(j) under text comparison.
        For j = 0 To nplabels - 1
            ncase(j) = 0
            axx2(j, 0) = 0
            axx2(j, 1) = 0
            sp(j, 0) = 0
            sp(j, 1) = 0
            sp(j, 2) = 0
            b2(j) = 0
            a2(j) = 0
            c2(j) = 0
            For k = 0 To g_resgraphrow - 1
                If alabel(j) = g_resgraphdata(k + 1, 1) Then
                    ncase(j) = ncase(j) + 1
                    axx2(j, 0) = axx2(j, 0) + Val(g_resgraphdata(k + 1, 2))
                    axx2(j, 1) = axx2(j, 1) + Val(g_resgraphdata(k + 1, 3))
                    sp(j, 0) = sp(j, 0) + Val(g_resgraphdata(k + 1, 2)) ^ 2
                    sp(j, 1) = sp(j, 1) + Val(g_resgraphdata(k + 1, 3)) ^ 2
                    sp(j, 2) = sp(j, 2) + Val(g_resgraphdata(k + 1, 2)) * Val(g_resgraphdata(k + 1, 3))
                End If
            Next
        Next

        ' Converts the sums to means, population variances (divided by n, not n-1) and the
        ' covariance.
        For j = 0 To nplabels - 1
            axx2(j, 0) = axx2(j, 0) / ncase(j)
            axx2(j, 1) = axx2(j, 1) / ncase(j)
            sp(j, 0) = sp(j, 0) / ncase(j) - axx2(j, 0) ^ 2
            sp(j, 1) = sp(j, 1) / ncase(j) - axx2(j, 1) ^ 2
            sp(j, 2) = sp(j, 2) / ncase(j) - axx2(j, 0) * axx2(j, 1)
            ' b2 is the correlation, a2 the slope cov/var(x) and c2 the intercept. Example:
            ' (0,0),(1,2),(2,4) give var x 2/3, var y 8/3, cov 4/3, so r = 1, slope 2, intercept
            ' 0.
            b2(j) = sp(j, 2) / (sp(j, 0) * sp(j, 1)) ^ 0.5
            a2(j) = b2(j) * (sp(j, 1) / sp(j, 0)) ^ 0.5
            c2(j) = axx2(j, 1) - b2(j) * (sp(j, 1) / sp(j, 0)) ^ 0.5 * axx2(j, 0)
        Next

        Dim evt2(,), evt(), evm2(,), evtt(,), evm2t(,,) As Double

        ReDim evt2(1, 1)
        ReDim evt(1)
        ReDim evm2(1, 1)
        ReDim evtt(nplabels - 1, 1)
        ReDim evm2t(nplabels - 1, 1, 1)
        ' Single-case groups have zero variance and are skipped here and in every later step.
        For m = 0 To nplabels - 1
            If (ncase(m) = 1) Then
                Continue For
            End If
            evt2(0, 0) = sp(m, 0)
            evt2(1, 1) = sp(m, 1)
            evt2(0, 1) = sp(m, 2)
            evt2(1, 0) = sp(m, 2)
            n = 2
            ' Mutil.igen_vector2 works on the 2-by-2 covariance matrix and returns 0 on failure;
            ' the ellipse step uses evt as the variances along the two principal axes and evm2 as
            ' the rotation.
            If Mutil.igen_vector2(evt2, n, evt, evm2) = 0 Then
                GoTo err_
            End If

            For j = 0 To 1
                evtt(m, j) = evt(j)
                For k = 0 To 1
                    evm2t(m, j, k) = evm2(j, k)
                Next
            Next
        Next

        ' Each line runs over the group's x range; an end whose y leaves [xfirst(1), nproc(1)] is
        ' moved along the line to where it meets that limit. Example: slope 2, intercept 0, x up
        ' to 30 and y top 40 give the end (20, 40).
        If (graph_regline = 1) Then
            For j = 0 To nplabels - 1
                If (ncase(j) = 1) Then
                    Continue For
                End If

                e = a2(j)
                f = c2(j)

                d = e * miny(j) + f
                If (d < xfirst(1)) Then
                    c = xfirst(1)
                    b = (c - f) / e
                ElseIf (d > nproc(1)) Then
                    c = nproc(1)
                    b = (c - f) / e
                Else
                    b = miny(j)
                    c = e * b + f
                End If

                d = e * maxy(j) + f
                If (d < xfirst(1)) Then
                    h = xfirst(1)
                    g = (h - f) / e
                ElseIf (d > nproc(1)) Then
                    h = nproc(1)
                    g = (h - f) / e
                Else
                    g = maxy(j)
                    h = e * g + f
                End If

                ' Both ends then map into logical and pixel coordinates exactly as the points did.
                b = 100 + (b - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
                c = 900 - (c - xfirst(1)) / (nproc(1) - xfirst(1)) * 800
                g = 100 + (g - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
                h = 900 - (h - xfirst(1)) / (nproc(1) - xfirst(1)) * 800

                mygx1 = b * xratio
                mygy1 = c * yratio
                mygx2 = g * xratio
                mygy2 = h * yratio

                mypen.Color = g_selcolor((j + 1) Mod 16, g_currentpattern)

                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            Next
        End If

        ' Traces an ellipse around each group mean with semi-axes graph_probradius times the
        ' square root of each principal variance.
        If (graph_probradius <> 0) Then
            Dim ashita2, ashita3 As Double
            Dim x1, x2, y1, y2 As Double
            Dim x1d, x2d, y1d, y2d As Double
            ' One hundredth of a full turn, 2π/100; the 101 segments close the curve, the last
            ' overlapping the first.
            ashita2 = 0.0628318530717958

            For j = 0 To nplabels - 1
                If (ncase(j) = 1) Then
                    Continue For
                End If
                For m = 0 To 100
                    ashita3 = ashita2 * m
                    x1 = graph_probradius * evtt(j, 0) ^ 0.5 * Math.Cos(ashita3)
                    y1 = graph_probradius * evtt(j, 1) ^ 0.5 * Math.Sin(ashita3)
                    x2 = graph_probradius * evtt(j, 0) ^ 0.5 * Math.Cos(ashita3 + ashita2)
                    y2 = graph_probradius * evtt(j, 1) ^ 0.5 * Math.Sin(ashita3 + ashita2)

                    ' Rotates each unit-circle point by the eigenvector matrix, then shifts it to
                    ' the group mean.
                    x1d = x1 * evm2t(j, 0, 0) + y1 * evm2t(j, 0, 1) + axx2(j, 0)
                    y1d = x1 * evm2t(j, 1, 0) + y1 * evm2t(j, 1, 1) + axx2(j, 1)
                    x2d = x2 * evm2t(j, 0, 0) + y2 * evm2t(j, 0, 1) + axx2(j, 0)
                    y2d = x2 * evm2t(j, 1, 0) + y2 * evm2t(j, 1, 1) + axx2(j, 1)

                    b = 100 + (x1d - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
                    c = 900 - (y1d - xfirst(1)) / (nproc(1) - xfirst(1)) * 800
                    g = 100 + (x2d - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
                    h = 900 - (y2d - xfirst(1)) / (nproc(1) - xfirst(1)) * 800

                    mygx1 = b * xratio
                    mygy1 = c * yratio
                    mygx2 = g * xratio
                    mygy2 = h * yratio

                    mypen.Color = g_selcolor((j + 1) Mod 16, g_currentpattern)

                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                Next
            Next
        End If

        mybrush.Color = Color.Black
        mypen.Color = Color.Black

        ' sdensity and nellipse are form-level; sdensity gets one bivariate normal density formula
        ' per group and stays empty for single-case groups.
        ReDim sdensity(nplabels - 1)

        nellipse = nplabels

        Dim b20 As Double
        Dim dnorm, dcorr, dexpo As Double
        Dim bb1, bb2, bb3, bb4, bb5, sx, sy As String

        For j = 0 To nplabels - 1
            If (ncase(j) = 1) Then
                Continue For
            End If
            ' dnorm is 1/(2π√det Σ), dcorr the correlation r and dexpo −1/(2(1−r²)).
            dnorm = 1 / (6.28318530717958 * (sp(j, 0) * sp(j, 1) - sp(j, 2) ^ 2) ^ 0.5)
            dcorr = sp(j, 2) / (sp(j, 0) * sp(j, 1)) ^ 0.5
            dexpo = -1 / (2 * (1 - dcorr ^ 2))

            bb1 = Format(dnorm, "0.0000")
            bb2 = Format(dexpo, "0.0000")
            bb3 = Format(1 / sp(j, 0), "0.0000")
            bb4 = Format(1 / sp(j, 1), "0.0000")
            bb5 = Format(-2 * dcorr / (sp(j, 0) * sp(j, 1)) ^ 0.5, "0.0000")
            sx = "(x-(" & Format(axx2(j, 0), "0.0000") & "))"
            sy = "(y-(" & Format(axx2(j, 1), "0.0000") & "))"
            ' Example: unit variances, zero covariance and mean (0,0) give
            ' 0.1592*exp(-0.5000*(1.0000*(x-(0.0000))^2+1.0000*(y-(0.0000))^2+(0.0000)*(x-(0.0000))*(y-(0.0000)))).
            sdensity(j) = bb1 & "*exp(" & bb2 & "*(" & bb3 & "*" & sx & "^2+" & bb4 & "*" & sy & "^2+(" & bb5 & ")*" & sx & "*" & sy & "))"

        Next

        mypen.Color = g_color(0)
        ' Dash of 1 and gap of 3 pen widths for the band lines.
        Dim lpen() As Single = {1, 3}
        Dim cch As Double
        Dim dx2(), maxy1, maxy2 As Double
        Dim ibasu As Integer
        ReDim dx2(nplabels - 1)
        ibasu = 50

        ' Bands are drawn for graph_regconf 1 or 2, passing tail probability 0.025 or 0.005 to
        ' Mutil.vt_dist with n−2 degrees of freedom.
        If graph_regconf >= 1 Then
            If graph_regconf = 1 Then
                cch = 0.025
            ElseIf graph_regconf = 2 Then
                cch = 0.005
            End If

            For m = 0 To nplabels - 1
                ' Groups with two or fewer cases have no residual degrees of freedom and get no
                ' band.
                If (ncase(m) <= 2) Then
                    Continue For
                End If
                mypen.Color = g_selcolor((m + 1) Mod 16, g_currentpattern)

                dx2(m) = 0
                ' dx2 sums squared residuals around the fitted line, then divides by n − 2 to give
                ' the residual variance.
                For j = 0 To g_resgraphrow - 1
                    If g_resgraphdata(j + 1, 1) = alabel(m) Then
                        a = Val(g_resgraphdata(j + 1, 2))
                        dx2(m) = dx2(m) + (g_resgraphdata(j + 1, 3) - a2(m) * a - c2(m)) ^ 2
                    End If
                Next

                dx2(m) = dx2(m) / (ncase(m) - 2)
                ' Turns the population variance of x into the sum of squared deviations.
                b20 = sp(m, 0) * ncase(m)
                ' k = 0 draws the upper band (+) and k = 1 the lower (−); each is 50 segments
                ' across the group's x range.
                For k = 0 To 1
                    For j = 0 To ibasu
                        If (j = 0) Then
                            a = miny(m) + (maxy(m) - miny(m)) * j / ibasu
                            ' The band is the prediction interval ŷ ± t·√(s²(1 + 1/n + (x −
                            ' x̄)²/Sxx)); values outside the y axis range become the
                            ' -9.99999999E+99 sentinel.
                            maxy2 = a2(m) * a + c2(m) + (1 - 2 * k) * Mutil.vt_dist(ncase(m) - 2, cch) * ((1 + 1 / ncase(m) + (a - axx2(m, 0)) ^ 2 / b20) * dx2(m)) ^ 0.5
                            If (maxy2 < xfirst(1)) Then
                                maxy2 = -9.99999999E+99
                            End If
                            If (maxy2 > nproc(1)) Then
                                maxy2 = -9.99999999E+99
                            End If
                        Else
                            b = miny(m) + (maxy(m) - miny(m)) * j / ibasu
                            maxy1 = a2(m) * b + c2(m) + (1 - 2 * k) * Mutil.vt_dist(ncase(m) - 2, cch) * ((1 + 1 / ncase(m) + (b - axx2(m, 0)) ^ 2 / b20) * dx2(m)) ^ 0.5
                            If (maxy1 < xfirst(1)) Then
                                maxy1 = -9.99999999E+99
                            End If
                            If (maxy1 > nproc(1)) Then
                                maxy1 = -9.99999999E+99
                            End If

                            ' A segment is drawn only when both ends are in range; either way the
                            ' current point becomes the start of the next segment.
                            If (maxy2 <> -9.99999999E+99 And maxy1 <> -9.99999999E+99) Then
                                c = 100 + (a - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
                                d = 900 - (maxy2 - xfirst(1)) / (nproc(1) - xfirst(1)) * 800
                                e = 100 + (b - xfirst(0)) / (nproc(0) - xfirst(0)) * 750
                                f = 900 - (maxy1 - xfirst(1)) / (nproc(1) - xfirst(1)) * 800

                                mygx1 = c * xratio
                                mygy1 = d * yratio
                                mygx2 = e * xratio
                                mygy2 = f * yratio

                                mypen.DashPattern = lpen
                                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                                ' Restores a solid style so later lines on the shared pen are not
                                ' dashed.
                                mypen.DashStyle = Drawing2D.DashStyle.Solid
                            End If
                            a = b
                            maxy2 = maxy1
                        End If
                    Next
                Next
            Next
        End If

        mypen.Color = Color.Black

        ' 0 reports success to the caller.
        Return 0

err_:
        ' Error path: result 1 and a Japanese message naming disp_mscat left in g_message for the
        ' caller.
        disp_mscat = 1
        g_message = "多重散布図の描画に問題があります。(disp_mscat)"
    End Function
End Class
