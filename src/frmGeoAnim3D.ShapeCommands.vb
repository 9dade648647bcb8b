' Turns shape command strings for balls, spheres, polygons and boxes into entries of the form's
' shape arrays, with every field kept as an expression string after variable and parameter
' substitution. get_filevar reads the selected data page from txtData and builds the "$NAME"
' parameter list from that page's header row. Each get_*data call then splits its command text,
' expands the expressions, and creates one entry per instance, binding "LP" to the instance index
' and the file parameters to the matching data row. The shape counters and the pndisp total are
' shared and grow across calls, while setmode, dispmode, paintmode, starttime and stoptime are
' read from form state at the moment of the call. Each function returns 0 on success, or 1 with
' g_message set on a runtime error or when a shape array's capacity is exceeded.
Option Compare Text

Imports System.Math
Imports System.Drawing.Imaging

Partial Public Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
#End Region

    ''' <summary>
    ''' Has to run before the get_*data functions, because they read datapage, fnpar, fspar and
    ''' fvpar as it leaves them.
    ''' </summary>
    Private Function get_filevar() As Integer

        On Error GoTo ERR01

        Dim i As Integer
        Dim pp As String

        ' The page number in txtData is 1-based. A 0 or a blank entry (Val gives 0) makes datapage
        ' -1, and the function then returns 0 at once, leaving fnpar and both arrays as they were.
        datapage = Val(txtData.Text) - 1

        If datapage < 0 Then Return 0

        fnpar = g_colnumber(datapage)
        ' ReDim clears both arrays to one slot per column. fvpar gets its values only later, row
        ' by row, inside the get_*data loops.
        ReDim fspar(fnpar - 1)
        ReDim fvpar(fnpar - 1)
        For i = 0 To fnpar - 1
            ' Row 0 of the page holds the column headers and data columns start at index 1, so
            ' column i+1 names parameter i. A blank header becomes "$VAR" plus its 1-based number
            ' (column 3 gives "$VAR3"); otherwise the header is upper-cased, so "speed" gives
            ' "$SPEED".
            pp = g_grid(datapage, 0, i + 1)
            If pp = "" Then
                fspar(i) = "$VAR" & Format(i + 1)
            Else
                fspar(i) = "$" & UCase(g_grid(datapage, 0, i + 1))
            End If
        Next i

        Return 0

