' Renders an editable graph of boxes, circles, text panels and connecting edges onto a picture
' box, and handles the tool buttons around it. pctGraph_Paint drives the drawing. It clears the
' surface, then draws in layers so that mode-8 nodes, and edges joining two of them, lie beneath
' everything else, with the selection rectangle on top. All drawing methods share the form-level
' graphics object gimage and the reusable pen and brushes, changing their colour and width per
' element, so each method sets what it needs before it draws. Nodes live in vdata and edges in
' adata, and an edge finds its ends through its start and dest indices into vdata. Each tool
' button stores its selvalue code in gselect, clears the selection through pressbutton and
' repaints.
Option Compare Text
Imports System.Drawing.Drawing2D
Partial Public Class frmGraphEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a straight edge between the centres of its two nodes, with an optional arrowhead and a
    ''' text label near the midpoint. Any runtime error jumps to the label at the end, so a failing
    ''' edge is left partly drawn.
    ''' </summary>
    Private Sub drawarrow(ByVal no As Integer, ByVal dmode As Integer)

        On Error GoTo non
        Dim lmode, lms, lmsy As Single
        Dim slx, sly, tlx, tly As Single
        Dim scx, scy, tcx, tcy As Single
        Dim cx, cy As Single
        Dim theta As Double
        Dim pr As Double = 3.14159265358979
        Dim s As Single
        Dim sname As String
        Dim t As Integer
        Dim tx, ty As Single
        ' Dash pattern of 4 units on and 4 off, used for the dashed edge modes.
        Dim array() As Single = {4, 4}

        ' Each edge is drawn in exactly one of the two passes. Pass 0 takes edges whose ends are
        ' both mode 8, and pass 1 takes the rest.
        If dmode = 0 Then
            If (vdata(adata(no).start).mode <> 8) Or (vdata(adata(no).dest).mode <> 8) Then
                Exit Sub
            End If
        Else
            If (vdata(adata(no).start).mode = 8) And (vdata(adata(no).dest).mode = 8) Then
                Exit Sub
            End If
        End If

        lmode = adata(no).mode

        ' The endpoints are the centres of the start and destination node rectangles.
        slx = vdata(adata(no).start).left + vdata(adata(no).start).width / 2
        sly = vdata(adata(no).start).top + vdata(adata(no).start).height / 2
        tlx = vdata(adata(no).dest).left + vdata(adata(no).dest).width / 2
        tly = vdata(adata(no).dest).top + vdata(adata(no).dest).height / 2

        scx = (slx + tlx) / 2
        scy = (sly + tly) / 2

        ' Slope in screen coordinates, where y grows downward. Vertical edges are handled
        ' separately below when the angle is chosen.
        s = (tly - sly) / (tlx - slx)

        ' When the slope is zero or negative, the label goes 2 pixels right of and below the
        ' midpoint. Otherwise it goes 2 pixels right of and 14 pixels above it.
        If s <= 0 Then
            tx = scx + 2
            ty = scy + 2
        Else
            tx = scx + 2
            ty = scy - 14
        End If

        ' theta is the direction from start to destination in radians. Atan only returns values
        ' between -pi/2 and pi/2, so pi is added when the destination lies left of the start. A
        ' vertical edge gets pi/2 when it points down the screen and 3pi/2 when it points up.
        ' Example: start (0,0) and destination (-10,-10) give Atan(1) = pi/4, plus pi, so 5pi/4.
        If slx = tlx Then
            If sly < tly Then
                t = 0
            Else
                t = 1
            End If
            theta = pr / 2 + pr * t
        Else
            If slx < tlx Then
                t = 0
            Else
                t = 1
            End If
            theta = System.Math.Atan(s) + pr * t
        End If

        ' Width and colour are reset from the shared line settings on every call because other
        ' drawing methods change the same pen.
        mypen.Width = ge_lwidth
        mypen.Color = g_color(ge_lcol)

        ' Modes 24 to 26 are dashed, and the pen goes back to solid afterwards because every other
        ' drawing shares it. Mode 28 is a red line of width 2, and its colour and width are
        ' restored the same way.
        If (lmode >= 24) And (lmode <= 26) Then
            mypen.DashPattern = array
            gimage.DrawLine(mypen, slx, sly, tlx, tly)
            mypen.DashStyle = DashStyle.Solid
        ElseIf lmode = 28 Then
            mypen.Color = Color.Red
            mypen.Width = 2
            gimage.DrawLine(mypen, slx, sly, tlx, tly)
            mypen.Color = g_color(ge_lcol)
            mypen.Width = ge_lwidth
        Else : gimage.DrawLine(mypen, slx, sly, tlx, tly)
        End If

        ' Modes 22, 25, 27 and 28 get one arrowhead at the midpoint, made of two 5-pixel strokes
        ' at theta plus and minus 150 degrees, so the tip points at the destination. Example: for
        ' (0,0) to (100,0), theta is 0 and the strokes run from (50,0) to about (45.7, 2.5) and
        ' (45.7, -2.5).
        If (lmode = 22) Or (lmode = 25) Or (lmode = 27) Or (lmode = 28) Then
            If lmode = 28 Then mypen.Color = Color.Red
            cx = 5 * System.Math.Cos(theta - pr * 5 / 6) + scx
            cy = 5 * System.Math.Sin(theta - pr * 5 / 6) + scy
            tcx = 5 * System.Math.Cos(theta + pr * 5 / 6) + scx
            tcy = 5 * System.Math.Sin(theta + pr * 5 / 6) + scy
            gimage.DrawLine(mypen, scx, scy, cx, cy)
            gimage.DrawLine(mypen, scx, scy, tcx, tcy)
            If lmode = 28 Then mypen.Color = g_color(ge_lcol)
        ElseIf lmode = 23 Then
            ' Mode 23 draws two heads. One sits three fifths of the way along and points at the
            ' destination. The other sits at two fifths, and its strokes at theta plus and minus
            ' 30 degrees make it point back at the start. For (0,0) to (100,0), the heads are at
            ' (60,0) and (40,0).
            lms = (2 * slx + 3 * tlx) / 5
            lmsy = (2 * sly + 3 * tly) / 5
            cx = 5 * System.Math.Cos(theta - pr * 5 / 6) + lms
            cy = 5 * System.Math.Sin(theta - pr * 5 / 6) + lmsy
            tcx = 5 * System.Math.Cos(theta + pr * 5 / 6) + lms
            tcy = 5 * System.Math.Sin(theta + pr * 5 / 6) + lmsy
            gimage.DrawLine(mypen, lms, lmsy, cx, cy)
            gimage.DrawLine(mypen, lms, lmsy, tcx, tcy)
            lms = (3 * slx + 2 * tlx) / 5
            lmsy = (3 * sly + 2 * tly) / 5
            cx = 5 * System.Math.Cos(theta + pr / 6) + lms
            cy = 5 * System.Math.Sin(theta + pr / 6) + lmsy
            tcx = 5 * System.Math.Cos(theta - pr / 6) + lms
            tcy = 5 * System.Math.Sin(theta - pr / 6) + lmsy
            gimage.DrawLine(mypen, lms, lmsy, cx, cy)
            gimage.DrawLine(mypen, lms, lmsy, tcx, tcy)
        End If

        ' arrowmode picks the label: 1 shows the name, 2 the value, and any other value an empty
        ' string. Modes 27 and 28 append the other field in parentheses.
        If arrowmode = 1 Then
            sname = adata(no).sname
            If (lmode = 27) Or (lmode = 28) Then sname = sname & "(" & adata(no).value & ")"
        ElseIf arrowmode = 2 Then
            sname = adata(no).value
            If (lmode = 27) Or (lmode = 28) Then sname = sname & "(" & adata(no).sname & ")"
        Else : sname = ""
        End If

        mysbrush.Color = g_color(ge_lcol)
        gimage.DrawString(sname, myfont, mysbrush, tx, ty)
non:
    End Sub

    ''' <summary>
    ''' Draws a mode-45 edge whose endpoints come from chkposition, with a single arrowhead placed
    ''' on the end point instead of the midpoint.
    ''' </summary>
    Private Sub drawarrow2(ByVal no As Integer)

        On Error GoTo non
        Dim slx, sly, tlx, tly As Single
        Dim theta As Double
        Dim pr As Double = 3.14159265358979
        Dim s As Single
        Dim t As Integer
        Dim tsx, tsy, ttx, tty As Single

        ' The edge is skipped when Val reads its value as zero or less; Val returns 0 for text
        ' that does not start with a number, so such values are skipped as well.
        If Val(adata(no).value) <= 0 Then Exit Sub

        mypen.Width = ge_lwidth
        mypen.Color = g_color(ge_lcol)

        Call chkposition(no, slx, sly, tlx, tly)
        gimage.DrawLine(mypen, slx, sly, tlx, tly)

        s = (tly - sly) / (tlx - slx)

        ' Same direction rule as in drawarrow: Atan plus pi when the end lies left of the start,
        ' and pi/2 or 3pi/2 for vertical edges.
        If slx = tlx Then
            If sly < tly Then
                t = 0
            Else
                t = 1
            End If
            theta = pr / 2 + pr * t
        Else
            If slx < tlx Then
                t = 0
            Else
                t = 1
            End If
            theta = System.Math.Atan(s) + pr * t
        End If

        ' Both 5-pixel strokes start at the end point and run back at theta plus and minus 150
        ' degrees, so the tip lands exactly on the end point.
        tsx = tlx : tsy = tly
        ttx = 5 * System.Math.Cos(theta - pr * 5 / 6) + tsx
        tty = 5 * System.Math.Sin(theta - pr * 5 / 6) + tsy
        Dim ftsx As Single = 5 * System.Math.Cos(theta + pr * 5 / 6) + tsx
        Dim ftsy As Single = 5 * System.Math.Sin(theta + pr * 5 / 6) + tsy
        gimage.DrawLine(mypen, tsx, tsy, ttx, tty)
        gimage.DrawLine(mypen, tsx, tsy, ftsx, ftsy)
non:

    End Sub

    ''' <summary>
    ''' Draws a curved edge as a 120-degree circular arc through the centres of its two nodes. It
    ''' adds a label near the middle of the arc and, for modes 32 and 34, an arrowhead there.
    ''' </summary>
    Private Sub drawarc(ByVal no As Integer)

        On Error GoTo non
        Dim slx, sly, tlx, tly As Single
        Dim rr As Single
        Dim pr As Single = 3.14159265358979
        Dim t As Integer
        Dim stext As String
        Dim twidth As Single
        Dim sx, sy As Single
        Dim sto As Single
        Dim ccx, ccy, tcx, tcy, astart As Single
        Dim lmode As Integer = adata(no).mode
        Dim apa As Single

        slx = vdata(adata(no).start).left + vdata(adata(no).start).width / 2
        sly = vdata(adata(no).start).top + vdata(adata(no).start).height / 2
        tlx = vdata(adata(no).dest).left + vdata(adata(no).dest).width / 2
        tly = vdata(adata(no).dest).top + vdata(adata(no).dest).height / 2
        ' A 120-degree arc has a chord equal to its radius times the square root of 3, so the
        ' radius is the centre distance divided by the square root of 3. Example: centres (0,0)
        ' and (60,0) give rr of about 34.64.
        rr = (System.Math.Pow((slx - tlx) ^ 2 + (sly - tly) ^ 2, 0.5)) / (3 ^ 0.5)
        ' The circle centre lies on the perpendicular bisector of the chord, half the chord over
        ' the square root of 3 from the midpoint. Modes 31 and 32 put it on one side and modes 33
        ' and 34 on the other, so the two families bow in opposite directions. For (0,0) to
        ' (60,0), mode 31 puts the centre at (30, 17.32), and the arc crosses (30, -17.32) above
        ' the chord.
        If (lmode = 31) Or (lmode = 32) Then
            sx = (slx + tlx) / 2 - (tly - sly) / 2 / (3 ^ 0.5)
            sy = (sly + tly) / 2 + (tlx - slx) / 2 / (3 ^ 0.5)
            tcx = sx - rr
            tcy = sy - rr
            ' The sweep starts at the start node for modes 31 and 32 and at the destination for 33
            ' and 34. Its angle comes from get_theta of the vector from the centre to that node,
            ' (-30, -17.32) in the example. astart, pi/3 further on, is the middle of the arc.
            sto = get_theta(slx - sx, sly - sy)
            astart = sto + pr / 3
            apa = 120
        ElseIf (lmode = 33) Or (lmode = 34) Then
            sx = (slx + tlx) / 2 + (tly - sly) / 2 / (3 ^ 0.5)
            sy = (sly + tly) / 2 - (tlx - slx) / 2 / (3 ^ 0.5)
            tcx = sx - rr
            tcy = sy - rr
            sto = get_theta(tlx - sx, tly - sy)
            astart = sto + pr / 3
            apa = 120
        End If

        ' The label text follows arrowmode as for straight edges, but without the extra field in
        ' parentheses.
        If arrowmode = 1 Then
            stext = adata(no).sname
        ElseIf arrowmode = 2 Then
            stext = adata(no).value
        Else : stext = ""
        End If

        ' The label is anchored at the arc's middle point. It sits to the right on the circle's
        ' right half, or shifted left by its width from gtextwidth on the left half. It sits below
        ' on the lower half, or 14 pixels above on the upper half.
        If System.Math.Cos(astart) >= 0 Then
            ccx = sx + rr * System.Math.Cos(astart) + 2
        Else
            twidth = gtextwidth(stext, 9)
            ccx = sx + rr * System.Math.Cos(astart) - twidth - 2
        End If
        If System.Math.Sin(astart) >= 0 Then
            ccy = sy + rr * System.Math.Sin(astart) + 2
        Else
            ccy = sy + rr * System.Math.Sin(astart) - 14
        End If

        mypen.Width = ge_lwidth
        mypen.Color = g_color(ge_lcol)
        mysbrush.Color = g_color(ge_lcol)

        ' DrawArc takes degrees, so sto is converted from radians. The bounding square starts at
        ' the centre minus the radius, and the positive 120-degree sweep runs clockwise on screen.
        gimage.DrawArc(mypen, tcx, tcy, 2 * rr, 2 * rr, sto * 180 / pr, apa)
        gimage.DrawString(stext, myfont, mysbrush, ccx, ccy)

        ' Modes 32 and 34 add an arrowhead at the arc's middle, aimed along the chord from start
        ' to destination. At the middle of the arc the tangent is parallel to that chord.
        If lmode = 32 Or lmode = 34 Then
            Dim cx, cy As Single
            Dim stco As Single = sx + rr * System.Math.Cos(astart)
            Dim stsi As Single = sy + rr * System.Math.Sin(astart)
            Dim ts As Single = (tly - sly) / (tlx - slx)
            If slx = tlx Then
                If sly < tly Then
                    t = 0
                Else
                    t = 1
                End If
                Dim theta2 As Single = pr / 2 + pr * t
                cx = 5 * System.Math.Cos(theta2 - pr * 5 / 6) + stco
                cy = 5 * System.Math.Sin(theta2 - pr * 5 / 6) + stsi
                Dim ftcx As Single = 5 * System.Math.Cos(theta2 + pr * 5 / 6) + stco
                Dim ftcy As Single = 5 * System.Math.Sin(theta2 + pr * 5 / 6) + stsi
                gimage.DrawLine(mypen, stco, stsi, cx, cy)
                gimage.DrawLine(mypen, stco, stsi, ftcx, ftcy)
            Else
                If slx < tlx Then
                    t = 0
                Else
                    t = 1
                End If
                Dim theta2 As Single = System.Math.Atan(ts) + pr * t
                cx = 5 * System.Math.Cos(theta2 - pr * 5 / 6) + stco
                cy = 5 * System.Math.Sin(theta2 - pr * 5 / 6) + stsi
                Dim ftcx As Single = 5 * System.Math.Cos(theta2 + pr * 5 / 6) + stco
                Dim ftcy As Single = 5 * System.Math.Sin(theta2 + pr * 5 / 6) + stsi
                gimage.DrawLine(mypen, stco, stsi, cx, cy)
                gimage.DrawLine(mypen, stco, stsi, ftcx, ftcy)
            End If
        End If
non:
    End Sub

    ''' <summary>
    ''' Draws one node, choosing its shape by mode range: 1 to 9 are boxes, 11 to 19 are circles and
    ''' related symbols, 41 to 43 are text panels, and 110 and 111 are ellipses. As in drawarrow,
    ''' dmode 0 takes only mode-8 nodes and dmode 1 all others, so mode-8 nodes end up beneath the
    ''' rest.
    ''' </summary>
    Private Sub drawvar(ByVal no As Integer, ByVal dmode As Integer)

        On Error GoTo non
        If dmode = 0 Then
            If vdata(no).mode <> 8 Then
                Exit Sub
            End If
        Else
            If vdata(no).mode = 8 Then
                Exit Sub
            End If
        End If

        Dim no2, col As Integer
        Dim tx, ty, twidth As Single
        Dim sname As String

        If varmode = 1 Then
            sname = vdata(no).sname
        ElseIf varmode = 2 Then
            sname = vdata(no).value
        Else : sname = ""
        End If
        twidth = gtextwidth(sname, 9)

        ' Box modes 1 to 9. A selected node is outlined in red. Otherwise mode 8 is black, modes 4
        ' and 7 are green, and the rest use the shared box colour.
        If (vdata(no).mode >= 1) And (vdata(no).mode <= 9) Then

            mypen.Width = ge_bwidth
            mybrush.Color = Color.White
            If vselect(no) = 1 Then
                mypen.Color = Color.Red
            ElseIf vdata(no).mode = 8 Then
                mypen.Color = Color.Black
            ElseIf (vdata(no).mode = 7) Or (vdata(no).mode = 4) Then
                mypen.Color = Color.Green
            Else : mypen.Color = g_color(ge_bcol)
            End If

            ' When copymode is 1, the paint handler is drawing into pctGraph.Image rather than the
            ' screen. Then mode 7 draws no box at all and mode 4 draws only its emphasis fill. In
            ' the other case every box gets a white 2-pixel margin, the emphasis fill (skipped for
            ' mode 7) and the outline.
            If copymode = 0 Then
                gimage.FillRectangle(mybrush, vdata(no).left - 2, vdata(no).top - 2, vdata(no).width + 4, vdata(no).height + 4)
                If (vdata(no).emph = 1) And (vdata(no).mode <> 7) Then gimage.FillRectangle(myebrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
                gimage.DrawRectangle(mypen, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
            ElseIf copymode = 1 Then
                If vdata(no).mode = 7 Then
                ElseIf vdata(no).mode = 4 Then
                    If vdata(no).emph = 1 Then gimage.FillRectangle(myebrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
                Else
                    gimage.FillRectangle(mybrush, vdata(no).left - 2, vdata(no).top - 2, vdata(no).width + 4, vdata(no).height + 4)
                    If (vdata(no).emph = 1) And (vdata(no).mode <> 7) Then gimage.FillRectangle(myebrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
                    gimage.DrawRectangle(mypen, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
                End If
            End If

            ' Mode 9 paints 4-pixel white strokes over its top and bottom edges, leaving only 5
            ' pixels of each edge at the corners. It then restores the pen width and colour.
            If vdata(no).mode = 9 Then
                mypen.Color = Color.White
                mypen.Width = 4
                gimage.DrawLine(mypen, vdata(no).left + 5, vdata(no).top, vdata(no).left + vdata(no).width - 5, vdata(no).top)
                gimage.DrawLine(mypen, vdata(no).left + 5, vdata(no).top + vdata(no).height, vdata(no).left + vdata(no).width - 5, vdata(no).top + vdata(no).height)
                mypen.Width = ge_bwidth
                If vselect(no) = 1 Then
                    mypen.Color = Color.Red
                Else : mypen.Color = g_color(ge_bcol)
                End If
            End If

            If vselect(no) = 1 Then
                mysbrush.Color = Color.Red
            ElseIf vdata(no).mode = 8 Then
                mysbrush.Color = Color.Black
            Else : mysbrush.Color = g_color(ge_bcol)
            End If
            ' set_line splits the name at each "&" into sfact and returns the line count. Modes 3
            ' and 4 also pass the box width.
            If (vdata(no).mode = 3) Or (vdata(no).mode = 4) Then
                no2 = set_line(vdata(no).sname, "&", vdata(no).width)
            Else : no2 = set_line(vdata(no).sname, "&")
            End If
            ' The lines form a block centred vertically in the box, and each line is centred
            ' horizontally by its own width. Example: height 40, font height 12 and two lines put
            ' the lines at top+8 and top+20. Mode 8 instead puts each line at top+3.
            Dim twheight As Single = no2 * myfont.Height
            For col = 0 To no2 - 1
                sname = sfact(col)
                twidth = gtextwidth(sname, 9)
                tx = vdata(no).left + vdata(no).width / 2 - twidth / 2
                If vdata(no).mode = 8 Then
                    ty = vdata(no).top + 3
                Else : ty = vdata(no).top + vdata(no).height / 2 - twheight / 2 + col * myfont.Height
                End If
                ' Mode 4 text uses myesbrush instead of the selection-dependent text brush.
                If vdata(no).mode = 4 Then
                    gimage.DrawString(sname, myfont, myesbrush, tx, ty)
                Else : gimage.DrawString(sname, myfont, mysbrush, tx, ty)
                End If
            Next

            ' For mode 6, while names are shown, the value is printed 13 pixels above the box on a
            ' white strip 11 pixels high.
            If (vdata(no).mode = 6) And (varmode = 1) Then
                twidth = gtextwidth(vdata(no).value, 9)
                tx = vdata(no).left + vdata(no).width / 2 - twidth / 2
                ty = vdata(no).top - 13
                mybrush.Color = Color.White
                gimage.FillRectangle(mybrush, tx, ty, twidth, 11)
                mybrush.Color = g_color(ge_bcol)
                gimage.DrawString(vdata(no).value, myfont, mysbrush, tx, ty)
            End If

        ElseIf (vdata(no).mode >= 11) And (vdata(no).mode <= 19) Then

            mypen.Width = ge_cwidth
            mybrush.Color = Color.White
            If vselect(no) = 1 Then
                mypen.Color = Color.Red
            Else : mypen.Color = g_color(ge_ccol)
            End If

            ' Mode 18 draws an ellipse inset by 5 pixels, plus a short stem and a crossbar at the
            ' top centre.
            If vdata(no).mode = 18 Then

                gimage.FillEllipse(mybrush, vdata(no).left - 2, vdata(no).top - 2, vdata(no).width + 4, vdata(no).height + 4)
                If vdata(no).emph = 1 Then gimage.FillEllipse(myebrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
                gimage.DrawEllipse(mypen, vdata(no).left + 5, vdata(no).top + 5, vdata(no).width - 10, vdata(no).height - 10)
                gimage.DrawLine(mypen, vdata(no).left + vdata(no).width / 2, vdata(no).top, vdata(no).left + vdata(no).width / 2, vdata(no).top + 5)
                gimage.DrawLine(mypen, vdata(no).left + vdata(no).width / 2 - 5, vdata(no).top, vdata(no).left + vdata(no).width / 2 + 5, vdata(no).top)

            ElseIf vdata(no).mode = 19 Then

                ' Mode 19 is four overlapping 20-pixel circles, offset by 10 pixels in a square.
                ' Each first gets a white 24-pixel backing disc, then a 210-degree arc on the side
                ' facing away from the group. Mode 19 gets no text.
                gimage.FillEllipse(mybrush, vdata(no).left - 2, vdata(no).top - 2, 24, 24)
                gimage.FillEllipse(mybrush, vdata(no).left + 10 - 2, vdata(no).top - 2, 24, 24)
                gimage.FillEllipse(mybrush, vdata(no).left + 10 - 2, vdata(no).top + 10 - 2, 24, 24)
                gimage.FillEllipse(mybrush, vdata(no).left - 2, vdata(no).top + 10 - 2, 24, 24)
                gimage.DrawArc(mypen, vdata(no).left, vdata(no).top, 20, 20, 150, 210)
                gimage.DrawArc(mypen, vdata(no).left + 10, vdata(no).top, 20, 20, 240, 210)
                gimage.DrawArc(mypen, vdata(no).left + 10, vdata(no).top + 10, 20, 20, 330, 210)
                gimage.DrawArc(mypen, vdata(no).left, vdata(no).top + 10, 20, 20, 60, 210)

            Else
                gimage.FillEllipse(mybrush, vdata(no).left - 2, vdata(no).top - 2, vdata(no).width + 4, vdata(no).height + 4)
                If vdata(no).emph = 1 Then gimage.FillEllipse(myebrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
                gimage.DrawEllipse(mypen, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
            End If

            If vselect(no) = 1 Then
                mysbrush.Color = Color.Red
            Else : mysbrush.Color = g_color(ge_ccol)
            End If
            ' Mode 18 puts its name lines below the shape, each on a white strip 11 pixels high.
            If vdata(no).mode = 18 Then
                no2 = set_line(vdata(no).sname, "&")
                Dim twheight As Single = no2 * myfont.Height
                For col = 0 To no2 - 1
                    sname = sfact(col)
                    twidth = gtextwidth(sname, 9)
                    tx = vdata(no).left + vdata(no).width / 2 - twidth / 2
                    ty = vdata(no).top + vdata(no).height + col * myfont.Height
                    mybrush.Color = Color.White
                    gimage.FillRectangle(mybrush, tx, ty, twidth, 11)
                    mybrush.Color = g_color(ge_ccol)
                    gimage.DrawString(sname, myfont, mysbrush, tx, ty)
                Next
            ElseIf vdata(no).mode <> 19 Then
                no2 = set_line(vdata(no).sname, "&")
                Dim twheight As Single = no2 * myfont.Height
                For col = 0 To no2 - 1
                    sname = sfact(col)
                    twidth = gtextwidth(sname, 9)
                    tx = vdata(no).left + vdata(no).width / 2 - twidth / 2
                    ty = vdata(no).top + vdata(no).height / 2 - twheight / 2 + col * myfont.Height
                    gimage.DrawString(sname, myfont, mysbrush, tx, ty)
                Next
            End If

            ' For modes 17 and 18, while names are shown, the value is printed above the shape. An
            ' empty value becomes the placeholder "[   /   ]" when gr_buttonmode is 5. This writes
            ' into vdata, so the placeholder remains after the paint.
            If (vdata(no).mode = 17) Or (vdata(no).mode = 18) Then
                If varmode = 1 Then
                    If vdata(no).value = "" Then
                        If gr_buttonmode = 5 Then
                            vdata(no).value = "[   /   ]"
                        Else : vdata(no).value = ""
                        End If
                    End If
                    twidth = gtextwidth(vdata(no).value, 9)
                    tx = vdata(no).left + vdata(no).width / 2 - twidth / 2
                    ty = vdata(no).top - 13
                    mybrush.Color = Color.White
                    gimage.FillRectangle(mybrush, tx, ty, twidth, 11)
                    mybrush.Color = g_color(ge_ccol)
                    gimage.DrawString(vdata(no).value, myfont, mysbrush, tx, ty)
                End If
            End If

        ElseIf (vdata(no).mode = 42) Or (vdata(no).mode = 43) Then

            ' Modes 42 and 43 are text panels, filled light cyan for 43 and white for 42. A
            ' mode-42 panel with text gets no border unless it is selected.
            mypen.Width = ge_bwidth
            mypen.Color = Color.Black

            If vdata(no).mode = 43 Then
                mybrush.Color = Color.LightCyan
            Else : mybrush.Color = Color.White
            End If
            gimage.FillRectangle(mybrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)

            If vselect(no) = 1 Then
                mypen.Color = Color.Red
                mysbrush.Color = Color.Red
            Else
                mypen.Color = Color.Black
                mysbrush.Color = Color.Black
            End If

            If (vdata(no).mode <> 42) Or (vdata(no).sname = "") Or vselect(no) = 1 Then
                gimage.DrawRectangle(mypen, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
            End If

            ' Panel text is left-aligned 3 pixels in from the corner, one font height per
            ' "&"-separated line.
            no2 = set_line(vdata(no).sname, "&")
            For col = 0 To no2 - 1
                tx = vdata(no).left + 3
                ty = vdata(no).top + col * myfont.Height + 3
                sname = sfact(col)
                gimage.DrawString(sname, myfont, mysbrush, tx, ty)
            Next

        ElseIf vdata(no).mode = 41 Then

            ' Mode 41 is a white panel with a double border, the inner one inset by 2 pixels, and
            ' its text starts 5 pixels in.
            mypen.Width = ge_bwidth
            mypen.Color = Color.Black
            mybrush.Color = Color.White
            gimage.FillRectangle(mybrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)

            If vselect(no) = 1 Then
                mypen.Color = Color.Red
                mysbrush.Color = Color.Red
            Else
                mypen.Color = Color.Black
                mysbrush.Color = Color.Black
            End If

            gimage.DrawRectangle(mypen, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
            gimage.DrawRectangle(mypen, vdata(no).left + 2, vdata(no).top + 2, vdata(no).width - 4, vdata(no).height - 4)

            no2 = set_line(vdata(no).sname, "&")
            For col = 0 To no2 - 1
                tx = vdata(no).left + 5
                ty = vdata(no).top + col * myfont.Height + 5
                sname = sfact(col)
                gimage.DrawString(sname, myfont, mysbrush, tx, ty)
            Next

        ElseIf ((vdata(no).mode >= 100) And (vdata(no).mode <= 199)) Then

            ' Within 100 to 199, only modes 110 and 111 draw anything: an ellipse with centred
            ' name lines, laid out as for circles.
            mypen.Width = ge_cwidth
            mybrush.Color = Color.White
            If vselect(no) = 1 Then
                mypen.Color = Color.Red
            Else : mypen.Color = g_color(ge_ccol)
            End If

            If (vdata(no).mode = 110) Or (vdata(no).mode = 111) Then
                gimage.FillEllipse(mybrush, vdata(no).left - 2, vdata(no).top - 2, vdata(no).width + 4, vdata(no).height + 4)
                gimage.DrawEllipse(mypen, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
            End If

            If vselect(no) = 1 Then
                mysbrush.Color = Color.Red
            Else : mysbrush.Color = g_color(ge_ccol)
            End If
            If (vdata(no).mode = 110) Or (vdata(no).mode = 111) Then
                no2 = set_line(vdata(no).sname, "&")
                Dim twheight As Single = no2 * myfont.Height
                For col = 0 To no2 - 1
                    sname = sfact(col)
                    twidth = gtextwidth(sname, 9)
                    tx = vdata(no).left + vdata(no).width / 2 - twidth / 2
                    ty = vdata(no).top + vdata(no).height / 2 - twheight / 2 + col * myfont.Height
                    gimage.DrawString(sname, myfont, mysbrush, tx, ty)
                Next
            End If

        End If

        ' The pen and text brush are left black for whatever draws next.
        mypen.Color = Color.Black
        mysbrush.Color = Color.Black
non:
    End Sub

    ''' <summary>
    ''' When selmode is 1, the selection rectangle selrect is drawn in red over everything else. The
    ''' pen width stays at 1 afterwards.
    ''' </summary>
    Private Sub drawselect()

        If selmode = 1 Then
            mypen.Width = 1
            mypen.Color = Color.Red
            gimage.DrawRectangle(mypen, selrect.left, selrect.top, selrect.width, selrect.height)
            mypen.Color = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Repaints the whole graph. gimage is the event's Graphics, or, when copymode is 1, a Graphics
    ''' on pctGraph.Image so that the picture itself is updated.
    ''' </summary>
    Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint
        On Error GoTo non
        gimage = e.Graphics
        If copymode = 1 Then gimage = Graphics.FromImage(pctGraph.Image)

        ' Clears the whole control to white before any element is drawn.
        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)

        gimage.SmoothingMode = SmoothingMode.AntiAlias

        Dim i As Integer
        ' Layer order is: straight edges between mode-8 nodes, then mode-8 nodes, then the
        ' remaining edges, then the remaining nodes, then the selection rectangle. In the second
        ' edge pass, modes 21 to 29 are straight, 31 to 39 are arcs and 45 uses drawarrow2. Arc
        ' and mode-45 edges are left out of the first pass, so only their own routines draw them.
        For i = 0 To maxarrow - 1
            If ((adata(i).mode < 31) Or (adata(i).mode > 39)) And (adata(i).mode <> 45) Then drawarrow(i, 0)
        Next
        For i = 0 To maxvar - 1 : drawvar(i, 0) : Next
        For i = 0 To maxarrow - 1
            If (adata(i).mode >= 21) And (adata(i).mode <= 29) Then
                drawarrow(i, 1)
            ElseIf (adata(i).mode >= 31) And (adata(i).mode <= 39) Then
                drawarc(i)
            ElseIf adata(i).mode = 45 Then
                drawarrow2(i)
            End If
        Next
        For i = 0 To maxvar - 1 : drawvar(i, 1) : Next
        Call drawselect()
        ' copymode is cleared once the pass finishes, so drawing into the image happens only on
        ' the paint that follows setting it.
        copymode = 0
non:
        ' Only a Graphics created here from the image is disposed, never the event's own. The
        ' error label sits just above, so this also runs after a failure.
        If gimage IsNot e.Graphics Then gimage.Dispose()
    End Sub

    ''' <summary>
    ''' When selmode is 2, deletes every selected node, through delvar2 when gr_buttonmode is 6 and
    ''' delvar otherwise. The loop walks from the highest index down, so if a delete shifts later
    ''' entries, no remaining entry is skipped.
    ''' </summary>
    Private Sub delselectvar()
        Dim i As Integer

        If selmode = 2 Then
            For i = maxvar - 1 To 0 Step -1
                If vselect(i) = 1 Then
                    If gr_buttonmode = 6 Then
                        Call delvar2(i)
                    Else : Call delvar(i)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each tool button stores its code from selvalue in gselect, clears the selection through
    ''' pressbutton and repaints the form.
    ''' </summary>
    Private Sub cmdGSelect0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel0.Click
        gselect = selvalue(0)
        Call pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdGSelect1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel1.Click
        gselect = selvalue(1)
        Call pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdGSelect2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel2.Click
        gselect = selvalue(2)
        Call pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdGSelect3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel3.Click
        gselect = selvalue(3)
        Call pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdGSelect4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel4.Click
        gselect = selvalue(4)
        Call pressbutton()
        ' Code 95 toggles multi-select instead of choosing a tool. Turning it on disables buttons
        ' 0 to 3 and sets gselect to 0. Turning it off re-enables them and runs button 0's handler
        ' to restore its tool.
        If gselect = 95 Then
            If mselmode = 0 Then
                cmdSel4.Text = "MSel/ON"
                mselmode = 1
                cmdSel0.Enabled = False
                cmdSel1.Enabled = False
                cmdSel2.Enabled = False
                cmdSel3.Enabled = False
                gselect = 0
            Else
                cmdSel4.Text = "MSel/OFF"
                mselmode = 0
                cmdSel0.Enabled = True
                cmdSel1.Enabled = True
                cmdSel2.Enabled = True
                cmdSel3.Enabled = True
                cmdGSelect0_Click(sender, e)
            End If
        End If
        Me.Refresh()
    End Sub

    Private Sub cmdGSelect5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel5.Click
        gselect = selvalue(5)
        Call pressbutton()
        Dim i As Integer = gselect
        Me.Refresh()
    End Sub

    Private Sub cmdSel6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel6.Click
        gselect = selvalue(6)
        Call pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdSel7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel7.Click
        gselect = selvalue(7)
        Call pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdSel8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel8.Click
        gselect = selvalue(8)
        Call pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdSel9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel9.Click
        gselect = selvalue(9)
        Call pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdSel10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSel10.Click
        gselect = selvalue(10)
        Call pressbutton()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Every tool change clears the current selection except code 91, which keeps it.
    ''' </summary>
    Private Sub pressbutton()
        If gselect <> 91 Then
            Call resetselect()
        End If
    End Sub

End Class
