' Estimates, by maximum likelihood, the parameters of one of three models chosen in cmbSample: a
' normal distribution, a straight-line regression with normal errors, or a 0/1 logistic
' regression. It also draws each model's log-likelihood surface over two of those parameters. Each
' button handler loads the selected data with stat_makedata(4), takes the record count from
' txtDataNo, then calls est_norm, est_reg or est_logistic; these run Newton iterations and leave
' estimates, variances and correlations in the shared fields param, parvar and pcorrel. cmdEst and
' cmdCorrel turn those fields into result grids, and cmdGraph evaluates the log-likelihood on a
' grid centred on the estimates and passes it to the 3D view. Axis limits from a free-axis run are
' kept in gpmin/gpmax so later runs can reuse their widths, and the fixed-axis modes refuse to run
' until such a run has happened. Option Compare Text makes the many combo-box text comparisons
' case-insensitive.
Option Compare Text

Public Class frmMLGraph

    ''' <summary>
    ''' Number of records used, always the first nrec rows of gs_data. Each button handler sets it
    ''' from txtDataNo, or to every record when the box is blank, and rejects a count above
    ''' gs_recnumber(0).
    ''' </summary>
    Private nrec As Integer
    Private nparam As Integer
    ''' <summary>
    ''' Estimates in display order: m,s for the normal model and a,b,s (slope, intercept, error
    ''' deviation) for regression. The logistic estimator copies its slope into index 0 and its
    ''' intercept into index 1 so cmdGraph can treat every model alike.
    ''' </summary>
    Private param() As Double
    ''' <summary>
    ''' Variances matching param, taken from the diagonal of the inverted information matrix at the
    ''' end of the iteration.
    ''' </summary>
    Private parvar() As Double
    ''' <summary>
    ''' Correlation matrix of the estimates; for the logistic model it stays in bparam order,
    ''' intercept first.
    ''' </summary>
    Private pcorrel(,) As Double
    ''' <summary>
    ''' Multipliers of the standard error that set the half-width of the x and y graph axes; each is
    ''' 1 when its range box is empty.
    ''' </summary>
    Private range(1) As Double
    ''' <summary>
    ''' Number of explanatory variables in the logistic fit (set to 1). bparam and the design matrix
    ''' have xnumber+1 entries because index 0 is the intercept.
    ''' </summary>
    Private xnumber As Integer
    ''' <summary>
    ''' Category count and labels for the 0/1 response, set before each logistic estimate; catname
    ''' labels the misclassification rates in the result grid.
    ''' </summary>
    Private ncat As Integer
    Private catname() As String
    ''' <summary>
    ''' Logistic design matrix: column 0 is all ones for the intercept and column 1 holds the
    ''' explanatory value from gs_data column 1.
    ''' </summary>
    Private xdata(,) As Double
    ''' <summary>
    ''' Trials per record in the binomial likelihood; set to 1 for every record, so each record is a
    ''' single 0/1 outcome.
    ''' </summary>
    Private ndata() As Double
    Private ydata() As Double
    ''' <summary>
    ''' Class treated as the positive outcome in iyreg and in the result labels; cmdEst and
    ''' cmdCorrel set it to 1.
    ''' </summary>
    Private selected As Integer
    ''' <summary>
    ''' Logistic coefficients, intercept at index 0. bpvar, bpprob and bsparam hold each
    ''' coefficient's variance, two-sided probability and coefficient/standard-error ratio at the
    ''' same index.
    ''' </summary>
    Private bparam() As Double
    Private bpvar() As Double
    Private bpprob() As Double
    Private bsparam() As Double
    ''' <summary>
    ''' Fitted probability for each record from the final logistic pass, clamped into [1e-6,
    ''' 1-1e-6].
    ''' </summary>
    Private pval() As Double
    Private iyreg() As Integer
    ''' <summary>
    ''' Predicted 0/1 outcome for each record, where a probability of at least 0.5 predicts 1; iyreg
    ''' holds the same choice expressed through selected.
    ''' </summary>
    Private yreg() As Double
    ''' <summary>
    ''' Misclassification rates: index 0 is the share of y=0 records predicted as 1, and index 1 the
    ''' share of y=1 records predicted as 0.
    ''' </summary>
    Private perror(1) As Double
    ''' <summary>
    ''' Pearson correlation between observed and predicted 0/1 outcomes, shown in the grid as
    ''' 実測予測R2.
    ''' </summary>
    Private r2 As Double
    ''' <summary>
    ''' Axis limits saved by the last free-axis run (x,y at indices 0 and 1, z at index 2). The
    ''' fixed-axis modes reuse their widths but recentre them.
    ''' </summary>
    Private gpmin(2) As Double
    Private gpmax(2) As Double
    ''' <summary>
    ''' Set to 1 once a free x,y run (notfirstxy) or a free z run (notfirstz) has stored limits in
    ''' gpmin/gpmax. The fixed modes stop with a message while the matching flag is still 0.
    ''' </summary>
    Private notfirstxy As Integer
    Private notfirstz As Integer

    ''' <summary>
    ''' Because the constructor sets MdiParent and calls Show, creating an instance is enough to
    ''' display the form inside the analysis window.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        ' MDI親を指定する
        Me.MdiParent = g_frmMDIAnalysis

        ' フォームを表示する
        Me.Show()

    End Sub

    Private Sub frmMLGraph_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' Clears the global so it no longer refers to a disposed form.
        g_frmMLGraph = Nothing

    End Sub

    Private Sub MLGraph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'フォーム位置
        Me.Top = 0
        ' Puts the form at the top-right of the MDI window, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        ' Each form instance starts with both flags at 0, so a free-axis graph must be drawn
        ' before a fixed-axis one.
        notfirstxy = 0
        notfirstz = 0

        ' Every handler compares cmbSample.Text against these three item texts literally, so
        ' renaming an item means changing each comparison too.
        cmbSample.Items.Clear()
        cmbSample.Items.Add("正規分布の推定")
        cmbSample.Items.Add("回帰分析")
        cmbSample.Items.Add("0/1ロジスティック回帰分析")
        cmbSample.Text = "正規分布の推定"

    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        ' Opens the settings form; the new instance is kept only in the global g_frmSt_Set.
        g_frmSt_Set = New frmSt_Set

    End Sub

    '-------------------------------------------
    '   正規分布パラメータの最尤推定　ロジック
    '-------------------------------------------
    Private Function est_norm() As Integer

        ' Newton–Raphson maximum likelihood for the mean m and standard deviation s of gs_data
        ' column 0. It returns 0 on success. A zero determinant, 1000 passes without convergence,
        ' or any runtime error (through On Error) sets g_message and returns 1.
        On Error GoTo L1

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim kk As Integer
        Dim itr As Integer

        Dim nowparam(1) As Double
        Dim dl(1) As Double
        Dim d2l(1, 1) As Double
        Dim det As Double
        Dim d2linv(1, 1) As Double
        Dim iteration As Integer = 1000
        Dim diff0, diff1 As Double

        Dim h1 As Double
        Dim h2 As Double
        Dim s As Double

        '計算値設定
        h1 = 0
        ' h1 becomes the mean and h2 the variance divided by nrec rather than nrec-1; s is its
        ' square root. Example: data 1,2,3 give h1=2, h2=2/3 and s≈0.816.
        h2 = 0
        For i = 0 To nrec - 1
            h1 += gs_data(i, 0)
            h2 += gs_data(i, 0) ^ 2
        Next i
        h1 /= nrec
        h2 = h2 / nrec - h1 ^ 2
        s = h2 ^ 0.5

        '初期値設定
        nparam = 2
        ' param and parvar get three slots (indices 0 to 2) although only two are estimated; index
        ' 2 is zeroed after the loop so code reading three entries sees 0.
        ReDim param(nparam)
        ReDim parvar(nparam)
        ReDim pcorrel(nparam - 1, nparam - 1)
        ' Empty boxes fall back to the moment values. These already maximise the likelihood, so
        ' with defaults the first gradient is zero and the loop ends after one pass.
        If txtPar1.Text = "" Then
            param(0) = h1
        Else
            param(0) = Val(txtPar1.Text)
        End If
        If txtPar2.Text = "" Then
            param(1) = s
        Else
            param(1) = Val(txtPar2.Text)
        End If

        For itr = 0 To iteration - 1

            ' Derivatives use the values from the start of the pass, while param accumulates the
            ' Newton step in place.
            nowparam(0) = param(0)
            nowparam(1) = param(1)
            dl(0) = 0 : dl(1) = 0
            d2l(0, 0) = 0 : d2l(0, 1) = 0 : d2l(1, 0) = 0 : d2l(1, 1) = 0

            ' dl is the gradient of the log-likelihood in (m, s) and d2l its negated Hessian. The
            ' loop only collects Σ(x−m) and Σ(x−m)², which are scaled by powers of s below.
            For i = 0 To nrec - 1
                dl(0) += gs_data(i, 0) - nowparam(0)
                dl(1) += (gs_data(i, 0) - nowparam(0)) ^ 2
                d2l(0, 1) += gs_data(i, 0) - nowparam(0)
                d2l(1, 1) += (gs_data(i, 0) - nowparam(0)) ^ 2
            Next i
            dl(0) /= nowparam(1) ^ 2
            dl(1) /= nowparam(1) ^ 3
            dl(1) -= nrec / nowparam(1)
            ' Example: data 1,2,3 at m=2, s²=2/3 give d2l = [[4.5,0],[0,9]]. Its inverse gives
            ' var(m)=2/9≈0.222 and var(s)=1/9≈0.111.
            d2l(0, 0) = nrec / nowparam(1) ^ 2
            d2l(0, 1) = d2l(0, 1) * 2 / nowparam(1) ^ 3
            d2l(1, 0) = d2l(0, 1)
            d2l(1, 1) = d2l(1, 1) * 3 / nowparam(1) ^ 4
            d2l(1, 1) -= nrec / nowparam(1) ^ 2

            kk = 2
            ' mat_inv fills d2linv, and its return value is used as the determinant; zero stops
            ' the estimation.
            det = mat_inv(d2l, kk, d2linv)
            If det = 0 Then GoTo L1

            ' Newton step: adding inverse(negated Hessian) × gradient moves toward the maximum of
            ' the log-likelihood.
            For i = 0 To 1
                For j = 0 To 1
                    param(i) += d2linv(i, j) * dl(j)
                Next j
            Next i

            diff0 = Math.Abs(param(0) - nowparam(0))
            diff1 = Math.Abs(param(1) - nowparam(1))

            ' Converged once neither parameter moved by 1e-4 or more in this pass.
            If diff0 < 0.0001 And diff1 < 0.0001 Then Exit For

        Next itr

        ' A For loop that runs to its end leaves itr equal to iteration, which separates
        ' non-convergence from an Exit For.
        If itr = iteration Then GoTo L1

        '分散共分散結果
        For i = 0 To 1
            parvar(i) = d2linv(i, i)
        Next i
        param(2) = 0
        parvar(2) = 0
        For i = 0 To 1
            For j = 0 To 1
                ' Correlation is covariance divided by the square root of the product of the two
                ' variances, so the diagonal comes out as 1.
                pcorrel(i, j) = d2linv(i, j) / (d2linv(i, i) * d2linv(j, j)) ^ 0.5
            Next j
        Next i

        Return 0

