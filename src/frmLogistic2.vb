' Fits a multi-category logistic regression from the data in gs_data and writes coefficient, fit,
' prediction and scatter results into the global result buffers, then opens the matching result
' window. Two models are offered: a nominal logit against a chosen base category, and a cumulative
' logit for ordered categories. Every result button runs the same chain: stat_makedata loads the
' data, get_catname fixes the category list and order, set_standard builds the design matrix,
' set_nydata or set_nydata2 turns the response into counts, logistic2 or logistic4 fits by
' Newton–Raphson, and fitness derives the statistics. The private fields keep the last fit, and
' the new-data path (reset_data, disp_zan_new) reads bparam, catname, basevar and org_varnumber
' from it, so a fit must run first. Each step returns 1 with g_message set on failure, and the
' calling handler shows that message.
Option Compare Text
Option Strict Off
Option Explicit On

Public Class frmLogistic2
    ''' <summary>
    ''' Index of the base category in catname. set_standard takes it from cmbYData; for the
    ''' cumulative model cmdReg resets it to ncat - 1 before output, so the last, unfitted column is
    ''' skipped.
    ''' </summary>
    Private basevar As Integer
    ''' <summary>
    ''' Index in catname of the category that cmdScat plots, taken from cmbYData2.
    ''' </summary>
    Private repvar As Integer
    ''' <summary>
    ''' Number of explanatory columns, gs_varnumber minus ynumber. Arrays sized with xnumber hold
    ''' xnumber + 1 entries, with index 0 for the intercept.
    ''' </summary>
    Private xnumber As Integer
    ''' <summary>
    ''' Number of leading gs_data columns that belong to the response: 1 in one-column mode, or the
    ''' category count from txtYNum in multi-column mode.
    ''' </summary>
    Private ynumber As Integer
    ''' <summary>
    ''' Filled from index 1 to xnumber; index 0 is left at zero because column 0 of xdata is the
    ''' intercept.
    ''' </summary>
    Private dmean() As Double 'xデータの平均
    Private dvar() As Double 'xデータの分散
    ''' <summary>
    ''' Rows are records and columns are categories in catname order; in one-column mode each row
    ''' holds a single 1.
    ''' </summary>
    Private ydata(,) As Double '度数データ
    ''' <summary>
    ''' Column j sums ydata columns 0 to j; only the cumulative model uses it.
    ''' </summary>
    Private yqdata(,) As Double '累積度数データ
    ''' <summary>
    ''' 1 per row in one-column mode, the row total in multi-column mode; the fitting formulas
    ''' multiply probabilities by it to get expected counts.
    ''' </summary>
    Private ndata() As Double '度数の計
    ''' <summary>
    ''' Column 0 is the constant 1 for the intercept; columns 1 to xnumber hold the raw explanatory
    ''' values.
    ''' </summary>
    Private xdata(,) As Double 'xデータ
    ''' <summary>
    ''' In one-column mode only column 0 is used, holding the index of the most probable category;
    ''' in multi-column mode each column holds the expected count ndata * pval.
    ''' </summary>
    Private yreg(,) As Double
    ''' <summary>
    ''' Coefficients by (term, category), with term 0 the intercept. The base category's column in
    ''' the nominal model and the last column in the cumulative model stay zero.
    ''' </summary>
    Private bparam(,) As Double
    ''' <summary>
    ''' Each coefficient divided by its standard error; shown under 標準化値.
    ''' </summary>
    Private bsparam(,) As Double
    ''' <summary>
    ''' Variance of each coefficient, taken from the diagonal of the inverted second-derivative
    ''' matrix of the last Newton step.
    ''' </summary>
    Private bpvar(,) As Double
    ''' <summary>
    ''' Two-sided value per coefficient: twice pnorm_dist of the absolute ratio of coefficient to
    ''' standard error.
    ''' </summary>
    Private bpprob(,) As Double
    Private pval(,) As Double 'y=1の予測確率
    Private qval(,) As Double '累積確率
    Private loglikeli As Double '対数尤度
    ''' <summary>
    ''' Log-likelihood of the intercept-only model, in which each category's probability is its
    ''' share of all counts.
    ''' </summary>
    Private loglikemin As Double
    ''' <summary>
    ''' Summed over all rows and categories; depdf holds its degrees of freedom.
    ''' </summary>
    Private departure As Double 'D
    Private depdf As Integer
    ''' <summary>
    ''' Computed in fitness as the covariance of observed and expected counts divided by the product
    ''' of their standard deviations, taken over every row-category cell.
    ''' </summary>
    Private r2 As Double
    ''' <summary>
    ''' Per category, the share of records observed in that category but assigned to another; set
    ''' only in one-column mode.
    ''' </summary>
    Private perror() As Double
    ''' <summary>
    ''' Pearson chi-square statistic; px2df holds its degrees of freedom.
    ''' </summary>
    Private px2 As Double
    Private px2df As Integer
    ''' <summary>
    ''' Likelihood-ratio statistic 2 * (loglikeli - loglikemin) against the intercept-only model;
    ''' cdf holds its degrees of freedom.
    ''' </summary>
    Private clike As Double
    Private cdf As Integer
    ''' <summary>
    ''' Pseudo R2, 1 - loglikeli / loglikemin.
    ''' </summary>
    Private psr2 As Double
    Private ncat As Integer 'カテゴリー数
    ''' <summary>
    ''' Category labels. A label's position here sets the column order of ydata, pval and bparam and
    ''' the item order of both combo boxes.
    ''' </summary>
    Private catname() As String
    ''' <summary>
    ''' Share of records whose most probable category equals the observed one.
    ''' </summary>
    Private arate As Double
    ''' <summary>
    ''' gs_varnumber at the time of the last fit; reset_data uses it to check that new data has
    ''' matching columns.
    ''' </summary>
    Private org_varnumber As Integer
    ''' <summary>
    ''' 1 for a new-data row whose explanatory values are all present, 0 otherwise; rows marked 0
    ''' get no prediction.
    ''' </summary>
    Private use() As Integer
    ''' <summary>
    ''' Observed category labels of the new data; empty when not supplied or missing.
    ''' </summary>
    Private ynew() As String
    ''' <summary>
    ''' Explanatory values of the new data, in the same column order as xdata columns 1 to xnumber.
    ''' </summary>
    Private xnew(,) As Double
    ''' <summary>
    ''' Index of the most probable category for each new-data row.
    ''' </summary>
    Private yreg1() As Integer

    ''' <summary>
    ''' Creating the form also attaches it to the MDI parent and shows it, so callers only need New.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Show()

    End Sub
    Private Sub frmLogistic2_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the global reference lets other code treat the form as closed and create a
        ' fresh one.
        g_frmLogistic2 = Nothing
    End Sub

    Private Sub frmLogistic2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームのデザインは設計時固定なので、以下が有効
        Me.Top = 0
        ' Places the form against the parent's right edge with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' Opens the settings form and keeps the instance in g_frmSt_Set.
        g_frmSt_Set = New frmSt_Set
    End Sub
    ''' <summary>
    ''' Reads the response layout from the form, then computes a mean and sample variance for each
    ''' explanatory column and copies the values into xdata after a leading column of ones. Column j
    ''' of xdata comes from gs_data column j + ynumber, so the first ynumber data columns are
    ''' treated as the response. Despite the name, xdata keeps the raw values and the fit uses them
    ''' unscaled. Returns 0, or 1 with g_message set if any step raises an error.
    ''' </summary>
    Private Function set_standard() As Integer
        On Error GoTo LABEL_set_standard_ERR


        '目的変数数の設定
        If rdbYType1.Checked = True Then
            ynumber = 1
        Else
            ' Val returns 0 for text that is not a number, so an empty box gives ynumber = 0.
            ynumber = CInt(Val(txtYNum.Text))
        End If

        '説明変数の数
        xnumber = gs_varnumber - ynumber


        '目的変数と反応変数の設定
        basevar = cmbYData.SelectedIndex
        repvar = cmbYData2.SelectedIndex


        '変数の宣言
        Dim i, j As Integer
        Dim dsum, dsum2 As Double

        '平均と分散を求める
        ReDim dmean(xnumber), dvar(xnumber)
        ' ReDim upper bounds are inclusive, so xdata gets xnumber + 1 columns, with column 0 for
        ' the intercept.
        ReDim xdata(gs_recnumber(0) - 1, xnumber)
        For j = 0 To xnumber - 1
            dsum = 0.0#
            dsum2 = 0.0#
            For i = 0 To gs_recnumber(0) - 1
                dsum = dsum + gs_data(i, j + ynumber)
                dsum2 = dsum2 + gs_data(i, j + ynumber) ^ 2
            Next i
            dmean(j + 1) = dsum / gs_recnumber(0)
            ' Sample variance from the running sums: sum of squares / (n - 1) minus mean^2 * n /
            ' (n - 1). For the values 1, 2, 3: dsum2 = 14 and the mean is 2, giving 14 / 2 - 4 * 3
            ' / 2 = 1.
            dvar(j + 1) = dsum2 / (gs_recnumber(0) - 1) - dmean(j + 1) ^ 2 * gs_recnumber(0) / (gs_recnumber(0) - 1)
        Next j

        'xdataを求める
        For i = 0 To gs_recnumber(0) - 1
            ' The constant column lets bparam(0, j) act as the intercept in every linear
            ' predictor.
            xdata(i, 0) = 1.0#
            For j = 0 To xnumber - 1
                xdata(i, j + 1) = gs_data(i, j + ynumber)
            Next j
        Next i

        Return 0
        'エラー処理
