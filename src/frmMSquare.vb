' Fits the parameters of a formula the user types in to the loaded data by least squares, starting
' from many points, and then reports and charts the best fit. The fit button pulls the parameter
' names from the formula and calls minsqsolver_new once per start. It collects each converged
' parameter set into pans and then calls set_ansform, which scores every set over all records and
' keeps the one with the smallest sum of squared residuals. The solvedata flag is set only after a
' successful fit and is cleared by editing the inputs, so the residual, scatter, curve and surface
' buttons refuse to run until a fit matches the current settings. Results reach the shared result
' grid, graph and 3D view forms through global arrays.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Public Class frmMSquare

    ''' <summary>
    ''' Attaches the form to g_frmMDIAnalysis and shows it as soon as it is constructed, so that
    ''' global must already exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' Number of starts requested for the search, read from txtRand.
    ''' </summary>
    Private nrand As Integer
    ''' <summary>
    ''' Range from which each random starting parameter is drawn.
    ''' </summary>
    Private minv, maxv As Double
    ''' <summary>
    ''' Set to 1 only after a successful fit; the display buttons check it and the input edit
    ''' handlers reset it to 0.
    ''' </summary>
    Private solvedata As Integer
    ''' <summary>
    ''' Formula text; set_ansform and cmdR2Graph rewrite each variable name in it to a VAR token
    ''' built from gs_vardata.
    ''' </summary>
    Private seq As String
    Private npar As Integer
    ''' <summary>
    ''' Parameter names found in the formula, with vpar holding the values for the current start;
    ''' both have npar entries.
    ''' </summary>
    Private spar() As String
    Private vpar() As Double
    Private sform As String
    Private pcol As Integer
    Private ncol As Integer
    Private nans As Integer
    ''' <summary>
    ''' Converged parameter sets, one column per successful start, so pans(i, j) is parameter i of
    ''' start j and only the first nans columns are filled.
    ''' </summary>
    Private pans(,) As Double
    ''' <summary>
    ''' Best parameter set chosen by set_ansform.
    ''' </summary>
    Private ans() As Double
    ''' <summary>
    ''' Smallest residual sum of squares, the correlation between observed and fitted values for
    ''' that fit, and the square of that correlation.
    ''' </summary>
    Private fans, rans1, rans2 As Double
    Private nrec As Integer
    ''' <summary>
    ''' Observed value, fitted value and record name for the best fit, one entry per record, each
    ''' sized to gs_recnumber(0).
    ''' </summary>
    Private ydata() As Double
    Private yreg() As Double
    Private xdata() As Double
    Private yname() As String
    Private xdata1(), xdata2() As Double


    ''' <summary>
    ''' Scores every converged candidate and keeps the best in ans and sform, then fills ydata, yreg
    ''' and yname; returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Private Function set_ansform() As Integer
        On Error GoTo recover

        Dim i, j, k As Integer
        Dim tpar(npar - 1) As Double
        Dim yval As Double
        Dim si, sj, sij As Double
        Dim si2, sj2 As Double
        Dim xar(nans - 1) As Integer
        Dim yy, sy, s2y As Double
        Dim rreg As Double
        Dim cov, r2cor As Double
        ReDim ydata(gs_recnumber(0) - 1)
        ReDim yreg(gs_recnumber(0) - 1)
        ReDim yname(gs_recnumber(0) - 1)
        ReDim xdata(gs_recnumber(0) - 1)
        Dim nna As Integer

        Dim varar(gs_varnumber - 2) As String
        Dim xvar(gs_varnumber - 2) As Double


        ' These -1 values survive when nans is 0, so rans1 ends up -1 and the function reports
        ' that no solution was found.
        sy = -1
        nna = -1
        nrec = 1

        Dim tsform As String
        Dim nsrec As Integer
        nsrec = gs_recnumber(0)

        ' The leading space lets every name be matched as " NAME ", even at the very start of the
        ' text, so a name inside a longer word is not replaced; the pad is removed afterwards.
        seq = " " & seq
        For i = 0 To gs_varnumber - 2
            seq = change_string(seq, " " & UCase(gs_varname(i + 1)) & " ", " VAR" & Format(gs_vardata(i + 1), "") & " ")
            varar(i) = "VAR" & gs_vardata(i + 1)
        Next i
        seq = SRight(seq, Len(seq) - 1)

        ' For each candidate, put its parameter values into the formula, then evaluate the result
        ' at every record using that record's explanatory values.
        For j = 0 To nans - 1
            For i = 0 To npar - 1
                vpar(i) = pans(i, j)
            Next i

            sform = set_param(seq, npar, spar, vpar)

            si = 0
            sj = 0
            sij = 0
            si2 = 0
            sj2 = 0
            s2y = 0
            For k = 0 To nsrec - 1
                yval = gs_data(k, 0)
                For i = 0 To gs_varnumber - 2
                    xvar(i) = gs_data(k, i + 1)
                Next i
                tsform = set_param(sform, gs_varnumber - 1, varar, xvar)
                yy = valexp(0, tsform)
                ' si collects the residual sum of squares; the other sums feed the correlation: sj
                ' and si2 over predictions, sij and sj2 over observations, s2y over their
                ' products.
                si = si + (yval - yy) ^ 2
                sj = sj + yy
                sij = sij + yval
                si2 = si2 + (yy) ^ 2
                sj2 = sj2 + (yval) ^ 2
                s2y = s2y + yval * yy
            Next k

            ' After this division, sj and sij are the mean prediction and the mean observation.
            sj = sj / nsrec
            sij = sij / nsrec

            ' Pearson correlation between observed and predicted values: covariance divided by
            ' both standard deviations, all with divisor nsrec. Observed 1, 2, 3 and predicted 2,
            ' 4, 6 give a correlation of 1 while si is 14, which is why candidates are ranked by
            ' si and not by this value.
            cov = (s2y / nsrec - sj * sij) / ((si2 / nsrec - (sj) ^ 2) ^ 0.5) / ((sj2 / nsrec - (sij) ^ 2) ^ 0.5)
            r2cor = (sj2 - si) / sj2

            If j = 0 Then
                fans = si
                sy = cov
                nna = j
                nrec = nsrec
                rreg = r2cor
            Else
                ' Strict comparison, so when two candidates tie on si the earlier one is kept.
                If fans > si Then
                    fans = si
                    sy = cov
                    nna = j
                    nrec = nsrec
                    rreg = r2cor
                End If
            End If

        Next j

        rans1 = sy
        rans2 = rans1 ^ 2
        ' A negative correlation between observed and fitted values counts as no usable solution
        ' and returns 1.
        If rans1 < 0 Then GoTo recover

        ReDim ans(npar - 1)
        For i = 0 To npar - 1
            ans(i) = pans(i, nna)
        Next i
        sform = set_param(seq, npar, spar, ans)

        ' Evaluates the chosen formula again at every record to store the fitted values that the
        ' grid and graph buttons read.
        For k = 0 To nsrec - 1
            yval = gs_data(k, 0)
            For i = 0 To gs_varnumber - 2
                xvar(i) = gs_data(k, i + 1)
            Next i
            tsform = set_param(sform, gs_varnumber - 1, varar, xvar)
            yy = valexp(0, tsform)
            yname(k) = gs_recname1(k)
            ydata(k) = gs_data(k, 0)
            yreg(k) = yy
        Next k
        nrec = nsrec

        Dim i2, send As Integer
        ' When g_integer(0) is 1, gs_send receives the fitted values followed by g_integer(1)
        ' extrapolated predictions; both flags are cleared so each request is served once.
        If g_integer(0) = 1 Then
            send = g_integer(1)
            ReDim gs_send(gs_recnumber(0) + send - 1)
            i2 = 0
            For i = 0 To gs_recnumber(0) - 1
                gs_send(i) = yreg(i)
            Next i
            g_integer(0) = 0 : g_integer(1) = 0
            For i = 0 To send - 1
                varar(0) = "VAR" & gs_vardata(1)
                ' Each extra point steps the first explanatory variable past its last value by the
                ' gap between the last two records: last values 8 and 10 with send = 2 give 12 and
                ' 14. This needs at least two records, and any other explanatory variables keep
                ' the last record's values left in xvar.
                xvar(0) = gs_data(gs_recnumber(0) - 1, 1) + (i + 1) * (gs_data(gs_recnumber(0) - 1, 1) - gs_data(gs_recnumber(0) - 2, 1))
                tsform = set_param(sform, gs_varnumber - 1, varar, xvar)
                yy = valexp(0, tsform)
                gs_send(gs_recnumber(0) + i) = yy
            Next i
        End If

        set_ansform = 0

        Exit Function

recover:
        g_message = "解が見つかりません。(set_ansform)"
        set_ansform = 1
    End Function

    ''' <summary>
    ''' Runs the whole fit: validates the data, reads the search settings, solves from each start,
    ''' picks the best set through set_ansform and publishes the result grid.
    ''' </summary>
    Private Sub cmdMinSquare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMinSquare.Click
        On Error GoTo recover

        Dim i, j, kret As Integer
        Dim iniTime As DateTime, curTime As DateTime
        Dim diffTime As Integer

        g_message = "計算に問題があります。(cmdMinSquare)"

        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo recover
        End If

        ' Prepares the data arrays read below; a return of 1 means it failed.
        kret = stat_makedata(4)
        If kret = 1 Then GoTo recover

        ' Only the first cell of gs_data is tested, which catches a header line left in the
        ' editor.
        If IsNumeric(gs_data(0, 0)) = 0 Then
            g_message = "エディタの1行目が数字ではありません。その行を消去して下さい。"
            GoTo recover
        End If

        ' Spare room for get_param1 to fill; it is trimmed to npar names once the count is known.
        ReDim spar(100)

        minv = Val(txtVar1.Text)
        maxv = Val(txtVar2.Text)
        nrand = Val(txtRand.Text)

        maxloop = Val(txtLoop.Text)
        looperror = Val(txtError.Text)
        dx = Val(txtDiff.Text)
        ds = 1

        ' Calling Rnd with a negative argument just before Randomize makes the sequence repeat for
        ' a given seed. With chkSeed unchecked, the same txtSeed reproduces the same starting
        ' points; checked, the seed comes from the timer.
        Rnd(-1)
        If chkSeed.Checked = True Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(Val(txtSeed.Text))
        End If

        seq = txtData.Text
        seq = set_expr(seq)
        get_param1(seq, npar, spar)
        ReDim Preserve spar(npar - 1)
        ReDim vpar(npar - 1)
        ReDim pans(npar - 1, nrand - 1)
        nans = 0

        iniTime = Now
        Dim stoptime As Integer
        stoptime = Val(txtStoptime.Text)

        ' Each start draws every parameter uniformly between minv and maxv. With rdStart2 checked,
        ' up to the first six are taken from the parameter boxes instead.
        For i = 0 To nrand - 1
            For j = 0 To npar - 1
                vpar(j) = (maxv - minv) * Rnd() + minv
            Next j
            If rdStart2.Checked = True Then
                If npar >= 1 Then vpar(0) = Val(txtPar1.Text)
                If npar >= 2 Then vpar(1) = Val(txtPar2.Text)
                If npar >= 3 Then vpar(2) = Val(txtPar3.Text)
                If npar >= 4 Then vpar(3) = Val(txtPar4.Text)
                If npar >= 5 Then vpar(4) = Val(txtPar5.Text)
                If npar >= 6 Then vpar(5) = Val(txtPar6.Text)
            End If
            ' dx, maxloop and looperror are reloaded from the text boxes before every start, so a
            ' change to these shared values during one start does not carry into the next.
            dx = Val(txtDiff.Text)
            maxloop = Val(txtLoop.Text)
            looperror = Val(txtError.Text)
            kret = minsqsolver_new(1, seq, npar, spar, vpar)
            ' Return 1 skips this start without storing it and without the time check; return 2
            ' abandons the whole run.
            If kret = 1 Then GoTo cont
            If kret = 2 Then GoTo recover

            curTime = Now
            diffTime = DateDiff(DateInterval.Second, iniTime, curTime)
            ' Going past txtStoptime seconds aborts the run and discards every result collected so
            ' far.
            If diffTime > stoptime Then
                g_message = "制限時間を超えました。(cmdMinSquare)"
                GoTo recover
            End If

            ' vpar, as left after the solver call, becomes the next column of pans.
            For j = 0 To npar - 1
                pans(j, nans) = vpar(j)
            Next j
            nans = nans + 1
cont:
        Next i

        ' Shrinks pans to the nans converged columns; with none, set_ansform finds no candidate
        ' and reports failure.
        ReDim Preserve pans(npar - 1, nans - 1)

        kret = set_ansform()
        If kret = 1 Then GoTo recover

        ' From here on the display buttons may use this fit.
        solvedata = 1

        If npar >= 1 Then txtPar1.Text = Format(ans(0), "0.0000e+00")
        If npar >= 2 Then txtPar2.Text = Format(ans(1), "0.0000e+00")
        If npar >= 3 Then txtPar3.Text = Format(ans(2), "0.0000e+00")
        If npar >= 4 Then txtPar4.Text = Format(ans(3), "0.0000e+00")
        If npar >= 5 Then txtPar5.Text = Format(ans(4), "0.0000e+00")
        If npar >= 6 Then txtPar6.Text = Format(ans(5), "0.0000e+00")

        ' One header row, one row per parameter and five summary rows; after the loop i equals
        ' npar. For npar = 2 the parameters sit in rows 1-2, then data count in 3, converged count
        ' in 4, least-squares value in 5, R in 6 and R^2 in 7.
        g_resgridrow = npar + 5 : g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "最適解"                             'data array
        For i = 0 To npar - 1
            g_resgriddata(i + 1, 0) = spar(i)
            g_resgriddata(i + 1, 1) = ans(i)
        Next i
        g_resgriddata(i + 1, 0) = "使用データ数"
        g_resgriddata(i + 1, 1) = Format(nrec, "")
        g_resgriddata(i + 2, 0) = "収束解の個数"
        g_resgriddata(i + 2, 1) = Format(nans, "")
        g_resgriddata(i + 3, 0) = "最小２乗値"
        g_resgriddata(i + 3, 1) = fans
        g_resgriddata(i + 4, 0) = "実測・予測 R"
        g_resgriddata(i + 4, 1) = rans1
        g_resgriddata(i + 5, 0) = "R^2"
        g_resgriddata(i + 5, 1) = rans2
        g_resgridcaption = "計算結果"

        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Parameter rows get four decimals; the last three summary rows, i + 3 to i + 5, get
        ' three.
        g_frmResultGrid.set_format(1, 1, npar, 1, "0.0000")
        g_frmResultGrid.set_format(i + 3, 1, i + 5, 1, "0.000")

        Exit Sub

recover:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Places the form 25 units from the top and right edges of the MDI window and marks that no
    ''' fit exists yet.
    ''' </summary>
    Private Sub frmMSquare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        set_defword()
        solvedata = 0
    End Sub

    Private Sub frmMSquare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub frmMSquare_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared reference once the form is closed.
        g_frmMSquare = Nothing
    End Sub

    ''' <summary>
    ''' Each input edit below invalidates the current fit.
    ''' </summary>
    Private Sub txtVar1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVar1.TextChanged
        solvedata = 0
    End Sub

    Private Sub txtVar2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVar2.TextChanged
        solvedata = 0
    End Sub

    Private Sub txtRand_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRand.TextChanged
        solvedata = 0
    End Sub

    Private Sub txtDiff_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiff.TextChanged
        solvedata = 0
    End Sub

    Private Sub txtError_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtError.TextChanged
        solvedata = 0
    End Sub

    Private Sub txtLoop_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoop.TextChanged
        solvedata = 0
    End Sub

    Private Sub cmbVar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        solvedata = 0
    End Sub

    Private Sub txtData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtData.TextChanged
        solvedata = 0
    End Sub

    ''' <summary>
    ''' Builds a grid of observed value, fitted value and residual for every row of the current
    ''' page.
    ''' </summary>
    Private Sub cmdZan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZan.Click
        On Error GoTo recover

        Dim ir As Integer
        Dim ipar As Integer

        g_message = "計算に問題があります。(cmdZan)"

        If solvedata = 0 Then
            MsgBox("最初に解を求めて下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim nr As Integer
        nr = gs_recnumber(0)

        g_resgridrow = g_rownumber(g_currentpage) : g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "実測値"                             'data array
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"

        ipar = 0
        ' Rows with g_varselect = 1 were used in the fit and are matched to records in order
        ' through ipar. Other rows show only their name and the value from grid column
        ' gs_vardata(0).
        For ir = 0 To g_rownumber(g_currentpage) - 1
            If g_varselect(ir) = 1 Then
                g_resgriddata(ir + 1, 0) = gs_recname1(ipar)
                g_resgriddata(ir + 1, 1) = gs_data(ipar, 0)
                g_resgriddata(ir + 1, 2) = yreg(ipar)
                ' A fitted value equal to this marker gets an empty residual instead of a number.
                If yreg(ipar) = -9.99999999E+99 Then
                    g_resgriddata(ir + 1, 3) = ""
                Else
                    ' Residual is observed minus fitted.
                    g_resgriddata(ir + 1, 3) = gs_data(ipar, 0) - yreg(ipar)
                End If
                ipar = ipar + 1
            Else
                g_resgriddata(ir + 1, 0) = g_grid(g_currentpage, ir + 1, 0)
                g_resgriddata(ir + 1, 1) = g_grid(g_currentpage, ir + 1, gs_vardata(0))
            End If
        Next ir

        g_resgridcaption = "予測値と残差"

        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

recover:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        On Error GoTo recover

        Dim i As Integer
        g_message = "計算に問題があります。(cmdZan)"

        If solvedata = 0 Then
            MsgBox("最初に解を求めて下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        g_resgraphcaption = "散布図（実測値／予測値）"
        g_graphtype = 1
        ' One row per record, starting at row 1; column 1 holds the fitted value and column 2 the
        ' observed value.
        g_resgraphrow = nrec : g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        For i = 0 To nrec - 1
            g_resgraphdata(i + 1, 0) = yname(i)
            g_resgraphdata(i + 1, 1) = yreg(i)
            g_resgraphdata(i + 1, 2) = gs_data(i, 0)
        Next i

        If IsNothing(g_frmResultGraph) = False Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub

recover:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdRGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRGraph.Click
        On Error GoTo recover

        Dim i As Integer
        g_message = "計算に問題があります。(cmdRGraph)"

        If solvedata = 0 Then
            MsgBox("最初に解を求めて下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' gs_varnumber counts the target plus the explanatory variables, so 2 means exactly one
        ' explanatory variable.
        If gs_varnumber <> 2 Then
            MsgBox("式中の説明変数が１つの場合だけ表示されます。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        g_resgraphcaption = "散布図（目的変数／説明変数）"
        g_graphtype = 36                                     'xy dot
        g_resgraphrow = nrec : g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        For i = 0 To nrec - 1
            g_resgraphdata(i + 1, 0) = yname(i)
            ' Points are explanatory value against observed target; the fitted curve is supplied
            ' separately below.
            g_resgraphdata(i + 1, 1) = gs_data(i, 1)
            g_resgraphdata(i + 1, 2) = gs_data(i, 0)
        Next i

        ' The explanatory variable's VAR token becomes X so the graph form can plot sform as a
        ' function of X; sform keeps this change afterwards.
        sform = change_string(sform, "VAR" & Format(gs_vardata(1), ""), "X")

        If IsNothing(g_frmResultGraph) = False Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_nfunc = 1
        g_frmResultGraph.graph_sfunc = New String(0) {}
        g_frmResultGraph.graph_sfunc(0) = sform

        g_frmResultGraph.graph_invPorland = 1
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub

recover:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtPar1.Text = ""
        txtPar2.Text = ""
        txtPar3.Text = ""
        txtPar4.Text = ""
        txtPar5.Text = ""
        txtPar6.Text = ""
    End Sub

    ''' <summary>
    ''' Preset for random starts: many starts with looser tolerances.
    ''' </summary>
    Private Sub rdStart1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdStart1.CheckedChanged
        txtRand.Text = "100"
        txtDiff.Text = "0.0001"
        txtError.Text = "0.0001"
        txtLoop.Text = "100"
    End Sub

    ''' <summary>
    ''' Preset for a start typed by the user: one start with tighter tolerances and more iterations.
    ''' </summary>
    Private Sub rdStart2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdStart2.CheckedChanged
        txtRand.Text = "1"
        txtDiff.Text = "0.00001"
        txtError.Text = "0.000001"
        txtLoop.Text = "10000"
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        g_frmSt_Set = New frmSt_Set()
    End Sub

    ''' <summary>
    ''' Draws the observed data and the fitted surface in 3D; runs only for a formula with exactly
    ''' two explanatory variables.
    ''' </summary>
    Private Sub cmdR2Graph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdR2Graph.Click
        On Error GoTo recover

        Dim iret As Integer
        Dim i, ii, j As Integer
        Dim ir1, ir2 As Double
        Dim st(gs_varnumber - 1), ed(gs_varnumber - 1) As Double
        Dim vmin, vmax, minwork, maxwork As Double
        Dim ndiv(gs_varnumber - 1) As Integer
        Dim nd(gs_varnumber - 1) As Double
        Dim v, diff As Double
        g_message = "計算に問題があります。(cmdRGraph)"

        If solvedata = 0 Then
            MsgBox("最初に解を求めて下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If gs_varnumber <> 3 Then
            MsgBox("式中の説明変数が２つの場合だけ表示されます。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' For each column (0 is the target, 1 and 2 are explanatory), stat_scale turns the data
        ' range into axis start, end and division values, read back from gs_init, gs_end, gs_div
        ' and gs_ndiv.
        For i = 0 To gs_varnumber - 1
            minwork = gs_data(0, i)
            maxwork = gs_data(0, i)
            For j = 0 To gs_recnumber(0) - 1
                If minwork > gs_data(j, i) Then minwork = gs_data(j, i)
                If maxwork < gs_data(j, i) Then maxwork = gs_data(j, i)
            Next j
            If i = 0 Then vmin = minwork : vmax = maxwork
            iret = stat_scale(minwork, maxwork)
            If iret = 1 Then GoTo recover
            st(i) = gs_init
            ed(i) = gs_end
            ndiv(i) = gs_div
            nd(i) = gs_ndiv
        Next i

        'graph data

        Dim ndrow As Integer
        Dim startd, endd As Double
        Dim startd2, endd2 As Double

        ndrow = Val(txtDiv.Text)
        Dim x(ndrow, ndrow) As Double

        Dim svarname(1) As String
        Dim yvalue(1) As Double
        Dim tsform As String

        ' Column 1 maps to the x axis, column 2 to the y axis and the target to z.
        g_axisdata.xmin = st(1)
        g_axisdata.ymin = st(2)
        g_axisdata.zmin = st(0)
        g_axisdata.xmax = ed(1)
        g_axisdata.ymax = ed(2)
        g_axisdata.zmax = ed(0)
        g_axisdata.xdiv = ndiv(1)
        g_axisdata.ydiv = ndiv(2)
        g_axisdata.zdiv = ndiv(0)
        g_axisdata.xnd = nd(1)
        g_axisdata.ynd = nd(2)
        g_axisdata.znd = nd(0)

        startd = st(1) : endd = ed(1)
        startd2 = st(2) : endd2 = ed(2)
        vmin = st(0) : vmax = ed(0)

        ' txtDiv sets the number of steps on each axis. x holds the fitted value at (ndrow + 1) by
        ' (ndrow + 1) grid corners, so ndrow = 10 gives 121 evaluations and 100 surface cells.
        diff = (endd - startd) / ndrow
        v = (endd2 - startd2) / ndrow

        ' Same name-to-token rewrite as in set_ansform, after which the best parameters in ans are
        ' put into the formula.
        seq = " " & seq
        For i = 0 To gs_varnumber - 2
            seq = change_string(seq, " " & UCase(gs_varname(i + 1)) & " ", " VAR" & Format(gs_vardata(i + 1), "") & " ")
            svarname(i) = "VAR" & gs_vardata(i + 1)
        Next i
        seq = SRight(seq, Len(seq) - 1)

        sform = set_param(seq, npar, spar, ans)
        For i = 0 To ndrow
            ir1 = startd + i * diff
            For ii = 0 To ndrow
                ir2 = startd2 + ii * v
                yvalue(0) = ir1 : yvalue(1) = ir2
                tsform = set_param(sform, 2, svarname, yvalue)
                x(i, ii) = valexp(0, tsform)
            Next ii
        Next i

        g_3Dgraphcaption = "２変量散布図"
        g_3Dgraphtype = 12                                       'Surfase dot
        ' One row per observed record plus one per grid cell; rows start at index 1.
        g_3Dgraphrow = gs_recnumber(0) + ndrow * ndrow
        g_3Dgraphcol = 15
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        ' Observed records come first, each placed at its two explanatory values with the target
        ' as height; column 6 is one sixtieth of the target axis range.
        For i = 0 To gs_recnumber(0) - 1
            g_3Dgraphdata(i + 1, 1) = -1
            g_3Dgraphdata(i + 1, 2) = 255
            g_3Dgraphdata(i + 1, 3) = gs_data(i, 1)
            g_3Dgraphdata(i + 1, 4) = gs_data(i, 2)
            g_3Dgraphdata(i + 1, 5) = gs_data(i, 0)
            g_3Dgraphdata(i + 1, 6) = (vmax - vmin) / 60
        Next i

        'dataset

        iret = gs_recnumber(0) + 1
        ' Each cell becomes one row listing its four corners in the order (i, ii), (i+1, ii),
        ' (i+1, ii+1), (i, ii+1), each as x, y and fitted height. This is why x needs the extra
        ' last row and column.
        For i = 0 To ndrow - 1
            ir1 = startd + i * diff
            For ii = 0 To ndrow - 1
                ir2 = startd2 + ii * v

                g_3Dgraphdata(iret, 1) = 4                         '4 point surface
                g_3Dgraphdata(iret, 2) = 65280
                g_3Dgraphdata(iret, 3) = ir1
                g_3Dgraphdata(iret, 4) = ir2
                g_3Dgraphdata(iret, 5) = x(i, ii)
                g_3Dgraphdata(iret, 6) = ir1 + diff
                g_3Dgraphdata(iret, 7) = ir2
                g_3Dgraphdata(iret, 8) = x(i + 1, ii)
                g_3Dgraphdata(iret, 9) = ir1 + diff
                g_3Dgraphdata(iret, 10) = ir2 + v
                g_3Dgraphdata(iret, 11) = x(i + 1, ii + 1)
                g_3Dgraphdata(iret, 12) = ir1
                g_3Dgraphdata(iret, 13) = ir2 + v
                g_3Dgraphdata(iret, 14) = x(i, ii + 1)
                g_3Dgraphdata(iret, 15) = 0.5
                iret = iret + 1
            Next ii
        Next i

        If IsNothing(g_frmView3D) = False Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D

        g_frmView3D.forecolormode = 2
        g_frmView3D.centermode = 0
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.graph_wframe3d = 0
        g_frmView3D.graph_disprange3d = 0
        g_frmView3D.pctGraph.Refresh()

        Exit Sub

recover:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Creates a new frmSt_Set and stores it in the shared g_frmSt_Set reference.
    ''' </summary>
    Private Sub cmdSet_Click_1(sender As Object, e As EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub
End Class
