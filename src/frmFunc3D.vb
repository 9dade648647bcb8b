' Draws, analyses and explains two-variable functions z = f(X, Y) typed one per line in txtFunc.
' The form samples each function on an (nd+1)×(nd+1) grid for a 3D view, finds and classifies the
' stationary points of the first function, and computes its tangent plane at a given point. All
' the actions call the same expression helpers set_expr, set_param and valexp. Partial derivatives
' are built as text by central differences and then evaluated. Results leave the form only through
' globals: g_axisdata and the g_3Dgraph values for frmView3D, and the g_resgrid values for
' frmResultGrid. The value -9.99999999E+99 marks a missing, cut or failed value throughout.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmFunc3D
    Dim smaxx1, sminx1, smesx1 As String
    Dim smaxx2, sminx2, smesx2 As String
    Dim smaxy, sminy, smesy As String
    ''' <summary>
    ''' yfirst, ylast, ydiv and ynd are written by set_yaxis and read by cmdGraph just after
    ''' set_yaxis returns 0. They hold the auto-scaled z axis's first tick, last tick, tick step and
    ''' number of steps.
    ''' </summary>
    Dim yfirst, ylast, ydiv As Double
    Dim ynd As Integer
    Dim currentcolor As Color
    ''' <summary>
    ''' colorno counts the colours parsed in the current graph click, and colorset holds them in
    ''' order, one per function.
    ''' </summary>
    Dim colorno As Integer
    Dim colorset() As Integer
    ''' <summary>
    ''' Constructing the form makes it an MDI child of g_frmMDIAnalysis and shows it at once, so
    ''' callers only need New.
    ''' </summary>
    Public Sub New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    ''' <summary>
    ''' Clearing the global reference on dispose lets code that tests g_frmFunc3D see that no
    ''' instance is open.
    ''' </summary>
    Private Sub frmFunc3D_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        g_frmFunc3D = Nothing
    End Sub

    Private Sub frmFunc3D_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form 25 pixels below the top and 25 pixels in from the right edge of the MDI
        ' parent's width.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Reads the ranges and functions, then samples every function on the grid. It fixes the z axis
    ''' either from the boxes or by auto-scaling the samples, then copies the grid into
    ''' g_3Dgraphdata before replacing any open viewer. Every failure ends at ErrorHandler, which
    ''' shows whatever g_message holds at that moment.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGraph.Click
        Dim i, j, k, nd As Integer
        Dim nd_y, nd_z, posno As Integer
        Dim func(,) As Double
        Dim n As Integer
        Dim param() As String
        Dim ch As String
        Dim fno As Integer
        Dim zmax, zmin As Double
        Dim dx, x As Double

        On Error GoTo ErrorHandler

        ' Generic text for runtime errors caught by On Error. Validation steps below overwrite it
        ' before jumping or falling through to ErrorHandler.
        g_message = "処理できません。"

        ' A blank division box becomes 30. Any other entry must be positive after Val; for example
        ' "20" gives nd = 20, that is 21 sample points per axis.
        If txtDiv.Text = "" Then
            txtDiv.Text = "30"
            nd = 30
        Else
            If Val(txtDiv.Text) > 0 Then
                nd = CInt(Val(txtDiv.Text))
            Else
                g_message = "データの分割数に問題があります。"
                GoTo ErrorHandler
            End If
        End If
        ' These checks only set g_message. Control then leaves the If block and runs straight into
        ' ErrorHandler.
        If txtMinx.Text = "" Or txtMaxx.Text = "" Then
            g_message = "x軸の設定をして下さい。"
        ElseIf txtMiny.Text = "" Or txtMaxy.Text = "" Then
            g_message = "y軸の設定をして下さい。"
        Else
            posno = 0
            If txtMinz.Text = "" Then
                posno = posno + 1
            End If
            If txtMaxz.Text = "" Then
                posno = posno + 1
            End If
            ' posno counts blank z boxes. A count of 0 means a fixed z range and 2 means
            ' auto-scaling, while 1 (only one limit given) is rejected.
            If posno = 1 Then
                g_message = "z軸の設定をする場合は、下限と上限は入力して下さい。"
            Else
                posno = 0
                ch = UCase(txtMinx.Text)
                ' The x axis goes into pi mode only when both limits contain "PI" or are exactly
                ' "0". For example "0" and "2*PI", or "-PI" and "PI", give 1, while "-3" and "3"
                ' give 0. The y axis below uses the same rule.
                If InStr(1, ch, "PI", CompareMethod.Text) > 0 Or ch = "0" Then
                    posno = posno + 1
                End If
                ch = UCase(txtMaxx.Text)
                If InStr(1, ch, "PI", CompareMethod.Text) > 0 Or ch = "0" Then
                    posno = posno + 1
                End If
                If posno = 2 Then
                    g_axisdata.xpimode = 1
                Else
                    g_axisdata.xpimode = 0
                End If
                posno = 0
                ch = UCase(txtMiny.Text)
                If InStr(1, ch, "PI", CompareMethod.Text) > 0 Or ch = "0" Then
                    posno = posno + 1
                End If
                ch = UCase(txtMaxy.Text)
                If InStr(1, ch, "PI", CompareMethod.Text) > 0 Or ch = "0" Then
                    posno = posno + 1
                End If
                If posno = 2 Then
                    g_axisdata.ypimode = 1
                Else
                    g_axisdata.ypimode = 0
                End If
                ' The grid starts at xmin and steps up by xdiv.
                Dim xmin As Double = valexp(0, set_expr(txtMinx.Text))
                Dim xmax As Double = valexp(0, set_expr(txtMaxx.Text))

                ' A blank division box gives 5 axis divisions. This count only sets tick spacing,
                ' not the sampling.
                If txtXnd.Text = "" Then
                    nd_y = 5
                Else
                    nd_y = CInt(Val(txtXnd.Text))
                End If
                g_axisdata.xmin = xmin
                g_axisdata.xmax = xmax
                ' xdiv is the sampling step from nd, separate from the tick spacing
                ' g_axisdata.xdiv. For example -3 to 3 with nd = 30 samples every 0.2, while 5
                ' axis divisions put ticks 1.2 apart.
                Dim xdiv As Double = (xmax - xmin) / nd
                g_axisdata.xnd = nd_y
                g_axisdata.xdiv = (xmax - xmin) / g_axisdata.xnd

                Dim ymin As Double = valexp(0, set_expr(txtMiny.Text))
                Dim ymax As Double = valexp(0, set_expr(txtMaxy.Text))
                If txtYnd.Text = "" Then
                    nd_z = 5
                Else
                    nd_z = CInt(Val(txtYnd.Text))
                End If
                g_axisdata.ymin = ymin
                g_axisdata.ymax = ymax
                ' ystep is the y sampling step; like xdiv it uses nd, so both axes have nd+1
                ' samples.
                Dim ystep As Double = (ymax - ymin) / nd
                g_axisdata.ynd = nd_z
                g_axisdata.ydiv = (ymax - ymin) / g_axisdata.ynd
                ' Resetting colorno each click keeps colours from an earlier run out of the count
                ' check further down.
                colorno = 0
                Dim ss As String = ""
                ' Blank lines and lines starting with "#" are skipped. A COLOR line is not stored
                ' as a function, and because ss is overwritten, only the last one counts. All
                ' other lines are packed into param in order.
                n = txtFunc.Lines.Length
                ReDim param(n - 1)
                fno = 0
                For i = 0 To n - 1
                    ch = txtFunc.Lines(i)
                    If chkPorland.Checked Then
                        ch = UCase(ch)
                    Else
                        ch = UCase(DelSpace(ch))
                    End If
                    If ch <> "" Then
                        If SLeft(ch, 5) = "COLOR" Then
                            ss = SRight(ch, Len(ch) - 5)
                        ElseIf SLeft(ch, 1) = "#" Then
                            GoTo nextline
                        Else
                            param(fno) = ch
                            fno = fno + 1
                        End If
                    End If
