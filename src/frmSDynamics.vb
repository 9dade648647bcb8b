' Runs a system-dynamics simulation over a structure grid. Each row is a stock, converter, valve,
' node or cloud, the link cells form a flow and dependency matrix, and the last column holds a
' value or formula with optional bounds. cmdRun loads the grid into gr_data, init_data turns it
' into dbox and adata, set_rand seeds the generator, sdsimulation steps every box maxcount times
' into box, and set_result copies the chosen box's series into g_resgraphdata for frmResultGraph.
' Formulas are rewritten as text before evaluation: RK4 blocks, TIME, DT, $data-page values,
' #delayed values, COUNT and linked box names all become numbers before valexp computes the
' result. The value -9.99999999E+99 marks a missing or failed value throughout, and Option Compare
' Text makes plain string comparisons and InStr calls here case-insensitive.
Option Compare Text
Public Class frmSDynamics
    ''' <summary>
    ''' Creating the form attaches it to the analysis MDI window and shows it at once, so callers
    ''' only need New.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    ''' <summary>
    ''' Clearing the global reference lets other code test g_frmSDynamics with IsNothing to decide
    ''' whether the form must be created again.
    ''' </summary>
    Private Sub frmGraphEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmSDynamics = Nothing
    End Sub
    Private Sub frmSDynamics_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the MDI window with a 25-pixel margin; for example,
        ' an MDI width of 1000 and a form width of 300 put Left at 675.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        ' -1 means no box is chosen yet. txtValue_TextChanged ignores edits while cdbox is
        ' negative, and ddbox must be set through cmbDisp before set_result indexes dbox with it.
        cdbox = -1
        ddbox = -1
    End Sub
    ''' <summary>
    ''' Seeds VB's Rnd generator before each run, either from the clock or from the number typed in
    ''' txtSeed.
    ''' </summary>
    Private Sub set_rand()
        Dim a As Double
        Dim tmp As String
        ' Calling Rnd with a negative argument resets the generator, so the Randomize call that
        ' follows reproduces the same sequence for the same seed on every run.
        a = Rnd(-1)
        ' When checked, the clock seeds the run and results vary; otherwise txtSeed does, and
        ' non-numeric text gives Val 0.
        If chkSeed.Checked Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(Val(txtSeed.Text))
        End If
    End Sub
    ''' <summary>
    ''' Reads the arrow code from a link cell written as semicolon-separated fields; the code is the
    ''' second field, so "x;22;y" gives 22. With fewer than two semicolons, or an empty cell, it
    ''' returns 0, which init_data treats as no link.
    ''' </summary>
    Private Function get_arrowno(ByVal st As String) As Integer
        ' Arrow状態をカラパラメータより判定
        Dim strtmp, s1, s2 As String
        Dim po1, i As Integer
        strtmp = st
        po1 = InStr(1, strtmp, ";")
        If po1 = 0 Then get_arrowno = 0 : Exit Function
        s1 = SLeft(strtmp, po1 - 1)
        strtmp = SRight(strtmp, Len(st) - po1)
        po1 = InStr(1, strtmp, ";")
        If po1 = 0 Then get_arrowno = 0 : Exit Function
        s2 = SLeft(strtmp, po1 - 1)
        ' Val reads only leading digits, so a non-numeric second field yields 0.
        get_arrowno = Val(s2)
    End Function
    ''' <summary>
    ''' Gives a node row a display name. It uses the node's own name with "&amp;" removed if there
    ''' is one, otherwise the name of the first row linking into it with code 2. Because the type
    ''' tested is that of row i, a call for a node always recurses into its source row j, which
    ''' returns j's name when present and otherwise keeps walking upstream; with no source the name
    ''' is empty.
    ''' </summary>
    Private Function set_sname(ByVal i As Integer) As String
        Dim j, n As Integer
        n = gr_rownumber
        If gr_data(i + 1, 0) <> "" Then
            set_sname = change_string(gr_data(i + 1, 0), "&", "")
        Else
            For j = 0 To n - 1
                If adata(j, i) = 2 Then
                    If Val(gr_data(i + 1, n + 1)) = 7 Then
                        set_sname = set_sname(j)
                    Else
                        set_sname = change_string(gr_data(j + 1, 0), "&", "")
                    End If
                    Exit Function
                End If
            Next
            set_sname = ""
        End If
    End Function
    ''' <summary>
    ''' Builds the model from gr_data: adata from the link cells, and one dbox entry per row with
    ''' name, value or formula, bounds and category. Returns 0 on success and 1 on failure with
    ''' g_message set. It must run before sdsimulation, get_value and the combo handlers that look
    ''' up dbox.
    ''' </summary>
    Private Function init_data() As Integer
        '---------------------------------------
        ' データの設定
        '---------------------------------------
        On Error GoTo Err1
        Dim i, j, tp1, tp2, n, m As Integer
        Dim s1, stmp As String
        Dim dmaxc, dminc As String
        n = gr_rownumber
        m = gr_colnumber
        ' Rows are the boxes, so the link area is the n-by-n block gr_data(1..n, 1..n), and column
        ' n+1 holds each row's type code.
        ndbox = n
        ' adata(i, j) describes the link from row i to column j. It is 1 for arrow code 22, the
        ' flow link summed by sdsimulation and used for valve limits; 2 for codes 32 or 34, the
        ' inputs get_value substitutes into formulas; and 0 otherwise.
        ReDim adata(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                tp1 = get_arrowno(gr_data(i + 1, j + 1))
                If tp1 = 22 Then
                    adata(i, j) = 1
                ElseIf tp1 = 32 Or tp1 = 34 Then
                    adata(i, j) = 2
                Else
                    adata(i, j) = 0
                End If
            Next j
        Next i
        ReDim dbox(n - 1)
        For i = 0 To n - 1
            s1 = gr_data(i + 1, 0)
            ' "&" is removed so names match the bare variable names used in formulas and in the
            ' output selector.
            dbox(i).sname = change_string(s1, "&", "")
            ' The last column holds value;min;max. For example, "100;0;500" gives value text 100,
            ' dmin 0 and dmax 500; "100;;" leaves both bounds at ±9.99999999E+99, and a value with
            ' no semicolon is unbounded too.
            s1 = gr_data(i + 1, m)
            tp1 = InStr(1, s1, ";")
            If tp1 > 0 Then
                stmp = SRight(s1, Len(s1) - tp1)
                tp2 = InStr(1, stmp, ";")
                If tp2 > 0 Then
                    dmaxc = SRight(stmp, Len(stmp) - tp2)
                    stmp = SLeft(stmp, tp2 - 1)
                    If stmp <> "" Then
                        dbox(i).dmin = Val(stmp)
                    Else
                        dbox(i).dmin = -9.99999999E+99
                    End If
                    If dmaxc <> "" Then
                        dbox(i).dmax = Val(dmaxc)
                    Else
                        dbox(i).dmax = 9.99999999E+99
                    End If
                Else
                    ' A single semicolon, as in "100;0", is rejected because the maximum field
                    ' cannot be located.
                    g_message = "最小値と最大値の設定に問題があります。(init_data)"
                    GoTo Err2
                End If
                ' Cuts the bounds off so that s1 keeps only the value or formula part.
                s1 = SLeft(s1, tp1 - 1)
            Else
                dbox(i).dmin = -9.99999999E+99
                dbox(i).dmax = 9.99999999E+99
            End If
            ' A numeric entry is a constant (num 1) whose value is ready at once. Anything else is
            ' a formula, kept as text after change_ksymbol converts full-width symbols to ASCII.
            If IsNumeric(s1) Then
                dbox(i).num = 1
                dbox(i).pvalue = Val(s1)
                dbox(i).dvalue = dbox(i).pvalue
                dbox(i).svalue = s1
            Else
                dbox(i).num = 0
                dbox(i).svalue = change_ksymbol(s1)
            End If
            ' Maps the row type code to cat: 6 gives stock 0, 17 converter 1, 18 valve 2, 7 node 8
            ' and 19 cloud 9, matching the labels cmdRelation prints. Any other code leaves cat at
            ' its default 0, so such a row is handled as a stock.
            If Val(gr_data(i + 1, n + 1)) = 6 Then
                dbox(i).cat = 0
            ElseIf Val(gr_data(i + 1, n + 1)) = 17 Then
                dbox(i).cat = 1
            ElseIf Val(gr_data(i + 1, n + 1)) = 18 Then
                dbox(i).cat = 2
            ElseIf Val(gr_data(i + 1, n + 1)) = 7 Then
                dbox(i).cat = 8
                ' An unnamed node takes a name through set_sname, which reads adata, so this has
                ' to follow the adata loop above.
                dbox(i).sname = set_sname(i)
            ElseIf Val(gr_data(i + 1, n + 1)) = 19 Then
                dbox(i).cat = 9
            End If
        Next
        ' Err2 is reached for a bounds format problem, which carries its own message, and Err1 for
        ' any runtime error, which gets a generic message; both return 1.
        init_data = 0 : Exit Function
Err2:
        init_data = 1 : Exit Function
Err1:
        init_data = 1 : g_message = "データの初期設定に問題があります。(init_data)"
    End Function
    ''' <summary>
    ''' Looks up a data-page column by its header and returns the value at the current step's row,
    ''' less an optional delay written after "#". For example, "sales#2" at scount 5 reads row 3 of
    ''' the column headed sales. Steps at or before the delay give 0, and a name matching no header
    ''' gives the -9.99999999E+99 sentinel.
    ''' </summary>
    Private Function get_filevalue(ByVal st As String) As Double
        ' st のファイルデータの値を返す
        ' 無ければ -9.999999E+99 を返す。
        Dim i, j, p As Integer
        Dim tmp1, stmp, s1 As String
        Dim dvalue As Double
        Dim find_file As Integer
        tmp1 = st
        stmp = ""
        ' txtDataPage holds a 1-based page number; p is the 0-based index into g_grid and
        ' g_colnumber.
        p = Val(txtDataPage.Text) - 1
        i = InStr(1, st, "#")
        Dim tdelay As Integer
        If i > 0 Then
            tmp1 = SLeft(st, i - 1)
            stmp = SRight(st, Len(st) - i)
            tdelay = Val(stmp)
        Else
            tdelay = 0
        End If
        find_file = 0
        For j = 0 To g_colnumber(p)
            ' Row 0 of the page holds the headers and data columns start at 1, hence j + 1; under
            ' Option Compare Text the header match ignores case.
            If CStr(g_grid(p, 0, j + 1)) = tmp1 Then
                ' Row scount - tdelay would be the header row or negative, so both cases give 0
                ' instead of reading the grid.
                If scount - tdelay < 0 Then
                    dvalue = 0
                ElseIf scount - tdelay = 0 Then
                    dvalue = 0
                Else
                    dvalue = g_grid(p, scount - tdelay, j + 1)
                End If
                find_file = 1
                Exit For
            End If
        Next j
        If find_file = 1 Then
            get_filevalue = dvalue : Exit Function
        Else
            get_filevalue = -9.99999999E+99 : Exit Function
        End If
    End Function
    ''' <summary>
    ''' Replaces each " $name " or " $name#d " token with the data-page value from get_filevalue,
    ''' formatted as text. The token needs a space on both sides, and get_value prefixes the formula
    ''' with a space so a token at the start still matches. A name that is not found empties the
    ''' whole result, which get_value reports as a formula error.
    ''' </summary>
    Private Function set_filedata(ByVal st As String) As String
        '----------------------------------------------------------------
        ' st で入力された文字列の中に、"$"がつく文字列があればそれを対象とし、
        ' その値をファイルデータの最新のデータに置き換える
        ' 返り値: 置き換えに成功すれば置き換え後の文字列、失敗すれば空文字列
        '----------------------------------------------------------------
        On Error GoTo Err1
        Dim tmp1, stmp, sfile As String
        Dim po1, dvalue As Double
        set_filedata = st
        tmp1 = st
        po1 = InStr(1, tmp1, " $")
        Do While po1 > 0
            ' po1 points at the space before "$", so skipping two characters leaves stmp starting
            ' at the name.
            stmp = SRight(tmp1, Len(tmp1) - po1 - 1)
            Dim i As Integer
            i = InStr(1, stmp, " ")
            sfile = SLeft(stmp, i - 1)
            dvalue = get_filevalue(sfile)
            If dvalue = -9.99999999E+99 Then GoTo Err1
            ' Keeping the leading space lets the next " $" search begin at the separator that
            ' follows this token.
            tmp1 = SRight(stmp, Len(stmp) - i + 1)
            ' Substitution works on the running result, while tmp1 only advances through the
            ' original text, so the search never sees numbers already inserted.
            set_filedata = change_string(set_filedata, " $" & sfile & " ", " " & Format(dvalue) & " ")
            po1 = InStr(1, tmp1, " $")
        Loop
        Exit Function
Err1:
        set_filedata = ""
    End Function
    ''' <summary>
    ''' Replaces each " name#d " token with the recorded value of the named box d steps back, taken
    ''' from box. A name that matches no dbox entry empties the result. For example, at scount 5
    ''' with d 2, a stock reads box(2, i) and any other box reads box(3, i); when scount - d is 0 or
    ''' less, the value is 0.
    ''' </summary>
    Private Function set_delaydata(ByVal st As String) As String
        '----------------------------------------------------------------
        ' 引数 st で指定された文字列の遅延項の値を的確に置き換える
        ' 返り値: 置き換えに成功すれば置き換え後の文字列、失敗すれば空文字列
        '----------------------------------------------------------------
        On Error GoTo Err1
        Dim tmp1, svar1, svar2, stmp1, stmp2 As String
        Dim tp1, i, j, tdelay As Integer
        Dim s1 As Double
        set_delaydata = st
        tmp1 = st
        tp1 = InStr(1, tmp1, "#")
        Do While tp1 > 0
            ' The name is the text between the last space before "#" and the "#" itself; the delay
            ' is the text after "#" up to the next space.
            svar1 = SLeft(tmp1, tp1 - 1)
            j = InStrRev(svar1, " ")
            svar1 = SRight(svar1, Len(svar1) - j)
            svar2 = SRight(tmp1, Len(tmp1) - tp1)
            j = InStr(1, svar2, " ")
            tmp1 = SRight(svar2, Len(svar2) - j + 1)
            svar2 = SLeft(svar2, j - 1)
            tdelay = Val(svar2)
            j = 0
            For i = 0 To ndbox - 1
                If dbox(i).sname = svar1 Then
                    If scount - tdelay <= 0 Then
                        s1 = 0
                    Else
                        ' Stocks are read one row further back because during step scount a
                        ' stock's bare name stands for its value after the previous step,
                        ' box(scount - 1). A converter or valve named in a formula is recomputed
                        ' for the current step, so "#d" lags d steps behind what the bare name
                        ' gives in both cases.
                        If dbox(i).cat = 0 Then
                            s1 = box(scount - tdelay - 1, i)
                        Else
                            s1 = box(scount - tdelay, i)
                        End If
                    End If
                    j = 1
                    Exit For
                End If
            Next
            If j = 0 Then GoTo Err1
            ' The token is rebuilt exactly as found, spaces included, so that occurrence is
            ' replaced by the formatted number.
            set_delaydata = change_string(set_delaydata, " " & svar1 & "#" & svar2 & " ", " " & Format(s1) & " ")
            tp1 = InStr(1, tmp1, "#")
        Loop
        Exit Function
Err1:
        set_delaydata = ""
    End Function
    ''' <summary>
    ''' Expands an "RK4[f|y]" block into the fourth-order Runge-Kutta increment (k1 + 2k2 + 2k3 +
    ''' k4)·DT/6, built as text. k2 and k3 evaluate f at COUNT+0.5 with y advanced by DT/2 times the
    ''' previous k, and k4 evaluates it at COUNT+1 with y advanced by DT·k3. Without "|y" only COUNT
    ''' is shifted. Each call expands the first block found, and a missing "]" returns an empty
    ''' string.
    ''' </summary>
    Private Function set_rk4(ByVal st As String) As String
        '----------------------------------------------------------------
        ' 引数として指定された文字列にrk4法文があればrk4法文を置き換える。
        ' 引数 　st：置換対象文字列
        ' 戻り値： 置き換え後の数式を返す。失敗した場合は空文字列を返す。
        '----------------------------------------------------------------
        On Error GoTo Err1
        Dim i, j As Integer
        Dim st1, vsym1, fexp1 As String
        Dim k1, k2, k3, k4 As String
        Dim rk4sym, k4exp As String
        i = InStr(1, st, "RK4[")
        If i > 0 Then
            j = InStr(i, st, "]")
            If j = 0 Then GoTo Err1
            ' st1 is the text inside the brackets; for example, "RK4[-Y*K|Y]" gives st1 "-Y*K",
            ' and rk4sym keeps the whole block so it can be replaced later.
            st1 = Mid$(st, i + 4, j - i - 4)
            rk4sym = "RK4[" & st1 & "]"
            j = InStr(1, st1, "|")
            If j = 0 Then
                ' Wrapping f in parentheses keeps its operators from binding to the + and * of the
                ' surrounding RK4 sum.
                fexp1 = "(" & st1 & ")"
                k1 = fexp1
                k2 = change_string(fexp1, "COUNT", "(COUNT+0.5)")
                k3 = change_string(fexp1, "COUNT", "(COUNT+0.5)")
                k4 = change_string(fexp1, "COUNT", "(COUNT+1)")
            Else
                fexp1 = "(" & SLeft(st1, j - 1) & ")"
                vsym1 = Mid$(st1, j + 1)
                ' Example for f = -Y and y = Y: k1 becomes (-(Y)) and k2 becomes
                ' (-(Y+DT/2*((-(Y))))), so each stage nests the previous one and the text grows
                ' with every stage.
                k1 = change_string(fexp1, vsym1, "(" & vsym1 & ")")
                k2 = change_string(fexp1, "COUNT", "(COUNT+0.5)")
                k2 = change_string(k2, vsym1, "(" & vsym1 & "+DT/2*(" & k1 & "))")
                k3 = change_string(fexp1, "COUNT", "(COUNT+0.5)")
                k3 = change_string(k3, vsym1, "(" & vsym1 & "+DT/2*(" & k2 & "))")
                k4 = change_string(fexp1, "COUNT", "(COUNT+1)")
                k4 = change_string(k4, vsym1, "(" & vsym1 & "+DT*(" & k3 & "))")
            End If
            ' The result is the increment of y over one step of length DT, substituted in place of
            ' the RK4 block.
            k4exp = "((" & k1 & "+2*" & k2 & "+2*" & k3 & "+" & k4 & ")*DT/6)"
            set_rk4 = change_string(st, rk4sym, k4exp)
        Else
            set_rk4 = st
        End If
        Exit Function
