' Single-variable function tool window. Each button reads expressions from txtFunc and the axis
' text boxes, turns them into evaluable strings with set_expr and set_param, and evaluates them
' with valexp. cmdGraph samples every non-empty line across the x range into g_resgraphdata and
' shows it in a new frmResultGraph. The extreme-value, x-intercept and inflection commands use
' only the first line: they may first build a difference-quotient expression, then find its roots
' from random starting points with eqsolver, merge near-duplicate roots, and fill g_resgriddata
' for a new frmResultGrid. The tangent commands and cmdYValue evaluate the first line at a single
' point. All results travel through shared globals that are filled before the result form is
' created and then formatted or refreshed, and every failure jumps to an L1 or L0 label that shows
' g_message. Option Compare Text makes the string comparisons and default InStr calls here
' case-insensitive.
Option Compare Text
''' <summary>
''' An MDI child that opens itself when constructed and clears its global reference when disposed,
''' so the rest of the program can test g_frmFunc for Nothing to learn whether the window is open.
''' </summary>
Friend Class frmFunc
    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows Form デザイナで必要です。
        InitializeComponent()
        ' The parent must be assigned before Show so the window opens inside g_frmMDIAnalysis and
        ' not as a free top-level form. Because Show is called here, creating the object is enough
        ' to display it.
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub
    Private Sub frmFunc_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        ' Clearing the global reference lets the next request build a new window instead of
        ' touching a disposed one.
        g_frmFunc = Nothing
    End Sub
    Private Sub frmFunc_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Places the form 25 pixels below the top and 25 pixels from the right edge of the parent.
        ' For example, a parent 1200 wide and a form 300 wide give Left = 1200 - 300 - 25 = 875.
        Top = 25
        Left = g_frmMDIAnalysis.Width - Width - 25
    End Sub
    ''' <summary>
    ''' Samples every non-blank line of txtFunc as y = f(X) at k1 + 1 evenly spaced x values and
    ''' writes the result table into the g_resgraph* globals. It then replaces any open result graph
    ''' with a new one. Input problems set a specific g_message and jump to L1. Any runtime error
    ''' also reaches L1, through On Error.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo L1
        Dim i, j, k, irow, icol As Integer
        Dim wstr As String
        Dim k1 As Integer
        Dim xmax, xmin, xmes, ymin, ymax, xx, mx As Double
        Dim n As Integer
        Dim sfunc() As String
        Dim m, ii As Integer
        Dim sfunc2(,) As Object
        Dim yy As Double
        Dim yymax, yymin As Double
        ' One-element arrays that pair the variable name "X" with its current value for set_param.
        Dim g_character1(0) As String
        Dim g_double1(0) As Double

        ' Default message for runtime errors and for the case with no usable function lines. The
        ' validation steps below overwrite it with a more specific text before jumping to L1.
        g_message = "処理できません。"

        ' An empty division count is filled in with 100 and written back to the box, so the user
        ' sees the value that was used. Any non-positive value is rejected.
        If txtDiv.Text = "" Then
            txtDiv.Text = "100"
            k1 = 100
        Else
            If Val(txtDiv.Text) > 0 Then
                k1 = CInt(Val(txtDiv.Text))
            Else
                g_message = "データの分割数に問題があります。"
                GoTo L1
            End If
        End If


        ' All three x-axis fields are required. A tick spacing that evaluates to exactly 0 is
        ' rejected.
        If txtMinx.Text = "" Or txtMaxx.Text = "" Or txtMesx.Text = "" Then
            g_message = "x軸の設定をして下さい。"
            GoTo L1
        Else
            If valexp(0, set_expr(txtMesx.Text)) = 0 Then
                g_message = "x軸の目盛間隔に問題があります。"
                GoTo L1
            End If
        End If
        ' j counts the empty y-axis fields. Zero empty fields means a fixed y range, and three
        ' means automatic. One or two is an incomplete setting and is refused.
        j = 0
        If txtMiny.Text = "" Then
            j = j + 1
        End If
        If txtMaxy.Text = "" Then
            j = j + 1
        End If
        If txtMesy.Text = "" Then
            j = j + 1
        End If
        If j = 1 Or j = 2 Then
            g_message = "y軸の設定をする場合はすべて入力して下さい。"
            GoTo L1
        Else
            If txtMesy.Text <> "" And valexp(0, set_expr(txtMesy.Text)) = 0 Then
                g_message = "y軸の目盛間隔に問題があります。"
                GoTo L1
            End If
        End If

        ' g_integer(0) becomes 1 only when min and max each contain PI or are exactly "0", and the
        ' spacing contains PI. For example, "-PI", "PI", "PI/2" or "0", "2*PI", "PI/4" give 1,
        ' while "-3", "3", "1" gives 0. PI matches in any case because of UCase and Option Compare
        ' Text.
        j = 0
        wstr = UCase(txtMinx.Text)
        If InStr(1, wstr, "PI") > 0 Or wstr = "0" Then
            j = j + 1
        End If
        wstr = UCase(txtMaxx.Text)
        If InStr(1, wstr, "PI") > 0 Or wstr = "0" Then
            j = j + 1
        End If
        wstr = UCase(txtMesx.Text)
        If InStr(1, wstr, "PI") > 0 Then
            j = j + 1
        End If

        If j = 3 Then
            g_integer(0) = 1
        Else
            g_integer(0) = 0
        End If

        ' The evaluated axis settings go into g_double: even indices hold x minimum, maximum and
        ' spacing, and odd indices hold the y values.
        xmin = valexp(0, set_expr(txtMinx.Text))
        g_double(0) = xmin
        xmax = valexp(0, set_expr(txtMaxx.Text))
        g_double(2) = xmax

        ' Width of one step. For example, x from -3 to 3 with 100 divisions gives mx = 0.06, so
        ' the samples are -3, -2.94, ... up to 3.
        mx = (xmax - xmin) / k1

        g_double(4) = valexp(0, set_expr(txtMesx.Text))

        ' The starting value at index 6 defaults to the x minimum. When given, it is read with Val
        ' and not through the expression evaluator, so "PI" is not understood here.
        If txtInit.Text = "" Then
            g_double(6) = g_double(0)
        Else
            g_double(6) = Val(txtInit.Text)
        End If

        ' With no y range, ymin and ymax are widened to plus and minus 9.99999999E+99 so the range
        ' filter below keeps every value. The y settings in g_double are all set to
        ' -9.99999999E+99, the same value this file uses to mark a missing result.
        If txtMiny.Text = "" Then
            ymin = -Math.Abs(-9.99999999E+99)
            ymax = Math.Abs(-9.99999999E+99)
            g_double(1) = -9.99999999E+99
            g_double(3) = -9.99999999E+99
            g_double(5) = -9.99999999E+99
        Else
            ymin = valexp(0, set_expr(txtMiny.Text))
            ymax = valexp(0, set_expr(txtMaxy.Text))
            g_double(1) = ymin
            g_double(3) = ymax
            g_double(5) = valexp(0, set_expr(txtMesy.Text))
        End If

        ' Blank lines are dropped below, so the final count is the non-empty lines.
        irow = txtFunc.Lines.Length
        ' Non-empty lines are packed to the front of sfunc. Then the array is shrunk to exactly n
        ' entries before the empty check.
        ReDim sfunc(irow - 1)
        n = 0
        i = 0
        Do While (i <= irow - 1)
            If txtFunc.Lines(i) <> "" Then
                sfunc(n) = txtFunc.Lines(i)
                n = n + 1
            End If
            i = i + 1
        Loop
        irow = n
        ReDim Preserve sfunc(irow - 1)
        If irow = 0 Then
            GoTo L1
        End If
        i = 0
        Do While (i <= irow - 1)
            ' When chkPorland is checked, the line is only upper-cased and passed through as
            ' typed. Otherwise it is converted with set_expr, like the axis fields.
            If chkPorland.Checked = True Then
                sfunc(i) = UCase(sfunc(i))
            Else
                sfunc(i) = set_expr(sfunc(i))
            End If
            i = i + 1
        Loop

        ' Holds one column per function and one row per sample, rows 0..k1. Its elements are
        ' Object so that a skipped point can be an empty string instead of a number.
        ReDim sfunc2(k1, irow)

        ' yymin and yymax repeat the y-range evaluation with the opposite default sign for an
        ' empty field. This first test turns any value outside the range into the missing-value
        ' marker.
        If txtMaxy.Text <> "" Then
            yymax = valexp(0, set_expr(txtMaxy.Text))
        Else
            yymax = 9.99999999E+99
        End If
        If txtMiny.Text <> "" Then
            yymin = valexp(0, set_expr(txtMiny.Text))
        Else
            yymin = -9.99999999E+99
        End If

        g_character1(0) = "X"
        icol = 0
        Do While (icol <= irow - 1)
            k = k1
            i = 0
            ' Runs k1 + 1 times, so both x ends are included. Each pass substitutes the current x
            ' for X and evaluates the line.
            Do While (i <= k)
                g_double1(0) = xmin + i * mx
                wstr = set_param(sfunc(icol), 1, g_character1, g_double1)
                yy = valexp(0, wstr)
                If yy > yymax Or yy < yymin Then
                    yy = -9.99999999E+99
                End If
                ' A cell is left empty when the value is the missing-value marker, whether valexp
                ' returned it or the range test set it, or when it lies more than g_err0 outside
                ' the y range. For example, with y from -1 to 1, a value of 1.5 becomes an empty
                ' cell, so the plotted curve is broken there and not clipped.
                If yy <> -9.99999999E+99 And _
                    yy > ymin - g_err0 And _
                    yy < ymax + g_err0 Then
                    sfunc2(i, icol) = yy
                Else
                    sfunc2(i, icol) = ""
                End If
                i = i + 1
            Loop
            icol = icol + 1
        Loop

        g_resgraphcaption = "１変数関数グラフ"
        g_graphtype = 11

        ' The result table has headers in row 0 and column 0. Rows 1..k1+1 hold one sample each,
        ' and columns 1..irow hold one function each, so every data cell is shifted by one from
        ' sfunc2.
        g_resgraphrow = k1 + 1
        g_resgraphcol = irow
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        g_resgraphdata(0, 0) = ""
        irow = 1
        Do While (irow <= g_resgraphcol)
            ' Column headers are numbered from 1, giving "関数1", "関数2" and so on, in the order of
            ' the non-blank lines.
            g_resgraphdata(0, irow) = "関数" & Format(irow, "")
            irow = irow + 1
        Loop
        irow = 1
        Do While (irow <= g_resgraphrow)
            ' Column 0 repeats the same x formula as the sampling loop, so row r matches sample r
            ' - 1.
            g_resgraphdata(irow, 0) = xmin + (irow - 1) * mx
            irow = irow + 1
        Loop
        irow = 1
        Do While (irow <= g_resgraphrow)
            icol = 1
            Do While (icol <= g_resgraphcol)
                g_resgraphdata(irow, icol) = sfunc2(irow - 1, icol - 1)
                icol = icol + 1
            Loop
            irow = irow + 1
        Loop

        ' Only one result graph is kept. The old one is disposed before the new one is built from
        ' the fresh globals.
        If IsNothing(g_frmResultGraph) = False Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        ' The options are copied to the new graph form after it is built. The Refresh at the end
        ' repaints with these settings.
        If chkKeisen.Checked Then
            g_frmResultGraph.graph_subaxis = 1
        End If
        If chkNofunc.Checked Then
            g_frmResultGraph.nofunc = 1
        End If
        If chkColor.Checked = True Then
            g_frmResultGraph.divcolor = 1
        Else
            g_frmResultGraph.divcolor = 0
        End If
        ' Each integral bound is either evaluated and formatted to three decimals, for example
        ' 1.23456 becomes "1.235", or, when its box is empty, set to the missing-value marker.
        If chkIntegral.Checked = True Then
            g_frmResultGraph.integral = 1
            If txtIMin1.Text = "" Then
                g_frmResultGraph.integmin1 = -9.99999999E+99
            Else
                g_frmResultGraph.integmin1 = Format(valexp(0, set_expr(txtIMin1.Text)), "0.000")
            End If
            If txtIMax1.Text = "" Then
                g_frmResultGraph.integmax1 = -9.99999999E+99
            Else
                g_frmResultGraph.integmax1 = Format(valexp(0, set_expr(txtIMax1.Text)), "0.000")
            End If
            If txtIMin2.Text = "" Then
                g_frmResultGraph.integmin2 = -9.99999999E+99
            Else
                g_frmResultGraph.integmin2 = Format(valexp(0, set_expr(txtIMin2.Text)), "0.000")
            End If
            If txtIMax2.Text = "" Then
                g_frmResultGraph.integmax2 = -9.99999999E+99
            Else
                g_frmResultGraph.integmax2 = Format(valexp(0, set_expr(txtIMax2.Text)), "0.000")
            End If

        Else
            g_frmResultGraph.integral = 0
        End If


        ' Forces the plot to repaint now that the data and options are in place.
        g_frmResultGraph.pctGraph.Refresh()


        Exit Sub
L1:
        MsgBox(g_message, 48)
    End Sub
    Private Sub frmFunc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' Clicking the form's background gives it focus, so an MDI child brings itself forward.
        Focus()
    End Sub
    ''' <summary>
    ''' Finds extreme points of the first function line. Its central-difference derivative is solved
    ''' from txtLoop random starts, nearly equal roots are merged, and each root inside the x range
    ''' is classified from a finite-difference second derivative. The sorted results go to a new
    ''' result grid.
    ''' </summary>
    Private Sub cmdExtValue_Click(sender As Object, e As System.EventArgs) Handles cmdExtValue.Click
        On Error GoTo L1
        Dim i, j, k, k1, m, n, nn As Integer
        Dim nexp, wexp, sexp As String
        Dim wexp2(1), sexp2(1) As String
        Dim ns, nv As Integer
        Dim wstr, dx2str As String
        Dim a4(0) As String
        Dim a4_2(0) As String
        Dim g_character1(0) As String
        Dim wx As String
        Dim xyy(0) As Double
        Dim nres As Integer
        Dim yy2(0), yq As Double

        g_message = "極値の計算に問題があります。"

        ' Step h used in the derivative quotient (f(X+h/2) - f(X-h/2)) / h.
        dx2str = "0.00000001"
        ' Only the first line of txtFunc is used. An empty box makes Lines(0) fail, and On Error
        ' sends that to L1.
        wexp = UCase(txtFunc.Lines(0))

        nn = 0
        ' Builds two copies of the expression: n = 0 has every X replaced by (X+h/2), and n = 1 by
        ' (X-h/2). EXP is swapped for "@" during the replacement so the X inside EXP is not
        ' treated as the variable, and it is restored afterwards.
        For n = 0 To 1
            wexp2(n) = wexp
            wexp2(n) = change_string(wexp2(n), "EXP", "@")
            k = InStr(1, wexp2(n), "X", CompareMethod.Text)
            If k = 0 Then
                nn = 1
            End If
            Do While (k > 0)
                wstr = SLeft(wexp2(n), k - 1)
                nexp = SRight(wexp2(n), Len(wexp2(n)) - k)
                If n = 0 Then
                    sexp = "(X+" & dx2str & "/2)"
                Else
                    sexp = "(X-" & dx2str & "/2)"
                End If
                nv = Len(sexp)
                wexp2(n) = wstr & sexp & nexp
                ' The search restarts just past the inserted text. nv holds its length here, so
                ' the X inside the new parentheses is not replaced again. For example, "X^2"
                ' becomes "(X+0.00000001/2)^2".
                k = InStr(k + nv, wexp2(n), "X", CompareMethod.Text)
            Loop
            wexp2(n) = change_string(wexp2(n), "@", "EXP")
        Next

        ' For "X^2" the result is "(((X+0.00000001/2)^2)-((X-0.00000001/2)^2))/0.00000001", a
        ' numeric derivative whose roots are the candidate extreme points.
        a4(0) = "((" & wexp2(0) & ")-(" & wexp2(1) & "))/" & dx2str
        a4_2(0) = set_expr(a4(0))
        ' One equation in one variable. nv is reset to 1 here after serving as a string length
        ' above.
        ns = 1
        nv = 1
        g_character1(0) = "X"

        nres = CInt(Val(txtLoop.Text))

        ' Each start adds at most one new root, so nres slots are enough. The first dimension is
        ' the variable index, which is always 0 here.
        Dim x1(0, nres - 1) As Double
        Dim mcount(nres), izz, ii, iloop As Integer
        Dim a3_2(), a3_3() As Double
        Dim a5_2(,) As Double
        Dim a6(), a6_2(,) As Double
        Dim a7_2() As Double
        Dim a8() As Integer
        Dim a8_2(,) As Double
        Dim f_y, onar As Integer
        Dim det_eq As Double
        Dim det_vec() As Double
        Dim det_y() As Integer
        Dim det_t() As Integer
        Dim det_z() As Integer
        Dim ncount() As Integer

        i = 0
        Do While (i <= nres - 1)
            mcount(i) = 0
            i = i + 1
        Loop
        ' yy2(0) holds the x maximum and yq the x minimum. Starting points and the final range
        ' test both use these two values.
        yy2(0) = Val(valexp(0, set_expr(txtMaxx.Text)))
        yq = Val(valexp(0, set_expr(txtMinx.Text)))
        ' det_eq is the distance within which two roots count as the same. maxloop, dx and
        ' looperror are assigned before eqsolver runs, and dx is also the second-difference step
        ' below.
        det_eq = 0.0001
        maxloop = 100
        dx = 0.0001
        looperror = 0.00001
        n = 0
        iloop = 0
        Do While (iloop <= nres - 1)

            i = 0
            Do While (i <= nv - 1)
                ' Random start in [xmin, xmax). For example, with -3..3 and Rnd() = 0.25 the start
                ' is -1.5.
                xyy(i) = (yy2(i) - yq) * Rnd() + yq
                i = i + 1
            Loop

            ' xyy goes in as the starting point and is read afterwards as the root. A return of 1
            ' means this start failed, and L111 just moves to the next start.
            nn = eqsolver(ns, a4_2, nv, g_character1, xyy)

            If nn = 1 Then
                GoTo L111
            End If

            If n = 0 Then
                i = 0
                Do While (i <= nv - 1)
                    x1(i, 0) = xyy(i)
                    i = i + 1
                Loop
                mcount(n) = mcount(n) + 1
                n = n + 1
            Else
                ' A root within det_eq of a stored one, in every coordinate, only increases that
                ' root's count in mcount. For example, 1.00003 merges with 1.00009, but 1.0002 is
                ' stored apart from 1.0. Otherwise the root is appended as a new one.
                k1 = 0
                i = 0
                Do While (i <= n - 1)
                    nn = 0
                    j = 0
                    Do While (j <= nv - 1)
                        If Math.Abs(xyy(j) - x1(j, i)) > det_eq Then
                            nn = 1
                            Exit Do
                        End If
                        j = j + 1
                    Loop
                    If nn = 0 Then
                        k1 = 1
                        mcount(i) = mcount(i) + 1
                        Exit Do
                    End If
                    i = i + 1
                Loop
                If k1 = 0 Then
                    i = 0
                    Do While (i <= nv - 1)
                        x1(i, n) = xyy(i)
                        i = i + 1
                    Loop
                    mcount(n) = mcount(n) + 1
                    n = n + 1
                End If
            End If
L111:

            iloop = iloop + 1
        Loop

        ' Every start failed to converge.
        If n = 0 Then
            g_message = "実数解が見つかりませんでした。"
            GoTo L1
        End If

        ' Trims the root store to the n distinct roots found. Preserve allows only the last
        ' dimension to change, which is why roots run along the second index.
        ReDim Preserve x1(0, n - 1)

        ReDim a6(n - 1)
        ReDim det_y(n - 1)
        ReDim a6_2(1, 1)
        ReDim a8_2(nv - 1, nv - 1)
        ReDim det_vec(nv - 1)
        ReDim a5_2(nv - 1, nv - 1)
        ReDim det_z(n - 1)

        ' The wider tolerance of 0.0005 is used from here on for the sign test and the range test.
        det_eq = 0.0005
        wx = set_expr(wexp)

        For m = 0 To n - 1

            For i = 0 To nv - 1
                xyy(i) = x1(i, m)
            Next

            sexp = set_param(wx, nv, g_character1, xyy)
            ' a6(m) is the function value at the root, which is the y value shown for the
            ' extremum.
            a6(m) = valexp(0, sexp)

            For i = 0 To nv - 1
                xyy(i) = x1(i, m)
            Next
            For j = 0 To nv - 1
                For i = 0 To nv - 1
                    ' For a diagonal entry, offsets ii + izz - 1 give -dx, 0, 0 and +dx. The
                    ' combination a(1,1) - a(1,0) - a(0,1) + a(0,0) is therefore f(x+dx) - 2f(x) +
                    ' f(x-dx), the central second difference divided by dx squared.
                    If i = j Then
                        For ii = 0 To 1
                            For izz = 0 To 1
                                xyy(i) = x1(i, m) + (ii + izz - 1) * dx
                                sexp = set_param(wx, nv, g_character1, xyy)
                                a6_2(ii, izz) = valexp(0, sexp)
                            Next
                        Next
                        a8_2(i, j) = (a6_2(1, 1) - a6_2(1, 0) - a6_2(0, 1) + a6_2(0, 0)) / (dx ^ 2)
                        xyy(i) = x1(i, m)
                    Else
                        ' For off-diagonal entries, i and j are shifted separately by 0 or dx,
                        ' giving a forward mixed difference. With nv = 1 this branch never runs.
                        For ii = 0 To 1
                            For izz = 0 To 1
                                xyy(i) = x1(i, m) + (ii) * dx
                                xyy(j) = x1(j, m) + (izz) * dx
                                sexp = set_param(wx, nv, g_character1, xyy)
                                a6_2(ii, izz) = valexp(0, sexp)
                            Next
                        Next
                    End If
                    ' This recomputes the same quotient as the diagonal branch, so both branches
                    ' store the value here. The point is then restored for the next entry.
                    a8_2(i, j) = (a6_2(1, 1) - a6_2(1, 0) - a6_2(0, 1) + a6_2(0, 0)) / (dx ^ 2)
                    xyy(i) = x1(i, m)
                    xyy(j) = x1(j, m)
                Next
            Next

            ' Any result other than -1 ends the whole command with the error message, not just
            ' this root.
            nn = igen_vector2(a8_2, nv, det_vec, a5_2)

            If nn <> -1 Then
                GoTo L1
            End If

            ' The sign of det_vec(0) beyond plus or minus det_eq selects the label: 2 shows as 極小,
            ' 1 as 極大, and 0 or -1 as 停留点他. For example, 0.3 gives 2, and -0.0002 falls inside the
            ' band and gives -1. With nv = 1 the inner loops over later entries do not run.
            If det_vec(0) > det_eq Then
                det_z(m) = 2
                For i = 1 To nv - 1
                    If det_vec(i) <= det_eq And det_vec(i) >= -det_eq Then
                        det_z(m) = -1
                        Exit For
                    End If
                    If det_vec(i) < -det_eq Then
                        det_z(m) = 0
                        Exit For
                    End If
                Next
            ElseIf det_vec(0) < -det_eq Then
                det_z(m) = 1
                For i = 1 To nv - 1
                    If det_vec(i) <= det_eq And det_vec(i) >= -det_eq Then
                        det_z(m) = -1
                        Exit For
                    End If
                    If det_vec(i) > -det_eq Then
                        det_z(m) = 0
                        Exit For
                    End If
                Next
            Else
                det_z(m) = -1
            End If

            ' Roots that the solver carried more than det_eq outside [xmin, xmax] are excluded
            ' from the table.
            f_y = 0
            For i = 0 To nv - 1
                If x1(i, m) > yy2(i) + det_eq Or x1(i, m) < yq - det_eq Then
                    f_y = 1
                    Exit For
                End If
            Next

            If f_y = 0 Then
                det_y(m) = 1
            Else
                det_y(m) = 0
            End If
        Next

        ReDim a3_2(n - 1)
        ReDim ncount(n - 1)
        ReDim a7_2(n - 1)
        ReDim det_t(n - 1)

        ' Packs the in-range roots and their value, label and hit count into parallel arrays, with
        ' j as the count.
        j = 0
        For i = 0 To n - 1
            If det_y(i) = 1 Then
                a3_2(j) = x1(0, i)
                a7_2(j) = a6(i)
                det_t(j) = det_z(i)
                ncount(j) = mcount(i)
                j = j + 1
            End If
        Next

        If j = 0 Then
            g_message = "範囲内に極値はありません。"
            GoTo L1
        Else

            ' The sort works on a copy of the x values and carries the index array a8 with it. The
            ' table then reads every parallel array through a8(i), so columns appear in ascending
            ' x order.
            ReDim a3_3(j - 1)
            ReDim a8(j - 1)
            For i = 0 To j - 1
                a8(i) = i
                a3_3(i) = a3_2(i)
            Next

            k = 0
            onar = bubble_sort(j, a3_3, a8, k)

            If onar = 1 Then
                GoTo L1
            End If


            ' Grid layout: column 0 holds row titles and columns 1..j hold solutions. Rows 1 to 4
            ' are x, extreme value, label and the number of starts that converged there.
            g_resgridrow = 4
            g_resgridcol = j
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 0 To j - 1
                g_resgriddata(0, i + 1) = "解 " & Format(i + 1, "")
            Next i
            g_resgriddata(1, 0) = "x"
            g_resgriddata(2, 0) = "極値(y)"
            g_resgriddata(3, 0) = "判定"
            g_resgriddata(4, 0) = "収束解の個数"
            For i = 0 To j - 1
                g_resgriddata(1, i + 1) = a3_2(a8(i))
                g_resgriddata(2, i + 1) = a7_2(a8(i))

                If det_t(a8(i)) = 2 Then
                    g_resgriddata(3, i + 1) = "極小"
                ElseIf det_t(a8(i)) = 1 Then
                    g_resgriddata(3, i + 1) = "極大"
                ElseIf det_t(a8(i)) = -1 Or det_t(a8(i)) = 0 Then
                    g_resgriddata(3, i + 1) = "停留点他"
                End If

                g_resgriddata(4, i + 1) = ncount(a8(i))

            Next

            g_resgridcaption = "計算結果（表示範囲内極値）"
            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid

            ' The grid is created first and then formatted. All of g_resgriddata must already be
            ' filled at this point.
            g_frmResultGrid.set_format(1, 1, 2, j, "0.0000")

        End If


        Exit Sub
L1:
        MsgBox(g_message, 48)
    End Sub
    ''' <summary>
    ''' Computes the tangent line of the first function at the x in txtX. The slope comes from the
    ''' same central-difference quotient as the extreme-value search, and the intercept is y - slope
    ''' * x. The point's y value goes to txtY and the line text to txtTangent.
    ''' </summary>
    Private Sub cmdTangent_Click(sender As Object, e As System.EventArgs) Handles cmdTangent.Click
        On Error GoTo L1
        Dim i, j, k, k1, n, nn As Integer
        Dim nexp, wexp, sexp As String
        Dim wexp2(1), sexp2(1) As String
        Dim nv As Integer
        Dim wstr, dx2str, dy2str As String
        Dim a4(0) As String
        Dim a4_2(0) As String
        Dim avalue(0) As Double
        Dim a3_2, a3_1, a3_0 As Double
        Dim g_character1(0) As String

        g_message = "接平面の計算に問題があります。"

        dx2str = "0.00000001"
        dy2str = "0.00000001"

        wexp = UCase(txtFunc.Lines(0))

        nn = 0
        For n = 0 To 1
            wexp2(n) = wexp
            wexp2(n) = change_string(wexp2(n), "EXP", "@")
            k = InStr(1, wexp2(n), "X", CompareMethod.Text)
            If k = 0 Then
                nn = 1
            End If
            Do While (k > 0)
                wstr = SLeft(wexp2(n), k - 1)
                nexp = SRight(wexp2(n), Len(wexp2(n)) - k)
                If n = 0 Then
                    sexp = "(X+" & dx2str & "/2)"
                Else
                    sexp = "(X-" & dx2str & "/2)"
                End If
                nv = Len(sexp)
                wexp2(n) = wstr & sexp & nexp
                k = InStr(k + nv, wexp2(n), "X", CompareMethod.Text)
            Loop
            wexp2(n) = change_string(wexp2(n), "@", "EXP")
        Next

        a4(0) = "((" & wexp2(0) & ")-(" & wexp2(1) & "))/" & dx2str

        nv = 1
        g_character1(0) = "X"
        ' Here X is fixed at the chosen point, so both the derivative expression and the function
        ' become constant expressions for valexp.
        avalue(0) = valexp(0, set_expr(txtX.Text))
        For i = 0 To nv - 1
            a4_2(i) = set_expr(a4(i))
            a4_2(i) = set_param(a4_2(i), nv, g_character1, avalue)
        Next i

        wexp = set_expr(wexp)
        wexp = set_param(wexp, nv, g_character1, avalue)

        a3_2 = valexp(0, a4_2(0))

        ' A valexp result equal to -9.99999999E+99 is treated as an evaluation failure for either
        ' the slope or the function value.
        If a3_2 = -9.99999999E+99 Then
            GoTo L1
        Else
            a3_1 = valexp(0, wexp)
            If a3_1 = -9.99999999E+99 Then
                GoTo L1
            End If

            ' Intercept b = y - m * x. For X^2 at x = 1: m = 2, y = 1, b = 1 - 2 = -1.
            a3_0 = a3_1 - a3_2 * avalue(0)

            ' Slopes smaller than 0.0001 in size drop the x term. A small intercept is written
            ' only when nothing else would be shown. A positive intercept gets "+" only after an x
            ' term, and a negative one carries Format's minus sign. So X^2 at 1 gives
            ' "2.000*x-1.000", and the constant 5 gives "5.000".
            If Math.Abs(a3_2) < 0.0001 Then
                dx2str = ""
            Else
                dx2str = Format(a3_2, "0.000") & "*x"
            End If

            If Math.Abs(a3_0) < 0.0001 Then
                If dx2str = "" Then
                    dy2str = Format(Math.Abs(a3_0), "0.000")
                Else
                    dy2str = ""
                End If
            Else
                If a3_0 > 0 Then
                    If dx2str = "" Then
                        dy2str = Format(a3_0, "0.000")
                    Else
                        dy2str = "+" & Format(a3_0, "0.000")
                    End If
                Else
                    dy2str = Format(a3_0, "0.000")
                End If
            End If

            txtY.Text = Format(a3_1, "0.000")
            txtTangent.Text = dx2str & dy2str

        End If

        Exit Sub
