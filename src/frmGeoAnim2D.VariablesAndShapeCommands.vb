' Builds a table of user variables from the script's SET and DEFINE lines and fills text
' placeholders from it. It also loads the column names of a chosen data page as file variables and
' expands shape commands into records for balls, circles, polygons and boxes. defvar fills var and
' resolves nested definitions, and setvar and str_setvar then read that table. get_filevar sets
' datapage, fnpar and the file-variable name arrays, which each shape function reads while
' stepping LP from 0 to no-1 and taking one grid row per shape. Shape fields stay as expression
' text, and each shape function appends at its current count and advances the shared dispord and
' pndisp. defvar, get_filevar and the shape functions return 1 with a message in g_message on
' failure.
Option Compare Text

Imports System.Math
Imports System.Drawing.Drawing2D

Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds var from scratch: every SET entry first, then every DEFINE entry, each stored as a
    ''' name text sl and a body text sr. Returns 0, or 1 with g_message set when the bodies keep
    ''' changing too long or any runtime error occurs.
    ''' </summary>
    Private Function defvar() As Integer
        On Error GoTo jumperror
        Dim i, j As Integer
        Dim stmp As String
        Dim findpos As Integer
        Dim nc, k As Integer
        Dim lineleft As String

        nvar = 0
        For i = 0 To nline - 1
            ' Under Option Compare Text this prefix test also accepts lowercase set, and the same
            ' holds for DEFINE below.
            If SLeft(sline(i), 3) = "SET" Then
                lineleft = SRight(sline(i), Len(sline(i)) - 3)
                findpos = InStr(1, lineleft, "=", CompareMethod.Text)
                [var](nvar).sl = Mutil.set_expr(SLeft(lineleft, findpos - 1))
                ' SET bodies are evaluated once here, so sr holds a number as text, e.g. a body
                ' 2*3 stores "6 "; the added space keeps the value delimited for later whole-token
                ' replacement.
                [var](nvar).sr = Format(Mutil.valexp(0, Mutil.set_expr(SRight(lineleft, Len(lineleft) - findpos))), "") & " "
                nvar += 1
            End If
        Next

        For i = 0 To nline - 1
            If SLeft(sline(i), 6) = "DEFINE" Then
                lineleft = SRight(sline(i), Len(sline(i)) - 6)
                findpos = InStr(1, lineleft, "=", CompareMethod.Text)
                [var](nvar).sl = Mutil.set_expr(SLeft(lineleft, findpos - 1))
                ' DEFINE bodies stay unevaluated text, so they can still mention LP, file
                ' variables or other names that are filled in later, wherever the body is used.
                [var](nvar).sr = Mutil.set_expr(SRight(lineleft, Len(lineleft) - findpos))
                nvar += 1
            End If
        Next

        ' Repeats full substitution passes over every body until a pass changes nothing; k flags a
        ' change in the current pass and nc counts passes.
        k = 1
        nc = 0
        While k > 0
            k = 0
            For i = 0 To nvar - 1
                stmp = [var](i).sr
                For j = 0 To nvar - 1
                    ' A space goes in front of both the text and the name, so a name matches only
                    ' where it starts a space-delimited token; with sl ending in a space, "A "
                    ' cannot hit inside "AB ". The extra leading space is stripped again on the
                    ' next line.
                    stmp = change_string(" " & stmp, " " & [var](j).sl, " " & [var](j).sr)
                    stmp = SRight(stmp, Len(stmp) - 1)
                Next
                ' Bodies updated earlier in the same pass are already used by later ones, so a
                ' chain of definitions can settle in fewer passes than its depth.
                If stmp <> [var](i).sr Then
                    [var](i).sr = stmp
                    k = 1
                End If
            Next
            nc += 1
            ' The check runs after every pass whether or not it changed anything, so reaching an
            ' eleventh pass, even one that only confirms no change, is reported. A pair where A's
            ' body names B and B's body names A keeps growing on each pass and always ends here.
            If nc > 10 Then
                GoTo jumperror
            End If
        End While
        Return 0

jumperror:
        g_message = "定義の循環の可能性があります。(defvar)"
        Return 1
    End Function

    ''' <summary>
    ''' Applies every var entry once, in table order, with the same space-delimited whole-token
    ''' matching as defvar. One pass is enough only because defvar has already expanded names inside
    ''' the bodies, so defvar must have run first.
    ''' </summary>
    Private Function setvar(ByVal st As String) As String
        Dim stmp As String
        Dim i As Integer
        stmp = st
        For i = 0 To nvar - 1
            stmp = change_string(" " & stmp, " " & [var](i).sl, " " & [var](i).sr)
            stmp = SRight(stmp, Len(stmp) - 1)
        Next
        Return stmp
    End Function

    ''' <summary>
    ''' Fills &lt;NAME&gt; placeholders in display text st. A NAME found in var is evaluated with LP
    ''' set to ln and TIME to the rounded tim, then formatted with sform(j), where j counts matched
    ''' placeholders from the left, so sform needs an entry for each match. &lt;TIME&gt; and
    ''' &lt;LP&gt; are written directly; unknown names stay as they are.
    ''' </summary>
    Private Function str_setvar(ByVal st As String, ByVal tim As Double, ByVal ln As Integer, ByVal sform() As String) As String
        Dim i, j As Integer
        Dim lft, str1, variable, str2, valstring As String
        Dim ifind, ifind2 As Integer
        Dim spar(1) As String
        Dim vpar(1) As Double
        Dim rstr As String
        rstr = st
        spar(0) = "LP"
        spar(1) = "TIME"
        vpar(0) = ln
        ' Format then Val rounds the time to one decimal, e.g. 1.26 becomes 1.3, so expressions
        ' see the same time that the text shows.
        vpar(1) = Val(Format(tim, "0.0"))
        ifind = InStr(1, rstr, "<", CompareMethod.Text)
        j = 0
