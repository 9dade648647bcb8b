' Plots one or more implicit surfaces f(x,y,z)=0 typed by the user, optionally with contour lines,
' and hands the result to the shared 3D viewer. cmdGraph_Click reads the ranges and grid size and
' rewrites each equation a=b as a-(b). It then calls set_igraph3D for every equation, and calls
' set_igraph2D first for equations prefixed with "C:". set_igraph3D samples the expression on a
' cubic grid, gathers the points where it crosses zero in each cell, and orders them into a
' polygon using the permutation list that set_rep and repl build in srep. Both builders append to
' the shared sdata/ldata arrays and counters. cmdGraph_Click resets these before its loop and
' afterward packs them, grouped by equation, into g_3Dgraphdata.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Math

Public Class frmFuncI3D
    ''' <summary>
    ''' One contour segment: x holds x1, y1, x2, y2 of its two end points in the plane, and z holds
    ''' the level it was cut at.
    ''' </summary>
    Private Structure linedata
        Dim x() As Double
        Dim z As Double
    End Structure
    ''' <summary>
    ''' One surface polygon: no is its vertex count, and x holds the vertices as consecutive x, y, z
    ''' triples, so it has 3 * no entries.
    ''' </summary>
    Private Structure surfdata
        Dim no As Integer
        Dim x() As Double
    End Structure


    Private dmax As Double '距離の最大値
    Private dmaxx As Double
    Private dmaxy As Double
    Private dmaxz As Double

    ''' <summary>
    ''' Number of cells per axis, so the sample grids have div + 1 points per axis; e.g. div = 20 on
    ''' -3..3 gives a step of 0.3.
    ''' </summary>
    Private div As Integer '区間を分割する

    Private minx As Double, miny As Double, minz As Double
    Private maxx As Double, maxy As Double, maxz As Double

    Public currentcolor As Color

    ''' <summary>
    ''' Count of contour segments written into ldata so far, shared across all equations;
    ''' cmdGraph_Click resets it before building.
    ''' </summary>
    Private nans2 As Integer
    ''' <summary>
    ''' Count of polygons written into sdata so far, kept the same way as nans2.
    ''' </summary>
    Private nans3 As Integer
    ''' <summary>
    ''' Largest vertex count of any polygon, which fixes the column width 3 * nmax + 2 of
    ''' g_3Dgraphdata.
    ''' </summary>
    Private nmax As Integer
    ''' <summary>
    ''' Function values at every grid node, indexed (x step, y step, z step), filled by set_igraph3D
    ''' before any cell is examined.
    ''' </summary>
    Private v(,,) As Double
    ''' <summary>
    ''' Vertex orderings produced by repl, each a string of digits naming every vertex except vertex
    ''' 0.
    ''' </summary>
    Private srep() As String
    ''' <summary>
    ''' Next free slot in srep while repl is filling it; it ends equal to the number of orderings
    ''' stored.
    ''' </summary>
    Private nfact As Integer

    ''' <summary>
    ''' Spacing between contour levels along z, read from txtDCont in set_igraph2D.
    ''' </summary>
    Private dcont As Double

    ''' <summary>
    ''' Polygons from every equation, appended in order by set_igraph3D.
    ''' </summary>
    Private sdata() As surfdata
    ''' <summary>
    ''' Contour segments from every equation, appended in order by set_igraph2D.
    ''' </summary>
    Private ldata() As linedata

    Public Sub New()
        InitializeComponent()
        ' Opens as a child of the MDI analysis window and shows itself as soon as it is
        ' constructed.
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    '色設定フォームの表示
    Private Sub cmdColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles cmdColor.Click
        g_frmColorSet = New frmColorSet
    End Sub

    ''' <summary>
    ''' Clears the shared reference when the form goes away, so it does not keep pointing at a
    ''' disposed form.
    ''' </summary>
    Private Sub frmFuncI3D_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        '終了処理追加時はここに書く
        g_frmFuncI3D = Nothing
    End Sub

    'ロード時にフォームの位置を決める
    Private Sub frmFuncI3D_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form 25 pixels below the top and 25 pixels in from the right edge of the MDI
        ' parent.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    'テキストボックスの内容をクリアする
    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles cmdClear.Click
        ' Resets every axis to -3..3 and blanks the tick-count boxes, which cmdGraph_Click then
        ' treats as 2; the equation text is left alone.
        txtMinx.Text = "-3"
        txtMaxx.Text = "3"
        txtXnd.Text = ""
        txtMiny.Text = "-3"
        txtMaxy.Text = "3"
        txtYnd.Text = ""
        txtMinz.Text = "-3"
        txtMaxz.Text = "3"
        txtZnd.Text = ""
    End Sub

    'テキストに初期値を入れる
    Private Sub cmdInit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles cmdInit.Click
        ' Same ranges as cmdClear, plus the sample surface that is also listed in the explanation
        ' text.
        txtMinx.Text = "-3"
        txtMaxx.Text = "3"
        txtXnd.Text = ""
        txtMiny.Text = "-3"
        txtMaxy.Text = "3"
        txtYnd.Text = ""
        txtMinz.Text = "-3"
        txtMaxz.Text = "3"
        txtZnd.Text = ""
        txtFunc.Text = "x*y*z-sin(x^2+y^2+z^2)=0"
    End Sub

    '関数の説明
    Private Sub cmdFunc_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmdExplain.Click
        ' Each help line goes out through resprint in turn; the result window is rebuilt only
        ' after all the text has been written.
        Dim sbuf As String = ""
        Call resprint(sbuf)
        sbuf = "数式内で利用可能な演算・関数・定数はヘルプ参照"
        Call resprint(sbuf)
        sbuf = ""
        Call resprint(sbuf)
        sbuf = "サンプル"
        Call resprint(sbuf)

        sbuf = "球"
        Call resprint(sbuf)
        sbuf = "x軸:-3,3 y軸:-3,3 z軸:-3,3"
        Call resprint(sbuf)
        sbuf = "x^2+y^2+z^2=4"
        Call resprint(sbuf)

        sbuf = "双曲面１"
        Call resprint(sbuf)
        sbuf = "x軸:-3,3 y軸:-3,3 z軸:-3,3"
        Call resprint(sbuf)
        sbuf = "x^2+y^2-z^2=1"
        Call resprint(sbuf)

        sbuf = "双曲面２"
        Call resprint(sbuf)
        sbuf = "x軸:-3,3 y軸:-3,3 z軸:-3,3"
        Call resprint(sbuf)
        sbuf = "x^2+y^2-z^2=-1"
        Call resprint(sbuf)

        sbuf = "トーラス"
        Call resprint(sbuf)
        sbuf = "x軸:-3,3 y軸:-3,3 z軸:-3,3"
        Call resprint(sbuf)
        sbuf = "((x^2+y^2)^0.5-2)^2+z^2=1"
        Call resprint(sbuf)

        sbuf = "カエル曲面"
        Call resprint(sbuf)
        sbuf = "x軸:-3,3 y軸:-3,3 z軸:-3,3"
        Call resprint(sbuf)
        sbuf = "x*y*z-sin(x^2+y^2+z^2)=0"
        Call resprint(sbuf)


        ' The caption is set before the window is created, and any existing result window is
        ' disposed first so it is replaced rather than left open.
        g_restextcaption = "解説"
        If Not (IsNothing(g_frmResultText)) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub

    Private Sub cmdCL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCL.Click
        ' Blanks every range and tick box, unlike cmdClear, which restores -3..3.
        txtMinx.Text = ""
        txtMaxx.Text = ""
        txtXnd.Text = ""
        txtMiny.Text = ""
        txtMaxy.Text = ""
        txtYnd.Text = ""
        txtMinz.Text = ""
        txtMaxz.Text = ""
        txtZnd.Text = ""
    End Sub
    '２次元陰関数データの作成
    Private Function set_igraph2D(ByVal sfunc As String) As Integer
        ' Builds contour segments on horizontal slices: Z is fixed at each level, then X and Y are
        ' substituted at every node of a div by div grid and the values are kept in u. Any runtime
        ' error jumps to L0, which sets g_message and returns 1; 0 means success.
        On Error GoTo L0
        Dim i As Integer, j As Integer, k As Integer, kp As Integer
        Dim dx As Double, dy As Double
        Dim s As String, st As String
        Dim s1 As String
        Dim par(1) As String
        Dim pval(1) As Double
        Dim u(,) As Double


        Dim xx As Double, yy As Double
        Dim xp(2) As Double, yp(2) As Double, up(2) As Double


        ' s1 is the prepared expression text, into which set_param substitutes the variables as
        ' text.
        s1 = set_expr(sfunc)

        Dim kmax As Integer

        ' kmax first sizes the node grid (div cells each way) and is then reused as the number of
        ' z levels.
        kmax = div
        ReDim u(kmax, kmax)
        dx = (maxx - minx) / kmax
        dy = (maxy - miny) / kmax

        dcont = Val(txtDCont.Text)
        ' Number of levels, converted to Integer; e.g. minz = -3, maxz = 3 and dcont = 1 give 7
        ' levels at -3, -2, ..., 3.
        kmax = (maxz - minz) / dcont + 1


        For kp = 0 To kmax - 1
            s = s1
            par(0) = "Z"
            pval(0) = minz + dcont * kp
            ' Z is substituted once per level, so only X and Y are replaced inside the node loops.
            s = set_param(s, 1, par, pval)
            par(0) = "X"
            par(1) = "Y"
            For i = 0 To div
                For j = 0 To div
                    '関数の中の変数x,yに代入する
                    pval(0) = minx + i * dx
                    pval(1) = miny + j * dy
                    st = set_param(s, 2, par, pval)
                    u(i, j) = valexp(0, st)
                Next
            Next


            ' Each cell is split along its diagonal from (i, j) to (i+1, j+1) into two triangles.
            ' Points 0 and 1 are the ends of the diagonal, and point 2 is the corner (i+1, j) when
            ' k = 0 and (i, j+1) when k = 1.
            For i = 0 To div - 1
                For j = 0 To div - 1
                    xx = minx + i * dx
                    yy = miny + j * dy
                    xp(0) = xx
                    yp(0) = yy
                    up(0) = u(i, j)
                    xp(1) = xx + dx
                    yp(1) = yy + dy
                    up(1) = u(i + 1, j + 1)


                    For k = 0 To 1
                        If k = 0 Then
                            xp(2) = xx + dx
                            yp(2) = yy
                            up(2) = u(i + 1, j)
                        Else
                            xp(2) = xx
                            yp(2) = yy + dy
                            up(2) = u(i, j + 1)
                        End If


                        ' The first three cases handle a corner lying exactly on the curve: the
                        ' segment runs from that corner to the crossing on the opposite edge,
                        ' provided the other two values do not share a sign and are not both zero.
                        ' Crossings use linear interpolation: for values -1 at x = 0 and 3 at x =
                        ' 1 the point is (0*3 + 1*1)/(1 + 3) = 0.25. Samples equal to
                        ' -9.99999999E+99 are never used. Because the cases are ElseIf, each
                        ' triangle yields at most one segment.
                        If up(0) = 0 And up(1) * up(2) <= 0 And (up(1) ^ 2 + up(2) ^ 2) <> 0 _
                            And up(1) <> -9.99999999E+99 And up(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans2).x(3)
                            ldata(nans2).x(0) = xp(0)
                            ldata(nans2).x(1) = yp(0)
                            ldata(nans2).x(2) = (xp(1) * Abs(up(2)) + xp(2) * Abs(up(1))) / (Abs(up(1)) + Abs(up(2)))
                            ldata(nans2).x(3) = (yp(1) * Abs(up(2)) + yp(2) * Abs(up(1))) / (Abs(up(1)) + Abs(up(2)))
                            ' Each segment records its level, though cmdGraph_Click places every
                            ' segment at z = minz when it packs the output.
                            ldata(nans2).z = minz + kp * dcont
                            nans2 = nans2 + 1
                        ElseIf up(1) = 0 And up(0) * up(2) <= 0 And (up(0) ^ 2 + up(2) ^ 2) <> 0 _
                            And up(0) <> -9.99999999E+99 And up(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans2).x(3)
                            ldata(nans2).x(0) = xp(1)
                            ldata(nans2).x(1) = yp(1)
                            ldata(nans2).x(2) = (xp(2) * Abs(up(0)) + xp(0) * Abs(up(2))) / (Abs(up(2)) + Abs(up(0)))
                            ldata(nans2).x(3) = (yp(2) * Abs(up(0)) + yp(0) * Abs(up(2))) / (Abs(up(2)) + Abs(up(0)))
                            ldata(nans2).z = minz + kp * dcont
                            nans2 = nans2 + 1
                        ElseIf up(2) = 0 And up(0) * up(1) <= 0 And (up(0) ^ 2 + up(1) ^ 2) <> 0 _
                            And up(0) <> -9.99999999E+99 And up(1) <> -9.99999999E+99 Then
                            ReDim ldata(nans2).x(3)
                            ldata(nans2).x(0) = xp(2)
                            ldata(nans2).x(1) = yp(2)
                            ldata(nans2).x(2) = (xp(0) * Abs(up(1)) + xp(1) * Abs(up(0))) / (Abs(up(0)) + Abs(up(1)))
                            ldata(nans2).x(3) = (yp(0) * Abs(up(1)) + yp(1) * Abs(up(0))) / (Abs(up(0)) + Abs(up(1)))
                            ldata(nans2).z = minz + kp * dcont
                            nans2 = nans2 + 1
                        ElseIf up(0) * up(1) < 0 And up(1) * up(2) < 0 _
                            And up(0) <> -9.99999999E+99 And up(1) <> -9.99999999E+99 And up(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans2).x(3)
                            ldata(nans2).x(0) = (xp(0) * Abs(up(1)) + xp(1) * Abs(up(0))) / (Abs(up(0)) + Abs(up(1)))
                            ldata(nans2).x(1) = (yp(0) * Abs(up(1)) + yp(1) * Abs(up(0))) / (Abs(up(0)) + Abs(up(1)))
                            ldata(nans2).x(2) = (xp(1) * Abs(up(2)) + xp(2) * Abs(up(1))) / (Abs(up(1)) + Abs(up(2)))
                            ldata(nans2).x(3) = (yp(1) * Abs(up(2)) + yp(2) * Abs(up(1))) / (Abs(up(1)) + Abs(up(2)))
                            ldata(nans2).z = minz + kp * dcont
                            nans2 = nans2 + 1
                        ElseIf up(1) * up(2) < 0 And up(2) * up(0) < 0 _
                            And up(0) <> -9.99999999E+99 And up(1) <> -9.99999999E+99 And up(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans2).x(3)
                            ldata(nans2).x(0) = (xp(1) * Abs(up(2)) + xp(2) * Abs(up(1))) / (Abs(up(1)) + Abs(up(2)))
                            ldata(nans2).x(1) = (yp(1) * Abs(up(2)) + yp(2) * Abs(up(1))) / (Abs(up(1)) + Abs(up(2)))
                            ldata(nans2).x(2) = (xp(2) * Abs(up(0)) + xp(0) * Abs(up(2))) / (Abs(up(2)) + Abs(up(0)))
                            ldata(nans2).x(3) = (yp(2) * Abs(up(0)) + yp(0) * Abs(up(2))) / (Abs(up(2)) + Abs(up(0)))
                            ldata(nans2).z = minz + kp * dcont
                            nans2 = nans2 + 1
                        ElseIf up(2) * up(0) < 0 And up(0) * up(1) < 0 _
                            And up(0) <> -9.99999999E+99 And up(1) <> -9.99999999E+99 And up(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans2).x(3)
                            ldata(nans2).x(0) = (xp(2) * Abs(up(0)) + xp(0) * Abs(up(2))) / (Abs(up(2)) + Abs(up(0)))
                            ldata(nans2).x(1) = (yp(2) * Abs(up(0)) + yp(0) * Abs(up(2))) / (Abs(up(2)) + Abs(up(0)))
                            ldata(nans2).x(2) = (xp(0) * Abs(up(1)) + xp(1) * Abs(up(0))) / (Abs(up(0)) + Abs(up(1)))
                            ldata(nans2).x(3) = (yp(0) * Abs(up(1)) + yp(1) * Abs(up(0))) / (Abs(up(0)) + Abs(up(1)))
                            ldata(nans2).z = minz + kp * dcont
                            nans2 = nans2 + 1
                        End If


                    Next
                Next
            Next
        Next kp

        '戻りコード（正常）
        Return 0