L1:
        MsgBox(g_message, 48)
    End Sub
    ''' <summary>
    ''' Finds x-intercepts of the first function by solving f(X) = 0 directly from txtLoop random
    ''' starts in the x range. It merges and range-filters the roots like the extreme-value search
    ''' and lists x, f(x) and the hit count in a new result grid.
    ''' </summary>
    Private Sub cmdXValue_Click(sender As Object, e As System.EventArgs) Handles cmdXValue.Click

        On Error GoTo L1
        Dim i, j, k, k1, m, n, nn As Integer
        Dim nexp, wexp, sexp As String
        Dim wexp2(1), sexp2(1) As String
        Dim ns, nv As Integer
        Dim wstr, dx2str As String
        Dim a4(0) As String
        Dim g_character1(0) As String
        Dim wx As String
        Dim xyy(0) As Double
        Dim yy2(0), yq As Double

        g_message = "x切片の計算に問題があります。"

        dx2str = "0.00000001"
        wexp = UCase(txtFunc.Lines(0))

        nn = 0
        ' Unlike the extreme and inflection searches, the expression itself is solved, so no
        ' difference quotient is built.
        a4(0) = set_expr(wexp)
        ns = 1
        nv = 1
        g_character1(0) = "X"


        ' The number of starts is read again from txtLoop at each use, so every use assumes the
        ' box keeps the same value during the run.
        Dim x1(0, CInt(Val(txtLoop.Text)) - 1) As Double
        Dim mcount(CInt(Val(txtLoop.Text))), izz, ii, iloop As Integer
        Dim a3_2(), a3_3() As Double
        Dim a5_2(,) As Double
        Dim a6(), a6_2(,) As Double
        Dim a7_2() As Double
        Dim a8() As Integer
        Dim a8_2(,) As Double
        Dim f_y, onar As Integer, det_eq As Double
        Dim det_vec() As Double
        Dim det_y() As Integer
        Dim det_z() As Integer
        Dim ncount() As Integer

        i = 0
        Do While (i <= CInt(Val(txtLoop.Text)) - 1)
            mcount(i) = 0
            i = i + 1
        Loop
        yy2(0) = Val(valexp(0, set_expr(txtMaxx.Text)))
        yq = Val(valexp(0, set_expr(txtMinx.Text)))
        det_eq = 0.0001
        maxloop = 100
        dx = 0.0001
        looperror = 0.00001

        n = 0
        iloop = 0
        Do While (iloop <= CInt(Val(txtLoop.Text)) - 1)

            i = 0
            Do While (i <= nv - 1)
                xyy(i) = (yy2(i) - yq) * Rnd() + yq
                i = i + 1
            Loop

            ' A return of 1 means this start did not converge, and the rest of the loop body is
            ' skipped.
            nn = eqsolver(ns, a4, nv, g_character1, xyy)

            If nn = 1 Then
                GoTo L111
            End If

            If n = 0 Then
                i = 0
                Do While (i <= nv - 1)
                    x1(i, 0) = xyy(i)
                    i = i + 1
                Loop
                mcount(n) = mcount(n) + 1
                n = n + 1
            Else
                k1 = 0
                i = 0
                Do While (i <= n - 1)
                    nn = 0
                    ' A root is a duplicate when it lies within det_eq of a stored root. A
                    ' duplicate only increases that root's count in mcount.
                    j = 0
                    Do While (j <= nv - 1)
                        If Math.Abs(xyy(j) - x1(j, i)) > det_eq Then
                            nn = 1
                            Exit Do
                        End If
                        j = j + 1
                    Loop
                    If nn = 0 Then
                        k1 = 1
                        mcount(i) = mcount(i) + 1
                        Exit Do
                    End If
                    i = i + 1
                Loop
                If k1 = 0 Then
                    i = 0
                    Do While (i <= nv - 1)
                        x1(i, n) = xyy(i)
                        i = i + 1
                    Loop
                    mcount(n) = mcount(n) + 1
                    n = n + 1
                End If
            End If
L111:

            iloop = iloop + 1
        Loop


        If n = 0 Then
            g_message = "実数解が見つかりませんでした。"
            GoTo L1
        End If


        ReDim Preserve x1(0, n - 1)

        ReDim a6(n - 1)
        ReDim det_y(n - 1)
        ReDim a6_2(1, 1)
        ReDim a8_2(nv - 1, nv - 1)
        ReDim det_vec(nv - 1)
        ReDim a5_2(nv - 1, nv - 1)
        ReDim det_z(n - 1)

            det_eq = 0.0005
            wx = set_expr(wexp)

            ' For each distinct root this stores f(root) and a second-difference value. A non -1
            ' result from igen_vector2 still ends the whole command with the error message.
            For m = 0 To n - 1

                For i = 0 To nv - 1
                    xyy(i) = x1(i, m)
                Next

                sexp = set_param(wx, nv, g_character1, xyy)
                a6(m) = valexp(0, sexp)

                For i = 0 To nv - 1
                    xyy(i) = x1(i, m)
                Next
                For j = 0 To nv - 1
                    For i = 0 To nv - 1
                        If i = j Then
                            For ii = 0 To 1
                                For izz = 0 To 1
                                    xyy(i) = x1(i, m) + (ii + izz - 1) * dx
                                    sexp = set_param(wx, nv, g_character1, xyy)
                                    a6_2(ii, izz) = valexp(0, sexp)
                                Next
                            Next
                            a8_2(i, j) = (a6_2(1, 1) - a6_2(1, 0) - a6_2(0, 1) + a6_2(0, 0)) / (dx ^ 2)
                            xyy(i) = x1(i, m)
                        Else
                            For ii = 0 To 1
                                For izz = 0 To 1
                                    xyy(i) = x1(i, m) + (ii) * dx
                                    xyy(j) = x1(j, m) + (izz) * dx
                                    sexp = set_param(wx, nv, g_character1, xyy)
                                    a6_2(ii, izz) = valexp(0, sexp)
                                Next
                            Next
                        End If
                        a8_2(i, j) = (a6_2(1, 1) - a6_2(1, 0) - a6_2(0, 1) + a6_2(0, 0)) / (dx ^ 2)
                        xyy(i) = x1(i, m)
                        xyy(j) = x1(j, m)
                    Next
                Next

                nn = igen_vector2(a8_2, nv, det_vec, a5_2)

                If nn <> -1 Then
                    GoTo L1
                End If

                If det_vec(0) > det_eq Then
                    det_z(m) = 2
                    For i = 1 To nv - 1
                        If det_vec(i) <= det_eq And det_vec(i) >= -det_eq Then
                            det_z(m) = -1
                            Exit For
                        End If
                        If det_vec(i) < -det_eq Then
                            det_z(m) = 0
                            Exit For
                        End If
                    Next
                ElseIf det_vec(0) < -det_eq Then
                    det_z(m) = 1
                    For i = 1 To nv - 1
                        If det_vec(i) <= det_eq And det_vec(i) >= -det_eq Then
                            det_z(m) = -1
                            Exit For
                        End If
                        If det_vec(i) > -det_eq Then
                            det_z(m) = 0
                            Exit For
                        End If
                    Next
                Else
                    det_z(m) = -1
                End If

                ' Roots more than det_eq outside [xmin, xmax] are dropped.
                f_y = 0
                For i = 0 To nv - 1
                    If x1(i, m) > yy2(i) + det_eq Or x1(i, m) < yq - det_eq Then
                        f_y = 1
                        Exit For
                    End If
                Next

                If f_y = 0 Then
                    det_y(m) = 1
                Else
                    det_y(m) = 0
                End If
            Next

            ReDim a3_2(n - 1)
            ReDim ncount(n - 1)
            ReDim a7_2(n - 1)

            j = 0
            For i = 0 To n - 1
                If det_y(i) = 1 Then
                    a3_2(j) = x1(0, i)
                    a7_2(j) = a6(i)
                    ncount(j) = mcount(i)
                    j = j + 1
                End If
            Next

        ' Columns are sorted by x through the index array a8 returned with the sorted copy. Row 2
        ' shows f at the root, which should be near 0, and row 3 shows how many starts reached it.
        If j = 0 Then
            g_message = "範囲内にx切片はありません。"
            GoTo L1
        Else

            ReDim a3_3(j - 1)
            ReDim a8(j - 1)
            For i = 0 To j - 1
                a8(i) = i
                a3_3(i) = a3_2(i)
            Next

            k = 0
            onar = bubble_sort(j, a3_3, a8, k)

            If onar = 1 Then
                GoTo L1
            End If


            g_resgridrow = 3
            g_resgridcol = j
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 0 To j - 1
                g_resgriddata(0, i + 1) = "解 " & Format(i + 1, "")
            Next i
            g_resgriddata(1, 0) = g_character1(0)
            g_resgriddata(2, 0) = "y値"
            g_resgriddata(3, 0) = "収束解の個数"
            For i = 0 To j - 1
                g_resgriddata(1, i + 1) = a3_2(a8(i))
                g_resgriddata(2, i + 1) = a7_2(a8(i))
                g_resgriddata(3, i + 1) = ncount(a8(i))
            Next

            g_resgridcaption = "計算結果（表示範囲内x切片）"
            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid

            g_frmResultGrid.set_format(1, 1, 2, j, "0.0000")

        End If

        Exit Sub
L1:
        MsgBox(g_message, 48)
    End Sub
    ''' <summary>
    ''' Finds inflection points of the first function by solving the central second difference
    ''' (f(X+h) + f(X-h) - 2f(X)) / h^2 = 0 with h = 0.00001. The random-start search, merging,
    ''' range filter and sorted grid output match the x-intercept command.
    ''' </summary>
    Private Sub cmdCurve_Click(sender As Object, e As System.EventArgs) Handles cmdCurve.Click
        On Error GoTo L1
        Dim i, j, k, k1, m, n, nn As Integer
        Dim nexp, wexp, sexp As String
        Dim wexp2(2), sexp2(1) As String
        Dim ns, nv As Integer
        Dim wstr, dx2str As String
        Dim a4(0) As String
        Dim a4_2(0) As String
        Dim g_character1(0) As String
        Dim wx As String
        Dim xyy(0) As Double
        Dim yy2(0), yq As Double

        g_message = "変曲点の計算に問題があります。"

        dx2str = "0.00001"
        wexp = UCase(txtFunc.Lines(0))

        nn = 0
        ' Three copies are built: X+h, X unchanged, and X-h. The middle copy replaces X with "X",
        ' so the resumed search steps past one character. For example, "X^3" gives
        ' "(((X+0.00001)^3)+((X-0.00001)^3)-2*((X)^3))/0.00001^2".
        For n = 0 To 2
            wexp2(n) = wexp
            wexp2(n) = change_string(wexp2(n), "EXP", "@")
            k = InStr(1, wexp2(n), "X", CompareMethod.Text)
            If k = 0 Then
                nn = 1
            End If
            Do While (k > 0)
                wstr = SLeft(wexp2(n), k - 1)
                nexp = SRight(wexp2(n), Len(wexp2(n)) - k)
                If n = 0 Then
                    sexp = "(X+" & dx2str & ")"
                ElseIf n = 1 Then
                    sexp = "X"
                Else
                    sexp = "(X-" & dx2str & ")"
                End If
                nv = Len(sexp)
                wexp2(n) = wstr & sexp & nexp
                k = InStr(k + nv, wexp2(n), "X", CompareMethod.Text)
            Loop
            wexp2(n) = change_string(wexp2(n), "@", "EXP")
        Next

        a4(0) = "((" & wexp2(0) & ")+(" & wexp2(2) & ")-2*(" & wexp2(1) & "))/" & dx2str & "^2"
        a4_2(0) = set_expr(a4(0))

        ns = 1
        nv = 1
        g_character1(0) = "X"

        Dim x1(0, CInt(Val(txtLoop.Text)) - 1) As Double
        Dim mcount(CInt(Val(txtLoop.Text))), izz, ii, iloop As Integer
        Dim a3_2(), a3_3() As Double
        Dim a5_2(,) As Double
        Dim a6(), a6_2(,) As Double
        Dim a7_2() As Double
        Dim a8() As Integer
        Dim a8_2(,) As Double
        Dim f_y, onar As Integer, det_eq As Double
        Dim det_vec() As Double
        Dim det_y() As Integer
        Dim det_z() As Integer
        Dim ncount() As Integer

        i = 0
        Do While (i <= CInt(Val(txtLoop.Text)) - 1)
            mcount(i) = 0
            i = i + 1
        Loop
        yy2(0) = Val(valexp(0, set_expr(txtMaxx.Text)))
        yq = Val(valexp(0, set_expr(txtMinx.Text)))
        det_eq = 0.0001
        maxloop = 100
        dx = 0.0001
        looperror = 0.00001

        n = 0
        iloop = 0
        Do While (iloop <= CInt(Val(txtLoop.Text)) - 1)

            i = 0
            Do While (i <= nv - 1)
                xyy(i) = (yy2(i) - yq) * Rnd() + yq
                i = i + 1
            Loop

            ' Roots of the second-difference expression are the candidate inflection points. A
            ' return of 1 skips this start.
            nn = eqsolver(ns, a4_2, nv, g_character1, xyy)

            If nn = 1 Then
                GoTo L111
            End If

            If n = 0 Then
                i = 0
                Do While (i <= nv - 1)
                    x1(i, 0) = xyy(i)
                    i = i + 1
                Loop
                mcount(n) = mcount(n) + 1
                n = n + 1
            Else
                ' Merge rule as above: within det_eq of a stored root only that root's hit count
                ' grows, otherwise the root is appended.
                k1 = 0
                i = 0
                Do While (i <= n - 1)
                    nn = 0
                    j = 0
                    Do While (j <= nv - 1)
                        If Math.Abs(xyy(j) - x1(j, i)) > det_eq Then
                            nn = 1
                            Exit Do
                        End If
                        j = j + 1
                    Loop
                    If nn = 0 Then
                        k1 = 1
                        mcount(i) = mcount(i) + 1
                        Exit Do
                    End If
                    i = i + 1
                Loop
                If k1 = 0 Then
                    i = 0
                    Do While (i <= nv - 1)
                        x1(i, n) = xyy(i)
                        i = i + 1
                    Loop
                    mcount(n) = mcount(n) + 1
                    n = n + 1
                End If
            End If
