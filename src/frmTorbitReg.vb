Public Class frmTorbitReg
    ''' <summary>
    ''' Filled by set_reg: mean(j) and covar(j,k) are the sample mean and the (n-1) covariance of
    ''' gs_data column j (and k), with index 0 being the dependent variable.
    ''' </summary>
    Dim mean() As Double, covar(,) As Double
    ''' <summary>
    ''' OLS results from set_reg; prereg is indexed like the design matrix (0 = intercept, j&gt;=1 =
    ''' gs_data column j), and prezanvar is the residual variance SSE/(n-p) that set_torbit also
    ''' uses for its starting sigma.
    ''' </summary>
    Dim prereg() As regdata, preest() As Double, prezanvar As Double
    ''' <summary>
    ''' Total, error and regression sums of squares of the OLS fit; pretv = prerv + preev by
    ''' construction.
    ''' </summary>
    Dim pretv As Double, preev As Double, prerv As Double
    Dim predf1 As Double, predf2 As Double, prefval As Double    'F検定用

    ''' <summary>
    ''' Set in set_torbit from the radio buttons; if neither button is checked the value from the
    ''' previous run is kept.
    ''' </summary>
    Dim upper As Integer                        '1:from upper side, 0:from lower side
    ''' <summary>
    ''' delta has one entry per record and is rebuilt by each set_torbit call; a record counts as
    ''' censored only when its Y equals vdelta exactly.
    ''' </summary>
    Dim delta() As Integer, vdelta As Double    'delta(*):0=切断値, 1=それ以外, vdelta:切断値
    ''' <summary>
    ''' Tobit results from set_torbit: torbreg has gs_varnumber+1 entries (0 = intercept,
    ''' 1..gs_varnumber-1 = slopes, last = sigma), and torbest holds fitted values clamped at the
    ''' censoring value.
    ''' </summary>
    Dim torbreg() As regdata, torbest() As Double
    Dim torbtv As Double, torbev As Double, torbrv As Double
    ''' <summary>
    ''' Pearson correlation between observed Y and the clamped Tobit predictions; cmdTReg_Click
    ''' shows it and its square.
    ''' </summary>
    Dim torbcorr As Double
    Dim formula() As String

    ''' <summary>
    ''' One row of a regression table; set_reg fills b, bs, df, t, pr, cor and parcor, while
    ''' set_torbit fills b, bs, sterr, z and pr, so the fields that apply to the other model are
    ''' left at their default values.
    ''' </summary>
    Private Structure regdata
        Dim var As Integer                      '変数
        Dim b As Double                         '偏回帰係数
        Dim bs As Double                        '標準偏回帰係数
        Dim df As Integer                       '自由度
        Dim t As Double                         '検定統計量
        Dim pr As Double                        '確率値
        '######################################################
        Dim cor As Double                       '相関係数
        Dim parcor As Double                    '偏相関係数
        '######################################################
        Dim sterr As Double                     '標準誤差
        Dim z As Double                         'z値
        '######################################################
    End Structure

    ''' <summary>
    ''' Construction alone makes the form visible as an MDI child, so callers only need to create it
    ''' with New.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'ＭＤＩ画面表示 
        InitializeComponent()

        MdiParent = g_frmMDIAnalysis
        Show()         '表示
    End Sub

    ''' <summary>
    ''' Clearing the global lets the next request create a fresh instance instead of touching a
    ''' disposed form.
    ''' </summary>
    Private Sub frmTorbitReg_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Release the form level reference to this instance.
        g_frmTorbitReg = Nothing
    End Sub

    Private Sub frmTorbitReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form at the top right of the MDI parent with a 25-pixel margin; this depends
        ' on g_frmMDIAnalysis already being sized.
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' Opens the variable-setting form through its global reference; its constructor is
        ' expected to show it.
        g_frmSt_Set = New frmSt_Set()
    End Sub
    ''' <summary>
    ''' Shows the correlation matrix of all prepared variables. It computes its own means and
    ''' covariances in local arrays (the local covar hides the form field), so it neither needs nor
    ''' changes set_reg's results.
    ''' </summary>
    Private Sub cmdCorrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCorrel.Click
        Dim i As Integer, j As Integer, k As Integer, wrk As Double
        Dim data() As Double, covar(,) As Double, rho(,) As Double, recnum As Integer
        Dim korder As Integer

        On Error GoTo errcolumn
        g_message = "予測値と残差の表示に問題があります。"
        korder = 4
        ' stat_makedata returns 1 on failure, and the message set on the line above is what the
        ' user then sees.
        k = stat_makedata(korder)
        If k = 1 Then
            GoTo errcolumn
        End If
        '########################################################
        recnum = gs_recnumber(0)
        ReDim data(gs_varnumber - 1)
        ReDim covar(gs_varnumber - 1, gs_varnumber - 1), rho(gs_varnumber - 1, gs_varnumber - 1)

        For j = 0 To gs_varnumber - 1
            wrk = 0
            For i = 0 To recnum - 1
                wrk = wrk + gs_data(i, j)
            Next i
            ' With recnum = 0 this division produces a non-finite Double rather than an exception,
            ' so an empty data set is not caught here.
            data(j) = wrk / recnum
        Next j
        '
        'covar : covariance matrix
        '########################################################
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                wrk = 0
                For i = 0 To recnum - 1
                    wrk = wrk + gs_data(i, j) * gs_data(i, k)
                Next i
                ' Sample covariance from raw sums: sum(xy)/(n-1) - mean_x*mean_y*n/(n-1). For x =
                ' y = 1,2,3: 14/2 - 2*2*3/2 = 7 - 6 = 1.
                covar(j, k) = wrk / (recnum - 1) - data(j) * data(k) * recnum / (recnum - 1)
            Next k
        Next j
        '########################################################
        '
        'correlation coefficiency matrix
        '
        '########################################################
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                ' r = cov / sqrt(var_j * var_k), so the diagonal is 1; a constant column has zero
                ' variance and gives a non-finite value instead of an error.
                rho(j, k) = covar(j, k) / ((covar(j, j)) * (covar(k, k))) ^ 0.5
            Next k
        Next j
        '#######################################################
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ' ReDim bounds are inclusive, so the grid runs 0..n on each axis: row 0 and column 0 hold
        ' variable names and cell (j+1, k+1) holds rho(j, k).
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To gs_varnumber - 1
            g_resgriddata(0, j + 1) = gs_varname(j)
            g_resgriddata(j + 1, 0) = gs_varname(j)
        Next j
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                g_resgriddata(j + 1, k + 1) = rho(j, k)
            Next k
        Next j
        g_resgridautodecimal = False
        g_resgridcaption = "相関行列"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' Only the numeric block starting at (1,1) gets the three-decimal format, and the name
        ' headers are left untouched.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Return
errcolumn:

        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Return
    End Sub

    ''' <summary>
    ''' Fits OLS of gs_data column 0 on the remaining columns plus an intercept through the normal
    ''' equations. It returns 0 on success and 1 on failure with g_message set, and it must run
    ''' before set_torbit and before any reader of the pre* fields.
    ''' </summary>
    Private Function set_reg() As Integer

        Dim i As Integer, j As Integer, k As Integer, p As Integer, q As Integer
        Dim recnum As Integer
        Dim wrk As Double
        Dim data(,) As Double, ld1() As Double   'for reg coef matrix
        Dim fx1(,) As Double, fx11(,) As Double, fx12(,) As Double  'for covar matrix of reg coef
        Dim cal1(,) As Double, cal2() As Double, inv1(,) As Double, inv2(,) As Double  'for calculate and inverse matrix
        Dim cor() As Double, sr As Integer            'reg coef, sr=element of cor
        Dim corx(,) As Double, fcor(,) As Double, pcor() As Double

        On Error GoTo errcolumn
        recnum = gs_recnumber(0)
        ' These are form fields rather than locals, so set_torbit and cmdReg_Click can later read
        ' the means and covariances from this call.
        ReDim mean(gs_varnumber - 1), covar(gs_varnumber - 1, gs_varnumber - 1)

        '########################################################
        For j = 0 To gs_varnumber - 1
            wrk = 0
            For i = 0 To recnum - 1
                wrk = wrk + gs_data(i, j)
            Next i
            mean(j) = wrk / recnum
        Next j

        '
        'covar : covariance matrix
        '########################################################
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                wrk = 0
                For i = 0 To recnum - 1
                    wrk = wrk + gs_data(i, j) * gs_data(i, k)
                Next i
                ' Same raw-sum covariance as in cmdCorrel_Click; the matrix is symmetric, so
                ' filling covar(k, j) instead of covar(j, k) gives the same values.
                covar(k, j) = wrk / (recnum - 1) - mean(j) * mean(k) * recnum / (recnum - 1)
            Next k
        Next j

        'caliculation of reg cooef
        '############################################
        'ＸとＹとを分離
        ReDim data(recnum - 1, gs_varnumber - 1)
        ReDim ld1(recnum - 1)
        For k = 0 To recnum - 1
            ' Column 0 of the design matrix becomes the constant because Y sits in gs_data column
            ' 0; each column j >= 1 keeps gs_data's index, so coefficient j belongs to
            ' gs_varname(j).
            data(k, 0) = 1  '定数項
            ld1(k) = gs_data(k, 0) 'Yをセット
        Next k
        For j = 1 To gs_varnumber - 1
            For k = 0 To recnum - 1
                data(k, j) = gs_data(k, j) 'Xをセット
            Next k
        Next j
        '　　 for cal1 = t(X)*X
        ReDim cal1(gs_varnumber - 1, gs_varnumber - 1)
        '　　 for cal2 = t(X)*Y
        ReDim cal2(gs_varnumber - 1)
        '　　 for t(X)*Y
        For j = 0 To gs_varnumber - 1
            cal2(j) = 0
            For k = 0 To recnum - 1
                cal2(j) = cal2(j) + data(k, j) * ld1(k)
            Next k
        Next j
        '　　 for t(X)*X
        For j = 0 To gs_varnumber - 1
            For sr = 0 To gs_varnumber - 1
                cal1(j, sr) = 0
                For k = 0 To recnum - 1
                    cal1(j, sr) = cal1(j, sr) + data(k, j) * data(k, sr)
                Next k
            Next sr
        Next j
        '　　 for inv = inverse matrix of cal1
        '##############################################################################################
        ReDim inv1(gs_varnumber - 1, gs_varnumber - 1)
        ' mat_inv result 0 is treated as a failed inversion, for example when explanatory columns
        ' are collinear, and leads to the error return.
        k = mat_inv(cal1, gs_varnumber, inv1)
        If k = 0 Then
            GoTo errcolumn
        End If
        '########################################################################################################################
        '　　 for cor = reg coefficiency
        ReDim cor(gs_varnumber - 1)
        ReDim prereg(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            cor(j) = 0
            For sr = 0 To gs_varnumber - 1
                ' b = inv(X'X) * X'Y, computed row by row from inv1 and cal2.
                cor(j) = cor(j) + inv1(j, sr) * cal2(sr)
            Next sr
            prereg(j).b = cor(j)
            If j = 0 Then
                prereg(j).bs = 0
            Else
                'Ｘ１からＸｐまでの標準化偏回帰計数(beta)
                prereg(j).bs = cor(j) * (covar(j, j)) ^ 0.5 / (covar(0, 0)) ^ 0.5
            End If
        Next j

        '########################################################################################################################
        'ty:総変動TotalVariation
        'ev:誤差変動ErrorVariation
        'rv:回帰変動RegressionVariation
        '↑ty=rv+ev
        ReDim preest(recnum - 1)
        For k = 0 To recnum - 1
            preest(k) = 0
            For j = 0 To gs_varnumber - 1
                ' Fitted value for record k is the dot product of the coefficients with design row
                ' k, whose first entry is the constant 1.
                preest(k) = preest(k) + prereg(j).b * data(k, j)
            Next j
        Next k
        '########################################################################################################################
        'R^2=回帰変動/総変動
        pretv = covar(0, 0) * (recnum - 1)
        preev = 0
        For k = 0 To recnum - 1
            preev = preev + (ld1(k) - preest(k)) ^ 2
        Next k
        prerv = pretv - preev

        '-----------------------------------------------------------------------------------------------------------------------
        'Reg-coef covariance matrix fx11
        prezanvar = preev / (recnum - gs_varnumber)
        ReDim fx1(gs_varnumber - 1, gs_varnumber - 1), fx11(gs_varnumber - 1, gs_varnumber - 1)
        ReDim fx12(gs_varnumber - 2, gs_varnumber - 2), inv2(gs_varnumber - 2, gs_varnumber - 2)
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                fx1(j, k) = cal1(j, k) * prezanvar
            Next k
        Next j
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                fx11(j, k) = 0
                For p = 0 To gs_varnumber - 1
                    For q = 0 To gs_varnumber - 1
                        ' inv1 * (s^2 X'X) * inv1' reduces to s^2 * inv(X'X), which is the
                        ' covariance matrix of the coefficients; its diagonal gives the squared
                        ' standard errors.
                        fx11(j, k) = fx11(j, k) + inv1(j, p) * fx1(p, q) * inv1(k, q)
                    Next q
                Next p
            Next k
        Next j
        '########################################################################################################################

        For j = 0 To gs_varnumber - 1
            prereg(j).t = cor(j) / (fx11(j, j)) ^ 0.5
            prereg(j).df = recnum - gs_varnumber
            ' gs_signif 0 or 2 selects a two-sided p-value from |t|; any other value passes the
            ' signed t to pt_dist for a one-sided value.
            If gs_signif = 0 Or gs_signif = 2 Then
                wrk = 2 * pt_dist(prereg(j).df, Math.Abs(prereg(j).t))
            Else
                wrk = pt_dist(prereg(j).df, prereg(j).t)
            End If
            prereg(j).pr = wrk
        Next j
        '''''########################################################################################################################
        '''''　　分散分析表
        '########################################################################################################################
        For j = 0 To gs_varnumber - 2
            For k = 0 To gs_varnumber - 2
                ' Drops the intercept row and column, leaving the covariance block of the slopes
                ' only, for the joint test that all slopes are zero.
                fx12(j, k) = fx11(j + 1, k + 1)
            Next k
        Next j
        'Inv check
        k = mat_inv(fx12, (gs_varnumber - 1), inv2)
        If k = 0 Then
            GoTo errcolumn
        End If
        '########################################################################################################################
        'F = ( 回帰変動 / (i-1) ) / ( 誤差変動 / (n-i) )
        prefval = 0
        For j = 0 To gs_varnumber - 2
            For k = 0 To gs_varnumber - 2
                ' Quadratic form b' * inv(Cov_slopes) * b over the slopes, divided below by their
                ' count p-1; this gives the overall F with p-1 and n-p degrees of freedom.
                prefval = prefval + cor(j + 1) * inv2(j, k) * cor(k + 1)
            Next k
        Next j
        prefval = prefval / (gs_varnumber - 1)
        predf1 = gs_varnumber - 1
        predf2 = recnum - gs_varnumber

        'Correlation matrix
        ReDim corx(gs_varnumber - 1, gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                ' The correlation matrix is built from the covariances of this call, with index 0
                ' for Y; it is inverted next for the partial correlations.
                corx(j, k) = covar(j, k) / ((covar(j, j)) * (covar(k, k))) ^ 0.5
            Next k
        Next j
        'Partial correlation coefficiency
        ReDim fcor(gs_varnumber - 1, gs_varnumber - 1), pcor(gs_varnumber - 1)
        k = mat_inv(corx, gs_varnumber, fcor)
        If k = 0 Then
            GoTo errcolumn
        End If
        For j = 1 To gs_varnumber - 1
            ' Partial correlation of X_j with Y given the other variables, read from the inverse
            ' correlation matrix: -R^-1(j,0) / sqrt(R^-1(j,j) * R^-1(0,0)).
            pcor(j) = -fcor(j, 0) / (fcor(j, j) * fcor(0, 0)) ^ 0.5
            prereg(j).cor = corx(j, 0)
            prereg(j).parcor = pcor(j)
        Next j
        Return (0)

errcolumn:
        g_message = "重回帰分析の計算に問題があります。(set_reg)"
        Return (1)
    End Function

    ''' <summary>
    ''' Standard normal density phi(x); at x = 0 it equals 1/sqrt(2*pi), about 0.3989.
    ''' </summary>
    Private Function nsfunc(ByVal x As Double) As Double
        nsfunc = 1 / Math.Sqrt(2 * Math.PI) * Math.Exp(-x ^ 2 / 2)
    End Function

    ''' <summary>
    ''' Complement of pnorm_dist, taken as its value at -x so that far tails do not round to 0.
    ''' set_torbit divides by it for lower censoring, and by pnorm_dist itself for upper censoring.
    ''' </summary>
    Private Function nsdist(ByVal x As Double) As Double
        nsdist = pnorm_dist(-x)

    End Function
    ''' <summary>
    ''' Fits the Tobit model by Newton-Raphson on beta and sigma, starting from set_reg's OLS
    ''' estimates. It then stores coefficients, standard errors, z values and p-values, the clamped
    ''' predictions and their correlation with Y. It returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function set_torbit() As Integer

        Dim j As Integer, k As Integer, p As Integer, q As Integer
        Dim recnum As Integer
        Dim data(,) As Double, ld1() As Double    'for reg coef matrix
        Dim ncoef As Integer, loopnum As Integer
        Dim eps As Double
        Dim om1() As Double, om2() As Double, bote(), bote1() As Double 'for calculate and inverse matrix
        Dim bmat0() As Double, bmat1(,) As Double, bmat2(,) As Double, convergence As Integer
        Dim bs As Double
        Dim wrk1 As Double, wrk2 As Double, wrk3 As Double


        On Error GoTo errtorb
        recnum = gs_recnumber(0)
        ' One parameter per design column plus sigma as the last element.
        ncoef = gs_varnumber + 1
        If rdbUpper.Checked = True Then
            ' Val reads the leading number in the text; text with no leading number yields 0,
            ' which then becomes the censoring value.
            vdelta = Val(txtUpper.Text)
            upper = 1
        ElseIf rdbLower.Checked = True Then
            vdelta = Val(txtLower.Text)
            upper = 0
        End If

        ReDim data(recnum - 1, gs_varnumber - 1), ld1(recnum - 1), delta(recnum - 1)
        '       ゲタの決定
        '#########################################################################
        For k = 0 To recnum - 1
            ld1(k) = gs_data(k, 0) 'Yをセット
            data(k, 0) = 1     '定数項
            For j = 1 To gs_varnumber - 1
                data(k, j) = gs_data(k, j) 'Xをセット
            Next j
            '
            If ld1(k) = vdelta Then
                delta(k) = 0
            Else
                delta(k) = 1
            End If
        Next k
        '
        ReDim om1(ncoef - 1), om2(ncoef - 1), bote(recnum - 1), bote1(recnum - 1)

        For j = 0 To ncoef - 2
            om1(j) = prereg(j).b
        Next j
        ' Starting sigma is half the OLS residual standard deviation; the slopes and intercept
        ' start at the OLS coefficients.
        om1(ncoef - 1) = prezanvar ^ 0.5 / 2

        'Bot Row
        ReDim bmat0(ncoef - 1), bmat1(ncoef - 1, ncoef - 1), bmat2(ncoef - 1, ncoef - 1)
        'Itariation
        loopnum = 5000
        eps = 0.0001
        For q = 0 To loopnum - 1
            For j = 0 To ncoef - 1
                ' Keeps the previous iterate so the convergence test can compare each parameter
                ' before and after the step.
                om2(j) = om1(j)
            Next j
            ' Sigma is held fixed for this whole pass over the records and is only updated with
            ' the other parameters at the end of the step.
            bs = om1(ncoef - 1)
            For k = 0 To recnum - 1
                bote(k) = 0
                For j = 0 To gs_varnumber - 1
                    bote(k) = bote(k) + om1(j) * data(k, j)
                Next j
                If upper = 1 Then
                    ' With z = (vdelta - xb)/sigma, bote1 is the Mills-ratio term of a censored
                    ' record: -phi(z)/pnorm_dist(z) for upper censoring and phi(z)/nsdist(z) for
                    ' lower censoring. It enters every derivative below only through the (1 -
                    ' delta) factors.
                    bote1(k) = -nsfunc((vdelta - (bote(k))) / bs) / pnorm_dist((vdelta - bote(k)) / bs)
                Else
                    bote1(k) = nsfunc((vdelta - (bote(k))) / bs) / nsdist((vdelta - bote(k)) / bs)
                End If
            Next k
            'Bot col
            For j = 0 To gs_varnumber - 1
                bmat0(j) = 0
                For k = 0 To recnum - 1
                    ' Gradient with respect to beta_j: uncensored records contribute x*(y -
                    ' xb)/sigma^2 and censored records contribute -x*bote1/sigma.
                    bmat0(j) = bmat0(j) + delta(k) * data(k, j) * (ld1(k) - bote(k)) / bs ^ 2 - (1 - delta(k)) * data(k, j) * bote1(k) / bs
                Next k
            Next j
            bmat0(ncoef - 1) = 0
            For k = 0 To recnum - 1
                ' Gradient with respect to sigma, kept as the last element of bmat0 so it lines up
                ' with om1(ncoef - 1).
                bmat0(ncoef - 1) = bmat0(ncoef - 1) - delta(k) / bs + delta(k) * (ld1(k) - bote(k)) ^ 2 / bs ^ 3 _
                                        - (1 - delta(k)) * (vdelta - bote(k)) * bote1(k) / bs ^ 2
            Next k
            'Other
            For j = 0 To gs_varnumber - 1
                For p = 0 To gs_varnumber - 1
                    bmat1(j, p) = 0
                    For k = 0 To recnum - 1
                        ' Beta-beta block of the log-likelihood Hessian; each censored record adds
                        ' the derivative of its Mills-ratio term, which is why bote1 appears both
                        ' alone and squared.
                        bmat1(j, p) = bmat1(j, p) - delta(k) * data(k, j) * data(k, p) / bs ^ 2 _
                                        - (1 - delta(k)) * data(k, j) * data(k, p) * (vdelta - bote(k)) * bote1(k) / bs ^ 3 _
                                        - (1 - delta(k)) * data(k, j) * data(k, p) * bote1(k) ^ 2 / bs ^ 2
                    Next k
                Next p
            Next j
            'bmat1
            For j = 0 To gs_varnumber - 1
                bmat1(j, ncoef - 1) = 0
                For k = 0 To recnum - 1
                    bmat1(j, ncoef - 1) = bmat1(j, ncoef - 1) - 2 * delta(k) * data(k, j) * (ld1(k) - bote(k)) / bs _
                                        ^ 3 + (1 - delta(k)) * data(k, j) * bote1(k) / bs ^ 2 - (1 - delta(k)) * (vdelta - bote(k)) ^ 2 _
                                            * data(k, j) * bote1(k) / bs ^ 4 - (1 - delta(k)) * data(k, j) * (vdelta - bote(k)) * bote1(k) ^ 2 / bs _
                                             ^ 3
                Next k
                ' The Hessian is symmetric, so the sigma row copies the beta-sigma column that was
                ' just summed.
                bmat1(ncoef - 1, j) = bmat1(j, ncoef - 1)
            Next j
            bmat1(ncoef - 1, ncoef - 1) = 0
            For k = 0 To recnum - 1
                ' Sigma-sigma entry of the Hessian, with terms up to sigma^5 from differentiating
                ' the censored term twice.
                bmat1(ncoef - 1, ncoef - 1) = bmat1(ncoef - 1, ncoef - 1) + delta(k) / bs ^ 2 - 3 * delta(k) * (ld1(k) - bote(k)) ^ 2 / bs _
                        ^ 4 + 2 * (1 - delta(k)) * (vdelta - bote(k)) * bote1(k) / bs ^ 3 - (1 - delta(k)) * (vdelta - bote(k)) ^ 3 _
                            * bote1(k) / bs ^ 5 - (1 - delta(k)) * (vdelta - bote(k)) ^ 2 * bote1(k) ^ 2 / bs ^ 4
            Next k

            For j = 0 To ncoef - 1
                For p = 0 To ncoef - 1
                    ' Negating gives the observed information matrix, so its inverse times the
                    ' gradient, added to om1, is the Newton step, and the same inverse later
                    ' supplies the standard errors.
                    bmat1(j, p) = -bmat1(j, p)
                Next p
            Next j
            'inverse matix
            mat_inv(bmat1, ncoef, bmat2)
            'multiplize
            For j = 0 To ncoef - 1
                For p = 0 To ncoef - 1
                    ' bmat0 and bmat2 are fixed during this update, so updating om1 in place does
                    ' not feed back into the other parameters within the same step.
                    om1(j) = om1(j) + bmat2(j, p) * bmat0(p)
                Next p
            Next j
            convergence = 0
            For j = 0 To ncoef - 1
                ' The step counts as converged only when every parameter changed by at most eps =
                ' 0.0001; after 5000 passes without that, the last iterate is used as it stands.
                If Math.Abs(om1(j) - om2(j)) > eps Then
                    convergence = 1
                End If
            Next j
            If convergence = 0 Then
                Exit For
            End If
        Next q
        '####################################################################
        '
        '　　 for B
        '
        '####################################################################
        ReDim torbreg(ncoef - 1)
        For j = 0 To ncoef - 1
            ' om1 follows the torbreg layout: 0 = intercept, 1..gs_varnumber-1 = slopes, ncoef-1 =
            ' sigma.
            torbreg(j).b = om1(j)
            If j = 0 Or j = ncoef - 1 Then
                torbreg(j).bs = 0
            Else
                ' Standardized slope b_j * sd(X_j)/sd(Y), using the sample covariances from
                ' set_reg; the intercept and sigma get 0.
                torbreg(j).bs = om1(j) * (covar(j, j) / covar(0, 0)) ^ 0.5
            End If
            ' Standard errors come from the diagonal of bmat2, the inverse information computed in
            ' the last iteration at the parameter values just before its final step.
            torbreg(j).sterr = (bmat2(j, j)) ^ 0.5
            torbreg(j).z = torbreg(j).b / torbreg(j).sterr
            If gs_signif = 0 Or gs_signif = 2 Then
                ' gs_signif 0 or 2 doubles the tail value for a two-sided test; other settings
                ' take the single tail value at |z|.
                wrk1 = 2 * pnorm_dist(Math.Abs(torbreg(j).z))
            Else
                wrk1 = pnorm_dist(Math.Abs(torbreg(j).z))
            End If
            torbreg(j).pr = wrk1
        Next j

        ReDim torbest(recnum - 1)
        For k = 0 To recnum - 1
            torbest(k) = 0
            For j = 0 To gs_varnumber - 1
                torbest(k) = torbest(k) + torbreg(j).b * data(k, j)
            Next j
            ' The linear prediction is clamped to the censoring value; for example, with lower
            ' censoring at 0, a prediction of -1.3 becomes 0, while with upper censoring at 10, a
            ' prediction of 12 becomes 10.
            If upper = 0 And torbest(k) < vdelta Then
                torbest(k) = vdelta
            ElseIf upper = 1 And torbest(k) > vdelta Then
                torbest(k) = vdelta
            End If
        Next k
        '########################################################################################################################
        'R^2=回帰変動/総変動
        torbtv = covar(0, 0) * (recnum - 1)
        torbev = 0
        For k = 0 To recnum - 1
            torbev = torbev + (ld1(k) - torbest(k)) ^ 2
        Next k
        torbrv = torbtv - torbev

        '    correlation coefficient
        wrk1 = 0
        wrk2 = 0
        wrk3 = 0
        For k = 0 To recnum - 1
            wrk1 = wrk1 + torbest(k)
            wrk2 = wrk2 + torbest(k) ^ 2
            wrk3 = wrk3 + ld1(k) * torbest(k)
        Next k
        wrk1 = wrk1 / recnum
        ' Sample variance of the predictions from raw sums, in the same form as the covariance
        ' formula in set_reg.
        wrk2 = wrk2 / (recnum - 1) - wrk1 ^ 2 * recnum / (recnum - 1)
        wrk3 = wrk3 / (recnum - 1) - mean(0) * wrk1 * recnum / (recnum - 1)
        ' r = cov(Y, pred) / sqrt(var(Y) * var(pred)), reusing mean(0) and covar(0,0) from
        ' set_reg; this is the "実測予測R" that the explanation text describes.
        torbcorr = wrk3 / ((covar(0, 0) * wrk2) ^ 0.5)
        Return (0)

errtorb:
        g_message = "トービット回帰分析の計算に問題があります。(set_torbit)"
        Return (1)
    End Function

    ''' <summary>
    ''' Runs data preparation, OLS and then Tobit in that required order, and shows the Tobit
    ''' coefficient table; any step returning 1 jumps to the message box.
    ''' </summary>
    Private Sub cmdTReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTReg.Click

        Dim i As Integer, k As Integer
        Dim recnum As Integer

        On Error GoTo errcolumn
        g_message = "重回帰分析の結果の表示に問題があります。"
        k = stat_makedata(4)
        If k = 1 Then
            GoTo errcolumn
        End If
        k = set_reg()
        If k = 1 Then
            GoTo errcolumn
        End If
        k = set_torbit()
        If k = 1 Then
            GoTo errcolumn
        End If
        'print out for torbirt anal
        recnum = gs_recnumber(0)
        ' Rows 0..gs_varnumber+2: a header row, the slopes, the intercept, sigma, and a final row
        ' for the correlation; columns 0..7.
        g_resgridrow = gs_varnumber + 2
        g_resgridcol = 7
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = gs_varname(0)
        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 0) = gs_varname(i)
        Next i
        g_resgriddata(gs_varnumber, 0) = "切片"
        g_resgriddata(gs_varnumber + 1, 0) = "σ"

        'allname header section
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "z統計量"
        g_resgriddata(0, 5) = "確率値"
        ' The header shows the confidence level; for example, gs_sigvalue = 0.05 produces
        ' "95.0%下限" and "95.0%上限".
        g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"

        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 1) = Format(torbreg(i).b, "")
            g_resgriddata(i, 2) = Format(torbreg(i).bs, "")
            g_resgriddata(i, 3) = Format(torbreg(i).sterr, "")
            g_resgriddata(i, 4) = Format(torbreg(i).z, "")
            g_resgriddata(i, 5) = Format(torbreg(i).pr, "")
            ' Interval b ± vnorm_dist(gs_sigvalue/2) * standard error, using the same critical
            ' value for every row.
            g_resgriddata(i, 6) = Format(torbreg(i).b - vnorm_dist(gs_sigvalue / 2) * torbreg(i).sterr, "")
            g_resgriddata(i, 7) = Format(torbreg(i).b + vnorm_dist(gs_sigvalue / 2) * torbreg(i).sterr, "")
        Next i
        'Cut Point
        g_resgriddata(gs_varnumber, 1) = Format(torbreg(0).b, "")
        g_resgriddata(gs_varnumber, 2) = Format(torbreg(0).bs, "")
        g_resgriddata(gs_varnumber, 3) = Format(torbreg(0).sterr, "")
        g_resgriddata(gs_varnumber, 4) = Format(torbreg(0).z, "")
        g_resgriddata(gs_varnumber, 5) = Format(torbreg(0).pr, "")

        g_resgriddata(gs_varnumber, 6) = Format(torbreg(0).b - vnorm_dist(gs_sigvalue / 2) * torbreg(0).sterr, "")
        g_resgriddata(gs_varnumber, 7) = Format(torbreg(0).b + vnorm_dist(gs_sigvalue / 2) * torbreg(0).sterr, "")

        'Sigma
        g_resgriddata(gs_varnumber + 1, 1) = Format(torbreg(gs_varnumber).b, "")
        g_resgriddata(gs_varnumber + 1, 2) = ""
        g_resgriddata(gs_varnumber + 1, 3) = Format(torbreg(gs_varnumber).sterr, "")             '標準誤差
        g_resgriddata(gs_varnumber + 1, 4) = Format(torbreg(gs_varnumber).z, "")
        g_resgriddata(gs_varnumber + 1, 5) = Format(torbreg(gs_varnumber).pr, "")
        'Bottom signif values   "0.0%下限～0.0%上限　の表示
        g_resgriddata(gs_varnumber + 1, 6) = Format(torbreg(gs_varnumber).b - vnorm_dist(gs_sigvalue / 2) * torbreg(gs_varnumber).sterr, "")
        g_resgriddata(gs_varnumber + 1, 7) = Format(torbreg(gs_varnumber).b + vnorm_dist(gs_sigvalue / 2) * torbreg(gs_varnumber).sterr, "")

        '    correlation coefficient
        g_resgriddata(gs_varnumber + 2, 0) = "実測予測R"
        ' The correlation row is written as raw Doubles rather than formatted strings; set_format
        ' below applies "0.000" to it.
        g_resgriddata(gs_varnumber + 2, 1) = torbcorr
        g_resgriddata(gs_varnumber + 2, 2) = "R^2"
        g_resgriddata(gs_varnumber + 2, 3) = torbcorr ^ 2

        g_resgridautodecimal = False
        g_resgridcaption = "偏回帰係数と検定"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' Coefficient rows 1..gs_varnumber+1 get four decimals, and the separate call after it
        ' gives the correlation row three.
        g_frmResultGrid.set_format(1, 1, gs_varnumber + 1, g_resgridcol, "0.0000")
        g_frmResultGrid.set_format(gs_varnumber + 2, 1, gs_varnumber + 2, g_resgridcol, "0.000")
        Return

errcolumn:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Draws Y against the single explanatory variable with the Tobit and/or OLS fitted lines; the
    ''' full fit runs first, so data problems are reported before the one-variable check.
    ''' </summary>
    Private Sub cmdRGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRGraph.Click

        Dim i As Integer, k As Integer
        Dim fc As Integer, fdata() As String

        On Error GoTo maxerror
        g_message = "トービット回帰の散布図表示に問題があります。"
        k = stat_makedata(4)
        If k = 1 Then
            GoTo maxerror
        End If
        k = set_reg()
        If k = 1 Then
            GoTo maxerror
        End If
        k = set_torbit()
        If k = 1 Then
            GoTo maxerror
        End If
        'is booth one-exploration variable?
        If gs_varnumber <> 2 Then
            g_message = "説明変数が１つの以外は表示されません。"
            GoTo maxerror
        End If

        'set grid data
        g_resgraphcaption = "散布図　" & gs_varname(0) & "/" & gs_varname(1)
        g_graphtype = 36
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2

        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For i = 0 To gs_recnumber(0) - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            ' Column 1 holds X and column 2 holds Y, so X is the horizontal variable of the plot.
            g_resgraphdata(i + 1, 1) = gs_data(i, 1)
            g_resgraphdata(i + 1, 2) = gs_data(i, 0)
        Next i
        'create graph form if not exist
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph()

        '
        ReDim fdata(1)
        fc = 0
        If chkLine1.Checked Then
            If torbreg(0).b >= 0 Then
                ' The formula string is built by sign so it never reads "+-"; for example, slope 2
                ' and intercept -3 give "2*x-3". This Tobit line is the unclamped linear
                ' predictor.
                fdata(fc) = Format(torbreg(1).b, "") & "*x+" & Format(torbreg(0).b, "")
            Else
                fdata(fc) = Format(torbreg(1).b, "") & "*x-" & Format(Math.Abs(torbreg(0).b), "")
            End If
            fc = fc + 1
        End If
        If chkLine2.Checked Then
            If prereg(0).b >= 0 Then
                fdata(fc) = Format(prereg(1).b, "") & "*x+" & Format(prereg(0).b, "")
            Else
                fdata(fc) = Format(prereg(1).b, "") & "*x-" & Format(Math.Abs(prereg(0).b), "")
            End If
            fc = fc + 1
        End If
        If fc > 0 Then
            ' The function list is set after the graph form is created, so Refresh is called to
            ' redraw with the lines included.
            ReDim g_frmResultGraph.graph_sfunc(fc - 1)
            g_frmResultGraph.graph_nfunc = fc
            For i = 0 To fc - 1
                g_frmResultGraph.graph_sfunc(i) = fdata(i)
            Next i
            g_frmResultGraph.pctGraph.Refresh()
        End If
        Return

maxerror:

        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Lists observed value, clamped Tobit prediction and residual for every row of the current
    ''' data page, leaving rows excluded by g_varselect blank.
    ''' </summary>
    Private Sub cmdZan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZan.Click
        Dim i As Integer, j As Integer
        Dim k As Integer

        On Error GoTo errcolumn
        g_message = "予測値と残差の表示に問題があります。"
        k = stat_makedata(4)
        If k = 1 Then
            GoTo errcolumn
        End If
        k = set_reg()
        If k = 1 Then
            GoTo errcolumn
        End If
        k = set_torbit()
        If k = 1 Then
            GoTo errcolumn
        End If

        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"

        ' j walks gs_data and torbest in parallel and advances only on selected rows, which
        ' assumes stat_makedata kept selected rows in grid order.
        j = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
            If g_varselect(i) = 1 Then              'Selected Valid Data
                g_resgriddata(i + 1, 2) = torbest(j)
                ' The residual is observed Y minus the clamped prediction, so a censored record
                ' predicted beyond the limit gets residual 0.
                g_resgriddata(i + 1, 3) = gs_data(j, 0) - torbest(j)
                j = j + 1
            Else                                    '欠損値処理
                g_resgriddata(i + 1, 2) = ""
                g_resgriddata(i + 1, 3) = ""
            End If
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "予測値と残差"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' Formatting starts at column 2, leaving the observed values in column 1 as they came from
        ' the data grid.
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        Return

errcolumn:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Scatter of clamped Tobit predictions (horizontal) against observed Y (vertical), with the
    ''' line y = x as a reference for perfect prediction.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        Dim i As Integer, j As Integer
        Dim k As Integer, f As Integer
        Dim fdata() As String

        On Error GoTo errcolumn
        g_message = "予測値と残差の表示に問題があります。"
        k = stat_makedata(4)
        If k = 1 Then
            GoTo errcolumn
        End If
        k = set_reg()
        If k = 1 Then
            GoTo errcolumn
        End If
        k = set_torbit()
        If k = 1 Then
            GoTo errcolumn
        End If

        '################################################################################################################
        '散布図表示
        g_resgraphcaption = "散布図（実測値／予測値）"
        g_graphtype = 36
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        'fetch data
        g_resgraphdata(0, 1) = "予測値"
        g_resgraphdata(0, 2) = "実測値"
        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = gs_recname1(i - 1)
            g_resgraphdata(i, 1) = torbest(i - 1)
            g_resgraphdata(i, 2) = gs_data(i - 1, 0)
        Next i
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()

        g_frmResultGraph = New frmResultGraph()

        'set function
        ReDim fdata(0)
        ' Exactly one function, "x", is always drawn, so the f > 0 branch below always runs.
        f = 1
        fdata(0) = "x"
        If f > 0 Then
            ReDim g_frmResultGraph.graph_sfunc(f - 1)
            g_frmResultGraph.graph_nfunc = f
            For j = 0 To f - 1
                g_frmResultGraph.graph_sfunc(j) = fdata(j)
            Next j
            'set option data
            g_frmResultGraph.pctGraph.Refresh()
        End If
        Return

errcolumn:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Prints a fixed help text into a fresh result text window sized 520 by 300; no computation is
    ''' involved.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click

        'ヘッダー出力
        resprint("トービット回帰分析について")
        resprint("")
        resprint("最初に目的変数を選択して下さい。")
        resprint("上からの切断か下からの切断かを選んで、切断値を右のテキストボックスに")
        resprint("入力して下さい。")
        resprint("「トービット回帰」ボタンで出力される実測予測Rは、実測値と予測値の")
        resprint("相関係数を実際に計算した値です。")
        resprint("残差分散と回帰分散を用いたものではありません。")
        resprint("予測値は切断より上（または下）の値の場合、切断値に設定されます。")
        resprint("回帰直線付き散布図は説明変数が１変数のときに使えます。")
        resprint("誤差推定には均一分散の方法を用いています。")

        g_restextcaption = "解説"

        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub

    ''' <summary>
    ''' Shows the OLS table from set_reg: coefficients, t tests, correlations, R, R^2, adjusted R
    ''' and the F test; the Tobit step is not run here.
    ''' </summary>
    Private Sub cmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReg.Click

        Dim i As Integer
        Dim uref As Double, zrbar1 As Double, zrbar2 As Double, k As Integer

        On Error GoTo errcolumn
        g_message = "重回帰分析の結果の表示に問題があります。"
        k = stat_makedata(4)
        If k = 1 Then
            GoTo errcolumn
        End If
        k = set_reg()
        If k = 1 Then
            GoTo errcolumn
        End If

        ' R^2 = regression variation / total variation, and the multiple R is its square root.
        zrbar1 = prerv / pretv
        uref = zrbar1 ^ 0.5
        ' Adjusted R^2 = 1 - (SSE/(n-p)) / (SST/(n-1)), since predf1 + predf2 = n - 1; for
        ' example, n = 10, p = 3, SSE = 30 and SST = 100 give 1 - 4.286/11.111 ≈ 0.614.
        zrbar2 = 1 - (preev / predf2) / (pretv / (predf1 + predf2))
        ' A negative adjusted value is shown as 0; otherwise the adjusted R is its square root
        ' (0.784 in the example), and the later R^2 cell squares it back.
        If zrbar2 < 0 Then
            zrbar2 = 0
        Else
            zrbar2 = (1 - (preev / predf2) / (pretv / (predf1 + predf2))) ^ 0.5
        End If

        ' The last two grid rows hold the fit statistics: row gs_varnumber+1 for R and R^2, and
        ' row gs_varnumber+2 for the F test.
        g_resgridrow = gs_varnumber + 2
        g_resgridcol = 7
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = gs_varname(0)
        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 0) = gs_varname(i)
        Next i

        g_resgriddata(gs_varnumber, 0) = "切片"

        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "ｔ検定値"
        g_resgriddata(0, 4) = "自由度"
        g_resgriddata(0, 5) = "確率値"
        g_resgriddata(0, 6) = "相関係数"
        g_resgriddata(0, 7) = "偏相関係数"

        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 1) = Format(prereg(i).b, "")               '偏回帰係数b
            g_resgriddata(i, 2) = Format(prereg(i).bs, "")              '標準化係数
            g_resgriddata(i, 3) = Format(prereg(i).t, "")               'ｔ検定値
            g_resgriddata(i, 4) = Format(prereg(i).df, "0")             '自由度
            g_resgriddata(i, 5) = Format(prereg(i).pr, "")              '確率値
            g_resgriddata(i, 6) = Format(prereg(i).cor, "")             '相関係数
            g_resgriddata(i, 7) = Format(prereg(i).parcor, "")          '偏相関係数
        Next i
        'Cut Point
        g_resgriddata(gs_varnumber, 1) = Format(prereg(0).b, "")              '偏回帰係数b
        g_resgriddata(gs_varnumber, 2) = Format(prereg(0).bs, "")             '標準化係数
        g_resgriddata(gs_varnumber, 3) = Format(prereg(0).t, "")              'ｔ検定値
        g_resgriddata(gs_varnumber, 4) = Format(prereg(0).df, "0")            '自由度
        g_resgriddata(gs_varnumber, 5) = Format(prereg(0).pr, "")             '確率値
        g_resgriddata(gs_varnumber, 6) = ""                                             '相関係数
        g_resgriddata(gs_varnumber, 7) = ""                                             '偏相関係数

        '    correlation coefficient
        g_resgriddata(g_resgridrow - 1, 0) = "R"                        '重相関係数R
        g_resgriddata(g_resgridrow - 1, 1) = Format(uref, "")           'R
        g_resgriddata(g_resgridrow - 1, 2) = "R^2"                      'R^2
        g_resgriddata(g_resgridrow - 1, 3) = Format(zrbar1, "")         'R^2
        g_resgriddata(g_resgridrow - 1, 4) = "調整済R"                  '調整済R
        g_resgriddata(g_resgridrow - 1, 5) = Format(zrbar2, "")         '調整済R
        g_resgriddata(g_resgridrow - 1, 6) = "調整済R^2"                '調整済R^2
        g_resgriddata(g_resgridrow - 1, 7) = Format(zrbar2 ^ 2, "")     '調整済R^2
        '  Ｆ検定 
        g_resgriddata(g_resgridrow, 0) = "F値"                                              'F値
        g_resgriddata(g_resgridrow, 1) = Format(prefval, "")                                'F値
        g_resgriddata(g_resgridrow, 2) = "自由度"                                           'F値自由度
        g_resgriddata(g_resgridrow, 3) = Format(predf1, "") & ", " & Format(predf2, "")     'F値自由度
        g_resgriddata(g_resgridrow, 4) = "検定確率"                                         'FEp(probability)
        ' pf_dist gives the probability for F with (p-1, n-p) degrees of freedom; for example, p =
        ' 3 and n = 10 give (2, 7).
        g_resgriddata(g_resgridrow, 5) = Format(pf_dist(predf1, predf2, prefval), "")       '検定確率

        g_resgridautodecimal = False
        g_resgridcaption = "偏回帰係数と検定"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' The degrees-of-freedom column 4 is skipped here because those cells were already
        ' formatted as integers with "0".
        g_frmResultGrid.set_format(1, 1, g_resgridrow - 2, 3, "0.0000")
        g_frmResultGrid.set_format(1, 5, g_resgridrow - 2, 5, "0.0000")
        g_frmResultGrid.set_format(1, 6, g_resgridrow - 2, 7, "0.000")
        g_frmResultGrid.set_format(g_resgridrow - 1, 1, g_resgridrow, 7, "0.000")
        g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 5, "0.0000")
        Return

errcolumn:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


End Class
