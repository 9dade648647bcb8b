' Parses triangle and text definitions into the tri and strdata tables, and turns each visible
' ball, triangle and sphere into rows of g_3Dgraphdata for the current time tim. The two get_
' functions run once per definition and write one entry per copy (0 to no-1). They fill in
' data-grid parameters and the copy index LP, and leave TIME unresolved in the stored expressions.
' The disp_ functions fill in TIME on each call, evaluate the results with valexp and append rows
' at ndisp+1. ndisp is only ever increased here, so each call adds rows after those written by
' earlier calls. Option Compare Text makes the InStr searches and the <> comparisons in this file
' case-insensitive.
Option Compare Text
Imports System
Imports System.Windows.Forms
Imports System.Math
Imports Microsoft.VisualBasic

Partial Public Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a triangle definition as three parenthesised x,y,z triples followed by a colour field
    ''' and an optional transparency field. It appends no entries to tri, and pndisp grows by the
    ''' same count. It returns 0 on success and 1 on any runtime error or on overflow of maxtri.
    ''' </summary>
    Private Function get_tridata(no As Integer, st As String) As Integer
        Dim cou1, cou2 As Integer
        Dim st1(10) As String
        Dim st2(2), st3(2), st4(2) As String
        Dim st5 As String
        Dim st6(0) As String
        Dim rtmp(0) As Double
        Dim txt2 As String
        Dim i As Integer
        Dim ki As Integer
        Dim sx1(2), sx2(2), sx3(2) As String
        On Error GoTo ErrorExit
        '
        '初期設定
        st5 = st & ",,,,,,,"
        ' The trailing commas ensure every InStr for "," below finds a match, so missing trailing
        ' fields become empty strings instead of failing. For example
        ' "(0,0,0),(1,0,0),(0,1,0),5,0.5" gives the vertices 0/0/0, 1/0/0 and 0/1/0, colour "5"
        ' and transparency "0.5".
        i = InStr(1, st5, "(")
        st5 = SRight(st5, Len(st5) - i + 1)
        ' inparen's result is used as the position of the ')' matching the leading '('. SLeft
        ' keeps the text up to it, a comma is added so the third coordinate also ends in one, and
        ' the '(' is then dropped.
        i = inparen(st5)
        st1(0) = SLeft(st5, i - 1) + ","
        st1(0) = SRight(st1(0), Len(st1(0)) - 1)
        For cou1 = 0 To 2
            ki = InStr(1, st1(0), ",")
            st2(cou1) = SLeft(st1(0), ki - 1)
            st1(0) = SRight(st1(0), Len(st1(0)) - ki)
        Next cou1
        i = i + 1
        ' The search starts just past the closing parenthesis, so it finds the '(' of the next
        ' triple. st5 is then cut to begin at that '('.
        i = InStr(i, st5, "(")
        st5 = SRight(st5, Len(st5) - i + 1)
        i = inparen(st5)
        st1(1) = SLeft(st5, i - 1) + ","
        st1(1) = SRight(st1(1), Len(st1(1)) - 1)
        For cou1 = 0 To 2
            ki = InStr(1, st1(1), ",")
            st3(cou1) = SLeft(st1(1), ki - 1)
            st1(1) = SRight(st1(1), Len(st1(1)) - ki)
        Next cou1
        i = i + 1
        i = InStr(i, st5, "(")
        st5 = SRight(st5, Len(st5) - i + 1)
        i = inparen(st5)
        st1(2) = SLeft(st5, i - 1) + ","
        st1(2) = SRight(st1(2), Len(st1(2)) - 1)
        For cou1 = 0 To 2
            ki = InStr(1, st1(2), ",")
            st4(cou1) = SLeft(st1(2), ki - 1)
            st1(2) = SRight(st1(2), Len(st1(2)) - ki)
        Next cou1
        i = i + 1
        ' In the example, st5 is "(0,1,0),5,0.5,,,,,,," with i = 8 on the first pass. Dropping 8
        ' characters leaves "5,0.5,,,,,,,", which gives st1(3) = "5". The second pass drops
        ' through that comma, which gives st1(4) = "0.5".
        For cou1 = 3 To 4
            st5 = SRight(st5, Len(st5) - i)
            i = InStr(1, st5, ",")
            st1(cou1) = SLeft(st5, i - 1)
        Next cou1
        ' With setmode 0 the vertex expressions are built once and shared by every copy. With
        ' setmode 1 they are rebuilt after defvar() inside the loop, so each copy sees whatever
        ' defvar sets at that point.
        If setmode = 0 Then
            For cou2 = 0 To 2
                sx1(cou2) = set_expr(st2(cou2))
                sx1(cou2) = setvar(sx1(cou2))
                sx2(cou2) = set_expr(st3(cou2))
                sx2(cou2) = setvar(sx2(cou2))
                sx3(cou2) = set_expr(st4(cou2))
                sx3(cou2) = setvar(sx3(cou2))
            Next cou2
        End If
        For cou1 = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For cou2 = 0 To 2
                    sx1(cou2) = set_expr(st2(cou2))
                    sx1(cou2) = setvar(sx1(cou2))
                    sx2(cou2) = set_expr(st3(cou2))
                    sx2(cou2) = setvar(sx2(cou2))
                    sx3(cou2) = set_expr(st4(cou2))
                    sx3(cou2) = setvar(sx3(cou2))
                Next cou2
            End If
            st6(0) = "LP"
            rtmp(0) = cou1
            ' When a data page is selected, copy cou1 takes its fspar values from grid row cou1+1.
            ' Copies past g_rownumber keep the values from the last row loaded.
            If datapage >= 0 Then
                If cou1 < g_rownumber(datapage) Then
                    For cou2 = 0 To fnpar - 1
                        fvpar(cou2) = g_grid(datapage, cou1 + 1, cou2 + 1)
                    Next cou2
                End If
            End If
            ' Each coordinate first has the grid parameters filled in and then LP, the copy index
            ' 0..no-1. Only TIME is left to be filled in by disp_tri.
            For cou2 = 0 To 2
                txt2 = sx1(cou2)
                txt2 = set_param(txt2, fnpar, fspar, fvpar)
                txt2 = set_param(txt2, 1, st6, rtmp)
                tri(ntri).sx1(cou2) = txt2
            Next cou2
            For cou2 = 0 To 2
                txt2 = sx2(cou2)
                txt2 = set_param(txt2, fnpar, fspar, fvpar)
                txt2 = set_param(txt2, 1, st6, rtmp)
                tri(ntri).sx2(cou2) = txt2
            Next cou2
            For cou2 = 0 To 2
                txt2 = sx3(cou2)
                txt2 = set_param(txt2, fnpar, fspar, fvpar)
                txt2 = set_param(txt2, 1, st6, rtmp)
                tri(ntri).sx3(cou2) = txt2
            Next cou2
            txt2 = set_expr(st1(3))
            txt2 = setvar(txt2)
            txt2 = set_param(txt2, fnpar, fspar, fvpar)
            tri(ntri).c = set_param(txt2, 1, st6, rtmp)
            ' An empty transparency field stores "", which disp_tri writes out as an empty cell
            ' instead of evaluating it.
            If st1(4) <> "" Then
                txt2 = set_expr(st1(4))
                txt2 = setvar(txt2)
                txt2 = set_param(txt2, fnpar, fspar, fvpar)
                tri(ntri).tr = set_param(txt2, 1, st6, rtmp)
            Else
                tri(ntri).tr = ""
            End If
            tri(ntri).paint = paintmode
            'dispmode は指定した時間で保持する
            txt2 = set_expr(dispmode)
            ' dispmode and the time window come from the current settings, not from st. dispmode
            ' gets no parameter fill-in here, so TIME is resolved when the shape is drawn.
            txt2 = setvar(txt2)
            tri(ntri).dispmode = txt2
            tri(ntri).starttime = starttime
            tri(ntri).stoptime = stoptime
            pndisp = pndisp + 1
            ntri = ntri + 1
            ' Reaching the limit leaves through ErrorExit with return value 1. Entries written
            ' before that point are kept.
            If maxtri < ntri Then GoTo ErrorExit
        Next cou1
        Return 0
' Runtime errors raised by the parsing or by the helper calls also land here, so they report the
' same message as overflow.
ErrorExit:
        g_message = "triデータの設定に問題があります。tri数<" & CStr(maxtri) & " (get_tridata)"
        Return 1
    End Function

    ''' <summary>
    ''' Reads a text definition: an x,y,z position in parentheses, a quoted string, then colour,
    ''' font size and ten format fields. It appends no entries to strdata and returns 1 on error or
    ''' on overflow of maxstr.
    ''' </summary>
    Private Function get_strdata(no As Integer, st As String) As Integer
        Dim cou1, cou2 As Integer
        Dim st1(15) As String
        Dim st2(2) As String
        Dim i, ki As Integer
        Dim st3(2) As String
        Dim st4(0) As String
        Dim rtmp(0) As Double
        Dim st5(10) As String
        Dim rtmp2(10) As Double
        Dim txt1, txt2 As String
        On Error GoTo ErrorExit
        '
        '初期設定
        txt1 = st & ",,,,,,,,,,,,,,,,,"
        ' The padding supplies enough commas for the twelve fields split off after the quoted
        ' string, even when most of them are omitted.
        i = InStr(1, txt1, "(")
        txt1 = SRight(txt1, Len(txt1) - i + 1)
        i = inparen(txt1)
        st1(0) = SLeft(txt1, i - 1) + ","
        ' The coordinate text has its <\sp> markers removed and is upper-cased before it is split
        ' into three fields.
        st1(0) = change_string(st1(0), "<\sp>", "")
        st1(0) = UCase(st1(0))
        st1(0) = SRight(st1(0), Len(st1(0)) - 1)
        For cou1 = 0 To 2
            ki = InStr(1, st1(0), ",")
            st2(cou1) = SLeft(st1(0), ki - 1)
            st1(0) = SRight(st1(0), Len(st1(0)) - ki)
        Next cou1
        i = i + 1
        txt1 = SRight(txt1, Len(txt1) - i)
        '
        '単語間にスペースを含む時はquotationでひとまとめにする
        i = InStr(1, txt1, Chr(34))
        ' The string runs from the first double quote to the first quote followed by a comma. Text
        ' that contains that pair therefore ends early.
        ki = InStr(1, txt1, Chr(34) + ",")
        st1(1) = Mid(txt1, i + 1, ki - i - 1)
        st1(1) = change_string(st1(1), "<\sp>", " ")
        ' <\dq> becomes two double-quote characters in the stored text.
        st1(1) = change_string(st1(1), "<\dq>", """""")
        '
        txt1 = SRight(txt1, Len(txt1) - ki - 1)
        ' Only the part after the quoted string is upper-cased, so the text itself keeps its case.
        txt1 = change_string(txt1, "<\sp>", " ")
        txt1 = UCase(txt1)
        txt1 = DelSpace(txt1)
        ' The fields in order are colour (2), font size (3) and format fields (4 to 13).
        For cou1 = 2 To 13
            i = InStr(1, txt1, ",")
            st1(cou1) = SLeft(txt1, i - 1)
            txt1 = SRight(txt1, Len(txt1) - i)
        Next cou1
        '色の名称の変更，および， "%" の削除
        st1(2) = "%" + UCase(st1(2))
        ' The "%" prefix is added so the name goes through change_color, and the first character
        ' is dropped again afterwards.
        st1(2) = change_color(st1(2))
        st1(2) = SRight(st1(2), Len(st1(2)) - 1)
        If setmode = 0 Then
            For cou2 = 0 To 2
                st3(cou2) = set_expr(st2(cou2))
                st3(cou2) = setvar(st3(cou2))
            Next cou2
        End If
        For cou1 = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For cou2 = 0 To 2
                    st3(cou2) = set_expr(st2(cou2))
                    st3(cou2) = setvar(st3(cou2))
                Next cou2
            End If
            st4(0) = "LP"
            rtmp(0) = cou1
            If datapage >= 0 Then
                If cou1 < g_rownumber(datapage) Then
                    For cou2 = 0 To fnpar - 1
                        fvpar(cou2) = g_grid(datapage, cou1 + 1, cou2 + 1)
                    Next cou2
                End If
            End If
            For cou2 = 0 To 2
                txt2 = st3(cou2)
                txt2 = set_param(txt2, fnpar, fspar, fvpar)
                txt2 = set_param(txt2, 1, st4, rtmp)
                strdata(nstrdata).sx(cou2) = txt2
            Next cou2
            ' The string itself gets no parameter fill-in, so every copy shows the same text.
            strdata(nstrdata).str = st1(1)
            txt2 = set_expr(st1(2))
            txt2 = setvar(txt2)
            txt2 = set_param(txt2, fnpar, fspar, fvpar)
            strdata(nstrdata).c = set_param(txt2, 1, st4, rtmp)

            txt2 = set_expr(st1(3))
            txt2 = setvar(txt2)
            txt2 = set_param(txt2, fnpar, fspar, fvpar)
            strdata(nstrdata).fsize = set_param(txt2, 1, st4, rtmp)

            ' A format field of three or more characters loses its first and last character, so
            ' "'X'" becomes "X". Shorter fields are stored as "".
            For cou2 = 4 To 13
                If Len(st1(cou2)) >= 3 Then
                    strdata(nstrdata).format(cou2 - 4) = Mid(st1(cou2), 2, Len(st1(cou2)) - 2)
                Else
                    strdata(nstrdata).format(cou2 - 4) = ""
                End If
            Next cou2
            strdata(nstrdata).lp = cou1
            'dispmode は指定した時間で保持する
            txt2 = set_expr(dispmode)
            txt2 = setvar(txt2)
            strdata(nstrdata).dispmode = txt2
            strdata(nstrdata).starttime = starttime
            strdata(nstrdata).stoptime = stoptime
            nstrdata = nstrdata + 1
            pndisp = pndisp + 1
            If maxstr < nstrdata Then GoTo ErrorExit
        Next cou1
        Return 0