L111:

            iloop = iloop + 1
        Loop


        If n = 0 Then
            g_message = "実数解が見つかりませんでした。"
            GoTo L1
        End If


        ReDim Preserve x1(0, n - 1)

        ReDim a6(n - 1)
        ReDim det_y(n - 1)
        ReDim a6_2(1, 1)
        ReDim a8_2(nv - 1, nv - 1)
        ReDim det_vec(nv - 1)
        ReDim a5_2(nv - 1, nv - 1)
        ReDim det_z(n - 1)

        det_eq = 0.0005
        wx = set_expr(wexp)

        For m = 0 To n - 1

            For i = 0 To nv - 1
                xyy(i) = x1(i, m)
            Next

            sexp = set_param(wx, nv, g_character1, xyy)
            ' The y value reported for each inflection point is the original function at that x,
            ' not the second difference.
            a6(m) = valexp(0, sexp)

            For i = 0 To nv - 1
                xyy(i) = x1(i, m)
            Next
            For j = 0 To nv - 1
                For i = 0 To nv - 1
                    If i = j Then
                        For ii = 0 To 1
                            For izz = 0 To 1
                                xyy(i) = x1(i, m) + (ii + izz - 1) * dx
                                sexp = set_param(wx, nv, g_character1, xyy)
                                a6_2(ii, izz) = valexp(0, sexp)
                            Next
                        Next
                        a8_2(i, j) = (a6_2(1, 1) - a6_2(1, 0) - a6_2(0, 1) + a6_2(0, 0)) / (dx ^ 2)
                        xyy(i) = x1(i, m)
                    Else
                        For ii = 0 To 1
                            For izz = 0 To 1
                                xyy(i) = x1(i, m) + (ii) * dx
                                xyy(j) = x1(j, m) + (izz) * dx
                                sexp = set_param(wx, nv, g_character1, xyy)
                                a6_2(ii, izz) = valexp(0, sexp)
                            Next
                        Next
                    End If
                    a8_2(i, j) = (a6_2(1, 1) - a6_2(1, 0) - a6_2(0, 1) + a6_2(0, 0)) / (dx ^ 2)
                    xyy(i) = x1(i, m)
                    xyy(j) = x1(j, m)
                Next
            Next

            nn = igen_vector2(a8_2, nv, det_vec, a5_2)

            If nn <> -1 Then
                GoTo L1
            End If

            If det_vec(0) > det_eq Then
                det_z(m) = 2
                For i = 1 To nv - 1
                    If det_vec(i) <= det_eq And det_vec(i) >= -det_eq Then
                        det_z(m) = -1
                        Exit For
                    End If
                    If det_vec(i) < -det_eq Then
                        det_z(m) = 0
                        Exit For
                    End If
                Next
            ElseIf det_vec(0) < -det_eq Then
                det_z(m) = 1
                For i = 1 To nv - 1
                    If det_vec(i) <= det_eq And det_vec(i) >= -det_eq Then
                        det_z(m) = -1
                        Exit For
                    End If
                    If det_vec(i) > -det_eq Then
                        det_z(m) = 0
                        Exit For
                    End If
                Next
            Else
                det_z(m) = -1
            End If

            f_y = 0
            For i = 0 To nv - 1
                If x1(i, m) > yy2(i) + det_eq Or x1(i, m) < yq - det_eq Then
                    f_y = 1
                    Exit For
                End If
            Next

            If f_y = 0 Then
                det_y(m) = 1
            Else
                det_y(m) = 0
            End If
        Next

        ReDim a3_2(n - 1)
        ReDim ncount(n - 1)
        ReDim a7_2(n - 1)

        j = 0
        For i = 0 To n - 1
            If det_y(i) = 1 Then
                a3_2(j) = x1(0, i)
                a7_2(j) = a6(i)
                ncount(j) = mcount(i)
                j = j + 1
            End If
        Next

        ' No root survived the range filter.
        If j = 0 Then
            g_message = "範囲内に変曲点はありません。"
            GoTo L1
        Else

            ReDim a3_3(j - 1)
            ReDim a8(j - 1)
            For i = 0 To j - 1
                a8(i) = i
                a3_3(i) = a3_2(i)
            Next

            k = 0
            onar = bubble_sort(j, a3_3, a8, k)

            If onar = 1 Then
                GoTo L1
            End If


            g_resgridrow = 3
            g_resgridcol = j
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 0 To j - 1
                g_resgriddata(0, i + 1) = "解 " & Format(i + 1, "")
            Next i
            g_resgriddata(1, 0) = g_character1(0)
            g_resgriddata(2, 0) = "y値"
            g_resgriddata(3, 0) = "収束解の個数"
            For i = 0 To j - 1
                g_resgriddata(1, i + 1) = a3_2(a8(i))
                g_resgriddata(2, i + 1) = a7_2(a8(i))
                g_resgriddata(3, i + 1) = ncount(a8(i))
            Next

            g_resgridcaption = "計算結果（表示範囲内変曲点）"
            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid

            g_frmResultGrid.set_format(1, 1, 2, j, "0.0000")

        End If

        Exit Sub
