' Runs a path analysis on a recursive structure, using the records on the grid page named in
' txtDataPage. The structure comes from the graph editor or from the current grid page. set_grdata
' turns the structure into the relation adjacency matrix and maps each variable to its data
' column. chk_loop rejects cycles, and set_regvar fits one multiple regression per variable with
' incoming arrows, filling the reg* matrices. cmdPath writes the coefficients back onto the arrow
' labels, while cmdDecomp splits each variable pair into direct, indirect and spurious parts,
' optionally over 2000 bootstrap resamples. All steps share the form's fields, so set_grdata must
' run first and regparam must be filled before any decomp function reads it; Option Compare Text
' makes the name matching ignore case.
Option Compare Text

Public Class frmPath
    ''' <summary>
    ''' Zero-based index of the grid page holding the observations, taken as the txtDataPage value
    ''' minus one.
    ''' </summary>
    Private datapage As Integer
    ''' <summary>
    ''' For each structure variable, the data-page column whose header equals its name; it stays 0
    ''' when no header matches.
    ''' </summary>
    Private regdata() As Integer
    ''' <summary>
    ''' relation(a, b) = 1 when the structure has an arrow from variable a to variable b, so column
    ''' b lists the predictors of b.
    ''' </summary>
    Private relation(,) As Integer
    ''' <summary>
    ''' Number of incoming arrows per variable; a variable with 0 gets no regression and no
    ''' coefficients.
    ''' </summary>
    Private regcheck() As Integer
    ''' <summary>
    ''' Scratch shared by set_regvar and set_bsregvar: gsrec is the records used, gsvar the
    ''' dependent plus its predictors, and gsdata the records with the dependent in column 0.
    ''' </summary>
    Private gsrec As Integer
    Private gsvar As Integer
    Private gsdata(,) As Double
    ''' <summary>
    ''' Variable names read from row 0 of the structure grid, in the same index order as relation.
    ''' </summary>
    Private gsname() As String
    ''' <summary>
    ''' Standardized path coefficient per arrow, indexed (predictor, dependent), and 0 where there
    ''' is no arrow.
    ''' </summary>
    Private regparam(,) As Double
    ''' <summary>
    ''' Degrees of freedom, t values, p values and standard errors per arrow, indexed like regparam;
    ''' the t values and standard errors belong to the unstandardized coefficient.
    ''' </summary>
    Private regdf(,) As Integer
    Private regtval(,) As Double
    Private regpval(,) As Double
    Private regstd(,) As Double
    ''' <summary>
    ''' 1 for each data record that has a value for every structure variable, 0 otherwise.
    ''' </summary>
    Private duse() As Integer
    ''' <summary>
    ''' Correlation matrix of the structure variables, filled by getcorrel.
    ''' </summary>
    Private correl(,) As Double
    ''' <summary>
    ''' Number of bootstrap resamples, set in cmdDecomp before any bootstrap routine runs.
    ''' </summary>
    Private bno As Integer
    ''' <summary>
    ''' Standardized coefficient per resample, indexed (resample, predictor, dependent).
    ''' </summary>
    Private bsregparam(,,) As Double
    ''' <summary>
    ''' Results of the latest bsdecomp1, bsdecomp2 and bsdecomp3 calls: the bootstrap probability
    ''' and the 2.5% and 97.5% percentile bounds, read by cmdDecomp right after each call.
    ''' </summary>
    Private bsprob1 As Double
    Private bsmax1 As Double
    Private bsmin1 As Double
    Private bsprob2 As Double
    Private bsmax2 As Double
    Private bsmin2 As Double
    Private bsprob3 As Double
    Private bsmax3 As Double
    Private bsmin3 As Double
    ''' <summary>
    ''' Depths and node stacks written during the recursive path walks; tracea holds the leg just
    ''' walked toward the target so decomp3b can avoid its nodes.
    ''' </summary>
    Private ntrace As Integer
    Private ntracea As Integer
    Private ntraceb As Integer
    Private trace() As Integer
    Private tracea() As Integer
    Private traceb() As Integer
    ''' <summary>
    ''' Start node of the current spurious-effect walk, so decomp3a can begin the second leg from
    ''' the same node.
    ''' </summary>
    Private ntstart As Integer
    Private dec2 As Double
    Private dec3 As Double

    ''' <summary>
    ''' Creating the form makes it an MDI child of the analysis window and shows it at once.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmPath_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ' Clearing the global reference lets other code see that the form is closed and create a
        ' fresh one.
        g_frmPath = Nothing
    End Sub

    Private Sub frmPath_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'フォームの位置準備
        Me.Top = 25
        ' Places the form 25 pixels from the top and 25 pixels in from the parent's right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Replaces any open graph editor with a new one; gr_buttonmode is set to 10 before the editor
    ''' is constructed, as cmdGOutput does too.
    ''' </summary>
    Private Sub cmdGEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGEdit.Click
        On Error GoTo ErrorHandler
        g_message = "グラフィックエディタが開けません。"

        gr_buttonmode = 10
        If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Reads the drawn structure from the graph editor into the gr_ globals and copies it into the
    ''' current grid page. With no graph editor open, the call raises an error, and the handler
    ''' turns that into the message.
    ''' </summary>
    Private Sub cmdGInput_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGInput.Click
        On Error GoTo ErrorHandler
        g_message = "グラフィックデータが読めません。"

        g_frmGraphEdit.set_gdata()

        g_frmGridEdit.set_org()
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' g_editaddmode 1 is set before calling the grid editor's own page-add handler; the graph is
    ''' then loaded into the new page and the grid is focused.
    ''' </summary>
    Private Sub cmdGAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGAdd.Click
        g_editaddmode = 1
        g_frmGridEdit.M_I_PAdd_Click(sender, e)
        cmdGInput_Click(sender, e)
        g_frmGridEdit.grdData.Focus()
    End Sub

    Private Sub cmdGOutput_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGOutput.Click
        On Error GoTo ErrorHandler
        g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"

        ' A page with as many rows as columns has no layout columns, so it shows the message.
        If g_rownumber(g_currentpage) = g_colnumber(g_currentpage) Then GoTo ErrorHandler

        ' Copies the whole current page, including header row 0 and column 0, because ReDim takes
        ' upper bounds.
        gr_rownumber = g_rownumber(g_currentpage)
        gr_colnumber = g_colnumber(g_currentpage)
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To gr_rownumber
            For j = 0 To gr_colnumber
                gr_data(i, j) = g_grid(g_currentpage, i, j)
            Next
        Next

        gr_buttonmode = 10
        If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit

        Dim ret As Integer
        ' A return of 1 from set_pgdata means the page could not be turned into a graph.
        ret = g_frmGraphEdit.set_pgdata()
        If ret = 1 Then GoTo ErrorHandler

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Loads the structure from the graph editor (when rdbGraph is checked) or from the current
    ''' grid page into gr_data. It then derives relation, regcheck, gsname, regdata and duse from
    ''' it. Returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Private Function set_grdata() As Integer
        On Error GoTo ErrorHandler

        If rdbGraph.Checked = True Then
            If IsNothing(g_frmGraphEdit) Then
                g_message = "グラフィックエディタが開いていません。"
                Return (1)
            Else
                g_frmGraphEdit.set_gdata()
            End If
        Else
            If IsNothing(g_frmGridEdit) Then
                g_message = "グリッドエディタが開いていません。"
                Return (1)
            Else
                gr_rownumber = g_rownumber(g_currentpage)
                gr_colnumber = g_colnumber(g_currentpage)
                ReDim gr_data(gr_rownumber, gr_colnumber)
                For i = 0 To gr_rownumber
                    For j = 0 To gr_colnumber
                        gr_data(i, j) = g_grid(g_currentpage, i, j)
                    Next
                Next
            End If
        End If

        ' A non-empty cell (j+1, i+1) means an arrow from j to i, and the diagonal is ignored.
        ' Example: with names a, b, c in row 0, a label in row 1, column 3 sets relation(0, 2) = 1
        ' and raises regcheck(2) to 1.
        ReDim relation(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regcheck(gr_rownumber - 1)
        For i = 0 To gr_rownumber - 1
            regcheck(i) = 0
            For j = 0 To gr_rownumber - 1
                relation(j, i) = 0
                If i <> j And gr_data(j + 1, i + 1) <> "" Then
                    relation(j, i) = 1
                    regcheck(i) = regcheck(i) + 1
                End If
            Next
        Next

        ReDim gsname(gr_rownumber - 1)
        For i = 0 To gr_rownumber - 1
            gsname(i) = gr_data(0, i + 1)
        Next

        ' The loop has no Exit For, so when several headers match a name the last one wins.
        datapage = Val(txtDataPage.Text) - 1
        ReDim regdata(gr_rownumber - 1)
        For no = 0 To gr_rownumber - 1
            For j = 1 To g_colnumber(datapage)
                If gsname(no) = g_grid(datapage, 0, j) Then regdata(no) = j
            Next
        Next

        Dim ck As Integer
        ' A record counts as usable for the whole model only when every structure variable has a
        ' value in it; getcorrel applies the same test again.
        ReDim duse(g_rownumber(datapage) - 1)
        For i = 0 To g_rownumber(datapage) - 1
            ck = 0
            For j = 0 To gr_rownumber - 1
                If g_grid(datapage, i + 1, regdata(j)) = "" Then ck = 1 : Exit For
            Next
            If ck = 0 Then duse(i) = 1 Else duse(i) = 0
        Next

        Return (0)
ErrorHandler:
        g_message = "構造データの取得に問題があります。(set_grdata)"
        Return (1)
    End Function

    ''' <summary>
    ''' Depth-first walk along the arrows out of n, where no counts the edges taken. No path in an
    ''' acyclic graph of gr_rownumber nodes has more than gr_rownumber - 1 edges, so a depth above
    ''' gr_rownumber proves a cycle and returns 1. Example: 3 variables with a→b→a pass depth 3 and
    ''' stop at depth 4.
    ''' </summary>
    Private Function nextstep(ByVal n As Integer, ByVal no As Integer) As Integer
        If no > gr_rownumber Then Return (1)

        For i = 0 To gr_rownumber - 1
            If relation(n, i) = 1 Then
                Dim ret As Integer
                ret = nextstep(i, no + 1)
                If ret = 1 Then Return (1)
            End If
        Next

        Return (0)
    End Function

    ''' <summary>
    ''' Starts the walk from every variable, so a cycle not reachable from the first variables is
    ''' still found. The recursive decomp functions rely on this check to end.
    ''' </summary>
    Private Function chk_loop() As Integer
        On Error GoTo ErrorHandler

        For i = 0 To gr_rownumber - 1
            Dim ret As Integer
            ret = nextstep(i, 0)
            If ret = 1 Then GoTo ErrorHandler
        Next

        Return (0)
ErrorHandler:
        g_message = "構造にループがあります。(chk_loop)"
        Return (1)
    End Function

    ''' <summary>
    ''' Regresses variable no on its predictors using the sample covariance matrix. For each arrow
    ''' into no, it stores the standardized coefficient, degrees of freedom, t value, p value and
    ''' standard error.
    ''' </summary>
    Private Function set_regvar(ByVal no As Integer) As Integer
        On Error GoTo ErrorHandler

        ' xno(0) is the dependent and xno(1..) are its predictors in ascending index order, the
        ' same order used when results are written back. Example: predictors 1 and 3 of variable 2
        ' give xno = {2, 1, 3}.
        Dim xno(regcheck(no)) As Integer
        xno(0) = no
        Dim j As Integer = 1
        For i = 0 To gr_rownumber - 1
            If relation(i, no) = 1 Then xno(j) = i : j = j + 1
        Next

        gsvar = regcheck(no) + 1
        ReDim gsdata(g_rownumber(datapage) - 1, gsvar - 1)
        gsrec = 0
        ' With chkRecord checked, the sample is the records complete for the whole model (duse).
        ' Otherwise each regression uses every record complete for its own variables, so sample
        ' sizes can differ between regressions.
        If chkRecord.Checked = True Then
            For i = 0 To g_rownumber(datapage) - 1
                If duse(i) = 1 Then
                    For j = 0 To gsvar - 1
                        gsdata(gsrec, j) = g_grid(datapage, i + 1, regdata(xno(j)))
                    Next
                    gsrec = gsrec + 1
                End If
            Next
        Else
            Dim ck As Integer
            For i = 0 To g_rownumber(datapage) - 1
                ck = 0
                For j = 0 To gsvar - 1
                    ' A partly filled row is overwritten by the next record, because gsrec only
                    ' advances after a complete row.
                    If g_grid(datapage, i + 1, regdata(xno(j))) <> "" Then
                        gsdata(gsrec, j) = g_grid(datapage, i + 1, regdata(xno(j)))
                    Else
                        ck = 1 : Exit For
                    End If
                Next
                If ck = 0 Then gsrec = gsrec + 1
            Next
        End If

        Dim gsave(gsvar - 1) As Double
        For j = 0 To gsvar - 1
            Dim sum As Double = 0
            For i = 0 To gsrec - 1
                sum = sum + gsdata(i, j)
            Next
            gsave(j) = sum / gsrec
        Next

        Dim gscov(gsvar - 1, gsvar - 1) As Double
        For j1 = 0 To gsvar - 1
            For j2 = 0 To gsvar - 1
                Dim sum As Double = 0
                For i = 0 To gsrec - 1
                    sum = sum + gsdata(i, j1) * gsdata(i, j2)
                Next
                ' Sample covariance with an n - 1 divisor, computed as (Σxy - n·x̄·ȳ)/(n - 1).
                gscov(j1, j2) = sum / (gsrec - 1) - gsrec / (gsrec - 1) * gsave(j1) * gsave(j2)
            Next
        Next

        ' gx is the predictors' covariance block and sc1 their covariances with the dependent; the
        ' inverse of gx times sc1 gives the raw coefficients.
        Dim gx(gsvar - 2, gsvar - 2) As Double, dgx(gsvar - 2, gsvar - 2) As Double
        Dim sc1(gsvar - 2) As Double, sc2(gsvar - 1) As Double, sc3(gsvar - 1) As Double
        Dim i1, i2, ret As Integer
        For i1 = 0 To gsvar - 2
            For i2 = 0 To gsvar - 2
                gx(i1, i2) = gscov(i1 + 1, i2 + 1)
            Next
            sc1(i1) = gscov(i1 + 1, 0)
        Next
        ' A return of 0 from mat_inv is treated as failure and ends the fit with the error
        ' message.
        ret = mat_inv(gx, gsvar - 1, dgx)
        If ret = 0 Then GoTo ErrorHandler

        For i1 = 1 To gsvar - 1
            sc2(i1) = 0
            For i2 = 0 To gsvar - 2
                sc2(i1) = sc2(i1) + dgx(i1 - 1, i2) * sc1(i2)
            Next
        Next

        ' Intercept = ȳ minus the sum of each coefficient times its predictor mean.
        sc2(0) = gsave(0)
        For i1 = 1 To gsvar - 1
            sc2(0) = sc2(0) - sc2(i1) * gsave(i1)
        Next

        ' Standardized coefficient b·sd(x)/sd(y); slot 0 (the intercept) is set to 0 and is never
        ' written back.
        sc3(0) = 0
        For i1 = 1 To gsvar - 1
            sc3(i1) = sc2(i1) * (gscov(i1, i1) / gscov(0, 0)) ^ 0.5
        Next

        ' Fitted values of the dependent for each record used, needed for the residual sum of
        ' squares.
        Dim yc(gsrec - 1) As Double
        For i = 0 To gsrec - 1
            yc(i) = sc2(0)
            For j = 1 To gsvar - 1
                yc(i) = yc(i) + sc2(j) * gsdata(i, j)
            Next
        Next
        Dim cs1, cs2, cs3 As Double
        Dim ds(gsvar - 1) As Integer, tv(gsvar - 1) As Double, tp(gsvar - 1) As Double, sk(gsvar - 1) As Double
        ' cs1 is the total sum of squares of the dependent and cs3 the residual sum of squares;
        ' cs2 ends as their difference, the explained part.
        cs1 = gscov(0, 0) * (gsrec - 1)
        cs2 = 0
        For i = 0 To gsrec - 1
            cs2 = cs2 + (gsdata(i, 0) - yc(i)) ^ 2
        Next
        cs3 = cs2
        cs2 = cs1 - cs3

        ' Variance factor of the intercept, 1/n + x̄ᵀ·dgx·x̄/(n - 1); the /(n - 1) is there
        ' because dgx inverts a covariance matrix, not a sums-of-squares matrix.
        Dim re As Double
        re = 1 / gsrec
        For i1 = 1 To gsvar - 1
            For j1 = 1 To gsvar - 1
                re = re + gsave(i1) * gsave(j1) * dgx(i1 - 1, j1 - 1) / (gsrec - 1)
            Next
        Next
        ' Residual degrees of freedom n - p - 1: for example, 10 records and 2 predictors give 7.
        ' The gsrec - gsvar used in the error variance is the same number.
        For j = 0 To gsvar - 1
            ds(j) = gsrec - (gsvar - 1) - 1
            If j = 0 Then
                sk(j) = (re * cs3 / (gsrec - gsvar)) ^ 0.5
                tv(j) = sc2(0) / sk(j)
            Else
                sk(j) = (dgx(j - 1, j - 1) / (gsrec - 1) * cs3 / (gsrec - gsvar)) ^ 0.5
                tv(j) = sc2(j) / sk(j)
            End If
            ' When gs_signif is 0 or 2, the pt_dist value is doubled; any other setting keeps it
            ' as it is.
            If gs_signif = 0 Or gs_signif = 2 Then
                tp(j) = 2 * pt_dist(ds(j), Math.Abs(tv(j)))
            Else
                tp(j) = pt_dist(ds(j), Math.Abs(tv(j)))
            End If
        Next

        ' Walks the predictors in the same ascending order as xno, so the j-th result belongs to
        ' the j-th predictor found.
        j = 1
        For i = 0 To gr_rownumber - 1
            If relation(i, no) = 1 Then
                regparam(i, no) = sc3(j)
                regdf(i, no) = ds(j)
                regtval(i, no) = tv(j)
                regpval(i, no) = tp(j)
                regstd(i, no) = sk(j)
                j = j + 1
            End If
        Next

        Return (0)
ErrorHandler:
        g_message = "重回帰分析の計算に問題があります。(set_regvar)"
        Return (1)
    End Function

    ''' <summary>
    ''' Same record selection and coefficient formulas as set_regvar, repeated on bno resamples
    ''' drawn with replacement. Only the standardized coefficients are kept, in bsregparam(bp,
    ''' predictor, no).
    ''' </summary>
    Private Function set_bsregvar(ByVal no As Integer) As Integer
        On Error GoTo ErrorHandler

        Dim xno(regcheck(no)) As Integer
        xno(0) = no
        Dim j As Integer = 1
        For i = 0 To gr_rownumber - 1
            If relation(i, no) = 1 Then xno(j) = i : j = j + 1
        Next

        gsvar = regcheck(no) + 1
        ReDim gsdata(g_rownumber(datapage) - 1, gsvar - 1)
        gsrec = 0
        If chkRecord.Checked = True Then
            For i = 0 To g_rownumber(datapage) - 1
                If duse(i) = 1 Then
                    For j = 0 To gsvar - 1
                        gsdata(gsrec, j) = g_grid(datapage, i + 1, regdata(xno(j)))
                    Next
                    gsrec = gsrec + 1
                End If
            Next
        Else
            Dim ck As Integer
            For i = 0 To g_rownumber(datapage) - 1
                ck = 0
                For j = 0 To gsvar - 1
                    If g_grid(datapage, i + 1, regdata(xno(j))) <> "" Then
                        gsdata(gsrec, j) = g_grid(datapage, i + 1, regdata(xno(j)))
                    Else
                        ck = 1 : Exit For
                    End If
                Next
                If ck = 0 Then gsrec = gsrec + 1
            Next
        End If

        ' Rnd(-1) followed by Randomize(1) resets the generator to a fixed seed, so each call
        ' draws the same resampling sequence and runs repeat exactly.
        Rnd(-1)
        Randomize(1)

        Dim xgsdata(gsrec - 1, gsvar - 1) As Double
        For bp = 0 To bno - 1
            For i = 0 To gsrec - 1
                Dim no1 As Integer
                ' Rnd returns values in [0, 1), so this picks a record index from 0 to gsrec - 1,
                ' with replacement.
                no1 = Int(gsrec * Rnd())
                For j = 0 To gsvar - 1
                    xgsdata(i, j) = gsdata(no1, j)
                Next
            Next

            Dim gsave(gsvar - 1) As Double
            For k = 0 To gsvar - 1
                Dim sum As Double = 0
                For i = 0 To gsrec - 1
                    sum = sum + xgsdata(i, k)
                Next
                gsave(k) = sum / gsrec
            Next

            Dim gscov(gsvar - 1, gsvar - 1) As Double
            For k1 = 0 To gsvar - 1
                For k2 = 0 To gsvar - 1
                    Dim sum As Double = 0
                    For i = 0 To gsrec - 1
                        sum = sum + xgsdata(i, k1) * xgsdata(i, k2)
                    Next
                    gscov(k1, k2) = sum / (gsrec - 1) - gsrec / (gsrec - 1) * gsave(k1) * gsave(k2)
                Next
            Next

            Dim gx(gsvar - 2, gsvar - 2) As Double, dgx(gsvar - 2, gsvar - 2) As Double
            Dim sc1(gsvar - 2) As Double, sc2(gsvar - 1) As Double
            Dim i1, i2, ret As Integer
            For i1 = 0 To gsvar - 2
                For i2 = 0 To gsvar - 2
                    gx(i1, i2) = gscov(i1 + 1, i2 + 1)
                Next
                sc1(i1) = gscov(i1 + 1, 0)
            Next
            ' A single resample whose predictor covariance cannot be inverted aborts the whole
            ' bootstrap for this variable.
            ret = mat_inv(gx, gsvar - 1, dgx)
            If ret = 0 Then GoTo ErrorHandler

            For i1 = 1 To gsvar - 1
                sc2(i1) = 0
                For i2 = 0 To gsvar - 2
                    sc2(i1) = sc2(i1) + dgx(i1 - 1, i2) * sc1(i2)
                Next
            Next

            sc2(0) = gsave(0)
            For i1 = 1 To gsvar - 1
                sc2(0) = sc2(0) - sc2(i1) * gsave(i1)
            Next

            Dim tsc(gsvar - 1) As Double
            tsc(0) = 0
            For i1 = 1 To gsvar - 1
                tsc(i1) = sc2(i1) * (gscov(i1, i1) / gscov(0, 0)) ^ 0.5
            Next

            j = 1
            For i = 0 To gr_rownumber - 1
                If relation(i, no) = 1 Then
                    bsregparam(bp, i, no) = tsc(j)
                    j = j + 1
                End If
            Next
        Next
        Return (0)
ErrorHandler:
        g_message = "重回帰分析の計算に問題があります。(set_bsregvar)"
        Return (1)
    End Function

    ''' <summary>
    ''' Correlation matrix of all structure variables over the records complete for the whole model.
    ''' It uses the same covariance formula as set_regvar, and correl(i, j) = cov(i, j)/sqrt(cov(i,
    ''' i)·cov(j, j)).
    ''' </summary>
    Private Function getcorrel() As Integer
        On Error GoTo ErrorHandler

        ReDim correl(gr_rownumber - 1, gr_rownumber - 1)

        Dim j, j1, j2, ck, datacheck As Integer
        Dim avg(gr_rownumber - 1) As Double, cov(gr_rownumber - 1, gr_rownumber - 1) As Double
        ' avg and cov start at zero from Dim and first collect raw sums and cross-products, with
        ' datacheck counting the records used.
        datacheck = 0
        For i = 0 To g_rownumber(datapage) - 1
            ck = 0
            For j = 0 To gr_rownumber - 1
                If g_grid(datapage, i + 1, regdata(j)) = "" Then ck = 1 : Exit For
            Next

            If ck = 0 Then
                'データに欠損がなければ処理
                For j1 = 0 To gr_rownumber - 1
                    avg(j1) = avg(j1) + g_grid(datapage, i + 1, regdata(j1))
                Next
                For j1 = 0 To gr_rownumber - 1
                    For j2 = 0 To gr_rownumber - 1
                        cov(j1, j2) = cov(j1, j2) + g_grid(datapage, i + 1, regdata(j1)) * g_grid(datapage, i + 1, regdata(j2))
                    Next
                Next
                datacheck = datacheck + 1
            End If
        Next

        For i = 0 To gr_rownumber - 1
            avg(i) = avg(i) / datacheck
        Next

        For i = 0 To gr_rownumber - 1
            For j = 0 To gr_rownumber - 1
                cov(i, j) = cov(i, j) / (datacheck - 1) - datacheck / (datacheck - 1) * avg(i) * avg(j)
            Next
        Next

        For i = 0 To gr_rownumber - 1
            For j = 0 To gr_rownumber - 1
                correl(i, j) = cov(i, j) / System.Math.Pow(cov(i, i), 0.5) / System.Math.Pow(cov(j, j), 0.5)
            Next
        Next
        Return 0
ErrorHandler:
        g_message = "共分散の設定に問題があります。(getcorrel)"
        Return 1

    End Function

    ''' <summary>
    ''' Fits every regression and writes the coefficients and their p value markers into the arrow
    ''' labels, then redraws the structure in the graph editor.
    ''' </summary>
    Private Sub cmdPath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPath.Click
        On Error GoTo ErrorHandler
        g_message = "パス解析の計算に問題があります。"

        Dim ret As Integer

        ret = set_grdata()
        If ret = 1 Then GoTo ErrorHandler

        ret = chk_loop()
        If ret = 1 Then GoTo ErrorHandler

        ' The result matrices are reallocated, and so zeroed, before the fits, so values from a
        ' previous structure do not carry over.
        ReDim regparam(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regdf(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regtval(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regpval(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regstd(gr_rownumber - 1, gr_rownumber - 1)
        For i = 0 To gr_rownumber - 1
            If regcheck(i) > 0 Then
                ret = set_regvar(i)
                If ret = 1 Then GoTo ErrorHandler
            End If
        Next

        Dim pos As Integer
        Dim xcc As String
        For i = 0 To gr_rownumber - 1
            For j = 0 To gr_rownumber - 1
                ' A label is rewritten only if it contains ';'. The text up to the last ';' is
                ' kept, then the coefficient with three decimals and probstr's text for its p
                ' value are appended. Example: "x;0.120" with coefficient 0.4567 becomes "x;0.457"
                ' followed by probstr's text.
                xcc = gr_data(i + 1, j + 1)
                pos = InStrRev(xcc, ";")
                If pos > 0 Then
                    gr_data(i + 1, j + 1) = SLeft(xcc, pos - 1) & ";" & Format(Val(regparam(i, j)), "0.000") & probstr(regpval(i, j))
                Else
                    gr_data(i + 1, j + 1) = xcc
                End If
            Next
        Next

        gr_buttonmode = 10

        ' An open graph editor is reused here rather than replaced; arrowmode 2 is set before
        ' set_pgdata reads gr_data.
        If IsNothing(g_frmGraphEdit) Then g_frmGraphEdit = New frmGraphEdit
        g_frmGraphEdit.arrowmode = 2

        Dim ret2 As Integer
        ret2 = g_frmGraphEdit.set_pgdata()
        If ret2 = 1 Then GoTo ErrorHandler

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

    Private Function decomp1(ByVal n1 As Integer, ByVal n2 As Integer) As Double
        ' Direct effect: the standardized coefficient of the arrow n1→n2, or 0 when there is no
        ' arrow.
        If relation(n1, n2) = 1 Then decomp1 = regparam(n1, n2) Else decomp1 = 0
    End Function

    ''' <summary>
    ''' Bootstrap summary of the direct effect n1→n2. Returns the mean of the bno replicate
    ''' coefficients and leaves the probability and percentile bounds in bsprob1, bsmin1 and bsmax1.
    ''' </summary>
    Private Function bsdecomp1(ByVal n1 As Integer, ByVal n2 As Integer) As Double
        If relation(n1, n2) = 0 Then Return 0

        Dim i As Integer
        Dim work(bno - 1) As Double
        For i = 0 To bno - 1
            work(i) = bsregparam(i, n1, n2)
        Next
        ' The scans below treat work as sorted ascending.
        Call quick_sort(0, bno - 1, work)

        Dim average, wk3 As Double
        wk3 = 0
        For i = 0 To bno - 1
            wk3 = wk3 + work(i)
        Next
        average = wk3 / bno

        Dim base, prob As Double
        ' The probability is twice the share of replicates on the other side of zero from the
        ' mean, capped at 1. Example: bno = 2000 with the first positive value at index 30 gives
        ' 2·30/2000 = 0.03. A mean of exactly 0 gives 1.
        If average > 0 Then
            base = 0
            For i = 0 To bno - 1
                If work(i) > 0 Then
                    base = i
                    prob = 2 * base / bno
                    If prob > 1 Then prob = 1
                    Exit For
                End If
            Next
        ElseIf average < 0 Then
            ' Mirror case: with the last negative value at index base, there are bno - base - 1
            ' replicates at or above zero.
            For i = bno - 1 To 0 Step -1
                base = bno - 1
                If work(i) < 0 Then
                    base = i
                    prob = 2 * (bno - base - 1) / bno
                    If prob > 1 Then prob = 1
                    Exit For
                End If
            Next
        Else
            prob = 1
        End If

        Dim wk1 As Double
        wk1 = 0.025
        ' Percentile bounds; for bno = 2000 they read work(50) and work(1951).
        bsmin1 = work(Int(wk1 * bno))
        bsmax1 = work(Int(bno * (1 - wk1) + 1))
        bsprob1 = prob

        Return (average)
    End Function

    ''' <summary>
    ''' Indirect effect of n1 on n2: the sum, over every directed path of two or more arrows from n1
    ''' to n2, of the product of its coefficients. At depth 0 the direct arrow to n2 is skipped;
    ''' deeper down, reaching n2 ends a path, and a branch that never reaches n2 adds 0. Example:
    ''' a→b 0.5, b→c 0.4 and a→c 0.3 give 0.5·0.4 = 0.2.
    ''' </summary>
    Private Function decomp2(ByVal n1 As Integer, ByVal n2 As Integer, ByVal no As Integer) As Double
        Dim average As Double
        average = 0
        For i = 0 To gr_rownumber - 1
            If relation(n1, i) = 1 Then
                If no = 0 And i = n2 Then
                    'ignore
                ElseIf no > 0 And i = n2 Then
                    ntrace = no
                    trace(no) = i
                    average = average + regparam(n1, i)
                Else
                    ntrace = no
                    trace(no) = i
                    average = average + regparam(n1, i) * decomp2(i, n2, no + 1)
                End If
            End If
        Next
        Return (average)
    End Function

    ''' <summary>
    ''' Applies bsdecomp1's summary to the indirect effect of each replicate, leaving the
    ''' probability and bounds in bsprob2, bsmin2 and bsmax2.
    ''' </summary>
    Private Function bsdecomp2(ByVal n1 As Integer, ByVal n2 As Integer, ByVal no As Integer) As Double
        Dim average As Double
        average = 0

        Dim i As Integer
        Dim work(bno - 1) As Double
        For i = 0 To bno - 1
            work(i) = bdecomp2(i, n1, n2, no)
        Next
        Call quick_sort(0, bno - 1, work)

        Dim wk3 As Double
        wk3 = 0
        For i = 0 To bno - 1
            wk3 = wk3 + work(i)
        Next
        average = wk3 / bno

        Dim base, prob As Double
        If average > 0 Then
            For i = 0 To bno - 1
                If work(i) > 0 Then
                    base = i
                    prob = 2 * base / bno
                    If prob > 1 Then prob = 1
                    Exit For
                End If
            Next
        ElseIf average < 0 Then
            For i = bno - 1 To 0 Step -1
                If work(i) < 0 Then
                    base = i
                    prob = 2 * (bno - base - 1) / bno
                    If prob > 1 Then prob = 1
                    Exit For
                End If
            Next
        Else
            prob = 1
        End If

        Dim wk1 As Double
        wk1 = 0.025
        bsmin2 = work(Int(wk1 * bno))
        bsmax2 = work(Int(bno * (1 - wk1) + 1))
        bsprob2 = prob

        Return (average)
    End Function

    ''' <summary>
    ''' decomp2 evaluated with the coefficients of resample bp.
    ''' </summary>
    Private Function bdecomp2(ByVal bp As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal no As Integer) As Double
        Dim average As Double
        average = 0
        For i = 0 To gr_rownumber - 1
            If relation(n1, i) = 1 Then
                If no = 0 And i = n2 Then
                    'ignore
                ElseIf no > 0 And i = n2 Then
                    ntrace = no
                    trace(no) = i
                    average = average + bsregparam(bp, n1, i)
                Else
                    ntrace = no
                    trace(no) = i
                    average = average + bsregparam(bp, n1, i) * bdecomp2(bp, i, n2, no + 1)
                End If
            End If
        Next
        Return (average)
    End Function

    ''' <summary>
    ''' First leg of a spurious term: walks from n1 toward n2 without passing through n3 and records
    ''' the path in tracea. When n2 is reached, the leg's product is multiplied by decomp3b's sum
    ''' over paths from the same start ntstart to n3 that avoid n2 and this leg's nodes.
    ''' </summary>
    Private Function decomp3a(ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal no As Integer) As Double
        Dim average As Double
        average = 0
        For i = 0 To gr_rownumber - 1
            If relation(n1, i) = 1 Then
                If i = n2 Then
                    ' ntracea = no marks tracea(0) to tracea(no - 1) as this leg's intermediate
                    ' nodes; n2 itself sits at tracea(no) and is excluded anyway.
                    ntracea = no
                    tracea(no) = i
                    average = average + regparam(n1, i) * decomp3b(ntstart, n3, n2, 0)
                ElseIf i = n3 Then
                    'ignore
                Else
                    ntracea = no
                    tracea(no) = i
                    average = average + regparam(n1, i) * decomp3a(i, n2, n3, no + 1)
                End If
            End If
        Next
        Return (average)
    End Function
    ''' <summary>
    ''' Second leg: sums coefficient products over paths from n1 to n2 that skip n3 and every node
    ''' listed in tracea, so the two legs share only their start node.
    ''' </summary>
    Private Function decomp3b(ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal no As Integer) As Double
        Dim average As Double
        average = 0
        For i = 0 To gr_rownumber - 1
            If relation(n1, i) = 1 Then
                If i = n2 Then
                    ntraceb = no
                    traceb(no) = i
                    average = average + regparam(n1, i)
                ElseIf i = n3 Then
                    'ignore
                Else
                    Dim ck As Integer = 0
                    For ii = 0 To ntracea - 1
                        If i = tracea(ii) Then ck = 1 : Exit For
                    Next
                    If ck = 0 Then
                        ntraceb = no
                        traceb(no) = i
                        average = average + regparam(n1, i) * decomp3b(i, n2, n3, no + 1)
                    End If
                End If
            End If
        Next
        Return (average)
    End Function

    ''' <summary>
    ''' Spurious part between n1 and n2: with every other variable as a common start, sums the
    ''' product of a path to n2 that avoids n1 and a path to n1 that avoids n2. Example: c→a 0.6,
    ''' c→b 0.5 and a→b give decomp3(a, b) = 0.5·0.6 = 0.3 through start c.
    ''' </summary>
    Private Function decomp3(ByVal n1 As Integer, ByVal n2 As Integer) As Double
        ntracea = 0
        ntraceb = 0

        Dim average As Double
        average = 0
        For i = 0 To gr_rownumber - 1
            If i <> n1 And i <> n2 Then
                ntstart = i
                average = average + decomp3a(i, n2, n1, 0)
            End If
        Next
        Return (average)
    End Function

    ''' <summary>
    ''' bdecomp3a, bdecomp3b and bdecomp3 repeat the decomp3 walks with the coefficients of resample
    ''' bp and share the same trace fields.
    ''' </summary>
    Private Function bdecomp3a(ByVal bp As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal no As Integer) As Double
        Dim average As Double
        average = 0
        For i = 0 To gr_rownumber - 1
            If relation(n1, i) = 1 Then
                If i = n2 Then
                    ntracea = no
                    tracea(no) = i
                    average = average + bsregparam(bp, n1, i) * bdecomp3b(bp, ntstart, n3, n2, 0)
                ElseIf i = n3 Then
                    'ignore
                Else
                    ntracea = no
                    tracea(no) = i
                    average = average + bsregparam(bp, n1, i) * bdecomp3a(bp, i, n2, n3, no + 1)
                End If
            End If
        Next
        Return (average)
    End Function
    Private Function bdecomp3b(ByVal bp As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal no As Integer) As Double
        Dim average As Double
        average = 0
        For i = 0 To gr_rownumber - 1
            If relation(n1, i) = 1 Then
                If i = n2 Then
                    ntraceb = no
                    traceb(no) = i
                    average = average + bsregparam(bp, n1, i)
                ElseIf i = n3 Then
                    'ignore
                Else
                    Dim ck As Integer = 0
                    For ii = 0 To ntracea - 1
                        If i = tracea(ii) Then ck = 1 : Exit For
                    Next
                    If ck = 0 Then
                        ntraceb = no
                        traceb(no) = i
                        average = average + bsregparam(bp, n1, i) * bdecomp3b(bp, i, n2, n3, no + 1)
                    End If
                End If
            End If
        Next
        Return (average)
    End Function

    Private Function bdecomp3(ByVal bp As Integer, ByVal n1 As Integer, ByVal n2 As Integer) As Double
        ntracea = 0
        ntraceb = 0

        Dim average As Double
        average = 0
        For i = 0 To gr_rownumber - 1
            If i <> n1 And i <> n2 Then
                ntstart = i
                average = average + bdecomp3a(bp, i, n2, n1, 0)
            End If
        Next
        Return (average)
    End Function

    ''' <summary>
    ''' Applies bsdecomp1's summary to the spurious part of each replicate, leaving the probability
    ''' and bounds in bsprob3, bsmin3 and bsmax3.
    ''' </summary>
    Private Function bsdecomp3(ByVal n1 As Integer, ByVal n2 As Integer) As Double
        Dim average As Double
        average = 0

        Dim i As Integer
        Dim work(bno - 1) As Double
        For i = 0 To bno - 1
            work(i) = bdecomp3(i, n1, n2)
        Next
        Call quick_sort(0, bno - 1, work)

        Dim wk3 As Double
        wk3 = 0
        For i = 0 To bno - 1
            wk3 = wk3 + work(i)
        Next
        average = wk3 / bno

        Dim base, prob As Double
        If average > 0 Then
            For i = 0 To bno - 1
                If work(i) > 0 Then
                    base = i
                    prob = 2 * base / bno
                    If prob > 1 Then prob = 1
                    Exit For
                End If
            Next
        ElseIf average < 0 Then
            For i = bno - 1 To 0 Step -1
                If work(i) < 0 Then
                    base = i
                    prob = 2 * (bno - base - 1) / bno
                    If prob > 1 Then prob = 1
                    Exit For
                End If
            Next
        Else
            prob = 1
        End If

        Dim wk1 As Double
        wk1 = 0.025
        bsmin3 = work(Int(wk1 * bno))
        bsmax3 = work(Int(bno * (1 - wk1) + 1))
        bsprob3 = prob

        Return (average)
    End Function

    ''' <summary>
    ''' Fits the model, with bootstrap replicates when chkBStrap is checked, and computes the
    ''' correlations. It then fills the result grid with one row per unordered variable pair:
    ''' coefficient, tests, correlation and its direct, indirect and spurious parts.
    ''' </summary>
    Private Sub cmdDecomp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDecomp.Click
        On Error GoTo ErrorHandler
        g_message = "パス解析の計算に問題があります。"

        Dim ret As Integer

        ret = set_grdata()
        ' A structure that cannot be read ends the handler without a message box.
        If ret = 1 Then Exit Sub

        ret = chk_loop()
        If ret = 1 Then GoTo ErrorHandler

        ReDim regparam(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regdf(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regtval(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regpval(gr_rownumber - 1, gr_rownumber - 1)
        ReDim regstd(gr_rownumber - 1, gr_rownumber - 1)

        ' bno must be set before bsregparam is sized and before any bootstrap function runs.
        bno = 2000
        ReDim bsregparam(bno - 1, gr_rownumber - 1, gr_rownumber - 1)

        If chkBStrap.Checked = True Then
            For i = 0 To gr_rownumber - 1
                If regcheck(i) > 0 Then
                    ret = set_bsregvar(i)
                    If ret = 1 Then GoTo ErrorHandler
                    ' set_regvar still runs after the bootstrap, so regparam and the test matrices
                    ' hold the full-sample fit shown in columns 1 and 2.
                    ret = set_regvar(i)
                    If ret = 1 Then GoTo ErrorHandler
                End If
            Next

        Else

            For i = 0 To gr_rownumber - 1
                If regcheck(i) > 0 Then
                    ret = set_regvar(i)
                    If ret = 1 Then GoTo ErrorHandler
                End If
            Next

        End If

        ret = getcorrel()
        If ret = 1 Then GoTo ErrorHandler

        ' The trace stacks get one slot per possible depth, enough for any path in an acyclic
        ' structure of gr_rownumber variables.
        ReDim trace(gr_rownumber - 1)
        ReDim tracea(gr_rownumber - 1)
        ReDim traceb(gr_rownumber - 1)

        If chkBStrap.Checked = True Then

            ' One row per pair i < j, plus header row 0; for example, 4 variables give 6 pair
            ' rows.
            g_resgridrow = gr_rownumber * (gr_rownumber - 1) / 2
            g_resgridcol = 15
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "パス係数"
            g_resgriddata(0, 2) = "確率値"
            g_resgriddata(0, 3) = "相関係数"
            g_resgriddata(0, 4) = "BS直接効果"
            g_resgriddata(0, 5) = "BS間接効果"
            g_resgriddata(0, 6) = "BS擬似相関"
            g_resgriddata(0, 7) = "直接効果Pr"
            g_resgriddata(0, 8) = "間接効果Pr"
            g_resgriddata(0, 9) = "擬似相関Pr"
            g_resgriddata(0, 10) = "直2.5%下限"
            g_resgriddata(0, 11) = "直2.5%上限"
            g_resgriddata(0, 12) = "間2.5%下限"
            g_resgriddata(0, 13) = "間2.5%上限"
            g_resgriddata(0, 14) = "擬2.5%下限"
            g_resgriddata(0, 15) = "擬2.5%上限"

            Dim cnt As Integer
            cnt = 0
            For i = 0 To gr_rownumber - 1
                For j = i + 1 To gr_rownumber - 1
                    ' Each row is labelled by arrow direction, and a pair with no arrow either way
                    ' shows only its correlation.
                    If decomp1(i, j) <> 0 Then
                        g_resgriddata(cnt + 1, 0) = gsname(i) & "->" & gsname(j)
                        g_resgriddata(cnt + 1, 1) = regparam(i, j)
                        g_resgriddata(cnt + 1, 2) = regpval(i, j)
                        g_resgriddata(cnt + 1, 3) = correl(i, j)
                        g_resgriddata(cnt + 1, 4) = bsdecomp1(i, j)
                        g_resgriddata(cnt + 1, 5) = bsdecomp2(i, j, 0)
                        g_resgriddata(cnt + 1, 6) = bsdecomp3(i, j)
                        ' These reads must stay after the three bsdecomp calls of the same row,
                        ' because those fields hold only the latest call's results.
                        g_resgriddata(cnt + 1, 7) = bsprob1
                        g_resgriddata(cnt + 1, 8) = bsprob2
                        g_resgriddata(cnt + 1, 9) = bsprob3
                        g_resgriddata(cnt + 1, 10) = bsmin1
                        g_resgriddata(cnt + 1, 11) = bsmax1
                        g_resgriddata(cnt + 1, 12) = bsmin2
                        g_resgriddata(cnt + 1, 13) = bsmax2
                        g_resgriddata(cnt + 1, 14) = bsmin3
                        g_resgriddata(cnt + 1, 15) = bsmax3
                    ElseIf decomp1(j, i) <> 0 Then
                        g_resgriddata(cnt + 1, 0) = gsname(j) & "->" & gsname(i)
                        g_resgriddata(cnt + 1, 1) = regparam(j, i)
                        g_resgriddata(cnt + 1, 2) = regpval(j, i)
                        g_resgriddata(cnt + 1, 3) = correl(j, i)
                        g_resgriddata(cnt + 1, 4) = bsdecomp1(j, i)
                        g_resgriddata(cnt + 1, 5) = bsdecomp2(j, i, 0)
                        g_resgriddata(cnt + 1, 6) = bsdecomp3(j, i)
                        g_resgriddata(cnt + 1, 7) = bsprob1
                        g_resgriddata(cnt + 1, 8) = bsprob2
                        g_resgriddata(cnt + 1, 9) = bsprob3
                        g_resgriddata(cnt + 1, 10) = bsmin1
                        g_resgriddata(cnt + 1, 11) = bsmax1
                        g_resgriddata(cnt + 1, 12) = bsmin2
                        g_resgriddata(cnt + 1, 13) = bsmax2
                        g_resgriddata(cnt + 1, 14) = bsmin3
                        g_resgriddata(cnt + 1, 15) = bsmax3
                    Else
                        g_resgriddata(cnt + 1, 0) = gsname(i) & "  " & gsname(j)
                        g_resgriddata(cnt + 1, 1) = ""
                        g_resgriddata(cnt + 1, 2) = ""
                        g_resgriddata(cnt + 1, 3) = correl(i, j)
                        g_resgriddata(cnt + 1, 4) = ""
                        g_resgriddata(cnt + 1, 5) = ""
                        g_resgriddata(cnt + 1, 6) = ""
                        g_resgriddata(cnt + 1, 7) = ""
                        g_resgriddata(cnt + 1, 8) = ""
                        g_resgriddata(cnt + 1, 9) = ""
                        g_resgriddata(cnt + 1, 10) = ""
                        g_resgriddata(cnt + 1, 11) = ""
                        g_resgriddata(cnt + 1, 12) = ""
                        g_resgriddata(cnt + 1, 13) = ""
                        g_resgriddata(cnt + 1, 14) = ""
                        g_resgriddata(cnt + 1, 15) = ""
                    End If
                    cnt = cnt + 1
                Next
            Next
            g_resgridcaption = "相関分解ブートストラップ結果"

            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid

            ' Only column 2 gets four decimals; every other numeric column, the bootstrap
            ' probabilities included, gets three.
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
            g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.0000")
            g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.000")

        Else

            ' Same pair layout as the bootstrap branch, with the regression tests in place of the
            ' bootstrap columns.
            g_resgridrow = gr_rownumber * (gr_rownumber - 1) / 2
            g_resgridcol = 9
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "パス係数"
            g_resgriddata(0, 2) = "標準誤差"
            g_resgriddata(0, 3) = "t検定値"
            g_resgriddata(0, 4) = "自由度"
            g_resgriddata(0, 5) = "確率値"
            g_resgriddata(0, 6) = "相関係数"
            g_resgriddata(0, 7) = "直接効果"
            g_resgriddata(0, 8) = "間接効果"
            g_resgriddata(0, 9) = "擬似相関"

            Dim cnt As Integer
            cnt = 0
            For i = 0 To gr_rownumber - 1
                For j = i + 1 To gr_rownumber - 1
                    If decomp1(i, j) <> 0 Then
                        g_resgriddata(cnt + 1, 0) = gsname(i) & "->" & gsname(j)
                        g_resgriddata(cnt + 1, 1) = regparam(i, j)
                        g_resgriddata(cnt + 1, 2) = regstd(i, j)
                        g_resgriddata(cnt + 1, 3) = regtval(i, j)
                        g_resgriddata(cnt + 1, 4) = regdf(i, j)
                        g_resgriddata(cnt + 1, 5) = regpval(i, j)
                        g_resgriddata(cnt + 1, 6) = correl(i, j)

                        ' Direct, indirect and spurious parts come from the full-sample
                        ' coefficients in regparam.
                        g_resgriddata(cnt + 1, 7) = decomp1(i, j)
                        g_resgriddata(cnt + 1, 8) = decomp2(i, j, 0)
                        g_resgriddata(cnt + 1, 9) = decomp3(i, j)
                    ElseIf decomp1(j, i) <> 0 Then
                        g_resgriddata(cnt + 1, 0) = gsname(j) & "->" & gsname(i)
                        g_resgriddata(cnt + 1, 1) = regparam(j, i)
                        g_resgriddata(cnt + 1, 2) = regstd(j, i)
                        g_resgriddata(cnt + 1, 3) = regtval(j, i)
                        g_resgriddata(cnt + 1, 4) = regdf(j, i)
                        g_resgriddata(cnt + 1, 5) = regpval(j, i)
                        g_resgriddata(cnt + 1, 6) = correl(j, i)

                        g_resgriddata(cnt + 1, 7) = decomp1(j, i)
                        g_resgriddata(cnt + 1, 8) = decomp2(j, i, 0)
                        g_resgriddata(cnt + 1, 9) = decomp3(j, i)
                    Else
                        g_resgriddata(cnt + 1, 0) = gsname(i) & "  " & gsname(j)
                        g_resgriddata(cnt + 1, 1) = ""
                        g_resgriddata(cnt + 1, 2) = ""
                        g_resgriddata(cnt + 1, 3) = ""
                        g_resgriddata(cnt + 1, 4) = ""
                        g_resgriddata(cnt + 1, 5) = ""
                        g_resgriddata(cnt + 1, 6) = correl(i, j)
                        g_resgriddata(cnt + 1, 7) = ""
                        g_resgriddata(cnt + 1, 8) = ""
                        g_resgriddata(cnt + 1, 9) = ""
                    End If
                    cnt = cnt + 1
                Next
            Next
            g_resgridcaption = "相関分解結果"

            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid

            ' Columns 1 to 3 and 6 to 9 get three decimals and the p value in column 5 gets four;
            ' degrees of freedom in column 4 get no format here.
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 3, "0.000")
            g_frmResultGrid.set_format(1, 5, g_resgridrow, 5, "0.0000")
            g_frmResultGrid.set_format(1, 6, g_resgridrow, g_resgridcol, "0.000")
        End If

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

End Class
