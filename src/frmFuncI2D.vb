' Plots the zero set of one or more equations in X and Y typed into the form, optionally repeated
' over a range of Z values as contour lines. The graph button reads the axis ranges, drops comment
' lines, rewrites each "A=B" line as "A-(B)" and passes it to set_igraph2D, which samples it on a
' grid and appends line segments to the shared ldata array, counting them in nans. When every
' equation is done, the segments go into the global result table with the equation index as a
' group, and a new result graph form is opened to draw them.
Option Compare Text
Public Class frmFuncI2D
    ''' <summary>
    ''' Running count of segments in ldata and index of the next free slot. It is reset only in
    ''' cmdGraph_Click, so it keeps growing across the set_igraph2D calls for successive equations.
    ''' </summary>
    Dim nans As Integer
    '描画範囲
    Dim minx As Double
    Dim miny As Double
    Dim minz As Double
    Dim maxx As Double
    Dim maxy As Double
    Dim maxz As Double
    '目盛間隔
    Dim mesx As Double
    Dim mesy As Double
    ''' <summary>
    ''' mesz is also the step between successive Z levels in contour mode.
    ''' </summary>
    Dim mesz As Double
    'その他
    Dim div As Integer      '区間分割数
    ''' <summary>
    ''' Each entry holds one segment: x(0), x(1) are the first endpoint's x and y, and x(2), x(3)
    ''' are the second endpoint's x and y.
    ''' </summary>
    Private Structure linedata
        Dim x() As Double
    End Structure
    Dim ldata() As linedata '等高線データ

    ''' <summary>
    ''' Attaches the form to the MDI parent and shows it during construction, so creating an
    ''' instance is enough to display it.
    ''' </summary>
    Public Sub New()
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmFuncI2D_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so it no longer points at a disposed form.
        g_frmFuncI2D = Nothing
    End Sub

    Private Sub frmFuncI2D_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form 25 pixels from the top and from the right edge of the MDI parent.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Samples sfunc on a (div+1) by (div+1) grid over the x and y ranges and appends to ldata one
    ''' segment for each grid triangle where the value changes sign. The caller must already have
    ''' sized ldata, and nans must hold the next free index. Returns 0 on success; any runtime
    ''' error, including an index past the end of ldata, jumps to the handler, sets g_message and
    ''' returns 1.
    ''' </summary>
    Private Function set_igraph2D(ByVal cmode As Integer, ByVal sfunc As String) As Integer
        On Error GoTo ErrorHandler
        '２次元の陰関数グラフを作成する
        Dim i, j, m, n, k As Integer
        Dim xx, yy As Double
        Dim tmp, tmp1, tmp2 As String
        Dim sx(1) As String
        Dim sv(1) As Double
        Dim mas(,) As Double  '値を入れるための配列
        Dim va, vb, vc As Double
        Dim x(2), y(2) As Double
        Dim v(2) As Double

        tmp = set_expr(sfunc)
        div = CInt(Val(txtDiv.Text))
        ' mas(i, j) holds the value at the i-th x node and j-th y node; with div = 50 that is 51 x
        ' 51 = 2601 evaluations per Z level.
        ReDim mas(div, div)

        '各次元の刻み
        xx = (maxx - minx) / div
        yy = (maxy - miny) / div
        Dim fmaxz As Integer
        If cmode = 1 Then
            ' The Integer assignment rounds the level count: minz = 0, maxz = 2, mesz = 0.5 gives
            ' 5 passes with Z = 0, 0.5, 1, 1.5, 2. In the other mode a single pass uses Z = minz.
            fmaxz = (maxz - minz) / mesz + 1
        Else
            fmaxz = 1
        End If
        For k = 0 To fmaxz - 1
            ' Z is bound on a fresh copy of the base expression, so each level starts from the
            ' unsubstituted text; X and Y are then bound per node.
            tmp1 = tmp
            sx(0) = "Z"
            sv(0) = minz + mesz * k
            tmp1 = set_param(tmp1, 1, sx, sv)
            sx(0) = "X" : sx(1) = "Y"
            '各値を関数から計算
            For i = 0 To div
                For j = 0 To div
                    sv(0) = minx + i * xx
                    sv(1) = miny + j * yy
                    tmp2 = set_param(tmp1, 2, sx, sv)
                    mas(i, j) = valexp(0, tmp2)
                Next j
            Next i
            '==========
            'グラフの作成
            '==========
            For i = 0 To div - 1
                For j = 0 To div - 1
                    '４角の配列に格納
                    va = minx + i * xx
                    vb = miny + j * yy
                    x(0) = va : y(0) = vb : v(0) = mas(i, j)
                    ' Corner 0 is the lower-left node and corner 1 the upper-right node. The
                    ' diagonal between them splits the cell into two triangles, and corner 2 is
                    ' the lower-right node for m = 0 and the upper-left node for m = 1.
                    x(1) = va + xx : y(1) = vb + yy : v(1) = mas(i + 1, j + 1)
                    '対角線は２回描く
                    For m = 0 To 1
                        If m = 0 Then
                            x(2) = va + xx : y(2) = vb : v(2) = mas(i + 1, j)
                        Else
                            x(2) = va : y(2) = vb + yy : v(2) = mas(i, j + 1)
                        End If
                        ' Only the first matching case is used, so a triangle yields at most one
                        ' segment. The first three cases handle a zero at one corner with the
                        ' other two corners of opposite sign or zero. The sum-of-squares test
                        ' stops both of those being zero, which would make the interpolation
                        ' divide by zero. Values equal to -9.99999999E+99 are never used.
                        If (v(0) = 0) And (v(1) * v(2) <= 0) And _
                          (v(1) ^ 2 + v(2) ^ 2) <> 0 And _
                           v(1) <> -9.99999999E+99 And v(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans).x(3)
                            ldata(nans).x(0) = x(0) : ldata(nans).x(1) = y(0)
                            ' Linear interpolation along edge 1-2: with x(1) = 1, v(1) = 2, x(2) =
                            ' 0, v(2) = -1, the point is (1*1 + 0*2)/3 = 1/3, where the line
                            ' through the two values crosses zero.
                            ldata(nans).x(2) = (x(1) * Math.Abs(v(2)) + x(2) * Math.Abs(v(1))) / (Math.Abs(v(1)) + Math.Abs(v(2)))
                            ldata(nans).x(3) = (y(1) * Math.Abs(v(2)) + y(2) * Math.Abs(v(1))) / (Math.Abs(v(1)) + Math.Abs(v(2)))
                            nans = nans + 1
                            '----------
                        ElseIf (v(1) = 0) And (v(0) * v(2) <= 0) And _
                                (v(0) ^ 2 + v(2) ^ 2) <> 0 And _
                                v(0) <> -9.99999999E+99 And v(2) <> -9.99999999E+99 Then
                            '----------
                            '対象座標の値で案分計算
                            ReDim ldata(nans).x(3)
                            ldata(nans).x(0) = x(1) : ldata(nans).x(1) = y(1)
                            ldata(nans).x(2) = (x(2) * Math.Abs(v(0)) + x(0) * Math.Abs(v(2))) / (Math.Abs(v(2)) + Math.Abs(v(0)))
                            ldata(nans).x(3) = (y(2) * Math.Abs(v(0)) + y(0) * Math.Abs(v(2))) / (Math.Abs(v(2)) + Math.Abs(v(0)))
                            nans = nans + 1
                            '----------
                        ElseIf (v(2) = 0) And (v(0) * v(1) <= 0) And _
                               (v(0) ^ 2 + v(1) ^ 2) <> 0 And _
                                v(0) <> -9.99999999E+99 And v(1) <> -9.99999999E+99 Then
                            ReDim ldata(nans).x(3)
                            ldata(nans).x(0) = x(2) : ldata(nans).x(1) = y(2)
                            ldata(nans).x(2) = (x(0) * Math.Abs(v(1)) + x(1) * Math.Abs(v(0))) / (Math.Abs(v(0)) + Math.Abs(v(1)))
                            ldata(nans).x(3) = (y(0) * Math.Abs(v(1)) + y(1) * Math.Abs(v(0))) / (Math.Abs(v(0)) + Math.Abs(v(1)))
                            nans = nans + 1
                            '----------
                        ElseIf (v(0) * v(1) < 0) And (v(1) * v(2) < 0) And _
                               v(0) <> -9.99999999E+99 And v(1) <> -9.99999999E+99 And _
                               v(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans).x(3)
                            ldata(nans).x(0) = (x(0) * Math.Abs(v(1)) + x(1) * Math.Abs(v(0))) / (Math.Abs(v(0)) + Math.Abs(v(1)))
                            ldata(nans).x(1) = (y(0) * Math.Abs(v(1)) + y(1) * Math.Abs(v(0))) / (Math.Abs(v(0)) + Math.Abs(v(1)))
                            ldata(nans).x(2) = (x(1) * Math.Abs(v(2)) + x(2) * Math.Abs(v(1))) / (Math.Abs(v(1)) + Math.Abs(v(2)))
                            ldata(nans).x(3) = (y(1) * Math.Abs(v(2)) + y(2) * Math.Abs(v(1))) / (Math.Abs(v(1)) + Math.Abs(v(2)))
                            nans = nans + 1
                            '----------
                        ElseIf (v(1) * v(2) < 0) And (v(2) * v(0) < 0) And _
                               v(0) <> -9.99999999E+99 And v(1) <> -9.99999999E+99 And _
                               v(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans).x(3)
                            ldata(nans).x(0) = (x(1) * Math.Abs(v(2)) + x(2) * Math.Abs(v(1))) / (Math.Abs(v(1)) + Math.Abs(v(2)))
                            ldata(nans).x(1) = (y(1) * Math.Abs(v(2)) + y(2) * Math.Abs(v(1))) / (Math.Abs(v(1)) + Math.Abs(v(2)))
                            ldata(nans).x(2) = (x(2) * Math.Abs(v(0)) + x(0) * Math.Abs(v(2))) / (Math.Abs(v(2)) + Math.Abs(v(0)))
                            ldata(nans).x(3) = (y(2) * Math.Abs(v(0)) + y(0) * Math.Abs(v(2))) / (Math.Abs(v(2)) + Math.Abs(v(0)))
                            nans = nans + 1
                            '----------
                        ElseIf (v(2) * v(0) < 0) And (v(0) * v(1) < 0) And _
                               v(0) <> -9.99999999E+99 And v(1) <> -9.99999999E+99 And _
                               v(2) <> -9.99999999E+99 Then
                            ReDim ldata(nans).x(3)
                            ldata(nans).x(0) = (x(2) * Math.Abs(v(0)) + x(0) * Math.Abs(v(2))) / (Math.Abs(v(2)) + Math.Abs(v(0)))
                            ldata(nans).x(1) = (y(2) * Math.Abs(v(0)) + y(0) * Math.Abs(v(2))) / (Math.Abs(v(2)) + Math.Abs(v(0)))
                            ldata(nans).x(2) = (x(0) * Math.Abs(v(1)) + x(1) * Math.Abs(v(0))) / (Math.Abs(v(0)) + Math.Abs(v(1)))
                            ldata(nans).x(3) = (y(0) * Math.Abs(v(1)) + y(1) * Math.Abs(v(0))) / (Math.Abs(v(0)) + Math.Abs(v(1)))
                            nans = nans + 1
                        End If
                    Next m
                Next j
            Next i
        Next k
        Return 0
