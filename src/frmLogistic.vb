' Fits a binary regression with a logit, probit or complementary log-log link to the current data
' set and shows the results in shared result windows. Each analysis handler calls stat_makedata,
' get_catname, set_standard and logistic in that order, and stops at the first call that returns
' 1, then shows g_message. The fit stores its results in this form's fields: coefficients, fitted
' probabilities, predictions and test statistics. The display handlers read those fields
' afterwards. reset_data and disp_zan_new apply the last fitted coefficients to newly loaded rows.
' Option Compare Text makes the = and <> comparisons of strings here ignore letter case, including
' category matching.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmLogistic
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' xnumber is the number of predictor columns. ynumber is the number of leading response
    ''' columns: 1 in the one-column form and 2 in the two-count form. set_standard derives both
    ''' from gs_varnumber. Coefficient arrays run from 0 to xnumber, and index 0 is the intercept.
    ''' </summary>
    Private xnumber, ynumber As Integer
    ''' <summary>
    ''' These arrays are indexed by record from 0. ydata holds the event count, which is 0 or 1 in
    ''' the one-column form. ndata holds the trial count, which is 1 per record in the one-column
    ''' form. dmean and dvar are filled only at indices 1 to xnumber, to line up with xdata's
    ''' predictor columns.
    ''' </summary>
    Private dmean(), dvar(), ydata(), ndata() As Double
    ''' <summary>
    ''' set_standard sets xdata(i, 0) to 1 for every record, so each product with bparam includes
    ''' bparam(0) as the intercept. Columns 1 to xnumber hold the predictors in data order.
    ''' </summary>
    Private xdata(,) As Double
    ''' <summary>
    ''' bparam holds the fitted coefficients, and bsparam holds each coefficient divided by its
    ''' standard error. bpvar holds the diagonal of the inverted information matrix, and bpprob the
    ''' two-sided probability of each coefficient.
    ''' </summary>
    Private bparam() As Double
    Private bsparam() As Double
    Private bpvar() As Double
    Private bpprob() As Double
    ''' <summary>
    ''' pval holds the fitted event probability of each record. logistic clips it into [0.000001,
    ''' 0.999999] after the iteration ends.
    ''' </summary>
    Private pval() As Double
    ''' <summary>
    ''' iyreg holds a catname index per record: selected when the event is predicted, 1 - selected
    ''' otherwise. In the one-column form yreg holds 1 or 0 for that prediction. In the two-count
    ''' form yreg holds the expected count ndata * pval.
    ''' </summary>
    Private iyreg() As Integer
    Private yreg() As Double
    ''' <summary>
    ''' loglikeli is the fitted model's log-likelihood and loglikemin that of the intercept-only
    ''' model. departure is the deviance and depdf its degrees of freedom.
    ''' </summary>
    Private loglikeli, loglikemin, departure As Double
    Private depdf As Integer
    Private r2, arate As Double
    ''' <summary>
    ''' perror(0) is the share of records with ydata 0 that were predicted 1. perror(1) is the share
    ''' of records with ydata 1 that were predicted 0. Both are set only in the one-column form.
    ''' </summary>
    Private perror(1) As Double
    Private px2 As Double
    Private px2df As Integer
    Private clike, psr2 As Double
    ''' <summary>
    ''' get_catname fills ncat and catname with the response categories. catname has room for 11
    ''' names, but a successful check leaves exactly two in use.
    ''' </summary>
    Private ncat As Integer
    Private catname() As String
    ''' <summary>
    ''' set_standard copies cmbYData's index into selected. When it is 0 or 1, it picks which of
    ''' catname(0) and catname(1) counts as the event.
    ''' </summary>
    Private selected As Integer
    ''' <summary>
    ''' restrict is 1 only while cmdEditGet runs a fit, which makes logistic also compute frest over
    ''' dfrest1 restrictions. setcat is 1 only during cmdReset's call to get_catname.
    ''' </summary>
    Private restrict As Integer
    Private frest, dfrest1 As Double
    Private setcat As Integer
    ''' <summary>
    ''' divprob is the probability cutoff, read from txtDivProb at the start of each fit. A fitted
    ''' probability at or above it predicts the event category.
    ''' </summary>
    Private divprob As Double
    '推定パラメータ 01/07/19
    Private org_varnumber As Integer
    ''' <summary>
    ''' These arrays hold rows loaded for prediction. use(i) is 0 when a row has an empty predictor
    ''' cell. ynew holds the row's target text, or empty. xnew holds the row's predictor values.
    ''' </summary>
    Private use() As Integer
    Private ynew() As String
    Private xnew(,) As Double
    ''' <summary>
    ''' MdiParent is set from g_frmMDIAnalysis before Show, so the form opens inside that window.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    ''' <summary>
    ''' Clears the global reference, so a later check of g_frmLogistic sees no live instance once
    ''' this form is gone.
    ''' </summary>
    Private Sub frmGLM_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        g_frmLogistic = Nothing
    End Sub
    ''' <summary>
    ''' Places the form at the top right of the MDI window. It starts with the restriction test off
    ''' and with get_catname's name check active.
    ''' </summary>
    Private Sub frmGLM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0 : Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        restrict = 0 : setcat = 0
    End Sub
    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub
    ''' <summary>
    ''' Builds the model arrays from gs_data and must run after get_catname has filled catname. In
    ''' gs_data the response columns come first, then the predictors. The one-column form has one
    ''' category column and the two-count form has two count columns. The function fills ndata,
    ''' ydata and xdata, and stores each predictor's mean and sample variance in dmean and dvar. It
    ''' returns 0, or 1 with g_message set when an error is raised.
    ''' </summary>
    Private Function set_standard() As Integer
        On Error GoTo ErrorHandler
        Dim isum, jsum As Double
        Dim i, j As Integer
        selected = cmbYData.SelectedIndex
        If rdbYType1.Checked Then
            ' Example: with gs_varnumber = 4 in the one-column form, xnumber = 3 and ynumber = 1,
            ' so predictor j is read from gs_data column j + 1. The same data in the two-count
            ' form gives xnumber = 2 and ynumber = 2.
            xnumber = gs_varnumber - 1 : ynumber = 1
        Else
            xnumber = gs_varnumber - 2 : ynumber = 2
        End If
        ReDim dmean(xnumber) : ReDim dvar(xnumber)
        ReDim ndata(gs_recnumber(0) - 1) : ReDim ydata(gs_recnumber(0) - 1)
        ReDim xdata(gs_recnumber(0) - 1, xnumber)
        '平均と分散
        For j = 0 To xnumber - 1
            isum = 0 : jsum = 0
            For i = 0 To gs_recnumber(0) - 1
                isum = isum + gs_data(i, j + ynumber)
                jsum = jsum + (gs_data(i, j + ynumber)) ^ 2
            Next
            dmean(j + 1) = isum / gs_recnumber(0)
            ' Sample variance from running sums: sum of squares/(n-1) minus mean^2 * n/(n-1). For
            ' the values 1, 2, 3 this is 14/2 - 4*3/2 = 1.
            dvar(j + 1) = jsum / (gs_recnumber(0) - 1) - (dmean(j + 1)) ^ 2 * gs_recnumber(0) / (gs_recnumber(0) - 1)
        Next
        'ydataの設定
        For i = 0 To gs_recnumber(0) - 1
            ' In the one-column form each record is one trial, and ydata is 1 only when the
            ' category text equals catname(selected). If selected is neither 0 nor 1, no branch
            ' runs and ydata keeps the 0 that ReDim gave it.
            If rdbYType1.Checked Then
                ndata(i) = 1
                If selected = 0 Then
                    If gs_data(i, 0) = catname(0) Then ydata(i) = 1 Else ydata(i) = 0
                ElseIf selected = 1 Then
                    If gs_data(i, 0) = catname(1) Then ydata(i) = 1 Else ydata(i) = 0
                End If
            Else
                ' In the two-count form the trial count is the sum of both count columns, and the
                ' column chosen by selected is the event count. For counts 3 and 7 with selected =
                ' 1, ndata = 10 and ydata = 7.
                ndata(i) = Val(gs_data(i, 0)) + Val(gs_data(i, 1))
                If selected = 0 Then
                    ydata(i) = gs_data(i, 0)
                ElseIf selected = 1 Then
                    ydata(i) = gs_data(i, 1)
                End If
            End If
            xdata(i, 0) = 1
        Next
        'xdataの設定
        For j = 0 To xnumber - 1
            For i = 0 To gs_recnumber(0) - 1
                xdata(i, j + 1) = gs_data(i, j + ynumber)
            Next
        Next
        set_standard = 0
        Exit Function
ErrorHandler:
        g_message = "標準化の計算に問題があります。(set_standard)"
        set_standard = 1
    End Function
    ''' <summary>
    ''' Finds the two response category names. Unless setcat is 1, it also checks them against the
    ''' names recorded by an earlier call. With setcat 0 it first copies the current catname and
    ''' ncat into buf and size. It refuses to go on when ncat is 0, meaning nothing is recorded yet,
    ''' or when ncat is not 2. It then recounts the names from the data and fails if they differ
    ''' from the copy. Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function get_catname() As Integer
        On Error GoTo ErrorHandler
        Dim i, ii As Integer
        Dim j, jj As Integer
        Dim work() As Integer
        Dim buf(1) As String
        Dim size As Integer
        If setcat = 0 Then
            If ncat = 0 Then
                g_message = "設定ボタンをクリックして対象を選択して下さい。(get_catname)"
                get_catname = 1 : Exit Function
            ElseIf ncat = 2 Then
                size = 2 : buf(0) = catname(0) : buf(1) = catname(1)
            Else
                g_message = "カテゴリの数は2つです。設定かデータを見直して下さい。(get_catname)"
                get_catname = 1 : Exit Function
            End If
        End If
        ' catname is rebuilt from scratch here, so buf is the only remaining record of the earlier
        ' names.
        ReDim catname(10)
        If rdbYType1.Checked Then
            If gs_varnumber < 2 Then GoTo ErrorHandler
            ncat = 0
            ' Collects the distinct values of column 0 in first-seen order. A twelfth distinct
            ' value would index past catname(10); the handler catches that error and returns 1.
            For i = 0 To gs_recnumber(0) - 1
                'カテゴリ数のカウント
                If i = 0 Then
                    catname(0) = gs_data(i, 0) : ncat = ncat + 1
                Else
                    jj = 0
                    For j = 0 To ncat - 1
                        If catname(j) = gs_data(i, 0) Then jj = 1 : Exit For
                    Next
                    If jj = 0 Then catname(ncat) = gs_data(i, 0) : ncat = ncat + 1
                End If
            Next
            ' Three or more categories fail here. A single category passes with ncat = 1. It is
            ' caught only by the comparison below, when setcat is 0.
            If ncat >= 3 Then GoTo ErrorHandler
            'カテゴリ間でソート
            ReDim work(1) : str_bubble_sort(2, catname, work, 0)
        Else
            If gs_varnumber < 3 Then GoTo ErrorHandler
            ncat = 2
            ' In the two-count form the category names are the names of the two count columns.
            catname(0) = gs_varname(0) : catname(1) = gs_varname(1)
        End If
        If setcat = 0 Then
            ' A change in either name or in the count, for example after loading other data, stops
            ' every analysis until cmdReset records the names again.
            If buf(0) <> catname(0) Or buf(1) <> catname(1) Or size <> ncat Then
                g_message = "カテゴリ名が違います。設定ボタンをクリックして対象を選択して下さい。(get_catname)"
                get_catname = 1 : Exit Function
            End If
        End If
        get_catname = 0
        Exit Function
ErrorHandler:
        get_catname = 1
        g_message = "カテゴリ名の取得に問題があります。(get_catname)"
        Exit Function
    End Function

    ''' <summary>
    ''' Fits the coefficients by Newton iteration, then derives every statistic that the display
    ''' handlers read. Each pass computes the linear predictor from bparam and the fitted
    ''' probability under the checked link. It then builds the score vector dlike and the
    ''' information matrix matwork, and adds invmat * dlike to bparam. After the loop it fills
    ''' standard errors, probabilities, the optional restriction test, predictions, log-likelihoods,
    ''' deviance, Pearson chi-square, correlation, accuracy and misclassification rates. Returns 0,
    ''' or 1 when inversion fails or an error is raised.
    ''' </summary>
    Private Function logistic() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, ii, jj As Integer
        Dim k, kk, itest As Integer
        Dim dlike() As Double
        Dim pdeter, dsum As Double
        Dim matwork(,) As Double
        Dim invmat(,) As Double
        Dim iter As Integer
        Dim param0() As Double
        Dim xbeta() As Double
        Dim dlikedif, plikedif, tss, result, et As Double
        Dim test_val As Double
        Dim dosum, dsum2 As Double
        Dim minval As Double
        Dim work() As Double
        Dim size As Integer
        Dim nmax, tmax As Double
        divprob = Val(txtDivProb.Text)
        org_varnumber = gs_varnumber
        ReDim param0(xnumber) : ReDim bparam(xnumber)
        ReDim xbeta(gs_recnumber(0) - 1) : ReDim pval(gs_recnumber(0) - 1) : ReDim dlike(xnumber)
        ReDim matwork(xnumber, xnumber)
        ReDim invmat(xnumber, xnumber)
        test_val = 0.000001
        'パラメータの初期値は0とする
        For j = 0 To xnumber : bparam(j) = 0 : Next
        ' The coefficients start at zero, and the loop runs at most 1001 passes. If the
        ' relative-change test never succeeds, the loop ends with the last update left in bparam
        ' and no error is raised.
        For iter = 0 To 1000
            For j = 0 To xnumber : param0(j) = bparam(j) : Next
            For i = 0 To gs_recnumber(0) - 1   '個別データのパラメータを設定
                xbeta(i) = 0
                For j = 0 To xnumber : xbeta(i) = xbeta(i) + bparam(j) * xdata(i, j) : Next
            Next
            If rdbModel1.Checked Then
                For i = 0 To gs_recnumber(0) - 1  '個別データのパラメータを設定
                    ' Logit link: p = e^eta/(1 + e^eta). The score sums (y - n p) x over records,
                    ' and the information sums x x' n p (1 - p). At eta = 0, the starting point,
                    ' each one-trial record adds weight 0.25.
                    pval(i) = Math.Exp(xbeta(i)) / (1 + Math.Exp(xbeta(i)))
                Next
                '各偏導値を求める
                For j = 0 To xnumber
                    dlike(j) = 0
                    For i = 0 To gs_recnumber(0) - 1
                        dlike(j) = dlike(j) + (ydata(i) - ndata(i) * pval(i)) * xdata(i, j)
                    Next
                Next
                'matwork要素
                For jj = 0 To xnumber
                    For kk = 0 To xnumber
                        matwork(jj, kk) = 0
                        For i = 0 To gs_recnumber(0) - 1
                            matwork(jj, kk) = matwork(jj, kk) + _
                                xdata(i, jj) * xdata(i, kk) * ndata(i) * pval(i) * _
                                (1 - pval(i))
                        Next
                    Next
                Next
            ElseIf rdbModel2.Checked Then
                '初めに半面積値を求める
                For i = 0 To gs_recnumber(0) - 1
                    ' Probit link, taken as one minus pnorm_dist. Clipping p into [test_val, 1 -
                    ' test_val] keeps the divisions by p (1 - p) below finite.
                    pval(i) = 1 - pnorm_dist(xbeta(i))
                    'pval(i)が0や1に近すぎる場合、下の式が発生する場合があり改良した（2004.8)
                    If pval(i) < test_val Then
                        pval(i) = test_val
                    ElseIf pval(i) > 1 - test_val Then
                        pval(i) = 1 - test_val
                    End If
                Next
                '各偏導値を求める
                For jj = 0 To xnumber
                    dlike(jj) = 0
                    For i = 0 To gs_recnumber(0) - 1
                        ' Each score term scales the residual y - n p by the predictor, divides by
                        ' p (1 - p) and multiplies by a factor in exp(-eta^2/2). The information
                        ' below uses exp(-eta^2) in its place.
                        dlike(jj) = dlike(jj) + (ydata(i) - ndata(i) * pval(i)) * _
                            xdata(i, jj) / pval(i) / (1 - pval(i)) * _
                            Math.Exp(-xbeta(i) ^ 2 / 2) / 2.5066282746309994
                    Next
                Next
                'matwork要素
                For jj = 0 To xnumber
                    For kk = 0 To xnumber
                        matwork(jj, kk) = 0
                        For i = 0 To gs_recnumber(0) - 1
                            matwork(jj, kk) = matwork(jj, kk) + _
                                xdata(i, jj) * xdata(i, kk) / pval(i) / (1 - pval(i)) * _
                                ndata(i) * Math.Exp(-xbeta(i) ^ 2) / 6.28318530717958
                        Next
                    Next
                Next
            ElseIf rdbModel3.Checked Then
                For i = 0 To gs_recnumber(0) - 1
                    ' Complementary log-log link: p = 1 - exp(-exp(eta)). p is not clipped inside
                    ' the loop, so the score and information branch on small or zero p to avoid
                    ' dividing by it.
                    pval(i) = 1 - Math.Exp(-Math.Exp(xbeta(i)))
                Next
                'pvalをもとに各偏導値を求める
                For jj = 0 To xnumber
                    dlike(jj) = 0
                    For i = 0 To gs_recnumber(0) - 1
                        ' Below test_val the factor exp(eta)/p is dropped. It tends to 1 as p
                        ' tends to 0, because p is then close to exp(eta).
                        If pval(i) < test_val Then
                            dlike(jj) = dlike(jj) + (ydata(i) - ndata(i) * pval(i)) * xdata(i, jj)
                        Else
                            dlike(jj) = dlike(jj) + (ydata(i) - ndata(i) * pval(i)) * xdata(i, jj) * _
                                Math.Exp(xbeta(i)) / pval(i)
                        End If
                    Next
                Next
                'matwork要素
                For jj = 0 To xnumber
                    For kk = 0 To xnumber
                        matwork(jj, kk) = 0
                        For i = 0 To gs_recnumber(0) - 1
                            If pval(i) = 0 Then
                                matwork(jj, kk) = matwork(jj, kk) + _
                                    xdata(i, jj) * xdata(i, kk) * (1 - pval(i)) * _
                                    ndata(i) * Math.Exp(xbeta(i))
                            Else
                                matwork(jj, kk) = matwork(jj, kk) + _
                                    xdata(i, jj) * xdata(i, kk) * (1 - pval(i)) * _
                                    ndata(i) * Math.Exp(2 * xbeta(i)) / pval(i)
                            End If
                        Next
                    Next
                Next
            End If
            ' mat_inv is given xnumber + 1 rows of matwork and writes invmat. The fit continues
            ' only when mat_inv returns -1.
            itest = mat_inv(matwork, xnumber + 1, invmat)
            If itest <> -1 Then GoTo ErrorHandler
            'パラメータを修正する
            For j = 0 To xnumber
                For k = 0 To xnumber
                    bparam(j) = bparam(j) + invmat(j, k) * dlike(k)
                Next
            Next
            'パラメータで収束チェク
            nmax = 0 : tmax = 0
            ' Convergence compares the Euclidean length of the change with that of the new
            ' coefficients. Example: new (1, 2) against old (1, 2.00001) gives 0.00001/2.236,
            ' about 4.5e-6, which is below 0.00001.
            For j = 0 To xnumber
                'Absoluteだと収束スピードが遅いので、bparamでtest
                nmax = nmax + bparam(j) ^ 2 : tmax = tmax + (bparam(j) - param0(j)) ^ 2
            Next
            nmax = nmax ^ 0.5 : tmax = tmax ^ 0.5
            If tmax / nmax < 0.00001 Then
                ' On convergence bparam goes back to the previous iterate, the point at which this
                ' pass computed pval and invmat. Coefficients, probabilities and variances then
                ' describe the same estimate.
                For j = 0 To xnumber : bparam(j) = param0(j) : Next
                Exit For
            End If
        Next
        '半面積値の調査
        For i = 0 To gs_recnumber(0) - 1
            ' Clips every fitted probability into [0.000001, 0.999999] for all three links. This
            ' keeps the logarithms and the divisions by p (1 - p) below finite.
            If pval(i) < test_val Then
                pval(i) = test_val
            ElseIf pval(i) > 1 - test_val Then
                pval(i) = 1 - test_val
            End If
        Next
        ' 標準誤差/ p値
        ReDim bpvar(xnumber) : ReDim bpprob(xnumber)
        For j = 0 To xnumber
            ' Each coefficient's variance is the diagonal entry of invmat. bpprob is 2 *
            ' pnorm_dist(|b/se|). Example: b = 1.2 with variance 0.36 gives se = 0.6 and a z-value
            ' of 2.
            bpvar(j) = invmat(j, j)
            tss = Math.Abs(bparam(j) / (bpvar(j) ^ 0.5))
            bpprob(j) = 2 * pnorm_dist(tss)
        Next
        ' 標準値の設定
        ReDim bsparam(xnumber)
        For j = 0 To xnumber
            ' bsparam keeps the sign of the coefficient: -1.2 with variance 0.36 gives -2.
            bsparam(j) = bparam(j) / (bpvar(j) ^ 0.5)
        Next
        ' 制約の場合、この時点でF検定を行う
        If restrict = 1 Then
            ' Wald test of the hypotheses R b = r, taken from gs_restmat and gs_restvec. Column 0
            ' of gs_restmat matches bparam(0). resmat is R V R' with V = invmat. frest = (R b -
            ' r)' (R V R')^-1 (R b - r) / q, where q = gs_nqrest. For the single hypothesis b1 =
            ' 0, frest = b1^2 / V(1,1).
            Dim resmat(,) As Double
            Dim resinv(,) As Double
            Dim resvect() As Double
            ReDim resmat(gs_nqrest - 1, gs_nqrest - 1) : ReDim resinv(gs_nqrest - 1, gs_nqrest - 1)
            For i = 0 To gs_nqrest - 1
                For j = 0 To gs_nqrest - 1
                    resmat(i, j) = 0
                    For jj = 0 To xnumber
                        For kk = 0 To xnumber
                            resmat(i, j) = resmat(i, j) + _
                                gs_restmat(i, jj) * invmat(jj, kk) * gs_restmat(j, kk)
                        Next
                    Next
                Next
            Next
            itest = mat_inv(resmat, gs_nqrest, resinv)
            ' Here a mat_inv result of 0 sends the fit to the error handler; any other result lets
            ' it continue.
            If itest = 0 Then GoTo ErrorHandler
            'resvectの計算
            ReDim resvect(gs_nqrest - 1)
            For i = 0 To gs_nqrest - 1
                resvect(i) = 0
                For jj = 0 To xnumber
                    resvect(i) = resvect(i) + gs_restmat(i, jj) * bparam(jj)
                Next
                resvect(i) = resvect(i) - gs_restvec(i)
            Next
            '検定量frestの計算
            frest = 0
            For i = 0 To gs_nqrest - 1
                For j = 0 To gs_nqrest - 1
                    frest = frest + resvect(i) * resinv(i, j) * resvect(j)
                Next
            Next
            frest = frest / gs_nqrest : dfrest1 = gs_nqrest
        End If
        '判別
        ReDim yreg(gs_recnumber(0) - 1)
        ReDim iyreg(gs_recnumber(0) - 1)
        ' In the one-column form, a probability at or above divprob predicts the event. With
        ' selected = 1 and divprob = 0.5, pval = 0.7 gives iyreg = 1 and yreg = 1, and pval = 0.3
        ' gives iyreg = 0 and yreg = 0. In the two-count form yreg is the expected count: 10
        ' trials at 0.3 give 3.
        For i = 0 To gs_recnumber(0) - 1
            If rdbYType1.Checked Then
                If pval(i) >= divprob Then
                    iyreg(i) = selected : yreg(i) = 1
                Else
                    iyreg(i) = 1 - selected : yreg(i) = 0
                End If
            Else
                yreg(i) = ndata(i) * pval(i)
            End If
        Next
        'モデルの対数尤度
        loglikeli = 0
        ' Binomial log-likelihood without the combinatorial constant. The earlier clipping keeps
        ' both logarithms finite.
        For i = 0 To gs_recnumber(0) - 1
            loglikeli = loglikeli + ydata(i) * Math.Log(pval(i)) + _
                (ndata(i) - ydata(i)) * Math.Log(1 - pval(i))
        Next
        ' 定数のみの場合の対数尤度値
        dsum = 0 : dsum2 = 0
        For i = 0 To gs_recnumber(0) - 1
            dsum = dsum + ydata(i)
            dsum2 = dsum2 + ndata(i)
        Next
        ' dsum becomes the pooled event rate, total events over total trials: 30 events in 100
        ' trials give 0.3. It is the intercept-only fitted probability. The logarithms below are
        ' finite only when it lies strictly between 0 and 1.
        dsum = dsum / dsum2
        loglikemin = 0
        For i = 0 To gs_recnumber(0) - 1
            loglikemin = loglikemin + ydata(i) * Math.Log(dsum) + _
                (ndata(i) - ydata(i)) * Math.Log(1 - dsum)
        Next
        'C尤度 定数の場合
        clike = 0
        ' Each term adds 2 y log(p/d) + 2 (n - y) log((1 - p)/(1 - d)), so clike equals 2 *
        ' (loglikeli - loglikemin). This is the likelihood-ratio statistic against the
        ' intercept-only model, and cmdReg tests it with xnumber degrees of freedom. psr2 is then
        ' 1 - loglikeli/loglikemin; for example -40 and -60 give 0.333.
        For i = 0 To gs_recnumber(0) - 1
            clike = clike + 2 * ydata(i) * Math.Log(pval(i) / dsum) + _
                2 * (ndata(i) - ydata(i)) * Math.Log((1 - pval(i)) / (1 - dsum))
        Next
        '定数のみの場合の相関比
        psr2 = 1 - (loglikeli / loglikemin)
        '逸脱度テスト
        departure = 0
        ' The deviance sums two terms per record, and each term is skipped when its count is 0, so
        ' no log of 0 is taken. In the one-column form n = 1 and the fitted count is pval, so an
        ' event with p = 0.8 adds 2 log(1/0.8), about 0.446. The two-count form uses yreg = n p
        ' instead.
        For i = 0 To gs_recnumber(0) - 1
            If rdbYType1.Checked Then
                'd1
                If ydata(i) = 0 Then
                    dosum = 0
                Else
                    dosum = 2 * ydata(i) * Math.Log(ydata(i) / pval(i))
                End If
                'd2
                If ndata(i) = ydata(i) Then
                    dsum2 = 0
                Else
                    dsum2 = 2 * (ndata(i) - ydata(i)) * _
                        Math.Log((ndata(i) - ydata(i)) / (ndata(i) - pval(i)))
                End If
                departure = departure + dosum + dsum2
            Else
                'd1
                If ydata(i) = 0 Then
                    dosum = 0
                Else
                    dosum = 2 * ydata(i) * Math.Log(ydata(i) / yreg(i))
                End If
                'd2
                If ndata(i) = ydata(i) Then
                    dsum2 = 0
                Else
                    dsum2 = 2 * (ndata(i) - ydata(i)) * _
                        Math.Log((ndata(i) - ydata(i)) / (ndata(i) - yreg(i)))
                End If
                departure = departure + dosum + dsum2
            End If
        Next
        ' Residual degrees of freedom are the records minus the fitted coefficients: 50 records
        ' and 2 predictors give 47. px2df uses the same count.
        depdf = gs_recnumber(0) - (xnumber + 1)
        ' ピアソンのχ2テスト
        px2 = 0
        For i = 0 To gs_recnumber(0) - 1
            ' Each record adds its squared residual over the binomial variance. Example: y = 1, n
            ' = 1 and p = 0.8 add 0.04/0.16 = 0.25.
            px2 = px2 + ((ydata(i) - ndata(i) * pval(i)) ^ 2 / ndata(i) / pval(i) / (1 - pval(i)))
        Next
        px2df = gs_recnumber(0) - (xnumber + 1)
        '相関比（実測/予測)
        Dim dmey, dmey2, dmyr, dmyr2, dsdyreg, dsdyobs As Double
        dmey = 0 : dmey2 = 0 : dmyr = 0 : dmyr2 = 0 : dsdyreg = 0
        ' r2 is the correlation between ydata and yreg, built from population means, variances and
        ' covariance over all records.
        For i = 0 To gs_recnumber(0) - 1
            dmey = dmey + ydata(i) : dmey2 = dmey2 + ydata(i) ^ 2
            dmyr = dmyr + yreg(i) : dmyr2 = dmyr2 + yreg(i) ^ 2 : dsdyreg = dsdyreg + ydata(i) * yreg(i)
        Next
        dmey = dmey / gs_recnumber(0) : dmyr = dmyr / gs_recnumber(0)
        dmey2 = dmey2 / gs_recnumber(0) - dmey ^ 2 : dmyr2 = dmyr2 / gs_recnumber(0) - dmyr ^ 2
        dsdyreg = dsdyreg / gs_recnumber(0) - dmey * dmyr
        r2 = dsdyreg / (dmey2 ^ 0.5) / (dmyr2 ^ 0.5)
        '正解率
        test_val = 0
        ' Accuracy counts records where ydata and yreg are exactly equal. test_val is reused as
        ' the counter because its clipping role is finished.
        For i = 0 To gs_recnumber(0) - 1
            If ydata(i) = yreg(i) Then test_val = test_val + 1
        Next
        arate = test_val / gs_recnumber(0)
        '判別問題で1列の場合で判別誤差
        dmey = 0 : dmyr = 0
        dmey2 = 0 : dsum2 = 0
        If rdbYType1.Checked Then
            ' dmey counts records with ydata 0 and dmey2 those among them predicted 1. dmyr counts
            ' records with ydata 1 and dsum2 those among them predicted 0. Example: 40 zeros with
            ' 6 predicted 1 give perror(0) = 0.15.
            For i = 0 To gs_recnumber(0) - 1
                If ydata(i) = 0 Then
                    dmey = dmey + 1
                    If yreg(i) = 1 Then dmey2 = dmey2 + 1
                ElseIf ydata(i) = 1 Then
                    dmyr = dmyr + 1
                    If yreg(i) = 0 Then dsum2 = dsum2 + 1
                End If
            Next
            perror(0) = dmey2 / dmey : perror(1) = dsum2 / dmyr
        End If
        logistic = 0
        Exit Function
ErrorHandler:
        g_message = "推定値の計算に問題があります（完全分離の場合起こることがあります）。(logistic)"
        logistic = 1
    End Function

    ''' <summary>
    ''' Runs the full fit and writes the coefficient table and fit statistics to the shared result
    ''' grid. Rows 1 to xnumber hold the predictors in data order, and row xnumber + 1 holds the
    ''' intercept bparam(0). From row xnumber + 3 come log-likelihood, deviance, Pearson,
    ''' likelihood-ratio and R2 rows. The one-column form adds accuracy and misclassification rows,
    ''' hence 10 extra rows rather than 8.
    ''' </summary>
    Private Sub cmdReg_Click(sender As Object, e As EventArgs) Handles cmdReg.Click
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim itest As Integer
        Dim a_val As Double
        Dim str1, str2 As String
        Dim dline As Double
        g_message = "処理できません。対象は設定していますか。"
        ' A stat_makedata failure leaves without a message box. Failures in the three later steps
        ' show g_message.
        itest = stat_makedata(4) : If itest = 1 Then Exit Sub
        itest = get_catname() : If itest = 1 Then GoTo ErrorHandler
        itest = set_standard() : If itest = 1 Then GoTo ErrorHandler
        itest = logistic() : If itest = 1 Then GoTo ErrorHandler
        If rdbYType1.Checked Then
            g_resgridrow = xnumber + 10
        Else
            g_resgridrow = xnumber + 8
        End If
        g_resgridcol = 7 : ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 1 To xnumber
            ' The gs_varname index is shifted by ynumber - 1, so predictor i lines up with
            ' bparam(i).
            g_resgriddata(i, 0) = gs_varname(i + ynumber - 1)
        Next
        g_resgriddata(xnumber + 1, 0) = "切片"
        g_resgriddata(0, 1) = "偏回帰係数" : g_resgriddata(0, 2) = "標準化値"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "両側確率"
        ' The header shows the confidence level taken from gs_sigvalue: 0.05 gives 95.0%.
        g_resgriddata(0, 5) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
        g_resgriddata(0, 7) = "オッズ比"
        For i = 1 To xnumber
            g_resgriddata(i, 1) = Format(bparam(i), "")
            g_resgriddata(i, 2) = Format(bsparam(i), "")
            g_resgriddata(i, 3) = Format(bpvar(i) ^ 0.5, "")
            g_resgriddata(i, 4) = Format(bpprob(i), "")
            ' Limits are b ± vnorm_dist(gs_sigvalue/2) * se. The odds-ratio column, exp(b), is
            ' written for predictors only.
            g_resgriddata(i, 5) = Format(bparam(i) - vnorm_dist(gs_sigvalue / 2) * (bpvar(i)) ^ 0.5, "")
            g_resgriddata(i, 6) = Format(bparam(i) + vnorm_dist(gs_sigvalue / 2) * (bpvar(i)) ^ 0.5, "")
            g_resgriddata(i, 7) = Format(Math.Exp(bparam(i)), "")
        Next
        g_resgriddata(xnumber + 1, 1) = Format(bparam(0), "")
        g_resgriddata(xnumber + 1, 2) = Format(bsparam(0), "")
        g_resgriddata(xnumber + 1, 3) = Format(bpvar(0) ^ 0.5, "")
        g_resgriddata(xnumber + 1, 4) = Format(bpprob(0), "")
        g_resgriddata(xnumber + 1, 5) = Format(bparam(0) - vnorm_dist(gs_sigvalue / 2) * (bpvar(0)) ^ 0.5, "")
        g_resgriddata(xnumber + 1, 6) = Format(bparam(0) + vnorm_dist(gs_sigvalue / 2) * (bpvar(0)) ^ 0.5, "")
        g_resgriddata(xnumber + 3, 0) = "対数尤度値"
        g_resgriddata(xnumber + 3, 1) = Format(loglikeli, "0.000")
        g_resgriddata(xnumber + 4, 0) = "逸脱度D"
        g_resgriddata(xnumber + 4, 1) = Format(departure, "0.000")
        g_resgriddata(xnumber + 4, 2) = "自由度" : g_resgriddata(xnumber + 4, 3) = Format(depdf, "")
        g_resgriddata(xnumber + 4, 4) = "上側確率"
        ' Probabilities come from pchi2_dist. Deviance uses depdf and Pearson uses px2df, while
        ' the likelihood-ratio row uses xnumber.
        g_resgriddata(xnumber + 4, 5) = Format(pchi2_dist(depdf, departure), "0.0000")
        g_resgriddata(xnumber + 4, 6) = "p>0.05で良し"
        g_resgriddata(xnumber + 4, 7) = "<-n小注意"
        g_resgriddata(xnumber + 5, 0) = "ピアソンχ2"
        g_resgriddata(xnumber + 5, 1) = Format(px2, "0.000")
        g_resgriddata(xnumber + 5, 2) = "自由度" : g_resgriddata(xnumber + 5, 3) = Format(px2df, "")
        g_resgriddata(xnumber + 5, 4) = "上側確率"
        g_resgriddata(xnumber + 5, 5) = Format(pchi2_dist(px2df, px2), "0.0000")
        g_resgriddata(xnumber + 5, 6) = "P>0.05で良し"
        g_resgriddata(xnumber + 5, 7) = "<-n小注意"
        g_resgriddata(xnumber + 6, 0) = "C尤度比" : g_resgriddata(xnumber + 6, 1) = Format(clike, "0.000")
        g_resgriddata(xnumber + 6, 2) = "自由度" : g_resgriddata(xnumber + 6, 3) = Format(xnumber, "")
        g_resgriddata(xnumber + 6, 4) = "上側確率"
        g_resgriddata(xnumber + 6, 5) = Format(pchi2_dist(xnumber, clike), "0.0000")
        g_resgriddata(xnumber + 6, 6) = "P<0.05で良し"
        g_resgriddata(xnumber + 7, 0) = "擬似R2" : g_resgriddata(xnumber + 7, 1) = Format(psr2, "0.000")
        g_resgriddata(xnumber + 8, 0) = "実測予測R2" : g_resgriddata(xnumber + 8, 1) = Format(r2, "0.000")
        If rdbYType1.Checked Then
            g_resgriddata(xnumber + 9, 0) = "正解率" : g_resgriddata(xnumber + 9, 1) = Format(arate, "0.000")
            g_resgriddata(xnumber + 10, 0) = "誤判別確率"
            ' perror(1) is the error rate for records of catname(selected), the event category.
            ' perror(0) is the error rate for the other category.
            g_resgriddata(xnumber + 10, 1) = catname(selected) & "を他と" : g_resgriddata(xnumber + 10, 2) = Format(perror(1), "0.000")
            g_resgriddata(xnumber + 10, 3) = catname(1 - selected) & "を他と" : g_resgriddata(xnumber + 10, 4) = Format(perror(0), "0.000")
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "ロジスティック回帰分析結果"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, xnumber + 1, 7, "0.0000")
        '判別曲線（線型の場合のみ）
        If rdbYType1.Checked And gs_pvarnumber = 3 Then
            ' Prints the line along which the fitted log-odds equal the log-odds of divprob,
            ' solved for the second predictor: x2 = -b1/b2 * x1 + (a - b0)/b2. With divprob 0.5, a
            ' = 0, so b = (-3, 1, 2) prints y=-0.5000*x+1.5000.
            a_val = Math.Log(divprob / (1 - divprob))
            dline = -bparam(1) / bparam(2) : str1 = Format(dline, "0.0000")
            dline = (a_val - bparam(0)) / bparam(2)
            ' A plus sign is added only for a nonnegative intercept, because Format already writes
            ' the minus sign.
            If dline >= 0 Then str2 = "+" & Format(dline, "0.0000") Else str2 = Format(dline, "0.0000")
            resprint("#ロジスティック回帰分離直線")
            resprint("y=" & str1 & "*x" & str2)
            g_restextcaption = "分離直線" : If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
            g_frmResultText = New frmResultText : g_frmResultText.Width = 300 : g_frmResultText.Height = 100
            g_frmResultText.Top = g_frmMDIAnalysis.Height - g_frmResultText.Height - 75
            g_frmResultText.Left = g_frmMDIAnalysis.Width - g_frmResultText.Width - 25
            g_frmResultGrid.Focus()
        End If
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Fits the model, then lists the observed response, fitted probability and predicted group for
    ''' each row of the current grid page. Rows with g_varselect(i) = 1 take fitted records in order
    ''' through ii, so fitted records must follow the order of those rows. Other rows are left
    ''' blank.
    ''' </summary>
    Private Sub cmdPredict_Click(sender As Object, e As EventArgs) Handles cmdPredict.Click
        On Error GoTo ErrorHandler
        Dim itest As Integer
        Dim i, ii As Integer
        g_message = "処理できません。"
        If gs_pvarnumber < 2 Then g_message = "変数を２つ以上選んで下さい。" : GoTo ErrorHandler
        itest = stat_makedata(4) : If itest = 1 Then GoTo ErrorHandler
        itest = get_catname() : If itest = 1 Then GoTo ErrorHandler
        itest = set_standard() : If itest = 1 Then GoTo ErrorHandler
        itest = logistic() : If itest = 1 Then GoTo ErrorHandler
        g_resgridrow = g_rownumber(g_currentpage) : g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "判別群" : g_resgriddata(0, 2) = "予測確率" : g_resgriddata(0, 3) = "予測群"
        ii = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            If g_varselect(i) = 1 Then
                If rdbYType1.Checked Then
                    g_resgriddata(i + 1, 1) = gs_data(ii, 0) : g_resgriddata(i + 1, 2) = pval(ii)
                    ' In the one-column form catname(iyreg(ii)) names the predicted category. The
                    ' two-count form shows the expected count yreg instead.
                    g_resgriddata(i + 1, 3) = catname(iyreg(ii))
                Else
                    g_resgriddata(i + 1, 1) = ydata(ii) : g_resgriddata(i + 1, 2) = pval(ii)
                    g_resgriddata(i + 1, 3) = yreg(ii)
                End If
                ii = ii + 1
            Else
                g_resgriddata(i + 1, 1) = "" : g_resgriddata(i + 1, 2) = "" : g_resgriddata(i + 1, 3) = ""
            End If
        Next
        g_resgridautodecimal = False : g_resgridcaption = "予測確率と予測群"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        If rdbYType1.Checked Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.000")
        Else
            g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.000")
        End If
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdCalc_Click(sender As Object, e As EventArgs)
        If Not IsNothing(g_frmECalc) Then g_frmECalc.Dispose()
        g_frmECalc = New frmECalc
    End Sub

    ''' <summary>
    ''' Plots predicted against observed for each record. The predicted value is pval in the
    ''' one-column form and the expected count yreg in the two-count form, each against ydata.
    ''' </summary>
    Private Sub cmdScat_Click(sender As Object, e As EventArgs) Handles cmdScat.Click
        On Error GoTo ErrorHandler
        Dim itest As Integer
        Dim i As Integer
        g_message = "処理できません。"
        If gs_pvarnumber < 2 Then g_message = "変数を２つ以上選んで下さい。" : GoTo ErrorHandler
        itest = stat_makedata(4) : If itest = 1 Then GoTo ErrorHandler
        itest = get_catname() : If itest = 1 Then GoTo ErrorHandler
        itest = set_standard() : If itest = 1 Then GoTo ErrorHandler
        itest = logistic() : If itest = 1 Then GoTo ErrorHandler
        If rdbYType2.Checked Then
            g_resgraphcaption = "実測値/予測値散布図"
        Else
            g_resgraphcaption = "実測値/予測確率散布図"
        End If
        g_resgraphrow = gs_recnumber(0) : g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "予測値"
        g_resgraphdata(0, 2) = "実測値"
        For i = 0 To gs_recnumber(0) - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            If rdbYType2.Checked Then
                g_resgraphdata(i + 1, 1) = yreg(i)
            Else
                g_resgraphdata(i + 1, 1) = pval(i)
            End If
            g_resgraphdata(i + 1, 2) = ydata(i)
        Next
        g_graphtype = 1
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' With exactly one predictor, plots the observed proportion ydata/ndata against that predictor
    ''' and hands frmResultGraph an equation string for the fitted curve. The fit runs before the
    ''' predictor-count check, so fit errors are reported even when no graph follows.
    ''' </summary>
    Private Sub cmdRegGraph1_Click(sender As Object, e As EventArgs) Handles cmdRegGraph1.Click
        On Error GoTo ErrorHandler
        Dim i, itest As Integer
        Dim eqst, varstr As String
        ' This local pval hides the field of the same name and holds the two coefficients given to
        ' set_param.
        Dim pname() As String : Dim pval() As Double
        g_message = "処理できません。"
        itest = stat_makedata(4) : If itest = 1 Then Exit Sub
        itest = get_catname() : If itest = 1 Then GoTo ErrorHandler
        itest = set_standard() : If itest = 1 Then GoTo ErrorHandler
        itest = logistic() : If itest = 1 Then GoTo ErrorHandler
        If xnumber <> 1 Then
            MsgBox("説明変数が１つだけの場合表示されます。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        g_resgraphcaption = "散布図（目的変数／説明変数）"
        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0) : g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = gs_varname(ynumber)
        g_resgraphdata(0, 2) = "確率"
        For i = 0 To gs_recnumber(0) - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            g_resgraphdata(i + 1, 1) = xdata(i, xnumber)
            g_resgraphdata(i + 1, 2) = ydata(i) / ndata(i)
        Next
        'パラメータの設定
        ReDim pname(1) : ReDim pval(1)
        pname(0) = "B0" : pname(1) = "B1"
        pval(0) = bparam(0) : pval(1) = bparam(1)
        'データの取り込み
        varstr = " VAR" & Format(gs_vardata(ynumber)) & " "
        eqst = ""
        If rdbModel1.Checked Then
            eqst = "exp(b0+b1*x)/(1+exp(b0+b1*x))"
        ElseIf rdbModel2.Checked Then
            eqst = "normsdist(b0+b1*x)"
        ElseIf rdbModel3.Checked Then
            eqst = "1-exp(-exp(b0+b1*x))"
        End If
        ' A space is put in front before set_expr. change_string is then given " X " and the VAR
        ' reference built from gs_vardata(ynumber). The first character is dropped, and set_param
        ' receives B0 and B1 with bparam(0) and bparam(1).
        eqst = " " & set_expr(eqst)
        eqst = change_string(eqst, " X ", varstr)
        eqst = SRight(eqst, Len(eqst) - 1)
        eqst = set_param(eqst, 2, pname, pval)
        g_integer(1) = 3
        g_string(0) = eqst : g_string(1) = "VAR" & Format(gs_vardata(ynumber))
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' With exactly two predictors, draws the records as points and the fitted probability surface
    ''' over a 31 by 31 grid of predictor values in frmView3D. Axis ranges come from stat_scale
    ''' applied to each predictor's minimum and maximum, while z runs from 0 to 1.
    ''' </summary>
    Private Sub cmdRegGraph2_Click(sender As Object, e As EventArgs) Handles cmdRegGraph2.Click
        On Error GoTo ErrorHandler
        Dim i, itest As Integer
        Dim j, jj, ndiv, ndmax As Integer
        Dim zvalue(,) As Double
        Dim xsta, xfin, xdiv, xndiv As Double
        Dim ysta, yfin, ydiv, yndiv As Double
        Dim zsta, zfin, zdiv, zndiv As Double
        Dim xst, yst As Double
        Dim xint, yint As Double
        Dim dminx(1), dmaxx(1), ddivx(1) As Double
        Dim idivx(1), indivx(1) As Integer
        Dim dmin, dmax As Double
        Dim eqst As String
        Dim varstr(1) As String
        ' This local pval hides the field of the same name. It first carries the coefficients,
        ' then each grid point's X and Y values for set_param.
        Dim pval(1) As Double
        g_message = "計算に問題があります。(cmdRGraph)"
        itest = stat_makedata(4) : If itest = 1 Then Exit Sub
        itest = get_catname() : If itest = 1 Then GoTo ErrorHandler
        itest = set_standard() : If itest = 1 Then GoTo ErrorHandler
        itest = logistic() : If itest = 1 Then GoTo ErrorHandler
        ' 2次元グラフの場合は2変数
        If xnumber <> 2 Then
            MsgBox("説明変数が２つだけの場合表示されます。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' dminx(0:g_varnum-1),dmaxx(0:g_varnum-1) の決定
        ReDim dminx(xnumber) : ReDim dmaxx(xnumber)
        ReDim idivx(xnumber) : ReDim indivx(xnumber)
        ReDim ddivx(xnumber)
        '** 最大最小 divの算出 **
        For j = 1 To 2
            dmin = xdata(0, j) : dmax = xdata(0, j)
            For i = 1 To gs_recnumber(0) - 1
                If dmin > xdata(i, j) Then dmin = xdata(i, j)
                If dmax < xdata(i, j) Then dmax = xdata(i, j)
            Next
            ' stat_scale's results are read from gs_init, gs_end, gs_div and gs_ndiv right after
            ' each call, one predictor at a time.
            itest = stat_scale(dmin, dmax)
            If itest = 1 Then GoTo ErrorHandler
            'dminx,dmaxx,idivx,iindivxの代入 03/02/09
            dminx(j) = gs_init : dmaxx(j) = gs_end : idivx(j) = gs_div : indivx(j) = gs_ndiv
        Next
        '*************************
        ndmax = 30
        ReDim zvalue(ndmax, ndmax) : ReDim varstr(1) : ReDim pval(1)
        g_axisdata.xmin = dminx(1) : g_axisdata.ymin = dminx(2) : g_axisdata.zmin = 0
        g_axisdata.xmax = dmaxx(1) : g_axisdata.ymax = dmaxx(2) : g_axisdata.zmax = 1
        g_axisdata.xdiv = idivx(1) : g_axisdata.ydiv = idivx(2) : g_axisdata.zdiv = 0.2
        g_axisdata.xnd = indivx(1) : g_axisdata.ynd = indivx(2) : g_axisdata.znd = 5
        '** zvalue   計算**
        xsta = dminx(1) : xfin = dmaxx(1)
        ysta = dminx(2) : yfin = dmaxx(2)
        zsta = 0 : zfin = 1
        ' The step size splits each axis into 30 intervals, so points run from xsta to xfin
        ' inclusive, 31 per axis. A range of 0 to 60 gives steps of 2.
        xint = (xfin - xsta) / ndmax : yint = (yfin - ysta) / ndmax
        '' zvalue の代入 ( 変数 X, Yの代入 )09/06/01
        Dim pname(2), eq4s As String
        ReDim pname(2) : ReDim pval(2)
        pname(0) = "B0" : pname(1) = "B1" : pname(2) = "B2"
        pval(0) = bparam(0) : pval(1) = bparam(1) : pval(2) = bparam(2)
        eq4s = ""
        If rdbModel1.Checked Then
            eq4s = "exp(b0+b1*x+b2*y)/(1+exp(b0+b1*x+b2*y))"
        ElseIf rdbModel2.Checked Then
            eq4s = "normsdist(b0+b1*x+b2*y)"
        ElseIf rdbModel3.Checked Then
            eq4s = "1-exp(-exp(b0+b1*x+b2*y))"
        End If
        eq4s = " " & set_expr(eq4s)
        ' The coefficients are substituted once into eq4s. Each grid point below substitutes only
        ' X and Y into a copy, which valexp then evaluates.
        eq4s = set_param(eq4s, 3, pname, pval)
        ' 変数の代入 ( yの数しか配列を作っていないから)
        varstr(0) = "X" : varstr(1) = "Y"
        Dim xval, yval As Double
        For j = 0 To ndmax
            xval = xsta + j * xint
            For jj = 0 To ndmax
                yval = ysta + jj * yint
                pval(0) = xval : pval(1) = yval
                eqst = set_param(eq4s, 2, varstr, pval)
                zvalue(j, jj) = valexp(0, eqst)
            Next
        Next
        '***********
        g_3Dgraphcaption = "２変量散布図"
        g_3Dgraphtype = 12
        g_3Dgraphrow = gs_recnumber(0) + (ndmax * ndmax)
        g_3Dgraphcol = 15
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        ' The first block holds one point per record in rows 1 to the record count, placed at (x1,
        ' x2, ydata/ndata).
        For i = 0 To gs_recnumber(0) - 1
            g_3Dgraphdata(i + 1, 1) = -1
            g_3Dgraphdata(i + 1, 2) = 255
            g_3Dgraphdata(i + 1, 3) = xdata(i, 1)
            g_3Dgraphdata(i + 1, 4) = xdata(i, 2)
            g_3Dgraphdata(i + 1, 5) = ydata(i) / ndata(i)
            g_3Dgraphdata(i + 1, 6) = (zfin - zsta) / 60
        Next
        '(2) 次のスタートは g_recnumber + 1
        ndiv = gs_recnumber(0) + 1
        '  GET_ZVALUE=にあっている。 (99/07/28)
        For i = 0 To ndmax - 1
            ' The second block starts at row record count + 1 and holds one four-corner patch per
            ' grid cell. Its corners are zvalue(i, j), (i + 1, j), (i + 1, j + 1) and (i, j + 1).
            ' With 50 records, the 900 patches fill rows 51 to 950, matching g_3Dgraphrow.
            xst = xsta + i * xint
            For j = 0 To ndmax - 1
                yst = ysta + j * yint
                g_3Dgraphdata(ndiv, 1) = 4
                g_3Dgraphdata(ndiv, 2) = 65280  '255*256
                g_3Dgraphdata(ndiv, 3) = xst : g_3Dgraphdata(ndiv, 4) = yst
                g_3Dgraphdata(ndiv, 5) = zvalue(i, j)
                g_3Dgraphdata(ndiv, 6) = xst + xint : g_3Dgraphdata(ndiv, 7) = yst
                g_3Dgraphdata(ndiv, 8) = zvalue(i + 1, j)
                g_3Dgraphdata(ndiv, 9) = xst + xint : g_3Dgraphdata(ndiv, 10) = yst + yint
                g_3Dgraphdata(ndiv, 11) = zvalue(i + 1, j + 1)
                g_3Dgraphdata(ndiv, 12) = xst : g_3Dgraphdata(ndiv, 13) = yst + yint
                g_3Dgraphdata(ndiv, 14) = zvalue(i, j + 1)
                g_3Dgraphdata(ndiv, 15) = 0.5
                ndiv = ndiv + 1
            Next j
        Next i

        '** 描画ウィンドウの表示 **
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D
        '** 濃淡表示の指定
        g_frmView3D.forecolormode = 2
        '** 中央文字の指定
        g_frmView3D.centermode = 0
        '** 軸ジオメト  
        g_frmView3D.graph_dispaxis3d = 1
        '* Ｗ枠       
        g_frmView3D.graph_wframe3d = 0
        '* 範囲表示  
        g_frmView3D.graph_disprange3d = 0
        g_frmView3D.pctGraph.Refresh()
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Passes the chi-square value and degrees of freedom typed into the text boxes to pchi2_dist,
    ''' and shows the result to four decimals.
    ''' </summary>
    Private Sub cmdVtoP_Click(sender As Object, e As EventArgs) Handles cmdVtoP.Click
        Dim chi2, pr As Double
        Dim df As Integer
        chi2 = Val(txtChi2.Text) : df = Val(txtDf.Text)
        pr = pchi2_dist(df, chi2)
        txtPValue.Text = Format(pr, "0.0000")
    End Sub

    ''' <summary>
    ''' Writes the help text on data forms and link functions, then opens it in a result window
    ''' centred in the MDI window.
    ''' </summary>
    Private Sub cmdExplain_Click(sender As Object, e As EventArgs) Handles cmdExplain.Click
        resprint("2値ロジスティック回帰")
        resprint("データ（目的変数）")
        resprint("  １列形式  ：事象が起きた、起きないの1列で表します。記号は何でも構いません。")
        resprint("  y1,y2 形式：事象1の回数、事象2の回数の2列で表します。")
        resprint("  対象は調べたい事象を選んで下さい。予測確率はその事象の生起確率となります。")
        resprint("モデル")
        resprint("  連結関数の選択により変わります。")
        resprint("  ロジスティックモデル：g(p)=log(p/(1-p))")
        resprint("                        p=1/(1+exp(-b1*x-b0))")
        resprint("  プロビットモデル　　：g(p)=Φinv(p)")
        resprint("                        p=normsdist(b1*x+b0)")
        resprint("  極値モデル　　　　　：g(p)=log[-log(1-p)]")
        resprint("                        p=1-exp(-exp(b1*x+b0))")
        resprint("注）")
        resprint("目的変数が１列形式の場合、2値ロジスティック回帰の結果に誤判別確率が追加されます。")
        resprint("また、予測値はp>=0.5のとき対象ケース、p<0.5のとき他のケースと予測します。")
        resprint("同様に実測/予測散布図では、予測値が予測確率になります。")
        g_restextcaption = "解説" : If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText : g_frmResultText.Width = 550 : g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Records the current category names without comparing them with earlier ones, and lists them
    ''' in cmbYData. Later fits compare the data's names against these.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        On Error GoTo ErrorHandler
        Dim itest As Integer
        itest = stat_makedata(4) : If itest = 1 Then Exit Sub
        ' setcat 1 lets get_catname accept the current names without comparing them. It returns to
        ' 0 once the call ends.
        setcat = 1 : itest = get_catname() : setcat = 0 : If itest = 1 Then GoTo ErrorHandler
        setcat = 0 : cmbYData.Items.Clear()
        ' The list is filled in catname order, so the combo index equals the catname index used as
        ' selected. catname(1) is shown first.
        cmbYData.Items.Add(catname(0)) : cmbYData.Items.Add(catname(1))
        cmbYData.Text = catname(1)
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmdScatFunc_Click(sender As Object, e As EventArgs) Handles cmdScatFunc.Click
        If Not IsNothing(g_frmScatFunc) Then g_frmScatFunc.Dispose()
        g_frmScatFunc = New frmScatFunc
        If rdbYType1.Checked Then g_frmScatFunc.rdbData1.Checked = True
    End Sub
    ''' <summary>
    ''' Opens an editable grid of joint hypotheses with one row per coefficient. Its columns are the
    ''' predictors, the intercept, "=" and a value. Each of the first gs_nrest - 1 rows starts as
    ''' predictor = 0, with a 1 in that predictor's own column. The last row starts blank. Example:
    ''' two predictors give two filled rows and an empty third.
    ''' </summary>
    Private Sub cmdRestEdit_Click(sender As Object, e As EventArgs) Handles cmdRestEdit.Click
        On Error GoTo ErrorHandler
        Dim j, i, itest As Integer
        g_message = "処理できません。"
        itest = stat_makedata(4) : If itest = 1 Then Exit Sub
        If rdbYType1.Checked Then
            gs_ndepend = 1
        Else
            gs_ndepend = 2
        End If
        gs_nrest = gs_varnumber - gs_ndepend + 1
        g_resgridrow = gs_nrest : g_resgridcol = gs_varnumber - gs_ndepend + 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To gs_nrest - 1
            g_resgriddata(j + 1, 0) = "制約" & Format(j + 1)
        Next
        For i = 0 To gs_varnumber - gs_ndepend - 1
            g_resgriddata(0, i + 1) = gs_varname(i + gs_ndepend)
        Next
        g_resgriddata(0, gs_varnumber - (gs_ndepend - 1)) = "切片"
        For j = 0 To gs_varnumber - gs_ndepend - 1
            For i = 0 To gs_nrest - 2
                If i = j Then g_resgriddata(i + 1, j + 1) = 1
            Next
        Next
        For i = 0 To gs_nrest - 2
            g_resgriddata(i + 1, gs_varnumber - gs_ndepend + 2) = "="
            g_resgriddata(i + 1, gs_varnumber - gs_ndepend + 3) = "0"
        Next
        g_resgridautodecimal = False : g_resgridcaption = "結合仮説編集"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Reads the edited hypothesis grid into gs_restmat and gs_restvec, reruns the fit with
    ''' restrict = 1, and prints the hypotheses with the Wald statistic. A row is used only when its
    ''' last cell is nonempty, and empty coefficient cells count as 0. Columns run predictors,
    ''' intercept, "=", value, so column col - 3 is the intercept.
    ''' </summary>
    Private Sub cmdEditGet_Click(sender As Object, e As EventArgs) Handles cmdEditGet.Click
        On Error GoTo ErrorHandler
        Dim i, j, itest As Integer
        Dim total As Integer
        Dim row, col As Integer
        Dim resmat(,) As Double
        Dim str1, str2 As String
        g_message = "結合仮説編集結果の取得に問題があります。"
        If Not IsNothing(g_frmResultGrid) Then
            itest = stat_makedata(4) : If itest = 1 Then Exit Sub
            If rdbYType1.Checked Then
                gs_ndepend = 1
            Else
                gs_ndepend = 2
            End If
            row = g_frmResultGrid.grdData.RowCount
            col = g_frmResultGrid.grdData.ColumnCount
            ReDim resmat(row - 1, col - 3) : ReDim gs_restvec(row - 1)
            total = 0
            For j = 0 To row - 1
                If g_frmResultGrid.grdData.Item(col - 1, j).Value <> "" Then
                    gs_restvec(total) = g_frmResultGrid.grdData.Item(col - 1, j).Value
                    For i = 0 To col - 3
                        If g_frmResultGrid.grdData.Item(i, j).Value = "" Then
                            resmat(total, i) = 0
                        Else
                            resmat(total, i) = g_frmResultGrid.grdData.Item(i, j).Value
                        End If
                    Next
                    total = total + 1
                End If
            Next
            gs_nqrest = total
            If gs_nqrest = 0 Then
                g_message = "仮説がないため、編集結果を取得できません。"
                GoTo ErrorHandler
            End If
            ' gs_restmat moves the intercept coefficient to column 0 and the predictors to columns
            ' 1 onward, matching bparam's order. For example, the grid coefficients (1, -2, 0)
            ' become (0, 1, -2).
            ReDim Preserve gs_restvec(gs_nqrest - 1)
            ReDim gs_restmat(gs_nqrest - 1, gs_varnumber - gs_ndepend)
            For j = 0 To gs_nqrest - 1
                gs_restmat(j, 0) = resmat(j, gs_varnumber - gs_ndepend)
                For i = 0 To gs_varnumber - gs_ndepend - 1
                    gs_restmat(j, i + 1) = resmat(j, i)
                Next
            Next
        Else
            g_message = "結合仮説編集グリッドが開いていないので読み込めません。デフォルトを利用します。"
            GoTo ErrorHandler
        End If
        itest = get_catname() : If itest = 1 Then GoTo ErrorHandler
        itest = set_standard() : If itest = 1 Then GoTo ErrorHandler
        ' restrict is cleared after the fit, both below and in the error handler, so no other fit
        ' runs the restriction test.
        restrict = 1 : itest = logistic() : If itest = 1 Then GoTo ErrorHandler
        resprint("結合仮説の検定（係数は変数名で表します）")
        resprints("結合係数：")
        Dim a_str As String : Dim res_str As String
        a_str = ""
        For j = 0 To gs_nqrest - 1
            res_str = ""
            For i = 1 To gs_varnumber - gs_ndepend
                ' A coefficient of 1 is written +name, other positive values +c*name, and negative
                ' values c*name, with the sign written by Format. Zero coefficients are skipped.
                ' Example: (0, 1, -2) = 0 prints x1-2*x2=0 once the leading plus is removed.
                If gs_restmat(j, i) = 1 Then
                    res_str = res_str & "+" & gs_varname(i + gs_ndepend - 1)
                ElseIf gs_restmat(j, i) > 0 Then
                    res_str = res_str & "+" & Format(gs_restmat(j, i), "") & "*" & gs_varname(i + gs_ndepend - 1)
                ElseIf gs_restmat(j, i) < 0 Then
                    res_str = res_str & Format(gs_restmat(j, i), "") & "*" & gs_varname(i + gs_ndepend - 1)
                End If
            Next
            If gs_restmat(j, 0) = 1 Then
                res_str = res_str & "+切片"
            ElseIf gs_restmat(j, 0) > 0 Then
                res_str = res_str & "+" & Format(gs_restmat(j, 0), "") & "*切片"
            ElseIf gs_restmat(j, 0) < 0 Then
                res_str = res_str & Format(gs_restmat(j, 0), "") & "*切片"
            End If
            res_str = res_str & "=" & Format(gs_restvec(j), "")
            If SLeft(res_str, 1) = "+" Then res_str = SRight(res_str, Len(res_str) - 1)
            If j < gs_nqrest - 1 Then
                a_str = a_str & res_str & ","
            Else
                a_str = a_str & res_str
            End If
        Next
        restrict = 0
        resprint(a_str)
        str1 = "Ｆ検定値　　　　" & Format(frest, "0.0000") : resprint(str1)
        str1 = "自由度　　　　　" & Format(dfrest1, "") & " , ∞" : resprint(str1)
        ' The probability treats frest * q as chi-square with q degrees of freedom, matching the
        ' printed degrees of freedom q and infinity.
        str1 = "確率値　　　　　" & Format(pchi2_dist(dfrest1, frest * gs_nqrest), "0.0000") : resprint(str1)
        g_restextcaption = "２値ロジスティック回帰分析"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Height = 150
        Exit Sub
ErrorHandler:
        restrict = 0
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '  再計算用関数
    '   01/07/19
    Private Function reset_data() As Integer
        ' Checks newly loaded rows against the last fit and reads them into use, ynew and xnew for
        ' disp_zan_new. nv, org_varnumber - 1, is the fitted predictor count in the one-column
        ' form. Without chkTarget the new data must have exactly nv predictor columns. With
        ' chkTarget it must have a leading target column plus nv predictors. Returns 1 with
        ' g_message set on a count mismatch, an unknown target, or a raised error.
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim total, nv As Integer
        total = gs_recnumber(0) : nv = org_varnumber - 1
        If Not chkTarget.Checked Then
            If gs_varnumber <> nv Then g_message = "元のデータと変数の数が違います。" : reset_data = 1 : Exit Function
        Else
            If gs_varnumber <> nv + 1 Then g_message = "元のデータと変数の数が違います。" : reset_data = 1 : Exit Function
        End If
        '予測データの読み込み
        ReDim use(total - 1)
        For i = 0 To total - 1
            use(i) = 1
        Next
        ReDim ynew(total - 1) : ReDim xnew(total - 1, nv - 1)
        For i = 0 To total - 1
            If Not chkTarget.Checked Then
                ynew(i) = ""
                For j = 0 To gs_varnumber - 1
                    ' A row with an empty predictor cell is marked unused and its reading stops
                    ' there. disp_zan_new skips such rows.
                    If gs_data(i, j) = "" Then use(i) = 0 : Exit For
                    xnew(i, j) = gs_data(i, j)
                Next
            Else
                If gs_data(i, 0) = "" Then
                    ynew(i) = ""
                Else
                    ynew(i) = gs_data(i, 0)
                    ' A target must be one of the two fitted category names. An empty target is
                    ' allowed and kept empty.
                    If gs_data(i, 0) <> catname(0) And gs_data(i, 0) <> catname(1) Then
                        g_message = "目的変数に元データと違う値が入っています。（" & Format(i + 1) & "行）"
                        reset_data = 1 : Exit Function
                    End If
                End If
                For j = 1 To gs_varnumber - 1
                    If gs_data(i, j) = "" Then use(i) = 0 : Exit For
                    xnew(i, j - 1) = gs_data(i, j)
                Next
            End If
        Next
        reset_data = 0 : Exit Function
ErrorHandler:
        reset_data = 1
        g_message = "元データにない分類名があります。(reset_data)"
        Exit Function
    End Function
    ''' <summary>
    ''' Applies bparam from the most recent fit to the rows read by reset_data, using whichever link
    ''' button is checked now. Lists each row's probability and predicted category: at or above
    ''' divprob gives catname(selected), and below gives the other name. With a target column it
    ''' also reports accuracy over the rows where both the target and the prediction are present.
    ''' </summary>
    Private Function disp_zan_new() As Integer
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim total, nv As Integer
        Dim btmp(), pr() As Double
        Dim tmp As Double
        tmp = 0.000001
        total = gs_recnumber(0) : nv = org_varnumber - 1
        ReDim btmp(total - 1) : ReDim pr(total - 1)
        If Not chkTarget.Checked Then
            g_resgridrow = total : g_resgridcol = 2 : ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "予測確率" : g_resgriddata(0, 2) = "予測群"
            For i = 0 To gs_recnumber(0) - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                If use(i) = 0 Then
                    g_resgriddata(i + 1, 1) = "" : g_resgriddata(i + 1, 2) = ""
                Else
                    ' The linear predictor is the intercept plus bparam(j + 1) * xnew(i, j).
                    ' Example: b = (-1, 0.5) with x = 4 gives 1, a logit probability near 0.731.
                    btmp(i) = bparam(0)
                    For j = 0 To nv - 1
                        btmp(i) = btmp(i) + bparam(j + 1) * xnew(i, j)
                    Next
                    If rdbModel1.Checked Then
                        pr(i) = Math.Exp(btmp(i)) / (1 + Math.Exp(btmp(i)))
                    ElseIf rdbModel2.Checked Then
                        ' As in the fit, only the probit probability is clipped into [tmp, 1 -
                        ' tmp].
                        pr(i) = 1 - pnorm_dist(btmp(i))
                        If pr(i) < tmp Then
                            pr(i) = tmp
                        ElseIf pr(i) > 1 - tmp Then
                            pr(i) = 1 - tmp
                        End If
                    ElseIf rdbModel3.Checked Then
                        pr(i) = 1 - Math.Exp(-Math.Exp(btmp(i)))
                    End If
                    g_resgriddata(i + 1, 1) = pr(i)
                    If pr(i) >= divprob Then
                        If selected = 0 Then
                            g_resgriddata(i + 1, 2) = catname(0)
                        Else
                            g_resgriddata(i + 1, 2) = catname(1)
                        End If
                    Else
                        If selected = 0 Then
                            g_resgriddata(i + 1, 2) = catname(1)
                        Else
                            g_resgriddata(i + 1, 2) = catname(0)
                        End If
                    End If
                End If
            Next
        Else
            g_resgridrow = total : g_resgridcol = 4 : ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "所属群"
            g_resgriddata(0, 2) = "予測確率" : g_resgriddata(0, 3) = "予測群"
            Dim ctrue, ntotal As Integer
            ctrue = 0 : ntotal = 0
            For i = 0 To gs_recnumber(0) - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i) : g_resgriddata(i + 1, 1) = ynew(i)
                If use(i) = 0 Then
                    g_resgriddata(i + 1, 2) = ""
                Else
                    btmp(i) = bparam(0)
                    For j = 0 To nv - 1
                        btmp(i) = btmp(i) + bparam(j + 1) * xnew(i, j)
                    Next
                    If rdbModel1.Checked Then
                        pr(i) = Math.Exp(btmp(i)) / (1 + Math.Exp(btmp(i)))
                    ElseIf rdbModel2.Checked Then
                        pr(i) = 1 - pnorm_dist(btmp(i))
                        If pr(i) < tmp Then
                            pr(i) = tmp
                        ElseIf pr(i) > 1 - tmp Then
                            pr(i) = 1 - tmp
                        End If
                    ElseIf rdbModel3.Checked Then
                        pr(i) = 1 - Math.Exp(-Math.Exp(btmp(i)))
                    End If
                    g_resgriddata(i + 1, 2) = pr(i)
                    If pr(i) >= divprob Then
                        If selected = 0 Then
                            g_resgriddata(i + 1, 3) = catname(0)
                        Else
                            g_resgriddata(i + 1, 3) = catname(1)
                        End If
                    Else
                        If selected = 0 Then
                            g_resgriddata(i + 1, 3) = catname(1)
                        Else
                            g_resgriddata(i + 1, 3) = catname(0)
                        End If
                    End If
                End If
                ' Rows lacking a target or a prediction are left out of both the correct count and
                ' the total.
                If g_resgriddata(i + 1, 1) <> "" And g_resgriddata(i + 1, 3) <> "" Then
                    ntotal = ntotal + 1
                    If g_resgriddata(i + 1, 1) = g_resgriddata(i + 1, 3) Then ctrue = ctrue + 1
                End If
            Next
            g_resgriddata(0, 4) = "正解率" : g_resgriddata(1, 4) = ctrue / ntotal
        End If
        g_resgridautodecimal = False : g_resgridcaption = "新データの予測"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        If chkTarget.Checked Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.000")
            g_frmResultGrid.set_format(1, 4, 1, 4, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
        End If
        disp_zan_new = 0 : Exit Function
ErrorHandler:
        disp_zan_new = 1 : g_message = "結果表示に問題があります。(disp_zan_new)"
        Exit Function
    End Function

    ''' <summary>
    ''' Loads prediction data with stat_makedata(100), then runs reset_data and disp_zan_new; only
    ''' the one-column form is accepted. It fits nothing itself, so results use the coefficients,
    ''' names, cutoff and selection left by the last fit.
    ''' </summary>
    Private Sub cmdNewPredict_Click(sender As Object, e As EventArgs) Handles cmdNewPredict.Click
        On Error GoTo ErrorHandler
        Dim itest As Integer
        g_message = "処理できません。"
        itest = stat_makedata(100) : If itest = 1 Then Exit Sub
        If rdbYType2.Checked Then
            g_message = "2列集計データでは利用できません。" : GoTo ErrorHandler
        ElseIf rdbYType1.Checked Then
            itest = reset_data() : If itest = 1 Then GoTo ErrorHandler
            itest = disp_zan_new() : If itest = 1 Then GoTo ErrorHandler
        End If
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdROC_Click(sender As Object, e As EventArgs) Handles cmdROC.Click
        If Not IsNothing(g_frmM_ROC) Then g_frmM_ROC.Dispose()
        g_frmM_ROC = New frmM_ROC
    End Sub
End Class
