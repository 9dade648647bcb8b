' Turns a text print command into entries of the strdata table, and turns the ball, circle,
' triangle, rectangle, regular-polygon and parametric-curve tables into rows of g_2Dgraphdata for
' the current animation time tim. Shape fields are kept as expression strings; each disp_ routine
' substitutes TIME (and, when tdmode is 1, the grid values fspar2/fvpar2), evaluates them with
' Mutil.valexp, fills row ndisp+1 and then advances ndisp. Column 0 holds the drawing order,
' column 1 a type code and column 2 the colour, followed by coordinates specific to that type.
' Each routine returns 0 on success, or 1 with a message in g_message, keeping any rows already
' written.
Option Compare Text
Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    '2次元アニメーション　手動設定用変数================================
    '--------------------------------------------------------------------
    '--------------------------------------------------------------------
    '-----パラメータ設定用---------------------------------------
    '--------------------------------------------------------------------
    Private Function get_strdata(ByVal no As Integer, ByVal st As String) As Integer
        ' Parses st as a bracketed x,y pair, a double-quoted text, then colour, font size and ten
        ' format fields, and appends one strdata entry for each loop index 0..no-1.
        On Error GoTo errprocess
        Dim i, j As Integer
        Dim strdummy As String
        Dim strspt(15) As String
        Dim strxy(1) As String
        Dim ct As String
        Dim k, l, m As Integer

        Dim strpar(10) As String
        Dim valpar(10) As Double
        Dim tspar(0) As String
        Dim tvpar(0) As Double
        'ラベル部分定数として処理
        Dim stx() As String
        ReDim stx(1)

        ' The sixteen padding commas let every comma search below find a separator even when
        ' trailing fields are omitted, so missing fields come out as empty strings.
        strdummy = st & ",,,,,,,,,,,,,,,,"
        k = InStr(1, strdummy, "(", CompareMethod.Text)
        strdummy = SRight(strdummy, Len(strdummy) - k + 1)
        ' k is used as the position of the closing bracket: characters 1..k-1 are the bracket
        ' contents together with their leading "(".
        k = inparen(strdummy)

        strspt(0) = SLeft(strdummy, k - 1) & ","
        strspt(0) = change_string(strspt(0), "<\sp>", "")

        strspt(0) = UCase(strspt(0))
        ' Removes the "(" that SLeft kept.
        strspt(0) = SRight(strspt(0), Len(strspt(0)) - 1)

        ' Example: "(10+T,20)" becomes "10+T,20," after the steps above, which gives strxy(0) =
        ' "10+T" and strxy(1) = "20".
        For i = 0 To 1
            m = InStr(1, strspt(0), ",", CompareMethod.Text)
            strxy(i) = SLeft(strspt(0), m - 1)
            strspt(0) = SRight(strspt(0), Len(strspt(0)) - m)
        Next i

        ' Skips the closing bracket and the character after it, so the text search starts after
        ' the separator that follows the pair.
        k = k + 1
        strdummy = SRight(strdummy, Len(strdummy) - k)

        ' The text runs from the first quote to the first quote-comma pair; inside it <\sp>
        ' becomes a space and <\dq> a doubled quote.
        k = InStr(1, strdummy, """", CompareMethod.Text)
        l = InStr(1, strdummy, """" & ",", CompareMethod.Text)
        strspt(1) = Mid(strdummy, k + 1, l - k - 1)
        strspt(1) = change_string(strspt(1), "<\sp>", " ")
        strspt(1) = change_string(strspt(1), "<\dq>", """""")
        ' Keeps only the comma-separated tail after the closing quote-comma, which is uppercased
        ' and passed through DelSpace before it is split.
        strdummy = SRight(strdummy, Len(strdummy) - l - 1)
        strdummy = change_string(strdummy, "<\sp>", " ")
        strdummy = UCase(strdummy)
        strdummy = DelSpace(strdummy)

        ' Fields are taken in order: strspt(2) is used as the colour, strspt(3) as the font size,
        ' and strspt(4) to strspt(13) as format strings.
        For i = 2 To 13
            k = InStr(1, strdummy, ",", CompareMethod.Text)
            strspt(i) = SLeft(strdummy, k - 1)
            strdummy = SRight(strdummy, Len(strdummy) - k)
        Next i

        ' change_color receives the colour with an added "%", and the first character of its
        ' result is dropped again.
        strspt(2) = "%" & UCase(strspt(2))
        strspt(2) = change_color(strspt(2))
        strspt(2) = SRight(strspt(2), Len(strspt(2)) - 1)

        ' With setmode 0 the coordinate expressions are prepared once and shared by all entries;
        ' with setmode 1, defvar runs and they are rebuilt for each loop index.
        If setmode = 0 Then
            For i = 0 To 1
                stx(i) = Mutil.set_expr(strxy(i))
                stx(i) = setvar(stx(i))

            Next
        End If

        For i = 0 To no - 1

            If setmode = 1 Then
                Call defvar()
                For j = 0 To 1
                    stx(j) = Mutil.set_expr(strxy(j))
                    stx(j) = setvar(stx(j))

                Next
            End If

            ' LP is replaced by the loop index, so with no = 3 the three entries get LP = 0, 1 and
            ' 2.
            tspar(0) = "LP"
            tvpar(0) = i
            ' With a data page selected, grid row i+1 supplies fvpar for entry i; once i reaches
            ' the page's row count, fvpar keeps the values loaded last.
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If

            For j = 0 To 1
                ct = stx(j)

                'パラメータ入力があった場合，パラメーター設定
                ct = set_param(ct, fnpar, fspar, fvpar)
                ct = set_param(ct, 1, tspar, tvpar)

                ' Coordinates are stored as substituted expression strings, not as evaluated
                ' numbers.
                strdata(nstrdata).sx(j) = ct
            Next j

            strdata(nstrdata).str = strspt(1)
            '変数設定
            ct = Mutil.set_expr(strspt(2))
            ct = setvar(ct)
            'パラメータ入力があった場合，パラメーター設定
            ct = set_param(ct, fnpar, fspar, fvpar)
            ct = set_param(ct, 1, tspar, tvpar)

            strdata(nstrdata).c = ct

            '変数設定
            ct = Mutil.set_expr(strspt(3))
            ct = setvar(ct)
            'パラメータ入力があった場合，パラメーター設定
            ct = set_param(ct, fnpar, fspar, fvpar)
            ct = set_param(ct, 1, tspar, tvpar)

            strdata(nstrdata).fsize = ct

            ' Format fields shorter than three characters become empty; longer ones lose their
            ' first and last characters, so a five-character field keeps its middle three.
            For j = 4 To 13
                If Len(strspt(j)) >= 3 Then
                    strdata(nstrdata).format(j - 4) = Mid(strspt(j), 2, Len(strspt(j)) - 2)
                Else
                    strdata(nstrdata).format(j - 4) = ""
                End If
            Next j

            ' lp records the loop index; display mode, start and stop times are the same for every
            ' entry, while ord takes successive values of the running counter dispord.
            strdata(nstrdata).lp = i
            ct = Mutil.set_expr(dispmode)
            ct = setvar(ct)

            strdata(nstrdata).dispmode = ct
            strdata(nstrdata).starttime = starttime
            strdata(nstrdata).stoptime = stoptime

            strdata(nstrdata).ord = dispord
            dispord = dispord + 1

            ' An index past the end of strdata ends at errprocess, whose message cites maxsqu as
            ' the limit; entries already added and the advanced counters remain.
            nstrdata = nstrdata + 1
            pndisp = pndisp + 1
        Next
        Return (0)
errprocess:
        g_message = "strdata の設定に問題があります。strdata数(print数)<=" & CStr(maxsqu) & "(get_strdata)"
        Return (1)
    End Function

    ''' <summary>
    ''' For each ball that is visible at tim, writes one row: type -2 when a tr expression exists,
    ''' else -1, the colour, the centre in columns 3-4 and the radius in 5. With tr, columns 6-8
    ''' hold 1, 0 and the tr value, the same layout a circle uses for ratio 1 and theta 0; without
    ''' it, column 6 is an empty string.
    ''' </summary>
    Private Function disp_ball() As Integer
        On Error GoTo errprocess
        Dim i, j As Integer
        Dim stpar(0) As String
        Dim valpar(0) As Double
        Dim ct As String
        Dim sx(1) As String
        Dim k As Double

        stpar(0) = "TIME"
        valpar(0) = tim

        For i = 0 To nball - 1
            ct = Mutil.set_param(ball(i).dispmode, 1, stpar, valpar)
            k = Mutil.valexp(0, ct)
            ' The window includes starttime and excludes stoptime: with start 0 and stop 5, the
            ' ball shows at tim 4.99 but not at 5. A negative dispmode value hides it regardless
            ' of the window.
            If tim >= ball(i).starttime And tim < ball(i).stoptime And k >= 0.0 Then
                g_2Dgraphdata(ndisp + 1, 0) = ball(i).ord
                If ball(i).tr <> "" Then
                    g_2Dgraphdata(ndisp + 1, 1) = -2
                Else
                    g_2Dgraphdata(ndisp + 1, 1) = -1
                End If
                ct = Mutil.set_param(ball(i).c, 1, stpar, valpar)
                ' CInt rounds to the nearest integer and rounds halves to even, so 2.5 gives 2 and
                ' 3.5 gives 4.
                g_2Dgraphdata(ndisp + 1, 2) = CInt(Mutil.valexp(0, ct))
                'sx ()
                For j = 0 To 1
                    sx(j) = ball(i).sx(j)
                Next
                For j = 0 To 1
                    ' Here TIME is substituted before the grid values, whereas the triangle,
                    ' rectangle and polygon routines substitute the grid values first.
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    g_2Dgraphdata(ndisp + 1, 3 + j) = Mutil.valexp(0, sx(j))
                Next
                'r
                ct = Mutil.set_param(ball(i).r, 1, stpar, valpar)
                g_2Dgraphdata(ndisp + 1, 5) = Mutil.valexp(0, ct)
                'tr
                If ball(i).tr <> "" Then
                    g_2Dgraphdata(ndisp + 1, 6) = 1
                    g_2Dgraphdata(ndisp + 1, 7) = 0
                    ct = Mutil.set_param(ball(i).tr, 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 8) = Mutil.valexp(0, ct)
                Else
                    g_2Dgraphdata(ndisp + 1, 6) = ""
                End If
                ndisp = ndisp + 1
            End If
        Next
        Return (0)
errprocess:
        g_message = "描画に問題があります。(disp_ball)"
        Return (1)
    End Function

    ''' <summary>
    ''' Writes one type-3 row per visible triangle, with its three vertices as x,y pairs in columns
    ''' 3-8, the tr value or "" in 9 and paint in 10.
    ''' </summary>
    Private Function disp_tri() As Integer
        On Error GoTo errprocess
        Dim i, j, k As Integer
        Dim stpar(0) As String
        Dim valpar(0) As Double
        Dim ct As String
        Dim sx(2) As String
        Dim dummy As Double

        stpar(0) = "TIME"
        valpar(0) = tim
        ' Among the routines here, only this one reloads fvpar2, so the other shapes use whatever
        ' grid row it loaded last; running it first keeps a frame on one row.
        If datapage >= 0 And tdmode = 1 Then
            For i = 0 To fnpar - 1
                ' The row advances every 0.1 time units and wraps: with tim = 2.35 and 20 rows,
                ' Int(23.500001) = 23, 23 Mod 20 = 3, so row 4 is read. The small addend keeps a
                ' product such as 2.9999999 from tim = 0.3 on row 3.
                fvpar2(i) = g_grid(datapage, Int(tim * 10 + 0.000001) Mod g_rownumber(datapage) + 1, i + 1)
            Next
        End If

        For i = 0 To ntri - 1
            ct = Mutil.set_param(tri(i).dispmode, 1, stpar, valpar)
            dummy = Mutil.valexp(0, ct)
            If tim >= tri(i).starttime And
            tim < tri(i).stoptime And dummy >= 0 Then
                g_2Dgraphdata(ndisp + 1, 0) = tri(i).ord
                ' Type code 3 (triangle), which disp_poly also uses for its pieces.
                g_2Dgraphdata(ndisp + 1, 1) = 3
                'C
                ct = Mutil.set_param(tri(i).c, 1, stpar, valpar)
                g_2Dgraphdata(ndisp + 1, 2) = CInt(Mutil.valexp(0, ct))
                'sx ()
                For j = 0 To 1
                    sx(j) = tri(i).sx1(j)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 3 + j) = Mutil.valexp(0, sx(j))

                Next
                For j = 0 To 1
                    sx(j) = tri(i).sx2(j)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 5 + j) = Mutil.valexp(0, sx(j))

                Next
                For j = 0 To 1
                    sx(j) = tri(i).sx3(j)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 7 + j) = Mutil.valexp(0, sx(j))

                Next
                If tri(i).tr <> "" Then
                    ct = Mutil.set_param(tri(i).tr, 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 9) = Mutil.valexp(0, ct)
                Else
                    g_2Dgraphdata(ndisp + 1, 9) = ""
                End If
                ' paint is copied as stored, without evaluation.
                g_2Dgraphdata(ndisp + 1, 10) = tri(i).paint
                ndisp = ndisp + 1
            End If
        Next
        Return (0)
