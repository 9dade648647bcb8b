' Draws a two-variable function's value grid as a perspective 3D surface inside the form's drawing
' surface gimage, with optional frame axes and range text. disp_func3d reads the string grid
' graphdata3D and the range array g_double, then maps each cell to a 600-wide square centred on
' the origin with height scaled into 0..-300. It rotates every point by theta3 and theta1,
' projects it with a perspective factor, and paints the quads back to front. In mode 0 it draws
' one shaded surface; in mode 1 it draws a red layer and a cyan layer, each shifted sideways by
' depth. The result is 0 on success, or 1 with g_message set on any error.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 0 after drawing, or 1 from ErrExit. Any run-time error, including CDbl on a
    ''' non-numeric cell or a failed set_yaxis, leads to ErrExit.
    ''' </summary>
    Private Function disp_func3d() As Integer

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim xfirst As Double
        Dim xlast As Double
        Dim zmax As Double
        Dim zmin As Double
        Dim result As Integer
        ' Per-quad visibility. Quad (i,j) has corners (i,j), (i+1,j), (i,j+1) and (i+1,j+1), and
        ' it is drawn only when all four cells hold data.
        Dim drawflag(,) As Integer
        Dim gridmax As Integer

        Dim x0 As Double
        Dim yya As Double
        Dim ru As Double
        ' Screen-space centre: projected coordinates are offset by 500 on both axes, and the same
        ' value is reused as the depth reference ydmax.
        Const xmax As Integer = 500
        Dim drwstep As Double
        Dim r1 As Double
        Dim r2 As Double
        Dim r3 As Double
        Dim rr2 As Double
        Dim rr3 As Double
        Dim z1 As Double
        Dim z2 As Double
        ' Model-space points of the grid: x1 and x2 come from the cell indices and x3 comes from
        ' the scaled value. They are overwritten in place by the rotations.
        Dim graphdata(,) As gpoint
        ' Projected points: x1 and x2 are screen positions before the xratio/yratio scaling, and
        ' x3 is the perspective-scaled depth.
        Dim gdisp(,) As gpoint
        ' One vector per quad, derived from two projected edges. Only the sign of its x3 is used,
        ' to choose front or back colouring.
        Dim nvector(,) As gpoint
        ' Depth term 500 - x3 per point, used only by mode 1 to size the left/right shift of each
        ' layer.
        Dim dr(,) As Double
        Dim ymin As Double
        Dim ymax As Double
        Dim ydmax As Double
        Dim istart As Integer
        Dim iend As Integer
        Dim istep As Integer
        Dim jstart As Integer
        Dim jend As Integer
        Dim jstep As Integer
        ' Three frame segments, each a pair of endpoints, in model space. They receive the same
        ' rotation as the surface.
        Dim xminrange(,) As gpoint
        ' Projected frame endpoints, the counterpart of gdisp for the frame.
        Dim xminrange2(,) As gpoint
        ' Depth term 500 - x3 per frame endpoint, used for the mode 1 shift just as dr is for the
        ' surface.
        Dim minrangedisp(,) As Double

        Dim pgpoint() As System.Drawing.Point
        Dim mybit As Bitmap = Nothing
        Dim myG As Graphics = Nothing


        ' Every failure below jumps to ErrExit, which disposes the mode 1 bitmap objects and
        ' reports 1.
        On Error GoTo ErrExit


        ' g_double(0..5) hold x first, y min, z first, x last, y max and z last. Only z first/last
        ' (indices 2 and 5) affect the geometry; the other four are only printed as range text.
        xfirst = g_double(0)
        zmin = g_double(1)
        xlast = g_double(3)
        zmax = g_double(4)
        ' The model arrays below are sized from the row count in both directions, so the grid is
        ' handled as square.
        gridmax = graphrow3D - 1
        ReDim drawflag(graphrow3D - 1, graphcol3D - 1)
        ' First pass: a cell with any text is marked drawable, and an empty cell is not.
        For i = 0 To graphrow3D - 1
            For j = 0 To graphcol3D - 1
                If graphdata3D(i + 1, j + 1) <> "" Then
                    drawflag(i, j) = 1
                Else
                    drawflag(i, j) = 0
                End If
            Next j
        Next i
        ' Second pass: an empty cell is also a corner of up to three other quads, and these are
        ' cleared too. For example, an empty cell at (2,3) clears (1,2), (1,3) and (2,2). On row 0
        ' or column 0 only the one neighbour that exists is cleared.
        For i = 0 To graphrow3D - 1
            For j = 0 To graphcol3D - 1
                If graphdata3D(i + 1, j + 1) = "" Then
                    If i > 0 And j > 0 Then
                        drawflag(i - 1, j - 1) = 0
                        drawflag(i - 1, j) = 0
                        drawflag(i, j - 1) = 0
                    ElseIf i > 0 Then
                        drawflag(i - 1, j) = 0
                    ElseIf j > 0 Then
                        drawflag(i, j - 1) = 0
                    End If
                End If
            Next j
        Next i

        'Y軸の範囲を決める
        ymax = -Math.Abs(-9.99999999E+99)
        ' ymax starts at -1E100 and ymin at +1E100, so the first non-empty cell sets both. If
        ' every cell is empty, they stay crossed and reach set_yaxis that way.
        ymin = Math.Abs(-9.99999999E+99)
        For j = 0 To graphcol3D - 1
            For i = 0 To graphrow3D - 1
                If graphdata3D(i + 1, j + 1) <> "" Then
                    If ymax < CDbl(graphdata3D(i + 1, j + 1)) Then ymax = CDbl(graphdata3D(i + 1, j + 1))
                    If ymin > CDbl(graphdata3D(i + 1, j + 1)) Then ymin = CDbl(graphdata3D(i + 1, j + 1))
                End If
            Next i
        Next j
        ' A z-first value equal to the -9.99999999E+99 sentinel asks for an automatic range from
        ' the data's min and max through set_yaxis; its result 1 aborts. Otherwise the stored
        ' range is used as given.
        If g_double(2) = -9.99999999E+99 Then
            result = set_yaxis(ymin, ymax)
            If result = 1 Then GoTo ErrExit
        Else
            yfirst = g_double(2)
            ylast = g_double(5)
        End If

        '視点の位置 *** ADD START 20210112
        Dim ipoint As Integer = 1500 + vplen
        '視点の位置 *** ADD END 20210112

        ReDim xminrange(0 To 2, 0 To 1)
        ' Frame segments, all starting at corner (-300,-300,0): row 0 runs along x1 to 320, row 1
        ' along x2 to 320, and row 2 along x3 to -300, which is the height reached by the top of
        ' the value range.
        ReDim xminrange2(0 To 2, 0 To 1)
        ReDim minrangedisp(0 To 2, 0 To 1)

        '枠を表示
        xminrange(0, 0).x1 = -300
        xminrange(0, 0).x2 = -300
        xminrange(0, 0).x3 = 0
        xminrange(0, 1).x1 = 320
        xminrange(0, 1).x2 = -300
        xminrange(0, 1).x3 = 0
        xminrange(1, 0).x1 = -300
        xminrange(1, 0).x2 = -300
        xminrange(1, 0).x3 = 0
        xminrange(1, 1).x1 = -300
        xminrange(1, 1).x2 = 320
        xminrange(1, 1).x3 = 0
        xminrange(2, 0).x1 = -300
        xminrange(2, 0).x2 = -300
        xminrange(2, 0).x3 = 0
        xminrange(2, 1).x1 = -300
        xminrange(2, 1).x2 = -300
        xminrange(2, 1).x3 = -300

        x0 = 0
        ' Grid width: the indices are spread over -300..300 so the surface fits the frame.
        ru = 600
        ' While rotationmode is 1, only the larger component of the mouse drag turns the view. A
        ' vertical drag changes theta1 and a horizontal drag changes theta3, and equal magnitudes
        ' change neither. For example, mousedy = 100 lowers theta1 by pi/2. The angles are shared
        ' state, so the changes accumulate from call to call.
        If rotationmode = 1 Then
            If Math.Abs(mousedy) > Math.Abs(mousedx) Then theta1 = theta1 - Math.PI * mousedy / 200
            If Math.Abs(mousedx) > Math.Abs(mousedy) Then theta3 = theta3 + Math.PI * mousedx / 200
        End If

        ydmax = xmax
        ' Depth-to-shift factor for mode 1: 0.03 * 500 / 800 = 0.01875.
        yya = 0.03 * ydmax / 800
        ReDim graphdata(0 To gridmax, 0 To gridmax)
        ReDim gdisp(0 To gridmax, 0 To gridmax)
        ReDim dr(0 To gridmax, 0 To gridmax)
        ' One fewer in each direction because there is one vector per quad, not per point.
        ReDim nvector(0 To gridmax - 1, 0 To gridmax - 1)

        For i = 0 To gridmax
            For j = 0 To gridmax
                ' Index-to-model mapping. With gridmax = 10, i = 0 gives -300, i = 5 gives 0 and i
                ' = 10 gives 300.
                graphdata(i, j).x1 = i * ru / gridmax - ru / 2
                graphdata(i, j).x2 = j * ru / gridmax - ru / 2
                ' Val turns an empty cell into 0, so missing cells still get a finite height;
                ' their quads are hidden by drawflag. Values from z first to z last map linearly
                ' onto 0..-300, and a zero-width range divides by zero.
                graphdata(i, j).x3 = -(Val(graphdata3D(i + 1, j + 1)) - yfirst) / (ylast - yfirst) * 300
            Next j
        Next i
        ' Each point is first turned about the x3 axis by theta3 (mixing x1 and x2), then about
        ' the x1 axis by theta1 (mixing x2 and x3). This order must match the frame transform
        ' below, or the frame and the surface would disagree.
        For i = 0 To gridmax
            For j = 0 To gridmax
                '*** 20200513 メーターを直接操作して角度を入力する方式に変更
                'XY平面の回転をシミレーション
                r1 = graphdata(i, j).x1 * Math.Cos(theta3) - graphdata(i, j).x2 * Math.Sin(theta3)
                r2 = graphdata(i, j).x1 * Math.Sin(theta3) + graphdata(i, j).x2 * Math.Cos(theta3)
                graphdata(i, j).x1 = r1
                graphdata(i, j).x2 = r2
                If i < gridmax And j < gridmax Then
                    r1 = nvector(i, j).x1 * Math.Cos(theta3) - nvector(i, j).x2 * Math.Sin(theta3)
                    r2 = nvector(i, j).x1 * Math.Sin(theta3) + nvector(i, j).x2 * Math.Cos(theta3)
                    nvector(i, j).x1 = r1
                    nvector(i, j).x2 = r2
                End If
                'YZ平面の回転をシミレーション
                r2 = graphdata(i, j).x2 * Math.Cos(theta1) - graphdata(i, j).x3 * Math.Sin(theta1)
                r3 = graphdata(i, j).x2 * Math.Sin(theta1) + graphdata(i, j).x3 * Math.Cos(theta1)
                graphdata(i, j).x2 = r2
                graphdata(i, j).x3 = r3

                If i < gridmax And j < gridmax Then
                    r2 = nvector(i, j).x2 * Math.Cos(theta1) - nvector(i, j).x3 * Math.Sin(theta1)
                    r3 = nvector(i, j).x2 * Math.Sin(theta1) + nvector(i, j).x3 * Math.Cos(theta1)
                    nvector(i, j).x2 = r2
                    nvector(i, j).x3 = r3
                End If
                ' Larger for nearer points, because larger x3 means farther away in the
                ' perspective divide below.
                dr(i, j) = (ydmax - graphdata(i, j).x3)
                'ストリーム->点->立体図(視点-Zがwidth->点->立体図
                drwstep = ipoint / (ipoint + graphdata(i, j).x3 + x0)
                ' Perspective factor ipoint / (ipoint + x3). With vplen = 0, x3 = 0 keeps scale 1,
                ' while x3 = 300 scales by 1500/1800 ≈ 0.83 and x3 = -300 by 1500/1200 = 1.25. The
                ' screen y is flipped so that positive x2 goes up.
                gdisp(i, j).x1 = graphdata(i, j).x1 * drwstep + xmax
                gdisp(i, j).x2 = xmax - graphdata(i, j).x2 * drwstep
                gdisp(i, j).x3 = graphdata(i, j).x3 * drwstep + xmax
            Next j
        Next i
        ' Negated cross product of the projected edges toward (i+1,j) and (i,j+1). Its x3 sign
        ' tells which way the projected quad winds, which separates faces seen from the top from
        ' faces seen from below.
        For i = 0 To gridmax - 1
            For j = 0 To gridmax - 1
                nvector(i, j).x1 = -(gdisp(i + 1, j).x2 - gdisp(i, j).x2) * (gdisp(i, j + 1).x3 - gdisp(i, j).x3) + (gdisp(i + 1, j).x3 - gdisp(i, j).x3) * (gdisp(i, j + 1).x2 - gdisp(i, j).x2)
                nvector(i, j).x2 = -(gdisp(i + 1, j).x3 - gdisp(i, j).x3) * (gdisp(i, j + 1).x1 - gdisp(i, j).x1) + (gdisp(i + 1, j).x1 - gdisp(i, j).x1) * (gdisp(i, j + 1).x3 - gdisp(i, j).x3)
                nvector(i, j).x3 = -(gdisp(i + 1, j).x1 - gdisp(i, j).x1) * (gdisp(i, j + 1).x2 - gdisp(i, j).x2) + (gdisp(i + 1, j).x2 - gdisp(i, j).x2) * (gdisp(i, j + 1).x1 - gdisp(i, j).x1)
            Next j
        Next i

        ' Same rotation and projection as the surface points, so the frame stays attached to the
        ' surface.
        For i = 0 To 2
            For j = 0 To 1
                'XY平面の回転をシミュレーション
                r1 = xminrange(i, j).x1 * Math.Cos(theta3) - xminrange(i, j).x2 * Math.Sin(theta3)
                r2 = xminrange(i, j).x1 * Math.Sin(theta3) + xminrange(i, j).x2 * Math.Cos(theta3)
                xminrange(i, j).x1 = r1
                xminrange(i, j).x2 = r2
                'YZ平面の回転をシミュレーション
                r2 = xminrange(i, j).x2 * Math.Cos(theta1) - xminrange(i, j).x3 * Math.Sin(theta1)
                r3 = xminrange(i, j).x2 * Math.Sin(theta1) + xminrange(i, j).x3 * Math.Cos(theta1)
                xminrange(i, j).x2 = r2
                xminrange(i, j).x3 = r3
                minrangedisp(i, j) = (ydmax - xminrange(i, j).x3)
                drwstep = ipoint / (ipoint + xminrange(i, j).x3 + x0)
                xminrange2(i, j).x1 = xminrange(i, j).x1 * drwstep + xmax
                xminrange2(i, j).x2 = xmax - xminrange(i, j).x2 * drwstep
                xminrange2(i, j).x3 = xminrange(i, j).x3 * drwstep + xmax
            Next j
        Next i

        '各座標軸の一覧の設定
        If xminrange(0, 1).x3 >= 0 Then istart = gridmax - 1 : iend = 0 : istep = -1 Else istart = 0 : iend = gridmax - 1 : istep = 1
        ' Painter's order: when the rotated end of the x1 axis (or the x2 axis for j) has x3 >= 0
        ' it lies farther away, so the loop runs from the high index down to 0 and far quads are
        ' painted before near ones. Otherwise it runs upward.
        If xminrange(1, 1).x3 >= 0 Then jstart = gridmax - 1 : jend = 0 : jstep = -1 Else jstart = 0 : jend = gridmax - 1 : jstep = 1


        'ここから描画処理************
        ReDim pgpoint(3)
        ' pgpoint holds the four projected corners of one quad and is reused for every quad.
        mybrush.Color = Color.Black
        '定義域を表示
        If graph_disprange3d = 1 Then
            ' Range text is placed at a fixed column 650 scaled by xratio, with 16-pixel line
            ' spacing.
            mygx = 650 * xratio : mygy = 50 * yratio
            gimage.DrawString("x: " & Format(xfirst, "0.00") & " - " & Format(xlast, "0.00"), myfont, CType(mybrush, Brush), mygx, mygy)
            mygx = 650 * xratio : mygy = mygy + 16
            gimage.DrawString("y: " & Format(zmin, "0.00") & " - " & Format(zmax, "0.00"), myfont, CType(mybrush, Brush), mygx, mygy)
            mygx = 650 * xratio : mygy = mygy + 16
            gimage.DrawString("z: " & Format(yfirst, "0.00") & " - " & Format(ylast, "0.00"), myfont, CType(mybrush, Brush), mygx, mygy)
        End If

        ' Mode 0 draws a single surface with front/back shading.
        If graph_3Dmode = 0 Then
            mypen.Width = 1
            If graph_dispaxis3d = 1 Then
                mypen.Color = g_color(0)
                mybrush.Color = g_color(0)
                ' The full frame is drawn before the surface so the surface can cover the parts
                ' behind it. Some segments are redrawn afterwards.
                For i = 0 To 2
                    mygx1 = (xminrange2(i, 0).x1) * xratio : mygy1 = (xminrange2(i, 0).x2) * yratio '枠の長辺
                    mygx2 = (xminrange2(i, 1).x1) * xratio : mygy2 = (xminrange2(i, 1).x2) * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    ' The label goes 3 pixels right of the segment's end if the segment runs
                    ' rightward on screen, otherwise 11 pixels left. It is vertically centred on
                    ' the end by half the font height.
                    If mygx1 <= mygx2 Then
                        mygx = mygx2 + 3 : mygy = mygy2 - myfont.Height / 2
                    Else
                        mygx = mygx2 - 11 : mygy = mygy2 - myfont.Height / 2
                    End If
                    gimage.DrawString(axisname(i), myfont, CType(mybrush, Brush), mygx, mygy)
                Next i

            End If


            ' The axis whose far end is deeper in absolute x3 drives the outer loop, so rows are
            ' painted in depth order along the dominant direction.
            If Math.Abs(xminrange(0, 1).x3) >= Math.Abs(xminrange(1, 1).x3) Then
                For i = istart To iend Step istep
                    For j = jstart To jend Step jstep
                        If drawflag(i, j) = 1 Then
                            ' Point.X and Point.Y are Integer, so with Option Strict Off the
                            ' scaled Double coordinates are rounded implicitly.
                            pgpoint(0).X = gdisp(i, j).x1 * xratio
                            pgpoint(0).Y = gdisp(i, j).x2 * yratio
                            pgpoint(1).X = gdisp(i + 1, j).x1 * xratio
                            pgpoint(1).Y = gdisp(i + 1, j).x2 * yratio
                            pgpoint(2).X = gdisp(i + 1, j + 1).x1 * xratio
                            pgpoint(2).Y = gdisp(i + 1, j + 1).x2 * yratio
                            pgpoint(3).X = gdisp(i, j + 1).x1 * xratio
                            pgpoint(3).Y = gdisp(i, j + 1).x2 * yratio
                            ' Quads facing one way get green edges with a light cyan fill, and
                            ' those facing the other way get gray with a light gray fill.
                            If nvector(i, j).x3 >= 0 Then
                                mypen.Color = Color.Green
                                mybrush.Color = Color.LightCyan
                            Else
                                mypen.Color = Color.Gray
                                mybrush.Color = Color.LightGray
                            End If
                            ' graph_wframe3d = 0 fills each quad; any other value draws outlines
                            ' only, so nothing hides what lies behind.
                            If graph_wframe3d = 0 Then gimage.FillPolygon(CType(mybrush, Brush), pgpoint)
                            gimage.DrawPolygon(mypen, pgpoint)
                        End If
                    Next
                Next i
            Else
                For j = jstart To jend Step jstep
                    For i = istart To iend Step istep
                        If drawflag(i, j) = 1 Then
                            pgpoint(0).X = gdisp(i, j).x1 * xratio
                            pgpoint(0).Y = gdisp(i, j).x2 * yratio
                            pgpoint(1).X = gdisp(i + 1, j).x1 * xratio
                            pgpoint(1).Y = gdisp(i + 1, j).x2 * yratio
                            pgpoint(2).X = gdisp(i + 1, j + 1).x1 * xratio
                            pgpoint(2).Y = gdisp(i + 1, j + 1).x2 * yratio
                            pgpoint(3).X = gdisp(i, j + 1).x1 * xratio
                            pgpoint(3).Y = gdisp(i, j + 1).x2 * yratio
                            If nvector(i, j).x3 >= 0 Then
                                mypen.Color = Color.Green
                                mybrush.Color = Color.LightCyan
                            Else
                                mypen.Color = Color.Gray
                                mybrush.Color = Color.LightGray
                            End If
                            If graph_wframe3d = 0 Then gimage.FillPolygon(CType(mybrush, Brush), pgpoint)
                            gimage.DrawPolygon(mypen, pgpoint)
                        End If
                    Next
                Next j
            End If

            ' Redraws only the frame segments judged to lie in front, so they stay visible over
            ' the surface.
            If graph_dispaxis3d = 1 Then
                mypen.Color = g_color(0)
                mybrush.Color = g_color(0)
                ' z1/z2 and rr2/rr3 are the two products of a 2D cross product between projected
                ' segment directions. Comparing them tells which side of the vertical segment the
                ' x2 or x1 segment turns to on screen.
                z1 = (xminrange2(1, 1).x2 - xminrange2(1, 0).x2) * (xminrange2(2, 1).x1 - xminrange2(2, 0).x1)
                z2 = (xminrange2(2, 1).x2 - xminrange2(2, 0).x2) * (xminrange2(1, 1).x1 - xminrange2(1, 0).x1)
                rr2 = (xminrange2(0, 1).x2 - xminrange2(0, 0).x2) * (xminrange2(2, 1).x1 - xminrange2(2, 0).x1)
                rr3 = (xminrange2(2, 1).x2 - xminrange2(2, 0).x2) * (xminrange2(0, 1).x1 - xminrange2(0, 0).x1)
                '軸名
                If rr2 > rr3 Then
                    ' Drawn only when rr2 > rr3, that is, when the x1 segment turns one way
                    ' relative to the vertical segment.
                    mygx1 = (xminrange2(0, 0).x1) * xratio : mygy1 = (xminrange2(0, 0).x2) * yratio '枠の長辺
                    mygx2 = (xminrange2(0, 1).x1) * xratio : mygy2 = (xminrange2(0, 1).x2) * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    If mygx1 <= mygx2 Then
                        mygx = mygx2 + 3 : mygy = mygy2 - myfont.Height / 2
                    Else
                        mygx = mygx2 - 11 : mygy = mygy2 - myfont.Height / 2
                    End If
                    gimage.DrawString(axisname(0), myfont, CType(mybrush, Brush), mygx, mygy)
                End If
                If z1 < z2 Then
                    ' The x2 segment is redrawn when z1 < z2.
                    mygx1 = (xminrange2(1, 0).x1) * xratio : mygy1 = (xminrange2(1, 0).x2) * yratio '枠の長辺
                    mygx2 = (xminrange2(1, 1).x1) * xratio : mygy2 = (xminrange2(1, 1).x2) * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    If mygx1 <= mygx2 Then
                        mygx = mygx2 + 3 : mygy = mygy2 - myfont.Height / 2
                    Else
                        mygx = mygx2 - 11 : mygy = mygy2 - myfont.Height / 2
                    End If
                    gimage.DrawString(axisname(1), myfont, CType(mybrush, Brush), mygx, mygy)
                End If
                '軸名
                If z1 < z2 Then
                    ' The vertical segment uses the same z1 < z2 test as the x2 segment, so the
                    ' two are redrawn together.
                    mygx1 = (xminrange2(2, 0).x1) * xratio : mygy1 = (xminrange2(2, 0).x2) * yratio '枠の長辺
                    mygx2 = (xminrange2(2, 1).x1) * xratio : mygy2 = (xminrange2(2, 1).x2) * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    If mygx1 <= mygx2 Then
                        mygx = mygx2 + 3 : mygy = mygy2 - myfont.Height / 2
                    Else
                        mygx = mygx2 - 11 : mygy = mygy2 - myfont.Height / 2
                    End If
                    gimage.DrawString(axisname(2), myfont, CType(mybrush, Brush), mygx, mygy)
                End If
            End If

        ElseIf graph_3Dmode = 1 Then
            '******************************************

            Dim mycolor As Color = Color.FromArgb(255, 255, 0, 0)
            ' The two colours give a red/cyan pair: layer 0 in red and layer 1 in cyan.
            Dim mycolor2 As Color = Color.FromArgb(255, 0, 255, 255)

            mybrush.Color = Color.White

            ' The cyan layer gets its own bitmap the size of pctGraph, so it can be blended onto
            ' gimage at partial opacity instead of overwriting the red layer.
            mybit = New Bitmap(pctGraph.Width, pctGraph.Height)

            myG = System.Drawing.Graphics.FromImage(mybit)
            'myGに対して図を書く

            Dim gdispdata(0 To 1, 0 To gridmax, 0 To gridmax) As Double
            Dim xminrangedisp(0 To 1, 0 To 2, 0 To 1) As Double


            For k = 0 To 1
                For i = 0 To gridmax
                    For j = 0 To gridmax
                        ' Horizontal shift per point: layer 0 moves left and layer 1 moves right
                        ' by dr * 0.01875. For example, x3 = 0 gives dr = 500 and a shift of
                        ' 9.375, while x3 = -300 gives 800 and 15, so nearer points separate more.
                        gdispdata(k, i, j) = (2 * k - 1) * dr(i, j) * yya
                    Next j
                Next i
                For i = 0 To 2
                    For j = 0 To 1
                        xminrangedisp(k, i, j) = (2 * k - 1) * minrangedisp(i, j) * yya
                    Next j
                Next i
            Next k
            mypen.Width = 1
            ' Layer 0 draws straight onto gimage and layer 1 onto the private bitmap. The steps
            ' are the same for both: frame first, then surface, then front frame segments.
            For k = 0 To 1
                '枠を線画
                If graph_dispaxis3d = 1 Then
                    For i = 0 To 2
                        mygx1 = (xminrange2(i, 0).x1 + xminrangedisp(k, i, 0)) * xratio : mygy1 = (xminrange2(i, 0).x2) * yratio '枠の長辺
                        mygx2 = (xminrange2(i, 1).x1 + xminrangedisp(k, i, 1)) * xratio : mygy2 = (xminrange2(i, 1).x2) * yratio
                        ' Pen and brush colours are switched per layer before each stroke because
                        ' mypen and mybrush are shared.
                        If k = 0 Then
                            mypen.Color = mycolor
                            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        Else
                            mypen.Color = mycolor2
                            myG.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        End If

                        If mygx1 <= mygx2 Then
                            mygx = mygx2 + 3 : mygy = mygy2 - myfont.Height / 2
                        Else
                            mygx = mygx2 - 11 : mygy = mygy2 - myfont.Height / 2
                        End If

                        If k = 0 Then
                            mybrush.Color = mycolor
                            gimage.DrawString(axisname(i), myfont, CType(mybrush, Brush), mygx, mygy)
                        Else
                            mybrush.Color = mycolor2
                            myG.DrawString(axisname(i), myfont, CType(mybrush, Brush), mygx, mygy)
                        End If
                    Next i
                End If
                '立体図の描画**************************************

                'もし、立体図で書いた図が透過色に重なった場合、透過色で書かれてしまうので白を透過色において
                '図を描く時に白を描かないようにすればわかる
                mybrush.Color = Color.White

                ' Same painter's ordering as in mode 0. Only the x coordinates are shifted per
                ' layer; y is shared.
                If Math.Abs(xminrange(0, 1).x3) >= Math.Abs(xminrange(1, 1).x3) Then
                    For i = istart To iend Step istep
                        For j = jstart To jend Step jstep
                            If drawflag(i, j) = 1 Then
                                pgpoint(0).X = (gdisp(i, j).x1 + gdispdata(k, i, j)) * xratio
                                pgpoint(0).Y = (gdisp(i, j).x2) * yratio
                                pgpoint(1).X = (gdisp(i + 1, j).x1 + gdispdata(k, i + 1, j)) * xratio
                                pgpoint(1).Y = (gdisp(i + 1, j).x2) * yratio
                                pgpoint(2).X = (gdisp(i + 1, j + 1).x1 + gdispdata(k, i + 1, j + 1)) * xratio
                                pgpoint(2).Y = (gdisp(i + 1, j + 1).x2) * yratio
                                pgpoint(3).X = (gdisp(i, j + 1).x1 + gdispdata(k, i, j + 1)) * xratio
                                pgpoint(3).Y = (gdisp(i, j + 1).x2) * yratio

                                ' Fills are white. On gimage they hide the red lines behind; on
                                ' the bitmap they become transparent later, so only the cyan
                                ' outlines survive.
                                If k = 0 Then
                                    mypen.Color = mycolor
                                    If graph_wframe3d = 0 Then gimage.FillPolygon(CType(mybrush, Brush), pgpoint)
                                    gimage.DrawPolygon(mypen, pgpoint)
                                Else
                                    mypen.Color = mycolor2
                                    If graph_wframe3d = 0 Then myG.FillPolygon(CType(mybrush, Brush), pgpoint)
                                    myG.DrawPolygon(mypen, pgpoint)
                                End If
                            End If
                        Next j
                    Next i
                Else
                    For j = jstart To jend Step jstep
                        For i = istart To iend Step istep
                            If drawflag(i, j) = 1 Then
                                pgpoint(0).X = (gdisp(i, j).x1 + gdispdata(k, i, j)) * xratio
                                pgpoint(0).Y = (gdisp(i, j).x2) * yratio
                                pgpoint(1).X = (gdisp(i + 1, j).x1 + gdispdata(k, i + 1, j)) * xratio
                                pgpoint(1).Y = (gdisp(i + 1, j).x2) * yratio
                                pgpoint(2).X = (gdisp(i + 1, j + 1).x1 + gdispdata(k, i + 1, j + 1)) * xratio
                                pgpoint(2).Y = (gdisp(i + 1, j + 1).x2) * yratio
                                pgpoint(3).X = (gdisp(i, j + 1).x1 + gdispdata(k, i, j + 1)) * xratio
                                pgpoint(3).Y = (gdisp(i, j + 1).x2) * yratio

                                If k = 0 Then
                                    mypen.Color = mycolor
                                    If graph_wframe3d = 0 Then gimage.FillPolygon(CType(mybrush, Brush), pgpoint)
                                    gimage.DrawPolygon(mypen, pgpoint)
                                Else
                                    mypen.Color = mycolor2
                                    If graph_wframe3d = 0 Then myG.FillPolygon(CType(mybrush, Brush), pgpoint)
                                    myG.DrawPolygon(mypen, pgpoint)

                                End If
                            End If
                        Next
                    Next j
                End If
                '立体図 END *******************************************
                If graph_dispaxis3d = 1 Then
                    '軸名
                    z1 = (xminrange2(1, 1).x2 - xminrange2(1, 0).x2) * (xminrange2(2, 1).x1 - xminrange2(2, 0).x1)
                    ' Same front-segment tests as in mode 0, recomputed for each layer, with every
                    ' endpoint shifted by that layer's offset.
                    z2 = (xminrange2(2, 1).x2 - xminrange2(2, 0).x2) * (xminrange2(1, 1).x1 - xminrange2(1, 0).x1)
                    rr2 = (xminrange2(0, 1).x2 - xminrange2(0, 0).x2) * (xminrange2(2, 1).x1 - xminrange2(2, 0).x1)
                    rr3 = (xminrange2(2, 1).x2 - xminrange2(2, 0).x2) * (xminrange2(0, 1).x1 - xminrange2(0, 0).x1)
                    If rr2 > rr3 Then
                        mygx1 = (xminrange2(0, 0).x1 + xminrangedisp(k, 0, 0)) * xratio : mygy1 = (xminrange2(0, 0).x2) * yratio '枠の長辺
                        mygx2 = (xminrange2(0, 1).x1 + xminrangedisp(k, 0, 1)) * xratio : mygy2 = (xminrange2(0, 1).x2) * yratio
                        If k = 0 Then
                            mypen.Color = mycolor
                            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        Else
                            mypen.Color = mycolor2
                            myG.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        End If

                        If mygx1 <= mygx2 Then
                            mygx = mygx2 + 3 : mygy = mygy2 - myfont.Height / 2
                        Else
                            mygx = mygx2 - 11 : mygy = mygy2 - myfont.Height / 2
                        End If

                        If k = 0 Then
                            mybrush.Color = mycolor
                            gimage.DrawString(axisname(0), myfont, CType(mybrush, Brush), mygx, mygy)
                        Else
                            mybrush.Color = mycolor2
                            myG.DrawString(axisname(0), myfont, CType(mybrush, Brush), mygx, mygy)
                        End If
                    End If

                    '軸名
                    If z1 < z2 Then
                        mygx1 = (xminrange2(1, 0).x1 + xminrangedisp(k, 1, 0)) * xratio : mygy1 = (xminrange2(1, 0).x2) * yratio '枠の長辺
                        mygx2 = (xminrange2(1, 1).x1 + xminrangedisp(k, 1, 1)) * xratio : mygy2 = (xminrange2(1, 1).x2) * yratio
                        If k = 0 Then
                            mypen.Color = mycolor
                            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        Else
                            mypen.Color = mycolor2
                            myG.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        End If

                        If mygx1 <= mygx2 Then
                            mygx = mygx2 + 3 : mygy = mygy2 - myfont.Height / 2
                        Else
                            mygx = mygx2 - 11 : mygy = mygy2 - myfont.Height / 2
                        End If

                        If k = 0 Then
                            mybrush.Color = mycolor
                            gimage.DrawString(axisname(1), myfont, CType(mybrush, Brush), mygx, mygy)
                        Else
                            mybrush.Color = mycolor2
                            myG.DrawString(axisname(1), myfont, CType(mybrush, Brush), mygx, mygy)
                        End If
                    End If
                    '軸名
                    If z1 < z2 Then
                        mygx1 = (xminrange2(2, 0).x1 + xminrangedisp(k, 2, 0)) * xratio : mygy1 = (xminrange2(2, 0).x2) * yratio '枠の長辺
                        mygx2 = (xminrange2(2, 1).x1 + xminrangedisp(k, 2, 1)) * xratio : mygy2 = (xminrange2(2, 1).x2) * yratio
                        If k = 0 Then
                            mypen.Color = mycolor
                            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        Else
                            mypen.Color = mycolor2
                            myG.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        End If

                        If mygx1 <= mygx2 Then
                            mygx = mygx2 + 3 : mygy = mygy2 - myfont.Height / 2
                        Else
                            mygx = mygx2 - 11 : mygy = mygy2 - myfont.Height / 2
                        End If

                        If k = 0 Then
                            mybrush.Color = mycolor
                            gimage.DrawString(axisname(2), myfont, CType(mybrush, Brush), mygx, mygy)
                        Else
                            mybrush.Color = mycolor2
                            myG.DrawString(axisname(2), myfont, CType(mybrush, Brush), mygx, mygy)
                        End If
                    End If
                End If
            Next k

            'ここからが2Layerの重ね合わせの処理
            myG.Dispose()
            ' Clearing the reference keeps ErrExit from disposing the Graphics a second time if a
            ' later step fails.
            myG = Nothing
            ' White pixels, including every quad fill, become fully transparent, so the cyan layer
            ' does not cover the red layer.
            mybit.MakeTransparent(System.Drawing.Color.White)

            ''任意の透過率を指定
            Dim cm As System.Drawing.Imaging.ColorMatrix
            ' Identity colour matrix except the alpha scale of 0.5, which draws the cyan bitmap at
            ' half opacity.
            cm = New System.Drawing.Imaging.ColorMatrix(New Single()() _
                {New Single() {1, 0, 0, 0, 0}, _
                 New Single() {0, 1, 0, 0, 0}, _
                 New Single() {0, 0, 1, 0, 0}, _
                 New Single() {0, 0, 0, 0.5, 0}, _
                 New Single() {0, 0, 0, 0, 1}})
            Dim ia As System.Drawing.Imaging.ImageAttributes = _
                New System.Drawing.Imaging.ImageAttributes()
            ia.SetColorMatrix(cm, _
                System.Drawing.Imaging.ColorMatrixFlag.Default, _
                System.Drawing.Imaging.ColorAdjustType.Bitmap)
            ' Composites the cyan layer onto gimage at the same pixel origin and size, on top of
            ' the red layer.
            gimage.DrawImage(mybit, _
                New Rectangle(0, 0, mybit.Width, mybit.Height), _
                0, 0, mybit.Width, mybit.Height, _
                GraphicsUnit.Pixel, ia)

            ''2Layer用に作成したビットマップファイルをDisposeする
            mybit.Dispose()
            ' Cleared after disposal for the same reason as myG, so ErrExit skips it.
            mybit = Nothing

            '******************************************
        End If
        ' Success returns here, before reaching the error block.
        Return (0)

' Error exit: it frees any mode 1 objects that still exist, then reports failure through the
' return value and g_message.
ErrExit:
        If Not myG Is Nothing Then myG.Dispose()
        If Not mybit Is Nothing Then mybit.Dispose()
        ' The message text shown to the user comes from g_message; callers check for the return
        ' value 1.
        disp_func3d = 1
        g_message = "関数グラフの描画に問題があります。(disp_func3d)"
        Exit Function

    End Function

End Class