nextline:
                Next i
                n = fno
                ' Shrinks param to the functions found. When none are found it becomes empty, and
                ' n = 0 is caught below.
                ReDim Preserve param(n - 1)
                If ss <> "" Then
                    ReDim colorset(n - 1)
                    ' The added trailing comma lets InStr find the last item. For example
                    ' "COLOR255,65280" with two functions gives ss = "255,65280," and colorset
                    ' {255, 65280}, so colorno = 2. An item that fails the CUInt then CInt
                    ' conversion raises an error that ends at ErrorHandler.
                    ss = ss & ","
                    fno = InStr(1, ss, ",", CompareMethod.Text)
                    Do While fno > 0 And colorno < n
                        colorset(colorno) = CInt(CUInt(SLeft(ss, fno - 1)))
                        colorno = colorno + 1
                        ss = SRight(ss, Len(ss) - fno)
                        fno = InStr(1, ss, ",", CompareMethod.Text)
                    Loop
                    g_colorno = colorno
                    ReDim g_colorset(n - 1)
                    For i = 0 To colorno - 1
                        g_colorset(i) = colorset(i)
                    Next i
                End If
                ' Colours are optional, but when given there must be exactly one per function.
                If colorno > 0 And colorno <> n Then
                    g_message = "色指定の数が違います。"
                    GoTo ErrorHandler
                End If
                If n = 0 Then
                    GoTo ErrorHandler
                End If
                ' With chkPorland checked the text is kept as typed but made to end with a space;
                ' otherwise set_expr converts it before any evaluation.
                For i = 0 To n - 1
                    If chkPorland.Checked Then
                        If SRight(param(i), 1) <> " " Then param(i) = param(i) & " "
                    Else
                        param(i) = set_expr(param(i))
                    End If
                Next i
                ' Function i takes rows i*(nd+1) to i*(nd+1)+nd. The row within the block is the x
                ' index j and the column is the y index k. For example two functions with nd = 30
                ' give 62 rows, with function 1 starting at row 31.
                ReDim func(n * (nd + 1) - 1, nd)
                Dim s(1) As String
                Dim v(1) As Double
                ' zmax is the upper limit from txtMaxz and zmin the lower limit from txtMinz. A
                ' blank box gives ±9.99999999E+99, so no sample is cut on that side.
                If txtMaxz.Text <> "" Then
                    zmax = valexp(0, set_expr(txtMaxz.Text))
                Else
                    zmax = 9.99999999 * (10 ^ +99)
                End If

                If txtMinz.Text <> "" Then
                    zmin = valexp(0, set_expr(txtMinz.Text))
                Else
                    zmin = -9.99999999 * (10 ^ +99)
                End If

                Dim dy As Double
                s(0) = "X"
                s(1) = "Y"
                For i = 0 To n - 1
                    For j = 0 To nd
                        For k = 0 To nd
                            v(0) = xmin + j * xdiv
                            v(1) = ymin + k * ystep
                            ' Substitutes the current X and Y values into the expression and
                            ' evaluates it. A result outside [zmin, zmax] becomes the sentinel, so
                            ' it counts as missing in the auto scan.
                            ch = set_param(param(i), 2, s, v)
                            x = valexp(0, ch)
                            If x > zmax Or x < zmin Then
                                x = -9.99999999 * (10 ^ +99)
                            End If
                            func(i * (nd + 1) + j, k) = x
                        Next k
                    Next j
                Next i
                ' Auto z starts with zmax at the sentinel and zmin at +9.99999999E+99, so any real
                ' sample replaces them, and sentinel samples are skipped. If every sample is the
                ' sentinel, zmax keeps that value and set_yaxis returns 1.
                If txtMinz.Text = "" Then
                    zmax = -1.0 * Math.Abs(-9.99999999 * (10 ^ +99))
                    zmin = Math.Abs(-9.99999999 * (10 ^ +99))
                    For i = 0 To n - 1
                        For j = 0 To nd
                            For k = 0 To nd
                                If func(i * (nd + 1) + j, k) <> -9.99999999 * (10 ^ +99) Then
                                    If zmax < func(i * (nd + 1) + j, k) Then zmax = func(i * (nd + 1) + j, k)
                                    If zmin > func(i * (nd + 1) + j, k) Then zmin = func(i * (nd + 1) + j, k)
                                End If
                            Next k
                        Next j
                    Next i
                    ' set_yaxis takes zmin and zmax ByRef and passes its tick results back through
                    ' the yfirst, ylast, ydiv and ynd fields.
                    posno = set_yaxis(zmin, zmax)
                    If posno = 1 Then
                        GoTo ErrorHandler
                    End If
                    g_axisdata.zmin = yfirst
                    g_axisdata.zmax = ylast
                    g_axisdata.znd = ynd
                    g_axisdata.zdiv = ydiv
                Else
                    ' With a fixed range the limits are read again from the boxes.
                    zmin = valexp(0, set_expr(txtMinz.Text))
                    zmax = valexp(0, set_expr(txtMaxz.Text))
                    g_axisdata.zmin = zmin
                    g_axisdata.zmax = zmax
                    ' A fixed z range also defaults to 5 divisions; for example 0 to 10 with 5
                    ' divisions gives zdiv = 2.
                    If txtZnd.Text = "" Then
                        nd_z = 5
                    Else
                        nd_z = CInt(Val(txtZnd.Text))
                    End If
                    g_axisdata.znd = nd_z
                    g_axisdata.zdiv = (g_axisdata.zmax - g_axisdata.zmin) / g_axisdata.znd
                End If

                g_3Dgraphcaption = "２変数関数グラフ"
                g_3Dgraphtype = 1
                g_currentcolor = currentcolor
                ' g_3Dgraphdata is sized one larger in each dimension and filled from index 1, so
                ' row 0 and column 0 are not written here.
                g_3Dgraphrow = n * (nd + 1)
                g_3Dgraphcol = nd + 1
                ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
                For i = 0 To n - 1
                    For j = 0 To nd
                        For k = 0 To nd
                            g_3Dgraphdata(i * (nd + 1) + j + 1, k + 1) = func(i * (nd + 1) + j, k)
                        Next k
                    Next j
                Next i
                ' The open viewer is replaced only after all the globals are set. The new viewer's
                ' mode flags come from chkStColor and chkIntegral, and its picture box is
                ' refreshed last.
                If Not IsNothing(g_frmView3D) Then
                    g_frmView3D.Dispose()
                End If
                g_frmView3D = New frmView3D
                If chkStColor.Checked Then
                    g_frmView3D.forecolormode = 0
                Else
                    g_frmView3D.forecolormode = 2
                End If
                g_frmView3D.forebackmode = 1
                If chkIntegral.Checked Then
                    g_frmView3D.integral = 1
                Else
                    g_frmView3D.integral = 0
                End If
                g_frmView3D.pctGraph.Refresh()
                Exit Sub
            End If
        End If

