' Builds each animation frame as rows of the shared table g_2Dgraphdata and drives playback with
' two timers. disp_result_anim resets the row counter ndisp, calls each disp_* builder in a fixed
' order, then creates or updates g_frmView2D and repaints its picture box. Every builder writes at
' row ndisp + 1, so rows start at 1. Column 0 holds the item's ord, column 1 a kind marker and the
' rest coordinates, color and extras. cmdRep_Click reloads the data and restarts Timer1, which
' advances tim each tick; Timer2 cycles data pages through cmdRep_Click.
Option Compare Text

Imports VB = Microsoft.VisualBasic

Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one row per clip visible at tim, marked -100 in column 1. Each item is drawn only when
    ''' starttime &lt;= tim &lt; stoptime and its dispmode expression, evaluated with TIME paired to
    ''' tim, is not negative. Returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Private Function disp_clip() As Integer
        On Error GoTo ERR

        Dim i, j As Integer
        Dim spar(0), sx(1) As String
        Dim vpar(0) As Double
        Dim str As String
        Dim f1 As Double

        spar(0) = "TIME"
        vpar(0) = tim
        For i = 0 To nclip - 1
            ' dispmode is an expression, so visibility can change over time; for example, a value
            ' that turns negative for part of the interval hides the clip for that part.
            str = set_param(clip(i).dispmode, 1, spar, vpar)
            f1 = valexp(0, str)
            If (tim >= clip(i).starttime And tim < clip(i).stoptime And f1 >= 0) Then
                g_2Dgraphdata(ndisp + 1, 0) = clip(i).ord
                g_2Dgraphdata(ndisp + 1, 1) = -100
                g_2Dgraphdata(ndisp + 1, 2) = 0
                For j = 0 To 1
                    sx(j) = clip(i).sx(j)
                Next j
                For j = 0 To 1
                    sx(j) = set_param(sx(j), 1, spar, vpar)
                    If tdmode = 1 Then
                        ' With tdmode = 1, the position strings get a second set_param pass using
                        ' fnpar, fspar2 and fvpar2, after TIME is applied.
                        sx(j) = set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    g_2Dgraphdata(ndisp + 1, 3 + j) = valexp(0, sx(j))
                Next j
                str = set_param(clip(i).w, 1, spar, vpar)
                g_2Dgraphdata(ndisp + 1, 5) = valexp(0, str)
                str = set_param(clip(i).theta, 1, spar, vpar)
                ' theta is given in degrees and stored in radians; for example, 90 becomes 1.5708.
                g_2Dgraphdata(ndisp + 1, 6) = valexp(0, str) * 3.14159265358979 / 180
                ndisp = ndisp + 1
            End If
        Next i
        Return 0
ERR:
        g_message = "描画に問題があります。(disp_clip)"
        Return 1
    End Function
    ''' <summary>
    ''' Adds one row per visible image, using the same visibility test, position and angle handling
    ''' as disp_clip. The column-1 marker and the column-2 color are chosen per image.
    ''' </summary>
    Private Function disp_image() As Integer
        On Error GoTo ERR

        Dim c, i, j As Integer
        Dim spar(0), sx(1) As String
        Dim vpar(0) As Double
        Dim str As String
        Dim f1 As Double

        spar(0) = "TIME"
        vpar(0) = tim
        For i = 0 To nimage - 1
            str = set_param(image(i).dispmode, 1, spar, vpar)
            f1 = valexp(0, str)
            If (tim >= image(i).starttime And tim < image(i).stoptime And f1 >= 0) Then
                g_2Dgraphdata(ndisp + 1, 0) = image(i).ord
                ' Only an imode from 1 to g_maximage gives the marker -100 - imode; for example,
                ' imode 2 gives -102. Any other imode stores 0.
                If (g_maximage >= image(i).imode And image(i).imode >= 1) Then
                    g_2Dgraphdata(ndisp + 1, 1) = -100 - image(i).imode
                Else
                    g_2Dgraphdata(ndisp + 1, 1) = 0
                End If
                str = image(i).c
                ' A blank color expression is stored as an empty string rather than a number.
                If str = "" Then
                    g_2Dgraphdata(ndisp + 1, 2) = ""
                Else
                    str = set_param(str, 1, spar, vpar)
                    ' Int rounds down, so 3.7 gives 3 and -1.2 gives -2.
                    c = Int(valexp(0, str))
                    g_2Dgraphdata(ndisp + 1, 2) = c
                End If
                For j = 0 To 1
                    sx(j) = image(i).sx(j)
                Next j
                For j = 0 To 1
                    sx(j) = set_param(sx(j), 1, spar, vpar)
                    If tdmode = 1 Then
                        sx(j) = set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    g_2Dgraphdata(ndisp + 1, 3 + j) = valexp(0, sx(j))
                Next j
                str = set_param(image(i).w, 1, spar, vpar)
                g_2Dgraphdata(ndisp + 1, 5) = valexp(0, str)
                str = set_param(image(i).theta, 1, spar, vpar)
                g_2Dgraphdata(ndisp + 1, 6) = valexp(0, str) * 3.14159265358979 / 180
                ndisp = ndisp + 1
            End If
        Next i
        Return 0
