' Turns each connector in conn that is visible at the current animation time into straight line
' segments and appends them to the shared table g_2Dgraphdata, one row per segment, advancing the
' shared counter ndisp. Each connector's colour, end points and size are text expressions.
' Mutil.set_param rewrites each one, first with the fnpar/fspar2/fvpar2 table when tdmode is 1 and
' then with the current time, and Mutil.valexp evaluates it. The mode number selects the figure:
' straight lines with or without barbed heads, helical coils, zigzags, sine waves, semicircular
' arcs with heads, and wavy or coiled arcs. Curves are built as short chords in a local frame
' along the connector, then rotated and moved onto it.
Option Compare Text

Imports System.Math
Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 once every visible connector has been appended, or 1 after any runtime error, with
    ''' g_message set. Rows are written at ndisp + 1 and ndisp is incremented after each one. ndisp
    ''' is never reset here, so new rows follow whatever rows it already counts, and g_2Dgraphdata
    ''' must be large enough for them. Afterwards ndisp is the index of the last filled row.
    ''' </summary>
    Private Function disp_conn() As Integer

        ' Any runtime error inside the loops jumps to errorexit, for example an index past the end
        ' of g_2Dgraphdata. Rows written before the error stay in the table, and ndisp still
        ' counts them.
        On Error GoTo errorexit

        Dim i As Integer, j As Integer, w As Double
        Dim s1 As String
        ' v holds one head barb as x, y, x, y. xx1 and xx2 hold the evaluated start and end points
        ' of the connector being drawn.
        Dim c As Integer, s(0) As String, p(0) As Double, v(3) As Double
        Dim v1 As Double, v2 As Double, r As Integer
        Dim rr As Double, cb As Double
        Dim xx As Double, yy As Double, t As Integer
        Dim ss(1) As String
        Dim xx1(1) As Double, xx2(1) As Double
        Dim ro As Double, theta As Double, wx As Double, wy As Double, theta1 As Double, th As Double
        Dim y0 As Double, y1 As Double, y2 As Double, x0 As Double, x1 As Double, x2 As Double, h As Double
        Dim sdir As Double, cx As Double, dd As Double

        ' s and p form a one-entry name/value table. Every expression below is passed through
        ' set_param with count 1 and this table before valexp evaluates it, so TIME is read as the
        ' current time tim.
        s(0) = "TIME"
        p(0) = tim

        ' Connectors are handled in index order from 0 to nconn - 1, so their rows follow that
        ' order in the table. conn(i).ord is copied unchanged into column 0 of each row.
        For i = 0 To nconn - 1
            ' The display-mode expression is evaluated at the current time. A result below zero
            ' hides the connector for this frame, even inside its time window.
            s1 = Mutil.set_param(conn(i).dispmode, 1, s, p)
            ' The time window is half-open. With starttime 2 and stoptime 5, the connector is
            ' drawn at tim 2 and at tim 4.99 but not at tim 5. Modes not listed in the Select Case
            ' add no rows.
            If tim >= conn(i).starttime And tim < conn(i).stoptime And Mutil.valexp(0, s1) >= 0 Then

                Select Case conn(i).mode
                    Case 1, 2, 11, 12    '===レバー===
                        ' Every case uses this row layout: column 0 holds ord, column 1 the
                        ' constant 2, column 2 the colour, columns 3 to 6 the segment's x1, y1,
                        ' x2, y2, and column 7 a style code taken from the mode.
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        ' Int rounds the evaluated colour toward negative infinity, so 3.7 becomes
                        ' 3 and -0.5 becomes -1.
                        g_2Dgraphdata(ndisp + 1, 2) = Int(Mutil.valexp(0, s1))      'color
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            ' When tdmode is 1, the fnpar/fspar2/fvpar2 substitution runs before
                            ' the TIME one, so any text the first pass produces is still rewritten
                            ' by the second. sx1 gives the start point and sx2 the end point.
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            g_2Dgraphdata(ndisp + 1, 3 + j) = xx1(j)
                        Next
                        For j = 0 To 1
                            g_2Dgraphdata(ndisp + 1, 5 + j) = xx2(j)
                        Next
                        ' Modes 1 and 2 give style codes 1 and 2. Modes 11 and 12 give the same
                        ' codes negated, -1 and -2.
                        If conn(i).mode = 1 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 2 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        ElseIf conn(i).mode = 11 Then
                            g_2Dgraphdata(ndisp + 1, 7) = -1
                        ElseIf conn(i).mode = 12 Then
                            g_2Dgraphdata(ndisp + 1, 7) = -2
                        End If
                        ' Incrementing after the write keeps ndisp equal to the last filled row,
                        ' so the next row goes to ndisp + 1.
                        ndisp = ndisp + 1
                    Case 3, 4, 13, 14    '===両矢印===
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        ' The colour is kept in c because the shaft and both barbs reuse it. The
                        ' shaft row is filled exactly as a plain line would be.
                        c = Int(Mutil.valexp(0, s1))      'color
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        g_2Dgraphdata(ndisp + 1, 2) = c      'color
                        For j = 0 To 1
                            g_2Dgraphdata(ndisp + 1, 3 + j) = xx1(j)
                        Next
                        For j = 0 To 1
                            g_2Dgraphdata(ndisp + 1, 5 + j) = xx2(j)
                        Next
                        If conn(i).mode = 3 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 4 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        ElseIf conn(i).mode = 13 Then
                            g_2Dgraphdata(ndisp + 1, 7) = -1
                        ElseIf conn(i).mode = 14 Then
                            g_2Dgraphdata(ndisp + 1, 7) = -2
                        End If
                        ndisp = ndisp + 1
                        '>>>>20071218
                        w = (((xx1(0) - xx2(0)) ^ 2 + (xx1(1) - xx2(1)) ^ 2) ^ 0.5) / 10
                        ' Barb length w defaults to a tenth of the start-to-end distance. A
                        ' non-empty r expression replaces it with its own evaluated value, which
                        ' does not scale with the connector length.
                        If conn(i).r <> "" Then
                            s1 = conn(i).r
                            s1 = Mutil.set_param(s1, 1, s, p)
                            w = Mutil.valexp(0, s1)
                        End If
                        ' cb places the head along the shaft as a fraction measured from the
                        ' start: 1 puts it on the end point and 0 on the start point. An nr above
                        ' 1 or below 0 falls back to 1.
                        If conn(i).nr > 1 Or conn(i).nr < 0 Then
                            cb = 1
                        Else
                            cb = conn(i).nr
                        End If
                        ' th is taken from the vector pointing from the end back to the start.
                        ' Rotating it by plus and minus π/6 (30 degrees) makes the two barbs fan
                        ' back along the shaft.
                        Call Mutil.recttospher2d(xx1(0) - xx2(0), xx1(1) - xx2(1), rr, th)

                        ' Worked example: start (0,0), end (10,0), w 1, cb 1 and th = π. The head
                        ' is at (10,0). This barb, at th − π/6, ends near (9.134, 0.5), and the
                        ' second barb ends near (9.134, −0.5).
                        v(0) = xx1(0) + (xx2(0) - xx1(0)) * cb
                        v(1) = xx1(1) + (xx2(1) - xx1(1)) * cb
                        v(2) = xx1(0) + (xx2(0) - xx1(0)) * cb + w * Cos(th - 0.5235987755982984)
                        v(3) = xx1(1) + (xx2(1) - xx1(1)) * cb + w * Sin(th - 0.5235987755982984)
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        g_2Dgraphdata(ndisp + 1, 2) = c      'color
                        For j = 0 To 3
                            g_2Dgraphdata(ndisp + 1, 3 + j) = v(j)
                        Next
                        ' Barb rows only ever get codes 1 or 2. For modes 13 and 14 the barbs
                        ' therefore carry the positive code while the shaft row above carries the
                        ' negative one.
                        If conn(i).mode = 3 Or conn(i).mode = 13 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 4 Or conn(i).mode = 14 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1

                        ' The second barb starts from the same head point and is turned the other
                        ' way by π/6.
                        v(0) = xx1(0) + (xx2(0) - xx1(0)) * cb
                        v(1) = xx1(1) + (xx2(1) - xx1(1)) * cb
                        v(2) = xx1(0) + (xx2(0) - xx1(0)) * cb + w * Cos(th + 0.5235987755982984)
                        v(3) = xx1(1) + (xx2(1) - xx1(1)) * cb + w * Sin(th + 0.5235987755982984)
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        g_2Dgraphdata(ndisp + 1, 2) = c      'color
                        For j = 0 To 3
                            g_2Dgraphdata(ndisp + 1, 3 + j) = v(j)
                        Next
                        If conn(i).mode = 3 Or conn(i).mode = 13 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 4 Or conn(i).mode = 14 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1
                    Case 5, 6, 15, 16   '===コイル (1)===
                        ' The figure is a straight lead, then a helix of nr turns, then a straight
                        ' lead. Modes 15 and 16 shrink both leads to zero length. r is the turn
                        ' count.
                        r = conn(i).nr
                        '<<<20071218
                        If conn(i).r = "" Then
                            ' With no r expression, the helix radius rr is maxr / 40. Otherwise
                            ' the evaluated r value is used as given.
                            rr = maxr / 40
                        Else
                            s1 = conn(i).r
                            s1 = Mutil.set_param(s1, 1, s, p)
                            rr = Mutil.valexp(0, s1)
                        End If
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next

                        ' wx, wy is the start-to-end vector. Mutil.recttospher2d fills ro and
                        ' theta from it, and the rotations below use them as the connector's
                        ' length and direction.
                        wx = xx2(0) - xx1(0)
                        wy = xx2(1) - xx1(1)
                        ro = (wx ^ 2 + wy ^ 2) ^ 0.5
                        Call Mutil.recttospher2d(wx, wy, ro, theta)
                        w = rr
                        ' The lead length w is the radius, capped at a third of the length. For
                        ' example, radius 2 on a connector of length 4.5 gives w = 1.5, which
                        ' leaves 1.5 for the coil body.
                        If w > ro / 3 Then w = ro / 3
                        ' In modes 15 and 16 the helix starts on the start point, and the first
                        ' and last rows become zero-length segments.
                        If conn(i).mode = 15 Or conn(i).mode = 16 Then w = 0    '20160520
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        c = Int(Mutil.valexp(0, s1))      'color
                        x1 = xx1(0)
                        y1 = xx1(1)
                        ' x2, y2 is the end of the first lead, w along theta from the start point.
                        ' The helix is built outward from this point.
                        x2 = xx1(0) + w * Cos(theta)
                        y2 = xx1(1) + w * Sin(theta)
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                        g_2Dgraphdata(ndisp + 1, 3) = x1
                        g_2Dgraphdata(ndisp + 1, 4) = y1
                        g_2Dgraphdata(ndisp + 1, 5) = x2
                        g_2Dgraphdata(ndisp + 1, 6) = y2
                        If conn(i).mode = 5 Or conn(i).mode = 15 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 6 Or conn(i).mode = 16 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1

                        ' wy is reused as the length left for the helix body between the two
                        ' leads.
                        wy = ro - 2 * w
                        ' theta1 = (2r − 1)π ends the helix at an odd multiple of π, where 1 − cos
                        ' is 2 and sin is 0. h splits it into 24 chords per turn. For example, r =
                        ' 2 gives theta1 = 3π, h = π/16 and 48 chords.
                        theta1 = (2 * r - 1) * 3.14159265358979
                        h = theta1 / (r * 24)
                        x0 = 0
                        y0 = 0
                        xx = x2
                        yy = y2
                        ' If r is 0 or less the loop does not run, and only the two leads are
                        ' written. The last lead then runs from the first lead's end straight to
                        ' the end point.
                        For j = 1 To r * 24
                            th = h * j
                            x1 = x0
                            y1 = y0
                            ' Local x0 grows linearly with th, plus a looping term 0.7·rr·(1 − cos
                            ' th); y0 swings by rr. At th = theta1 this gives x0 = (wy − 1.4rr) +
                            ' 1.4rr = wy and y0 = 0, so the helix ends exactly on the axis, where
                            ' the second lead begins.
                            x0 = ((wy - 1.4 * rr) * th / theta1) + ((0.7 * rr) * (1 - Cos(th)))
                            y0 = rr * Sin(th)
                            ' x1, y1 take the previous world point, so each row is a chord from
                            ' the last point to the new one.
                            x1 = xx
                            y1 = yy
                            ' Rotating by theta and translating to the end of the first lead
                            ' places the local point on the connector.
                            xx = x2 + x0 * Cos(theta) - y0 * Sin(theta)
                            yy = y2 + x0 * Sin(theta) + y0 * Cos(theta)
                            g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                            g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                            g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                            g_2Dgraphdata(ndisp + 1, 3) = x1
                            g_2Dgraphdata(ndisp + 1, 4) = y1
                            g_2Dgraphdata(ndisp + 1, 5) = xx
                            g_2Dgraphdata(ndisp + 1, 6) = yy
                            If conn(i).mode = 5 Or conn(i).mode = 15 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 1
                            ElseIf conn(i).mode = 6 Or conn(i).mode = 16 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                            End If
                            ndisp = ndisp + 1
                        Next
                        ' The last row is the second lead, from the helix end to the end point.
                        x2 = xx
                        y2 = yy
                        x1 = xx2(0)
                        y1 = xx2(1)
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                        g_2Dgraphdata(ndisp + 1, 3) = x2
                        g_2Dgraphdata(ndisp + 1, 4) = y2
                        g_2Dgraphdata(ndisp + 1, 5) = x1
                        g_2Dgraphdata(ndisp + 1, 6) = y1
                        If conn(i).mode = 5 Or conn(i).mode = 15 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 6 Or conn(i).mode = 16 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1
                    Case 17, 18, 19, 20   '===コイル (2)===
                        '<<<20071219
                        '<<<20071218
                        r = conn(i).nr
                        If conn(i).r = "" Then
                            ' This figure is a sideways stub at the start, then a helix along the
                            ' full length, then for modes 17 and 18 a closing stub; modes 19 and
                            ' 20 draw only half of each turn. The default radius here is maxr /
                            ' 20, twice that used by the other modes.
                            rr = maxr / 20    '20071218
                        Else
                            s1 = conn(i).r
                            s1 = Mutil.set_param(s1, 1, s, p)
                            rr = Mutil.valexp(0, s1)
                        End If
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        c = Int(Mutil.valexp(0, s1))      'color
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next

                        wx = xx2(0) - xx1(0)
                        wy = xx2(1) - xx1(1)
                        ro = (wx ^ 2 + wy ^ 2) ^ 0.5
                        Call Mutil.recttospher2d(wx, wy, ro, theta)
                        x1 = xx1(0)
                        y1 = xx1(1)
                        ' The stub leaves the start point at theta + π/2, perpendicular to the
                        ' connector, with length rr.
                        x2 = xx1(0) + rr * Cos(theta + 1.570796326794895)
                        y2 = xx1(1) + rr * Sin(theta + 1.570796326794895)
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                        g_2Dgraphdata(ndisp + 1, 3) = x1
                        g_2Dgraphdata(ndisp + 1, 4) = y1
                        g_2Dgraphdata(ndisp + 1, 5) = x2
                        g_2Dgraphdata(ndisp + 1, 6) = y2
                        If conn(i).mode = 17 Or conn(i).mode = 19 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 18 Or conn(i).mode = 20 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1

                        ' The helix spans the full length ro, so its last point lies rr to the
                        ' side of the end point. The closing stub starts there.
                        wy = ro
                        ' This uses the same theta1 and h as modes 5 and 6. For example, r = 1
                        ' gives theta1 = π and 24 chords of π/24 each.
                        theta1 = (2 * r - 1) * 3.14159265358979
                        h = theta1 / (r * 24)
                        x0 = 0
                        y0 = 0
                        xx = x2
                        yy = y2
                        For j = 1 To r * 24
                            th = h * j
                            x1 = x0
                            y1 = y0
                            ' This is the same curve as the first coil. At th = theta1 it gives x0
                            ' = ro − 1.4rr + 1.4rr = ro and y0 = 0.
                            x0 = ((wy - 1.4 * rr) * th / theta1) - ((0.7 * rr) * (Cos(th) - 1))
                            y0 = rr * Sin(th)
                            x1 = xx
                            y1 = yy
                            xx = x2 + x0 * Cos(theta) - y0 * Sin(theta)
                            yy = y2 + x0 * Sin(theta) + y0 * Cos(theta)
                            ' sdir is th/π reduced modulo 2, which lies in [0, 2) for th ≥ 0. It
                            ' tells where in its turn the chord's end point falls.
                            sdir = (th / 3.14159265358979) Mod 2
                            If conn(i).mode = 17 Or conn(i).mode = 18 Then
                                g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                                g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                                g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                                g_2Dgraphdata(ndisp + 1, 3) = x1
                                g_2Dgraphdata(ndisp + 1, 4) = y1
                                g_2Dgraphdata(ndisp + 1, 5) = xx
                                g_2Dgraphdata(ndisp + 1, 6) = yy
                                If conn(i).mode = 17 Then
                                    g_2Dgraphdata(ndisp + 1, 7) = 1
                                ElseIf conn(i).mode = 18 Then
                                    g_2Dgraphdata(ndisp + 1, 7) = 2
                                End If
                                ndisp = ndisp + 1
                            ElseIf conn(i).mode = 19 Or conn(i).mode = 20 Then
                                ' Modes 19 and 20 keep only chords whose sdir is below 0.5 or at
                                ' least 1.5. For r = 2, chords ending at th from π/2 up to, but
                                ' not including, 3π/2 are dropped. Points still advance when a
                                ' chord is skipped, so each kept chord starts at the previous
                                ' computed point.
                                If sdir < 0.5 Or (sdir >= 1.5 And sdir < 2) Then
                                    g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                                    g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                                    g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                                    g_2Dgraphdata(ndisp + 1, 3) = x1
                                    g_2Dgraphdata(ndisp + 1, 4) = y1
                                    g_2Dgraphdata(ndisp + 1, 5) = xx
                                    g_2Dgraphdata(ndisp + 1, 6) = yy
                                    If conn(i).mode = 19 Then
                                        g_2Dgraphdata(ndisp + 1, 7) = 1
                                    ElseIf conn(i).mode = 20 Then
                                        g_2Dgraphdata(ndisp + 1, 7) = 2
                                    End If
                                    ndisp = ndisp + 1
                                End If
                            End If
                        Next
                        x2 = xx
                        y2 = yy
                        x1 = xx2(0)
                        y1 = xx2(1)
                        ' The closing stub, from the helix end to the end point, is written only
                        ' for modes 17 and 18.
                        If conn(i).mode = 17 Or conn(i).mode = 18 Then
                            g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                            g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                            g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                            g_2Dgraphdata(ndisp + 1, 3) = x2
                            g_2Dgraphdata(ndisp + 1, 4) = y2
                            g_2Dgraphdata(ndisp + 1, 5) = x1
                            g_2Dgraphdata(ndisp + 1, 6) = y1
                            If conn(i).mode = 17 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 1
                            ElseIf conn(i).mode = 18 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                            End If
                            ndisp = ndisp + 1
                        End If
                    Case 7, 8 '===矢印 (1)===
                        r = conn(i).nr
                        '<<<20071218
                        If conn(i).r = "" Then
                            ' This figure is a zigzag of nr + 1 chords swinging between +rr and
                            ' −rr across the axis and ending on the end point. The default
                            ' amplitude rr is maxr / 40.
                            rr = maxr / 40
                        Else
                            s1 = conn(i).r
                            s1 = Mutil.set_param(s1, 1, s, p)
                            rr = Mutil.valexp(0, s1)
                        End If
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        c = Int(Mutil.valexp(0, s1))      'color
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next
                        r = conn(i).nr
                        wx = xx2(0) - xx1(0)
                        wy = xx2(1) - xx1(1)
                        ro = (wx ^ 2 + wy ^ 2) ^ 0.5
                        Call Mutil.recttospher2d(wx, wy, ro, theta)
                        '20180605
                        w = ro / r
                        ' The local origin is the start point, so the first chord begins exactly
                        ' there. w = ro / r, computed above, is the spacing between peaks along
                        ' the axis, so nr must be at least 1.
                        x0 = 0  '20180605
                        y0 = 0  '20180605
                        x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)     '20180605
                        y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)     '20180605
                        ' j runs from 0 to r, giving r + 1 chords. Example with ro 8 and r 4: w is
                        ' 2, and the points fall at x0 = 1 (+rr), 3 (−rr), 5 (+rr), 7 (−rr) and 8
                        ' (0), so the last chord lands on the end point.
                        For j = 0 To r
                            x1 = x0
                            y1 = y0
                            ' The j = 0 test comes before the parity rule, so the first peak sits
                            ' half a spacing in at +rr. The j = r test overrides parity so the
                            ' last point lands on the axis.
                            If j = 0 Then
                                x0 = w / 2
                                y0 = rr
                            ElseIf j = r Then
                                x0 = ro
                                y0 = 0
                            Else
                                If j Mod 2 = 0 Then
                                    x0 = w * (j + 0.5)
                                    y0 = rr
                                Else
                                    x0 = w * (j + 0.5)
                                    y0 = -rr
                                End If
                            End If

                            x1 = x2
                            y1 = y2
                            x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)
                            y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)
                            g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                            g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                            g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                            g_2Dgraphdata(ndisp + 1, 3) = x1
                            g_2Dgraphdata(ndisp + 1, 4) = y1
                            g_2Dgraphdata(ndisp + 1, 5) = x2
                            g_2Dgraphdata(ndisp + 1, 6) = y2
                            If conn(i).mode = 7 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 1
                            ElseIf conn(i).mode = 8 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                            End If
                            ndisp = ndisp + 1
                        Next
                        '20180605
                    Case 9, 10 '===矢印 (2)===
                        ' This figure is a sine wave along the connector, with amplitude rr and nr
                        ' half-waves.
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        c = Int(Mutil.valexp(0, s1))      'color
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next
                        r = conn(i).nr
                        If conn(i).r = "" Then
                            rr = maxr / 40
                        Else
                            s1 = conn(i).r
                            s1 = Mutil.set_param(s1, 1, s, p)
                            rr = Mutil.valexp(0, s1)
                        End If
                        wx = xx2(0) - xx1(0)
                        wy = xx2(1) - xx1(1)
                        ro = (wx ^ 2 + wy ^ 2) ^ 0.5
                        Call Mutil.recttospher2d(wx, wy, ro, theta)  '20180725

                        x0 = 0
                        y0 = 0
                        x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)     '20180605
                        y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)     '20180605

                        ' There are 24 chords per half-wave. With r = 2, th runs to 2π in 48
                        ' steps. At j = 48, x0 reaches ro and y0 = rr·sin(2π) = 0, so the curve
                        ' ends on the end point.
                        For j = 1 To r * 24
                            th = 3.14159265358979 * j / 24
                            x1 = x0
                            y1 = y0
                            x0 = ro * j / (r * 24)
                            y0 = rr * Sin(th)
                            x1 = x2
                            y1 = y2
                            x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)
                            y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)
                            g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                            g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                            g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                            g_2Dgraphdata(ndisp + 1, 3) = x1
                            g_2Dgraphdata(ndisp + 1, 4) = y1
                            g_2Dgraphdata(ndisp + 1, 5) = x2
                            g_2Dgraphdata(ndisp + 1, 6) = y2
                            If conn(i).mode = 9 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 1
                            ElseIf conn(i).mode = 10 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                            End If
                            ndisp = ndisp + 1
                        Next
                    Case 21, 22, 23, 24
                        ' This figure is a semicircular arc from start to end with an arrowhead on
                        ' it. Modes 21 and 22 bulge to one side of the connector, and modes 23 and
                        ' 24 to the other.
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        c = Int(Mutil.valexp(0, s1))      'color
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next
                        wx = xx2(0) - xx1(0)
                        wy = xx2(1) - xx1(1)
                        '>>>>20071218 (1)
                        Call Mutil.recttospher2d(wx, wy, ro, theta)
                        ' ro is halved so it becomes the arc radius, half the start-to-end
                        ' distance.
                        ro = ro / 2
                        wx = (xx1(0) + xx2(0)) / 2
                        wy = (xx1(1) + xx2(1)) / 2
                        x0 = 0
                        y0 = 0
                        x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)     '20180605
                        y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)     '20180605

                        ' The arc is drawn as 50 chords over th from 0 to π. The local point (ro(1
                        ' − cos th), ±ro sin th) runs from (0,0), through (ro, ±ro) at th = π/2,
                        ' to (2ro, 0), which is the end point.
                        For j = 1 To 50
                            th = 3.14159265358979 * j / 50
                            x1 = x0
                            y1 = y0
                            x0 = ro * (1 - Cos(th))
                            If conn(i).mode = 21 Or conn(i).mode = 22 Then
                                y0 = ro * Sin(th)
                            ElseIf conn(i).mode = 23 Or conn(i).mode = 24 Then
                                y0 = -ro * Sin(th)
                            End If
                            x1 = x2
                            y1 = y2
                            x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)
                            y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)
                            g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                            g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                            g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                            g_2Dgraphdata(ndisp + 1, 3) = x1
                            g_2Dgraphdata(ndisp + 1, 4) = y1
                            g_2Dgraphdata(ndisp + 1, 5) = x2
                            g_2Dgraphdata(ndisp + 1, 6) = y2
                            If conn(i).mode = 21 Or conn(i).mode = 23 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 1
                            ElseIf conn(i).mode = 22 Or conn(i).mode = 24 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                            End If
                            ndisp = ndisp + 1
                        Next
                        ' The barb length follows the same rule as in modes 3 to 14: a tenth of
                        ' the distance, unless r gives a value.
                        w = (((xx1(0) - xx2(0)) ^ 2 + (xx1(1) - xx2(1)) ^ 2) ^ 0.5) / 10
                        If conn(i).r <> "" Then
                            s1 = conn(i).r
                            s1 = Mutil.set_param(s1, 1, s, p)
                            w = Mutil.valexp(0, s1)
                        End If
                        ' cb is again a fraction in [0, 1], and an out-of-range nr becomes 1. Here
                        ' it picks the arc angle th = π·cb, so cb = 0.5 puts the head at the top
                        ' of the arc.
                        If conn(i).nr > 1 Or conn(i).nr < 0 Then
                            cb = 1
                        Else
                            cb = conn(i).nr
                        End If
                        th = 3.14159265358979 * cb   '20180725
                        ' The head point is computed with the same formula as the arc chords, at
                        ' angle th.
                        x0 = ro * (1 - Cos(th))
                        If conn(i).mode = 21 Or conn(i).mode = 22 Then
                            y0 = ro * Sin(th)
                        ElseIf conn(i).mode = 23 Or conn(i).mode = 24 Then
                            y0 = -ro * Sin(th)
                        End If
                        x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)       '20180725
                        y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)       '20180725
                        '<<<20071218 (1)
                        v(0) = x2
                        v(1) = y2
                        If conn(i).mode = 21 Or conn(i).mode = 22 Then
                            ' For modes 21 and 22, the barbs leave the head at angle theta + th −
                            ' π/2 ∓ π/6. At cb = 1 (th = π) the arc reaches the end point moving
                            ' toward local −y, and the barbs point toward local +y at plus and
                            ' minus 30 degrees, back along the arc.
                            v(2) = v(0) + w * Cos(theta + th - 1.570796326794895 - 0.5235987755982984)
                            v(3) = v(1) + w * Sin(theta + th - 1.570796326794895 - 0.5235987755982984)
                        ElseIf conn(i).mode = 23 Or conn(i).mode = 24 Then
                            ' Modes 23 and 24 mirror the arc, so the barb vectors are negated
                            ' instead of their angle being changed.
                            v(2) = v(0) - w * Cos(theta + th - 1.570796326794895 - 0.5235987755982984)
                            v(3) = v(1) - w * Sin(theta + th - 1.570796326794895 - 0.5235987755982984)
                        End If
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        g_2Dgraphdata(ndisp + 1, 2) = c      'color
                        For j = 0 To 3
                            g_2Dgraphdata(ndisp + 1, 3 + j) = v(j)
                        Next
                        If conn(i).mode = 21 Or conn(i).mode = 23 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 22 Or conn(i).mode = 24 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1
                        If conn(i).mode = 21 Or conn(i).mode = 22 Then
                            ' The second barb leaves the same head point, turned the other way by
                            ' π/6.
                            v(2) = v(0) + w * Cos(theta + th - 1.570796326794895 + 0.5235987755982984)
                            v(3) = v(1) + w * Sin(theta + th - 1.570796326794895 + 0.5235987755982984)
                        ElseIf conn(i).mode = 23 Or conn(i).mode = 24 Then
                            v(2) = v(0) - w * Cos(theta + th - 1.570796326794895 + 0.5235987755982984)
                            v(3) = v(1) - w * Sin(theta + th - 1.570796326794895 + 0.5235987755982984)
                        End If
                        '<<<20071218
                        g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                        g_2Dgraphdata(ndisp + 1, 2) = c      'color
                        For j = 0 To 3
                            g_2Dgraphdata(ndisp + 1, 3 + j) = v(j)
                        Next
                        If conn(i).mode = 21 Or conn(i).mode = 23 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        ElseIf conn(i).mode = 22 Or conn(i).mode = 24 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1
                        '<<<20071218 (1)
                    Case 31, 32, 33, 34
                        ' This figure is an arc like modes 21 to 24 whose radius swells and
                        ' shrinks. The radius is ro + rr·sin(πj/24) at arc angle πj/(24r), giving
                        ' nr half-waves over the semicircle.
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        c = Int(Mutil.valexp(0, s1))      'color
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next
                        wx = xx2(0) - xx1(0)
                        wy = xx2(1) - xx1(1)
                        '>>>>20071218 (1)
                        Call Mutil.recttospher2d(wx, wy, ro, theta)
                        ' ro becomes the mean radius. The arc's centre is the midpoint of the
                        ' connector, at local (ro, 0).
                        ro = ro / 2
                        r = conn(i).nr
                        If conn(i).r = "" Then
                            rr = maxr / 40
                        Else
                            s1 = conn(i).r
                            s1 = Mutil.set_param(s1, 1, s, p)
                            rr = Mutil.valexp(0, s1)
                        End If
                        wx = (xx1(0) + xx2(0)) / 2
                        wy = (xx1(1) + xx2(1)) / 2
                        x0 = 0
                        y0 = 0
                        x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)     '20180605
                        y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)     '20180605

                        For j = 1 To r * 24
                            th = 3.14159265358979 * j / (24 * r)
                            cx = 3.14159265358979 * j / 24
                            x1 = x0
                            y1 = y0
                            ' At j = 0, x0 = ro − ro = 0. At j = 24r, the arc angle is π and the
                            ' wobble sin(rπ) is 0, so x0 = 2ro and y0 = 0, which is the end point.
                            x0 = ro - (ro + rr * Sin(cx)) * Cos(th)
                            If conn(i).mode = 31 Or conn(i).mode = 32 Then
                                y0 = (ro + rr * Sin(cx)) * Sin(th)
                            ElseIf conn(i).mode = 33 Or conn(i).mode = 34 Then
                                y0 = -(ro + rr * Sin(cx)) * Sin(th)
                            End If
                            x1 = x2
                            y1 = y2
                            x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)
                            y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)
                            g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                            g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                            g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                            g_2Dgraphdata(ndisp + 1, 3) = x1
                            g_2Dgraphdata(ndisp + 1, 4) = y1
                            g_2Dgraphdata(ndisp + 1, 5) = x2
                            g_2Dgraphdata(ndisp + 1, 6) = y2
                            If conn(i).mode = 31 Or conn(i).mode = 33 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 1
                            ElseIf conn(i).mode = 32 Or conn(i).mode = 34 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                            End If
                            ndisp = ndisp + 1
                        Next
                    Case 41, 42, 43, 44
                        ' This figure is a coil wound along a semicircular arc, with modes 41 and
                        ' 42 on one side and modes 43 and 44 on the other.
                        s1 = conn(i).c
                        s1 = Mutil.set_param(s1, 1, s, p)
                        c = Int(Mutil.valexp(0, s1))      'color
                        For j = 0 To 1
                            ss(j) = conn(i).sx1(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx1(j) = Mutil.valexp(0, ss(j))
                        Next
                        For j = 0 To 1
                            ss(j) = conn(i).sx2(j)
                            If tdmode = 1 Then ss(j) = Mutil.set_param(ss(j), fnpar, fspar2, fvpar2)
                            ss(j) = Mutil.set_param(ss(j), 1, s, p)
                            xx2(j) = Mutil.valexp(0, ss(j))
                        Next
                        wx = xx2(0) - xx1(0)
                        wy = xx2(1) - xx1(1)
                        Call Mutil.recttospher2d(wx, wy, ro, theta)
                        ro = ro / 2
                        r = conn(i).nr
                        If conn(i).r = "" Then
                            rr = maxr / 40
                        Else
                            s1 = conn(i).r
                            s1 = Mutil.set_param(s1, 1, s, p)
                            rr = Mutil.valexp(0, s1)
                        End If
                        wx = (xx1(0) + xx2(0)) / 2
                        wy = (xx1(1) + xx2(1)) / 2
                        x0 = 0
                        y0 = 0
                        x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)     '20180605
                        y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)     '20180605

                        ' th is the angle along the arc, running from 0 to π in 24r chords. cx is
                        ' the coil phase, which reaches h = (2r − 1)π in the same number of steps.
                        For j = 1 To r * 24
                            th = 3.14159265358979 * j / (24 * r)
                            h = (2 * r - 1) * 3.14159265358979
                            dd = h / (r * 24)
                            cx = dd * j
                            x1 = x0
                            y1 = y0
                            If conn(i).mode = 41 Or conn(i).mode = 42 Then
                                ' v1 and v2 are the coil's offsets from the arc point. At cx = h,
                                ' v1 = −2rr + rr(1 − cos((2r − 1)π)) = 0 and v2 = 0, and both are
                                ' 0 at cx = 0, so the coil starts at the start point and ends on
                                ' the arc's end point.
                                v1 = -rr * cx / h * 2 + (rr * (1 - Cos(cx)))
                                v2 = -rr * Sin(cx)
                                x0 = ro * (1 - Cos(th)) - (v1 * Sin(th)) + (v2 * Cos(th))
                                y0 = ro * Sin(th) + (v1 * Cos(th)) + (v2 * Sin(th))
                            ElseIf conn(i).mode = 43 Or conn(i).mode = 44 Then
                                v1 = -rr * cx / h * 2 + (rr * (1 - Cos(cx)))
                                v2 = rr * Sin(cx)
                                x0 = ro * (1 - Cos(th)) + (v1 * Sin(th)) + (v2 * Cos(th))
                                y0 = -ro * Sin(th) + (v1 * Cos(th)) - (v2 * Sin(th))
                            End If
                            x1 = x2
                            y1 = y2
                            x2 = xx1(0) + x0 * Cos(theta) - y0 * Sin(theta)
                            y2 = xx1(1) + x0 * Sin(theta) + y0 * Cos(theta)
                            g_2Dgraphdata(ndisp + 1, 0) = conn(i).ord
                            g_2Dgraphdata(ndisp + 1, 1) = 2      '2D
                            g_2Dgraphdata(ndisp + t + 1, 2) = c      'color
                            g_2Dgraphdata(ndisp + 1, 3) = x1
                            g_2Dgraphdata(ndisp + 1, 4) = y1
                            g_2Dgraphdata(ndisp + 1, 5) = x2
                            g_2Dgraphdata(ndisp + 1, 6) = y2
                            If conn(i).mode = 41 Or conn(i).mode = 43 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 1
                            ElseIf conn(i).mode = 42 Or conn(i).mode = 44 Then
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                            End If
                            ndisp = ndisp + 1
                        Next
                End Select
            End If
        Next

        ' A return of 0 tells the caller that every visible connector was added.
        Return 0
errorexit:
        ' On the error path, g_message gets a fixed message that names disp_conn, and 1 is
        ' returned. Rows written so far are not removed.
        g_message = "描画に問題があります。(disp_conn)"
        Return 1
    End Function

End Class
