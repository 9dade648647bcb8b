' Builds 3D fractal geometry and hands it to a 3D viewer through shared global graph fields.
' cmdRepeat runs an iterated function system: it reads affine maps and weights from the current
' grid page, picks a map per step with selfunc and records each point. cmdRecursive reads a
' command list from the grid or, through set_gdata, from the text editor. It then lets koch walk
' that list recursively like a turtle, turning with change_dp and change_dn and writing lines or
' cube faces into gp up to maxelement. Both paths fill g_3Dgraphdata and then recreate
' g_frmView3D; set_color must have filled mycolor before either runs.
Option Compare Text
Imports System.Math

Public Class frmFractal

    ''' <summary>
    ''' c holds an integer color from color_to_int and x1..x3 are coordinates. The same structure
    ''' also carries direction vectors (heading and normal), and for those c is not used.
    ''' </summary>
    Public Structure GPoint
        Dim c As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim x3 As Double
    End Structure
    ''' <summary>
    ''' First index is the element number. Second index is the vertex within the element: 0..1 for a
    ''' line, 0..3 for a CFRAC face, and only 0 in cmdRepeat.
    ''' </summary>
    Private gp(,) As GPoint
    ''' <summary>
    ''' Sixteen colors, indexed by recursion depth Mod 16 or by map index Mod 16.
    ''' </summary>
    Dim mycolor() As System.Drawing.Color
    ''' <summary>
    ''' Number of affine maps; each map takes three grid rows.
    ''' </summary>
    Private nfunc As Integer
    Private nf As Integer
    ''' <summary>
    ''' Cumulative weights: ps(i) is the sum of the weights of maps 0..i.
    ''' </summary>
    Private ps() As Double
    Private nrepeat As Integer
    ''' <summary>
    ''' Recursion order from txtOrder. koch draws its final segments at this depth and returns at
    ''' once at depth nfractal+1.
    ''' </summary>
    Private nfractal As Integer
    ''' <summary>
    ''' Raw parameter text per command, kept only when it contains RND so that it can be evaluated
    ''' again on every koch call.
    ''' </summary>
    Private params() As String
    ''' <summary>
    ''' Parameter value, evaluated once, for commands without RND.
    ''' </summary>
    Private paramv() As Double
    ''' <summary>
    ''' Heading, normal and position saved by SEPARATE, one slot per recursion depth (1..nfractal).
    ''' </summary>
    Private gdp() As GPoint
    Private gdn() As GPoint
    Private gps() As GPoint
    Private tdeg() As Double
    Private pdeg() As Double
    Private dratio() As Double
    ''' <summary>
    ''' Uppercased command keywords with blank and # lines removed. A COPY entry is rewritten to
    ''' NOTHING while drawing, and the next click rebuilds the array.
    ''' </summary>
    Private faction() As String
    Private paramrnd() As Integer
    ''' <summary>
    ''' Number of valid entries in faction; the per-command arrays are larger than this.
    ''' </summary>
    Private ndraw As Integer
    Private maxelement As Integer
    ''' <summary>
    ''' Initial heading and normal, restored by RESET and START.
    ''' </summary>
    Private startdp As GPoint
    Private startdn As GPoint
    Private gtablerow As Integer
    Private gtablecol As Integer
    ''' <summary>
    ''' Command table: row 0 is a header, and rows 1..gtablerow hold the command in column 1 and its
    ''' parameter in column 2.
    ''' </summary>
    Private gtable(,) As String
    ''' <summary>
    ''' Next free row of gp, shared by every recursion level, so elements are stored in drawing
    ''' order.
    ''' </summary>
    Private nc As Integer
    Private theta As Double
    Private phi As Double

    ''' <summary>
    ''' Clears the global reference so that other code sees the form as closed.
    ''' </summary>
    Private Sub frmFractal_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmFractal = Nothing
    End Sub

    ''' <summary>
    ''' Places the form at the top right of the MDI parent with a 25 pixel margin and fills the
    ''' color combo, preselecting its second entry.
    ''' </summary>
    Private Sub frmFractal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        Top = 0
        Left = g_frmMDIAnalysis.Width - Me.Width - 25
        ' Sixteen entries match the Mod 16 indexing used when elements are colored.
        ReDim mycolor(15)
        cmbColor.Items.Clear()
        For i = 0 To g_maxcolor - 1
            cmbColor.Items.Add(g_colorname(i))
        Next i
        cmbColor.Text = cmbColor.Items(1)
    End Sub
    ''' <summary>
    ''' Constructing the form also makes it an MDI child and shows it, so callers only need New.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化コードを追加します。
        MdiParent = g_frmMDIAnalysis
        Show()

    End Sub
    ''' <summary>
    ''' Returns the index of the first cumulative interval that holds r. Example: weights 0.2, 0.3,
    ''' 0.5 give ps 0.2, 0.5, 1.0; r = 0.35 fails i = 0 and falls in [0.2, 0.5), so the result is 1.
    ''' If r is past the last ps, because the weights add up to less than 1, j stays 0 and map 0
    ''' takes the remainder.
    ''' </summary>
    Private Function selfunc(ByVal r As Double) As Integer
        Dim i As Integer
        Dim j As Integer
        j = 0
        For i = 0 To nfunc - 1
            If i = 0 Then
                If r < ps(i) Then
                    j = i
                    Exit For
                End If
            Else
                If r >= ps(i - 1) And r < ps(i) Then
                    j = i
                    Exit For
                End If
            End If
        Next i
        selfunc = j
    End Function
    ''' <summary>
    ''' Chaos game: each new point is A_i·p + b_i of the previous point, with map i chosen at random
    ''' according to the weights.
    ''' </summary>
    Private Sub cmdRepeat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepeat.Click
        On Error GoTo errproc
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim q As Integer
        Dim exp As String
        Dim a(,,) As Double
        Dim b(,) As Double

        ' Seeds the random generator with a constant before the point loop.
        Randomize(1.0#)
        ' Grid layout: row 1 holds the start point in columns 2..4. Map i uses rows 3i+2..3i+4:
        ' column 1 of its first row is the weight, columns 2..4 are the matrix rows and column 5
        ' is the translation. For example, 10 rows give (10-1)\3 = 3 maps, and leftover rows are
        ' ignored.
        nfunc = (g_rownumber(g_currentpage) - 1) \ 3
        ReDim ps(nfunc - 1)
        ReDim a(nfunc - 1, 2, 2)
        ReDim b(nfunc - 1, 2)
        For i = 0 To nfunc - 1
            If i = 0 Then
                ps(i) = g_grid(g_currentpage, 3 * i + 2, 1)
            Else
                ps(i) = ps(i - 1) + g_grid(g_currentpage, 3 * i + 2, 1)
            End If
            For j = 0 To 2
                For k = 0 To 2
                    ' Each coefficient cell is an expression, normalized by set_exp and evaluated
                    ' by valexp.
                    exp = set_exp(g_grid(g_currentpage, 3 * i + 2 + j, k + 2))
                    a(i, j, k) = valexp(0, exp)
                Next k
                exp = set_exp(g_grid(g_currentpage, 3 * i + 2 + j, 5))
                b(i, j) = valexp(0, exp)
            Next j
        Next i
        ' nrepeat counts every point, the start point included.
        nrepeat = Val(txtRepeat.Text)
        ReDim gp(nrepeat - 1, 0)
        ' Point 0 is the start point from grid row 1, colored with the first palette entry.
        gp(0, 0).c = color_to_int(mycolor(0))
        gp(0, 0).x1 = g_grid(g_currentpage, 1, 2)
        gp(0, 0).x2 = g_grid(g_currentpage, 1, 3)
        gp(0, 0).x3 = g_grid(g_currentpage, 1, 4)
        For q = 1 To nrepeat - 1
            ' Picks the map for this step, and the point's color follows that map index.
            i = selfunc(Rnd())
            gp(q, 0).c = color_to_int(mycolor(i Mod 16))
            gp(q, 0).x1 = b(i, 0)
            gp(q, 0).x2 = b(i, 1)
            gp(q, 0).x3 = b(i, 2)
            ' Each coordinate is the translation plus one matrix row multiplied by the previous
            ' point.
            gp(q, 0).x1 = gp(q, 0).x1 + a(i, 0, 0) * gp(q - 1, 0).x1 + _
                                        a(i, 0, 1) * gp(q - 1, 0).x2 + _
                                        a(i, 0, 2) * gp(q - 1, 0).x3
            gp(q, 0).x2 = gp(q, 0).x2 + a(i, 1, 0) * gp(q - 1, 0).x1 + _
                                        a(i, 1, 1) * gp(q - 1, 0).x2 + _
                                        a(i, 1, 2) * gp(q - 1, 0).x3
            gp(q, 0).x3 = gp(q, 0).x3 + a(i, 2, 0) * gp(q - 1, 0).x1 + _
                                        a(i, 2, 1) * gp(q - 1, 0).x2 + _
                                        a(i, 2, 2) * gp(q - 1, 0).x3
        Next q
        ' Fills the shared graph table: row 0 holds headers, and rows 1..nrepeat hold the vertex
        ' count (1), the color and x, y, z.
        g_3Dgraphcaption = "フラクタル"
        g_3Dgraphtype = 3
        g_3Dgraphrow = nrepeat
        g_3Dgraphcol = 5
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        g_3Dgraphdata(0, 1) = "点個数"
        g_3Dgraphdata(0, 2) = "区分"
        g_3Dgraphdata(0, 3) = "x"
        g_3Dgraphdata(0, 4) = "y"
        g_3Dgraphdata(0, 5) = "z"
        For k = 0 To nrepeat - 1
            g_3Dgraphdata(k + 1, 1) = "1"
            g_3Dgraphdata(k + 1, 2) = gp(k, 0).c
            g_3Dgraphdata(k + 1, 3) = gp(k, 0).x1
            g_3Dgraphdata(k + 1, 4) = gp(k, 0).x2
            g_3Dgraphdata(k + 1, 5) = gp(k, 0).x3
        Next k
        ' Recreates the viewer so that it reads the new global data.
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D()
        g_frmView3D.forecolormode = 2
        g_frmView3D.pctGraph.Refresh()
        Exit Sub
' Any runtime error here, for example from a bad cell expression or nrepeat below 1, ends in a
' message box showing g_message.
errproc:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Turns the heading dp1. Side vector s = dp1 × dn1 is normalized, and the result is cos t·dp1
    ''' + sin t·(−sin p·dn1 + cos p·s). With p = 0 this rotates dp1 by t degrees toward s, around
    ''' dn1. Example: dp1 = (1,0,0), dn1 = (0,1,0) gives s = (0,0,1), and t = 90 gives roughly
    ''' (0,0,1). dp1 parallel to dn1 makes nv zero.
    ''' </summary>
    Private Function change_dp(ByVal dp1 As GPoint, ByVal dn1 As GPoint, ByVal tdeg As Double, ByVal pdeg As Double) As GPoint
        Dim dp As GPoint
        Dim t As Double
        Dim p As Double
        Dim dn As GPoint
        Dim nv As Double

        t = tdeg * 3.14159265358979 / 180
        p = pdeg * 3.14159265358979 / 180
        dn.x1 = dp1.x2 * dn1.x3 - dp1.x3 * dn1.x2
        dn.x2 = dp1.x3 * dn1.x1 - dp1.x1 * dn1.x3
        dn.x3 = dp1.x1 * dn1.x2 - dp1.x2 * dn1.x1
        nv = ((dn.x1 ^ 2) + (dn.x2 ^ 2) + (dn.x3 ^ 2)) ^ 0.5
        dn.x1 = dn.x1 / nv
        dn.x2 = dn.x2 / nv
        dn.x3 = dn.x3 / nv
        dp.x1 = Cos(t) * (dp1.x1) + Sin(t) * (-Sin(p) * dn1.x1 + Cos(p) * dn.x1)
        dp.x2 = Cos(t) * (dp1.x2) + Sin(t) * (-Sin(p) * dn1.x2 + Cos(p) * dn.x2)
        dp.x3 = Cos(t) * (dp1.x3) + Sin(t) * (-Sin(p) * dn1.x3 + Cos(p) * dn.x3)
        change_dp = dp
    End Function
    ''' <summary>
    ''' Rolls the normal dn1 around the heading: cos p·dn1 + sin p·(dp1 × dn1 normalized), and tdeg
    ''' is not used. Example: dp1 = (1,0,0), dn1 = (0,1,0) and p = 90 give roughly (0,0,1); p = 0
    ''' returns dn1 unchanged.
    ''' </summary>
    Private Function change_dn(ByVal dp1 As GPoint, ByVal dn1 As GPoint, ByVal tdeg As Double, ByVal pdeg As Double) As GPoint
        Dim dn As GPoint
        Dim t As Double
        Dim p As Double
        Dim dn2 As GPoint
        Dim nv As Double

        t = tdeg * 3.14159265358979 / 180
        p = pdeg * 3.14159265358979 / 180
        dn2.x1 = dp1.x2 * dn1.x3 - dp1.x3 * dn1.x2
        dn2.x2 = dp1.x3 * dn1.x1 - dp1.x1 * dn1.x3
        dn2.x3 = dp1.x1 * dn1.x2 - dp1.x2 * dn1.x1
        nv = ((dn2.x1 ^ 2) + (dn2.x2 ^ 2) + (dn2.x3 ^ 2)) ^ 0.5
        dn2.x1 = dn2.x1 / nv
        dn2.x2 = dn2.x2 / nv
        dn2.x3 = dn2.x3 / nv
        dn.x1 = Cos(p) * (dn1.x1) + Sin(p) * dn2.x1
        dn.x2 = Cos(p) * (dn1.x2) + Sin(p) * dn2.x2
        dn.x3 = Cos(p) * (dn1.x3) + Sin(p) * dn2.x3
        change_dn = dn
    End Function
    ''' <summary>
    ''' Unit vector from p1 to p2. Example: p1 at the origin and p2 = (3,4,0) give l = 5 and
    ''' (0.6,0.8,0). Coincident points make l zero.
    ''' </summary>
    Private Function set_dp(ByVal p1 As GPoint, ByVal p2 As GPoint) As GPoint
        Dim l As Double
        Dim dp As GPoint

        l = ((p2.x1 - p1.x1) ^ 2 + (p2.x2 - p1.x2) ^ 2 + (p2.x3 - p1.x3) ^ 2) ^ 0.5
        dp.x1 = (p2.x1 - p1.x1) / l
        dp.x2 = (p2.x2 - p1.x2) / l
        dp.x3 = (p2.x3 - p1.x3) / l
        set_dp = dp
    End Function
    ''' <summary>
    ''' Draws one generation of the pattern along segment p1→p2 at depth no, starting at 1. Each
    ''' move command steps by its ratio times the segment length, and recursive commands call koch
    ''' again on the sub-segment they just walked. Returns 0 on success and 1 on an unknown command,
    ''' an overflowed gp or a runtime error, with g_message set; every level passes a 1 straight up.
    ''' </summary>
    Private Function koch(ByVal no As Integer, ByVal p1 As GPoint, ByVal p2 As GPoint, ByVal dn As GPoint) As Integer
        On Error GoTo errproc
        Dim q As Integer
        Dim nr As Integer
        Dim v() As Double
        ' pt(q) is the position before command q and pt(q+1) the position after it, so ndraw+1
        ' entries are needed.
        Dim pt(ndraw) As GPoint
        Dim exp As String
        Dim t As Double
        Dim nv As Double
        Dim dp As GPoint
        Dim ndp As GPoint
        Dim ndn As GPoint

        ReDim v(ndraw - 1)
        ' Depth past the order draws nothing; FRACP and FRACT reach this level from the final
        ' depth.
        If no = nfractal + 1 Then
            koch = 0
            Exit Function
        End If
        pt(0).x1 = p1.x1
        pt(0).x2 = p1.x2
        pt(0).x3 = p1.x3
        ' The segment length scales every ratio. Example: p1 at the origin, p2 = (1,0,0) and FRAC
        ' 1/3 give steps of length 1/3.
        nv = ((p2.x1 - p1.x1) ^ 2 + (p2.x2 - p1.x2) ^ 2 + (p2.x3 - p1.x3) ^ 2) ^ 0.5
        For q = 0 To ndraw - 1
            ' These commands do not move the turtle, so their parameter, an angle or nothing, is
            ' read in the second loop instead.
            If faction(q) = "TURN" Or faction(q) = "ROTATE" Or _
               faction(q) = "SEPARATE" Or faction(q) = "RETURN" Or _
               faction(q) = "RESET" Or faction(q) = "START" Then
                v(q) = 0#
            Else
                ' Parameters containing RND are evaluated again on every call, so each sub-segment
                ' can get a different length.
                If paramrnd(q) = 0 Then
                    v(q) = nv * paramv(q)
                Else
                    exp = set_exp(params(q))
                    v(q) = nv * valexp(0, exp)
                End If
            End If
        Next q
        ' ndp and ndn are local copies, so turns made at this level do not change the caller's
        ' heading.
        dp = set_dp(p1, p2)
        ndp = dp
        ndn = dn
        For q = 0 To ndraw - 1
            ' FRAC draws the step only at the final depth and otherwise replaces it with a smaller
            ' copy of the whole pattern.
            If faction(q) = "FRAC" Or faction(q) = "FRACF" Then
                pt(q + 1).x1 = pt(q).x1 + (v(q) * ndp.x1)
                pt(q + 1).x2 = pt(q).x2 + (v(q) * ndp.x2)
                pt(q + 1).x3 = pt(q).x3 + (v(q) * ndp.x3)
                If no = nfractal Then
                    gp(nc, 0).x1 = pt(q).x1
                    gp(nc, 0).x2 = pt(q).x2
                    gp(nc, 0).x3 = pt(q).x3
                    gp(nc, 1).x1 = pt(q + 1).x1
                    gp(nc, 1).x2 = pt(q + 1).x2
                    gp(nc, 1).x3 = pt(q + 1).x3
                    ' Color comes from the depth, so depth 1 uses mycolor(0).
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    gp(nc, 1).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    ' Reaching the cap stops the whole drawing, because the 1 returned here ends
                    ' each calling level in turn.
                    If nc >= maxelement Then GoTo overproc
                Else
                    nr = koch(no + 1, pt(q), pt(q + 1), ndn)
                    If nr = 1 Then
                        GoTo overproc
                    End If
                End If
            ElseIf faction(q) = "FRACP" Then
                pt(q + 1).x1 = pt(q).x1 + (v(q) * ndp.x1)
                pt(q + 1).x2 = pt(q).x2 + (v(q) * ndp.x2)
                pt(q + 1).x3 = pt(q).x3 + (v(q) * ndp.x3)
                nr = koch(no + 1, pt(q), pt(q + 1), ndn)
                If nr = 1 Then
                    GoTo overproc
                End If
            ElseIf faction(q) = "FRACT" Then
                pt(q + 1).x1 = pt(q).x1 + (v(q) * ndp.x1)
                pt(q + 1).x2 = pt(q).x2 + (v(q) * ndp.x2)
                pt(q + 1).x3 = pt(q).x3 + (v(q) * ndp.x3)
                gp(nc, 0).x1 = pt(q).x1
                gp(nc, 0).x2 = pt(q).x2
                gp(nc, 0).x3 = pt(q).x3
                gp(nc, 1).x1 = pt(q + 1).x1
                gp(nc, 1).x2 = pt(q + 1).x2
                gp(nc, 1).x3 = pt(q + 1).x3
                gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                gp(nc, 1).c = color_to_int(mycolor((no - 1) Mod 16))
                nc = nc + 1
                If nc >= maxelement Then GoTo overproc
                nr = koch(no + 1, pt(q), pt(q + 1), ndn)
                If nr = 1 Then GoTo overproc
            ElseIf faction(q) = "FRACC" Then
                pt(q + 1) = p2
                If no = nfractal Then
                    gp(nc, 0).x1 = pt(q).x1
                    gp(nc, 0).x2 = pt(q).x2
                    gp(nc, 0).x3 = pt(q).x3
                    gp(nc, 1).x1 = pt(q + 1).x1
                    gp(nc, 1).x2 = pt(q + 1).x2
                    gp(nc, 1).x3 = pt(q + 1).x3
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    gp(nc, 1).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    If nc >= maxelement Then GoTo overproc
                Else
                    nr = koch(no + 1, pt(q), pt(q + 1), ndn)
                    If nr = 1 Then
                        GoTo overproc
                    End If
                End If
            ElseIf faction(q) = "COPY" Then
                If no = 1 Then
                    faction(q) = "NOTHING"
                    pt(q + 1).x1 = pt(q).x1 + (v(q) * ndp.x1)
                    pt(q + 1).x2 = pt(q).x2 + (v(q) * ndp.x2)
                    pt(q + 1).x3 = pt(q).x3 + (v(q) * ndp.x3)
                    nr = koch(1, pt(q), pt(q + 1), ndn)
                    If nr = 1 Then
                        GoTo overproc
                    End If
                End If
            ElseIf faction(q) = "NOTHING" Then
                pt(q + 1) = pt(q)
            ElseIf faction(q) = "GO" Or faction(q) = "GOT" Then
                pt(q + 1).x1 = pt(q).x1 + (v(q) * ndp.x1)
                pt(q + 1).x2 = pt(q).x2 + (v(q) * ndp.x2)
                pt(q + 1).x3 = pt(q).x3 + (v(q) * ndp.x3)
                gp(nc, 0).x1 = pt(q).x1
                gp(nc, 0).x2 = pt(q).x2
                gp(nc, 0).x3 = pt(q).x3
                gp(nc, 1).x1 = pt(q + 1).x1
                gp(nc, 1).x2 = pt(q + 1).x2
                gp(nc, 1).x3 = pt(q + 1).x3
                gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                gp(nc, 1).c = color_to_int(mycolor((no - 1) Mod 16))
                nc = nc + 1
                If nc >= maxelement Then GoTo overproc
            ElseIf faction(q) = "GOF" Then
                pt(q + 1).x1 = pt(q).x1 + (v(q) * ndp.x1)
                pt(q + 1).x2 = pt(q).x2 + (v(q) * ndp.x2)
                pt(q + 1).x3 = pt(q).x3 + (v(q) * ndp.x3)
                If no = nfractal Then
                    gp(nc, 0).x1 = pt(q).x1
                    gp(nc, 0).x2 = pt(q).x2
                    gp(nc, 0).x3 = pt(q).x3
                    gp(nc, 1).x1 = pt(q + 1).x1
                    gp(nc, 1).x2 = pt(q + 1).x2
                    gp(nc, 1).x3 = pt(q + 1).x3
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    gp(nc, 1).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    If nc >= maxelement Then GoTo overproc
                End If
            ElseIf faction(q) = "GOC" Then
                pt(q + 1) = p2
                gp(nc, 0).x1 = pt(q).x1
                gp(nc, 0).x2 = pt(q).x2
                gp(nc, 0).x3 = pt(q).x3
                gp(nc, 1).x1 = pt(q + 1).x1
                gp(nc, 1).x2 = pt(q + 1).x2
                gp(nc, 1).x3 = pt(q + 1).x3
                gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                gp(nc, 1).c = color_to_int(mycolor((no - 1) Mod 16))
                nc = nc + 1
                If nc >= maxelement Then GoTo overproc
            ElseIf faction(q) = "JUMP" Then
                pt(q + 1).x1 = pt(q).x1 + (v(q) * ndp.x1)
                pt(q + 1).x2 = pt(q).x2 + (v(q) * ndp.x2)
                pt(q + 1).x3 = pt(q).x3 + (v(q) * ndp.x3)
            ElseIf faction(q) = "CFRAC" Then
                pt(q + 1).x1 = pt(q).x1 + (v(q) * ndp.x1)
                pt(q + 1).x2 = pt(q).x2 + (v(q) * ndp.x2)
                pt(q + 1).x3 = pt(q).x3 + (v(q) * ndp.x3)
                If no = nfractal Then
                    gp(nc, 0).x1 = pt(q).x1
                    gp(nc, 0).x2 = pt(q).x2
                    gp(nc, 0).x3 = pt(q).x3
                    gp(nc, 1).x1 = pt(q).x1 + v(q)
                    gp(nc, 1).x2 = pt(q).x2
                    gp(nc, 1).x3 = pt(q).x3
                    gp(nc, 2).x1 = pt(q).x1 + v(q)
                    gp(nc, 2).x2 = pt(q).x2
                    gp(nc, 2).x3 = pt(q).x3 + v(q)
                    gp(nc, 3).x1 = pt(q).x1
                    gp(nc, 3).x2 = pt(q).x2
                    gp(nc, 3).x3 = pt(q).x3 + v(q)
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    If nc >= maxelement Then GoTo overproc
                    gp(nc, 0).x1 = pt(q).x1
                    gp(nc, 0).x2 = pt(q).x2
                    gp(nc, 0).x3 = pt(q).x3
                    gp(nc, 1).x1 = pt(q).x1
                    gp(nc, 1).x2 = pt(q).x2 + v(q)
                    gp(nc, 1).x3 = pt(q).x3
                    gp(nc, 2).x1 = pt(q).x1 + v(q)
                    gp(nc, 2).x2 = pt(q).x2 + v(q)
                    gp(nc, 2).x3 = pt(q).x3
                    gp(nc, 3).x1 = pt(q).x1 + v(q)
                    gp(nc, 3).x2 = pt(q).x2
                    gp(nc, 3).x3 = pt(q).x3
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    If nc >= maxelement Then GoTo overproc
                    gp(nc, 0).x1 = pt(q).x1
                    gp(nc, 0).x2 = pt(q).x2
                    gp(nc, 0).x3 = pt(q).x3
                    gp(nc, 1).x1 = pt(q).x1
                    gp(nc, 1).x2 = pt(q).x2
                    gp(nc, 1).x3 = pt(q).x3 + v(q)
                    gp(nc, 2).x1 = pt(q).x1
                    gp(nc, 2).x2 = pt(q).x2 + v(q)
                    gp(nc, 2).x3 = pt(q).x3 + v(q)
                    gp(nc, 3).x1 = pt(q).x1
                    gp(nc, 3).x2 = pt(q).x2 + v(q)
                    gp(nc, 3).x3 = pt(q).x3
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    If nc >= maxelement Then GoTo overproc
                    gp(nc, 0).x1 = pt(q).x1
                    gp(nc, 0).x2 = pt(q).x2 + v(q)
                    gp(nc, 0).x3 = pt(q).x3
                    gp(nc, 1).x1 = pt(q).x1 + v(q)
                    gp(nc, 1).x2 = pt(q).x2 + v(q)
                    gp(nc, 1).x3 = pt(q).x3
                    gp(nc, 2).x1 = pt(q).x1 + v(q)
                    gp(nc, 2).x2 = pt(q).x2 + v(q)
                    gp(nc, 2).x3 = pt(q).x3 + v(q)
                    gp(nc, 3).x1 = pt(q).x1
                    gp(nc, 3).x2 = pt(q).x2 + v(q)
                    gp(nc, 3).x3 = pt(q).x3 + v(q)
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    If nc >= maxelement Then GoTo overproc
                    gp(nc, 0).x1 = pt(q).x1
                    gp(nc, 0).x2 = pt(q).x2
                    gp(nc, 0).x3 = pt(q).x3 + v(q)
                    gp(nc, 1).x1 = pt(q).x1
                    gp(nc, 1).x2 = pt(q).x2 + v(q)
                    gp(nc, 1).x3 = pt(q).x3 + v(q)
                    gp(nc, 2).x1 = pt(q).x1 + v(q)
                    gp(nc, 2).x2 = pt(q).x2 + v(q)
                    gp(nc, 2).x3 = pt(q).x3 + v(q)
                    gp(nc, 3).x1 = pt(q).x1 + v(q)
                    gp(nc, 3).x2 = pt(q).x2
                    gp(nc, 3).x3 = pt(q).x3 + v(q)
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    If nc >= maxelement Then GoTo overproc
                    gp(nc, 0).x1 = pt(q).x1 + v(q)
                    gp(nc, 0).x2 = pt(q).x2
                    gp(nc, 0).x3 = pt(q).x3
                    gp(nc, 1).x1 = pt(q).x1 + v(q)
                    gp(nc, 1).x2 = pt(q).x2
                    gp(nc, 1).x3 = pt(q).x3 + v(q)
                    gp(nc, 2).x1 = pt(q).x1 + v(q)
                    gp(nc, 2).x2 = pt(q).x2 + v(q)
                    gp(nc, 2).x3 = pt(q).x3 + v(q)
                    gp(nc, 3).x1 = pt(q).x1 + v(q)
                    gp(nc, 3).x2 = pt(q).x2 + v(q)
                    gp(nc, 3).x3 = pt(q).x3
                    gp(nc, 0).c = color_to_int(mycolor((no - 1) Mod 16))
                    nc = nc + 1
                    If nc >= maxelement Then GoTo overproc
                Else
                    nr = koch(no + 1, pt(q), pt(q + 1), ndn)
                    If nr = 1 Then
                        GoTo overproc
                    End If
                End If
            ElseIf faction(q) = "TURN" Then
                If paramrnd(q) = 0 Then
                    t = paramv(q)
                Else
                    exp = set_exp(params(q))
                    t = valexp(0, exp)
                End If
                ndp = change_dp(ndp, ndn, t, 0)
                pt(q + 1).x1 = pt(q).x1
                pt(q + 1).x2 = pt(q).x2
                pt(q + 1).x3 = pt(q).x3
            ElseIf faction(q) = "ROTATE" Or faction(q) = "ROUND" Then
                If paramrnd(q) = 0 Then
                    t = paramv(q)
                Else
                    exp = set_exp(params(q))
                    t = valexp(0, exp)
                End If
                ndn = change_dn(ndp, ndn, 0, t)
                pt(q + 1).x1 = pt(q).x1
                pt(q + 1).x2 = pt(q).x2
                pt(q + 1).x3 = pt(q).x3
            ElseIf faction(q) = "SEPARATE" Then
                gdp(no) = ndp
                gdn(no) = ndn
                gps(no) = pt(q)
                pt(q + 1).x1 = pt(q).x1
                pt(q + 1).x2 = pt(q).x2
                pt(q + 1).x3 = pt(q).x3
            ElseIf faction(q) = "RETURN" Then
                ndp = gdp(no)
                ndn = gdn(no)
                pt(q) = gps(no)
                pt(q + 1).x1 = pt(q).x1
                pt(q + 1).x2 = pt(q).x2
                pt(q + 1).x3 = pt(q).x3
            ElseIf faction(q) = "RESET" Then
                ndp = startdp
                ndn = startdn
                pt(q + 1).x1 = pt(q).x1
                pt(q + 1).x2 = pt(q).x2
                pt(q + 1).x3 = pt(q).x3
            ElseIf faction(q) = "START" Then
                ndp = startdp
                ndn = startdn
                pt(q).x1 = 0
                pt(q).x2 = 0
                pt(q).x3 = 0
                pt(q + 1).x1 = pt(q).x1
                pt(q + 1).x2 = pt(q).x2
                pt(q + 1).x3 = pt(q).x3
            Else
                g_message = faction(q) & " はコマンドではありません。書式を参照して下さい。"
                GoTo cmderr
            End If
        Next q
        koch = 0
        Exit Function
cmderr:
        koch = 1
        Exit Function
overproc:
        g_message = "フラクタルの次数が多過ぎます。"
        koch = 1
        Exit Function
' Runtime errors inside the recursion also return 1 with a generic message.
errproc:
        g_message = "再帰処理に問題があります。"
        koch = 1
    End Function
    ''' <summary>
    ''' Builds the command list, sets the starting frame, runs koch from depth 1, optionally adds
    ''' connecting segments, and publishes the elements to the viewer.
    ''' </summary>
    Private Sub cmdRecursive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecursive.Click
        On Error GoTo errproc
        Dim q As Integer
        Dim i As Integer
        Dim nr As Integer
        Dim ncon As Integer
        Dim gp0 As GPoint
        Dim ndp As GPoint
        Dim ndn As GPoint
        Dim ndp1 As GPoint
        Dim ndn1 As GPoint
        Dim ndn2 As GPoint
        Dim juck As String
        Dim n As Integer
        Dim rcount As Integer
        Dim fcount As Integer
        Dim dn0 As Double
        Dim tm As Double
        Dim i1 As Integer
        Dim i2 As Integer

        ' Preset so that failures before koch sets its own message still show a sensible text.
        g_message = "再帰処理に問題があります。"
        nfractal = Val(txtOrder.Text)
        ' Sized nfractal+1 so that depths 1..nfractal can be used as indices.
        ReDim gdp(nfractal)
        ReDim gdn(nfractal)
        ReDim gps(nfractal)
        ' Calling Rnd with a negative argument before Randomize makes the same seed give the same
        ' sequence; an empty seed box uses the timer instead.
        Rnd(-1.0#)
        If txtSeed.Text = "" Then Randomize(DateAndTime.Timer) Else Randomize(Val(txtSeed.Text))
        ' The command table comes from the current grid page (columns 0..2) or from the text
        ' editor parsed by set_gdata.
        If rdbGrid.Checked = True Then
            gtablerow = g_rownumber(g_currentpage)
            gtablecol = 2
            ReDim gtable(gtablerow, gtablecol)
            For rcount = 0 To gtablerow
                For fcount = 0 To gtablecol
                    gtable(rcount, fcount) = g_grid(g_currentpage, rcount, fcount)
                Next fcount
            Next rcount
        ElseIf rdbText.Checked = True Then
            i = set_gdata()
            If i = 1 Then
                GoTo errproc
            End If
        End If
        n = gtablerow
        ReDim paramrnd(n - 1)
        ReDim params(n - 1)
        ReDim paramv(n - 1)
        ReDim dratio(n - 1)
        ReDim tdeg(n - 1)
        ReDim pdeg(n - 1)
        ReDim faction(n - 1)
        ncon = 0
        ndraw = 0
        For q = 0 To n - 1
            ' The command is uppercased with spaces removed. CONNECT only sets a flag, and blank
            ' lines or lines starting with # are skipped.
            juck = DelSpace(UCase(gtable(q + 1, 1)))
            If juck = "CONNECT" Then
                ncon = 1
            ElseIf juck <> "" And SLeft(juck, 1) <> "#" And juck <> " " Then
                faction(ndraw) = juck
                juck = gtable(q + 1, 2)
                ' Parameters containing RND are kept as text for koch to evaluate; all others are
                ' evaluated once here.
                i = InStr(1, UCase(juck), "RND", vbTextCompare)           'RND判定
                If i > 0 Then
                    paramrnd(ndraw) = 1
                    params(ndraw) = juck
                Else
                    paramrnd(ndraw) = 0
                    juck = set_exp(juck)
                    paramv(ndraw) = valexp(0, juck)
                End If
                ndraw = ndraw + 1
            End If
        Next q
        ' rcount is the number of vertices per element: 2 for lines, or 4 if any CFRAC is present.
        rcount = 2
        For q = 0 To ndraw - 1
            If faction(q) = "CFRAC" And rcount < 4 Then rcount = 4
        Next q
        If rcount = 2 Then
            maxelement = 40000
        ElseIf rcount = 4 Then
            maxelement = 40000
        End If
        ' Both branches set the same cap, so gp has maxelement+1 rows of rcount vertices.
        ReDim gp(maxelement, rcount - 1)
        gp0.x1 = 0
        gp0.x2 = 0
        gp0.x3 = 0
        nc = 0
        ' Start frame: heading on the x axis and normal on the y axis. The normal is rolled about
        ' the heading by txtRotation degrees, and the heading is then turned by txtDeg degrees
        ' around it. The first segment runs from the origin to that unit vector, so depth 1 has
        ' length 1. Example: both at 0 give (0,0,0)→(1,0,0).
        dn0 = Val(txtDeg.Text)
        tm = Val(txtRotation.Text)
        ndn.x1 = 0
        ndn.x2 = 1
        ndn.x3 = 0
        ndp.x1 = 1
        ndp.x2 = 0
        ndp.x3 = 0

        ndn1 = change_dn(ndp, ndn, 0, tm)
        ndp1 = change_dp(ndp, ndn1, dn0, 0)
        ' change_dn with p = 0 returns ndn1 unchanged, so startdn equals ndn1.
        ndn2 = change_dn(ndp, ndn1, dn0, 0)
        startdp = set_dp(gp0, ndp1)
        startdn = ndn2
        i = 1
        nr = koch(i, gp0, ndp1, ndn2)
        If nr = 1 Then
            GoTo errproc
        End If

        ' CONNECT appends a bridging line wherever one element's end differs exactly from the next
        ' element's start. The loop bound uses the original nc, so the new bridges are not scanned
        ' again.
        If ncon = 1 Then
            i1 = nc
            For i2 = 0 To nc - 2
                If gp(i2, 1).x1 <> gp(i2 + 1, 0).x1 Or gp(i2, 1).x2 <> gp(i2 + 1, 0).x2 Or gp(i2, 1).x3 <> gp(i2 + 1, 0).x3 Then
                    gp(i1, 0) = gp(i2, 1)
                    gp(i1, 1) = gp(i2 + 1, 0)
                    i1 = i1 + 1
                End If
                If i1 >= maxelement Then
                    MsgBox("フラクタルの次数が多過ぎます。", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Next i2
            nc = i1
        End If
        g_3Dgraphcaption = "フラクタル"
        g_3Dgraphtype = 3
        g_3Dgraphrow = nc
        ' Columns are 2 + 3 per vertex. Line rows get a ninth column for line width (2 + 6 + 1 =
        ' 9); cube faces use 2 + 12 = 14.
        If rcount = 2 Then
            g_3Dgraphcol = 2 + rcount * 3 + 1
        Else
            g_3Dgraphcol = 2 + rcount * 3
        End If
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        g_3Dgraphdata(0, 1) = "点個数"
        g_3Dgraphdata(0, 2) = "区分"
        For fcount = 0 To rcount - 1
            g_3Dgraphdata(0, 3 + 3 * fcount) = "x" & Format(fcount + 1, "")
            g_3Dgraphdata(0, 4 + 3 * fcount) = "y" & Format(fcount + 1, "")
            g_3Dgraphdata(0, 5 + 3 * fcount) = "z" & Format(fcount + 1, "")
        Next fcount
        For q = 0 To nc - 1
            ' Column 1 gives the viewer the vertex count per row, and column 2 the color of vertex
            ' 0.
            g_3Dgraphdata(q + 1, 1) = rcount
            g_3Dgraphdata(q + 1, 2) = gp(q, 0).c
            For fcount = 0 To rcount - 1
                g_3Dgraphdata(q + 1, 3 + 3 * fcount) = gp(q, fcount).x1
                g_3Dgraphdata(q + 1, 4 + 3 * fcount) = gp(q, fcount).x2
                g_3Dgraphdata(q + 1, 5 + 3 * fcount) = gp(q, fcount).x3
            Next fcount
        Next q
        If rcount = 2 Then
            For q = 0 To nc - 1
                ' An empty width box counts as width 1.
                If txtWidth.Text = "" Or Val(txtWidth.Text) = 1 Then
                    g_3Dgraphdata(q + 1, 9) = 1
                Else
                    g_3Dgraphdata(q + 1, 9) = Val(txtWidth.Text)
                End If
            Next q
        End If
        ' Recreates the viewer so that it reads the new global data.
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D()
        g_frmView3D.forecolormode = 2
        g_frmView3D.pctGraph.Refresh()
        Exit Sub
errproc:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Writes the command reference that koch understands into the result text window; keep it in
    ''' step with koch's branches.
    ''' </summary>
    Private Sub cmdFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormat.Click
        Dim temp As String
        temp = "フラクタル３Ｄ再帰処理書式"
        resprint(temp)
        temp = ""
        resprint(temp)
        temp = "CONNECT          フラクタル同士を線でつなぐ　例：ヒルベルト曲線等"
        resprint(temp)
        temp = ""
        resprint(temp)
        temp = "FRAC     比率    最後の次数だけ直線描画の再帰処理（標準/FRACF）"
        resprint(temp)
        temp = "FRACP    比率    直線描画をしない再帰処理"
        resprint(temp)
        temp = "FRACT    比率    常に直線描画する再帰処理"
        resprint(temp)
        temp = "GO       比率    常に直線描画（標準/GOT）"
        resprint(temp)
        temp = "GOF      比率    最後の次数だけの直線描画"
        resprint(temp)
        temp = "TURN     角度    進行方向の角度変化[度]）"
        resprint(temp)
        temp = "ROTATE   角度    進行方向の回転[度](/ROUND)"
        resprint(temp)
        temp = "FRACC            強制的な終点へ連結する再帰処理"
        resprint(temp)
        temp = "GOC              強制的な終点へ連結する直線描画"
        resprint(temp)
        temp = "SEPARATE         分岐の開始点・状態の保存（ネスト構造はまだ未対応）"
        resprint(temp)
        temp = "RETURN           分岐への状態の戻り"
        resprint(temp)
        temp = "RESET            進行方向・回転角の初期値再設定"
        resprint(temp)
        temp = "START            進行方向・回転角・位置の初期値再設定"
        resprint(temp)
        temp = "COPY     比率    同じフラクタルの描画（2つ目以降）"
        resprint(temp)
        g_restextcaption = "書式"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
    End Sub
    Private Sub cmdTEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTEdit.Click
        Dim i As Integer
        ' Recreates the text editor empty. If it holds unsaved edits the user is asked first, and
        ' OK (return value 1) discards them.
        If Not IsNothing(g_frmTextEdit) And g_teditchange = 1 Then
            i = MsgBox("編集中のデータを消去してもよろしいですか？", MsgBoxStyle.OkCancel)
            If i = 1 Then
                g_frmTextEdit.Dispose()
                g_frmTextEdit = New frmTextEdit()
            Else
                Exit Sub
            End If
        Else
            If Not IsNothing(g_frmTextEdit) Then g_frmTextEdit.Dispose()
            g_frmTextEdit = New frmTextEdit()
        End If
    End Sub
    ''' <summary>
    ''' Parses the editor text into gtable and returns 0, or 1 with g_message set. Full-width
    ''' characters and tabs are normalized to single spaces, and a trailing CRLF ensures the last
    ''' line is split like the others. A line with more than two tokens overflows gtable's columns
    ''' and ends in errproc.
    ''' </summary>
    Private Function set_gdata() As Integer
        On Error GoTo errproc
        Dim i As Integer
        Dim k As Integer
        Dim juck As String
        Dim temp1 As String
        Dim r As Integer
        Dim l As Integer
        Dim maxline As Integer

        ' The grid editor must exist because cmdTextIn focuses it after loading.
        If IsNothing(g_frmGridEdit) Then g_frmGridEdit = New frmGridEdit()
        juck = g_frmTextEdit.txtData.Text
        juck = zentohan(juck)
        juck = change_string(juck, vbTab, " ")
        juck = Deldspace(juck)
        juck = deltopspace(juck)
        juck = juck & vbCrLf
        maxline = 1000
        Dim sp(maxline) As String
        l = 0
        r = InStr(1, juck, vbCrLf, vbTextCompare)
        Do While r > 0
            temp1 = SLeft(juck, r - 1)
            sp(l) = deltopspace(temp1)
            l = l + 1
            ' Drops the line and its two-character CRLF. Example: "ab" & vbCrLf & "cd" & vbCrLf
            ' has r = 3, so 8 − 3 − 1 = 4 characters remain.
            juck = SRight(juck, Len(juck) - r - 1)
            r = InStr(1, juck, vbCrLf, vbTextCompare)
            ' sp holds entries 0..maxline, and text past that limit is rejected.
            If l > maxline Then
                g_message = "エディタの最大行数" & maxline & "を超えました。"
                set_gdata = 1
                Exit Function
            End If
        Loop
        ' Empty editor text still yields one empty line, because a CRLF was appended, so l is at
        ' least 1.
        ReDim Preserve sp(l - 1)
        ReDim gtable(l, 2)
        gtable(0, 1) = "コマンド"
        gtable(0, 2) = "パラメータ"
        For i = 0 To l - 1
            juck = sp(i)
            k = 0
            ' Tokens go into columns 1, 2 and so on; "FRAC 1/3" gives command "FRAC" and parameter
            ' "1/3".
            r = InStr(1, juck, " ", vbTextCompare)
            Do While r > 0
                temp1 = SLeft(juck, r - 1)
                gtable(i + 1, k + 1) = temp1
                k = k + 1
                juck = SRight(juck, Len(juck) - r)
                r = InStr(1, juck, " ", vbTextCompare)
            Loop
            gtable(i + 1, k + 1) = juck
        Next i
        gtablerow = l
        gtablecol = 2
        set_gdata = 0
        Exit Function
errproc:
        g_message = "テキストデータの設定に問題があります。(set_gdata)"
        set_gdata = 1
    End Function

    ''' <summary>
    ''' Parses the editor text and writes it into the current grid page through set_currentgrid;
    ''' either step failing shows a single message.
    ''' </summary>
    Private Sub cmdTextIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextIn.Click
        On Error GoTo errproc
        Dim i As Integer

        i = set_gdata()
        If i = 1 Then
            GoTo errproc
        End If
        i = set_currentgrid(gtablerow, gtablecol, gtable)
        If i = 1 Then
            GoTo errproc
        End If
        g_frmGridEdit.Focus()
        Exit Sub
errproc:
        MsgBox("データのグリッドへの読み込みに問題があります。", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Turns the current grid page into editor text: non-empty cells joined by spaces and one CRLF
    ''' per row.
    ''' </summary>
    Private Sub cmdTextOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextOut.Click
        On Error GoTo errproc
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim temp1 As String
        Dim temp2 As String

        i = g_rownumber(g_currentpage)
        j = g_colnumber(g_currentpage)
        temp1 = ""
        For k = 0 To i - 1
            For m = 0 To j - 1
                temp2 = g_grid(g_currentpage, k + 1, m + 1)
                If temp2 <> "" Then
                    If m < j - 1 Then
                        temp1 = temp1 & temp2 & " "
                    Else
                        temp1 = temp1 & temp2
                    End If
                End If
                If m = j - 1 Then temp1 = temp1 & vbCrLf
            Next m
        Next k
        If Not IsNothing(g_frmTextEdit) Then
            If g_teditchange = 1 Then
                i = MsgBox("編集中のテキストデータに上書きしてもよろしいですか？", MsgBoxStyle.YesNo)
                ' MsgBox returns 6 for Yes; answering No leaves the editor untouched and shows the
                ' failure message.
                If i = 6 Then
                    g_frmTextEdit.txtData.Text = temp1
                Else
                    GoTo errproc
                End If
            Else
                g_frmTextEdit.txtData.Text = temp1
            End If
        Else
            g_frmTextEdit = New frmTextEdit()
            g_frmTextEdit.txtData.Text = temp1
        End If
        ' Moves the caret to the start and clears any selection.
        g_frmTextEdit.txtData.Select(0, 0)
        g_frmTextEdit.Focus()
        Exit Sub
errproc:
        MsgBox("データのテキストエディタへの読み込みに問題があります。", MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Copies the 16 colors of the palette chosen in the combo into mycolor; both drawing paths
    ''' read mycolor.
    ''' </summary>
    Private Sub set_color()
        Dim i As Integer
        Dim j As Integer

        j = cmbColor.SelectedIndex
        For i = 0 To 15
            mycolor(i) = g_selcolor(i, j)
        Next i
    End Sub

    Private Sub cmbColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColor.SelectedIndexChanged
        set_color()
    End Sub
End Class
