' Converts one command line per call into entries of the funcz (explicit surface), param1
' (one-parameter curve), param2 (two-parameter surface) and conn (connector) tables. Each function
' splits the line into comma fields, prepares each expression with set_expr and setvar, then
' substitutes table parameters (fnpar, fspar, fvpar) and the loop index LP with set_param. It
' repeats this `no` times, pulling row i+1 of g_grid page datapage into fvpar when that row
' exists. Each item also copies the shared paintmode, dispmode, starttime and stoptime. It
' advances the table's count and adds an estimate to pndisp. Each returns 0, or 1 with g_message
' set when the count exceeds the table's maximum or a runtime error occurs.
Option Compare Text

Partial Public Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The prefix fixes which coordinate the expression gives (FUNCZ= 0, FUNCX= 1, FUNCY= 2). Plain
    ''' FUNC= lets the variables in the expression decide. Fields are expression, colour or IMAGEn,
    ''' the two range minimums, the two range maximums, division count and a last expression stored
    ''' as tr.
    ''' </summary>
    Private Function get_funczdata(ByVal no As Integer, ByVal st As String) As Integer
        '
        '   funczデータのget関数
        '
        On Error GoTo errorhandle

        Dim i As Integer
        Dim j As Integer
        Dim sst As String
        Dim sa(10) As String
        Dim ssa(2) As String
        Dim fst As String
        Dim sptr As Integer
        Dim a(0) As String
        Dim d(0) As Double
        Dim div As Integer
        Dim ixyz As Integer

        ' Default division count, used when field 6 is empty.
        div = Val(txtDiv.Text)

        ' The padding commas mean each of the eight field searches finds a separator even when
        ' trailing fields are omitted; omitted fields become empty strings.
        sst = st & ",,,,,,,,"
        If Main.SLeft(sst, 6) = "FUNCZ=" Then
            ixyz = 0
            sptr = 6
        ElseIf Main.SLeft(sst, 6) = "FUNCX=" Then
            ixyz = 1
            sptr = 6
        ElseIf Main.SLeft(sst, 6) = "FUNCY=" Then
            ixyz = 2
            sptr = 6
        ElseIf Main.SLeft(sst, 5) = "FUNC=" Then
            ixyz = 3
            sptr = 5
        Else
            ' Any other prefix is assumed to be four characters long and is skipped as such.
            ixyz = 3
            sptr = 4
        End If
        ' On the first pass sptr is the prefix length; afterwards it is the position of the comma
        ' just found, so each trim drops the previous field and its comma. Example:
        ' "FUNCZ=X*Y,1,..." gives sa(0) = "X*Y", then sa(1) = "1".
        For i = 0 To 7
            sst = Main.SRight(sst, Len(sst) - sptr)
            sptr = InStr(1, sst, ",")
            sa(i) = Main.SLeft(sst, sptr - 1)
        Next i

        ' One funcz entry is produced per repetition; nothing is added when no is zero or
        ' negative.
        For i = 0 To no - 1

            ' The name LP is replaced by the repetition index, so the expressions can vary from
            ' copy to copy.
            a(0) = "LP"
            d(0) = i
            ' Rows beyond g_rownumber leave fvpar holding the values of the last row loaded, or
            ' whatever was there before.
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next j
                End If
            End If

            ' The order matters: expression preparation, variable substitution, table parameters,
            ' then LP.
            fst = sa(0)
            fst = set_expr(fst)
            fst = setvar(fst)
            fst = set_param(fst, fnpar, fspar, fvpar)

            funcz(nfuncz).func = set_param(fst, 1, a, d)

            ' For FUNC=, the pair of variables present decides the orientation. X and Y give 0, Y
            ' and Z give 1, Z and X give 2, with the checks made in that order. A space is
            ' prepended so a name at the very start still matches the space-delimited search.
            If ixyz = 3 Then
                If InStr(1, " " & funcz(nfuncz).func, " X ", CompareMethod.Text) > 0 And InStr(1, " " & funcz(nfuncz).func, " Y ", CompareMethod.Text) > 0 Then
                    funcz(nfuncz).xyz = 0
                ElseIf InStr(1, " " & funcz(nfuncz).func, " Y ", CompareMethod.Text) > 0 And InStr(1, " " & funcz(nfuncz).func, " Z ", CompareMethod.Text) > 0 Then
                    funcz(nfuncz).xyz = 1
                ElseIf InStr(1, " " & funcz(nfuncz).func, " Z ", CompareMethod.Text) > 0 And InStr(1, " " & funcz(nfuncz).func, " X ", CompareMethod.Text) > 0 Then
                    funcz(nfuncz).xyz = 2
                Else
                    funcz(nfuncz).xyz = ixyz
                End If
                ' An expression with none of these pairs leaves xyz at 3 and is treated as an
                ' error.
                If funcz(nfuncz).xyz = 3 Then GoTo errorhandle
            Else
                funcz(nfuncz).xyz = ixyz
            End If

            ' c is computed here for every entry, including IMAGE ones; the IMAGE test below then
            ' sets imode.
            fst = set_expr(sa(1))
            fst = setvar(fst)
            fst = set_param(fst, fnpar, fspar, fvpar)
            funcz(nfuncz).c = set_param(fst, 1, a, d)

            ' "IMAGE5" gives imode 5; any other text gives imode 0 and is kept as a colour
            ' expression.
            If Main.SLeft(sa(1), 5) = "IMAGE" Then
                funcz(nfuncz).imode = Val(Main.SRight(sa(1), Len(sa(1)) - 5))
            Else
                funcz(nfuncz).imode = 0
                fst = set_expr(sa(1))
                fst = setvar(fst)
                fst = set_param(fst, fnpar, fspar, fvpar)
                funcz(nfuncz).c = set_param(fst, 1, a, d)
            End If

            ' Empty range fields fall back to the form's bounds for the axes the function runs
            ' over. For xyz 0 the first axis is x and the second y; for 1 they are y and z; for 2
            ' they are z and x. Example: FUNCY= with fields 2 and 3 empty takes txtMinz and
            ' txtMinx.
            If sa(2) <> "" Then
                fst = set_expr(sa(2))
                fst = setvar(fst)
                fst = set_param(fst, fnpar, fspar, fvpar)
                fst = set_param(fst, 1, a, d)
                funcz(nfuncz).xmin = valexp(0, fst)
            Else
                If funcz(nfuncz).xyz = 0 Then
                    funcz(nfuncz).xmin = Val(txtMinx.Text)
                ElseIf funcz(nfuncz).xyz = 1 Then
                    funcz(nfuncz).xmin = Val(txtMiny.Text)
                Else
                    funcz(nfuncz).xmin = Val(txtMinz.Text)
                End If

            End If
            If sa(3) <> "" Then
                fst = set_expr(sa(3))
                fst = setvar(fst)
                fst = set_param(fst, fnpar, fspar, fvpar)
                fst = set_param(fst, 1, a, d)
                funcz(nfuncz).ymin = valexp(0, fst)
            Else
                If funcz(nfuncz).xyz = 0 Then
                    funcz(nfuncz).ymin = Val(txtMiny.Text)
                ElseIf funcz(nfuncz).xyz = 1 Then
                    funcz(nfuncz).ymin = Val(txtMinz.Text)
                Else
                    funcz(nfuncz).ymin = Val(txtMinx.Text)
                End If
            End If

            If sa(4) <> "" Then
                fst = set_expr(sa(4))
                fst = setvar(fst)
                fst = set_param(fst, fnpar, fspar, fvpar)
                fst = set_param(fst, 1, a, d)
                funcz(nfuncz).xmax = valexp(0, fst)
            Else
                If funcz(nfuncz).xyz = 0 Then
                    funcz(nfuncz).xmax = Val(txtMaxx.Text)
                ElseIf funcz(nfuncz).xyz = 1 Then
                    funcz(nfuncz).xmax = Val(txtMaxy.Text)
                Else
                    funcz(nfuncz).xmax = Val(txtMaxz.Text)
                End If

            End If
            If sa(5) <> "" Then
                fst = set_expr(sa(5))
                fst = setvar(fst)
                fst = set_param(fst, fnpar, fspar, fvpar)
                fst = set_param(fst, 1, a, d)
                funcz(nfuncz).ymax = valexp(0, fst)
            Else
                If funcz(nfuncz).xyz = 0 Then
                    funcz(nfuncz).ymax = Val(txtMaxy.Text)
                ElseIf funcz(nfuncz).xyz = 1 Then
                    funcz(nfuncz).ymax = Val(txtMaxz.Text)
                Else
                    funcz(nfuncz).ymax = Val(txtMaxx.Text)
                End If
            End If

            ' Division count is taken as a plain number; it is not passed through the expression
            ' functions.
            If sa(6) <> "" Then
                funcz(nfuncz).div = Val(sa(6))
            Else
                funcz(nfuncz).div = div
            End If

            fst = set_expr(sa(7))
            fst = setvar(fst)
            fst = set_param(fst, fnpar, fspar, fvpar)
            funcz(nfuncz).tr = set_param(fst, 1, a, d)
            ' Paint mode, display expression and time window come from the current shared state,
            ' not from this line.
            funcz(nfuncz).paint = paintmode

            fst = set_expr(dispmode)
            fst = setvar(fst)
            funcz(nfuncz).dispmode = fst
            funcz(nfuncz).starttime = starttime
            funcz(nfuncz).stoptime = stoptime
            ' A surface adds div squared to pndisp, e.g. div 20 adds 400.
            pndisp = pndisp + funcz(nfuncz).div * funcz(nfuncz).div
            nfuncz = nfuncz + 1
            ' The count is raised first and then compared, so reaching exactly maxfuncz is
            ' accepted.
            If maxfuncz < nfuncz Then GoTo errorhandle
        Next i

        get_funczdata = 0
        Exit Function
