' Draws three kinds of chart onto the shared graphics surface gimage from the table
' g_resgraphdata. In that table, row 0 holds the column headings, column 0 holds the row labels,
' and the numbers start at (1,1). The three charts are a pseudo-3D bar chart, a grouped horizontal
' bar chart and a tornado chart of low/high ranges. Each routine scans the data for its minimum
' and maximum and passes them to set_yaxis, then reads back the axis fields yfirst, ylast, ydiv
' and ynd. Layout uses a logical space of roughly 1000 units, which xratio and yratio scale to
' pixels. Each routine returns 0 on success, or 1 after any runtime error with a message left in
' g_message.
Option Compare Text

Imports System.Drawing.Imaging

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form


    '---------for weight bar----------------


    Private Function disp_bar3D() As Integer

        ' Any runtime error, such as a non-numeric cell or a zero divisor, jumps to ErrorEnd,
        ' which returns 1 and sets g_message.
        On Error GoTo ErrorEnd
        Dim tmp As Double
        Dim minv As Double
        Dim c, d, row, col, nd As Integer
        Dim yval As Double
        Dim mxmstr As String
        Dim msdata As Double
        ' The angle is π/4 (45 degrees), so mxr holds its cosine and sine and the depth axis runs
        ' diagonally up and to the right.
        Dim mxyd As Double = 0.7853981633974475
        Dim mxr(1) As Double
        mxr(0) = Math.Cos(mxyd)
        mxr(1) = Math.Sin(mxyd)
        Dim mxaxis(0 To 1) As Double
        ' mxaxis(0) is the logical length of the width axis and mxaxis(1) the length of the depth
        ' diagonal; mxv is the height that the value range ylast-yfirst is stretched over.
        mxaxis(0) = 450.0
        mxaxis(1) = 450.0
        Dim mxv As Double = 500
        Dim mg() As Integer
        Dim mxfrd() As Double
        Dim mbar() As Double
        Dim mgrd() As Double
        Dim mbrd() As Double
        Dim axis_st As Double
        Dim axis_en As Double
        Dim mxdx As Double
        Dim mx As Double
        Dim my As Double
        Dim mx2 As Double
        Dim my2 As Double
        Dim mtx As Double

        ' After the loops, tmp holds the largest value and minv the smallest. Both start from the
        ' first row with a non-empty column-1 cell, and stay 0 if there is none.
        For row = 0 To g_resgraphrow - 1
            If CStr(g_resgraphdata(row + 1, 1)) <> "" Then
                tmp = g_resgraphdata(row + 1, 1)
                minv = g_resgraphdata(row + 1, 1)
                Exit For
            End If
        Next row

        ' The scan covers every data cell in every column, including column 1 again, so an empty
        ' cell met here is compared as whatever numeric value VB converts it to.
        For col = 0 To g_resgraphcol - 1
            For row = 0 To g_resgraphrow - 1
                If tmp < g_resgraphdata(row + 1, col + 1) Then
                    tmp = g_resgraphdata(row + 1, col + 1)
                End If
                If minv > g_resgraphdata(row + 1, col + 1) Then
                    minv = g_resgraphdata(row + 1, col + 1)
                End If
            Next row
        Next col
        ' The fixed 0..1 percent axis is used only when percent mode is on and no value exceeds 1
        ' by more than the tolerance; otherwise set_yaxis picks the range, and a return of 1
        ' aborts drawing.
        If graph_percent = 0 Or tmp > 1.0# + Mutil.g_err0 Then
            nd = set_yaxis(minv, tmp)
            If nd = 1 Then
                GoTo ErrorEnd
            End If
        Else
            'percentage
            yfirst = 0
            ylast = 1
            ydiv = 0.1
            ' The tolerance keeps the product from falling just under 10, so the percent axis gets
            ' ten 0.1 divisions.
            ynd = (1 + Mutil.g_err0) * 10
        End If

        'set bar-size
        ReDim mg(0 To 1)
        ' mg(0) is the number of bars across the width (columns) and mg(1) the number along the
        ' depth (rows).
        mg(0) = g_resgraphcol
        mg(1) = g_resgraphrow
        'calculate repeted dist
        ReDim mxfrd(0 To 1)
        For c = 0 To 1
            ' Each slot is the axis length split evenly, for example 450 / 3 columns = 150 units
            ' per slot.
            mxfrd(c) = mxaxis(c) / mg(c)
        Next c
        'calculate bardist
        ReDim mbar(0 To 1)
        ReDim mgrd(0 To 1)
        ReDim mbrd(0 To c)
        For c = 0 To 1
            ' The bar's share of its slot grows with the count: 0.5 for 2 or fewer, 0.6 for 3, 0.7
            ' for 4, and 0.8 beyond that.
            If mg(c) <= 2 Then
                mbar(c) = 0.5
            Else
                If mg(c) = 3 Then
                    mbar(c) = 0.6
                Else
                    If mg(c) = 4 Then
                        mbar(c) = 0.7
                    Else
                        mbar(c) = 0.8
                    End If
                End If
            End If
            ' mgrd is the gap on each side of a bar and mbrd the bar thickness; with a 150-unit
            ' slot and share 0.6, the gap is 150*0.4/2 = 30 and the bar is 90.
            mgrd(c) = mxfrd(c) * (1 - mbar(c)) / 2
            mbrd(c) = mxfrd(c) * mbar(c)
        Next c

        '3dim data
        '(x,y,z)=(width,depth,height)
        axis_st = 100
        axis_en = 900

        yval = axis_en

        ' Front baseline of the width axis, running from x=100 to x=550 at y=900.
        mygx1 = CSng(axis_st * xratio)
        mygy1 = CSng(yval * yratio)
        mygx2 = CSng((axis_st + mxaxis(0)) * xratio)
        mygy2 = CSng(yval * yratio)
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' Front vertical value axis, drawn 30 units taller than mxv so it overshoots the top
        ' gridline.
        mygx1 = CSng(axis_st * xratio)
        mygy1 = CSng((axis_en - mxv - 30) * yratio)
        mygx2 = CSng(axis_st * xratio)
        mygy2 = CSng(axis_en * yratio)
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' Back-left vertical edge, standing at the far end of the depth diagonal that starts from
        ' the front-left corner.
        mx = axis_st + mxaxis(1) * mxr(0)
        my = axis_en - mxaxis(1) * mxr(1)
        mx2 = mx
        my2 = my - mxv - 30
        mygx1 = CSng(mx * xratio)
        mygy1 = CSng(my * yratio)
        mygx2 = CSng(mx2 * xratio)
        mygy2 = CSng(my2 * yratio)
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        '---------------------------------------
        mx = mx + mxaxis(0)
        ' The back-right vertical reuses the top y from the previous edge, so both back verticals
        ' end at the same height.
        my = my
        mx2 = mx
        my2 = my2
        mygx1 = CSng(mx * xratio)
        mygy1 = CSng(my * yratio)
        mygx2 = CSng(mx2 * xratio)
        mygy2 = CSng(my2 * yratio)
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' The depth axis runs diagonally from the front-right corner of the width axis.
        mx = axis_st + mxaxis(0)
        my = axis_en
        mx2 = mx + mxaxis(1) * mxr(0)
        my2 = my - mxaxis(1) * mxr(1)
        mygx1 = CSng(mx * xratio)
        mygy1 = CSng(my * yratio)
        mygx2 = CSng(mx2 * xratio)
        mygy2 = CSng(my2 * yratio)
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        'width ticks and column names
        '-----------------------
        For c = 0 To mg(0)
            ' There are mg(0)+1 tick marks, one at each slot boundary; a label is drawn only for
            ' the first mg(0) of them, centred in its slot by subtracting half its pixel width
            ' converted to logical units.
            mx = axis_st + c * mxfrd(0)
            my = axis_en
            mx2 = mx
            my2 = my + 10
            mygx1 = CSng(mx * xratio)
            mygy1 = CSng(my * yratio)
            mygx2 = CSng(mx2 * xratio)
            mygy2 = CSng(my2 * yratio)
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            If c < mg(0) Then
                mxdx = Main.gtextwidth(g_resgraphdata(0, c + 1), myfont.Size)
                mtx = axis_st + (c + 0.5) * mxfrd(0) - mxdx / 2 / xratio
                yval = axis_en + 15
                mygx = CSng(mtx * xratio)
                mygy = CSng(yval * yratio)
                gimage.DrawString(g_resgraphdata(0, c + 1), myfont, mysbrush, mygx, mygy)
            End If
        Next c

        'depth ticks and row names
        '-----------------------
        For c = 0 To mg(1)
            ' Depth ticks step along the diagonal from the front-right corner; each row label sits
            ' 25 units right of its slot centre and is vertically centred on it.
            mx = axis_st + mxaxis(0) + mxfrd(1) * c * mxr(0)
            my = axis_en - mxfrd(1) * c * mxr(1)
            mx2 = mx + 10
            my2 = my
            mygx1 = CSng(mx * xratio)
            mygy1 = CSng(my * yratio)
            mygx2 = CSng(mx2 * xratio)
            mygy2 = CSng(my2 * yratio)
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            If c < mg(1) Then
                mxdx = Main.gtextwidth(g_resgraphdata(c + 1, 0), myfont.Size)
                mtx = axis_st + mxaxis(0) + mxfrd(1) * (c + 0.5) * mxr(0) + 25
                yval = axis_en - mxfrd(1) * (c + 0.5) * mxr(1) - myfont.Height / 2 / yratio
                mygx = CSng(mtx * xratio)
                mygy = CSng(yval * yratio)
                gimage.DrawString(g_resgraphdata(c + 1, 0), myfont, mysbrush, mygx, mygy)
            End If
        Next c

        'y-value
        '---------------------
        mxmstr = Mutil.repdecimal(ydiv)
        ' For each of the ynd+1 value levels, this draws a short tick left of the axis, a diagonal
        ' gridline on the left wall and a horizontal gridline along the back wall.
        For c = 0 To ynd
            yval = axis_en - c * mxv / ynd
            mygx1 = CSng(axis_st * xratio)
            mygy1 = CSng(yval * yratio)
            mygx2 = CSng((axis_st - 10) * xratio)
            mygy2 = CSng(yval * yratio)
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mx = axis_st
            my = yval
            mx2 = mx + mxaxis(1) * mxr(0)
            my2 = my - mxaxis(1) * mxr(1)
            mygx1 = CSng(mx * xratio)
            mygy1 = CSng(my * yratio)
            mygx2 = CSng(mx2 * xratio)
            mygy2 = CSng(my2 * yratio)
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mx = mx2
            my = my2
            mx2 = mx + mxaxis(0)
            my2 = my
            mygx1 = CSng(mx * xratio)
            mygy1 = CSng(my * yratio)
            mygx2 = CSng(mx2 * xratio)
            mygy2 = CSng(my2 * yratio)
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            '-----------string of y value
            If graph_percent = 0 Then
                ' In percent mode, a level such as 0.3 is multiplied by 100 and shown with a "%"
                ' suffix; otherwise the format string comes from repdecimal applied to the step
                ' ydiv.
                mxdx = Main.gtextwidth(Format(yfirst + ydiv * c, mxmstr), myfont.Size)
            Else
                mxdx = Main.gtextwidth(Format((yfirst + ydiv * c) * 100, "") + "%", myfont.Size)
            End If

            ' A label is drawn only when this expression is not within the tolerance of zero.
            If Math.Abs(yfirst - axis_st + ydiv * c) > Mutil.g_err0 Then
                mygx = CSng((axis_st - 22) * xratio - mxdx)
                mygy = CSng(yval * yratio - myfont.Height / 2)
                If graph_percent = 0 Then
                    gimage.DrawString(Format(yfirst + ydiv * c, mxmstr), myfont, mysbrush, mygx, mygy)
                Else
                    gimage.DrawString(Format((yfirst + ydiv * c) * 100, "") + "%", myfont, mysbrush, mygx, mygy)
                End If
            End If
        Next c

        'Polygon Cube
        '------------------------
        Dim gx(3) As Double
        Dim gy(3) As Double
        Dim p(3) As System.Drawing.Point
        mypen.Color = g_color(0)
        ' Rows are drawn from the farthest depth slot to the nearest, so the faces of nearer bars
        ' paint over those behind them.
        For d = mg(1) - 1 To 0 Step -1
            For c = 0 To mg(0) - 1
                'color
                mybrush.Color = gr_color(d Mod 16)
                'make 4 points
                mtx = axis_st + (c * mxfrd(0) + mgrd(0)) + d * mxfrd(1) * mxr(0) + mgrd(1) * mxr(0)
                msdata = g_resgraphdata(d + 1, c + 1)
                ' The value maps linearly onto mxv; for example, with yfirst 0, ylast 100 and a
                ' value of 40, the bar top rises 200 units above its base line my2.
                my = axis_en - d * mxfrd(1) * mxr(1) - (msdata - yfirst) / (ylast - yfirst) * mxv - mgrd(1) * mxr(1)
                my2 = axis_en - d * mxfrd(1) * mxr(1) - mgrd(1) * mxr(1)

                ' Front face: a rectangle from the bar top my down to the base my2, mbrd(0) wide.
                gx(0) = mtx : gy(0) = my
                gx(1) = mtx + mbrd(0) : gy(1) = gy(0)
                gx(2) = gx(1) : gy(2) = my2
                gx(3) = gx(0) : gy(3) = gy(2)

                For nd = 0 To 3
                    p(nd).X = CInt(gx(nd) * xratio)
                    p(nd).Y = CInt(gy(nd) * yratio)
                Next nd
                gimage.FillPolygon(mybrush, p)
                gimage.DrawPolygon(mypen, p)

                ' Top face: a parallelogram from the front top edge pushed back along the diagonal
                ' by the bar depth mbrd(1).
                gx(0) = mtx : gy(0) = my
                gx(1) = gx(0) + mbrd(1) * mxr(0) : gy(1) = gy(0) - mbrd(1) * mxr(1)
                gx(2) = gx(1) + mbrd(0) : gy(2) = gy(1)
                gx(3) = gx(0) + mbrd(0) : gy(3) = gy(0)
                For nd = 0 To 3
                    p(nd).X = CInt(gx(nd) * xratio)
                    p(nd).Y = CInt(gy(nd) * yratio)
                Next nd
                gimage.FillPolygon(mybrush, p)
                gimage.DrawPolygon(mypen, p)

                ' Right side face: the front right edge and that edge shifted back along the
                ' diagonal, joining the front face to the top face.
                gx(0) = mtx + mbrd(0) : gy(0) = my
                gx(1) = gx(0) + mbrd(1) * mxr(0) : gy(1) = gy(0) - mbrd(1) * mxr(1)
                gx(2) = gx(1) : gy(2) = my2 - mbrd(1) * mxr(1)
                gx(3) = gx(0) : gy(3) = my2
                For nd = 0 To 3
                    p(nd).X = CInt(gx(nd) * xratio)
                    p(nd).Y = CInt(gy(nd) * yratio)
                Next nd
                gimage.FillPolygon(mybrush, p)
                gimage.DrawPolygon(mypen, p)
            Next c
        Next d


        disp_bar3D = 0

        Exit Function