L1:
        g_message = "正規分布パラメータの最尤推定に問題があります。(est_norm)"
        Return 1

    End Function

    '---------------------------------------
    '   回帰分析パラメータの最尤推定　ロジック
    '---------------------------------------
    Private Function est_reg() As Integer

        ' Newton–Raphson maximum likelihood for y = a·x + b with normal errors of deviation s,
        ' taking y from gs_data column 0 and x from column 1. Returns 0, or sets g_message and
        ' returns 1.
        On Error GoTo L1

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim kk As Integer
        Dim itr As Integer

        Dim nowparam(2) As Double
        Dim dl(2) As Double
        Dim d2l(2, 2) As Double
        Dim det As Double
        Dim d2linv(2, 2) As Double
        Dim iteration As Integer = 5000
        Dim flag As Integer

        Dim h1 As Double
        Dim h2 As Double
        Dim h3 As Double
        Dim h4 As Double
        Dim h5 As Double
        Dim m, v2, b, a, sig As Double

        '計算値設定
        h1 = 0 : h2 = 0 : h3 = 0 : h4 = 0 : h5 = 0
        ' Sufficient statistics: h1=Σy, h2=Σx, h3=Σy², h4=Σx², h5=Σxy. Every derivative below is
        ' written in terms of them, so the loop makes no further pass over the data.
        For i = 0 To nrec - 1
            h1 += gs_data(i, 0)
            h2 += gs_data(i, 1)
            h3 += gs_data(i, 0) ^ 2
            h4 += gs_data(i, 1) ^ 2
            h5 += gs_data(i, 0) * gs_data(i, 1)
        Next i

        '初期値設定
        nparam = 3
        ReDim param(nparam - 1)
        ReDim parvar(nparam - 1)
        ReDim pcorrel(nparam - 1, nparam - 1)
        ' Least-squares starting point: m is the variance of x, v2 the covariance of x and y, a =
        ' v2/m and b = ȳ − a·x̄. Example: x=1,2,3 and y=2,4,7 give m=2/3, v2=5/3, a=2.5 and
        ' b≈−0.667.
        m = h4 / nrec - (h2 / nrec) ^ 2
        v2 = h5 / nrec - h2 / nrec * (h1 / nrec)
        a = v2 / m
        b = h1 / nrec - a * (h2 / nrec)
        sig = 0
        ' sig is the root mean squared residual, divided by nrec. With these three starting values
        ' the gradient is zero, so defaults converge in one pass.
        For i = 0 To nrec - 1
            sig = sig + (gs_data(i, 0) - a * gs_data(i, 1) - b) ^ 2
        Next i
        sig = (sig / nrec) ^ 0.5
        If txtPar1.Text = "" Then
            param(0) = a
        Else
            param(0) = Val(txtPar1.Text)
        End If
        If txtPar2.Text = "" Then
            param(1) = b
        Else
            param(1) = Val(txtPar2.Text)
        End If
        If txtPar3.Text = "" Then
            param(2) = sig
        Else
            param(2) = Val(txtPar3.Text)
        End If

        For itr = 0 To iteration - 1

            nowparam(0) = param(0)
            nowparam(1) = param(1)
            nowparam(2) = param(2)
            ' dl is the gradient in (a, b, s). The long bracket in dl(2) and d2l(2,2) is the
            ' residual sum of squares Σ(y−a·x−b)², expanded in h1..h5.
            dl(0) = (h5 - nowparam(0) * h4 - nowparam(1) * h2) / nowparam(2) ^ 2
            dl(1) = (h1 - nowparam(0) * h2 - nrec * nowparam(1)) / nowparam(2) ^ 2
            dl(2) = (h3 + nowparam(0) ^ 2 * h4 + nrec * nowparam(1) ^ 2 _
                        - 2 * nowparam(0) * h5 - 2 * nowparam(1) * h1 _
                        + 2 * nowparam(0) * nowparam(1) * h2) / nowparam(2) ^ 3 _
                        - nrec / nowparam(2)
            ' d2l is the negated Hessian; each off-diagonal entry is copied to its mirror so the
            ' matrix stays symmetric.
            d2l(0, 0) = h4 / nowparam(2) ^ 2
            d2l(0, 1) = h2 / nowparam(2) ^ 2
            d2l(1, 0) = d2l(0, 1)
            d2l(0, 2) = 2 * (h5 - nowparam(0) * h4 - nowparam(1) * h2) / nowparam(2) ^ 3
            d2l(2, 0) = d2l(0, 2)
            d2l(1, 1) = nrec / nowparam(2) ^ 2
            d2l(1, 2) = 2 * (h1 - nowparam(0) * h2 - nrec * nowparam(1)) / nowparam(2) ^ 3
            d2l(2, 1) = d2l(1, 2)
            d2l(2, 2) = 3 * (h3 + nowparam(0) ^ 2 * h4 + nrec * nowparam(1) ^ 2 _
                        - 2 * nowparam(0) * h5 - 2 * nowparam(1) * h1 _
                        + 2 * nowparam(0) * nowparam(1) * h2) / nowparam(2) ^ 4 _
                        - nrec / nowparam(2) ^ 2

            kk = 3
            det = mat_inv(d2l, kk, d2linv)
            If det = 0 Then GoTo L1

            For i = 0 To 2
                For j = 0 To 2
                    param(i) += d2linv(i, j) * dl(j)
                Next j
            Next i

            ' Only a and b are tested, with tolerance 1e-5, so s may still be changing when the
            ' loop exits.
            flag = 0
            If Math.Abs(param(0) - nowparam(0)) > 0.00001 Then flag = 1
            If Math.Abs(param(1) - nowparam(1)) > 0.00001 Then flag = 1
            If flag = 0 Then Exit For

        Next itr

        ' Reaching all 5000 passes without an Exit For counts as failure.
        If itr = iteration Then GoTo L1

        '分散共分散結果
        For i = 0 To 2
            ' The covariance comes from the inverse computed in the last pass, at the point that
            ' pass started from.
            parvar(i) = d2linv(i, i)
        Next i
        For i = 0 To 2
            For j = 0 To 2
                pcorrel(i, j) = d2linv(i, j) / (d2linv(i, i) * d2linv(j, j)) ^ 0.5
            Next j
        Next i

        Return 0