ErrorHandler:
        ' This is the single exit for all failures: it shows the current g_message.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Private Function set_func3D() As Integer
        On Error GoTo set_funcError
        Exit Function
set_funcError:
        set_func3D = 1
    End Function

    ''' <summary>
    ''' Blanking the z limits and divisions makes the next graph auto-scale z.
    ''' </summary>
    Private Sub cmdCL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCL.Click
        txtMinz.Text = ""
        txtMaxz.Text = ""
        txtZnd.Text = ""
    End Sub

    ''' <summary>
    ''' Turns a data range into axis ticks. stat_scale, called with dmin and dmax ByRef, supplies
    ''' the first tick gs_init and step gs_div. The loop counts steps until the tick passes dmax
    ''' less the tolerance g_err0. For example gs_init -2, gs_div 1 and dmax 2.5 give ticks -2 to 3,
    ''' so ynd = 5 and ylast = 3. Returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Private Function set_yaxis(ByRef dmin As Double, ByRef dmax As Double) As Integer
        On Error GoTo set_yaxisError
        Dim ywork As Double
        Dim dwork As Double
        Dim ret As Integer
        ' A sentinel limit means there is no usable data; the empty branch falls through to
        ' set_yaxisError, which returns 1.
        If dmin = (-9.99999999 * (10 ^ (+99))) Or dmax = (-9.99999999 * (10 ^ (+99))) Then
            'goto error
        Else
            ret = stat_scale(dmin, dmax)
            If ret = 1 Then
                GoTo set_yaxisError
            End If
            ydiv = gs_div
            dwork = dmax
            yfirst = gs_init
            ynd = 0
            ywork = yfirst
            Do While dwork > ywork - g_err0
                ywork = ywork + ydiv
                ynd += 1
            Loop
            ylast = ywork
            Exit Function
        End If
