' Fits a nonlinear formula typed by the user to the selected sheet columns by least squares, then
' shows estimates, residuals, graphs and predictions for new data. Picking a column in the combo
' box inserts a quoted column token into the formula text. cmdNLinear_Click rewrites those tokens
' as VAR names, extracts the remaining parameter names, and seeds the parameters with the
' random-walk search in minsq_mcmc. set_solver then refines the parameters and stores the fitted
' formula in sform, the per-record predictions in yreg, the standard errors in bstd and the
' correlation in mcorrel. The residual, graph and prediction routines read those fields, and the
' residual buttons refuse to run until solvedata marks a finished fit. Data comes from the shared
' gs_ globals, with gs_data column 0 treated as the observed target. Each display routine fills a
' g_ grid or graph array before it constructs the viewer form.
Option Compare Text
Public Class frmMSquare_New

    Dim seq As String
    ''' <summary>
    ''' Number of parameters that get_param1 finds in the rewritten formula; it sizes spar, vpar and
    ''' bstd.
    ''' </summary>
    Dim npar As Integer
    ''' <summary>
    ''' Parameter names in formula order, index-aligned with vpar and bstd.
    ''' </summary>
    Dim spar() As String
    ''' <summary>
    ''' Parameter values: minsq_mcmc writes its best search point here, and set_solver then refines
    ''' them before display.
    ''' </summary>
    Dim vpar() As Double
    ''' <summary>
    ''' Fitted formula with every parameter replaced by its value but the VAR names still free; the
    ''' graph and prediction routines substitute data into it.
    ''' </summary>
    Dim sform As String
    Dim svar() As String
    ''' <summary>
    ''' 1 only after cmdNLinear_Click completes. It is reset to 0 on load, on a new variable
    ''' selection, on any edit of the formula and when prediction data replaces the shared data,
    ''' so results never come from a stale fit.
    ''' </summary>
    Dim solvedata As Integer

    Dim maxmenu As Integer
    Dim selmodel As Integer
    Dim model() As String
    Dim formula() As String
    Dim varnumber As Integer
    Dim varname() As String
    Dim gdata(,) As Double

    Dim breg() As Double
    ''' <summary>
    ''' Fitted value for each record of gs_data, index-aligned with its rows; filled by set_solver.
    ''' </summary>
    Dim yreg() As Double
    ''' <summary>
    ''' Pearson correlation between yreg and the observed target column; its square is shown as R^2.
    ''' </summary>
    Dim mcorrel As Double
    ''' <summary>
    ''' Standard error of each parameter, aligned with vpar.
    ''' </summary>
    Dim bstd() As Double

    ''' <summary>
    ''' Variable count at fit time, target included; reset_data checks the prediction selection
    ''' against it.
    ''' </summary>
    Dim org_varnumber As Integer
    ''' <summary>
    ''' One entry per new record: 1 when every explanatory cell is filled, 0 when a blank cell makes
    ''' the record unpredictable.
    ''' </summary>
    Dim use() As Integer

    ''' <summary>
    ''' Number of explanatory variables for prediction, one less than org_varnumber.
    ''' </summary>
    Dim newvar As Integer

    Dim ynew() As Object

    ''' <summary>
    ''' Explanatory values of each new record, with the columns shifted past the target when
    ''' chkTarget is checked.
    ''' </summary>
    Dim xnew(,) As Double

    ''' <summary>
    ''' Clearing the global lets code that tests g_frmMSquare_New for Nothing create a fresh form
    ''' instead of reaching a disposed one.
    ''' </summary>
    Private Sub frmMSquare_New_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        '  Finalize processing

        g_frmMSquare_New = Nothing
    End Sub
    Public Sub New()
        '  This call is required by Windows Form Designer.

        InitializeComponent()

        ' Because the MDI parent is set and Show is called inside the constructor, constructing
        ' the form is enough to display it.
        MdiParent = g_frmMDIAnalysis
        Show()

        '  Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        solvedata = 0

        g_frmSt_Set = New frmSt_Set()

    End Sub


    Private Sub frmMSquare_New_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from the parent's right
        ' edge.
        Left = g_frmMDIAnalysis.Width - Width - 25


        cmbVarName.Items.Clear()

        ' Lists every column of the current page as a three-digit number, a dash and the column
        ' header; an unnamed column 3 becomes "003-var3" and a column headed Height becomes
        ' "003-Height".
        For i = 1 To g_colnumber(g_currentpage)
            If g_grid(g_currentpage, 0, i) = "" Then
                cmbVarName.Items.Add(Format(i, "000") & "-var" & Format(i, ""))
            Else
                cmbVarName.Items.Add(Format(i, "000") & "-" & g_grid(g_currentpage, 0, i))
            End If

        Next

        cmbVarName.Text = ""

        set_defword()

        solvedata = 0

    End Sub

    ''' <summary>
    ''' Runs the whole fit in order: build the data, rewrite the formula, find the parameters,
    ''' search, refine and display. Any step that returns 1 or raises an error jumps to a single
    ''' MsgBox showing g_message, which a step may overwrite with its own text; solvedata then stays
    ''' 0.
    ''' </summary>
    Private Sub cmdNLinear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNLinear.Click

        Dim i As Integer
        Dim ret As Integer
        Dim dtype As Integer
        Dim seq As String

        On Error GoTo L1

        ' Generic text, shown for failures that set no message of their own.
        g_message = "非線形回帰の計算に問題があります。"

        ' At least the target and one explanatory variable are needed.
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo L1
        End If

        dtype = 4
        ' After this call the code reads gs_data, gs_varnumber, gs_vardata and gs_varname, with
        ' gs_data column 0 as the observed target.
        ret = stat_makedata(dtype)
        If ret = 1 Then
            GoTo L1
        End If

        org_varnumber = gs_varnumber

        seq = txtData.Text

        ' Only the right-hand side of the formula is accepted, so any '=' is refused.
        If InStr(1, seq, "=") > 0 Then
            g_message = "回帰式の左辺は必要ありません。"
            GoTo L1
        End If

        seq = set_expr(seq)

        ' The leading space lets a token at the very start match the space-bounded pattern below;
        ' the space is stripped again after the loop.
        seq = " " & seq

        For i = 0 To gs_varnumber - 1
            ' Rewrites each quoted column token as its VAR name, so '003Height' becomes VAR3,
            ' matching the text cmbVarName_SelectedIndexChanged appends. The pattern uses the
            ' upper-cased name and carries a space on each side, so it matches only tokens that
            ' are space-bounded in the output of set_expr.
            seq = change_string(seq, " '" & Format(gs_vardata(i), "000") & UCase(gs_varname(i)) & "' ", " VAR" & Format(gs_vardata(i), "") & " ")
        Next


        seq = SRight(seq, Len(seq) - 1)

        ' Leaves room for up to 21 names before get_param1 reports the count; the array is then
        ' cut to exactly npar entries.
        ReDim spar(20)

        Call get_param1(seq, npar, spar)

        ReDim Preserve spar(npar - 1)

        ReDim vpar(npar - 1)

        ReDim svar(gs_varnumber - 1)

        For i = 0 To gs_varnumber - 1
            svar(i) = "VAR" & Format(gs_vardata(i), "")
        Next

        ' The random search supplies starting values. A return of 1 from it carries no message of
        ' its own, so the generic text is shown.
        ret = minsq_mcmc(seq, npar, spar, vpar)
        If ret = 1 Then
            GoTo L1
        End If

        ' set_solver refines vpar, then fills sform, yreg, bstd and mcorrel, which disp_regvar and
        ' the later buttons read.
        ret = set_solver(seq, npar, spar, vpar)
        If ret = 1 Then
            GoTo L1
        End If


        ret = disp_regvar()
        If ret = 1 Then GoTo L1

        solvedata = 1

        Exit Sub
