' Fills the form's 3D drawing table graphdata3D, or its model array, from the shared grid
' g_3Dgraphdata and the axis settings. set_func3D turns stacked grids of height values into one
' quadrilateral row per cell, plus short center segments when integral is 1. set_multimodel3D
' parses a packed header-and-parts layout into model records. set_model copies bounds from
' g_model(0), and set_model3D copies the raw grid unchanged. Every function returns 0 on success
' and 1 once any runtime error is raised; set_model expects xmax, xmin, xmed and xdiv to already
' hold three elements.
Partial Public Class frmView3D
    Inherits Form

    '3D関数データをセット
    Private Function set_func3D() As Integer
        ' Any runtime error, such as an index beyond g_3Dgraphdata, jumps to ERROR_ with
        ' graphdata3D and graphrow3D left partly written.
        On Error GoTo ERROR_
        Dim I, J, K As Integer

        ReDim xmax(2)
        ReDim xmin(2)
        ReDim xnd(2)
        ReDim xdiv(2)

        ' split is the number of cells per axis. Each surface uses split+1 grid rows, so yrow is
        ' the number of stacked surfaces: g_3Dgraphcol 11 and g_3Dgraphrow 22 give split 10 and
        ' yrow 2. The division result is rounded on assignment to Integer.
        Dim split As Integer = g_3Dgraphcol - 1
        Dim xd, yd As Double
        Dim yrow As Integer = g_3Dgraphrow / (split + 1)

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

        xd = (xmax(0) - xmin(0)) / split
        yd = (xmax(1) - xmin(1)) / split

        ' Sizes the table for split² quads per surface, plus room for the four segments per cell
        ' that integral 1 may add.
        If integral = 0 Then
            graphrow3D = split * split * yrow
        ElseIf integral = 1 Then
            graphrow3D = split * split * (yrow + 4)
        End If

        ' Columns 1 and 2 hold the point count and color, and columns 3 to 14 hold up to four
        ' x,y,z points.
        graphcol3D = 14 ' myitemno 16 - 1 - 1
        ' Rows are filled from index 1, leaving row 0 unused.
        ReDim graphdata3D(graphrow3D, graphcol3D) 'ずらして格納のため＋１

        Dim d(4) As Double
        Dim r As Integer = 0
        For K = 0 To yrow - 1
            For I = 0 To split - 1
                For J = 0 To split - 1
                    ' The 4 matches the four corners written below, as 2 matches the two endpoints
                    ' of the segment rows.
                    graphdata3D(r + 1, 1) = 4
                    ' With several surfaces, surface K takes palette entry (current+K) mod 16, so
                    ' layers differ in color. A nonzero g_colorno darkens the color.
                    If yrow >= 2 Then
                        If g_colorno = 0 Then
                            graphdata3D(r + 1, 2) = color_to_int(g_selcolor((g_currentselcolor + K) Mod 16, g_currentpattern))
                        Else
                            graphdata3D(r + 1, 2) = color_to_int(set_darkcolor(g_selcolor((g_currentselcolor + K) Mod 16, g_currentpattern)))
                        End If
                    Else
                        If g_colorno = 0 Then
                            graphdata3D(r + 1, 2) = color_to_int(g_selcolor(g_currentselcolor Mod 16, g_currentpattern))
                        Else
                            graphdata3D(r + 1, 2) = color_to_int(set_darkcolor(g_selcolor((g_currentselcolor + K) Mod 16, g_currentpattern)))
                        End If
                    End If
                    ' Corners run (I,J), (I+1,J), (I+1,J+1), (I,J+1) around the cell. Each z is
                    ' read from grid row K*(split+1)+I+1, so with split 10, surface 1 and cell 0,0
                    ' start at row 12, column 1.
                    graphdata3D(r + 1, 3) = xmin(0) + xd * I
                    graphdata3D(r + 1, 4) = xmin(1) + yd * J
                    graphdata3D(r + 1, 5) = g_3Dgraphdata(K * (split + 1) + I + 1, J + 1)

                    graphdata3D(r + 1, 6) = xmin(0) + xd * (I + 1)
                    graphdata3D(r + 1, 7) = xmin(1) + yd * J
                    graphdata3D(r + 1, 8) = g_3Dgraphdata(K * (split + 1) + I + 2, J + 1)

                    graphdata3D(r + 1, 9) = xmin(0) + xd * (I + 1)
                    graphdata3D(r + 1, 10) = xmin(1) + yd * (J + 1)
                    graphdata3D(r + 1, 11) = g_3Dgraphdata(K * (split + 1) + I + 2, J + 2)

                    graphdata3D(r + 1, 12) = xmin(0) + xd * I
                    graphdata3D(r + 1, 13) = xmin(1) + yd * (J + 1)
                    graphdata3D(r + 1, 14) = g_3Dgraphdata(K * (split + 1) + I + 1, J + 2)

                    r = r + 1
                Next
            Next
        Next
        ' Records the real quad count so the segment rows are appended right after the quads.
        graphrow3D = r

        ' For each cell, d3 and d4 are the corner means of surfaces 0 and 1. Cells where any of
        ' the eight corners equals -9.99999999E+99 are skipped. Four vertical segments at the cell
        ' center span the fractions 0.05–0.2, 0.2–0.5, 0.5–0.8 and 0.8–0.95 from d4 toward d3.
        ' With d3 10 and d4 0 they run 0.5→2, 2→5, 5→8 and 8→9.5.
        If integral = 1 Then
            d(0) = 0.05
            d(1) = 0.2
            d(2) = 0.5
            d(3) = 0.8
            d(4) = 0.95

            Dim d3, d4 As Double
            For I = 0 To split - 1
                For J = 0 To split - 1
                    For K = 0 To 3
                        If Val(g_3Dgraphdata(I + 1, J + 1)) <> -9.99999999E+99 And _
                             Val(g_3Dgraphdata(I + 2, J + 1)) <> -9.99999999E+99 And _
                             Val(g_3Dgraphdata(I + 1, J + 2)) <> -9.99999999E+99 And _
                             Val(g_3Dgraphdata(I + 2, J + 2)) <> -9.99999999E+99 And _
                             Val(g_3Dgraphdata(split + 1 + I + 1, J + 1)) <> -9.99999999E+99 And _
                             Val(g_3Dgraphdata(split + 1 + I + 2, J + 1)) <> -9.99999999E+99 And _
                             Val(g_3Dgraphdata(split + 1 + I + 1, J + 2)) <> -9.99999999E+99 And _
                             Val(g_3Dgraphdata(split + 1 + I + 2, J + 2)) <> -9.99999999E+99 Then

                            d3 = (Val(g_3Dgraphdata(I + 1, J + 1)) + Val(g_3Dgraphdata(I + 2, J + 1)) + Val(g_3Dgraphdata(I + 1, J + 2)) + Val(g_3Dgraphdata(I + 2, J + 2))) / 4
                            d4 = (Val(g_3Dgraphdata(split + 1 + I + 1, J + 1)) + Val(g_3Dgraphdata(split + 1 + I + 2, J + 1)) + _
                                    Val(g_3Dgraphdata(split + 1 + I + 1, J + 2)) + Val(g_3Dgraphdata(split + 1 + I + 2, J + 2))) / 4

                            graphdata3D(r + 1, 1) = 2
                            ' The color depends only on whether surface 0 lies at or above surface
                            ' 1 in the cell.
                            If d3 - d4 >= 0 Then
                                graphdata3D(r + 1, 2) = 16776960
                            Else
                                graphdata3D(r + 1, 2) = 16711680
                            End If
                            graphdata3D(r + 1, 3) = xmin(0) + xd * (I + 0.5)
                            graphdata3D(r + 1, 4) = xmin(1) + yd * (J + 0.5)
                            graphdata3D(r + 1, 5) = d4 + (d3 - d4) * d(K)

                            graphdata3D(r + 1, 6) = xmin(0) + xd * (I + 0.5)
                            graphdata3D(r + 1, 7) = xmin(1) + yd * (J + 0.5)
                            graphdata3D(r + 1, 8) = d4 + (d3 - d4) * d(K + 1)

                            graphdata3D(r + 1, 9) = 1
                            r = r + 1
                        End If
                    Next
                Next
            Next
        End If

        graphrow3D = r

        Return 0