set_yaxisError:
        g_message = "y軸の設定に問題があります。(set_yaxis)"
        set_yaxis = 1
        Exit Function
    End Function

    ''' <summary>
    ''' Finds stationary points of the first function. It solves both partial derivatives = 0 from
    ''' random start points with eqsolver and merges nearby solutions. It classifies each point from
    ''' second differences and igen_vector2, keeps points inside the displayed ranges, sorts them
    ''' and shows them in frmResultGrid.
    ''' </summary>
    Private Sub cmdExtValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExtValue.Click
        Dim ch As String
        Dim ch1 As String
        Dim msg As String
        Dim buf(1) As String
        Dim chf1, chf2 As String
        Dim fno As Integer
        Dim ipoint, i, j, k, idif, iex, iexp, ntype, nsolve, ret As Integer
        Dim st As String
        Dim senko(1) As String
        Dim dmin(1) As Double
        Dim dmax(1) As Double
        Dim n As Integer
        On Error GoTo extvalueError
        g_message = "極値の計算に問題があります。"

        ' These are the central-difference step h as text, inserted straight into the derivative
        ' expressions.
        chf1 = "0.00000001"
        chf2 = "0.00000001"

        ' The lines are parsed as in cmdGraph, but only param(0), the first function, is used
        ' afterwards.
        fno = txtFunc.Lines.Length
        Dim param(fno - 1) As String
        n = 0
        For i = 0 To fno - 1
            ch = txtFunc.Lines(i)
            If chkPorland.Checked Then
                ch = UCase(ch)
            Else
                ch = UCase(DelSpace(ch))
            End If
            If ch <> "" Then
                If SLeft(ch, 5) = "COLOR" Then
                    ch1 = SRight(ch, Len(ch) - 5)
                Else
                    If SLeft(ch, 1) = "#" Then
                        GoTo nextline
                    End If
                    param(n) = ch
                    n = n + 1
                End If
            End If
nextline:
        Next
        st = param(0)
        iex = 0
        For i = 0 To 1
            buf(i) = st
            ' EXP is hidden as "@" so its X is not replaced. Every other X becomes "(X+h/2)" in
            ' buf(0) and "(X-h/2)" in buf(1), and the search resumes after the inserted text so it
            ' is not replaced again. For example "X*Y" becomes "(X+0.00000001/2)*Y".
            buf(i) = change_string(buf(i), "EXP", "@")
            ipoint = InStr(1, buf(i), "X", CompareMethod.Text)
            ' A function without X, or without Y in the next loop, sets iex and is rejected below.
            If ipoint = 0 Then
                iex = 1
            End If
            Do While ipoint > 0
                ch = SLeft(buf(i), ipoint - 1)
                ch1 = SRight(buf(i), Len(buf(i)) - ipoint)
                If i = 0 Then
                    msg = "(X+" & chf1 & "/2)"
                Else
                    msg = "(X-" & chf1 & "/2)"
                End If
                idif = Len(msg)
                buf(i) = ch & msg & ch1
                ipoint = InStr(ipoint + idif, buf(i), "X", CompareMethod.Text)
            Loop
            buf(i) = change_string(buf(i), "@", "EXP")
        Next i
        For i = 0 To 1
            senko(i) = st
            ipoint = InStr(1, senko(i), "Y", CompareMethod.Text)
            If ipoint = 0 Then
                iex = 1
            End If
            Do While ipoint > 0
                ch = SLeft(senko(i), ipoint - 1)
                ch1 = SRight(senko(i), Len(senko(i)) - ipoint)
                If i = 0 Then
                    msg = "(Y+" & chf2 & "/2)"
                Else
                    msg = "(Y-" & chf2 & "/2)"
                End If
                idif = Len(msg)
                senko(i) = ch & msg & ch1
                ipoint = InStr(ipoint + idif, senko(i), "Y", CompareMethod.Text)
            Loop
        Next i
        If iex = 1 Then
            g_message = "１変数の場合は計算できません。"
            GoTo extvalueError
        End If
        Dim dfdx(1) As String
        ' Each text has the form ((f at +h/2)-(f at -h/2))/h, the central-difference partial
        ' derivative in X and in Y.
        dfdx(0) = "((" & buf(0) & ")-(" & buf(1) & "))/" & chf1
        dfdx(1) = "((" & senko(0) & ")-(" & senko(1) & "))/" & chf2
        Dim dfexpr(1) As String
        For i = 0 To 1
            dfexpr(i) = set_expr(dfdx(i))
        Next
        ' Two equations in the two unknowns X and Y; v carries the start point into eqsolver and
        ' the point it reaches back out.
        ntype = 2
        iexp = 2
        Dim s(1) As String
        Dim v(1) As Double
        s(0) = "X"
        s(1) = "Y"
        Dim nmax As Integer
        ' txtLoop sets how many random starts are tried. b_solve keeps one column per distinct
        ' point and bcound counts how many starts reached each.
        nmax = CInt(Val(txtLoop.Text))
        Dim b_solve(1, nmax - 1) As Double
        Dim bcound(nmax) As Integer
        Dim iextrcur As Integer
        For i = 0 To nmax - 1
            bcound(i) = 0
        Next
        ' dmax holds the upper bounds (txtMaxx, txtMaxy) and dmin the lower bounds. A start point
        ' is dmin + Rnd*(dmax - dmin), uniform over the displayed range.
        dmax(0) = valexp(0, set_expr(txtMaxx.Text))
        dmin(0) = valexp(0, set_expr(txtMinx.Text))
        dmax(1) = valexp(0, set_expr(txtMaxy.Text))
        dmin(1) = valexp(0, set_expr(txtMiny.Text))

        ' chgmx is the merge tolerance. The shared settings maxloop, dx and looperror are assigned
        ' before eqsolver runs, and dx is also the step for the second differences below.
        Dim chgmx As Double = 0.0001
        maxloop = 100
        dx = 0.0001
        looperror = 0.00001

        For i = 0 To nmax - 1
            For j = 0 To iexp - 1
                v(j) = (dmax(j) - dmin(j)) * Rnd() + dmin(j)
            Next j

            ret = eqsolver(ntype, dfexpr, iexp, s, v)

            ' ret = 1 means this start gave no point, so nothing is stored for it.
            If ret = 1 Then
                GoTo nextloop
            End If
            If iextrcur = 0 Then
                For j = 0 To iexp - 1
                    b_solve(j, 0) = v(j)
                Next
                bcound(iextrcur) += 1
                iextrcur += 1
            Else
                ' A point merges with stored point k when every coordinate differs by at most
                ' chgmx. For example, with (1.0, 2.0) stored, (1.00005, 2.0) adds to its count but
                ' (1.0002, 2.0) becomes a new entry.
                idif = 0
                For k = 0 To iextrcur - 1
                    ret = 0
                    For j = 0 To iexp - 1
                        If Math.Abs(v(j) - b_solve(j, k)) > chgmx Then
                            ret = 1
                            Exit For
                        End If
                    Next j
                    If ret = 0 Then
                        bcound(k) += 1
                        idif = 1
                        Exit For
                    End If
                Next k
                If idif = 0 Then
                    For j = 0 To iexp - 1
                        b_solve(j, iextrcur) = v(j)
                    Next j
                    bcound(iextrcur) += 1
                    iextrcur += 1
                End If
            End If
