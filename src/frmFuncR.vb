' Draws plane curves in three ways: as parametric pairs of expressions in u, as the zero set of an
' implicit equation in x and y, and as an animated trace of the parametric pairs that grows over
' time. It also computes a tangent line at one u value. Each button reads the axis, u-range and
' expression text boxes and turns the expressions into numbers through set_expr, set_param and
' valexp. The plotting buttons fill g_resgraphdata (row 0 holds headers, column 0 holds u) and set
' g_graphtype and the caption before creating a new g_frmResultGraph. For the animation,
' cmdAnim_Click stores its parsed state in the class fields and starts Timer1; each tick then
' calls disp_anim, which reads those fields and tim, so cmdAnim_Click must run before the first
' tick.
Option Compare Text
Public Class frmFuncR
    ''' <summary>
    ''' Axis limits and tick spacings, read by disp_anim on every tick. Only cmdAnim_Click writes
    ''' them; cmdGraph_Click declares locals with the same names and leaves these fields as they
    ''' are.
    ''' </summary>
    Dim maxx As Double
    Dim minx As Double
    Dim mesx As Double
    Dim maxy As Double
    Dim miny As Double
    Dim mesy As Double
    ''' <summary>
    ''' The u range and its step, du = (maxu - minu) / udiv, so each curve has udiv + 1 samples from
    ''' minu to maxu.
    ''' </summary>
    Dim minu As Double
    Dim maxu As Double
    Dim du As Double
    Dim udiv As Integer
    Dim mline As Integer
    Dim astr() As String
    ''' <summary>
    ''' graphdisp is 1 while the animation timer runs and 0 when it is stopped; cmdStop_Click and
    ''' Timer1_Tick toggle it.
    ''' </summary>
    Dim graphdisp As Integer
    ''' <summary>
    ''' tim runs from 0 to 10 and sets what fraction of each curve disp_anim shows. speed scales its
    ''' step per tick, and start records that the current run has already created its graph window.
    ''' </summary>
    Dim speed As Double
    Dim tim As Double
    Dim start As Integer
    ''' <summary>
    ''' Attaches the form to the MDI parent and shows it, so constructing the object is enough to
    ''' display it.
    ''' </summary>
    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub

    Private Sub frmFuncR_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global so that it does not go on pointing at a disposed form.
        g_frmFuncR = Nothing
    End Sub


    Private Sub frmFuncR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form near the top-right corner of the MDI parent, 25 pixels in from the top
        ' and right edges.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub


    '----- グラフ描画ボタンクリック------
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        ' Any runtime error jumps to L1, which shows g_message. The message starts as a generic
        ' text, and each check replaces it with a specific one before jumping, so the box always
        ' shows the last message set.
        On Error GoTo L1

        g_message = "処理できません。"
        Dim ix As Integer
        Dim ip As Integer
        Dim i As Integer
        Dim j As Integer
        Dim cp As String
        ' These locals shadow the class fields, so a static plot never changes the state that the
        ' animation reads.
        Dim udiv As Integer
        Dim minx As Double
        Dim maxx As Double
        Dim miny As Double
        Dim maxy As Double
        Dim mesx As Double
        Dim mesy As Double
        Dim minu As Double
        Dim maxu As Double
        Dim du As Double
        Dim tval As Double

        Dim mline As Integer
        Dim astr() As String

        Dim kx As String
        Dim ky As String
        Dim kk As Integer

        Dim nparam As Integer
        Dim param(0) As String
        Dim value(0) As Double
        Dim fnvalue(,) As Object

        ' An empty box falls back to 100 steps and writes 100 back into the box. Otherwise the
        ' Integer assignment rounds Val's result, so "50" gives 51 samples per curve and zero or a
        ' negative value is rejected.
        If txtUDiv.Text = "" Then
            txtUDiv.Text = "100"
            udiv = 100
        Else
            If Val(txtUDiv.Text) > 0 Then
                udiv = Val(txtUDiv.Text)
            Else
                g_message = "データの分割数に問題があります。"
                GoTo L1
            End If
        End If
        ' When all three x boxes are empty, the limits become ±9.99999999E+99, so the range test
        ' below keeps every finite x value. Filling only some of the boxes is rejected.
        If txtMinx.Text = "" And txtMaxx.Text = "" And txtMesx.Text = "" Then
            g_axisdata.xmin = -9.99999999E+99
            g_axisdata.xmax = 9.99999999E+99
            minx = -9.99999999E+99
            maxx = 9.99999999E+99
            g_axisdata.xpimode = 0
        Else
            If txtMinx.Text = "" Or txtMaxx.Text = "" Or txtMesx.Text = "" Then
                g_message = "x軸の設定をして下さい。"
                GoTo L1
            End If
            ' Passing each box through set_expr and valexp lets a limit be an expression such as
            ' 2*pi as well as a number.
            minx = valexp(0, set_expr(txtMinx.Text))
            maxx = valexp(0, set_expr(txtMaxx.Text))
            mesx = valexp(0, set_expr(txtMesx.Text))
            g_axisdata.xmin = minx
            g_axisdata.xmax = maxx
            g_axisdata.xdiv = mesx
            ' Pi-labelling mode needs all three tests to pass. The min and max each count if they
            ' contain "PI" or are exactly "0", while the spacing counts only if it contains "PI".
            ' For example, 0, 4*pi, pi gives ip = 3 and xpimode = 1, while -3, 3, 1 gives 0.
            ' Matching ignores case.
            ip = 0
            kx = UCase(txtMinx.Text)
            If InStr(1, kx, "PI", vbTextCompare) > 0 Or kx = "0" Then
                ip = ip + 1
            End If
            kx = UCase(txtMaxx.Text)
            If InStr(1, kx, "PI", vbTextCompare) > 0 Or kx = "0" Then
                ip = ip + 1
            End If
            kx = UCase(txtMesx.Text)
            If InStr(1, kx, "PI", vbTextCompare) > 0 Then
                ip = ip + 1
            End If
            If ip = 3 Then
                g_axisdata.xpimode = 1
            Else
                g_axisdata.xpimode = 0
            End If
        End If
        ' The y axis follows the same rules as the x axis: all empty means unbounded, partly
        ' filled is rejected, and pi mode needs all three tests to pass.
        If txtMiny.Text = "" And txtMaxy.Text = "" And txtMesy.Text = "" Then
            g_axisdata.ymin = -9.99999999E+99
            g_axisdata.ymax = 9.99999999E+99
            miny = -9.99999999E+99
            maxy = 9.99999999E+99
            g_axisdata.ypimode = 0
        Else
            If txtMiny.Text = "" Or txtMaxy.Text = "" Or txtMesy.Text = "" Then
                g_message = "y軸の設定をして下さい。"
                GoTo L1
            End If

            miny = valexp(0, set_expr(txtMiny.Text))
            maxy = valexp(0, set_expr(txtMaxy.Text))
            mesy = valexp(0, set_expr(txtMesy.Text))
            g_axisdata.ymin = miny
            g_axisdata.ymax = maxy
            g_axisdata.ydiv = mesy
            ip = 0
            ky = UCase(txtMiny.Text)
            If InStr(1, ky, "PI", vbTextCompare) > 0 Or ky = "0" Then
                ip = ip + 1
            End If
            ky = UCase(txtMaxy.Text)
            If InStr(1, ky, "PI", vbTextCompare) > 0 Or ky = "0" Then
                ip = ip + 1
            End If
            ky = UCase(txtMesy.Text)
            If InStr(1, ky, "PI", vbTextCompare) > 0 Then
                ip = ip + 1
            End If
            If ip = 3 Then
                g_axisdata.ypimode = 1
            Else
                g_axisdata.ypimode = 0
            End If
        End If

        ' A missing u bound sets the message and skips the Else branch, so execution falls through
        ' to L1 and shows it.
        If txtMinu.Text = "" Or txtMaxu.Text = "" Then
            g_message = "u変数の設定をして下さい。"
        Else
            minu = valexp(0, set_expr(txtMinu.Text))
            maxu = valexp(0, set_expr(txtMaxu.Text))
            ' For example, minu = 0, maxu = 2*pi and udiv = 100 give du ≈ 0.0628.
            du = (maxu - minu) / udiv

            '関数の入っている行数の把握
            mline = txtFunc.Lines.Length
            ' Blank lines are dropped, so pairs are formed by the order of the non-empty lines,
            ' and blank separators between curves do no harm.
            ReDim astr(mline - 1)
            kk = 0
            'データの存在する行のみをastr()に読み込む
            For ix = 0 To mline - 1
                If txtFunc.Lines(ix) <> "" Then
                    astr(kk) = txtFunc.Lines(ix)
                    kk = kk + 1
                End If
            Next ix
            mline = kk
            ' When every line is blank, mline is 0 and this leaves an empty array. The even-count
            ' test then passes and the mline = 0 test jumps to L1 with the generic message.
            ReDim Preserve astr(mline - 1)
            ' An odd count sets the message and falls through to L1, because no x line can be left
            ' without its y line.
            If mline Mod 2 <> 0 Then
                g_message = "数式の数は偶数でなければなりません。"
            Else
                If mline = 0 Then GoTo L1
                '極座標の時
                For ix = 0 To mline - 1
                    If rdbCoord2.Checked = True Then
                        If ix Mod 2 = 0 Then
                            kx = "(" & astr(ix) & ")*cos(" & astr(ix + 1) & ")"
                            ky = "(" & astr(ix) & ")*sin(" & astr(ix + 1) & ")"
                            astr(ix) = kx
                            astr(ix + 1) = ky   'x方向から先に書く
                        End If
                    End If
                Next ix
                ' set_expr runs after the polar rewrite so that the combined cos and sin strings
                ' are prepared as one expression.
                For ix = 0 To mline - 1
                    astr(ix) = set_expr(astr(ix))
                Next ix

                ' fnvalue is an Object array so that each cell can hold either a Double or "" for
                ' a point to leave out. It has udiv + 1 rows for the u samples and mline columns
                ' for the expressions.
                ReDim fnvalue(udiv, mline - 1)
                param(0) = "U"
                For i = 0 To mline - 1
                    For j = 0 To udiv
                        ' u is computed from j instead of being summed step by step, so the last
                        ' sample lands on maxu within rounding and errors do not build up.
                        value(0) = minu + j * du
                        ' Binds the single name "U" to the current sample in the prepared
                        ' expression, and valexp evaluates the result.
                        cp = set_param(astr(i), 1, param, value)
                        tval = valexp(0, cp)
                        ' Even columns are x values and are tested against the x range; odd
                        ' columns are y values and are tested against the y range. g_err0 widens
                        ' each limit so that a point lying on it is kept. A result equal to
                        ' -9.99999999E+99 or outside the range is stored as "".
                        If i Mod 2 = 0 Then
                            If tval <> -9.99999999E+99 And tval >= minx - g_err0 And tval <= maxx + g_err0 Then
                                fnvalue(j, i) = tval
                            Else
                                fnvalue(j, i) = ""
                            End If
                        Else
                            If tval <> -9.99999999E+99 And tval >= miny - g_err0 And tval <= maxy + g_err0 Then
                                fnvalue(j, i) = tval
                            Else
                                fnvalue(j, i) = ""
                            End If
                        End If
                    Next j
                Next i
                '----- 結果のグラフ表示 -----
                g_integer(0) = 0
                g_resgraphcaption = "２次元パラメータ関数グラフ"
                ' Graph type 23 is the same value disp_anim uses; the implicit plot uses 24.
                g_graphtype = 23
                g_resgraphrow = udiv + 1
                g_resgraphcol = mline
                ' The table has one extra row and column. Row 0 holds the headers, column 0 holds
                ' u, and cell (j + 1, i + 1) holds expression i at sample j.
                ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
                For i = 0 To mline - 1
                    If i Mod 2 = 0 Then
                        ' i \ 2 + 1 gives the curve number, so columns 0 to 3 are labelled x1, y1,
                        ' x2, y2.
                        g_resgraphdata(0, i + 1) = "x" & Format(i \ 2 + 1, "")
                    Else
                        g_resgraphdata(0, i + 1) = "y" & Format(i \ 2 + 1, "")
                    End If
                Next i
                For j = 0 To udiv
                    g_resgraphdata(j + 1, 0) = ""
                Next j
                For j = 0 To udiv
                    g_resgraphdata(j + 1, 0) = minu + j * du
                    For i = 0 To mline - 1
                        g_resgraphdata(j + 1, i + 1) = fnvalue(j, i)
                    Next i
                Next j
                ' Any earlier graph window is disposed so that only one exists. A new one is
                ' created each time and its options are set afterwards; pctGraph.Refresh is called
                ' after them so the repaint sees them.
                If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
                g_frmResultGraph = New frmResultGraph
                ' This option is only ever set to 1. Because the window is new each time, leaving
                ' the box unchecked keeps whatever value a new frmResultGraph starts with.
                If Me.chkKeisen.Checked Then
                    g_frmResultGraph.graph_subaxis = 1
                End If
                If Me.chkNofunc.Checked Then
                    g_frmResultGraph.nofunc = 1
                End If

                If Me.chkColor.Checked Then
                    g_frmResultGraph.divcolor = 1
                Else
                    g_frmResultGraph.divcolor = 0
                End If
                If Me.chkIntegral.Checked Then
                    g_frmResultGraph.integral = 1
                Else
                    g_frmResultGraph.integral = 0
                End If
                ' A udisp of 0 marks a static plot; disp_anim sets it to 1 together with uvalue.
                g_frmResultGraph.udisp = 0
                g_frmResultGraph.pctGraph.Refresh()
                g_frmResultGraph.Width = 416
                g_frmResultGraph.Height = 439
                ' Returning here on success keeps the message box at L1 from showing.
                Exit Sub
            End If
        End If

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '----- 入力値クリア　-----
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ' Resets only the axis boxes to -3..3 with spacing 1; the u range and the expressions are
        ' left as they are.
        txtMinx.Text = "-3"
        txtMaxx.Text = "3"
        txtMesx.Text = "1"
        txtMiny.Text = "-3"
        txtMaxy.Text = "3"
        txtMesy.Text = "1"
    End Sub

    '----- 陰関数描画ボタンクリック------
    Private Sub cmdMont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMont.Click
        ' Plots the curve f(x, y) = 0 by evaluating f on a grid, splitting each cell into two
        ' triangles and drawing one straight segment in every triangle the curve crosses.
        On Error GoTo L0
        g_message = "解の計算に問題があります。"
        Dim overClc As Double
        Dim ix As Integer
        Dim iy As Integer
        Dim it As Integer
        Dim div As Integer
        Dim i As Integer
        Dim ip As Integer
        Dim n As Integer
        Dim data(,) As Double
        Dim interval_x As Double
        Dim interval_y As Double
        Dim strmont As String
        Dim strL As String
        Dim strR As String
        Dim cp As String
        Dim kx As String
        Dim ky As String
        Dim maxxx As Double
        Dim minxx As Double
        Dim maxyy As Double
        Dim minyy As Double
        Dim mesxx As Double
        Dim mesyy As Double
        Dim param(1) As String
        Dim value(1) As Double
        Dim fnvalue(,) As Double
        Dim cpx As Double
        Dim cpy As Double
        Dim cp2(2) As Double
        Dim cp3(2) As Double
        Dim cp4(2) As Double

        '２次元グラフの上下側の境界を計算
        '上限値、下限値にて計算
        If txtMinx.Text = "" And txtMaxx.Text = "" And txtMesx.Text = "" Then
            g_message = "必ずx軸の設定をして下さい。"
            GoTo L0
        End If

        ' Unlike the parametric plot, there is no unbounded default here, because the grid spacing
        ' is computed from finite limits.
        minxx = valexp(0, set_expr(txtMinx.Text))
        maxxx = valexp(0, set_expr(txtMaxx.Text))
        mesxx = valexp(0, set_expr(txtMesx.Text))
        g_axisdata.xmin = minxx
        g_axisdata.xmax = maxxx
        g_axisdata.xdiv = mesxx
        ip = 0
        kx = UCase(txtMinx.Text)
        If InStr(1, kx, "PI", vbTextCompare) > 0 Or kx = "0" Then
            ip = ip + 1
        End If
        kx = UCase(txtMaxx.Text)
        If InStr(1, kx, "PI", vbTextCompare) > 0 Or kx = "0" Then
            ip = ip + 1
        End If
        kx = UCase(txtMesx.Text)
        If InStr(1, kx, "PI", vbTextCompare) > 0 Then
            ip = ip + 1
        End If
        If ip = 3 Then
            g_axisdata.xpimode = 1
        Else
            g_axisdata.xpimode = 0
        End If
        ' And binds tighter than Or, so this rejects the input when both y limits are empty or
        ' when the spacing box alone is empty.
        If txtMiny.Text = "" And txtMaxy.Text = "" Or txtMesy.Text = "" Then
            g_message = "必ずy軸の設定をして下さい。"
            GoTo L0
        End If

        minyy = valexp(0, set_expr(txtMiny.Text))
        maxyy = valexp(0, set_expr(txtMaxy.Text))
        mesyy = valexp(0, set_expr(txtMesy.Text))
        g_axisdata.ymin = minyy
        g_axisdata.ymax = maxyy
        g_axisdata.ydiv = mesyy
        ip = 0
        ky = UCase(txtMiny.Text)
        If InStr(1, ky, "PI", vbTextCompare) > 0 Or ky = "0" Then
            ip = ip + 1
        End If
        ky = UCase(txtMaxy.Text)
        If InStr(1, ky, "PI", vbTextCompare) > 0 Or ky = "0" Then
            ip = ip + 1
        End If
        ky = UCase(txtMesy.Text)
        If InStr(1, ky, "PI", vbTextCompare) > 0 Then
            ip = ip + 1
        End If
        If ip = 3 Then
            g_axisdata.ypimode = 1
        Else
            g_axisdata.ypimode = 0
        End If

        '------ 陰関数描画 -------

        strmont = Me.txtMont.Text
        ' Only the first "=" splits the input. SLeft and SRight receive the lengths before and
        ' after it, and the result is left - (right): "x^2+y^2=4" becomes "x^2+y^2-(4)". Without
        ' an "=", the whole input is taken as the function to set to zero.
        ix = InStr(1, strmont, "=", vbTextCompare)
        If ix > 0 Then
            strL = SLeft(strmont, ix - 1)
            strR = SRight(strmont, Len(strmont) - ix)
            strmont = strL & "-(" & strR & ")"
        End If
        strmont = set_expr(strmont)

        ' maxx, minxは座標軸の数値(x軸、y軸ｔの長い方を基準)
        If maxxx - minxx >= maxyy - minyy Then
            overClc = maxxx - minxx
        Else
            overClc = maxyy - minyy
        End If

        ' The grid has (div + 1)² nodes. With div = 50 and the range -3..3, each interval is 0.12.
        div = Val(Me.txtDiv.Text)
        ReDim fnvalue(div, div)
        interval_x = (maxxx - minxx) / div
        interval_y = (maxyy - minyy) / div
        ' Both names are bound at every node, so the expression can use x and y in either case.
        param(0) = "X"
        param(1) = "Y"
        For ix = 0 To div
            For iy = 0 To div
                value(0) = minxx + ix * interval_x
                value(1) = minyy + iy * interval_y
                cp = set_param(strmont, 2, param, value)
                fnvalue(ix, iy) = valexp(0, cp)
                ' Values larger in magnitude than the longer axis span are replaced by
                ' -9.99999999E+99. Triangles that touch such a node are skipped by the checks
                ' below.
                If Math.Abs(fnvalue(ix, iy)) > overClc Then
                    fnvalue(ix, iy) = -9.99999999E+99
                End If
            Next iy
        Next ix
        n = 0
        ' Each cell gives at most two segments, one per triangle, so 2*div*div rows are enough.
        ' Each row holds x1, y1, x2, y2.
        ReDim data(2 * div * div, 3)
        ' Each cell is split along its diagonal from (ix, iy) to (ix + 1, iy + 1). Vertex 0 is the
        ' lower-left corner and vertex 1 the upper-right. Vertex 2 is the lower-right corner when
        ' it = 0 and the upper-left when it = 1.
        For ix = 0 To div - 1
            For iy = 0 To div - 1
                cpx = minxx + ix * interval_x
                cpy = minyy + iy * interval_y
                cp2(0) = cpx
                cp3(0) = cpy
                cp4(0) = fnvalue(ix, iy)
                cp2(1) = cpx + interval_x
                cp3(1) = cpy + interval_y
                cp4(1) = fnvalue(ix + 1, iy + 1)
                For it = 0 To 1
                    If it = 0 Then
                        cp2(2) = cpx + interval_x
                        cp3(2) = cpy
                        cp4(2) = fnvalue(ix + 1, iy)
                    Else
                        cp2(2) = cpx
                        cp3(2) = cpy + interval_y
                        cp4(2) = fnvalue(ix, iy + 1)
                    End If
                    ' This case applies when vertex 0 is exactly zero and the function does not
                    ' keep one sign across the opposite edge. The segment runs from vertex 0 to
                    ' the point where linear interpolation puts the zero on edge 1-2: (P1·|f2| +
                    ' P2·|f1|) / (|f1| + |f2|). For example, f1 = 1 and f2 = -3 give (3·P1 + P2) /
                    ' 4, a quarter of the way from P1 to P2.
                    If cp4(0) = 0 And cp4(1) * cp4(2) <= 0 And cp4(1) <> -9.99999999E+99 And cp4(2) <> -9.99999999E+99 Then
                        data(n, 0) = cp2(0)
                        data(n, 1) = cp3(0)
                        data(n, 2) = (cp2(1) * Math.Abs(cp4(2)) + cp2(2) * Math.Abs(cp4(1))) / (Math.Abs(cp4(1)) + Math.Abs(cp4(2)))
                        data(n, 3) = (cp3(1) * Math.Abs(cp4(2)) + cp3(2) * Math.Abs(cp4(1))) / (Math.Abs(cp4(1)) + Math.Abs(cp4(2)))
                        n = n + 1
                    Else
                        ' The same rule as the vertex-0 case, with vertex 1 as the zero vertex and
                        ' edge 2-0 as the opposite edge.
                        If cp4(1) = 0 And cp4(0) * cp4(2) <= 0 And cp4(0) <> -9.99999999E+99 And cp4(2) <> -9.99999999E+99 Then
                            data(n, 0) = cp2(1)
                            data(n, 1) = cp3(1)
                            data(n, 2) = (cp2(2) * Math.Abs(cp4(0)) + cp2(0) * Math.Abs(cp4(2))) / (Math.Abs(cp4(2)) + Math.Abs(cp4(0)))
                            data(n, 3) = (cp3(2) * Math.Abs(cp4(0)) + cp3(0) * Math.Abs(cp4(2))) / (Math.Abs(cp4(2)) + Math.Abs(cp4(0)))
                            n = n + 1
                        Else
                            ' The same rule again, with vertex 2 as the zero vertex and edge 0-1
                            ' as the opposite edge.
                            If cp4(2) = 0 And cp4(0) * cp4(1) <= 0 And cp4(0) <> -9.99999999E+99 And cp4(1) <> -9.99999999E+99 Then
                                data(n, 0) = cp2(2)
                                data(n, 1) = cp3(2)
                                data(n, 2) = (cp2(0) * Math.Abs(cp4(1)) + cp2(1) * Math.Abs(cp4(0))) / (Math.Abs(cp4(0)) + Math.Abs(cp4(1)))
                                data(n, 3) = (cp3(0) * Math.Abs(cp4(1)) + cp3(1) * Math.Abs(cp4(0))) / (Math.Abs(cp4(0)) + Math.Abs(cp4(1)))
                                n = n + 1
                            Else
                                ' With no vertex exactly zero, vertex 1 has the opposite sign to
                                ' both others here. The segment joins the interpolated zeros on
                                ' edges 0-1 and 1-2. The branches are tried in order and only the
                                ' first match is used, so each triangle gives at most one segment.
                                If cp4(0) * cp4(1) < 0 And cp4(1) * cp4(2) < 0 And cp4(0) <> -9.99999999E+99 And cp4(1) <> -9.99999999E+99 And cp4(2) <> -9.99999999E+99 Then
                                    data(n, 0) = (cp2(0) * Math.Abs(cp4(1)) + cp2(1) * Math.Abs(cp4(0))) / (Math.Abs(cp4(0)) + Math.Abs(cp4(1)))
                                    data(n, 1) = (cp3(0) * Math.Abs(cp4(1)) + cp3(1) * Math.Abs(cp4(0))) / (Math.Abs(cp4(0)) + Math.Abs(cp4(1)))
                                    data(n, 2) = (cp2(1) * Math.Abs(cp4(2)) + cp2(2) * Math.Abs(cp4(1))) / (Math.Abs(cp4(1)) + Math.Abs(cp4(2)))
                                    data(n, 3) = (cp3(1) * Math.Abs(cp4(2)) + cp3(2) * Math.Abs(cp4(1))) / (Math.Abs(cp4(1)) + Math.Abs(cp4(2)))
                                    n = n + 1
                                Else
                                    ' Here vertex 2 is the one with the opposite sign, so the
                                    ' segment joins the zeros on edges 1-2 and 2-0.
                                    If cp4(1) * cp4(2) < 0 And cp4(2) * cp4(0) < 0 And cp4(0) <> -9.99999999E+99 And cp4(1) <> -9.99999999E+99 And cp4(2) <> -9.99999999E+99 Then
                                        data(n, 0) = (cp2(1) * Math.Abs(cp4(2)) + cp2(2) * Math.Abs(cp4(1))) / (Math.Abs(cp4(1)) + Math.Abs(cp4(2)))
                                        data(n, 1) = (cp3(1) * Math.Abs(cp4(2)) + cp3(2) * Math.Abs(cp4(1))) / (Math.Abs(cp4(1)) + Math.Abs(cp4(2)))
                                        data(n, 2) = (cp2(2) * Math.Abs(cp4(0)) + cp2(0) * Math.Abs(cp4(2))) / (Math.Abs(cp4(2)) + Math.Abs(cp4(0)))
                                        data(n, 3) = (cp3(2) * Math.Abs(cp4(0)) + cp3(0) * Math.Abs(cp4(2))) / (Math.Abs(cp4(2)) + Math.Abs(cp4(0)))
                                        n = n + 1
                                    Else
                                        ' Here vertex 0 is the one with the opposite sign, so the
                                        ' segment joins the zeros on edges 2-0 and 0-1.
                                        If cp4(2) * cp4(0) < 0 And cp4(0) * cp4(1) < 0 And cp4(0) <> -9.99999999E+99 And cp4(1) <> -9.99999999E+99 And cp4(2) <> -9.99999999E+99 Then
                                            data(n, 0) = (cp2(2) * Math.Abs(cp4(0)) + cp2(0) * Math.Abs(cp4(2))) / (Math.Abs(cp4(2)) + Math.Abs(cp4(0)))
                                            data(n, 1) = (cp3(2) * Math.Abs(cp4(0)) + cp3(0) * Math.Abs(cp4(2))) / (Math.Abs(cp4(2)) + Math.Abs(cp4(0)))
                                            data(n, 2) = (cp2(0) * Math.Abs(cp4(1)) + cp2(1) * Math.Abs(cp4(0))) / (Math.Abs(cp4(0)) + Math.Abs(cp4(1)))
                                            data(n, 3) = (cp3(0) * Math.Abs(cp4(1)) + cp3(1) * Math.Abs(cp4(0))) / (Math.Abs(cp4(0)) + Math.Abs(cp4(1)))
                                            n = n + 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next it
            Next iy
        Next ix

        ' Graph type 24 with four data columns. Only rows 1 to n of columns 1 to 4 are filled, and
        ' column 0 is left empty.
        g_resgraphcaption = "２次元関数グラフ"
        g_graphtype = 24
        g_resgraphrow = n
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "x1"
        g_resgraphdata(0, 2) = "y1"
        g_resgraphdata(0, 3) = "x2"
        g_resgraphdata(0, 4) = "y2"
        For i = 0 To n - 1
            g_resgraphdata(i + 1, 1) = data(i, 0)
            g_resgraphdata(i + 1, 2) = data(i, 1)
            g_resgraphdata(i + 1, 3) = data(i, 2)
            g_resgraphdata(i + 1, 4) = data(i, 3)
        Next i
        ' Only the grid-line option is applied to this window; the colour and integral options
        ' used by the parametric plots are not set here.
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        If Me.chkKeisen.Checked Then
            g_frmResultGraph.graph_subaxis = 1
        End If
        g_frmResultGraph.pctGraph.Refresh()
        g_frmResultGraph.Width = 416
        g_frmResultGraph.Height = 439

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    '----- 数式説明ボタンクリック-----
    Private Sub cmdFunc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click

        Dim buf As String = ""

        ' Each call hands one line to resprint. The samples list the x line before the y line, or
        ' r before θ, which is the order cmdGraph_Click pairs them in.
        resprint(buf)
        buf = "数式内で利用可能な演算・関数・定数はヘルプ参照"
        resprint(buf)
        buf = ""
        resprint(buf)
        buf = "サンプル（直交座標）"
        resprint(buf)
        buf = "放物線（横向き）"
        resprint(buf)
        buf = "x軸:-3,3 y軸:-3,3 u変数:-3,3"
        resprint(buf)
        buf = "u^2-2"
        resprint(buf)
        buf = "u"
        resprint(buf)

        buf = "円"
        resprint(buf)
        buf = "x軸:-3,3 y軸:-3,3 u変数:0,2*pi"
        resprint(buf)
        buf = "2*cos(u)"
        resprint(buf)
        buf = "2*sin(u)"
        resprint(buf)

        buf = "リサージュ"
        resprint(buf)
        buf = "x軸:-3,3 y軸:-3,3 u変数:0,2*pi"
        resprint(buf)
        buf = "2*cos(3*u)"
        resprint(buf)
        buf = "2*sin(2*u)"
        resprint(buf)

        buf = "サイクロイド"
        resprint(buf)
        buf = "x軸:0,4*pi y軸:-5,5 u変数:0,2*pi"
        resprint(buf)
        buf = "2*(u-sin(u))"
        resprint(buf)
        buf = "2*(1-cos(u))"
        resprint(buf)


        buf = ""
        resprint(buf)
        buf = "サンプル（極座標）"
        resprint(buf)
        buf = "円"
        resprint(buf)
        buf = "x軸:-3,3 y軸:-3,3 u変数:0,2*pi"
        resprint(buf)
        buf = "2"
        resprint(buf)
        buf = "u"
        resprint(buf)

        buf = "どんな図形になるでしょう？"
        resprint(buf)
        buf = "x軸:-3,3 y軸:-3,3 u変数:0,2*pi"
        resprint(buf)
        buf = "2*cos(u)"
        resprint(buf)
        buf = "2*sin(u)"
        resprint(buf)

        ' The caption is set before the window is created, and a new frmResultText replaces any
        ' open one once all lines have been sent.
        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub
    '簡易動画ボタン
    Private Sub cmdAnim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnim.Click
        ' The checks match cmdGraph_Click, but here the values go into the class fields so that
        ' disp_anim can read them on every timer tick.
        On Error GoTo L1
        g_message = "処理できません。"

        Dim ix As Integer
        Dim ip As Integer
        Dim kx As String
        Dim ky As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim tstr As String
        Dim kstr1 As String
        Dim kstr2 As String

        If txtUDiv.Text = "" Then
            txtUDiv.Text = "100"
            udiv = 100
        Else
            If Val(txtUDiv.Text) > 0 Then
                udiv = Val(txtUDiv.Text)
            Else
                g_message = "データの分割数に問題があります。"
                GoTo L1
            End If
        End If

        If txtMinx.Text = "" And txtMaxx.Text = "" And txtMesx.Text = "" Then
            g_axisdata.xmin = -9.99999999E+99
            g_axisdata.xmax = 9.99999999E+99
            minx = -9.99999999E+99
            maxx = 9.99999999E+99
            g_axisdata.xpimode = 0
        Else
            If txtMinx.Text = "" Or txtMaxx.Text = "" Or txtMesx.Text = "" Then
                g_message = "x軸の設定をして下さい。"
                GoTo L1
            End If
            minx = valexp(0, set_expr(txtMinx.Text))
            maxx = valexp(0, set_expr(txtMaxx.Text))
            mesx = valexp(0, set_expr(txtMesx.Text))
            g_axisdata.xmin = minx
            g_axisdata.xmax = maxx
            g_axisdata.xdiv = mesx
            ip = 0
            kx = UCase(txtMinx.Text)
            If InStr(1, kx, "PI", vbTextCompare) > 0 Or kx = "0" Then
                ip = ip + 1
            End If
            kx = UCase(txtMaxx.Text)
            If InStr(1, kx, "PI", vbTextCompare) > 0 Or kx = "0" Then
                ip = ip + 1
            End If
            kx = UCase(txtMesx.Text)
            If InStr(1, kx, "PI", vbTextCompare) > 0 Then
                ip = ip + 1
            End If
            If ip = 3 Then
                g_axisdata.xpimode = 1
            Else
                g_axisdata.xpimode = 0
            End If
        End If
        If txtMiny.Text = "" And txtMaxy.Text = "" And txtMesy.Text = "" Then
            g_axisdata.ymin = -9.99999999E+99
            g_axisdata.ymax = 9.99999999E+99
            miny = -9.99999999E+99
            maxy = 9.99999999E+99
            g_axisdata.ypimode = 0
        Else
            If txtMiny.Text = "" Or txtMaxy.Text = "" Or txtMesy.Text = "" Then
                g_message = "y軸の設定をして下さい。"
                GoTo L1
            End If

            miny = valexp(0, set_expr(txtMiny.Text))
            maxy = valexp(0, set_expr(txtMaxy.Text))
            mesy = valexp(0, set_expr(txtMesy.Text))
            g_axisdata.ymin = miny
            g_axisdata.ymax = maxy
            g_axisdata.ydiv = mesy
            ip = 0
            ky = UCase(txtMiny.Text)
            If InStr(1, ky, "PI", vbTextCompare) > 0 Or ky = "0" Then
                ip = ip + 1
            End If
            ky = UCase(txtMaxy.Text)
            If InStr(1, ky, "PI", vbTextCompare) > 0 Or ky = "0" Then
                ip = ip + 1
            End If
            ky = UCase(txtMesy.Text)
            If InStr(1, ky, "PI", vbTextCompare) > 0 Then
                ip = ip + 1
            End If
            If ip = 3 Then
                g_axisdata.ypimode = 1
            Else
                g_axisdata.ypimode = 0
            End If
        End If

        If txtMinu.Text = "" Or txtMaxu.Text = "" Then
            g_message = "u変数の設定をして下さい。"
        Else
            minu = valexp(0, set_expr(txtMinu.Text))
            maxu = valexp(0, set_expr(txtMaxu.Text))
            du = (maxu - minu) / udiv

            '関数の入っている行数の把握
            mline = txtFunc.Lines.Length
            ReDim astr(mline - 1)
            k = 0
            'データの存在する行のみをastr()に読み込む
            For ix = 0 To mline - 1
                If txtFunc.Lines(ix) <> "" Then
                    astr(k) = txtFunc.Lines(ix)
                    k = k + 1
                End If
            Next ix
            mline = k
            ReDim Preserve astr(mline - 1)
            If mline Mod 2 <> 0 Then
                g_message = "数式の数は偶数でなければなりません。"
            Else
                If mline = 0 Then GoTo L1
                '極座標の時
                For ix = 0 To mline - 1
                    If rdbCoord2.Checked = True Then
                        If ix Mod 2 = 0 Then
                            kstr1 = "(" & astr(ix) & ")*cos(" & astr(ix + 1) & ")"
                            kstr2 = "(" & astr(ix) & ")*sin(" & astr(ix + 1) & ")"
                            astr(ix) = kstr1
                            astr(ix + 1) = kstr2   'x方向から先に書く
                        End If
                    End If
                Next ix
                For ix = 0 To mline - 1
                    astr(ix) = set_expr(astr(ix))
                Next ix
                ' tim and start are reset so that the first tick draws the tim = 0 frame and
                ' creates a new graph window.
                speed = Val(Me.txtSpeed.Text)
                graphdisp = 1
                Me.Timer1.Enabled = True
                tim = 0
                start = 0
                Me.Timer1.Start()


                Exit Sub
            End If
        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '------ アニメーション表示------
    Function disp_anim() As Integer
        ' Returns 0 on success. On a runtime error it returns 1 with g_message set, and
        ' Timer1_Tick then stops the timer and shows the message.
        On Error GoTo L0
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim param(0) As String
        Dim value(0) As Double
        Dim tstr As String
        Dim tval As Double
        ' Every point of every curve is recomputed on each tick from the class fields, even though
        ' only the first rows are shown.
        Dim fnvalue(udiv, mline - 1) As Object


        param(0) = "U"
        For i = 0 To mline - 1
            For j = 0 To udiv
                value(0) = minu + j * du
                tstr = set_param(astr(i), 1, param, value)
                tval = valexp(0, tstr)
                If i Mod 2 = 0 Then
                    If tval <> -9.99999999E+99 And tval >= minx - g_err0 And tval <= maxx + g_err0 Then
                        fnvalue(j, i) = tval
                    Else
                        fnvalue(j, i) = ""
                    End If
                Else
                    If tval <> -9.99999999E+99 And tval >= miny - g_err0 And tval <= maxy + g_err0 Then
                        fnvalue(j, i) = tval
                    Else
                        fnvalue(j, i) = ""
                    End If
                End If
            Next j
        Next i
        '----- 結果のグラフ表示 -----
        g_resgraphcaption = "２次元パラメータ関数グラフ"
        g_graphtype = 23
        ' The number of rows shown grows with tim: Int(udiv * tim / 10) + 1. With udiv = 100, tim
        ' = 2.5 gives 26 rows, up to u = minu + 25·du, and tim = 10 gives all 101 rows.
        g_resgraphrow = Int(udiv * tim / 10) + 1
        g_resgraphcol = mline
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For i = 0 To mline - 1
            If i Mod 2 = 0 Then
                g_resgraphdata(0, i + 1) = "x" & Format(i \ 2 + 1, "")
            Else
                g_resgraphdata(0, i + 1) = "y" & Format(i \ 2 + 1, "")
            End If
        Next i
        For j = 0 To Int(udiv * tim / 10)
            g_resgraphdata(j + 1, 0) = ""
        Next j
        For j = 0 To Int(udiv * tim / 10)
            g_resgraphdata(j + 1, 0) = minu + j * du
            For i = 0 To mline - 1
                g_resgraphdata(j + 1, i + 1) = fnvalue(j, i)
            Next i
        Next j
        ' The graph window is created only on the first tick of a run. Setting start means that
        ' later wraps of tim back to 0 redraw in the same window.
        If tim = 0 And start = 0 Then
            start = 1
            If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
            g_frmResultGraph = New frmResultGraph
            g_frmResultGraph.pctGraph.Refresh()
            g_frmResultGraph.Width = 416
            g_frmResultGraph.Height = 439

        End If

        ' These options are applied again on every tick, so changing a check box during the
        ' animation takes effect on the next frame.
        If Me.chkKeisen.Checked Then
            g_frmResultGraph.graph_subaxis = 1
        End If
        If Me.chkColor.Checked Then
            g_frmResultGraph.divcolor = 1
        Else
            g_frmResultGraph.divcolor = 0
        End If
        g_frmResultGraph.udisp = 1
        ' uvalue is the u of the last row shown, so the graph can mark the current end of the
        ' trace.
        g_frmResultGraph.uvalue = minu + Int(udiv * tim / 10) * du
        If Me.chkIntegral.Checked Then
            g_frmResultGraph.integral = 1
        Else
            g_frmResultGraph.integral = 0
        End If
        g_frmResultGraph.pctGraph.Refresh()
        Exit Function
L0:
        disp_anim = 1
        g_message = "描画に問題があります。(disp_anim)"

    End Function

    ''' <summary>
    ''' The frame is drawn first and tim advanced afterwards, so the first frame is always tim=0.
    ''' tim stops at 10, so the last frame shows the whole trace; after it tim returns to 0 and the
    ''' trace repeats.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The frame is drawn with the current tim before tim moves on.
        Dim ret As Integer = disp_anim()
        If tim >= 10 Then
            tim = 0
        Else
            ' With speed 1, tim rises by 0.1 per tick and needs 100 ticks to reach 10. With speed
            ' 3 the steps go 9.9 then 10.2, which the clamp turns into exactly 10, so the
            ' full-trace frame is always reached.
            tim += 0.1 * speed
            If tim > 10 Then tim = 10
        End If
        If ret <> 0 Then
            graphdisp = 0
            Me.Timer1.Stop()
            Me.Timer1.Enabled = False
            MsgBox(g_message, MsgBoxStyle.Exclamation)
        End If
        ' Once g_frmResultGraph is Nothing, the animation stops itself on this tick.
        If IsNothing(g_frmResultGraph) Then  '描画されていない時
            graphdisp = 0
            Me.Timer1.Stop()
            Me.Timer1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Pauses or resumes only while a graph window exists. tim is left as it is, so resuming
    ''' carries on from the same frame.
    ''' </summary>
    Private Sub cmdStop_Click(sender As System.Object, e As System.EventArgs) Handles cmdStop.Click
        If Not IsNothing(g_frmResultGraph) Then
            If graphdisp = 0 Then
                graphdisp = 1
                Me.Timer1.Enabled = True
                Me.Timer1.Start()
            Else
                If graphdisp = 1 Then
                    graphdisp = 0
                    Me.Timer1.Stop()
                    Me.Timer1.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub rdbCoord2_CheckedChanged(sender As Object, e As EventArgs) Handles rdbCoord2.CheckedChanged

        ' Only the labels change. The plotting buttons read rdbCoord2.Checked when clicked to
        ' decide whether to apply the polar rewrite.
        lblCoord1.Text = " r ="
        lblCoord2.Text = "θ ="
    End Sub

    Private Sub rdbCoord1_CheckedChanged(sender As Object, e As EventArgs) Handles rdbCoord1.CheckedChanged

        lblCoord1.Text = " x ="
        lblCoord2.Text = " y ="
    End Sub


    Private Sub cmd10_Click(sender As Object, e As EventArgs) Handles cmd10.Click
        ' Sets both axes to -10..10 with spacing 2.
        txtMinx.Text = "-10"
        txtMaxx.Text = "10"
        txtMesx.Text = "2"
        txtMiny.Text = "-10"
        txtMaxy.Text = "10"
        txtMesy.Text = "2"
    End Sub
    Private Sub cmdTangent_Click(sender As Object, e As EventArgs) Handles cmdTangent.Click
        ' Computes the tangent line at u = u0 for the first expression pair only and shows the
        ' point and the line y = m·x + b as text.
        On Error GoTo L1
        g_message = "接線の設定に問題があります。"

        Dim ix As Integer
        Dim cp As String
        Dim delta As Double
        Dim indx As Integer
        Dim orgfunc() As String
        Dim mline As Integer
        Dim kx As String
        Dim ky As String
        Dim param(0) As String
        Dim value(0) As Double
        Dim u0 As Double
        Dim tx1 As Double
        Dim ty1 As Double
        Dim tx2 As Double
        Dim ty2 As Double
        Dim tx3 As Double
        Dim ty3 As Double
        Dim tangent As Double
        Dim intercept As Double

        mline = txtFunc.Lines.Length
        ReDim orgfunc(mline - 1)
        indx = 0
        'データの存在する行のみをorgfunc()に読み込む
        For ix = 0 To mline - 1
            If txtFunc.Lines(ix) <> "" Then
                orgfunc(indx) = txtFunc.Lines(ix)
                indx = indx + 1
            End If
        Next ix
        mline = indx
        ReDim Preserve orgfunc(mline - 1)

        '　座標軸に応じた式の変形
        If mline Mod 2 <> 0 Then
            g_message = "数式の数は偶数でなければなりません。"
        Else
            If mline = 0 Then GoTo L1
            For ix = 0 To mline - 1
                If rdbCoord2.Checked = True Then
                    If ix Mod 2 = 0 Then
                        kx = "(" & orgfunc(ix) & ")*cos(" & orgfunc(ix + 1) & ")"
                        ky = "(" & orgfunc(ix) & ")*sin(" & orgfunc(ix + 1) & ")"
                        orgfunc(ix) = kx
                        orgfunc(ix + 1) = ky
                    End If
                End If
            Next ix

            '----- 接線勾配の計算 -----
            If txtMinu.Text = "" Or txtMaxu.Text = "" Then
                g_message = "u変数の設定をして下さい。"
                GoTo L1
            End If
            u0 = valexp(0, set_expr(Me.txtU.Text))

            kx = set_expr(orgfunc(0))
            ky = set_expr(orgfunc(1))

            'u=u0のx,y
            param(0) = "U"
            value(0) = u0
            cp = set_param(kx, 1, param, value) 'expを書き換え
            tx1 = valexp(0, cp)
            cp = set_param(ky, 1, param, value) 'expを書き換え
            ty1 = valexp(0, cp)
            ' The central difference in u gives m = (y(u0+δ) - y(u0-δ)) / (x(u0+δ) - x(u0-δ)),
            ' which by the chain rule is dy/dx. For x = u^2 - 2 and y = u at u0 = 1, the point is
            ' (-1, 1), the differences are 0.0002 and 0.0004, m = 0.5 and b = 1 - 0.5·(-1) = 1.5.
            delta = 0.0001
            'u=u0-δのx
            value(0) = u0 - delta
            cp = set_param(kx, 1, param, value) 'expを書き換え
            tx2 = valexp(0, cp)

            'u=u0+δのx
            value(0) = u0 + delta
            cp = set_param(kx, 1, param, value) 'expを書き換え
            tx3 = valexp(0, cp)

            'u=u0-δのy
            value(0) = u0 - delta
            cp = set_param(ky, 1, param, value) 'expを書き換え
            ty2 = valexp(0, cp)

            'u=u0+δのy
            value(0) = u0 + delta
            cp = set_param(ky, 1, param, value) 'expを書き換え
            ty3 = valexp(0, cp)

            tangent = (ty3 - ty2) / (tx3 - tx2)
            intercept = -tangent * tx1 + ty1

            ' A positive intercept gets an explicit "+". A negative one already carries its "-"
            ' from Format, and zero is left out, so the example above shows "0.5000*x+1.5000". A
            ' zero slope shows only the intercept.
            txtTPoint.Text = Format(tx1, "0.0000") & ", " & Format(ty1, "0.0000")
            If tangent = 0 Then
                txtTangent.Text = Format(intercept, "0.0000")
            Else
                If intercept > 0 Then
                    txtTangent.Text = Format(tangent, "0.0000") & "*x" & "+" & Format(intercept, "0.0000")
                Else
                    If intercept < 0 Then
                        txtTangent.Text = Format(tangent, "0.0000") & "*x" & Format(intercept, "0.0000")
                    Else
                        txtTangent.Text = Format(tangent, "0.0000") & "*x"
                    End If
                End If
            End If
            Exit Sub
        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    Private Sub cmdTSet_Click(sender As Object, e As EventArgs) Handles cmdTSet.Click
        ' Computes the same tangent as cmdTangent_Click but appends it to txtFunc as a new
        ' expression pair, so the next plot draws it. The polar rewrite goes into func, which
        ' leaves orgfunc unchanged.
        On Error GoTo L1
        g_message = "接線の設定に問題があります。"

        Dim ix As Integer
        Dim cp As String
        Dim delta As Double
        Dim indx As Integer
        Dim orgfunc() As String
        Dim mline As Integer
        Dim func() As String
        Dim kx As String
        Dim ky As String
        Dim param(0) As String
        Dim value(0) As Double
        Dim u0 As Double
        Dim tx1 As Double
        Dim ty1 As Double
        Dim tx2 As Double
        Dim ty2 As Double
        Dim tx3 As Double
        Dim ty3 As Double
        Dim tangent As Double
        Dim intercept As Double
        Dim xmin As Double
        Dim xmax As Double
        Dim umin As Double
        Dim umax As Double
        Dim mes As Double
        Dim a As Double
        Dim c As Double

        mline = txtFunc.Lines.Length
        ReDim orgfunc(mline - 1)
        indx = 0
        'データの存在する行のみをorgfunc()に読み込む
        For ix = 0 To mline - 1
            If txtFunc.Lines(ix) <> "" Then
                orgfunc(indx) = txtFunc.Lines(ix)
                indx = indx + 1
            End If
        Next ix
        mline = indx
        ReDim Preserve orgfunc(mline - 1)
        ReDim func(mline - 1)
        '　座標軸に応じた式の変形
        If mline Mod 2 <> 0 Then
            g_message = "数式の数は偶数でなければなりません。"
        Else
            If mline = 0 Then GoTo L1
            For ix = 0 To mline - 1
                If rdbCoord2.Checked = True Then
                    If ix Mod 2 = 0 Then
                        func(ix) = "(" & orgfunc(ix) & ")*cos(" & orgfunc(ix + 1) & ")"
                        func(ix + 1) = "(" & orgfunc(ix) & ")*sin(" & orgfunc(ix + 1) & ")"
                    End If
                Else
                    If ix Mod 2 = 0 Then
                        func(ix) = orgfunc(ix)
                        func(ix + 1) = orgfunc(ix + 1)
                    End If
                End If
            Next ix

            '----- 接点、接線勾配の計算 -----
            If txtMinu.Text = "" Or txtMaxu.Text = "" Then
                g_message = "u変数の設定をして下さい。"
                GoTo L1
            End If
            u0 = valexp(0, set_expr(Me.txtU.Text))

            kx = set_expr(func(0))
            ky = set_expr(func(1))

            'u=u0のx,y
            param(0) = "U"
            value(0) = u0
            cp = set_param(kx, 1, param, value) 'expを書き換え
            tx1 = valexp(0, cp)
            cp = set_param(ky, 1, param, value) 'expを書き換え
            ty1 = valexp(0, cp)
            delta = 0.0001
            'u=u0-δのx
            value(0) = u0 - delta
            cp = set_param(kx, 1, param, value) 'expを書き換え
            tx2 = valexp(0, cp)

            'u=u0+δのx
            value(0) = u0 + delta
            cp = set_param(kx, 1, param, value) 'expを書き換え
            tx3 = valexp(0, cp)

            'u=u0-δのy
            value(0) = u0 - delta
            cp = set_param(ky, 1, param, value) 'expを書き換え
            ty2 = valexp(0, cp)

            'u=u0+δのy
            value(0) = u0 + delta
            cp = set_param(ky, 1, param, value) 'expを書き換え
            ty3 = valexp(0, cp)

            tangent = (ty3 - ty2) / (tx3 - tx2)
            intercept = -tangent * tx1 + ty1


            '-----------接線の関数式-------------
            xmin = valexp(0, set_expr(txtMinx.Text))
            xmax = valexp(0, set_expr(txtMaxx.Text))
            umin = valexp(0, set_expr(txtMinu.Text))
            umax = valexp(0, set_expr(txtMaxu.Text))
            a = (xmax - xmin) / (umax - umin)
            c = xmin - a * umin
            Dim doubpi As Double
            ' In polar mode the angle doubpi·u makes one full turn over the u range; for u from 0
            ' to 2π, doubpi is 1.
            doubpi = 2 * Math.PI / (umax - umin)

            If rdbCoord1.Checked Then
                ' In rectangular mode the pair is x = a·u + c and y = m·x + b, with x written out
                ' in terms of u.
                kx = Format(a, "0.0000") & "*u+(" & Format(c, "0.0000") & ")"
                ky = Format(tangent, "0.0000") & "*(" & kx & ")" & "+(" & Format(intercept, "0.0000") & ")"
                ' The two new lines are appended after a line break, so a later read of
                ' txtFunc.Lines sees them as one more pair.
                txtFunc.Text = txtFunc.Text & g_crlf & kx & g_crlf & ky
            Else
                If rdbCoord2.Checked Then
                    ' The line y = m·x + b in polar form is r·sinθ = m·r·cosθ + b, so r = b /
                    ' (sinθ - m·cosθ) with θ = doubpi·u. The slope is written at full precision,
                    ' while the intercept keeps four decimals and doubpi two.
                    kx = Format(intercept, "0.0000") & "/(" & "sin(" & Format(doubpi, "0.00") & "*u)-(" & Format(tangent, "") & ")*" & "cos(" & Format(doubpi, "0.00") & "*u))"
                    ky = Format(doubpi, "0.00") & "*u"
                    txtFunc.Text = txtFunc.Text & g_crlf & kx & g_crlf & ky
                End If
            End If
            Exit Sub
        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
