' Turns the script typed into txtProg into the shape tables and display settings used for drawing,
' and resolves the script's named variables. set_data splits and normalises the script into sline,
' then reads the MAX and RANGE lines to size the shape arrays. When no SET line uses RND or NRND,
' it calls defvar before the per-line dispatch to the get_* parsers. defvar fills the var table of
' name and value strings and expands references between them. setvar and str_setvar later
' substitute that table into expressions and into display text. With Option Compare Text, every =
' and InStr test on strings below ignores case.
Option Compare Text

Partial Public Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 on success and 1 on any runtime error or parser failure, in which case Timer2 is
    ''' also stopped.
    ''' </summary>
    Private Function set_data() As Integer
        On Error GoTo is_error

        ' txtData holds a one-based page number, so datapage is zero-based.
        datapage = Val(txtData.Text) - 1
        playback = 3600
        pndisp = 0
        ' sline holds at most 101 kept lines; a longer script raises an error that lands in
        ' is_error.
        ReDim sline(100)

        Dim i, flg, pos, lp As Integer
        Dim pst, lnst, lrst, rrst As String

        pst = txtProg.Text

        pst = deltopspace(pst)

        lrst = vbCrLf
        ' Appending a final CRLF makes the last line end with the delimiter, so the loop below
        ' picks it up like every other line.
        pst = pst & lrst

        nline = 0
        pos = InStr(1, pst, lrst, CompareMethod.Text)
        Do While pos > 0
            lnst = SLeft(pst, pos - 1)
            ' Blank lines and lines starting with # are dropped; delcomment is applied to every
            ' other line.
            If lnst <> "" And SLeft(lnst, 1) <> "#" Then
                sline(nline) = lnst
                sline(nline) = delcomment(sline(nline))
                nline = nline + 1
            End If
            ' Drops the line and its two-character CRLF. Example: "AB\r\nCD\r\n" gives pos 3 and
            ' length 8, keeping 8-3-1 = 4 characters, "CD\r\n".
            pst = SRight(pst, Len(pst) - pos - 1)
            pos = InStr(1, pst, lrst, CompareMethod.Text)
        Loop
        ReDim Preserve sline(nline - 1)

        For i = 0 To nline - 1
            ' STRING and PRINT lines keep their text; doubled quotes and spaces are encoded as
            ' <\dq> and <\sp> so they survive later handling. Every other line loses all spaces
            ' and is upper-cased, so later prefix tests see keywords written without spaces.
            If UCase(SLeft(sline(i), 6)) = "STRING" Or UCase(SLeft(sline(i), 5)) = "PRINT" Then
                sline(i) = change_string(sline(i), """""", "<\dq>")
                sline(i) = change_string(sline(i), " ", "<\sp>")
                sline(i) = sline(i) & ""
            Else
                sline(i) = DelSpace(sline(i))
                sline(i) = UCase(sline(i))
            End If
        Next

        For i = 0 To nline - 1
            sline(i) = change_color(sline(i))
        Next

        flg = 0
        For i = 0 To nline - 1
            ' TIME anywhere in any line, as a keyword or inside text, makes the script
            ' time-dependent; timeindep is 1 only when no line contains it.
            If InStr(1, sline(i), "TIME", CompareMethod.Text) > 0 Then
                flg = 1
                Exit For
            End If
        Next
        If flg = 0 Then
            timeindep = 1
        Else
            timeindep = 0
        End If


        ' Default capacities, which MAX lines below replace; the text after each keyword is
        ' converted implicitly to Integer.
        maxvar = 100
        maxball = 10000
        maxtri = 10000
        maxbox = 1000
        maxpoly = 1000
        maxconn = 1000
        maxstr = 1000
        maxspher = 50
        maxparam1 = 50
        maxparam2 = 50
        maxfuncz = 50
        For i = 0 To nline - 1
            ' RANGEX, RANGEY and RANGEZ are tested before plain RANGE, whose prefix matches all
            ' three. The axis index is 1 to 3, or 0 for RANGE. The text before and after the first
            ' comma is passed on, so "RANGEX-5,5" gives "-5" and "5".
            If SLeft(sline(i), 6) = "RANGEX" Then
                lnst = SRight(sline(i), Len(sline(i)) - 6)
                pos = InStr(lnst, ",", CompareMethod.Text)
                pst = SLeft(lnst, pos - 1)
                rrst = SRight(lnst, Len(lnst) - pos)
                reset_init(1, pst, rrst)
            ElseIf SLeft(sline(i), 6) = "RANGEY" Then
                lnst = SRight(sline(i), Len(sline(i)) - 6)
                pos = InStr(lnst, ",", CompareMethod.Text)
                pst = SLeft(lnst, pos - 1)
                rrst = SRight(lnst, Len(lnst) - pos)
                reset_init(2, pst, rrst)
            ElseIf SLeft(sline(i), 6) = "RANGEZ" Then
                lnst = SRight(sline(i), Len(sline(i)) - 6)
                pos = InStr(lnst, ",", CompareMethod.Text)
                pst = SLeft(lnst, pos - 1)
                rrst = SRight(lnst, Len(lnst) - pos)
                reset_init(3, pst, rrst)
            ElseIf SLeft(sline(i), 5) = "RANGE" Then
                lnst = SRight(sline(i), Len(sline(i)) - 5)
                pos = InStr(lnst, ",", CompareMethod.Text)
                pst = SLeft(lnst, pos - 1)
                rrst = SRight(lnst, Len(lnst) - pos)
                reset_init(0, pst, rrst)
            End If
            If SLeft(sline(i), 6) = "MAXVAR" Then
                maxvar = SRight(sline(i), Len(sline(i)) - 6)
            End If
            If SLeft(sline(i), 7) = "MAXBALL" Then
                maxball = SRight(sline(i), Len(sline(i)) - 7)
            End If
            If SLeft(sline(i), 6) = "MAXTRI" Then
                maxtri = SRight(sline(i), Len(sline(i)) - 6)
            End If
            If SLeft(sline(i), 6) = "MAXBOX" Then
                maxbox = SRight(sline(i), Len(sline(i)) - 6)
            End If
            If SLeft(sline(i), 7) = "MAXPOLY" Then
                maxpoly = SRight(sline(i), Len(sline(i)) - 7)
            End If
            If SLeft(sline(i), 10) = "MAXCONNECT" Then
                maxconn = SRight(sline(i), Len(sline(i)) - 10)
            End If
            ' MAXPRINT sets the same capacity as MAXSTRING.
            If SLeft(sline(i), 9) = "MAXSTRING" Then
                maxstr = SRight(sline(i), Len(sline(i)) - 9)
            ElseIf SLeft(sline(i), 8) = "MAXPRINT" Then
                maxstr = SRight(sline(i), Len(sline(i)) - 8)
            End If
            If SLeft(sline(i), 8) = "MAXSPHER" Then
                maxspher = SRight(sline(i), Len(sline(i)) - 8)
            End If
            If SLeft(sline(i), 9) = "MAXPARAM1" Then
                maxparam1 = SRight(sline(i), Len(sline(i)) - 9)
            End If
            If SLeft(sline(i), 9) = "MAXPARAM2" Then
                maxparam2 = SRight(sline(i), Len(sline(i)) - 9)
            End If
            If SLeft(sline(i), 7) = "MAXFUNC" Then
                maxfuncz = SRight(sline(i), Len(sline(i)) - 7)
            End If
        Next i


        ' Every coordinate array gets indices 0 to 2, one per axis; each strdata entry also gets
        ' ten format slots.
        ReDim var(maxvar - 1)
        ReDim spher(maxspher - 1)
        For i = 0 To maxspher - 1
            ReDim spher(i).sx(2)
        Next i
        ReDim box(maxbox - 1)
        For i = 0 To maxbox - 1
            ReDim box(i).sx(2)
            ReDim box(i).sw(2)
        Next i
        ReDim tri(maxtri - 1)
        For i = 0 To maxtri - 1
            ReDim tri(i).sx1(2)
            ReDim tri(i).sx2(2)
            ReDim tri(i).sx3(2)
        Next i
        ReDim conn(maxconn - 1)
        For i = 0 To maxconn - 1
            ReDim conn(i).sx1(2)
            ReDim conn(i).sx2(2)
        Next i
        ReDim ball(maxball - 1)
        For i = 0 To maxball - 1
            ReDim ball(i).sx(2)
        Next i
        ReDim poly(maxpoly - 1)
        For i = 0 To maxpoly - 1
            ReDim poly(i).sx(2)
        Next i
        ReDim funcz(maxfuncz - 1)
        ReDim param1(maxparam1 - 1)
        For i = 0 To maxparam1 - 1
            ReDim param1(i).sx(2)
        Next i
        ReDim param2(maxparam2 - 1)
        For i = 0 To maxparam2 - 1
            ReDim param2(i).sx(2)
        Next i
        ReDim strdata(maxstr - 1)
        For i = 0 To maxstr - 1
            ReDim strdata(i).sx(2)
            ReDim strdata(i).format(9)
        Next i

        ' These counts start at zero; the trims after the dispatch loop cut each array to its
        ' count.
        nball = 0
        ntri = 0
        npoly = 0
        nspher = 0
        nbox = 0
        nconn = 0
        nfuncz = 0
        nparam1 = 0
        nparam2 = 0
        nstrdata = 0
        paintmode = 1
        loopmode = 0
        lp = 1
        dispmode = "1"

        ' The right side of each SET is expanded and given a leading space, so " RND " and " NRND
        ' " match whole tokens even at the start. If any SET uses them, setmode becomes 1 and
        ' defvar is not called here.
        setmode = 0
        For i = 0 To nline - 1
            If SLeft(sline(i), 3) = "SET" Then
                pst = SRight(sline(i), Len(sline(i)) - 3)
                pos = InStr(1, pst, "=", CompareMethod.Text)
                pst = " " & set_expr(SRight(pst, Len(pst) - pos))
                pos = InStr(1, pst, " RND ", CompareMethod.Text)
                If pos > 0 Then
                    setmode = 1
                    Exit For
                End If
                pos = InStr(1, pst, " NRND ", CompareMethod.Text)
                If pos > 0 Then
                    setmode = 1
                    Exit For
                End If
            End If
        Next

        If setmode = 0 Then
            ' A defvar failure, such as a definition cycle, aborts the whole load.
            If defvar() = 1 Then GoTo is_error
        End If

        blackmode = 0
        axismode = 0
        cutmode = 0
        noframe = 0
        angle = 0
        starttime = 0
        stoptime = 100000000.0#

        For i = 0 To nline - 1
            ' The generator is reset and reseeded from txtSeed before every line, so each line's
            ' random draws repeat the same sequence for a given seed.
            Rnd(-1)
            Randomize(Val(txtSeed.Text))

            ' From LOOP n until ENDLOOP, n is passed to every parser as lp; outside a loop lp is
            ' 1.
            If SLeft(sline(i), 4) = "LOOP" Then
                lp = Val(SRight(sline(i), Len(sline(i)) - 4))
                loopmode = 1
            ElseIf SLeft(sline(i), 7) = "ENDLOOP" Then
                lp = 1
                loopmode = 0
            End If
            If SLeft(sline(i), 9) = "STARTTIME" Then
                starttime = Val(SRight(sline(i), Len(sline(i)) - 9))
            ElseIf SLeft(sline(i), 8) = "STOPTIME" Then
                stoptime = Val(SRight(sline(i), Len(sline(i)) - 8))
            End If
            If SLeft(sline(i), 6) = "PAINT1" Then
                paintmode = 1
            ElseIf SLeft(sline(i), 6) = "PAINT2" Then
                paintmode = 2
            ElseIf SLeft(sline(i), 6) = "PAINT3" Then
                paintmode = 3
            End If
            If SLeft(sline(i), 4) = "DISP" Then
                dispmode = SRight(sline(i), Len(sline(i)) - 4)
            End If
            ' Parsers run in script order, and a return of 1 from any of them aborts the load.
            If SLeft(sline(i), 4) = "BALL" Then
                flg = get_balldata(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 3) = "TRI" Then
                flg = get_tridata(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 4) = "POLY" Then
                flg = get_polydata(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 5) = "SPHER" Then
                flg = get_spherdata(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 3) = "BOX" Then
                flg = get_boxdata(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 7) = "CONNECT" Then
                flg = get_conndata(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 4) = "FUNC" Then
                flg = get_funczdata(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 6) = "PARAM1" Then
                flg = get_param1(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 6) = "PARAM2" Then
                flg = get_param2(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf UCase(SLeft(sline(i), 6)) = "STRING" Or UCase(SLeft(sline(i), 5)) = "PRINT" Then
                flg = get_strdata(lp, sline(i))
                If flg = 1 Then GoTo is_error
            ElseIf SLeft(sline(i), 5) = "BLACK" Then
                blackmode = 1
            ElseIf SLeft(sline(i), 4) = "AXIS" Then
                axismode = 1
            ElseIf SLeft(sline(i), 7) = "NOFRAME" Then
                noframe = 1
            ElseIf SLeft(sline(i), 7) = "CUTMODE" Then
                cutmode = 1
            ElseIf SLeft(sline(i), 8) = "PLAYBACK" Then
                pst = set_expr(SRight(sline(i), Len(sline(i)) - 8))
                ' The PLAYBACK expression replaces the default of 3600 set at the start.
                playback = valexp(0, pst)
            ElseIf SLeft(sline(i), 5) = "ANGLE" Then
                ' The angle is stored as 30 minus the given value, so ANGLE 10 gives 20.
                angle = -Val(SRight(sline(i), Len(sline(i)) - 5)) + 30
            End If
        Next i

        ' Each array is cut to its used count; a count of 0 leaves an empty array.
        ReDim Preserve ball(nball - 1)
        ReDim Preserve tri(ntri - 1)
        ReDim Preserve poly(npoly - 1)
        ReDim Preserve spher(nspher - 1)
        ReDim Preserve box(nbox - 1)
        ReDim Preserve conn(nconn - 1)
        ReDim Preserve funcz(nfuncz - 1)
        ReDim Preserve param1(nparam1 - 1)
        ReDim Preserve param2(nparam2 - 1)
        ReDim Preserve strdata(nstrdata - 1)

        g_3Dgraphrow = pndisp
        g_3Dgraphcol = 16
        ' Both bounds are inclusive, so the table has pndisp+1 rows and 17 columns.
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        set_data = 0

        Exit Function
is_error:
        Timer2.Stop()
        Timer2.Enabled = False
        set_data = 1
    End Function

    ''' <summary>
    ''' Builds var in two passes: every SET line first, with its value evaluated to a number
    ''' immediately, then every DEFINE line, kept as expression text. Returns 1 and sets g_message
    ''' on failure.
    ''' </summary>
    Private Function defvar() As Integer
        On Error GoTo is_error

        nvar = 0
        Dim i, j, icheck, cnt As Integer
        Dim pst, lnst As String

        For i = 0 To nline - 1
            If SLeft(sline(i), 3) = "SET" Then
                lnst = SRight(sline(i), Len(sline(i)) - 3)
                icheck = InStr(1, lnst, "=", CompareMethod.Text)
                var(nvar).sl = set_expr(SLeft(lnst, icheck - 1))
                ' The numeric result is formatted and given a trailing space, the same token form
                ' that the substitutions below rely on.
                var(nvar).sr = Format(valexp(0, set_expr(SRight(lnst, Len(lnst) - icheck))), "") & " "
                nvar = nvar + 1
            End If
        Next i

        For i = 0 To nline - 1
            If SLeft(sline(i), 6) = "DEFINE" Then
                lnst = SRight(sline(i), Len(sline(i)) - 6)
                icheck = InStr(1, lnst, "=", CompareMethod.Text)
                var(nvar).sl = set_expr(SLeft(lnst, icheck - 1))
                var(nvar).sr = set_expr(SRight(lnst, Len(lnst) - icheck))
                nvar = nvar + 1
            End If
        Next i

        ' Repeats substitution over the whole table until a pass changes nothing. cnt is checked
        ' after every pass, including the last unchanged one, so more than 10 passes counts as a
        ' cycle. For example, two names defined in terms of each other never settle.
        icheck = 1
        cnt = 0
        Do While icheck > 0
            icheck = 0
            For i = 0 To nvar - 1
                pst = var(i).sr
                For j = 0 To nvar - 1
                    ' The added leading space lets a name at the very start match. The name
                    ' carries its trailing space, so only whole tokens are replaced; SRight then
                    ' removes the added space.
                    pst = change_string(" " & pst, " " & var(j).sl, " " & var(j).sr)
                    pst = SRight(pst, Len(pst) - 1)
                Next j
                If pst <> var(i).sr Then
                    var(i).sr = pst
                    icheck = 1
                End If
            Next i
            cnt = cnt + 1
            If cnt > 10 Then
                GoTo is_error
            End If
        Loop
        defvar = 0
        Exit Function
is_error:
        g_message = "定義に循環の可能性があります。(defvar)"
        defvar = 1
    End Function

    ''' <summary>
    ''' A single pass in table order, with no repetition. It relies on defvar having already
    ''' expanded every value.
    ''' </summary>
    Private Function setvar(ByVal st As String) As String
        Dim i As Integer
        Dim str As String
        str = st

        For i = 0 To nvar - 1
            str = change_string(" " & str, " " & var(i).sl, " " & var(i).sr)
            str = SRight(str, Len(str) - 1)
        Next i

        setvar = str

    End Function

    ''' <summary>
    ''' Replaces each &lt;NAME&gt; placeholder in display text. A variable becomes its expression,
    ''' evaluated with LP and TIME bound and formatted with the next entry of sform. &lt;TIME&gt;
    ''' becomes tim with one decimal, and &lt;LP&gt; becomes the loop number. Unknown names stay as
    ''' written.
    ''' </summary>
    Private Function str_setvar(ByVal st As String, ByVal tim As Double, ByVal ln As Integer, ByVal sform() As String) As String
        Dim i As Integer
        Dim str, vars, pst, rst, lst As String
        Dim first, last As Integer
        Dim vn(1) As String
        Dim vd(1) As Double

        str = st
        vn(0) = "LP"
        vn(1) = "TIME"
        vd(0) = ln
        ' TIME is rounded to one decimal before evaluation, so expressions see the same value that
        ' <TIME> shows.
        vd(1) = Val(Format(tim, "0.0"))

        first = InStr(1, str, "<", CompareMethod.Text)
        Dim count As Integer = 0
        Do While first > 0
            If first > 0 Then
                last = InStr(first, str, ">", CompareMethod.Text)
                If last > 0 Then
                    lst = SLeft(str, first - 1)
                    vars = Mid(str, first + 1, last - first - 1)
                    rst = SRight(str, Len(str) - last)
                    pst = UCase(vars)
                    For i = 0 To nvar - 1
                        ' Names in var keep their trailing space, so one is appended before
                        ' comparing.
                        If pst & " " = var(i).sl Then
                            vars = var(i).sr

                            vars = set_param(vars, 2, vn, vd)
                            vars = Format(valexp(0, vars), sform(count))
                            ' count advances once per matched variable placeholder, so sform lists
                            ' formats in the order those placeholders appear.
                            count = count + 1

                            str = lst & "<" & pst & ">" & rst
                            ' Every occurrence of the same placeholder is replaced at once, but
                            ' only one format entry is consumed.
                            str = change_string(str, "<" & pst & ">", vars)

                            Exit For
                        End If
                    Next i
                    If pst = "TIME" Then
                        str = lst & Format(tim, "0.0") & rst
                    ElseIf pst = "LP" Then
                        str = lst & Format(ln, "0") & rst
                    End If
                End If
            End If
            ' The search restarts one character past the current placeholder position, where the
            ' inserted value now begins.
            first = InStr(first + 1, str, "<", CompareMethod.Text)
        Loop

        str_setvar = str

    End Function


End Class