Err1:
        set_rk4 = ""
    End Function
    ''' <summary>
    ''' Computes box no for the current step. Constants return dvalue; formulas are rewritten as
    ''' text (data-page values, delays, COUNT, then the names of code-2 inputs) and passed to
    ''' valexp, with stock inputs giving their pvalue and other inputs computed recursively. A node
    ''' returns the value of its first code-2 input, while stocks and clouds give the sentinel. A
    ''' valve is then limited so its flow keeps connected stocks within their bounds. Errors return
    ''' -9.99999999E+99.
    ''' </summary>
    Private Function get_value(ByVal no As Integer) As Double
        Dim i, pp As Integer
        Dim exp1, org, stmp As String
        Dim n, m As Integer
        Dim dval As Double
        Dim maxv, minv, dd As Double
        n = gr_rownumber
        m = gr_colnumber
        stmp = ""
        If dbox(no).cat = 1 Or dbox(no).cat = 2 Then
            If dbox(no).num = 1 Then
                get_value = dbox(no).dvalue
            Else
                exp1 = dbox(no).scvalue
                ' A "?" left in the prepared formula counts as a formula error; the original text
                ' goes to errstr so sdsimulation can show it in its message.
                If InStr(exp1, "?") <> 0 Then errstr = dbox(no).svalue : GoTo Err0
                exp1 = " " & exp1
                exp1 = set_filedata(exp1)
                If exp1 = "" Then GoTo Err0
                exp1 = set_delaydata(exp1)
                If exp1 = "" Then GoTo Err0
                ' Only COUNT standing alone between spaces becomes the step number, so " COUNT "
                ' at step 12 becomes " 12 ".
                exp1 = change_string(exp1, " COUNT ", " " & Format(scount) & " ")
                dval = 0
                For i = 0 To n - 1
                    ' Clouds are skipped even when linked, so their names stay in the formula
                    ' text.
                    If adata(i, no) = 2 And dbox(i).cat <> 9 Then
                        org = UCase(dbox(i).sname)
                        org = deltopspace(org)
                        ' The spaces on each side make the search match a whole name only, so a
                        ' box named A does not match inside AB.
                        org = " " & org & " "
                        pp = InStr(1, exp1, org, CompareMethod.Text)
                        stmp = ""
                        If pp > 0 Then
                            If dbox(i).cat = 0 Then
                                stmp = " " & Format(dbox(i).pvalue) & " "
                            ElseIf dbox(i).cat = 1 Or dbox(i).cat = 2 Then
                                stmp = " " & Format(get_value(i)) & " "
                            ElseIf dbox(i).cat = 8 Then
                                stmp = " " & Format(get_value(i)) & " "
                            End If
                            ' Stocks contribute pvalue, the value at the start of the step, so
                            ' every box computed in one step sees the same stock values whatever
                            ' the row order.
                            exp1 = change_string(exp1, org, stmp)
                        Else
                            ' A linked node is evaluated even when its name is absent; in that
                            ' case the replace leaves the text unchanged.
                            If dbox(i).cat = 8 Then
                                stmp = " " & Format(get_value(i)) & " "
                            End If
                            exp1 = change_string(exp1, org, stmp)
                        End If
                    End If
                Next
                ' Drops the leading space added before set_filedata.
                exp1 = SRight(exp1, Len(exp1) - 1)
                get_value = valexp(0, exp1)
            End If
        ElseIf dbox(no).cat = 8 Then
            ' 節点のとき
            For i = 0 To n - 1
                If adata(i, no) = 2 And dbox(i).cat <> 9 Then
                    If dbox(i).cat = 0 Then
                        get_value = dbox(i).pvalue
                    Else
                        get_value = get_value(i)
                    End If
                    Exit For
                End If
            Next
        Else
            get_value = -9.99999999E+99 : Exit Function
        End If
        'バルブのとき
        If dbox(no).cat = 2 Then
            ' Valve limiting. minv is the most flow the source stock (adata(i, no) = 1) can give
            ' without leaving its bounds, and maxv the most the target stock (adata(no, i) = 1)
            ' can take; both start at the unlimited value dd.
            maxv = get_value
            minv = get_value
            dd = get_value
            For i = 0 To n - 1
                If adata(i, no) = 1 And dbox(i).cat = 0 Then
                    ' Example for dd = 5: a source at 3 with dmin 0 gives minv 3, and a target at
                    ' 8 with dmax 10 gives maxv 2, so 2 is used. A stock already beyond its bound
                    ' allows no flow and gives 0.
                    If dd >= 0 Then
                        If dbox(i).pvalue - dd < dbox(i).dmin Then
                            If dbox(i).pvalue >= dbox(i).dmin Then
                                minv = dbox(i).pvalue - dbox(i).dmin
                            Else
                                minv = 0
                            End If
                        End If
                    Else
                        ' A negative flow runs backwards, filling the source and draining the
                        ' target, so here the source's dmax and the target's dmin set the limits,
                        ' as negative amounts.
                        If dbox(i).pvalue - dd > dbox(i).dmax Then
                            If dbox(i).pvalue <= dbox(i).dmax Then
                                minv = -dbox(i).dmax + dbox(i).pvalue
                            Else
                                minv = 0
                            End If
                        End If
                    End If
                End If
                If adata(no, i) = 1 And dbox(i).cat = 0 Then
                    If dd >= 0 Then
                        If dbox(i).pvalue + dd > dbox(i).dmax Then
                            If dbox(i).pvalue <= dbox(i).dmax Then
                                maxv = dbox(i).dmax - dbox(i).pvalue
                            Else
                                maxv = 0
                            End If
                        End If
                    Else
                        If dbox(i).pvalue + dd < dbox(i).dmin Then
                            If dbox(i).pvalue >= dbox(i).dmin Then
                                maxv = -dbox(i).pvalue + dbox(i).dmin
                            Else
                                maxv = 0
                            End If
                        End If
                    End If
                End If
            Next
            ' For a positive flow the smaller limit wins; for a negative one the larger wins,
            ' being the one closer to zero. For example, dd = -4 with a source at 9 (dmax 10)
            ' gives minv -1, and a target at 2 (dmin 0) gives maxv -2, so -1 is used.
            If dd >= 0 Then
                If minv >= maxv Then
                    dd = maxv
                Else
                    dd = minv
                End If
            ElseIf dd < 0 Then
                If minv >= maxv Then
                    dd = minv
                Else
                    dd = maxv
                End If
            End If
            get_value = dd
        End If
        Exit Function
