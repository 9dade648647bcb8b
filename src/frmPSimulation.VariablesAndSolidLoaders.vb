' Builds the simulation's table of named values and turns script entries into display objects.
' defvar reads every SET and DEFINE line into var() and expands the definitions into each other.
' setvar and str_setvar substitute that table into expressions and into text holding <NAME> tags.
' get_filevar takes parameter names from one page of the data grid, and get_balldata and
' get_spherdata then fill ball() or spher() with one entry per copy index, using those names.
' get_loadstl must run before get_dispstl, because the rescaling reads the stl.max and stl.min
' bounds that loading records. Option Compare Text makes every "=" string test here
' case-insensitive, so "set" matches "SET".
Option Compare Text
Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form


    '''''''''''''''''''''''''''''''''''''''''
    '''' private functions
    '''''''''''''''''''''''''''''''''''''''''
    Private Function defvar() As Integer
        On Error GoTo errorhandler
        Dim c As Integer, d As Integer, e As String, i As Integer, j As Integer, k As Integer
        Dim s As String

        ' nvar is reset on each call and all SET lines are stored before any DEFINE line, so SET
        ' entries always hold the lowest indices.
        nvar = 0
        For c = 0 To nline - 1
            If SLeft(sline(c), 3) = "SET" Then
                s = SRight(sline(c), Len(sline(c)) - 3)
                ' Any runtime error while parsing, such as a line with no "=", goes to
                ' errorhandler and returns 1 with the same message as a cycle.
                j = InStr(1, s, "=", CompareMethod.Text)
                var(nvar).sl = set_expr(SLeft(s, j - 1))
                ' A SET value is evaluated once, here, to a number with a trailing space, while a
                ' DEFINE value stays expression text and is resolved later.
                var(nvar).sr = Format(valexp(0, set_expr(SRight(s, Len(s) - j))), "") + " "
                nvar = nvar + 1
            End If
        Next c
        For c = 0 To nline - 1
            If SLeft(sline(c), 6) = "DEFINE" Then
                s = SRight(sline(c), Len(sline(c)) - 6)
                j = InStr(1, s, "=", CompareMethod.Text)
                var(nvar).sl = set_expr(SLeft(s, j - 1))
                var(nvar).sr = set_expr(SRight(s, Len(s) - j))
                nvar = nvar + 1
            End If
        Next c
        ' i is the changed flag and starts at 1 so the loop runs at least once. Passes repeat
        ' until one whole pass leaves every entry unchanged, so chains resolve. With DEFINE A=B+1
        ' and DEFINE B=2, A becomes 2+1 and the next pass changes nothing.
        i = 1
        k = 0
        Do While i > 0
            i = 0
            For c = 0 To nvar - 1
                e = var(c).sr
                For d = 0 To nvar - 1
                    ' A space is put in front of both the text and the searched name, then
                    ' stripped again, so a match has to begin at a space in e.
                    e = change_string(" " + e, " " + var(d).sl, " " + var(d).sr)
                    e = SRight(e, Len(e) - 1)
                Next d
                If e <> var(c).sr Then
                    var(c).sr = e
                    i = 1
                End If
            Next c
            e = potential
            k = k + 1
            ' k counts passes. On the eleventh pass the loop stops with error code 1, even if that
            ' pass changed nothing.
            If k > 10 Then GoTo errorhandler
        Loop

        Return 0
errorhandler:
        g_message = "定義に循環の可能性があります。(defvar)"
        Return 1

    End Function

    ''' <summary>
    ''' Makes one pass in table order with no repeat, so nested names resolve only if defvar has
    ''' already expanded the table.
    ''' </summary>
    Private Function setvar(ByVal st As String) As String
        Dim i As Integer, s As String
        Dim p As Integer
        s = st
        For i = 0 To nvar - 1
            s = change_string(" " + s, " " + var(i).sl, " " + var(i).sr)
            s = SRight(s, Len(s) - 1)
        Next i
        Return s
    End Function

    Private Function str_setvar(ByVal st As String, ByVal tim As Double, ByVal ln As Integer, ByVal sform() As String) As String

        Dim i As Integer, s As String, ss As String, el As String, er As String, k As Integer, kk As Integer
        Dim ssp(1) As String
        Dim dsp(1) As Double
        Dim sstr As String
        Dim sval As String
        Dim no As Integer
        ' Values for LP (the line number ln) and TIME (tim rounded to one decimal) are passed
        ' through set_param into each tag's value before it is evaluated.
        s = st
        ssp(0) = "LP"
        ssp(1) = "TIME"
        dsp(0) = ln
        dsp(1) = Val(Format(tim, "0.0"))

        ' Tags are found in the order "<" then ">". A "<" with no closing ">", or a tag that
        ' matches no entry, is left as it is.
        k = InStr(1, s, "<", CompareMethod.Text)
        no = 0
        Do While k > 0
            If k > 0 Then
                kk = InStr(k, s, ">", CompareMethod.Text)
                If kk > 0 Then
                    el = SLeft(s, k - 1)
                    ss = Mid(s, k + 1, kk - k - 1)
                    er = SRight(s, Len(s) - kk)
                    sstr = UCase(ss)
                    For i = 0 To nvar - 1
                        ' A tag matches only when var(i).sl equals the upper-cased tag text
                        ' followed by exactly one space.
                        If sstr + " " = var(i).sl Then
                            sval = var(i).sr
                            sval = set_param(sval, 2, ssp, dsp)
                            ' sform(no) is used in order of matched tags, so sform needs one
                            ' format per matched tag: the second match uses sform(1).
                            sval = Format(valexp(0, sval), sform(no))
                            no = no + 1
                            ' The tag is rewritten in upper case first so that the replacement
                            ' search finds it whatever case the text used.
                            s = el + "<" + sstr + ">" + er
                            s = change_string(s, "<" + sstr + ">", sval)
                            Exit For
                        End If
                    Next i
                    ' TIME and LP tags are replaced by tim with one decimal and by ln as an
                    ' integer.
                    If sstr = "TIME" Then
                        s = el + Format(tim, "0.0") + er
                    ElseIf sstr = "LP" Then
                        s = el + Format(ln, "0") + er
                    End If
                End If
            End If
            ' The next search starts one character after the last "<", so the scan continues
            ' through text that replacement has changed.
            k = InStr(k + 1, s, "<", CompareMethod.Text)
        Loop

        Return s
    End Function

    Private Function get_filevar() As Integer
        Dim i As Integer, c As Integer, s As String
        On Error GoTo errorhandler
        ' txtData holds a 1-based page number. An empty or zero entry gives -1, and the function
        ' returns without changing fspar or fvpar.
        datapage = Val(txtData.Text) - 1
        If datapage < 0 Then Return 0

        ' fspar gets one name per grid column from row 0, upper-cased with "$" in front. A blank
        ' header in the third column gives "$VAR3".
        fnpar = g_colnumber(datapage)
        ReDim fspar(fnpar - 1)
        ReDim fvpar(fnpar - 1)
        For c = 0 To fnpar - 1
            s = g_grid(datapage, 0, c + 1)
            If s = "" Then
                fspar(c) = "$VAR" + Format(c + 1, "")
            Else
                fspar(c) = "$" & UCase(g_grid(datapage, 0, c + 1))
            End If
        Next c
        Return 0
errorhandler:
        i = 1
        g_message = "ファイル変数の取得に問題があります。(get_filevar)"
        Return i

    End Function

    ''' <summary>
    ''' For each mcmc entry, the space-delimited tokens nameX, nameY and nameZ are replaced by x1,
    ''' x2 and x3 at index no.
    ''' </summary>
    Private Function setmcdata(ByVal no As Integer, ByVal st As String) As String

        Dim i As Integer, s As String, s2 As Integer
        Dim sx As String, sy As String, sz As String

        ' The leading space lets a token at the very start match. A token at the very end matches
        ' only if st ends with a space.
        s = " " + st
        For i = 0 To nmcmc - 1
            sx = " " + mcmc(i).name + "X "
            s2 = InStr(1, s, sx, CompareMethod.Text)
            If s2 > 0 Then s = change_string(s, sx, " " + Format(mcmc(i).x1(no), "") + " ")
            sy = " " + mcmc(i).name + "Y "
            s2 = InStr(1, s, sy, CompareMethod.Text)
            If s2 > 0 Then s = change_string(s, sy, " " + Format(mcmc(i).x2(no), "") + " ")
            sz = " " + mcmc(i).name + "Z "
            s2 = InStr(1, s, sz, CompareMethod.Text)
            If s2 > 0 Then s = change_string(s, sz, " " + Format(mcmc(i).x3(no), "") + " ")
        Next i
        Return SRight(s, Len(s) - 1)
    End Function

    Private Function get_sprel(ByVal st As String) As Integer
        Dim s As String
        On Error GoTo errorhandler

        ' The first five characters of st are dropped. The result is expanded and stored in
        ' ssprel, and an error returns 1 without setting g_message.
        s = SRight(st, Len(st) - 5)
        s = set_expr(s)
        ssprel = setvar(s)
        Return 0
errorhandler:
        Return 1
    End Function

    Private Function get_loadstl(ByVal st As String) As Integer
        On Error GoTo errorhandler
        Dim c As Integer, i As Integer, j As Integer, k As Integer, m As Integer
        Dim s As String, ss As String
        Dim ii As Integer, no As Integer

        Dim h(2) As Single, hh(2, 2) As Single
        Dim issolid As Integer
        Dim ffname As String
        Dim stlf As String
        Dim buff As Byte

        ' The commas appended here make sure the InStr below finds one, so a path with no options
        ' still parses.
        ffname = SRight(st, Len(st) - 7) + ",,,,,,,"

        ii = InStr(1, ffname, ",", CompareMethod.Text)
        stlf = SLeft(ffname, ii - 1)

        FileOpen(1, stlf, OpenMode.Binary)

        s = ""
        ' The first 41 bytes are read one at a time (FileGet positions start at 1) and tested for
        ' "SOLID" to choose between text and binary parsing.
        For c = 0 To 40
            FileGet(1, buff, c + 1)
            s = s & Chr(buff)
        Next c
        If InStr(1, UCase(s), "SOLID", CompareMethod.Text) > 0 Then
            issolid = 1
        Else
            issolid = 0
        End If

        FileClose(1)

        ReDim stl.max(2)
        ReDim stl.min(2)
        ' The bounds start at ±1E+50 so that the first vertex read replaces them.
        For c = 0 To 2
            stl.max(c) = -1.0E+50
            stl.min(c) = 1.0E+50
        Next c

        If issolid = 1 Then
            ReDim stl.data(8, 200000)
            FileOpen(1, stlf, OpenMode.Input)
            no = 0
            While Not EOF(1)
                s = LineInput(1)
                s = UCase(s)
                s = deldspace(s)
                ' Adding a trailing space means the first word can always be cut at the first
                ' space, including a keyword on its own such as ENDFACET.
                s = deltopspace(s) + " "
                If s <> "" Then
                    ii = InStr(1, s, " ", CompareMethod.Text)
                    ss = SLeft(s, ii - 1)
                    If ss = "ENDSOLID" Then
                        Exit While
                    ElseIf ss = "ENDFACET" Then
                        no = no + 1
                        If no > 200000 Then
                            g_message = "残念ながらこのファイルはこのプログラムでは大きすぎます。"
                            GoTo errorhandler
                        End If
                    ElseIf ss = "OUTER" Then
                        ' OUTER resets k, so the three VERTEX lines of a facet fill rows 0–8 of
                        ' column no. Each VERTEX line writes three coordinates.
                        k = 0
                    ElseIf ss = "VERTEX" Then
                        s = SRight(s, Len(s) - ii)
                        For c = 0 To 2
                            ii = InStr(1, s, " ", CompareMethod.Text)
                            ss = SLeft(s, ii - 1)
                            stl.data(k, no) = Val(ss)
                            For j = 0 To 2
                                ' k Mod 3 chooses the axis: k=4 is the y of the second vertex and
                                ' updates max(1) and min(1).
                                If k Mod 3 = j Then
                                    If stl.data(k, no) > stl.max(j) Then stl.max(j) = stl.data(k, no)
                                    If stl.data(k, no) < stl.min(j) Then stl.min(j) = stl.data(k, no)
                                End If
                            Next j
                            k = k + 1
                            s = SRight(s, Len(s) - ii)
                        Next c
                    End If
                End If
            End While
            FileClose(1)
            stl.disp = 0
            stl.no = no
            ' The 200000-column buffer is cut down to the number of facets counted.
            ReDim Preserve stl.data(8, stl.no - 1)
        Else
            FileOpen(1, stlf, OpenMode.Binary)
            Dim ntri As Integer
            ' The triangle count is a 4-byte Integer at byte 81, right after the 80-byte header.
            FileGet(1, ntri, 81)

            If ntri > 200000 Or ntri < 0 Then
                g_message = "残念ながらこのファイルはこのプログラムでは大きすぎます。"
                GoTo errorhandler
            End If

            stl.no = ntri
            ReDim stl.data(8, stl.no - 1)
            For c = 0 To ntri - 1
                For i = 0 To 2   'norm
                    FileGet(1, h(i), 85 + c * 50 + 4 * i)
                Next i
                For j = 0 To 2  'three vertex
                    For i = 0 To 2 'x,y,z
                        ' Each record takes 50 bytes from byte 85: 12 bytes of normal, nine
                        ' Singles starting at byte 97, and 2 trailing bytes that are not read.
                        ' Facet 1, vertex 2, x is read at 97+50+24=171.
                        FileGet(1, hh(j, i), 97 + c * 50 + 4 * (3 * j + i))
                    Next i
                Next j

                For j = 0 To 2  'three vertex
                    For i = 0 To 2 'x,y,z
                        k = 3 * j + i
                        stl.data(k, c) = hh(j, i)

                        For m = 0 To 2
                            If k Mod 3 = m Then
                                If stl.data(k, c) > stl.max(m) Then stl.max(m) = stl.data(k, c)
                                If stl.data(k, c) < stl.min(m) Then stl.min(m) = stl.data(k, c)
                            End If
                        Next m

                    Next i
                Next j
            Next c
            FileClose(1)

        End If

        Return 0
errorhandler:
        ' File 1 is closed on every error path, so a failed load does not leave the handle open.
        FileClose(1)
        g_message = "stlデータの読み込みに問題があります。(get_loadstl)"
        Return 1

    End Function


    Private Function get_dispstl(ByVal st As String) As Integer
        On Error GoTo errorhandler
        Dim c As Integer, i As Integer, j As Integer, k As Integer, s As String, ii As Integer
        Dim max As Double, size As Double, ofs(2) As Double
        ' The first field becomes stl.c and the second stl.size. The commas appended here make
        ' sure both InStr searches succeed.
        s = SRight(st, Len(st) - 7) + ",,,,,,,"

        ii = InStr(1, s, ",", CompareMethod.Text)
        stl.c = SLeft(s, ii - 1)
        s = SRight(s, Len(s) - ii)
        ii = InStr(1, s, ",", CompareMethod.Text)
        stl.size = Val(SLeft(s, ii - 1))

        ' The largest extent of the bounding box is scaled to stl.size, centered on the box
        ' midpoint. With x from 0 to 10 and size 5, the scale is 0.5 and x=0 maps to -2.5.
        max = 0.0
        For k = 0 To 2
            If max < stl.max(k) - stl.min(k) Then max = stl.max(k) - stl.min(k)
        Next k
        size = stl.size / max

        For k = 0 To 2
            ofs(k) = (stl.max(k) + stl.min(k)) / 2.0
        Next k

        ' stl.data is overwritten in place while stl.max and stl.min stay as they were, so a
        ' second call would scale the already scaled data again.
        For c = 0 To stl.no - 1
            For i = 0 To 2
                For j = 0 To 2
                    ii = 3 * i + j
                    stl.data(ii, c) = (stl.data(ii, c) - ofs(j)) * size
                Next j
            Next i
        Next c

        stl.disp = 1
        ' pndisp grows by one per triangle.
        pndisp = pndisp + stl.no

        Return 0
errorhandler:
        g_message = "stlデータの読み込みに問題があります。(get_dispstl)"
        Return 1

    End Function

    Private Function get_balldata(ByVal no As Integer, ByVal st As String, ByVal p As Integer) As Integer
        On Error GoTo errorhandler
        Dim c As Integer, i As Integer
        Dim s As String
        Dim data(10) As String, sg(2) As String, ss As String, k As Integer, kk As Integer
        Dim sname(10) As String, value(10) As Double
        Dim ssp(0) As String, dsp(0) As Double
        Dim srel(2) As String

        ' Starting from the first "(", the text up to position k-1 given by inparen is split into
        ' three coordinate strings. The three comma fields that follow become radius, color and
        ' tr. The padding commas make missing fields empty.
        s = st + ",,,,, "
        k = InStr(1, s, "(", CompareMethod.Text)
        s = SRight(s, Len(s) - k + 1)
        k = inparen(s)
        data(0) = SLeft(s, k - 1) + ","
        data(0) = SRight(data(0), Len(data(0)) - 1)
        For c = 0 To 2
            kk = InStr(1, data(0), ",", CompareMethod.Text)
            sg(c) = SLeft(data(0), kk - 1)
            data(0) = SRight(data(0), Len(data(0)) - kk)
        Next c

        k = k + 1
        For c = 1 To 3
            s = SRight(s, Len(s) - k)
            k = InStr(1, s, ",", CompareMethod.Text)
            data(c) = SLeft(s, k - 1)
        Next c

        ' With setmode 0 the coordinates are expanded once. With setmode 1, defvar is rerun and
        ' they are expanded again for each copy.
        If setmode = 0 Then
            For i = 0 To 2
                srel(i) = set_expr(sg(i))
                srel(i) = setvar(srel(i))
            Next i
        End If

        ' no is the copy count and c the copy index. Grid row c+1 supplies fvpar only while c is
        ' less than the page's row count. Later copies keep the last values loaded.
        For c = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For i = 0 To 2
                    srel(i) = set_expr(sg(i))
                    srel(i) = setvar(srel(i))
                Next i
            End If
            ssp(0) = "LP"
            dsp(0) = c

            If datapage >= 0 Then
                If c < g_rownumber(datapage) Then
                    For i = 0 To fnpar - 1
                        fvpar(i) = g_grid(datapage, c + 1, i + 1)
                    Next i
                End If
            End If


            ReDim ball(nball).sx(2)
            For i = 0 To 2
                ss = srel(i)
                ' File names are replaced before the bare "$", because replacing "$" first with
                ' c=0 would turn "$VAR1" into "0VAR1".
                ss = set_param(ss, fnpar, fspar, fvpar)
                ss = set_param(ss, 1, ssp, dsp)
                ss = change_string(ss, "$", Format(c, ""))
                ' Only ball coordinates receive the mcmc values for index c.
                ss = setmcdata(c, ss)
                ball(nball).sx(i) = ss
            Next i

            ss = set_expr(data(1))
            ss = setvar(ss)
            ss = set_param(ss, fnpar, fspar, fvpar)
            ss = set_param(ss, 1, ssp, dsp)
            ' The radius also gets the index for "$", but the color and tr do not.
            ss = change_string(ss, "$", Format(c, ""))
            ball(nball).r = ss
            ss = set_expr(data(2))
            ss = setvar(ss)
            ss = set_param(ss, fnpar, fspar, fvpar)
            ball(nball).c = set_param(ss, 1, ssp, dsp)

            If data(3) <> "" Then
                ss = set_expr(data(3))
                ss = setvar(ss)
                ss = set_param(ss, fnpar, fspar, fvpar)
                ball(nball).tr = set_param(ss, 1, ssp, dsp)
            Else
                ball(nball).tr = ""
            End If

            ss = set_expr(dispmode)
            ss = setvar(ss)
            ball(nball).dispmode = ss
            ball(nball).starttime = starttime
            ball(nball).stoptime = stoptime
            ball(nball).plot = p
            nball = nball + 1
            pndisp = pndisp + 1
            ' The count is checked after incrementing, so going past maxball stops the loop with
            ' code 1.
            If maxball < nball Then GoTo errorhandler
        Next c

        Return 0
errorhandler:
        g_message = "balldata の設定に問題があります。ball数<" & maxball & " (get_balldata)"
        Return 1

    End Function


    Private Function get_spherdata(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo errorhandler
        Dim c As Integer, i As Integer, k As Integer, kk As Integer, j As Integer
        Dim s As String
        Dim data(10) As String, sg(2) As String, ss As String
        Dim sname(10) As String, value(10) As Double
        Dim ssp(0) As String, dsp(0) As Double
        Dim srel(2) As String
        Dim dn As Integer
        ' The sphere entry has eight comma fields after the parentheses, instead of the ball's
        ' three.
        dn = Val(txtDiv.Text) + 1

        s = st + ",,,,,,,,,"
        k = InStr(1, s, "(", CompareMethod.Text)
        s = SRight(s, Len(s) - k + 1)
        k = inparen(s)
        data(0) = SLeft(s, k - 1) + ","
        data(0) = SRight(data(0), Len(data(0)) - 1)
        For c = 0 To 2
            kk = InStr(1, data(0), ",", CompareMethod.Text)
            sg(c) = SLeft(data(0), kk - 1)
            data(0) = SRight(data(0), Len(data(0)) - kk)
        Next c

        k = k + 1
        For c = 1 To 8
            s = SRight(s, Len(s) - k)
            k = InStr(1, s, ",", CompareMethod.Text)
            data(c) = SLeft(s, k - 1)
        Next c

        If setmode = 0 Then
            For i = 0 To 2
                srel(i) = set_expr(sg(i))
                srel(i) = setvar(srel(i))
            Next i
        End If

        For c = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For i = 0 To 2
                    srel(i) = set_expr(sg(i))
                    srel(i) = setvar(srel(i))
                Next i
            End If

            ssp(0) = "LP"
            dsp(0) = c
            If datapage >= 0 Then
                If c < g_rownumber(datapage) Then
                    For i = 0 To fnpar - 1
                        fvpar(i) = g_grid(datapage, c + 1, i + 1)
                    Next i
                End If
            End If

            ReDim spher(nspher).sx(2)
            For i = 0 To 2
                ss = srel(i)
                ss = set_param(ss, fnpar, fspar, fvpar)
                ss = set_param(ss, 1, ssp, dsp)
                ss = change_string(ss, "$", Format(c, ""))
                spher(nspher).sx(i) = ss
            Next i
            ss = set_expr(data(1))
            ss = setvar(ss)
            ss = set_param(ss, fnpar, fspar, fvpar)
            spher(nspher).r = set_param(ss, 1, ssp, dsp)
            ' A color field that starts with IMAGE sets imode from the rest of the field and
            ' leaves c unset. Any other text sets imode to 0 and becomes the color expression.
            If SLeft(data(2), 5) = "IMAGE" Then
                spher(nspher).imode = Val(SRight(data(2), Len(data(2)) - 5))
            Else
                spher(nspher).imode = 0
                ss = set_expr(data(2))
                ss = setvar(ss)
                spher(nspher).c = set_param(ss, 1, ssp, dsp)
            End If

            If data(3) <> "" Then
                ss = set_expr(data(3))
                ss = setvar(ss)
                ss = set_param(ss, fnpar, fspar, fvpar)
                spher(nspher).theta = set_param(ss, 1, ssp, dsp)
            Else
                spher(nspher).theta = ""
            End If

            If data(4) <> "" Then
                ss = set_expr(data(4))
                ss = setvar(ss)
                ss = set_param(ss, fnpar, fspar, fvpar)
                spher(nspher).phi = set_param(ss, 1, ssp, dsp)
            Else
                spher(nspher).phi = ""
            End If

            If data(5) <> "" Then
                ss = set_expr(data(5))
                ss = setvar(ss)
                ss = set_param(ss, fnpar, fspar, fvpar)
                spher(nspher).rot = set_param(ss, 1, ssp, dsp)
            Else
                spher(nspher).rot = ""
            End If

            ' Blank tdiv or pdiv fields fall back to ndiv.
            If data(6) <> "" Then
                spher(nspher).tdiv = Val(data(6))
            Else
                spher(nspher).tdiv = ndiv
            End If

            If data(7) <> "" Then
                spher(nspher).pdiv = Val(data(7))
            Else
                spher(nspher).pdiv = ndiv
            End If

            If data(8) <> "" Then
                ss = set_expr(data(8))
                ss = setvar(ss)
                ss = set_param(ss, fnpar, fspar, fvpar)
                spher(nspher).tr = set_param(ss, 1, ssp, dsp)
            Else
                spher(nspher).tr = ""
            End If
            spher(nspher).paint = paintmode

            ss = set_expr(dispmode)
            ss = setvar(ss)
            spher(nspher).dispmode = ss

            spher(nspher).starttime = starttime
            spher(nspher).stoptime = stoptime
            ' pndisp grows by tdiv×pdiv, so 12 by 8 divisions add 96.
            pndisp = pndisp + spher(nspher).tdiv * spher(nspher).pdiv
            nspher = nspher + 1
            If maxspher < nspher Then GoTo errorhandler
        Next c

        Return 0
errorhandler:
        g_message = "spherdata の設定に問題があります。spher数<" & maxspher & " (get_spherdata)"
        Return 1

    End Function

End Class