LABEL_set_standard_ERR:
        g_message = "標準化の計算に問題があります。(set_standard)"
        Return 1

    End Function
    ''' <summary>
    ''' Builds catname and ncat. In one-column mode it scans column 0 of gs_data, keeps each
    ''' distinct value once in order of first appearance, then sorts the names. In multi-column mode
    ''' it takes the first ncat variable names. catname has room for 21 names, so a 22nd distinct
    ''' value raises an index error and the handler returns 1.
    ''' </summary>
    Private Function get_catname() As Integer
        '反応変数のカテゴリー名を取り出し
        On Error GoTo LABEL_get_catname_ERR

        '変数の宣言
        Dim new_cat As Integer
        Dim i, j, k As Integer
        Dim ki() As Integer

        ReDim catname(20)
        '数量化データの取り込み
        If rdbYType1.Checked = True Then

            '変数がなくなった時。（数量化データ）
            If gs_varnumber < 2 Then
                ' One-column mode needs the response column plus at least one explanatory column.
                GoTo LABEL_get_catname_ERR
            End If

            'カテゴリー数を数える
            ncat = 0
            For i = 0 To gs_recnumber(0) - 1
                If i = 0 Then
                    catname(0) = CStr(gs_data(i, 0))
                    ncat = ncat + 1
                Else
                    ' A value is new only if it equals none of the ncat names already stored.
                    new_cat = 0
                    For j = 0 To ncat - 1
                        If catname(j) = gs_data(i, 0) Then
                            new_cat = 1
                            Exit For
                        End If
                    Next j
                    If new_cat = 0 Then
                        catname(ncat) = CStr(gs_data(i, 0))
                        ncat = ncat + 1
                    End If
                End If
            Next i

            'カテゴリー名をソート
            ReDim ki(ncat - 1)
            ' After this call, each name's position in catname is the category index used by every
            ' array and combo box.
            str_bubble_sort(ncat, catname, ki, 0)

        Else '度数・相関係数データの時

            ' In multi-column mode the category count comes from txtYNum, the same box that sets
            ' ynumber, and each of the first ncat data columns is one category.
            ncat = CInt(Val(txtYNum.Text))
            For i = 0 To ncat - 1
                catname(i) = CStr(gs_varname(i))
            Next i

        End If

        Return 0
        'エラー処理
LABEL_get_catname_ERR:
        j = 1
        g_message = "カテゴリ名の取得に問題があります。(get_catname)"

        Return j

    End Function

    ''' <summary>
    ''' Turns the response into ydata counts and ndata totals for the nominal model. In one-column
    ''' mode, row i gets a 1 in the column of its category and ndata = 1. In multi-column mode, the
    ''' first ncat data columns are copied as counts and summed; for example, counts 3, 5, 2 give
    ''' ydata 3, 5, 2 and ndata 10. Relies on catname and ncat from get_catname.
    ''' </summary>
    Private Function set_nydata() As Integer
        '度数・相関係数行列から、ndata(),ydata()を求める
        On Error GoTo LABEL_set_nydata_ERR

        '変数の宣言
        Dim i, j As Integer
        '数量化データからの時
        ReDim ndata(gs_recnumber(0) - 1)
        ReDim ydata(gs_recnumber(0) - 1, ncat - 1)
        If rdbYType1.Checked = True Then
            For i = 0 To gs_recnumber(0) - 1
                ndata(i) = 1.0#
                For j = 0 To ncat - 1
                    ydata(i, j) = 0.0#
                Next j
                For j = 0 To ncat - 1
                    ' A row whose label matches no catname entry keeps an all-zero ydata row.
                    If gs_data(i, 0) = catname(j) Then
                        ydata(i, j) = 1.0#
                        Exit For
                    End If
                Next j
            Next i
        Else

            '度数・相関係数データからの時（係数は1列目には入らないとする）
            For i = 0 To gs_recnumber(0) - 1
                ndata(i) = 0.0
                For j = 0 To ncat - 1
                    ndata(i) = ndata(i) + gs_data(i, j)
                    ydata(i, j) = gs_data(i, j)
                Next j
            Next i

        End If

        Return 0
        'エラー処理
LABEL_set_nydata_ERR:
        i = 1
        g_message = "度数データの設定に問題があります。(set_nydata)"

        Return i

    End Function
    ''' <summary>
    ''' Performs the same conversion as set_nydata and adds the cumulative counts yqdata that the
    ''' cumulative logit needs, where yqdata(i, j) totals categories 0 to j. For example, counts 3,
    ''' 5, 2 give yqdata 3, 8, 10. In one-column mode a row in category 1 of 3 gets 0, 1, 1. The
    ''' last column always equals ndata.
    ''' </summary>
    Private Function set_nydata2() As Integer
        '度数・相関係数行列から、ndata(),ydata()を求める
        On Error GoTo LABEL_set_nydata_ERR

        '変数の宣言
        Dim i, j, k As Integer
        '数量化データからの時
        ReDim ndata(gs_recnumber(0) - 1)
        ReDim ydata(gs_recnumber(0) - 1, ncat - 1)
        ReDim yqdata(gs_recnumber(0) - 1, ncat - 1)
        If rdbYType1.Checked = True Then
            For i = 0 To gs_recnumber(0) - 1
                ndata(i) = 1.0#
                For j = 0 To ncat - 1
                    ydata(i, j) = 0.0#
                    yqdata(i, j) = 0.0#
                Next j
                For j = 0 To ncat - 1
                    If gs_data(i, 0) = catname(j) Then
                        ydata(i, j) = 1.0#
                        Exit For
                    End If
                Next j
                ' For each cut point j, the row counts 1 if its category index is at most j; the
                ' inner loop stops at the first match among categories 0 to j.
                For j = 0 To ncat - 1
                    For k = 0 To j
                        If gs_data(i, 0) = catname(k) Then
                            yqdata(i, j) = 1.0#
                            Exit For
                        End If
                    Next k
                Next j
            Next i
        Else

            '度数・相関係数データからの時（係数は1列目には入らないとする）
            For i = 0 To gs_recnumber(0) - 1
                ndata(i) = 0.0
                For j = 0 To ncat - 1
                    ndata(i) = ndata(i) + gs_data(i, j)
                    ydata(i, j) = gs_data(i, j)
                    yqdata(i, j) = 0
                    ' Running sum over the first j + 1 count columns.
                    For k = 0 To j
                        yqdata(i, j) = yqdata(i, j) + gs_data(i, k)
                    Next k
                Next j
            Next i

        End If

        Return 0
        'エラー処理
