' Turns text definitions into entries of the eline, mline, param2, condstl and conductor tables,
' computes quadrilateral and triangle areas and centroids, maps conductor element indices to flat
' positions, and traces field lines through the charges. The get_ functions share one scheme:
' three coordinate expressions in the first parentheses, then comma fields, with each definition
' expanded into no copies that see LP as the copy index and optional grid row values, and each
' copy adds its point count to the shared pndisp. calc_eline reads eline, particle, conductor and
' condata, so those must be filled first, and it writes elecline. Option Compare Text makes string
' comparisons case-insensitive, which lets the IMAGE prefix match in any letter case. Each
' function returns 0 on success, or 1 with g_message set.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Public Class frmPSimulation
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends no entries to eline starting at index neline; each gets the three coordinate
    ''' expressions from the first parentheses, c from the first field after them, mode from the
    ''' second and div from the third.
    ''' </summary>
    Private Function get_eline(ByVal no As Integer, ByVal st As String) As Integer

        On Error GoTo L1
        Dim i, j As Integer
        Dim string1 As String
        Dim pl(10) As String
        Dim pls(2) As String
        Dim pls1 As String
        Dim l1, l2 As Integer
        Dim rname(10) As String
        Dim rx(10) As Double
        Dim lkeyword(0) As String
        Dim lvparam(0) As Double
        Dim defdiv As Integer
        Dim ps(2) As String ' //参照点の配列文字列

        defdiv = 100 'デフォルトの等価電荷の分割数
        ' The padding commas let every InStr below find a separator even when trailing fields are
        ' left out, so a missing field becomes an empty string and takes its default.
        string1 = st + ",,,,,,,"
        ' Everything before the first "(" is dropped; the length Len - l1 + 1 keeps the
        ' parenthesis itself so inparen starts from it.
        l1 = InStr(1, string1, "(", CompareMethod.Text)
        string1 = SRight(string1, Len(string1) - l1 + 1)
        l1 = inparen(string1) ' //パラメータ関数の位置
        ' The added comma makes the third expression end at a comma like the first two; the next
        ' line removes the leading "(".
        pl(0) = SLeft(string1, l1 - 1) + ","
        pl(0) = SRight(pl(0), Len(pl(0)) - 1)
        ' //カンマ区切りの第１段階
        For i = 0 To 2
            ' Each pass cuts one expression off the front of pl(0) up to its comma.
            l2 = InStr(1, pl(0), ",", CompareMethod.Text)
            pls(i) = SLeft(pl(0), l2 - 1)
            pl(0) = SRight(pl(0), Len(pl(0)) - l2)
        Next i

        ' Moving l1 one past the closing parenthesis makes the first cut below drop both it and
        ' the comma after it.
        l1 = l1 + 1

        For i = 1 To 4

            ' Each pass drops the text up to and including the previous comma and takes the next
            ' field, so pl(1) to pl(4) hold the fields after the parentheses.
            string1 = SRight(string1, Len(string1) - l1)
            l1 = InStr(1, string1, ",", CompareMethod.Text)
            pl(i) = SLeft(string1, l1 - 1)

        Next i
        ' //共変パラメータの置き換えのため
        If setmode = 0 Then
            ' With setmode 0 the coordinate expressions are converted once and shared by all
            ' copies.
            For i = 0 To 2
                ps(i) = set_expr(pls(i))
                ps(i) = setvar(ps(i))
            Next i
        End If
        ' Each copy i adds one entry; a no of 0 or less adds nothing and returns 0.
        For i = 0 To no - 1
            ' With setmode 1 each copy converts the expressions again after defvar instead of
            ' reusing the results from before the loop.
            If setmode = 1 Then
                '  //代数式のメモリー内容を消去する
                defvar()
                ' //共変パラメータの置き換えのため
                For j = 0 To 2
                    ps(j) = set_expr(pls(j))
                    ps(j) = setvar(ps(j))
                Next
            End If
            '   //内部データ変数の定義
            lkeyword(0) = "LP"
            ' LP takes the copy index, so an expression using LP gives 0, 1, 2 and so on across
            ' the copies.
            lvparam(0) = i
            ' //データページが０以上のときグリッドデータを定義する
            If datapage >= 0 Then
                ' Grid row i+1 supplies the parameter values for copy i; rows past g_rownumber
                ' leave fvpar holding its earlier values.
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            ' //パラメータ関数への変換
            eline(neline).sx = New String(2) {}
            For j = 0 To 2
                string1 = ps(j)
                ' Grid parameters are substituted first, then LP; calc_eline later substitutes
                ' TIME into these strings before evaluating them.
                string1 = set_param(string1, fnpar, fspar, fvpar)
                string1 = set_param(string1, 1, lkeyword, lvparam)
                eline(neline).sx(j) = string1
            Next j
            string1 = set_expr(pl(1))
            string1 = setvar(string1)
            eline(neline).c = set_param(string1, 1, lkeyword, lvparam)
            If pl(2) <> "" Then
                ' Val returns 0 for text that is not a number, so a non-numeric mode reads as 0.
                eline(neline).mode = Val(pl(2)) '0-積分開始点中央;1:積分開始点片側
            Else
                eline(neline).mode = 1
            End If
            If pl(3) <> "" Then
                eline(neline).div = Val(pl(3))
            Else
                eline(neline).div = defdiv
            End If
            ' Each line reserves 2*div points, one half for each direction traced from the start
            ' point in calc_eline; div 100 gives 200.
            pndisp = pndisp + 2 * eline(neline).div

            neline = neline + 1
            ' The check follows the increment, so the error return is taken once the count exceeds
            ' maxeline; entries already added stay counted.
            If maxeline < neline Then
                GoTo L1
            End If

        Next

        Return 0
' Runtime errors and the capacity overflow both arrive here with the same message.
L1:
        g_message = "１次元パラメータ関数のデータ設定に問題があります。eline数<" & CStr(maxeline) & " (get_eline)"
        Return 1
    End Function
    ''' <summary>
    ''' Same parsing and expansion as get_eline, but entries go to mline, counted by nmline against
    ''' maxmline; pndisp is shared, so both functions add to one total.
    ''' </summary>
    Private Function get_mline(ByVal no As Integer, ByVal st As String) As Integer

        On Error GoTo L1
        Dim i, j As Integer
        Dim string1 As String
        Dim pl(10) As String
        Dim pls(2) As String
        Dim pls1 As String
        Dim l1, l2 As Integer
        Dim rname(10) As String
        Dim rx(10) As Double
        Dim lkeyword(0) As String
        Dim lvparam(0) As Double
        Dim defdiv As Integer
        Dim ps(2) As String ' //参照点の配列文字列

        defdiv = 100 'デフォルトの等価電荷の分割数
        string1 = st + ",,,,,,,"
        l1 = InStr(1, string1, "(", CompareMethod.Text)
        string1 = SRight(string1, Len(string1) - l1 + 1)
        l1 = inparen(string1) ' //パラメータ関数の位置
        pl(0) = SLeft(string1, l1 - 1) + ","
        pl(0) = SRight(pl(0), Len(pl(0)) - 1)
        ' //カンマ区切りの第１段階
        For i = 0 To 2
            l2 = InStr(1, pl(0), ",", CompareMethod.Text)
            pls(i) = SLeft(pl(0), l2 - 1)
            pl(0) = SRight(pl(0), Len(pl(0)) - l2)
        Next i

        l1 = l1 + 1

        For i = 1 To 4

            string1 = SRight(string1, Len(string1) - l1)
            l1 = InStr(1, string1, ",", CompareMethod.Text)
            pl(i) = SLeft(string1, l1 - 1)

        Next i
        ' //共変パラメータの置き換えのため
        If setmode = 0 Then
            For i = 0 To 2
                ps(i) = set_expr(pls(i))
                ps(i) = setvar(ps(i))
            Next i
        End If
        For i = 0 To no - 1
            If setmode = 1 Then
                '  //代数式のメモリー内容を消去する
                defvar()
                ' //共変パラメータの置き換えのため
                For j = 0 To 2
                    ps(j) = set_expr(pls(j))
                    ps(j) = setvar(ps(j))
                Next
            End If
            '   //内部データ変数の定義
            lkeyword(0) = "LP"
            lvparam(0) = i
            ' //データページが０以上のときグリッドデータを定義する
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If
            ' //パラメータ関数への変換
            mline(nmline).sx = New String(2) {}
            For j = 0 To 2
                string1 = ps(j)
                string1 = set_param(string1, fnpar, fspar, fvpar)
                string1 = set_param(string1, 1, lkeyword, lvparam)
                mline(nmline).sx(j) = string1
            Next j
            string1 = set_expr(pl(1))
            string1 = setvar(string1)
            mline(nmline).c = set_param(string1, 1, lkeyword, lvparam)
            If pl(2) <> "" Then
                mline(nmline).mode = Val(pl(2)) '0-積分開始点中央;1:積分開始点片側
            Else
                mline(nmline).mode = 1
            End If
            If pl(3) <> "" Then
                mline(nmline).div = Val(pl(3))
            Else
                mline(nmline).div = defdiv
            End If
            pndisp = pndisp + 2 * mline(nmline).div

            nmline = nmline + 1
            If maxmline < nmline Then
                GoTo L1
            End If

        Next

        Return 0
L1:
        g_message = "１次元パラメータ関数のデータ設定に問題があります。mline数<" & CStr(maxmline) & " (get_mline)"
        Return 1
    End Function
    Private Function get_param2(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo L1
        Dim i, j As Integer
        Dim string1 As String
        Dim pl(10) As String
        Dim pls(2) As String
        Dim pls1 As String
        Dim l1, l2 As Integer
        Dim rname(10) As String
        Dim rx(10) As Double
        Dim lkeyword(0) As String
        Dim lvparam(0) As Double
        Dim div As Integer
        Dim ps(2) As String ' //参照点の配列文字列

        ' The default for both division counts comes from the txtDiv text box; Val gives 0 when it
        ' holds no number.
        div = Val(txtDiv.Text) 'デフォルトの等価電荷の分割数
        string1 = st + ",,,,,,,"
        l1 = InStr(1, string1, "(", CompareMethod.Text)
        string1 = SRight(string1, Len(string1) - l1 + 1)
        l1 = inparen(string1) ' //パラメータ関数の位置
        pl(0) = SLeft(string1, l1 - 1) + ","
        pl(0) = SRight(pl(0), Len(pl(0)) - 1)
        ' //カンマ区切りの第１段階
        For i = 0 To 2
            l2 = InStr(1, pl(0), ",", CompareMethod.Text)
            pls(i) = SLeft(pl(0), l2 - 1)
            pl(0) = SRight(pl(0), Len(pl(0)) - l2)
        Next i

        l1 = l1 + 1

        ' Four fields are read: pl(1) constant or IMAGE, pl(2) div1, pl(3) div2, pl(4) tr.
        For i = 1 To 4

            string1 = SRight(string1, Len(string1) - l1)
            l1 = InStr(1, string1, ",", CompareMethod.Text)
            pl(i) = SLeft(string1, l1 - 1)

        Next i
        ' //共変パラメータの置き換えのため
        If setmode = 0 Then
            For i = 0 To 2
                ps(i) = set_expr(pls(i))
                ps(i) = setvar(ps(i))
            Next i
        End If
        For i = 0 To no - 1
            If setmode = 1 Then
                '  //代数式のメモリー内容を消去する
                defvar()
                ' //共変パラメータの置き換えのため
                For j = 0 To 2
                    ps(j) = set_expr(pls(j))
                    ps(j) = setvar(ps(j))
                Next
            End If
            '   //内部データ変数の定義
            lkeyword(0) = "LP"
            lvparam(0) = i
            ' //データページが０以上のときグリッドデータを定義する
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If


            ' //パラメータ関数への変換
            param2(nparam2).sx = New String(2) {}
            For j = 0 To 2
                string1 = ps(j)
                string1 = set_param(string1, fnpar, fspar, fvpar)
                string1 = set_param(string1, 1, lkeyword, lvparam)
                param2(nparam2).sx(j) = string1
            Next j
            ' For a field such as IMAGE2, imode becomes 2 and c is left unset; otherwise imode is
            ' 0 and c gets the converted expression.
            If SLeft(pl(1), 5) = "IMAGE" Then
                param2(nparam2).imode = Val(SRight(pl(1), Len(pl(1)) - 5))
            Else

                param2(nparam2).imode = 0
                string1 = set_expr(pl(1))
                string1 = setvar(string1)
                param2(nparam2).c = set_param(string1, 1, lkeyword, lvparam)
            End If
            If pl(2) <> "" Then
                param2(nparam2).div1 = Val(pl(2))
            Else
                param2(nparam2).div1 = div
            End If
            If pl(3) <> "" Then
                param2(nparam2).div2 = Val(pl(3))
            Else
                param2(nparam2).div2 = div
            End If
            ' tr passes through setvar and both substitutions like the coordinates, so it can use
            ' grid values and LP.
            string1 = set_expr(pl(4))
            string1 = setvar(string1)
            string1 = set_param(string1, fnpar, fspar, fvpar)
            param2(nparam2).tr = set_param(string1, 1, lkeyword, lvparam)
            param2(nparam2).paint = paintmode
            ' dispmode is form-level text converted with set_expr and setvar only, without LP or
            ' grid substitution; paint and the times are likewise copied from the current form
            ' state.
            string1 = set_expr(dispmode)
            string1 = setvar(string1)
            param2(nparam2).dispmode = string1
            param2(nparam2).starttime = starttime
            param2(nparam2).stoptime = stoptime
            ' A two-parameter entry reserves div1*div2 points, e.g. 10 by 20 gives 200.
            pndisp = pndisp + param2(nparam2).div1 * param2(nparam2).div2
            nparam2 = nparam2 + 1

            If maxparam2 < nparam2 Then
                GoTo L1
            End If

        Next i

        Return 0
L1:
        g_message = "2次元パラメータ関数のデータ設定に問題があります。param2数<" & CStr(maxparam2) & " (get_param2)"
        Return 1
    End Function
    ''' <summary>
    ''' Adds one condstl entry by reading a charge and an integer c from the two comma fields after
    ''' the first seven characters, then copying the current stl table into it as strings, so stl
    ''' must already hold this definition's data.
    ''' </summary>
    Private Function get_condstl(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo L0
        Dim i, j, l1 As Integer
        Dim string1 As String

        string1 = st
        ' The padding commas let the two InStr searches succeed even when fields are missing.
        string1 = SRight(string1, Len(string1) - 7) + ",,,,,,,"
        l1 = InStr(1, string1, ",", CompareMethod.Text)
        Dim pl As String
        pl = SLeft(string1, l1 - 1)
        condstl(ncondstl).charge = Val(pl)
        string1 = SRight(string1, Len(string1) - l1)
        l1 = InStr(1, string1, ",", CompareMethod.Text)
        pl = SLeft(string1, l1 - 1)
        ' CInt rounds to the nearest integer with ties to even, so 2.6 gives "3" and 2.5 gives
        ' "2"; an empty field makes CInt fail and the handler returns 1.
        condstl(ncondstl).c = CStr(CInt(pl))
        condstl(ncondstl).no = stl.no
        ' //stlの最初の文字列を取得してstl.dataを文字列として取得する

        ReDim condstl(ncondstl).data(8, stl.no - 1)
        For i = 0 To stl.no - 1
            For j = 0 To 8
                condstl(ncondstl).data(j, i) = CStr(stl.data(j, i))
            Next
        Next

        ' No capacity check is made here and nothing is added to pndisp.
        ncondstl = ncondstl + 1
        Return 0
L0:
        g_message = "2次元電荷分布のデータ設定に問題があります。" & " (get_condstl)"
        Return 1

    End Function
    ''' <summary>
    ''' Appends no conductor entries, each with a name, a charge evaluated to a number at once, an
    ''' expression c defaulting to "0 ", two division counts defaulting to txtDiv, and five comb
    ''' strings.
    ''' </summary>
    Private Function get_conductor(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo L1
        Dim i, j As Integer
        Dim string1 As String
        Dim pl(10) As String
        Dim pls(2) As String
        Dim pls1 As String
        Dim l1, l2 As Integer
        Dim rname(10) As String
        Dim rx(10) As Double
        Dim lkeyword(0) As String
        Dim lvparam(0) As Double
        Dim div As Integer
        Dim ps(2) As String ' //参照点の配列文字列

        div = Val(txtDiv.Text) 'デフォルトの等価電荷の分割数
        ' Ten padding commas match the ten fields read below.
        string1 = st + ",,,,,,,,,,"
        l1 = InStr(1, string1, "(", CompareMethod.Text)
        string1 = SRight(string1, Len(string1) - l1 + 1)
        l1 = inparen(string1) ' //パラメータ関数の位置
        pl(0) = SLeft(string1, l1 - 1) + ","
        pl(0) = SRight(pl(0), Len(pl(0)) - 1)
        ' //カンマ区切りの第１段階
        For i = 0 To 2
            l2 = InStr(1, pl(0), ",", CompareMethod.Text)
            pls(i) = SLeft(pl(0), l2 - 1)
            pl(0) = SRight(pl(0), Len(pl(0)) - l2)
        Next i

        l1 = l1 + 1

        For i = 1 To 10

            string1 = SRight(string1, Len(string1) - l1)
            l1 = InStr(1, string1, ",", CompareMethod.Text)
            pl(i) = SLeft(string1, l1 - 1)

        Next i
        ' //共変パラメータの置き換えのため
        If setmode = 0 Then
            For i = 0 To 2
                ps(i) = set_expr(pls(i))
                ps(i) = setvar(ps(i))
            Next i
        End If
        For i = 0 To no - 1
            If setmode = 1 Then
                '  //代数式のメモリー内容を消去する
                defvar()
                ' //共変パラメータの置き換えのため
                For j = 0 To 2
                    ps(j) = set_expr(pls(j))
                    ps(j) = setvar(ps(j))
                Next
            End If
            '   //内部データ変数の定義
            lkeyword(0) = "LP"
            lvparam(0) = i
            ' //データページが０以上のときグリッドデータを定義する
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next
                End If
            End If


            ' //パラメータ関数への変換
            conductor(nconductor).sx = New String(2) {}
            For j = 0 To 2
                string1 = ps(j)
                string1 = set_param(string1, fnpar, fspar, fvpar)
                string1 = set_param(string1, 1, lkeyword, lvparam)
                conductor(nconductor).sx(j) = string1
            Next j
            conductor(nconductor).name = pl(1)
            string1 = set_expr(pl(2))
            ' The charge goes through set_expr and valexp only, so it is a fixed number that does
            ' not see LP or grid values, unlike c.
            conductor(nconductor).charge = valexp(0, string1)
            If pl(3) <> "" Then
                string1 = set_expr(pl(3))
                string1 = set_param(string1, fnpar, fspar, fvpar)
                string1 = set_param(string1, 1, lkeyword, lvparam)
                conductor(nconductor).c = string1
            Else
                conductor(nconductor).c = "0 "
            End If
            If pl(4) <> "" Then
                conductor(nconductor).div1 = Val(pl(4))
            Else
                conductor(nconductor).div1 = div
            End If
            If pl(5) <> "" Then
                conductor(nconductor).div2 = Val(pl(5))
            Else
                conductor(nconductor).div2 = div
            End If
            ' comb is sized 0 to 4 and filled from pl(6) to pl(10); omitted fields arrive as empty
            ' strings through the padding.
            ReDim conductor(nconductor).comb(4)
            For j = 0 To 4
                conductor(nconductor).comb(j) = pl(6 + j)
            Next


            ' setm counts the same div1*div2 elements per conductor when it flattens element
            ' indices.
            pndisp = pndisp + conductor(nconductor).div1 * conductor(nconductor).div2
            nconductor = nconductor + 1

            If maxconductor < nconductor Then
                GoTo L1
            End If

        Next i

        Return 0
L1:
        g_message = "2次元電荷分布のデータ設定に問題があります。conductor数<" & CStr(maxconductor) & " (get_conductor)"
        Return 1
    End Function
    ' //平面等価電荷の計算を行う
    Private Function area4(ByVal px1() As Double, ByVal px2() As Double, ByVal px3() As Double, ByVal px4() As Double, ByRef x() As Double) As Double
        ' Splits the quadrilateral along the diagonal px2-px4 into triangles (px1,px2,px4) and
        ' (px3,px4,px2); s1 and s2 are the lengths of their cross products, twice each triangle's
        ' area.
        Dim i As Integer
        Dim a1, b1, c1, a2, b2, c2 As Double
        Dim s1, s2 As Double

        a1 = (px2(1) - px1(1)) * (px4(2) - px1(2)) - (px2(2) - px1(2)) * (px4(1) - px1(1))
        b1 = (px2(2) - px1(2)) * (px4(0) - px1(0)) - (px2(0) - px1(0)) * (px4(2) - px1(2))
        c1 = (px2(0) - px1(0)) * (px4(1) - px1(1)) - (px2(1) - px1(1)) * (px4(0) - px1(0))
        s1 = (a1 ^ 2 + b1 ^ 2 + c1 ^ 2) ^ 0.5
        a2 = (px4(1) - px3(1)) * (px2(2) - px3(2)) - (px4(2) - px3(2)) * (px2(1) - px3(1))
        b2 = (px4(2) - px3(2)) * (px2(0) - px3(0)) - (px4(0) - px3(0)) * (px2(2) - px3(2))
        c2 = (px4(0) - px3(0)) * (px2(1) - px3(1)) - (px4(1) - px3(1)) * (px2(0) - px3(0))
        s2 = (a2 ^ 2 + b2 ^ 2 + c2 ^ 2) ^ 0.5
        ' ds, a class field set as a side effect, is the total area; the loop gives the
        ' area-weighted centroid, since (s1*S1+s2*S2)/6/ds equals (s1*S1/3+s2*S2/3)/(s1+s2). For
        ' the unit square (0,0,0),(1,0,0),(1,1,0),(0,1,0), s1 = s2 = 1, ds = 1 and x =
        ' (0.5,0.5,0).
        ds = s1 / 2 + s2 / 2
        For i = 0 To 2
            x(i) = (s1 * (px1(i) + px2(i) + px4(i)) + s2 * (px3(i) + px2(i) + px4(i))) / 6 / ds
        Next i
        area4 = ds
    End Function
    ' //三角形の幾何学的な面積と重心を求める
    Private Function area3(ByVal px1() As Double, ByVal px2() As Double, ByVal px3() As Double, ByRef x() As Double) As Double
        ' Returns half the cross-product length as the area and writes the vertex average into x;
        ' for (0,0,0),(2,0,0),(0,2,0), c1 = 4, the area is 2 and x = (2/3,2/3,0).
        Dim i As Integer
        Dim a1, b1, c1 As Double
        Dim s1 As Double

        a1 = (px2(1) - px1(1)) * (px3(2) - px1(2)) - (px2(2) - px1(2)) * (px3(1) - px1(1))
        b1 = (px2(2) - px1(2)) * (px3(0) - px1(0)) - (px2(0) - px1(0)) * (px3(2) - px1(2))
        c1 = (px2(0) - px1(0)) * (px3(1) - px1(1)) - (px2(1) - px1(1)) * (px3(0) - px1(0))
        s1 = (a1 ^ 2 + b1 ^ 2 + c1 ^ 2) ^ 0.5 / 2
        For i = 0 To 2
            x(i) = (px1(i) + px2(i) + px3(i)) / 3
        Next i
        area3 = s1
    End Function

    'バイナルデータセーブのインデックス計算
    Private Function setm(ByVal pk As Integer, ByVal pi As Integer, ByVal pj As Integer) As Integer
        ' Returns the zero-based flat position of element (pi, pj) of conductor pk, with
        ' conductors stored one after another and each stored in rows of div2 elements; with
        ' conductor 0 at 3 by 4 and conductor 1 at 2 by 5, setm(1,2,3) = 12 + 2*5 + 3 = 25.
        Dim k, i, j, m As Integer
        m = 0
        For k = 0 To pk - 1
            m = m + conductor(k).div1 * conductor(k).div2
        Next
        For i = 0 To pi - 1
            m = m + conductor(pk).div2
        Next
        For j = 0 To pj - 1
            m = m + 1
        Next

        Return m
    End Function

    ''' <summary>
    ''' Traces one field line from the start point of each eline entry, first forward then backward,
    ''' into elecline(j).xe, using particle positions at time tim and the element charges in condata
    ''' for conductors.
    ''' </summary>
    Private Function calc_eline() As Integer
        On Error GoTo L0
        '１方向の力線の長さの最大値maxrは初期設定パラメータとして設定される
        Dim ii, m, i, j, i31, i32 As Integer
        Dim px1(2), po2(2), dv1(2) As Double
        Dim sx As String
        Dim lfs(0) As String
        Dim lfvparam(0) As Double
        Dim po3 As Double

        Dim length As Double
        ' Each step moves a fixed length of maxr/75, so a full half-line of n2 steps spans
        ' n2*maxr/75.
        length = maxr / 75

        lfs(0) = "TIME"
        ' TIME in particle and start-point expressions is replaced by tim before evaluation.
        lfvparam(0) = tim
        ' elecline is rebuilt on every call with one entry per eline.
        ReDim elecline(neline - 1)
        Dim nn, n2 As Integer
        Dim charge1 As Double
        Dim mcal As Integer
        Dim drr As Double
        For j = 0 To neline - 1
            '力線の算出
            '原点
            n2 = eline(j).div
            ' xe has rows 0 to 2*div; the start point sits in the middle row n2, the forward trace
            ' fills rows above it and the backward trace rows below.
            nn = eline(j).div * 2
            elecline(j).n = nn
            ReDim elecline(j).xe(nn, 2)
            For m = 0 To 2
                sx = set_param(eline(j).sx(m), 1, lfs, lfvparam)
                px1(m) = valexp(0, sx)
                elecline(j).xe(n2, m) = px1(m)
            Next
            ' mcal becomes 1 when the trace comes too near a charge; once set, the rest of this
            ' direction is skipped.
            mcal = 0
            For i = 1 To n2
                'i方向の始点での引力による変位の計算
                For m = 0 To 2
                    dv1(m) = 0
                Next
                ' dv1 sums G_PEPS*q*(p-r)/|p-r|^3 over all charges, giving the field direction at
                ' px1.
                For ii = 0 To nparticle - 1
                    charge1 = valexp(0, particle(ii).charge)
                    For m = 0 To 2
                        sx = set_param(particle(ii).x(m), 1, lfs, lfvparam)
                        po2(m) = valexp(0, sx)
                    Next
                    po3 = (((px1(0) - po2(0)) ^ 2 + (px1(1) - po2(1)) ^ 2 + (px1(2) - po2(2)) ^ 2) ^ 0.5)
                    ' Stopping within 3% of maxr of a particle keeps po3 away from zero in the
                    ' division below.
                    If po3 < maxr * 0.03 Then
                        mcal = 1
                        Exit For
                    End If
                    For m = 0 To 2
                        dv1(m) = dv1(m) + G_PEPS * charge1 * (px1(m) - po2(m)) / po3 ^ 3
                    Next
                Next ii
                'i２についてのループ
                For ii = 0 To nconductor - 1
                    ' Exit For in the particle loop leaves only that loop, so these checks skip
                    ' the conductor sums once mcal is set.
                    If mcal = 1 Then
                        Exit For
                    End If
                    For i31 = 0 To conductor(ii).div1 - 1
                        If mcal = 1 Then
                            Exit For
                        End If
                        For i32 = 0 To conductor(ii).div2 - 1
                            charge1 = condata(ii).ch(i31, i32)
                            For m = 0 To 2
                                po2(m) = condata(ii).x(i31, i32, m)
                            Next
                            po3 = ((px1(0) - po2(0)) ^ 2 + (px1(1) - po2(1)) ^ 2 + (px1(2) - po2(2)) ^ 2) ^ 0.5
                            ' Conductor elements use a wider stop radius of 5% of maxr.
                            If po3 < maxr * 0.05 Then
                                mcal = 1
                                Exit For
                            End If
                            For m = 0 To 2
                                dv1(m) = dv1(m) + G_PEPS * charge1 * (px1(m) - po2(m)) / po3 ^ 3
                            Next
                        Next i32
                    Next i31
                Next ii
                If mcal = 1 Then
                    ' nmax is the last row written forward: a stop at step i leaves rows n2 to
                    ' n2+i-1, e.g. div 100 and i = 40 give 139.
                    elecline(j).nmax = n2 + i - 1
                    Exit For
                End If
                For m = 0 To 2
                    drr = (dv1(0) ^ 2 + dv1(1) ^ 2 + dv1(2) ^ 2) ^ 0.5
                    ' The step follows the unit field vector, so its size does not depend on the
                    ' field strength.
                    px1(m) = px1(m) + length * dv1(m) / drr
                    elecline(j).xe(n2 + i, m) = px1(m)
                Next
            Next
            ' A trace that never stops fills every row up to 2*n2.
            If mcal = 0 Then elecline(j).nmax = n2 * 2

            ' The backward trace restarts from the stored start point, since px1 now holds the end
            ' of the forward trace.
            For m = 0 To 2
                px1(m) = elecline(j).xe(n2, m)
            Next

            mcal = 0
            For i = 1 To n2
                'i方向の始点での引力による変位の計算
                For m = 0 To 2
                    dv1(m) = 0
                Next

                For ii = 0 To nparticle - 1
                    charge1 = valexp(0, particle(ii).charge)
                    For m = 0 To 2
                        sx = set_param(particle(ii).x(m), 1, lfs, lfvparam)
                        po2(m) = valexp(0, sx)
                    Next
                    po3 = ((px1(0) - po2(0)) ^ 2 + (px1(1) - po2(1)) ^ 2 + (px1(2) - po2(2)) ^ 2) ^ 0.5
                    If po3 < maxr * 0.03 Then
                        mcal = 1
                        Exit For
                    End If
                    For m = 0 To 2
                        dv1(m) = dv1(m) + G_PEPS * charge1 * (px1(m) - po2(m)) / po3 ^ 3
                    Next
                Next ii

                'i２についてのループ
                For ii = 0 To nconductor - 1
                    If mcal = 1 Then Exit For
                    For i31 = 0 To conductor(ii).div1 - 1
                        If mcal = 1 Then Exit For
                        For i32 = 0 To conductor(ii).div2 - 1
                            charge1 = condata(ii).ch(i31, i32)
                            For m = 0 To 2
                                po2(m) = condata(ii).x(i31, i32, m)
                            Next
                            po3 = ((px1(0) - po2(0)) ^ 2 + (px1(1) - po2(1)) ^ 2 + (px1(2) - po2(2)) ^ 2) ^ 0.5
                            If po3 < maxr * 0.05 Then
                                mcal = 1
                                Exit For
                            End If
                            For m = 0 To 2
                                dv1(m) = dv1(m) + G_PEPS * charge1 * (px1(m) - po2(m)) / po3 ^ 3
                            Next
                        Next i32
                    Next i31
                Next ii
                If mcal = 1 Then
                    ' nmin is the first row written backward: a stop at step i leaves rows n2-i+1
                    ' to n2, e.g. 61 for div 100 and i = 40.
                    elecline(j).nmin = n2 - i + 1
                    Exit For
                End If
                For m = 0 To 2
                    drr = (dv1(0) ^ 2 + dv1(1) ^ 2 + dv1(2) ^ 2) ^ 0.5
                    ' Subtracting the step moves opposite to the forward trace.
                    px1(m) = px1(m) - length * dv1(m) / drr
                    elecline(j).xe(n2 - i, m) = px1(m)
                Next
            Next

            ' A full backward trace reaches row 0.
            If mcal = 0 Then elecline(j).nmin = 0
        Next j
        Return 0
L0:
        ' Entries traced before the error stay in elecline.
        calc_eline = 1
        g_message = "電気力線の計算に問題があります。(calc_eline)"
    End Function
End Class