7:      If ifind > 0 Then
            ifind2 = InStr(ifind, rstr, ">", CompareMethod.Text)
            If ifind2 > 0 Then
                lft = SLeft(rstr, ifind - 1)
                str1 = Mid(rstr, ifind + 1, ifind2 - ifind - 1)
                str2 = SRight(rstr, Len(rstr) - ifind2)
                variable = UCase(str1)
                For i = 0 To nvar - 1
                    If (variable & " ") = [var](i).sl Then
                        valstring = [var](i).sr
                        valstring = Mutil.set_param(valstring, 2, spar, vpar)
                        valstring = Format(Mutil.valexp(0, valstring), sform(j))
                        j += 1
                        ' The tag is rebuilt in upper case so it matches the search text handed to
                        ' change_string on the next line.
                        rstr = lft & "<" & variable & ">" & str2
                        rstr = change_string(rstr, "<" & variable & ">", valstring)
                        Exit For
                    End If
                Next
                ' These branches rebuild the text from the saved lft and str2, e.g. "t=<TIME>"
                ' with tim 2.04 becomes "t=2.0", and "n=<LP>" with ln 3 becomes "n=3".
                If variable = "TIME" Then
                    rstr = lft & Format(tim, "0.0") & str2
                ElseIf variable = "LP" Then
                    rstr = lft & Format(ln, "0") & str2
                End If
            End If
            ' Searching from one past the current '<' keeps an unknown tag from being found again,
            ' so the loop moves on to the next '<'.
            ifind = InStr(ifind + 1, rstr, "<", CompareMethod.Text)
            GoTo 7
        End If
        Return rstr
    End Function

    ''' <summary>
    ''' Prepares file-variable names from the header row (row 0 of g_grid) of the page chosen in
    ''' txtData. Returns 0, or 1 with g_message set on a runtime error.
    ''' </summary>
    Private Function get_filevar() As Integer
        Dim i As Integer
        Dim ftmp As String


        On Error GoTo jumperr
        ' txtData holds a 1-based page number: "2" gives index 1, while an empty or non-numeric
        ' box gives -1 and returns at once without touching fnpar or the name arrays.
        datapage = Val(txtData.Text) - 1

        If datapage < 0 Then
            Return 0
        End If

        ' Grid column 0 is skipped; variables come from columns 1 to fnpar of the page.
        fnpar = g_colnumber(datapage)

        ' ReDim without Preserve resets the value arrays to zero, so no values from an earlier
        ' page carry over; with fnpar 0 the upper bound is -1 and the arrays are empty.
        ReDim fspar(fnpar - 1)
        ReDim fvpar(fnpar - 1)
        ReDim fspar2(fnpar - 1)
        ReDim fvpar2(fnpar - 1)
        For i = 0 To fnpar - 1
            ftmp = g_grid(datapage, 0, i + 1)
            ' A blank header falls back to a position name, e.g. an unnamed third column becomes
            ' $VAR3 and &VAR3, while a header x becomes $X and &X.
            If ftmp = "" Then
                fspar(i) = "$VAR" & Format(i + 1, "")
                fspar2(i) = "&VAR" & Format(i + 1, "")
            Else
                fspar(i) = "$" & UCase(g_grid(datapage, 0, i + 1))
                fspar2(i) = "&" & UCase(g_grid(datapage, 0, i + 1))
            End If
        Next

        Return 0