ERR:
        g_message = "描画に問題があります。(disp_image)"
        Return 1
    End Function
    ''' <summary>
    ''' Adds the lines of each visible grid across the current view minx..maxx, miny..maxy, as
    ''' segment rows marked 2. Lines that fall on a multiple of widthl get one color and all other
    ''' lines a second color.
    ''' </summary>
    Private Function disp_grid() As Integer
        On Error GoTo ERR

        Dim i, j, nx, ny As Integer
        Dim x, y, d As Double
        Dim spar(0) As String
        Dim vpar(0) As Double
        Dim str As String
        Dim f1 As Double

        d = 0.0000001
        spar(0) = "TIME"
        vpar(0) = tim
        For i = 0 To ngrd - 1
            str = set_param(grd(i).dispmode, 1, spar, vpar)
            ' Unlike the other builders, this value is passed through CInt first, so a dispmode as
            ' low as -0.5 rounds to 0 and the grid still shows.
            f1 = CInt(valexp(0, str))
            If (tim >= grd(i).starttime And tim < grd(i).stoptime And f1 >= 0) Then
                ' Assigning to an Integer rounds the line count. For example, minx = -5, maxx = 5
                ' and widths = 1 give nx = 10, and j = 1..9 draws x = -4..4, which leaves out the
                ' border lines.
                nx = (maxx - minx) / grd(i).widths
                ny = (maxy - miny) / grd(i).widths
                For j = 1 To nx - 1
                    x = minx + grd(i).widths * j
                    g_2Dgraphdata(ndisp + 1, 0) = grd(i).ord
                    g_2Dgraphdata(ndisp + 1, 1) = 2
                    ' d moves values that float error left just under a multiple back over it.
                    ' With widthl = 2, x = 4 gives 4.0000001 Mod 2 = 1e-7, which is below 1e-5, so
                    ' the line takes the first color; x = 3 leaves 1.0000001 and takes the second.
                    If ((Math.Abs(x) + d) Mod grd(i).widthl < 100 * d) Then
                        g_2Dgraphdata(ndisp + 1, 2) = 10485760
                    Else
                        g_2Dgraphdata(ndisp + 1, 2) = 8421504
                    End If
                    g_2Dgraphdata(ndisp + 1, 3) = x
                    g_2Dgraphdata(ndisp + 1, 4) = miny
                    g_2Dgraphdata(ndisp + 1, 5) = x
                    g_2Dgraphdata(ndisp + 1, 6) = maxy
                    ndisp = ndisp + 1
                Next j
                For j = 1 To ny - 1
                    y = miny + grd(i).widths * j
                    g_2Dgraphdata(ndisp + 1, 0) = grd(i).ord
                    g_2Dgraphdata(ndisp + 1, 1) = 2
                    If ((Math.Abs(y) + d) Mod grd(i).widthl < 100 * d) Then
                        g_2Dgraphdata(ndisp + 1, 2) = 10485760
                    Else
                        g_2Dgraphdata(ndisp + 1, 2) = 8421504
                    End If
                    g_2Dgraphdata(ndisp + 1, 3) = minx
                    g_2Dgraphdata(ndisp + 1, 4) = y
                    g_2Dgraphdata(ndisp + 1, 5) = maxx
                    g_2Dgraphdata(ndisp + 1, 6) = y
                    ndisp = ndisp + 1
                Next j
            End If
        Next i
        Return 0
ERR:
        g_message = "描画に問題があります。(disp_grid)"
        Return 1
    End Function
    ''' <summary>
    ''' Samples each visible function into div segment rows marked 2. With xy = 0, Y is computed
    ''' from X across min..max; otherwise X is computed from Y. Column 7 is 1 when mode = 1 and 2
    ''' for any other mode.
    ''' </summary>
    Private Function disp_func() As Integer
        On Error GoTo ERR

        Dim i, j, ndiv As Integer
        Dim spar(0), sx(1) As String
        Dim vpar(0), vx(1), x, y, y1, y2 As Double
        Dim str, fun As String
        Dim f1 As Double
        Dim min, max, dx, dy As Double

        spar(0) = "TIME"
        vpar(0) = tim
        For i = 0 To nfunc - 1
            str = set_param(func(i).dispmode, 1, spar, vpar)
            f1 = valexp(0, str)
            If (tim >= func(i).starttime And tim < func(i).stoptime And f1 >= 0) Then
                If func(i).xy = 0 Then
                    ' A blank min or max falls back to the view bounds along the sampled axis.
                    If (func(i).min = "") Then
                        min = minx
                    Else
                        str = set_param(func(i).min, 1, sx, vx)
                        str = set_param(str, 1, spar, vpar)
                        min = valexp(0, str)
                    End If
                    If (func(i).max = "") Then
                        max = maxx
                    Else
                        str = set_param(func(i).max, 1, sx, vx)
                        str = set_param(str, 1, spar, vpar)
                        max = valexp(0, str)
                    End If
                    ndiv = func(i).div
                    ' For example, min = 0, max = 1 and div = 4 give dx = 0.25 and segments
                    ' [0,0.25] through [0.75,1]. A div of zero makes the loop below run no times,
                    ' so nothing is drawn.
                    dx = (max - min) / ndiv
                    fun = set_param(func(i).func, 1, spar, vpar)
                    sx(0) = "X"
                    For j = 0 To ndiv - 1
                        x = min + dx * j
                        ' Here y1 holds the next X sample, not a Y value; the segment runs from
                        ' (x, y) to (y1, y2).
                        y1 = min + dx * (j + 1)
                        g_2Dgraphdata(ndisp + 1, 0) = func(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2
                        vx(0) = x
                        ' The color expression may use X as well as TIME, so each segment is
                        ' colored by its starting abscissa.
                        str = set_param(func(i).c, 1, sx, vx)
                        str = set_param(str, 1, spar, vpar)
                        g_2Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, str))
                        vx(0) = x
                        str = set_param(fun, 1, sx, vx)
                        y = valexp(0, str)
                        g_2Dgraphdata(ndisp + 1, 3) = x
                        g_2Dgraphdata(ndisp + 1, 4) = y
                        vx(0) = y1
                        str = set_param(fun, 1, sx, vx)
                        y2 = valexp(0, str)
                        g_2Dgraphdata(ndisp + 1, 5) = y1
                        g_2Dgraphdata(ndisp + 1, 6) = y2
                        If func(i).mode = 1 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        Else
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1
                    Next j
                Else
                    If (func(i).min = "") Then
                        min = miny
                    Else
                        str = set_param(func(i).min, 1, spar, vpar)
                        min = valexp(0, str)
                    End If
                    If (func(i).max = "") Then
                        max = maxy
                    Else
                        str = set_param(func(i).max, 1, spar, vpar)
                        max = valexp(0, str)
                    End If
                    ndiv = func(i).div
                    dy = (max - min) / ndiv
                    fun = set_param(func(i).func, 1, spar, vpar)
                    sx(0) = "Y"
                    For j = 0 To ndiv - 1
                        y = min + dy * j
                        ' In this branch y2 is the next Y sample, and x is computed again for the
                        ' end point.
                        y2 = min + dy * (j + 1)
                        g_2Dgraphdata(ndisp + 1, 0) = func(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 2
                        vx(0) = y
                        str = set_param(func(i).c, 1, sx, vx)
                        str = set_param(str, 1, spar, vpar)
                        g_2Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, str))
                        vx(0) = y
                        str = set_param(fun, 1, sx, vx)
                        x = valexp(0, str)
                        g_2Dgraphdata(ndisp + 1, 3) = x
                        g_2Dgraphdata(ndisp + 1, 4) = y
                        vx(0) = y2
                        str = set_param(fun, 1, sx, vx)
                        x = valexp(0, str)
                        g_2Dgraphdata(ndisp + 1, 5) = x
                        g_2Dgraphdata(ndisp + 1, 6) = y2
                        If func(i).mode = 1 Then
                            g_2Dgraphdata(ndisp + 1, 7) = 1
                        Else
                            g_2Dgraphdata(ndisp + 1, 7) = 2
                        End If
                        ndisp = ndisp + 1
                    Next j
                End If
            End If
        Next i
        Return 0