LABEL_set_nydata_ERR:
        i = 1
        g_message = "度数データの設定に問題があります。(set_nydata2)"

        Return i

    End Function
    ''' <summary>
    ''' Fits the nominal logit: for each category j other than basevar, log(p_j / p_base) equals the
    ''' xdata row times bparam(:, j), and bparam(:, basevar) stays zero. Each pass computes all
    ''' probabilities from the current coefficients, then updates each non-base category by a Newton
    ''' step that uses only that category's own gradient and Hessian block. The loop stops when the
    ''' largest relative change drops below 1e-6 or after 10001 passes. It then clamps the
    ''' probabilities and derives standard errors and two-sided values.
    ''' </summary>
    Private Function logistic2() As Integer
        '名義ロジット
        On Error GoTo LABEL_logistic_ERR

        '変数の宣言
        org_varnumber = gs_varnumber

        Dim i, j, k, it As Integer
        Dim ik As Integer
        ' Copy of the coefficients at the start of each pass, used for the convergence test.
        Dim bstart(xnumber, ncat - 1) As Double
        Dim zval(,) As Double 'True=1の時の線形化変数
        ReDim bparam(xnumber, ncat - 1)
        ReDim pval(gs_recnumber(0) - 1, ncat - 1)
        ReDim zval(gs_recnumber(0) - 1, ncat - 1)
        Dim itr As Integer
        Dim dbvec(xnumber) As Double
        Dim dbmat(xnumber, xnumber) As Double
        Dim dbinv(xnumber, xnumber) As Double
        Dim isw As Integer
        Dim denum As Double
        ' Inverse Hessian per category from the latest Newton step; its diagonal becomes the
        ' coefficient variance.
        Dim bvar(xnumber, xnumber, ncat - 1) As Double
        Dim conv As Double
        Dim rmin As Double
        Dim dep1 As Double
        Dim pb As Double
        Dim esum As Double

        '各カテゴリーとのロジットを求める
        rmin = 1.0E-06
        'パラメータの設定
        For j = 0 To ncat - 1
            ' With all coefficients zero, the first pass gives every category the equal
            ' probability 1 / ncat.
            For i = 0 To xnumber
                bparam(i, j) = 0.0#
            Next i
        Next j

        For itr = 0 To 10000
            '新しいパラメータ
            For j = 0 To ncat - 1
                For i = 0 To xnumber
                    bstart(i, j) = bparam(i, j)
                Next i
            Next j

            '指数部を求める
            For j = 0 To ncat - 1
                ' The base category's linear predictor is never computed; its probability uses an
                ' implicit 0.
                If j <> basevar Then
                    For i = 0 To gs_recnumber(0) - 1
                        zval(i, j) = 0.0#
                        For k = 0 To xnumber
                            zval(i, j) = zval(i, j) + bparam(k, j) * xdata(i, k)
                        Next k
                    Next i
                End If
            Next j

            '確率を求める
            For i = 0 To gs_recnumber(0) - 1
                ' Softmax with the base term fixed at exp(0) = 1: p_base = 1 / (1 + esum) and p_j
                ' = exp(z_j) / (1 + esum). Example: z = 0 and ln 3 for two non-base categories
                ' give esum = 4, so the probabilities are 0.2, 0.2 and 0.6.
                esum = 0.0#
                For j = 0 To ncat - 1
                    If j <> basevar Then
                        esum = esum + Math.Exp(zval(i, j))
                    End If
                Next j
                For j = 0 To ncat - 1
                    If j = basevar Then
                        pval(i, j) = 1.0# / (1.0# + esum)
                    Else
                        pval(i, j) = Math.Exp(zval(i, j)) / (1.0# + esum)
                    End If
                Next j
            Next i

            'カテゴリーごとの計算
            For j = 0 To ncat - 1
                If j <> basevar Then

                    'ニュートン・ラフソン法による最適化
                    '１次導関数
                    For k = 0 To xnumber
                        ' Score for category j: over all rows, (observed count - expected count)
                        ' times each design value.
                        dbvec(k) = 0.0#
                        For i = 0 To gs_recnumber(0) - 1
                            dbvec(k) = dbvec(k) + (ydata(i, j) - ndata(i) * pval(i, j)) * xdata(i, k)
                        Next i
                    Next k

                    '２次導関数
                    For k = 0 To xnumber
                        For ik = 0 To xnumber
                            dbmat(k, ik) = 0.0#
                            For i = 0 To gs_recnumber(0) - 1
                                ' Information matrix, the sum of x_k * x_ik * n * p * (1 - p). It
                                ' is the negative second derivative, so adding its inverse times
                                ' the score moves uphill in the likelihood.
                                dbmat(k, ik) = dbmat(k, ik) + xdata(i, k) * xdata(i, ik) * ndata(i) * pval(i, j) * (1.0# - pval(i, j))
                            Next i
                        Next ik
                    Next k

                    '２次導関数行列の逆行列
                    isw = mat_inv(dbmat, xnumber + 1, dbinv)
                    If isw = 0 Then GoTo LABEL_logistic_ERR

                    'パラメータの修正
                    For i = 0 To xnumber
                        For k = 0 To xnumber
                            ' Overwritten on every pass, so after the loop it holds the inverse
                            ' from the last step performed.
                            bvar(i, k, j) = dbinv(i, k)
                        Next k
                    Next i

                    For k = 0 To xnumber
                        For ik = 0 To xnumber
                            ' Newton update b = b + H^-1 * g. Categories are updated one after
                            ' another, all from the probabilities computed at the start of the
                            ' pass.
                            bparam(k, j) = bparam(k, j) + dbinv(k, ik) * dbvec(ik)
                        Next ik
                    Next k

                End If
            Next j

            '収束判定
            conv = 0.0#
            For j = 0 To ncat - 1
                If j <> basevar Then
                    For k = 0 To xnumber
                        ' Relative change, with 1e-7 added to the denominator so coefficients near
                        ' zero cause no division by zero; conv keeps the maximum over all non-base
                        ' coefficients.
                        dep1 = Math.Abs(bparam(k, j) - bstart(k, j)) / (Math.Abs(bparam(k, j)) + 1.0E-07)
                        If conv < dep1 Then
                            conv = dep1
                        End If
                    Next k
                End If
            Next j


            ' If the pass limit is reached without meeting this test, the last coefficients stay
            ' in place and no error is raised.
            If conv < 1.0E-06 Then
                For j = 0 To ncat - 1
                    If j <> basevar Then
                        For k = 0 To xnumber - 1
                            bparam(k, j) = bstart(k, j)
                        Next k
                    End If
                Next j
                Exit For
            End If


        Next itr


        '探索ロジット行列を求める
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To ncat - 1
                ' pval still holds the probabilities computed at the start of the final pass.
                ' Clamping keeps Math.Log in fitness finite; for example, 1e-9 becomes 1e-6.
                If pval(i, j) < rmin Then
                    pval(i, j) = rmin
                Else
                    If pval(i, j) > 1.0# - rmin Then
                        pval(i, j) = 1.0# - rmin
                    End If
                End If
            Next j
        Next i

        'センショローム行列の推定
        ReDim bpvar(xnumber, ncat - 1), bpprob(xnumber, ncat - 1)
        For j = 0 To ncat - 1
            If j <> basevar Then
                For i = 0 To xnumber
                    bpvar(i, j) = bvar(i, i, j)
                    ' Ratio of coefficient to standard error; pnorm_dist of its absolute value is
                    ' doubled for the two-sided column.
                    pb = Math.Abs(bparam(i, j) / (bpvar(i, j) ^ 0.5))
                    bpprob(i, j) = 2.0# * pnorm_dist(pb)
                Next i
            End If
        Next j

        '標準偏回帰係数を求める
        ReDim bsparam(xnumber, ncat - 1)
        For j = 0 To ncat - 1
            If j <> basevar Then
                For i = 0 To xnumber
                    ' The same ratio as pb above, stored for the 標準化値 column.
                    bsparam(i, j) = bparam(i, j) / (bpvar(i, j) ^ 0.5)
                Next i
            End If
        Next j

        Return 0
        'エラー処理
LABEL_logistic_ERR:
        i = 1
        g_message = "推定値の計算に問題があります。(logistic2)"
        Return i

    End Function

    ''' <summary>
    ''' Fits the cumulative logit as ncat - 1 separate binary logistic regressions. For cut point j,
    ''' yqdata(:, j) out of ndata is regressed on xdata, so qval(i, j) estimates the probability
    ''' that the category index is at most j, and each cut has its own intercept and slopes. Each
    ''' cut runs its own Newton–Raphson loop from zero, with the same step and clamping as
    ''' logistic2. Category probabilities are then recovered as differences of neighbouring
    ''' cumulative probabilities. Column ncat - 1 of bparam and bpvar stays zero, and cmdReg skips
    ''' it by setting basevar to ncat - 1.
    ''' </summary>
    Private Function logistic4() As Integer
        '累積ロジット
        On Error GoTo LABEL_logistic4_ERR

        '変数の宣言
        org_varnumber = gs_varnumber

        Dim i, j, k, it, ik As Integer
        Dim bstart(xnumber, ncat - 1) As Double
        Dim zval(,) As Double 'True=1の時の線形化変数
        ReDim bparam(xnumber, ncat - 1)
        ReDim pval(gs_recnumber(0) - 1, ncat - 1)
        ReDim qval(gs_recnumber(0) - 1, ncat - 1)
        ReDim zval(gs_recnumber(0) - 1, ncat - 1)
        Dim itr As Integer

        Dim dbvec(xnumber) As Double
        Dim dbmat(xnumber, xnumber) As Double
        Dim dbinv(xnumber, xnumber) As Double
        Dim isw As Integer

        Dim denum, dep1, rmin, conv As Double
        Dim bvar(xnumber, xnumber, ncat - 1) As Double

        'パラメータのカテゴリーごとの計算
        rmin = 0.000001
        ' With ncat = 2 only j = 0 is fitted, which is an ordinary binary logistic regression of
        ' category 0 against category 1.
        For j = 0 To ncat - 2

            'パラメータの設定
            For i = 0 To xnumber
                ' Every cut starts from zero coefficients, that is, from a cumulative probability
                ' of 0.5.
                bparam(i, j) = 0.0#
            Next i

            For itr = 0 To 10000

                '新しいパラメータ
                For i = 0 To xnumber
                    bstart(i, j) = bparam(i, j)
                Next i

                '指数部を求める
                For i = 0 To gs_recnumber(0) - 1
                    zval(i, j) = 0.0#
                    For k = 0 To xnumber
                        zval(i, j) = zval(i, j) + bparam(k, j) * xdata(i, k)
                    Next k
                Next i

                '確率を求める
                For i = 0 To gs_recnumber(0) - 1
                    ' Logistic function; zval = 0 gives 0.5.
                    qval(i, j) = Math.Exp(zval(i, j)) / (1.0# + Math.Exp(zval(i, j)))

                Next i


                '　ニュートン・ラフソン法による最適化
                '   １次導関数
                For k = 0 To xnumber
                    dbvec(k) = 0.0#
                    For i = 0 To gs_recnumber(0) - 1
                        ' Score of the binomial likelihood for cut j: cumulative count minus
                        ' expected cumulative count, times each design value.
                        dbvec(k) = dbvec(k) + (yqdata(i, j) - ndata(i) * qval(i, j)) * xdata(i, k)
                    Next i
                Next k

                '  ２次導関数
                For k = 0 To xnumber
                    For ik = 0 To xnumber
                        dbmat(k, ik) = 0.0#
                        For i = 0 To gs_recnumber(0) - 1
                            dbmat(k, ik) = dbmat(k, ik) + xdata(i, k) * xdata(i, ik) * ndata(i) * qval(i, j) * (1.0# - qval(i, j))
                        Next i
                    Next ik
                Next k

                '  ２次導関数行列の逆行列
                isw = mat_inv(dbmat, xnumber + 1, dbinv)
                ' A return of 0 from mat_inv aborts the whole fit with an error.
                If isw = 0 Then GoTo LABEL_logistic4_ERR

                '　パラメータの修正
                For i = 0 To xnumber
                    For k = 0 To xnumber
                        bvar(i, k, j) = dbinv(i, k)
                    Next k
                Next i

                For k = 0 To xnumber
                    For ik = 0 To xnumber
                        bparam(k, j) = bparam(k, j) + dbinv(k, ik) * dbvec(ik)
                    Next ik
                Next k

                '収束判定
                conv = 0.0#
                For k = 0 To xnumber
                    dep1 = Math.Abs(bparam(k, j) - bstart(k, j)) / (Math.Abs(bparam(k, j)) + 1.0E-07)
                    If conv < dep1 Then
                        conv = dep1
                    End If
                Next k

                If conv / dep1 < 0.000001 Then
                    For k = 0 To xnumber - 1
                        bparam(k, j) = bstart(k, j)
                    Next k
                    Exit For
                End If

            Next itr

            '探索確率行列を求める
            For i = 0 To gs_recnumber(0) - 1
                ' Clamping keeps the differences below, and the logarithms in fitness, away from 0
                ' and 1.
                If qval(i, j) < rmin Then
                    qval(i, j) = rmin
                Else
                    If qval(i, j) > 1.0# - rmin Then
                        qval(i, j) = 1.0# - rmin
                    End If
                End If
            Next i

        Next j

        'ロジット行列からpvalを求める
        For i = 0 To gs_recnumber(0) - 1
            ' Example with ncat = 3: q = 0.2, 0.7 gives p = 0.2, 0.5, 0.3. The last category's
            ' qval is set to 1 to complete the cumulative row.
            pval(i, 0) = qval(i, 0)
            ' With ncat = 2 this loop is empty, leaving p = q and 1 - q.
            For j = 1 To ncat - 2
                pval(i, j) = qval(i, j) - qval(i, j - 1)
            Next j
            qval(i, ncat - 1) = 1.0#
            pval(i, ncat - 1) = 1.0# - qval(i, ncat - 2)
        Next i

        'センショローム行列の推定
        ReDim bpvar(xnumber, ncat - 1), bpprob(xnumber, ncat - 1)
        ' Only fitted cuts get variances and two-sided values; column ncat - 1 keeps its zeros.
        For j = 0 To ncat - 2
            For i = 0 To xnumber
                bpvar(i, j) = bvar(i, i, j)
                dep1 = Math.Abs(bparam(i, j) / (bpvar(i, j) ^ 0.5))
                bpprob(i, j) = 2.0# * pnorm_dist(dep1)
            Next i
        Next j

        '標準偏回帰係数を求める
        ReDim bsparam(xnumber, ncat - 1)
        For j = 0 To ncat - 2
            For i = 0 To xnumber
                bsparam(i, j) = bparam(i, j) / (bpvar(i, j) ^ 0.5)
            Next i
        Next j

        Return 0
        'エラー処理
LABEL_logistic4_ERR:
        i = 1
        g_message = "推定値の計算に問題があります。(logistic4)"
        Return i

    End Function

    ''' <summary>
    ''' Computes fit statistics from the ydata, ndata and pval left by the preceding steps. These
    ''' are predictions in yreg, the model and intercept-only log-likelihoods, the likelihood-ratio
    ''' statistic, pseudo R2, deviance, Pearson chi-square and the observed-versus-expected
    ''' correlation. In one-column mode it also computes accuracy and per-category misclassification
    ''' rates. Several terms take the log of pval or divide by it, so they depend on the clamping
    ''' done in logistic2 and logistic4.
    ''' </summary>
    Private Function fitness() As Integer
        '適合性等の評価
        On Error GoTo LABEL_fitness_ERR

        '変数の宣言
        ReDim yreg(gs_recnumber(0) - 1, ncat - 1)
        Dim i, j, k As Integer
        Dim esum, esum2, esum3, esum4, esum5, dep1 As Double
        Dim maxprob As Double, maxj As Integer
        Dim ypd() As Double, ydenum As Double

        '推定された割合、群分けを計算する
        For i = 0 To gs_recnumber(0) - 1
            If rdbYType1.Checked = True Then
                maxj = 0
                maxprob = 0.0#
                For j = 0 To ncat - 1
                    ' The strict < keeps the first category on ties; yreg stores the winning index
                    ' as a Double.
                    If maxprob < pval(i, j) Then
                        maxprob = pval(i, j)
                        maxj = j
                    End If
                Next j
                yreg(i, 0) = maxj
            Else
                For j = 0 To ncat - 1
                    yreg(i, j) = ndata(i) * pval(i, j)
                Next j
            End If
        Next i

        '対数尤度を求める
        loglikeli = 0.0#
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To ncat - 1
                ' Multinomial log-likelihood without its constant term; zero counts add nothing.
                loglikeli = loglikeli + ydata(i, j) * Math.Log(pval(i, j))
            Next j
        Next i

        '定数のみの時のカテゴリーcatごとの確率はcat確率/全体確率とする
        ReDim ypd(ncat - 1)
        ' ydenum is the grand total of ndata, recomputed for each j. Example: category totals 30,
        ' 50, 20 out of 100 give 0.3, 0.5, 0.2.
        For j = 0 To ncat - 1
            ypd(j) = 0.0#
            ydenum = 0.0#
            For i = 0 To gs_recnumber(0) - 1
                ypd(j) = ypd(j) + ydata(i, j)
                ydenum = ydenum + ndata(i)
            Next i
            ypd(j) = ypd(j) / ydenum
        Next j

        '定数のみの時の対数尤度
        loglikemin = 0.0#
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To ncat - 1
                loglikemin = loglikemin + ydata(i, j) * Math.Log(ypd(j))
            Next j
        Next i

        '対数尤度比
        clike = 2.0# * (loglikeli - loglikemin)
        ' One degree of freedom per slope in each non-base logit; the intercepts are in both
        ' models.
        cdf = (ncat - 1) * xnumber

        '擬似決定係数
        psr2 = 1.0# - loglikeli / loglikemin

        '逸脱度dを求める
        departure = 0.0#
        For i = 0 To gs_recnumber(0) - 1
            If rdbYType1.Checked = True Then
                For j = 0 To ncat - 1
                    ' Zero counts add nothing, following the limit y log y -> 0, and skipping them
                    ' avoids Log(0).
                    If ydata(i, j) = 0.0# Then
                        dep1 = 0.0#
                    Else
                        ' With y equal to 1 this reduces to -2 log p of the observed category.
                        dep1 = 2.0# * ydata(i, j) * Math.Log(ydata(i, j) / (pval(i, j)))
                    End If
                    departure = departure + dep1
                Next j
            Else
                For j = 0 To ncat - 1
                    If ydata(i, j) = 0.0# Then
                        dep1 = 0.0#
                    Else
                        ' Here yreg holds expected counts, so the term is 2 y log(y / (n p)).
                        dep1 = 2.0# * ydata(i, j) * Math.Log(ydata(i, j) / (yreg(i, j)))
                    End If
                    departure = departure + dep1
                Next j
            End If
        Next i
        ' Example: 50 rows, 2 explanatory variables and 3 categories give (50 - 3) * 2 = 94.
        depdf = (gs_recnumber(0) - (xnumber + 1)) * (ncat - 1)

        'ピアソンχ2を求める
        px2 = 0.0#
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To ncat - 1
                ' Each cell adds (observed - expected)^2 / expected, written as a division by n
                ' and then by p.
                px2 = px2 + (ydata(i, j) - ndata(i) * pval(i, j)) ^ 2 / ndata(i) / pval(i, j)
            Next j
        Next i
        px2df = (gs_recnumber(0) - (xnumber + 1)) * (ncat - 1)


        '値の計算
        esum = 0.0#
        esum2 = 0.0#
        esum3 = 0.0#
        esum4 = 0.0#
        esum5 = 0.0#
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To ncat - 1
                esum = esum + ydata(i, j)
                esum2 = esum2 + ydata(i, j) ^ 2
                esum3 = esum3 + ndata(i) * pval(i, j)
                esum4 = esum4 + (ndata(i) * pval(i, j)) ^ 2
                esum5 = esum5 + ydata(i, j) * ndata(i) * pval(i, j)
            Next j
        Next i
        ' These lines turn the sums into means, then into variances and a covariance over all N *
        ' ncat cells, so r2 is the Pearson correlation between observed and expected counts.
        esum = esum / gs_recnumber(0) / ncat
        esum3 = esum3 / gs_recnumber(0) / ncat
        esum2 = esum2 / gs_recnumber(0) / ncat - esum ^ 2
        esum4 = esum4 / gs_recnumber(0) / ncat - esum3 ^ 2
        esum5 = esum5 / gs_recnumber(0) / ncat - esum * esum3
        r2 = esum5 / (esum2 ^ 0.5) / (esum4 ^ 0.5)


        '誤判別確率を求める。y=1かつy'=0とする
        '（正解率）=1-sum_(y=0amd y'>0){ny'q/(np+nq)}-sum_(y=1amd y'=0){ny'q/(np+nq)}
        ReDim perror(ncat - 1)
        If rdbYType1.Checked = True Then
            esum = 0.0#
            esum2 = 0.0#
            For i = 0 To gs_recnumber(0) - 1
                For j = 0 To ncat - 1
                    ' Each row contributes once, through its observed category; esum2 counts the
                    ' rows whose prediction matches.
                    If ydata(i, j) = 1.0# Then
                        esum = esum + 1.0#
                        If yreg(i, 0) = j Then
                            esum2 = esum2 + 1.0#
                        End If
                    End If
                Next j
            Next i
            ' Example: 40 of 50 rows predicted correctly give 0.8.
            arate = esum2 / esum
            For j = 0 To ncat - 1
                esum = 0.0#
                esum2 = 0.0#
                For i = 0 To gs_recnumber(0) - 1
                    If ydata(i, j) = 1.0# Then
                        esum = esum + 1.0#
                        If yreg(i, 0) <> j Then
                            esum2 = esum2 + 1.0#
                        End If
                    End If
                Next i
                ' esum counts rows observed in category j, and esum2 counts those among them
                ' assigned to another category.
                perror(j) = esum2 / esum
            Next j

        End If

        Return 0
        'エラー処理
LABEL_fitness_ERR:
        i = 1
        g_message = "適合性等の計算に問題があります。(fitness)"
        Return i

    End Function

    ''' <summary>
    ''' Runs the full fit and writes the coefficient table with seven value columns. Each fitted
    ''' category gets a block of xnumber + 2 rows: a title row, one row per explanatory variable,
    ''' then the intercept row. Example: 2 explanatory variables and 3 categories give blocks at
    ''' rows 1-4 and 5-8, so g_resgridrow = 8. Any step that returns 1 jumps to the message box with
    ''' the g_message it set.
    ''' </summary>
    Private Sub cmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReg.Click
        Dim planum As Integer
        On Error GoTo LABEL_cmdReg_click_ERR


        '変数の宣言
        planum = 4
        g_message = "処理できません。"

        '変数チェック
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo LABEL_cmdReg_click_ERR
        End If

        'データの取り込み
        Dim i As Integer
        i = stat_makedata(planum)
        If i = 1 Then GoTo LABEL_cmdReg_click_ERR

        'カテゴリ名の取り込み
        i = get_catname()
        If i = 1 Then GoTo LABEL_cmdReg_click_ERR

        'データの標準化
        i = set_standard()
        If i = 1 Then GoTo LABEL_cmdReg_click_ERR

        'ロジスティック回帰
        If rdbNominal.Checked = True Then
            i = set_nydata()
            If i = 1 Then GoTo LABEL_cmdReg_click_ERR
            i = logistic2()
            If i = 1 Then GoTo LABEL_cmdReg_click_ERR
        Else
            i = set_nydata2()
            If i = 1 Then GoTo LABEL_cmdReg_click_ERR
            i = logistic4()
            If i = 1 Then GoTo LABEL_cmdReg_click_ERR
        End If

        '適合性等の計算
        i = fitness()
        If i = 1 Then GoTo LABEL_cmdReg_click_ERR

        '結果出力画面の設定
        If rdbYType1.Checked = True Then
            ' Both branches give the same size: ncat - 1 fitted categories times xnumber + 2 rows
            ' each.
            g_resgridrow = (xnumber + 2) * (ncat - 1)
        Else
            g_resgridrow = (xnumber + 2) * (ncat - 1)
        End If
        g_resgridcol = 7
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        '結果を出力する
        Dim j, k, ik As Integer
        If rdbOrdinal.Checked = True Then
            ' The cumulative model leaves the last category unfitted, so treating it as the base
            ' makes the loops below skip it.
            basevar = ncat - 1
        End If
        ik = 0

        '行の表題
        For j = 0 To ncat - 1
            If j <> basevar Then
                For k = 1 To xnumber
                    ' gs_varname(k + ynumber - 1) is explanatory variable k, skipping the response
                    ' columns.
                    g_resgriddata(ik * (xnumber + 2) + k + 1, 0) = gs_varname(k + ynumber - 1)
                Next k
                g_resgriddata(ik * (xnumber + 2) + xnumber + 2, 0) = "切片"
                ik = ik + 1
            End If
        Next j

        '列の表題
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化値"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "両側確率"
        ' The header shows the confidence level; for example, gs_sigvalue 0.05 gives "95.0%下限".
        g_resgriddata(0, 5) = Format$((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 6) = Format$((1 - gs_sigvalue) * 100, "0.0") & "%上限"
        g_resgriddata(0, 7) = "オッズ比"

        ik = 0
        For j = 0 To ncat - 1
            '項目名の設定
            If j <> basevar Then

                If rdbNominal.Checked = True Then
                    ' The nominal title shows the category over the base, matching log(p_j /
                    ' p_base).
                    g_resgriddata(ik * (xnumber + 2) + 1, 0) = "比:" & catname(j) & "/" & catname(basevar)
                Else
                    ' Ordinal titles describe each cut, with "～" marking the side that continues
                    ' into neighbouring categories. With 4 categories the cuts read c0/c1～,
                    ' ～c1/c2～ and ～c2/c3.
                    If ncat = 2 Then
                        g_resgriddata(ik * (xnumber + 2) + 1, 0) = "比:" & catname(0) & "/" & catname(1)
                    Else
                        If ncat = 3 Then
                            If j = 0 Then
                                g_resgriddata(ik * (xnumber + 2) + 1, 0) = catname(0) & "/" & catname(1) & "～"
                            ElseIf j = 1 Then
                                g_resgriddata(ik * (xnumber + 2) + 1, 0) = "～" & catname(1) & "/" & catname(2)
                            End If
                        Else
                            If ncat > 3 Then
                                If j = 0 Then
                                    g_resgriddata(ik * (xnumber + 2) + 1, 0) = catname(0) & "/" & catname(1) & "～"
                                Else
                                    If j = basevar - 1 Then
                                        g_resgriddata(ik * (xnumber + 2) + 1, 0) = "～" & catname(j) & "/" & catname(j + 1)
                                    Else
                                        g_resgriddata(ik * (xnumber + 2) + 1, 0) = "～" & catname(j) & "/" & catname(j + 1) & "～"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                For k = 1 To xnumber
                    ' Rows start at the block offset + 2 because offset + 1 is the title row;
                    ' bparam index k matches explanatory variable k.
                    g_resgriddata(ik * (xnumber + 2) + k + 1, 1) = Format$(bparam(k, j), "")
                    g_resgriddata(ik * (xnumber + 2) + k + 1, 2) = Format$(bsparam(k, j), "")
                    g_resgriddata(ik * (xnumber + 2) + k + 1, 3) = Format$(bpvar(k, j) ^ 0.5, "")
                    g_resgriddata(ik * (xnumber + 2) + k + 1, 4) = Format$(bpprob(k, j), "")
                    ' The interval is the coefficient ± vnorm_dist(gs_sigvalue / 2) times the
                    ' standard error.
                    g_resgriddata(ik * (xnumber + 2) + k + 1, 5) = Format$(bparam(k, j) - vnorm_dist(gs_sigvalue / 2) * (bpvar(k, j) ^ 0.5), "")
                    g_resgriddata(ik * (xnumber + 2) + k + 1, 6) = Format$(bparam(k, j) + vnorm_dist(gs_sigvalue / 2) * (bpvar(k, j) ^ 0.5), "")
                    ' The odds ratio exp(b) is written for slope rows only; the intercept row
                    ' leaves column 7 empty.
                    g_resgriddata(ik * (xnumber + 2) + k + 1, 7) = Format$(Math.Exp(bparam(k, j)), "")
                Next k
                ' The intercept coefficient bparam(0, j) goes in the last row of the block.
                g_resgriddata(ik * (xnumber + 2) + xnumber + 2, 1) = Format$(bparam(0, j), "")
                g_resgriddata(ik * (xnumber + 2) + xnumber + 2, 2) = Format$(bsparam(0, j), "")
                g_resgriddata(ik * (xnumber + 2) + xnumber + 2, 3) = Format$(bpvar(0, j) ^ 0.5, "")
                g_resgriddata(ik * (xnumber + 2) + xnumber + 2, 4) = Format$(bpprob(0, j), "")
                g_resgriddata(ik * (xnumber + 2) + xnumber + 2, 5) = Format$(bparam(0, j) - vnorm_dist(gs_sigvalue / 2) * (bpvar(0, j) ^ 0.5), "")
                g_resgriddata(ik * (xnumber + 2) + xnumber + 2, 6) = Format$(bparam(0, j) + vnorm_dist(gs_sigvalue / 2) * (bpvar(0, j) ^ 0.5), "")
                ik = ik + 1
            End If
        Next j

        'グリッド画面の設定
        g_resgridautodecimal = False
        If rdbNominal.Checked = True Then
            g_resgridcaption = "log(確率/" & catname(basevar) & "確率)の線形予測"
        ElseIf rdbOrdinal.Checked = True Then
            g_resgridcaption = "log(累積確率/他累積確率)の線形予測"
        End If

        ' Any open result grid is disposed before a new one is created; the new grid reads the
        ' g_resgrid globals set above.
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Applies the number format to rows 1 to g_resgridrow and columns 1 to 7.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 7, "0.0000")

        Exit Sub

        'エラー処理
LABEL_cmdReg_click_ERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Reloads the data only far enough to list the categories, then fills both combo boxes in
    ''' catname order so that their SelectedIndex values index catname. A failure in stat_makedata
    ''' exits without a message; a failure in get_catname shows g_message.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim planum As Integer
        On Error GoTo LABEL_cmdReset_click_ERR

        'データの取り込み
        Dim i, j As Integer
        planum = 4
        i = stat_makedata(planum)
        If i = 1 Then Exit Sub

        'カテゴリ名の取り込み
        i = get_catname()
        If i = 1 Then GoTo LABEL_cmdReset_click_ERR

        '表示範囲の設定
        cmbYData.Items.Clear()
        cmbYData2.Items.Clear()
        For j = 0 To ncat - 1
            cmbYData.Items.Add(catname(j))
            cmbYData2.Items.Add(catname(j))
        Next j
        cmbYData.Text = catname(0)
        cmbYData2.Text = catname(0)

        Exit Sub
        'エラー処理
LABEL_cmdReset_click_ERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Runs the same fit as cmdReg and lists, for each row of the current data page, the observed
    ''' value, the fitted probabilities and the prediction. In one-column mode the prediction is the
    ''' most probable category name. In multi-column mode each category gets three columns: observed
    ''' count, probability and expected count.
    ''' </summary>
    Private Sub cmdPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPredict.Click
        Dim planum As Integer
        On Error GoTo LABEL_cmdPredict_click_ERR

        '変数の宣言
        planum = 4
        g_message = "処理できません。"

        '変数チェック
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo LABEL_cmdPredict_click_ERR
        End If

        'データの取り込み
        Dim i As Integer
        i = stat_makedata(planum)
        If i = 1 Then GoTo LABEL_cmdPredict_click_ERR

        'カテゴリ名の取り込み
        i = get_catname()
        If i = 1 Then GoTo LABEL_cmdPredict_click_ERR

        'データの標準化
        i = set_standard()
        If i = 1 Then GoTo LABEL_cmdPredict_click_ERR

        'ロジスティック回帰
        If rdbNominal.Checked = True Then

            '度数データのセット
            i = set_nydata()
            If i = 1 Then GoTo LABEL_cmdPredict_click_ERR

            '名義ロジットの計算
            i = logistic2()
            If i = 1 Then GoTo LABEL_cmdPredict_click_ERR
        Else

            '度数データのセット
            i = set_nydata2()
            If i = 1 Then GoTo LABEL_cmdPredict_click_ERR

            i = logistic4()
            If i = 1 Then GoTo LABEL_cmdPredict_click_ERR

        End If

        '適合性等の計算
        i = fitness()
        If i = 1 Then GoTo LABEL_cmdPredict_click_ERR


        '結果出力画面の設定
        g_resgridrow = g_rownumber(g_currentpage)
        If rdbYType1.Checked = True Then
            g_resgridcol = ncat + 2 '３カテゴリーならカテゴリーの行、実測値行、予測値行
        Else
            ' Three columns per category: observed count, probability and expected count.
            g_resgridcol = 3 * ncat
        End If
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        '実測予測の取り込み
        Dim j, k, t, lk As Integer '１～の行番号
        If rdbYType1.Checked = True Then

            '名称の出力
            g_resgriddata(0, 1) = "実測値"
            For k = 0 To ncat - 1
                g_resgriddata(0, k + 2) = catname(k) & "確率"
            Next k
            g_resgriddata(0, ncat + 2) = "予測値"

            t = 0
            ' t indexes the fitted rows and advances only on rows with g_varselect = 1, pairing
            ' the t-th fitted row with the next selected page row. Unselected rows keep only their
            ' label.
            For j = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)
                If g_varselect(j) = 1 Then
                    g_resgriddata(j + 1, 1) = gs_data(t, 0)
                    For k = 0 To ncat - 1
                        g_resgriddata(j + 1, k + 2) = pval(t, k)
                    Next k
                    ' yreg holds the index as a Double, so CInt converts it back before indexing
                    ' catname.
                    g_resgriddata(j + 1, ncat + 2) = catname(CInt(yreg(t, 0)))
                    t = t + 1
                End If
            Next j

        Else

            '名称の出力
            For k = 0 To ncat - 1
                g_resgriddata(0, 3 * k + 1) = catname(k)
                g_resgriddata(0, 3 * k + 2) = "予測確率"
                g_resgriddata(0, 3 * k + 3) = "予測値"
            Next k

            '予測データ
            t = 0
            For j = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)
                If g_varselect(j) = 1 Then
                    '実測度数
                    For k = 0 To ncat - 1
                        g_resgriddata(j + 1, 3 * k + 1) = ydata(t, k)
                        g_resgriddata(j + 1, 3 * k + 2) = pval(t, k)
                        g_resgriddata(j + 1, 3 * k + 3) = yreg(t, k)
                    Next k
                    t = t + 1
                End If
            Next j


        End If

        'グリッド画面の設定
        g_resgridautodecimal = False

        g_resgridcaption = "予測確率と予測値"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        If rdbYType1.Checked = True Then
            ' Formats the probability columns, 2 to ncat + 1.
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol - 1, "0.000")
        Else
            For k = 0 To ncat - 1
                ' Formats each category's probability and expected-count columns; the
                ' observed-count columns are left unformatted.
                g_frmResultGrid.set_format(1, 3 * k + 2, g_resgridrow, 3 * k + 3, "0.000")
            Next k
        End If
        Exit Sub

        'エラー処理