L1:
        MsgBox(g_message, 48)
    End Sub
    Private Sub cmdClear_Click(sender As Object, e As System.EventArgs) Handles cmdClear.Click
        ' Restores the default x axis, -3 to 3 with ticks every 1, and switches the y axis back to
        ' automatic by clearing all three y fields.
        txtMinx.Text = "-3"
        txtMaxx.Text = "3"
        txtMesx.Text = "1"
        txtMiny.Text = ""
        txtMaxy.Text = ""
        txtMesy.Text = ""
    End Sub
    ''' <summary>
    ''' Computes the same tangent line as cmdTangent but appends it to txtFunc as a new line. The
    ''' next cmdGraph then plots it as another function next to the original.
    ''' </summary>
    Private Sub cmdTSet_Click(sender As Object, e As System.EventArgs) Handles cmdTSet.Click
        On Error GoTo L1
        Dim i, j, k, k1, n, nn As Integer
        Dim nexp, wexp, sexp As String
        Dim wexp2(1), sexp2(1) As String
        Dim nv As Integer
        Dim wstr, dx2str, dy2str As String
        Dim a4(0) As String
        Dim a4_2(0) As String
        Dim avalue(0) As Double
        Dim a3_2, a3_1, a3_0 As Double
        Dim g_character1(0) As String

        g_message = "接平面の計算に問題があります。"

        dx2str = "0.00000001"
        dy2str = "0.00000001"

        wexp = UCase(txtFunc.Lines(0))

        nn = 0
        For n = 0 To 1
            wexp2(n) = wexp
            wexp2(n) = change_string(wexp2(n), "EXP", "@")
            k = InStr(1, wexp2(n), "X", CompareMethod.Text)
            If k = 0 Then
                nn = 1
            End If
            Do While (k > 0)
                wstr = SLeft(wexp2(n), k - 1)
                nexp = SRight(wexp2(n), Len(wexp2(n)) - k)
                If n = 0 Then
                    sexp = "(X+" & dx2str & "/2)"
                Else
                    sexp = "(X-" & dx2str & "/2)"
                End If
                nv = Len(sexp)
                wexp2(n) = wstr & sexp & nexp
                k = InStr(k + nv, wexp2(n), "X", CompareMethod.Text)
            Loop
            wexp2(n) = change_string(wexp2(n), "@", "EXP")
        Next

        a4(0) = "((" & wexp2(0) & ")-(" & wexp2(1) & "))/" & dx2str

        nv = 1
        g_character1(0) = "X"
        ' Val turns the evaluated value back into a Double. The rest follows the steps of
        ' cmdTangent.
        avalue(0) = Val(valexp(0, set_expr(txtX.Text)))
        For i = 0 To nv - 1
            a4_2(i) = set_expr(a4(i))
            a4_2(i) = set_param(a4_2(i), nv, g_character1, avalue)
        Next i

        wexp = set_expr(wexp)
        wexp = set_param(wexp, nv, g_character1, avalue)

        a3_2 = valexp(0, a4_2(0))

        If a3_2 = -9.99999999E+99 Then
            GoTo L1
        Else
            a3_1 = valexp(0, wexp)
            If a3_1 = -9.99999999E+99 Then
                GoTo L1
            End If

            a3_0 = a3_1 - a3_2 * avalue(0)

            If Math.Abs(a3_2) < 0.0001 Then
                dx2str = ""
            Else
                dx2str = Format(a3_2, "0.000") & "*x"
            End If

            If Math.Abs(a3_0) < 0.0001 Then
                If dx2str = "" Then
                    dy2str = Format(Math.Abs(a3_0), "0.000")
                Else
                    dy2str = ""
                End If
            Else
                If a3_0 > 0 Then
                    If dx2str = "" Then
                        dy2str = Format(a3_0, "0.000")
                    Else
                        dy2str = "+" & Format(a3_0, "0.000")
                    End If
                Else
                    dy2str = Format(a3_0, "0.000")
                End If
            End If


            ' g_crlf starts a new line, so the tangent becomes its own non-blank line for the
            ' graph's line splitting.
            txtFunc.Text = txtFunc.Text & g_crlf & dx2str & dy2str

        End If

        Exit Sub