ErrorHandler:
        g_message = "陰関数グラフの設定に問題があります。(set_igraph2D)"
        Return 1
    End Function

    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim n As Integer
        Dim max As Integer
        Dim f As String
        Dim tmp As String
        'メッセージ
        g_message = "解の計算に問題があります。"
        'Ｘ軸
        If txtMinx.Text = "" And txtMaxx.Text = "" And txtMesx.Text = "" Then
            g_message = "必ずx軸の設定をして下さい。"
            GoTo ErrorHandler
        End If
        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        mesx = valexp(0, set_expr(txtMesx.Text))
        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.xdiv = mesx
        max = 0
        '３つともPIか0だったらPI表示モード
        f = UCase(txtMinx.Text)
        If InStr(1, f, "PI", CompareMethod.Text) > 0 Or f = "0" Then
            max = max + 1
        End If
        f = UCase(txtMaxx.Text)
        If InStr(1, f, "PI", CompareMethod.Text) > 0 Or f = "0" Then
            max = max + 1
        End If
        f = UCase(txtMesx.Text)
        If InStr(1, f, "PI", CompareMethod.Text) > 0 Then
            max = max + 1
        End If
        If max = 3 Then
            g_axisdata.xpimode = 1
        Else
            g_axisdata.xpimode = 0
        End If
        'Ｙ軸
        If txtMiny.Text = "" And txtMaxy.Text = "" Or txtMesy.Text = "" Then
            g_message = "必ずy軸の設定をして下さい。"
            GoTo ErrorHandler
        End If
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        mesy = valexp(0, set_expr(txtMesy.Text))
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.ydiv = mesy
        max = 0
        '３つともPIか0だったらPI表示モード
        f = UCase(txtMiny.Text)
        If InStr(1, f, "PI", CompareMethod.Text) > 0 Or f = "0" Then
            max = max + 1
        End If
        f = UCase(txtMaxy.Text)
        If InStr(1, f, "PI", CompareMethod.Text) > 0 Or f = "0" Then
            max = max + 1
        End If
        f = UCase(txtMesy.Text)
        If InStr(1, f, "PI", CompareMethod.Text) > 0 Then
            max = max + 1
        End If
        If max = 3 Then
            g_axisdata.ypimode = 1
        Else
            g_axisdata.ypimode = 0
        End If
        'Ｚ軸
        minz = valexp(0, set_expr(txtMinz.Text))
        maxz = valexp(0, set_expr(txtMaxz.Text))
        mesz = valexp(0, set_expr(txtMesz.Text))
        Dim sres, sx, sy, res1, res2 As String
        Dim j, nc, imax, mode As Integer
        Dim sresf() As String  '残っているスクリプト
        Dim rowdata() As Integer
        If chkContour.Checked Then mode = 1 Else mode = 0
        'コメントをとる
        nc = txtFunc.Lines.Length
        ReDim sresf(nc - 1)
        j = 0
        For i = 0 To nc - 1
            tmp = txtFunc.Lines(i)
            tmp = UCase(DelSpace(tmp))
            If tmp <> "" Then
                If SLeft(tmp, 1) = "#" Then
                Else
                    sresf(j) = tmp : j = j + 1
                End If
            End If
        Next i
        imax = j
        ReDim Preserve sresf(imax - 1)
        ' Fixed capacity shared by the segments of all equations; set_igraph2D writes into it at
        ' index nans.
        ReDim ldata(300000)
        ' rowdata(j) is the first segment index of equation j and rowdata(j + 1) the index after
        ' its last, so each equation's segments form one contiguous block.
        ReDim rowdata(imax)
        rowdata(0) = 0
        nans = 0
        For j = 0 To imax - 1
            sres = sresf(j)
            n = InStr(1, sres, "=", CompareMethod.Text)
            ' Only the first = splits the line: X^2+Y^2=1 becomes X^2+Y^2-(1), whose zero set is
            ' the curve.
            If n > 0 Then
                sx = SLeft(sres, n - 1)
                sy = SRight(sres, Len(sres) - n)
                sres = sx & "-(" & sy & ")"
            End If
            i = set_igraph2D(mode, sres)
            If i = 1 Then GoTo ErrorHandler
            rowdata(j + 1) = nans
        Next j
        If nans = 0 Then
            g_message = "範囲内に解が見つかりません。"
            GoTo ErrorHandler
        End If
        ' Trims the buffer to the segments actually found; nans is at least 1 here.
        ReDim Preserve ldata(nans - 1)
        g_resgraphcaption = "２次元陰関数グラフ"
        g_graphtype = 24
        g_resgraphrow = nans
        g_resgraphcol = 5
        ' Row 0 holds the column headers and row i + 1 holds segment i; column 5 holds the
        ' equation index j, used as the group.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "x1"
        g_resgraphdata(0, 2) = "y1"
        g_resgraphdata(0, 3) = "x2"
        g_resgraphdata(0, 4) = "y2"
        g_resgraphdata(0, 5) = "Group"
        For j = 0 To imax - 1
            For i = rowdata(j) To rowdata(j + 1) - 1
                g_resgraphdata(i + 1, 1) = ldata(i).x(0)
                g_resgraphdata(i + 1, 2) = ldata(i).x(1)
                g_resgraphdata(i + 1, 3) = ldata(i).x(2)
                g_resgraphdata(i + 1, 4) = ldata(i).x(3)
                g_resgraphdata(i + 1, 4) = ldata(i).x(3)
                g_resgraphdata(i + 1, 5) = j   'グループ
            Next i
        Next j
        ' Any previous result window is disposed so only one exists. Options are set on the new
        ' form before pctGraph is refreshed, so the redraw uses them.
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph()
        If chkKeisen.Checked = True Then
            g_frmResultGraph.graph_subaxis = 1
        End If
        If chkColor.Checked = True Then
            g_frmResultGraph.divcolor = 2
        Else
            g_frmResultGraph.divcolor = 1
        End If
        If chkNofunc.Checked = True Then
            g_frmResultGraph.nofunc = 0
        Else
            g_frmResultGraph.nofunc = 1
        End If
        g_frmResultGraph.pctGraph.Refresh()
        g_frmResultGraph.Width = 416
        g_frmResultGraph.Height = 439
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmdClear_Click(sender As Object, e As System.EventArgs) Handles cmdClear.Click
        ' Resets both axes to -3..3 with step 1 (this graph has no automatic y axis).
        txtMinx.Text = "-3"
        txtMaxx.Text = "3"
        txtMesx.Text = "1"
        txtMiny.Text = "-3"
        txtMaxy.Text = "3"
        txtMesy.Text = "1"
    End Sub
    Private Sub cmdCL_Click(sender As Object, e As System.EventArgs) Handles cmdCL.Click
        ' Clears only the y axis, which must then be typed in again before the next graph.
        txtMiny.Text = ""
        txtMaxy.Text = ""
        txtMesy.Text = ""
    End Sub
End Class