ERR:
        g_message = "描画に問題があります。(disp_func)"
        Return 1
    End Function
    ''' <summary>
    ''' Shades each visible region as a div by div grid of cell rows marked 4. Column 7 through
    ''' column 10 hold the four corner points, and column 11 holds a transparency. The function is
    ''' sampled at each cell center, and a second pass colors the cells by where the value falls
    ''' between that region's minimum and maximum.
    ''' </summary>
    Private Function disp_colorz() As Integer
        On Error GoTo ERR

        Dim i, j, k, ndiv As Integer
        Dim spar(0), spar2(1), spar3(2) As String
        Dim vpar(0), vpar2(1) As Double
        Dim str, fun As String
        Dim f1 As Double

        Dim x2(2), y2(2) As Double
        Dim x1, x3, y1, y3, z1 As Double
        ' The local miny and maxy hide the form's fields of the same names, so the form's view
        ' bounds are read through Me.
        Dim dx, dy, min, max, miny, maxy, zmax(), zmin() As Double
        Dim start As Integer
        Dim f2 As Double

        spar(0) = "TIME"
        vpar(0) = tim
        ReDim zmin(ncolorz - 1)
        ReDim zmax(ncolorz - 1)
        For i = 0 To ncolorz - 1
            str = set_param(colorz(i).dispmode, 1, spar, vpar)
            f1 = valexp(0, str)
            If (tim >= colorz(i).starttime And tim < colorz(i).stoptime And f1 >= 0) Then
                ndiv = colorz(i).div
                zmin(i) = 9.99999999 * 10 ^ 99
                zmax(i) = -9.99999999 * 10 ^ 99
                ' This large negative number marks a bound that was not set; the view bound is
                ' used in its place.
                If colorz(i).xmin = -9.99999999 * 10 ^ 99 Then
                    min = minx
                Else
                    min = colorz(i).xmin
                End If
                If colorz(i).ymin = -9.99999999 * 10 ^ 99 Then
                    miny = Me.miny
                Else
                    miny = colorz(i).ymin
                End If
                If colorz(i).xmax = -9.99999999 * 10 ^ 99 Then
                    max = maxx
                Else
                    max = colorz(i).xmax
                End If
                If colorz(i).ymax = -9.99999999 * 10 ^ 99 Then
                    maxy = Me.maxy
                Else
                    maxy = colorz(i).ymax
                End If
                dx = (max - min) / ndiv
                dy = (maxy - miny) / ndiv
                ' A blank tr gives 1. A value above 1 is stored as an empty string in column 11.
                If colorz(i).tr <> "" Then
                    str = set_param(colorz(i).tr, 1, spar, vpar)
                    f2 = valexp(0, str)
                Else
                    f2 = 1
                End If
                ' The first row of this region is saved so that the coloring pass can walk the
                ' same rows in the same j,k order.
                start = ndisp
                fun = set_param(colorz(i).func, 1, spar, vpar)
                spar2(0) = "X"
                spar2(1) = "Y"
                For j = 0 To ndiv - 1
                    For k = 0 To ndiv - 1
                        x1 = min + dx * j
                        y1 = miny + dy * k
                        x3 = min + dx * (j + 1)
                        y3 = miny + dy * (k + 1)
                        g_2Dgraphdata(ndisp + 1, 0) = colorz(i).ord
                        g_2Dgraphdata(ndisp + 1, 1) = 4
                        g_2Dgraphdata(ndisp + 1, 3) = x1
                        g_2Dgraphdata(ndisp + 1, 4) = y1
                        g_2Dgraphdata(ndisp + 1, 5) = x3
                        g_2Dgraphdata(ndisp + 1, 6) = y1
                        g_2Dgraphdata(ndisp + 1, 7) = x3
                        g_2Dgraphdata(ndisp + 1, 8) = y3
                        g_2Dgraphdata(ndisp + 1, 9) = x1
                        g_2Dgraphdata(ndisp + 1, 10) = y3
                        x1 = min + dx * (j + 0.5)
                        y1 = miny + dy * (k + 0.5)
                        vpar2(0) = x1
                        vpar2(1) = y1
                        str = set_param(fun, 2, spar2, vpar2)
                        z1 = valexp(0, str)
                        ' In mode 2, zdata keeps the largest abs(z) seen at each cell across
                        ' frames. disp_result_anim clears that history when tim is 0. Any other
                        ' mode uses only the current frame's value.
                        If colorz(i).mode = 2 Then
                            If zdata(i, j, k) < Math.Abs(z1) Then
                                zdata(i, j, k) = Math.Abs(z1)
                            End If
                            If (zdata(i, j, k) < zmin(i)) Then zmin(i) = zdata(i, j, k)
                            If (zdata(i, j, k) > zmax(i)) Then zmax(i) = zdata(i, j, k)
                        Else
                            zdata(i, j, k) = z1
                            If z1 < zmin(i) Then zmin(i) = z1
                            If z1 > zmax(i) Then zmax(i) = z1
                        End If
                        If (f2 <= 1) Then
                            g_2Dgraphdata(ndisp + 1, 11) = f2
                        Else
                            g_2Dgraphdata(ndisp + 1, 11) = ""
                        End If
                        g_2Dgraphdata(ndisp + 1, 12) = 2
                        ndisp = ndisp + 1
                    Next k
                Next j
                For j = 0 To ndiv - 1
                    For k = 0 To ndiv - 1
                        ' When every cell has the same value, the division below would have a zero
                        ' divisor, so each cell gets rainbow(0).
                        If (zmax(i) = zmin(i)) Then
                            zdata(i, j, k) = 0
                            g_2Dgraphdata(start + 1, 2) = rainbow(0)
                        Else
                            ' For example, zmin = 2, zmax = 6 and a cell value of 5 give
                            ' rainbow(0.75).
                            g_2Dgraphdata(start + 1, 2) = rainbow((zdata(i, j, k) - zmin(i)) / (zmax(i) - zmin(i)))
                        End If
                        start = start + 1
                    Next k
                Next j
            End If
        Next i
        Return 0