LABEL_cmdPredict_click_ERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Runs the same fit and plots data for the category repvar chosen in cmbYData2. Observed
    ''' values are plotted against predicted probabilities in one-column mode, or against expected
    ''' counts in multi-column mode. The graph data has a header row and one row per record.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click

        On Error GoTo LABEL_cmdScat_click_ERR

        '変数の宣言
        Dim planum As Integer
        planum = 4
        g_message = "処理できません。"

        '変数チェック
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo LABEL_cmdScat_click_ERR
        End If

        'データの取り込み
        Dim i As Integer
        i = stat_makedata(planum)
        If i = 1 Then GoTo LABEL_cmdScat_click_ERR

        'カテゴリ名の取り込み
        i = get_catname()
        If i = 1 Then GoTo LABEL_cmdScat_click_ERR

        'データの標準化
        i = set_standard()
        If i = 1 Then GoTo LABEL_cmdScat_click_ERR

        'ロジスティック回帰
        If rdbNominal.Checked = True Then

            '度数データのセット
            i = set_nydata()
            If i = 1 Then GoTo LABEL_cmdScat_click_ERR

            '名義ロジットの計算
            i = logistic2()
            If i = 1 Then GoTo LABEL_cmdScat_click_ERR
        Else

            '度数データのセット
            i = set_nydata2()
            If i = 1 Then GoTo LABEL_cmdScat_click_ERR

            i = logistic4()
            If i = 1 Then GoTo LABEL_cmdScat_click_ERR

        End If

        '適合性等の計算
        i = fitness()
        If i = 1 Then GoTo LABEL_cmdScat_click_ERR

        '散布図出力画面の設定
        If rdbYType2.Checked = True Then
            g_resgraphcaption = "実測値/予測値散布図"
        Else
            g_resgraphcaption = "実測値/予測確率散布図"
        End If
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        '散布図の出力
        If rdbYType1.Checked = True Then
            g_resgraphdata(0, 1) = "予測確率"
            g_resgraphdata(0, 2) = catname(repvar)
            For i = 0 To gs_recnumber(0) - 1
                ' In one-column mode ydata is 0 or 1, so the plot shows repvar's predicted
                ' probability for rows in and out of that category.
                g_resgraphdata(i + 1, 1) = pval(i, repvar)
                g_resgraphdata(i + 1, 2) = ydata(i, repvar)
            Next i
        Else
            g_resgraphdata(0, 1) = "予測値"
            g_resgraphdata(0, 2) = catname(repvar)
            For i = 0 To gs_recnumber(0) - 1
                ' In multi-column mode yreg holds expected counts, so both plotted columns are
                ' counts.
                g_resgraphdata(i + 1, 1) = yreg(i, repvar)
                g_resgraphdata(i + 1, 2) = ydata(i, repvar)
            Next i
        End If

        g_graphtype = 1
        If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
        ' Any open graph window is disposed first; the new one reads the g_resgraph globals set
        ' above.
        g_frmResultGraph = New frmResultGraph

        Exit Sub

        'エラー処理