Err0:
        get_value = -9.99999999E+99
    End Function
    ''' <summary>
    ''' Runs the whole simulation into box: row 0 holds the initial values, and rows 1 to maxcount
    ''' hold one step each. It reads the step count, DT, display interval and label interval from
    ''' the text boxes, and needs init_data to have filled dbox and adata first. It returns 0 on
    ''' success, or 1 when a formula fails (after a message box) or a runtime error occurs.
    ''' </summary>
    Private Function sdsimulation() As Integer
        '---------------------------------------------------------------------------
        '   シミュレーション
        '   sdsimulation = 0 正常終了
        '                        <>0 異常終了
        '---------------------------------------------------------------------------
        On Error GoTo Err1
        Dim i, j As Integer
        Dim n, m As Integer
        n = gr_rownumber
        m = gr_colnumber
        maxcount = Val(txtMaxcount.Text)
        dtime = Val(txtDt.Text)
        sdt = ""
        tdisp = Val(txtDisp.Text)
        ' tmod is the label interval counted in steps; for example, plotting every 10 steps and
        ' labelling every 2nd point gives tmod 20. tdiv counts display intervals for set_result,
        ' and a display interval of 0 makes this division fail into the error handler.
        tmod = Val(txtMod.Text) * tdisp
        tdiv = maxcount \ tdisp
        ' One row per step from 0 to maxcount and one column per box.
        ReDim box(maxcount, ndbox - 1)
        Dim pres, sign, dvalue, dbk As Double
        Dim dbk2(ndbox - 1) As Double
        Dim stmp As String
        ' ストックの初期値の設定
        For i = 0 To n - 1
            ' Stocks start from their value text. Every other box has its formula prepared once
            ' here, in the order RK4 expansion, TIME to (COUNT*DT), set_expr, then DT to its
            ' number, so get_value only has the per-step substitutions left.
            If dbox(i).cat = 0 Then
                dbox(i).pvalue = Val(dbox(i).svalue)
                dbox(i).dvalue = dbox(i).pvalue
                box(0, i) = dbox(i).pvalue
            Else
                stmp = dbox(i).svalue
                stmp = UCase(stmp)
                stmp = set_rk4(stmp)
                stmp = change_string(stmp, "TIME", "(COUNT*DT)")
                stmp = set_expr(stmp)
                ' Only DT with a space on each side is replaced.
                stmp = change_string(stmp, " DT ", " " & Format(dtime) & " ")
                dbox(i).scvalue = stmp
                ' Val reads only leading digits, so pvalue and dvalue are placeholders for formula
                ' boxes until get_value computes them.
                dbox(i).pvalue = Val(dbox(i).svalue)
                dbox(i).dvalue = dbox(i).pvalue
                ' The sentinel at step 0 makes set_result leave the first point of a converter or
                ' valve blank.
                box(0, i) = -9.99999999E+99
            End If
        Next
        pres = 1
        ' scount is the shared step counter read by get_value, set_delaydata and get_filevalue.
        For scount = 1 To maxcount
            For i = 0 To n - 1
                ' ストックの処理
                If dbox(i).cat = 0 Then
                    ' Stock update: dvalue = pvalue plus the flows of valves or converters linked
                    ' into the stock, minus those linked out of it, each flow added per step as
                    ' computed. For example, pvalue 10 with inflow 3 and outflow 1 gives 12.
                    sign = 0
                    ' +方向
                    For j = 0 To n - 1
                        If adata(j, i) = 1 Then
                            If dbox(j).cat = 1 Or dbox(j).cat = 2 Then
                                dbk = get_value(j)
                                If dbk = -9.99999999E+99 Then
                                    MsgBox("数式エラー:" & errstr)
                                    sdsimulation = 1 : Exit Function
                                Else
                                    sign = sign + dbk
                                End If
                            End If
                        End If
                    Next
                    ' A stock whose pvalue holds the sentinel keeps the sentinel instead of a sum.
                    If sign = -9.99999999E+99 Or dbox(i).pvalue = -9.99999999E+99 Then
                        dbox(i).dvalue = -9.99999999E+99
                    Else
                        dbox(i).dvalue = dbox(i).pvalue + sign
                    End If
                    sign = 0
                    ' -方向
                    For j = 0 To n - 1
                        If adata(i, j) = 1 Then
                            If dbox(j).cat = 1 Or dbox(j).cat = 2 Then
                                dbk = get_value(j)
                                If dbk = -9.99999999E+99 Then
                                    MsgBox("数式エラー:" & errstr)
                                    sdsimulation = 1 : Exit Function
                                Else
                                    sign = sign + get_value(j)
                                End If
                            End If
                        End If
                    Next
                    If sign = -9.99999999E+99 Or dbox(i).pvalue = -9.99999999E+99 Then
                        dbox(i).dvalue = -9.99999999E+99
                    Else
                        dbox(i).dvalue = dbox(i).dvalue - sign
                    End If
                    ' Only dvalue changes during the step; every other box reading this stock
                    ' still sees the previous pvalue.
                    box(scount, i) = dbox(i).dvalue
                ElseIf dbox(i).cat <= 8 Then
                    box(scount, i) = get_value(i)
                End If
            Next
            ' Committing all stocks after the row loop keeps the update simultaneous; otherwise a
            ' stock processed later would see the new values of earlier stocks.
            For i = 0 To n - 1
                If dbox(i).cat = 0 Then
                    dbox(i).pvalue = dbox(i).dvalue
                End If
            Next
        Next
        sdsimulation = 0 : Exit Function
