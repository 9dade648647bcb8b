' Draws a two-dimensional parametric graph from g_resgraphdata, where each pair of columns holds
' the x values and then the y values of one curve, row by row. disp_funcr first fixes the x and y
' ranges, either from g_axisdata or by scanning the data and passing the extremes to set_yaxis,
' whose results it reads back from yfirst, ylast and ydiv. In static axis mode, stored gs_ values
' override those ranges; otherwise the ranges are saved into gs_. Values are then mapped onto a
' 1000-unit logical square whose plot area runs from 100 to 900 on each axis and scaled by xratio
' and yratio. The method then draws onto gimage the optional integral fill, grid, ticks, labels,
' axes, the curves as lines or dots, and an optional u label.
Option Compare Text
Imports System.Drawing.Drawing2D
Imports System.Math
Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

    '表示域の座標比

    'デバイス座標系
    Private mygx1!, mygy1!, mygx2!, mygy2!
    ''' <summary>
    ''' Scratch device coordinates, rewritten before each draw call as a logical position multiplied
    ''' by xratio or yratio.
    ''' </summary>
    Private mygx!, mygy! 'デバイス座標系

    Public graph_subaxis%
    ''' <summary>
    ''' Filled by set_yaxis and read back right after each call, so the second call overwrites the
    ''' first; that is why each result is copied into ifirst or jfirst at once.
    ''' </summary>
    Dim yfirst#, ylast#, ydiv# 'データ範囲
    ''' <summary>
    ''' 0 joins consecutive rows with line segments; any other value draws one-pixel dots and also
    ''' disables the integral fill.
    ''' </summary>
    Public graph_pgraphmode%
    ''' <summary>
    ''' Checked only after the grid, ticks and axes are drawn, so those still appear when it is 1.
    ''' </summary>
    Public nofunc% '数式関数を表示しない場合1
    ''' <summary>
    ''' Any value above 0 colors each column pair from gr_color, cycling every 16 pairs.
    ''' </summary>
    Public divcolor% 'データごとに色を変更フラグ

    'u=定数
    Public udisp% '表示フラグ
    ''' <summary>
    ''' Shown with two decimals near the top right when udisp is 1.
    ''' </summary>
    Public uvalue# '値

    ' 積分
    Public integral%

    ''' <summary>
    ''' Returns 0 on success and 1 when a runtime error reaches ErrorHandler, which also sets
    ''' g_message.
    ''' </summary>
    Private Function disp_funcr() As Integer
        ' Any runtime error jumps to ErrorHandler, and whatever was already drawn stays on gimage.
        On Error GoTo ErrorHandler
        Dim xpos#, ypos#, xpos1#, ypos1#, xpos2#, ypos2#
        Dim xstepx#
        Dim xorg#, yorg#
        Dim ip%


        Dim xigrow, yigcol As Integer
        ' Data rows and cells are indexed from 1.
        xigrow = g_resgraphrow
        yigcol = g_resgraphcol
        Dim i%, j%

        Dim xnow As Object
        Dim ynow As Object
        Dim xnext As Object
        Dim ynext As Object

        Dim ckor%


        Dim ifirst#, ilast#, idiv#, itr%
        Dim jfirst#, jlast#, jdiv#, jtr%
        Dim xlen#
        Dim xmax#, xmin#, ymax#, ymin#
        Dim xtick#, ytick#

        ' The sentinel -9.99999999E+99 means no fixed horizontal range, so columns 1, 3, 5 and so
        ' on (i + 1) are scanned and empty cells are skipped.
        If g_axisdata.xmin = -9.99999999E+99 Then 'ファイルデータの場合は最大最小検索
            ' Extremes start at opposite ends, so the first non-empty value replaces both.
            ymax = -Math.Abs(-9.99999999E+99)
            ymin = Math.Abs(-9.99999999E+99)
            For i = 0 To yigcol - 2 Step 2
                For j = 0 To xigrow - 1
                    If CStr(g_resgraphdata(j + 1, i + 1)) <> "" Then
                        If ymax < g_resgraphdata(j + 1, i + 1) Then ymax = g_resgraphdata(j + 1, i + 1)
                        If ymin > g_resgraphdata(j + 1, i + 1) Then ymin = g_resgraphdata(j + 1, i + 1)
                    End If
                Next
            Next
            ' A result of 1 from set_yaxis is treated as a drawing error.
            ckor = set_yaxis(ymin, ymax)
            If ckor = 1 Then GoTo ErrorHandler
            ifirst = yfirst
            ilast = ylast
            idiv = ydiv
            ' Number of tick intervals; for example, -2 to 2 with a step of 0.5 gives 8.
            itr = (ilast - ifirst) / idiv

        Else
            ifirst = g_axisdata.xmin
            ilast = g_axisdata.xmax
            idiv = g_axisdata.xdiv
            itr = (ilast - ifirst) / idiv
        End If

        If g_axisdata.ymin = -9.99999999E+99 Then 'ファイルデータの場合は最大最小検索
            xmax = -Math.Abs(-9.99999999E+99)
            xmin = Math.Abs(-9.99999999E+99)
            ' i = 1, 3 and so on picks columns 2, 4 and so on, the vertical values of each pair.
            For i = 1 To yigcol - 1 Step 2
                For j = 0 To xigrow - 1
                    If CStr(g_resgraphdata(j + 1, i + 1)) <> "" Then
                        If xmax < g_resgraphdata(j + 1, i + 1) Then xmax = g_resgraphdata(j + 1, i + 1)
                        If xmin > g_resgraphdata(j + 1, i + 1) Then xmin = g_resgraphdata(j + 1, i + 1)
                    End If
                Next
            Next

            ckor = set_yaxis(xmin, xmax)
            If ckor = 1 Then GoTo ErrorHandler
            jfirst = yfirst
            jlast = ylast
            jdiv = ydiv
            jtr = (jlast - jfirst) / jdiv
        Else
            jfirst = g_axisdata.ymin
            jlast = g_axisdata.ymax
            jdiv = g_axisdata.ydiv
            jtr = (jlast - jfirst) / jdiv
        End If

        ' Each non-sentinel gs_ value replaces the computed one; in other modes, the current
        ' ranges are stored so that static mode can reuse them.
        If gs_axismode = 1 Then 'スタティック軸の場合は、minmax、区切りで上書き
            If gs_first(0) <> -9.99999999E+99 Then ifirst = gs_first(0)
            If gs_width(0) <> -9.99999999E+99 Then idiv = gs_width(0)
            If gs_last(0) <> -9.99999999E+99 Then ilast = gs_last(0)
            If gs_first(1) <> -9.99999999E+99 Then jfirst = gs_first(1)
            If gs_width(1) <> -9.99999999E+99 Then jdiv = gs_width(1)
            If gs_last(1) <> -9.99999999E+99 Then jlast = gs_last(1)
        Else
            gs_first(0) = ifirst
            gs_last(0) = ilast
            gs_width(0) = idiv
            gs_first(1) = jfirst
            gs_last(1) = jlast
            gs_width(1) = jdiv
        End If

        '通常の場合
        xlen = 900 '目盛り表示領域
        ' xpos1 is where the vertical axis is drawn: at zero when zero lies strictly inside the
        ' range, otherwise at the left edge. For example, -2 to 6 gives 100 + 2/8 * 800 = 300.
        If ifirst >= -g_err0 Or ilast <= g_err0 Then
            xpos1 = 100
        Else
            xpos1 = 100 + (0 - ifirst) / (ilast - ifirst) * (xlen - 100)
        End If
        ' Logical y grows downward, so 900 is the bottom; for example, -1 to 3 gives 900 - 1/4 *
        ' 800 = 700.
        If jfirst >= -g_err0 Or jlast <= g_err0 Then
            ypos1 = 900
        Else
            ypos1 = 900 - (0 - jfirst) / (jlast - jfirst) * 800
        End If


        mypen.Width = 1
        'フィルの場合


        If graph_pgraphmode = 0 And integral = 1 Then

            xstepx = (xlen - 100) / itr
            ' Each pair of consecutive points forms a triangle with the origin, so together they
            ' shade the area swept from the origin to the curve.
            For i = 0 To g_resgraphcol - 2 Step 2
                For j = 1 To g_resgraphrow - 1

                    xnow = g_resgraphdata(j, i + 1)
                    xnext = g_resgraphdata(j + 1, i + 1)
                    ynow = g_resgraphdata(j, i + 2)
                    ynext = g_resgraphdata(j + 1, i + 2)


                    ' A blank cell in either row skips that segment, leaving a gap in the curve.
                    If CStr(xnow) <> "" And CStr(xnext) <> "" And CStr(ynow) <> "" And CStr(ynext) <> "" Then
                        ' Unlike xpos1 and ypos1, the origin here is not clamped to the plot edge,
                        ' so it can fall outside the plot area when zero is out of range.
                        xorg = 100 + (0 - ifirst) / (ilast - ifirst) * 800
                        yorg = 900 - (0 - jfirst) / (jlast - jfirst) * 800
                        xpos = 100 + (xnow - ifirst) / (ilast - ifirst) * 800
                        ypos = 900 - (ynow - jfirst) / (jlast - jfirst) * 800
                        xpos2 = 100 + (xnext - ifirst) / (ilast - ifirst) * 800
                        ypos2 = 900 - (ynext - jfirst) / (jlast - jfirst) * 800
                        mygx = xorg * xratio
                        mygy = yorg * yratio
                        mygx1 = xpos * xratio
                        mygy1 = ypos * yratio
                        mygx2 = xpos2 * xratio
                        mygy2 = ypos2 * yratio
                        Dim mypoints(2) As Point '点の配列
                        mypoints(0) = New Point(mygx, mygy)
                        mypoints(1) = New Point(mygx1, mygy1)
                        mypoints(2) = New Point(mygx2, mygy2)
                        mybrush.Color = g_color(14)
                        gimage.FillPolygon(mybrush, mypoints, System.Drawing.Drawing2D.FillMode.Winding)
                    End If
                Next
            Next
        End If


        '軸を描画する
        mypen.Color = g_color(0)
        xtick = ifirst
        ' g_err0 lets the last tick through despite rounding from repeated additions of idiv.
        Do While (xtick <= ilast + g_err0)
            xpos = 100 + (xtick - ifirst) * (xlen - 100) / (ilast - ifirst)
            ' Grid lines span 50 to 950, reaching 50 units past the plot area on each side.
            If graph_subaxis = 1 Then
                mypen.Color = Color.LightGray
                mygx1 = xpos * xratio
                mygy1 = 50 * yratio
                mygx2 = xpos * xratio
                mygy2 = 950 * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            End If
            mypen.Color = g_color(0)
            '目盛り
            mygx1 = xpos * xratio
            mygy1 = ypos1 * yratio
            mygx2 = xpos * xratio
            mygy2 = (ypos1 + 10) * yratio
            ' The tick mark hangs 10 units below the horizontal axis line.
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)


            '目盛の数値
            If (xtick >= -g_err0 And xtick <= g_err0) Then
                mygx = ((xpos + 10) * xratio)
            Else
                If xpos1 <= xpos + g_err0 And xpos1 >= xpos - g_err0 Then
                    mygx = (xpos + 10) * xratio
                Else
                    If g_axisdata.xpimode = 1 Then
                        mygx = xpos * xratio - gtextwidth(rep_piexp(xtick), myfont.Size) / 2
                    Else
                        mygx = xpos * xratio - gtextwidth(Format(xtick, repdecimal(xtick)), myfont.Size) / 2
                    End If
                End If
            End If
            mygy = ((ypos1 + 15) * yratio)
            ' Pi mode formats the label through rep_piexp; otherwise the pattern comes from
            ' repdecimal.
            If g_axisdata.xpimode = 1 Then
                gimage.DrawString(rep_piexp(xtick), myfont, mysbrush, mygx, mygy)
            Else
                gimage.DrawString(Format(xtick, repdecimal(xtick)), myfont, mysbrush, mygx, mygy)
            End If
            xtick = xtick + idiv

        Loop

        ytick = jfirst
        Do While (ytick <= jlast + g_err0)
            ' The sign is inverted because device y grows downward.
            ypos = 900 - (ytick - jfirst) * 800 / (jlast - jfirst)
            If graph_subaxis = 1 Then
                mypen.Color = Color.LightGray
                mygx1 = 50 * xratio
                mygy1 = ypos * yratio
                mygx2 = (xlen + 50) * xratio
                mygy2 = ypos * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            End If
            mypen.Color = g_color(0)
            '目盛り
            mygx1 = xpos1 * xratio
            mygy1 = ypos * yratio
            mygx2 = (xpos1 - 10) * xratio
            mygy2 = ypos * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)


            If g_axisdata.ypimode = 1 Then
                ' Labels are right-aligned so that they end 22 units left of the vertical axis.
                mygx = ((xpos1 - 22) * xratio) - gtextwidth(rep_piexp(ytick), myfont.Size)
            Else
                mygx = ((xpos1 - 22) * xratio) - gtextwidth(Format(ytick, repdecimal(ytick)), myfont.Size)
            End If
            mygy = ypos * yratio - myfont.Height / 2


            ' Zero and the label where the horizontal axis crosses are skipped, so they do not
            ' collide with the horizontal axis labels.
            If ytick >= -g_err0 And ytick <= g_err0 Then GoTo nextj
            If ypos1 <= ypos + g_err0 And ypos1 >= ypos - g_err0 Then GoTo nextj
            If g_axisdata.ypimode = 1 Then
                gimage.DrawString(rep_piexp(ytick), myfont, mysbrush, mygx, mygy)
            Else
                gimage.DrawString(Format(ytick, repdecimal(ytick)), myfont, mysbrush, mygx, mygy)
            End If
nextj:
            ytick = ytick + jdiv
        Loop

        ' The full horizontal axis is drawn, followed by the vertical axis, both from 50 to 950.
        mypen.Color = g_color(0)
        mygx1 = 50 * xratio
        mygy1 = ypos1 * yratio
        mygx2 = (xlen + 50) * xratio
        mygy2 = ypos1 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        mygx1 = xpos1 * xratio
        mygy1 = 50 * yratio
        mygx2 = xpos1 * xratio
        mygy2 = 950 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' With nofunc set, only the axes are drawn, and the method returns success.
        If nofunc = 1 Then Return 0

        mypen.Width = 1
        '通常の場合
        If graph_pgraphmode = 0 Then
            xstepx = (xlen - 100) / itr
            For i = 0 To g_resgraphcol - 2 Step 2
                If divcolor > 0 Then
                    ' Pair index; for example, i = 34 gives pair 17, which cycles back to
                    ' gr_color(1).
                    ip = Int(i / 2)
                    mypen.Color = gr_color(ip Mod 16)
                Else
                    mypen.Color = g_color(1)
                End If
                ' j stops at row - 1 so that j + 1 stays a valid row.
                For j = 1 To g_resgraphrow - 1

                    xnow = g_resgraphdata(j, i + 1)
                    xnext = g_resgraphdata(j + 1, i + 1)
                    ynow = g_resgraphdata(j, i + 2)
                    ynext = g_resgraphdata(j + 1, i + 2)


                    If CStr(xnow) <> "" And CStr(xnext) <> "" And CStr(ynow) <> "" And CStr(ynext) <> "" Then


                        xpos = 100 + (xnow - ifirst) / (ilast - ifirst) * 800
                        xpos2 = 100 + (xnext - ifirst) / (ilast - ifirst) * 800

                        ypos = 900 - (ynow - jfirst) / (jlast - jfirst) * 800
                        ypos2 = 900 - (ynext - jfirst) / (jlast - jfirst) * 800
                        mygx1 = xpos * xratio
                        mygy1 = ypos * yratio
                        mygx2 = xpos2 * xratio
                        mygy2 = ypos2 * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    End If
                Next
            Next
        Else
            '点の場合
            For i = 0 To g_resgraphcol - 2 Step 2
            ' Dot mode reads rows 1 to g_resgraphrow through j + 1, and the pen still holds
            ' g_color(0) from the axis drawing.
            For j = 0 To g_resgraphrow - 1
                xnow = g_resgraphdata(j + 1, i + 1)
                ynow = g_resgraphdata(j + 1, i + 2)
                If CStr(xnow) <> "" And CStr(ynow) <> "" Then
                xpos = 100 + (xnow - ifirst) / (ilast - ifirst) * 800
                ypos = 900 - (ynow - jfirst) / (jlast - jfirst) * 800
                mygx1 = xpos * xratio
                mygy1 = ypos * yratio
                gimage.DrawRectangle(mypen, mygx1, mygy1, 1.0!, 1.0!)
                End If
            Next
            Next



        End If

        'u表示
        If udisp = 1 Then
            xpos1 = 800
            ypos1 = 50
            mygx = (xpos1) * xratio
            mygy = (ypos1) * yratio
            mybrush.Color = Color.Black

            ' The text is placed at logical point (800, 50).
            gimage.DrawString("u = " & Format(uvalue, "0.00"), myfont, mysbrush, mygx, mygy)

        End If

        ' The pen is left at width 1 and g_color(0) on return.
        mypen.Width = 1
        mypen.Color = g_color(0)
        Return 0


ErrorHandler: '  エラー処理ルーチンの開始位置を定義します

        ' Assigning the function name sets the return value that Exit Function hands back.
        disp_funcr = 1
        g_message = "2次元パラメータ関数グラフの描画に問題があります。(disp_funcr)"
        Exit Function

    End Function
End Class
