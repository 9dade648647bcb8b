' Builds the drawing table graphdata3D and the axis ranges xmin, xmax, xdiv and xnd for the form's
' 3D view, reading from the 1-based grid g_3Dgraphdata sized by g_3Dgraphrow and g_3Dgraphcol. The
' scatter routines write one row per point (kind -1), and the labelled variants add one text row
' (kind -99) per point. set_bar3D instead has set_3drect write six quads per cell into cdata,
' advancing the shared counter dispno, and then flattens those quads into cube rows (kind 4). Axis
' scaling goes through set_yaxis, whose results are read back from the shared yfirst, ylast, ydiv
' and ynd, so each read must follow its own call. The functions return 0 on success and 1 after a
' runtime error or a set_yaxis result of 1; Option Compare Text makes the tag comparisons on "列"
' and "行" text comparisons rather than binary ones.
Option Compare Text

Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form
    ' 3次元グラフ用データ作成のための関数

    'ポイントデータ

    '軸関連のデータ　08.8.18 追加

    Private Sub set_3drect(ByVal r As Integer, ByVal c As Integer)
        ' Any runtime error jumps to the label at the end and the sub returns quietly; faces
        ' already finished stay counted in dispno.
        On Error GoTo set_err

        ' Cell (r, c) becomes a box over r+0.2..r+0.8 by c+0.2..c+0.8, which leaves a 0.4 gap
        ' between neighbouring bars. Its height is Val of grid cell (r+1, c+1), because the grid
        ' is 1-based. Each face is four vertices in pd(0..3) followed by dispno += 1, so six slots
        ' are used per cell. This first face is the floor at height 0; for example, r=1, c=0 gives
        ' x1 1.2..1.8 and x2 0.2..0.8.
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
        dispno += 1

        ' Top face at the cell's value; Val turns non-numeric text into 0, which flattens the box.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(1).x1 = r + 0.8
        cdata(dispno).pd(1).x2 = c + 0.2
        cdata(dispno).pd(1).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(3).x1 = r + 0.2
        cdata(dispno).pd(3).x2 = c + 0.8
        cdata(dispno).pd(3).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        dispno += 1

        ' Side face in the plane x2 = c+0.2, rising from 0 to the value.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.8
        cdata(dispno).pd(1).x2 = c + 0.2
        cdata(dispno).pd(1).x3 = 0
        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.2
        cdata(dispno).pd(2).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(3).x1 = r + 0.2
        cdata(dispno).pd(3).x2 = c + 0.2
        cdata(dispno).pd(3).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        dispno += 1

        ' Opposite side in the plane x2 = c+0.8.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.8
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.2
        cdata(dispno).pd(1).x2 = c + 0.8
        cdata(dispno).pd(1).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(3).x1 = r + 0.8
        cdata(dispno).pd(3).x2 = c + 0.8
        cdata(dispno).pd(3).x3 = 0
        dispno += 1

        ' Side face in the plane x1 = r+0.8.
        cdata(dispno).pd(0).x1 = r + 0.8
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.8
        cdata(dispno).pd(1).x2 = c + 0.8
        cdata(dispno).pd(1).x3 = 0
        cdata(dispno).pd(2).x1 = r + 0.8
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(3).x1 = r + 0.8
        cdata(dispno).pd(3).x2 = c + 0.2
        cdata(dispno).pd(3).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        dispno += 1

        ' Last side in the plane x1 = r+0.2, which closes the box.
        cdata(dispno).pd(0).x1 = r + 0.2
        cdata(dispno).pd(0).x2 = c + 0.2
        cdata(dispno).pd(0).x3 = 0
        cdata(dispno).pd(1).x1 = r + 0.2
        cdata(dispno).pd(1).x2 = c + 0.2
        cdata(dispno).pd(1).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(2).x1 = r + 0.2
        cdata(dispno).pd(2).x2 = c + 0.8
        cdata(dispno).pd(2).x3 = Val(g_3Dgraphdata(r + 1, c + 1))
        cdata(dispno).pd(3).x1 = r + 0.2
        cdata(dispno).pd(3).x2 = c + 0.8
        cdata(dispno).pd(3).x3 = 0
        dispno += 1