' Reached only through On Error; otherwise set_igraph2D always returns 0.
L0:
        g_message = "陰関数グラフの設定に問題があります。(set_igraph2D)"
        Return 1

    End Function


    '空間グラフの設定
    Private Function set_igraph3D(ByVal sfunc As String) As Integer
        ' Samples the expression at every node of a (div+1)^3 grid into v, then turns each cube
        ' cell into at most one polygon. Crossings on the cell's edges and corners whose value is
        ' exactly zero become its vertices. A runtime error jumps to L0, which returns 1 with
        ' g_message set.
        On Error GoTo L0
        Dim u As Integer, i As Integer, j As Integer, l As Integer, kt As Integer
        Dim dx As Double, dy As Double, dz As Double
        Dim s As String, s1 As String
        Dim st As String
        Dim par(2) As String
        Dim pval(2) As Double
        Dim x As Double, y As Double, z As Double
        Dim k As Integer
        Dim up(2) As Double
        Dim un(2) As Double
        Dim kvect(8, 2) As Double
        Dim kvect2(8, 2) As Double
        Dim num(8) As Integer

        Dim minj As Double, minv As Double, mind As Double, min As Double
        Dim rp As Integer, jp As Integer
        Dim h As Double, jj As Integer
        Dim v2(2) As Double

        ' Step sizes per axis; unlike set_igraph2D, the z direction is also split into div cells.
        dx = (maxx - minx) / div
        dy = (maxy - miny) / div
        dz = (maxz - minz) / div
        s1 = set_expr(sfunc)

        ReDim v(div, div, div)


        ' All three variables are substituted at each node; loop index u runs along y and j runs
        ' along z.
        par(0) = "X"
        par(1) = "Y"
        par(2) = "Z"
        For i = 0 To div
            For u = 0 To div
                For j = 0 To div
                    pval(0) = minx + dx * i
                    pval(1) = miny + dy * u
                    pval(2) = minz + dz * j
                    s = set_param(s1, 3, par, pval)
                    v(i, u, j) = valexp(0, s)


                Next
            Next
        Next

        For i = 0 To div - 1
            For u = 0 To div - 1
                For j = 0 To div - 1

                    x = minx + dx * i
                    y = miny + dy * u
                    z = minz + dz * j
                    ' k counts the vertices gathered for this cube in kvect.
                    k = 0
                    'i,y,z軸に平行
                    If (v(i, u, j) * v(i + 1, u, j) < 0) And v(i, u, j) <> -9.99999999E+99 And v(i + 1, u, j) <> -9.99999999E+99 Then
                        kvect(k, 0) = (x * Abs(v(i + 1, u, j)) + (x + dx) * Abs(v(i, u, j))) / (Abs(v(i, u, j)) + Abs(v(i + 1, u, j)))
                        kvect(k, 1) = y
                        kvect(k, 2) = z
                        k = k + 1
                    End If
                    If (v(i, u + 1, j) * v(i + 1, u + 1, j) < 0) And v(i, u + 1, j) <> -9.99999999E+99 And v(i + 1, u + 1, j) <> -9.99999999E+99 Then
                        kvect(k, 0) = (x * Abs(v(i + 1, u + 1, j)) + (x + dx) * Abs(v(i, u + 1, j))) / (Abs(v(i, u + 1, j)) + Abs(v(i + 1, u + 1, j)))
                        kvect(k, 1) = y + dy
                        kvect(k, 2) = z
                        k = k + 1
                    End If
                    If (v(i, u, j + 1) * v(i + 1, u, j + 1) < 0) And v(i, u, j + 1) <> -9.99999999E+99 And v(i + 1, u, j + 1) <> -9.99999999E+99 Then
                        kvect(k, 0) = (x * Abs(v(i + 1, u, j + 1)) + (x + dx) * Abs(v(i, u, j + 1))) / (Abs(v(i, u, j + 1)) + Abs(v(i + 1, u, j + 1)))
                        kvect(k, 1) = y
                        kvect(k, 2) = z + dz
                        k = k + 1
                    End If
                    If (v(i, u + 1, j + 1) * v(i + 1, u + 1, j + 1) < 0) And v(i, u + 1, j + 1) <> -9.99999999E+99 And v(i + 1, u + 1, j + 1) <> -9.99999999E+99 Then
                        kvect(k, 0) = (x * Abs(v(i + 1, u + 1, j + 1)) + (x + dx) * Abs(v(i, u + 1, j + 1))) / (Abs(v(i, u + 1, j + 1)) + Abs(v(i + 1, u + 1, j + 1)))
                        kvect(k, 1) = y + dy
                        kvect(k, 2) = z + dz
                        k = k + 1
                    End If
                    'j,x,y軸に平行
                    If (v(i, u, j) * v(i, u + 1, j) < 0) And v(i, u, j) <> -9.99999999E+99 And v(i, u + 1, j) <> -9.99999999E+99 Then
                        kvect(k, 0) = x
                        kvect(k, 1) = (y * Abs(v(i, u + 1, j)) + (y + dy) * Abs(v(i, u, j))) / (Abs(v(i, u, j)) + Abs(v(i, u + 1, j)))
                        kvect(k, 2) = z
                        k = k + 1
                    End If
                    If (v(i + 1, u, j) * v(i + 1, u + 1, j) < 0) And v(i + 1, u, j) <> -9.99999999E+99 And v(i + 1, u + 1, j) <> -9.99999999E+99 Then
                        kvect(k, 0) = x + dx
                        kvect(k, 1) = (y * Abs(v(i + 1, u + 1, j)) + (y + dy) * Abs(v(i + 1, u, j))) / (Abs(v(i + 1, u, j)) + Abs(v(i + 1, u + 1, j)))
                        kvect(k, 2) = z
                        k = k + 1
                    End If
                    If (v(i, u, j + 1) * v(i, u + 1, j + 1) < 0) And v(i, u, j + 1) <> -9.99999999E+99 And v(i, u + 1, j + 1) <> -9.99999999E+99 Then
                        kvect(k, 0) = x
                        kvect(k, 1) = (y * Abs(v(i, u + 1, j + 1)) + (y + dy) * Abs(v(i, u, j + 1))) / (Abs(v(i, u, j + 1)) + Abs(v(i, u + 1, j + 1)))
                        kvect(k, 2) = z + dz
                        k = k + 1
                    End If
                    If (v(i + 1, u, j + 1) * v(i + 1, u + 1, j + 1) < 0) And v(i + 1, u, j + 1) <> -9.99999999E+99 And v(i + 1, u + 1, j + 1) <> -9.99999999E+99 Then
                        kvect(k, 0) = x + dx
                        kvect(k, 1) = (y * Abs(v(i + 1, u + 1, j + 1)) + (y + dy) * Abs(v(i + 1, u, j + 1))) / (Abs(v(i + 1, u, j + 1)) + Abs(v(i + 1, u + 1, j + 1)))
                        kvect(k, 2) = z + dz
                        k = k + 1
                    End If
                    'k,x,z軸に平行
                    If (v(i, u, j) * v(i, u, j + 1) < 0) And v(i, u, j) <> -9.99999999E+99 And v(i, u, j + 1) <> -9.99999999E+99 Then
                        kvect(k, 0) = x
                        kvect(k, 1) = y
                        kvect(k, 2) = (z * Abs(v(i, u, j + 1)) + (z + dz) * Abs(v(i, u, j))) / (Abs(v(i, u, j)) + Abs(v(i, u, j + 1)))
                        k = k + 1
                    End If
                    If (v(i + 1, u, j) * v(i + 1, u, j + 1) < 0) And v(i + 1, u, j) <> -9.99999999E+99 And v(i + 1, u, j + 1) <> -9.99999999E+99 Then
                        kvect(k, 0) = x + dx
                        kvect(k, 1) = y
                        kvect(k, 2) = (z * Abs(v(i + 1, u, j + 1)) + (z + dz) * Abs(v(i + 1, u, j))) / (Abs(v(i + 1, u, j)) + Abs(v(i + 1, u, j + 1)))
                        k = k + 1
                    End If
                    If (v(i, u + 1, j) * v(i, u + 1, j + 1) < 0) And v(i, u + 1, j) <> -9.99999999E+99 And v(i, u + 1, j + 1) <> -9.99999999E+99 Then
                        kvect(k, 0) = x
                        kvect(k, 1) = y + dy
                        kvect(k, 2) = (z * Abs(v(i, u + 1, j + 1)) + (z + dz) * Abs(v(i, u + 1, j))) / (Abs(v(i, u + 1, j)) + Abs(v(i, u + 1, j + 1)))
                        k = k + 1
                    End If
                    If (v(i + 1, u + 1, j) * v(i + 1, u + 1, j + 1) < 0) And v(i + 1, u + 1, j) <> -9.99999999E+99 And v(i + 1, u + 1, j + 1) <> -9.99999999E+99 Then
                        kvect(k, 0) = x + dx
                        kvect(k, 1) = y + dy
                        kvect(k, 2) = (z * Abs(v(i + 1, u + 1, j + 1)) + (z + dz) * Abs(v(i + 1, u + 1, j))) / (Abs(v(i + 1, u + 1, j)) + Abs(v(i + 1, u + 1, j + 1)))
                        k = k + 1
                    End If

                    '０の個所があった場合
                    For l = 0 To 1
                        For kt = 0 To 1
                            For jj = 0 To 1
                                If v(i + l, u + kt, j + jj) = 0 Then
                                    kvect(k, 0) = x + dx * l
                                    kvect(k, 1) = y + dy * kt
                                    kvect(k, 2) = z + dz * jj
                                    'ここに座標が入る
                                    k = k + 1
                                End If
                            Next
                        Next
                    Next


                    ' nmax tracks the widest polygon so cmdGraph_Click can size its output
                    ' columns.
                    If k > nmax Then nmax = k
                    ' Fewer than three points cannot form a polygon, so such cubes add nothing.
                    If k >= 3 Then
                        sdata(nans3).no = k
                        ReDim sdata(nans3).x(3 * k - 1)
                        ' Fills srep with every ordering of vertices 1..k-1. Vertex 0 stays first,
                        ' so each loop is tried once per direction instead of once per starting
                        ' point.
                        Call set_rep(k - 1)
                        Dim fa As Integer
                        fa = Int(fact(k - 1))

                        ' Chooses the ordering whose closed loop has the smallest sum of squared
                        ' edge lengths; on a tie the earliest ordering is kept.
                        min = 10000000000.0#
                        rp = 0
                        For jp = 0 To fa - 1
                            '各パターンでの距離を計算する
                            minv = 0
                            For jj = 1 To k
                                ' The path string is the ordering wrapped in 0 at both ends, so k
                                ' steps close the loop back to vertex 0; e.g. k = 4 with ordering
                                ' "213" walks 0-2, 2-1, 1-3, 3-0. Each character is read as one
                                ' vertex index.
                                s = Mid$("0" & srep(jp) & "0", jj, 1)
                                l = Val(s)
                                s = Mid$("0" & srep(jp) & "0", jj + 1, 1)
                                kt = Val(s)
                                minv = minv + (kvect(kt, 0) - kvect(l, 0)) ^ 2 + (kvect(kt, 1) - kvect(l, 1)) ^ 2 + (kvect(kt, 2) - kvect(l, 2)) ^ 2
                            Next
                            If minv < min Then
                                min = minv
                                rp = jp
                            End If
                        Next
                        ' Copies the vertices into kvect2 in the chosen order: position 0 is
                        ' vertex 0, and position jj comes from character jj of the ordering.
                        For jj = 0 To k - 1
                            s = Mid$("0" & srep(rp), jj + 1, 1)
                            kt = Val(s)
                            For l = 0 To 2
                                kvect2(jj, l) = kvect(kt, l)
                            Next
                        Next


                        ' The ordered vertices are flattened into sdata as x, y, z triples, and
                        ' the polygon count advances.
                        For jj = 0 To k - 1
                            For l = 0 To 2
                                sdata(nans3).x(3 * jj + l) = kvect2(jj, l)
                            Next
                        Next
                        nans3 = nans3 + 1
                    End If
                Next j
            Next u
        Next i

        '戻りコード（正常）
        Return 0