L1:
        MsgBox(g_message, 48)


    End Sub

    ''' <summary>
    ''' Scores a parameter vector as 1 / (sum of squared residuals) over all records, so a better
    ''' fit gives a larger positive value. The parameters are substituted into the formula once;
    ''' then each record's values replace the VAR names, valexp evaluates the result, and column 0
    ''' supplies the observed value. Any runtime error returns -9.99999999E+99. Example: residuals
    ''' of 1 and 2 give 1 / 5 = 0.2.
    ''' </summary>
    Private Function minsq_calc(ByVal seq As String, ByVal npar As Integer, _
            ByVal spar() As String, ByVal vpar() As Double) As Double


        Dim v As Double
        Dim i, j As Integer
        Dim vcol As Integer
        Dim vvar() As String
        Dim vdata() As Double
        Dim sp As String
        Dim s As String
        Dim v1 As Double

        On Error GoTo L0

        vcol = gs_varnumber
        ReDim vvar(vcol - 1)
        ReDim vdata(vcol - 1)

        ' The VAR names cover every selected column, target included, so the formula may refer to
        ' any of them.
        For i = 0 To vcol - 1
            vvar(i) = "VAR" & Format(gs_vardata(i), "")
        Next

        s = set_param(seq, npar, spar, vpar)
        v = 0
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To vcol - 1
                vdata(j) = gs_data(i, j)
            Next
            sp = set_param(s, vcol, vvar, vdata)
            v1 = valexp(0, sp)
            v = v + (gs_data(i, 0) - v1) ^ 2
        Next

        minsq_calc = 1 / v
        Exit Function
L0:
        minsq_calc = -9.99999999E+99

    End Function


    ''' <summary>
    ''' Coordinate-wise random-walk search that uses the 1/SSE score from minsq_calc as an
    ''' unnormalised density. Each sweep perturbs one parameter at a time and accepts the move with
    ''' probability min(1, new score / current score), so improvements are kept and worse points
    ''' only sometimes. The best point ever scored is written into vpar's elements, which changes
    ''' the caller's array even though the array is passed ByVal. Returns 0, or 1 after an error or
    ''' a stuck proposal loop.
    ''' </summary>
    Private Function minsq_mcmc(ByVal seq As String, ByVal npar As Integer, _
            ByVal spar() As String, ByVal vpar() As Double) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim numiter As Integer
        Dim accept As Integer
        Dim maxiter As Integer


        Dim y0 As Double
        Dim y1 As Double
        Dim prate As Double
        Dim smax As Double
        Dim sx0() As Double
        Dim sx1() As Double
        Dim sx2() As Double
        Dim urand As Double
        Dim dest As Double
        Dim hkkb() As Double 'hkkb用測定値
        Dim loopsts As Double  'loop test用定数
        Dim s As String

        On Error GoTo L1

        ' Rnd with a negative argument followed by Randomize with a fixed seed makes each run draw
        ' the same sequence, so the same data and formula give the same starting values.
        Rnd(-1)
        Randomize(1)

        ' Runs 1000 sweeps, each trying every parameter at least once, with a proposal spread of
        ' 0.2 around the current value.
        maxiter = 1000
        dest = 0.2

        ReDim sx0(npar - 1)
        ReDim sx1(npar - 1)
        ReDim hkkb(npar - 1)
        ReDim sx2(npar - 1)

        For j = 0 To npar - 1 '初期設定(とりあえず仮に初期地を0.5とした)
            hkkb(j) = 0.5
            sx2(j) = hkkb(j)
        Next

        For j = 0 To npar - 1
            sx0(j) = hkkb(j)
        Next

        ' y0 always holds the score of the current point hkkb, while smax and sx2 track the best
        ' point seen so far.
        y0 = minsq_calc(seq, npar, spar, sx0)
        smax = y0

        For numiter = 0 To maxiter - 1

            For j = 0 To npar - 1
                accept = 0
                Dim counter As Integer = 0
                While accept = 0
                    ' Proposal: the current value of parameter j plus a rand_norm(0, dest) draw,
                    ' with all other parameters unchanged.
                    urand = hkkb(j) + rand_norm(0, dest)

                    For i = 0 To npar - 1
                        sx1(i) = hkkb(i)
                    Next

                    sx1(j) = urand

                    y1 = minsq_calc(seq, npar, spar, sx1)

                    ' A failed evaluation on either side, or a non-positive current score, gives
                    ' zero acceptance probability, so the proposal is drawn again.
                    If y0 = -9.99999999E+99 Or y1 = -9.99999999E+99 Then
                        prate = 0
                    Else
                        If y0 <= 0 Then
                            prate = 0
                        Else
                            ' Example: a current score of 0.5 (SSE 2) and a proposal score of 0.25
                            ' (SSE 4) give 0.5, accepted about half the time. A proposal better
                            ' than the current point gives a ratio above 1, clipped to 1, and
                            ' because Rnd() is below 1 it is always accepted.
                            prate = y1 / y0
                            If prate > 1 Then prate = 1
                        End If

                    End If

                    loopsts = Rnd()

                    If loopsts < prate Then
                        accept = 1
                    End If
                    counter += 1
                    ' Caps the retries per parameter at 10000, so a point where every proposal
                    ' fails cannot loop forever; the whole search then reports failure.
                    If counter > 10000 Then
                        GoTo L1
                    End If
                End While
                ' The accepted proposal becomes the current point, and its score becomes y0.
                hkkb(j) = urand
                y0 = y1
                ' sx1 still holds the accepted point, so copying it records the best point.
                If y1 > smax Then
                    smax = y1
                    For i = 0 To npar - 1
                        sx2(i) = sx1(i)
                    Next
                End If

            Next
        Next

        For i = 0 To npar - 1
            vpar(i) = sx2(i)
        Next

        minsq_mcmc = 0
        Exit Function
L1:
        minsq_mcmc = 1

    End Function

    ''' <summary>
    ''' Refines vpar with minsqsolver_new, starting from the search result, then derives everything
    ''' the displays need: sform, yreg, bstd and mcorrel. vpar is ByRef, so the caller sees the
    ''' final estimates. Returns 0, or 1 with its own message on any failure, including a failed
    ''' matrix inversion.
    ''' </summary>
    Private Function set_solver(ByVal seq As String, ByVal npar As Integer, _
        ByVal spar() As String, ByRef vpar() As Double) As Integer
        Dim s1 As String
        Dim s As String
        Dim i, j, k, ii As Integer
        Dim ret As Integer
        Dim n As Integer

        On Error GoTo L1

        n = gs_recnumber(0)

        maxloop = 1000
        dx = 0.0001
        looperror = 0.00001

        Dim sf As String
        Dim vvar() As String
        Dim vsolv() As Double
        Dim ss As String
        Dim y() As Double
        Dim m1(,) As Double
        Dim m2(,) As Double
        Dim m3(,) As Double
        Dim r(,) As Double

        Dim sx0() As Double
        Dim sx1() As Double
        Dim y1() As Double
        Dim s21 As Double
        Dim s22 As Double
        Dim s31 As Double
        Dim s32 As Double
        Dim s33 As Double
        Dim q0 As Double
        Dim q1 As Double
        Dim ql As Double


        ReDim vsolv(npar - 1)

        For i = 0 To npar - 1
            vsolv(i) = vpar(i)
        Next

        ret = minsqsolver_new(1, seq, npar, spar, vpar)
        If ret = 1 Then
            GoTo L1
        End If


        ' From here vpar holds the final estimates. ss, kept in sform, still contains the VAR
        ' names, which are filled record by record below to produce yreg.
        ss = set_param(seq, npar, spar, vpar)

        sform = ss

        ReDim vvar(gs_varnumber - 1)
        ReDim vsolv(gs_varnumber - 1)

        For i = 0 To gs_varnumber - 1
            vvar(i) = "VAR" & Format(gs_vardata(i), "")
        Next

        ReDim yreg(n - 1)

        For i = 0 To n - 1
            For j = 0 To gs_varnumber - 1
                vsolv(j) = gs_data(i, j)
            Next

            sf = set_param(ss, gs_varnumber, vvar, vsolv)
            yreg(i) = valexp(0, sf)

        Next


        ReDim y1(1)
        ReDim bstd(npar - 1)
        ReDim sx1(npar - 1)

        ReDim m1(n - 1, npar - 1)
        ReDim m2(npar - 1, npar - 1)
        ReDim m3(npar - 1, npar - 1)
        ReDim r(n - 1, npar - 1)

        ' Builds the model's Jacobian by central differences: for each record and parameter the
        ' formula is evaluated at vpar(j) ± dx/2, with dx = |vpar(j)|/1000, and the difference is
        ' divided by dx. Example: vpar(j) = 2 gives dx = 0.002 and evaluations at 1.999 and 2.001.
        For i = 0 To n - 1
            For j = 0 To npar - 1
                dx = Math.Abs(vpar(j)) / 1000
                For k = 0 To 1
                    For ii = 0 To npar - 1
                        If ii = j Then
                            sx1(ii) = vpar(ii) + (k - 0.5) * dx
                        Else
                            sx1(ii) = vpar(ii)
                        End If
                    Next

                    s = set_param(seq, npar, spar, sx1)
                    For ii = 0 To gs_varnumber - 1
                        vsolv(ii) = gs_data(i, ii)
                    Next
                    sf = set_param(s, gs_varnumber, vvar, vsolv)

                    y1(k) = valexp(0, sf)
                Next

                m1(i, j) = (y1(1) - y1(0)) / dx
            Next

        Next

        ' m2 = JᵀJ, the npar × npar cross-product of the Jacobian.
        For j = 0 To npar - 1
            For k = 0 To npar - 1
                m2(j, k) = 0
                For i = 0 To n - 1
                    m2(j, k) = m2(j, k) + m1(i, j) * m1(i, k)
                Next
            Next
        Next

        ' mat_inv writes the inverse into m3, and a return of 0 is treated as failure here.
        ret = mat_inv(m2, npar, m3)
        If ret = 0 Then
            GoTo L1
        End If

        ' r(i, j) is element (j, i) of (JᵀJ)⁻¹Jᵀ, the weight that record i carries in the estimate
        ' of parameter j.
        For i = 0 To n - 1
            For j = 0 To npar - 1
                r(i, j) = 0
                For k = 0 To npar - 1
                    r(i, j) = r(i, j) + m3(j, k) * m1(i, k)
                Next
            Next
        Next

        ' bstd(j) = sqrt(Σ r(i,j)² · e_i²), where e_i is the residual. This is the diagonal of
        ' (JᵀJ)⁻¹Jᵀ diag(e²) J(JᵀJ)⁻¹, a heteroskedasticity-robust sandwich standard error rather
        ' than one scaled by a pooled residual variance.
        For j = 0 To npar - 1
            bstd(j) = 0
            For i = 0 To n - 1
                bstd(j) = bstd(j) + r(i, j) ^ 2 * (gs_data(i, 0) - yreg(i)) ^ 2
            Next
            bstd(j) = bstd(j) ^ 0.5
        Next

        q0 = 0
        q1 = 0
        s21 = 0
        s22 = 0
        s33 = 0
        ' Collects sums for the correlation: q0 and s21 for the predictions, q1 and s22 for the
        ' observations, and s33 for their cross-product.
        For i = 0 To n - 1
            q0 = q0 + yreg(i)
            q1 = q1 + gs_data(i, 0)
            s21 = s21 + yreg(i) ^ 2
            s22 = s22 + gs_data(i, 0) ^ 2
            s33 = s33 + yreg(i) * gs_data(i, 0)
        Next

        s31 = s21 - q0 ^ 2 / n
        s32 = s22 - q1 ^ 2 / n
        ql = s33 - q0 * q1 / n
        ' mcorrel = Sxy / sqrt(Sxx · Syy), where each S is a centred sum, such as the sum of
        ' squares minus sum²/n.
        mcorrel = (s33 - q0 * q1 / n) / (s21 - q0 ^ 2 / n) ^ 0.5 / (s22 - q1 ^ 2 / n) ^ 0.5

        set_solver = 0
        Exit Function
L1:
        g_message = "非線形回帰の計算に問題があります。(set_solver)"
        set_solver = 1

    End Function

    ''' <summary>
    ''' Builds the parameter table in g_resgriddata, with one row per parameter plus a final row for
    ''' R and R^2, then opens a new result grid. Returns 1 with a message on error.
    ''' </summary>
    Private Function disp_regvar() As Integer

        Dim i, j As Integer
        Dim var_name As String
        Dim v As Double
        Dim pv As Double


        On Error GoTo L0

        ' Rows 1..npar hold the parameters and row npar+1 the correlation; columns 1..6 hold the
        ' estimate, standard error, z, probability and the two limits.
        g_resgridrow = npar + 1
        g_resgridcol = 6

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "推定値"
        g_resgriddata(0, 2) = "標準誤差"
        g_resgriddata(0, 3) = "z統計量"
        g_resgriddata(0, 4) = "確率値"
        g_resgriddata(0, 5) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"

        For j = 0 To npar - 1
            g_resgriddata(i + 1, 0) = spar(i)
            g_resgriddata(i + 1, 1) = vpar(i)


            g_resgriddata(j + 1, 0) = spar(j)
            g_resgriddata(j + 1, 1) = vpar(j)
            g_resgriddata(j + 1, 2) = bstd(j)
            ' z is the estimate divided by its standard error and is referred to the standard
            ' normal distribution.
            g_resgriddata(j + 1, 3) = vpar(j) / bstd(j)
            v = Math.Abs(vpar(j) / bstd(j))
            pv = pnorm_dist(v)
            ' With gs_signif = 1, pnorm_dist(|z|) is shown as is; otherwise it is doubled for two
            ' sides and capped at 1, so 0.03 becomes 0.06 and 0.7 becomes 1.
            If gs_signif = 1 Then
                g_resgriddata(j + 1, 4) = pv
            Else
                If 2 * pv <= 1 Then
                    g_resgriddata(j + 1, 4) = 2 * pv
                Else
                    g_resgriddata(j + 1, 4) = 1
                End If
            End If
            ' Limits use the estimate ± vnorm_dist(gs_sigvalue / 2) × standard error. With
            ' gs_sigvalue = 0.05 the headers read 95.0%.
            g_resgriddata(j + 1, 5) = vpar(j) - vnorm_dist(gs_sigvalue / 2) * bstd(j)
            g_resgriddata(j + 1, 6) = vpar(j) + vnorm_dist(gs_sigvalue / 2) * bstd(j)
        Next

        g_resgriddata(npar + 1, 0) = "実測・予測 R"
        g_resgriddata(npar + 1, 1) = mcorrel
        g_resgriddata(npar + 1, 2) = "R^2"
        g_resgriddata(npar + 1, 3) = mcorrel ^ 2

        g_resgridcaption = "計算結果"

        ' Any open result grid is disposed first, and the new one is created only after all the
        ' g_resgrid globals are set.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()

        ' Parameter rows get four decimals in columns 1 to 6; the R row gets three in columns 1 to
        ' 3.
        g_frmResultGrid.set_format(1, 1, npar, 6, "0.0000")
        g_frmResultGrid.set_format(npar + 1, 1, npar + 1, 3, "0.000")

        disp_regvar = 0
        Exit Function
L0:
        i = 1
        g_message = "非線形回帰の結果表示に問題があります。(disp_regvar)"
        disp_regvar = i

    End Function

    Private Sub txtData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtData.TextChanged

        solvedata = 0

    End Sub

    Private Sub cmdZan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZan.Click

        On Error GoTo L1

        g_message = "残差の表示に問題があります。"

        If solvedata = 0 Then
            g_message = "最初に非線形最小2乗法ボタンで計算を実行して下さい。"
            GoTo L1
        End If


        Dim ret As Integer

        ret = disp_zan()
        If ret = 1 Then
            GoTo L1
        End If


        Exit Sub

L1:
        MsgBox(g_message, 48)


    End Sub

    ''' <summary>
    ''' Lists every row of the current page, not just the records used in the fit. Rows flagged in
    ''' g_varselect map in order onto gs_data and yreg through the separate counter j. Other rows
    ''' show only their name and the raw sheet cell of the target column. Example: with row 2
    ''' unselected, sheet rows 1, 3 and 4 use records 0, 1 and 2.
    ''' </summary>
    Private Function disp_zan() As Integer

        Dim i, j As Integer
        Dim y As Double

        On Error GoTo L0

        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 3

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"

        j = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 0) = gs_recname1(j)
                g_resgriddata(i + 1, 1) = gs_data(j, 0)
                g_resgriddata(i + 1, 2) = yreg(j)
                ' A prediction equal to -9.99999999E+99 leaves the residual blank instead of
                ' showing an enormous number.
                If yreg(j) = -9.99999999E+99 Then
                    g_resgriddata(i + 1, 3) = ""
                Else
                    g_resgriddata(i + 1, 3) = gs_data(j, 0) - yreg(j)
                End If
                j = j + 1
            Else
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))

            End If

        Next

        g_resgridcaption = "予測値と残差"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()

        ' Formatting starts at column 2, the predictions.
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        disp_zan = 0
        Exit Function
L0:
        i = 1
        g_message = "非線形回帰の予測値と残差表示に問題があります。(disp_zan)"
        disp_zan = i
    End Function

    Private Sub cmdRGraph1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRGraph1.Click

        On Error GoTo L1

        g_message = "残差の表示に問題があります。"

        If solvedata = 0 Then
            g_message = "最初に非線形最小2乗法ボタンで計算を実行して下さい。"
            GoTo L1
        End If

        Dim ret As Integer

        ret = disp_rgraph1()
        If ret = 1 Then
            GoTo L1
        End If

        Exit Sub

L1:
        MsgBox(g_message, 48)

    End Sub


    ''' <summary>
    ''' Draws the fitted surface over the data points; disp_rgraph2 accepts exactly three variables.
    ''' </summary>
    Private Sub cmdRGraph2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRGraph2.Click

        On Error GoTo L1

        g_message = "残差の表示に問題があります。"

        If solvedata = 0 Then
            g_message = "最初に非線形最小2乗法ボタンで計算を実行して下さい。"
            GoTo L1
        End If


        Dim ret As Integer

        ret = disp_rgraph2()
        If ret = 1 Then
            GoTo L1
        End If

        Exit Sub