set_err:

    End Sub
    ''' <summary>
    ''' Plain scatter: grid columns 1 to 3 give x, y and z for each row, and each axis is scaled
    ''' independently.
    ''' </summary>
    Private Function set_scat3D() As Integer
        On Error GoTo set_err
        Dim datarow, datacol, rno, i, cno As Integer
        datarow = g_3Dgraphrow
        datacol = g_3Dgraphcol

        rno = g_3Dgraphrow

        ' Min and max start from row 1, so the scan below can only widen them; the scan visits row
        ' 1 again, which changes nothing.
        For i = 0 To 2
            xmin(i) = Val(g_3Dgraphdata(1, i + 1))
            xmax(i) = Val(g_3Dgraphdata(1, i + 1))
        Next i

        For cno = 0 To 2
            For i = 0 To rno - 1
                If xmin(cno) > Val(g_3Dgraphdata(i + 1, cno + 1)) Then
                    xmin(cno) = Val(g_3Dgraphdata(i + 1, cno + 1))
                End If
                If xmax(cno) < Val(g_3Dgraphdata(i + 1, cno + 1)) Then
                    xmax(cno) = Val(g_3Dgraphdata(i + 1, cno + 1))
                End If
            Next i
        Next cno
        For cno = 0 To 2
            Dim errno As Integer
            ' set_yaxis turns the raw range into rounded bounds and divisions, left in yfirst,
            ' ylast, ydiv and ynd. They are copied at once because the next iteration's call
            ' replaces them.
            errno = set_yaxis(xmin(cno), xmax(cno))
            If errno = 1 Then
                GoTo set_err
            End If
            xmin(cno) = yfirst
            xmax(cno) = ylast
            xdiv(cno) = ydiv
            xnd(cno) = ynd
        Next cno

        ' 描画データ配置
        '
        graphrow3D = rno
        ' Row layout: column 0 is the name, 1 the object kind, 2 the color, 3 to 5 the coordinates
        ' and 6 the shape code.
        graphcol3D = 6
        ReDim graphdata3D(graphrow3D, graphcol3D)
        For i = 0 To graphrow3D - 1
            graphdata3D(i + 1, 0) = g_3Dgraphdata(i + 1, 0)
            graphdata3D(i + 1, 1) = -1  '点グラフ
            graphdata3D(i + 1, 2) = color_to_int(Color.Blue)   '青
        Next i

        For i = 0 To graphrow3D - 1
            For cno = 0 To 2
                ' Coordinates are copied from the grid as stored; only the range scan used Val.
                graphdata3D(i + 1, cno + 3) = g_3Dgraphdata(i + 1, cno + 1)
            Next cno

            graphdata3D(i + 1, 6) = 5    'スフィア
        Next i

        Return 0