' Reached only through On Error.
L0:
        set_igraph3D = 1
        g_message = "グラフの設定に問題があります。(set_igraph3D)"
        Exit Function
    End Function
    ''' <summary>
    ''' Prepares srep for n vertices: it sizes srep to fact(n) slots, resets nfact, and lets repl
    ''' fill it starting from an empty prefix. Returns 1 if an error occurs, 0 otherwise.
    ''' </summary>
    Private Function set_rep(ByVal n As Integer) As Integer
        On Error GoTo L0
        Dim fa As Integer
        fa = Int(fact(n))
        ReDim srep(fa - 1)
        nfact = 0
        Call repl(n, "")
        '戻りコード（正常）
        Return 0
L0:
        Return (1)
    End Function
    ''' <summary>
    ''' Recursively generates every ordering of 1..N as digit strings, where N is the n of the first
    ''' call; st is the prefix so far and n is how many digits remain. At n = 0 the finished string
    ''' is stored at srep(nfact). Otherwise each value from 1 to Len(st) + n that is not already in
    ''' st is appended in increasing order, so orderings come out lexicographically; e.g. n = 3
    ''' yields 123, 132, 213, 231, 312, 321.
    ''' </summary>
    Private Sub repl(ByVal n As Integer, ByVal st As String)
        Dim s As String
        Dim i As Integer, ns As Integer, j As Integer, ip As Integer
        Dim num() As Integer, len1 As Integer
        s = st
        If n = 0 Then
            srep(nfact) = s
            nfact = nfact + 1
        Else
            len1 = Len(s)
            ns = n + len1
            ReDim num(ns - 1)
            ' Every character of st is one digit; the loop strips all but the last character,
            ' which is parsed separately afterward.
            If len1 > 0 Then
                For j = 1 To len1 - 1
                    num(j - 1) = Val(SLeft(s, 1))
                    s = SRight(s, Len(s) - 1)
                Next
                num(len1 - 1) = Val(s)
            End If
            For j = 1 To ns
                ip = 0
                For i = 1 To len1
                    ' ip = 1 marks j as already used in the prefix.
                    If num(i - 1) = j Then
                        ip = 1
                        Exit For
                    End If
                Next
                If ip = 0 Then
                    s = st & Format$(j)
                    repl(n - 1, s)
                End If
            Next
        End If
    End Sub


    Private Sub cmdGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        ' Every failure branches to L1, which shows g_message. It starts as a generic message, and
        ' set_igraph2D or set_igraph3D replace it with their own when they fail.
        On Error GoTo L1

        g_message = "処理できません。"

        Dim i As Integer
        Dim num As Integer, ln As Integer
        Dim k As Integer

        ReDim sdata(30000)

        ' Range boxes may hold expressions, since each one is evaluated through set_expr and
        ' valexp.
        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        minz = valexp(0, set_expr(txtMinz.Text))
        maxz = valexp(0, set_expr(txtMaxz.Text))

        ' A blank tick-count box means 2 divisions, and xdiv is the resulting spacing; e.g. -3..3
        ' with 2 gives 3. The y and z axes follow the same rule.
        If txtXnd.Text = "" Then
            ln = 2
        Else
            ln = Val(txtXnd.Text)
        End If
        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.xnd = ln
        g_axisdata.xdiv = (maxx - minx) / g_axisdata.xnd

        If txtYnd.Text = "" Then
            ln = 2
        Else
            ln = Val(txtYnd.Text)
        End If
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.ynd = ln
        g_axisdata.ydiv = (maxy - miny) / g_axisdata.ynd

        If txtZnd.Text = "" Then
            ln = 2
        Else
            ln = Val(txtZnd.Text)
        End If
        g_axisdata.zmin = minz
        g_axisdata.zmax = maxz
        g_axisdata.znd = ln
        g_axisdata.zdiv = (maxz - minz) / g_axisdata.znd


        '区間の分割
        div = Val(txtDiv.Text)
        ' div sets the grid resolution of both builders and is also passed on through g_axisdata.
        g_axisdata.div = div


        ' These are fixed capacities for all polygons and segments from every equation. An index
        ' past them raises an error inside a builder, which returns 1 and leads to L1.
        ReDim sdata(300000)
        ReDim ldata(30000)
        Dim bm As Integer
        Dim strp As String
        Dim num2 As Integer, j As Integer
        Dim a As String, b As String, c As String
        Dim cline As Integer
        Dim lines As Integer
        Dim graphmode() As Integer
        Dim lpos() As Integer, tpos() As Integer
        Dim count As Integer

        '行数の取得
        lines = txtFunc.Lines.Length
        Dim s As String
        Dim st(lines - 1) As String
        ' Equations are upper-cased with spaces removed; blank lines and lines starting with # are
        ' skipped, and st is then trimmed to the kept count.
        count = 0
        For j = 0 To lines - 1
            s = txtFunc.Lines(j)
            s = UCase(DelSpace(s))
            If s = "" Then
            Else
                If SLeft(s, 1) = "#" Then
                Else
                    st(count) = s
                    count = count + 1
                End If
            End If
        Next j
        lines = count
        ReDim Preserve st(lines - 1)

        ReDim graphmode(lines - 1)

        '２次元グラフのチェックを行う
        For j = 0 To lines - 1
            ' A leading C: requests contour lines for that equation as well; the prefix is
            ' stripped before the equation is used.
            If SLeft(st(j), 2) = "C:" Then
                graphmode(j) = 1
                st(j) = SRight(st(j), Len(st(j)) - 2)
            Else
                graphmode(j) = 0
            End If
        Next

        ' lpos and tpos hold running totals of segments and polygons after each equation, so
        ' equation bm owns entries lpos(bm) to lpos(bm+1)-1, and likewise in tpos.
        ReDim lpos(lines)
        ReDim tpos(lines)

        lpos(0) = 0
        tpos(0) = 0

        ' The counters shared by the builders start from zero for each plot.
        nmax = 0
        nans2 = 0
        nans3 = 0

        For cline = 0 To lines - 1
            c = st(cline)
            ' An equation a=b becomes a-(b) so the builders can look for zeros; the parentheses
            ' keep b's signs intact, e.g. X^2+Y^2+Z^2=4 gives X^2+Y^2+Z^2-(4). Only the first =
            ' splits, and text without = is used as it stands.
            num2 = InStr(1, c, "=")
            If num2 > 0 Then
                a = SLeft(c, num2 - 1)
                b = SRight(c, Len(c) - num2)
                c = a & "-(" & b & ")"
            End If

            ' Contour equations run through both builders: segments first, then the surface.
            If graphmode(cline) = 1 Then
                num = set_igraph2D(c)
                If num = 1 Then GoTo L1
            End If


            num = set_igraph3D(c)
            If num = 1 Then GoTo L1
            lpos(cline + 1) = nans2
            tpos(cline + 1) = nans3
        Next cline

        ' If no polygon was produced at all, the plot is abandoned even when contour segments
        ' exist.
        If nans3 = 0 Then
            g_message = "範囲内に解が見つかりません。"
            MsgBox(g_message, MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        Dim start1 As Integer, finish As Integer
        ' Arrays are trimmed to the number of entries used, keeping one slot when none were used.
        If nans2 > 0 Then
            ReDim Preserve ldata(nans2 - 1)
        Else
            ReDim Preserve ldata(0)
        End If
        If nans3 > 0 Then
            ReDim Preserve sdata(nans3 - 1)
        Else
            ReDim Preserve sdata(0)
        End If

        ' One output row per polygon and segment, with rows and columns counted from 1; the
        ' columns are the vertex count, the colour, then x, y, z triples.
        g_3Dgraphrow = nans3 + nans2
        g_3Dgraphcol = 3 * nmax + 2

        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        count = 0
        ' Rows are grouped by equation. Its polygons come first, coloured by cycling through 16
        ' palette entries starting at g_currentselcolor, followed by its contour segments in
        ' g_color(0).
        For bm = 0 To lines - 1
            start1 = tpos(bm)
            finish = tpos(bm + 1) - 1
            For cline = start1 To finish
                g_3Dgraphdata(count + 1, 1) = sdata(cline).no
                g_3Dgraphdata(count + 1, 2) = color_to_int(g_selcolor((g_currentselcolor + bm) Mod 16, g_currentpattern))
                For i = 0 To 3 * sdata(cline).no - 1
                    g_3Dgraphdata(count + 1, i + 3) = sdata(cline).x(i)
                Next i
                count = count + 1
            Next cline


            start1 = lpos(bm)
            finish = lpos(bm + 1) - 1
            For cline = start1 To finish
                ' Segments become two-vertex rows placed at z = minz, so all contour levels are
                ' drawn on the bottom plane.
                g_3Dgraphdata(count + 1, 1) = 2 '２点を結ぶ
                g_3Dgraphdata(count + 1, 2) = color_to_int(g_color(0))
                g_3Dgraphdata(count + 1, 3) = ldata(cline).x(0)
                g_3Dgraphdata(count + 1, 4) = ldata(cline).x(1)
                g_3Dgraphdata(count + 1, 5) = minz
                g_3Dgraphdata(count + 1, 6) = ldata(cline).x(2)
                g_3Dgraphdata(count + 1, 7) = ldata(cline).x(3)
                g_3Dgraphdata(count + 1, 8) = minz
                count = count + 1
            Next cline
        Next bm


        g_3Dgraphtype = 23
        g_3Dgraphcaption = "3次元陰関数グラフ"


        ' Any open viewer is replaced by a new one, its display options are set from the check
        ' boxes, and its picture box is refreshed.
        If Not (IsNothing(g_frmView3D)) Then
            g_frmView3D.Dispose()
        End If

        '3DViewer起動
        g_frmView3D = New frmView3D


        If chkStColor.Checked = True Then
            g_frmView3D.forecolormode = 0 'カラー
        Else
            g_frmView3D.forecolormode = 2 '前の版と逆
        End If

        '3D表示などではすべてのフレームが表示される。
        If chkX.Checked = True Then
            g_frmView3D.contour(0) = 1 'X枠あり
        Else
            g_frmView3D.contour(0) = 0 'X枠なし
        End If
        If chkY.Checked = True Then
            g_frmView3D.contour(1) = 1 'Y枠あり
        Else
            g_frmView3D.contour(1) = 0 'Y枠なし
        End If
        If chkZ.Checked = True Then
            g_frmView3D.contour(2) = 1 'Z枠あり
        Else
            g_frmView3D.contour(2) = 0 'Z枠なし
        End If

        g_frmView3D.forebackmode = 0 '後ろの線を隠さない
        g_frmView3D.graph_wframe3d = 0 '３次元枠は表示しない
        g_frmView3D.graph_dispaxis3d = 1 '軸を表示する
        g_frmView3D.pctGraph.Refresh()
        Exit Sub
' Shared exit for every failure, showing whatever g_message holds.
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


End Class