Err1:
        ' Reached on any runtime error during the run.
        g_message = "テストシミュレーションに問題があります。(sdsimulation)"
        sdsimulation = 1
    End Function
    ''' <summary>
    ''' Writes the series of box ddbox into g_resgraphdata, with titles in row 0, time labels in
    ''' column 0 and one row per display point. With rdbNew the table restarts with a single column;
    ''' otherwise a column is appended and titles are numbered (1), (2) and so on, so repeated runs
    ''' can be compared.
    ''' </summary>
    Private Function set_result() As Integer
        '---------------------------------------------------------------------------
        '   結果をグラフ表示データにセット
        '---------------------------------------------------------------------------
        ' set_result = 0 正常
        '                 <>0 異常
        On Error GoTo Err0
        Dim i, j As Integer
        ' For example, maxcount 100 and tdisp 10 give tdiv 10, so rows 1 to 11 hold steps 0, 10,
        ' ..., 100 below header row 0.
        g_resgraphrow = tdiv + 1
        If rdbNew.Checked Then
            g_resgraphcol = 1
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            g_resgraphdata(0, 1) = dbox(ddbox).sname
        Else
            g_resgraphcol = g_resgraphcol + 1
            ' ReDim Preserve can change only the last dimension, so appending works while the row
            ' count matches the existing table; a mismatch raises and ends at Err0.
            ReDim Preserve g_resgraphdata(g_resgraphrow, g_resgraphcol)
            If g_resgraphcol = 1 Then
                g_resgraphdata(0, 1) = dbox(ddbox).sname
            ElseIf g_resgraphcol = 2 Then
                ' When a second column arrives, the first title gets "(1)" so the two can be told
                ' apart.
                g_resgraphdata(0, 1) = g_resgraphdata(0, 1) & "(1)"
                g_resgraphdata(0, 2) = dbox(ddbox).sname & "(2)"
            Else
                g_resgraphdata(0, g_resgraphcol) = dbox(ddbox).sname & "(" & Format(g_resgraphcol) & ")"
            End If
        End If
        Dim s_count As Integer
        For s_count = 0 To maxcount
            If (s_count Mod tdisp) = 0 Then
                ' Steps that are multiples of tmod get a time label, count times dtime formatted
                ' with sdt (empty here), and other display rows get an empty label. For example,
                ' with tmod 20 and DT 0.5, step 40 is labelled 20.
                If (s_count Mod tmod) = 0 Then
                    g_resgraphdata(s_count \ tdisp + 1, 0) = Format(s_count * dtime, sdt)
                Else
                    g_resgraphdata(s_count \ tdisp + 1, 0) = ""
                End If
                If (s_count Mod tdisp) = 0 Then
                    ' The sentinel becomes an empty cell, so missing values show as gaps.
                    If box(s_count, ddbox) = -9.99999999E+99 Then
                        g_resgraphdata(s_count \ tdisp + 1, g_resgraphcol) = ""
                    Else
                        g_resgraphdata(s_count \ tdisp + 1, g_resgraphcol) = box(s_count, ddbox)
                    End If
                End If
            End If
        Next
        set_result = 0
        Exit Function