set_err:
        Return 1
    End Function
    ''' <summary>
    ''' Labelled scatter: column 1 holds a "列" or "行" tag that picks the point color, and columns 2
    ''' to 4 hold x, y and z.
    ''' </summary>
    Private Function set_scat3DC() As Integer
        On Error GoTo set_err
        Dim datarow, datacol, rno, i, cno As Integer
        datarow = g_3Dgraphrow
        datacol = g_3Dgraphcol - 1
        rno = g_3Dgraphrow
        For i = 0 To 2
            xmin(i) = Val(g_3Dgraphdata(1, i + 2))
            xmax(i) = Val(g_3Dgraphdata(1, i + 2))
        Next i

        For cno = 0 To 2
            For i = 0 To rno - 1
                If xmin(cno) > Val(g_3Dgraphdata(i + 1, cno + 2)) Then
                    xmin(cno) = Val(g_3Dgraphdata(i + 1, cno + 2))
                End If
                If xmax(cno) < Val(g_3Dgraphdata(i + 1, cno + 2)) Then
                    xmax(cno) = Val(g_3Dgraphdata(i + 1, cno + 2))
                End If
            Next i
        Next cno

        Dim maxp As Double = xmax(0)
        Dim minp As Double = xmin(0)

        ' The three per-axis ranges are merged into one, and the single set_yaxis result is
        ' applied to every axis below, so x, y and z share one scale.
        For cno = 1 To 2
            If maxp < xmax(cno) Then
                maxp = xmax(cno)
            End If
            If minp > xmin(cno) Then
                minp = xmin(cno)
            End If
        Next cno
        Dim errno As Integer
        errno = set_yaxis(minp, maxp)
        If errno = 1 Then
            GoTo set_err
        End If

        For cno = 0 To 2
            xmin(cno) = yfirst
            xmax(cno) = ylast
            xdiv(cno) = ydiv
            xnd(cno) = ynd
        Next cno
        ' Marker size is 1.5% of the common axis span. For an axis from 0 to 10 it is 0.15, and
        ' the label lift below becomes 0.375.
        Dim ksize As Double = ylast - yfirst
        ksize = ksize * 0.015

        ' 描画データ配置
        '
        graphrow3D = 2 * rno
        ' Rows 1 to rno hold the points and rows rno+1 to 2*rno hold one label each, so point i
        ' and its label are rno rows apart.
        graphcol3D = 7
        ReDim graphdata3D(graphrow3D, graphcol3D)
        For i = 0 To rno - 1
            graphdata3D(i + 1, 0) = g_3Dgraphdata(i + 1, 0)
            graphdata3D(i + 1, 1) = -1  '点グラフ
            ' Rows with any other tag get no color written here.
            If g_3Dgraphdata(i + 1, 1) = "列" Then
                graphdata3D(i + 1, 2) = color_to_int(Color.Blue)
            ElseIf g_3Dgraphdata(i + 1, 1) = "行" Then
                graphdata3D(i + 1, 2) = &H888800
            End If

            For cno = 0 To 2
                graphdata3D(i + 1, cno + 3) = g_3Dgraphdata(i + 1, cno + 2)
            Next cno

            graphdata3D(i + 1, 6) = ksize    'スケール
        Next i

        For i = 0 To rno - 1
            ' Label rows use kind -99 and reuse the point's x and y; column 6 carries the name
            ' text to display.
            graphdata3D(rno + i + 1, 0) = g_3Dgraphdata(i + 1, 0)
            graphdata3D(rno + i + 1, 1) = -99  '文字
            graphdata3D(rno + i + 1, 2) = color_to_int(Color.Green)   '緑

            For cno = 0 To 1
                graphdata3D(rno + i + 1, cno + 3) = g_3Dgraphdata(i + 1, cno + 2)
            Next cno
            ' The label's z is the point's z raised by 2.5 marker sizes, so the text is placed
            ' above the point.
            graphdata3D(rno + i + 1, 5) = g_3Dgraphdata(i + 1, 4) + 2.5 * ksize
            graphdata3D(rno + i + 1, 6) = g_3Dgraphdata(i + 1, 0)

        Next i

        Return 0
