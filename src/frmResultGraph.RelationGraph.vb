' Draws a scatter diagram of two numeric columns onto the shared form image, with optional point
' labels, links between flagged pairs of points, a fitted line or evaluated curve, a covariance
' ellipse and a dashed band around the least-squares line. disp_relation reads its rows from
' g_resgraphdata (label in column 0, x in column 1, y in column 2, pairwise link flags from column
' 3 on) and its switches from graph_label, graph_regline, graph_probradius and graph_regconf. It
' writes the axis scale it used back into gs_first, gs_last and gs_width, and leaves a density
' formula in sdensity with its count in nellipse. Every value is mapped into a 1000-unit logical
' square whose plot area spans 100 to 900, then scaled to pixels by xratio and yratio, so gimage,
' mypen, mybrush, myfont and those ratios must be set before the call.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form
 
    ''' <summary>
    ''' Returns 0 after drawing, or 1 with g_message set when scaling, the eigen solve or any
    ''' runtime error fails; when graph_regconf is below 1 it stops early and still returns 0.
    ''' </summary>
    Private Function disp_relation() As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim nflag As Integer
        Dim dmin(1) As Double
        Dim dmax(1) As Double
        Dim dmax1() As Double
        Dim dmin1() As Double
        Dim aint() As Double
        Dim gs1() As Double
        Dim gs2() As Integer
        Dim icnt() As Integer

        Dim vals, val1, val2 As Double
        Dim valx1, valx2, valy1, valy2 As Double
        Dim valx As Double

        Dim dmy1, dmy2, dvalu As Double
        Dim ymin, ymax, xint, xmax, xmin As Double
        Dim gplace As Double
        Dim orgpos As Double
        Dim wname As String
        Dim wstr1 As String
        Dim st0 As String

        'データの最大最小を求める
        For i = 0 To 1
            ' Seeds each axis's minimum and maximum from row 1, so at least one row is expected;
            ' index 0 is x (column 1) and index 1 is y (column 2).
            dmin(i) = g_resgraphdata(1, i + 1)
            dmax(i) = g_resgraphdata(1, i + 1)
            For j = 2 To g_resgraphrow
                If dmin(i) > g_resgraphdata(j, i + 1) Then
                    dmin(i) = g_resgraphdata(j, i + 1)
                End If
                If dmax(i) < g_resgraphdata(j, i + 1) Then
                    dmax(i) = g_resgraphdata(j, i + 1)
                End If
            Next j
        Next i

        'グラフの目盛幅、最大目盛値、最小目盛値を求める
        ReDim dmax1(1)
        ReDim dmin1(1)
        ReDim aint(1)
        ReDim icnt(1)
        For i = 0 To 1
            ' stat_scale proposes a start value and step through gs_init and gs_div; a result of 1
            ' aborts through the error handler.
            nflag = stat_scale(dmin(i), dmax(i))
            If nflag = 1 Then GoTo ErrorHandler
            dmin1(i) = gs_init
            aint(i) = gs_div
            dmax1(i) = dmax(i)
            ' In axis mode 1, any of gs_first, gs_width or gs_last that is not the -9.99999999E+99
            ' sentinel overrides the automatic value for that axis.
            If gs_axismode = 1 Then
                If gs_first(i) <> -9.99999999E+99 Then
                    dmin1(i) = gs_first(i)
                End If
                If gs_width(i) <> -9.99999999E+99 Then
                    aint(i) = gs_width(i)
                End If
                If gs_last(i) <> -9.99999999E+99 Then
                    dmax1(i) = gs_last(i) - 0.000000000002
                End If
            End If
            icnt(i) = 0
            vals = dmin1(i)
            ' Steps up from the first tick until the top of the data is passed, counting
            ' intervals; e.g. first 0, step 2, maximum 7 gives ticks 0, 2, 4, 6, 8, so icnt is 4
            ' and dmax becomes 8, as long as g_err0 is smaller than the gap. From here dmin1 to
            ' dmax is the axis range used by every mapping below.
            Do While dmax1(i) - vals + g_err0 > 0
                vals = vals + aint(i)
                icnt(i) = icnt(i) + 1
            Loop
            dmax(i) = vals
        Next i

        ' Publishes the final scale, so gs_first, gs_last and gs_width hold the drawn axis rather
        ' than the requested one.
        For i = 0 To 1
            gs_first(i) = dmin1(i)
            gs_last(i) = dmax(i)
            gs_width(i) = aint(i)
        Next i

        '原点の位置を求める
        ReDim gs1(1)
        ReDim gs2(1)
        ' gs1 is where the axes cross, in logical units: gs1(0) is the x position of the vertical
        ' axis, gs1(1) the y position of the horizontal axis, and gs2 is the tick index at that
        ' crossing. Zero is used when inside the range, otherwise the nearer edge; e.g. x from -2
        ' in steps of 2 with 4 intervals gives 100 + 200*1 = 300 and index 1.
        For i = 0 To 1
            If gs_first(i) >= 0 Then
                gs1(i) = 100
                gs2(i) = 0
            Else
                If gs_last(i) <= 0 Then
                    gs1(i) = 900
                    gs2(i) = icnt(i)
                Else
                    gs1(i) = 100 + 800 / icnt(i) * (-dmin1(i)) / aint(i)
                    gs2(i) = Int((-dmin1(i)) / aint(i) + g_err0)
                End If
            End If
            ' Screen y grows downward, so the y crossing is mirrored about 500; a y axis starting
            ' at or above zero puts the horizontal axis at 900, the bottom.
            If i = 1 Then
                gs1(i) = 1000 - gs1(i)
            End If
        Next i

        mypen.Color = g_color(0) '黒

        ' Links points i and j in black when row i+1 has 1 in column j+3; only j greater than i is
        ' read, so each pair is checked once from the lower-numbered row. ymin, ymax, xint and
        ' xmax here just hold the two endpoints.
        For i = 0 To g_resgraphrow - 1
            For j = i + 1 To g_resgraphrow - 1
                If g_resgraphdata(i + 1, j + 3) = 1 Then
                    ymin = 100 + (g_resgraphdata(i + 1, 1) - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                    ymax = 900 - (g_resgraphdata(i + 1, 2) - dmin1(1)) / (dmax(1) - dmin1(1)) * 800
                    xint = 100 + (g_resgraphdata(j + 1, 1) - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                    xmax = 900 - (g_resgraphdata(j + 1, 2) - dmin1(1)) / (dmax(1) - dmin1(1)) * 800

                    mygx1 = ymin * xratio
                    mygy1 = ymax * yratio
                    mygx2 = xint * xratio
                    mygy2 = xmax * yratio

                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
            Next j
        Next i

        'データを書く
        mypen.Color = g_color(4)
        mybrush.Color = g_color(4)


        ' Rows whose label starts with # get no marker, yet they still count toward the scale and
        ' the statistics below.
        For i = 0 To g_resgraphrow - 1
            xmin = 100 + (g_resgraphdata(i + 1, 1) - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
            ymin = 900 - (g_resgraphdata(i + 1, 2) - dmin1(1)) / (dmax(1) - dmin1(1)) * 800
            If SLeft(g_resgraphdata(i + 1, 0), 1) <> "#" Then
                plotpoint(0, xmin * xratio, ymin * yratio)
            End If
        Next i


        mybrush.Color = g_color(0) 'データのラベルの色は黒

        ' Labels sit 3 logical units right of and below each point, skipping the same #-prefixed
        ' rows.
        If graph_label = 1 Then
            For i = 0 To g_resgraphrow - 1
                xmin = 100 + (g_resgraphdata(i + 1, 1) - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                ymin = 900 - (g_resgraphdata(i + 1, 2) - dmin1(1)) / (dmax(1) - dmin1(1)) * 800
                mygx = (xmin + 3) * xratio
                mygy = (ymin + 3) * yratio
                If SLeft(g_resgraphdata(i + 1, 0), 1) <> "#" Then
                    gimage.DrawString(CStr(g_resgraphdata(i + 1, 0)), myfont, mybrush, mygx, mygy)
                End If
            Next i
        End If

        mypen.Color = g_color(0)
        mybrush.Color = g_color(0)
        ' Both axes run 50 units past the plot area on each side and cross at the positions held
        ' in gs1.
        mygx1 = 50 * xratio
        mygy1 = gs1(1) * yratio
        mygx2 = 950 * xratio
        mygy2 = gs1(1) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        mygx1 = gs1(0) * xratio
        mygy1 = 50 * yratio
        mygx2 = gs1(0) * xratio
        mygy2 = 950 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' repdecimal derives one Format pattern from the step, used for every tick label on this
        ' axis; icnt+1 ticks are spaced evenly from 100 to 900, each hanging 10 units below the
        ' horizontal axis.
        wname = repdecimal(aint(0))
        For i = 0 To icnt(0)
            xmin = 100 + i * 800 / icnt(0)
            mygx1 = xmin * xratio
            mygy1 = gs1(1) * yratio
            mygx2 = xmin * xratio
            mygy2 = (gs1(1) + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            mygx = (xmin + 5) * xratio
            mygy = (gs1(1) + 15) * yratio
            gimage.DrawString(Format(dmin1(0) + aint(0) * i, wname), myfont, mybrush, mygx, mygy)

        Next i

        wname = repdecimal(aint(1))
        For j = 0 To icnt(1)
            ymin = 900 - j * 800 / icnt(1)
            mygx1 = gs1(0) * xratio
            mygy1 = ymin * yratio
            mygx2 = (gs1(0) - 10) * xratio
            mygy2 = ymin * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            ' Y labels are right-aligned to 22 units left of the vertical axis by subtracting
            ' their measured width, and centred on the tick by half the font height; the label at
            ' the crossing index gs2(1) is left out.
            xmin = gs1(0) - 22
            gplace = gtextwidth(Format(dmin1(1) + aint(1) * j, wname), myfont.Size)
            orgpos = myfont.Height / 2
            If j <> gs2(1) Then
                mygx = (xmin * xratio - gplace)
                mygy = (ymin * yratio - orgpos)
                gimage.DrawString(Format(dmin1(1) + aint(1) * j, wname), myfont, mybrush, mygx, mygy)
            End If
        Next j

        mypen.Color = g_color(0)
        ' Mode 1 draws y = gr_reg(0)*x + gr_reg(1) across the x range, moving an end along the
        ' line to where it meets the bottom or top of the y range. Example: slope 2, intercept 0,
        ' both axes 0 to 10: the left end stays at (0,0), while the right end would reach y=20, so
        ' it becomes y=10 at x=5.
        If graph_regline = 1 Then

            vals = gr_reg(0) * dmin1(0) + gr_reg(1)
            If vals < dmin1(1) Then
                valy1 = dmin1(1)
                valx1 = (valy1 - gr_reg(1)) / gr_reg(0)
            Else
                If vals > dmax(1) Then
                    valy1 = dmax(1)
                    valx1 = (valy1 - gr_reg(1)) / gr_reg(0)
                Else
                    valx1 = dmin1(0)
                    valy1 = gr_reg(0) * valx1 + gr_reg(1)
                End If
            End If

            vals = gr_reg(0) * dmax(0) + gr_reg(1)
            If vals < dmin1(1) Then
                valy2 = dmin1(1)
                valx2 = (valy2 - gr_reg(1)) / gr_reg(0)
            Else
                If vals > dmax(1) Then
                    valy2 = dmax(1)
                    valx2 = (valy2 - gr_reg(1)) / gr_reg(0)
                Else
                    valx2 = dmax(0)
                    valy2 = gr_reg(0) * valx2 + gr_reg(1)
                End If
            End If

            valx1 = 100 + (valx1 - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
            valy1 = 900 - (valy1 - dmin1(1)) / (dmax(1) - dmin1(1)) * 800
            valx2 = 100 + (valx2 - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
            valy2 = 900 - (valy2 - dmin1(1)) / (dmax(1) - dmin1(1)) * 800

            mygx1 = valx1 * xratio
            mygy1 = valy1 * yratio
            mygx2 = valx2 * xratio
            mygy2 = valy2 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        ElseIf graph_regline = 2 Then
            ' Mode 2 samples an expression built by set_valstring from g_string(0), g_string(1)
            ' and an x value, evaluated by valexp, at 51 evenly spaced x values; each of the 50
            ' segments is drawn only when both ends lie inside the plot box, so the curve is cut
            ' at the edges rather than clipped.
            wname = g_string(0)
            wstr1 = g_string(1)
            gplace = (dmax(0) - dmin1(0)) / 50
            dmy1 = dmin1(0)
            st0 = set_valstring(wname, wstr1, dmy1)
            dmy2 = valexp(0, st0)
            For i = 1 To 50
                dvalu = dmin1(0) + gplace * i
                st0 = set_valstring(wname, wstr1, dvalu)
                val1 = valexp(0, st0)

                valx1 = 100 + (dmy1 - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                valy1 = 900 - (dmy2 - dmin1(1)) / (dmax(1) - dmin1(1)) * 800
                valx2 = 100 + (dvalu - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                valy2 = 900 - (val1 - dmin1(1)) / (dmax(1) - dmin1(1)) * 800

                If valx1 >= 100 And valx1 <= 900 And valy1 >= 100 And valy1 <= 900 Then
                    If valx2 >= 100 And valx2 <= 900 And valy2 >= 100 And valy2 <= 900 Then
                        mygx1 = valx1 * xratio
                        mygy1 = valy1 * yratio
                        mygx2 = valx2 * xratio
                        mygy2 = valy2 * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    End If
                End If
                ' The current point becomes the start of the next segment.
                dmy1 = dvalu
                dmy2 = val1
            Next i
        End If
 
        '最小二乗法
        Dim nvec As Integer = 1
        Dim nselect() As Integer
        ReDim nselect(nvec - 1)

        Dim bdata(,) As Double
        ReDim bdata(nvec - 1, 2)
        Dim dave1(,) As Double
        ReDim dave1(nvec - 1, 1)
        Dim bunsan() As Double
        ReDim bunsan(nvec - 1)
        Dim bslope() As Double
        ReDim bslope(nvec - 1)
        Dim bintercept() As Double
        ReDim bintercept(nvec - 1)

        ' One group (nvec is 1) accumulates the count, the sums of x and y, and the sums of x², y²
        ' and xy over every row, #-labelled rows included.
        For i = 0 To nvec - 1
            nselect(i) = 0
            dave1(i, 0) = 0
            dave1(i, 1) = 0
            bdata(i, 0) = 0
            bdata(i, 1) = 0
            bdata(i, 2) = 0
            bunsan(i) = 0
            bslope(i) = 0
            bintercept(i) = 0

            For j = 0 To g_resgraphrow - 1
                nselect(i) = nselect(i) + 1
                dave1(i, 0) += Val(g_resgraphdata(j + 1, 1))
                dave1(i, 1) += Val(g_resgraphdata(j + 1, 2))
                bdata(i, 0) = bdata(i, 0) + Val(g_resgraphdata(j + 1, 1)) ^ 2
                bdata(i, 1) = bdata(i, 1) + Val(g_resgraphdata(j + 1, 2)) ^ 2
                bdata(i, 2) = bdata(i, 2) + Val(g_resgraphdata(j + 1, 1)) * Val(g_resgraphdata(j + 1, 2))
            Next j
        Next i
        ' Turns sums into means, population variances (divided by n) and covariance; bunsan is the
        ' correlation r, so slope r*sqrt(vary/varx) equals cov/varx and the line passes through
        ' the means. Example: (0,0), (1,2), (2,4) gives varx 2/3, vary 8/3, cov 4/3, r 1, slope 2,
        ' intercept 0.
        For i = 0 To nvec - 1
            dave1(i, 0) = dave1(i, 0) / nselect(i)
            dave1(i, 1) = dave1(i, 1) / nselect(i)
            bdata(i, 0) = bdata(i, 0) / nselect(i) - dave1(i, 0) ^ 2
            bdata(i, 1) = bdata(i, 1) / nselect(i) - dave1(i, 1) ^ 2
            bdata(i, 2) = bdata(i, 2) / nselect(i) - dave1(i, 0) * dave1(i, 1)
            bunsan(i) = bdata(i, 2) / ((bdata(i, 0) * bdata(i, 1)) ^ 0.5)

            bslope(i) = bunsan(i) * (bdata(i, 1) / bdata(i, 0)) ^ 0.5
            bintercept(i) = dave1(i, 1) - bunsan(i) * (bdata(i, 1) / bdata(i, 0)) ^ 0.5 * dave1(i, 0)
        Next i

        Dim bvar(,) As Double
        ReDim bvar(1, 1)
        Dim beigen() As Double
        ReDim beigen(1)
        Dim bvector(,) As Double
        ReDim bvector(1, 1)
        Dim beigen1(,) As Double
        ReDim beigen1(nvec - 1, 1)
        Dim beigen2(,,) As Double
        ReDim beigen2(nvec - 1, 1, 1)

        ' Eigen-decomposes the 2x2 covariance matrix with igen_vector2, treating a return of 0 as
        ' failure; eigenvalues go to beigen1 and the vector matrix to beigen2 for the ellipse.
        For i = 0 To nvec - 1
            bvar(0, 0) = bdata(i, 0)
            bvar(1, 1) = bdata(i, 1)
            bvar(0, 1) = bdata(i, 2)
            bvar(1, 0) = bdata(i, 2)

            nflag = igen_vector2(bvar, 2, beigen, bvector)
            If nflag = 0 Then
                GoTo ErrorHandler
            End If

            For j = 0 To 1
                beigen1(i, j) = beigen(j)
                For k = 0 To 1
                    beigen2(i, j, k) = bvector(j, k)
                Next k
            Next j
        Next i

        'Hyperellipse の描画
        Dim theta0, dx1, dy1, dx2, dy2 As Double
        ' Traces the ellipse in 101 steps of 2π/100: a point on an axis-aligned ellipse with
        ' half-axes graph_probradius times the square root of each eigenvalue is rotated by the
        ' eigenvector matrix and moved to the mean, then mapped like the data; the last step ends
        ' one step past a full turn, over the first.
        If graph_probradius <> 0 Then
            theta0 = 6.28318530717958 / 100
            For i = 0 To nvec - 1
                For j = 0 To 100
                    val1 = theta0 * j
                    dx1 = graph_probradius * beigen1(i, 0) ^ 0.5 * Math.Cos(val1)
                    dy1 = graph_probradius * beigen1(i, 1) ^ 0.5 * Math.Sin(val1)
                    dx2 = graph_probradius * beigen1(i, 0) ^ 0.5 * Math.Cos(val1 + theta0)
                    dy2 = graph_probradius * beigen1(i, 1) ^ 0.5 * Math.Sin(val1 + theta0)

                    valx1 = dx1 * beigen2(i, 0, 0) + dy1 * beigen2(i, 0, 1) + dave1(i, 0)
                    valy1 = dx1 * beigen2(i, 1, 0) + dy1 * beigen2(i, 1, 1) + dave1(i, 1)
                    valx2 = dx2 * beigen2(i, 0, 0) + dy2 * beigen2(i, 0, 1) + dave1(i, 0)
                    valy2 = dx2 * beigen2(i, 1, 0) + dy2 * beigen2(i, 1, 1) + dave1(i, 1)

                    valx1 = 100 + (valx1 - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                    valy1 = 900 - (valy1 - dmin1(1)) / (dmax(1) - dmin1(1)) * 800
                    valx2 = 100 + (valx2 - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                    valy2 = 900 - (valy2 - dmin1(1)) / (dmax(1) - dmin1(1)) * 800

                    mygx1 = valx1 * xratio
                    mygy1 = valy1 * yratio
                    mygx2 = valx2 * xratio
                    mygy2 = valy2 * yratio

                    mypen.Color = g_color(4) 'g1と同じ
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                Next j
            Next i
        End If

        Dim covv, rr, rr2 As Double
        Dim st1, st2, st3, st4, st5, st6, st7 As String
        ' Builds, per group, the bivariate normal density with the fitted means, variances and
        ' correlation as a text formula in x and y with four-decimal constants; covv is
        ' 1/(2π·sqrt(det)) and rr2 is -1/(2(1-r²)). sdensity and nellipse are left for other code
        ' to read.
        ReDim sdensity(nvec - 1)
        nellipse = nvec
        For i = 0 To nvec - 1
            covv = 1 / (6.28318530717958 * (bdata(i, 0) * bdata(i, 1) - bdata(i, 2) ^ 2) ^ 0.5)

            rr = bdata(i, 2) / (bdata(i, 0) * bdata(i, 1)) ^ 0.5
            rr2 = -1 / (2 * (1 - rr ^ 2))


            st1 = Format(covv, "0.0000")
            st2 = Format(rr2, "0.0000")
            st3 = Format(1 / bdata(i, 0), "0.0000")
            st4 = Format(1 / bdata(i, 1), "0.0000")
            st5 = Format(-2 * rr / (bdata(i, 0) * bdata(i, 1)) ^ 0.5, "0.0000")
            st6 = "(x-" & "(" & Format(dave1(i, 0), "0.0000") & "))"
            st7 = "(y-" & "(" & Format(dave1(i, 1), "0.0000") & "))"
            sdensity(i) = st1 & "*exp(" & st2 & "*(" & st3 & "*" & st6 & "^2+" & st4 & "*" & st7 & "^2+(" & st5 & ")*" & st6 & "*" & st7 & "))"
        Next i

        mypen.Color = g_color(0)
        Dim aft(1) As Single
        Dim ndiv As Integer
        ' Dash pattern for the band: dash 1, gap 3, in pen widths.
        aft(0) = 1
        aft(1) = 3
        Dim crate As Double
        Dim ip As Integer
        Dim ssum As Double
        ndiv = 50

        ' graph_regconf 1 or 2 picks crate 0.025 or 0.005, passed to vt_dist together with n-2;
        ' below 1 the function ends here.
        If graph_regconf < 1 Then Exit Function

        If graph_regconf = 1 Then
            crate = 0.025
        ElseIf graph_regconf = 2 Then
            crate = 0.005
        End If

        For j = 0 To nvec - 1
            ' ssum becomes the sum of squared residuals about the fitted line divided by n-2, and
            ' valx the sum of squared x deviations.
            ssum = 0
            For i = 0 To g_resgraphrow - 1
                valx = Val(g_resgraphdata(i + 1, 1))
                ssum = ssum + (g_resgraphdata(i + 1, 2) - bslope(j) * valx - bintercept(j)) ^ 2
            Next i

            ssum = ssum / (g_resgraphrow - 2)
            ' The x variance times n gives the sum of squared deviations of x.
            valx = bdata(j, 0) * g_resgraphrow

            ' ip 0 draws the upper curve (+1 times the half-width) and ip 1 the lower one (-1),
            ' each 50 segments across the x range; the half-width is the vt_dist value times
            ' sqrt(ssum*(1 + 1/n + (x-mean)²/valx)), so the band widens away from the mean of x.
            For ip = 0 To 1
                For i = 0 To ndiv
                    If i = 0 Then
                        dmy1 = dmin1(0) + (dmax(0) - dmin1(0)) * i / ndiv
                        val1 = bslope(j) * dmy1 + bintercept(j) + (1 - 2 * ip) * vt_dist(g_resgraphrow - 2, crate) * ((1 + 1 / g_resgraphrow + (dmy1 - dave1(j, 0)) ^ 2 / valx) * ssum) ^ 0.5
                        ' A point beyond the y range is marked with the -9.99999999E+99 sentinel,
                        ' and any segment touching such a point is skipped.
                        If val1 < dmin1(1) Then
                            val1 = -9.99999999E+99
                        End If
                        If val1 > dmax(1) Then
                            val1 = -9.99999999E+99
                        End If
                    Else
                        dvalu = dmin1(0) + (dmax(0) - dmin1(0)) * i / ndiv
                        val2 = bslope(j) * dvalu + bintercept(j) + (1 - 2 * ip) * vt_dist(g_resgraphrow - 2, crate) * ((1 + 1 / g_resgraphrow + (dvalu - dave1(j, 0)) ^ 2 / valx) * ssum) ^ 0.5
                        If val2 < dmin1(1) Then
                            val2 = -9.99999999E+99
                        End If
                        If val2 > dmax(1) Then
                            val2 = -9.99999999E+99
                        End If

                        xmin = 100 + (dmy1 - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                        ymin = 900 - (val1 - dmin1(1)) / (dmax(1) - dmin1(1)) * 800
                        xmax = 100 + (dvalu - dmin1(0)) / (dmax(0) - dmin1(0)) * 800
                        xint = 900 - (val2 - dmin1(1)) / (dmax(1) - dmin1(1)) * 800
                        If val1 <> -9.99999999E+99 And val2 <> -9.99999999E+99 Then
                            mygx1 = xmin * xratio
                            mygy1 = ymin * yratio
                            mygx2 = xmax * xratio
                            mygy2 = xint * yratio
                            mypen.DashPattern = aft
                            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                            ' Resets the shared mypen to solid so the dash pattern does not carry
                            ' over to later drawing.
                            mypen.DashStyle = Drawing2D.DashStyle.Solid
                        End If
                        dmy1 = dvalu
                        val1 = val2
                    End If
                Next i
            Next ip
        Next j

        Exit Function
ErrorHandler:
        ' Any runtime error or failed step lands here: the function returns 1 and leaves a message
        ' in g_message for the caller.
        disp_relation = 1
        g_message = "関係図の描画に問題があります。(disp_relation)"
        Exit Function
    End Function
End Class