errprocess:
        g_message = "描画に問題があります。(disp_tri)"
        Return (1)
    End Function

    ''' <summary>
    ''' Writes one type-4 row per visible rectangle: four vertices as x,y pairs in columns 3-10, the
    ''' tr value or "" in 11, paint in 12. Grid values come from fvpar2 as last loaded by disp_tri.
    ''' </summary>
    Private Function disp_squ() As Integer
        On Error GoTo errprocess
        Dim i, j, k As Integer
        Dim stpar(0) As String
        Dim valpar(0) As Double
        Dim ct As String
        Dim sx(2) As String
        Dim dummy As Double

        stpar(0) = "TIME"
        valpar(0) = tim

        For i = 0 To nsqu - 1
            ct = Mutil.set_param(squ(i).dispmode, 1, stpar, valpar)
            dummy = Mutil.valexp(0, ct)
            If tim >= squ(i).starttime And
            tim < squ(i).stoptime And dummy >= 0 Then
                g_2Dgraphdata(ndisp + 1, 0) = squ(i).ord
                g_2Dgraphdata(ndisp + 1, 1) = 4
                'C
                ct = Mutil.set_param(squ(i).c, 1, stpar, valpar)
                g_2Dgraphdata(ndisp + 1, 2) = CInt(Mutil.valexp(0, ct))
                'sx ()
                For j = 0 To 1
                    sx(j) = squ(i).sx1(j)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 3 + j) = Mutil.valexp(0, sx(j))
                Next
                For j = 0 To 1
                    sx(j) = squ(i).sx2(j)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 5 + j) = Mutil.valexp(0, sx(j))
                Next
                For j = 0 To 1
                    sx(j) = squ(i).sx3(j)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 7 + j) = Mutil.valexp(0, sx(j))
                Next
                For j = 0 To 1
                    sx(j) = squ(i).sx4(j)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 9 + j) = Mutil.valexp(0, sx(j))
                Next
                If squ(i).tr <> "" Then
                    ct = Mutil.set_param(squ(i).tr, 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 11) = Mutil.valexp(0, ct)
                Else
                    g_2Dgraphdata(ndisp + 1, 11) = ""
                End If
                g_2Dgraphdata(ndisp + 1, 12) = squ(i).paint
                ndisp = ndisp + 1
            End If
        Next
        Return (0)
