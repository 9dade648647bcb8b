' Fits one target y (column 0 of gs_data) against one explanatory x (column 1) with the model
' picked in cmbModel, and shows estimates, residuals, graphs and predictions for new data. Each
' button handler runs the same sequence: Stat.stat_makedata, then set_regdata to build a working
' design, then a fit, then a display routine. The linear, polynomial, log, power and exponential
' forms are solved in closed form by set_regvar. The two three-parameter growth curves are fitted
' iteratively by set_solver, with the logistic one first seeded by the random search in
' minsq_mcmc. The fields breg, bstd, yreg, npar, selmodel and mcorrel carry the last fit between
' handlers, and solvedata blocks residual and graph output for the iterative models until one has
' been fitted.
Option Compare Text

Public Class frmSt_NLinear
    ''' <summary>
    ''' Index of the last combo entry, the free-form y=f(x) model; model and formula are sized
    ''' 0..maxmenu, and handlers test selmodel against this value to skip fitting.
    ''' </summary>
    Dim maxmenu As Integer
    ''' <summary>
    ''' Combo index read at the start of each fitting handler; set_regdata, set_regvar, the display
    ''' routines and reset_data all branch on it, so it must be set before any of them run.
    ''' </summary>
    Dim selmodel As Integer
    ''' <summary>
    ''' Display names, parallel to formula and indexed by selmodel.
    ''' </summary>
    Dim model() As String
    ''' <summary>
    ''' Formula text per model; besides the label, cmdReg_Click strips its "y=" to build the
    ''' fitted-equation string, and disp_regvar prints it as the grid's corner header.
    ''' </summary>
    Dim formula() As String
    ''' <summary>
    ''' Column count of gdata: 2 for single-x models, degree+1 for the polynomial; column 0 is y and
    ''' columns 1..varnumber-1 are the regressors.
    ''' </summary>
    Dim varnumber As Integer
    Dim varname() As String
    ''' <summary>
    ''' Working copy of gs_data after the model's transform, e.g. log x in column 1 for the log
    ''' model; set_regvar reads only this and gs_data.
    ''' </summary>
    Dim gdata(,) As Double
    ''' <summary>
    ''' Fitted coefficients. For models 0-4 breg(0) is the intercept and breg(1..) the slopes, so in
    ''' y=a*x+b the value of a is breg(1); for models 5 and 6 breg(0..2) are a, b and c.
    ''' </summary>
    Dim breg() As Double
    ''' <summary>
    ''' Prediction per record, on the original y scale once set_regvar or set_solver finishes.
    ''' </summary>
    Dim yreg() As Double
    ''' <summary>
    ''' Pearson correlation between yreg and observed y; the result grid shows it as R and its
    ''' square as R^2.
    ''' </summary>
    Dim mcorrel As Double

    ''' <summary>
    ''' Number of fitted parameters: 2 for models 0 and 2-4, degree+1 for the polynomial, 3 for
    ''' models 5 and 6; it sizes the result grid.
    ''' </summary>
    Dim npar As Integer
    ''' <summary>
    ''' Becomes 1 after an iterative fit of model 5 or 6 and returns to 0 when set_regvar replaces
    ''' breg and yreg.
    ''' </summary>
    Dim solvedata As Integer

    ''' <summary>
    ''' Standard error of each breg entry, same indexing as breg.
    ''' </summary>
    Dim bstd() As Double
    ''' <summary>
    ''' gs_varnumber captured at the last fit; reset_data compares the new data's column count
    ''' against it.
    ''' </summary>
    Dim org_varnumber As Integer

    ''' <summary>
    ''' Per-record flag for new-data prediction: 1 means predict, 0 means the x cell was treated as
    ''' blank.
    ''' </summary>
    Dim use() As Integer
    ''' <summary>
    ''' Number of regressor columns in xnew: 1, or the polynomial degree.
    ''' </summary>
    Dim newvar As Integer
    ''' <summary>
    ''' Object rather than Double so a blank entry can be stored as an empty string.
    ''' </summary>
    Dim ynew() As Object
    ''' <summary>
    ''' Regressor values for new data, transformed the same way as gdata for the chosen model.
    ''' </summary>
    Dim xnew(,) As Double

    ''' <summary>
    ''' Constructing the form attaches it to g_frmMDIAnalysis and shows it immediately, so creating
    ''' an instance is all a caller does to open it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub

    ''' <summary>
    ''' Clears the global handle so other code sees the form is gone.
    ''' </summary>
    Private Sub frmSt_NLinear_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        g_frmSt_NLinear = Nothing
    End Sub

    ''' <summary>
    ''' Docks the form to the top-right of the MDI parent with a 25-pixel margin, then fills the
    ''' model list.
    ''' </summary>
    Private Sub frmSt_NLinear_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 0
        Left = g_frmMDIAnalysis.Width - Width - 25

        maxmenu = 7
        ReDim model(maxmenu)
        ReDim formula(maxmenu)

        model(0) = "1次近似"            : formula(0) = "y=a*x+b"
        model(1) = "多項式近似"         : formula(1) = "y=a1*x+a2*x^2+…+a0"
        model(2) = "対数近似"           : formula(2) = "y=a*log(x)+b"
        model(3) = "べき乗近似"         : formula(3) = "y=b*x^a"
        model(4) = "指数近似"           : formula(4) = "y=b*exp(a*x)"
        model(5) = "ロジスティック近似" : formula(5) = "y=a/(1+b*exp(-c*x))"
        model(6) = "負の指数成長近似"   : formula(6) = "y=a*(1-exp(-b*(x-c)))"
        ' The free-form entry sits at maxmenu so its combo index equals maxmenu, the value the
        ' handlers check.
        model(maxmenu) = "その他の近似" : formula(maxmenu) = "y=f(x)"
        cmbModel.Items.Clear()
        For i = 0 To maxmenu
            cmbModel.Items.Add(model(i))
        Next i
        cmbModel.Text = model(0)
        lblFormula.Text = formula(0)

        ' No iterative fit exists yet, so residual and graph buttons refuse models 5 and 6 until
        ' cmdReg_Click has run.
        solvedata = 0
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()

    End Sub

    ''' <summary>
    ''' The loop picks formula(SelectedIndex); an index of -1 matches nothing and leaves the label
    ''' as it was.
    ''' </summary>
    Private Sub cmbModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbModel.SelectedIndexChanged
        For i = 0 To maxmenu
            If cmbModel.SelectedIndex = i Then
                lblFormula.Text = formula(i)
                Exit For
            End If
        Next i

        ' Choosing the free-form model replaces any open frmMSquare_New with a fresh one; this
        ' form does no fitting for that index.
        If cmbModel.SelectedIndex = maxmenu Then
            If Not IsNothing(g_frmMSquare_New) Then g_frmMSquare_New.Dispose()
            g_frmMSquare_New = New frmMSquare_New()
        End If
    End Sub


    ''' <summary>
    ''' Fit handler: prepares data, fits the selected model, shows the estimate grid and writes the
    ''' equation with numbers filled in to txtResult; for models 5 and 6 it also sets solvedata.
    ''' </summary>
    Private Sub cmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReg.Click

        On Error GoTo err_Renamed
        g_message = "非線形回帰の計算に問題があります。"

        Dim i, ret As Integer
        Dim seq As String
        Dim spar() As String
        Dim paramexpr As String
        Dim strformula As String

        ' A return of 1 aborts to the message box with whatever text is then in g_message.
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo err_Renamed

        selmodel = cmbModel.SelectedIndex
        ' The free-form model is handled by frmMSquare_New, so this handler leaves silently.
        If selmodel = maxmenu Then Exit Sub
        If selmodel < 0 Or selmodel > maxmenu Then GoTo err_Renamed

        org_varnumber = gs_varnumber

        ret = set_regdata()
        If ret = 1 Then GoTo err_Renamed

        ' Builds the polynomial template from npar; for npar=3 this gives "a0+a1*x^1+a2*x^2".
        If selmodel = 1 Then
            paramexpr = "a0"
            For i = 1 To npar - 1
                paramexpr = paramexpr + "+a" + Format(i) + "*x^" + Format(i)
            Next i
            txtResult.Text = paramexpr
        Else
            ' Keeps the formula without its two-character "y=" prefix, so "y=a*log(x)+b" becomes
            ' "a*log(x)+b".
            txtResult.Text = SRight(lblFormula.Text, Len(lblFormula.Text) - 2)
        End If

        ' Models 0-4 are linear in their parameters after set_regdata's transform and need no
        ' iteration.
        If selmodel <= 4 Then '数値計算をしない公式に当てはめる非線形近似
            ret = set_regvar()
            If ret = 1 Then GoTo err_Renamed
            ret = disp_regvar()
            If ret = 1 Then GoTo err_Renamed
        ElseIf selmodel = 5 Then 'ロジスティック近似
            ' spar holds the parameter names substituted by set_param, and breg receives the
            ' starting values that the search then refines in place.
            ReDim spar(npar - 1)
            ReDim breg(npar - 1)
            Dim org_varname() As String
            ReDim org_varname(gs_varnumber - 1)

            Dim maxx As Double
            maxx = 0.0#
            ' maxx is the largest x; it seeds a and b below.
            For i = 0 To gs_recnumber(0) - 1
                If maxx < gs_data(i, 1) Then maxx = gs_data(i, 1)
            Next i

            ' Data columns are referred to as "VAR" plus their column number, so the x column in
            ' the expression becomes a name that set_param later replaces with each record's
            ' value.
            For i = 0 To gs_varnumber - 1
                org_varname(i) = "VAR" + Format(gs_vardata(i), "")
            Next i
            seq = "a/(1+b*exp(-c*" + org_varname(1) + "))"
            seq = set_expr(seq)
            spar(0) = "A" : spar(1) = "B" : spar(2) = "C"
            ' Starting point for the logistic: a = largest x, b = half of it, c = 0.5; for x up to
            ' 40 this gives a=40 and b=20.
            breg(0) = maxx : breg(1) = maxx / 2 : breg(2) = 0.5
            ' minsq_mcmc writes its best point back into the elements of breg, so set_solver
            ' starts from the searched values rather than from the seeds.
            ret = minsq_mcmc(seq, 3, spar, breg)
            If ret = 1 Then GoTo err_Renamed
            ret = set_solver(seq, 3, spar, breg)
            If ret = 1 Then GoTo err_Renamed
            ret = disp_regvar()
            If ret = 1 Then GoTo err_Renamed

            ' Lets cmdZan, cmdERScat and cmdRGraph reuse this fit's yreg and breg for models 5 and
            ' 6.
            solvedata = 1
        ElseIf selmodel = 6 Then '負の指数成長近似
            ReDim spar(npar - 1)
            ReDim breg(npar - 1)
            Dim org_varname() As String
            ReDim org_varname(gs_varnumber - 1)

            Dim maxx, maxy, minx, sumy As Double
            maxy = 0.0#
            minx = 10 ^ 10 : sumy = 0.0#
            For i = 0 To gs_recnumber(0) - 1
                ' maxy is the largest target (column 0) and becomes the start for a. maxx and minx
                ' are the largest and smallest x (column 1); maxx starts at 0.
                If maxy < gs_data(i, 0) Then maxy = gs_data(i, 0)
                If maxx < gs_data(i, 1) Then maxx = gs_data(i, 1)
                If minx > gs_data(i, 1) Then minx = gs_data(i, 1)
                sumy = sumy + gs_data(i, 1)
            Next i
            sumy = sumy / gs_recnumber(0)

            For i = 0 To gs_varnumber - 1
                org_varname(i) = "VAR" + Format(gs_vardata(i), "")
            Next i
            seq = "a*(1-exp(-b*(" + org_varname(1) + "-c)))"
            seq = set_expr(seq)
            spar(0) = "A" : spar(1) = "B" : spar(2) = "C"
            ' Starting point for the negative exponential growth curve: a = largest y, b = 4
            ' divided by the x range, c = 0.9 times the smallest x; x from 10 to 50 gives b=0.1
            ' and c=9.
            breg(0) = maxy : breg(1) = 4 / (maxx - minx) : breg(2) = 0.9 * minx
            ' Model 6 skips the random search and goes straight to set_solver from these starting
            ' values.
            ret = set_solver(seq, 3, spar, breg)
            If ret = 1 Then GoTo err_Renamed
            ret = disp_regvar()
            If ret = 1 Then GoTo err_Renamed

            solvedata = 1
        End If

        ' Replaces each parameter letter in the template with its fitted value in parentheses.
        strformula = txtResult.Text
        If selmodel = 1 Then
            ' Runs from the highest index down, so "a10" is replaced before "a1"; in the other
            ' order the a1 replacement would also hit the first two characters of a10.
            For i = npar - 1 To 0 Step -1
                strformula = change_string(strformula, "a" + Format(i, ""), "(" + Format(breg(i), "") + ")")
            Next i
        ElseIf selmodel = 0 Or selmodel = 2 Or selmodel = 3 Or selmodel = 4 Then
            ' For models 0 and 2-4, a is the slope breg(1) and b the intercept breg(0); for models
            ' 3 and 4 that intercept is on the log scale, the value disp_regvar labels log(b).
            strformula = change_string(strformula, "a", "(" + Format(breg(1), "") + ")")
            strformula = change_string(strformula, "b", "(" + Format(breg(0), "") + ")")
        ElseIf selmodel = 5 Or selmodel = 6 Then
            ' Models 5 and 6 store a, b and c in breg(0), breg(1) and breg(2) in that order.
            strformula = change_string(strformula, "a", "(" + Format(breg(0), "") + ")")
            strformula = change_string(strformula, "b", "(" + Format(breg(1), "") + ")")
            strformula = change_string(strformula, "c", "(" + Format(breg(2), "") + ")")
        End If
        txtResult.Text = strformula
        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Copies column 0 (y) and column 1 (x) of gs_data into gdata with the selected model's
    ''' transform and sets varnumber, npar and varname. Returns 0 on success and 1 with g_message
    ''' set on failure. Math.Log of zero or a negative value yields -Infinity or NaN rather than
    ''' raising, so such input is not caught here.
    ''' </summary>
    Public Function set_regdata() As Integer

        On Error GoTo err_Renamed
        varnumber = 2
        ' Default shape for the two-column models; the polynomial and growth branches re-dimension
        ' it.
        ReDim gdata(gs_recnumber(0) - 1, varnumber - 1)
        ReDim varname(varnumber - 1)

        Dim i, j As Integer
        If selmodel = 0 Then '1次近似
            npar = 2
            For i = 0 To gs_recnumber(0) - 1
                gdata(i, 0) = gs_data(i, 0)
                gdata(i, 1) = gs_data(i, 1)
            Next i
            varname(0) = gs_varname(0)
            varname(1) = gs_varname(1)
        ElseIf selmodel = 2 Then '対数近似
            npar = 2
            For i = 0 To gs_recnumber(0) - 1
                gdata(i, 0) = gs_data(i, 0)
                ' Log model: only x is transformed, so a plain linear fit of y on log x gives a
                ' and b directly.
                gdata(i, 1) = Math.Log(gs_data(i, 1))
            Next i
            varname(0) = gs_varname(0)
            varname(1) = "Log(" & gs_varname(1) & ")"
        ElseIf selmodel = 3 Then 'べき乗近似
            npar = 2
            For i = 0 To gs_recnumber(0) - 1
                ' Power model: log y = log b + a*log x, so both columns are logged.
                gdata(i, 0) = Math.Log(gs_data(i, 0))
                gdata(i, 1) = Math.Log(gs_data(i, 1))
            Next i
            varname(0) = gs_varname(0)
            varname(1) = gs_varname(1)
        ElseIf selmodel = 4 Then '指数近似
            npar = 2
            For i = 0 To gs_recnumber(0) - 1
                ' Exponential model: log y = log b + a*x, so only y is logged.
                gdata(i, 0) = Math.Log(gs_data(i, 0))
                gdata(i, 1) = gs_data(i, 1)
            Next i
            varname(0) = gs_varname(0)
            varname(1) = gs_varname(1)
        ElseIf selmodel = 1 Then '多項式近似
            ' Degree comes from txtDim; Val returns 0 for non-numeric text, which gives varnumber
            ' 1 and fails the range check, and a fractional value is rounded when assigned to the
            ' Integer.
            varnumber = Val(txtDim.Text) + 1
            npar = varnumber
            If varnumber < 2 Or varnumber > 11 Then
                g_message = "次数は1～10の範囲です。(set_tsdata)"
                Return 1
            End If
            ReDim gdata(gs_recnumber(0) - 1, varnumber - 1)
            ReDim varname(varnumber - 1)

            varname(0) = gs_varname(0)
            varname(1) = gs_varname(1)
            ' Names the extra columns after the power of x, e.g. "x^2" and "x^3" for degree 3.
            For j = 2 To varnumber - 1
                varname(j) = varname(1) + "^" + Format(j, "")
            Next j

            For i = 0 To gs_recnumber(0) - 1
                gdata(i, 0) = gs_data(i, 0)
                gdata(i, 1) = gs_data(i, 1)
            Next i
            ' Column j holds x^j; for degree 3 a record with x=2 gets columns 1 to 3 equal to 2, 4
            ' and 8.
            For j = 2 To varnumber - 1
                For i = 0 To gs_recnumber(0) - 1
                    gdata(i, j) = gdata(i, 1) ^ j
                Next i
            Next j
        ElseIf selmodel = 5 Or selmodel = 6 Then 'ロジステック近似 負の指数成長近似
            ' The growth curves keep raw x and y; their nonlinearity is handled by set_solver.
            varnumber = 2
            npar = 3
            ReDim gdata(gs_recnumber(0) - 1, varnumber - 1)
            ReDim varname(1)

            For i = 0 To gs_recnumber(0) - 1
                gdata(i, 0) = gs_data(i, 0)
                gdata(i, 1) = gs_data(i, 1)
            Next i
            varname(0) = gs_varname(0)
            varname(1) = gs_varname(1)
        End If

        Return 0