ErrorEnd:
        disp_bar3D = 1
        ' Sets g_message to the 3D bar chart error text before returning 1.
        g_message = "棒グラフの描画に問題があります。(disp_bar3D)"
    End Function

    ''' <summary>
    ''' Draws one horizontal band per data row, with one bar per column inside each band, measured
    ''' from a zero line along a horizontal value axis.
    ''' </summary>
    Private Function disp_hbar() As Integer
        On Error GoTo ErrorEnd
        Const lmp As Double = 50
        Const rmp As Double = 20
        Const gy1 As Single = 50
        Const gy2 As Single = 900
        Dim tmp As Double
        Dim minv As Double
        Dim c, d, row, col, nd, bmin As Integer
        Dim pmin, pmax, mdx As Double
        Dim mxmstr As String
        Dim myy1 As Double
        Dim mnum As Integer
        Dim lmg As Double
        Dim mbar, mgrd As Double
        Dim ay, ax As Double
        Dim bheight, onebar As Double
        Dim vgrd, ngrd, bx1, bx2 As Double
        Dim gx1, gx2 As Double

        For row = 0 To g_resgraphrow - 1
            If CStr(g_resgraphdata(row + 1, 1)) <> "" Then
                tmp = g_resgraphdata(row + 1, 1)
                minv = g_resgraphdata(row + 1, 1)
                Exit For
            End If
        Next row

        For col = 0 To g_resgraphcol - 1
            For row = 0 To g_resgraphrow - 1
                If tmp < g_resgraphdata(row + 1, col + 1) Then
                    tmp = g_resgraphdata(row + 1, col + 1)
                End If
                If minv > g_resgraphdata(row + 1, col + 1) Then
                    minv = g_resgraphdata(row + 1, col + 1)
                End If
            Next row
        Next col

        ' The value range of all cells goes to set_yaxis; a return of 1 aborts.
        nd = set_yaxis(minv, tmp)
        If nd = 1 Then
            GoTo ErrorEnd
        End If

        ' An upper limit within the tolerance of 1 is snapped to exactly 1, so percent tick labels
        ' end at a round 100%.
        If ylast <= 1.0# + Mutil.g_err0 And ylast >= 1.0# - Mutil.g_err0 Then
            ylast = 1
        End If

        bmin = g_resgraphrow

        ' With a legend, the plot's right edge stops 10 units short of the legend x position gexpx
        ' that set_gexp leaves behind.
        If graph_notes = 0 Then
            gx2 = 900
        Else
            Call set_gexp()
            gx2 = gexpx - 10
        End If
        'left_margin
        lmg = 0
        ' The left margin is widened to fit the widest row label, converted from pixels to logical
        ' units, so labels drawn at x=50 do not overlap the plot.
        For c = 0 To g_resgraphrow - 1
            mdx = Main.gtextwidth(g_resgraphdata(c + 1, 0), myfont.Size) / xratio
            If lmg < mdx Then
                lmg = mdx
            End If
        Next c
        gx1 = lmp + lmg + rmp
        ' The bar share depends on the total bar count rows*columns: 0.6 for 2 or fewer, 0.7 for
        ' 3, 0.8 for 4, and 0.9 for 5 or more.
        If bmin * g_resgraphcol <= 2 Then
            mbar = 0.6 '標準値
        Else
            If bmin * g_resgraphcol >= 3 And bmin * g_resgraphcol <= 4 Then
                mbar = 0.6 + (bmin * g_resgraphcol - 2) * 0.1
            Else
                mbar = 0.9 '標準値
            End If
        End If
        mgrd = (1 - mbar) / 2

        'a point
        If yfirst >= 0 Then
            ay = yfirst
            ax = gx1
        ElseIf ylast <= 0 Then
            ay = ylast
            ax = gx2
        Else
            ay = 0
            ax = gx1 + (0 - yfirst) / (ylast - yfirst) * (gx2 - gx1)
        End If

        ' The 800-unit plot height is split into one band per row, and each column gets an equal
        ' share of the band's bar fraction; for example, 4 rows and 2 columns give a band of 200
        ' and bars of 200*0.9/2 = 90.
        bheight = 800 / bmin
        onebar = bheight * mbar / g_resgraphcol

        mypen.Color = g_color(0)
        For c = 0 To bmin - 1
            For d = 0 To g_resgraphcol - 1
                'hamiryou
                vgrd = (g_resgraphcol - 1 - d - 0.1) * onebar
                ngrd = (bmin - 1 - c + mgrd) * bheight
                ' Worked case: 4 rows, 2 columns, c=0 and d=0 give ngrd 3.05*200 = 610, vgrd
                ' 0.9*90 = 81 and pmax 209, so the bar spans y 119 to 191.
                pmax = 900 - ngrd - vgrd
                pmin = g_resgraphdata(c + 1, d + 1)
                ' Percent mode rejects a negative value outright, returning 1 with its own message
                ' before anything further is drawn.
                If graph_percent = 1 And pmin < 0 Then
                    g_message = "パーセント表示では負の値は扱えません。"
                    disp_hbar = 1
                    Exit Function
                End If
                bx1 = ax
                ' Each bar runs from the anchor to the value's position; the rectangle uses gmin
                ' of the two ends as its left edge and their absolute difference as its width, so
                ' negative bars extend left of the zero line.
                bx2 = gx1 + (pmin - yfirst) / (ylast - yfirst) * (gx2 - gx1)

                mybrush.Color = gr_color(d Mod 16)

                mygx = CSng(gmin(bx1, bx2) * xratio)
                mygy = CSng((pmax - onebar) * yratio)
                mygw = CSng(Math.Abs(bx2 - bx1) * xratio)
                mygh = CSng(0.8 * onebar * yratio)
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
            Next d
        Next c
        'xvalue
        myy1 = ax
        ' The horizontal value axis runs along y=900 and extends 50 units past the plot edge; the
        ' vertical category axis is drawn at the anchor x.
        mygx1 = CSng(gx1 * xratio)
        mygy1 = gy2 * yratio
        mygx2 = CSng((gx2 + 50) * xratio)
        mygy2 = gy2 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        mygx1 = CSng(myy1 * xratio)
        mygy1 = gy1 * yratio
        mygx2 = CSng(myy1 * xratio)
        mygy2 = gy2 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        '
        'y
        For c = 0 To bmin - 1
            ' Ticks mark the bottom of each band; each row label is drawn at x=50, vertically
            ' centred in its band.
            pmax = gy2 - ((bmin - 1 - c) * 800) / bmin
            mygx1 = CSng(myy1 * xratio)
            mygy1 = CSng(pmax * yratio)
            mygx2 = CSng((myy1 - 10) * xratio)
            mygy2 = CSng(pmax * yratio)
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = 50 * xratio
            mygy = CSng((pmax - bheight / 2) * yratio - myfont.Height / 2)
            gimage.DrawString(g_resgraphdata(c + 1, 0), myfont, mysbrush, mygx, mygy)

        Next c

        'x-value
        mxmstr = Mutil.repdecimal(ydiv)
        For c = 0 To ynd
            'bar interval
            pmin = gx1 + c * (gx2 - gx1) / ynd
            '-----------------------
            mygx1 = CSng(pmin * xratio)
            mygy1 = gy2 * yratio
            mygx2 = CSng(pmin * xratio)
            mygy2 = (gy2 + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = CSng(pmin * xratio)
            mygy = (gy2 + 15) * yratio
            If graph_percent = 0 Then
                gimage.DrawString(Format(yfirst + ydiv * c, mxmstr), myfont, mysbrush, mygx, mygy)
            Else
                ' The "0%" format multiplies the value by 100 itself, so 0.25 prints as 25%.
                gimage.DrawString(Format(yfirst + ydiv * c, "0%"), myfont, mysbrush, mygx, mygy)
            End If
        Next c
        '
        set_item()
        '----------------------
        '----title
        If graph_title = 1 Then
            mnum = Main.gtextwidth(graph_item(0), myfont.Size)
            ' The title is centred on the span from x=100 to the plot's right edge, shifted left
            ' by half its pixel width.
            mygx = CSng(((100 + (gx2 - 100) / 2) * xratio) - mnum / 2)
            mygy = 25 * yratio
            gimage.DrawString(graph_item(0), myfont, mysbrush, mygx, mygy)
        End If

        If graph_notes = 1 Then
            If graph_tnotes = 1 Then
                mygx = CSng(gexpx * xratio)
                mygy = 25 * yratio
                mybrush.Color = g_color(0)
                gimage.DrawString(graph_item(1), myfont, mysbrush, mygx, mygy)
            End If

            For d = 0 To g_resgraphcol - 1

                mybrush.Color = gr_color(d Mod 16)
                mygx = CSng(gexpx * xratio)
                ' Legend entries are spaced 50*350/pctGraph.Height units apart, and the swatch
                ' height is scaled by InitGHeight/pctGraph.Height, keeping both tied to the
                ' control's current height.
                mygy = CSng((gexpy + ((50 * d * 350) / pctGraph.Height)) * yratio)
                mygw = 35 * xratio
                mygh = 30 * yratio * InitGHeight / pctGraph.Height


                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)

                mygx = CSng((gexpx + 45) * xratio)
                mygy = CSng((gexpy + ((50 * d * 350) / pctGraph.Height)) * yratio)
                gimage.DrawString(g_resgraphdata(0, d + 1), myfont, mysbrush, mygx, mygy)
            Next d
        End If


        disp_hbar = 0
        Exit Function