LABEL_cmdScat_click_ERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Runs the same fit and tabulates the statistics from fitness, each with its degrees of
    ''' freedom and, where one applies, the upper-tail probability from pchi2_dist. Rows 7 to 9,
    ''' holding accuracy and per-category misclassification, exist only in one-column mode.
    ''' </summary>
    Private Sub cmdFitness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFitness.Click
        Dim planum As Integer
        On Error GoTo LABEL_cmdFitness_click_ERR


        '変数の宣言
        planum = 4
        g_message = "処理できません。"

        '変数チェック
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo LABEL_cmdFitness_click_ERR
        End If

        'データの取り込み
        Dim i As Integer
        i = stat_makedata(planum)
        If i = 1 Then GoTo LABEL_cmdFitness_click_ERR


        'カテゴリ名の取り込み
        i = get_catname()
        If i = 1 Then GoTo LABEL_cmdFitness_click_ERR


        'データの標準化
        i = set_standard()
        If i = 1 Then GoTo LABEL_cmdFitness_click_ERR

        'ロジスティック回帰
        If rdbNominal.Checked = True Then

            '度数データのセット
            i = set_nydata()
            If i = 1 Then GoTo LABEL_cmdFitness_click_ERR

            '名義ロジットの計算
            i = logistic2()
            If i = 1 Then GoTo LABEL_cmdFitness_click_ERR
        Else

            '度数データのセット
            i = set_nydata2()
            If i = 1 Then GoTo LABEL_cmdFitness_click_ERR

            i = logistic4()
            If i = 1 Then GoTo LABEL_cmdFitness_click_ERR

        End If

        '適合性等の計算
        i = fitness()
        If i = 1 Then GoTo LABEL_cmdFitness_click_ERR

        '結果の出力
        If rdbYType1.Checked = True Then
            g_resgridrow = 9
            ' Row 9 needs one column per category, so the table widens beyond 5 columns when ncat
            ' exceeds 5.
            If ncat > 5 Then
                g_resgridcol = ncat
            Else
                g_resgridcol = 5
            End If
        Else
            g_resgridrow = 6
            g_resgridcol = 5
        End If

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "値"
        g_resgriddata(0, 2) = "値判断"
        g_resgriddata(0, 3) = "自由度"
        g_resgriddata(0, 4) = "上側確率"
        g_resgriddata(0, 5) = "確率判断"

        g_resgriddata(1, 0) = "対数尤度値"
        g_resgriddata(1, 1) = loglikeli
        g_resgriddata(2, 0) = "逸脱度D"
        g_resgriddata(2, 1) = departure
        ' The judging text differs by statistic: small deviance and Pearson values with p above
        ' 0.05 are read as a good fit, while the likelihood-ratio test needs a large value with p
        ' below 0.05.
        g_resgriddata(2, 2) = "小有効"
        g_resgriddata(2, 3) = Format$(depdf, "")
        g_resgriddata(2, 4) = pchi2_dist(depdf, departure)
        g_resgriddata(2, 5) = "p>0.05有効"
        g_resgriddata(3, 0) = "ピアソンχ2"
        g_resgriddata(3, 1) = px2
        g_resgriddata(3, 2) = "小有効"
        g_resgriddata(3, 3) = Format$(px2df, "")
        g_resgriddata(3, 4) = pchi2_dist(px2df, px2)
        g_resgriddata(3, 5) = "p>0.05有効"
        g_resgriddata(4, 0) = "C尤度比"
        g_resgriddata(4, 1) = clike
        g_resgriddata(4, 2) = "大有効"
        g_resgriddata(4, 3) = Format$(cdf, "")
        g_resgriddata(4, 4) = pchi2_dist(cdf, clike)
        g_resgriddata(4, 5) = "p<0.05有効"
        g_resgriddata(5, 0) = "擬似R2"
        g_resgriddata(5, 1) = psr2
        g_resgriddata(6, 0) = "実測予測R2"
        g_resgriddata(6, 1) = r2
        If rdbYType1.Checked = True Then
            g_resgriddata(7, 0) = "正解率"
            g_resgriddata(7, 1) = arate
            g_resgriddata(9, 0) = "誤判別確率"
            For i = 0 To ncat - 1
                ' Row 8 labels each misclassification rate in row 9 with its category.
                g_resgriddata(8, i + 1) = catname(i) & "を他と"
                g_resgriddata(9, i + 1) = perror(i)
            Next i
        End If


        'グリッド画面の設定
        g_resgridautodecimal = False
        g_resgridcaption = "適合性"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Format ranges: values in rows 1-6 of column 1, and probabilities in rows 2-4 of column
        ' 4.
        g_frmResultGrid.set_format(1, 1, 6, 1, "0.000")
        g_frmResultGrid.set_format(2, 4, 4, 4, "0.0000")
        g_frmResultGrid.set_format(5, 1, 6, 1, "0.000")
        If rdbYType1.Checked = True Then
            g_frmResultGrid.set_format(7, 1, 7, 1, "0.000")
            g_frmResultGrid.set_format(9, 1, 9, g_resgridcol, "0.000")
        End If
        Exit Sub

        'エラー処理
LABEL_cmdFitness_click_ERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    Private Sub rdbNominal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbNominal.CheckedChanged
        ' A base category applies only to the nominal model, so its controls are enabled here and
        ' disabled when the ordinal option is chosen.
        If rdbNominal.Checked = True Then
            cmbYData.Enabled = True
            cmdReset.Enabled = True
            lblBase.Enabled = True
        End If
    End Sub

    Private Sub rdbOrdinal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbOrdinal.CheckedChanged
        If rdbOrdinal.Checked = True Then
            cmbYData.Enabled = False
            cmdReset.Enabled = False
            lblBase.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes a fixed help text line by line through resprint, then opens it in a 520 by 300 text
    ''' window centred in the MDI parent.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim i As String

        i = "多値ロジスティック回帰"
        resprint(i)
        i = "データ（目的変数）"
        resprint(i)
        i = "  １列形式  ：どの事象が起きたかを1列で表します。記号は何でも構いません。"
        resprint(i)
        i = "  複数列形式：事象1の回数、事象2の回数、… の複数列で表します。"
        resprint(i)
        i = "名義・順序"
        resprint(i)
        i = "  名義ロジスティック（名義ロジットモデル）の基準は分母となる事象を選んで下さい。"
        resprint(i)
        i = "  　log(各確率/基準確率）を説明変数の線形関数で予測します。"
        resprint(i)
        i = "  順序ロジスティックの累積ロジットモデルでは、基準は不要です。"
        resprint(i)
        i = "  　log(累積確率/残り累積確率)を説明編巣の線形関数で予測します。"
        resprint(i)
        i = "表示"
        resprint(i)
        i = "  実測/予測グラフを描く変数を選択します。"
        resprint(i)
        i = "注）"
        resprint(i)
        i = "目的変数が１列形式の場合、多値ロジスティック回帰の結果に誤判別確率が追加されます。"
        resprint(i)
        i = "また、予測値は最大確率のカテゴリーに選択されます。"
        resprint(i)
        i = "同様に実測/予測散布図では、予測値が予測確率になります。"
        resprint(i)
        g_restextcaption = "解説"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        ' Centres the window by offsetting it half the size difference from the parent's edge.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2

    End Sub
    ''' <summary>
    ''' Refreshes only the display-category list and leaves cmbYData unchanged, so it still works
    ''' with the cumulative model, where cmbYData is disabled.
    ''' </summary>
    Private Sub cmdReset2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset2.Click
        Dim planum As Integer
        On Error GoTo LABEL_cmdReset_click_ERR

        'データの取り込み
        Dim i, j As Integer
        planum = 4
        i = stat_makedata(planum)
        If i = 1 Then Exit Sub

        'カテゴリ名の取り込み
        i = get_catname()
        If i = 1 Then GoTo LABEL_cmdReset_click_ERR

        '表示範囲の設定
        cmbYData2.Items.Clear()
        For j = 0 To ncat - 1
            cmbYData2.Items.Add(catname(j))
        Next j
        cmbYData2.Text = catname(0)

        Exit Sub
        'エラー処理