errprocess:
        g_message = "描画に問題があります。(disp_squ)"
        Return (1)
    End Function


    ''' <summary>
    ''' Writes one type-2 row per visible circle whatever its tr; absent optional fields get
    ''' defaults: ratio 1 in column 6, theta 0 in 7 and tr 1 in 8, followed by paint in 9.
    ''' </summary>
    Private Function disp_circle() As Integer
        On Error GoTo errprocess
        Dim i, j As Integer
        Dim stpar(0) As String
        Dim valpar(0) As Double
        Dim ct As String
        Dim sx(1) As String
        Dim c(1) As Double, rf(1) As Double
        Dim dummy As Double

        stpar(0) = "TIME"
        valpar(0) = tim

        For i = 0 To ncircle - 1
            ct = Mutil.set_param(circle(i).dispmode, 1, stpar, valpar)
            dummy = Mutil.valexp(0, ct)
            If tim >= circle(i).starttime And
                tim < circle(i).stoptime And dummy >= 0.0 Then
                g_2Dgraphdata(ndisp + 1, 0) = circle(i).ord
                g_2Dgraphdata(ndisp + 1, 1) = -2
                'C
                ct = Mutil.set_param(circle(i).c, 1, stpar, valpar)
                g_2Dgraphdata(ndisp + 1, 2) = CInt(Mutil.valexp(0, ct))
                'sx ()
                For j = 0 To 1
                    sx(j) = circle(i).sx(j)
                Next
                For j = 0 To 1
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If

                    g_2Dgraphdata(ndisp + 1, 3 + j) = Mutil.valexp(0, sx(j))
                Next
                'r
                ct = Mutil.set_param(circle(i).r, 1, stpar, valpar)
                g_2Dgraphdata(ndisp + 1, 5) = Mutil.valexp(0, ct)
                'ratio
                If circle(i).ratio <> "" Then
                    ct = Mutil.set_param(circle(i).ratio, 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 6) = Mutil.valexp(0, ct)
                Else
                    g_2Dgraphdata(ndisp + 1, 6) = 1
                End If
                'theta
                If circle(i).theta <> "" Then
                    ct = Mutil.set_param(circle(i).theta, 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 7) = Mutil.valexp(0, ct)
                Else
                    g_2Dgraphdata(ndisp + 1, 7) = 0
                End If

                'tr
                If circle(i).tr <> "" Then
                    ct = Mutil.set_param(circle(i).tr, 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 8) = Mutil.valexp(0, ct)
                Else
                    g_2Dgraphdata(ndisp + 1, 8) = 1
                End If
                g_2Dgraphdata(ndisp + 1, 9) = circle(i).paint
                ndisp = ndisp + 1
            End If
        Next
        Return (0)