ErrorExit:
        g_message = "strdata の設定に問題があります。strdata数(print数)<" & CStr(maxstr) & " (get_strdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Appends one row per ball whose time window contains tim and whose dispmode, with TIME filled
    ''' in, evaluates to zero or more. Columns 3-5 hold the centre, 6 the radius and 7 the
    ''' transparency or "".
    ''' </summary>
    Private Function disp_ball() As Integer
        Dim i, j As Integer
        Dim st1(0) As String
        Dim rtmp(0) As Double
        Dim st2(2) As String
        On Error GoTo ErrorExit
        'ボールデータの表示
        st1(0) = "TIME"
        rtmp(0) = tim
        Dim sx1 As String
        Dim disptim As Double
        For i = 0 To nball - 1
            sx1 = set_param(ball(i).dispmode, 1, st1, rtmp)
            disptim = valexp(0, sx1)
            ' starttime is inclusive and stoptime is exclusive, so a ball with the window 0 to 5
            ' is drawn at tim = 0 but not at tim = 5.
            If (tim >= ball(i).starttime And tim < ball(i).stoptime And disptim >= 0) Then
                For j = 0 To 2
                    st2(j) = ball(i).sx(j)
                Next j
                ' The type code in column 1 is -2 when a transparency expression exists and -1
                ' otherwise.
                If ball(i).tr <> "" Then
                    g_3Dgraphdata(ndisp + 1, 1) = -2
                Else
                    g_3Dgraphdata(ndisp + 1, 1) = -1
                End If
                sx1 = set_param(ball(i).c, 1, st1, rtmp)
                ' The colour expression is evaluated with TIME and then truncated to an integer by
                ' CInt.
                g_3Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, sx1))
                For j = 0 To 2
                    st2(j) = set_param(st2(j), 1, st1, rtmp)
                    g_3Dgraphdata(ndisp + 1, 3 + j) = valexp(0, st2(j))
                Next
                sx1 = set_param(ball(i).r, 1, st1, rtmp)
                g_3Dgraphdata(ndisp + 1, 6) = valexp(0, sx1)
                If ball(i).tr <> "" Then
                    sx1 = set_param(ball(i).tr, 1, st1, rtmp)
                    g_3Dgraphdata(ndisp + 1, 7) = valexp(0, sx1)
                Else
                    g_3Dgraphdata(ndisp + 1, 7) = ""
                End If
                ndisp = ndisp + 1
            End If

        Next i
        Return 0
ErrorExit:
        Return 1
    End Function

    ''' <summary>
    ''' Uses the same visibility test as disp_ball. Each visible triangle becomes one row with type
    ''' code 3, colour, the three vertices in columns 3-5, 6-8 and 9-11, transparency in column 12
    ''' and paint mode in column 13.
    ''' </summary>
    Private Function disp_tri() As Integer
        Dim i, j As Integer
        Dim st1(0) As String
        Dim rtmp(0) As Double
        Dim st2(2) As String
        On Error GoTo ErrorExit
        st1(0) = "TIME"
        rtmp(0) = tim
        Dim sx1 As String
        Dim disptim As Double
        For i = 0 To ntri - 1
            sx1 = set_param(tri(i).dispmode, 1, st1, rtmp)
            disptim = valexp(0, sx1)
            If (tim >= tri(i).starttime And tim < tri(i).stoptime And disptim >= 0) Then
                g_3Dgraphdata(ndisp + 1, 1) = 3
                sx1 = set_param(tri(i).c, 1, st1, rtmp)
                g_3Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, sx1))
                For j = 0 To 2
                    st2(j) = tri(i).sx1(j)
                    st2(j) = set_param(st2(j), 1, st1, rtmp)
                    g_3Dgraphdata(ndisp + 1, 3 + j) = valexp(0, st2(j))
                Next j
                For j = 0 To 2
                    st2(j) = tri(i).sx2(j)
                    st2(j) = set_param(st2(j), 1, st1, rtmp)
                    g_3Dgraphdata(ndisp + 1, 6 + j) = valexp(0, st2(j))
                Next j
                For j = 0 To 2
                    st2(j) = tri(i).sx3(j)
                    st2(j) = set_param(st2(j), 1, st1, rtmp)
                    g_3Dgraphdata(ndisp + 1, 9 + j) = valexp(0, st2(j))
                Next j

                If tri(i).tr <> "" Then
                    sx1 = set_param(tri(i).tr, 1, st1, rtmp)
                    g_3Dgraphdata(ndisp + 1, 12) = valexp(0, sx1)
                Else
                    g_3Dgraphdata(ndisp + 1, 12) = ""
                End If
                ' A paint mode of 1 is written as an empty cell. Any other value is copied as it
                ' is.
                If tri(i).paint = 1 Then
                    g_3Dgraphdata(ndisp + 1, 13) = ""
                Else
                    g_3Dgraphdata(ndisp + 1, 13) = tri(i).paint
                End If
                ndisp = ndisp + 1
            End If
        Next i
        Return 0
