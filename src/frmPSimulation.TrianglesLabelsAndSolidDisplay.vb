' Builds and updates the display data of a 3D simulation. get_tridata and get_strdata parse
' triangle and text-label commands into tri and strdata records, one record per loop index LP, and
' get_mcmc draws a Metropolis-Hastings point sample from a density expression into mcmc. The
' parsers store coordinates, colours and modes as expression strings, so the update functions can
' later substitute TIME with tim and evaluate them with valexp. disp_sprel and disp_angle
' re-evaluate scalar view settings, while disp_ball, disp_stldata and disp_tri append one row per
' visible object to g_3Dgraphdata, sharing the counter ndisp. Every function returns 0 on success
' and 1 when its error label is reached.
Option Compare Text

Partial Public Class frmPSimulation
    Inherits Form

#Region "set tridata"

    ''' <summary>
    ''' Expands one triangle command into no consecutive tri records starting at index ntri, with LP
    ''' replaced by 0..no-1, and advances ntri and pndisp by no. Both a runtime error and a record
    ''' count over maxtri jump to lbmaxset, which sets g_message and returns 1.
    ''' </summary>
    Private Function get_tridata(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo lbmaxset

        Dim i As Integer, j As Integer
        Dim s As String
        Dim o(10) As String
        Dim x1(2) As String
        Dim x2(2) As String
        Dim x3(2) As String
        Dim alp(0) As String
        Dim bet(0) As Double
        Dim s1 As String
        Dim po As Integer, po1 As Integer
        Dim stx1(2) As String
        Dim stx2(2) As String
        Dim stx3(2) As String

        ' The trailing commas let the comma searches below still find a delimiter when the
        ' optional last fields are omitted, so a missing transparency field yields an empty o(4)
        ' instead of an error.
        s = st & ",,,,,,,"

        po = InStr(1, s, "(")
        s = SRight(s, Len(s) - po + 1)
        ' Each vertex group runs from its "(" to the position inparen returns. The leading "(" is
        ' dropped and a comma is appended, so each of x, y and z ends with a comma and is cut off
        ' the same way.
        po = inparen(s)
        o(0) = SLeft(s, po - 1) & ","
        o(0) = SRight(o(0), Len(o(0)) - 1)
        For i = 0 To 2      'x1,y1,z1
            po1 = InStr(1, o(0), ",")
            x1(i) = SLeft(o(0), po1 - 1)
            o(0) = SRight(o(0), Len(o(0)) - po1)
        Next i
        ' The next search starts one past the previous closing position, so it finds the "(" of
        ' the following vertex group.
        po = po + 1
        po = InStr(po, s, "(")
        s = SRight(s, Len(s) - po + 1)
        po = inparen(s)
        o(1) = SLeft(s, po - 1) & ","
        o(1) = SRight(o(1), Len(o(1)) - 1)
        For i = 0 To 2      'x2,y2,z2
            po1 = InStr(1, o(1), ",")
            x2(i) = SLeft(o(1), po1 - 1)
            o(1) = SRight(o(1), Len(o(1)) - po1)
        Next i
        po = po + 1
        po = InStr(po, s, "(")
        s = SRight(s, Len(s) - po + 1)
        po = inparen(s)
        o(2) = SLeft(s, po - 1) & ","
        o(2) = SRight(o(2), Len(o(2)) - 1)
        For i = 0 To 2      'x3,y3,z3
            po1 = InStr(1, o(2), ",")
            x3(i) = SLeft(o(2), po1 - 1)
            o(2) = SRight(o(2), Len(o(2)) - po1)
        Next i
        po = po + 1
        ' The first pass skips past the closing position and the comma after it. o(3) then
        ' receives the colour field and o(4) the transparency field, and both are used below.
        For i = 3 To 4      'dispmode,c
            s = SRight(s, Len(s) - po)
            po = InStr(1, s, ",")
            o(i) = SLeft(s, po - 1)
        Next i

        ' With setmode 0 the vertex expressions are converted once for all copies. With setmode 1
        ' they are reconverted after defvar() for every j, inside the loop.
        If setmode = 0 Then
            For j = 0 To 2
                stx1(j) = set_expr(x1(j))
                stx1(j) = setvar(stx1(j))
                stx2(j) = set_expr(x2(j))
                stx2(j) = setvar(stx2(j))
                stx3(j) = set_expr(x3(j))
                stx3(j) = setvar(stx3(j))
            Next
        End If

        For j = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For i = 0 To 2
                    stx1(i) = set_expr(x1(i))
                    stx1(i) = setvar(stx1(i))
                    stx2(i) = set_expr(x2(i))
                    stx2(i) = setvar(stx2(i))
                    stx3(i) = set_expr(x3(i))
                    stx3(i) = setvar(stx3(i))
                Next
            End If
            alp(0) = "LP"
            bet(0) = j

            ' Row j+1 of the data page supplies the fspar parameter values for copy j. When the
            ' page has fewer rows than no, fvpar keeps whatever values it last held.
            If datapage >= 0 Then
                If j < g_rownumber(datapage) Then
                    For i = 0 To fnpar - 1
                        fvpar(i) = g_grid(datapage, j + 1, i + 1)
                    Next
                End If
            End If

            ReDim tri(ntri).sx1(2)
            ReDim tri(ntri).sx2(2)
            ReDim tri(ntri).sx3(2)
            For i = 0 To 2
                s1 = stx1(i)
                ' Named parameters are replaced first, then LP is replaced by the copy index. For
                ' example, with no = 3 and ntri = 5, records 5, 6 and 7 get LP = 0, 1 and 2, and
                ' ntri ends at 8.
                s1 = set_param(s1, fnpar, fspar, fvpar)
                s1 = set_param(s1, 1, alp, bet)
                tri(ntri).sx1(i) = s1
            Next

            For i = 0 To 2
                s1 = stx2(i)
                s1 = set_param(s1, fnpar, fspar, fvpar)
                s1 = set_param(s1, 1, alp, bet)
                tri(ntri).sx2(i) = s1
            Next

            For i = 0 To 2
                s1 = stx3(i)
                s1 = set_param(s1, fnpar, fspar, fvpar)
                s1 = set_param(s1, 1, alp, bet)
                tri(ntri).sx3(i) = s1
            Next

            s1 = set_expr(o(3))
            s1 = setvar(s1)
            s1 = set_param(s1, fnpar, fspar, fvpar)
            tri(ntri).c = set_param(s1, 1, alp, bet)

            If o(4) <> "" Then
                s1 = set_expr(o(4))    'transparent=-2,tr or solid=-1,or 0-1.
                s1 = setvar(s1)
                s1 = set_param(s1, fnpar, fspar, fvpar)
                tri(ntri).tr = set_param(s1, 1, alp, bet)
            Else
                tri(ntri).tr = ""
            End If

            tri(ntri).paint = paintmode     '1:paint region ,0:line

            ' dispmode is taken from the current global mode, not from the command. TIME is left
            ' unresolved here so that disp_tri can evaluate it at display time.
            s1 = set_expr(dispmode)
            s1 = setvar(s1)
            tri(ntri).dispmode = s1

            tri(ntri).starttime = starttime
            tri(ntri).stoptime = stoptime
            pndisp = pndisp + 1
            ntri = ntri + 1
            ' The check runs after the record has been written and ntri incremented.
            If maxtri < ntri Then GoTo lbmaxset
        Next j

        Return 0

lbmaxset:
        g_message = "triデータの設定に問題があります。tri数<" & CStr(maxtri) & " (get_tridata)"
        Return 1
    End Function

#End Region

#Region "set strdata"

    ''' <summary>
    ''' Expands one text-label command: a coordinate group, a double-quoted string, then twelve
    ''' comma fields (colour, font size and ten format entries). It produces no strdata records with
    ''' LP = 0..no-1 and returns 1 with g_message set on error or when the count exceeds maxstr.
    ''' </summary>
    Private Function get_strdata(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo lbmaxerror

        Dim i As Integer, j As Integer
        Dim s As String
        Dim o(15) As String
        Dim x(2) As String
        Dim s1 As String
        Dim v(10) As String
        Dim vp(10) As Double
        Dim alp(0) As String
        Dim bet(0) As Double
        Dim po As Integer, po1 As Integer
        Dim stx(2) As String '座標
        Dim sc As String 'カラーモード
        Dim st1 As String '文字
        Dim fsize As String 'フォントサイズ

        s = st & ",,,,,,,,,,,,,,,,,"

        po = InStr(1, s, "(")
        s = SRight(s, Len(s) - po + 1)
        po = inparen(s)
        o(0) = SLeft(s, po - 1) & ","
        ' Coordinates have their <\sp> markers removed and are uppercased. The label text keeps
        ' its case and turns <\sp> into a space and <\dq> into a double quote pair.
        o(0) = change_string(o(0), "<\sp>", "")
        o(0) = UCase(o(0))
        o(0) = SRight(o(0), Len(o(0)) - 1)
        For i = 0 To 2      'x1,y1,z1
            po1 = InStr(1, o(0), ",")
            x(i) = SLeft(o(0), po1 - 1)
            o(0) = SRight(o(0), Len(o(0)) - po1)
        Next i
        po = po + 1
        s = SRight(s, Len(s) - po)
        po = InStr(1, s, """")
        po1 = InStr(1, s, """,")
        ' The text is taken from the first double quote up to the first quote that is followed by
        ' a comma, so a quote elsewhere in the text without a comma after it does not end the
        ' text.
        o(1) = Mid(s, po + 1, po1 - po - 1)
        o(1) = change_string(o(1), "<\sp>", " ")
        o(1) = change_string(o(1), "<\dq>", """""")
        s = SRight(s, Len(s) - po1 - 1)
        s = change_string(s, "<\sp>", " ")
        s = UCase(s)
        s = DelSpace(s)
        For i = 2 To 13      'cmode,fsize, format,lp, halign, valign,angle
            po = InStr(1, s, ",")
            o(i) = SLeft(s, po - 1)
            s = SRight(s, Len(s) - po)
        Next i
        ' The "%" prefix is added before change_color and removed afterwards, so the stored colour
        ' is whatever change_color returns minus its first character.
        o(2) = "%" & UCase(o(2))
        o(2) = change_color(o(2))
        o(2) = SRight(o(2), Len(o(2)) - 1)
        If setmode = 0 Then
            For j = 0 To 2
                stx(j) = set_expr(x(j))
                stx(j) = setvar(stx(j))
            Next
        End If
        For j = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For i = 0 To 2
                    stx(i) = set_expr(x(i))
                    stx(i) = setvar(stx(i))
                Next
            End If
            alp(0) = "LP"
            bet(0) = j
            If datapage >= 0 Then
                If j < g_rownumber(datapage) Then
                    For i = 0 To fnpar - 1
                        fvpar(i) = g_grid(datapage, j + 1, i + 1)
                    Next
                End If
            End If
            ReDim strdata(nstrdata).sx(2)
            ReDim strdata(nstrdata).format(9)
            For i = 0 To 2
                s1 = stx(i)
                s1 = set_param(s1, fnpar, fspar, fvpar)
                s1 = set_param(s1, 1, alp, bet)
                ' Any "$" left in a coordinate is replaced by the copy index j, the same value
                ' written to lp.
                s1 = change_string(s1, "$", Format(j, "")) 'save sx(i) for make animation file
                strdata(nstrdata).sx(i) = s1
            Next
            strdata(nstrdata).str = o(1)
            sc = set_expr(o(2))
            sc = setvar(sc)
            sc = set_param(sc, fnpar, fspar, fvpar)
            strdata(nstrdata).c = set_param(sc, 1, alp, bet)
            fsize = set_expr(o(3))
            fsize = setvar(fsize)
            fsize = set_param(fsize, fnpar, fspar, fvpar)
            strdata(nstrdata).fsize = set_param(fsize, 1, alp, bet)
            For i = 4 To 13 '背景色,枠色,フォントアングル,幅,高さ,枠の太さの修飾確認ほかformatは全部で10
                ' A format field keeps only the characters between its first and last character,
                ' e.g. a five-character field yields its middle three. Fields shorter than three
                ' characters become "".
                If Len(o(i)) >= 3 Then
                    strdata(nstrdata).format(i - 4) = Mid(o(i), 2, Len(o(i)) - 2)
                Else
                    strdata(nstrdata).format(i - 4) = ""
                End If
            Next i
            strdata(nstrdata).lp = j
            st1 = set_expr(dispmode)
            st1 = setvar(st1)
            strdata(nstrdata).dispmode = st1
            strdata(nstrdata).starttime = starttime
            strdata(nstrdata).stoptime = stoptime
            nstrdata = nstrdata + 1
            pndisp = pndisp + 1
            If maxstr < nstrdata Then GoTo lbmaxerror
        Next j
        Return 0

lbmaxerror:
        g_message = "strdata の設定に問題があります。strdata数(print数)<" & CStr(maxstr) & " (get_strdata)"
        Return 1
    End Function

#End Region

#Region "set mcmc"

    ''' <summary>
    ''' Parses "name, function, count, x0, y0, z0" after skipping the first four characters of st.
    ''' It samples count points by Metropolis-Hastings and, on success, stores them as x1/x2/x3 in
    ''' mcmc(nmcmc) and increments nmcmc.
    ''' </summary>
    Private Function get_mcmc(ByVal st As String) As Integer
        On Error GoTo lbmaxerror1

        Dim i As Integer
        Dim s As String
        Dim dt(7) As String
        Dim po As Integer
        Dim sfnc As String
        Dim no As Integer
        Dim x(,) As Double
        Dim mu(2), sd(2) As Double
        Dim err As Double

        s = st & ",,,,,,"
        s = SRight(s, Len(s) - 4)
        For i = 0 To 7
            po = InStr(1, s, ",")
            dt(i) = SLeft(s, po - 1)
            s = SRight(s, Len(s) - po)
        Next i
        mcmc(nmcmc).name = dt(0)
        mcmc(nmcmc).fnc = dt(1)
        ' The slot is filled before sampling, but nmcmc is incremented only on success, so a
        ' failed call leaves this slot to be overwritten by the next one.
        ReDim mcmc(nmcmc).init(2)
        For i = 0 To 2
            mcmc(nmcmc).init(i) = Val(dt(i + 3))
        Next i
        defvar()
        sfnc = ""
        sfnc = set_expr(dt(1))
        Dim sr As String = " " & set_expr("(x1^2+x2^2+x3^2)^0.5")
        Dim sth As String = " " & set_expr("atan((x1^2+x2^2)^0.5/x3)")
        Dim sph As String = " " & set_expr("atan(x2/x1)")
        ' A space is prepended so that a token at the very start can match the space-bounded
        ' patterns below; the space is removed again afterwards. X, Y and Z become X1..X3, while
        ' R, TH and PH become radius, polar-angle and azimuth expressions in those coordinates.
        sfnc = " " & setvar(sfnc)
        sfnc = change_string(sfnc, " X ", " X1 ")
        sfnc = change_string(sfnc, " Y ", " X2 ")
        sfnc = change_string(sfnc, " Z ", " X3 ")
        sfnc = change_string(sfnc, " R ", sr)
        sfnc = change_string(sfnc, " TH ", sth)
        sfnc = change_string(sfnc, " PH ", sph)
        sfnc = SRight(sfnc, Len(sfnc) - 1)
        no = CInt(Val(dt(2)))

        mcmc(nmcmc).pfnc = sfnc
        mcmc(nmcmc).no = no
        ReDim x(no - 1, 2)

        For i = 0 To 2
            ' The chain for each axis starts at the given initial value shifted by a uniform
            ' offset in [-0.5, 0.5), with proposal spread 1.
            mu(i) = mcmc(nmcmc).init(i) + Rnd() - 0.5
            sd(i) = 1
        Next

        err = set_MHrandn(sfnc, 5000, no, 3, x, mu, sd) '   5000 repete metropolice hastings
        ' A return value of -1 means sampling failed. Control then falls through to the error
        ' label, so the caller gets 1 and nmcmc is unchanged.
        If err <> -1 Then
            ReDim mcmc(nmcmc).x1(no - 1)
            ReDim mcmc(nmcmc).x2(no - 1)
            ReDim mcmc(nmcmc).x3(no - 1)
            For i = 0 To no - 1
                mcmc(nmcmc).x1(i) = x(i, 0)
                mcmc(nmcmc).x2(i) = x(i, 1)
                mcmc(nmcmc).x3(i) = x(i, 2)
            Next
            nmcmc = nmcmc + 1

            Return 0
        End If
lbmaxerror1:
        Dim rtn As Integer = 1
        g_message = "mcmc の設定に問題があります。(get_mcmc)"
        Return rtn
    End Function

#End Region

#Region "update functions"

    '共分散上限・下限
    Private Function disp_sprel() As Integer
        On Error GoTo lbmaxError1

        Dim v(0) As String
        Dim vp(0) As Double

        ' An empty expression means a value of 0. Otherwise the expression is evaluated at the
        ' current time and clamped to [-0.99, 0.99], e.g. 1.2 becomes 0.99.
        If ssprel = "" Then
            vsprel = 0
            Return 0
        End If

        v(0) = "TIME"
        vp(0) = tim
        Dim s As String = set_param(ssprel, 1, v, vp)
        vsprel = valexp(0, s)
        If vsprel < -0.99 Then
            vsprel = -0.99
        ElseIf vsprel > 0.99 Then
            vsprel = 0.99
        End If

        Return 0
lbmaxError1:
        Return 1
    End Function

    '回転軸、回転角計算 angle and rotation update
    Private Function disp_angle() As Integer
        On Error GoTo lbmaxError1

        Dim v(0) As String
        Dim vp(0) As Double

        v(0) = "TIME"
        vp(0) = tim
        Dim s As String = set_param(sangle, 1, v, vp)
        ' The evaluated expression is subtracted from 30, so a value of 10 at the current time
        ' gives angle = 20. rotation takes its expression value directly.
        angle = 30 - valexp(0, s)
        s = set_param(srotation, 1, v, vp)
        rotation = valexp(0, s)

        Return 0
lbmaxError1:
        Return 1
    End Function

    '球表示データの作成
    Private Function disp_ball() As Integer
        On Error GoTo lbmaxError1

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim v(0) As String
        Dim vp(0) As Double
        Dim x(2) As String

        v(0) = "TIME"
        vp(0) = tim
        Dim s As String
        Dim dmode As Double
        Dim nn As Integer, po As Integer
        ' A ball is drawn only when starttime <= tim < stoptime and its dispmode evaluates to 0 or
        ' more. Its row is written at ndisp+1, the next free row.
        For i = 0 To nball - 1
            s = set_param(ball(i).dispmode, 1, v, vp)
            dmode = valexp(0, s)
            If tim >= ball(i).starttime And tim < ball(i).stoptime And dmode >= 0 Then
                For j = 0 To 2
                    x(j) = ball(i).sx(j)
                    x(j) = set_calcdata(x(j))
                Next
                If ball(i).tr <> "" Then
                    ' Column 1 is -2 when the ball has a transparency expression and -1 otherwise.
                    ' Column 7 then holds the evaluated transparency or "".
                    g_3Dgraphdata(ndisp + 1, 1) = -2
                Else
                    g_3Dgraphdata(ndisp + 1, 1) = -1
                End If
                s = set_param(ball(i).c, 1, v, vp)
                g_3Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, s))
                For j = 0 To 2
                    x(j) = set_param(x(j), 1, v, vp)
                    g_3Dgraphdata(ndisp + 1, 3 + j) = valexp(0, x(j))
                Next j
                s = ball(i).r
                ' The radius passes through set_massdata before TIME is substituted, unlike the
                ' coordinates, which use set_calcdata.
                s = set_massdata(s)
                s = set_param(s, 1, v, vp)
                g_3Dgraphdata(ndisp + 1, 6) = valexp(0, s)
                If ball(i).tr <> "" Then
                    s = set_param(ball(i).tr, 1, v, vp)
                    g_3Dgraphdata(ndisp + 1, 7) = valexp(0, s)
                Else
                    g_3Dgraphdata(ndisp + 1, 7) = ""
                End If

                ' A plotted ball is copied into the ring buffer plotdata at slot nplot mod
                ' maxplot, and ndisp is not advanced, so its row in g_3Dgraphdata is reused by the
                ' next ball. For example, with maxplot 100 and nplot 250, the next copy goes to
                ' slot 50.
                If maxplot > 0 And ball(i).plot = 1 Then
                    po = nplot Mod maxplot
                    For k = 0 To 7
                        plotdata(po, k) = g_3Dgraphdata(ndisp + 1, k)
                    Next k
                    nplot = nplot + 1
                Else
                    ndisp = ndisp + 1
                End If
            End If
        Next i

        ' After all balls are processed, the buffered rows are appended in slot order: nplot rows
        ' until the buffer has filled once, then all maxplot rows.
        If maxplot > 0 Then
            If nplot < maxplot Then
                nn = nplot
            Else
                nn = maxplot
            End If
            For j = 0 To nn - 1
                For k = 0 To 7
                    g_3Dgraphdata(ndisp + 1, k) = plotdata(j, k)
                Next k
                ndisp = ndisp + 1
            Next j
        End If

        Return 0
lbmaxError1:
        Return 1
    End Function

    'stl data visualize
    Private Function disp_stldata() As Integer
        On Error GoTo lbmaxError1

        Dim i As Integer
        Dim j As Integer
        Dim v(0) As String
        Dim vp(0) As Double
        Dim x(2) As String

        ' Each STL facet becomes a row with type 3, the same code as a triangle. Columns 3..11
        ' receive its nine stored values and column 13 receives the current paintmode. This runs
        ' without a time-window or dispmode check.
        If stl.disp = 1 Then
            For i = 0 To stl.no - 1
                g_3Dgraphdata(ndisp + 1, 1) = 3
                g_3Dgraphdata(ndisp + 1, 2) = stl.c

                For j = 0 To 8
                    g_3Dgraphdata(ndisp + 1, 3 + j) = stl.data(j, i)
                Next

                g_3Dgraphdata(ndisp + 1, 13) = paintmode

                ndisp = ndisp + 1
            Next i
        End If

        Return 0
lbmaxError1:
        Return 1
    End Function

    '三角形の表示データの作成
    Private Function disp_tri() As Integer
        On Error GoTo lbmaxError1

        Dim i As Integer
        Dim j As Integer
        Dim v(0) As String
        Dim vp(0) As Double
        Dim x(2) As String
        v(0) = "TIME"
        vp(0) = tim
        Dim s As String
        Dim dmode As Double
        ' Visibility uses the same rule as balls: tim in [starttime, stoptime) and dispmode
        ' evaluating to 0 or more. Each visible triangle fills one row at ndisp+1.
        For i = 0 To ntri - 1
            s = set_param(tri(i).dispmode, 1, v, vp)
            dmode = valexp(0, s)
            If tim >= tri(i).starttime And tim < tri(i).stoptime And dmode >= 0 Then
                g_3Dgraphdata(ndisp + 1, 1) = 3
                s = set_param(tri(i).c, 1, v, vp)
                g_3Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, s))
                ' The three vertices go to columns 3-5, 6-8 and 9-11. Each coordinate is resolved
                ' with set_calcdata and then with the current TIME before being evaluated.
                For j = 0 To 2
                    x(j) = tri(i).sx1(j)
                    x(j) = set_calcdata(x(j))
                    x(j) = set_param(x(j), 1, v, vp)
                    g_3Dgraphdata(ndisp + 1, 3 + j) = valexp(0, x(j))
                Next j
                For j = 0 To 2
                    x(j) = tri(i).sx2(j)
                    x(j) = set_calcdata(x(j))
                    x(j) = set_param(x(j), 1, v, vp)
                    g_3Dgraphdata(ndisp + 1, 6 + j) = valexp(0, x(j))
                Next j
                For j = 0 To 2
                    x(j) = tri(i).sx3(j)
                    x(j) = set_calcdata(x(j))
                    x(j) = set_param(x(j), 1, v, vp)
                    g_3Dgraphdata(ndisp + 1, 9 + j) = valexp(0, x(j))
                Next j

                If tri(i).tr <> "" Then 'data for transpare
                    s = set_param(tri(i).tr, 1, v, vp)
                    g_3Dgraphdata(ndisp + 1, 12) = valexp(0, s) '0-1 全然透明で与えられた透明度の三角形へ
                Else
                    g_3Dgraphdata(ndisp + 1, 12) = ""
                End If

                'data for paint
                If tri(i).paint = 1 Then
                    g_3Dgraphdata(ndisp + 1, 13) = ""   'paint region
                Else
                    g_3Dgraphdata(ndisp + 1, 13) = tri(i).paint '0 line
                End If

                ndisp = ndisp + 1
            End If
        Next i

        Return 0
lbmaxError1:
        Return 1
    End Function

#End Region

End Class
