' Turns one definition string per shape kind into entries of the form's poly, box, funcz, param1
' and ecurrent arrays, creating no copies of each definition. Each loader pads the string with
' spare commas so that omitted trailing fields come back empty, splits it into fields, and runs
' each field through Mutil.set_expr and setvar. Inside the copy loop the name LP is bound to the
' copy index. When datapage is not negative, that copy's grid row fills fvpar, so copies can
' differ. Every loader appends at its own counter, adds to the running total pndisp and copies the
' shared start and stop times. It returns 0 on success, or 1 with g_message set.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
#End Region

    ''' <summary>
    ''' Expects a parenthesised coordinate triple followed by eight comma fields. With the triple
    ''' removed, "(1,2,3),R,6" gives scc = 1, 2, 3, then sx(1) = "R" and sx(2) = "6". sx(3) to sx(8)
    ''' stay empty.
    ''' </summary>
    Private Function get_polydata(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo LABEL100
        Dim ips, is1, i, j As Integer
        Dim sout As String
        Dim sx(10) As String
        Dim scc(2) As String
        Dim stmp As String
        '

        Dim ip As Integer
        Dim iq As Integer
        Dim spara(10) As String
        Dim vpara(10) As Double
        Dim spara1(0) As String
        Dim vpara1(0) As Double
        Dim sr(2) As String
        ' The ten appended commas make every field search below find a comma, so a missing
        ' trailing field yields "" rather than failing.
        sout = st & ",,,,,,,,,,"
        ' The string is cut to start at the first "(". inparen's result is then used as the
        ' position of the matching ")". The text before it gets a trailing comma and loses its
        ' leading "(", so the three-way split below always finds a comma.
        ips = InStr(1, sout, "(", CompareMethod.Text)
        sout = SRight(sout, Len(sout) - ips + 1)
        ips = inparen(sout)
        sx(0) = SLeft(sout, ips - 1) & ","
        sx(0) = SRight(sx(0), Len(sx(0)) - 1)
        For i = 0 To 2
            is1 = InStr(1, sx(0), ",", CompareMethod.Text)
            scc(i) = SLeft(sx(0), is1 - 1)
            sx(0) = SRight(sx(0), Len(sx(0)) - is1)
        Next
        ' ips moves one past the ")", so the first cut also drops the comma that follows it. Each
        ' later cut then drops the previous field together with its comma.
        ips = ips + 1
        For i = 1 To 8
            sout = SRight(sout, Len(sout) - ips)
            ips = InStr(1, sout, ",", CompareMethod.Text)
            sx(i) = SLeft(sout, ips - 1)
        Next
        ' With setmode 0, the coordinate expressions are prepared once and shared by every copy.
        If setmode = 0 Then
            For j = 0 To 2
                sr(j) = Mutil.set_expr(scc(j))
                sr(j) = setvar(sr(j))
            Next
        End If
        For ip = 0 To no - 1

            ' With setmode 1, defvar runs before each copy and the coordinates are prepared again,
            ' so each copy gets its own pass through setvar.
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    sr(j) = Mutil.set_expr(scc(j))
                    sr(j) = setvar(sr(j))
                Next
            End If
            spara1(0) = "LP"
            vpara1(0) = ip
            ' Copy ip reads grid row ip + 1, columns 1 to fnpar, into fvpar. Copies beyond
            ' g_rownumber(datapage) reuse whatever fvpar last held.
            If datapage >= 0 Then
                If ip < g_rownumber(datapage) Then
                    For iq = 0 To fnpar - 1
                        fvpar(iq) = CDbl(g_grid(datapage, ip + 1, iq + 1))
                    Next
                End If
            End If
            ReDim poly(npoly).sx(2)
            For j = 0 To 2
                stmp = sr(j)
                ' Grid parameters are substituted before LP, so a grid value cannot bring an LP
                ' name back into the text.
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
                poly(npoly).sx(j) = stmp
            Next
            stmp = Mutil.set_expr(sx(1))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            poly(npoly).r = Mutil.set_param(stmp, 1, spara1, vpara1)
            poly(npoly).n = Val(sx(2))
            stmp = Mutil.set_expr(sx(3))
            stmp = setvar(stmp)
            ' The colour expression gets only the LP substitution, not the grid parameters, unlike
            ' the other expression fields.
            poly(npoly).c = Mutil.set_param(stmp, 1, spara1, vpara1)
            If sx(4) <> "" Then
                stmp = Mutil.set_expr(sx(4))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                poly(npoly).theta = Mutil.set_param(stmp, 1, spara1, vpara1)
            Else
                poly(npoly).theta = ""
            End If
            If sx(5) <> "" Then
                stmp = Mutil.set_expr(sx(5))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                poly(npoly).phi = Mutil.set_param(stmp, 1, spara1, vpara1)
            Else
                poly(npoly).phi = ""
            End If
            If sx(6) <> "" Then
                stmp = Mutil.set_expr(sx(6))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                poly(npoly).rot = Mutil.set_param(stmp, 1, spara1, vpara1)
            Else
                poly(npoly).rot = ""
            End If
            ' rdiv defaults to 1 when the field is empty.
            If sx(7) <> "" Then
                poly(npoly).rdiv = Val(sx(7))
            Else
                poly(npoly).rdiv = 1
            End If
            If sx(8) <> "" Then
                stmp = Mutil.set_expr(sx(8))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                poly(npoly).tr = Mutil.set_param(stmp, 1, spara1, vpara1)
            Else
                poly(npoly).tr = ""
            End If
            poly(npoly).paint = paintmode
            stmp = Mutil.set_expr(dispmode)
            stmp = setvar(stmp)
            poly(npoly).dispmode = stmp
            poly(npoly).starttime = starttime
            poly(npoly).stoptime = stoptime
            ' pndisp grows by rdiv times n; for example, rdiv 2 with n 6 adds 12.
            pndisp = pndisp + poly(npoly).rdiv * poly(npoly).n
            npoly = npoly + 1

            ' The count is checked after the increment, so the call returns 1 once npoly exceeds
            ' maxpoly. Entries already added are kept.
            If maxpoly < npoly Then
                GoTo LABEL100
            End If

        Next ip
        Return 0

' Reached both by any runtime error, through On Error, and by the count check, so g_message always
' shows the same limit text.
LABEL100:
        g_message = "polydata の設定に問題があります。poly数<" & maxpoly & " (get_polydata)"
        Return 1
    End Function
    ''' <summary>
    ''' Same layout as get_polydata. The eight fields after the triple are three sw expressions,
    ''' then the colour, theta, phi, rot and tr. None of them has a default.
    ''' </summary>
    Private Function get_boxdata(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo LABEL100
        Dim ips, is1, i, j As Integer
        Dim sout As String
        Dim sx(10) As String
        Dim scc(2) As String
        Dim stmp As String
        '

        Dim ip As Integer
        Dim iq As Integer
        Dim spara(10) As String
        Dim vpara(10) As Double
        Dim spara1(0) As String
        Dim vpara1(0) As Double
        Dim sr(2) As String
        ' Only seven padding commas are appended here, although eight fields are read below.
        sout = st & ",,,,,,,"
        ips = InStr(1, sout, "(", CompareMethod.Text)
        sout = SRight(sout, Len(sout) - ips + 1)
        ips = inparen(sout)
        sx(0) = SLeft(sout, ips - 1) & ","
        sx(0) = SRight(sx(0), Len(sx(0)) - 1)
        For i = 0 To 2
            is1 = InStr(1, sx(0), ",", CompareMethod.Text)
            scc(i) = SLeft(sx(0), is1 - 1)
            sx(0) = SRight(sx(0), Len(sx(0)) - is1)
        Next
        ips = ips + 1
        For i = 1 To 8
            sout = SRight(sout, Len(sout) - ips)
            ips = InStr(1, sout, ",", CompareMethod.Text)
            sx(i) = SLeft(sout, ips - 1)
        Next
        If setmode = 0 Then
            For j = 0 To 2
                sr(j) = Mutil.set_expr(scc(j))
                sr(j) = setvar(sr(j))
            Next
        End If
        For ip = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    sr(j) = Mutil.set_expr(scc(j))
                    sr(j) = setvar(sr(j))
                Next
            End If
            spara1(0) = "LP"
            vpara1(0) = ip
            If datapage >= 0 Then
                If ip < g_rownumber(datapage) Then
                    For iq = 0 To fnpar - 1
                        fvpar(iq) = CDbl(g_grid(datapage, ip + 1, iq + 1))
                    Next
                End If
            End If
            ReDim box(nbox).sx(2)
            ReDim box(nbox).sw(2)
            For j = 0 To 2
                stmp = sr(j)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
                ' For boxes only, the coordinate text is also passed to change_string with "$" and
                ' the decimal text of the copy index.
                stmp = change_string(stmp, "$", Format(ip))
                box(nbox).sx(j) = stmp
            Next
            stmp = Mutil.set_expr(sx(1))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            box(nbox).sw(0) = Mutil.set_param(stmp, 1, spara1, vpara1)
            stmp = Mutil.set_expr(sx(2))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            box(nbox).sw(1) = Mutil.set_param(stmp, 1, spara1, vpara1)
            stmp = Mutil.set_expr(sx(3))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            box(nbox).sw(2) = Mutil.set_param(stmp, 1, spara1, vpara1)
            stmp = Mutil.set_expr(sx(4))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            ' Unlike in get_polydata, the box colour receives the grid parameters as well as LP.
            box(nbox).c = Mutil.set_param(stmp, 1, spara1, vpara1)
            stmp = Mutil.set_expr(sx(5))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            box(nbox).theta = Mutil.set_param(stmp, 1, spara1, vpara1)
            stmp = Mutil.set_expr(sx(6))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            box(nbox).phi = Mutil.set_param(stmp, 1, spara1, vpara1)
            stmp = Mutil.set_expr(sx(7))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            box(nbox).rot = Mutil.set_param(stmp, 1, spara1, vpara1)
            stmp = Mutil.set_expr(sx(8))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            box(nbox).tr = Mutil.set_param(stmp, 1, spara1, vpara1)

            box(nbox).paint = paintmode
            stmp = Mutil.set_expr(dispmode)
            stmp = setvar(stmp)
            box(nbox).dispmode = stmp
            box(nbox).starttime = starttime
            box(nbox).stoptime = stoptime
            nbox = nbox + 1
            ' Each box adds a fixed 6 to pndisp, whatever its other fields hold.
            pndisp = pndisp + 6
            If maxbox < nbox Then
                GoTo LABEL100
            End If

        Next ip
        Return 0

LABEL100:
        g_message = "boxdata の設定に問題があります。box数<" & maxbox & " (get_boxdata)"
        Return 1
    End Function
    ''' <summary>
    ''' Parses a prefix and eight comma fields with no parenthesised part. The fields are the
    ''' function, the colour or IMAGE mode, four range limits, div and tr. Unlike the other loaders,
    ''' it never consults setmode or defvar.
    ''' </summary>
    Private Function get_funczdata(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo LABEL100
        Dim i As Integer
        Dim sout As String
        Dim sx(10) As String
        Dim scc(2) As String
        Dim stmp As String
        Dim is1 As Integer
        '

        Dim ip As Integer
        Dim spara1(0) As String
        Dim vpara1(0) As Double
        Dim its As Integer

        Dim div As Integer
        ' The form's division count is the default for the div field.
        div = Val(Me.txtDiv.Text)
        'funcz=FUNCZ=[図3],[図4],[z1],[z2],[c1],[c2],(div<1x1>),[tr],[paintmode<0>],[dispmode<1>])
        sout = st & ",,,,,,,,"
        ' Option Compare Text makes these prefix tests case-insensitive. The prefix picks the
        ' fixed axis its: 0 for FUNCZ=, 1 for FUNCX=, 2 for FUNCY=, and 3 for FUNC= or anything
        ' else. In the last case four leading characters are skipped instead of five.
        If SLeft(sout, 6) = "FUNCZ=" Then
            its = 0
            is1 = 6
        ElseIf SLeft(sout, 6) = "FUNCX=" Then
            its = 1
            is1 = 6
        ElseIf SLeft(sout, 6) = "FUNCY=" Then
            its = 2
            is1 = 6
        ElseIf SLeft(sout, 5) = "FUNC=" Then
            its = 3
            is1 = 5
        Else
            its = 3
            is1 = 4
        End If
        ' The first pass removes the prefix and each later pass removes the previous field and its
        ' comma, giving sx(0) to sx(7).
        For i = 0 To 7
            sout = SRight(sout, Len(sout) - is1)
            is1 = InStr(1, sout, ",", CompareMethod.Text)
            sx(i) = SLeft(sout, is1 - 1)
        Next
        '
        For ip = 0 To no - 1

            spara1(0) = "LP"
            vpara1(0) = ip
            If datapage >= 0 Then
                If ip < g_rownumber(datapage) Then
                    For i = 0 To fnpar - 1
                        fvpar(i) = CDbl(g_grid(datapage, ip + 1, i + 1))
                    Next
                End If
            End If

            stmp = sx(0)
            stmp = Mutil.set_expr(stmp)
            stmp = setvar(stmp)
            funcz(nfuncz).func = Mutil.set_param(stmp, 1, spara1, vpara1)
            If its = 3 Then
                ' For an unprefixed function, the free axes are inferred from the variable tokens.
                ' X, Y and Z are matched with a space on each side, and a space is added in front
                ' so a leading token can match. "X * X + Y * Y" gives xyz 0, and X and Y are
                ' tested first, so a function using all three axes also gets 0.
                If InStr(1, " " & funcz(nfuncz).func, " X ", CompareMethod.Text) > 0 And InStr(1, " " & funcz(nfuncz).func, " Y ", CompareMethod.Text) > 0 Then
                    'x,yが含まれている時はz固定
                    funcz(nfuncz).xyz = 0
                ElseIf InStr(1, " " & funcz(nfuncz).func, " Y ", CompareMethod.Text) > 0 And InStr(1, " " & funcz(nfuncz).func, " Z ", CompareMethod.Text) > 0 Then
                    funcz(nfuncz).xyz = 1
                ElseIf InStr(1, " " & funcz(nfuncz).func, " Z ", CompareMethod.Text) > 0 And InStr(1, " " & funcz(nfuncz).func, " X ", CompareMethod.Text) > 0 Then
                    funcz(nfuncz).xyz = 2
                Else
                    funcz(nfuncz).xyz = its 'x,y,zのいずれも含まれていない時は
                End If
                ' If no pair of axis variables was found, xyz stays 3 and the call fails through
                ' the error label.
                If funcz(nfuncz).xyz = 3 Then GoTo LABEL100
            Else
                funcz(nfuncz).xyz = its
            End If
            ' A colour field such as "IMAGE2" sets imode to 2 and leaves c untouched. Any other
            ' text sets imode to 0 and becomes the colour expression.
            If SLeft(sx(1), 5) = "IMAGE" Then
                funcz(nfuncz).imode = Val(SRight(sx(1), Len(sx(1)) - 5))
            Else
                funcz(nfuncz).imode = 0
                stmp = Mutil.set_expr(sx(1))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                funcz(nfuncz).c = Mutil.set_param(stmp, 1, spara1, vpara1)
            End If
            ' Given limits are evaluated to numbers with Mutil.valexp after both substitutions.
            If sx(2) <> "" Then
                stmp = Mutil.set_expr(sx(2))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
                funcz(nfuncz).xmin = Mutil.valexp(0, stmp)
            Else
                ' Empty limits fall back to the form's range boxes for the two free axes.
                ' xmin/xmax use x, y or z, and ymin/ymax use y, z or x, for xyz 0, 1 or 2
                ' respectively.
                If funcz(nfuncz).xyz = 0 Then
                    funcz(nfuncz).xmin = Val(Me.txtMinx.Text)
                ElseIf funcz(nfuncz).xyz = 1 Then
                    funcz(nfuncz).xmin = Val(Me.txtMiny.Text)
                Else
                    funcz(nfuncz).xmin = Val(Me.txtMinz.Text)
                End If
            End If
            If sx(3) <> "" Then
                stmp = Mutil.set_expr(sx(3))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
                funcz(nfuncz).ymin = Mutil.valexp(0, stmp)
            Else
                If funcz(nfuncz).xyz = 0 Then
                    funcz(nfuncz).ymin = Val(Me.txtMiny.Text)
                ElseIf funcz(nfuncz).xyz = 1 Then
                    funcz(nfuncz).ymin = Val(Me.txtMinz.Text)
                Else
                    funcz(nfuncz).ymin = Val(Me.txtMinx.Text)
                End If
            End If
            If sx(4) <> "" Then
                stmp = Mutil.set_expr(sx(4))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
                funcz(nfuncz).xmax = Mutil.valexp(0, stmp)
            Else
                If funcz(nfuncz).xyz = 0 Then
                    funcz(nfuncz).xmax = Val(Me.txtMaxx.Text)
                ElseIf funcz(nfuncz).xyz = 1 Then
                    funcz(nfuncz).xmax = Val(Me.txtMaxy.Text)
                Else
                    funcz(nfuncz).xmax = Val(Me.txtMaxz.Text)
                End If
            End If
            If sx(5) <> "" Then
                stmp = Mutil.set_expr(sx(5))
                stmp = setvar(stmp)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
                funcz(nfuncz).ymax = Mutil.valexp(0, stmp)
            Else
                If funcz(nfuncz).xyz = 0 Then
                    funcz(nfuncz).ymax = Val(Me.txtMaxy.Text)
                ElseIf funcz(nfuncz).xyz = 1 Then
                    funcz(nfuncz).ymax = Val(Me.txtMaxz.Text)
                Else
                    funcz(nfuncz).ymax = Val(Me.txtMaxx.Text)
                End If
            End If
            If sx(6) <> "" Then
                funcz(nfuncz).div = Val(sx(6))
            Else
                funcz(nfuncz).div = div
            End If
            stmp = Mutil.set_expr(sx(7))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
            funcz(nfuncz).tr = Mutil.set_param(stmp, 1, spara1, vpara1)
            funcz(nfuncz).paint = paintmode
            stmp = Mutil.set_expr(dispmode)
            stmp = setvar(stmp)
            funcz(nfuncz).dispmode = stmp
            funcz(nfuncz).starttime = starttime
            funcz(nfuncz).stoptime = stoptime
            ' A surface adds div squared to pndisp; for example, div 20 adds 400.
            pndisp = pndisp + funcz(nfuncz).div * funcz(nfuncz).div
            nfuncz = nfuncz + 1
            If maxfuncz < nfuncz Then
                GoTo LABEL100
            End If

        Next ip
        Return 0

LABEL100:
        g_message = "funczdata の設定に問題があります。funcz数<" & maxfuncz & " (get_funczdata)"
        Return 1
    End Function
    ''' <summary>
    ''' Expects a coordinate triple followed by four fields: the colour, the mode (default 1), div
    ''' (default from txtDiv) and r (default empty). The triple is split exactly as in get_polydata.
    ''' </summary>
    Private Function get_param1(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo LABEL100
        Dim ip, ips, is1, i, j As Integer
        Dim sout As String
        Dim sx(10) As String
        Dim scc(2) As String
        Dim stmp As String
        '

        Dim iq As Integer
        Dim spara(10) As String
        Dim vpara(10) As Double
        Dim spara1(0) As String
        Dim vpara1(0) As Double
        Dim div As Integer
        Dim sr(2) As String
        div = Val(Me.txtDiv.Text)
        sout = st & ",,,,,,,"
        ips = InStr(1, sout, "(", CompareMethod.Text)
        sout = SRight(sout, Len(sout) - ips + 1)
        ips = inparen(sout)
        sx(0) = SLeft(sout, ips - 1) & ","
        sx(0) = SRight(sx(0), Len(sx(0)) - 1)
        For i = 0 To 2
            is1 = InStr(1, sx(0), ",", CompareMethod.Text)
            scc(i) = SLeft(sx(0), is1 - 1)
            sx(0) = SRight(sx(0), Len(sx(0)) - is1)
        Next
        ips = ips + 1
        For i = 1 To 4
            sout = SRight(sout, Len(sout) - ips)
            ips = InStr(1, sout, ",", CompareMethod.Text)
            sx(i) = SLeft(sout, ips - 1)
        Next
        If setmode = 0 Then
            For j = 0 To 2
                sr(j) = Mutil.set_expr(scc(j))
                sr(j) = setvar(sr(j))
            Next
        End If
        For ip = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    sr(j) = Mutil.set_expr(scc(j))
                    sr(j) = setvar(sr(j))
                Next
            End If
            spara1(0) = "LP"
            vpara1(0) = ip
            If datapage >= 0 Then
                If ip < g_rownumber(datapage) Then
                    For iq = 0 To fnpar - 1
                        fvpar(iq) = CDbl(g_grid(datapage, ip + 1, iq + 1))
                    Next
                End If
            End If
            ReDim param1(nparam1).sx(2)
            For j = 0 To 2
                stmp = sr(j)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
                param1(nparam1).sx(j) = stmp
            Next
            stmp = Mutil.set_expr(sx(1))
            stmp = setvar(stmp)
            ' The colour gets only the LP substitution, not the grid parameters.
            param1(nparam1).c = Mutil.set_param(stmp, 1, spara1, vpara1)
            If sx(2) <> "" Then
                param1(nparam1).mode = Val(sx(2))
            Else
                param1(nparam1).mode = 1
            End If
            If sx(3) <> "" Then
                param1(nparam1).div = Val(sx(3))
            Else
                param1(nparam1).div = div
            End If
            If sx(4) <> "" Then
                stmp = Mutil.set_expr(sx(4))
                stmp = setvar(stmp)
                ' r is likewise given only the LP substitution.
                param1(nparam1).r = Mutil.set_param(stmp, 1, spara1, vpara1)
            Else
                param1(nparam1).r = ""
            End If
            stmp = Mutil.set_expr(dispmode)
            stmp = setvar(stmp)
            param1(nparam1).dispmode = stmp
            param1(nparam1).starttime = starttime
            param1(nparam1).stoptime = stoptime
            ' Modes 1 and 2 add div to pndisp, and any other mode adds div + 2. For example, div
            ' 50 in mode 3 adds 52.
            If param1(nparam1).mode = 1 Or param1(nparam1).mode = 2 Then
                pndisp = pndisp + param1(nparam1).div
            Else
                pndisp = pndisp + param1(nparam1).div + 2
            End If
            nparam1 = nparam1 + 1

            If maxparam1 < nparam1 Then
                GoTo LABEL100
            End If

        Next ip
        Return 0

LABEL100:
        g_message = "１次元パラメータ関数のデータ設定に問題があります。param1数<" & maxparam1 & " (get_param1)"
        Return 1
    End Function
    ''' <summary>
    ''' Expects a coordinate triple followed by five fields: the current, the colour, the mode
    ''' (default 4), div (default from txtDiv) and r. No paint or display mode is stored for these
    ''' entries.
    ''' </summary>
    Private Function get_ecurrent(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo LABEL100
        Dim ip, ips, is1, i, j As Integer
        Dim sout As String
        Dim sx(10) As String
        Dim scc(2) As String
        Dim stmp As String
        '

        Dim iq As Integer
        Dim spara(10) As String
        Dim vpara(10) As Double
        Dim spara1(0) As String
        Dim vpara1(0) As Double
        Dim div As Integer
        Dim sr(2) As String
        div = Val(Me.txtDiv.Text)
        sout = st & ",,,,,,,"
        ips = InStr(1, sout, "(", CompareMethod.Text)
        sout = SRight(sout, Len(sout) - ips + 1)
        ips = inparen(sout)
        sx(0) = SLeft(sout, ips - 1) & ","
        sx(0) = SRight(sx(0), Len(sx(0)) - 1)
        For i = 0 To 2
            is1 = InStr(1, sx(0), ",", CompareMethod.Text)
            scc(i) = SLeft(sx(0), is1 - 1)
            sx(0) = SRight(sx(0), Len(sx(0)) - is1)
        Next
        ips = ips + 1
        For i = 1 To 5
            sout = SRight(sout, Len(sout) - ips)
            ips = InStr(1, sout, ",", CompareMethod.Text)
            sx(i) = SLeft(sout, ips - 1)
        Next
        If setmode = 0 Then
            For j = 0 To 2
                sr(j) = Mutil.set_expr(scc(j))
                sr(j) = setvar(sr(j))
            Next
        End If
        For ip = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    sr(j) = Mutil.set_expr(scc(j))
                    sr(j) = setvar(sr(j))
                Next
            End If
            spara1(0) = "LP"
            vpara1(0) = ip
            If datapage >= 0 Then
                If ip < g_rownumber(datapage) Then
                    For iq = 0 To fnpar - 1
                        fvpar(iq) = CDbl(g_grid(datapage, ip + 1, iq + 1))
                    Next
                End If
            End If
            ReDim ecurrent(necurrent).sx(2)
            For j = 0 To 2
                stmp = sr(j)
                stmp = Mutil.set_param(stmp, fnpar, fspar, fvpar)
                stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
                ecurrent(necurrent).sx(j) = stmp
                ' Any copy whose substituted coordinate text contains TIME, in any case, sets
                ' currentmove to 1. Nothing here resets it to 0.
                If InStr(1, stmp, "TIME", CompareMethod.Text) > 0 Then currentmove = 1
            Next
            stmp = Mutil.set_expr(sx(1))
            stmp = setvar(stmp)
            stmp = Mutil.set_param(stmp, 1, spara1, vpara1)
            ' The current value is evaluated to a number at load time, with LP substituted but no
            ' grid parameters.
            ecurrent(necurrent).current = Mutil.valexp(0, stmp)
            stmp = Mutil.set_expr(sx(2))
            stmp = setvar(stmp)
            ecurrent(necurrent).c = Mutil.set_param(stmp, 1, spara1, vpara1)
            If sx(3) <> "" Then
                ecurrent(necurrent).mode = Val(sx(3))
            Else
                ' The default mode 4 falls in the div + 2 branch of the pndisp update below.
                ecurrent(necurrent).mode = 4
            End If
            If sx(4) <> "" Then
                ecurrent(necurrent).div = Val(sx(4))
            Else
                ecurrent(necurrent).div = div
            End If
            If sx(5) <> "" Then
                stmp = Mutil.set_expr(sx(5))
                stmp = setvar(stmp)
                ecurrent(necurrent).r = Mutil.set_param(stmp, 1, spara1, vpara1)
            Else
                ecurrent(necurrent).r = ""
            End If
            ecurrent(necurrent).starttime = starttime
            ecurrent(necurrent).stoptime = stoptime
            ' Display points are counted as in get_param1. For example, div 30 in the default mode
            ' adds 32.
            If ecurrent(necurrent).mode = 1 Or ecurrent(necurrent).mode = 2 Then
                pndisp = pndisp + ecurrent(necurrent).div
            Else
                pndisp = pndisp + ecurrent(necurrent).div + 2
            End If
            necurrent = necurrent + 1

            ' As with the other loaders, the call returns 1 once necurrent exceeds maxecurrent,
            ' checked after the increment.
            If maxecurrent < necurrent Then
                GoTo LABEL100
            End If

        Next ip
        Return 0

LABEL100:
        g_message = "ecurrentのデータ設定に問題があります。ecurrent数<" & maxecurrent & " (get_ecurrent)"
        Return 1
    End Function
End Class