L1:
        MsgBox(g_message, 48)
    End Sub


    ''' <summary>
    ''' Builds a 3D graph of the data points plus the fitted surface, with x as the first
    ''' explanatory variable, y as the second and z as the target, each axis scaled by stat_scale.
    ''' The surface is sform evaluated on a 31 × 31 grid of x and y values and stored as 30 × 30
    ''' quadrilaterals. Rows 1..n of g_3Dgraphdata are points, and the next 900 rows are quads.
    ''' </summary>
    Private Function disp_rgraph2() As Integer
        Dim i, j, k As Integer
        Dim x, y As Double
        Dim y1, y2 As Double
        Dim y3 As Double
        Dim y4 As Double
        Dim c As Double
        Dim v As Double
        Dim mmax As Integer
        Dim vmat(,) As Double
        Dim ret As Integer
        Dim [cstr](,) As String
        Dim dcolor As Double
        Dim sp As String


        On Error GoTo L1

        If gs_varnumber <> 3 Then
            g_message = "変数は3つ選んで下さい。(disp_rgraph2)"
            Return 1
        End If
        Dim vmin() As Double
        Dim vmax() As Double
        Dim vdiv() As Integer
        Dim vnd() As Double
        ReDim vmin(gs_varnumber - 1)
        ReDim vmax(gs_varnumber - 1)
        Dim xx As Double
        Dim nn As Double

        ReDim vdiv(gs_varnumber - 1)
        ReDim vnd(gs_varnumber - 1)
        Dim fmin As Double
        Dim fmax As Double

        For i = 0 To gs_varnumber - 1

            ' Finds the min and max of column i over all records, starting from record 0's value.
            xx = gs_data(0, i)
            nn = gs_data(0, i)

            For j = 0 To gs_recnumber(0) - 1
                If xx > gs_data(j, i) Then xx = gs_data(j, i)
                If nn < gs_data(j, i) Then nn = gs_data(j, i)
            Next

            If i = 0 Then
                fmin = xx
                fmax = nn
            End If

            ' stat_scale turns the range into axis settings, which are read back from gs_init,
            ' gs_end, gs_div and gs_ndiv.
            ret = stat_scale(xx, nn)
            If ret = 1 Then
                GoTo L1

            End If

            vmin(i) = gs_init
            vmax(i) = gs_end
            vdiv(i) = gs_div
            vnd(i) = gs_ndiv
        Next

        ' vmat has indices 0..30 so that each cell's far corner (i+1, k+1) exists.
        mmax = 30
        ReDim vmat(mmax, mmax)

        Dim s() As String
        Dim sd() As Double
        ReDim s(1)
        ReDim sd(1)

        g_axisdata.xmin = vmin(1)
        g_axisdata.ymin = vmin(2)
        g_axisdata.zmin = vmin(0)
        g_axisdata.xmax = vmax(1)
        g_axisdata.ymax = vmax(2)
        g_axisdata.zmax = vmax(0)
        g_axisdata.xdiv = vdiv(1)
        g_axisdata.ydiv = vdiv(2)
        g_axisdata.zdiv = vdiv(0)
        g_axisdata.xnd = vnd(1)
        g_axisdata.ynd = vnd(2)
        g_axisdata.znd = vnd(0)

        y1 = vmin(1)
        y2 = vmax(1)
        y3 = vmin(2)
        y4 = vmax(2)
        c = vmin(0)
        v = vmax(0)

        ' y holds the step along the x axis and x the step along the y axis. Example: an x axis
        ' from 0 to 60 gives y = 2, so grid column i sits at 2i.
        y = (y2 - y1) / mmax
        x = (y4 - y3) / mmax
        s(0) = "VAR" & Format(gs_vardata(1), "")
        s(1) = "VAR" & Format(gs_vardata(2), "")
        For i = 0 To mmax
            xx = y1 + i * y

            For j = 0 To mmax
                nn = y3 + j * x
                sd(0) = xx
                sd(1) = nn
                ' Only the two explanatory VAR names are substituted, because the parameters are
                ' already fixed in sform.
                sp = set_param(sform, 2, s, sd)
                vmat(i, j) = valexp(0, sp)
            Next
        Next


        g_3Dgraphcaption = "２変量散布図"
        g_3Dgraphtype = 12
        g_3Dgraphrow = gs_recnumber(0) + mmax * mmax
        g_3Dgraphcol = 15
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        For i = 0 To gs_recnumber(0) - 1
            ' Point rows: fixed values in columns 1 and 2, coordinates in columns 3 to 5, and one
            ' sixtieth of the z-axis span in column 6.
            g_3Dgraphdata(i + 1, 1) = -1
            g_3Dgraphdata(i + 1, 2) = 255
            g_3Dgraphdata(i + 1, 3) = gs_data(i, 1)
            g_3Dgraphdata(i + 1, 4) = gs_data(i, 2)
            g_3Dgraphdata(i + 1, 5) = gs_data(i, 0)
            g_3Dgraphdata(i + 1, 6) = (v - c) / 60
        Next

        j = gs_recnumber(0) + 1

        For i = 0 To mmax - 1
            xx = y1 + i * y
            For k = 0 To mmax - 1
                nn = y3 + k * x
                ' Quad rows: code 4, then the corners (i,k), (i+1,k), (i+1,k+1) and (i,k+1) as x,
                ' y, z triples in columns 3 to 14, and 0.5 in column 15.
                g_3Dgraphdata(j, 1) = 4
                g_3Dgraphdata(j, 2) = 255 * 256
                g_3Dgraphdata(j, 3) = xx
                g_3Dgraphdata(j, 4) = nn
                g_3Dgraphdata(j, 5) = vmat(i, k)

                g_3Dgraphdata(j, 6) = xx + y
                g_3Dgraphdata(j, 7) = nn
                g_3Dgraphdata(j, 8) = vmat(i + 1, k)

                g_3Dgraphdata(j, 9) = xx + y
                g_3Dgraphdata(j, 10) = nn + x
                g_3Dgraphdata(j, 11) = vmat(i + 1, k + 1)

                g_3Dgraphdata(j, 12) = xx
                g_3Dgraphdata(j, 13) = nn + x
                g_3Dgraphdata(j, 14) = vmat(i, k + 1)
                g_3Dgraphdata(j, 15) = 0.5

                j = j + 1
            Next
        Next

        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If

        g_frmView3D = New frmView3D()
        g_frmView3D.forecolormode = 2
        g_frmView3D.centermode = 0
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.graph_wframe3d = 0
        g_frmView3D.graph_disprange3d = 0
        g_frmView3D.pctGraph.Refresh()

        disp_rgraph2 = 0
        Exit Function