ERR:
        g_message = "描画に問題があります。(disp_colorz)"
        Return 1
    End Function
    ''' <summary>
    ''' Adds one text row marked -99 per visible string item. Column 2 holds the color, columns 3
    ''' and 4 the position, column 5 the text built by str_setvar from tim, lp and format, and
    ''' column 6 the font size.
    ''' </summary>
    Private Function disp_strdata() As Integer
        On Error GoTo ERR

        Dim i, j As Integer
        Dim spar(0), sx(2) As String
        Dim vpar(0) As Double
        Dim str As String
        Dim f1 As Double

        spar(0) = "TIME"
        vpar(0) = tim
        For i = 0 To nstrdata - 1
            str = set_param(strdata(i).dispmode, 1, spar, vpar)
            f1 = valexp(0, str)
            If (tim >= strdata(i).starttime And tim < strdata(i).stoptime And f1 >= 0) Then
                g_2Dgraphdata(ndisp + 1, 0) = strdata(i).ord
                g_2Dgraphdata(ndisp + 1, 1) = -99
                str = set_param(strdata(i).c, 1, spar, vpar)
                g_2Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, str))
                For j = 0 To 1
                    sx(j) = strdata(i).sx(j)
                    ' Here the tdmode parameters are applied before TIME, the reverse of the order
                    ' used in disp_clip and disp_image.
                    If tdmode = 1 Then
                        sx(j) = set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = set_param(sx(j), 1, spar, vpar)
                    g_2Dgraphdata(ndisp + 1, 3 + j) = valexp(0, sx(j))
                Next j
                str = str_setvar(strdata(i).str, tim, strdata(i).lp, strdata(i).format)
                g_2Dgraphdata(ndisp + 1, 5) = str

                If strdata(i).fsize <> "" Then
                    str = strdata(i).fsize
                    str = set_param(str, 1, spar, vpar)
                    g_2Dgraphdata(ndisp + 1, 6) = valexp(0, str)
                Else
                    ' A blank fsize is stored as an empty string in column 6.
                    g_2Dgraphdata(ndisp + 1, 6) = ""
                End If
                ndisp = ndisp + 1
            End If
        Next i
        Return 0
ERR:
        g_message = "描画に問題があります。(disp_strdata)"
        Return 1
    End Function
    ''' <summary>
    ''' Builds one whole frame for the current tim and shows it. The table is sized to pndisp rows
    ''' with column indexes 0 to 12, so together the builders must write no more than pndisp rows;
    ''' otherwise the write fails and this returns 1. On any failure both timers stop.
    ''' </summary>
    Private Function disp_result_anim() As Integer
        On Error GoTo ERR

        Dim ir As Integer

        g_2Dgraphcaption = "2次元幾何アニメーション"
        g_2Dgraphrow = pndisp
        g_2Dgraphcol = 12
        ReDim g_2Dgraphdata(g_2Dgraphrow, g_2Dgraphcol)
        ' The order of the calls below is the order of the rows in the table.
        ndisp = 0

        ir = disp_grid()
        If ir = 1 Then GoTo ERR
        ir = disp_ball()
        If ir = 1 Then GoTo ERR
        ir = disp_tri()
        If ir = 1 Then GoTo ERR
        ir = disp_squ()
        If ir = 1 Then GoTo ERR
        ir = disp_poly()
        If ir = 1 Then GoTo ERR
        ir = disp_circle()
        If ir = 1 Then GoTo ERR
        ir = disp_box()
        If ir = 1 Then GoTo ERR
        ir = disp_conn()
        If ir = 1 Then GoTo ERR
        ir = disp_clip()
        If ir = 1 Then GoTo ERR
        ir = disp_image()
        If ir = 1 Then GoTo ERR
        ir = disp_func()
        If ir = 1 Then GoTo ERR
        ir = disp_impfun()
        If ir = 1 Then GoTo ERR
        ' At each tim of 0, whether at the start of a run or after playback wraps, zdata is
        ' allocated again. This clears the running maximum that mode 2 keeps in disp_colorz.
        If tim = 0 And ncolorz > 0 Then
            ReDim zdata(ncolorz - 1, zdiv - 1, zdiv - 1)
        End If
        ir = disp_colorz()
        If ir = 1 Then GoTo ERR
        ir = disp_param1()
        If ir = 1 Then GoTo ERR
        ir = disp_param2()
        If ir = 1 Then GoTo ERR
        ir = disp_strdata()
        If ir = 1 Then GoTo ERR

        ' Only the first frame of a run sets up the viewer. During page cycling (start2 = 1) an
        ' open viewer is kept; otherwise any old viewer is disposed and a new one made. Later
        ' frames only call set_model2D.
        If tim = 0 And start = 0 Then
            start = 1
            If start2 = 1 Then
                If IsNothing(g_frmView2D) Then
                    g_frmView2D = New frmView2D
                End If
            Else
                If Not IsNothing(g_frmView2D) Then
                    g_frmView2D.Dispose()
                End If
                g_frmView2D = New frmView2D
            End If
            If blackmode = 0 Then
                g_frmView2D.backcolormode = 0
            Else
                g_frmView2D.backcolormode = 1
            End If
        Else
            g_frmView2D.set_model2D()
        End If
        ' With axismode = 1, these viewer settings are applied again on every frame.
        If axismode = 1 Then
            g_frmView2D.axis = 1
            g_frmView2D.xpimode = 0
            g_frmView2D.ypimode = 0
            g_frmView2D.keisen = 1
        End If
        g_frmView2D.pctGraph.Refresh()
        Return 0