Err0:
        set_result = 1 : g_message = "結果グラフの設定に問題があります。(set_result)"
    End Function
    ''' <summary>
    ''' Run button. It loads the model from the graphic editor (set_gdata) or by copying the current
    ''' grid page into gr_data, then calls init_data, set_rand, sdsimulation and set_result in that
    ''' order, stopping at the first failure with g_message. On success the dot interval goes to
    ''' g_integer(4), graph type 7 is chosen, and a new frmResultGraph replaces any open one.
    ''' </summary>
    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        '----------------------------------------------------------------
        ' シミュレーション開始
        '----------------------------------------------------------------
        On Error GoTo Err0
        Dim rtn, i, j, k As Integer
        ' Set first so that any later runtime error shows a general message; the specific checks
        ' overwrite it.
        g_message = "シミュレーションの実行に問題があります。"
        If rdbGraph.Checked Then
            If IsNothing(g_frmGraphEdit) Then g_message = "グラフィックエディタが開いていません。" : GoTo Err0
            g_frmGraphEdit.set_gdata()
        Else
            If IsNothing(g_frmGridEdit) Then g_message = "グリッドエディタが開いていません。" : GoTo Err0
            gr_rownumber = g_rownumber(g_currentpage)
            gr_colnumber = g_colnumber(g_currentpage)
            ' gr_data is sized 0..rows by 0..columns to match the page, including the header row
            ' and the name column.
            ReDim gr_data(gr_rownumber, gr_colnumber)
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    gr_data(i, j) = g_grid(g_currentpage, i, j)
                Next
            Next
        End If
        '   初期設定
        rtn = init_data()
        If rtn = 1 Then GoTo Err0
        '   ランダムの初期設定
        set_rand()
        '   シミュレーション
        rtn = sdsimulation()
        If rtn = 1 Then GoTo Err0
        '   結果の設定
        rtn = set_result()
        If rtn = 1 Then GoTo Err0
        j = Val(txtDot.Text)
        g_integer(4) = j
        g_resgraphcaption = "グラフ"
        g_graphtype = 7
        ' Disposing the old result graph first leaves only one result window open.
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub
Err0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Replaces the graphic editor with a new one after the user confirms that an open editor's
    ''' data will be discarded; gr_buttonmode 9 and varmode 1 are set for each new editor.
    ''' </summary>
    Private Sub cmdGEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGEdit.Click
        '----------------------------------------------------------------
        ' グラフエディタの呼び出し
        '----------------------------------------------------------------
        On Error GoTo Err0
        Dim rtn As Integer
        g_message = "グラフィックエディタが開けません。"
        If Not IsNothing(g_frmGraphEdit) Then
            rtn = MsgBox("現在のグラフィックデータは破棄されます。よろしいですか？", MsgBoxStyle.OkCancel)
            If rtn = MsgBoxResult.Cancel Then Exit Sub
        End If
        gr_buttonmode = 9
        If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit
        g_frmGraphEdit.varmode = 1
        g_frmGraphEdit.pctGraph.Refresh()
        Exit Sub