L1:
        g_message = "3次元グラフの描画に問題があります。(disp_rgraph2)"
        disp_rgraph2 = 1

    End Function


    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click

        txtData.Text = ""

    End Sub

    ''' <summary>
    ''' Plots the target on y against the first explanatory variable on x, with no regression line;
    ''' row 0 holds the axis labels and column 0 the record names.
    ''' </summary>
    Private Function rep_scat() As Integer
        Dim i As Integer
        Dim u(,) As Double
        Dim ww(,) As Double

        Dim v As Double
        Dim svar() As String
        Dim n As Integer
        Dim c As Integer
        Dim xdata As Double
        Dim ret As Integer
        Dim y() As Double


        On Error GoTo L0

        g_resgraphcaption = "散布図" & "　" & gs_varname(0) & "/" & gs_varname(1)

        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        g_resgraphdata(0, 1) = gs_varname(1)
        g_resgraphdata(0, 2) = gs_varname(0)

        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = gs_recname1(i - 1)
            g_resgraphdata(i, 1) = gs_data(i - 1, 1)
            g_resgraphdata(i, 2) = gs_data(i - 1, 0)
        Next

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If


        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_regline = 0 '回帰線を設定しない
        g_frmResultGraph.pctGraph.Refresh()

        rep_scat = 0
        Exit Function