ERR:
        Timer1.Stop()
        Timer1.Enabled = False
        Timer2.Stop()
        Timer2.Enabled = False

        disp_result_anim = 1
        g_message = "動画の設定に問題があります。(disp_result_anim)"
    End Function
    ''' <summary>
    ''' Loads the settings and data again, then restarts the animation from tim 0. g_message is set
    ''' before the work begins, so a failure in set_init, get_filevar or set_data shows a message
    ''' that depends on whether a data page was given.
    ''' </summary>
    Private Sub cmdRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        On Error GoTo ERR

        If txtData.Text = "" Then
            g_message = "処理できません。データがある場合は、データページを指定して下さい。"
        Else
            g_message = "処理できません。"
        End If
        Timer1.Stop()
        ' Val gives 0 for text that is not numeric; a speed of 0 keeps tim at 0.
        ndiv = Val(txtDiv.Text)
        speed = Val(txtSpeed.Text)

        Dim ir As Integer

        ir = set_init()
        If ir = 1 Then GoTo ERR
        ir = get_filevar()
        If ir = 1 Then GoTo ERR
        ir = set_data()
        If ir = 1 Then GoTo ERR

        graphdisp = 1

        Timer1.Enabled = True
        tim = 0
        ' Clearing start makes the next tick take the first-frame path that sets up the viewer.
        start = 0
        Timer1.Start()
        Exit Sub
ERR:
        Timer1.Enabled = False
        Timer1.Stop()
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Draws the frame for the current tim, then moves tim forward. With timeindep = 1 only one
    ''' frame is drawn.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ir As Integer

        ir = disp_result_anim()

        If timeindep = 1 Then
            Timer1.Stop()
            Timer1.Enabled = False
        Else
            ' The frame for tim is drawn before tim is checked. For example, playback = 1 and
            ' speed = 3 draw tim 0, 0.3, 0.6, 0.9 and 1.2, and then tim goes back to 0.
            If (tim >= playback) Then
                tim = 0
            Else
                tim = tim + 0.1 * speed
            End If
            ' When the viewer is gone, all playback stops, page cycling included.
            If IsNothing(g_frmView2D) Then
                graphdisp = 0
                Timer1.Stop()
                Timer1.Enabled = False
                start2 = 0
                Timer2.Stop()
                Timer2.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pauses or resumes Timer1. It does nothing when there is no viewer or when graphdisp is
    ''' neither 0 nor 1.
    ''' </summary>
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        If IsNothing(g_frmView2D) Then
            Exit Sub
        End If
        If graphdisp = 0 Then
            graphdisp = 1
            Timer1.Enabled = True
            Timer1.Start()
        ElseIf graphdisp = 1 Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Every txtDTime ticks, loads the next data page into txtProg and replays it. The page chosen
    ''' in txtData is skipped. For example, with 3 pages and txtData = 1, pages 1 and 2 alternate
    ''' and page 0 is never loaded.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        On Error GoTo ERR

        Dim i As Integer
        Dim str As String

        If (tim2 = 0) Then
            If (cpage = Val(txtData.Text) - 1) Then
                cpage = (cpage + 1) Mod g_pagenumber
            End If
            str = ""
            ' Column 1 of rows 1 to g_rownumber(cpage) is joined with g_crlf, with no line break
            ' after the last row.
            For i = 1 To g_rownumber(cpage)
                If (i < g_rownumber(cpage)) Then
                    str = str & g_grid(cpage, i, 1) & g_crlf
                Else
                    str = str & g_grid(cpage, i, 1)
                End If
            Next i
            txtProg.Text = str
            ' Timer2 waits while cmdRep_Click runs, so no tick reloads the page under its message
            ' box; a bad page leaves Timer1 stopped and ends page cycling, as set_data does.
            Timer2.Stop()
            cmdRep_Click(sender, e)
            If Timer1.Enabled Then Timer2.Start()
            cpage = (cpage + 1) Mod g_pagenumber
        End If
        ' tim2 counts ticks modulo txtDTime, so a page loads only on the ticks where the count
        ' returns to 0.
        tim2 = (tim2 + 1) Mod Val(txtDTime.Text)
        Exit Sub
ERR:
        Timer2.Stop()
        Timer2.Enabled = False

    End Sub
End Class