L1:
        g_message = "回帰分析パラメータの最尤推定に問題があります。(est_reg)"
        Return 1

    End Function

    '------------------------------------------------
    '   0/1ロジスティック回帰分析パラメータの最尤推定　ロジック
    '------------------------------------------------
    Private Function est_logistic() As Integer

        ' Newton–Raphson maximum likelihood for P(y=1) = exp(b0 + b1·x)/(1 + exp(b0 + b1·x)), with
        ' y from gs_data column 0 and x from column 1. It also derives fitted probabilities and
        ' classes, a correlation-style fit measure and misclassification rates. Returns 0 or 1.
        On Error GoTo L1

        ReDim ydata(nrec - 1), ndata(nrec - 1), xdata(nrec - 1, 1)
        Dim i, j, k, itr As Integer

        '目的変数及び説明変数の算出
        Dim h(), dy(), dx1() As Double
        Dim d2ybx2(,), varcov(,) As Double
        Dim det As Integer
        Dim deps As Double

        '目的変数設定
        For i = 0 To nrec - 1
            ydata(i) = gs_data(i, 0)
            ' A response other than exactly 0 or 1 returns at once with its own message, bypassing
            ' L1 so that message is kept.
            If ydata(i) <> 0 And ydata(i) <> 1 Then
                g_message = "目的変数は 0か1 です。(est_logistic)"
                Return 1
            End If
            ndata(i) = 1
            xdata(i, 0) = 1
            xdata(i, 1) = gs_data(i, 1)
        Next i
        xnumber = 1

        '初期値設定及び計算用配列設定
        ReDim dx1(xnumber), bparam(xnumber), pcorrel(xnumber, xnumber)
        ReDim h(nrec - 1), pval(nrec - 1), dy(xnumber), d2ybx2(xnumber, xnumber), varcov(xnumber, xnumber)
        deps = 0.000001
        For i = 0 To xnumber
            bparam(i) = 0
        Next i
        ' Coefficients start at 0 (every probability 0.5) unless the boxes supply them. txtPar1
        ' feeds the slope bparam(1) and txtPar2 the intercept bparam(0), matching the a and b
        ' labels.
        If txtPar1.Text <> "" Then
            bparam(1) = Val(txtPar1.Text)
        End If
        If txtPar2.Text <> "" Then
            bparam(0) = Val(txtPar2.Text)
        End If

        ' At most 1001 passes. Reaching the end without meeting the criterion raises no error
        ' here; the last update is kept.
        For itr = 0 To 1000

            '前回値設定
            For i = 0 To xnumber
                dx1(i) = bparam(i)
            Next i

            '回帰式の計算
            For i = 0 To nrec - 1
                h(i) = 0
                For j = 0 To xnumber
                    h(i) += bparam(j) * xdata(i, j)
                Next j
            Next i
            '発生確率
            For i = 0 To nrec - 1
                pval(i) = Math.Exp(h(i)) / (1 + Math.Exp(h(i)))
            Next i

            '1階微分の算出
            For i = 0 To xnumber
                dy(i) = 0
                For j = 0 To nrec - 1
                    dy(i) += (ydata(j) - ndata(j) * pval(j)) * xdata(j, i)
                Next j
            Next i

            '2階微分の算出
            For i = 0 To xnumber
                For j = 0 To xnumber
                    d2ybx2(i, j) = 0
                    For k = 0 To nrec - 1
                        d2ybx2(i, j) += xdata(k, i) * xdata(k, j) * ndata(k) * pval(k) * (1 - pval(k))
                    Next k
                Next j
            Next i
            ' Here only a return of −1 from mat_inv lets the iteration continue; any other value
            ' goes to L1.
            det = mat_inv(d2ybx2, xnumber + 1, varcov)
            If det <> -1 Then GoTo L1

            '推定値の算出
            For i = 0 To xnumber
                For j = 0 To xnumber
                    bparam(i) += varcov(i, j) * dy(j)
                Next j
            Next i

            '収束判定
            Dim sq As Double
            sq = 0
            ds = 0
            For i = 0 To xnumber
                sq += bparam(i) ^ 2
                ds += (bparam(i) - dx1(i)) ^ 2
            Next i
            sq = sq ^ 0.5
            ds = ds ^ 0.5
            If ds / sq < 0.00001 Then
                ' On convergence the coefficients revert to the values this pass started from.
                ' pval and varcov were computed at those values, so they stay consistent with the
                ' reported estimates.
                For i = 0 To xnumber
                    bparam(i) = dx1(i)
                Next i
                Exit For
            End If

        Next itr

        '補正
        For i = 0 To nrec - 1
            If pval(i) < deps Then
                pval(i) = deps
            Else
                If pval(i) > 1 - deps Then
                    pval(i) = 1 - deps
                End If
            End If
        Next i

        'その他変数設定
        ReDim bpvar(xnumber), bpprob(xnumber)
        For i = 0 To xnumber
            bpvar(i) = varcov(i, i)
            Dim z As Double
            ' z is the absolute coefficient over its standard error; bpprob stores twice
            ' pnorm_dist(z), shown as the two-sided probability.
            z = Math.Abs(bparam(i) / bpvar(i) ^ 0.5)
            bpprob(i) = 2 * pnorm_dist(z)
        Next i

        '出力用として値設定
        ReDim param(2), parvar(2)
        param(0) = bparam(1)
        param(1) = bparam(0)
        param(2) = 0
        parvar(0) = bpvar(1)
        parvar(1) = bpvar(0)
        parvar(2) = 0
        For i = 0 To xnumber
            For j = 0 To xnumber
                ' pcorrel keeps intercept-first order; with two coefficients the off-diagonal
                ' value is the same either way.
                pcorrel(i, j) = varcov(i, j) / (varcov(i, i) * varcov(j, j)) ^ 0.5
            Next j
        Next i

        '標準化回帰係数
        ReDim bsparam(xnumber)
        For i = 0 To xnumber
            bsparam(i) = bparam(i) / bpvar(i) ^ 0.5
        Next i

        'フィッティング値とR2
        ReDim yreg(nrec - 1), iyreg(nrec - 1)
        ' A probability of at least 0.5 predicts 1; iyreg records the same prediction in terms of
        ' selected.
        For i = 0 To nrec - 1
            If pval(i) >= 0.5 Then
                iyreg(i) = selected
                yreg(i) = 1
            Else
                iyreg(i) = 1 - selected
                yreg(i) = 0
            End If
        Next i

        Dim zm1, zm1q, zm2, zm2q, zm1m2 As Double
        zm1 = 0 : zm1q = 0 : zm2 = 0 : zm2q = 0 : zm1m2 = 0
        ' r2 is the Pearson correlation of observed and predicted outcomes from moments divided by
        ' nrec. If every prediction is equal, zm2q is 0 and the Double division gives a non-finite
        ' value rather than an error.
        For i = 0 To nrec - 1
            zm1 += ydata(i)
            zm1q += ydata(i) ^ 2
            zm2 += yreg(i)
            zm2q += yreg(i) ^ 2
            zm1m2 += ydata(i) * yreg(i)
        Next i
        zm1 /= nrec : zm2 /= nrec
        zm1q = zm1q / nrec - zm1 ^ 2 : zm2q = zm2q / nrec - zm2 ^ 2
        zm1m2 = zm1m2 / nrec - zm1 * zm2
        r2 = zm1m2 / zm1q ^ 0.5 / zm2q ^ 0.5

        '誤り率
        Dim en1, en2, ecount1, ecount2 As Double
        en1 = 0 : en2 = 0 : ecount1 = 0 : ecount2 = 0
        ' Counts the records in each observed class and the wrong predictions within it; for
        ' example 4 zeros with one predicted as 1 give perror(0)=0.25.
        For i = 0 To nrec - 1
            If ydata(i) = 0 Then
                en1 += 1
                If yreg(i) = 1 Then ecount1 += 1
            ElseIf ydata(i) = 1 Then
                en2 += 1
                If yreg(i) = 0 Then ecount2 += 1
            End If
        Next i
        perror(0) = ecount1 / en1
        perror(1) = ecount2 / en2

        Return 0