' Runtime errors from parsing or evaluation also land here through On Error, giving the same
' message and return value 1.
errorhandle:
        g_message = "funczdata の設定に問題があります。funcz数<" & maxfuncz & " (get_funczdata)"
        get_funczdata = 1
    End Function
    ''' <summary>
    ''' Expects a parenthesised triple followed by colour, mode, division count and an optional
    ''' expression stored as r, e.g. "...(A,B,C),col,mode,div,r".
    ''' </summary>
    Private Function get_param1(ByVal no As Integer, ByVal st As String) As Integer
        '
        '   param1データのget関数
        '
        On Error GoTo errorhandle

        Dim i As Integer
        Dim j As Integer
        Dim sst As String
        Dim sa(10) As String
        Dim saa(2) As String
        Dim sptr As Integer
        Dim sptr1 As Integer
        Dim sa1(10) As String
        Dim da1(10) As Double
        Dim fst As String
        Dim a(0) As String
        Dim d(0) As Double
        Dim div As Integer
        Dim fst_s(2) As String

        div = Val(txtDiv.Text)

        ' Padding commas make omitted trailing fields come out empty instead of failing the
        ' search.
        sst = st & ",,,,,,,"
        ' The text from the first "(" onward is kept; inparen's result is used as the end of the
        ' bracketed part.
        sptr = InStr(1, sst, "(")
        sst = Main.SRight(sst, Len(sst) - sptr + 1)
        sptr = Main.inparen(sst)
        ' A comma is appended so all three components end in a separator, and the leading "(" is
        ' dropped. Example: "(A,B,C" becomes "A,B,C," and splits into A, B and C.
        sa(0) = Main.SLeft(sst, sptr - 1) & ","
        sa(0) = Main.SRight(sa(0), Len(sa(0)) - 1)
        For i = 0 To 2
            sptr1 = InStr(1, sa(0), ",")
            saa(i) = Main.SLeft(sa(0), sptr1 - 1)
            sa(0) = Main.SRight(sa(0), Len(sa(0)) - sptr1)
        Next i
        ' sptr + 1 makes the first trim drop the closing character and the comma after it, leaving
        ' sst at the colour field.
        sptr = sptr + 1
        For i = 1 To 4
            sst = Main.SRight(sst, Len(sst) - sptr)
            sptr = InStr(1, sst, ",")
            sa(i) = Main.SLeft(sst, sptr - 1)
        Next i

        ' With setmode 0 the three components are prepared once and reused. With setmode 1 they
        ' are rebuilt after defvar() on every repetition, so setvar sees whatever state defvar
        ' leaves.
        If setmode = 0 Then
            For i = 0 To 2
                fst_s(i) = set_expr(saa(i))
                fst_s(i) = setvar(fst_s(i))
            Next i
        End If

        For i = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    fst_s(j) = set_expr(saa(j))
                    fst_s(j) = setvar(fst_s(j))
                Next j
            End If

            a(0) = "LP"
            d(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next j
                End If
            End If

            ' Only table parameters and LP are substituted per item, on top of the prepared
            ' components.
            For j = 0 To 2
                fst = fst_s(j)
                fst = set_param(fst, fnpar, fspar, fvpar)
                fst = set_param(fst, 1, a, d)
                param1(nparam1).sx(j) = fst
            Next j

            fst = set_expr(sa(1))
            fst = setvar(fst)
            fst = set_param(fst, fnpar, fspar, fvpar)
            param1(nparam1).c = set_param(fst, 1, a, d)

            ' Mode defaults to 1 when the field is empty.
            If sa(2) <> "" Then
                param1(nparam1).mode = Val(sa(2))
            Else
                param1(nparam1).mode = 1
            End If

            If sa(3) <> "" Then
                param1(nparam1).div = Val(sa(3))
            Else
                param1(nparam1).div = div
            End If

            ' An empty r field is stored as an empty string; otherwise only LP is substituted into
            ' it, not the table parameters.
            If sa(4) <> "" Then
                fst = set_expr(sa(4))
                fst = setvar(fst)
                param1(nparam1).r = set_param(fst, 1, a, d)
            Else
                param1(nparam1).r = ""
            End If
            fst = set_expr(dispmode)
            fst = setvar(fst)
            param1(nparam1).dispmode = fst
            param1(nparam1).starttime = starttime
            param1(nparam1).stoptime = stoptime
            ' Modes 1 and 2 add div to pndisp; any other mode adds div + 2, e.g. div 20 in mode 3
            ' adds 22.
            If param1(nparam1).mode = 1 Or param1(nparam1).mode = 2 Then
                pndisp = pndisp + param1(nparam1).div
            Else
                pndisp = pndisp + param1(nparam1).div + 2
            End If


            ' Raised before the check, so reaching maxparam1 is still accepted.
            nparam1 = nparam1 + 1
            If maxparam1 < nparam1 Then GoTo errorhandle
        Next i

        get_param1 = 0
        Exit Function
errorhandle:
        g_message = "１次元パラメータ関数のデータ設定に問題があります。param1数<" & maxparam1 & " (get_param1)"
        get_param1 = 1
    End Function

    ''' <summary>
    ''' Parses like get_param1: a parenthesised triple, then colour or IMAGEn, two division counts
    ''' and an expression stored as tr.
    ''' </summary>
    Private Function get_param2(ByVal no As Integer, ByVal st As String) As Integer
        '
        '   param2データのget関数
        '
        On Error GoTo errorhandle

        Dim i As Integer
        Dim j As Integer
        Dim sst As String
        Dim sa(10) As String
        Dim saa(2) As String
        Dim sptr As Integer
        Dim sptr1 As Integer
        Dim sa1(10) As String
        Dim da1(10) As Double
        Dim fst As String
        Dim a(0) As String
        Dim d(0) As Double
        Dim div As Integer
        Dim fst_s(2) As String

        div = Val(txtDiv.Text)

        sst = st & ",,,,,,,"
        sptr = InStr(1, sst, "(")
        sst = Main.SRight(sst, Len(sst) - sptr + 1)
        sptr = Main.inparen(sst)
        sa(0) = Main.SLeft(sst, sptr - 1) & ","
        sa(0) = Main.SRight(sa(0), Len(sa(0)) - 1)
        For i = 0 To 2
            sptr1 = InStr(1, sa(0), ",")
            saa(i) = Main.SLeft(sa(0), sptr1 - 1)
            sa(0) = Main.SRight(sa(0), Len(sa(0)) - sptr1)
        Next i
        sptr = sptr + 1
        For i = 1 To 4
            sst = Main.SRight(sst, Len(sst) - sptr)
            sptr = InStr(1, sst, ",")
            sa(i) = Main.SLeft(sst, sptr - 1)
        Next i
        If setmode = 0 Then
            For i = 0 To 2
                fst_s(i) = set_expr(saa(i))
                fst_s(i) = setvar(fst_s(i))
            Next i
        End If

        For i = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    fst_s(j) = set_expr(saa(j))
                    fst_s(j) = setvar(fst_s(j))
                Next j
            End If

            a(0) = "LP"
            d(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next j
                End If
            End If

            For j = 0 To 2
                fst = fst_s(j)
                fst = set_param(fst, fnpar, fspar, fvpar)
                fst = set_param(fst, 1, a, d)
                param2(nparam2).sx(j) = fst
            Next j

            ' For IMAGEn entries c is not assigned here and keeps whatever the entry already held.
            If Main.SLeft(sa(1), 5) = "IMAGE" Then
                param2(nparam2).imode = Val(Main.SRight(sa(1), Len(sa(1)) - 5))
            Else
                param2(nparam2).imode = 0
                fst = set_expr(sa(1))
                fst = setvar(fst)
                fst = set_param(fst, fnpar, fspar, fvpar)
                param2(nparam2).c = set_param(fst, 1, a, d)
            End If

            ' Each division count falls back to txtDiv independently.
            If sa(2) <> "" Then
                param2(nparam2).div1 = Val(sa(2))
            Else
                param2(nparam2).div1 = div
            End If

            If sa(3) <> "" Then
                param2(nparam2).div2 = Val(sa(3))
            Else
                param2(nparam2).div2 = div
            End If

            fst = set_expr(sa(4))
            fst = setvar(fst)
            fst = set_param(fst, fnpar, fspar, fvpar)
            param2(nparam2).tr = set_param(fst, 1, a, d)
            param2(nparam2).paint = paintmode
            fst = set_expr(dispmode)
            fst = setvar(fst)
            param2(nparam2).dispmode = fst
            param2(nparam2).starttime = starttime
            param2(nparam2).stoptime = stoptime
            ' Adds div1 times div2 to pndisp, e.g. 20 by 30 adds 600.
            pndisp = pndisp + param2(nparam2).div1 * param2(nparam2).div2

            nparam2 = nparam2 + 1
            If maxparam2 < nparam2 Then GoTo errorhandle
        Next i

        get_param2 = 0
        Exit Function
errorhandle:
        g_message = "2次元パラメータ関数のデータ設定に問題があります。param2数<" & maxparam2 & " (get_param2)"
        get_param2 = 1
    End Function

    ''' <summary>
    ''' Expects two parenthesised triples for the two ends, then colour, mode and an optional
    ''' expression stored as r.
    ''' </summary>
    Private Function get_conndata(ByVal no As Integer, ByVal st As String) As Integer
        '
        '   connectデータのget関数
        '
        On Error GoTo errorhandle

        Dim i As Integer
        Dim j As Integer
        Dim sst As String
        Dim sa(10) As String
        Dim saa(2) As String
        Dim sab(2) As String
        Dim sptr As Integer
        Dim sa1(10) As String
        Dim da1(10) As Double
        Dim fst As String
        Dim a(0) As String
        Dim d(0) As Double
        Dim sptr1 As Integer
        Dim fst_sa(2) As String
        Dim fst_sb(2) As String

        ' The first triple is split exactly as in get_param1.
        sst = st & ",,,,,,,"
        sptr = InStr(1, sst, "(")
        sst = Main.SRight(sst, Len(sst) - sptr + 1)
        sptr = Main.inparen(sst)
        sa(0) = Main.SLeft(sst, sptr - 1) & ","
        sa(0) = Main.SRight(sa(0), Len(sa(0)) - 1)
        For i = 0 To 2
            sptr1 = InStr(1, sa(0), ",")
            saa(i) = Main.SLeft(sa(0), sptr1 - 1)
            sa(0) = Main.SRight(sa(0), Len(sa(0)) - sptr1)
        Next i

        sptr = sptr + 1
        ' The next "(" is searched for after the end of the first bracketed part. sst is then cut
        ' to start there, so the second triple is extracted from the new start.
        sptr = InStr(sptr, sst, "(")
        sst = Main.SRight(sst, Len(sst) - sptr + 1)
        sptr = Main.inparen(sst)
        sa(1) = Main.SLeft(sst, sptr - 1) & ","
        sa(1) = Main.SRight(sa(1), Len(sa(1)) - 1)
        For i = 0 To 2
            sptr1 = InStr(1, sa(1), ",")
            sab(i) = Main.SLeft(sa(1), sptr1 - 1)
            sa(1) = Main.SRight(sa(1), Len(sa(1)) - sptr1)
        Next i

        sptr = sptr + 1
        ' After the second triple the remaining fields land in sa(2) to sa(4).
        For i = 2 To 4
            sst = Main.SRight(sst, Len(sst) - sptr)
            sptr = InStr(1, sst, ",")
            sa(i) = Main.SLeft(sst, sptr - 1)
        Next i

        ' Both triples follow the setmode rule used in get_param1: prepared once for 0, rebuilt
        ' after defvar() each time for 1.
        If setmode = 0 Then
            For i = 0 To 2
                fst_sa(i) = set_expr(saa(i))
                fst_sa(i) = setvar(fst_sa(i))
                fst_sb(i) = set_expr(sab(i))
                fst_sb(i) = setvar(fst_sb(i))
            Next i
        End If

        For i = 0 To no - 1

            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    fst_sa(j) = set_expr(saa(j))
                    fst_sa(j) = setvar(fst_sa(j))
                    fst_sb(j) = set_expr(sab(j))
                    fst_sb(j) = setvar(fst_sb(j))
                Next j
            End If

            a(0) = "LP"
            d(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = g_grid(datapage, i + 1, j + 1)
                    Next j
                End If
            End If

            ' The first triple becomes sx1 and the second sx2, each with table parameters and LP
            ' substituted.
            For j = 0 To 2
                fst = fst_sa(j)
                fst = set_param(fst, fnpar, fspar, fvpar)
                fst = set_param(fst, 1, a, d)
                conn(nconn).sx1(j) = fst
            Next j

            For j = 0 To 2
                fst = fst_sb(j)
                fst = set_param(fst, fnpar, fspar, fvpar)
                fst = set_param(fst, 1, a, d)
                conn(nconn).sx2(j) = fst
            Next j

            fst = set_expr(sa(2))
            fst = setvar(fst)
            fst = set_param(fst, fnpar, fspar, fvpar)
            conn(nconn).c = set_param(fst, 1, a, d)

            ' Modes 1 and 2 add 1 to pndisp, 3 and 4 add 3, and 5 and 6 add 100. Any other numeric
            ' mode is stored but adds nothing.
            If sa(3) = "" Then
                conn(nconn).mode = 1
                '1 : プレーン
                pndisp = pndisp + 1
            Else
                conn(nconn).mode = Val(sa(3))
                '1 : プレーン
                '2 : 矢尻付き
                '3 : 円筒
                '4 : 円筒矢尻付き
                '5 : 円筒(multi)
                '6 : 矢尻付き円筒(multi)
                If conn(nconn).mode = 1 Or conn(nconn).mode = 2 Then
                    pndisp = pndisp + 1
                ElseIf conn(nconn).mode = 3 Or conn(nconn).mode = 4 Then
                    pndisp = pndisp + 3
                ElseIf conn(nconn).mode = 5 Or conn(nconn).mode = 6 Then
                    pndisp = pndisp + 100
                End If
            End If

            ' As in get_param1, only LP is substituted into r.
            If sa(4) = "" Then
                conn(nconn).r = ""
            Else
                fst = set_expr(sa(4))
                fst = setvar(fst)
                fst = set_param(fst, 1, a, d)
                conn(nconn).r = fst
            End If
            fst = set_expr(dispmode)
            fst = setvar(fst)
            conn(nconn).dispmode = fst
            conn(nconn).starttime = starttime
            conn(nconn).stoptime = stoptime

            ' Reaching exactly maxconn is accepted; only exceeding it returns 1.
            nconn = nconn + 1
            If maxconn < nconn Then GoTo errorhandle
        Next i

        get_conndata = 0
        Exit Function
errorhandle:
        g_message = "connectデータの設定に問題があります。conn数<" & maxconn & " (get_conndata)"
        get_conndata = 1
    End Function

End Class