L0:
        rep_scat = 1

    End Function


    ''' <summary>
    ''' Plots the raw selection without needing a fit: two variables give a 2D scatter and three
    ''' give a 3D scatter, while any other count ends without a message.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click

        On Error GoTo L1

        g_message = "処理できません。"
        Dim ret As Integer
        Dim dtype As Integer

        dtype = 4
        ret = stat_makedata(dtype)
        If ret = 1 Then
            GoTo L1
        End If

        If gs_varnumber = 2 Then
            ret = rep_scat()
            If ret = 1 Then
                GoTo L1
            End If
        ElseIf gs_varnumber = 3 Then
            ret = rep_scat3D()
            If ret = 1 Then
                GoTo L1
            End If
        End If

        Exit Sub

L1:
        MsgBox(g_message, 48)

    End Sub

    ''' <summary>
    ''' Fills g_3Dgraphdata for graph type 5 with one row per record, columns ordered first
    ''' explanatory, second explanatory, target, matching the axes disp_rgraph2 uses.
    ''' </summary>
    Private Function rep_scat3D() As Integer


        On Error GoTo L0
        g_message = "グラフの設定に問題があります。(rep_scat3D)"

        g_3Dgraphtype = 5
        g_3Dgraphrow = gs_recnumber(0)
        g_3Dgraphcol = gs_varnumber
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        Dim i As Integer

        For i = 0 To g_3Dgraphrow - 1
            g_3Dgraphdata(i + 1, 0) = gs_recname1(i)
        Next

        g_3Dgraphdata(0, 1) = gs_varname(1)
        g_3Dgraphdata(0, 2) = gs_varname(2)
        g_3Dgraphdata(0, 3) = gs_varname(0)


        For i = 0 To g_3Dgraphrow - 1
            g_3Dgraphdata(i + 1, 1) = gs_data(i, 1)
            g_3Dgraphdata(i + 1, 2) = gs_data(i, 2)
            g_3Dgraphdata(i + 1, 3) = gs_data(i, 0)
        Next

        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If

        g_frmView3D = New frmView3D()
        g_frmView3D.forecolormode = 2
        g_frmView3D.pctGraph.Refresh()

        Return 0
L0:
        rep_scat3D = 1

    End Function

    ''' <summary>
    ''' Replaces any open frmMSquare with a fresh instance.
    ''' </summary>
    Private Sub cmdOld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOld.Click

        If Not IsNothing(g_frmMSquare) Then
            g_frmMSquare.Dispose()
        End If

        g_frmMSquare = New frmMSquare()

    End Sub

    Private Sub cmbVarName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVarName.SelectedIndexChanged

        ' Appends the chosen column as a quoted token: "003-Height" becomes '003Height' (the first
        ' three characters plus everything after the dash), which is the form cmdNLinear_Click
        ' rewrites to VAR3.
        txtData.Text = txtData.Text + "'" & SLeft(cmbVarName.Text, 3) & SRight(cmbVarName.Text, Len(cmbVarName.Text) - 4) & "'"

    End Sub

    ''' <summary>
    ''' Narrows the list to the variables of the current gs_ selection, using the same "NNN-name"
    ''' labels as at load. If the selection arrays are not ready, the error handler shows the prompt
    ''' to select variables first.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click

        On Error GoTo L0

        g_message = "先に変数選択をする必要があります。"
        Dim i As Integer

        cmbVarName.Items.Clear()
        For i = 0 To gs_varnumber - 1
            If g_grid(g_currentpage, 0, gs_vardata(i)) = "" Then
                cmbVarName.Items.Add(Format(gs_vardata(i), "000") + "-var" + Format(gs_vardata(i), ""))
            Else
                cmbVarName.Items.Add(Format(gs_vardata(i), "000") & "-" & g_grid(g_currentpage, 0, gs_vardata(i)))
            End If
        Next
        cmbVarName.Text = ""

        Exit Sub