err_Renamed:
        Dim ret As Integer = 1
        g_message = "変数の書き換えに問題があります。(set_regdata)"
        Return ret
    End Function

    ''' <summary>
    ''' Ordinary least squares on gdata. It builds a design Psi with a column of ones for the
    ''' intercept, solves the normal equations for breg, and derives residual-weighted sandwich
    ''' standard errors into bstd. It then back-transforms predictions for models 3 and 4 and sets
    ''' mcorrel. Returns 0 or 1.
    ''' </summary>
    Private Function set_regvar() As Integer

        On Error GoTo err_Renamed

        Dim i, j, k, jj, kk, ret, ncase As Integer
        ncase = gs_recnumber(0)

        Dim sumx, sumxy As Double
        Dim Ax() As Double
        ReDim Ax(varnumber - 1)
        Dim Varx(,) As Double
        ReDim Varx(varnumber - 1, varnumber - 1)

        ' Column means and the sample covariance matrix of gdata with the n-1 divisor; Varx(j,k) =
        ' Σx_j·x_k/(n-1) - mean_j·mean_k·n/(n-1).
        For j = 0 To varnumber - 1
            sumx = 0.0#
            For i = 0 To ncase - 1
                sumx = sumx + gdata(i, j)
            Next i
            Ax(j) = sumx / ncase
        Next j
        For j = 0 To varnumber - 1
            For k = 0 To varnumber - 1
                sumxy = 0.0#
                For i = 0 To ncase - 1
                    sumxy = sumxy + gdata(i, j) * gdata(i, k)
                Next i
                Varx(j, k) = sumxy / (ncase - 1) - Ax(j) * Ax(k) * ncase / (ncase - 1)
            Next k
        Next j

        Dim Psi(,) As Double
        ReDim Psi(ncase - 1, varnumber - 1)
        Dim S11(,) As Double
        ReDim S11(varnumber - 1, varnumber - 1)
        Dim S10(), S10_hat(), S10_anti_hat(,) As Double
        ReDim S10(varnumber - 1)
        ReDim S10_anti_hat(varnumber - 1, varnumber - 1)
        ReDim S10_hat(varnumber - 1)
        ' Column 0 of gdata is y, so the design replaces it with ones; breg(0) then becomes the
        ' intercept.
        For j = 0 To varnumber - 1
            For i = 0 To ncase - 1
                If j = 0 Then
                    Psi(i, 0) = 1.0#
                Else
                    Psi(i, j) = gdata(i, j)
                End If
            Next i
        Next j

        ' S11 = Psi'Psi, the left side of the normal equations.
        For j = 0 To varnumber - 1
            For k = 0 To varnumber - 1
                S11(j, k) = 0.0#
                For i = 0 To ncase - 1
                    S11(j, k) = S11(j, k) + Psi(i, j) * Psi(i, k)
                Next i
            Next k
        Next j

        ' S10 = Psi'y, with y taken from gdata column 0, which is log y for models 3 and 4.
        For j = 0 To varnumber - 1
            S10(j) = 0.0#
            For i = 0 To ncase - 1
                S10(j) = S10(j) + Psi(i, j) * gdata(i, 0)
            Next i
        Next j

        ' A zero return from mat_inv is treated as failure.
        ret = mat_inv(S11, varnumber, S10_anti_hat)
        If ret = 0 Then GoTo err_Renamed

        ' breg = (Psi'Psi)^-1·Psi'y; for the two points (0,1) and (1,3) this gives intercept 1 and
        ' slope 2.
        For j = 0 To varnumber - 1
            S10_hat(j) = 0.0#
            For k = 0 To varnumber - 1
                S10_hat(j) = S10_hat(j) + S10_anti_hat(j, k) * S10(k)
            Next k
        Next j

        ' breg is about to be overwritten by a closed-form fit, so an earlier iterative result no
        ' longer counts.
        solvedata = 0
        ReDim breg(varnumber - 1)
        For i = 0 To varnumber - 1
            breg(i) = S10_hat(i)
        Next i

        ' Predictions at this point are on the fitted scale: log y for models 3 and 4.
        ReDim yreg(ncase - 1)
        For i = 0 To ncase - 1
            yreg(i) = 0.0#
            For j = 0 To varnumber - 1
                yreg(i) = yreg(i) + breg(j) * Psi(i, j)
            Next j
        Next i

        Dim S22(,) As Double
        ReDim S22(varnumber - 1, varnumber - 1)
        Dim S21_hat(,) As Double
        ReDim S21_hat(varnumber - 1, varnumber - 1)
        ReDim bstd(varnumber - 1)

        ' Middle of the sandwich: Σ psi_j·psi_k·e^2 over records, divided by n minus the number of
        ' coefficients.
        For j = 0 To varnumber - 1
            For k = 0 To varnumber - 1
                S22(j, k) = 0.0#
                For i = 0 To ncase - 1
                    S22(j, k) = S22(j, k) + Psi(i, j) * Psi(i, k) * (gdata(i, 0) - yreg(i)) ^ 2
                Next i
                S22(j, k) = S22(j, k) / (ncase - (varnumber - 1) - 1)
            Next k
        Next j
        ' S21_hat = n·(Psi'Psi)^-1·S22·(Psi'Psi)^-1, and the square roots of its diagonal become
        ' the standard errors.
        For j = 0 To varnumber - 1
            For k = 0 To varnumber - 1
                S21_hat(j, k) = 0.0#
                For jj = 0 To varnumber - 1
                    For kk = 0 To varnumber - 1
                        S21_hat(j, k) = S21_hat(j, k) + S10_anti_hat(j, jj) * S22(jj, kk) * S10_anti_hat(k, kk)
                    Next kk
                Next jj
                S21_hat(j, k) = S21_hat(j, k) * ncase
            Next k
        Next j
        For j = 0 To varnumber - 1
            bstd(j) = S21_hat(j, j) ^ 0.5
        Next j

        ' Returns predictions for the power and exponential models to the original y scale so they
        ' compare with gs_data column 0.
        If selmodel = 3 Then 'べき乗近似
            For i = 0 To ncase - 1
                yreg(i) = Math.Exp(yreg(i))
            Next i
        ElseIf selmodel = 4 Then '指数近似
            For i = 0 To ncase - 1
                yreg(i) = Math.Exp(yreg(i))
            Next i
        End If
        ' sumy and sumy2 accumulate predictions, while sumyreg and sumyreg2 accumulate observed y
        ' from gs_data.
        Dim sumy, sumyreg, sumy2, sumyreg2, sumreg As Double
        Dim svy, svyreg, scov As Double
        sumy = 0.0#
        sumyreg = 0.0#
        sumy2 = 0.0#
        sumyreg2 = 0.0#
        sumreg = 0.0#
        For i = 0 To ncase - 1
            sumy = sumy + yreg(i)
            sumyreg = sumyreg + gs_data(i, 0)
            sumy2 = sumy2 + yreg(i) ^ 2
            sumyreg2 = sumyreg2 + gs_data(i, 0) ^ 2
            sumreg = sumreg + yreg(i) * gs_data(i, 0)
        Next i
        svy = sumy2 - sumy ^ 2 / ncase
        svyreg = sumyreg2 - sumyreg ^ 2 / ncase
        scov = sumreg - sumy * sumyreg / ncase

        ' Pearson r = centered cross product / √(centered Σpred²·centered Σobs²); constant
        ' predictions make the denominator zero.
        mcorrel = (sumreg - sumy * sumyreg / ncase) / (sumy2 - sumy ^ 2 / ncase) ^ 0.5 / (sumyreg2 - sumyreg ^ 2 / ncase) ^ 0.5

        Return 0
err_Renamed:
        g_message = "重回帰分析の計算に問題があります。(set_regval)"
        Return 1
    End Function

    ''' <summary>
    ''' Refines vpar with minsqsolver_new for the expression seq. It then evaluates predictions per
    ''' record and estimates standard errors from a numerical Jacobian in a sandwich form, then sets
    ''' mcorrel. vpar is ByRef and receives the fitted values; returns 0 or 1.
    ''' </summary>
    Private Function set_solver(ByVal seq As String, ByVal npar As Integer, ByVal spar() As String, ByRef vpar() As Double) As Integer

        On Error GoTo err_Renamed
        Dim dnew(1) As Double
        Dim ncase As Integer
        ncase = gs_recnumber(0)
        ' Iteration limit, step and tolerance are set in shared variables immediately before
        ' minsqsolver_new is called; dx is reassigned per parameter further down.
        maxloop = 1000
        dx = 0.0001
        looperror = 0.00001

        Dim i, j, k, jj, kk, ret As Integer
        Dim ceq, setparam As String
        Dim dpar() As Double
        Dim varname_new() As String
        ReDim dpar(npar - 1)

        For i = 0 To npar - 1
            dpar(i) = vpar(i)
        Next i

        ret = minsqsolver_new(1, seq, npar, spar, vpar)
        If ret = 1 Then GoTo err_Renamed

        ReDim varname_new(gs_varnumber - 1)
        ' dpar is reused from here on to hold one record's column values for substitution by name.
        ReDim dpar(gs_varnumber - 1)

        For j = 0 To gs_varnumber - 1
            varname_new(j) = "VAR" + Format(gs_vardata(j), "")
        Next j

        ReDim yreg(ncase - 1)
        ' Parameters are substituted once into setparam; each record then only needs its data
        ' values substituted before valexp evaluates the string.
        setparam = set_param(seq, npar, spar, vpar)
        For i = 0 To ncase - 1

            For j = 0 To gs_varnumber - 1
                dpar(j) = gs_data(i, j)
            Next j

            ceq = set_param(setparam, gs_varnumber, varname_new, dpar)
            yreg(i) = valexp(False, ceq)

        Next i

        ReDim bstd(npar - 1)
        Dim vpar_plus(npar - 1) As Double
        Dim cov_param(,), inv_cov_param(,), cov_y(,), varx(,) As Double
        ReDim cov_param(ncase - 1, npar - 1)
        ReDim inv_cov_param(npar - 1, npar - 1)
        ReDim cov_y(npar - 1, npar - 1)
        ReDim varx(ncase - 1, npar - 1)

        ' Central difference per record and parameter: the step is |b_j|/1000, and k-0.5 shifts
        ' b_j by -dx/2 and then +dx/2. For b=0.5 the expression is evaluated at 0.49975 and
        ' 0.50025.
        For i = 0 To ncase - 1
            For j = 0 To npar - 1
                dx = Math.Abs(vpar(j)) / 1000#
                'Δbを変化させて予測値のデータセットを作る
                For k = 0 To 1

                    For kk = 0 To npar - 1
                        If kk = j Then
                            vpar_plus(kk) = vpar(kk) + (k - 0.5) * dx
                        Else
                            vpar_plus(kk) = vpar(kk)
                        End If
                    Next kk

                    ceq = set_param(seq, npar, spar, vpar_plus)
                    For jj = 0 To gs_varnumber - 1
                        dpar(jj) = gs_data(i, jj)
                    Next jj
                    ceq = set_param(ceq, gs_varnumber, varname_new, dpar)
                    dnew(k) = valexp(False, ceq)

                Next k
                ' cov_param(i,j) approximates the derivative of record i's prediction with respect
                ' to parameter j, i.e. the Jacobian J.
                cov_param(i, j) = (dnew(1) - dnew(0)) / dx
            Next j
        Next i
        ' cov_y = J'J.
        For j = 0 To npar - 1
            For k = 0 To npar - 1
                cov_y(j, k) = 0.0#
                For i = 0 To ncase - 1
                    cov_y(j, k) = cov_y(j, k) + cov_param(i, j) * cov_param(i, k)
                Next i
            Next k
        Next j
        ret = mat_inv(cov_y, npar, inv_cov_param)
        If ret = 0 Then GoTo err_Renamed

        ' Row i of varx is (J'J)^-1 applied to record i's Jacobian row, i.e. how much record i
        ' moves each parameter.
        For i = 0 To ncase - 1
            For j = 0 To npar - 1
                varx(i, j) = 0.0#
                For k = 0 To npar - 1
                    varx(i, j) = varx(i, j) + inv_cov_param(j, k) * cov_param(i, k)
                Next k
            Next j
        Next i
        ' bstd_j = √Σ varx(i,j)²·e_i², a residual-weighted sandwich without a degrees-of-freedom
        ' factor.
        For j = 0 To npar - 1
            bstd(j) = 0.0#
            For i = 0 To ncase - 1
                bstd(j) = bstd(j) + varx(i, j) ^ 2 * (gs_data(i, 0) - yreg(i)) ^ 2
            Next i
            bstd(j) = bstd(j) ^ 0.5
        Next j

        ' Same predicted-versus-observed correlation as in set_regvar: x1 and x3 are sums over
        ' predictions, x2 and x4 over observed y.
        Dim x1, x2, x3, x4, x5, x6, x7, x8 As Double
        x1 = 0.0#
        x2 = 0.0#
        x3 = 0.0#
        x4 = 0.0#
        x5 = 0.0#
        For i = 0 To ncase - 1
            x1 = x1 + yreg(i)
            x2 = x2 + gs_data(i, 0)
            x3 = x3 + yreg(i) ^ 2
            x4 = x4 + gs_data(i, 0) ^ 2
            x5 = x5 + yreg(i) * gs_data(i, 0)
        Next i

        x6 = x3 - x1 ^ 2 / ncase
        x7 = x4 - x2 ^ 2 / ncase
        x8 = x5 - x1 * x2 / ncase

        mcorrel = (x5 - x1 * x2 / ncase) / (x3 - x1 ^ 2 / ncase) ^ 0.5 / (x4 - x2 ^ 2 / ncase) ^ 0.5

        Return 0
err_Renamed:
        g_message = "非線形回帰の計算に問題があります。(set_solver)"
        Return 1
    End Function

    ''' <summary>
    ''' Fills the global result grid with estimate, standard error, z, p-value and confidence bounds
    ''' per parameter, plus R and R^2, and opens a new frmResultGrid. Row 0 is the header, rows
    ''' 1..npar hold the parameters and row npar+1 holds R, which the dimension npar+1 allows.
    ''' </summary>
    Private Function disp_regvar() As Integer

        On Error GoTo err_Renamed

        Dim j, i As Integer
        g_resgridrow = npar + 1
        g_resgridcol = 6
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "推定値"
        g_resgriddata(0, 2) = "標準誤差"
        g_resgriddata(0, 3) = "z統計量"
        g_resgriddata(0, 4) = "確率値"
        ' The confidence-level header comes from gs_sigvalue; 0.05 gives "95%".
        g_resgriddata(0, 5) = Format((1.0# - gs_sigvalue) * 100.0#, "0") + "%下限"
        g_resgriddata(0, 6) = Format((1.0# - gs_sigvalue) * 100.0#, "0") + "%上限"

        Dim prob, fvalue As Double

        If selmodel = 0 Or selmodel = 2 Or selmodel = 3 Or selmodel = 4 Then '数値計算をしない公式に当てはめる非線形近似
            g_resgriddata(0, 0) = formula(selmodel)
            g_resgriddata(1, 0) = "a"
            If selmodel = 0 Or selmodel = 2 Then
                g_resgriddata(2, 0) = "b"
            Else
                ' Models 3 and 4 fit the intercept on the log scale, so the row is labelled
                ' log(b).
                g_resgriddata(2, 0) = "log(b)"
            End If

            ' Row 1 takes breg(1), the slope a, and row 2 takes breg(0), the intercept b, matching
            ' the formula's letter order.
            For i = 0 To 1
                g_resgriddata(i + 1, 1) = breg(1 - i)
                g_resgriddata(i + 1, 2) = bstd(1 - i)
                g_resgriddata(i + 1, 3) = breg(1 - i) / bstd(1 - i)
                fvalue = Math.Abs(breg(1 - i) / bstd(1 - i))
                prob = pnorm_dist(fvalue)
                ' pnorm_dist(|z|) is shown as is when gs_signif is 1, otherwise doubled and capped
                ' at 1; 0.03 becomes 0.06 and 0.7 becomes 1.
                If gs_signif = 1 Then
                    g_resgriddata(i + 1, 4) = prob
                Else
                    If 2 * prob <= 1.0# Then
                        g_resgriddata(i + 1, 4) = 2 * prob
                    Else
                        g_resgriddata(i + 1, 4) = 1
                    End If
                End If
                ' Bounds are estimate ∓ vnorm_dist(gs_sigvalue/2)·SE; the same two-sided split is
                ' used whatever gs_signif holds.
                g_resgriddata(i + 1, 5) = breg(1 - i) - vnorm_dist(gs_sigvalue / 2.0#) * bstd(1 - i)
                g_resgriddata(i + 1, 6) = breg(1 - i) + vnorm_dist(gs_sigvalue / 2.0#) * bstd(1 - i)
            Next i

            ' Two-parameter models always have npar=2, so row 3 here is the same row npar+1 that
            ' the other branches use.
            g_resgriddata(3, 0) = "実測・予測 R"
            g_resgriddata(3, 1) = mcorrel
            g_resgriddata(3, 2) = "R^2"
            g_resgriddata(3, 3) = mcorrel ^ 2
        ElseIf selmodel = 1 Then '多項式近似
            g_resgriddata(0, 0) = formula(selmodel)
            ' The polynomial lists a1..a(npar-1) first and puts the intercept a0 in the last
            ' parameter row, row npar.
            For i = 1 To npar - 1
                g_resgriddata(i, 0) = "a" + Format(i, "")
                g_resgriddata(i, 1) = breg(i)
                g_resgriddata(i, 2) = bstd(i)
                g_resgriddata(i, 3) = breg(i) / bstd(i)
                fvalue = Math.Abs(breg(i) / bstd(i))
                prob = pnorm_dist(fvalue)
                If gs_signif = 1 Then
                    g_resgriddata(i, 4) = prob
                Else
                    If 2 * prob <= 1.0# Then
                        g_resgriddata(i, 4) = 2 * prob
                    Else
                        g_resgriddata(i, 4) = 1
                    End If
                End If
                g_resgriddata(i, 5) = breg(i) - vnorm_dist(gs_sigvalue / 2.0#) * bstd(i)
                g_resgriddata(i, 6) = breg(i) + vnorm_dist(gs_sigvalue / 2.0#) * bstd(i)
            Next i

            g_resgriddata(npar, 0) = "a" + Format(0, "")
            g_resgriddata(npar, 1) = breg(0)
            g_resgriddata(npar, 2) = bstd(0)
            g_resgriddata(npar, 3) = breg(0) / bstd(0)
            fvalue = Math.Abs(breg(0) / bstd(0))
            prob = pnorm_dist(fvalue)
            If gs_signif = 1 Then
                g_resgriddata(npar, 4) = prob
            Else
                If 2 * prob <= 1.0# Then
                    g_resgriddata(npar, 4) = 2 * prob
                Else
                    g_resgriddata(npar, 4) = 1
                End If
            End If
            g_resgriddata(npar, 5) = breg(0) - vnorm_dist(gs_sigvalue / 2.0#) * bstd(0)
            g_resgriddata(npar, 6) = breg(0) + vnorm_dist(gs_sigvalue / 2.0#) * bstd(0)

            g_resgriddata(npar + 1, 0) = "実測・予測 R"
            g_resgriddata(npar + 1, 1) = mcorrel
            g_resgriddata(npar + 1, 2) = "R^2"
            g_resgriddata(npar + 1, 3) = mcorrel ^ 2
        ElseIf selmodel = 5 Or selmodel = 6 Then 'ロジステック近似 負の指数成長近似
            g_resgriddata(0, 0) = formula(selmodel)
            g_resgriddata(1, 0) = "a"
            g_resgriddata(2, 0) = "b"
            g_resgriddata(3, 0) = "c"

            For i = 0 To npar - 1
                g_resgriddata(i + 1, 1) = breg(i)
                g_resgriddata(i + 1, 2) = bstd(i)
                g_resgriddata(i + 1, 3) = breg(i) / bstd(i)
                fvalue = Math.Abs(breg(i) / bstd(i))
                prob = pnorm_dist(fvalue)
                If gs_signif = 1 Then
                    g_resgriddata(i + 1, 4) = prob
                Else
                    If 2 * prob <= 1.0# Then
                        g_resgriddata(i + 1, 4) = 2 * prob
                    Else
                        g_resgriddata(i + 1, 4) = 1
                    End If
                End If
                g_resgriddata(i + 1, 5) = breg(i) - vnorm_dist(gs_sigvalue / 2.0#) * bstd(i)
                g_resgriddata(i + 1, 6) = breg(i) + vnorm_dist(gs_sigvalue / 2.0#) * bstd(i)
            Next i

            g_resgriddata(npar + 1, 0) = "実測・予測 R"
            g_resgriddata(npar + 1, 1) = mcorrel
            g_resgriddata(npar + 1, 2) = "R^2"
            g_resgriddata(npar + 1, 3) = mcorrel ^ 2
        End If

        g_resgridcaption = "計算結果"
        ' The previous result grid, if any, is disposed before the reference is replaced.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, npar, 6, "0.0000")
        g_frmResultGrid.set_format(npar + 1, 1, npar + 1, 3, "0.000")

        Return 0
err_Renamed:
        Dim ret As Integer = 1
        g_message = "非線形回帰の結果表示に問題があります。(disp_regvar)"
        Return ret
    End Function

    ''' <summary>
    ''' Shows observed, predicted and residual for every row of the current grid page. Only rows
    ''' with g_varselect 1 have data in gs_data, and j advances just on those rows; with selections
    ''' 1,0,1 the third grid row uses gs_data record 1. Unselected rows show only their label and
    ''' target cell from g_grid.
    ''' </summary>
    Private Function disp_zan() As Integer

        On Error GoTo err_Renamed
        Dim i As Integer
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"

        Dim j As Integer
        j = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 0) = gs_recname1(j)
                g_resgriddata(i + 1, 1) = gs_data(j, 0)

                g_resgriddata(i + 1, 2) = yreg(j)
                ' A prediction equal to the -9.99999999E+99 sentinel gets a blank residual instead
                ' of a number.
                If yreg(j) = -9.99999999E+99 Then
                    g_resgriddata(i + 1, 3) = ""
                Else
                    g_resgriddata(i + 1, 3) = gs_data(j, 0) - yreg(j)
                End If
                j = j + 1
            Else
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                ' gs_vardata(0) gives the grid column of the target, so unselected rows still show
                ' their observed value.
                g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
            End If
        Next i

        g_resgridcaption = "予測値と残差"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        Return 0
err_Renamed:
        Dim ret As Integer = 1
        g_message = "非線形回帰の予測値と残差表示に問題があります。(disp_zan)"
        Return ret
    End Function

    ''' <summary>
    ''' Predicted values go in graph column 1 and observed y in column 2, one row per record
    ''' starting at row 1.
    ''' </summary>
    Private Function disp_scat() As Integer

        On Error GoTo err_Renamed
        Dim i As Integer
        g_resgraphcaption = "散布図（実測値／予測値）"

        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        For i = 0 To gs_recnumber(0) - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            g_resgraphdata(i + 1, 1) = yreg(i)
            g_resgraphdata(i + 1, 2) = gs_data(i, 0)
        Next i

        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph()
        Return 0
err_Renamed:
        Dim ret As Integer = 1
        g_message = "非線形回帰の予測値と実測値のグラフ表示に問題があります。(disp_scat)"
        Return ret
    End Function

    ''' <summary>
    ''' Plots observed y against x and passes the fitted curve, with its numbers substituted, as an
    ''' expression string for the graph form to draw. x is referred to by its data column name, and
    ''' g_string(1) tells the graph which name that is.
    ''' </summary>
    Private Function disp_rgraph() As Integer

        On Error GoTo err_Renamed

        Dim i, j As Integer
        Dim corg, cexc As String
        g_resgraphcaption = "散布図（目的変数／説明変数）"

        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        For i = 0 To gs_recnumber(0) - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            g_resgraphdata(i + 1, 1) = gs_data(i, 1)
            g_resgraphdata(i + 1, 2) = gs_data(i, 0)
        Next i

        corg = ""
        cexc = "var" + Format(gs_vardata(1), "")

        If selmodel = 0 Then '1次近似
            Dim varname(varnumber - 1) As String
            ' varname(0)="B" pairs with breg(0), the intercept, and "A" with breg(1), the slope,
            ' so set_param maps the letters onto the right coefficients.
            varname(0) = "B" : varname(1) = "A"
            corg = "a*" + cexc + "+b"
            corg = set_expr(corg)
            corg = set_param(corg, varnumber, varname, breg)
        ElseIf selmodel = 2 Then '対数近似
            Dim varname(varnumber - 1) As String
            varname(0) = "B" : varname(1) = "A"
            corg = "a*log(" + cexc + ")+b"
            corg = set_expr(corg)
            corg = set_param(corg, varnumber, varname, breg)
        ElseIf selmodel = 3 Then 'べき乗近似
            Dim varname(varnumber - 1) As String
            varname(0) = "B" : varname(1) = "A"
            Dim breg_new(1) As Double
            ' The power and exponential intercepts are fitted on the log scale, so Exp turns them
            ' back into b before substitution; the slope a is used unchanged.
            breg_new(0) = Math.Exp(breg(0))
            breg_new(1) = breg(1)
            corg = "b*" + cexc + "^a"
            corg = set_expr(corg)
            corg = set_param(corg, varnumber, varname, breg_new)
        ElseIf selmodel = 4 Then '指数近似
            Dim varname(varnumber - 1) As String
            varname(0) = "B" : varname(1) = "A"
            Dim breg_new(1) As Double
            breg_new(0) = Math.Exp(breg(0))
            breg_new(1) = breg(1)
            corg = "b*exp(a*" + cexc + ")"
            corg = set_expr(corg)
            corg = set_param(corg, varnumber, varname, breg_new)
        ElseIf selmodel = 1 Then '多項式近似
            ' Polynomial parameters are named A0..A(npar-1) to match breg's order, with A0 the
            ' intercept.
            Dim varname(npar - 1) As String
            For i = 0 To npar - 1
                varname(i) = "A" + Format(i, "")
            Next i
            corg = "a0"
            For j = 1 To npar - 1
                corg = corg + "+a" + Format(j, "") + "*" + cexc + "^" + Format(j, "")
            Next j
            corg = set_expr(corg)
            corg = set_param(corg, npar, varname, breg)
        ElseIf selmodel = 5 Then 'ロジスティック近似
            Dim varname(npar - 1) As String
            varname(0) = "A" : varname(1) = "B" : varname(2) = "C"
            corg = "a/(1+b*exp(-c*" + cexc + "))"
            corg = set_expr(corg)
            corg = set_param(corg, npar, varname, breg)
        ElseIf selmodel = 6 Then '負の指数成長近似
            Dim varname(npar - 1) As String
            varname(0) = "A" : varname(1) = "B" : varname(2) = "C"
            corg = "a*(1-exp(-b*(" + cexc + "-c)))"
            corg = set_expr(corg)
            corg = set_param(corg, npar, varname, breg)
        End If

        ' The fitted expression and the x column name are handed to the graph form through these
        ' shared slots before it is created.
        g_integer(1) = 3
        g_string(0) = corg
        g_string(1) = "VAR" + Format(gs_vardata(1), "")

        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph()
        Return 0
err_Renamed:
        Dim ret As Integer = 1
        g_message = "非線形回帰の1変数散布図の表示に問題があります。(disp_rgraph)"
        Return ret
    End Function

    ''' <summary>
    ''' Residual handler. Models 0-4 are refitted from the current data on every click. Models 5 and
    ''' 6 reuse the yreg left by the last cmdReg_Click, which is why solvedata must be 1.
    ''' </summary>
    Private Sub cmdZan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZan.Click

        On Error GoTo err_Renamed
        g_message = "非線形回帰の計算に問題があります。"

        Dim ret As Integer
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo err_Renamed

        selmodel = cmbModel.SelectedIndex
        If selmodel = maxmenu Then Exit Sub
        If selmodel < 0 Or selmodel > maxmenu Then GoTo err_Renamed

        org_varnumber = gs_varnumber

        ret = set_regdata()
        If ret = 1 Then GoTo err_Renamed

        ' set_regdata has already run for every model, but only the closed-form models refit here;
        ' set_regdata leaves breg and yreg as they were.
        If selmodel <= 4 Then '数値計算をしない公式に当てはめる非線形近似
            ret = set_regvar()
            If ret = 1 Then GoTo err_Renamed
            ret = disp_zan()
            If ret = 1 Then GoTo err_Renamed
        ElseIf (selmodel >= 5) And (selmodel < maxmenu) Then '数値計算をする非線形近似
            If solvedata = 0 Then
                g_message = "最初に非線形最小2乗法ボタンで計算を実行して下さい。"
                GoTo err_Renamed
            End If
            ret = disp_zan()
            If ret = 1 Then GoTo err_Renamed
        End If

        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Predicted-versus-observed scatter; same refit-or-reuse rule as cmdZan_Click.
    ''' </summary>
    Private Sub cmdERScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdERScat.Click

        On Error GoTo err_Renamed
        g_message = "非線形回帰の計算に問題があります。"

        Dim ret As Integer
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo err_Renamed

        selmodel = cmbModel.SelectedIndex
        If selmodel = maxmenu Then Exit Sub
        If selmodel < 0 Or selmodel > maxmenu Then GoTo err_Renamed

        org_varnumber = gs_varnumber

        ret = set_regdata()
        If ret = 1 Then GoTo err_Renamed

        If selmodel <= 4 Then '数値計算をしない公式に当てはめる非線形近似
            ret = set_regvar()
            If ret = 1 Then GoTo err_Renamed
            ret = disp_scat()
            If ret = 1 Then GoTo err_Renamed
        ElseIf (selmodel >= 5) Or (selmodel < maxmenu) Then '数値計算をする非線形近似
            If solvedata = 0 Then
                g_message = "最初に非線形最小2乗法ボタンで計算を実行して下さい。"
                GoTo err_Renamed
            End If
            ret = disp_scat()
            If ret = 1 Then GoTo err_Renamed
        End If

        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Curve-over-data graph; same refit-or-reuse rule as cmdZan_Click, with breg supplying the
    ''' curve's coefficients.
    ''' </summary>
    Private Sub cmdRGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRGraph.Click

        On Error GoTo err_Renamed
        g_message = "非線形回帰の計算に問題があります。"

        Dim ret As Integer
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo err_Renamed

        selmodel = cmbModel.SelectedIndex
        If selmodel = maxmenu Then Exit Sub
        If selmodel < 0 Or selmodel > maxmenu Then GoTo err_Renamed

        org_varnumber = gs_varnumber

        ret = set_regdata()
        If ret = 1 Then GoTo err_Renamed

        If selmodel <= 4 Then '数値計算をしない公式に当てはめる非線形近似
            ret = set_regvar()
            If ret = 1 Then GoTo err_Renamed
            ret = disp_rgraph()
            If ret = 1 Then GoTo err_Renamed
        ElseIf (selmodel >= 5) And (selmodel < maxmenu) Then ' 数値計算をする非線形近似
            If solvedata = 0 Then
                g_message = "最初に非線形最小2乗法ボタンで計算を実行して下さい。"
                GoTo err_Renamed
            End If
            ret = disp_rgraph()
            If ret = 1 Then GoTo err_Renamed
        End If

        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Scores a parameter set by the reciprocal of the residual sum of squares, so a larger value
    ''' means a better fit; SSE 4 gives 0.25. Any runtime error returns the sentinel
    ''' -9.99999999E+99, and an exact fit gives Double division by zero, i.e. +Infinity.
    ''' </summary>
    Private Function minsq_calc(ByVal seq As String, ByVal npar As Integer, ByVal spar() As String, ByVal vpar() As Double) As Double
        On Error GoTo err_Renamed

        Dim i, j As Integer : Dim rmse, dnew As Double
        Dim varname_new() As String
        Dim dpar() As Double
        Dim varnumber As Integer = gs_varnumber
        ReDim varname_new(varnumber - 1)
        ReDim dpar(varnumber - 1)

        For i = 0 To varnumber - 1
            varname_new(i) = "VAR" + Format(gs_vardata(i), "")
        Next i
        Dim ceq, setparam As String
        ' Parameters are substituted once; only the data values change per record.
        setparam = set_param(seq, npar, spar, vpar)
        rmse = 0.0#
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To varnumber - 1
                dpar(j) = gs_data(i, j)
            Next j
            ceq = set_param(setparam, varnumber, varname_new, dpar)
            dnew = valexp(False, ceq)
            rmse = rmse + (gs_data(i, 0) - dnew) ^ 2

        Next i
        Return 1 / rmse
err_Renamed:
        Return -9.99999999E+99
    End Function

    ''' <summary>
    ''' Random coordinate search over vpar used to seed the logistic fit. Each of n sweeps perturbs
    ''' one parameter at a time and accepts the move with probability min(1, new score/old score).
    ''' The best point seen is written back into vpar's elements, which the caller's array shares.
    ''' Returns 1 if one coordinate needs more than 10000 proposals.
    ''' </summary>
    Private Function minsq_mcmc(ByVal seq As String, ByVal npar As Integer, ByVal spar() As String, ByVal vpar() As Double) As Integer

        On Error GoTo err_Renamed
        ' Rnd with a negative argument followed by Randomize with a number restarts VB's generator
        ' at a fixed point, so each run gives the same sequence and the same result for the same
        ' data.
        Rnd(-1)
        Randomize(1)

        Dim i, j, k, n As Integer : Dim bnew, rmse1, rmse2, p, px As Double
        Dim accepted, ntry As Integer
        Dim bpar() As Double : Dim dpar() As Double
        n = 1000
        Dim bmax() As Double
        Dim dmax As Double

        ' Spread of each proposal, in the parameter's own units, whatever the size of that
        ' parameter.
        Dim sd As Double = 0.2
        ReDim bmax(npar - 1)
        ReDim bpar(npar - 1)
        ReDim dpar(npar - 1)
        ReDim bmax(npar - 1)

        For j = 0 To npar - 1
            dpar(j) = vpar(j)
            bmax(j) = dpar(j)
        Next j

        For j = 0 To npar - 1
            bpar(j) = dpar(j)
        Next j
        rmse1 = minsq_calc(seq, npar, spar, bpar)
        dmax = rmse1
        For i = 0 To n - 1
            For k = 0 To npar - 1
                accepted = 0
                ntry = 0
                Do While accepted = 0
                    bnew = dpar(k) + rand_norm(0.0#, sd)
                    For j = 0 To npar - 1
                        bpar(j) = dpar(j)
                    Next j
                    bpar(k) = bnew
                    rmse2 = minsq_calc(seq, npar, spar, bpar)
                    ' A failed evaluation or a non-positive score is never accepted, so the loop
                    ' keeps drawing for this coordinate.
                    If rmse1 = -9.99999999E+99 Or rmse2 = -9.99999999E+99 Then
                        p = 0.0#
                    ElseIf rmse2 <= 0.0# Then
                        p = 0.0#
                    Else
                        ' Because score = 1/SSE, p = SSE_old/SSE_new; going from SSE 10 to 20
                        ' gives p = 0.5, and any improvement gives p = 1.
                        p = rmse2 / rmse1
                        If p > 1.0# Then p = 1.0#
                    End If

                    px = Rnd()
                    If px < p Then accepted = 1
                    ntry = ntry + 1
                    If ntry > 10000 Then GoTo err_Renamed
                Loop
                ' The accepted move becomes the current point even if it is worse; only bmax keeps
                ' the best one.
                dpar(k) = bnew
                rmse1 = rmse2
                ' dmax starts at the seeds' score, so vpar is left at its starting values if no
                ' accepted move beats them.
                If rmse2 > dmax Then
                    dmax = rmse2
                    For j = 0 To npar - 1
                        bmax(j) = bpar(j)
                    Next j
                End If
            Next k
        Next i
        For j = 0 To npar - 1
            vpar(j) = bmax(j)
        Next j
        Return 0
err_Renamed:
        Return 1
    End Function

    ''' <summary>
    ''' Plain y-versus-x scatter of the prepared data with column headers from gs_varname; it uses
    ''' no fit results.
    ''' </summary>
    Private Function rep_scat() As Integer
        On Error GoTo err_Renamed
        Dim i As Integer

        g_resgraphcaption = "散布図　" & gs_varname(0) & "/" & gs_varname(1)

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
        Next i

        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph()
        ' Set after the form is created and followed by a repaint, so the graph is redrawn with
        ' graph_regline 0.
        g_frmResultGraph.graph_regline = 0
        g_frmResultGraph.pctGraph.Refresh()
        Return 0
err_Renamed:
        Return 1
    End Function

    ''' <summary>
    ''' Scatter handler: needs only the prepared data, not a fit.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click

        On Error GoTo err_Renamed
        g_message = "非線形回帰の計算に問題があります。"

        Dim ret As Integer
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo err_Renamed

        ret = rep_scat()
        If ret = 1 Then GoTo err_Renamed
        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Copies the fitted-equation text from txtResult to the clipboard.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        Dim cdata As String
        cdata = txtResult.Text
        Clipboard.SetDataObject(cdata)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtResult.Text = ""
    End Sub

    ''' <summary>
    ''' Rebuilds regressors for new data from the latest gs_data, using the selmodel and npar of the
    ''' last fit. With chkTarget off, the data must have one column fewer than at fit time (x only)
    ''' and x is column 0. With it on, the column count must match and x is column 1. Returns 0 or
    ''' 1.
    ''' </summary>
    Private Function reset_data() As Integer

        On Error GoTo err_Renamed
        Dim i, j As Integer
        Dim ncase As Integer = gs_recnumber(0)
        Dim org_varnumber1 As Integer = org_varnumber - 1

        If chkTarget.Checked = False Then
            If gs_varnumber <> org_varnumber1 Then
                g_message = "元のデータと変数の数が違います。"
                Return 1
            End If
        Else
            If gs_varnumber <> org_varnumber1 + 1 Then
                g_message = "元のデータと変数の数が違います。"
                Return 1
            End If
        End If

        ' Every record starts as usable; a record is dropped only when its x cell converts to an
        ' empty string.
        ReDim use(ncase - 1)
        For i = 0 To ncase - 1
            use(i) = 1
        Next i

        Dim j1 As Integer
        If chkTarget.Checked = False Then
            j1 = 0
        Else
            j1 = 1
        End If

        ReDim ynew(ncase - 1)

        If selmodel = 0 Then '1次近似
            newvar = 1
            ReDim xnew(ncase - 1, newvar - 1)
            npar = 2

            For i = 0 To ncase - 1
                ynew(i) = gs_data(i, 0)
                If CStr(gs_data(i, j1)) = "" Then
                    use(i) = 0
                Else
                    xnew(i, 0) = gs_data(i, j1)
                End If
            Next i
        ElseIf selmodel = 2 Then '対数近似
            newvar = 1
            ReDim xnew(ncase - 1, newvar - 1)
            npar = 2

            For i = 0 To ncase - 1
                ynew(i) = gs_data(i, 0)
                If CStr(gs_data(i, j1)) = "" Then
                    use(i) = 0
                Else
                    xnew(i, 0) = Math.Log(gs_data(i, j1))
                End If
            Next i
        ElseIf selmodel = 3 Then 'べき乗近似
            newvar = 1
            ReDim xnew(ncase - 1, newvar - 1)
            npar = 2

            For i = 0 To ncase - 1
                If CStr(gs_data(i, 0)) = "" Then
                    ' Power and exponential models keep the target on the log scale, matching the
                    ' scale of their fit.
                    ynew(i) = ""
                Else
                    ynew(i) = Math.Log(gs_data(i, 0))
                End If
                If CStr(gs_data(i, j1)) = "" Then
                    use(i) = 0
                Else
                    xnew(i, 0) = Math.Log(gs_data(i, j1))
                End If
            Next i
        ElseIf selmodel = 4 Then '指数近似
            newvar = 1
            ReDim xnew(ncase - 1, newvar - 1)
            npar = 2

            For i = 0 To ncase - 1
                If CStr(gs_data(i, 0)) = "" Then
                    ynew(i) = ""
                Else
                    ynew(i) = Math.Log(gs_data(i, 0))
                End If
                If CStr(gs_data(i, j1)) = "" Then
                    use(i) = 0
                Else
                    xnew(i, 0) = gs_data(i, j1)
                End If
            Next i
        ElseIf selmodel = 1 Then '多項式近似
            ' Here the textbox holds the degree itself, so "2" gives xnew columns x and x².
            newvar = Val(txtDim.Text)
            npar = newvar + 1
            If newvar < 1 Or newvar > 10 Then
                g_message = "次数は1～10の範囲です。(set_tsdata)"
                Return 1
            End If
            ReDim xnew(ncase - 1, newvar - 1)

            For i = 0 To ncase - 1
                ynew(i) = gs_data(i, 0)
                If CStr(gs_data(i, j1)) = "" Then
                    use(i) = 0
                Else
                    For j = 0 To newvar - 1
                        ' Column j holds x^(j+1), so xnew(i,j) lines up with breg(j+1) in
                        ' disp_zan_new.
                        xnew(i, j) = gs_data(i, j1) ^ (j + 1)
                    Next j
                End If
            Next i
        ElseIf selmodel = 5 Or selmodel = 6 Then 'ロジステック近似 負の指数成長近似
            newvar = 1
            ReDim xnew(ncase - 1, newvar - 1)
            npar = 3
            ReDim xnew(ncase - 1, 0)

            For i = 0 To ncase - 1
                ynew(i) = gs_data(i, 0)
                If CStr(gs_data(i, j1)) = "" Then
                    use(i) = 0
                Else
                    xnew(i, 0) = gs_data(i, j1)
                End If
            Next i
        End If
        Return 0

err_Renamed:
        Dim ret As Integer = 1
        g_message = "元データと構造が違う可能性があります。(reset_data)"
        Return ret
    End Function

    ''' <summary>
    ''' Predicts new records as breg(0) + Σ breg(j+1)·xnew(i,j), exponentiated for models 3 and 4.
    ''' Without a target only predictions are shown. With one, it also shows observed y and
    ''' residuals, plus R^2 from the records that have both values. Depends on reset_data having
    ''' filled use, xnew and newvar.
    ''' </summary>
    Private Function disp_zan_new() As Integer

        On Error GoTo err_Renamed
        Dim i, j, jj, ret, varnumber, ncase As Integer
        Dim sumy, sumx1, sumx11, sumy1, sumxy As Double
        Dim cor As Double

        ret = Stat.stat_makedata(100)
        If ret = 1 Then GoTo err_Renamed

        varnumber = newvar
        ncase = g_rownumber(g_currentpage)

        ' Object elements so a blank prediction can be stored as an empty string next to numeric
        ' ones.
        Dim ynew1(ncase - 1) As Object
        If chkTarget.Checked = False Then
            g_resgridrow = ncase
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "予測値"
            ReDim ynew1(ncase - 1)

            ' Records with use 0 keep an empty prediction and later show a blank cell.
            For i = 0 To ncase - 1
                If use(i) = 1 Then
                    ynew1(i) = breg(0)
                    For j = 0 To varnumber - 1
                        ynew1(i) = ynew1(i) + breg(j + 1) * xnew(i, j)
                    Next j
                    If selmodel = 3 Then
                        ynew1(i) = Math.Exp(ynew1(i))
                    ElseIf selmodel = 4 Then
                        ynew1(i) = Math.Exp(ynew1(i))
                    End If
                End If
            Next i

            For i = 0 To ncase - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                If use(i) = 0 Then
                    g_resgriddata(i + 1, 1) = ""
                Else
                    g_resgriddata(i + 1, 1) = ynew1(i)
                End If
            Next i
        Else
            g_resgridrow = ncase
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "実測値"
            g_resgriddata(0, 2) = "予測値"
            g_resgriddata(0, 3) = "残差"

            sumy = 0.0#
            sumx1 = 0.0#
            sumx11 = 0.0#
            sumy1 = 0.0#
            sumxy = 0.0#
            jj = 0
            For i = 0 To ncase - 1
                If use(i) = 0 Then
                    ynew1(i) = ""
                Else
                    ynew1(i) = breg(0)
                    For j = 0 To varnumber - 1
                        ynew1(i) = ynew1(i) + breg(j + 1) * xnew(i, j)
                    Next j
                    If selmodel = 3 Then
                        ynew1(i) = Math.Exp(ynew1(i))
                    ElseIf selmodel = 4 Then
                        ynew1(i) = Math.Exp(ynew1(i))
                    End If
                    If CStr(gs_data(i, 0)) <> "" Then
                        sumx1 = sumx1 + gs_data(i, 0)
                        sumx11 = sumx11 + gs_data(i, 0) ^ 2
                        sumy = sumy + ynew1(i)
                        sumy1 = sumy1 + ynew1(i) ^ 2
                        sumxy = sumxy + gs_data(i, 0) * ynew1(i)
                        jj = jj + 1
                    End If
                End If
            Next i

            ' Moments use the jj usable records with the 1/jj divisor; the divisor cancels in the
            ' correlation, so r and its square match a sample-based calculation.
            If jj > 0 Then
                sumy = sumy / jj
                sumy1 = sumy1 / jj - sumy ^ 2
                sumx1 = sumx1 / jj
                sumx11 = sumx11 / jj - sumx1 ^ 2
                sumxy = sumxy / jj - sumx1 * sumy
                cor = sumxy / (sumy1 * sumx11) ^ 0.5
            End If

            For i = 0 To ncase - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                If CStr(gs_data(i, 0)) <> "" And CStr(ynew1(i)) <> "" Then
                    g_resgriddata(i + 1, 1) = gs_data(i, 0)
                    g_resgriddata(i + 1, 2) = ynew1(i)
                    g_resgriddata(i + 1, 3) = gs_data(i, 0) - ynew1(i)
                Else
                    g_resgriddata(i + 1, 1) = gs_data(i, 0)
                    g_resgriddata(i + 1, 2) = ynew1(i)
                    g_resgriddata(i + 1, 3) = ""
                End If
            Next i
            ' R^2 sits in its own column 4, on the first data row only.
            g_resgriddata(0, 4) = "R^2"
            If jj > 0 Then
                g_resgriddata(1, 4) = Format(cor ^ 2, "0.000")
            Else
                g_resgriddata(1, 4) = ""
            End If
        End If
        ' Turns off the grid's automatic decimals so the explicit "0.000" format applies.
        g_resgridautodecimal = False

        g_resgridcaption = "新データの予測"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        If chkTarget.Checked = True Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        End If

        Return 0
err_Renamed:
        g_message = "新データの予測に問題があります。(disp_zan_new)"
        Return 1
    End Function

    ''' <summary>
    ''' New-data prediction: loads the new sheet, rebuilds regressors with reset_data and shows
    ''' predictions. It does not reread the combo box or refit, so it uses selmodel and breg from
    ''' the last fitting handler run.
    ''' </summary>
    Private Sub cmdNewPredict_Click(sender As System.Object, e As System.EventArgs) Handles cmdNewPredict.Click
        On Error GoTo err_Renamed

        g_message = "処理できません。"
        Dim ret As Integer

        ret = Stat.stat_makedata(100)
        If ret = 1 Then GoTo err_Renamed

        ret = reset_data()
        If ret = 1 Then GoTo err_Renamed

        ret = disp_zan_new()
        If ret = 1 Then GoTo err_Renamed
        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


End Class