ErrorExit:
        Return 1
    End Function

    ''' <summary>
    ''' Splits each visible sphere into tdiv by pdiv four-cornered patches and writes one type-4 row
    ''' per patch. For example, tdiv = 2 and pdiv = 4 give 8 rows, each spanning 90 degrees of polar
    ''' angle and 90 degrees of azimuth. A tdiv or pdiv of zero or less makes the loops run no
    ''' times.
    ''' </summary>
    Private Function disp_spher() As Integer
        Dim ix, iy As Integer
        Dim i, j, k As Integer
        Dim st1(0) As String
        Dim rtmp(0) As Double
        Dim st2(2) As String
        Dim sx1 As String
        Dim baseP(2) As Double
        Dim th, ph, r, rot As Double
        Dim th1, dth, fai, dfai As Double
        Dim x1, y1, z1 As Double
        Dim x2, y2, z2 As Double
        Dim x3, y3, z3 As Double
        Dim tmp(2) As Double
        Dim tdiv, pdiv As Integer
        Dim st5(0) As String
        Dim rtmp2(0) As Double
        Dim imd, iw, ih, icol As Integer


        On Error GoTo ErrorExit
        'sphereデータの表示
        st1(0) = "TIME"
        rtmp(0) = tim
        st5(0) = "PHI"
        Dim disptim As Double
        For k = 0 To nspher - 1
            sx1 = set_param(spher(k).dispmode, 1, st1, rtmp)
            disptim = valexp(0, sx1)
            If (tim >= spher(k).starttime And tim < spher(k).stoptime And disptim >= 0) Then
                tdiv = spher(k).tdiv
                pdiv = spher(k).pdiv
                For i = 0 To 2
                    st2(i) = spher(k).sx(i)
                    st2(i) = set_param(st2(i), 1, st1, rtmp)
                    baseP(i) = valexp(0, st2(i))
                Next i

                sx1 = set_param(spher(k).r, 1, st1, rtmp)
                r = valexp(0, sx1)
                sx1 = set_param(spher(k).theta, 1, st1, rtmp)
                ' theta, phi and rot are given in degrees and are converted to radians here.
                th = valexp(0, sx1) * PI / 180
                sx1 = set_param(spher(k).phi, 1, st1, rtmp)
                ph = valexp(0, sx1) * PI / 180
                sx1 = set_param(spher(k).rot, 1, st1, rtmp)
                rot = valexp(0, sx1) * PI / 180
                ' The polar angle th1 steps from 0 towards PI, and the azimuth fai steps from 0
                ' towards 2*PI.
                dth = PI / tdiv
                dfai = 2 * PI / pdiv

                For i = 0 To tdiv - 1
                    For j = 0 To pdiv - 1
                        th1 = dth * i
                        fai = dfai * j
                        g_3Dgraphdata(ndisp + 1, 1) = 4
                        If spher(k).imode = 0 Then
                            sx1 = set_param(spher(k).c, 1, st1, rtmp)
                            ' PHI is the patch's starting azimuth in degrees, so with pdiv = 4 and
                            ' j = 1 the colour expression sees PHI = 90.
                            rtmp2(0) = 360 * j / pdiv
                            sx1 = set_param(sx1, 1, st5, rtmp2)
                            g_3Dgraphdata(ndisp + 1, 2) = CInt(valexp(0, sx1))
                        Else
                            ' Image colours are looked up on every frame.
                            imd = spher(k).imode
                            ' When the image number is larger than g_maximage, a palette colour is
                            ' used instead of an image: imd = 20 gives index (20+8) Mod 16 = 12.
                            If Abs(imd) > g_maximage Then
                                icol = color_to_int(g_color(Abs(imd + 8) Mod 16))
                            Else
                                ' A positive imd maps the azimuth to image x and the polar angle
                                ' to image y, so pdiv = 4, j = 1 and width 100 give ix = 25. A
                                ' negative imd swaps the two axes. Since j < pdiv and i < tdiv,
                                ' both indices stay below the width and height.
                                If imd > 0 Then
                                    iw = g_image(Abs(imd) - 1).Width
                                    ih = g_image(Abs(imd) - 1).Height
                                    ix = CInt(Int(j / pdiv * iw))
                                    iy = CInt(Int(i / tdiv * ih))
                                Else
                                    If imd < 0 Then
                                        iw = g_image(Abs(imd) - 1).Width
                                        ih = g_image(Abs(imd) - 1).Height
                                        ix = CInt(Int(i / tdiv * iw))
                                        iy = CInt(Int(j / pdiv * ih))
                                    End If
                                End If
                                icol = color_to_int(g_image(Abs(imd) - 1).GetPixel(ix, iy))
                            End If
                            g_3Dgraphdata(ndisp + 1, 2) = icol
                        End If
                        ' First corner (th1, fai). The azimuth is offset by rot, the point is
                        ' rotated about the y axis by th and then about the z axis by -ph, and
                        ' finally it is shifted to baseP. For i = 0 this corner and the fourth one
                        ' both sit at the pole, so the patches of the top band collapse to
                        ' triangles.
                        x3 = r * Sin(th1) * Cos(fai + rot)
                        y3 = r * Sin(th1) * Sin(fai + rot)
                        z3 = r * Cos(th1)

                        x2 = x3 * Cos(th) + z3 * Sin(th)
                        y2 = y3
                        z2 = -x3 * Sin(th) + z3 * Cos(th)

                        x1 = x2 * Cos(ph) + y2 * Sin(ph)
                        y1 = -x2 * Sin(ph) + y2 * Cos(ph)
                        z1 = z2

                        g_3Dgraphdata(ndisp + 1, 3) = x1 + baseP(0)
                        g_3Dgraphdata(ndisp + 1, 4) = y1 + baseP(1)
                        g_3Dgraphdata(ndisp + 1, 5) = z1 + baseP(2)

                        ' Second corner (th1+dth, fai). For i = tdiv-1 this corner and the third
                        ' one coincide at the opposite pole.
                        x3 = r * Sin(th1 + dth) * Cos(fai + rot)
                        y3 = r * Sin(th1 + dth) * Sin(fai + rot)
                        z3 = r * Cos(th1 + dth)

                        x2 = x3 * Cos(th) + z3 * Sin(th)
                        y2 = y3
                        z2 = -x3 * Sin(th) + z3 * Cos(th)

                        x1 = x2 * Cos(ph) + y2 * Sin(ph)
                        y1 = -x2 * Sin(ph) + y2 * Cos(ph)
                        z1 = z2

                        g_3Dgraphdata(ndisp + 1, 6) = x1 + baseP(0)
                        g_3Dgraphdata(ndisp + 1, 7) = y1 + baseP(1)
                        g_3Dgraphdata(ndisp + 1, 8) = z1 + baseP(2)

                        ' Third corner (th1+dth, fai+dfai). Together with the others it walks the
                        ' patch edges in order.
                        x3 = r * Sin(th1 + dth) * Cos(fai + dfai + rot)
                        y3 = r * Sin(th1 + dth) * Sin(fai + dfai + rot)
                        z3 = r * Cos(th1 + dth)

                        x2 = x3 * Cos(th) + z3 * Sin(th)
                        y2 = y3
                        z2 = -x3 * Sin(th) + z3 * Cos(th)

                        x1 = x2 * Cos(ph) + y2 * Sin(ph)
                        y1 = -x2 * Sin(ph) + y2 * Cos(ph)
                        z1 = z2

                        g_3Dgraphdata(ndisp + 1, 9) = x1 + baseP(0)
                        g_3Dgraphdata(ndisp + 1, 10) = y1 + baseP(1)
                        g_3Dgraphdata(ndisp + 1, 11) = z1 + baseP(2)

                        ' Fourth corner (th1, fai+dfai), which closes the patch back towards the
                        ' first corner.
                        x3 = r * Sin(th1) * Cos(fai + dfai + rot)
                        y3 = r * Sin(th1) * Sin(fai + dfai + rot)
                        z3 = r * Cos(th1)

                        x2 = x3 * Cos(th) + z3 * Sin(th)
                        y2 = y3
                        z2 = -x3 * Sin(th) + z3 * Cos(th)

                        x1 = x2 * Cos(ph) + y2 * Sin(ph)
                        y1 = -x2 * Sin(ph) + y2 * Cos(ph)
                        z1 = z2

                        g_3Dgraphdata(ndisp + 1, 12) = x1 + baseP(0)
                        g_3Dgraphdata(ndisp + 1, 13) = y1 + baseP(1)
                        g_3Dgraphdata(ndisp + 1, 14) = z1 + baseP(2)

                        ' Transparency and paint mode are evaluated again for each patch, so every
                        ' row of one sphere carries the same values for the current tim.
                        If spher(k).tr <> "" Then
                            sx1 = set_param(spher(k).tr, 1, st1, rtmp)
                            g_3Dgraphdata(ndisp + 1, 15) = valexp(0, sx1)
                        Else
                            g_3Dgraphdata(ndisp + 1, 15) = ""
                        End If

                        If spher(k).paint = 1 Then
                            g_3Dgraphdata(ndisp + 1, 16) = ""
                        Else
                            g_3Dgraphdata(ndisp + 1, 16) = spher(k).paint
                        End If
                        ndisp = ndisp + 1
                    Next j
                Next i

            End If
        Next k

        Return 0
ErrorExit:
        Return 1
    End Function

End Class