ERR01:
        get_filevar = 1
        g_message = "ファイル変数の取得に問題があります。(get_filevar)"
    End Function

    ''' <summary>
    ''' Creates no ball entries from one command laid out as name(x,y,z),r,c[,tr]. The three
    ''' coordinates are split out of the parentheses and the other fields out of the comma list
    ''' after them. Each field then goes through set_expr, setvar and the set_param passes.
    ''' </summary>
    Private Function get_balldata(ByVal no As Integer, ByVal st As String) As Integer

        On Error GoTo ERR01

        Dim i As Integer
        Dim j As Integer
        Dim wwst As String

        Dim sspt(10) As String
        Dim mm(2) As String
        Dim para2 As String
        Dim pposi As Integer
        Dim pn2 As Integer

        Dim spar(10) As String
        Dim vpar(10) As Double
        Dim zpar(0) As String
        Dim ivpar(0) As Double
        Dim zspar(2) As String

        ' The padding commas let trailing fields that were left out still find a closing comma, so
        ' they come out as empty strings.
        wwst = st & ",,,,,"

        ' Trace for "B(1,2,3),0.5,7": the padded text is cut to start at "(", giving
        ' "(1,2,3),0.5,7,,,,,". Taking inparen's result as the position of the ")" (7 here), the
        ' inner text becomes "1,2,3,", and mm gets "1", "2" and "3".
        pposi = InStr(1, wwst, "(", CompareMethod.Text)
        wwst = SRight(wwst, Len(wwst) - pposi + 1)
        pposi = inparen(wwst)
        sspt(0) = SLeft(wwst, pposi - 1) & ","
        sspt(0) = SRight(sspt(0), Len(sspt(0)) - 1)

        ' Each coordinate ends at the next plain comma, so a coordinate expression must not itself
        ' contain a comma.
        For i = 0 To 2
            pn2 = InStr(1, sspt(0), ",", CompareMethod.Text)
            mm(i) = SLeft(sspt(0), pn2 - 1)

            sspt(0) = SRight(sspt(0), Len(sspt(0)) - pn2)
        Next i

        ' Adding 1 makes the first cut below drop both the ")" and the comma after it; later
        ' passes drop everything through the previous comma. In the trace, 8 characters go,
        ' leaving "0.5,7,,,,,", so sspt(1) is "0.5", sspt(2) is "7" and sspt(3) is "".
        pposi = pposi + 1

        For i = 1 To 3
            wwst = SRight(wwst, Len(wwst) - pposi)
            pposi = InStr(1, wwst, ",", CompareMethod.Text)
            sspt(i) = SLeft(wwst, pposi - 1)
        Next i

        ' With setmode 0 the coordinate expressions are expanded once and shared by every
        ' instance. With setmode 1 they are expanded again after defvar on every pass of the loop
        ' below.
        If setmode = 0 Then
            For j = 0 To 2
                zspar(j) = set_expr(mm(j))
                zspar(j) = setvar(zspar(j))
            Next j
        End If

        For i = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    zspar(j) = set_expr(mm(j))
                    zspar(j) = setvar(zspar(j))
                Next j
            End If

            ' "LP" is passed to set_param with the 0-based instance index, so successive entries
            ' see 0, 1, 2 and so on.
            zpar(0) = "LP"
            ivpar(0) = i
            ' Row i+1 of the data page supplies the file parameters for instance i. When no
            ' exceeds the page's row count, fvpar is not reloaded, and later instances keep the
            ' values of the last row read. A cell that CDbl cannot convert raises an error, which
            ' ends the call through ERR01.
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = CDbl(g_grid(datapage, i + 1, j + 1))
                    Next j
                End If
            End If

            ' File parameters are substituted before LP, and both go into the coordinate text that
            ' was already expanded.
            For j = 0 To 2
                para2 = zspar(j)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                para2 = set_param(para2, 1, zpar, ivpar)
                ball(nball).sx(j) = para2
            Next j

            para2 = set_expr(sspt(1))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            ball(nball).r = set_param(para2, 1, zpar, ivpar)

            para2 = set_expr(sspt(2))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            ball(nball).c = set_param(para2, 1, zpar, ivpar)

            ' An empty fourth field stores an empty tr instead of being expanded.
            If sspt(3) <> "" Then
                para2 = set_expr(sspt(3))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                ball(nball).tr = set_param(para2, 1, zpar, ivpar)
            Else
                ball(nball).tr = ""
            End If

            ' dispmode only goes through set_expr and setvar; neither the file parameters nor LP
            ' are substituted into it.
            para2 = set_expr(dispmode)
            para2 = setvar(para2)
            ball(nball).dispmode = para2

            ball(nball).starttime = starttime
            ball(nball).stoptime = stoptime

            nball = nball + 1
            pndisp = pndisp + 1

            ' Capacity is checked after the entry is written and the counter raised, so the error
            ' fires once nball passes maxball. The entries already made and the raised counters
            ' stay in place.
            If maxball < nball Then GoTo ERR01
        Next i

        Return 0

' Runtime errors and the capacity check both land here, and the function returns 1.
ERR01:
        get_balldata = 1
        g_message = "balldata の設定に問題があります。ball数<" & maxball & " (get_balldata)"
    End Function

    ''' <summary>
    ''' Uses the same parsing as get_balldata, with eight fields after the coordinates: r, color or
    ''' IMAGE mode, theta, phi, rot, tdiv, pdiv and tr.
    ''' </summary>
    Private Function get_spherdata(ByVal no As Integer, ByVal st As String) As Integer

        On Error GoTo ERR01

        Dim i As Integer
        Dim j As Integer
        Dim wwst As String

        Dim sspt(10) As String
        Dim mm(2) As String
        Dim para2 As String
        Dim pposi As Integer
        Dim pn2 As Integer

        Dim spar(10) As String
        Dim vpar(10) As Double
        Dim zpar(0) As String
        Dim ivpar(0) As Double
        Dim zspar(2) As String

        Dim divn As Integer

        divn = Val(txtDiv.Text) + 1

        wwst = st & ",,,,,,,,,"

        pposi = InStr(1, wwst, "(", CompareMethod.Text)
        wwst = SRight(wwst, Len(wwst) - pposi + 1)
        pposi = inparen(wwst)
        sspt(0) = SLeft(wwst, pposi - 1) & ","
        sspt(0) = SRight(sspt(0), Len(sspt(0)) - 1)

        For i = 0 To 2
            pn2 = InStr(1, sspt(0), ",", CompareMethod.Text)
            mm(i) = SLeft(sspt(0), pn2 - 1)

            sspt(0) = SRight(sspt(0), Len(sspt(0)) - pn2)
        Next i

        pposi = pposi + 1

        For i = 1 To 8
            wwst = SRight(wwst, Len(wwst) - pposi)
            pposi = InStr(1, wwst, ",", CompareMethod.Text)
            sspt(i) = SLeft(wwst, pposi - 1)
        Next i

        If setmode = 0 Then
            For j = 0 To 2
                zspar(j) = set_expr(mm(j))
                zspar(j) = setvar(zspar(j))
            Next j
        End If

        For i = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    zspar(j) = set_expr(mm(j))
                    zspar(j) = setvar(zspar(j))
                Next j
            End If

            zpar(0) = "LP"
            ivpar(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = CDbl(g_grid(datapage, i + 1, j + 1))
                    Next j
                End If
            End If

            For j = 0 To 2
                para2 = zspar(j)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                para2 = set_param(para2, 1, zpar, ivpar)
                spher(nspher).sx(j) = para2
            Next j

            para2 = set_expr(sspt(1))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            spher(nspher).r = set_param(para2, 1, zpar, ivpar)

            ' The "IMAGE" prefix test is case-insensitive under Option Compare Text, and the rest
            ' is read with Val, so "image2" gives imode 2 and leaves c unassigned. Any other text
            ' sets imode 0 and becomes the color expression, with only LP substituted and no file
            ' parameters.
            If SLeft(sspt(2), 5) = "IMAGE" Then
                spher(nspher).imode = Val(SRight(sspt(2), Len(sspt(2)) - 5))
            Else
                spher(nspher).imode = 0
                para2 = set_expr(sspt(2))
                para2 = setvar(para2)
                spher(nspher).c = set_param(para2, 1, zpar, ivpar)
            End If

            ' theta, phi, rot and tr are optional: an empty field stores an empty string instead
            ' of an expanded expression.
            If sspt(3) <> "" Then
                para2 = set_expr(sspt(3))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                spher(nspher).theta = set_param(para2, 1, zpar, ivpar)
            Else
                spher(nspher).theta = ""
            End If

            If sspt(4) <> "" Then
                para2 = set_expr(sspt(4))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                spher(nspher).phi = set_param(para2, 1, zpar, ivpar)
            Else
                spher(nspher).phi = ""
            End If

            If sspt(5) <> "" Then
                para2 = set_expr(sspt(5))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                spher(nspher).rot = set_param(para2, 1, zpar, ivpar)
            Else
                spher(nspher).rot = ""
            End If

            ' tdiv and pdiv are plain numbers read with Val, not expressions, and an empty field
            ' falls back to ndiv.
            If sspt(6) <> "" Then
                spher(nspher).tdiv = Val(sspt(6))
            Else
                spher(nspher).tdiv = ndiv
            End If

            If sspt(7) <> "" Then
                spher(nspher).pdiv = Val(sspt(7))
            Else
                spher(nspher).pdiv = ndiv
            End If

            If sspt(8) <> "" Then
                para2 = set_expr(sspt(8))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                spher(nspher).tr = set_param(para2, 1, zpar, ivpar)
            Else
                spher(nspher).tr = ""
            End If

            spher(nspher).paint = paintmode

            para2 = set_expr(dispmode)
            para2 = setvar(para2)
            spher(nspher).dispmode = para2

            spher(nspher).starttime = starttime
            spher(nspher).stoptime = stoptime

            ' pndisp grows by tdiv times pdiv, so tdiv 12 and pdiv 8 add 96.
            pndisp = pndisp + spher(nspher).tdiv * spher(nspher).pdiv

            nspher = nspher + 1

            If maxspher < nspher Then GoTo ERR01
        Next i

        Return 0

ERR01:
        get_spherdata = 1
        g_message = "spherdata の設定に問題があります。spher数<" & maxspher & " (get_spherdata)"
    End Function

    ''' <summary>
    ''' Uses the same parsing, with eight fields after the coordinates: r, n, c, theta, phi, rot,
    ''' rdiv and tr.
    ''' </summary>
    Private Function get_polydata(ByVal no As Integer, ByVal st As String) As Integer

        On Error GoTo ERR01

        Dim i As Integer
        Dim j As Integer
        Dim wwst As String

        Dim sspt(10) As String
        Dim mm(2) As String
        Dim para2 As String
        Dim pposi As Integer
        Dim pn2 As Integer

        Dim spar(10) As String
        Dim vpar(10) As Double
        Dim zpar(0) As String
        Dim ivpar(0) As Double
        Dim zspar(2) As String

        wwst = st & ",,,,,,,,,,"

        pposi = InStr(1, wwst, "(", CompareMethod.Text)
        wwst = SRight(wwst, Len(wwst) - pposi + 1)
        pposi = inparen(wwst)
        sspt(0) = SLeft(wwst, pposi - 1) & ","
        sspt(0) = SRight(sspt(0), Len(sspt(0)) - 1)

        For i = 0 To 2
            pn2 = InStr(1, sspt(0), ",", CompareMethod.Text)
            mm(i) = SLeft(sspt(0), pn2 - 1)

            sspt(0) = SRight(sspt(0), Len(sspt(0)) - pn2)
        Next i

        pposi = pposi + 1

        For i = 1 To 8
            wwst = SRight(wwst, Len(wwst) - pposi)
            pposi = InStr(1, wwst, ",", CompareMethod.Text)
            sspt(i) = SLeft(wwst, pposi - 1)
        Next i

        If setmode = 0 Then
            For j = 0 To 2
                zspar(j) = set_expr(mm(j))
                zspar(j) = setvar(zspar(j))
            Next j
        End If

        For i = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    zspar(j) = set_expr(mm(j))
                    zspar(j) = setvar(zspar(j))
                Next j
            End If

            zpar(0) = "LP"
            ivpar(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = CDbl(g_grid(datapage, i + 1, j + 1))
                    Next j
                End If
            End If

            For j = 0 To 2
                para2 = zspar(j)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                para2 = set_param(para2, 1, zpar, ivpar)
                poly(npoly).sx(j) = para2
            Next j

            para2 = set_expr(sspt(1))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            poly(npoly).r = set_param(para2, 1, zpar, ivpar)

            ' n is a plain number read with Val, so an empty or non-numeric field gives 0.
            poly(npoly).n = Val(sspt(2))

            para2 = set_expr(sspt(3))
            para2 = setvar(para2)
            ' The color gets only LP substitution, not the file parameters.
            poly(npoly).c = set_param(para2, 1, zpar, ivpar)

            If sspt(4) <> "" Then
                para2 = set_expr(sspt(4))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                poly(npoly).theta = set_param(para2, 1, zpar, ivpar)
            Else
                poly(npoly).theta = ""
            End If

            If sspt(5) <> "" Then
                para2 = set_expr(sspt(5))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                poly(npoly).phi = set_param(para2, 1, zpar, ivpar)
            Else
                poly(npoly).phi = ""
            End If

            If sspt(6) <> "" Then
                para2 = set_expr(sspt(6))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                poly(npoly).rot = set_param(para2, 1, zpar, ivpar)
            Else
                poly(npoly).rot = ""
            End If

            ' rdiv is read with Val and is 1 when the field is empty.
            If sspt(7) <> "" Then
                poly(npoly).rdiv = Val(sspt(7))
            Else
                poly(npoly).rdiv = 1
            End If

            If sspt(8) <> "" Then
                para2 = set_expr(sspt(8))
                para2 = setvar(para2)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                poly(npoly).tr = set_param(para2, 1, zpar, ivpar)
            Else
                poly(npoly).tr = ""
            End If

            poly(npoly).paint = paintmode

            para2 = set_expr(dispmode)
            para2 = setvar(para2)
            poly(npoly).dispmode = para2

            poly(npoly).starttime = starttime
            poly(npoly).stoptime = stoptime

            ' pndisp grows by rdiv times n, so n 6 with rdiv 3 adds 18.
            pndisp = pndisp + poly(npoly).rdiv * poly(npoly).n

            npoly = npoly + 1

            If maxpoly < npoly Then GoTo ERR01
        Next i

        Return 0

ERR01:
        get_polydata = 1
        g_message = "polydata の設定に問題があります。poly数<" & maxpoly & " (get_polydata)"
    End Function

    ''' <summary>
    ''' Reads eight fields after the coordinates: three sizes, c, theta, phi, rot and tr. Unlike the
    ''' other shapes, no field here has an empty-field default, so each one, even an empty one, goes
    ''' through the full expansion.
    ''' </summary>
    Private Function get_boxdata(ByVal no As Integer, ByVal st As String) As Integer

        On Error GoTo ERR01

        Dim i As Integer
        Dim j As Integer
        Dim wwst As String

        Dim sspt(10) As String
        Dim mm(2) As String
        Dim para2 As String
        Dim pposi As Integer
        Dim pn2 As Integer

        Dim spar(10) As String
        Dim vpar(10) As Double
        Dim zpar(0) As String
        Dim ivpar(0) As Double
        Dim zspar(2) As String

        wwst = st & ",,,,,,,"

        pposi = InStr(1, wwst, "(", CompareMethod.Text)
        wwst = SRight(wwst, Len(wwst) - pposi + 1)
        pposi = inparen(wwst)
        sspt(0) = SLeft(wwst, pposi - 1) & ","
        sspt(0) = SRight(sspt(0), Len(sspt(0)) - 1)

        For i = 0 To 2
            pn2 = InStr(1, sspt(0), ",", CompareMethod.Text)
            mm(i) = SLeft(sspt(0), pn2 - 1)

            sspt(0) = SRight(sspt(0), Len(sspt(0)) - pn2)
        Next i

        pposi = pposi + 1

        For i = 1 To 8
            wwst = SRight(wwst, Len(wwst) - pposi)
            pposi = InStr(1, wwst, ",", CompareMethod.Text)
            sspt(i) = SLeft(wwst, pposi - 1)
        Next i

        If setmode = 0 Then
            For j = 0 To 2
                zspar(j) = set_expr(mm(j))
                zspar(j) = setvar(zspar(j))
            Next j
        End If

        For i = 0 To no - 1
            If setmode = 1 Then
                defvar()
                For j = 0 To 2
                    zspar(j) = set_expr(mm(j))
                    zspar(j) = setvar(zspar(j))
                Next j
            End If

            zpar(0) = "LP"
            ivpar(0) = i
            If datapage >= 0 Then
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = CDbl(g_grid(datapage, i + 1, j + 1))
                    Next j
                End If
            End If

            For j = 0 To 2
                para2 = zspar(j)
                para2 = set_param(para2, fnpar, fspar, fvpar)
                para2 = set_param(para2, 1, zpar, ivpar)
                box(nbox).sx(j) = para2
            Next j

            ' The second, third and fourth fields fill sw(0), sw(1) and sw(2) in that order.
            para2 = set_expr(sspt(1))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            box(nbox).sw(0) = set_param(para2, 1, zpar, ivpar)

            para2 = set_expr(sspt(2))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            box(nbox).sw(1) = set_param(para2, 1, zpar, ivpar)

            para2 = set_expr(sspt(3))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            box(nbox).sw(2) = set_param(para2, 1, zpar, ivpar)

            para2 = set_expr(sspt(4))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            box(nbox).c = set_param(para2, 1, zpar, ivpar)

            para2 = set_expr(sspt(5))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            box(nbox).theta = set_param(para2, 1, zpar, ivpar)

            para2 = set_expr(sspt(6))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            box(nbox).phi = set_param(para2, 1, zpar, ivpar)

            para2 = set_expr(sspt(7))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            box(nbox).rot = set_param(para2, 1, zpar, ivpar)

            para2 = set_expr(sspt(8))
            para2 = setvar(para2)
            para2 = set_param(para2, fnpar, fspar, fvpar)
            box(nbox).tr = set_param(para2, 1, zpar, ivpar)

            box(nbox).paint = paintmode

            para2 = set_expr(dispmode)
            para2 = setvar(para2)
            box(nbox).dispmode = para2

            box(nbox).starttime = starttime
            box(nbox).stoptime = stoptime

            nbox = nbox + 1
            ' The count grows by a fixed 6 per box, whatever its sizes.
            pndisp = pndisp + 6

            If maxbox < nbox Then GoTo ERR01
        Next i

        Return 0

' As in the other shape functions, the result is 1 and the entries and counters already updated
' are kept.
ERR01:
        get_boxdata = 1
        g_message = "boxdata の設定に問題があります。box数<" & maxbox & " (get_boxdata)"
    End Function
End Class