nextloop:
        Next i
        If iextrcur = 0 Then
            g_message = "実数解が見つかりませんでした。"
            GoTo extvalueError
        End If
        ' Shrinks b_solve to the distinct points found; only the last dimension changes, as ReDim
        ' Preserve requires.
        ReDim Preserve b_solve(1, iextrcur - 1)
        Dim xsolve(1) As Double
        Dim ful_solve(iextrcur - 1) As Double
        Dim iful_solve(iextrcur - 1) As Integer
        Dim df1(1, 1) As Double
        Dim df2(1) As Double
        Dim df3(1, 1) As Double
        Dim wrk_df3(1, 1) As Double
        Dim ln_id(iextrcur - 1) As Integer

        ' dx_ext is both the band within which a df2 entry counts as zero and the margin of the
        ' range test.
        Dim dx_ext As Double = 0.0005
        ch1 = set_expr(st)

        ' For each point this stores f there in ful_solve and builds the 2×2 second-difference
        ' matrix df3 with step dx. It then gets df2 from igen_vector2 (ret 0 is failure) and sets
        ' the class code in ln_id.
        For k = 0 To iextrcur - 1
            For j = 0 To iexp - 1
                xsolve(j) = b_solve(j, k)
            Next

            ch = set_param(ch1, iexp, s, xsolve)
            ful_solve(k) = valexp(0, ch)
            For j = 0 To iexp - 1
                xsolve(j) = b_solve(j, k)
            Next
            For i = 0 To iexp - 1
                For j = 0 To iexp - 1
                    If i = j Then
                        For idif = 0 To 1
                            For iex = 0 To 1
                                xsolve(i) = b_solve(i, k) + (idif + iex - 1) * dx
                                ch = set_param(ch1, iexp, s, xsolve)
                                df1(idif, iex) = valexp(0, ch)
                            Next
                        Next
                        df3(i, j) = (df1(1, 1) - df1(1, 0) - df1(0, 1) + df1(0, 0)) / (dx ^ 2)
                        xsolve(i) = b_solve(i, k)
                    Else
                        For idif = 0 To 1
                            For iex = 0 To 1
                                xsolve(i) = b_solve(i, k) + idif * dx
                                xsolve(j) = b_solve(j, k) + iex * dx
                                ch = set_param(ch1, iexp, s, xsolve)
                                df1(idif, iex) = valexp(0, ch)
                            Next
                        Next
                    End If
                    ' Off the diagonal, df1 holds f at (x, y), (x+h, y), (x, y+h) and (x+h, y+h),
                    ' giving the mixed second difference over h².
                    df3(i, j) = (df1(1, 1) - df1(1, 0) - df1(0, 1) + df1(0, 0)) / (dx ^ 2)
                    xsolve(i) = b_solve(i, k)
                    xsolve(j) = b_solve(j, k)
                Next
            Next
            ret = igen_vector2(df3, iexp, df2, wrk_df3)
            If ret = 0 Then
                GoTo extvalueError
            End If
            ' Codes are 2 when both df2 entries exceed dx_ext and 1 when both are below -dx_ext.
            ' Opposite signs give 0, and an entry within ±dx_ext gives -1. The grid shows these as
            ' 極小, 極大, 鞍点 and 停留点他.
            If df2(0) > dx_ext Then
                ln_id(k) = 2
                For i = 1 To iexp - 1
                    If df2(i) <= dx_ext And df2(i) >= -dx_ext Then
                        ln_id(k) = -1
                        Exit For
                    ElseIf df2(i) < -dx_ext Then
                        ln_id(k) = 0
                        Exit For
                    End If
                Next
            ElseIf df2(0) < -dx_ext Then
                ln_id(k) = 1
                For i = 1 To iexp - 1
                    If df2(i) <= dx_ext And df2(i) >= -dx_ext Then
                        ln_id(k) = -1
                        Exit For
                    ElseIf df2(i) > -dx_ext Then
                        ln_id(k) = 0
                        Exit For
                    End If
                Next
            Else
                ln_id(k) = -1
            End If
            ' A point is kept only if each coordinate lies within [lower - dx_ext, upper +
            ' dx_ext].
            ret = 0
            For i = 0 To iexp - 1
                If b_solve(i, k) > dmax(i) + dx_ext Or b_solve(i, k) < dmin(i) - dx_ext Then
                    ret = 1
                    Exit For
                End If
            Next
            ' iful_solve marks the points that pass the range test; only these reach the result
            ' grid.
            If ret = 0 Then
                iful_solve(k) = 1
            Else
                iful_solve(k) = 0
            End If
        Next
        Dim bret(1, iextrcur - 1) As Double
        Dim bcnd(iextrcur - 1) As Integer
        Dim bext(iextrcur - 1) As Double
        Dim bext_id(iextrcur - 1) As Integer
        nsolve = 0
        For i = 0 To iextrcur - 1
            If iful_solve(i) = 1 Then
                For j = 0 To iexp - 1
                    ' Coordinates are rounded to four decimals through Format and Val; for example
                    ' 1.234567 becomes 1.2346.
                    bret(j, nsolve) = Val(Format(b_solve(j, i), "0.0000"))
                Next j
                bext(nsolve) = ful_solve(i)
                bext_id(nsolve) = ln_id(i)
                bcnd(nsolve) = bcound(i)
                nsolve += 1
            End If
        Next i
        If nsolve = 0 Then
            g_message = "範囲内に極値はありません。"
            GoTo extvalueError
        End If
        Dim w(nsolve - 1) As Double
        Dim iw(nsolve - 1) As Integer
        Dim ibasic(nsolve - 1) As Integer

        ' The first bubble_sort orders the indices iw by Y, and the second orders those by X into
        ' ibasic. Result column i therefore shows point iw(ibasic(i)).
        For i = 0 To nsolve - 1
            w(i) = bret(1, i)
            iw(i) = i
        Next
        iex = 0
        ret = bubble_sort(nsolve, w, iw, iex)
        If ret = 1 Then
            GoTo extvalueError
        End If
        For i = 0 To nsolve - 1
            w(i) = bret(0, iw(i))
            ibasic(i) = i
        Next
        iex = 0
        ret = bubble_sort(nsolve, w, ibasic, iex)
        If ret = 1 Then
            GoTo extvalueError
        End If

        ' Row 0 holds the column titles. Rows 1 to iexp hold the coordinates, row iexp+1 the
        ' value, row iexp+2 the class and row iexp+3 the number of starts that converged there.
        g_resgridrow = iexp + 3
        g_resgridcol = nsolve
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To nsolve - 1
            g_resgriddata(0, i + 1) = "解 " & Format(i + 1)
        Next
        For i = 0 To iexp - 1
            g_resgriddata(i + 1, 0) = s(i)
        Next
        g_resgriddata(iexp + 1, 0) = "極値"
        g_resgriddata(iexp + 2, 0) = "判定"
        g_resgriddata(iexp + 3, 0) = "収束解の個数"
        For i = 0 To nsolve - 1
            For j = 0 To iexp - 1
                g_resgriddata(j + 1, i + 1) = bret(j, iw(ibasic(i)))
            Next j
            g_resgriddata(iexp + 1, i + 1) = bext(iw(ibasic(i)))
            If bext_id(iw(ibasic(i))) = 2 Then
                g_resgriddata(iexp + 2, i + 1) = "極小"
            ElseIf bext_id(iw(ibasic(i))) = 1 Then
                g_resgriddata(iexp + 2, i + 1) = "極大"
            ElseIf bext_id(iw(ibasic(i))) = 0 Then
                g_resgriddata(iexp + 2, i + 1) = "鞍点"
            ElseIf bext_id(iw(ibasic(i))) = -1 Then
                g_resgriddata(iexp + 2, i + 1) = "停留点他"
            End If
            g_resgriddata(iexp + 3, i + 1) = bcnd(iw(ibasic(i)))
        Next i

        g_resgridcaption = "計算結果（表示範囲内極値）"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' The grid form is created after g_resgriddata and its size and caption globals are
        ' filled.
        g_frmResultGrid.set_format(1, 1, iexp + 1, nsolve, "0.0000")
        Exit Sub