L1:
        g_message = "推定値の計算に問題があります。(est_logistic)"
        Return 1

    End Function

    ''' <summary>
    ''' Builds the log-likelihood surface over two parameters and shows it in a new frmView3D.
    ''' g_message is set first so a runtime error reaching L1 shows a generic graph message; later
    ''' steps overwrite it with more specific text.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click

        On Error GoTo L1
        g_message = "グラフ描画に問題があります。"

        '変数取得
        Dim graphdiv As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ires As Integer

        'ドキュメントに設定された解析結果を取得
        ires = stat_makedata(4)
        If ires = 1 Then GoTo L1

        '利用数及び分解能の算出
        If txtDataNo.Text = "" Then
            nrec = gs_recnumber(0)
        Else
            nrec = Val(txtDataNo.Text)
        End If
        If nrec > gs_recnumber(0) Then
            g_message = "データの利用数はデータ数" & Format(gs_recnumber(0), "") & "より多くすることはできません。"
            MsgBox(g_message, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' graphdiv is the number of steps per axis, so the surface has (graphdiv+1)×(graphdiv+1)
        ' points.
        graphdiv = Val(txtDiv.Text)
        ' The range boxes go through set_expr and valexp, so they accept an expression as well as
        ' a plain number.
        If txtRange1.Text = "" Then
            range(0) = 1
        Else
            range(0) = valexp(0, set_expr(txtRange1.Text))
        End If
        If txtRange2.Text = "" Then
            range(1) = 1
        Else
            range(1) = valexp(0, set_expr(txtRange2.Text))
        End If

        'グラフ軸データの設定
        Dim pstd(2) As Double
        Dim grmin(2) As Double
        Dim grmax(2) As Double
        Dim grstep(2) As Double
        Dim pset(2) As Double
        Dim pvar(2) As Double
        ' Declared with upper bound graphdiv, so both indices run from 0 to graphdiv.
        Dim graphdata(graphdiv, graphdiv) As Double

        '各論処理
        If cmbSample.Text = "正規分布の推定" Then

            '正規分布の場合

            'パラメータの推定
            ires = est_norm()
            If ires = 1 Then GoTo L1

            'グラフ軸最大最小及び実描画値の設定
            If chkXYFix.Checked = False Then

                pset(0) = param(0) : pset(1) = param(1)
                pvar(0) = parvar(0) : pvar(1) = parvar(1)
                For j = 0 To 1
                    pstd(j) = pvar(j) ^ 0.5
                    grmin(j) = pset(j) - range(j) * pstd(j)
                    grmax(j) = pset(j) + range(j) * pstd(j)
                    grstep(j) = (grmax(j) - grmin(j)) / graphdiv
                    gpmax(j) = grmax(j)
                    gpmin(j) = grmin(j)
                Next j
                notfirstxy = 1

            Else

                pset(0) = param(0) : pset(1) = param(1)
                ' Fixed axes keep the widths from the last free run but recentre them on the new
                ' estimate, so surfaces from different record counts share one scale.
                If notfirstxy = 0 Then
                    g_message = "一度はx,y軸固定をせずに実行して下さい。"
                    GoTo L1
                End If
                For j = 0 To 1
                    grmax(j) = pset(j) + (gpmax(j) - gpmin(j)) / 2
                    grmin(j) = param(j) - (gpmax(j) - gpmin(j)) / 2
                    grstep(j) = (grmax(j) - grmin(j)) / graphdiv
                Next j

            End If

            '目的分布関数設定
            Dim smlexpr As String
            Dim smlparam(1) As String
            Dim smlvalue(1) As Double
            Dim smlsxexpr, ss As String
            Dim smlsxparam(0) As String
            Dim smlsxvalue(0) As Double
            Dim smlsxdata As Double

            ' Log density of one record under the normal model. set_param below substitutes grid
            ' values for M and S, then each record's value for X, before valexp evaluates the
            ' expression.
            smlexpr = "-(x-m)^2/2/s^2-log(2*pi*s^2)/2"
            smlexpr = set_expr(smlexpr)
            smlparam(0) = "M"
            smlparam(1) = "S"
            smlsxparam(0) = "X"
            ' The z limits start at ±1e100 so the first real value replaces them.
            grmin(2) = 1.0E+100
            grmax(2) = -1.0E+100

            '処理
            For i = 0 To graphdiv
                For j = 0 To graphdiv
                    smlvalue(0) = grmin(0) + grstep(0) * i
                    smlvalue(1) = grmin(1) + grstep(1) * j
                    smlsxexpr = set_param(smlexpr, 2, smlparam, smlvalue)
                    graphdata(i, j) = 0
                    For k = 0 To nrec - 1
                        smlsxvalue(0) = gs_data(k, 0)
                        ss = set_param(smlsxexpr, 1, smlsxparam, smlsxvalue)
                        smlsxdata = valexp(0, ss)
                        ' valexp returning −9.99999999E+99 marks a point that cannot be evaluated.
                        ' The sum takes that value, the remaining records are skipped, and the
                        ' point is kept out of the minimum.
                        If smlsxdata = -9.99999999E+99 Then
                            graphdata(i, j) = -9.99999999E+99
                            Exit For
                        End If
                        graphdata(i, j) += smlsxdata
                    Next k
                    ' With chkMeanML checked, the sum becomes the mean log-likelihood per record.
                    If chkMeanML.Checked = True Then
                        If graphdata(i, j) <> -9.99999999E+99 Then
                            graphdata(i, j) /= nrec
                        End If
                    End If
                    If graphdata(i, j) < grmin(2) And graphdata(i, j) <> -9.99999999E+99 Then
                        grmin(2) = graphdata(i, j)
                    End If
                    If graphdata(i, j) > grmax(2) Then
                        grmax(2) = graphdata(i, j)
                    End If
                Next j
            Next i

        ElseIf cmbSample.Text = "回帰分析" Then

            '回帰分析の場合

            'パラメータの推定
            ires = est_reg()
            If ires = 1 Then GoTo L1

            'グラフ軸最大最小及び実描画値の設定
            If chkXYFix.Checked = False Then

                ' cmbAxis chooses which two of a, b, s vary on the grid; the third stays at its
                ' estimate.
                If cmbAxis.Text = "a,b" Then
                    pset(0) = param(0) : pset(1) = param(1)
                    pvar(0) = parvar(0) : pvar(1) = parvar(1)
                Else
                    If cmbAxis.Text = "a,s" Then
                        pset(0) = param(0) : pset(1) = param(2)
                        pvar(0) = parvar(0) : pvar(1) = parvar(2)
                    Else
                        If cmbAxis.Text = "b,s" Then
                            pset(0) = param(1) : pset(1) = param(2)
                            pvar(0) = parvar(1) : pvar(1) = parvar(2)
                        End If
                    End If
                End If
                For j = 0 To 1
                    pstd(j) = pvar(j) ^ 0.5
                    grmin(j) = pset(j) - range(j) * pstd(j)
                    grmax(j) = pset(j) + range(j) * pstd(j)
                    grstep(j) = (grmax(j) - grmin(j)) / graphdiv
                    gpmax(j) = grmax(j)
                    gpmin(j) = grmin(j)
                Next j
                notfirstxy = 1
            Else
                If notfirstxy = 0 Then
                    g_message = "一度はx,y軸固定をせずに実行して下さい。"
                    GoTo L1
                End If
                If cmbAxis.Text = "a,b" Then
                    pset(0) = param(0) : pset(1) = param(1)
                Else
                    If cmbAxis.Text = "a,s" Then
                        pset(0) = param(0) : pset(1) = param(2)
                    Else
                        If cmbAxis.Text = "b,s" Then
                            pset(0) = param(1) : pset(1) = param(2)
                        End If
                    End If
                End If

                For j = 0 To 1
                    grmax(j) = pset(j) + (gpmax(j) - gpmin(j)) / 2
                    grmin(j) = pset(j) - (gpmax(j) - gpmin(j)) / 2
                    grstep(j) = (grmax(j) - grmin(j)) / graphdiv
                Next j

            End If

            '目的分布関数設定
            Dim smlexpr As String
            Dim smlparam(1) As String
            Dim smlvalue(1) As Double
            Dim smlsxexpr, ss As String
            Dim smlsxparam(1) As String
            Dim smlsxvalue(1) As Double
            Dim smlsxdata As Double

            smlexpr = "-(y-a*x-b)^2/2/s^2-log(2*pi*s^2)/2"
            smlexpr = set_expr(smlexpr)
            ' The parameter left off the grid is substituted first, so each grid point only has to
            ' fill in the two remaining names.
            If cmbAxis.Text = "a,b" Then
                smlparam(0) = "S"
                smlvalue(0) = param(2)
                smlexpr = set_param(smlexpr, 1, smlparam, smlvalue)
                smlparam(0) = "A"
                smlparam(1) = "B"
            Else
                If cmbAxis.Text = "a,s" Then
                    smlparam(0) = "B"
                    smlvalue(0) = param(1)
                    smlexpr = set_param(smlexpr, 1, smlparam, smlvalue)
                    smlparam(0) = "A"
                    smlparam(1) = "S"
                Else
                    If cmbAxis.Text = "b,s" Then
                        smlparam(0) = "A"
                        smlvalue(0) = param(0)
                        smlexpr = set_param(smlexpr, 1, smlparam, smlvalue)
                        smlparam(0) = "B"
                        smlparam(1) = "S"
                    End If
                End If
            End If
            ' For each record, Y takes column 0 and X column 1, matching est_reg.
            smlsxparam(0) = "Y"
            smlsxparam(1) = "X"
            grmin(2) = 1.0E+100
            grmax(2) = -1.0E+100

            '処理
            For i = 0 To graphdiv
                For j = 0 To graphdiv
                    smlvalue(0) = grmin(0) + grstep(0) * i
                    smlvalue(1) = grmin(1) + grstep(1) * j
                    smlsxexpr = set_param(smlexpr, 2, smlparam, smlvalue)
                    graphdata(i, j) = 0
                    For k = 0 To nrec - 1
                        smlsxvalue(0) = gs_data(k, 0)
                        smlsxvalue(1) = gs_data(k, 1)
                        ss = set_param(smlsxexpr, 2, smlsxparam, smlsxvalue)
                        smlsxdata = valexp(0, ss)
                        If smlsxdata = -9.99999999E+99 Then
                            graphdata(i, j) = -9.99999999E+99
                            Exit For
                        End If
                        graphdata(i, j) += smlsxdata
                    Next k
                    If chkMeanML.Checked = True Then
                        If graphdata(i, j) <> -9.99999999E+99 Then
                            graphdata(i, j) /= nrec
                        End If
                    End If
                    If graphdata(i, j) < grmin(2) And graphdata(i, j) <> -9.99999999E+99 Then
                        grmin(2) = graphdata(i, j)
                    End If
                    If graphdata(i, j) > grmax(2) Then
                        grmax(2) = graphdata(i, j)
                    End If
                Next j
            Next i

        ElseIf cmbSample.Text = "0/1ロジスティック回帰分析" Then

            '0/1ロジスティック回帰分析の場合

            'パラメータの推定
            ires = est_logistic()
            If ires = 1 Then GoTo L1

            'グラフ軸最大最小及び実描画値の設定
            If chkXYFix.Checked = False Then

                pset(0) = param(0) : pset(1) = param(1)
                pvar(0) = parvar(0) : pvar(1) = parvar(1)
                For j = 0 To 1
                    pstd(j) = pvar(j) ^ 0.5
                    grmin(j) = pset(j) - range(j) * pstd(j)
                    grmax(j) = pset(j) + range(j) * pstd(j)
                    grstep(j) = (grmax(j) - grmin(j)) / graphdiv
                    gpmax(j) = grmax(j)
                    gpmin(j) = grmin(j)
                Next j
                notfirstxy = 1
            Else
                If notfirstxy = 0 Then
                    g_message = "一度はx,y軸固定をせずに実行して下さい。"
                    GoTo L1
                End If
                pset(0) = param(0) : pset(1) = param(1)
                For j = 0 To 1
                    grmax(j) = pset(j) + (gpmax(j) - gpmin(j)) / 2
                    grmin(j) = param(j) - (gpmax(j) - gpmin(j)) / 2
                    grstep(j) = (grmax(j) - grmin(j)) / graphdiv
                Next j

            End If

            '目的分布関数設定
            Dim smlexpr As String
            Dim smlparam(1) As String
            Dim smlvalue(1) As Double
            Dim smlsxexpr, ss As String
            Dim smlsxparam(1) As String
            Dim smlsxvalue(1) As Double
            Dim smlsxdata As Double

            ' Bernoulli log-likelihood in slope A and intercept B, gridded around param(0) and
            ' param(1) as copied by est_logistic.
            smlexpr = "y*log(exp(a*x+b)/(1+exp(a*x+b)))+(1-y)*log(1-exp(a*x+b)/(1+exp(a*x+b)))"
            smlexpr = set_expr(smlexpr)
            smlparam(0) = "A"
            smlparam(1) = "B"
            smlsxparam(0) = "Y"
            smlsxparam(1) = "X"
            grmin(2) = 1.0E+100
            grmax(2) = -1.0E+100

            '処理
            For i = 0 To graphdiv
                For j = 0 To graphdiv
                    smlvalue(0) = grmin(0) + grstep(0) * i
                    smlvalue(1) = grmin(1) + grstep(1) * j
                    smlsxexpr = set_param(smlexpr, 2, smlparam, smlvalue)
                    graphdata(i, j) = 0
                    For k = 0 To nrec - 1
                        smlsxvalue(0) = gs_data(k, 0)
                        smlsxvalue(1) = gs_data(k, 1)
                        ss = set_param(smlsxexpr, 2, smlsxparam, smlsxvalue)
                        smlsxdata = valexp(0, ss)
                        If smlsxdata = -9.99999999E+99 Then
                            graphdata(i, j) = -9.99999999E+99
                            Exit For
                        End If
                        graphdata(i, j) += smlsxdata
                    Next k
                    If chkMeanML.Checked = True Then
                        If graphdata(i, j) <> -9.99999999E+99 Then
                            graphdata(i, j) /= nrec
                        End If
                    End If
                    If graphdata(i, j) < grmin(2) And graphdata(i, j) <> -9.99999999E+99 Then
                        grmin(2) = graphdata(i, j)
                    End If
                    ' The sentinel is also kept out of the maximum here.
                    If graphdata(i, j) > grmax(2) And graphdata(i, j) <> -9.99999999E+99 Then
                        grmax(2) = graphdata(i, j)
                    End If
                Next j
            Next i

        End If

        'グラフ軸の設定
        g_axisdata.xmin = grmin(0)
        g_axisdata.xmax = grmax(0)
        g_axisdata.xnd = 2
        g_axisdata.xdiv = (grmax(0) - grmin(0)) / g_axisdata.xnd
        g_axisdata.ymin = grmin(1)
        g_axisdata.ymax = grmax(1)
        g_axisdata.ynd = 2
        g_axisdata.ydiv = (grmax(1) - grmin(1)) / g_axisdata.ynd

        ' Free z: the axis spans the surface's own minimum and maximum, and these are saved for
        ' later fixed runs.
        If rdbZFree.Checked = True Then

            g_axisdata.zmin = grmin(2)
            g_axisdata.zmax = grmax(2)
            g_axisdata.znd = 2
            g_axisdata.zdiv = (grmax(2) - grmin(2)) / g_axisdata.znd
            gpmin(2) = grmin(2)
            gpmax(2) = grmax(2)
            notfirstz = 1

        ElseIf rdbZFix.Checked = True Then

            ' Fixed z: keeps the saved height but puts the current maximum at the top of the axis.
            If notfirstz = 0 Then
                g_message = "一度はz軸固定をせずに実行して下さい。"
                GoTo L1
            End If
            g_axisdata.zmax = grmax(2)
            g_axisdata.zmin = grmax(2) - (gpmax(2) - gpmin(2))
            g_axisdata.znd = 2
            g_axisdata.zdiv = (g_axisdata.zmax - g_axisdata.zmin) / g_axisdata.znd

        ElseIf rdbZConst.Checked = True Then

            ' Constant z: the height is the square of txtZConst; for example, a maximum of −45 and
            ' a value of 3 give zmin −54.
            g_axisdata.zmax = grmax(2)
            g_axisdata.zmin = grmax(2) - Val(txtZConst.Text) ^ 2
            g_axisdata.znd = 2
            g_axisdata.zdiv = (g_axisdata.zmax - g_axisdata.zmin) / g_axisdata.znd

        End If

        '軸以下表示
        If chkFDisp.Checked = False Then
            For i = 0 To graphdiv
                For j = 0 To graphdiv
                    If graphdata(i, j) < g_axisdata.zmin Then
                        graphdata(i, j) = -9.99999999E+99
                    End If
                Next j
            Next i
        End If

        '3次元グラフ描画（フォームで１タイトルのみ）
        g_3Dgraphcaption = "対数尤度関数グラフ"
        g_3Dgraphtype = 1
        g_currentcolor = Color.LightSeaGreen
        g_3Dgraphrow = graphdiv + 1
        g_3Dgraphcol = graphdiv + 1
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        For i = 0 To graphdiv
            For j = 0 To graphdiv
                g_3Dgraphdata(i + 1, j + 1) = graphdata(i, j)
            Next j
        Next i

        'グラフフォームの表示
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D()
        g_frmView3D.forecolormode = 0
        g_frmView3D.forebackmode = 1
        g_frmView3D.integral = 0
        g_frmView3D.pctGraph.Refresh()

        Exit Sub

' Every failure path ends here, including est_* failures and the fixed-axis checks, and shows
' whatever g_message holds.
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Updates the formula labels and parameter captions for the chosen model. Only regression
    ''' enables cmbAxis, and 未 on the third label shows that txtPar3 is not used by the
    ''' two-parameter models.
    ''' </summary>
    Private Sub cmbSample_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSample.SelectedIndexChanged

        If cmbSample.Text = "正規分布の推定" Then

            lblDensity.Text = "f(x)=1/(2*pi*s^2)^0.5*exp(-(x-m)^2/2/s^2)"
            lblLogDensity.Text = "logf(x)=-log(2*pi*s^2)/2-(x-m)^2/2/s^2"
            cmbAxis.Items.Clear()
            cmbAxis.Text = ""
            cmbAxis.Enabled = False
            lblPar1.Text = "m"
            lblPar2.Text = "s"
            lblPar3.Text = "未"

        ElseIf cmbSample.Text = "回帰分析" Then

            lblDensity.Text = "f(x)=1/(2*pi*s^2)^0.5*exp(-(y-a*x-b)^2/2/s^2)"
            lblLogDensity.Text = "logf(x)=-log(2*pi*s^2)/2-(y-a*x-b)^2/2/s^2"
            cmbAxis.Enabled = True
            cmbAxis.Items.Clear()
            cmbAxis.Items.Add("a,b")
            cmbAxis.Items.Add("a,s")
            cmbAxis.Items.Add("b,s")
            cmbAxis.Text = "a,b"
            lblPar1.Text = "a"
            lblPar2.Text = "b"
            lblPar3.Text = "s"

        ElseIf cmbSample.Text = "0/1ロジスティック回帰分析" Then

            lblDensity.Text = "f(x)=p^y*(1-p)^(1-y), p=exp(ax+b)/(1+exp(ax+b))"
            lblLogDensity.Text = "logf(x)=y*log(p)+(1-y)*log(1-p)"
            cmbAxis.Items.Clear()
            cmbAxis.Text = ""
            cmbAxis.Enabled = False
            lblPar1.Text = "a"
            lblPar2.Text = "b"
            lblPar3.Text = "未"

        End If

    End Sub

    ''' <summary>
    ''' Estimates the parameters and shows them in a new frmResultGrid. Each model first checks
    ''' gs_varnumber: one variable for the normal model, two for the others.
    ''' </summary>
    Private Sub cmdEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEst.Click

        On Error GoTo L1
        g_message = "推定値の計算に問題があります。"

        'パラメータの推定と結果の表示
        Dim i As Integer
        Dim ires As Integer

        'ドキュメントに設定された解析結果を取得
        ires = stat_makedata(4)
        If ires = 1 Then GoTo L1

        '利用数の取り込み
        If txtDataNo.Text = "" Then
            nrec = gs_recnumber(0)
        Else
            nrec = Val(txtDataNo.Text)
        End If
        If nrec > gs_recnumber(0) Then
            g_message = "データの利用数はデータ数" & Format(gs_recnumber(0), "") & "より多くすることはできません。"
            MsgBox(g_message, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim graphdiv As Integer
        graphdiv = Val(txtDiv.Text)

        If cmbSample.Text = "正規分布の推定" Then

            '正規分布の場合

            'パラメータの推定
            If gs_varnumber <> 1 Then
                g_message = "変数を１つ選択して下さい。"
                GoTo L1
            End If
            ires = est_norm()
            If ires = 1 Then GoTo L1

            'グラフデータ設定
            g_resgridrow = 2
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "m(平均)"
            g_resgriddata(2, 0) = "s(標準偏差)"
            g_resgriddata(0, 1) = "推定値"
            g_resgriddata(0, 2) = "標準誤差"
            g_resgriddata(0, 3) = "2.5%下限"
            g_resgriddata(0, 4) = "2.5%上限"
            For i = 0 To 1
                g_resgriddata(i + 1, 1) = param(i)
                g_resgriddata(i + 1, 2) = parvar(i) ^ 0.5
                g_resgriddata(i + 1, 3) = param(i) - 1.96 * parvar(i) ^ 0.5
                g_resgriddata(i + 1, 4) = param(i) + 1.96 * parvar(i) ^ 0.5
            Next i

        ElseIf cmbSample.Text = "回帰分析" Then

            '回帰分析の場合

            'パラメータの推定
            If gs_varnumber <> 2 Then
                g_message = "変数を２つ選択して下さい。"
                GoTo L1
            End If
            ires = est_reg()
            If ires = 1 Then GoTo L1

            'グラフデータ設定
            g_resgridrow = 3
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            ' The slope row is labelled with the second selected variable's name.
            g_resgriddata(1, 0) = "a(" & gs_varname(1) & ")"
            g_resgriddata(2, 0) = "b(切片)"
            g_resgriddata(3, 0) = "s(誤差偏差)"
            g_resgriddata(0, 1) = "推定値"
            g_resgriddata(0, 2) = "標準誤差"
            g_resgriddata(0, 3) = "2.5%下限"
            g_resgriddata(0, 4) = "2.5%上限"
            For i = 0 To 2
                g_resgriddata(i + 1, 1) = param(i)
                g_resgriddata(i + 1, 2) = parvar(i) ^ 0.5
                g_resgriddata(i + 1, 3) = param(i) - 1.96 * parvar(i) ^ 0.5
                g_resgriddata(i + 1, 4) = param(i) + 1.96 * parvar(i) ^ 0.5
            Next i

        ElseIf cmbSample.Text = "0/1ロジスティック回帰分析" Then

            '0/1ロジスティック回帰分析の場合

            'パラメータの推定
            If gs_varnumber <> 2 Then
                g_message = "変数を２つ選択して下さい。"
                GoTo L1
            End If
            '0/1の設定
            ncat = 2
            ReDim catname(1)
            catname(0) = "0"
            catname(1) = "1"
            selected = 1

            ires = est_logistic()
            If ires = 1 Then GoTo L1

            'グラフデータ設定
            g_resgridrow = xnumber + 2
            g_resgridcol = 7
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 1 To xnumber
                g_resgriddata(i, 0) = "a(" & gs_varname(i) & ")"
            Next i
            g_resgriddata(xnumber + 1, 0) = "b(切片)"
            g_resgriddata(0, 1) = "偏回帰係数"
            g_resgriddata(0, 2) = "標準化値"
            g_resgriddata(0, 3) = "標準誤差"
            g_resgriddata(0, 4) = "両側確率"
            g_resgriddata(0, 5) = "2.5%下限"
            g_resgriddata(0, 6) = "2.5%上限"
            g_resgriddata(0, 7) = "EXP(b)"
            For i = 1 To xnumber
                g_resgriddata(i, 1) = Format(bparam(i), "")
                g_resgriddata(i, 2) = Format(bsparam(i), "")
                g_resgriddata(i, 3) = Format(bpvar(i) ^ 0.5, "")
                g_resgriddata(i, 4) = Format(bpprob(i), "")
                g_resgriddata(i, 5) = Format(bparam(i) - 1.96 * bpvar(i) ^ 0.5, "")
                g_resgriddata(i, 6) = Format(bparam(i) + 1.96 * bpvar(i) ^ 0.5, "")
                g_resgriddata(i, 7) = Format(Math.Exp(bparam(i)), "")
            Next i
            g_resgriddata(xnumber + 1, 1) = Format(bparam(0), "")
            g_resgriddata(xnumber + 1, 2) = Format(bsparam(0), "")
            g_resgriddata(xnumber + 1, 3) = Format(bpvar(0) ^ 0.5, "")
            g_resgriddata(xnumber + 1, 4) = Format(bpprob(0), "")
            g_resgriddata(xnumber + 1, 5) = Format(bparam(0) - 1.96 * bpvar(0) ^ 0.5, "")
            g_resgriddata(xnumber + 1, 6) = Format(bparam(0) + 1.96 * bpvar(0) ^ 0.5, "")
            ' Summary row: with selected = 1, perror(1) is paired with label "1" and perror(0)
            ' with "0", matching the class each rate is counted over.
            g_resgriddata(xnumber + 2, 0) = "実測予測R2"
            g_resgriddata(xnumber + 2, 1) = Format(r2, "0.000")
            g_resgriddata(xnumber + 2, 2) = "誤判別確率"
            g_resgriddata(xnumber + 2, 3) = catname(selected) & "を他と"
            g_resgriddata(xnumber + 2, 4) = Format(perror(1), "0.000")
            g_resgriddata(xnumber + 2, 5) = catname(1 - selected) & "を他と"
            g_resgriddata(xnumber + 2, 6) = Format(perror(0), "0.000")

        End If

        'フォームの作成と表示
        g_resgridautodecimal = False
        g_resgridcaption = "パラメータの最尤推定"
        ' Any earlier result grid is disposed before the new one is created.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

    Private Sub cmdCl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCl.Click

        ' With the boxes cleared, the next estimate starts from the moment, least-squares or zero
        ' defaults.
        txtPar1.Text = "" : txtPar2.Text = "" : txtPar3.Text = ""

    End Sub

    Private Sub chkXYFix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkXYFix.CheckedChanged

        ' Fixed x,y axes ignore the range boxes, so those boxes are disabled while the option is
        ' checked.
        If chkXYFix.Checked = True Then
            lblDisp1.Enabled = False
            lblDisp2.Enabled = False
            lblDisp3.Enabled = False
            txtRange1.Enabled = False
            txtRange2.Enabled = False
        Else
            lblDisp1.Enabled = True
            lblDisp2.Enabled = True
            lblDisp3.Enabled = True
            txtRange1.Enabled = True
            txtRange2.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Writes the usage notes line by line through resprint and shows them in a new frmResultText
    ''' centred on the MDI window; for example, a 1000-wide window puts the 520-wide form at left
    ''' 240.
    ''' </summary>
    Private Sub cmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExp.Click

        Dim w As String

        w = "定義と利用法"
        resprint(w)
        w = ""
        resprint(w)
        w = "x,y軸は対数尤度関数の最大値が中央になるよう並行移動しています。"
        resprint(w)
        w = "z軸は対数尤度の最大値が軸の最大になるよう並行移動しています。"
        resprint(w)
        w = "データ数の変更の結果を見たいとき、x,y軸幅固定、z軸幅固定が分かり易いです。"
        resprint(w)
        w = "稜線のカーブを見たいとき、z軸幅固定が分かり易いです。"
        resprint(w)
        w = "z軸幅を指定値に固定する場合は、x,y軸との関係をマニュアルで確認して下さい。"
        resprint(w)
        w = "平均対数尤度は対数尤度をデータ数で割ったものです。"
        resprint(w)

        'フォームの作成と表示
        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        g_frmResultText.Left = CInt((g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2)
        g_frmResultText.Top = CInt((g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2)

    End Sub

    ''' <summary>
    ''' Shows the correlation matrix of the estimates in a new frmResultGrid, with an extra 描画範囲 row
    ''' below it.
    ''' </summary>
    Private Sub cmdCorrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCorrel.Click

        On Error GoTo L1
        g_message = "パラメータ相関の計算に問題があります。"

        'パラメータの推定と結果の表示
        Dim i As Integer
        Dim j As Integer
        Dim ires As Integer

        'ドキュメントに設定された解析結果を取得
        ires = stat_makedata(4)
        If ires = 1 Then GoTo L1

        '利用数の読み込み
        If txtDataNo.Text = "" Then
            nrec = gs_recnumber(0)
        Else
            nrec = Val(txtDataNo.Text)
        End If
        If nrec > gs_recnumber(0) Then
            g_message = "データの利用数はデータ数" & Format(gs_recnumber(0), "") & "より多くすることはできません。"
            MsgBox(g_message, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim graphdiv As Integer
        graphdiv = Val(txtDiv.Text)

        If cmbSample.Text = "正規分布の推定" Then

            '正規分布の場合

            'パラメータの推定
            If gs_varnumber <> 1 Then
                g_message = "変数を１つ選択して下さい。"
                GoTo L1
            End If
            ires = est_norm()
            If ires = 1 Then GoTo L1

            'グラフデータ設定
            Dim plimit As Integer
            ' plimit is the number of parameters. The grid has a header row and column, plimit
            ' rows of correlations and the 描画範囲 row.
            plimit = 2
            g_resgridrow = 3
            g_resgridcol = plimit
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "m(平均)"
            g_resgriddata(2, 0) = "s(偏差)"
            g_resgriddata(0, 1) = "m(平均)"
            g_resgriddata(0, 2) = "s(偏差)"
            For i = 0 To 1
                For j = 0 To 1
                    g_resgriddata(i + 1, j + 1) = pcorrel(i, j)
                Next j
            Next i
            g_resgriddata(g_resgridrow, 0) = "描画範囲"
            g_resgriddata(g_resgridrow, 1) = "何も掛けない"

        ElseIf cmbSample.Text = "回帰分析" Then

            '回帰分析の場合

            'パラメータの推定
            If gs_varnumber <> 2 Then
                g_message = "変数を２つ選択して下さい。"
                GoTo L1
            End If
            ires = est_reg()
            If ires = 1 Then GoTo L1

            'グラフデータ設定
            Dim plimit As Integer
            plimit = 3
            g_resgridrow = 4
            g_resgridcol = plimit
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "a"
            g_resgriddata(2, 0) = "b"
            g_resgriddata(3, 0) = "s"
            g_resgriddata(0, 1) = "a"
            g_resgriddata(0, 2) = "b"
            g_resgriddata(0, 3) = "s"
            For i = 0 To 2
                For j = 0 To 2
                    g_resgriddata(i + 1, j + 1) = pcorrel(i, j)
                Next j
            Next i
            g_resgriddata(g_resgridrow, 0) = "描画範囲"
            g_resgriddata(g_resgridrow, 1) = "aとbに掛ける"
            ' Factor sqrt(1 − r²) from the a–b correlation; for example r=0.6 gives 0.8. The label
            ' says it multiplies the a and b ranges.
            g_resgriddata(g_resgridrow, 2) = (1 - pcorrel(0, 1) ^ 2) ^ 0.5

        ElseIf cmbSample.Text = "0/1ロジスティック回帰分析" Then

            '0/1ロジスティック回帰分析の場合

            'パラメータの推定
            If gs_varnumber <> 2 Then
                g_message = "変数を２つ選択して下さい。"
                GoTo L1
            End If

            '0/1の設定
            ncat = 2
            ReDim catname(1)
            catname(0) = "0"
            catname(1) = "1"
            selected = 1

            ires = est_logistic()
            If ires = 1 Then GoTo L1

            'グラフデータ設定
            Dim plimit As Integer
            plimit = xnumber + 1
            g_resgridrow = plimit + 1
            g_resgridcol = plimit
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 0 To plimit - 2
                g_resgriddata(i + 1, 0) = "a"
                g_resgriddata(0, i + 1) = "a"
            Next i
            g_resgriddata(plimit, 0) = "b"
            g_resgriddata(0, plimit) = "b"
            For i = 0 To plimit - 1
                For j = 0 To plimit - 1
                    g_resgriddata(i + 1, j + 1) = pcorrel(i, j)
                Next j
            Next i
            g_resgriddata(g_resgridrow, 0) = "描画範囲"
            g_resgriddata(g_resgridrow, 1) = "aとbに掛ける"
            ' With two coefficients, pcorrel(0,1) is the intercept–slope correlation, so the
            ' factor is computed as in the regression case.
            g_resgriddata(g_resgridrow, 2) = (1 - pcorrel(0, 1) ^ 2) ^ 0.5

        End If

        'フォームの作成と表示
        g_resgridautodecimal = False
        g_resgridcaption = "パラメータの相関係数"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

End Class