' Assigning the function name sets the 1 that the function returns once it runs off its end.
jumperr:
        get_filevar = 1
        g_message = "ファイル変数の取得に問題があります。(get_filevar)"
    End Function

    ''' <summary>
    ''' Expands a ball command st into no ball records appended at nball. st carries a parenthesised
    ''' center pair, then radius, color and an optional tr field, separated by commas. Returns 0, or
    ''' 1 with g_message set on any runtime error; records added before the error stay counted.
    ''' </summary>
    Private Function get_balldata(ByVal no As Integer, ByVal st As String) As Integer
        Dim tx As String
        Dim sbr(10) As String
        Dim sbr2(2) As String
        Dim i, j As Integer
        Dim ftmp As String
        Dim ifind As Integer
        Dim ifind2 As Integer
        Dim spar(10) As String
        Dim vpar(10) As Double
        Dim spar2(0) As String
        Dim vpar2(0) As Double
        Dim spar3(1) As String


        On Error GoTo jumperr

        'balldata の array
        '0 -- center
        '1 -- r
        '2 -- color
        '3 -- proparty

        tx = st & ",,,,,"

        ' The commas appended to tx above make omitted trailing fields come out as empty strings
        ' instead of InStr returning 0.
        ifind = InStr(1, tx, "(", CompareMethod.Text)
        tx = SRight(tx, Len(tx) - ifind + 1)
        ' inparen's result is taken as the end of the center group: the text before it, minus the
        ' leading '(', gets a comma added so both coordinates split the same way.
        ifind = inparen(tx)
        sbr(0) = SLeft(tx, ifind - 1) & ","
        sbr(0) = SRight(sbr(0), Len(sbr(0)) - 1)

        For i = 0 To 1
            ifind2 = InStr(1, sbr(0), ",", CompareMethod.Text)
            sbr2(i) = SLeft(sbr(0), ifind2 - 1)
            sbr(0) = SRight(sbr(0), Len(sbr(0)) - ifind2)
        Next 
        ' Stepping one past that position also drops the comma after the group. Example:
        ' P(1,2),3,4 is cut to (1,2),3,4,,,,, and with 5 for the ')', sbr2 gets 1 and 2 and the
        ' loop gives sbr(1)=3, sbr(2)=4, sbr(3)="".
        ifind += 1

        For i = 1 To 3
            tx = SRight(tx, Len(tx) - ifind)
            ifind = InStr(1, tx, ",", CompareMethod.Text)
            sbr(i) = SLeft(tx, ifind - 1)
        Next


        ' setmode 0 expands defined variables in the center once for all shapes; setmode 1 reruns
        ' defvar for each shape, so SET values are evaluated afresh per shape.
        If setmode = 0 Then '先に変数を設定
            For j = 0 To 1
                spar3(j) = Mutil.set_expr(sbr2(j))
                spar3(j) = setvar(spar3(j))                    '変数の設定(defined)
            Next
        End If
        For i = 0 To no - 1
            If setmode = 1 Then '毎回変数を設定
                defvar()
                For j = 0 To 1
                    spar3(j) = Mutil.set_expr(sbr2(j))
                    spar3(j) = setvar(spar3(j))                    '変数の設定(defined)
                Next
            End If
            ' LP is the 0-based index of the shape within this command.
            spar2(0) = "LP"
            vpar2(0) = i

            ' Row i+1 of the data page feeds shape i; past the last row, fvpar keeps whatever
            ' values it last held.
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            ' Each field is expanded in a fixed order: defined variables, then $ file variables,
            ' then LP. A DEFINE body that mentions LP or a file column therefore receives this
            ' shape's values.
            For j = 0 To 1 'center 
                ftmp = spar3(j)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定

                ftmp = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

                ball(nball).sx(j) = ftmp
            Next
            ftmp = Mutil.set_expr(sbr(1)) 'r
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            ball(nball).r = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

            ftmp = Mutil.set_expr(sbr(2)) 'c
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            ball(nball).c = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定


            ' An omitted tr field is stored as an empty string rather than expanded.
            If sbr(3) <> "" Then
                ftmp = Mutil.set_expr(sbr(3)) 'tr
                ftmp = setvar(ftmp)                '変数の設定(defined)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
                ball(nball).tr = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定
            Else
                ball(nball).tr = ""
            End If

            ' The display mode comes from the shared dispmode setting, with defined variables
            ' applied but no file values or LP.
            ftmp = Mutil.set_expr(dispmode)       'dispmode
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ball(nball).dispmode = ftmp

            ball(nball).starttime = starttime
            ball(nball).stoptime = stoptime
            ' dispord gives each shape one drawing order number across all four shape types.
            ball(nball).ord = dispord
            dispord += 1
            nball += 1
            pndisp += 1
        Next

        Return 0

jumperr:
        g_message = "balldata の設定に問題があります。ball数<=" & maxball & " (get_balldata)"
        Return 1
    End Function

    ''' <summary>
    ''' Uses the same parsing and expansion as get_balldata, for circles with radius, color and
    ''' optional ratio, theta and tr after the center, plus the current paintmode.
    ''' </summary>
    Private Function get_circledata(ByVal no As Integer, ByVal st As String) As Integer
        Dim tx As String
        Dim sbr(10) As String
        Dim sbr2(1) As String
        Dim i, j As Integer
        Dim ftmp As String
        Dim ifind As Integer
        Dim ifind2 As Integer
        Dim spar(10) As String
        Dim vpar(10) As Double
        Dim spar2(0) As String
        Dim vpar2(0) As Double
        Dim spar3(1) As String
        Dim ndiv As Integer

        On Error GoTo jumperr

        'circledata の array
        '0 -- center
        '1 -- r
        '2 -- color
        '3 -- ratio
        '4 -- theta
        '5 -- proparty

        ndiv = Val(txtDiv.Text) + 1

        ' Nine padding commas cover the five trailing fields when they are left out.
        tx = st & ",,,,,,,,,"

        ifind = InStr(1, tx, "(", CompareMethod.Text)
        tx = SRight(tx, Len(tx) - ifind + 1)
        ifind = inparen(tx)
        sbr(0) = SLeft(tx, ifind - 1) & ","
        sbr(0) = SRight(sbr(0), Len(sbr(0)) - 1)

        For i = 0 To 1
            ifind2 = InStr(1, sbr(0), ",", CompareMethod.Text)
            sbr2(i) = SLeft(sbr(0), ifind2 - 1)
            sbr(0) = SRight(sbr(0), Len(sbr(0)) - ifind2)
        Next
        ifind += 1

        For i = 1 To 5
            tx = SRight(tx, Len(tx) - ifind)
            ifind = InStr(1, tx, ",", CompareMethod.Text)
            sbr(i) = SLeft(tx, ifind - 1)
        Next

        If setmode = 0 Then '先に変数を設定
            For j = 0 To 1
                spar3(j) = Mutil.set_expr(sbr2(j))
                spar3(j) = setvar(spar3(j))                    '変数の設定(defined)
            Next
        End If
        For i = 0 To no - 1
            If setmode = 1 Then '毎回変数を設定
                defvar()
                For j = 0 To 1
                    spar3(j) = Mutil.set_expr(sbr2(j))
                    spar3(j) = setvar(spar3(j))                    '変数の設定(defined)
                Next
            End If
            spar2(0) = "LP"
            vpar2(0) = i

            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            For j = 0 To 1 'center 
                ftmp = spar3(j)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定

                ftmp = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

                circle(ncircle).sx(j) = ftmp
            Next
            ftmp = Mutil.set_expr(sbr(1)) 'r
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            circle(ncircle).r = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

            ftmp = Mutil.set_expr(sbr(2)) 'c
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            circle(ncircle).c = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定


            ' Ratio, theta and tr are optional; each one left out is stored as an empty string.
            If sbr(3) <> "" Then
                ftmp = Mutil.set_expr(sbr(3)) 'ratio
                ftmp = setvar(ftmp)                '変数の設定(defined)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
                circle(ncircle).ratio = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定
            Else
                circle(ncircle).ratio = ""
            End If

            If sbr(4) <> "" Then
                ftmp = Mutil.set_expr(sbr(4)) 'theta
                ftmp = setvar(ftmp)                '変数の設定(defined)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
                circle(ncircle).theta = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定
            Else
                circle(ncircle).theta = ""
            End If

            If sbr(5) <> "" Then
                ftmp = Mutil.set_expr(sbr(5)) 'tr
                ftmp = setvar(ftmp)                '変数の設定(defined)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
                circle(ncircle).tr = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定
            Else
                circle(ncircle).tr = ""
            End If

            circle(ncircle).paint = paintmode

            ftmp = Mutil.set_expr(dispmode)       'dispmode
            ftmp = setvar(ftmp)                '変数の設定(defined)
            circle(ncircle).dispmode = ftmp

            circle(ncircle).starttime = starttime
            circle(ncircle).stoptime = stoptime
            circle(ncircle).ord = dispord

            dispord += 1
            pndisp += 1
            ncircle += 1
        Next

        Return 0

jumperr:
        g_message = "circledata の設定に問題があります。circle数<=" & maxcircle & " (get_circledata)"
        Return 1
    End Function

    ''' <summary>
    ''' Uses the same parsing and expansion as get_balldata, for poly records with radius, count n,
    ''' color and optional theta and tr after the center, plus the current paintmode.
    ''' </summary>
    Private Function get_polydata(ByVal no As Integer, ByVal st As String) As Integer
        Dim tx As String
        Dim sbr(10) As String
        Dim sbr2(1) As String
        Dim i, j As Integer
        Dim ftmp As String
        Dim ifind As Integer
        Dim ifind2 As Integer
        Dim spar(10) As String
        Dim vpar(10) As Double
        Dim spar2(0) As String
        Dim vpar2(0) As Double
        Dim spar3(1) As String

        On Error GoTo jumperr

        'polydata の array
        '0 -- center
        '1 -- r
        '2 -- Np
        '3 -- color
        '4 -- theta
        '5 -- proparty

        tx = st & ",,,,,,,,,,"

        ifind = InStr(1, tx, "(", CompareMethod.Text)
        tx = SRight(tx, Len(tx) - ifind + 1)
        ifind = inparen(tx)
        sbr(0) = SLeft(tx, ifind - 1) & ","
        sbr(0) = SRight(sbr(0), Len(sbr(0)) - 1)

        For i = 0 To 1
            ifind2 = InStr(1, sbr(0), ",", CompareMethod.Text)
            sbr2(i) = SLeft(sbr(0), ifind2 - 1)
            sbr(0) = SRight(sbr(0), Len(sbr(0)) - ifind2)
        Next
        ifind += 1

        For i = 1 To 5
            tx = SRight(tx, Len(tx) - ifind)
            ifind = InStr(1, tx, ",", CompareMethod.Text)
            sbr(i) = SLeft(tx, ifind - 1)
        Next


        If setmode = 0 Then '先に変数を設定
            For j = 0 To 1
                spar3(j) = Mutil.set_expr(sbr2(j))
                spar3(j) = setvar(spar3(j))                    '変数の設定(defined)
            Next
        End If
        For i = 0 To no - 1
            If setmode = 1 Then '毎回変数を設定
                defvar()
                For j = 0 To 1
                    spar3(j) = Mutil.set_expr(sbr2(j))
                    spar3(j) = setvar(spar3(j))                    '変数の設定(defined)
                Next
            End If
            spar2(0) = "LP"
            vpar2(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            For j = 0 To 1 'center 
                ftmp = spar3(j)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定

                ftmp = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

                poly(npoly).sx(j) = ftmp
            Next
            ftmp = Mutil.set_expr(sbr(1)) 'r
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            poly(npoly).r = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

            ' n is read with Val directly, so it must be a literal number: no variables, file
            ' columns or LP are substituted, e.g. 2*3 gives 2 and a name gives 0.
            poly(npoly).n = Val(sbr(2))

            ftmp = Mutil.set_expr(sbr(3)) 'c
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            poly(npoly).c = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定
            If sbr(4) <> "" Then
                ftmp = Mutil.set_expr(sbr(4))

                ftmp = setvar(ftmp)                '変数の設定(defined)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
                poly(npoly).theta = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定
            Else
                poly(npoly).theta = ""
            End If

            If sbr(5) <> "" Then

                ftmp = Mutil.set_expr(sbr(5)) 'tr
                ftmp = setvar(ftmp)                '変数の設定(defined)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
                poly(npoly).tr = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定
            Else
                poly(npoly).tr = ""
            End If

            poly(npoly).paint = paintmode

            ftmp = Mutil.set_expr(dispmode)       'dispmode
            ftmp = setvar(ftmp)                '変数の設定(defined)
            poly(npoly).dispmode = ftmp

            poly(npoly).starttime = starttime
            poly(npoly).stoptime = stoptime
            poly(npoly).ord = dispord
            dispord += 1
            ' pndisp grows by n here, against one per ball, circle or box, e.g. a poly with n 6
            ' adds 6.
            pndisp += poly(npoly).n
            npoly += 1
        Next

        Return 0

jumperr:
        g_message = "polydata の設定に問題があります。poly数<=" & maxpoly & " (get_polydata)"
        Return 1
    End Function

    ''' <summary>
    ''' Uses the same parsing and expansion as get_balldata, for boxes with an x width, a y width,
    ''' color, theta and tr after the center, plus the current paintmode.
    ''' </summary>
    Private Function get_boxdata(ByVal no As Integer, ByVal st As String) As Integer
        Dim tx As String
        Dim sbr(10) As String
        Dim sbr2(1) As String
        Dim i, j As Integer
        Dim ftmp As String
        Dim ifind As Integer
        Dim ifind2 As Integer
        Dim spar(10) As String
        Dim vpar(10) As Double
        Dim spar2(0) As String
        Dim vpar2(0) As Double
        Dim spar3(1) As String

        On Error GoTo jumperr

        'boxdata の array
        '0 -- center
        '1 -- width (x)
        '2 -- width (y)
        '3 -- color
        '4 -- theta
        '5 -- translate

        tx = st & ",,,,,,,"

        ifind = InStr(1, tx, "(", CompareMethod.Text)
        tx = SRight(tx, Len(tx) - ifind + 1)
        ifind = inparen(tx)
        sbr(0) = SLeft(tx, ifind - 1) & ","
        sbr(0) = SRight(sbr(0), Len(sbr(0)) - 1)

        For i = 0 To 1
            ifind2 = InStr(1, sbr(0), ",", CompareMethod.Text)
            sbr2(i) = SLeft(sbr(0), ifind2 - 1)
            sbr(0) = SRight(sbr(0), Len(sbr(0)) - ifind2)
        Next
        ifind += 1

        For i = 1 To 5
            tx = SRight(tx, Len(tx) - ifind)
            ifind = InStr(1, tx, ",", CompareMethod.Text)
            sbr(i) = SLeft(tx, ifind - 1)
        Next


        If setmode = 0 Then '先に変数を設定
            For j = 0 To 1
                spar3(j) = Mutil.set_expr(sbr2(j))
                spar3(j) = setvar(spar3(j))                    '変数の設定(defined)
            Next
        End If
        For i = 0 To no - 1
            If setmode = 1 Then '毎回変数を設定
                defvar()
                For j = 0 To 1
                    spar3(j) = Mutil.set_expr(sbr2(j))
                    spar3(j) = setvar(spar3(j))                    '変数の設定(defined)
                Next
            End If
            spar2(0) = "LP"
            vpar2(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            For j = 0 To 1 'center 
                ftmp = spar3(j)
                ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定

                ftmp = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

                box(nbox).sx(j) = ftmp
            Next
            ftmp = Mutil.set_expr(sbr(1)) 'width
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            box(nbox).sw(0) = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定
            ftmp = Mutil.set_expr(sbr(2)) 'width
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            box(nbox).sw(1) = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

            ftmp = Mutil.set_expr(sbr(3)) 'c
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            box(nbox).c = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

            ' Unlike the other shapes, theta and tr are always expanded, so an omitted field is
            ' stored as the expansion of empty text rather than being set to an empty string.
            ftmp = Mutil.set_expr(sbr(4)) 'theta
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            box(nbox).theta = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

            ftmp = Mutil.set_expr(sbr(5)) 'tr
            ftmp = setvar(ftmp)                '変数の設定(defined)
            ftmp = Mutil.set_param(ftmp, fnpar, fspar, fvpar) 'ファイル変数の設定
            box(nbox).tr = Mutil.set_param(ftmp, 1, spar2, vpar2)       'パラメータ(i)の設定

            box(nbox).paint = paintmode

            ftmp = Mutil.set_expr(dispmode)       'dispmode
            ftmp = setvar(ftmp)                '変数の設定(defined)
            box(nbox).dispmode = ftmp

            box(nbox).starttime = starttime
            box(nbox).stoptime = stoptime
            box(nbox).ord = dispord
            dispord += 1
            nbox += 1
            pndisp += 1
        Next

        Return 0

jumperr:
        g_message = "boxdata の設定に問題があります。box数<=" & maxbox & " (get_boxdata)"
        Return 1
    End Function

End Class