L0:
        cmbVarName.Text = ""
        MsgBox(g_message, 48)

    End Sub

    ''' <summary>
    ''' Prepares the data that stat_makedata(100) loaded for prediction. With chkTarget checked, the
    ''' new selection must have the same variable count as the fit, and column 0 is the observed
    ''' target. Unchecked, there is no target column and one variable fewer is expected. Example: a
    ''' fit with a target and 2 explanatory variables (org_varnumber 3) expects 2 variables
    ''' unchecked and 3 checked.
    ''' </summary>
    Private Function reset_data() As Integer
        Dim i, j As Integer
        Dim v As Double
        Dim n As Integer
        Dim targetexist As Integer


        On Error GoTo L0

        n = gs_recnumber(0)

        If chkTarget.Checked = False Then

            If gs_varnumber <> org_varnumber - 1 Then
                g_message = "元のデータと変数の数が違います。"
                Return 1
            End If
        Else
            If gs_varnumber <> org_varnumber Then
                g_message = "元のデータと変数の数が違います。"
                Return 1
            End If
        End If

        ReDim use(n - 1)

        For i = 0 To n - 1
            use(i) = 1
        Next

        If chkTarget.Checked = False Then
            targetexist = 0
        Else
            targetexist = 1
        End If

        ' Explanatory columns start at 1 when there is a target and at 0 when there is none;
        ' targetexist is that offset.
        newvar = org_varnumber - 1

        ReDim ynew(n - 1)
        ReDim xnew(n - 1, newvar - 1)

        For i = 0 To n - 1
            ynew(i) = gs_data(i, 0)
            For j = 0 To newvar - 1
                ' A blank explanatory cell marks the record unusable and skips its remaining
                ' columns, which stay 0 in xnew.
                If gs_data(i, j + targetexist) = "" Then
                    use(i) = 0
                    Exit For
                End If
                xnew(i, j) = gs_data(i, j + targetexist)
            Next
        Next

        reset_data = 0
        Exit Function
L0:
        i = 1
        g_message = "元データと構造が違う可能性があります。(reset_data)"
        reset_data = i

    End Function

    Private Sub cmdERScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdERScat.Click

        On Error GoTo L1

        g_message = "残差の表示に問題があります。"

        If solvedata = 0 Then
            g_message = "最初に非線形最小2乗法ボタンで計算を実行して下さい。"
            GoTo L1
        End If


        Dim ret As Integer

        ret = disp_scat()
        If ret = 1 Then
            GoTo L1
        End If


        Exit Sub

L1:
        MsgBox(g_message, 48)

    End Sub

    ''' <summary>
    ''' Scatter with the predicted yreg on x and the observed target on y, one row per fitted
    ''' record.
    ''' </summary>
    Private Function disp_scat() As Integer

        Dim i, j As Integer
        Dim y As Double

        On Error GoTo L0

        g_resgraphcaption = "散布図（実測値／予測値）"

        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        For i = 0 To gs_recnumber(0) - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            g_resgraphdata(i + 1, 1) = yreg(i)
            g_resgraphdata(i + 1, 2) = gs_data(i, 0)
        Next

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If

        g_frmResultGraph = New frmResultGraph


        disp_scat = 0
        Exit Function
L0:
        i = 1
        g_message = "非線形回帰の予測値と実測値のグラフ表示に問題があります。(disp_scat)"
        disp_scat = i
    End Function

    ''' <summary>
    ''' Scatter of the target against the single explanatory variable. The value 3, sform and the
    ''' explanatory VAR name are also placed in g_integer(1) and g_string(0..1) before the graph
    ''' form is created.
    ''' </summary>
    Private Function disp_rgraph1() As Integer

        Dim i As Integer
        Dim j As Integer
        Dim s As String

        On Error GoTo L0

        If gs_varnumber <> 2 Then
            g_message = "変数は2つ選んで下さい。(disp_rgraph1)"
            Return 1
        End If


        g_resgraphcaption = "散布図（目的変数／説明変数）"

        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        For i = 0 To gs_recnumber(0) - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            g_resgraphdata(i + 1, 1) = gs_data(i, 1)
            g_resgraphdata(i + 1, 2) = gs_data(i, 0)
        Next


        g_integer(1) = 3
        g_string(0) = sform
        g_string(1) = "VAR" & Format(gs_vardata(1), "")

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If

        g_frmResultGraph = New frmResultGraph

        disp_rgraph1 = 0
        Exit Function
