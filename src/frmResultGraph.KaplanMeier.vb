' Draws survival data for several series onto the form's shared image, with optional fitted model
' curves drawn over it and an optional legend. Each series uses a pair of columns in the shared
' result table, time first and survival second, and row 0 holds the series name. The routine first
' finds the data ranges, then lets stat_scale and any user axis settings choose the ticks, and
' writes the final axis settings back to gs_first, gs_last and gs_width. Only after that does it
' draw, because every plotted point depends on those limits. All positions are worked out in a
' 1000-by-1000 virtual space and then scaled by xratio and yratio.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Returns 0 after drawing. Returns 1 with g_message set when stat_scale reports failure or
    ''' when any runtime error jumps to L1.
    ''' </summary>
    Private Function disp_KaplanMeier() As Integer
        On Error GoTo L1
        Dim i, j, i0, j0, k As Integer
        Dim s, s0, s1, s2, t1, t2, y1, y2, t, y, ny, xw2, yh2 As Double
        Dim str1 As String
        Dim x, x1, x2 As Double
        Dim sv1, sv2 As Double
        Dim nx As Integer

        Dim code, nt As Integer

        ' Series j reads time from column 2j+1 and survival from column 2j+2, so six columns give
        ' three series.
        nt = CInt(Main.g_resgraphcol / 2)
        '軸の最大・最小を調べる
        Dim grfirst(1), grlast(1) As Double
        i = 0
        Do
            ' grlast starts very low and keeps the maximum, and grfirst starts very high and keeps
            ' the minimum.
            grlast(i) = -10 ^ 20
            grfirst(i) = 10 ^ 20
            For j = 0 To nt - 1
                For j0 = 1 To Main.g_resgraphrow
                    ' Blank cells are skipped, so series may end at different rows without
                    ' affecting the range.
                    If CStr(g_resgraphdata(j0, 2 * j + i + 1)) <> "" Then
                        If grlast(i) < g_resgraphdata(j0, 2 * j + i + 1) Then
                            grlast(i) = g_resgraphdata(j0, 2 * j + i + 1)
                        End If
                        If grfirst(i) > g_resgraphdata(j0, 2 * j + i + 1) Then
                            grfirst(i) = g_resgraphdata(j0, 2 * j + i + 1)
                        End If
                    End If
                Next j0
            Next j
            i = i + 1
        Loop Until i = 2

        '枠を描く
        Dim gfirst(1), glast(1), gwidth(1), glast2(1) As Double
        Dim gn(1) As Integer
        i = 0
        Do
            If i = 1 Then
                ' The survival axis does not use the data range; it is always scaled from 0 to
                ' 0.99.
                grfirst(i) = 0
                grlast(i) = 0.99
            End If
            code = stat_scale(grfirst(i), grlast(i))
            If code = 1 Then GoTo L1
            gfirst(i) = gs_init
            gwidth(i) = gs_div
            glast2(i) = grlast(i)
            If gs_axismode = 1 Then
                ' The value -9.99999999E+99 marks a limit the user left unset, so only limits that
                ' were actually set replace the computed ones.
                If gs_first(i) <> -9.99999999E+99 Then gfirst(i) = gs_first(i)
                If gs_width(i) <> -9.99999999E+99 Then gwidth(i) = gs_width(i)
                If gs_last(i) <> -9.99999999E+99 Then glast2(i) = gs_last(i) - 0.000000000002
            End If
            gn(i) = 0
            t = gfirst(i)
            ' Counts whole steps until the top limit is reached. For example, start 0, step 0.2
            ' and limit 0.99 stop at t=1.0, which gives gn=5 and glast=1.0.
            Do
                If glast2(i) - t + g_err0 <= 0 Then Exit Do
                t = t + gwidth(i)
                gn(i) = gn(i) + 1
            Loop
            glast(i) = t
            i = i + 1
        Loop Until i = 2
        ' These values must be stored before any drawing, because the tick labels below read the
        ' gs_ arrays.
        For i = 0 To 1
            gs_first(i) = gfirst(i)
            gs_last(i) = glast(i)
            gs_width(i) = gwidth(i)
        Next i

        '枠を描く

        If graph_notes = 0 Then
            ' s1 is the right edge of the plot: 900 with no legend, otherwise just left of the
            ' legend position.
            s1 = 900
        Else
            set_gexp()
            s1 = gexpx - 30
        End If

        Dim sx(1), sy(1) As Double
        Dim isy(1) As Integer
        For i = 0 To 1
            ' sx gives where zero falls on each axis, and isy gives the index of that tick. For
            ' example, start -2, step 1 and gn=4 give sx=500 and isy=2.
            If gs_first(i) >= 0 Then
                sx(i) = 100
                isy(i) = 0
            ElseIf gs_last(i) <= 0 Then
                sx(i) = 900
                isy(i) = gn(i)
            Else
                sx(i) = 100 + 800 / gn(i) * (-gfirst(i)) / gwidth(i)
                isy(i) = Int((-gfirst(i)) / gwidth(i) + g_err0)
            End If
            ' Screen y grows downward, so the vertical position is mirrored. A survival range
            ' starting at 0 puts the time axis at 900, the bottom.
            If i = 1 Then sx(i) = 1000 - sx(i)
        Next i

        For i = 0 To nt - 1

            mypen.Color = gr_color(i Mod 16)
            For j = 0 To g_resgraphrow - 2
                ' A segment is drawn only when both neighbouring survival cells are filled. With
                ' time 5 on a 0 to 10 axis and s1=900, t1 = 100+0.5*800 = 500.
                If CStr(g_resgraphdata(j + 1, 2 * i + 2)) <> "" And CStr(g_resgraphdata(j + 2, 2 * i + 2)) <> "" Then
                    t1 = 100 + (g_resgraphdata(j + 1, 2 * i + 1) - gfirst(0)) / (glast(0) - gfirst(0)) * (s1 - 100)
                    y1 = 900 - (g_resgraphdata(j + 1, 2 * i + 2) - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                    t2 = 100 + (g_resgraphdata(j + 2, 2 * i + 1) - gfirst(0)) / (glast(0) - gfirst(0)) * (s1 - 100)
                    y2 = 900 - (g_resgraphdata(j + 2, 2 * i + 2) - gfirst(1)) / (glast(1) - gfirst(1)) * 800

                    mygx1 = t1 * xratio
                    mygy1 = y1 * yratio
                    mygx2 = t2 * xratio
                    mygy2 = y2 * yratio

                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
            Next j
        Next i

        'change 070820
        If survivalcurve >= 1 Then
            ' Model curves are drawn as 100 straight segments starting at time 0. The span comes
            ' from survivalparam(0,1) for tabulated values and from the axis end otherwise.
            s = 100
            If (survivalcurve = 99) Then
                x1 = survivalparam(0, 1) / s
            Else
                x1 = gs_last(0) / s
            End If
            For i = 0 To nt - 1

                mypen.Color = gr_color(i Mod 16)
                For j = 0 To s - 1
                    t1 = x1 * j
                    t2 = x1 * (j + 1)

                    ' Cases 1 and 3 use exp(-λt); for example λ=0.1 at t=10 gives about 0.368.
                    ' Cases 2 and 4 use exp(-(t/scale)^shape). Cases 5 and 6 add survivalndisp
                    ' weighted exponential or Weibull terms.
                    If survivalcurve = 1 Or survivalcurve = 3 Then
                        sv1 = Math.Exp(-survivalparam(i, 0) * t1)
                        sv2 = Math.Exp(-survivalparam(i, 0) * t2)
                    ElseIf survivalcurve = 2 Or survivalcurve = 4 Then
                        sv1 = Math.Exp(-((t1 / survivalparam(i, 1)) ^ survivalparam(i, 0)))
                        sv2 = Math.Exp(-((t2 / survivalparam(i, 1)) ^ survivalparam(i, 0)))
                    ElseIf survivalcurve = 5 Then
                        sv1 = 0
                        sv2 = 0
                        For k = 0 To survivalndisp - 1
                            sv1 = sv1 + survivalparam(i, 2 * k) * Math.Exp(-survivalparam(i, 2 * k + 1) * t1)
                            sv2 = sv2 + survivalparam(i, 2 * k) * Math.Exp(-survivalparam(i, 2 * k + 1) * t2)
                        Next k
                    ElseIf survivalcurve = 6 Then
                        sv1 = 0
                        sv2 = 0
                        For k = 0 To survivalndisp - 1
                            sv1 = sv1 + survivalparam(i, 3 * k) * Math.Exp(-((t1 / survivalparam(i, 3 * k + 2)) ^ survivalparam(i, 3 * k + 1)))
                            sv2 = sv2 + survivalparam(i, 3 * k) * Math.Exp(-((t2 / survivalparam(i, 3 * k + 2)) ^ survivalparam(i, 3 * k + 1)))
                        Next k
                    ElseIf survivalcurve = 99 Then
                        ' Tabulated values are indexed by segment j, not by series, so every
                        ' series draws the same rows 0 to 100.
                        sv1 = survivalparam(j, 0)
                        sv2 = survivalparam(j + 1, 0)
                    End If

                    t1 = 100 + (t1 - gfirst(0)) / (glast(0) - gfirst(0)) * (s1 - 100)
                    y1 = 900 - (sv1 - gfirst(1)) / (glast(1) - gfirst(1)) * 800
                    t2 = 100 + (t2 - gfirst(0)) / (glast(0) - gfirst(0)) * (s1 - 100)
                    y2 = 900 - (sv2 - gfirst(1)) / (glast(1) - gfirst(1)) * 800

                    mygx1 = t1 * xratio
                    mygy1 = y1 * yratio
                    mygx2 = t2 * xratio
                    mygy2 = y2 * yratio

                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                Next j
            Next i
        End If
        mypen.Color = g_color(0)
        mybrush.Color = g_color(0)


        ' The time axis is drawn at the zero height sx(1), and the survival axis at the zero
        ' position sx(0).
        mygx1 = 50 * xratio
        mygy1 = sx(1) * yratio
        mygx2 = (s1 + 50) * xratio
        mygy2 = sx(1) * yratio

        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        mygx1 = sx(0) * xratio
        mygy1 = 50 * yratio
        mygx2 = sx(0) * xratio
        mygy2 = 950 * yratio

        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        '軸線に刻み
        str1 = repdecimal(gs_width(0))
        For i = 0 To gn(0)
            ' Ticks are spread evenly over 100 to s1, and each label value is start plus i steps,
            ' formatted as repdecimal chooses for the step.
            t = 100 + i * (s1 - 100) / gn(0)
            mygx1 = t * xratio
            mygy1 = sx(1) * yratio
            mygx2 = t * xratio
            mygy2 = (sx(1) + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = (t + 5) * xratio
            mygy = (sx(1) + 15) * yratio
            gimage.DrawString(Format(gs_first(0) + gs_width(0) * i, str1), myfont, mybrush, mygx, mygy)
        Next i
        str1 = repdecimal(gs_width(1))
        For i = 0 To gn(1)
            y = 900 - i * 800 / gn(1)
            mygx1 = sx(0) * xratio
            mygy1 = y * yratio
            mygx2 = (sx(0) - 10) * xratio
            mygy2 = y * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            x = sx(0) - 22

            xw2 = Main.gtextwidth(Format(gs_first(1) + gs_width(1) * i, str1), myfont.Size)
            yh2 = myfont.Height / 2

            ' The label at the zero tick isy(1) is left out, since that tick lies on the time
            ' axis.
            If i <> isy(1) Then
                ' Subtracting the measured text width after scaling right-aligns the label at
                ' sx(0)-22, and half the font height centres it on the tick.
                mygx = x * xratio - xw2
                mygy = y * yratio - yh2
                gimage.DrawString(Format(gs_first(1) + gs_width(1) * i, str1), myfont, mybrush, mygx, mygy)
            End If

        Next i

        '凡例
        If graph_notes = 1 Then

            For i = 0 To nt - 1
                mypen.Width = 1
                mypen.Color = gr_color(i Mod 16)
                mybrush.Color = gr_color(i Mod 16)
                x1 = gexpx
                ' Rows are 50*350/pctGraph.Height virtual units apart, which is 50 when the
                ' picture is 350 high; the gap shrinks as the picture grows taller.
                y1 = gexpy + 50 * i * 350 / pctGraph.Height
                x2 = gexpx + 35
                y2 = y1

                mygx1 = x1 * xratio
                mygy1 = y1 * yratio
                mygx2 = x2 * xratio
                mygy2 = y2 * yratio

                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                x = gexpx + 45
                y = gexpy + 50 * i * 350 / pctGraph.Height

                mygx = x * xratio
                mygy = y * yratio - myfont.Height / 2

                ' Legend text is the series name from row 0 of its time column.
                gimage.DrawString(g_resgraphdata(0, 2 * i + 1), myfont, mysbrush, mygx, mygy)

            Next i
            mypen.Width = 1
        End If
        ' Pen and brush go back to the base colour for the drawing that follows.
        mypen.Color = g_color(0)
        mybrush.Color = g_color(0)

        Return 0
L1:
        ' An error here leaves the image partly drawn and the gs_ settings as they were last
        ' written.
        disp_KaplanMeier = 1
        g_message = "Kaplan-Meier図の描画に問題があります。(disp_KaplanMeier)"
    End Function
End Class