set_err:
        Return 1
    End Function
    ''' <summary>
    ''' Same layout as set_scat3DC, but with fixed axes instead of ranges scanned from the data.
    ''' </summary>
    Public Function set_scat3DC_anim() As Integer
        On Error GoTo set_err

        Dim datarow, datacol, rno, i, cno As Integer
        datarow = g_3Dgraphrow
        datacol = g_3Dgraphcol - 1
        rno = g_3Dgraphrow
        Dim ksize As Double

        ' A g_integer(1) of 1 selects the -2..2 cube with 4 unit divisions and ksize 0.06. Any
        ' other value gives -3..3 with 6 divisions and ksize 0.09.
        If g_integer(1) = 1 Then
            For cno = 0 To 2
                xmin(cno) = -2
                xmax(cno) = 2
                xdiv(cno) = 1
                xnd(cno) = 4
            Next cno
            ksize = 4
            ksize = ksize * 0.015
        Else
            For cno = 0 To 2
                xmin(cno) = -3
                xmax(cno) = 3
                xdiv(cno) = 1
                xnd(cno) = 6
            Next cno
            ksize = 6
            ksize = ksize * 0.015
        End If
        ' The flag is cleared, so the narrower range applies only to the call right after it was
        ' set.
        g_integer(1) = 0

        ' 描画データ配置
        '
        graphrow3D = 2 * rno
        graphcol3D = 7
        ReDim graphdata3D(graphrow3D, graphcol3D)
        ' Point and label rows are filled exactly as in set_scat3DC.
        For i = 0 To rno - 1
            graphdata3D(i + 1, 0) = g_3Dgraphdata(i + 1, 0)
            graphdata3D(i + 1, 1) = -1  '点グラフ
            If g_3Dgraphdata(i + 1, 1) = "列" Then
                graphdata3D(i + 1, 2) = color_to_int(Color.Blue)
            ElseIf g_3Dgraphdata(i + 1, 1) = "行" Then
                graphdata3D(i + 1, 2) = &H888800
            End If

            For cno = 0 To 2
                graphdata3D(i + 1, cno + 3) = g_3Dgraphdata(i + 1, cno + 2)
            Next cno

            graphdata3D(i + 1, 6) = ksize    'スケール
        Next i

        For i = 0 To rno - 1
            graphdata3D(rno + i + 1, 0) = g_3Dgraphdata(i + 1, 0)
            graphdata3D(rno + i + 1, 1) = -99  '文字
            graphdata3D(rno + i + 1, 2) = color_to_int(Color.Green)   '緑

            For cno = 0 To 1
                graphdata3D(rno + i + 1, cno + 3) = g_3Dgraphdata(i + 1, cno + 2)
            Next cno
            graphdata3D(rno + i + 1, 5) = g_3Dgraphdata(i + 1, 4) + 2.5 * ksize
            graphdata3D(rno + i + 1, 6) = g_3Dgraphdata(i + 1, 0)

        Next i

        Return 0
set_err:
        Return 1
    End Function
    ''' <summary>
    ''' Axis bounds come from g_axisdata rather than from the data, and the grid is copied across
    ''' column for column.
    ''' </summary>
    Private Function set_regscat3D() As Integer
        On Error GoTo set_err
        Dim i, cno As Integer

        ' ReDim reallocates xmin and xmax as three new elements before they are filled; xdiv and
        ' xnd are written in place.
        ReDim xmin(2)
        ReDim xmax(2)

        xmin(0) = g_axisdata.xmin
        xmin(1) = g_axisdata.ymin
        xmin(2) = g_axisdata.zmin

        xmax(0) = g_axisdata.xmax
        xmax(1) = g_axisdata.ymax
        xmax(2) = g_axisdata.zmax

        xdiv(0) = g_axisdata.xdiv
        xdiv(1) = g_axisdata.ydiv
        xdiv(2) = g_axisdata.zdiv

        xnd(0) = g_axisdata.xnd
        xnd(1) = g_axisdata.ynd
        xnd(2) = g_axisdata.znd

        ' 描画データ配置
        '
        graphrow3D = g_3Dgraphrow
        graphcol3D = g_3Dgraphcol
        ReDim graphdata3D(graphrow3D, graphcol3D)
        For i = 0 To graphrow3D - 1

            graphdata3D(i + 1, 2) = color_to_int(Color.Blue)   '青
        Next i

        ' Columns 1 to g_3Dgraphcol are copied unchanged, and column 0 is not copied.
        For i = 0 To graphrow3D - 1
            For cno = 0 To g_3Dgraphcol - 1
                graphdata3D(i + 1, cno + 1) = g_3Dgraphdata(i + 1, cno + 1)
            Next cno
        Next i

        Return 0
set_err:
        Return 1
    End Function

    ''' <summary>
    ''' Sets the axes for a bar chart without building drawing rows; the height axis comes from the
    ''' grid's maximum.
    ''' </summary>
    Private Function set_modelbar() As Integer
        On Error GoTo set_err
        Dim datarow, datacol, rno As Integer
        Dim max As Double
        Dim i, cno, errno As Integer
        datarow = g_3Dgraphrow
        datacol = g_3Dgraphcol

        max = Val(g_3Dgraphdata(1, 1))      '最大値
        Dim min As Double = Val(g_3Dgraphdata(1, 1))

        For cno = 0 To datacol - 1
            For i = 0 To datarow - 1
                If max < Val(g_3Dgraphdata(i + 1, cno + 1)) Then
                    max = Val(g_3Dgraphdata(i + 1, cno + 1))
                End If
                If min > Val(g_3Dgraphdata(i + 1, cno + 1)) Then
                    min = Val(g_3Dgraphdata(i + 1, cno + 1))
                End If
            Next i
        Next cno
        ' The lower bound is fixed at 0, so bars rise from the floor whatever the smallest value
        ' is.
        errno = set_yaxis(0, max)   '0から設定
        If errno = 1 Then
            GoTo set_err
        End If

        xmin(2) = 0           '高さの最小
        xmax(2) = ylast
        ' A nonzero g_double(0) overrides the division step. With ylast 10 and a step of 3, xnd
        ' becomes Int(10/3) = 3.
        If g_double(0) = 0 Then
            xdiv(2) = ydiv
            xnd(2) = ynd
        ElseIf g_double(0) <> 0 Then
            xdiv(2) = g_double(0)
            xnd(2) = Int(xmax(2) / xdiv(2))
        End If
        ' The override is cleared after use, so it applies to one call only.
        g_double(0) = 0

        ' Row and column indices run from 0 to count-1, so a half-unit margin on each side frames
        ' every bar.
        xmin(0) = -0.5
        xmin(1) = -0.5
        xmax(0) = datarow + 0.5
        xmax(1) = datacol + 0.5
        Return (0)
set_err:
        Return (1)
    End Function


    ''' <summary>
    ''' Builds a 3D bar chart with one box of six quads per grid cell; each quad becomes one drawing
    ''' row.
    ''' </summary>
    Private Function set_bar3D() As Integer
        On Error GoTo set_err
        Dim datarow, datacol, rno As Integer
        Dim max As Double
        Dim i, cno, errno As Integer
        datarow = g_3Dgraphrow
        datacol = g_3Dgraphcol
        Dim num As Integer


        ' Six faces per cell, each with four vertices in pd(0..3), matching what set_3drect
        ' writes. cdata must be sized before the cells are filled.
        num = datarow * datacol * 6
        ReDim cdata(num - 1)
        For i = 0 To num - 1
            ReDim cdata(i).pd(3)

        Next i

        ' set_3drect writes at dispno and advances it, so the counter must start at 0 here.
        dispno = 0

        max = Val(g_3Dgraphdata(1, 1))      '最大値
        Dim min As Double = Val(g_3Dgraphdata(1, 1))

        For cno = 0 To datacol - 1
            For i = 0 To datarow - 1
                If max < Val(g_3Dgraphdata(i + 1, cno + 1)) Then
                    max = Val(g_3Dgraphdata(i + 1, cno + 1))
                End If
                If min > Val(g_3Dgraphdata(i + 1, cno + 1)) Then
                    min = Val(g_3Dgraphdata(i + 1, cno + 1))
                End If
            Next i
        Next cno
        ' Same height scaling as set_modelbar, except that the step from set_yaxis is always used.
        errno = set_yaxis(0.0#, max)
        If errno = 1 Then
            GoTo set_err
        End If
        xmin(2) = 0           '高さの最小
        xmax(2) = ylast
        xdiv(2) = ydiv
        xnd(2) = ynd

        xmin(0) = -0.5
        xmin(1) = -0.5
        xmax(0) = datarow + 0.5
        xmax(1) = datacol + 0.5

        '立体グラフデータの作成
        For cno = 0 To datacol - 1
            ' Columns form the outer loop, so faces are stored column by column; the color formula
            ' below depends on this order.
            For i = 0 To datarow - 1
                set_3drect(i, cno)
            Next i
        Next cno

        ' dispno now counts the faces written, normally datarow * datacol * 6.
        graphrow3D = dispno

        graphcol3D = 14
        ReDim graphdata3D(graphrow3D, graphcol3D)

        '3次元グラフ作成用データの配置
        For i = 0 To graphrow3D - 1
            graphdata3D(i + 1, 1) = 4           '描画オブジェクトの種類 4は立方体

            ' Int(i / 6) is the cell index, and dividing that by datarow gives the cell's column.
            ' Every bar in a column therefore shares a color, cycling through g_color(1) to
            ' g_color(16). Example: with datarow = 3, face row i = 20 is cell 3, column 1, color
            ' g_color(2).
            graphdata3D(i + 1, 2) = color_to_int(g_color(Int(Int(i / 6) / (datarow)) Mod 16 + 1))

        Next i

        '立方体の座標を配置
        For i = 0 To graphrow3D - 1
            For cno = 0 To 3
                ' Vertex k lands in columns 3k+3 to 3k+5, so the four vertices fill columns 3 to
                ' 14, matching graphcol3D = 14.
                graphdata3D(i + 1, 3 * cno + 3) = cdata(i).pd(cno).x1
                graphdata3D(i + 1, 3 * cno + 4) = cdata(i).pd(cno).x2
                graphdata3D(i + 1, 3 * cno + 5) = cdata(i).pd(cno).x3
            Next cno
        Next i

        Return (0)
set_err:
        Return (1)
    End Function

End Class