LABEL_cmdReset_click_ERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Checks the data loaded for prediction against the last fit and copies it into ynew, xnew and
    ''' use. Without chkTarget, the new data must have exactly org_varnumber - 1 columns, all
    ''' explanatory; with it, one more, with column 0 as the observed category. A fit must have run
    ''' first so that org_varnumber, ncat and catname describe the model. Returns 1 with g_message
    ''' set when the column count differs or an observed label is not a known category.
    ''' </summary>
    Private Function reset_data() As Integer
        '新しいデータと元データが合っているかを確認し、Data( , )を作る
        On Error GoTo LABEL_reset_data_ERR

        '変数の宣言
        Dim i, j, k As Integer
        Dim recnum, varnum As Integer
        Dim i1 As Integer


        '記録数や変数の数は等しくなければならない。
        recnum = gs_recnumber(0)
        ' Number of explanatory columns of the fitted one-column model, which has a single
        ' response column.
        varnum = org_varnumber - 1
        If chkTarget.Checked = False Then
            If gs_varnumber <> varnum Then
                g_message = "元のデータと変数の数が違います。"
                Return 1
            End If
        Else
            If gs_varnumber <> varnum + 1 Then
                g_message = "元のデータと変数の数が違います。"
                Return 1
            End If
        End If

        '欠損値のない行番号をuse()に取り込み
        ReDim use(recnum - 1)
        For i = 0 To recnum - 1
            use(i) = 1
        Next i

        '新データの行の総数＝(recnum)
        ReDim ynew(recnum - 1)
        ReDim xnew(recnum - 1, varnum - 1)
        For i = 0 To recnum - 1
            If chkTarget.Checked = False Then
                ynew(i) = ""
                For j = 0 To gs_varnumber - 1
                    ' A blank cell marks the row unusable, and the rest of that row is not read.
                    If CStr(gs_data(i, j)) = "" Then
                        use(i) = 0
                        Exit For
                    Else
                        xnew(i, j) = gs_data(i, j) 'センサー変数のみ
                    End If
                Next j
            Else
                '得点のとり込み・・・欠損の時はynew(i)=""
                If CStr(gs_data(i, 0)) = "" Then
                    ynew(i) = ""
                Else
                    ynew(i) = gs_data(i, 0)
                    '新データにない分類名があると、落とす
                    i1 = 0
                    ' The label must match a category from the fit; an unknown label stops the
                    ' whole run and reports its 1-based row number.
                    For k = 0 To ncat - 1
                        If gs_data(i, 0) = catname(k) Then
                            i1 = 1
                            Exit For
                        End If
                    Next k
                    If i1 = 0 Then
                        g_message = "目的変数に元データと違う値が入っています。（" & Format$(i + 1, "") & "行）"
                        Return 1
                    End If
                End If

                '散布図変数と説明変数の取り込み
                For j = 1 To gs_varnumber - 1
                    If CStr(gs_data(i, j)) = "" Then
                        use(i) = 0
                        Exit For
                    Else '説明変数のデータ
                        ' Column j of the new data is explanatory variable j - 1 because column 0
                        ' holds the observed label.
                        xnew(i, j - 1) = gs_data(i, j)
                    End If
                Next j
            End If
        Next i


        Return 0
        'エラー処理
LABEL_reset_data_ERR:
        i = 1
        g_message = "元データにない分類名があります。(reset_data)"
        Return i

    End Function
    ''' <summary>
    ''' Predicts category probabilities for the new data from the last fit's bparam and writes them
    ''' to the result grid. For each usable row it forms one linear predictor per category and turns
    ''' the predictors into probabilities with the same nominal softmax or cumulative differences
    ''' used by logistic2 and logistic4. It then picks the most probable category. With chkTarget
    ''' checked it also shows the observed label and writes an overall accuracy in the last column
    ''' of row 1.
    ''' </summary>
    Private Function disp_zan_new() As Integer
        '結果出力（予測確率）
        On Error GoTo LABEL_disp_zan_ERR

        '変数の宣言
        Dim i, j, k As Integer
        Dim recnum, varnum, ik, i1 As Integer
        Dim eps, esum As Double
        Dim yz(,) As Double

        recnum = gs_recnumber(0)
        varnum = org_varnumber - 1
        ReDim yreg1(recnum - 1)
        ' The same clamp limit as the fit, keeping cumulative probabilities strictly inside 0 and
        ' 1.
        eps = 0.000001
        ReDim yz(recnum - 1, ncat - 1)
        Dim q(,) As Double '累積確率
        Dim p(,) As Double '各確率
        ReDim q(recnum - 1, ncat - 1), p(recnum - 1, ncat - 1)


        '予測用データの結果を出力する
        If chkTarget.Checked = False Then
            'ケース数*変数の数の結果表を作る
            g_resgridrow = recnum '度数折れ線が目的変数を含まない時
            ' Columns: row label, ncat probabilities, then the predicted group.
            g_resgridcol = ncat + 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            '行の表題
            For j = 0 To ncat - 1
                g_resgriddata(0, j + 1) = "予測確率" & catname(j)
            Next j

            '反応変数の予測選択
            g_resgriddata(0, ncat + 1) = "予測群"

            '列の表題・・・zデータと確率の行値
            For i = 0 To recnum - 1
                '予測データの時
                g_resgriddata(i + 1, 0) = gs_recname1(i) '第2変数(Gyo1(, 0))は行のラベル
                If use(i) = 0 Then
                    ' Rows with missing explanatory values show blanks in the first two columns
                    ' and get no prediction.
                    g_resgriddata(i + 1, 1) = ""
                    g_resgriddata(i + 1, 2) = ""
                Else
                    'カテゴリーごとにzデータを求める
                    For j = 0 To ncat - 1
                        '予測値を作る時、cat=1の時は説明変数を全部使用
                        yz(i, j) = bparam(0, j)
                        ' The nominal base category and the last cumulative column have all-zero
                        ' bparam, so their yz is 0.
                        For k = 0 To varnum - 1
                            yz(i, j) = yz(i, j) + bparam(k + 1, j) * xnew(i, k)
                        Next k
                    Next j

                    '名義ロジットの時
                    If rdbNominal.Checked = True Then

                        '各確率p(,)を求める
                        esum = 0.0#
                        ' The same softmax as logistic2, with the base category's term fixed at
                        ' exp(0) = 1.
                        For j = 0 To ncat - 1
                            If j <> basevar Then
                                esum = esum + Math.Exp(yz(i, j))
                            End If
                        Next j
                        For j = 0 To ncat - 1
                            If j = basevar Then
                                p(i, j) = 1.0# / (1.0# + esum)
                            Else
                                p(i, j) = Math.Exp(yz(i, j)) / (1.0# + esum)
                            End If
                        Next j

                    Else

                        '累積ロジットの時

                        '指数部と累積確率を求める(q(,))
                        rdbOrdinal.Checked = True
                        For j = 0 To ncat - 1
                            ' The last category's yz is 0 because its coefficients are zero, so
                            ' its q is 0.5 until it is replaced by 1 below.
                            q(i, j) = Math.Exp(yz(i, j)) / (1.0# + Math.Exp(yz(i, j)))
                            If q(i, j) < eps Then
                                q(i, j) = eps
                            Else
                                If q(i, j) > 1.0# - eps Then
                                    q(i, j) = 1.0# - eps
                                End If
                            End If
                        Next j

                        '累積ロジットpへ
                        p(i, 0) = q(i, 0)
                        For j = 1 To ncat - 2
                            p(i, j) = q(i, j) - q(i, j - 1)
                        Next j
                        q(i, ncat - 1) = 1.0#
                        p(i, ncat - 1) = 1.0# - q(i, ncat - 2)

                    End If

                    '予測数をカウント
                    esum = 0.0#
                    yreg1(i) = 0
                    For j = 0 To ncat - 1
                        ' The strict < keeps the first category on ties, as in fitness.
                        If esum < p(i, j) Then
                            esum = p(i, j)
                            yreg1(i) = j
                        End If
                    Next j

                    '表のセット
                    For j = 0 To ncat - 1
                        g_resgriddata(i + 1, j + 1) = p(i, j) '予測の確率ｐを代入
                    Next j
                    g_resgriddata(i + 1, ncat + 1) = catname(yreg1(i))
                End If
            Next i
        Else
            ReDim yreg1(recnum - 1)
            g_resgridrow = recnum '度数折れ線が目的変数を含まない時
            ' Columns: row label, observed label, ncat probabilities, predicted group, plus one
            ' column for the accuracy value.
            g_resgridcol = ncat + 3
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            '行の表題
            g_resgriddata(0, 1) = "所属群"
            For j = 0 To ncat - 1
                g_resgriddata(0, j + 2) = "予測確率" & catname(j)
            Next j
            '反応変数の予測選択
            g_resgriddata(0, ncat + 2) = "予測群"

            'ケース数
            ik = 0
            i1 = 0
            '列の表題・・・zデータと確率の行値
            For i = 0 To recnum - 1
                '予測データの時
                g_resgriddata(i + 1, 0) = gs_recname1(i) '第2変数(Gyo1(, 0))は行のラベル
                g_resgriddata(i + 1, 1) = ynew(i) '目的変数の実測値
                If use(i) = 0 Then
                    For j = 0 To ncat - 1
                        g_resgriddata(i + 1, j + 2) = "" '属性変数が一つでも欠損の時はパス
                    Next j
                Else
                    'カテゴリーごとにzデータを求める
                    For j = 0 To ncat - 1
                        '予測値を作る時、cat=1の時は説明変数を全部使用
                        yz(i, j) = bparam(0, j)
                        For k = 0 To varnum - 1
                            yz(i, j) = yz(i, j) + bparam(k + 1, j) * xnew(i, k)
                        Next k
                    Next j

                    '名義ロジットの時
                    If rdbNominal.Checked = True Then

                        '各確率p(,)を求める
                        esum = 0.0#
                        For j = 0 To ncat - 1
                            If j <> basevar Then
                                esum = esum + Math.Exp(yz(i, j))
                            End If
                        Next j
                        For j = 0 To ncat - 1
                            If j = basevar Then
                                p(i, j) = 1.0# / (1.0# + esum)
                            Else
                                p(i, j) = Math.Exp(yz(i, j)) / (1.0# + esum)
                            End If
                        Next j

                    Else

                        '累積ロジットの時

                        '指数部と累積確率を求める(q(,))
                        rdbOrdinal.Checked = True
                        For j = 0 To ncat - 1
                            q(i, j) = Math.Exp(yz(i, j)) / (1.0# + Math.Exp(yz(i, j)))
                            If q(i, j) < eps Then
                                q(i, j) = eps
                            Else
                                If q(i, j) > 1.0# - eps Then
                                    q(i, j) = 1.0# - eps
                                End If
                            End If
                        Next j

                        '累積ロジットpへ
                        p(i, 0) = q(i, 0)
                        For j = 1 To ncat - 2
                            p(i, j) = q(i, j) - q(i, j - 1)
                        Next j
                        q(i, ncat - 1) = 1.0#
                        p(i, ncat - 1) = 1.0# - q(i, ncat - 2)

                    End If

                    '予測数をカウント
                    esum = 0.0#
                    yreg1(i) = 0
                    For j = 0 To ncat - 1
                        If esum < p(i, j) Then
                            esum = p(i, j)
                            yreg1(i) = j
                        End If
                    Next j

                    '表のセット
                    For j = 0 To ncat - 1
                        g_resgriddata(i + 1, j + 2) = p(i, j) '予測の確率ｐを代入
                    Next j
                    g_resgriddata(i + 1, ncat + 2) = catname(yreg1(i))

                End If

                'ケース数のカウント
                If g_resgriddata(i + 1, 1) <> "" And g_resgriddata(i + 1, ncat + 2) <> "" Then
                    ik = ik + 1
                    If g_resgriddata(i + 1, 1) = g_resgriddata(i + 1, ncat + 2) Then
                        i1 = i1 + 1
                    End If
                End If


            Next i
            g_resgriddata(0, ncat + 3) = "正解率"
            ' Accuracy is written once, in row 1 of the last column; for example, 18 matches out
            ' of 20 counted rows give 0.9.
            g_resgriddata(1, ncat + 3) = i1 / ik
        End If

        'グリッド画面の設定
        g_resgridautodecimal = False
        g_resgridcaption = "新データの予測"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        If chkTarget.Checked = True Then
            ' Formats the probability columns, 2 to ncat + 1, and the single accuracy cell.
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol - 2, "0.000")
            g_frmResultGrid.set_format(1, g_resgridcol, 1, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.000")
        End If
        Return 0
        'エラー処理
LABEL_disp_zan_ERR:
        i = 1
        g_message = "結果表示に問題があります。(disp_zan_new)"
        Return i

    End Function

    ''' <summary>
    ''' Predicts for newly loaded data from the last fit, without refitting. It loads the data with
    ''' stat_makedata(100), refuses multi-column mode, then runs reset_data and disp_zan_new, which
    ''' only one-column mode reaches.
    ''' </summary>
    Private Sub cmdNewPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewPredict.Click
        On Error GoTo LABEL_cmdNewPredict_click_ERR
        Dim i As Integer
        g_message = "処理できません。"

        i = stat_makedata(100)
        ' A load failure exits without showing a message.
        If i = 1 Then Exit Sub

        If rdbYType2.Checked = True Then
            g_message = "複数列集計データでは利用できません。"
            GoTo LABEL_cmdNewPredict_click_ERR
        End If

        If rdbYType1.Checked = True Then

            '新データと古いデータが組み合っているなら、データをセット
            i = reset_data()
            If i = 1 Then GoTo LABEL_cmdNewPredict_click_ERR

            '新データの結果出力
            i = disp_zan_new()
            If i = 1 Then GoTo LABEL_cmdNewPredict_click_ERR

        End If

        Exit Sub

        'エラー処理
LABEL_cmdNewPredict_click_ERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
End Class