Err0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Sends the current grid page to a new graphic editor. The page is copied into gr_data, and
    ''' set_pgdata on the fresh editor builds the drawing; a return of 1 ends with the message set
    ''' at the start.
    ''' </summary>
    Private Sub cmdGOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGOutput.Click
        '----------------------------------------------------------------
        ' グラフエディタへのグラフ出力
        '----------------------------------------------------------------
        On Error GoTo Err1
        Dim i, j, page, rtn As Integer
        Dim stmp As String
        g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"
        stmp = "構造図ページのデータをグラフィック出力します。よろしいですか。"
        page = g_currentpage
        rtn = MsgBox(stmp, MsgBoxStyle.OkCancel)
        If rtn = MsgBoxResult.Cancel Then Exit Sub
        ' 現在の構造図データをgr_dataにセット
        If g_rownumber(page) = g_colnumber(page) Then GoTo Err1
        gr_rownumber = g_rownumber(page)
        gr_colnumber = g_colnumber(page)
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To gr_rownumber
            For j = 0 To gr_colnumber
                gr_data(i, j) = g_grid(page, i, j)
            Next
        Next
        ' 描画属性設定
        gr_buttonmode = 9
        ' 構造図の設定
        If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit
        ' The page must already be in gr_data when set_pgdata is called on the new editor.
        rtn = g_frmGraphEdit.set_pgdata()
        If rtn = 1 Then GoTo Err1
        g_frmGraphEdit.varmode = 1
        g_frmGraphEdit.pctGraph.Refresh()
        Exit Sub
Err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes the graphic editor's model back to the current grid page after confirmation:
    ''' set_gdata fills gr_data, set_org is called on the grid editor, and set_currentgrid stores
    ''' gr_data. With no graphic editor open it stops with a message.
    ''' </summary>
    Private Sub cmdGInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGInput.Click
        '----------------------------------------------------------------
        ' グラフエディタの上書き保存
        '----------------------------------------------------------------
        On Error GoTo Err0
        Dim rtn As Integer
        g_message = "グラフィックデータが読めません。"
        If Not IsNothing(g_frmGraphEdit) Then
            rtn = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
            If rtn = MsgBoxResult.Cancel Then Exit Sub
        Else
            MsgBox("グラフィックエディタが開いていません。", MsgBoxStyle.Exclamation) : Exit Sub
        End If
        g_frmGraphEdit.set_gdata()
        ' If g_frmGridEdit is Nothing this call raises, and Err0 shows g_message.
        g_frmGridEdit.set_org()
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        Exit Sub
Err0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Loads the model the same way as cmdRun and runs init_data, then fills cmbDisp with the names
    ''' of stocks, converters and valves (cat 3 or less) for choosing the output box.
    ''' </summary>
    Private Sub cmdInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInput.Click
        '----------------------------------------------------------------
        ' グリッドエディタの設定と初期設定
        '----------------------------------------------------------------
        On Error GoTo Err1
        Dim i, j, rtn As Integer
        Dim dtmp As String
        g_message = "読込に問題があります。"
        If rdbGraph.Checked Then
            If IsNothing(g_frmGraphEdit) Then g_message = "グラフィックエディタが開いていません。" : GoTo Err1
            g_frmGraphEdit.set_gdata()
        Else
            If IsNothing(g_frmGridEdit) Then g_message = "グリッドエディタが開いていません。" : GoTo Err1
            gr_rownumber = g_rownumber(g_currentpage)
            gr_colnumber = g_colnumber(g_currentpage)
            ReDim gr_data(gr_rownumber, gr_colnumber)
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    gr_data(i, j) = g_grid(g_currentpage, i, j)
                Next j
            Next i
        End If
        '   初期設定
        rtn = init_data()
        If rtn = 1 Then GoTo Err1
        dtmp = cmbBox.Text
        rtn = 0
        cmbDisp.Items.Clear()
        For i = 0 To ndbox - 1
            If dbox(i).cat <= 3 Then
                cmbDisp.Items.Add(dbox(i).sname)
                ' rtn records whether the text in cmbBox is among these names, so that selection
                ' carries over to cmbDisp; otherwise the first name is shown. With no eligible
                ' rows, Items(0) raises and the handler shows g_message.
                If dbox(i).sname = dtmp Then rtn = 1
            End If
        Next
        If rtn = 1 Then
            ' Setting Text can raise SelectedIndexChanged, which is where ddbox gets set.
            cmbDisp.Text = dtmp
        ElseIf rtn = 0 Then
            cmbDisp.Text = cmbDisp.Items(0)
        End If
        Exit Sub