errprocess:
        g_message = "描画に問題があります。(disp_circle)"
        Return (1)
    End Function

    ''' <summary>
    ''' Draws each visible regular polygon as n triangles fanned out from its centre, one type-3 row
    ''' per triangle, all sharing the polygon's ord.
    ''' </summary>
    Private Function disp_poly() As Integer
        On Error GoTo errprocess
        Dim i, j, k As Integer
        Dim stpar(0) As String
        Dim valpar(0) As Double
        Dim ct As String
        Dim n As Integer
        Dim sx(1) As String
        Dim c(1) As Double, r As Double
        Dim sita As Double, dsita As Double
        Dim p1(2) As Double
        Dim vx1, vy1, vx2, vy2, vx3, vy3 As Double
        Dim thetap As Double
        Dim dummy As Double

        stpar(0) = "TIME"
        valpar(0) = tim

        For i = 0 To npoly - 1
            ct = Mutil.set_param(poly(i).dispmode, 1, stpar, valpar)
            dummy = Mutil.valexp(0, ct)
            If tim >= poly(i).starttime And tim < poly(i).stoptime And dummy >= 0 Then
                n = poly(i).n
                For j = 0 To 1
                    sx(j) = poly(i).sx(j)
                    If tdmode = 1 Then
                        sx(j) = Mutil.set_param(sx(j), fnpar, fspar2, fvpar2)
                    End If
                    sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                    c(j) = Mutil.valexp(0, sx(j))

                Next

                ct = Mutil.set_param(poly(i).r, 1, stpar, valpar)
                r = Mutil.valexp(0, ct)

                ct = Mutil.set_param(poly(i).theta, 1, stpar, valpar)
                ' theta is given in degrees and converted to radians.
                thetap = (Mutil.valexp(0, ct)) * Math.PI / 180.0
                ' Each triangle spans one step of 2π/n, e.g. 60 degrees for n = 6. With n = 0 the
                ' step is infinite and the loop below runs no times, so nothing is drawn.
                dsita = 2.0 * Math.PI / n
                For k = 0 To n - 1

                    g_2Dgraphdata(ndisp + 1, 0) = poly(i).ord
                    g_2Dgraphdata(ndisp + 1, 1) = 3
                    'C
                    ct = Mutil.set_param(poly(i).c, 1, stpar, valpar)
                    g_2Dgraphdata(ndisp + 1, 2) = CInt(Mutil.valexp(0, ct))

                    ' Example: centre (0,0), r = 1, theta 0, n = 4: triangle k = 0 has vertices
                    ' (0,0), (1,0) and about (0,1); k = 3 closes back at (1,0).
                    sita = dsita * k
                    vx1 = c(0)
                    vy1 = c(1)
                    vx2 = vx1 + r * Math.Cos(sita + thetap)
                    vy2 = vy1 + r * Math.Sin(sita + thetap)
                    vx3 = vx1 + r * Math.Cos(sita + dsita + thetap)
                    vy3 = vy1 + r * Math.Sin(sita + dsita + thetap)

                    g_2Dgraphdata(ndisp + 1, 3) = vx1
                    g_2Dgraphdata(ndisp + 1, 4) = vy1
                    g_2Dgraphdata(ndisp + 1, 5) = vx2
                    g_2Dgraphdata(ndisp + 1, 6) = vy2
                    g_2Dgraphdata(ndisp + 1, 7) = vx3
                    g_2Dgraphdata(ndisp + 1, 8) = vy3
                    If poly(i).tr <> "" Then
                        ct = Mutil.set_param(poly(i).tr, 1, stpar, valpar)
                        g_2Dgraphdata(ndisp + 1, 9) = Mutil.valexp(0, ct)
                    Else
                        g_2Dgraphdata(ndisp + 1, 9) = ""
                    End If
                    g_2Dgraphdata(ndisp + 1, 10) = poly(i).paint
                    ndisp = ndisp + 1
                Next
            End If
        Next
        Return (0)