L0:
        i = 1
        g_message = "非線形回帰の1変数散布図の表示に問題があります。(disp_rgraph1)"
        disp_rgraph1 = i
    End Function

    ''' <summary>
    ''' Predicts from the last fit on newly selected data: the data is loaded with type 100, checked
    ''' and copied by reset_data, then tabulated by disp_zan_new.
    ''' </summary>
    Private Sub cmdNewPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewPredict.Click

        On Error GoTo L1

        g_message = "処理できません。"
        Dim ret As Integer
        Dim dtype As Integer

        dtype = 100
        solvedata = 0
        ret = stat_makedata(dtype)
        If ret = 1 Then
            GoTo L1
        End If

        ret = reset_data()
        If ret = 1 Then
            GoTo L1
        End If

        ret = disp_zan_new()
        If ret = 1 Then
            GoTo L1
        End If


        Exit Sub
L1:
        MsgBox(g_message, 48)

    End Sub

    ''' <summary>
    ''' Evaluates sform for each new record. Without a target it shows only predictions; with
    ''' chkTarget checked it also shows observed values, residuals and an R^2 over records that have
    ''' both a prediction and a non-blank target. Records with use = 0 get a blank prediction.
    ''' </summary>
    Private Function disp_zan_new() As Integer

        Dim i, j As Integer
        Dim cnt As Integer
        Dim yy() As Object
        Dim y As Double
        Dim s As String
        Dim svar As String
        Dim s1 As String

        Dim xsum As Double
        Dim ysum As Double
        Dim x2sum As Double
        Dim y2sum As Double
        Dim xysum As Double
        Dim delta1 As Double
        Dim delta2 As Double
        Dim delta3 As Double

        Dim mcorrel2 As Double


        Dim vvar() As String
        Dim vsolv() As Double


        On Error GoTo L0

        ' Reloads the type-100 data, so gs_data and gs_recname1 are current for the rows read
        ' below.
        i = stat_makedata(100)
        If i = 1 Then
            GoTo L0
        End If

        Dim nvar As Integer
        Dim nrec As Integer

        nvar = newvar
        nrec = g_rownumber(g_currentpage)

        ReDim yy(nrec - 1)
        If chkTarget.Checked = False Then

            g_resgridrow = nrec
            g_resgridcol = 1

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "予測値"

            ReDim yy(nrec - 1)

            ReDim vvar(nvar - 1)
            ReDim vsolv(nvar - 1)

            ' The VAR names are built from the new selection's column numbers, so they match the
            ' names left in sform only where those numbers equal the fit's.
            For i = 0 To nvar - 1
                vvar(i) = "VAR" & Format(gs_vardata(i), "")
            Next

            For i = 0 To nrec - 1
                If use(i) = 0 Then
                    yy(i) = ""
                Else

                    s1 = sform
                    For j = 0 To nvar - 1
                        vsolv(j) = xnew(i, j)
                    Next

                    s = set_param(s1, nvar, vvar, vsolv)

                    yy(i) = valexp(0, s)
                End If
            Next

            For i = 0 To nrec - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                If use(i) = 0 Then
                    g_resgriddata(i + 1, 1) = ""
                Else
                    g_resgriddata(i + 1, 1) = yy(i)
                End If
            Next
        Else

            g_resgridrow = nrec
            g_resgridcol = 4

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "実測値"
            g_resgriddata(0, 2) = "予測値"
            g_resgriddata(0, 3) = "残差"

            xsum = 0
            ysum = 0
            x2sum = 0
            y2sum = 0
            xysum = 0

            cnt = 0

            ReDim yy(nrec - 1)

            ReDim vvar(nvar - 1)
            ReDim vsolv(nvar - 1)

            For i = 0 To nvar - 1
                ' With a target, column 0 is skipped and the names start from the first
                ' explanatory column.
                vvar(i) = "VAR" & Format(gs_vardata(i + 1), "")
            Next

            For i = 0 To nrec - 1
                If use(i) = 0 Then
                    yy(i) = ""
                Else

                    s1 = sform
                    For j = 0 To nvar - 1
                        vsolv(j) = xnew(i, j)
                    Next

                    s = set_param(s1, nvar, vvar, vsolv)

                    yy(i) = valexp(0, s)
                    If gs_data(i, 0) <> "" Then
                        ysum = ysum + gs_data(i, 0)
                        y2sum = y2sum + gs_data(i, 0) ^ 2
                        xsum = xsum + yy(i)
                        x2sum = x2sum + yy(i) ^ 2
                        xysum = xysum + gs_data(i, 0) * yy(i)
                        cnt = cnt + 1
                    End If
                End If
            Next

            ' Uses population moments: the means, then the variances and covariance of predicted
            ' (x) and observed (y) values. mcorrel2 is their correlation, and its square is shown
            ' as R^2; cnt = 0 leaves R^2 blank.
            If cnt > 0 Then
                xsum = xsum / cnt
                x2sum = x2sum / cnt - xsum ^ 2
                ysum = ysum / cnt
                y2sum = y2sum / cnt - ysum ^ 2
                xysum = xysum / cnt - xsum * ysum
                mcorrel2 = xysum / (x2sum * y2sum) ^ 0.5
            End If

            For i = 0 To nrec - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                ' A residual is shown only where both an observed value and a prediction exist.
                If gs_data(i, 0) <> "" And CStr(yy(i)) <> "" Then
                    g_resgriddata(i + 1, 1) = gs_data(i, 0)
                    g_resgriddata(i + 1, 2) = yy(i)
                    g_resgriddata(i + 1, 3) = gs_data(i, 0) - yy(i)
                Else
                    g_resgriddata(i + 1, 1) = gs_data(i, 0)
                    g_resgriddata(i + 1, 2) = yy(i)
                    g_resgriddata(i + 1, 3) = ""

                End If
            Next

            g_resgriddata(0, 4) = "R^2"
            If cnt > 0 Then
                g_resgriddata(1, 4) = Format(mcorrel2 ^ 2, "0.000")
            Else
                g_resgriddata(1, 4) = ""
            End If
        End If

        g_resgridautodecimal = False

        g_resgridcaption = "新データの予測"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()

        ' Formatting starts at the prediction column, which is column 2 with a target and column 1
        ' without.
        If chkTarget.Checked Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        End If


        disp_zan_new = 0
        Exit Function
L0:
        g_message = "新データの予測に問題があります。(disp_zan_new)"
        disp_zan_new = 1

    End Function
End Class
