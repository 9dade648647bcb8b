' Computes numerical integrals for the expressions and ranges entered on this MDI child form, and
' can hand the same inputs to a graphing form instead. The result is one of two kinds: a triple
' integral of f with a cylindrical or spherical volume factor, or the length, area or volume
' joined to the origin of a curve or surface given in Cartesian, cylindrical or spherical form.
' cmdCalc_Click prepares expression text with set_expr, fills in U, V and W values with set_param
' and evaluates each point with valexp. The coordinate radio handlers set the labels, which
' measures can be chosen and the default division counts, and cmdCalc_Click reads those controls
' directly. Option Compare Text makes this class's string comparisons case-insensitive.
Option Compare Text

Public Class frmIntegralR3D
    ''' <summary>
    ''' Resets the global g_frmIntegralR3D so it no longer refers to this disposed form.
    ''' </summary>
    Private Sub frmIntegral_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmIntegralR3D = Nothing
    End Sub

    ''' <summary>
    ''' The constructor attaches the form to g_frmMDIAnalysis and shows it, so creating the form is
    ''' enough to display it; g_frmMDIAnalysis must already exist at that point.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmIntegral_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the parent, 25 pixels in from the parent's outer
        ' width.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        ' Starts in the Cartesian layout that rdbCoord1_CheckedChanged also sets, but leaves the
        ' selected measure and the division counts unchanged.
        lblFunc1.Text = " x ="
        lblFunc2.Text = " y ="
        lblFunc3.Text = " z ="
        lblRange1.Text = "u"
        lblRange2.Text = "v"
        lblRange3.Text = " "

        rdbdv.Enabled = True
        rdbds.Enabled = True
        rdbdl.Enabled = True
        ' The triple-integral measure is offered only after rdbCoord4 or rdbCoord5 is chosen.
        rdbdv3.Enabled = False
    End Sub

    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        ' Validation failures and runtime errors both end at ErrorHandler1. Each validation
        ' overwrites g_message before it jumps, so any other error shows this generic text.
        On Error GoTo ErrorHandler1
        g_message = "定積分の計算に問題があります。"

        Dim i As Integer, j As Integer, k As Integer
        Dim umin As Double, umax As Double, du As Double
        Dim vmin As Double, vmax As Double, dv As Double
        Dim wmin As Double, wmax As Double, dw As Double
        Dim v As Double
        Dim VName(2) As String, Value(2) As Double
        Dim sLine As String
        Dim sx As String, sy As String
        Dim smin1 As String, smax1 As String
        Dim smin2 As String, smax2 As String
        Dim smin3 As String, smax3 As String
        Dim stu As String, stv As String, stw As String
        Dim stp As String, stpz As String, stq As String
        Dim IRange As Integer
        Dim nu As Integer, nv As Integer, nw As Integer
        Dim dval As Double
        Dim dx2 As Double, dy2 As Double, dz2 As Double
        Dim hx2 As Double, hy2 As Double, hz2 As Double
        Dim rr As Double, ex As Double, ey As Double, ez As Double
        Dim r1 As Double, r2 As Double, s1 As Double, s2 As Double

        txtValue.Text = ""

        '変数配列のセット
        Dim rows As Integer = txtIntegrand.Lines.Length
        ' func has one slot per line of the text box, but only the first cfunc slots are filled;
        ' any later slots stay Nothing.
        Dim func(rows - 1) As String
        Dim cfunc As Integer = 0
        For i = 0 To rows - 1
            sLine = txtIntegrand.Lines(i)
            ' Spaces are removed and the case is folded only for this test. The stored entry is
            ' the original line, and a line whose first non-space character is # is skipped as a
            ' comment.
            sLine = UCase(DelSpace(sLine))
            If sLine <> "" Then
                If SLeft(sLine, 1) = "#" Then
                Else
                    ' Order matters: entries 0, 1 and 2 become the first, second and third
                    ' coordinate, or f alone for rdbCoord4 and rdbCoord5.
                    func(cfunc) = txtIntegrand.Lines(i)
                    cfunc = cfunc + 1
                End If
            End If
        Next
        rows = cfunc

        sx = ""
        sy = ""
        smin1 = ""
        smax1 = ""
        smin2 = ""
        smax2 = ""
        smin3 = ""
        smax3 = ""

        ' IRange is a bit mask: 1 for the first range, 2 for the second and 4 for the third, each
        ' set only when both its min and max boxes are non-empty. Filling the first and third
        ' ranges gives 5, which matches none of the branches below and fails the range check of
        ' every measure later.
        IRange = 0
        If txtMin1.Text <> "" And txtMax1.Text <> "" Then
            IRange += 1
        End If
        If txtMin2.Text <> "" And txtMax2.Text <> "" Then
            IRange += 2
        End If
        If txtMin3.Text <> "" And txtMax3.Text <> "" Then
            IRange += 4
        End If
        If IRange = 0 Then
            g_message = "積分領域を入力して下さい。"
            GoTo ErrorHandler1
        ElseIf IRange = 1 Then
            ' Val returns 0 for non-numeric text, and the assignment to Integer rounds the value;
            ' a count with remainder 1 is rejected as odd.
            nu = Val(txtDiv1.Text)
            If nu Mod 2 = 1 Then
                g_message = "分割数は偶数で入力して下さい。"
                GoTo ErrorHandler1
            End If
            ' Bounds are expressions, not only numbers: set_expr prepares the text and valexp(0,
            ' ...) evaluates it.
            sx = set_expr(txtMin1.Text)
            sy = set_expr(txtMax1.Text)
            umin = valexp(0, sx)
            umax = valexp(0, sy)
            ' For example, bounds 0 and 1 with 200 divisions give du = 0.005.
            du = (umax - umin) / nu
        ElseIf IRange = 2 Then
            nv = Val(txtDiv2.Text)
            If nv Mod 2 = 1 Then
                g_message = "分割数は偶数で入力して下さい。"
                GoTo ErrorHandler1
            End If
            sx = set_expr(txtMin2.Text)
            sy = set_expr(txtMax2.Text)
            vmin = valexp(0, sx)
            vmax = valexp(0, sy)
            dv = (vmax - vmin) / nv
        ElseIf IRange = 3 Then
            smin1 = set_expr(txtMin1.Text)
            smax1 = set_expr(txtMax1.Text)
            smin2 = set_expr(txtMin2.Text)
            smax2 = set_expr(txtMax2.Text)
            umin = valexp(0, smin1)
            umax = valexp(0, smax1)
            vmin = valexp(0, smin2)
            vmax = valexp(0, smax2)
            nu = Val(txtDiv1.Text)
            nv = Val(txtDiv2.Text)
            du = (umax - umin) / nu
            dv = (vmax - vmin) / nv
        ElseIf IRange = 7 Then
            smin1 = set_expr(txtMin1.Text)
            smax1 = set_expr(txtMax1.Text)
            smin2 = set_expr(txtMin2.Text)
            smax2 = set_expr(txtMax2.Text)
            smin3 = set_expr(txtMin3.Text)
            smax3 = set_expr(txtMax3.Text)
            umin = valexp(0, smin1)
            umax = valexp(0, smax1)
            vmin = valexp(0, smin2)
            vmax = valexp(0, smax2)
            wmin = valexp(0, smin3)
            wmax = valexp(0, smax3)
            nu = Val(txtDiv1.Text)
            nv = Val(txtDiv2.Text)
            nw = Val(txtDiv3.Text)
            du = (umax - umin) / nu
            dv = (vmax - vmin) / nv
            dw = (wmax - wmin) / nw
        End If

        ' Triple-integral branch: it needs all three ranges and reads every bound and count again.
        If rdbCoord4.Checked = True Or rdbCoord5.Checked = True Then
            If IRange <> 7 Then
                g_message = "すべての積分領域を設定して下さい。"
                GoTo ErrorHandler1
            End If
            smin1 = set_expr(txtMin1.Text)
            smax1 = set_expr(txtMax1.Text)
            smin2 = set_expr(txtMin2.Text)
            smax2 = set_expr(txtMax2.Text)
            smin3 = set_expr(txtMin3.Text)
            smax3 = set_expr(txtMax3.Text)
            umin = valexp(0, smin1)
            umax = valexp(0, smax1)
            vmin = valexp(0, smin2)
            vmax = valexp(0, smax2)
            wmin = valexp(0, smin3)
            wmax = valexp(0, smax3)
            nu = Val(txtDiv1.Text)
            nv = Val(txtDiv2.Text)
            nw = Val(txtDiv3.Text)
            du = (umax - umin) / nu
            dv = (vmax - vmin) / nv
            dw = (wmax - wmin) / nw

            ' Only the first expression is used as f. The factor u, or u^2*sin(v), is the volume
            ' element of cylindrical coordinates (u as radius) or spherical coordinates (u as
            ' radius, v as polar angle). With f = 1, u from 0 to 1, v from 0 to pi and w from 0 to
            ' 2*pi, the spherical case gives about 4.18879, which is 4π/3.
            stu = func(0)
            If rdbCoord4.Checked = True Then
                stu = "(" & stu & ")*u"
            ElseIf rdbCoord5.Checked = True Then
                stu = "(" & stu & ")*u^2*sin(v)"
            End If
            stu = set_expr(stu)

            VName(0) = "U"
            VName(1) = "V"
            VName(2) = "W"
            ' VName and Value pair by index, so U, V and W take Value(0), Value(1) and Value(2)
            ' when set_param substitutes them.
            v = 0

            For i = 0 To nu - 1
                ' Midpoint rule: each sample sits at the centre of its cell, so umin=0 and du=0.01
                ' give 0.005, 0.015 and so on. The default 100 divisions per axis mean one million
                ' evaluations.
                Value(0) = umin + du * (i + 0.5)
                For j = 0 To nv - 1
                    Value(1) = vmin + dv * (j + 0.5)
                    For k = 0 To nw - 1
                        Value(2) = wmin + dw * (k + 0.5)
                        '積分関数をセット
                        stp = set_param(stu, 3, VName, Value)
                        '積分値
                        dval = valexp(0, stp)
                        ' A sample whose value equals -9.99999999E+99 adds nothing, so the sum
                        ' covers only the other cells.
                        If dval <> -9.99999999E+99 Then
                            v = v + dval * du * dv * dw
                        End If
                    Next k
                Next j
            Next i

            lblResult.Text = "積分結果"
            ' g_dec sets only the displayed precision; v itself is not rounded.
            txtValue.Text = Format(v, g_dec)
        Else
            ' Curve and surface branch: length needs the first range and an even count, and area
            ' and volume need the first two ranges. The needed bounds are read again for the
            ' chosen measure.
            If rdbds.Checked = True Or rdbdv.Checked = True Then
                If IRange <> 3 And IRange <> 7 Then
                    g_message = "上２つの積分領域を設定して下さい。"
                    GoTo ErrorHandler1
                End If
                smin1 = set_expr(txtMin1.Text)
                smax1 = set_expr(txtMax1.Text)
                smin2 = set_expr(txtMin2.Text)
                smax2 = set_expr(txtMax2.Text)
                umin = valexp(0, smin1)
                umax = valexp(0, smax1)
                vmin = valexp(0, smin2)
                vmax = valexp(0, smax2)
                nu = Val(txtDiv1.Text)
                nv = Val(txtDiv2.Text)
                du = (umax - umin) / nu
                dv = (vmax - vmin) / nv
            ElseIf rdbdl.Checked = True Then
                If IRange <> 1 And IRange <> 3 And IRange <> 7 Then
                    g_message = "一番上の積分領域を設定して下さい。"
                    GoTo ErrorHandler1
                End If
                nu = Val(txtDiv1.Text)
                If nu Mod 2 = 1 Then
                    g_message = "分割数は偶数で入力して下さい。"
                    GoTo ErrorHandler1
                End If
                sx = set_expr(txtMin1.Text)
                sy = set_expr(txtMax1.Text)
                umin = valexp(0, sx)
                umax = valexp(0, sy)
                du = (umax - umin) / nu
            End If

            stu = ""
            stv = ""
            stw = ""
            Dim xt(nu) As Double, yt(nv) As Double, zt(nw) As Double
            ' The expressions are mapped to Cartesian x, y and z. Cartesian uses the three lines
            ' as given, cylindrical reads them as r, θ and z, and spherical reads them as r, θ
            ' (polar, from the z axis) and Φ. If the text box has fewer than three lines, indexing
            ' func raises an error that goes to ErrorHandler1.
            If rdbCoord1.Checked = True Then
                stu = func(0)
                stv = func(1)
                stw = func(2)
            ElseIf rdbCoord2.Checked = True Then
                stu = "(" & func(0) & ")*cos(" & func(1) & ")"
                stv = "(" & func(0) & ")*sin(" & func(1) & ")"
                stw = func(2)
            ElseIf rdbCoord3.Checked = True Then
                stu = "(" & func(0) & ")*sin(" & func(1) & ")*cos(" & func(2) & ")"
                stv = "(" & func(0) & ")*sin(" & func(1) & ")*sin(" & func(2) & ")"
                stw = "(" & func(0) & ")*cos(" & func(1) & ")"
            End If
            ' set_expr runs once on each assembled Cartesian expression; set_param then fills
            ' values into these prepared strings at every grid point.
            stu = set_expr(stu)
            stv = set_expr(stv)
            stw = set_expr(stw)

            If rdbdv.Checked = True Or rdbds.Checked = True Then
                ' The corner grid has (nu+1) x (nv+1) points at u = umin + du*i and v = vmin +
                ' dv*j. It includes both ends of each range, unlike the midpoint samples of the
                ' triple integral.
                Dim xt2(nu, nv) As Double, yt2(nu, nv) As Double, zt2(nu, nv) As Double
                VName(0) = "U"
                VName(1) = "V"
                For i = 0 To nu
                    Value(0) = umin + du * i
                    For j = 0 To nv
                        Value(1) = vmin + dv * j
                        stp = set_param(stu, 2, VName, Value)
                        stpz = set_param(stv, 2, VName, Value)
                        stq = set_param(stw, 2, VName, Value)
                        xt2(i, j) = valexp(0, stp)
                        yt2(i, j) = valexp(0, stpz)
                        zt2(i, j) = valexp(0, stq)
                    Next j
                Next i
                v = 0
                ' Each cell is split along the diagonal from (i+1,j) to (i,j+1) into two
                ' triangles, one with its corner at (i,j) and one at (i+1,j+1). The whole cell is
                ' skipped if any of its twelve corner coordinates equals -9.99999999E+99.
                For i = 0 To nu - 1
                    For j = 0 To nv - 1
                        If xt2(i, j) <> -9.99999999E+99 And _
                           xt2(i + 1, j) <> -9.99999999E+99 And _
                           xt2(i, j + 1) <> -9.99999999E+99 And _
                           xt2(i + 1, j + 1) <> -9.99999999E+99 And _
                           yt2(i, j) <> -9.99999999E+99 And _
                           yt2(i + 1, j) <> -9.99999999E+99 And _
                           yt2(i, j + 1) <> -9.99999999E+99 And _
                           yt2(i + 1, j + 1) <> -9.99999999E+99 And _
                           zt2(i, j) <> -9.99999999E+99 And _
                           zt2(i + 1, j) <> -9.99999999E+99 And _
                           zt2(i, j + 1) <> -9.99999999E+99 And _
                           zt2(i + 1, j + 1) <> -9.99999999E+99 _
                        Then
                            ' d is the edge from corner (i,j) toward (i+1,j), and h is the edge
                            ' from (i,j) toward (i,j+1).
                            dx2 = xt2(i + 1, j) - xt2(i, j)
                            dy2 = yt2(i + 1, j) - yt2(i, j)
                            dz2 = zt2(i + 1, j) - zt2(i, j)
                            hx2 = xt2(i, j + 1) - xt2(i, j)
                            hy2 = yt2(i, j + 1) - yt2(i, j)
                            hz2 = zt2(i, j + 1) - zt2(i, j)
                            If rdbdv.Checked = True Then
                                rr = (xt2(i, j) ^ 2 + yt2(i, j) ^ 2 + zt2(i, j) ^ 2) ^ 0.5
                                ' A corner at the origin adds no volume; any nonzero rr then gives zero.
                                If rr = 0 Then rr = 1
                                ex = xt2(i, j) / rr
                                ey = yt2(i, j) / rr
                                ez = zt2(i, j) / rr
                                r1 = rr
                                ' e is the unit vector to the corner, so |e·(d×h)|/2 is the
                                ' triangle's area projected onto the plane normal to e. r1*s1/3
                                ' then equals |p·(d×h)|/6, the volume of the tetrahedron formed
                                ' with the origin. For example p=(0,0,1), d=(1,0,0) and h=(0,1,0)
                                ' give rr=1, s1=0.5 and a volume of 1/6. Math.Abs makes every
                                ' piece count as positive, whichever side of the surface faces the
                                ' origin.
                                s1 = Math.Abs(ex * (dy2 * hz2 - hy2 * dz2) + _
                                              ey * (dz2 * hx2 - hz2 * dx2) + _
                                              ez * (dx2 * hy2 - hx2 * dy2)) / 2
                            ElseIf rdbds.Checked = True Then
                                ' For area, the two edge vectors go to triangles3 and its result
                                ' is added as this triangle's share.
                                s1 = triangles3(dx2, dy2, dz2, hx2, hy2, hz2)
                            End If
                            ' The second triangle has its corner at (i+1,j+1) with edges back to
                            ' (i+1,j) and (i,j+1). The two triangles share the diagonal and
                            ' together cover the cell.
                            dx2 = xt2(i + 1, j) - xt2(i + 1, j + 1)
                            dy2 = yt2(i + 1, j) - yt2(i + 1, j + 1)
                            dz2 = zt2(i + 1, j) - zt2(i + 1, j + 1)
                            hx2 = xt2(i, j + 1) - xt2(i + 1, j + 1)
                            hy2 = yt2(i, j + 1) - yt2(i + 1, j + 1)
                            hz2 = zt2(i, j + 1) - zt2(i + 1, j + 1)
                            If rdbdv.Checked = True Then
                                rr = (xt2(i + 1, j + 1) ^ 2 + _
                                      yt2(i + 1, j + 1) ^ 2 + _
                                      zt2(i + 1, j + 1) ^ 2) ^ 0.5
                                If rr = 0 Then rr = 1
                                ex = xt2(i + 1, j + 1) / rr
                                ey = yt2(i + 1, j + 1) / rr
                                ez = zt2(i + 1, j + 1) / rr
                                r2 = rr
                                s2 = Math.Abs(ex * (dy2 * hz2 - hy2 * dz2) + _
                                              ey * (dz2 * hx2 - hz2 * dx2) + _
                                              ez * (dx2 * hy2 - hx2 * dy2)) / 2
                            ElseIf rdbds.Checked = True Then
                                s2 = triangles3(dx2, dy2, dz2, hx2, hy2, hz2)
                            End If
                            If rdbdv.Checked = True Then
                                '四角形の対角線を結ぶ体積で立体を分割
                                '原点を通る法線で三角形を法線方向へ移動した高さが体積
                                v = v + r1 * s1 / 3 _
                                      + r2 * s2 / 3
                            ElseIf rdbds.Checked = True Then
                                ' The area is the sum of both triangles of every cell that was not
                                ' skipped.
                                v = v + s1 + s2
                            End If
                        End If
                    Next j
                Next i
                If rdbdv.Checked = True Then
                    lblResult.Text = "積分結果（原点を結ぶ体積）"
                ElseIf rdbds.Checked = True Then
                    lblResult.Text = "積分結果（面積）"
                End If
                txtValue.Text = Format(v, g_dec)
            ElseIf rdbdl.Checked = True Then
                ' Curve: nu+1 points are taken along u only, and the sum of straight chord lengths
                ' between neighbours approximates the arc length. For x=u, y=0, z=0 over 0 to 1
                ' the result is exactly 1 for any nu.
                Dim xt3(nu) As Double, yt3(nu) As Double, zt3(nu) As Double
                VName(0) = "U"
                For i = 0 To nu
                    Value(0) = umin + du * i
                    stp = set_param(stu, 1, VName, Value)
                    stpz = set_param(stv, 1, VName, Value)
                    stq = set_param(stw, 1, VName, Value)
                    xt3(i) = valexp(0, stp)
                    yt3(i) = valexp(0, stpz)
                    zt3(i) = valexp(0, stq)
                Next i
                v = 0
                For i = 0 To nu - 1
                    ' A segment is dropped if either of its endpoints has a coordinate equal to
                    ' -9.99999999E+99.
                    If xt3(i) <> -9.99999999E+99 And _
                       yt3(i) <> -9.99999999E+99 And _
                       zt3(i) <> -9.99999999E+99 And _
                       xt3(i + 1) <> -9.99999999E+99 And _
                       yt3(i + 1) <> -9.99999999E+99 And _
                       zt3(i + 1) <> -9.99999999E+99 _
                    Then
                        dx2 = xt3(i + 1) - xt3(i)
                        dy2 = yt3(i + 1) - yt3(i)
                        dz2 = zt3(i + 1) - zt3(i)
                        s1 = (dx2 ^ 2 + dy2 ^ 2 + dz2 ^ 2) ^ 0.5
                        v = v + s1
                    End If
                Next i
                lblResult.Text = "積分結果（曲線長）"
                txtValue.Text = Format(v, g_dec)
            End If
        End If

        ' Keeps the success path from falling through into the message handler.
        Exit Sub