errprocess:
        g_message = "描画に問題があります。(disp_poly)"
        Return (1)
    End Function

    ''' <summary>
    ''' Draws each visible parametric curve by substituting U over [0,1] in div equal steps and
    ''' writing one line row (type 2) per step; modes 3 and 4 add two arrowhead strokes at the end
    ''' point.
    ''' </summary>
    Private Function disp_param1() As Integer
        On Error GoTo errprocess
        Dim i, j, k As Integer
        Dim stpar(0) As String
        Dim valpar(0) As Double
        Dim ct As String
        Dim div, mode As Integer
        Dim sx() As String
        ReDim sx(1)
        Dim cval As Integer
        Dim ckval(0) As String
        Dim kval(0) As Double
        Dim dl As Double
        Dim ct1(1), ct2(1) As Double
        Dim dummy As Double, mindist As Double
        Dim drs As Double, ths As Double

        Dim vp(3) As Double

        stpar(0) = "TIME"
        valpar(0) = tim
        ckval(0) = "U"

        For i = 0 To nparam1 - 1    'U1//bd 
            ct = Mutil.set_param(param1(i).dispmode, 1, stpar, valpar)
            dummy = Mutil.valexp(0, ct)
            If tim >= param1(i).starttime And tim < param1(i).stoptime And dummy >= 0 Then
                div = param1(i).div
                mode = param1(i).mode
                ' div sets the number of segments; with div = 4, U takes 0, 0.25, 0.5, 0.75 and 1.
                dl = 1.0 / div
                mindist = 0.0
                For k = 0 To div - 1
                    kval(0) = k * dl
                    'sx
                    For j = 0 To 1
                        sx(j) = param1(i).sx(j)
                        sx(j) = Mutil.set_param(sx(j), 1, ckval, kval)
                        sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                        ct1(j) = Mutil.valexp(0, sx(j))
                    Next j
                    kval(0) = (k + 1) * dl
                    'sx
                    For j = 0 To 1
                        sx(j) = param1(i).sx(j)
                        sx(j) = Mutil.set_param(sx(j), 1, ckval, kval)
                        sx(j) = Mutil.set_param(sx(j), 1, stpar, valpar)
                        ct2(j) = Mutil.valexp(0, sx(j))
                    Next j
                    'c
                    ct = param1(i).c
                    ct = Mutil.set_param(ct, 1, ckval, kval)
                    ct = Mutil.set_param(ct, 1, stpar, valpar)
                    cval = Mutil.valexp(0, ct)
                    'グラフ１
                    g_2Dgraphdata(ndisp + 1, 0) = param1(i).ord
                    g_2Dgraphdata(ndisp + 1, 1) = 2    'graphic type 1: ball 2:line 3:triangle 4:rectangle
                    'C
                    g_2Dgraphdata(ndisp + 1, 2) = cval
                    'sx
                    g_2Dgraphdata(ndisp + 1, 3) = ct1(0)
                    g_2Dgraphdata(ndisp + 1, 4) = ct1(1)
                    g_2Dgraphdata(ndisp + 1, 5) = ct2(0)
                    g_2Dgraphdata(ndisp + 1, 6) = ct2(1)
                    ' Column 7 gets 1 for modes 1 and 3 and 2 for modes 2 and 4; other modes do
                    ' not write it.
                    If mode = 1 Or mode = 3 Then
                        g_2Dgraphdata(ndisp + 1, 7) = 1
                    ElseIf mode = 2 Or mode = 4 Then
                        g_2Dgraphdata(ndisp + 1, 7) = 2
                    End If
                    ndisp = ndisp + 1

                    ' Adds this segment's straight length, so after the loop mindist is the
                    ' polyline length of the whole curve.
                    dummy = (ct1(0) - ct2(0)) ^ 2 + (ct1(1) - ct2(1)) ^ 2
                    dummy = dummy ^ 0.5
                    mindist = mindist + dummy
                Next

                ' The arrowhead length is the curve length capped at maxr/2, then divided by 10: a
                ' length of 40 with maxr 100 gives 4, and a length of 80 gives 5.
                If mode = 3 Or mode = 4 Then
                    If mindist > maxr / 2.0 Then
                        mindist = maxr / 2.0
                    End If
                    mindist = mindist / 10.0

                    ' A non-empty r sets the arrowhead length directly; it is evaluated with U
                    ' left at the last segment's end value, div·dl.
                    If param1(i).r <> "" Then
                        ct = param1(i).r
                        ct = Mutil.set_param(ct, 1, ckval, kval)
                        ct = Mutil.set_param(ct, 1, stpar, valpar)
                        mindist = Mutil.valexp(0, ct)
                    End If

                    ' ths is used as the direction from the final point ct2 back toward the
                    ' previous sample; the two strokes start at ct2 and leave at ths − π/6 and ths
                    ' + π/6, 30 degrees on either side.
                    Mutil.recttospher2d(ct1(0) - ct2(0), ct1(1) - ct2(1), drs, ths)
                    vp(0) = ct2(0)
                    vp(1) = ct2(1)
                    vp(2) = ct2(0) + mindist * Math.Cos(ths - Math.PI / 6.0)
                    vp(3) = ct2(1) + mindist * Math.Sin(ths - Math.PI / 6.0)

                    g_2Dgraphdata(ndisp + 1, 0) = param1(i).ord
                    g_2Dgraphdata(ndisp + 1, 1) = 2    'graphic type 1: ball 2:line 3:triangle 4:rectangle
                    'C
                    g_2Dgraphdata(ndisp + 1, 2) = cval
                    'sx
                    For j = 0 To 3
                        g_2Dgraphdata(ndisp + 1, 3 + j) = vp(j)
                    Next
                    If mode = 3 Then
                        g_2Dgraphdata(ndisp + 1, 7) = 1
                    ElseIf mode = 4 Then
                        g_2Dgraphdata(ndisp + 1, 7) = 2
                    End If
                    ndisp = ndisp + 1

                    vp(0) = ct2(0)
                    vp(1) = ct2(1)
                    vp(2) = ct2(0) + mindist * Math.Cos(ths + Math.PI / 6.0)
                    vp(3) = ct2(1) + mindist * Math.Sin(ths + Math.PI / 6.0)

                    ' The second stroke repeats the first row's layout, mirrored to the other side
                    ' of ths.
                    g_2Dgraphdata(ndisp + 1, 0) = param1(i).ord
                    g_2Dgraphdata(ndisp + 1, 1) = 2    'graphic type 1: ball 2:line 3:triangle 4:rectangle
                    'C
                    g_2Dgraphdata(ndisp + 1, 2) = cval
                    'sx
                    For j = 0 To 3
                        g_2Dgraphdata(ndisp + 1, 3 + j) = vp(j)
                    Next
                    If mode = 3 Then
                        g_2Dgraphdata(ndisp + 1, 7) = 1
                    ElseIf mode = 4 Then
                        g_2Dgraphdata(ndisp + 1, 7) = 2
                    End If
                    ndisp = ndisp + 1

                End If
            End If
        Next
        Return (0)
errprocess:
        g_message = "param1 の描画に問題があります。(disp_param1)"
        Return (1)
    End Function

End Class