L1:
        MsgBox(g_message, 48)
    End Sub
    ''' <summary>
    ''' Computes the y-intercept by replacing X with 0 in the converted first line and evaluating
    ''' it, then shows the single value in a 1x1 result grid.
    ''' </summary>
    Private Sub cmdYValue_Click(sender As Object, e As System.EventArgs) Handles cmdYValue.Click
        On Error GoTo L0
        Dim nexp As String
        Dim avalue As Double

        g_message = "計算に問題があります。"

        nexp = UCase(txtFunc.Lines(0))
        nexp = set_expr(nexp)
        ' Only X tokens with a space on each side are replaced. The leading space lets an X at the
        ' very start match too, and it is removed again right after the replacement.
        nexp = " " & nexp
        nexp = change_string(nexp, " X ", " 0 ")
        nexp = SRight(nexp, Len(nexp) - 1)
        avalue = valexp(0, nexp)
        g_resgridrow = 1
        g_resgridcol = 1

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "y切片"
        g_resgriddata(1, 0) = "Y"
        ' Format with an empty pattern writes the value in general form. The grid's own "0.0000"
        ' format is applied afterwards through set_format.
        g_resgriddata(1, 1) = Format(avalue, "")


        g_resgridcaption = "計算結果（y切片）"
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid


        g_frmResultGrid.set_format(1, 1, 1, 1, "0.0000")



        Exit Sub
L0:
        MsgBox(g_message, 48)

    End Sub
    Private Sub cmdCL_Click(sender As Object, e As System.EventArgs) Handles cmdCL.Click
        ' Clears only the y-axis fields, so the next graph chooses its y range automatically,
        ' while the x settings stay as they are.
        txtMiny.Text = ""
        txtMaxy.Text = ""
        txtMesy.Text = ""

    End Sub


End Class
