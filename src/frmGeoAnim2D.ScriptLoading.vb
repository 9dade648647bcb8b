' Parses the script typed into txtProg into the form's shared scene state before an animation
' runs. set_data splits the text into cleaned lines held in sline, then makes a first pass for
' range and capacity directives and sizes every shape array from those capacities. A second pass
' hands each shape line to its get_* parser together with the current LOOP repeat count; those
' parsers fill the arrays and raise the n* counters reset here, so the sizing must come first.
' Each array is then trimmed to its count, and the result is 0, or 1 when a parser fails or a
' runtime error reaches label_1, which also stops Timer2. Option Compare Text makes every =
' comparison below case-insensitive.
Option Compare Text
Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    Private Function set_data() As Integer
        ' Any runtime error in the body jumps to label_1, so the caller gets 1 instead of an
        ' exception. Examples are CInt on a non-numeric MAX value or a store past an array bound.
        On Error GoTo label_1

        ' Converts the one-based page typed into txtData to a zero-based index: "3" gives 2, and
        ' an empty box gives Val 0, so -1.
        datapage = CInt(Val(txtData.Text) - 1)
        playback = 3600
        pndisp = 0
        ' Room for 101 kept script lines, indices 0 to 100. A 102nd kept line writes past the
        ' bound and ends in label_1.
        ReDim sline(100)

        Dim j1 As Integer
        Dim j2 As Integer

        Dim strA As String = txtProg.Text
        strA = Main.deltopspace(strA)

        Dim strB As String
        Dim retchr As String = Chr(13) + Chr(10)
        ' The appended CRLF terminates the last line, so the split loop below also picks it up.
        strA += retchr
        nline = 0
        Dim j As Integer

        ' Each pass takes the text before the next CRLF and keeps it unless it is empty or starts
        ' with "#". It then drops that line plus its two-character terminator: for "A" CRLF "B"
        ' CRLF, j is 2, "A" is kept, and 6 - 2 - 1 = 3 characters ("B" CRLF) remain.
        j = InStr(1, strA, retchr, CompareMethod.Text)
        Do While j > 0
            strB = SLeft(strA, j - 1)
            If strB <> "" And SLeft(strB, 1) <> "#" Then
                sline(nline) = strB
                sline(nline) = delcomment(sline(nline))
                nline += 1
            End If
            strA = SRight(strA, Len(strA) - j - 1)
            j = InStr(1, strA, retchr, CompareMethod.Text)
        Loop
        ' With no kept lines nline is 0, and the bound -1 leaves an empty array.
        ReDim Preserve sline(nline - 1)
        Dim s As String
        For j1 = 0 To nline - 1
            ' STRING and PRINT lines carry literal text, so they keep their spaces and case.
            ' Instead, doubled quotes and spaces are passed to change_string with the <\dq> and
            ' <\sp> tokens.
            If UCase(SLeft(sline(j1), 6)) = "STRING" _
          Or UCase(SLeft(sline(j1), 5)) = "PRINT" Then
                sline(j1) = change_string(sline(j1), """""", "<\dq>")
                sline(j1) = change_string(sline(j1), " ", "<\sp>")

                sline(j1) = sline(j1) & ""
            Else
                ' Every other line loses its spaces and is upper-cased, so the keyword tests below
                ' match fixed uppercase prefixes with no gaps.
                sline(j1) = DelSpace(sline(j1))
                sline(j1) = UCase(sline(j1))
            End If
        Next
        '	''#161005
        For j1 = 0 To nline - 1
            ' change_color runs on every kept line, STRING and PRINT included, after the case and
            ' space handling above.
            sline(j1) = change_color(sline(j1))
        Next

        '#040207
        j2 = 0
        For j1 = 0 To nline - 1
            ' Any occurrence of TIME counts, including inside STARTTIME, STOPTIME or TIMEDATA. So
            ' timeindep is 1 only when the script never contains those letters.
            If InStr(1, UCase(sline(j1)), "TIME", CompareMethod.Text) > 0 Then
                j2 = 1
                Exit For
            End If
        Next
        If j2 = 0 Then
            timeindep = 1
        Else
            timeindep = 0
        End If

        ' Default capacities. The MAX directives below can override each one except maxgrd, which
        ' no directive changes.
        maxvar = 100
        maxgrd = 10
        maxball = 10000
        maxtri = 10000
        maxsqu = 10000
        maxbox = 2000
        maxpoly = 1000
        maxconn = 1000
        maxclip = 100
        maximage = 100
        maxstr = 1000
        maxcircle = 200
        maxparam1 = 50
        maxparam2 = 50

        ''#130305
        maxfunc = 50
        maxcolorz = 10
        maximpfun = 50

        ' First pass: range and capacity directives are read from every line before any array is
        ' sized, so where they sit in the script does not matter.
        For j1 = 0 To nline - 1
            ' RANGEX and RANGEY are tested before plain RANGE because RANGE is a prefix of both.
            ' The text after the keyword is split at the first comma into two strings for
            ' reset_init, with axis code 1, 2 or 0.
            If SLeft(sline(j1), 6) = "RANGEX" Then '	'(*** modified 2005/03/04 ***)
                s = SRight(sline(j1), Len(sline(j1)) - 6)
                j = InStr(s, ",", CompareMethod.Text)
                strA = SLeft(s, j - 1)
                strB = SRight(s, Len(s) - j)
                reset_init(1, strA, strB)
            Else
                If SLeft(sline(j1), 6) = "RANGEY" Then
                    s = SRight(sline(j1), Len(sline(j1)) - 6)
                    j = InStr(s, ",", CompareMethod.Text)
                    strA = SLeft(s, j - 1)
                    strB = SRight(s, Len(s) - j)
                    reset_init(2, strA, strB)
                Else
                    If SLeft(sline(j1), 5) = "RANGE" Then
                        s = SRight(sline(j1), Len(sline(j1)) - 5)
                        j = InStr(s, ",", CompareMethod.Text)
                        strA = SLeft(s, j - 1)
                        strB = SRight(s, Len(s) - j)
                        reset_init(0, strA, strB)
                    End If
                End If
            End If

            ' Each MAX directive converts the rest of the line with CInt. A value that cannot
            ' convert raises an error that ends in label_1, and a later line for the same capacity
            ' overrides an earlier one.
            If SLeft(sline(j1), 6) = "MAXVAR" Then
                maxvar = CInt(SRight(sline(j1), Len(sline(j1)) - 6))
            End If
            If SLeft(sline(j1), 7) = "MAXBALL" Then
                maxball = CInt(SRight(sline(j1), Len(sline(j1)) - 7))
            End If
            If SLeft(sline(j1), 6) = "MAXTRI" Then
                maxtri = CInt(SRight(sline(j1), Len(sline(j1)) - 6))
            End If
            If SLeft(sline(j1), 6) = "MAXSQU" Then
                maxsqu = CInt(SRight(sline(j1), Len(sline(j1)) - 6))
            End If
            If SLeft(sline(j1), 6) = "MAXBOX" Then
                maxbox = CInt(SRight(sline(j1), Len(sline(j1)) - 6))
            End If
            If SLeft(sline(j1), 7) = "MAXPOLY" Then
                maxpoly = CInt(SRight(sline(j1), Len(sline(j1)) - 7))
            End If
            If SLeft(sline(j1), 10) = "MAXCONNECT" Then
                maxconn = CInt(SRight(sline(j1), Len(sline(j1)) - 10))
            End If
            If SLeft(sline(j1), 7) = "MAXCLIP" Then
                maxclip = CInt(SRight(sline(j1), Len(sline(j1)) - 7))
            End If
            If SLeft(sline(j1), 8) = "MAXIMAGE" Then
                maximage = CInt(SRight(sline(j1), Len(sline(j1)) - 8)) '	'(*** modified 2005/02/21 ***)
            End If
            ' MAXSTRING and MAXPRINT both set maxstr, so whichever appears later wins.
            If SLeft(sline(j1), 9) = "MAXSTRING" Then
                maxstr = CInt(SRight(sline(j1), Len(sline(j1)) - 9))
            Else
                If SLeft(sline(j1), 8) = "MAXPRINT" Then '	'(*** modified 2005/02/21 ***)
                    maxstr = CInt(SRight(sline(j1), Len(sline(j1)) - 8))
                End If
            End If
            If SLeft(sline(j1), 9) = "MAXCIRCLE" Then '	'(*** modified 2005/03/04 ***)
                maxcircle = CInt(SRight(sline(j1), Len(sline(j1)) - 9))
            End If

            If SLeft(sline(j1), 9) = "MAXPARAM1" Then
                maxparam1 = CInt(SRight(sline(j1), Len(sline(j1)) - 9))
            End If

            If SLeft(sline(j1), 9) = "MAXPARAM2" Then
                maxparam2 = CInt(SRight(sline(j1), Len(sline(j1)) - 9))
            End If

            If SLeft(sline(j1), 7) = "MAXFUNC" Then
                maxfunc = CInt(SRight(sline(j1), Len(sline(j1)) - 7))
            End If

            If SLeft(sline(j1), 9) = "MAXCOLORZ" Then
                maxcolorz = CInt(SRight(sline(j1), Len(sline(j1)) - 9))
            End If

            If SLeft(sline(j1), 9) = "MAXIMPFUN" Then
                maximpfun = CInt(SRight(sline(j1), Len(sline(j1)) - 9))
            End If

        Next

        ' Arrays are allocated from the final capacities. This has to happen before the second
        ' pass, whose get_* parsers write into them.
        ReDim var(maxvar - 1)
        ReDim grd(maxgrd - 1)

        '	''#090705
        ReDim circle(maxcircle - 1)
        For j1 = 0 To maxcircle - 1
            ' Each element's sx gets bounds 0 to 1, so two slots. The nested arrays of the other
            ' shapes below are sized the same way.
            ReDim circle(j1).sx(1)
        Next

        ReDim box(maxbox - 1)
        For j1 = 0 To maxbox - 1
            ReDim box(j1).sx(1)
            ReDim box(j1).sw(1)

        Next
        ReDim tri(maxtri - 1)
        For j1 = 0 To maxtri - 1
            ReDim tri(j1).sx1(1)
            ReDim tri(j1).sx2(1)
            ReDim tri(j1).sx3(1)

        Next
        ReDim squ(maxsqu - 1)
        For j1 = 0 To maxsqu - 1
            ReDim squ(j1).sx1(1)
            ReDim squ(j1).sx2(1)
            ReDim squ(j1).sx3(1)
            ReDim squ(j1).sx4(1)

        Next
        ReDim conn(maxconn - 1)
        For j1 = 0 To maxconn - 1
            ReDim conn(j1).sx1(1)
            ReDim conn(j1).sx2(1)

        Next
        ReDim clip(maxclip - 1)
        For j1 = 0 To maxclip - 1
            ReDim clip(j1).sx(1)
        Next

        ReDim image(maximage - 1)
        For j1 = 0 To maximage - 1
            ReDim image(j1).sx(1)

        Next

        ReDim ball(maxball - 1)
        For j1 = 0 To maxball - 1
            ReDim ball(j1).sx(1)
        Next

        ReDim poly(maxpoly - 1)
        For j1 = 0 To maxpoly - 1
            ReDim poly(j1).sx(1)
        Next
        ReDim func(maxfunc - 1)
        ReDim impfun(maximpfun - 1)
        ReDim colorz(maxcolorz - 1)
        ReDim param1(maxparam1 - 1)
        For j1 = 0 To maxparam1 - 1

            ReDim param1(j1).sx(1)
        Next


        ReDim param2(maxparam2 - 1)
        For j1 = 0 To maxparam2 - 1
            ReDim param2(j1).sx(1)
        Next

        ReDim strdata(maxstr - 1)
        For j1 = 0 To maxstr - 1
            ReDim strdata(j1).sx(1)
            ' format gets ten slots, indices 0 to 9.
            ReDim strdata(j1).format(9)

        Next

        ' The counters restart at zero, so the parsers fill from the first element on every call
        ' of set_data.
        ngrd = 0
        nball = 0
        ntri = 0
        nsqu = 0
        npoly = 0
        ncircle = 0
        nclip = 0
        nimage = 0
        nbox = 0
        nconn = 0
        nfunc = 0
        ncolorz = 0

        nparam1 = 0
        nparam2 = 0
        nstrdata = 0
        nimpfun = 0
        loopmode = 0
        Dim ntimes As Integer = 1
        setmode = 0
        dispmode = "1"
        ' A SET line whose right-hand side, after set_expr, contains the word RND or NRND sets
        ' setmode to 1 and stops the scan. The leading space lets a token at the very start still
        ' match " RND ".
        For j1 = 0 To nline - 1
            If SLeft(sline(j1), 3) = "SET" Then
                s = SRight(sline(j1), Len(sline(j1)) - 3)
                j = InStr(1, s, "=", CompareMethod.Text)
                s = " " & set_expr(SRight(s, Len(s) - j))
                j = InStr(1, s, " RND ", CompareMethod.Text)
                If j > 0 Then
                    setmode = 1
                    Exit For
                End If
                j = InStr(1, s, " NRND ", CompareMethod.Text)
                If j > 0 Then
                    setmode = 1
                    Exit For
                End If

            End If
        Next
        ' defvar runs only when no SET uses random values, and its result 1 is treated as a
        ' failure.
        If setmode = 0 Then
            If defvar() = 1 Then GoTo label_1
        End If

        blackmode = 0 '	'(*** modified 2005/05/04 ***)
        axismode = 0
        paintmode = 1
        dispord = 0

        tdmode = 0
        zdiv = Val(txtDiv.Text)
        '#010711
        starttime = 0
        stoptime = 100000000
        ' Second pass, in script order. A LOOP count affects only the lines after it, while for
        ' STARTTIME, STOPTIME, DISP, PAINT and PLAYBACK the last occurrence wins.
        For j1 = 0 To nline - 1
            ' Rnd(-1) followed by Randomize with the same seed restarts the generator at the same
            ' point. As a result, each line's parser starts from the same random sequence fixed by
            ' txtSeed.
            Rnd(-1)
            Randomize(Val(txtSeed.Text)) '#070905

            If SLeft(sline(j1), 4) = "LOOP" Then
                ' LOOP n sets the repeat count passed to each shape parser until ENDLOOP restores
                ' 1. Val gives 0 when the count is missing.
                ntimes = CInt(Val(SRight(sline(j1), Len(sline(j1)) - 4)))
                loopmode = 1
            ElseIf SLeft(sline(j1), 7) = "ENDLOOP" Then
                ntimes = 1
                loopmode = 0
            End If
            '#010711
            If SLeft(sline(j1), 9) = "STARTTIME" Then
                starttime = Val(SRight(sline(j1), Len(sline(j1)) - 9))
            ElseIf SLeft(sline(j1), 8) = "STOPTIME" Then
                stoptime = Val(SRight(sline(j1), Len(sline(j1)) - 8))
            End If

            If SLeft(sline(j1), 6) = "PAINT1" Then
                paintmode = 1
            ElseIf SLeft(sline(j1), 6) = "PAINT2" Then
                paintmode = 2
            ElseIf SLeft(sline(j1), 6) = "PAINT3" Then
                paintmode = 3
            End If

            If SLeft(sline(j1), 4) = "DISP" Then
                dispmode = SRight(sline(j1), Len(sline(j1)) - 4)
            End If
            If SLeft(sline(j1), 4) = "GRID" Then
                ' get_griddata takes no repeat count, unlike the shape parsers below.
                j = get_griddata(sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            End If
            If SLeft(sline(j1), 8) = "TIMEDATA" Then
                tdmode = 1
            End If
            ' Only the first matching prefix in this chain is handled for a line.
            If SLeft(sline(j1), 4) = "BALL" Then
                j = get_balldata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 3) = "TRI" Then
                j = get_tridata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 3) = "SQU" Then
                j = get_squdata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 4) = "POLY" Then
                j = get_polydata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 6) = "CIRCLE" Then
                j = get_circledata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 3) = "BOX" Then

                j = get_boxdata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If

            ElseIf SLeft(sline(j1), 7) = "CONNECT" Then

                j = get_conndata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 4) = "CLIP" Then
                j = get_clipdata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 5) = "IMAGE" Then
                j = get_imagedata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If

                ''#130305
            ElseIf SLeft(sline(j1), 4) = "FUNC" Then
                j = get_funcdata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If

            ElseIf SLeft(sline(j1), 6) = "IMPFUN" Then
                j = get_impfundata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If

                ''#240525
            ElseIf SLeft(sline(j1), 6) = "COLORZ" Then
                j = get_colorzdata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If

            ElseIf SLeft(sline(j1), 7) = "PARAM1R" Then
                j = get_param1(ntimes, sline(j1), 1)
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 6) = "PARAM1" Then
                j = get_param1(ntimes, sline(j1), 0)
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 7) = "PARAM2R" Then
                j = get_param2(ntimes, sline(j1), 1)
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 6) = "PARAM2" Then
                j = get_param2(ntimes, sline(j1), 0)
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf UCase(SLeft(sline(j1), 6)) = "STRING" _
          Or UCase(SLeft(sline(j1), 5)) = "PRINT" Then
                j = get_strdata(ntimes, sline(j1))
                If j = 1 Then
                    GoTo label_1
                End If
            ElseIf SLeft(sline(j1), 5) = "BLACK" Then
                blackmode = 1
            ElseIf SLeft(sline(j1), 4) = "AXIS" Then '	'(*** modified 2004/08/18 ***)
                axismode = 1
            ElseIf SLeft(sline(j1), 8) = "PLAYBACK" Then
                ' PLAYBACK's argument is an expression: set_expr prepares it and valexp(0, ...)
                ' evaluates it, replacing the 3600 default.
                s = set_expr(SRight(sline(j1), Len(sline(j1)) - 8))
                playback = valexp(0, s)
            End If
        Next

        ' The Axis check box forces axes on even when the script has no AXIS line.
        If chkAxis.Checked = True Then '	'(*** modified 2004/08/18 ***)
            axismode = 1
        End If

        ' Trims each array to its filled count, and a count of 0 leaves an empty array with bound
        ' -1. grd keeps ngrd + 1 elements, while squ, clip, image and colorz are not trimmed and
        ' keep their full capacity.
        ReDim Preserve grd(ngrd)
        ReDim Preserve ball(nball - 1)
        ReDim Preserve tri(ntri - 1)
        ReDim Preserve poly(npoly - 1)
        '	''#090705
        ReDim Preserve circle(ncircle - 1)
        ReDim Preserve box(nbox - 1)
        ReDim Preserve conn(nconn - 1)
        ReDim Preserve func(nfunc - 1)
        ReDim Preserve impfun(nimpfun - 1)
        ReDim Preserve param1(nparam1 - 1)
        ReDim Preserve param2(nparam2 - 1)
        ReDim Preserve strdata(nstrdata - 1)
        Return (0)
label_1:
        ' The error path halts Timer2 before reporting failure with 1.
        Timer2.Stop()
        Timer2.Enabled = False
        Return (1)
    End Function
End Class