ErrorHandler1:
        MsgBox(g_message, vbExclamation)
        Exit Sub
    End Sub

    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        ' This handler computes nothing. It only checks that some range is filled and that the
        ' coordinate form can be drawn, then copies the inputs onto g_frmFuncR3D.
        On Error GoTo ErrorHandler1
        g_message = "定積分の計算に問題があります。"

        Dim i As Integer
        Dim VName(1) As String, Value(1) As Double
        Dim sw As String
        Dim IRange As Integer

        '変数配列のセット
        Dim VName2(0) As String, Value2(0) As Double
        Dim s2 As String = "", s4 As String = ""
        Dim s5 As String = "", s7 As String = ""
        Dim s8 As String = "", sA As String = ""
        Dim rows As Integer
        Dim cfunc As Integer

        IRange = 0
        If txtMin1.Text <> "" And txtMax1.Text <> "" Then
            IRange += 1
        End If
        If txtMin2.Text <> "" And txtMax2.Text <> "" Then
            IRange += 2
        End If
        If txtMin3.Text <> "" And txtMax3.Text <> "" Then
            IRange += 4
        End If
        If IRange = 0 Then
            g_message = "積分領域を入力して下さい。"
            GoTo ErrorHandler1
        End If

        '変数配列のセット
        rows = txtIntegrand.Lines.Length
        Dim func(rows - 1) As String
        cfunc = 0
        ' Unlike cmdCalc_Click, this count also includes lines starting with #.
        For i = 0 To rows - 1
            sw = txtIntegrand.Lines(i)
            sw = UCase(DelSpace(sw))
            If sw <> "" Then
                func(cfunc) = txtIntegrand.Lines(i)
                cfunc = cfunc + 1
            End If
        Next

        rows = cfunc

        ' The rdbCoord4 and rdbCoord5 triple integrals stop here with a message, before the graph
        ' form is created or changed.
        If rdbCoord4.Checked = True Or rdbCoord5.Checked = True Then
            g_message = "この場合グラフに表示できません。"
            GoTo ErrorHandler1
        End If

        ' The graph form is created only if none is referenced; otherwise the existing one is
        ' reused, so its other settings stay as they were.
        If IsNothing(g_frmFuncR3D) Then
            g_frmFuncR3D = New frmFuncR3D
        End If

        g_frmFuncR3D.Focus()
        g_frmFuncR3D.chkStColor.Checked = False
        ' Only coordinate forms 1 to 3 reach this point, and the chosen one is mirrored onto the
        ' graph form.
        If rdbCoord1.Checked = True Then
            g_frmFuncR3D.rdbCoord1.Checked = True
        ElseIf rdbCoord2.Checked = True Then
            g_frmFuncR3D.rdbCoord2.Checked = True
        ElseIf rdbCoord3.Checked = True Then
            g_frmFuncR3D.rdbCoord3.Checked = True
        End If

        If rdbdv.Checked = True Or rdbds.Checked = True Then
            g_frmFuncR3D.txtMin1.Text = txtMin1.Text
            g_frmFuncR3D.txtMax1.Text = txtMax1.Text
            g_frmFuncR3D.txtMin2.Text = txtMin2.Text
            g_frmFuncR3D.txtMax2.Text = txtMax2.Text
        ElseIf rdbdl.Checked = True Then
            g_frmFuncR3D.txtMin1.Text = txtMin1.Text
            g_frmFuncR3D.txtMax1.Text = txtMax1.Text
            ' A curve is passed as a surface whose second range runs from 0 to 0, so only u
            ' varies.
            g_frmFuncR3D.txtMin2.Text = "0"
            g_frmFuncR3D.txtMax2.Text = "0"
        End If

        ' Copies the raw text, including blank lines and # lines.
        g_frmFuncR3D.txtFunc.Text = txtIntegrand.Text
        Exit Sub

