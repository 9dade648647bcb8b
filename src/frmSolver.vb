' Solves a system of equations typed into the text box by starting an iterative solver from many
' random points, in real or complex mode, and then gathering the distinct roots it reaches. The
' solve handler reads its settings from text boxes and splits the text into equations. It rewrites
' each "a=b" as "a-(b)" and passes the results to set_expr, get_param2 and eqsolver or ceqsolver.
' Roots, hit counts and residual checks go into the global g_resgrid* variables, which are filled
' before a new frmResultGrid is created. Other handlers copy and paste equation text and move it
' to or from the grid.
Option Compare Text
Option Strict Off
Option Explicit On

Public Class frmSolver

    ''' <summary>
    ''' Number of random starting points tried per solve.
    ''' </summary>
    Dim nrand As Integer
    ''' <summary>
    ''' minv and maxv bound every random starting value; anserror is the tolerance both for treating
    ''' two roots as the same and for the residual check.
    ''' </summary>
    Dim minv, maxv, anserror As Double

    ''' <summary>
    ''' Constructing the form attaches it to g_frmMDIAnalysis as an MDI child and shows it at once.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        MdiParent = g_frmMDIAnalysis
        Show()

    End Sub

    Private Sub frmSolver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Places the form near the top-right corner of the MDI parent, 25 units in from the edges.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        set_defword()

    End Sub

    ''' <summary>
    ''' Every runtime error jumps to ErrorHandler, which shows g_message. The message is preset to a
    ''' general calculation error and replaced only for the no-solution cases.
    ''' </summary>
    Private Sub cmdEquation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEquation.Click
        On Error GoTo ErrorHandler
        g_message = "計算に問題があります。"

        Dim i, j, k, ret, nans As Integer
        Dim colc As Integer
        ' eqs holds at most 101 equations; a longer list raises an index error and ends at the
        ' handler.
        Dim eqs(100), sline, ssub As String
        Dim oneline As String
        Dim nvar, nans1 As Integer
        Dim param(100) As String
        Dim eq2() As String



        minv = Val(txtVar1.Text)
        maxv = Val(txtVar2.Text)
        nrand = Val(txtRand.Text)
        anserror = Val(txtAns.Text)
        ' maxloop, looperror and dx are not declared in this class and are not read again in this
        ' method.
        maxloop = Val(txtLoop.Text)
        looperror = Val(txtError.Text)
        dx = Val(txtDiff.Text)

        ' Rnd(-1) before Randomize resets the generator, so the same seed text always gives the
        ' same start points; the checkbox seeds from the timer instead.
        Rnd(-1)
        If chkSeed.Checked = True Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(Val(txtSeed.Text))
        End If

        sline = txtEquation.Text
        sline = DelSpace(sline)

        ' Appending a final CRLF makes sure the last line is terminated, so the loop below also
        ' picks it up.
        oneline = vbCrLf
        sline = sline + oneline

        colc = 0
        k = InStr(1, sline, oneline, CompareMethod.Text)
        Do While k > 0
            ' Blank lines and lines starting with "#" are skipped as comments.
            ssub = SLeft(sline, k - 1)

            If ssub <> "" And SLeft(ssub, 1) <> "#" Then
                eqs(colc) = ssub
                colc = colc + 1
            End If

            ' Drops the line plus its two-character CRLF; for "x+y=3" + CRLF, k=6 and 7-6-1=0
            ' characters remain.
            sline = SRight(sline, Len(sline) - k - 1)
            k = InStr(1, sline, oneline, CompareMethod.Text)
        Loop

        ReDim eq2(colc - 1)
        For i = 0 To colc - 1
            ' Splits at the first "=", so "x^2=y+1" becomes "x^2-(y+1)" and each equation becomes
            ' an expression that must equal zero; a line without "=" is taken as already equal to
            ' zero.
            k = InStr(1, eqs(i), "=", CompareMethod.Text)
            If k > 0 Then
                sline = SLeft(eqs(i), k - 1)
                ssub = SRight(eqs(i), Len(eqs(i)) - k)
                eqs(i) = sline & "-(" & ssub & ")"
            End If
            eq2(i) = set_expr(eqs(i))
        Next

        ' nvar counts equations, while get_param2 reports the unknowns' names and count (nans1),
        ' which need not equal nvar.
        nvar = colc
        get_param2(nvar, eq2, nans1, param)
        ReDim Preserve param(nans1 - 1)

        Dim ans(nans1 - 1) As Double
        Dim cans(nans1 - 1) As complex
        ' Distinct roots are stored one per column, up to nrand of them; loopc(k) counts how many
        ' starts converged to root k.
        Dim ans2(nans1 - 1, nrand - 1) As Double
        Dim cans2(nans1 - 1, nrand - 1) As complex
        Dim loopc(nrand) As Integer
        Dim p(,) As Double
        Dim pexp As String
        Dim overlap As Integer


        If rdbReal.Checked = True Then
            nans = 0
            For i = 0 To nrand - 1
                loopc(i) = 0
            Next

            ' Each start draws every unknown uniformly from [minv, maxv); a return value other
            ' than 1 is treated as convergence.
            For j = 0 To nrand - 1

                For i = 0 To nans1 - 1
                    ans(i) = (maxv - minv) * Rnd() + minv
                Next

                ret = eqsolver(nvar, eq2, nans1, param, ans)

                If ret <> 1 Then
                    If nans = 0 Then
                        For i = 0 To nans1 - 1
                            ans2(i, 0) = ans(i)
                        Next
                        loopc(nans) = loopc(nans) + 1
                        nans = nans + 1
                    Else
                        ' A new root is merged into the first stored root whose every component
                        ' lies within anserror, and that root's count goes up; otherwise it is
                        ' appended. With anserror 0.001, 1.0004 merges into a stored 1.0000.
                        overlap = 0
                        For k = 0 To nans - 1
                            ret = 0
                            For i = 0 To nans1 - 1
                                If Math.Abs(ans(i) - ans2(i, k)) > anserror Then
                                    ret = 1
                                    Exit For
                                End If
                            Next
                            If ret = 0 Then
                                loopc(k) = loopc(k) + 1
                                overlap = 1
                                Exit For
                            End If
                        Next
                        If overlap = 0 Then
                            For i = 0 To nans1 - 1
                                ans2(i, nans) = ans(i)
                            Next
                            loopc(nans) = loopc(nans) + 1
                            nans = nans + 1
                        End If
                    End If
                End If
            Next
            ' If no start converged, the handler shows the no-real-solution message.
            If nans = 0 Then
                g_message = "実数解が見つかりませんでした。"
                GoTo ErrorHandler
            End If
            ' Trims the root array to the nans columns actually found.
            ReDim Preserve ans2(nans1 - 1, nans - 1)
            Dim xtemp(nans1 - 1), ftemp(nvar - 1) As Double
            ReDim p(nvar - 1, nans - 1)
            k = 0
            For j = 0 To nans - 1
                For i = 0 To nans1 - 1
                    xtemp(i) = ans2(i, j)
                Next
                ret = 0
                ' Substitutes the root into each residual expression and evaluates it; these
                ' values fill the check rows.
                For i = 0 To nvar - 1
                    pexp = set_param(eq2(i), nans1, param, xtemp)
                    ftemp(i) = valexp(0, pexp)
                    If Math.Abs(ftemp(i)) > anserror Then
                        ret = 1
                    End If
                Next
                For i = 0 To nvar - 1
                    p(i, k) = ftemp(i)
                Next
                k = k + 1
            Next
            nans = k

            ' Row 0 holds headers and column 0 holds labels. Rows 1..nans1 hold unknowns, then a
            ' count row, a check label row and nvar residual rows. With nans1=2 and nvar=2 that
            ' gives rows 1-2 values, 3 counts, 4 label and 5-6 residuals, for 6 rows.
            g_resgridrow = nans1 + nvar + 2
            g_resgridcol = nans
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For j = 0 To nans - 1
                g_resgriddata(0, j + 1) = "解 " & Format(j + 1, "")
            Next
            For i = 0 To nans1 - 1
                g_resgriddata(i + 1, 0) = param(i)
                For j = 0 To nans - 1
                    g_resgriddata(i + 1, j + 1) = ans2(i, j)
                Next
            Next
            g_resgriddata(nans1 + 1, 0) = "収束解の個数"
            For j = 0 To nans - 1
                g_resgriddata(nans1 + 1, j + 1) = loopc(j)
            Next
            g_resgriddata(nans1 + 2, 0) = "検算"
            For i = 0 To nvar - 1
                g_resgriddata(nans1 + i + 3, 0) = "　方程式 " & Format(i + 1, "")
                For j = 0 To nans - 1
                    g_resgriddata(nans1 + i + 3, j + 1) = p(i, j)
                Next
            Next
            g_resgridcaption = "計算結果"
            ' Any previous result form is disposed before a new one is built from the filled
            ' g_resgrid* data. The four-decimal format is applied to the value and residual rows
            ' but not to the count row.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid()
            With g_frmResultGrid
                Call .set_format(1, 1, nans1, nans, "0.0000")
                Call .set_format(nans1 + 3, 1, nans1 + nvar + 2, nans, "0.0000")
            End With

            '解が複素数の時
        ElseIf rdbComplex.Checked = True Then

            ' Follows the real path, but each unknown has a real part x and an imaginary part y,
            ' both drawn from the same range.
            nans = 0
            For i = 0 To nrand - 1
                loopc(i) = 0
            Next

            Dim cp(,) As complex
            Dim cpexp As String

            For j = 0 To nrand - 1

                For i = 0 To nans1 - 1
                    cans(i).x = (maxv - minv) * Rnd() + minv
                    cans(i).y = (maxv - minv) * Rnd() + minv
                Next

                ret = ceqsolver(nvar, eq2, nans1, param, cans)

                If ret <> 1 Then
                    If nans = 0 Then
                        For i = 0 To nans1 - 1
                            cans2(i, 0) = cans(i)
                        Next
                        loopc(nans) = loopc(nans) + 1
                        nans = nans + 1
                    Else
                        overlap = 0
                        For k = 0 To nans - 1
                            ret = 0
                            For i = 0 To nans1 - 1
                                ' Two complex roots merge only when both the real and the
                                ' imaginary differences are within anserror.
                                If Math.Abs(cans(i).x - cans2(i, k).x) > anserror Or _
                                Math.Abs(cans(i).y - cans2(i, k).y) > anserror Then
                                    ret = 1
                                    Exit For
                                End If
                            Next
                            If ret = 0 Then
                                loopc(k) = loopc(k) + 1
                                overlap = 1
                                Exit For
                            End If
                        Next
                        If overlap = 0 Then
                            For i = 0 To nans1 - 1
                                cans2(i, nans) = cans(i)
                            Next
                            loopc(nans) = loopc(nans) + 1
                            nans = nans + 1
                        End If
                    End If
                End If
            Next
            ' If no start converged, the handler shows the no-complex-solution message.
            If nans = 0 Then
                g_message = "複素数解が見つかりませんでした。"
                GoTo ErrorHandler
            End If
            ReDim Preserve cans2(nans1 - 1, nans - 1)
            Dim xtemp(nans1 - 1), ftemp(nvar - 1) As complex
            ReDim cp(nvar - 1, nans - 1)
            k = 0
            For j = 0 To nans - 1
                For i = 0 To nans1 - 1
                    xtemp(i) = cans2(i, j)
                Next
                For i = 0 To nvar - 1
                    cpexp = set_cparam(eq2(i), nans1, param, xtemp)
                    ftemp(i) = cvalexp(0, cpexp)
                Next
                For i = 0 To nvar - 1
                    cp(i, k) = ftemp(i)
                Next
                k = k + 1
            Next
            nans = k

            ' Each unknown and each residual takes two rows, _Re then _Im, at 2i+1 and 2i+2. With
            ' nans1=2 and nvar=1 that gives rows 1-4 values, 5 counts, 6 label and 7-8 residual:
            ' 2*2+1*2+2 = 8.
            g_resgridrow = nans1 * 2 + nvar * 2 + 2
            g_resgridcol = nans
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For j = 0 To nans - 1
                g_resgriddata(0, j + 1) = "解" & Format(j + 1, "")
            Next
            For i = 0 To nans1 - 1
                g_resgriddata(i * 2 + 1, 0) = param(i) & "_Re"
                g_resgriddata(i * 2 + 2, 0) = param(i) & "_Im"
                For j = 0 To nans - 1
                    g_resgriddata(i * 2 + 1, j + 1) = Format(cans2(i, j).x, "")
                    g_resgriddata(i * 2 + 2, j + 1) = Format(cans2(i, j).y, "")
                Next
            Next
            g_resgriddata(nans1 * 2 + 1, 0) = "収束解の個数"
            For j = 0 To nans - 1
                g_resgriddata(nans1 * 2 + 1, j + 1) = loopc(j)
            Next
            g_resgriddata(nans1 * 2 + 2, 0) = "検算"
            For i = 0 To nvar - 1
                g_resgriddata(nans1 * 2 + i * 2 + 3, 0) = "方程式" & Format(i + 1, "") & "_Re"
                g_resgriddata(nans1 * 2 + i * 2 + 4, 0) = "方程式" & Format(i + 1, "") & "_Im"
                For j = 0 To nans - 1
                    g_resgriddata(nans1 * 2 + i * 2 + 3, j + 1) = Format(cp(i, j).x, "0.0000")
                    g_resgriddata(nans1 * 2 + i * 2 + 4, j + 1) = Format(cp(i, j).y, "0.0000")
                Next
            Next
            g_resgridcaption = "計算結果"
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid()
            With g_frmResultGrid
                Call .set_format(1, 1, nans1 * 2, nans, "0.0000")
                Call .set_format(nans1 * 2 + 3, 1, nans1 * 2 + nvar * 2 + 2, nans, "0.0000")
            End With

        End If

        ' Keeps the success path from falling into the error message.
        Exit Sub

ErrorHandler:
        MsgBox(g_message, vbExclamation)

    End Sub

    ''' <summary>
    ''' Replaces any open global text editor form with a fresh one.
    ''' </summary>
    Private Sub cmdTEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not IsNothing(g_frmTextEdit) Then
            g_frmTextEdit.Dispose()
        End If
        g_frmTextEdit = New frmTextEdit

    End Sub

    Private Sub frmSolver_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub frmSolver_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global reference so it no longer points at the closed form.
        g_frmSolver = Nothing
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click

        ' Copies only the selected part of the equation text.
        Clipboard.SetDataObject(txtEquation.SelectedText)

    End Sub

    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click

        Dim iData As IDataObject
        Dim str As String = ""

        iData = Clipboard.GetDataObject()
        ' When the clipboard holds no text, str stays empty and the selection is simply deleted.
        If iData.GetDataPresent(DataFormats.Text) Then
            str = iData.GetData(DataFormats.Text).ToString()
        End If

        txtEquation.SelectedText = str

    End Sub

    Private Sub cmdToGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdToGrid.Click
        On Error GoTo err
        g_message = "グリッドへの書き出しに問題があります。"

        Dim ret, l, i As Integer
        Dim lines() As String

        ' Asks for confirmation before the grid is overwritten.
        ret = MsgBox("グリッドへ上書きします。よろしいですか。", vbOKCancel)
        If ret = vbCancel Then
            Exit Sub
        End If

        l = txtEquation.Lines.Length

        ReDim lines(l - 1)
        For i = 0 To l - 1
            lines(i) = txtEquation.Lines(i)
        Next

        ' The grid is 1-based with one column and one row per text line, blank and "#" lines
        ' included.
        gr_rownumber = l
        gr_colnumber = 1
        ReDim gr_data(gr_rownumber, gr_colnumber)

        For i = 0 To l - 1
            gr_data(i + 1, 1) = lines(i)
        Next

        Call LPSimplex.set_currentgrid(gr_rownumber, gr_colnumber, gr_data)

        Exit Sub

err:
        MsgBox(g_message, vbExclamation)

    End Sub

    Private Sub cmdFromGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFromGrid.Click
        On Error GoTo err
        g_message = "グリッドからの読み込みに問題があります。"

        Dim ret, i As Integer
        Dim str As String

        ret = MsgBox("グリッドからデータを読み込みます。よろしいですか。", vbOKCancel)
        If ret = vbCancel Then
            Exit Sub
        End If

        str = ""
        ' Joins column 1 of the current page's rows with g_crlf, adding no separator after the
        ' last row; a page with zero rows yields empty text.
        For i = 1 To g_rownumber(g_currentpage)
            If i < g_rownumber(g_currentpage) Then
                str = str & g_grid(g_currentpage, i, 1) & g_crlf
            Else
                str = str & g_grid(g_currentpage, i, 1)
            End If
        Next

        txtEquation.Text = str

        Exit Sub

err:
        MsgBox(g_message, vbExclamation)

    End Sub

End Class
