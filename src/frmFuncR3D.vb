' Turns typed expressions into 3D graph data in shared global arrays and passes it to a 3D view
' window. Parametric surfaces and curves come from triples of x, y, z expressions in u and v,
' sampled on a div1 by div2 grid into quad or segment rows of g_3Dgraphdata; an animated variant
' rebuilds part of the surface on every timer tick. Implicit surfaces F(x, y, z) = 0 are drawn
' three ways: Monte Carlo root finding into sphere rows, crossings along grid lines chained into
' quads, and per-cube edge crossings ordered into polygons. Each drawing handler first fills
' g_3Dgraphrow, g_3Dgraphcol and g_3Dgraphdata, then disposes any open view and creates a new
' frmView3D; only the timer path reuses the open view. Other handlers load samples, move text
' through the clipboard and exchange settings with a grid.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmFuncR3D
    ''' <summary>
    ''' Drawing colour written into column 2 of every output row. make_rgraph2 and make_rgraph2_anim
    ''' overwrite it once per expression triple, so the Monte Carlo and implicit-surface handlers
    ''' use whatever colour the last parametric build left, or LightSeaGreen from the Load handler
    ''' if none has run.
    ''' </summary>
    Public currentcolor As System.Drawing.Color
    ''' <summary>
    ''' Grid divisions along u and v, read from the text boxes by cmdGraph_Click and cmdAnim_Click.
    ''' They bound the sampling loops and, with the triple count, the rows allocated for
    ''' g_3Dgraphdata.
    ''' </summary>
    Dim div1, div2 As Integer
    ''' <summary>
    ''' Step widths (max - min) / div; a range of -3 to 3 with 30 divisions gives a step of 0.2.
    ''' </summary>
    Dim dx1, dx2 As Double
    ''' <summary>
    ''' Parameter bounds from the min and max boxes. maxr is the radius cutoff: a cell or segment
    ''' with any evaluated point farther than maxr from the origin is left out.
    ''' </summary>
    Dim min1, min2, max1, max2, maxr As Double
    ''' <summary>
    ''' Count of active expression lines: first the raw line count of txtFunc, then reduced to the
    ''' lines that are neither blank nor # lines. cmdToGrid_Click also reuses this field for its own
    ''' raw line count.
    ''' </summary>
    Dim mline As Integer
    ''' <summary>
    ''' Active expressions, three consecutive entries (x, y, z) per surface or curve. Once a click
    ''' handler finishes preparing them they hold set_expr output, ready for set_param and valexp.
    ''' </summary>
    Dim mexp() As String
    ''' <summary>
    ''' Samples of the implicit function on an (integ + 1) cubed grid, indexed by x, y and z step.
    ''' </summary>
    Dim v(,,) As Double
    ''' <summary>
    ''' Largest crossing count on any grid line in the z sweep; used to trim the third dimension of
    ''' point.
    ''' </summary>
    Dim maxpoint As Integer
    ''' <summary>
    ''' For one sweep direction, npoint(i, j) counts the zero crossings found along grid line (i,
    ''' j), and point(i, j, n) holds their coordinates along the swept axis in increasing order.
    ''' nearpoint searches these lists.
    ''' </summary>
    Dim npoint(,) As Integer
    Dim point(,,) As Double
    ''' <summary>
    ''' Number of output rows: set to the full grid product before building and, in make_rgraph2 and
    ''' make_rgraph2_anim, replaced by the count actually written.
    ''' </summary>
    Dim dispno As Integer
    ''' <summary>
    ''' When positive, cmdGraph_Click requires it to equal the number of expression triples.
    ''' </summary>
    Dim colorno As Integer
    Dim colorset() As Integer
    ''' <summary>
    ''' 1 while the animation timer runs and 0 when it is stopped; cmdStop_Click toggles between the
    ''' two.
    ''' </summary>
    Dim graphdisp As Integer
    ''' <summary>
    ''' Multiplier on the per-tick phase step, read from txtSpeed when an animation starts.
    ''' </summary>
    Dim speed As Double
    ''' <summary>
    ''' Animation phase in the range 0 up to 10; each tick adds 0.1 * speed, so speed 1 gives 100
    ''' ticks per cycle.
    ''' </summary>
    Dim tim As Double
    Dim start As Integer
    ''' <summary>
    ''' Which parameter the animation sweeps: 1 for u, 2 for v, 3 for both, 0 for neither, which
    ''' draws the whole mesh every frame.
    ''' </summary>
    Dim animuv As Integer
    ''' <summary>
    ''' Caption for the current animation frame showing the swept parameter value; empty when animuv
    ''' is 0.
    ''' </summary>
    Dim dispstring As String

    ''' <summary>
    ''' Attaches the form to the shared MDI parent and shows it at once, so constructing the form is
    ''' enough to open it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Clears the global reference to this form once it has been disposed.
    ''' </summary>
    Private Sub frmFuncR3D_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        g_frmFuncR3D = Nothing
    End Sub

    ''' <summary>
    ''' Places the form 25 pixels from the top and right edges of the MDI parent, sets the default
    ''' colour, marks the animation as stopped and fills the sample and sweep-parameter lists with
    ''' their default texts.
    ''' </summary>
    Private Sub frmFuncR3D_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        currentcolor = Color.LightSeaGreen
        graphdisp = 0

        cmbSample.Items.Clear()
        cmbSample.Items.Add("xy平面")
        cmbSample.Items.Add("sin(x)+cos(y)関数")
        cmbSample.Items.Add("N(0,1)密度関数")
        cmbSample.Items.Add("円筒")
        cmbSample.Items.Add("双曲面")
        cmbSample.Items.Add("メビュウス")
        cmbSample.Items.Add("球")
        cmbSample.Items.Add("トーラス")
        cmbSample.Items.Add("クライン曲面")
        cmbSample.Items.Add("巻貝")
        cmbSample.Items.Add("ウ○○")
        cmbSample.Text = "xy平面"

        cmbUV.Items.Clear()
        cmbUV.Items.Add("u")
        cmbUV.Items.Add("v")
        cmbUV.Items.Add("uv")
        cmbUV.Text = "u"

    End Sub
    ''' <summary>
    ''' Builds one quad row per grid cell for every expression triple, all in currentcolor. Unlike
    ''' make_rgraph2 it never checks which parameters an expression uses, always builds quads and
    ''' uses one colour. Returns 0 on success; any runtime error jumps to L0, returns 1 and leaves a
    ''' message in g_message.
    ''' </summary>
    Private Function make_rgraph() As Integer
        Dim pn, ch, cu, cv, i, j, kstart, tn As Integer
        Dim pu(1) As Double
        Dim pv(1) As Double
        Dim puv(1) As String
        Dim evc(1) As Double
        Dim exp1 As String
        Dim pr(1, 1) As Double
        Dim px(1, 1) As Double
        Dim py(1, 1) As Double
        Dim pz(1, 1) As Double
        Dim tx(3) As Double
        Dim ty(3) As Double
        Dim tz(3) As Double

        On Error GoTo L0

        puv(0) = "U"
        puv(1) = "V"

        '描画組数算出
        pn = CInt(mline / 3)
        dispno = pn * div1 * div2
        g_3Dgraphrow = dispno
        g_3Dgraphcol = 14
        ' Rows are 1-based, so dimensioning to dispno fits rows 1 to dispno. Each row has 14
        ' columns: vertex count, colour, then four x, y, z corners.
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        kstart = 0

        For ch = 0 To pn - 1
            For cu = 0 To div1 - 1
                For cv = 0 To div2 - 1
                    ' Column 1 is the vertex count (4 for a quad) and column 2 the colour. Both
                    ' are written even when the cell is later rejected; because kstart does not
                    ' advance then, the next accepted cell overwrites the same row.
                    g_3Dgraphdata(kstart + 1, 1) = 4
                    g_3Dgraphdata(kstart + 1, 2) = Main.color_to_int(currentcolor)
                    ' Cell corners: for cu = 2 with min1 = -3 and dx1 = 0.2 the cell spans u =
                    ' -2.6 to -2.4.
                    pu(0) = min1 + dx1 * cu
                    pu(1) = min1 + dx1 * (cu + 1)
                    pv(0) = min2 + dx2 * cv
                    pv(1) = min2 + dx2 * (cv + 1)

                    tn = 0
                    i = 0
                    ' Evaluates all three coordinate expressions at the four corners (i, j) with i
                    ' and j each 0 or 1, substituting U and V through set_param; tn is raised if
                    ' any corner lies farther than maxr from the origin.
                    Do
                        j = 0
                        Do
                            evc(0) = pu(i)
                            evc(1) = pv(j)
                            exp1 = set_param(mexp(3 * ch), 2, puv, evc)
                            px(i, j) = valexp(0, exp1)
                            exp1 = set_param(mexp(3 * ch + 1), 2, puv, evc)
                            py(i, j) = valexp(0, exp1)
                            exp1 = set_param(mexp(3 * ch + 2), 2, puv, evc)
                            pz(i, j) = valexp(0, exp1)
                            pr(i, j) = (px(i, j) ^ 2 + py(i, j) ^ 2 + pz(i, j) ^ 2) ^ 0.5
                            If pr(i, j) > maxr Then
                                tn = 1
                            End If
                            j = j + 1
                        Loop Until j > 1
                        i = i + 1
                    Loop Until i > 1

                    ' A cell with any corner outside maxr is dropped whole. With maxr = 10, a
                    ' corner at (6, 8, 1) has radius about 10.05 and drops its cell.
                    If tn = 1 Then


                    Else
                        ' Corners are copied in the order (u0, v0), (u1, v0), (u1, v1), (u0, v1),
                        ' so the four vertices run around the cell's edge rather than across its
                        ' diagonal.
                        tx(0) = px(0, 0)
                        ty(0) = py(0, 0)
                        tz(0) = pz(0, 0)
                        tx(1) = px(1, 0)
                        ty(1) = py(1, 0)
                        tz(1) = pz(1, 0)
                        tx(2) = px(1, 1)
                        ty(2) = py(1, 1)
                        tz(2) = pz(1, 1)
                        tx(3) = px(0, 1)
                        ty(3) = py(0, 1)
                        tz(3) = pz(0, 1)
                        g_3Dgraphdata(kstart + 1, 3) = tx(0)
                        g_3Dgraphdata(kstart + 1, 4) = ty(0)
                        g_3Dgraphdata(kstart + 1, 5) = tz(0)
                        g_3Dgraphdata(kstart + 1, 6) = tx(1)
                        g_3Dgraphdata(kstart + 1, 7) = ty(1)
                        g_3Dgraphdata(kstart + 1, 8) = tz(1)
                        g_3Dgraphdata(kstart + 1, 9) = tx(2)
                        g_3Dgraphdata(kstart + 1, 10) = ty(2)
                        g_3Dgraphdata(kstart + 1, 11) = tz(2)
                        g_3Dgraphdata(kstart + 1, 12) = tx(3)
                        g_3Dgraphdata(kstart + 1, 13) = ty(3)
                        g_3Dgraphdata(kstart + 1, 14) = tz(3)
                        kstart = kstart + 1
                    End If
                Next cv
            Next cu
        Next ch
        Return (0)
' Error exit: returns 1 and leaves the message for the caller to show.
L0:
        make_rgraph = 1
        g_message = "座標点の設定に問題があります。(make_rgraph)"
    End Function

    ''' <summary>
    ''' Builds the parametric graph. A triple that mentions both U and V becomes a quad mesh, one
    ''' that mentions only one of them becomes a chain of line segments, and one that mentions
    ''' neither adds nothing. Each triple takes its own palette colour. Returns 0 and sets dispno to
    ''' the rows actually written, or 1 with g_message set when evaluation raises an error.
    ''' </summary>
    Private Function make_rgraph2() As Integer
        Dim pn, ch, kstart, cu, cv, i, j, tn, tu, tv, su, sv, nseg As Integer
        Dim pu(1) As Double
        Dim pv(1) As Double
        Dim puv(1) As String
        Dim evc(1) As Double
        Dim exp1 As String
        Dim pr(1, 1) As Double
        Dim px(1, 1) As Double
        Dim py(1, 1) As Double
        Dim pz(1, 1) As Double
        Dim tr(1) As Double
        Dim tx(1) As Double
        Dim ty(1) As Double
        Dim tz(1) As Double
        Dim qx(3) As Double
        Dim qy(3) As Double
        Dim qz(3) As Double

        On Error GoTo L0

        '描画組数算出
        pn = CInt(mline / 3)
        ' One surface or curve per three expressions; cmdGraph_Click and cmdAnim_Click reject
        ' counts that are not multiples of 3 before calling, so the division is exact.
        dispno = pn * div1 * div2
        g_3Dgraphrow = dispno
        g_3Dgraphcol = 14
        ' Sized for the worst case of a full quad mesh for every triple; segment rows and dropped
        ' cells use fewer rows, and dispno is corrected at the end.
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        kstart = 0

        For ch = 0 To pn - 1
            ' Steps through a 16-entry palette starting at g_currentselcolor: with
            ' g_currentselcolor = 14 the triples get entries 14, 15, 0, 1 and so on. This
            ' overwrites the form-level currentcolor.
            currentcolor = g_selcolor((g_currentselcolor + ch) Mod 16, g_currentpattern)
            cv = 0
            tu = 0
            tv = 0
            For cu = 0 To 2
                ' Padding with spaces lets a U at the very start or end of the expression match;
                ' only a U with a space on each side counts, and CompareMethod.Text ignores case.
                ' tu and tv count how many of the three coordinate expressions use each parameter.
                su = InStr(1, " " & mexp(3 * ch + cu) & " ", " U ", CompareMethod.Text)
                sv = InStr(1, " " & mexp(3 * ch + cu) & " ", " V ", CompareMethod.Text)
                If su >= 1 Then
                    tu = tu + 1
                End If
                If sv >= 1 Then
                    tv = tv + 1
                End If
            Next cu
            ' Both parameters used: sample the full div1 by div2 grid as quads, exactly as
            ' make_rgraph does.
            If tu >= 1 And tv >= 1 Then

                puv(0) = "U"
                puv(1) = "V"
                For cu = 0 To div1 - 1
                    For cv = 0 To div2 - 1
                        g_3Dgraphdata(kstart + 1, 1) = 4
                        g_3Dgraphdata(kstart + 1, 2) = Main.color_to_int(currentcolor)
                        pu(0) = min1 + dx1 * cu
                        pu(1) = min1 + dx1 * (cu + 1)
                        pv(0) = min2 + dx2 * cv
                        pv(1) = min2 + dx2 * (cv + 1)

                        tn = 0
                        i = 0
                        Do
                            j = 0
                            Do
                                evc(0) = pu(i)
                                evc(1) = pv(j)
                                exp1 = set_param(mexp(3 * ch), 2, puv, evc)
                                px(i, j) = valexp(0, exp1)
                                exp1 = set_param(mexp(3 * ch + 1), 2, puv, evc)
                                py(i, j) = valexp(0, exp1)
                                exp1 = set_param(mexp(3 * ch + 2), 2, puv, evc)
                                pz(i, j) = valexp(0, exp1)
                                pr(i, j) = (px(i, j) ^ 2 + py(i, j) ^ 2 + pz(i, j) ^ 2) ^ 0.5
                                If pr(i, j) > maxr Then
                                    tn = 1
                                End If
                                j = j + 1
                            Loop Until j > 1
                            i = i + 1
                        Loop Until i > 1

                        If tn = 1 Then
                        Else
                            qx(0) = px(0, 0)
                            qy(0) = py(0, 0)
                            qz(0) = pz(0, 0)
                            qx(1) = px(1, 0)
                            qy(1) = py(1, 0)
                            qz(1) = pz(1, 0)
                            qx(2) = px(1, 1)
                            qy(2) = py(1, 1)
                            qz(2) = pz(1, 1)
                            qx(3) = px(0, 1)
                            qy(3) = py(0, 1)
                            qz(3) = pz(0, 1)
                            g_3Dgraphdata(kstart + 1, 3) = qx(0)
                            g_3Dgraphdata(kstart + 1, 4) = qy(0)
                            g_3Dgraphdata(kstart + 1, 5) = qz(0)
                            g_3Dgraphdata(kstart + 1, 6) = qx(1)
                            g_3Dgraphdata(kstart + 1, 7) = qy(1)
                            g_3Dgraphdata(kstart + 1, 8) = qz(1)
                            g_3Dgraphdata(kstart + 1, 9) = qx(2)
                            g_3Dgraphdata(kstart + 1, 10) = qy(2)
                            g_3Dgraphdata(kstart + 1, 11) = qz(2)
                            g_3Dgraphdata(kstart + 1, 12) = qx(3)
                            g_3Dgraphdata(kstart + 1, 13) = qy(3)
                            g_3Dgraphdata(kstart + 1, 14) = qz(3)
                            kstart = kstart + 1
                        End If
                    Next cv
                Next cu
            Else
                ' Reached only when the two are not both used, so tu >= 1 here means U alone and
                ' the second clause covers V alone. A triple using neither parameter fails both
                ' clauses and adds no rows.
                If tu >= 1 And tv >= 0 Or tu = 0 And tv >= 1 Then
                    ' The single parameter reuses pu and evc(0); a V-only curve is stepped with
                    ' min2 and dx2 over div2 segments.
                    If tu >= 1 Then
                        nseg = div1
                        puv(0) = "U"
                    Else
                        nseg = div2
                        puv(0) = "V"
                    End If
                    For cu = 0 To nseg - 1

                        ' Segment rows: vertex count 2, colour, then two x, y, z endpoints in
                        ' columns 3 to 8; the remaining columns stay zero.
                        g_3Dgraphdata(kstart + 1, 1) = 2
                        g_3Dgraphdata(kstart + 1, 2) = Main.color_to_int(currentcolor)
                        If tu >= 1 Then
                            pu(0) = min1 + dx1 * cu
                            pu(1) = min1 + dx1 * (cu + 1)
                        Else
                            pu(0) = min2 + dx2 * cu
                            pu(1) = min2 + dx2 * (cu + 1)
                        End If

                        ' Endpoints are evaluated with one substituted parameter; the whole
                        ' segment is dropped if either endpoint lies beyond maxr.
                        tn = 0
                        i = 0
                        Do
                            evc(0) = pu(i)
                            exp1 = set_param(mexp(3 * ch), 1, puv, evc)
                            tx(i) = valexp(0, exp1)
                            exp1 = set_param(mexp(3 * ch + 1), 1, puv, evc)
                            ty(i) = valexp(0, exp1)
                            exp1 = set_param(mexp(3 * ch + 2), 1, puv, evc)
                            tz(i) = valexp(0, exp1)
                            tr(i) = (tx(i) ^ 2 + ty(i) ^ 2 + tz(i) ^ 2) ^ 0.5
                            If tr(i) > maxr Then
                                tn = 1
                            End If
                            i = i + 1
                        Loop Until i > 1

                        If tn = 1 Then

                        Else
                            qx(0) = tx(0)
                            qy(0) = ty(0)
                            qz(0) = tz(0)
                            qx(1) = tx(1)
                            qy(1) = ty(1)
                            qz(1) = tz(1)
                            g_3Dgraphdata(kstart + 1, 3) = qx(0)
                            g_3Dgraphdata(kstart + 1, 4) = qy(0)
                            g_3Dgraphdata(kstart + 1, 5) = qz(0)
                            g_3Dgraphdata(kstart + 1, 6) = qx(1)
                            g_3Dgraphdata(kstart + 1, 7) = qy(1)
                            g_3Dgraphdata(kstart + 1, 8) = qz(1)
                            kstart = kstart + 1
                        End If
                    Next cu

                End If
            End If

        Next ch
        ' Records the number of rows actually written, rows 1 to kstart, in place of the allocated
        ' maximum.
        dispno = kstart
        Return (0)
L0:
        make_rgraph2 = 1
        g_message = "座標点の設定に問題があります。(make_rgraph2)"
    End Function

    ''' <summary>
    ''' Same construction as make_rgraph2, but each quad mesh is cut to its first cru by crv cells
    ''' according to the phase tim and animuv, and dispstring is set to the swept value. Curves
    ''' using only one parameter are always drawn in full, because their loop runs over nseg, not
    ''' cru. disp_anim calls this on every timer tick.
    ''' </summary>
    Private Function make_rgraph2_anim() As Integer
        Dim pn, ch, kstart, cu, cv, i, j, tn, tu, tv, su, sv, nseg, cru, crv As Integer
        Dim pu(1) As Double
        Dim pv(1) As Double
        Dim puv(1) As String
        Dim evc(1) As Double
        Dim exp1 As String
        Dim pr(1, 1) As Double
        Dim px(1, 1) As Double
        Dim py(1, 1) As Double
        Dim pz(1, 1) As Double
        Dim tr(1) As Double
        Dim tx(1) As Double
        Dim ty(1) As Double
        Dim tz(1) As Double
        Dim qx(3) As Double
        Dim qy(3) As Double
        Dim qz(3) As Double

        On Error GoTo L0

        '描画組数算出
        pn = CInt(mline / 3)
        dispno = pn * div1 * div2
        g_3Dgraphrow = dispno
        g_3Dgraphcol = 14
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        kstart = 0

        For ch = 0 To pn - 1
            currentcolor = g_selcolor((g_currentselcolor + ch) Mod 16, g_currentpattern)
            cv = 0
            tu = 0
            tv = 0
            For cu = 0 To 2
                su = InStr(1, " " & mexp(3 * ch + cu) & " ", " U ", CompareMethod.Text)
                sv = InStr(1, " " & mexp(3 * ch + cu) & " ", " V ", CompareMethod.Text)
                If su >= 1 Then
                    tu = tu + 1
                End If
                If sv >= 1 Then
                    tv = tv + 1
                End If
            Next cu
            If animuv = 1 Then
                ' tim stays below 10, so Int(div1 * tim / 10) runs from 0 to div1 - 1 and cru from
                ' 1 to div1. With div1 = 30 and tim = 4.5, Int(13.5) = 13 and 14 rows of cells are
                ' drawn; the caption shows min1 + 14 * dx1, the upper edge of the last row drawn.
                cru = Int(div1 * tim / 10) + 1
                crv = div2
                dispstring = "U = " & Format(min1 + dx1 * cru, "0.00")
            Else
                If animuv = 2 Then
                    cru = div1
                    crv = Int(div2 * tim / 10) + 1
                    dispstring = "V = " & Format(min2 + dx2 * crv, "0.00")
                Else
                    ' Sweeping both grows a rectangle from the (min1, min2) corner, using the same
                    ' phase on each axis.
                    If animuv = 3 Then
                        cru = Int(div1 * tim / 10) + 1
                        crv = Int(div2 * tim / 10) + 1
                        dispstring = "U = " & Format(min1 + dx1 * cru, "0.00") & ", V = " & Format(min2 + dx2 * crv, "0.00")
                    Else
                        ' Any other animuv draws the whole mesh with no caption.
                        cru = div1
                        crv = div2
                        dispstring = ""
                    End If
                End If
            End If

            ' Same quad branch as in make_rgraph2 except for the cru and crv limits.
            If tu >= 1 And tv >= 1 Then
                puv(0) = "U"
                puv(1) = "V"
                For cu = 0 To cru - 1
                    For cv = 0 To crv - 1
                        g_3Dgraphdata(kstart + 1, 1) = 4
                        g_3Dgraphdata(kstart + 1, 2) = Main.color_to_int(currentcolor)
                        pu(0) = min1 + dx1 * cu
                        pu(1) = min1 + dx1 * (cu + 1)
                        pv(0) = min2 + dx2 * cv
                        pv(1) = min2 + dx2 * (cv + 1)

                        tn = 0
                        i = 0
                        Do
                            j = 0
                            Do
                                evc(0) = pu(i)
                                evc(1) = pv(j)
                                exp1 = set_param(mexp(3 * ch), 2, puv, evc)
                                px(i, j) = valexp(0, exp1)
                                exp1 = set_param(mexp(3 * ch + 1), 2, puv, evc)
                                py(i, j) = valexp(0, exp1)
                                exp1 = set_param(mexp(3 * ch + 2), 2, puv, evc)
                                pz(i, j) = valexp(0, exp1)
                                pr(i, j) = (px(i, j) ^ 2 + py(i, j) ^ 2 + pz(i, j) ^ 2) ^ 0.5
                                If pr(i, j) > maxr Then
                                    tn = 1
                                End If
                                j = j + 1
                            Loop Until j > 1
                            i = i + 1
                        Loop Until i > 1

                        If tn = 1 Then
                        Else
                            qx(0) = px(0, 0)
                            qy(0) = py(0, 0)
                            qz(0) = pz(0, 0)
                            qx(1) = px(1, 0)
                            qy(1) = py(1, 0)
                            qz(1) = pz(1, 0)
                            qx(2) = px(1, 1)
                            qy(2) = py(1, 1)
                            qz(2) = pz(1, 1)
                            qx(3) = px(0, 1)
                            qy(3) = py(0, 1)
                            qz(3) = pz(0, 1)

                            g_3Dgraphdata(kstart + 1, 3) = qx(0)
                            g_3Dgraphdata(kstart + 1, 4) = qy(0)
                            g_3Dgraphdata(kstart + 1, 5) = qz(0)
                            g_3Dgraphdata(kstart + 1, 6) = qx(1)
                            g_3Dgraphdata(kstart + 1, 7) = qy(1)
                            g_3Dgraphdata(kstart + 1, 8) = qz(1)
                            g_3Dgraphdata(kstart + 1, 9) = qx(2)
                            g_3Dgraphdata(kstart + 1, 10) = qy(2)
                            g_3Dgraphdata(kstart + 1, 11) = qz(2)
                            g_3Dgraphdata(kstart + 1, 12) = qx(3)
                            g_3Dgraphdata(kstart + 1, 13) = qy(3)
                            g_3Dgraphdata(kstart + 1, 14) = qz(3)
                            kstart = kstart + 1
                        End If
                    Next cv
                Next cu
            Else
                ' Single-parameter curves ignore cru and crv and are rebuilt whole every frame.
                If tu >= 1 And tv >= 0 Or tu = 0 And tv >= 1 Then
                    If tu >= 1 Then
                        nseg = div1
                        puv(0) = "U"
                    Else
                        nseg = div2
                        puv(0) = "V"
                    End If
                    For cu = 0 To nseg - 1

                        g_3Dgraphdata(kstart + 1, 1) = 2
                        g_3Dgraphdata(kstart + 1, 2) = Main.color_to_int(currentcolor)
                        If tu >= 1 Then
                            pu(0) = min1 + dx1 * cu
                            pu(1) = min1 + dx1 * (cu + 1)
                        Else
                            pu(0) = min2 + dx2 * cu
                            pu(1) = min2 + dx2 * (cu + 1)
                        End If

                        tn = 0
                        i = 0
                        Do
                            evc(0) = pu(i)
                            exp1 = set_param(mexp(3 * ch), 1, puv, evc)
                            tx(i) = valexp(0, exp1)
                            exp1 = set_param(mexp(3 * ch + 1), 1, puv, evc)
                            ty(i) = valexp(0, exp1)
                            exp1 = set_param(mexp(3 * ch + 2), 1, puv, evc)
                            tz(i) = valexp(0, exp1)
                            tr(i) = (tx(i) ^ 2 + ty(i) ^ 2 + tz(i) ^ 2) ^ 0.5
                            If tr(i) > maxr Then
                                tn = 1
                            End If
                            i = i + 1
                        Loop Until i > 1

                        If tn = 1 Then
                        Else
                            qx(0) = tx(0)
                            qy(0) = ty(0)
                            qz(0) = tz(0)
                            qx(1) = tx(1)
                            qy(1) = ty(1)
                            qz(1) = tz(1)
                            g_3Dgraphdata(kstart + 1, 3) = qx(0)
                            g_3Dgraphdata(kstart + 1, 4) = qy(0)
                            g_3Dgraphdata(kstart + 1, 5) = qz(0)
                            g_3Dgraphdata(kstart + 1, 6) = qx(1)
                            g_3Dgraphdata(kstart + 1, 7) = qy(1)
                            g_3Dgraphdata(kstart + 1, 8) = qz(1)
                            kstart = kstart + 1
                        End If
                    Next cu

                End If
            End If
        Next ch
        ' Rows actually written for this frame.
        dispno = kstart
        Return (0)
L0:
        make_rgraph2_anim = 1
        g_message = "座標点の設定に問題があります。(make_rgraph2_anim)"
    End Function

    ''' <summary>
    ''' Reads ranges and expressions, converts cylindrical or spherical triples to Cartesian form,
    ''' passes every expression through set_expr, builds the data with make_rgraph2 and opens a
    ''' fresh 3D view. Every failure jumps to L1, which shows g_message; it is preset to a generic
    ''' text so that runtime errors also produce a message.
    ''' </summary>
    Private Sub cmdGraph_Click(sender As System.Object, e As System.EventArgs) Handles cmdGraph.Click
        Dim rint, ak As Integer
        Dim tstr, ps1, ps2, ps3 As String

        On Error GoTo L1

        g_message = "処理できません。"

        ' Val returns 0 for empty or non-numeric text; zero divisions make the sampling loops run
        ' no iterations.
        div1 = Val(txtDiv1.Text)
        div2 = Val(txtDiv2.Text)
        ' Blank bounds are rejected with a specific message before anything is evaluated.
        If txtMin1.Text = "" Or txtMax1.Text = "" Then
            g_message = "u座標の設定をして下さい。"
            GoTo L1
        End If
        If txtMin2.Text = "" Or txtMax2.Text = "" Then
            g_message = "v座標の設定をして下さい。"
            GoTo L1
        End If

        ' Bounds are evaluated as expressions through set_expr and valexp, so entries such as 2*pi
        ' from the samples are used as expressions rather than plain numbers. For min1 = -3, max1
        ' = 3 and div1 = 30, dx1 = 0.2.
        min1 = valexp(0, set_expr(txtMin1.Text))
        max1 = valexp(0, set_expr(txtMax1.Text))
        dx1 = (max1 - min1) / div1
        min2 = valexp(0, set_expr(txtMin2.Text))
        max2 = valexp(0, set_expr(txtMax2.Text))
        dx2 = (max2 - min2) / div2
        maxr = valexp(0, set_expr(txtMaxr.Text))

        ' mexp is sized for every raw line, then filled only with lines that are not blank after
        ' DelSpace and do not start with #; mline is then reduced to the kept count. Lines are
        ' stored as typed, not in the trimmed upper-case form used for the test.
        mline = Me.txtFunc.Lines.Length
        ReDim mexp(mline - 1)

        '文字列をコピー（不要行は除く）
        Dim jj As Integer
        jj = 0
        For ak = 0 To mline - 1
            tstr = txtFunc.Lines(ak)
            tstr = UCase(DelSpace(tstr))
            If tstr <> "" Then
                If SLeft(tstr, 1) = "#" Then
                Else
                    mexp(jj) = txtFunc.Lines(ak)
                    jj += 1
                End If
            End If
        Next ak
        mline = jj

        ' Rewrites each triple in place at its first index, ak Mod 3 = 0, so a triple is converted
        ' once. Cylindrical (r, θ, z) becomes r cos θ, r sin θ, z; spherical (r, θ, Φ) becomes r
        ' sin θ cos Φ, r sin θ sin Φ, r cos θ. All new strings are built before any is stored,
        ' because each reads the original r and θ, and each part is parenthesised so that an entry
        ' such as u+1 stays one factor.
        For ak = 0 To mline - 1
            If rdbCoord2.Checked Then
                If ak Mod 3 = 0 Then
                    ps1 = "(" & mexp(ak) & ")*cos(" & mexp(ak + 1) & ")"
                    ps2 = "(" & mexp(ak) & ")*sin(" & mexp(ak + 1) & ")"
                    mexp(ak) = ps1
                    mexp(ak + 1) = ps2
                End If
            Else
                If rdbCoord3.Checked Then
                    If ak Mod 3 = 0 Then
                        ps1 = "(" & mexp(ak) & ")*sin(" & mexp(ak + 1) & ")*cos(" & mexp(ak + 2) & ")"
                        ps2 = "(" & mexp(ak) & ")*sin(" & mexp(ak + 1) & ")*sin(" & mexp(ak + 2) & ")"
                        ps3 = "(" & mexp(ak) & ")*cos(" & mexp(ak + 1) & ")"
                        mexp(ak) = ps1
                        mexp(ak + 1) = ps2
                        mexp(ak + 2) = ps3
                    End If
                End If
            End If
        Next

        ' The count is checked after conversion; make_rgraph2 relies on it being a multiple of 3.
        If mline Mod 3 <> 0 Then
            g_message = "数式の数は3の倍数でなければなりません。"
            GoTo L1
        End If
        If colorno > 0 And colorno <> mline \ 3 Then
            g_message = "色指定の数が違います。"
            GoTo L1
        End If

        ' Trims mexp to the kept lines; when none are kept it becomes empty and the next line
        ' leaves through L1 with the generic message.
        ReDim Preserve mexp(mline - 1)


        If mline = 0 Then GoTo L1
        '式の項数文ループ
        For ak = 0 To mline - 1
            'f(x,y)に設定
            mexp(ak) = set_expr(mexp(ak))
        Next ak

        ' make_rgraph2 reports failure through its return value rather than raising, so the result
        ' is checked here.
        rint = make_rgraph2()
        If rint = 1 Then
            GoTo L1
        End If

        '三次元座標表示の場合
        g_3Dgraphtype = 3
        g_3Dgraphcaption = "3次元パラメータ表示関数グラフ"
        ' Any open view is disposed and a new frmView3D created; the display settings are assigned
        ' after construction, and pctGraph.Refresh then redraws with them and with the global data
        ' and caption set above.
        If IsNothing(g_frmView3D) = False Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        If chkStColor.Checked Then
            g_frmView3D.forecolormode = 0  '標準の色
        Else
            g_frmView3D.forecolormode = 2  '色の選択
        End If
        g_frmView3D.forebackmode = 1
        g_frmView3D.gscale = 800
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.pctGraph.Refresh()

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Only constructs the colour-setting form; nothing here reads a result back from it.
    ''' </summary>
    Private Sub cmdColor_Click(sender As Object, e As EventArgs) Handles cmdColor.Click
        g_frmColorSet = New frmColorSet

    End Sub

    ''' <summary>
    ''' Loads the chosen sample: three coordinate lines in u and v into txtFunc, plus ranges and
    ''' divisions. Items are matched by their display text, so these strings must match the ones
    ''' added in the Load handler.
    ''' </summary>
    Private Sub cmbSample_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSample.SelectedIndexChanged
        Dim st As String
        If cmbSample.Text = "xy平面" Then
            txtFunc.Text = "u" & g_crlf & "v" & g_crlf & "0" & g_crlf
            txtMin1.Text = "-3"
            txtMax1.Text = "3"
            txtMin2.Text = "-3"
            txtMax2.Text = "3"
            txtDiv1.Text = "30"
            txtDiv2.Text = "30"
        Else
            If cmbSample.Text = "N(0,1)密度関数" Then
                st = "u" & g_crlf
                st = st & "v" & g_crlf
                st = st & "1/(2*pi)^0.5*exp(-(u^2+v^2)/2)" & g_crlf
                txtFunc.Text = st
                txtMin1.Text = "-3"
                txtMax1.Text = "3"
                txtMin2.Text = "-3"
                txtMax2.Text = "3"
                txtDiv1.Text = "30"
                txtDiv2.Text = "30"
            Else
                If cmbSample.Text = "sin(x)+cos(y)関数" Then
                    st = "u" & g_crlf
                    st = st & "v" & g_crlf
                    st = st & "sin(u)+cos(v)" & g_crlf
                    txtFunc.Text = st
                    txtMin1.Text = "-3"
                    txtMax1.Text = "3"
                    txtMin2.Text = "-3"
                    txtMax2.Text = "3"
                    txtDiv1.Text = "30"
                    txtDiv2.Text = "30"
                Else
                    ' Radius-3 sphere in spherical form: u is the polar angle over 0 to pi and v
                    ' the azimuth over 0 to 2*pi, with twice as many divisions around the azimuth.
                    If cmbSample.Text = "球" Then
                        st = "3*sin(u)*cos(v)" & g_crlf
                        st = st & "3*sin(u)*sin(v)" & g_crlf
                        st = st & "3*cos(u)" & g_crlf
                        txtFunc.Text = st
                        txtMin1.Text = "0"
                        txtMax1.Text = "pi"
                        txtMin2.Text = "0"
                        txtMax2.Text = "2*pi"
                        txtDiv1.Text = "30"
                        txtDiv2.Text = "60"
                    Else
                        If cmbSample.Text = "円筒" Then
                            st = "5*cos(u)" & g_crlf
                            st = st & "5*sin(u)" & g_crlf
                            st = st & "v" & g_crlf
                            txtFunc.Text = st
                            txtMin1.Text = "0"
                            txtMax1.Text = "2*pi"
                            txtMin2.Text = "0"
                            txtMax2.Text = "20"
                            txtDiv1.Text = "60"
                            txtDiv2.Text = "30"
                        Else
                            If cmbSample.Text = "双曲面" Then
                                st = "cosh(u)*cos(v)" & g_crlf
                                st = st & "cosh(u)*sin(v)" & g_crlf
                                st = st & "sinh(u)" & g_crlf
                                txtFunc.Text = st
                                txtMin1.Text = "-1.5"
                                txtMax1.Text = "1.5"
                                txtMin2.Text = "0"
                                txtMax2.Text = "2*pi"
                                txtDiv1.Text = "30"
                                txtDiv2.Text = "60"
                            Else
                                If cmbSample.Text = "トーラス" Then
                                    ' Tube of radius 5 around a centre circle of radius 10: u goes
                                    ' around the tube and v around the z axis.
                                    st = "(10+5*sin(u))*cos(v)" & g_crlf
                                    st = st & "(10+5*sin(u))*sin(v)" & g_crlf
                                    st = st & "5*cos(u)" & g_crlf
                                    txtFunc.Text = st
                                    txtMin1.Text = "0"
                                    txtMax1.Text = "2*pi"
                                    txtMin2.Text = "0"
                                    txtMax2.Text = "2*pi"
                                    txtDiv1.Text = "30"
                                    txtDiv2.Text = "60"
                                Else
                                    If cmbSample.Text = "クライン曲面" Then
                                        st = "5*cos(u)*(cos(u/2)*cos(v)+sin(u/2)*sin(2*v)+3)-10" & g_crlf
                                        st = st & "-5*sin(u)*(cos(u/2)*cos(v)+sin(u/2)*sin(2*v)+3.0)" & g_crlf
                                        st = st & "8*(-sin(u/2)*cos(v)+cos(u/2)*sin(2*v))" & g_crlf
                                        ' A line starting with # is skipped when expressions are
                                        ' collected, so it carries a note without adding an
                                        ' expression.
                                        st = st & "# by Maxima" & g_crlf
                                        txtFunc.Text = st
                                        txtMin1.Text = "-pi"
                                        txtMax1.Text = "pi"
                                        txtMin2.Text = "-pi"
                                        txtMax2.Text = "pi"
                                        txtDiv1.Text = "30"
                                        txtDiv2.Text = "60"
                                    Else
                                        If cmbSample.Text = "メビュウス" Then
                                            ' u runs once round the centre circle of radius 10
                                            ' while v, from -3 to 3, is the offset across the
                                            ' strip; the u/2 terms turn the cross-section by half
                                            ' a turn over one circuit.
                                            st = "(10-v*sin(u/2))*cos(u)" & g_crlf
                                            st = st & "(10-v*sin(u/2))*sin(u)" & g_crlf
                                            st = st & "v*cos(u/2)" & g_crlf
                                            txtFunc.Text = st
                                            txtMin1.Text = "0"
                                            txtMax1.Text = "2*pi"
                                            txtMin2.Text = "-3"
                                            txtMax2.Text = "3"
                                            txtDiv1.Text = "60"
                                            txtDiv2.Text = "10"
                                        Else
                                            If cmbSample.Text = "ウ○○" Then
                                                st = "5*(1+v/6+sin(u))*cos(v)" & g_crlf
                                                st = st & "5*(1+v/6+sin(u))*sin(v)" & g_crlf
                                                st = st & "5*cos(u)-v" & g_crlf
                                                txtFunc.Text = st
                                                txtMin1.Text = "0"
                                                txtMax1.Text = "2*pi"
                                                txtMin2.Text = "0"
                                                txtMax2.Text = "6*pi"
                                                txtDiv1.Text = "30"
                                                txtDiv2.Text = "60"
                                            Else
                                                If cmbSample.Text = "巻貝" Then
                                                    st = "5*(1+u)*(1+v)*sin(u)*cos(v)" & g_crlf
                                                    st = st & "5*(1+u)*(1+v)*sin(u)*sin(v)" & g_crlf
                                                    st = st & "5*(1+u)*(1+v)*cos(u)" & g_crlf
                                                    txtFunc.Text = st
                                                    txtMin1.Text = "0"
                                                    txtMax1.Text = "pi"
                                                    txtMin2.Text = "0"
                                                    txtMax2.Text = "4*pi"
                                                    txtDiv1.Text = "30"
                                                    txtDiv2.Text = "60"
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies only the selected part of the expression box.
    ''' </summary>
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        Clipboard.SetDataObject(txtFunc.SelectedText)
    End Sub

    ''' <summary>
    ''' Replaces the current selection with clipboard text; when the clipboard holds no text, buf
    ''' stays empty and the selection is simply removed.
    ''' </summary>
    Private Sub cmdPaste_Click(sender As Object, e As EventArgs) Handles cmdPaste.Click
        Dim buf As String = ""
        'クリップボードの内容を取得
        Dim cbcont As IDataObject = Clipboard.GetDataObject()
        'テキストデータの場合は変数bufに取り込む
        If cbcont.GetDataPresent(DataFormats.Text) Then
            buf = cbcont.GetData(DataFormats.Text).ToString()
        End If
        txtFunc.SelectedText = buf

    End Sub

    ''' <summary>
    ''' Copies the expressions followed by the ranges and divisions as # lines; because # lines are
    ''' skipped when graphing, pasting this text back into txtFunc adds no expressions.
    ''' </summary>
    Private Sub txtAddCopy_Click(sender As Object, e As EventArgs) Handles txtAddCopy.Click
        Dim st As String
        st = txtFunc.Text & g_crlf
        st = st & "# u下限：" & txtMin1.Text & g_crlf
        st = st & "# u上限：" & txtMax1.Text & g_crlf
        st = st & "# v下限：" & txtMin2.Text & g_crlf
        st = st & "# v上限：" & txtMax2.Text & g_crlf
        st = st & "# u分割数：" & txtDiv1.Text & g_crlf
        st = st & "# v分割数：" & txtDiv2.Text & g_crlf
        Clipboard.SetDataObject(st)

    End Sub

    ''' <summary>
    ''' Writes the settings and expressions to the shared grid after confirmation. Row 0 holds the
    ''' headings, rows 1 and 2 the u and v divisions, minimum and maximum in columns 1 to 3, and
    ''' rows 3 onward one expression line each in column 1; cmdFromGrid_Click reads the same layout
    ''' back.
    ''' </summary>
    Private Sub cmdToGrid_Click(sender As Object, e As EventArgs) Handles cmdToGrid.Click
        Dim jj, i As Integer
        Dim tstr() As String

        On Error GoTo L0
        g_message = "グリッドへの書き出しに問題があります。"

        i = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
        If i = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        '行数計算
        mline = Me.txtFunc.Lines.Length
        ' Uses the raw line count just stored in the shared mline field, so blank and # lines are
        ' copied too; cmdGraph_Click recomputes mline before its own use.
        ReDim tstr(mline - 1)

        '文字列をコピー
        For jj = 0 To mline - 1
            tstr(jj) = txtFunc.Lines(jj)
        Next


        'グリッドに反映
        gr_rownumber = mline + 2
        gr_colnumber = 3
        ' With mline + 2 as the last row index, the expression lines in rows 3 onward end exactly
        ' at row mline + 2.
        ReDim gr_data(gr_rownumber, gr_colnumber)
        gr_data(1, 0) = "u変数"
        gr_data(2, 0) = "v変数"
        gr_data(0, 1) = "分割数"
        gr_data(0, 2) = "最小"
        gr_data(0, 3) = "最大"
        gr_data(1, 1) = txtDiv1.Text
        gr_data(1, 2) = txtMin1.Text
        gr_data(1, 3) = txtMax1.Text
        gr_data(2, 1) = txtDiv2.Text
        gr_data(2, 2) = txtMin2.Text
        gr_data(2, 3) = txtMax2.Text

        For jj = 0 To mline - 1
            gr_data(3 + jj, 1) = tstr(jj)
        Next jj
        Call LPSimplex.set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Reads the layout written by cmdToGrid_Click from the current page of g_grid: divisions and
    ''' bounds from rows 1 and 2, then column 1 of rows 3 to the page's last row as expression
    ''' lines, joined with g_crlf and with no line break after the last.
    ''' </summary>
    Private Sub cmdFromGrid_Click(sender As Object, e As EventArgs) Handles cmdFromGrid.Click
        Dim jj, i As Integer
        Dim tstr As String
        On Error GoTo L0

        g_message = "グリッドからの読み込みに問題があります。"
        i = MsgBox("グリッドからデータを読み込みます。よろしいですか。", MsgBoxStyle.OkCancel)
        If i = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        txtDiv1.Text = g_grid(g_currentpage, 1, 1)
        txtMin1.Text = g_grid(g_currentpage, 1, 2)
        txtMax1.Text = g_grid(g_currentpage, 1, 3)
        txtDiv2.Text = g_grid(g_currentpage, 2, 1)
        txtMin2.Text = g_grid(g_currentpage, 2, 2)
        txtMax2.Text = g_grid(g_currentpage, 2, 3)

        tstr = ""
        For jj = 3 To g_rownumber(g_currentpage)
            If jj < g_rownumber(g_currentpage) Then
                tstr = tstr & g_grid(g_currentpage, jj, 1) & g_crlf
            Else
                tstr = tstr & g_grid(g_currentpage, jj, 1)
            End If
        Next jj

        txtFunc.Text = tstr
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Samples points on the implicit surface F(x, y, z) = 0 by Monte Carlo root finding and shows
    ''' each hit as a small sphere. Each trial fixes two random coordinates inside the box and
    ''' solves for the third with eqsolver; sampling stops after txtTrial attempts or once txtDot
    ''' points are found, whichever comes first.
    ''' </summary>
    Private Sub cmdMont_Click(sender As Object, e As EventArgs) Handles cmdMont.Click
        Dim ltmax, ltryn, i, nn, ln, lp, map As Integer
        Dim fn As String '計算文字列
        Dim ik, ch As String
        Dim ar() As Double
        Dim br() As Double
        Dim cr() As Double
        Dim seps(1) As String
        Dim vals(1) As Double
        Dim exps(0) As String
        Dim valp(0) As Double
        Dim minx, maxx, miny, maxy, minz, maxz, rn As Double

        Dim tr As Double
        Dim expt(0) As String

        On Error GoTo L0
        g_message = "処理できません。"

        ltryn = Val(txtTrial.Text)
        ltmax = Val(txtDot.Text)
        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        minz = valexp(0, set_expr(txtMinz.Text))
        maxz = valexp(0, set_expr(txtMaxz.Text))

        fn = txtMont.Text
        ' An equation a = b is rewritten as a-(b) so the solver looks for a zero; x^2+y^2 = z
        ' becomes x^2+y^2-(z). Text without = is used as it stands.
        i = InStr(1, fn, "=", CompareMethod.Text)
        If i > 0 Then
            ik = SLeft(fn, i - 1)
            ch = SRight(fn, Len(fn) - i)
            fn = ik & "-" & "(" & ch & ")"
        End If

        fn = set_expr(fn)

        ln = 0
        ' At most one hit per trial, so ltryn entries suffice; with ltryn = 0 the loop never runs
        ' and the handler ends with the no-solution message.
        ReDim ar(ltryn - 1)
        ReDim br(ltryn - 1)
        ReDim cr(ltryn - 1)

        'デフォルトの設定
        maxloop = 100
        ' These shared settings, together with maxloop just above, are reset to fixed values
        ' before any eqsolver call.
        dx = 0.0001
        looperror = 0.00001

        Dim pp As Integer
        ' The progress bar updates every ltmax \ 20 hits; for ltmax = 1000 that is every 50
        ' points, 5 percent each time. Below 20 points pp is 0 and the bar is not updated.
        pp = ltmax \ 20
        pgbRun.Value = 0
        'サンプリング処理
        For nn = 0 To ltryn - 1
            ' One uniform draw picks the unknown axis with equal odds: 2/3 or more solves for Z,
            ' 1/3 or more for X, otherwise Y. The two fixed coordinates are drawn uniformly inside
            ' their ranges, and valp(0) starts at a random value in the unknown's range.
            rn = Rnd()
            If (rn >= 2 / 3) Then
                lp = 0
                seps(0) = "X"
                seps(1) = "Y"
                exps(0) = "Z"
                vals(0) = minx + (maxx - minx) * Rnd()
                vals(1) = miny + (maxy - miny) * Rnd()
                valp(0) = minz + (maxz - minz) * Rnd()
            Else
                If (rn >= 1 / 3) Then
                    lp = 1
                    seps(0) = "Y"
                    seps(1) = "Z"
                    exps(0) = "X"
                    vals(0) = miny + (maxy - miny) * Rnd()
                    vals(1) = minz + (maxz - minz) * Rnd()
                    valp(0) = minx + (maxx - minx) * Rnd()
                Else
                    lp = 2
                    seps(0) = "Z"
                    seps(1) = "X"
                    exps(0) = "Y"
                    vals(0) = minz + (maxz - minz) * Rnd()
                    vals(1) = minx + (maxx - minx) * Rnd()
                    valp(0) = miny + (maxy - miny) * Rnd()
                End If
            End If
            ' Substitutes the two fixed coordinates into F, leaving an equation in one variable
            ' for eqsolver.
            expt(0) = set_param(fn, 2, seps, vals)

            map = 0

            ' A return of 0 is taken as success and valp(0) is read back as the solved coordinate;
            ' a solution outside the box on that axis is discarded.
            map = eqsolver(1, expt, 1, exps, valp)

            If map = 0 Then
                ' ar, br and cr always receive x, y and z: for lp = 1 the fixed values are y and z
                ' and the solution is x, so they go to br, cr and ar.
                If lp = 0 Then
                    If valp(0) >= minz And valp(0) <= maxz Then
                        ar(ln) = vals(0)
                        br(ln) = vals(1)
                        cr(ln) = valp(0)
                        ln += 1
                    End If
                Else
                    If lp = 1 Then
                        If valp(0) >= minx And valp(0) <= maxx Then
                            br(ln) = vals(0)
                            cr(ln) = vals(1)
                            ar(ln) = valp(0)
                            ln += 1
                        End If
                    Else
                        If valp(0) >= miny And valp(0) <= maxy Then
                            cr(ln) = vals(0)
                            ar(ln) = vals(1)
                            br(ln) = valp(0)
                            ln += 1
                        End If
                    End If
                End If
            End If
            If ln >= ltmax Then
                Exit For
            End If
            ' ln changes only on a hit, so this also fires after failed trials while ln sits on a
            ' multiple of pp; the bar then just shows the same value again.
            If pp > 0 AndAlso ln Mod pp = 0 Then
                pgbRun.Value = ln / ltmax * 100
            End If
        Next nn

        pgbRun.Value = 0
        ' With no hits the routine leaves before the ReDim Preserve to ln - 1 below.
        If ln = 0 Then
            g_message = "解が見つかりません。"
            GoTo L0
        End If

        ReDim Preserve ar(ln - 1)
        ReDim Preserve br(ln - 1)
        ReDim Preserve cr(ln - 1)
        tr = Val(txtRadius.Text)


        ' Each row holds type -1, colour, centre x, y, z and the radius from txtRadius in columns
        ' 1 to 6.
        g_3Dgraphrow = ln + 1
        g_3Dgraphcol = 6
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        For nn = 0 To ln - 1
            g_3Dgraphdata(nn + 1, 1) = -1  '球面表示
            g_3Dgraphdata(nn + 1, 2) = Main.color_to_int(currentcolor)
            g_3Dgraphdata(nn + 1, 3) = ar(nn)
            g_3Dgraphdata(nn + 1, 4) = br(nn)
            g_3Dgraphdata(nn + 1, 5) = cr(nn)
            g_3Dgraphdata(nn + 1, 6) = tr
        Next nn

        g_3Dgraphtype = 3
        g_3Dgraphcaption = "3次元座標関数"
        If IsNothing(g_frmView3D) = False Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        If chkStColor.Checked Then
            g_frmView3D.forecolormode = 0  '標準の色
        Else
            g_frmView3D.forecolormode = 2  '色の選択
        End If
        g_frmView3D.forebackmode = 1
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.pctGraph.Refresh()

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Among the crossings stored for grid line (qi, qj), finds the one whose coordinate is closest
    ''' to point(pi, pj, pn) and returns its index, or -1 when that closest distance is not below
    ''' size or the line has no crossings. Ties keep the lower index. Example: reference 1.2,
    ''' candidates 0.5 and 1.5, size 0.4: distances 0.7 and 0.3, so index 1 is returned.
    ''' </summary>
    Private Function nearpoint(pi As Integer, pj As Integer, pn As Integer, qi As Integer, qj As Integer, size As Double) As Integer
        Dim i As Integer
        Dim md As Double
        Dim d As Double
        Dim k As Integer

        k = -1
        md = 9.99999999E+99
        For i = 0 To npoint(qi, qj) - 1
            d = Math.Abs(point(pi, pj, pn) - point(qi, qj, i))
            If d < md Then
                md = d
                k = i
            End If
        Next i

        If md < size Then
            Return k
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Draws the implicit surface F(x, y, z) = 0 as quads. F is sampled on a grid of integ steps
    ''' per axis; along each grid line of one axis, sign changes are located by linear
    ''' interpolation, and crossings on neighbouring lines are chained into four-cornered cells with
    ''' nearpoint. The z sweep always runs; with chkZAxis unchecked, x and y sweeps add quads
    ''' chained the same way along the other two axes.
    ''' </summary>
    Private Sub cmdImpFunc_Click(sender As Object, e As EventArgs) Handles cmdImpFunc.Click
        Dim i, j, k, fl As Integer
        Dim fn As String
        Dim ik, ch, sc As String
        Dim minx, maxx, miny, maxy, minz, maxz As Double
        Dim integ As Integer
        Dim sp(2) As String
        Dim vp(2) As Double
        Dim dd As Double
        Dim xd As Double
        Dim sl2 As Integer
        Dim q(,) As Double
        Dim mx, my, mz, Mxx, Myy, Mzz As Double
        Dim ip(2) As Double
        Dim jp(2) As Double
        Dim kp(2) As Double
        Dim lp(2) As Double
        Dim tp() As Double
        Dim nk As Integer

        On Error GoTo L0
        g_message = "処理できません。"

        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        minz = valexp(0, set_expr(txtMinz.Text))
        maxz = valexp(0, set_expr(txtMaxz.Text))
        ' dd becomes the longest box edge; sampled values larger than that in magnitude are later
        ' replaced by a sentinel and never count as crossings.
        dd = 0

        If maxx - minx > dd Then
            dd = maxx - minx
        End If
        If maxy - miny > dd Then
            dd = maxy - miny
        End If
        If maxz - minz > dd Then
            dd = maxz - minz
        End If

        ' integ divisions per axis give integ + 1 samples per axis; for a box from -3 to 3 with
        ' integ = 30 the step mx is 0.2.
        integ = CInt(Val(txtDiv.Text))
        mx = (maxx - minx) / integ
        my = (maxy - miny) / integ
        mz = (maxz - minz) / integ

        fn = txtMont.Text
        fl = InStr(1, fn, "=", CompareMethod.Text)
        If fl > 0 Then
            ik = SLeft(fn, fl - 1)
            ch = SRight(fn, Len(fn) - fl)
            fn = ik & "-" & "(" & ch & ")"
        End If

        fn = set_expr(fn)
        ReDim v(integ, integ, integ)

        'FDデーター作成
        sp(0) = "X"
        sp(1) = "Y"
        sp(2) = "Z"
        For i = 0 To integ
            For j = 0 To integ
                For k = 0 To integ
                    vp(0) = minx + mx * i
                    vp(1) = miny + my * j
                    vp(2) = minz + mz * k

                    sc = set_param(fn, 3, sp, vp)
                    v(i, j, k) = valexp(0, sc)
                    ' Clamps large values to the sentinel -9.99999999E+99, which the crossing
                    ' tests below exclude explicitly; a sign test alone would still see the
                    ' sentinel times a positive value as negative.
                    If Math.Abs(v(i, j, k)) > dd Then
                        v(i, j, k) = -9.99999999E+99
                    End If
                Next k
            Next j
        Next i

        '交点データー作成
        ReDim q(integ * integ * integ, 11)
        ' q collects quads from all sweeps as rows of four x, y, z corners (12 values); sl2 counts
        ' them.
        sl2 = 0

        'z軸方向
        ReDim npoint(integ, integ)
        ' The third dimension holds integ + 1 crossings; each of the integ intervals on a line
        ' adds at most one, so a line never needs more.
        ReDim point(integ, integ, integ)
        ReDim tp(4)
        maxpoint = 0
        For i = 0 To integ
            For j = 0 To integ
                fl = 0
                ' Per interval: an exact zero at the lower sample is the crossing; an exact zero
                ' at the upper sample counts only for the last interval, since otherwise the next
                ' interval's lower-sample test catches it; otherwise a sign change between two
                ' non-sentinel values gives a linearly interpolated root. With Mzz = 1, mz = 0.5,
                ' v = -1 below and 3 above, the root is (1*3 + 1.5*1) / 4 = 1.125.
                For k = 0 To integ - 1
                    Mzz = minz + mz * k
                    If v(i, j, k) = 0 Then
                        point(i, j, fl) = Mzz
                        fl = fl + 1
                    Else
                        If v(i, j, k + 1) = 0 And k = integ - 1 Then
                            point(i, j, fl) = Mzz + mz
                            fl = fl + 1
                        Else
                            If v(i, j, k) * v(i, j, k + 1) < 0 And v(i, j, k) <> -9.99999999E+99 And v(i, j, k + 1) <> -9.99999999E+99 Then
                                point(i, j, fl) = (Mzz * Math.Abs(v(i, j, k + 1)) + (Mzz + mz) * Math.Abs(v(i, j, k))) / (Math.Abs(v(i, j, k)) + Math.Abs(v(i, j, k + 1)))
                                fl = fl + 1
                            End If
                        End If
                    End If
                Next k
                npoint(i, j) = fl
                If maxpoint < fl Then
                    maxpoint = fl
                End If
            Next j
        Next i
        ' Trims the third dimension to the longest crossing list found in this sweep.
        ReDim Preserve point(integ, integ, maxpoint - 1)

        ' Chaining tolerance along the swept axis: 4 steps, or 8 when chkZAxis is checked; with mz
        ' = 0.1 that is 0.4 or 0.8.
        If chkZAxis.Checked Then
            xd = mz * 8
        Else
            xd = mz * 4
        End If
        For i = 0 To integ - 1
            For j = 0 To integ - 1
                ' From each crossing at corner (i, j), walks round the cell to (i+1, j), (i+1,
                ' j+1), (i, j+1) and back to (i, j), each time taking the nearest crossing; any
                ' step with none within xd abandons this start, and Continue For moves on to the
                ' next crossing k.
                For k = 0 To npoint(i, j) - 1
                    tp(0) = point(i, j, k)
                    nk = nearpoint(i, j, k, i + 1, j, xd)
                    If nk >= 0 Then
                        tp(1) = point(i + 1, j, nk)
                    Else
                        Continue For
                    End If
                    ' Each hop starts from the crossing just found, not from the original, so the
                    ' walk follows a chain and the last hop may land on a different crossing than
                    ' the first.
                    nk = nearpoint(i + 1, j, nk, i + 1, j + 1, xd)
                    If nk >= 0 Then
                        tp(2) = point(i + 1, j + 1, nk)
                    Else
                        Continue For
                    End If
                    nk = nearpoint(i + 1, j + 1, nk, i, j + 1, xd)
                    If nk >= 0 Then
                        tp(3) = point(i, j + 1, nk)
                    Else
                        Continue For
                    End If
                    nk = nearpoint(i, j + 1, nk, i, j, xd)
                    If nk >= 0 Then
                        tp(4) = point(i, j, nk)
                    Else
                        Continue For
                    End If
                    ' The quad is kept only when the walk returns to the crossing it started from,
                    ' so the four picks close into a loop.
                    If tp(0) = tp(4) Then
                        ' Corners take x and y from the grid lines and z from the crossings, in
                        ' the same cell-edge order as the walk.
                        q(sl2, 0) = minx + i * mx
                        q(sl2, 1) = miny + j * my
                        q(sl2, 2) = tp(0)
                        q(sl2, 3) = minx + (i + 1) * mx
                        q(sl2, 4) = miny + j * my
                        q(sl2, 5) = tp(1)
                        q(sl2, 6) = minx + (i + 1) * mx
                        q(sl2, 7) = miny + (j + 1) * my
                        q(sl2, 8) = tp(2)
                        q(sl2, 9) = minx + i * mx
                        q(sl2, 10) = miny + (j + 1) * my
                        q(sl2, 11) = tp(3)
                        sl2 = sl2 + 1
                    End If
                Next k
            Next j
        Next i

        ' The x sweep indexes v(k, i, j), so there i steps y and j steps z; the y sweep indexes
        ' v(j, k, i), so i steps z and j steps x. The quad corners are assembled to match those
        ' roles. point and npoint are reset for each sweep; the z sweep's quads are already stored
        ' in q.
        If Not chkZAxis.Checked Then
            'x軸方向
            ReDim npoint(integ, integ)
            ReDim point(integ, integ, integ)
            ReDim tp(4)
            For i = 0 To integ
                For j = 0 To integ
                    fl = 0
                    For k = 0 To integ - 1
                        Mxx = minx + mx * k
                        If v(k, i, j) = 0 Then
                            point(i, j, fl) = Mxx
                            fl = fl + 1
                        Else
                            If v(k + 1, i, j) = 0 And k = integ - 1 Then
                                point(i, j, fl) = Mxx + mx
                                fl = fl + 1
                            Else
                                If v(k, i, j) * v(k + 1, i, j) < 0 And v(k, i, j) <> -9.99999999E+99 And v(k + 1, i, j) <> -9.99999999E+99 Then
                                    point(i, j, fl) = (Mxx * Math.Abs(v(k + 1, i, j)) + (Mxx + mx) * Math.Abs(v(k, i, j))) / (Math.Abs(v(k, i, j)) + Math.Abs(v(k + 1, i, j)))
                                    fl = fl + 1
                                End If
                            End If
                        End If
                    Next k
                    npoint(i, j) = fl
                Next j
            Next i

            ' Unlike the z sweep, the tolerance here is always 4 steps of the swept axis.
            xd = mx * 4
            For i = 0 To integ - 1
                For j = 0 To integ - 1
                    For k = 0 To npoint(i, j) - 1
                        tp(0) = point(i, j, k)
                        nk = nearpoint(i, j, k, i + 1, j, xd)
                        If nk >= 0 Then
                            tp(1) = point(i + 1, j, nk)
                        Else
                            Continue For
                        End If
                        nk = nearpoint(i + 1, j, nk, i + 1, j + 1, xd)
                        If nk >= 0 Then
                            tp(2) = point(i + 1, j + 1, nk)
                        Else
                            Continue For
                        End If
                        nk = nearpoint(i + 1, j + 1, nk, i, j + 1, xd)
                        If nk >= 0 Then
                            tp(3) = point(i, j + 1, nk)
                        Else
                            Continue For
                        End If
                        nk = nearpoint(i, j + 1, nk, i, j, xd)
                        If nk >= 0 Then
                            tp(4) = point(i, j, nk)
                        Else
                            Continue For
                        End If
                        If tp(0) = tp(4) Then
                            q(sl2, 0) = tp(0)
                            q(sl2, 1) = miny + i * my
                            q(sl2, 2) = minz + j * mz
                            q(sl2, 3) = tp(1)
                            q(sl2, 4) = miny + (i + 1) * my
                            q(sl2, 5) = minz + j * mz
                            q(sl2, 6) = tp(2)
                            q(sl2, 7) = miny + (i + 1) * my
                            q(sl2, 8) = minz + (j + 1) * mz
                            q(sl2, 9) = tp(3)
                            q(sl2, 10) = miny + i * my
                            q(sl2, 11) = minz + (j + 1) * mz
                            sl2 = sl2 + 1
                        End If
                    Next k
                Next j
            Next i

            'y軸方向
            ReDim npoint(integ, integ)
            ReDim point(integ, integ, integ)
            ReDim tp(4)
            For i = 0 To integ
                For j = 0 To integ
                    fl = 0
                    For k = 0 To integ - 1
                        Myy = miny + my * k
                        If v(j, k, i) = 0 Then
                            point(i, j, fl) = Myy
                            fl = fl + 1
                        Else
                            If v(j, k + 1, i) = 0 And k = integ - 1 Then
                                point(i, j, fl) = Myy + my
                                fl = fl + 1
                            Else
                                If v(j, k, i) * v(j, k + 1, i) < 0 And v(j, k, i) <> -9.99999999E+99 And v(j, k + 1, i) <> -9.99999999E+99 Then
                                    point(i, j, fl) = (Myy * Math.Abs(v(j, k + 1, i)) + (Myy + my) * Math.Abs(v(j, k, i))) / (Math.Abs(v(j, k, i)) + Math.Abs(v(j, k + 1, i)))
                                    fl = fl + 1
                                End If
                            End If
                        End If
                    Next k
                    npoint(i, j) = fl
                Next j
            Next i

            xd = my * 4
            For i = 0 To integ - 1
                For j = 0 To integ - 1
                    For k = 0 To npoint(i, j) - 1
                        tp(0) = point(i, j, k)
                        nk = nearpoint(i, j, k, i + 1, j, xd)
                        If nk >= 0 Then
                            tp(1) = point(i + 1, j, nk)
                        Else
                            Continue For
                        End If
                        nk = nearpoint(i + 1, j, nk, i + 1, j + 1, xd)
                        If nk >= 0 Then
                            tp(2) = point(i + 1, j + 1, nk)
                        Else
                            Continue For
                        End If
                        nk = nearpoint(i + 1, j + 1, nk, i, j + 1, xd)
                        If nk >= 0 Then
                            tp(3) = point(i, j + 1, nk)
                        Else
                            Continue For
                        End If
                        nk = nearpoint(i, j + 1, nk, i, j, xd)
                        If nk >= 0 Then
                            tp(4) = point(i, j, nk)
                        Else
                            Continue For
                        End If
                        If tp(0) = tp(4) Then
                            q(sl2, 0) = minx + j * mx
                            q(sl2, 1) = tp(0)
                            q(sl2, 2) = minz + i * mz
                            q(sl2, 3) = minx + j * mx
                            q(sl2, 4) = tp(1)
                            q(sl2, 5) = minz + (i + 1) * mz
                            q(sl2, 6) = minx + (j + 1) * mx
                            q(sl2, 7) = tp(2)
                            q(sl2, 8) = minz + (i + 1) * mz
                            q(sl2, 9) = minx + (j + 1) * mx
                            q(sl2, 10) = tp(3)
                            q(sl2, 11) = minz + i * mz
                            sl2 = sl2 + 1
                        End If
                    Next k
                Next j
            Next i
        End If

        ' Copies the quads into rows 1 to sl2 as type 4 with the current colour and corners in
        ' columns 3 to 14.
        g_3Dgraphrow = sl2
        g_3Dgraphcol = 14
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        For i = 0 To sl2 - 1
            g_3Dgraphdata(i + 1, 1) = 4
            g_3Dgraphdata(i + 1, 2) = Main.color_to_int(currentcolor)
            For j = 0 To 11
                g_3Dgraphdata(i + 1, j + 3) = q(i, j)
            Next j
        Next i

        g_3Dgraphtype = 3
        g_3Dgraphcaption = "3次元座標関数"
        If IsNothing(g_frmView3D) = False Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        If chkStColor.Checked Then
            g_frmView3D.forecolormode = 0  '標準の色
        Else
            g_frmView3D.forecolormode = 2  '色の選択
        End If
        ' This view is opened with forebackmode 0 and graph_wframe3d 0, whereas the parametric
        ' graph uses forebackmode 1.
        g_frmView3D.forebackmode = 0
        g_frmView3D.graph_wframe3d = 0
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.pctGraph.Refresh()

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Writes a short help text with resprint, then disposes any open result window and opens a new
    ''' one of 520 by 200 under the caption set just before.
    ''' </summary>
    Private Sub cmdFunc_Click(sender As Object, e As EventArgs) Handles cmdExplain.Click
        Dim tstr As String
        tstr = ""
        resprint(tstr)
        tstr = "数式内で利用可能な演算・関数・定数はヘルプ参照"
        resprint(tstr)
        tstr = "サンプルはサンプルコンボボックスから"
        resprint(tstr)

        g_restextcaption = "解説"
        If IsNothing(g_frmResultText) = False Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 200

    End Sub

    ''' <summary>
    ''' The radio buttons only relabel the three expression boxes; the coordinate conversion itself
    ''' happens when a graph is built, in cmdGraph_Click and cmdAnim_Click.
    ''' </summary>
    Private Sub rdbCoord1_CheckedChanged(sender As Object, e As EventArgs) Handles rdbCoord1.CheckedChanged
        lblCoord1.Text = " x ="
        lblCoord2.Text = " y ="
        lblCoord3.Text = " z ="
    End Sub

    Private Sub rdbCoord2_CheckedChanged(sender As Object, e As EventArgs) Handles rdbCoord2.CheckedChanged
        lblCoord1.Text = " r ="
        lblCoord2.Text = "θ ="
        lblCoord3.Text = " z ="
    End Sub

    Private Sub rdbCoord3_CheckedChanged(sender As Object, e As EventArgs) Handles rdbCoord3.CheckedChanged
        lblCoord1.Text = " r ="
        lblCoord2.Text = "θ ="
        lblCoord3.Text = "Φ ="
    End Sub


    ''' <summary>
    ''' Draws one animation frame: rebuilds g_3Dgraphdata for the current phase with
    ''' make_rgraph2_anim, then updates the model and caption of the view that is already open and
    ''' repaints it. Returns 0, or 1 with g_message set on failure; the timer discards the result.
    ''' </summary>
    Private Function disp_anim() As Integer
        Dim i As Integer
        On Error GoTo L0
        i = make_rgraph2_anim()
        If i = 1 Then
            GoTo L0
        End If

        '三次元座標表示の場合
        g_3Dgraphtype = -1

        g_3Dgraphcaption = "3次元座標関数"

        ' The existing view is reused rather than recreated; set_model3D is called after the new
        ' frame data and graph type are in place.
        g_frmView3D.set_model3D()

        g_frmView3D.graph_stringmode = 1
        g_frmView3D.graph_string = dispstring
        g_frmView3D.pctGraph.Refresh()
        Return 0
L0:
        g_message = "アニメーションの描画に問題があります。(disp_anim)"
        disp_anim = 1
    End Function

    ''' <summary>
    ''' Prepares expressions exactly as cmdGraph_Click does (same filtering, conversion and triple
    ''' check), records the swept parameter, and builds the full graph once with make_rgraph2 so
    ''' that an evaluation failure ends at L1 before the timer starts. It then opens a new view and
    ''' starts Timer1 from phase 0. The colour-count check of cmdGraph_Click is not made here.
    ''' </summary>
    Private Sub cmdAnim_Click(sender As Object, e As EventArgs) Handles cmdAnim.Click
        Dim rint, ak As Integer
        Dim tstr, ps1, ps2, ps3 As String

        On Error GoTo L1

        g_message = "処理できません。"

        div1 = Val(txtDiv1.Text)
        div2 = Val(txtDiv2.Text)
        If txtMin1.Text = "" Or txtMax1.Text = "" Then
            g_message = "u座標の設定をして下さい。"
            GoTo L1
        End If
        If txtMin2.Text = "" Or txtMax2.Text = "" Then
            g_message = "v座標の設定をして下さい。"
            GoTo L1
        End If

        min1 = valexp(0, set_expr(txtMin1.Text))
        max1 = valexp(0, set_expr(txtMax1.Text))
        dx1 = (max1 - min1) / div1
        min2 = valexp(0, set_expr(txtMin2.Text))
        max2 = valexp(0, set_expr(txtMax2.Text))
        dx2 = (max2 - min2) / div2
        maxr = valexp(0, set_expr(txtMaxr.Text))

        mline = Me.txtFunc.Lines.Length
        ReDim mexp(mline - 1)

        '文字列をコピー（不要行は除く）
        Dim jj As Integer
        jj = 0
        For ak = 0 To mline - 1
            tstr = txtFunc.Lines(ak)
            tstr = UCase(DelSpace(tstr))
            If tstr <> "" Then
                If SLeft(tstr, 1) = "#" Then
                Else
                    mexp(jj) = txtFunc.Lines(ak)
                    jj += 1
                End If
            End If
        Next ak
        mline = jj

        For ak = 0 To mline - 1
            If rdbCoord2.Checked Then
                If ak Mod 3 = 0 Then
                    ps1 = "(" & mexp(ak) & ")*cos(" & mexp(ak + 1) & ")"
                    ps2 = "(" & mexp(ak) & ")*sin(" & mexp(ak + 1) & ")"
                    mexp(ak) = ps1
                    mexp(ak + 1) = ps2
                End If
            Else
                If rdbCoord3.Checked Then
                    If ak Mod 3 = 0 Then
                        ps1 = "(" & mexp(ak) & ")*sin(" & mexp(ak + 1) & ")*cos(" & mexp(ak + 2) & ")"
                        ps2 = "(" & mexp(ak) & ")*sin(" & mexp(ak + 1) & ")*sin(" & mexp(ak + 2) & ")"
                        ps3 = "(" & mexp(ak) & ")*cos(" & mexp(ak + 1) & ")"
                        mexp(ak) = ps1
                        mexp(ak + 1) = ps2
                        mexp(ak + 2) = ps3
                    End If
                End If
            End If
        Next

        If mline Mod 3 <> 0 Then
            g_message = "数式の数は3の倍数でなければなりません。"
            GoTo L1
        End If
        ' Option Compare Text makes these comparisons ignore case.
        If cmbUV.Text = "u" Then
            animuv = 1
        Else
            If cmbUV.Text = "v" Then
                animuv = 2
            Else
                If cmbUV.Text = "uv" Then
                    animuv = 3
                Else
                    animuv = 0
                End If
            End If
        End If


        ReDim Preserve mexp(mline - 1)


        If mline = 0 Then GoTo L1
        '式の項数文ループ
        For ak = 0 To mline - 1
            'f(x,y)に設定
            mexp(ak) = set_expr(mexp(ak))
        Next ak

        rint = make_rgraph2()
        If rint = 1 Then
            GoTo L1
        End If

        '三次元座標表示の場合
        g_3Dgraphtype = -2
        g_3Dgraphcaption = "3次元座標関数"
        If IsNothing(g_frmView3D) = False Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        If chkStColor.Checked Then
            g_frmView3D.forecolormode = 0  '標準の色
        Else
            g_frmView3D.forecolormode = 2  '色の選択
        End If
        g_frmView3D.forebackmode = 1
        g_frmView3D.gscale = 800
        g_frmView3D.graph_dispaxis3d = 1


        ' Animation state starts here; this path makes no Refresh, so the first timer tick draws
        ' the first frame.
        speed = Val(txtSpeed.Text)
        graphdisp = 1
        Timer1.Enabled = True
        tim = 0
        start = 0
        Timer1.Start()


        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Draws first, then advances. tim wraps to 0 once it reaches 10.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        disp_anim()
        tim = tim + 0.1 * speed
        If tim >= 10 Then
            tim = 0
        End If
        ' Stops the animation once the global view reference has been cleared.
        If IsNothing(g_frmView3D) Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Toggles between running and paused without resetting tim, so resuming continues from the
    ''' same phase; nothing happens when no view is open.
    ''' </summary>
    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        If IsNothing(g_frmView3D) Then
            Exit Sub
        End If

        If graphdisp = 0 Then
            graphdisp = 1
            Timer1.Enabled = True
            Timer1.Start()
        Else
            If graphdisp = 1 Then
                graphdisp = 0
                Timer1.Stop()
                Timer1.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' One polygon from cmdImpFunc2_Click: no is its vertex count and x its vertices flattened as
    ''' x, y, z triples, 3 * no values.
    ''' </summary>
    Private Structure surfdata
        Dim no As Integer
        Dim x() As Double
    End Structure

    ''' <summary>
    ''' Draws the implicit surface as one polygon per grid cube. For each cube it gathers the
    ''' interpolated zero crossings on the twelve edges plus any corners where F is exactly zero,
    ''' orders them by a nearest-neighbour walk, and keeps the cube when it has three or more
    ''' points. Unlike cmdImpFunc_Click, the samples are stored without clamping.
    ''' </summary>
    Private Sub cmdImpFunc2_Click(sender As Object, e As EventArgs) Handles cmdImpFunc2.Click
        Dim i, j, k, l, m, ns, nm, fl, kn As Integer
        Dim fn As String
        Dim ik, ch, sc As String
        Dim minx, maxx, miny, maxy, minz, maxz As Double
        Dim integ As Integer
        Dim sp(2) As String
        Dim vp(2) As Double
        Dim dd As Double
        Dim sl2 As Integer
        Dim mx, my, mz, Mxx, Myy, Mzz As Double
        Dim ip(2) As Double
        Dim jp(2) As Double
        Dim kp(2) As Double
        Dim lp(2) As Double
        Dim td, te As Double

        Dim pData() As surfdata
        ' At most 12 edge crossings plus 8 zero corners, so 20 slots always suffice.
        Dim tq(19, 2) As Double
        Dim qq(19, 2) As Double
        Dim tn(19) As Integer

        ' Holds at most 30001 polygons; a cube beyond that raises an index error, which On Error
        ' sends to the message box.
        ReDim pData(30000)

        On Error GoTo L0

        g_message = "処理できません。"

        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        minz = valexp(0, set_expr(txtMinz.Text))
        maxz = valexp(0, set_expr(txtMaxz.Text))
        dd = 0

        If maxx - minx > dd Then
            dd = maxx - minx
        End If
        If maxy - miny > dd Then
            dd = maxy - miny
        End If
        If maxz - minz > dd Then
            dd = maxz - minz
        End If

        integ = CInt(Val(txtDiv.Text))
        mx = (maxx - minx) / integ
        my = (maxy - miny) / integ
        mz = (maxz - minz) / integ

        fn = txtMont.Text
        fl = InStr(1, fn, "=", CompareMethod.Text)
        If fl > 0 Then
            ik = SLeft(fn, fl - 1)
            ch = SRight(fn, Len(fn) - fl)
            fn = ik & "-" & "(" & ch & ")"
        End If

        fn = set_expr(fn)
        ReDim v(integ, integ, integ)

        'FDデーター作成
        sp(0) = "X"
        sp(1) = "Y"
        sp(2) = "Z"
        For i = 0 To integ
            For j = 0 To integ
                For k = 0 To integ
                    vp(0) = minx + mx * i
                    vp(1) = miny + my * j
                    vp(2) = minz + mz * k

                    sc = set_param(fn, 3, sp, vp)
                    v(i, j, k) = valexp(0, sc)

                Next k
            Next j
        Next i

        '交点データー作成
        l = 0
        sl2 = 0

        For i = 0 To integ - 1
            For j = 0 To integ - 1
                For k = 0 To integ - 1
                    Mxx = minx + mx * i
                    Myy = miny + my * j
                    Mzz = minz + mz * k
                    fl = 0

                    ' The four x-direction edges, at (y, z) = (Myy, Mzz), (Myy+my, Mzz), (Myy,
                    ' Mzz+mz) and (Myy+my, Mzz+mz). A strict sign change is required, so an edge
                    ' touching an exact zero adds nothing here; that corner is added by the corner
                    ' loop further down instead.
                    If v(i, j, k) * v(i + 1, j, k) < 0 Then
                        tq(fl, 0) = (Mxx * Math.Abs(v(i + 1, j, k)) + (Mxx + mx) * Math.Abs(v(i, j, k))) / (Math.Abs(v(i, j, k)) + Math.Abs(v(i + 1, j, k)))
                        tq(fl, 1) = Myy
                        tq(fl, 2) = Mzz
                        fl = fl + 1
                    End If
                    If v(i, j + 1, k) * v(i + 1, j + 1, k) < 0 Then
                        tq(fl, 0) = (Mxx * Math.Abs(v(i + 1, j + 1, k)) + (Mxx + mx) * Math.Abs(v(i, j + 1, k))) / (Math.Abs(v(i, j + 1, k)) + Math.Abs(v(i + 1, j + 1, k)))
                        tq(fl, 1) = Myy + my
                        tq(fl, 2) = Mzz
                        fl = fl + 1
                    End If
                    If v(i, j, k + 1) * v(i + 1, j, k + 1) < 0 Then
                        tq(fl, 0) = (Mxx * Math.Abs(v(i + 1, j, k + 1)) + (Mxx + mx) * Math.Abs(v(i, j, k + 1))) / (Math.Abs(v(i, j, k + 1)) + Math.Abs(v(i + 1, j, k + 1)))
                        tq(fl, 1) = Myy
                        tq(fl, 2) = Mzz + mz
                        fl = fl + 1
                    End If
                    If v(i, j + 1, k + 1) * v(i + 1, j + 1, k + 1) < 0 Then
                        tq(fl, 0) = (Mxx * Math.Abs(v(i + 1, j + 1, k + 1)) + (Mxx + mx) * Math.Abs(v(i, j + 1, k + 1))) / (Math.Abs(v(i, j + 1, k + 1)) + Math.Abs(v(i + 1, j + 1, k + 1)))
                        tq(fl, 1) = Myy + my
                        tq(fl, 2) = Mzz + mz
                        fl = fl + 1
                    End If

                    ' The four y-direction edges, same pattern with y interpolated and x and z
                    ' fixed.
                    If v(i, j, k) * v(i, j + 1, k) < 0 Then
                        tq(fl, 0) = Mxx
                        tq(fl, 1) = (Myy * Math.Abs(v(i, j + 1, k)) + (Myy + my) * Math.Abs(v(i, j, k))) / (Math.Abs(v(i, j, k)) + Math.Abs(v(i, j + 1, k)))
                        tq(fl, 2) = Mzz
                        fl = fl + 1
                    End If
                    If v(i + 1, j, k) * v(i + 1, j + 1, k) < 0 Then
                        tq(fl, 0) = Mxx + mx
                        tq(fl, 1) = (Myy * Math.Abs(v(i + 1, j + 1, k)) + (Myy + my) * Math.Abs(v(i + 1, j, k))) / (Math.Abs(v(i + 1, j, k)) + Math.Abs(v(i + 1, j + 1, k)))
                        tq(fl, 2) = Mzz
                        fl = fl + 1
                    End If
                    If v(i, j, k + 1) * v(i, j + 1, k + 1) < 0 Then
                        tq(fl, 0) = Mxx
                        tq(fl, 1) = (Myy * Math.Abs(v(i, j + 1, k + 1)) + (Myy + my) * Math.Abs(v(i, j, k + 1))) / (Math.Abs(v(i, j, k + 1)) + Math.Abs(v(i, j + 1, k + 1)))
                        tq(fl, 2) = Mzz + mz
                        fl = fl + 1
                    End If
                    If v(i + 1, j, k + 1) * v(i + 1, j + 1, k + 1) < 0 Then
                        tq(fl, 0) = Mxx + mx
                        tq(fl, 1) = (Myy * Math.Abs(v(i + 1, j + 1, k + 1)) + (Myy + my) * Math.Abs(v(i + 1, j, k + 1))) / (Math.Abs(v(i + 1, j, k + 1)) + Math.Abs(v(i + 1, j + 1, k + 1)))
                        tq(fl, 2) = Mzz + mz
                        fl = fl + 1
                    End If

                    ' The four z-direction edges, with z interpolated.
                    If v(i, j, k) * v(i, j, k + 1) < 0 Then
                        tq(fl, 0) = Mxx
                        tq(fl, 1) = Myy
                        tq(fl, 2) = (Mzz * Math.Abs(v(i, j, k + 1)) + (Mzz + mz) * Math.Abs(v(i, j, k))) / (Math.Abs(v(i, j, k)) + Math.Abs(v(i, j, k + 1)))
                        fl = fl + 1
                    End If
                    If v(i + 1, j, k) * v(i + 1, j, k + 1) < 0 Then
                        tq(fl, 0) = Mxx + mx
                        tq(fl, 1) = Myy
                        tq(fl, 2) = (Mzz * Math.Abs(v(i + 1, j, k + 1)) + (Mzz + mz) * Math.Abs(v(i + 1, j, k))) / (Math.Abs(v(i + 1, j, k)) + Math.Abs(v(i + 1, j, k + 1)))
                        fl = fl + 1
                    End If
                    If v(i, j + 1, k) * v(i, j + 1, k + 1) < 0 Then
                        tq(fl, 0) = Mxx
                        tq(fl, 1) = Myy + my
                        tq(fl, 2) = (Mzz * Math.Abs(v(i, j + 1, k + 1)) + (Mzz + mz) * Math.Abs(v(i, j + 1, k))) / (Math.Abs(v(i, j + 1, k)) + Math.Abs(v(i, j + 1, k + 1)))
                        fl = fl + 1
                    End If
                    If v(i + 1, j + 1, k) * v(i + 1, j + 1, k + 1) < 0 Then
                        tq(fl, 0) = Mxx + mx
                        tq(fl, 1) = Myy + my
                        tq(fl, 2) = (Mzz * Math.Abs(v(i + 1, j + 1, k + 1)) + (Mzz + mz) * Math.Abs(v(i + 1, j + 1, k))) / (Math.Abs(v(i + 1, j + 1, k)) + Math.Abs(v(i + 1, j + 1, k + 1)))
                        fl = fl + 1
                    End If

                    ' Corners where F is exactly zero; a corner shared with neighbouring cubes is
                    ' added again in each of them.
                    For m = 0 To 1
                        For ns = 0 To 1
                            For nm = 0 To 1
                                If v(i + m, j + ns, k + nm) = 0 Then
                                    tq(fl, 0) = Mxx + mx * m
                                    tq(fl, 1) = Myy + my * ns
                                    tq(fl, 2) = Mzz + mz * nm
                                    fl = fl + 1
                                End If
                            Next nm
                        Next ns
                    Next m

                    ' l tracks the largest point count of any cube, including cubes later skipped,
                    ' and sets the column count of the output.
                    If fl > l Then
                        l = fl
                    End If

                    ' Fewer than three points cannot form a polygon, so such cubes add nothing.
                    If fl >= 3 Then
                        pData(sl2).no = fl
                        ReDim pData(sl2).x(3 * fl - 1)
                        For m = 0 To 19
                            tn(m) = 0
                        Next m

                        ' Orders the points: start at tq(0), then repeatedly take the nearest
                        ' unused point that shares at least one coordinate exactly with the
                        ' previous one, as points on a common cube face do. Example: after (0.5,
                        ' 0, 0), the point (0, 0.3, 0) shares z = 0 and qualifies, while (1, 0.6,
                        ' 1) shares nothing and is passed over.
                        For m = 0 To fl - 1
                            If m = 0 Then
                                For ns = 0 To 2
                                    qq(0, ns) = tq(0, ns)
                                Next ns
                                tn(0) = 1
                            Else
                                td = 1.0E+10
                                kn = 0
                                For nm = 1 To fl - 1
                                    If tn(nm) = 0 And (tq(nm, 0) = qq(m - 1, 0) Or tq(nm, 1) = qq(m - 1, 1) Or tq(nm, 2) = qq(m - 1, 2)) Then
                                        te = (tq(nm, 0) - qq(m - 1, 0)) ^ 2 + (tq(nm, 1) - qq(m - 1, 1)) ^ 2 + (tq(nm, 2) - qq(m - 1, 2)) ^ 2
                                        If te < td Then
                                            td = te
                                            kn = nm
                                        End If
                                    End If
                                Next nm
                                ' When no unused point qualifies, the previous point is repeated,
                                ' so the polygon keeps fl vertices and the remaining points go
                                ' unused.
                                If kn <> 0 Then
                                    For ns = 0 To 2
                                        qq(m, ns) = tq(kn, ns)
                                    Next ns
                                    tn(kn) = 1
                                Else
                                    For ns = 0 To 2
                                        qq(m, ns) = qq(m - 1, ns)
                                    Next ns

                                End If
                            End If

                        Next m

                        For m = 0 To fl - 1

                            For ns = 0 To 2
                                pData(sl2).x(3 * m + ns) = qq(m, ns)
                            Next ns
                        Next m
                        sl2 = sl2 + 1

                    End If
                Next k
            Next j
        Next i

        ' No cube had three or more points.
        If sl2 = 0 Then
            g_message = "範囲内に解が見つかりません。"
            GoTo L0
        End If

        ReDim Preserve pData(sl2 - 1)

        g_3Dgraphrow = sl2
        ' Rows have 3 * l + 2 columns: vertex count, colour, then up to l vertices; shorter
        ' polygons leave trailing columns zero, and column 1 tells how many vertices to read.
        g_3Dgraphcol = 3 * l + 2
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        For i = 0 To sl2 - 1
            g_3Dgraphdata(i + 1, 1) = pData(i).no
            g_3Dgraphdata(i + 1, 2) = Main.color_to_int(currentcolor)

            For j = 0 To 3 * pData(i).no - 1
                g_3Dgraphdata(i + 1, j + 3) = pData(i).x(j)
            Next j
        Next i

        g_3Dgraphtype = 3
        g_3Dgraphcaption = "3次元座標関数"
        If IsNothing(g_frmView3D) = False Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        If chkStColor.Checked Then
            g_frmView3D.forecolormode = 0  '標準の色
        Else
            g_frmView3D.forecolormode = 2  '色の選択
        End If
        g_frmView3D.forebackmode = 0
        g_frmView3D.graph_wframe3d = 0
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.pctGraph.Refresh()

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
End Class