ErrorEnd:
        disp_hbar = 1
        g_message = "横棒グラフの描画に問題があります。(disp_hbar)"

    End Function
    ''' <summary>
    ''' Draws one horizontal range bar per row, running from the column-1 value to the column-2
    ''' value; the rows are first reordered by the width of that range.
    ''' </summary>
    Private Function disp_tornado() As Integer

        On Error GoTo error_end
        Const lmp As Double = 50
        Const rmp As Double = 20
        Dim tmp As Double
        Dim minv As Double
        Dim c, nd, bmin As Integer
        Dim pmin, pmax, mdx As Double
        Dim mxmstr As String
        Dim myy1 As Double
        Dim ny2 As Double
        Dim gx1 As Double
        Dim yend As Double
        Dim mbar, mgrd As Double
        Dim ay, ax As Double
        Dim bheight, onebar, ngrd, bx1, bx2 As Double

        'sort data
        Dim mtmpdata(,) As Object = New Object(g_resgraphrow, g_resgraphcol) {}
        ' mtmp_trd holds each row's range (column 2 minus column 1), and msort_trd holds the row
        ' numbers that bubble_sort reorders alongside it, in the direction chosen by the final
        ' argument 1.
        Dim mtmp_trd() As Double = New Double(g_resgraphrow - 1) {}
        Dim msort_trd() As Integer = New Integer(g_resgraphrow - 1) {}
        For c = 0 To g_resgraphrow - 1
            mtmp_trd(c) = g_resgraphdata(c + 1, 2) - g_resgraphdata(c + 1, 1)
            msort_trd(c) = c + 1
        Next c
        Call Mutil.bubble_sort(g_resgraphrow, mtmp_trd, msort_trd, 1)

        mtmpdata(0, 1) = g_resgraphdata(0, 1)
        mtmpdata(0, 2) = g_resgraphdata(0, 2)
        ' mtmpdata is a reordered copy of the label and the two value columns: output row c+1
        ' comes from the source row numbered msort_trd(c)+1, and the headings are copied as they
        ' are.
        For c = 0 To g_resgraphrow - 1
            mtmpdata(c + 1, 0) = g_resgraphdata(msort_trd(c) + 1, 0)
            mtmpdata(c + 1, 1) = g_resgraphdata(msort_trd(c) + 1, 1)
            mtmpdata(c + 1, 2) = g_resgraphdata(msort_trd(c) + 1, 2)
        Next c

        ' The starting minimum comes from column 1 and the starting maximum from column 2 of the
        ' first row where both are filled; the following loop then takes the minimum over column 1
        ' and the maximum over column 2.
        For c = 0 To g_resgraphrow - 1
            If (CStr(mtmpdata(c + 1, 1)) <> "" And CStr(mtmpdata(c + 1, 2)) <> "") Then
                minv = mtmpdata(c + 1, 1)
                tmp = mtmpdata(c + 1, 2)
                Exit For
            End If
        Next c
        '
        For c = 0 To g_resgraphrow - 1
            If minv > mtmpdata(c + 1, 1) Then
                minv = mtmpdata(c + 1, 1)
            End If
            If tmp < mtmpdata(c + 1, 2) Then
                tmp = mtmpdata(c + 1, 2)
            End If
        Next c

        nd = set_yaxis(minv, tmp)
        If nd = 1 Then
            GoTo error_end
        End If

        '--------------------
        bmin = g_resgraphrow
        yend = 900
        ny2 = 0
        For c = 0 To g_resgraphrow - 1
            mdx = Main.gtextwidth(mtmpdata(c + 1, 0), myfont.Size) / xratio
            If ny2 < mdx Then
                ny2 = mdx
            End If
        Next c
        ' The plot's left edge clears the widest label; the right edge yend is fixed at 900, since
        ' this chart has no legend.
        gx1 = lmp + ny2 + rmp

        ' The bar share is 0.5, 0.6, 0.7 or 0.8 depending on the bar count, as in the 3D chart.
        If bmin * g_resgraphcol <= 2 Then
            mbar = 0.5 '標準値
        Else
            If bmin * g_resgraphcol = 3 Then
                mbar = 0.6 '標準値
            Else
                If bmin * g_resgraphcol = 4 Then
                    mbar = 0.7 '標準値
                Else
                    mbar = 0.8 '標準値
                End If
            End If
        End If
        mgrd = (1 - mbar) / 2

        'a point
        If yfirst >= 0 Then
            ay = yfirst
            ax = gx1
        ElseIf ylast <= 0 Then
            ay = ylast
            ax = yend
        Else
            ay = 0
            ax = gx1 + (0 - yfirst) / (ylast - yfirst) * (yend - gx1)
        End If

        bheight = 800 / bmin
        ' With a single bar per row, each bar takes the row's full bar fraction; for example, 4
        ' rows and share 0.8 give 200*0.8 = 160 units.
        onebar = bheight * mbar
        mypen.Color = g_color(0)
        For c = 0 To bmin - 1
            ngrd = (800 / bmin) * (bmin - 1 - c + mgrd)
            pmin = mtmpdata(c + 1, 1)
            pmax = mtmpdata(c + 1, 2)
            ' Both ends map linearly between gx1 and yend; for example, with range 0..100 and gx1
            ' 200, a value of 50 lands at 550.
            bx1 = gx1 + (pmin - yfirst) / (ylast - yfirst) * (yend - gx1)
            bx2 = gx1 + (pmax - yfirst) / (ylast - yfirst) * (yend - gx1)
            mybrush.Color = g_color(9)
            mygx = CSng(gmin(bx1, bx2) * xratio)
            ' The bar is inset 5 units at the top and 5 at the bottom, giving onebar-10 units of
            ' height.
            mygy = CSng((900 - ngrd - onebar + 5) * yratio)
            mygw = CSng(Math.Abs(bx2 - bx1) * xratio)
            mygh = CSng((onebar - 10) * yratio)
            ' When both values are equal, a zero-width rectangle would not show, so a vertical
            ' line is drawn instead.
            If pmin <> pmax Then
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
            Else
                gimage.DrawLine(mypen, mygx, mygy, mygx, mygy + mygh)
            End If

        Next c
        'xvalue
        myy1 = ax
        mygx1 = CSng(gx1 * xratio)
        mygy1 = 900 * yratio
        mygx2 = CSng((yend + 50) * xratio)
        mygy2 = 900 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        mygx1 = CSng(myy1 * xratio)
        mygy1 = 50 * yratio
        mygx2 = CSng(myy1 * xratio)
        mygy2 = 900 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        '
        'y
        For c = 0 To bmin - 1
            ' Each category tick marks the bottom of its row band, and the sorted labels are drawn
            ' from mtmpdata so they stay with their bars.
            pmax = 900 - ((bmin - 1 - c) * 800) / bmin
            mygx1 = CSng(myy1 * xratio)
            mygy1 = CSng(pmax * yratio)
            mygx2 = CSng((myy1 - 10) * xratio)
            mygy2 = CSng(pmax * yratio)

            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = 50 * xratio
            mygy = CSng((pmax - bheight / 2) * yratio - myfont.Height / 2)
            gimage.DrawString(mtmpdata(c + 1, 0), myfont, mysbrush, mygx, mygy)

        Next c

        'x-value
        mxmstr = Mutil.repdecimal(ydiv)
        For c = 0 To ynd
            'bar interval
            pmin = gx1 + c * (yend - gx1) / ynd
            '-----------------------
            mygx1 = CSng(pmin * xratio)
            mygy1 = 900 * yratio
            mygx2 = CSng(pmin * xratio)
            mygy2 = 910 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = CSng(pmin * xratio)
            mygy = 915 * yratio
            ' Tick labels always use the repdecimal format here, whatever the value of
            ' graph_percent.
            gimage.DrawString(Format(yfirst + ydiv * c, mxmstr), myfont, mysbrush, mygx, mygy)
        Next c

        '
        disp_tornado = 0

        Exit Function
error_end:
        disp_tornado = 1
        ' Sets g_message to a horizontal bar chart error text before returning 1.
        g_message = "横棒グラフの描画に問題があります。(disp_hbar)"
    End Function

End Class
