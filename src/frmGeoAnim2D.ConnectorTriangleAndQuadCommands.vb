' Turns text commands for 2D shapes into entries in the form's shared arrays: param2 for
' parametric functions, conn for connectors between two points, tri for triangles and squ for
' quadrangles. Each parser first splits the argument text into parenthesised coordinate pairs and
' trailing comma fields. It then prepares the coordinate expressions with set_expr and setvar and
' stores `no` copies, filling in per-copy data-grid values and the copy index LP through
' set_param. All four parsers share the form's dispord and pndisp counters and each advances its
' own entry count. Each returns 0 on success, or 1 with g_message set.
Option Compare Text

Imports System.Math

Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    ' Parameters

    ' 陰関数計算 Triangle Data

    ' 陰関数計算 Quadrangle Data

    ' 単数・連結節点座標計算

    ' リンク付きパラメータ関数


    Private Function get_param2(ByVal no As Integer, ByVal st As String,
                                ByVal coord As Integer) As Integer
        ' Builds `no` parametric-function entries from st, reading the text from its first "(" as
        ' "(a,b),c,div1,div2,tr". Any runtime error during parsing or storing, including an index
        ' past the end of param2, jumps to L1. The function then returns 1 with the message about
        ' the param2 limit, whatever the actual cause was.
        On Error GoTo L1

        ' coord=0(直交座標)=1(極座標)

        Dim i, j, k, n As Integer
        Dim stemp As String
        Dim spart(1) As String
        Dim sparx(10) As String
        Dim scoord(1) As String
        Dim sdata As String
        Dim div1 As Integer

        Dim spardata(10) As String
        Dim parpara(10) As Double
        Dim spara(0) As String
        Dim para(0) As Double

        ' The txtDiv value is the fallback for both division counts when the command leaves them
        ' blank; Val gives 0 for non-numeric text.
        div1 = Val(txtDiv.Text)

        ' The seven padding commas give every optional trailing field a comma to end it, so InStr
        ' finds one and missing fields come out as empty strings. For example, "(u,v),c" yields
        ' sparx(2) to sparx(4) = "".
        stemp = st & ",,,,,,,"

        '　第１引数
        n = InStr(1, stemp, "(", CompareMethod.Text)
        ' Keeps the text from the first "(" onward. When inparen gives the position of the
        ' matching ")", "(u,v),c,…" yields n = 5. sparx(0) then becomes "u,v," after the leading
        ' "(" is dropped and a comma is added, and the loop splits it into spart(0) = "u" and
        ' spart(1) = "v".
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(0) = SLeft(stemp, n - 1) & ","
        sparx(0) = SRight(sparx(0), Len(sparx(0)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(0), ",", CompareMethod.Text)
            spart(i) = SLeft(sparx(0), k - 1)
            sparx(0) = SRight(sparx(0), Len(sparx(0)) - k)
        Next
        '　第２引数
        n = n + 1
        ' Polar input is rewritten as Cartesian expressions before any substitution. For example,
        ' radius 2 and angle PI/3 become "(2)*COS(PI/3)" and "(2)*SIN(PI/3)".
        If coord = 1 Then
            scoord(0) = "(" & spart(0) & ")*COS(" & spart(1) & ")"
            scoord(1) = "(" & spart(0) & ")*SIN(" & spart(1) & ")"
            spart(0) = scoord(0)
            spart(1) = scoord(1)
        End If
        ' The fields are read in order: sparx(1) is the c expression, sparx(2) and sparx(3) are
        ' the two division counts, and sparx(4) is the tr expression.
        For i = 1 To 4
            stemp = SRight(stemp, Len(stemp) - n)
            n = InStr(1, stemp, ",", CompareMethod.Text)
            sparx(i) = SLeft(stemp, n - 1)
        Next
        ' With setmode 0 the coordinate expressions are prepared once and reused for every copy.
        ' With setmode 1 they are rebuilt inside the loop after defvar(), so each copy's
        ' expressions see the state defvar leaves at that moment.
        If (setmode = 0) Then
            For j = 0 To 1
                scoord(j) = set_expr(spart(j))
                scoord(j) = setvar(scoord(j))
            Next
        End If
        ' Each pass stores one entry at index nparam2. LP is bound to the copy index i, running
        ' from 0 to no-1, through the one-element spara/para pair.
        For i = 0 To no - 1
            If (setmode = 1) Then
                defvar()
                For j = 0 To 1
                    scoord(j) = set_expr(spart(j))
                    scoord(j) = setvar(scoord(j))
                Next
            End If
            spara(0) = "LP"
            para(0) = i
            ' When a data page is selected, row i+1 of g_grid supplies the fnpar values for copy
            ' i, taken from columns 1 to fnpar. fvpar is not cleared, so copies past g_rownumber
            ' keep the values of the last row loaded, or whatever fvpar held before the call.
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    ' 変数の値
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            For j = 0 To 1
                sdata = scoord(j)
                ' Grid values are substituted first and LP second, both into sdata rather than
                ' scoord. This keeps scoord unsubstituted for the next copy.
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                param2(nparam2).sx(j) = sdata
            Next
            ' The c expression goes through the full chain of set_expr, setvar, grid values and
            ' then LP, so it can vary per copy just like the coordinates.
            sdata = set_expr(sparx(1))
            sdata = setvar(sdata)
            sdata = set_param(sdata, fnpar, fspar, fvpar)
            param2(nparam2).c = set_param(sdata, 1, spara, para)

            ' A blank division count falls back to the txtDiv value. A non-numeric entry becomes 0
            ' through Val.
            If sparx(2) <> "" Then
                param2(nparam2).div1 = Val(sparx(2))
            Else
                param2(nparam2).div1 = div1
            End If
            If sparx(3) <> "" Then
                param2(nparam2).div2 = Val(sparx(3))
            Else
                param2(nparam2).div2 = div1
            End If
            ' tr goes through set_expr even when its field is blank, unlike the triangle and
            ' quadrangle parsers, which store "" for a blank tr.
            sdata = set_expr(sparx(4))
            sdata = setvar(sdata)
            sdata = set_param(sdata, fnpar, fspar, fvpar)
            param2(nparam2).tr = set_param(sdata, 1, spara, para)
            ' paintmode, starttime and stoptime are copied from the form's current settings at
            ' parse time. Later changes to those settings leave entries that are already built
            ' untouched.
            param2(nparam2).paint = paintmode

            ' dispmode goes only through set_expr and setvar, so grid values and LP are never
            ' substituted into it.
            sdata = set_expr(dispmode)
            sdata = setvar(sdata)
            param2(nparam2).dispmode = sdata
            param2(nparam2).starttime = starttime
            param2(nparam2).stoptime = stoptime
            ' pndisp grows by the product of the two division counts; for example, counts of 20
            ' and 30 add 600.
            pndisp = pndisp + param2(nparam2).div1 * param2(nparam2).div2
            ' All four parsers share dispord, so entries of every kind get rising order numbers in
            ' the sequence they are parsed.
            param2(nparam2).ord = dispord
            dispord = dispord + 1
            nparam2 = nparam2 + 1
            ' The limit is checked after the entry has been stored and the counter raised. When
            ' nparam2 passes maxparam2 (e.g. reaching 101 with a limit of 100), control goes to L1
            ' and the function returns 1. Entries stored before that point stay in param2.
            If maxparam2 < nparam2 Then
                GoTo L1
            End If
        Next
        Return 0

L1:
        g_message = "2次元パラメータ関数のデータ設定に問題があります。param2数<" & maxparam2 & " (get_param2)"
        Return 1
    End Function

    Private Function get_conndata(ByVal no As Integer, ByVal st As String) As Integer
        ' Builds `no` connector entries from text read as "(x1,y1),(x2,y2),c,mode,r,nr". Runtime
        ' errors, including an index past the end of conn, jump to L1 and return 1. An unknown
        ' mode returns 1 directly with its own message.
        On Error GoTo L1
        Dim stemp As String
        Dim sparx(10) As String
        Dim spart1(1) As String
        Dim spart2(1) As String
        Dim spara(0) As String
        Dim para(0) As Double
        Dim sdata As String
        Dim i, j, k, n As Integer

        Dim spardata(10) As String
        Dim parpara(10) As Double

        Dim scoord1(1) As String
        Dim scoord2(1) As String

        stemp = st & ",,,,,,,"

        '　第１引数
        n = InStr(1, stemp, "(", CompareMethod.Text)
        ' The first pair is split exactly as in get_param2, giving spart1(0) and spart1(1).
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(0) = SLeft(stemp, n - 1) & ","
        sparx(0) = SRight(sparx(0), Len(sparx(0)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(0), ",", CompareMethod.Text)
            spart1(i) = SLeft(sparx(0), k - 1)
            sparx(0) = SRight(sparx(0), Len(sparx(0)) - k)
        Next
        '　第２引数
        n = n + 1
        ' The second pair is found by searching for the next "(" from just past the first ")".
        ' stemp is then cut to start there, so later positions refer to the shortened text.
        n = InStr(n, stemp, "(", CompareMethod.Text)
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(1) = SLeft(stemp, n - 1) & ","
        sparx(1) = SRight(sparx(1), Len(sparx(1)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(1), ",", CompareMethod.Text)
            spart2(i) = SLeft(sparx(1), k - 1)
            sparx(1) = SRight(sparx(1), Len(sparx(1)) - k)
        Next
        '　第３引数
        n = n + 1
        ' After the two pairs, sparx(2) is c, sparx(3) is mode, sparx(4) is r and sparx(5) is nr.
        For i = 2 To 5
            stemp = SRight(stemp, Len(stemp) - n)
            n = InStr(1, stemp, ",", CompareMethod.Text)
            sparx(i) = SLeft(stemp, n - 1)
        Next
        ' The same once-or-per-copy preparation as get_param2 applies, here to both end points.
        If (setmode = 0) Then
            For j = 0 To 1
                scoord1(j) = set_expr(spart1(j))
                scoord1(j) = setvar(scoord1(j))
                scoord2(j) = set_expr(spart2(j))
                scoord2(j) = setvar(scoord2(j))
            Next
        End If
        For i = 0 To no - 1
            If (setmode = 1) Then
                defvar()
                For j = 0 To 1
                    scoord1(j) = set_expr(spart1(j))
                    scoord1(j) = setvar(scoord1(j))
                    scoord2(j) = set_expr(spart2(j))
                    scoord2(j) = setvar(scoord2(j))
                Next
            End If
            spara(0) = "LP"
            para(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    ' 変数の値
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            ' Both end points get grid values and then LP substituted per copy, into sdata,
            ' leaving scoord1 and scoord2 unchanged for the next copy.
            For j = 0 To 1
                sdata = scoord1(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                conn(nconn).sx1(j) = sdata
            Next
            For j = 0 To 1
                sdata = scoord2(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                conn(nconn).sx2(j) = sdata
            Next
            sdata = set_expr(sparx(2))
            sdata = setvar(sdata)
            sdata = set_param(sdata, fnpar, fspar, fvpar)
            sdata = set_param(sdata, 1, spara, para)
            conn(nconn).c = sdata
            ' nr defaults to 8 when blank. It is set before the mode check because several modes
            ' scale pndisp by it.
            If sparx(5) = "" Then
                conn(nconn).nr = 8
            Else
                conn(nconn).nr = Val(sparx(5))
            End If
            ' A blank mode means mode 1. pndisp grows by an amount set by the mode group: 1 for
            ' modes 1, 2, 11 and 12; 3 for 3, 4, 13 and 14; nr*24+2 for 5, 6 and 15 to 18; nr+3
            ' for 7 and 8; nr*24 for 9, 10, 31 to 34 and 41 to 44; nr*13 for 19 and 20; and 52 for
            ' 21 to 24. With the default nr of 8, mode 5 adds 194, mode 19 adds 104 and mode 7
            ' adds 11.
            If sparx(3) = "" Then
                conn(nconn).mode = 1
                pndisp = pndisp + 1
            Else
                conn(nconn).mode = Val(sparx(3))
                If (conn(nconn).mode = 1 Or conn(nconn).mode = 2 Or conn(nconn).mode = 11 Or conn(nconn).mode = 12) Then
                    pndisp = pndisp + 1
                Else
                    If (conn(nconn).mode = 3 Or conn(nconn).mode = 4 Or conn(nconn).mode = 13 Or conn(nconn).mode = 14) Then
                        pndisp = pndisp + 3
                    Else
                        If (conn(nconn).mode = 5 Or conn(nconn).mode = 6 Or conn(nconn).mode = 15 Or conn(nconn).mode = 16) Then
                            pndisp = pndisp + conn(nconn).nr * 24 + 2
                        Else
                            If (conn(nconn).mode = 7 Or conn(nconn).mode = 8) Then
                                pndisp = pndisp + conn(nconn).nr + 3
                            Else
                                If (conn(nconn).mode = 9 Or conn(nconn).mode = 10) Then
                                    pndisp = pndisp + conn(nconn).nr * 24
                                Else
                                    If (conn(nconn).mode = 17 Or conn(nconn).mode = 18) Then
                                        pndisp = pndisp + conn(nconn).nr * 24 + 2
                                    Else
                                        If (conn(nconn).mode = 19 Or conn(nconn).mode = 20) Then
                                            pndisp = pndisp + conn(nconn).nr * 13
                                        Else
                                            If (conn(nconn).mode = 21 Or conn(nconn).mode = 22 Or conn(nconn).mode = 23 Or conn(nconn).mode = 24) Then
                                                pndisp = pndisp + 52
                                            Else
                                                If (conn(nconn).mode = 31 Or conn(nconn).mode = 32 Or conn(nconn).mode = 33 Or conn(nconn).mode = 34) Then
                                                    pndisp = pndisp + conn(nconn).nr * 24
                                                Else
                                                    If (conn(nconn).mode = 41 Or conn(nconn).mode = 42 Or conn(nconn).mode = 43 Or conn(nconn).mode = 44) Then
                                                        pndisp = pndisp + conn(nconn).nr * 24
                                                    Else
                                                        ' Any other mode ends the call here. The current
                                                        ' entry already holds its points and c, but nconn is
                                                        ' not advanced. Copies stored earlier in the same
                                                        ' call stay counted in nconn, dispord and pndisp.
                                                        g_message = "connectのmodeが違います。(get_conndata)"
                                                        Return 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' A blank r is stored as an empty string and is not passed through set_expr.
            If sparx(4) <> "" Then
                sdata = set_expr(sparx(4))
                sdata = setvar(sdata)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                conn(nconn).r = sdata
            Else
                conn(nconn).r = ""
            End If
            sdata = set_expr(dispmode)
            sdata = setvar(sdata)
            conn(nconn).dispmode = sdata
            conn(nconn).starttime = starttime
            conn(nconn).stoptime = stoptime
            ' Like the other parsers, each connector takes the next dispord value and then
            ' advances nconn. There is no explicit limit check here, so exceeding conn surfaces as
            ' a runtime error caught by L1.
            conn(nconn).ord = dispord
            dispord = dispord + 1
            nconn = nconn + 1
        Next
        Return 0
L1:
        g_message = "connectデータの設定に問題があります。conn数<=" & maxconn & " (get_conndata)"
        Return 1
    End Function

    Private Function get_tridata(ByVal no As Integer, ByVal st As String) As Integer
        ' Builds `no` triangle entries from text read as "(x1,y1),(x2,y2),(x3,y3),c,tr". Runtime
        ' errors, including an index past the end of tri, jump to L0 and return 1.
        On Error GoTo L0
        Dim stemp As String
        Dim sparx(10) As String
        Dim spart1(1) As String
        Dim spart2(1) As String
        Dim spart3(1) As String
        Dim spara(0) As String
        Dim para(0) As Double
        Dim sdata As String
        Dim i, j, k, n As Integer

        Dim scoord1(1) As String
        Dim scoord2(1) As String
        Dim scoord3(1) As String


        stemp = st & ",,,,,,,"

        '　第１引数
        n = InStr(1, stemp, "(", CompareMethod.Text)
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(0) = SLeft(stemp, n - 1) & ","
        sparx(0) = SRight(sparx(0), Len(sparx(0)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(0), ",", CompareMethod.Text)
            spart1(i) = SLeft(sparx(0), k - 1)
            sparx(0) = SRight(sparx(0), Len(sparx(0)) - k)
        Next
        '　第２引数
        n = n + 1
        ' The second and third vertices are each located like the second pair in get_conndata. The
        ' code searches forward for the next "(", cuts stemp there, then splits the text inside
        ' the parentheses into two coordinates.
        n = InStr(n, stemp, "(", CompareMethod.Text)
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(1) = SLeft(stemp, n - 1) & ","
        sparx(1) = SRight(sparx(1), Len(sparx(1)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(1), ",", CompareMethod.Text)
            spart2(i) = SLeft(sparx(1), k - 1)
            sparx(1) = SRight(sparx(1), Len(sparx(1)) - k)
        Next
        '　第３引数
        n = n + 1
        n = InStr(n, stemp, "(", CompareMethod.Text)
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(2) = SLeft(stemp, n - 1) & ","
        sparx(2) = SRight(sparx(2), Len(sparx(2)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(2), ",", CompareMethod.Text)
            spart3(i) = SLeft(sparx(2), k - 1)
            sparx(2) = SRight(sparx(2), Len(sparx(2)) - k)
        Next
        '　第4引数
        n = n + 1
        ' The pair parsing has already used sparx(0) to sparx(2) as scratch, so the trailing
        ' fields land in sparx(3) (c) and sparx(4) (tr).
        For i = 3 To 4
            stemp = SRight(stemp, Len(stemp) - n)
            n = InStr(1, stemp, ",", CompareMethod.Text)
            sparx(i) = SLeft(stemp, n - 1)
        Next
        If (setmode = 0) Then
            For j = 0 To 1
                scoord1(j) = set_expr(spart1(j))
                scoord1(j) = setvar(scoord1(j))
                scoord2(j) = set_expr(spart2(j))
                scoord2(j) = setvar(scoord2(j))
                scoord3(j) = set_expr(spart3(j))
                scoord3(j) = setvar(scoord3(j))
            Next
        End If
        ' Each pass follows the same steps as get_param2: an optional rebuild after defvar,
        ' loading grid row i+1, substituting grid values and LP into all three vertices, and
        ' storing one entry at index ntri.
        For i = 0 To no - 1
            If (setmode = 1) Then
                defvar()
                For j = 0 To 1
                    scoord1(j) = set_expr(spart1(j))
                    scoord1(j) = setvar(scoord1(j))
                    scoord2(j) = set_expr(spart2(j))
                    scoord2(j) = setvar(scoord2(j))
                    scoord3(j) = set_expr(spart3(j))
                    scoord3(j) = setvar(scoord3(j))
                Next
            End If
            spara(0) = "LP"
            para(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    ' 変数の値
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            For j = 0 To 1
                sdata = scoord1(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                tri(ntri).sx1(j) = sdata
            Next
            For j = 0 To 1
                sdata = scoord2(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                tri(ntri).sx2(j) = sdata
            Next
            For j = 0 To 1
                sdata = scoord3(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                tri(ntri).sx3(j) = sdata
            Next
            sdata = set_expr(sparx(3))
            sdata = setvar(sdata)
            sdata = set_param(sdata, fnpar, fspar, fvpar)
            sdata = set_param(sdata, 1, spara, para)
            tri(ntri).c = sdata
            ' A blank tr is stored as an empty string. Otherwise it gets the full chain of
            ' set_expr, setvar, grid values and LP.
            If sparx(4) <> "" Then
                sdata = set_expr(sparx(4))
                sdata = setvar(sdata)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                tri(ntri).tr = set_param(sdata, 1, spara, para)
            Else
                tri(ntri).tr = ""
            End If
            tri(ntri).paint = paintmode
            sdata = set_expr(dispmode)
            sdata = setvar(sdata)
            tri(ntri).dispmode = sdata
            tri(ntri).starttime = starttime
            tri(ntri).stoptime = stoptime
            tri(ntri).ord = dispord
            dispord = dispord + 1
            ' Each triangle adds exactly 1 to pndisp, whatever its size.
            pndisp = pndisp + 1
            ntri = ntri + 1
        Next
        Return 0
L0:
        g_message = "triデータの設定に問題があります。tri数<=" & maxtri & " (get_tridata)"
        Return 1
    End Function

    Private Function get_squdata(ByVal no As Integer, ByVal st As String) As Integer
        ' Builds `no` quadrangle entries from text read as "(x1,y1),(x2,y2),(x3,y3),(x4,y4),c,tr".
        ' Runtime errors, including an index past the end of squ, jump to L0 and return 1.
        On Error GoTo L0
        Dim stemp As String
        Dim sparx(10) As String
        Dim spart1(1) As String
        Dim spart2(1) As String
        Dim spart3(1) As String
        Dim spart4(1) As String
        Dim spara(0) As String
        Dim para(0) As Double
        Dim sdata As String
        Dim i, j, k, n As Integer

        Dim scoord1(1) As String
        Dim scoord2(1) As String
        Dim scoord3(1) As String
        Dim scoord4(1) As String

        stemp = st & ",,,,,,,"

        '　第１引数
        n = InStr(1, stemp, "(", CompareMethod.Text)
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(0) = SLeft(stemp, n - 1) & ","
        sparx(0) = SRight(sparx(0), Len(sparx(0)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(0), ",", CompareMethod.Text)
            spart1(i) = SLeft(sparx(0), k - 1)
            sparx(0) = SRight(sparx(0), Len(sparx(0)) - k)
        Next
        '　第２引数
        n = n + 1
        n = InStr(n, stemp, "(", CompareMethod.Text)
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(1) = SLeft(stemp, n - 1) & ","
        sparx(1) = SRight(sparx(1), Len(sparx(1)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(1), ",", CompareMethod.Text)
            spart2(i) = SLeft(sparx(1), k - 1)
            sparx(1) = SRight(sparx(1), Len(sparx(1)) - k)
        Next
        '　第３引数
        n = n + 1
        n = InStr(n, stemp, "(", CompareMethod.Text)
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(2) = SLeft(stemp, n - 1) & ","
        sparx(2) = SRight(sparx(2), Len(sparx(2)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(2), ",", CompareMethod.Text)
            spart3(i) = SLeft(sparx(2), k - 1)
            sparx(2) = SRight(sparx(2), Len(sparx(2)) - k)
        Next
        '　第4引数
        n = n + 1
        ' The fourth vertex is located the same way as the second and third: the code searches for
        ' the next "(" from just past the previous ")".
        n = InStr(n, stemp, "(", CompareMethod.Text)
        stemp = SRight(stemp, Len(stemp) - n + 1)
        n = inparen(stemp)
        sparx(3) = SLeft(stemp, n - 1) & ","
        sparx(3) = SRight(sparx(3), Len(sparx(3)) - 1)
        For i = 0 To 1
            k = InStr(1, sparx(3), ",", CompareMethod.Text)
            spart4(i) = SLeft(sparx(3), k - 1)
            sparx(3) = SRight(sparx(3), Len(sparx(3)) - k)
        Next
        '　第5引数
        n = n + 1
        ' The four pairs have used sparx(0) to sparx(3) as scratch, so c lands in sparx(4) and tr
        ' in sparx(5).
        For i = 4 To 5
            stemp = SRight(stemp, Len(stemp) - n)
            n = InStr(1, stemp, ",", CompareMethod.Text)
            sparx(i) = SLeft(stemp, n - 1)
        Next
        If (setmode = 0) Then
            For j = 0 To 1
                scoord1(j) = set_expr(spart1(j))
                scoord1(j) = setvar(scoord1(j))
                scoord2(j) = set_expr(spart2(j))
                scoord2(j) = setvar(scoord2(j))
                scoord3(j) = set_expr(spart3(j))
                scoord3(j) = setvar(scoord3(j))
                scoord4(j) = set_expr(spart4(j))
                scoord4(j) = setvar(scoord4(j))
            Next
        End If
        ' Each pass follows the same steps as the triangle loop, extended to four vertices, and
        ' stores one entry at index nsqu.
        For i = 0 To no - 1
            If (setmode = 1) Then
                defvar()
                For j = 0 To 1
                    scoord1(j) = set_expr(spart1(j))
                    scoord1(j) = setvar(scoord1(j))
                    scoord2(j) = set_expr(spart2(j))
                    scoord2(j) = setvar(scoord2(j))
                    scoord3(j) = set_expr(spart3(j))
                    scoord3(j) = setvar(scoord3(j))
                    scoord4(j) = set_expr(spart4(j))
                    scoord4(j) = setvar(scoord4(j))
                Next
            End If
            spara(0) = "LP"
            para(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    ' 変数の値
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            For j = 0 To 1
                sdata = scoord1(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                squ(nsqu).sx1(j) = sdata
            Next
            For j = 0 To 1
                sdata = scoord2(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                squ(nsqu).sx2(j) = sdata
            Next
            For j = 0 To 1
                sdata = scoord3(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                squ(nsqu).sx3(j) = sdata
            Next
            For j = 0 To 1
                sdata = scoord4(j)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                sdata = set_param(sdata, 1, spara, para)
                squ(nsqu).sx4(j) = sdata
            Next
            sdata = set_expr(sparx(4))
            sdata = setvar(sdata)
            sdata = set_param(sdata, fnpar, fspar, fvpar)
            sdata = set_param(sdata, 1, spara, para)
            squ(nsqu).c = sdata
            ' As with triangles, a blank tr is stored as "" rather than being built into an
            ' expression.
            If sparx(5) <> "" Then
                sdata = set_expr(sparx(5))
                sdata = setvar(sdata)
                sdata = set_param(sdata, fnpar, fspar, fvpar)
                squ(nsqu).tr = set_param(sdata, 1, spara, para)
            Else
                squ(nsqu).tr = ""
            End If
            squ(nsqu).paint = paintmode
            sdata = set_expr(dispmode)
            sdata = setvar(sdata)
            squ(nsqu).dispmode = sdata
            squ(nsqu).starttime = starttime
            squ(nsqu).stoptime = stoptime
            squ(nsqu).ord = dispord
            dispord = dispord + 1
            ' Each quadrangle adds exactly 1 to pndisp, the same as a triangle.
            pndisp = pndisp + 1
            nsqu = nsqu + 1
        Next
        Return 0
L0:
        g_message = "squデータの設定に問題があります。squ数<=" & maxsqu & " (get_squdata)"
        Return 1
    End Function


End Class