Err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Selects a box for a temporary edit: cdbox points to it, lblCat shows its category and
    ''' txtValue its value text. Names compare without regard to case, and when names repeat the
    ''' last match wins.
    ''' </summary>
    Private Sub cmbBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBox.SelectedIndexChanged
        '----------------------------------------------------------------
        ' 仮編集の変数選択
        '----------------------------------------------------------------
        Dim i As Integer
        For i = 0 To ndbox - 1
            If cmbBox.Text = dbox(i).sname Then
                cdbox = i
                If dbox(i).cat = 0 Then lblCat.Text = "ストック"
                If dbox(i).cat = 1 Then lblCat.Text = "コンバータ"
                If dbox(i).cat = 2 Then lblCat.Text = "バルブ"
                If dbox(i).num = 1 Then
                    txtValue.Text = dbox(i).svalue
                Else
                    txtValue.Text = dbox(i).svalue
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores the edited text in svalue of the selected box; nothing is stored while cdbox is -1.
    ''' </summary>
    Private Sub txtValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        '----------------------------------------------------------------
        ' 仮編集の変更・保存
        '----------------------------------------------------------------
        If cdbox < 0 Then Exit Sub
        dbox(cdbox).svalue = txtValue.Text
    End Sub

    ''' <summary>
    ''' Finds the box whose name equals the selection; ddbox is the column set_result plots, and the
    ''' last match wins when names repeat.
    ''' </summary>
    Private Sub cmbDisp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDisp.SelectedIndexChanged
        '----------------------------------------------------------------
        ' 結果出力の設定
        '----------------------------------------------------------------
        Dim i As Integer
        For i = 0 To ndbox - 1
            If cmbDisp.Text = dbox(i).sname Then
                ddbox = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists the names linked to row no, as text for cmdRelation. Mode 0 scans column no + 1 for
    ''' rows that link into the box, and mode 1 scans row no + 1 for its targets. Links through a
    ''' node (type 7) are followed past it and marked （節点）, flow links (arrow code 22) are marked
    ''' （フロー）, and with no links the result is なし.
    ''' </summary>
    Private Function get_sinput(ByVal no As Integer, ByVal mode As Integer) As String
        '----------------------------------------------------------------
        ' 入力関数
        ' mode=0: 入力
        ' mode=1: 出力
        '----------------------------------------------------------------
        Dim stmp, tmp, tes, ctes As String
        Dim i, n, m, po1, tmptype, markstr As Integer
        Dim tmp1 As String
        n = gr_rownumber
        m = gr_colnumber
        stmp = gr_data(no + 1, m)
        tes = " " & set_expr(stmp)
        tes = ""
        For i = 0 To n - 1
            If mode = 0 Then
                tmp = gr_data(i + 1, no + 1)
            Else
                tmp = gr_data(no + 1, i + 1)
            End If
            If tmp <> "" Then
                ctes = change_string(gr_data(i + 1, 0), "&", "")
                tmptype = gr_data(i + 1, n + 1)
                ' The node's own inputs or outputs are listed in its place, and adjacent markers
                ' "）（" merge into "・", so a name reached through two nodes reads name（節点・節点）.
                If tmptype = 7 Then
                    tes = tes & get_sinput(i, mode) & "（節点）, "
                    tes = change_string(tes, "）（", "・")
                Else
                    markstr = 0
                    ' The arrow code is the second semicolon field, as in get_arrowno.
                    po1 = InStr(1, tmp, ";")
                    If po1 > 0 Then
                        tmp = SRight(tmp, Len(tmp) - po1)
                        po1 = InStr(1, tmp, ";")
                        tmp1 = SLeft(tmp, po1 - 1)
                        markstr = Val(tmp1)
                    End If
                    If markstr = 22 Then
                        tes = tes & ctes & "（フロー）, "
                    Else
                        tes = tes & ctes & ", "
                    End If
                End If
            End If
        Next
        If tes = "" Then
            tes = "なし"
        Else
            ' Removes the final ", ".
            tes = SLeft(tes, Len(tes) - 2)
        End If
        get_sinput = tes
    End Function

    ''' <summary>
    ''' Prints, for every stock, converter, valve and cloud row, its type, its name, its value text
    ''' in （ ）, and its input and output lists from get_sinput; nodes are not listed on their own. A
    ''' new frmResultText then replaces any open one.
    ''' </summary>
    Private Sub cmdRelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRelation.Click
        '----------------------------------------------------------------
        ' 関係図のテキスト表示
        '----------------------------------------------------------------
        On Error GoTo Err1
        Dim stmp, tmp, itmp, otmp As String
        Dim i, j, n, m, tmptype As Integer
        g_message = "関係表示に問題があります。"
        If rdbGraph.Checked Then
            If IsNothing(g_frmGraphEdit) Then g_message = "グラフィックエディタが開いていません。" : GoTo Err1
            g_frmGraphEdit.set_gdata()
        Else
            If IsNothing(g_frmGridEdit) Then g_message = "グリッドエディタが開いていません。" : GoTo Err1
            gr_rownumber = g_rownumber(g_currentpage)
            gr_colnumber = g_colnumber(g_currentpage)
            ReDim gr_data(gr_rownumber, gr_colnumber)
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    gr_data(i, j) = g_grid(g_currentpage, i, j)
                Next j
            Next i
        End If
        n = gr_rownumber
        m = gr_colnumber
        For i = 0 To n - 1
            tmptype = gr_data(i + 1, n + 1)
            If tmptype = 6 Or tmptype = 17 Or tmptype = 18 Or tmptype = 19 Then
                If tmptype = 6 Then
                    stmp = "ストック　："
                    resprints(stmp)
                ElseIf tmptype = 17 Then
                    stmp = "コンバータ："
                    resprints(stmp)
                ElseIf tmptype = 18 Then
                    stmp = "バルブ　　："
                    resprints(stmp)
                ElseIf tmptype = 19 Then
                    stmp = "クラウド　："
                    resprints(stmp)
                End If
                tmp = gr_data(i + 1, 0)
                tmp = change_string(tmp, "&", "")
                resprints(tmp)
                itmp = gr_data(i + 1, m)
                ' For a cloud the value part is left out.
                If tmptype = 19 Then
                    stmp = ""
                    resprint(stmp)
                Else
                    stmp = "（" & itmp & "）"
                    resprint(stmp)
                End If
                stmp = "　入力 << "
                resprints(stmp)
                tmp = get_sinput(i, 0)
                resprint(tmp)
                stmp = "　出力 >> "
                resprints(stmp)
                tmp = get_sinput(i, 1)
                resprint(tmp)
                stmp = ""
                resprint(stmp)
            End If
        Next
        g_restextcaption = "関係確認"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        Exit Sub
Err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Converts full-width brackets and operators, including ＃ and ＄, to ASCII so that formulas
    ''' typed with full-width characters reach the delay, data-page and valexp handling in ASCII
    ''' form.
    ''' </summary>
    Private Function change_ksymbol(ByVal st As String) As String
        Dim tmp As String
        tmp = st
        tmp = change_string(tmp, "（", "(")
        tmp = change_string(tmp, "）", ")")
        tmp = change_string(tmp, "＋", "+")
        tmp = change_string(tmp, "－", "-")
        tmp = change_string(tmp, "×", "*")
        tmp = change_string(tmp, "＊", "*")
        tmp = change_string(tmp, "÷", "/")
        tmp = change_string(tmp, "／", "/")
        tmp = change_string(tmp, "＾", "^")
        tmp = change_string(tmp, "＃", "#")
        tmp = change_string(tmp, "＄", "$")
        change_ksymbol = tmp
    End Function
    ''' <summary>
    ''' One model box per grid row; cat also takes 9 for a cloud, set by init_data. A stock's svalue
    ''' holds its start value, while other boxes keep the entered formula in svalue and the form
    ''' prepared by sdsimulation in scvalue. pvalue is the value at the start of the current step
    ''' and dvalue the value being computed; dmin and dmax default to ±9.99999999E+99.
    ''' </summary>
    Structure databox
        Dim cat As Integer                          ' 0:ストック 1:コンバータ 2:バルブ　8:節点
        Dim sname As String                     ' 変数名
        Dim num As Integer                        ' 0:計算式（実数式） 1:数値
        Dim svalue As String                     ' ストック:初期値(num=1)
        ' ストック計算式(num=0)
        Dim scvalue As String
        Dim dvalue As Double                  ' 更新値
        Dim pvalue As Double                  ' 現在値
        Dim dmin As Double                    ' 変数の制約最小値
        Dim dmax As Double                    ' 変数の制約最大値
    End Structure
    ''' <summary>
    ''' adata(i, j): link kind from row i to row j (0 none, 1 flow, 2 formula input), rebuilt by
    ''' init_data.
    ''' </summary>
    Private adata(,) As Integer
    Private dbox() As databox
    ''' <summary>
    ''' Equals the row count n once init_data has run.
    ''' </summary>
    Private ndbox As Integer
    ''' <summary>
    ''' Index of the box being edited in txtValue, or -1 for none.
    ''' </summary>
    Private cdbox As Integer
    ''' <summary>
    ''' Index of the box whose series set_result writes, or -1 until one is chosen.
    ''' </summary>
    Private ddbox As Integer
    Private maxcount As Integer                 ' 最大処理数
    Private dtime As Double
    ''' <summary>
    ''' Format string for time labels; sdsimulation sets it to empty.
    ''' </summary>
    Private sdt As String
    ''' <summary>
    ''' Steps between plotted points; tmod counts steps between time labels and tdiv is maxcount \
    ''' tdisp.
    ''' </summary>
    Private tdisp As Integer
    Private tmod As Integer
    Private tdiv As Integer
    ''' <summary>
    ''' Current step, shared by the formula substitution functions; it is a Double used both as loop
    ''' counter and as array index.
    ''' </summary>
    Private scount As Double
    ''' <summary>
    ''' box(step, box index) holds each box's value after each step, with the sentinel where no
    ''' value exists.
    ''' </summary>
    Private box(,) As Double
    ''' <summary>
    ''' Formula text of the last formula found to contain "?", shown in sdsimulation's error
    ''' message.
    ''' </summary>
    Private errstr As String
    ''' <summary>
    ''' Writes the usage help and function list, then shows it in a new frmResultText of 520 by 250
    ''' centred in the MDI window; for example, an MDI width of 1000 gives Left 240.
    ''' </summary>
    Private Sub cmdRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        '----------------------------------------------------------------
        ' 使い方のレポート
        '----------------------------------------------------------------
        Dim tmp As String
        tmp = "" : resprint(tmp)
        tmp = "メニューの入力について" : resprint(tmp)
        tmp = "　処理回数：何回の処理を行うかを表します。(整数)" : resprint(tmp)
        tmp = "　刻み幅　：1回の処理のグラフ用刻み幅を表します。(実数)" : resprint(tmp)
        tmp = "　描画間隔：折れ線グラフの折れる部分の「処理回数」でみた間隔です。(整数)" : resprint(tmp)
        tmp = "　点間隔　：折れ線グラフに表示するドットの「描画回数」でみた間隔です。(整数)" : resprint(tmp)
        tmp = "　目盛間隔：折れ線グラフの横軸の数字の「描画回数」でみた間隔です。(整数)" : resprint(tmp)
        tmp = "プログラムの利用について" : resprint(tmp)
        tmp = "　データページの変数値を使うときは、変数名の最初に $ を付けて下さい。" : resprint(tmp)
        tmp = "　n期前の変数値を使うときは、変数名の最後に #n を付けて下さい。" : resprint(tmp)
        tmp = "　節点はフローに入れないで下さい。認識しません。" : resprint(tmp)
        tmp = "" : resprint(tmp)
        tmp = "実数数式内で利用可能な関数と定数" : resprint(tmp)
        tmp = "  count：経過回数を表わします。0,1,2,… ご注意下さい。" : resprint(tmp)
        tmp = "  dt：メニューで指定された時間の刻み幅を表します。(実数）" : resprint(tmp)
        tmp = "  time(=count*dt)でシミュレーションの中のいわゆる時間を表せます。" : resprint(tmp)
        tmp = "  微分方程式の解法 dy/dt=f(y,t) の場合、rk4[f(y,t)|y]で、" : resprint(tmp)
        tmp = "  ルンゲ・クッタ法を利用できます。（要計算時間）" : resprint(tmp)
        tmp = "  sin(), cos(), tan(), atan(), exp(), log(), log10()" : resprint(tmp)
        tmp = "  sinh(), cosh(), tanh(), int(), abs()" : resprint(tmp)
        tmp = "  theta() : x>=0 のとき theta(x)=1, x<0 のとき theta(x)=0" : resprint(tmp)
        tmp = "  vth() : x>=0 のとき vth(x)=x, x<0 のとき vth(x)=0" : resprint(tmp)
        tmp = "  def() : x>=0 のとき def(x)=0, x<0 のとき未定義" : resprint(tmp)
        tmp = "  pulse(): x=0 のとき pulse(x)=1, x<>0 のとき pulse(x)=0" : resprint(tmp)
        tmp = "  pi[=π], ep[=e], rnd[=Rnd()], nrnd[～N(0,1)]" : resprint(tmp)
        tmp = "  特に、theta(), vth(), pulse() はシステムダイナミクスによく利用します。" : resprint(tmp)
        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 250
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub

End Class
