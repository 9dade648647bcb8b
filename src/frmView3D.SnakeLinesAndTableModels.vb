' Builds the array mp of polygons, lines and single-point items for the 3D view, then passes it to
' change_3Ddata and rep_model, and treats any nonzero result from them as failure. disp_hebiline
' creates its geometry directly. For every column of g_3Dgraphdata it makes a 12-sided tube that
' follows the column's values row by row, starts with a widening head and a three-line forked tip,
' and tapers to a point after the last row. disp_model3d_new instead reads one element from each
' row of the table graphdata3D, whose first two columns give the element kind and colour, and can
' append a marker sphere. Both set dispno to the element count before the hand-off and return 1,
' with g_message set, when a run-time error occurs.
Option Compare Text

Imports System.Math

Partial Public Class frmView3D
    Inherits Form

    ''' <summary>
    ''' Returns 0 on success and 1 on failure. Each column adds 48 head quads, 3 tip lines and 36
    ''' quads per row, so col*(51+36*row) elements must fit in mp's 50001 slots; for example, row 10
    ''' and col 5 give 2055.
    ''' </summary>
    Private Function disp_hebiline() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k, n, row, col, flag As Integer
        Dim xrate, zstep, wrate, zrate, lzrate, wlzrate, z, m As Double
        'グラフ用の縦横の格子数
        row = g_3Dgraphrow
        col = g_3Dgraphcol
        '最大点群数
        dispno = 50000
        'グラフの点群用の構造体
        ReDim mp(dispno)
        'グラフ用の点群数最小数に更新
        n = 0

        '1つのビーム線に対して
        xrate = row / 7
        ' Each body row is split into three sub-segments of length 1/3, and on the last row this
        ' same step also drives the taper.
        zstep = 1 / 3
        ' One tube per column j, with its centre line at x2 = j + 0.5 and its height taken from
        ' g_3Dgraphdata(row, j + 1).
        For j = 0 To col - 1
            ' Four head rings; ring k covers x1 from -xrate + k/4*xrate + 0.5 to -xrate +
            ' (k+1)/4*xrate + 0.5, except ring 0, which starts at 0.15*xrate.
            For k = 0 To 3
                ' Twelve quads around the tube; ang1 and ang2 step by -pi/6, so i = 0..11 makes
                ' one full turn, with Sin giving the sideways x2 offset and Cos the height x3
                ' offset.
                For i = 0 To 11
                    '面
                    mp(n).no = 4
                    '色
                    If i = 0 Or i = 11 Then
                        ' Faces 0 and 11 meet at angle 0, where Cos is largest, so they form a
                        ' stripe along the top in the column's colour. Other faces use a gray form
                        ' of the colour eight palette steps later; for example, column 0 uses
                        ' colours 1 and 9.
                        mp(n).c = color_to_int(g_color((j + 1) Mod 16))
                    ElseIf (i = 2 Or i = 9) And k = 2 Then
                        ' On ring 2, faces 2 and 9 (angles -pi/3..-pi/2 and -3pi/2..-5pi/3) lie on
                        ' opposite sides of the head and take colour 0.
                        mp(n).c = color_to_int(g_color(0))
                    Else
                        mp(n).c = color_to_int(set_graycolor(g_color((j + 9) Mod 16)))
                    End If
                    '透過率
                    mp(n).trans = 1
                    '面の頂点
                    ReDim mp(n).gp(3)
                    Dim ang1, ang2 As Double
                    ang1 = -3.14159265358979 * i / 6
                    ang2 = -3.14159265358979 * (i + 1) / 6
                    'ビームのレート設定
                    If k = 0 Then
                        ' zrate and wrate are the near and far x2 radii of ring k; lzrate and
                        ' wlzrate are the same radii scaled for x3 by xdiv(2)*xnd(2)/(col+1). The
                        ' radii run 1/100, 3/20, 5/20, 5/20 and then 4/20, which equals the body
                        ' radius, all times (col+1)/(col+2); col 2 gives a body radius of 0.15.
                        zrate = 1 / 100 * (col + 1) / (col + 2)
                        lzrate = zrate * xdiv(2) * xnd(2) / (col + 1)
                        wrate = 3 / 20 * (col + 1) / (col + 2)
                        wlzrate = wrate * xdiv(2) * xnd(2) / (col + 1)
                    ElseIf k = 1 Then
                        zrate = 3 / 20 * (col + 1) / (col + 2)
                        lzrate = zrate * xdiv(2) * xnd(2) / (col + 1)
                        wrate = 5 / 20 * (col + 1) / (col + 2)
                        wlzrate = wrate * xdiv(2) * xnd(2) / (col + 1)
                    ElseIf k = 2 Then
                        zrate = 5 / 20 * (col + 1) / (col + 2)
                        lzrate = zrate * xdiv(2) * xnd(2) / (col + 1)
                        wrate = 5 / 20 * (col + 1) / (col + 2)
                        wlzrate = wrate * xdiv(2) * xnd(2) / (col + 1)
                    ElseIf k = 3 Then
                        zrate = 5 / 20 * (col + 1) / (col + 2)
                        lzrate = zrate * xdiv(2) * xnd(2) / (col + 1)
                        wrate = 4 / 20 * (col + 1) / (col + 2)
                        wlzrate = wrate * xdiv(2) * xnd(2) / (col + 1)
                    End If
                    If k = 0 Then

                        mp(n).gp(0).x1 = -xrate + xrate * 0.15 + 0.5
                        mp(n).gp(0).x2 = j + 0.5 + zrate * Sin(ang1)
                        ' Head rings are lifted by 0.3 of the height radius above the first row's
                        ' value g_3Dgraphdata(1, j + 1).
                        mp(n).gp(0).x3 = g_3Dgraphdata(1, j + 1) + lzrate * Cos(ang1) + lzrate * 0.3

                        mp(n).gp(1).x1 = -xrate + xrate * 0.15 + 0.5
                        mp(n).gp(1).x2 = j + 0.5 + zrate * Sin(ang2)
                        mp(n).gp(1).x3 = g_3Dgraphdata(1, j + 1) + lzrate * Cos(ang2) + lzrate * 0.3

                        mp(n).gp(2).x1 = -xrate + xrate * (k + 1) / 4 + 0.5
                        mp(n).gp(2).x2 = j + 0.5 + wrate * Sin(ang2)
                        mp(n).gp(2).x3 = g_3Dgraphdata(1, j + 1) + wlzrate * Cos(ang2) + wlzrate * 0.3

                        mp(n).gp(3).x1 = -xrate + xrate * (k + 1) / 4 + 0.5
                        mp(n).gp(3).x2 = j + 0.5 + wrate * Sin(ang1)
                        mp(n).gp(3).x3 = g_3Dgraphdata(1, j + 1) + wlzrate * Cos(ang1) + wlzrate * 0.3

                    ElseIf k = 3 Then

                        ' Ring 3 ends at x1 = 0.5, which is where body row 0 starts.
                        mp(n).gp(0).x1 = -xrate + xrate * k / 4 + 0.5
                        mp(n).gp(0).x2 = j + 0.5 + zrate * Sin(ang1)
                        mp(n).gp(0).x3 = g_3Dgraphdata(1, j + 1) + lzrate * Cos(ang1) + lzrate * 0.3

                        mp(n).gp(1).x1 = -xrate + xrate * k / 4 + 0.5
                        mp(n).gp(1).x2 = j + 0.5 + zrate * Sin(ang2)
                        mp(n).gp(1).x3 = g_3Dgraphdata(1, j + 1) + lzrate * Cos(ang2) + lzrate * 0.3

                        mp(n).gp(2).x1 = -xrate + xrate * (k + 1) / 4 + 0.5
                        mp(n).gp(2).x2 = j + 0.5 + wrate * Sin(ang2)
                        ' The far end of ring 3 drops the 0.3 lift, so its rim lines up with the
                        ' unlifted body tube at the first row's value.
                        mp(n).gp(2).x3 = g_3Dgraphdata(1, j + 1) + wlzrate * Cos(ang2)

                        mp(n).gp(3).x1 = -xrate + xrate * (k + 1) / 4 + 0.5
                        mp(n).gp(3).x2 = j + 0.5 + wrate * Sin(ang1)
                        mp(n).gp(3).x3 = g_3Dgraphdata(1, j + 1) + wlzrate * Cos(ang1)

                    Else

                        mp(n).gp(0).x1 = -xrate + xrate * k / 4 + 0.5
                        mp(n).gp(0).x2 = j + 0.5 + zrate * Sin(ang1)
                        mp(n).gp(0).x3 = g_3Dgraphdata(1, j + 1) + lzrate * Cos(ang1) + lzrate * 0.3

                        mp(n).gp(1).x1 = -xrate + xrate * k / 4 + 0.5
                        mp(n).gp(1).x2 = j + 0.5 + zrate * Sin(ang2)
                        mp(n).gp(1).x3 = g_3Dgraphdata(1, j + 1) + lzrate * Cos(ang2) + lzrate * 0.3

                        mp(n).gp(2).x1 = -xrate + xrate * (k + 1) / 4 + 0.5
                        mp(n).gp(2).x2 = j + 0.5 + wrate * Sin(ang2)
                        mp(n).gp(2).x3 = g_3Dgraphdata(1, j + 1) + wlzrate * Cos(ang2) + wlzrate * 0.3

                        mp(n).gp(3).x1 = -xrate + xrate * (k + 1) / 4 + 0.5
                        mp(n).gp(3).x2 = j + 0.5 + wrate * Sin(ang1)
                        mp(n).gp(3).x3 = g_3Dgraphdata(1, j + 1) + wlzrate * Cos(ang1) + wlzrate * 0.3
                    End If
                    n = n + 1
                Next
            Next

            '線1
            mp(n).no = 2
            mp(n).c = color_to_int(Color.DarkRed)
            mp(n).trans = 1

            ReDim mp(n).gp(1)

            mp(n).gp(0).x1 = -xrate - xrate * 0.25 + 0.5
            mp(n).gp(0).x2 = j + 0.5 - 0.05
            mp(n).gp(0).x3 = g_3Dgraphdata(1, j + 1)

            mp(n).gp(1).x1 = -xrate - xrate * 0.15 + 0.5
            mp(n).gp(1).x2 = j + 0.5
            mp(n).gp(1).x3 = g_3Dgraphdata(1, j + 1)
            n = n + 1

            '線2
            mp(n).no = 2
            mp(n).c = color_to_int(Color.DarkRed)
            ReDim mp(n).gp(1)

            mp(n).gp(0).x1 = -xrate - xrate * 0.25 + 0.5
            mp(n).gp(0).x2 = j + 0.5 + 0.05
            mp(n).gp(0).x3 = g_3Dgraphdata(1, j + 1)

            mp(n).gp(1).x1 = -xrate - xrate * 0.15 + 0.5
            mp(n).gp(1).x2 = j + 0.5
            mp(n).gp(1).x3 = g_3Dgraphdata(1, j + 1)
            n = n + 1

            '線3
            mp(n).no = 2
            mp(n).c = color_to_int(Color.DarkRed)
            ReDim mp(n).gp(1)

            mp(n).gp(0).x1 = -xrate - xrate * 0.15 + 0.5
            mp(n).gp(0).x2 = j + 0.5
            mp(n).gp(0).x3 = g_3Dgraphdata(1, j + 1)

            mp(n).gp(1).x1 = -xrate + xrate * 0.15 + 0.5
            mp(n).gp(1).x2 = j + 0.5
            mp(n).gp(1).x3 = g_3Dgraphdata(1, j + 1)
            n = n + 1


            ' Body: row k gets three sub-segments m, each a ring of 12 quads from x1 = k + 0.5 +
            ' m/3 to one third further, so row k spans k + 0.5 to k + 1.5.
            For k = 0 To row - 1
                For m = 0 To 2
                    z = m / 3
                    For i = 0 To 11
                        '面
                        mp(n).no = 4
                        '色
                        If i = 0 Or i = 11 Then
                            mp(n).c = color_to_int(g_color((j + 1) Mod 16))
                        Else
                            mp(n).c = color_to_int(set_graycolor(g_color((j + 9) Mod 16)))
                        End If
                        '透過率
                        mp(n).trans = 1
                        '面の頂点
                        ReDim mp(n).gp(3)
                        Dim ang1, ang2, offset, offsetz As Double
                        ang1 = -3.14159265358979 * i / 6
                        ang2 = -3.14159265358979 * (i + 1) / 6
                        'ビームのレート設定
                        If k = row - 1 Then
                            ' The last row has no next value, so its height stays at that row's
                            ' value and the radii shrink. The near radius is multiplied by (1 - z)
                            ' and the far radius by (1 - z - 1/3), reaching zero at x1 = row +
                            ' 0.5. The height radii take the factor twice; at m = 1 that is x2
                            ' times 2/3 and x3 times 4/9.
                            zrate = 4 / 20 * (col + 1) / (col + 2) * (1 - z)
                            lzrate = zrate * xdiv(2) * xnd(2) / (col + 1) * (1 - z)
                            wrate = 4 / 20 * (col + 1) / (col + 2) * (1 - z - zstep)
                            wlzrate = wrate * xdiv(2) * xnd(2) / (col + 1) * (1 - z - zstep)
                            offsetz = g_3Dgraphdata(k + 1, j + 1)
                            offset = offsetz
                        Else
                            ' Other rows keep the constant body radius and interpolate height
                            ' linearly between rows k + 1 and k + 2, with offset at z and offsetz
                            ' at z + 1/3; values 2 and 5 at m = 1 give 3 and 4. This reads up to
                            ' row `row`, so g_3Dgraphdata must hold that many rows.
                            zrate = 4 / 20 * (col + 1) / (col + 2)
                            lzrate = zrate * xdiv(2) * xnd(2) / (col + 1)
                            wrate = zrate
                            wlzrate = lzrate
                            offset = g_3Dgraphdata(k + 1, j + 1) + (g_3Dgraphdata(k + 2, j + 1) - g_3Dgraphdata(k + 1, j + 1)) * z
                            offsetz = g_3Dgraphdata(k + 1, j + 1) + (g_3Dgraphdata(k + 2, j + 1) - g_3Dgraphdata(k + 1, j + 1)) * (z + zstep)
                        End If

                        mp(n).gp(0).x1 = k + 0.5 + z
                        mp(n).gp(0).x2 = j + 0.5 + zrate * Sin(ang1)
                        mp(n).gp(0).x3 = offset + lzrate * Cos(ang1)

                        mp(n).gp(1).x1 = k + 0.5 + z
                        mp(n).gp(1).x2 = j + 0.5 + zrate * Sin(ang2)
                        mp(n).gp(1).x3 = offset + lzrate * Cos(ang2)

                        If k = row - 1 Then
                            mp(n).gp(2).x1 = k + 0.5 + z + zstep
                            mp(n).gp(2).x2 = j + 0.5 + wrate * Sin(ang2)
                            mp(n).gp(2).x3 = offsetz + wlzrate * Cos(ang2)

                            mp(n).gp(3).x1 = k + 0.5 + z + zstep
                            mp(n).gp(3).x2 = j + 0.5 + wrate * Sin(ang1)
                            mp(n).gp(3).x3 = offsetz + wlzrate * Cos(ang1)
                        Else
                            mp(n).gp(2).x1 = k + 0.5 + z + zstep
                            mp(n).gp(2).x2 = j + 0.5 + wrate * Sin(ang2)
                            mp(n).gp(2).x3 = offsetz + wlzrate * Cos(ang2)

                            mp(n).gp(3).x1 = k + 0.5 + z + zstep
                            mp(n).gp(3).x2 = j + 0.5 + wrate * Sin(ang1)
                            mp(n).gp(3).x3 = offsetz + wlzrate * Cos(ang1)
                        End If

                        n = n + 1
                    Next
                Next
            Next

        Next
        ' n now counts every element that was written; trimming mp to n entries makes its length
        ' match dispno for the conversion steps that follow.
        dispno = n
        ReDim Preserve mp(dispno - 1)

        ' Either later step returning 1 makes this return 1.
        flag = change_3Ddata()
        If flag <> 0 Then Return 1

        flag = rep_model()
        If flag <> 0 Then Return 1

        Return 0
ErrorHandler:
        ' Any run-time error above lands here, including an index past mp's 50001 slots; the
        ' function then returns 1 and g_message holds the message text.
        disp_hebiline = 1
        g_message = "ヘビ線グラフの描画に問題があります。(disp_hebiline)"
    End Function

    ''' <summary>
    ''' Returns 0 on success and 1 on failure. Fills mp from graphdata3D, with table row i + 1 going
    ''' into mp(i), then converts and refreshes the model in the same order as disp_hebiline.
    ''' </summary>
    Private Function disp_model3d_new() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k As Integer

        ' Type 1 first runs set_func3D, and only a result of 0 lets drawing go on.
        If g_3Dgraphtype = 1 Then
            k = set_func3D()
            If k <> 0 Then Return 1
        End If

        ' procmode 0 takes the element count from graphrow3D; every other mode takes it from
        ' procmax.
        If procmode = 0 Then
            dispno = graphrow3D
        Else
            dispno = procmax
        End If

        ' For procmode above 4, mp is not rebuilt here and keeps its earlier contents; only dispno
        ' changes.
        If procmode <= 4 Then

            ' Cells are compared with "" and assigned to numeric fields by implicit conversion, so
            ' non-numeric text in a numeric cell raises an error and goes to ErrorHandler.
            ReDim mp(dispno - 1)

            'グラフの面・線を順に読み込む
            For i = 0 To dispno - 1
                mp(i).trans = 1
                ' mp was just re-created, so a row with an empty kind cell leaves its element with
                ' no = 0 and only trans set.
                If graphdata3D(i + 1, 1) <> "" Then
                    mp(i).no = graphdata3D(i + 1, 1)
                    mp(i).c = graphdata3D(i + 1, 2)
                    ' Column 1 holds the vertex count for lines and polygons, or a negative kind
                    ' code for single-point items; column 2 holds the colour.
                    If mp(i).no >= 1 Then
                        ReDim mp(i).gp(mp(i).no - 1)
                        For j = 0 To mp(i).no - 1
                            ' Vertex j reads columns 3j + 3 to 3j + 5, so a quad uses columns
                            ' 3..14. An x3 of -9.99999999E+99 sets no to 0 and skips the rest of
                            ' the row.
                            mp(i).gp(j).x1 = graphdata3D(i + 1, j * 3 + 2 + 1)
                            mp(i).gp(j).x2 = graphdata3D(i + 1, j * 3 + 3 + 1)
                            mp(i).gp(j).x3 = graphdata3D(i + 1, j * 3 + 4 + 1)
                            '連続スパイラルデータの場合
                            If mp(i).gp(j).x3 = -9.99999999E+99 Then mp(i).no = 0 : Exit For
                        Next
                        '線の場合は太さを指定
                        If mp(i).no = 2 Then
                            ' A line's width sits in column 9, just after its six coordinates;
                            ' narrower tables give width 1.
                            If graphcol3D >= 9 Then mp(i).width = graphdata3D(i + 1, 9) Else mp(i).width = 1
                        ElseIf mp(i).no >= 3 Then
                            '透過率
                            If graphcol3D >= mp(i).no * 3 + 3 Then
                                ' For polygons, the optional cells follow the coordinates:
                                ' transparency in column 3*no + 3 and paint in 3*no + 4, which is
                                ' 15 and 16 for a quad. A missing column or empty cell leaves
                                ' trans at 1 and paint at its default.
                                If graphdata3D(i + 1, mp(i).no * 3 + 3) <> "" Then mp(i).trans = graphdata3D(i + 1, mp(i).no * 3 + 3)
                            End If
                            'ぬりつぶし
                            If graphcol3D >= mp(i).no * 3 + 4 Then
                                If graphdata3D(i + 1, mp(i).no * 3 + 4) <> "" Then mp(i).paint = graphdata3D(i + 1, mp(i).no * 3 + 4)
                            End If
                        End If
                    ElseIf mp(i).no = -1 Then
                        ' Kind -1 is a single point from columns 3..5 with r from column 6; kind
                        ' -2 below also reads trans from column 7.
                        ReDim mp(i).gp(0)
                        mp(i).gp(0).x1 = graphdata3D(i + 1, 3)
                        mp(i).gp(0).x2 = graphdata3D(i + 1, 4)
                        mp(i).gp(0).x3 = graphdata3D(i + 1, 5)
                        mp(i).r = graphdata3D(i + 1, 6)
                    ElseIf mp(i).no = -2 Then
                        ReDim mp(i).gp(0)
                        mp(i).gp(0).x1 = graphdata3D(i + 1, 3)
                        mp(i).gp(0).x2 = graphdata3D(i + 1, 4)
                        mp(i).gp(0).x3 = graphdata3D(i + 1, 5)
                        mp(i).r = graphdata3D(i + 1, 6)
                        mp(i).trans = graphdata3D(i + 1, 7)
                    ElseIf mp(i).no = -99 Then
                        ' Kind -99 takes its position from columns 3..5, st from column 6 and
                        ' fsize from column 7; fsize is 12 when that cell is empty or graphcol3D
                        ' is below 6.
                        ReDim mp(i).gp(0)
                        mp(i).gp(0).x1 = graphdata3D(i + 1, 3)
                        mp(i).gp(0).x2 = graphdata3D(i + 1, 4)
                        mp(i).gp(0).x3 = graphdata3D(i + 1, 5)
                        mp(i).st = graphdata3D(i + 1, 6)
                        If graphcol3D >= 6 Then
                            If graphdata3D(i + 1, 7) = "" Then
                                mp(i).fsize = 12
                            Else
                                mp(i).fsize = graphdata3D(i + 1, 7)
                            End If
                        Else
                            mp(i).fsize = 12
                        End If
                    ElseIf mp(i).no = -100 Then
                        ' Kind -100 stores only a position. Any other negative code leaves gp
                        ' unallocated.
                        ReDim mp(i).gp(0)
                        mp(i).gp(0).x1 = graphdata3D(i + 1, 3)
                        mp(i).gp(0).x2 = graphdata3D(i + 1, 4)
                        mp(i).gp(0).x3 = graphdata3D(i + 1, 5)
                    End If
                End If
            Next

            ' Graph types 13 and 14 parse every row a second time with the same column layout, so
            ' a change to the layout above must also be made in this loop.
            If g_3Dgraphtype = 13 Or g_3Dgraphtype = 14 Then
                'グラフの面・線を順に読み込む
                For i = 0 To dispno - 1
                    If graphdata3D(i + 1, 1) <> "" Then mp(i).no = graphdata3D(i + 1, 1)
                    If graphdata3D(i + 1, 1) <> "" Then mp(i).c = graphdata3D(i + 1, 2)
                    mp(i).trans = 1
                    If graphdata3D(i + 1, 1) <> "" Then
                        mp(i).no = graphdata3D(i + 1, 1)
                        mp(i).c = graphdata3D(i + 1, 2)
                        If mp(i).no >= 1 Then
                            ReDim mp(i).gp(mp(i).no - 1)
                            For j = 0 To mp(i).no - 1
                                mp(i).gp(j).x1 = graphdata3D(i + 1, j * 3 + 2 + 1)
                                mp(i).gp(j).x2 = graphdata3D(i + 1, j * 3 + 3 + 1)
                                mp(i).gp(j).x3 = graphdata3D(i + 1, j * 3 + 4 + 1)
                                '連続スパイラルデータの場合
                                If mp(i).gp(j).x3 = -9.99999999E+99 Then mp(i).no = 0 : Exit For
                            Next
                            '線の場合は太さを指定
                            If mp(i).no = 2 Then
                                If graphcol3D >= 9 Then mp(i).width = graphdata3D(i + 1, 9) Else mp(i).width = 1
                            ElseIf mp(i).no >= 3 Then
                                '透過率
                                If graphcol3D >= mp(i).no * 3 + 3 Then
                                    If graphdata3D(i + 1, mp(i).no * 3 + 3) <> "" Then mp(i).trans = graphdata3D(i + 1, mp(i).no * 3 + 3)
                                End If
                                'ぬりつぶし
                                If graphcol3D >= mp(i).no * 3 + 4 Then
                                    If graphdata3D(i + 1, mp(i).no * 3 + 4) <> "" Then mp(i).paint = graphdata3D(i + 1, mp(i).no * 3 + 4)
                                End If
                            End If
                        ElseIf mp(i).no = -1 Then
                            ReDim mp(i).gp(0)
                            mp(i).gp(0).x1 = graphdata3D(i + 1, 3)
                            mp(i).gp(0).x2 = graphdata3D(i + 1, 4)
                            mp(i).gp(0).x3 = graphdata3D(i + 1, 5)
                            mp(i).r = graphdata3D(i + 1, 6)
                        ElseIf mp(i).no = -2 Then
                            ReDim mp(i).gp(0)
                            mp(i).gp(0).x1 = graphdata3D(i + 1, 3)
                            mp(i).gp(0).x2 = graphdata3D(i + 1, 4)
                            mp(i).gp(0).x3 = graphdata3D(i + 1, 5)
                            mp(i).r = graphdata3D(i + 1, 6)
                            mp(i).trans = graphdata3D(i + 1, 7)
                        ElseIf mp(i).no = -99 Then
                            ReDim mp(i).gp(0)
                            mp(i).gp(0).x1 = graphdata3D(i + 1, 3)
                            mp(i).gp(0).x2 = graphdata3D(i + 1, 4)
                            mp(i).gp(0).x3 = graphdata3D(i + 1, 5)
                            mp(i).st = graphdata3D(i + 1, 6)
                            If graphcol3D >= 6 Then
                                If graphdata3D(i + 1, 7) = "" Then
                                    mp(i).fsize = 12
                                Else
                                    mp(i).fsize = graphdata3D(i + 1, 7)
                                End If
                            Else
                                mp(i).fsize = 12
                            End If
                        ElseIf mp(i).no = -100 Then
                            ReDim mp(i).gp(0)
                            mp(i).gp(0).x1 = graphdata3D(i + 1, 3)
                            mp(i).gp(0).x2 = graphdata3D(i + 1, 4)
                            mp(i).gp(0).x3 = graphdata3D(i + 1, 5)
                        End If
                    End If
                Next
            End If

        End If

        If procmode = 1 Then
            ' procmode 1 appends one element: a kind -1 sphere of radius 5 in colour 1, placed at
            ' the second vertex of the last element. That element must exist and have at least two
            ' vertices, or the access fails into ErrorHandler.
            ReDim Preserve mp(dispno)
            ReDim mp(dispno).gp(0)
            mp(dispno).no = -1
            mp(dispno).c = color_to_int(g_color(1))
            mp(dispno).gp(0).x1 = mp(dispno - 1).gp(1).x1
            mp(dispno).gp(0).x2 = mp(dispno - 1).gp(1).x2
            mp(dispno).gp(0).x3 = mp(dispno - 1).gp(1).x3
            mp(dispno).r = 5
            dispno = dispno + 1
        End If

        '3D用にデータ変換
        k = change_3Ddata()
        If k <> 0 Then Return 1

        ' Set only after change_3Ddata returns 0, and it counts the appended sphere.
        maxdispno = dispno

        '実行版では更新を行わない
        If g_3Dgraphtype <> -2 Then
            k = rep_model()
            If k <> 0 Then Return 1
        End If

        Return 0
ErrorHandler:
        ' Errors from cell conversions or from the sphere step arrive here; the function returns 1
        ' with g_message set.
        disp_model3d_new = 1
        g_message = "関数グラフの描画に問題があります。(disp_model3d_new)"
    End Function


End Class