ErrorHandler1:
        MsgBox(g_message, vbExclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Clears the bounds and the result but keeps the division counts and the expressions.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtMin1.Text = ""
        txtMax1.Text = ""
        txtMin2.Text = ""
        txtMax2.Text = ""
        txtMin3.Text = ""
        txtMax3.Text = ""
        txtValue.Text = ""
    End Sub

    ''' <summary>
    ''' Cartesian layout with three expressions of u and v. Switching here sets the measure back to
    ''' area and both counts to 200, which discards edited counts. The handler does not test
    ''' Checked, so it also runs when this button is cleared.
    ''' </summary>
    Private Sub rdbCoord1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCoord1.CheckedChanged
        lblFunc1.Text = " x ="
        lblFunc2.Text = " y ="
        lblFunc3.Text = " z ="
        lblRange1.Text = "u"
        lblRange2.Text = "v"
        lblRange3.Text = " "

        rdbdv.Enabled = True
        rdbds.Enabled = True
        rdbdl.Enabled = True
        rdbdv3.Enabled = False
        rdbds.Checked = True
        txtDiv1.Text = "200"
        txtDiv2.Text = "200"
    End Sub

    ''' <summary>
    ''' Cylindrical layout: the first two lines are r and θ, which cmdCalc_Click expands with cos
    ''' and sin.
    ''' </summary>
    Private Sub rdbCoord2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCoord2.CheckedChanged
        lblFunc1.Text = " r ="
        lblFunc2.Text = "θ="
        lblFunc3.Text = " z ="
        lblRange1.Text = "u"
        lblRange2.Text = "v"
        lblRange3.Text = " "

        rdbdv.Enabled = True
        rdbds.Enabled = True
        rdbdl.Enabled = True
        rdbdv3.Enabled = False
        rdbds.Checked = True
        txtDiv1.Text = "200"
        txtDiv2.Text = "200"
    End Sub

    ''' <summary>
    ''' Spherical layout: θ is the polar angle (cos θ gives z) and Φ is the azimuth.
    ''' </summary>
    Private Sub rdbCoord3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCoord3.CheckedChanged
        lblFunc1.Text = " r ="
        lblFunc2.Text = "θ="
        lblFunc3.Text = "Φ="
        lblRange1.Text = "u"
        lblRange2.Text = "v"
        lblRange3.Text = " "

        rdbdv.Enabled = True
        rdbds.Enabled = True
        rdbdl.Enabled = True
        rdbdv3.Enabled = False
        rdbds.Checked = True
        txtDiv1.Text = "200"
        txtDiv2.Text = "200"
    End Sub

    ''' <summary>
    ''' Cylindrical triple integral: only rdbdv3 can be chosen, the third range w is shown, and each
    ''' count defaults to 100.
    ''' </summary>
    Private Sub rdbCoord4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCoord4.CheckedChanged
        lblFunc1.Text = " f ="
        lblFunc2.Text = " "
        lblFunc3.Text = " "
        lblRange1.Text = "u"
        lblRange2.Text = "v"
        lblRange3.Text = "w"

        rdbdv.Enabled = False
        rdbds.Enabled = False
        rdbdl.Enabled = False
        rdbdv3.Enabled = True
        rdbdv3.Checked = True
        txtDiv1.Text = "100"
        txtDiv2.Text = "100"
        txtDiv3.Text = "100"
    End Sub

    ''' <summary>
    ''' Spherical triple integral with the same controls as rdbCoord4; cmdCalc_Click tells the two
    ''' apart by the u^2*sin(v) factor.
    ''' </summary>
    Private Sub rdbCoord5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCoord5.CheckedChanged
        lblFunc1.Text = " f ="
        lblFunc2.Text = " "
        lblFunc3.Text = " "
        lblRange1.Text = "u"
        lblRange2.Text = "v"
        lblRange3.Text = "w"

        rdbdv.Enabled = False
        rdbds.Enabled = False
        rdbdl.Enabled = False
        rdbdv3.Enabled = True
        rdbdv3.Checked = True
        txtDiv1.Text = "100"
        txtDiv2.Text = "100"
        txtDiv3.Text = "100"
    End Sub

    ''' <summary>
    ''' Clears only the expressions; the ranges and counts stay.
    ''' </summary>
    Private Sub cmdClearfun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearfun.Click
        txtIntegrand.Text = ""
    End Sub
End Class