ERROR_:
        Return 1
    End Function

    '３次元モデルを設定
    Private Function set_multimodel3D() As Integer
        On Error GoTo ERROR_

        Dim I, p, q As Integer
        ' Cell (1,1) holds the model count. Each model has a header row (part count, size,
        ' action), then one row per part: number, c, and point triples from column 3.
        modelno = g_3Dgraphdata(1, 1)

        ReDim model(modelno - 1)

        I = 2

        For q = 0 To modelno - 1
            model(q).n = g_3Dgraphdata(I, 1)
            model(q).size = g_3Dgraphdata(I, 2)
            model(q).action = g_3Dgraphdata(I, 3)

            I = I + 1

            ReDim model(q).mp(model(q).n - 1)

            For p = 0 To model(q).n - 1
                model(q).mp(p).no = g_3Dgraphdata(I, 1)
                model(q).mp(p).c = g_3Dgraphdata(I, 2)
                ' The number of point triples read for a part is setno at that part's number, so
                ' columns 3 to 2+3×count must exist.
                ReDim model(q).mp(p).gp(setno(model(q).mp(p).no) - 1)

                For J As Integer = 0 To setno(model(q).mp(p).no) - 1
                    model(q).mp(p).gp(J).x1 = g_3Dgraphdata(I, 3 + J * 3)
                    model(q).mp(p).gp(J).x2 = g_3Dgraphdata(I, 4 + J * 3)
                    model(q).mp(p).gp(J).x3 = g_3Dgraphdata(I, 5 + J * 3)
                Next

                I = I + 1
            Next
        Next

        Return 0

ERROR_:
        Return 1
    End Function

    '関数モデルをセット
    Private Function set_model() As Integer
        On Error GoTo ERROR_
        Dim J As Integer

        For J = 0 To 2
            xmax(J) = g_model(0).max(J)
            xmin(J) = g_model(0).min(J)
            ' xmed is the midpoint and xdiv the span, so min -2 and max 6 give 2 and 8. Here xdiv
            ' holds the span, unlike set_func3D, which fills it from g_axisdata.
            xmed(J) = (xmax(J) + xmin(J)) / 2
            xdiv(J) = xmax(J) - xmin(J)
        Next

        Return 0

ERROR_:
        Return 1
    End Function

    '3D現在のグラフモデルを取得
    Public Function set_model3D() As Integer
        On Error GoTo ERROR_

        Dim x, y As Integer

        ' Copies every cell, including row 0 and column 0, because the bounds are inclusive.
        ' g_3Dgraphdata must be at least this large.
        graphrow3D = g_3Dgraphrow
        graphcol3D = g_3Dgraphcol

        ReDim graphdata3D(graphrow3D, graphcol3D)

        For y = 0 To graphrow3D
            For x = 0 To graphcol3D
                graphdata3D(y, x) = g_3Dgraphdata(y, x)
            Next
        Next

        Return 0

ERROR_:
        Return 1
    End Function

End Class