extvalueError:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the colour form and keeps it in the global g_frmColorSet.
    ''' </summary>
    Private Sub cmdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColor.Click
        g_frmColorSet = New frmColorSet
    End Sub

    ''' <summary>
    ''' Computes the first function's value and tangent plane z = a*x + b*y + c at (txtX, txtY). a
    ''' and b are central-difference derivatives built as in cmdExtValue, and c = f - a*x0 - b*y0.
    ''' For example X*X+Y*Y at (1, 2) gives a ≈ 2, b ≈ 4 and f = 5, so c = -5. txtZ shows "5.000"
    ''' and txtTangent shows "2.000*x+4.000*y-5.000".
    ''' </summary>
    Private Sub cmdTangent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTangent.Click
        Dim ch, ch1, ch3, ch33 As String
        Dim buf(1) As String
        Dim chf1, chf2, chf3 As String
        Dim fno As Integer
        Dim ipoint, i, j, idif, iex, iexbuf, iexp As Integer
        Dim st As String
        Dim senko(1) As String
        Dim n As Integer
        On Error GoTo tangentError
        g_message = "接平面の計算に問題があります。"

        chf1 = "0.00000001"
        chf2 = "0.00000001"

        fno = txtFunc.Lines.Length
        Dim param(fno - 1) As String
        n = 0
        For i = 0 To fno - 1
            ch1 = txtFunc.Lines(i)
            If chkPorland.Checked Then
                ch1 = UCase(ch1)
            Else
                ch1 = UCase(DelSpace(ch1))
            End If
            If ch1 <> "" Then
                If SLeft(ch1, 5) = "COLOR" Then
                    ch33 = SRight(ch1, Len(ch1) - 5)
                Else
                    If SLeft(ch1, 1) = "#" Then
                        GoTo nextline
                    End If
                    param(n) = ch1
                    n = n + 1
                End If
            End If
nextline:
        Next
        st = param(0)
        iex = 0
        For i = 0 To 1
            buf(i) = st
            buf(i) = change_string(buf(i), "EXP", "@")
            ipoint = InStr(1, buf(i), "X", CompareMethod.Text)
            If ipoint = 0 Then
                iex = 1
            End If
            Do While ipoint > 0
                ch = SLeft(buf(i), ipoint - 1)
                ch1 = SRight(buf(i), Len(buf(i)) - ipoint)
                If i = 0 Then
                    ch3 = "(X+" & chf1 & "/2)"
                Else
                    ch3 = "(X-" & chf1 & "/2)"
                End If
                idif = Len(ch3)
                buf(i) = ch & ch3 & ch1
                ipoint = InStr(ipoint + idif, buf(i), "X", CompareMethod.Text)
            Loop
            buf(i) = change_string(buf(i), "@", "EXP")
        Next i
        For i = 0 To 1
            senko(i) = st
            ipoint = InStr(1, senko(i), "Y", CompareMethod.Text)
            If ipoint = 0 Then
                iex = 1
            End If
            Do While ipoint > 0
                ch = SLeft(senko(i), ipoint - 1)
                ch1 = SRight(senko(i), Len(senko(i)) - ipoint)
                If i = 0 Then
                    ch3 = "(Y+" & chf2 & "/2)"
                Else
                    ch3 = "(Y-" & chf2 & "/2)"
                End If
                idif = Len(ch3)
                senko(i) = ch & ch3 & ch1
                ipoint = InStr(ipoint + idif, senko(i), "Y", CompareMethod.Text)
            Loop
        Next i

        Dim dfdx(1) As String
        dfdx(0) = "((" & buf(0) & ")-(" & buf(1) & "))/" & chf1
        dfdx(1) = "((" & senko(0) & ")-(" & senko(1) & "))/" & chf2
        iexp = 2
        Dim s(1) As String
        Dim v(1) As Double
        s(0) = "X"
        s(1) = "Y"
        ' The point is read through set_expr and valexp, so the same expression syntax as the
        ' ranges is accepted.
        v(0) = valexp(0, set_expr(txtX.Text))
        v(1) = valexp(0, set_expr(txtY.Text))
        For i = 0 To 1
            ch = set_expr(dfdx(i))
            dfdx(i) = set_param(ch, iexp, s, v)
        Next
        ch = set_expr(st)
        ch = set_param(ch, iexp, s, v)
        Dim df(1) As Double
        df(0) = valexp(0, dfdx(0))
        ' A sentinel result counts as a failed evaluation. The first check's empty branch falls
        ' through to tangentError, and the later checks jump there.
        If df(0) = (-9.99999999 * (10 ^ +99)) Then
            'goto error
        Else
            df(1) = valexp(0, dfdx(1))
            If df(1) = (-9.99999999 * (10 ^ +99)) Then
                GoTo tangentError
            End If
            Dim fxy As Double = valexp(0, ch)
            If fxy = (-9.99999999 * (10 ^ +99)) Then
                GoTo tangentError
            End If
            Dim izero As Double = fxy - df(0) * v(0) - df(1) * v(1)

            ' A coefficient smaller than 1E-4 in size drops its term. A "+" is added only between
            ' terms, while negative values carry the minus sign from Format.
            If Math.Abs(df(0)) < 0.0001 Then
                ch1 = ""
            Else
                ch1 = Format(df(0), "0.000") & "*x"
            End If
            If Math.Abs(df(1)) < 0.0001 Then
                ch3 = ""
            Else
                If df(1) > 0 Then
                    If ch1 = "" Then
                        ch3 = Format(df(1), "0.000") & "*y"
                    Else
                        ch3 = "+" & Format(df(1), "0.000") & "*y"
                    End If
                Else
                    ch3 = Format(df(1), "0.000") & "*y"
                End If
            End If
            ' A near-zero constant is omitted unless both terms were dropped; then it is printed
            ' alone, so the text is never empty.
            If Math.Abs(izero) < 0.0001 Then
                If ch1 = "" And ch3 = "" Then
                    ch33 = Format(Math.Abs(izero), "0.000")
                Else
                    ch33 = ""
                End If
            Else
                If izero > 0 Then
                    If ch1 = "" And ch3 = "" Then
                        ch33 = Format(izero, "0.000")
                    Else
                        ch33 = "+" & Format(izero, "0.000")
                    End If
                Else
                    ch33 = Format(izero, "0.000")
                End If
            End If
            txtZ.Text = Format(fxy, "0.000")
            txtTangent.Text = ch1 & ch3 & ch33
            Exit Sub
        End If
tangentError:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Resets x and y to -3 to 3 and blanks the divisions and z limits, so defaults and z
    ''' auto-scaling apply next time.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtMinx.Text = "-3"
        txtMaxx.Text = "3"
        txtXnd.Text = ""
        txtMiny.Text = "-3"
        txtMaxy.Text = "3"
        txtYnd.Text = ""
        txtMinz.Text = ""
        txtMaxz.Text = ""
        txtZnd.Text = ""
    End Sub

    ''' <summary>
    ''' Works like cmdTangent, but reads txtFunc's first line directly, only upper-cased: there is
    ''' no DelSpace and no skipping of "#" or COLOR lines. It appends the plane to txtFunc as a new
    ''' line.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ch, ch1, ch3, ch33 As String
        Dim buf(1) As String
        Dim chf1, chf2, chf3 As String
        Dim fno As Integer
        Dim ipoint, i, j, idif, iex, iexbuf, iexp As Integer
        Dim st As String
        Dim senko(1) As String
        Dim n As Integer
        On Error GoTo tangentError
        g_message = "接平面の計算に問題があります。"

        chf1 = "0.00000001"
        chf2 = "0.00000001"

        st = UCase(txtFunc.Lines(0))
        iex = 0
        For i = 0 To 1
            buf(i) = st
            buf(i) = change_string(buf(i), "EXP", "@")
            ipoint = InStr(1, buf(i), "X", CompareMethod.Text)
            If ipoint = 0 Then
                iex = 1
            End If
            Do While ipoint > 0
                ch = SLeft(buf(i), ipoint - 1)
                ch1 = SRight(buf(i), Len(buf(i)) - ipoint)
                If i = 0 Then
                    ch3 = "(X+" & chf1 & "/2)"
                Else
                    ch3 = "(X-" & chf1 & "/2)"
                End If
                idif = Len(ch3)
                buf(i) = ch & ch3 & ch1
                ipoint = InStr(ipoint + idif, buf(i), "X", CompareMethod.Text)
            Loop
            buf(i) = change_string(buf(i), "@", "EXP")
        Next i
        For i = 0 To 1
            senko(i) = st
            ipoint = InStr(1, senko(i), "Y", CompareMethod.Text)
            If ipoint = 0 Then
                iex = 1
            End If
            Do While ipoint > 0
                ch = SLeft(senko(i), ipoint - 1)
                ch1 = SRight(senko(i), Len(senko(i)) - ipoint)
                If i = 0 Then
                    ch3 = "(Y+" & chf2 & "/2)"
                Else
                    ch3 = "(Y-" & chf2 & "/2)"
                End If
                idif = Len(ch3)
                senko(i) = ch & ch3 & ch1
                ipoint = InStr(ipoint + idif, senko(i), "Y", CompareMethod.Text)
            Loop
        Next i
        Dim dfdx(1) As String
        dfdx(0) = "((" & buf(0) & ")-(" & buf(1) & "))/" & chf1
        dfdx(1) = "((" & senko(0) & ")-(" & senko(1) & "))/" & chf2
        iexp = 2
        Dim s(1) As String
        Dim v(1) As Double
        s(0) = "X"
        s(1) = "Y"
        v(0) = valexp(0, set_expr(txtX.Text))
        v(1) = valexp(0, set_expr(txtY.Text))
        For i = 0 To 1
            ch = set_expr(dfdx(i))
            dfdx(i) = set_param(ch, iexp, s, v)
        Next
        ch = set_expr(st)
        ch = set_param(ch, iexp, s, v)
        Dim df(1) As Double
        df(0) = valexp(0, dfdx(0))
        If df(0) = (-9.99999999 * (10 ^ +99)) Then
            'goto error
        Else
            df(1) = valexp(0, dfdx(1))
            If df(1) = (-9.99999999 * (10 ^ +99)) Then
                GoTo tangentError
            End If
            Dim fxy As Double = valexp(0, ch)
            If fxy = (-9.99999999 * (10 ^ +99)) Then
                GoTo tangentError
            End If
            Dim izero As Double = fxy - df(0) * v(0) - df(1) * v(1)

            If Math.Abs(df(0)) < 0.0001 Then
                ch1 = ""
            Else
                ch1 = Format(df(0), "0.000") & "*x"
            End If
            If Math.Abs(df(1)) < 0.0001 Then
                ch3 = ""
            Else
                If df(1) > 0 Then
                    If ch1 = "" Then
                        ch3 = Format(df(1), "0.000") & "*y"
                    Else
                        ch3 = "+" & Format(df(1), "0.000") & "*y"
                    End If
                Else
                    ch3 = Format(df(1), "0.000") & "*y"
                End If
            End If
            If Math.Abs(izero) < 0.0001 Then
                If ch1 = "" And ch3 = "" Then
                    ch33 = Format(Math.Abs(izero), "0.000")
                Else
                    ch33 = ""
                End If
            Else
                If izero > 0 Then
                    If ch1 = "" And ch3 = "" Then
                        ch33 = Format(izero, "0.000")
                    Else
                        ch33 = "+" & Format(izero, "0.000")
                    End If
                Else
                    ch33 = Format(izero, "0.000")
                End If
            End If
            ' The appended line becomes one more function for cmdGraph, so a COLOR line must then
            ' list one more colour or the count check fails.
            txtFunc.Text = txtFunc.Text & g_crlf & ch1 & ch3 & ch33
            Exit Sub
        End If
tangentError:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub
End Class
